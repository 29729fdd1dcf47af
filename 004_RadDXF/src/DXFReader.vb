' Reads a DXF drawing as a stream of group-code and value line pairs. After the ENTITIES section
' name, it turns SPLINE, LWPOLYLINE, ELLIPSE, CIRCLE, ARC, LINE and SOLID entities into flattened
' PointF arrays in Objects. OpenFile drives everything: ReadPack supplies each pair and raises
' DoEvents and ProgressChanged, and each entity is built in one shared GraphicsPath. Each path is
' shifted so the first coordinate read sits at the origin, then transformed by Matrix and
' flattened with the Flatten tolerance. Afterward degenerate arrays are dropped, the rest are
' reversed unless ReadReverse is set, and open chains that share end points are joined. Flatten,
' Matrix, PolylineOnly and ReadReverse must be set before OpenFile to take effect.
Imports System.Math, System.Drawing, System.Drawing.Drawing2D

Public Class DXFReader
    ''' <summary>
    ''' One DXF group: the numeric code C and its value V, as returned by ReadPack.
    ''' </summary>
    Private Structure Pack
        Dim C As Integer
        Dim V As String
    End Structure
    ''' <summary>
    ''' Degrees per radian: multiply to get degrees, divide to get radians.
    ''' </summary>
    Private Const CR As Double = 180.0 / Math.PI
    ''' <summary>
    ''' Shared by OpenFile and ReadPack and only open while OpenFile runs.
    ''' </summary>
    Dim File As System.IO.StreamReader
    ''' <summary>
    ''' Characters consumed so far; multiplied by FLC to give the progress percentage.
    ''' </summary>
    Dim ReadLength As Integer
    ''' <summary>
    ''' Percent per byte of the file, set in OpenFile before reading starts.
    ''' </summary>
    Dim FLC As Single

    ''' <summary>
    ''' Tolerance handed to GraphicsPath.Flatten: the largest allowed gap between a curve and the
    ''' line segments that replace it.
    ''' </summary>
    Public Flatten As Single = 0.05
    ''' <summary>
    ''' Applied to every entity during flattening, after the origin shift has already been
    ''' subtracted from its coordinates.
    ''' </summary>
    Public Matrix As New Matrix(1, 0, 0, 1, 0, 0)
    ''' <summary>
    ''' When True only LWPOLYLINE entities are kept, and the chain-joining step is skipped.
    ''' </summary>
    Public PolylineOnly As Boolean = False
    ''' <summary>
    ''' When False, every kept point array is reversed before chains are joined.
    ''' </summary>
    Public ReadReverse As Boolean = False

    ''' <summary>
    ''' After OpenFile, holds one PointF() per entity or per joined chain.
    ''' </summary>
    Public Objects As New ArrayList

    ''' <summary>
    ''' Percent of the file read, from 0 toward 100.
    ''' </summary>
    Event ProgressChanged(ByVal Value As Integer)
    Event EndOfFile()
    Event BeginOfFile()
    ''' <summary>
    ''' Raised about every 64 ms while reading, giving a handler a periodic chance to run during a
    ''' long read.
    ''' </summary>
    Event DoEvents()

    ''' <summary>
    ''' Reads one group-code line and its value line. It must not be called past end of stream:
    ''' ReadLine then returns Nothing and C.Length throws, which OpenFile's Catch absorbs.
    ''' </summary>
    Private Function ReadPack() As Pack
        Dim Pack As Pack, C As String, V As String
        C = File.ReadLine()
        V = File.ReadLine
        ' Progress is counted in characters: both lines plus 4 for two line breaks, taken as two
        ' characters each.
        ReadLength += C.Length + V.Length + 4
        Static LastDoEventsValue As Integer
        Dim i As Integer
        ' TickCount shifted right by 6 changes every 64 ms, so DoEvents is raised at most about
        ' that often rather than on every pack.
        i = My.Computer.Clock.TickCount >> 6
        If i <> LastDoEventsValue Then
            LastDoEventsValue = i
            RaiseEvent DoEvents()
        End If
        Static LastProgressChangedValue As Integer
        ' FLC times the characters read gives a whole percent; e.g. a 2000-byte file gives FLC
        ' 0.05, and 1000 characters give 50. The event fires only when that percent changes.
        i = CInt(FLC * ReadLength)
        If i <> LastProgressChangedValue Then
            LastProgressChangedValue = i
            RaiseEvent ProgressChanged(i)
        End If
        ' Val reads the leading number and tolerates padding. Values are trimmed and upper-cased,
        ' so section and entity names compare regardless of case and surrounding spaces.
        Pack.C = Val(C)
        Pack.V = V.Trim.ToUpper
        Return Pack
    End Function
    ''' <summary>
    ''' Converts a parametric ellipse angle in degrees to the true angle in degrees that AddArc
    ''' expects, keeping the same number of whole turns.
    ''' </summary>
    Private Shared Function EllipseAngle(ByVal T As Double, ByVal D As Double) As Double
        ' Atan2 of the sine scaled by D gives the true angle from -180 to 180; e.g. T = 45 with D
        ' = 0.5 gives atan(0.5), about 26.57.
        Dim A As Double = Atan2(D * Sin(T / CR), Cos(T / CR)) * CR
        ' Whole turns are restored by rounding the gap to a multiple of 360. T = 270, D = 0.5
        ' gives A = -90, and 360 is added to return 270. T = 360 stays 360 instead of collapsing
        ' to 0, which keeps a full ellipse's sweep at 360.
        Return A + Round((T - A) / 360) * 360
    End Function
    Dim vFileName As String = ""
    ''' <summary>
    ''' Set only when the opened stream can be read.
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            Return vFileName
        End Get
    End Property
    ''' <summary>
    ''' Double-precision point, so LWPOLYLINE bulge geometry is computed before it is narrowed to
    ''' Single for GraphicsPath.
    ''' </summary>
    Public Structure PointD
        Dim X As Double
        Dim Y As Double
        Sub New(ByVal X As Double, ByVal Y As Double)
            Me.X = X : Me.Y = Y
        End Sub
    End Structure
    ''' <summary>
    ''' Each call replaces Objects with the entities of the given file and raises BeginOfFile,
    ''' ProgressChanged, DoEvents and EndOfFile along the way.
    ''' </summary>
    Public Sub OpenFile(ByVal FileName As String)
        Try
            Dim Ent As Boolean
            ' Results of a previous call are discarded even if the new file turns out unreadable.
            Objects.Clear()
            File = New System.IO.StreamReader(FileName)
            If File.BaseStream.CanRead Then
                vFileName = FileName
                FLC = 100 / File.BaseStream.Length
                ReadLength = 0
                RaiseEvent BeginOfFile()
                Dim GP As New System.Drawing.Drawing2D.GraphicsPath
                ' IgnoreX and IgnoreY stay True until the first X and first Y coordinate of any
                ' entity are read. Those values become XOffset and YOffset for every later
                ' coordinate, so the whole drawing is shifted to put its first point at the
                ' origin.
                Dim Pack As Pack, IgnoreX As Boolean = True, IgnoreY As Boolean = True
                Dim XOffset, YOffset As Double
                ' One pack is read ahead. Every entity loop below stops on the code 0 pack that
                ' starts the next entity and leaves it in Pack, so the outer loop dispatches it
                ' without reading again.
                Pack = ReadPack()
                While Not File.EndOfStream
                    If Pack.C = 0 Then
                        ' Ent is set once the ENTITIES section name is seen and is never cleared,
                        ' so entity types are handled from there to the end of the file.
                        If Ent Then
                            Select Case Pack.V
                                Case "SPLINE"
                                    ' g starts with one element and is resized to the control
                                    ' point count when code 73 arrives. Code 10 fills X, and code
                                    ' 20 fills Y and advances i.
                                    Dim i As Integer = 0, i1, gc As Integer, g() As PointF = {New PointF}
                                    Do
                                        Pack = ReadPack()
                                        Select Case Pack.C
                                            Case 10
                                                If IgnoreX Then
                                                    IgnoreX = False : XOffset = Val(Pack.V)
                                                End If
                                                g(i).X = (Val(Pack.V) - XOffset)
                                            Case 20
                                                If IgnoreY Then
                                                    IgnoreY = False : YOffset = Val(Pack.V)
                                                End If
                                                g(i).Y = (Val(Pack.V) - YOffset) : i += 1
                                            ' Fit point coordinates are read and dropped; only
                                            ' control points shape the path.
                                            Case 11, 21
                                            Case 73
                                                gc = Val(Pack.V) : ReDim g(gc - 1)
                                            Case 70
                                                i1 = Val(Pack.V)
                                            Case 0
                                                ' With PolylineOnly set the spline is not stored,
                                                ' but Pack still holds the next entity's code 0.
                                                If PolylineOnly Then Exit Do
                                                GP.Reset()
                                                ' Control points are taken four at a time as
                                                ' separate cubic Bezier segments when the count is
                                                ' a multiple of 4; otherwise the segments share
                                                ' their end points, as in 3n + 1 points.
                                                For j As Integer = 0 To g.GetUpperBound(0) - 3 Step If(g.Length Mod 4 = 0, 4, 3)
                                                    ' A segment whose inner control points coincide with
                                                    ' its ends is straight, so it is added as a line
                                                    ' rather than a Bezier.
                                                    If g(j) = g(j + 1) AndAlso _
                                                        g(j + 2) = g(j + 3) Then
                                                        GP.AddLine(g(j), g(j + 3))
                                                    Else
                                                        GP.AddBezier(g(j), g(j + 1), g(j + 2), g(j + 3))
                                                    End If
                                                Next
                                                ' Flatten applies Matrix and replaces curves with
                                                ' line segments within the Flatten tolerance. The
                                                ' Reset above keeps each entity in its own path.
                                                GP.Flatten(Matrix, Flatten)
                                                Objects.Add(GP.PathPoints)
                                                Exit Do
                                        End Select
                                    Loop
                                Case "LWPOLYLINE"
                                    ' p and b start with one slot and are resized by code 90 to
                                    ' the vertex count plus one, leaving room for the closing
                                    ' vertex. b(j) is the bulge of the segment that starts at
                                    ' vertex j.
                                    Dim i As Integer = 0, p() As PointD = {New PointD}, b() As Double = {0}
                                    Dim C As Boolean = False
                                    Do
                                        Pack = ReadPack()
                                        Select Case Pack.C
                                            Case 10
                                                If IgnoreX Then
                                                    IgnoreX = False : XOffset = Val(Pack.V)
                                                End If
                                                p(i).X = (Val(Pack.V) - XOffset)
                                            Case 20
                                                If IgnoreY Then
                                                    IgnoreY = False : YOffset = Val(Pack.V)
                                                End If
                                                p(i).Y = (Val(Pack.V) - YOffset) : i += 1
                                            Case 42
                                                ' A bulge follows its vertex's coordinates, so it
                                                ' belongs to vertex i - 1, the one whose Y was just
                                                ' read.
                                                b(i - 1) = Val(Pack.V)
                                            Case 90
                                                Dim Max As Integer = Val(Pack.V)
                                                ReDim p(Max) : ReDim b(Max)
                                            Case 70
                                                ' Bit 1 of the flag marks the polyline as closed.
                                                C = (CInt(Val(Pack.V)) And 1) = 1
                                            Case 0
                                                ' Repeating the first vertex adds the closing
                                                ' segment, which takes the last vertex's bulge.
                                                If C Then
                                                    p(i) = p(0) : i += 1
                                                End If
                                                GP.Reset()
                                                ' Each pair of consecutive vertices gives one
                                                ' segment, and a nonzero bulge turns it into an arc.
                                                For j As Integer = 0 To i - 2
                                                    Dim P0 As PointD = p(j), P1 As PointD = p(j + 1), _
                                                        Bulge As Double = b(j)
                                                    If Bulge Then
                                                        Dim C1, TA, TE, R As Double
                                                        Dim C2 As PointD
                                                        ' C1 reduces to (Bulge^2 - 1) / (2 * Bulge). Bulge
                                                        ' 1, a half circle, gives 0, so the center is then
                                                        ' the chord midpoint.
                                                        C1 = Bulge - Math.Sign(Bulge) * _
                                                            Sqrt(1 + Bulge ^ 2) / (2 * Cos(Atan(1 / Bulge)))
                                                        ' The center is the chord midpoint moved along the
                                                        ' chord's perpendicular (dy, -dx), scaled by C1 / 2.
                                                        C2 = New PointD((P0.X + P1.X + C1 * (P1.Y - P0.Y)) / 2, _
                                                            (P0.Y + P1.Y - C1 * (P1.X - P0.X)) / 2)
                                                        ' Atan only covers -90 to 90, so 180 is added when
                                                        ' the point lies left of the center. A zero dx gives
                                                        ' an infinite ratio, for which Atan returns plus or
                                                        ' minus 90.
                                                        TA = Atan((P0.Y - C2.Y) / (P0.X - C2.X)) * CR
                                                        If C2.X > P0.X Then TA += 180
                                                        TE = Atan((P1.Y - C2.Y) / (P1.X - C2.X)) * CR
                                                        If C2.X > P1.X Then TE += 180
                                                        ' A positive bulge runs counterclockwise, so TE is
                                                        ' lifted above TA. A negative bulge lifts TA above
                                                        ' TE, making the sweep TE - TA negative. Example: P0
                                                        ' (0,0), P1 (2,0), Bulge 1 gives center (1,0), TA
                                                        ' 180, and TE 0 raised to 360: a 180-degree sweep of
                                                        ' radius 1.
                                                        If Bulge > 0 Then
                                                            If TE < TA Then TE += 360
                                                        Else
                                                            If TA < TE Then TA += 360
                                                        End If
                                                        R = Sqrt((P0.X - C2.X) ^ 2 + (P0.Y - C2.Y) ^ 2)
                                                        GP.AddArc(CSng(C2.X - R), CSng(C2.Y - R), CSng(R * 2), CSng(R * 2), CSng(TA), CSng(TE - TA))
                                                    Else
                                                        GP.AddLine(New PointF(P0.X, P0.Y), New PointF(P1.X, P1.Y))
                                                    End If
                                                Next
                                                GP.Flatten(Matrix, Flatten)
                                                Objects.Add(GP.PathPoints)
                                                Exit Do
                                        End Select
                                    Loop
                                Case "ELLIPSE"
                                    ' C is the center, PR the major axis end point relative to the
                                    ' center, D the minor to major axis ratio, T2 the start and T1
                                    ' the end parameter.
                                    Dim C, PR As PointF, D, T1, T2 As Double
                                    Do
                                        Pack = ReadPack()
                                        Select Case Pack.C
                                            Case 10
                                                If IgnoreX Then
                                                    IgnoreX = False : XOffset = Val(Pack.V)
                                                End If
                                                C.X = Val(Pack.V) - XOffset
                                            Case 20
                                                If IgnoreY Then
                                                    IgnoreY = False : YOffset = Val(Pack.V)
                                                End If
                                                C.Y = Val(Pack.V) - YOffset
                                            ' The axis vector is relative to the center, so no
                                            ' offset is subtracted from it.
                                            Case 11
                                                PR.X = Val(Pack.V)
                                            Case 21
                                                PR.Y = Val(Pack.V)
                                            Case 40
                                                D = Val(Pack.V)
                                            ' Codes 41 and 42 are in radians; multiplying by CR
                                            ' gives degrees.
                                            Case 41
                                                T2 = Val(Pack.V) * CR
                                            Case 42
                                                T1 = Val(Pack.V) * CR
                                            Case 0
                                                If PolylineOnly Then Exit Do
                                                ' Angle is the major axis direction. Atan gives -90
                                                ' to 90, so PI is added for a vector pointing left;
                                                ' e.g. PR (0, 5) gives Atan of +Infinity, 90
                                                ' degrees.
                                                Dim Angle As Double = Atan(PR.Y / PR.X)
                                                If PR.X < 0 Then Angle = PI + Angle
                                                Dim ACos As Double = Cos(Angle), ASin As Double = Sin(Angle)
                                                GP.Reset()
                                                GP.Transform(New Matrix(ACos, -ASin, ASin, ACos, 0, 0))
                                                ' PR becomes the half-axes of an unrotated ellipse:
                                                ' the major axis length, and that length times D.
                                                PR.X = Sqrt(PR.X ^ 2 + PR.Y ^ 2)
                                                PR.Y = PR.X * D
                                                ' The center is rotated by -Angle into the frame
                                                ' where the major axis lies along X, so AddArc can
                                                ' draw an axis-aligned ellipse there.
                                                C = New PointF(C.X * ACos + C.Y * ASin, _
                                                    -C.X * ASin + C.Y * ACos)
                                                ' Parameters become true angles because AddArc
                                                ' measures its angles on the ellipse itself.
                                                T1 = EllipseAngle(T1, D) : T2 = EllipseAngle(T2, D)
                                                ' The sweep runs from start T2 to end T1, adding 360
                                                ' when the end is below the start. A full ellipse,
                                                ' parameters 0 to 2π, gives 0 and 360 and sweeps
                                                ' 360.
                                                GP.AddArc(C.X - PR.X, C.Y - PR.Y, PR.X * 2, PR.Y * 2, _
                                                    CSng(T2), CSng(IIf(T1 < T2, T1 + 360 - T2, T1 - T2)))
                                                ' Matrix(cos, sin, -sin, cos) maps (x, y) to (x cos
                                                ' - y sin, x sin + y cos). This rotates the arc by
                                                ' +Angle back to the drawing's axis direction before
                                                ' Flatten applies the user Matrix.
                                                GP.Transform(New Matrix(ACos, ASin, -ASin, ACos, 0, 0))
                                                GP.Flatten(Matrix, Flatten)
                                                Objects.Add(GP.PathPoints)
                                                Exit Do
                                        End Select
                                    Loop
                                Case "CIRCLE"
                                    Dim C As PointF, R As Double
                                    Do
                                        Pack = ReadPack()
                                        Select Case Pack.C
                                            Case 10
                                                If IgnoreX Then
                                                    IgnoreX = False : XOffset = Val(Pack.V)
                                                End If
                                                C.X = (Val(Pack.V) - XOffset)
                                            Case 20
                                                If IgnoreY Then
                                                    IgnoreY = False : YOffset = Val(Pack.V)
                                                End If
                                                C.Y = (Val(Pack.V) - YOffset)
                                            Case 40
                                                R = Val(Pack.V)
                                            Case 0
                                                If PolylineOnly Then Exit Do
                                                GP.Reset()
                                                ' AddEllipse takes the bounding square, so its
                                                ' corner is the center minus R on both axes.
                                                GP.AddEllipse(CSng(C.X - R), CSng(C.Y - R), CSng(R * 2), CSng(R * 2))
                                                GP.Flatten(Matrix, Flatten)
                                                Objects.Add(GP.PathPoints)
                                                Exit Do
                                        End Select
                                    Loop
                                Case "ARC"
                                    Dim C As PointF, R, TA, TE As Double
                                    Do
                                        Pack = ReadPack()
                                        Select Case Pack.C
                                            Case 10
                                                If IgnoreX Then
                                                    IgnoreX = False : XOffset = Val(Pack.V)
                                                End If
                                                C.X = (Val(Pack.V) - XOffset)
                                            Case 20
                                                If IgnoreY Then
                                                    IgnoreY = False : YOffset = Val(Pack.V)
                                                End If
                                                C.Y = (Val(Pack.V) - YOffset)
                                            Case 40
                                                R = Val(Pack.V)
                                            Case 50
                                                ' Codes 50 and 51 are already in degrees, unlike the
                                                ' ELLIPSE parameters.
                                                TA = Val(Pack.V)
                                            Case 51
                                                TE = Val(Pack.V)
                                            Case 0
                                                If PolylineOnly Then Exit Do
                                                GP.Reset()
                                                ' The sweep wraps through 360 when the end angle is
                                                ' below the start: TA 350 and TE 10 give 20.
                                                GP.AddArc(CSng(C.X - R), CSng(C.Y - R), CSng(R * 2), CSng(R * 2), CSng(TA), _
                                                    CSng(IIf(TE < TA, TE + 360 - TA, TE - TA)))
                                                GP.Flatten(Matrix, Flatten)
                                                Objects.Add(GP.PathPoints)
                                                Exit Do
                                        End Select
                                    Loop
                                Case "LINE"
                                    Dim P0, PL As PointF
                                    Do
                                        Pack = ReadPack()
                                        Select Case Pack.C
                                            Case 10
                                                If IgnoreX Then
                                                    IgnoreX = False : XOffset = Val(Pack.V)
                                                End If
                                                P0.X = (Val(Pack.V) - XOffset)
                                            Case 20
                                                If IgnoreY Then
                                                    IgnoreY = False : YOffset = Val(Pack.V)
                                                End If
                                                P0.Y = (Val(Pack.V) - YOffset)
                                            Case 11
                                                ' End points use the offsets already fixed by
                                                ' earlier coordinates and never set them.
                                                PL.X = (Val(Pack.V)) - XOffset
                                            Case 21
                                                PL.Y = (Val(Pack.V)) - YOffset
                                            Case 0
                                                If PolylineOnly Then Exit Do
                                                GP.Reset()
                                                GP.AddLine(P0, PL)
                                                GP.Flatten(Matrix, Flatten)
                                                Objects.Add(GP.PathPoints)
                                                Exit Do
                                        End Select
                                    Loop
                                Case "SOLID"
                                    ' Five slots: four corners plus a repeat of the first to close
                                    ' the outline.
                                    Dim P(4) As PointF
                                    Do
                                        Pack = ReadPack()
                                        Select Case Pack.C
                                            Case 10
                                                If IgnoreX Then
                                                    IgnoreX = False : XOffset = Val(Pack.V)
                                                End If
                                                P(0).X = (Val(Pack.V) - XOffset)
                                            Case 20
                                                If IgnoreY Then
                                                    IgnoreY = False : YOffset = Val(Pack.V)
                                                End If
                                                P(0).Y = (Val(Pack.V) - YOffset)
                                            Case 11
                                                P(1).X = (Val(Pack.V) - XOffset)
                                            Case 21
                                                P(1).Y = (Val(Pack.V) - YOffset)
                                            Case 12
                                                P(2).X = (Val(Pack.V) - XOffset)
                                            Case 22
                                                P(2).Y = (Val(Pack.V) - YOffset)
                                            Case 13
                                                P(3).X = (Val(Pack.V) - XOffset)
                                            Case 23
                                                P(3).Y = (Val(Pack.V) - YOffset)
                                            Case 0
                                                If PolylineOnly Then Exit Do
                                                GP.Reset()
                                                ' A SOLID stores its third and fourth corners
                                                ' crosswise, so swapping them gives perimeter order.
                                                Dim Q As PointF = P(2) : P(2) = P(3) : P(3) = Q
                                                P(4) = P(0)
                                                GP.AddLines(P)
                                                GP.Flatten(Matrix, Flatten)
                                                Objects.Add(GP.PathPoints)
                                                Exit Do
                                        End Select
                                    Loop
                                ' Unknown entity types are skipped: their non-zero codes fall to
                                ' the branch below until the next code 0 arrives.
                                Case Else : Pack = ReadPack()
                            End Select
                        Else
                            Pack = ReadPack()
                        End If
                    Else
                        ' Outside an entity only the section name ENTITIES is looked for.
                        If Pack.C = 2 AndAlso Pack.V = "ENTITIES" Then Ent = True
                        Pack = ReadPack()
                    End If
                End While
                File.Close()
                Dim n As Integer = 0
                n = Objects.Count - 1
                ' Walking backward lets RemoveAt run without shifting entries still to be visited.
                ' Arrays with fewer than two points, or exactly two equal points, are dropped.
                While n >= 0
                    Dim a() As PointF = Objects.Item(n)
                    If a.Length < 2 OrElse (a.Length = 2 AndAlso a(0) = a(1)) Then
                        Objects.RemoveAt(n)
                    Else
                        ' Objects(n) returns the stored array, so Array.Reverse reverses it in
                        ' place.
                        If Not ReadReverse Then Array.Reverse(Objects(n))
                    End If
                    n += -1
                End While
                ' Chains are joined only when all entity types were read.
                If Not PolylineOnly Then
                    n = 0
                    While n < Objects.Count
                        Dim b() As PointF = Objects.Item(n)
                        Dim aa, ab As PointF : aa = b(0) : ab = b(b.Length - 1)
                        ' Only an open chain, whose ends differ, looks for partners. aa and ab
                        ' track its current start and end as pieces are joined. Matching uses
                        ' exact PointF equality after Matrix and flattening.
                        If aa <> ab Then
                            Dim j As Integer = n + 1
                            While j < Objects.Count
                                Dim c() As PointF = Objects.Item(j)
                                Dim ac, ad As PointF : ac = c(0) : ad = c(c.Length - 1)
                                ' Four joins: a partner sharing the start goes in front, and one
                                ' sharing the end goes behind, reversed when needed so the shared
                                ' point meets. Copying from index 1 drops the shared point so it
                                ' is not doubled.
                                If aa = ac Then
                                    Array.Reverse(c) : Dim k As Integer = c.Length
                                    ' Array.Resize creates a new array, so the result is written
                                    ' back into both b and Objects(n).
                                    Array.Resize(c, b.Length + k - 1)
                                    Array.Copy(b, 1, c, k, b.Length - 1)
                                    ' j restarts after a merge so earlier candidates are checked
                                    ' against the new ends.
                                    aa = ad : b = c : Objects(n) = c : Objects.RemoveAt(j) : j = n + 1
                                ElseIf aa = ad Then
                                    Dim k As Integer = c.Length
                                    Array.Resize(c, b.Length + k - 1)
                                    Array.Copy(b, 1, c, k, b.Length - 1)
                                    aa = ac : b = c : Objects(n) = c : Objects.RemoveAt(j) : j = n + 1
                                ElseIf ab = ac Then
                                    ' Here b itself grows, so the new array replaces Objects(n)
                                    ' and only the end ab moves.
                                    Dim k As Integer = b.Length
                                    Array.Resize(b, k + c.Length - 1)
                                    Array.Copy(c, 1, b, k, c.Length - 1)
                                    ab = ad : Objects(n) = b : Objects.RemoveAt(j) : j = n + 1
                                ElseIf ab = ad Then
                                    ' c is reversed so it begins at the shared point, and its old
                                    ' start ac becomes the chain's new end.
                                    Array.Reverse(c) : Dim k As Integer = b.Length
                                    Array.Resize(b, k + c.Length - 1)
                                    Array.Copy(c, 1, b, k, c.Length - 1)
                                    ab = ac : Objects(n) = b : Objects.RemoveAt(j) : j = n + 1
                                Else
                                    j += 1
                                End If
                            End While
                        End If
                        n += 1
                    End While
                End If
                ' Raised only when reading and post-processing finish without an exception.
                RaiseEvent EndOfFile()
            End If
        Catch ex As Exception
        Finally
            ' Any exception is absorbed by the empty Catch. Objects then keeps the arrays added
            ' before it, without the reversal and joining steps, and the reader is closed here.
            If File IsNot Nothing Then File.Close()
        End Try
    End Sub
End Class
