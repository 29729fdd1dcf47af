<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResetForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResetForm))
        Me.BOK = New System.Windows.Forms.Button
        Me.BCancel = New System.Windows.Forms.Button
        Me.P1 = New System.Windows.Forms.TextBox
        Me.P2 = New System.Windows.Forms.TextBox
        Me.P3 = New System.Windows.Forms.TextBox
        Me.P4 = New System.Windows.Forms.TextBox
        Me.MainLabel = New System.Windows.Forms.Label
        Me.SS = New System.Windows.Forms.Label
        Me.CS = New System.Windows.Forms.Label
        Me.Group = New System.Windows.Forms.GroupBox
        Me.Group.SuspendLayout()
        Me.SuspendLayout()
        '
        'BOK
        '
        Me.BOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BOK.Location = New System.Drawing.Point(9, 194)
        Me.BOK.Margin = New System.Windows.Forms.Padding(0)
        Me.BOK.Name = "BOK"
        Me.BOK.Size = New System.Drawing.Size(112, 56)
        Me.BOK.TabIndex = 10
        Me.BOK.Text = "OK"
        Me.BOK.UseVisualStyleBackColor = True
        '
        'BCancel
        '
        Me.BCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BCancel.Location = New System.Drawing.Point(279, 194)
        Me.BCancel.Margin = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.BCancel.Name = "BCancel"
        Me.BCancel.Size = New System.Drawing.Size(112, 56)
        Me.BCancel.TabIndex = 11
        Me.BCancel.Text = "Cancel"
        Me.BCancel.UseVisualStyleBackColor = True
        '
        'P1
        '
        Me.P1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.P1.Location = New System.Drawing.Point(11, 144)
        Me.P1.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.P1.MaxLength = 4
        Me.P1.Name = "P1"
        Me.P1.Size = New System.Drawing.Size(84, 31)
        Me.P1.TabIndex = 4
        '
        'P2
        '
        Me.P2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.P2.Location = New System.Drawing.Point(103, 144)
        Me.P2.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.P2.MaxLength = 4
        Me.P2.Name = "P2"
        Me.P2.Size = New System.Drawing.Size(84, 31)
        Me.P2.TabIndex = 5
        '
        'P3
        '
        Me.P3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.P3.Location = New System.Drawing.Point(195, 144)
        Me.P3.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.P3.MaxLength = 4
        Me.P3.Name = "P3"
        Me.P3.Size = New System.Drawing.Size(84, 31)
        Me.P3.TabIndex = 6
        '
        'P4
        '
        Me.P4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.P4.Location = New System.Drawing.Point(287, 144)
        Me.P4.Margin = New System.Windows.Forms.Padding(8, 0, 0, 8)
        Me.P4.MaxLength = 4
        Me.P4.Name = "P4"
        Me.P4.Size = New System.Drawing.Size(84, 31)
        Me.P4.TabIndex = 7
        '
        'MainLabel
        '
        Me.MainLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MainLabel.AutoSize = True
        Me.MainLabel.Location = New System.Drawing.Point(7, 113)
        Me.MainLabel.Margin = New System.Windows.Forms.Padding(8)
        Me.MainLabel.Name = "MainLabel"
        Me.MainLabel.Size = New System.Drawing.Size(218, 23)
        Me.MainLabel.TabIndex = 3
        Me.MainLabel.Text = "Enter Reset Code"
        '
        'SS
        '
        Me.SS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SS.AutoSize = True
        Me.SS.Location = New System.Drawing.Point(7, 59)
        Me.SS.Margin = New System.Windows.Forms.Padding(8, 8, 8, 0)
        Me.SS.Name = "SS"
        Me.SS.Size = New System.Drawing.Size(257, 23)
        Me.SS.TabIndex = 2
        Me.SS.Text = "Software  Serial  :"
        '
        'CS
        '
        Me.CS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CS.AutoSize = True
        Me.CS.Location = New System.Drawing.Point(7, 28)
        Me.CS.Margin = New System.Windows.Forms.Padding(8, 8, 8, 0)
        Me.CS.Name = "CS"
        Me.CS.Size = New System.Drawing.Size(257, 23)
        Me.CS.TabIndex = 1
        Me.CS.Text = "Controller Serial :"
        '
        'Group
        '
        Me.Group.Controls.Add(Me.P1)
        Me.Group.Controls.Add(Me.CS)
        Me.Group.Controls.Add(Me.P2)
        Me.Group.Controls.Add(Me.SS)
        Me.Group.Controls.Add(Me.P3)
        Me.Group.Controls.Add(Me.MainLabel)
        Me.Group.Controls.Add(Me.P4)
        Me.Group.Location = New System.Drawing.Point(9, -2)
        Me.Group.Name = "Group"
        Me.Group.Size = New System.Drawing.Size(382, 186)
        Me.Group.TabIndex = 0
        Me.Group.TabStop = False
        '
        'ResetForm
        '
        Me.AcceptButton = Me.BOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.BCancel
        Me.ClientSize = New System.Drawing.Size(401, 259)
        Me.Controls.Add(Me.Group)
        Me.Controls.Add(Me.BOK)
        Me.Controls.Add(Me.BCancel)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ResetForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.Group.ResumeLayout(False)
        Me.Group.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BOK As System.Windows.Forms.Button
    Friend WithEvents BCancel As System.Windows.Forms.Button
    Friend WithEvents P1 As System.Windows.Forms.TextBox
    Friend WithEvents P2 As System.Windows.Forms.TextBox
    Friend WithEvents P3 As System.Windows.Forms.TextBox
    Friend WithEvents P4 As System.Windows.Forms.TextBox
    Friend WithEvents MainLabel As System.Windows.Forms.Label
    Friend WithEvents SS As System.Windows.Forms.Label
    Friend WithEvents CS As System.Windows.Forms.Label
    Friend WithEvents Group As System.Windows.Forms.GroupBox
End Class
