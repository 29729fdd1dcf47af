Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.OFDialog = New System.Windows.Forms.OpenFileDialog()
        Me.AbsoluteGroup = New System.Windows.Forms.GroupBox()
        Me.AbsoluteLabel = New System.Windows.Forms.Label()
        Me.AbsolutePosition = New MelriBex.ViewPosition()
        Me.RelativeGroup = New System.Windows.Forms.GroupBox()
        Me.RelativeLabel = New System.Windows.Forms.Label()
        Me.RelativePosition = New MelriBex.ViewPosition()
        Me.ReferenceX = New System.Windows.Forms.TextBox()
        Me.ReferenceY = New System.Windows.Forms.TextBox()
        Me.ReferenceZ = New System.Windows.Forms.TextBox()
        Me.XJogLabel = New System.Windows.Forms.Label()
        Me.NavigatorGroup = New System.Windows.Forms.GroupBox()
        Me.NavigatorFeed = New System.Windows.Forms.Label()
        Me.NavigatorPause = New System.Windows.Forms.Button()
        Me.NavigatorVelocity = New System.Windows.Forms.TextBox()
        Me.MainGCodeList = New ElveTro.GCodeList()
        Me.NavigatorSignal = New RadControls.Signal()
        Me.NavigatorScroll = New RadControls.BigScroll()
        Me.NavigatorReset = New System.Windows.Forms.Button()
        Me.NavigatorPlayForward = New System.Windows.Forms.Button()
        Me.NavigatorPlayBackward = New System.Windows.Forms.Button()
        Me.ControllerStatusGroup = New System.Windows.Forms.GroupBox()
        Me.StatusLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.AlarmSignal = New RadControls.Signal()
        Me.PowerSignal = New RadControls.Signal()
        Me.LimitSignal = New RadControls.Signal()
        Me.EmergencySignal = New RadControls.Signal()
        Me.ControllerSignal = New RadControls.Signal()
        Me.XSignal = New RadControls.Signal()
        Me.YSignal = New RadControls.Signal()
        Me.ZSignal = New RadControls.Signal()
        Me.JogGroup = New System.Windows.Forms.GroupBox()
        Me.ZJogValue = New System.Windows.Forms.TextBox()
        Me.YJogValue = New System.Windows.Forms.TextBox()
        Me.XJogValue = New System.Windows.Forms.TextBox()
        Me.JogScroll = New RadControls.BigScroll()
        Me.JogXNYN = New System.Windows.Forms.Button()
        Me.JogYN = New System.Windows.Forms.Button()
        Me.JogZN = New System.Windows.Forms.Button()
        Me.JogXPYP = New System.Windows.Forms.Button()
        Me.JogYP = New System.Windows.Forms.Button()
        Me.JogTypeL = New System.Windows.Forms.Button()
        Me.JogXPYN = New System.Windows.Forms.Button()
        Me.JogTypeR = New System.Windows.Forms.Button()
        Me.JogXP = New System.Windows.Forms.Button()
        Me.JogXN = New System.Windows.Forms.Button()
        Me.JogXNYP = New System.Windows.Forms.Button()
        Me.JogZP = New System.Windows.Forms.Button()
        Me.ZJogLabel = New System.Windows.Forms.Label()
        Me.YJogLabel = New System.Windows.Forms.Label()
        Me.ReferenceGroup = New System.Windows.Forms.GroupBox()
        Me.GoHome = New System.Windows.Forms.Button()
        Me.SetHome = New System.Windows.Forms.Button()
        Me.GoToReference = New System.Windows.Forms.Button()
        Me.ReferenceGroupX = New System.Windows.Forms.GroupBox()
        Me.ZeroPositionX = New System.Windows.Forms.Button()
        Me.ReferenceGroupY = New System.Windows.Forms.GroupBox()
        Me.ZeroPositionY = New System.Windows.Forms.Button()
        Me.ReferenceGroupZ = New System.Windows.Forms.GroupBox()
        Me.ZeroPositionZ = New System.Windows.Forms.Button()
        Me.LogoGroup = New System.Windows.Forms.GroupBox()
        Me.Logo = New System.Windows.Forms.PictureBox()
        Me.QHTimer = New System.Windows.Forms.Timer(Me.components)
        Me.QHToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainToolPanel = New System.Windows.Forms.Panel()
        Me.Report = New MelriBex.Reporter()
        Me.mnuHelp = New System.Windows.Forms.Button()
        Me.mnuZoom = New System.Windows.Forms.Button()
        Me.mnuView = New System.Windows.Forms.Button()
        Me.mnuMinimize = New System.Windows.Forms.Button()
        Me.mnuExit = New System.Windows.Forms.Button()
        Me.mnuSetting = New System.Windows.Forms.Button()
        Me.mnuReport = New System.Windows.Forms.Button()
        Me.mnuEdit = New System.Windows.Forms.Button()
        Me.mnuFile = New System.Windows.Forms.Button()
        Me.ViewCMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMSIsometric = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMSRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMSFront = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMSTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomCMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMSZoomOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMSZoomIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMSZoomAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMSZoomFit = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpCMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMSHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpSeparatorA = New System.Windows.Forms.ToolStripSeparator()
        Me.CMSHelpIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMSHelpContent = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMSHelpGM = New System.Windows.Forms.ToolStripMenuItem()
        Me.CMSHelpQuick = New System.Windows.Forms.ToolStripMenuItem()
        Me.CNCGroup = New System.Windows.Forms.GroupBox()
        Me.CNCRouter = New System.Windows.Forms.Panel()
        Me.CNCSignal = New RadControls.Signal()
        Me.CNCScrollText = New System.Windows.Forms.TextBox()
        Me.CNCRouterZDetector = New System.Windows.Forms.Button()
        Me.CNCScroll = New RadControls.BigScroll()
        Me.CNCRouterToolL = New System.Windows.Forms.Label()
        Me.CNCRouterToolsList = New System.Windows.Forms.ComboBox()
        Me.CNCRouterSensor = New System.Windows.Forms.Button()
        Me.CNCRouterPB = New RadControls.SoftProgressBar()
        Me.CNCRouterPower = New System.Windows.Forms.Button()
        Me.CNCCutter = New System.Windows.Forms.Panel()
        Me.Diameter = New System.Windows.Forms.TextBox()
        Me.CNCSignalC = New RadControls.Signal()
        Me.CNCCutterRapid = New System.Windows.Forms.Button()
        Me.CNCCutterPostPB = New RadControls.SoftProgressBar()
        Me.CNCCutterPower = New System.Windows.Forms.Button()
        Me.CNCCutterPostC = New System.Windows.Forms.ComboBox()
        Me.CNCCutterPreC = New System.Windows.Forms.ComboBox()
        Me.CNCCutterPrePB = New RadControls.SoftProgressBar()
        Me.CNCCutterPostL = New System.Windows.Forms.Label()
        Me.CNCCutterPreL = New System.Windows.Forms.Label()
        Me.DiameterL = New System.Windows.Forms.Label()
        Me.SettingCMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SettingSecurity = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingActivation = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingSeperatorB = New System.Windows.Forms.ToolStripSeparator()
        Me.SettingExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingSeperatorE = New System.Windows.Forms.ToolStripSeparator()
        Me.SettingResetAlarm = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingSeperatorF = New System.Windows.Forms.ToolStripSeparator()
        Me.SettingRemote = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingHotkey = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingSeperatorC = New System.Windows.Forms.ToolStripSeparator()
        Me.SettingColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingSystem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingGeneral = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FileCMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.FileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileSeperatorC = New System.Windows.Forms.ToolStripSeparator()
        Me.FileGotoLineNumber = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileRunFromHere = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileSeperatorB = New System.Windows.Forms.ToolStripSeparator()
        Me.FileClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileSeperatorA = New System.Windows.Forms.ToolStripSeparator()
        Me.FileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileOpenRecent = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportSetting = New System.Windows.Forms.SaveFileDialog()
        Me.ImportSetting = New System.Windows.Forms.OpenFileDialog()
        Me.EditCMS = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditEditGCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.EditScale = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditFlipV = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditFlipH = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditRotate = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditSA = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolsClearPoints = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsSheetAlign = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsSetPoint = New System.Windows.Forms.ToolStripMenuItem()
        Me.SFDialog = New System.Windows.Forms.SaveFileDialog()
        Me.MainPathViewer = New ElveTro.PathViewer()
        Me.AbsoluteGroup.SuspendLayout()
        Me.RelativeGroup.SuspendLayout()
        Me.NavigatorGroup.SuspendLayout()
        Me.ControllerStatusGroup.SuspendLayout()
        Me.StatusLayout.SuspendLayout()
        Me.JogGroup.SuspendLayout()
        Me.ReferenceGroup.SuspendLayout()
        Me.ReferenceGroupX.SuspendLayout()
        Me.ReferenceGroupY.SuspendLayout()
        Me.ReferenceGroupZ.SuspendLayout()
        Me.LogoGroup.SuspendLayout()
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainToolPanel.SuspendLayout()
        Me.ViewCMS.SuspendLayout()
        Me.ZoomCMS.SuspendLayout()
        Me.HelpCMS.SuspendLayout()
        Me.CNCGroup.SuspendLayout()
        Me.CNCRouter.SuspendLayout()
        Me.CNCCutter.SuspendLayout()
        Me.SettingCMS.SuspendLayout()
        Me.FileCMS.SuspendLayout()
        Me.EditCMS.SuspendLayout()
        Me.SuspendLayout()
        '
        'AbsoluteGroup
        '
        Me.AbsoluteGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AbsoluteGroup.Controls.Add(Me.AbsoluteLabel)
        Me.AbsoluteGroup.Controls.Add(Me.AbsolutePosition)
        Me.AbsoluteGroup.Location = New System.Drawing.Point(668, 57)
        Me.AbsoluteGroup.Margin = New System.Windows.Forms.Padding(8, 8, 0, 8)
        Me.AbsoluteGroup.Name = "AbsoluteGroup"
        Me.AbsoluteGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.AbsoluteGroup.Size = New System.Drawing.Size(170, 130)
        Me.AbsoluteGroup.TabIndex = 700
        Me.AbsoluteGroup.TabStop = False
        Me.AbsoluteGroup.Text = "  (mm)"
        '
        'AbsoluteLabel
        '
        Me.AbsoluteLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AbsoluteLabel.Image = My.Resources.Resources.Abs
        Me.AbsoluteLabel.Location = New System.Drawing.Point(12, 0)
        Me.AbsoluteLabel.Name = "AbsoluteLabel"
        Me.AbsoluteLabel.Size = New System.Drawing.Size(25, 25)
        Me.AbsoluteLabel.TabIndex = 46
        '
        'AbsolutePosition
        '
        Me.AbsolutePosition.Location = New System.Drawing.Point(8, 37)
        Me.AbsolutePosition.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.AbsolutePosition.Name = "AbsolutePosition"
        Me.AbsolutePosition.Size = New System.Drawing.Size(160, 85)
        Me.AbsolutePosition.TabIndex = 701
        Me.AbsolutePosition.TabStop = False
        '
        'RelativeGroup
        '
        Me.RelativeGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RelativeGroup.Controls.Add(Me.RelativeLabel)
        Me.RelativeGroup.Controls.Add(Me.RelativePosition)
        Me.RelativeGroup.Location = New System.Drawing.Point(846, 57)
        Me.RelativeGroup.Margin = New System.Windows.Forms.Padding(8)
        Me.RelativeGroup.Name = "RelativeGroup"
        Me.RelativeGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.RelativeGroup.Size = New System.Drawing.Size(170, 130)
        Me.RelativeGroup.TabIndex = 800
        Me.RelativeGroup.TabStop = False
        Me.RelativeGroup.Text = "  (mm)"
        '
        'RelativeLabel
        '
        Me.RelativeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RelativeLabel.Image = My.Resources.Resources.Relative
        Me.RelativeLabel.Location = New System.Drawing.Point(12, 0)
        Me.RelativeLabel.Name = "RelativeLabel"
        Me.RelativeLabel.Size = New System.Drawing.Size(25, 25)
        Me.RelativeLabel.TabIndex = 46
        '
        'RelativePosition
        '
        Me.RelativePosition.Location = New System.Drawing.Point(8, 37)
        Me.RelativePosition.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.RelativePosition.Name = "RelativePosition"
        Me.RelativePosition.Size = New System.Drawing.Size(160, 85)
        Me.RelativePosition.TabIndex = 801
        Me.RelativePosition.TabStop = False
        '
        'ReferenceX
        '
        Me.ReferenceX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ReferenceX.Location = New System.Drawing.Point(10, 24)
        Me.ReferenceX.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ReferenceX.MaxLength = 9
        Me.ReferenceX.Name = "ReferenceX"
        Me.ReferenceX.Size = New System.Drawing.Size(112, 31)
        Me.ReferenceX.TabIndex = 511
        Me.ReferenceX.Tag = "FPBJHhoO!1VN"
        '
        'ReferenceY
        '
        Me.ReferenceY.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ReferenceY.Location = New System.Drawing.Point(10, 24)
        Me.ReferenceY.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ReferenceY.MaxLength = 9
        Me.ReferenceY.Name = "ReferenceY"
        Me.ReferenceY.Size = New System.Drawing.Size(112, 31)
        Me.ReferenceY.TabIndex = 521
        Me.ReferenceY.Tag = "FPBJHhoO!2VN"
        '
        'ReferenceZ
        '
        Me.ReferenceZ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ReferenceZ.Location = New System.Drawing.Point(10, 24)
        Me.ReferenceZ.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ReferenceZ.MaxLength = 9
        Me.ReferenceZ.Name = "ReferenceZ"
        Me.ReferenceZ.Size = New System.Drawing.Size(112, 31)
        Me.ReferenceZ.TabIndex = 531
        Me.ReferenceZ.Tag = "FPBJHhoO!3VN"
        '
        'XJogLabel
        '
        Me.XJogLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XJogLabel.AutoSize = True
        Me.XJogLabel.Location = New System.Drawing.Point(8, 37)
        Me.XJogLabel.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.XJogLabel.Name = "XJogLabel"
        Me.XJogLabel.Size = New System.Drawing.Size(23, 23)
        Me.XJogLabel.TabIndex = 414
        Me.XJogLabel.Tag = "1"
        Me.XJogLabel.Text = "X"
        Me.XJogLabel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'NavigatorGroup
        '
        Me.NavigatorGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NavigatorGroup.Controls.Add(Me.NavigatorFeed)
        Me.NavigatorGroup.Controls.Add(Me.NavigatorPause)
        Me.NavigatorGroup.Controls.Add(Me.NavigatorVelocity)
        Me.NavigatorGroup.Controls.Add(Me.MainGCodeList)
        Me.NavigatorGroup.Controls.Add(Me.NavigatorSignal)
        Me.NavigatorGroup.Controls.Add(Me.NavigatorScroll)
        Me.NavigatorGroup.Controls.Add(Me.NavigatorReset)
        Me.NavigatorGroup.Controls.Add(Me.NavigatorPlayForward)
        Me.NavigatorGroup.Controls.Add(Me.NavigatorPlayBackward)
        Me.NavigatorGroup.Location = New System.Drawing.Point(8, 431)
        Me.NavigatorGroup.Margin = New System.Windows.Forms.Padding(8)
        Me.NavigatorGroup.Name = "NavigatorGroup"
        Me.NavigatorGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.NavigatorGroup.Size = New System.Drawing.Size(427, 265)
        Me.NavigatorGroup.TabIndex = 200
        Me.NavigatorGroup.TabStop = False
        Me.NavigatorGroup.Tag = ""
        Me.NavigatorGroup.Text = "Navigator"
        '
        'NavigatorFeed
        '
        Me.NavigatorFeed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NavigatorFeed.Location = New System.Drawing.Point(5, 37)
        Me.NavigatorFeed.Margin = New System.Windows.Forms.Padding(8, 8, 0, 8)
        Me.NavigatorFeed.Name = "NavigatorFeed"
        Me.NavigatorFeed.Size = New System.Drawing.Size(206, 23)
        Me.NavigatorFeed.TabIndex = 222
        Me.NavigatorFeed.Tag = ""
        Me.NavigatorFeed.Text = "F(mm/s) 0000.0"
        '
        'NavigatorPause
        '
        Me.NavigatorPause.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NavigatorPause.Image = My.Resources.Resources.Pause
        Me.NavigatorPause.Location = New System.Drawing.Point(219, 137)
        Me.NavigatorPause.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.NavigatorPause.Name = "NavigatorPause"
        Me.NavigatorPause.Size = New System.Drawing.Size(119, 56)
        Me.NavigatorPause.TabIndex = 203
        Me.NavigatorPause.Tag = "~RHhoOV"
        Me.NavigatorPause.UseVisualStyleBackColor = True
        '
        'NavigatorVelocity
        '
        Me.NavigatorVelocity.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NavigatorVelocity.Location = New System.Drawing.Point(347, 34)
        Me.NavigatorVelocity.Margin = New System.Windows.Forms.Padding(0, 38, 8, 8)
        Me.NavigatorVelocity.MaxLength = 9
        Me.NavigatorVelocity.Name = "NavigatorVelocity"
        Me.NavigatorVelocity.Size = New System.Drawing.Size(72, 31)
        Me.NavigatorVelocity.TabIndex = 205
        Me.NavigatorVelocity.Tag = "HhoO"
        '
        'MainGCodeList
        '
        Me.MainGCodeList.ActivePath = Nothing
        Me.MainGCodeList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainGCodeList.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
        Me.MainGCodeList.Cursor = System.Windows.Forms.Cursors.Default
        Me.MainGCodeList.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MainGCodeList.Location = New System.Drawing.Point(8, 76)
        Me.MainGCodeList.Margin = New System.Windows.Forms.Padding(8)
        Me.MainGCodeList.MinimumSize = New System.Drawing.Size(112, 46)
        Me.MainGCodeList.Name = "MainGCodeList"
        Me.MainGCodeList.SelectedBlock = 1
        Me.MainGCodeList.ShowBlockNumber = True
        Me.MainGCodeList.ShowBorder = True
        Me.MainGCodeList.Size = New System.Drawing.Size(203, 181)
        Me.MainGCodeList.TabIndex = 207
        Me.MainGCodeList.Tag = "O"
        '
        'NavigatorSignal
        '
        Me.NavigatorSignal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NavigatorSignal.Color = RadControls.Signal.ColorType.off
        Me.NavigatorSignal.Location = New System.Drawing.Point(219, 37)
        Me.NavigatorSignal.Margin = New System.Windows.Forms.Padding(8, 36, 0, 8)
        Me.NavigatorSignal.MinimumSize = New System.Drawing.Size(36, 24)
        Me.NavigatorSignal.Name = "NavigatorSignal"
        Me.NavigatorSignal.Size = New System.Drawing.Size(119, 24)
        Me.NavigatorSignal.SwitchOn = False
        Me.NavigatorSignal.TabIndex = 220
        Me.NavigatorSignal.TabStop = False
        Me.NavigatorSignal.Tag = ""
        Me.NavigatorSignal.TextValue = "Feed(%)"
        '
        'NavigatorScroll
        '
        Me.NavigatorScroll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NavigatorScroll.BackgroundImage = CType(resources.GetObject("NavigatorScroll.BackgroundImage"), System.Drawing.Image)
        Me.NavigatorScroll.LargeChange = 10
        Me.NavigatorScroll.Location = New System.Drawing.Point(347, 73)
        Me.NavigatorScroll.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.NavigatorScroll.Maximum = 120
        Me.NavigatorScroll.Minimum = 10
        Me.NavigatorScroll.MinimumSize = New System.Drawing.Size(72, 80)
        Me.NavigatorScroll.Name = "NavigatorScroll"
        Me.NavigatorScroll.Size = New System.Drawing.Size(72, 184)
        Me.NavigatorScroll.TabIndex = 206
        Me.NavigatorScroll.Tag = "HhoO"
        Me.NavigatorScroll.TickStep = 10
        Me.NavigatorScroll.Value = 100
        '
        'NavigatorReset
        '
        Me.NavigatorReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NavigatorReset.Enabled = False
        Me.NavigatorReset.ForeColor = System.Drawing.Color.Red
        Me.NavigatorReset.Location = New System.Drawing.Point(219, 201)
        Me.NavigatorReset.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.NavigatorReset.Name = "NavigatorReset"
        Me.NavigatorReset.Size = New System.Drawing.Size(120, 56)
        Me.NavigatorReset.TabIndex = 204
        Me.NavigatorReset.Tag = "~REJLHhoOV"
        Me.NavigatorReset.Text = "Reset"
        Me.NavigatorReset.UseVisualStyleBackColor = True
        '
        'NavigatorPlayForward
        '
        Me.NavigatorPlayForward.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NavigatorPlayForward.Image = My.Resources.Resources.Play
        Me.NavigatorPlayForward.Location = New System.Drawing.Point(283, 73)
        Me.NavigatorPlayForward.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.NavigatorPlayForward.Name = "NavigatorPlayForward"
        Me.NavigatorPlayForward.Size = New System.Drawing.Size(56, 56)
        Me.NavigatorPlayForward.TabIndex = 201
        Me.NavigatorPlayForward.Tag = "~REG>BJLHhoO@VN"
        Me.NavigatorPlayForward.UseVisualStyleBackColor = True
        '
        'NavigatorPlayBackward
        '
        Me.NavigatorPlayBackward.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NavigatorPlayBackward.Image = My.Resources.Resources.PlayBackward
        Me.NavigatorPlayBackward.Location = New System.Drawing.Point(219, 73)
        Me.NavigatorPlayBackward.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.NavigatorPlayBackward.Name = "NavigatorPlayBackward"
        Me.NavigatorPlayBackward.Size = New System.Drawing.Size(56, 56)
        Me.NavigatorPlayBackward.TabIndex = 202
        Me.NavigatorPlayBackward.Tag = "~RE<GFJLHhoO*@VN"
        Me.NavigatorPlayBackward.UseVisualStyleBackColor = True
        '
        'ControllerStatusGroup
        '
        Me.ControllerStatusGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControllerStatusGroup.Controls.Add(Me.StatusLayout)
        Me.ControllerStatusGroup.Location = New System.Drawing.Point(8, -3)
        Me.ControllerStatusGroup.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.ControllerStatusGroup.Name = "ControllerStatusGroup"
        Me.ControllerStatusGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.ControllerStatusGroup.Size = New System.Drawing.Size(1008, 52)
        Me.ControllerStatusGroup.TabIndex = 900
        Me.ControllerStatusGroup.TabStop = False
        Me.ControllerStatusGroup.Tag = ""
        '
        'StatusLayout
        '
        Me.StatusLayout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusLayout.ColumnCount = 8
        Me.StatusLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.StatusLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.StatusLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.StatusLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.StatusLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.StatusLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.StatusLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 11.5!))
        Me.StatusLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.StatusLayout.Controls.Add(Me.AlarmSignal, 5, 0)
        Me.StatusLayout.Controls.Add(Me.PowerSignal, 1, 0)
        Me.StatusLayout.Controls.Add(Me.LimitSignal, 6, 0)
        Me.StatusLayout.Controls.Add(Me.EmergencySignal, 7, 0)
        Me.StatusLayout.Controls.Add(Me.ControllerSignal, 0, 0)
        Me.StatusLayout.Controls.Add(Me.XSignal, 2, 0)
        Me.StatusLayout.Controls.Add(Me.YSignal, 3, 0)
        Me.StatusLayout.Controls.Add(Me.ZSignal, 4, 0)
        Me.StatusLayout.Location = New System.Drawing.Point(9, 17)
        Me.StatusLayout.Margin = New System.Windows.Forms.Padding(8)
        Me.StatusLayout.Name = "StatusLayout"
        Me.StatusLayout.RowCount = 1
        Me.StatusLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.StatusLayout.Size = New System.Drawing.Size(991, 30)
        Me.StatusLayout.TabIndex = 54
        '
        'AlarmSignal
        '
        Me.AlarmSignal.Color = RadControls.Signal.ColorType.[error]
        Me.AlarmSignal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AlarmSignal.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlarmSignal.Location = New System.Drawing.Point(615, 0)
        Me.AlarmSignal.Margin = New System.Windows.Forms.Padding(0)
        Me.AlarmSignal.MinimumSize = New System.Drawing.Size(36, 24)
        Me.AlarmSignal.Name = "AlarmSignal"
        Me.AlarmSignal.Size = New System.Drawing.Size(118, 30)
        Me.AlarmSignal.SwitchOn = False
        Me.AlarmSignal.TabIndex = 906
        Me.AlarmSignal.TabStop = False
        Me.AlarmSignal.TextValue = "Alarm"
        '
        'PowerSignal
        '
        Me.PowerSignal.Color = RadControls.Signal.ColorType.off
        Me.PowerSignal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PowerSignal.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PowerSignal.Location = New System.Drawing.Point(123, 0)
        Me.PowerSignal.Margin = New System.Windows.Forms.Padding(0)
        Me.PowerSignal.MinimumSize = New System.Drawing.Size(36, 24)
        Me.PowerSignal.Name = "PowerSignal"
        Me.PowerSignal.Size = New System.Drawing.Size(123, 30)
        Me.PowerSignal.SwitchOn = False
        Me.PowerSignal.TabIndex = 902
        Me.PowerSignal.TabStop = False
        Me.PowerSignal.TextValue = "Power"
        '
        'LimitSignal
        '
        Me.LimitSignal.Color = RadControls.Signal.ColorType.[error]
        Me.LimitSignal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LimitSignal.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LimitSignal.Location = New System.Drawing.Point(733, 0)
        Me.LimitSignal.Margin = New System.Windows.Forms.Padding(0)
        Me.LimitSignal.MinimumSize = New System.Drawing.Size(36, 24)
        Me.LimitSignal.Name = "LimitSignal"
        Me.LimitSignal.Size = New System.Drawing.Size(113, 30)
        Me.LimitSignal.SwitchOn = False
        Me.LimitSignal.TabIndex = 907
        Me.LimitSignal.TabStop = False
        Me.LimitSignal.TextValue = "Limit"
        '
        'EmergencySignal
        '
        Me.EmergencySignal.Color = RadControls.Signal.ColorType.[error]
        Me.EmergencySignal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EmergencySignal.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmergencySignal.Location = New System.Drawing.Point(846, 0)
        Me.EmergencySignal.Margin = New System.Windows.Forms.Padding(0)
        Me.EmergencySignal.MinimumSize = New System.Drawing.Size(36, 24)
        Me.EmergencySignal.Name = "EmergencySignal"
        Me.EmergencySignal.Size = New System.Drawing.Size(145, 30)
        Me.EmergencySignal.SwitchOn = False
        Me.EmergencySignal.TabIndex = 908
        Me.EmergencySignal.TabStop = False
        Me.EmergencySignal.TextValue = "Emergency"
        '
        'ControllerSignal
        '
        Me.ControllerSignal.Color = RadControls.Signal.ColorType.off
        Me.ControllerSignal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControllerSignal.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ControllerSignal.Location = New System.Drawing.Point(0, 0)
        Me.ControllerSignal.Margin = New System.Windows.Forms.Padding(0)
        Me.ControllerSignal.MinimumSize = New System.Drawing.Size(36, 24)
        Me.ControllerSignal.Name = "ControllerSignal"
        Me.ControllerSignal.Size = New System.Drawing.Size(123, 30)
        Me.ControllerSignal.SwitchOn = False
        Me.ControllerSignal.TabIndex = 901
        Me.ControllerSignal.TabStop = False
        Me.ControllerSignal.TextValue = "Online"
        '
        'XSignal
        '
        Me.XSignal.Color = RadControls.Signal.ColorType.off
        Me.XSignal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XSignal.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XSignal.Location = New System.Drawing.Point(246, 0)
        Me.XSignal.Margin = New System.Windows.Forms.Padding(0)
        Me.XSignal.MinimumSize = New System.Drawing.Size(36, 24)
        Me.XSignal.Name = "XSignal"
        Me.XSignal.Size = New System.Drawing.Size(123, 30)
        Me.XSignal.SwitchOn = False
        Me.XSignal.TabIndex = 903
        Me.XSignal.TabStop = False
        Me.XSignal.Tag = "1"
        Me.XSignal.TextValue = "X-Axis"
        '
        'YSignal
        '
        Me.YSignal.Color = RadControls.Signal.ColorType.off
        Me.YSignal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.YSignal.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YSignal.Location = New System.Drawing.Point(369, 0)
        Me.YSignal.Margin = New System.Windows.Forms.Padding(0)
        Me.YSignal.MinimumSize = New System.Drawing.Size(36, 24)
        Me.YSignal.Name = "YSignal"
        Me.YSignal.Size = New System.Drawing.Size(123, 30)
        Me.YSignal.SwitchOn = False
        Me.YSignal.TabIndex = 904
        Me.YSignal.TabStop = False
        Me.YSignal.Tag = "2"
        Me.YSignal.TextValue = "Y-Axis"
        '
        'ZSignal
        '
        Me.ZSignal.Color = RadControls.Signal.ColorType.off
        Me.ZSignal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ZSignal.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZSignal.Location = New System.Drawing.Point(492, 0)
        Me.ZSignal.Margin = New System.Windows.Forms.Padding(0)
        Me.ZSignal.MinimumSize = New System.Drawing.Size(36, 24)
        Me.ZSignal.Name = "ZSignal"
        Me.ZSignal.Size = New System.Drawing.Size(123, 30)
        Me.ZSignal.SwitchOn = False
        Me.ZSignal.TabIndex = 905
        Me.ZSignal.TabStop = False
        Me.ZSignal.Tag = "3"
        Me.ZSignal.TextValue = "Z-Axis"
        '
        'JogGroup
        '
        Me.JogGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JogGroup.Controls.Add(Me.ZJogValue)
        Me.JogGroup.Controls.Add(Me.YJogValue)
        Me.JogGroup.Controls.Add(Me.XJogValue)
        Me.JogGroup.Controls.Add(Me.JogScroll)
        Me.JogGroup.Controls.Add(Me.JogXNYN)
        Me.JogGroup.Controls.Add(Me.JogYN)
        Me.JogGroup.Controls.Add(Me.JogZN)
        Me.JogGroup.Controls.Add(Me.JogXPYP)
        Me.JogGroup.Controls.Add(Me.JogYP)
        Me.JogGroup.Controls.Add(Me.JogTypeL)
        Me.JogGroup.Controls.Add(Me.JogXPYN)
        Me.JogGroup.Controls.Add(Me.JogTypeR)
        Me.JogGroup.Controls.Add(Me.JogXP)
        Me.JogGroup.Controls.Add(Me.JogXN)
        Me.JogGroup.Controls.Add(Me.JogXNYP)
        Me.JogGroup.Controls.Add(Me.JogZP)
        Me.JogGroup.Controls.Add(Me.XJogLabel)
        Me.JogGroup.Controls.Add(Me.ZJogLabel)
        Me.JogGroup.Controls.Add(Me.YJogLabel)
        Me.JogGroup.Location = New System.Drawing.Point(668, 431)
        Me.JogGroup.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.JogGroup.Name = "JogGroup"
        Me.JogGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.JogGroup.Size = New System.Drawing.Size(348, 265)
        Me.JogGroup.TabIndex = 400
        Me.JogGroup.TabStop = False
        Me.JogGroup.Tag = ""
        Me.JogGroup.Text = "Continuous Jog(mm/s)"
        '
        'ZJogValue
        '
        Me.ZJogValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZJogValue.Location = New System.Drawing.Point(253, 34)
        Me.ZJogValue.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.ZJogValue.MaxLength = 9
        Me.ZJogValue.Name = "ZJogValue"
        Me.ZJogValue.Size = New System.Drawing.Size(85, 31)
        Me.ZJogValue.TabIndex = 422
        Me.ZJogValue.Tag = "3"
        Me.ZJogValue.Text = "0"
        '
        'YJogValue
        '
        Me.YJogValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.YJogValue.Location = New System.Drawing.Point(141, 34)
        Me.YJogValue.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.YJogValue.MaxLength = 9
        Me.YJogValue.Name = "YJogValue"
        Me.YJogValue.Size = New System.Drawing.Size(85, 31)
        Me.YJogValue.TabIndex = 421
        Me.YJogValue.Tag = "2"
        Me.YJogValue.Text = "0"
        '
        'XJogValue
        '
        Me.XJogValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XJogValue.Location = New System.Drawing.Point(30, 34)
        Me.XJogValue.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.XJogValue.MaxLength = 9
        Me.XJogValue.Name = "XJogValue"
        Me.XJogValue.Size = New System.Drawing.Size(85, 31)
        Me.XJogValue.TabIndex = 420
        Me.XJogValue.Tag = "1"
        Me.XJogValue.Text = "0"
        '
        'JogScroll
        '
        Me.JogScroll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JogScroll.BackgroundImage = CType(resources.GetObject("JogScroll.BackgroundImage"), System.Drawing.Image)
        Me.JogScroll.LargeChange = 10
        Me.JogScroll.Location = New System.Drawing.Point(202, 73)
        Me.JogScroll.Margin = New System.Windows.Forms.Padding(8)
        Me.JogScroll.Maximum = 100
        Me.JogScroll.Minimum = 10
        Me.JogScroll.MinimumSize = New System.Drawing.Size(72, 80)
        Me.JogScroll.Name = "JogScroll"
        Me.JogScroll.Size = New System.Drawing.Size(72, 184)
        Me.JogScroll.TabIndex = 410
        Me.JogScroll.Tag = "O"
        Me.JogScroll.TickStep = 10
        Me.JogScroll.Value = 10
        '
        'JogXNYN
        '
        Me.JogXNYN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogXNYN.Image = My.Resources.Resources.DownBackward
        Me.JogXNYN.Location = New System.Drawing.Point(8, 201)
        Me.JogXNYN.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.JogXNYN.Name = "JogXNYN"
        Me.JogXNYN.Size = New System.Drawing.Size(56, 56)
        Me.JogXNYN.TabIndex = 407
        Me.JogXNYN.Tag = "~EFBxyHhoO!12VN"
        Me.JogXNYN.UseVisualStyleBackColor = True
        '
        'JogYN
        '
        Me.JogYN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogYN.Location = New System.Drawing.Point(72, 201)
        Me.JogYN.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.JogYN.Name = "JogYN"
        Me.JogYN.Size = New System.Drawing.Size(56, 56)
        Me.JogYN.TabIndex = 408
        Me.JogYN.Tag = "~EFByHhoO!2VN"
        Me.JogYN.Text = "Y-"
        Me.JogYN.UseVisualStyleBackColor = True
        '
        'JogZN
        '
        Me.JogZN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JogZN.Location = New System.Drawing.Point(284, 201)
        Me.JogZN.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.JogZN.Name = "JogZN"
        Me.JogZN.Size = New System.Drawing.Size(56, 56)
        Me.JogZN.TabIndex = 413
        Me.JogZN.Tag = "~EFBzHhoO!3VN"
        Me.JogZN.Text = "Z-"
        Me.JogZN.UseVisualStyleBackColor = True
        '
        'JogXPYP
        '
        Me.JogXPYP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogXPYP.Image = My.Resources.Resources.UpForward
        Me.JogXPYP.Location = New System.Drawing.Point(136, 73)
        Me.JogXPYP.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.JogXPYP.Name = "JogXPYP"
        Me.JogXPYP.Size = New System.Drawing.Size(56, 56)
        Me.JogXPYP.TabIndex = 403
        Me.JogXPYP.Tag = "~EFBXYHhoO!12VN"
        Me.JogXPYP.UseVisualStyleBackColor = True
        '
        'JogYP
        '
        Me.JogYP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogYP.Location = New System.Drawing.Point(72, 73)
        Me.JogYP.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.JogYP.Name = "JogYP"
        Me.JogYP.Size = New System.Drawing.Size(56, 56)
        Me.JogYP.TabIndex = 402
        Me.JogYP.Tag = "~EFBYHhoO!2VN"
        Me.JogYP.Text = "Y+"
        Me.JogYP.UseVisualStyleBackColor = True
        '
        'JogTypeL
        '
        Me.JogTypeL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogTypeL.Image = My.Resources.Resources.Continuous
        Me.JogTypeL.Location = New System.Drawing.Point(72, 137)
        Me.JogTypeL.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.JogTypeL.Name = "JogTypeL"
        Me.JogTypeL.Size = New System.Drawing.Size(56, 56)
        Me.JogTypeL.TabIndex = 405
        Me.JogTypeL.Tag = "O"
        Me.JogTypeL.UseVisualStyleBackColor = True
        '
        'JogXPYN
        '
        Me.JogXPYN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogXPYN.Image = My.Resources.Resources.DownForward
        Me.JogXPYN.Location = New System.Drawing.Point(136, 201)
        Me.JogXPYN.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.JogXPYN.Name = "JogXPYN"
        Me.JogXPYN.Size = New System.Drawing.Size(56, 56)
        Me.JogXPYN.TabIndex = 409
        Me.JogXPYN.Tag = "~EFByXHhoO!12VN"
        Me.JogXPYN.UseVisualStyleBackColor = True
        '
        'JogTypeR
        '
        Me.JogTypeR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JogTypeR.Image = My.Resources.Resources.Continuous
        Me.JogTypeR.Location = New System.Drawing.Point(284, 137)
        Me.JogTypeR.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.JogTypeR.Name = "JogTypeR"
        Me.JogTypeR.Size = New System.Drawing.Size(56, 56)
        Me.JogTypeR.TabIndex = 412
        Me.JogTypeR.Tag = "O3"
        Me.JogTypeR.UseVisualStyleBackColor = True
        '
        'JogXP
        '
        Me.JogXP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogXP.Location = New System.Drawing.Point(136, 137)
        Me.JogXP.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.JogXP.Name = "JogXP"
        Me.JogXP.Size = New System.Drawing.Size(56, 56)
        Me.JogXP.TabIndex = 406
        Me.JogXP.Tag = "~EFBXHhoO!1VN"
        Me.JogXP.Text = "X+"
        Me.JogXP.UseVisualStyleBackColor = True
        '
        'JogXN
        '
        Me.JogXN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogXN.Location = New System.Drawing.Point(8, 137)
        Me.JogXN.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.JogXN.Name = "JogXN"
        Me.JogXN.Size = New System.Drawing.Size(56, 56)
        Me.JogXN.TabIndex = 404
        Me.JogXN.Tag = "~EFBxHhoO!1VN"
        Me.JogXN.Text = "X-"
        Me.JogXN.UseVisualStyleBackColor = True
        '
        'JogXNYP
        '
        Me.JogXNYP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogXNYP.Image = My.Resources.Resources.UpBackward
        Me.JogXNYP.Location = New System.Drawing.Point(8, 73)
        Me.JogXNYP.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.JogXNYP.Name = "JogXNYP"
        Me.JogXNYP.Size = New System.Drawing.Size(56, 56)
        Me.JogXNYP.TabIndex = 401
        Me.JogXNYP.Tag = "~EFBxYHhoO!12VN"
        Me.JogXNYP.UseVisualStyleBackColor = True
        '
        'JogZP
        '
        Me.JogZP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JogZP.Location = New System.Drawing.Point(284, 73)
        Me.JogZP.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.JogZP.Name = "JogZP"
        Me.JogZP.Size = New System.Drawing.Size(56, 56)
        Me.JogZP.TabIndex = 411
        Me.JogZP.Tag = "~EFBZHhoO!3VN"
        Me.JogZP.Text = "Z+"
        Me.JogZP.UseVisualStyleBackColor = True
        '
        'ZJogLabel
        '
        Me.ZJogLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZJogLabel.AutoSize = True
        Me.ZJogLabel.Location = New System.Drawing.Point(232, 37)
        Me.ZJogLabel.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ZJogLabel.Name = "ZJogLabel"
        Me.ZJogLabel.Size = New System.Drawing.Size(23, 23)
        Me.ZJogLabel.TabIndex = 424
        Me.ZJogLabel.Tag = "3"
        Me.ZJogLabel.Text = "Z"
        Me.ZJogLabel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'YJogLabel
        '
        Me.YJogLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.YJogLabel.AutoSize = True
        Me.YJogLabel.Location = New System.Drawing.Point(119, 37)
        Me.YJogLabel.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.YJogLabel.Name = "YJogLabel"
        Me.YJogLabel.Size = New System.Drawing.Size(23, 23)
        Me.YJogLabel.TabIndex = 423
        Me.YJogLabel.Tag = "2"
        Me.YJogLabel.Text = "Y"
        Me.YJogLabel.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ReferenceGroup
        '
        Me.ReferenceGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReferenceGroup.Controls.Add(Me.GoHome)
        Me.ReferenceGroup.Controls.Add(Me.SetHome)
        Me.ReferenceGroup.Controls.Add(Me.GoToReference)
        Me.ReferenceGroup.Controls.Add(Me.ReferenceGroupX)
        Me.ReferenceGroup.Controls.Add(Me.ReferenceGroupY)
        Me.ReferenceGroup.Controls.Add(Me.ReferenceGroupZ)
        Me.ReferenceGroup.Location = New System.Drawing.Point(668, 195)
        Me.ReferenceGroup.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.ReferenceGroup.Name = "ReferenceGroup"
        Me.ReferenceGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.ReferenceGroup.Size = New System.Drawing.Size(348, 228)
        Me.ReferenceGroup.TabIndex = 500
        Me.ReferenceGroup.TabStop = False
        Me.ReferenceGroup.Tag = ""
        Me.ReferenceGroup.Text = "References(mm)"
        '
        'GoHome
        '
        Me.GoHome.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GoHome.Cursor = System.Windows.Forms.Cursors.Default
        Me.GoHome.Image = My.Resources.Resources.AbsBW
        Me.GoHome.Location = New System.Drawing.Point(8, 100)
        Me.GoHome.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.GoHome.Name = "GoHome"
        Me.GoHome.Size = New System.Drawing.Size(120, 56)
        Me.GoHome.TabIndex = 502
        Me.GoHome.Tag = "~EFPBJLHoO!VN"
        Me.GoHome.UseVisualStyleBackColor = True
        '
        'SetHome
        '
        Me.SetHome.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SetHome.Cursor = System.Windows.Forms.Cursors.Default
        Me.SetHome.Image = My.Resources.Resources.Absolute
        Me.SetHome.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SetHome.Location = New System.Drawing.Point(8, 164)
        Me.SetHome.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.SetHome.Name = "SetHome"
        Me.SetHome.Size = New System.Drawing.Size(120, 56)
        Me.SetHome.TabIndex = 503
        Me.SetHome.Tag = "~EFPBJLOhoV"
        Me.SetHome.Text = "Home"
        Me.SetHome.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SetHome.UseVisualStyleBackColor = True
        '
        'GoToReference
        '
        Me.GoToReference.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GoToReference.Cursor = System.Windows.Forms.Cursors.Default
        Me.GoToReference.Image = My.Resources.Resources.RelativeBW
        Me.GoToReference.Location = New System.Drawing.Point(8, 36)
        Me.GoToReference.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.GoToReference.Name = "GoToReference"
        Me.GoToReference.Size = New System.Drawing.Size(120, 56)
        Me.GoToReference.TabIndex = 501
        Me.GoToReference.Tag = "~EFPBJLHhO!VN"
        Me.GoToReference.UseVisualStyleBackColor = True
        '
        'ReferenceGroupX
        '
        Me.ReferenceGroupX.Controls.Add(Me.ZeroPositionX)
        Me.ReferenceGroupX.Controls.Add(Me.ReferenceX)
        Me.ReferenceGroupX.Location = New System.Drawing.Point(136, 25)
        Me.ReferenceGroupX.Margin = New System.Windows.Forms.Padding(8)
        Me.ReferenceGroupX.Name = "ReferenceGroupX"
        Me.ReferenceGroupX.Size = New System.Drawing.Size(203, 66)
        Me.ReferenceGroupX.TabIndex = 510
        Me.ReferenceGroupX.TabStop = False
        '
        'ZeroPositionX
        '
        Me.ZeroPositionX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZeroPositionX.Image = CType(resources.GetObject("ZeroPositionX.Image"), System.Drawing.Image)
        Me.ZeroPositionX.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ZeroPositionX.Location = New System.Drawing.Point(147, 11)
        Me.ZeroPositionX.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.ZeroPositionX.Name = "ZeroPositionX"
        Me.ZeroPositionX.Size = New System.Drawing.Size(56, 56)
        Me.ZeroPositionX.TabIndex = 512
        Me.ZeroPositionX.Tag = "FPBJHhoO!1VN"
        Me.ZeroPositionX.Text = "X"
        Me.ZeroPositionX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ZeroPositionX.UseVisualStyleBackColor = True
        '
        'ReferenceGroupY
        '
        Me.ReferenceGroupY.Controls.Add(Me.ZeroPositionY)
        Me.ReferenceGroupY.Controls.Add(Me.ReferenceY)
        Me.ReferenceGroupY.Location = New System.Drawing.Point(136, 89)
        Me.ReferenceGroupY.Margin = New System.Windows.Forms.Padding(8)
        Me.ReferenceGroupY.Name = "ReferenceGroupY"
        Me.ReferenceGroupY.Size = New System.Drawing.Size(203, 66)
        Me.ReferenceGroupY.TabIndex = 520
        Me.ReferenceGroupY.TabStop = False
        '
        'ZeroPositionY
        '
        Me.ZeroPositionY.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZeroPositionY.Image = CType(resources.GetObject("ZeroPositionY.Image"), System.Drawing.Image)
        Me.ZeroPositionY.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ZeroPositionY.Location = New System.Drawing.Point(148, 11)
        Me.ZeroPositionY.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.ZeroPositionY.Name = "ZeroPositionY"
        Me.ZeroPositionY.Size = New System.Drawing.Size(56, 56)
        Me.ZeroPositionY.TabIndex = 522
        Me.ZeroPositionY.Tag = "FPBJHhoO!2VN"
        Me.ZeroPositionY.Text = "Y"
        Me.ZeroPositionY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ZeroPositionY.UseVisualStyleBackColor = True
        '
        'ReferenceGroupZ
        '
        Me.ReferenceGroupZ.Controls.Add(Me.ZeroPositionZ)
        Me.ReferenceGroupZ.Controls.Add(Me.ReferenceZ)
        Me.ReferenceGroupZ.Location = New System.Drawing.Point(136, 153)
        Me.ReferenceGroupZ.Margin = New System.Windows.Forms.Padding(8)
        Me.ReferenceGroupZ.Name = "ReferenceGroupZ"
        Me.ReferenceGroupZ.Size = New System.Drawing.Size(203, 66)
        Me.ReferenceGroupZ.TabIndex = 530
        Me.ReferenceGroupZ.TabStop = False
        '
        'ZeroPositionZ
        '
        Me.ZeroPositionZ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZeroPositionZ.Image = CType(resources.GetObject("ZeroPositionZ.Image"), System.Drawing.Image)
        Me.ZeroPositionZ.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ZeroPositionZ.Location = New System.Drawing.Point(148, 11)
        Me.ZeroPositionZ.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ZeroPositionZ.Name = "ZeroPositionZ"
        Me.ZeroPositionZ.Size = New System.Drawing.Size(56, 56)
        Me.ZeroPositionZ.TabIndex = 532
        Me.ZeroPositionZ.Tag = "FPBJHhoO!3VN"
        Me.ZeroPositionZ.Text = "Z"
        Me.ZeroPositionZ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ZeroPositionZ.UseVisualStyleBackColor = True
        '
        'LogoGroup
        '
        Me.LogoGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogoGroup.Controls.Add(Me.Logo)
        Me.LogoGroup.Location = New System.Drawing.Point(668, 53)
        Me.LogoGroup.Margin = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.LogoGroup.Name = "LogoGroup"
        Me.LogoGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.LogoGroup.Size = New System.Drawing.Size(347, 0)
        Me.LogoGroup.TabIndex = 52
        Me.LogoGroup.TabStop = False
        '
        'Logo
        '
        Me.Logo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Logo.BackColor = System.Drawing.SystemColors.Control
        Me.Logo.BackgroundImage = My.Resources.Resources.Logo
        Me.Logo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Logo.Location = New System.Drawing.Point(8, 20)
        Me.Logo.Margin = New System.Windows.Forms.Padding(8)
        Me.Logo.Name = "Logo"
        Me.Logo.Size = New System.Drawing.Size(331, 0)
        Me.Logo.TabIndex = 39
        Me.Logo.TabStop = False
        '
        'QHTimer
        '
        Me.QHTimer.Interval = 500
        '
        'QHToolTip
        '
        Me.QHToolTip.AutomaticDelay = 0
        Me.QHToolTip.ShowAlways = True
        Me.QHToolTip.StripAmpersands = True
        Me.QHToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'MainToolPanel
        '
        Me.MainToolPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainToolPanel.Controls.Add(Me.Report)
        Me.MainToolPanel.Controls.Add(Me.mnuHelp)
        Me.MainToolPanel.Controls.Add(Me.mnuZoom)
        Me.MainToolPanel.Controls.Add(Me.mnuView)
        Me.MainToolPanel.Controls.Add(Me.mnuMinimize)
        Me.MainToolPanel.Controls.Add(Me.mnuExit)
        Me.MainToolPanel.Controls.Add(Me.mnuSetting)
        Me.MainToolPanel.Controls.Add(Me.mnuReport)
        Me.MainToolPanel.Controls.Add(Me.mnuEdit)
        Me.MainToolPanel.Controls.Add(Me.mnuFile)
        Me.MainToolPanel.Location = New System.Drawing.Point(8, 704)
        Me.MainToolPanel.Margin = New System.Windows.Forms.Padding(8)
        Me.MainToolPanel.Name = "MainToolPanel"
        Me.MainToolPanel.Size = New System.Drawing.Size(1008, 56)
        Me.MainToolPanel.TabIndex = 100
        Me.MainToolPanel.Tag = ""
        '
        'Report
        '
        Me.Report.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Report.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Report.Location = New System.Drawing.Point(472, 1)
        Me.Report.Margin = New System.Windows.Forms.Padding(0)
        Me.Report.MaximumSize = New System.Drawing.Size(10000, 54)
        Me.Report.MinimumSize = New System.Drawing.Size(104, 54)
        Me.Report.Name = "Report"
        Me.Report.Size = New System.Drawing.Size(408, 54)
        Me.Report.TabIndex = 903
        '
        'mnuHelp
        '
        Me.mnuHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mnuHelp.Font = New System.Drawing.Font("Courier New", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuHelp.Image = My.Resources.Resources.Help
        Me.mnuHelp.Location = New System.Drawing.Point(0, 0)
        Me.mnuHelp.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(56, 56)
        Me.mnuHelp.TabIndex = 101
        Me.mnuHelp.Tag = "OV"
        Me.mnuHelp.Text = "▲"
        Me.mnuHelp.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.mnuHelp.UseVisualStyleBackColor = True
        '
        'mnuZoom
        '
        Me.mnuZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mnuZoom.Font = New System.Drawing.Font("Courier New", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuZoom.Image = My.Resources.Resources.Zoom
        Me.mnuZoom.Location = New System.Drawing.Point(272, 0)
        Me.mnuZoom.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.mnuZoom.Name = "mnuZoom"
        Me.mnuZoom.Size = New System.Drawing.Size(56, 56)
        Me.mnuZoom.TabIndex = 105
        Me.mnuZoom.Tag = "OV"
        Me.mnuZoom.Text = "▲"
        Me.mnuZoom.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.mnuZoom.UseVisualStyleBackColor = True
        '
        'mnuView
        '
        Me.mnuView.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mnuView.Font = New System.Drawing.Font("Courier New", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuView.Image = My.Resources.Resources.TopView
        Me.mnuView.Location = New System.Drawing.Point(208, 0)
        Me.mnuView.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(56, 56)
        Me.mnuView.TabIndex = 104
        Me.mnuView.Tag = "OV"
        Me.mnuView.Text = "▲"
        Me.mnuView.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.mnuView.UseVisualStyleBackColor = True
        '
        'mnuMinimize
        '
        Me.mnuMinimize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mnuMinimize.Image = My.Resources.Resources.MinimizeNew
        Me.mnuMinimize.Location = New System.Drawing.Point(888, 0)
        Me.mnuMinimize.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.mnuMinimize.Name = "mnuMinimize"
        Me.mnuMinimize.Size = New System.Drawing.Size(56, 56)
        Me.mnuMinimize.TabIndex = 109
        Me.mnuMinimize.Tag = ""
        Me.mnuMinimize.UseVisualStyleBackColor = True
        '
        'mnuExit
        '
        Me.mnuExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mnuExit.Image = My.Resources.Resources.ExitNew
        Me.mnuExit.Location = New System.Drawing.Point(952, 0)
        Me.mnuExit.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(56, 56)
        Me.mnuExit.TabIndex = 110
        Me.mnuExit.UseVisualStyleBackColor = True
        '
        'mnuSetting
        '
        Me.mnuSetting.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mnuSetting.Font = New System.Drawing.Font("Courier New", 6.0!)
        Me.mnuSetting.Image = My.Resources.Resources._Option
        Me.mnuSetting.Location = New System.Drawing.Point(408, 0)
        Me.mnuSetting.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.mnuSetting.Name = "mnuSetting"
        Me.mnuSetting.Size = New System.Drawing.Size(56, 56)
        Me.mnuSetting.TabIndex = 107
        Me.mnuSetting.Tag = "HhoOV"
        Me.mnuSetting.Text = "▲"
        Me.mnuSetting.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.mnuSetting.UseVisualStyleBackColor = True
        '
        'mnuReport
        '
        Me.mnuReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mnuReport.Image = My.Resources.Resources.Report
        Me.mnuReport.Location = New System.Drawing.Point(344, 0)
        Me.mnuReport.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.mnuReport.Name = "mnuReport"
        Me.mnuReport.Size = New System.Drawing.Size(56, 56)
        Me.mnuReport.TabIndex = 106
        Me.mnuReport.Tag = "HhoOV"
        Me.mnuReport.UseVisualStyleBackColor = True
        '
        'mnuEdit
        '
        Me.mnuEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mnuEdit.Font = New System.Drawing.Font("Courier New", 6.0!)
        Me.mnuEdit.Image = My.Resources.Resources.Edit
        Me.mnuEdit.Location = New System.Drawing.Point(136, 0)
        Me.mnuEdit.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(56, 56)
        Me.mnuEdit.TabIndex = 103
        Me.mnuEdit.Tag = "HhoFPBOSV"
        Me.mnuEdit.Text = "▲"
        Me.mnuEdit.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.mnuEdit.UseVisualStyleBackColor = True
        '
        'mnuFile
        '
        Me.mnuFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.mnuFile.Font = New System.Drawing.Font("Courier New", 6.0!)
        Me.mnuFile.Image = My.Resources.Resources.Open
        Me.mnuFile.Location = New System.Drawing.Point(72, 0)
        Me.mnuFile.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(56, 56)
        Me.mnuFile.TabIndex = 102
        Me.mnuFile.Tag = "HhoFPBOV"
        Me.mnuFile.Text = "▲"
        Me.mnuFile.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.mnuFile.UseVisualStyleBackColor = True
        '
        'ViewCMS
        '
        Me.ViewCMS.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ViewCMS.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ViewCMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMSIsometric, Me.CMSRight, Me.CMSFront, Me.CMSTop})
        Me.ViewCMS.Name = "ZoomCMS"
        Me.ViewCMS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ViewCMS.ShowItemToolTips = False
        Me.ViewCMS.Size = New System.Drawing.Size(214, 156)
        '
        'CMSIsometric
        '
        Me.CMSIsometric.Image = My.Resources.Resources.IsometricView
        Me.CMSIsometric.Name = "CMSIsometric"
        Me.CMSIsometric.Size = New System.Drawing.Size(213, 38)
        Me.CMSIsometric.Text = "Isometric"
        '
        'CMSRight
        '
        Me.CMSRight.Image = My.Resources.Resources.RightView
        Me.CMSRight.Name = "CMSRight"
        Me.CMSRight.Size = New System.Drawing.Size(213, 38)
        Me.CMSRight.Text = "Right"
        '
        'CMSFront
        '
        Me.CMSFront.Image = My.Resources.Resources.FrontView
        Me.CMSFront.Name = "CMSFront"
        Me.CMSFront.Size = New System.Drawing.Size(213, 38)
        Me.CMSFront.Text = "Front"
        '
        'CMSTop
        '
        Me.CMSTop.Image = My.Resources.Resources.TopView
        Me.CMSTop.Name = "CMSTop"
        Me.CMSTop.Size = New System.Drawing.Size(213, 38)
        Me.CMSTop.Text = "Top"
        '
        'ZoomCMS
        '
        Me.ZoomCMS.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ZoomCMS.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ZoomCMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMSZoomOut, Me.CMSZoomIn, Me.CMSZoomAll, Me.CMSZoomFit})
        Me.ZoomCMS.Name = "ZoomCMS"
        Me.ZoomCMS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ZoomCMS.ShowItemToolTips = False
        Me.ZoomCMS.Size = New System.Drawing.Size(201, 156)
        '
        'CMSZoomOut
        '
        Me.CMSZoomOut.Image = My.Resources.Resources.ZoomOut
        Me.CMSZoomOut.Name = "CMSZoomOut"
        Me.CMSZoomOut.Size = New System.Drawing.Size(200, 38)
        Me.CMSZoomOut.Text = "Zoom Out"
        '
        'CMSZoomIn
        '
        Me.CMSZoomIn.Image = My.Resources.Resources.ZoomIn
        Me.CMSZoomIn.Name = "CMSZoomIn"
        Me.CMSZoomIn.Size = New System.Drawing.Size(200, 38)
        Me.CMSZoomIn.Text = "Zoom In"
        '
        'CMSZoomAll
        '
        Me.CMSZoomAll.Image = My.Resources.Resources.OverallZoom
        Me.CMSZoomAll.Name = "CMSZoomAll"
        Me.CMSZoomAll.Size = New System.Drawing.Size(200, 38)
        Me.CMSZoomAll.Text = "Zoom All"
        '
        'CMSZoomFit
        '
        Me.CMSZoomFit.Image = My.Resources.Resources.Zoom
        Me.CMSZoomFit.Name = "CMSZoomFit"
        Me.CMSZoomFit.Size = New System.Drawing.Size(200, 38)
        Me.CMSZoomFit.Text = "Zoom Fit"
        '
        'HelpCMS
        '
        Me.HelpCMS.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpCMS.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.HelpCMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMSHelpAbout, Me.HelpSeparatorA, Me.CMSHelpIndex, Me.CMSHelpContent, Me.CMSHelpGM, Me.CMSHelpQuick})
        Me.HelpCMS.Name = "ZoomCMS"
        Me.HelpCMS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.HelpCMS.ShowItemToolTips = False
        Me.HelpCMS.Size = New System.Drawing.Size(227, 200)
        '
        'CMSHelpAbout
        '
        Me.CMSHelpAbout.Image = My.Resources.Resources.RadCAM32
        Me.CMSHelpAbout.Name = "CMSHelpAbout"
        Me.CMSHelpAbout.Size = New System.Drawing.Size(226, 38)
        Me.CMSHelpAbout.Text = "About..."
        '
        'HelpSeparatorA
        '
        Me.HelpSeparatorA.Name = "HelpSeparatorA"
        Me.HelpSeparatorA.Size = New System.Drawing.Size(223, 6)
        '
        'CMSHelpIndex
        '
        Me.CMSHelpIndex.Enabled = False
        Me.CMSHelpIndex.Name = "CMSHelpIndex"
        Me.CMSHelpIndex.Size = New System.Drawing.Size(226, 38)
        Me.CMSHelpIndex.Text = "Index..."
        '
        'CMSHelpContent
        '
        Me.CMSHelpContent.Enabled = False
        Me.CMSHelpContent.Name = "CMSHelpContent"
        Me.CMSHelpContent.Size = New System.Drawing.Size(226, 38)
        Me.CMSHelpContent.Text = "Content..."
        '
        'CMSHelpGM
        '
        Me.CMSHelpGM.Name = "CMSHelpGM"
        Me.CMSHelpGM.Size = New System.Drawing.Size(226, 38)
        Me.CMSHelpGM.Text = "G-Code..."
        '
        'CMSHelpQuick
        '
        Me.CMSHelpQuick.Image = My.Resources.Resources.Help
        Me.CMSHelpQuick.Name = "CMSHelpQuick"
        Me.CMSHelpQuick.Size = New System.Drawing.Size(226, 38)
        Me.CMSHelpQuick.Text = "Quick Help"
        '
        'CNCGroup
        '
        Me.CNCGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CNCGroup.Controls.Add(Me.CNCRouter)
        Me.CNCGroup.Controls.Add(Me.CNCCutter)
        Me.CNCGroup.Location = New System.Drawing.Point(443, 431)
        Me.CNCGroup.Margin = New System.Windows.Forms.Padding(0)
        Me.CNCGroup.Name = "CNCGroup"
        Me.CNCGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.CNCGroup.Size = New System.Drawing.Size(217, 265)
        Me.CNCGroup.TabIndex = 300
        Me.CNCGroup.TabStop = False
        Me.CNCGroup.Text = "CNCGroup"
        '
        'CNCRouter
        '
        Me.CNCRouter.Controls.Add(Me.CNCSignal)
        Me.CNCRouter.Controls.Add(Me.CNCScrollText)
        Me.CNCRouter.Controls.Add(Me.CNCRouterZDetector)
        Me.CNCRouter.Controls.Add(Me.CNCScroll)
        Me.CNCRouter.Controls.Add(Me.CNCRouterToolL)
        Me.CNCRouter.Controls.Add(Me.CNCRouterToolsList)
        Me.CNCRouter.Controls.Add(Me.CNCRouterSensor)
        Me.CNCRouter.Controls.Add(Me.CNCRouterPB)
        Me.CNCRouter.Controls.Add(Me.CNCRouterPower)
        Me.CNCRouter.Location = New System.Drawing.Point(8, 34)
        Me.CNCRouter.Margin = New System.Windows.Forms.Padding(8)
        Me.CNCRouter.Name = "CNCRouter"
        Me.CNCRouter.Size = New System.Drawing.Size(200, 223)
        Me.CNCRouter.TabIndex = 320
        Me.CNCRouter.Visible = False
        '
        'CNCSignal
        '
        Me.CNCSignal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCSignal.Color = RadControls.Signal.ColorType.off
        Me.CNCSignal.Location = New System.Drawing.Point(1, 5)
        Me.CNCSignal.Margin = New System.Windows.Forms.Padding(8, 36, 8, 8)
        Me.CNCSignal.MinimumSize = New System.Drawing.Size(36, 24)
        Me.CNCSignal.Name = "CNCSignal"
        Me.CNCSignal.Size = New System.Drawing.Size(126, 24)
        Me.CNCSignal.SwitchOn = False
        Me.CNCSignal.TabIndex = 310
        Me.CNCSignal.TabStop = False
        Me.CNCSignal.Tag = ""
        Me.CNCSignal.TextValue = "Signal"
        '
        'CNCScrollText
        '
        Me.CNCScrollText.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CNCScrollText.Location = New System.Drawing.Point(128, 1)
        Me.CNCScrollText.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.CNCScrollText.MaxLength = 9
        Me.CNCScrollText.Name = "CNCScrollText"
        Me.CNCScrollText.Size = New System.Drawing.Size(72, 31)
        Me.CNCScrollText.TabIndex = 350
        Me.CNCScrollText.Tag = ""
        '
        'CNCRouterZDetector
        '
        Me.CNCRouterZDetector.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCRouterZDetector.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CNCRouterZDetector.Image = My.Resources.Resources.ZD
        Me.CNCRouterZDetector.Location = New System.Drawing.Point(65, 39)
        Me.CNCRouterZDetector.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.CNCRouterZDetector.Name = "CNCRouterZDetector"
        Me.CNCRouterZDetector.Size = New System.Drawing.Size(56, 56)
        Me.CNCRouterZDetector.TabIndex = 322
        Me.CNCRouterZDetector.Tag = "~EFPBJLHhoO3+N"
        Me.CNCRouterZDetector.Text = "Z"
        Me.CNCRouterZDetector.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CNCRouterZDetector.UseVisualStyleBackColor = True
        '
        'CNCScroll
        '
        Me.CNCScroll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CNCScroll.BackgroundImage = CType(resources.GetObject("CNCScroll.BackgroundImage"), System.Drawing.Image)
        Me.CNCScroll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CNCScroll.Enabled = False
        Me.CNCScroll.LargeChange = 100
        Me.CNCScroll.Location = New System.Drawing.Point(128, 39)
        Me.CNCScroll.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.CNCScroll.Maximum = 100
        Me.CNCScroll.Minimum = 0
        Me.CNCScroll.MinimumSize = New System.Drawing.Size(72, 80)
        Me.CNCScroll.Name = "CNCScroll"
        Me.CNCScroll.Size = New System.Drawing.Size(72, 184)
        Me.CNCScroll.TabIndex = 360
        Me.CNCScroll.Tag = ""
        Me.CNCScroll.TickStep = 10
        Me.CNCScroll.Value = 0
        '
        'CNCRouterToolL
        '
        Me.CNCRouterToolL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCRouterToolL.AutoSize = True
        Me.CNCRouterToolL.Location = New System.Drawing.Point(0, 103)
        Me.CNCRouterToolL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.CNCRouterToolL.Name = "CNCRouterToolL"
        Me.CNCRouterToolL.Size = New System.Drawing.Size(75, 23)
        Me.CNCRouterToolL.TabIndex = 323
        Me.CNCRouterToolL.Tag = "~REFBJLHhoO123+T@V"
        Me.CNCRouterToolL.Text = "Tools"
        '
        'CNCRouterToolsList
        '
        Me.CNCRouterToolsList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCRouterToolsList.FormattingEnabled = True
        Me.CNCRouterToolsList.Location = New System.Drawing.Point(0, 128)
        Me.CNCRouterToolsList.Margin = New System.Windows.Forms.Padding(8)
        Me.CNCRouterToolsList.MaxLength = 3
        Me.CNCRouterToolsList.Name = "CNCRouterToolsList"
        Me.CNCRouterToolsList.Size = New System.Drawing.Size(92, 31)
        Me.CNCRouterToolsList.TabIndex = 324
        Me.CNCRouterToolsList.Tag = "~REFBJLHhoO123+T@VN"
        '
        'CNCRouterSensor
        '
        Me.CNCRouterSensor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCRouterSensor.Location = New System.Drawing.Point(0, 167)
        Me.CNCRouterSensor.Margin = New System.Windows.Forms.Padding(8, 8, 8, 0)
        Me.CNCRouterSensor.Name = "CNCRouterSensor"
        Me.CNCRouterSensor.Size = New System.Drawing.Size(121, 56)
        Me.CNCRouterSensor.TabIndex = 326
        Me.CNCRouterSensor.Tag = " ~REFBJLHhoO123+T@VN"
        Me.CNCRouterSensor.Text = "SetTool"
        Me.CNCRouterSensor.UseVisualStyleBackColor = True
        '
        'CNCRouterPB
        '
        Me.CNCRouterPB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCRouterPB.BackColor = System.Drawing.SystemColors.Window
        Me.CNCRouterPB.BorderColor = System.Drawing.Color.Silver
        Me.CNCRouterPB.ForeColor = System.Drawing.Color.Lime
        Me.CNCRouterPB.Location = New System.Drawing.Point(100, 128)
        Me.CNCRouterPB.Margin = New System.Windows.Forms.Padding(0)
        Me.CNCRouterPB.MinimumSize = New System.Drawing.Size(8, 8)
        Me.CNCRouterPB.Name = "CNCRouterPB"
        Me.CNCRouterPB.Size = New System.Drawing.Size(21, 31)
        Me.CNCRouterPB.TabIndex = 325
        Me.CNCRouterPB.Tag = "~REFBJLHhoO123+TV"
        Me.CNCRouterPB.Value = 0!
        '
        'CNCRouterPower
        '
        Me.CNCRouterPower.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCRouterPower.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CNCRouterPower.Image = My.Resources.Resources.Panel_L
        Me.CNCRouterPower.Location = New System.Drawing.Point(0, 39)
        Me.CNCRouterPower.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.CNCRouterPower.Name = "CNCRouterPower"
        Me.CNCRouterPower.Size = New System.Drawing.Size(56, 56)
        Me.CNCRouterPower.TabIndex = 321
        Me.CNCRouterPower.Tag = "~EFBHOLV+"
        Me.CNCRouterPower.Text = "S"
        Me.CNCRouterPower.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CNCRouterPower.UseVisualStyleBackColor = True
        '
        'CNCCutter
        '
        Me.CNCCutter.Controls.Add(Me.Diameter)
        Me.CNCCutter.Controls.Add(Me.CNCSignalC)
        Me.CNCCutter.Controls.Add(Me.CNCCutterRapid)
        Me.CNCCutter.Controls.Add(Me.CNCCutterPostPB)
        Me.CNCCutter.Controls.Add(Me.CNCCutterPower)
        Me.CNCCutter.Controls.Add(Me.CNCCutterPostC)
        Me.CNCCutter.Controls.Add(Me.CNCCutterPreC)
        Me.CNCCutter.Controls.Add(Me.CNCCutterPrePB)
        Me.CNCCutter.Controls.Add(Me.CNCCutterPostL)
        Me.CNCCutter.Controls.Add(Me.CNCCutterPreL)
        Me.CNCCutter.Controls.Add(Me.DiameterL)
        Me.CNCCutter.Location = New System.Drawing.Point(8, 34)
        Me.CNCCutter.Margin = New System.Windows.Forms.Padding(8)
        Me.CNCCutter.Name = "CNCCutter"
        Me.CNCCutter.Size = New System.Drawing.Size(200, 223)
        Me.CNCCutter.TabIndex = 330
        Me.CNCCutter.Visible = False
        '
        'Diameter
        '
        Me.Diameter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Diameter.Location = New System.Drawing.Point(78, 106)
        Me.Diameter.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.Diameter.MaxLength = 9
        Me.Diameter.Name = "Diameter"
        Me.Diameter.Size = New System.Drawing.Size(122, 31)
        Me.Diameter.TabIndex = 422
        Me.Diameter.Tag = "<>FPBJhH"
        Me.Diameter.Text = "0"
        Me.Diameter.Visible = False
        '
        'CNCSignalC
        '
        Me.CNCSignalC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCSignalC.Color = RadControls.Signal.ColorType.off
        Me.CNCSignalC.Location = New System.Drawing.Point(1, 5)
        Me.CNCSignalC.Margin = New System.Windows.Forms.Padding(8, 36, 8, 8)
        Me.CNCSignalC.MinimumSize = New System.Drawing.Size(36, 24)
        Me.CNCSignalC.Name = "CNCSignalC"
        Me.CNCSignalC.Size = New System.Drawing.Size(198, 24)
        Me.CNCSignalC.SwitchOn = False
        Me.CNCSignalC.TabIndex = 339
        Me.CNCSignalC.TabStop = False
        Me.CNCSignalC.Tag = ""
        Me.CNCSignalC.TextValue = "Signal"
        '
        'CNCCutterRapid
        '
        Me.CNCCutterRapid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCCutterRapid.Cursor = System.Windows.Forms.Cursors.Default
        Me.CNCCutterRapid.Image = CType(resources.GetObject("CNCCutterRapid.Image"), System.Drawing.Image)
        Me.CNCCutterRapid.Location = New System.Drawing.Point(143, 39)
        Me.CNCCutterRapid.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.CNCCutterRapid.Name = "CNCCutterRapid"
        Me.CNCCutterRapid.Size = New System.Drawing.Size(56, 56)
        Me.CNCCutterRapid.TabIndex = 332
        Me.CNCCutterRapid.Tag = ""
        Me.CNCCutterRapid.UseVisualStyleBackColor = True
        '
        'CNCCutterPostPB
        '
        Me.CNCCutterPostPB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCCutterPostPB.BackColor = System.Drawing.SystemColors.Window
        Me.CNCCutterPostPB.BorderColor = System.Drawing.Color.Silver
        Me.CNCCutterPostPB.ForeColor = System.Drawing.Color.Lime
        Me.CNCCutterPostPB.Location = New System.Drawing.Point(178, 192)
        Me.CNCCutterPostPB.Margin = New System.Windows.Forms.Padding(0)
        Me.CNCCutterPostPB.MinimumSize = New System.Drawing.Size(8, 8)
        Me.CNCCutterPostPB.Name = "CNCCutterPostPB"
        Me.CNCCutterPostPB.Size = New System.Drawing.Size(21, 31)
        Me.CNCCutterPostPB.TabIndex = 338
        Me.CNCCutterPostPB.TabStop = False
        Me.CNCCutterPostPB.Value = 0!
        '
        'CNCCutterPower
        '
        Me.CNCCutterPower.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCCutterPower.Cursor = System.Windows.Forms.Cursors.Default
        Me.CNCCutterPower.Image = My.Resources.Resources.Panel_L
        Me.CNCCutterPower.Location = New System.Drawing.Point(0, 39)
        Me.CNCCutterPower.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.CNCCutterPower.Name = "CNCCutterPower"
        Me.CNCCutterPower.Size = New System.Drawing.Size(56, 56)
        Me.CNCCutterPower.TabIndex = 331
        Me.CNCCutterPower.Tag = "~EHOL"
        Me.CNCCutterPower.UseVisualStyleBackColor = True
        '
        'CNCCutterPostC
        '
        Me.CNCCutterPostC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCCutterPostC.Items.AddRange(New Object() {"0.0", "0.2", "0.5", "1.0", "1.5", "2.0", "3.0", "4.0", "5.0", "10.0", "20.0", "50.0", "100.0"})
        Me.CNCCutterPostC.Location = New System.Drawing.Point(78, 192)
        Me.CNCCutterPostC.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.CNCCutterPostC.MaxLength = 6
        Me.CNCCutterPostC.Name = "CNCCutterPostC"
        Me.CNCCutterPostC.Size = New System.Drawing.Size(92, 31)
        Me.CNCCutterPostC.TabIndex = 337
        Me.CNCCutterPostC.Tag = ""
        '
        'CNCCutterPreC
        '
        Me.CNCCutterPreC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCCutterPreC.FormattingEnabled = True
        Me.CNCCutterPreC.Items.AddRange(New Object() {"0.0", "0.2", "0.5", "1.0", "1.5", "2.0", "3.0", "4.0", "5.0", "10.0", "20.0", "50.0", "100.0"})
        Me.CNCCutterPreC.Location = New System.Drawing.Point(78, 153)
        Me.CNCCutterPreC.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.CNCCutterPreC.MaxLength = 6
        Me.CNCCutterPreC.Name = "CNCCutterPreC"
        Me.CNCCutterPreC.Size = New System.Drawing.Size(92, 31)
        Me.CNCCutterPreC.TabIndex = 334
        Me.CNCCutterPreC.Tag = ""
        '
        'CNCCutterPrePB
        '
        Me.CNCCutterPrePB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCCutterPrePB.BackColor = System.Drawing.SystemColors.Window
        Me.CNCCutterPrePB.BorderColor = System.Drawing.Color.Silver
        Me.CNCCutterPrePB.ForeColor = System.Drawing.Color.Gold
        Me.CNCCutterPrePB.Location = New System.Drawing.Point(178, 153)
        Me.CNCCutterPrePB.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.CNCCutterPrePB.MinimumSize = New System.Drawing.Size(8, 8)
        Me.CNCCutterPrePB.Name = "CNCCutterPrePB"
        Me.CNCCutterPrePB.Size = New System.Drawing.Size(21, 31)
        Me.CNCCutterPrePB.TabIndex = 335
        Me.CNCCutterPrePB.TabStop = False
        Me.CNCCutterPrePB.Value = 0!
        '
        'CNCCutterPostL
        '
        Me.CNCCutterPostL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCCutterPostL.AutoSize = True
        Me.CNCCutterPostL.Location = New System.Drawing.Point(-3, 195)
        Me.CNCCutterPostL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.CNCCutterPostL.Name = "CNCCutterPostL"
        Me.CNCCutterPostL.Size = New System.Drawing.Size(88, 23)
        Me.CNCCutterPostL.TabIndex = 336
        Me.CNCCutterPostL.Tag = ""
        Me.CNCCutterPostL.Text = "Cut(s)"
        '
        'CNCCutterPreL
        '
        Me.CNCCutterPreL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CNCCutterPreL.AutoSize = True
        Me.CNCCutterPreL.Location = New System.Drawing.Point(-3, 156)
        Me.CNCCutterPreL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.CNCCutterPreL.Name = "CNCCutterPreL"
        Me.CNCCutterPreL.Size = New System.Drawing.Size(88, 23)
        Me.CNCCutterPreL.TabIndex = 333
        Me.CNCCutterPreL.Tag = ""
        Me.CNCCutterPreL.Text = "Pre(s)"
        '
        'DiameterL
        '
        Me.DiameterL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DiameterL.AutoSize = True
        Me.DiameterL.Location = New System.Drawing.Point(-4, 109)
        Me.DiameterL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.DiameterL.Name = "DiameterL"
        Me.DiameterL.Size = New System.Drawing.Size(75, 23)
        Me.DiameterL.TabIndex = 423
        Me.DiameterL.Tag = ""
        Me.DiameterL.Text = "D(mm)"
        Me.DiameterL.Visible = False
        '
        'SettingCMS
        '
        Me.SettingCMS.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SettingCMS.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.SettingCMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingSecurity, Me.SettingActivation, Me.SettingSeperatorB, Me.SettingExport, Me.SettingImport, Me.SettingSeperatorE, Me.SettingResetAlarm, Me.SettingSeperatorF, Me.SettingRemote, Me.SettingHotkey, Me.SettingSeperatorC, Me.SettingColor, Me.SettingSystem, Me.SettingGeneral})
        Me.SettingCMS.Name = "ZoomCMS"
        Me.SettingCMS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.SettingCMS.ShowItemToolTips = False
        Me.SettingCMS.Size = New System.Drawing.Size(292, 408)
        '
        'SettingSecurity
        '
        Me.SettingSecurity.Image = My.Resources.Resources.Lock
        Me.SettingSecurity.Name = "SettingSecurity"
        Me.SettingSecurity.Size = New System.Drawing.Size(291, 38)
        Me.SettingSecurity.Text = "Security..."
        '
        'SettingActivation
        '
        Me.SettingActivation.Image = My.Resources.Resources.Key
        Me.SettingActivation.Name = "SettingActivation"
        Me.SettingActivation.Size = New System.Drawing.Size(291, 38)
        Me.SettingActivation.Text = "Activation Code"
        '
        'SettingSeperatorB
        '
        Me.SettingSeperatorB.Name = "SettingSeperatorB"
        Me.SettingSeperatorB.Size = New System.Drawing.Size(288, 6)
        '
        'SettingExport
        '
        Me.SettingExport.Image = My.Resources.Resources.Save
        Me.SettingExport.Name = "SettingExport"
        Me.SettingExport.Size = New System.Drawing.Size(291, 38)
        Me.SettingExport.Text = "Export..."
        '
        'SettingImport
        '
        Me.SettingImport.Image = My.Resources.Resources.Open
        Me.SettingImport.Name = "SettingImport"
        Me.SettingImport.Size = New System.Drawing.Size(291, 38)
        Me.SettingImport.Text = "Import..."
        '
        'SettingSeperatorE
        '
        Me.SettingSeperatorE.Name = "SettingSeperatorE"
        Me.SettingSeperatorE.Size = New System.Drawing.Size(288, 6)
        '
        'SettingResetAlarm
        '
        Me.SettingResetAlarm.Name = "SettingResetAlarm"
        Me.SettingResetAlarm.Size = New System.Drawing.Size(291, 38)
        Me.SettingResetAlarm.Tag = "~FBJHhoO"
        Me.SettingResetAlarm.Text = "Reset Alarm"
        '
        'SettingSeperatorF
        '
        Me.SettingSeperatorF.Name = "SettingSeperatorF"
        Me.SettingSeperatorF.Size = New System.Drawing.Size(288, 6)
        '
        'SettingRemote
        '
        Me.SettingRemote.Image = My.Resources.Resources.RemoteOff
        Me.SettingRemote.Name = "SettingRemote"
        Me.SettingRemote.Size = New System.Drawing.Size(291, 38)
        Me.SettingRemote.Text = "Remote..."
        '
        'SettingHotkey
        '
        Me.SettingHotkey.Image = My.Resources.Resources.KeyBoardOff
        Me.SettingHotkey.Name = "SettingHotkey"
        Me.SettingHotkey.Size = New System.Drawing.Size(291, 38)
        Me.SettingHotkey.Text = "Keyboard..."
        '
        'SettingSeperatorC
        '
        Me.SettingSeperatorC.Name = "SettingSeperatorC"
        Me.SettingSeperatorC.Size = New System.Drawing.Size(288, 6)
        '
        'SettingColor
        '
        Me.SettingColor.Enabled = False
        Me.SettingColor.Image = My.Resources.Resources.Color
        Me.SettingColor.Name = "SettingColor"
        Me.SettingColor.Size = New System.Drawing.Size(291, 38)
        Me.SettingColor.Text = "Color"
        Me.SettingColor.Visible = False
        '
        'SettingSystem
        '
        Me.SettingSystem.Image = My.Resources.Resources.SystemSetting
        Me.SettingSystem.Name = "SettingSystem"
        Me.SettingSystem.Size = New System.Drawing.Size(291, 38)
        Me.SettingSystem.Text = "System..."
        '
        'SettingGeneral
        '
        Me.SettingGeneral.Image = My.Resources.Resources._Option
        Me.SettingGeneral.Name = "SettingGeneral"
        Me.SettingGeneral.Size = New System.Drawing.Size(291, 38)
        Me.SettingGeneral.Text = "General..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(301, 6)
        '
        'FileCMS
        '
        Me.FileCMS.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileCMS.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.FileCMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileExit, Me.FileSeperatorC, Me.FileGotoLineNumber, Me.FileRunFromHere, Me.FileSeperatorB, Me.FileClear, Me.FileSeperatorA, Me.FileSave, Me.FileOpenRecent, Me.FileOpen})
        Me.FileCMS.Name = "ZoomCMS"
        Me.FileCMS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.FileCMS.ShowItemToolTips = False
        Me.FileCMS.Size = New System.Drawing.Size(370, 310)
        '
        'FileExit
        '
        Me.FileExit.Image = My.Resources.Resources.ExitNew
        Me.FileExit.Name = "FileExit"
        Me.FileExit.Size = New System.Drawing.Size(369, 38)
        Me.FileExit.Text = "Exit"
        '
        'FileSeperatorC
        '
        Me.FileSeperatorC.Name = "FileSeperatorC"
        Me.FileSeperatorC.Size = New System.Drawing.Size(366, 6)
        '
        'FileGotoLineNumber
        '
        Me.FileGotoLineNumber.Image = My.Resources.Resources.Seperated2
        Me.FileGotoLineNumber.Name = "FileGotoLineNumber"
        Me.FileGotoLineNumber.Size = New System.Drawing.Size(369, 38)
        Me.FileGotoLineNumber.Tag = "~EGFPBJHhoOV"
        Me.FileGotoLineNumber.Text = "Go to Line Number ..."
        '
        'FileRunFromHere
        '
        Me.FileRunFromHere.Image = My.Resources.Resources.Seperated
        Me.FileRunFromHere.Name = "FileRunFromHere"
        Me.FileRunFromHere.Size = New System.Drawing.Size(369, 38)
        Me.FileRunFromHere.Tag = "~EGFPBJHhoOV"
        Me.FileRunFromHere.Text = "Run From Here"
        '
        'FileSeperatorB
        '
        Me.FileSeperatorB.Name = "FileSeperatorB"
        Me.FileSeperatorB.Size = New System.Drawing.Size(366, 6)
        '
        'FileClear
        '
        Me.FileClear.Image = My.Resources.Resources.NewFile
        Me.FileClear.Name = "FileClear"
        Me.FileClear.Size = New System.Drawing.Size(369, 38)
        Me.FileClear.Tag = ""
        Me.FileClear.Text = "Clear"
        '
        'FileSeperatorA
        '
        Me.FileSeperatorA.Name = "FileSeperatorA"
        Me.FileSeperatorA.Size = New System.Drawing.Size(366, 6)
        '
        'FileSave
        '
        Me.FileSave.Image = My.Resources.Resources.Save
        Me.FileSave.Name = "FileSave"
        Me.FileSave.Size = New System.Drawing.Size(369, 38)
        Me.FileSave.Text = "Save As..."
        '
        'FileOpenRecent
        '
        Me.FileOpenRecent.Image = My.Resources.Resources.OpenRecent
        Me.FileOpenRecent.Name = "FileOpenRecent"
        Me.FileOpenRecent.Size = New System.Drawing.Size(369, 38)
        Me.FileOpenRecent.Text = "Open Recent"
        '
        'FileOpen
        '
        Me.FileOpen.Image = My.Resources.Resources.Open
        Me.FileOpen.Name = "FileOpen"
        Me.FileOpen.Size = New System.Drawing.Size(369, 38)
        Me.FileOpen.Text = "Open..."
        '
        'ExportSetting
        '
        Me.ExportSetting.Filter = "BRINETO Setting Format|*.rsf"
        '
        'ImportSetting
        '
        Me.ImportSetting.Filter = "BRINETO Setting Format|*.rsf"
        '
        'EditCMS
        '
        Me.EditCMS.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EditCMS.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.EditCMS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditEditGCode, Me.ToolStripSeparator2, Me.EditScale, Me.EditFlipV, Me.EditFlipH, Me.EditRotate, Me.EditSA, Me.ToolsClearPoints, Me.ToolsSheetAlign, Me.ToolsSetPoint})
        Me.EditCMS.Name = "ZoomCMS"
        Me.EditCMS.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.EditCMS.ShowItemToolTips = False
        Me.EditCMS.Size = New System.Drawing.Size(292, 320)
        '
        'EditEditGCode
        '
        Me.EditEditGCode.Image = My.Resources.Resources.EditGCode
        Me.EditEditGCode.Name = "EditEditGCode"
        Me.EditEditGCode.Size = New System.Drawing.Size(291, 38)
        Me.EditEditGCode.Tag = "HhoFPBOSV"
        Me.EditEditGCode.Text = "Edit G-Code"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(288, 6)
        '
        'EditScale
        '
        Me.EditScale.Image = My.Resources.Resources.Scale
        Me.EditScale.Name = "EditScale"
        Me.EditScale.Size = New System.Drawing.Size(291, 38)
        Me.EditScale.Text = "Scale..."
        '
        'EditFlipV
        '
        Me.EditFlipV.Image = My.Resources.Resources.FlipV
        Me.EditFlipV.Name = "EditFlipV"
        Me.EditFlipV.Size = New System.Drawing.Size(291, 38)
        Me.EditFlipV.Text = "Flip Vertical"
        '
        'EditFlipH
        '
        Me.EditFlipH.Image = My.Resources.Resources.FlipH
        Me.EditFlipH.Name = "EditFlipH"
        Me.EditFlipH.Size = New System.Drawing.Size(291, 38)
        Me.EditFlipH.Text = "Flip Horizontal"
        '
        'EditRotate
        '
        Me.EditRotate.Image = My.Resources.Resources.Rotate
        Me.EditRotate.Name = "EditRotate"
        Me.EditRotate.Size = New System.Drawing.Size(291, 38)
        Me.EditRotate.Text = "Rotate..."
        '
        'EditSA
        '
        Me.EditSA.Name = "EditSA"
        Me.EditSA.Size = New System.Drawing.Size(288, 6)
        '
        'ToolsClearPoints
        '
        Me.ToolsClearPoints.Image = My.Resources.Resources.ClearPoint
        Me.ToolsClearPoints.Name = "ToolsClearPoints"
        Me.ToolsClearPoints.Size = New System.Drawing.Size(291, 38)
        Me.ToolsClearPoints.Text = "Clear Point"
        '
        'ToolsSheetAlign
        '
        Me.ToolsSheetAlign.Image = My.Resources.Resources.SheetAlign
        Me.ToolsSheetAlign.Name = "ToolsSheetAlign"
        Me.ToolsSheetAlign.Size = New System.Drawing.Size(291, 38)
        Me.ToolsSheetAlign.Text = "Sheet Align"
        '
        'ToolsSetPoint
        '
        Me.ToolsSetPoint.Image = My.Resources.Resources.SetPoint
        Me.ToolsSetPoint.Name = "ToolsSetPoint"
        Me.ToolsSetPoint.Size = New System.Drawing.Size(291, 38)
        Me.ToolsSetPoint.Text = "Set Point 1"
        '
        'MainPathViewer
        '
        Me.MainPathViewer.ActivePath = Nothing
        Me.MainPathViewer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainPathViewer.BackColor = System.Drawing.Color.Black
        Me.MainPathViewer.Gridline = 0!
        Me.MainPathViewer.HomeImage = CType(resources.GetObject("MainPathViewer.HomeImage"), System.Drawing.Image)
        Me.MainPathViewer.Location = New System.Drawing.Point(8, 57)
        Me.MainPathViewer.Margin = New System.Windows.Forms.Padding(8)
        Me.MainPathViewer.Name = "MainPathViewer"
        Me.MainPathViewer.PointerImage = CType(resources.GetObject("MainPathViewer.PointerImage"), System.Drawing.Image)
        Me.MainPathViewer.ReferenceImage = CType(resources.GetObject("MainPathViewer.ReferenceImage"), System.Drawing.Image)
        Me.MainPathViewer.SelectedBlock = 0
        Me.MainPathViewer.Show2D = False
        Me.MainPathViewer.ShowBorder = True
        Me.MainPathViewer.ShowGridLine = True
        Me.MainPathViewer.ShowPointers = True
        Me.MainPathViewer.Size = New System.Drawing.Size(652, 366)
        Me.MainPathViewer.TabIndex = 901
        '
        'MainForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1024, 764)
        Me.ControlBox = False
        Me.Controls.Add(Me.MainToolPanel)
        Me.Controls.Add(Me.ReferenceGroup)
        Me.Controls.Add(Me.JogGroup)
        Me.Controls.Add(Me.NavigatorGroup)
        Me.Controls.Add(Me.LogoGroup)
        Me.Controls.Add(Me.AbsoluteGroup)
        Me.Controls.Add(Me.RelativeGroup)
        Me.Controls.Add(Me.MainPathViewer)
        Me.Controls.Add(Me.ControllerStatusGroup)
        Me.Controls.Add(Me.CNCGroup)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "MainForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "MainForm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.AbsoluteGroup.ResumeLayout(False)
        Me.RelativeGroup.ResumeLayout(False)
        Me.NavigatorGroup.ResumeLayout(False)
        Me.NavigatorGroup.PerformLayout()
        Me.ControllerStatusGroup.ResumeLayout(False)
        Me.StatusLayout.ResumeLayout(False)
        Me.JogGroup.ResumeLayout(False)
        Me.JogGroup.PerformLayout()
        Me.ReferenceGroup.ResumeLayout(False)
        Me.ReferenceGroupX.ResumeLayout(False)
        Me.ReferenceGroupX.PerformLayout()
        Me.ReferenceGroupY.ResumeLayout(False)
        Me.ReferenceGroupY.PerformLayout()
        Me.ReferenceGroupZ.ResumeLayout(False)
        Me.ReferenceGroupZ.PerformLayout()
        Me.LogoGroup.ResumeLayout(False)
        CType(Me.Logo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainToolPanel.ResumeLayout(False)
        Me.ViewCMS.ResumeLayout(False)
        Me.ZoomCMS.ResumeLayout(False)
        Me.HelpCMS.ResumeLayout(False)
        Me.CNCGroup.ResumeLayout(False)
        Me.CNCRouter.ResumeLayout(False)
        Me.CNCRouter.PerformLayout()
        Me.CNCCutter.ResumeLayout(False)
        Me.CNCCutter.PerformLayout()
        Me.SettingCMS.ResumeLayout(False)
        Me.FileCMS.ResumeLayout(False)
        Me.EditCMS.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
