''' <summary>
''' Runs a background thread that polls a USB remote-control device and turns each received byte
''' into KeyDown and KeyUp events, plus Connected and Disconnected events when the link changes. The
''' polling loop in LoopSub never raises events itself. It passes every byte, and two sentinel
''' values outside the byte range, through Parent.Invoke to Events, so all decoding state and every
''' event live on the hidden form's thread. The constructor shows and hides that form before
''' starting the thread so Invoke has a window handle. Terminate stops the loop through the shared
''' ThreadStopped flag and closes the device.
''' </summary>
Public Class Driver
    ''' <summary>
    ''' Milliseconds slept at the start of every polling pass.
    ''' </summary>
    Private Const TimeOut As Integer = 10
    Public Sub New()
        ' Showing then hiding forces the form's window handle to be created, which Parent.Invoke
        ' in LoopSub needs.
        Parent.Show()
        Parent.Hide()
        ' Cleared here because the flag is module-wide and may still be True from an earlier
        ' Terminate or form close.
        ThreadStopped = False
        ThreadLoop.Priority = Threading.ThreadPriority.AboveNormal
        ThreadLoop.Start()
    End Sub


    Public Event Connected(ByVal Serial As Integer)
    Public Event Disconnected()

    Public Event KeyDown(ByVal Group As Groups, ByVal KeyCode As Keys)
    Public Event KeyUp(ByVal Group As Groups, ByVal KeyCode As Keys)

    ''' <summary>
    ''' Bit mask of the groups whose key bytes Events accepts; defaults to A only.
    ''' </summary>
    Private GroupValue As Groups = Groups.A
    Private GroupBin As Integer
    Private EnabledValue As Boolean = True
    Private StatusValue As Statuses
    Private KeyStatusValue As KeyStatuses
    Private Parent As New EventPlatForm

    Public Enum Statuses
        Disconnected
        Connected
    End Enum
    Public ReadOnly Property Status() As Statuses
        Get
            Return StatusValue
        End Get
    End Property

    Public Enum KeyStatuses
        KeyUp
        KeyDown
    End Enum
    Public ReadOnly Property KeyStatus() As KeyStatuses
        Get
            Return KeyStatusValue
        End Get
    End Property

    ''' <summary>
    ''' Single bits, so several groups can be combined and tested with And against GroupFilter.
    ''' </summary>
    Public Enum Groups
        A = 1 << 0
        B = 1 << 1
        C = 1 << 2
        All = A Or B Or C
    End Enum
    ''' <summary>
    ''' Values 1 to 28 are the low six bits of a single-key byte; Jog_ZP (30) and Jog_ZN (47) are
    ''' the bytes for a Z jog pressed alone.
    ''' </summary>
    Public Enum Keys
        F11 = 1
        Home = 2
        JogContinuous = 3
        Jog_XN_YP = 4
        Jog_XN = 5
        Jog_XN_YN = 6
        Panel_L = 7
        Reset = 8
        F12 = 9
        Reference = 10
        JogIncrimental = 11
        Jog_YP = 12
        Pause = 13
        Jog_YN = 14
        Panel_R = 15
        Feed_Backward = 16
        F13 = 17
        IReference = 18
        JogFeed_N = 19
        Jog_XP_YP = 20
        Jog_XP = 21
        Jog_XP_YN = 22
        Feed_N = 23
        F14 = 24
        G54 = 25
        JogFeed_P = 26
        Feed_P = 27
        Feed_Forward = 28
        Jog_ZP = 30
        Jog_ZN = 47
    End Enum
    ''' <summary>
    ''' Maps the top two bits of a device byte to a Groups bit: 0 gives no group, so such bytes are
    ''' always filtered out; 1 gives A, 2 gives B, 3 gives C.
    ''' </summary>
    Private GroupArray() As Integer = {0, 1, 2, 4}
    ''' <summary>
    ''' Second key carried by a combined Z-jog byte, indexed by the low six bits minus 31 (with
    ''' Jog_ZP) or minus 48 (with Jog_ZN); each range covers exactly these 15 entries.
    ''' </summary>
    Private ZC() As Integer = {Keys.Jog_XN, Keys.Panel_L, Keys.Reference, Keys.Jog_YP, Keys.Pause, Keys.Jog_YN, Keys.Panel_R, Keys.Feed_Backward, Keys.IReference, Keys.JogFeed_N, Keys.Jog_XP, Keys.Feed_N, Keys.JogFeed_P, Keys.Feed_P, Keys.Feed_Forward}

    Private ThreadLoop As New Threading.Thread(AddressOf LoopSub)
    Private EventsDelegate As New EDelegate(AddressOf Events)
    Public Delegate Sub EDelegate(ByVal Data As Integer)

    Public Property GroupFilter() As Groups
        Get
            Return GroupValue
        End Get
        Set(ByVal Value As Groups)
            GroupValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the stop flag, waits briefly so the loop can see it, then closes the device and shows
    ''' the off icon; any exception is swallowed.
    ''' </summary>
    Public Sub Terminate()
        Try
            ThreadStopped = True
            Threading.Thread.Sleep(50)
            FT_USBClose()
            SetTray(False)
        Catch er As Exception
        End Try
    End Sub


    ''' <summary>
    ''' When False the loop keeps polling and still reports connection changes, but read bytes are
    ''' discarded instead of dispatched.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Return EnabledValue
        End Get
        Set(ByVal Value As Boolean)
            EnabledValue = Value
        End Set
    End Property

    Private Sub SetTray(ByVal Value As Boolean)
        ' IIf evaluates both icon resources before choosing one.
        Parent.Status.Icon = IIf(Value, My.Resources._On, My.Resources.Off)
        Parent.Status.Text = FT_Description
    End Sub

    Private Sub LoopSub()
        ' Reused for every read; Cnt gives how many leading bytes are valid.
        Dim Buffer(1000) As Byte
        ' Local link state, so connect and disconnect are raised only on transitions and not on
        ' every pass.
        Dim Status As Boolean = False
        Dim Cnt As Integer
        Do
            Threading.Thread.Sleep(TimeOut)
            If OnLine() Then
                If FT_USBRead(Buffer, Cnt) Then
                    If Not Status = True Then
                        Status = True
                        SetTray(True)
                        Try
                            ' 32768 cannot be a byte, so Events treats it as the connect notice;
                            ' Invoke blocks until the handler has run.
                            Parent.Invoke(EventsDelegate, 32768)
                        Catch er As Exception
                        End Try
                    End If
                    If EnabledValue Then
                        For i As Integer = 0 To Cnt - 1
                            ' Bytes go to Events one at a time in arrival order, since each decode
                            ' depends on the key state left by the previous one.
                            Parent.Invoke(EventsDelegate, Buffer(i))
                        Next
                    End If
                Else
                    ' A failed read closes the device without changing the local Status.
                    FT_USBClose()
                End If
            Else
                If Status = True Then
                    Status = False
                    SetTray(False)
                    Try
                        Parent.Invoke(EventsDelegate, 65536)
                    Catch er As Exception
                    End Try
                End If
                ' Extra wait, so an absent device is polled about every 110 ms instead of 10.
                Threading.Thread.Sleep(100)
            End If
        Loop Until ThreadStopped
    End Sub
    Public Sub Activate()
        ' Close comes first, so calling Activate again restarts from a closed device.
        FT_USBClose()
        FT_Initialize()
    End Sub

    ''' <summary>
    ''' Decoder state, used only inside Events and so only on the form's thread: KeyCode is the held
    ''' ordinary key (0 for none), GroupID the group of the last accepted byte, and CPZ and CNZ say
    ''' whether Jog_ZP or Jog_ZN is held.
    ''' </summary>
    Private KeyCode As Integer
    Private GroupID As Integer
    Private CNZ As Boolean
    Private CPZ As Boolean

    ''' <summary>
    ''' Below 256, Data is a device byte: 0 means all keys were released, the top two bits pick the
    ''' group and the low six bits the key. 32768 and 65536 are the loop's connect and disconnect
    ''' notices. Releases are raised before new presses, so the two Z jogs are never reported as
    ''' held together.
    ''' </summary>
    Private Sub Events(ByVal Data As Integer)
        Dim Temp As Integer
        Dim KeyID As Integer
        If Data < 256 Then
            If Data = 0 Then
                ' Releases the Z jogs, then the ordinary key, each only if held.
                If KeyStatusValue = KeyStatuses.KeyDown Then
                    KeyStatusValue = KeyStatuses.KeyUp
                    If CPZ Then
                        RaiseEvent KeyUp(GroupID, Keys.Jog_ZP) : CPZ = False
                    End If
                    If CNZ Then
                        RaiseEvent KeyUp(GroupID, Keys.Jog_ZN) : CNZ = False
                    End If
                    If KeyCode Then
                        RaiseEvent KeyUp(GroupID, KeyCode) : KeyCode = 0
                    End If
                End If
            Else
                ' Keys of groups outside GroupFilter are dropped.
                If (GroupArray(Data >> 6) And GroupValue) = 0 Then Exit Sub
                KeyStatusValue = KeyStatuses.KeyDown
                GroupID = GroupArray(Data >> 6)
                ' Example: byte 98 gives 98 >> 6 = 1, group A, and 98 And 63 = 34, which falls in
                ' 31 to 45 and yields Jog_ZP down plus ZC(3) = Jog_YP down.
                Temp = Data And 63
                KeyID = Temp
                Select Case Temp
                    ' Plain key: any Z jog is released; a repeated byte for the same key raises
                    ' nothing, and a different key raises KeyUp for the old one, then KeyDown.
                    Case 1 To 29
                        If CPZ Then
                            RaiseEvent KeyUp(GroupID, Keys.Jog_ZP) : CPZ = False
                        End If
                        If CNZ Then
                            RaiseEvent KeyUp(GroupID, Keys.Jog_ZN) : CNZ = False
                        End If
                        If Not KeyCode = KeyID Then
                            If KeyCode Then
                                RaiseEvent KeyUp(GroupID, KeyCode)
                            End If
                            RaiseEvent KeyDown(GroupID, KeyID)
                            KeyCode = KeyID
                        End If
                    Case 31 To 45
                        If CNZ Then
                            RaiseEvent KeyUp(GroupID, Keys.Jog_ZN) : CNZ = False
                        End If
                        If Not CPZ Then
                            CPZ = True : RaiseEvent KeyDown(GroupID, Keys.Jog_ZP)
                        End If
                        ' The companion key is pressed only when no ordinary key is held, so an
                        ' already held key is kept rather than replaced.
                        If KeyCode = 0 Then
                            KeyCode = ZC(Temp - 31) : RaiseEvent KeyDown(GroupID, KeyCode)
                        End If
                    Case 48 To 62
                        If CPZ Then
                            RaiseEvent KeyUp(GroupID, Keys.Jog_ZP) : CPZ = False
                        End If
                        If Not CNZ Then
                            CNZ = True : RaiseEvent KeyDown(GroupID, Keys.Jog_ZN)
                        End If
                        If KeyCode = 0 Then
                            KeyCode = ZC(Temp - 48) : RaiseEvent KeyDown(GroupID, KeyCode)
                        End If
                    ' Z jog alone: releases the opposite direction and any ordinary key, then
                    ' presses Jog_ZP once.
                    Case 30
                        If CNZ Then
                            RaiseEvent KeyUp(GroupID, Keys.Jog_ZN) : CNZ = False
                        End If
                        If KeyCode Then
                            RaiseEvent KeyUp(GroupID, KeyCode) : KeyCode = 0
                        End If
                        If Not CPZ Then
                            CPZ = True : RaiseEvent KeyDown(GroupID, KeyID)
                        End If
                    Case 47
                        If CPZ Then
                            RaiseEvent KeyUp(GroupID, Keys.Jog_ZP) : CPZ = False
                        End If
                        If KeyCode Then
                            RaiseEvent KeyUp(GroupID, KeyCode) : KeyCode = 0
                        End If
                        If Not CNZ Then
                            CNZ = True : RaiseEvent KeyDown(GroupID, KeyID)
                        End If
                End Select
            End If
        Else
            Select Case Data
                Case 32768
                    StatusValue = Statuses.Connected
                    RaiseEvent Connected(1)
                Case 65536
                    ' On disconnect every held key is released first, so listeners are not left
                    ' with a key stuck down.
                    If KeyStatusValue = KeyStatuses.KeyDown Then
                        KeyStatusValue = KeyStatuses.KeyUp
                        If CPZ Then
                            RaiseEvent KeyUp(GroupID, Keys.Jog_ZP) : CPZ = False
                        End If
                        If CNZ Then
                            RaiseEvent KeyUp(GroupID, Keys.Jog_ZN) : CNZ = False
                        End If
                        If KeyCode Then
                            RaiseEvent KeyUp(GroupID, KeyCode) : KeyCode = 0
                        End If
                    End If
                    StatusValue = Statuses.Disconnected
                    RaiseEvent Disconnected()
            End Select
        End If
    End Sub
End Class
Module MainModule
    ''' <summary>
    ''' Shared stop flag for the polling thread, set by Terminate and by closing the hidden form.
    ''' </summary>
    Public ThreadStopped As Boolean = False
End Module
