Imports System.Drawing
Imports System.IO
Imports Xunit

Public Class DXFReaderTests
    Private WithEvents Reader As New RadDXF.DXFReader
    Private Ended As Boolean

    Private Sub Reader_EndOfFile() Handles Reader.EndOfFile
        Ended = True
    End Sub

    ''' <summary>
    ''' Writes an ENTITIES section and opens it; group codes and values are given blank-separated.
    ''' </summary>
    Private Sub Open(ByVal Entities As String)
        Dim F As String = Path.GetTempFileName()
        File.WriteAllText(F, String.Join(vbCrLf, ("0 SECTION 2 ENTITIES " & Entities & " 0 ENDSEC 0 EOF").Split(" "c)) & vbCrLf)
        Reader.OpenFile(F)
    End Sub

    Private Function Points(ByVal N As Integer) As PointF()
        Return CType(Reader.Objects(N), PointF())
    End Function

    Private Shared Function Text(ByVal P() As PointF) As String
        Return String.Join(" ", Array.ConvertAll(P, Function(Q) Math.Round(Q.X, 2) & "," & Math.Round(Q.Y, 2)))
    End Function

    Private Shared Sub Near(ByVal X As Single, ByVal Y As Single, ByVal P As PointF)
        Assert.InRange(P.X, X - 0.01F, X + 0.01F)
        Assert.InRange(P.Y, Y - 0.01F, Y + 0.01F)
    End Sub

    <Fact>
    Public Sub OpenFile_FlattensEntitiesRelativeToTheFirstPointAndRaisesEndOfFile()
        Open("0 LINE 10 100 20 100 11 110 21 100" &
             " 0 CIRCLE 10 150 20 150 40 5" &
             " 0 ARC 10 200 20 100 40 10 50 0 51 90" &
             " 0 LWPOLYLINE 90 2 10 300 20 100 42 1 10 320 20 100")
        Assert.True(Ended)
        Assert.Equal(4, Reader.Objects.Count)
        ' Each outline comes back with its point order reversed.
        Assert.Equal("10,0 0,0", Text(Points(0)))
        Assert.All(Points(1), Sub(P) Assert.InRange(Math.Sqrt((P.X - 50) ^ 2 + (P.Y - 50) ^ 2), 4.99, 5.01))
        Near(100, 10, Points(2)(0))
        Near(110, 0, Points(2)(Points(2).Length - 1))
        ' Bulge 1 is a counter-clockwise half circle from (200,0) to (220,0), passing (210,-10).
        Dim B() As PointF = Points(3)
        Near(220, 0, B(0))
        Near(200, 0, B(B.Length - 1))
        Assert.InRange(Array.ConvertAll(B, Function(P) P.Y).Min(), -10.01F, -9.99F)
    End Sub

    <Fact>
    Public Sub OpenFile_JoinsOpenPathsWithExactlySharedEndsAndDropsZeroLengthOnes()
        Open("0 LINE 10 0 20 0 11 10 21 0 0 LINE 10 10 20 0 11 10 21 10 0 LINE 10 0 20 0 11 0 21 -5" &
             " 0 LINE 10 10 20 10.01 11 20 21 20 0 LINE 10 50 20 50 11 50 21 50")
        Assert.Equal(2, Reader.Objects.Count)
        Assert.Equal("10,10 10,0 0,0 0,-5", Text(Points(0)))
        Assert.Equal("20,20 10,10.01", Text(Points(1)))
    End Sub

    <Fact>
    Public Sub OpenFile_PolylineOnlyKeepsLwPolylinesUnjoined()
        Reader.PolylineOnly = True
        Reader.ReadReverse = True
        Open("0 LWPOLYLINE 90 3 70 1 10 0 20 0 10 5 20 0 10 5 20 5 0 LINE 10 0 20 0 11 9 21 9" &
             " 0 LWPOLYLINE 90 2 10 5 20 5 10 0 20 5")
        ' A closed polyline repeats its first vertex; ReadReverse keeps the file's order.
        Assert.Equal("0,0 5,0 5,5 0,0", Text(Points(0)))
        Assert.Equal("5,5 0,5", Text(Points(1)))
        Assert.Equal(2, Reader.Objects.Count)
    End Sub

    <Fact>
    Public Sub OpenFile_ReadsSharedEndSplinesSolidsEllipseArcsAndFlaggedClosedPolylines()
        ' Seven control points are two cubic segments sharing the fourth; the entities after it are
        ' still read. SOLID stores its third and fourth corners swapped. Parameter 45 degrees lies at
        ' (7.07, 3.54) on an ellipse of half axes 10 and 5. Flag 129 is closed with linetype
        ' generation.
        Open("0 SPLINE 73 7 10 0 20 0 10 0 20 10 10 10 20 10 10 10 20 0 10 10 20 -10 10 20 20 -10 10 20 20 0" &
             " 0 SOLID 10 100 20 0 11 110 21 0 12 100 22 10 13 110 23 10" &
             " 0 ELLIPSE 10 200 20 0 11 10 21 0 40 0.5 41 0 42 0.785398" &
             " 0 LWPOLYLINE 90 3 70 129 10 300 20 0 10 310 20 0 10 310 20 10" &
             " 0 LINE 10 400 20 0 11 410 21 0")
        Assert.True(Ended)
        Assert.Equal(5, Reader.Objects.Count)
        Assert.InRange(Points(0).Max(Function(P) P.Y), 7.49F, 7.51F)
        Assert.InRange(Points(0).Min(Function(P) P.Y), -7.51F, -7.49F)
        Assert.Equal("100,0 100,10 110,10 110,0 100,0", Text(Points(1)))
        Near(207.07, 3.54, Points(2)(0))
        Near(210, 0, Points(2)(Points(2).Length - 1))
        Assert.Equal("300,0 310,10 310,0 300,0", Text(Points(3)))
    End Sub

    <Fact>
    Public Sub OpenFile_MissingFileEndsSilentlyWithoutEndOfFile()
        Reader.OpenFile(Path.Combine(Path.GetTempPath(), "no-such-file.dxf"))
        Assert.False(Ended)
        Assert.Equal(0, Reader.Objects.Count)
    End Sub
End Class
