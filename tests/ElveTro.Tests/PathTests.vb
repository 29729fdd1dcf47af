Imports System.Drawing
Imports System.Windows.Forms
Imports ElveTro
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class PathTests
    ''' <summary>A traverse, a line, a quarter arc and a full circle, each in its own block.</summary>
    Friend Shared Function MakePath(ByVal D As Driver) As Path
        Dim P As Path = D.MainPath
        P.AddBlock() : P.LineXYZ(10, 10, 0, True) : P.SetText("G00 X10 Y10", True)
        P.AddBlock() : P.LineXYZ(0, 10, -2, False) : P.SetText("G01 Y20 Z-2 F600", True)
        P.AddBlock() : P.ArcXY(-10, 10, 0, 10, Driver.RotationFlags.CW) : P.SetText("G02 X0 Y30 R10", True)
        P.AddBlock() : P.CircleXY(5, 0, 0, Driver.RotationFlags.CCW) : P.SetText("G03 I5", True)
        P.EndOfPath()
        Return P
    End Function

    <Fact>
    Public Sub PlotsLinesArcsAndCircles()
        Dim D As New Driver
        Try
            Dim P As Path = MakePath(D)
            Assert.Equal(4, P.Count)
            Assert.Equal(0, P.MinX, 1) : Assert.Equal(10, P.MaxX, 1)
            ' The bounds are those of the moves' end points: the origin is not among them.
            Assert.Equal(10, P.MinY, 1) : Assert.Equal(35, P.MaxY, 1)
            Assert.Equal(-2, P.MinZ, 1) : Assert.Equal(0, P.MaxZ, 1)
            ' Each block starts where the one before it ended.
            Assert.Equal(10, P.GetX0(2), 1) : Assert.Equal(20, P.GetY0(3), 1)
            Assert.Equal(0, P.GetX0(4), 1) : Assert.Equal(30, P.GetY0(4), 1)
            Assert.Equal(CSng(Math.Sqrt(200)), P.TotalTraverseLength, 0)
            ' Line 10.2, quarter arc 15.7, circle 31.4; each sub-block rounds its length up.
            Assert.InRange(P.TotalWorkLength, 57.0, 59.0)
            Assert.Equal(Path.BlockStatus.Traverse, P.GetStatus(1))
            Assert.Equal(Path.PoiterStatusFlags.BeginOfPath, P.PoiterStatus)
            Assert.True(P.GetRunAbility(Driver.RunDirectionFlags.Forward))
            Assert.False(P.GetRunAbility(Driver.RunDirectionFlags.Backward))
        Finally
            D.Terminate()
        End Try
    End Sub

    <Fact>
    Public Sub ArcsTurnTheWayTheirRotationSays()
        ' Y is up: clockwise three quarters from (0,0) to (20,20) go about (0,20) through (-20,20)
        ' and (0,40); counter-clockwise, about (20,0) through (20,-20) and (40,0).
        Dim D As New Driver
        Try
            Dim P As Path = D.MainPath
            P.AddBlock() : P.ArcXY(20, 20, 0, -20, Driver.RotationFlags.CW)
            Assert.Equal(-20, P.MinX, 0) : Assert.Equal(40, P.MaxY, 0)
            P.Clear() : P.AddBlock() : P.ArcXY(20, 20, 0, -20, Driver.RotationFlags.CCW)
            Assert.Equal(-20, P.MinY, 0) : Assert.Equal(40, P.MaxX, 0)
        Finally
            D.Terminate()
        End Try
    End Sub

    <Fact>
    Public Sub TransformRotatesAboutTheCentre()
        Dim D As New Driver
        Try
            Dim P As Path = D.MainPath
            P.AddBlock() : P.LineXYZ(10, 0, 0, True)
            P.Sleep(3)
            P.AddBlock() : P.LineXYZ(0, 4, 0, False) : P.SetText("G01 Y4 F300", True)
            P.EndOfPath()
            Dim T As New PathTransformer, Moves As New List(Of PointF), Flags As New List(Of Integer), Feed As Single, Ended As Boolean
            AddHandler T.Transforming, Sub(X, Y, Z, Traverse) Moves.Add(New PointF(X, Y))
            AddHandler T.FlagExist, Sub(Flag) Flags.Add(Flag)
            AddHandler T.FeedChanged, Sub(F) Feed = F
            AddHandler T.TransformEnd, Sub() Ended = True
            ' A quarter turn about the centre (10, 2) of the end points: the first move is
            ' shifted by (12, -8); the last move cuts, so a traverse after it takes the shift back.
            T.Transform(P, 0, -1, 1, 0, 1)
            Assert.Equal(New PointF(12, 2), Moves(0))
            Assert.Equal(New PointF(-12, 8), Moves(Moves.Count - 1))
            Assert.Equal(-4, Moves.Sum(Function(M) M.X), 3)
            Assert.Equal(10, Moves.Sum(Function(M) M.Y), 3)
            Assert.Equal({3}, Flags.ToArray)
            Assert.Equal(300, Feed)
            Assert.True(Ended)
        Finally
            D.Terminate()
        End Try
    End Sub

    <Fact>
    Public Sub FlipAboutTheCentreKeepsARectangleThatEndsOnACut()
        Dim D As New Driver
        Try
            Dim P As Path = D.MainPath
            For Each M As PointF In {New PointF(40, 0), New PointF(0, 20), New PointF(-40, 0), New PointF(0, -20)}
                P.AddBlock() : P.LineXYZ(M.X, M.Y, 0, False)
            Next
            P.EndOfPath()
            Dim T As New PathTransformer, X As Single, Y As Single, Cuts As New List(Of PointF)
            AddHandler T.Transforming, Sub(DX, DY, DZ, Traverse)
                                           X += DX : Y += DY
                                           If Not Traverse Then Cuts.Add(New PointF(X, Y))
                                       End Sub
            ' Flipped about its centre (20, 10): a traverse to (40, 0), then the same 40 by 20 cut round;
            ' a stop asked for before this transform doesn't cut it short.
            T.StopReading()
            T.Transform(P, -1, 0, 0, 1, 1)
            Assert.Equal({New PointF(0, 0), New PointF(0, 20), New PointF(40, 20), New PointF(40, 0)}, Cuts.ToArray)
            Assert.Equal(New PointF(0, 0), New PointF(X, Y))
        Finally
            D.Terminate()
        End Try
    End Sub

    ''' <summary>Pixels of colour C in R; with C empty, those unlike R's top left corner.</summary>
    Private Shared Function CountColour(ByVal B As Bitmap, ByVal C As Color, ByVal R As Rectangle) As Integer
        Dim N As Integer
        If C.IsEmpty Then C = B.GetPixel(R.Left, R.Top)
        For X As Integer = R.Left To R.Right - 1
            For Y As Integer = R.Top To R.Bottom - 1
                If (B.GetPixel(X, Y).ToArgb = C.ToArgb) <> (C = B.GetPixel(R.Left, R.Top)) Then N += 1
            Next
        Next
        Return N
    End Function

    <Fact>
    Public Sub ViewerDrawsThePath()
        Dim D As New Driver, F As New Form
        Try
            Dim V As New PathViewer With {.Dock = DockStyle.Fill, .ShowGridLine = False, .ShowBorder = False}
            F.ClientSize = New Size(300, 300) : F.Controls.Add(V) : F.Show()
            V.ActivePath = MakePath(D)
            V.SetFocus(0, 0, -2, 10, 35, 0)
            V.Cache()
            Dim B As Bitmap = V.BackgroundImage
            ' The path is drawn in the pending pen, the traverse in violet, on black.
            Assert.InRange(CountColour(B, Color.WhiteSmoke, New Rectangle(0, 0, 300, 300)), 100, 5000)
            Assert.InRange(CountColour(B, Color.Violet, New Rectangle(0, 0, 300, 300)), 20, 1000)
            ' Run from block 4 paints blocks 1 to 3 as finished; back to block 2, blocks 2 and 3 are
            ' pending again and only the traverse of block 1 stays finished, under its violet. The first
            ' Refresh takes in the new focus and drops the cache.
            V.Refresh() : V.Cache() : B = V.BackgroundImage
            D.XYZBlock = 4 : V.Refresh()
            Assert.InRange(CountColour(B, Color.LimeGreen, New Rectangle(0, 0, 300, 300)), 100, 5000)
            D.XYZBlock = 2 : V.Refresh()
            Assert.InRange(CountColour(B, Color.LimeGreen, New Rectangle(0, 0, 300, 300)), 0, 5)
        Finally
            F.Close() : D.Terminate()
        End Try
    End Sub

    <Fact>
    Public Sub ListShowsRowsAndSelectsByMouse()
        Dim D As New Driver, F As New Form
        Try
            Dim P As Path = D.MainPath
            For I As Integer = 1 To 40
                P.AddBlock() : P.LineXYZ(1, 0, 0, False) : P.SetText("G01 X" & I, True)
            Next
            P.EndOfPath()
            Dim L As New GCodeList, Selected As Integer
            F.ClientSize = New Size(400, 260) : L.Size = New Size(349, 195) : F.Controls.Add(L) : F.Show()
            L.ActivePath = P
            AddHandler L.SelectedBlockChanged, Sub(Index, Scrolled) Selected = Index
            L.SelectedBlock = 30
            Assert.Equal(30, Selected)
            Dim Box As Control = L.Controls.Cast(Of Control).First(Function(C) TypeOf C Is PictureBox)
            Dim B As New Bitmap(Box.Width, Box.Height)
            Box.DrawToBitmap(B, New Rectangle(0, 0, Box.Width, Box.Height))
            ' Every row of the box holds text, down to its bottom.
            Dim H As Integer = L.Font.Height
            For Row As Integer = 0 To Box.Height \ H - 1
                Assert.True(CountColour(B, Color.Empty, New Rectangle(0, Row * H, 300, H)) > 10, "row " & Row)
            Next
            ' The box scrolled so the selection is its last row; a click on its third row selects it.
            Dim Top As Integer = 30 - (Box.Height \ H - 1)
            GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(Box, {New MouseEventArgs(MouseButtons.Left, 1, 20, 2 * H + 1, 0)})
            Assert.Equal(Top + 2, L.SelectedBlock)
        Finally
            F.Close() : D.Terminate()
        End Try
    End Sub
End Class
