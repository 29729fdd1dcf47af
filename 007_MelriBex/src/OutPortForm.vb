''' <summary>
''' Lets the user choose which output-port action is assigned to the entry of OutPortArray at
''' SharedKeyIndex. On load, FKey lists "None" first and then the text of OutPortAction 1 to
''' OutPortCount. The current entry is preselected through GetOutPortIndex. OK starts disabled and
''' is enabled by any selection change. It writes the Name of OutPortAction at the selected list
''' position, so "None" at position 0 stores OutPortAction(0).Name.
''' </summary>
Public Class OutPortForm

    Private Sub OutPortForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        FKey.Focus()
    End Sub

    Private Sub OutPortForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim count As Integer

        Text = My.Application.Info.Title
        OkButton.Enabled = False
        FKey.Items.Clear()
        FKey.Items.Add("None")
        For count = 1 To OutPortCount
            FKey.Items.Add(OutPortAction(count).Text)
        Next

        FKey.SelectedIndex = GetOutPortIndex(OutPortArray(SharedKeyIndex))

        FKey.Focus()
    End Sub


    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        FKey.Focus()
        OutPortArray(SharedKeyIndex) = OutPortAction(FKey.SelectedIndex).Name
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub OutPortForm_FormClosing(ByVal sender As Object, ByVal e As Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        FKey.Focus()
    End Sub

    Private Sub FKey_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FKey.SelectedIndexChanged
        OkButton.Enabled = True
    End Sub
End Class
