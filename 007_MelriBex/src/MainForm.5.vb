' Handles the form's G-code list menus, sheet alignment, jog-stop reference updates, path viewer
' cursor readouts and the diameter box, and declares the enums and structures used for machine
' actions. Sheet alignment runs through shared state: ToolsSetPoint_Click appends machine
' positions to SheetPoint and SheetPCount and saves them to Setting, ToolsClearPoints_Click
' removes them one at a time, and EditCMS_Opening enables the alignment items from that count.
' ToolsSheetAlign_Click then computes the ToolChanger reference from the points, rotates the
' active path, and sets Status.SheetAlignDone so alignment is offered only once.
Imports ElveTro.Driver
Imports ElveTro.Math
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Control Declaration "

    ' Replace Reference Variables

    ' Sheet Align Variables

#End Region

#Region " GCode Data Handlers "

    Private Sub GCode_GGroup14(ByVal Code As OblaFen.GCodeReader.Group14Codes) Handles GCode.GGroup14
        'Handles GCode Group 14 Codes, the code indicate the Reference Tool that will be used
        ToolChanger.GReferenceIndex = Code - 54
    End Sub

#End Region

#Region " Form Handlers "

#Region " GCodeList "

    Private Sub EditCMS_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles EditCMS.Opening
        ' Scale, flip and rotate change the path geometry, so they are offered only while the
        ' G-code pointer is at Begin.
        Dim PermitModifyGCode As Boolean = (Status.GCode = OperationStatus.GCodePoiter.Begin)
        ' Edit nel ContextMenu della GGodeList (CMSEditGCode)
        EditScale.Enabled = PermitModifyGCode
        EditFlipV.Enabled = PermitModifyGCode
        EditFlipH.Enabled = PermitModifyGCode
        EditRotate.Enabled = PermitModifyGCode
        SetControlEnabled(EditEditGCode)
        If (Status.SheetAlignActive) Then
            ' Alignment needs at least two points and is blocked after it has run once, because
            ' ToolsSheetAlign_Click sets SheetAlignDone.
            ToolsSheetAlign.Enabled = (Status.GCode = OperationStatus.GCodePoiter.Begin) And (SheetPCount > 1) And Not Status.SheetAlignDone
            ToolsSetPoint.Enabled = (SheetPCount < 3)
        Else
            ToolsSheetAlign.Enabled = False
            ToolsSetPoint.Enabled = False
        End If
        ToolsClearPoints.Enabled = (SheetPCount <> 0)
    End Sub

    Private Sub ToolsClearPoints_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsClearPoints.Click
        ' Each click removes only the most recent point and moves the Set Point caption back one
        ' step; with no points nothing changes, but the count is still saved.
        Select Case SheetPCount
            Case 1
                SheetPCount = 0
                ToolsSetPoint.Text = "Set Point 1"
                MainPathViewer.Sheet = Nothing
                ' Cache is called after every change to Sheet so the viewer redraws the points it
                ' shows.
                MainPathViewer.Cache()
            Case 2
                SheetPCount = 1
                ToolsSetPoint.Text = "Set Point 2"
                MainPathViewer.Sheet = New PointF() {SheetPoint(0)}
                MainPathViewer.Cache()
            Case 3
                SheetPCount = 2
                ToolsSetPoint.Text = "Set Point 3"
                MainPathViewer.Sheet = New PointF() {SheetPoint(0), SheetPoint(1)}
                MainPathViewer.Cache()
        End Select
        Setting.SetValue("SheetPCount", SheetPCount)
    End Sub

    Private Sub ToolsSheetAlign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsSheetAlign.Click
        If (SheetPCount > 1) AndAlso (Status.GCode = OperationStatus.GCodePoiter.Begin) Then
            Dim DeltaX, DeltaY, DeltaX1, DeltaY1, Theta, M, Z0, X, Y, X0, Y0, SheetPointD As Single
            Dim PointCo1, PointCo2, SheetPointA As PointF
            ' With two points, a third point A is made by turning the vector from point 1 to point
            ' 2 by 90 degrees about point 1, e.g. (10,20) and (110,20) give A = (10,120); with
            ' three points, the first point is A and the other two define the line.
            If SheetPCount = 2 Then
                PointCo1 = SheetPoint(0)
                PointCo2 = SheetPoint(1)
                SheetPointA = PointF.Add(PointCo1, New SizeF(PointCo1.Y - PointCo2.Y, PointCo2.X - PointCo1.X))
            Else
                SheetPointA = SheetPoint(0)
                PointCo1 = SheetPoint(1)
                PointCo2 = SheetPoint(2)
            End If
            'Fisso coordinate punti di Zero
            X0 = PointCo1.X
            Y0 = PointCo1.Y
            DeltaX = PointCo2.X - X0
            DeltaY = PointCo2.Y - Y0
            ' Points set through ToolsSetPoint_Click always differ from the point before them, so
            ' this distance and the one below are not zero.
            SheetPointD = CSng(Math.Sqrt(DeltaX ^ 2 + DeltaY ^ 2))
            ' Calcolo Angolo Rotazione
            X = DeltaX / SheetPointD
            Y = DeltaY / SheetPointD
            ' Theta is minus the direction angle of the line: direction (1,0) gives 0, (0,1) gives
            ' -π/2 and (-1,0) gives -π.
            Theta = CSng(IIf(X > 0, -Math.Asin(Y), -(Math.PI - Math.Asin(Y))))
            ' Calcolo Distanza di Z Machine Zero dal punto 1 asse X
            DeltaX = SheetPointA.X - X0
            DeltaY = SheetPointA.Y - Y0
            SheetPointD = CSng(Math.Sqrt(DeltaX ^ 2 + DeltaY ^ 2))
            DeltaX /= SheetPointD
            DeltaY /= SheetPointD
            ' Determino se il punto è in area negativa (Z < 0) o positiva (Z > 0)
            Z0 = RPC.ActivePath.MaxY - RPC.ActivePath.MinY
            ' M is the path height times the cosine between the line direction and the direction
            ' from point 1 to A; with a constructed A the two are perpendicular, so M is 0 and the
            ' origin stays at point 1.
            M = Z0 * X * DeltaX + Z0 * Y * DeltaY
            If M > 0 Then
                X0 += M * X
                Y0 += M * Y
            End If
            'Estrapolo Y asse Z ZERO
            If Theta <> 0 Then
                ' The sign of this cross product tells which side of the line A lies on, and that
                ' picks MaxY or MinY as the corner's Y.
                Y = IIf(X * DeltaY - DeltaX * Y < 0, RPC.ActivePath.MaxY, RPC.ActivePath.MinY)
                X = RPC.ActivePath.MinX
                DeltaX = CSng(Math.Cos(Theta))
                DeltaY = CSng(Math.Sin(Theta))
                ' The path corner (MinX, Y) is rotated by the line angle and subtracted from the
                ' origin, so that after the transform below the corner falls on the origin;
                ' results are rounded to 0.1.
                ToolChanger.GReferenceX = CSng(Math.Round(X0 - (X * DeltaX + Y * DeltaY), 1))
                ToolChanger.GReferenceY = CSng(Math.Round(Y0 - (Y * DeltaX - X * DeltaY), 1))
                Transform.Transform(RPC.ActivePath, DeltaX, DeltaY, -DeltaY, DeltaX, 1)
            Else
                ' With no rotation the reference is the origin minus the path's minimum corner,
                ' e.g. origin (10,20) and MinX 0 give GReferenceX 10.
                ToolChanger.GReferenceX = CSng(Math.Round(X0 - RPC.ActivePath.MinX, 1))
                ToolChanger.GReferenceY = CSng(Math.Round(Y0 - RPC.ActivePath.MinY, 1))
            End If
            RefreshGReference()
            Status.SheetAlignDone = True
        End If
    End Sub

    Private Sub ToolsSetPoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolsSetPoint.Click
        ' Each point is the machine's current X/Y position.
        Dim P As New PointF(RPC.X, RPC.Y)
        Select Case SheetPCount
            Case 0
                SheetPoint(0) = P
                SheetPCount = 1
                ToolsSetPoint.Text = "Set Point 2"
                MainPathViewer.Sheet = New PointF() {P}
                Setting.SetValue("SetPoint1", SheetPoint(0).ToString)
                MainPathViewer.Cache()
            Case 1
                ' A point equal to the previous one is ignored, which keeps the two points of each
                ' pair apart.
                If SheetPoint(0) <> P Then
                    SheetPoint(1) = P
                    SheetPCount = 2
                    ToolsSetPoint.Text = "Set Point 3"
                    MainPathViewer.Sheet = New PointF() {SheetPoint(0), P}
                    Setting.SetValue("SetPoint2", SheetPoint(1).ToString)
                    MainPathViewer.Cache()
                End If
            Case 2
                If SheetPoint(1) <> P Then
                    SheetPoint(2) = P
                    SheetPCount = 3
                    ToolsSetPoint.Text = "Points OK"
                    MainPathViewer.Sheet = SheetPoint
                    Setting.SetValue("SetPoint3", SheetPoint(2).ToString)
                    MainPathViewer.Cache()
                End If
        End Select
        ' The count is saved even when nothing changed, so the stored count matches SheetPCount.
        Setting.SetValue("SheetPCount", SheetPCount)
    End Sub

    Private Sub RPC_XStopped(ByVal Flag As ElveTro.Driver.JogStoppedFlags) Handles RPC.XStopped
        'Response Stick Stop
        If JogRRActiveX Then
            If Status.JogReplaceReference Then
                Dim Data As Single = RPC.X
                ' While replacing the reference, the distance moved since the last stop is added
                ' to the reference, e.g. JogRRX 100 and a stop at 112.5 add 12.5; JogRRX then
                ' becomes the new base.
                ToolChanger.GReferenceX += Data - JogRRX
                JogRRX = Data
                RefreshGReference()
            ElseIf Status.JogReplaceZero Then
                ' While replacing zero, the stored JogRRX is written back into the axis position.
                RPC.X = JogRRX
                MainPathViewer.Refresh()
            End If
        End If
        ' The flag is cleared on every stop, so only the jog that set it is handled.
        JogRRActiveX = False
        SetPosition()
        ' Homing waits for each axis of the group to stop at its switch.
        If Status.Home Then HomeAxisStopped("X")
    End Sub

    Private Sub RPC_YStopped(ByVal Flag As ElveTro.Driver.JogStoppedFlags) Handles RPC.YStopped
        'Response Stick Stop
        If JogRRActiveY Then
            If Status.JogReplaceReference Then
                Dim Data As Single = RPC.Y
                ' Same handling as the X axis, applied to Y.
                ToolChanger.GReferenceY += Data - JogRRY
                RefreshGReference()
                JogRRY = Data
            ElseIf Status.JogReplaceZero Then
                RPC.Y = JogRRY
                MainPathViewer.Refresh()
            End If
        End If
        JogRRActiveY = False
        SetPosition()
        If Status.Home Then HomeAxisStopped("Y")
    End Sub

    Private Sub EditEditGCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditEditGCode.Click
        'Open the Edit GCode Form
        If EditForm.ShowDialog = Windows.Forms.DialogResult.OK Then Report.Add("G-Code edited.", True)
    End Sub

    Private Sub FileRunFromHere_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileRunFromHere.Click
        Dim M As Integer = MainGCodeList.SelectedBlock
        ' Blocks numbered 1 or lower are ignored; otherwise the run starts at the selected block,
        ' using its starting X, Y and Z.
        If M > 1 Then
            RPC.XYZBlock = M
            PathX = RPC.MainPath.GetX0(M)
            PathY = RPC.MainPath.GetY0(M)
            PathZ = RPC.MainPath.GetZ0(M)
            MainPathViewer.Refresh()
            MainGCodeList.Refresh()
            SetGCodeStatus()
            CheckControlsEnabled(Me)
        End If
    End Sub

    Private Sub FileCMS_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles FileCMS.Opening
        SetControlEnabled(FileGotoLineNumber)
        SetControlEnabled(FileRunFromHere)
        SetControlEnabled(FileSave)
    End Sub

#End Region

#Region " Path Viewer "

    Private Sub MainPathViewer_TopViewPositionChanged(ByVal X As Single, ByVal Y As Single) Handles MainPathViewer.TopViewPositionChanged
        ' While the cursor is over the top view, the panels show the cursor position instead of
        ' the machine position; the relative Z is -GReferenceZ because the absolute Z is 0.
        ShowMainPosition = False
        AbsolutePosition.SetPosition(X, Y, 0)
        RelativePosition.SetPosition(X - GReferenceX, Y - GReferenceY, -GReferenceZ)
    End Sub

    Private Sub MainPathViewer_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainPathViewer.MouseLeave
        ' If the viewer has a sight set, leaving it does not switch the panels back;
        ' TopViewChanged restores them in that case.
        If (MainPathViewer.GetSight.IsEmpty) Then
            AbsoluteGroup.Text = "  (mm)"
            RelativeGroup.Text = "  (mm)"
            ShowMainPosition = True
            SetPosition()
        End If
    End Sub

    Private Sub MainPathViewer_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainPathViewer.MouseEnter
        If (MainPathViewer.GetSight.IsEmpty) Then
            ShowMainPosition = False
            ' The ∆ mark shows that the panels follow the cursor rather than the machine.
            AbsoluteGroup.Text = "  (mm)∆"
            RelativeGroup.Text = "  (mm)∆"
        End If
    End Sub

    Private Sub MainPathViewer_TopViewChanged() Handles MainPathViewer.TopViewChanged
        If (Not (MainPathViewer.GetSight.IsEmpty)) Then
            AbsoluteGroup.Text = "  (mm)"
            RelativeGroup.Text = "  (mm)"
            ShowMainPosition = True
            SetPosition()
        End If
    End Sub

    Private Sub MainPathViewer_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPathViewer.MouseClick
        ' The menu opens only on a right click whose location matches the MouseDown location, so a
        ' drag does not open it.
        If MouseMoved = e.Location And e.Button = Windows.Forms.MouseButtons.Right Then ViewCMS.Show(MainPathViewer, e.Location)
    End Sub

    Private Sub MainPathViewer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MainPathViewer.MouseDown
        MouseMoved = e.Location
    End Sub

#End Region

#Region " Main Menu "

    Private Sub CMSHelpGM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMSHelpGM.Click
        GCodeForm.Show(Me)
    End Sub

#End Region

#Region " Textbox Diameter "

    Private Sub Diameter_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Diameter.KeyPress
        ' Enter runs the same validation as leaving the box.
        If e.KeyChar = Chr(Keys.Return) Then Diameter_Validating(Nothing, Nothing)
        If e.KeyChar = Chr(Keys.Escape) Then
            ' Escape restores the saved diameter (1000 if none is saved), never below 1.
            Status.Diameter = Math.Max(CSng(Setting.GetValue("Diameter", 1000.0F)), 1)
        End If
    End Sub

    Private Sub Diameter_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Diameter.Validating
        ' Val reads the leading number of the text and gives 0 for text that is not a number; the
        ' result passes through LL with 1 and Single.MaxValue before it is stored, saved and used
        ' by SetStep.
        Status.Diameter = LL(Val(Diameter.Text), 1, Single.MaxValue)
        Setting.SetValue("Diameter", Status.Diameter)
        SetStep()
    End Sub

#End Region

#Region " Other CMF "

    Private Sub FileGotoLineNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileGotoLineNumber.Click
        ' The current block is put in GCodeLineNumber before the dialog opens and is read back
        ' only after OK.
        GCodeLineNumber = RPC.XYZBlock
        If LineNumberForm.ShowDialog = Windows.Forms.DialogResult.OK Then
            MainGCodeList.SelectedBlock = GCodeLineNumber
            MainPathViewer.Refresh()
            MainGCodeList.Refresh()
            SetGCodeStatus()
            CheckControlsEnabled(Me)
        End If
    End Sub

#End Region

#End Region

#Region " Enumerators and Structures "

    ' Enumerators

    Private Enum ToolChanging As Integer ' Process a M06 Code
        ''' <summary>
        ''' Steps for handling an M06 code; values start at 1.
        ''' </summary>
        SpindleOff = 1
        GetIt = 2
        PutIt = 3
        SpindleOn = 4
        CheckSpindleDelay = 5
        SpindleStoped = 6
        OpenChuck = 7
        Back = 8
        Cleaning = 9
        StopCleaning = 10
        Rotate = 11
        JackOn = 12
        JackOff = 13
    End Enum

    Public Enum SubActionFlag As Integer
        None
        Run
        ChangeTool
        SoftHome
        Offset
        EndHome
        HomeDisplacement
        SenseTool
        OffsetM30
    End Enum

    ' Attivo per 1 secondo o indefinitamente la porta con la Potenza M1-M6    
    Enum Port As Byte
        ''' <summary>
        ''' Each member is a single bit of a byte, so outputs can be combined with Or; None clears
        ''' all bits and All sets all eight.
        ''' </summary>
        Bit1 = 1
        Bit2 = 2
        Bit3 = 4
        Bit4 = 8
        Bit5 = 16
        Bit6 = 32
        Bit7 = 64
        Bit8 = 128
        None = 0
        All = 255
    End Enum
    ' Stato della Potenza
    Public Enum PowerStatus As Integer
        TurnOff
        TurnOn
        ''' <summary>
        ''' PowerStatus, RotationStatus and ManualStatus all use 255 for Change, outside their
        ''' normal values.
        ''' </summary>
        Change = 255
    End Enum
    Public Enum RotationStatus As Integer
        CCW = -1
        CW = 1
        Change = 255
    End Enum
    ' Stati dei Sistemi di Gestione del Taglio
    Public Enum ManualStatus As Integer
        Auto
        Manual
        Change = 255
    End Enum
    ' Diagnosi in Arresto
    Public Enum Action As Byte
        Start
        KeepIt
        ''' <summary>
        ''' StopIt is 100 rather than following KeepIt's value.
        ''' </summary>
        StopIt = 100
    End Enum
    ' Stati della Pompa
    Public Enum CutterPowerStatus As Integer
        Off
        Pre
        Post
    End Enum
    ' Structures
    Public Structure Point3D
        Public X, Y, Z As Single
    End Structure

    Private Structure SleepActionStructure
        ' Struct Sleep Action Delayed
        Public Active, M1, M2, M3, M4, M5, M30, M99, M8, M9 As Boolean
        Public T, Delay, S As Integer
        Public AfterCut As Boolean
        Public OutOn, OutOff As Integer
    End Structure

#End Region

End Class
