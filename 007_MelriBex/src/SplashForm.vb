''' <summary>
''' Splash screen that shows a "splash" image from the application folder when one exists. Otherwise
''' it keeps its own background and paints the version string on it. Escape or a mouse click closes
''' it early.
''' </summary>
Public NotInheritable Class SplashForm
    Private ShowVersion As Boolean = True
    Private Sub SplashScreen_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' If the user presses the ESC key, close the splash screen
        If e.KeyChar.CompareTo(Chr(Keys.Escape)) = 0 Then
            Close()
        End If
    End Sub

    Private Sub FitLogo()
        Dim BackgroundFile As String = GetExistImage(My.Application.Info.DirectoryPath, "splash")
        If BackgroundFile.Length = 0 Then Return
        ' A custom image replaces the built-in look, so the painted version text is turned off.
        ShowVersion = False
        BackgroundImage = Image.FromFile(BackgroundFile)
    End Sub

    Public Sub New()
        InitializeComponent()
        FitLogo()
        ' The form takes the image's size, so a custom splash is shown uncropped.
        Size = BackgroundImage.Size
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        ' The setting is in seconds with a default of 3, so 3 becomes a minimum display time of
        ' 3000 milliseconds.
        My.Application.MinimumSplashScreenDisplayTime = 1000 * Val(Setting.GetValue("SplashTimeOut", 3!))
    End Sub

    Private Sub SplashScreen_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        Close()
    End Sub

    Private Sub SplashForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Not ShowVersion Then Return
        With e.Graphics
            .SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias
            Using VersionBrush As New SolidBrush(Color.FromArgb(255, 225, 225, 225))
                .DrawString(Version, Font, VersionBrush, 194, 155)
            End Using
        End With
    End Sub

End Class
