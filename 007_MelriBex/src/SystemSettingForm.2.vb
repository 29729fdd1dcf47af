Partial Public Class SystemSettingForm
    Inherits System.Windows.Forms.Form

    Private Sub BOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Passes Nothing for sender and e, so BApply_Click must not read either. Settings are
        ' applied before Close so the closing handler sees any change they made.
        BApply_Click(Nothing, Nothing)
        Me.Close()
    End Sub

    Private Sub BCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Hotkeys are initialized first and the saved setting is then loaded on top, so hotkey
        ' edits not saved are dropped.
        ShortcutModule.InitializeHotkey()
        ShortcutModule.LoadHotkeySetting()
        Me.Close()
    End Sub

    Private Sub SettingForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' The result reports whether anything changed, not which button closed the form, so Cancel
        ' can still give OK if DataChanged was set earlier.
        If DataChanged = True Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If

    End Sub

    Private Sub SettingForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Model and serial are read only when the controller is enabled.
        If MainForm.RPC.Enabled = True Then
            Me.Icon = My.Resources._On
            Me.Text = MainForm.RPC.Model & "  [ Serial : " & MainForm.RPC.Serial & " ]"
        Else
            Me.Icon = My.Resources.Off
            Me.Text = "No BrinetoPC Detected."
        End If

        ' Both Change buttons start disabled on each load.
        ChangeI.Enabled = False
        ChangeO.Enabled = False

        ' Reset on every load so a change from an earlier showing of the form does not yield OK.
        DataChanged = False


        SetSetting()
        ' Runs after SetSetting so enabling is decided from the loaded values.
        MainModule.CheckControlsEnabled(Me)

    End Sub

End Class
