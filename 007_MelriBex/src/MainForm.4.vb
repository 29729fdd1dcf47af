' Handles the driver's notice that a sub-path stopped, and loads and saves interface, hotkey,
' remote and axis-step settings. SubPathStoped picks its response from the current SubAction, and
' for a run or a tool change also from the stop flag. Most branches set RPC.ActivePath back to
' RPC.MainPath and re-check the form's controls. The automatic tool change runs as numbered steps:
' most steps drive output pins, then start RPC's timer with the step number as TimerArgument, so
' each step is delayed by the interval it sets.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports ElveTro

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private d As Integer
    Private f As Integer

    #Region "Navigator"

    ''' <summary>
    ''' Flag says why the driver stopped (Complete, Push, Autochange) and Index is the tool-change
    ''' step number. Both are read only in the branches that test them; the other SubAction cases
    ''' act the same whatever the flag.
    ''' </summary>
    Private Sub SubPathStoped(ByVal Flag As Driver.RunStoppedFlags, ByVal Index As Integer)
        Select Case SubAction
            Case SubActionFlag.Run
                Select Case Flag
                    Case Driver.RunStoppedFlags.Complete
                        ' After a sub-path completes during a run, the timer is stopped and
                        ' cleared, the main path is restored, and the run resumes in the saved
                        ' RunDirection.
                        RPC.TimerEnabled = False
                        RPC.TimerArgument = Nothing
                        RPC.ActivePath = RPC.MainPath
                        RPC.RunXYZ(RunDirection)
                    Case Driver.RunStoppedFlags.Push
                        ' On Push the run pauses rather than ends: the signal changes colour, the
                        ' status becomes Pause, and the running and pause output pins are driven
                        ' so outside hardware sees the pause.
                        AddCounter(False)
                        NavigatorSignal.Color = 2
                        NavigatorSignal.SwitchOn = True

                        Report.Add("Paused", True)
                        Status.Run = OperationStatus.RunOperation.Pause
                        CheckControlsEnabled(Me)

                        RPC.ActivePath = RPC.MainPath
                        RPC.OutPortPins(Status.OutRunning, Status.OutPause)
                End Select
            Case SubActionFlag.SoftHome
                Status.SoftHome = False
                GoHome.Image = My.Resources.AbsBW

                CheckControlsEnabled(Me)

                RPC.ActivePath = RPC.MainPath
            Case SubActionFlag.Offset
                Status.Offset = False
                GoToReference.Image = My.Resources.RelativeBW

                CheckControlsEnabled(Me)

                RPC.ActivePath = RPC.MainPath
            Case SubActionFlag.EndHome
                Running = False
                NavigatorSignal.SwitchOn = False

                Status.Run = OperationStatus.RunOperation.None
                ' Reaching the end-of-job home move marks the G-code pointer as at its end and
                ' sets progress to 100.
                Status.GCode = OperationStatus.GCodePoiter.[End]

                Report.Add("Finished", True)
                Report.Progress(100)

                CheckControlsEnabled(Me)

                RPC.ActivePath = RPC.MainPath
            Case SubActionFlag.HomeDisplacement
                ' Home state, borders, focus and a zeroed X/Y/Z position are set only on Complete.
                ' Any other stop still reports Ready, clears the Home flag and goes on to
                ' DoNextAction.
                If Flag = Driver.RunStoppedFlags.Complete Then
                    Status.HomeDone = True
                    SetBorder()
                    SetFocus()

                    RPC.X = 0
                    RPC.Y = 0
                    RPC.Z = 0
                    SetPosition()
                End If
                Report.Add("Ready", True)
                Status.Home = False
                SetHome.Image = My.Resources.Absolute
                SetHome.Refresh()
                RPC.ActivePath = RPC.MainPath

                CheckControlsEnabled(Me)

                MainPathViewer.Cache()

                DoNextAction(True)
            Case SubActionFlag.SenseTool
                RPC.ActivePath = RPC.MainPath
                ' Tool sensing jogs Z in the negative direction at the detector velocity with the
                ' Z detector switched on.
                RPC.ZDetectorEnabled = True
                RPC.ZJogVelocity = Status.ZDetectorVelocity
                RPC.JogZ(-1, 0)
            Case SubActionFlag.OffsetM30
                RPC.ActivePath = RPC.MainPath
                NavigatorReset_Click(Nothing, Nothing)
            Case SubActionFlag.None
                RPC.TimerEnabled = False
                SubAction = SubActionFlag.None
                RPC.ActivePath = RPC.MainPath

                Report.Add("Ready", True)
                Status.SimulateRun = False

                CheckControlsEnabled(Me)
            Case SubActionFlag.ChangeTool
                Select Case Flag
                    Case Driver.RunStoppedFlags.Push
                        RPC.TimerEnabled = False
                        ' On Push during a tool change, the active path becomes the main path,
                        ' which is the reverse of the assignment the other branches make.
                        RPC.MainPath = RPC.ActivePath
                        Status.SimulateRun = False

                        Status.Run = OperationStatus.RunOperation.Pause
                        SubAction = SubActionFlag.None
                        CheckControlsEnabled(Me)
                    Case Driver.RunStoppedFlags.Autochange
                        Select Case Index
                            Case 1
                                ' Records whether the spindle was already off before it is
                                ' switched off, so step 6 can skip the spindle-off delay.
                                SpindleWasOff = Not Status.RouterSpindlePower
                                SetRouterPower(False)

                                RPC.RunXYZ(Driver.RunDirectionFlags.Spindle)
                            Case 6
                                ' Both conditions are evaluated because VB's Or does not
                                ' short-circuit. Either one gives a 10 ms wait, otherwise the
                                ' configured spindle-off delay is used.
                                If Status.RouterMFBEnabled Or SpindleWasOff Then RPC.TimerInterval = 10 Else RPC.TimerInterval = Status.RouterSpindleOffDelay
                                RPC.TimerArgument = Index
                                RPC.TimerEnabled = True
                            Case 3
                                RPC.OutPortPins(0, Status.OutToolClamp)
                                RPC.TimerInterval = 100
                                RPC.TimerArgument = Index
                                RPC.TimerEnabled = True
                            Case 2
                                ' Steps 3 and 2 use opposite pin arguments for the clamp: step 3
                                ' passes OutToolClamp as the second argument, while step 2 passes
                                ' clamp plus cleaner as the first. Each waits 100 ms.
                                RPC.OutPortPins(Status.OutToolCleaner Or Status.OutToolClamp, 0)
                                RPC.TimerInterval = 100
                                RPC.TimerArgument = Index
                                RPC.TimerEnabled = True
                            Case 4
                                SetRouterPower(True)
                                ' After power is switched back on, the wait lasts the configured
                                ' spindle delay before the next step.
                                RPC.TimerInterval = Status.RouterSpindleDelay
                                RPC.TimerArgument = Index
                                RPC.TimerEnabled = True
                            Case 7
                                RPC.TimerInterval = 100
                                RPC.TimerArgument = Index
                                RPC.TimerEnabled = True
                                RPC.OutPortPins(0, Status.OutToolClamp Or Status.OutToolCleaner)
                            Case 8
                                RPC.TimerEnabled = False

                                Report.Add("Tool Changing Finished", True)
                                ' The new tool becomes current before the head moves, so later
                                ' deltas are counted from it.
                                ToolChanger.CurrentTool = ToolChanger.NewTool

                                If Status.Run = OperationStatus.RunOperation.RunForward Or Status.Run = OperationStatus.RunOperation.RunBackward Then
                                    ' In a run, the tool goes back to where the run stopped and
                                    ' the run goes on (SubActionFlag.Run).
                                    SubAction = SubActionFlag.Run
                                    ' The return target is absolute: the G reference plus the path
                                    ' offset on each axis.
                                    JumpXYZ(GReferenceX + PathX, GReferenceY + PathY, GReferenceZ + PathZ)
                                Else
                                    SubAction = SubActionFlag.None

                                    ' Outside a run the head goes back to the last X/Y with Z at
                                    ' 0.
                                    JumpXYZ(LastX, LastY, 0)
                                End If
                            Case 9
                                RPC.TimerEnabled = False
                                RPC.OutPortPins(0, Status.OutToolCleaner)
                                RPC.RunXYZ(Driver.RunDirectionFlags.Spindle)
                            Case 10
                                RPC.TimerEnabled = False
                                RPC.OutPortPins(Status.OutToolCleaner, 0)
                                RPC.RunXYZ(Driver.RunDirectionFlags.Spindle)
                            Case 12
                                RPC.OutPortPins(0, Status.OutToolJack)
                                RPC.TimerInterval = 50
                                RPC.TimerArgument = Index
                                RPC.TimerEnabled = True
                            Case 13
                                RPC.OutPortPins(Status.OutToolJack, 0)
                                RPC.TimerInterval = 50
                                RPC.TimerArgument = Index
                                RPC.TimerEnabled = True
                            Case 11
                                ' ToolRS is true when any pin in the rotation input mask reads
                                ' other than None.
                                ToolRS = (RPC.InPortPins(Status.InToolRotation) <> Driver.Pins.None)

                                ' DeltaTool is the signed number of positions to turn. It is
                                ' wrapped to the shorter way round a carousel of ToolCount tools.
                                ' Example: with 8 tools, current 7 and new 2, the delta is -5.
                                ' Since 5 is more than 4, the delta becomes -5 + 8 = 3, a positive
                                ' turn.
                                DeltaTool = ToolChanger.NewTool - ToolChanger.CurrentTool
                                ' When the current tool is 0, DeltaTool is set to 0 and the
                                ' rotation pins are left unchanged.
                                If ToolChanger.CurrentTool = 0 Then
                                    DeltaTool = 0
                                Else
                                    ' ToolCount / 2 is a floating-point division, so with 7 tools
                                    ' a delta of 4 (more than 3.5) wraps to -3. With 8 tools a
                                    ' delta of exactly 4 is not wrapped.
                                    If Math.Abs(DeltaTool) > ToolChanger.ToolCount / 2 Then DeltaTool -= Math.Sign(DeltaTool) * ToolChanger.ToolCount
                                    If DeltaTool > 0 Then
                                        ' The sign of DeltaTool picks which rotation pin is passed
                                        ' first; the two masks swap for the opposite direction.
                                        RPC.OutPortPins(Status.OutToolRotationN, Status.OutToolRotationP)
                                    Else
                                        RPC.OutPortPins(Status.OutToolRotationP, Status.OutToolRotationN)
                                    End If
                                End If

                                RPC.TimerInterval = 50
                                RPC.TimerArgument = Index
                                RPC.TimerEnabled = True
                        End Select
                End Select
        End Select
    End Sub

#End Region

#Region "Load / Unload"

    Private Sub RefreshInterfaceSetting()
        ' The dialog's folder comes from the Brineto store rather than Setting. It defaults to the
        ' Sample folder under the application's startup path.
        OFDialog.InitialDirectory = Brineto.GetValue("OFDialogPath", Application.StartupPath & "\Sample")

        ' Reading a setting applies it to the live Status values and also mirrors it into the text
        ' boxes.
        SetAnalog(Setting.GetValue("CNCScrollValue", 0))
        Status.CutterPreValue = Setting.GetValue("CNCCutterPre", 1.0F)
        CNCCutterPreC.Text = Status.CutterPreValue
        Status.CutterPostValue = Setting.GetValue("CNCCutterPost", 1.0F)
        CNCCutterPostC.Text = Status.CutterPostValue
    End Sub

    Private Sub SaveInterfaceSetting()
        ' Under Option Strict Off a non-zero Length counts as True. The folder is stored only when
        ' a file name has been chosen, so an empty name leaves the previous folder unchanged.
        If OFDialog.FileName.Length Then Brineto.SetValue("OFDialogPath", System.IO.Path.GetDirectoryName(OFDialog.FileName))

        Setting.SetValue("CNCScrollValue", CNCScroll.Value)
        Setting.SetValue("CNCCutterPre", Status.CutterPreValue)
        Setting.SetValue("CNCCutterPost", Status.CutterPostValue)

        ' Jog scroll and Z-detector values are written here but are not read back in
        ' RefreshInterfaceSetting.
        Setting.SetValue("JogScrollC", JogScrollC)
        Setting.SetValue("JogScrollI", JogScrollI)

        Setting.SetValue("ZDetectorDis", Status.ZDetectorDis)
        Setting.SetValue("ZDetectorVelocity", Status.ZDetectorVelocity)
        Setting.SetValue("ZDetectorEnabled", Status.ZDetectorEnabled)
    End Sub

#End Region

#Region "Settings"

    Sub RefreshHotkeySetting()
        Status.HotkeyEnabled = Setting.GetValue("HotkeyEnabled", True)

        RPC.RemoteEnabled = Setting.GetValue("RemoteEnabled", False)
        ' Pro remotes take a numeric channel parsed with Val from the stored group string, accept
        ' all groups, and use a serial string. Other remotes turn the group letter (default "A")
        ' into a group filter.
        If RPC.RemotePro Then
            RPC.RemoteCahnnel = Val(Setting.GetValue("RemoteGroup", "1"))
            RPC.RemoteGroupFilter = Driver.RemoteGroups.All
            RPC.RemoteSerial = Setting.GetValue("RemoteSerial", "0")
        Else
            RPC.RemoteGroupFilter = GetRemoteGroup(Setting.GetValue("RemoteGroup", "A"))
        End If
    End Sub

    Private Sub SetStep()
        Status.XRotary = Setting.GetValue("XRotaryEnabled", False)
        ' The step is scaled only when all three hold: rotary on for this axis, rotary enabled
        ' overall, and a positive diameter. Example: StepX 0.01 and Diameter 50 give 0.01 * 50 /
        ' 1000 = 0.0005.
        If Status.XRotary And Status.RotaryEnabled And Status.Diameter > 0 Then
            RPC.XStep = Setting.GetValue("StepX", 0.01F) * Status.Diameter / 1000
        Else
            RPC.XStep = Setting.GetValue("StepX", 0.01F)
        End If

        Status.YRotary = Setting.GetValue("YRotaryEnabled", False)
        ' The Y axis follows the same rule as X, using its own enable setting and step setting but
        ' the shared diameter.
        If Status.YRotary And Status.RotaryEnabled And Status.Diameter > 0 Then
            RPC.YStep = Setting.GetValue("StepY", 0.01F) * Status.Diameter / 1000
        Else
            RPC.YStep = Setting.GetValue("StepY", 0.01F)
        End If
    End Sub

#End Region

End Class
