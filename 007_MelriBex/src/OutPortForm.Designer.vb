<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutPortForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OutPortForm))
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CButton = New System.Windows.Forms.Button()
        Me.Group = New System.Windows.Forms.GroupBox()
        Me.FKey = New System.Windows.Forms.ComboBox()
        Me.Group.SuspendLayout()
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Enabled = False
        Me.OkButton.Location = New System.Drawing.Point(9, 103)
        Me.OkButton.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(112, 56)
        Me.OkButton.TabIndex = 10
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CButton
        '
        Me.CButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CButton.Location = New System.Drawing.Point(284, 103)
        Me.CButton.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.CButton.Name = "CButton"
        Me.CButton.Size = New System.Drawing.Size(112, 56)
        Me.CButton.TabIndex = 11
        Me.CButton.Text = "Cancel"
        Me.CButton.UseVisualStyleBackColor = True
        '
        'Group
        '
        Me.Group.Controls.Add(Me.FKey)
        Me.Group.Location = New System.Drawing.Point(9, 12)
        Me.Group.Margin = New System.Windows.Forms.Padding(3, 3, 3, 8)
        Me.Group.Name = "Group"
        Me.Group.Padding = New System.Windows.Forms.Padding(0)
        Me.Group.Size = New System.Drawing.Size(387, 79)
        Me.Group.TabIndex = 0
        Me.Group.TabStop = False
        Me.Group.Text = "Function Key"
        '
        'FKey
        '
        Me.FKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FKey.FormattingEnabled = True
        Me.FKey.Location = New System.Drawing.Point(8, 38)
        Me.FKey.Margin = New System.Windows.Forms.Padding(8)
        Me.FKey.Name = "FKey"
        Me.FKey.Size = New System.Drawing.Size(371, 31)
        Me.FKey.TabIndex = 0
        '
        'OutPortForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.CButton
        Me.ClientSize = New System.Drawing.Size(405, 168)
        Me.Controls.Add(Me.Group)
        Me.Controls.Add(Me.CButton)
        Me.Controls.Add(Me.OkButton)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OutPortForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TopMost = True
        Me.Group.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CaBucnelbutton As System.Windows.Forms.Button
    Friend WithEvents CButton As System.Windows.Forms.Button
    Friend WithEvents Group As System.Windows.Forms.GroupBox
    Friend WithEvents FKey As System.Windows.Forms.ComboBox
End Class
