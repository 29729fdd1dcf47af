''' <summary>
''' A large check box: a click toggles Checked, each change raises CheckChanged.
''' </summary>
Public Class BigCheckBox
    Inherits RadControl

    Public Event CheckChanged(ByVal Value As Boolean)

    Private myChecked As Boolean

    Public Property Checked() As Boolean
        Get
            Return myChecked
        End Get
        Set(ByVal value As Boolean)
            ' Assigning the value it already has returns here, so there is no repaint and no
            ' CheckChanged; a click always flips the value, so each click raises the event.
            If myChecked = value Then Return
            myChecked = value
            Invalidate()
            ' The event comes after the field is stored, so a handler that reads Checked sees the
            ' new value.
            RaiseEvent CheckChanged(value)
        End Set
    End Property

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        ' Toggling goes through the property, so CheckChanged is raised before the base OnClick
        ' raises Click.
        Checked = Not Checked
        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim Box As Rectangle = Mark, D As Integer = Box.Width
        e.Graphics.FillRectangle(If(Enabled, SystemBrushes.Window, SystemBrushes.Control), Box)
        e.Graphics.DrawRectangle(Pens.Black, Box)
        If myChecked Then
            ' The pen is an eighth of the box width but at least 2 pixels. For D = 40 it is 5
            ' wide, and the tick runs from (Left+8, Top+20) to (Left+19, Bottom-8) to (Right-8,
            ' Top+8).
            Using P As New Pen(If(Enabled, System.Drawing.Color.Black, System.Drawing.Color.Gray), Math.Max(D \ 8, 2))
                e.Graphics.DrawLines(P, New Point() {New Point(Box.Left + D \ 5, Box.Top + D \ 2), _
                    New Point(Box.Left + D \ 2 - 1, Box.Bottom - D \ 5), New Point(Box.Right - D \ 5, Box.Top + D \ 5)})
            End Using
        End If
        DrawTextValue(e.Graphics)
    End Sub
End Class
