<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.InportGroup = New System.Windows.Forms.GroupBox()
        Me.InportL12 = New System.Windows.Forms.Label()
        Me.InportL1 = New System.Windows.Forms.Label()
        Me.Inport16 = New RadControls.Signal()
        Me.Inport8 = New RadControls.Signal()
        Me.Inport7 = New RadControls.Signal()
        Me.Inport15 = New RadControls.Signal()
        Me.Inport6 = New RadControls.Signal()
        Me.Inport5 = New RadControls.Signal()
        Me.Inport14 = New RadControls.Signal()
        Me.Inport4 = New RadControls.Signal()
        Me.Inport3 = New RadControls.Signal()
        Me.Inport13 = New RadControls.Signal()
        Me.Inport2 = New RadControls.Signal()
        Me.Inport1 = New RadControls.Signal()
        Me.Inport12 = New RadControls.Signal()
        Me.Inport9 = New RadControls.Signal()
        Me.Inport10 = New RadControls.Signal()
        Me.Inport11 = New RadControls.Signal()
        Me.OutportGroup = New System.Windows.Forms.GroupBox()
        Me.OuportL = New System.Windows.Forms.Label()
        Me.OutPort8 = New RadControls.BigCheckBox()
        Me.OutPort7 = New RadControls.BigCheckBox()
        Me.OutPort6 = New RadControls.BigCheckBox()
        Me.OutPort5 = New RadControls.BigCheckBox()
        Me.OutPort4 = New RadControls.BigCheckBox()
        Me.OutPort3 = New RadControls.BigCheckBox()
        Me.OutPort2 = New RadControls.BigCheckBox()
        Me.OutPort1 = New RadControls.BigCheckBox()
        Me.YAxesGroup = New System.Windows.Forms.GroupBox()
        Me.LabelY = New System.Windows.Forms.Label()
        Me.YOn = New RadControls.BigCheckBox()
        Me.YReady = New RadControls.Signal()
        Me.YEnc = New RadControls.Signal()
        Me.ZAxesGroup = New System.Windows.Forms.GroupBox()
        Me.LabelZ = New System.Windows.Forms.Label()
        Me.ZEnc = New RadControls.Signal()
        Me.ZOn = New RadControls.BigCheckBox()
        Me.ZReady = New RadControls.Signal()
        Me.X2AxesGroup = New System.Windows.Forms.GroupBox()
        Me.LabelX2 = New System.Windows.Forms.Label()
        Me.X2Enc = New RadControls.Signal()
        Me.X2On = New RadControls.BigCheckBox()
        Me.X2Ready = New RadControls.Signal()
        Me.XAxesGroup = New System.Windows.Forms.GroupBox()
        Me.LabelX1 = New System.Windows.Forms.Label()
        Me.X1Enc = New RadControls.Signal()
        Me.X1On = New RadControls.BigCheckBox()
        Me.X1Ready = New RadControls.Signal()
        Me.Reset = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.JogP = New System.Windows.Forms.Button()
        Me.JogN = New System.Windows.Forms.Button()
        Me.AO = New RadControls.BigScroll()
        Me.Power = New RadControls.Signal()
        Me.AxesGroup = New System.Windows.Forms.GroupBox()
        Me.AnalogGroup = New System.Windows.Forms.GroupBox()
        Me.Online = New RadControls.Signal()
        Me.InportGroup.SuspendLayout()
        Me.OutportGroup.SuspendLayout()
        Me.YAxesGroup.SuspendLayout()
        Me.ZAxesGroup.SuspendLayout()
        Me.X2AxesGroup.SuspendLayout()
        Me.XAxesGroup.SuspendLayout()
        Me.AxesGroup.SuspendLayout()
        Me.AnalogGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'InportGroup
        '
        Me.InportGroup.Controls.Add(Me.InportL12)
        Me.InportGroup.Controls.Add(Me.InportL1)
        Me.InportGroup.Controls.Add(Me.Inport16)
        Me.InportGroup.Controls.Add(Me.Inport8)
        Me.InportGroup.Controls.Add(Me.Inport7)
        Me.InportGroup.Controls.Add(Me.Inport15)
        Me.InportGroup.Controls.Add(Me.Inport6)
        Me.InportGroup.Controls.Add(Me.Inport5)
        Me.InportGroup.Controls.Add(Me.Inport14)
        Me.InportGroup.Controls.Add(Me.Inport4)
        Me.InportGroup.Controls.Add(Me.Inport3)
        Me.InportGroup.Controls.Add(Me.Inport13)
        Me.InportGroup.Controls.Add(Me.Inport2)
        Me.InportGroup.Controls.Add(Me.Inport1)
        Me.InportGroup.Controls.Add(Me.Inport12)
        Me.InportGroup.Controls.Add(Me.Inport9)
        Me.InportGroup.Controls.Add(Me.Inport10)
        Me.InportGroup.Controls.Add(Me.Inport11)
        Me.InportGroup.Enabled = False
        Me.InportGroup.Location = New System.Drawing.Point(114, 273)
        Me.InportGroup.Margin = New System.Windows.Forms.Padding(8)
        Me.InportGroup.Name = "InportGroup"
        Me.InportGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.InportGroup.Size = New System.Drawing.Size(537, 87)
        Me.InportGroup.TabIndex = 300
        Me.InportGroup.TabStop = False
        Me.InportGroup.Text = "InPort"
        '
        'InportL12
        '
        Me.InportL12.AutoSize = True
        Me.InportL12.Location = New System.Drawing.Point(302, 32)
        Me.InportL12.Name = "InportL12"
        Me.InportL12.Size = New System.Drawing.Size(230, 21)
        Me.InportL12.TabIndex = 320
        Me.InportL12.Text = "10 11 12 13 14 15 16"
        '
        'InportL1
        '
        Me.InportL1.AutoSize = True
        Me.InportL1.Location = New System.Drawing.Point(10, 32)
        Me.InportL1.Name = "InportL1"
        Me.InportL1.Size = New System.Drawing.Size(285, 21)
        Me.InportL1.TabIndex = 310
        Me.InportL1.Text = "1  2  3  4  5  6  7  8  9"
        '
        'Inport16
        '
        Me.Inport16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport16.Color = RadControls.Signal.ColorType.Raido
        Me.Inport16.Location = New System.Drawing.Point(504, 55)
        Me.Inport16.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport16.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport16.Name = "Inport16"
        Me.Inport16.Size = New System.Drawing.Size(24, 24)
        Me.Inport16.SwitchOn = False
        Me.Inport16.TabIndex = 346
        Me.Inport16.TabStop = False
        Me.Inport16.TextValue = ""
        '
        'Inport8
        '
        Me.Inport8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport8.Color = RadControls.Signal.ColorType.Raido
        Me.Inport8.Location = New System.Drawing.Point(240, 55)
        Me.Inport8.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport8.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport8.Name = "Inport8"
        Me.Inport8.Size = New System.Drawing.Size(24, 24)
        Me.Inport8.SwitchOn = False
        Me.Inport8.TabIndex = 338
        Me.Inport8.TabStop = False
        Me.Inport8.TextValue = ""
        '
        'Inport7
        '
        Me.Inport7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport7.Color = RadControls.Signal.ColorType.Raido
        Me.Inport7.Location = New System.Drawing.Point(207, 55)
        Me.Inport7.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport7.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport7.Name = "Inport7"
        Me.Inport7.Size = New System.Drawing.Size(24, 24)
        Me.Inport7.SwitchOn = False
        Me.Inport7.TabIndex = 337
        Me.Inport7.TabStop = False
        Me.Inport7.TextValue = ""
        '
        'Inport15
        '
        Me.Inport15.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport15.Color = RadControls.Signal.ColorType.Raido
        Me.Inport15.Location = New System.Drawing.Point(471, 55)
        Me.Inport15.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport15.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport15.Name = "Inport15"
        Me.Inport15.Size = New System.Drawing.Size(24, 24)
        Me.Inport15.SwitchOn = False
        Me.Inport15.TabIndex = 345
        Me.Inport15.TabStop = False
        Me.Inport15.TextValue = ""
        '
        'Inport6
        '
        Me.Inport6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport6.Color = RadControls.Signal.ColorType.Raido
        Me.Inport6.Location = New System.Drawing.Point(174, 55)
        Me.Inport6.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport6.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport6.Name = "Inport6"
        Me.Inport6.Size = New System.Drawing.Size(24, 24)
        Me.Inport6.SwitchOn = False
        Me.Inport6.TabIndex = 336
        Me.Inport6.TabStop = False
        Me.Inport6.TextValue = ""
        '
        'Inport5
        '
        Me.Inport5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport5.Color = RadControls.Signal.ColorType.Raido
        Me.Inport5.Location = New System.Drawing.Point(141, 55)
        Me.Inport5.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport5.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport5.Name = "Inport5"
        Me.Inport5.Size = New System.Drawing.Size(24, 24)
        Me.Inport5.SwitchOn = False
        Me.Inport5.TabIndex = 335
        Me.Inport5.TabStop = False
        Me.Inport5.TextValue = ""
        '
        'Inport14
        '
        Me.Inport14.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport14.Color = RadControls.Signal.ColorType.Raido
        Me.Inport14.Location = New System.Drawing.Point(438, 55)
        Me.Inport14.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport14.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport14.Name = "Inport14"
        Me.Inport14.Size = New System.Drawing.Size(24, 24)
        Me.Inport14.SwitchOn = False
        Me.Inport14.TabIndex = 344
        Me.Inport14.TabStop = False
        Me.Inport14.TextValue = ""
        '
        'Inport4
        '
        Me.Inport4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport4.Color = RadControls.Signal.ColorType.Raido
        Me.Inport4.Location = New System.Drawing.Point(108, 55)
        Me.Inport4.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport4.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport4.Name = "Inport4"
        Me.Inport4.Size = New System.Drawing.Size(24, 24)
        Me.Inport4.SwitchOn = False
        Me.Inport4.TabIndex = 334
        Me.Inport4.TabStop = False
        Me.Inport4.TextValue = ""
        '
        'Inport3
        '
        Me.Inport3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport3.Color = RadControls.Signal.ColorType.Raido
        Me.Inport3.Location = New System.Drawing.Point(75, 55)
        Me.Inport3.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport3.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport3.Name = "Inport3"
        Me.Inport3.Size = New System.Drawing.Size(24, 24)
        Me.Inport3.SwitchOn = False
        Me.Inport3.TabIndex = 333
        Me.Inport3.TabStop = False
        Me.Inport3.TextValue = ""
        '
        'Inport13
        '
        Me.Inport13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport13.Color = RadControls.Signal.ColorType.Raido
        Me.Inport13.Location = New System.Drawing.Point(405, 55)
        Me.Inport13.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport13.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport13.Name = "Inport13"
        Me.Inport13.Size = New System.Drawing.Size(24, 24)
        Me.Inport13.SwitchOn = False
        Me.Inport13.TabIndex = 343
        Me.Inport13.TabStop = False
        Me.Inport13.TextValue = ""
        '
        'Inport2
        '
        Me.Inport2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport2.Color = RadControls.Signal.ColorType.Raido
        Me.Inport2.Location = New System.Drawing.Point(42, 55)
        Me.Inport2.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport2.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport2.Name = "Inport2"
        Me.Inport2.Size = New System.Drawing.Size(24, 24)
        Me.Inport2.SwitchOn = False
        Me.Inport2.TabIndex = 332
        Me.Inport2.TabStop = False
        Me.Inport2.TextValue = ""
        '
        'Inport1
        '
        Me.Inport1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport1.Color = RadControls.Signal.ColorType.Raido
        Me.Inport1.Location = New System.Drawing.Point(8, 55)
        Me.Inport1.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport1.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport1.Name = "Inport1"
        Me.Inport1.Size = New System.Drawing.Size(24, 24)
        Me.Inport1.SwitchOn = False
        Me.Inport1.TabIndex = 331
        Me.Inport1.TabStop = False
        Me.Inport1.TextValue = ""
        '
        'Inport12
        '
        Me.Inport12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport12.Color = RadControls.Signal.ColorType.Raido
        Me.Inport12.Location = New System.Drawing.Point(372, 55)
        Me.Inport12.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport12.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport12.Name = "Inport12"
        Me.Inport12.Size = New System.Drawing.Size(24, 24)
        Me.Inport12.SwitchOn = False
        Me.Inport12.TabIndex = 342
        Me.Inport12.TabStop = False
        Me.Inport12.TextValue = ""
        '
        'Inport9
        '
        Me.Inport9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport9.Color = RadControls.Signal.ColorType.Raido
        Me.Inport9.Location = New System.Drawing.Point(272, 55)
        Me.Inport9.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.Inport9.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport9.Name = "Inport9"
        Me.Inport9.Size = New System.Drawing.Size(24, 24)
        Me.Inport9.SwitchOn = False
        Me.Inport9.TabIndex = 339
        Me.Inport9.TabStop = False
        Me.Inport9.TextValue = ""
        '
        'Inport10
        '
        Me.Inport10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport10.Color = RadControls.Signal.ColorType.Raido
        Me.Inport10.Location = New System.Drawing.Point(306, 55)
        Me.Inport10.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport10.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport10.Name = "Inport10"
        Me.Inport10.Size = New System.Drawing.Size(24, 24)
        Me.Inport10.SwitchOn = False
        Me.Inport10.TabIndex = 340
        Me.Inport10.TabStop = False
        Me.Inport10.TextValue = ""
        '
        'Inport11
        '
        Me.Inport11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Inport11.Color = RadControls.Signal.ColorType.Raido
        Me.Inport11.Location = New System.Drawing.Point(339, 55)
        Me.Inport11.Margin = New System.Windows.Forms.Padding(8)
        Me.Inport11.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Inport11.Name = "Inport11"
        Me.Inport11.Size = New System.Drawing.Size(24, 24)
        Me.Inport11.SwitchOn = False
        Me.Inport11.TabIndex = 341
        Me.Inport11.TabStop = False
        Me.Inport11.TextValue = ""
        '
        'OutportGroup
        '
        Me.OutportGroup.Controls.Add(Me.OuportL)
        Me.OutportGroup.Controls.Add(Me.OutPort8)
        Me.OutportGroup.Controls.Add(Me.OutPort7)
        Me.OutportGroup.Controls.Add(Me.OutPort6)
        Me.OutportGroup.Controls.Add(Me.OutPort5)
        Me.OutportGroup.Controls.Add(Me.OutPort4)
        Me.OutportGroup.Controls.Add(Me.OutPort3)
        Me.OutportGroup.Controls.Add(Me.OutPort2)
        Me.OutportGroup.Controls.Add(Me.OutPort1)
        Me.OutportGroup.Enabled = False
        Me.OutportGroup.Location = New System.Drawing.Point(114, 368)
        Me.OutportGroup.Margin = New System.Windows.Forms.Padding(8)
        Me.OutportGroup.Name = "OutportGroup"
        Me.OutportGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.OutportGroup.Size = New System.Drawing.Size(271, 87)
        Me.OutportGroup.TabIndex = 400
        Me.OutportGroup.TabStop = False
        Me.OutportGroup.Text = "OutPort"
        '
        'OuportL
        '
        Me.OuportL.AutoSize = True
        Me.OuportL.Location = New System.Drawing.Point(11, 33)
        Me.OuportL.Name = "OuportL"
        Me.OuportL.Size = New System.Drawing.Size(252, 21)
        Me.OuportL.TabIndex = 401
        Me.OuportL.Text = "1  2  3  4  5  6  7  8"
        '
        'OutPort8
        '
        Me.OutPort8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OutPort8.Checked = False
        Me.OutPort8.Location = New System.Drawing.Point(239, 56)
        Me.OutPort8.Margin = New System.Windows.Forms.Padding(8)
        Me.OutPort8.MinimumSize = New System.Drawing.Size(24, 24)
        Me.OutPort8.Name = "OutPort8"
        Me.OutPort8.Size = New System.Drawing.Size(24, 24)
        Me.OutPort8.TabIndex = 417
        Me.OutPort8.TextValue = ""
        '
        'OutPort7
        '
        Me.OutPort7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OutPort7.Checked = False
        Me.OutPort7.Location = New System.Drawing.Point(206, 56)
        Me.OutPort7.Margin = New System.Windows.Forms.Padding(8)
        Me.OutPort7.MinimumSize = New System.Drawing.Size(24, 24)
        Me.OutPort7.Name = "OutPort7"
        Me.OutPort7.Size = New System.Drawing.Size(24, 24)
        Me.OutPort7.TabIndex = 416
        Me.OutPort7.TextValue = ""
        '
        'OutPort6
        '
        Me.OutPort6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OutPort6.Checked = False
        Me.OutPort6.Location = New System.Drawing.Point(173, 56)
        Me.OutPort6.Margin = New System.Windows.Forms.Padding(8)
        Me.OutPort6.MinimumSize = New System.Drawing.Size(24, 24)
        Me.OutPort6.Name = "OutPort6"
        Me.OutPort6.Size = New System.Drawing.Size(24, 24)
        Me.OutPort6.TabIndex = 415
        Me.OutPort6.TextValue = ""
        '
        'OutPort5
        '
        Me.OutPort5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OutPort5.Checked = False
        Me.OutPort5.Location = New System.Drawing.Point(140, 56)
        Me.OutPort5.Margin = New System.Windows.Forms.Padding(8)
        Me.OutPort5.MinimumSize = New System.Drawing.Size(24, 24)
        Me.OutPort5.Name = "OutPort5"
        Me.OutPort5.Size = New System.Drawing.Size(24, 24)
        Me.OutPort5.TabIndex = 414
        Me.OutPort5.TextValue = ""
        '
        'OutPort4
        '
        Me.OutPort4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OutPort4.Checked = False
        Me.OutPort4.Location = New System.Drawing.Point(107, 56)
        Me.OutPort4.Margin = New System.Windows.Forms.Padding(8)
        Me.OutPort4.MinimumSize = New System.Drawing.Size(24, 24)
        Me.OutPort4.Name = "OutPort4"
        Me.OutPort4.Size = New System.Drawing.Size(24, 24)
        Me.OutPort4.TabIndex = 413
        Me.OutPort4.TextValue = ""
        '
        'OutPort3
        '
        Me.OutPort3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OutPort3.Checked = False
        Me.OutPort3.Location = New System.Drawing.Point(74, 56)
        Me.OutPort3.Margin = New System.Windows.Forms.Padding(8)
        Me.OutPort3.MinimumSize = New System.Drawing.Size(24, 24)
        Me.OutPort3.Name = "OutPort3"
        Me.OutPort3.Size = New System.Drawing.Size(24, 24)
        Me.OutPort3.TabIndex = 412
        Me.OutPort3.TextValue = ""
        '
        'OutPort2
        '
        Me.OutPort2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OutPort2.Checked = False
        Me.OutPort2.Location = New System.Drawing.Point(41, 56)
        Me.OutPort2.Margin = New System.Windows.Forms.Padding(8)
        Me.OutPort2.MinimumSize = New System.Drawing.Size(24, 24)
        Me.OutPort2.Name = "OutPort2"
        Me.OutPort2.Size = New System.Drawing.Size(24, 24)
        Me.OutPort2.TabIndex = 411
        Me.OutPort2.TextValue = ""
        '
        'OutPort1
        '
        Me.OutPort1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OutPort1.Checked = False
        Me.OutPort1.Location = New System.Drawing.Point(8, 56)
        Me.OutPort1.Margin = New System.Windows.Forms.Padding(8)
        Me.OutPort1.MinimumSize = New System.Drawing.Size(24, 24)
        Me.OutPort1.Name = "OutPort1"
        Me.OutPort1.Size = New System.Drawing.Size(24, 24)
        Me.OutPort1.TabIndex = 410
        Me.OutPort1.TextValue = ""
        '
        'YAxesGroup
        '
        Me.YAxesGroup.Controls.Add(Me.LabelY)
        Me.YAxesGroup.Controls.Add(Me.YOn)
        Me.YAxesGroup.Controls.Add(Me.YReady)
        Me.YAxesGroup.Controls.Add(Me.YEnc)
        Me.YAxesGroup.Location = New System.Drawing.Point(8, 119)
        Me.YAxesGroup.Margin = New System.Windows.Forms.Padding(8)
        Me.YAxesGroup.Name = "YAxesGroup"
        Me.YAxesGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.YAxesGroup.Size = New System.Drawing.Size(234, 87)
        Me.YAxesGroup.TabIndex = 130
        Me.YAxesGroup.TabStop = False
        Me.YAxesGroup.Text = "Y"
        '
        'LabelY
        '
        Me.LabelY.AutoSize = True
        Me.LabelY.Location = New System.Drawing.Point(75, 32)
        Me.LabelY.Name = "LabelY"
        Me.LabelY.Size = New System.Drawing.Size(153, 21)
        Me.LabelY.TabIndex = 132
        Me.LabelY.Text = "Ready  E-Zero"
        '
        'YOn
        '
        Me.YOn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.YOn.Checked = False
        Me.YOn.Location = New System.Drawing.Point(8, 55)
        Me.YOn.Margin = New System.Windows.Forms.Padding(8)
        Me.YOn.MinimumSize = New System.Drawing.Size(24, 24)
        Me.YOn.Name = "YOn"
        Me.YOn.Size = New System.Drawing.Size(56, 24)
        Me.YOn.TabIndex = 131
        Me.YOn.TextValue = "ON"
        '
        'YReady
        '
        Me.YReady.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.YReady.Color = RadControls.Signal.ColorType.Raido
        Me.YReady.Location = New System.Drawing.Point(94, 55)
        Me.YReady.Margin = New System.Windows.Forms.Padding(8)
        Me.YReady.MinimumSize = New System.Drawing.Size(24, 24)
        Me.YReady.Name = "YReady"
        Me.YReady.Size = New System.Drawing.Size(24, 24)
        Me.YReady.SwitchOn = False
        Me.YReady.TabIndex = 133
        Me.YReady.TabStop = False
        Me.YReady.TextValue = ""
        '
        'YEnc
        '
        Me.YEnc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.YEnc.Color = RadControls.Signal.ColorType.Raido
        Me.YEnc.Location = New System.Drawing.Point(175, 55)
        Me.YEnc.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.YEnc.MinimumSize = New System.Drawing.Size(24, 24)
        Me.YEnc.Name = "YEnc"
        Me.YEnc.Size = New System.Drawing.Size(24, 24)
        Me.YEnc.SwitchOn = False
        Me.YEnc.TabIndex = 134
        Me.YEnc.TabStop = False
        Me.YEnc.TextValue = ""
        '
        'ZAxesGroup
        '
        Me.ZAxesGroup.Controls.Add(Me.LabelZ)
        Me.ZAxesGroup.Controls.Add(Me.ZEnc)
        Me.ZAxesGroup.Controls.Add(Me.ZOn)
        Me.ZAxesGroup.Controls.Add(Me.ZReady)
        Me.ZAxesGroup.Location = New System.Drawing.Point(249, 119)
        Me.ZAxesGroup.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.ZAxesGroup.Name = "ZAxesGroup"
        Me.ZAxesGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.ZAxesGroup.Size = New System.Drawing.Size(234, 87)
        Me.ZAxesGroup.TabIndex = 140
        Me.ZAxesGroup.TabStop = False
        Me.ZAxesGroup.Text = "Z"
        '
        'LabelZ
        '
        Me.LabelZ.AutoSize = True
        Me.LabelZ.Location = New System.Drawing.Point(75, 32)
        Me.LabelZ.Name = "LabelZ"
        Me.LabelZ.Size = New System.Drawing.Size(153, 21)
        Me.LabelZ.TabIndex = 142
        Me.LabelZ.Text = "Ready  E-Zero"
        '
        'ZEnc
        '
        Me.ZEnc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZEnc.Color = RadControls.Signal.ColorType.Raido
        Me.ZEnc.Location = New System.Drawing.Point(175, 55)
        Me.ZEnc.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.ZEnc.MinimumSize = New System.Drawing.Size(24, 24)
        Me.ZEnc.Name = "ZEnc"
        Me.ZEnc.Size = New System.Drawing.Size(24, 24)
        Me.ZEnc.SwitchOn = False
        Me.ZEnc.TabIndex = 144
        Me.ZEnc.TabStop = False
        Me.ZEnc.TextValue = ""
        '
        'ZOn
        '
        Me.ZOn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ZOn.Checked = False
        Me.ZOn.Location = New System.Drawing.Point(8, 55)
        Me.ZOn.Margin = New System.Windows.Forms.Padding(8)
        Me.ZOn.MinimumSize = New System.Drawing.Size(24, 24)
        Me.ZOn.Name = "ZOn"
        Me.ZOn.Size = New System.Drawing.Size(56, 24)
        Me.ZOn.TabIndex = 141
        Me.ZOn.TextValue = "ON"
        '
        'ZReady
        '
        Me.ZReady.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZReady.Color = RadControls.Signal.ColorType.Raido
        Me.ZReady.Location = New System.Drawing.Point(94, 55)
        Me.ZReady.Margin = New System.Windows.Forms.Padding(8)
        Me.ZReady.MinimumSize = New System.Drawing.Size(24, 24)
        Me.ZReady.Name = "ZReady"
        Me.ZReady.Size = New System.Drawing.Size(24, 24)
        Me.ZReady.SwitchOn = False
        Me.ZReady.TabIndex = 143
        Me.ZReady.TabStop = False
        Me.ZReady.TextValue = ""
        '
        'X2AxesGroup
        '
        Me.X2AxesGroup.Controls.Add(Me.LabelX2)
        Me.X2AxesGroup.Controls.Add(Me.X2Enc)
        Me.X2AxesGroup.Controls.Add(Me.X2On)
        Me.X2AxesGroup.Controls.Add(Me.X2Ready)
        Me.X2AxesGroup.Location = New System.Drawing.Point(249, 24)
        Me.X2AxesGroup.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.X2AxesGroup.Name = "X2AxesGroup"
        Me.X2AxesGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.X2AxesGroup.Size = New System.Drawing.Size(234, 87)
        Me.X2AxesGroup.TabIndex = 120
        Me.X2AxesGroup.TabStop = False
        Me.X2AxesGroup.Text = "X2"
        '
        'LabelX2
        '
        Me.LabelX2.AutoSize = True
        Me.LabelX2.Location = New System.Drawing.Point(75, 32)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(153, 21)
        Me.LabelX2.TabIndex = 122
        Me.LabelX2.Text = "Ready  E-Zero"
        '
        'X2Enc
        '
        Me.X2Enc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.X2Enc.Color = RadControls.Signal.ColorType.Raido
        Me.X2Enc.Enabled = False
        Me.X2Enc.Location = New System.Drawing.Point(175, 55)
        Me.X2Enc.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.X2Enc.MinimumSize = New System.Drawing.Size(24, 24)
        Me.X2Enc.Name = "X2Enc"
        Me.X2Enc.Size = New System.Drawing.Size(24, 24)
        Me.X2Enc.SwitchOn = False
        Me.X2Enc.TabIndex = 124
        Me.X2Enc.TabStop = False
        Me.X2Enc.TextValue = ""
        '
        'X2On
        '
        Me.X2On.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.X2On.Checked = False
        Me.X2On.Location = New System.Drawing.Point(8, 55)
        Me.X2On.Margin = New System.Windows.Forms.Padding(8)
        Me.X2On.MinimumSize = New System.Drawing.Size(24, 24)
        Me.X2On.Name = "X2On"
        Me.X2On.Size = New System.Drawing.Size(56, 24)
        Me.X2On.TabIndex = 121
        Me.X2On.TextValue = "ON"
        '
        'X2Ready
        '
        Me.X2Ready.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.X2Ready.Color = RadControls.Signal.ColorType.Raido
        Me.X2Ready.Location = New System.Drawing.Point(94, 55)
        Me.X2Ready.Margin = New System.Windows.Forms.Padding(8)
        Me.X2Ready.MinimumSize = New System.Drawing.Size(24, 24)
        Me.X2Ready.Name = "X2Ready"
        Me.X2Ready.Size = New System.Drawing.Size(24, 24)
        Me.X2Ready.SwitchOn = False
        Me.X2Ready.TabIndex = 123
        Me.X2Ready.TabStop = False
        Me.X2Ready.TextValue = ""
        '
        'XAxesGroup
        '
        Me.XAxesGroup.Controls.Add(Me.LabelX1)
        Me.XAxesGroup.Controls.Add(Me.X1Enc)
        Me.XAxesGroup.Controls.Add(Me.X1On)
        Me.XAxesGroup.Controls.Add(Me.X1Ready)
        Me.XAxesGroup.Location = New System.Drawing.Point(8, 24)
        Me.XAxesGroup.Margin = New System.Windows.Forms.Padding(8)
        Me.XAxesGroup.Name = "XAxesGroup"
        Me.XAxesGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.XAxesGroup.Size = New System.Drawing.Size(234, 87)
        Me.XAxesGroup.TabIndex = 110
        Me.XAxesGroup.TabStop = False
        Me.XAxesGroup.Text = "X"
        '
        'LabelX1
        '
        Me.LabelX1.AutoSize = True
        Me.LabelX1.Location = New System.Drawing.Point(75, 32)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(153, 21)
        Me.LabelX1.TabIndex = 112
        Me.LabelX1.Text = "Ready  E-Zero"
        '
        'X1Enc
        '
        Me.X1Enc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.X1Enc.Color = RadControls.Signal.ColorType.Raido
        Me.X1Enc.Location = New System.Drawing.Point(175, 55)
        Me.X1Enc.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.X1Enc.MinimumSize = New System.Drawing.Size(24, 24)
        Me.X1Enc.Name = "X1Enc"
        Me.X1Enc.Size = New System.Drawing.Size(24, 24)
        Me.X1Enc.SwitchOn = False
        Me.X1Enc.TabIndex = 114
        Me.X1Enc.TabStop = False
        Me.X1Enc.TextValue = ""
        '
        'X1On
        '
        Me.X1On.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.X1On.Checked = False
        Me.X1On.Location = New System.Drawing.Point(8, 55)
        Me.X1On.Margin = New System.Windows.Forms.Padding(8)
        Me.X1On.MinimumSize = New System.Drawing.Size(24, 24)
        Me.X1On.Name = "X1On"
        Me.X1On.Size = New System.Drawing.Size(56, 24)
        Me.X1On.TabIndex = 111
        Me.X1On.TextValue = "ON"
        '
        'X1Ready
        '
        Me.X1Ready.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.X1Ready.Color = RadControls.Signal.ColorType.Raido
        Me.X1Ready.Location = New System.Drawing.Point(94, 55)
        Me.X1Ready.Margin = New System.Windows.Forms.Padding(8)
        Me.X1Ready.MinimumSize = New System.Drawing.Size(24, 24)
        Me.X1Ready.Name = "X1Ready"
        Me.X1Ready.Size = New System.Drawing.Size(24, 24)
        Me.X1Ready.SwitchOn = False
        Me.X1Ready.TabIndex = 113
        Me.X1Ready.TabStop = False
        Me.X1Ready.TextValue = ""
        '
        'Reset
        '
        Me.Reset.Location = New System.Drawing.Point(508, 150)
        Me.Reset.Margin = New System.Windows.Forms.Padding(8)
        Me.Reset.Name = "Reset"
        Me.Reset.Size = New System.Drawing.Size(118, 56)
        Me.Reset.TabIndex = 153
        Me.Reset.Text = "Reset"
        Me.Reset.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Location = New System.Drawing.Point(539, 402)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(112, 53)
        Me.CloseButton.TabIndex = 500
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'JogP
        '
        Me.JogP.Location = New System.Drawing.Point(570, 34)
        Me.JogP.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.JogP.Name = "JogP"
        Me.JogP.Size = New System.Drawing.Size(56, 56)
        Me.JogP.TabIndex = 151
        Me.JogP.Text = "J+"
        Me.JogP.UseVisualStyleBackColor = True
        '
        'JogN
        '
        Me.JogN.Location = New System.Drawing.Point(508, 34)
        Me.JogN.Margin = New System.Windows.Forms.Padding(0)
        Me.JogN.Name = "JogN"
        Me.JogN.Size = New System.Drawing.Size(56, 56)
        Me.JogN.TabIndex = 150
        Me.JogN.Text = "J-"
        Me.JogN.UseVisualStyleBackColor = True
        '
        'AO
        '
        Me.AO.BackgroundImage = CType(resources.GetObject("AO.BackgroundImage"), System.Drawing.Image)
        Me.AO.LargeChange = 10
        Me.AO.Location = New System.Drawing.Point(9, 25)
        Me.AO.Margin = New System.Windows.Forms.Padding(8)
        Me.AO.Maximum = 100
        Me.AO.Minimum = 0
        Me.AO.MinimumSize = New System.Drawing.Size(72, 80)
        Me.AO.Name = "AO"
        Me.AO.Size = New System.Drawing.Size(72, 149)
        Me.AO.TabIndex = 201
        Me.AO.TickStep = 10
        Me.AO.Value = 0
        '
        'Power
        '
        Me.Power.Color = RadControls.Signal.ColorType.Raido
        Me.Power.Enabled = False
        Me.Power.Location = New System.Drawing.Point(150, 13)
        Me.Power.Margin = New System.Windows.Forms.Padding(8)
        Me.Power.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Power.Name = "Power"
        Me.Power.Size = New System.Drawing.Size(109, 24)
        Me.Power.SwitchOn = False
        Me.Power.TabIndex = 0
        Me.Power.TabStop = False
        Me.Power.TextValue = "Power"
        '
        'AxesGroup
        '
        Me.AxesGroup.Controls.Add(Me.XAxesGroup)
        Me.AxesGroup.Controls.Add(Me.YAxesGroup)
        Me.AxesGroup.Controls.Add(Me.ZAxesGroup)
        Me.AxesGroup.Controls.Add(Me.X2AxesGroup)
        Me.AxesGroup.Controls.Add(Me.JogN)
        Me.AxesGroup.Controls.Add(Me.Reset)
        Me.AxesGroup.Controls.Add(Me.JogP)
        Me.AxesGroup.Enabled = False
        Me.AxesGroup.Location = New System.Drawing.Point(17, 50)
        Me.AxesGroup.Margin = New System.Windows.Forms.Padding(0)
        Me.AxesGroup.Name = "AxesGroup"
        Me.AxesGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.AxesGroup.Size = New System.Drawing.Size(634, 215)
        Me.AxesGroup.TabIndex = 100
        Me.AxesGroup.TabStop = False
        Me.AxesGroup.Text = "Axes"
        '
        'AnalogGroup
        '
        Me.AnalogGroup.Controls.Add(Me.AO)
        Me.AnalogGroup.Enabled = False
        Me.AnalogGroup.Location = New System.Drawing.Point(17, 273)
        Me.AnalogGroup.Margin = New System.Windows.Forms.Padding(16, 8, 8, 8)
        Me.AnalogGroup.Name = "AnalogGroup"
        Me.AnalogGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.AnalogGroup.Size = New System.Drawing.Size(90, 182)
        Me.AnalogGroup.TabIndex = 200
        Me.AnalogGroup.TabStop = False
        Me.AnalogGroup.Text = "AO 100"
        '
        'Online
        '
        Me.Online.Color = RadControls.Signal.ColorType.Raido
        Me.Online.Location = New System.Drawing.Point(17, 13)
        Me.Online.Margin = New System.Windows.Forms.Padding(8)
        Me.Online.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Online.Name = "Online"
        Me.Online.Size = New System.Drawing.Size(109, 24)
        Me.Online.SwitchOn = False
        Me.Online.TabIndex = 501
        Me.Online.TabStop = False
        Me.Online.TextValue = "Online"
        '
        'MainForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(668, 472)
        Me.Controls.Add(Me.Online)
        Me.Controls.Add(Me.AnalogGroup)
        Me.Controls.Add(Me.AxesGroup)
        Me.Controls.Add(Me.Power)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.OutportGroup)
        Me.Controls.Add(Me.InportGroup)
        Me.Font = New System.Drawing.Font("Courier New", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Brineto PC+ Test"
        Me.InportGroup.ResumeLayout(False)
        Me.InportGroup.PerformLayout()
        Me.OutportGroup.ResumeLayout(False)
        Me.OutportGroup.PerformLayout()
        Me.YAxesGroup.ResumeLayout(False)
        Me.YAxesGroup.PerformLayout()
        Me.ZAxesGroup.ResumeLayout(False)
        Me.ZAxesGroup.PerformLayout()
        Me.X2AxesGroup.ResumeLayout(False)
        Me.X2AxesGroup.PerformLayout()
        Me.XAxesGroup.ResumeLayout(False)
        Me.XAxesGroup.PerformLayout()
        Me.AxesGroup.ResumeLayout(False)
        Me.AnalogGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents InportGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Inport8 As RadControls.Signal
    Friend WithEvents Inport7 As RadControls.Signal
    Friend WithEvents Inport6 As RadControls.Signal
    Friend WithEvents Inport5 As RadControls.Signal
    Friend WithEvents Inport4 As RadControls.Signal
    Friend WithEvents Inport3 As RadControls.Signal
    Friend WithEvents Inport2 As RadControls.Signal
    Friend WithEvents Inport1 As RadControls.Signal
    Friend WithEvents OutportGroup As System.Windows.Forms.GroupBox
    Friend WithEvents OutPort8 As RadControls.BigCheckBox
    Friend WithEvents OutPort7 As RadControls.BigCheckBox
    Friend WithEvents OutPort6 As RadControls.BigCheckBox
    Friend WithEvents OutPort5 As RadControls.BigCheckBox
    Friend WithEvents OutPort4 As RadControls.BigCheckBox
    Friend WithEvents OutPort3 As RadControls.BigCheckBox
    Friend WithEvents OutPort2 As RadControls.BigCheckBox
    Friend WithEvents OutPort1 As RadControls.BigCheckBox
    Friend WithEvents Inport16 As RadControls.Signal
    Friend WithEvents Inport15 As RadControls.Signal
    Friend WithEvents Inport14 As RadControls.Signal
    Friend WithEvents Inport13 As RadControls.Signal
    Friend WithEvents Inport12 As RadControls.Signal
    Friend WithEvents Inport11 As RadControls.Signal
    Friend WithEvents Inport10 As RadControls.Signal
    Friend WithEvents Inport9 As RadControls.Signal
    Friend WithEvents YAxesGroup As System.Windows.Forms.GroupBox
    Friend WithEvents YOn As RadControls.BigCheckBox
    Friend WithEvents YReady As RadControls.Signal
    Friend WithEvents ZAxesGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ZOn As RadControls.BigCheckBox
    Friend WithEvents ZReady As RadControls.Signal
    Friend WithEvents X2AxesGroup As System.Windows.Forms.GroupBox
    Friend WithEvents X2Ready As RadControls.Signal
    Friend WithEvents XAxesGroup As System.Windows.Forms.GroupBox
    Friend WithEvents X1On As RadControls.BigCheckBox
    Friend WithEvents X1Ready As RadControls.Signal
    Friend WithEvents Reset As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents X2On As RadControls.BigCheckBox
    Friend WithEvents JogP As System.Windows.Forms.Button
    Friend WithEvents JogN As System.Windows.Forms.Button
    Friend WithEvents InportL12 As System.Windows.Forms.Label
    Friend WithEvents InportL1 As System.Windows.Forms.Label
    Friend WithEvents OuportL As System.Windows.Forms.Label
    Friend WithEvents X1Enc As RadControls.Signal
    Friend WithEvents LabelX1 As System.Windows.Forms.Label
    Friend WithEvents LabelY As System.Windows.Forms.Label
    Friend WithEvents YEnc As RadControls.Signal
    Friend WithEvents LabelZ As System.Windows.Forms.Label
    Friend WithEvents ZEnc As RadControls.Signal
    Friend WithEvents LabelX2 As System.Windows.Forms.Label
    Friend WithEvents X2Enc As RadControls.Signal
    Friend WithEvents AO As RadControls.BigScroll
    Friend WithEvents Power As RadControls.Signal
    Friend WithEvents AxesGroup As System.Windows.Forms.GroupBox
    Friend WithEvents AnalogGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Online As RadControls.Signal

End Class
