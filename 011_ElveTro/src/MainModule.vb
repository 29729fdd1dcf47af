' Shared state and constants for the whole program, all public in one module and read or written
' directly from anywhere. It holds motion settings (velocities, step sizes, acceleration, pulse
' rate), command codes of a device protocol, status event numbers, axis and micro flag values, and
' the ThreadStopped flag that EventPlatForm sets on closing.
Option Strict On
Option Explicit On

Module MainModule

    Public PulseRateValue As Integer

    Public Const MaxIVelocity As Integer = 1024, MinIVelocity As Integer = 1
    ''' <summary>
    ''' Derived from MaxIVelocity: 1 / 1024 ≈ 0.000977.
    ''' </summary>
    Public Const MinVelocityFactor As Single = 1 / MaxIVelocity
    Public XYAccK As Single
    Public XYZAccelerationValue As Integer
    Public XYZMaxVelocityValue As Single = 1, XYZMinVelocityValue As Single = 1
    Public XStepValue As Single, YStepValue As Single, ZStepValue As Single

    Public XLimitVelocityValue As Single, YLimitVelocityValue As Single, ZLimitVelocityValue As Single

    Public StopAngleValue As Single = 15  ' (Degree)
    Public IXStepValue As Single, IYStepValue As Single, IZStepValue As Single
    Public MainStep As Single, IMainStep As Single

    ''' <summary>
    ''' This value stays below Integer.MaxValue (2,147,483,647).
    ''' </summary>
    Public Const MaxJog As Integer = 2000000000
    Public PulseRateK As Single = 1

    '' Protocol
    Public Const R2D As Single = 57.29578 ' (Beta) 180/Pi  ' Radian 2 Degree
    Public Const Hashem As Integer = 26214400
    Public Const P_N As Integer = &H8000
    ''' <summary>
    ''' Every value ORed with P_N here already has bit &amp;H8000 set, so the Or leaves the number
    ''' unchanged: &amp;H9000 Or &amp;H8000 is still &amp;H9000.
    ''' </summary>
    Public Const P_XYZVelocity As Integer = &H9000 Or P_N
    Public Const P_XVelocity As Integer = &H9400 Or P_N
    Public Const P_YVelocity As Integer = &H9800 Or P_N
    Public Const P_ZVelocity As Integer = &H9C00 Or P_N
    Public Const P_ZDetectorPin As Integer = &HA000 Or P_N

    ' Input Ports
    Public Const P_XHomePin As Integer = &HA400 Or P_N
    Public Const P_YHomePin As Integer = &HA800 Or P_N
    Public Const P_ZHomePin As Integer = &HAC00 Or P_N

    ' Observer 

    Public Const P_JogXYZDirection As Integer = &HB000 Or P_N

    Public Const P_JogX As Integer = &HB400 Or P_N
    Public Const P_JogY As Integer = &HB800 Or P_N
    Public Const P_JogZ As Integer = &HBC00 Or P_N

    Public Const P_PulseRate As Integer = &HD000 Or P_N

    Public Const P_XYAcceleration As Integer = &HD400 Or P_N

    ' OutPorts

    Public Const P_OutPort1 As Integer = &HE000 Or P_N

    Public Const P_OutPort2 As Integer = &HE200 Or P_N
    Public Const P_OutPort3 As Integer = &HE400 Or P_N
    ' D/As

    Public Const P_DA As Integer = &HE800 Or P_N

    Public Const P_ServoOn As Integer = &HEE00 Or P_N

    ' Commands

    Public Const P_StopXYZ As Integer = &HF000 Or P_N
    Public Const P_StopX As Integer = &HF001 Or P_N
    Public Const P_StopY As Integer = &HF002 Or P_N
    Public Const P_StopZ As Integer = &HF003 Or P_N
    Public Const P_StopZI As Integer = &HF006 Or P_N

    Public Const P_ClearWDT As Integer = &HF00A Or P_N

    Public Const P_Filter As Integer = &HF00B Or P_N

    Public Const P_HomeX As Integer = &HF014 Or P_N
    Public Const P_HomeY As Integer = &HF015 Or P_N
    Public Const P_HomeZ As Integer = &HF016 Or P_N

    Public Const P_EEPROM As Integer = &HF01E Or P_N
    Public Const P_EEPROM2 As Integer = &HF01F Or P_N

    Public Const P_EncoderZEnabled As Integer = &HF023 Or P_N
    Public Const P_EncoderZDisabled As Integer = &HF024 Or P_N

    Public Const P_ZDetectorEnabled As Integer = &HF025 Or P_N
    Public Const P_ZDetectorDisabled As Integer = &HF026 Or P_N

    Public Const P_ResetAxes As Integer = &HF028 Or P_N

    ''' <summary>
    ''' The queue codes lack P_N and are all below &amp;H8000, so that bit tells them apart from the
    ''' immediate codes above.
    ''' </summary>
    Public Const P_QueueVelocity As Integer = &H0
    Public Const P_QueueXStep As Integer = &H1000
    Public Const P_QueueYStep As Integer = &H2000
    Public Const P_QueueZStep As Integer = &H3000

    Public Const P_QueueOutPort1 As Integer = &H6200
    Public Const P_QueueOutPort2 As Integer = &H6000
    Public Const P_QueueOutPort3 As Integer = &H6400

    Public Const P_QueueDA1 As Integer = &H6800

    Public Const P_QueueLength As Integer = &H7000

    ''' <summary>
    ''' &amp;H800 lies below &amp;H1000, so it does not overlap the bits of P_QueueXStep,
    ''' P_QueueYStep and P_QueueZStep.
    ''' </summary>
    Public Const P_StepMinus As Integer = &H800

    '' Status Event

    Public Const SE_AD As Integer = 0

    Public Const SE_InPort As Integer = 1

    Public Const SE_Stop As Integer = 2

    Public Const SE_OutPorts As Integer = 3

    Public Const SE_Stopping As Integer = 4

    Public Const SE_XYZRunning As Integer = 5

    Public Const SE_Block As Integer = 6

    Public Const SE_Jogging As Integer = 7

    Public Const SE_Debug As Integer = 8

    Public Const SE_Homming As Integer = 9

    Public Const SE_Reset As Integer = 10

    Public Const SE_Timer As Integer = 12

    Public Const SE_Disconnected As Integer = 13

    ' 2.6

    Public Const SE_Remote As Integer = 20

    '' SE_OutPorts (Infomartion #) Flags

    Public Const SE_OutPort1 As Integer = 0

    Public Const SE_OutPort2 As Integer = 1

    Public Const SE_OutPort3 As Integer = 2

    Public Const SE_DA1 As Integer = 4

    '' Trace

    Public Const TR_MainIndex As Integer = 12

    Public Const TR_4Index As Integer = 10

    Public Const TR_8Index As Integer = 9

    ''Stopping

    Public Grph As New System.Drawing.Drawing2D.GraphicsPath

    ''
    Public XRotationValue As Driver.RotationFlags

    Public YRotationValue As Driver.RotationFlags

    Public ZRotationValue As Driver.RotationFlags

    ''' <summary>
    ''' These values match the low digit of the stop codes: 0 with P_StopXYZ &amp;HF000, 1..3 with
    ''' P_StopX..P_StopZ, and 6 with P_StopZI &amp;HF006.
    ''' </summary>
    Public Const Axis_XYZ As Integer = 0

    Public Const Axis_X As Integer = 1

    Public Const Axis_Y As Integer = 2

    Public Const Axis_Z As Integer = 3

    Public Const Axis_ZI As Integer = 6

    Public Const Micro_X As Integer = 1

    Public Const Micro_X2 As Integer = 2

    Public Const Micro_Y As Integer = 4

    Public Const Micro_Z As Integer = 8

    ''' <summary>
    ''' Micro_X to Micro_Z are single bits 1, 2, 4 and 8. The value 63 sets bits 0..5, covering all
    ''' of them. Micro_Emergency, bit 10, lies outside Micro_All.
    ''' </summary>
    Public Const Micro_All As Integer = 63
    Public Const Micro_Emergency As Integer = 1024

    ''' <summary>
    ''' EventPlatForm sets this to True on FormClosing.
    ''' </summary>
    Public ThreadStopped As Boolean

    ''
    Public MaxPulseRate As Integer = 100000
    Public MinPulseRate As Integer = 1000
    ''
    Public XYZLimitingVelocityI As Integer = &H3FF

    Public XYZRapidVelocityI As Integer = &H400

    Public XYZMaxLimitingVelocityValue As Integer = 100

End Module
