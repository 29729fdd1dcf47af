<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShortcutSettingForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShortcutSettingForm))
        Me.BCancel = New System.Windows.Forms.Button()
        Me.BApply = New System.Windows.Forms.Button()
        Me.BOK = New System.Windows.Forms.Button()
        Me.ExportSetting = New System.Windows.Forms.SaveFileDialog()
        Me.ImportSetting = New System.Windows.Forms.OpenFileDialog()
        Me.ChangeHotkey = New System.Windows.Forms.Button()
        Me.KeyboardLable = New System.Windows.Forms.Label()
        Me.DefaultHotkey = New System.Windows.Forms.Button()
        Me.KeyboardList = New System.Windows.Forms.ListView()
        Me.ActionColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HotkeyColumn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.KeyboardEnabled = New RadControls.BigCheckBox()
        Me.SuspendLayout()
        '
        'BCancel
        '
        Me.BCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BCancel.Location = New System.Drawing.Point(659, 323)
        Me.BCancel.Margin = New System.Windows.Forms.Padding(8)
        Me.BCancel.Name = "BCancel"
        Me.BCancel.Size = New System.Drawing.Size(112, 56)
        Me.BCancel.TabIndex = 7
        Me.BCancel.Text = "Cancel"
        Me.BCancel.UseVisualStyleBackColor = True
        '
        'BApply
        '
        Me.BApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BApply.Location = New System.Drawing.Point(659, 81)
        Me.BApply.Margin = New System.Windows.Forms.Padding(8)
        Me.BApply.Name = "BApply"
        Me.BApply.Size = New System.Drawing.Size(112, 56)
        Me.BApply.TabIndex = 6
        Me.BApply.Tag = "FPBJ"
        Me.BApply.Text = "Apply"
        Me.BApply.UseVisualStyleBackColor = True
        '
        'BOK
        '
        Me.BOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BOK.Location = New System.Drawing.Point(659, 17)
        Me.BOK.Margin = New System.Windows.Forms.Padding(8)
        Me.BOK.Name = "BOK"
        Me.BOK.Size = New System.Drawing.Size(112, 56)
        Me.BOK.TabIndex = 5
        Me.BOK.Tag = "FPBJ"
        Me.BOK.Text = "OK"
        Me.BOK.UseVisualStyleBackColor = True
        '
        'ExportSetting
        '
        Me.ExportSetting.Filter = "BRINETO Setting Format|*.rsf"
        '
        'ImportSetting
        '
        Me.ImportSetting.Filter = "BRINETO Setting Format|*.rsf"
        '
        'ChangeHotkey
        '
        Me.ChangeHotkey.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChangeHotkey.Enabled = False
        Me.ChangeHotkey.Location = New System.Drawing.Point(17, 323)
        Me.ChangeHotkey.Margin = New System.Windows.Forms.Padding(8)
        Me.ChangeHotkey.Name = "ChangeHotkey"
        Me.ChangeHotkey.Size = New System.Drawing.Size(112, 56)
        Me.ChangeHotkey.TabIndex = 3
        Me.ChangeHotkey.Tag = ""
        Me.ChangeHotkey.Text = "Change"
        Me.ChangeHotkey.UseVisualStyleBackColor = True
        '
        'KeyboardLable
        '
        Me.KeyboardLable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KeyboardLable.BackColor = System.Drawing.SystemColors.Control
        Me.KeyboardLable.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.KeyboardLable.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.KeyboardLable.Location = New System.Drawing.Point(17, 57)
        Me.KeyboardLable.Margin = New System.Windows.Forms.Padding(8)
        Me.KeyboardLable.Name = "KeyboardLable"
        Me.KeyboardLable.Size = New System.Drawing.Size(634, 28)
        Me.KeyboardLable.TabIndex = 1
        Me.KeyboardLable.Text = "Action                      Shortcut"
        Me.KeyboardLable.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DefaultHotkey
        '
        Me.DefaultHotkey.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DefaultHotkey.Location = New System.Drawing.Point(145, 323)
        Me.DefaultHotkey.Margin = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.DefaultHotkey.Name = "DefaultHotkey"
        Me.DefaultHotkey.Size = New System.Drawing.Size(112, 56)
        Me.DefaultHotkey.TabIndex = 4
        Me.DefaultHotkey.Tag = ""
        Me.DefaultHotkey.Text = "Default"
        Me.DefaultHotkey.UseVisualStyleBackColor = True
        '
        'KeyboardList
        '
        Me.KeyboardList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KeyboardList.AutoArrange = False
        Me.KeyboardList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ActionColumn, Me.HotkeyColumn})
        Me.KeyboardList.FullRowSelect = True
        Me.KeyboardList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.KeyboardList.HideSelection = False
        Me.KeyboardList.LabelWrap = False
        Me.KeyboardList.Location = New System.Drawing.Point(17, 84)
        Me.KeyboardList.Margin = New System.Windows.Forms.Padding(8, 0, 8, 8)
        Me.KeyboardList.MultiSelect = False
        Me.KeyboardList.Name = "KeyboardList"
        Me.KeyboardList.Size = New System.Drawing.Size(634, 231)
        Me.KeyboardList.TabIndex = 2
        Me.KeyboardList.UseCompatibleStateImageBehavior = False
        Me.KeyboardList.View = System.Windows.Forms.View.Details
        '
        'ActionColumn
        '
        Me.ActionColumn.Text = "Action"
        Me.ActionColumn.Width = 365
        '
        'HotkeyColumn
        '
        Me.HotkeyColumn.Text = "Hotkey"
        Me.HotkeyColumn.Width = 244
        '
        'KeyboardEnabled
        '
        Me.KeyboardEnabled.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KeyboardEnabled.Checked = False
        Me.KeyboardEnabled.Location = New System.Drawing.Point(17, 17)
        Me.KeyboardEnabled.Margin = New System.Windows.Forms.Padding(8, 8, 0, 0)
        Me.KeyboardEnabled.MinimumSize = New System.Drawing.Size(0, 32)
        Me.KeyboardEnabled.Name = "KeyboardEnabled"
        Me.KeyboardEnabled.Size = New System.Drawing.Size(632, 32)
        Me.KeyboardEnabled.TabIndex = 0
        Me.KeyboardEnabled.Tag = ""
        Me.KeyboardEnabled.TextValue = "Keyboard Enabled"
        '
        'ShortcutSettingForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(788, 396)
        Me.Controls.Add(Me.KeyboardEnabled)
        Me.Controls.Add(Me.ChangeHotkey)
        Me.Controls.Add(Me.KeyboardLable)
        Me.Controls.Add(Me.BOK)
        Me.Controls.Add(Me.DefaultHotkey)
        Me.Controls.Add(Me.BApply)
        Me.Controls.Add(Me.KeyboardList)
        Me.Controls.Add(Me.BCancel)
        Me.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ShortcutSettingForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Shortcut Setting"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BCancel As System.Windows.Forms.Button
    Friend WithEvents BApply As System.Windows.Forms.Button
    Friend WithEvents BOK As System.Windows.Forms.Button
    Friend WithEvents ExportSetting As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ImportSetting As System.Windows.Forms.OpenFileDialog
    Friend WithEvents KeyboardList As System.Windows.Forms.ListView
    Friend WithEvents ActionColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents HotkeyColumn As System.Windows.Forms.ColumnHeader
    Friend WithEvents DefaultHotkey As System.Windows.Forms.Button
    Friend WithEvents KeyboardLable As System.Windows.Forms.Label
    Friend WithEvents ChangeHotkey As System.Windows.Forms.Button
    Friend WithEvents KeyboardEnabled As RadControls.BigCheckBox
End Class
