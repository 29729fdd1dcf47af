''' <summary>
''' Shows the about box. On load it puts a product name and the Version value in the title label.
''' Clicking the link starts Internet Explorer from Program Files with a web address, and any error
''' from the launch is ignored.
''' </summary>
Public Class AboutForm

    Private Sub AboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TitleLabel.Text = "BrinetoPHOTO " & Version
    End Sub

    Private Sub URL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles URL.LinkClicked

        Try
            Shell(My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\Internet Explorer\" & "IEXPLORE.EXE " & "www.brineto.example", AppWinStyle.NormalFocus, False, -1)

        Catch ex As Exception
        End Try

    End Sub
End Class
