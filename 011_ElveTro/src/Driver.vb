''' <summary>
''' The "Brineto PC+" controller driver. It speaks the MainModule protocol over USBModule: 16-bit
''' words go out (immediate commands carry P_N, queue codes stay below it), and 4-byte status
''' records come back as SE code, information number and a 16-bit value. The active Path is
''' streamed as queue chunks, and the reported progress moves the position and block. Events
''' are raised on the thread that created the driver, through the hidden EventPlatForm.
''' </summary>
Public Class Driver
    Private Const TimeOut As Integer = 5
    ''' <summary>
    ''' Chunks sent and not yet confirmed; it stays well inside the 1024-entry ring of the Path.
    ''' </summary>
    Private Const Window As Integer = 64
    ''' <summary>
    ''' Status record SE code of a controller memory word (11 is free in MainModule): the
    ''' information number is the address.
    ''' </summary>
    Private Const SE_EEPROM As Integer = 11
    ''' <summary>
    ''' Controller memory: run-time counter (seconds) at 0-1, secure codes 14 and 15, time
    ''' condition stage I at 16 + 4 * I (time in run hours, then key, two words each). The
    ''' controller checks a clear code written after EE_Clear and answers at EE_Clear.
    ''' </summary>
    Private Const EE_Counter As Integer = 0, EE_Stage As Integer = 16, EE_Clear As Integer = &HF0

#Region "Types"
    Public Enum DeviceType
        MasterController
        SlaveController
        Remote
        RemotePro
        ''' <summary>A two-axis model, opened as the master controller.</summary>
        Versa2Axis
    End Enum
    <Flags()> Public Enum AxesFlags
        X1 = Micro_X
        X2 = Micro_X2
        Y = Micro_Y
        Z = Micro_Z
    End Enum
    Public Enum AxisDirectionFlags
        Positive = 1
        Negative = -1
        Forward = Positive
    End Enum
    Public Enum RunDirectionFlags
        Positive = 1
        Negative = -1
        Forward = Positive
        Backward = Negative
        ''' <summary>Runs on in the direction of the last run.</summary>
        Spindle = 2
    End Enum
    ''' <summary>
    ''' The main path reports Pause, DoneAndHome and Sleep; any other active path reports Push,
    ''' Complete and Autochange for the same stops.
    ''' </summary>
    Public Enum RunStoppedFlags
        Complete
        Pause
        Push
        DoneAndHome
        Sleep
        Autochange
    End Enum
    Public Enum JogStoppedFlags
        Complete
        Push
    End Enum
    ''' <summary>The sign of an arc's centre offset in Path.ArcXY.</summary>
    Public Enum RotationFlags
        CW = 1
        CCW = -1
    End Enum
    <Flags()> Public Enum Pins
        None = 0
        In1 = 1
        In2 = 2
        In3 = 4
        Out1 = 1
        Out2 = 2
        Out3 = 4
        Out4 = 8
        Out5 = 16
        Out6 = 32
        Out7 = 64
        Out8 = 128
    End Enum
    <Flags()> Public Enum RemoteGroups
        A = 1
        B = 2
        C = 4
        All = A Or B Or C
    End Enum
    Public Structure LineData
        Dim Block As Integer
        Dim Length As Integer, X As Integer, Y As Integer, Z As Integer
        Dim Velocity As Integer, BaseVelocity As Integer, Sleep As Integer
    End Structure
#End Region

#Region "Events"
    Public Event Connected()
    Public Event Disconnected()
    Public Event PowerChanged(ByVal Flag As Boolean)
    Public Event AxesReadyChanged(ByVal OldFlag As AxesFlags, ByVal Flag As AxesFlags)
    Public Event EncoderZeroChanged(ByVal OldFlag As AxesFlags, ByVal Flag As AxesFlags)
    Public Event InPortChanged(ByVal OldValue As Integer, ByVal Value As Integer)
    Public Event XYZBlockChanged(ByVal Value As Integer, ByVal OldValue As Integer)
    Public Event XYZStopped(ByVal Flag As RunStoppedFlags, ByVal Index As Integer)
    Public Event XStopped(ByVal Flag As JogStoppedFlags)
    Public Event YStopped(ByVal Flag As JogStoppedFlags)
    Public Event ZStopped(ByVal Flag As JogStoppedFlags)
    Public Event Timer(ByVal Argument As Object)
    ''' <summary>Code is the key pad's low six bits, as ShortcutModule.RemoteKey indexes it.</summary>
    Public Event RemoteKeyDown(ByVal Group As RemoteGroups, ByVal Code As Integer)
    Public Event RemoteKeyUp(ByVal Group As RemoteGroups, ByVal Code As Integer)
#End Region

    Private DeviceValue As DeviceType
    Private Parent As New EventPlatForm
    Private ThreadLoop As New Threading.Thread(AddressOf LoopSub)
    Private RunLock As New Object, WriteLock As New Object, MemoryLock As New Object
    Private MainPathValue As Path, ActivePathValue As Path
    Private ConnectedValue As Boolean, SerialValue As Integer
    Private XValue As Integer, YValue As Integer, ZValue As Integer
    Private XYZStatusValue As Integer, XStatusValue As Integer, YStatusValue As Integer, ZStatusValue As Integer
    Private XYZRunDirectionValue As RunDirectionFlags = RunDirectionFlags.Forward
    Private XYZLimitingVelocityValue As Integer = XYZMaxLimitingVelocityValue
    Private SendDone As Boolean, SleepIndex As Integer
    Private XJogVelocityValue As Single, YJogVelocityValue As Single, ZJogVelocityValue As Single
    Private XHomePinValue As Pins, YHomePinValue As Pins, ZHomePinValue As Pins
    Private InPortValue As Integer, MicroValue As Integer = Micro_Emergency, EncoderValue As Integer
    Private OutPortValue As Integer, DAValue As Integer, ServoValue As Integer, ZDetectorValue As Boolean
    Private TimerEnabledValue As Boolean, TimerIntervalValue As Integer, TimerArgumentValue As Object
    Private TimerStart As Integer, TimerPending As Boolean
    Private Record(3) As Byte, RecordIndex As Integer
    Private MemoryEvent As New Threading.AutoResetEvent(False), MemoryAddress As Integer, MemoryValue As Integer
    Private RemoteEnabledValue As Boolean, RemoteGroupValue As RemoteGroups = RemoteGroups.All
    Private RemoteChannelValue As Integer, RemoteSerialValue As Integer
    Private RemoteCode As Integer, RemoteGroupID As Integer
    Private GroupArray() As Integer = {0, 1, 2, 4}

    Public Sub New()
        Me.New(DeviceType.MasterController)
    End Sub

    ''' <summary>
    ''' Showing and hiding creates the form's handle, which BeginInvoke needs. The motion
    ''' settings start at the program's defaults: 0.01 mm steps, 10000 Hz, 500 ms to full speed.
    ''' </summary>
    Public Sub New(ByVal Device As DeviceType)
        DeviceValue = Device
        XStepValue = 0.01 : YStepValue = 0.01 : ZStepValue = 0.01
        PulseRateValue = 10000 : XYZAccelerationValue = 500
        SetMainStep()
        MainPathValue = New Path
        MainPathValue.XYZBlockValue = 1
        ActivePathValue = MainPathValue
        XJogVelocityValue = XYZMaxVelocityValue : YJogVelocityValue = XYZMaxVelocityValue : ZJogVelocityValue = XYZMaxVelocityValue
        Parent.Show()
        Parent.Hide()
        ThreadStopped = False
        ThreadLoop.IsBackground = True
        ThreadLoop.Priority = Threading.ThreadPriority.AboveNormal
        ThreadLoop.Start()
    End Sub

#Region "Connection"
    ''' <summary>
    ''' Opens the controller, resets it (it answers with SE_Reset, which raises Connected) and
    ''' sends the settings.
    ''' </summary>
    Public Sub Activate()
        SyncLock RunLock
            FT_USBClose(OpenAs)
            ConnectedValue = False
            If FT_Initialize(OpenAs) AndAlso OnLine() Then
                RecordIndex = 0
                ResetDevice()
                Send(P_PulseRate Or (PulseRateValue \ 100), P_XYAcceleration Or (XYZAccelerationValue And &H3FF), P_XYZVelocity Or XYZLimitingVelocityI)
                Send(P_XVelocity Or VelocityIndex(XJogVelocityValue), P_YVelocity Or VelocityIndex(YJogVelocityValue), P_ZVelocity Or VelocityIndex(ZJogVelocityValue))
                Send(P_XHomePin Or XHomePinValue, P_YHomePin Or YHomePinValue, P_ZHomePin Or ZHomePinValue)
                Send(P_ServoOn Or ServoValue, P_OutPort1 Or (OutPortValue And &H1FF), P_DA Or (DAValue And &H3FF))
            End If
        End SyncLock
    End Sub

    Public Sub Terminate()
        Try
            ThreadStopped = True
            ThreadLoop.Join(1000)
            FT_USBClose(OpenAs)
            FT_USBClose(DeviceType.Remote)
            ConnectedValue = False
        Catch er As Exception
        End Try
    End Sub

    Private ReadOnly Property OpenAs() As DeviceType
        Get
            If DeviceValue = DeviceType.SlaveController Then Return DeviceType.SlaveController
            Return DeviceType.MasterController
        End Get
    End Property

    ''' <summary>True from the controller's reset answer until it is lost.</summary>
    Public ReadOnly Property Enabled() As Boolean
        Get
            Return ConnectedValue
        End Get
    End Property

    Public ReadOnly Property Serial() As Integer
        Get
            Return SerialValue
        End Get
    End Property

    Public ReadOnly Property Model() As String
        Get
            Return FT_Description
        End Get
    End Property
#End Region

#Region "Paths and run"
    Public Property MainPath() As Path
        Get
            Return MainPathValue
        End Get
        Set(ByVal Value As Path)
            MainPathValue = Value
        End Set
    End Property

    Public Property ActivePath() As Path
        Get
            Return ActivePathValue
        End Get
        Set(ByVal Value As Path)
            SyncLock RunLock
                ActivePathValue = Value
                If Value.XYZBlockValue < 1 Then Value.XYZBlockValue = 1
            End SyncLock
        End Set
    End Property

    ''' <summary>Makes the main path active again and points it at its first block.</summary>
    Public Sub Clear()
        SyncLock RunLock
            ActivePathValue = MainPathValue
            MainPathValue.XYZBlockValue = 1
            MainPathValue.Slept = 0
        End SyncLock
    End Sub

    Public Function RunXYZEnabled(ByVal RunDirection As RunDirectionFlags) As Boolean
        If RunDirection = RunDirectionFlags.Spindle Then RunDirection = XYZRunDirectionValue
        Return ConnectedValue AndAlso XYZStatusValue = 0 AndAlso ActivePathValue.GetRunAbility(RunDirection)
    End Function

    ''' <summary>
    ''' Runs the active path from its pointer to its end or next Sleep mark. A run resumed at a
    ''' Sleep mark passes it (Slept), and at the path's end it just reports the end.
    ''' </summary>
    Public Sub RunXYZ(ByVal RunDirection As RunDirectionFlags)
        SyncLock RunLock
            If RunDirection = RunDirectionFlags.Spindle Then RunDirection = XYZRunDirectionValue
            If Not RunXYZEnabled(RunDirection) AndAlso Not (ConnectedValue AndAlso XYZStatusValue = 0 AndAlso ActivePathValue.Slept <> 0) Then Exit Sub
            ActivePathValue.EndOfPath()
            XYZRunDirectionValue = RunDirection
            SendDone = False : SleepIndex = 0
            XYZStatusValue = SE_XYZRunning
            SendPath()
            CheckRunEnd()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Immediate (the word after P_StopXYZ) stops at once; otherwise the controller ends the
    ''' chunk it runs. It answers with SE_Stop, and the path goes back to the last reported
    ''' position.
    ''' </summary>
    Public Sub StopXYZ(ByVal Immediate As Boolean)
        SyncLock RunLock
            If XYZStatusValue = 0 Then Exit Sub
            XYZStatusValue = SE_Stopping
            Send(P_StopXYZ, -CInt(Immediate))
        End SyncLock
    End Sub

    Public ReadOnly Property XYZRunDirection() As RunDirectionFlags
        Get
            Return XYZRunDirectionValue
        End Get
    End Property

    ''' <summary>0 when stopped, SE_XYZRunning while running, SE_Stopping while stopping.</summary>
    Public ReadOnly Property XYZStatus() As Integer
        Get
            Return XYZStatusValue
        End Get
    End Property

    ''' <summary>Setting it while stopped makes the next run start at that block.</summary>
    Public Property XYZBlock() As Integer
        Get
            Return ActivePathValue.XYZBlockValue
        End Get
        Set(ByVal Value As Integer)
            SyncLock RunLock
                Dim P As Path = ActivePathValue
                If XYZStatusValue <> 0 OrElse Value < 1 OrElse Value > P.Count Then Exit Property
                P.FMajorIndex = P.Blocks(Value - 1).Pointer + 1 : P.FMinorIndex = 0
                P.GoToBlock()
                P.Slept = 0 : P.XYZBlockValue = Value
            End SyncLock
        End Set
    End Property

    Public ReadOnly Property XYZBlockCount() As Integer
        Get
            Return ActivePathValue.Count
        End Get
    End Property

    ''' <summary>Sends chunks until the window is full, the path ends or a Sleep mark comes.</summary>
    Private Sub SendPath()
        Dim P As Path = ActivePathValue, D As LineData, V As Integer
        Do While XYZStatusValue = SE_XYZRunning AndAlso Not SendDone AndAlso P.GetSendDataNumber() < Window
            D = P.GetData(XYZRunDirectionValue, P.Slept = 0)
            P.Slept = 0
            If D.Sleep <> 0 Then
                SleepIndex = D.Sleep : SendDone = True
            ElseIf D.Length = 0 Then
                SendDone = True
            Else
                ' The chunk's speed is kept within its sub-block's own feed.
                V = Math.Min(D.Velocity, CInt(P.Data(P.MajorIndex).Velocity))
                V = Math.Max(MinIVelocity, Math.Min(MaxIVelocity - 1, V))
                Send(P_QueueVelocity Or V, StepWord(P_QueueXStep, D.X), StepWord(P_QueueYStep, D.Y), StepWord(P_QueueZStep, D.Z), P_QueueLength Or D.Length)
            End If
        Loop
    End Sub

    Private Function StepWord(ByVal Code As Integer, ByVal Value As Integer) As Integer
        If Value < 0 Then Return Code Or P_StepMinus Or (-Value And &H7FF)
        Return Code Or (Value And &H7FF)
    End Function

    ''' <summary>A run ends when nothing is left to send and every chunk sent is reported done.</summary>
    Private Sub CheckRunEnd()
        Dim P As Path = ActivePathValue
        If XYZStatusValue <> SE_XYZRunning OrElse Not SendDone OrElse P.GetSendDataNumber() <> 0 Then Exit Sub
        XYZStatusValue = 0
        P.Stopped()
        Dim Main As Boolean = P Is MainPathValue, Index As Integer = SleepIndex, Flag As RunStoppedFlags
        If Index <> 0 Then
            P.Slept = 1
            Flag = IIf(Main, RunStoppedFlags.Sleep, RunStoppedFlags.Autochange)
        Else
            Flag = IIf(Main, RunStoppedFlags.DoneAndHome, RunStoppedFlags.Complete)
        End If
        Post(Sub() RaiseEvent XYZStopped(Flag, Index))
    End Sub

    Private Sub FeedBack(ByVal Length As Integer)
        Dim P As Path = ActivePathValue
        If XYZStatusValue = 0 Then Exit Sub
        Dim F As LineData = P.GetFeedBack(XYZRunDirectionValue, Length)
        XValue += F.X : YValue += F.Y : ZValue += F.Z
        If F.Block <> P.XYZBlockValue Then
            Dim Old As Integer = P.XYZBlockValue, Value As Integer = F.Block
            P.XYZBlockValue = Value
            Post(Sub() RaiseEvent XYZBlockChanged(Value, Old))
        End If
    End Sub
#End Region

#Region "Positions and motion settings"
    Public Property X() As Single
        Get
            Return XValue * XStepValue
        End Get
        Set(ByVal Value As Single)
            XValue = Math.Round(Value / XStepValue)
        End Set
    End Property

    Public Property Y() As Single
        Get
            Return YValue * YStepValue
        End Get
        Set(ByVal Value As Single)
            YValue = Math.Round(Value / YStepValue)
        End Set
    End Property

    Public Property Z() As Single
        Get
            Return ZValue * ZStepValue
        End Get
        Set(ByVal Value As Single)
            ZValue = Math.Round(Value / ZStepValue)
        End Set
    End Property

    Public Property XStep() As Single
        Get
            Return XStepValue
        End Get
        Set(ByVal Value As Single)
            XStepValue = Value : SetMainStep()
        End Set
    End Property

    Public Property YStep() As Single
        Get
            Return YStepValue
        End Get
        Set(ByVal Value As Single)
            YStepValue = Value : SetMainStep()
        End Set
    End Property

    Public Property ZStep() As Single
        Get
            Return ZStepValue
        End Get
        Set(ByVal Value As Single)
            ZStepValue = Value : SetMainStep()
        End Set
    End Property

    ''' <summary>The smallest axis step: one controller unit of path length.</summary>
    Public ReadOnly Property XYZStep() As Single
        Get
            Return MainStep
        End Get
    End Property

    ''' <summary>
    ''' Full speed is one MainStep per pulse. XYZAcceleration is the time in ms to reach it, so
    ''' v² grows by 2·a·d, which in the 0..1024 scale is XYAccK per unit of length.
    ''' </summary>
    Private Sub SetMainStep()
        IXStepValue = 1 / XStepValue : IYStepValue = 1 / YStepValue : IZStepValue = 1 / ZStepValue
        MainStep = Math.Min(XStepValue, Math.Min(YStepValue, ZStepValue)) : IMainStep = 1 / MainStep
        XYZMaxVelocityValue = PulseRateValue * MainStep * PulseRateK
        XYZMinVelocityValue = XYZMaxVelocityValue * MinVelocityFactor
        XYAccK = 2097152000.0F * PulseRateK / (XYZAccelerationValue * CSng(PulseRateValue))
    End Sub

    Public ReadOnly Property XYZMinVelocity() As Single
        Get
            Return XYZMinVelocityValue
        End Get
    End Property

    Public ReadOnly Property XYZMaxVelocity() As Single
        Get
            Return XYZMaxVelocityValue
        End Get
    End Property

    ''' <summary>Percent of XYZMaxVelocity that a path's work and traverse speeds may reach.</summary>
    Public Property XYZMaxLimitingVelocity() As Integer
        Get
            Return XYZMaxLimitingVelocityValue
        End Get
        Set(ByVal Value As Integer)
            XYZMaxLimitingVelocityValue = Value : SendLimitingVelocity()
        End Set
    End Property

    ''' <summary>Feed override (007's navigator scroll): the path runs at this share of XYZMaxLimitingVelocity.</summary>
    Public Property XYZLimitingVelocity() As Integer
        Get
            Return XYZLimitingVelocityValue
        End Get
        Set(ByVal Value As Integer)
            XYZLimitingVelocityValue = Value : SendLimitingVelocity()
        End Set
    End Property

    ''' <summary>
    ''' The controller runs the queued speeds at (XYZLimitingVelocityI + 1) / 1024 of themselves from
    ''' now on; Path.GetL cuts the chunks to it.
    ''' </summary>
    Private Sub SendLimitingVelocity()
        XYZLimitingVelocityI = Math.Max(0, Math.Min(&H3FF, XYZLimitingVelocityValue * MaxIVelocity \ XYZMaxLimitingVelocityValue))
        Send(P_XYZVelocity Or XYZLimitingVelocityI)
    End Sub

    Public Property XYZStopAngle() As Single
        Get
            Return StopAngleValue
        End Get
        Set(ByVal Value As Single)
            StopAngleValue = Value
        End Set
    End Property

    Public Property XYZAcceleration() As Integer
        Get
            Return XYZAccelerationValue
        End Get
        Set(ByVal Value As Integer)
            XYZAccelerationValue = Value : SetMainStep()
            Send(P_XYAcceleration Or (Value And &H3FF))
        End Set
    End Property

    ''' <summary>Pulses per second at full speed, MinPulseRate to MaxPulseRate; sent in hundreds.</summary>
    Public Property PulseRate() As Integer
        Get
            Return PulseRateValue
        End Get
        Set(ByVal Value As Integer)
            PulseRateValue = Math.Max(MinPulseRate, Math.Min(MaxPulseRate, Value)) : SetMainStep()
            Send(P_PulseRate Or (PulseRateValue \ 100))
        End Set
    End Property

    Private Function VelocityIndex(ByVal Velocity As Single) As Integer
        Return Math.Max(MinIVelocity, Math.Min(MaxIVelocity - 1, MainPathValue.CIV(Velocity)))
    End Function
#End Region

#Region "Jog"
    ''' <summary>A distance of 0 jogs until StopX; a negative distance turns the direction.</summary>
    Public Sub JogX(ByVal Direction As AxisDirectionFlags, ByVal Distance As Single)
        Jog(XStatusValue, P_XVelocity Or VelocityIndex(XJogVelocityValue), P_JogX, Direction, Distance, XStepValue)
    End Sub

    Public Sub JogY(ByVal Direction As AxisDirectionFlags, ByVal Distance As Single)
        Jog(YStatusValue, P_YVelocity Or VelocityIndex(YJogVelocityValue), P_JogY, Direction, Distance, YStepValue)
    End Sub

    Public Sub JogZ(ByVal Direction As AxisDirectionFlags, ByVal Distance As Single)
        Jog(ZStatusValue, P_ZVelocity Or VelocityIndex(ZJogVelocityValue), P_JogZ, Direction, Distance, ZStepValue)
    End Sub

    ''' <summary>P_Jog carries the direction in bit 0 and is followed by the step count.</summary>
    Private Sub Jog(ByRef Status As Integer, ByVal Velocity As Integer, ByVal Code As Integer, ByVal Direction As AxisDirectionFlags, ByVal Distance As Single, ByVal AxisStep As Single)
        Dim Steps As Integer = MaxJog
        If Distance < 0 Then Direction = -Direction
        If Distance <> 0 Then Steps = Math.Round(Math.Abs(Distance) / AxisStep)
        If Steps = 0 OrElse Not ConnectedValue Then Exit Sub
        Status = SE_Jogging
        Send(Velocity, Code Or -CInt(Direction = AxisDirectionFlags.Negative), Steps And &HFFFF, Steps >> 16)
    End Sub

    Public Sub StopX(ByVal Immediate As Boolean)
        StopAxis(XStatusValue, P_StopX, Immediate)
    End Sub

    Public Sub StopY(ByVal Immediate As Boolean)
        StopAxis(YStatusValue, P_StopY, Immediate)
    End Sub

    Public Sub StopZ(ByVal Immediate As Boolean)
        StopAxis(ZStatusValue, P_StopZ, Immediate)
    End Sub

    Private Sub StopAxis(ByRef Status As Integer, ByVal Code As Integer, ByVal Immediate As Boolean)
        If Status = 0 Then Exit Sub
        Status = SE_Stopping
        Send(Code, -CInt(Immediate))
    End Sub

    Public ReadOnly Property XStatus() As Integer
        Get
            Return XStatusValue
        End Get
    End Property

    Public ReadOnly Property YStatus() As Integer
        Get
            Return YStatusValue
        End Get
    End Property

    Public ReadOnly Property ZStatus() As Integer
        Get
            Return ZStatusValue
        End Get
    End Property

    Public Property XJogVelocity() As Single
        Get
            Return XJogVelocityValue
        End Get
        Set(ByVal Value As Single)
            XJogVelocityValue = Value
        End Set
    End Property

    Public Property YJogVelocity() As Single
        Get
            Return YJogVelocityValue
        End Get
        Set(ByVal Value As Single)
            YJogVelocityValue = Value
        End Set
    End Property

    Public Property ZJogVelocity() As Single
        Get
            Return ZJogVelocityValue
        End Get
        Set(ByVal Value As Single)
            ZJogVelocityValue = Value
        End Set
    End Property

    Public Property XHomePin() As Pins
        Get
            Return XHomePinValue
        End Get
        Set(ByVal Value As Pins)
            XHomePinValue = Value : Send(P_XHomePin Or Value)
        End Set
    End Property

    Public Property YHomePin() As Pins
        Get
            Return YHomePinValue
        End Get
        Set(ByVal Value As Pins)
            YHomePinValue = Value : Send(P_YHomePin Or Value)
        End Set
    End Property

    Public Property ZHomePin() As Pins
        Get
            Return ZHomePinValue
        End Get
        Set(ByVal Value As Pins)
            ZHomePinValue = Value : Send(P_ZHomePin Or Value)
        End Set
    End Property

    Public Sub ResetAxesAlarm()
        Send(P_ResetAxes)
    End Sub
#End Region

#Region "In and out"
    Public ReadOnly Property InPort() As Integer
        Get
            Return InPortValue
        End Get
    End Property

    Public Function InPortPins(ByVal Mask As Integer) As Pins
        Return InPortValue And Mask
    End Function

    Public Property OutPort() As Integer
        Get
            Return OutPortValue
        End Get
        Set(ByVal Value As Integer)
            OutPortValue = Value
            Send(P_OutPort1 Or (Value And &H1FF))
        End Set
    End Property

    Public Property OutPortPin(ByVal Pin As Pins) As Boolean
        Get
            Return (OutPortValue And Pin) <> 0
        End Get
        Set(ByVal Value As Boolean)
            If Value Then OutPortPins(0, Pin) Else OutPortPins(Pin, 0)
        End Set
    End Property

    ''' <summary>Clears the pins of OffMask, then sets those of OnMask.</summary>
    Public Sub OutPortPins(ByVal OffMask As Integer, ByVal OnMask As Integer)
        OutPort = (OutPortValue And Not OffMask) Or OnMask
    End Sub

    Public Property DA() As Integer
        Get
            Return DAValue
        End Get
        Set(ByVal Value As Integer)
            DAValue = Value
            Send(P_DA Or (Value And &H3FF))
        End Set
    End Property

    ''' <summary>The controller's power input: off while its emergency flag is up.</summary>
    Public ReadOnly Property PowerFlag() As Boolean
        Get
            Return (MicroValue And Micro_Emergency) = 0
        End Get
    End Property

    Public ReadOnly Property AxesReadyFlag() As AxesFlags
        Get
            Return MicroValue And Micro_All
        End Get
    End Property

    Public Property XEnabled() As Boolean
        Get
            Return (ServoValue And Micro_X) <> 0
        End Get
        Set(ByVal Value As Boolean)
            SetServo(Micro_X, Value)
        End Set
    End Property

    Public Property X2Enabled() As Boolean
        Get
            Return (ServoValue And Micro_X2) <> 0
        End Get
        Set(ByVal Value As Boolean)
            SetServo(Micro_X2, Value)
        End Set
    End Property

    Public Property YEnabled() As Boolean
        Get
            Return (ServoValue And Micro_Y) <> 0
        End Get
        Set(ByVal Value As Boolean)
            SetServo(Micro_Y, Value)
        End Set
    End Property

    Public Property ZEnabled() As Boolean
        Get
            Return (ServoValue And Micro_Z) <> 0
        End Get
        Set(ByVal Value As Boolean)
            SetServo(Micro_Z, Value)
        End Set
    End Property

    Private Sub SetServo(ByVal Axis As Integer, ByVal Value As Boolean)
        If Value Then ServoValue = ServoValue Or Axis Else ServoValue = ServoValue And Not Axis
        Send(P_ServoOn Or ServoValue)
    End Sub

    Public Property ZDetectorEnabled() As Boolean
        Get
            Return ZDetectorValue
        End Get
        Set(ByVal Value As Boolean)
            ZDetectorValue = Value
            Send(IIf(Value, P_ZDetectorEnabled, P_ZDetectorDisabled))
        End Set
    End Property
#End Region

#Region "Timer"
    ''' <summary>Raises Timer every TimerInterval ms while enabled; enabling starts the count.</summary>
    Public Property TimerEnabled() As Boolean
        Get
            Return TimerEnabledValue
        End Get
        Set(ByVal Value As Boolean)
            TimerStart = Environment.TickCount
            TimerEnabledValue = Value
        End Set
    End Property

    Public Property TimerInterval() As Integer
        Get
            Return TimerIntervalValue
        End Get
        Set(ByVal Value As Integer)
            TimerIntervalValue = Value
        End Set
    End Property

    Public Property TimerArgument() As Object
        Get
            Return TimerArgumentValue
        End Get
        Set(ByVal Value As Object)
            TimerArgumentValue = Value
        End Set
    End Property

    ''' <summary>A tick waits until the last one was handled, so a slow handler is not flooded.</summary>
    Private Sub CheckTimer()
        If Not TimerEnabledValue OrElse TimerPending OrElse Environment.TickCount - TimerStart < TimerIntervalValue Then Exit Sub
        TimerStart = Environment.TickCount : TimerPending = True
        Dim Argument As Object = TimerArgumentValue
        Post(Sub()
                 TimerPending = False
                 If TimerEnabledValue Then RaiseEvent Timer(Argument)
             End Sub)
    End Sub
#End Region

#Region "Controller memory"
    ''' <summary>Reads one word of the controller memory, or -1 when it does not answer.</summary>
    Private Function ReadMemory(ByVal Address As Integer) As Integer
        If Not ConnectedValue Then Return -1
        SyncLock MemoryLock
            MemoryEvent.Reset()
            Send(P_EEPROM, Address)
            If MemoryEvent.WaitOne(1000) AndAlso MemoryAddress = Address Then Return MemoryValue
            Return -1
        End SyncLock
    End Function

    ''' <summary>Writes one word; the controller echoes it back once stored.</summary>
    Private Function WriteMemory(ByVal Address As Integer, ByVal Value As Integer) As Boolean
        If Not ConnectedValue Then Return False
        SyncLock MemoryLock
            MemoryEvent.Reset()
            Send(P_EEPROM2, Address, Value And &HFFFF)
            Return MemoryEvent.WaitOne(1000) AndAlso MemoryAddress = Address
        End SyncLock
    End Function

    Private Function ReadLong(ByVal Address As Integer) As Integer
        Return ReadMemory(Address) Or (ReadMemory(Address + 1) << 16)
    End Function

    Private Function WriteLong(ByVal Address As Integer, ByVal Value As Integer) As Boolean
        Return WriteMemory(Address, Value And &HFFFF) And WriteMemory(Address + 1, (Value >> 16) And &HFFFF)
    End Function

    Public Function CheckSecureCode(ByVal Index As Integer, ByVal Value As Integer) As Boolean
        Return ReadMemory(Index) = (Value And &HFFFF)
    End Function

    Public Function ChangeSecureCode(ByVal Index As Integer, ByVal OldValue As Integer, ByVal NewValue As Integer) As Boolean
        If Not CheckSecureCode(Index, OldValue) Then Return False
        Return WriteMemory(Index, NewValue)
    End Function

    ''' <summary>The eight characters typed go to the controller, which checks them.</summary>
    Public Function ClearSecureCode(ByVal Code As String) As Boolean
        Code = Code.PadRight(8)
        Return ClearRequest(AscW(Code(0)) << 8 Or AscW(Code(1)), AscW(Code(2)) << 8 Or AscW(Code(3)), AscW(Code(4)) << 8 Or AscW(Code(5)), AscW(Code(6)) << 8 Or AscW(Code(7)))
    End Function

    ''' <summary>The reset code of the four parts goes to the controller with the serial it was made for.</summary>
    Public Function ClearSecureCode(ByVal Secure As Double, ByVal P1 As String, ByVal P2 As String, ByVal P3 As String, ByVal P4 As String) As Boolean
        Dim S As Integer = CInt(Secure * 100)
        Return ClearRequest(S And &HFFFF, S >> 16, CInt(Val(P1)), CInt(Val(P2)), CInt(Val(P3)), CInt(Val(P4)))
    End Function

    ''' <summary>Writes the code after EE_Clear; the controller answers at EE_Clear with 1 when it accepts.</summary>
    Private Function ClearRequest(ByVal ParamArray Words() As Integer) As Boolean
        For I As Integer = 0 To Words.Length - 1
            If Not WriteMemory(EE_Clear + 1 + I, Words(I)) Then Return False
        Next
        Return ReadMemory(EE_Clear) = 1
    End Function

    ''' <summary>With Time -1 this tells whether the stage is set; otherwise whether time and key match.</summary>
    Public Function CheckTimeCondition(ByVal Index As Integer, ByVal Time As Integer, ByVal Key As Integer) As Boolean
        Dim StageTime As Integer = ReadLong(EE_Stage + 4 * Index)
        If StageTime = 0 OrElse StageTime = -1 Then Return False
        If Time = -1 Then Return True
        Return StageTime = Time AndAlso ReadLong(EE_Stage + 4 * Index + 2) = Key
    End Function

    ''' <summary>A set stage changes only when its time and key are given; time 0 clears it.</summary>
    Public Function ChangeTimeCondition(ByVal Index As Integer, ByVal Time As Integer, ByVal Key As Integer, ByVal NewTime As Integer, ByVal NewKey As Integer) As Boolean
        If CheckTimeCondition(Index, -1, 0) AndAlso Not CheckTimeCondition(Index, Time, Key) Then Return False
        Return WriteLong(EE_Stage + 4 * Index, NewTime) And WriteLong(EE_Stage + 4 * Index + 2, NewKey)
    End Function

    ''' <summary>The first of the 7 stages whose run hours are used up, or -1.</summary>
    Public ReadOnly Property ActiveTimeCondition() As Integer
        Get
            Dim Hours As Integer = Counter \ 3600, StageTime As Integer
            For Index As Integer = 0 To 6
                StageTime = ReadLong(EE_Stage + 4 * Index)
                If StageTime > 0 AndAlso Hours >= StageTime Then Return Index
            Next
            Return -1
        End Get
    End Property

    ''' <summary>Total run time in seconds.</summary>
    Public ReadOnly Property Counter() As Integer
        Get
            Return ReadLong(EE_Counter)
        End Get
    End Property

    Public Sub IncreaseCounter(ByVal Seconds As Integer)
        Dim Value As Integer = Counter
        If Value >= 0 Then WriteLong(EE_Counter, Value + Seconds)
    End Sub
#End Region

#Region "Remote"
    ''' <summary>Opens the USB key pad, the Pro kind first.</summary>
    Public Property RemoteEnabled() As Boolean
        Get
            Return RemoteEnabledValue
        End Get
        Set(ByVal Value As Boolean)
            RemoteEnabledValue = Value
            FT_USBClose(DeviceType.Remote)
            If Value Then
                If Not FT_Initialize(DeviceType.RemotePro) Then FT_Initialize(DeviceType.Remote)
            End If
        End Set
    End Property

    Public ReadOnly Property RemotePro() As Boolean
        Get
            Return RemoteOnLine() AndAlso RemoteIsPro
        End Get
    End Property

    ''' <summary>The Pro key pad's radio channel; it is sent with RemoteSerial.</summary>
    Public Property RemoteCahnnel() As Integer
        Get
            Return RemoteChannelValue
        End Get
        Set(ByVal Value As Integer)
            RemoteChannelValue = Value : SendRemote()
        End Set
    End Property

    Public Property RemoteSerial() As Integer
        Get
            Return RemoteSerialValue
        End Get
        Set(ByVal Value As Integer)
            RemoteSerialValue = Value : SendRemote()
        End Set
    End Property

    Private Sub SendRemote()
        If Not RemotePro Then Exit Sub
        Dim Data() As Byte = {RemoteChannelValue And &HFF, RemoteSerialValue And &HFF, (RemoteSerialValue >> 8) And &HFF}
        RemoteFT_USBWrite(Data, Data.Length)
    End Sub

    Public Property RemoteGroupFilter() As RemoteGroups
        Get
            Return RemoteGroupValue
        End Get
        Set(ByVal Value As RemoteGroups)
            RemoteGroupValue = Value
        End Set
    End Property

    ''' <summary>
    ''' A key pad byte holds the group in bits 7-6 and the key in bits 5-0; 0 releases the key.
    ''' Keys of groups outside the filter are dropped.
    ''' </summary>
    Private Sub RemoteByte(ByVal Data As Integer)
        Dim Group As Integer = RemoteGroupID, Code As Integer = RemoteCode
        If Data = 0 Then
            If Code = 0 Then Exit Sub
            RemoteCode = 0
            Post(Sub() RaiseEvent RemoteKeyUp(Group, Code))
        ElseIf (GroupArray(Data >> 6) And RemoteGroupValue) <> 0 AndAlso (Data And 63) <> Code Then
            If Code <> 0 Then Post(Sub() RaiseEvent RemoteKeyUp(Group, Code))
            RemoteGroupID = GroupArray(Data >> 6) : RemoteCode = Data And 63
            Dim NewGroup As Integer = RemoteGroupID, NewCode As Integer = RemoteCode
            Post(Sub() RaiseEvent RemoteKeyDown(NewGroup, NewCode))
        End If
    End Sub
#End Region

#Region "Link"
    Private Sub Send(ByVal ParamArray Words() As Integer)
        If Not OnLine() Then Exit Sub
        Dim Bytes(2 * Words.Length - 1) As Byte
        For I As Integer = 0 To Words.Length - 1
            Bytes(2 * I) = Words(I) And &HFF : Bytes(2 * I + 1) = (Words(I) >> 8) And &HFF
        Next
        SyncLock WriteLock
            FT_USBWrite(Bytes, Bytes.Length)
        End SyncLock
    End Sub

    Private Sub Post(ByVal Action As MethodInvoker)
        Try
            Parent.BeginInvoke(Action)
        Catch er As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the controller's records, keeps the path streaming, polls the key pad and the timer.
    ''' </summary>
    Private Sub LoopSub()
        Dim Buffer(4095) As Byte, Count As Integer
        Do
            Threading.Thread.Sleep(TimeOut)
            If OnLine() Then
                If FT_USBRead(Buffer, Count) Then
                    SyncLock RunLock
                        For I As Integer = 0 To Count - 1
                            Record(RecordIndex) = Buffer(I) : RecordIndex += 1
                            If RecordIndex = 4 Then
                                RecordIndex = 0
                                StatusEvent(Record(0), Record(1), Record(2) Or (CInt(Record(3)) << 8))
                            End If
                        Next
                        SendPath()
                        CheckRunEnd()
                    End SyncLock
                Else
                    FT_USBClose(OpenAs)
                    If ConnectedValue Then
                        ConnectedValue = False
                        Post(Sub() RaiseEvent Disconnected())
                    End If
                End If
            End If
            If RemoteOnLine() Then
                If RemoteFT_USBRead(Buffer, Count) Then
                    For I As Integer = 0 To Count - 1
                        RemoteByte(Buffer(I))
                    Next
                Else
                    FT_USBClose(DeviceType.Remote)
                End If
            End If
            CheckTimer()
        Loop Until ThreadStopped
    End Sub

    Private Sub StatusEvent(ByVal Code As Integer, ByVal Information As Integer, ByVal Value As Integer)
        Dim Old As Integer
        Select Case Code
            Case SE_Reset
                SerialValue = Value
                If Not ConnectedValue Then
                    ConnectedValue = True
                    Post(Sub() RaiseEvent Connected())
                End If
            Case SE_InPort
                Select Case Information
                    Case 0
                        Old = InPortValue : InPortValue = Value
                        If Old <> Value Then Post(Sub() RaiseEvent InPortChanged(Old, Value))
                    Case 1
                        Old = MicroValue : MicroValue = Value
                        If ((Old Xor Value) And Micro_Emergency) <> 0 Then
                            Dim Power As Boolean = PowerFlag
                            Post(Sub() RaiseEvent PowerChanged(Power))
                        End If
                        If ((Old Xor Value) And Micro_All) <> 0 Then Post(Sub() RaiseEvent AxesReadyChanged(Old And Micro_All, Value And Micro_All))
                    Case 2
                        Old = EncoderValue : EncoderValue = Value
                        If Old <> Value Then Post(Sub() RaiseEvent EncoderZeroChanged(Old, Value))
                End Select
            Case SE_OutPorts
                If Information = SE_OutPort1 Then OutPortValue = Value
                If Information = SE_DA1 Then DAValue = Value
            Case SE_XYZRunning
                FeedBack(Value)
            Case SE_Jogging
                If Value > 32767 Then Value -= 65536
                Select Case Information
                    Case Axis_X : XValue += Value
                    Case Axis_Y : YValue += Value
                    Case Axis_Z : ZValue += Value
                End Select
            Case SE_Stop
                Dim Flag As JogStoppedFlags = Value
                Select Case Information
                    Case Axis_XYZ
                        If XYZStatusValue <> 0 Then
                            XYZStatusValue = 0
                            ActivePathValue.Stopped()
                            Dim RunFlag As RunStoppedFlags = IIf(ActivePathValue Is MainPathValue, RunStoppedFlags.Pause, RunStoppedFlags.Push)
                            Post(Sub() RaiseEvent XYZStopped(RunFlag, 0))
                        End If
                    Case Axis_X
                        XStatusValue = 0 : Post(Sub() RaiseEvent XStopped(Flag))
                    Case Axis_Y
                        YStatusValue = 0 : Post(Sub() RaiseEvent YStopped(Flag))
                    Case Axis_Z, Axis_ZI
                        ZStatusValue = 0 : Post(Sub() RaiseEvent ZStopped(Flag))
                End Select
            Case SE_EEPROM
                MemoryAddress = Information : MemoryValue = Value
                MemoryEvent.Set()
        End Select
    End Sub
#End Region

End Class
