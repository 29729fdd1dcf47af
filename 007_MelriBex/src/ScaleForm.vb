''' <summary>
''' Collects X, Y and Z scale percentages, each defaulting to 100, and on OK stores them as factors
''' in the shared TransformMatrix.
''' </summary>
Public Class ScaleForm
    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        ' Percent becomes a factor, so 150 gives 1.5; Val yields 0 for non-numeric text.
        TransformMatrix.M11 = 0.01 * Val(XFValue.Text)
        TransformMatrix.M12 = 0
        TransformMatrix.M21 = 0
        TransformMatrix.M22 = 0.01 * Val(YFValue.Text)
        TransformMatrix.Z = 0.01 * Val(ZFValue.Text)
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ScaleForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        XFValue.Focus()
    End Sub

    Private Sub ScaleForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        XFValue.Text = 100
        YFValue.Text = 100
        ZFValue.Text = 100
    End Sub
End Class
