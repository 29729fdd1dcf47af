<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GCodeForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GCodeForm))
        Me.GCode = New System.Windows.Forms.TextBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'GCode
        '
        Me.GCode.AcceptsTab = True
        Me.GCode.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GCode.Location = New System.Drawing.Point(9, 9)
        Me.GCode.Margin = New System.Windows.Forms.Padding(0)
        Me.GCode.MaxLength = 100000000
        Me.GCode.Multiline = True
        Me.GCode.Name = "GCode"
        Me.GCode.ReadOnly = True
        Me.GCode.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.GCode.Size = New System.Drawing.Size(374, 284)
        Me.GCode.TabIndex = 0
        '
        'OK
        '
        Me.OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OK.Location = New System.Drawing.Point(9, 301)
        Me.OK.Margin = New System.Windows.Forms.Padding(0, 8, 0, 0)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(112, 56)
        Me.OK.TabIndex = 1
        Me.OK.Tag = ""
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'GCodeForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.OK
        Me.ClientSize = New System.Drawing.Size(392, 366)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.GCode)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.Name = "GCodeForm"
        Me.Text = "G-Codes  &  M-Codes"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GCode As System.Windows.Forms.TextBox
    Friend WithEvents OK As System.Windows.Forms.Button
End Class
