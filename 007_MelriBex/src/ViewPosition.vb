''' <summary>
''' Shows one position as three rows, X, Y and Z, in mm with three decimals.
''' </summary>
Public Class ViewPosition
    Inherits System.Windows.Forms.UserControl

    Private Position(2) As Single

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Sub SetPosition(ByVal X As Single, ByVal Y As Single, ByVal Z As Single)
        ' Repaints only on a change, since the poll sets it again and again.
        If Position(0) = X AndAlso Position(1) = Y AndAlso Position(2) = Z Then Return
        Position(0) = X : Position(1) = Y : Position(2) = Z
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim RowHeight As Single = Height / 3
        Using B As New SolidBrush(ForeColor)
            For I As Integer = 0 To 2
                e.Graphics.DrawString("XYZ".Chars(I), Font, B, 0, I * RowHeight)
                Dim S As String = Format(Position(I), "0.000")
                ' The numbers are right-aligned, so the decimal points line up.
                e.Graphics.DrawString(S, Font, B, Width - e.Graphics.MeasureString(S, Font).Width, I * RowHeight)
            Next
        End Using
    End Sub

End Class
