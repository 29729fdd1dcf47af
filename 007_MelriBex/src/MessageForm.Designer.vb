<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessageForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MessageForm))
        Me.MainLabel = New System.Windows.Forms.Label()
        Me.MainImage = New System.Windows.Forms.PictureBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.Yes = New System.Windows.Forms.Button()
        Me.No = New System.Windows.Forms.Button()
        Me.YesNo = New System.Windows.Forms.Panel()
        Me.ButtomPanel = New System.Windows.Forms.Panel()
        CType(Me.MainImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.YesNo.SuspendLayout()
        Me.ButtomPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainLabel
        '
        Me.MainLabel.AutoSize = True
        Me.MainLabel.Location = New System.Drawing.Point(77, 31)
        Me.MainLabel.Name = "MainLabel"
        Me.MainLabel.Size = New System.Drawing.Size(101, 23)
        Me.MainLabel.TabIndex = 0
        Me.MainLabel.Text = "Message"
        '
        'MainImage
        '
        Me.MainImage.Image = Global.MelriBex.My.Resources.Resources.Exclamation
        Me.MainImage.Location = New System.Drawing.Point(12, 27)
        Me.MainImage.Name = "MainImage"
        Me.MainImage.Size = New System.Drawing.Size(48, 48)
        Me.MainImage.TabIndex = 1
        Me.MainImage.TabStop = False
        '
        'OK
        '
        Me.OK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OK.Location = New System.Drawing.Point(1, 0)
        Me.OK.Margin = New System.Windows.Forms.Padding(0)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(112, 56)
        Me.OK.TabIndex = 112
        Me.OK.Tag = ""
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Yes
        '
        Me.Yes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Yes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Yes.Location = New System.Drawing.Point(0, 0)
        Me.Yes.Margin = New System.Windows.Forms.Padding(0)
        Me.Yes.Name = "Yes"
        Me.Yes.Size = New System.Drawing.Size(112, 56)
        Me.Yes.TabIndex = 113
        Me.Yes.Tag = ""
        Me.Yes.Text = "Yes"
        Me.Yes.UseVisualStyleBackColor = True
        '
        'No
        '
        Me.No.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.No.ForeColor = System.Drawing.SystemColors.ControlText
        Me.No.Location = New System.Drawing.Point(128, 0)
        Me.No.Margin = New System.Windows.Forms.Padding(0)
        Me.No.Name = "No"
        Me.No.Size = New System.Drawing.Size(112, 56)
        Me.No.TabIndex = 114
        Me.No.Tag = ""
        Me.No.Text = "No"
        Me.No.UseVisualStyleBackColor = True
        '
        'YesNo
        '
        Me.YesNo.Controls.Add(Me.Yes)
        Me.YesNo.Controls.Add(Me.No)
        Me.YesNo.Location = New System.Drawing.Point(114, 0)
        Me.YesNo.Name = "YesNo"
        Me.YesNo.Size = New System.Drawing.Size(241, 56)
        Me.YesNo.TabIndex = 115
        '
        'ButtomPanel
        '
        Me.ButtomPanel.Controls.Add(Me.YesNo)
        Me.ButtomPanel.Controls.Add(Me.OK)
        Me.ButtomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ButtomPanel.Location = New System.Drawing.Point(0, 100)
        Me.ButtomPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtomPanel.Name = "ButtomPanel"
        Me.ButtomPanel.Size = New System.Drawing.Size(394, 72)
        Me.ButtomPanel.TabIndex = 116
        '
        'MessageForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(394, 172)
        Me.Controls.Add(Me.ButtomPanel)
        Me.Controls.Add(Me.MainImage)
        Me.Controls.Add(Me.MainLabel)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(7, 5, 7, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 200)
        Me.Name = "MessageForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Message"
        Me.TopMost = True
        CType(Me.MainImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.YesNo.ResumeLayout(False)
        Me.ButtomPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainLabel As System.Windows.Forms.Label
    Friend WithEvents MainImage As System.Windows.Forms.PictureBox
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Yes As System.Windows.Forms.Button
    Friend WithEvents No As System.Windows.Forms.Button
    Friend WithEvents YesNo As System.Windows.Forms.Panel
    Friend WithEvents ButtomPanel As System.Windows.Forms.Panel
End Class
