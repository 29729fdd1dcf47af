''' <summary>
''' Grants admin status when the typed number matches two secure codes held by MainForm.RPC. If RPC
''' is disabled, the input is cleared and refused. Otherwise Val parses the text into a Long, which
''' is split into a low part (Mod 65536) and a high part (\ 65536). These are checked against codes
''' 14 and 15. For example, 70000 gives low 4464 and high 1. Both checks must pass before
''' AdminPassword and Status.Admin are set and the dialog returns OK. A failure clears the box and
''' shows an error.
''' </summary>
Public Class PasswordForm

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Dim password As Long

        If MainForm.RPC.Enabled Then
            password = Val(T.Text)
            If _
            MainForm.RPC.CheckSecureCode(14, CInt(password Mod 65536)) And _
            MainForm.RPC.CheckSecureCode(15, CInt(password \ 65536)) Then

                AdminPassword = CInt(password)
                Status.Admin = True
                DialogResult = Windows.Forms.DialogResult.OK
            Else
                T.Clear()
                T.Focus()
                MsgBox("Wrong password.", MsgBoxStyle.Critical, My.Application.Info.Title)
            End If
        Else
            T.Clear()
            T.Focus()
            MsgBox("Controller disabled.", MsgBoxStyle.Critical, My.Application.Info.Title)
        End If

    End Sub

    Private Sub T_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T.TextChanged
        OkButton.Enabled = T.Text.Length > 0
    End Sub

    Private Sub PasswordForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        T.Clear()
        T.Focus()
    End Sub

    Private Sub PasswordForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = My.Application.Info.Title
    End Sub

    Private Sub CButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CButton.Click
        T.Focus()
    End Sub
End Class
