Option Explicit On
Imports ObdeVanDLL
Imports System.Windows.Forms

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs every check before reporting, so the user sees one message box for each problem and not
    ''' just the first. It returns True only when no check failed. Both the dispense rate and the
    ''' refill rate are checked against the limits of pump 1 alone.
    ''' </summary>
    Public Function CheckTAstartReady() As Boolean
        Dim CanStart As Boolean = True
        Dim address_2 As Integer
        Dim address_1 As Integer
        Dim Rate As Double

        ' The pump address is the number taken from the selected list entry's text. address_2 is
        ' read only in dual mode and stays 0 otherwise.
        address_1 = ExtractNumberFromString(lsbTAPump1.SelectedItem.ToString)

        If cbxTADualAddition.Checked Then
            address_2 = ExtractNumberFromString(lsbTAPump2.SelectedItem.ToString)

            If address_1 = address_2 Then
                MessageBox.Show("The address of Pump 1 and Pump 2 are the same.", "Data Input Error",
                                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                CanStart = False
            End If
        End If

        If Not IsDouble(txbTA_Volume_ml.Text, 0.0001) Then
            MessageBox.Show("The volume to deliver is not correct.", "Data Input Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            CanStart = False
        End If

        ' Each syringe stroke in the dual routine is timed from pump 1's syringe size, so the two
        ' sizes must match.
        If cbxTADualAddition.Checked Then
            If Not (Pump.SyringeSize(address_1) = Pump.SyringeSize(address_2)) Then
                MessageBox.Show("To run a dual pump addition, both pumps must have the same syringe size.",
                                "Syringe Mismatch",
                                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                CanStart = False
            End If
        End If
        ' Rate holds a rate in ml/min. A value that is not numeric and one outside pump 1's
        ' minimum and maximum rate give the same message.
        If IsDouble(txbTA_Rate_mmin.Text) Then
            Rate = CDbl(txbTA_Rate_mmin.Text)
            If Rate > Pump.MaximumRate(address_1) Or Rate < Pump.MinimumRate(address_1) Then
                MessageBox.Show("The addition rate is a non-allowed value.", "Data Input Error",
                                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                CanStart = False
            End If
        Else
            MessageBox.Show("The addition rate is a non-allowed value.", "Data Input Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            CanStart = False
        End If

        ' The refill rate is checked against the same pump 1 limits as the dispense rate.
        If IsDouble(txbTAFillRate_mlmin.Text) Then
            Rate = CDbl(txbTAFillRate_mlmin.Text)
            If Rate > Pump.MaximumRate(address_1) Or Rate < Pump.MinimumRate(address_1) Then
                MessageBox.Show("The refill rate is a non-allowed value.", "Data Input Error",
                                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                CanStart = False
            End If
        Else
            MessageBox.Show("The refill rate is a non-allowed value.", "Data Input Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            CanStart = False
        End If

        Return CanStart
    End Function

    Private Sub mnuTAChangeRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTAChangeRate.Click

    End Sub

    ''' <summary>
    ''' Checks the inputs, locks the Timed Addition controls, and runs a single-pump or dual-pump
    ''' addition. If the addition succeeds and a flush volume is given, it then flushes the line
    ''' from the flush port. Finally it unlocks the controls.
    ''' </summary>
    Private Sub mnuTA_Start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTA_Start.Click

        If Not CheckTAstartReady() Then Exit Sub

        ClosePrimeBox()
        btnMRPrime.Enabled = False

        txbTA_Delivered_ml.Text = ""

        mnutaFile.Enabled = False
        mnuTAabout.Enabled = False

        Dim dispensedVolume As Double
        Dim returnValue As Boolean
        Dim PumpAddress_1 As Integer
        Dim PumpAddress_2 As Integer
        Dim toInletPort As Integer
        Dim toOutletPort As Integer
        Dim fillRate As Double
        Dim dispenseRate As Double

        ' The tab and controls stay locked for the whole run because the dispense routines poll in
        ' a loop and call DoEvents, so the form keeps taking clicks while a run is in progress.
        LockTabPages(TabTimedAddition)
        AllowTabToChange = False
        mnuTA_Start.Enabled = False
        mnuTA_Abort.Enabled = True

        gbxTA_FlushRate.Enabled = False
        txbTAFillRate_mlmin.Enabled = False
        ckbTAaddContent.Enabled = False
        txbTA_Volume_ml.Enabled = False
        cbxTA_InletPort.Enabled = False
        cbxTA_OutletPort.Enabled = False
        lsbTAPump1.Enabled = False
        lsbTAPump2.Enabled = False
        gbxPrime.Enabled = False

        lblTA_Running.Text = "Running..."
        lblTA_Running.Visible = True
        ' The log's time column counts from here.
        TimedLogData.StartTime = Now
        ' Clears any abort request left from an earlier run before a new run starts.
        TAData.AbortRequest = False

        ' The combo boxes are zero-based, but the pump calls receive index + 1, so the first entry
        ' is sent as port 1.
        toInletPort = cbxTA_InletPort.SelectedIndex + 1
        toOutletPort = cbxTA_OutletPort.SelectedIndex + 1

        ' The values are parsed again even though CheckTAstartReady has already validated them.
        ' These are the values actually passed to the dispense routines.
        If IsDouble(txbTA_Rate_mmin.Text) Then
            dispenseRate = CDbl(txbTA_Rate_mmin.Text)
        Else
            MessageBox.Show("Invalid delivery rate.", "Invalid Input",
                            MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        If IsDouble(txbTAFillRate_mlmin.Text) Then
            fillRate = CDbl(txbTAFillRate_mlmin.Text)
        Else
            MessageBox.Show("Invalid fill rate.", "Invalid Input",
                            MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        If IsDouble(txbTA_Volume_ml.Text) Then
            dispensedVolume = CDbl(txbTA_Volume_ml.Text)
        Else
            MessageBox.Show("Invalid volume.", "Invalid Input",
                            MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' Single mode uses only pump 1. Dual mode alternates both pumps so that one refills while
        ' the other dispenses.
        If Not cbxTADualAddition.Checked Then
            PumpAddress_1 = ExtractNumberFromString(lsbTAPump1.SelectedItem.ToString)

            returnValue = TimedDispense(PumpAddress_1, dispensedVolume, dispenseRate, toInletPort, toOutletPort,
                                    txbTA_Delivered_ml, fillRate)
            ' Once the routine has delivered it all, the display shows the requested volume; after
            ' an abort it keeps the last running figure.
            If returnValue Then txbTA_Delivered_ml.Text = Format(dispensedVolume, "0.000")
        Else
            PumpAddress_1 = ExtractNumberFromString(lsbTAPump1.SelectedItem.ToString)
            PumpAddress_2 = ExtractNumberFromString(lsbTAPump2.SelectedItem.ToString)

            returnValue = DualTimedDispense(PumpAddress_1, PumpAddress_2, dispensedVolume, dispenseRate,
                                            toInletPort, toOutletPort, txbTA_Delivered_ml, fillRate)
            If returnValue Then txbTA_Delivered_ml.Text = Format(dispensedVolume, "0.000")
        End If

        ' A flush runs only when the dispense returned True and the flush volume text passes
        ' IsDouble with the same extra argument that is used for the delivery volume.
        If returnValue And IsDouble(txbTA_FlushVol_ml.Text, 0.0001) Then
            Dim flushVol As Double

            flushVol = CDbl(txbTA_FlushVol_ml.Text)

            If IsDouble(txbTA_flushrate.Text, 0.0001) Then
                dispenseRate = CDbl(txbTA_flushrate.Text)
            Else
                ' No flush, but the controls locked at the start are still restored.
                MessageBox.Show("Invalid flush volume")
                GoTo RestoreControls
            End If

            ' The flush draws from the flush port and not the inlet port, but it still delivers
            ' through the addition outlet port.
            toInletPort = cbxTA_FlushPort.SelectedIndex + 1
            lblTA_Running.Text = "Flushing Syringe"

            If Not cbxTADualAddition.Checked Then
                Pump.WaitForReady(PumpAddress_1)

                TimedDispense(PumpAddress_1, flushVol, dispenseRate, toInletPort, toOutletPort,
                            txbTAFlushVol, fillRate)
            Else
                Pump.WaitForReady(PumpAddress_1)
                Pump.WaitForReady(PumpAddress_2)

                ' When the flush volume is more than two full syringes, the alternating dual
                ' routine is used. Otherwise each pump takes half in one stroke. For example, a 6
                ' ml flush with 5 ml syringes gives 6 ≤ 10, so each pump draws 3 ml.
                If flushVol > (Pump.SyrigeSize(PumpAddress_1) * 2) Then
                    DualTimedDispense(PumpAddress_1, PumpAddress_2, flushVol, dispenseRate, toInletPort,
                                    toOutletPort, txbTAFlushVol, fillRate)
                Else
                    flushVol = flushVol / 2

                    'Fill both syringes
                    Pump.Port(PumpAddress_1, toInletPort, True)
                    Pump.Port(PumpAddress_2, toInletPort, True)

                    Pump.Speed(PumpAddress_1, fillRate)
                    Pump.Speed(PumpAddress_2, fillRate)

                    ' Only pump 1 is waited on after the two withdrawals, before the ports are
                    ' switched to the outlet.
                    Pump.Withdraw(PumpAddress_1, flushVol)
                    Pump.Withdraw(PumpAddress_2, flushVol, True)
                    Pump.WaitForReady(PumpAddress_1)

                    'Dispense both syringes
                    Pump.Port(PumpAddress_1, toOutletPort, True)
                    Pump.Port(PumpAddress_2, toOutletPort, True)

                    Pump.Speed(PumpAddress_1, dispenseRate)
                    Pump.Speed(PumpAddress_2, dispenseRate)

                    ' Both pumps are homed at the dispense rate, which empties their halves of the
                    ' flush.
                    Pump.Home(PumpAddress_1, True)
                    Pump.Home(PumpAddress_2, True)
                End If
            End If
        End If
        ' Restores the controls locked at the start. The last step checks for empty syringes.
RestoreControls:
        mnuTA_Start.Enabled = True
        mnuTA_Abort.Enabled = False

        gbxTA_FlushRate.Enabled = True
        txbTAFillRate_mlmin.Enabled = True
        ckbTAaddContent.Enabled = True
        txbTA_Volume_ml.Enabled = True
        cbxTA_InletPort.Enabled = True
        cbxTA_OutletPort.Enabled = True
        lsbTAPump1.Enabled = True
        lsbTAPump2.Enabled = True
        gbxPrime.Enabled = True
        lblTA_Running.Visible = False

        AllowTabToChange = True
        UnlockTabpages()
        mnuTAPause.Enabled = False

        mnutaFile.Enabled = True
        mnuTAabout.Enabled = True
        btnMRPrime.Enabled = True

        CheckForEmpty()
    End Sub

    ''' <summary>
    ''' Toggles the volume box between "Infinity" (locked) and an empty, editable field, based on
    ''' its current text and not on any checkbox state.
    ''' </summary>
    Private Sub cbxTimedContinueous_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If txbTA_Volume_ml.Text = "Infinity" Then
            txbTA_Volume_ml.Enabled = True
            txbTA_Volume_ml.Text = ""
        Else
            txbTA_Volume_ml.Text = "Infinity"
            txbTA_Volume_ml.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The menu item works as a toggle. Turning it on asks for a CSV file name and writes a header
    ''' with the columns time in seconds, volume dispensed and temperature. Turning it off only
    ''' marks logging inactive.
    ''' </summary>
    Private Sub mnuTimedLogging_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTimedLogging.Click

        Dim TempStr As String

        If Not mnuTimedLogging.Checked Then
            TimedLogData.FileName = GetFileName(False, ".csv", "Timed Addition Data File Name")
            ' An empty file name leaves logging off and the menu unchecked.
            If Not TimedLogData.FileName = "" Then
                TempStr = "Timed Addition Log File started at " & Now.ToLongTimeString & vbCrLf & vbCrLf &
                        "Time (sec),Volume Dispensed (ml),Temperature (oC)" & vbCrLf

                WriteTextFile(TimedLogData.FileName, TempStr, True, False)
                mnuTimedLogging.Checked = True
                TimedLogData.IsActive = True
            End If
        Else
            mnuTimedLogging.Checked = False
            TimedLogData.IsActive = False
        End If

    End Sub

    Private TimedLogSecond As Integer = -1

    ''' <summary>
    ''' While a timed addition runs with logging on, each change of the delivered volume shown
    ''' writes a row of seconds since the start, that volume and the temperature (empty without a
    ''' controller), at most one row each second, and the row of the requested volume when it is
    ''' reached, even within the second of the row before.
    ''' </summary>
    Private Sub txbTA_Delivered_ml_TextChanged(sender As Object, e As EventArgs) Handles txbTA_Delivered_ml.TextChanged
        Dim seconds As Integer = CInt(Math.Floor(Now.Subtract(TimedLogData.StartTime).TotalSeconds))
        If TimedLogData.IsActive AndAlso lblTA_Running.Visible AndAlso IsDouble(txbTA_Delivered_ml.Text) AndAlso
           (seconds <> TimedLogSecond OrElse txbTA_Delivered_ml.Text = Format(Val(txbTA_Volume_ml.Text), "0.000")) Then
            TimedLogSecond = seconds
            WriteTextFile(TimedLogData.FileName, seconds & "," & txbTA_Delivered_ml.Text & "," &
                          If(MyTC.IsPresent, Format(MyTC.Cont.MyMeter.Data.Temperature, "0.0"), "") & vbCrLf, False, True)
        End If
    End Sub

    ''' <summary>
    ''' When checked, fills the volume box with the liquid already in the syringe, and in dual mode
    ''' with the sum from both pumps. For example, 2.5 ml plus 1.25 ml is shown as "3.750".
    ''' </summary>
    Private Sub ckbTAaddContent_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles ckbTAaddContent.CheckedChanged
        If ckbTAaddContent.Checked Then
            Dim PumpAddress_1 As Integer
            Dim PumpAddress_2 As Integer

            PumpAddress_1 = ExtractNumberFromString(lsbTAPump1.SelectedItem.ToString)

            If cbxTADualAddition.Checked Then
                PumpAddress_2 = ExtractNumberFromString(lsbTAPump2.SelectedItem.ToString)
                txbTA_Volume_ml.Text = Format(Pump.CurrentVolume(PumpAddress_1) + Pump.CurrentVolume(PumpAddress_2),
                                              "0.000")
            Else
                txbTA_Volume_ml.Text = Format(Pump.CurrentVolume(PumpAddress_1), "0.000")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Delivers volume_ml in syringe strokes: each stroke fills from the inlet port at the fill
    ''' rate, then empties through the outlet port at rate_mLmin. When a display target is given,
    ''' the running total is shown in a TextBox or grid cell. Returns False on abort or on any
    ''' caught error. An exception whose message is "User requested abort" is passed on to the
    ''' caller.
    ''' </summary>
    Public Function TimedDispense(ByVal address As Integer, ByVal volume_ml As Double, ByVal rate_mLmin As Double,
                            ByVal inletport As Integer, ByVal outletport As Integer,
                            ByVal textBox As Object, Optional ByVal fillRate_mLmin As Double = 0) As Boolean

        Dim BufferVol As Double = 0
        Dim dispenseVol As Double
        Dim volRemain As Double
        Dim dispenseEndtime As DateTime

        TimedDispense = True
        Try
            volRemain = volume_ml
            ' Each pass is one stroke. For example, 12 ml with a 5 ml syringe gives strokes of 5,
            ' 5 and 2 ml.
            While volRemain > 0
                Pump.Speed(address, fillRate_mLmin)
                Pump.Port(address, inletport, True)

                ' volRemain is reduced before the dispense, so it counts volume not yet drawn
                ' rather than volume not yet delivered.
                If volRemain >= Pump.SyrigeSize(address) Then
                    Pump.Fill(address, True)
                    volRemain = volRemain - Pump.SyrigeSize(address)
                    dispenseVol = Pump.SyrigeSize(address)
                Else
                    ' The last partial stroke withdraws only the shortfall between what is needed
                    ' and what is already in the syringe.
                    Pump.Withdraw(address, volRemain - Pump.CurrentVolume(address), True)
                    dispenseVol = volRemain
                    volRemain = 0
                End If

                'Make the dispense
                Pump.Port(address, outletport, True)
                Pump.Speed(address, rate_mLmin)
                If Not textBox Is Nothing Then
                    ' The end time is predicted from the syringe content and the rate. For
                    ' example, 5 ml at 0.5 ml/min ends 10 minutes from now. Home is then called
                    ' without the True argument, and the loop below polls until that time.
                    dispenseEndtime = Now.AddMinutes(Pump.CurrentVolume(address) / rate_mLmin)
                    Pump.Home(address)

                    While dispenseEndtime >= Now
                        ' The delivered figure is the stroke volume minus what is still to come,
                        ' plus earlier strokes. For example, a 5 ml stroke at 1 ml/min with 2
                        ' minutes left after one earlier 5 ml stroke shows 5 − 2 + 5 = 8. Rates at
                        ' or below 0.1 ml/min show four decimals.
                        If rate_mLmin <= 0.1 Then
                            If TypeOf textBox Is TextBox Then
                                CType(textBox, TextBox).Text = Format(dispenseVol -
                                                                      dispenseEndtime.Subtract(Now).TotalMinutes *
                                                                      rate_mLmin + BufferVol, "0.0000")
                            ElseIf TypeOf textBox Is DataGridViewTextBoxCell Then
                                CType(textBox, DataGridViewTextBoxCell).Value =
                                    Format(dispenseVol - dispenseEndtime.Subtract(Now).TotalMinutes * rate_mLmin +
                                           BufferVol, "0.0000")
                            End If
                        Else
                            If TypeOf textBox Is TextBox Then
                                CType(textBox, TextBox).Text = Format(dispenseVol -
                                                                      dispenseEndtime.Subtract(Now).TotalMinutes *
                                                                      rate_mLmin + BufferVol, "0.000")
                            ElseIf TypeOf textBox Is DataGridViewTextBoxCell Then
                                CType(textBox, DataGridViewTextBoxCell).Value =
                                    Format(dispenseVol - dispenseEndtime.Subtract(Now).TotalMinutes * rate_mLmin +
                                           BufferVol, "0.000")
                            End If
                        End If

                        'If the pause button was clicked, wait here until it resumes
                        If Pump.PauseRun Then
                            Pump.ServicePause(address)
                            If TypeOf textBox Is TextBox Then
                                CType(textBox, TextBox).Text = "Updating"
                            ElseIf TypeOf textBox Is DataGridViewTextBoxCell Then
                                CType(textBox, DataGridViewTextBoxCell).Value = "Updating"
                            End If
                            ' After the pause is serviced, the display shows "Updating" and
                            ' polling for this stroke stops. WaitForReady below then holds until
                            ' the pump finishes.
                            Exit While
                        End If
                        'If the Abort button was clicked, exit now
                        If GlobalAbortFlag Then
                            GlobalAbortFlag = False
                            Return False
                        End If
                        ' DoEvents lets Pause and Abort clicks run their handlers and set the
                        ' flags that this loop checks.
                        Application.DoEvents()

                    End While
                    Pump.WaitForReady(address)

                Else
                    ' With no display target, no time is computed and the stroke is handed to Home
                    ' with the True argument.
                    Pump.Home(address, True)
                End If
                ' BufferVol is the total of completed strokes and is the base for the next
                ' stroke's running figure.
                BufferVol = BufferVol + dispenseVol

                If TypeOf textBox Is TextBox Then
                    CType(textBox, TextBox).Text = Format(BufferVol, "0.000")
                ElseIf TypeOf textBox Is DataGridViewTextBoxCell Then
                    CType(textBox, DataGridViewTextBoxCell).Value = Format(BufferVol, "0.000")
                End If

            End While

        Catch ex As Exception
            ' Any other exception is swallowed here, so the caller sees only the False result.
            TimedDispense = False
            If ex.Message = "User requested abort" Then
                Throw
            End If

        End Try

    End Function

    ''' <summary>
    ''' Delivers volume_ml by alternating two pumps with the same syringe size. One dispenses while
    ''' the other refills, so delivery continues without a gap. An opening step handles volume
    ''' already in pump 1. After that, a loop switches pumps shortly before each predicted end time
    ''' and stops once the next pump has nothing to dispense.
    ''' </summary>
    Public Function DualTimedDispense(ByVal address_1 As Integer, ByVal address_2 As Integer, ByVal volume_ml As Double,
                                        ByVal dispenseRate_mLmin As Double, ByVal inletport As Integer,
                                        ByVal outletport As Integer, ByVal textBox As Object,
                                        Optional ByVal fillRate_mLmin As Double = 0) As Boolean
        Dim BufferVol As Double = 0
        Dim dispenseVol As Double
        Dim volRemain As Double
        Dim dispenseEndtime As DateTime
        Dim pumpDispense As Integer

        DualTimedDispense = True
        Try
            ' Only one pump may hold liquid at the start. When neither does, pump 1 is filled
            ' first.
            If Not (Pump.SyringeSize(address_1) = Pump.SyringeSize(address_2)) Then
                MessageBox.Show("Both pumps must have the same size syringe to run a DualPumpAddition program.",
                                "Setup Error",
                                MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Return False

            ElseIf Pump.CurrentVolume(address_1) > 0 And Pump.CurrentVolume(address_2) > 0 Then
                MessageBox.Show(
                    "Only one pump can have volume in the syringe when starting this program.", "Setup Error",
                    MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Return False

            End If

            'The refill rate is raised, if needed, so that a syringe refills faster than the other one dispenses.
            Dim alternateFillRate As Double = Pump.SyringeSize(address_1) / dispenseRate_mLmin - 0.06666667
            ' The dispense time of one full syringe, minus a fixed 0.06666667 minutes, is turned
            ' back into a fill rate. For example, a 10 ml syringe at 1 ml/min gives 9.93333333
            ' minutes, and 10 / 9.93333333 ≈ 1.0067 ml/min. This replaces the user's fill rate
            ' only when it is higher.
            alternateFillRate = Pump.SyringeSize(address_1) / alternateFillRate

            If alternateFillRate > fillRate_mLmin Then
                fillRate_mLmin = alternateFillRate
            End If

            volRemain = volume_ml

            ' When pump 1 already holds liquid, speed 0 is sent for its top-ups before any
            ' dispensing begins.
            If Pump.CurrentVolume(address_1) > 0 Then
                ' The existing content covers the whole request, so only volRemain is dispensed
                ' and nothing is refilled.
                If Pump.CurrentVolume(address_1) >= volRemain Then
                    Pump.Speed(address_1, dispenseRate_mLmin)
                    Pump.Port(address_1, outletport, True)
                    dispenseEndtime = Now.AddMinutes(volRemain / dispenseRate_mLmin)
                    Pump.Dispense(address_1, volRemain)
                    dispenseVol = volRemain
                    volRemain = 0
                ElseIf volRemain <= Pump.SyrigeSize(address_1) Then
                    'Fill pump 1 from current volume to remaining volume
                    Pump.Speed(address_1, 0)
                    ' The volume fits in one syringe, so pump 1 is topped up to exactly volRemain
                    ' and emptied.
                    Pump.Port(address_1, inletport, True)
                    Pump.Withdraw(address_1, volRemain - Pump.CurrentVolume(address_1), True)

                    'Dispense syringe 1 to empty
                    Pump.Speed(address_1, dispenseRate_mLmin)
                    Pump.Port(address_1, outletport, True)
                    dispenseEndtime = Now.AddMinutes(volRemain / dispenseRate_mLmin)
                    Pump.Home(address_1)

                    dispenseVol = volRemain
                    volRemain = 0

                ElseIf volRemain < (Pump.SyringeSize(address_1) * 2) Then
                    'Fill pump 1 from current volume to full and pump 2 with the rest
                    Pump.Speed(address_1, 0)
                    ' The volume fits in two syringes: pump 1 is filled to full and pump 2 takes
                    ' the rest. For example, 7 ml with 5 ml syringes puts 2 ml in pump 2.
                    Pump.Port(address_1, inletport, True)
                    Pump.Fill(address_1)
                    Pump.Speed(address_2, 0)
                    Pump.Port(address_2, inletport, True)
                    Pump.Withdraw(address_2, volRemain - Pump.SyrigeSize(address_1), True)

                    'Record the volume that will be dispensed
                    dispenseVol = Pump.SyrigeSize(address_1)
                    volRemain = 0 'All remaining volume has been pulled
                    Pump.WaitForReady(address_1)

                    'Dispense syringe 1 to empty
                    Pump.Speed(address_1, dispenseRate_mLmin)
                    Pump.Port(address_1, outletport, True)
                    dispenseEndtime = Now.AddMinutes(Pump.SyrigeSize(address_1) / dispenseRate_mLmin)
                    Pump.Home(address_1)
                Else
                    'Fully evacuate pump 1 and refill it and set pump 2 to fill
                    Pump.Speed(address_1, 0)
                    ' The volume is more than two syringes: both pumps are filled, and the loop
                    ' below refills them.
                    Pump.Port(address_1, inletport, True)
                    Pump.Fill(address_1)
                    Pump.Speed(address_2, 0)
                    Pump.Port(address_2, inletport, True)
                    Pump.Fill(address_2)

                    dispenseVol = Pump.SyrigeSize(address_1)
                    ' volRemain now counts only what is still to be drawn. For example, 12 ml with
                    ' 5 ml syringes leaves 2 ml.
                    volRemain = volRemain - Pump.SyrigeSize(address_1) * 2

                    Pump.WaitForReady(address_1)

                    'Dispense syringe 1 to empty
                    Pump.Speed(address_1, dispenseRate_mLmin)
                    Pump.Port(address_1, outletport, True)
                    dispenseEndtime = Now.AddMinutes(Pump.SyrigeSize(address_1) / dispenseRate_mLmin)
                    Pump.Home(address_1)

                End If
            Else
                ' Pump 1 starts empty, so it is filled at the computed fill rate and then
                ' dispensed first.
                Pump.Speed(address_1, fillRate_mLmin)
                Pump.Port(address_1, inletport, True)
                If volRemain <= Pump.SyrigeSize(address_1) Then
                    'Fill from empty to volume remaining
                    Pump.Withdraw(address_1, volRemain, True)
                    dispenseVol = volRemain
                    dispenseEndtime = Now.AddMinutes(volRemain / dispenseRate_mLmin)
                    volRemain = 0
                    Pump.Home(address_1)
                ElseIf volRemain < (Pump.SyrigeSize(address_1) * 2) Then
                    'Prepare pump 2 then fill pump 1 to full
                    Pump.Speed(address_2, 0)
                    Pump.Port(address_2, inletport, True)
                    ' Pump 2 is given the part that exceeds one syringe before pump 1 is filled
                    ' and started.
                    Pump.Withdraw(address_2, volRemain - Pump.SyrigeSize(address_1))

                    Pump.Fill(address_1, True)
                    Pump.Speed(address_1, dispenseRate_mLmin)
                    dispenseVol = Pump.SyrigeSize(address_1)
                    Pump.Port(address_1, outletport, True)
                    dispenseEndtime = Now.AddMinutes(Pump.SyrigeSize(address_1) / dispenseRate_mLmin)
                    volRemain = 0
                    Pump.Home(address_1)
                Else
                    'Fill pump 1 and pump 2
                    Pump.Speed(address_2, fillRate_mLmin)
                    ' Both pumps are filled to full, and pump 1 starts dispensing at once.
                    Pump.Port(address_2, inletport, True)
                    Pump.Fill(address_2)
                    Pump.Fill(address_1, True)
                    Pump.Speed(address_1, dispenseRate_mLmin)
                    Pump.Port(address_1, outletport, True)
                    dispenseVol = Pump.SyrigeSize(address_1)
                    volRemain = volRemain - Pump.SyrigeSize(address_1) * 2
                    dispenseEndtime = Now.AddMinutes(Pump.SyrigeSize(address_1) / dispenseRate_mLmin)
                    Pump.Home(address_1)
                End If
            End If

            ' pumpDispense records which pump is dispensing now, 1 or 2, and so which one the next
            ' switch hands over to.
            pumpDispense = 1

            While True
                ' And binds tighter than Or here. Polling continues while more than 3 seconds
                ' remain, or, once nothing is left to draw, until the end time itself. This gives
                ' the switch code the last 3 seconds to prepare the next pump.
                While dispenseEndtime.Subtract(Now).TotalSeconds > 3 Or (volRemain = 0) And Now < dispenseEndtime
                    If Not textBox Is Nothing Then
                        If dispenseRate_mLmin <= 0.1 Then
                            If TypeOf textBox Is TextBox Then
                                CType(textBox, TextBox).Text = Format(dispenseVol -
                                                                      dispenseEndtime.Subtract(Now).TotalMinutes *
                                                                      dispenseRate_mLmin + BufferVol, "0.0000")
                            ElseIf TypeOf textBox Is DataGridViewTextBoxCell Then
                                CType(textBox, DataGridViewTextBoxCell).Value =
                                    Format(dispenseVol - dispenseEndtime.Subtract(Now).TotalMinutes * dispenseRate_mLmin +
                                           BufferVol, "0.0000")
                            End If
                        Else
                            If TypeOf textBox Is TextBox Then
                                CType(textBox, TextBox).Text = Format(dispenseVol -
                                                                      dispenseEndtime.Subtract(Now).TotalMinutes *
                                                                      dispenseRate_mLmin + BufferVol, "0.000")
                            ElseIf TypeOf textBox Is DataGridViewTextBoxCell Then
                                CType(textBox, DataGridViewTextBoxCell).Value =
                                    Format(dispenseVol - dispenseEndtime.Subtract(Now).TotalMinutes * dispenseRate_mLmin +
                                           BufferVol, "0.000")
                            End If
                        End If

                        'If the pause button was clicked, wait here until it resumes
                        If Pump.PauseRun Then
                            Pump.ServicePause(If(pumpDispense = 1, address_1, address_2))
                            If TypeOf textBox Is TextBox Then
                                CType(textBox, TextBox).Text = "Updating"
                            ElseIf TypeOf textBox Is DataGridViewTextBoxCell Then
                                CType(textBox, DataGridViewTextBoxCell).Value = "Updating"
                            End If
                            ' After a pause, polling stops early and the switch to the next pump
                            ' follows at once.
                            DualTimedDispense = False
                            Exit While
                        End If

                        'If the Abort button was clicked, exit now
                        If GlobalAbortFlag Then
                            GlobalAbortFlag = False
                            Return False
                        End If
                        Application.DoEvents()
                    Else
                        Application.DoEvents()
                    End If

                End While

                'Set up the next dispensing step
                If pumpDispense = 1 Then
                    ' Switching from pump 1 to pump 2: pump 2 must be ready, and an empty pump 2
                    ' ends the run. The finished stroke is added to BufferVol before dispenseVol
                    ' takes pump 2's content.
                    Pump.WaitForReady(address_2)
                    If Pump.CurrentVolume(address_2) > 0 Then
                        Pump.Port(address_2, outletport, True)
                        Pump.Speed(address_2, dispenseRate_mLmin)
                        BufferVol += dispenseVol
                        dispenseVol = Pump.CurrentVolume(address_2)

                        'Wait until 0.4 seconds before the current dispense ends
                        While dispenseEndtime.Subtract(Now).TotalMilliseconds > 400
                            Application.DoEvents()
                        End While

                        'Calculate the time when the next dispense should be complete
                        dispenseEndtime = Now.AddMinutes(Pump.CurrentVolume(address_2) / dispenseRate_mLmin)
                        ' Pump 2 is started 0.4 seconds before pump 1's predicted end, so the
                        ' deliveries overlap slightly rather than leaving a gap.
                        Pump.Home(address_2)
                        pumpDispense = 2
                        ' The pump that has just finished is refilled with a full syringe or with
                        ' the final remainder. Once volRemain reaches 0, it stays empty, and the
                        ' next switch ends the loop.
                        If volRemain > 0 Then
                            Pump.WaitForReady(address_1)
                            Pump.Port(address_1, inletport, True)
                            Pump.Speed(address_1, fillRate_mLmin)
                            If volRemain >= Pump.SyrigeSize(address_1) Then
                                Pump.Fill(address_1)
                                volRemain = volRemain - Pump.SyrigeSize(address_1)
                            Else
                                Pump.Withdraw(address_1, volRemain)
                                volRemain = 0
                            End If
                        End If
                    Else
                        'When pump_2 is empty, end the loop
                        Exit While
                    End If
                Else
                    ' Mirror of the branch above with the pumps swapped: pump 1 takes over from
                    ' pump 2, and pump 2 is then refilled.
                    Pump.WaitForReady(address_1)
                    If Pump.CurrentVolume(address_1) > 0 Then
                        Pump.Port(address_1, outletport, True)
                        Pump.Speed(address_1, dispenseRate_mLmin)

                        BufferVol += dispenseVol
                        dispenseVol = Pump.CurrentVolume(address_1)

                        'Wait until 0.4 seconds before the current dispense ends
                        While dispenseEndtime.Subtract(Now).TotalMilliseconds > 400
                            Application.DoEvents()
                        End While

                        'Calculate the time when the next dispense should be complete
                        dispenseEndtime = Now.AddMinutes(Pump.CurrentVolume(address_1) / dispenseRate_mLmin)
                        Pump.Home(address_1)
                        pumpDispense = 1
                        If volRemain > 0 Then
                            Pump.WaitForReady(address_2)
                            Pump.Port(address_2, inletport, True)
                            Pump.Speed(address_2, fillRate_mLmin)
                            If volRemain >= Pump.SyrigeSize(address_2) Then
                                Pump.Fill(address_2)
                                volRemain = volRemain - Pump.SyrigeSize(address_2)
                            Else
                                Pump.Withdraw(address_2, volRemain)
                                volRemain = 0
                            End If
                        End If
                    Else
                        'When pump_1 is empty, end the loop
                        Exit While
                    End If
                End If
            End While

            ' After a normal finish, the display shows the requested total rather than the last
            ' running figure.
            DualTimedDispense = True
            If Not textBox Is Nothing Then
                If TypeOf textBox Is TextBox Then
                    CType(textBox, TextBox).Text = Format(volume_ml, "0.0000")
                ElseIf TypeOf textBox Is DataGridViewTextBoxCell Then
                    CType(textBox, DataGridViewTextBoxCell).Value = Format(volume_ml, "0.0000")
                End If
            End If

        Catch ex As Exception
            ' Any other exception is swallowed here, so the caller sees only the False result.
            DualTimedDispense = False
            If ex.Message = "User requested abort" Then
                Throw
            End If

        End Try

    End Function

    ''' <summary>
    ''' Returns a factor from 0 to 1 for the addition rate, based on the temperature limits. 1 means
    ''' no change and 0 means stop. If a limit box does not parse, 0 is returned; any other
    ''' exception is swallowed and the value set so far is returned.
    ''' </summary>
    Public Function UpdateLimitViolations() As Double
        Dim reduceRate As Double = 1
        Dim violationRatio As Double

        violationRatio = 1

        Try
            If ckbTAPauseIfTempAbove.Checked Then
                ' At or above the pause temperature, the factor is 0. Between the proportional
                ' temperature and the pause temperature, it falls linearly.
                If MyTC.Cont.MyMeter.Data.Temperature >= CDbl(txbTAPauseAboveTemp.Text) Then
                    reduceRate = 0

                ElseIf MyTC.Cont.MyMeter.Data.Temperature > CDbl(txbProportionTemp.Text) Then
                    'Calculate the ratio of the violations
                    violationRatio = (CDbl(txbTAPauseAboveTemp.Text) -
                                      MyTC.Cont.MyMeter.Data.Temperature) /
                                     (CDbl(txbTAPauseAboveTemp.Text) - CDbl(txbProportionTemp.Text))

                    ' For example, with pause at 40, proportional at 30 and a reading of 35, the
                    ' ratio is (40 − 35) / (40 − 30) = 0.5. That is scaled to 5, passed through
                    ' GetWholeNumberPortion and divided by 10, giving 0.5.
                    reduceRate = GetWholeNumberPortion(violationRatio * 10, True) / 10
                End If
            End If

            ' The lower limit is checked second, so when it applies it replaces the factor from
            ' the upper check.
            If ckbTAPauseIfTempBelow.Checked Then
                If MyTC.Cont.MyMeter.Data.Temperature <= CDbl(txbTAPauseBelowTemp.Text) Then
                    reduceRate = 0

                ElseIf (MyTC.Cont.MyMeter.Data.Temperature - 1) <= CDbl(txbTAPauseBelowTemp.Text) Then
                    ' A reading no more than 1 degree above the lower limit gives 1/4. Within 2
                    ' degrees it gives 1/2. For example, a limit of 5 and a reading of 6.5 fall in
                    ' the second case and give 0.5.
                    reduceRate = 1 / 4

                ElseIf (MyTC.Cont.MyMeter.Data.Temperature - 2) <= CDbl(txbTAPauseBelowTemp.Text) Then
                    reduceRate = 1 / 2

                End If
            End If

        Catch ex As InvalidCastException
            ' A limit box that does not parse stops the addition rather than leaving it at full
            ' rate.
            reduceRate = 0
        Catch ex As Exception

        End Try

        UpdateLimitViolations = reduceRate

    End Function

End Class
