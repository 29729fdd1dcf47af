''' <summary>
''' Hidden form that carries the driver's marshalled calls; it hides itself whenever activated, and
''' closing it stops the polling loop.
''' </summary>
Friend Class EventPlatForm

    Private Sub EventPlatForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Hide()
    End Sub

    Private Sub EventPlatForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ThreadStopped = True
    End Sub
End Class
