' Shared state and helpers for a CNC router/cutter control program, with settings kept under a
' current-user registry key and the machine state kept in one module-wide OperationStatus value.
' CheckControlsEnabled turns that status into a short key of flag characters. It then walks every
' control on a form and disables each one whose Tag shares a character with the key. CheckACode
' compares four entered numbers with rectangles that Hashem derives from the device serial and the
' software number, and sets the registration flags that feed back into the key. The module also
' loads a quick-help dictionary from XML and offers hit-testing, range, clamping and text-parsing
' helpers.
Imports System.Math
Imports ElveTro
Imports System.Drawing
Imports MelriBex.MessageForm
Imports Microsoft.Win32
Imports RadGlobal
Imports System.IO
Imports Rednik
Imports System.Xml
Imports System.Windows.Forms
Imports RadDXF

Module MainModule
    Public Const MaxToolNumber = 32
    ''' <summary>
    ''' CreateSubKey opens the key if it exists and creates it otherwise, so the first run builds
    ''' HKCU\Software\&lt;application title&gt; with no separate setup step.
    ''' </summary>
    Public Brineto As RegistryKey = Registry.CurrentUser.CreateSubKey("Software").CreateSubKey(My.Application.Info.Title)
    Public Setting As RegistryKey = Brineto.CreateSubKey("Setting")
    Public RecentFiles As RegistryKey = Brineto.CreateSubKey("RecentFiles")
    Public AdminPassword As Integer

    Public ConditionTime As Integer
    Public ConditionKey As Integer
    Public ConditionIndex As Integer
    ''' <summary> Version </summary>
    Public Version As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build

    ''' <summary>
    ''' Index 0 holds 0, and index n from 1 up holds 2^(n-1). Index 6 reads MaxToolNumber, which
    ''' gives 32 and keeps the doubling sequence only while that constant stays 32.
    ''' </summary>
    Public Power2() As Integer = {0, 1, 2, 4, 8, 16, MaxToolNumber, 64, 128, 256, 512, 1024, 2048, 4096, 8192, 16384, 32768, 65536, 131072, 262144, 524288, 1048576, 2097152, 4194304, 8388608, 16777216, 33554432, 67108864, 134217728, 268435456, 536870912, 1073741824}

    Public CalibValue As Single
    Public CalibTag As Integer

    Public TransformMatrix As RadMatrix

    Public Enum CNCTypeFlag
        Router = 0
        Cutter = 1
    End Enum

    Public Enum Options
        Normal = 0
        ToolChanger = 1
        SheetAlign = 2
        Reset = 4
    End Enum

    Public Structure OperationStatus
        Public RPC As Driver
        ''' <summary>Product is registered</summary>
        Public Registered As Boolean
        Public ToolChangerActive As Boolean
        Public SheetAlignActive As Boolean
        Public SheetAlignDone As Boolean

        Public Jog As Boolean
        Public Enum RunOperation
            None = 0
            RunForward = 1
            RunBackward = -1
            Pause = 3
            SimulateRun = 4
        End Enum
        Public Run As RunOperation
        Public Admin As Boolean
        Public Online As Boolean
        Public Limit As Integer
        Public Enum GCodePoiter
            Empty
            Begin
            [End]
            Middle
        End Enum
        Public GCode As GCodePoiter
        Public Emerg As Boolean
        Public Home As Boolean
        Public HomeEnabled As Boolean
        Public SoftHome As Boolean
        Public HomeImaginary As Boolean
        Public Offset As Boolean
        Public Open As Boolean
        Public CNCType As CNCTypeFlag
        ''' <summary> Alarm </summary>
        Public Alarm As ElveTro.Driver.AxesFlags
        Public HotkeyEnabled As Boolean
        Public RouterToolChanger As Boolean
        Public RouterRotaryToolChanger As Integer
        Public RouterMFBEnabled As Boolean
        Public RouterSpindleRotationCW As Boolean
        Public RouterSpindlePower As Boolean
        Public RouterSpindleDelay As Single
        Public RouterSpindleOffDelay As Single
        Public Enum CutterPowerStatus
            Off = 0
            Pre = 1
            Post = 2
        End Enum
        Public CutterPower As CutterPowerStatus
        Public CutterRapid As Boolean
        Public CutterPreValue As Single
        Public CutterPostValue As Single
        Public CutterPreEnabled As Boolean
        Public CutterPostEnabled As Boolean
        Public AfterCut As Single
        Public SimulateRun As Boolean
        Public Power As Boolean

        Public UpDown As Boolean
        Public XEnabled As Boolean
        Public YEnabled As Boolean
        Public ZEnabled As Boolean

        ''' <summary>
        ''' The values are bit flags, and the per-axis members combine both directions: X = XN 1 +
        ''' XP 8 = 9, and All = 63 sets all six bits.
        ''' </summary>
        Public Enum LimitStates0
            None = 0
            XN = 1
            YN = 2
            ZN = 4
            XP = 8
            YP = 16
            ZP = 32
            All = 63
            X = 9
            Y = 18
            Z = 36
        End Enum

        Public XLength As Single
        Public YLength As Single
        Public ZLength As Single
        Public ZTangent As Boolean
        Public XRotary As Boolean
        Public YRotary As Boolean
        Public Diameter As Single
        Public RotaryEnabled As Boolean
        Public HomeDone As Boolean
        Public HomeNecessary As Boolean
        ''' <summary> Reset Position </summary>
        Public ResetPosition As Boolean
        Public HomeIsLimit As Boolean
        Public ZDetectorEnabled As Boolean
        Public ZDetectorVelocity As Single
        Public ZDetectorDis As Single
        Public ZDetectorThickness As Single
        Public ZDetecting As Boolean
        Public ParkPositionX As Single
        Public ParkPositionY As Single
        Public ParkPositionZ As Single
        Public AtTheEndGoPark As Boolean
        Public FeedStep As Integer
        Public JogStep As Integer
        Public JogReplaceReference As Boolean
        Public JogReplaceZero As Boolean

        Public AxesAlarmEnabled As Boolean
        Public EmergencyAlarmEnabled As Boolean
        Public LimitAlarmEnabled As Boolean
        Public LimitXPPin As Integer
        Public LimitYPPin As Integer
        Public LimitZPPin As Integer
        Public LimitXNPin As Integer
        Public LimitYNPin As Integer
        Public LimitZNPin As Integer
        Public LimitPins As Integer
        Public EmergencyPin As Integer

        Public HomeXPin As Integer
        Public HomeYPin As Integer
        Public HomeZPin As Integer
        Public ZDetectorPin As Integer

        Public OutCW As Integer
        Public OutCCW As Integer
        Public OutBoth As Integer
        Public OutSpindlePower As Integer
        Public OutSpindleCooler As Integer
        Public OutSpindleCover As Integer
        Public OutReady As Integer
        Public OutZUp As Integer
        Public OutZDown As Integer
        Public OutHoldOff As Integer
        Public OutPause As Integer
        Public OutRunning As Integer
        Public OutEmergency As Integer
        Public OutMotorAlarm As Integer
        Public OutLimit As Integer
        Public OutAllAlarm As Integer
        Public OutSpark As Integer
        Public OutInPark As Integer
        Public OutToolClamp As Integer
        Public OutToolCleaner As Integer
        Public OutToolJack As Integer
        Public OutFloodCoolant As Integer

        Public OutAnalog0 As Integer
        Public OutAnalog25 As Integer
        Public OutAnalog50 As Integer
        Public OutAnalog75 As Integer
        Public OutAnalog100 As Integer


        Public InToolFB1 As Integer
        Public InToolFB2 As Integer
        Public InToolFB3 As Integer
        Public InToolFB4 As Integer
        Public InToolNot1234 As Integer
        Public InToolJackOn As Integer
        Public InToolJackOff As Integer
        Public InToolRotation As Integer
        Public OutToolRotationP As Integer
        Public OutToolRotationN As Integer
        Public InRotary As Integer
        Public InRotaryT As Integer
        Public OutRotary As Integer
        Public InToolClamp As Integer
        ''' <summary>
        ''' Create the algorithmic key for the controls enabled condition depending on status.
        ''' </summary>
        ''' <returns>Key of the current state</returns>
        Public Function Key() As String
            ' The key always starts with "?", so any control whose Tag contains "?" is disabled
            ' whatever the status. ChangeTag relies on this to force a control off.
            Dim Temp As String = "?"
            If Not Me.Online Then Temp += "~"
            If Not Me.Registered Then Temp += "R"
            ' SimulateRun adds both "F" and "B", so controls blocked by either run direction are
            ' also blocked during a simulation.
            If Me.Run = RunOperation.RunForward Or Me.SimulateRun Then Temp += "F"
            If Me.Run = RunOperation.RunBackward Or Me.SimulateRun Then Temp += "B"
            If Me.Run = RunOperation.Pause Then Temp += "P"
            If Me.Jog Then Temp += "J"
            ' Limit is an Integer, so the If is true for any nonzero value. Each pin test below is
            ' a bitwise And of Limit with that pin's mask, and it adds its letter when the two
            ' share a bit.
            If Me.Limit Then Temp += "L"
            If Me.Limit And Me.LimitXNPin Then Temp += "x"
            If Me.Limit And Me.LimitYNPin Then Temp += "y"
            If Me.Limit And Me.LimitZNPin Then Temp += "z"
            If Me.Limit And Me.LimitXPPin Then Temp += "X"
            If Me.Limit And Me.LimitYPPin Then Temp += "Y"
            If Me.Limit And Me.LimitZPPin Then Temp += "Z"

            ' Middle adds no character, so controls tagged "<", "G" or ">" are only blocked at the
            ' start, when empty, or at the end of the G-code.
            If Me.GCode = GCodePoiter.Begin Then Temp += "<"
            If Me.GCode = GCodePoiter.Empty Then Temp += "G"
            If Me.GCode = GCodePoiter.End Then Temp += ">"

            ' An offline machine adds "A" as well as "~", so admin-only controls are also off
            ' while offline. For example, an offline, unregistered, non-admin state gives a key
            ' starting "?~RA".
            If Not Me.Admin Or Not Me.Online Then Temp += "A"
            ' Alarm is read from the module-level Status, not from this instance, and any nonzero
            ' axis alarm flag counts.
            If Me.Emerg Or Not Me.Power Or MainModule.Status.Alarm Then Temp += "E"
            If Me.Home Then Temp += "H"
            If Me.SoftHome Then Temp += "h"
            If Me.Offset Then Temp += "o"
            If Me.Open Then Temp += "O"

            If Not Me.XEnabled Then Temp += "1"
            If Not Me.YEnabled Then Temp += "2"
            If Not Me.ZEnabled Then Temp += "3"
            ' "^" is added only when Z is disabled and UpDown is also off, so a machine with a Z
            ' up/down output keeps those controls enabled.
            If Not (Me.ZEnabled Or Me.UpDown) Then Temp += "^"
            If Me.UpDown Then Temp += "="

            Select Case Me.CNCType
                Case CNCTypeFlag.Router : Temp += "*"
                Case CNCTypeFlag.Cutter : Temp += "+"
            End Select

            ' "T" is added unless the router has a tool changer and the tool-changer option is
            ' activated, so both conditions are needed to enable the controls tagged "T".
            If Not (Me.RouterToolChanger And Me.ToolChangerActive) Then Temp += "T"
            If Me.RouterToolChanger AndAlso Not Me.HomeDone Then Temp += "@"
            If Me.HomeNecessary AndAlso Not Me.HomeDone Then Temp += "N"
            If Me.ZDetecting Then Temp += "V"
            If Not Me.ToolChangerActive Then Temp += "\"
            If Not Me.SheetAlignActive Then Temp += "/"

            Return Temp
        End Function
    End Structure
    Public Status As OperationStatus

    Public Structure RadMatrix
        Dim M11 As Single
        Dim M12 As Single
        Dim M21 As Single
        Dim M22 As Single
        Dim Z As Single
    End Structure


    Public Structure InterfaceColor
        Dim GroupForeColor As Pen
        Dim [ForeColor] As Pen
        Dim BackColor As Brush
        Dim MainViewForeColor As Pen
        Dim MainViewBackColor As Brush
    End Structure


#Region "Check Enabled Status"
    ''' <summary>
    ''' Control is late-bound, so any object with a Tag works. Disabling puts a single "?" in front
    ''' of the Tag. Enabling strips every "?", and it turns an emptied Tag into " ". The space is
    ''' never a key character, yet it keeps the Tag non-empty, so SetControlEnabled will set Enabled
    ''' back to True instead of skipping the control.
    ''' </summary>
    Public Sub ChangeTag(ByVal [Control] As Object, ByVal Enabled As Boolean)
        Dim [Tag] As String = [Control].[Tag]
        If [Tag] Is Nothing Then [Tag] = "" Else [Tag] = [Tag].Trim
        If Enabled Then
            If [Tag].IndexOf("?") >= 0 Then [Tag] = [Tag].Replace("?", "")
            If [Tag].Length = 0 Then [Tag] = " "
        Else
            If [Tag].IndexOf("?") < 0 Then [Tag] = "?" & [Tag]
        End If
        [Control].[Tag] = [Tag]
    End Sub

    ''' <summary>
    ''' Tag must not be Nothing, because ToString is called on it directly.
    ''' </summary>
    Public Sub RemoveTag(ByVal Control As Control, ByVal SelectedChar As Char)
        Control.Tag = Control.Tag.ToString.Replace(SelectedChar, "")
    End Sub

    Public Sub AddTag(ByVal Control As Control, ByVal SelectedChar As Char)
        ' A character is added once at most, so repeated calls leave one copy in the Tag.
        If Control.Tag.ToString.IndexOf(SelectedChar) < 0 Then Control.Tag = Control.Tag & SelectedChar
    End Sub

    ''' <summary>
    ''' Each control is set before its children, depth first. Each child is judged only by its own
    ''' Tag, not by its parent's result.
    ''' </summary>
    Public Sub SubControl(ByVal Control As System.Windows.Forms.Control)
        SetControlEnabled(Control)
        If Not Control.Controls.Count = 0 Then
            For Each C As Control In Control.Controls
                SubControl(C)
            Next
        End If
    End Sub

    ''' <summary>
    ''' This uses the StatusKey captured by the last CheckControlsEnabled call, so it gives stale
    ''' answers if the status has changed since then. An empty Tag returns True.
    ''' </summary>
    Public Function CheckEnabled(ByVal Tag)
        For I As Integer = 0 To Tag.Length - 1
            If StatusKey.Contains(Tag.Substring(I, 1)) Then Return False
        Next
        Return True
    End Function

    Public Function SetControlEnabled(ByVal Control)
        ' A control whose Tag is Nothing or empty is left untouched and still returns True. Only
        ' tagged controls are switched on or off.
        Dim [Tag] As String = Control.[Tag]
        If Not [Tag] Is Nothing AndAlso Not [Tag].Length = 0 Then
            For I As Integer = 0 To [Tag].Length - 1
                If StatusKey.Contains([Tag].Substring(I, 1)) Then
                    Control.Enabled = False
                    Return False
                End If
            Next
            Control.Enabled = True
        End If
        Return True
    End Function

    ''' <summary>
    ''' This is set by CheckControlsEnabled and read by CheckEnabled and SetControlEnabled, so the
    ''' key is built once per pass rather than once per control.
    ''' </summary>
    Private StatusKey As String
    ''' <summary> Checks all controls enabled or not </summary>
    Public Sub CheckControlsEnabled(ByVal Form As System.Windows.Forms.Form)
        Dim Key As String = MainModule.Status.Key
        StatusKey = Key
        For Each C As Control In Form.Controls
            SubControl(C)
        Next
    End Sub
#End Region


    ''' <summary>Software Version</summary>
    Public Function Software() As Single
        ' The tenths digit comes from the last digit of SS1, and the hundredths digit comes from
        ' the last digit of SS2's numeric value. For example, last digits 3 and 5 give 0.35.
        Return (SS1 Mod 10) / 10 + (Val(SS2) Mod 10) / 100
    End Function

    ''' <summary>Register Tag Generator</summary>
    Private Function Hashem(ByVal R As Double, ByVal Options As Options) As Rectangle
        ' Each option shifts the seed by a different constant (+π, −e, +1/7), so the same serial
        ' yields a different rectangle per option.
        If Options And MainModule.Options.ToolChanger Then R += PI
        If Options And MainModule.Options.SheetAlign Then R -= E
        If Options And MainModule.Options.Reset Then R += 1 / 7
        ' The seed is multiplied by e before each of the four cosines. Each cosine is scaled by
        ' 4499 and later offset by 5500, so every coordinate falls in 1001..9999.
        R *= E
        Dim X1 As Integer = CInt(Cos(R) * 4499)
        R *= E
        Dim Y1 As Integer = CInt(Cos(R) * 4499)
        R *= E
        Dim X2 As Integer = CInt(Cos(R) * 4499)
        R *= E
        Dim Y2 As Integer = CInt(Cos(R) * 4499)
        ' This uses the Rectangle(x, y, width, height) constructor, so X2 and Y2 become the width
        ' and height. Equality with an entered code compares all four numbers.
        Dim ReturnRect As New Rectangle(X1 + 5500, Y1 + 5500, X2 + 5500, Y2 + 5500)
        Return ReturnRect
    End Function

    Public Sub SaveSetting(ByVal FileName As String)
        Dim File As New IO.StreamWriter(FileName)
        Dim Arr() As String = Setting.GetValueNames
        ' Each value is written as name=value through string concatenation. LoadSetting reads this
        ' format back, splitting at the first "=".
        For I As Integer = 0 To Setting.ValueCount - 1
            File.WriteLine(Arr(I) + "=" & Setting.GetValue(Arr(I)))
        Next
        File.Close()
    End Sub
    Public Sub LoadSetting(ByVal FileName As String)
        Dim File As New StreamReader(FileName)
        Try
            While Not File.EndOfStream
                Dim Line As String = File.ReadLine
                ' The text before the first "=" is the name and the rest of the line is the value. A
                ' line without "=" throws, and every value is stored back as a string.
                Dim Arr() As String = Line.Split(New Char() {"="c}, 2)
                Setting.SetValue(Arr(0), Arr(1))
            End While
        Finally
            File.Close()
        End Try
    End Sub

    Public Sub RefreshSetting()
        MainForm.RefreshSystemSetting(False)
        MainForm.RefreshGeneralSetting()
        ' When MainForm can't take focus, each settings form that can is reloaded from the
        ' settings and focused. If both can, the general settings form receives focus last.
        If MainForm.CanFocus Then
            MainForm.Focus()
        Else
            If SystemSettingForm.CanFocus Then SystemSettingForm.SetSetting() : SystemSettingForm.Focus()
            If GeneralSettingForm.CanFocus Then GeneralSettingForm.SetSetting() : GeneralSettingForm.Focus()
        End If
    End Sub

    Public Sub PublicLoadFile(ByVal FileName As String)
        ' The splash screen is hidden only after the file has loaded, and it is closed last, once
        ' focus has moved to the main form's menu.
        MainForm.Show()
        MainForm.LoadFile(FileName)
        My.Application.SplashScreen.Hide()
        MainForm.Activate()
        MainForm.Focus()
        MainForm.mnuFile.Focus()

        My.Application.SplashScreen.Close()
    End Sub

    Structure DicType
        Dim Name As String
        Dim Title As String
        Dim Description As String
    End Structure

    ''' <summary>
    ''' The array has fixed slots 0..1000. DicCount becomes the last filled index after
    ''' ReadHelpFile.
    ''' </summary>
    Dim Dic(1000) As DicType
    Dim DicCount As Integer
    Public Sub ReadHelpFile()
        Dim D As String = My.Application.Info.DirectoryPath & "\QuickHelp.xml"
        If Not My.Computer.FileSystem.FileExists(D) Then MsgBox("""Quick Help"" file dose not exist.", MsgBoxStyle.Critical, My.Application.Info.Title) : Exit Sub
        Try
            Dim C, S As String
            C = ""
            Using Reader As New XmlTextReader(New StreamReader(D))
                Reader.XmlResolver = Nothing
                While Reader.Read()
                    Select Case Reader.NodeType
                        Case XmlNodeType.Element
                            Dim Tag As String = Reader.Name
                        Case XmlNodeType.Text
                            ' C holds the most recent text node, so a name, title or description
                            ' element with no text takes the previous element's text.
                            C = Reader.Value
                        Case XmlNodeType.EndElement
                            S = Reader.Name
                            ' Child values are stored in slot DicCount, and the closing "object"
                            ' then moves on to the next slot. After n objects DicCount is n, and
                            ' the decrement after the loop leaves n−1, the last filled index.
                            If S = "object" Then
                                DicCount += 1
                            ElseIf S = "name" Then
                                Dic(DicCount).Name = C
                            ElseIf S = "title" Then
                                Dic(DicCount).Title = C
                            ElseIf S = "description" Then
                                Dic(DicCount).Description = C
                            End If
                    End Select
                End While
            End Using
            DicCount -= 1

        Catch ex As Exception
            ' Any read or parse error shows one message. Entries filled before the error stay in
            ' Dic, and DicCount is not decremented on this path.
            MsgBox("""Quick Help"" file error.   ", MsgBoxStyle.Critical, My.Application.Info.Title)
        End Try
    End Sub

    Public Function GetHelp(ByVal Name As String) As DicType
        ' The lookup is a linear, case-sensitive search over 0..DicCount. When nothing matches,
        ' Nothing becomes an empty DicType whose fields are Nothing.
        For I As Integer = 0 To DicCount
            If Name = Dic(I).Name Then Return Dic(I)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' P is in screen coordinates, because PointToClient converts it for each control. The bounds
    ''' test is strict, so a point on a control's top or left edge, or beyond width−1 or height−1,
    ''' misses it. The first hit in collection order wins. A container is returned when none of its
    ''' children contain the point.
    ''' </summary>
    Public Function WhichControl(ByVal F As Form, ByVal P As Point) As Control
        For Each CC As Control In F.Controls
            Dim Pp As Point = DirectCast(CC, Control).PointToClient(P)
            If Not (Pp.X > 0 AndAlso Pp.Y > 0 AndAlso Pp.X < DirectCast(CC, Control).Width AndAlso Pp.Y < DirectCast(CC, Control).Height) Then Continue For
            ' Children are searched, within the container's area, before the container itself, so
            ' the deepest control under the point wins.
            If DirectCast(CC, Control).HasChildren Then
                Dim C As Control = InControl(CC, P)
                If Not C Is Nothing Then Return C
            End If
            Return CC
        Next
        Return Nothing
    End Function


    Private Function InControl(ByVal C As Control, ByVal P As Point) As Control
        For Each CC As Control In C.Controls
            Dim Pp As Point = DirectCast(CC, Control).PointToClient(P)
            If Not (Pp.X > 0 AndAlso Pp.Y > 0 AndAlso Pp.X < DirectCast(CC, Control).Width AndAlso Pp.Y < DirectCast(CC, Control).Height) Then Continue For
            If DirectCast(CC, Control).HasChildren Then
                Dim Ctrl As Control = InControl(CC, P)
                If Not Ctrl Is Nothing Then Return Ctrl
            End If
            Return CC
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The bounds may be given in either order, and both ends are inclusive. For example, IsIn(7,
    ''' 10, 5) is True.
    ''' </summary>
    Public Function IsIn(ByVal Value As Single, ByVal Ltd1 As Single, ByVal Ltd2 As Single) As Boolean
        If Ltd1 > Ltd2 Then Return Value >= Ltd2 And Value <= Ltd1 Else Return Value >= Ltd1 And Value <= Ltd2
    End Function
    Public Function IsIn(ByVal Value As Integer, ByVal Ltd1 As Integer, ByVal Ltd2 As Integer) As Integer
        ' The Boolean result is converted to Integer, so True comes back as -1 and False as 0.
        If Ltd1 > Ltd2 Then Return (Value >= Ltd2 And Value <= Ltd1) Else Return (Value >= Ltd1 And Value <= Ltd2)
    End Function
    Public Function IsOut(ByVal Value As Single, ByVal Ltd1 As Single, ByVal Ltd2 As Single) As Boolean
        If Ltd1 > Ltd2 Then Return Value < Ltd2 Or Value > Ltd1 Else Return Value < Ltd1 Or Value > Ltd2
    End Function
    Public Function LimitIn(ByVal Value As Single, ByVal Ltd1 As Single, ByVal Ltd2 As Single) As Single
        ' The value is clamped into the range whatever the bound order. For example, LimitIn(12,
        ' 10, 5) gives 10.
        If Ltd1 > Ltd2 Then Return Math.Min(Math.Max(Value, Ltd2), Ltd1) Else Return Math.Min(Math.Max(Value, Ltd1), Ltd2)
    End Function

    Public Function Message(ByVal Text As String, ByVal MessageType As MessageTypeEnum) As MsgBoxResult
        Beep()
        MessageForm.Message = Text
        MessageForm.MessageType = MessageType
        ' MessageForm is used through its default instance, so Message and MessageType persist
        ' between calls. DialogResult and MsgBoxResult share numeric values, so the cast maps OK
        ' to Ok, Yes to Yes, and so on.
        Return CType(MessageForm.ShowDialog, MsgBoxResult)
    End Function

    Public Function LL(ByVal Value As String, Optional ByVal Min As Single = 0, Optional ByVal Max As Single = Single.MaxValue) As Single
        ' Val reads only the leading number, so "7.5mm" gives 7.5 and text with no number gives 0,
        ' which is then clamped to Min. For example, LL("7.5mm", 0, 5) gives 5.
        Return Math.Max(Math.Min(CSng(Val(Value)), Max), Min)
    End Function

    Public Function ILL(ByVal Value As String, Optional ByVal Min As Integer = 0, Optional ByVal Max As Integer = Integer.MaxValue) As Integer
        ' CInt rounds half to even, so "2.5" gives 2 before clamping. A value outside the Integer
        ' range throws OverflowException before the clamp is reached.
        Return Math.Max(Math.Min(CInt(Val(Value)), Max), Min)
    End Function

    Public Function GetExistImage(ByVal Directory As String, ByVal Name As String) As String
        Dim A As String = Directory + "\" + Name
        ' Extensions are tried in this order, so if both .png and .jpg exist the .png path is
        ' returned. An empty string means no image was found.
        For Each E As String In {".png", ".jpg", ".bmp", ".gif", ".tif"}
            If My.Computer.FileSystem.FileExists(A & E) Then Return (A & E)
        Next
        Return ""
    End Function

    Public Function CheckACode(ByVal C1 As String, ByVal C2 As String, ByVal C3 As String, ByVal C4 As String) As Boolean
        ' The seed is the device serial plus the two-decimal software number, so a code only
        ' matches for that controller and that software digit pair.
        Dim Section As Double = MainForm.RPC.Serial + Round(MainModule.Software, 2)
        Dim ActivationCode As Rectangle = New Rectangle(CInt(Val(C1)), CInt(Val(C2)), CInt(Val(C3)), CInt(Val(C4)))
        Status.Registered = (ActivationCode = Hashem(Section, MainModule.Options.Normal))
        Status.ToolChangerActive = (ActivationCode = Hashem(Section, MainModule.Options.ToolChanger))
        Status.SheetAlignActive = (ActivationCode = Hashem(Section, MainModule.Options.SheetAlign))
        ' A code matching the tool-changer or sheet-align rectangle also counts as registered.
        ' Only one of the three flags can come from one code unless two rectangles coincide. The
        ' Reset option is never checked here.
        Status.Registered = Status.Registered Or Status.ToolChangerActive Or Status.SheetAlignActive
        Return Status.Registered
    End Function

    Public GCodeLineNumber As Integer = 1
End Module
