''' <summary>
''' Captures a keyboard shortcut. Key presses in the PressedKey box go through SetKeyData, which
''' stores them in the shared SharedKey value and shows them as text. The form opens with whatever
''' SharedKey already holds, and Button1 resets it to Keys.None. OK closes the form only when no
''' other Hotkey entry, apart from the one at SharedKeyIndex, already uses the key. Focus is kept on
''' PressedKey so keystrokes keep landing there.
''' </summary>
Public Class ShortcutForm
    Private Sub HotkeyForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        PressedKey.Focus()

    End Sub

    Private Sub PasswordForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.Title
        SetKeyData(SharedKey)
        PressedKey.Focus()
    End Sub

    Private Sub PressedKey_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PressedKey.KeyDown
        SetKeyData(e.KeyData)
    End Sub

    Private Sub SetKeyData(ByVal KeyData As Keys)
        SharedKey = KeyData

        Dim OnlyControl As Keys
        Dim ModifierText As String = ""
        ' The low byte of KeyData is the key code without the modifier flags, which are tested
        ' separately below. For example, Ctrl+Shift+A keeps only A and is shown as "Shift+Ctrl+A".
        OnlyControl = KeyData And &HFF

        If (KeyData And Keys.Shift) Then
            ModifierText = ModifierText & "Shift+"
            ' Pressing a modifier alone makes its own key the key code, so it is dropped and the
            ' text reads "Shift+None" rather than repeating the modifier.
            If OnlyControl = Keys.ShiftKey Then OnlyControl = Keys.None
        End If

        If (KeyData And Keys.Alt) Then
            ModifierText = ModifierText & "Alt+"
            If OnlyControl = Keys.Menu Then OnlyControl = Keys.None
        End If

        If (KeyData And Keys.Control) Then
            ModifierText = ModifierText & "Ctrl+"
            If OnlyControl = Keys.ControlKey Then OnlyControl = Keys.None
        End If

        PressedKey.Text = ModifierText & OnlyControl.ToString
    End Sub

    Private Sub HotkeyForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click, Group.Click
        PressedKey.Focus()
    End Sub

    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        PressedKey.Focus()


        Dim I As Integer
        For I = 1 To HotkeyCount
            ' Keys.None never counts as a duplicate, and the entry being edited is skipped so that
            ' saving it with its own key still passes.
            If SharedKey <> Keys.None AndAlso I <> SharedKeyIndex AndAlso _
                Hotkey(I).KeyData = SharedKey Then
                Message("Duplicate Key.", MessageForm.MessageTypeEnum.OK)
                Exit Sub
            End If
        Next
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub HotkeyForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        PressedKey.Focus()

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.click
        SetKeyData(Keys.None)
    End Sub
End Class
