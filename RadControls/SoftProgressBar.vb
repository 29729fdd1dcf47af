''' <summary>
''' A plain progress bar: Value from 0 to 100 fills the bar in ForeColor on BackColor, inside a
''' BorderColor frame; it fills upward when the bar stands taller than wide, else to the right.
''' </summary>
Public Class SoftProgressBar
    Inherits RadControl

    Private myValue As Single
    Private myBorderColor As Color = Color.Silver

    Public Property Value() As Single
        Get
            Return myValue
        End Get
        Set(ByVal value As Single)
            myValue = value
            Invalidate()
        End Set
    End Property

    Public Property BorderColor() As Color
        Get
            Return myBorderColor
        End Get
        Set(ByVal value As Color)
            myBorderColor = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim W As Integer = Width - 2, H As Integer = Height - 2
        Dim V As Single = Math.Max(0, Math.Min(100, myValue))
        Using B As New SolidBrush(ForeColor)
            If Height > Width Then
                Dim F As Integer = CInt(H * V / 100)
                e.Graphics.FillRectangle(B, 1, 1 + H - F, W, F)
            Else
                e.Graphics.FillRectangle(B, 1, 1, CInt(W * V / 100), H)
            End If
        End Using
        Using P As New Pen(myBorderColor)
            e.Graphics.DrawRectangle(P, 0, 0, Width - 1, Height - 1)
        End Using
    End Sub
End Class
