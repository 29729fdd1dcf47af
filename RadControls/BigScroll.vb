''' <summary>
''' A large vertical scroll: Minimum at the bottom, Maximum at the top. Dragging or clicking sets
''' the value, the wheel moves it by LargeChange, ticks stand every TickStep. Each change of Value
''' raises ValueChanged(OldValue, Value).
''' </summary>
Public Class BigScroll
    Inherits RadControl

    Public Event ValueChanged(ByVal OldValue As Integer, ByVal Value As Integer)

    ''' <summary>
    ''' The track runs from ThumbHeight\2 to Height - ThumbHeight\2, so the whole thumb stays inside
    ''' the control at both ends.
    ''' </summary>
    Private Const ThumbHeight As Integer = 16
    Private myValue As Integer
    Private myMinimum As Integer
    Private myMaximum As Integer = 100
    Private myLargeChange As Integer = 10
    Private myTickStep As Integer = 10

    Public Property Value() As Integer
        Get
            Return myValue
        End Get
        Set(ByVal value As Integer)
            ' An out-of-range value is clamped to Minimum..Maximum first, and only then compared
            ' with the current one.
            value = Math.Max(myMinimum, Math.Min(myMaximum, value))
            If value = myValue Then Return
            Dim OldValue As Integer = myValue
            myValue = value
            Invalidate()
            RaiseEvent ValueChanged(OldValue, value)
        End Set
    End Property

    Public Property Minimum() As Integer
        Get
            Return myMinimum
        End Get
        Set(ByVal value As Integer)
            myMinimum = value
            ' Minimum <= Value <= Maximum is kept by moving the other fields directly, so a Value
            ' forced this way raises no ValueChanged.
            If myMaximum < value Then myMaximum = value
            If myValue < value Then myValue = value
            Invalidate()
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return myMaximum
        End Get
        Set(ByVal value As Integer)
            myMaximum = value
            If myMinimum > value Then myMinimum = value
            If myValue > value Then myValue = value
            Invalidate()
        End Set
    End Property

    Public Property LargeChange() As Integer
        Get
            Return myLargeChange
        End Get
        Set(ByVal value As Integer)
            myLargeChange = value
        End Set
    End Property

    Public Property TickStep() As Integer
        Get
            Return myTickStep
        End Get
        Set(ByVal value As Integer)
            myTickStep = value
            Invalidate()
        End Set
    End Property

    ''' <summary>The y of the thumb's centre for a value.</summary>
    Private Function ValueToY(ByVal V As Integer) As Integer
        ' An empty range would divide by zero below, so the thumb sits at the bottom.
        If myMaximum = myMinimum Then Return Height - ThumbHeight \ 2
        ' With Height 116, Minimum 0 and Maximum 100, V = 25 gives 8 + 100*75/100 = 83. Maximum
        ' maps to 8 and Minimum to 108.
        Return CInt(ThumbHeight \ 2 + (Height - ThumbHeight) * (myMaximum - V) / (myMaximum - myMinimum))
    End Function

    Private Sub SetFromY(ByVal Y As Integer)
        ' A control no taller than the thumb has no track length to divide by.
        If Height <= ThumbHeight Then Return
        ' This is the inverse of ValueToY: Y = 83 gives 100 - 75*100/100 = 25. A Y above or below
        ' the track gives an out-of-range number, which the Value setter clamps.
        Value = CInt(myMaximum - (Y - ThumbHeight \ 2) * (myMaximum - myMinimum) / (Height - ThumbHeight))
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Taking focus on a press lets later wheel and key input reach this control.
        Focus()
        If e.Button = MouseButtons.Left Then SetFromY(e.Y)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' A move with the left button held is a drag, and it sets the value continuously.
        If e.Button = MouseButtons.Left Then SetFromY(e.Y)
    End Sub

    ''' <summary>The arrow keys go to the scroll (and so to a form's key preview), not to focus moves.</summary>
    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right : Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' Each wheel event moves by exactly LargeChange, whatever the size of Delta. A positive
        ' Delta raises the value, and so moves the thumb up.
        Value += Math.Sign(e.Delta) * myLargeChange
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim G As Graphics = e.Graphics
        Dim X As Integer = Width \ 2
        G.FillRectangle(SystemBrushes.ControlDark, X - 3, ThumbHeight \ 2, 6, Math.Max(Height - ThumbHeight, 1))
        ' A step of zero would make the For loop below never end, so zero or negative steps draw
        ' no ticks.
        If myTickStep > 0 Then
            ' Ticks start at Minimum, so Maximum gets one only when the range is a multiple of the
            ' step. For 0..100 step 30, ticks fall at 0, 30, 60 and 90.
            For V As Integer = myMinimum To myMaximum Step myTickStep
                Dim Y As Integer = ValueToY(V)
                G.DrawLine(Pens.Black, X + 8, Y, X + 16, Y)
                G.DrawLine(Pens.Black, X - 16, Y, X - 8, Y)
            Next
        End If
        ' The thumb is centred on the value's y, with 4 pixels left free on each side.
        Dim Thumb As New Rectangle(4, ValueToY(myValue) - ThumbHeight \ 2, Width - 9, ThumbHeight - 1)
        G.FillRectangle(If(Enabled, SystemBrushes.Highlight, SystemBrushes.ControlDark), Thumb)
        G.DrawRectangle(Pens.Black, Thumb)
    End Sub
End Class
