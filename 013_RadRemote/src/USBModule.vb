' Wraps the FTDI D2XX driver (FTD2XX.DLL) to open one USB device by its description string,
' configure it, and move byte buffers to and from it. FT_Initialize must succeed first: it stores
' the open handle in the module-level FT_Handle. OnLine, FT_USBRead and FT_USBClose test FT_Handle
' against zero before using it, while FT_USBWrite uses it without that check. FT_USBClose releases
' the handle and zeroes it, returning the module to its offline state.
Option Explicit On

Module USBModule
    'FTDI Constants for VB.Net
    Public FT_Handle As Integer
    ''' <summary>
    ''' Holds the last driver status from FT_Initialize; FT_USBRead and FT_USBWrite declare locals
    ''' of the same name, so they leave this field untouched.
    ''' </summary>
    Public FT_Status As Integer
    Public FT_Description As String
    Public FT_Serial_Number As String

    ''' <summary>
    ''' Status codes returned by every D2XX call; anything other than FT_OK is a failure.
    ''' </summary>
    Public Const FT_OK As Integer = &H0
    Public Const FT_INVALID_HANDLE As Long = &H1
    Public Const FT_DEVICE_NOT_FOUND As Long = &H2
    Public Const FT_DEVICE_NOT_OPENED As Long = &H3
    Public Const FT_IO_ERROR As Long = &H4
    Public Const FT_INSUFFICIENT_RESOURCES As Long = &H5
    Public Const FT_INVALID_PARAMETER As Long = &H6
    Public Const FT_INVALID_BAUD_RATE As Long = &H7
    Public Const FT_DEVICE_NOT_OPENED_FOR_ERASE As Long = &H8
    Public Const FT_DEVICE_NOT_OPENED_FOR_WRITE As Long = &H9
    Public Const FT_FAILED_TO_WRITE_DEVICE As Long = &HA
    Public Const FT_EEPROM_READ_FAILED As Long = &HB
    Public Const FT_EEPROM_WRITE_FAILED As Long = &HC
    Public Const FT_EEPROM_ERASE_FAILED As Long = &HD
    Public Const FT_EEPROM_NOT_PRESENT As Long = &HE
    Public Const FT_EEPROM_NOT_PROGRAMMED As Long = &HF
    Public Const FT_INVALID_ARGS As Long = &H10
    Public Const FT_OTHER_ERROR As Long = &H11

    Public Const FT_OPEN_BY_FT_Serial_NUMBER As Long = &H1
    Public Const FT_OPEN_BY_FT_Description As Long = &H2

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

    Public Const FT_PURGE_RX As Long = 1
    Public Const FT_PURGE_TX As Long = 2

    ''' <summary>
    ''' Maps to FT_OpenEx; with the FT_OPEN_BY_FT_Description flag, the first argument is matched
    ''' against the device's description string.
    ''' </summary>
    Declare Function FT_OpenByFT_Description Lib "FTD2XX.DLL" Alias "FT_OpenEx" (ByVal FT_Description As String, ByVal lngFlags As Integer, ByRef lngFT_Handle As Integer) As Integer
    Declare Function FT_Close Lib "FTD2XX.DLL" (ByVal lngFT_Handle As Integer) As Integer
    ''' <summary>
    ''' The buffer is passed ByRef as a single Byte, so callers pass the array's first element and
    ''' the driver works on the contiguous bytes from there.
    ''' </summary>
    Declare Function FT_Read_Bytes Lib "FTD2XX.DLL" Alias "FT_Read" (ByVal lngFT_Handle As Integer, ByRef lpvBuffer As Byte, ByVal lngBufferSize As Integer, ByRef lngBytesReturned As Integer) As Integer
    Declare Function FT_Write_Bytes Lib "FTD2XX.DLL" Alias "FT_Write" (ByVal lngFT_Handle As Integer, ByRef lpvBuffer As Byte, ByVal lngBufferSize As Integer, ByRef lngBytesWritten As Integer) As Integer
    Declare Function FT_ResetDevice Lib "FTD2XX.DLL" (ByVal lngFT_Handle As Integer) As Integer
    Declare Function FT_Purge Lib "FTD2XX.DLL" (ByVal lngFT_Handle As Integer, ByVal lngMask As Integer) As Integer
    Declare Function FT_SetTimeouts Lib "FTD2XX.DLL" (ByVal lngFT_Handle As Integer, ByVal lngReadTimeout As Integer, ByVal lngWriteTimeout As Integer) As Integer
    Declare Function FT_GetQueueStatus Lib "FTD2XX.DLL" (ByVal lngFT_Handle As Integer, ByRef lngRxBytes As Integer) As Integer
    Declare Function FT_SetUSBParameters Lib "FTD2XX.DLL" (ByVal lngFT_Handle As Integer, ByVal lngInTransferSize As Integer, ByVal lngOutTransferSize As Integer) As Integer

#Region "FTDI API Functions"
    ''' <summary>
    ''' Returns the new handle on success, the failing D2XX status code if a step fails, or 0 if an
    ''' exception is thrown. For example, with no matching device it returns 2
    ''' (FT_DEVICE_NOT_FOUND), and FT_Handle stays 0.
    ''' </summary>
    Public Function FT_Initialize() As Integer
        Try

            Dim portHandle As Integer = 0
            ' Cleared up front so that any failed attempt leaves OnLine reporting False.
            FT_Handle = 0


            'Use FT_OpenEx to get the handle to the open port
            FT_Description = "Brineto Remote+"
            FT_Status = FT_OpenByFT_Description(FT_Description, FT_OPEN_BY_FT_Description, portHandle)
            If (FT_Status <> FT_OK) Then
                FT_Initialize = FT_Status
                Exit Function
            End If
            ' From here on, each failure path closes the port before returning, so a partly
            ' configured device is not left open.
            FT_Status = FT_ResetDevice(portHandle)
            If (FT_Status <> FT_OK) Then
                FT_Initialize = FT_Status
                FT_Close(portHandle)
                Exit Function
            End If
            ' FT_PURGE_RX Or FT_PURGE_TX is 1 Or 2 = 3, which discards both the receive and
            ' transmit buffers.
            FT_Status = FT_Purge(portHandle, FT_PURGE_RX Or FT_PURGE_TX)
            If (FT_Status <> FT_OK) Then
                FT_Initialize = FT_Status
                FT_Close(portHandle)
                Exit Function
            End If
            FT_Status = FT_SetUSBParameters(portHandle, 1024, 1024)
            If (FT_Status <> FT_OK) Then
                FT_Initialize = FT_Status
                FT_Close(portHandle)
                Exit Function
            End If
            ' Read and write timeouts of 200 ms bound how long FT_Read_Bytes and FT_Write_Bytes
            ' can block.
            FT_Status = FT_SetTimeouts(portHandle, 200, 200)
            If (FT_Status <> FT_OK) Then
                FT_Initialize = FT_Status
                FT_Close(portHandle)
                Exit Function
            End If
            ' The handle becomes visible to the rest of the module only after all steps succeeded.
            FT_Handle = portHandle
            FT_Initialize = portHandle
        Catch ex As Exception
            ' Covers exceptions such as the DLL failing to load; FT_Handle was already zeroed at
            ' the start.
            FT_Initialize = 0
        End Try

        'if handle is greater than 0, return handle number
    End Function

    'Returns True when the USB/Serial device is active.
    Public Function OnLine() As Boolean
        ' Reflects only whether a handle is stored, not whether the device is still attached.
        OnLine = (FT_Handle <> 0)
    End Function

    Public Sub FT_USBClose()
        Try
            If FT_Handle <> 0 Then
                FT_Close(FT_Handle)
                FT_Handle = 0
            End If
        Catch ex As Exception
            ' The handle is cleared even if FT_Close throws, so OnLine reports False afterwards.
            FT_Handle = 0
        End Try
    End Sub

    ''' <summary>
    ''' Reads only what is already queued, capped at the buffer length. Example: with 50 bytes
    ''' queued and a 32-byte buffer, 32 are read and the other 18 wait for the next call. Returns
    ''' True even when nothing was read.
    ''' </summary>
    Public Function FT_USBRead(ByRef ReceiveData() As Byte, ByRef ReceiveDataSize As Integer) As Boolean
        Dim ByteCount As Integer
        Dim FT_Status As Integer

        If FT_Handle <> 0 Then
            'Check the receive buffer to see if there is any data to read
            FT_Status = FT_GetQueueStatus(FT_Handle, ByteCount)
            If FT_Status <> FT_OK Then
                Return False
            End If
            ' ReceiveDataSize carries the requested count; the count the read reports goes into
            ' ByteCount and is not passed back. A zero-length buffer gives 0 here, so the read is
            ' skipped.
            ReceiveDataSize = Math.Min(ByteCount, ReceiveData.Length)
            If ReceiveDataSize > 0 Then
                'At least one byte is waiting to be read
                FT_Status = FT_Read_Bytes(FT_Handle, ReceiveData(0), ReceiveDataSize, ByteCount)
                If FT_Status <> FT_OK Then
                    'Error reading data
                    Return False
                End If
            End If
            Return True
        Else
            'We don't have a valid handle
            Return False
        End If
    End Function

    ''' <summary>
    ''' Clamps the size to the array length, then writes; the driver status and written count are
    ''' not returned to the caller. An empty array makes TransmitData(0) raise an exception.
    ''' </summary>
    Public Sub FT_USBWrite(ByRef TransmitData() As Byte, ByVal TransmitDataSize As Integer)
        Dim FT_Status As Integer
        Dim ByteCount As Integer

        If TransmitDataSize > TransmitData.Length Then
            TransmitDataSize = TransmitData.Length
        End If

        'Send the data
        FT_Status = FT_Write_Bytes(FT_Handle, TransmitData(0), TransmitDataSize, ByteCount)
    End Sub

#End Region
End Module
