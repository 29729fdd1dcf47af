<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetTool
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetTool))
        Me.ToolNumber = New System.Windows.Forms.TextBox()
        Me.AdviceL = New System.Windows.Forms.Label()
        Me.OK = New System.Windows.Forms.Button()
        Me.ToolNumberL = New System.Windows.Forms.Label()
        Me.Group = New System.Windows.Forms.GroupBox()
        Me.Cancel = New System.Windows.Forms.Button()
        Me.SettingButton = New System.Windows.Forms.Button()
        Me.CheckTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Group.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolNumber
        '
        Me.ToolNumber.Location = New System.Drawing.Point(230, 131)
        Me.ToolNumber.Margin = New System.Windows.Forms.Padding(8)
        Me.ToolNumber.MaxLength = 2
        Me.ToolNumber.Name = "ToolNumber"
        Me.ToolNumber.Size = New System.Drawing.Size(56, 31)
        Me.ToolNumber.TabIndex = 1
        '
        'AdviceL
        '
        Me.AdviceL.Location = New System.Drawing.Point(8, 30)
        Me.AdviceL.Margin = New System.Windows.Forms.Padding(8)
        Me.AdviceL.Name = "AdviceL"
        Me.AdviceL.Size = New System.Drawing.Size(278, 52)
        Me.AdviceL.TabIndex = 10
        Me.AdviceL.Text = "Please remove tool  or enter tool number"
        '
        'OK
        '
        Me.OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OK.Enabled = False
        Me.OK.Location = New System.Drawing.Point(17, 187)
        Me.OK.Margin = New System.Windows.Forms.Padding(8)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(112, 56)
        Me.OK.TabIndex = 2
        Me.OK.Text = "Ok"
        Me.OK.UseVisualStyleBackColor = True
        '
        'ToolNumberL
        '
        Me.ToolNumberL.AutoSize = True
        Me.ToolNumberL.Location = New System.Drawing.Point(8, 134)
        Me.ToolNumberL.Margin = New System.Windows.Forms.Padding(8)
        Me.ToolNumberL.Name = "ToolNumberL"
        Me.ToolNumberL.Size = New System.Drawing.Size(192, 23)
        Me.ToolNumberL.TabIndex = 11
        Me.ToolNumberL.Text = "Tool number : "
        '
        'Group
        '
        Me.Group.Controls.Add(Me.AdviceL)
        Me.Group.Controls.Add(Me.ToolNumberL)
        Me.Group.Controls.Add(Me.ToolNumber)
        Me.Group.Location = New System.Drawing.Point(9, -1)
        Me.Group.Margin = New System.Windows.Forms.Padding(0)
        Me.Group.Name = "Group"
        Me.Group.Padding = New System.Windows.Forms.Padding(0)
        Me.Group.Size = New System.Drawing.Size(295, 170)
        Me.Group.TabIndex = 0
        Me.Group.TabStop = False
        '
        'Cancel
        '
        Me.Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Image = My.Resources.ExitNew
        Me.Cancel.Location = New System.Drawing.Point(241, 187)
        Me.Cancel.Margin = New System.Windows.Forms.Padding(8)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(56, 56)
        Me.Cancel.TabIndex = 4
        Me.Cancel.UseVisualStyleBackColor = True
        '
        'SettingButton
        '
        Me.SettingButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SettingButton.Image = My.Resources._Option
        Me.SettingButton.Location = New System.Drawing.Point(177, 187)
        Me.SettingButton.Margin = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.SettingButton.Name = "SettingButton"
        Me.SettingButton.Size = New System.Drawing.Size(56, 56)
        Me.SettingButton.TabIndex = 3
        Me.SettingButton.UseVisualStyleBackColor = True
        '
        'CheckTimer
        '
        Me.CheckTimer.Interval = 500
        '
        'SetTool
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(314, 260)
        Me.ControlBox = False
        Me.Controls.Add(Me.SettingButton)
        Me.Controls.Add(Me.Cancel)
        Me.Controls.Add(Me.Group)
        Me.Controls.Add(Me.OK)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetTool"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tool Changer"
        Me.TopMost = True
        Me.Group.ResumeLayout(False)
        Me.Group.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolNumber As System.Windows.Forms.TextBox
    Friend WithEvents AdviceL As System.Windows.Forms.Label
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents ToolNumberL As System.Windows.Forms.Label
    Friend WithEvents Group As System.Windows.Forms.GroupBox
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents SettingButton As System.Windows.Forms.Button
    Friend WithEvents CheckTimer As System.Windows.Forms.Timer
End Class
