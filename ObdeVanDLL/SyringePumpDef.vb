Imports System.Globalization
Imports System.IO
Imports System.IO.Ports
Imports System.Text
Imports System.Threading

' The pump line protocol (defined here; stubs/DeviceSim/PumpLine.vb plays it as the stand-in):
' 38400 baud, 8N1, ASCII lines ended by CR. A command is `<addr> <COMMAND> [args]`; the addressed
' module answers one line `<addr> OK <COMMAND> [values]` or `<addr> ERR <COMMAND> <reason>`, and
' a missing module answers nothing. Address 0 reaches every module, each answering in address
' order; the driver uses that only for the PING that finds the line, and sends other commands for
' address 0 to each found module in turn. Numbers are invariant culture; reals are written with
' 17 digits so that sizes read back bit-exact.
'   Queries: PING · READY? (1 idle, 0 busy or paused) · VOL? (ml in the syringe, exactly 0 at
'     home, live during a move) · VALVE? (port, 0 = parallel position) · SPEED? (ml/min the
'     next move runs at) · SIZE? (ml) · PORTS? · PAW? (ms) · DEFSPEED? (ml/min) · BACKLASH?
'     (steps) · HOMEPORT? · MINRATE? · MAXRATE? (ml/min) · SERIAL? · OPTIONS? (three 0/1 flags:
'     io outlet ph) · USER? n · IN? n (0/1) · ANALOG? (0-4095)
'   Settings, kept by the module through power cycles: SIZE ml (a new size also resets PAW and
'     default speed to the factory values for it) · PORTS n · PAW ms · DEFSPEED ml/min ·
'     BACKLASH steps · HOMEPORT n · USER n value · ADDR new (answered from the old address) ·
'     FACTORY (user variables, PAW, default speed, backlash and home port to factory values)
'   Moves, refused with ERR BUSY while the module is busy: VALVE n · PARALLEL (valve to its
'     service position) · FILL · WITHDRAW ml · DISPENSE ml · HOME · LOAD (plunger to the load
'     position, full stroke) · SETHOME (finds the plunger's top and makes it home) · INIT
'     (valve to the home port, plunger home)
'   Always accepted: SPEED ml/min (0 = default speed) · STOP · PAUSE (freezes the move, which
'     stays busy) · RESUME (finishes the paused move) · OUT n 0|1 (1 = on)
' After an aspirating move (FILL, WITHDRAW) a module stays busy for PAW ms.

''' <summary>
''' The driver of the syringe pump modules: up to sixteen modules, addresses 1 to 16, share one
''' serial line. Volumes are in ml, rates in ml/min, ports count from 1, and address 0 sends a
''' command to every module found. One object serves the whole program (frmMain.Pump); it may be
''' called from the form's thread and from the remote port's thread at once, so every exchange on
''' the line holds a lock. Waits (WaitForReady, moves with wait set, DispenseAll, ServicePause)
''' poll with DelayMS, which keeps the forms running when called from their thread. Each query is
''' one exchange on the line; nothing is cached but the list of modules found.
''' </summary>
Public Class SyringePumpDef

    ''' <summary>Output requests: On, High and ActiveLow turn an output on; Off, Low and
    ''' ActiveHigh turn it off.</summary>
    Public Enum OutputStates
        [On]
        Off
        High
        Low
        ActiveLow
        ActiveHigh
    End Enum

    ''' <summary>Module user variables. StallPower is the percent of full plunger current,
    ''' 20 to 100 (100 = full power).</summary>
    Public Enum UserVariable
        StallPower = 11
    End Enum

    Private Const FirstAddress As Integer = 1
    Private Const LastAddress As Integer = 16
    Private Const BaudRate As Integer = 38400
    ''' <summary>How long a found module has to answer.</summary>
    Private Const ReplyMS As Integer = 300
    ''' <summary>How long an address that was silent when the line was opened has to answer.</summary>
    Private Const SilentProbeMS As Integer = 60
    ''' <summary>How long a serial port has to answer the line probe.</summary>
    Private Const LineProbeMS As Integer = 500
    Private Const PollMS As Integer = 20

    Private ReadOnly lineLock As New Object
    Private line As SerialPort
    Private ReadOnly received As New StringBuilder
    Private ReadOnly readBuffer(255) As Byte
    Private ReadOnly present(LastAddress) As Boolean
    Private ReadOnly heardAtOpen(LastAddress) As Boolean
    Private terminateCount As Integer
    Private pauseFlag As Integer

    ''' <summary>Makes the driver; the line is opened later by OpenCommunications.</summary>
    Public Sub New(owner As Object)
    End Sub

#Region " Line and session "

    ''' <summary>Only stored for the forms to read; the driver behaves the same either way.</summary>
    Public Property TestMode As Boolean

    ''' <summary>Set while a delivery is paused; ServicePause waits while it is set.</summary>
    Public Property PauseRun As Boolean
        Get
            Return Volatile.Read(pauseFlag) <> 0
        End Get
        Set(value As Boolean)
            Volatile.Write(pauseFlag, If(value, 1, 0))
        End Set
    End Property

    ''' <summary>The open pump line, or Nothing before OpenCommunications succeeds.</summary>
    Public ReadOnly Property CommPortReference As SerialPort
        Get
            Return line
        End Get
    End Property

    ''' <summary>True when the line is open and at least one module was found.</summary>
    Public ReadOnly Property IsPresent As Boolean
        Get
            Return line IsNot Nothing AndAlso TotalModules >= 1
        End Get
    End Property

    Public ReadOnly Property TotalModules As Integer
        Get
            Return present.Count(Function(p) p)
        End Get
    End Property

    Public ReadOnly Property IsModulePresent(address As Integer) As Boolean
        Get
            Return InRange(address) AndAlso present(address)
        End Get
    End Property

    ''' <summary>
    ''' Finds the pump line among the serial ports and opens it: every port is opened and sent
    ''' "0 PING" at once, and the first in the list (USB adapters first) on which a module answers
    ''' "n OK PING" is kept. False when no port answers so.
    ''' </summary>
    Public Function OpenCommunications() As Boolean
        SyncLock lineLock
            CloseCommPort()
            Dim names As String() = SerialPort.GetPortNames().
                OrderBy(Function(n) If(n.Contains("USB") OrElse n.Contains("ACM"), 0, 1)).
                ThenBy(Function(n) n, StringComparer.Ordinal).ToArray
            Dim probes As LineProbe() = names.Select(Function(n) New LineProbe(n)).ToArray
            For Each probe As LineProbe In probes
                probe.Start()
            Next
            Dim chosen As LineProbe = Nothing
            For Each probe As LineProbe In probes
                If chosen Is Nothing AndAlso probe.Finish(LineProbeMS + 300) Then
                    chosen = probe
                Else
                    probe.Abandon()
                End If
            Next
            If chosen Is Nothing Then Return False
            line = chosen.Port
            received.Clear()
            For address As Integer = FirstAddress To LastAddress
                heardAtOpen(address) = chosen.Heard.Contains(address)
            Next
            Return True
        End SyncLock
    End Function

    ''' <summary>Closes the line; harmless when it is not open.</summary>
    Public Sub CloseCommPort()
        SyncLock lineLock
            If line IsNot Nothing Then
                Try
                    line.Close()
                Catch ex As Exception
                End Try
                line.Dispose()
                line = Nothing
            End If
            Array.Clear(present, 0, present.Length)
            Array.Clear(heardAtOpen, 0, heardAtOpen.Length)
            received.Clear()
        End SyncLock
    End Sub

    ''' <summary>Probes one address; True (and the module counted present) when it answers.</summary>
    Public Function DiscoverModule(address As Integer) As Boolean
        If Not InRange(address) OrElse line Is Nothing Then Return False
        Dim reply As String = TryAsk(address, "PING", "", If(heardAtOpen(address), ReplyMS, SilentProbeMS))
        present(address) = reply IsNot Nothing
        Return present(address)
    End Function

    ''' <summary>
    ''' Initializes the modules (address 0 = every found module; when none was discovered yet,
    ''' addresses 1 to 16 are probed first): each turns its valve to its home port and homes its
    ''' plunger. Returns when they are done; True when at least one module is present and all of
    ''' them answered.
    ''' </summary>
    Public Function Initialize(address As Integer, x As Integer) As Boolean
        Try
            If line Is Nothing Then Return False
            If TotalModules = 0 Then
                For a As Integer = FirstAddress To LastAddress
                    DiscoverModule(a)
                Next
            End If
            Dim modules As Integer() = Targets(address)
            If modules.Length = 0 Then Return False
            For Each a As Integer In modules
                Ask(a, "STOP")
                Ask(a, "INIT")
            Next
            WaitForReady(address)
            Return TotalModules >= 1
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>True when the module answers; with showMessage a failure is also reported in a
    ''' message box.</summary>
    Public Function TestConnection(address As Integer, showMessage As Boolean) As Boolean
        Dim ok As Boolean
        Try
            ok = InRange(address) AndAlso line IsNot Nothing AndAlso TryAsk(address, "PING") IsNot Nothing
        Catch ex As Exception
            ok = False
        End Try
        If Not ok AndAlso showMessage Then
            MessageBox.Show($"Syringe pump module {address} did not answer.", "Pump Communications", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        Return ok
    End Function

    ''' <summary>
    ''' Sets up new modules: finds the line, and gives every module on it the factory values of
    ''' its user variables, PAW, default speed, backlash and home port (size, port count and
    ''' address are left as they are). The result is shown in a message box and the line is
    ''' closed again.
    ''' </summary>
    Public Sub FirstTimeModuleConfiguration()
        Dim configured As New List(Of Integer)
        If OpenCommunications() Then
            For a As Integer = FirstAddress To LastAddress
                If DiscoverModule(a) Then
                    Ask(a, "FACTORY")
                    configured.Add(a)
                End If
            Next
        End If
        CloseCommPort()
        If configured.Count = 0 Then
            MessageBox.Show("No syringe pump module answered. Check the power and the USB cable.", "Initialize New Pump", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            MessageBox.Show($"Factory settings were written to the module(s) at address {String.Join(", ", configured)}. Restart the program to use them.", "Initialize New Pump", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Public ReadOnly Property SerialNumber(address As Integer) As String
        Get
            If Not InRange(address) Then Return ""
            Return Ask(address, "SERIAL?")
        End Get
    End Property

    Public Function IsIO_OptionInstalled(address As Integer) As Boolean
        Return OptionFlag(address, 0)
    End Function

    Public Function Is120vOutlet_OptionInstalled(address As Integer) As Boolean
        Return OptionFlag(address, 1)
    End Function

    Public Function IspHModuleInstalled(address As Integer) As Boolean
        Return OptionFlag(address, 2)
    End Function

    ''' <summary>Moves a module to another address for good; it answers there from now on.</summary>
    Public Sub ChangeModuleAddress(oldAddress As Integer, newAddress As Integer)
        If Not InRange(oldAddress) OrElse Not InRange(newAddress) Then Throw New ArgumentOutOfRangeException(NameOf(newAddress), "Pump addresses run from 1 to 16.")
        Ask(oldAddress, "ADDR", Text(newAddress))
        If present(oldAddress) Then
            present(oldAddress) = False
            present(newAddress) = True
        End If
        heardAtOpen(newAddress) = True
    End Sub

#End Region

#Region " Module configuration "

    ''' <summary>The full-stroke volume in ml, exactly as stored by SetSyringeSize.</summary>
    Public ReadOnly Property SyringeSize(address As Integer) As Double
        Get
            Return QueryDouble(address, "SIZE?")
        End Get
    End Property

    ''' <summary>The same value as SyringeSize.</summary>
    Public ReadOnly Property SyrigeSize(address As Integer) As Double
        Get
            Return SyringeSize(address)
        End Get
    End Property

    Public Sub SetSyringeSize(address As Integer, size_ml As Double)
        AskEach(address, "SIZE", Text(size_ml))
    End Sub

    Public ReadOnly Property PortCount(address As Integer) As Integer
        Get
            Return CInt(QueryDouble(address, "PORTS?"))
        End Get
    End Property

    Public Sub SetPortCount(address As Integer, count As Integer)
        AskEach(address, "PORTS", Text(count))
    End Sub

    ''' <summary>The pause after withdraw, in ms: the module stays busy this long after an
    ''' aspirating move.</summary>
    Public Property PAW(address As Integer) As Integer
        Get
            Return CInt(QueryDouble(address, "PAW?"))
        End Get
        Set(value As Integer)
            AskEach(address, "PAW", Text(value))
        End Set
    End Property

    ''' <summary>The speed in ml/min used when a speed of 0 is set.</summary>
    Public Property DefaultSpeed(address As Integer) As Double
        Get
            Return QueryDouble(address, "DEFSPEED?")
        End Get
        Set(value As Double)
            AskEach(address, "DEFSPEED", Text(value))
        End Set
    End Property

    Public Property BackLashSteps(address As Integer) As Integer
        Get
            Return CInt(QueryDouble(address, "BACKLASH?"))
        End Get
        Set(value As Integer)
            AskEach(address, "BACKLASH", Text(value))
        End Set
    End Property

    ''' <summary>The port the valve turns to when the module is initialized.</summary>
    Public Property HomePort(address As Integer) As Integer
        Get
            Return CInt(QueryDouble(address, "HOMEPORT?"))
        End Get
        Set(value As Integer)
            AskEach(address, "HOMEPORT", Text(value))
        End Set
    End Property

    ''' <summary>The lowest rate the module accepts, ml/min (it depends on the syringe size).</summary>
    Public ReadOnly Property MinimumRate(address As Integer) As Double
        Get
            Return QueryDouble(address, "MINRATE?")
        End Get
    End Property

    ''' <summary>The highest rate the module accepts, ml/min (it depends on the syringe size).</summary>
    Public ReadOnly Property MaximumRate(address As Integer) As Double
        Get
            Return QueryDouble(address, "MAXRATE?")
        End Get
    End Property

    Public Function ReadUserVariable(address As Integer, variable As Integer) As Double
        If Not InRange(address) Then Return 0
        Return ParseDouble(Ask(address, "USER?", Text(variable)))
    End Function

    Public Sub SaveUserVariable(address As Integer, variable As Integer, value As Integer)
        AskEach(address, "USER", Text(variable) & " " & Text(value))
    End Sub

#End Region

#Region " Motion "

    ''' <summary>Sets the rate in ml/min of the following moves; 0 means the default speed.
    ''' Rates outside MinimumRate..MaximumRate are held to the nearer limit by the module.</summary>
    Public Sub Speed(address As Integer, rate As Double)
        AskEach(address, "SPEED", Text(rate))
    End Sub

    ''' <summary>Turns the valve to a port (1..PortCount) once the module is idle; with wait set
    ''' it returns when the valve is in place.</summary>
    Public Sub Port(address As Integer, portNumber As Integer, wait As Boolean)
        StartMove(address, "VALVE", Text(portNumber), wait)
    End Sub

    ''' <summary>Aspirates through the current port until the syringe is full.</summary>
    Public Sub Fill(address As Integer, Optional wait As Boolean = False)
        StartMove(address, "FILL", "", wait)
    End Sub

    ''' <summary>Aspirates volume_ml more through the current port; a shortfall of zero or less
    ''' (the syringe already holds enough) draws nothing.</summary>
    Public Sub Withdraw(address As Integer, volume_ml As Double, Optional wait As Boolean = False)
        StartMove(address, "WITHDRAW", Text(Math.Max(volume_ml, 0)), wait)
    End Sub

    ''' <summary>Pushes volume_ml out through the current port.</summary>
    Public Sub Dispense(address As Integer, volume_ml As Double, Optional wait As Boolean = False)
        StartMove(address, "DISPENSE", Text(volume_ml), wait)
    End Sub

    ''' <summary>Drives the plunger home (0 ml), delivering the contents through the current
    ''' port. The last argument is not used.</summary>
    Public Sub Home(address As Integer, Optional wait As Boolean = False, Optional flag2 As Boolean = False)
        StartMove(address, "HOME", "", wait)
    End Sub

    ''' <summary>
    ''' Delivers volume_ml, more than one syringe if need be: each stroke fills from inletPort at
    ''' fillRate and empties through outletPort at deliveryRate (0 = default speed). Returns when
    ''' the volume is delivered, or at once after Terminate.
    ''' </summary>
    Public Sub DispenseAll(address As Integer, volume_ml As Double, inletPort As Integer, outletPort As Integer, fillRate As Double, deliveryRate As Double)
        Dim stopCount As Integer = Volatile.Read(terminateCount)
        Dim size As Double = SyringeSize(address)
        If size <= 0 Then Return
        Dim remaining As Double = volume_ml
        Do While remaining > 0.0000001 AndAlso stopCount = Volatile.Read(terminateCount)
            Dim stroke As Double = Math.Min(size, remaining)
            Port(address, inletPort, True)
            Speed(address, fillRate)
            Dim shortfall As Double = stroke - CurrentVolume(address)
            If shortfall > 0 Then Withdraw(address, shortfall, True)
            If stopCount <> Volatile.Read(terminateCount) Then Exit Do
            Port(address, outletPort, True)
            Speed(address, deliveryRate)
            Dispense(address, stroke, True)
            remaining -= stroke
        Loop
    End Sub

    ''' <summary>Stops motion at once (address 0 = every module); the plunger stays where it is.
    ''' Throws when the line is not open.</summary>
    Public Sub Terminate(address As Integer)
        Interlocked.Increment(terminateCount)
        If line Is Nothing Then Throw New InvalidOperationException("The pump line is not open.")
        AskEach(address, "STOP")
    End Sub

    ''' <summary>True when the module (address 0: every module) has finished its move,
    ''' including the pause after withdraw. Does not wait.</summary>
    Public Function IsReady(address As Integer, Optional x As Integer = -1) As Boolean
        If address = 0 Then
            Return Targets(0).All(Function(a) IsReady(a))
        End If
        If Not InRange(address) Then Return False
        Return Ask(address, "READY?") = "1"
    End Function

    ''' <summary>Waits until the module (address 0: every module) is idle, keeping the forms
    ''' running. A positive timeout_ms gives up after that long; -1 waits as long as it takes.</summary>
    Public Sub WaitForReady(address As Integer, Optional timeout_ms As Integer = -1)
        Dim clock As Stopwatch = Stopwatch.StartNew
        Do Until IsReady(address)
            If timeout_ms > 0 AndAlso clock.ElapsedMilliseconds >= timeout_ms Then Exit Do
            DelayMS(PollMS)
        Loop
    End Sub

    ''' <summary>
    ''' Called while PauseRun is set: freezes the module's move (address 0: every module), waits
    ''' with the forms running until PauseRun is cleared, then lets the move finish and returns
    ''' without waiting for it.
    ''' </summary>
    Public Sub ServicePause(address As Integer)
        If Not PauseRun Then Return
        Dim modules As Integer() = Targets(address)
        For Each a As Integer In modules
            Ask(a, "PAUSE")
        Next
        Do While PauseRun
            DelayMS(PollMS)
        Loop
        For Each a As Integer In modules
            Ask(a, "RESUME")
        Next
    End Sub

    ''' <summary>The ml in the syringe, live during a move; exactly 0 at home.</summary>
    Public ReadOnly Property CurrentVolume(address As Integer) As Double
        Get
            Return QueryDouble(address, "VOL?")
        End Get
    End Property

    ''' <summary>The valve port, from 1; 0 in the parallel (service) position.</summary>
    Public ReadOnly Property CurrentPort(address As Integer) As Integer
        Get
            Return CInt(QueryDouble(address, "VALVE?"))
        End Get
    End Property

    ''' <summary>The rate in ml/min the next move runs at (the default speed after Speed 0).</summary>
    Public ReadOnly Property CurrentSpeed(address As Integer) As Double
        Get
            Return QueryDouble(address, "SPEED?")
        End Get
    End Property

    ''' <summary>Last step of fitting a new syringe: finds the plunger's top position and makes
    ''' it home (0 ml). Returns when done.</summary>
    Public Sub SetHome_Step2(address As Integer)
        StartMove(address, "SETHOME", "", True)
    End Sub

    ''' <summary>Records the plunger's top position as home after a syringe or valve change.</summary>
    Public Sub SetHomePosition(address As Integer)
        StartMove(address, "SETHOME", "", True)
    End Sub

    ''' <summary>Drives the plunger to its load position (full stroke) so the syringe can be
    ''' changed. Returns when it is there.</summary>
    Public Sub MoveSyringeToLoadPosition(address As Integer)
        StartMove(address, "LOAD", "", True)
    End Sub

    ''' <summary>Turns the valve to its service position, between ports, so it can be changed.</summary>
    Public Sub MoveValveToParallelPosition(address As Integer)
        StartMove(address, "PARALLEL", "", True)
    End Sub

#End Region

#Region " Inputs and outputs "

    ''' <summary>Turns a user output (1-3; 5 is the 120 V outlet) on or off.</summary>
    Public Sub SetUserOutput(address As Integer, output As Integer, state As OutputStates)
        Dim isOn As Boolean = state = OutputStates.On OrElse state = OutputStates.High OrElse state = OutputStates.ActiveLow
        AskEach(address, "OUT", Text(output) & If(isOn, " 1", " 0"))
    End Sub

    ''' <summary>A digital input: 1 high, 0 low.</summary>
    Public Function GetInput(address As Integer, input As Integer) As Integer
        If Not InRange(address) Then Return 0
        Return CInt(ParseDouble(Ask(address, "IN?", Text(input))))
    End Function

    ''' <summary>The analog input as a 12-bit count, 4095 = 10 V.</summary>
    Public Function GetAnalogInput(address As Integer) As Integer
        Return CInt(QueryDouble(address, "ANALOG?"))
    End Function

#End Region

#Region " Calculations "

    ''' <summary>
    ''' The ml of a strong acid or base of the given molarity (mol/L) that brings solution_ml of
    ''' unbuffered water from pH to setpoint: the change in net strong-acid concentration,
    ''' [H+] - [OH-] = 10^-pH - 10^(pH-14), times the volume, over the molarity. Always >= 0;
    ''' the caller picks acid or base and multiplies by its buffering gain.
    ''' </summary>
    Public Function GetReagentNeeded(pH As Double, setpoint As Double, solution_ml As Double, molarity As Double) As Double
        If molarity <= 0 OrElse solution_ml <= 0 Then Return 0
        Dim netAcid = Function(p As Double) Math.Pow(10, -p) - Math.Pow(10, p - 14)
        Return Math.Abs(netAcid(setpoint) - netAcid(pH)) * solution_ml / molarity
    End Function

    ''' <summary>The port of a valve letter, "A" = 1 … "H" = 8; 0 for anything else.</summary>
    Public Function ReturnPortFromPortLetter(letter As String) As Integer
        Return GeneralCode.ReturnPortFromPortLetter(letter)
    End Function

#End Region

#Region " Line exchanges "

    Private Shared Function InRange(address As Integer) As Boolean
        Return address >= FirstAddress AndAlso address <= LastAddress
    End Function

    ''' <summary>The modules a command goes to: every found module for 0, else the address.</summary>
    Private Function Targets(address As Integer) As Integer()
        If address = 0 Then Return Enumerable.Range(FirstAddress, LastAddress).Where(Function(a) present(a)).ToArray
        If Not InRange(address) Then Throw New ArgumentOutOfRangeException(NameOf(address), address, "Pump addresses run from 1 to 16, or 0 for all.")
        Return {address}
    End Function

    ''' <summary>Starts a move on each target once it is idle (a module refuses moves while
    ''' busy), then waits for them when asked to; an early Terminate ends the wait.</summary>
    Private Sub StartMove(address As Integer, command As String, args As String, wait As Boolean)
        Dim stopCount As Integer = Volatile.Read(terminateCount)
        Dim modules As Integer() = Targets(address)
        For Each a As Integer In modules
            Do Until IsReady(a)
                DelayMS(PollMS)
            Loop
            If stopCount <> Volatile.Read(terminateCount) Then Return
            Ask(a, command, args)
        Next
        If wait Then
            Do Until modules.All(Function(a) IsReady(a))
                DelayMS(PollMS)
            Loop
        End If
    End Sub

    Private Function QueryDouble(address As Integer, command As String) As Double
        If Not InRange(address) Then Return 0
        Return ParseDouble(Ask(address, command))
    End Function

    Private Function OptionFlag(address As Integer, index As Integer) As Boolean
        If Not InRange(address) Then Return False
        Dim flags As String() = Ask(address, "OPTIONS?").Split(" "c)
        Return flags.Length > index AndAlso flags(index) = "1"
    End Function

    Private Shared Function Text(value As Double) As String
        Return value.ToString("G17", CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Text(value As Integer) As String
        Return value.ToString(CultureInfo.InvariantCulture)
    End Function

    Private Shared Function ParseDouble(value As String) As Double
        Return Double.Parse(value, NumberStyles.Float, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Sends the command to the module, or to every found module for address 0.</summary>
    Private Sub AskEach(address As Integer, command As String, Optional args As String = "")
        For Each a As Integer In Targets(address)
            Ask(a, command, args)
        Next
    End Sub

    ''' <summary>One exchange; the reply's values. Throws when the module does not answer.</summary>
    Private Function Ask(address As Integer, command As String, Optional args As String = "") As String
        Dim reply As String = TryAsk(address, command, args)
        If reply Is Nothing Then Throw New IOException($"Pump module {address} did not answer {command}.")
        Return reply
    End Function

    ''' <summary>
    ''' One exchange on the line: the reply's values, or Nothing when no answer came within
    ''' timeout_ms. Throws when the line is closed or the module refuses the command.
    ''' </summary>
    Private Function TryAsk(address As Integer, command As String, Optional args As String = "", Optional timeout_ms As Integer = ReplyMS) As String
        SyncLock lineLock
            If line Is Nothing OrElse Not line.IsOpen Then Throw New InvalidOperationException("The pump line is not open.")
            ' Anything still unread belongs to an exchange that has already given up.
            received.Clear()
            If line.BytesToRead > 0 Then line.DiscardInBuffer()
            line.Write(address.ToString(CultureInfo.InvariantCulture) & " " & command & If(args = "", "", " " & args) & vbCr)
            Dim clock As Stopwatch = Stopwatch.StartNew
            Do
                Dim reply As String = ReadLine(line, received, readBuffer, timeout_ms - CInt(clock.ElapsedMilliseconds))
                If reply Is Nothing Then Return Nothing
                Dim parts As String() = reply.Split({" "c}, 4, StringSplitOptions.RemoveEmptyEntries)
                If parts.Length >= 3 AndAlso parts(0) = address.ToString(CultureInfo.InvariantCulture) AndAlso parts(2) = command Then
                    Dim values As String = If(parts.Length > 3, parts(3), "")
                    If parts(1) = "OK" Then Return values
                    If parts(1) = "ERR" Then Throw New InvalidOperationException($"Pump module {address} refused {command}: {values}")
                End If
            Loop
        End SyncLock
    End Function

    ''' <summary>The next line from the port, or Nothing when none is complete within wait_ms.</summary>
    Private Shared Function ReadLine(port As SerialPort, pending As StringBuilder, buffer As Byte(), wait_ms As Integer) As String
        Dim clock As Stopwatch = Stopwatch.StartNew
        Do
            Dim text As String = pending.ToString
            Dim ends As Integer = text.IndexOfAny({ControlChars.Cr, ControlChars.Lf})
            If ends >= 0 Then
                pending.Remove(0, ends + 1)
                If ends > 0 Then Return text.Substring(0, ends).Trim
                Continue Do
            End If
            Dim left As Integer = wait_ms - CInt(clock.ElapsedMilliseconds)
            If left <= 0 Then Return Nothing
            Try
                port.ReadTimeout = left
                Dim count As Integer = port.Read(buffer, 0, buffer.Length)
                pending.Append(Encoding.ASCII.GetString(buffer, 0, count))
            Catch ex As TimeoutException
                Return Nothing
            End Try
        Loop
    End Function

    ''' <summary>
    ''' Opens one serial port on its own thread and sends it "0 PING"; it is the pump line when a
    ''' line "n OK PING" comes back. The addresses heard are kept. A port that is given up on
    ''' (or not chosen) closes itself when its probe ends.
    ''' </summary>
    Private Class LineProbe
        Public ReadOnly Name As String
        Public Port As SerialPort
        Public ReadOnly Heard As New HashSet(Of Integer)
        Private found As Boolean
        Private abandoned As Boolean
        Private ReadOnly done As New ManualResetEvent(False)
        Private ReadOnly gate As New Object

        Public Sub New(portName As String)
            Name = portName
        End Sub

        Public Sub Start()
            Dim worker As New Thread(AddressOf Run) With {.IsBackground = True, .Name = "Pump line probe " & Name}
            worker.Start()
        End Sub

        Private Sub Run()
            Try
                Port = New SerialPort(Name, BaudRate, Parity.None, 8, StopBits.One) With {
                    .Handshake = Handshake.None, .ReadTimeout = LineProbeMS, .WriteTimeout = LineProbeMS}
                Port.Open()
                Port.DiscardInBuffer()
                Port.Write("0 PING" & vbCr)
                Dim pending As New StringBuilder
                Dim buffer(255) As Byte
                Dim clock As Stopwatch = Stopwatch.StartNew
                Do
                    ' After the first module, the others answer straight after it.
                    Dim reply As String = ReadLine(Port, pending, buffer, If(found, 80, LineProbeMS - CInt(clock.ElapsedMilliseconds)))
                    If reply Is Nothing Then Exit Do
                    Dim parts As String() = reply.Split(" "c)
                    Dim address As Integer
                    If parts.Length = 3 AndAlso Integer.TryParse(parts(0), address) AndAlso parts(1) = "OK" AndAlso parts(2) = "PING" Then
                        Heard.Add(address)
                        found = True
                    End If
                Loop
            Catch ex As Exception
                found = False
            Finally
                SyncLock gate
                    If Not found OrElse abandoned Then ClosePort()
                    done.Set()
                End SyncLock
            End Try
        End Sub

        ''' <summary>Waits for the probe; True when the pump line answered on this port.</summary>
        Public Function Finish(wait_ms As Integer) As Boolean
            If Not done.WaitOne(wait_ms) Then
                Abandon()
                Return False
            End If
            Return found
        End Function

        Public Sub Abandon()
            SyncLock gate
                abandoned = True
                If done.WaitOne(0) Then ClosePort()
            End SyncLock
        End Sub

        Private Sub ClosePort()
            If Port Is Nothing Then Return
            Try
                Port.Close()
                Port.Dispose()
            Catch ex As Exception
            End Try
        End Sub
    End Class

#End Region

End Class
