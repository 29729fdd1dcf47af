''' <summary>
''' Dialog for entering the number of the tool now in the changer. Each edit enables OK only for an
''' active tool, and OK stores the number as the current tool. Closing re-enables the main form and
''' resumes its next action. With router feedback on, a timer keeps focus here and closes the dialog
''' after five zero tool-feedback readings in a row, or once the changer is disabled. Cancel ends
''' the program.
''' </summary>
Public Class SetTool

    Private ai As Integer
    Private Sub ToolNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolNumber.TextChanged
        Dim enable As Boolean
        ' Val stops at the first non-numeric character and Abs turns "-3" into 3, so "" or "abc"
        ' yields 0.
        Dim v As Integer = CInt(Math.Abs(Val(ToolNumber.Text)))
        If Status.RouterMFBEnabled Then
            enable = ((v <= 32) And (v > 0))
            If enable Then
                enable = ToolChangerForm.Tools(v).Active
            End If
        ElseIf v > 0 Then
            enable = (v <= MainModule.MaxToolNumber) AndAlso ToolChangerForm.Tools(v).Active
        Else
            ' Without router feedback, 0 is accepted, so OK stays enabled.
            enable = True
        End If
        OK.Enabled = enable
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        CheckTimer.Enabled = False
        ToolChangerForm.CurrentTool = CInt(Math.Abs(Val(ToolNumber.Text)))
        Me.Close()
    End Sub

    Private Sub CheckTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckTimer.Tick
        If Not (Me.Focused Or ToolNumber.Focused Or OK.Focused) Then Me.Focus()
        If MainForm.RPC.InPortPins(Status.InToolFB3) = 0 Then
            ' The count resets on any nonzero reading, so five zero ticks in a row make ai 5 and
            ' close the dialog.
            ai += 1
            If ai > 4 Then
                CheckTimer.Enabled = False
                Me.Close()
                Exit Sub
            End If
        Else
            ai = 0
        End If
        If Not ToolChangerForm.ToolChangerEnabled Then Me.Close()
    End Sub

    Private Sub SetTool_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        MainForm.Report.Add("Closing", True)
        MainForm.Enabled = True
        MainForm.DoNextAction(True)
    End Sub
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        CheckTimer.Enabled = False
        MainForm.RPC.Terminate()
        Threading.Thread.Sleep(100)
        End
    End Sub

    Private Sub SettingButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingButton.Click
        MainForm.ShowSystemSettingForm()
    End Sub

    Private Sub SetTool_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckTimer.Enabled = Status.RouterMFBEnabled
        OK.Enabled = Not Status.RouterMFBEnabled
    End Sub
End Class
