' A G-code editing dialog: on load it restores its saved window bounds and fills the GCode text
' box with the text of every item in MainForm.RPC.MainPath, advancing the progress report. Edits
' set Changed, and OK pushes the edited lines back into MainForm.GCode only when something was
' altered.
Imports System.Windows.Forms

Public Class EditForm
    ''' <summary>
    ''' Set by any text change; reset at the end of loading so that the initial fill does not count
    ''' as an edit.
    ''' </summary>
    Private Changed As Boolean = False

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        If Changed Then
            MainForm.GCode.ReadArray(GCode.Lines)
            ' The line count acts as the condition, so zero lines gives Empty and any other count
            ' gives Begin.
            Status.GCode = IIf(GCode.Lines.Length, OperationStatus.GCodePoiter.Begin, OperationStatus.GCodePoiter.Empty)
            DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
        GCode.Focus()
    End Sub

    Private Sub EditForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Bounds are stored only in the normal state, so that minimized or maximized sizes are not
        ' restored later.
        If Windowstate = FormWindowState.Normal Then
            Setting.SetValue("GCodeFormLeft", Left)
            Setting.SetValue("GCodeFormTop", Top)
            Setting.SetValue("GCodeFormWidth", Width)
            Setting.SetValue("GCodeFormHeight", Height)
        End If
    End Sub

    Private Sub EditForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Location = New Point(CInt(Setting.GetValue("GCodeFormLeft", 100)), CInt(Setting.GetValue("GCodeFormTop", 100)))
        Me.Size = New Size(CInt(Setting.GetValue("GCodeFormWidth", 400)), CInt(Setting.GetValue("GCodeFormHeight", 400)))
        GCode.Clear()
        Dim Count As Integer = MainForm.RPC.MainPath.Count
        ' j is the progress share per item; with Count = 4, j = 25 and progress reads 25, 50, 75
        ' and 100.
        Dim ArrayThread(Count - 1) As String, j As Single = 100 / Count
        For i As Integer = 1 To Count
            ' MainPath items are read 1-based into the 0-based array.
            ArrayThread(i - 1) = MainForm.RPC.MainPath.GetText(i)
            MainForm.Report.Progress(i * j)
        Next
        My.Application.DoEvents()
        GCode.AppendText(String.Join(vbCrLf, ArrayThread))
        GCode.SelectionStart = 0
        MainForm.Report.Progress(0)
        ' Clear and AppendText above raise TextChanged, so the flag must be cleared after them.
        Me.Changed = False
        GCode.Focus()
    End Sub

    Private Sub GCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GCode.TextChanged
        Me.Changed = True
    End Sub

End Class
