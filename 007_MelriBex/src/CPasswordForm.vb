' A dialog that reads a numeric password and its confirmation and, if the RPC link is enabled,
' writes the new password as a low and a high 16-bit word to secure codes 14 and 15, each split
' the same way as AdminPassword.
Imports MelriBex.MainModule

Public Class CPasswordForm

	Private Sub CPasswordForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

		' Both boxes are cleared on every activation, not just on load, so a reopened dialog
		' starts empty.
		PasswordT.Clear()
		ComfirmT.Clear()
		PasswordT.Focus()
	End Sub

	Private Sub CPasswordForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

		Me.Text = My.Application.Info.Title

		OkButton.Enabled = MainForm.RPC.Enabled
	End Sub

	Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click

		If MainForm.RPC.Enabled Then

			' Val reads only a leading number, so empty or non-numeric text gives 0, which is
			' treated as deleting the password.
			Dim Password% = Val(PasswordT.Text)

			If Val(ComfirmT.Text) = Password Then

				If Password = 0 AndAlso Message("Do you want to delete password ? ", MessageForm.MessageTypeEnum.YesNo) = MsgBoxResult.No Then

					Exit Sub
				End If

				' For example, 70000 gives 70000 Mod 65536 = 4464 here and 70000 \ 65536 = 1 on
				' the next line.
				MainForm.RPC.ChangeSecureCode(14, AdminPassword Mod 65536, Password Mod 65536)	'set new password (lo-word)
				MainForm.RPC.ChangeSecureCode(15, AdminPassword \ 65536, Password \ 65536)		'set new password (hi-word)

				DialogResult = Windows.Forms.DialogResult.OK

			Else
				Message("Password and it's comfirm are not same. ", MessageForm.MessageTypeEnum.OK)

			End If

		End If
	End Sub

End Class
