''' <summary>
''' Wraps the native D2XX USB driver DLL so the program can open, configure, read, write and close
''' two channels. One channel is a controller (master or slave) whose handle is kept in FT_Handle;
''' the other is a remote (Remote or RemotePro) whose handle is kept in RemoteFT_Handle.
''' FT_Initialize must succeed for a channel before its read and write functions have a handle to
''' use. A handle of 0 means "not open", and OnLine, RemoteOnLine and the read functions all test
''' for it. Master and slave share FT_Handle, so opening one replaces the stored handle of the
''' other.
''' </summary>
Module USBModule
    ''' <summary>
    ''' Driver handle for whichever controller was last opened; 0 when closed or when opening
    ''' failed.
    ''' </summary>
    Dim FT_Handle As Integer
    ''' <summary>
    ''' Driver handle for the Remote or RemotePro device; 0 when closed or when opening failed.
    ''' </summary>
    Dim RemoteFT_Handle As Integer
    Dim FT_Status As Integer

    Public FT_Description As String
    Public RemoteFT_Description As String
    Public FT_Serial_Number As String

    ''' <summary>
    ''' Bound to FT_OpenEx; with flag FT_OPEN_BY_FT_Description (2) the first argument is matched
    ''' against the device description, and the handle comes back through the ByRef argument.
    ''' </summary>
    Declare Function FT_OpenByFT_Description Lib "FTD2XX.DLL" Alias "FT_OpenEx" (ByVal FT_Description As String, ByVal lngFlags As Integer, ByRef lngFT_Handle As Integer) As Integer
    Declare Function FT_Close Lib "FTD2XX.DLL" (ByVal lngFT_Handle As Integer) As Integer
    ''' <summary>
    ''' The buffer is passed as a ByRef first element, so callers hand in Array(0) and the driver
    ''' fills consecutive bytes from there, up to lngBufferSize.
    ''' </summary>
    Declare Function FT_Read_Bytes Lib "FTD2XX.DLL" Alias "FT_Read" (ByVal lngFT_Handle As Integer, ByRef lpvBuffer As Byte, ByVal lngBufferSize As Integer, ByRef lngBytesReturned As Integer) As Integer
    Declare Function FT_Write_Bytes Lib "FTD2XX.DLL" Alias "FT_Write" (ByVal lngFT_Handle As Integer, ByRef lpvBuffer As Byte, ByVal lngBufferSize As Integer, ByRef lngBytesWritten As Integer) As Integer
    Declare Function FT_ResetDevice Lib "FTD2XX.DLL" (ByVal lngFT_Handle As Integer) As Integer
    Declare Function FT_Purge Lib "FTD2XX.DLL" (ByVal lngFT_Handle As Integer, ByVal lngMask As Integer) As Integer
    Declare Function FT_SetTimeouts Lib "FTD2XX.DLL" (ByVal lngFT_Handle As Integer, ByVal lngReadTimeout As Integer, ByVal lngWriteTimeout As Integer) As Integer
    Declare Function FT_GetQueueStatus Lib "FTD2XX.DLL" (ByVal lngFT_Handle As Integer, ByRef lngRxBytes As Integer) As Integer
    Declare Function FT_SetUSBParameters Lib "FTD2XX.DLL" (ByVal lngFT_Handle As Integer, ByVal lngInTransferSize As Integer, ByVal lngOutTransferSize As Integer) As Integer

    ''' <summary>
    ''' Of the status codes, only FT_OK is compared in this module; any other result is treated as
    ''' failure.
    ''' </summary>
    Public Const FT_OK As Integer = 0
    Public Const FT_INVALID_HANDLE As Long = 1
    Public Const FT_DEVICE_NOT_FOUND As Long = 2
    Public Const FT_DEVICE_NOT_OPENED As Long = 3
    Public Const FT_IO_ERROR As Long = 4
    Public Const FT_INSUFFICIENT_RESOURCES As Long = 5
    Public Const FT_INVALID_PARAMETER As Long = 6
    Public Const FT_INVALID_BAUD_RATE As Long = 7

    Public Const FT_DEVICE_NOT_OPENED_FOR_ERASE As Long = 8
    Public Const FT_DEVICE_NOT_OPENED_FOR_WRITE As Long = 9
    Public Const FT_FAILED_TO_WRITE_DEVICE As Long = 10
    Public Const FT_EEPROM_READ_FAILED As Long = 11
    Public Const FT_EEPROM_WRITE_FAILED As Long = 12
    Public Const FT_EEPROM_ERASE_FAILED As Long = 13
    Public Const FT_EEPROM_NOT_PRESENT As Long = 14
    Public Const FT_EEPROM_NOT_PROGRAMMED As Long = 15
    Public Const FT_INVALID_ARGS As Long = 16
    Public Const FT_OTHER_ERROR As Long = 17

    Public Const FT_OPEN_BY_FT_Serial_NUMBER As Long = 1
    Public Const FT_OPEN_BY_FT_Description As Long = 2
    Public Const FT_LIST_NUMBER_ONLY As Long = &H80000000
    Public Const FT_LIST_BY_INDEX As Long = &H40000000
    Public Const FT_LIST_ALL As Long = &H20000000

    Public Const FT_DATA_BITS_7 As Long = 7
    Public Const FT_DATA_BITS_8 As Long = 8

    Public Const FT_STOP_BITS_1 As Long = 0
    Public Const FT_STOP_BITS_2 As Long = 2

    Public Const FT_PARITY_NONE As Long = 0
    Public Const FT_PARITY_ODD As Long = 1
    Public Const FT_PARITY_EVEN As Long = 2
    Public Const FT_PARITY_MARK As Long = 3
    Public Const FT_PARITY_SPACE As Long = 4

    Public Const FT_FLOW_NONE As Long = &H0
    Public Const FT_FLOW_RTS_CTS As Long = &H100
    Public Const FT_FLOW_DTR_DSR As Long = &H200
    Public Const FT_FLOW_XON_XOFF As Long = &H400

    Public Const FT_MODEM_FT_Status_CTS As Long = &H10
    Public Const FT_MODEM_FT_Status_DSR As Long = &H20
    Public Const FT_MODEM_FT_Status_RI As Long = &H40
    Public Const FT_MODEM_FT_Status_DCD As Long = &H80

    ''' <summary>
    ''' Calls here pass 3, which is FT_PURGE_RX Or FT_PURGE_TX, so both the receive and transmit
    ''' buffers are cleared.
    ''' </summary>
    Public Const FT_PURGE_RX As Long = 1
    Public Const FT_PURGE_TX As Long = 2

    ''' <summary>
    ''' Set True or False only after a remote initialization succeeds; a failed attempt leaves the
    ''' previous value.
    ''' </summary>
    Public RemoteIsPro As Boolean = False


    ''' <summary>
    ''' Resets and purges the controller, waits 20 ms, empties the remote receive queue, then sends
    ''' the single byte &amp;HA5 to the controller. On Error Resume Next lets each step run even if
    ''' an earlier one throws, and every driver status is ignored.
    ''' </summary>
    Public Sub ResetDevice()
        On Error Resume Next
        FT_ResetDevice(FT_Handle)
        FT_Purge(FT_Handle, 3)
        System.Threading.Thread.Sleep(20)
        Dim RecString As Byte()
        ' ReDim with upper bound 10000 gives 10001 elements, which caps how much queued data one
        ' drain can take.
        ReDim RecString(10000)
        Dim TmpInt As Integer
        ' If RemoteFT_Handle is 0, this read returns False at once and nothing is drained.
        RemoteFT_USBRead(RecString, TmpInt)
        ' The literal is passed as a temporary Byte, so the driver sends one byte with value &HA5.
        FT_Write_Bytes(FT_Handle, &HA5, 1, 0)
    End Sub


    ''' <summary>
    ''' Returns False when a driver step fails or the driver cannot be called. A failed step closes
    ''' the device and sets the matching handle to 0, so OnLine or RemoteOnLine reports False.
    ''' </summary>
    Public Function FT_Initialize(ByVal Device As Driver.DeviceType) As Boolean
        Try
            Select Case Device
                Case Driver.DeviceType.MasterController
                    ' Zeroed before opening, so a previously stored controller handle is dropped
                    ' without FT_Close.
                    FT_Handle = 0
                    FT_Description = "Brineto PC+"
                    ' Each step runs in order: open, reset, purge both buffers, set 4096-byte
                    ' transfer sizes, then set 1000 ms read and write timeouts. The first
                    ' non-FT_OK result jumps to the cleanup label.
                    If FT_OpenByFT_Description(FT_Description, FT_OPEN_BY_FT_Description, FT_Handle) <> FT_OK Then GoTo FT_Initialize_Error
                    If FT_ResetDevice(FT_Handle) <> FT_OK Then GoTo FT_Initialize_Error
                    If FT_Purge(FT_Handle, 3) <> FT_OK Then GoTo FT_Initialize_Error
                    If FT_SetUSBParameters(FT_Handle, 4096, 4096) <> FT_OK Then GoTo FT_Initialize_Error
                    If FT_SetTimeouts(FT_Handle, 1000, 1000) <> FT_OK Then GoTo FT_Initialize_Error
                Case Driver.DeviceType.RemotePro
                    RemoteFT_Handle = 0
                    RemoteFT_Description = "Brineto Remote-Pro"
                    If FT_OpenByFT_Description(RemoteFT_Description, FT_OPEN_BY_FT_Description, RemoteFT_Handle) <> FT_OK Then GoTo Remote_FT_Initialize_Error
                    If FT_ResetDevice(RemoteFT_Handle) <> FT_OK Then GoTo Remote_FT_Initialize_Error
                    If FT_Purge(RemoteFT_Handle, 3) <> FT_OK Then GoTo Remote_FT_Initialize_Error
                    If FT_SetUSBParameters(RemoteFT_Handle, 4096, 4096) <> FT_OK Then GoTo Remote_FT_Initialize_Error
                    If FT_SetTimeouts(RemoteFT_Handle, 1000, 1000) <> FT_OK Then GoTo Remote_FT_Initialize_Error
                    RemoteIsPro = True
                Case Driver.DeviceType.Remote
                    RemoteFT_Handle = 0
                    RemoteFT_Description = "Brineto Remote+"
                    If FT_OpenByFT_Description(RemoteFT_Description, FT_OPEN_BY_FT_Description, RemoteFT_Handle) <> FT_OK Then GoTo Remote_FT_Initialize_Error
                    If FT_ResetDevice(RemoteFT_Handle) <> FT_OK Then GoTo Remote_FT_Initialize_Error
                    If FT_Purge(RemoteFT_Handle, 3) <> FT_OK Then GoTo Remote_FT_Initialize_Error
                    If FT_SetUSBParameters(RemoteFT_Handle, 4096, 4096) <> FT_OK Then GoTo Remote_FT_Initialize_Error
                    If FT_SetTimeouts(RemoteFT_Handle, 1000, 1000) <> FT_OK Then GoTo Remote_FT_Initialize_Error
                    RemoteIsPro = False
                Case Driver.DeviceType.SlaveController
                    FT_Handle = 0
                    FT_Description = "Brineto PC+ Slave"
                    If FT_OpenByFT_Description(FT_Description, FT_OPEN_BY_FT_Description, FT_Handle) <> FT_OK Then GoTo FT_Initialize_Error
                    If FT_ResetDevice(FT_Handle) <> FT_OK Then GoTo FT_Initialize_Error
                    If FT_Purge(FT_Handle, 3) <> FT_OK Then GoTo FT_Initialize_Error
                    If FT_SetUSBParameters(FT_Handle, 4096, 4096) <> FT_OK Then GoTo FT_Initialize_Error
                    If FT_SetTimeouts(FT_Handle, 1000, 1000) <> FT_OK Then GoTo FT_Initialize_Error
                ' An unlisted device type opens nothing and still reaches Return True.
                Case Else
            End Select
            Return True
        Catch e As Exception
            ' An exception, such as the DLL failing to load, returns False without closing or
            ' clearing any handle.
            Return False
        End Try
' Reached only by GoTo from a failed controller step; it closes the handle only if opening had
' produced one.
FT_Initialize_Error:
        If FT_Handle <> 0 Then FT_Close(FT_Handle)
        FT_Handle = 0
        Return False
' Same cleanup for the remote channel, leaving RemoteFT_Handle at 0 so RemoteOnLine reports False.
Remote_FT_Initialize_Error:
        If RemoteFT_Handle <> 0 Then FT_Close(RemoteFT_Handle)
        RemoteFT_Handle = 0
        Return False
    End Function

    ''' <summary>
    ''' Remote and RemotePro share RemoteFT_Handle, so closing either one closes whichever remote is
    ''' open.
    ''' </summary>
    Public Sub FT_USBClose(ByVal Device As Driver.DeviceType)
        Try
            Select Case Device
                Case Driver.DeviceType.MasterController
                    If FT_Handle <> 0 Then FT_Close(FT_Handle)
                    FT_Handle = 0
                Case Driver.DeviceType.RemotePro, Driver.DeviceType.Remote
                    If RemoteFT_Handle <> 0 Then FT_Close(RemoteFT_Handle)
                    RemoteFT_Handle = 0
                Case Driver.DeviceType.SlaveController
                    If FT_Handle <> 0 Then FT_Close(FT_Handle)
                    FT_Handle = 0
                Case Else
            End Select
        Catch e As Exception
            ' If FT_Close throws, the handle is still cleared so OnLine or RemoteOnLine reports
            ' closed. RemotePro is not matched here, so its handle keeps its value after an
            ' exception.
            Select Case Device
                Case Driver.DeviceType.MasterController
                    FT_Handle = 0
                Case Driver.DeviceType.Remote
                    RemoteFT_Handle = 0
                Case Driver.DeviceType.SlaveController
                    FT_Handle = 0
            End Select
        End Try
    End Sub


    ''' <summary>
    ''' Never waits for data: it asks the driver how many bytes are queued and reads only that many.
    ''' It returns True with size 0 when nothing is queued, or when the array is empty; that check
    ''' comes before ReceiveData(0) is indexed.
    ''' </summary>
    Public Function FT_USBRead(ByRef ReceiveData() As Byte, ByRef ReceiveDataSize As Integer) As Boolean
        Dim nBytesReturned As Integer
        If FT_Handle = 0 Then Return False
        If FT_GetQueueStatus(FT_Handle, nBytesReturned) <> FT_OK Then Return False
        ' Clearing the low bit keeps reads to an even count; with 7 queued, 6 are read and the odd
        ' byte stays queued for the next call.
        ReceiveDataSize = (nBytesReturned >> 1) << 1
        If ReceiveDataSize = 0 Then Return True
        ' Capped to the largest even count that fits; with 9 queued and a 5-byte array, 4 are
        ' requested.
        If ReceiveDataSize > ReceiveData.Length Then ReceiveDataSize = (ReceiveData.Length >> 1) << 1
        If ReceiveDataSize = 0 Then Return True
        ' ReceiveDataSize reports the count requested, not nBytesReturned, so a short read within
        ' the timeout is not reflected.
        If FT_Read_Bytes(FT_Handle, ReceiveData(0), ReceiveDataSize, nBytesReturned) <> FT_OK Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Same as FT_USBRead but with no even rounding; with 7 queued and a 4-byte array, 4 are read
    ''' and 3 stay queued.
    ''' </summary>
    Public Function RemoteFT_USBRead(ByRef ReceiveData() As Byte, ByRef ReceiveDataSize As Integer) As Boolean
        Dim nBytesReturned As Integer
        If RemoteFT_Handle = 0 Then Return False
        If FT_GetQueueStatus(RemoteFT_Handle, nBytesReturned) <> FT_OK Then Return False
        ReceiveDataSize = nBytesReturned
        If nBytesReturned = 0 Then Return True
        If ReceiveDataSize > ReceiveData.Length Then ReceiveDataSize = ReceiveData.Length
        If ReceiveDataSize = 0 Then Return True
        If FT_Read_Bytes(RemoteFT_Handle, ReceiveData(0), ReceiveDataSize, nBytesReturned) <> FT_OK Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Succeeds only when the driver reports FT_OK and wrote every requested byte. There is no
    ''' handle check, and TransmitData(0) throws on an empty array.
    ''' </summary>
    Public Function RemoteFT_USBWrite(ByRef TransmitData() As Byte, ByVal TransmitDataSize As Integer) As Boolean
        Dim nBytesWritten As Integer
        Dim ftStatus As Integer
        ftStatus = FT_Write_Bytes(RemoteFT_Handle, TransmitData(0), TransmitDataSize, nBytesWritten)
        If ftStatus = FT_OK And nBytesWritten = TransmitDataSize Then Return True
        Return False
    End Function

    Public Function FT_USBWrite(ByRef TransmitData() As Byte, ByVal TransmitDataSize As Integer) As Boolean
        Dim nBytesWritten As Integer
        Dim ftStatus As Integer
        ftStatus = FT_Write_Bytes(FT_Handle, TransmitData(0), TransmitDataSize, nBytesWritten)
        If ftStatus = FT_OK And nBytesWritten = TransmitDataSize Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Reflects only the stored handle, so it stays True after the device is unplugged until
    ''' FT_USBClose or a failed FT_Initialize clears it.
    ''' </summary>
    Public Function OnLine() As Boolean
        Return (FT_Handle <> 0)
    End Function

    Public Function RemoteOnLine() As Boolean
        Return (RemoteFT_Handle <> 0)
    End Function
End Module
