''' <summary>Jog, references, home, feed, router panel, Z detector and the timer, on the stand-in.</summary>
Public Class MachineTests

    Private Shared Sub Incremental(ByVal F As MainForm, ByVal Value As Boolean)
        ' Clicks JogTypeL only when "the group title starts with Incremental" differs from Value,
        ' so a second call with the same value leaves the mode unchanged.
        UI(Sub() If F.JogGroup.Text.StartsWith("Incremental") <> Value Then F.JogTypeL.PerformClick())
    End Sub

    <Fact>
    Public Sub ContinuousJogMovesWhilePressedAndStopsOnRelease()
        Dim F As MainForm = Main()
        Incremental(F, False)
        Dim X0 As Single = UI(Function() F.RPC.X)
        ' In continuous mode, pressing JogXP moves X until release. The wait needs more than 0.5
        ' mm of travel, so that movement is really seen.
        Mouse(F.JogXP, True)
        Wait(Function() F.RPC.X > X0 + 0.5)
        Mouse(F.JogXP, False)
        ' After release it waits for the X status to return to 0, then checks that X does not
        ' change over the next 300 ms.
        Wait(Function() F.RPC.XStatus = 0)
        Dim X1 As Single = UI(Function() F.RPC.X)
        Threading.Thread.Sleep(300)
        Assert.Equal(X1, UI(Function() F.RPC.X))
    End Sub

    <Fact>
    Public Sub IncrementalJogGoesOneStep()
        Dim F As MainForm = Main()
        Incremental(F, True)
        ' The value is typed, then focus moves to the next control in the group, so the field is
        ' left as a user leaves it before the step.
        UI(Sub()
               F.YJogValue.Text = "2.5"
               F.YJogValue.Focus()
               F.JogGroup.SelectNextControl(F.YJogValue, True, True, True, True)
           End Sub)
        Dim Y0 As Single = UI(Function() F.RPC.Y)
        ' An immediate press and release; in incremental mode this is one step of the 2.5 just
        ' typed.
        Mouse(F.JogYP, True) : Mouse(F.JogYP, False)
        Wait(Function() F.RPC.Y > Y0 AndAlso F.RPC.YStatus = 0)
        Assert.Equal(Y0 + 2.5!, UI(Function() F.RPC.Y), 2)
        ' Back to continuous mode, since every test of the run shares the same window.
        Incremental(F, False)
    End Sub

    <Fact>
    Public Sub ZeroAxisAndTypedReferenceReachTheReferenceInUse()
        Dim F As MainForm = Main()
        ' With X at 40.5, zeroing X copies it into ReferenceX. Typing 12.5 in ReferenceY and
        ' pressing Return stores it at the current reference index, both in the tool changer's
        ' array and in the setting GReferenceY plus that index.
        UI(Sub()
               F.RPC.X = 40.5
               F.ZeroPositionX.PerformClick()
               F.ReferenceY.Text = "12.5"
               Handle(F, "Reference_KeyPress", F.ReferenceY, New KeyPressEventArgs(ChrW(Keys.Return)))
               Assert.Equal("40.5", F.ReferenceX.Text)
               Assert.Equal(12.5!, F.ToolChanger.GReferenceYA(F.ToolChanger.GReferenceIndex))
               Assert.Equal("12.5", Setting.GetValue("GReferenceY" & F.ToolChanger.GReferenceIndex))
           End Sub)
    End Sub

    <Fact>
    Public Sub GoHomeMovesToTheMachineZero()
        Dim F As MainForm = Main()
        UI(Sub()
               F.RPC.X = 30 : F.RPC.Y = 20
               F.GoHome.PerformClick()
           End Sub)
        ' Waits for SoftHome to clear; X and Y are then expected at 0 to two decimals.
        Wait(Function() Not Status.SoftHome)
        UI(Sub()
               Assert.Equal(0, F.RPC.X, 2)
               Assert.Equal(0, F.RPC.Y, 2)
           End Sub)
    End Sub

    <Fact>
    Public Sub FeedOverrideSetsTheVelocityShare()
        Dim F As MainForm = Main()
        UI(Sub()
               ' At 50 the limiting velocity is 50 and the feed label shows half of WorkVelocity,
               ' e.g. "F(mm/s) 0050.0" for 100. The slider is set back to 100 afterwards.
               F.NavigatorScroll.Value = 50
               Assert.Equal(50, F.RPC.XYZLimitingVelocity)
               Assert.Equal("F(mm/s) " & Format(F.WorkVelocity / 2, "0000.0"), F.NavigatorFeed.Text)
               F.NavigatorScroll.Value = 100
           End Sub)
    End Sub

    <Fact>
    Public Sub RouterPowerTogglesTheSpindleOutput()
        Dim F As MainForm = Main()
        UI(Sub()
               ' OutCW is the spindle bit mask and must be nonzero for the check to mean anything.
               ' The first click sets that bit in OutPort, and the second clears it.
               Dim CW As Integer = Status.OutCW
               Assert.NotEqual(0, CW)
               F.CNCRouterPower.PerformClick()
               Assert.True(Status.RouterSpindlePower)
               Assert.Equal(CW, F.RPC.OutPort And CW)
               F.CNCRouterPower.PerformClick()
               Assert.Equal(0, F.RPC.OutPort And CW)
           End Sub)
    End Sub

    <Fact>
    Public Sub ZDetectorTakesTheReferenceZWhereTheToolTouches()
        Dim F As MainForm = Main()
        ' Input 12 is the detector; it goes high when the tool touches.
        SetInputs(&HFFFF And Not Power2(12))
        UI(Sub()
               ' Maps input 12 to the detector and reloads the settings; both are undone at the
               ' end.
               InPortArray(12) = "_ZDetectorS"
               F.RefreshSystemSetting(False)
               F.RPC.Z = 0
           End Sub)
        ' Pressing the detector button starts the probe. The wait makes sure it is armed and Z is
        ' moving before the touch.
        Mouse(F.CNCRouterZDetector, True)
        Wait(Function() F.RPC.ZDetectorEnabled AndAlso F.RPC.ZStatus <> 0)
        ' All inputs high raises input 12, which is the touch, and the detector then turns itself
        ' off.
        SetInputs(&HFFFF)
        Wait(Function() Not F.RPC.ZDetectorEnabled)
        Mouse(F.CNCRouterZDetector, False)
        UI(Sub()
               ' The reference Z taken must lie below minus ZDetectorDis, and the form, the tool
               ' changer and the text box must agree on it.
               Assert.True(F.ToolChanger.GReferenceZ < -Status.ZDetectorDis)
               Assert.Equal(F.GReferenceZ, F.ToolChanger.GReferenceZ)
               Assert.Equal(F.ToolChanger.GReferenceZ, Val(F.ReferenceZ.Text), 3)
               InPortArray(12) = "None"
               F.RefreshSystemSetting(False)
           End Sub)
    End Sub

    <Fact>
    Public Sub TheTimerAfterConnectingRunsTheStartChainOnce()
        Dim F As MainForm = Main()
        ' "At first go home" with an imaginary home: the machine zero is taken where it stands.
        UI(Sub()
               Setting.SetValue("HomeEnabled", True)
               Setting.SetValue("HomeImaginary", True)
               F.RefreshSystemSetting(False)
               F.RPC.X = 7
               F.RPC.TimerArgument = Nothing
               ' A 100 ms timer with no argument, as right after connecting.
               F.RPC.TimerInterval = 100
               F.RPC.TimerEnabled = True
           End Sub)
        ' After homing, the timer must be off (it ran once), and X, which was 7, must be 0.
        Wait(Function() Status.HomeDone)
        UI(Sub()
               Assert.False(F.RPC.TimerEnabled)
               Assert.Equal(0, F.RPC.X)
               Setting.SetValue("HomeEnabled", False)
               Setting.SetValue("HomeImaginary", False)
               F.RefreshSystemSetting(False)
           End Sub)
    End Sub

    <Fact>
    Public Sub ToolChangeRunsAtTheBlockOfItsM6()
        Dim F As MainForm = Main()
        UI(Sub()
               Setting.SetValue("CNCToolChangerEnabled", True)
               F.RefreshSystemSetting(False)
               ' Two tool changes, each followed by moves.
               F.LoadFile(TempFile("tools.nc", String.Join(vbLf, "T1 M6", "G1X10F600", "T2 M6", "G1X15Y15", "G0Z0", "M30")))
               ' A transform writes each pause back, a tool with its M6.
               F.EditFlipH.PerformClick()
               ' After the flip each block is read back, and the tool changes appear as T1M6 and
               ' T2M6 with no space.
               Dim Blocks = Enumerable.Range(0, F.MainGCodeList.Count).Select(Function(I) F.MainGCodeList.GetBlockText(I))
               Assert.Contains("T1M6", Blocks)
               Assert.Contains("T2M6", Blocks)
               ' Tool 1 is in the spindle, so the change must go from 1 to 2.
               F.ToolChanger.CurrentTool = 1
               F.RPC.Z = 0
           End Sub)
        ' The controller stops at the second sleep mark, after block 2: the one of T2 M6.
        Handle(F, "RPC_XYZStopped", ElveTro.Driver.RunStoppedFlags.Sleep, 2)
        Wait(Function() F.ToolChanger.CurrentTool = 2)
        UI(Sub()
               ' The change is also expected in the report. Afterwards the changer is turned off
               ' and the file is cleared for later tests.
               Assert.Contains(F.Report.Lines, Function(L) L.EndsWith("Tool Changing 1 > 2"))
               Setting.SetValue("CNCToolChangerEnabled", False)
               F.RefreshSystemSetting(False)
               F.FileClear.PerformClick()
           End Sub)
    End Sub

End Class
