''' <summary>
''' Lets an operator view and edit seven timed stage conditions held by MainForm.RPC, and asks for a
''' password unless the user is already admin or secure codes 14 and 15 both pass. Selecting a stage
''' by button, double-click or Enter goes through TimeButton_Click, which sets ConditionIndex,
''' ConditionTime and ConditionKey before opening CConditionForm. Keys typed on the form fill an
''' eight-character buffer that is checked against RPC, and Ctrl+Shift+Alt+Delete opens ResetForm.
''' </summary>
Public Class SecurityForm
    ''' <summary>
    ''' Holds the last eight characters typed on the form, checked against RPC on each keystroke.
    ''' </summary>
    Private S As String = "00000000"

    Private Sub SecurePasswordSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecurePasswordSubmit.Click
        CPasswordForm.ShowDialog()
    End Sub

    Private Sub TimeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeButton.Click
        ConditionIndex = TimeList.SelectedIndex
        ' An active stage must first be confirmed with OK in ConditionForm; cancelling there ends
        ' the handler without opening the editor.
        If MainForm.RPC.CheckTimeCondition(ConditionIndex, -1, 0) Then
            If ConditionForm.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                ConditionForm.Close()
                Exit Sub
            Else
                ConditionForm.Close()
            End If
        Else
            ConditionTime = 0
            ConditionKey = 0
        End If
        If CConditionForm.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            CConditionForm.Close()
        Else
            CConditionForm.Close()
            ' FillTimeList clears the items and so loses the selection, which is then restored
            ' from ConditionIndex.
            FillTimeList()
            TimeList.SelectedIndex = ConditionIndex
        End If
    End Sub

    Private Function ToTime(ByVal Value As Long) As String
        ' Converts seconds to hours:minutes:seconds with four-digit hours, e.g. 3725 gives
        ' 0001:02:05.
        Return Format(Value \ 3600, "0000") & ":" & Format(Value \ 60 Mod 60, "00") & ":" & Format(Value Mod 60, "00")
    End Function

    Private Sub SecurityForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        SecurePasswordSubmit.Focus()
    End Sub

    Private Sub FillTimeList()
        TimeList.Items.Clear()
        If MainForm.RPC.Enabled Then
            ' Indexes 0 to 6 appear as Stage 1 to 7; the list stays empty while RPC is disabled.
            For Index As Integer = 0 To 6
                If MainForm.RPC.CheckTimeCondition(Index, -1, 0) Then
                    TimeList.Items.Add(" Stage " & Index + 1 & " <Active>")
                Else
                    TimeList.Items.Add(" Stage " & Index + 1)
                End If
            Next
        End If
    End Sub

    Private Sub SecurityForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.Title
        CheckControlsEnabled(Me)
        FillTimeList()
        TimeLabel.Text = "Total run time : " + ToTime(MainForm.RPC.Counter)
        If (Status.Admin = False) AndAlso Not (MainForm.RPC.CheckSecureCode(14, 0) And MainForm.RPC.CheckSecureCode(15, 0)) Then
            If PasswordForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Status.Admin = True
                CheckControlsEnabled(Me)
            End If
        End If
        ' Stays disabled until a stage is selected.
        TimeButton.Enabled = False
    End Sub

    Private Function GetCode(ByVal V1 As Single, ByVal V2 As Single, ByVal V3 As Single) As String
        Dim D As Double
        Dim P As Object
        D = Math.Abs(Math.Exp(V1 + V3 / 10000) * Math.Cos(V2 + 0.1))
        ' Shifts the leading digits of D into the integer part before the first eight characters
        ' are kept, e.g. D = 123.4 gives P = 6, D = 123400000 and the code 12340000.
        P = 8 - Math.Floor(Math.Log10(D))
        D *= 10 ^ P
        Return D.ToString.Substring(0, 8)
    End Function

    Private Sub TimeList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimeList.DoubleClick
        TimeButton_Click(Nothing, Nothing)
    End Sub

    Private Sub TimeList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeList.SelectedIndexChanged
        TimeButton.Enabled = True
    End Sub

    Private Sub TimeList_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TimeList.KeyPress
        If e.KeyChar = Chr(13) Then
            TimeButton_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub SecurityForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        S += e.KeyChar
        S = Microsoft.VisualBasic.Right(S, 8)
        If MainForm.RPC.ClearSecureCode(S) Then
            If MainForm.RPC.CheckSecureCode(14, 0) And MainForm.RPC.CheckSecureCode(15, 0) Then Status.Admin = True
            ' A match can change the secure codes, so admin status is checked again and the form
            ' reloaded.
            SecurityForm_Load(Nothing, Nothing)
        End If
    End Sub

    Private Sub SecurityForm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If (e.Control And e.Shift And e.Alt) AndAlso e.KeyCode = Keys.Delete Then ResetForm.ShowDialog()
    End Sub

End Class
