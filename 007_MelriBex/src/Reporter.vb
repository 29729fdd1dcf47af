''' <summary>
''' The message line of the tool bar: the last message over a progress bar. Messages are kept in
''' Lines, and a message added with Flag set starts a new job, so the progress goes back to 0.
''' </summary>
Public Class Reporter
    Inherits System.Windows.Forms.UserControl

    Public ReadOnly Lines As New List(Of String)
    Private ProgressValue As Integer

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Sub Add(ByVal Text As String, ByVal Flag As Boolean)
        Lines.Add(Format(Now, "HH:mm:ss") & " " & Text)
        MyBase.Text = Text
        If Flag Then ProgressValue = 0
        Refresh()
    End Sub

    Public Sub AddSeperator()
        Lines.Add(New String("-"c, 20))
    End Sub

    Public Sub Progress(ByVal Value As Integer)
        Value = Math.Max(0, Math.Min(100, Value))
        If Value = ProgressValue Then Return
        ProgressValue = Value
        Refresh()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim BarHeight As Integer = Height \ 5
        e.Graphics.FillRectangle(SystemBrushes.Highlight, 0, Height - BarHeight, CInt(Width * ProgressValue / 100), BarHeight)
        e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, Height - BarHeight, Width - 1, BarHeight - 1)
        Using B As New SolidBrush(ForeColor)
            e.Graphics.DrawString(MyBase.Text, Font, B, 2, 2)
        End Using
    End Sub

End Class
