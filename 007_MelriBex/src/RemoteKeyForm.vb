''' <summary>
''' Lets the user choose one F- or O-type hotkey from ShortcutModule as the shared key, with a
''' "None" option first. Load fills the combo box and records each entry's hotkey number in Index.
''' OK converts the selected position back into that hotkey number and stores it in
''' ShortcutModule.SharedKeyIndex.
''' </summary>
Public Class RemoteKeyForm

    ''' <summary>
    ''' Maps a combo position to a hotkey number; position 0 ("None") is never assigned and stays 0.
    ''' </summary>
    Private Index(ShortcutModule.HotkeyCount) As Integer


    Private Sub HotkeyForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        FKey.Focus()
    End Sub

    Private Sub RemoteKeyForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.Title


        'default values

        'FKey
        FKey.Items.Clear()
        FKey.Items.Add("None")
        FKey.SelectedIndex = 0
        For i As Integer = 1 To ShortcutModule.HotkeyCount
            Select Case ShortcutModule.Hotkey(i).Type
                Case ShortcutModule.HotkeyType.F
                    ' Recorded before Add, so Items.Count equals the new item's position; with
                    ' hotkeys 2 and 5 qualifying, Index(1)=2 and Index(2)=5.
                    Index(FKey.Items.Count) = i
                    FKey.Items.Add(ShortcutModule.Hotkey(i).Text + " [F]")
                Case ShortcutModule.HotkeyType.O
                    Index(FKey.Items.Count) = i
                    FKey.Items.Add(ShortcutModule.Hotkey(i).Text + " [O]")
            End Select

            If i = ShortcutModule.SharedKeyIndex Then FKey.SelectedIndex = FKey.Items.Count - 1

        Next i

        ' Disabled after the preselection, which has already raised SelectedIndexChanged, so OK
        ' only turns on after the user changes the choice.
        OkButton.Enabled = False

        FKey.Focus()

    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        FKey.Focus()

        'setup shared key index
        ShortcutModule.SharedKeyIndex = Index(FKey.SelectedIndex)

        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub HotkeyForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FKey.Focus()
    End Sub


    Private Sub FKey_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FKey.SelectedIndexChanged
        OkButton.Enabled = True
    End Sub

End Class
