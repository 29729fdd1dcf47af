''' <summary>
''' Declares fixed values for machine, jog, homing, DXF, remote and display settings, almost all as
''' named constants whose names end in 0, plus two writable fields at the end. Members of a VB
''' Module are shared and can be used without qualification, so any code in the project can read
''' these names directly. Each Const value is copied into the code that uses it when that code is
''' compiled, so a changed value reaches other assemblies only after they are rebuilt.
''' </summary>
Module InitModule
    ''' <summary>
    ''' The two group names are plain strings, so any code comparing against them must match
    ''' "Cutter" and "Router" exactly, including case.
    ''' </summary>
    Public Const CNCGroupCutter As String = "Cutter"
    Public Const CNCGroupRouter As String = "Router"
    '========================================================================================================
    ' 0 Point
    '将馈速度
    Public Const JogVelocity0 As Single = 10
    ''' <summary>
    ''' Each axis has its own jog velocity constant. All three are set to the same 10 as
    ''' JogVelocity0, so changing that shared value leaves these three unchanged.
    ''' </summary>
    Public Const XJogVelocity0 As Single = 10
    Public Const YJogVelocity0 As Single = 10
    Public Const ZJogVelocity0 As Single = 10
    '微动步长
    Public Const XJogStep0 As Single = 1
    Public Const YJogStep0 As Single = 1
    Public Const ZJogStep0 As Single = 1
    '雕完返回原点
    Public Const AtTheEndGoHome0 As Boolean = False
    '显示顺序号
    Public Const ShowBlockNumber0 As Boolean = False
    '逆读
    Public Const ReadReverse0 As Boolean = False
    '在图纸中间旋转 400 中移动复位选项?
    Public Const TransformInCenter0 As Boolean = True
    Public Const FirstWorkPosition0 As Boolean = False
    '保持上轴不动
    Public Const KeepZUp0 As Boolean = False
    '60 关机
    Public Const ShutDown0 As Boolean = False
    '50使程序不能最小化
    Public Const MinimizeDisabled0 As Boolean = False
    'Group:CNC(Router)
    Public Const M01Enabled0 As Boolean = False
    '网格距离
    Public Const GridLine0 As Single = 100
    Public Const WorkVelocity0 As Single = 10
    Public Const TraverseVelocity0 As Single = 100
    '##############################################################
    '走 G00时抬起的高度
    Public Const PauseGoUp0 As Single = 0
    Public Const SplashTimeOut0 As Single = 3
    '============================================================================================================
    '62-ok
    Public Const IncrementalIJK0 As Boolean = True
    '63-ok
    Public Const ResetPosition0 As Boolean = False
    'ROUTER:0,CUTTER:1
    Public Const CNCType0 As MainModule.CNCTypeFlag = MainModule.CNCTypeFlag.Router
    'CNC切割机的预、后切指令
    Public Const CNCCutterPre0 As Single = 1
    Public Const CNCCutterPost0 As Single = 1
    Public Const CNCScrollEnabled0 As Boolean = False
    ''' <summary>
    ''' The scroll range runs from 0 to 100, and its start value of 0 sits at the minimum. A step of
    ''' 10 crosses the whole range in (100 - 0) / 10 = 10 steps.
    ''' </summary>
    Public Const CNCScrollMin0 As Integer = 0
    Public Const CNCScrollValue0 As Integer = 0
    Public Const CNCScrollMax0 As Integer = 100
    Public Const CNCScrollStep0 As Integer = 10
    ''' <summary>
    ''' There is one signal title per machine type, matching the Router and Cutter group names
    ''' declared at the top.
    ''' </summary>
    Public Const CNCSignalTitleRouter0 As String = "S(rpm)"
    Public Const CNCSignalTitleCutter0 As String = "Cut"
    Public Const CNCAfterCut0 As Single = 0
    '83-ok
    Public Const CNCSpindleDelay0 As Integer = 3000
    '84-ok
    Public Const CNCSpindleRotationCW0 As Boolean = True
    Public Const CNCCutterPreEnabled0 As Boolean = True
    Public Const CNCCutterPostEnabled0 As Boolean = True
    Public Const CNCToolChangerEnabled0 As Boolean = False
    'CNC铣床的MFB选项
    Public Const RouterMFBEnabled0 As Boolean = True
    '92-ok
    Public Const RouterSpindleStopDelay0 As Integer = 4000
    '100-ok,405 脉冲频率
    Public Const PulseRate0 As Integer = 10000
    '101-ok,405 加速度
    Public Const Acceleration0 As Integer = 500
    '104-ok,Z旋转时的角度
    Public Const StopAngle0 As Single = 15
    '110-ok
    Public Const HomeNecessary0 As Boolean = False
    Public Const HomeEnabled0 As Boolean = False
    Public Const HomeVelocity0 As Single = 10
    ''' <summary>
    ''' The homing order is text, set here to "None", while homing is also set as neither required
    ''' nor enabled.
    ''' </summary>
    Public Const HomeOrder0 As String = "None"
    Public Const EncoderZEnabled0 As Boolean = False
    Public Const HomeDisplacementX0 As Single = 0
    Public Const HomeDisplacementY0 As Single = 0
    Public Const HomeDisplacementZ0 As Single = 0
    Public Const HomeIsLimit0 As Boolean = False
    Public Const HomeImaginary0 As Boolean = False
    '120-ok
    Public Const Diameter0 As Single = 1000
    Public Const XRotaryEnabled0 As Boolean = False
    Public Const YRotaryEnabled0 As Boolean = False
    Public Const AxesAlarm0 As Boolean = False
    Public Const LimitSwitch0 As Boolean = False
    Public Const EmergencySwitch0 As Boolean = True
    Public Const X2Enabled0 As Boolean = True
    Public Const XEnabled0 As Boolean = True
    Public Const YEnabled0 As Boolean = True
    Public Const ZEnabled0 As Boolean = True
    Public Const DirectionCWX0 As Boolean = True
    Public Const DirectionCWY0 As Boolean = True
    Public Const DirectionCWZ0 As Boolean = True
    Public Const DirectionCWA0 As Boolean = True
    ''' <summary>
    ''' The X and Y lengths are positive, while the Z length is -100, so the Z extent is given in
    ''' the negative direction.
    ''' </summary>
    Public Const XLength0 As Single = 2000
    Public Const YLength0 As Single = 1000
    Public Const ZLength0 As Single = -100
    ''' <summary>
    ''' A Single cannot hold 0.01 exactly, so values such as a step count times this step carry
    ''' small rounding error. Compare such results with a tolerance rather than for exact equality.
    ''' </summary>
    Public Const StepX0 As Single = 0.01
    Public Const StepY0 As Single = 0.01
    Public Const StepZ0 As Single = 0.01
    Public Const StepA0 As Single = 0.01
    Public Const JogScrollC0 As Integer = 50
    Public Const JogScrollI0 As Integer = 50
    '130-ok
    Public Const ZDetectorEnabled0 As Boolean = False
    Public Const ZDetectorVelocity0 As Single = 10
    Public Const ZDetectorDis0 As Single = 10
    Public Const ZDetectorThickness0 As Single = 1
    Public Const UpDownEnabled0 As Boolean = False
    Public Const ZTangent0 As Boolean = False
    Public Const DXFZUp0 As Single = 0
    Public Const DXFZDown0 As Single = 0
    Public Const DXFFeed0 As Single = 10
    '114 3-中心;4-第一个加工面
    Public Const DXFStartPosition0 As Integer = 3
    Public Const PolyLineOnly0 As Boolean = False
    Public Const AbsolutePosition0 As Boolean = False
    '136-ok
    Public Const RecentFileCount As Integer = 20
    '141 1 热键1
    Public Const HotkeyEnabled0 As Boolean = True
    ''' <summary>
    ''' The remote channel, group and serial are kept as strings ("1", "A", "0"), so any numeric use
    ''' of them needs a conversion first.
    ''' </summary>
    Public Const RemoteEnabled0 As Boolean = False
    Public Const RemoteChannel0 As String = "1"
    Public Const RemoteGroup0 As String = "A"
    Public Const RemoteSerial0 As String = "0"
    '######################################################################
    'PARK POSITION
    Public Const ParkPositionX0 As Single = 0
    Public Const ParkPositionY0 As Single = 0
    Public Const ParkPositionZ0 As Single = 0


    ''' <summary>
    ''' These two steps are Integer, unlike the per-axis jog steps XJogStep0 to ZJogStep0, which are
    ''' Single.
    ''' </summary>
    Public Const FeedStep0 As Integer = 10
    Public Const JogStep0 As Integer = 10


    Public Const JogReplaceReference0 As Boolean = False
    '-------------------------------------------------------------------------------------
    Public SS1 As Single = 3
    ''' <summary>
    ''' SS1 and SS2 are Public fields, not constants. They start at 3 and "1", any code can change
    ''' them at run time, and every reader sees the current shared value.
    ''' </summary>
    Public SS2 As String = "1"
End Module
