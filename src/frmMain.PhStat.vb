Option Strict Off
Option Explicit On

Imports System.Threading.Thread
Imports System.IO.Ports
Imports System.Math
Imports System.IO

Imports ObdeVanDLL
Imports ObdeVanDLL.GeneralCode
Imports ObdeVanDLL.FileIO
Imports ObdeVanDLL.HardwareCodeFunctions
Imports ObdeVanDLL.TCPLClass
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '*********************************** Code for the pH Stat Tab **********************************

    '------------ This event is fired when the start/stop button is clicked. --------------
    Private Sub btnpHStart_Click(sender As Object, e As EventArgs) Handles btnpHStart.Click

        ' The button caption doubles as the run state: "Start Control" means idle and runs the
        ' checks and setup below, while any other caption (it becomes "Pause" once a run starts)
        ' takes the pause branch at the bottom.
        If btnpHStart.Text = "Start Control" Then
            btnShowpH.Visible = False

            '----- Check to be sure you can open the serial port ------
            If OpenAnalogPort() = False Then
                MessageBox.Show("Communicaitons was not opened with the serial port for the analog module.",
                                "Serial Port Error", MessageBoxButtons.OK, MessageBoxIcon.Information,
                                              MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            '-------- Be sure the pH setpoint had a proper value -----------
            Try

                ClosePrimeBox()

                ' The setpoint must parse as a number from 1.0 to 13.0; with Option Strict Off the
                ' text is converted to Double implicitly on assignment.
                If txbInfpHSP.Text.IsDouble(1.0, 13.0) Then
                    pHstatData.Setpoint = txbInfpHSP.Text
                    btnInfLoadSP.Visible = False
                Else
                    MessageBox.Show("You must enter a pH setpoint between the values of 1.0 and 13.0.",
                                   "Enter pH Value", MessageBoxButtons.OK, MessageBoxIcon.Information,
                                   MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If

                ' Answering Yes leaves without starting, so the user can prime first; answering No
                ' starts with unprimed lines.
                If (pHstatData.Pump1Data.Inuse = True And pHstatData.Pump1Data.BeenPrimed = False) Or (pHstatData.Pump2Data.Inuse = True And pHstatData.Pump2Data.BeenPrimed = False) Then
                    If MessageBox.Show("Do you want to prime the pumps and the reagent lines before starting?", "Prime Pumps",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                       MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        Exit Sub
                    End If
                End If

                ' Acid and base each map to exactly one pump address later, so two pumps carrying
                ' the same reagent are refused here.
                If rdoInfPump1Acid.Checked = True And rdoInfPump2Acid.Checked = True Then
                    MessageBox.Show("Both pumps can not be selected to add acid.", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Error,
                          MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If

                If rdoInfPump1Base.Checked = True And rdoInfPump2Base.Checked = True Then
                    MessageBox.Show("Both pumps can not be selected to add base.", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Error,
                          MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If

                ' At least one pump must carry acid or base; Pump 2 set to reagent alone does not
                ' pass this check.
                If rdoInfPump1Acid.Checked = False And rdoInfPump1Base.Checked = False And
                    rdoInfPump2Acid.Checked = False And rdoInfPump2Base.Checked = False Then
                    MessageBox.Show("One pump must be selected to add either acid or base.", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Error,
                          MessageBoxDefaultButton.Button1)
                    Exit Sub

                End If

                ' The reaction volume feeds the dose calculation in TitrateSample and the minimum
                ' dose, so it must be at least 0.1.
                If txbpHRxVol.Text.IsDouble(0.1, Double.MaxValue) Then
                    pHstatData.ReactionVolume = txbpHRxVol.Text
                Else
                    MessageBox.Show("Before starting, you must enter the volume of the solution being titrated.",
                                    "Enter Reaction Volume", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If

                ' Molarity is only required for a pump that carries acid or base, and it must lie
                ' from 0.0001 to 20.
                If rdoInfPump1Acid.Checked = True Or rdoInfPump1Base.Checked = True Then
                    If txbpH1Molarity.Text.IsDouble(0.0001, 20) = False Then
                        MessageBox.Show("Before starting, you must enter the molarity of the reagent on Pump 1.",
                                        "Enter Reagent Molarity", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If
                End If

                If rdoInfPump2Acid.Checked = True Or rdoInfPump2Base.Checked = True Then
                    If txbpH2Molarity.Text.IsDouble(0.0001, 20) = False Then
                        MessageBox.Show("Before starting, you must enter the molarity of the reagent on Pump 2.",
                                        "Enter Reagent Molarity", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If
                End If

                If (MessageBox.Show("Do you want to log titration data?", "Log Data", MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                             MessageBoxDefaultButton.Button1)) = Windows.Forms.DialogResult.Yes Then
                    ' An empty file name leaves logging off, the same as answering No.
                    pHstatData.LogFileName = GetFileName(False, ".csv", "pH Stat File Name")
                    If Not pHstatData.LogFileName = "" Then
                        ' The log starts with its own path, a blank line and the column header;
                        ' TitrateSample appends one row per timer tick in the same column order.
                        WriteTextFile(pHstatData.LogFileName, pHstatData.LogFileName &
                                    vbCrLf & vbCrLf &
                                    "Time (min),Solution pH, Acid Added (ml),Base Added (ml)" & vbCrLf, False, True)

                        pHstatData.IsLogging = True
                    Else
                        pHstatData.IsLogging = False
                    End If
                Else
                    pHstatData.IsLogging = False 'No File selected for logging data.
                End If

                'Locking out all other controls except the stop button.
                mnuAnaFile.Enabled = False
                mnuAnaInstrument.Enabled = False
                btnInfLoadSP.Visible = False

                ' Temperature is optional and any number is accepted; it is also copied into the
                ' TC1 box, which btnShowpH_Click reads for compensation.
                If txbInfpHTemp.Text.IsDouble(Double.MinValue, Double.MaxValue) = True Then
                    pHstatData.Temperature = txbInfpHTemp.Text
                    txbInfTC1Temp.Text = txbInfpHTemp.Text
                End If
                ' Pump 1 records which reagent it carries and its molarity; if it carries neither,
                ' Inuse is cleared, and that is the only place Pump 1's Inuse changes here.
                If rdoInfPump1Acid.Checked = True Or
                   rdoInfPump1Base.Checked = True Then
                    If rdoInfPump1Acid.Checked = True Then
                        pHstatData.Pump1Data.PumpHasAcid = True
                        pHstatData.AcidMolarity = txbpH1Molarity.Text
                    Else
                        pHstatData.Pump1Data.PumpHasAcid = False
                        pHstatData.BaseMolarity = txbpH1Molarity.Text
                    End If
                    ' Combo indexes are zero-based, so adding 1 gives one-based valve port
                    ' numbers; a box with no selection yields port 0.
                    pHstatData.Pump1Data.InletPort = cbxInfPump1Inlet.SelectedIndex + 1
                    pHstatData.Pump1Data.OutletPort = cbxInfPump1Outlet.SelectedIndex + 1
                Else
                    pHstatData.Pump1Data.Inuse = False
                End If

                ' Only this Select block depends on a second pump module; the acid and base
                ' address assignments that follow always run.
                If Pump.TotalModules > 1 Then   '-- Entire block only applies if two pumps installed.

                        Select Case True

                            Case rdoInfPump2Acid.Checked = True,
                                 rdoInfPump2Base.Checked = True, rdoInfPump2Reagent.Checked = True
                                If rdoInfPump2Acid.Checked = True Then       'Pump 2 delivering acid.

                                    pHstatData.Pump2Data.PumpHasAcid = True
                                    pHstatData.Pump2Data.PumpHasReagent = False
                                    pHstatData.AcidMolarity = txbpH2Molarity.Text
                                ElseIf rdoInfPump2Base.Checked = True Then      'Pump 2 delivering base.

                                    pHstatData.Pump2Data.PumpHasAcid = False
                                    pHstatData.Pump2Data.PumpHasReagent = False
                                    pHstatData.BaseMolarity = txbpH2Molarity.Text
                                Else                                            'Pump 2 delivering a reagent.

                                    ' In reagent mode Pump 2 is neither acid nor base, so it is
                                    ' left out of the address mapping below and is driven only by
                                    ' AddInfReagent.
                                    pHstatData.Pump2Data.PumpHasAcid = False
                                    pHstatData.Pump2Data.PumpHasReagent = True

                                    ' These text boxes are not validated; a non-numeric entry
                                    ' throws during the implicit conversion and ends in the Catch
                                    ' block below.
                                    pHReagentData.TotalVolume_ml = txbInfReagentVol.Text
                                    ' Setting remaining equal to total marks that no reagent has
                                    ' been drawn yet, which makes AddInfReagent fill the syringe
                                    ' on its first call.
                                    pHReagentData.RemainingVolume_ml = pHReagentData.TotalVolume_ml
                                    pHReagentData.Rate = txbInfReagentRate.Text
                                End If

                                pHstatData.Pump2Data.InletPort = cbxInfPump2Inlet.SelectedIndex + 1
                                pHstatData.Pump2Data.OutletPort = cbxInfPump2Outlet.SelectedIndex + 1
                            Case Else
                                pHstatData.Pump2Data.Inuse = False

                        End Select

                    End If

                    ' Both flags are cleared first, then set from whichever in-use pump holds each
                    ' reagent, so a reagent with no pump can never be dosed.
                    pHstatData.AcidIsAvailable = False
                    pHstatData.BaseIsAvailable = False

                    If pHstatData.Pump1Data.Inuse = True Then
                        If pHstatData.Pump1Data.PumpHasAcid = True Then
                            pHstatData.AcidAddress = 1
                            pHstatData.AcidIsAvailable = True
                        Else
                            pHstatData.BaseAddress = 1
                            pHstatData.BaseIsAvailable = True
                        End If
                    End If

                    ' Pump 2 is mapped after Pump 1; the same-reagent checks above keep the two
                    ' mappings from colliding.
                    If pHstatData.Pump2Data.Inuse = True Then
                        If pHstatData.Pump2Data.PumpHasAcid = True Then
                            pHstatData.AcidAddress = 2
                            pHstatData.AcidIsAvailable = True
                        ElseIf pHstatData.Pump2Data.PumpHasAcid = False And
                           pHstatData.Pump2Data.PumpHasReagent = False Then
                            pHstatData.BaseAddress = 2
                            pHstatData.BaseIsAvailable = True
                        End If
                    End If


                ' An out-of-range or blank gain falls back to 1.0, and the box is updated so the
                ' user sees the value actually used.
                If txbInfpHGain.Text.IsDouble(0.1, 200) Then
                    pHstatData.Gain = txbInfpHGain.Text
                Else
                    pHstatData.Gain = 1.0
                    txbInfpHGain.Text = "1.0"
                End If

                gbxInfPump1.Enabled = False
                gbxInfPump2.Enabled = False

                ' Delivered totals restart at zero for each start; the chart start time below is
                ' kept across runs.
                pHstatData.AcidDelivered_ml = 0.0
                pHstatData.BaseDelivered_ml = 0.0

                'I don't actually like this idea but I'm doing it to not confuse the user.
                txbInfAcidAdded.Text = "0.000"
                txbInfBaseAdded.Text = "0.000"
                txbInfRxVol.Text = "0.000"

                LockTabPages(tabAnalog) 'Don't allow the user to make a tab change during the run.

                pHstatData.IsRunning = True
                pHstatData.StartTime = Now
                ' A Date that was never set equals the default midnight value, so the chart origin
                ' is set only once and later runs continue on the same time axis.
                If pHstatData.ChartStartTime = Date.MinValue Then
                    pHstatData.ChartStartTime = Now
                End If

                ' The flag stops a second Start from stacking timers; it is cleared in the tick
                ' handler only when the timer really stops. A stop asked for earlier (Stop Control,
                ' a tab change, calibration) must not end this run's timer.
                pHstatData.StopTimerFlag = False
                If Not BlockpHStatTabTimerStart Then
                    BlockpHStatTabTimerStart = True
                    pHStatTabTimer.Start()
                End If

                pHstatData.IsRunning = True
                btnpHStart.Text = "Pause"
                btnpHStart.BackColor = Color.Yellow

                btnpHPrime.Visible = False
            Catch ex As Exception
                ' Any exception during setup, including a failed text-to-number conversion, ends
                ' here and re-enables the pump group boxes and the menus.
                MessageBox.Show("There is an error in the Experiment Setup information." + "   Correct the error, then select Start Control again.",
                                "Input Setup Error", MessageBoxButtons.OK, MessageBoxIcon.Error,
                                MessageBoxDefaultButton.Button1)
                mnuAnaFile.Enabled = True
                mnuAnaInstrument.Enabled = True
                gbxInfPump1.Enabled = True
                If Pump.TotalModules > 1 Then gbxInfPump2.Enabled = True
                pHstatData.IsRunning = False
            End Try
        Else

            ' Pausing only clears IsRunning; the timer keeps ticking, so pH is still read and
            ' charted while no acid or base is dosed.
            pHstatData.IsRunning = False
            btnpHStart.Visible = False
            pnlpHStat.Visible = True
            mnuAnaFile.Enabled = True
        End If
    End Sub
    '------------ This event is fired when the resume button is clicked. -------------
    Private Sub btnpHResume_Click(sender As Object, e As EventArgs) Handles btnpHResume.Click

        ' The timer was never stopped during the pause, so dosing resumes on the next tick once
        ' IsRunning is True again.
        pHstatData.IsRunning = True
        btnpHStart.Visible = True
        pnlpHStat.Visible = False
        mnuAnaFile.Enabled = False
    End Sub
    '------------ This event is fired when the stop button is clicked. ---------------
    Private Sub btnpHStop_Click(sender As Object, e As EventArgs) Handles btnpHStop.Click

        mnuAnaFile.Enabled = True
        mnuAnaInstrument.Enabled = True

        pHstatData.IsRunning = False
        ' The tick handler checks this flag after its work and does not restart the timer, which
        ' ends the cycle after the current tick.
        pHstatData.StopTimerFlag = True 'Terminates the timing cycle in the pHStatTabTimer event.
        gbxInfPump1.Enabled = True
        pnlpHStat.Visible = False
        If Pump.TotalModules > 1 Then gbxInfPump2.Enabled = True
        lblInfSolutionpH.Text = "Solution pH :"
        ' The start button, hidden by the pause, comes back as Start Control for the next run.
        btnpHStart.Text = "Start Control"
        btnpHStart.BackColor = Color.Lime
        btnpHStart.Visible = True
        btnpHPrime.Visible = True
        UnlockTabpages()
    End Sub
    '---------------------- This event is fired when the user clicks the Test pH button. -----------------------
    Private Sub btnShowpH_Click(sender As Object, e As EventArgs) Handles btnShowpH.Click
        ' The test button reads and charts pH without dosing, because IsRunning is forced False
        ' before the shared timer is started.
        btnShowpH.Visible = False
        '----------------- Check to be sure you can open the Serial port -------------------
        If OpenAnalogPort() = False Then
            MessageBox.Show("Communicaitons was not opened with the serial port for the analog module.",
                            "Serial Port Error", MessageBoxButtons.OK, MessageBoxIcon.Information,
                                          MessageBoxDefaultButton.Button1)
            btnShowpH.Visible = True
            Exit Sub
        End If

        pHstatData.IsRunning = False
        ' The TC1 temperature is used for compensation when it is numeric; otherwise the reading
        ' is compensated for 25 degrees.
        If txbInfTC1Temp.Text.IsDouble(Double.MinValue, Double.MaxValue) = True Then
            pHstatData.Temperature = txbInfTC1Temp.Text   ' This takes into account temperature compensation.
        Else
            pHstatData.Temperature = 25.0       'No temp compensation possible.  Set to generic value.
        End If

        pHstatData.StopTimerFlag = False    'A stop asked for earlier must not end this display.
        If Not BlockpHStatTabTimerStart Then
            BlockpHStatTabTimerStart = True
            pHStatTabTimer.Start()
        End If

        If pHstatData.ChartStartTime = Date.MinValue Then pHstatData.ChartStartTime = Now

    End Sub
    '------------ This event is fired every few seconds to plot the pH. The pHStatTab.Interval Property controls the cycle. ---------------
    Private Sub pHStatTabTimer_Tick(sender As Object, e As EventArgs) Handles pHStatTabTimer.Tick

        ' The timer is stopped while the tick runs, because pump waits inside TitrateSample can
        ' block longer than the interval; it is restarted at the end unless a stop was requested.
        pHStatTabTimer.Stop()
        Try
            ' Using the controller's meter temperature also overwrites the stored temperature; any
            ' exception in this path falls back to the stored value.
            If cbxInfpHUseController.Checked = True Then
                GetpH(MyTC.Cont.MyMeter.Data.Temperature)
                pHstatData.Temperature = MyTC.Cont.MyMeter.Data.Temperature
            Else
                GetpH(pHstatData.Temperature)      'No Temp compensation possible.
            End If
        Catch ex As Exception       '----- If no temperature controller attached.
            GetpH(pHstatData.Temperature)          'No Temp compensation possible.
        End Try

        lblInfSolutionpH.Text = "Solution pH : " & Format(pHstatData.pHReading, "0.00")

        ' Dosing and reagent addition happen only while running, but the pH label and chart update
        ' on every tick.
        If pHstatData.IsRunning = True Then
            lblInfRunTime.Text = FormatTime(Now.Subtract(pHstatData.StartTime), False, True, True, True, False)
            TitrateSample()
            If rdoInfPump2Reagent.Checked = True Then AddInfReagent()
        End If

        ' Pending UI messages are processed before the chart redraw, so the window stays
        ' responsive between ticks.
        Application.DoEvents()
        UpdateChart()

        If Not pHstatData.StopTimerFlag Then
            pHStatTabTimer.Start()
        Else
            BlockpHStatTabTimerStart = False
        End If
    End Sub
    '---------------- Gets the pH reading and stores it in pHstatData. ------------------------
    Public Sub GetpH(temperature As Double)

        ' The invalid-reading count persists across all calls; on the fifth reply that is not a
        ' number from 0 to 14, IsRunning is cleared.
        Static readingErrorCount As Integer = 0

        Dim buf As String

        ' In pump test mode no serial traffic occurs and the pH is fixed.
        If Pump.TestMode Then       'Fixed pH reading for test purposes.
            pHstatData.pHReading = 6.5
            Exit Sub
        End If

        Try
            ' Each call reads the reply to the "R" sent on the previous call, flushes stale data
            ' and sends a new "R", so the module works one request ahead of the timer.
            buf = AnalogPort.ReadLine
            AnalogPort.DiscardInBuffer()
            AnalogPort.DiscardOutBuffer()
            AnalogPort.WriteLine("R")
            If buf.IsDouble(0, 14) = True Then
                pHstatData.pHReading = buf
            Else
                readingErrorCount += 1
                If readingErrorCount > 4 Then
                    pHstatData.IsRunning = False
                End If

            End If
        Catch ex As Exception
            ' If the read fails, the buffers are flushed and a reading is requested and read at
            ' once, then another "R" is sent so the next call has a reply waiting.
            AnalogPort.DiscardInBuffer()
            AnalogPort.DiscardOutBuffer()
            AnalogPort.WriteLine("R")      'This occurs when the pH module is already sending a pH reading is opened.
            Try
                buf = AnalogPort.ReadLine
                AnalogPort.DiscardInBuffer()
                AnalogPort.DiscardOutBuffer()
                AnalogPort.WriteLine("R")
                If buf.IsDouble(0, 14) = True Then
                    pHstatData.pHReading = buf
                End If
            Catch ex2 As Exception
                pHstatData.IsRunning = False
                MessageBox.Show("The serial connection to the pH module was lost.   The application will stop.",
                                "Communications Lost", MessageBoxButtons.OK, MessageBoxIcon.Warning,
                                          MessageBoxDefaultButton.Button1)

            End Try
        End Try
    End Sub
    '------------------------- Adds reagent to the reaction for pH titration from a bank acid. -----------------------------
    Public Sub AddInfReagent()
        ' RemainingVolume_ml counts reagent not yet drawn into the syringe; once it reaches zero,
        ' no more refills happen and only the display updates.
        If pHReagentData.RemainingVolume_ml > 0.0 Then
            ' A refill cycle starts when the syringe is empty or at the very start, when nothing
            ' has been drawn yet.
            If Pump.CurrentVolume(2) = 0 Or pHReagentData.RemainingVolume_ml = pHReagentData.TotalVolume_ml Then
                Pump.Port(2, pHstatData.Pump2Data.InletPort, True)
                Pump.Speed(2, 0)
                ' A full syringe is drawn while enough remains, otherwise just the remainder; for
                ' example, 12 ml with a 5 ml syringe draws 5, 5, then 2, leaving 0.
                If pHReagentData.RemainingVolume_ml >= Pump.SyringeSize(2) Then
                    Pump.Fill(2, True)
                    pHReagentData.RemainingVolume_ml -= Pump.SyringeSize(2)
                Else
                    Pump.Withdraw(2, pHReagentData.RemainingVolume_ml, True)
                    pHReagentData.RemainingVolume_ml = 0.0
                End If
                ' After filling, the valve switches to the outlet and the plunger homes at the
                ' reagent rate, which delivers the syringe contents to the reaction.
                Pump.Port(2, pHstatData.Pump2Data.OutletPort, True)
                Pump.Speed(2, pHReagentData.Rate)
                Pump.Home(2, False, False)

            End If
        End If
        ' The reagent added: what was drawn less what the syringe still holds. Example: total 12,
        ' remaining 7 and a current volume of 3 show 2.000.
        txbInfRxVol.Text = Format(pHReagentData.TotalVolume_ml - pHReagentData.RemainingVolume_ml - Pump.CurrentVolume(2), "0.000")
    End Sub
    '----------------------- Calculates and adds the correct amount of acid or base to titration the sample. -------------------
    Private Sub TitrateSample()

        ' Static locals keep their values between ticks for the life of the form; lastTime gates
        ' how often a dose may be given.
        Static lastTime As Date = Now
        Static lastAcidDispensed As Double = 0.0
        Static lastBaseDispensed As Double = 0.0
        Static lastpH As Double = pHstatData.pHReading
        Dim acidNeeded As Double
        Dim baseNeeded As Double
        Dim acidNeededLast As Double
        Dim baseNeededLast As Double
        Dim timeIncrement As Double
        Dim magdifier As Double

        '--------------------- Dispense acid or base into the reaction to bring the pH close to the setpoint. -------------------

        '-------------------- First clear the pumps and set the ports if this is the first time. ---------------------------
        If pHstatData.PumpsInitialized = False Then  'This block is only run once during the experiment.
            ' The first call only fills and positions the pumps and logs a row; dosing starts on
            ' the next tick. Pump 2 is filled here only when Pump 1 is also in use, and not when
            ' it adds a reagent, which AddInfReagent draws in its own measure.
            If pHstatData.Pump1Data.Inuse Then
                Pump.Speed(1, 0)
                Pump.Port(1, pHstatData.Pump1Data.InletPort, True)
                Pump.Fill(1, False)
                If pHstatData.Pump2Data.Inuse And Not pHstatData.Pump2Data.PumpHasReagent Then
                    Pump.Port(2, pHstatData.Pump2Data.InletPort, True)
                    Pump.Fill(2, True)
                    Pump.Port(2, pHstatData.Pump2Data.OutletPort, True)
                End If

                ' Pump 1's fill does not wait, so it runs while Pump 2 fills; the wait here makes
                ' sure Pump 1 is full before its valve turns to the outlet.
                Pump.WaitForReady(1, -1)
                Pump.Port(1, pHstatData.Pump1Data.OutletPort, True)
            End If

            pHstatData.PumpsInitialized = True      '-- Pumps have been initialized by being filled.

            If pHstatData.IsLogging Then WriteTextFile(pHstatData.LogFileName, Format(Now.Subtract(pHstatData.StartTime).TotalMinutes, "0.00") & "," & Format(pHstatData.pHReading, "0.00") & "," & Format(pHstatData.AcidDelivered_ml, "0.000") & "," & Format(pHstatData.BaseDelivered_ml, "0.000") & vbCrLf, False, True)
        Else
            ' A new dose is computed only after the delay set at the end of the previous dose has
            ' passed.
            If Now >= lastTime Then
                ' pH above the setpoint calls for acid and pH below calls for base, each only if a
                ' pump carries it.
                If pHstatData.pHReading > pHstatData.Setpoint And pHstatData.AcidIsAvailable Then
                    ' A deadband of 0.02 pH units gives no dose; outside it the helper's volume is
                    ' scaled by the gain.
                    If Abs(pHstatData.pHReading - pHstatData.Setpoint) > 0.02 Then
                        acidNeeded = Pump.GetReagentNeeded(pHstatData.pHReading, pHstatData.Setpoint, pHstatData.ReactionVolume, pHstatData.AcidMolarity) * pHstatData.Gain
                        ' When the helper returns zero, a minimum dose is used; with gain 1 and 50
                        ' ml of solution this is 0.0005 ml.
                        If acidNeeded = 0 Then acidNeeded = 0.00001 * pHstatData.Gain * pHstatData.ReactionVolume
                    Else
                        acidNeeded = 0
                    End If

                    ' magdifier compares the last pH change to the remaining error; for example, a
                    ' pH of 8.0 last time, 7.6 now and a setpoint of 7.0 give 0.4 / 0.6 = 0.667.
                    magdifier = Abs((lastpH - pHstatData.pHReading) / (pHstatData.pHReading - pHstatData.Setpoint))

                    ' When the pH is moving fast relative to the remaining error, the dose is
                    ' capped at a fraction of the last one; a last dose of 0.2 ml gives 0.2 × 0.25
                    ' / 0.667 = 0.075 ml, and the smaller value is kept.
                    If magdifier > 0.25 And acidNeeded / lastAcidDispensed > 0.25 Then
                        acidNeededLast = lastAcidDispensed * 0.25 / magdifier
                        If acidNeededLast < acidNeeded Then acidNeeded = acidNeededLast
                    End If

                    ' One dose never exceeds one syringe volume, so a single refill can always
                    ' cover it.
                    If acidNeeded > Pump.SyrigeSize(pHstatData.AcidAddress) Then acidNeeded = Pump.SyrigeSize(pHstatData.AcidAddress)
                    ' lastpH and the last dose change only when this branch is taken, so the next
                    ' magdifier measures the change since the last acid decision.
                    lastpH = pHstatData.pHReading
                    lastAcidDispensed = acidNeeded
                ElseIf pHstatData.pHReading < pHstatData.Setpoint And pHstatData.BaseIsAvailable Then
                    If Abs(pHstatData.pHReading - pHstatData.Setpoint) > 0.02 Then
                        baseNeeded = Pump.GetReagentNeeded(pHstatData.pHReading, pHstatData.Setpoint, pHstatData.ReactionVolume, pHstatData.BaseMolarity) * pHstatData.Gain
                        If baseNeeded = 0 Then baseNeeded = 0.00001 * pHstatData.Gain * pHstatData.ReactionVolume
                    Else
                        baseNeeded = 0
                    End If

                    magdifier = Abs((lastpH - pHstatData.pHReading) / (pHstatData.pHReading - pHstatData.Setpoint))

                    If magdifier > 0.25 And baseNeeded / lastBaseDispensed > 0.25 Then
                        baseNeededLast = lastBaseDispensed * 0.25 / magdifier
                        If baseNeededLast < baseNeeded Then baseNeeded = baseNeededLast
                    End If

                    If baseNeeded > Pump.SyrigeSize(pHstatData.BaseAddress) Then baseNeeded = Pump.SyrigeSize(pHstatData.BaseAddress)
                    lastpH = pHstatData.pHReading
                    lastBaseDispensed = baseNeeded
                Else     '----- Clear the needed volumes because we are in the deadband or changing direction.
                    acidNeeded = 0.0
                    baseNeeded = 0.0
                End If

                '-------------- Now dispense the acid or base that is needed. -----------

                If acidNeeded > 0.0 Then
                    ' The previous dispense must finish first; if the syringe holds less than the
                    ' dose, it is refilled through the inlet and returned to the outlet.
                    Pump.WaitForReady(pHstatData.AcidAddress, -1)
                    If acidNeeded > Pump.CurrentVolume(pHstatData.AcidAddress) Then
                        If pHstatData.AcidAddress = 1 Then
                            Pump.Port(1, pHstatData.Pump1Data.InletPort, True)
                            Pump.Fill(1, True)
                            Pump.Port(1, pHstatData.Pump1Data.OutletPort, True)
                        Else
                            Pump.Port(2, pHstatData.Pump2Data.InletPort, True)
                            Pump.Fill(2, True)
                            Pump.Port(2, pHstatData.Pump2Data.OutletPort, True)
                        End If
                    End If
                    ' The running total and display follow each commanded dispense.
                    Pump.Dispense(pHstatData.AcidAddress, acidNeeded, False)
                    pHstatData.AcidDelivered_ml += acidNeeded
                    txbInfAcidAdded.Text = Format(pHstatData.AcidDelivered_ml, "0.000")
                ElseIf baseNeeded > 0.0 Then
                    Pump.WaitForReady(pHstatData.BaseAddress, -1)
                    If baseNeeded > Pump.CurrentVolume(pHstatData.BaseAddress) Then
                        If pHstatData.BaseAddress = 1 Then
                            Pump.Port(1, pHstatData.Pump1Data.InletPort, True)
                            Pump.Fill(1, True)
                            Pump.Port(1, pHstatData.Pump1Data.OutletPort, True)
                        Else
                            Pump.Port(2, pHstatData.Pump2Data.InletPort, True)
                            Pump.Fill(2, True)
                            Pump.Port(2, pHstatData.Pump2Data.OutletPort, True)
                        End If
                    End If

                    Pump.Dispense(pHstatData.BaseAddress, baseNeeded, False)
                    pHstatData.BaseDelivered_ml += baseNeeded
                    txbInfBaseAdded.Text = Format(pHstatData.BaseDelivered_ml, "0.000")
                End If

                ' The next dose waits 8 seconds plus one second per ml dosed, for example 8.5 s
                ' after 0.5 ml, giving the pH time to respond.
                timeIncrement = 8 + acidNeeded + baseNeeded

                lastTime = Now.AddSeconds(timeIncrement)

            End If

            ' A log row is written on every tick after setup, whether or not a dose was given.
            If pHstatData.IsLogging Then WriteTextFile(pHstatData.LogFileName, Format(Now.Subtract(pHstatData.StartTime).TotalMinutes, "0.00") & "," & Format(pHstatData.pHReading, "0.00") & "," & Format(pHstatData.AcidDelivered_ml, "0.000") & "," & Format(pHstatData.BaseDelivered_ml, "0.000") & vbCrLf, False, True)
        End If    '-- If with the pH plot procedures.

    End Sub
    '----------------- Reset the volume of acid added to the sample. -------------------- 
    Private Sub txbInfAcidAdded_MouseUp(sender As Object, e As MouseEventArgs) Handles txbInfAcidAdded.MouseUp
        ' Clicking the box offers to reset only the displayed total; Cancel is the default, and
        ' only Yes clears it.
        If MessageBox.Show("Reset acid volume to 0.0 ml?", "Reset Acid Volume",
                            MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question,
                            MessageBoxDefaultButton.Button3) = DialogResult.Yes Then
            pHstatData.AcidDelivered_ml = 0.0
            txbInfAcidAdded.Text = "0.000"
        End If
    End Sub
    '----------------- Reset the base added to the sample.  ----------------------- 
    Private Sub txbInfBaseAdded_MouseUp(sender As Object, e As MouseEventArgs) Handles txbInfBaseAdded.MouseUp
        ' This works the same as the acid reset; it has no effect on the pump or the dosing
        ' history.
        If MessageBox.Show("Reset base volume to 0.0 ml?", "Reset Base Volume",
                   MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question,
                   MessageBoxDefaultButton.Button3) = DialogResult.Yes Then
            pHstatData.BaseDelivered_ml = 0.0
            txbInfBaseAdded.Text = "0.000"
        End If
    End Sub
    '********************************* End of Code for the pH Stat Tab ****************************************************
End Class
