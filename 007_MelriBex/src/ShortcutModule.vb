''' <summary>
''' Keeps one shared table of named machine functions, input signals and outputs, each with an
''' optional keyboard shortcut. It also keeps tables that map remote codes, input pins and output
''' pins to those names. InitializeHotkey fills every table with defaults. LoadHotkeySetting then
''' overlays values read from Setting, and the Save methods write them back, so initialization must
''' come first or the loops see a count of zero and unset slots. Lookups scan from index 1 up to the
''' live count; slot 0 holds a "None" placeholder, and a miss returns "" or 0.
''' </summary>
Module ShortcutModule
    ''' <summary>
    ''' The input-port loops run up to this value, so it must not exceed InPortArray's upper bound
    ''' of 16.
    ''' </summary>
    Public MaxInPort As Integer = 16
    Public MaxOutPort As Integer = 8
    Public OutPortCount As Integer
    Public HotkeyCount As Integer
    Public SharedKey As System.Windows.Forms.Keys
    Public SharedKeyIndex As Integer
    ''' <summary>
    ''' Index 0 is the "None" placeholder and entries start at 1; the 87 defaults fit within the
    ''' upper bound of 100.
    ''' </summary>
    Public Hotkey(100) As HotkeyStructure
    Public OutPortAction(50) As OutStructure
    ''' <summary>
    ''' Indexed by remote code and holding a hotkey name or "None"; 64 slots, 0 to 63, which covers
    ''' the highest default code of 47.
    ''' </summary>
    Public RemoteKey(63) As String
    ''' <summary>
    ''' The four remote slots that get saved and loaded, paired position by position with
    ''' RemoteFText. For example, slot 9 is stored under the key "RF12". None of the default
    ''' AddHotkey calls use these codes, so they stay "None" until loaded.
    ''' </summary>
    Public RemoteF() As Integer = {1, 9, 17, 24}
    Public RemoteFText() As String = {"F11", "F12", "F13", "F14"}
    Public InPortArray(16) As String
    ''' <summary>
    ''' The size is fixed from MaxOutPort's value of 8 when the module initializes, giving slots 0
    ''' to 8; a later change to MaxOutPort does not resize it.
    ''' </summary>
    Public OutPortArray(MaxOutPort) As String
    Public Structure OutStructure
        Dim Text As String
        Dim Name As String
    End Structure
    Public Structure HotkeyStructure
        Dim Text As String
        Dim KeyData As System.Windows.Forms.Keys
        Dim Name As String
        Dim Type As HotkeyType
    End Structure
    Public Enum HotkeyType
        F
        I
        O
    End Enum
    ''' <summary>
    ''' Counts are reset first, so a repeat call rebuilds the tables from index 1 instead of
    ''' appending past the earlier entries.
    ''' </summary>
    Public Sub InitializeHotkey()
        HotkeyCount = 0
        OutPortCount = 0
        ' The mapping tables must be cleared before the AddHotkey calls below, because those calls
        ' write default names into them; clearing afterwards would wipe the defaults.
        For Index As Integer = 0 To RemoteKey.GetUpperBound(0)
            RemoteKey(Index) = "None"
        Next
        For Index As Integer = 0 To MaxInPort
            InPortArray(Index) = "None"
        Next
        For Index As Integer = 0 To MaxOutPort
            OutPortArray(Index) = "None"
        Next
        Hotkey(0).Name = "None" : Hotkey(0).Text = ""
        OutPortAction(0).Name = "None" : OutPortAction(0).Text = ""
        'Instant Control
        AddHotkey("_X+", "Jog X+", Keys.Right Or Keys.Control, 21, 0, HotkeyType.F)
        AddHotkey("_X-", "Jog X-", Keys.Left Or Keys.Control, 5, 0, HotkeyType.F)
        AddHotkey("_Y+", "Jog Y+", Keys.Up Or Keys.Control, 12, 0, HotkeyType.F)
        AddHotkey("_Y-", "Jog Y-", Keys.Down Or Keys.Control, 14, 0, HotkeyType.F)
        AddHotkey("_Z+", "Jog Z+", Keys.PageUp Or Keys.Control, 30, 0, HotkeyType.F)
        AddHotkey("_Z-", "Jog Z-", Keys.PageDown Or Keys.Control, 47, 0, HotkeyType.F)
        ' Keys.None with a remote code makes the function reachable only by remote until a key is
        ' assigned.
        AddHotkey("_X-Y+", "Jog X-Y+", Keys.None, 4, 0, HotkeyType.F)
        AddHotkey("_X-Y-", "Jog X-Y-", Keys.None, 6, 0, HotkeyType.F)
        AddHotkey("_X+Y+", "Jog X+Y+", Keys.None, 20, 0, HotkeyType.F)
        AddHotkey("_X+Y-", "Jog X+Y-", Keys.None, 22, 0, HotkeyType.F)
        AddHotkey("_Pause", "Pause", Keys.Space Or Keys.Control, 13, 0, HotkeyType.F)
        AddHotkey("_Forward", "Feed Forward", Keys.OemPeriod Or Keys.Control, 28, 0, HotkeyType.F)
        AddHotkey("_Backward", "Feed Backward", Keys.Oemcomma Or Keys.Control, 16, 0, HotkeyType.F)
        AddHotkey("_Reset", "Reset", Keys.Back Or Keys.Control, 8, 0, HotkeyType.F)
        AddHotkey("_XReference", "Reference X", Keys.X Or Keys.Control, RemoteCode:=-1, InPort:=0, Type:=HotkeyType.F)
        AddHotkey("_YReference", "Reference Y", Keys.Y Or Keys.Control, RemoteCode:=-1, InPort:=0, Type:=HotkeyType.F)
        AddHotkey("_ZReference", "Reference Z", Keys.Z Or Keys.Control, RemoteCode:=-1, InPort:=0, Type:=HotkeyType.F)
        AddHotkey("_GoHome", "Go Home", Keys.Home Or Keys.Control, 10, 0, HotkeyType.F)
        AddHotkey("_GotoReference", "Go Reference", Keys.End Or Keys.Control, 18, 0, HotkeyType.F)
        AddHotkey("_Home", "Home", Keys.Delete Or Keys.Control, 2, 0, HotkeyType.F)
        AddHotkey("_Panel_L", "Spindle/Cut", Keys.Enter Or Keys.Control, 7, 0, HotkeyType.F)
        AddHotkey("_Panel_R", "ZDetector/Rapid", Keys.Insert Or Keys.Control, 15, 0, HotkeyType.F)
        AddHotkey("_IncreaseFeed", "Increase Feed", Keys.D2 Or Keys.Control, 27, 0, HotkeyType.F)
        AddHotkey("_DecreaseFeed", "Decrease Feed", Keys.D1 Or Keys.Control, 23, 0, HotkeyType.F)
        AddHotkey("_JogType", "Jog Type", Keys.OemBackslash Or Keys.Control, RemoteCode:=-1, InPort:=0, Type:=HotkeyType.F)
        AddHotkey("_JogTypeC", "Jog Type Continuous", Keys.None, 3, 0, HotkeyType.F)
        AddHotkey("_JogTypeI", "Jog Type Incremental", Keys.None, 11, 0, HotkeyType.F)
        AddHotkey("_IncreaseJog", "Increase Jog", Keys.Oemplus Or Keys.Control, 26, 0, HotkeyType.F)
        AddHotkey("_DecreaseJog", "Decrease Jog", Keys.OemMinus Or Keys.Control, 19, 0, HotkeyType.F)
        AddHotkey("_G54", "G54", Keys.G Or Keys.Control, 25, 0, HotkeyType.F)
        AddHotkey("_G55", "G55", Keys.None, -1, 0, HotkeyType.F)
        AddHotkey("_G56", "G56", Keys.None, -1, 0, HotkeyType.F)
        AddHotkey("_G57", "G57", Keys.None, -1, 0, HotkeyType.F)
        AddHotkey("_G58", "G58", Keys.None, -1, 0, HotkeyType.F)
        AddHotkey("_G59", "G59", Keys.None, -1, 0, HotkeyType.F)
        'Input
        AddHotkey("_LimitX-", "Limit X-", Keys.None, -1, 1, HotkeyType.I)
        AddHotkey("_LimitY-", "Limit Y-", Keys.None, -1, 2, HotkeyType.I)
        AddHotkey("_LimitZ-", "Limit Z-", Keys.None, -1, 3, HotkeyType.I)
        AddHotkey("_LimitX+", "Limit X+", Keys.None, -1, 4, HotkeyType.I)
        AddHotkey("_LimitY+", "Limit Y+", Keys.None, -1, 5, HotkeyType.I)
        AddHotkey("_LimitZ+", "Limit Z+", Keys.None, -1, 6, HotkeyType.I)
        AddHotkey("_Emergency", "Emergency Pin", Keys.None, -1, 8, HotkeyType.I)
        AddHotkey("_EmergencyF", "Emergency Function", Keys.None, RemoteCode:=-1, InPort:=0, Type:=HotkeyType.F)
        AddHotkey("_HomeX", "Home X", Keys.None, -1, 9, HotkeyType.I)
        AddHotkey("_HomeY", "Home Y", Keys.None, -1, 10, HotkeyType.I)
        AddHotkey("_HomeZ", "Home Z", Keys.None, -1, 11, HotkeyType.I)
        AddHotkey("_ZDetectorS", "Z Detector Sensor", Keys.None, RemoteCode:=-1, InPort:=0, Type:=HotkeyType.I)
        AddHotkey("_ZDetectorC", "Z Detector Switch", Keys.None, RemoteCode:=-1, InPort:=0, Type:=HotkeyType.F)
        'Logic
        AddHotkey("_HoldOff", "Hold Off", Keys.H Or Keys.Control, RemoteCode:=-1, InPort:=0, Type:=HotkeyType.F)
        ' The remaining arguments default to no remote code, no pin and type F.
        AddHotkey("_Help", "Help", Keys.F1)
        AddHotkey("_File", "File", Keys.F2)
        AddHotkey("_Edit", "Edit", Keys.F3)
        AddHotkey("_View", "View", Keys.F4)
        AddHotkey("_Zoom", "Zoom", Keys.F5)
        AddHotkey("_Report", "Report", Keys.F6)
        AddHotkey("_Setting", "Setting ", Keys.F7)
        AddHotkey("_Minimize", "Minimize", Keys.F9)
        AddHotkey("_Exit", "Exit", Keys.F10)
        'Output
        AddHotkey("_Out1", "O1", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out2", "O2", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out3", "O3", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out4", "O4", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out5", "O5", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out6", "O6", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out7", "O7", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out8", "O8", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out1T", "O1 Toggle", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out2T", "O2 Toggle", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out3T", "O3 Toggle", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out4T", "O4 Toggle", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out5T", "O5 Toggle", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out6T", "O6 Toggle", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out7T", "O7 Toggle", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_Out8T", "O8 Toggle", Keys.None, -1, 0, HotkeyType.O)
        AddHotkey("_SetPoint", "Set Point", Keys.None, RemoteCode:=-1, InPort:=0, Type:=HotkeyType.F)
        AddHotkey("_ClearPoint", "Clear Point", Keys.None, RemoteCode:=-1, InPort:=0, Type:=HotkeyType.F)
        AddHotkey("_SheetAlign", "Sheet Align", Keys.None, RemoteCode:=-1, InPort:=0, Type:=HotkeyType.F)
        AddHotkey("_ToolFB1", "Tool Feedback 1", Keys.None, -1, 0, HotkeyType.I)
        AddHotkey("_ToolFB2", "Tool Feedback 2", Keys.None, -1, 0, HotkeyType.I)
        AddHotkey("_ToolFB3", "Tool Feedback 3", Keys.None, -1, 0, HotkeyType.I)
        AddHotkey("_ToolFB4", "Tool Feedback 4", Keys.None, -1, 0, HotkeyType.I)
        AddHotkey("_ToolJSOn", "Tool Jack Sensor On", Keys.None, -1, 0, HotkeyType.I)
        AddHotkey("_ToolJSOff", "Tool Jack Sensor Off", Keys.None, -1, 0, HotkeyType.I)
        AddHotkey("_ToolRS", "Tool Rotation Sensor", Keys.None, -1, 0, HotkeyType.I)
        AddHotkey("_Rotary", "Active Rotary", Keys.None, RemoteCode:=-1, InPort:=0, Type:=HotkeyType.F)
        AddHotkey("_RotaryT", "Active Rotary Toggle", Keys.None, RemoteCode:=-1, InPort:=0, Type:=HotkeyType.F)
        AddHotkey("_ToolClamp", "ToolClamp", Keys.None, RemoteCode:=-1, InPort:=0, Type:=HotkeyType.F)
        ' The third argument is a default output pin. Pins 1 to 8 each receive exactly one default
        ' name below; entries without a pin are only listed in OutPortAction.
        AddOutPort("|CW/Post", "Spindle CW/Cut", 1)
        AddOutPort("|CCW/Pre", "Spindle CCW/PreCut", 2)
        AddOutPort("|1&2", "Spindle/PreCut+Cut", 3)
        AddOutPort("|SpindlePower", "Spindle Power")
        AddOutPort("|SpindleCooler", "Spindle Cooler")
        AddOutPort("|SpindleCover", "Spindle Cover")
        AddOutPort("|ZUp", "Z Up", 6)
        AddOutPort("|ZDown", "Z Down", 7)
        AddOutPort("|Emergency", "Emergency Alarm")
        AddOutPort("|AxisAlarm", "Axis Alarm")
        AddOutPort("|Limit", "Limit Switch Alarm")
        AddOutPort("|AllAlarm", "All Alarms", 4)
        AddOutPort("|Ready", "Ready", 8)
        AddOutPort("|HoldOff", "Hold Off")
        AddOutPort("|Running", "Running", 5)
        AddOutPort("|Pause", "Pause")
        AddOutPort("|ToolClamp", "Tool Clamp")
        AddOutPort("|ToolCleaner", "Tool Cleaner")
        AddOutPort("|ToolJack", "Tool Jack")
        AddOutPort("|ToolR+", "Tool Rotation+")
        AddOutPort("|ToolR-", "Tool Rotation-")
        AddOutPort("|Spark", "Spark")
        AddOutPort("|InPark", "In Park")
        AddOutPort("|FloodCoolant", "Flood Coolant")
        AddOutPort("|Analog0%", "Analog 0%")
        AddOutPort("|Analog25%", "Analog 25%")
        AddOutPort("|Analog50%", "Analog 50%")
        AddOutPort("|Analog75%", "Analog 75%")
        AddOutPort("|Analog100%", "Analog 100%")
        AddOutPort("|Rotary", "Rotary Activated")
    End Sub
    ''' <summary>
    ''' Only non-empty stored values replace defaults, so a missing key keeps the value
    ''' InitializeHotkey set. A stored key value that is not numeric makes CInt throw.
    ''' </summary>
    Public Sub LoadHotkeySetting()
        For Index As Integer = 1 To HotkeyCount
            Dim ValueString As String = Setting.GetValue(Hotkey(Index).Name, "")
            ' An Integer Length used as a condition is true when nonzero, so an empty string is
            ' skipped.
            If ValueString.Length Then Hotkey(Index).KeyData = CInt(ValueString)
        Next
        For Index As Integer = 0 To 3
            Dim Key As String = Setting.GetValue("R" & RemoteFText(Index), "")
            If Key.Length Then RemoteKey(RemoteF(Index)) = Key
        Next
        ' Starts at 1, so InPortArray(0) keeps whatever InitializeHotkey wrote and is never
        ' persisted.
        For Index As Integer = 1 To MaxInPort
            Dim Key As String = Setting.GetValue("I" & CStr(Index), "")
            If Key.Length Then InPortArray(Index) = Key
        Next
        For Index As Integer = 1 To MaxOutPort
            Dim Key As String = Setting.GetValue("O" & CStr(Index), "")
            If Key.Length Then OutPortArray(Index) = Key
        Next
    End Sub
    ''' <summary>
    ''' Only the four RemoteF slots are written. After InitializeHotkey they hold "None" rather than
    ''' Nothing, so "None" is stored for unassigned slots.
    ''' </summary>
    Public Sub SaveRemoteSetting()
        For Index As Integer = 0 To 3
            If RemoteKey(RemoteF(Index)) IsNot Nothing Then Setting.SetValue("R" & RemoteFText(Index), RemoteKey(RemoteF(Index)))
        Next
    End Sub
    Public Sub SaveInPortSetting()
        For Index As Integer = 1 To MaxInPort
            Setting.SetValue("I" & CStr(Index), InPortArray(Index))
        Next
    End Sub
    Public Sub SaveOutPortSetting()
        For Index As Integer = 1 To MaxOutPort
            Setting.SetValue("O" & CStr(Index), OutPortArray(Index))
        Next
    End Sub
    ''' <summary>
    ''' Each key is stored as its numeric value under the hotkey's name, which is the form
    ''' LoadHotkeySetting reads back with CInt.
    ''' </summary>
    Public Sub SaveHotkeySetting()
        For Index As Integer = 1 To HotkeyCount
            Setting.SetValue(Hotkey(Index).Name, Val(Hotkey(Index).KeyData))
        Next
        Setting.SetValue("HotkeyEnabled", Status.HotkeyEnabled)
    End Sub
    ''' <summary>
    ''' Each call appends at HotkeyCount + 1, so the order of calls fixes every entry's index; for
    ''' example, "_Out1" is entry 59. Callers must keep the total within Hotkey's upper bound of
    ''' 100.
    ''' </summary>
    Private Sub AddHotkey(ByVal Name As String, ByVal Text As String, Optional ByVal KeyData As System.Windows.Forms.Keys = Keys.None, Optional ByVal RemoteCode As Integer = -1, Optional InPort As Integer = 0, Optional Type As HotkeyType = HotkeyType.F)
        HotkeyCount += 1
        Hotkey(HotkeyCount).Name = Name
        Hotkey(HotkeyCount).Text = Text
        Hotkey(HotkeyCount).Type = Type
        Hotkey(HotkeyCount).KeyData = KeyData
        ' A negative remote code means none. A non-negative one overwrites that RemoteKey slot, so
        ' a later call with the same code wins.
        If RemoteCode >= 0 Then RemoteKey(RemoteCode) = Name
        ' A nonzero integer counts as true, so pin 0 means no input pin.
        If InPort Then InPortArray(InPort) = Name
    End Sub
    Private Sub AddOutPort(ByVal Name As String, ByVal Text As String, Optional ByVal PinNumber As Integer = 0)
        OutPortCount += 1
        OutPortAction(OutPortCount).Name = Name
        OutPortAction(OutPortCount).Text = Text
        ' Pins outside 1 to MaxOutPort are ignored, so 0 means the action is only listed, not
        ' assigned.
        If PinNumber > 0 And PinNumber <= MaxOutPort Then OutPortArray(PinNumber) = Name
    End Sub
    ''' <summary>
    ''' Returns the first entry whose key plus modifiers equal KeyData exactly. Passing Keys.None
    ''' returns "_X-Y+", the first entry without a key.
    ''' </summary>
    Public Function GetHotkeyName(ByVal KeyData As System.Windows.Forms.Keys) As String
        For Index As Integer = 1 To HotkeyCount
            If Hotkey(Index).KeyData = KeyData Then Return Hotkey(Index).Name
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Appends the type as a tag; for example, "_G54" gives "G54 [F]" and "_LimitX-" gives "Limit
    ''' X- [I]". Returns "" when no name matches.
    ''' </summary>
    Public Function GetHotkeyText(ByVal Name As String) As String
        For Index As Integer = 1 To HotkeyCount
            If Hotkey(Index).Name = Name Then
                Select Case Hotkey(Index).Type
                    Case HotkeyType.F
                        Return Hotkey(Index).Text & " [F]"
                    Case HotkeyType.I
                        Return Hotkey(Index).Text & " [I]"
                    Case HotkeyType.O
                        Return Hotkey(Index).Text & " [O]"
                End Select
            End If
        Next
        Return ""
    End Function
    Public Function GetOutPortText(ByVal Name As String) As String
        For Index As Integer = 1 To OutPortCount
            If OutPortAction(Index).Name = Name Then Return OutPortAction(Index).Text
        Next
        Return ""
    End Function
    ''' <summary>
    ''' A miss returns 0, which is the slot holding the "None" placeholder.
    ''' </summary>
    Public Function GetOutPortIndex(ByVal Name As String) As Integer
        For Index As Integer = 1 To OutPortCount
            If OutPortAction(Index).Name = Name Then Return Index
        Next
        Return 0
    End Function
    ''' <summary>
    ''' KeyName is used as a Like pattern, so characters such as *, ? and # act as wildcards. For
    ''' example, "_Out#" returns 59, the index of "_Out1". The first match wins, and a miss returns
    ''' the placeholder index 0.
    ''' </summary>
    Public Function GetHotkeyIndex(ByVal KeyName As String) As Integer
        For Index As Integer = 1 To HotkeyCount
            If Hotkey(Index).Name Like KeyName Then Return Index
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Same pattern matching as GetHotkeyIndex, but on the display text instead of the name.
    ''' </summary>
    Public Function GetHotkeyIndexFT(ByVal Text As String) As Integer
        For Index As Integer = 1 To HotkeyCount
            If Hotkey(Index).Text Like Text Then Return Index
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Builds a bit mask from the letters present, with A as 1, B as 2 and C as 4. For example,
    ''' "AC" gives 5 and "BCA" gives 7. The search is case-sensitive, so lowercase letters add
    ''' nothing.
    ''' </summary>
    Public Function GetRemoteGroup(ByVal Group As String) As Integer
        Dim OutGroup As Integer = 0
        If Group.IndexOf("A") >= 0 Then OutGroup = OutGroup Or 1
        If Group.IndexOf("B") >= 0 Then OutGroup = OutGroup Or 2
        If Group.IndexOf("C") >= 0 Then OutGroup = OutGroup Or 4
        Return OutGroup
    End Function
End Module
