Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' The temperature controller's link: an FTDI USB-to-RS-232 adapter reached through the vendor's
''' D2XX library (ftd2xx.dll on Windows, libftd2xx.so on Linux), with the controller's PIC on the
''' RS-232 side.
'''
''' The D2XX functions the program calls by name (FT_CreateDeviceInfoList, FT_GetDeviceInfoDetail,
''' FT_Open) are Shared, so a file that imports ObdeVanDLL.FTDI calls them unqualified. The
''' library's handles are pointers; the program keeps handles in Integer variables, so FT_Open and
''' FT_GetDeviceInfoDetail hand out small Integer keys (1, 2, ...) that stand for the library's
''' handles, and the instance members turn FT_Handle back into the library's handle. A key of 0
''' means "not open".
'''
''' Link settings: 9600 baud, 8 data bits, no parity, 1 stop bit, no flow control. Every read
''' waits at most ReadTimeoutMs (200 ms) and every write at most WriteTimeoutMs.
'''
''' Identification request. The code gives no bytes for it, so this class defines a plain one:
''' the six ASCII bytes "*IDN?" and a carriage return (2A 49 44 4E 3F 0D). The controller answers
''' with one line of ASCII text ended by a carriage return:
'''     serial:model-sensor-x-meters-MMDDYY-x      e.g. "0012345:210-K-1-1-061524-1"
''' which Open_RS232_with_PIC returns without the carriage return. The register traffic that
''' follows is binary: eight-byte frames (address, function, two bytes, two bytes, CRC-16 low
''' byte first) built by ControllerSupport and passed through Send unchanged.
''' </summary>
Public Class FTDI

    ''' <summary>The identification request: "*IDN?" and a carriage return.</summary>
    Public Shared ReadOnly IdentifyRequest As Byte() = {&H2A, &H49, &H44, &H4E, &H3F, &HD}

    Public Const FT_OK As Integer = 0
    Public Const BaudRate As Integer = 9600
    Public Const ReadTimeoutMs As Integer = 200
    Public Const WriteTimeoutMs As Integer = 200
    ''' <summary>Longest identification line read before giving up on the terminator.</summary>
    Private Const MaxIdentifyLength As Integer = 128

    Private Const FT_BITS_8 As Byte = 8
    Private Const FT_STOP_BITS_1 As Byte = 0
    Private Const FT_PARITY_NONE As Byte = 0
    Private Const FT_FLOW_NONE As Short = 0
    Private Const FT_PURGE_RX As Integer = 1
    Private Const FT_PURGE_TX As Integer = 2

    ''' <summary>Key standing for the library's handle of the opened device (0: none).</summary>
    Public FT_Handle As Integer
    ''' <summary>Serial number text as the controller reported it, leading zeros included.</summary>
    Public FT_Serial_Number As String = ""

    ' ---- D2XX entry points. FT_STATUS and DWORD are 32-bit, FT_HANDLE is pointer-sized. ----

    ''' <summary>Builds the library's device list; numDevs receives the number of devices.</summary>
    Public Declare Function FT_CreateDeviceInfoList Lib "ftd2xx" (ByRef numDevs As Integer) As Integer

    Private Declare Function NativeGetDeviceInfoDetail Lib "ftd2xx" Alias "FT_GetDeviceInfoDetail" (
        ByVal index As Integer, ByRef flags As Integer, ByRef type As Integer, ByRef id As Integer,
        ByRef locId As Integer,
        <[In](), Out(), MarshalAs(UnmanagedType.LPArray)> ByVal serialNumber As Byte(),
        <[In](), Out(), MarshalAs(UnmanagedType.LPArray)> ByVal description As Byte(),
        ByRef handle As IntPtr) As Integer
    Private Declare Function NativeOpen Lib "ftd2xx" Alias "FT_Open" (ByVal index As Integer, ByRef handle As IntPtr) As Integer
    Private Declare Function FT_SetBaudRate Lib "ftd2xx" (ByVal handle As IntPtr, ByVal baudRate As Integer) As Integer
    Private Declare Function FT_SetDataCharacteristics Lib "ftd2xx" (ByVal handle As IntPtr, ByVal wordLength As Byte, ByVal stopBits As Byte, ByVal parity As Byte) As Integer
    Private Declare Function FT_SetFlowControl Lib "ftd2xx" (ByVal handle As IntPtr, ByVal flowControl As Short, ByVal xon As Byte, ByVal xoff As Byte) As Integer
    Private Declare Function FT_SetTimeouts Lib "ftd2xx" (ByVal handle As IntPtr, ByVal readTimeout As Integer, ByVal writeTimeout As Integer) As Integer
    Private Declare Function FT_Purge Lib "ftd2xx" (ByVal handle As IntPtr, ByVal mask As Integer) As Integer
    Private Declare Function FT_Write Lib "ftd2xx" (ByVal handle As IntPtr,
        <[In](), MarshalAs(UnmanagedType.LPArray)> ByVal buffer As Byte(),
        ByVal bytesToWrite As Integer, ByRef bytesWritten As Integer) As Integer
    Private Declare Function FT_Read Lib "ftd2xx" (ByVal handle As IntPtr,
        <Out(), MarshalAs(UnmanagedType.LPArray)> ByVal buffer As Byte(),
        ByVal bytesToRead As Integer, ByRef bytesReturned As Integer) As Integer

    ' ---- Integer keys for the library's handles ----

    Private Shared ReadOnly HandleKeys As New Dictionary(Of Integer, IntPtr)
    Private Shared NextKey As Integer = 1

    Private Shared Function KeyFor(native As IntPtr) As Integer
        If native = IntPtr.Zero Then Return 0
        SyncLock HandleKeys
            For Each pair In HandleKeys
                If pair.Value = native Then Return pair.Key
            Next
            Dim key As Integer = NextKey
            NextKey += 1
            HandleKeys(key) = native
            Return key
        End SyncLock
    End Function

    Private Shared Function NativeFor(key As Integer) As IntPtr
        SyncLock HandleKeys
            Dim native As IntPtr
            If HandleKeys.TryGetValue(key, native) Then Return native
        End SyncLock
        Return IntPtr.Zero
    End Function

    ''' <summary>
    ''' Details of device index in the list FT_CreateDeviceInfoList built. serialNumber and
    ''' description are buffers the library overwrites with null-terminated text: each comes back
    ''' as long as it went in (at least 64 characters), holding the text, a Chr(0) and what
    ''' followed in the buffer. handle receives the key of the device's handle when this process
    ''' has it open, otherwise 0.
    ''' </summary>
    Public Shared Function FT_GetDeviceInfoDetail(ByVal index As Integer, ByRef flags As Integer, ByRef type As Integer,
                                                  ByRef id As Integer, ByRef locId As Integer,
                                                  ByRef serialNumber As String, ByRef description As String,
                                                  ByRef handle As Integer) As Integer
        Dim serialBuffer As Byte() = ToBuffer(serialNumber)
        Dim descriptionBuffer As Byte() = ToBuffer(description)
        Dim native As IntPtr = IntPtr.Zero
        Dim status As Integer = NativeGetDeviceInfoDetail(index, flags, type, id, locId, serialBuffer, descriptionBuffer, native)
        serialNumber = FromBuffer(serialBuffer, serialNumber)
        description = FromBuffer(descriptionBuffer, description)
        If status = FT_OK Then handle = KeyFor(native)
        Return status
    End Function

    ''' <summary>Opens device index; handle receives the key of the new handle. 0 means success.</summary>
    Public Shared Function FT_Open(ByVal index As Integer, ByRef handle As Integer) As Integer
        Dim native As IntPtr = IntPtr.Zero
        Dim status As Integer = NativeOpen(index, native)
        If status = FT_OK Then handle = KeyFor(native)
        Return status
    End Function

    ''' <summary>The text as ANSI bytes, padded to at least 64 bytes plus a terminating zero.</summary>
    Private Shared Function ToBuffer(text As String) As Byte()
        If text Is Nothing Then text = ""
        Dim buffer(Math.Max(text.Length, 64)) As Byte
        Dim bytes As Byte() = Encoding.Default.GetBytes(text)
        Array.Copy(bytes, buffer, Math.Min(bytes.Length, buffer.Length - 1))
        Return buffer
    End Function

    ''' <summary>The buffer back as text of the original length (at least 64), zeros included.</summary>
    Private Shared Function FromBuffer(buffer As Byte(), original As String) As String
        Dim length As Integer = Math.Max(If(original Is Nothing, 0, original.Length), 64)
        Dim chars(length - 1) As Char
        For i = 0 To length - 1
            chars(i) = ChrW(buffer(i))
        Next
        Return New String(chars)
    End Function

    ' ---- The link to the controller ----

    Private ReadOnly Exchange As New Object

    ''' <summary>
    ''' Sets up the RS-232 link on the handle FT_Open gave (FT_Handle), sends the identification
    ''' request and returns the controller's reply line without its carriage return. Returns ""
    ''' when the handle is not open, the library fails or no complete line arrives in time.
    ''' </summary>
    Public Function Open_RS232_with_PIC() As String
        Dim handle As IntPtr = NativeFor(FT_Handle)
        If handle = IntPtr.Zero Then Return ""
        SyncLock Exchange
            Try
                If FT_SetBaudRate(handle, BaudRate) <> FT_OK Then Return ""
                If FT_SetDataCharacteristics(handle, FT_BITS_8, FT_STOP_BITS_1, FT_PARITY_NONE) <> FT_OK Then Return ""
                If FT_SetFlowControl(handle, FT_FLOW_NONE, 0, 0) <> FT_OK Then Return ""
                If FT_SetTimeouts(handle, ReadTimeoutMs, WriteTimeoutMs) <> FT_OK Then Return ""
                If FT_Purge(handle, FT_PURGE_RX Or FT_PURGE_TX) <> FT_OK Then Return ""

                Dim written As Integer
                If FT_Write(handle, IdentifyRequest, IdentifyRequest.Length, written) <> FT_OK OrElse written <> IdentifyRequest.Length Then Return ""

                Dim reply As New StringBuilder
                Dim one(0) As Byte
                Do While reply.Length < MaxIdentifyLength
                    Dim got As Integer
                    If FT_Read(handle, one, 1, got) <> FT_OK OrElse got <> 1 Then Return ""
                    If one(0) = 13 Then Return reply.ToString()
                    If one(0) <> 10 Then reply.Append(ChrW(one(0)))
                Loop
                Return ""
            Catch ex As Exception
                ' No library, or an entry point missing from it: no controller.
                Return ""
            End Try
        End SyncLock
    End Function

    ''' <summary>
    ''' Writes the frame as it is and reads replyLength bytes. The result always has replyLength
    ''' elements; bytes that did not arrive within the read timeout are zero.
    ''' </summary>
    Public Function Send(frame As Byte(), replyLength As Integer) As Byte()
        Dim reply(Math.Max(replyLength, 0) - 1) As Byte
        Dim handle As IntPtr = NativeFor(FT_Handle)
        If handle = IntPtr.Zero OrElse frame Is Nothing Then Return reply
        SyncLock Exchange
            Try
                ' Drops anything left from an earlier exchange, such as a late reply.
                If FT_Purge(handle, FT_PURGE_RX Or FT_PURGE_TX) <> FT_OK Then Return reply
                Dim written As Integer
                If FT_Write(handle, frame, frame.Length, written) <> FT_OK OrElse written <> frame.Length Then Return reply
                If replyLength > 0 Then
                    Dim buffer(replyLength - 1) As Byte
                    Dim got As Integer
                    FT_Read(handle, buffer, replyLength, got)
                    Array.Copy(buffer, reply, Math.Max(0, Math.Min(got, replyLength)))
                End If
            Catch ex As Exception
                ' No library, or an entry point missing from it: the reply stays zero.
            End Try
        End SyncLock
        Return reply
    End Function

End Class
