<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DXFEditForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DXFEditForm))
        Me.OkButton = New System.Windows.Forms.Button()
        Me.ZDownL = New System.Windows.Forms.Label()
        Me.ZDownT = New System.Windows.Forms.TextBox()
        Me.FeedL = New System.Windows.Forms.Label()
        Me.ZUpL = New System.Windows.Forms.Label()
        Me.ZUpT = New System.Windows.Forms.TextBox()
        Me.Feed = New System.Windows.Forms.TextBox()
        Me.Absolute = New RadControls.BigCheckBox()
        Me.PositionGroup = New System.Windows.Forms.GroupBox()
        Me.SP4 = New RadControls.BigRadioButton()
        Me.SP2 = New RadControls.BigRadioButton()
        Me.SP3 = New RadControls.BigRadioButton()
        Me.SP0 = New RadControls.BigRadioButton()
        Me.SP1 = New RadControls.BigRadioButton()
        Me.CButton = New System.Windows.Forms.Button()
        Me.PreView = New System.Windows.Forms.PictureBox()
        Me.DXFTabs = New System.Windows.Forms.TabControl()
        Me.ObjectsTab = New System.Windows.Forms.TabPage()
        Me.DownB = New System.Windows.Forms.Button()
        Me.UpB = New System.Windows.Forms.Button()
        Me.Reverse = New System.Windows.Forms.Button()
        Me.ObjectsList = New System.Windows.Forms.CheckedListBox()
        Me.PropertiesTab = New System.Windows.Forms.TabPage()
        Me.StartPositionGroup = New System.Windows.Forms.GroupBox()
        Me.StreamTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Polyline = New RadControls.BigCheckBox()
        Me.PositionGroup.SuspendLayout()
        CType(Me.PreView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DXFTabs.SuspendLayout()
        Me.ObjectsTab.SuspendLayout()
        Me.PropertiesTab.SuspendLayout()
        Me.StartPositionGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Enabled = False
        Me.OkButton.Location = New System.Drawing.Point(9, 391)
        Me.OkButton.Margin = New System.Windows.Forms.Padding(0)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(112, 56)
        Me.OkButton.TabIndex = 100
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'ZDownL
        '
        Me.ZDownL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ZDownL.AutoSize = True
        Me.ZDownL.Location = New System.Drawing.Point(4, 75)
        Me.ZDownL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.ZDownL.Name = "ZDownL"
        Me.ZDownL.Size = New System.Drawing.Size(140, 23)
        Me.ZDownL.TabIndex = 2
        Me.ZDownL.Text = "Z Down(mm)"
        '
        'ZDownT
        '
        Me.ZDownT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZDownT.Location = New System.Drawing.Point(147, 72)
        Me.ZDownT.Margin = New System.Windows.Forms.Padding(8)
        Me.ZDownT.Name = "ZDownT"
        Me.ZDownT.Size = New System.Drawing.Size(112, 31)
        Me.ZDownT.TabIndex = 3
        '
        'FeedL
        '
        Me.FeedL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FeedL.AutoSize = True
        Me.FeedL.Location = New System.Drawing.Point(4, 256)
        Me.FeedL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.FeedL.Name = "FeedL"
        Me.FeedL.Size = New System.Drawing.Size(140, 23)
        Me.FeedL.TabIndex = 4
        Me.FeedL.Text = "Feed(mm/s)"
        '
        'ZUpL
        '
        Me.ZUpL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ZUpL.AutoSize = True
        Me.ZUpL.Location = New System.Drawing.Point(4, 36)
        Me.ZUpL.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.ZUpL.Name = "ZUpL"
        Me.ZUpL.Size = New System.Drawing.Size(114, 23)
        Me.ZUpL.TabIndex = 0
        Me.ZUpL.Text = "Z Up(mm)"
        '
        'ZUpT
        '
        Me.ZUpT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZUpT.Location = New System.Drawing.Point(147, 33)
        Me.ZUpT.Margin = New System.Windows.Forms.Padding(8, 8, 8, 0)
        Me.ZUpT.Name = "ZUpT"
        Me.ZUpT.Size = New System.Drawing.Size(112, 31)
        Me.ZUpT.TabIndex = 1
        '
        'Feed
        '
        Me.Feed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Feed.Location = New System.Drawing.Point(147, 253)
        Me.Feed.Margin = New System.Windows.Forms.Padding(8)
        Me.Feed.Name = "Feed"
        Me.Feed.Size = New System.Drawing.Size(112, 31)
        Me.Feed.TabIndex = 5
        '
        'Absolute
        '
        Me.Absolute.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Absolute.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.Absolute.Checked = False
        Me.Absolute.Location = New System.Drawing.Point(8, 82)
        Me.Absolute.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.Absolute.MinimumSize = New System.Drawing.Size(0, 32)
        Me.Absolute.Name = "Absolute"
        Me.Absolute.Size = New System.Drawing.Size(130, 32)
        Me.Absolute.TabIndex = 6
        Me.Absolute.Tag = ""
        Me.Absolute.TextValue = "Absolute"
        '
        'PositionGroup
        '
        Me.PositionGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PositionGroup.Controls.Add(Me.SP4)
        Me.PositionGroup.Controls.Add(Me.SP2)
        Me.PositionGroup.Controls.Add(Me.SP3)
        Me.PositionGroup.Controls.Add(Me.SP0)
        Me.PositionGroup.Controls.Add(Me.SP1)
        Me.PositionGroup.Location = New System.Drawing.Point(146, 18)
        Me.PositionGroup.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.PositionGroup.Name = "PositionGroup"
        Me.PositionGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.PositionGroup.Size = New System.Drawing.Size(97, 96)
        Me.PositionGroup.TabIndex = 8
        Me.PositionGroup.TabStop = False
        '
        'SP4
        '
        Me.SP4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SP4.Checked = False
        Me.SP4.Location = New System.Drawing.Point(64, 64)
        Me.SP4.Margin = New System.Windows.Forms.Padding(8)
        Me.SP4.MinimumSize = New System.Drawing.Size(24, 24)
        Me.SP4.Name = "SP4"
        Me.SP4.Size = New System.Drawing.Size(24, 24)
        Me.SP4.TabIndex = 13
        Me.SP4.TextValue = ""
        '
        'SP2
        '
        Me.SP2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SP2.Checked = False
        Me.SP2.Location = New System.Drawing.Point(36, 42)
        Me.SP2.Margin = New System.Windows.Forms.Padding(8)
        Me.SP2.MinimumSize = New System.Drawing.Size(24, 24)
        Me.SP2.Name = "SP2"
        Me.SP2.Size = New System.Drawing.Size(24, 24)
        Me.SP2.TabIndex = 11
        Me.SP2.TextValue = ""
        '
        'SP3
        '
        Me.SP3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SP3.Checked = False
        Me.SP3.Location = New System.Drawing.Point(8, 64)
        Me.SP3.Margin = New System.Windows.Forms.Padding(8)
        Me.SP3.MinimumSize = New System.Drawing.Size(24, 24)
        Me.SP3.Name = "SP3"
        Me.SP3.Size = New System.Drawing.Size(24, 24)
        Me.SP3.TabIndex = 12
        Me.SP3.TextValue = ""
        '
        'SP0
        '
        Me.SP0.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SP0.Checked = False
        Me.SP0.Location = New System.Drawing.Point(8, 20)
        Me.SP0.Margin = New System.Windows.Forms.Padding(8)
        Me.SP0.MinimumSize = New System.Drawing.Size(24, 24)
        Me.SP0.Name = "SP0"
        Me.SP0.Size = New System.Drawing.Size(24, 24)
        Me.SP0.TabIndex = 9
        Me.SP0.TextValue = ""
        '
        'SP1
        '
        Me.SP1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SP1.Checked = False
        Me.SP1.Location = New System.Drawing.Point(64, 20)
        Me.SP1.Margin = New System.Windows.Forms.Padding(8)
        Me.SP1.MinimumSize = New System.Drawing.Size(24, 24)
        Me.SP1.Name = "SP1"
        Me.SP1.Size = New System.Drawing.Size(24, 24)
        Me.SP1.TabIndex = 10
        Me.SP1.TextValue = ""
        '
        'CButton
        '
        Me.CButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CButton.Location = New System.Drawing.Point(172, 391)
        Me.CButton.Margin = New System.Windows.Forms.Padding(0)
        Me.CButton.Name = "CButton"
        Me.CButton.Size = New System.Drawing.Size(112, 56)
        Me.CButton.TabIndex = 101
        Me.CButton.Text = "Cancel"
        Me.CButton.UseVisualStyleBackColor = True
        '
        'PreView
        '
        Me.PreView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PreView.BackColor = System.Drawing.Color.Black
        Me.PreView.Location = New System.Drawing.Point(292, 11)
        Me.PreView.Margin = New System.Windows.Forms.Padding(0)
        Me.PreView.Name = "PreView"
        Me.PreView.Size = New System.Drawing.Size(433, 436)
        Me.PreView.TabIndex = 102
        Me.PreView.TabStop = False
        '
        'DXFTabs
        '
        Me.DXFTabs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DXFTabs.Controls.Add(Me.ObjectsTab)
        Me.DXFTabs.Controls.Add(Me.PropertiesTab)
        Me.DXFTabs.ItemSize = New System.Drawing.Size(95, 56)
        Me.DXFTabs.Location = New System.Drawing.Point(9, 11)
        Me.DXFTabs.Margin = New System.Windows.Forms.Padding(0, 0, 8, 8)
        Me.DXFTabs.Name = "DXFTabs"
        Me.DXFTabs.Padding = New System.Drawing.Point(0, 0)
        Me.DXFTabs.SelectedIndex = 0
        Me.DXFTabs.Size = New System.Drawing.Size(275, 372)
        Me.DXFTabs.TabIndex = 103
        '
        'ObjectsTab
        '
        Me.ObjectsTab.Controls.Add(Me.Polyline)
        Me.ObjectsTab.Controls.Add(Me.DownB)
        Me.ObjectsTab.Controls.Add(Me.UpB)
        Me.ObjectsTab.Controls.Add(Me.Reverse)
        Me.ObjectsTab.Controls.Add(Me.ObjectsList)
        Me.ObjectsTab.Location = New System.Drawing.Point(4, 60)
        Me.ObjectsTab.Margin = New System.Windows.Forms.Padding(0)
        Me.ObjectsTab.Name = "ObjectsTab"
        Me.ObjectsTab.Size = New System.Drawing.Size(267, 308)
        Me.ObjectsTab.TabIndex = 1
        Me.ObjectsTab.Text = "Objects"
        Me.ObjectsTab.UseVisualStyleBackColor = True
        '
        'DownB
        '
        Me.DownB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DownB.Enabled = False
        Me.DownB.Location = New System.Drawing.Point(203, 244)
        Me.DownB.Margin = New System.Windows.Forms.Padding(8)
        Me.DownB.Name = "DownB"
        Me.DownB.Size = New System.Drawing.Size(56, 56)
        Me.DownB.TabIndex = 103
        Me.DownB.Text = "D"
        Me.DownB.UseVisualStyleBackColor = True
        '
        'UpB
        '
        Me.UpB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpB.Enabled = False
        Me.UpB.Location = New System.Drawing.Point(139, 244)
        Me.UpB.Margin = New System.Windows.Forms.Padding(8, 8, 0, 8)
        Me.UpB.Name = "UpB"
        Me.UpB.Size = New System.Drawing.Size(56, 56)
        Me.UpB.TabIndex = 102
        Me.UpB.Text = "U"
        Me.UpB.UseVisualStyleBackColor = True
        '
        'Reverse
        '
        Me.Reverse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Reverse.Enabled = False
        Me.Reverse.Location = New System.Drawing.Point(8, 244)
        Me.Reverse.Margin = New System.Windows.Forms.Padding(8)
        Me.Reverse.Name = "Reverse"
        Me.Reverse.Size = New System.Drawing.Size(56, 56)
        Me.Reverse.TabIndex = 101
        Me.Reverse.Text = "R"
        Me.Reverse.UseVisualStyleBackColor = True
        '
        'ObjectsList
        '
        Me.ObjectsList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ObjectsList.HorizontalExtent = 8
        Me.ObjectsList.Location = New System.Drawing.Point(8, 49)
        Me.ObjectsList.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.ObjectsList.Name = "ObjectsList"
        Me.ObjectsList.ScrollAlwaysVisible = True
        Me.ObjectsList.Size = New System.Drawing.Size(251, 186)
        Me.ObjectsList.TabIndex = 0
        '
        'PropertiesTab
        '
        Me.PropertiesTab.Controls.Add(Me.ZDownL)
        Me.PropertiesTab.Controls.Add(Me.ZDownT)
        Me.PropertiesTab.Controls.Add(Me.Feed)
        Me.PropertiesTab.Controls.Add(Me.FeedL)
        Me.PropertiesTab.Controls.Add(Me.ZUpT)
        Me.PropertiesTab.Controls.Add(Me.ZUpL)
        Me.PropertiesTab.Controls.Add(Me.StartPositionGroup)
        Me.PropertiesTab.Location = New System.Drawing.Point(4, 60)
        Me.PropertiesTab.Name = "PropertiesTab"
        Me.PropertiesTab.Size = New System.Drawing.Size(267, 292)
        Me.PropertiesTab.TabIndex = 0
        Me.PropertiesTab.Text = "Properties"
        Me.PropertiesTab.UseVisualStyleBackColor = True
        '
        'StartPositionGroup
        '
        Me.StartPositionGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StartPositionGroup.Controls.Add(Me.Absolute)
        Me.StartPositionGroup.Controls.Add(Me.PositionGroup)
        Me.StartPositionGroup.Location = New System.Drawing.Point(8, 115)
        Me.StartPositionGroup.Margin = New System.Windows.Forms.Padding(8, 8, 8, 0)
        Me.StartPositionGroup.Name = "StartPositionGroup"
        Me.StartPositionGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.StartPositionGroup.Size = New System.Drawing.Size(251, 122)
        Me.StartPositionGroup.TabIndex = 0
        Me.StartPositionGroup.TabStop = False
        Me.StartPositionGroup.Text = "Start Position"
        '
        'StreamTimer
        '
        Me.StreamTimer.Interval = 50
        '
        'Polyline
        '
        Me.Polyline.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Polyline.Checked = False
        Me.Polyline.Location = New System.Drawing.Point(8, 9)
        Me.Polyline.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.Polyline.MinimumSize = New System.Drawing.Size(0, 32)
        Me.Polyline.Name = "Polyline"
        Me.Polyline.Size = New System.Drawing.Size(251, 32)
        Me.Polyline.TabIndex = 1029
        Me.Polyline.Tag = ""
        Me.Polyline.TextValue = "Polyline Only"
        '
        'DXFEditForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.CButton
        Me.ClientSize = New System.Drawing.Size(734, 456)
        Me.Controls.Add(Me.DXFTabs)
        Me.Controls.Add(Me.PreView)
        Me.Controls.Add(Me.CButton)
        Me.Controls.Add(Me.OkButton)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 478)
        Me.Name = "DXFEditForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.PositionGroup.ResumeLayout(False)
        CType(Me.PreView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DXFTabs.ResumeLayout(False)
        Me.ObjectsTab.ResumeLayout(False)
        Me.PropertiesTab.ResumeLayout(False)
        Me.PropertiesTab.PerformLayout()
        Me.StartPositionGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents FeedL As System.Windows.Forms.Label
    Friend WithEvents ZUpL As System.Windows.Forms.Label
    Friend WithEvents ZUpT As System.Windows.Forms.TextBox
    Friend WithEvents Feed As System.Windows.Forms.TextBox
    Friend WithEvents SP2 As RadControls.BigRadioButton
    Friend WithEvents SP0 As RadControls.BigRadioButton
    Friend WithEvents SP1 As RadControls.BigRadioButton
    Friend WithEvents SP3 As RadControls.BigRadioButton
    Friend WithEvents SP4 As RadControls.BigRadioButton
    Friend WithEvents PositionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ZDownL As System.Windows.Forms.Label
    Friend WithEvents ZDownT As System.Windows.Forms.TextBox
    Friend WithEvents CButton As System.Windows.Forms.Button
    Friend WithEvents Absolute As RadControls.BigCheckBox
    Friend WithEvents PreView As System.Windows.Forms.PictureBox
    Friend WithEvents DXFTabs As System.Windows.Forms.TabControl
    Friend WithEvents PropertiesTab As System.Windows.Forms.TabPage
    Friend WithEvents ObjectsTab As System.Windows.Forms.TabPage
    Friend WithEvents StartPositionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ObjectsList As System.Windows.Forms.CheckedListBox
    Friend WithEvents Reverse As System.Windows.Forms.Button
    Friend WithEvents DownB As System.Windows.Forms.Button
    Friend WithEvents UpB As System.Windows.Forms.Button
    Friend WithEvents StreamTimer As System.Windows.Forms.Timer
    Friend WithEvents Polyline As RadControls.BigCheckBox

End Class
