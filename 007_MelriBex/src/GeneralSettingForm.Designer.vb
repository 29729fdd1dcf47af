<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GeneralSettingForm
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GeneralSettingForm))
        Me.BCancel = New System.Windows.Forms.Button()
        Me.BApply = New System.Windows.Forms.Button()
        Me.BOK = New System.Windows.Forms.Button()
        Me.ExportSetting = New System.Windows.Forms.SaveFileDialog()
        Me.ImportSetting = New System.Windows.Forms.OpenFileDialog()
        Me.MainTabJog = New System.Windows.Forms.TabPage()
        Me.MainTabJogContinuousGroup = New System.Windows.Forms.GroupBox()
        Me.JogXVelocityL = New System.Windows.Forms.Label()
        Me.XJogVelocityT = New System.Windows.Forms.TextBox()
        Me.JogYVelocityL = New System.Windows.Forms.Label()
        Me.YJogVelocityT = New System.Windows.Forms.TextBox()
        Me.JogZVelocityL = New System.Windows.Forms.Label()
        Me.ZJogVelocityT = New System.Windows.Forms.TextBox()
        Me.MainTabJogIncrementalGroup = New System.Windows.Forms.GroupBox()
        Me.JogVelocityL = New System.Windows.Forms.Label()
        Me.JogVelocityT = New System.Windows.Forms.TextBox()
        Me.JogXStepL = New System.Windows.Forms.Label()
        Me.XJogStepT = New System.Windows.Forms.TextBox()
        Me.JogYStepL = New System.Windows.Forms.Label()
        Me.YJogStepT = New System.Windows.Forms.TextBox()
        Me.JogZStepL = New System.Windows.Forms.Label()
        Me.ZJogStepT = New System.Windows.Forms.TextBox()
        Me.MainTabGeneral = New System.Windows.Forms.TabPage()
        Me.KeepZUp = New RadControls.BigCheckBox()
        Me.FirstWorkPosition = New RadControls.BigCheckBox()
        Me.TransformInCenter = New RadControls.BigCheckBox()
        Me.ReadReverse = New RadControls.BigCheckBox()
        Me.JogRR = New RadControls.BigCheckBox()
        Me.ResetPosition = New RadControls.BigCheckBox()
        Me.IncrementalIJK = New RadControls.BigCheckBox()
        Me.PauseGoUpL = New System.Windows.Forms.Label()
        Me.PauseGoUp = New System.Windows.Forms.TextBox()
        Me.DefaultVelocityGroup = New System.Windows.Forms.GroupBox()
        Me.WorkVelocityL = New System.Windows.Forms.Label()
        Me.TraverseVelocity = New System.Windows.Forms.TextBox()
        Me.WorkVelocity = New System.Windows.Forms.TextBox()
        Me.TraverseVelocityL = New System.Windows.Forms.Label()
        Me.M01Enabled = New RadControls.BigCheckBox()
        Me.SplashTimeOutL = New System.Windows.Forms.Label()
        Me.SplashTimeOut = New System.Windows.Forms.TextBox()
        Me.ShowBlockNumber = New RadControls.BigCheckBox()
        Me.GridLineL = New System.Windows.Forms.Label()
        Me.GridLine = New System.Windows.Forms.TextBox()
        Me.MainTab = New System.Windows.Forms.TabControl()
        Me.MainTabMisc = New System.Windows.Forms.TabPage()
        Me.ShutDown = New RadControls.BigCheckBox()
        Me.MinimizeDisabled = New RadControls.BigCheckBox()
        Me.FeedStepL = New System.Windows.Forms.Label()
        Me.JogStepL = New System.Windows.Forms.Label()
        Me.FeedStep = New System.Windows.Forms.TextBox()
        Me.JogStep = New System.Windows.Forms.TextBox()
        Me.MainPark = New System.Windows.Forms.TabPage()
        Me.AtTheEndGoPark = New RadControls.BigCheckBox()
        Me.ParkPositionGroup = New System.Windows.Forms.GroupBox()
        Me.ParkPositionXL = New System.Windows.Forms.Label()
        Me.ParkPositionX = New System.Windows.Forms.TextBox()
        Me.ParkPositionYL = New System.Windows.Forms.Label()
        Me.ParkPositionY = New System.Windows.Forms.TextBox()
        Me.ParkPositionZL = New System.Windows.Forms.Label()
        Me.ParkPositionZ = New System.Windows.Forms.TextBox()
        Me.MainReference = New System.Windows.Forms.TabPage()
        Me.DefaultG5X = New System.Windows.Forms.ComboBox()
        Me.DefaultG5XL = New System.Windows.Forms.Label()
        Me.G5XGroup = New System.Windows.Forms.GroupBox()
        Me.G54B = New System.Windows.Forms.Button()
        Me.G59B = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.G58B = New System.Windows.Forms.Button()
        Me.G59L = New System.Windows.Forms.Label()
        Me.G58L = New System.Windows.Forms.Label()
        Me.G57B = New System.Windows.Forms.Button()
        Me.G57L = New System.Windows.Forms.Label()
        Me.G56L = New System.Windows.Forms.Label()
        Me.G56B = New System.Windows.Forms.Button()
        Me.G55L = New System.Windows.Forms.Label()
        Me.G54L = New System.Windows.Forms.Label()
        Me.G55B = New System.Windows.Forms.Button()
        Me.G59Z = New System.Windows.Forms.TextBox()
        Me.G54Z = New System.Windows.Forms.TextBox()
        Me.G59Y = New System.Windows.Forms.TextBox()
        Me.G54X = New System.Windows.Forms.TextBox()
        Me.G59X = New System.Windows.Forms.TextBox()
        Me.G54Y = New System.Windows.Forms.TextBox()
        Me.G55Z = New System.Windows.Forms.TextBox()
        Me.G55X = New System.Windows.Forms.TextBox()
        Me.G58Y = New System.Windows.Forms.TextBox()
        Me.G55Y = New System.Windows.Forms.TextBox()
        Me.G58X = New System.Windows.Forms.TextBox()
        Me.G56Z = New System.Windows.Forms.TextBox()
        Me.G58Z = New System.Windows.Forms.TextBox()
        Me.G56X = New System.Windows.Forms.TextBox()
        Me.G56Y = New System.Windows.Forms.TextBox()
        Me.G57Y = New System.Windows.Forms.TextBox()
        Me.G57Z = New System.Windows.Forms.TextBox()
        Me.G57X = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.MainTabJog.SuspendLayout()
        Me.MainTabJogContinuousGroup.SuspendLayout()
        Me.MainTabJogIncrementalGroup.SuspendLayout()
        Me.MainTabGeneral.SuspendLayout()
        Me.DefaultVelocityGroup.SuspendLayout()
        Me.MainTab.SuspendLayout()
        Me.MainTabMisc.SuspendLayout()
        Me.MainPark.SuspendLayout()
        Me.ParkPositionGroup.SuspendLayout()
        Me.MainReference.SuspendLayout()
        Me.G5XGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'BCancel
        '
        Me.BCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BCancel.Location = New System.Drawing.Point(533, 475)
        Me.BCancel.Margin = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.BCancel.Name = "BCancel"
        Me.BCancel.Size = New System.Drawing.Size(112, 56)
        Me.BCancel.TabIndex = 5
        Me.BCancel.Tag = ""
        Me.BCancel.Text = "Cancel"
        Me.BCancel.UseVisualStyleBackColor = True
        '
        'BApply
        '
        Me.BApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BApply.Location = New System.Drawing.Point(533, 73)
        Me.BApply.Margin = New System.Windows.Forms.Padding(8, 8, 0, 0)
        Me.BApply.Name = "BApply"
        Me.BApply.Size = New System.Drawing.Size(112, 56)
        Me.BApply.TabIndex = 2
        Me.BApply.Tag = ""
        Me.BApply.Text = "Apply"
        Me.BApply.UseVisualStyleBackColor = True
        '
        'BOK
        '
        Me.BOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BOK.Location = New System.Drawing.Point(533, 9)
        Me.BOK.Margin = New System.Windows.Forms.Padding(0)
        Me.BOK.Name = "BOK"
        Me.BOK.Size = New System.Drawing.Size(112, 56)
        Me.BOK.TabIndex = 1
        Me.BOK.Tag = ""
        Me.BOK.Text = "OK"
        Me.BOK.UseVisualStyleBackColor = True
        '
        'ExportSetting
        '
        Me.ExportSetting.Filter = "BRINETO Setting Format|*.rsf"
        Me.ExportSetting.Tag = ""
        '
        'ImportSetting
        '
        Me.ImportSetting.Filter = "BRINETO Setting Format|*.rsf"
        Me.ImportSetting.Tag = ""
        '
        'MainTabJog
        '
        Me.MainTabJog.Controls.Add(Me.MainTabJogContinuousGroup)
        Me.MainTabJog.Controls.Add(Me.MainTabJogIncrementalGroup)
        Me.MainTabJog.Location = New System.Drawing.Point(4, 60)
        Me.MainTabJog.Margin = New System.Windows.Forms.Padding(5)
        Me.MainTabJog.Name = "MainTabJog"
        Me.MainTabJog.Size = New System.Drawing.Size(508, 458)
        Me.MainTabJog.TabIndex = 0
        Me.MainTabJog.Tag = ""
        Me.MainTabJog.Text = " Jog  "
        Me.MainTabJog.UseVisualStyleBackColor = True
        '
        'MainTabJogContinuousGroup
        '
        Me.MainTabJogContinuousGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainTabJogContinuousGroup.Controls.Add(Me.JogXVelocityL)
        Me.MainTabJogContinuousGroup.Controls.Add(Me.XJogVelocityT)
        Me.MainTabJogContinuousGroup.Controls.Add(Me.JogYVelocityL)
        Me.MainTabJogContinuousGroup.Controls.Add(Me.YJogVelocityT)
        Me.MainTabJogContinuousGroup.Controls.Add(Me.JogZVelocityL)
        Me.MainTabJogContinuousGroup.Controls.Add(Me.ZJogVelocityT)
        Me.MainTabJogContinuousGroup.Location = New System.Drawing.Point(8, 93)
        Me.MainTabJogContinuousGroup.Margin = New System.Windows.Forms.Padding(8)
        Me.MainTabJogContinuousGroup.Name = "MainTabJogContinuousGroup"
        Me.MainTabJogContinuousGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.MainTabJogContinuousGroup.Size = New System.Drawing.Size(492, 151)
        Me.MainTabJogContinuousGroup.TabIndex = 201
        Me.MainTabJogContinuousGroup.TabStop = False
        Me.MainTabJogContinuousGroup.Tag = ""
        Me.MainTabJogContinuousGroup.Text = "Continuous Velocity(mm/s)"
        '
        'JogXVelocityL
        '
        Me.JogXVelocityL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogXVelocityL.AutoSize = True
        Me.JogXVelocityL.Location = New System.Drawing.Point(8, 37)
        Me.JogXVelocityL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.JogXVelocityL.Name = "JogXVelocityL"
        Me.JogXVelocityL.Size = New System.Drawing.Size(23, 23)
        Me.JogXVelocityL.TabIndex = 210
        Me.JogXVelocityL.Tag = "1"
        Me.JogXVelocityL.Text = "X"
        '
        'XJogVelocityT
        '
        Me.XJogVelocityT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XJogVelocityT.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.XJogVelocityT.Location = New System.Drawing.Point(372, 34)
        Me.XJogVelocityT.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.XJogVelocityT.MaxLength = 9
        Me.XJogVelocityT.Name = "XJogVelocityT"
        Me.XJogVelocityT.Size = New System.Drawing.Size(112, 31)
        Me.XJogVelocityT.TabIndex = 211
        Me.XJogVelocityT.Tag = "2"
        '
        'JogYVelocityL
        '
        Me.JogYVelocityL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogYVelocityL.AutoSize = True
        Me.JogYVelocityL.Location = New System.Drawing.Point(8, 76)
        Me.JogYVelocityL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.JogYVelocityL.Name = "JogYVelocityL"
        Me.JogYVelocityL.Size = New System.Drawing.Size(23, 23)
        Me.JogYVelocityL.TabIndex = 212
        Me.JogYVelocityL.Tag = "2"
        Me.JogYVelocityL.Text = "Y"
        '
        'YJogVelocityT
        '
        Me.YJogVelocityT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.YJogVelocityT.Location = New System.Drawing.Point(372, 73)
        Me.YJogVelocityT.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.YJogVelocityT.MaxLength = 9
        Me.YJogVelocityT.Name = "YJogVelocityT"
        Me.YJogVelocityT.Size = New System.Drawing.Size(112, 31)
        Me.YJogVelocityT.TabIndex = 213
        Me.YJogVelocityT.Tag = ""
        '
        'JogZVelocityL
        '
        Me.JogZVelocityL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogZVelocityL.AutoSize = True
        Me.JogZVelocityL.Location = New System.Drawing.Point(8, 115)
        Me.JogZVelocityL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.JogZVelocityL.Name = "JogZVelocityL"
        Me.JogZVelocityL.Size = New System.Drawing.Size(23, 23)
        Me.JogZVelocityL.TabIndex = 214
        Me.JogZVelocityL.Tag = "3"
        Me.JogZVelocityL.Text = "Z"
        '
        'ZJogVelocityT
        '
        Me.ZJogVelocityT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZJogVelocityT.Location = New System.Drawing.Point(372, 112)
        Me.ZJogVelocityT.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ZJogVelocityT.MaxLength = 9
        Me.ZJogVelocityT.Name = "ZJogVelocityT"
        Me.ZJogVelocityT.Size = New System.Drawing.Size(112, 31)
        Me.ZJogVelocityT.TabIndex = 215
        Me.ZJogVelocityT.Tag = "3"
        '
        'MainTabJogIncrementalGroup
        '
        Me.MainTabJogIncrementalGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainTabJogIncrementalGroup.Controls.Add(Me.JogVelocityL)
        Me.MainTabJogIncrementalGroup.Controls.Add(Me.JogVelocityT)
        Me.MainTabJogIncrementalGroup.Controls.Add(Me.JogXStepL)
        Me.MainTabJogIncrementalGroup.Controls.Add(Me.XJogStepT)
        Me.MainTabJogIncrementalGroup.Controls.Add(Me.JogYStepL)
        Me.MainTabJogIncrementalGroup.Controls.Add(Me.YJogStepT)
        Me.MainTabJogIncrementalGroup.Controls.Add(Me.JogZStepL)
        Me.MainTabJogIncrementalGroup.Controls.Add(Me.ZJogStepT)
        Me.MainTabJogIncrementalGroup.Location = New System.Drawing.Point(8, 260)
        Me.MainTabJogIncrementalGroup.Margin = New System.Windows.Forms.Padding(8)
        Me.MainTabJogIncrementalGroup.Name = "MainTabJogIncrementalGroup"
        Me.MainTabJogIncrementalGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.MainTabJogIncrementalGroup.Size = New System.Drawing.Size(492, 190)
        Me.MainTabJogIncrementalGroup.TabIndex = 220
        Me.MainTabJogIncrementalGroup.TabStop = False
        Me.MainTabJogIncrementalGroup.Tag = ""
        Me.MainTabJogIncrementalGroup.Text = "Incremental Step(mm)"
        '
        'JogVelocityL
        '
        Me.JogVelocityL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogVelocityL.AutoSize = True
        Me.JogVelocityL.Location = New System.Drawing.Point(8, 154)
        Me.JogVelocityL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.JogVelocityL.Name = "JogVelocityL"
        Me.JogVelocityL.Size = New System.Drawing.Size(192, 23)
        Me.JogVelocityL.TabIndex = 227
        Me.JogVelocityL.Tag = ""
        Me.JogVelocityL.Text = "Velocity(mm/s)"
        '
        'JogVelocityT
        '
        Me.JogVelocityT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JogVelocityT.Location = New System.Drawing.Point(372, 151)
        Me.JogVelocityT.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.JogVelocityT.MaxLength = 9
        Me.JogVelocityT.Name = "JogVelocityT"
        Me.JogVelocityT.Size = New System.Drawing.Size(112, 31)
        Me.JogVelocityT.TabIndex = 228
        Me.JogVelocityT.Tag = ""
        '
        'JogXStepL
        '
        Me.JogXStepL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogXStepL.AutoSize = True
        Me.JogXStepL.Location = New System.Drawing.Point(8, 37)
        Me.JogXStepL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.JogXStepL.Name = "JogXStepL"
        Me.JogXStepL.Size = New System.Drawing.Size(23, 23)
        Me.JogXStepL.TabIndex = 221
        Me.JogXStepL.Tag = "1"
        Me.JogXStepL.Text = "X"
        '
        'XJogStepT
        '
        Me.XJogStepT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XJogStepT.Location = New System.Drawing.Point(372, 34)
        Me.XJogStepT.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.XJogStepT.MaxLength = 9
        Me.XJogStepT.Name = "XJogStepT"
        Me.XJogStepT.Size = New System.Drawing.Size(112, 31)
        Me.XJogStepT.TabIndex = 222
        Me.XJogStepT.Tag = "1"
        '
        'JogYStepL
        '
        Me.JogYStepL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogYStepL.AutoSize = True
        Me.JogYStepL.Location = New System.Drawing.Point(8, 76)
        Me.JogYStepL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.JogYStepL.Name = "JogYStepL"
        Me.JogYStepL.Size = New System.Drawing.Size(23, 23)
        Me.JogYStepL.TabIndex = 223
        Me.JogYStepL.Tag = "2"
        Me.JogYStepL.Text = "Y"
        '
        'YJogStepT
        '
        Me.YJogStepT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.YJogStepT.Location = New System.Drawing.Point(372, 73)
        Me.YJogStepT.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.YJogStepT.MaxLength = 9
        Me.YJogStepT.Name = "YJogStepT"
        Me.YJogStepT.Size = New System.Drawing.Size(112, 31)
        Me.YJogStepT.TabIndex = 224
        Me.YJogStepT.Tag = "2"
        '
        'JogZStepL
        '
        Me.JogZStepL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogZStepL.AutoSize = True
        Me.JogZStepL.Location = New System.Drawing.Point(8, 115)
        Me.JogZStepL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.JogZStepL.Name = "JogZStepL"
        Me.JogZStepL.Size = New System.Drawing.Size(23, 23)
        Me.JogZStepL.TabIndex = 225
        Me.JogZStepL.Tag = "3"
        Me.JogZStepL.Text = "Z"
        '
        'ZJogStepT
        '
        Me.ZJogStepT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZJogStepT.Location = New System.Drawing.Point(372, 112)
        Me.ZJogStepT.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ZJogStepT.MaxLength = 9
        Me.ZJogStepT.Name = "ZJogStepT"
        Me.ZJogStepT.Size = New System.Drawing.Size(112, 31)
        Me.ZJogStepT.TabIndex = 226
        Me.ZJogStepT.Tag = "3"
        '
        'MainTabGeneral
        '
        Me.MainTabGeneral.Controls.Add(Me.KeepZUp)
        Me.MainTabGeneral.Controls.Add(Me.FirstWorkPosition)
        Me.MainTabGeneral.Controls.Add(Me.TransformInCenter)
        Me.MainTabGeneral.Controls.Add(Me.ReadReverse)
        Me.MainTabGeneral.Controls.Add(Me.JogRR)
        Me.MainTabGeneral.Controls.Add(Me.ResetPosition)
        Me.MainTabGeneral.Controls.Add(Me.IncrementalIJK)
        Me.MainTabGeneral.Controls.Add(Me.PauseGoUpL)
        Me.MainTabGeneral.Controls.Add(Me.PauseGoUp)
        Me.MainTabGeneral.Controls.Add(Me.DefaultVelocityGroup)
        Me.MainTabGeneral.Location = New System.Drawing.Point(4, 60)
        Me.MainTabGeneral.Name = "MainTabGeneral"
        Me.MainTabGeneral.Size = New System.Drawing.Size(508, 458)
        Me.MainTabGeneral.TabIndex = 4
        Me.MainTabGeneral.Tag = ""
        Me.MainTabGeneral.Text = " Base "
        Me.MainTabGeneral.UseVisualStyleBackColor = True
        '
        'KeepZUp
        '
        Me.KeepZUp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KeepZUp.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.KeepZUp.Checked = False
        Me.KeepZUp.Location = New System.Drawing.Point(8, 19)
        Me.KeepZUp.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.KeepZUp.MinimumSize = New System.Drawing.Size(0, 32)
        Me.KeepZUp.Name = "KeepZUp"
        Me.KeepZUp.Size = New System.Drawing.Size(492, 32)
        Me.KeepZUp.TabIndex = 99
        Me.KeepZUp.Tag = ""
        Me.KeepZUp.TextValue = "When Go Reference Keep Z Up"
        '
        'FirstWorkPosition
        '
        Me.FirstWorkPosition.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FirstWorkPosition.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.FirstWorkPosition.Checked = False
        Me.FirstWorkPosition.Location = New System.Drawing.Point(8, 59)
        Me.FirstWorkPosition.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.FirstWorkPosition.MinimumSize = New System.Drawing.Size(0, 32)
        Me.FirstWorkPosition.Name = "FirstWorkPosition"
        Me.FirstWorkPosition.Size = New System.Drawing.Size(492, 32)
        Me.FirstWorkPosition.TabIndex = 100
        Me.FirstWorkPosition.Tag = ""
        Me.FirstWorkPosition.TextValue = "Jump To First Work Position"
        '
        'TransformInCenter
        '
        Me.TransformInCenter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TransformInCenter.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.TransformInCenter.Checked = False
        Me.TransformInCenter.Location = New System.Drawing.Point(8, 99)
        Me.TransformInCenter.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.TransformInCenter.MinimumSize = New System.Drawing.Size(0, 32)
        Me.TransformInCenter.Name = "TransformInCenter"
        Me.TransformInCenter.Size = New System.Drawing.Size(492, 32)
        Me.TransformInCenter.TabIndex = 101
        Me.TransformInCenter.Tag = ""
        Me.TransformInCenter.TextValue = "Transform In Center "
        '
        'ReadReverse
        '
        Me.ReadReverse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReadReverse.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ReadReverse.Checked = False
        Me.ReadReverse.Location = New System.Drawing.Point(8, 139)
        Me.ReadReverse.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ReadReverse.MinimumSize = New System.Drawing.Size(0, 32)
        Me.ReadReverse.Name = "ReadReverse"
        Me.ReadReverse.Size = New System.Drawing.Size(492, 32)
        Me.ReadReverse.TabIndex = 102
        Me.ReadReverse.Tag = ""
        Me.ReadReverse.TextValue = "Reverse DXF files"
        '
        'JogRR
        '
        Me.JogRR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JogRR.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.JogRR.Checked = False
        Me.JogRR.Location = New System.Drawing.Point(8, 298)
        Me.JogRR.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.JogRR.MinimumSize = New System.Drawing.Size(0, 32)
        Me.JogRR.Name = "JogRR"
        Me.JogRR.Size = New System.Drawing.Size(492, 32)
        Me.JogRR.TabIndex = 106
        Me.JogRR.Tag = ""
        Me.JogRR.TextValue = "Jog Replace References"
        '
        'ResetPosition
        '
        Me.ResetPosition.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResetPosition.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ResetPosition.Checked = False
        Me.ResetPosition.Location = New System.Drawing.Point(8, 258)
        Me.ResetPosition.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ResetPosition.MinimumSize = New System.Drawing.Size(0, 32)
        Me.ResetPosition.Name = "ResetPosition"
        Me.ResetPosition.Size = New System.Drawing.Size(492, 32)
        Me.ResetPosition.TabIndex = 105
        Me.ResetPosition.Tag = ""
        Me.ResetPosition.TextValue = "Reset Position Enabled(X=0,Y=0,Z=0)"
        '
        'IncrementalIJK
        '
        Me.IncrementalIJK.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IncrementalIJK.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.IncrementalIJK.Checked = False
        Me.IncrementalIJK.Location = New System.Drawing.Point(8, 218)
        Me.IncrementalIJK.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.IncrementalIJK.MinimumSize = New System.Drawing.Size(0, 32)
        Me.IncrementalIJK.Name = "IncrementalIJK"
        Me.IncrementalIJK.Size = New System.Drawing.Size(492, 32)
        Me.IncrementalIJK.TabIndex = 104
        Me.IncrementalIJK.Tag = ""
        Me.IncrementalIJK.TextValue = "I,J,K in G-Code is Incremental"
        '
        'PauseGoUpL
        '
        Me.PauseGoUpL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PauseGoUpL.AutoSize = True
        Me.PauseGoUpL.Location = New System.Drawing.Point(8, 182)
        Me.PauseGoUpL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.PauseGoUpL.Name = "PauseGoUpL"
        Me.PauseGoUpL.Size = New System.Drawing.Size(270, 23)
        Me.PauseGoUpL.TabIndex = 103
        Me.PauseGoUpL.Tag = "3"
        Me.PauseGoUpL.Text = "When Pause Go Up(mm)"
        '
        'PauseGoUp
        '
        Me.PauseGoUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PauseGoUp.Location = New System.Drawing.Point(388, 179)
        Me.PauseGoUp.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.PauseGoUp.MaxLength = 9
        Me.PauseGoUp.Name = "PauseGoUp"
        Me.PauseGoUp.Size = New System.Drawing.Size(112, 31)
        Me.PauseGoUp.TabIndex = 103
        Me.PauseGoUp.Tag = "3"
        '
        'DefaultVelocityGroup
        '
        Me.DefaultVelocityGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DefaultVelocityGroup.Controls.Add(Me.WorkVelocityL)
        Me.DefaultVelocityGroup.Controls.Add(Me.TraverseVelocity)
        Me.DefaultVelocityGroup.Controls.Add(Me.WorkVelocity)
        Me.DefaultVelocityGroup.Controls.Add(Me.TraverseVelocityL)
        Me.DefaultVelocityGroup.Location = New System.Drawing.Point(8, 338)
        Me.DefaultVelocityGroup.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.DefaultVelocityGroup.Name = "DefaultVelocityGroup"
        Me.DefaultVelocityGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.DefaultVelocityGroup.Size = New System.Drawing.Size(492, 112)
        Me.DefaultVelocityGroup.TabIndex = 107
        Me.DefaultVelocityGroup.TabStop = False
        Me.DefaultVelocityGroup.Tag = ""
        Me.DefaultVelocityGroup.Text = "Default Velocity(mm/s)"
        '
        'WorkVelocityL
        '
        Me.WorkVelocityL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.WorkVelocityL.AutoSize = True
        Me.WorkVelocityL.Location = New System.Drawing.Point(8, 37)
        Me.WorkVelocityL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.WorkVelocityL.Name = "WorkVelocityL"
        Me.WorkVelocityL.Size = New System.Drawing.Size(62, 23)
        Me.WorkVelocityL.TabIndex = 108
        Me.WorkVelocityL.Tag = "<>FPB"
        Me.WorkVelocityL.Text = "Feed"
        '
        'TraverseVelocity
        '
        Me.TraverseVelocity.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TraverseVelocity.Location = New System.Drawing.Point(372, 73)
        Me.TraverseVelocity.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.TraverseVelocity.MaxLength = 9
        Me.TraverseVelocity.Name = "TraverseVelocity"
        Me.TraverseVelocity.Size = New System.Drawing.Size(112, 31)
        Me.TraverseVelocity.TabIndex = 111
        Me.TraverseVelocity.Tag = "<>FPB"
        '
        'WorkVelocity
        '
        Me.WorkVelocity.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WorkVelocity.Location = New System.Drawing.Point(372, 34)
        Me.WorkVelocity.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.WorkVelocity.MaxLength = 9
        Me.WorkVelocity.Name = "WorkVelocity"
        Me.WorkVelocity.Size = New System.Drawing.Size(112, 31)
        Me.WorkVelocity.TabIndex = 109
        Me.WorkVelocity.Tag = "<>FPB"
        '
        'TraverseVelocityL
        '
        Me.TraverseVelocityL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TraverseVelocityL.AutoSize = True
        Me.TraverseVelocityL.Location = New System.Drawing.Point(8, 76)
        Me.TraverseVelocityL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.TraverseVelocityL.Name = "TraverseVelocityL"
        Me.TraverseVelocityL.Size = New System.Drawing.Size(114, 23)
        Me.TraverseVelocityL.TabIndex = 110
        Me.TraverseVelocityL.Tag = "<>FPB"
        Me.TraverseVelocityL.Text = "Traverse"
        '
        'M01Enabled
        '
        Me.M01Enabled.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.M01Enabled.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.M01Enabled.Checked = False
        Me.M01Enabled.Location = New System.Drawing.Point(11, 222)
        Me.M01Enabled.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.M01Enabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.M01Enabled.Name = "M01Enabled"
        Me.M01Enabled.Size = New System.Drawing.Size(492, 32)
        Me.M01Enabled.TabIndex = 302
        Me.M01Enabled.Tag = ""
        Me.M01Enabled.TextValue = "Delay Code(M01) Enabled"
        '
        'SplashTimeOutL
        '
        Me.SplashTimeOutL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SplashTimeOutL.AutoSize = True
        Me.SplashTimeOutL.Location = New System.Drawing.Point(8, 422)
        Me.SplashTimeOutL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.SplashTimeOutL.Name = "SplashTimeOutL"
        Me.SplashTimeOutL.Size = New System.Drawing.Size(218, 23)
        Me.SplashTimeOutL.TabIndex = 310
        Me.SplashTimeOutL.Tag = ""
        Me.SplashTimeOutL.Text = "Logo Time Out(s)"
        '
        'SplashTimeOut
        '
        Me.SplashTimeOut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SplashTimeOut.Location = New System.Drawing.Point(388, 419)
        Me.SplashTimeOut.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.SplashTimeOut.MaxLength = 9
        Me.SplashTimeOut.Name = "SplashTimeOut"
        Me.SplashTimeOut.Size = New System.Drawing.Size(112, 31)
        Me.SplashTimeOut.TabIndex = 311
        Me.SplashTimeOut.Tag = ""
        '
        'ShowBlockNumber
        '
        Me.ShowBlockNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShowBlockNumber.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ShowBlockNumber.Checked = False
        Me.ShowBlockNumber.Location = New System.Drawing.Point(8, 340)
        Me.ShowBlockNumber.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ShowBlockNumber.MinimumSize = New System.Drawing.Size(0, 32)
        Me.ShowBlockNumber.Name = "ShowBlockNumber"
        Me.ShowBlockNumber.Size = New System.Drawing.Size(492, 32)
        Me.ShowBlockNumber.TabIndex = 307
        Me.ShowBlockNumber.Tag = ""
        Me.ShowBlockNumber.TextValue = "Show Block Number"
        '
        'GridLineL
        '
        Me.GridLineL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GridLineL.AutoSize = True
        Me.GridLineL.Location = New System.Drawing.Point(8, 383)
        Me.GridLineL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.GridLineL.Name = "GridLineL"
        Me.GridLineL.Size = New System.Drawing.Size(244, 23)
        Me.GridLineL.TabIndex = 308
        Me.GridLineL.Tag = ""
        Me.GridLineL.Text = "Gridlines Step(mm)"
        '
        'GridLine
        '
        Me.GridLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GridLine.Location = New System.Drawing.Point(388, 380)
        Me.GridLine.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.GridLine.MaxLength = 9
        Me.GridLine.Name = "GridLine"
        Me.GridLine.Size = New System.Drawing.Size(112, 31)
        Me.GridLine.TabIndex = 309
        Me.GridLine.Tag = ""
        '
        'MainTab
        '
        Me.MainTab.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainTab.Controls.Add(Me.MainTabGeneral)
        Me.MainTab.Controls.Add(Me.MainTabJog)
        Me.MainTab.Controls.Add(Me.MainTabMisc)
        Me.MainTab.Controls.Add(Me.MainPark)
        Me.MainTab.Controls.Add(Me.MainReference)
        Me.MainTab.ItemSize = New System.Drawing.Size(95, 56)
        Me.MainTab.Location = New System.Drawing.Point(9, 9)
        Me.MainTab.Margin = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.MainTab.Name = "MainTab"
        Me.MainTab.Padding = New System.Drawing.Point(0, 0)
        Me.MainTab.SelectedIndex = 0
        Me.MainTab.Size = New System.Drawing.Size(516, 522)
        Me.MainTab.TabIndex = 0
        Me.MainTab.Tag = ""
        '
        'MainTabMisc
        '
        Me.MainTabMisc.Controls.Add(Me.ShutDown)
        Me.MainTabMisc.Controls.Add(Me.MinimizeDisabled)
        Me.MainTabMisc.Controls.Add(Me.FeedStepL)
        Me.MainTabMisc.Controls.Add(Me.JogStepL)
        Me.MainTabMisc.Controls.Add(Me.FeedStep)
        Me.MainTabMisc.Controls.Add(Me.JogStep)
        Me.MainTabMisc.Controls.Add(Me.M01Enabled)
        Me.MainTabMisc.Controls.Add(Me.ShowBlockNumber)
        Me.MainTabMisc.Controls.Add(Me.GridLineL)
        Me.MainTabMisc.Controls.Add(Me.SplashTimeOutL)
        Me.MainTabMisc.Controls.Add(Me.GridLine)
        Me.MainTabMisc.Controls.Add(Me.SplashTimeOut)
        Me.MainTabMisc.Location = New System.Drawing.Point(4, 60)
        Me.MainTabMisc.Name = "MainTabMisc"
        Me.MainTabMisc.Padding = New System.Windows.Forms.Padding(3)
        Me.MainTabMisc.Size = New System.Drawing.Size(508, 458)
        Me.MainTabMisc.TabIndex = 5
        Me.MainTabMisc.Tag = ""
        Me.MainTabMisc.Text = " Misc "
        Me.MainTabMisc.UseVisualStyleBackColor = True
        '
        'ShutDown
        '
        Me.ShutDown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShutDown.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ShutDown.Checked = False
        Me.ShutDown.Location = New System.Drawing.Point(11, 142)
        Me.ShutDown.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ShutDown.MinimumSize = New System.Drawing.Size(0, 32)
        Me.ShutDown.Name = "ShutDown"
        Me.ShutDown.Size = New System.Drawing.Size(492, 32)
        Me.ShutDown.TabIndex = 300
        Me.ShutDown.Tag = ""
        Me.ShutDown.TextValue = "Shutdown Computer When Exit"
        '
        'MinimizeDisabled
        '
        Me.MinimizeDisabled.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MinimizeDisabled.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.MinimizeDisabled.Checked = False
        Me.MinimizeDisabled.Location = New System.Drawing.Point(12, 182)
        Me.MinimizeDisabled.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.MinimizeDisabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.MinimizeDisabled.Name = "MinimizeDisabled"
        Me.MinimizeDisabled.Size = New System.Drawing.Size(492, 32)
        Me.MinimizeDisabled.TabIndex = 301
        Me.MinimizeDisabled.Tag = ""
        Me.MinimizeDisabled.TextValue = "Hide Minimize Button"
        '
        'FeedStepL
        '
        Me.FeedStepL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FeedStepL.AutoSize = True
        Me.FeedStepL.Location = New System.Drawing.Point(8, 265)
        Me.FeedStepL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.FeedStepL.Name = "FeedStepL"
        Me.FeedStepL.Size = New System.Drawing.Size(257, 23)
        Me.FeedStepL.TabIndex = 303
        Me.FeedStepL.Tag = ""
        Me.FeedStepL.Text = "Feed Scroll Step(%)"
        '
        'JogStepL
        '
        Me.JogStepL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogStepL.AutoSize = True
        Me.JogStepL.Location = New System.Drawing.Point(8, 304)
        Me.JogStepL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.JogStepL.Name = "JogStepL"
        Me.JogStepL.Size = New System.Drawing.Size(244, 23)
        Me.JogStepL.TabIndex = 305
        Me.JogStepL.Tag = ""
        Me.JogStepL.Text = "Jog Scroll Step(%)"
        '
        'FeedStep
        '
        Me.FeedStep.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FeedStep.Location = New System.Drawing.Point(388, 262)
        Me.FeedStep.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.FeedStep.MaxLength = 9
        Me.FeedStep.Name = "FeedStep"
        Me.FeedStep.Size = New System.Drawing.Size(112, 31)
        Me.FeedStep.TabIndex = 304
        Me.FeedStep.Tag = ""
        '
        'JogStep
        '
        Me.JogStep.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.JogStep.Location = New System.Drawing.Point(388, 301)
        Me.JogStep.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.JogStep.MaxLength = 9
        Me.JogStep.Name = "JogStep"
        Me.JogStep.Size = New System.Drawing.Size(112, 31)
        Me.JogStep.TabIndex = 306
        Me.JogStep.Tag = ""
        '
        'MainPark
        '
        Me.MainPark.Controls.Add(Me.AtTheEndGoPark)
        Me.MainPark.Controls.Add(Me.ParkPositionGroup)
        Me.MainPark.Location = New System.Drawing.Point(4, 60)
        Me.MainPark.Name = "MainPark"
        Me.MainPark.Size = New System.Drawing.Size(508, 458)
        Me.MainPark.TabIndex = 6
        Me.MainPark.Text = " Park "
        Me.MainPark.UseVisualStyleBackColor = True
        '
        'AtTheEndGoPark
        '
        Me.AtTheEndGoPark.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AtTheEndGoPark.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.AtTheEndGoPark.Checked = False
        Me.AtTheEndGoPark.Location = New System.Drawing.Point(8, 251)
        Me.AtTheEndGoPark.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.AtTheEndGoPark.MinimumSize = New System.Drawing.Size(0, 32)
        Me.AtTheEndGoPark.Name = "AtTheEndGoPark"
        Me.AtTheEndGoPark.Size = New System.Drawing.Size(492, 32)
        Me.AtTheEndGoPark.TabIndex = 401
        Me.AtTheEndGoPark.Tag = ""
        Me.AtTheEndGoPark.TextValue = "At The End Go Park"
        '
        'ParkPositionGroup
        '
        Me.ParkPositionGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ParkPositionGroup.Controls.Add(Me.ParkPositionXL)
        Me.ParkPositionGroup.Controls.Add(Me.ParkPositionX)
        Me.ParkPositionGroup.Controls.Add(Me.ParkPositionYL)
        Me.ParkPositionGroup.Controls.Add(Me.ParkPositionY)
        Me.ParkPositionGroup.Controls.Add(Me.ParkPositionZL)
        Me.ParkPositionGroup.Controls.Add(Me.ParkPositionZ)
        Me.ParkPositionGroup.Location = New System.Drawing.Point(8, 299)
        Me.ParkPositionGroup.Margin = New System.Windows.Forms.Padding(8)
        Me.ParkPositionGroup.Name = "ParkPositionGroup"
        Me.ParkPositionGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.ParkPositionGroup.Size = New System.Drawing.Size(492, 151)
        Me.ParkPositionGroup.TabIndex = 402
        Me.ParkPositionGroup.TabStop = False
        Me.ParkPositionGroup.Tag = ""
        Me.ParkPositionGroup.Text = "Park Position(mm)"
        '
        'ParkPositionXL
        '
        Me.ParkPositionXL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ParkPositionXL.AutoSize = True
        Me.ParkPositionXL.Location = New System.Drawing.Point(8, 37)
        Me.ParkPositionXL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.ParkPositionXL.Name = "ParkPositionXL"
        Me.ParkPositionXL.Size = New System.Drawing.Size(23, 23)
        Me.ParkPositionXL.TabIndex = 403
        Me.ParkPositionXL.Tag = "1"
        Me.ParkPositionXL.Text = "X"
        '
        'ParkPositionX
        '
        Me.ParkPositionX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ParkPositionX.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.ParkPositionX.Location = New System.Drawing.Point(372, 34)
        Me.ParkPositionX.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ParkPositionX.MaxLength = 9
        Me.ParkPositionX.Name = "ParkPositionX"
        Me.ParkPositionX.Size = New System.Drawing.Size(112, 31)
        Me.ParkPositionX.TabIndex = 404
        Me.ParkPositionX.Tag = "1"
        '
        'ParkPositionYL
        '
        Me.ParkPositionYL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ParkPositionYL.AutoSize = True
        Me.ParkPositionYL.Location = New System.Drawing.Point(8, 76)
        Me.ParkPositionYL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.ParkPositionYL.Name = "ParkPositionYL"
        Me.ParkPositionYL.Size = New System.Drawing.Size(23, 23)
        Me.ParkPositionYL.TabIndex = 405
        Me.ParkPositionYL.Tag = "2"
        Me.ParkPositionYL.Text = "Y"
        '
        'ParkPositionY
        '
        Me.ParkPositionY.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ParkPositionY.Location = New System.Drawing.Point(372, 73)
        Me.ParkPositionY.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ParkPositionY.MaxLength = 9
        Me.ParkPositionY.Name = "ParkPositionY"
        Me.ParkPositionY.Size = New System.Drawing.Size(112, 31)
        Me.ParkPositionY.TabIndex = 406
        Me.ParkPositionY.Tag = "2"
        '
        'ParkPositionZL
        '
        Me.ParkPositionZL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ParkPositionZL.AutoSize = True
        Me.ParkPositionZL.Location = New System.Drawing.Point(8, 115)
        Me.ParkPositionZL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.ParkPositionZL.Name = "ParkPositionZL"
        Me.ParkPositionZL.Size = New System.Drawing.Size(23, 23)
        Me.ParkPositionZL.TabIndex = 407
        Me.ParkPositionZL.Tag = "3"
        Me.ParkPositionZL.Text = "Z"
        '
        'ParkPositionZ
        '
        Me.ParkPositionZ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ParkPositionZ.Location = New System.Drawing.Point(372, 112)
        Me.ParkPositionZ.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ParkPositionZ.MaxLength = 9
        Me.ParkPositionZ.Name = "ParkPositionZ"
        Me.ParkPositionZ.Size = New System.Drawing.Size(112, 31)
        Me.ParkPositionZ.TabIndex = 408
        Me.ParkPositionZ.Tag = "3"
        '
        'MainReference
        '
        Me.MainReference.Controls.Add(Me.DefaultG5X)
        Me.MainReference.Controls.Add(Me.DefaultG5XL)
        Me.MainReference.Controls.Add(Me.G5XGroup)
        Me.MainReference.Location = New System.Drawing.Point(4, 60)
        Me.MainReference.Name = "MainReference"
        Me.MainReference.Size = New System.Drawing.Size(508, 458)
        Me.MainReference.TabIndex = 7
        Me.MainReference.Text = " G54-59 "
        Me.MainReference.UseVisualStyleBackColor = True
        '
        'DefaultG5X
        '
        Me.DefaultG5X.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DefaultG5X.FormattingEnabled = True
        Me.DefaultG5X.Items.AddRange(New Object() {"G54", "G55", "G56", "G57", "G58", "G59"})
        Me.DefaultG5X.Location = New System.Drawing.Point(388, 104)
        Me.DefaultG5X.Margin = New System.Windows.Forms.Padding(8)
        Me.DefaultG5X.Name = "DefaultG5X"
        Me.DefaultG5X.Size = New System.Drawing.Size(112, 31)
        Me.DefaultG5X.TabIndex = 508
        '
        'DefaultG5XL
        '
        Me.DefaultG5XL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DefaultG5XL.AutoSize = True
        Me.DefaultG5XL.Location = New System.Drawing.Point(8, 107)
        Me.DefaultG5XL.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.DefaultG5XL.Name = "DefaultG5XL"
        Me.DefaultG5XL.Size = New System.Drawing.Size(231, 23)
        Me.DefaultG5XL.TabIndex = 507
        Me.DefaultG5XL.Tag = ""
        Me.DefaultG5XL.Text = "Default Reference"
        '
        'G5XGroup
        '
        Me.G5XGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G5XGroup.Controls.Add(Me.G54B)
        Me.G5XGroup.Controls.Add(Me.G59B)
        Me.G5XGroup.Controls.Add(Me.Label9)
        Me.G5XGroup.Controls.Add(Me.G58B)
        Me.G5XGroup.Controls.Add(Me.G59L)
        Me.G5XGroup.Controls.Add(Me.G58L)
        Me.G5XGroup.Controls.Add(Me.G57B)
        Me.G5XGroup.Controls.Add(Me.G57L)
        Me.G5XGroup.Controls.Add(Me.G56L)
        Me.G5XGroup.Controls.Add(Me.G56B)
        Me.G5XGroup.Controls.Add(Me.G55L)
        Me.G5XGroup.Controls.Add(Me.G54L)
        Me.G5XGroup.Controls.Add(Me.G55B)
        Me.G5XGroup.Controls.Add(Me.G59Z)
        Me.G5XGroup.Controls.Add(Me.G54Z)
        Me.G5XGroup.Controls.Add(Me.G59Y)
        Me.G5XGroup.Controls.Add(Me.G54X)
        Me.G5XGroup.Controls.Add(Me.G59X)
        Me.G5XGroup.Controls.Add(Me.G54Y)
        Me.G5XGroup.Controls.Add(Me.G55Z)
        Me.G5XGroup.Controls.Add(Me.G55X)
        Me.G5XGroup.Controls.Add(Me.G58Y)
        Me.G5XGroup.Controls.Add(Me.G55Y)
        Me.G5XGroup.Controls.Add(Me.G58X)
        Me.G5XGroup.Controls.Add(Me.G56Z)
        Me.G5XGroup.Controls.Add(Me.G58Z)
        Me.G5XGroup.Controls.Add(Me.G56X)
        Me.G5XGroup.Controls.Add(Me.G56Y)
        Me.G5XGroup.Controls.Add(Me.G57Y)
        Me.G5XGroup.Controls.Add(Me.G57Z)
        Me.G5XGroup.Controls.Add(Me.G57X)
        Me.G5XGroup.Location = New System.Drawing.Point(8, 146)
        Me.G5XGroup.Margin = New System.Windows.Forms.Padding(8)
        Me.G5XGroup.Name = "G5XGroup"
        Me.G5XGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.G5XGroup.Size = New System.Drawing.Size(492, 304)
        Me.G5XGroup.TabIndex = 505
        Me.G5XGroup.TabStop = False
        Me.G5XGroup.Tag = ""
        Me.G5XGroup.Text = "References(mm)"
        '
        'G54B
        '
        Me.G54B.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G54B.Font = New System.Drawing.Font("Wingdings 3", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.G54B.Image = CType(resources.GetObject("G54B.Image"), System.Drawing.Image)
        Me.G54B.Location = New System.Drawing.Point(425, 69)
        Me.G54B.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.G54B.Name = "G54B"
        Me.G54B.Size = New System.Drawing.Size(59, 33)
        Me.G54B.TabIndex = 514
        Me.G54B.UseVisualStyleBackColor = True
        '
        'G59B
        '
        Me.G59B.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G59B.Font = New System.Drawing.Font("Wingdings 3", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.G59B.Image = CType(resources.GetObject("G59B.Image"), System.Drawing.Image)
        Me.G59B.Location = New System.Drawing.Point(425, 264)
        Me.G59B.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.G59B.Name = "G59B"
        Me.G59B.Size = New System.Drawing.Size(59, 33)
        Me.G59B.TabIndex = 564
        Me.G59B.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(99, 41)
        Me.Label9.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(270, 23)
        Me.Label9.TabIndex = 506
        Me.Label9.Tag = ""
        Me.Label9.Text = " X        Y        Z"
        '
        'G58B
        '
        Me.G58B.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G58B.Font = New System.Drawing.Font("Wingdings 3", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.G58B.Image = CType(resources.GetObject("G58B.Image"), System.Drawing.Image)
        Me.G58B.Location = New System.Drawing.Point(425, 225)
        Me.G58B.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.G58B.Name = "G58B"
        Me.G58B.Size = New System.Drawing.Size(59, 33)
        Me.G58B.TabIndex = 554
        Me.G58B.UseVisualStyleBackColor = True
        '
        'G59L
        '
        Me.G59L.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.G59L.AutoSize = True
        Me.G59L.Location = New System.Drawing.Point(8, 268)
        Me.G59L.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.G59L.Name = "G59L"
        Me.G59L.Size = New System.Drawing.Size(49, 23)
        Me.G59L.TabIndex = 560
        Me.G59L.Tag = ""
        Me.G59L.Text = "G59"
        '
        'G58L
        '
        Me.G58L.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.G58L.AutoSize = True
        Me.G58L.Location = New System.Drawing.Point(8, 229)
        Me.G58L.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.G58L.Name = "G58L"
        Me.G58L.Size = New System.Drawing.Size(49, 23)
        Me.G58L.TabIndex = 550
        Me.G58L.Tag = ""
        Me.G58L.Text = "G58"
        '
        'G57B
        '
        Me.G57B.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G57B.Font = New System.Drawing.Font("Wingdings 3", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.G57B.Image = CType(resources.GetObject("G57B.Image"), System.Drawing.Image)
        Me.G57B.Location = New System.Drawing.Point(425, 186)
        Me.G57B.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.G57B.Name = "G57B"
        Me.G57B.Size = New System.Drawing.Size(59, 33)
        Me.G57B.TabIndex = 544
        Me.G57B.UseVisualStyleBackColor = True
        '
        'G57L
        '
        Me.G57L.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.G57L.AutoSize = True
        Me.G57L.Location = New System.Drawing.Point(8, 190)
        Me.G57L.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.G57L.Name = "G57L"
        Me.G57L.Size = New System.Drawing.Size(49, 23)
        Me.G57L.TabIndex = 540
        Me.G57L.Tag = ""
        Me.G57L.Text = "G57"
        '
        'G56L
        '
        Me.G56L.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.G56L.AutoSize = True
        Me.G56L.Location = New System.Drawing.Point(8, 151)
        Me.G56L.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.G56L.Name = "G56L"
        Me.G56L.Size = New System.Drawing.Size(49, 23)
        Me.G56L.TabIndex = 530
        Me.G56L.Tag = ""
        Me.G56L.Text = "G56"
        '
        'G56B
        '
        Me.G56B.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G56B.Font = New System.Drawing.Font("Wingdings 3", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.G56B.Image = CType(resources.GetObject("G56B.Image"), System.Drawing.Image)
        Me.G56B.Location = New System.Drawing.Point(425, 147)
        Me.G56B.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.G56B.Name = "G56B"
        Me.G56B.Size = New System.Drawing.Size(59, 33)
        Me.G56B.TabIndex = 534
        Me.G56B.UseVisualStyleBackColor = True
        '
        'G55L
        '
        Me.G55L.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.G55L.AutoSize = True
        Me.G55L.Location = New System.Drawing.Point(8, 112)
        Me.G55L.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.G55L.Name = "G55L"
        Me.G55L.Size = New System.Drawing.Size(49, 23)
        Me.G55L.TabIndex = 520
        Me.G55L.Tag = ""
        Me.G55L.Text = "G55"
        '
        'G54L
        '
        Me.G54L.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.G54L.AutoSize = True
        Me.G54L.Location = New System.Drawing.Point(8, 73)
        Me.G54L.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.G54L.Name = "G54L"
        Me.G54L.Size = New System.Drawing.Size(49, 23)
        Me.G54L.TabIndex = 510
        Me.G54L.Tag = ""
        Me.G54L.Text = "G54"
        '
        'G55B
        '
        Me.G55B.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G55B.Font = New System.Drawing.Font("Wingdings 3", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.G55B.Image = CType(resources.GetObject("G55B.Image"), System.Drawing.Image)
        Me.G55B.Location = New System.Drawing.Point(425, 108)
        Me.G55B.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.G55B.Name = "G55B"
        Me.G55B.Size = New System.Drawing.Size(59, 33)
        Me.G55B.TabIndex = 524
        Me.G55B.UseVisualStyleBackColor = True
        '
        'G59Z
        '
        Me.G59Z.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G59Z.Location = New System.Drawing.Point(305, 265)
        Me.G59Z.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.G59Z.MaxLength = 9
        Me.G59Z.Name = "G59Z"
        Me.G59Z.Size = New System.Drawing.Size(112, 31)
        Me.G59Z.TabIndex = 563
        Me.G59Z.Tag = "3"
        '
        'G54Z
        '
        Me.G54Z.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G54Z.Location = New System.Drawing.Point(305, 70)
        Me.G54Z.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.G54Z.MaxLength = 9
        Me.G54Z.Name = "G54Z"
        Me.G54Z.Size = New System.Drawing.Size(112, 31)
        Me.G54Z.TabIndex = 513
        Me.G54Z.Tag = "3"
        '
        'G59Y
        '
        Me.G59Y.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G59Y.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.G59Y.Location = New System.Drawing.Point(185, 265)
        Me.G59Y.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.G59Y.MaxLength = 9
        Me.G59Y.Name = "G59Y"
        Me.G59Y.Size = New System.Drawing.Size(112, 31)
        Me.G59Y.TabIndex = 562
        Me.G59Y.Tag = "2"
        '
        'G54X
        '
        Me.G54X.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G54X.Location = New System.Drawing.Point(65, 70)
        Me.G54X.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.G54X.MaxLength = 9
        Me.G54X.Name = "G54X"
        Me.G54X.Size = New System.Drawing.Size(112, 31)
        Me.G54X.TabIndex = 511
        Me.G54X.Tag = "1"
        '
        'G59X
        '
        Me.G59X.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G59X.Location = New System.Drawing.Point(65, 265)
        Me.G59X.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.G59X.MaxLength = 9
        Me.G59X.Name = "G59X"
        Me.G59X.Size = New System.Drawing.Size(112, 31)
        Me.G59X.TabIndex = 651
        Me.G59X.Tag = "1"
        '
        'G54Y
        '
        Me.G54Y.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G54Y.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.G54Y.Location = New System.Drawing.Point(185, 70)
        Me.G54Y.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.G54Y.MaxLength = 9
        Me.G54Y.Name = "G54Y"
        Me.G54Y.Size = New System.Drawing.Size(112, 31)
        Me.G54Y.TabIndex = 512
        Me.G54Y.Tag = "2"
        '
        'G55Z
        '
        Me.G55Z.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G55Z.Location = New System.Drawing.Point(305, 109)
        Me.G55Z.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.G55Z.MaxLength = 9
        Me.G55Z.Name = "G55Z"
        Me.G55Z.Size = New System.Drawing.Size(112, 31)
        Me.G55Z.TabIndex = 523
        Me.G55Z.Tag = "3"
        '
        'G55X
        '
        Me.G55X.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G55X.Location = New System.Drawing.Point(65, 109)
        Me.G55X.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.G55X.MaxLength = 9
        Me.G55X.Name = "G55X"
        Me.G55X.Size = New System.Drawing.Size(112, 31)
        Me.G55X.TabIndex = 521
        Me.G55X.Tag = "1"
        '
        'G58Y
        '
        Me.G58Y.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G58Y.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.G58Y.Location = New System.Drawing.Point(185, 226)
        Me.G58Y.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.G58Y.MaxLength = 9
        Me.G58Y.Name = "G58Y"
        Me.G58Y.Size = New System.Drawing.Size(112, 31)
        Me.G58Y.TabIndex = 552
        Me.G58Y.Tag = "2"
        '
        'G55Y
        '
        Me.G55Y.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G55Y.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.G55Y.Location = New System.Drawing.Point(185, 109)
        Me.G55Y.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.G55Y.MaxLength = 9
        Me.G55Y.Name = "G55Y"
        Me.G55Y.Size = New System.Drawing.Size(112, 31)
        Me.G55Y.TabIndex = 522
        Me.G55Y.Tag = "2"
        '
        'G58X
        '
        Me.G58X.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G58X.Location = New System.Drawing.Point(65, 226)
        Me.G58X.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.G58X.MaxLength = 9
        Me.G58X.Name = "G58X"
        Me.G58X.Size = New System.Drawing.Size(112, 31)
        Me.G58X.TabIndex = 551
        Me.G58X.Tag = "1"
        '
        'G56Z
        '
        Me.G56Z.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G56Z.Location = New System.Drawing.Point(305, 148)
        Me.G56Z.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.G56Z.MaxLength = 9
        Me.G56Z.Name = "G56Z"
        Me.G56Z.Size = New System.Drawing.Size(112, 31)
        Me.G56Z.TabIndex = 533
        Me.G56Z.Tag = "3"
        '
        'G58Z
        '
        Me.G58Z.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G58Z.Location = New System.Drawing.Point(305, 226)
        Me.G58Z.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.G58Z.MaxLength = 9
        Me.G58Z.Name = "G58Z"
        Me.G58Z.Size = New System.Drawing.Size(112, 31)
        Me.G58Z.TabIndex = 553
        Me.G58Z.Tag = "3"
        '
        'G56X
        '
        Me.G56X.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G56X.Location = New System.Drawing.Point(65, 148)
        Me.G56X.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.G56X.MaxLength = 9
        Me.G56X.Name = "G56X"
        Me.G56X.Size = New System.Drawing.Size(112, 31)
        Me.G56X.TabIndex = 531
        Me.G56X.Tag = "1"
        '
        'G56Y
        '
        Me.G56Y.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G56Y.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.G56Y.Location = New System.Drawing.Point(185, 148)
        Me.G56Y.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.G56Y.MaxLength = 9
        Me.G56Y.Name = "G56Y"
        Me.G56Y.Size = New System.Drawing.Size(112, 31)
        Me.G56Y.TabIndex = 532
        Me.G56Y.Tag = "2"
        '
        'G57Y
        '
        Me.G57Y.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G57Y.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.G57Y.Location = New System.Drawing.Point(185, 187)
        Me.G57Y.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.G57Y.MaxLength = 9
        Me.G57Y.Name = "G57Y"
        Me.G57Y.Size = New System.Drawing.Size(112, 31)
        Me.G57Y.TabIndex = 542
        Me.G57Y.Tag = "2"
        '
        'G57Z
        '
        Me.G57Z.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G57Z.Location = New System.Drawing.Point(305, 187)
        Me.G57Z.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.G57Z.MaxLength = 9
        Me.G57Z.Name = "G57Z"
        Me.G57Z.Size = New System.Drawing.Size(112, 31)
        Me.G57Z.TabIndex = 543
        Me.G57Z.Tag = "3"
        '
        'G57X
        '
        Me.G57X.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.G57X.Location = New System.Drawing.Point(65, 187)
        Me.G57X.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.G57X.MaxLength = 9
        Me.G57X.Name = "G57X"
        Me.G57X.Size = New System.Drawing.Size(112, 31)
        Me.G57X.TabIndex = 541
        Me.G57X.Tag = "1"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 37)
        Me.Label6.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(14, 13)
        Me.Label6.TabIndex = 403
        Me.Label6.Tag = "1"
        Me.Label6.Text = "X"
        '
        'TextBox16
        '
        Me.TextBox16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox16.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBox16.Location = New System.Drawing.Point(372, 34)
        Me.TextBox16.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.TextBox16.MaxLength = 9
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(112, 20)
        Me.TextBox16.TabIndex = 404
        Me.TextBox16.Tag = "1"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 76)
        Me.Label7.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(14, 13)
        Me.Label7.TabIndex = 405
        Me.Label7.Tag = "2"
        Me.Label7.Text = "Y"
        '
        'TextBox17
        '
        Me.TextBox17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox17.Location = New System.Drawing.Point(372, 73)
        Me.TextBox17.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.TextBox17.MaxLength = 9
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(112, 20)
        Me.TextBox17.TabIndex = 406
        Me.TextBox17.Tag = "2"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 115)
        Me.Label8.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 13)
        Me.Label8.TabIndex = 407
        Me.Label8.Tag = "3"
        Me.Label8.Text = "Z"
        '
        'TextBox18
        '
        Me.TextBox18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox18.Location = New System.Drawing.Point(372, 112)
        Me.TextBox18.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.TextBox18.MaxLength = 9
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(112, 20)
        Me.TextBox18.TabIndex = 408
        Me.TextBox18.Tag = "3"
        '
        'GeneralSettingForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(654, 540)
        Me.Controls.Add(Me.BOK)
        Me.Controls.Add(Me.BApply)
        Me.Controls.Add(Me.BCancel)
        Me.Controls.Add(Me.MainTab)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GeneralSettingForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "General Setting"
        Me.TopMost = True
        Me.MainTabJog.ResumeLayout(False)
        Me.MainTabJogContinuousGroup.ResumeLayout(False)
        Me.MainTabJogContinuousGroup.PerformLayout()
        Me.MainTabJogIncrementalGroup.ResumeLayout(False)
        Me.MainTabJogIncrementalGroup.PerformLayout()
        Me.MainTabGeneral.ResumeLayout(False)
        Me.MainTabGeneral.PerformLayout()
        Me.DefaultVelocityGroup.ResumeLayout(False)
        Me.DefaultVelocityGroup.PerformLayout()
        Me.MainTab.ResumeLayout(False)
        Me.MainTabMisc.ResumeLayout(False)
        Me.MainTabMisc.PerformLayout()
        Me.MainPark.ResumeLayout(False)
        Me.ParkPositionGroup.ResumeLayout(False)
        Me.ParkPositionGroup.PerformLayout()
        Me.MainReference.ResumeLayout(False)
        Me.MainReference.PerformLayout()
        Me.G5XGroup.ResumeLayout(False)
        Me.G5XGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BCancel As System.Windows.Forms.Button
    Friend WithEvents BApply As System.Windows.Forms.Button
    Friend WithEvents BOK As System.Windows.Forms.Button
    Friend WithEvents ExportSetting As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ImportSetting As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MainTabJog As System.Windows.Forms.TabPage
    Friend WithEvents MainTabJogContinuousGroup As System.Windows.Forms.GroupBox
    Friend WithEvents JogXVelocityL As System.Windows.Forms.Label
    Friend WithEvents XJogVelocityT As System.Windows.Forms.TextBox
    Friend WithEvents JogYVelocityL As System.Windows.Forms.Label
    Friend WithEvents YJogVelocityT As System.Windows.Forms.TextBox
    Friend WithEvents JogZVelocityL As System.Windows.Forms.Label
    Friend WithEvents ZJogVelocityT As System.Windows.Forms.TextBox
    Friend WithEvents MainTabJogIncrementalGroup As System.Windows.Forms.GroupBox
    Friend WithEvents JogVelocityL As System.Windows.Forms.Label
    Friend WithEvents JogVelocityT As System.Windows.Forms.TextBox
    Friend WithEvents JogXStepL As System.Windows.Forms.Label
    Friend WithEvents XJogStepT As System.Windows.Forms.TextBox
    Friend WithEvents JogYStepL As System.Windows.Forms.Label
    Friend WithEvents YJogStepT As System.Windows.Forms.TextBox
    Friend WithEvents JogZStepL As System.Windows.Forms.Label
    Friend WithEvents ZJogStepT As System.Windows.Forms.TextBox
    Friend WithEvents MainTabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents ResetPosition As RadControls.BigCheckBox
    Friend WithEvents SplashTimeOutL As System.Windows.Forms.Label
    Friend WithEvents SplashTimeOut As System.Windows.Forms.TextBox
    Friend WithEvents IncrementalIJK As RadControls.BigCheckBox
    Friend WithEvents PauseGoUpL As System.Windows.Forms.Label
    Friend WithEvents PauseGoUp As System.Windows.Forms.TextBox
    Friend WithEvents ShowBlockNumber As RadControls.BigCheckBox
    Friend WithEvents M01Enabled As RadControls.BigCheckBox
    Friend WithEvents GridLineL As System.Windows.Forms.Label
    Friend WithEvents GridLine As System.Windows.Forms.TextBox
    Friend WithEvents DefaultVelocityGroup As System.Windows.Forms.GroupBox
    Friend WithEvents WorkVelocityL As System.Windows.Forms.Label
    Friend WithEvents TraverseVelocity As System.Windows.Forms.TextBox
    Friend WithEvents WorkVelocity As System.Windows.Forms.TextBox
    Friend WithEvents TraverseVelocityL As System.Windows.Forms.Label
    Friend WithEvents MainTab As System.Windows.Forms.TabControl
    Friend WithEvents MainTabMisc As System.Windows.Forms.TabPage
    Friend WithEvents MainPark As System.Windows.Forms.TabPage
    Friend WithEvents AtTheEndGoPark As RadControls.BigCheckBox
    Friend WithEvents ParkPositionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ParkPositionXL As System.Windows.Forms.Label
    Friend WithEvents ParkPositionX As System.Windows.Forms.TextBox
    Friend WithEvents ParkPositionYL As System.Windows.Forms.Label
    Friend WithEvents ParkPositionY As System.Windows.Forms.TextBox
    Friend WithEvents ParkPositionZL As System.Windows.Forms.Label
    Friend WithEvents ParkPositionZ As System.Windows.Forms.TextBox
    Friend WithEvents FeedStepL As System.Windows.Forms.Label
    Friend WithEvents JogStepL As System.Windows.Forms.Label
    Friend WithEvents FeedStep As System.Windows.Forms.TextBox
    Friend WithEvents JogStep As System.Windows.Forms.TextBox
    Friend WithEvents MainReference As System.Windows.Forms.TabPage
    Friend WithEvents G54Y As System.Windows.Forms.TextBox
    Friend WithEvents G54X As System.Windows.Forms.TextBox
    Friend WithEvents G54Z As System.Windows.Forms.TextBox
    Friend WithEvents G59Y As System.Windows.Forms.TextBox
    Friend WithEvents G59X As System.Windows.Forms.TextBox
    Friend WithEvents G59Z As System.Windows.Forms.TextBox
    Friend WithEvents G58Y As System.Windows.Forms.TextBox
    Friend WithEvents G58X As System.Windows.Forms.TextBox
    Friend WithEvents G58Z As System.Windows.Forms.TextBox
    Friend WithEvents G57Y As System.Windows.Forms.TextBox
    Friend WithEvents G57X As System.Windows.Forms.TextBox
    Friend WithEvents G57Z As System.Windows.Forms.TextBox
    Friend WithEvents G56Y As System.Windows.Forms.TextBox
    Friend WithEvents G56X As System.Windows.Forms.TextBox
    Friend WithEvents G56Z As System.Windows.Forms.TextBox
    Friend WithEvents G55Y As System.Windows.Forms.TextBox
    Friend WithEvents G55X As System.Windows.Forms.TextBox
    Friend WithEvents G55Z As System.Windows.Forms.TextBox
    Friend WithEvents G5XGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents G59L As System.Windows.Forms.Label
    Friend WithEvents G58L As System.Windows.Forms.Label
    Friend WithEvents G57L As System.Windows.Forms.Label
    Friend WithEvents G56L As System.Windows.Forms.Label
    Friend WithEvents G55L As System.Windows.Forms.Label
    Friend WithEvents G54L As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents G55B As System.Windows.Forms.Button
    Friend WithEvents G59B As System.Windows.Forms.Button
    Friend WithEvents G58B As System.Windows.Forms.Button
    Friend WithEvents G57B As System.Windows.Forms.Button
    Friend WithEvents G56B As System.Windows.Forms.Button
    Friend WithEvents G54B As System.Windows.Forms.Button
    Friend WithEvents DefaultG5X As System.Windows.Forms.ComboBox
    Friend WithEvents DefaultG5XL As System.Windows.Forms.Label
    Friend WithEvents JogRR As RadControls.BigCheckBox
    Friend WithEvents ReadReverse As RadControls.BigCheckBox
    Friend WithEvents TransformInCenter As RadControls.BigCheckBox
    Friend WithEvents FirstWorkPosition As RadControls.BigCheckBox
    Friend WithEvents KeepZUp As RadControls.BigCheckBox
    Friend WithEvents ShutDown As RadControls.BigCheckBox
    Friend WithEvents MinimizeDisabled As RadControls.BigCheckBox
End Class
