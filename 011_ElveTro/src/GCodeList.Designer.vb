<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class GCodeList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ListScroll = New System.Windows.Forms.VScrollBar()
        Me.MainToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.PB = New System.Windows.Forms.PictureBox()
        CType(Me.PB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListScroll
        '
        Me.ListScroll.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListScroll.Enabled = False
        Me.ListScroll.LargeChange = 1
        Me.ListScroll.Location = New System.Drawing.Point(331, 0)
        Me.ListScroll.Maximum = 1
        Me.ListScroll.Minimum = 1
        Me.ListScroll.Name = "ListScroll"
        Me.ListScroll.Size = New System.Drawing.Size(18, 195)
        Me.ListScroll.TabIndex = 0
        Me.ListScroll.Value = 1
        '
        'MainToolTip
        '
        Me.MainToolTip.AutoPopDelay = 8000
        Me.MainToolTip.InitialDelay = 500
        Me.MainToolTip.ReshowDelay = 100
        '
        'PB
        '
        Me.PB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PB.Location = New System.Drawing.Point(8, 8)
        Me.PB.Margin = New System.Windows.Forms.Padding(8, 8, 8, 7)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(315, 180)
        Me.PB.TabIndex = 1
        Me.PB.TabStop = False
        '
        'GCodeList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.PB)
        Me.Controls.Add(Me.ListScroll)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Margin = New System.Windows.Forms.Padding(8)
        Me.MinimumSize = New System.Drawing.Size(112, 46)
        Me.Name = "GCodeList"
        Me.Size = New System.Drawing.Size(349, 195)
        CType(Me.PB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListScroll As System.Windows.Forms.VScrollBar
    Friend WithEvents PB As System.Windows.Forms.PictureBox
    Friend WithEvents MainToolTip As System.Windows.Forms.ToolTip

End Class
