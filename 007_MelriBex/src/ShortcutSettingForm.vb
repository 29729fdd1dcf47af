''' <summary>
''' Lets the user view and edit the keyboard hotkeys held in the shared Hotkey table. The list shows
''' each entry of type F or O with its modifier-and-key text. Editing a row passes the entry's index
''' and key data to ShortcutForm through SharedKeyIndex and SharedKey, and copies SharedKey back
''' only when that dialog returns OK. Apply saves the table and the enabled flag and then flushes
''' Setting, while Cancel resets and reloads the table so unapplied edits are dropped. DataChanged
''' decides whether the form closes with OK or Cancel.
''' </summary>
Public Class ShortcutSettingForm
    ''' <summary>
    ''' Becomes True once Apply runs and is reset on each load, so a Cancel after an Apply still
    ''' closes with OK.
    ''' </summary>
    Private DataChanged As Boolean
    Private Sub BOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BOK.Click
        ' Routing through the Apply handler saves the settings and sets DataChanged, so the form
        ' closes with OK.
        BApply_Click(Nothing, Nothing)
        Me.Close()
    End Sub

    Private Sub BCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BCancel.Click
        ' Resetting and then reloading the stored settings discards any key changes made since the
        ' last Apply.
        InitializeHotkey()
        LoadHotkeySetting()
        Me.Close()
    End Sub
    
    Private Sub SettingForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If DataChanged Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

   
#Region "Keboard Hotkey"

    Private Sub SettingForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        DataChanged = False
        SetKeyboardHotkey()
    End Sub

    Private Sub SetKeyboardHotkey()
        Dim BColor As Color = KeyboardList.BackColor
        ' Darkens the list background by 4% for striping; for example, a channel of 255 becomes
        ' CInt(244.8) = 245.
        BColor = Color.FromArgb(CInt(BColor.R * (1 - 0.04!)), CInt(BColor.G * (1 - 0.04!)), CInt(BColor.B * (1 - 0.04!)))
        KeyboardList.Items.Clear()
        Dim ListViewItem As ListViewItem
        Dim I As Integer, Key As Keys, KeyName As String
        ' Hotkey is indexed from 1, and entries of other types add no row, so a row's position can
        ' differ from I.
        For I = 1 To HotkeyCount
            Key = Hotkey(I).KeyData
            KeyName = ""
            ' Prefixes are always built in the order Shift, Alt, Ctrl, so Ctrl+Shift+K shows as
            ' "Shift+Ctrl+K".
            If (Key And Keys.Shift) Then KeyName &= "Shift+"
            If (Key And Keys.Alt) Then KeyName &= "Alt+"
            If (Key And Keys.Control) Then KeyName &= "Ctrl+"
            ' With the modifiers masked off, a zero key code adds no subitem and leaves the key
            ' column blank.
            Key = Key And Keys.KeyCode
            Select Case Hotkey(I).Type
                Case HotkeyType.F
                    ListViewItem = KeyboardList.Items.Add(Hotkey(I).Text & " [F]")
                    ListViewItem.Tag = Hotkey(I).KeyData
                    ListViewItem.Name = Hotkey(I).Name
                    If (I And 1) = 0 Then ListViewItem.BackColor = BColor
                    If Key Then ListViewItem.SubItems.Add(KeyName & CType(Key, Keys).ToString)
                Case HotkeyType.O
                    ListViewItem = KeyboardList.Items.Add(Hotkey(I).Text & " [O]")
                    ListViewItem.Tag = Hotkey(I).KeyData
                    ListViewItem.Name = Hotkey(I).Name
                    If (I And 1) = 0 Then ListViewItem.BackColor = BColor
                    If Key Then ListViewItem.SubItems.Add(KeyName & CType(Key, Keys).ToString)
            End Select
        Next
        KeyboardEnabled.Checked = Status.HotkeyEnabled
    End Sub

    Private Sub BApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BApply.Click
        DataChanged = True
        Status.HotkeyEnabled = KeyboardEnabled.Checked
        SaveHotkeySetting()
        Setting.Flush()
        SetKeyboardHotkey()
    End Sub


    Private Sub ChangeHotkey_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ChangeHotkey.Click
        If KeyboardList.SelectedItems.Count = 0 Then Exit Sub
        ' The row's Name is used for the lookup because row positions do not match Hotkey indexes.
        Dim Index As Integer = GetHotkeyIndex(KeyboardList.SelectedItems(0).Name)
        SharedKeyIndex = Index
        SharedKey = Hotkey(Index).KeyData
        ' After the list is rebuilt the rows keep the same order, so this position still reselects
        ' the edited entry.
        Dim Selected As Integer = KeyboardList.SelectedItems(0).Index
        If ShortcutForm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Hotkey(Index).KeyData = SharedKey
            SetKeyboardHotkey()
            KeyboardList.Items(Selected).Selected = True
            KeyboardList.EnsureVisible(Selected)
            KeyboardList.Focus()
        End If
    End Sub

    Private Sub KeyboardList_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles KeyboardList.KeyPress
        ' Character 13 is Enter, which edits the selected row.
        If e.KeyChar = Chr(13) Then ChangeHotkey_Click(Nothing, Nothing)
    End Sub

    Private Sub KeyboardList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles KeyboardList.SelectedIndexChanged
        ChangeHotkey.Enabled = True
    End Sub

    Private Sub KeyboardList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles KeyboardList.DoubleClick
        ChangeHotkey_Click(Nothing, Nothing)
    End Sub

    Private Sub DefaultHotkey_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DefaultHotkey.Click
        If Message("Are you sure?", MessageForm.MessageTypeEnum.YesNo) = MsgBoxResult.Yes Then
            ChangeHotkey.Enabled = False
            ' The defaults stay in memory only until Apply saves them; Cancel reloads the stored
            ' settings instead.
            InitializeHotkey()
            SetKeyboardHotkey()
        End If
    End Sub
#End Region

End Class
