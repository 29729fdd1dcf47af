Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' A file named on the command line is opened while the splash is still up; PublicLoadFile
        ''' shows the main window, loads the file and closes the splash.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            If e.CommandLine.Count Then PublicLoadFile(e.CommandLine(0))
        End Sub

    End Class

End Namespace
