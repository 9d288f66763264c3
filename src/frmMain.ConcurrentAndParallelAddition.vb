Imports System.Threading
Imports ObdeVanDLL
Imports System.Drawing.Printing
Imports System.ComponentModel


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refills the syringe for pump 1 at the given step, starts that step's optional pause, or
    ''' moves on to the next step, depending on the step's state in CAInfo_1. Each call does one of
    ''' these. For example, with 12 ml left and a 5 ml syringe, three calls fill 5, fill 5 and then
    ''' withdraw the last 2, leaving VolumeRemaining at 0. The next call then starts the pause, if
    ''' any, and the one after that advances.
    ''' </summary>
    Sub CAServicePump1(ByVal currentStep As Integer)
        'Code to evaluate each of the steps in the timetable and perform actions when necessary
        'The timetable cycles through times and can be divided into three main sections:
        '   1)  Aliquots are being added to deliver liquid to the raction vessel
        '   2)  Optional pause between aliquot additions
        '   3)  Idle time, no action is taken during this section.  When the time changes from 2) to 3), the next aliquot addition is prepared
        If CAInfo_1.StepData(currentStep).VolumeRemaining > 0 Then
            ' IsFilling is raised before any pump command for this refill.
            CAInfo_1.IsFilling = True
            ' Waits for the pump at this address to finish its current move before the valve is
            ' switched for the refill.
            Pump.WaitForReady(CAInfo_1.Address, -1)
            CAInfo_1.StepData(currentStep).VolumeAlreadyAdded += Pump.SyrigeSize(CAInfo_1.Address)
            Pump.Port(CAInfo_1.Address, CAInfo_1.StepData(currentStep).InletPort, True)
            Pump.Speed(CAInfo_1.Address, CAInfo_1.StepData(currentStep).RefillRate)
            ' A full fill is used only when at least one whole syringe is still owed; otherwise
            ' just the leftover is drawn, so the step never takes in more than its volume.
            If CAInfo_1.StepData(currentStep).VolumeRemaining >= Pump.SyrigeSize(CAInfo_1.Address) Then
                Pump.Fill(CAInfo_1.Address, False)
                CAInfo_1.StepData(currentStep).VolumeRemaining -= Pump.SyrigeSize(CAInfo_1.Address)
            Else
                Pump.Withdraw(CAInfo_1.Address, CAInfo_1.StepData(currentStep).VolumeRemaining, True)
                CAInfo_1.StepData(currentStep).VolumeRemaining = 0
            End If
            ' EmptyTime is set five hours past the current time.
            CAInfo_1.StepData(currentStep).EmptyTime = Now.AddHours(5)
        ElseIf CAInfo_1.StepData(currentStep).Pause_min > 0 And CAInfo_1.StepData(currentStep).PauseHasBeenUsed = False Then
            CAInfo_1.StepData(currentStep).PauseHasBeenUsed = True
            CAInfo_1.StepData(currentStep).PauseIsRunning = True
            ' The pause ends Pause_min minutes from now, for example 2.5 minutes for a Pause_min
            ' of 2.5.
            CAInfo_1.StepData(currentStep).EmptyTime = Now.AddMinutes(CAInfo_1.StepData(currentStep).Pause_min)
            ' Column 6 shows the step's full volume to three decimals once all of it has been
            ' drawn.
            dgvCAPump1.Rows(currentStep).Cells(6).Value = Format(CAInfo_1.StepData(currentStep).Volume, "0.000")
        Else
            ' Rows 0 to 7 hold the eight steps, so step 7 has no next row and the run ends here.
            If currentStep = 7 Then  'End of experiment
                CAInfo_1.IsActive = False
                ' These row writes use CAInfo_1.CurrentStep rather than the currentStep argument.
                dgvCAPump1.Rows(CAInfo_1.CurrentStep).Cells(6).Value = Format(CAInfo_1.StepData(CAInfo_1.CurrentStep).Volume, "0.000")
                dgvCAPump1.Rows(CAInfo_1.CurrentStep).Cells(4).Value = Format(CAInfo_1.StepData(CAInfo_1.CurrentStep).Pause_min, "0.0")
                dgvCAPump1.Rows(CAInfo_1.CurrentStep).DefaultCellStyle.BackColor = Color.White
            Else
                ' The run continues only if the following row was filled in. A blank next row ends
                ' the run through the Else branch below.
                If CAInfo_1.StepData(currentStep + 1).StepHasData Then    'Still more to the run
                    dgvCAPump1.Rows(CAInfo_1.CurrentStep).Cells(6).Value = Format(CAInfo_1.StepData(CAInfo_1.CurrentStep).Volume, "0.000")
                    dgvCAPump1.Rows(CAInfo_1.CurrentStep).Cells(4).Value = Format(CAInfo_1.StepData(CAInfo_1.CurrentStep).Pause_min, "0.0")
                    ' CurrentStep is advanced before the first fill, so every StepData reference
                    ' below addresses the new step.
                    CAInfo_1.CurrentStep += 1
                    CAInfo_1.IsFilling = True
                    Pump.Port(CAInfo_1.Address, CAInfo_1.StepData(CAInfo_1.CurrentStep).InletPort, True)
                    Pump.Speed(CAInfo_1.Address, CAInfo_1.StepData(CAInfo_1.CurrentStep).RefillRate)
                    ' First fill of the new step. For example, a Volume of 8 ml with a 5 ml
                    ' syringe fills fully and leaves VolumeRemaining at 3, while a Volume of 3 ml
                    ' withdraws 3 and leaves 0.
                    If CAInfo_1.StepData(CAInfo_1.CurrentStep).Volume >= Pump.SyrigeSize(CAInfo_1.Address) Then
                        Pump.Fill(CAInfo_1.Address, False)
                        CAInfo_1.StepData(CAInfo_1.CurrentStep).VolumeRemaining = CAInfo_1.StepData(CAInfo_1.CurrentStep).Volume - Pump.SyrigeSize(CAInfo_1.Address)
                    Else
                        Pump.Withdraw(CAInfo_1.Address, CAInfo_1.StepData(CAInfo_1.CurrentStep).Volume, False)
                        CAInfo_1.StepData(CAInfo_1.CurrentStep).VolumeRemaining = 0
                    End If
                    ' VolumeAlreadyAdded restarts at zero for the new step. The refill branch
                    ' above adds one syringe size to it on each later refill.
                    CAInfo_1.StepData(CAInfo_1.CurrentStep).VolumeAlreadyAdded = 0.0
                    CAInfo_1.StepData(CAInfo_1.CurrentStep).EmptyTime = Now.AddHours(5)
                    ' Highlights the new active row, and the row just finished goes back to white.
                    dgvCAPump1.Rows(CAInfo_1.CurrentStep).DefaultCellStyle.BackColor = GetColor(20, 0, 65, 0)
                    dgvCAPump1.Rows(CAInfo_1.CurrentStep - 1).DefaultCellStyle.BackColor = Color.White
                Else
                    ' No further step has data, so pump 1 stops and its last row is written back
                    ' and cleared of highlighting.
                    CAInfo_1.IsActive = False
                    dgvCAPump1.Rows(CAInfo_1.CurrentStep).Cells(6).Value = Format(CAInfo_1.StepData(CAInfo_1.CurrentStep).Volume, "0.000")
                    dgvCAPump1.Rows(CAInfo_1.CurrentStep).Cells(4).Value = Format(CAInfo_1.StepData(CAInfo_1.CurrentStep).Pause_min, "0.0")
                    dgvCAPump1.Rows(CAInfo_1.CurrentStep).DefaultCellStyle.BackColor = Color.White
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like CAServicePump1, step for step, but for the second pump. It uses CAInfo_2 and
    ''' dgvCAPump2, so the two pumps keep separate step state and advance independently.
    ''' </summary>
    Sub CAServicePump2(ByVal currentStep As Integer)
        'Code to evaluate each of the steps in the timetable and perform actions when necessary
        'The timetable cycles through times and can be divided into three main sections:
        '   1)  Aliquots are being added to deliver liquid to the raction vessel
        '   2)  Optional pause between aliquot additions
        '   3)  Idle time, no action is taken during this section.  When the time changes from 2) to 3), the next aliquot addition is prepared
        If CAInfo_2.StepData(currentStep).VolumeRemaining > 0 Then
            CAInfo_2.IsFilling = True
            ' Waits for the second pump to be idle before its valve is switched for the refill.
            Pump.WaitForReady(CAInfo_2.Address, -1)
            CAInfo_2.StepData(currentStep).VolumeAlreadyAdded += Pump.SyrigeSize(CAInfo_2.Address)
            Pump.Port(CAInfo_2.Address, CAInfo_2.StepData(currentStep).InletPort, True)
            Pump.Speed(CAInfo_2.Address, CAInfo_2.StepData(currentStep).RefillRate)
            ' Fills the whole syringe only while at least one full syringe is still owed;
            ' otherwise draws just the remainder and zeroes VolumeRemaining.
            If CAInfo_2.StepData(currentStep).VolumeRemaining >= Pump.SyrigeSize(CAInfo_2.Address) Then
                Pump.Fill(CAInfo_2.Address, False)
                CAInfo_2.StepData(currentStep).VolumeRemaining -= Pump.SyrigeSize(CAInfo_2.Address)
            Else
                Pump.Withdraw(CAInfo_2.Address, CAInfo_2.StepData(currentStep).VolumeRemaining, True)
                CAInfo_2.StepData(currentStep).VolumeRemaining = 0
            End If
            CAInfo_2.StepData(currentStep).EmptyTime = Now.AddHours(5)
        ElseIf CAInfo_2.StepData(currentStep).Pause_min > 0 And CAInfo_2.StepData(currentStep).PauseHasBeenUsed = False Then
            CAInfo_2.StepData(currentStep).PauseHasBeenUsed = True
            CAInfo_2.StepData(currentStep).PauseIsRunning = True
            CAInfo_2.StepData(currentStep).EmptyTime = Now.AddMinutes(CAInfo_2.StepData(currentStep).Pause_min)
            dgvCAPump2.Rows(currentStep).Cells(6).Value = Format(CAInfo_2.StepData(currentStep).Volume, "0.000")
        Else
            ' Row 7 is the last of the eight steps, so reaching it ends pump 2's run.
            If currentStep = 7 Then  'End of experiment
                CAInfo_2.IsActive = False
                dgvCAPump2.Rows(CAInfo_2.CurrentStep).Cells(6).Value = Format(CAInfo_2.StepData(CAInfo_2.CurrentStep).Volume, "0.000")
                dgvCAPump2.Rows(CAInfo_2.CurrentStep).Cells(4).Value = Format(CAInfo_2.StepData(CAInfo_2.CurrentStep).Pause_min, "0.0")
                dgvCAPump2.Rows(CAInfo_2.CurrentStep).DefaultCellStyle.BackColor = Color.White
            Else
                ' Advances to the next row only when that row has data.
                If CAInfo_2.StepData(currentStep + 1).StepHasData Then    'Still more to the run
                    dgvCAPump2.Rows(CAInfo_2.CurrentStep).Cells(6).Value = Format(CAInfo_2.StepData(CAInfo_2.CurrentStep).Volume, "0.000")
                    dgvCAPump2.Rows(CAInfo_2.CurrentStep).Cells(4).Value = Format(CAInfo_2.StepData(CAInfo_2.CurrentStep).Pause_min, "0.0")
                    ' CurrentStep must change before the fill so the new step's port, rate and
                    ' volume are used.
                    CAInfo_2.CurrentStep += 1
                    CAInfo_2.IsFilling = True
                    Pump.Port(CAInfo_2.Address, CAInfo_2.StepData(CAInfo_2.CurrentStep).InletPort, True)
                    Pump.Speed(CAInfo_2.Address, CAInfo_2.StepData(CAInfo_2.CurrentStep).RefillRate)
                    ' Same split as pump 1: a full fill with the excess kept in VolumeRemaining,
                    ' or a partial withdraw that leaves 0.
                    If CAInfo_2.StepData(CAInfo_2.CurrentStep).Volume >= Pump.SyrigeSize(CAInfo_2.Address) Then
                        Pump.Fill(CAInfo_2.Address, False)
                        CAInfo_2.StepData(CAInfo_2.CurrentStep).VolumeRemaining = CAInfo_2.StepData(CAInfo_2.CurrentStep).Volume - Pump.SyrigeSize(CAInfo_2.Address)
                    Else
                        Pump.Withdraw(CAInfo_2.Address, CAInfo_2.StepData(CAInfo_2.CurrentStep).Volume, False)
                        CAInfo_2.StepData(CAInfo_2.CurrentStep).VolumeRemaining = 0
                    End If
                    CAInfo_2.StepData(CAInfo_2.CurrentStep).VolumeAlreadyAdded = 0.0
                    CAInfo_2.StepData(CAInfo_2.CurrentStep).EmptyTime = Now.AddHours(5)
                    dgvCAPump2.Rows(CAInfo_2.CurrentStep).DefaultCellStyle.BackColor = GetColor(20, 0, 65, 0)
                    dgvCAPump2.Rows(CAInfo_2.CurrentStep - 1).DefaultCellStyle.BackColor = Color.White
                Else
                    ' No more data rows, so pump 2 goes inactive and its row is restored to white.
                    CAInfo_2.IsActive = False
                    dgvCAPump2.Rows(CAInfo_2.CurrentStep).Cells(6).Value = Format(CAInfo_2.StepData(CAInfo_2.CurrentStep).Volume, "0.000")
                    dgvCAPump2.Rows(CAInfo_2.CurrentStep).Cells(4).Value = Format(CAInfo_2.StepData(CAInfo_2.CurrentStep).Pause_min, "0.0")
                    dgvCAPump2.Rows(CAInfo_2.CurrentStep).DefaultCellStyle.BackColor = Color.White
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the shared TerminateRequested flag and does nothing else; no pump command is sent from
    ''' here.
    ''' </summary>
    Private Sub mnuCAAbort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCAAbort.Click
        TerminateRequested = True
    End Sub

    ''' <summary>
    ''' The Static variable keeps the moment of pausing between the two clicks that pause and
    ''' resume.
    ''' </summary>
    Private Sub mnuCApause_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCApause.Click
        'Toggle the pause flag and change the text in the menu
        Static PauseStart As DateTime

        ' Pump.PauseRun holds the paused state, so the same menu item toggles it.
        If Pump.PauseRun = False Then
            mnuCApause.Text = "Resume Delivery"
            Pump.PauseRun = True
            PauseStart = Now
            Pump.ServicePause(0)
        Else
            mnuCApause.Text = "Pause Delivery"
            Pump.PauseRun = False
            ' The length of the pause in minutes. For example, pausing at 10:00:00 and resuming at
            ' 10:07:30 gives 7.5.
            Dim PauseTime As Double = Now().Subtract(PauseStart).TotalMinutes
            'Now adjust all of the times in the experiment
            CAInfo_1.StepData(CAInfo_1.CurrentStep).StepStartTime = CAInfo_1.StepData(CAInfo_1.CurrentStep).StepStartTime.AddMinutes(PauseTime)
            ' Only the current step of each pump and the program start time are shifted by the
            ' pause length. For example, an EmptyTime of 10:05 becomes 10:12:30 after a 7.5 minute
            ' pause.
            CAInfo_2.StepData(CAInfo_2.CurrentStep).StepStartTime = CAInfo_2.StepData(CAInfo_2.CurrentStep).StepStartTime.AddMinutes(PauseTime)
            CAProgramStartTime = CAProgramStartTime.AddMinutes(PauseTime)
            CAInfo_1.StepData(CAInfo_1.CurrentStep).EmptyTime = CAInfo_1.StepData(CAInfo_1.CurrentStep).EmptyTime.AddMinutes(PauseTime)
            CAInfo_2.StepData(CAInfo_2.CurrentStep).EmptyTime = CAInfo_2.StepData(CAInfo_2.CurrentStep).EmptyTime.AddMinutes(PauseTime)
        End If
    End Sub

    ''' <summary>
    ''' Commits any cell still being edited before the rows are cleared.
    ''' </summary>
    Private Sub mnuResetProgram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetProgram.Click
        'Clear the timetable and prepare for data input
        dgvCAPump1.EndEdit()
        dgvCAPump2.EndEdit()
        ' Clears both address selections.
        cbxCAAddress1.SelectedIndex = -1
        cbxCAAddress2.SelectedIndex = -1
        'Clear the datagridview for both pumps
        For i As Integer = 0 To 7
            dgvCAPump1.Rows(i).Cells(0).Value = Nothing
            dgvCAPump2.Rows(i).Cells(0).Value = Nothing
            dgvCAPump1.Rows(i).Cells(1).Value = Nothing
            dgvCAPump2.Rows(i).Cells(1).Value = Nothing
            dgvCAPump1.Rows(i).Cells(2).Value = Nothing
            dgvCAPump2.Rows(i).Cells(2).Value = Nothing
            dgvCAPump1.Rows(i).Cells(3).Value = Nothing
            dgvCAPump2.Rows(i).Cells(3).Value = Nothing
            dgvCAPump1.Rows(i).Cells(4).Value = Nothing
            dgvCAPump2.Rows(i).Cells(4).Value = Nothing
            dgvCAPump1.Rows(i).Cells(5).Value = Nothing
            dgvCAPump2.Rows(i).Cells(5).Value = Nothing
        Next i

    End Sub

    Sub InitParallelAdditionControls()
        Dim i As Integer
        ' PAStep gets seven entries, indices 0 to 6.
        ReDim PAProg.PAStep(6)

        ' Offers each module address from 1 to 16 that reports a module present.
        For i = 1 To 16
            If (Pump.IsModulePresent(i)) Then
                cbxPAAddress1.Items.Add(i.ToString)
            End If
        Next i

        ' Selecting index 0 raises SelectedIndexChanged and loads the first address. With no
        ' modules listed the assignment throws, the exception is ignored, and nothing is selected.
        Try
            cbxPAAddress1.SelectedIndex = 0
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the parallel-addition setup for the chosen pump address. The grid is formatted
    ''' before the inlet is selected, because selecting the inlet raises its handler, which edits
    ''' every grid row.
    ''' </summary>
    Private Sub cbxPAAddress1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles cbxPAAddress1.SelectedIndexChanged
        'Put code here to store the address, reload the boxes, clear/load the datagrids

        PAProg.Address = ExtractNumberFromString(cbxPAAddress1.SelectedItem.ToString)
        FormatPAdgv()
        LoadComboBoxes(cbxPAPump1Inlet, PAProg.Address)
        cbxPAPump1Inlet.SelectedIndex = 0
        txbPAFill1Rate.Text = Format(Pump.DefaultSpeed(PAProg.Address), "0.000")
        ' Digits grow as the rate shrinks: four decimals at 0.001 or more, five down to 0.0001,
        ' and six below that. For example, 0.00025 is shown as "0.00025".
        Dim MinRate As Double = Pump.MinimumRate(PAProg.Address)
        If MinRate >= 0.001 Then
            lblPAMinimumRate.Text = "Minimum Delivery Rate (ml/min): " + Format(MinRate, "0.0000") + " ml/min"
        Else
            If MinRate >= 0.0001 Then
                lblPAMinimumRate.Text = "Minimum Delivery Rate (ml/min): " + Format(MinRate, "0.00000") + " ml/min"
            Else
                lblPAMinimumRate.Text = "Minimum Delivery Rate (ml/min): " + Format(MinRate, "0.000000") + " ml/min"
            End If
        End If
        lblPAMaxRate.Text = "Maximum Delivery Rate (ml/min): " + Format(Pump.MaximumRate(PAProg.Address), "0.000")
        ' Runs after the earlier assignment, so the fill rate box finally shows two decimals.
        txbPAFill1Rate.Text = Format(Pump.DefaultSpeed(PAProg.Address), "0.00")
    End Sub

    ''' <summary>
    ''' Keeps the inlet port out of every row's dispense choices: each row's list is reloaded, then
    ''' the entry at the inlet's position is removed. Reloading first brings back the port removed
    ''' for the previous inlet.
    ''' </summary>
    Private Sub cbxPAPump1Inlet_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
     Handles cbxPAPump1Inlet.SelectedIndexChanged

        Dim InletNumber As Integer = cbxPAPump1Inlet.SelectedIndex
        For i As Integer = 0 To dgvPA.RowCount - 1
            LoaddgvComboBoxes(DirectCast(dgvPA.Rows(i).Cells(0), DataGridViewComboBoxCell), PAProg.Address)
            DirectCast(dgvPA.Rows(i).Cells(0), DataGridViewComboBoxCell).Items.RemoveAt(InletNumber)
        Next i
    End Sub

    Sub FormatPAdgv()
        Dim i As Integer
        dgvPA.Rows.Clear()
        dgvPA.RowHeadersWidth = 100
        'Format the datagridview
        Dim TableRowsCount As Integer = Pump.PortCount(PAProg.Address) - 1
        dgvPA.Rows.Add(TableRowsCount)
        For i = 0 To TableRowsCount - 1
            dgvPA.Rows(i).HeaderCell.Value = "Rx " & (i + 1).ToString
            LoaddgvComboBoxes(DirectCast(dgvPA.Rows(i).Cells(0), DataGridViewComboBoxCell), PAProg.Address)
        Next i
        My.Forms.DGVSupport.SizeTable(dgvPA, 0, 0, False, False, False, 0, 0)
    End Sub

    ''' <summary>
    ''' Reads the additions table into PAProg and returns False if the user declines to run with
    ''' invalid rows or the table can't be read. Assigning the function name sets True as the result
    ''' for the paths that don't return early.
    ''' </summary>
    Function LoadPADGV() As Boolean
        'convert the data in the additions table into data for the PAProg.PAStep plus do some testing to make sure that there is data
        Dim StoppedAt As Integer
        Dim i As Integer
        Dim TotalDataLines As Integer
        Dim Alert As Boolean = False
        LoadPADGV = True
        Try
            txbPAMinInterval.Focus()    'Don't ask why this is here but without it the program throws an error when you click the start button!
            ' AliquoteTime is the cycle interval in seconds. Non-numeric text throws and lands in
            ' the outer Catch.
            PAProg.AliquoteTime = txbPAMinInterval.Text
            'Mark the cells that have data in rows next to the cells
            Try
                ' Scans down from the top and stops at the first row whose port cell isn't
                ' alphabetic, an empty port cell included.
                For i = 0 To dgvPA.Rows.Count - 1
                    If IsAlpha(Convert.ToString(dgvPA.Rows(i).Cells(0).Value)) Then
                        ' A row counts as valid when it has a port letter, a volume checked
                        ' against 0.00001, and a rate checked against this pump's minimum rate.
                        ' Valid rows turn lime, and the others, empty cells included, turn red
                        ' and set Alert.
                        If IsAlpha(dgvPA.Rows(i).Cells(0).Value.ToString) And
                          IsDouble(Convert.ToString(dgvPA.Rows(i).Cells(1).Value), 0.00001, Double.MaxValue) And
                          IsDouble(Convert.ToString(dgvPA.Rows(i).Cells(2).Value), Pump.MinimumRate(PAProg.Address), Double.MaxValue) Then
                            TotalDataLines += 1
                            dgvPA.Rows(i).DefaultCellStyle.BackColor = Color.Lime
                        Else
                            dgvPA.Rows(i).DefaultCellStyle.BackColor = Color.Red
                            Alert = True
                        End If
                    Else
                        Exit For
                    End If
                Next i
                If Alert Then
                    If MessageBox.Show("Rows in RED have invalid data.  Do you want to continue and run the experiment?", "Varify Input Data",
                          MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        ' The default button is No, so pressing Enter cancels the start.
                        Return False
                    End If
                End If
            Catch ex As Exception
            End Try
            ' The rows scanned, red ones among them; valid rows after a red one still run.
            StoppedAt = i

            ' Clears the lime and red marks from the rows scanned.
            For i = 0 To StoppedAt - 1
                dgvPA.Rows(i).DefaultCellStyle.BackColor = Color.White
            Next

            ' The interval is raised to at least one second per data row. For example, four rows
            ' with an interval of 2 becomes 4, and the text box is updated to match.
            If PAProg.AliquoteTime < TotalDataLines Then
                txbPAMinInterval.Text = TotalDataLines.ToString
                PAProg.AliquoteTime = TotalDataLines
            End If

            PAProg.VolumeNeededPerCycle = 0
            PAProg.TotalVolumeNeededForExperiment = 0
            ' Converts the inlet letter into a port number counting from 1, so "A" gives 1 and "C"
            ' gives 3.
            PAProg.InletPort = AscW(cbxPAPump1Inlet.SelectedItem.ToString) - AscW("A"c) + 1
            PAProg.FillSpeed = CDbl(txbPAFill1Rate.Text)

            For i = 0 To StoppedAt - 1       'Assign the data to the PAProg.PAStep structure
                ' The same checks as the scan, so a red row the user ran anyway is left out.
                If IsAlpha(dgvPA.Rows(i).Cells(0).Value.ToString) And
                   IsDouble(Convert.ToString(dgvPA.Rows(i).Cells(1).Value), 0.00001, Double.MaxValue) And
                   IsDouble(Convert.ToString(dgvPA.Rows(i).Cells(2).Value), Pump.MinimumRate(PAProg.Address), Double.MaxValue) Then
                    PAProg.PAStep(i).DispensePort = AscW(dgvPA.Rows(i).Cells(0).Value.ToString) - AscW("A"c) + 1
                    PAProg.PAStep(i).TotalVolume = CDbl(dgvPA.Rows(i).Cells(1).Value.ToString)
                    PAProg.PAStep(i).Rate_mlmin = CDbl(dgvPA.Rows(i).Cells(2).Value.ToString)
                    ' The rate is in ml/min and the interval in seconds. For example, 0.6 ml/min
                    ' with a 30 s interval gives 0.6 × 30 / 60 = 0.3 ml per cycle.
                    PAProg.PAStep(i).AliquoteVolume = (PAProg.PAStep(i).Rate_mlmin * PAProg.AliquoteTime) / 60

                    ' A step needing less than one aliquot gets its whole volume in a single
                    ' cycle. For example, a total of 0.2 ml caps the 0.3 ml aliquot at 0.2.
                    If PAProg.PAStep(i).AliquoteVolume > PAProg.PAStep(i).TotalVolume Then
                        PAProg.PAStep(i).AliquoteVolume = PAProg.PAStep(i).TotalVolume
                    End If
                    PAProg.PAStep(i).IsPaused = False
                    dgvPA.Rows(i).Cells(4).Value = "Ready"
                    ' VolumeNeededPerCycle is the sum of all aliquots, which PATimer_Tick compares
                    ' with the syringe contents before each cycle.
                    PAProg.VolumeNeededPerCycle += PAProg.PAStep(i).AliquoteVolume
                    PAProg.TotalVolumeNeededForExperiment += PAProg.PAStep(i).TotalVolume
                    PAProg.PAStep(i).TotalVolumeDispensed = 0.0
                    PAProg.PAStep(i).HasData = True
                Else
                    PAProg.PAStep(i).HasData = False
                End If
            Next i
            PAProg.VolumeRemainingInExperiment = PAProg.TotalVolumeNeededForExperiment
        Catch ex As Exception
            MessageBox.Show("An error occured reading the addition table.  Correct the error and start the program again.",
                    "Table Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Starts a parallel run: it validates the table, locks the controls, fills the syringe once,
    ''' marks the rows and starts both timers.
    ''' </summary>
    Private Sub mnuPAStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPAStart.Click
        Dim i As Integer
        If Not LoadPADGV() Then
            Exit Sub
        End If
        Try
            ClosePrimeBox()
            mnuPAStart.Enabled = False
            mnuPAReset.Enabled = False
            LockTabPages(tabParallelAddition)
            'Now preapare the pump to push liquid to the reaction vessel, run any solids inletsright now
            Pump.Port(PAProg.Address, PAProg.InletPort, True)
            Pump.Speed(PAProg.Address, PAProg.FillSpeed)
            ' The first fill is the whole syringe, or only the experiment's total volume if that
            ' is smaller. For example, 3.2 ml total with a 5 ml syringe withdraws 3.2.
            If PAProg.TotalVolumeNeededForExperiment >= Pump.SyrigeSize(PAProg.Address) Then
                Pump.Fill(PAProg.Address, True)
            Else
                Pump.Withdraw(PAProg.Address, PAProg.TotalVolumeNeededForExperiment, True)
            End If
            Pump.Speed(PAProg.Address, 0)
            'Mark all steps that aren't finished as running
            For i = 0 To dgvPA.Rows.Count - 1
                If PAProg.PAStep(i).HasData Then
                    dgvPA.Rows(i).Cells(4).Value = "Running"
                End If
            Next

            PAProg.IsRunning = True
            PAProg.StartTime = Now
            lblPARunning.Visible = True
            dgvPA.ReadOnly = True
            txbPAMinInterval.ReadOnly = True
            PATimer.Interval = 100
            PASecondsTimer.Interval = 1000
            ' Setting NextAdditionTime to now makes the first cycle run on the first 100 ms tick.
            PAProg.NextAdditionTime = Now
            PATimer.Start()
            PASecondsTimer.Start()
        Catch ex As Exception
            ' A pump that fails at the start ends the run as End Experiment does.
            MessageBox.Show("An error occured in the program." & vbNewLine & ex.Message, "Program Abort", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            TerminateExpPA()
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the status column toggles a running row between "Running" and "Paused" while a run
    ''' is active. Rows showing "Ready" or "Done" are left alone.
    ''' </summary>
    Private Sub dgvPA_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) _
     Handles dgvPA.CellMouseUp
        If e.ColumnIndex = 4 AndAlso e.RowIndex >= 0 Then       'In the pause column
            If PAProg.IsRunning Then
                If PAProg.PAStep(e.RowIndex).HasData Then
                    If dgvPA.Rows(e.RowIndex).Cells(4).Value.ToString = "Running" Then
                        ' A paused row is skipped during delivery, but its aliquot still counts
                        ' toward VolumeNeededPerCycle.
                        PAProg.PAStep(e.RowIndex).IsPaused = True
                        dgvPA.Rows(e.RowIndex).Cells(4).Value = "Paused"
                    ElseIf dgvPA.Rows(e.RowIndex).Cells(4).Value.ToString = "Paused" Then
                        PAProg.PAStep(e.RowIndex).IsPaused = False
                        dgvPA.Rows(e.RowIndex).Cells(4).Value = "Running"
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub PASecondsTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles PASecondsTimer.Tick
        ' Shows the time elapsed since PAProg.StartTime.
        txbPARuntime.Text = FormatTime(Now.Subtract(PAProg.StartTime), True, True, True, True, False)
    End Sub

    ''' <summary>
    ''' Runs one addition cycle when NextAdditionTime is reached. The timer stays stopped for the
    ''' length of the cycle and is restarted only if volume remains, so a cycle never overlaps the
    ''' next tick.
    ''' </summary>
    Private Sub PATimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles PATimer.Tick
        Dim rowCounter As Integer
        Dim TotalVolumeAdded As Double
        'This Timer_tick restarts the timer so that tics take place every 100 milliseconds
        If Now >= PAProg.NextAdditionTime Then
            PATimer.Stop()
            ' The next cycle is timed from the start of this one. For example, with a 30 s
            ' interval and a 5 s cycle, the next cycle begins 25 s after this one ends.
            PAProg.NextAdditionTime = Now.AddSeconds(PAProg.AliquoteTime)
            'This Timer_tick manages the delivery of volumes and itself pauses and starts so that only one service is available at a time
            If PAProg.IsRunning Then    'No need to do anything if we aren't running
                'Check to see if there is enough liquid to run the next addition cycle.  If there isn't then refill, if possible
                If Pump.CurrentVolume(PAProg.Address) < PAProg.VolumeNeededPerCycle Then    'If the cycle can't be run, prefill the pump
                    Pump.Port(PAProg.Address, PAProg.InletPort, True)
                    Pump.Speed(PAProg.Address, PAProg.FillSpeed)
                    ' The refill takes in a full syringe, or only what the experiment still needs
                    ' if that is smaller.
                    If PAProg.VolumeRemainingInExperiment >= Pump.SyringeSize(PAProg.Address) Then
                        Pump.Fill(PAProg.Address, True)
                    Else
                        Pump.Withdraw(PAProg.Address, PAProg.VolumeRemainingInExperiment, True)
                    End If
                    Pump.Speed(PAProg.Address, 0)
                End If

                'Perform the aliquote volume delivery
                TotalVolumeAdded = 0
                For rowCounter = 0 To dgvPA.Rows.Count - 1
                    ' Finished rows (HasData False) and paused rows get no aliquot this cycle, and no row does
                    ' once End Experiment has stopped the run during this cycle.
                    If PAProg.PAStep(rowCounter).HasData And Not (PAProg.PAStep(rowCounter).IsPaused) And PAProg.IsRunning Then
                        'Add the aliquote
                        Pump.Port(PAProg.Address, PAProg.PAStep(rowCounter).DispensePort, True)
                        Pump.Dispense(PAProg.Address, PAProg.PAStep(rowCounter).AliquoteVolume, True)

                        TotalVolumeAdded += PAProg.PAStep(rowCounter).AliquoteVolume
                        PAProg.PAStep(rowCounter).TotalVolumeDispensed += PAProg.PAStep(rowCounter).AliquoteVolume                       'Add the added volume to the volume added data
                        dgvPA.Rows(rowCounter).Cells(3).Value = Format(PAProg.PAStep(rowCounter).TotalVolumeDispensed, "0.000")       'Put the volume in the gridview
                        ' Uses a 0.001 tolerance in place of exact equality. For example, a 1.0 ml
                        ' total delivered in 0.25 ml aliquots is done after the fourth cycle, and
                        ' its aliquot is then dropped from the per-cycle need.
                        Dim volumeLeft As Double = PAProg.PAStep(rowCounter).TotalVolume - PAProg.PAStep(rowCounter).TotalVolumeDispensed
                        If System.Math.Abs(volumeLeft) < 0.001 Then
                            PAProg.VolumeNeededPerCycle -= PAProg.PAStep(rowCounter).AliquoteVolume
                            PAProg.PAStep(rowCounter).HasData = False
                            dgvPA.Rows(rowCounter).Cells(4).Value = "Done"
                        ElseIf volumeLeft < PAProg.PAStep(rowCounter).AliquoteVolume Then
                            ' Less than an aliquot left: the row's last aliquot is only what it
                            ' still needs, 0.1 ml of a 0.6 ml total in 0.25 ml aliquots.
                            PAProg.VolumeNeededPerCycle -= PAProg.PAStep(rowCounter).AliquoteVolume - volumeLeft
                            PAProg.PAStep(rowCounter).AliquoteVolume = volumeLeft
                        End If
                    End If
                Next rowCounter
                If Not PAProg.IsRunning Then Exit Sub
                PAProg.VolumeRemainingInExperiment -= TotalVolumeAdded
                ' The run ends once less than 0.001 ml remains. Otherwise the timer restarts for
                ' the next cycle.
                If PAProg.VolumeRemainingInExperiment < 0.001 Then
                    TerminateExpPA()
                Else
                    PATimer.Start()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends the parallel run at any point by calling TerminateExpPA, the same routine a finished
    ''' run calls.
    ''' </summary>
    Private Sub mnuPAEnd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPAEnd.Click
        TerminateExpPA()
    End Sub

End Class
