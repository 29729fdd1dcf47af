Partial Class SystemSettingForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SystemSettingForm))
        Me.BCancel = New System.Windows.Forms.Button()
        Me.BApply = New System.Windows.Forms.Button()
        Me.BOK = New System.Windows.Forms.Button()
        Me.ExportSetting = New System.Windows.Forms.SaveFileDialog()
        Me.ImportSetting = New System.Windows.Forms.OpenFileDialog()
        Me.Axis4Tab = New System.Windows.Forms.TabControl()
        Me.SystemCNCType = New System.Windows.Forms.TabPage()
        Me.Cutter = New RadControls.BigRadioButton()
        Me.Router = New RadControls.BigRadioButton()
        Me.Seperator2 = New System.Windows.Forms.Label()
        Me.RouterPanel = New System.Windows.Forms.Panel()
        Me.ScrollStepT = New System.Windows.Forms.TextBox()
        Me.Tools = New System.Windows.Forms.Button()
        Me.ScrollMinT = New System.Windows.Forms.TextBox()
        Me.SignalTitleLRouter = New System.Windows.Forms.Label()
        Me.ScrollMinMaxL = New System.Windows.Forms.Label()
        Me.ToolChangerEnabled = New RadControls.BigCheckBox()
        Me.ScrollMaxT = New System.Windows.Forms.TextBox()
        Me.SignalTitleTRouter = New System.Windows.Forms.TextBox()
        Me.ScrollEnabled = New RadControls.BigCheckBox()
        Me.SpindleRotationCCW = New RadControls.BigRadioButton()
        Me.SpindleRotationCW = New RadControls.BigRadioButton()
        Me.SpindleRotationL = New System.Windows.Forms.Label()
        Me.SpindleDelayL = New System.Windows.Forms.Label()
        Me.SpindleDelayT = New System.Windows.Forms.TextBox()
        Me.CutterPanel = New System.Windows.Forms.Panel()
        Me.Rotary = New RadControls.BigCheckBox()
        Me.AfterCutL = New System.Windows.Forms.Label()
        Me.AfterCut = New System.Windows.Forms.TextBox()
        Me.SignalTitleLCutter = New System.Windows.Forms.Label()
        Me.PreEnabled = New RadControls.BigCheckBox()
        Me.SignalTitleTCutter = New System.Windows.Forms.TextBox()
        Me.PostEnabled = New RadControls.BigCheckBox()
        Me.SystemTabInitiaize = New System.Windows.Forms.TabPage()
        Me.PulseRateL = New System.Windows.Forms.Label()
        Me.PulseRate = New System.Windows.Forms.TextBox()
        Me.StopAngle = New System.Windows.Forms.TextBox()
        Me.StopAngleL = New System.Windows.Forms.Label()
        Me.AccelerationL = New System.Windows.Forms.Label()
        Me.Acceleration = New System.Windows.Forms.TextBox()
        Me.SystemI = New System.Windows.Forms.TabPage()
        Me.DefaultI = New System.Windows.Forms.Button()
        Me.ChangeI = New System.Windows.Forms.Button()
        Me.IListL = New System.Windows.Forms.Label()
        Me.IList = New System.Windows.Forms.ListView()
        Me.InportListI = New System.Windows.Forms.ColumnHeader()
        Me.InportListA = New System.Windows.Forms.ColumnHeader()
        Me.SystemO = New System.Windows.Forms.TabPage()
        Me.DefaultO = New System.Windows.Forms.Button()
        Me.ChangeO = New System.Windows.Forms.Button()
        Me.OListL = New System.Windows.Forms.Label()
        Me.OList = New System.Windows.Forms.ListView()
        Me.OutPortListO = New System.Windows.Forms.ColumnHeader()
        Me.OutPortListA = New System.Windows.Forms.ColumnHeader()
        Me.SystemTabAlarm = New System.Windows.Forms.TabPage()
        Me.HomeIsLimit = New RadControls.BigCheckBox()
        Me.EmergencySwitchEnabled = New RadControls.BigCheckBox()
        Me.AxesAlarmEnabled = New RadControls.BigCheckBox()
        Me.LimitSwitchEnabled = New RadControls.BigCheckBox()
        Me.SystemTabHome = New System.Windows.Forms.TabPage()
        Me.ActualHome = New RadControls.BigRadioButton()
        Me.ImaginaryHome = New RadControls.BigRadioButton()
        Me.HomeDGroup = New System.Windows.Forms.GroupBox()
        Me.HomeDisplacementXL = New System.Windows.Forms.Label()
        Me.HomeDisplacementX = New System.Windows.Forms.TextBox()
        Me.HomeDisplacementYL = New System.Windows.Forms.Label()
        Me.HomeDisplacementY = New System.Windows.Forms.TextBox()
        Me.HomeDisplacementZL = New System.Windows.Forms.Label()
        Me.HomeDisplacementZ = New System.Windows.Forms.TextBox()
        Me.EncoderZ = New RadControls.BigCheckBox()
        Me.HomeOrder = New System.Windows.Forms.ComboBox()
        Me.HomeAxisOrderL = New System.Windows.Forms.Label()
        Me.HomeVelocityL = New System.Windows.Forms.Label()
        Me.HomeVelocity = New System.Windows.Forms.TextBox()
        Me.HomeEnabled = New RadControls.BigCheckBox()
        Me.AxisTabX = New System.Windows.Forms.TabPage()
        Me.LimitVXL = New System.Windows.Forms.Label()
        Me.LimitVX = New System.Windows.Forms.TextBox()
        Me.XRotaryEnabled = New RadControls.BigCheckBox()
        Me.CalibX = New System.Windows.Forms.Button()
        Me.X2Enabled = New RadControls.BigCheckBox()
        Me.LengthXL = New System.Windows.Forms.Label()
        Me.LengthX = New System.Windows.Forms.TextBox()
        Me.DirectionCWX = New RadControls.BigCheckBox()
        Me.MotorEnabledX = New RadControls.BigCheckBox()
        Me.StepXL = New System.Windows.Forms.Label()
        Me.StepX = New System.Windows.Forms.TextBox()
        Me.AxisTabY = New System.Windows.Forms.TabPage()
        Me.LimitVYL = New System.Windows.Forms.Label()
        Me.LimitVY = New System.Windows.Forms.TextBox()
        Me.YRotaryEnabled = New RadControls.BigCheckBox()
        Me.CalibY = New System.Windows.Forms.Button()
        Me.LengthYL = New System.Windows.Forms.Label()
        Me.LengthY = New System.Windows.Forms.TextBox()
        Me.DirectionCWY = New RadControls.BigCheckBox()
        Me.MotorEnabledY = New RadControls.BigCheckBox()
        Me.StepYL = New System.Windows.Forms.Label()
        Me.StepY = New System.Windows.Forms.TextBox()
        Me.AxisTabZ = New System.Windows.Forms.TabPage()
        Me.LimitVZL = New System.Windows.Forms.Label()
        Me.LimitVZ = New System.Windows.Forms.TextBox()
        Me.CalibZ = New System.Windows.Forms.Button()
        Me.ZTangent = New RadControls.BigCheckBox()
        Me.UpDownEnabled = New RadControls.BigCheckBox()
        Me.LengthZL = New System.Windows.Forms.Label()
        Me.LengthZ = New System.Windows.Forms.TextBox()
        Me.DirectionCWZ = New RadControls.BigCheckBox()
        Me.MotorEnabledZ = New RadControls.BigCheckBox()
        Me.StepZL = New System.Windows.Forms.Label()
        Me.StepZ = New System.Windows.Forms.TextBox()
        Me.AxisTabDetector = New System.Windows.Forms.TabPage()
        Me.ZDetectorGroup = New System.Windows.Forms.GroupBox()
        Me.ZDetectorThicknessL = New System.Windows.Forms.Label()
        Me.ZDetectorThickness = New System.Windows.Forms.TextBox()
        Me.ZDetectorEnabled = New RadControls.BigCheckBox()
        Me.ZDetectorVelocityL = New System.Windows.Forms.Label()
        Me.ZDetectorVelocity = New System.Windows.Forms.TextBox()
        Me.ZDetectorDisL = New System.Windows.Forms.Label()
        Me.ZDetectorDis = New System.Windows.Forms.TextBox()
        Me.HomeNecessary = New RadControls.BigCheckBox()
        Me.Axis4Tab.SuspendLayout()
        Me.SystemCNCType.SuspendLayout()
        Me.RouterPanel.SuspendLayout()
        Me.CutterPanel.SuspendLayout()
        Me.SystemTabInitiaize.SuspendLayout()
        Me.SystemI.SuspendLayout()
        Me.SystemO.SuspendLayout()
        Me.SystemTabAlarm.SuspendLayout()
        Me.SystemTabHome.SuspendLayout()
        Me.HomeDGroup.SuspendLayout()
        Me.AxisTabX.SuspendLayout()
        Me.AxisTabY.SuspendLayout()
        Me.AxisTabZ.SuspendLayout()
        Me.AxisTabDetector.SuspendLayout()
        Me.ZDetectorGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'BCancel
        '
        Me.BCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BCancel.Location = New System.Drawing.Point(584, 475)
        Me.BCancel.Margin = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.BCancel.Name = "BCancel"
        Me.BCancel.Size = New System.Drawing.Size(112, 56)
        Me.BCancel.TabIndex = 5
        Me.BCancel.Text = "Cancel"
        Me.BCancel.UseVisualStyleBackColor = True
        '
        'BApply
        '
        Me.BApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BApply.Location = New System.Drawing.Point(584, 81)
        Me.BApply.Margin = New System.Windows.Forms.Padding(8, 8, 0, 0)
        Me.BApply.Name = "BApply"
        Me.BApply.Size = New System.Drawing.Size(112, 56)
        Me.BApply.TabIndex = 2
        Me.BApply.Tag = "FPBJ"
        Me.BApply.Text = "Apply"
        Me.BApply.UseVisualStyleBackColor = True
        '
        'BOK
        '
        Me.BOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BOK.Location = New System.Drawing.Point(584, 17)
        Me.BOK.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.BOK.Name = "BOK"
        Me.BOK.Size = New System.Drawing.Size(112, 56)
        Me.BOK.TabIndex = 1
        Me.BOK.Tag = "FPBJ"
        Me.BOK.Text = "OK"
        Me.BOK.UseVisualStyleBackColor = True
        '
        'ExportSetting
        '
        Me.ExportSetting.Filter = "BRINETO Setting Format|*.rsf"
        '
        'ImportSetting
        '
        Me.ImportSetting.Filter = "BRINETO Setting Format|*.rsf"
        '
        'Axis4Tab
        '
        Me.Axis4Tab.Controls.Add(Me.SystemCNCType)
        Me.Axis4Tab.Controls.Add(Me.SystemTabInitiaize)
        Me.Axis4Tab.Controls.Add(Me.SystemI)
        Me.Axis4Tab.Controls.Add(Me.SystemO)
        Me.Axis4Tab.Controls.Add(Me.SystemTabAlarm)
        Me.Axis4Tab.Controls.Add(Me.SystemTabHome)
        Me.Axis4Tab.Controls.Add(Me.AxisTabX)
        Me.Axis4Tab.Controls.Add(Me.AxisTabY)
        Me.Axis4Tab.Controls.Add(Me.AxisTabZ)
        Me.Axis4Tab.Controls.Add(Me.AxisTabDetector)
        Me.Axis4Tab.ItemSize = New System.Drawing.Size(81, 56)
        Me.Axis4Tab.Location = New System.Drawing.Point(17, 17)
        Me.Axis4Tab.Margin = New System.Windows.Forms.Padding(0)
        Me.Axis4Tab.Multiline = True
        Me.Axis4Tab.Name = "Axis4Tab"
        Me.Axis4Tab.Padding = New System.Drawing.Point(0, 0)
        Me.Axis4Tab.SelectedIndex = 0
        Me.Axis4Tab.Size = New System.Drawing.Size(554, 514)
        Me.Axis4Tab.TabIndex = 1001
        '
        'SystemCNCType
        '
        Me.SystemCNCType.Controls.Add(Me.Cutter)
        Me.SystemCNCType.Controls.Add(Me.Router)
        Me.SystemCNCType.Controls.Add(Me.Seperator2)
        Me.SystemCNCType.Controls.Add(Me.RouterPanel)
        Me.SystemCNCType.Controls.Add(Me.CutterPanel)
        Me.SystemCNCType.Location = New System.Drawing.Point(4, 116)
        Me.SystemCNCType.Name = "SystemCNCType"
        Me.SystemCNCType.Size = New System.Drawing.Size(546, 394)
        Me.SystemCNCType.TabIndex = 6
        Me.SystemCNCType.Tag = ""
        Me.SystemCNCType.Text = "CNC Type"
        Me.SystemCNCType.UseVisualStyleBackColor = True
        '
        'Cutter
        '
        Me.Cutter.Checked = False
        Me.Cutter.Location = New System.Drawing.Point(128, 35)
        Me.Cutter.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.Cutter.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Cutter.Name = "Cutter"
        Me.Cutter.Size = New System.Drawing.Size(112, 33)
        Me.Cutter.TabIndex = 1102
        Me.Cutter.Tag = "A<>FPBJ"
        Me.Cutter.TextValue = "Cutter"
        '
        'Router
        '
        Me.Router.Checked = False
        Me.Router.Location = New System.Drawing.Point(8, 35)
        Me.Router.Margin = New System.Windows.Forms.Padding(8)
        Me.Router.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Router.Name = "Router"
        Me.Router.Size = New System.Drawing.Size(112, 33)
        Me.Router.TabIndex = 1101
        Me.Router.Tag = "A<>FPBJ"
        Me.Router.TextValue = "Router"
        '
        'Seperator2
        '
        Me.Seperator2.AutoSize = True
        Me.Seperator2.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Seperator2.Location = New System.Drawing.Point(5, 72)
        Me.Seperator2.Name = "Seperator2"
        Me.Seperator2.Size = New System.Drawing.Size(532, 14)
        Me.Seperator2.TabIndex = 1155
        Me.Seperator2.Text = "---------------------------------------------------------------------------"
        '
        'RouterPanel
        '
        Me.RouterPanel.Controls.Add(Me.ScrollStepT)
        Me.RouterPanel.Controls.Add(Me.Tools)
        Me.RouterPanel.Controls.Add(Me.ScrollMinT)
        Me.RouterPanel.Controls.Add(Me.SignalTitleLRouter)
        Me.RouterPanel.Controls.Add(Me.ScrollMinMaxL)
        Me.RouterPanel.Controls.Add(Me.ToolChangerEnabled)
        Me.RouterPanel.Controls.Add(Me.ScrollMaxT)
        Me.RouterPanel.Controls.Add(Me.SignalTitleTRouter)
        Me.RouterPanel.Controls.Add(Me.ScrollEnabled)
        Me.RouterPanel.Controls.Add(Me.SpindleRotationCCW)
        Me.RouterPanel.Controls.Add(Me.SpindleRotationCW)
        Me.RouterPanel.Controls.Add(Me.SpindleRotationL)
        Me.RouterPanel.Controls.Add(Me.SpindleDelayL)
        Me.RouterPanel.Controls.Add(Me.SpindleDelayT)
        Me.RouterPanel.Location = New System.Drawing.Point(0, 80)
        Me.RouterPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.RouterPanel.Name = "RouterPanel"
        Me.RouterPanel.Size = New System.Drawing.Size(546, 314)
        Me.RouterPanel.TabIndex = 1120
        Me.RouterPanel.Tag = ""
        Me.RouterPanel.Visible = False
        '
        'ScrollStepT
        '
        Me.ScrollStepT.Location = New System.Drawing.Point(457, 274)
        Me.ScrollStepT.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ScrollStepT.Name = "ScrollStepT"
        Me.ScrollStepT.Size = New System.Drawing.Size(80, 31)
        Me.ScrollStepT.TabIndex = 1154
        Me.ScrollStepT.Tag = "A<>FPBJ"
        '
        'Tools
        '
        Me.Tools.Location = New System.Drawing.Point(425, 138)
        Me.Tools.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.Tools.Name = "Tools"
        Me.Tools.Size = New System.Drawing.Size(112, 56)
        Me.Tools.TabIndex = 1130
        Me.Tools.Tag = ""
        Me.Tools.Text = "Tools"
        Me.Tools.UseVisualStyleBackColor = True
        '
        'ScrollMinT
        '
        Me.ScrollMinT.Location = New System.Drawing.Point(281, 274)
        Me.ScrollMinT.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ScrollMinT.Name = "ScrollMinT"
        Me.ScrollMinT.Size = New System.Drawing.Size(80, 31)
        Me.ScrollMinT.TabIndex = 1152
        Me.ScrollMinT.Tag = "A<>FPBJ"
        '
        'SignalTitleLRouter
        '
        Me.SignalTitleLRouter.AutoSize = True
        Me.SignalTitleLRouter.Location = New System.Drawing.Point(8, 89)
        Me.SignalTitleLRouter.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.SignalTitleLRouter.Name = "SignalTitleLRouter"
        Me.SignalTitleLRouter.Size = New System.Drawing.Size(166, 23)
        Me.SignalTitleLRouter.TabIndex = 1126
        Me.SignalTitleLRouter.Tag = "A<>FPBJ"
        Me.SignalTitleLRouter.Text = "Signal Title"
        '
        'ScrollMinMaxL
        '
        Me.ScrollMinMaxL.AutoSize = True
        Me.ScrollMinMaxL.Location = New System.Drawing.Point(279, 248)
        Me.ScrollMinMaxL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.ScrollMinMaxL.Name = "ScrollMinMaxL"
        Me.ScrollMinMaxL.Size = New System.Drawing.Size(244, 23)
        Me.ScrollMinMaxL.TabIndex = 1151
        Me.ScrollMinMaxL.Tag = "A<>FPBJ"
        Me.ScrollMinMaxL.Text = " Min    Max   Step"
        '
        'ToolChangerEnabled
        '
        Me.ToolChangerEnabled.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolChangerEnabled.Checked = False
        Me.ToolChangerEnabled.Location = New System.Drawing.Point(7, 162)
        Me.ToolChangerEnabled.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.ToolChangerEnabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.ToolChangerEnabled.Name = "ToolChangerEnabled"
        Me.ToolChangerEnabled.Size = New System.Drawing.Size(410, 32)
        Me.ToolChangerEnabled.TabIndex = 1028
        Me.ToolChangerEnabled.Tag = "A<>FPBJ"
        Me.ToolChangerEnabled.TextValue = "Tool Changer Enabled"
        '
        'ScrollMaxT
        '
        Me.ScrollMaxT.Location = New System.Drawing.Point(369, 274)
        Me.ScrollMaxT.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.ScrollMaxT.Name = "ScrollMaxT"
        Me.ScrollMaxT.Size = New System.Drawing.Size(80, 31)
        Me.ScrollMaxT.TabIndex = 1153
        Me.ScrollMaxT.Tag = "A<>FPBJ"
        '
        'SignalTitleTRouter
        '
        Me.SignalTitleTRouter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SignalTitleTRouter.Location = New System.Drawing.Point(426, 86)
        Me.SignalTitleTRouter.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.SignalTitleTRouter.Name = "SignalTitleTRouter"
        Me.SignalTitleTRouter.Size = New System.Drawing.Size(112, 31)
        Me.SignalTitleTRouter.TabIndex = 1127
        Me.SignalTitleTRouter.Tag = "A<>FPBJ"
        '
        'ScrollEnabled
        '
        Me.ScrollEnabled.Checked = False
        Me.ScrollEnabled.Location = New System.Drawing.Point(7, 275)
        Me.ScrollEnabled.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.ScrollEnabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.ScrollEnabled.Name = "ScrollEnabled"
        Me.ScrollEnabled.Size = New System.Drawing.Size(252, 32)
        Me.ScrollEnabled.TabIndex = 1150
        Me.ScrollEnabled.Tag = "A<>FPBJ"
        Me.ScrollEnabled.TextValue = "Scroll Enabled"
        '
        'SpindleRotationCCW
        '
        Me.SpindleRotationCCW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SpindleRotationCCW.Checked = False
        Me.SpindleRotationCCW.Location = New System.Drawing.Point(466, 6)
        Me.SpindleRotationCCW.Margin = New System.Windows.Forms.Padding(8)
        Me.SpindleRotationCCW.MinimumSize = New System.Drawing.Size(24, 24)
        Me.SpindleRotationCCW.Name = "SpindleRotationCCW"
        Me.SpindleRotationCCW.Size = New System.Drawing.Size(72, 33)
        Me.SpindleRotationCCW.TabIndex = 1123
        Me.SpindleRotationCCW.Tag = "A<>FPBJ"
        Me.SpindleRotationCCW.TextValue = "CCW"
        '
        'SpindleRotationCW
        '
        Me.SpindleRotationCW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SpindleRotationCW.Checked = False
        Me.SpindleRotationCW.Location = New System.Drawing.Point(386, 6)
        Me.SpindleRotationCW.Margin = New System.Windows.Forms.Padding(8, 8, 0, 0)
        Me.SpindleRotationCW.MinimumSize = New System.Drawing.Size(24, 24)
        Me.SpindleRotationCW.Name = "SpindleRotationCW"
        Me.SpindleRotationCW.Size = New System.Drawing.Size(72, 33)
        Me.SpindleRotationCW.TabIndex = 1122
        Me.SpindleRotationCW.Tag = "A<>FPBJ"
        Me.SpindleRotationCW.TextValue = "CW"
        '
        'SpindleRotationL
        '
        Me.SpindleRotationL.Location = New System.Drawing.Point(8, 6)
        Me.SpindleRotationL.Name = "SpindleRotationL"
        Me.SpindleRotationL.Size = New System.Drawing.Size(305, 33)
        Me.SpindleRotationL.TabIndex = 1121
        Me.SpindleRotationL.Tag = "A<>FPBJ"
        Me.SpindleRotationL.Text = "Spindle Rotation"
        Me.SpindleRotationL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpindleDelayL
        '
        Me.SpindleDelayL.AutoSize = True
        Me.SpindleDelayL.Location = New System.Drawing.Point(8, 50)
        Me.SpindleDelayL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.SpindleDelayL.Name = "SpindleDelayL"
        Me.SpindleDelayL.Size = New System.Drawing.Size(348, 23)
        Me.SpindleDelayL.TabIndex = 1124
        Me.SpindleDelayL.Tag = "A<>FPBJ"
        Me.SpindleDelayL.Text = "Spindle Delay(MilliSecond)"
        '
        'SpindleDelayT
        '
        Me.SpindleDelayT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SpindleDelayT.Location = New System.Drawing.Point(426, 47)
        Me.SpindleDelayT.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.SpindleDelayT.Name = "SpindleDelayT"
        Me.SpindleDelayT.Size = New System.Drawing.Size(112, 31)
        Me.SpindleDelayT.TabIndex = 1125
        Me.SpindleDelayT.Tag = "A<>FPBJ"
        '
        'CutterPanel
        '
        Me.CutterPanel.Controls.Add(Me.Rotary)
        Me.CutterPanel.Controls.Add(Me.AfterCutL)
        Me.CutterPanel.Controls.Add(Me.AfterCut)
        Me.CutterPanel.Controls.Add(Me.SignalTitleLCutter)
        Me.CutterPanel.Controls.Add(Me.PreEnabled)
        Me.CutterPanel.Controls.Add(Me.SignalTitleTCutter)
        Me.CutterPanel.Controls.Add(Me.PostEnabled)
        Me.CutterPanel.Location = New System.Drawing.Point(0, 80)
        Me.CutterPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.CutterPanel.Name = "CutterPanel"
        Me.CutterPanel.Size = New System.Drawing.Size(546, 314)
        Me.CutterPanel.TabIndex = 1110
        Me.CutterPanel.Tag = "A<>FPBJ"
        Me.CutterPanel.Visible = False
        '
        'Rotary
        '
        Me.Rotary.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Rotary.Checked = False
        Me.Rotary.Location = New System.Drawing.Point(8, 274)
        Me.Rotary.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.Rotary.MinimumSize = New System.Drawing.Size(0, 32)
        Me.Rotary.Name = "Rotary"
        Me.Rotary.Size = New System.Drawing.Size(524, 32)
        Me.Rotary.TabIndex = 1117
        Me.Rotary.Tag = "A<>FPBJ"
        Me.Rotary.TextValue = "Rotary Enabled"
        '
        'AfterCutL
        '
        Me.AfterCutL.AutoSize = True
        Me.AfterCutL.Location = New System.Drawing.Point(9, 89)
        Me.AfterCutL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.AfterCutL.Name = "AfterCutL"
        Me.AfterCutL.Size = New System.Drawing.Size(244, 23)
        Me.AfterCutL.TabIndex = 1115
        Me.AfterCutL.Tag = "A<>FPBJ"
        Me.AfterCutL.Text = "After Cut Delay(s)"
        '
        'AfterCut
        '
        Me.AfterCut.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AfterCut.Location = New System.Drawing.Point(427, 86)
        Me.AfterCut.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.AfterCut.Name = "AfterCut"
        Me.AfterCut.Size = New System.Drawing.Size(112, 31)
        Me.AfterCut.TabIndex = 1116
        Me.AfterCut.Tag = "A<>FPBJ"
        '
        'SignalTitleLCutter
        '
        Me.SignalTitleLCutter.AutoSize = True
        Me.SignalTitleLCutter.Location = New System.Drawing.Point(9, 128)
        Me.SignalTitleLCutter.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.SignalTitleLCutter.Name = "SignalTitleLCutter"
        Me.SignalTitleLCutter.Size = New System.Drawing.Size(166, 23)
        Me.SignalTitleLCutter.TabIndex = 1113
        Me.SignalTitleLCutter.Tag = "A<>FPBJ"
        Me.SignalTitleLCutter.Text = "Signal Title"
        '
        'PreEnabled
        '
        Me.PreEnabled.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PreEnabled.Checked = False
        Me.PreEnabled.Location = New System.Drawing.Point(12, 7)
        Me.PreEnabled.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.PreEnabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.PreEnabled.Name = "PreEnabled"
        Me.PreEnabled.Size = New System.Drawing.Size(526, 32)
        Me.PreEnabled.TabIndex = 1111
        Me.PreEnabled.Tag = "A<>FPBJ"
        Me.PreEnabled.TextValue = "Precut Delay Enabled"
        '
        'SignalTitleTCutter
        '
        Me.SignalTitleTCutter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SignalTitleTCutter.Location = New System.Drawing.Point(427, 125)
        Me.SignalTitleTCutter.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.SignalTitleTCutter.Name = "SignalTitleTCutter"
        Me.SignalTitleTCutter.Size = New System.Drawing.Size(112, 31)
        Me.SignalTitleTCutter.TabIndex = 1114
        Me.SignalTitleTCutter.Tag = "A<>FPBJ"
        '
        'PostEnabled
        '
        Me.PostEnabled.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PostEnabled.Checked = False
        Me.PostEnabled.Location = New System.Drawing.Point(12, 46)
        Me.PostEnabled.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.PostEnabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.PostEnabled.Name = "PostEnabled"
        Me.PostEnabled.Size = New System.Drawing.Size(526, 32)
        Me.PostEnabled.TabIndex = 1112
        Me.PostEnabled.Tag = "A<>FPBJ"
        Me.PostEnabled.TextValue = "Cut Delay Enabled"
        '
        'SystemTabInitiaize
        '
        Me.SystemTabInitiaize.Controls.Add(Me.PulseRateL)
        Me.SystemTabInitiaize.Controls.Add(Me.PulseRate)
        Me.SystemTabInitiaize.Controls.Add(Me.StopAngle)
        Me.SystemTabInitiaize.Controls.Add(Me.StopAngleL)
        Me.SystemTabInitiaize.Controls.Add(Me.AccelerationL)
        Me.SystemTabInitiaize.Controls.Add(Me.Acceleration)
        Me.SystemTabInitiaize.Location = New System.Drawing.Point(4, 116)
        Me.SystemTabInitiaize.Name = "SystemTabInitiaize"
        Me.SystemTabInitiaize.Size = New System.Drawing.Size(546, 394)
        Me.SystemTabInitiaize.TabIndex = 5
        Me.SystemTabInitiaize.Tag = "A<>FPBJ"
        Me.SystemTabInitiaize.Text = "Initialize"
        Me.SystemTabInitiaize.UseVisualStyleBackColor = True
        '
        'PulseRateL
        '
        Me.PulseRateL.AutoSize = True
        Me.PulseRateL.Location = New System.Drawing.Point(8, 281)
        Me.PulseRateL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.PulseRateL.Name = "PulseRateL"
        Me.PulseRateL.Size = New System.Drawing.Size(205, 23)
        Me.PulseRateL.TabIndex = 1210
        Me.PulseRateL.Tag = ""
        Me.PulseRateL.Text = "Pulse Rate(pps)"
        '
        'PulseRate
        '
        Me.PulseRate.Location = New System.Drawing.Point(426, 277)
        Me.PulseRate.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.PulseRate.Name = "PulseRate"
        Me.PulseRate.Size = New System.Drawing.Size(112, 31)
        Me.PulseRate.TabIndex = 1200
        Me.PulseRate.Tag = ""
        '
        'StopAngle
        '
        Me.StopAngle.Location = New System.Drawing.Point(426, 355)
        Me.StopAngle.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.StopAngle.Name = "StopAngle"
        Me.StopAngle.Size = New System.Drawing.Size(112, 31)
        Me.StopAngle.TabIndex = 1202
        Me.StopAngle.Tag = ""
        '
        'StopAngleL
        '
        Me.StopAngleL.AutoSize = True
        Me.StopAngleL.Location = New System.Drawing.Point(8, 359)
        Me.StopAngleL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.StopAngleL.Name = "StopAngleL"
        Me.StopAngleL.Size = New System.Drawing.Size(244, 23)
        Me.StopAngleL.TabIndex = 1212
        Me.StopAngleL.Tag = ""
        Me.StopAngleL.Text = "Stop Angle(Degree)"
        '
        'AccelerationL
        '
        Me.AccelerationL.AutoSize = True
        Me.AccelerationL.Location = New System.Drawing.Point(8, 320)
        Me.AccelerationL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.AccelerationL.Name = "AccelerationL"
        Me.AccelerationL.Size = New System.Drawing.Size(400, 23)
        Me.AccelerationL.TabIndex = 1211
        Me.AccelerationL.Tag = ""
        Me.AccelerationL.Text = "Acceleration Time(MilliSecond)"
        '
        'Acceleration
        '
        Me.Acceleration.Location = New System.Drawing.Point(426, 316)
        Me.Acceleration.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.Acceleration.Name = "Acceleration"
        Me.Acceleration.Size = New System.Drawing.Size(112, 31)
        Me.Acceleration.TabIndex = 1201
        Me.Acceleration.Tag = ""
        '
        'SystemI
        '
        Me.SystemI.Controls.Add(Me.DefaultI)
        Me.SystemI.Controls.Add(Me.ChangeI)
        Me.SystemI.Controls.Add(Me.IListL)
        Me.SystemI.Controls.Add(Me.IList)
        Me.SystemI.Location = New System.Drawing.Point(4, 60)
        Me.SystemI.Name = "SystemI"
        Me.SystemI.Size = New System.Drawing.Size(546, 450)
        Me.SystemI.TabIndex = 8
        Me.SystemI.Tag = ""
        Me.SystemI.Text = "  I"
        Me.SystemI.UseVisualStyleBackColor = True
        '
        'DefaultI
        '
        Me.DefaultI.Location = New System.Drawing.Point(426, 330)
        Me.DefaultI.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.DefaultI.Name = "DefaultI"
        Me.DefaultI.Size = New System.Drawing.Size(112, 56)
        Me.DefaultI.TabIndex = 2103
        Me.DefaultI.Tag = "AFPBJ"
        Me.DefaultI.Text = "Default"
        Me.DefaultI.UseVisualStyleBackColor = True
        '
        'ChangeI
        '
        Me.ChangeI.Location = New System.Drawing.Point(8, 330)
        Me.ChangeI.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ChangeI.Name = "ChangeI"
        Me.ChangeI.Size = New System.Drawing.Size(112, 56)
        Me.ChangeI.TabIndex = 2102
        Me.ChangeI.Tag = ""
        Me.ChangeI.Text = "Change"
        Me.ChangeI.UseVisualStyleBackColor = True
        '
        'IListL
        '
        Me.IListL.BackColor = System.Drawing.SystemColors.Control
        Me.IListL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IListL.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.IListL.Location = New System.Drawing.Point(8, 20)
        Me.IListL.Margin = New System.Windows.Forms.Padding(8)
        Me.IListL.Name = "IListL"
        Me.IListL.Size = New System.Drawing.Size(530, 28)
        Me.IListL.TabIndex = 2100
        Me.IListL.Tag = "AFPBJ"
        Me.IListL.Text = "InPort   Action"
        Me.IListL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'IList
        '
        Me.IList.AutoArrange = False
        Me.IList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.InportListI, Me.InportListA})
        Me.IList.FullRowSelect = True
        Me.IList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.IList.HideSelection = False
        Me.IList.LabelWrap = False
        Me.IList.Location = New System.Drawing.Point(8, 47)
        Me.IList.Margin = New System.Windows.Forms.Padding(8)
        Me.IList.MultiSelect = False
        Me.IList.Name = "IList"
        Me.IList.Size = New System.Drawing.Size(530, 275)
        Me.IList.TabIndex = 2101
        Me.IList.Tag = ""
        Me.IList.UseCompatibleStateImageBehavior = False
        Me.IList.View = System.Windows.Forms.View.Details
        '
        'InportListI
        '
        Me.InportListI.Text = "Action"
        Me.InportListI.Width = 116
        '
        'InportListA
        '
        Me.InportListA.Text = "Hotkey"
        Me.InportListA.Width = 388
        '
        'SystemO
        '
        Me.SystemO.Controls.Add(Me.DefaultO)
        Me.SystemO.Controls.Add(Me.ChangeO)
        Me.SystemO.Controls.Add(Me.OListL)
        Me.SystemO.Controls.Add(Me.OList)
        Me.SystemO.Location = New System.Drawing.Point(4, 60)
        Me.SystemO.Name = "SystemO"
        Me.SystemO.Size = New System.Drawing.Size(546, 450)
        Me.SystemO.TabIndex = 9
        Me.SystemO.Tag = ""
        Me.SystemO.Text = "  O"
        Me.SystemO.UseVisualStyleBackColor = True
        '
        'DefaultO
        '
        Me.DefaultO.Location = New System.Drawing.Point(426, 330)
        Me.DefaultO.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.DefaultO.Name = "DefaultO"
        Me.DefaultO.Size = New System.Drawing.Size(112, 56)
        Me.DefaultO.TabIndex = 2203
        Me.DefaultO.Tag = "AFPBJ"
        Me.DefaultO.Text = "Default"
        Me.DefaultO.UseVisualStyleBackColor = True
        '
        'ChangeO
        '
        Me.ChangeO.Location = New System.Drawing.Point(8, 330)
        Me.ChangeO.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ChangeO.Name = "ChangeO"
        Me.ChangeO.Size = New System.Drawing.Size(112, 56)
        Me.ChangeO.TabIndex = 2202
        Me.ChangeO.Tag = ""
        Me.ChangeO.Text = "Change"
        Me.ChangeO.UseVisualStyleBackColor = True
        '
        'OListL
        '
        Me.OListL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OListL.BackColor = System.Drawing.SystemColors.Control
        Me.OListL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.OListL.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.OListL.Location = New System.Drawing.Point(8, 20)
        Me.OListL.Margin = New System.Windows.Forms.Padding(8)
        Me.OListL.Name = "OListL"
        Me.OListL.Size = New System.Drawing.Size(530, 28)
        Me.OListL.TabIndex = 2200
        Me.OListL.Tag = "AFPBJ"
        Me.OListL.Text = "OutPort  Action"
        Me.OListL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OList
        '
        Me.OList.AutoArrange = False
        Me.OList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.OutPortListO, Me.OutPortListA})
        Me.OList.FullRowSelect = True
        Me.OList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.OList.HideSelection = False
        Me.OList.LabelWrap = False
        Me.OList.Location = New System.Drawing.Point(8, 47)
        Me.OList.Margin = New System.Windows.Forms.Padding(8)
        Me.OList.MultiSelect = False
        Me.OList.Name = "OList"
        Me.OList.Size = New System.Drawing.Size(530, 275)
        Me.OList.TabIndex = 2201
        Me.OList.Tag = ""
        Me.OList.UseCompatibleStateImageBehavior = False
        Me.OList.View = System.Windows.Forms.View.Details
        '
        'OutPortListO
        '
        Me.OutPortListO.Text = "Action"
        Me.OutPortListO.Width = 116
        '
        'OutPortListA
        '
        Me.OutPortListA.Text = "Hotkey"
        Me.OutPortListA.Width = 406
        '
        'SystemTabAlarm
        '
        Me.SystemTabAlarm.Controls.Add(Me.HomeIsLimit)
        Me.SystemTabAlarm.Controls.Add(Me.EmergencySwitchEnabled)
        Me.SystemTabAlarm.Controls.Add(Me.AxesAlarmEnabled)
        Me.SystemTabAlarm.Controls.Add(Me.LimitSwitchEnabled)
        Me.SystemTabAlarm.Location = New System.Drawing.Point(4, 60)
        Me.SystemTabAlarm.Name = "SystemTabAlarm"
        Me.SystemTabAlarm.Size = New System.Drawing.Size(546, 450)
        Me.SystemTabAlarm.TabIndex = 3
        Me.SystemTabAlarm.Tag = "AFPBJ"
        Me.SystemTabAlarm.Text = " Alarm "
        Me.SystemTabAlarm.UseVisualStyleBackColor = True
        '
        'HomeIsLimit
        '
        Me.HomeIsLimit.Checked = False
        Me.HomeIsLimit.Location = New System.Drawing.Point(37, 354)
        Me.HomeIsLimit.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.HomeIsLimit.MinimumSize = New System.Drawing.Size(0, 32)
        Me.HomeIsLimit.Name = "HomeIsLimit"
        Me.HomeIsLimit.Size = New System.Drawing.Size(501, 32)
        Me.HomeIsLimit.TabIndex = 1303
        Me.HomeIsLimit.Tag = ""
        Me.HomeIsLimit.TextValue = "Use Home Switches as Limit Switches"
        '
        'EmergencySwitchEnabled
        '
        Me.EmergencySwitchEnabled.Checked = False
        Me.EmergencySwitchEnabled.Location = New System.Drawing.Point(8, 274)
        Me.EmergencySwitchEnabled.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.EmergencySwitchEnabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.EmergencySwitchEnabled.Name = "EmergencySwitchEnabled"
        Me.EmergencySwitchEnabled.Size = New System.Drawing.Size(530, 32)
        Me.EmergencySwitchEnabled.TabIndex = 1301
        Me.EmergencySwitchEnabled.Tag = ""
        Me.EmergencySwitchEnabled.TextValue = "Emergency Switch Enabled"
        '
        'AxesAlarmEnabled
        '
        Me.AxesAlarmEnabled.Checked = False
        Me.AxesAlarmEnabled.Location = New System.Drawing.Point(8, 234)
        Me.AxesAlarmEnabled.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.AxesAlarmEnabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.AxesAlarmEnabled.Name = "AxesAlarmEnabled"
        Me.AxesAlarmEnabled.Size = New System.Drawing.Size(530, 32)
        Me.AxesAlarmEnabled.TabIndex = 1300
        Me.AxesAlarmEnabled.Tag = ""
        Me.AxesAlarmEnabled.TextValue = "Axes Alarm Enabled"
        '
        'LimitSwitchEnabled
        '
        Me.LimitSwitchEnabled.Checked = False
        Me.LimitSwitchEnabled.Location = New System.Drawing.Point(8, 314)
        Me.LimitSwitchEnabled.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.LimitSwitchEnabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.LimitSwitchEnabled.Name = "LimitSwitchEnabled"
        Me.LimitSwitchEnabled.Size = New System.Drawing.Size(530, 32)
        Me.LimitSwitchEnabled.TabIndex = 1302
        Me.LimitSwitchEnabled.Tag = ""
        Me.LimitSwitchEnabled.TextValue = "Limit Switches Enabled"
        '
        'SystemTabHome
        '
        Me.SystemTabHome.Controls.Add(Me.HomeNecessary)
        Me.SystemTabHome.Controls.Add(Me.ActualHome)
        Me.SystemTabHome.Controls.Add(Me.ImaginaryHome)
        Me.SystemTabHome.Controls.Add(Me.HomeDGroup)
        Me.SystemTabHome.Controls.Add(Me.EncoderZ)
        Me.SystemTabHome.Controls.Add(Me.HomeOrder)
        Me.SystemTabHome.Controls.Add(Me.HomeAxisOrderL)
        Me.SystemTabHome.Controls.Add(Me.HomeVelocityL)
        Me.SystemTabHome.Controls.Add(Me.HomeVelocity)
        Me.SystemTabHome.Controls.Add(Me.HomeEnabled)
        Me.SystemTabHome.Location = New System.Drawing.Point(4, 116)
        Me.SystemTabHome.Name = "SystemTabHome"
        Me.SystemTabHome.Size = New System.Drawing.Size(546, 394)
        Me.SystemTabHome.TabIndex = 4
        Me.SystemTabHome.Tag = "AFPBJ"
        Me.SystemTabHome.Text = " Home "
        Me.SystemTabHome.UseVisualStyleBackColor = True
        '
        'ActualHome
        '
        Me.ActualHome.Checked = False
        Me.ActualHome.Location = New System.Drawing.Point(8, 8)
        Me.ActualHome.Margin = New System.Windows.Forms.Padding(8)
        Me.ActualHome.MinimumSize = New System.Drawing.Size(24, 24)
        Me.ActualHome.Name = "ActualHome"
        Me.ActualHome.Size = New System.Drawing.Size(257, 33)
        Me.ActualHome.TabIndex = 1400
        Me.ActualHome.Tag = ""
        Me.ActualHome.TextValue = "Actual Home"
        '
        'ImaginaryHome
        '
        Me.ImaginaryHome.Checked = False
        Me.ImaginaryHome.Location = New System.Drawing.Point(281, 8)
        Me.ImaginaryHome.Margin = New System.Windows.Forms.Padding(8)
        Me.ImaginaryHome.MinimumSize = New System.Drawing.Size(24, 24)
        Me.ImaginaryHome.Name = "ImaginaryHome"
        Me.ImaginaryHome.Size = New System.Drawing.Size(257, 33)
        Me.ImaginaryHome.TabIndex = 1401
        Me.ImaginaryHome.Tag = ""
        Me.ImaginaryHome.TextValue = "Imaginary Home"
        '
        'HomeDGroup
        '
        Me.HomeDGroup.Controls.Add(Me.HomeDisplacementXL)
        Me.HomeDGroup.Controls.Add(Me.HomeDisplacementX)
        Me.HomeDGroup.Controls.Add(Me.HomeDisplacementYL)
        Me.HomeDGroup.Controls.Add(Me.HomeDisplacementY)
        Me.HomeDGroup.Controls.Add(Me.HomeDisplacementZL)
        Me.HomeDGroup.Controls.Add(Me.HomeDisplacementZ)
        Me.HomeDGroup.Location = New System.Drawing.Point(8, 246)
        Me.HomeDGroup.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.HomeDGroup.Name = "HomeDGroup"
        Me.HomeDGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.HomeDGroup.Size = New System.Drawing.Size(530, 140)
        Me.HomeDGroup.TabIndex = 1420
        Me.HomeDGroup.TabStop = False
        Me.HomeDGroup.Tag = ""
        Me.HomeDGroup.Text = "Home Displacement(mm)"
        '
        'HomeDisplacementXL
        '
        Me.HomeDisplacementXL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.HomeDisplacementXL.AutoSize = True
        Me.HomeDisplacementXL.Location = New System.Drawing.Point(8, 26)
        Me.HomeDisplacementXL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.HomeDisplacementXL.Name = "HomeDisplacementXL"
        Me.HomeDisplacementXL.Size = New System.Drawing.Size(23, 23)
        Me.HomeDisplacementXL.TabIndex = 1421
        Me.HomeDisplacementXL.Tag = "1"
        Me.HomeDisplacementXL.Text = "X"
        '
        'HomeDisplacementX
        '
        Me.HomeDisplacementX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HomeDisplacementX.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.HomeDisplacementX.Location = New System.Drawing.Point(410, 23)
        Me.HomeDisplacementX.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.HomeDisplacementX.Name = "HomeDisplacementX"
        Me.HomeDisplacementX.Size = New System.Drawing.Size(112, 31)
        Me.HomeDisplacementX.TabIndex = 1422
        Me.HomeDisplacementX.Tag = "1"
        '
        'HomeDisplacementYL
        '
        Me.HomeDisplacementYL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.HomeDisplacementYL.AutoSize = True
        Me.HomeDisplacementYL.Location = New System.Drawing.Point(8, 65)
        Me.HomeDisplacementYL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.HomeDisplacementYL.Name = "HomeDisplacementYL"
        Me.HomeDisplacementYL.Size = New System.Drawing.Size(23, 23)
        Me.HomeDisplacementYL.TabIndex = 1423
        Me.HomeDisplacementYL.Tag = "2"
        Me.HomeDisplacementYL.Text = "Y"
        '
        'HomeDisplacementY
        '
        Me.HomeDisplacementY.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HomeDisplacementY.Location = New System.Drawing.Point(410, 62)
        Me.HomeDisplacementY.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.HomeDisplacementY.Name = "HomeDisplacementY"
        Me.HomeDisplacementY.Size = New System.Drawing.Size(112, 31)
        Me.HomeDisplacementY.TabIndex = 1424
        Me.HomeDisplacementY.Tag = "2"
        '
        'HomeDisplacementZL
        '
        Me.HomeDisplacementZL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.HomeDisplacementZL.AutoSize = True
        Me.HomeDisplacementZL.Location = New System.Drawing.Point(8, 104)
        Me.HomeDisplacementZL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.HomeDisplacementZL.Name = "HomeDisplacementZL"
        Me.HomeDisplacementZL.Size = New System.Drawing.Size(23, 23)
        Me.HomeDisplacementZL.TabIndex = 1425
        Me.HomeDisplacementZL.Tag = "3"
        Me.HomeDisplacementZL.Text = "Z"
        '
        'HomeDisplacementZ
        '
        Me.HomeDisplacementZ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HomeDisplacementZ.Location = New System.Drawing.Point(410, 101)
        Me.HomeDisplacementZ.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.HomeDisplacementZ.Name = "HomeDisplacementZ"
        Me.HomeDisplacementZ.Size = New System.Drawing.Size(112, 31)
        Me.HomeDisplacementZ.TabIndex = 1426
        Me.HomeDisplacementZ.Tag = "3"
        '
        'EncoderZ
        '
        Me.EncoderZ.Checked = False
        Me.EncoderZ.Location = New System.Drawing.Point(8, 128)
        Me.EncoderZ.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.EncoderZ.MinimumSize = New System.Drawing.Size(0, 32)
        Me.EncoderZ.Name = "EncoderZ"
        Me.EncoderZ.Size = New System.Drawing.Size(530, 32)
        Me.EncoderZ.TabIndex = 1404
        Me.EncoderZ.Tag = ""
        Me.EncoderZ.TextValue = "Encoder Zero Enabled"
        '
        'HomeOrder
        '
        Me.HomeOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HomeOrder.FormattingEnabled = True
        Me.HomeOrder.Items.AddRange(New Object() {"None", "X", "Y", "Z", "X-Y", "Y-X", "X-Z", "Z-X", "Y-Z", "Z-Y", "X-Y-Z", "X-Z-Y", "Y-Z-X", "Y-X-Z", "Z-X-Y", "Z-Y-X", "XY", "XZ", "YZ", "X-YZ", "Y-ZX", "Z-XY", "XYZ"})
        Me.HomeOrder.Location = New System.Drawing.Point(426, 207)
        Me.HomeOrder.Margin = New System.Windows.Forms.Padding(8)
        Me.HomeOrder.Name = "HomeOrder"
        Me.HomeOrder.Size = New System.Drawing.Size(112, 31)
        Me.HomeOrder.TabIndex = 1408
        Me.HomeOrder.Tag = ""
        '
        'HomeAxisOrderL
        '
        Me.HomeAxisOrderL.AutoSize = True
        Me.HomeAxisOrderL.Location = New System.Drawing.Point(8, 210)
        Me.HomeAxisOrderL.Margin = New System.Windows.Forms.Padding(8, 8, 0, 8)
        Me.HomeAxisOrderL.Name = "HomeAxisOrderL"
        Me.HomeAxisOrderL.Size = New System.Drawing.Size(205, 23)
        Me.HomeAxisOrderL.TabIndex = 1407
        Me.HomeAxisOrderL.Tag = ""
        Me.HomeAxisOrderL.Text = "Home Axes Order"
        '
        'HomeVelocityL
        '
        Me.HomeVelocityL.AutoSize = True
        Me.HomeVelocityL.Location = New System.Drawing.Point(8, 171)
        Me.HomeVelocityL.Margin = New System.Windows.Forms.Padding(8, 8, 0, 8)
        Me.HomeVelocityL.Name = "HomeVelocityL"
        Me.HomeVelocityL.Size = New System.Drawing.Size(257, 23)
        Me.HomeVelocityL.TabIndex = 1405
        Me.HomeVelocityL.Tag = ""
        Me.HomeVelocityL.Text = "Home Velocity(mm/s)"
        '
        'HomeVelocity
        '
        Me.HomeVelocity.Location = New System.Drawing.Point(426, 168)
        Me.HomeVelocity.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.HomeVelocity.Name = "HomeVelocity"
        Me.HomeVelocity.Size = New System.Drawing.Size(112, 31)
        Me.HomeVelocity.TabIndex = 1406
        Me.HomeVelocity.Tag = ""
        '
        'HomeEnabled
        '
        Me.HomeEnabled.Checked = False
        Me.HomeEnabled.Location = New System.Drawing.Point(8, 88)
        Me.HomeEnabled.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.HomeEnabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.HomeEnabled.Name = "HomeEnabled"
        Me.HomeEnabled.Size = New System.Drawing.Size(530, 32)
        Me.HomeEnabled.TabIndex = 1403
        Me.HomeEnabled.Tag = ""
        Me.HomeEnabled.TextValue = "At First Go Home"
        '
        'AxisTabX
        '
        Me.AxisTabX.Controls.Add(Me.LimitVXL)
        Me.AxisTabX.Controls.Add(Me.LimitVX)
        Me.AxisTabX.Controls.Add(Me.XRotaryEnabled)
        Me.AxisTabX.Controls.Add(Me.CalibX)
        Me.AxisTabX.Controls.Add(Me.X2Enabled)
        Me.AxisTabX.Controls.Add(Me.LengthXL)
        Me.AxisTabX.Controls.Add(Me.LengthX)
        Me.AxisTabX.Controls.Add(Me.DirectionCWX)
        Me.AxisTabX.Controls.Add(Me.MotorEnabledX)
        Me.AxisTabX.Controls.Add(Me.StepXL)
        Me.AxisTabX.Controls.Add(Me.StepX)
        Me.AxisTabX.Location = New System.Drawing.Point(4, 116)
        Me.AxisTabX.Name = "AxisTabX"
        Me.AxisTabX.Size = New System.Drawing.Size(546, 394)
        Me.AxisTabX.TabIndex = 0
        Me.AxisTabX.Tag = "A<>FPBJ"
        Me.AxisTabX.Text = "  X"
        Me.AxisTabX.UseVisualStyleBackColor = True
        '
        'LimitVXL
        '
        Me.LimitVXL.AutoSize = True
        Me.LimitVXL.Location = New System.Drawing.Point(28, 216)
        Me.LimitVXL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.LimitVXL.Name = "LimitVXL"
        Me.LimitVXL.Size = New System.Drawing.Size(270, 23)
        Me.LimitVXL.TabIndex = 1505
        Me.LimitVXL.Tag = ""
        Me.LimitVXL.Text = "Limit Velocity(mm/s)"
        '
        'LimitVX
        '
        Me.LimitVX.Location = New System.Drawing.Point(426, 213)
        Me.LimitVX.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.LimitVX.Name = "LimitVX"
        Me.LimitVX.Size = New System.Drawing.Size(112, 31)
        Me.LimitVX.TabIndex = 1506
        Me.LimitVX.Tag = ""
        '
        'XRotaryEnabled
        '
        Me.XRotaryEnabled.Checked = False
        Me.XRotaryEnabled.Location = New System.Drawing.Point(32, 133)
        Me.XRotaryEnabled.Margin = New System.Windows.Forms.Padding(32, 0, 0, 8)
        Me.XRotaryEnabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.XRotaryEnabled.Name = "XRotaryEnabled"
        Me.XRotaryEnabled.Size = New System.Drawing.Size(506, 32)
        Me.XRotaryEnabled.TabIndex = 1503
        Me.XRotaryEnabled.TextValue = "Rotary Enabled"
        '
        'CalibX
        '
        Me.CalibX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CalibX.Location = New System.Drawing.Point(426, 330)
        Me.CalibX.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.CalibX.Name = "CalibX"
        Me.CalibX.Size = New System.Drawing.Size(112, 56)
        Me.CalibX.TabIndex = 1511
        Me.CalibX.Tag = ""
        Me.CalibX.Text = "Calib"
        Me.CalibX.UseVisualStyleBackColor = True
        '
        'X2Enabled
        '
        Me.X2Enabled.Checked = False
        Me.X2Enabled.Enabled = False
        Me.X2Enabled.Location = New System.Drawing.Point(32, 93)
        Me.X2Enabled.Margin = New System.Windows.Forms.Padding(32, 0, 0, 8)
        Me.X2Enabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.X2Enabled.Name = "X2Enabled"
        Me.X2Enabled.Size = New System.Drawing.Size(506, 32)
        Me.X2Enabled.TabIndex = 1502
        Me.X2Enabled.TextValue = "X2 Enabled"
        '
        'LengthXL
        '
        Me.LengthXL.AutoSize = True
        Me.LengthXL.Location = New System.Drawing.Point(28, 255)
        Me.LengthXL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.LengthXL.Name = "LengthXL"
        Me.LengthXL.Size = New System.Drawing.Size(140, 23)
        Me.LengthXL.TabIndex = 1507
        Me.LengthXL.Tag = ""
        Me.LengthXL.Text = "Length(mm)"
        '
        'LengthX
        '
        Me.LengthX.Location = New System.Drawing.Point(426, 252)
        Me.LengthX.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.LengthX.Name = "LengthX"
        Me.LengthX.Size = New System.Drawing.Size(112, 31)
        Me.LengthX.TabIndex = 1508
        Me.LengthX.Tag = ""
        '
        'DirectionCWX
        '
        Me.DirectionCWX.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.DirectionCWX.Checked = False
        Me.DirectionCWX.Location = New System.Drawing.Point(32, 173)
        Me.DirectionCWX.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.DirectionCWX.MinimumSize = New System.Drawing.Size(0, 32)
        Me.DirectionCWX.Name = "DirectionCWX"
        Me.DirectionCWX.Size = New System.Drawing.Size(506, 32)
        Me.DirectionCWX.TabIndex = 1504
        Me.DirectionCWX.Tag = ""
        Me.DirectionCWX.TextValue = "Positive Direction is CW"
        '
        'MotorEnabledX
        '
        Me.MotorEnabledX.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.MotorEnabledX.Checked = False
        Me.MotorEnabledX.Location = New System.Drawing.Point(8, 53)
        Me.MotorEnabledX.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.MotorEnabledX.MinimumSize = New System.Drawing.Size(0, 32)
        Me.MotorEnabledX.Name = "MotorEnabledX"
        Me.MotorEnabledX.Size = New System.Drawing.Size(530, 32)
        Me.MotorEnabledX.TabIndex = 1501
        Me.MotorEnabledX.Tag = ""
        Me.MotorEnabledX.TextValue = "Enabled"
        '
        'StepXL
        '
        Me.StepXL.AutoSize = True
        Me.StepXL.Location = New System.Drawing.Point(28, 294)
        Me.StepXL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.StepXL.Name = "StepXL"
        Me.StepXL.Size = New System.Drawing.Size(192, 23)
        Me.StepXL.TabIndex = 1509
        Me.StepXL.Tag = ""
        Me.StepXL.Text = "Step(mm/Pulse)"
        '
        'StepX
        '
        Me.StepX.Location = New System.Drawing.Point(370, 291)
        Me.StepX.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.StepX.Name = "StepX"
        Me.StepX.Size = New System.Drawing.Size(168, 31)
        Me.StepX.TabIndex = 1510
        Me.StepX.Tag = ""
        '
        'AxisTabY
        '
        Me.AxisTabY.Controls.Add(Me.LimitVYL)
        Me.AxisTabY.Controls.Add(Me.LimitVY)
        Me.AxisTabY.Controls.Add(Me.YRotaryEnabled)
        Me.AxisTabY.Controls.Add(Me.CalibY)
        Me.AxisTabY.Controls.Add(Me.LengthYL)
        Me.AxisTabY.Controls.Add(Me.LengthY)
        Me.AxisTabY.Controls.Add(Me.DirectionCWY)
        Me.AxisTabY.Controls.Add(Me.MotorEnabledY)
        Me.AxisTabY.Controls.Add(Me.StepYL)
        Me.AxisTabY.Controls.Add(Me.StepY)
        Me.AxisTabY.Location = New System.Drawing.Point(4, 116)
        Me.AxisTabY.Name = "AxisTabY"
        Me.AxisTabY.Size = New System.Drawing.Size(546, 394)
        Me.AxisTabY.TabIndex = 1
        Me.AxisTabY.Tag = "A<>FPBJ"
        Me.AxisTabY.Text = "  Y"
        Me.AxisTabY.UseVisualStyleBackColor = True
        '
        'LimitVYL
        '
        Me.LimitVYL.AutoSize = True
        Me.LimitVYL.Location = New System.Drawing.Point(28, 216)
        Me.LimitVYL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.LimitVYL.Name = "LimitVYL"
        Me.LimitVYL.Size = New System.Drawing.Size(270, 23)
        Me.LimitVYL.TabIndex = 1604
        Me.LimitVYL.Tag = ""
        Me.LimitVYL.Text = "Limit Velocity(mm/s)"
        '
        'LimitVY
        '
        Me.LimitVY.Location = New System.Drawing.Point(426, 213)
        Me.LimitVY.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.LimitVY.Name = "LimitVY"
        Me.LimitVY.Size = New System.Drawing.Size(112, 31)
        Me.LimitVY.TabIndex = 1605
        Me.LimitVY.Tag = ""
        '
        'YRotaryEnabled
        '
        Me.YRotaryEnabled.Checked = False
        Me.YRotaryEnabled.Location = New System.Drawing.Point(32, 133)
        Me.YRotaryEnabled.Margin = New System.Windows.Forms.Padding(32, 0, 0, 8)
        Me.YRotaryEnabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.YRotaryEnabled.Name = "YRotaryEnabled"
        Me.YRotaryEnabled.Size = New System.Drawing.Size(506, 32)
        Me.YRotaryEnabled.TabIndex = 1602
        Me.YRotaryEnabled.TextValue = "Rotary Enabled"
        '
        'CalibY
        '
        Me.CalibY.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CalibY.Location = New System.Drawing.Point(426, 330)
        Me.CalibY.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.CalibY.Name = "CalibY"
        Me.CalibY.Size = New System.Drawing.Size(112, 56)
        Me.CalibY.TabIndex = 1609
        Me.CalibY.Tag = ""
        Me.CalibY.Text = "Calib"
        Me.CalibY.UseVisualStyleBackColor = True
        '
        'LengthYL
        '
        Me.LengthYL.AutoSize = True
        Me.LengthYL.Location = New System.Drawing.Point(28, 255)
        Me.LengthYL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.LengthYL.Name = "LengthYL"
        Me.LengthYL.Size = New System.Drawing.Size(140, 23)
        Me.LengthYL.TabIndex = 1606
        Me.LengthYL.Tag = ""
        Me.LengthYL.Text = "Length(mm)"
        '
        'LengthY
        '
        Me.LengthY.Location = New System.Drawing.Point(426, 252)
        Me.LengthY.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.LengthY.Name = "LengthY"
        Me.LengthY.Size = New System.Drawing.Size(112, 31)
        Me.LengthY.TabIndex = 1606
        Me.LengthY.Tag = ""
        '
        'DirectionCWY
        '
        Me.DirectionCWY.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.DirectionCWY.Checked = False
        Me.DirectionCWY.Location = New System.Drawing.Point(32, 173)
        Me.DirectionCWY.Margin = New System.Windows.Forms.Padding(32, 0, 0, 8)
        Me.DirectionCWY.MinimumSize = New System.Drawing.Size(0, 32)
        Me.DirectionCWY.Name = "DirectionCWY"
        Me.DirectionCWY.Size = New System.Drawing.Size(506, 32)
        Me.DirectionCWY.TabIndex = 1603
        Me.DirectionCWY.Tag = ""
        Me.DirectionCWY.TextValue = "Positive Direction is CW"
        '
        'MotorEnabledY
        '
        Me.MotorEnabledY.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.MotorEnabledY.Checked = False
        Me.MotorEnabledY.Location = New System.Drawing.Point(8, 93)
        Me.MotorEnabledY.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.MotorEnabledY.MinimumSize = New System.Drawing.Size(0, 32)
        Me.MotorEnabledY.Name = "MotorEnabledY"
        Me.MotorEnabledY.Size = New System.Drawing.Size(530, 32)
        Me.MotorEnabledY.TabIndex = 1601
        Me.MotorEnabledY.Tag = ""
        Me.MotorEnabledY.TextValue = "Enabled"
        '
        'StepYL
        '
        Me.StepYL.AutoSize = True
        Me.StepYL.Location = New System.Drawing.Point(28, 294)
        Me.StepYL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.StepYL.Name = "StepYL"
        Me.StepYL.Size = New System.Drawing.Size(192, 23)
        Me.StepYL.TabIndex = 1607
        Me.StepYL.Tag = ""
        Me.StepYL.Text = "Step(mm/Pulse)"
        '
        'StepY
        '
        Me.StepY.Location = New System.Drawing.Point(370, 291)
        Me.StepY.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.StepY.Name = "StepY"
        Me.StepY.Size = New System.Drawing.Size(168, 31)
        Me.StepY.TabIndex = 1608
        Me.StepY.Tag = ""
        '
        'AxisTabZ
        '
        Me.AxisTabZ.Controls.Add(Me.LimitVZL)
        Me.AxisTabZ.Controls.Add(Me.LimitVZ)
        Me.AxisTabZ.Controls.Add(Me.CalibZ)
        Me.AxisTabZ.Controls.Add(Me.ZTangent)
        Me.AxisTabZ.Controls.Add(Me.UpDownEnabled)
        Me.AxisTabZ.Controls.Add(Me.LengthZL)
        Me.AxisTabZ.Controls.Add(Me.LengthZ)
        Me.AxisTabZ.Controls.Add(Me.DirectionCWZ)
        Me.AxisTabZ.Controls.Add(Me.MotorEnabledZ)
        Me.AxisTabZ.Controls.Add(Me.StepZL)
        Me.AxisTabZ.Controls.Add(Me.StepZ)
        Me.AxisTabZ.Location = New System.Drawing.Point(4, 116)
        Me.AxisTabZ.Margin = New System.Windows.Forms.Padding(0)
        Me.AxisTabZ.Name = "AxisTabZ"
        Me.AxisTabZ.Size = New System.Drawing.Size(546, 394)
        Me.AxisTabZ.TabIndex = 2
        Me.AxisTabZ.Tag = "A<>FPBJ"
        Me.AxisTabZ.Text = "  Z"
        Me.AxisTabZ.UseVisualStyleBackColor = True
        '
        'LimitVZL
        '
        Me.LimitVZL.AutoSize = True
        Me.LimitVZL.Location = New System.Drawing.Point(28, 216)
        Me.LimitVZL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.LimitVZL.Name = "LimitVZL"
        Me.LimitVZL.Size = New System.Drawing.Size(270, 23)
        Me.LimitVZL.TabIndex = 1706
        Me.LimitVZL.Tag = ""
        Me.LimitVZL.Text = "Limit Velocity(mm/s)"
        '
        'LimitVZ
        '
        Me.LimitVZ.Location = New System.Drawing.Point(426, 213)
        Me.LimitVZ.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.LimitVZ.Name = "LimitVZ"
        Me.LimitVZ.Size = New System.Drawing.Size(112, 31)
        Me.LimitVZ.TabIndex = 1707
        Me.LimitVZ.Tag = ""
        '
        'CalibZ
        '
        Me.CalibZ.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CalibZ.Location = New System.Drawing.Point(426, 330)
        Me.CalibZ.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.CalibZ.Name = "CalibZ"
        Me.CalibZ.Size = New System.Drawing.Size(112, 56)
        Me.CalibZ.TabIndex = 1712
        Me.CalibZ.Tag = ""
        Me.CalibZ.Text = "Calib"
        Me.CalibZ.UseVisualStyleBackColor = True
        '
        'ZTangent
        '
        Me.ZTangent.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ZTangent.Checked = False
        Me.ZTangent.Location = New System.Drawing.Point(32, 133)
        Me.ZTangent.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.ZTangent.MinimumSize = New System.Drawing.Size(0, 32)
        Me.ZTangent.Name = "ZTangent"
        Me.ZTangent.Size = New System.Drawing.Size(506, 32)
        Me.ZTangent.TabIndex = 1703
        Me.ZTangent.Tag = ""
        Me.ZTangent.TextValue = "Tangent Axis Enabled(Rotary)"
        '
        'UpDownEnabled
        '
        Me.UpDownEnabled.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.UpDownEnabled.Checked = False
        Me.UpDownEnabled.Location = New System.Drawing.Point(8, 53)
        Me.UpDownEnabled.Margin = New System.Windows.Forms.Padding(32, 0, 0, 8)
        Me.UpDownEnabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.UpDownEnabled.Name = "UpDownEnabled"
        Me.UpDownEnabled.Size = New System.Drawing.Size(530, 32)
        Me.UpDownEnabled.TabIndex = 1701
        Me.UpDownEnabled.Tag = ""
        Me.UpDownEnabled.TextValue = "Up/Down Command Enabled "
        '
        'LengthZL
        '
        Me.LengthZL.AutoSize = True
        Me.LengthZL.Location = New System.Drawing.Point(28, 255)
        Me.LengthZL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.LengthZL.Name = "LengthZL"
        Me.LengthZL.Size = New System.Drawing.Size(140, 23)
        Me.LengthZL.TabIndex = 1708
        Me.LengthZL.Tag = ""
        Me.LengthZL.Text = "Length(mm)"
        '
        'LengthZ
        '
        Me.LengthZ.Location = New System.Drawing.Point(426, 252)
        Me.LengthZ.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.LengthZ.Name = "LengthZ"
        Me.LengthZ.Size = New System.Drawing.Size(112, 31)
        Me.LengthZ.TabIndex = 1709
        Me.LengthZ.Tag = ""
        '
        'DirectionCWZ
        '
        Me.DirectionCWZ.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.DirectionCWZ.Checked = False
        Me.DirectionCWZ.Location = New System.Drawing.Point(32, 173)
        Me.DirectionCWZ.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.DirectionCWZ.MinimumSize = New System.Drawing.Size(0, 32)
        Me.DirectionCWZ.Name = "DirectionCWZ"
        Me.DirectionCWZ.Size = New System.Drawing.Size(506, 32)
        Me.DirectionCWZ.TabIndex = 1705
        Me.DirectionCWZ.Tag = ""
        Me.DirectionCWZ.TextValue = "Positive Direction is CW"
        '
        'MotorEnabledZ
        '
        Me.MotorEnabledZ.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.MotorEnabledZ.Checked = False
        Me.MotorEnabledZ.Location = New System.Drawing.Point(8, 93)
        Me.MotorEnabledZ.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.MotorEnabledZ.MinimumSize = New System.Drawing.Size(0, 32)
        Me.MotorEnabledZ.Name = "MotorEnabledZ"
        Me.MotorEnabledZ.Size = New System.Drawing.Size(530, 32)
        Me.MotorEnabledZ.TabIndex = 1702
        Me.MotorEnabledZ.Tag = ""
        Me.MotorEnabledZ.TextValue = "Enabled"
        '
        'StepZL
        '
        Me.StepZL.AutoSize = True
        Me.StepZL.Location = New System.Drawing.Point(28, 294)
        Me.StepZL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.StepZL.Name = "StepZL"
        Me.StepZL.Size = New System.Drawing.Size(192, 23)
        Me.StepZL.TabIndex = 1710
        Me.StepZL.Tag = ""
        Me.StepZL.Text = "Step(mm/Pulse)"
        '
        'StepZ
        '
        Me.StepZ.Location = New System.Drawing.Point(370, 291)
        Me.StepZ.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.StepZ.Name = "StepZ"
        Me.StepZ.Size = New System.Drawing.Size(168, 31)
        Me.StepZ.TabIndex = 1711
        Me.StepZ.Tag = ""
        '
        'AxisTabDetector
        '
        Me.AxisTabDetector.Controls.Add(Me.ZDetectorGroup)
        Me.AxisTabDetector.Location = New System.Drawing.Point(4, 116)
        Me.AxisTabDetector.Name = "AxisTabDetector"
        Me.AxisTabDetector.Size = New System.Drawing.Size(546, 394)
        Me.AxisTabDetector.TabIndex = 7
        Me.AxisTabDetector.Tag = "AFBJ"
        Me.AxisTabDetector.Text = "Detector"
        Me.AxisTabDetector.UseVisualStyleBackColor = True
        '
        'ZDetectorGroup
        '
        Me.ZDetectorGroup.Controls.Add(Me.ZDetectorThicknessL)
        Me.ZDetectorGroup.Controls.Add(Me.ZDetectorThickness)
        Me.ZDetectorGroup.Controls.Add(Me.ZDetectorEnabled)
        Me.ZDetectorGroup.Controls.Add(Me.ZDetectorVelocityL)
        Me.ZDetectorGroup.Controls.Add(Me.ZDetectorVelocity)
        Me.ZDetectorGroup.Controls.Add(Me.ZDetectorDisL)
        Me.ZDetectorGroup.Controls.Add(Me.ZDetectorDis)
        Me.ZDetectorGroup.Location = New System.Drawing.Point(8, 185)
        Me.ZDetectorGroup.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ZDetectorGroup.Name = "ZDetectorGroup"
        Me.ZDetectorGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.ZDetectorGroup.Size = New System.Drawing.Size(530, 201)
        Me.ZDetectorGroup.TabIndex = 1800
        Me.ZDetectorGroup.TabStop = False
        Me.ZDetectorGroup.Tag = "3"
        Me.ZDetectorGroup.Text = "Z Detector"
        '
        'ZDetectorThicknessL
        '
        Me.ZDetectorThicknessL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ZDetectorThicknessL.AutoSize = True
        Me.ZDetectorThicknessL.Location = New System.Drawing.Point(32, 165)
        Me.ZDetectorThicknessL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.ZDetectorThicknessL.Name = "ZDetectorThicknessL"
        Me.ZDetectorThicknessL.Size = New System.Drawing.Size(179, 23)
        Me.ZDetectorThicknessL.TabIndex = 1806
        Me.ZDetectorThicknessL.Tag = "3"
        Me.ZDetectorThicknessL.Text = "Thickness(mm)"
        '
        'ZDetectorThickness
        '
        Me.ZDetectorThickness.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZDetectorThickness.Location = New System.Drawing.Point(410, 162)
        Me.ZDetectorThickness.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ZDetectorThickness.Name = "ZDetectorThickness"
        Me.ZDetectorThickness.Size = New System.Drawing.Size(112, 31)
        Me.ZDetectorThickness.TabIndex = 1807
        Me.ZDetectorThickness.Tag = "3"
        '
        'ZDetectorEnabled
        '
        Me.ZDetectorEnabled.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZDetectorEnabled.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ZDetectorEnabled.Checked = False
        Me.ZDetectorEnabled.Location = New System.Drawing.Point(8, 44)
        Me.ZDetectorEnabled.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.ZDetectorEnabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.ZDetectorEnabled.Name = "ZDetectorEnabled"
        Me.ZDetectorEnabled.Size = New System.Drawing.Size(514, 32)
        Me.ZDetectorEnabled.TabIndex = 1801
        Me.ZDetectorEnabled.Tag = ""
        Me.ZDetectorEnabled.TextValue = "Z Detector Enabled"
        '
        'ZDetectorVelocityL
        '
        Me.ZDetectorVelocityL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ZDetectorVelocityL.AutoSize = True
        Me.ZDetectorVelocityL.Location = New System.Drawing.Point(32, 87)
        Me.ZDetectorVelocityL.Margin = New System.Windows.Forms.Padding(32, 0, 0, 8)
        Me.ZDetectorVelocityL.Name = "ZDetectorVelocityL"
        Me.ZDetectorVelocityL.Size = New System.Drawing.Size(283, 23)
        Me.ZDetectorVelocityL.TabIndex = 1802
        Me.ZDetectorVelocityL.Text = "Search Velocity(mm/s)"
        '
        'ZDetectorVelocity
        '
        Me.ZDetectorVelocity.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZDetectorVelocity.Location = New System.Drawing.Point(410, 84)
        Me.ZDetectorVelocity.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ZDetectorVelocity.Name = "ZDetectorVelocity"
        Me.ZDetectorVelocity.Size = New System.Drawing.Size(112, 31)
        Me.ZDetectorVelocity.TabIndex = 1803
        Me.ZDetectorVelocity.Tag = "2"
        '
        'ZDetectorDisL
        '
        Me.ZDetectorDisL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ZDetectorDisL.AutoSize = True
        Me.ZDetectorDisL.Location = New System.Drawing.Point(32, 126)
        Me.ZDetectorDisL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.ZDetectorDisL.Name = "ZDetectorDisL"
        Me.ZDetectorDisL.Size = New System.Drawing.Size(218, 23)
        Me.ZDetectorDisL.TabIndex = 1804
        Me.ZDetectorDisL.Tag = "3"
        Me.ZDetectorDisL.Text = "Displacement(mm)"
        '
        'ZDetectorDis
        '
        Me.ZDetectorDis.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZDetectorDis.Location = New System.Drawing.Point(410, 123)
        Me.ZDetectorDis.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ZDetectorDis.Name = "ZDetectorDis"
        Me.ZDetectorDis.Size = New System.Drawing.Size(112, 31)
        Me.ZDetectorDis.TabIndex = 1805
        Me.ZDetectorDis.Tag = "3"
        '
        'HomeNecessary
        '
        Me.HomeNecessary.Checked = False
        Me.HomeNecessary.Location = New System.Drawing.Point(8, 48)
        Me.HomeNecessary.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.HomeNecessary.MinimumSize = New System.Drawing.Size(0, 32)
        Me.HomeNecessary.Name = "HomeNecessary"
        Me.HomeNecessary.Size = New System.Drawing.Size(530, 32)
        Me.HomeNecessary.TabIndex = 1402
        Me.HomeNecessary.Tag = ""
        Me.HomeNecessary.TextValue = "Home Necessary"
        '
        'SystemSettingForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(713, 545)
        Me.Controls.Add(Me.Axis4Tab)
        Me.Controls.Add(Me.BOK)
        Me.Controls.Add(Me.BApply)
        Me.Controls.Add(Me.BCancel)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SystemSettingForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Setting"
        Me.TopMost = True
        Me.Axis4Tab.ResumeLayout(False)
        Me.SystemCNCType.ResumeLayout(False)
        Me.SystemCNCType.PerformLayout()
        Me.RouterPanel.ResumeLayout(False)
        Me.RouterPanel.PerformLayout()
        Me.CutterPanel.ResumeLayout(False)
        Me.CutterPanel.PerformLayout()
        Me.SystemTabInitiaize.ResumeLayout(False)
        Me.SystemTabInitiaize.PerformLayout()
        Me.SystemI.ResumeLayout(False)
        Me.SystemO.ResumeLayout(False)
        Me.SystemTabAlarm.ResumeLayout(False)
        Me.SystemTabHome.ResumeLayout(False)
        Me.SystemTabHome.PerformLayout()
        Me.HomeDGroup.ResumeLayout(False)
        Me.HomeDGroup.PerformLayout()
        Me.AxisTabX.ResumeLayout(False)
        Me.AxisTabX.PerformLayout()
        Me.AxisTabY.ResumeLayout(False)
        Me.AxisTabY.PerformLayout()
        Me.AxisTabZ.ResumeLayout(False)
        Me.AxisTabZ.PerformLayout()
        Me.AxisTabDetector.ResumeLayout(False)
        Me.ZDetectorGroup.ResumeLayout(False)
        Me.ZDetectorGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
