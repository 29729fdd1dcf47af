<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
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
        Me.OkButton = New System.Windows.Forms.Button
        Me.Copyright = New System.Windows.Forms.Label
        Me.Line = New System.Windows.Forms.Label
        Me.URL = New System.Windows.Forms.LinkLabel
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OkButton.Location = New System.Drawing.Point(107, 178)
        Me.OkButton.Margin = New System.Windows.Forms.Padding(0)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(72, 24)
        Me.OkButton.TabIndex = 7
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'Copyright
        '
        Me.Copyright.AutoSize = True
        Me.Copyright.Location = New System.Drawing.Point(75, 87)
        Me.Copyright.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.Copyright.Name = "Copyright"
        Me.Copyright.Size = New System.Drawing.Size(125, 15)
        Me.Copyright.TabIndex = 11
        Me.Copyright.Text = "© 2009 BRINETO Co."
        '
        'Line
        '
        Me.Line.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Line.AutoSize = True
        Me.Line.Location = New System.Drawing.Point(17, 155)
        Me.Line.Margin = New System.Windows.Forms.Padding(8)
        Me.Line.Name = "Line"
        Me.Line.Size = New System.Drawing.Size(259, 15)
        Me.Line.TabIndex = 12
        Me.Line.Text = "---------------------------------------------------------------"
        '
        'URL
        '
        Me.URL.AutoSize = True
        Me.URL.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.URL.Location = New System.Drawing.Point(75, 132)
        Me.URL.Name = "URL"
        Me.URL.Size = New System.Drawing.Size(105, 15)
        Me.URL.TabIndex = 13
        Me.URL.TabStop = True
        Me.URL.Text = "www.brineto.example"
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.Black
        Me.TitleLabel.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TitleLabel.Location = New System.Drawing.Point(74, 48)
        Me.TitleLabel.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(157, 23)
        Me.TitleLabel.TabIndex = 9
        Me.TitleLabel.Text = "BrinetoPHOTO"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Image = My.Resources.Resources.Icon
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Label2.Location = New System.Drawing.Point(16, 18)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0, 8, 8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 56)
        Me.Label2.TabIndex = 14
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(75, 110)
        Me.Label3.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(122, 15)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Tell : 0900 000 00 00"
        '
        'AboutForm
        '
        Me.AcceptButton = Me.OkButton
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.OkButton
        Me.ClientSize = New System.Drawing.Size(294, 213)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.URL)
        Me.Controls.Add(Me.Copyright)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.Line)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About BrinetoCAM"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents Copyright As System.Windows.Forms.Label
    Friend WithEvents Line As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents URL As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
