
''' <summary>
''' The pH Stat Program tab with the stand-in pH module on /dev/ttyUSB1 (its reading is the number
''' in DEVICESIM_PH_FILE, 7.00 without the file) and the stand-in pumps 1 and 2 (10 ml, 8 ports).
''' Each test ends with the tab idle (run stopped, its timers stopped, the port left open as the
''' program leaves it) and the pumps empty at home.
''' </summary>
Public Class PhStatTests

    ' Acid doses below: GetReagentNeeded(8.00, 7.0, 50 ml, 0.001 M) = (1e-6 - 1e-8) * 50 / 0.001 =
    ' 0.0495 ml, times the gain.
    Private Const RunpH As String = "8.00"

    Private Shared Sub SetpH(value As String)
        File.WriteAllText(Environment.GetEnvironmentVariable("DEVICESIM_PH_FILE"), value)
    End Sub

    Private Shared Function TimerOn(name As String) As Boolean
        Dim main As ObdeVan.frmMain = App.Form
        Dim p As PropertyInfo = GetType(ObdeVan.frmMain).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        Return UI(Function() CType(p.GetValue(main), Windows.Forms.Timer).Enabled)
    End Function

    ''' <summary>Sets up the tab as the user does: pump choices by clicking their radio buttons,
    ''' ports picked in the lists, values typed into the boxes.</summary>
    Private Shared Sub SetUp(setpoint As String, gain As String, pump2 As RadioButton)
        Dim main As ObdeVan.frmMain = App.Form
        ShowTab("tabAnalog")
        UI(Sub()
               Assert.True(main.gbxpH.Enabled)
               main.rdoInfPump1Acid.PerformClick()
               main.cbxInfPump1Inlet.SelectedIndex = 0
               main.cbxInfPump1Outlet.SelectedIndex = 1
               main.txbpH1Molarity.Text = "0.001"
               pump2.PerformClick()
               main.cbxInfPump2Inlet.SelectedIndex = 2
               main.cbxInfPump2Outlet.SelectedIndex = 3
               main.txbInfpHSP.Text = setpoint
               main.txbInfpHGain.Text = gain
               main.txbInfpHTemp.Text = "25"
               main.txbpHRxVol.Text = "50"
           End Sub)
    End Sub

    ''' <summary>Clicks Start Control and answers its questions: no priming, and the log file
    ''' (Nothing: no log) typed into the save dialog GetFileName opens.</summary>
    Private Shared Sub Start(logFile As String)
        Dim main As ObdeVan.frmMain = App.Form
        Post(Sub() main.btnpHStart.PerformClick())
        Dim box As Form = Nothing
        WaitUntil(Function()
                      box = If(OpenBox("prime the pumps"), OpenBox("log titration data"))
                      Return box IsNot Nothing
                  End Function, 20, "the prime or log question")
        If Describe(box).Contains("prime the pumps") Then Answer("prime the pumps", "No")
        Answer("Do you want to log titration data?", If(logFile Is Nothing, "No", "Yes"))
        If logFile IsNot Nothing Then AnswerFileDialog("pH Stat File Name", logFile)
        WaitUntil(Function() UI(Function() main.btnpHStart.Text = "Pause"), 20, "the run to start")
    End Sub

    Private Shared Function Total(box As TextBox) As Double
        Return UI(Function() Double.Parse(box.Text, CultureInfo.InvariantCulture))
    End Function

    ''' <summary>Stops a run as the user does (Pause, then Stop Control), lets the tab's timers
    ''' stop, and homes and empties both pumps.</summary>
    Private Shared Sub LeaveIdle()
        Dim main As ObdeVan.frmMain = App.Form
        UI(Sub()
               If main.btnpHStart.Visible AndAlso main.btnpHStart.Text = "Pause" Then main.btnpHStart.PerformClick()
               If main.pnlpHStat.Visible Then main.btnpHStop.PerformClick()
           End Sub)
        ' A tab change is what ends a Show Solution pH display.
        ShowTab("TabTimedAddition")
        WaitUntil(Function() Not TimerOn("pHStatTabTimer") AndAlso Not TimerOn("CalibrationTimer"), 15, "the pH tab's timers to stop")
        HomeBoth()
        File.Delete(Environment.GetEnvironmentVariable("DEVICESIM_PH_FILE"))
    End Sub

    <Fact>
    Public Sub ShowSolutionpHReadsTheModuleAndChartsItAndClearChartRestartsTheChart()
        Dim main As ObdeVan.frmMain = App.Form
        Try
            ShowTab("tabAnalog")
            SetpH("6.42")
            UI(Sub() main.btnShowpH.PerformClick())
            WaitUntil(Function() UI(Function() main.lblInfSolutionpH.Text) = "Solution pH : 6.42", 15, "the first reading")
            ' The display goes on: a new reading of the module shows and is charted.
            SetpH("8.10")
            WaitUntil(Function() UI(Function() main.lblInfSolutionpH.Text) = "Solution pH : 8.10", 10, "the next reading")
            WaitUntil(Function() UI(Function() main.Chart1.Series("pH").Points.Last.YValues(0)) = 8.1, 5, "the reading on the chart")
            Assert.Contains(6.42, UI(Function() main.Chart1.Series("pH").Points.Select(Function(p) p.YValues(0)).ToList))

            Post(Sub() main.btnResetChart.PerformClick())
            Answer("Clear and restart the charts data?", "Yes")
            ' The chart starts again at time 0 with the last reading.
            WaitUntil(Function() UI(Function() main.Chart1.Series("pH").Points.Count <= 3 AndAlso main.Chart1.Series("pH").Points.All(Function(p) p.XValue < 0.05 AndAlso p.YValues(0) = 8.1)), 5, "the chart to restart")
        Finally
            LeaveIdle()
        End Try
    End Sub

    <Fact>
    Public Sub APHStatRunDosesAcidLogsItsRowsTakesNewValuesAndPausesResumesAndStops()
        Dim main As ObdeVan.frmMain = App.Form
        Dim log As String = Path.Combine(Path.GetTempPath(), "phstat-" & Guid.NewGuid.ToString("N") & ".csv")
        Try
            SetpH(RunpH)
            SetUp("7.0", "2", main.rdoNonePump2)
            Start(log)
            UI(Sub()
                   Assert.False(main.gbxInfPump1.Enabled)
                   Assert.False(main.TabControl1.TabPages("TabTimedAddition").Enabled)
               End Sub)
            ' The first tick fills pump 1 from port 1 and turns it to port 2; the next doses
            ' 0.0495 ml x gain 2.
            WaitUntil(Function() Total(main.txbInfAcidAdded) > 0, 25, "the first acid dose")
            Assert.Equal("0.099", UI(Function() main.txbInfAcidAdded.Text))
            Assert.Equal(2, UI(Function() main.Pump.CurrentPort(1)))
            WaitUntil(Function() UI(Function() main.Pump.IsReady(1)), 5, "the dose to finish")
            Assert.Equal(10 - 0.099, UI(Function() main.Pump.CurrentVolume(1)), 3)
            Assert.Equal("Solution pH : 8.00", UI(Function() main.lblInfSolutionpH.Text))

            ' Load New Values: a new gain, typed during the run, applies to the next dose.
            UI(Sub() main.txbInfpHGain.Text = "4")
            Assert.True(UI(Function() main.btnInfLoadSP.Visible))
            UI(Sub() main.btnInfLoadSP.PerformClick())
            Assert.False(UI(Function() main.btnInfLoadSP.Visible))

            ' Pause: the run time stops while the pH is still read.
            UI(Sub() main.btnpHStart.PerformClick())
            Assert.True(UI(Function() main.pnlpHStat.Visible AndAlso Not main.btnpHStart.Visible))
            Dim runTime As String = UI(Function() main.lblInfRunTime.Text)
            SetpH("8.01")
            WaitUntil(Function() UI(Function() main.lblInfSolutionpH.Text) = "Solution pH : 8.01", 10, "a reading while paused")
            Threading.Thread.Sleep(1200)
            Assert.Equal(runTime, UI(Function() main.lblInfRunTime.Text))
            Assert.Equal("0.099", UI(Function() main.txbInfAcidAdded.Text))
            SetpH(RunpH)

            ' Resume: the next dose, 8 s after the first, is 0.0495 ml x gain 4.
            UI(Sub() main.btnpHResume.PerformClick())
            Assert.True(UI(Function() main.btnpHStart.Visible AndAlso Not main.pnlpHStat.Visible))
            WaitUntil(Function() Total(main.txbInfAcidAdded) > 0.1, 15, "the second acid dose")
            Assert.Equal("0.297", UI(Function() main.txbInfAcidAdded.Text))

            ' Clicking the acid total offers to reset it.
            Post(Sub() RaiseMouse(main.txbInfAcidAdded, "OnMouseUp", 5, 5))
            Answer("Reset acid volume to 0.0 ml?", "Yes")
            WaitUntil(Function() UI(Function() main.txbInfAcidAdded.Text) = "0.000", 5, "the acid total to reset")

            ' Stop Control (from the pause panel) ends the run and gives the tab back.
            UI(Sub() main.btnpHStart.PerformClick())
            UI(Sub() main.btnpHStop.PerformClick())
            WaitUntil(Function() Not TimerOn("pHStatTabTimer"), 10, "the run's timer to stop")
            UI(Sub()
                   Assert.True(main.gbxInfPump1.Enabled)
                   Assert.True(main.TabControl1.TabPages("TabTimedAddition").Enabled)
                   Assert.False(main.pnlpHStat.Visible)
                   Assert.True(main.btnpHStart.Visible)
                   Assert.Equal("Start Control", main.btnpHStart.Text)
               End Sub)

            Dim lines As String() = File.ReadAllLines(log)
            Assert.Equal(log, lines(0))
            Assert.Equal("Time (min),Solution pH, Acid Added (ml),Base Added (ml)", lines(2))
            Dim rows = lines.Skip(3).Select(Function(l) l.Split(","c)).ToList
            Assert.All(rows, Sub(r) Assert.Equal("0.000", r(3)))
            Assert.Equal({"0.000", "0.099", "0.297"}, rows.Select(Function(r) r(2)).Distinct.Take(3))
            Assert.Contains(rows, Function(r) r(1) = "8.00")
        Finally
            LeaveIdle()
            File.Delete(log)
        End Try
    End Sub

    <Fact>
    Public Sub Pump2AddsItsReagentDuringARun()
        Dim main As ObdeVan.frmMain = App.Form
        Try
            ' pH at the setpoint: pump 1 (acid) doses nothing while pump 2 adds 0.5 ml of reagent
            ' at 30 ml/min from port 3 through port 4.
            SetpH(RunpH)
            SetUp("8.0", "1", main.rdoInfPump2Reagent)
            UI(Sub()
                   main.txbInfReagentVol.Text = "0.5"
                   main.txbInfReagentRate.Text = "30"
               End Sub)
            Start(Nothing)
            Dim shown As New List(Of Double), held As New List(Of Double)
            WaitUntil(Function()
                          shown.Add(Total(main.txbInfRxVol))
                          held.Add(UI(Function() main.Pump.CurrentVolume(2)))
                          Return shown.Last = 0.5 AndAlso held.Last = 0
                      End Function, 30, "the reagent to be added")
            ' Pump 2 draws only the reagent volume, not a full syringe.
            Assert.True(held.Max <= 0.5, "pump 2 held " & held.Max & " ml")
            Assert.Equal(0.5, shown.Max)
            UI(Sub()
                   Assert.Equal(4, main.Pump.CurrentPort(2))
                   Assert.Equal(30, main.Pump.CurrentSpeed(2), 3)
                   Assert.Equal("0.000", main.txbInfAcidAdded.Text)
               End Sub)
            ' Once the volume is in, pump 2 stays at home.
            Threading.Thread.Sleep(2500)
            UI(Sub()
                   Assert.Equal(0, main.Pump.CurrentVolume(2))
                   Assert.Equal("0.500", main.txbInfRxVol.Text)
               End Sub)
        Finally
            LeaveIdle()
        End Try
    End Sub

    <Fact>
    Public Sub TheThreePointCalibrationRunsToItsEndAndAbortClosesIt()
        Dim main As ObdeVan.frmMain = App.Form
        Try
            ShowTab("tabAnalog")
            SetpH("6.98")
            UI(Sub() main.mnupHCalibration.PerformClick())
            WaitUntil(Function() UI(Function() main.gbxpHCalibration.Visible AndAlso main.txbpHReading.Text = "6.980"), 10, "the calibration panel and its reading")
            Assert.StartsWith("Step 1", UI(Function() main.gbxpHStep.Text))
            LoadBuffer("7.00", "neutral", "Step 2")
            ' The probe's reading goes on between the steps.
            SetpH("4.02")
            WaitUntil(Function() UI(Function() main.txbpHReading.Text) = "4.020", 10, "the reading in the acidic buffer")
            LoadBuffer("4.00", "acidic", "Step 3")
            SetpH("10.01")
            LoadBuffer("10.00", "basic", Nothing)
            ' The module took each step's Cal command: an error reply would have shown a box and
            ' kept the panel open.
            WaitUntil(Function() Not TimerOn("CalibrationTimer"), 5, "the calibration readings to stop")
            Assert.True(UI(Function() main.btnShowpH.Visible))

            ' Started again, it is back at its first step, with its Load button.
            UI(Sub() main.mnupHCalibration.PerformClick())
            WaitUntil(Function() UI(Function() main.gbxpHCalibration.Visible AndAlso main.gbxpHStep.Text.StartsWith("Step 1")), 10, "the calibration panel")
            UI(Sub()
                   Assert.True(main.btnLoadpH.Visible)
                   Assert.Equal("Neutral buffer pH", main.lblpH.Text)
               End Sub)

            ' A module that stops answering for a while leaves the polling going.
            Freeze("ph", True)
            Try
                Thread.Sleep(3000)
                Assert.True(TimerOn("CalibrationTimer"))
                Assert.Empty(OpenBoxes)
                SetpH("7.05")
            Finally
                Freeze("ph", False)
            End Try
            WaitUntil(Function() UI(Function() main.txbpHReading.Text) = "7.050", 10, "the reading once the module answers again")

            ' Abort closes a calibration at its first step.
            UI(Sub() main.btnAbortCalibration.PerformClick())
            Assert.False(UI(Function() main.gbxpHCalibration.Visible))
            WaitUntil(Function() Not TimerOn("CalibrationTimer"), 5, "the calibration readings to stop")
            Assert.True(UI(Function() main.btnShowpH.Visible))
        Finally
            LeaveIdle()
        End Try
    End Sub

    ''' <summary>Types a buffer value, clicks Load, confirms it and waits for the next step (or,
    ''' with Nothing, for the panel to close).</summary>
    Private Shared Sub LoadBuffer(value As String, kind As String, nextStep As String)
        Dim main As ObdeVan.frmMain = App.Form
        WaitUntil(Function() UI(Function() main.btnLoadpH.Visible), 10, "the Load button")
        UI(Sub() main.txbBufferpH.Text = value)
        Post(Sub() main.btnLoadpH.PerformClick())
        Answer("Continue this step using a " & kind & " buffer value of " & value, "Yes")
        If nextStep Is Nothing Then
            WaitUntil(Function() Not UI(Function() main.gbxpHCalibration.Visible), 10, "the calibration to end")
        Else
            WaitUntil(Function() UI(Function() main.gbxpHStep.Text.StartsWith(nextStep) AndAlso main.btnLoadpH.Visible), 10, nextStep)
        End If
    End Sub

    <Fact>
    Public Sub ASetpointOutsideOneToThirteenIsRefused()
        Dim main As ObdeVan.frmMain = App.Form
        Try
            SetUp("13.5", "1", main.rdoNonePump2)
            Post(Sub() main.btnpHStart.PerformClick())
            Answer("You must enter a pH setpoint between the values of 1.0 and 13.0.", "OK")
            UI(Sub()
                   Assert.Equal("Start Control", main.btnpHStart.Text)
                   Assert.True(main.gbxInfPump1.Enabled)
                   Assert.True(main.TabControl1.TabPages("TabTimedAddition").Enabled)
               End Sub)
            Assert.False(TimerOn("pHStatTabTimer"))
        Finally
            LeaveIdle()
        End Try
    End Sub

End Class
