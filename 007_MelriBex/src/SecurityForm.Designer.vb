<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SecurityForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SecurityForm))
        Me.SecurePasswordSubmit = New System.Windows.Forms.Button()
        Me.AdminGroup = New System.Windows.Forms.GroupBox()
        Me.KeyPicture = New System.Windows.Forms.Label()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.TimeGroup = New System.Windows.Forms.GroupBox()
        Me.Panel = New System.Windows.Forms.Panel()
        Me.TimeList = New System.Windows.Forms.ListBox()
        Me.TimeLabel = New System.Windows.Forms.Label()
        Me.TimeButton = New System.Windows.Forms.Button()
        Me.AdminGroup.SuspendLayout()
        Me.TimeGroup.SuspendLayout()
        Me.Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SecurePasswordSubmit
        '
        Me.SecurePasswordSubmit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SecurePasswordSubmit.Location = New System.Drawing.Point(115, 46)
        Me.SecurePasswordSubmit.Margin = New System.Windows.Forms.Padding(8, 16, 8, 8)
        Me.SecurePasswordSubmit.Name = "SecurePasswordSubmit"
        Me.SecurePasswordSubmit.Size = New System.Drawing.Size(112, 56)
        Me.SecurePasswordSubmit.TabIndex = 1
        Me.SecurePasswordSubmit.Tag = ""
        Me.SecurePasswordSubmit.Text = "Change"
        Me.SecurePasswordSubmit.UseVisualStyleBackColor = True
        '
        'AdminGroup
        '
        Me.AdminGroup.Controls.Add(Me.KeyPicture)
        Me.AdminGroup.Controls.Add(Me.SecurePasswordSubmit)
        Me.AdminGroup.Location = New System.Drawing.Point(9, 285)
        Me.AdminGroup.Margin = New System.Windows.Forms.Padding(0, 0, 0, 8)
        Me.AdminGroup.Name = "AdminGroup"
        Me.AdminGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.AdminGroup.Size = New System.Drawing.Size(235, 110)
        Me.AdminGroup.TabIndex = 0
        Me.AdminGroup.TabStop = False
        Me.AdminGroup.Tag = "~A"
        Me.AdminGroup.Text = "Admin Password"
        '
        'KeyPicture
        '
        Me.KeyPicture.Image = My.Resources.Resources.Key
        Me.KeyPicture.Location = New System.Drawing.Point(4, 40)
        Me.KeyPicture.Name = "KeyPicture"
        Me.KeyPicture.Size = New System.Drawing.Size(65, 62)
        Me.KeyPicture.TabIndex = 2
        Me.KeyPicture.Tag = ""
        '
        'Cancel
        '
        Me.Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(294, 340)
        Me.Cancel.Margin = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(112, 56)
        Me.Cancel.TabIndex = 3
        Me.Cancel.Tag = ""
        Me.Cancel.Text = "Close"
        Me.Cancel.UseVisualStyleBackColor = True
        '
        'TimeGroup
        '
        Me.TimeGroup.Controls.Add(Me.Panel)
        Me.TimeGroup.Controls.Add(Me.TimeLabel)
        Me.TimeGroup.Controls.Add(Me.TimeButton)
        Me.TimeGroup.Location = New System.Drawing.Point(9, 9)
        Me.TimeGroup.Margin = New System.Windows.Forms.Padding(0)
        Me.TimeGroup.Name = "TimeGroup"
        Me.TimeGroup.Padding = New System.Windows.Forms.Padding(0)
        Me.TimeGroup.Size = New System.Drawing.Size(397, 263)
        Me.TimeGroup.TabIndex = 10
        Me.TimeGroup.TabStop = False
        Me.TimeGroup.Tag = "~A"
        Me.TimeGroup.Text = "Time Condition"
        '
        'Panel
        '
        Me.Panel.BackColor = System.Drawing.SystemColors.Window
        Me.Panel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel.Controls.Add(Me.TimeList)
        Me.Panel.Location = New System.Drawing.Point(10, 42)
        Me.Panel.Margin = New System.Windows.Forms.Padding(8, 8, 0, 8)
        Me.Panel.Name = "Panel"
        Me.Panel.Size = New System.Drawing.Size(256, 178)
        Me.Panel.TabIndex = 11
        '
        'TimeList
        '
        Me.TimeList.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TimeList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TimeList.FormattingEnabled = True
        Me.TimeList.HorizontalExtent = 4
        Me.TimeList.ItemHeight = 23
        Me.TimeList.Location = New System.Drawing.Point(8, 8)
        Me.TimeList.Margin = New System.Windows.Forms.Padding(8, 8, 0, 8)
        Me.TimeList.Name = "TimeList"
        Me.TimeList.Size = New System.Drawing.Size(238, 161)
        Me.TimeList.TabIndex = 12
        Me.TimeList.Tag = ""
        '
        'TimeLabel
        '
        Me.TimeLabel.AutoSize = True
        Me.TimeLabel.Location = New System.Drawing.Point(6, 230)
        Me.TimeLabel.Name = "TimeLabel"
        Me.TimeLabel.Size = New System.Drawing.Size(296, 23)
        Me.TimeLabel.TabIndex = 14
        Me.TimeLabel.Text = "Tota time : 0000:00:00"
        '
        'TimeButton
        '
        Me.TimeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TimeButton.Enabled = False
        Me.TimeButton.Location = New System.Drawing.Point(275, 164)
        Me.TimeButton.Margin = New System.Windows.Forms.Padding(8, 16, 8, 8)
        Me.TimeButton.Name = "TimeButton"
        Me.TimeButton.Size = New System.Drawing.Size(112, 56)
        Me.TimeButton.TabIndex = 13
        Me.TimeButton.Tag = ""
        Me.TimeButton.Text = "Change"
        Me.TimeButton.UseVisualStyleBackColor = True
        '
        'SecurityForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(417, 405)
        Me.Controls.Add(Me.TimeGroup)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.AdminGroup)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SecurityForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Security"
        Me.AdminGroup.ResumeLayout(False)
        Me.TimeGroup.ResumeLayout(False)
        Me.TimeGroup.PerformLayout()
        Me.Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SecurePasswordSubmit As System.Windows.Forms.Button
    Friend WithEvents AdminGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents TimeGroup As System.Windows.Forms.GroupBox
    Friend WithEvents TimeButton As System.Windows.Forms.Button
    Friend WithEvents TimeList As System.Windows.Forms.ListBox
    Friend WithEvents TimeLabel As System.Windows.Forms.Label
    Friend WithEvents Panel As System.Windows.Forms.Panel
    Friend WithEvents KeyPicture As System.Windows.Forms.Label
End Class
