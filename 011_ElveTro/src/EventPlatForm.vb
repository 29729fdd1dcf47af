''' <summary>
''' A form that hides itself each time it is activated and, when it closes, sets the shared
''' ThreadStopped flag in MainModule.
''' </summary>
Friend Class EventPlatForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub EventPlatForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Hide()
    End Sub

    Private Sub EventPlatForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ThreadStopped = True
    End Sub

End Class
