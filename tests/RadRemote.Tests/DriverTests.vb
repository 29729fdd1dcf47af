Imports System.Windows.Forms
Imports RadRemote
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The key pad driver on the FTD2XX stand-in's "Brineto Remote+".</summary>
Public Class DriverTests
    Implements IDisposable

    ''' <summary>
    ''' Connect replaces D. Because D is WithEvents, the Handles clauses below are moved onto each
    ''' new driver.
    ''' </summary>
    Private WithEvents D As Driver
    Private ReadOnly Log As New List(Of String)
    ''' <summary>
    ''' Each test gets its own temp file, whose lines are fed to the driver as key bytes.
    ''' </summary>
    Private ReadOnly Keys As String = IO.Path.GetTempFileName

    Public Sub New()
        ' The file's path goes into the environment before the driver is activated.
        Environment.SetEnvironmentVariable("FTD2XX_STUB_KEYS", Keys)
        Connect()
    End Sub

    Private Sub Connect()
        D = New Driver
        D.Activate()
        Assert.True(Wait(Function() D.Status = Driver.Statuses.Connected))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        D.Terminate()
        IO.File.Delete(Keys)
    End Sub

    Private Shared Function Wait(ByVal Condition As Func(Of Boolean)) As Boolean
        Dim T As Integer = Environment.TickCount
        Do Until Condition()
            ' Wait gives up after 3000 ms and returns False instead of throwing, so a caller can
            ' also assert that nothing came.
            If Environment.TickCount - T > 3000 Then Return False
            ' DoEvents lets queued window messages run between checks.
            Application.DoEvents() : Threading.Thread.Sleep(5)
        Loop
        Return True
    End Function

    ''' <summary>Feeds the bytes and waits for the last one's event.</summary>
    Private Sub Press(ByVal Bytes As String, ByVal Last As String)
        IO.File.AppendAllText(Keys, Bytes & vbLf)
        ' Last also serves as the assert message, so a timeout names the event that never arrived.
        Assert.True(Wait(Function() Log.Contains(Last)), Last)
    End Sub

    Private Sub D_Connected(ByVal Serial As Integer) Handles D.Connected
        Log.Add("Connected " & Serial)
    End Sub
    Private Sub D_KeyDown(ByVal Group As Driver.Groups, ByVal KeyCode As Driver.Keys) Handles D.KeyDown
        Log.Add("Down " & Group.ToString & " " & KeyCode.ToString)
    End Sub
    Private Sub D_KeyUp(ByVal Group As Driver.Groups, ByVal KeyCode As Driver.Keys) Handles D.KeyUp
        Log.Add("Up " & Group.ToString & " " & KeyCode.ToString)
    End Sub

    <Fact>
    Public Sub ConnectsAndRaisesKeyDownThenUp()
        Assert.Equal({"Connected 1"}, Log.ToArray)
        ' Group A (bits 7-6 = 1), key 5.
        IO.File.AppendAllText(Keys, "69" & vbLf)
        Assert.True(Wait(Function() D.KeyStatus = Driver.KeyStatuses.KeyDown))
        ' Byte 0 releases the key that is held down.
        Press("0", "Up A Jog_XN")
        Assert.Equal({"Connected 1", "Down A Jog_XN", "Up A Jog_XN"}, Log.ToArray)
        Assert.Equal(Driver.KeyStatuses.KeyUp, D.KeyStatus)
    End Sub

    <Fact>
    Public Sub PressesZWithAnotherKey()
        ' 110 = group A, 46: Z+ with no key in the table, is passed over. 97 = group A, 33: Z+ with
        ' Reference; Z- alone (47) releases both; then all released.
        Press("110 97 111 0", "Up A Jog_ZN")
        ' Skip(1) drops the Connected entry added when the constructor connected.
        Assert.Equal({"Down A Jog_ZP", "Down A Reference", "Up A Jog_ZP", "Up A Reference", "Down A Jog_ZN", "Up A Jog_ZN"}, Log.Skip(1).ToArray)
    End Sub

    <Fact>
    Public Sub PassesOnlyTheFilteredGroups()
        D.GroupFilter = Driver.Groups.B
        ' With the filter on B, group A's 69 raises nothing. 133 = 128 + 5 is group B, key 5.
        Press("69 0 133 0", "Up B Jog_XN")
        Assert.Equal({"Down B Jog_XN", "Up B Jog_XN"}, Log.Skip(1).ToArray)
        D.GroupFilter = Driver.Groups.All
        ' 198 = 192 + 6 is group C, key 6, the same key that 70 gives in group A.
        Press("198 0", "Up C Jog_XN_YN")
    End Sub

    <Fact>
    Public Sub StopsOnTerminateAndStartsAgain()
        D.Terminate()
        IO.File.AppendAllText(Keys, "69 0" & vbLf)
        ' After Terminate the bytes raise no event within the wait. Connect then builds a new
        ' driver, which reads the file again.
        Assert.False(Wait(Function() Log.Count > 1))
        Connect()
        Press("70 0", "Up A Jog_XN_YN")
    End Sub
End Class
