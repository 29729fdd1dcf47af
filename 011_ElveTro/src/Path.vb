''' <summary>
''' Turns relative line, arc and circle requests into a table of straight sub-blocks in integer step
''' coordinates. Each sub-block has a length in transfer units, a planned velocity and a junction
''' velocity on a 0–1024 scale, and the sub-blocks are grouped into numbered blocks that carry text
''' and status flags. Arcs and circles are flattened through the shared Grph path, and every piece
''' goes through AddXYZ, which drops pieces too short to emit and carries their distance into the
''' next one. EndOfPath, run after the last request, limits every junction velocity by acceleration
''' in both directions. GetData then advances a send cursor in chunks, forward or backward, logging
''' each chunk in a 1024-slot ring; GetFeedBack consumes that ring as motion is reported, and
''' Stopped or GoToBlock pull the send cursor back to the feedback cursor.
''' </summary>
Public Class Path
    ' ** Key Parameters **
    Private TWLValue As Long, TTLValue As Long
    ''' <summary>
    ''' Target position after every request so far, in request units; it includes distance from
    ''' pieces too short to emit, which LastX to LastZ exclude.
    ''' </summary>
    Private XValue As Single, YValue As Single, ZValue As Single
    ''' <summary>
    ''' Extremes of emitted step coordinates. Clear starts each minimum at Integer.MaxValue and each
    ''' maximum at Integer.MinValue so the first emitted point sets both; with nothing emitted, MinX
    ''' and the others return these extremes scaled.
    ''' </summary>
    Private MinXValue As Integer, MaxXValue As Integer, MinYValue As Integer, MaxYValue As Integer, MinZValue As Integer, MaxZValue As Integer
    ' ** Header Information **
    Friend HX As Integer, HY As Integer, HZ As Integer
    ' ** FeedBack Information **
    Friend FX As Integer, FY As Integer, FZ As Integer
    ' ** Data Information **
    Public Structure SubBlockFormat
        ''' <summary>
        ''' Index of the block that was current when AddXYZ emitted this sub-block.
        ''' </summary>
        Dim Block As Integer
        ''' <summary>
        ''' Length counts transfer units (the ceiling of the step-scaled length over PulseRateK); X,
        ''' Y and Z are absolute step positions at the end of the sub-block, and the previous entry
        ''' supplies its start.
        ''' </summary>
        Dim Length As Integer, X As Integer, Y As Integer, Z As Integer
        ''' <summary>
        ''' Velocity is the planned speed inside the sub-block and JVelocity the speed allowed at
        ''' its end junction, both on a scale where 1024 is XYZMaxVelocityValue; a nonzero Sleep is
        ''' reported by GetData when the cursor sits at this point.
        ''' </summary>
        Dim Velocity As UShort, JVelocity As UShort, Sleep As UShort
    End Structure
    ''' <summary>
    ''' Entry 0 is the origin and sub-blocks occupy 1..DataCount, so every real entry can read its
    ''' start from the one before.
    ''' </summary>
    Friend Data() As SubBlockFormat, DataCount As Integer
    ' ** Block Information **
    Friend Structure BlockFormat
        ''' <summary>
        ''' Pointer is the DataCount after the block's last sub-block, so block b spans entries
        ''' Blocks(b-1).Pointer+1 to Blocks(b).Pointer.
        ''' </summary>
        Dim Pointer As Integer, Status As BlockStatus, Text As String
    End Structure
    ''' <summary>
    ''' Traverse and Unknown are separate bits, so SetText can Or Unknown onto a traverse block;
    ''' EndOfPath writes &amp;HFF into the slot after the last block.
    ''' </summary>
    Enum BlockStatus
        Normal = 0
        Traverse = 1
        Unknown = 2
        Selected = 4
        Seperated = 8
    End Enum
    ''' <summary>
    ''' Blocks(0) is set Unknown by Clear and serves as the Pointer base for block 1.
    ''' </summary>
    Friend Blocks() As BlockFormat, BlockCount As Integer
    ' ** External Information **
    Friend XYZBlockValue As Integer, XYZBlockValue0 As Integer, Slept As Integer
    ' ** Buffer, Used When Making Profile **
    Private LastVectorX As Single, LastVectorY As Single, LastVectorZ As Single
    ''' <summary>
    ''' Position at the end of the last emitted sub-block; AddXYZ measures each new piece from here,
    ''' not from the previous request.
    ''' </summary>
    Private LastX As Single, LastY As Single, LastZ As Single
    ' ** Traverse and Work Velocitys **
    Private TVValue As Single, WVValue As Single
    ''' <summary>
    ''' Work and traverse velocities on the 1024 scale; AddXYZ caps planned velocities with them,
    ''' and TVValueI also caps every junction and streamed velocity.
    ''' </summary>
    Friend TVValueI As UShort, WVValueI As UShort
    ' ** Again Parameters **
    Friend MajorIndex As Integer, MinorIndex As Integer
    ''' <summary>
    ''' Feedback cursor: sub-block index and offset of the motion already reported through
    ''' GetFeedBack, while MajorIndex and MinorIndex track what GetData has sent.
    ''' </summary>
    Friend FMajorIndex As Integer, FMinorIndex As Integer
    '** An Indicator to Show the Termination of the Add Method **
    Private ProfileMade As Boolean
    '** Buffer for FeedBack Format **
    Private FHeader As Integer
    ''' <summary>
    ''' FHeader counts chunks sent by GetData and FFollower the chunks GetFeedBack has consumed;
    ''' both only grow until StartAgain, Stopped or GoToBlock zero them.
    ''' </summary>
    Private FFollower As Integer
    ''' <summary>
    ''' Reported length not yet matched to a whole logged chunk.
    ''' </summary>
    Private FLength As Integer
    ''' <summary>
    ''' Ring buffers of chunk lengths and velocities indexed with And 1023, so only slots 0..1023
    ''' are used and at most 1024 unconsumed chunks can be tracked.
    ''' </summary>
    Private FData(1023 + 2) As Integer
    Private FDataV(1023 + 2) As Integer

    '---Path Request Functions (Path Plots)---
    Public Sub New()
        ' Clear allocates the arrays and reads XYZMaxVelocityValue, which must be nonzero for CIV.
        Clear()
    End Sub
    ''' <summary>
    ''' A zero junction velocity makes AddXYZ derive one from the turn angle; the block Pointer is
    ''' then set to the current DataCount, which is unchanged when the move was too short to emit.
    ''' </summary>
    Public Sub LineXYZ(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal Traverse As Boolean)
        AddXYZ(X, Y, Z, 0, Traverse)
        Blocks(BlockCount).Pointer = DataCount
        If Traverse Then Blocks(BlockCount).Status = BlockStatus.Traverse
    End Sub
    '---Arc---
    Public Sub ArcXY(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal R As Single, ByVal Rotation As Driver.RotationFlags)
        ' X and Y are the end point relative to the current position and L is the chord; a chord
        ' not longer than MainStep adds nothing, Z included.
        Dim L As Single = Math.Sqrt(Math.Pow(X, 2) + Math.Pow(Y, 2))
        If L > MainStep Then
            Dim Angle1 As Single, Angle2 As Single
            ' A chord at least as long as the diameter is treated as a half circle whose radius is
            ' half the chord and whose centre is the chord midpoint.
            If L >= (2 * Math.Abs(R)) Then
                Angle2 = 0 : R = L * 0.5
            Else
                ' Otherwise Angle2 briefly holds the signed distance from the chord midpoint to
                ' the centre, so the sign of R chooses the centre.
                Angle2 = Math.Sign(R) * Math.Sqrt(Math.Pow(R, 2) - Math.Pow(L, 2) * 0.25) : R = Math.Abs(R)
            End If
            Dim IDirection As Integer
            ' The centre is offset perpendicular to the chord, with the rotation flag's numeric
            ' value multiplying that offset. Example X=10, Y=0, R=5: L=10 reaches 2R, so the
            ' centre is (5,0).
            Dim CX As Single = X * 0.5 + Angle2 * Rotation * Y / L
            Dim CY As Single = Y * 0.5 - Angle2 * Rotation * X / L
            ' Start angle of the current position seen from the centre, (-CX,-CY), with acos
            ' clamped against rounding just past ±1 and the quadrant fixed from the sign of the y
            ' offset; in the example Angle1 = acos(-1) = π.
            Angle1 = -CX / R
            If Math.Abs(Angle1) > 1 Then Angle1 = Math.Sign(Angle1)
            Angle1 = Math.Acos(Angle1)
            If -CY < 0 Then Angle1 = 2 * Math.PI - Angle1
            ' End angle found the same way from (X-CX, Y-CY); in the example acos(1) = 0, which
            ' the CCW branch lifts to 2π for a sweep of π.
            Angle2 = (X - CX) / R
            If Math.Abs(Angle2) > 1 Then Angle2 = Math.Sign(Angle2)
            Angle2 = Math.Acos(Angle2)
            If Y - CY < 0 Then Angle2 = 2 * Math.PI - Angle2
            If Rotation = Driver.RotationFlags.CCW Then
                ' Unwrap the end angle so a CCW sweep is positive and a CW sweep negative, never
                ' crossing zero.
                If Angle2 < Angle1 Then Angle2 += 2 * Math.PI
                ' The start tangent's turn against the previous direction gives the junction
                ' velocity into the arc; the end-tangent call is made only to leave LastVector on
                ' it for the next segment.
                IDirection = GetJVelocity(-Math.Sin(Angle1), Math.Cos(Angle1), 0)
                GetJVelocity(-Math.Sin(Angle2), Math.Cos(Angle2), 0)
            Else
                If Angle2 > Angle1 Then Angle2 -= 2 * Math.PI
                IDirection = GetJVelocity(Math.Sin(Angle1), -Math.Cos(Angle1), 0)
                GetJVelocity(Math.Sin(Angle2), -Math.Cos(Angle2), 0)
            End If
            ' Local cap for the junctions between flattened pieces, growing with the square root
            ' of the radius and never above the work velocity; it shadows the TVValue field.
            Dim TVValue As Integer = Math.Round(Math.Sqrt(R * 1048576000 / (XYZAccelerationValue * MainStep * PulseRateValue)))
            TVValue = Math.Min(TVValue, WVValueI)
            ' Grph is used as a GraphicsPath: the arc is drawn in units scaled by IMainStep and
            ' flattened into a polyline whose point differences, scaled back by MainStep, become
            ' the moves.
            Grph.Reset() : Grph.AddArc((CX - R) * IMainStep, (CY - R) * IMainStep, 2 * R * IMainStep, 2 * R * IMainStep, Angle1 * CSng(180 / Math.PI), (Angle2 - Angle1) * CSng(180 / Math.PI))
            Grph.Flatten()
            Dim Points() As PointF = Grph.PathData.Points
            ' X and Y become absolute targets so the last piece lands exactly on the end point,
            ' absorbing flattening error.
            X += XValue : Y += YValue
            If Z <> 0 Then
                ' For a helix, IZ is the Z share per flattened point; each middle piece is given
                ' the difference between the absolute target ZO + I*IZ and the current ZValue, so
                ' Z does not drift.
                Dim IZ As Single = Z / Points.GetUpperBound(0), ZO As Single = ZValue : Z += ZValue
                ' The first piece carries the corner junction, and the later ones use the
                ' curvature cap.
                AddXYZ((Points(1).X - Points(0).X) * MainStep, (Points(1).Y - Points(0).Y) * MainStep, IZ, IDirection, False)
                For I As Integer = 2 To Points.GetUpperBound(0) - 1
                    AddXYZ((Points(I).X - Points(I - 1).X) * MainStep, (Points(I).Y - Points(I - 1).Y) * MainStep, I * IZ + ZO - ZValue, TVValue, False)
                Next
                AddXYZ(X - XValue, Y - YValue, Z - ZValue, TVValue, False)
            Else
                AddXYZ((Points(1).X - Points(0).X) * MainStep, (Points(1).Y - Points(0).Y) * MainStep, 0, IDirection, False)
                For I As Integer = 2 To Points.GetUpperBound(0) - 1
                    AddXYZ((Points(I).X - Points(I - 1).X) * MainStep, (Points(I).Y - Points(I - 1).Y) * MainStep, 0, TVValue, False)
                Next
                AddXYZ(X - XValue, Y - YValue, 0, TVValue, False)
            End If
            ' Records the block's end after all of the arc's pieces.
            Blocks(BlockCount).Pointer = DataCount
        End If
    End Sub
    '---Circle---
    Public Sub CircleXY(ByVal I As Single, ByVal J As Single, ByVal Z As Single, ByVal Rotation As Driver.RotationFlags)
        Dim L As Single = 2 * Math.Sqrt(Math.Pow(I, 2) + Math.Pow(J, 2))
        If L > MainStep Then
            Dim R As Single = L * 0.5
            ' Start angle of the current position around the centre, found as in ArcXY. A full
            ' circle ends on its start tangent, so the single GetJVelocity call already leaves
            ' LastVector right for the next segment.
            Dim Angle1 As Single = -I / R
            If Math.Abs(Angle1) > 1 Then Angle1 = Math.Sign(Angle1)
            Angle1 = Math.Acos(Angle1)
            If -J < 0 Then Angle1 = 2 * Math.PI - Angle1
            Dim IDirection As Integer
            If Rotation = Driver.RotationFlags.CCW Then IDirection = GetJVelocity(-Math.Sin(Angle1), Math.Cos(Angle1), 0) _
            Else IDirection = GetJVelocity(Math.Sin(Angle1), -Math.Cos(Angle1), 0)
            Dim Angle2 As Single, TVValue As Integer = Math.Round(Math.Sqrt(R * 1048576000 / (XYZAccelerationValue * MainStep * PulseRateValue)))
            TVValue = Math.Min(TVValue, WVValueI)
            ' Unlike ArcXY, Angle2 here is a sweep in degrees: -360 for CW, 360 otherwise.
            Grph.Reset() : Angle2 = IIf(Rotation = Driver.RotationFlags.CW, -360, 360)
            ' Added as two half turns: a whole-turn arc is drawn from angle 0 whatever its start
            ' under libgdiplus.
            Grph.AddArc((I - R) * IMainStep, (J - R) * IMainStep, 2 * R * IMainStep, 2 * R * IMainStep, Angle1 * CSng(180 / Math.PI), Angle2 / 2)
            Grph.AddArc((I - R) * IMainStep, (J - R) * IMainStep, 2 * R * IMainStep, 2 * R * IMainStep, Angle1 * CSng(180 / Math.PI) + Angle2 / 2, Angle2 / 2)
            Grph.Flatten()
            Dim Points() As PointF = Grph.PathData.Points
            ' The circle's start position is kept so the closing piece returns to it exactly.
            Dim XO As Single = XValue, YO As Single = YValue
            If Z <> 0 Then
                Dim IZ As Single = Z / Points.GetUpperBound(0), ZO As Single = ZValue : Z += ZValue
                AddXYZ((Points(1).X - Points(0).X) * MainStep, (Points(1).Y - Points(0).Y) * MainStep, IZ, IDirection, False)
                For K As Integer = 2 To Points.GetUpperBound(0) - 1
                    AddXYZ((Points(K).X - Points(K - 1).X) * MainStep, (Points(K).Y - Points(K - 1).Y) * MainStep, K * IZ + ZO - ZValue, TVValue, False)
                Next
                AddXYZ(XO - XValue, YO - YValue, Z - ZValue, TVValue, False)
            Else
                AddXYZ((Points(1).X - Points(0).X) * MainStep, (Points(1).Y - Points(0).Y) * MainStep, 0, IDirection, False)
                For K As Integer = 2 To Points.GetUpperBound(0) - 1
                    AddXYZ((Points(K).X - Points(K - 1).X) * MainStep, (Points(K).Y - Points(K - 1).Y) * MainStep, 0, TVValue, False)
                Next
                AddXYZ(XO - XValue, YO - YValue, 0, TVValue, False)
            End If
            Blocks(BlockCount).Pointer = DataCount
        End If
    End Sub
    '---Backup---
    Private Sub AddXYZ(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal JVelocity As UShort, ByVal Traverse As Boolean)
        ' Accumulates the request into the target and measures the piece from the last emitted
        ' point, so distance from dropped short pieces is carried forward.
        XValue += X
        Dim TX As Single = XValue - LastX
        YValue += Y
        Dim TY As Single = YValue - LastY
        ZValue += Z
        Dim TZ As Single = ZValue - LastZ
        Dim Length As Single = Math.Sqrt(Math.Pow(TX, 2) + Math.Pow(TY, 2) + Math.Pow(TZ, 2))
        ' NV starts at the machine maximum and shrinks so no axis exceeds its positive limit,
        ' since axis speed is NV*|T|/Length. Example: maximum 100, Length 5, TX 3, X limit 30
        ' gives 30*5/3 = 50, capping NV at 50.
        Dim L As Single, NV As Single = XYZMaxVelocityValue
        If TX <> 0 And XLimitVelocityValue > 0 Then NV = Math.Min(NV, Math.Abs(XLimitVelocityValue * Length / TX))
        If TY <> 0 And YLimitVelocityValue > 0 Then NV = Math.Min(NV, Math.Abs(YLimitVelocityValue * Length / TY))
        If TZ <> 0 And ZLimitVelocityValue > 0 Then NV = Math.Min(NV, Math.Abs(ZLimitVelocityValue * Length / TZ))
        Dim XYZVelocity As UShort = CIV(NV)
        ' Pieces of four scaled units or less emit nothing and only move XValue to ZValue.
        L = IMainStep * Length
        If L > 4 Then
            If JVelocity = 0 Then JVelocity = GetJVelocity2(TX, TY, TZ, Length)
            ' Ceiling in transfer units; for L=10 and PulseRateK=4 this is 3.
            Dim JLength As Integer = Math.Ceiling(L / PulseRateK)
            If TVValueI < JVelocity Then JVelocity = TVValueI
            ' The junction velocity belongs to the end of the previous entry, so it is written
            ' before DataCount moves on; with DataCount 0 it lands on the origin entry.
            Data(DataCount).JVelocity = JVelocity
            DataCount += 1
            ' Grows the table by 50000 entries whenever the new index passes its bound.
            If DataCount > Data.GetUpperBound(0) Then ReDim Preserve Data(DataCount + 50000)
            If Traverse Then
                TTLValue += JLength
                Data(DataCount).Velocity = Math.Min(XYZVelocity, TVValueI)
            Else
                TWLValue += JLength
                Data(DataCount).Velocity = Math.Min(XYZVelocity, WVValueI)
            End If
            ' The new entry ends with junction 1, a stop, until the next emitted piece overwrites
            ' it; ProfileMade is cleared so EndOfPath replans.
            Data(DataCount).JVelocity = 1 : Data(DataCount).Block = BlockCount
            Data(DataCount).Length = JLength : ProfileMade = False
            ' Positions are converted to steps by the implicit Single-to-Integer conversion, which
            ' rounds, and the extremes follow each axis.
            LastX = XValue : Dim TIValue As Integer = XValue * IXStepValue
            If TIValue > MaxXValue Then MaxXValue = TIValue
            If TIValue < MinXValue Then MinXValue = TIValue
            Data(DataCount).X = TIValue : LastY = YValue : TIValue = YValue * IYStepValue
            If TIValue > MaxYValue Then MaxYValue = TIValue
            If TIValue < MinYValue Then MinYValue = TIValue
            Data(DataCount).Y = TIValue : LastZ = ZValue : TIValue = ZValue * IZStepValue
            If TIValue > MaxZValue Then MaxZValue = TIValue
            If TIValue < MinZValue Then MinZValue = TIValue
            Data(DataCount).Z = TIValue
        End If
    End Sub
    Public Property WorkVelocity() As Single
        Get
            Return WVValue
        End Get
        Set(ByVal Value As Single)
            ' Clamped into the min/max range; 0.01*Value*XYZMaxLimitingVelocityValue is then
            ' mapped onto the 1024 scale by CIV.
            Value = InRangeVelocity(Value) : WVValue = Value
            WVValueI = CIV(0.01 * Value * XYZMaxLimitingVelocityValue)
        End Set
    End Property
    ''' <summary>
    ''' If XYZMinVelocityValue exceeds XYZMaxVelocityValue, the minimum wins.
    ''' </summary>
    Private Function InRangeVelocity(ByVal Value As Single) As Single
        If XYZMaxVelocityValue < Value Then Value = XYZMaxVelocityValue
        If XYZMinVelocityValue > Value Then Value = XYZMinVelocityValue : Return Value
        Return Value
    End Function
    Friend Function CIV(ByVal Value As Single) As Integer
        ' Maps a velocity to the scale where XYZMaxVelocityValue is 1024; 50 with a maximum of 100
        ' gives 512.
        Return Math.Round(1024 * Value / XYZMaxVelocityValue)
    End Function
    Public Property TraverseVelocity() As Single
        Get
            Return TVValue
        End Get
        Set(ByVal Value As Single)
            Value = InRangeVelocity(Value) : TVValue = Value
            TVValueI = CIV(0.01 * Value * XYZMaxLimitingVelocityValue)
        End Set
    End Property
    ''' <summary>
    ''' Normalises the direction, takes its dot product with the previous unit direction as the
    ''' cosine of the turn, and scales the angle in degrees against StopAngleValue. The result is
    ''' 1024 when straight, falling linearly to the floor of 1 at or beyond the stop angle; with
    ''' StopAngleValue 90, a 45° turn gives 512. While LastVector is still zero the cosine is 0, so
    ''' the turn counts as 90°.
    ''' </summary>
    Private Function GetJVelocity(ByVal X As Single, ByVal Y As Single, ByVal Z As Single) As UShort
        Dim Length As Single = Math.Sqrt(Math.Pow(X, 2) + Math.Pow(Y, 2) + Math.Pow(Z, 2))
        ' A zero stop angle or a zero vector returns 1 and leaves LastVector unchanged.
        If StopAngleValue = 0 Or Length = 0 Then Return 1
        X /= Length : Y /= Length : Z /= Length
        Dim Angle As Single = X * LastVectorX + Y * LastVectorY + Z * LastVectorZ
        If Math.Abs(Angle) > 1 Then Angle = Math.Sign(Angle)
        Angle = CSng(180 / Math.PI) * Math.Acos(Angle)
        LastVectorX = X : LastVectorY = Y : LastVectorZ = Z
        Return Math.Max(1024 * (1 - Math.Max(Angle, 0) / StopAngleValue), 1)
    End Function
    ''' <summary>
    ''' Same calculation for a segment whose length the caller already has; AddXYZ calls it only
    ''' with a length above zero.
    ''' </summary>
    Private Function GetJVelocity2(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal Length As Single) As UShort
        If StopAngleValue = 0 Then Return 1
        X /= Length : Y /= Length : Z /= Length
        Dim Angle As Single = X * LastVectorX + Y * LastVectorY + Z * LastVectorZ
        If Math.Abs(Angle) > 1 Then Angle = Math.Sign(Angle)
        Angle = CSng(180 / Math.PI) * Math.Acos(Angle)
        LastVectorX = X : LastVectorY = Y : LastVectorZ = Z
        Return Math.Max(1024 * (1 - Math.Max(Angle, 0) / StopAngleValue), 1)
    End Function
    ''' <summary>
    ''' Attaches the index to the end of the last emitted entry (the origin when none exists);
    ''' EndOfPath then forces a stop there.
    ''' </summary>
    Public Sub Sleep(ByVal Index As UShort)
        Data(DataCount).Sleep = Index
    End Sub
    Public ReadOnly Property X() As Single
        Get
            Return XValue
        End Get
    End Property
    Public ReadOnly Property Y() As Single
        Get
            Return YValue
        End Get
    End Property
    Public ReadOnly Property Z() As Single
        Get
            Return ZValue
        End Get
    End Property
    '---Path Drive Functions---
    Friend Sub StartAgain()
        ' ** Buffer For First Data **
        HX = 0 : HY = 0 : HZ = 0
        ' ** Buffer For FeedBack **
        FX = 0 : FY = 0 : FZ = 0
        ' ** Start Index, After One Add Then Initialized **
        MajorIndex = 1 : MinorIndex = 0 : FMajorIndex = 1 : FMinorIndex = 0
        ' ** Clear Buffer For FeedBack **
        FHeader = 0 : FFollower = 0 : FLength = 0
    End Sub
    '---Path Clears---
    Public Sub Clear()
        ' ** Initialized Data **
        ReDim Data(50000) : ReDim Blocks(30000)
        ' Block 0 is the Pointer base of block 1.
        Blocks(0).Status = BlockStatus.Unknown : BlockCount = 0
        ' A JVelocity of 1 on Data(0) makes the path start from rest in EndOfPath's forward pass.
        Data(0).JVelocity = 1 : Data(0).Velocity = 1
        ' ** Initialized Variables **
        XValue = 0 : YValue = 0 : ZValue = 0
        LastX = 0 : LastY = 0 : LastZ = 0
        TTLValue = 0 : TWLValue = 0
        MinXValue = Integer.MaxValue : MaxXValue = Integer.MinValue
        MinYValue = Integer.MaxValue : MaxYValue = Integer.MinValue
        MinZValue = Integer.MaxValue : MaxZValue = Integer.MinValue
        ProfileMade = False : DataCount = 0
        ' ** Initialized Buffer **
        LastVectorX = 0 : LastVectorY = 0 : LastVectorZ = 0
        ' ** Distinctly Reserved Arrays **
        TraverseVelocity = XYZMaxVelocityValue : WorkVelocity = XYZMaxVelocityValue : StartAgain()
    End Sub
    '---Path Gets---
    Private Function GetL(ByVal V As Integer, ByVal L As Integer) As Integer
        ' Chunk length for GetData: the velocity is capped at a 32nd of the remaining length and
        ' at XYZLimitingVelocityI, then (V+1)*16 is clamped to 1024, so chunks run from 16 to
        ' 1024. Example: V 1024 with 100 left gives 100>>5 = 3 and, if XYZLimitingVelocityI is at
        ' least 3, a length of 64.
        Dim OV As Integer = XYZLimitingVelocityI
        If L >> 5 < V Then V = L >> 5
        If OV < V Then V = OV
        V = (V + 1) << 4 : If V > 1024 Then Return 1024
        Return V
    End Function
    ''' <summary>
    ''' Returns the next chunk from the send cursor as step deltas, a length and a velocity; a
    ''' Result with zero Length means the cursor is at the path's end in that direction.
    ''' </summary>
    Friend Function GetData(ByVal RunDirection As Driver.RunDirectionFlags, ByVal DoSleep As Boolean) As Driver.LineData
        Dim Result As Driver.LineData
        If RunDirection = Driver.RunDirectionFlags.Forward Then
            Do
                If DoSleep Then
                    ' A sleep at the start or end of the current sub-block is returned alone
                    ' without moving the cursor, so passing DoSleep True again returns the same
                    ' sleep and passing False goes past it.
                    If MinorIndex = 0 And Data(MajorIndex - 1).Sleep <> 0 Then Result.Sleep = Data(MajorIndex - 1).Sleep : Return Result
                    If MinorIndex = Data(MajorIndex).Length And Data(MajorIndex).Sleep <> 0 Then Result.Sleep = Data(MajorIndex).Sleep : Return Result
                End If
                ' Remaining length in the sub-block; the chunk is GetL's length or whatever is
                ' left, so the cursor lands exactly on the end.
                Dim L As Integer = Data(MajorIndex).Length - MinorIndex
                If L <> 0 Then
                    Dim NL As Integer = GetL(Data(MajorIndex).Velocity, L)
                    If L >= NL Then MinorIndex += NL : Result.Length = NL Else MinorIndex = Data(MajorIndex).Length : Result.Length = L
                    ' GetFV allows only a speed from which the end junction can still be reached
                    ' over what remains.
                    Result.Velocity = GetFV() : Exit Do
                ElseIf MajorIndex + 1 <= DataCount Then
                    MinorIndex = 0 : MajorIndex += 1
                Else : Return Result
                End If
            Loop
        Else
            Do
                If DoSleep Then
                    If MinorIndex = 0 And Data(MajorIndex - 1).Sleep <> 0 Then Result.Sleep = Data(MajorIndex - 1).Sleep : Return Result
                    If MinorIndex = Data(MajorIndex).Length And Data(MajorIndex).Sleep <> 0 Then Result.Sleep = Data(MajorIndex).Sleep : Return Result
                End If
                ' Backward, the distance left is the offset back to the sub-block's start, and
                ' GetBV limits speed by the start junction.
                Dim L As Integer = MinorIndex
                If L <> 0 Then
                    Dim NL As Integer = GetL(Data(MajorIndex).Velocity, L)
                    If L >= NL Then MinorIndex -= NL : Result.Length = NL Else MinorIndex = 0 : Result.Length = L
                    Result.Velocity = GetBV() : Exit Do
                ElseIf MajorIndex <> 1 Then
                    MajorIndex -= 1 : MinorIndex = Data(MajorIndex).Length
                Else
                    Return Result
                End If
            Loop
        End If
        ' The position at the new offset is interpolated in steps between the sub-block's start
        ' and end and rounded. The result is the difference from HX to HZ, the last absolute
        ' position sent, so rounding never accumulates. Example: start X 0, end 100, Length 10,
        ' offset 4 gives X 40, and with HX 0 the delta is 40.
        Dim IMinorIndex As Single = MinorIndex / Data(MajorIndex).Length, IValue As Integer = Data(MajorIndex - 1).X
        IValue += Math.Round(IMinorIndex * (Data(MajorIndex).X - IValue)) : Result.X = IValue - HX : HX = IValue
        IValue = Data(MajorIndex - 1).Y : IValue += Math.Round(IMinorIndex * (Data(MajorIndex).Y - IValue)) : Result.Y = IValue - HY : HY = IValue
        IValue = Data(MajorIndex - 1).Z : IValue += Math.Round(IMinorIndex * (Data(MajorIndex).Z - IValue)) : Result.Z = IValue - HZ : HZ = IValue
        Result.Block = Data(MajorIndex).Block
        ' Each chunk's length and velocity are logged in the ring for GetFeedBack.
        Dim HI As Integer = FHeader And 1023
        FData(HI) = Result.Length : FDataV(HI) = Result.Velocity : FHeader += 1
        Return Result
    End Function
    '---Path FeedBacks---
    Friend Function GetFeedBack(ByVal RunDirection As Driver.RunDirectionFlags, ByVal Length As Integer) As Driver.LineData
        Dim Result As Driver.LineData
        FLength += Length
        Dim TI As Integer, I As Integer
        Dim MaxCount As Integer = FFollower + 1024
        Do
            TI = FFollower And 1023
            ' Only chunks that were sent can be used up.
            If FLength < FData(TI) OrElse FFollower = FHeader Then Exit Do
            FLength -= FData(TI) : FFollower += 1
            ' Consuming more than 1024 chunks in one call returns a Result whose only field set is
            ' Length 1.
            If FFollower > MaxCount Then Result.Length = 1 : Return Result
        Loop
        Result.Velocity = FDataV(TI) : Dim IMinorIndex As Single
        If RunDirection = Driver.RunDirectionFlags.Forward Then
            ' The feedback cursor moves by the reported length, and each sub-block end it passes
            ' adds the rest of that sub-block's step motion to the result. The strict comparison
            ' leaves an offset equal to the length in the same sub-block.
            FMinorIndex += Length
            Do While FMinorIndex > Data(FMajorIndex).Length
                FMinorIndex -= Data(FMajorIndex).Length
                Result.X += Data(FMajorIndex).X - FX : FX = Data(FMajorIndex).X
                Result.Y += Data(FMajorIndex).Y - FY : FY = Data(FMajorIndex).Y
                Result.Z += Data(FMajorIndex).Z - FZ : FZ = Data(FMajorIndex).Z
                FMajorIndex += 1
            Loop
            Result.Block = Data(FMajorIndex).Block
            ' When the feedback cursor sits at offset 0 of the sub-block the send cursor is in,
            ' the block number reported is one higher.
            If MajorIndex = FMajorIndex AndAlso FMinorIndex = 0 Then Result.Block += 1
        Else
            FMinorIndex -= Length
            ' Backward, stepping into the previous sub-block adds the motion to its end point,
            ' which is the start of the one just left.
            Do While FMinorIndex < 0
                FMajorIndex -= 1
                Result.X += Data(FMajorIndex).X - FX : FX = Data(FMajorIndex).X
                Result.Y += Data(FMajorIndex).Y - FY : FY = Data(FMajorIndex).Y
                Result.Z += Data(FMajorIndex).Z - FZ : FZ = Data(FMajorIndex).Z
                FMinorIndex += Data(FMajorIndex).Length
            Loop
            Result.Block = Data(FMajorIndex).Block
        End If
        ' The remainder within the sub-block is interpolated as in GetData, against FX to FZ.
        IMinorIndex = FMinorIndex / Data(FMajorIndex).Length
        I = Data(FMajorIndex - 1).X
        I += Math.Round(IMinorIndex * (Data(FMajorIndex).X - I))
        Result.X += I - FX : FX = I
        I = Data(FMajorIndex - 1).Y
        I += Math.Round(IMinorIndex * (Data(FMajorIndex).Y - I))
        Result.Y += I - FY : FY = I
        I = Data(FMajorIndex - 1).Z
        I += Math.Round(IMinorIndex * (Data(FMajorIndex).Z - I))
        Result.Z += I - FZ : FZ = I
        ' BaseVelocity is the sub-block's planned velocity, unlike Velocity, which comes from the
        ' chunk log.
        Result.BaseVelocity = Data(FMajorIndex).Velocity : Return Result
    End Function
    '---Backup---
    Friend Sub GoToBlock()
        ' Moves the send cursor onto the feedback cursor, sets both position memories to the start
        ' point of that sub-block and empties the ring.
        MinorIndex = FMinorIndex : MajorIndex = FMajorIndex
        FX = Data(FMajorIndex - 1).X : HX = FX
        FY = Data(FMajorIndex - 1).Y : HY = FY
        FZ = Data(FMajorIndex - 1).Z : HZ = FZ
        FHeader = 0 : FFollower = 0 : FLength = 0
    End Sub
    Friend Sub Stopped()
        ' Resumes sending from the last reported point: the send cursor and HX to HZ take the
        ' feedback values, and the ring is emptied.
        MajorIndex = FMajorIndex : MinorIndex = FMinorIndex
        FHeader = 0 : FFollower = 0 : FLength = 0 : HX = FX : HY = FY : HZ = FZ
    End Sub
    Friend Function GetSendDataNumber() As Integer
        ' Chunks sent but not yet consumed by feedback.
        Return FHeader - FFollower
    End Function
    '---Backups---
    Private Function GetV(ByVal Length As Integer, ByVal JVelocity As UShort) As UShort
        ' Highest speed reachable over Length starting from JVelocity, from v² = J² +
        ' XYAccK·Length, capped at 1024. Example: XYAccK 2, Length 100, J 10 gives √300 ≈ 17.
        Return Math.Min(Math.Sqrt(XYAccK * Length + Math.Pow(JVelocity, 2)), 1024)
    End Function
    Private Function GetFV() As UShort
        ' Forward speed limit: the square root of XYAccK times the length left, plus the squared
        ' end junction, so the speed can still fall to that junction; it never exceeds TVValueI.
        Dim FIV As Integer = Math.Round(Math.Sqrt(XYAccK * (Data(MajorIndex).Length - MinorIndex) + Math.Pow(Data(MajorIndex).JVelocity, 2)))
        If FIV > TVValueI Then FIV = TVValueI
        Return FIV
    End Function
    Private Function GetBV() As UShort
        ' Backward mirror, limited by the offset back to the start and the junction stored on the
        ' previous entry.
        Dim FIV As Integer = Math.Round(Math.Sqrt(XYAccK * MinorIndex + Math.Pow(Data(MajorIndex - 1).JVelocity, 2)))
        If FIV > TVValueI Then FIV = TVValueI
        Return FIV
    End Function
    '---Path Determines---
    Public Function GetRunAbility(ByVal RunDirection As Driver.RunDirectionFlags) As Boolean
        If RunDirection = Driver.RunDirectionFlags.Forward Then
            ' Forward running is possible until the last sub-block is fully sent, and backward
            ' running until the cursor is at the start of sub-block 1.
            Return (MajorIndex < DataCount OrElse MinorIndex < Data(MajorIndex).Length)
        Else
            Return (MajorIndex > 1 OrElse MinorIndex > 0)
        End If
    End Function
    Public Sub EndOfPath()
        If Not ProfileMade Then
            ' A spare block after the last is marked &HFF and BlockCount is restored, so Count
            ' excludes it; the profile is rebuilt only after new data or ClearProfile.
            AddBlock() : Blocks(BlockCount).Status = &HFF : BlockCount -= 1 : ProfileMade = True
            ' Forward pass: each end junction is lowered to what acceleration from the previous
            ' junction over this sub-block allows, and a sleep point is forced to a stop.
            For I As Integer = 1 To DataCount
                If Data(I).Sleep Then Data(I).JVelocity = 1 _
                Else Data(I).JVelocity = Math.Min(Data(I).JVelocity, GetV(Data(I).Length, Data(I - 1).JVelocity))
            Next
            System.Threading.Thread.Sleep(10)
            ' Backward pass: each junction is lowered to what still allows slowing to the next
            ' junction over the next sub-block; stops stay at 1, and the last entry keeps the 1
            ' that AddXYZ gave it.
            For I As Integer = DataCount - 1 To 0 Step -1
                If Data(I).JVelocity > 1 Then Data(I).JVelocity = Math.Min(Data(I).JVelocity, GetV(Data(I + 1).Length, Data(I + 1).JVelocity))
            Next
        End If
    End Sub
    Friend Sub ClearProfile()
        ' Forces the next EndOfPath to replan the junction velocities.
        ProfileMade = False
    End Sub
    Public ReadOnly Property TotalWorkLength() As Single
        Get ' ** The Result In 'mm' **
            ' Chunk counts were rounded up per sub-block, so this can exceed the geometric length.
            Return TWLValue * MainStep * PulseRateK
        End Get
    End Property
    Public ReadOnly Property TotalTraverseLength() As Single
        Get ' ** The Result In 'mm' **
            Return TTLValue * MainStep * PulseRateK
        End Get
    End Property
    Public ReadOnly Property MaxX() As Single
        Get
            ' Step extremes are converted back by the step size.
            Return MaxXValue * XStepValue
        End Get
    End Property
    Public ReadOnly Property MinX() As Single
        Get
            Return MinXValue * XStepValue
        End Get
    End Property
    Public ReadOnly Property MinY() As Single
        Get
            Return MinYValue * YStepValue
        End Get
    End Property
    Public ReadOnly Property MaxY() As Single
        Get
            Return MaxYValue * YStepValue
        End Get
    End Property
    Public ReadOnly Property MinZ() As Single
        Get
            Return MinZValue * ZStepValue
        End Get
    End Property
    Public ReadOnly Property MaxZ() As Single
        Get
            Return MaxZValue * ZStepValue
        End Get
    End Property
    Public Function AddBlock() As Integer
        ' Starts a new block whose Pointer is the current DataCount, growing the table by 10000
        ' past its bound; later moves advance the Pointer.
        BlockCount += 1 : If BlockCount > Blocks.GetUpperBound(0) Then ReDim Preserve Blocks(BlockCount + 10000)
        Blocks(BlockCount).Pointer = DataCount : Return BlockCount
    End Function
    Public ReadOnly Property Count()
        Get
            Return BlockCount
        End Get
    End Property
    Public Sub SetText(ByVal Text As String, ByVal Known As Boolean)
        Blocks(BlockCount).Text = Text
        ' Unknown is Or'ed in, keeping any Traverse bit.
        If Not Known Then Blocks(BlockCount).Status = Blocks(BlockCount).Status Or BlockStatus.Unknown
    End Sub
    Public Function GetText(ByVal Block As Integer) As String
        Return Blocks(Block).Text
    End Function
    Public Function GetStatus(ByVal Block As Integer) As BlockStatus
        Return Blocks(Block).Status
    End Function
    Public Function GetX0(ByVal Block As Integer) As Single
        ' A block starts where the previous block's last sub-block ends, so Block must be at least
        ' 1.
        Return Data(Blocks(Block - 1).Pointer).X * XStepValue
    End Function
    Public Function GetY0(ByVal Block As Integer) As Single
        Return Data(Blocks(Block - 1).Pointer).Y * YStepValue
    End Function
    Public Function GetZ0(ByVal Block As Integer) As Single
        Return Data(Blocks(Block - 1).Pointer).Z * ZStepValue
    End Function
    Public Function GetVelocity(ByVal Block As Integer) As Single
        ' Planned velocity of the block's last sub-block, converted back from the 1024 scale.
        Return Data(Blocks(Block).Pointer).Velocity * XYZMaxVelocityValue / 1024
    End Function
    Enum PoiterStatusFlags : BeginOfPath : MiddleOfPath : EndOfPath : End Enum
    Public ReadOnly Property PoiterStatus() As PoiterStatusFlags
        Get
            ' Begin at the start of sub-block 1, End once the last sub-block is fully sent or the
            ' cursor is beyond it, Middle otherwise.
            If MajorIndex = 1 And MinorIndex = 0 Then Return PoiterStatusFlags.BeginOfPath _
            Else If (MajorIndex = DataCount And MinorIndex = Data(DataCount).Length) OrElse MajorIndex > DataCount Then Return PoiterStatusFlags.EndOfPath _
            Else Return PoiterStatusFlags.MiddleOfPath
        End Get
    End Property
    Public ReadOnly Property RemainTime() As PointF
        Get
            ' These locals shadow the length totals.
            Dim TWLValue As Single, TTLValue As Single, IndexSubBlock As Integer
            For IndexSubBlock = 1 To DataCount
                ' Length over velocity per sub-block gives time in transfer periods. Sub-blocks of
                ' blocks before XYZBlockValue are summed into X and the rest into Y, each scaled
                ' by 1.2*1024/PulseRateValue.
                If Data(IndexSubBlock).Block < XYZBlockValue Then TWLValue += Data(IndexSubBlock).Length / Data(IndexSubBlock).Velocity _
                Else TTLValue += Data(IndexSubBlock).Length / Data(IndexSubBlock).Velocity
            Next
            Dim MycroSecond As Single = 1.2F * 1024 / PulseRateValue
            Return New PointF(TWLValue * MycroSecond, TTLValue * MycroSecond)
        End Get
    End Property
End Class
