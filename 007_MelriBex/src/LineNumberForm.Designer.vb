<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LineNumberForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LineNumberForm))
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CButton = New System.Windows.Forms.Button()
        Me.LineNumberValueL = New System.Windows.Forms.Label()
        Me.Group = New System.Windows.Forms.GroupBox()
        Me.LineNumberValue = New System.Windows.Forms.TextBox()
        Me.Group.SuspendLayout()
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Enabled = False
        Me.OkButton.Location = New System.Drawing.Point(9, 76)
        Me.OkButton.Margin = New System.Windows.Forms.Padding(0)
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
        Me.CButton.Location = New System.Drawing.Point(216, 76)
        Me.CButton.Margin = New System.Windows.Forms.Padding(0)
        Me.CButton.Name = "CButton"
        Me.CButton.Size = New System.Drawing.Size(112, 56)
        Me.CButton.TabIndex = 11
        Me.CButton.Text = "Cancel"
        Me.CButton.UseVisualStyleBackColor = True
        '
        'LineNumberValueL
        '
        Me.LineNumberValueL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineNumberValueL.AutoSize = True
        Me.LineNumberValueL.Location = New System.Drawing.Point(6, 28)
        Me.LineNumberValueL.Name = "LineNumberValueL"
        Me.LineNumberValueL.Size = New System.Drawing.Size(153, 23)
        Me.LineNumberValueL.TabIndex = 20
        Me.LineNumberValueL.Text = "Line Number"
        '
        'Group
        '
        Me.Group.Controls.Add(Me.LineNumberValue)
        Me.Group.Controls.Add(Me.LineNumberValueL)
        Me.Group.Location = New System.Drawing.Point(9, -2)
        Me.Group.Name = "Group"
        Me.Group.Size = New System.Drawing.Size(316, 67)
        Me.Group.TabIndex = 0
        Me.Group.TabStop = False
        '
        'LineNumberValue
        '
        Me.LineNumberValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LineNumberValue.Location = New System.Drawing.Point(182, 25)
        Me.LineNumberValue.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.LineNumberValue.Name = "LineNumberValue"
        Me.LineNumberValue.Size = New System.Drawing.Size(123, 31)
        Me.LineNumberValue.TabIndex = 1
        '
        'LineNumberForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.CButton
        Me.ClientSize = New System.Drawing.Size(337, 141)
        Me.Controls.Add(Me.Group)
        Me.Controls.Add(Me.CButton)
        Me.Controls.Add(Me.OkButton)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LineNumberForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "G-Code Line Number"
        Me.TopMost = True
        Me.Group.ResumeLayout(False)
        Me.Group.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CaBucnelbutton As System.Windows.Forms.Button
    Friend WithEvents LineNumberValueL As System.Windows.Forms.Label
    Friend WithEvents CButton As System.Windows.Forms.Button
    Friend WithEvents Group As System.Windows.Forms.GroupBox
    Friend WithEvents LineNumberValue As System.Windows.Forms.TextBox

End Class
