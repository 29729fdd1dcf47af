' Renders a Path as a rotatable, zoomable 3D or flat XY wireframe, together with a grid, a border
' box, an outline sheet, marker images and an axis gizmo. Every world point is projected through
' Get2D or Get2DP, whose coefficients SetK derives from the two view angles and the zoom K, and is
' then shifted by the screen origin OX/OY. To keep redraws cheap, the static layer is rendered
' once into a bitmap used as BackgroundImage (InCache/Cache), and later paints draw only the
' selected block and the pointer over it. Refresh paints newly reached path sections straight onto
' that bitmap. Mouse drags pan or rotate, the wheel zooms about the cursor, and any view change
' drops the bitmap and forces a full repaint, with the Shadow mask and the Release and OutSide
' flags deciding which of these paths runs.
Imports System.Threading

Public Class PathViewer
    ''' <summary>
    ''' Zoom factor per wheel event: scrolling up multiplies K by 1.1, scrolling down divides it by
    ''' 1.1.
    ''' </summary>
    Private Const KStep As Single = 1.1
    ''' <summary>
    ''' Distance in pixels of the axis gizmo origin from the left and bottom edges of the client
    ''' area.
    ''' </summary>
    Private Const Vector As Integer = 32
    Private Const TRadius As Integer = 7
    ''' <summary>
    ''' Margin in pixels kept on each side when SetFocus fits a box into the client area.
    ''' </summary>
    Private Const Border As Integer = 20
    ''' <summary>
    ''' Lower clamp for K in BaseZoom, and the base rotation rate that SetFocus multiplies by K to
    ''' get RC.
    ''' </summary>
    Private Const RC0 As Single = 0.01
    ''' <summary>
    ''' Diameter of the circles drawn in place of a single point; they are drawn at an offset of -5
    ''' so they centre on the point.
    ''' </summary>
    Private Const SelectedCircle As Integer = 10

    Private VectorPen As Pen = Pens.Silver
    Private VectorPenBlack As New Pen(Color.Black, 3)
    ''' <summary>
    ''' Recomputed by SetK as 25.6 / K, so VectorLength times any K coefficient does not depend on
    ''' zoom and the gizmo axes are at most 25.6 pixels long.
    ''' </summary>
    Private VectorLength As Single = 16
    Private VectorXIcon As Icon
    Private VectorYIcon As Icon
    Private VectorZIcon As Icon
    Private SelectedColorPen As New Pen(Color.Blue, 2.5)
    Private TraverseColorPen As Pen = Pens.Violet
    Private NormalColorPen As Pen = Pens.WhiteSmoke
    Private SeperateColor As Pen = Pens.LimeGreen
    Private UnknownColor As Pen = Pens.Red
    ''' <summary>
    ''' Projection coefficients set by SetK: screen x = KIX*X + KIY*Y and screen y = KJX*X + KJY*Y +
    ''' KJZ*Z. The P variants also multiply in XStepValue, YStepValue and ZStepValue for raw path
    ''' data. K is the zoom in pixels per world unit.
    ''' </summary>
    Private K, KIX, KIY, KIZ, KJX, KJY, KJZ, KIXP, KIYP, KIZP, KJXP, KJYP, KJZP As Single
    Private MouseX, MouseY As Integer
    ''' <summary>
    ''' View angles in radians: AXY turns the view about the vertical axis, and AZ tilts it from top
    ''' view (0) to side view (pi/2). Top view is AXY = 0 and AZ = 0.
    ''' </summary>
    Private AXY, AZ As Single
    ''' <summary>
    ''' Screen position of the world origin; each drawing pass translates the Graphics by this
    ''' point.
    ''' </summary>
    Private OX, OY As Integer
    ''' <summary>
    ''' Rotation centre: the centre of the last SetFocus box, held at the same screen spot while
    ''' rotating.
    ''' </summary>
    Private RX, RY, RZ As Single
    Private XLValue, YLValue, ZLValue, XLMValue, YLMValue, ZLMValue,
        XOffset, YOffset, ZOffset, XPointer, YPointer, ZPointer As Single

    Private GridValue As Single
    Private ShowGridValue As Boolean = True
    Private ShowBorderValue As Boolean = True
    Private ShowPointersValue As Boolean = True

    ''' <summary>
    ''' Rotation rate multiplied by K. Mouse rotation divides it by K, so right after SetFocus the
    ''' rate is 0.01 rad per pixel.
    ''' </summary>
    Private RC As Single = RC0
    Private RImage, HImage, PImage As Image
    Private RPoint, HPoint, PPoint As Point

    Private GPen As New Pen(Color.FromArgb(30, 255, 255, 255), 0)
    Private BPen As New Pen(Color.FromArgb(90, 255, 000, 000), 0)
    Private SheetPen As New Pen(Color.FromArgb(200, 255, 255, 000), 0)
    Public Pen(15) As Pen
    ''' <summary>
    ''' Selected block n covers the points from Blocks(n-1).Pointer to Blocks(n).Pointer; the
    ''' SelectedBlock setter keeps n in 1..BlockCount+1.
    ''' </summary>
    Private SelectedBlockValue As Integer
    Private FX0, FY0, FZ0, FX1, FY1, FZ1 As Single
    Private Show2DValue As Boolean = False
    ''' <summary>
    ''' Layer mask read by Paint. Bit 1 draws the static layer (path, grid, sheet, border, home and
    ''' reference markers, axes) and bit 2 the dynamic layer (selected block and pointer). 3 is a
    ''' full paint, 1 renders the cache and 2 paints over the cache.
    ''' </summary>
    Private Shadow As Integer = 0
    ''' <summary>
    ''' False while the user pans, rotates or zooms, or after Replace. While it is false, Refresh
    ''' does nothing and InCache builds no bitmap.
    ''' </summary>
    Private Release As Boolean = True
    ''' <summary>
    ''' Set by SetFocus, Replace and Zoom; the next Refresh then discards the cached bitmap instead
    ''' of drawing onto it.
    ''' </summary>
    Private OutSide As Boolean
    Public MouseDownValue As Boolean
    ''' <summary>
    ''' Client size recorded on Resize. It stays zero until the first Resize, which blocks caching
    ''' and incremental refresh until then.
    ''' </summary>
    Private MeW, MeH As Integer
    Private APath As Path
    ''' <summary>
    ''' Copy of APath.XYZBlockValue taken at the start of each paint, so one pass uses a single
    ''' value throughout.
    ''' </summary>
    Private MyXYZBlockValue As Integer
    ''' <summary>
    ''' Re-entrancy guard held during Paint and DrawSeperated; SetFocus also returns at once while
    ''' it is set.
    ''' </summary>
    Private InSide As Boolean
    ''' <summary>
    ''' Outline drawn at Z = 0: a single point is drawn as a circle, more points as a polyline.
    ''' </summary>
    Public Sheet() As PointF = Nothing

    Public Event TopViewPositionChanged(ByVal X As Single, ByVal Y As Single)
    Public Event TopViewChanged()

    Public Property ActivePath() As Path
        Get
            Return APath
        End Get
        Set(ByVal value As Path)
            APath = value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return APath.Count
        End Get
    End Property

    Public Sub SetSight(ByVal XYAngle As Single, ByVal ZAngle As Single)
        AXY = XYAngle
        AZ = ZAngle
        SetK()
    End Sub

    Public Function GetSight() As PointF
        Return New PointF(AXY, AZ)
    End Function

    ''' <summary>
    ''' Resets to a full-layer repaint with block 1 selected. Assigning Nothing to BackgroundImage
    ''' drops the cache and also makes the control repaint, so the explicit Refresh is needed only
    ''' when no cache exists.
    ''' </summary>
    Public Sub Clear()
        Release = True
        Shadow = 3
        OutSide = False
        SelectedBlockValue = 1
        If BackgroundImage Is Nothing Then
            MyBase.Refresh()
        Else
            BackgroundImage = Nothing
        End If
    End Sub

    Public Property GridLinePen() As Pen
        Get
            Return GPen
        End Get
        Set(ByVal value As Pen)
            GPen = value
        End Set
    End Property

    Public Property BorderPen() As Pen
        Get
            Return BPen
        End Get
        Set(ByVal value As Pen)
            BPen = value
        End Set
    End Property

    Public Property ShowPointers() As Boolean
        Get
            Return ShowPointersValue
        End Get
        Set(ByVal value As Boolean)
            ShowPointersValue = value
        End Set
    End Property

    Public Property ShowBorder() As Boolean
        Get
            Return ShowBorderValue
        End Get
        Set(ByVal value As Boolean)
            ShowBorderValue = value
        End Set
    End Property

    Public Property ShowGridLine() As Boolean
        Get
            Return ShowGridValue
        End Get
        Set(ByVal value As Boolean)
            ShowGridValue = value
        End Set
    End Property

    ''' <summary>
    ''' Sets a border box that runs from the origin to (X, Y, Z).
    ''' </summary>
    Public Sub SetBorder(ByVal X As Single, ByVal Y As Single, ByVal Z As Single)
        XLValue = X
        YLValue = Y
        ZLValue = Z
        XLMValue = 0
        YLMValue = 0
        ZLMValue = 0
    End Sub

    ''' <summary>
    ''' Corners may be given in either order along X and Y; DrawGridLine takes the smaller value of
    ''' each pair as its start.
    ''' </summary>
    Public Sub SetBorder(ByVal XMinus As Single, ByVal YMinus As Single, ByVal ZMinus As Single, ByVal XPlus As Single, ByVal YPlus As Single, ByVal ZPlus As Single)
        XLMValue = XMinus
        YLMValue = YMinus
        ZLMValue = ZMinus

        XLValue = XPlus
        YLValue = YPlus
        ZLValue = ZPlus
    End Sub

    Public Sub SetOffset(ByVal X As Single, ByVal Y As Single, ByVal Z As Single)
        XOffset = X
        YOffset = Y
        ZOffset = Z
    End Sub

    ''' <summary>
    ''' Builds the cached bitmap if none exists and no interaction is in progress; the pointer
    ''' itself belongs to the dynamic layer drawn over that bitmap.
    ''' </summary>
    Public Sub SetPointer(ByVal X As Single, ByVal Y As Single, ByVal Z As Single)
        XPointer = X
        YPointer = Y
        ZPointer = Z
        InCache()
    End Sub

    ''' <summary>
    ''' Does nothing during interaction. After an outside view change it drops the cache to force a
    ''' full repaint. Otherwise it paints newly reached path sections onto the cached bitmap and
    ''' then repaints, so the dynamic layer is drawn over it.
    ''' </summary>
    Public Overrides Sub Refresh()
        If Release Then
            If OutSide Then
                OutSide = False
                Shadow = 3
                If BackgroundImage Is Nothing Then
                    MyBase.Refresh()
                Else
                    BackgroundImage = Nothing
                End If
            Else
                If MeW > 0 And MeH > 0 Then
                    DrawSeperated()
                    MyBase.Refresh()
                End If
            End If
        End If
    End Sub

    Public Property Gridline() As Single
        Get
            Return GridValue
        End Get
        Set(ByVal value As Single)
            GridValue = value
        End Set
    End Property

    ''' <summary>
    ''' Fits the box (X0,Y0,Z0)-(X1,Y1,Z1) into the client area at the current view angles. It
    ''' projects the eight corners at K = 1, takes their screen bounding box, and picks the largest
    ''' K that fits that box inside the Border margins. Example: a 440 x 340 client with a projected
    ''' extent of 100 x 50 gives K = Min(400/100, 300/50) = 4 and RC = 0.04; SetO then centres the
    ''' box.
    ''' </summary>
    Public Sub SetFocus(ByVal X0 As Single, ByVal Y0 As Single, ByVal Z0 As Single, ByVal X1 As Single, ByVal Y1 As Single, ByVal Z1 As Single)
        Dim XMin, XMax, YMin, YMax As Single, AP As Point
        If InSide Then Return
        OutSide = True
        FX0 = X0 : FY0 = Y0 : FZ0 = Z0 : FX1 = X1 : FY1 = Y1 : FZ1 = Z1
        ' Projecting at K = 1 makes the bounding box scale linearly with K, so one division gives
        ' the fitting zoom.
        K = 1
        SetK()
        RX = (X0 + X1) * 0.5 : RY = (Y0 + Y1) * 0.5 : RZ = (Z0 + Z1) * 0.5
        AP = Get2D(X0, Y0, Z0)
        XMin = AP.X : XMax = AP.X : YMin = AP.Y : YMax = AP.Y
        AP = Get2D(X0, Y0, Z1)
        If AP.X > XMax Then XMax = AP.X
        If AP.X < XMin Then XMin = AP.X
        If AP.Y > YMax Then YMax = AP.Y
        If AP.Y < YMin Then YMin = AP.Y
        AP = Get2D(X0, Y1, Z0)
        If AP.X > XMax Then XMax = AP.X
        If AP.X < XMin Then XMin = AP.X
        If AP.Y > YMax Then YMax = AP.Y
        If AP.Y < YMin Then YMin = AP.Y
        AP = Get2D(X0, Y1, Z1)
        If AP.X > XMax Then XMax = AP.X
        If AP.X < XMin Then XMin = AP.X
        If AP.Y > YMax Then YMax = AP.Y
        If AP.Y < YMin Then YMin = AP.Y
        AP = Get2D(X1, Y0, Z0)
        If AP.X > XMax Then XMax = AP.X
        If AP.X < XMin Then XMin = AP.X
        If AP.Y > YMax Then YMax = AP.Y
        If AP.Y < YMin Then YMin = AP.Y
        AP = Get2D(X1, Y0, Z1)
        If AP.X > XMax Then XMax = AP.X
        If AP.X < XMin Then XMin = AP.X
        If AP.Y > YMax Then YMax = AP.Y
        If AP.Y < YMin Then YMin = AP.Y
        AP = Get2D(X1, Y1, Z0)
        If AP.X > XMax Then XMax = AP.X
        If AP.X < XMin Then XMin = AP.X
        If AP.Y > YMax Then YMax = AP.Y
        If AP.Y < YMin Then YMin = AP.Y
        AP = Get2D(X1, Y1, Z1)
        If AP.X > XMax Then XMax = AP.X
        If AP.X < XMin Then XMin = AP.X
        If AP.Y > YMax Then YMax = AP.Y
        If AP.Y < YMin Then YMin = AP.Y
        ' If the box projects flat in either screen direction, K stays at 1 and OX/OY are left
        ' unchanged.
        If XMax <> XMin And YMax <> YMin Then
            K = Math.Min((Me.ClientSize.Width - 2 * Border) / (XMax - XMin), (Me.ClientSize.Height - 2 * Border) / (YMax - YMin))
            RC = K * RC0
            SetK()
            SetO()
        End If
    End Sub

    ''' <summary>
    ''' Places the rotation centre at the client centre: OX is half the width minus the centre's
    ''' projected X, and OY is found the same way.
    ''' </summary>
    Private Sub SetO()
        Dim AP As Point
        AP = Get2D(RX, RY, RZ)
        OX = CInt(0.5F * Me.ClientSize.Width) - AP.X
        OY = CInt(0.5F * Me.ClientSize.Height) - AP.Y
    End Sub

    ''' <summary>
    ''' Derives the projection coefficients from AXY, AZ and K. In top view with K = 2 the
    ''' coefficients are KIX = 2, KIY = 0, KJX = 0, KJY = -2 and KJZ = 0, so world (3, 4, 5) maps to
    ''' (6, -8): Y grows upward on screen and Z has no effect.
    ''' </summary>
    Private Sub SetK()
        ' Last angles seen. They start at 0, so the control counts as being in top view at first.
        Static LastZ As Single = 0
        Static LastXY As Single = 0
        ' TopViewChanged is raised only when entering or leaving top view, not on every change of
        ' angle.
        If LastZ = 0 And LastXY = 0 Then
            If AZ <> 0 Or AXY <> 0 Then RaiseEvent TopViewChanged()
        ElseIf AZ = 0 And AXY = 0 Then
            RaiseEvent TopViewChanged()
        End If
        LastZ = AZ : LastXY = AXY
        KIX = Math.Cos(AXY) * K
        KIY = -Math.Sin(AXY) * K
        KIZ = 0
        KJX = KIY * Math.Cos(AZ)
        KJY = -KIX * Math.Cos(AZ)
        KJZ = -Math.Sin(AZ) * K
        KIXP = KIX * XStepValue
        KIYP = KIY * YStepValue
        KIZP = KIZ * ZStepValue
        KJXP = KJX * XStepValue
        KJYP = KJY * YStepValue
        KJZP = KJZ * ZStepValue
        VectorLength = 25.6 / K
    End Sub

    ''' <summary>
    ''' Starts in top view at K = 1, with SetO placing the world origin at the client centre.
    ''' </summary>
    Private Sub Init()
        OX = 0 : OY = 0
        AXY = 0 : AZ = 0
        K = 1
        SetK()
        SetO()
        PointerImage = My.Resources.PointerImage
        HomeImage = My.Resources.HomeImage
        ReferenceImage = My.Resources.Reference
    End Sub

    ''' <summary>
    ''' Shifts the view by (DX, DY), with DY counted upward. It clears Release, so Refresh stays
    ''' inactive until a mouse release, a wheel zoom or Clear sets Release again.
    ''' </summary>
    Public Sub Replace(ByVal DX As Integer, ByVal DY As Integer)
        OX += DX
        OY -= DY
        Release = False
        OutSide = True
    End Sub

    ''' <summary>
    ''' Records the press position as the reference point for drag deltas. Taking focus lets the
    ''' control receive wheel events.
    ''' </summary>
    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        MouseDownValue = True
        MouseX = e.X : MouseY = e.Y
        Me.Focus()
    End Sub

    Private Sub Me_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim G As Graphics, AP As Point
        Dim X, Y As Integer
        If InSide Then Return
        InSide = True
        If APath Is Nothing Then
            InSide = False
            Return
        Else
            Interlocked.Exchange(MyXYZBlockValue, APath.XYZBlockValue)
        End If
        G = e.Graphics
        ' Path layers are drawn relative to the projected offset point, while the grid, sheet,
        ' border and markers use the bare origin OX/OY.
        If APath.Count > 0 And Me.Enabled Then
            AP = Get2D(XOffset, YOffset, ZOffset)
            G.TranslateTransform(OX + AP.X, OY + AP.Y)
            ' Shadow And 1 is converted implicitly to Boolean, so any non-zero result counts as
            ' True.
            If Shadow And 1 Then DrawPath(G)
            If Shadow And 2 AndAlso SelectedBlockValue <> 0 Then DrawSelected(G)
        End If
        G.ResetTransform()
        G.TranslateTransform(OX, OY)
        If Shadow And 1 Then
            If ShowGridValue Then DrawGridLine(G)
            If Sheet IsNot Nothing Then
                ' An upper bound of 0 means the sheet has exactly one point.
                X = Sheet.GetUpperBound(0)
                If X <> 0 Then
                    Dim APoints(X) As Point
                    For Y = 0 To X
                        APoints(Y) = Get2D(Sheet(Y).X, Sheet(Y).Y, 0)
                    Next
                    G.DrawLines(SheetPen, APoints)
                Else
                    AP = Get2D(Sheet(0).X, Sheet(0).Y, 0)
                    G.DrawEllipse(SheetPen, AP.X - 5, AP.Y - 5, SelectedCircle, SelectedCircle)
                End If
            End If
            If ShowBorderValue Then DrawBorder(G)
            If ShowPointersValue Then
                G.DrawImageUnscaled(HImage, Get2D(0, 0, 0) - HPoint)
                G.DrawImageUnscaled(RImage, Get2D(XOffset, YOffset, ZOffset) - RPoint)
            End If
        End If
        If ShowPointersValue Then
            ' The pointer is part of the dynamic layer, so it is redrawn over the cached bitmap on
            ' every paint.
            If Shadow And 2 Then G.DrawImageUnscaled(PImage, Get2D(XPointer, YPointer, ZPointer) - PPoint)
            If Shadow And 1 Then
                ' Axis gizmo: the transform is reset so the gizmo stays at a fixed spot near the
                ' bottom-left corner regardless of panning. Each axis is drawn first 3 px black
                ' and then silver on top, which gives it an outline.
                G.ResetTransform()
                G.TranslateTransform(Vector, Me.ClientSize.Height - Vector)
                G.DrawLine(VectorPenBlack, 0, 0, VectorLength * KIX, VectorLength * KJX)
                G.DrawLine(VectorPenBlack, 0, 0, VectorLength * KIY, VectorLength * KJY)
                G.DrawLine(VectorPenBlack, 0, 0, 0, VectorLength * KJZ)
                G.DrawLine(VectorPen, 0, 0, VectorLength * KIX, VectorLength * KJX)
                G.DrawLine(VectorPen, 0, 0, VectorLength * KIY, VectorLength * KJY)
                G.DrawLine(VectorPen, 0, 0, 0, VectorLength * KJZ)

                ' Each icon is shifted 8 pixels up and left from its axis tip.
                G.DrawIcon(VectorXIcon, VectorLength * KIX - 8, VectorLength * KJX - 8)
                G.DrawIcon(VectorYIcon, VectorLength * KIY - 8, VectorLength * KJY - 8)
                G.DrawIcon(VectorZIcon, -8, VectorLength * KJZ - 8)
            End If
        End If
        InSide = False
    End Sub

    ''' <summary>
    ''' Draws the selected block with Pen(4). If the first, middle and last projected points
    ''' coincide, the block has no visible extent and a circle is drawn instead; with BP = 10 and EP
    ''' = 14, for example, indices 0, 2 and 4 are compared. When EP is not above BP, a circle is
    ''' drawn at BP.
    ''' </summary>
    Private Sub DrawSelected(ByVal G As Graphics)
        Dim BP, EP, AP As Integer
        BP = APath.Blocks(SelectedBlockValue - 1).Pointer
        EP = APath.Blocks(SelectedBlockValue).Pointer
        If EP > BP Then
            Dim APoints(EP - BP) As Point
            For AP = BP To EP
                APoints(AP - BP) = Get2DP(APath.Data(AP).X, APath.Data(AP).Y, APath.Data(AP).Z)
            Next
            ' (EP - BP) >> 1 gives the middle index, because a shift binds more loosely than
            ' subtraction.
            If APoints(0) = APoints(EP - BP) And APoints(0) = APoints(EP - BP >> 1) Then
                G.DrawEllipse(Pen(4), APoints(0).X - 5, APoints(0).Y - 5, SelectedCircle, SelectedCircle)
            Else
                G.DrawLines(Pen(4), APoints)
            End If
        Else
            Dim ThisPoint As Point = Get2DP(APath.Data(BP).X, APath.Data(BP).Y, APath.Data(BP).Z)
            G.DrawEllipse(Pen(4), ThisPoint.X - 5, ThisPoint.Y - 5, SelectedCircle, SelectedCircle)
        End If
    End Sub

    Public Property Show2D() As Boolean
        Get
            Return Show2DValue
        End Get
        Set(ByVal value As Boolean)
            Show2DValue = value
        End Set
    End Property

    ''' <summary>
    ''' Draws the whole path. Points from the pointer before the current XYZ block up to
    ''' Blocks(BlockCount).Pointer use Pen(0), and points from 0 up to that first pointer use
    ''' Pen(8). Unless a button is held, the last segment of each Traverse block uses Pen(1). Show2D
    ''' drops Z. With On Error Resume Next, any failing statement, such as one indexing outside the
    ''' data, is skipped rather than ending the paint.
    ''' </summary>
    Private Sub DrawPath(ByVal G As Graphics)
        On Error Resume Next
        Dim B() As Path.BlockFormat, D() As Path.SubBlockFormat
        Dim BP, EP As Integer
        D = APath.Data
        B = APath.Blocks
        Interlocked.Exchange(EP, B(MyXYZBlockValue - 1).Pointer)
        Interlocked.Exchange(BP, B(APath.BlockCount).Pointer)
        If Show2DValue Then
            ' DrawLines needs at least two points, which is why the comparisons here are strict.
            If BP > EP Then
                Dim APoints((BP - EP)) As Point
                For A As Integer = EP To BP
                    APoints(A - EP) = Get2DP(D(A).X, D(A).Y)
                Next
                G.DrawLines(Pen(0), APoints)
            End If
            If EP > 0 Then
                Dim APoints(EP) As Point
                For A As Integer = 0 To EP
                    APoints(A) = Get2DP(D(A).X, D(A).Y)
                Next
                G.DrawLines(Pen(8), APoints)
            End If
            If Not MouseDownValue Then
                Dim ThisPen As Pen = Pen(1), EBP, SBP As Integer
                For A As Integer = 0 To APath.BlockCount
                    ' A Traverse block is marked by the one segment that ends at its pointer, from
                    ' D(Pointer - 1) to D(Pointer).
                    If B(A).Status = Path.BlockStatus.Traverse Then
                        EBP = B(A).Pointer
                        SBP = EBP - 1
                        G.DrawLine(ThisPen, Get2DP(D(SBP).X, D(SBP).Y), Get2DP(D(EBP).X, D(EBP).Y))
                    End If
                Next
            End If
        Else
            If BP > EP Then
                Dim APoints((BP - EP)) As Point
                For A As Integer = EP To BP
                    APoints(A - EP) = Get2DP(D(A).X, D(A).Y, D(A).Z)
                Next
                G.DrawLines(Pen(0), APoints)
            End If
            If EP > 0 Then
                Dim APoints(EP) As Point
                For A As Integer = 0 To EP
                    APoints(A) = Get2DP(D(A).X, D(A).Y, D(A).Z)
                Next
                G.DrawLines(Pen(8), APoints)
            End If
            If Not MouseDownValue Then
                Dim ThisPen As Pen = Pen(1), EBP, SBP As Integer
                For A As Integer = 0 To APath.BlockCount
                    If B(A).Status = Path.BlockStatus.Traverse Then
                        EBP = B(A).Pointer
                        SBP = EBP - 1
                        G.DrawLine(ThisPen, Get2DP(D(SBP).X, D(SBP).Y, D(SBP).Z), Get2DP(D(EBP).X, D(EBP).Y, D(EBP).Z))
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Paints only the change since the last call onto the cached bitmap. If the current XYZ block
    ''' moved forward, the points between the old and new block starts are painted with Pen(8); if
    ''' it moved back, they are repainted with Pen(0). Traverse segments are then drawn again on
    ''' top. Example: LastDrawnBlock = 3 and a current block of 5 paint Blocks(2).Pointer through
    ''' Blocks(4).Pointer with Pen(8).
    ''' </summary>
    Private Sub DrawSeperated()
        ' Static, so the value persists between calls; it starts at block 1.
        Static LastDrawnBlock As Integer = 1
        Dim B() As Path.BlockFormat, D() As Path.SubBlockFormat, XYZ, Start, Stop1 As Integer
        Dim G As Graphics, AP As Point, ThisPen As Pen
        ' With no cached bitmap there is nothing to update, because the next full paint draws the
        ' current state directly.
        If Me.BackgroundImage Is Nothing Then Return

        If InSide Then Return
        InSide = True
        Interlocked.Exchange(MyXYZBlockValue, APath.XYZBlockValue)

        ' The range check keeps Blocks(LastDrawnBlock - 1) inside the block array.
        If LastDrawnBlock <> MyXYZBlockValue AndAlso LastDrawnBlock > 0 AndAlso LastDrawnBlock <= APath.BlockCount + 1 Then
            ' Draws straight into the BackgroundImage bitmap, using the same translation that
            ' Paint uses for the path layers.
            G = Graphics.FromImage(Me.BackgroundImage)
            AP = Get2D(XOffset, YOffset, ZOffset)
            G.TranslateTransform(OX + AP.X, OY + AP.Y)

            B = APath.Blocks
            If MyXYZBlockValue > LastDrawnBlock Then
                Start = B(LastDrawnBlock - 1).Pointer
                XYZ = B(MyXYZBlockValue - 1).Pointer
                ThisPen = Pen(8)
            Else
                Start = B(MyXYZBlockValue - 1).Pointer
                XYZ = B(LastDrawnBlock - 1).Pointer
                ThisPen = Pen(0)
            End If

            LastDrawnBlock = MyXYZBlockValue

            D = APath.Data
            If XYZ > Start Then
                Dim APoints((XYZ - Start)) As Point
                For Stop1 = Start To XYZ
                    APoints(Stop1 - Start) = Get2DP(D(Stop1).X, D(Stop1).Y, D(Stop1).Z)
                Next
                G.DrawLines(ThisPen, APoints)
            End If
            ThisPen = Pen(1)
            For Start = 0 To APath.BlockCount
                If B(Start).Status = Path.BlockStatus.Traverse Then
                    XYZ = B(Start).Pointer
                    Stop1 = XYZ - 1
                    G.DrawLine(ThisPen, Get2DP(D(Stop1).X, D(Stop1).Y, D(Stop1).Z), Get2DP(D(XYZ).X, D(XYZ).Y, D(XYZ).Z))
                End If
            Next
        End If
        InSide = False
    End Sub

    ''' <summary>
    ''' Projects a world point to pixels relative to OX/OY; the callers have already translated the
    ''' Graphics. Both results are converted from Single to Integer, which rounds in Visual Basic.
    ''' </summary>
    Public Function Get2D(X As Single, Y As Single, Z As Single) As Point
        Dim ThisPoint As New Point(KIX * X + KIY * Y, KJX * X + KJY * Y + KJZ * Z)
        Return ThisPoint
    End Function

    ''' <summary>
    ''' Ignores Z; the flat Show2D border uses this form.
    ''' </summary>
    Public Function Get2D(X As Single, Y As Single) As Point
        Dim ThisPoint As New Point(KIX * X + KIY * Y, KJX * X + KJY * Y)
        Return ThisPoint
    End Function

    ''' <summary>
    ''' Same projection using the P coefficients, for raw path data scaled by the step values.
    ''' </summary>
    Public Function Get2DP(X As Single, Y As Single, Z As Single) As Point
        Dim ThisPoint As New Point(KIXP * X + KIYP * Y, KJXP * X + KJYP * Y + KJZP * Z)
        Return ThisPoint
    End Function

    Public Function Get2DP(X As Single, Y As Single) As Point
        Dim ThisPoint As New Point(KIXP * X + KIYP * Y, KJXP * X + KJYP * Y)
        Return ThisPoint
    End Function

    ''' <summary>
    ''' With a button held and both coordinates changed since the last event, a right drag pans and
    ''' a left or middle drag rotates. Otherwise, in top view, the world XY under the cursor is
    ''' reported.
    ''' </summary>
    Private Sub Me_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If MouseDownValue AndAlso MouseX <> e.X AndAlso MouseY <> e.Y Then
            Release = False
            Dim DX As Single = e.X - MouseX, DY As Single = e.Y - MouseY
            Select Case e.Button
                Case MouseButtons.Right
                    '   drag
                    OX += DX : OY += DY
                    Cursor = Cursors.Hand
                    Shadow = 3
                    If BackgroundImage Is Nothing Then
                        MyBase.Refresh()
                    Else
                        BackgroundImage = Nothing
                    End If
                Case MouseButtons.Left, MouseButtons.Middle
                    '   rotate
                    Dim AP1, AP2 As Point
                    AP1 = Get2D(RX, RY, RZ)
                    ' The rotation rate is RC / K radians per pixel. After SetFocus with K = 4, RC
                    ' = 0.04 gives 0.01 rad per pixel; wheel zooming later changes K but not RC.
                    AXY += DX * RC / K
                    AZ -= DY * RC / K
                    ' AZ is kept between top view (0) and side view (pi/2).
                    If AZ > CSng(Math.PI / 2) Then AZ = CSng(Math.PI / 2)
                    If AZ < 0 Then AZ = 0
                    SetK()
                    AP2 = Get2D(RX, RY, RZ)
                    ' Moving OX/OY by the shift in the rotation centre's projection keeps that
                    ' centre fixed on screen.
                    OX -= (AP2.X - AP1.X) : OY -= (AP2.Y - AP1.Y)
                    Cursor = Cursors.Hand
                    Shadow = 3
                    If BackgroundImage Is Nothing Then
                        MyBase.Refresh()
                    Else
                        BackgroundImage = Nothing
                    End If
            End Select
            MouseX = e.X : MouseY = e.Y
        Else
            ' In top view KIX = K and KJY = -K, so this inverts Get2D about OX/OY. Example: K = 2,
            ' OX = 100, OY = 200 and a cursor at (140, 160) give X = 20 and Y = 20.
            If AZ = 0 AndAlso AXY = 0 Then RaiseEvent TopViewPositionChanged((e.X - OX) / KIX, (e.Y - OY) / KJY)
        End If

    End Sub

    ''' <summary>
    ''' Zooms about the cursor by one KStep per event, whatever the size of Delta, and drops the
    ''' cache to force a full repaint.
    ''' </summary>
    Private Sub Me_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        Release = False
        BaseZoom(e.X, e.Y, IIf(e.Delta > 0, KStep, 1 / KStep))
        Shadow = 3
        If BackgroundImage Is Nothing Then
            MyBase.Refresh()
        Else
            BackgroundImage = Nothing
        End If
        Release = True
    End Sub

    ''' <summary>
    ''' Scales K, clamped to 0.01..100, and moves the origin so the world point under (X, Y) stays
    ''' put. Example: K from 1 to 1.1 with OX = 100 and X = 300 gives OX = 80, and (300 - 80) / 1.1
    ''' = 200 = (300 - 100) / 1. If clamping leaves K unchanged, K1 is 0 and nothing moves.
    ''' </summary>
    Public Sub BaseZoom(ByVal X As Integer, ByVal Y As Integer, ByVal ZoomFactor As Single)
        Dim KOLD, K1 As Single
        KOLD = K
        K *= ZoomFactor
        If K < RC0 Then K = RC0
        If K > 100 Then K = 100
        SetK()
        K1 = K / KOLD - 1
        OX -= (X - OX) * K1
        OY -= (Y - OY) * K1
    End Sub

    ''' <summary>
    ''' Same as BaseZoom, but it also sets OutSide so the next Refresh discards the cached bitmap.
    ''' </summary>
    Public Sub Zoom(ByVal X As Integer, ByVal Y As Integer, ByVal ZoomFactor As Single)
        OutSide = True
        BaseZoom(X, Y, ZoomFactor)
    End Sub

    Public Function GetZoomFactor() As Single
        Return K
    End Function

    ''' <summary>
    ''' Draws the border box between the minus and plus corners: all twelve edges in 3D, or the four
    ''' edges of the XY rectangle in Show2D.
    ''' </summary>
    Private Sub DrawBorder(ByVal G As Graphics)
        Dim AP As Point
        If Show2DValue Then
            AP = Get2D(XLMValue, YLMValue)
            G.DrawLine(BPen, AP, Get2D(XLValue, YLMValue))
            G.DrawLine(BPen, AP, Get2D(XLMValue, YLValue))

            AP = Get2D(XLValue, YLValue)
            G.DrawLine(BPen, AP, Get2D(XLValue, YLMValue))
            G.DrawLine(BPen, AP, Get2D(XLMValue, YLValue))
        Else
            AP = Get2D(XLMValue, YLMValue, ZLMValue)
            G.DrawLine(BPen, AP, Get2D(XLMValue, YLMValue, ZLValue))
            G.DrawLine(BPen, AP, Get2D(XLMValue, YLValue, ZLMValue))
            G.DrawLine(BPen, AP, Get2D(XLValue, YLMValue, ZLMValue))

            AP = Get2D(XLMValue, YLMValue, ZLValue)
            G.DrawLine(BPen, AP, Get2D(XLMValue, YLValue, ZLValue))
            G.DrawLine(BPen, AP, Get2D(XLValue, YLMValue, ZLValue))

            AP = Get2D(XLMValue, YLValue, ZLMValue)
            G.DrawLine(BPen, AP, Get2D(XLMValue, YLValue, ZLValue))
            G.DrawLine(BPen, AP, Get2D(XLValue, YLValue, ZLMValue))

            AP = Get2D(XLValue, YLMValue, ZLMValue)
            G.DrawLine(BPen, AP, Get2D(XLValue, YLMValue, ZLValue))
            G.DrawLine(BPen, AP, Get2D(XLValue, YLValue, ZLMValue))

            AP = Get2D(XLValue, YLValue, ZLValue)
            G.DrawLine(BPen, AP, Get2D(XLMValue, YLValue, ZLValue))
            G.DrawLine(BPen, AP, Get2D(XLValue, YLValue, ZLMValue))
            G.DrawLine(BPen, AP, Get2D(XLValue, YLMValue, ZLValue))
        End If
    End Sub

    ''' <summary>
    ''' Draws lines at Z = 0 every GridValue units across the border's X and Y ranges, each spanning
    ''' the full range of the other axis. The start is the lower bound truncated toward zero to a
    ''' grid multiple: XLM = -25, XL = 40 and GridValue = 10 give lines at -20, -10, ... 40. A
    ''' GridValue of 0 or less draws nothing.
    ''' </summary>
    Private Sub DrawGridLine(ByRef G As Graphics)
        Dim Mn, Mx As Single
        If GridValue > 0 Then
            If XLValue > XLMValue Then
                Mn = Math.Truncate(XLMValue / GridValue) * GridValue
                Mx = XLValue
            Else
                Mn = Math.Truncate(XLValue / GridValue) * GridValue
                Mx = XLMValue
            End If
            For X As Single = Mn To Mx Step GridValue
                G.DrawLine(GPen, Get2D(X, YLMValue, 0), Get2D(X, YLValue, 0))
            Next
            If YLValue > YLMValue Then
                Mn = Math.Truncate(YLMValue / GridValue) * GridValue
                Mx = YLValue
            Else
                Mn = Math.Truncate(YLValue / GridValue) * GridValue
                Mx = YLMValue
            End If
            For Y As Single = Mn To Mx Step GridValue
                G.DrawLine(GPen, Get2D(XLMValue, Y, 0), Get2D(XLValue, Y, 0))
            Next
        End If
    End Sub

    ''' <summary>
    ''' The marker is drawn with its centre on the point.
    ''' </summary>
    Public Property PointerImage() As Image
        Get
            Return PImage
        End Get
        Set(ByVal value As Image)
            PImage = value
            ' Width is read unconditionally, so Nothing cannot be assigned.
            PPoint = New Point(value.Width \ 2, value.Height \ 2)
        End Set
    End Property

    ''' <summary>
    ''' The marker is drawn with its centre on the point.
    ''' </summary>
    Public Property HomeImage() As Image
        Get
            Return HImage
        End Get
        Set(ByVal value As Image)
            HImage = value
            HPoint = New Point(value.Width \ 2, value.Height \ 2)
        End Set
    End Property

    ''' <summary>
    ''' The marker is drawn with its centre on the point.
    ''' </summary>
    Public Property ReferenceImage() As Image
        Get
            Return RImage
        End Get
        Set(ByVal value As Image)
            RImage = value
            RPoint = New Point(value.Width \ 2, value.Height \ 2)
        End Set
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        ' ResizeRedraw repaints on every resize, OptimizedDoubleBuffer with AllPaintingInWmPaint
        ' paints off-screen, and Selectable lets the Focus call in MouseDown take effect.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.Selectable, True)
        VectorXIcon = My.Resources.X
        VectorYIcon = My.Resources.Y
        VectorZIcon = My.Resources.Z
        SheetPen.DashStyle = Drawing2D.DashStyle.Dash
        SheetPen.EndCap = Drawing2D.LineCap.DiamondAnchor
        SheetPen.ScaleTransform(0.5, 0.5)
        SetColor()
        Init()
    End Sub

    ''' <summary>
    ''' Fills all 16 Pen slots in repeating groups of four (normal or separate, traverse, unknown,
    ''' unknown), with slot 4 for the selected block and slots 8 and 12 for separate. The drawing
    ''' code in this class reads slots 0, 1, 4 and 8.
    ''' </summary>
    Private Sub SetColor()
        SelectedColorPen.ScaleTransform(0.4, 0.4)
        ' The arrow cap puts an arrowhead at the last point of the selected block's polyline.
        SelectedColorPen.EndCap = Drawing2D.LineCap.ArrowAnchor
        Pen(0) = NormalColorPen
        Pen(1) = TraverseColorPen
        Pen(2) = UnknownColor
        Pen(3) = UnknownColor
        Pen(4) = SelectedColorPen
        Pen(5) = TraverseColorPen
        Pen(6) = UnknownColor
        Pen(7) = UnknownColor
        Pen(8) = SeperateColor
        Pen(9) = TraverseColorPen
        Pen(10) = UnknownColor
        Pen(11) = UnknownColor
        Pen(12) = SeperateColor
        Pen(13) = TraverseColorPen
        Pen(14) = UnknownColor
        Pen(15) = UnknownColor
    End Sub

    ''' <summary>
    ''' Ends the interaction. Release is set before InCache because InCache builds the bitmap only
    ''' when Release is true.
    ''' </summary>
    Private Sub PathViewer_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        MouseDownValue = False
        Release = True
        InCache()
        Cursor = Cursors.Default
    End Sub

    Public Property SelectedBlock() As Integer
        Get
            Return SelectedBlockValue
        End Get
        Set(ByVal value As Integer)
            If APath IsNot Nothing Then
                value = Math.Max(Math.Min(value, APath.BlockCount + 1), 1)
                If SelectedBlockValue <> value Then
                    SelectedBlockValue = value
                    InCache()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Renders the static layer once into a bitmap. With Shadow = 1, DrawToBitmap raises Paint for
    ''' that layer only; Shadow = 2 then limits later paints to the dynamic layer, and assigning
    ''' BackgroundImage shows the bitmap. This is skipped if a cache exists, during interaction, or
    ''' before the size is known.
    ''' </summary>
    Private Sub InCache()
        Dim BM As Bitmap
        If BackgroundImage Is Nothing AndAlso Release Then
            If MeW > 0 And MeH > 0 Then
                BM = New Bitmap(MeW, MeH)
                Shadow = 1
                Me.DrawToBitmap(BM, ClientRectangle)
                Shadow = 2
                BackgroundImage = BM
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the bitmap unconditionally. The old BackgroundImage is cleared first so
    ''' DrawToBitmap does not copy it into the new bitmap, and Shadow = 1 limits that render to the
    ''' static layer.
    ''' </summary>
    Public Sub Cache()
        Dim BM As Bitmap
        If MeW > 0 And MeH > 0 Then
            BM = New Bitmap(MeW, MeH)
            Shadow = 0
            BackgroundImage = Nothing
            Shadow = 1
            Me.DrawToBitmap(BM, ClientRectangle)
            Shadow = 2
            BackgroundImage = BM
        End If
    End Sub

    ''' <summary>
    ''' The cache no longer matches the new size, so when a path is set it is dropped and the next
    ''' paint draws everything.
    ''' </summary>
    Private Sub PathViewer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If APath IsNot Nothing Then
            Shadow = 3
            BackgroundImage = Nothing
        End If
        MeW = ClientSize.Width : MeH = ClientSize.Height
    End Sub

End Class
