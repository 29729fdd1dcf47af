Partial Public Class SystemSettingForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' OK applies and then closes. BApply_Click always sets DataChanged, so a form closed by OK
    ''' always reports DialogResult.OK through SettingForm_FormClosed.
    ''' </summary>
    Private Sub BOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BOK.Click
        ' Passes Nothing for sender and e, so BApply_Click must not read either. Settings are
        ' applied before Close so the closing handler sees any change they made.
        BApply_Click(Nothing, Nothing)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Field edits need no undo, because only BApply_Click writes them to Setting. Values stored by
    ''' an earlier Apply stay stored.
    ''' </summary>
    Private Sub BCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BCancel.Click
        ' Hotkeys are initialized first and the saved setting is then loaded on top, so hotkey
        ' edits not saved are dropped.
        ShortcutModule.InitializeHotkey()
        ShortcutModule.LoadHotkeySetting()
        Me.Close()
    End Sub

    Private Sub SettingForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The result reports whether anything changed, not which button closed the form, so Cancel
        ' can still give OK if DataChanged was set earlier.
        If DataChanged = True Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If

    End Sub

    Private Sub SettingForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Model and serial are read only when the controller is enabled.
        If MainForm.RPC.Enabled = True Then
            Me.Icon = My.Resources._On
            Me.Text = MainForm.RPC.Model & "  [ Serial : " & MainForm.RPC.Serial & " ]"
        Else
            Me.Icon = My.Resources.Off
            Me.Text = "No BrinetoPC Detected."
        End If

        ' Both Change buttons start disabled on each load.
        ChangeI.Enabled = False
        ChangeO.Enabled = False

        ' Reset on every load so a change from an earlier showing of the form does not yield OK.
        DataChanged = False


        ' SetSetting ends in FillPortLists, which disables both Change buttons again. They stay
        ' off until a row in a pin list is clicked.
        SetSetting()
        ' Runs after SetSetting so enabling is decided from the loaded values.
        MainModule.CheckControlsEnabled(Me)

    End Sub

    ''' <summary>
    ''' Shows the stored system settings, with the defaults of InitModule, and the pin lists.
    ''' </summary>
    Public Sub SetSetting()
        ' Each key is read with its fallback as the second argument. The key strings must match
        ' those written in BApply_Click exactly, or a saved value would never be read back.
        PulseRate.Text = Setting.GetValue("PulseRate", PulseRate0)
        Acceleration.Text = Setting.GetValue("Acceleration", Acceleration0)
        StopAngle.Text = Setting.GetValue("StopAngle", StopAngle0)
        ' CNCType is stored as an integer. Only an exact CNCTypeFlag.Router selects Router; every
        ' other stored value leaves Cutter checked through the negation on the next line.
        Router.Checked = (CInt(Setting.GetValue("CNCType", CNCType0)) = CNCTypeFlag.Router)
        Cutter.Checked = Not Router.Checked
        SpindleDelayT.Text = Setting.GetValue("CNCSpindleDelay", CNCSpindleDelay0)
        ' Paired choices such as CW/CCW and Imaginary/Actual are stored as one boolean, and the
        ' second button is always set as its negation.
        SpindleRotationCW.Checked = Setting.GetValue("CNCSpindleRotationCW", CNCSpindleRotationCW0)
        SpindleRotationCCW.Checked = Not SpindleRotationCW.Checked
        ScrollEnabled.Checked = Setting.GetValue("CNCScrollEnabled", CNCScrollEnabled0)
        ScrollMinT.Text = Setting.GetValue("CNCScrollMin", CNCScrollMin0)
        ScrollMaxT.Text = Setting.GetValue("CNCScrollMax", CNCScrollMax0)
        ScrollStepT.Text = Setting.GetValue("CNCScrollStep", CNCScrollStep0)
        SignalTitleTRouter.Text = Setting.GetValue("CNCSignalTitleRouter", CNCSignalTitleRouter0)
        SignalTitleTCutter.Text = Setting.GetValue("CNCSignalTitleCutter", CNCSignalTitleCutter0)
        ToolChangerEnabled.Checked = Setting.GetValue("CNCToolChangerEnabled", CNCToolChangerEnabled0)
        PreEnabled.Checked = Setting.GetValue("CNCCutterPreEnabled", CNCCutterPreEnabled0)
        PostEnabled.Checked = Setting.GetValue("CNCCutterPostEnabled", CNCCutterPostEnabled0)
        AfterCut.Text = Setting.GetValue("CNCAfterCut", CNCAfterCut0)
        ' RotaryEnabled falls back to a literal False rather than to a default value ending in 0.
        Rotary.Checked = Setting.GetValue("RotaryEnabled", False)

        EmergencySwitchEnabled.Checked = Setting.GetValue("EmergencySwitch", EmergencySwitch0)
        AxesAlarmEnabled.Checked = Setting.GetValue("AxesAlarm", AxesAlarm0)
        LimitSwitchEnabled.Checked = Setting.GetValue("LimitSwitch", LimitSwitch0)
        HomeIsLimit.Checked = Setting.GetValue("HomeIsLimit", HomeIsLimit0)

        HomeEnabled.Checked = Setting.GetValue("HomeEnabled", HomeEnabled0)
        HomeNecessary.Checked = Setting.GetValue("HomeNecessary", HomeNecessary0)
        HomeVelocity.Text = Setting.GetValue("HomeVelocity", HomeVelocity0)
        HomeOrder.Text = Setting.GetValue("HomeOrder", HomeOrder0)
        EncoderZ.Checked = Setting.GetValue("EncoderZEnabled", EncoderZEnabled0)
        ImaginaryHome.Checked = Setting.GetValue("HomeImaginary", HomeImaginary0)
        ActualHome.Checked = Not ImaginaryHome.Checked
        HomeDisplacementX.Text = Setting.GetValue("HomeDisplacementX", HomeDisplacementX0)
        HomeDisplacementY.Text = Setting.GetValue("HomeDisplacementY", HomeDisplacementY0)
        HomeDisplacementZ.Text = Setting.GetValue("HomeDisplacementZ", HomeDisplacementZ0)

        MotorEnabledX.Checked = Setting.GetValue("XEnabled", XEnabled0)
        X2Enabled.Checked = Setting.GetValue("X2Enabled", X2Enabled0)
        DirectionCWX.Checked = Setting.GetValue("DirectionCWX", DirectionCWX0)
        LengthX.Text = Setting.GetValue("XLength", XLength0)
        StepX.Text = Setting.GetValue("StepX", StepX0)
        ' The three velocity limits fall back to MainForm.RPC.XYZMaxVelocity as read at this
        ' moment, so their shown default depends on the controller object, not on a fixed value.
        LimitVX.Text = Setting.GetValue("LimitVX", MainForm.RPC.XYZMaxVelocity)
        XRotaryEnabled.Checked = Setting.GetValue("XRotaryEnabled", XRotaryEnabled0)
        MotorEnabledY.Checked = Setting.GetValue("YEnabled", YEnabled0)
        DirectionCWY.Checked = Setting.GetValue("DirectionCWY", DirectionCWY0)
        LengthY.Text = Setting.GetValue("YLength", YLength0)
        StepY.Text = Setting.GetValue("StepY", StepY0)
        LimitVY.Text = Setting.GetValue("LimitVY", MainForm.RPC.XYZMaxVelocity)
        YRotaryEnabled.Checked = Setting.GetValue("YRotaryEnabled", YRotaryEnabled0)
        MotorEnabledZ.Checked = Setting.GetValue("ZEnabled", ZEnabled0)
        DirectionCWZ.Checked = Setting.GetValue("DirectionCWZ", DirectionCWZ0)
        LengthZ.Text = Setting.GetValue("ZLength", ZLength0)
        StepZ.Text = Setting.GetValue("StepZ", StepZ0)
        LimitVZ.Text = Setting.GetValue("LimitVZ", MainForm.RPC.XYZMaxVelocity)
        UpDownEnabled.Checked = Setting.GetValue("UpDownEnabled", UpDownEnabled0)
        ZTangent.Checked = Setting.GetValue("ZTangent", ZTangent0)

        ZDetectorEnabled.Checked = Setting.GetValue("ZDetectorEnabled", ZDetectorEnabled0)
        ZDetectorVelocity.Text = Setting.GetValue("ZDetectorVelocity", ZDetectorVelocity0)
        ZDetectorDis.Text = Setting.GetValue("ZDetectorDis", ZDetectorDis0)
        ZDetectorThickness.Text = Setting.GetValue("ZDetectorThickness", ZDetectorThickness0)
        ' The pin lists come from InPortArray and OutPortArray, not from Setting, so they are
        ' rebuilt each time the fields are reloaded.
        FillPortLists()
    End Sub

    ''' <summary>
    ''' DataChanged is set before any value is written, so every Apply makes the form return OK when
    ''' it closes, even if no value differs.
    ''' </summary>
    Private Sub BApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BApply.Click
        DataChanged = True
        Setting.SetValue("PulseRate", ILL(PulseRate.Text, 1))
        Setting.SetValue("Acceleration", ILL(Acceleration.Text, 1))
        Setting.SetValue("StopAngle", LL(StopAngle.Text, 0, 180))
        ' The radio pair collapses to one integer, which SetSetting compares against
        ' CNCTypeFlag.Router when it loads.
        Setting.SetValue("CNCType", CInt(IIf(Router.Checked, CNCTypeFlag.Router, CNCTypeFlag.Cutter)))
        Setting.SetValue("CNCSpindleDelay", ILL(SpindleDelayT.Text))
        Setting.SetValue("CNCSpindleRotationCW", SpindleRotationCW.Checked)
        Setting.SetValue("CNCScrollEnabled", ScrollEnabled.Checked)
        Setting.SetValue("CNCScrollMin", ILL(ScrollMinT.Text))
        ' The second argument for CNCScrollMax is computed from the minimum field plus 1. It
        ' therefore follows whatever ScrollMinT holds at the time of Apply.
        Setting.SetValue("CNCScrollMax", ILL(ScrollMaxT.Text, ILL(ScrollMinT.Text) + 1))
        Setting.SetValue("CNCScrollStep", ILL(ScrollStepT.Text, 1))
        Setting.SetValue("CNCSignalTitleRouter", SignalTitleTRouter.Text)
        Setting.SetValue("CNCSignalTitleCutter", SignalTitleTCutter.Text)
        Setting.SetValue("CNCToolChangerEnabled", ToolChangerEnabled.Checked)
        Setting.SetValue("CNCCutterPreEnabled", PreEnabled.Checked)
        Setting.SetValue("CNCCutterPostEnabled", PostEnabled.Checked)
        Setting.SetValue("CNCAfterCut", LL(AfterCut.Text))
        Setting.SetValue("RotaryEnabled", Rotary.Checked)

        Setting.SetValue("EmergencySwitch", EmergencySwitchEnabled.Checked)
        Setting.SetValue("AxesAlarm", AxesAlarmEnabled.Checked)
        Setting.SetValue("LimitSwitch", LimitSwitchEnabled.Checked)
        Setting.SetValue("HomeIsLimit", HomeIsLimit.Checked)

        Setting.SetValue("HomeEnabled", HomeEnabled.Checked)
        Setting.SetValue("HomeNecessary", HomeNecessary.Checked)
        ' HomeVelocity and ZDetectorVelocity are passed MainForm.RPC's XYZMinVelocity and
        ' XYZMaxVelocity as read at Apply time, so the saved value can depend on the controller
        ' values.
        Setting.SetValue("HomeVelocity", LL(HomeVelocity.Text, MainForm.RPC.XYZMinVelocity, MainForm.RPC.XYZMaxVelocity))
        Setting.SetValue("HomeOrder", HomeOrder.Text)
        Setting.SetValue("EncoderZEnabled", EncoderZ.Checked)
        Setting.SetValue("HomeImaginary", ImaginaryHome.Checked)
        ' Displacements get Single.MinValue as their second argument, in the same way as the axis
        ' lengths below.
        Setting.SetValue("HomeDisplacementX", LL(HomeDisplacementX.Text, Single.MinValue))
        Setting.SetValue("HomeDisplacementY", LL(HomeDisplacementY.Text, Single.MinValue))
        Setting.SetValue("HomeDisplacementZ", LL(HomeDisplacementZ.Text, Single.MinValue))

        ' Lengths keep their sign: a negative length runs from 0 down to it.
        Setting.SetValue("XEnabled", MotorEnabledX.Checked)
        Setting.SetValue("X2Enabled", X2Enabled.Checked)
        Setting.SetValue("DirectionCWX", DirectionCWX.Checked)
        Setting.SetValue("XLength", LL(LengthX.Text, Single.MinValue))
        ' The step fields are passed 0.000001 rather than Single.MinValue. Calib_Click rescales
        ' these same text boxes.
        Setting.SetValue("StepX", LL(StepX.Text, 0.000001))
        Setting.SetValue("LimitVX", LL(LimitVX.Text))
        Setting.SetValue("XRotaryEnabled", XRotaryEnabled.Checked)
        Setting.SetValue("YEnabled", MotorEnabledY.Checked)
        Setting.SetValue("DirectionCWY", DirectionCWY.Checked)
        Setting.SetValue("YLength", LL(LengthY.Text, Single.MinValue))
        Setting.SetValue("StepY", LL(StepY.Text, 0.000001))
        Setting.SetValue("LimitVY", LL(LimitVY.Text))
        Setting.SetValue("YRotaryEnabled", YRotaryEnabled.Checked)
        Setting.SetValue("ZEnabled", MotorEnabledZ.Checked)
        Setting.SetValue("DirectionCWZ", DirectionCWZ.Checked)
        Setting.SetValue("ZLength", LL(LengthZ.Text, Single.MinValue))
        Setting.SetValue("StepZ", LL(StepZ.Text, 0.000001))
        Setting.SetValue("LimitVZ", LL(LimitVZ.Text))
        Setting.SetValue("UpDownEnabled", UpDownEnabled.Checked)
        Setting.SetValue("ZTangent", ZTangent.Checked)

        Setting.SetValue("ZDetectorEnabled", ZDetectorEnabled.Checked)
        Setting.SetValue("ZDetectorVelocity", LL(ZDetectorVelocity.Text, MainForm.RPC.XYZMinVelocity, MainForm.RPC.XYZMaxVelocity))
        Setting.SetValue("ZDetectorDis", LL(ZDetectorDis.Text))
        Setting.SetValue("ZDetectorThickness", LL(ZDetectorThickness.Text))
        ' Pin assignments are saved through ShortcutModule rather than through SetValue. Flush
        ' comes after every SetValue and after both port saves.
        ShortcutModule.SaveInPortSetting()
        ShortcutModule.SaveOutPortSetting()
        Setting.Flush()
        ' The main form is refreshed only after Flush, so it is not refreshed before the whole
        ' batch has been handed to Setting.
        MainForm.RefreshSystemSetting(False)
        ' Reloading fills every field back from Setting, so after Apply each field shows its value
        ' in the form it was stored.
        SetSetting()
    End Sub

    ''' <summary>
    ''' One row a pin: I1..I16 with the action of InPortArray, O1..O8 with that of OutPortArray.
    ''' </summary>
    Private Sub FillPortLists()
        ' Row positions are zero-based and pins are one-based. ChangeI_Click and ChangeO_Click
        ' rely on this order when they add 1 to the selected index.
        IList.Items.Clear()
        ' Index 0 of InPortArray and OutPortArray is never listed, because the pins start at 1.
        For I As Integer = 1 To ShortcutModule.MaxInPort
            IList.Items.Add("I" & I).SubItems.Add(GetHotkeyText(InPortArray(I)))
        Next
        OList.Items.Clear()
        For I As Integer = 1 To ShortcutModule.MaxOutPort
            OList.Items.Add("O" & I).SubItems.Add(GetOutPortText(OutPortArray(I)))
        Next
        ' Clearing the lists drops any selection, so both Change buttons are turned off to match
        ' until PortList_Click turns them on again.
        ChangeI.Enabled = False
        ChangeO.Enabled = False
    End Sub

    Private Sub ChangeI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeI.Click
        If IList.SelectedItems.Count = 0 Then Exit Sub
        ' SharedKeyIndex passes the one-based pin number to InPortForm. For example, selecting the
        ' third row (index 2) edits pin 3.
        SharedKeyIndex = IList.SelectedItems(0).Index + 1
        If InPortForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then FillPortLists()
    End Sub

    Private Sub ChangeO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeO.Click
        If OList.SelectedItems.Count = 0 Then Exit Sub
        ' The same SharedKeyIndex is shared with OutPortForm. Only one of the two dialogs can be
        ' open at a time, because each is shown modally.
        SharedKeyIndex = OList.SelectedItems(0).Index + 1
        If OutPortForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then FillPortLists()
    End Sub

    ''' <summary>
    ''' InitializeHotkey sets every default; only the input (or output) pins are taken from it.
    ''' </summary>
    Private Sub Default_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultI.Click, DefaultO.Click
        If Message("Are you sure?", MessageForm.MessageTypeEnum.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        ' Clone copies each array, so the saved copies survive whether InitializeHotkey replaces
        ' these arrays or overwrites them in place.
        Dim SavedKeys() As HotkeyStructure = Hotkey.Clone, Remote() As String = RemoteKey.Clone
        Dim Ins() As String = InPortArray.Clone, Outs() As String = OutPortArray.Clone
        ShortcutModule.InitializeHotkey()
        ' The hotkey and remote tables are put back whole, so only the pin table chosen below
        ' keeps its defaults.
        Hotkey = SavedKeys : RemoteKey = Remote
        ' For DefaultI the outputs are restored and the inputs keep their defaults. Any other
        ' sender, here DefaultO, restores the inputs instead. Nothing is saved until Apply, and
        ' Cancel reloads the stored pins.
        If sender Is DefaultI Then OutPortArray = Outs Else InPortArray = Ins
        FillPortLists()
    End Sub

    Private Sub PortList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IList.Click, OList.Click
        ' Both buttons are recomputed on a click in either list, so each Change button follows
        ' only the selection in its own list.
        ChangeI.Enabled = IList.SelectedItems.Count > 0
        ChangeO.Enabled = OList.SelectedItems.Count > 0
    End Sub

    Private Sub IList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IList.DoubleClick
        ' Nothing can be passed here because ChangeI_Click reads only the list selection, and it
        ' exits when no row is selected.
        ChangeI_Click(Nothing, Nothing)
    End Sub

    Private Sub OList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OList.DoubleClick
        ' This works like the input list: a double-click on an empty part of the list does
        ' nothing.
        ChangeO_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The Value argument is ignored. Both panels are set from the two buttons, so the pair stays
    ''' consistent whichever button raised the event.
    ''' </summary>
    Private Sub CNCType_CheckedChanged(ByVal Value As Boolean) Handles Router.CheckedChanged, Cutter.CheckedChanged
        ' Each CNC type shows its own page of settings.
        RouterPanel.Visible = Router.Checked
        CutterPanel.Visible = Cutter.Checked
    End Sub

    Private Sub ImaginaryHome_CheckedChanged(ByVal Value As Boolean) Handles ImaginaryHome.CheckedChanged
        ' An imaginary home takes the present position, so there is no order nor velocity to go.
        HomeOrder.Enabled = Not Value
        HomeAxisOrderL.Enabled = Not Value
        HomeVelocity.Enabled = Not Value
        HomeVelocityL.Enabled = Not Value
    End Sub

    ''' <summary>
    ''' Step calibration: move the axis a distance from zero, measure it on the machine, and the
    ''' step is scaled by measured over shown. CalibTag is the axis (1..3), CalibValue the
    ''' measured distance.
    ''' </summary>
    Private Sub Calib_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibX.Click, CalibY.Click, CalibZ.Click
        ' The axis comes from the sixth character of the button's name. For example, CalibY gives
        ' "Y", which is index 1 in "XYZ", so CalibTag is 2.
        CalibTag = "XYZ".IndexOf(sender.Name.Chars(5)) + 1
        ' Shown is the controller's current position on that axis, read through MainForm.RPC.
        ' Because the move starts from zero, it is the distance shown.
        Dim Shown As Single = Choose(CalibTag, MainForm.RPC.X, MainForm.RPC.Y, MainForm.RPC.Z)
        Dim StepT As TextBox = Choose(CalibTag, StepX, StepY, StepZ)
        ' Zero is rejected because Shown is the divisor in the scaling below.
        If Shown = 0 Then
            Message("Move the axis a distance from zero first.", MessageForm.MessageTypeEnum.OK)
            Exit Sub
        End If
        ' Val gives 0 for empty input, and InputBox returns an empty string when it is cancelled,
        ' so both end the calibration on the next line.
        CalibValue = Val(InputBox("Shown distance : " & Shown & vbCrLf & "Measured distance :", My.Application.Info.Title))
        If CalibValue = 0 Then Exit Sub
        ' Example: a step of 0.01 with 100 shown and 102 measured gives 0.01 * 102 / 100 = 0.0102.
        ' Only the text box changes; the value is stored on Apply.
        StepT.Text = CSng(Val(StepT.Text) * CalibValue / Shown)
    End Sub

    Private Sub Tools_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tools.Click
        ' The tool changer dialog opens modally with this form as owner. Its result is not checked
        ' here, and ToolChangerEnabled is still saved only by Apply.
        MainForm.ToolChanger.ShowDialog(Me)
    End Sub

End Class
