''' <summary>
''' Shows the G-code reference text from the application resources, restoring the window's stored
''' position and size on load and saving them on close; OK only closes it.
''' </summary>
Public Class GCodeForm

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        Close()
    End Sub

    ''' <summary>
    ''' Shares the GCodeForm setting keys with the editor, so either window opens where the other
    ''' last closed.
    ''' </summary>
    Private Sub EditForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Bounds are saved only in the normal state, so a minimized or maximized size never
        ' overwrites them.
        If Windowstate = FormWindowState.Normal Then
            Setting.SetValue("GCodeFormLeft", Left)
            Setting.SetValue("GCodeFormTop", Top)
            Setting.SetValue("GCodeFormWidth", Width)
            Setting.SetValue("GCodeFormHeight", Height)
        End If
    End Sub

    Private Sub EditForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With no stored values, the window opens at 100,100 with a size of 400 by 400.
        SetBounds(CInt(Setting.GetValue("GCodeFormLeft", 100)), CInt(Setting.GetValue("GCodeFormTop", 100)), CInt(Setting.GetValue("GCodeFormWidth", 400)), CInt(Setting.GetValue("GCodeFormHeight", 400)))
        GCode.Text = My.Resources.G_Codes
        ' The caret goes to the start with nothing selected.
        GCode.SelectionStart = 0
        GCode.SelectionLength = 0
    End Sub

End Class
