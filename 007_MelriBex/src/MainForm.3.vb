' Part of the main form that restores and keeps the last run block, builds the form state at load,
' and starts, times and resumes runs of the main path for the controller object RPC. Load reads
' the block number saved in Block.inf under the user's application data, then keeps a writer open
' so WriteLastBlock can overwrite it on every block change. NavigatorPlay_Click checks range,
' output hold-off and time conditions before jumping to the start point. CheckPALE folds power,
' axis alarm, limit and emergency inputs into Status, the signal lamps and the output pins.
' MainPathStoped acts on each stop reason, with sleep actions driving RPC's timer fields and
' RunXYZ to resume the run.
Imports RadControls
Imports ElveTro.Driver
Imports System.Threading

Partial Public Class MainForm
	Inherits System.Windows.Forms.Form

	Private Sub MainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		Dim FileName As String

		Brineto.SetValue("StartupPath", Application.StartupPath)
		Brineto.SetValue("ExecutablePath", Application.ExecutablePath)
		' The saved block is read before the writer is created, because New StreamWriter(path)
		' truncates an existing file and the value would be lost.
		FileName = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\Block.inf"
		If My.Computer.FileSystem.FileExists(FileName) Then
			Dim BlockInfFile As System.IO.StreamReader
			BlockInfFile = New System.IO.StreamReader(FileName)
			LastBlock = Val(BlockInfFile.ReadLine)
			BlockInfFile.Close()
			BlockInfFile.Dispose()
		End If
		' BlockFile stays open for the life of the form; WriteLastBlock seeks back to its start on
		' each call instead of reopening it.
		BlockFile = New System.IO.StreamWriter(FileName)
		WriteLastBlock(LastBlock)
		SFDialog.Filter = SFFilter
		OFDialog.Filter = OFFilter
		' FilterIndex is 1-based, so this preselects the ninth entry of OFFilter.
		OFDialog.FilterIndex = 9
		Status.RPC = RPC
		ReadHelpFile()
		FitLogo()
		' The code list and the path viewer get the same ActivePath object that RPC holds.
		MainGCodeList.ActivePath = RPC.ActivePath
		MainPathViewer.ActivePath = RPC.ActivePath
		InitializeHotkey()
		LoadHotkeySetting()
		RefreshHotkeySetting()
		Initialize()
		RefreshSystemSetting(True)
		RefreshGeneralSetting()
		RefreshInterfaceSetting()
		ToolChanger.LoadSetting()
		ToolChanger.LoadGReference()
		' The first G reference is selected before RefreshGReference at the end of this sequence
		' reads it.
		ToolChanger.GReferenceIndex = 0
		mnuFile.Focus()
		RefreshGReference()
		SetFeedText(0)
		' DoEvents lets the form finish painting before RPC.Activate; the Connected handler then
		' arms the status timer.
		Application.DoEvents()
		RPC.Activate()
		Application.DoEvents()
		Report.Add("Launched", True)
	End Sub

	''' <summary>
	''' Puts Status into its offline defaults; RPC_Connected later sets Online and recomputes Admin.
	''' </summary>
	Private Sub Initialize()
		Status.Admin = False
		Status.Online = False
		Status.Registered = False
		Status.GCode = OperationStatus.GCodePoiter.Empty
		RPC.XYZMaxLimitingVelocity = 120
	End Sub

#Region "Jog Keys"

	''' <summary>
	''' The setter swaps both jog icons and restores the scroll value kept for the chosen mode, so
	''' continuous and incremental jogging each remember their own JogScroll setting.
	''' </summary>
	Private Property JogContinuous() As Boolean
		Get
			Return JogContinuousValue
		End Get
		Set(ByVal Value As Boolean)
			JogContinuousValue = Value
			If Value Then
				JogTypeL.Image = My.Resources.Continuous
				JogTypeR.Image = My.Resources.Continuous
				JogScroll.Value = JogScrollC
			Else
				JogTypeL.Image = My.Resources.Incremental
				JogTypeR.Image = My.Resources.Incremental
				JogScroll.Value = JogScrollI
			End If
			SetJogLabel()
		End Set
	End Property
	''' <summary>
	''' Gives the distance that can be travelled from Value towards the end of the axis span in
	''' Direction, capped at Length and dropped to 0 below one step. Example: Positive, Range 100,
	''' Value 30, Length 50 gives Min(70, 50) = 50; Negative with the same numbers clamps Range to 0
	''' and gives Min(30, 50) = 30.
	''' </summary>
	Private Function InRangePositionNew _
	(ByVal Direction As AxisDirectionFlags, ByVal Range As Single, ByVal Value As Single, ByVal Stp As Single,ByVal Length As Single) As Single
		Length=Math.Abs(Length)
		If Direction = AxisDirectionFlags.Positive Then
			Range = Math.Max(0, Range)
			Value = Math.Min(Range - Value,Length)
		Else
			Range = Math.Min(0, Range)
			Value = Math.Min(Value - Range,Length)
		End If
		' A Value outside the span makes the distance negative, which is also below Stp, so it
		' returns 0.
		If Value < Stp Then Value = 0
		Return Value
	End Function
	''' <summary>
	''' The span is 0..Range when Range is positive and Range..0 when it is not. Inside the span,
	''' with one step of tolerance, it returns the distance to the end in Direction: Range 100,
	''' Value 30 gives 70 Positive and 30 Negative. Outside it returns the distance back to the span
	''' only when moving towards it, for example Value -5 Positive gives 105; otherwise 0.
	''' </summary>
	Private Function InRangePosition _
	(ByVal Direction As AxisDirectionFlags, ByVal Range As Single, ByVal Value As Single, ByVal Stp As Single) As Single
		If Range > 0 Then
			If Value > -Stp AndAlso Value < Range + Stp Then
				If Direction = AxisDirectionFlags.Positive Then
					Return Range - Value
				Else
					Return Value
				End If
			Else
				If Direction = AxisDirectionFlags.Positive Then
					If Value < 0 Then Return Range - Value
				Else
					If Value > 0 Then Return Value - Range
				End If
			End If
		Else
			If Value < Stp AndAlso Value > Range - Stp Then
				If Direction = AxisDirectionFlags.Positive Then
					Return -Value
				Else
					Return Value - Range
				End If
			Else
				If Direction = AxisDirectionFlags.Positive Then
					If Value < 0 Then Return -Range - Value
				Else
					If Value > 0 Then Return -Value + Range
				End If
			End If
		End If
		Return 0
	End Function
	Private Sub JogType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles JogTypeL.Click, JogTypeR.Click
		JogContinuous = Not JogContinuous
	End Sub
	''' <summary>
	''' The new value goes into the slot of the current jog mode, which the JogContinuous setter
	''' reads back when the mode is switched.
	''' </summary>
	Private Sub JogScroll_ValueChanged(ByVal OldValue As Integer, ByVal Value As Integer) Handles JogScroll.ValueChanged
		If JogContinuousValue Then
			JogScrollC = Value
		Else
			JogScrollI = Value
		End If
		SetJogLabel()
	End Sub

#End Region

#Region "Run/Pause/Stop Keys"

	''' <summary>
	''' Every axis must pass: the path's extent, shifted by that axis's G reference, must fit the
	''' axis length with ten steps of tolerance.
	''' </summary>
	Private Function CheckPathInside() As Boolean
		Dim Result As Boolean = True
		Result = Result And Inside (GReferenceX + RPC.ActivePath.MinX, GReferenceX + RPC.ActivePath.MaxX, Status.XLength, 10 * RPC.XStep)
		Result = Result And Inside(GReferenceY + RPC.ActivePath.MinY, GReferenceY + RPC.ActivePath.MaxY, Status.YLength, 10 * RPC.YStep)
		Result = Result And Inside(GReferenceZ + RPC.ActivePath.MinZ, GReferenceZ + RPC.ActivePath.MaxZ, Status.ZLength, 10 * RPC.ZStep)
		Return Result
	End Function
	''' <summary>
	''' A negative Length means the axis spans Length..0. Example: Length 300, Stp 0.1 accepts Min
	''' &gt;= -0.1 and Max &lt;= 300.1.
	''' </summary>
	Public Function Inside(ByVal Min As Single, ByVal Max As Single, ByVal Length As Single, ByVal Stp As Single) As Boolean
		If Length > 0 Then
			Return (Min >= -Stp) And (Max <= Length + Stp)
		Else
			Return (Max <= Stp) And (Min >= Length - Stp)
		End If
	End Function

	Private Sub NavigatorPlay_Click(sender As Object, e As EventArgs) Handles NavigatorPlayForward.Click, NavigatorPlayBackward.Click
		' While RPC's timer is running, a click ends the pending wait by zeroing the interval.
		' Only with M01 does it also go on to start the run; otherwise it returns, and a router
		' also has its timer disabled.
		If RPC.TimerEnabled Then
			If M01 Then
				RPC.TimerEnabled = False
				RPC.TimerInterval = 0
			Else
				If Status.CNCType = CNCTypeFlag.Router Then
					RPC.TimerEnabled = False
				End If
				RPC.TimerInterval = 0
				Exit Sub
			End If
		End If

		Dim RunDirection1 As RunDirectionFlags = CInt(IIf(sender.name = "NavigatorPlayForward", RunDirectionFlags.Positive, RunDirectionFlags.Negative))
		' A run starts only when RPC allows that direction and the main path is the active one.
		If Not (RPC.RunXYZEnabled(RunDirection1) AndAlso RPC.ActivePath Is RPC.MainPath) Then Exit Sub
		RunDirection = RunDirection1
		' The range check is made only once homing is done.
		If Status.HomeDone AndAlso Not CheckPathInside() Then
			Message("Path is out of range.", MessageForm.MessageTypeEnum.OK)
			Exit Sub
		End If
		' When the hold-off output is not yet on, it is switched on and the run state shown, then
		' the UI thread sleeps 400 ms before any motion; DoEvents repaints first, because the
		' sleep blocks painting.
		If Status.OutHoldOff > 0 Then
			If (RPC.OutPort And Status.OutHoldOff) = 0 Then
				RPC.OutPortPins(0, Status.OutHoldOff)
				Status.Run = RunDirection
				CheckControlsEnabled(Me)
				Application.DoEvents()
				Thread.Sleep(400)
			End If
		End If
		' A non-negative index means a time condition is pending; the dialog edits it and no run
		' is started.
		Dim Index As Integer = RPC.ActiveTimeCondition
		If Index >= 0 Then
			ConditionIndex = Index
			If ConditionForm.ShowDialog = Windows.Forms.DialogResult.OK Then
				RPC.ChangeTimeCondition(Index, ConditionTime, ConditionKey, 0, 0)
			End If
		Else

			AddCounter(True)
			Report.Add(CStr(IIf(RunDirection = RunDirectionFlags.Positive, "Running Forward", "Running Backward")), False)
			RPC.OutPortPins(Status.OutPause, Status.OutRunning)
			Status.Run = RunDirection
			NavigatorSignal.Color = Signal.ColorType.Green
			NavigatorSignal.SwitchOn = True
			CheckControlsEnabled(Me)
			RefreshGReference()
			SubAction = SubActionFlag.Run
			' At the start of the G-code with a tool other than FirstTool loaded, the run is not
			' started here: FirstTool 0 jumps to the path point, and any other tool is handed to
			' the changer.
			If Status.CNCType = CNCTypeFlag.Router AndAlso ToolChanger.ToolChangerEnabled Then
				If ToolChanger.CurrentTool <> ToolChanger.FirstTool AndAlso Status.GCode = OperationStatus.GCodePoiter.Begin Then
					ToolChanger.FreeLoading = False
					If ToolChanger.FirstTool = 0 Then
						JumpXYZ(GReferenceX + PathX, GReferenceY + PathY, GReferenceZ + PathZ)
					Else
						ToolChanger.NewTool = ToolChanger.FirstTool
					End If
					Exit Sub
				End If
			End If

			Dim PathXBlock,PathYBlock,PathZBlock As Single
			Dim Find As Boolean
			PathXBlock=0:PathYBlock=0:PathZBlock=0
			' With the FirstWorkPosition setting at the path's beginning, the loop walks blocks
			' from 2 onwards. A block whose three start coordinates are all nonzero either stops
			' the scan, when bit 0 of the previous block's status is clear, or becomes the new
			' start block, so the last block of that chain wins and RPC.XYZBlock is moved to it.
			Find=RPC.MainPath.PoiterStatus = ElveTro.Path.PoiterStatusFlags.BeginOfPath AndAlso CBool(Setting.GetValue("FirstWorkPosition", False))
			If Find Then
				For I As Integer = 2 To RPC.XYZBlockCount
					If RPC.MainPath.GetX0(I) <> 0 And RPC.MainPath.GetY0(I) <> 0 And RPC.MainPath.GetZ0(I) <> 0 Then
						If (RPC.MainPath.GetStatus(I - 1) And 1) = 0 Then
							Exit For
						Else
							PathXBlock = RPC.MainPath.GetX0(I)
							PathYBlock = RPC.MainPath.GetY0(I)
							PathZBlock = RPC.MainPath.GetZ0(I)
							RPC.XYZBlock = I
						End If
					End If
				Next
			End If
			' The jump target is the stored path position plus the G reference, shifted by the
			' chosen block's start coordinates, all 0 when none was found.
			JumpXYZ(GReferenceX + PathX + PathXBlock, GReferenceY + PathY + PathYBlock, GReferenceZ + PathZ + PathZBlock)
		End If
	End Sub
	''' <summary>
	''' The Static values persist between calls. A Start call records seconds since boot; a later
	''' plain call adds the elapsed seconds to RPC's counter and sets StartTime to -1, so further
	''' stop calls add nothing until the next start. Example: start at 1000 s, stop at 1065 s adds
	''' 65.
	''' </summary>
	Private Sub AddCounter(Optional ByVal Start As Boolean = False)
		Static StartTime As Integer
		Static EndTime As Integer

		If Start Then
			StartTime = My.Computer.Clock.TickCount / 1000
		Else
			If StartTime >= 0 Then
				EndTime = My.Computer.Clock.TickCount / 1000
				Dim Diff As Integer
				If EndTime < StartTime Then
					Diff = EndTime
				Else
					Diff = EndTime - StartTime
				End If
				RPC.IncreaseCounter(Diff)
				StartTime = -1
			End If
		End If
	End Sub
	''' <summary>
	''' Overwrites the file from offset 0; the six trailing spaces blank leftover digits when a
	''' shorter number follows a longer one, so writing 9 over 1234 leaves "9      ", which Val
	''' reads as 9 at the next load.
	''' </summary>
	Public Sub WriteLastBlock(ByVal Value As Integer)
		LastBlock = Value
		BlockFile.BaseStream.Seek(0, IO.SeekOrigin.Begin)
		BlockFile.Write(CStr(Value) & "      ")
		BlockFile.Flush()
		BlockFile.BaseStream.Flush()
	End Sub

#End Region

#Region "RPC Events"

	Private Sub RPC_AxesReadyChanged(OldFlag As AxesFlags, Flag As AxesFlags) Handles RPC.AxesReadyChanged
		' Control enabling is refreshed only when CheckPALE reports a change.
		If CheckPALE() Then CheckControlsEnabled(Me)
	End Sub
	Private Sub RPC_Connected() Handles RPC.Connected
		If Not Status.Online Then Report.Add("Controller connected", True)
		Status.Online = True
		' Admin needs both secure-code checks to pass.
		Status.Admin = RPC.CheckSecureCode(14, 0) And RPC.CheckSecureCode(15, 0)
		ControllerSignal.SwitchOn = True
		NavigatorSignal.SwitchOn = False : NavigatorSignal.Color = Signal.ColorType.Green
		' A new connection clears the stored path position and the homed state, so positions must
		' be re-established before range checks apply again.
		PathX = 0 : PathY = 0 : PathZ = 0
		ACount = 0 : ACount0 = -1
		Status.HomeDone = False
		RPC.TimerArgument = Nothing : RPC.TimerEnabled = True : RPC.TimerInterval = 500
	End Sub
	Private Sub RPC_InPortChanged(OldValue As Integer, Value As Integer) Handles RPC.InPortChanged
		Dim I As Integer
		Dim CheckAlarm As Boolean

		' Only acts when a changed bit falls inside Status.InToolNot1234; OldValue is then reused
		' as the mask of changed bits, and each changed input from 1 to MaxInPort fires its mapped
		' action with its new level.
		If (((OldValue Xor Value) And Status.InToolNot1234) <> 0) Then
			CheckAlarm = CheckPALE()
			OldValue = Value Xor OldValue
			For I = 1 To ShortcutModule.MaxInPort
				If (OldValue And Power2(I)) = 0 Then Continue For
				DoAction(ShortcutModule.InPortArray(I), (Value And Power2(I)) <> 0)
			Next
			If CheckAlarm Then CheckControlsEnabled(Me)
		End If
	End Sub
	''' <summary>
	''' Act0 means all motion must stop; Act1 means some state changed, so the axis lamps are
	''' redrawn and True is returned.
	''' </summary>
	Private Function CheckPALE() As Boolean
		Dim I As Integer
		Dim AlarmChanged, LimitChanged, EmergencyChanged, Act0, Act1 As Boolean
		Dim XAlarm, YAlarm, ZAlarm As Boolean

		'Check Power
		If Status.Power <> RPC.PowerFlag Then
			Status.Power = RPC.PowerFlag
			' Losing power drops the homed state, and SetBorder is called to redraw.
			If Not RPC.PowerFlag AndAlso Status.HomeDone Then
				Status.HomeDone = False : SetBorder()
			End If
			PowerSignal.SwitchOn = Status.Power
			Act0 = Not Status.Power : Act1 = True
		End If
		'Check Axes Alarm
		I = 0
		If RPC.XEnabled Then I = I Or 1
		If RPC.X2Enabled Then I = I Or 2
		If RPC.YEnabled Then I = I Or 4
		If RPC.ZEnabled Then I = I Or 8
		' Bits 1 and 2 (X and X2), 4 (Y) and 8 (Z) mark enabled axes that RPC does not report
		' ready. Example: X and Y enabled with AxesReadyFlag 1 gives 5 And Not 1 = 4, so only
		' YAlarm is set.
		I = I And Not RPC.AxesReadyFlag
		AlarmChanged = (Status.Alarm <> I)
		Act1 = Act1 Or AlarmChanged
		If Status.AxesAlarmEnabled Then
			Status.Alarm = I
			XAlarm = ((I And 3) <> 0) : YAlarm = ((I And 4) <> 0) : ZAlarm = ((I And 8) <> 0)
			AlarmSignal.SwitchOn = CBool(Status.Alarm) And Status.Power
			AlarmSignal.Enabled = True
			If CBool(Status.Alarm) Then Act0 = Act0 Or AlarmChanged
		Else
			Status.Alarm = 0 : AlarmSignal.Enabled = False
		End If
		'Check Limits
		I = Not RPC.InPort
		LimitChanged = ((Status.LimitPins And I) <> Status.Limit)
		Act1 = Act1 Or LimitChanged
		If Status.LimitAlarmEnabled Then
			Status.Limit = Status.LimitPins And I
			XAlarm = XAlarm Or (Status.Limit And (Status.LimitXNPin Or Status.LimitXPPin)) <> 0
			YAlarm = YAlarm Or (Status.Limit And (Status.LimitYNPin Or Status.LimitYPPin)) <> 0
			ZAlarm = ZAlarm Or (Status.Limit And (Status.LimitZNPin Or Status.LimitZPPin)) <> 0
			LimitSignal.SwitchOn = Status.Limit <> 0 And Status.Power : LimitSignal.Enabled = True
			If Status.Limit <> 0 Then Act0 = Act0 Or LimitChanged
		Else
			Status.Limit = 0 : LimitSignal.Enabled = False
		End If
		'Check Emergency
		EmergencyChanged = (((Status.EmergencyPin And I) <> 0) <> Status.Emerg)
		Act1 = Act1 Or EmergencyChanged
		If Status.EmergencyAlarmEnabled Then
			Status.Emerg = (Status.EmergencyPin And I) <> 0
			EmergencySignal.SwitchOn = Status.Emerg And Status.Power : EmergencySignal.Enabled = True
			If Status.Emerg Then
				Act0 = Act0 Or EmergencyChanged
				' On an active emergency, OutPortPins gets all sixteen bits as its first mask and
				' only the hold-off and ready pins as its second, and the router and cutter are
				' powered off.
				RPC.OutPortPins(&HFFFF, Status.OutHoldOff Or Status.OutReady)
				SetRouterPower(False)
				SetCutterPower(CutterPowerStatus.Off)
			End If
		Else
			Status.Emerg = False
			EmergencySignal.Enabled = False
		End If
		'Check Emergency
		If Status.EmergencyAlarmEnabled Then
			Status.Emerg = (Status.EmergencyPin And I) <> 0
			EmergencySignal.SwitchOn = Status.Emerg And Status.Power : EmergencySignal.Enabled = True
			If Status.Emerg Then Act0 = Act0 Or EmergencyChanged
		Else
			Status.Emerg = False : EmergencySignal.Enabled = False
		End If

		If Act0 Then
			RPC.StopXYZ(False)
			RPC.StopX(False)
			RPC.StopY(False)
			RPC.StopZ(False)
		End If
		' These output pins follow the current alarm, limit and emergency state on every call,
		' whether or not anything changed.
		If CBool(Status.Alarm) Then
			RPC.OutPortPins(0, Status.OutMotorAlarm)
		Else
			RPC.OutPortPins(Status.OutMotorAlarm, 0)
		End If
		If Status.Limit <> 0 Then
			RPC.OutPortPins(0, Status.OutLimit)
		Else
			RPC.OutPortPins(Status.OutLimit, 0)
		End If
		If Status.Emerg Then
			RPC.OutPortPins(0, Status.OutEmergency)
		Else
			RPC.OutPortPins(Status.OutEmergency, 0)
		End If
		If (Status.Limit <> 0) Or CBool(Status.Alarm) Or Status.Emerg Then
			RPC.OutPortPins(0, Status.OutAllAlarm)
		Else
			RPC.OutPortPins(Status.OutAllAlarm, 0)
		End If

		If Act1 Then
			'Show Path Alarm
			If XAlarm Then
				XSignal.Color = Signal.ColorType.Red
			Else
				XSignal.Color = Signal.ColorType.Green
			End If
			XSignal.SwitchOn = Status.XEnabled And Status.Power
			If YAlarm Then
				YSignal.Color = Signal.ColorType.Red
			Else
				YSignal.Color = Signal.ColorType.Green
			End If
			YSignal.SwitchOn = Status.YEnabled And Status.Power
			If ZAlarm Then
				ZSignal.Color = Signal.ColorType.Red
			Else
				ZSignal.Color = Signal.ColorType.Green
			End If
			ZSignal.SwitchOn = Status.ZEnabled And Status.Power
			Return True
		End If
		Return False
	End Function
	Private Sub RPC_XYZBlockChanged(ByVal Value As Integer, ByVal OldValue As Integer) Handles RPC.XYZBlockChanged
		' Sub-path blocks are ignored; for the main path the block is saved for the next launch
		' and progress is reported. Example: block 51 of 200 gives 100 * 50 / 200 = 25.
		If RPC.ActivePath Is RPC.MainPath Then
			WriteLastBlock(Value)
			MainPathViewer.SelectedBlock = Value
			MainGCodeList.SelectedBlock = Value
			MainGCodeList.Refresh()
			SetPosition()
			Report.Progress(CInt(100 * (Value - 1) / RPC.XYZBlockCount))
		End If
	End Sub
	Private Sub RPC_XYZStopped(ByVal Flag As RunStoppedFlags, ByVal Index As Integer) Handles RPC.XYZStopped
		SetPosition()
		If RPC.ActivePath Is RPC.MainPath Then
			MainPathStoped(Flag, Index)
		Else
			SubPathStoped(Flag, Index)
		End If
	End Sub
	Private Sub GotoPark()
		' Each park coordinate passes through LimitIn with 0 and that axis's length before the
		' jump.
		JumpXYZ(LimitIn(Status.ParkPositionX, 0, Status.XLength), LimitIn(Status.ParkPositionY, 0, Status.YLength), LimitIn(Status.ParkPositionZ, 0, Status.ZLength))
	End Sub
	Private Sub MainPathStoped(ByVal Flag As RunStoppedFlags, ByVal Index As Integer)
		Dim Z As Single
		Dim O As SleepActionStructure

		' The stop point is kept relative to the G reference; NavigatorPlay_Click jumps back to it
		' on the next run.
		PathX = RPC.X - GReferenceX
		PathY = RPC.Y - GReferenceY
		PathZ = RPC.Z - GReferenceZ
		Select Case Flag
			Case RunStoppedFlags.Pause
				Select Case Status.CNCType
					Case CNCTypeFlag.Router
						If PauseGoUp > 0 Then
							Z = PauseGoUp
							' After homing, the lift is limited so Z stays within 0..ZLength.
							' Example: ZLength 100, Z 95, PauseGoUp 10 gives 100 - 95 = 5; a lift
							' of one step or less is not jogged.
							If Status.HomeDone Then Z = LimitIn(RPC.Z + Z, 0, Status.ZLength) - RPC.Z
							If Math.Abs(Z) > RPC.ZStep Then
								PauseUp = True
								RPC.ZJogVelocity = TraverseVelocity
								RPC.JogZ(AxisDirectionFlags.Positive, Z)
							End If
						End If
					Case CNCTypeFlag.Cutter
						SetCutterPower(CutterPowerStatus.Off)
				End Select
				NavigatorSignal.Color = Signal.ColorType.Yellow : NavigatorSignal.SwitchOn = True
				Report.Add("Paused", False)
				Status.Run = OperationStatus.RunOperation.Pause
				SetGCodeStatus()
				' When a lift jog was started, control enabling and the counter are not touched
				' here.
				If Not PauseUp Then
					CheckControlsEnabled(Me)
					AddCounter()
				End If
				RPC.OutPortPins(Status.OutRunning, Status.OutPause)
			Case RunStoppedFlags.DoneAndHome
				AddCounter()
				If Status.AtTheEndGoPark Then
					SubAction = SubActionFlag.EndHome
					GotoPark()
				Else
					Running = False
					NavigatorSignal.SwitchOn = False
					Report.Add("Finished", True)
					Report.Progress(CInt(IIf(RunDirection = RunDirectionFlags.Positive, 100, 0)))
					Status.Run = OperationStatus.RunOperation.None
					SetGCodeStatus()
					CheckControlsEnabled(Me)
				End If
			Case RunStoppedFlags.Sleep
				Status.GCode = OperationStatus.GCodePoiter.Middle
				' O describes the action attached to this sleep index; a nonzero Delay arms RPC's
				' timer with O as its argument.
				O = SleepActionArray(Index)
				If O.Delay <> 0 Then
					RPC.TimerArgument = O : RPC.TimerInterval = O.Delay : RPC.TimerEnabled = True
				End If
				' With M99 the path is reset and, in the positive direction, started again through
				' the play handler.
				If O.M99 Then
					AddCounter()
					NavigatorReset_Click(Nothing, Nothing)
					If RPC.XYZRunDirection = RunDirectionFlags.Positive Then
						NavigatorPlay_Click(NavigatorPlayForward, Nothing)
					End If
				ElseIf O.M30 Or O.M2 Then
					AddCounter()
					If RunDirection = RunDirectionFlags.Positive Then
						O.M5 = False : SetRouterPower(False) : SetCutterPower(CutterPowerStatus.Off)
						If O.M30 Then
							SubAction = SubActionFlag.OffsetM30
							If Status.AtTheEndGoPark Then
								GotoPark()
							Else
								RPC.ActivePath = RPC.MainPath : NavigatorReset_Click(Nothing, Nothing)
							End If
						ElseIf Status.AtTheEndGoPark Then
							SubAction = SubActionFlag.EndHome
							GotoPark()
						Else
							SubAction = SubActionFlag.None : RPC.RunXYZ(RunDirection)
						End If
					Else
						SubAction = SubActionFlag.None : RPC.RunXYZ(RunDirection)
					End If
				End If
				Select Case Status.CNCType
					Case CNCTypeFlag.Router
						If Status.RouterToolChanger AndAlso (O.T > 0) AndAlso (ToolChanger.CurrentTool <> O.T) Then
							ToolChanger.FreeLoading = False
							ToolChanger.NewTool = O.T
							If O.M3 Then Status.RouterSpindleRotationCW = True
							If O.M4 Then Status.RouterSpindleRotationCW = False
							If O.M5 Then SetRouterPower(False)
						Else
							' The tool of an M6 is in the spindle already: the run goes on.
							If O.Equals(New SleepActionStructure With {.Active = True, .T = O.T}) Then RPC.RunXYZ(RunDirection)
							' The router is powered clockwise when O.M3 is set, or when O.S is
							' positive, O.M4 is clear and the rotation is already clockwise. The
							' wait is RouterSpindleDelay, or 0 when the spindle was already
							' powered.
							If O.M3 Or (O.S > 0 And Not O.M4 And Status.RouterSpindleRotationCW) Then
								RPC.TimerArgument = O : RPC.TimerInterval = Status.RouterSpindleDelay
								If Status.RouterSpindlePower Then RPC.TimerInterval = 0
								CNCScroll.Value = O.S
								Status.RouterSpindleRotationCW = True : SetRouterPower(True)
								RPC.TimerEnabled = True
							End If
							If O.M4 Or (O.S > 0 And Not O.M3 And Status.RouterSpindleRotationCW = False) Then
								RPC.TimerArgument = O : RPC.TimerInterval = Status.RouterSpindleDelay
								If Status.RouterSpindlePower Then RPC.TimerInterval = 0
								Status.RouterSpindleRotationCW = False : SetRouterPower(True)
								RPC.TimerEnabled = True
							End If
							If O.M5 Then
								SetRouterPower(False)
								If Not O.M30 Then RPC.RunXYZ(RunDirection)
							End If
						End If
					Case CNCTypeFlag.Cutter
						' In rapid mode the timer is cancelled and the run resumes at once.
						' Otherwise the positive direction waits CutterPreValue seconds, for
						' example 0.5 s gives 500 ms and, being at least 100 ms, switches pre
						' power on; the negative direction powers off and waits Status.AfterCut
						' seconds.
						If O.M4 Then
							If Status.CutterRapid Then
								RPC.TimerEnabled = False: RPC.TimerArgument = Nothing
								If Not O.M30 Then RPC.RunXYZ(RunDirection)
							Else
								If RunDirection = RunDirectionFlags.Positive Then
									RPC.TimerArgument = O : RPC.TimerInterval = CInt(IIf(Status.CutterPreEnabled, Status.CutterPreValue * 1000, 0)) : RPC.TimerEnabled = True
									If Status.CutterPreEnabled And (RPC.TimerInterval >= 100) Then SetCutterPower(CutterPowerStatus.Pre)
								Else
									SetCutterPower(CutterPowerStatus.Off)
									If O.M30 Then
										RPC.TimerEnabled = False: RPC.TimerArgument = Nothing
									Else
										O.M3 = False : O.M4 = False
										O.AfterCut = True
										RPC.TimerArgument = O : RPC.TimerInterval = Status.AfterCut * 1000
										RPC.TimerEnabled = True
									End If
								End If
							End If
						End If
						' Same handling as above with the two directions swapped.
						If O.M3 Then
							If Status.CutterRapid Then
								RPC.TimerEnabled = False: RPC.TimerArgument = Nothing
								If Not O.M30 Then RPC.RunXYZ(RunDirection)
							Else
								If RunDirection = RunDirectionFlags.Positive Then
									SetCutterPower(CutterPowerStatus.Off)
									If O.M30 Then
										RPC.TimerEnabled = False : RPC.TimerArgument = Nothing
									Else
										O.M3 = False : O.M4 = False
										O.AfterCut = True
										RPC.TimerArgument = O : RPC.TimerInterval = Status.AfterCut * 1000
										RPC.TimerEnabled = True
									End If
								Else
									RPC.TimerArgument = O : RPC.TimerInterval = CInt(IIf(Status.CutterPreEnabled, Status.CutterPreValue * 1000, 0)) : RPC.TimerEnabled = True
									If Status.CutterPreEnabled And (RPC.TimerInterval >= 100) Then SetCutterPower(CutterPowerStatus.Pre)
								End If
							End If
						End If
				End Select
				If O.S <> 0 Then SetAnalog(O.S)
				If O.M8 Then RPC.OutPortPins(0, Status.OutFloodCoolant)
				If O.M9 Then RPC.OutPortPins(Status.OutFloodCoolant, 0)
				' With only O.M8 or O.M9 set, no output masks, none of O.M3, O.M4 or O.M5, and no
				' timer running, nothing else will resume the run, so it is resumed here.
				If (O.M8 Or O.M9) AndAlso (O.OutOn Or O.OutOff) = 0 AndAlso Not (O.M3 Or O.M4 Or O.M5 Or RPC.TimerEnabled) Then RPC.RunXYZ(RunDirection)
				' Output masks are applied, and the run resumes at once unless a delay is waiting
				' on the timer.
				If (O.OutOn Or O.OutOff) <> 0 Then
					RPC.OutPortPins(O.OutOff, O.OutOn)
					If O.Delay = 0 Then RPC.RunXYZ(RunDirection)
				End If
		End Select
	End Sub

#End Region

End Class
