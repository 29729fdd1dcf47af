' Test panel for an ElveTro driver board. It configures the single shared driver instance RPC on
' load and then activates it. Driver events for connection, axis ready, encoder zero, input port
' and power are mirrored onto switch indicators. Buttons, check controls, the analog control and
' keyboard shortcuts send outputs, the analog value, axis enables and jog or stop commands back
' through the same instance. Controls stay disabled until the Connected event fires, and the key
' handlers reuse the mouse and click handlers by passing Nothing for both arguments.
Imports ElveTro.Driver
Imports ElveTro.Driver.AxisDirectionFlags
Imports ElveTro.Driver.AxesFlags
Imports ElveTro.Driver.Pins

Public Class MainForm
    Private Const HomeVelocity As Single = 40

    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below bind to the driver's events; the instance
    ''' is built for the Versa2Axis device type when the form is constructed.
    ''' </summary>
    Private WithEvents RPC As New ElveTro.Driver(ElveTro.Driver.DeviceType.Versa2Axis)


#Region "Form"
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RPC.Terminate()
    End Sub

    ''' <summary>
    ''' All settings are assigned before Activate at the end, so the driver is configured by the
    ''' time it starts raising events.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        RPC.XYZAcceleration = 500
        RPC.PulseRate = 2000

        ' The jog velocities copy XYZMaxVelocity once, here; a later change to the maximum does
        ' not carry over to them.
        RPC.XJogVelocity = RPC.XYZMaxVelocity
        RPC.YJogVelocity = RPC.XYZMaxVelocity
        RPC.ZJogVelocity = RPC.XYZMaxVelocity

        ' Home inputs map in order: In1 to X, In2 to Y, In3 to Z.
        RPC.XHomePin = In1
        RPC.YHomePin = In2
        RPC.ZHomePin = In3

        RPC.Activate()
    End Sub

#End Region

#Region "RPC PC+ Driver"

#Region "RPC Sensor"
    Private Sub RPC_AxesReadyChanged(ByVal OldFlag As ElveTro.Driver.AxesFlags, ByVal Flag As ElveTro.Driver.AxesFlags) Handles RPC.AxesReadyChanged
        ' An enum used as a condition is true when any bit is set, so the sound plays on every
        ' change that leaves at least one axis ready, not only when a new axis becomes ready.
        If Flag Then
            My.Computer.Audio.Play(My.Resources.QuickHelp, Microsoft.VisualBasic.AudioPlayMode.Background)
        End If
        ' The masked flag is converted to Boolean, so any nonzero bit turns the light on; for
        ' example Flag = X1 Or Y lights X1Ready and YReady and clears X2Ready and ZReady.
        X1Ready.SwitchOn = (Flag And AxesFlags.X1)
        X2Ready.SwitchOn = (Flag And AxesFlags.X2)
        YReady.SwitchOn = (Flag And AxesFlags.Y)
        ZReady.SwitchOn = (Flag And AxesFlags.Z)
    End Sub

    Private Sub RPC_Connected() Handles RPC.Connected
        Me.Text = "Brineto PC+ Test ( Serial : " & RPC.Serial & " )"
        Online.SwitchOn = True
        SetEnabled(True)
    End Sub

    Private Sub RPC_Disconnected() Handles RPC.Disconnected
        Me.Text = "Brineto PC+ Test"
        Online.SwitchOn = False
        SetEnabled(False)
    End Sub

    ''' <summary>
    ''' Connected passes True and Disconnected passes False, so the hardware groups can only be used
    ''' while the board is online.
    ''' </summary>
    Private Sub SetEnabled(ByVal Value As Boolean)

        Power.Enabled = Value
        AxesGroup.Enabled = Value
        AnalogGroup.Enabled = Value
        InportGroup.Enabled = Value
        OutportGroup.Enabled = Value
    End Sub

#End Region
#Region "EncoderZero"
    Private Sub RPC_EncoderZeroChanged(ByVal OldFlag As ElveTro.Driver.AxesFlags, ByVal Flag As ElveTro.Driver.AxesFlags) Handles RPC.EncoderZeroChanged
        If Flag Then
            My.Computer.Audio.Play(My.Resources.KeyDown, Microsoft.VisualBasic.AudioPlayMode.Background)
        End If

        ' Same mapping as the ready lights, with an explicit comparison to zero.
        X1Enc.SwitchOn = ((Flag And AxesFlags.X1) <> 0)
        X2Enc.SwitchOn = ((Flag And AxesFlags.X2) <> 0)
        Yenc.SwitchOn = ((Flag And AxesFlags.Y) <> 0)
        Zenc.SwitchOn = ((Flag And AxesFlags.Z) <> 0)
    End Sub

#End Region

#Region "InPort"
    Private Sub RPC_InPortChanged(ByVal OldValue As Integer, ByVal Value As Integer) Handles RPC.InPortChanged
        If Value <> 0 Then
            My.Computer.Audio.Play(My.Resources.KeyDown, Microsoft.VisualBasic.AudioPlayMode.Background)
        End If

        ' Bit n of Value drives Inport n+1, so Value = 5 (bits 0 and 2) lights Inport1 and
        ' Inport3; bits above 15 are ignored.
        Inport1.SwitchOn = ((Value And 1) <> 0)
        Inport2.SwitchOn = ((Value And 2) <> 0)
        Inport3.SwitchOn = ((Value And 4) <> 0)
        Inport4.SwitchOn = ((Value And 8) <> 0)
        Inport5.SwitchOn = ((Value And 16) <> 0)
        Inport6.SwitchOn = ((Value And 32) <> 0)
        Inport7.SwitchOn = ((Value And 64) <> 0)
        Inport8.SwitchOn = ((Value And 128) <> 0)
        Inport9.SwitchOn = ((Value And 256) <> 0)
        Inport10.SwitchOn = ((Value And 512) <> 0)
        Inport11.SwitchOn = ((Value And 1024) <> 0)
        Inport12.SwitchOn = ((Value And 2048) <> 0)
        Inport13.SwitchOn = ((Value And 4096) <> 0)
        Inport14.SwitchOn = ((Value And 8192) <> 0)
        Inport15.SwitchOn = ((Value And 16384) <> 0)
        Inport16.SwitchOn = ((Value And 32768) <> 0)

        ' Pumps pending messages so the indicator changes are painted straight away.
        My.Application.DoEvents()
    End Sub

#End Region

#Region "OutPort"
#End Region

#End Region

#Region "WinForm"
    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        ' Close raises FormClosing, which calls Terminate again, so on this path Terminate runs
        ' twice.
        RPC.Terminate()
        Close()
    End Sub


    ''' <summary>
    ''' Each OutPortN control writes pin OutN, with the checked state passed as the pin level.
    ''' </summary>
    Private Sub OutPort1_CheckChanged(ByVal Value As Boolean) Handles OutPort1.CheckChanged
        RPC.OutPortPin(Out1) = Value
    End Sub

    Private Sub OutPort2_CheckChanged(ByVal Value As Boolean) Handles OutPort2.CheckChanged
        RPC.OutPortPin(Out2) = Value
    End Sub

    Private Sub OutPort3_CheckChanged(ByVal Value As Boolean) Handles OutPort3.CheckChanged
        RPC.OutPortPin(Out3) = Value
    End Sub

    Private Sub OutPort4_CheckChanged(ByVal Value As Boolean) Handles OutPort4.CheckChanged
        RPC.OutPortPin(Out4) = Value
    End Sub

    Private Sub OutPort5_CheckChanged(ByVal Value As Boolean) Handles OutPort5.CheckChanged
        RPC.OutPortPin(Out5) = Value
    End Sub

    Private Sub OutPort6_CheckChanged(ByVal Value As Boolean) Handles OutPort6.CheckChanged
        RPC.OutPortPin(Out6) = Value
    End Sub

    Private Sub OutPort7_CheckChanged(ByVal Value As Boolean) Handles OutPort7.CheckChanged
        RPC.OutPortPin(Out7) = Value
    End Sub

    Private Sub OutPort8_CheckChanged(ByVal Value As Boolean) Handles OutPort8.CheckChanged
        RPC.OutPortPin(Out8) = Value
    End Sub

#Region "Analog"
    Private Sub AO_ValueChanged(ByVal OldValue As Integer, ByVal Value As Integer) Handles AO.ValueChanged
        ' The slider value goes straight to DA and is echoed in the group caption; a value of 128
        ' shows "AO 128".
        RPC.DA = Value
        AnalogGroup.Text = "AO " & Value
    End Sub
#End Region

#Region "Power"
    Private Sub RPC_PowerChanged(ByVal Flag As Boolean) Handles RPC.PowerChanged
        Power.SwitchOn = Flag
    End Sub

#End Region

#Region "Axis"
    ''' <summary>
    ''' X1On drives XEnabled, while X2On drives the separate X2Enabled.
    ''' </summary>
    Private Sub X1On_CheckChanged(ByVal Value As Boolean) Handles X1On.CheckChanged
        RPC.XEnabled = Value
    End Sub

    Private Sub X2On_CheckChanged(ByVal Value As Boolean) Handles X2On.CheckChanged
        RPC.X2Enabled = Value
    End Sub

    Private Sub YOn_CheckChanged(ByVal Value As Boolean) Handles YOn.CheckChanged
        RPC.YEnabled = Value
    End Sub

    Private Sub ZOn_CheckChanged(ByVal Value As Boolean) Handles ZOn.CheckChanged
        RPC.ZEnabled = Value
    End Sub

#Region "Jog"
    ''' <summary>
    ''' Starts a forward jog on X, Y and Z together at the jog velocities set in MainForm_Load; the
    ''' motion lasts until Jog_MouseUp stops it.
    ''' </summary>
    Private Sub JogP_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles JogP.MouseDown
        RPC.JogX(AxisDirectionFlags.Forward, 0)
        RPC.JogY(AxisDirectionFlags.Forward, 0)
        RPC.JogZ(AxisDirectionFlags.Forward, 0)
    End Sub

    ''' <summary>
    ''' Both jog buttons share this handler, so releasing either one stops all three axes.
    ''' </summary>
    Private Sub Jog_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles JogN.MouseUp, JogP.MouseUp
        RPC.StopX(False)
        RPC.StopY(False)
        RPC.StopZ(False)
    End Sub


    Private Sub JogN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles JogN.MouseDown
        RPC.JogX(AxisDirectionFlags.Negative, 0)
        RPC.JogY(AxisDirectionFlags.Negative, 0)
        RPC.JogZ(AxisDirectionFlags.Negative, 0)
    End Sub

    Private Sub Reset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Reset.Click
        RPC.ResetAxesAlarm()
    End Sub
#End Region
#End Region


#Region "KeyDown"
    Private Sub MainForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview is set on the form and ProcessDialogKey lets the arrows by, so these keys
        ' arrive here even when a child control has focus.
        Select Case e.KeyCode
            ' Keyboard auto-repeat calls this case again for as long as the key is held, and
            ' MainForm_KeyUp stops the motion when the key is released.
            Case Keys.Right, Keys.OemPeriod
                JogP_MouseDown(Nothing, Nothing)

            Case Keys.Left, Keys.Oemcomma
                JogN_MouseDown(Nothing, Nothing)

            Case Keys.Up, Keys.Oemplus
                ' Enabled reads false while the parent group is disabled, so this check also
                ' blocks the change while the board is offline; each press moves the value by
                ' LargeChange.
                If AO.Enabled Then
                    AO.Value += AO.LargeChange
                End If

            Case Keys.Down, Keys.OemMinus
                If AO.Enabled Then
                    AO.Value -= AO.LargeChange
                End If

            Case Keys.Delete
                If Reset.Enabled Then
                    Reset_Click(Nothing, Nothing)
                End If

            ' Digit keys 1 to 8 toggle the matching output control, and only while it is enabled.
            Case Keys.D1
                If OutPort1.Enabled Then
                    OutPort1.Checked = Not OutPort1.Checked
                End If

            Case Keys.D2
                If OutPort2.Enabled Then
                    OutPort2.Checked = Not OutPort2.Checked
                End If

            Case Keys.D3
                If OutPort3.Enabled Then
                    OutPort3.Checked = Not OutPort3.Checked
                End If

            Case Keys.D4
                If OutPort4.Enabled Then
                    OutPort4.Checked = Not OutPort4.Checked
                End If

            Case Keys.D5
                If OutPort5.Enabled Then
                    OutPort5.Checked = Not OutPort5.Checked
                End If

            Case Keys.D6
                If OutPort6.Enabled Then
                    OutPort6.Checked = Not OutPort6.Checked
                End If

            Case Keys.D7
                If OutPort7.Enabled Then
                    OutPort7.Checked = Not OutPort7.Checked
                End If

            Case Keys.D8
                If OutPort8.Enabled Then
                    OutPort8.Checked = Not OutPort8.Checked
                End If

            ' X, Y and Z toggle their own axes; G is the key for the second X axis.
            Case Keys.X
                If X1On.Enabled Then
                    X1On.Checked = Not X1On.Checked
                End If

            Case Keys.Y
                If YOn.Enabled Then
                    YOn.Checked = Not YOn.Checked
                End If

            Case Keys.Z
                If ZOn.Enabled Then
                    ZOn.Checked = Not ZOn.Checked
                End If

            Case Keys.G
                If X2On.Enabled Then
                    X2On.Checked = Not X2On.Checked
                End If

            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Mono moves the focus on arrow keys before the form sees them; the arrows go on to KeyDown.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' Masking with KeyCode strips modifier bits, so Shift or Ctrl with an arrow is also passed
        ' through; returning False leaves the key unhandled so it reaches KeyDown.
        Select Case keyData And Keys.KeyCode
            Case Keys.Right, Keys.Left, Keys.Up, Keys.Down
                Return False
        End Select
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Private Sub MainForm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            ' Only the four jog keys stop motion on release; Up and Down step the analog value and
            ' start no jog.
            Case Keys.Right, Keys.Oemcomma, Keys.OemPeriod, Keys.Left
                Jog_MouseUp(Nothing, Nothing)
            Case Else
        End Select
    End Sub


#End Region
#End Region

End Class
