''' <summary>The start, a file named for loading, and the activation check.</summary>
Public Class StartTests

    <Fact>
    Public Sub StartConnectsToTheControllerAndShowsItsStatus()
        ' Both signal lamps being on, plus a report line ending in "Controller connected", show
        ' that the link came up at start.
        Dim F As MainForm = Main()
        UI(Sub()
               Assert.True(F.ControllerSignal.SwitchOn)
               Assert.True(F.PowerSignal.SwitchOn)
               Assert.Contains(F.Report.Lines, Function(L) L.EndsWith("Controller connected"))
               ' Jogging needs no registration; running does.
               Assert.True(F.JogXP.Enabled)
               Assert.False(Status.Registered)
           End Sub)
    End Sub

    <Fact>
    Public Sub LoadFileFillsThePathAndTheGCodeList()
        Dim F As MainForm = Main()
        ' The file has five lines and X runs from 10 to 20. So both lists hold 5 entries, index 4
        ' is G1X20Y30, and the path's width in X is 20 - 10 = 10.
        Dim File As String = TempFile("load.nc", "G90" & vbLf & "G0X10Y10" & vbLf & "G1X20Y10F600" & vbLf & "G1X20Y30" & vbLf & "M30")
        UI(Sub() F.LoadFile(File))
        UI(Sub()
               Assert.Equal(5, F.RPC.MainPath.Count)
               Assert.Equal(5, F.MainGCodeList.Count)
               Assert.Equal("G1X20Y30", F.RPC.MainPath.GetText(4))
               Assert.Equal(10.0!, F.RPC.MainPath.MaxX - F.RPC.MainPath.MinX, 2)
               ' After a load the G-code pointer sits at Begin, and the path is stored as File1
               ' among the recent files.
               Assert.Equal(OperationStatus.GCodePoiter.Begin, Status.GCode)
               Assert.Equal(File, RecentFiles.GetValue("File1"))
           End Sub)
    End Sub

    <Fact>
    Public Sub UnregisteredLeavesPlayResetAndPauseDisabled()
        Dim F As MainForm = Main()
        ' A file is loaded first, so a disabled Play, Reset or Pause is down to registration, not
        ' to an empty program.
        UI(Sub() F.LoadFile(TempFile("run.nc", "G1X5F600")))
        ' A wrong activation code from the menu does not register.
        Later(Sub() F.SettingActivation.PerformClick())
        Dialog(Of Form)(Sub(D)
                            D.Controls.OfType(Of TextBox).First.Text = "1234 5678 1234 5678"
                            D.AcceptButton.PerformClick()
                        End Sub, "Form")
        ' The wrong code brings up a MessageForm, which is closed with OK.
        Dialog(Of MessageForm)(Sub(D) D.OK.PerformClick())
        UI(Sub()
               Assert.False(Status.Registered)
               Assert.Equal(OperationStatus.GCodePoiter.Begin, Status.GCode)
               Assert.False(F.NavigatorPlayForward.Enabled)
               Assert.False(F.NavigatorReset.Enabled)
               Assert.False(F.NavigatorPause.Enabled)
           End Sub)
    End Sub

    <Fact>
    Public Sub SavedDiameterIsReadBackAtTheNextStartAndOnEscape()
        Dim F As MainForm = Main()
        ' Closing validates the box and saves it; the registry gives the value back as text.
        UI(Sub()
               F.Diameter.Text = "250"
               ' Diameter_Validating stores the box's 250. RefreshSystemSetting then reads it back
               ' into Status.Diameter.
               Handle(F, "Diameter_Validating", Nothing, Nothing)
               F.RefreshSystemSetting(False)
               Assert.Equal(250.0!, Status.Diameter)
               Status.Diameter = 7
               ' Status.Diameter is set to 7 first, so finding 250 after Escape can only come from
               ' the stored setting.
               Handle(F, "Diameter_KeyPress", F.Diameter, New KeyPressEventArgs(ChrW(Keys.Escape)))
               Assert.Equal(250.0!, Status.Diameter)
               ' The diameter held before the test is written back and reloaded.
               Setting.SetValue("Diameter", Diameter0)
               F.RefreshSystemSetting(False)
           End Sub)
    End Sub

End Class
