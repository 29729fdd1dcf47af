''' <summary>
''' Sets a new time and key for the time condition ConditionIndex; the old ones, in ConditionTime
''' and ConditionKey, must match what the controller holds. A time of 0 turns the stage off.
''' </summary>
Public Class CConditionForm
    Inherits ConditionForm

    Private Sub CConditionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = My.Application.Info.Title & " - New Stage " & ConditionIndex + 1
        TimeL.Text = "New Time (h)" : KeyL.Text = "New Key"
    End Sub

    Protected Overrides Sub OkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If MainForm.RPC.ChangeTimeCondition(ConditionIndex, ConditionTime, ConditionKey, CInt(Val(TimeT.Text)), CInt(Val(KeyT.Text))) Then
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            Message("The condition was not changed.", MessageForm.MessageTypeEnum.OK)
        End If
    End Sub

End Class
