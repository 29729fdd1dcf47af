''' <summary>
''' A large radio button: a click checks it, and checking it clears the other BigRadioButtons
''' in the same container. Each change raises CheckedChanged.
''' </summary>
Public Class BigRadioButton
    Inherits RadControl

    Public Event CheckedChanged(ByVal Value As Boolean)

    Private myChecked As Boolean

    Public Property Checked() As Boolean
        Get
            Return myChecked
        End Get
        Set(ByVal value As Boolean)
            ' This early return also stops the clearing loop from recursing: a sibling that is
            ' already False returns at once and raises nothing.
            If myChecked = value Then Return
            myChecked = value
            ' Only checking clears the others, and only without a Parent is nothing cleared.
            ' Setting False leaves the siblings alone, so a group can end up with none checked.
            If value AndAlso Parent IsNot Nothing Then
                For Each C As Control In Parent.Controls
                    ' Each sibling that was checked raises CheckedChanged(False) before this
                    ' button raises CheckedChanged(True).
                    If C IsNot Me AndAlso TypeOf C Is BigRadioButton Then DirectCast(C, BigRadioButton).Checked = False
                Next
            End If
            Invalidate()
            RaiseEvent CheckedChanged(value)
        End Set
    End Property

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        ' Clicking a button that is already checked changes nothing and raises no CheckedChanged,
        ' but Click is still raised.
        Checked = True
        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim Circle As Rectangle = Mark, D As Integer = Circle.Width
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.FillEllipse(If(Enabled, SystemBrushes.Window, SystemBrushes.Control), Circle)
        e.Graphics.DrawEllipse(Pens.Black, Circle)
        If myChecked Then
            Dim Dot As Rectangle = Circle
            ' Shrinking by D\4 on every side halves the dot, centred. For D = 40 the dot is 20
            ' wide.
            Dot.Inflate(-D \ 4, -D \ 4)
            e.Graphics.FillEllipse(If(Enabled, Brushes.Black, Brushes.Gray), Dot)
        End If
        DrawTextValue(e.Graphics)
    End Sub
End Class
