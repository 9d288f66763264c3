Imports System.IO.Ports

Imports ObdeVanDLL

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ends a running table and hands control back to the user: it stops both timers, makes the
    ''' grid editable, unlocks the other tab pages, restores the Start and Reset menu items and then
    ''' runs CheckForEmpty.
    ''' </summary>
    Private Sub TerminateExpPA()
        PAProg.IsRunning = False
        PATimer.Stop()
        PASecondsTimer.Stop()
        DelayMS(50) 'Allow 50 millisecond for timer execution to complete
        ' If a seconds tick that was still running during the wait started the timer again, this
        ' second Stop leaves it stopped.
        PASecondsTimer.Stop()
        dgvPA.ReadOnly = False 'Allow editing of dgvPA
        UnlockTabpages()
        lblPARunning.Visible = False 'Hide Running Label
        mnuPAStart.Enabled = True
        mnuPAReset.Enabled = True
        CheckForEmpty()

    End Sub

    'User chooses a new PA
    Private Sub mnuPAReset_Click(sender As Object, e As EventArgs) Handles mnuPAReset.Click

        ' Makes the interval box editable again so the new table can be given its own minimum
        ' interval.
        txbPAMinInterval.ReadOnly = False

        'Clear out table and set to defaults
        For i As Integer = 0 To dgvPA.Rows.Count - 1
            ' Column 0 must be a combo box column, or the cast throws. Column 3 is left untouched
            ' by the reset, and the loop covers every row the grid reports.
            CType(dgvPA.Rows(i).Cells(0), DataGridViewComboBoxCell).Value = "B"
            dgvPA.Rows(i).Cells(1).Value = ""
            dgvPA.Rows(i).Cells(2).Value = ""
            dgvPA.Rows(i).Cells(4).Value = ""
        Next
        ' The runtime display goes back to zero in the same h:mm:ss layout.
        txbPARuntime.Text = "0:00:00"

    End Sub

    'User selects a new pump for Command Line
    Public Sub InitManualControlControls()
        ' The list must hold at least one pump. Setting SelectedIndex to 0 on an empty list
        ' throws.
        LoadPumpListBox()
        ' When the selection changes, this raises lsbMyPumps_SelectedIndexChanged, which sets
        ' MCAddress and fills the pump labels before any button is pressed.
        lsbMyPumps.SelectedIndex = 0 'Choose the first pump in the list
        TerminateRequested = False
    End Sub

    Private Sub lsbMyPumps_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsbMyPumps.SelectedIndexChanged
        Dim min As Double

        ' SelectedItem must not be Nothing here. A cleared selection (index -1) would make
        ' ToString fail.
        ' The pump address is whatever number ExtractNumberFromString finds in the list text. The
        ' port combo, the labels and all later commands depend on it.
        MCAddress = ExtractNumberFromString(lsbMyPumps.SelectedItem.ToString)
        LoadComboBoxes(cbxMC_Port, MCAddress)
        lblMCSize.Text = "Syringe Size (ml) : " & Pump.SyrigeSize(MCAddress)
        lblMCPorts.Text = "Valve Ports : " & Pump.PortCount(MCAddress).ToString
        min = Pump.MinimumRate(MCAddress)
        ' The number of decimals grows as the rate shrinks, so small minimums still show
        ' significant digits. For example, 0.0025 shows as 0.0025, 0.0005 as 0.00050 and 0.00002
        ' as 0.000020.
        If min >= 0.001 Then
            lblMCMin.Text = "Minimum Speed (ml/min) : " & Format(min, "0.0000") & " ml/min"
        ElseIf min >= 0.0001 Then
            lblMCMin.Text = "Minimum Speed (ml/min) : " & Format(min, "0.00000") & " ml/min"
        Else
            lblMCMin.Text = "Minimum Speed (ml/min) : " & Format(min, "0.000000") & " ml/min"
        End If
        lblMCMax.Text = "Maximum Speed (ml/min) : " & Format(Pump.MaximumRate(MCAddress), "0.000")

        'Enable I/O if available
        If Pump.IsIO_OptionInstalled(MCAddress) Then
            ' The digital I/O box and the analog input box are enabled together from the same
            ' option check.
            gbxIO.Enabled = True
            gbxIOInputADC.Enabled = True
        End If

        ' The outlet option is checked separately from the I/O option, so a pump can have either
        ' one without the other.
        If Pump.Is120vOutlet_OptionInstalled(MCAddress) Then
            gbxIO120Vac.Enabled = True
        End If

    End Sub

    Private Sub btnMC_Home_Click(sender As Object, e As EventArgs) Handles btnMC_Home.Click
        ' The Boolean arguments are passed straight to the pump library. Their meaning is defined
        ' there.
        Pump.Home(MCAddress, True, False)

    End Sub

    Private Sub btnMC_Fill_Click(sender As Object, e As EventArgs) Handles btnMC_Fill.Click
        Pump.Fill(MCAddress, True)

    End Sub

    Private Sub btnMC_Withdraw_Click(sender As Object, e As EventArgs) Handles btnMC_Withdraw.Click
        ' When IsDouble rejects the text, nothing is sent and no message is shown. The lower bound
        ' of 0.0001 keeps zero-volume commands from reaching the pump.
        If IsDouble(txbMC_Withdraw_ml.Text, 0.0001, Double.MaxValue) Then
            Pump.Withdraw(MCAddress, CDbl(txbMC_Withdraw_ml.Text), True)
        End If

    End Sub

    Private Sub btnMC_Dispense_Click(sender As Object, e As EventArgs) Handles btnMC_Dispense.Click
        If IsDouble(txbMC_Dispense_ml.Text, 0.0001, Double.MaxValue) Then
            Pump.Dispense(MCAddress, CDbl(txbMC_Dispense_ml.Text), True)
        End If

    End Sub

    Private Sub btnMC_Speed_Click(sender As Object, e As EventArgs) Handles btnMC_Speed.Click
        ' Unlike the volume commands, the speed command accepts 0 as its lower bound.
        If IsDouble(txbMC_Speed.Text, 0, Double.MaxValue) Then
            Pump.Speed(MCAddress, CDbl(txbMC_Speed.Text))
        End If

    End Sub

    Private Sub btnMC_Backlash_Click(sender As Object, e As EventArgs) Handles btnMC_Backlash.Click
        ' Backlash is a property indexed by address, not a method call, and it takes a whole
        ' number of steps.
        If IsInteger(txbMC_Backlash.Text, 0, Integer.MaxValue) Then
            Pump.BackLashSteps(MCAddress) = CInt(txbMC_Backlash.Text)
        End If

    End Sub

    Private Sub cbxMC_Port_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxMC_Port.SelectedIndexChanged
        ' Port numbers are one-based: list index 0 sends port 1, index 2 sends port 3.
        Pump.Port(MCAddress, cbxMC_Port.SelectedIndex + 1, True)

    End Sub

    Private Sub btnOutput1_Click(sender As Object, e As EventArgs) Handles btnOutput1.Click
        ' The button caption doubles as the stored output state. "Turn On" means the output is
        ' currently off, so each click flips both the output and the caption.
        If btnOutput1.Text = "Turn On" Then
            Pump.SetUserOutput(MCAddress, 1, SyringePumpDef.OutputStates.On)
            btnOutput1.Text = "Turn Off"
        Else
            Pump.SetUserOutput(MCAddress, 1, SyringePumpDef.OutputStates.Off)
            btnOutput1.Text = "Turn On"
        End If

    End Sub

    Private Sub btnOutput2_Click(sender As Object, e As EventArgs) Handles btnOutput2.Click
        If btnOutput2.Text = "Turn On" Then
            Pump.SetUserOutput(MCAddress, 2, SyringePumpDef.OutputStates.On)
            btnOutput2.Text = "Turn Off"
        Else
            Pump.SetUserOutput(MCAddress, 2, SyringePumpDef.OutputStates.Off)
            btnOutput2.Text = "Turn On"
        End If

    End Sub

    Private Sub btnOutput3_Click(sender As Object, e As EventArgs) Handles btnOutput3.Click
        If btnOutput3.Text = "Turn On" Then
            Pump.SetUserOutput(MCAddress, 3, SyringePumpDef.OutputStates.On)
            btnOutput3.Text = "Turn Off"
        Else
            Pump.SetUserOutput(MCAddress, 3, SyringePumpDef.OutputStates.Off)
            btnOutput3.Text = "Turn On"
        End If

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck, so this one handler switches output 5 (the
    ''' outlet) on or off to match the radio button.
    ''' </summary>
    Private Sub rdoIO120VacOn_CheckedChanged(sender As Object, e As EventArgs) Handles rdoIO120VacOn.CheckedChanged
        If rdoIO120VacOn.Checked Then
            Pump.SetUserOutput(MCAddress, 5, SyringePumpDef.OutputStates.On)
        Else
            Pump.SetUserOutput(MCAddress, 5, SyringePumpDef.OutputStates.Off)
        End If

    End Sub

    Private Sub btnIOTest1_Click(sender As Object, e As EventArgs) Handles btnIOTest1.Click
        ' A returned value of exactly 1 reads as High, and any other value shows Low.
        If Pump.GetInput(MCAddress, 1) = 1 Then 'High?
            lblIOState1.Text = "High"
        Else 'Low
            lblIOState1.Text = "Low"
        End If

    End Sub

    Private Sub btnIOTest2_Click(sender As Object, e As EventArgs) Handles btnIOTest2.Click
        If Pump.GetInput(MCAddress, 2) = 1 Then 'High?
            lblIOState2.Text = "High"
        Else 'Low
            lblIOState2.Text = "Low"
        End If

    End Sub

    Private Sub btnIOTest3_Click(sender As Object, e As EventArgs) Handles btnIOTest3.Click
        If Pump.GetInput(MCAddress, 3) = 1 Then 'High?
            lblIOState3.Text = "High"
        Else 'Low
            lblIOState3.Text = "Low"
        End If

    End Sub

    Private Sub btnIOTest4_Click(sender As Object, e As EventArgs) Handles btnIOTest4.Click
        Dim ADCVal As Double

        ' Scales the raw reading linearly so that 4095 shows 10.00 and 2048 shows about 5.00.
        ' Values above 4095 would show more than 10.
        ADCVal = Pump.GetAnalogInput(MCAddress) * 10 / 4095
        txbIOAnalog.Text = Format(ADCVal, "0.00")

    End Sub

    Private Sub mnuPumpConfig_Click(sender As Object, e As EventArgs) Handles mnuPumpConfig.Click
        Dim FrmSyringe As frmSyringePump

        'Show the Pump Config Form
        FrmSyringe = New frmSyringePump(Pump)
        ' The dialog runs modally against the same Pump instance. A form shown with ShowDialog is
        ' not disposed when it closes, so Dispose is called explicitly afterwards.
        FrmSyringe.ShowDialog()
        FrmSyringe.Dispose()

    End Sub


#Region "Program Builder"

    ''' <summary>
    ''' Fills the command list and the pump radio buttons from the hardware found, then loads the
    ''' notes table. Items and grid rows are added, not replaced, so calling this twice would
    ''' duplicate the commands and add ten more note rows.
    ''' </summary>
    Public Sub InitProgramBuilderControls()
        'Load Misc. Controls

        rtbPBOutput.Text = "" 'Clear the script box


        'Populate Program Builder
        lsbPBInput.Items.Add("Home")
        ' This base set of commands is always offered. The I/O, outlet and parallel commands are
        ' appended only when the hardware supports them.
        lsbPBInput.Items.Add("Fill")
        lsbPBInput.Items.Add("Port")
        lsbPBInput.Items.Add("Dispense")
        lsbPBInput.Items.Add("DispenseAll")
        lsbPBInput.Items.Add("Withdraw")
        lsbPBInput.Items.Add("Speed")
        lsbPBInput.Items.Add("WaitForReady")
        lsbPBInput.Items.Add("Delay_Seconds")
        lsbPBInput.Items.Add("Delay_Minutes")
        lsbPBInput.Items.Add("Break")
        lsbPBInput.Items.Add("Beep")
        lsbPBInput.Items.Add("Message")

        'Check for IO and enable option if available
        Dim LastPumpPresent As Integer 'Used to check for IO installed.  At this time all pumps have same configuration. Only need to check last pump.
        ' The checks run in ascending order, so LastPumpPresent ends as the highest address found.
        ' With modules at 1 and 3 it is 3. If no module is found it stays 0, and the option checks
        ' below query address 0.
        If Pump.IsModulePresent(1) Then 'Check for syringe pump module at address 1
            rdoPBPump1.Enabled = True 'Change property of radio button for pump #1
            LastPumpPresent = 1
        End If
        If Pump.IsModulePresent(2) Then 'Check for syringe pump module at address 2
            rdoPBPump2.Enabled = True 'Change property of radio button for pump #2
            LastPumpPresent = 2
        End If
        If Pump.IsModulePresent(3) Then 'Check for syringe pump module at address 3
            rdoPBPump3.Enabled = True 'Change property of radio button for pump #3
            LastPumpPresent = 3
        End If
        If Pump.IsModulePresent(4) Then 'Check for syringe pump module at address 4
            rdoPBPump4.Enabled = True 'Change property of radio button for pump #4
            LastPumpPresent = 4
        End If
        If Pump.IsModulePresent(5) Then 'Check for syringe pump module at address 5
            rdoPBPump5.Enabled = True 'Change property of radio button for pump #5
            LastPumpPresent = 5
        End If
        If Pump.IsModulePresent(6) Then 'Check for syringe pump module at address 6
            rdoPBPump6.Enabled = True 'Change property of radio button for pump #6
            LastPumpPresent = 6
        End If

        ' The options are read from a single pump only. The I/O commands are offered for all pumps
        ' if that pump has the I/O option.
        If Pump.IsIO_OptionInstalled(LastPumpPresent) Then
            lsbPBInput.Items.Add("Digital Output")
            lsbPBInput.Items.Add("If_Input(IsHigh)")
            lsbPBInput.Items.Add("If_Input(IsLow)")
            lsbPBInput.Items.Add("WaitForHigh")
            lsbPBInput.Items.Add("WaitForLow")
        End If

        If Pump.Is120vOutlet_OptionInstalled(LastPumpPresent) Then
            lsbPBInput.Items.Add("120Vac Outlet")
        End If

        ' The pump group box is first shrunk to show a single pump. It is enlarged to reveal all
        ' the radio buttons only when more than one module exists, and that same case adds the
        ' parallel commands and the All option.
        gbxPBPumps.Size = New Size(112, 44)
        If Pump.TotalModules > 1 Then
            gbxPBPumps.Size = New Size(112, 172)
            rdoPBPumpAll.Enabled = True
            lsbPBInput.Items.Add("Parallel Dispense")
            lsbPBInput.Items.Add("Parallel Withdraw")
        End If

        'Clear out list column and set to defaults
        PBData.OutputEvent.Flag = False
        ' These flags start out as no open block, a valid volume and no pending output event, so a
        ' new script begins from a clean state.
        PBData.CloseDoThenIf = False
        PBData.CloseIfThenDo = False
        PBData.VolumeValid = True
        PBData.DoIsOpen = False
        PBData.IfIsOpen = False

        PBData.ExitPBLoop = False
        'configure table
        ' table for program builder comments
        ' only displays, no real data or calculations are preformed
        dgvComment.Rows.Add(10) 'create 10 rows
        ' A header 100 pixels wide fits labels such as "Note 10".
        dgvComment.RowHeadersWidth = 100 'Set the row headers wide enough to hold a time string
        For i As Integer = 0 To 9
            'create a nice readable identifier for each row header
            dgvComment.Rows(i).HeaderCell.Value = "Note " & (i + 1).ToString
        Next
        'set new columns size
        My.Forms.DGVSupport.SizeTable(dgvComment, 0, 0, False, False, False, 0, 0)

        Dim CommentFile As String
        Try
            'Load comments
            CommentFile = ReadTextFile(DefaultPath & "\PBComments.txt")
            ' The file is split on carriage return only. With CRLF line endings, every note after
            ' the first keeps a leading line feed.
            Dim delimiterChars() As Char = {ControlChars.Cr}
            Dim Parts() As String = CommentFile.Split(delimiterChars)

            ' Exactly ten notes are read. A file with fewer parts throws inside the loop, and the
            ' empty Catch leaves the notes filled so far and blanks the rest. A file that cannot
            ' be read also ends here silently.
            For i As Integer = 0 To 9 'Fill up visible table to show how many fit in window
                dgvComment.Rows(i).Cells(0).Value = Parts(i)
            Next
        Catch ex As Exception
        End Try

    End Sub

#End Region

End Class
