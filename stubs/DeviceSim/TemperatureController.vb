' STAND-IN for the temperature controller (not the real hardware): it plays the controller's PIC
' behind the FTDI adapter on standard input and output, which socat joins to a pseudo-terminal;
' the stand-in D2XX library (stubs/ftd2xx.c) carries the program's bytes to that terminal.
'
' Protocol, as ObdeVanDLL/FTDI.vb and src/ControllerSupport.vb use it:
' * Identification. The request is the plain one FTDI.vb defines, "*IDN?" and a carriage return
'   (2A 49 44 4E 3F 0D); the answer is one ASCII line ended by a carriage return,
'   "serial:model-sensor-1-meters-MMDDYY-1", by default "0012345:210-K-1-1-061524-1"
'   (model 210, type K thermocouple, one meter, built 06/15/24).
' * Registers. Eight-byte frames: address, function, two bytes, two bytes, CRC-16 (Modbus:
'   start &HFFFF, polynomial &HA001, low byte first). Frames for another address or with a bad
'   CRC get no answer; bytes of a frame more than 100 ms apart start a new frame.
'     3  read holding registers (start, count 1..16): address, 3, 2*count, values high byte
'        first, CRC. Register 28 is the process temperature and 127 the setpoint, both signed
'        tenths of a degree; any other register reads 0.
'     6  write one register (register, value): the reply echoes the frame. Writing 5 and then 0
'        to &H0300 and &H1500 enters program mode, 6 and then 0 to &H0300 and &H1600 leaves it.
'        The setpoint may only be written in program mode; outside it, and for any other
'        register, the reply is the exception address, &H86, 4, CRC.
'   Another function gets the exception address, function+&H80, 1, CRC.
' * Temperature. It moves toward the setpoint as a first-order lag with a time constant of 3
'   seconds, its rate capped at 5 degrees per second, computed from the clock at each read.
'
' Options: --serial 0012345 --temp 25.0 (starting temperature) --setpoint 25.0
Imports System.IO
Imports System.Threading
Imports System.Collections.Concurrent
Imports System.Globalization

Module TemperatureController

    Private Const TemperatureRegister As Integer = 28
    Private Const SetpointRegister As Integer = 127

    Private Const Model As String = "210"
    Private Const Sensor As String = "K"
    Private Const Meters As String = "1"
    Private Const BuildDate As String = "061524"
    Private Const Address As Integer = 1
    Private Const Tau As Double = 3.0
    Private Const MaxRate As Double = 5.0
    Private Serial As String = "0012345"

    ' The state: temperature at LastUpdate, setpoint, program mode.
    Private Temperature As Double = 25.0
    Private Setpoint As Double = 25.0
    Private LastUpdate As DateTime
    Private ProgramMode As Boolean
    ' Value 5 (enter) or 6 (leave) last written to &H0300, waiting for its second write.
    Private ModeStep As Integer

    Private Output As Stream

    Function Run(args As String()) As Integer
        Dim inv = CultureInfo.InvariantCulture
        For i = 0 To args.Length - 2 Step 2
            Dim v = args(i + 1)
            Select Case args(i)
                Case "--serial" : Serial = v
                Case "--temp" : Temperature = Double.Parse(v, inv)
                Case "--setpoint" : Setpoint = Double.Parse(v, inv)
                Case Else
                    Console.Error.WriteLine("controller: unknown option " & args(i))
                    Return 2
            End Select
        Next
        LastUpdate = DateTime.UtcNow

        Output = Console.OpenStandardOutput()
        Dim input = Console.OpenStandardInput()
        ' A reader thread hands bytes over with their arrival time, so gaps can split frames.
        Dim queue As New BlockingCollection(Of Integer)
        Dim reader As New Thread(
            Sub()
                Dim buf(255) As Byte
                Do
                    Dim n As Integer
                    Try
                        n = input.Read(buf, 0, buf.Length)
                    Catch
                        n = 0
                    End Try
                    If n <= 0 Then Exit Do
                    For k = 0 To n - 1
                        queue.Add(buf(k))
                    Next
                Loop
                queue.CompleteAdding()
            End Sub)
        reader.IsBackground = True
        reader.Start()

        Dim frame As New List(Of Byte)
        Do
            Dim b As Integer
            ' A pause of 100 ms inside a frame drops the partial frame.
            If Not queue.TryTake(b, If(frame.Count = 0, Timeout.Infinite, 100)) Then
                If queue.IsCompleted Then Exit Do
                frame.Clear()
                Continue Do
            End If
            frame.Add(CByte(b))
            If frame(0) = &H2A Then
                ' A text request, up to its carriage return.
                If b = 13 Then
                    HandleText(System.Text.Encoding.ASCII.GetString(frame.ToArray()).Trim())
                    frame.Clear()
                ElseIf frame.Count > 64 Then
                    frame.Clear()
                End If
            ElseIf frame.Count = 8 Then
                HandleFrame(frame.ToArray())
                frame.Clear()
            End If
        Loop
        Return 0
    End Function

    Private Sub Reply(bytes As Byte())
        Output.Write(bytes, 0, bytes.Length)
        Output.Flush()
    End Sub

    Private Sub HandleText(request As String)
        If request = "*IDN?" Then
            Reply(System.Text.Encoding.ASCII.GetBytes(Identification() & vbCr))
        End If
    End Sub

    Function Identification() As String
        Return Serial & ":" & Model & "-" & Sensor & "-1-" & Meters & "-" & BuildDate & "-1"
    End Function

    ''' <summary>Modbus CRC-16 of the first length bytes: {low, high}.</summary>
    Function Crc(data As Byte(), length As Integer) As Byte()
        Dim c As Integer = &HFFFF
        For n = 0 To length - 1
            c = c Xor data(n)
            For j = 1 To 8
                Dim lsb = c And 1
                c = (c >> 1) And &H7FFF
                If lsb = 1 Then c = c Xor &HA001
            Next
        Next
        Return {CByte(c And &HFF), CByte((c >> 8) And &HFF)}
    End Function

    Private Function Bytes(ParamArray values As Integer()) As Byte()
        Return values.Select(Function(x) CByte(x And &HFF)).ToArray()
    End Function

    Private Function WithCrc(body As Byte()) As Byte()
        Return body.Concat(Crc(body, body.Length)).ToArray()
    End Function

    ''' <summary>Moves the temperature on to now: first-order toward the setpoint, rate capped.</summary>
    Private Sub Advance()
        Dim now = DateTime.UtcNow
        Dim dt = (now - LastUpdate).TotalSeconds
        LastUpdate = now
        If dt <= 0 Then Exit Sub
        Dim target = Temperature + (Setpoint - Temperature) * (1 - Math.Exp(-dt / Tau))
        Dim maxStep = MaxRate * dt
        Dim change = Math.Max(-maxStep, Math.Min(maxStep, target - Temperature))
        Temperature += change
    End Sub

    Private Function Tenths(value As Double) As Integer
        Return Math.Max(-32768, Math.Min(32767, CInt(Math.Round(value * 10, MidpointRounding.AwayFromZero))))
    End Function

    Private Function ReadRegister(register As Integer) As Integer
        Select Case register
            Case TemperatureRegister
                Advance()
                Return Tenths(Temperature)
            Case SetpointRegister
                Return Tenths(Setpoint)
            Case Else
                Return 0
        End Select
    End Function

    Private Sub HandleFrame(f As Byte())
        If f(0) <> Address Then Exit Sub
        Dim c = Crc(f, 6)
        If c(0) <> f(6) OrElse c(1) <> f(7) Then Exit Sub
        Dim func = f(1)
        Dim a As Integer = (CInt(f(2)) << 8) Or f(3)
        Dim v As Integer = (CInt(f(4)) << 8) Or f(5)
        Select Case func
            Case 3
                If v < 1 OrElse v > 16 Then Reply(WithCrc(Bytes(f(0), &H83, 3))) : Exit Sub
                Dim body As New List(Of Byte) From {f(0), 3, CByte(2 * v)}
                For r = a To a + v - 1
                    Dim value = ReadRegister(r) And &HFFFF
                    body.Add(CByte(value >> 8))
                    body.Add(CByte(value And &HFF))
                Next
                Reply(WithCrc(body.ToArray()))
            Case 6
                If Not WriteRegister(a, v) Then Reply(WithCrc(Bytes(f(0), &H86, 4))) : Exit Sub
                Reply(f)
            Case Else
                Reply(WithCrc(Bytes(f(0), func Or &H80, 1)))
        End Select
    End Sub

    ''' <summary>Applies a function-6 write; False when it is refused.</summary>
    Private Function WriteRegister(register As Integer, value As Integer) As Boolean
        Select Case register
            Case &H300
                ModeStep = If(value = 5 OrElse value = 6, value, 0)
                Return True
            Case &H1500
                If ModeStep = 5 AndAlso value = 0 Then ProgramMode = True
                ModeStep = 0
                Return True
            Case &H1600
                If ModeStep = 6 AndAlso value = 0 Then ProgramMode = False
                ModeStep = 0
                Return True
        End Select
        If Not ProgramMode OrElse register <> SetpointRegister Then Return False
        Advance()
        Setpoint = If(value >= &H8000, value - &H10000, value) / 10.0
        Return True
    End Function

End Module
