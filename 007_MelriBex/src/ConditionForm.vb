''' <summary>
''' Asks for the time and key of the time condition ConditionIndex and accepts them only when the
''' controller holds the same; they are left in ConditionTime and ConditionKey.
''' </summary>
Public Class ConditionForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These are Protected so that CConditionForm can relabel them and read the typed values.
    ''' </summary>
    Protected TimeT As New TextBox, KeyT As New TextBox
    Protected TimeL As New Label, KeyL As New Label
    Protected WithEvents OkButton As New Button
    Protected CButton As New Button

    Public Sub New()
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        Font = New Font("Courier New", 12.0!)
        ClientSize = New Size(420, 150)
        TimeL.SetBounds(10, 15, 180, 25) : TimeT.SetBounds(200, 12, 200, 25)
        KeyL.SetBounds(10, 55, 180, 25) : KeyT.SetBounds(200, 52, 200, 25)
        TimeL.Text = "Time (h)" : KeyL.Text = "Key"
        KeyT.PasswordChar = "*"c
        OkButton.SetBounds(190, 100, 100, 35) : OkButton.Text = "OK"
        CButton.SetBounds(300, 100, 100, 35) : CButton.Text = "Cancel"
        ' Cancel closes the dialog through its DialogResult, but OK has none, so the dialog stays
        ' open until OkButton_Click sets DialogResult.
        CButton.DialogResult = Windows.Forms.DialogResult.Cancel
        Controls.AddRange(New Control() {TimeL, TimeT, KeyL, KeyT, OkButton, CButton})
        AcceptButton = OkButton : CancelButton = CButton
    End Sub

    Private Sub ConditionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ConditionIndex counts from 0, so index 0 is shown as "Stage 1".
        Text = My.Application.Info.Title & " - Stage " & ConditionIndex + 1
        TimeT.Clear() : KeyT.Clear()
    End Sub

    ''' <summary>
    ''' Because the Handles clause calls this method virtually, CConditionForm's override runs
    ''' instead of this one.
    ''' </summary>
    Protected Overridable Sub OkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' Val reads the leading number (text with none gives 0), and CInt rounds it, so "7.6"
        ' becomes 8.
        ConditionTime = CInt(Val(TimeT.Text))
        ConditionKey = CInt(Val(KeyT.Text))
        If MainForm.RPC.CheckTimeCondition(ConditionIndex, ConditionTime, ConditionKey) Then
            DialogResult = Windows.Forms.DialogResult.OK
        Else
            ' On a failed check only the key box is cleared, so the time stays for the next try.
            KeyT.Clear()
            Message("Wrong time or key.", MessageForm.MessageTypeEnum.OK)
        End If
    End Sub

End Class
