Imports ObdeVanDLL
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Multiplies the requested rate by the factor from UpdateLimitViolations. A zero product stops
    ''' the module, and the function returns False for as long as the product stays zero. Otherwise
    ''' it returns True, and it only touches the pump when it is recovering from an earlier stop.
    ''' </summary>
    Public Function AdjustAdditionSpeed(ByVal rate As Double, ByVal address As Integer) As Boolean
        ' A Static local keeps its value between calls. It is one flag per form instance, shared
        ' by every address passed in, so a stop caused through one address is remembered when a
        ' later call names another.
        Static ModuleStalled As Boolean = False
        ' function maintains the addition speed to be the overall rate before the limits were reached.
        '  If the limits were reached, the addition continues at the same rate to keep the delivery pressure constant.
        Dim MultRate As Double
        Dim ReturnValue As Boolean = True

        ' Example: rate 2 ml/min with a factor of 0.5 gives 1, and any factor of 0 gives 0
        ' whatever the rate is.
        MultRate = rate * UpdateLimitViolations()

        ' Terminate is sent only on the first zero result after a normal period, so repeated calls
        ' with a zero factor do not keep resending it.
        If MultRate = 0 Then
            If ModuleStalled = False Then
                Pump.Terminate(address)
                ModuleStalled = True
            End If
            ReturnValue = False
        Else
            ' When the module was not stopped, a nonzero MultRate changes nothing here and the
            ' module keeps the speed it already has.
            If ModuleStalled Then
                If MultRate < 60 Then MultRate = 60
                If ModuleStalled Then
                    ' On recovery the unscaled requested rate is restored and Home is issued. The
                    ' flag is then cleared so that the next zero factor terminates the module
                    ' again.
                    Pump.Speed(address, rate)
                    Pump.Home(address, False, False)
                    ModuleStalled = False
                Else
                    Pump.Speed(address, MultRate)
                End If
            End If
        End If

        Return ReturnValue
    End Function

    ''' <summary>
    ''' If the text is not a number inside the module's own minimum and maximum rates, it is
    ''' replaced with the module's default speed to two decimals. e.Cancel is never set, so focus
    ''' still leaves the box.
    ''' </summary>
    Private Sub txbTAFillRate_mlmin_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txbTAFillRate_mlmin.Validating

        If IsDouble(txbTAFillRate_mlmin.Text, Pump.MinimumRate(TAData.Address1), Pump.MaximumRate(TAData.Address1)) = False Then txbTAFillRate_mlmin.Text = Format(Pump.DefaultSpeed(TAData.Address1), "0.00")
    End Sub

    ''' <summary>
    ''' Pump.PauseRun is a single flag shared with the multi-reagent pause menu, so pausing from
    ''' either menu pauses the same delivery. The menu text always names the action the next click
    ''' will take.
    ''' </summary>
    Private Sub mnuTAPause_Click(sender As Object, e As EventArgs) Handles mnuTAPause.Click
        If Pump.PauseRun = False Then
            mnuTAPause.Text = "Resume Delivery"
            Pump.PauseRun = True
        Else
            mnuTAPause.Text = "Pause Delivery"
            Pump.PauseRun = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the sixteen multi-reagent step rows. Each row's address combo lists "None" first and
    ''' then every module found between 1 and 16 in ascending order. The value-change handler is
    ''' attached only at the end, so filling the rows does not run the address logic.
    ''' </summary>
    Public Sub InitMultiReagentControls()
        Dim i As Integer
        Dim Temp As Integer

        ' Column use across this form: 0 address, 1 step type, 2 inlet port, 3 outlet port, 4
        ' volume, 5 rate, 6 refill rate, 7 pause, 8 temperature, 9 the cell handed to
        ' TimedDispense.
        dgvMR.Rows.Add(16)
        dgvMR.RowHeadersWidth = 80

        For i = 0 To 15 Step 1
            dgvMR.Rows(i).HeaderCell.Value = "Step " & (i + 1).ToString
            CType(dgvMR.Rows(i).Cells(0), DataGridViewComboBoxCell).Items.Add("None")
            For Temp = 1 To 16 Step 1
                If Pump.IsModulePresent(Temp) Then CType(dgvMR.Rows(i).Cells(0), DataGridViewComboBoxCell).Items.Add(Temp.ToString)
            Next
        Next

        'hide address and rate 2
        dgvMR.Columns(1).Visible = False
        ' Columns 1 and 8 cannot be edited while hidden. A row typed by hand therefore leaves
        ' column 1 empty, and GetMRProgramStep maps that to a pump step. Temperature, heating and
        ' cooling steps need column 1 to be filled some other way, such as by PopulateTable.
        dgvMR.Columns(8).Visible = False

        btnMRPrime.BackColor = GetColor(100, 0, 60, 0)
        btnMRPrime.ForeColor = GetColor(0, 60, 100, 40)
        DGVSupport.SizeTable(dgvMR, 0, 0, False, False, False, 6, 0)
        AddHandler dgvMR.CellValueChanged, AddressOf dgvMR_CellValueChanged
    End Sub

    ''' <summary>
    ''' Reacts only to changes in the address column. A row below an untouched row, whose value is
    ''' Nothing, is forced back to "None", so a program cannot have a gap before its steps. A
    ''' previous row holding "None" does not block this.
    ''' </summary>
    Private  Sub dgvMR_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Dim Address As Integer
        Dim x As Double
        Dim temp As String

        'make sure this is for addess1
        If e.ColumnIndex = 0 Then
            If e.RowIndex > 0 Then
                'check to make sure that the previous value in this column is NOT nothing. 
                ' If it is NOTHING, then set this row to NOTHING and exit the routine which makes the everything blank after it.
                If dgvMR.Rows(e.RowIndex - 1).Cells(0).Value Is Nothing Then
                    dgvMR.Rows(e.RowIndex).Cells(0).Value = "None"  'set this current cell to none.
                    Exit Sub
                End If
            End If
            ' The handler is detached while this row is rewritten so that its own writes do not
            ' re-enter this routine. It is reattached just before the method ends.
            RemoveHandler dgvMR.CellValueChanged, AddressOf dgvMR_CellValueChanged
            temp = dgvMR.Rows(e.RowIndex).Cells(0).Value.ToString
            ' "None", blank text or any number outside 1 to 16 fails here and takes the branch
            ' that clears the row.
            If IsInteger(temp, 1, 16) Then
                Address = CInt(dgvMR.Rows(e.RowIndex).Cells(0).Value.ToString)
                LoaddgvComboBoxes(CType(dgvMR.Rows(e.RowIndex).Cells(2), DataGridViewComboBoxCell), Address) 'inlet ports
                LoaddgvComboBoxes(CType(dgvMR.Rows(e.RowIndex).Cells(3), DataGridViewComboBoxCell), Address) 'outlet ports
                'set default refill rate
                dgvMR.Rows(e.RowIndex).Cells(6).Value = Format(Pump.MaximumRate(Address) / 3, "0.000")
                dgvMR.Rows(e.RowIndex).Cells(7).Value = "0"

                lblMRMaxRate.Text = "Maximum Delivery Rate (ml/min): " & Format(Pump.MaximumRate(Address), "0.000")
                ' The label's precision follows the rate's size so small minimums keep their
                ' digits: 0.005 shows "0.0050", 0.0005 shows "0.00050", and 0.00005 shows
                ' "0.000050".
                x = Pump.MinimumRate(Address)
                If x >= 0.001 Then
                    lblMRMinRate.Text = "Minimum Delivery Rate (ml/min): " & Format(x, "0.0000") & " ml/min"
                ElseIf x >= 0.0001 Then
                    lblMRMinRate.Text = "Minimum Delivery Rate (ml/min): " & Format(x, "0.00000") & " ml/min"
                Else
                    lblMRMinRate.Text = "Minimum Delivery Rate (ml/min): " & Format(x, "0.000000") & " ml/min"
                End If
            Else
                'clear all row data
                dgvMR.Rows(e.RowIndex).Cells(2).Value = Nothing
                dgvMR.Rows(e.RowIndex).Cells(3).Value = Nothing
                ' Only the refill and pause values are blanked here; the volume and rate in
                ' columns 4 and 5 keep whatever was entered.
                dgvMR.Rows(e.RowIndex).Cells(6).Value = ""
                dgvMR.Rows(e.RowIndex).Cells(7).Value = ""
            End If
            AddHandler dgvMR.CellValueChanged, AddressOf dgvMR_CellValueChanged
        End If
    End Sub

    ''' <summary>
    ''' Uses the same Pump.PauseRun flag as the TA pause menu, so the two menu captions can disagree
    ''' with each other while the flag itself stays consistent.
    ''' </summary>
    Private Sub mnuMRPause_Click(sender As Object, e As EventArgs) Handles mnuMRPause.Click
        If Pump.PauseRun = False Then
            mnuMRPause.Text = "Resume Delivery"
            Pump.PauseRun = True
        Else
            mnuMRPause.Text = "Pause Delivery"
            Pump.PauseRun = False
        End If

    End Sub

    ''' <summary>
    ''' Refuses to start if any present syringe holds volume. It then reads the rows in order into
    ''' ProgSteps until the first empty or "None" address and checks each pump step's rates. After
    ''' the user confirms, it checks that a temperature controller is present for any non-pump step
    ''' and runs the steps one after another. Every exit path re-enables the prime button, and after
    ''' a run the menus and grid are unlocked.
    ''' </summary>
    Private Sub mnuMR_Start_Click(sender As Object, e As EventArgs) Handles mnuMR_Start.Click
        Dim ProgSteps(15) As MyMRStep
        Dim i As Integer
        ' Stays 16 when all sixteen rows hold steps, so later loops up to FirstEmptyItem - 1 then
        ' cover every row.
        Dim FirstEmptyItem As Integer = 16
        Dim CellStyle As DataGridViewCellStyle = New DataGridViewCellStyle
        Dim InputOK As Boolean
        Dim Temp As String
        Dim PauseEndTime As Date
        Dim Col As Integer
        Dim Row As Integer

        ClosePrimeBox()
        btnMRPrime.Enabled = False

        ' This red style is applied to the first rate or refill cell that is out of range.
        CellStyle.BackColor = Color.Red

        'check for any syringe volumes previously in the syringe
        For i = 1 To 16 Step 1
            If Pump.IsModulePresent(i) Then
                If Pump.CurrentVolume(i) > 0 Then
                    MessageBox.Show("The syringe has some content it in.   Empty the syringe and then start the experiment again.", "Syringe Not at Home", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    btnMRPrime.Enabled = True
                    Exit Sub
                End If
            End If
        Next

        ' True here means the input is acceptable; a rate out of range sets it to False. The same
        ' variable later holds TimedDispense's result, where False marks an aborted step.
        InputOK = True
        Try
            ' Commits the cell still being edited so that its typed value is the one read below.
            dgvMR.EndEdit()
            dgvMR.CommitEdit(DataGridViewDataErrorContexts.Commit)
            Application.DoEvents()
            ' Parsing stops at the first blank or "None" address, so rows filled in after such a
            ' gap are never read or run.
            For i = 0 To 15 Step 1
                If dgvMR.Rows(i).Cells(0).Value Is Nothing Then
                    ProgSteps(i).HasData = False
                    FirstEmptyItem = i
                    Exit For
                End If
                Temp = dgvMR.Rows(i).Cells(0).Value.ToString
                If Temp = "None" Or Temp = "" Then
                    ProgSteps(i).HasData = False
                    FirstEmptyItem = i
                    Exit For
                Else
                    ProgSteps(i).HasData = True

                    ProgSteps(i).StepType = GetMRProgramStep(i)
                    If ProgSteps(i).StepType = MRTypeEnum.PumpStep Then
                        Temp = dgvMR.Rows(i).Cells(2).Value.ToString
                        ' Port letters become numbers by subtracting 64 from the character code:
                        ' "A" (65) gives 1 and "C" (67) gives 3.
                        ProgSteps(i).InletPort = AscW(Temp) - 64 'convert from ASCII to integer
                        Temp = dgvMR.Rows(i).Cells(3).Value.ToString
                        ProgSteps(i).OutletPort = AscW(Temp) - 64 'convert from ASCII to integer
                        ' These are implicit conversions from the cell values. Non-numeric text,
                        ' or a port cell with no value, throws, and the exception is reported as a
                        ' table input error.
                        ProgSteps(i).Address = dgvMR.Rows(i).Cells(0).Value
                        ProgSteps(i).Volume_ml = dgvMR.Rows(i).Cells(4).Value
                        ProgSteps(i).Rate_mlmin = dgvMR.Rows(i).Cells(5).Value
                        ' The first rate outside the module's range is marked red and parsing
                        ' stops there. The later check on InputOK then ends the start without
                        ' any message.
                        If (ProgSteps(i).Rate_mlmin < Pump.MinimumRate(ProgSteps(i).Address)) Or (ProgSteps(i).Rate_mlmin > Pump.MaximumRate(ProgSteps(i).Address)) Then
                            InputOK = False
                            dgvMR.Rows(i).Cells(5).Style = CellStyle
                            Exit For
                        End If
                        ProgSteps(i).RefillRate_mlmin = dgvMR.Rows(i).Cells(6).Value
                        If (ProgSteps(i).RefillRate_mlmin < Pump.MinimumRate(ProgSteps(i).Address)) Or (ProgSteps(i).RefillRate_mlmin > Pump.MaximumRate(ProgSteps(i).Address)) Then
                            InputOK = False
                            dgvMR.Rows(i).Cells(6).Style = CellStyle
                            Exit For
                        End If
                        ' A pause that is not a non-negative number is taken as 0 rather than
                        ' reported as an error.
                        If IsDouble(dgvMR.Rows(i).Cells(7).Value.ToString, 0, Double.MaxValue) Then
                            ProgSteps(i).Pause_min = dgvMR.Rows(i).Cells(7).Value
                        Else
                            ProgSteps(i).Pause_min = 0
                        End If
                    ElseIf ProgSteps(i).StepType = MRTypeEnum.TempStep Then
                        ProgSteps(i).Temperature = dgvMR.Rows(i).Cells(8).Value
                    ElseIf ProgSteps(i).StepType = MRTypeEnum.CoolingStep Then
                        ProgSteps(i).Temperature = dgvMR.Rows(i).Cells(8).Value
                    ElseIf ProgSteps(i).StepType = MRTypeEnum.HeatingStep Then
                        ProgSteps(i).Temperature = dgvMR.Rows(i).Cells(8).Value
                    Else
                        ' A step type of None ends the program at this row, the same as an empty
                        ' address.
                        ProgSteps(i).HasData = False
                        FirstEmptyItem = i
                        Exit For
                    End If
                End If

            Next i
        Catch exc As Exception
            MessageBox.Show("There is an error in the input tables content.  Correct the error and start the program again.", "Table Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            btnMRPrime.Enabled = True
            Exit Sub                'exit the start process
        End Try

        If InputOK = False Then
            btnMRPrime.Enabled = True
            Exit Sub
        End If

        If ProgSteps(0).HasData = False Then
            MessageBox.Show("The program has no steps.", "Program Data", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            btnMRPrime.Enabled = True
            Exit Sub                'exit the start process
        End If

        ' i still holds the count of parsed steps. Exit For leaves it at the first empty row's
        ' index, and a full table leaves it at 16. For example, three filled rows followed by
        ' "None" gives "3 steps".
        If MessageBox.Show("The current program has " & i.ToString & " steps.   Is this correct?.   Start now?", "Program Ready", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
            btnMRPrime.Enabled = True
            Exit Sub
        End If

        CellStyle.BackColor = Color.White
        ' Resets columns 0 to 9 of every program row to white, removing red marks left by earlier
        ' failed starts.
        For i = 0 To (FirstEmptyItem - 1) Step 1
            For Col = 0 To 9 Step 1
                dgvMR.Rows(i).Cells(Col).Style = CellStyle
            Next Col
        Next i

        'make sure all temp probes are connected   If Not, then display the warning and dont run the program
        For i = 0 To (FirstEmptyItem - 1) Step 1
            ' A single heating, cooling or temperature step anywhere in the program is enough to
            ' require the controller before anything runs.
            If ProgSteps(i).StepType <> MRTypeEnum.PumpStep Then
                If MyTC.IsPresent = False Then
                    MessageBox.Show("The program requires a temperature controller to be present.   Connect the controller and then try to start the program again.", "J-GARLENOR Controller Required", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    btnMRPrime.Enabled = True
                    Exit Sub
                End If
            End If
        Next i


        ' While the run lasts, editing, saving, recalling, clearing and tab changes are disabled
        ' and only Abort is offered. The unlock code after this Try/Catch runs whether the steps
        ' finish, are aborted or throw.
        Try
            'make sure to wait for temp setpoint to be reached
            'remove all highlights in the datagridview
            LockTabPages(TabMultiReagent)
            mnuMRFile.Enabled = False
            mnuMRAboutTop.Enabled = False

            CellStyle.BackColor = Color.White

            dgvMR.ReadOnly = True
            mnuMR_Start.Enabled = False
            mnuMR_Abort.Enabled = True
            mnuClearSequence.Enabled = False
            mnuMR_Save.Enabled = False
            mnuMR_Recall.Enabled = False
            AllowTabToChange = False

            ' Steps run strictly in order, and each one holds this handler until it is finished.
            For i = 0 To (FirstEmptyItem - 1) Step 1
                If ProgSteps(i).HasData = False Then Exit For
                'set the row STEP number text
                txbMRStep.Text = (i + 1).ToString

                'remove present highlight
                For Row = 0 To 15 Step 1
                    dgvMR.Rows(Row).Selected = False
                Next Row

                'highlight current row
                dgvMR.Rows(i).Selected = True

                If ProgSteps(i).StepType = MRTypeEnum.PumpStep Then
                    ' The row's column 9 cell is passed along with the step's settings. A False
                    ' result makes the user choose between ending the whole program and going on
                    ' to the next step.
                    InputOK = TimedDispense(ProgSteps(i).Address, ProgSteps(i).Volume_ml, ProgSteps(i).Rate_mlmin, ProgSteps(i).InletPort, ProgSteps(i).OutletPort, dgvMR.Rows(i).Cells(9), ProgSteps(i).RefillRate_mlmin)
                    If InputOK = False Then   'if InputOK is false, then the program was aborted
                        If MessageBox.Show("Do you want to abort the remaining program?", "Step Abort Requested", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                            Exit For
                        Else
                            ' When the user continues, the module is switched to its inlet port,
                            ' its speed is set to 0 and it is homed before the next step begins.
                            Pump.Port(ProgSteps(i).Address, ProgSteps(i).InletPort, True)
                            Pump.Speed(ProgSteps(i).Address, 0)
                            Pump.Home(ProgSteps(i).Address, True, False)
                        End If
                    ElseIf ProgSteps(i).Pause_min > 0 Then
                        ' PauseEndTime holds the end of the pause. The pause cell shows the
                        ' countdown, and DoEvents keeps the form and its menus responsive.
                        ' Afterwards the cell gets back its original minutes, for example 1.5
                        ' shows "1.5".
                        PauseEndTime = Now.AddMinutes(ProgSteps(i).Pause_min)
                        Do While Now < PauseEndTime
                            dgvMR.Rows(i).Cells(7).Value = FormatTime(PauseEndTime.Subtract(Now), False, True, True, True, False)
                            Application.DoEvents()
                        Loop
                        dgvMR.Rows(i).Cells(7).Value = Format(ProgSteps(i).Pause_min, "0.0")
                        dgvMR.Rows(i).Selected = False
                    End If
                ElseIf ProgSteps(i).StepType = MRTypeEnum.TempStep Then
                    ' A temperature step only sends the setpoint and moves straight on without
                    ' waiting for it.
                    MyTC.Cont.MyMeter.SetSetpoint(ProgSteps(i).Temperature)
                ElseIf ProgSteps(i).StepType = MRTypeEnum.HeatingStep Then
                    MyTC.Cont.MyMeter.SetSetpoint(ProgSteps(i).Temperature)
                    ' Polls every 2 seconds until the reading is no more than 0.5 degrees below
                    ' the target; with a target of 60, the run continues once the reading is 59.5
                    ' or higher.
                    Do While MyTC.Cont.MyMeter.Data.Temperature < (ProgSteps(i).Temperature - 0.5)
                        DelayMS(2000)
                    Loop
                ElseIf ProgSteps(i).StepType = MRTypeEnum.CoolingStep Then
                    MyTC.Cont.MyMeter.SetSetpoint(ProgSteps(i).Temperature)
                    ' Mirror of the heating wait: with a target of 10, the run continues once the
                    ' reading is 10.5 or lower.
                    Do While MyTC.Cont.MyMeter.Data.Temperature > (ProgSteps(i).Temperature + 0.5)
                        DelayMS(2000)
                    Loop
                End If
            Next i

        Catch ex As Exception
            ' An exception with the message "Abort Requested" ends the run silently, and any other
            ' exception is shown. Either way the remaining steps are skipped.
            If ex.Message = "Abort Requested" Then
            Else
                MessageBox.Show("An error occured in the program." & vbNewLine & ex.Message, "Program Abort", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End Try


        UnlockTabpages()

        mnuMRFile.Enabled = True
        mnuMRAboutTop.Enabled = True
        dgvMR.ReadOnly = False
        mnuMR_Start.Enabled = True
        mnuClearSequence.Enabled = True
        mnuMR_Abort.Enabled = False
        mnuMR_Save.Enabled = True
        mnuMR_Recall.Enabled = True
        AllowTabToChange = True

        btnMRPrime.Enabled = True
    End Sub

    ''' <summary>
    ''' Maps the text in column 1 to a step type using exact, case-sensitive matches. Unrecognised
    ''' text, and an empty cell whose ToString throws and is caught, both become a pump step. Only
    ''' the exact text "None" yields None.
    ''' </summary>
    Public Function GetMRProgramStep(ByVal line As Integer) As frmMain.MRTypeEnum
        ' the possible types of data in each row of the spreadsheet are:
        '                Temperature, cool to temp, heat to temp, pump step, None 
        Dim Temp As String

        Try
            Temp = dgvMR.Rows(line).Cells(1).Value.ToString
            If Temp = "Temperature" Then
                Return MRTypeEnum.TempStep
            ElseIf Temp = "Cool to Temp" Then
                Return MRTypeEnum.CoolingStep
            ElseIf Temp = "Heat to Temp" Then
                Return MRTypeEnum.HeatingStep
            ElseIf Temp = "Pump Step" Then
                Return MRTypeEnum.PumpStep
            ElseIf Temp = "None" Then
                Return MRTypeEnum.None
            Else
                Return MRTypeEnum.PumpStep
            End If


        Catch ex As Exception
            Return MRTypeEnum.PumpStep
        End Try
    End Function

    ''' <summary>
    ''' Ends any edit in progress so the active cell is cleared too. Columns 0 to 9 of every row are
    ''' blanked with the handler detached, so the address logic does not run for each cleared cell.
    ''' </summary>
    Private Sub mnuClearSequence_Click(sender As Object, e As EventArgs) Handles mnuClearSequence.Click
        Dim i As Integer
        Dim Temp As Integer

        dgvMR.EndEdit()
        RemoveHandler dgvMR.CellValueChanged, AddressOf dgvMR_CellValueChanged

        For i = 0 To dgvMR.RowCount - 1 Step 1
            For Temp = 0 To 9 Step 1
                dgvMR.Rows(i).Cells(Temp).Value = ""
            Next
        Next

        AddHandler dgvMR.CellValueChanged, AddressOf dgvMR_CellValueChanged
    End Sub

    ''' <summary>
    ''' Abort is enabled only during a run. It can be clicked then because the waits in the start
    ''' handler call DoEvents.
    ''' </summary>
    Private Sub mnuMR_Abort_Click(sender As Object, e As EventArgs) Handles mnuMR_Abort.Click
        Pump.Terminate(0)
        GlobalAbortFlag = True
    End Sub

    ''' <summary>
    ''' Moving focus off the grid and calling DoEvents finishes any pending edit before saving.
    ''' InputBox returns an empty string on Cancel, so cancelling and entering a blank name both
    ''' skip the save.
    ''' </summary>
    Private Sub mnuMR_Save_Click(sender As Object, e As EventArgs) Handles mnuMR_Save.Click
        Dim x As String
        dgvMR.EndEdit()
        txbMRStep.Focus()
        Application.DoEvents()

        x = InputBox("Enter a name for this method:", "Save User Method")    'opens dialog box 
        If x = "" Then Exit Sub
        DGVSupport.SaveTable(dgvMR, DefaultPath & "\MultiRampMethods.txt", x, "")
    End Sub

    Private Sub mnuMR_Recall_Click(sender As Object, e As EventArgs) Handles mnuMR_Recall.Click
        Try
            ' The error message names DGVSupport.LastSelectedMethod, the method the user picked
            ' during this recall.
            DGVSupport.PopulateTable(dgvMR, DefaultPath & "\MultiRampMethods.txt", "")
            Application.DoEvents()
        Catch ex As Exception
            MessageBox.Show("Error recalling method: " & DGVSupport.LastSelectedMethod, "Recall Not Completed", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub mnuMR_Delete_Click(sender As Object, e As EventArgs) Handles mnuMR_Delete.Click
        Try
            ' DisplayTableNames must run first, because the delete uses
            ' DGVSupport.LastSelectedMethod, which holds the user's choice from that list.
            DGVSupport.DisplayTableNames(DefaultPath & "\MultiRampMethods.txt")
            DGVSupport.DeleteTableMethod(DefaultPath & "\MultiRampMethods.txt", DGVSupport.LastSelectedMethod)
            Application.DoEvents()
        Catch ex As Exception
            MessageBox.Show("Error recalling method.", "Recall Not Completed", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try

    End Sub

    ''' <summary>
    ''' With exactly one module the concurrent-addition tab is removed, because two pumps are
    ''' needed. Otherwise each pump gets eight step slots (ReDim 7 gives indexes 0 to 7), an address
    ''' list of present modules and eight grid rows. The pause flag is also reset.
    ''' </summary>
    Public Sub InitConcurrentAdditionControls()
        Dim i As Integer

        If Pump.TotalModules = 1 Then
            TabControl1.TabPages.RemoveByKey("tabConcurrentAddition")
        Else
            ReDim CAInfo_1.StepData(7)
            ReDim CAInfo_2.StepData(7)

            For i = 1 To 16 Step 1
                If Pump.IsModulePresent(i) Then
                    cbxCAAddress1.Items.Add(i.ToString)
                    cbxCAAddress2.Items.Add(i.ToString)
                End If
            Next

            dgvCAPump1.Rows.Add(8)
            dgvCAPump2.Rows.Add(8)
            dgvCAPump1.RowHeadersWidth = 90
            dgvCAPump2.RowHeadersWidth = 90
            For i = 0 To 7 Step 1
                dgvCAPump1.Rows(i).HeaderCell.Value = "Step " & (i + 1).ToString
                dgvCAPump2.Rows(i).HeaderCell.Value = "Step " & (i + 1).ToString
            Next

            'setup the displayed datagrid
            DGVSupport.SizeTable(dgvCAPump1, 0, 0, False, False, False, 8, 0)
            DGVSupport.SizeTable(dgvCAPump2, 0, 0, False, False, False, 8, 0)

            CAPauseFlag = False

            Application.DoEvents()
        End If
    End Sub


    ''' <summary>
    ''' Choosing an address reloads the inlet and outlet port lists on all eight rows. It also
    ''' overwrites each row's delay with "0" and its rate with half the module's maximum; for
    ''' example, a maximum of 20 gives "10.000".
    ''' </summary>
    Private Sub cbxCAAddress1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxCAAddress1.SelectedIndexChanged
        Dim i As Integer
        Dim x As Double
        Try
            'get pump1 information
            CAInfo_1.Address = ExtractNumberFromString(cbxCAAddress1.SelectedItem.ToString)
            For i = 0 To 7 Step 1
                LoaddgvComboBoxes(CType(dgvCAPump1.Rows(i).Cells(0), DataGridViewComboBoxCell), CAInfo_1.Address)    'inlet ports
                LoaddgvComboBoxes(CType(dgvCAPump1.Rows(i).Cells(3), DataGridViewComboBoxCell), CAInfo_1.Address)    'outlet ports
                dgvCAPump1.Rows(i).Cells(4).Value = "0"     'initial delay is always set to zero.
                dgvCAPump1.Rows(i).Cells(5).Value = Format(Pump.MaximumRate(CAInfo_1.Address) / 2, "0.000")   'default rate to half of the max syringe rate.
            Next i
            lblCAMax1.Text = "Maximum Delivery Rate (ml/min): " & Format(Pump.MaximumRate(CAInfo_1.Address), "0.000")
            x = Pump.MinimumRate(CAInfo_1.Address)
            If x >= 0.001 Then
                lblCAMin1.Text = "Minimum Delivery Rate (ml/min): " & Format(x, "0.0000") & " ml/min"
            ElseIf x >= 0.0001 Then
                lblCAMin1.Text = "Minimum Delivery Rate (ml/min): " & Format(x, "0.00000") & " ml/min"
            Else
                lblCAMin1.Text = "Minimum Delivery Rate (ml/min): " & Format(x, "0.000000") & " ml/min"
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same steps as for pump 1, writing only to CAInfo_2, dgvCAPump2 and the pump-2 labels.
    ''' </summary>
    Private Sub cbxCAAddress2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxCAAddress2.SelectedIndexChanged
        Dim i As Integer
        Dim x As Double
        Try
            'get pump2 information
            CAInfo_2.Address = ExtractNumberFromString(cbxCAAddress2.SelectedItem.ToString)
            For i = 0 To 7 Step 1
                LoaddgvComboBoxes(CType(dgvCAPump2.Rows(i).Cells(0), DataGridViewComboBoxCell), CAInfo_2.Address)    'inlet ports
                LoaddgvComboBoxes(CType(dgvCAPump2.Rows(i).Cells(3), DataGridViewComboBoxCell), CAInfo_2.Address)    'outlet ports
                dgvCAPump2.Rows(i).Cells(4).Value = "0"     'initial delay is always set to zero.
                dgvCAPump2.Rows(i).Cells(5).Value = Format(Pump.MaximumRate(CAInfo_2.Address) / 2, "0.000")   'default rate to half of the max syringe rate.
            Next i
            lblCAMax2.Text = "Maximum Delivery Rate (ml/min): " & Format(Pump.MaximumRate(CAInfo_2.Address), "0.000")
            x = Pump.MinimumRate(CAInfo_2.Address)
            If x >= 0.001 Then
                lblCAMin2.Text = "Minimum Delivery Rate (ml/min): " & Format(x, "0.0000") & " ml/min"
            ElseIf x >= 0.0001 Then
                lblCAMin2.Text = "Minimum Delivery Rate (ml/min): " & Format(x, "0.00000") & " ml/min"
            Else
                lblCAMin2.Text = "Minimum Delivery Rate (ml/min): " & Format(x, "0.000000") & " ml/min"
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
