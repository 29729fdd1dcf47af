Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Start"

    ''' <summary>
    ''' Opens a G-code file into the path and the G-code list, or a DXF file through DXFEditForm,
    ''' which turns the chosen stages into G-code. A ".ren" file is read with the controller serial.
    ''' </summary>
    Public Sub LoadFile(ByVal FileName As String)
        If Not My.Computer.FileSystem.FileExists(FileName) Then
            Message("File not found.|" & FileName, MessageForm.MessageTypeEnum.OK)
            Return
        End If
        ' DXFEditForm reads the name from the dialog, and the dialog keeps the folder.
        OFDialog.FileName = FileName
        Select Case System.IO.Path.GetExtension(FileName).ToLower
            Case ".dxf"
                DXFEditForm.ShowDialog(Me)
            Case ".ren"
                GCode.OpenFile(FileName, RPC.Serial)
            Case Else
                GCode.OpenFile(FileName)
        End Select
    End Sub

    Private Sub GCode_TChanged(ByVal Value As Integer) Handles GCode.TChanged
        ' The tool goes with the M codes of its block; the list counts the uses for the report.
        SleepAction.T = Value
        If Value > 0 AndAlso Value <= MainModule.MaxToolNumber Then
            ToolsArray(Value) += 1
            If FirstTool = 0 Then FirstTool = Value
        End If
    End Sub

    Private Sub GCode_SChanged(ByVal Value As Single) Handles GCode.SChanged
        SleepAction.S = CInt(Value)
    End Sub

    ''' <summary>
    ''' The chain of actions after the controller connects: home first when the settings ask for
    ''' it, then ask which tool is in the spindle when the tool changer is on, then ready. False
    ''' starts the chain; a step that waits for the user or the machine calls back with True.
    ''' </summary>
    Public Sub DoNextAction(ByVal Value As Boolean)
        Static Stage As Integer = 3
        If Not Value Then Stage = 0
        Do
            Stage = Math.Min(Stage + 1, 3)
            Select Case Stage
                Case 1
                    If Status.HomeEnabled AndAlso Not Status.HomeDone Then SetHome_Click(SetHome, Nothing) : Return
                Case 2
                    If ToolChanger.ToolChangerEnabled Then
                        Enabled = False
                        SetTool.Show(Me)
                        Return
                    End If
                Case Else
                    CheckControlsEnabled(Me)
                    Return
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' Bit mask of the input pins (1..MaxInPort) given the action Name.
    ''' </summary>
    Private Function InPins(ByVal Name As String) As Integer
        For I As Integer = 1 To ShortcutModule.MaxInPort
            If InPortArray(I) = Name Then InPins = InPins Or Power2(I)
        Next
    End Function

    Private Function OutPins(ByVal Name As String) As Integer
        For I As Integer = 1 To ShortcutModule.MaxOutPort
            If OutPortArray(I) = Name Then OutPins = OutPins Or Power2(I)
        Next
    End Function

    ''' <summary>
    ''' Reads the system settings into the status, the driver and the panels. Initial also takes
    ''' the jog scrolls kept from the last session.
    ''' </summary>
    Public Sub RefreshSystemSetting(ByVal Initial As Boolean)
        With Status
            .CNCType = Setting.GetValue("CNCType", CNCType0)
            .XEnabled = Setting.GetValue("XEnabled", XEnabled0)
            .YEnabled = Setting.GetValue("YEnabled", YEnabled0)
            .ZEnabled = Setting.GetValue("ZEnabled", ZEnabled0)
            .UpDown = Setting.GetValue("UpDownEnabled", UpDownEnabled0)
            .ZTangent = Setting.GetValue("ZTangent", ZTangent0)
            .XLength = Setting.GetValue("XLength", XLength0)
            .YLength = Setting.GetValue("YLength", YLength0)
            .ZLength = Setting.GetValue("ZLength", ZLength0)
            .HomeNecessary = Setting.GetValue("HomeNecessary", HomeNecessary0)
            .HomeEnabled = Setting.GetValue("HomeEnabled", HomeEnabled0)
            .HomeImaginary = Setting.GetValue("HomeImaginary", HomeImaginary0)
            .HomeIsLimit = Setting.GetValue("HomeIsLimit", HomeIsLimit0)
            .AxesAlarmEnabled = Setting.GetValue("AxesAlarm", AxesAlarm0)
            .LimitAlarmEnabled = Setting.GetValue("LimitSwitch", LimitSwitch0)
            .EmergencyAlarmEnabled = Setting.GetValue("EmergencySwitch", EmergencySwitch0)
            .RouterToolChanger = Setting.GetValue("CNCToolChangerEnabled", CNCToolChangerEnabled0)
            .RouterMFBEnabled = Setting.GetValue("RouterMFBEnabled", RouterMFBEnabled0)
            .RouterSpindleRotationCW = Setting.GetValue("CNCSpindleRotationCW", CNCSpindleRotationCW0)
            .RouterSpindleDelay = Setting.GetValue("CNCSpindleDelay", CNCSpindleDelay0)
            .RouterSpindleOffDelay = Setting.GetValue("RouterSpindleStopDelay", RouterSpindleStopDelay0)
            .CutterPreEnabled = Setting.GetValue("CNCCutterPreEnabled", CNCCutterPreEnabled0)
            .CutterPostEnabled = Setting.GetValue("CNCCutterPostEnabled", CNCCutterPostEnabled0)
            .AfterCut = Setting.GetValue("CNCAfterCut", CNCAfterCut0)
            .RotaryEnabled = Setting.GetValue("RotaryEnabled", False)
            .Diameter = Math.Max(CSng(Setting.GetValue("Diameter", Diameter0)), 1)
            ' Input pins by their action, see ShortcutModule.
            .LimitXNPin = InPins("_LimitX-") : .LimitXPPin = InPins("_LimitX+")
            .LimitYNPin = InPins("_LimitY-") : .LimitYPPin = InPins("_LimitY+")
            .LimitZNPin = InPins("_LimitZ-") : .LimitZPPin = InPins("_LimitZ+")
            .LimitPins = .LimitXNPin Or .LimitXPPin Or .LimitYNPin Or .LimitYPPin Or .LimitZNPin Or .LimitZPPin
            .EmergencyPin = InPins("_Emergency")
            .HomeXPin = InPins("_HomeX") : .HomeYPin = InPins("_HomeY") : .HomeZPin = InPins("_HomeZ")
            .ZDetectorPin = InPins("_ZDetectorS")
            .InToolFB1 = InPins("_ToolFB1") : .InToolFB2 = InPins("_ToolFB2")
            .InToolFB3 = InPins("_ToolFB3") : .InToolFB4 = InPins("_ToolFB4")
            ' Every input but the four tool feedbacks goes to DoAction.
            .InToolNot1234 = &HFFFF And Not (.InToolFB1 Or .InToolFB2 Or .InToolFB3 Or .InToolFB4)
            .InToolJackOn = InPins("_ToolJSOn") : .InToolJackOff = InPins("_ToolJSOff")
            .InToolRotation = InPins("_ToolRS") : .InToolClamp = InPins("_ToolClamp")
            .InRotary = InPins("_Rotary") : .InRotaryT = InPins("_RotaryT")
            ' Output pins by their action.
            .OutCW = OutPins("|CW/Post") : .OutCCW = OutPins("|CCW/Pre") : .OutBoth = OutPins("|1&2")
            .OutSpindlePower = OutPins("|SpindlePower") : .OutSpindleCooler = OutPins("|SpindleCooler")
            .OutSpindleCover = OutPins("|SpindleCover")
            .OutZUp = OutPins("|ZUp") : .OutZDown = OutPins("|ZDown")
            .OutEmergency = OutPins("|Emergency") : .OutMotorAlarm = OutPins("|AxisAlarm")
            .OutLimit = OutPins("|Limit") : .OutAllAlarm = OutPins("|AllAlarm")
            .OutReady = OutPins("|Ready") : .OutHoldOff = OutPins("|HoldOff")
            .OutRunning = OutPins("|Running") : .OutPause = OutPins("|Pause")
            .OutToolClamp = OutPins("|ToolClamp") : .OutToolCleaner = OutPins("|ToolCleaner")
            .OutToolJack = OutPins("|ToolJack")
            .OutToolRotationP = OutPins("|ToolR+") : .OutToolRotationN = OutPins("|ToolR-")
            .OutSpark = OutPins("|Spark") : .OutInPark = OutPins("|InPark")
            .OutFloodCoolant = OutPins("|FloodCoolant")
            .OutAnalog0 = OutPins("|Analog0%") : .OutAnalog25 = OutPins("|Analog25%")
            .OutAnalog50 = OutPins("|Analog50%") : .OutAnalog75 = OutPins("|Analog75%")
            .OutAnalog100 = OutPins("|Analog100%") : .OutRotary = OutPins("|Rotary")
            .ZDetectorEnabled = Setting.GetValue("ZDetectorEnabled", ZDetectorEnabled0)
            .ZDetectorVelocity = Setting.GetValue("ZDetectorVelocity", ZDetectorVelocity0)
            .ZDetectorDis = Setting.GetValue("ZDetectorDis", ZDetectorDis0)
            .ZDetectorThickness = Setting.GetValue("ZDetectorThickness", ZDetectorThickness0)
        End With
        HomeVelocity = Setting.GetValue("HomeVelocity", HomeVelocity0)
        HomeOrder = Setting.GetValue("HomeOrder", HomeOrder0)
        ' Z words are dropped when there is no Z axis.
        GCodeZFactor = IIf(Status.ZEnabled, 1, 0)

        RPC.XEnabled = Status.XEnabled
        RPC.X2Enabled = Setting.GetValue("X2Enabled", X2Enabled0)
        RPC.YEnabled = Status.YEnabled
        RPC.ZEnabled = Status.ZEnabled
        RPC.PulseRate = Setting.GetValue("PulseRate", PulseRate0)
        RPC.XYZAcceleration = Setting.GetValue("Acceleration", Acceleration0)
        RPC.XYZStopAngle = Setting.GetValue("StopAngle", StopAngle0)
        RPC.ZStep = Setting.GetValue("StepZ", StepZ0)
        SetStep()
        RPC.XHomePin = Status.HomeXPin
        RPC.YHomePin = Status.HomeYPin
        RPC.ZHomePin = Status.HomeZPin

        Dim Router As Boolean = (Status.CNCType = CNCTypeFlag.Router)
        CNCGroup.Text = IIf(Router, CNCGroupRouter, CNCGroupCutter)
        CNCRouter.Visible = Router
        CNCCutter.Visible = Not Router
        CNCSignal.TextValue = Setting.GetValue("CNCSignalTitleRouter", CNCSignalTitleRouter0)
        CNCSignalC.TextValue = Setting.GetValue("CNCSignalTitleCutter", CNCSignalTitleCutter0)
        CNCScroll.Minimum = Setting.GetValue("CNCScrollMin", CNCScrollMin0)
        CNCScroll.Maximum = Math.Max(CNCScroll.Minimum + 1, CInt(Setting.GetValue("CNCScrollMax", CNCScrollMax0)))
        CNCScroll.LargeChange = Setting.GetValue("CNCScrollStep", CNCScrollStep0)
        CNCScroll.Enabled = Setting.GetValue("CNCScrollEnabled", CNCScrollEnabled0)
        CNCScrollText.Enabled = CNCScroll.Enabled
        Diameter.Visible = Status.RotaryEnabled
        DiameterL.Visible = Status.RotaryEnabled
        Diameter.Text = Status.Diameter

        ' The tool list offers the active slots; 0 is no tool.
        ToolChanger.LoadSetting()
        Loading = True
        CNCRouterToolsList.Items.Clear()
        CNCRouterToolsList.Items.Add(0)
        For I As Integer = 1 To ToolChanger.ToolCount
            If ToolChanger.Tools(I).Active Then CNCRouterToolsList.Items.Add(I)
        Next
        CNCRouterToolsList.SelectedItem = ToolChanger.CurrentTool
        Loading = False

        If Initial Then
            JogScrollC = Setting.GetValue("JogScrollC", JogScrollC0)
            JogScrollI = Setting.GetValue("JogScrollI", JogScrollI0)
            JogContinuous = True
        End If
        SetBorder()
        SetFocus()
        If Status.Online Then CheckPALE()
        CheckControlsEnabled(Me)
    End Sub

    ''' <summary>
    ''' Reads the general settings (velocities, jog, park, view) into the form and the readers.
    ''' </summary>
    Public Sub RefreshGeneralSetting()
        WorkVelocity = Setting.GetValue("WorkVelocity", WorkVelocity0)
        TraverseVelocity = Setting.GetValue("TraverseVelocity", TraverseVelocity0)
        XJogVelocity = Setting.GetValue("XJogVelocity", XJogVelocity0)
        YJogVelocity = Setting.GetValue("YJogVelocity", YJogVelocity0)
        ZJogVelocity = Setting.GetValue("ZJogVelocity", ZJogVelocity0)
        JogVelocity = Setting.GetValue("JogVelocity", JogVelocity0)
        XJogStep = Setting.GetValue("XJogStep", XJogStep0)
        YJogStep = Setting.GetValue("YJogStep", YJogStep0)
        ZJogStep = Setting.GetValue("ZJogStep", ZJogStep0)
        M01 = Setting.GetValue("M01Enabled", M01Enabled0)
        PauseGoUp = Setting.GetValue("PauseGoUp", PauseGoUp0)
        ShutDown = Setting.GetValue("ShutDown", ShutDown0)
        MinimizeDisabled = Setting.GetValue("MinimizeDisabled", MinimizeDisabled0)
        MainGCodeList.ShowBlockNumber = Setting.GetValue("ShowBlockNumber", ShowBlockNumber0)
        MainPathViewer.Gridline = Setting.GetValue("GridLine", GridLine0)
        With Status
            .AtTheEndGoPark = Setting.GetValue("AtTheEndGoHome", AtTheEndGoHome0)
            .ParkPositionX = Setting.GetValue("ParkPositionX", ParkPositionX0)
            .ParkPositionY = Setting.GetValue("ParkPositionY", ParkPositionY0)
            .ParkPositionZ = Setting.GetValue("ParkPositionZ", ParkPositionZ0)
            .FeedStep = Setting.GetValue("FeedStep", FeedStep0)
            .JogStep = Setting.GetValue("JogStep", JogStep0)
            .JogReplaceReference = Setting.GetValue("JogReplaceReference", JogReplaceReference0)
            .ResetPosition = Setting.GetValue("ResetPosition", ResetPosition0)
        End With
        Transform.TransformInCenter = Setting.GetValue("TransformInCenter", TransformInCenter0)
        GCode.IncrementalIJK = Setting.GetValue("IncrementalIJK", IncrementalIJK0)
        NavigatorVelocity.Text = WorkVelocity
        SetJogLabel()
        SetFeedText(NavigatorScroll.Value)
        MainPathViewer.Cache()
    End Sub

    Public Sub ShowSystemSettingForm()
        SystemSettingForm.ShowDialog()
        CheckControlsEnabled(Me)
    End Sub

    ''' <summary>
    ''' The table border; before homing the machine zero is not known, so it is drawn only once
    ''' homed or when homing is not needed.
    ''' </summary>
    Public Sub SetBorder()
        MainPathViewer.SetBorder(Status.XLength, Status.YLength, Status.ZLength)
        MainPathViewer.ShowBorder = Status.HomeDone Or Not Status.HomeNecessary
        MainPathViewer.Cache()
    End Sub

    ''' <summary>
    ''' Fits the view to the whole table (Zoom All) or to the path at its reference (Zoom Fit); an
    ''' empty path fits the table.
    ''' </summary>
    Public Sub SetFocus()
        With RPC.ActivePath
            If OverallView OrElse .Count = 0 Then
                MainPathViewer.SetFocus(0, 0, 0, Status.XLength, Status.YLength, Status.ZLength)
            Else
                MainPathViewer.SetFocus(GReferenceX + .MinX, GReferenceY + .MinY, GReferenceZ + .MinZ, GReferenceX + .MaxX, GReferenceY + .MaxY, GReferenceZ + .MaxZ)
            End If
        End With
        MainPathViewer.Refresh()
    End Sub

    ''' <summary>
    ''' Shows the machine position in both boxes (the relative one from the reference) unless the
    ''' boxes follow the mouse over the top view, and moves the pointer in the view.
    ''' </summary>
    Public Sub SetPosition()
        Static LastPosition As Point3D
        If ShowMainPosition Then
            AbsolutePosition.SetPosition(RPC.X, RPC.Y, RPC.Z)
            RelativePosition.SetPosition(RPC.X - GReferenceX, RPC.Y - GReferenceY, RPC.Z - GReferenceZ)
        End If
        If LastPosition.X <> RPC.X OrElse LastPosition.Y <> RPC.Y OrElse LastPosition.Z <> RPC.Z Then
            LastPosition.X = RPC.X : LastPosition.Y = RPC.Y : LastPosition.Z = RPC.Z
            MainPathViewer.SetPointer(RPC.X, RPC.Y, RPC.Z)
            MainPathViewer.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Takes the reference in use (G54..G59) from the tool changer into the boxes, the view and the
    ''' relative position.
    ''' </summary>
    Public Sub RefreshGReference()
        GReferenceX = ToolChanger.GReferenceX
        GReferenceY = ToolChanger.GReferenceY
        GReferenceZ = ToolChanger.GReferenceZ
        ReferenceX.Text = GReferenceX
        ReferenceY.Text = GReferenceY
        ReferenceZ.Text = GReferenceZ
        MainPathViewer.SetOffset(GReferenceX, GReferenceY, GReferenceZ)
        MainPathViewer.Cache()
        SetPosition()
    End Sub

    ''' <summary>
    ''' The G-code pointer from the path: at its start, at its end, or in the middle.
    ''' </summary>
    Public Sub SetGCodeStatus()
        If RPC.MainPath.Count = 0 Then
            Status.GCode = OperationStatus.GCodePoiter.Empty
        Else
            Select Case RPC.MainPath.PoiterStatus
                Case ElveTro.Path.PoiterStatusFlags.BeginOfPath : Status.GCode = OperationStatus.GCodePoiter.Begin
                Case ElveTro.Path.PoiterStatusFlags.EndOfPath : Status.GCode = OperationStatus.GCodePoiter.End
                Case Else : Status.GCode = OperationStatus.GCodePoiter.Middle
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Moves at traverse velocity to the machine position X, Y, Z along a path of its own. Z goes
    ''' up before the XY move and down after it. A move of nothing ends at once.
    ''' </summary>
    Public Sub JumpXYZ(ByVal X As Single, ByVal Y As Single, ByVal Z As Single)
        Dim DX As Single = IIf(Status.XEnabled, X - RPC.X, 0)
        Dim DY As Single = IIf(Status.YEnabled, Y - RPC.Y, 0)
        Dim DZ As Single = IIf(Status.ZEnabled, Z - RPC.Z, 0)
        Dim P As New ElveTro.Path
        P.TraverseVelocity = TraverseVelocity
        P.AddBlock()
        If DZ > 0 Then P.LineXYZ(0, 0, DZ, True) : DZ = 0
        If DX <> 0 OrElse DY <> 0 Then P.LineXYZ(DX, DY, 0, True)
        If DZ <> 0 Then P.LineXYZ(0, 0, DZ, True)
        P.EndOfPath()
        RPC.ActivePath = P
        CheckControlsEnabled(Me)
        If P.Count = 0 OrElse Not P.GetRunAbility(ElveTro.Driver.RunDirectionFlags.Forward) Then
            SubPathStoped(ElveTro.Driver.RunStoppedFlags.Complete, 0)
        Else
            RPC.RunXYZ(ElveTro.Driver.RunDirectionFlags.Forward)
        End If
    End Sub

    ''' <summary>
    ''' Spindle on or off, turning the way the settings say; cooler and power pins go with it.
    ''' </summary>
    Public Sub SetRouterPower(ByVal Value As Boolean)
        Status.RouterSpindlePower = Value
        Dim All As Integer = Status.OutCW Or Status.OutCCW Or Status.OutBoth Or Status.OutSpindlePower Or Status.OutSpindleCooler
        Dim [On] As Integer = 0
        If Value Then [On] = IIf(Status.RouterSpindleRotationCW, Status.OutCW, Status.OutCCW) Or Status.OutBoth Or Status.OutSpindlePower Or Status.OutSpindleCooler
        RPC.OutPortPins(All And Not [On], [On])
        CNCSignal.SwitchOn = Value
    End Sub

    ''' <summary>
    ''' Cutter power: the pre-cut drives the CCW/Pre pin, the cut the CW/Post pin, and "1&amp;2"
    ''' is on for both.
    ''' </summary>
    Public Sub SetCutterPower(ByVal Value As CutterPowerStatus)
        Status.CutterPower = Value
        Dim [On] As Integer = 0
        Select Case Value
            Case CutterPowerStatus.Pre : [On] = Status.OutCCW Or Status.OutBoth
            Case CutterPowerStatus.Post : [On] = Status.OutCW Or Status.OutBoth
        End Select
        RPC.OutPortPins((Status.OutCW Or Status.OutCCW Or Status.OutBoth) And Not [On], [On])
        CNCSignalC.Color = IIf(Value = CutterPowerStatus.Pre, RadControls.Signal.ColorType.Yellow, RadControls.Signal.ColorType.Green)
        CNCSignalC.SwitchOn = (Value <> CutterPowerStatus.Off)
    End Sub

    ''' <summary>
    ''' The analog value (spindle speed): the scroll, its box, the analog output in percent of the
    ''' scroll range, and the nearest of the 0/25/50/75/100% pins.
    ''' </summary>
    Public Sub SetAnalog(ByVal Value As Integer)
        Value = LimitIn(Value, CNCScroll.Minimum, CNCScroll.Maximum)
        CNCScroll.Value = Value
        CNCScrollText.Text = Value
        Dim Share As Single = (Value - CNCScroll.Minimum) / (CNCScroll.Maximum - CNCScroll.Minimum)
        RPC.DA = CInt(100 * Share)
        CNCRouterPB.Value = 100 * Share
        Dim Pins() As Integer = {Status.OutAnalog0, Status.OutAnalog25, Status.OutAnalog50, Status.OutAnalog75, Status.OutAnalog100}
        Dim Level As Integer = CInt(Share * 4)
        RPC.OutPortPins((Pins(0) Or Pins(1) Or Pins(2) Or Pins(3) Or Pins(4)) And Not Pins(Level), Pins(Level))
    End Sub

    ''' <summary>
    ''' The feed shown in the navigator: the work velocity times the feed override in percent.
    ''' </summary>
    Public Sub SetFeedText(ByVal Value As Integer)
        NavigatorFeed.Text = FeedPreText & Format(WorkVelocity * Value / 100, "0000.0")
    End Sub

    ''' <summary>
    ''' The jog boxes show what a jog does: the velocity (continuous) or the step (incremental),
    ''' times the jog scroll in percent.
    ''' </summary>
    Public Sub SetJogLabel()
        Dim S As Single = JogScroll.Value / 100
        If JogContinuousValue Then
            JogGroup.Text = "Continuous Jog(mm/s)"
            XJogValue.Text = Format(XJogVelocity * S, "0.###")
            YJogValue.Text = Format(YJogVelocity * S, "0.###")
            ZJogValue.Text = Format(ZJogVelocity * S, "0.###")
        Else
            JogGroup.Text = "Incremental Jog(mm)"
            XJogValue.Text = Format(XJogStep * S, "0.###")
            YJogValue.Text = Format(YJogStep * S, "0.###")
            ZJogValue.Text = Format(ZJogStep * S, "0.###")
        End If
    End Sub

    Private Sub RPC_Timer(ByVal Argument As Object) Handles RPC.Timer
        If Argument Is Nothing Then
            ' Once, after connecting: the stored activation code, the lamps, then the start chain.
            RPC.TimerEnabled = False
            Dim Code() As String = Setting.GetValue("ActivationCode", "").ToString.Split("-"c)
            If Code.Length = 4 Then CheckACode(Code(0), Code(1), Code(2), Code(3))
            CheckPALE()
            SetPosition()
            DoNextAction(False)
        ElseIf TypeOf Argument Is SleepActionStructure Then
            ' The wait of an M code is over: the cut starts after its pre-cut, then the run goes on.
            RPC.TimerEnabled = False
            Dim O As SleepActionStructure = Argument
            If Status.CNCType = CNCTypeFlag.Cutter AndAlso (O.M3 Or O.M4) AndAlso Not O.AfterCut Then SetCutterPower(CutterPowerStatus.Post)
            RPC.RunXYZ(RunDirection)
        Else
            ToolChangeStep(CInt(Argument))
        End If
    End Sub

    ''' <summary>
    ''' A timed step of the tool change is over (see SubPathStoped). The turret turns until the
    ''' rotation sensor has counted DeltaTool slots, and the jack waits for its sensor; the other
    ''' steps go on at once.
    ''' </summary>
    Private Sub ToolChangeStep(ByVal Index As Integer)
        Select Case Index
            Case ToolChanging.Rotate
                Dim RS As Boolean = (RPC.InPortPins(Status.InToolRotation) <> ElveTro.Driver.Pins.None)
                If RS AndAlso Not ToolRS Then DeltaTool -= Math.Sign(DeltaTool)
                ToolRS = RS
                If DeltaTool <> 0 Then Return
                RPC.OutPortPins(Status.OutToolRotationP Or Status.OutToolRotationN, 0)
            Case ToolChanging.JackOn
                If RPC.InPortPins(Status.InToolJackOn) = ElveTro.Driver.Pins.None Then Return
            Case ToolChanging.JackOff
                If RPC.InPortPins(Status.InToolJackOff) = ElveTro.Driver.Pins.None Then Return
        End Select
        RPC.TimerEnabled = False
        RPC.RunXYZ(ElveTro.Driver.RunDirectionFlags.Spindle)
    End Sub

    ''' <summary>
    ''' The change runs on a path of its own: the spindle stops (step 1), Z goes up to the top, and
    ''' the change ends (step 8) by going back to where it started (SubPathStoped). At the top
    ''' already, only the end is left.
    ''' </summary>
    Private Sub ToolChanger_ToolChanging() Handles ToolChanger.ToolChanging
        LastX = RPC.X : LastY = RPC.Y
        Report.Add("Tool Changing " & ToolChanger.CurrentTool & " > " & ToolChanger.NewTool, True)
        SubAction = SubActionFlag.ChangeTool
        If RPC.Z = 0 Then
            SetRouterPower(False)
            SubPathStoped(ElveTro.Driver.RunStoppedFlags.Autochange, ToolChanging.Back)
            Return
        End If
        Dim P As New ElveTro.Path
        P.TraverseVelocity = TraverseVelocity
        P.AddBlock()
        P.Sleep(ToolChanging.SpindleOff)
        P.LineXYZ(0, 0, -RPC.Z, True)
        P.Sleep(ToolChanging.Back)
        RPC.ActivePath = P
        RPC.RunXYZ(ElveTro.Driver.RunDirectionFlags.Spindle)
    End Sub

    ''' <summary>
    ''' Runs the action of a hot key, an input pin or a remote key; Pressed is False on release.
    ''' </summary>
    Public Sub DoAction(ByVal Name As String, ByVal Pressed As Boolean)
        Select Case Name
            Case "_X+" : JogAction(JogXP, Pressed)
            Case "_X-" : JogAction(JogXN, Pressed)
            Case "_Y+" : JogAction(JogYP, Pressed)
            Case "_Y-" : JogAction(JogYN, Pressed)
            Case "_Z+" : JogAction(JogZP, Pressed)
            Case "_Z-" : JogAction(JogZN, Pressed)
            Case "_X-Y+" : JogAction(JogXNYP, Pressed)
            Case "_X-Y-" : JogAction(JogXNYN, Pressed)
            Case "_X+Y+" : JogAction(JogXPYP, Pressed)
            Case "_X+Y-" : JogAction(JogXPYN, Pressed)
            Case "_ZDetectorC" : If CNCRouterZDetector.Enabled Or Not Pressed Then ZDetector(Pressed)
            Case "_Panel_R"
                If Status.CNCType = CNCTypeFlag.Router Then
                    If CNCRouterZDetector.Enabled Or Not Pressed Then ZDetector(Pressed)
                ElseIf Pressed Then
                    ClickIf(CNCCutterRapid)
                End If
            Case "_EmergencyF"
                If Pressed Then
                    RPC.StopXYZ(False) : RPC.StopX(False) : RPC.StopY(False) : RPC.StopZ(False)
                    SetRouterPower(False) : SetCutterPower(CutterPowerStatus.Off)
                End If
            Case "_HomeX", "_HomeY", "_HomeZ"
                ' During homing an axis stops at its home switch.
                If Pressed AndAlso Status.Home AndAlso HomeAxes.Contains(Name.Substring(5)) Then
                    Select Case Name.Substring(5)
                        Case "X" : RPC.StopX(False)
                        Case "Y" : RPC.StopY(False)
                        Case "Z" : RPC.StopZ(False)
                    End Select
                End If
            Case "_ZDetectorS"
                ' The tool touched the detector while sensing.
                If Pressed AndAlso Status.ZDetecting AndAlso RPC.ZDetectorEnabled Then RPC.StopZ(False)
            Case "_Out1", "_Out2", "_Out3", "_Out4", "_Out5", "_Out6", "_Out7", "_Out8"
                Dim Pin As Integer = Power2(Val(Name.Substring(4)))
                RPC.OutPortPins(IIf(Pressed, 0, Pin), IIf(Pressed, Pin, 0))
            Case "_Rotary"
                Status.RotaryEnabled = Pressed : SetStep()
                RPC.OutPortPins(IIf(Pressed, 0, Status.OutRotary), IIf(Pressed, Status.OutRotary, 0))
        End Select
        If Not Pressed Then Return
        ' The rest act once, when pressed.
        Select Case Name
            Case "_Pause" : ClickIf(NavigatorPause)
            Case "_Forward" : ClickIf(NavigatorPlayForward)
            Case "_Backward" : ClickIf(NavigatorPlayBackward)
            Case "_Reset" : ClickIf(NavigatorReset)
            Case "_XReference" : ClickIf(ZeroPositionX)
            Case "_YReference" : ClickIf(ZeroPositionY)
            Case "_ZReference" : ClickIf(ZeroPositionZ)
            Case "_GoHome" : ClickIf(GoHome)
            Case "_GotoReference" : ClickIf(GoToReference)
            Case "_Home" : ClickIf(SetHome)
            Case "_Panel_L" : ClickIf(IIf(Status.CNCType = CNCTypeFlag.Router, CNCRouterPower, CNCCutterPower))
            Case "_IncreaseFeed" : NavigatorScroll.Value = Math.Min(NavigatorScroll.Maximum, NavigatorScroll.Value + Status.FeedStep)
            Case "_DecreaseFeed" : NavigatorScroll.Value = Math.Max(NavigatorScroll.Minimum, NavigatorScroll.Value - Status.FeedStep)
            Case "_JogType" : JogContinuous = Not JogContinuous
            Case "_JogTypeC" : JogContinuous = True
            Case "_JogTypeI" : JogContinuous = False
            Case "_IncreaseJog" : JogScroll.Value = Math.Min(JogScroll.Maximum, JogScroll.Value + Status.JogStep)
            Case "_DecreaseJog" : JogScroll.Value = Math.Max(JogScroll.Minimum, JogScroll.Value - Status.JogStep)
            Case "_G54", "_G55", "_G56", "_G57", "_G58", "_G59"
                ToolChanger.GReferenceIndex = Val(Name.Substring(2)) - 54
                RefreshGReference()
            Case "_HoldOff" : RPC.OutPortPins(RPC.OutPort And Status.OutHoldOff, Status.OutHoldOff And Not RPC.OutPort)
            Case "_ToolClamp" : RPC.OutPortPins(RPC.OutPort And Status.OutToolClamp, Status.OutToolClamp And Not RPC.OutPort)
            Case "_RotaryT"
                Status.RotaryEnabled = Not Status.RotaryEnabled : SetStep()
                RPC.OutPortPins(IIf(Status.RotaryEnabled, 0, Status.OutRotary), IIf(Status.RotaryEnabled, Status.OutRotary, 0))
            Case "_Out1T", "_Out2T", "_Out3T", "_Out4T", "_Out5T", "_Out6T", "_Out7T", "_Out8T"
                Dim Pin As Integer = Power2(Val(Name.Substring(4, 1)))
                RPC.OutPortPins(RPC.OutPort And Pin, Pin And Not RPC.OutPort)
            Case "_SetPoint" : If ToolsSetPoint.Enabled Then ToolsSetPoint.PerformClick()
            Case "_ClearPoint" : If ToolsClearPoints.Enabled Then ToolsClearPoints.PerformClick()
            Case "_SheetAlign" : If ToolsSheetAlign.Enabled Then ToolsSheetAlign.PerformClick()
            Case "_Help" : ShowMenu(mnuHelp)
            Case "_File" : ShowMenu(mnuFile)
            Case "_Edit" : ShowMenu(mnuEdit)
            Case "_View" : ShowMenu(mnuView)
            Case "_Zoom" : ShowMenu(mnuZoom)
            Case "_Setting" : ShowMenu(mnuSetting)
            Case "_Report" : ClickIf(mnuReport)
            Case "_Minimize" : ClickIf(mnuMinimize)
            Case "_Exit" : ClickIf(mnuExit)
        End Select
    End Sub

    Private Sub ClickIf(ByVal Button As Button)
        If Button.Enabled AndAlso Button.Visible Then Button.PerformClick()
    End Sub

    ''' <summary>
    ''' Hot keys: an action starts once when its key goes down (key repeat aside) and gets its
    ''' release when the key comes up, whatever modifier was let go first.
    ''' </summary>
    Private Sub MainForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If Not Status.HotkeyEnabled OrElse e.KeyData = Keys.None Then Return
        Dim Index As Integer = GetHotkeyIndex(GetHotkeyName(e.KeyData))
        If Index = 0 Then Return
        e.Handled = True
        e.SuppressKeyPress = True
        If HotKeyDown(Index) <> 0 Then Return
        HotKeyDown(Index) = 1
        DoAction(Hotkey(Index).Name, True)
    End Sub

    ''' <summary>
    ''' Mono moves the focus on Ctrl+arrow keys before the form sees them; a hot key goes on to KeyDown.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        If Status.HotkeyEnabled AndAlso GetHotkeyIndex(GetHotkeyName(keyData)) <> 0 Then Return False
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Private Sub MainForm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        For Index As Integer = 1 To HotkeyCount
            If HotKeyDown(Index) <> 0 AndAlso (Hotkey(Index).KeyData And Keys.KeyCode) = e.KeyCode Then
                HotKeyDown(Index) = 0
                DoAction(Hotkey(Index).Name, False)
            End If
        Next
    End Sub

    ''' <summary>A key of the remote key pad acts as the hot key set to its code (RemoteKey).</summary>
    Private Sub RPC_RemoteKeyDown(ByVal Group As ElveTro.Driver.RemoteGroups, ByVal Code As Integer) Handles RPC.RemoteKeyDown
        DoAction(RemoteKey(Code), True)
    End Sub

    Private Sub RPC_RemoteKeyUp(ByVal Group As ElveTro.Driver.RemoteGroups, ByVal Code As Integer) Handles RPC.RemoteKeyUp
        DoAction(RemoteKey(Code), False)
    End Sub

#End Region


#Region "Menus"

    Private Sub mnu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles mnuFile.MouseDown, mnuEdit.MouseDown, mnuView.MouseDown, mnuZoom.MouseDown, mnuHelp.MouseDown, mnuSetting.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then ShowMenu(sender)
    End Sub

    ''' <summary>
    ''' The tool bar sits at the bottom, so a button's menu opens upward from it.
    ''' </summary>
    Private Sub ShowMenu(ByVal Button As Button)
        If Not Button.Enabled Then Return
        Dim Menu As ContextMenuStrip = Nothing
        Select Case Button.Name
            Case "mnuFile" : Menu = FileCMS
            Case "mnuEdit" : Menu = EditCMS
            Case "mnuView" : Menu = ViewCMS
            Case "mnuZoom" : Menu = ZoomCMS
            Case "mnuHelp" : Menu = HelpCMS
            Case "mnuSetting" : Menu = SettingCMS
        End Select
        ' Laid out first, so its height is known when it opens above the button.
        Menu.PerformLayout()
        Menu.Show(Button, New Point(0, 0), ToolStripDropDownDirection.AboveRight)
    End Sub

    Private Sub CMS_Closed(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles FileCMS.Closed, EditCMS.Closed, ViewCMS.Closed, ZoomCMS.Closed, HelpCMS.Closed, SettingCMS.Closed
        ' The keys go back to the form, so the hot keys act at once.
        ActiveControl = Nothing
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExit.Click, FileExit.Click
        Close()
    End Sub

    Private Sub mnuMinimize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMinimize.Click
        If Not MinimizeDisabled Then WindowState = FormWindowState.Minimized
    End Sub

    Private Sub mnuReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReport.Click
        ReportForm.ShowDialog(Me)
    End Sub

    Private Sub FileOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileOpen.Click
        If OFDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then LoadFile(OFDialog.FileName)
    End Sub

    ''' <summary>
    ''' Lists the recent files (File1..File20, newest first) under the item; choosing one opens it.
    ''' </summary>
    Private Sub FileOpenRecent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileOpenRecent.Click
        FileOpenRecent.DropDownItems.Clear()
        For I As Integer = 1 To RecentFileCount
            Dim File As String = RecentFiles.GetValue("File" & I, "")
            If File.Length = 0 Then Exit For
            FileOpenRecent.DropDownItems.Add(File, Nothing, AddressOf RecentFile_Click)
        Next
        If FileOpenRecent.DropDownItems.Count Then FileOpenRecent.ShowDropDown()
    End Sub

    Private Sub RecentFile_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        FileCMS.Close()
        LoadFile(sender.Text)
    End Sub

    ''' <summary>
    ''' Writes the G-code of the path, as shown in the G-code list, one block a line.
    ''' </summary>
    Private Sub FileSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileSave.Click
        If SFDialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Return
        Using File As New System.IO.StreamWriter(SFDialog.FileName)
            For I As Integer = 1 To RPC.MainPath.Count
                File.WriteLine(RPC.MainPath.GetText(I))
            Next
        End Using
        Report.Add("""" & My.Computer.FileSystem.GetName(SFDialog.FileName) & """ saved", True)
    End Sub

    ''' <summary>
    ''' Empties the path and the list as a new, empty file does.
    ''' </summary>
    Private Sub FileClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileClear.Click
        GCode.ReadArray(New String() {})
        SetFileNameLabel("")
        MainPathViewer.Cache()
    End Sub

    Private Sub EditFlip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditFlipH.Click, EditFlipV.Click
        Report.Add(sender.Text, True)
        If sender Is EditFlipH Then
            Transform.Transform(RPC.MainPath, -1, 0, 0, 1, 1)
        Else
            Transform.Transform(RPC.MainPath, 1, 0, 0, -1, 1)
        End If
    End Sub

    Private Sub EditRotate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditRotate.Click
        If RotateForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then Transform.Transform(RPC.MainPath, TransformMatrix.M11, TransformMatrix.M12, TransformMatrix.M21, TransformMatrix.M22, 1)
    End Sub

    Private Sub EditScale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditScale.Click
        If ScaleForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Report.Add("Scale", True)
            Transform.Transform(RPC.MainPath, TransformMatrix.M11, TransformMatrix.M12, TransformMatrix.M21, TransformMatrix.M22, TransformMatrix.Z)
        End If
    End Sub

    ''' <summary>
    ''' The transformer hands the path back move by move; it is written out as incremental G-code
    ''' in TS and read again, so the list shows the new path.
    ''' </summary>
    Private Sub Transform_TransformBegin() Handles Transform.TransformBegin
        UseWaitCursor = True
        TSCount = -1 : TSG = -1
        ReDim TS(1000)
        AddTS("G91")
    End Sub

    Private Sub Transform_Transforming(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal Traverse As Boolean) Handles Transform.Transforming
        Dim G As Integer = IIf(Traverse, 0, 1)
        AddTS(IIf(G <> TSG, "G" & G, "") & "X" & X & "Y" & Y & "Z" & Z)
        TSG = G
    End Sub

    Private Sub Transform_FeedChanged(ByVal Feed As Single) Handles Transform.FeedChanged
        AddTS("F" & Feed)
    End Sub

    ''' <summary>
    ''' A sleep of the path goes back to the M codes (and dwell, tool, speed) it was made of.
    ''' </summary>
    Private Sub Transform_FlagExist(ByVal Flag As UShort) Handles Transform.FlagExist
        Dim O As SleepActionStructure = SleepActionArray(Flag)
        Dim Text As String = ""
        If O.T > 0 Then Text &= "T" & O.T & "M6"
        If O.S > 0 Then Text &= "S" & O.S
        If O.M3 Then Text &= "M3"
        If O.M4 Then Text &= "M4"
        If O.M5 Then Text &= "M5"
        If O.M8 Then Text &= "M8"
        If O.M9 Then Text &= "M9"
        If O.M1 Then
            Text &= "M1"
        ElseIf O.Delay > 0 Then
            Text &= "G4P" & O.Delay
        End If
        For I As Integer = 0 To 7
            If (O.OutOn And (1 << I)) <> 0 Then Text &= "M" & (101 + I)
            If (O.OutOff And (1 << I)) <> 0 Then Text &= "M" & (201 + I)
        Next
        If O.M2 Then Text &= "M2"
        If O.M30 Then Text &= "M30"
        If O.M99 Then Text &= "M99"
        If Text.Length Then AddTS(Text)
    End Sub

    Private Sub Transform_TransformEnd() Handles Transform.TransformEnd
        AddTS("G90")
        ReDim Preserve TS(TSCount)
        GCode.ReadArray(TS)
        TS = Nothing
        UseWaitCursor = False
    End Sub

    Private Sub AddTS(ByVal S As String)
        TSCount += 1
        If TSCount > TS.GetUpperBound(0) Then ReDim Preserve TS(TSCount + 1000)
        TS(TSCount) = S
    End Sub

    Private Sub Reader_DoEvents() Handles GCode.DoEvents, Transform.DoEvents
        Application.DoEvents()
    End Sub

    Private Sub CMSView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMSIsometric.Click, CMSTop.Click, CMSFront.Click, CMSRight.Click
        ViewDirection = sender.Name
        Select Case ViewDirection
            Case "CMSTop" : MainPathViewer.SetSight(0, 0)
            Case "CMSFront" : MainPathViewer.SetSight(0, CSng(Math.PI / 2))
            Case "CMSRight" : MainPathViewer.SetSight(CSng(-Math.PI / 2), CSng(Math.PI / 2))
            Case Else : MainPathViewer.SetSight(CSng(-Math.PI / 4), CSng(Math.PI / 4))
        End Select
        ' Only the top view is flat; the others show the table as a box.
        MainPathViewer.Show2D = (ViewDirection = "CMSTop")
        mnuView.Image = sender.Image
        SetFocus()
    End Sub

    Private Sub CMSZoom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMSZoomIn.Click, CMSZoomOut.Click, CMSZoomAll.Click, CMSZoomFit.Click
        ZoomType = sender.Name
        Select Case ZoomType
            Case "CMSZoomIn", "CMSZoomOut"
                ' About the middle of the view.
                MainPathViewer.Zoom(MainPathViewer.ClientSize.Width \ 2, MainPathViewer.ClientSize.Height \ 2, IIf(ZoomType = "CMSZoomIn", 1.25!, 0.8!))
                MainPathViewer.Refresh()
            Case Else
                OverallView = (ZoomType = "CMSZoomAll")
                SetFocus()
        End Select
    End Sub

    Private Sub MainPathViewer_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MainPathViewer.DoubleClick
        OverallView = False
        SetFocus()
    End Sub

    Private Sub CMSHelpAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMSHelpAbout.Click, Logo.DoubleClick
        AboutForm.ShowDialog(Me)
    End Sub

    Private Sub CMSHelpQuick_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CMSHelpQuick.Click
        CMSHelpQuick.Checked = Not CMSHelpQuick.Checked
        QHTimer.Enabled = CMSHelpQuick.Checked
        If Not QHTimer.Enabled Then QHToolTip.Hide(Me)
    End Sub

    ''' <summary>
    ''' Quick help: the title and text of QuickHelp.xml for the control under the mouse.
    ''' </summary>
    Private Sub QHTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles QHTimer.Tick
        Static Last As Control
        Dim C As Control = WhichControl(Me, MousePosition)
        If C Is Last Then Return
        Last = C
        QHToolTip.Hide(Me)
        If C Is Nothing Then Return
        Dim Help As DicType = GetHelp(C.Name)
        If Help.Title Is Nothing Then Return
        QHToolTip.ToolTipTitle = Help.Title
        QHToolTip.Show(Help.Description, Me, PointToClient(MousePosition) + New Size(16, 16))
    End Sub

    Private Sub MainToolPanel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MainToolPanel.Paint
        ' A line parts the tool bar from the panels above it.
        e.Graphics.DrawLine(SystemPens.ControlDark, 0, 0, MainToolPanel.Width, 0)
    End Sub

#End Region

#Region "Machine"

    Private Sub JogAction(ByVal Button As Button, ByVal Pressed As Boolean)
        If Not Pressed Then
            JogStop(Button.Name)
        ElseIf Button.Enabled Then
            JogStart(Button.Name)
        End If
    End Sub

    Private Sub Jog_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles JogXN.MouseDown, JogXP.MouseDown, JogYN.MouseDown, JogYP.MouseDown, JogZN.MouseDown, JogZP.MouseDown, JogXNYN.MouseDown, JogXNYP.MouseDown, JogXPYN.MouseDown, JogXPYP.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then JogStart(sender.Name)
    End Sub

    Private Sub Jog_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles JogXN.MouseUp, JogXP.MouseUp, JogYN.MouseUp, JogYP.MouseUp, JogZN.MouseUp, JogZP.MouseUp, JogXNYN.MouseUp, JogXNYP.MouseUp, JogXPYN.MouseUp, JogXPYP.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then JogStop(sender.Name)
    End Sub

    ''' <summary>
    ''' Jogs the axes a button names ("JogXPYN": X+ and Y-). Continuous jogs run until the button
    ''' is let go, incremental ones go one step; once homed neither passes the end of the table.
    ''' </summary>
    Private Sub JogStart(ByVal Name As String)
        Dim S As Single = JogScroll.Value / 100
        For Each Axis As Char In "XYZ"
            Dim I As Integer = Name.IndexOf(Axis)
            If I < 0 Then Continue For
            Dim Direction As ElveTro.Driver.AxisDirectionFlags = IIf(Name.Chars(I + 1) = "P"c, ElveTro.Driver.AxisDirectionFlags.Positive, ElveTro.Driver.AxisDirectionFlags.Negative)
            Dim Velocity, Length, Range, Position, Stp As Single
            Select Case Axis
                Case "X"c : Velocity = XJogVelocity : Length = XJogStep : Range = Status.XLength : Position = RPC.X : Stp = RPC.XStep
                Case "Y"c : Velocity = YJogVelocity : Length = YJogStep : Range = Status.YLength : Position = RPC.Y : Stp = RPC.YStep
                Case "Z"c : Velocity = ZJogVelocity : Length = ZJogStep : Range = Status.ZLength : Position = RPC.Z : Stp = RPC.ZStep
            End Select
            If JogContinuous Then
                Velocity *= S
                ' 0 jogs until stopped.
                Length = IIf(Status.HomeDone, Math.Abs(Range), 0)
            Else
                Length *= S
            End If
            If Status.HomeDone Then
                Length = InRangePositionNew(Direction, Range, Position, Stp, Length)
                If Length = 0 Then Continue For
            End If
            Select Case Axis
                Case "X"c
                    JogRRActiveX = Status.JogReplaceReference Or Status.JogReplaceZero : JogRRX = RPC.X
                    RPC.XJogVelocity = Velocity : RPC.JogX(Direction, Length)
                Case "Y"c
                    JogRRActiveY = Status.JogReplaceReference Or Status.JogReplaceZero : JogRRY = RPC.Y
                    RPC.YJogVelocity = Velocity : RPC.JogY(Direction, Length)
                Case "Z"c
                    JogRRActiveZ = Status.JogReplaceReference Or Status.JogReplaceZero : JogRRZ = RPC.Z
                    RPC.ZJogVelocity = Velocity : RPC.JogZ(Direction, Length)
            End Select
        Next
        If JogContinuous Then Status.Jog = True : CheckControlsEnabled(Me)
    End Sub

    Private Sub JogStop(ByVal Name As String)
        If Not JogContinuous Then Return
        If Name.Contains("X") Then RPC.StopX(True)
        If Name.Contains("Y") Then RPC.StopY(True)
        If Name.Contains("Z") Then RPC.StopZ(True)
        Status.Jog = False
        CheckControlsEnabled(Me)
        SetPosition()
    End Sub

    Private Sub RPC_ZStopped(ByVal Flag As ElveTro.Driver.JogStoppedFlags) Handles RPC.ZStopped
        If JogRRActiveZ Then
            If Status.JogReplaceReference Then
                Dim Data As Single = RPC.Z
                ToolChanger.GReferenceZ += Data - JogRRZ
                RefreshGReference()
                JogRRZ = Data
            ElseIf Status.JogReplaceZero Then
                RPC.Z = JogRRZ
                MainPathViewer.Refresh()
            End If
        End If
        JogRRActiveZ = False
        SetPosition()
        ' The tool touched the Z detector: its top, less the detector's thickness, is the work Z.
        If Status.ZDetecting AndAlso RPC.ZDetectorEnabled Then
            Status.ZDetecting = False
            RPC.ZDetectorEnabled = False
            ToolChanger.GReferenceZ = RPC.Z - Status.ZDetectorThickness
            RefreshGReference()
            ToolChanger.SaveGReference()
            SubAction = SubActionFlag.None
            JumpXYZ(RPC.X, RPC.Y, RPC.Z + Status.ZDetectorDis)
        End If
        If Status.Home Then HomeAxisStopped("Z")
    End Sub

    Private Sub ZeroPosition_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZeroPositionX.Click, ZeroPositionY.Click, ZeroPositionZ.Click
        Select Case CStr(sender.Name)
            Case "ZeroPositionX" : ToolChanger.GReferenceX = RPC.X
            Case "ZeroPositionY" : ToolChanger.GReferenceY = RPC.Y
            Case "ZeroPositionZ" : ToolChanger.GReferenceZ = RPC.Z
        End Select
        RefreshGReference()
        ToolChanger.SaveGReference()
    End Sub

    Private Sub Reference_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ReferenceX.KeyPress, ReferenceY.KeyPress, ReferenceZ.KeyPress
        If e.KeyChar = Chr(Keys.Return) Then Reference_Validating(sender, Nothing)
        If e.KeyChar = Chr(Keys.Escape) Then RefreshGReference()
    End Sub

    Private Sub Reference_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ReferenceX.Validating, ReferenceY.Validating, ReferenceZ.Validating
        Dim Value As Single = Val(sender.Text)
        Select Case CStr(sender.Name)
            Case "ReferenceX" : ToolChanger.GReferenceX = Value
            Case "ReferenceY" : ToolChanger.GReferenceY = Value
            Case "ReferenceZ" : ToolChanger.GReferenceZ = Value
        End Select
        RefreshGReference()
        ToolChanger.SaveGReference()
    End Sub

    Private Sub GoHome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GoHome.Click
        Status.SoftHome = True
        GoHome.Image = My.Resources.Abs
        SubAction = SubActionFlag.SoftHome
        JumpXYZ(0, 0, 0)
    End Sub

    Private Sub GoToReference_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GoToReference.Click
        Status.Offset = True
        GoToReference.Image = My.Resources.Relative
        SubAction = SubActionFlag.Offset
        JumpXYZ(GReferenceX, GReferenceY, GReferenceZ)
    End Sub

    Private HomeGroups As New Queue(Of String)
    Private HomeAxes As String = ""

    ''' <summary>
    ''' Homing: the groups of the home order ("X-YZ": X, then Y and Z together) run to their home
    ''' switches in turn; then the home displacement moves off them, and that point becomes the
    ''' machine zero (SubAction HomeDisplacement). With an imaginary home there are no switches.
    ''' </summary>
    Private Sub SetHome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetHome.Click
        Status.Home = True
        Status.HomeDone = False
        SetHome.Image = My.Resources.AbsBW
        Report.Add("Homing", True)
        CheckControlsEnabled(Me)
        HomeGroups.Clear()
        If Not Status.HomeImaginary Then
            For Each Group As String In HomeOrder.Split("-"c)
                If Group <> "None" Then HomeGroups.Enqueue(Group)
            Next
        End If
        HomeAxes = ""
        HomeAxisStopped("")
    End Sub

    Private Sub HomeAxisStopped(ByVal Axis As String)
        If Axis.Length Then
            If Not HomeAxes.Contains(Axis) Then Return
            HomeAxes = HomeAxes.Replace(Axis, "")
        End If
        If HomeAxes.Length Then Return
        If HomeGroups.Count = 0 Then
            SubAction = SubActionFlag.HomeDisplacement
            JumpXYZ(RPC.X + Setting.GetValue("HomeDisplacementX", HomeDisplacementX0), RPC.Y + Setting.GetValue("HomeDisplacementY", HomeDisplacementY0), RPC.Z + Setting.GetValue("HomeDisplacementZ", HomeDisplacementZ0))
            Return
        End If
        HomeAxes = HomeGroups.Dequeue
        ' Each axis runs toward its zero end: down for X and Y, up for a Z that runs below zero.
        For Each A As Char In HomeAxes
            Select Case A
                Case "X"c : RPC.XJogVelocity = HomeVelocity : RPC.JogX(IIf(Status.XLength > 0, ElveTro.Driver.AxisDirectionFlags.Negative, ElveTro.Driver.AxisDirectionFlags.Positive), 0)
                Case "Y"c : RPC.YJogVelocity = HomeVelocity : RPC.JogY(IIf(Status.YLength > 0, ElveTro.Driver.AxisDirectionFlags.Negative, ElveTro.Driver.AxisDirectionFlags.Positive), 0)
                Case "Z"c : RPC.ZJogVelocity = HomeVelocity : RPC.JogZ(IIf(Status.ZLength > 0, ElveTro.Driver.AxisDirectionFlags.Negative, ElveTro.Driver.AxisDirectionFlags.Positive), 0)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Back to the first block; called by M99 and M30 too.
    ''' </summary>
    Private Sub NavigatorReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigatorReset.Click
        AddCounter()
        RPC.TimerEnabled = False
        RPC.XYZBlock = 1
        PathX = 0 : PathY = 0 : PathZ = 0
        SubAction = SubActionFlag.None
        Status.Run = OperationStatus.RunOperation.None
        NavigatorSignal.SwitchOn = False
        RPC.OutPortPins(Status.OutPause Or Status.OutRunning, 0)
        WriteLastBlock(0)
        MainGCodeList.SelectedBlock = 1
        MainPathViewer.SelectedBlock = 1
        MainGCodeList.Refresh()
        MainPathViewer.Refresh()
        Report.Progress(0)
        SetGCodeStatus()
        CheckControlsEnabled(Me)
    End Sub

    Private Sub NavigatorPause_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigatorPause.Click
        RPC.StopXYZ(True)
    End Sub

    ''' <summary>
    ''' Feed override in percent of the programmed velocity.
    ''' </summary>
    Private Sub NavigatorScroll_ValueChanged(ByVal OldValue As Integer, ByVal Value As Integer) Handles NavigatorScroll.ValueChanged
        RPC.XYZLimitingVelocity = Value
        SetFeedText(Value)
    End Sub

    Private Sub NavigatorVelocity_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigatorVelocity.Enter
        OriginalFeed = NavigatorVelocity.Text
    End Sub

    Private Sub NavigatorVelocity_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NavigatorVelocity.KeyPress
        If e.KeyChar = Chr(Keys.Return) Then NavigatorVelocity_Validating(Nothing, Nothing)
        If e.KeyChar = Chr(Keys.Escape) Then NavigatorVelocity.Text = OriginalFeed
    End Sub

    Private Sub NavigatorVelocity_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NavigatorVelocity.Validating
        WorkVelocity = LL(NavigatorVelocity.Text, RPC.XYZMinVelocity, RPC.XYZMaxVelocity)
        Setting.SetValue("WorkVelocity", WorkVelocity)
        NavigatorVelocity.Text = WorkVelocity
        OriginalFeed = NavigatorVelocity.Text
        SetFeedText(NavigatorScroll.Value)
    End Sub

    Private Sub NavigatorFeed_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NavigatorFeed.SizeChanged
        ' A narrow label drops the unit.
        FeedPreText = IIf(NavigatorFeed.Width < 150, "F ", "F(mm/s) ")
        SetFeedText(NavigatorScroll.Value)
    End Sub

    Private Sub JogValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles XJogValue.KeyPress, YJogValue.KeyPress, ZJogValue.KeyPress
        If e.KeyChar = Chr(Keys.Return) Then JogValue_Leave(sender, Nothing)
        If e.KeyChar = Chr(Keys.Escape) Then SetJogLabel()
    End Sub

    ''' <summary>
    ''' A jog box takes what a jog is to do; the setting keeps it at a jog scroll of 100%.
    ''' </summary>
    Private Sub JogValue_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles XJogValue.Leave, YJogValue.Leave, ZJogValue.Leave
        Dim Value As Single = LL(sender.Text, 0, Single.MaxValue) * 100 / JogScroll.Value
        If Value > 0 Then
            Dim Key As String = sender.Name.Substring(0, 1) & IIf(JogContinuous, "JogVelocity", "JogStep")
            If JogContinuous Then Value = Math.Min(Value, RPC.XYZMaxVelocity)
            Select Case Key
                Case "XJogVelocity" : XJogVelocity = Value
                Case "YJogVelocity" : YJogVelocity = Value
                Case "ZJogVelocity" : ZJogVelocity = Value
                Case "XJogStep" : XJogStep = Value
                Case "YJogStep" : YJogStep = Value
                Case "ZJogStep" : ZJogStep = Value
            End Select
            Setting.SetValue(Key, Value)
        End If
        SetJogLabel()
    End Sub

    Private Sub CNCRouterPower_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CNCRouterPower.Click
        SetRouterPower(Not Status.RouterSpindlePower)
    End Sub

    Private Sub CNCRouterSensor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CNCRouterSensor.Click
        Enabled = False
        SetTool.ShowDialog(Me)
        Loading = True
        CNCRouterToolsList.SelectedItem = ToolChanger.CurrentTool
        Loading = False
    End Sub

    Private Sub CNCRouterToolsList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CNCRouterToolsList.SelectedIndexChanged
        If Loading OrElse CNCRouterToolsList.SelectedIndex < 0 Then Return
        ToolChanger.FreeLoading = True
        ToolChanger.NewTool = CInt(CNCRouterToolsList.SelectedItem)
    End Sub

    Private Sub CNCRouterZDetector_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CNCRouterZDetector.MouseDown
        ZDetector(True)
    End Sub

    Private Sub CNCRouterZDetector_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CNCRouterZDetector.MouseUp
        ZDetector(False)
    End Sub

    ''' <summary>
    ''' While held, Z goes down fast by the detector distance and then slowly (SubAction SenseTool)
    ''' until the tool touches the detector; letting go stops it.
    ''' </summary>
    Private Sub ZDetector(ByVal Pressed As Boolean)
        If Pressed Then
            Status.ZDetecting = True
            CheckControlsEnabled(Me)
            SubAction = SubActionFlag.SenseTool
            Dim Z As Single = RPC.Z - Status.ZDetectorDis
            If Status.HomeDone Then Z = LimitIn(Z, 0, Status.ZLength)
            JumpXYZ(RPC.X, RPC.Y, Z)
        ElseIf Status.ZDetecting Then
            Status.ZDetecting = False
            RPC.StopXYZ(True)
            RPC.StopZ(True)
            RPC.ZDetectorEnabled = False
            CheckControlsEnabled(Me)
        End If
    End Sub

    Private Sub CNCCutterPower_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CNCCutterPower.Click
        SetCutterPower(IIf(Status.CutterPower = OperationStatus.CutterPowerStatus.Off, CutterPowerStatus.Post, CutterPowerStatus.Off))
    End Sub

    Private Sub CNCCutterRapid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CNCCutterRapid.Click
        ' Rapid runs the cuts without the pre-cut and after-cut waits.
        Status.CutterRapid = Not Status.CutterRapid
        CNCCutterRapid.BackColor = IIf(Status.CutterRapid, OnColor, OffColor)
    End Sub

    Private Sub CNCCutterPrePost_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CNCCutterPreC.KeyPress, CNCCutterPostC.KeyPress
        If e.KeyChar = Chr(Keys.Return) Then CNCCutterPrePost_Validating(sender, Nothing)
        If e.KeyChar = Chr(Keys.Escape) Then
            CNCCutterPreC.Text = Status.CutterPreValue
            CNCCutterPostC.Text = Status.CutterPostValue
        End If
    End Sub

    Private Sub CNCCutterPrePost_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CNCCutterPreC.Validating, CNCCutterPostC.Validating
        ' Times in seconds.
        Dim Value As Single = LL(sender.Text, 0, 100)
        If sender Is CNCCutterPreC Then Status.CutterPreValue = Value Else Status.CutterPostValue = Value
        sender.Text = Value
    End Sub

    Private Sub CNCScroll_ValueChanged(ByVal OldValue As Integer, ByVal Value As Integer) Handles CNCScroll.ValueChanged
        SetAnalog(Value)
    End Sub

    Private Sub CNCScrollText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CNCScrollText.KeyPress
        If e.KeyChar = Chr(Keys.Return) Then CNCScrollText_Validating(Nothing, Nothing)
        If e.KeyChar = Chr(Keys.Escape) Then CNCScrollText.Text = CNCScroll.Value
    End Sub

    Private Sub CNCScrollText_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CNCScrollText.Validating
        SetAnalog(Val(CNCScrollText.Text))
    End Sub

#End Region

#Region "Settings"

    Private Sub SettingGeneral_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SettingGeneral.Click
        If GeneralSettingForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then RefreshGeneralSetting()
    End Sub

    Private Sub SettingSystem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SettingSystem.Click
        ShowSystemSettingForm()
    End Sub

    Private Sub SettingHotkey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SettingHotkey.Click
        If ShortcutSettingForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then RefreshHotkeySetting()
    End Sub

    ''' <summary>
    ''' The four function keys of the remote key pad (F11..F14) take a hot key each.
    ''' </summary>
    Private Sub SettingRemote_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SettingRemote.Click
        For I As Integer = 0 To 3
            SharedKeyIndex = GetHotkeyIndex(RemoteKey(RemoteF(I)))
            RemoteKeyForm.Group.Text = "Function Key " & RemoteFText(I)
            If RemoteKeyForm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit For
            RemoteKey(RemoteF(I)) = Hotkey(SharedKeyIndex).Name
        Next
        SaveRemoteSetting()
        Setting.Flush()
    End Sub

    Private Sub SettingSecurity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SettingSecurity.Click
        SecurityForm.ShowDialog(Me)
        CheckControlsEnabled(Me)
    End Sub

    ''' <summary>
    ''' The activation code is four numbers for this controller's serial; a code that CheckACode
    ''' accepts is kept and checked again at each start.
    ''' </summary>
    Private Sub SettingActivation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SettingActivation.Click
        Dim Text As String = InputBox("Controller Serial : " & RPC.Serial & vbCrLf & "Activation Code (four numbers) :", My.Application.Info.Title)
        If Text.Length = 0 Then Return
        Dim Code() As String = Text.Split(New Char() {" "c, "-"c}, StringSplitOptions.RemoveEmptyEntries)
        ReDim Preserve Code(3)
        If CheckACode(Code(0), Code(1), Code(2), Code(3)) Then
            Setting.SetValue("ActivationCode", String.Join("-", Code))
            Report.Add("Registered", True)
        Else
            Message("Wrong activation code.", MessageForm.MessageTypeEnum.OK)
        End If
        CheckControlsEnabled(Me)
    End Sub

    Private Sub SettingExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SettingExport.Click
        If ExportSetting.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then SaveSetting(ExportSetting.FileName)
    End Sub

    Private Sub SettingImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SettingImport.Click
        If ImportSetting.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Return
        LoadSetting(ImportSetting.FileName)
        RefreshSetting()
    End Sub

    Private Sub SettingResetAlarm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SettingResetAlarm.Click
        RPC.ResetAxesAlarm()
        If CheckPALE() Then CheckControlsEnabled(Me)
    End Sub

    Private Sub SettingCMS_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SettingCMS.Opening
        SetControlEnabled(SettingResetAlarm)
    End Sub

#End Region

End Class
