Option Strict On

Imports ObdeVanDLL.FTDI
Imports ObdeVanDLL.ControllerSupport
Imports ObdeVanDLL.ObdeVan.PumpControl
Imports ObdeVanDLL.GeneralCode
Imports ObdeVanDLL.ObdeVan
Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Runs the eight-row program in dgvReciprocating as a series of passes, or asks a running
    ''' program to stop. The running loop stays inside this handler, so a second click on the same
    ''' button can only reach it through the shared Static terminating flag, which the loop checks
    ''' between steps and while it waits. Cell columns used: 0 step type, 2 port letter, 3 rate, 4
    ''' volume, 5 duration in hours, 6 live status text.
    ''' </summary>
    Private Sub btnCustomStartRec_Click(sender As Object, e As EventArgs) Handles btnCustomStartRec.Click
        ' save the PAW
        Dim SavedPAW As Integer

        Dim i, s As Integer
        Dim Port As String
        Dim endTime As DateTime
        Dim syringeVolume As Double
        ' Static, so every call of this handler shares it: the Stop click sets it and the
        ' still-running program call reads it.
        Static terminating As Boolean = False

        ' A click while the button shows "Wait" does nothing: the stopped run is still unwinding.
        If btnCustomStartRec.Text = "Wait" Then Exit Sub
        ' Stop branch: it only raises the flags and returns. The button stays at "Wait" until the
        ' running call leaves its loops and sets the text back to "Start".
        If btnCustomStartRec.Text = "Stop" Then
            btnCustomStartRec.Text = "Wait"
            btnCustomStartRec.BackColor = Color.Lime
            TerminateRequested = True
            dgvReciprocating.ReadOnly = False
            btnUSReciprocating.Visible = True
            terminating = True
        Else
            ' Start branch: nothing runs unless the grid passes validation and both syringes are
            ' empty.
            If CustomRecipReady() Then
                terminating = False
                LockTabPages(tabUserSuggested)
                dgvReciprocating.ReadOnly = True
                btnCustomStartRec.Text = "Stop"
                btnCustomStartRec.BackColor = Color.Red
                lblCustomProgPass.Visible = True
                btnUSReciprocating.Visible = False

                ' The PAW(1) value is kept so it can be written back after the run. Both syringes
                ' run with PAW at zero while the program executes.
                SavedPAW = Pump.PAW(1)
                Pump.PAW(1) = 0
                Pump.PAW(2) = 0

                ' The loop runs from 0 to the repeat count inclusive, so the count is the number
                ' of extra passes. For example, "2" gives three passes, labelled 1 to 3.
                For i = 0 To CInt(txbRecipRepeat.Text)
                    lblCustomProgPass.Text = "Program Pass : " & (i + 1).ToString
                    ' Only rows 0 to 7 are program steps. The first row with an empty step type
                    ' ends the pass early.
                    For s = 0 To 7
                        ' Clears the highlight of the step that just ran. For row 0 this is row 7,
                        ' which may still be lit from the previous pass.
                        If s = 0 Then
                            DGVSupport.SetRowBackColor(dgvReciprocating, 7, Color.White)
                        Else
                            DGVSupport.SetRowBackColor(dgvReciprocating, s - 1, Color.White)
                        End If
                        ' Checked before the terminating flag, so an empty row ends the pass even
                        ' when no stop was asked for.
                        If dgvReciprocating.Rows(s).Cells(0).Value Is Nothing Then
                            Exit For
                        End If
                        If terminating Then
                            Exit For
                        End If
                        ' Marks the current step; the next iteration or pass turns it white again.
                        DGVSupport.SetRowBackColor(dgvReciprocating, s, Color.Lavender)
                        If dgvReciprocating.Rows(s).Cells(0).Value.ToString = "Withdraw" Then
                            Port = dgvReciprocating.Rows(s).Cells(2).Value.ToString
                            ' Withdraw always uses syringe 1: it sets the port from the letter in
                            ' column 2, the rate from column 3, then withdraws the volume in
                            ' column 4.
                            Call Pump.Port(1, ReturnPortFromPortLetter(Port), True)
                            Call Pump.Speed(1, CDbl(dgvReciprocating.Rows(s).Cells(3).Value.ToString))
                            Call Pump.Withdraw(1, CDbl(dgvReciprocating.Rows(s).Cells(4).Value.ToString), True)
                        ElseIf dgvReciprocating.Rows(s).Cells(0).Value.ToString = "Dispense" Then
                            Port = dgvReciprocating.Rows(s).Cells(2).Value.ToString
                            ' Dispense empties whichever syringe holds liquid: syringe 1 if it has
                            ' any volume, otherwise syringe 2. This matters after a Reciprocate
                            ' step, which can leave the liquid in either syringe.
                            If (Pump.CurrentVolume(1)) > 0 Then
                                Call Pump.Port(1, ReturnPortFromPortLetter(Port), True)
                                Call Pump.Speed(1, CDbl(dgvReciprocating.Rows(s).Cells(3).Value.ToString))
                                Call Pump.Home(1, False, False)
                            Else
                                Call Pump.Port(2, ReturnPortFromPortLetter(Port), True)
                                Call Pump.Speed(2, CDbl(dgvReciprocating.Rows(s).Cells(3).Value.ToString))
                                Call Pump.Home(2, False, False)
                            End If
                        ElseIf dgvReciprocating.Rows(s).Cells(0).Value.ToString() = "Pause" Then
                            ' Column 5 is in hours. For example, 0.25 gives an end time 15 minutes
                            ' ahead, counted down in column 6 about every 100 ms.
                            endTime = (Now).AddHours(CDbl(dgvReciprocating.Rows(s).Cells(5).Value))
                            Do While endTime > Now
                                Call GeneralCode.DelayMS(100)
                                dgvReciprocating.Rows(s).Cells(6).Value = GeneralCode.FormatTime(endTime.Subtract(Now), False, True, True, True, False)
                                ' Leaves both step loops and jumps to the end of the pass. The
                                ' next pass then exits its row loop at once, because terminating
                                ' is still set.
                                If terminating Then GoTo TerminatePass
                            Loop
                            dgvReciprocating.Rows(s).Cells(6).Value = ""
                        ElseIf dgvReciprocating.Rows(s).Cells(0).Value.ToString = "Reciprocate" Then
                            ' Reciprocate sets both syringes to the same port and rate, then moves
                            ' the liquid back and forth between them until the time in column 5
                            ' runs out.
                            Port = dgvReciprocating.Rows(s).Cells(2).Value.ToString
                            Call Pump.Port(1, ReturnPortFromPortLetter(Port), True)
                            Call Pump.Port(2, ReturnPortFromPortLetter(Port), True)
                            Call Pump.Speed(1, CDbl(dgvReciprocating.Rows(s).Cells(3).Value.ToString))
                            Call Pump.Speed(2, CDbl(dgvReciprocating.Rows(s).Cells(3).Value.ToString))
                            ' The volume shuttled each half cycle is whatever syringe 1 holds when
                            ' the step starts.
                            syringeVolume = Pump.CurrentVolume(1)
                            ' For example, 0.5 in column 5 makes the step run for at least 30
                            ' minutes. A half cycle that has already started always finishes, even
                            ' past the end time.
                            endTime = (Now).AddHours(CDbl(dgvReciprocating.Rows(s).Cells(5).Value))
                            Do While endTime > Now
                                ' First half cycle: syringe 2 withdraws while syringe 1 is homed.
                                ' The following loops poll IsReady for each syringe and update the
                                ' countdown until both moves have finished.
                                Call Pump.Withdraw(2, syringeVolume, False)
                                Pump.Home(1, False, False)
                                Do Until Pump.IsReady(1, -1)
                                    Call GeneralCode.DelayMS(100)
                                    If endTime > Now Then
                                        dgvReciprocating.Rows(s).Cells(6).Value = GeneralCode.FormatTime(endTime.Subtract(Now), False, True, True, True, False)
                                    Else
                                        dgvReciprocating.Rows(s).Cells(6).Value = "Done - Wait"
                                    End If
                                Loop
                                Do Until Pump.IsReady(2, -1)
                                    Call GeneralCode.DelayMS(100)
                                    If endTime > Now Then
                                        dgvReciprocating.Rows(s).Cells(6).Value = GeneralCode.FormatTime(endTime.Subtract(Now), False, True, True, True, False)
                                    Else
                                        dgvReciprocating.Rows(s).Cells(6).Value = "Done - Wait"
                                    End If
                                Loop
                                ' When time runs out after the first half cycle, the step ends
                                ' with the liquid in syringe 2. When it runs out after the second
                                ' half cycle, the loop condition ends it with the liquid in
                                ' syringe 1.
                                If endTime < Now Then Exit Do
                                If terminating Then GoTo TerminatePass
                                ' Second half cycle, the mirror of the first: syringe 1 withdraws
                                ' the same volume while syringe 2 is homed.
                                Call Pump.Withdraw(1, syringeVolume, False)
                                Call Pump.Home(2, False, False)
                                Do Until Pump.IsReady(1, -1)
                                    Call GeneralCode.DelayMS(100)
                                    If endTime > Now Then
                                        dgvReciprocating.Rows(s).Cells(6).Value = GeneralCode.FormatTime(endTime.Subtract(Now), False, True, True, True, False)
                                    Else
                                        dgvReciprocating.Rows(s).Cells(6).Value = "Done - Wait"
                                    End If
                                Loop
                                Do Until Pump.IsReady(2, -1)
                                    Call GeneralCode.DelayMS(100)
                                    If endTime > Now Then
                                        dgvReciprocating.Rows(s).Cells(6).Value = GeneralCode.FormatTime(endTime.Subtract(Now), False, True, True, True, False)
                                    Else
                                        dgvReciprocating.Rows(s).Cells(6).Value = "Done - Wait"
                                    End If
                                Loop
                                If terminating Then GoTo TerminatePass
                            Loop
                            dgvReciprocating.Rows(s).Cells(6).Value = ""
                        End If
                    Next
' Target of the stop jumps. It sits just before the pass's Next, so the pass counter still
' advances.
TerminatePass:
                Next

                ' Both syringes get the value saved from syringe 1 before the run.
                Pump.PAW(1) = SavedPAW
                Pump.PAW(2) = SavedPAW
            End If
            ' Reached both after a finished run and when validation fails. It gives the grid and
            ' buttons back to the user.
            dgvReciprocating.ReadOnly = False
            btnCustomStartRec.Text = "Start"
            btnCustomStartRec.BackColor = Color.Lime
            dgvReciprocating.ReadOnly = False
            btnUSReciprocating.Visible = True

            Pump.Speed(0, 0)
            UnlockTabpages()
        End If
    End Sub

    ''' <summary>
    ''' Checks the repeat count and the grid before a run. The result starts as True, and the first
    ''' failed check sets it to False and stops scanning, so later rows are not examined.
    ''' </summary>
    Public Function CustomRecipReady() As Boolean
        Dim i As Integer
        Dim tempStr As String

        CustomRecipReady = True
        ' The repeat count must be a number, as the run converts it with CInt.
        If Not IsDouble(txbRecipRepeat.Text, Integer.MinValue, Integer.MaxValue) Then Return False
        ' The program assumes empty syringes at the start: Dispense picks its syringe by volume,
        ' and Reciprocate shuttles syringe 1's volume.
        If (Pump.CurrentVolume(1) > 0) Or (Pump.CurrentVolume(2) > 0) Then
            MessageBox.Show("Both syringes must be empty before staring this experiment.", "Syringe Content", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
            Return False
        End If

        ' Rows are checked in order until the first empty step type. An empty first row means
        ' there is no program, so the check fails. An empty later row simply ends the checking.
        ' Any other cell a step needs is read with Convert.ToString, so an empty one (Nothing)
        ' fails the check.
        For i = 0 To 7
            ' Withdraw, Dispense and Reciprocate need text in columns 1 and 2. Their rate in
            ' column 3 is checked against syringe 1's minimum and maximum rate.
            If Not DGVSupport.CellHasContent(dgvReciprocating.Rows(i).Cells(0), Nothing) Then
                If i = 0 Then CustomRecipReady = False
                Exit For
            End If
            If dgvReciprocating.Rows(i).Cells(0).Value.ToString = "Withdraw" Then
                If Convert.ToString(dgvReciprocating.Rows(i).Cells(1).Value) = "" Or Convert.ToString(dgvReciprocating.Rows(i).Cells(2).Value) = "" Then
                    CustomRecipReady = False
                    Exit For
                End If
                tempStr = Convert.ToString(dgvReciprocating.Rows(i).Cells(3).Value)
                ' The rate bounds come from syringe 1 for every step type, including Dispense and
                ' Reciprocate steps that also drive syringe 2.
                If Not IsDouble(tempStr, Pump.MinimumRate(1), Pump.MaximumRate(1)) Then
                    CustomRecipReady = False
                    Exit For
                End If
                tempStr = Convert.ToString(dgvReciprocating.Rows(i).Cells(4).Value)
                ' The withdraw volume must be at least 0.001. There is no upper bound here.
                If Not IsDouble(tempStr, 0.001, Double.MaxValue) Then
                    CustomRecipReady = False
                    Exit For
                End If
            ElseIf dgvReciprocating.Rows(i).Cells(0).Value.ToString = "Dispense" Then
                If Convert.ToString(dgvReciprocating.Rows(i).Cells(1).Value) = "" Or Convert.ToString(dgvReciprocating.Rows(i).Cells(2).Value) = "" Then
                    CustomRecipReady = False
                    Exit For
                End If
                tempStr = Convert.ToString(dgvReciprocating.Rows(i).Cells(3).Value)
                If Not IsDouble(tempStr, Pump.MinimumRate(1), Pump.MaximumRate(1)) Then
                    CustomRecipReady = False
                    Exit For
                End If
            ElseIf dgvReciprocating.Rows(i).Cells(0).Value.ToString = "Reciprocate" Then
                If Convert.ToString(dgvReciprocating.Rows(i).Cells(1).Value) = "" Or Convert.ToString(dgvReciprocating.Rows(i).Cells(2).Value) = "" Then
                    CustomRecipReady = False
                    Exit For
                End If
                tempStr = Convert.ToString(dgvReciprocating.Rows(i).Cells(3).Value)
                If Not IsDouble(tempStr, Pump.MinimumRate(1), Pump.MaximumRate(1)) Then
                    CustomRecipReady = False
                    Exit For
                End If
                tempStr = Convert.ToString(dgvReciprocating.Rows(i).Cells(5).Value)
                ' The duration in hours only needs to be a non-negative number. Zero is accepted
                ' and gives a step that ends at once.
                If Not IsDouble(tempStr, 0, Double.MaxValue) Then
                    CustomRecipReady = False
                    Exit For
                End If
            ElseIf dgvReciprocating.Rows(i).Cells(0).Value.ToString = "Pause" Then
                tempStr = Convert.ToString(dgvReciprocating.Rows(i).Cells(5).Value)
                If Not IsDouble(tempStr, 0, Double.MaxValue) Then
                    CustomRecipReady = False
                    Exit For
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Puts the temperature controller state back to "absent": no controller, no pending meter
    ''' request and no logging. The poll timer is set to a 1000 ms interval but not started.
    ''' </summary>
    Public Sub InitTemperatureControls()
        MyTC.IsPresent = False
        MeterInfoClass.RequestIsActive = False
        MeterInfoClass.TaskIsReady = False
        TCTimer.Interval = 1000
        TempLog.IsLogging = False
    End Sub

    ''' <summary>
    ''' Poll step for the USB temperature controller. It reads the temperature, writes log rows,
    ''' detects power loss and runs queued meter tasks. It restarts itself only while the controller
    ''' is powered and no exit was asked for.
    ''' </summary>
    Private Sub TCTimer_Tick(sender As Object, e As EventArgs) Handles TCTimer.Tick
        Static cnt1 As Integer = 0

        Try
            ' The timer is stopped for the whole tick, so a slow read cannot overlap the next
            ' tick. It is started again at the end only on the healthy path.
            TCTimer.Stop()

            ' Temperature is not read while a setpoint edit is in progress. No log row is counted
            ' during those ticks.
            If Not MyTC.Cont.MyMeter.EditingSetpoint Then
                MyTC.Cont.MyMeter.GetTemperature()

                If TempLog.IsLogging Then
                    ' cnt1 counts 0 through 5 and writes on 5, so one row goes out every sixth
                    ' read. At the 1000 ms interval that is about every six seconds, plus the time
                    ' each tick takes.
                    If cnt1 = 5 Then
                        ' Each row holds the elapsed whole seconds since logging began (CInt
                        ' rounds) and the temperature with one decimal, for example "126,25.3".
                        ObdeVanDLL.FileIO.WriteTextFile(TempLog.TempFileName, CInt(Now.Subtract(TempLog.StartTime).TotalSeconds) & "," & Format(MyTC.Cont.MyMeter.Data.Temperature, "0.0") & vbCrLf, False, True)
                        cnt1 = 0
                    Else
                        cnt1 = cnt1 + 1
                    End If
                End If
            End If

            ' A controller that has lost power is torn down and logging stops. The timer is left
            ' stopped, so polling ends until the controller is found again.
            If Not MyTC.Cont.MyMeter.IsPowered Then
                MyTC.IsPresent = False
                MyTC.Cont.DeleteController()
                MyTC.Cont = Nothing
                TempLog.IsLogging = False
                ResetTCMenus()
                gbxTATemp.Visible = False
            Else
                ' Queued setpoint tasks run here, between temperature reads, so they never run at
                ' the same time as a read.
                ServiceMeterInfoClass()
                If Not ExitTemperatureTimerFlag Then
                    TCTimer.Start()
                End If
            End If
        Catch ex As Exception
            ' Any failure during a tick stops polling and logging and marks the controller absent,
            ' without tearing the controller down.
            TCTimer.Stop()
            MyTC.IsPresent = False
            TempLog.IsLogging = False
            ResetTCMenus()
        End Try
    End Sub

    ''' <summary>
    ''' Starts CSV temperature logging for all tabs' log menus. Rows are then written by the timer
    ''' tick.
    ''' </summary>
    Private Sub mnuLogTemp_Click(sender As Object, e As EventArgs) Handles mnuPBLogTemp.Click, mnuUSLogTemp.Click, mnuMCLogTemp.Click, mnuPALogTemp.Click, mnuCALogTemp.Click, mnuMRLogTemp.Click, mnuTALogTemp.Click, mnuAnalogLogTemp.Click
        ' get file name to log to
        TempLog.TempFileName = ObdeVanDLL.FileIO.GetFileName(False, ".csv", "Temperature Controller Logging File Name")
        ' An empty file name, as from a cancelled dialog, leaves the logging state as it was.
        If TempLog.TempFileName <> "" Then
            ' write file header
            ObdeVanDLL.FileIO.WriteTextFile(TempLog.TempFileName, "Time (sec),Temperature (C)" & vbCrLf, False, True)
            ' This start time is the zero point of the time column in every row that follows.
            TempLog.StartTime = Now()
            TempLog.IsLogging = True
        End If
    End Sub

    ''' <summary>
    ''' Enables the log-temperature item on each tab's menu. It is called once a powered controller
    ''' has been found.
    ''' </summary>
    Public Sub SetTCMenus()
        mnuTALogTemp.Enabled = True
        mnuMRLogTemp.Enabled = True
        mnuPALogTemp.Enabled = True
        mnuMCLogTemp.Enabled = True
        mnuUSLogTemp.Enabled = True
        mnuCALogTemp.Enabled = True
        mnuPBLogTemp.Enabled = True
        mnuAnalogLogTemp.Enabled = True
    End Sub

    ''' <summary>
    ''' Disables every tab's log-temperature item. It is called when the controller is closed, lost
    ''' or missing.
    ''' </summary>
    Public Sub ResetTCMenus()
        mnuTALogTemp.Enabled = False
        mnuMRLogTemp.Enabled = False
        mnuPALogTemp.Enabled = False
        mnuMCLogTemp.Enabled = False
        mnuUSLogTemp.Enabled = False
        mnuCALogTemp.Enabled = False
        mnuPBLogTemp.Enabled = False
        mnuAnalogLogTemp.Enabled = False
    End Sub

    ''' <summary>
    ''' The menu text doubles as state: the Find/Close handler branches on whether its sender's text
    ''' contains "Find". Zero shows "Close Controller"; any other value shows "Find Controller".
    ''' </summary>
    Public Sub RenameFindController(ByVal name As Integer)
        If name = 0 Then
            mnuFindTC.Text = "Close Controller"
            mnuMRFindTC.Text = "Close Controller"
            mnuPAFindTC.Text = "Close Controller"
            mnuMCFindTC.Text = "Close Controller"
            mnuUSFindTC.Text = "Close Controller"
            mnuCAFindTC.Text = "Close Controller"
            mnuPBFindTC.Text = "Close Controller"
            mnuAnalogFindTC.Text = "Close Controller"
        Else
            mnuFindTC.Text = "Find Controller"
            mnuMRFindTC.Text = "Find Controller"
            mnuPAFindTC.Text = "Find Controller"
            mnuMCFindTC.Text = "Find Controller"
            mnuUSFindTC.Text = "Find Controller"
            mnuCAFindTC.Text = "Find Controller"
            mnuPBFindTC.Text = "Find Controller"
            mnuAnalogFindTC.Text = "Find Controller"
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for every tab's Find/Close controller item. The sender's current text decides
    ''' whether to open the first FTDI device or to shut down the present controller.
    ''' </summary>
    Private Sub mnuTAFindTC_Click(sender As Object, e As EventArgs) Handles mnuFindTC.Click, mnuUSFindTC.Click, mnuMCFindTC.Click, mnuPAFindTC.Click, mnuMRFindTC.Click, mnuCAFindTC.Click, mnuPBFindTC.Click, mnuAnalogFindTC.Click
        Dim devCount As Integer
        Dim devFlags, devType, devID, locID As Integer
        Dim serialNumber As String = Space(64)
        Dim description As String = Space(64)
        Dim devHandle As Integer
        Dim serialNumberStr As String = ""
        Dim ftStatus As Integer

        Try
            ' Branches on the menu text that RenameFindController sets.
            If CType(sender, ToolStripMenuItem).Text.Contains("Find") Then
                ' Builds the D2XX device list and returns how many devices are attached. Only
                ' device index 0 is ever inspected below.
                Call FT_CreateDeviceInfoList(devCount)
                If devCount > 0 Then
                    serialNumber = Space(64)
                    ' The serial number and description buffers are 64 spaces, which the call
                    ' overwrites with null-terminated text.
                    ftStatus = FT_GetDeviceInfoDetail(0, devFlags, devType, devID, locID, serialNumber, description, devHandle)
                    ' Any other device ID is ignored: nothing changes and no message is shown.
                    If devID = &H403A988 Then
                        ' A controller already open is deleted before it is replaced, so two
                        ' Controller objects never drive the same device.
                        If MyTC.IsPresent Then MyTC.Cont.DeleteController()
                        ' Keeps the serial text up to the first null character, then drops leading
                        ' zeros. For example, "00012345" becomes "12345".
                        serialNumberStr = serialNumber.Substring(0, serialNumber.IndexOf(Chr(0)))
                        MyTC.SerialNumber = serialNumberStr.TrimStart("0"c)
                        ' In D2XX a return value of 0 from FT_Open means success. On failure the
                        ' device is simply left unopened.
                        If FT_Open(0, devHandle) = FT_OK Then
                            ' The controller's display is placed at a fixed point chosen by the
                            ' tab now selected.
                            Dim MyCont As New Controller(devHandle, GetLocation())
                            ' An unpowered meter is discarded at once, so MyTC stays absent.
                            If Not MyCont.MyMeter.IsPowered Then
                                MyCont.MyMeter.DeleteMeter()
                                MyCont = Nothing
                                gbxTATemp.Visible = False
                            Else
                                MyTC.Cont = MyCont
                                MyTC.IsPresent = True
                                SetTCMenus()
                                ' Adds the three temperature commands to the program-builder input
                                ' list. The close branch removes them by the same text.
                                lsbPBInput.Items.Add("Set Setpoint")
                                lsbPBInput.Items.Add("Pause Below Temperature")
                                lsbPBInput.Items.Add("Pause Above Temperature")
                                gbxTATemp.Visible = True
                                ' Columns 1 and 8 of dgvMR are shown only while a controller is
                                ' present, and the table is resized to match.
                                dgvMR.Columns(1).Visible = True
                                dgvMR.Columns(8).Visible = True
                                DGVSupport.SizeTable(dgvMR, 0, 0, False, False, False, 0, 0)
                                RenameFindController(0)
                                ' Cleared before the timer starts, because a tick does not restart
                                ' the timer while this flag is set.
                                ExitTemperatureTimerFlag = False
                                cbxInfpHUseController.Visible = True
                                TCTimer.Start()
                            End If
                        End If
                    End If
                Else
                    ' No FTDI device is attached: everything is reset to absent and the find menus
                    ' stay as they are.
                    ExitTemperatureTimerFlag = True
                    MyTC.IsPresent = False
                    If MyTC.Cont IsNot Nothing Then
                        MyTC.Cont.DeleteController()
                        MyTC.Cont = Nothing
                    End If
                    MyTC.SerialNumber = ""
                    ResetTCMenus()
                    gbxTATemp.Visible = False
                    cbxInfpHUseController.Visible = False
                End If
            Else
                ' Close branch. Setting the flag keeps a tick already under way from starting the
                ' timer again.
                ExitTemperatureTimerFlag = True
                ' A controller that lost power was already torn down by the timer tick.
                If MyTC.Cont IsNot Nothing Then MyTC.Cont.DeleteController()
                MyTC.IsPresent = False
                ' UI cleanup errors are ignored here, so the menu is still renamed and the
                ' checkbox hidden afterwards.
                Try
                    lsbPBInput.Items.Remove("Set Setpoint")
                    lsbPBInput.Items.Remove("Pause Below Temperature")
                    lsbPBInput.Items.Remove("Pause Above Temperature")
                    gbxTATemp.Visible = False
                    dgvMR.Columns(1).Visible = False
                    dgvMR.Columns(8).Visible = False
                    DGVSupport.SizeTable(dgvMR, 0, 0, False, False, False, 0, 0)
                Catch ex As Exception
                End Try
                ExitTemperatureTimerFlag = True
                RenameFindController(1)
                cbxInfpHUseController.Visible = False
            End If
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs one queued meter task per request, called from each timer tick. A request whose abort
    ''' time has passed is dropped without acting. A ready request runs its PendingTask on ThisMeter
    ''' once.
    ''' </summary>
    Public Sub ServiceMeterInfoClass()
        If MeterInfoClass.RequestIsActive Then
            ' The timeout is checked first, so a task that becomes ready only after its abort time
            ' never runs.
            If Now >= MeterInfoClass.TaskRequestAbortTime Then
                MeterInfoClass.RequestIsActive = False
                MeterInfoClass.TaskIsReady = False
                Exit Sub
            End If
            If MeterInfoClass.TaskIsReady Then
                ' Both flags are cleared before the task is dispatched, so the same request cannot
                ' run again on a later tick.
                MeterInfoClass.RequestIsActive = False
                MeterInfoClass.TaskIsReady = False
                With MeterInfoClass.ThisMeter
                    If MeterInfoClass.PendingTask = MeterInfoClass.MeterTasks.EditSetPoint Then
                        .BeginEditSetpoint()
                    ElseIf MeterInfoClass.PendingTask = MeterInfoClass.MeterTasks.EndEditSetPoint Then
                        .EndEditSetpoint()
                    ElseIf MeterInfoClass.PendingTask = MeterInfoClass.MeterTasks.LoadSetPoint Then
                        .SetSetpoint(MeterInfoClass.NewSetpointValue)
                    ElseIf MeterInfoClass.PendingTask = MeterInfoClass.MeterTasks.CreateRamp Then
                        Using ramp As New frmRamp(MeterInfoClass.ThisMeter)
                            ramp.ShowDialog()
                        End Using
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives the fixed point for the controller display on the selected tab. Tab names are compared
    ''' exactly, including case.
    ''' </summary>
    Public Function GetLocation() As Point
        ' For a tab not in the list the function returns its default Point, which is (0, 0).
        If TabControl1.SelectedTab.Name = "TabTimedAddition" Then
            GetLocation.X = 288
            GetLocation.Y = 514
        ElseIf TabControl1.SelectedTab.Name = "TabMultiReagent" Then
            GetLocation.X = 30
            GetLocation.Y = 374
        ElseIf TabControl1.SelectedTab.Name = "tabConcurrentAddition" Then
            GetLocation.X = 1100
            GetLocation.Y = 60
        ElseIf TabControl1.SelectedTab.Name = "tabParallelAddition" Then
            GetLocation.X = 20
            GetLocation.Y = 390
        ElseIf TabControl1.SelectedTab.Name = "tabProgramBuilder" Then
            GetLocation.X = 20
            GetLocation.Y = 420
        ElseIf TabControl1.SelectedTab.Name = "tabManualControl" Then
            GetLocation.X = 774
            GetLocation.Y = 70
        ElseIf TabControl1.SelectedTab.Name = "tabUserSuggested" Then
            GetLocation.X = 30
            GetLocation.Y = 350
        ElseIf TabControl1.SelectedTab.Name = "tabAnalog" Then
            GetLocation.X = 1040
            GetLocation.Y = 86
        End If
    End Function

    ''' <summary>
    ''' Draws one syringe on myControl with its top-left at location, scaled to the height tall. The
    ''' barrel shows percentFull of its length as liquid. Each size is tall times a ratio whose
    ''' 1800-based form sits in the line comments.
    ''' </summary>
    Public Sub DrawPump(ByVal myControl As Control, ByVal percentFull As Double, ByVal location As Point, ByVal tall As Integer)
        Dim gx As Graphics
        Dim top, left, wide, high, temp, bottomOfContent, penWidth, centerOfLines, barrelLeft As Integer
        Dim myFont As New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
        Dim myPen As Pen

        Try
            gx = myControl.CreateGraphics()
            ' Values below 0 or above 1 are clamped, so an out-of-range volume still draws a full
            ' or empty barrel rather than one that overruns.
            If percentFull < 0 Then percentFull = 0
            If percentFull > 1 Then percentFull = 1
            ' Every vertical part is centred on this x. For example, with tall = 1800 and
            ' location.X = 0 it is 130.
            centerOfLines = CInt(tall * 0.0722) + location.X         ' tall * 130 / 1800 + location.x
            penWidth = CInt(tall * 0.02)                        ' tall * 36 / 1800

            ' draw end of plunger
            left = location.X
            top = location.Y
            ' The plunger end is a circle as wide as it is high: 260 pixels when tall = 1800.
            wide = CInt(tall * 0.1444)                            ' tall * 260 / 1800
            high = wide
            gx.FillEllipse(Brushes.Black, left, top, wide, high)
            ' draw plunger
            top = top + high
            wide = CInt(tall * 0.03)                              ' tall * 54 / 1800
            high = CInt(tall * 0.008948)                          ' tall * 16.11 / 1800
            ' Kept at least 3 pixels, so the plunger stays visible when tall is small.
            If high < 3 Then high = 3
            left = centerOfLines - wide \ 2
            gx.FillRectangle(Brushes.LimeGreen, left, top, wide, high)
            ' draw top of barrel
            top = top + high
            wide = CInt(tall * 0.102312)                           ' tall * 184.16 / 1800
            temp = wide
            barrelLeft = centerOfLines - wide \ 2
            ' Barrel outline height. With tall = 1800 it is CInt(1283.42) + 36 = 1319.
            high = CInt(tall * 0.713012) + penWidth                ' tall * 1283.422 / 1800   +  penWidth
            gx.DrawRectangle(Pens.Black, barrelLeft, top, wide, high)
            ' draw liquid in syringe
            bottomOfContent = CInt(tall * 0.713012 * percentFull)  ' tall * 1283.422 / 1800
            ' The liquid is five vertical stripes, light, lime, dark, lime, light, for a shaded
            ' look. With tall = 1800 each outer stripe is 17 pixels wide.
            wide = CInt(tall * 0.0093588)                          ' tall * 16.84584 / 1800
            top = top + 1
            left = barrelLeft + 1
            gx.FillRectangle(Brushes.LightGreen, left, top, wide, bottomOfContent)
            left = left + wide
            gx.FillRectangle(Brushes.LimeGreen, left, top, wide, bottomOfContent)
            left = left + wide
            ' The middle stripe takes the rest of the barrel width. For example, 184 - 4 × 17 - 1
            ' = 115, so the stripes cover 183 pixels inside the 184-wide outline.
            wide = temp - (4 * wide) - 1
            gx.FillRectangle(Brushes.Green, left, top, wide, bottomOfContent)
            left = left + wide
            wide = CInt(tall * 0.0093588)                          ' tall * 16.84584 / 1800
            gx.FillRectangle(Brushes.LimeGreen, left, top, wide, bottomOfContent)
            left = left + wide
            gx.FillRectangle(Brushes.LightGreen, left, top, wide, bottomOfContent)
            ' draw the empty part of the barrel
            wide = CInt(tall * 0.0998216)                          ' tall * 179.6788 / 1800
            left = barrelLeft + 1
            top = top + bottomOfContent
            high = CInt(tall * 0.02)                               ' tall * 36 / 1800
            gx.FillRectangle(Brushes.Black, left, top, wide, high)
            top = top + high
            wide = CInt(tall * 0.1006594)                          ' tall * 181.1869 / 1800
            ' The gray height makes the liquid, band and gray add up to the barrel's inner height.
            ' For example, 1283 - 642 - 36 - 1 + 36 = 640, and 642 + 36 + 640 = 1318, one less
            ' than the outline height of 1319.
            high = CInt(tall * 0.713012) - bottomOfContent - high - 1 + penWidth   ' tall * 1283.422 / 1800   - bottomOfContent - high - 1 + penWidth
            gx.FillRectangle(Brushes.Gray, left, top, wide, high)
            ' draw center line of pump
            wide = CInt(tall * 0.0106951)                          ' tall * 19.25132 / 1800
            ' At least 4 pixels wide, so the centre line stays visible at small sizes.
            If wide < 4 Then wide = 4
            myPen = New Pen(Color.Silver, wide)
            left = centerOfLines
            ' The centre line runs from below the gray part down to 95% of tall below location.Y,
            ' where the needle circle is drawn.
            high = location.Y + CInt(tall * 0.95)                  ' Tall * 1710 / 1800
            gx.DrawLine(myPen, left, top, left, high)
            ' draw dispense needle
            wide = CInt(tall * 0.04)                               ' tall * 72 / 1800
            left = centerOfLines - CInt(wide * 0.5)
            gx.FillEllipse(Brushes.Black, left, high - 1, wide, wide)
        Catch ex As Exception
            ' All drawing errors are swallowed except one with this exact message, which is
            ' rethrown so a requested abort still reaches the caller.
            If ex.Message = "User requested abort" Then Throw
        Finally
            ' The graphics, pen and font are released whether or not the drawing finished.
            If gx IsNot Nothing Then gx.Dispose()
            If myPen IsNot Nothing Then myPen.Dispose()
            myFont.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Disposes the designer's component container when disposing, then lets the base Form release
    ''' its own resources.
    ''' </summary>
    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
