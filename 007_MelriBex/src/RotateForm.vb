''' <summary>
''' Reads an angle in degrees, logs it to MainForm.Report, converts it to radians with the sign
''' flipped, and fills TransformMatrix with its cosines and sines before returning OK. For 90, M11
''' is 0, M12 -1, M21 1 and M22 0. Text that is not a number reads as 0.
''' </summary>
Public Class RotateForm
    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Dim xD As Single
        xD = Val(AngleValue.Text)
        MainForm.Report.Add("Rotate " & xD & " Degree", True)
        xD = xD * -0.017453292519943295
        TransformMatrix.M11 = Math.Cos(xD)
        TransformMatrix.M12 = Math.Sin(xD)
        TransformMatrix.M21 = -Math.Sin(xD)
        TransformMatrix.M22 = Math.Cos(xD)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ScaleForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        AngleValue.Focus()
    End Sub

    Private Sub ScaleForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AngleValue.Text = 0
    End Sub
End Class
