Imports Microsoft.Win32

Module MainModule
    ''' <summary>
    ''' HKCU\Software\&lt;application title&gt; and its Setting subkey, opened or created at startup.
    ''' </summary>
    Public Brineto As RegistryKey = Registry.CurrentUser.CreateSubKey("Software").CreateSubKey(My.Application.Info.Title)
    ''' <summary>
    ''' Brineto is declared first because module fields are set up in the order they are written, so
    ''' it already exists when Setting is opened under it.
    ''' </summary>
    Public Setting As RegistryKey = Brineto.CreateSubKey("Setting")
    ''' <summary> Version </summary>
    Public Version As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build

    ''' <summary>
    ''' Tries the extensions in the order listed and returns the first path that exists, or an empty
    ''' string if none does; for Name "logo" with only logo.jpg present, the result is Directory +
    ''' "\logo.jpg".
    ''' </summary>
    Public Function GetExistImage(ByVal Directory As String, ByVal Name As String) As String
        Dim A As String = Directory + "\" + Name
        For Each E As String In {".png", ".jpg", ".bmp", ".gif", ".tif"}
            If My.Computer.FileSystem.FileExists(A & E) Then Return (A & E)
        Next
        Return ""
    End Function
End Module
