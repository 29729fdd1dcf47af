Imports System.Reflection
Imports ElveTro
Imports ElveTroTest
Imports RadControls

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The test bench's MainForm against the FTD2XX stand-in's controller.</summary>
Public Class BenchTests
    Implements IDisposable

    ''' <summary>
    ''' The file gets its starting contents in the constructor, before the form is built. Tests
    ''' rewrite it to change the controller's inputs.
    ''' </summary>
    Private ReadOnly Inputs As String = IO.Path.GetTempFileName()
    Private ReadOnly F As MainForm
    ''' <summary>
    ''' RPC is the form's own driver, read from its private field, so the tests check the same
    ''' object the bench drives.
    ''' </summary>
    Private ReadOnly RPC As Driver

    Public Sub New()
        IO.File.WriteAllText(Inputs, "0 1 0")
        Environment.SetEnvironmentVariable("FTD2XX_STUB_INPUTS", Inputs)
        F = New MainForm()
        F.Show()
        ' C reads the form's private instance field named "_" plus Name and casts it to T. If no
        ' such field exists, GetField returns Nothing and the call throws.
        RPC = C(Of Driver)("RPC")
        ' Each test starts only after the Online light is on.
        Assert.True(Wait(Function() C(Of Signal)("Online").SwitchOn))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        F.Close()
        IO.File.Delete(Inputs)
    End Sub

    Private Function C(Of T)(ByVal Name As String) As T
        Return CType(F.GetType().GetField("_" & Name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(F), T)
    End Function

    ''' <summary>Lets the driver's events through until the condition holds, for up to 5 s.</summary>
    Private Shared Function Wait(ByVal Condition As Func(Of Boolean)) As Boolean
        Dim T As Integer = Environment.TickCount
        Do Until Condition()
            If Environment.TickCount - T > 5000 Then Return False
            Application.DoEvents() : Threading.Thread.Sleep(5)
        Loop
        Return True
    End Function

    Private Shared Sub Raise(ByVal Target As Control, ByVal Name As String, ByVal E As EventArgs)
        ' Raise invokes a non-public method of Control by name through reflection, as if the user
        ' had acted. The name must be a method of Control, such as OnClick or OnMouseDown.
        GetType(Control).GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, {E})
    End Sub

    Private Sub Key(ByVal K As Keys, Optional ByVal Up As Boolean = False)
        ' Key calls the form's OnKeyDown or OnKeyUp directly, skipping focus and dialog-key
        ' handling. Send below takes the message route instead.
        Raise(F, If(Up, "OnKeyUp", "OnKeyDown"), New KeyEventArgs(K))
    End Sub

    ''' <summary>Sends a key down or up to the control T as Mono's message loop does: dialog keys first.</summary>
    Private Sub Send(ByVal T As Control, ByVal K As Keys, Optional ByVal Up As Boolean = False)
        ' &H100 and &H101 are the Windows key-down and key-up messages, with the key code as
        ' wParam.
        Dim M As Message = Message.Create(T.Handle, If(Up, &H101, &H100), New IntPtr(K), IntPtr.Zero)
        ' A key down goes to PreProcessMessage first, and WndProc only sees it if that does not
        ' take it. A key up always goes straight to WndProc.
        If Up OrElse Not T.PreProcessMessage(M) Then GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(T, {M})
    End Sub

    Private Function Lit(ByVal Prefix As String, ByVal Count As Integer) As String
        ' Lights Prefix1 to PrefixCount are read in order, leftmost first. For example, inputs 5
        ' give "10100…".
        Return String.Concat(Enumerable.Range(1, Count).Select(Function(I) If(C(Of Signal)(Prefix & I).SwitchOn, "1", "0")))
    End Function

    <Fact>
    Public Sub LoadSetsTheDriverAndConnects()
        Assert.Equal(500, RPC.XYZAcceleration)
        Assert.Equal(2000, RPC.PulseRate)
        Assert.Equal({RPC.XYZMaxVelocity, RPC.XYZMaxVelocity, RPC.XYZMaxVelocity}, {RPC.XJogVelocity, RPC.YJogVelocity, RPC.ZJogVelocity})
        Assert.Equal({Driver.Pins.In1, Driver.Pins.In2, Driver.Pins.In3}, {RPC.XHomePin, RPC.YHomePin, RPC.ZHomePin})
        Assert.Equal("Brineto PC+ Test ( Serial : 1001 )", F.Text)
        Assert.True(C(Of GroupBox)("OutportGroup").Enabled)
        Assert.True(Wait(Function() C(Of Signal)("Power").SwitchOn))
    End Sub

    <Fact>
    Public Sub InputLightsFollowTheInputs()
        ' 5 Or 32768 is 32773, which has bits 0, 2 and 15 set. That lights Inport1, Inport3 and
        ' Inport16.
        IO.File.WriteAllText(Inputs, (5 Or 32768).ToString() & " 1 0")
        Assert.True(Wait(Function() Lit("Inport", 16) = "1010000000000001"))
        IO.File.WriteAllText(Inputs, "2 1 0")
        Assert.True(Wait(Function() Lit("Inport", 16) = "0100000000000000"))
    End Sub

    <Fact>
    Public Sub OutputBoxesWriteTheOutputPins()
        ' Each click toggles a box. OutPort1 and OutPort8 give 1 plus 128, and a second click on
        ' OutPort1 leaves 128.
        Raise(C(Of BigCheckBox)("OutPort1"), "OnClick", EventArgs.Empty)
        Raise(C(Of BigCheckBox)("OutPort8"), "OnClick", EventArgs.Empty)
        Assert.Equal(1 Or 128, RPC.OutPort)
        Raise(C(Of BigCheckBox)("OutPort1"), "OnClick", EventArgs.Empty)
        Assert.Equal(128, RPC.OutPort)
    End Sub

    <Fact>
    Public Sub AnalogScrollWritesDA()
        Dim AO = C(Of BigScroll)("AO")
        ' The test expects a press at mid height to set DA to 50, with the group title following.
        Raise(AO, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 30, AO.Height \ 2, 0))
        Assert.Equal(50, RPC.DA)
        Assert.Equal("AO 50", C(Of GroupBox)("AnalogGroup").Text)
    End Sub

    <Fact>
    Public Sub AxisBoxesEnableTheAxes()
        For Each Name In {"X1On", "X2On", "YOn", "ZOn"}
            ' Each box toggles its own axis, and each axis's ready light follows it. A second
            ' click on YOn turns Y off and its light goes dark.
            Raise(C(Of BigCheckBox)(Name), "OnClick", EventArgs.Empty)
        Next
        Assert.Equal({True, True, True, True}, {RPC.XEnabled, RPC.X2Enabled, RPC.YEnabled, RPC.ZEnabled})
        Assert.True(Wait(Function() {"X1Ready", "X2Ready", "YReady", "ZReady"}.All(Function(N) C(Of Signal)(N).SwitchOn)))
        Raise(C(Of BigCheckBox)("YOn"), "OnClick", EventArgs.Empty)
        Assert.False(RPC.YEnabled)
        Assert.True(Wait(Function() Not C(Of Signal)("YReady").SwitchOn))
    End Sub

    <Fact>
    Public Sub JogButtonsJogAndStopXYZ()
        Dim Press = New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        ' A JogP press jogs all three axes positive, and the release stops all three. The stop is
        ' confirmed by the statuses returning to 0.
        Raise(C(Of Control)("JogP"), "OnMouseDown", Press)
        Assert.True(Wait(Function() RPC.X > 0 AndAlso RPC.Y > 0 AndAlso RPC.Z > 0))
        Raise(C(Of Control)("JogP"), "OnMouseUp", Press)
        Assert.True(Wait(Function() RPC.XStatus = 0 AndAlso RPC.YStatus = 0 AndAlso RPC.ZStatus = 0))
        Raise(C(Of Control)("JogN"), "OnMouseDown", Press)
        Assert.True(Wait(Function() RPC.X < 0 AndAlso RPC.Y < 0 AndAlso RPC.Z < 0))
        Raise(C(Of Control)("JogN"), "OnMouseUp", Press)
        Assert.True(Wait(Function() RPC.XStatus = 0 AndAlso RPC.YStatus = 0 AndAlso RPC.ZStatus = 0))
    End Sub

    <Fact>
    Public Sub ResetClearsADriveAlarm()
        Raise(C(Of BigCheckBox)("YOn"), "OnClick", EventArgs.Empty)
        Assert.True(Wait(Function() C(Of Signal)("YReady").SwitchOn))
        ' A 4 in the third field drops Y ready. Clearing it again leaves the light off until Reset
        ' is clicked.
        IO.File.WriteAllText(Inputs, "0 1 4")
        Assert.True(Wait(Function() Not C(Of Signal)("YReady").SwitchOn))
        IO.File.WriteAllText(Inputs, "0 1 0")
        Threading.Thread.Sleep(200) : Application.DoEvents()
        Assert.False(C(Of Signal)("YReady").SwitchOn)
        C(Of Button)("Reset").PerformClick()
        Assert.True(Wait(Function() C(Of Signal)("YReady").SwitchOn))
    End Sub

    <Fact>
    Public Sub ArrowKeysActWithTheFocusOnAButton()
        Dim Close = C(Of Button)("CloseButton")
        Close.Select()
        ' The arrows act even with the focus on a button. Up raises DA by the AO scroll's
        ' LargeChange, and a held Right jogs X until released. The focus stays on the button
        ' afterwards.
        Send(Close, Keys.Up) : Send(Close, Keys.Up, True)
        Assert.Equal(C(Of BigScroll)("AO").LargeChange, RPC.DA)
        Send(Close, Keys.Right)
        Assert.True(Wait(Function() RPC.X > 0.2))
        Send(Close, Keys.Right, True)
        Assert.True(Wait(Function() RPC.XStatus = 0))
        Assert.Same(Close, F.ActiveControl)
    End Sub

    <Fact>
    Public Sub KeyboardShortcutsActOnTheBench()
        ' D3 and D8 toggle outputs 3 and 8, giving 4 plus 128, and the boxes follow.
        Key(Keys.D3) : Key(Keys.D8)
        Assert.Equal(4 Or 128, RPC.OutPort)
        Assert.True(C(Of BigCheckBox)("OutPort3").Checked)
        ' Two ups and a down leave 10, one step.
        Key(Keys.Up) : Key(Keys.Up) : Key(Keys.Down)
        Assert.Equal(10, RPC.DA)
        ' X, G and Y switch on X, X2 and Y. Z twice switches Z on and then off again.
        Key(Keys.X) : Key(Keys.G) : Key(Keys.Y) : Key(Keys.Z) : Key(Keys.Z)
        Assert.Equal({True, True, True, False}, {RPC.XEnabled, RPC.X2Enabled, RPC.YEnabled, RPC.ZEnabled})
        ' Left holds a negative X jog until its key up.
        Key(Keys.Left)
        Assert.True(Wait(Function() RPC.X < 0))
        Key(Keys.Left, True)
        Assert.True(Wait(Function() RPC.XStatus = 0))
    End Sub
End Class
