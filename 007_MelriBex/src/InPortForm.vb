' A dialog that picks a hotkey for the port slot InPortArray(SharedKeyIndex). The list starts with
' "None" followed by hotkeys 1 to HotkeyCount tagged with their type, and OK stores the chosen
' hotkey's Name back into that slot.
Imports System.Windows.Forms

Public Class InPortForm

    Private Sub InPortForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        FKey.Focus()
    End Sub

    Private Sub InPortForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Text = My.Application.Info.Title
        OkButton.Enabled = False
        FKey.Items.Clear()
        FKey.Items.Add("None")
        ' The list position stands for the Hotkey index, so item i is added for Hotkey(i), with
        ' "None" at position 0.
        For i As Integer = 1 To HotkeyCount
            Select Case Hotkey(i).Type
                Case HotkeyType.F
                    FKey.Items.Add(Hotkey(i).Text & " [F]")
                Case HotkeyType.I
                    FKey.Items.Add(Hotkey(i).Text & " [I]")
                Case HotkeyType.O
                    FKey.Items.Add(Hotkey(i).Text & " [O]")
            End Select
        Next
        ' Preselects the entry matching the name already stored in the slot.
        FKey.SelectedIndex = GetHotkeyIndex(InPortArray(SharedKeyIndex))
        FKey.Focus()
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        FKey.Focus()
        ' The selected list position is used directly as the Hotkey index, so choosing "None"
        ' stores the name of Hotkey(0).
        InPortArray(SharedKeyIndex) = Hotkey(FKey.SelectedIndex).Name
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub InPortForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FKey.Focus()
    End Sub

    Private Sub FKey_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FKey.SelectedIndexChanged
        ' OK becomes available once a selection is made.
        OkButton.Enabled = True
    End Sub

End Class
