
''' <summary>
''' The shared prime box (any tab's Prime Pump and Lines button), the Manual Control tab and the
''' emptying of the syringes after a run, on the stand-in pump line (modules 1 and 2, 10 ml
''' syringes, 8 ports, 300 ml/min at most). Each test leaves both syringes empty at home, the
''' prime box closed and the speed at the default.
''' </summary>
Public Class PrimeAndManualTests
    Implements IDisposable

    Private ReadOnly main As ObdeVan.frmMain = App.Form

    Public Sub New()
        Settle()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Settle()
    End Sub

    ''' <summary>Closes the prime box and homes both syringes quickly, then restores the default
    ''' speed.</summary>
    Private Sub Settle()
        ' A box a failed test left open (a port prompt) is closed first.
        For Each box As Form In OpenForms.Where(Function(f) f IsNot main)
            UI(Sub() box.Close())
        Next
        UI(Sub()
               If main.gbxPrime.Visible Then main.ClosePrimeBox()
               HomeBoth(main.Pump, stopFirst:=True)
           End Sub)
    End Sub

    ''' <summary>Clicks a prime box move button and waits until the box is enabled again.</summary>
    Private Sub PrimeMove(button As Button)
        StartClick(button)
        WaitUntil(Function() UI(Function() main.btnPrimeHome.Enabled AndAlso Not main.btnPrimeStop.Visible), 20, "the prime move to end")
    End Sub

    ''' <summary>Posts a click; returns once the click has started (a later Invoke runs after it,
    ''' or inside its wait loop).</summary>
    Private Sub StartClick(button As Button)
        Post(Sub() button.PerformClick())
        UI(Sub()
           End Sub)
    End Sub

    <Fact>
    Public Sub ThePrimeBoxSetsSpeedAndPortAndHomesFillsWithdrawsAndDispenses()
        ShowTab("tabProgramBuilder")
        UI(Sub() main.btnPBPrime.PerformClick())
        UI(Sub()
               Assert.True(main.gbxPrime.Visible)
               For Each b As Button In {main.btnTAPrime, main.btnMRPrime, main.btnPAPrime, main.btnPBPrime, main.btnpHPrime, main.btnCAPrime, main.btnUserPrime}
                   Assert.Equal("Close Prime Screen", b.Text)
               Next
               main.cbxPrimePump.SelectedIndex = 1
               main.cbxPrimePort.SelectedIndex = 2
           End Sub)
        Assert.Equal(3, main.Pump.CurrentPort(2))

        UI(Sub()
               main.txbPrimeSpeed.Text = "300"
               main.btnPrimeSpeed.PerformClick()
               main.txbPrimeWithdrawVol.Text = "1"
               main.txbPrimeDispenseVol.Text = "0.4"
           End Sub)
        Assert.Equal(300.0, main.Pump.CurrentSpeed(2))

        PrimeMove(main.btnPrimeWithdraw)
        Assert.Equal(1.0, main.Pump.CurrentVolume(2), 6)
        PrimeMove(main.btnPrimeDispense)
        Assert.Equal(0.6, main.Pump.CurrentVolume(2), 6)
        PrimeMove(main.btnPrimeFill)
        Assert.Equal(10.0, main.Pump.CurrentVolume(2))
        PrimeMove(main.btnPrimeHome)
        Assert.Equal(0.0, main.Pump.CurrentVolume(2))
        Assert.Equal(0.0, main.Pump.CurrentVolume(1))
        Assert.Equal(3, main.Pump.CurrentPort(2))

        ' Another tab's button, now "Close Prime Screen", closes the box for every tab.
        ShowTab("TabTimedAddition")
        UI(Sub() main.btnTAPrime.PerformClick())
        UI(Sub()
               Assert.False(main.gbxPrime.Visible)
               Assert.Equal("Prime Pump and Lines", main.btnUserPrime.Text)
               Assert.Equal("Prime Pump and Lines", main.btnTAPrime.Text)
           End Sub)
    End Sub

    <Fact>
    Public Sub StopFlowStopsAPrimeMovePartWay()
        ShowTab("tabUserSuggested")
        UI(Sub()
               main.btnUserPrime.PerformClick()
               main.cbxPrimePump.SelectedIndex = 0
               main.txbPrimeSpeed.Text = "6"
               main.btnPrimeSpeed.PerformClick()
               main.txbPrimeWithdrawVol.Text = "2"
           End Sub)
        ' 2 ml at 6 ml/min would take 20 s.
        StartClick(main.btnPrimeWithdraw)
        WaitUntil(Function() main.Pump.CurrentVolume(1) > 0.03, 30, "the withdraw to start")
        Assert.True(UI(Function() main.btnPrimeStop.Visible AndAlso Not main.btnPrimeHome.Enabled))
        Post(Sub() main.btnPrimeStop.PerformClick())
        WaitUntil(Function() UI(Function() main.btnPrimeHome.Enabled AndAlso Not main.btnPrimeStop.Visible), 30, "the stopped move to give the box back")
        Dim stoppedAt As Double = main.Pump.CurrentVolume(1)
        Assert.True(main.Pump.IsReady(1))
        Assert.True(stoppedAt < 2, "the withdraw ran to its end")
        Thread.Sleep(300)
        Assert.Equal(stoppedAt, main.Pump.CurrentVolume(1))
    End Sub

    <Fact>
    Public Sub APrimeWithdrawAfterAStoppedProgramRunsToTheEnd()
        ' Stop on the User Suggested tab's reciprocating program raises the stop request that the
        ' prime box's moves also read. Here the program is one 3.6 s pause.
        ShowTab("tabUserSuggested")
        ' Showing the table adds eight rows each time; the rows added here are taken away after.
        Dim rowsBefore As Integer = UI(Function() main.dgvReciprocating.Rows.Count)
        Dim wasShown As Boolean = UI(Function() main.dgvReciprocating.Visible)
        Try
            UI(Sub()
                   If Not wasShown Then main.btnUSReciprocating.PerformClick()
                   For r As Integer = 0 To 7
                       main.dgvReciprocating.Rows(r).Cells(0).Value = Nothing
                   Next
                   main.dgvReciprocating.Rows(0).Cells(0).Value = "Pause"
                   main.dgvReciprocating.Rows(0).Cells(5).Value = "0.001"
                   main.txbRecipRepeat.Text = "0"
               End Sub)
            Post(Sub() main.btnCustomStartRec.PerformClick())
            WaitUntil(Function() UI(Function() main.btnCustomStartRec.Text = "Stop"), 5, "the program to start")
            UI(Sub() main.btnCustomStartRec.PerformClick())
            WaitUntil(Function() UI(Function() main.btnCustomStartRec.Text = "Start"), 5, "the program to stop")
        Finally
            UI(Sub()
                   main.dgvReciprocating.Rows(0).Cells(0).Value = Nothing
                   If Not wasShown AndAlso main.dgvReciprocating.Visible Then main.btnUSReciprocating.PerformClick()
                   While main.dgvReciprocating.Rows.Count > rowsBefore
                       main.dgvReciprocating.Rows.RemoveAt(main.dgvReciprocating.Rows.Count - 1)
                   End While
               End Sub)
        End Try

        UI(Sub()
               main.btnUserPrime.PerformClick()
               main.cbxPrimePump.SelectedIndex = 0
               main.txbPrimeSpeed.Text = "300"
               main.btnPrimeSpeed.PerformClick()
               main.txbPrimeWithdrawVol.Text = "1"
           End Sub)
        PrimeMove(main.btnPrimeWithdraw)
        Assert.Equal(1.0, main.Pump.CurrentVolume(1), 6)
    End Sub

    <Fact>
    Public Sub VolumesTheCodeRejectsMoveNothingAndShowNoMessage()
        ' The prime box ignores a volume below 0.0001.
        ShowTab("TabTimedAddition")
        UI(Sub()
               main.btnTAPrime.PerformClick()
               main.cbxPrimePump.SelectedIndex = 0
               main.txbPrimeWithdrawVol.Text = "0.00005"
               main.btnPrimeWithdraw.PerformClick()
               Assert.True(main.btnPrimeHome.Enabled)
               Assert.False(main.btnPrimeStop.Visible)
           End Sub)
        ' Manual Control ignores an empty volume.
        ShowTab("tabManualControl")
        UI(Sub()
               main.lsbMyPumps.SelectedIndex = 0
               main.txbMC_Withdraw_ml.Text = ""
               main.btnMC_Withdraw.PerformClick()
           End Sub)
        Thread.Sleep(200)
        Assert.Empty(OpenBoxes())
        Assert.True(main.Pump.IsReady(1))
        Assert.Equal(0.0, main.Pump.CurrentVolume(1))
    End Sub

    <Fact>
    Public Sub ManualControlMovesTheChosenPump()
        ShowTab("tabManualControl")
        UI(Sub()
               main.lsbMyPumps.SelectedIndex = 1
               Assert.Equal("Syringe Size (ml) : 10", main.lblMCSize.Text)
               Assert.Equal("Valve Ports : 8", main.lblMCPorts.Text)
               Assert.Equal("Minimum Speed (ml/min) : 0.0010 ml/min", main.lblMCMin.Text)
               Assert.Equal("Maximum Speed (ml/min) : 300.000", main.lblMCMax.Text)
               main.cbxMC_Port.SelectedIndex = 4
           End Sub)
        Assert.Equal(5, main.Pump.CurrentPort(2))
        Try
            UI(Sub()
                   main.txbMC_Speed.Text = "300"
                   main.btnMC_Speed.PerformClick()
                   main.txbMC_Backlash.Text = "12"
                   main.btnMC_Backlash.PerformClick()
               End Sub)
            Assert.Equal(300.0, main.Pump.CurrentSpeed(2))
            Assert.Equal(12, main.Pump.BackLashSteps(2))

            ' Each move waits for the pump, so the click returns when the move is done.
            UI(Sub()
                   main.txbMC_Withdraw_ml.Text = "2"
                   main.btnMC_Withdraw.PerformClick()
               End Sub)
            Assert.Equal(2.0, main.Pump.CurrentVolume(2), 6)
            UI(Sub()
                   main.txbMC_Dispense_ml.Text = "0.5"
                   main.btnMC_Dispense.PerformClick()
               End Sub)
            Assert.Equal(1.5, main.Pump.CurrentVolume(2), 6)
            UI(Sub() main.btnMC_Fill.PerformClick())
            Assert.Equal(10.0, main.Pump.CurrentVolume(2))
            UI(Sub() main.btnMC_Home.PerformClick())
            Assert.Equal(0.0, main.Pump.CurrentVolume(2))
            Assert.Equal(0.0, main.Pump.CurrentVolume(1))
        Finally
            main.Pump.BackLashSteps(2) = 0
        End Try
    End Sub

    <Fact>
    Public Sub ManualControlSwitchesTheOutputsAndReadsTheInputs()
        For n As Integer = 1 To 3
            main.Pump.SetUserOutput(1, n, SyringePumpDef.OutputStates.Off)
        Next
        ShowTab("tabManualControl")
        UI(Sub() main.lsbMyPumps.SelectedIndex = 0)
        Assert.True(UI(Function() main.gbxIO.Enabled AndAlso main.gbxIOInputADC.Enabled AndAlso main.gbxIO120Vac.Enabled))

        ' The stand-in wires outputs 1-3 back to inputs 1-3.
        Dim outputs As Button() = {main.btnOutput1, main.btnOutput2, main.btnOutput3}
        Dim tests As Button() = {main.btnIOTest1, main.btnIOTest2, main.btnIOTest3}
        Dim states As Label() = {main.lblIOState1, main.lblIOState2, main.lblIOState3}
        For i As Integer = 0 To 2
            Dim n As Integer = i
            UI(Sub()
                   Assert.Equal("Turn On", outputs(n).Text)
                   tests(n).PerformClick()
                   Assert.Equal("Low", states(n).Text)
                   outputs(n).PerformClick()
                   Assert.Equal("Turn Off", outputs(n).Text)
                   tests(n).PerformClick()
                   Assert.Equal("High", states(n).Text)
                   outputs(n).PerformClick()
                   Assert.Equal("Turn On", outputs(n).Text)
                   tests(n).PerformClick()
                   Assert.Equal("Low", states(n).Text)
               End Sub)
        Next

        ' The outlet radio switches output 5; the stand-in has no read-back, so only a failed
        ' command would show.
        UI(Sub()
               main.rdoIO120VacOn.PerformClick()
               Assert.True(main.rdoIO120VacOn.Checked)
               main.rdoIO120VacOff.PerformClick()
               Assert.False(main.rdoIO120VacOn.Checked)
           End Sub)

        ' The analog input follows the plunger: 0.2 of 10 ml reads 0.20 V.
        UI(Sub()
               main.txbMC_Speed.Text = "6"
               main.btnMC_Speed.PerformClick()
               main.txbMC_Withdraw_ml.Text = "0.2"
           End Sub)
        StartClick(main.btnMC_Withdraw)
        WaitUntil(Function() main.Pump.IsReady(1), 10, "the withdraw to end")
        UI(Sub()
               main.btnIOTest4.PerformClick()
               Assert.Equal("0.20", main.txbIOAnalog.Text)
               main.txbMC_Speed.Text = "300"
               main.btnMC_Speed.PerformClick()
               main.btnMC_Home.PerformClick()
               main.btnIOTest4.PerformClick()
               Assert.Equal("0.00", main.txbIOAnalog.Text)
           End Sub)
    End Sub

    <Fact>
    Public Sub CheckForEmptyEmptiesEachPumpThroughThePortTheUserNames()
        For a As Integer = 1 To 2
            main.Pump.Speed(a, 300)
            main.Pump.Port(a, 1, True)
            main.Pump.Withdraw(a, 0.3, True)
            main.Pump.Speed(a, 6)
        Next
        Post(Sub() main.CheckForEmpty())
        Answer("Empty Pump 1 on what port? [Enter 1-8]", "OK", "3")
        ' A port outside 1-8 skips that pump.
        Answer("Empty Pump 2 on what port? [Enter 1-8]", "OK", "9")
        WaitUntil(Function() Not OpenBoxes.Any, 10, "the port prompts to close")
        ' The speed was raised to twice the syringe size before homing.
        Assert.Equal(20.0, main.Pump.CurrentSpeed(1))
        Assert.Equal(3, main.Pump.CurrentPort(1))
        WaitUntil(Function() main.Pump.IsReady(1), 10, "pump 1 to empty")
        Assert.Equal(0.0, main.Pump.CurrentVolume(1))
        Assert.Equal(0.3, main.Pump.CurrentVolume(2), 6)
        Assert.Equal(1, main.Pump.CurrentPort(2))
        Assert.Equal(6.0, main.Pump.CurrentSpeed(2))
    End Sub

End Class
