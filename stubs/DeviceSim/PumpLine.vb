' Stand-in for the syringe pump line (not the real hardware): the pump modules that
' ObdeVanDLL.SyringePumpDef drives over one serial line. It reads commands on standard input
' and answers on standard output; stubs/devices.sh joins it to /dev/ttyUSB0 with socat.
'
'   DeviceSim pumps --addresses 1,2 --state /path/pumps.state
'   (addresses may also be joined by "+", as a comma would end socat's EXEC address)
'
' The modules' configuration (syringe size, port count, PAW, default speed, backlash, home port,
' user variables, address, serial number, options) and plunger position are kept in the state
' file between runs; --addresses only says which modules a new state file starts with. Everything
' is computed in real time from that state and the clock.
'
' Protocol (the same text is at the top of ObdeVanDLL/SyringePumpDef.vb): ASCII lines ended by CR
' (LF is accepted too). A command is `<addr> <COMMAND> [args]`; the addressed module answers
' `<addr> OK <COMMAND> [values]` or `<addr> ERR <COMMAND> <reason>`. Address 0 reaches every
' module, and each answers in address order. Lines for other addresses, and lines that do not
' start with an address, get no answer. Numbers are invariant culture, reals written G17.
'   Queries: PING · READY? (1 idle, 0 busy or paused) · VOL? (ml, exactly 0 at home) ·
'     VALVE? (0 = parallel) · SPEED? (ml/min in use) · SIZE? · PORTS? · PAW? (ms) · DEFSPEED? ·
'     BACKLASH? · HOMEPORT? · MINRATE? · MAXRATE? · SERIAL? · OPTIONS? (io outlet ph, 0/1) ·
'     USER? n · IN? n · ANALOG? (0-4095)
'   Settings (kept): SIZE ml (a new size also resets PAW and default speed to the factory values
'     for it) · PORTS n · PAW ms · DEFSPEED ml/min · BACKLASH steps · HOMEPORT n · USER n value ·
'     ADDR new (answered from the old address) · FACTORY
'   Actions, refused with ERR BUSY while the module is busy: VALVE n · PARALLEL · FILL ·
'     WITHDRAW ml · DISPENSE ml · HOME · LOAD · SETHOME · INIT. Always accepted: SPEED ml/min
'     (0 = default speed) · STOP · PAUSE · RESUME · OUT n 0|1.
' Model: a plunger move runs at the speed in use (the setting, or the default speed for 0, held
' within MINRATE..MAXRATE) and its position is interpolated over time; an aspirating move keeps
' the module busy PAW ms longer; a valve turn takes 150 ms; SETHOME takes 500 ms and makes the
' plunger's place home. MAXRATE = 30 x size per minute (a 2 s full stroke), MINRATE = size / 10000
' per minute.
' Inputs 1-3 are wired back from outputs 1-3; input 0 is high while the module is idle. The
' analog input reads the plunger position: 4095 at full stroke, 0 at home.
Imports System.Globalization
Imports System.IO
Imports System.Text

Module PumpLine

    Private ReadOnly Clock As Stopwatch = Stopwatch.StartNew
    Private ReadOnly Modules As New SortedDictionary(Of Integer, PumpModule)
    Private statePath As String

    Private Const ValveSeconds As Double = 0.15
    Private Const SetHomeSeconds As Double = 0.5

    Private Function Now() As Double
        Return Clock.Elapsed.TotalSeconds
    End Function

    Private Function Num(value As Double) As String
        Return value.ToString("G17", CultureInfo.InvariantCulture)
    End Function

    Private Function ParseNum(text As String, ByRef value As Double) As Boolean
        Return Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, value) AndAlso Not Double.IsNaN(value) AndAlso Not Double.IsInfinity(value)
    End Function

    Private Class PumpModule
        ' Kept in the state file.
        Public Address As Integer
        Public Serial As String
        Public Size As Double = 10
        Public Ports As Integer = 8
        Public Paw As Integer
        Public DefSpeed As Double
        Public Backlash As Integer
        Public HomePort As Integer = 1
        Public IoOption As Boolean = True
        Public OutletOption As Boolean = True
        Public PhOption As Boolean
        Public User As New SortedDictionary(Of Integer, Double)
        Public Valve As Integer = 1
        ' Live only.
        Public SpeedSetting As Double
        Public MoveStart, MoveEnd, BusyUntil As Double
        Public MoveFrom, MoveTo, MoveRate As Double
        Public MoveAspirating As Boolean
        Public Paused As Boolean
        Public PausedTarget, PausedRate, PausedRestBusy As Double
        Public PausedAspirating As Boolean
        Public ReadOnly Outputs(6) As Boolean

        ''' <summary>Factory values: those for the syringe size, backlash 0, home port 1 and the
        ''' user variables (StallPower, number 11, at 100 %).</summary>
        Public Sub Factory()
            FactoryForSize()
            Backlash = 0
            HomePort = 1
            User.Clear()
            User(11) = 100
        End Sub

        ''' <summary>The pause after withdraw and default speed suggested for the syringe size.</summary>
        Public Sub FactoryForSize()
            Paw = If(Size >= 50, 3500, If(Size >= 25, 2000, 0))
            Dim table As New Dictionary(Of Double, Double) From {
                {0.01, 0.06}, {0.025, 0.15}, {0.05, 0.3}, {0.1, 0.62}, {0.25, 1.5}, {0.5, 3}, {1, 6.2},
                {1.25, 8}, {2.5, 15.5}, {5, 30}, {10, 62.5}, {25, 120}, {50, 125}}
            If Not table.TryGetValue(Size, DefSpeed) Then DefSpeed = Size * 6.25
        End Sub

        Public ReadOnly Property MinRate As Double
            Get
                Return Size / 10000
            End Get
        End Property

        Public ReadOnly Property MaxRate As Double
            Get
                Return Size * 30
            End Get
        End Property

        ''' <summary>The rate the next move runs at, ml/min.</summary>
        Public ReadOnly Property RateInUse As Double
            Get
                Dim rate As Double = If(SpeedSetting > 0, SpeedSetting, DefSpeed)
                Return Math.Min(Math.Max(rate, MinRate), MaxRate)
            End Get
        End Property

        Public Function Position(t As Double) As Double
            If t >= MoveEnd OrElse MoveEnd <= MoveStart Then Return MoveTo
            Return MoveFrom + (MoveTo - MoveFrom) * (t - MoveStart) / (MoveEnd - MoveStart)
        End Function

        Public Function Busy(t As Double) As Boolean
            Return Paused OrElse t < BusyUntil
        End Function

        Public Sub Freeze(t As Double)
            Dim here As Double = Position(t)
            MoveFrom = here
            MoveTo = here
            MoveStart = t
            MoveEnd = t
        End Sub

        Public Sub StartPlunger(t As Double, target As Double, rate As Double, aspirating As Boolean)
            target = Math.Min(Math.Max(target, 0), Size)
            If target < 0.000000001 Then target = 0
            If Math.Abs(target - Size) < 0.000000001 Then target = Size
            Dim here As Double = Position(t)
            MoveFrom = here
            MoveTo = target
            MoveRate = rate
            MoveAspirating = aspirating
            MoveStart = t
            MoveEnd = t + Math.Abs(target - here) / rate * 60
            BusyUntil = MoveEnd + If(aspirating AndAlso target > here, Paw / 1000.0, 0)
        End Sub
    End Class

    Function Run(args As String()) As Integer
        Dim addresses As New List(Of Integer) From {1}
        For i As Integer = 0 To args.Length - 2
            If args(i) = "--addresses" Then addresses = args(i + 1).Split({","c, "+"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(a) CInt(a)).ToList
            If args(i) = "--state" Then statePath = args(i + 1)
        Next
        If statePath IsNot Nothing AndAlso File.Exists(statePath) Then
            LoadState()
        Else
            For Each a As Integer In addresses
                Dim m As New PumpModule With {.Address = a, .Serial = (24000 + a).ToString, .PhOption = (a = 1)}
                m.Factory()
                Modules(a) = m
            Next
            SaveState()
        End If

        Dim input As Stream = Console.OpenStandardInput
        Dim output As Stream = Console.OpenStandardOutput
        Dim buffer(1023) As Byte
        Dim pending As New StringBuilder
        Do
            Dim count As Integer = input.Read(buffer, 0, buffer.Length)
            If count <= 0 Then Return 0
            pending.Append(Encoding.ASCII.GetString(buffer, 0, count))
            Do
                Dim text As String = pending.ToString
                Dim ends As Integer = text.IndexOfAny({ControlChars.Cr, ControlChars.Lf})
                If ends < 0 Then Exit Do
                pending.Remove(0, ends + 1)
                Dim reply As String = Handle(text.Substring(0, ends).Trim)
                If reply <> "" Then
                    Dim bytes As Byte() = Encoding.ASCII.GetBytes(reply)
                    output.Write(bytes, 0, bytes.Length)
                    output.Flush()
                End If
            Loop
        Loop
    End Function

    ''' <summary>The reply lines (each ended by CR) to one command line; "" for no reply.</summary>
    Private Function Handle(line As String) As String
        Dim parts As String() = line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim address As Integer
        If parts.Length < 2 OrElse Not Integer.TryParse(parts(0), NumberStyles.None, CultureInfo.InvariantCulture, address) Then Return ""
        Dim command As String = parts(1).ToUpperInvariant
        Dim args As String() = parts.Skip(2).ToArray
        Dim targets As List(Of PumpModule)
        If address = 0 Then
            targets = Modules.Values.ToList
        ElseIf Modules.ContainsKey(address) Then
            targets = New List(Of PumpModule) From {Modules(address)}
        Else
            Return ""
        End If
        Dim reply As New StringBuilder
        For Each m As PumpModule In targets
            Dim answerFrom As Integer = m.Address
            Dim result As String
            Try
                result = Execute(m, command, args)
            Catch ex As Exception
                result = "ERR " & ex.Message
            End Try
            reply.Append(answerFrom).Append(" ")
            If result.StartsWith("ERR ") Then
                reply.Append("ERR ").Append(command).Append(" ").Append(result.Substring(4))
            Else
                reply.Append("OK ").Append(command).Append(If(result = "", "", " " & result))
            End If
            reply.Append(vbCr)
        Next
        Return reply.ToString
    End Function

    ''' <summary>Carries out one command on one module: its reply values, or "ERR reason".</summary>
    Private Function Execute(m As PumpModule, command As String, args As String()) As String
        Dim t As Double = Now()
        Dim value As Double = 0
        Dim hasValue As Boolean = args.Length > 0 AndAlso ParseNum(args(0), value)
        Select Case command
            Case "PING" : Return ""
            Case "READY?" : Return If(m.Busy(t), "0", "1")
            Case "VOL?" : Return Num(m.Position(t))
            Case "VALVE?" : Return m.Valve.ToString
            Case "SPEED?" : Return Num(m.RateInUse)
            Case "SIZE?" : Return Num(m.Size)
            Case "PORTS?" : Return m.Ports.ToString
            Case "PAW?" : Return m.Paw.ToString
            Case "DEFSPEED?" : Return Num(m.DefSpeed)
            Case "BACKLASH?" : Return m.Backlash.ToString
            Case "HOMEPORT?" : Return m.HomePort.ToString
            Case "MINRATE?" : Return Num(m.MinRate)
            Case "MAXRATE?" : Return Num(m.MaxRate)
            Case "SERIAL?" : Return m.Serial
            Case "OPTIONS?" : Return $"{If(m.IoOption, 1, 0)} {If(m.OutletOption, 1, 0)} {If(m.PhOption, 1, 0)}"
            Case "USER?"
                If Not hasValue Then Return "ERR ARGUMENT"
                Dim stored As Double = 0
                m.User.TryGetValue(CInt(value), stored)
                Return Num(stored)
            Case "IN?"
                If Not hasValue OrElse value < 0 OrElse value > 3 Then Return "ERR RANGE"
                If value = 0 Then Return If(m.Busy(t), "0", "1")
                Return If(m.Outputs(CInt(value)), "1", "0")
            Case "ANALOG?"
                Return If(m.Size > 0, CInt(Math.Round(4095 * m.Position(t) / m.Size)), 0).ToString
            Case "OUT"
                Dim state As Double
                If Not hasValue OrElse value < 1 OrElse value > 6 OrElse args.Length < 2 OrElse Not ParseNum(args(1), state) Then Return "ERR RANGE"
                m.Outputs(CInt(value)) = state <> 0
                Return ""
            Case "SPEED"
                If Not hasValue OrElse value < 0 Then Return "ERR RANGE"
                m.SpeedSetting = value
                Return Num(m.RateInUse)
            Case "STOP"
                m.Freeze(t)
                m.BusyUntil = t
                m.Paused = False
                SaveState()
                Return ""
            Case "PAUSE"
                If m.Paused OrElse Not m.Busy(t) Then Return ""
                m.PausedTarget = m.MoveTo
                m.PausedRate = m.MoveRate
                m.PausedAspirating = m.MoveAspirating
                m.PausedRestBusy = m.BusyUntil - Math.Max(t, m.MoveEnd)
                m.Freeze(t)
                m.BusyUntil = t
                m.Paused = True
                Return ""
            Case "RESUME"
                If Not m.Paused Then Return ""
                m.Paused = False
                If m.PausedTarget <> m.Position(t) Then
                    m.StartPlunger(t, m.PausedTarget, m.PausedRate, m.PausedAspirating)
                Else
                    m.BusyUntil = t + m.PausedRestBusy
                End If
                Return ""
            Case "SIZE"
                If Not hasValue OrElse value < 0 Then Return "ERR RANGE"
                If value <> m.Size Then
                    m.Size = value
                    m.FactoryForSize()
                    m.Freeze(t)
                    m.MoveTo = Math.Min(m.MoveTo, value)
                    m.MoveFrom = m.MoveTo
                End If
            Case "PORTS"
                If Not hasValue OrElse value < 2 OrElse value > 12 Then Return "ERR RANGE"
                m.Ports = CInt(value)
                If m.Valve > m.Ports Then m.Valve = 1
            Case "PAW"
                If Not hasValue OrElse value < 0 OrElse value > 120000 Then Return "ERR RANGE"
                m.Paw = CInt(value)
            Case "DEFSPEED"
                If Not hasValue OrElse value < 0 Then Return "ERR RANGE"
                m.DefSpeed = value
            Case "BACKLASH"
                If Not hasValue OrElse value < 0 Then Return "ERR RANGE"
                m.Backlash = CInt(value)
            Case "HOMEPORT"
                If Not hasValue Then Return "ERR RANGE"
                m.HomePort = CInt(value)
            Case "USER"
                Dim stored As Double
                If Not hasValue OrElse args.Length < 2 OrElse Not ParseNum(args(1), stored) Then Return "ERR ARGUMENT"
                m.User(CInt(value)) = stored
            Case "FACTORY"
                m.Factory()
            Case "ADDR"
                If Not hasValue OrElse value < 1 OrElse value > 16 Then Return "ERR RANGE"
                If CInt(value) <> m.Address Then
                    If Modules.ContainsKey(CInt(value)) Then Return "ERR INUSE"
                    Modules.Remove(m.Address)
                    m.Address = CInt(value)
                    Modules(m.Address) = m
                End If
            Case "VALVE", "PARALLEL", "FILL", "WITHDRAW", "DISPENSE", "HOME", "LOAD", "SETHOME", "INIT"
                Return Move(m, t, command, hasValue, value)
            Case Else
                Return "ERR UNKNOWN"
        End Select
        SaveState()
        Return ""
    End Function

    Private Function Move(m As PumpModule, t As Double, command As String, hasValue As Boolean, value As Double) As String
        If m.Busy(t) Then Return "ERR BUSY"
        If command <> "VALVE" AndAlso command <> "PARALLEL" AndAlso m.Size <= 0 Then Return "ERR NOSYRINGE"
        Dim here As Double = m.Position(t)
        Select Case command
            Case "VALVE"
                If Not hasValue OrElse value < 1 OrElse value > m.Ports OrElse value <> Math.Floor(value) Then Return "ERR RANGE"
                If m.Valve <> CInt(value) Then m.BusyUntil = t + ValveSeconds
                m.Valve = CInt(value)
            Case "PARALLEL"
                If m.Valve <> 0 Then m.BusyUntil = t + ValveSeconds
                m.Valve = 0
            Case "FILL"
                m.StartPlunger(t, m.Size, m.RateInUse, True)
            Case "WITHDRAW"
                If Not hasValue OrElse value < 0 Then Return "ERR RANGE"
                m.StartPlunger(t, here + value, m.RateInUse, True)
            Case "DISPENSE"
                If Not hasValue OrElse value < 0 Then Return "ERR RANGE"
                m.StartPlunger(t, here - value, m.RateInUse, False)
            Case "HOME"
                m.StartPlunger(t, 0, m.RateInUse, False)
            Case "LOAD"
                m.StartPlunger(t, m.Size, m.MaxRate, False)
            Case "SETHOME"
                m.Freeze(t)
                m.MoveTo = 0
                m.MoveFrom = 0
                m.BusyUntil = t + SetHomeSeconds
            Case "INIT"
                m.Valve = If(m.HomePort >= 1 AndAlso m.HomePort <= m.Ports, m.HomePort, 1)
                m.StartPlunger(t, 0, m.MaxRate, False)
                m.BusyUntil = Math.Max(m.BusyUntil, t + ValveSeconds)
        End Select
        SaveState()
        Return ""
    End Function

    ' State file: one line per module, "key=value" fields separated by spaces. The position kept
    ' is where the plunger is headed, as a real plunger stays where it was last driven.
    Private Sub SaveState()
        If statePath Is Nothing Then Return
        Dim text As New StringBuilder
        For Each m As PumpModule In Modules.Values
            text.Append($"address={m.Address} serial={m.Serial} size={Num(m.Size)} ports={m.Ports} paw={m.Paw} ")
            text.Append($"defspeed={Num(m.DefSpeed)} backlash={m.Backlash} homeport={m.HomePort} ")
            text.Append($"io={If(m.IoOption, 1, 0)} outlet={If(m.OutletOption, 1, 0)} ph={If(m.PhOption, 1, 0)} ")
            text.Append($"valve={m.Valve} position={Num(If(m.Paused, m.PausedTarget, m.MoveTo))} user=")
            text.Append(String.Join(",", m.User.Select(Function(kv) kv.Key & ":" & Num(kv.Value))))
            text.Append(vbLf)
        Next
        Dim temp As String = statePath & ".tmp"
        File.WriteAllText(temp, text.ToString)
        If File.Exists(statePath) Then File.Delete(statePath)
        File.Move(temp, statePath)
    End Sub

    Private Sub LoadState()
        For Each row As String In File.ReadAllLines(statePath)
            If row.Trim = "" Then Continue For
            Dim f As Dictionary(Of String, String) = row.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).
                Select(Function(p) p.Split({"="c}, 2)).ToDictionary(Function(p) p(0), Function(p) If(p.Length > 1, p(1), ""))
            Dim d = Function(key As String) Double.Parse(f(key), NumberStyles.Float, CultureInfo.InvariantCulture)
            Dim m As New PumpModule With {
                .Address = CInt(d("address")), .Serial = f("serial"), .Size = d("size"), .Ports = CInt(d("ports")),
                .Paw = CInt(d("paw")), .DefSpeed = d("defspeed"), .Backlash = CInt(d("backlash")),
                .HomePort = CInt(d("homeport")), .IoOption = f("io") = "1", .OutletOption = f("outlet") = "1",
                .PhOption = f("ph") = "1", .Valve = CInt(d("valve"))}
            m.MoveTo = d("position")
            m.MoveFrom = m.MoveTo
            For Each pair As String In f("user").Split({","c}, StringSplitOptions.RemoveEmptyEntries)
                Dim kv As String() = pair.Split(":"c)
                m.User(CInt(kv(0))) = Double.Parse(kv(1), NumberStyles.Float, CultureInfo.InvariantCulture)
            Next
            Modules(m.Address) = m
        Next
    End Sub

End Module
