
''' <summary>
''' The pump driver against the pump line stand-in (stubs/devices.sh start: modules 1 and 2 with
''' 10 ml syringes and 8 ports on /dev/ttyUSB0). Moves use small volumes, and each
''' test leaves both plungers at home and the configuration as it found it.
''' </summary>
<Collection("Pump line")>
Public Class PumpDriverTests

    ''' <summary>A driver on the open pump line with modules 1 and 2 discovered.</summary>
    Private Shared Function OpenLine() As SyringePumpDef
        ' Each assert stops the test with its message if the line does not open or a module does
        ' not answer, so callers get a driver with both modules discovered.
        Dim pump As New SyringePumpDef(Nothing)
        Assert.True(pump.OpenCommunications, "no pump line answered")
        Assert.True(pump.DiscoverModule(1))
        Assert.True(pump.DiscoverModule(2))
        Return pump
    End Function

    <Fact>
    Public Sub DiscoveryFindsTheTwoModulesAndTheirConfiguration()
        Dim pump As New SyringePumpDef(Nothing)
        Try
            Assert.True(pump.OpenCommunications)
            Assert.Equal("/dev/ttyUSB0", pump.CommPortReference.PortName)
            ' Where calls DiscoverModule once per address 1 to 16 as ToArray enumerates, so found
            ' holds only the addresses that answered, in ascending order.
            Dim found As Integer() = Enumerable.Range(1, 16).Where(Function(a) pump.DiscoverModule(a)).ToArray
            Assert.Equal({1, 2}, found)
            Assert.Equal(2, pump.TotalModules)
            Assert.True(pump.IsModulePresent(2))
            Assert.False(pump.IsModulePresent(3))
            Assert.True(pump.IsPresent)
            Assert.Equal(10.0, pump.SyrigeSize(1))
            Assert.Equal(10.0, pump.SyringeSize(2))
            Assert.Equal(8, pump.PortCount(2))
            Assert.Equal(100.0, pump.ReadUserVariable(1, SyringePumpDef.UserVariable.StallPower))
            Assert.True(pump.IspHModuleInstalled(1))
            Assert.False(pump.IspHModuleInstalled(2))
            ' The rate range must span at least a factor of three; for example, a maximum of 30
            ' allows a minimum of at most 10.
            Assert.True(pump.MinimumRate(1) <= pump.MaximumRate(1) / 3)
            Assert.InRange(pump.DefaultSpeed(1), pump.MinimumRate(1), pump.MaximumRate(1))
            Assert.True(pump.Initialize(0, 0))
            Assert.Equal(0.0, pump.CurrentVolume(1))
        Finally
            ' Closing in Finally releases the port even when an assert fails, so the next test can
            ' open it.
            pump.CloseCommPort()
        End Try
    End Sub

    <Fact>
    Public Sub AMoveWaitsOnlyWhenAskedAndEndsAtTheRightVolume()
        Dim pump As SyringePumpDef = OpenLine()
        Try
            HomeBoth(pump, stopFirst:=True)
            ' Module 2 fills (a 6 s stroke) while module 1 works: without wait, Fill returns with
            ' the module still busy.
            pump.Speed(2, 100)
            pump.Fill(2)
            Assert.False(pump.IsReady(2), "Fill without wait should return at once")

            pump.Port(1, 3, True)
            Assert.Equal(3, pump.CurrentPort(1))
            pump.Speed(1, 60)
            Assert.Equal(60.0, pump.CurrentSpeed(1))
            ' With wait, the move has ended when the call returns.
            pump.Withdraw(1, 1.0, True)
            Assert.True(pump.IsReady(1))
            ' The comparison is to 9 decimal places, so the read-back must be 1.0 ml apart from
            ' rounding.
            Assert.Equal(1.0, pump.CurrentVolume(1), 9)

            ' The volume reads live during a move (0.5 ml at 12 ml/min, 2.5 s).
            pump.Speed(1, 12)
            pump.Dispense(1, 0.5)
            ' This passes only while the plunger is between 1.0 and 0.5 ml and the module is still
            ' busy, so an immediate read of the 0.5 ml target would not satisfy it.
            WaitUntil(Function()
                          Dim v As Double = pump.CurrentVolume(1)
                          Return v < 1.0 AndAlso v > 0.5 AndAlso Not pump.IsReady(1)
                      End Function, 10, "a volume read during the dispense")
            pump.WaitForReady(1)
            Assert.Equal(0.5, pump.CurrentVolume(1), 9)

            pump.WaitForReady(2)
            ' Module 2's fill started before module 1 moved, and once it ends the plunger sits at
            ' the full syringe size.
            Assert.Equal(pump.SyringeSize(2), pump.CurrentVolume(2))

            pump.Speed(2, pump.MaximumRate(2))
            pump.Home(2, True)
            Assert.True(pump.IsReady(2))
            Assert.Equal(0.0, pump.CurrentVolume(2))
            pump.Home(1, True)
            Assert.Equal(0.0, pump.CurrentVolume(1))
        Finally
            ' Stopping first ends any move an assert left running before both plungers return
            ' home.
            HomeBoth(pump, stopFirst:=True)
            pump.CloseCommPort()
        End Try
    End Sub

    <Fact>
    Public Sub TerminateAndPauseStopAMoveWhereItIs()
        Dim pump As SyringePumpDef = OpenLine()
        Try
            HomeBoth(pump, stopFirst:=True)
            ' 2 ml at 6 ml/min would take 20 s.
            pump.Speed(1, 6)
            pump.Withdraw(1, 2.0)
            ' Waiting for more than 0.2 ml makes Terminate land mid-stroke, about 2 s in at 6
            ' ml/min and well before the 20 s end.
            WaitUntil(Function() pump.CurrentVolume(1) > 0.2, 30, "the withdraw to draw 0.2 ml")
            pump.Terminate(1)
            Assert.True(pump.IsReady(1))
            Dim stoppedAt As Double = pump.CurrentVolume(1)
            Assert.True(stoppedAt < 2.0, "the withdraw ran to its end")
            ' After 300 ms the volume must be unchanged, so the plunger has stopped and not merely
            ' slowed.
            Thread.Sleep(300)
            Assert.Equal(stoppedAt, pump.CurrentVolume(1))

            ' A paused dispense stays busy and still, and finishes its volume after the resume.
            pump.Dispense(1, 0.2)
            WaitUntil(Function() pump.CurrentVolume(1) < stoppedAt, 10, "the dispense to move")
            ' ServicePause blocks while PauseRun is True, so it runs on its own thread while the
            ' test keeps reading the module.
            pump.PauseRun = True
            Dim pausing As New Thread(Sub() pump.ServicePause(1))
            pausing.Start()
            Dim pausedAt As Double = WaitUntilStill(Function() pump.CurrentVolume(1), 10, "the dispense to pause")
            ' If the pause came only after the full 0.2 ml, the volume would already be at
            ' stoppedAt - 0.2.
            Assert.True(pausedAt > stoppedAt - 0.2, "the dispense ran to its end")
            Thread.Sleep(300)
            Assert.Equal(pausedAt, pump.CurrentVolume(1))
            Assert.False(pump.IsReady(1))
            Assert.True(pausing.IsAlive, "ServicePause returned while PauseRun was set")
            pump.PauseRun = False
            Assert.True(pausing.Join(30000))
            pump.WaitForReady(1)
            ' With stoppedAt at 0.35 ml the dispense must end at 0.15 ml, so the resumed move
            ' delivers only the rest of the 0.2 ml.
            Assert.Equal(stoppedAt - 0.2, pump.CurrentVolume(1), 9)
        Finally
            ' PauseRun is cleared first so a ServicePause still waiting returns before the homing.
            pump.PauseRun = False
            HomeBoth(pump, stopFirst:=True)
            pump.CloseCommPort()
        End Try
    End Sub

    <Fact>
    Public Sub ConfigurationIsKeptByTheModuleAndReadBackAfterReopening()
        Dim pump As SyringePumpDef = OpenLine()
        ' These values are saved before any change so Finally can write them back.
        Dim ports As Integer = pump.PortCount(2), paw As Integer = pump.PAW(2), speed As Double = pump.DefaultSpeed(2)
        Try
            pump.SetPortCount(2, 6)
            pump.PAW(2) = 400
            pump.DefaultSpeed(2) = 12.25
            ' After closing and reopening, the reads below come from a new driver, so they reflect
            ' what the module kept.
            pump.CloseCommPort()
            Assert.False(pump.IsPresent)

            pump = OpenLine()
            Assert.Equal(6, pump.PortCount(2))
            Assert.Equal(400, pump.PAW(2))
            Assert.Equal(12.25, pump.DefaultSpeed(2))
            Assert.Equal(8, pump.PortCount(1))

            ' Speed 0 runs at the default speed.
            pump.Speed(2, 0)
            Assert.Equal(12.25, pump.CurrentSpeed(2))
        Finally
            ' If an assert failed after CloseCommPort, the line is reopened so the restore can
            ' reach the module.
            If Not pump.IsPresent Then pump = OpenLine()
            HomeBoth(pump, stopFirst:=True)
            pump.SetPortCount(2, ports)
            pump.PAW(2) = paw
            pump.DefaultSpeed(2) = speed
            pump.CloseCommPort()
        End Try
    End Sub

    <Fact>
    Public Sub OpenCommunicationsFailsWhenNoPumpLineAnswers()
        Const link As String = "/dev/ttyUSB0", hidden As String = "/dev/hidden-pump-line"
        Dim pump As New SyringePumpDef(Nothing)
        ' Renaming the device path leaves nothing to open, and Finally moves it back even after a
        ' failed assert so later tests find the line.
        File.Move(link, hidden)
        Try
            Assert.False(pump.OpenCommunications)
            Assert.False(pump.IsPresent)
            ' A failed open keeps no port object.
            Assert.Null(pump.CommPortReference)
        Finally
            File.Move(hidden, link)
        End Try
    End Sub

End Class
