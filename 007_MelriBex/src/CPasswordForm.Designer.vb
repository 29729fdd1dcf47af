<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CPasswordForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CPasswordForm))
        Me.ComfirmT = New System.Windows.Forms.MaskedTextBox()
        Me.ComfirmL = New System.Windows.Forms.Label()
        Me.CButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.PasswordT = New System.Windows.Forms.MaskedTextBox()
        Me.PasswordL = New System.Windows.Forms.Label()
        Me.Group = New System.Windows.Forms.GroupBox()
        Me.Group.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComfirmT
        '
        Me.ComfirmT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComfirmT.AsciiOnly = True
        Me.ComfirmT.BeepOnError = True
        Me.ComfirmT.HidePromptOnLeave = True
        Me.ComfirmT.Location = New System.Drawing.Point(162, 70)
        Me.ComfirmT.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.ComfirmT.Mask = "########"
        Me.ComfirmT.Name = "ComfirmT"
        Me.ComfirmT.PromptChar = Global.Microsoft.VisualBasic.ChrW(45)
        Me.ComfirmT.Size = New System.Drawing.Size(112, 31)
        Me.ComfirmT.TabIndex = 1
        Me.ComfirmT.UseSystemPasswordChar = True
        '
        'ComfirmL
        '
        Me.ComfirmL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComfirmL.AutoSize = True
        Me.ComfirmL.Location = New System.Drawing.Point(7, 73)
        Me.ComfirmL.Name = "ComfirmL"
        Me.ComfirmL.Size = New System.Drawing.Size(101, 23)
        Me.ComfirmL.TabIndex = 14
        Me.ComfirmL.Text = "Comfirm"
        '
        'CButton
        '
        Me.CButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CButton.Location = New System.Drawing.Point(183, 120)
        Me.CButton.Margin = New System.Windows.Forms.Padding(0)
        Me.CButton.Name = "CButton"
        Me.CButton.Size = New System.Drawing.Size(112, 56)
        Me.CButton.TabIndex = 3
        Me.CButton.Text = "Cancel"
        Me.CButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(9, 120)
        Me.OkButton.Margin = New System.Windows.Forms.Padding(0)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(112, 56)
        Me.OkButton.TabIndex = 2
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'PasswordT
        '
        Me.PasswordT.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PasswordT.AsciiOnly = True
        Me.PasswordT.BeepOnError = True
        Me.PasswordT.HidePromptOnLeave = True
        Me.PasswordT.Location = New System.Drawing.Point(162, 24)
        Me.PasswordT.Margin = New System.Windows.Forms.Padding(0, 8, 16, 0)
        Me.PasswordT.Mask = "########"
        Me.PasswordT.Name = "PasswordT"
        Me.PasswordT.PromptChar = Global.Microsoft.VisualBasic.ChrW(45)
        Me.PasswordT.Size = New System.Drawing.Size(112, 31)
        Me.PasswordT.TabIndex = 0
        Me.PasswordT.UseSystemPasswordChar = True
        '
        'PasswordL
        '
        Me.PasswordL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PasswordL.AutoSize = True
        Me.PasswordL.Location = New System.Drawing.Point(7, 27)
        Me.PasswordL.Name = "PasswordL"
        Me.PasswordL.Size = New System.Drawing.Size(114, 23)
        Me.PasswordL.TabIndex = 16
        Me.PasswordL.Text = "Password"
        '
        'Group
        '
        Me.Group.Controls.Add(Me.ComfirmT)
        Me.Group.Controls.Add(Me.PasswordT)
        Me.Group.Controls.Add(Me.ComfirmL)
        Me.Group.Controls.Add(Me.PasswordL)
        Me.Group.Location = New System.Drawing.Point(9, -2)
        Me.Group.Name = "Group"
        Me.Group.Size = New System.Drawing.Size(285, 112)
        Me.Group.TabIndex = 0
        Me.Group.TabStop = False
        '
        'CPasswordForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(304, 185)
        Me.Controls.Add(Me.Group)
        Me.Controls.Add(Me.CButton)
        Me.Controls.Add(Me.OkButton)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CPasswordForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TopMost = True
        Me.Group.ResumeLayout(False)
        Me.Group.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComfirmT As System.Windows.Forms.MaskedTextBox
    Friend WithEvents ComfirmL As System.Windows.Forms.Label
    Friend WithEvents CButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents PasswordT As System.Windows.Forms.MaskedTextBox
    Friend WithEvents PasswordL As System.Windows.Forms.Label
    Friend WithEvents Group As GroupBox
End Class
