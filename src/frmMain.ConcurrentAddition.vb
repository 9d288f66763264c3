Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.IO.Ports
Imports ObdeVanDLL


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


''' <summary>
''' Saves both grids under one user-entered name, so a method always covers pump 1 and pump 2
''' together.
''' </summary>
Private Sub mnuCASave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCASave.Click

    Dim Answer As String

    ' SelectedIndex is -1 when no address is chosen, so nothing is saved until an address is
    ' picked.
    If cbxCAAddress1.SelectedIndex < 0 Then
        MessageBox.Show("You must specify the Pump Address for the table before a method can be recalled", "Method Recall", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        Exit Sub
    End If

    ' EndEdit commits a cell still being typed in; without it the last edit would not be in the
    ' saved table.
    dgvCAPump1.EndEdit()
    dgvCAPump2.EndEdit()
    ' Moving focus off the grids and pumping messages lets both grids leave edit mode before their
    ' contents are read.
    Me.lblCARunTimer.Focus()
    Application.DoEvents()

    Answer = InputBox("Enter a name for this method:", "Save User Method")

    ' InputBox returns an empty string when cancelled or left blank, and in that case nothing is
    ' written.
    If Answer <> "" Then
        ' Both files get the same method name, which lets Recall and Delete find the pair by one
        ' name.
        DGVSupport.SaveTable(Me.dgvCAPump1, Me.DefaultPath & "\ConcurrentAddition_1.txt", Answer, "")
        DGVSupport.SaveTable(Me.dgvCAPump2, Me.DefaultPath & "\ConcurrentAddition_2.txt", Answer, "")
    End If

End Sub


''' <summary>
''' Loads a saved method into both grids, table 1 from ConcurrentAddition_1.txt and table 2 from
''' ConcurrentAddition_2.txt.
''' </summary>
Private Sub mnuCARecall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCARecall.Click

    If cbxCAAddress1.SelectedIndex < 0 Then
        MessageBox.Show("You must specify the Pump Address for the table before a method can be recalled", "Method Recall", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        Exit Sub
    End If

    Try
        ' The empty name is passed for table 1 only; table 2 then receives
        ' DGVSupport.LastSelectedMethod, the name left by this first call, so both grids load the
        ' same method.
        DGVSupport.PopulateTable(Me.dgvCAPump1, Me.DefaultPath & "\ConcurrentAddition_1.txt", "")
        DGVSupport.PopulateTable(Me.dgvCAPump2, Me.DefaultPath & "\ConcurrentAddition_2.txt", DGVSupport.LastSelectedMethod)
        Application.DoEvents()

    Catch ex As Exception
        ' Any failure in either load lands here and reports the last selected name; a grid may
        ' already hold the new table 1 data when table 2 fails.
        Call MessageBox.Show("Error recalling method: " & ObdeVan.DGVSupport.LastSelectedMethod, "Recall Not Completed", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End Try

End Sub


''' <summary>
''' Removes one named method from both storage files, so the two files keep matching entries.
''' </summary>
Private Sub mnuCADelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCADelete.Click
    Try
        If cbxCAAddress1.SelectedIndex < 0 Then
            MessageBox.Show("You must specify the Pump Address for the table before a method can be recalled", "Method Recall", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' The name list shown comes from file 1 only; the name left in LastSelectedMethod is then
        ' deleted from both files.
        DGVSupport.DisplayTableNames(Me.DefaultPath & "\ConcurrentAddition_1.txt")

        DGVSupport.DeleteTableMethod(Me.DefaultPath & "\ConcurrentAddition_1.txt", DGVSupport.LastSelectedMethod)
        DGVSupport.DeleteTableMethod(Me.DefaultPath & "\ConcurrentAddition_2.txt", DGVSupport.LastSelectedMethod)
        Application.DoEvents()

    Catch ex As Exception
        Call MessageBox.Show("Error recalling method.", "Recall Not Completed", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End Try

End Sub


''' <summary>
''' Handles values the grid cannot display, for example a recalled cell value that is not one of a
''' combo column's items, with a message instead of the grid's own exception dialog.
''' </summary>
Private Sub dgvCAPump1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvCAPump1.DataError

    MessageBox.Show("The data being added to the table is not compaitible with the Pump Address selected for the table", "Data Recall Error", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

End Sub


''' <summary>
''' Checks both tables, starts both pumps on step 0, then loops on the UI thread advancing each pump
''' by time until both are inactive, an abort is requested or an exception occurs.
''' </summary>
Private Sub mnuCAStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCAStart.Click
    Dim i As Integer
    Dim Volume As Double
    Dim tempString As String
    Dim StepCount As Integer

    ClosePrimeBox()

    ' Two tables on the same address would drive one pump with two programs, so the run is
    ' refused.
    If CAInfo_1.Address = CAInfo_2.Address Then
        MessageBox.Show("The pump addresses for the two tables can not be the same.", "Address Error", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        Exit Sub

    ElseIf (Pump.CurrentVolume(Me.CAInfo_1.Address) > 0) Or (Pump.CurrentVolume(Me.CAInfo_2.Address) > 0) Then
        MessageBox.Show("The syringe has some content it in.   Empty the syringe and then start the experiment again.", "Syringe Not at Home", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Exit Sub

    Else

        Try
            ' Only the first eight rows are read, and reading stops at the first row where any of
            ' columns 0 to 3 is Nothing or empty; later rows are ignored.
            dgvCAPump1.EndEdit()
            StepCount = 0
            ReDim CAInfo_1.StepData(7)

            For i = 0 To 7
                If (dgvCAPump1.Rows(i).Cells(0).Value Is Nothing) Or (dgvCAPump1.Rows(i).Cells(1).Value Is Nothing) Or (dgvCAPump1.Rows(i).Cells(2).Value Is Nothing) Or (dgvCAPump1.Rows(i).Cells(3).Value Is Nothing) Then
                    Exit For
                ElseIf (dgvCAPump1.Rows(i).Cells(0).Value.ToString = "") Or (dgvCAPump1.Rows(i).Cells(1).Value.ToString = "") Or (dgvCAPump1.Rows(i).Cells(2).Value.ToString = "") Or (dgvCAPump1.Rows(i).Cells(3).Value.ToString = "") Then
                    Exit For
                End If

                ' Columns 4 (pause) and 5 (refill rate) are read without a Nothing check, so an
                ' empty cell or non-numeric text throws and is reported by the Catch below as a
                ' table 1 error.
                CAInfo_1.StepData(i).Volume = CDbl(dgvCAPump1.Rows(i).Cells(1).Value.ToString)
                tempString = CType(dgvCAPump1.Rows(i).Cells(0), DataGridViewComboBoxCell).Value.ToString
                ' The port letter's first character is turned into a number by subtracting 64: "A"
                ' is code 65 and gives port 1, "C" gives 3. An empty or lower-case value gives a
                ' port that fails or passes the check below accordingly.
                CAInfo_1.StepData(i).InletPort = AscW(tempString) - 64
                tempString = CType(dgvCAPump1.Rows(i).Cells(3), DataGridViewComboBoxCell).Value.ToString
                CAInfo_1.StepData(i).OutletPort = AscW(tempString) - 64
                CAInfo_1.StepData(i).DeliveryRate = CDbl(dgvCAPump1.Rows(i).Cells(2).Value.ToString)
                ' Pause_min is in minutes; the pause flags and VolumeAlreadyAdded are reset so a
                ' second run starts each step fresh.
                CAInfo_1.StepData(i).Pause_min = CDbl(dgvCAPump1.Rows(i).Cells(4).Value.ToString)
                CAInfo_1.StepData(i).PauseHasBeenUsed = False
                CAInfo_1.StepData(i).PauseIsRunning = False
                CAInfo_1.StepData(i).RefillRate = CDbl(dgvCAPump1.Rows(i).Cells(5).Value.ToString)
                CAInfo_1.StepData(i).VolumeAlreadyAdded = 0.0


                ' A row is a delivery step only when its volume is above 0.00001 and both ports
                ' and both rates are positive; otherwise it can still count as a pause-only step
                ' if Pause_min is above zero.
                If (CAInfo_1.StepData(i).Volume > 0.00001) And (CAInfo_1.StepData(i).InletPort > 0) And _
                   (CAInfo_1.StepData(i).OutletPort > 0) And (CAInfo_1.StepData(i).RefillRate > 0) And _
                   (CAInfo_1.StepData(i).DeliveryRate > 0) Then
                    CAInfo_1.StepData(i).StepHasData = True
                ElseIf (CAInfo_1.StepData(i).Pause_min > 0.0) Then
                    CAInfo_1.StepData(i).StepHasData = True
                Else
                    ' Neither a delivery nor a pause: the count shown is the number of good rows
                    ' before this one. If the very first row is bad the whole start is abandoned.
                    CAInfo_1.StepData(i).StepHasData = False
                    MessageBox.Show("The program for Pump 1 has " & (i).ToString & " lines of data.", "Program 1 Data", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    If i = 0 Then Exit Sub
                    Exit For
                End If

                ' Accepted rows are highlighted so the user can check them against the count asked
                ' for below.
                dgvCAPump1.Rows(i).DefaultCellStyle.BackColor = GetColor(20, 0, 65, 0)
                StepCount += 1

            Next i

        Catch ex As Exception
            MessageBox.Show("There is an error in input table 1 content.  Correct the error and start the program again.", "Table Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try

        ' StepCount is 0 when row 0 was blank, and a program with no steps is refused.
        If StepCount > 0 Then
            ' Answering No removes the highlight and abandons the start, leaving the tables
            ' editable.
            If MessageBox.Show("Table 1 has " & StepCount.ToString & " program steps.  Is this correct?", "Table 1 Steps", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                For i = 0 To 7
                    dgvCAPump1.Rows(i).DefaultCellStyle.BackColor = Color.White
                Next i
                Exit Sub
            End If
        Else
            MessageBox.Show("A program must have at least 1 step.", "Invalid Program", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' Table 2 is read by exactly the same rules as table 1 and fills CAInfo_2.
        Try
            dgvCAPump2.EndEdit()
            StepCount = 0
            ReDim CAInfo_2.StepData(7)

            For i = 0 To 7
                If (dgvCAPump2.Rows(i).Cells(0).Value Is Nothing) Or (dgvCAPump2.Rows(i).Cells(1).Value Is Nothing) Or (dgvCAPump2.Rows(i).Cells(2).Value Is Nothing) Or (dgvCAPump2.Rows(i).Cells(3).Value Is Nothing) Then
                    Exit For
                ElseIf (dgvCAPump2.Rows(i).Cells(0).Value.ToString = "") Or (dgvCAPump2.Rows(i).Cells(1).Value.ToString = "") Or (dgvCAPump2.Rows(i).Cells(2).Value.ToString = "") Or (dgvCAPump2.Rows(i).Cells(3).Value.ToString = "") Then
                    Exit For
                End If

                CAInfo_2.StepData(i).Volume = CDbl(dgvCAPump2.Rows(i).Cells(1).Value.ToString)
                tempString = CType(dgvCAPump2.Rows(i).Cells(0), DataGridViewComboBoxCell).Value.ToString
                CAInfo_2.StepData(i).InletPort = AscW(tempString) - 64
                tempString = CType(dgvCAPump2.Rows(i).Cells(3), DataGridViewComboBoxCell).Value.ToString
                CAInfo_2.StepData(i).OutletPort = AscW(tempString) - 64
                CAInfo_2.StepData(i).DeliveryRate = CDbl(dgvCAPump2.Rows(i).Cells(2).Value.ToString)
                CAInfo_2.StepData(i).Pause_min = CDbl(dgvCAPump2.Rows(i).Cells(4).Value.ToString)
                CAInfo_2.StepData(i).PauseHasBeenUsed = False
                CAInfo_2.StepData(i).PauseIsRunning = False
                CAInfo_2.StepData(i).RefillRate = CDbl(dgvCAPump2.Rows(i).Cells(5).Value.ToString)
                CAInfo_2.StepData(i).VolumeAlreadyAdded = 0.0

                If (CAInfo_2.StepData(i).Volume > 0.00001) And (CAInfo_2.StepData(i).InletPort > 0) And
                   (CAInfo_2.StepData(i).OutletPort > 0) And (CAInfo_2.StepData(i).RefillRate > 0) And
                   (CAInfo_2.StepData(i).DeliveryRate > 0) Then
                    CAInfo_2.StepData(i).StepHasData = True
                ElseIf (CAInfo_2.StepData(i).Pause_min > 0.0) Then
                    CAInfo_2.StepData(i).StepHasData = True
                Else
                    CAInfo_2.StepData(i).StepHasData = False
                    MessageBox.Show("The program for Pump 2 has " & (i).ToString & " lines of data.", "Program 2 Data", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    If i = 0 Then Exit Sub
                    Exit For
                End If

                dgvCAPump2.Rows(i).DefaultCellStyle.BackColor = GetColor(20, 0, 65, 0)
                StepCount += 1
            Next i

        Catch ex As Exception
            MessageBox.Show("There is an error in input table 2 content.  Correct the error and start the program again.", "Table Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try

        If StepCount > 0 Then
            If MessageBox.Show("Table 2 has " & StepCount.ToString & " program steps.  Is this correct?", "Table 2 Steps", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                For i = 0 To 7
                    dgvCAPump1.Rows(i).DefaultCellStyle.BackColor = Color.White
                    dgvCAPump2.Rows(i).DefaultCellStyle.BackColor = Color.White
                Next i
                Exit Sub
            End If
        Else
            MessageBox.Show("A program must have at least 1 step.", "Invalid Program", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' Both confirmations passed, so the highlight is cleared before the run marks each current
        ' step.
        For i = 0 To 7
            dgvCAPump1.Rows(i).DefaultCellStyle.BackColor = Color.White
            dgvCAPump2.Rows(i).DefaultCellStyle.BackColor = Color.White
        Next i

        'Disable the datagridviews before starting
        dgvCAPump1.ReadOnly = True
        ' Grids, start, reset, file and about menus are locked for the run, and only abort and
        ' pause stay enabled; all are restored after the loop.
        dgvCAPump2.ReadOnly = True

        mnuCAStart.Enabled = False
        mnuCAAbort.Enabled = True
        mnuResetProgram.Enabled = False
        AllowTabToChange = False
        mnuCApause.Enabled = True

        Try
            ' LockTabPages keeps the user on this tab while the pumps are running.
            LockTabPages(tabConcurrentAddition)
            mnuCAFile.Enabled = False
            mnuCAAboutTop.Enabled = False
            ' IsFilling is True while the syringes are loaded for step 0.
            CAInfo_1.IsFilling = True
            CAInfo_2.IsFilling = True

            'Prepare Pump 1 and Pump 2 to fill from Step 1
            Pump.Port(Me.CAInfo_1.Address, Me.CAInfo_1.StepData(0).InletPort, True)
            ' Each pump is set to its step 0 inlet and refill speed and its fill is started before
            ' anything waits, so both syringes fill at the same time.
            Pump.Speed(Me.CAInfo_1.Address, Me.CAInfo_1.StepData(0).RefillRate)

            ' A step larger than the syringe fills completely and carries the rest forward: volume
            ' 12 with a 5 syringe fills 5 and leaves VolumeRemaining 7; volume 3 draws just 3 and
            ' leaves 0.
            If Me.CAInfo_1.StepData(0).Volume >= Pump.SyrigeSize(Me.CAInfo_1.Address) Then
                Pump.Fill(Me.CAInfo_1.Address, False)
                Me.CAInfo_1.StepData(0).VolumeRemaining = (Me.CAInfo_1.StepData(0).Volume - Pump.SyrigeSize(Me.CAInfo_1.Address))
            Else
                Pump.Withdraw(Me.CAInfo_1.Address, Me.CAInfo_1.StepData(0).Volume, False)
                Me.CAInfo_1.StepData(0).VolumeRemaining = 0.0
            End If

            ' Same load for pump 2, using its own syringe size.
            Pump.Port(Me.CAInfo_2.Address, Me.CAInfo_2.StepData(0).InletPort, True)
            Pump.Speed(Me.CAInfo_2.Address, Me.CAInfo_2.StepData(0).RefillRate)

            If Me.CAInfo_2.StepData(0).Volume >= Pump.SyrigeSize(Me.CAInfo_2.Address) Then
                Pump.Fill(Me.CAInfo_2.Address, False)
                Me.CAInfo_2.StepData(0).VolumeRemaining = (Me.CAInfo_2.StepData(0).Volume - Pump.SyrigeSize(Me.CAInfo_2.Address))
            Else
                Pump.Withdraw(Me.CAInfo_2.Address, Me.CAInfo_2.StepData(0).Volume, False)
                Me.CAInfo_2.StepData(0).VolumeRemaining = 0.0
            End If

            'Wait to both pumps to finish the fill operation, and then switch to outlet and set remaining parameters
            Pump.WaitForReady(Me.CAInfo_1.Address, -1)
            ' WaitForReady on the line above blocks until pump 1 has finished filling; only then
            ' is the valve turned to the outlet and the delivery rate set.
            Pump.Port(Me.CAInfo_1.Address, Me.CAInfo_1.StepData(0).OutletPort, True)
            Pump.Speed(Me.CAInfo_1.Address, Me.CAInfo_1.StepData(0).DeliveryRate)

            ' Pump 2 is waited for after pump 1 has been switched, so both fills overlap and only
            ' the longer one sets the delay.
            Pump.WaitForReady(Me.CAInfo_2.Address, -1)
            Pump.Port(Me.CAInfo_2.Address, Me.CAInfo_2.StepData(0).OutletPort, True)
            Pump.Speed(Me.CAInfo_2.Address, Me.CAInfo_2.StepData(0).DeliveryRate)

            ' Both pumps now move from loading to delivering step 0; CurrentStep indexes StepData
            ' and the grid row that is updated.
            CAInfo_1.IsFilling = False
            CAInfo_2.IsFilling = False
            CAInfo_1.IsActive = True
            CAInfo_2.IsActive = True
            CAInfo_1.CurrentStep = 0
            CAInfo_2.CurrentStep = 0

            dgvCAPump1.Rows(0).DefaultCellStyle.BackColor = (GetColor(20, 0, 65, 0))
            dgvCAPump2.Rows(0).DefaultCellStyle.BackColor = (GetColor(20, 0, 65, 0))

            ' Time to empty is the syringe content divided by the rate in minutes: 5 in the
            ' syringe at 2 per minute gives an EmptyTime 2.5 minutes ahead. A pause-only step with
            ' no rate ends its delivery at once, and its pause follows.
            CAInfo_1.StepData(0).EmptyTime = DateTime.Now.AddMinutes(If(CAInfo_1.StepData(0).DeliveryRate > 0, Pump.CurrentVolume(Me.CAInfo_1.Address) / CAInfo_1.StepData(0).DeliveryRate, 0))
            CAInfo_1.StepData(0).StepStartTime = DateTime.Now
            ' Home drives the plunger back and starts delivery; pump 2 is started directly after,
            ' so both deliver together, and the run timer starts once both are going.
            Pump.Home(Me.CAInfo_1.Address, False, False)

            CAInfo_2.StepData(0).EmptyTime = DateTime.Now.AddMinutes(If(CAInfo_2.StepData(0).DeliveryRate > 0, Pump.CurrentVolume(Me.CAInfo_2.Address) / CAInfo_2.StepData(0).DeliveryRate, 0))
            CAInfo_2.StepData(0).StepStartTime = DateTime.Now
            Pump.Home(Me.CAInfo_2.Address, False, False)
            CAProgramStartTime = Date.Now

            ' The loop runs on the UI thread and calls Application.DoEvents, so menu clicks such
            ' as abort or pause are handled between passes. Nothing in this method clears
            ' IsActive.
            Do While True

                ' The flag is cleared before stopping so it does not end a later run.
                If TerminateRequested = True Then
                    TerminateRequested = False
                    Pump.Terminate(0)
                    Exit Do
                End If

                If CAInfo_1.IsActive Then
                    ' Once the expected empty time passes, CAServicePump1 is called with the
                    ' current step to deal with the step that has just ended.
                    If DateTime.Now >= CAInfo_1.StepData(CAInfo_1.CurrentStep).EmptyTime Then
                        CAServicePump1(CAInfo_1.CurrentStep)
                    End If

                    ' IsFilling here means a refill was started during the run; the pump is polled
                    ' without blocking so pump 2 keeps being serviced.
                    If CAInfo_1.IsFilling = True Then
                        If Pump.IsReady(Me.CAInfo_1.Address, -1) Then
                            Pump.Port(Me.CAInfo_1.Address, CAInfo_1.StepData(CAInfo_1.CurrentStep).OutletPort, True)
                            Pump.Speed(Me.CAInfo_1.Address, CAInfo_1.StepData(CAInfo_1.CurrentStep).DeliveryRate)
                            ' After a refill the empty time is worked out again from the new
                            ' syringe content, and the same outlet and rate switch used for step 0
                            ' is repeated.
                            CAInfo_1.StepData(CAInfo_1.CurrentStep).EmptyTime = DateTime.Now.AddMinutes(If(CAInfo_1.StepData(CAInfo_1.CurrentStep).DeliveryRate > 0, Pump.CurrentVolume(Me.CAInfo_1.Address) / CAInfo_1.StepData(CAInfo_1.CurrentStep).DeliveryRate, 0))
                            CAInfo_1.StepData(CAInfo_1.CurrentStep).StepStartTime = DateTime.Now
                            Pump.Home(Me.CAInfo_1.Address, False, False)
                            CAInfo_1.IsFilling = False
                        End If
                    ElseIf CAInfo_1.IsActive Then
                        ' While a pause runs, EmptyTime holds its end, and the pause cell counts
                        ' down the hours left, formatted by FormatTime.
                        If CAInfo_1.StepData(CAInfo_1.CurrentStep).PauseIsRunning Then
                            dgvCAPump1.Rows(CAInfo_1.CurrentStep).Cells(4).Value = FormatTime(CAInfo_1.StepData(CAInfo_1.CurrentStep).EmptyTime.Subtract(DateTime.Now).TotalHours, False)
                        Else
                            'Update gui with current volume added
                            Volume = ((DateTime.Now.Subtract(CAInfo_1.StepData(CAInfo_1.CurrentStep).StepStartTime).TotalMinutes * CAInfo_1.StepData(CAInfo_1.CurrentStep).DeliveryRate) + CAInfo_1.StepData(CAInfo_1.CurrentStep).VolumeAlreadyAdded)
                            ' Shown volume is elapsed minutes times the rate plus earlier fills of
                            ' this step: 1.5 minutes at 2 per minute after 5 already added shows
                            ' 8.000.
                            dgvCAPump1.Rows(CAInfo_1.CurrentStep).Cells(6).Value = Format(Volume, "0.000")
                        End If
                    End If
                    ' Pumping messages after each pump keeps the grid updates visible and the
                    ' menus responsive.
                    Application.DoEvents()
                End If

                ' Pump 2 follows the same service, refill and display sequence as pump 1, using
                ' CAInfo_2 and dgvCAPump2.
                If CAInfo_2.IsActive Then
                    If DateTime.Now >= CAInfo_2.StepData(CAInfo_2.CurrentStep).EmptyTime Then
                        CAServicePump2(CAInfo_2.CurrentStep)
                    End If

                    If CAInfo_2.IsFilling = True Then
                        If Pump.IsReady(Me.CAInfo_2.Address, -1) Then
                            Pump.Port(Me.CAInfo_2.Address, CAInfo_2.StepData(CAInfo_2.CurrentStep).OutletPort, True)
                            Pump.Speed(Me.CAInfo_2.Address, CAInfo_2.StepData(CAInfo_2.CurrentStep).DeliveryRate)
                            CAInfo_2.StepData(CAInfo_2.CurrentStep).EmptyTime = DateTime.Now.AddMinutes(If(CAInfo_2.StepData(CAInfo_2.CurrentStep).DeliveryRate > 0, Pump.CurrentVolume(Me.CAInfo_2.Address) / CAInfo_2.StepData(CAInfo_2.CurrentStep).DeliveryRate, 0))
                            CAInfo_2.StepData(CAInfo_2.CurrentStep).StepStartTime = DateTime.Now
                            Pump.Home(Me.CAInfo_2.Address, False, False)
                            CAInfo_2.IsFilling = False
                        End If
                    ElseIf CAInfo_2.IsActive Then
                        If CAInfo_2.StepData(CAInfo_2.CurrentStep).PauseIsRunning = True Then
                            dgvCAPump2.Rows(CAInfo_2.CurrentStep).Cells(4).Value = FormatTime(CAInfo_2.StepData(CAInfo_2.CurrentStep).EmptyTime.Subtract(DateTime.Now).TotalHours, False)
                        Else
                            'Update gui with current volume added
                            Volume = ((DateTime.Now.Subtract(CAInfo_2.StepData(CAInfo_2.CurrentStep).StepStartTime).TotalMinutes * CAInfo_2.StepData(CAInfo_2.CurrentStep).DeliveryRate) + CAInfo_2.StepData(CAInfo_2.CurrentStep).VolumeAlreadyAdded)
                            dgvCAPump2.Rows(CAInfo_2.CurrentStep).Cells(6).Value = Format(Volume, "0.000")
                        End If
                    End If
                    Application.DoEvents()
                End If

                ' Elapsed run time is passed to FormatTime in hours.
                lblCARunTimer.Text = FormatTime(Date.Now.Subtract(CAProgramStartTime).TotalHours, False)

                'Check area for pause without abort is called
                If (CAInfo_1.IsActive = False) And (CAInfo_2.IsActive = False) Then
                    ' The run ends normally only once both pumps are inactive; one active pump
                    ' keeps the loop going.
                    Exit Do
                End If


            Loop

        Catch ex As Exception
            ' An abort comes through as an exception with the message "Abort Requested", which is
            ' expected and so is not shown as an error.
            If ex.Message <> "Abort Requested" Then
                MessageBox.Show("An error occured in the program." & vbNewLine & ex.Message, "Program Abort", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End Try

        ' This clean-up runs after a finished run, an abort or an error alike, returning the form
        ' to its editable state.
        UnlockTabpages()


        mnuCApause.Enabled = False
        mnuCAFile.Enabled = True
        mnuCAAboutTop.Enabled = True
        dgvCAPump1.ReadOnly = False
        dgvCAPump2.ReadOnly = False
        mnuResetProgram.Enabled = True
        mnuCAStart.Enabled = True
        mnuCAAbort.Enabled = False
        AllowTabToChange = True
        mnuCAAbort.Enabled = False
        ' Clears any abort that came after the loop had already ended, so it cannot stop the next
        ' run.
        TerminateRequested = False
        ' CheckForEmpty is the last step after every run, once the controls are unlocked again.
        CheckForEmpty()

    End If


End Sub

End Class
