<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PasswordForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PasswordForm))
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CButton = New System.Windows.Forms.Button()
        Me.PasswordL = New System.Windows.Forms.Label()
        Me.T = New System.Windows.Forms.MaskedTextBox()
        Me.Group = New System.Windows.Forms.GroupBox()
        Me.Group.SuspendLayout()
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Enabled = False
        Me.OkButton.Location = New System.Drawing.Point(9, 75)
        Me.OkButton.Margin = New System.Windows.Forms.Padding(0)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(112, 56)
        Me.OkButton.TabIndex = 3
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CButton
        '
        Me.CButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CButton.Location = New System.Drawing.Point(183, 75)
        Me.CButton.Margin = New System.Windows.Forms.Padding(0)
        Me.CButton.Name = "CButton"
        Me.CButton.Size = New System.Drawing.Size(112, 56)
        Me.CButton.TabIndex = 4
        Me.CButton.Text = "Cancel"
        Me.CButton.UseVisualStyleBackColor = True
        '
        'PasswordL
        '
        Me.PasswordL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PasswordL.AutoSize = True
        Me.PasswordL.Location = New System.Drawing.Point(7, 27)
        Me.PasswordL.Name = "PasswordL"
        Me.PasswordL.Size = New System.Drawing.Size(114, 23)
        Me.PasswordL.TabIndex = 1
        Me.PasswordL.Text = "Password"
        '
        'T
        '
        Me.T.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.T.AsciiOnly = True
        Me.T.BeepOnError = True
        Me.T.HidePromptOnLeave = True
        Me.T.Location = New System.Drawing.Point(162, 24)
        Me.T.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.T.Mask = "########"
        Me.T.Name = "T"
        Me.T.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.T.PromptChar = Global.Microsoft.VisualBasic.ChrW(45)
        Me.T.Size = New System.Drawing.Size(112, 31)
        Me.T.TabIndex = 0
        Me.T.UseSystemPasswordChar = True
        '
        'Group
        '
        Me.Group.Controls.Add(Me.T)
        Me.Group.Controls.Add(Me.PasswordL)
        Me.Group.Location = New System.Drawing.Point(9, -2)
        Me.Group.Name = "Group"
        Me.Group.Size = New System.Drawing.Size(285, 66)
        Me.Group.TabIndex = 0
        Me.Group.TabStop = False
        '
        'PasswordForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.CButton
        Me.ClientSize = New System.Drawing.Size(304, 140)
        Me.Controls.Add(Me.Group)
        Me.Controls.Add(Me.CButton)
        Me.Controls.Add(Me.OkButton)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PasswordForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TopMost = True
        Me.Group.ResumeLayout(False)
        Me.Group.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CaBucnelbutton As System.Windows.Forms.Button
    Friend WithEvents PasswordL As System.Windows.Forms.Label
    Friend WithEvents T As System.Windows.Forms.MaskedTextBox
    Friend WithEvents CButton As System.Windows.Forms.Button
    Friend WithEvents Group As System.Windows.Forms.GroupBox

End Class
