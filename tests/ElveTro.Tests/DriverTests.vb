Imports System.Windows.Forms
Imports ElveTro
Imports Xunit

''' <summary>The Driver on the FTD2XX stand-in's "Brineto PC+" controller and key pad.</summary>
Public Class DriverTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own Driver.
    ''' Dispose terminates it.
    ''' </summary>
    Private WithEvents D As Driver
    ''' <summary>
    ''' Log collects one line per driver event, in order. Tests compare it with exact sequences, so
    ''' the handlers' wording is part of the checks.
    ''' </summary>
    Private ReadOnly Log As New List(Of String)
    ''' <summary>
    ''' Both are fresh temporary files. Tests write to Inputs to change the controller's inputs and
    ''' append lines to Keys to send key pad bytes.
    ''' </summary>
    Private ReadOnly Inputs As String = IO.Path.GetTempFileName, Keys As String = IO.Path.GetTempFileName

    Public Sub New()
        ' The variables name the two files before the Driver is built and activated.
        Environment.SetEnvironmentVariable("FTD2XX_STUB_INPUTS", Inputs)
        Environment.SetEnvironmentVariable("FTD2XX_STUB_KEYS", Keys)
        D = New Driver
        D.Activate()
        ' Construction fails unless the driver becomes enabled within five seconds, so each test
        ' starts connected.
        Assert.True(Wait(Function() D.Enabled))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        D.Terminate()
        IO.File.Delete(Inputs) : IO.File.Delete(Keys)
    End Sub

    ''' <summary>Lets the driver's events through until the condition holds, for up to 5 s.</summary>
    Private Shared Function Wait(ByVal Condition As Func(Of Boolean)) As Boolean
        Dim T As Integer = Environment.TickCount
        ' The condition is checked before each pump. The function returns False once more than
        ' 5000 ms have passed.
        Do Until Condition()
            If Environment.TickCount - T > 5000 Then Return False
            Application.DoEvents() : Threading.Thread.Sleep(5)
        Loop
        ' One more DoEvents after the condition holds lets events queued with it run before the
        ' assertions.
        Application.DoEvents()
        Return True
    End Function

    Private Sub D_Connected() Handles D.Connected
        Log.Add("Connected")
    End Sub
    Private Sub D_PowerChanged(ByVal Flag As Boolean) Handles D.PowerChanged
        Log.Add("Power " & Flag)
    End Sub
    Private Sub D_AxesReadyChanged(ByVal OldFlag As Driver.AxesFlags, ByVal Flag As Driver.AxesFlags) Handles D.AxesReadyChanged
        ' Only the new flags are logged, as an integer. Ready 4 is the Y axis alone, and Ready 0
        ' is none.
        Log.Add("Ready " & CInt(Flag))
    End Sub
    Private Sub D_InPortChanged(ByVal OldValue As Integer, ByVal Value As Integer) Handles D.InPortChanged
        Log.Add("In " & OldValue & ">" & Value)
    End Sub
    Private Sub D_XYZBlockChanged(ByVal Value As Integer, ByVal OldValue As Integer) Handles D.XYZBlockChanged
        Log.Add("Block " & Value)
    End Sub
    Private Sub D_XYZStopped(ByVal Flag As Driver.RunStoppedFlags, ByVal Index As Integer) Handles D.XYZStopped
        Log.Add(Flag.ToString & " " & Index)
    End Sub
    Private Sub D_XStopped(ByVal Flag As Driver.JogStoppedFlags) Handles D.XStopped
        Log.Add("X " & Flag.ToString)
    End Sub
    Private Sub D_Timer(ByVal Argument As Object) Handles D.Timer
        Log.Add("Timer " & Argument)
    End Sub
    Private Sub D_RemoteKeyDown(ByVal Group As Driver.RemoteGroups, ByVal Code As Integer) Handles D.RemoteKeyDown
        Log.Add("Down " & Group.ToString & Code)
    End Sub
    Private Sub D_RemoteKeyUp(ByVal Group As Driver.RemoteGroups, ByVal Code As Integer) Handles D.RemoteKeyUp
        Log.Add("Up " & Group.ToString & Code)
    End Sub

    <Fact>
    Public Sub Connects()
        ' Power is reported last, so waiting for it means the connect sequence has finished.
        Assert.True(Wait(Function() Log.Contains("Power True")))
        ' The exact order is Connected, then the input port going from 0 to all 16 bits set, then
        ' power on.
        Assert.Equal({"Connected", "In 0>65535", "Power True"}, Log.ToArray)
        Assert.Equal(1001, D.Serial)
        Assert.Equal("Brineto PC+", D.Model)
        Assert.True(D.PowerFlag)
    End Sub

    <Fact>
    Public Sub JogsAndStops()
        D.XJogVelocity = 10
        D.JogX(Driver.AxisDirectionFlags.Negative, 2.5)
        ' XStatus is already nonzero when JogX returns.
        Assert.NotEqual(0, D.XStatus)
        Assert.True(Wait(Function() Log.Contains("X Complete")))
        ' A negative jog of 2.5 from the origin ends at -2.5, and XStopped reports Complete.
        Assert.Equal(-2.5, D.X, 3)
        ' Without a distance the jog goes on until it is stopped.
        D.JogX(Driver.AxisDirectionFlags.Forward, 0)
        Assert.True(Wait(Function() D.X > 0))
        ' StopX(False) halts the endless jog, which is reported as Push. The position then stays
        ' put and the status returns to 0.
        D.StopX(False)
        Assert.True(Wait(Function() Log.Contains("X Push")))
        Dim X As Single = D.X
        Threading.Thread.Sleep(100) : Application.DoEvents()
        Assert.Equal(X, D.X)
        Assert.Equal(0, D.XStatus)
    End Sub

    ''' <summary>The block changes and run stops logged so far.</summary>
    Private Function Runs() As String()
        ' Keeps the block changes and the lines that begin with a RunStoppedFlags name and a
        ' space. This drops the connect, port, jog and timer entries.
        Return Log.Where(Function(L) L.StartsWith("Block ") OrElse [Enum].GetNames(GetType(Driver.RunStoppedFlags)).Any(Function(N) L.StartsWith(N & " "))).ToArray
    End Function

    Private Function MakePath() As Path
        Dim P As Path = D.MainPath
        ' Only block 1 is a traverse, to (5,5). Block 2 cuts by (0,20,-1) to (5,25,-1) and is
        ' followed by sleep mark 7. Block 3 cuts by (-5,0,0) to (0,25,-1) and is followed by sleep
        ' mark 9.
        P.AddBlock() : P.LineXYZ(5, 5, 0, True)
        P.AddBlock() : P.LineXYZ(0, 20, -1, False)
        P.Sleep(7)
        P.AddBlock() : P.LineXYZ(-5, 0, 0, False)
        P.Sleep(9)
        P.EndOfPath()
        Return P
    End Function

    <Fact>
    Public Sub RunsAPathToItsEndThroughAPauseAndASleep()
        MakePath()
        ' No Block 1 line is expected, because the block a run starts in is not reported as a
        ' change.
        D.RunXYZ(Driver.RunDirectionFlags.Forward)
        Assert.True(Wait(Function() D.Y > 10))
        ' StopXYZ(False) during block 2 is logged as Pause with index 0. Y is then past 10 but
        ' short of the block's end at 25.
        D.StopXYZ(False)
        Assert.True(Wait(Function() Log.Contains("Pause 0")))
        Dim Y As Single = D.Y
        Assert.InRange(Y, 10, 24.99)
        Assert.True(D.RunXYZEnabled(Driver.RunDirectionFlags.Forward))
        ' Forward resumes from the paused point without going back to the start.
        D.RunXYZ(Driver.RunDirectionFlags.Forward)
        ' The M-code mark after block 2 stops the run there with its index.
        Assert.True(Wait(Function() Log.Contains("Sleep 7")))
        Assert.Equal(New Single() {5, 25, -1}, {D.X, D.Y, D.Z})
        ' Spindle also carries the run on past a sleep mark. It reaches mark 9 and then the end.
        D.RunXYZ(Driver.RunDirectionFlags.Spindle)
        Assert.True(Wait(Function() Log.Contains("Sleep 9")))
        D.RunXYZ(Driver.RunDirectionFlags.Spindle)
        Assert.True(Wait(Function() Log.Contains("DoneAndHome 0")))
        ' DoneAndHome is how a run on the main path reports reaching the end.
        Assert.Equal({"Block 2", "Pause 0", "Sleep 7", "Block 3", "Sleep 9", "DoneAndHome 0"}, Runs())
        Assert.Equal(New Single() {0, 25, -1}, {D.X, D.Y, D.Z})
        ' At the end of the path, a forward run is no longer enabled.
        Assert.False(D.RunXYZEnabled(Driver.RunDirectionFlags.Forward))
        ' Backward it runs home again, and a path other than the main one reports Complete.
        D.RunXYZ(Driver.RunDirectionFlags.Backward)
        Assert.True(Wait(Function() Runs().Count(Function(L) L = "Sleep 9") = 2))
        D.RunXYZ(Driver.RunDirectionFlags.Backward)
        Assert.True(Wait(Function() Runs().Count(Function(L) L = "Sleep 7") = 2))
        D.RunXYZ(Driver.RunDirectionFlags.Backward)
        Assert.True(Wait(Function() Runs().Count(Function(L) L = "DoneAndHome 0") = 2))
        Assert.Equal(New Single() {0, 0, 0}, {D.X, D.Y, D.Z})
        Dim Other As New Path
        Other.AddBlock() : Other.LineXYZ(1, 0, 0, True) : Other.EndOfPath()
        ' With a path other than MainPath active, the end is reported as Complete. Its single
        ' traverse leaves X at 1.
        D.ActivePath = Other
        D.RunXYZ(Driver.RunDirectionFlags.Forward)
        Assert.True(Wait(Function() Log.Contains("Complete 0")))
        Assert.Equal(1, D.X, 3)
    End Sub

    <Fact>
    Public Sub FeedOverrideSlowsARunningPathAtOnce()
        Dim P As Path = D.MainPath
        ' A 200-long cut gives time to change the limit while the block is still running.
        P.AddBlock() : P.LineXYZ(200, 0, 0, False) : P.EndOfPath()
        D.RunXYZ(Driver.RunDirectionFlags.Forward)
        Assert.True(Wait(Function() D.X > 5))
        ' Full speed is 100 mm/s; at a tenth, 0.3 s give 3 mm.
        D.XYZLimitingVelocity = 10
        Threading.Thread.Sleep(100) : Application.DoEvents()
        Dim X As Single = D.X
        Threading.Thread.Sleep(300) : Application.DoEvents()
        Assert.InRange(D.X - X, 0.5, 6)
        ' StopXYZ(True) ends the run before Dispose terminates the driver.
        D.StopXYZ(True)
    End Sub

    <Fact>
    Public Sub WritesOutputsAndReadsInputs()
        ' The port is set to 5. Clearing Out1 takes away 1, leaving 4, and setting Out8 adds 128,
        ' giving 132.
        D.OutPortPins(0, 5)
        D.OutPortPin(Driver.Pins.Out1) = False
        D.OutPortPin(Driver.Pins.Out8) = True
        Assert.Equal(132, D.OutPort)
        ' Enabling Y brings its ready flag, which is logged as Ready 4.
        D.YEnabled = True
        Assert.True(Wait(Function() Log.Contains("Ready 4")))
        ' The test expects these contents to make the input port 5, drop power and clear every
        ' ready flag.
        IO.File.WriteAllText(Inputs, "5 0 4")
        Assert.True(Wait(Function() Log.Contains("In 65535>5") And Log.Contains("Power False") And Log.Contains("Ready 0")))
        ' Masking the inputs 5 with 6 leaves 4, which is Pins.In3.
        Assert.Equal(Driver.Pins.In3, D.InPortPins(4 Or 2))
        Assert.False(D.PowerFlag)
        ' A drive alarm stays until it is reset, once its cause is gone.
        IO.File.WriteAllText(Inputs, "5 1 0")
        ' Ready stays 0 for 300 ms after the alarm's cause is gone. Only ResetAxesAlarm brings
        ' back Y, which is still enabled.
        Threading.Thread.Sleep(300) : Application.DoEvents()
        Assert.Equal(0, CInt(D.AxesReadyFlag))
        D.ResetAxesAlarm()
        Assert.True(Wait(Function() D.AxesReadyFlag = Driver.AxesFlags.Y))
        ' The output port keeps 132 through the power loss and the reset.
        Assert.Equal(132, D.OutPort)
    End Sub

    <Fact>
    Public Sub RaisesTheTimer()
        ' The argument comes back with each Timer event. At 50 ms, three events are well within
        ' the 5 s wait.
        D.TimerArgument = "A" : D.TimerInterval = 50 : D.TimerEnabled = True
        Assert.True(Wait(Function() Log.Where(Function(L) L = "Timer A").Count >= 3))
        D.TimerEnabled = False
        Dim Count As Integer = Log.Count
        ' After disabling the timer, 200 ms (four intervals) bring no new log entries.
        Threading.Thread.Sleep(200) : Application.DoEvents()
        Assert.Equal(Count, Log.Count)
    End Sub

    <Fact>
    Public Sub KeepsSecureCodesAndTimeConditions()
        ' Slot 14 checks with code 0 before any change. ChangeSecureCode needs the current code,
        ' so 1 fails, 0 succeeds, and afterwards only 1234 checks.
        Assert.True(D.CheckSecureCode(14, 0))
        Assert.False(D.ChangeSecureCode(14, 1, 1234))
        Assert.True(D.ChangeSecureCode(14, 0, 1234))
        Assert.False(D.CheckSecureCode(14, 0))
        Assert.True(D.CheckSecureCode(14, 1234))
        ' Only the maker's reset code clears it; the stand-in knows none.
        Assert.False(D.ClearSecureCode("12345678"))
        Assert.False(D.ClearSecureCode(1001.12, "1234", "5678", "9012", "3456"))
        ' Changing the code back to 0 needs 1234 as the current code.
        Assert.True(D.ChangeSecureCode(14, 1234, 0))
        ' A stage of one run hour with key 77 locks the run once the counter reaches it.
        Assert.True(D.ChangeTimeCondition(2, 0, 0, 1, 77))
        ' Stage 2 is now set and stage 3 is not. No stage is active until the counter reaches the
        ' stage.
        Assert.True(D.CheckTimeCondition(2, -1, 0))
        Assert.False(D.CheckTimeCondition(3, -1, 0))
        Assert.Equal(-1, D.ActiveTimeCondition)
        ' The counter adds the amounts given. 3599 stays short, and the next 1 makes 3600, one
        ' hour, which activates stage 2.
        D.IncreaseCounter(3599)
        Assert.Equal(-1, D.ActiveTimeCondition)
        D.IncreaseCounter(1)
        Assert.Equal(3600, D.Counter)
        Assert.Equal(2, D.ActiveTimeCondition)
        ' Releasing stage 2 fails with key 78 and succeeds with 77. After that, no stage is
        ' active.
        Assert.False(D.ChangeTimeCondition(2, 1, 78, 0, 0))
        Assert.Equal(2, D.ActiveTimeCondition)
        Assert.True(D.ChangeTimeCondition(2, 1, 77, 0, 0))
        Assert.Equal(-1, D.ActiveTimeCondition)
    End Sub

    <Fact>
    Public Sub RaisesRemoteKeysOfItsGroups()
        D.RemoteEnabled = True
        Assert.False(D.RemotePro)
        ' Group B (bits 7-6 = 2), key 5, then released.
        IO.File.AppendAllText(Keys, "133 0" & vbLf)
        Assert.True(Wait(Function() Log.Contains("Up B5")))
        D.RemoteGroupFilter = Driver.RemoteGroups.A
        ' With the filter on A, the group B byte 133 is dropped. 69 is 64 plus 5 (A5) and 70 is 64
        ' plus 6 (A6). A new key while one is held releases the held one first, and the final 0
        ' releases A6.
        IO.File.AppendAllText(Keys, "133 0 69 70 0" & vbLf)
        Assert.True(Wait(Function() Log.Contains("Up A6")))
        ' The down and up lines must come in exactly this order.
        Assert.Equal({"Down B5", "Up B5", "Down A5", "Up A5", "Down A6", "Up A6"}, Log.Where(Function(L) L.StartsWith("Down") Or L.StartsWith("Up")).ToArray)
    End Sub
End Class
