<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScaleForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScaleForm))
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CButton = New System.Windows.Forms.Button()
        Me.XFValueL = New System.Windows.Forms.Label()
        Me.Group = New System.Windows.Forms.GroupBox()
        Me.ZFValue = New System.Windows.Forms.TextBox()
        Me.ZFValueL = New System.Windows.Forms.Label()
        Me.YFValue = New System.Windows.Forms.TextBox()
        Me.XFValue = New System.Windows.Forms.TextBox()
        Me.YFValueL = New System.Windows.Forms.Label()
        Me.Group.SuspendLayout()
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(9, 152)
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
        Me.CButton.Location = New System.Drawing.Point(183, 152)
        Me.CButton.Margin = New System.Windows.Forms.Padding(0)
        Me.CButton.Name = "CButton"
        Me.CButton.Size = New System.Drawing.Size(112, 56)
        Me.CButton.TabIndex = 11
        Me.CButton.Text = "Cancel"
        Me.CButton.UseVisualStyleBackColor = True
        '
        'XFValueL
        '
        Me.XFValueL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XFValueL.AutoSize = True
        Me.XFValueL.Location = New System.Drawing.Point(6, 27)
        Me.XFValueL.Name = "XFValueL"
        Me.XFValueL.Size = New System.Drawing.Size(62, 23)
        Me.XFValueL.TabIndex = 20
        Me.XFValueL.Text = "X(%)"
        '
        'Group
        '
        Me.Group.Controls.Add(Me.ZFValue)
        Me.Group.Controls.Add(Me.ZFValueL)
        Me.Group.Controls.Add(Me.YFValue)
        Me.Group.Controls.Add(Me.XFValue)
        Me.Group.Controls.Add(Me.YFValueL)
        Me.Group.Controls.Add(Me.XFValueL)
        Me.Group.Location = New System.Drawing.Point(9, -2)
        Me.Group.Name = "Group"
        Me.Group.Size = New System.Drawing.Size(285, 144)
        Me.Group.TabIndex = 0
        Me.Group.TabStop = False
        '
        'ZFValue
        '
        Me.ZFValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZFValue.Location = New System.Drawing.Point(162, 102)
        Me.ZFValue.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.ZFValue.Name = "ZFValue"
        Me.ZFValue.Size = New System.Drawing.Size(112, 31)
        Me.ZFValue.TabIndex = 3
        '
        'ZFValueL
        '
        Me.ZFValueL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ZFValueL.AutoSize = True
        Me.ZFValueL.Location = New System.Drawing.Point(6, 105)
        Me.ZFValueL.Name = "ZFValueL"
        Me.ZFValueL.Size = New System.Drawing.Size(62, 23)
        Me.ZFValueL.TabIndex = 22
        Me.ZFValueL.Text = "Z(%)"
        '
        'YFValue
        '
        Me.YFValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.YFValue.Location = New System.Drawing.Point(162, 63)
        Me.YFValue.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.YFValue.Name = "YFValue"
        Me.YFValue.Size = New System.Drawing.Size(112, 31)
        Me.YFValue.TabIndex = 2
        '
        'XFValue
        '
        Me.XFValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.XFValue.Location = New System.Drawing.Point(162, 24)
        Me.XFValue.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.XFValue.Name = "XFValue"
        Me.XFValue.Size = New System.Drawing.Size(112, 31)
        Me.XFValue.TabIndex = 1
        '
        'YFValueL
        '
        Me.YFValueL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.YFValueL.AutoSize = True
        Me.YFValueL.Location = New System.Drawing.Point(6, 66)
        Me.YFValueL.Name = "YFValueL"
        Me.YFValueL.Size = New System.Drawing.Size(62, 23)
        Me.YFValueL.TabIndex = 21
        Me.YFValueL.Text = "Y(%)"
        '
        'ScaleForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.CButton
        Me.ClientSize = New System.Drawing.Size(304, 217)
        Me.Controls.Add(Me.Group)
        Me.Controls.Add(Me.CButton)
        Me.Controls.Add(Me.OkButton)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ScaleForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Scale Form"
        Me.TopMost = True
        Me.Group.ResumeLayout(False)
        Me.Group.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CaBucnelbutton As System.Windows.Forms.Button
    Friend WithEvents XFValueL As System.Windows.Forms.Label
    Friend WithEvents CButton As System.Windows.Forms.Button
    Friend WithEvents Group As System.Windows.Forms.GroupBox
    Friend WithEvents YFValue As System.Windows.Forms.TextBox
    Friend WithEvents XFValue As System.Windows.Forms.TextBox
    Friend WithEvents YFValueL As System.Windows.Forms.Label
    Friend WithEvents ZFValue As System.Windows.Forms.TextBox
    Friend WithEvents ZFValueL As System.Windows.Forms.Label
End Class
