<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportForm))
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.LengthTL = New System.Windows.Forms.Label()
        Me.LengthTrL = New System.Windows.Forms.Label()
        Me.LengthWL = New System.Windows.Forms.Label()
        Me.LengthW = New System.Windows.Forms.Label()
        Me.LengthGroup = New System.Windows.Forms.GroupBox()
        Me.LengthT = New System.Windows.Forms.Label()
        Me.LengthTr = New System.Windows.Forms.Label()
        Me.TimeGroup = New System.Windows.Forms.GroupBox()
        Me.TimeT = New System.Windows.Forms.Label()
        Me.TimeP = New System.Windows.Forms.Label()
        Me.TimeR = New System.Windows.Forms.Label()
        Me.TimeTL = New System.Windows.Forms.Label()
        Me.TimePL = New System.Windows.Forms.Label()
        Me.TimeRL = New System.Windows.Forms.Label()
        Me.SizeGroup = New System.Windows.Forms.GroupBox()
        Me.SizeZ = New System.Windows.Forms.Label()
        Me.SizeY = New System.Windows.Forms.Label()
        Me.SizeX = New System.Windows.Forms.Label()
        Me.SizeYL = New System.Windows.Forms.Label()
        Me.SizeZL = New System.Windows.Forms.Label()
        Me.SizeXL = New System.Windows.Forms.Label()
        Me.ToolsGroup = New System.Windows.Forms.GroupBox()
        Me.ToolsList = New System.Windows.Forms.ListBox()
        Me.ToolsN = New System.Windows.Forms.Label()
        Me.ToolsNL = New System.Windows.Forms.Label()
        Me.LengthGroup.SuspendLayout()
        Me.TimeGroup.SuspendLayout()
        Me.SizeGroup.SuspendLayout()
        Me.ToolsGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Location = New System.Drawing.Point(266, 309)
        Me.CloseButton.Margin = New System.Windows.Forms.Padding(0)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(112, 56)
        Me.CloseButton.TabIndex = 6
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'LengthTL
        '
        Me.LengthTL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LengthTL.AutoSize = True
        Me.LengthTL.Location = New System.Drawing.Point(8, 109)
        Me.LengthTL.Margin = New System.Windows.Forms.Padding(8)
        Me.LengthTL.Name = "LengthTL"
        Me.LengthTL.Size = New System.Drawing.Size(88, 23)
        Me.LengthTL.TabIndex = 7
        Me.LengthTL.Text = "Total "
        Me.LengthTL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LengthTrL
        '
        Me.LengthTrL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LengthTrL.AutoSize = True
        Me.LengthTrL.Location = New System.Drawing.Point(8, 77)
        Me.LengthTrL.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.LengthTrL.Name = "LengthTrL"
        Me.LengthTrL.Size = New System.Drawing.Size(114, 23)
        Me.LengthTrL.TabIndex = 8
        Me.LengthTrL.Text = "Traverse"
        Me.LengthTrL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LengthWL
        '
        Me.LengthWL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LengthWL.AutoSize = True
        Me.LengthWL.Location = New System.Drawing.Point(8, 45)
        Me.LengthWL.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.LengthWL.Name = "LengthWL"
        Me.LengthWL.Size = New System.Drawing.Size(62, 23)
        Me.LengthWL.TabIndex = 9
        Me.LengthWL.Text = "Work"
        Me.LengthWL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LengthW
        '
        Me.LengthW.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LengthW.BackColor = System.Drawing.SystemColors.Control
        Me.LengthW.Location = New System.Drawing.Point(130, 45)
        Me.LengthW.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.LengthW.Name = "LengthW"
        Me.LengthW.Size = New System.Drawing.Size(168, 24)
        Me.LengthW.TabIndex = 2
        Me.LengthW.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LengthGroup
        '
        Me.LengthGroup.Controls.Add(Me.LengthT)
        Me.LengthGroup.Controls.Add(Me.LengthTr)
        Me.LengthGroup.Controls.Add(Me.LengthW)
        Me.LengthGroup.Controls.Add(Me.LengthTrL)
        Me.LengthGroup.Controls.Add(Me.LengthTL)
        Me.LengthGroup.Controls.Add(Me.LengthWL)
        Me.LengthGroup.Location = New System.Drawing.Point(323, 9)
        Me.LengthGroup.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.LengthGroup.Name = "LengthGroup"
        Me.LengthGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.LengthGroup.Size = New System.Drawing.Size(306, 140)
        Me.LengthGroup.TabIndex = 14
        Me.LengthGroup.TabStop = False
        Me.LengthGroup.Text = "Length(mm)"
        '
        'LengthT
        '
        Me.LengthT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LengthT.BackColor = System.Drawing.SystemColors.Control
        Me.LengthT.Location = New System.Drawing.Point(130, 108)
        Me.LengthT.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.LengthT.Name = "LengthT"
        Me.LengthT.Size = New System.Drawing.Size(168, 24)
        Me.LengthT.TabIndex = 0
        Me.LengthT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LengthTr
        '
        Me.LengthTr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LengthTr.BackColor = System.Drawing.SystemColors.Control
        Me.LengthTr.Location = New System.Drawing.Point(130, 76)
        Me.LengthTr.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.LengthTr.Name = "LengthTr"
        Me.LengthTr.Size = New System.Drawing.Size(168, 24)
        Me.LengthTr.TabIndex = 1
        Me.LengthTr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TimeGroup
        '
        Me.TimeGroup.Controls.Add(Me.TimeT)
        Me.TimeGroup.Controls.Add(Me.TimeP)
        Me.TimeGroup.Controls.Add(Me.TimeR)
        Me.TimeGroup.Controls.Add(Me.TimeTL)
        Me.TimeGroup.Controls.Add(Me.TimePL)
        Me.TimeGroup.Controls.Add(Me.TimeRL)
        Me.TimeGroup.Location = New System.Drawing.Point(323, 157)
        Me.TimeGroup.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.TimeGroup.Name = "TimeGroup"
        Me.TimeGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.TimeGroup.Size = New System.Drawing.Size(306, 140)
        Me.TimeGroup.TabIndex = 15
        Me.TimeGroup.TabStop = False
        Me.TimeGroup.Text = "Ideal Time(HH:mm:ss)"
        '
        'TimeT
        '
        Me.TimeT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TimeT.BackColor = System.Drawing.SystemColors.Control
        Me.TimeT.Location = New System.Drawing.Point(130, 108)
        Me.TimeT.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.TimeT.Name = "TimeT"
        Me.TimeT.Size = New System.Drawing.Size(168, 24)
        Me.TimeT.TabIndex = 3
        Me.TimeT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TimeP
        '
        Me.TimeP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TimeP.BackColor = System.Drawing.SystemColors.Control
        Me.TimeP.Location = New System.Drawing.Point(130, 44)
        Me.TimeP.Margin = New System.Windows.Forms.Padding(8, 8, 8, 0)
        Me.TimeP.Name = "TimeP"
        Me.TimeP.Size = New System.Drawing.Size(168, 24)
        Me.TimeP.TabIndex = 4
        Me.TimeP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TimeR
        '
        Me.TimeR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TimeR.BackColor = System.Drawing.SystemColors.Control
        Me.TimeR.Location = New System.Drawing.Point(130, 76)
        Me.TimeR.Margin = New System.Windows.Forms.Padding(8)
        Me.TimeR.Name = "TimeR"
        Me.TimeR.Size = New System.Drawing.Size(168, 24)
        Me.TimeR.TabIndex = 5
        Me.TimeR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TimeTL
        '
        Me.TimeTL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TimeTL.AutoSize = True
        Me.TimeTL.Location = New System.Drawing.Point(8, 109)
        Me.TimeTL.Margin = New System.Windows.Forms.Padding(8)
        Me.TimeTL.Name = "TimeTL"
        Me.TimeTL.Size = New System.Drawing.Size(88, 23)
        Me.TimeTL.TabIndex = 7
        Me.TimeTL.Text = "Total "
        Me.TimeTL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TimePL
        '
        Me.TimePL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TimePL.AutoSize = True
        Me.TimePL.Location = New System.Drawing.Point(8, 44)
        Me.TimePL.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.TimePL.Name = "TimePL"
        Me.TimePL.Size = New System.Drawing.Size(88, 23)
        Me.TimePL.TabIndex = 8
        Me.TimePL.Text = "Passed"
        Me.TimePL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TimeRL
        '
        Me.TimeRL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TimeRL.AutoSize = True
        Me.TimeRL.Location = New System.Drawing.Point(8, 75)
        Me.TimeRL.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.TimeRL.Name = "TimeRL"
        Me.TimeRL.Size = New System.Drawing.Size(88, 23)
        Me.TimeRL.TabIndex = 9
        Me.TimeRL.Text = "Remain"
        Me.TimeRL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SizeGroup
        '
        Me.SizeGroup.Controls.Add(Me.SizeZ)
        Me.SizeGroup.Controls.Add(Me.SizeY)
        Me.SizeGroup.Controls.Add(Me.SizeX)
        Me.SizeGroup.Controls.Add(Me.SizeYL)
        Me.SizeGroup.Controls.Add(Me.SizeZL)
        Me.SizeGroup.Controls.Add(Me.SizeXL)
        Me.SizeGroup.Location = New System.Drawing.Point(9, 9)
        Me.SizeGroup.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.SizeGroup.Name = "SizeGroup"
        Me.SizeGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.SizeGroup.Size = New System.Drawing.Size(306, 140)
        Me.SizeGroup.TabIndex = 16
        Me.SizeGroup.TabStop = False
        Me.SizeGroup.Text = "Size(mm)"
        '
        'SizeZ
        '
        Me.SizeZ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SizeZ.BackColor = System.Drawing.SystemColors.Control
        Me.SizeZ.Location = New System.Drawing.Point(130, 108)
        Me.SizeZ.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.SizeZ.Name = "SizeZ"
        Me.SizeZ.Size = New System.Drawing.Size(168, 24)
        Me.SizeZ.TabIndex = 0
        Me.SizeZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SizeY
        '
        Me.SizeY.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SizeY.BackColor = System.Drawing.SystemColors.Control
        Me.SizeY.Location = New System.Drawing.Point(130, 76)
        Me.SizeY.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.SizeY.Name = "SizeY"
        Me.SizeY.Size = New System.Drawing.Size(168, 24)
        Me.SizeY.TabIndex = 1
        Me.SizeY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SizeX
        '
        Me.SizeX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SizeX.BackColor = System.Drawing.SystemColors.Control
        Me.SizeX.Location = New System.Drawing.Point(130, 45)
        Me.SizeX.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.SizeX.Name = "SizeX"
        Me.SizeX.Size = New System.Drawing.Size(168, 24)
        Me.SizeX.TabIndex = 2
        Me.SizeX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SizeYL
        '
        Me.SizeYL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SizeYL.AutoSize = True
        Me.SizeYL.Location = New System.Drawing.Point(8, 77)
        Me.SizeYL.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.SizeYL.Name = "SizeYL"
        Me.SizeYL.Size = New System.Drawing.Size(23, 23)
        Me.SizeYL.TabIndex = 8
        Me.SizeYL.Text = "Y"
        Me.SizeYL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SizeZL
        '
        Me.SizeZL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SizeZL.AutoSize = True
        Me.SizeZL.Location = New System.Drawing.Point(8, 109)
        Me.SizeZL.Margin = New System.Windows.Forms.Padding(8)
        Me.SizeZL.Name = "SizeZL"
        Me.SizeZL.Size = New System.Drawing.Size(23, 23)
        Me.SizeZL.TabIndex = 7
        Me.SizeZL.Text = "Z"
        Me.SizeZL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SizeXL
        '
        Me.SizeXL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SizeXL.AutoSize = True
        Me.SizeXL.Location = New System.Drawing.Point(8, 45)
        Me.SizeXL.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.SizeXL.Name = "SizeXL"
        Me.SizeXL.Size = New System.Drawing.Size(23, 23)
        Me.SizeXL.TabIndex = 9
        Me.SizeXL.Text = "X"
        Me.SizeXL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolsGroup
        '
        Me.ToolsGroup.Controls.Add(Me.ToolsList)
        Me.ToolsGroup.Controls.Add(Me.ToolsN)
        Me.ToolsGroup.Controls.Add(Me.ToolsNL)
        Me.ToolsGroup.Location = New System.Drawing.Point(9, 157)
        Me.ToolsGroup.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.ToolsGroup.Name = "ToolsGroup"
        Me.ToolsGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolsGroup.Size = New System.Drawing.Size(306, 140)
        Me.ToolsGroup.TabIndex = 17
        Me.ToolsGroup.TabStop = False
        Me.ToolsGroup.Text = "Tools"
        '
        'ToolsList
        '
        Me.ToolsList.FormattingEnabled = True
        Me.ToolsList.ItemHeight = 23
        Me.ToolsList.Location = New System.Drawing.Point(12, 79)
        Me.ToolsList.Margin = New System.Windows.Forms.Padding(8)
        Me.ToolsList.Name = "ToolsList"
        Me.ToolsList.Size = New System.Drawing.Size(282, 50)
        Me.ToolsList.TabIndex = 10
        '
        'ToolsN
        '
        Me.ToolsN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolsN.BackColor = System.Drawing.SystemColors.Control
        Me.ToolsN.Location = New System.Drawing.Point(130, 45)
        Me.ToolsN.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ToolsN.Name = "ToolsN"
        Me.ToolsN.Size = New System.Drawing.Size(168, 24)
        Me.ToolsN.TabIndex = 2
        Me.ToolsN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolsNL
        '
        Me.ToolsNL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ToolsNL.AutoSize = True
        Me.ToolsNL.Location = New System.Drawing.Point(8, 45)
        Me.ToolsNL.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.ToolsNL.Name = "ToolsNL"
        Me.ToolsNL.Size = New System.Drawing.Size(88, 23)
        Me.ToolsNL.TabIndex = 9
        Me.ToolsNL.Text = "Number"
        Me.ToolsNL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ReportForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(638, 374)
        Me.Controls.Add(Me.ToolsGroup)
        Me.Controls.Add(Me.SizeGroup)
        Me.Controls.Add(Me.TimeGroup)
        Me.Controls.Add(Me.LengthGroup)
        Me.Controls.Add(Me.CloseButton)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReportForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Report "
        Me.LengthGroup.ResumeLayout(False)
        Me.LengthGroup.PerformLayout()
        Me.TimeGroup.ResumeLayout(False)
        Me.TimeGroup.PerformLayout()
        Me.SizeGroup.ResumeLayout(False)
        Me.SizeGroup.PerformLayout()
        Me.ToolsGroup.ResumeLayout(False)
        Me.ToolsGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents LengthTL As System.Windows.Forms.Label
    Friend WithEvents LengthTrL As System.Windows.Forms.Label
    Friend WithEvents LengthWL As System.Windows.Forms.Label
    Friend WithEvents LengthW As System.Windows.Forms.Label
    Friend WithEvents LengthGroup As System.Windows.Forms.GroupBox
    Friend WithEvents LengthT As System.Windows.Forms.Label
    Friend WithEvents LengthTr As System.Windows.Forms.Label
    Friend WithEvents TimeGroup As System.Windows.Forms.GroupBox
    Friend WithEvents TimeT As System.Windows.Forms.Label
    Friend WithEvents TimeP As System.Windows.Forms.Label
    Friend WithEvents TimeTL As System.Windows.Forms.Label
    Friend WithEvents TimeR As System.Windows.Forms.Label
    Friend WithEvents TimePL As System.Windows.Forms.Label
    Friend WithEvents TimeRL As System.Windows.Forms.Label
    Friend WithEvents SizeGroup As System.Windows.Forms.GroupBox
    Friend WithEvents SizeZ As System.Windows.Forms.Label
    Friend WithEvents SizeY As System.Windows.Forms.Label
    Friend WithEvents SizeX As System.Windows.Forms.Label
    Friend WithEvents SizeYL As System.Windows.Forms.Label
    Friend WithEvents SizeZL As System.Windows.Forms.Label
    Friend WithEvents SizeXL As System.Windows.Forms.Label
    Friend WithEvents ToolsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ToolsN As System.Windows.Forms.Label
    Friend WithEvents ToolsNL As System.Windows.Forms.Label
    Friend WithEvents ToolsList As System.Windows.Forms.ListBox
End Class
