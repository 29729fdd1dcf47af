''' <summary>
''' What the controls of this library share: painted by themselves, redrawn when enabled or
''' disabled, a square mark at the left and the caption TextValue beside it.
''' </summary>
Public MustInherit Class RadControl
    Inherits UserControl

    Private myTextValue As String = ""

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        ' Each of two quick clicks is a click of its own (a box toggles twice), not a double click.
        SetStyle(ControlStyles.StandardDoubleClick, False)
    End Sub

    Public Property TextValue() As String
        Get
            Return myTextValue
        End Get
        Set(ByVal value As String)
            myTextValue = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        MyBase.OnEnabledChanged(e)
        Invalidate()
    End Sub

    ''' <summary>The square of the mark (lamp, box or circle): the control's height, at its left.</summary>
    Protected ReadOnly Property Mark() As Rectangle
        Get
            Dim D As Integer = Math.Max(Math.Min(Width, Height) - 4, 4)
            Return New Rectangle(2, (Height - D) \ 2, D, D)
        End Get
    End Property

    Protected Sub DrawTextValue(ByVal G As Graphics)
        If myTextValue = "" Then Return
        Dim Left As Integer = Mark.Right + 4
        TextRenderer.DrawText(G, myTextValue, Font, New Rectangle(Left, 0, Width - Left, Height), _
            If(Enabled, ForeColor, SystemColors.GrayText), TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
    End Sub
End Class
