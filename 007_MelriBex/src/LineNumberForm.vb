' Edits the shared GCodeLineNumber: load copies it into the text box, and OK writes the parsed
' text back and ends the dialog with OK.
Imports MelriBex.MainModule

Public Class LineNumberForm


    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        GCodeLineNumber = Val(LineNumberValue.Text)
        Me.DialogResult = DialogResult.OK
    End Sub


    Private Sub ScaleForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        LineNumberValue.Focus()

    End Sub

    Private Sub ScaleForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LineNumberValue.Text = GCodeLineNumber

    End Sub

    Private Sub LineNumberValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineNumberValue.TextChanged
        ' Val reads leading digits, so "12ab" gives 12, while blank or "abc" gives 0 and disables
        ' OK.
        OkButton.Enabled = (Val(LineNumberValue.Text) > 0)
    End Sub
End Class
