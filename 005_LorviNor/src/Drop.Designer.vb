<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Drop
    Inherits System.Windows.Forms.ContainerControl

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Control Designer
    ' It can be modified using the Control Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TitleButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TitleButton
        '
        Me.TitleButton.BackColor = System.Drawing.SystemColors.ControlDark
        Me.TitleButton.Dock = System.Windows.Forms.DockStyle.Top
        Me.TitleButton.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.TitleButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TitleButton.Location = New System.Drawing.Point(0, 0)
        Me.TitleButton.Margin = New System.Windows.Forms.Padding(0)
        Me.TitleButton.Name = "TitleButton"
        Me.TitleButton.Size = New System.Drawing.Size(178, 23)
        Me.TitleButton.TabIndex = 2
        Me.TitleButton.Text = "Title"
        Me.TitleButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TitleButton.UseVisualStyleBackColor = False
        '
        'Drop
        '
        Me.Controls.Add(Me.TitleButton)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MinimumSize = New System.Drawing.Size(64, 29)
        Me.Size = New System.Drawing.Size(178, 245)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TitleButton As System.Windows.Forms.Button
End Class
