' Takes a code typed across four boxes and passes it to MainForm.RPC.ClearSecureCode, together
' with a value built from the controller serial and Software(). The form closes only when that
' call returns True. Every close, whether from OK, Cancel or the window frame, then runs
' MainForm.DoNextAction(True).
Imports System.Math

Public Class ResetForm
    Private Title As String = My.Application.Info.Title
    Private Sub ActivationForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        P1.Focus()
        ' This runs even after Cancel, so the next action goes ahead whether or not a code was
        ' accepted.
        MainForm.DoNextAction(True)
    End Sub
    Dim Count As Integer

    Private Sub PasswordForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Count = 0
        Me.Text = Title
        CS.Text = "Controller Serial : " & CStr(MainForm.RPC.Serial)
        ' The label shows Software() multiplied by 100, while BOK_Click uses Software() rounded to
        ' two decimals.
        SS.Text = "Software  Serial  : " & Software() * 100
        P1.Focus()
    End Sub

    Private Sub P1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles P1.TextChanged
        ' Focus moves to the next box once this one holds exactly four characters, and P4 has no
        ' next box.
        If P1.Text.Length = 4 Then
            P2.Focus()
        End If
    End Sub

    Private Sub P2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles P2.TextChanged
        If P2.Text.Length = 4 Then
            P3.Focus()
        End If
    End Sub

    Private Sub P3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles P3.TextChanged
        If P3.Text.Length = 4 Then
            P4.Focus()
        End If
    End Sub

    Private Sub P4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles P4.TextChanged
    End Sub

    Private Sub BOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BOK.Click
        Dim Secure As Double
        ' For example, serial 5000 with Software() 1.234 gives 5001.23.
        Secure = MainForm.RPC.Serial + Round(Software(), 2)
        If MainForm.RPC.ClearSecureCode(Secure, P1.Text, P2.Text, P3.Text, P4.Text) Then
            Me.Close()
        Else
            MessageBox.Show("Code wrong", "Brineto", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub BCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BCancel.Click
        Me.Close()
    End Sub
End Class
