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
        Me.ExitButton = New System.Windows.Forms.Button
        Me.SaveFileButton = New System.Windows.Forms.Button
        Me.ApplyButton = New System.Windows.Forms.Button
        Me.Preview = New System.Windows.Forms.Button
        Me.LoadButton = New System.Windows.Forms.Button
        Me.ColorDialog = New System.Windows.Forms.ColorDialog
        Me.SaveFile = New System.Windows.Forms.SaveFileDialog
        Me.OpenFile = New System.Windows.Forms.OpenFileDialog
        Me.LeftPanel = New System.Windows.Forms.TableLayoutPanel
        Me.TopPanel = New System.Windows.Forms.Panel
        Me.BottomPanel = New System.Windows.Forms.Panel
        Me.ZoomFactor = New System.Windows.Forms.NumericUpDown
        Me.ZoomLabel = New System.Windows.Forms.Label
        Me.MainLeftPanel = New System.Windows.Forms.Panel
        Me.ButtomPanel = New System.Windows.Forms.Panel
        Me.ToolBarProgress = New System.Windows.Forms.ProgressBar
        Me.AboutButton = New System.Windows.Forms.Button
        Me.ToolBarDensity = New System.Windows.Forms.Label
        Me.ImageBox = New System.Windows.Forms.PictureBox
        Me.SizeDrop = New LorviNor.Drop
        Me.YLength = New System.Windows.Forms.TextBox
        Me.XLength = New System.Windows.Forms.TextBox
        Me.YLengthL = New System.Windows.Forms.Label
        Me.KeepScale = New System.Windows.Forms.CheckBox
        Me.XLengthL = New System.Windows.Forms.Label
        Me.EffectDrop = New LorviNor.Drop
        Me.XYAxesNLine = New System.Windows.Forms.RadioButton
        Me.XYAxesNLineI = New System.Windows.Forms.Label
        Me.XYAxesPLine = New System.Windows.Forms.RadioButton
        Me.XAxisLine = New System.Windows.Forms.RadioButton
        Me.XYAxesPLineI = New System.Windows.Forms.Label
        Me.YAxisLine = New System.Windows.Forms.RadioButton
        Me.YAxisDotI = New System.Windows.Forms.Label
        Me.XAxisDot = New System.Windows.Forms.RadioButton
        Me.XAxisDotI = New System.Windows.Forms.Label
        Me.YAxisDot = New System.Windows.Forms.RadioButton
        Me.XAxisLineI = New System.Windows.Forms.Label
        Me.YAxisLineI = New System.Windows.Forms.Label
        Me.StartCornerDrop = New LorviNor.Drop
        Me.RightTop = New System.Windows.Forms.RadioButton
        Me.LeftTop = New System.Windows.Forms.RadioButton
        Me.LeftBottom = New System.Windows.Forms.RadioButton
        Me.RightBottom = New System.Windows.Forms.RadioButton
        Me.ConditionDrop = New LorviNor.Drop
        Me.UpTrancate = New System.Windows.Forms.TrackBar
        Me.DownTrancate = New System.Windows.Forms.TrackBar
        Me.UpTrancateL = New System.Windows.Forms.Label
        Me.TrackWidthL = New System.Windows.Forms.Label
        Me.DownTrancateL = New System.Windows.Forms.Label
        Me.TrackWidth = New System.Windows.Forms.TrackBar
        Me.FreeSpace = New System.Windows.Forms.TrackBar
        Me.FreeSpaceL = New System.Windows.Forms.Label
        Me.ColorDrop = New LorviNor.Drop
        Me.ForecolorButton = New System.Windows.Forms.Button
        Me.BackcolorButton = New System.Windows.Forms.Button
        Me.ForecolorButtonL = New System.Windows.Forms.Label
        Me.Negative = New System.Windows.Forms.CheckBox
        Me.BackcolorButtonL = New System.Windows.Forms.Label
        Me.ToolDrop = New LorviNor.Drop
        Me.ToolAngle = New System.Windows.Forms.TextBox
        Me.ToolAngleL = New System.Windows.Forms.Label
        Me.MotionDrop = New LorviNor.Drop
        Me.UseArc = New System.Windows.Forms.CheckBox
        Me.ZUp = New System.Windows.Forms.TextBox
        Me.Feed = New System.Windows.Forms.TextBox
        Me.ZUpL = New System.Windows.Forms.Label
        Me.FeedL = New System.Windows.Forms.Label
        Me.LeftPanel.SuspendLayout()
        Me.TopPanel.SuspendLayout()
        Me.BottomPanel.SuspendLayout()
        CType(Me.ZoomFactor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainLeftPanel.SuspendLayout()
        Me.ButtomPanel.SuspendLayout()
        CType(Me.ImageBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SizeDrop.SuspendLayout()
        Me.EffectDrop.SuspendLayout()
        Me.StartCornerDrop.SuspendLayout()
        Me.ConditionDrop.SuspendLayout()
        CType(Me.UpTrancate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DownTrancate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FreeSpace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ColorDrop.SuspendLayout()
        Me.ToolDrop.SuspendLayout()
        Me.MotionDrop.SuspendLayout()
        Me.SuspendLayout()
        '
        'ExitButton
        '
        Me.ExitButton.Location = New System.Drawing.Point(114, 35)
        Me.ExitButton.Margin = New System.Windows.Forms.Padding(8, 8, 8, 0)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(96, 24)
        Me.ExitButton.TabIndex = 104
        Me.ExitButton.Text = "Exit"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'SaveFileButton
        '
        Me.SaveFileButton.Enabled = False
        Me.SaveFileButton.Location = New System.Drawing.Point(8, 34)
        Me.SaveFileButton.Margin = New System.Windows.Forms.Padding(8, 8, 8, 0)
        Me.SaveFileButton.Name = "SaveFileButton"
        Me.SaveFileButton.Size = New System.Drawing.Size(96, 24)
        Me.SaveFileButton.TabIndex = 103
        Me.SaveFileButton.Text = "Save File"
        Me.SaveFileButton.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.Enabled = False
        Me.ApplyButton.Location = New System.Drawing.Point(8, 2)
        Me.ApplyButton.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(96, 24)
        Me.ApplyButton.TabIndex = 100
        Me.ApplyButton.Text = "Apply"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'Preview
        '
        Me.Preview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Preview.Enabled = False
        Me.Preview.Location = New System.Drawing.Point(116, 9)
        Me.Preview.Margin = New System.Windows.Forms.Padding(8)
        Me.Preview.Name = "Preview"
        Me.Preview.Size = New System.Drawing.Size(96, 24)
        Me.Preview.TabIndex = 1
        Me.Preview.Text = "Original Image"
        Me.Preview.UseVisualStyleBackColor = True
        '
        'LoadButton
        '
        Me.LoadButton.Location = New System.Drawing.Point(8, 9)
        Me.LoadButton.Margin = New System.Windows.Forms.Padding(8, 8, 8, 0)
        Me.LoadButton.Name = "LoadButton"
        Me.LoadButton.Size = New System.Drawing.Size(96, 24)
        Me.LoadButton.TabIndex = 0
        Me.LoadButton.Text = "Load File"
        Me.LoadButton.UseVisualStyleBackColor = True
        '
        'SaveFile
        '
        Me.SaveFile.Filter = "CNC File|*.cnc"
        Me.SaveFile.RestoreDirectory = True
        Me.SaveFile.SupportMultiDottedExtensions = True
        '
        'OpenFile
        '
        Me.OpenFile.Filter = "Image File|*.bmp;*.jpg;*.gif;*.tif;*.tiff;*.png"
        Me.OpenFile.RestoreDirectory = True
        Me.OpenFile.SupportMultiDottedExtensions = True
        '
        'LeftPanel
        '
        Me.LeftPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LeftPanel.AutoScrollMargin = New System.Drawing.Size(8, 8)
        Me.LeftPanel.AutoSize = True
        Me.LeftPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LeftPanel.ColumnCount = 1
        Me.LeftPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.LeftPanel.Controls.Add(Me.TopPanel, 0, 0)
        Me.LeftPanel.Controls.Add(Me.SizeDrop, 0, 1)
        Me.LeftPanel.Controls.Add(Me.EffectDrop, 0, 2)
        Me.LeftPanel.Controls.Add(Me.StartCornerDrop, 0, 3)
        Me.LeftPanel.Controls.Add(Me.ConditionDrop, 0, 4)
        Me.LeftPanel.Controls.Add(Me.ColorDrop, 0, 5)
        Me.LeftPanel.Controls.Add(Me.ToolDrop, 0, 6)
        Me.LeftPanel.Controls.Add(Me.BottomPanel, 0, 8)
        Me.LeftPanel.Controls.Add(Me.MotionDrop, 0, 7)
        Me.LeftPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.LeftPanel.Name = "LeftPanel"
        Me.LeftPanel.RowCount = 9
        Me.LeftPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LeftPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LeftPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LeftPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LeftPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LeftPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LeftPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LeftPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LeftPanel.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LeftPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LeftPanel.Size = New System.Drawing.Size(220, 1152)
        Me.LeftPanel.TabIndex = 19
        '
        'TopPanel
        '
        Me.TopPanel.Controls.Add(Me.Preview)
        Me.TopPanel.Controls.Add(Me.LoadButton)
        Me.TopPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Size = New System.Drawing.Size(220, 41)
        Me.TopPanel.TabIndex = 0
        '
        'BottomPanel
        '
        Me.BottomPanel.Controls.Add(Me.ZoomFactor)
        Me.BottomPanel.Controls.Add(Me.ZoomLabel)
        Me.BottomPanel.Controls.Add(Me.ApplyButton)
        Me.BottomPanel.Controls.Add(Me.SaveFileButton)
        Me.BottomPanel.Controls.Add(Me.ExitButton)
        Me.BottomPanel.Location = New System.Drawing.Point(0, 1093)
        Me.BottomPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Size = New System.Drawing.Size(220, 59)
        Me.BottomPanel.TabIndex = 9
        '
        'ZoomFactor
        '
        Me.ZoomFactor.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.ZoomFactor.Location = New System.Drawing.Point(164, 6)
        Me.ZoomFactor.Margin = New System.Windows.Forms.Padding(8)
        Me.ZoomFactor.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.ZoomFactor.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.ZoomFactor.Name = "ZoomFactor"
        Me.ZoomFactor.Size = New System.Drawing.Size(46, 20)
        Me.ZoomFactor.TabIndex = 102
        Me.ZoomFactor.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'ZoomLabel
        '
        Me.ZoomLabel.AutoSize = True
        Me.ZoomLabel.Location = New System.Drawing.Point(113, 8)
        Me.ZoomLabel.Margin = New System.Windows.Forms.Padding(8)
        Me.ZoomLabel.Name = "ZoomLabel"
        Me.ZoomLabel.Size = New System.Drawing.Size(51, 13)
        Me.ZoomLabel.TabIndex = 101
        Me.ZoomLabel.Text = "Zoom (%)"
        '
        'MainLeftPanel
        '
        Me.MainLeftPanel.AutoScroll = True
        Me.MainLeftPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.MainLeftPanel.Controls.Add(Me.LeftPanel)
        Me.MainLeftPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.MainLeftPanel.Location = New System.Drawing.Point(8, 8)
        Me.MainLeftPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.MainLeftPanel.Name = "MainLeftPanel"
        Me.MainLeftPanel.Size = New System.Drawing.Size(242, 450)
        Me.MainLeftPanel.TabIndex = 0
        '
        'ButtomPanel
        '
        Me.ButtomPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtomPanel.Controls.Add(Me.ToolBarProgress)
        Me.ButtomPanel.Controls.Add(Me.AboutButton)
        Me.ButtomPanel.Controls.Add(Me.ToolBarDensity)
        Me.ButtomPanel.Location = New System.Drawing.Point(258, 434)
        Me.ButtomPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtomPanel.Name = "ButtomPanel"
        Me.ButtomPanel.Size = New System.Drawing.Size(426, 25)
        Me.ButtomPanel.TabIndex = 19
        '
        'ToolBarProgress
        '
        Me.ToolBarProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolBarProgress.Location = New System.Drawing.Point(220, 8)
        Me.ToolBarProgress.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolBarProgress.Name = "ToolBarProgress"
        Me.ToolBarProgress.Size = New System.Drawing.Size(150, 17)
        Me.ToolBarProgress.TabIndex = 1
        '
        'AboutButton
        '
        Me.AboutButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AboutButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.AboutButton.Location = New System.Drawing.Point(376, 7)
        Me.AboutButton.Margin = New System.Windows.Forms.Padding(0)
        Me.AboutButton.Name = "AboutButton"
        Me.AboutButton.Size = New System.Drawing.Size(48, 19)
        Me.AboutButton.TabIndex = 500
        Me.AboutButton.Text = "About .."
        Me.AboutButton.UseVisualStyleBackColor = True
        '
        'ToolBarDensity
        '
        Me.ToolBarDensity.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ToolBarDensity.Location = New System.Drawing.Point(0, 5)
        Me.ToolBarDensity.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolBarDensity.Name = "ToolBarDensity"
        Me.ToolBarDensity.Size = New System.Drawing.Size(220, 20)
        Me.ToolBarDensity.TabIndex = 0
        Me.ToolBarDensity.Text = "Total Object : 0        Density : 0"
        Me.ToolBarDensity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ImageBox
        '
        Me.ImageBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImageBox.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ImageBox.Location = New System.Drawing.Point(258, 8)
        Me.ImageBox.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.ImageBox.Name = "ImageBox"
        Me.ImageBox.Size = New System.Drawing.Size(426, 426)
        Me.ImageBox.TabIndex = 18
        Me.ImageBox.TabStop = False
        '
        'SizeDrop
        '
        Me.SizeDrop.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SizeDrop.Controls.Add(Me.YLength)
        Me.SizeDrop.Controls.Add(Me.XLength)
        Me.SizeDrop.Controls.Add(Me.YLengthL)
        Me.SizeDrop.Controls.Add(Me.KeepScale)
        Me.SizeDrop.Controls.Add(Me.XLengthL)
        Me.SizeDrop.Droped = True
        Me.SizeDrop.Location = New System.Drawing.Point(0, 41)
        Me.SizeDrop.Margin = New System.Windows.Forms.Padding(0)
        Me.SizeDrop.MinimumSize = New System.Drawing.Size(64, 29)
        Me.SizeDrop.Name = "SizeDrop"
        Me.SizeDrop.Size = New System.Drawing.Size(220, 120)
        Me.SizeDrop.TabIndex = 1
        Me.SizeDrop.Text = "Size"
        '
        'YLength
        '
        Me.YLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.YLength.Location = New System.Drawing.Point(146, 82)
        Me.YLength.Margin = New System.Windows.Forms.Padding(8, 0, 10, 18)
        Me.YLength.Name = "YLength"
        Me.YLength.Size = New System.Drawing.Size(64, 20)
        Me.YLength.TabIndex = 13
        '
        'XLength
        '
        Me.XLength.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XLength.Location = New System.Drawing.Point(146, 55)
        Me.XLength.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.XLength.Name = "XLength"
        Me.XLength.Size = New System.Drawing.Size(64, 20)
        Me.XLength.TabIndex = 12
        '
        'YLengthL
        '
        Me.YLengthL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.YLengthL.AutoSize = True
        Me.YLengthL.Location = New System.Drawing.Point(10, 85)
        Me.YLengthL.Margin = New System.Windows.Forms.Padding(10, 0, 8, 8)
        Me.YLengthL.Name = "YLengthL"
        Me.YLengthL.Size = New System.Drawing.Size(81, 13)
        Me.YLengthL.TabIndex = 13
        Me.YLengthL.Text = "Y Length ( mm )"
        '
        'KeepScale
        '
        Me.KeepScale.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.KeepScale.AutoSize = True
        Me.KeepScale.Location = New System.Drawing.Point(13, 33)
        Me.KeepScale.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.KeepScale.Name = "KeepScale"
        Me.KeepScale.Size = New System.Drawing.Size(81, 17)
        Me.KeepScale.TabIndex = 11
        Me.KeepScale.Text = "Keep Scale"
        Me.KeepScale.UseVisualStyleBackColor = True
        '
        'XLengthL
        '
        Me.XLengthL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.XLengthL.AutoSize = True
        Me.XLengthL.Location = New System.Drawing.Point(10, 58)
        Me.XLengthL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.XLengthL.Name = "XLengthL"
        Me.XLengthL.Size = New System.Drawing.Size(81, 13)
        Me.XLengthL.TabIndex = 12
        Me.XLengthL.Text = "X Length ( mm )"
        '
        'EffectDrop
        '
        Me.EffectDrop.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EffectDrop.Controls.Add(Me.XYAxesNLine)
        Me.EffectDrop.Controls.Add(Me.XYAxesNLineI)
        Me.EffectDrop.Controls.Add(Me.XYAxesPLine)
        Me.EffectDrop.Controls.Add(Me.XAxisLine)
        Me.EffectDrop.Controls.Add(Me.XYAxesPLineI)
        Me.EffectDrop.Controls.Add(Me.YAxisLine)
        Me.EffectDrop.Controls.Add(Me.YAxisDotI)
        Me.EffectDrop.Controls.Add(Me.XAxisDot)
        Me.EffectDrop.Controls.Add(Me.XAxisDotI)
        Me.EffectDrop.Controls.Add(Me.YAxisDot)
        Me.EffectDrop.Controls.Add(Me.XAxisLineI)
        Me.EffectDrop.Controls.Add(Me.YAxisLineI)
        Me.EffectDrop.Droped = True
        Me.EffectDrop.Location = New System.Drawing.Point(0, 161)
        Me.EffectDrop.Margin = New System.Windows.Forms.Padding(0)
        Me.EffectDrop.MinimumSize = New System.Drawing.Size(64, 29)
        Me.EffectDrop.Name = "EffectDrop"
        Me.EffectDrop.Size = New System.Drawing.Size(220, 210)
        Me.EffectDrop.TabIndex = 2
        Me.EffectDrop.Text = "Effect"
        '
        'XYAxesNLine
        '
        Me.XYAxesNLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.XYAxesNLine.AutoSize = True
        Me.XYAxesNLine.Location = New System.Drawing.Point(10, 173)
        Me.XYAxesNLine.Margin = New System.Windows.Forms.Padding(10, 0, 8, 8)
        Me.XYAxesNLine.Name = "XYAxesNLine"
        Me.XYAxesNLine.Size = New System.Drawing.Size(99, 17)
        Me.XYAxesNLine.TabIndex = 26
        Me.XYAxesNLine.TabStop = True
        Me.XYAxesNLine.Text = "XY Axes N-Line"
        Me.XYAxesNLine.UseVisualStyleBackColor = True
        '
        'XYAxesNLineI
        '
        Me.XYAxesNLineI.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XYAxesNLineI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.XYAxesNLineI.Cursor = System.Windows.Forms.Cursors.Hand
        Me.XYAxesNLineI.Image = My.Resources.Resources.BackSlash
        Me.XYAxesNLineI.Location = New System.Drawing.Point(170, 172)
        Me.XYAxesNLineI.Margin = New System.Windows.Forms.Padding(8, 0, 10, 18)
        Me.XYAxesNLineI.Name = "XYAxesNLineI"
        Me.XYAxesNLineI.Size = New System.Drawing.Size(40, 20)
        Me.XYAxesNLineI.TabIndex = 26
        '
        'XYAxesPLine
        '
        Me.XYAxesPLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.XYAxesPLine.AutoSize = True
        Me.XYAxesPLine.Location = New System.Drawing.Point(10, 145)
        Me.XYAxesPLine.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.XYAxesPLine.Name = "XYAxesPLine"
        Me.XYAxesPLine.Size = New System.Drawing.Size(98, 17)
        Me.XYAxesPLine.TabIndex = 25
        Me.XYAxesPLine.TabStop = True
        Me.XYAxesPLine.Text = "XY Axes P-Line"
        Me.XYAxesPLine.UseVisualStyleBackColor = True
        '
        'XAxisLine
        '
        Me.XAxisLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.XAxisLine.AutoSize = True
        Me.XAxisLine.Location = New System.Drawing.Point(10, 117)
        Me.XAxisLine.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.XAxisLine.Name = "XAxisLine"
        Me.XAxisLine.Size = New System.Drawing.Size(77, 17)
        Me.XAxisLine.TabIndex = 24
        Me.XAxisLine.TabStop = True
        Me.XAxisLine.Text = "X Axis Line"
        Me.XAxisLine.UseVisualStyleBackColor = True
        '
        'XYAxesPLineI
        '
        Me.XYAxesPLineI.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XYAxesPLineI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.XYAxesPLineI.Cursor = System.Windows.Forms.Cursors.Hand
        Me.XYAxesPLineI.Image = My.Resources.Resources.Slash
        Me.XYAxesPLineI.Location = New System.Drawing.Point(170, 144)
        Me.XYAxesPLineI.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.XYAxesPLineI.Name = "XYAxesPLineI"
        Me.XYAxesPLineI.Size = New System.Drawing.Size(40, 20)
        Me.XYAxesPLineI.TabIndex = 25
        '
        'YAxisLine
        '
        Me.YAxisLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.YAxisLine.AutoSize = True
        Me.YAxisLine.Location = New System.Drawing.Point(10, 89)
        Me.YAxisLine.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.YAxisLine.Name = "YAxisLine"
        Me.YAxisLine.Size = New System.Drawing.Size(77, 17)
        Me.YAxisLine.TabIndex = 23
        Me.YAxisLine.TabStop = True
        Me.YAxisLine.Text = "Y Axis Line"
        Me.YAxisLine.UseVisualStyleBackColor = True
        '
        'YAxisDotI
        '
        Me.YAxisDotI.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.YAxisDotI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.YAxisDotI.Cursor = System.Windows.Forms.Cursors.Hand
        Me.YAxisDotI.Image = My.Resources.Resources.VerticalDot
        Me.YAxisDotI.Location = New System.Drawing.Point(170, 32)
        Me.YAxisDotI.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.YAxisDotI.Name = "YAxisDotI"
        Me.YAxisDotI.Size = New System.Drawing.Size(40, 20)
        Me.YAxisDotI.TabIndex = 21
        '
        'XAxisDot
        '
        Me.XAxisDot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.XAxisDot.AutoSize = True
        Me.XAxisDot.Location = New System.Drawing.Point(10, 61)
        Me.XAxisDot.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.XAxisDot.Name = "XAxisDot"
        Me.XAxisDot.Size = New System.Drawing.Size(74, 17)
        Me.XAxisDot.TabIndex = 22
        Me.XAxisDot.TabStop = True
        Me.XAxisDot.Text = "X Axis Dot"
        Me.XAxisDot.UseVisualStyleBackColor = True
        '
        'XAxisDotI
        '
        Me.XAxisDotI.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XAxisDotI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.XAxisDotI.Cursor = System.Windows.Forms.Cursors.Hand
        Me.XAxisDotI.Image = My.Resources.Resources.HorizontalDot
        Me.XAxisDotI.Location = New System.Drawing.Point(170, 60)
        Me.XAxisDotI.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.XAxisDotI.Name = "XAxisDotI"
        Me.XAxisDotI.Size = New System.Drawing.Size(40, 20)
        Me.XAxisDotI.TabIndex = 22
        '
        'YAxisDot
        '
        Me.YAxisDot.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.YAxisDot.AutoSize = True
        Me.YAxisDot.Location = New System.Drawing.Point(10, 33)
        Me.YAxisDot.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.YAxisDot.Name = "YAxisDot"
        Me.YAxisDot.Size = New System.Drawing.Size(74, 17)
        Me.YAxisDot.TabIndex = 21
        Me.YAxisDot.TabStop = True
        Me.YAxisDot.Text = "Y Axis Dot"
        Me.YAxisDot.UseVisualStyleBackColor = True
        '
        'XAxisLineI
        '
        Me.XAxisLineI.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XAxisLineI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.XAxisLineI.Cursor = System.Windows.Forms.Cursors.Hand
        Me.XAxisLineI.Image = My.Resources.Resources.Horizontal
        Me.XAxisLineI.Location = New System.Drawing.Point(170, 116)
        Me.XAxisLineI.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.XAxisLineI.Name = "XAxisLineI"
        Me.XAxisLineI.Size = New System.Drawing.Size(40, 20)
        Me.XAxisLineI.TabIndex = 24
        '
        'YAxisLineI
        '
        Me.YAxisLineI.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.YAxisLineI.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.YAxisLineI.Cursor = System.Windows.Forms.Cursors.Hand
        Me.YAxisLineI.Image = My.Resources.Resources.Vetical
        Me.YAxisLineI.Location = New System.Drawing.Point(170, 88)
        Me.YAxisLineI.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.YAxisLineI.Name = "YAxisLineI"
        Me.YAxisLineI.Size = New System.Drawing.Size(40, 20)
        Me.YAxisLineI.TabIndex = 23
        '
        'StartCornerDrop
        '
        Me.StartCornerDrop.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StartCornerDrop.Controls.Add(Me.RightTop)
        Me.StartCornerDrop.Controls.Add(Me.LeftTop)
        Me.StartCornerDrop.Controls.Add(Me.LeftBottom)
        Me.StartCornerDrop.Controls.Add(Me.RightBottom)
        Me.StartCornerDrop.Droped = True
        Me.StartCornerDrop.Location = New System.Drawing.Point(0, 371)
        Me.StartCornerDrop.Margin = New System.Windows.Forms.Padding(0)
        Me.StartCornerDrop.MinimumSize = New System.Drawing.Size(64, 29)
        Me.StartCornerDrop.Name = "StartCornerDrop"
        Me.StartCornerDrop.Size = New System.Drawing.Size(220, 94)
        Me.StartCornerDrop.TabIndex = 3
        Me.StartCornerDrop.Text = "Start Corner"
        '
        'RightTop
        '
        Me.RightTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RightTop.AutoSize = True
        Me.RightTop.Location = New System.Drawing.Point(114, 34)
        Me.RightTop.Margin = New System.Windows.Forms.Padding(8)
        Me.RightTop.Name = "RightTop"
        Me.RightTop.Size = New System.Drawing.Size(72, 17)
        Me.RightTop.TabIndex = 32
        Me.RightTop.TabStop = True
        Me.RightTop.Text = "Right Top"
        Me.RightTop.UseVisualStyleBackColor = True
        '
        'LeftTop
        '
        Me.LeftTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LeftTop.AutoSize = True
        Me.LeftTop.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LeftTop.Location = New System.Drawing.Point(30, 34)
        Me.LeftTop.Margin = New System.Windows.Forms.Padding(8)
        Me.LeftTop.Name = "LeftTop"
        Me.LeftTop.Size = New System.Drawing.Size(65, 17)
        Me.LeftTop.TabIndex = 31
        Me.LeftTop.TabStop = True
        Me.LeftTop.Text = "Left Top"
        Me.LeftTop.UseVisualStyleBackColor = True
        '
        'LeftBottom
        '
        Me.LeftBottom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LeftBottom.AutoSize = True
        Me.LeftBottom.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LeftBottom.Location = New System.Drawing.Point(16, 59)
        Me.LeftBottom.Margin = New System.Windows.Forms.Padding(12, 8, 8, 16)
        Me.LeftBottom.Name = "LeftBottom"
        Me.LeftBottom.Size = New System.Drawing.Size(79, 17)
        Me.LeftBottom.TabIndex = 33
        Me.LeftBottom.TabStop = True
        Me.LeftBottom.Text = "Left Bottom"
        Me.LeftBottom.UseVisualStyleBackColor = True
        '
        'RightBottom
        '
        Me.RightBottom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RightBottom.AutoSize = True
        Me.RightBottom.Location = New System.Drawing.Point(114, 59)
        Me.RightBottom.Margin = New System.Windows.Forms.Padding(8, 8, 12, 16)
        Me.RightBottom.Name = "RightBottom"
        Me.RightBottom.Size = New System.Drawing.Size(86, 17)
        Me.RightBottom.TabIndex = 34
        Me.RightBottom.TabStop = True
        Me.RightBottom.Text = "Right Bottom"
        Me.RightBottom.UseVisualStyleBackColor = True
        '
        'ConditionDrop
        '
        Me.ConditionDrop.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConditionDrop.Controls.Add(Me.UpTrancate)
        Me.ConditionDrop.Controls.Add(Me.DownTrancate)
        Me.ConditionDrop.Controls.Add(Me.UpTrancateL)
        Me.ConditionDrop.Controls.Add(Me.TrackWidthL)
        Me.ConditionDrop.Controls.Add(Me.DownTrancateL)
        Me.ConditionDrop.Controls.Add(Me.TrackWidth)
        Me.ConditionDrop.Controls.Add(Me.FreeSpace)
        Me.ConditionDrop.Controls.Add(Me.FreeSpaceL)
        Me.ConditionDrop.Droped = True
        Me.ConditionDrop.Location = New System.Drawing.Point(0, 465)
        Me.ConditionDrop.Margin = New System.Windows.Forms.Padding(0)
        Me.ConditionDrop.MinimumSize = New System.Drawing.Size(64, 29)
        Me.ConditionDrop.Name = "ConditionDrop"
        Me.ConditionDrop.Size = New System.Drawing.Size(220, 304)
        Me.ConditionDrop.TabIndex = 4
        Me.ConditionDrop.Text = "Condition"
        '
        'UpTrancate
        '
        Me.UpTrancate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpTrancate.AutoSize = False
        Me.UpTrancate.Location = New System.Drawing.Point(8, 252)
        Me.UpTrancate.Margin = New System.Windows.Forms.Padding(8, 0, 8, 16)
        Me.UpTrancate.Maximum = 100
        Me.UpTrancate.Name = "UpTrancate"
        Me.UpTrancate.Size = New System.Drawing.Size(204, 36)
        Me.UpTrancate.SmallChange = 5
        Me.UpTrancate.TabIndex = 44
        Me.UpTrancate.TickFrequency = 10
        Me.UpTrancate.Value = 50
        '
        'DownTrancate
        '
        Me.DownTrancate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DownTrancate.AutoSize = False
        Me.DownTrancate.Location = New System.Drawing.Point(8, 187)
        Me.DownTrancate.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.DownTrancate.Maximum = 100
        Me.DownTrancate.Name = "DownTrancate"
        Me.DownTrancate.Size = New System.Drawing.Size(204, 36)
        Me.DownTrancate.SmallChange = 5
        Me.DownTrancate.TabIndex = 43
        Me.DownTrancate.TickFrequency = 10
        Me.DownTrancate.Value = 50
        '
        'UpTrancateL
        '
        Me.UpTrancateL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpTrancateL.AutoSize = True
        Me.UpTrancateL.Location = New System.Drawing.Point(13, 231)
        Me.UpTrancateL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.UpTrancateL.Name = "UpTrancateL"
        Me.UpTrancateL.Size = New System.Drawing.Size(96, 13)
        Me.UpTrancateL.TabIndex = 44
        Me.UpTrancateL.Text = "Up Trancate ( % ) :"
        '
        'TrackWidthL
        '
        Me.TrackWidthL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackWidthL.AutoSize = True
        Me.TrackWidthL.Location = New System.Drawing.Point(13, 36)
        Me.TrackWidthL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.TrackWidthL.Name = "TrackWidthL"
        Me.TrackWidthL.Size = New System.Drawing.Size(103, 13)
        Me.TrackWidthL.TabIndex = 41
        Me.TrackWidthL.Text = "Track Width ( mm ) :"
        '
        'DownTrancateL
        '
        Me.DownTrancateL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DownTrancateL.AutoSize = True
        Me.DownTrancateL.Location = New System.Drawing.Point(13, 166)
        Me.DownTrancateL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.DownTrancateL.Name = "DownTrancateL"
        Me.DownTrancateL.Size = New System.Drawing.Size(110, 13)
        Me.DownTrancateL.TabIndex = 43
        Me.DownTrancateL.Text = "Down Trancate ( % ) :"
        '
        'TrackWidth
        '
        Me.TrackWidth.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackWidth.AutoSize = False
        Me.TrackWidth.Location = New System.Drawing.Point(8, 57)
        Me.TrackWidth.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.TrackWidth.Maximum = 65
        Me.TrackWidth.Minimum = 5
        Me.TrackWidth.Name = "TrackWidth"
        Me.TrackWidth.Size = New System.Drawing.Size(204, 36)
        Me.TrackWidth.TabIndex = 41
        Me.TrackWidth.TickFrequency = 5
        Me.TrackWidth.Value = 35
        '
        'FreeSpace
        '
        Me.FreeSpace.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FreeSpace.AutoSize = False
        Me.FreeSpace.Location = New System.Drawing.Point(8, 122)
        Me.FreeSpace.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.FreeSpace.Maximum = 60
        Me.FreeSpace.Name = "FreeSpace"
        Me.FreeSpace.Size = New System.Drawing.Size(204, 36)
        Me.FreeSpace.TabIndex = 42
        Me.FreeSpace.TickFrequency = 5
        Me.FreeSpace.Value = 5
        '
        'FreeSpaceL
        '
        Me.FreeSpaceL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FreeSpaceL.AutoSize = True
        Me.FreeSpaceL.Location = New System.Drawing.Point(13, 101)
        Me.FreeSpaceL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.FreeSpaceL.Name = "FreeSpaceL"
        Me.FreeSpaceL.Size = New System.Drawing.Size(99, 13)
        Me.FreeSpaceL.TabIndex = 42
        Me.FreeSpaceL.Text = "Free Space ( mm ) :"
        '
        'ColorDrop
        '
        Me.ColorDrop.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ColorDrop.Controls.Add(Me.ForecolorButton)
        Me.ColorDrop.Controls.Add(Me.BackcolorButton)
        Me.ColorDrop.Controls.Add(Me.ForecolorButtonL)
        Me.ColorDrop.Controls.Add(Me.Negative)
        Me.ColorDrop.Controls.Add(Me.BackcolorButtonL)
        Me.ColorDrop.Droped = True
        Me.ColorDrop.Location = New System.Drawing.Point(0, 769)
        Me.ColorDrop.Margin = New System.Windows.Forms.Padding(0)
        Me.ColorDrop.MinimumSize = New System.Drawing.Size(64, 29)
        Me.ColorDrop.Name = "ColorDrop"
        Me.ColorDrop.Size = New System.Drawing.Size(220, 130)
        Me.ColorDrop.TabIndex = 5
        Me.ColorDrop.Text = "Color"
        '
        'ForecolorButton
        '
        Me.ForecolorButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ForecolorButton.Location = New System.Drawing.Point(10, 90)
        Me.ForecolorButton.Margin = New System.Windows.Forms.Padding(8, 0, 8, 16)
        Me.ForecolorButton.Name = "ForecolorButton"
        Me.ForecolorButton.Size = New System.Drawing.Size(96, 24)
        Me.ForecolorButton.TabIndex = 53
        Me.ForecolorButton.Text = " Forecolor"
        Me.ForecolorButton.UseVisualStyleBackColor = True
        '
        'BackcolorButton
        '
        Me.BackcolorButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BackcolorButton.Location = New System.Drawing.Point(10, 58)
        Me.BackcolorButton.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.BackcolorButton.Name = "BackcolorButton"
        Me.BackcolorButton.Size = New System.Drawing.Size(96, 24)
        Me.BackcolorButton.TabIndex = 52
        Me.BackcolorButton.Text = " Backcolor"
        Me.BackcolorButton.UseVisualStyleBackColor = True
        '
        'ForecolorButtonL
        '
        Me.ForecolorButtonL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ForecolorButtonL.BackColor = System.Drawing.Color.LemonChiffon
        Me.ForecolorButtonL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ForecolorButtonL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ForecolorButtonL.Location = New System.Drawing.Point(170, 93)
        Me.ForecolorButtonL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 16)
        Me.ForecolorButtonL.Name = "ForecolorButtonL"
        Me.ForecolorButtonL.Size = New System.Drawing.Size(40, 20)
        Me.ForecolorButtonL.TabIndex = 53
        '
        'Negative
        '
        Me.Negative.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Negative.AutoSize = True
        Me.Negative.Location = New System.Drawing.Point(10, 33)
        Me.Negative.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.Negative.Name = "Negative"
        Me.Negative.Size = New System.Drawing.Size(69, 17)
        Me.Negative.TabIndex = 51
        Me.Negative.Text = "Negative"
        Me.Negative.UseVisualStyleBackColor = True
        '
        'BackcolorButtonL
        '
        Me.BackcolorButtonL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BackcolorButtonL.BackColor = System.Drawing.Color.Maroon
        Me.BackcolorButtonL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BackcolorButtonL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BackcolorButtonL.Location = New System.Drawing.Point(170, 60)
        Me.BackcolorButtonL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.BackcolorButtonL.Name = "BackcolorButtonL"
        Me.BackcolorButtonL.Size = New System.Drawing.Size(40, 20)
        Me.BackcolorButtonL.TabIndex = 52
        '
        'ToolDrop
        '
        Me.ToolDrop.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolDrop.Controls.Add(Me.ToolAngle)
        Me.ToolDrop.Controls.Add(Me.ToolAngleL)
        Me.ToolDrop.Droped = True
        Me.ToolDrop.Location = New System.Drawing.Point(0, 899)
        Me.ToolDrop.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolDrop.MinimumSize = New System.Drawing.Size(64, 29)
        Me.ToolDrop.Name = "ToolDrop"
        Me.ToolDrop.Size = New System.Drawing.Size(220, 71)
        Me.ToolDrop.TabIndex = 7
        Me.ToolDrop.Text = "Tool"
        '
        'ToolAngle
        '
        Me.ToolAngle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolAngle.Location = New System.Drawing.Point(146, 34)
        Me.ToolAngle.Margin = New System.Windows.Forms.Padding(8, 0, 8, 16)
        Me.ToolAngle.Name = "ToolAngle"
        Me.ToolAngle.Size = New System.Drawing.Size(64, 20)
        Me.ToolAngle.TabIndex = 61
        '
        'ToolAngleL
        '
        Me.ToolAngleL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ToolAngleL.AutoSize = True
        Me.ToolAngleL.Location = New System.Drawing.Point(10, 37)
        Me.ToolAngleL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ToolAngleL.Name = "ToolAngleL"
        Me.ToolAngleL.Size = New System.Drawing.Size(58, 13)
        Me.ToolAngleL.TabIndex = 61
        Me.ToolAngleL.Text = "Tool Angle"
        '
        'MotionDrop
        '
        Me.MotionDrop.Controls.Add(Me.UseArc)
        Me.MotionDrop.Controls.Add(Me.ZUp)
        Me.MotionDrop.Controls.Add(Me.Feed)
        Me.MotionDrop.Controls.Add(Me.ZUpL)
        Me.MotionDrop.Controls.Add(Me.FeedL)
        Me.MotionDrop.Droped = True
        Me.MotionDrop.Location = New System.Drawing.Point(0, 970)
        Me.MotionDrop.Margin = New System.Windows.Forms.Padding(0)
        Me.MotionDrop.MinimumSize = New System.Drawing.Size(64, 29)
        Me.MotionDrop.Name = "MotionDrop"
        Me.MotionDrop.Size = New System.Drawing.Size(220, 123)
        Me.MotionDrop.TabIndex = 8
        Me.MotionDrop.Text = "Motion"
        '
        'UseArc
        '
        Me.UseArc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UseArc.AutoSize = True
        Me.UseArc.Enabled = False
        Me.UseArc.Location = New System.Drawing.Point(10, 35)
        Me.UseArc.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.UseArc.Name = "UseArc"
        Me.UseArc.Size = New System.Drawing.Size(101, 17)
        Me.UseArc.TabIndex = 71
        Me.UseArc.Text = "Use Arc Object "
        Me.UseArc.UseVisualStyleBackColor = True
        '
        'ZUp
        '
        Me.ZUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZUp.Location = New System.Drawing.Point(146, 85)
        Me.ZUp.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ZUp.Name = "ZUp"
        Me.ZUp.Size = New System.Drawing.Size(64, 20)
        Me.ZUp.TabIndex = 73
        '
        'Feed
        '
        Me.Feed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Feed.Location = New System.Drawing.Point(146, 57)
        Me.Feed.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.Feed.Name = "Feed"
        Me.Feed.Size = New System.Drawing.Size(64, 20)
        Me.Feed.TabIndex = 72
        '
        'ZUpL
        '
        Me.ZUpL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ZUpL.AutoSize = True
        Me.ZUpL.Location = New System.Drawing.Point(10, 88)
        Me.ZUpL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ZUpL.Name = "ZUpL"
        Me.ZUpL.Size = New System.Drawing.Size(62, 13)
        Me.ZUpL.TabIndex = 73
        Me.ZUpL.Text = "Z Up ( mm )"
        '
        'FeedL
        '
        Me.FeedL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FeedL.AutoSize = True
        Me.FeedL.Location = New System.Drawing.Point(9, 60)
        Me.FeedL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.FeedL.Name = "FeedL"
        Me.FeedL.Size = New System.Drawing.Size(72, 13)
        Me.FeedL.TabIndex = 72
        Me.FeedL.Text = "Feed ( mm/s )"
        '
        'MainForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(692, 466)
        Me.Controls.Add(Me.ButtomPanel)
        Me.Controls.Add(Me.ImageBox)
        Me.Controls.Add(Me.MainLeftPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(700, 500)
        Me.Name = "MainForm"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.Text = "Brineto PHOTO"
        Me.LeftPanel.ResumeLayout(False)
        Me.TopPanel.ResumeLayout(False)
        Me.BottomPanel.ResumeLayout(False)
        Me.BottomPanel.PerformLayout()
        CType(Me.ZoomFactor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainLeftPanel.ResumeLayout(False)
        Me.MainLeftPanel.PerformLayout()
        Me.ButtomPanel.ResumeLayout(False)
        CType(Me.ImageBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SizeDrop.ResumeLayout(False)
        Me.SizeDrop.PerformLayout()
        Me.EffectDrop.ResumeLayout(False)
        Me.EffectDrop.PerformLayout()
        Me.StartCornerDrop.ResumeLayout(False)
        Me.StartCornerDrop.PerformLayout()
        Me.ConditionDrop.ResumeLayout(False)
        Me.ConditionDrop.PerformLayout()
        CType(Me.UpTrancate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DownTrancate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FreeSpace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ColorDrop.ResumeLayout(False)
        Me.ColorDrop.PerformLayout()
        Me.ToolDrop.ResumeLayout(False)
        Me.ToolDrop.PerformLayout()
        Me.MotionDrop.ResumeLayout(False)
        Me.MotionDrop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LeftTop As System.Windows.Forms.RadioButton
    Friend WithEvents RightTop As System.Windows.Forms.RadioButton
    Friend WithEvents LeftBottom As System.Windows.Forms.RadioButton
    Friend WithEvents RightBottom As System.Windows.Forms.RadioButton
    Friend WithEvents KeepScale As System.Windows.Forms.CheckBox
    Friend WithEvents YLength As System.Windows.Forms.TextBox
    Friend WithEvents XLength As System.Windows.Forms.TextBox
    Friend WithEvents YLengthL As System.Windows.Forms.Label
    Friend WithEvents XLengthL As System.Windows.Forms.Label
    Friend WithEvents XAxisDot As System.Windows.Forms.RadioButton
    Friend WithEvents YAxisDot As System.Windows.Forms.RadioButton
    Friend WithEvents XYAxesNLineI As System.Windows.Forms.Label
    Friend WithEvents XYAxesPLineI As System.Windows.Forms.Label
    Friend WithEvents XAxisLineI As System.Windows.Forms.Label
    Friend WithEvents YAxisLineI As System.Windows.Forms.Label
    Friend WithEvents XAxisDotI As System.Windows.Forms.Label
    Friend WithEvents YAxisDotI As System.Windows.Forms.Label
    Friend WithEvents ZUp As System.Windows.Forms.TextBox
    Friend WithEvents Feed As System.Windows.Forms.TextBox
    Friend WithEvents ZUpL As System.Windows.Forms.Label
    Friend WithEvents FeedL As System.Windows.Forms.Label
    Friend WithEvents ToolAngle As System.Windows.Forms.TextBox
    Friend WithEvents ToolAngleL As System.Windows.Forms.Label
    Friend WithEvents ForecolorButtonL As System.Windows.Forms.Label
    Friend WithEvents ForecolorButton As System.Windows.Forms.Button
    Friend WithEvents BackcolorButtonL As System.Windows.Forms.Label
    Friend WithEvents BackcolorButton As System.Windows.Forms.Button
    Friend WithEvents Negative As System.Windows.Forms.CheckBox
    Friend WithEvents UpTrancate As System.Windows.Forms.TrackBar
    Friend WithEvents UpTrancateL As System.Windows.Forms.Label
    Friend WithEvents DownTrancate As System.Windows.Forms.TrackBar
    Friend WithEvents DownTrancateL As System.Windows.Forms.Label
    Friend WithEvents FreeSpace As System.Windows.Forms.TrackBar
    Friend WithEvents FreeSpaceL As System.Windows.Forms.Label
    Friend WithEvents TrackWidth As System.Windows.Forms.TrackBar
    Friend WithEvents TrackWidthL As System.Windows.Forms.Label
    Friend WithEvents XYAxesNLine As System.Windows.Forms.RadioButton
    Friend WithEvents XYAxesPLine As System.Windows.Forms.RadioButton
    Friend WithEvents XAxisLine As System.Windows.Forms.RadioButton
    Friend WithEvents YAxisLine As System.Windows.Forms.RadioButton
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents SaveFileButton As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents LoadButton As System.Windows.Forms.Button
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents ImageBox As System.Windows.Forms.PictureBox
    Friend WithEvents SaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Preview As System.Windows.Forms.Button
    Friend WithEvents LeftPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents SizeDrop As LorviNor.Drop
    Friend WithEvents EffectDrop As LorviNor.Drop
    Friend WithEvents StartCornerDrop As LorviNor.Drop
    Friend WithEvents ConditionDrop As LorviNor.Drop
    Friend WithEvents ColorDrop As LorviNor.Drop
    Friend WithEvents ToolDrop As LorviNor.Drop
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
    Friend WithEvents MainLeftPanel As System.Windows.Forms.Panel
    Friend WithEvents MotionDrop As LorviNor.Drop
    Friend WithEvents UseArc As System.Windows.Forms.CheckBox
    Friend WithEvents ButtomPanel As System.Windows.Forms.Panel
    Friend WithEvents ToolBarDensity As System.Windows.Forms.Label
    Friend WithEvents ToolBarProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents AboutButton As System.Windows.Forms.Button
    Friend WithEvents ZoomFactor As System.Windows.Forms.NumericUpDown
    Friend WithEvents ZoomLabel As System.Windows.Forms.Label
End Class
