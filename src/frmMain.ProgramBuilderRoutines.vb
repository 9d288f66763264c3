Imports System.Windows.Forms.DataVisualization.Charting
Imports System.ComponentModel
Imports ObdeVanDLL


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'The Program Builder data should be loaded into the form by LoadPBData

    ''' <summary>
    ''' Parses "Name(Address, a, b, c, d)" by cutting the text after "(" or after the next comma,
    ''' then taking the piece up to the next comma or ")". Spaces are removed from the arguments.
    ''' Arguments past the last one found are left unchanged, since they are ByRef and never
    ''' cleared. Example: "Dispense(2, 1.5, 3)" gives address 2, Arg1 "1.5" and Arg2 "3". A
    ''' non-numeric address or a missing separator throws, and the Catch turns that into a False
    ''' return.
    ''' </summary>
    Public Function ParseCommand(ByVal command As String, ByRef address As Integer, ByRef Arg1 As String, ByRef Arg2 As String, ByRef Arg3 As String, ByRef Arg4 As String) As Boolean
        'This function parses commands for the format "commandName (Address, 1, 2, 3)"
        'The following variables hold the address the command was sent to as well as up to four values parsed out of the command
        Dim CheckString As String
        ' ")" is a separator too, so the final argument stops at the closing bracket rather than
        ' running to the end of the line.
        Dim sSeparators() As Char = {",", ")"}
        Dim MoreArgs As Boolean

        Try
            ParseCommand = True

            ' Literal commands skip address parsing, and address is not set. Arg1 becomes
            ' everything between the first "(" and the last comma, so "LiteralCommand(abc,2)"
            ' gives "abc". With no comma, LastIndexOf returns -1, Substring throws, and the result
            ' is False.
            If command.Contains("LiteralCommand") Then
                Arg1 = command.Substring(command.IndexOf("(") + 1)
                Arg1 = Arg1.Substring(0, Arg1.LastIndexOf(","))
                Exit Function
            End If

            'Extract out the address
            command = command.Substring(command.IndexOf("(") + 1)


            ' This is checked before the address is cut off. No comma here means the command
            ' carries only an address, as in "Start(3)".
            If command.Contains(",") Then
                MoreArgs = True
            Else
                MoreArgs = False
            End If

            'Parse out the pump address which the command is targeted at:
            CheckString = command.Substring(0, command.IndexOfAny(sSeparators))
            ' CInt throws on text such as "A"; the throw lands in the Catch and returns False.
            address = CInt(CheckString)

            'If there are no more commas, there no other arguments so return
            If MoreArgs = False Then Exit Function

            'If there is more, parse them out:
            command = command.Substring(command.IndexOf(",") + 1)
            ' Each argument block repeats the same pattern: note whether another comma follows,
            ' take the text up to "," or ")", strip spaces, and stop when no comma is left.
            If command.Contains(",") Then
                MoreArgs = True
            Else
                MoreArgs = False
            End If
            Arg1 = command.Substring(0, command.IndexOfAny(sSeparators))
            Arg1 = Arg1.Replace(" ", "")

            'If there are no more commas, there no other arguments so return
            If MoreArgs = False Then Exit Function

            command = command.Substring(command.IndexOf(",") + 1)
            If command.Contains(",") Then
                MoreArgs = True
            Else
                MoreArgs = False
            End If
            Arg2 = command.Substring(0, command.IndexOfAny(sSeparators))
            Arg2 = Arg2.Replace(" ", "")

            'If there are no more commas, there no other arguments so return
            If MoreArgs = False Then Exit Function

            command = command.Substring(command.IndexOf(",") + 1)
            If command.Contains(",") Then
                MoreArgs = True
            Else
                MoreArgs = False
            End If
            Arg3 = command.Substring(0, command.IndexOfAny(sSeparators))
            Arg3 = Arg3.Replace(" ", "")

            'If there are no more commas, there no other arguments so return
            If MoreArgs = False Then Exit Function

            ' Arg4 is the last slot read; any further arguments after it are ignored.
            command = command.Substring(command.IndexOf(",") + 1)
            Arg4 = command.Substring(0, command.IndexOfAny(sSeparators))
            Arg4 = Arg4.Replace(" ", "")

        Catch ex As Exception
            ' Any exception in the cutting above returns False. Arguments assigned before the
            ' failure keep their values.
            ParseCommand = False
        End Try

    End Function

    ''' <summary>
    ''' Prepares one program line. It strips leading and trailing tabs, carriage returns and spaces,
    ''' then drops everything from the first apostrophe on. Example: "  Wait(1, 5)  'settle" gives
    ''' "Wait(1, 5)", and a line that starts with an apostrophe gives "". An empty or all-whitespace
    ''' line returns "" without reaching the Chars(0) test, because the Contains check guards it.
    ''' </summary>
    Public Function RemoveJunk(ByVal command As String) As String
        Dim sSeparators() As Char = {vbTab, vbCr, " "}
        command = command.TrimStart(sSeparators)
        command = command.TrimEnd(sSeparators)
        If command.Contains("'") Then
            If command.Chars(0) = "'" Then
                command = ""
            Else
                command = command.Substring(0, command.IndexOf("'"))
                ' Trimming again removes the spaces that sat between the command and its
                ' apostrophe comment.
                command = command.TrimEnd(sSeparators)
            End If
        End If
        Return command
    End Function

#Region "Program Builder Routines"

    Private Sub btnPBPause_Click(sender As Object, e As EventArgs) Handles btnPBPause.Click
        PausePB()
    End Sub

    ''' <summary>
    ''' Toggles pause by reading the button caption, so these caption strings must match those set
    ''' by the menu handlers below. PBData.Pause carries the state to the rest of the Program
    ''' Builder.
    ''' </summary>
    Public Sub PausePB()
        If btnPBPause.Text = "Pause Program" Then
            lblPBState.Text = "Paused"
            btnPBPause.Text = "Resume Program"
            btnPBPause.BackColor = Color.Lime
            PBData.Pause = True
        Else
            lblPBState.Text = "Running"
            btnPBPause.Text = "Pause Program"
            btnPBPause.BackColor = Color.Yellow
            PBData.Pause = False
        End If

    End Sub

    ''' <summary>
    ''' Forces the paused state without toggling. It sets the same caption and colour as PausePB, so
    ''' the button's next click resumes.
    ''' </summary>
    Private Sub mnuPBPause_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuPBPause.Click
        PBData.Pause = True
        lblPBState.Text = "Paused"
        btnPBPause.Text = "Resume Program"
        btnPBPause.BackColor = Color.Lime
    End Sub

    ''' <summary>
    ''' Forces the running state. The caption goes back to "Pause Program", which PausePB reads to
    ''' decide its next toggle.
    ''' </summary>
    Private Sub mnuPBResume_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuPBResume.Click
        PBData.Pause = False
        lblPBState.Text = "Running"
        btnPBPause.Text = "Pause Program"
        btnPBPause.BackColor = Color.Yellow
    End Sub

    Private Sub mnuPBAbort_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuPBAbort.Click
        Pump.Terminate(0) 'This will turn off the timer and all pump functions which should stop the loop.
        PBData.ExitPBLoop = True 'This will allow the PB to exit the program and not continue looping
    End Sub

    ''' <summary>
    ''' Sets only ExitPBLoop and leaves the pumps running, unlike mnuPBAbort_Click, which also calls
    ''' Pump.Terminate.
    ''' </summary>
    Private Sub mnuPBExitLoop_Click(sender As Object, e As EventArgs) Handles mnuPBExitLoop.Click
        PBData.ExitPBLoop = True
    End Sub


    ''' <summary>
    ''' Hides the Else label after adding Else(), so a second Else cannot be added until
    ''' lblPBEndIf_MouseUp shows it again.
    ''' </summary>
    Private Sub lblPBElse_MouseUp(sender As Object, e As MouseEventArgs) Handles lblPBElse.MouseUp
        AddCommand("Else()", False, False) 'The New PB Then statement gives the context to the previous If statement no argument is needed but the () is needed to parse correctly
        lblPBElse.Visible = False
        ' Focus, then an empty selection at the end of the text, then ScrollToCaret keep the
        ' newest command in view; the same three calls follow the other edits.
        rtbPBOutput.Select()
        rtbPBOutput.Select(rtbPBOutput.TextLength, 0)
        rtbPBOutput.ScrollToCaret()

    End Sub

    ''' <summary>
    ''' An If cannot be closed while a Do loop opened after it is still open (CloseDoThenIf).
    ''' Otherwise EndIf() is added and the If-state flags are cleared.
    ''' </summary>
    Private Sub lblPBEndIf_MouseUp(sender As Object, e As MouseEventArgs) Handles lblPBEndIf.MouseUp
        If PBData.CloseDoThenIf = True Then
            MessageBox.Show("You must close the open Do Loop before closing this If statement.", "Open Do Loop Not Closed", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Else
            AddCommand("EndIf()", False, False) 'The New PB Then statement gives the context to the previous If statement no argument is needed but the () is needed to parse correctly
            lblPBElse.Visible = True
            gbxPBEndIf.Visible = False
            lblPBElse.Visible = True
            ' Both flags are cleared together, so no If context remains once EndIf() is in the
            ' program.
            PBData.IfIsOpen = False
            PBData.CloseIfThenDo = False
        End If
        rtbPBOutput.Select()
        rtbPBOutput.Select(rtbPBOutput.TextLength, 0)
        rtbPBOutput.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' Toggles remote mode from the menu check mark. Turning it on lists the serial ports and locks
    ''' editing, menus and tab pages, but opens no port; lsbPBPorts_SelectedIndexChanged does that.
    ''' Turning it off reverses the UI changes, stops PBTimer and closes PBCommPort.
    ''' </summary>
    Private Sub mnuPBRemote_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuPBRemote.Click
        Dim i As Integer

        'If the remote mode is not checked then turn it on
        If mnuPBRemote.Checked = False Then
            'Update the UI
            mnuPBRemote.Checked = True
            lsbPBPorts.Items.Clear()
            lsbPBPorts.BeginUpdate()
            ' Port names are read again each time remote mode is turned on, so ports added since
            ' the last time appear in the list.
            For i = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                lsbPBPorts.Items.Add(My.Computer.Ports.SerialPortNames(i))
            Next
            lsbPBPorts.EndUpdate()
            lsbPBPorts.Visible = True
            lblPBComms.Visible = True
            lsbPBInput.Enabled = False
            btnPBLoopOpen.Visible = False


            ' Pause is cleared because remote commands run as they arrive and the pause controls
            ' are hidden in this mode.
            PBData.Pause = False
            mnuPBStart.Enabled = False
            mnuPBSave.Enabled = False
            mnuPBResume.Enabled = False
            mnuPBRecall.Enabled = False
            mnuPBDelete.Enabled = False
            mnuPBInsert.Enabled = False
            mnuPBSaveFragment.Enabled = False
            mnuPBPause.Enabled = False
            mnuPBAbort.Enabled = False
            mnuPBExitLoop.Enabled = False
            lblPBState.Visible = True
            ' Paired with UnlockTabpages in the turn-off branch.
            LockTabPages(tabProgramBuilder)


            mnuPBFile.Enabled = False
            mnuPBAbouttop.Enabled = False
            rtbPBOutput.ReadOnly = True
            btnPBPause.Visible = False
            btnPBPause.Visible = False
        Else
            PBTimer.Stop()
            mnuPBRemote.Checked = False
            mnuPBStart.Enabled = True
            mnuPBSave.Enabled = True
            mnuPBRecall.Enabled = True
            mnuPBDelete.Enabled = True
            mnuPBInsert.Enabled = True
            mnuPBSaveFragment.Enabled = True
            ' Pause, Resume, Abort and Exit Loop stay disabled after leaving remote mode; only
            ' Start and the editing items come back.
            mnuPBPause.Enabled = False
            mnuPBResume.Enabled = False
            mnuPBAbort.Enabled = False
            mnuPBExitLoop.Enabled = False
            lblPBState.Visible = False
            UnlockTabpages()

            mnuPBFile.Enabled = True
            mnuPBAbouttop.Enabled = True
            rtbPBOutput.ReadOnly = False
            lsbPBPorts.Visible = False
            lblPBComms.Visible = False
            lsbPBInput.Enabled = True
            btnPBLoopOpen.Visible = True
            btnPBPause.Visible = True
            btnPBPause.Visible = True

            PBCommPort.Close()
        End If
    End Sub

    ''' <summary>
    ''' Re-opens PBCommPort on the chosen port at 9600 baud. The port is closed first because
    ''' SerialPort refuses a PortName change while open. NewLine vbCr makes ReadLine stop at a
    ''' carriage return and makes WriteLine end each reply with one. The 10 ms ReadTimeout keeps
    ''' ReadLine in the DataReceived handler from waiting long for a line that has not fully
    ''' arrived.
    ''' </summary>
    Private Sub lsbPBPorts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles lsbPBPorts.SelectedIndexChanged
        PBCommPort.Close()
        ' Clearing the list when remote mode is turned on again leaves no port to open.
        If lsbPBPorts.SelectedItem Is Nothing Then Exit Sub
        PBCommPort.BaudRate = 9600
        PBCommPort.ReadTimeout = 10
        PBCommPort.NewLine = vbCr
        PBCommPort.PortName = lsbPBPorts.SelectedItem.ToString
        Try
            PBCommPort.Open()
            ' Open throws on failure; the IsOpen test sends any other failed state to the same
            ' error message.
            If PBCommPort.IsOpen = False Then Throw New Exception
            rtbPBOutput.Text = ""
            ' Output is cleared and the echo timer started only after the port has opened.
            PBTimer.Interval = 1000
            PBTimer.Start()
        Catch ex As Exception
            MessageBox.Show("An error occured when opeing the serial port.", "Port Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Handles one CR-terminated remote command per event and replies on the same port with the
    ''' command text plus OK or BAD. IO commands are tested first, then TIMEDDISPENSE, and
    ''' everything else goes to InturpretCommand. The commands run here, in the handler. The event
    ''' is raised off the UI thread, so screen output is left to PBTimer_Tick through
    ''' PBData.ExternalCommand. A ReadLine timeout ends the handler without a reply; any other
    ''' exception is answered with the command text and BAD.
    ''' </summary>
    Private Sub PBCommPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles PBCommPort.DataReceived
        Dim command, received As String
        Dim addr As Integer
        Dim Volume As Double, Rate As Double, port1, port2 As Integer
        Try
            command = PBCommPort.ReadLine
            received = command

            If command.Length > 0 Then
                ' Only the most recent command is held; a second command that arrives before the
                ' next tick replaces the first in the echo.
                PBData.ExternalCommand = command

                'send the command to run in the next tick of the program builder
                If command.ToUpper.Contains("INPUT") Or command.ToUpper.Contains("OUTPUT") Then
                    'Commands to read and set the module inputs are not run thrugh pb commands
                    'instead we set/read the state and then exit without waiting for the next tick
                    If InturpretIOCommand(command) Then
                        ' InturpretIOCommand can append the input state to command. For example,
                        ' "Input 2" with input 2 high replies "Input 21OK".
                        PBCommPort.WriteLine(command & "OK")
                    Else
                        PBCommPort.WriteLine(command & "BAD")
                    End If
                ElseIf command.ToUpper.Contains("TIMEDDISPENSE") Then
                    command = command.Replace(" ", "") 'remove any spaces
                    command = command.Substring(command.IndexOf("(") + 1) 'Isolate the command and parameters
                    ' The address is the text before the first comma, so "12" is address 12.
                    addr = CInt(command.Substring(0, command.IndexOf(",")))
                    'Extract the first parameter
                    command = command.Substring(command.IndexOf(",") + 1)
                    ' With spaces removed, "TimedDispense(2, 10, 0.5, 3)" is cut as "2,10,0.5,3)",
                    ' giving address 2, Volume 10, Rate 0.5 and port1 3. All three commas must
                    ' be present, or Substring throws and the line is answered BAD.
                    Volume = CDbl(command.Substring(0, command.IndexOf(",")))
                    'Extract the second parameter
                    command = command.Substring(command.IndexOf(",") + 1)
                    Rate = CDbl(command.Substring(0, command.IndexOf(",")))
                    'Extract the third parameter
                    command = command.Substring(command.IndexOf(",") + 1)
                    ' port1 is a single digit: subtracting 48 (ASCII "0") gives its value.
                    port1 = Asc(command(0)) - 48
                    'find the Port of interest for fluid delvery and make sure it is presently in the fluid delivery position.
                    port2 = Pump.CurrentPort(addr)
                    ' port2 is the addressed pump's current port, and the speed passed is its
                    ' default speed. The dispense call runs inside this event before the reply,
                    ' the line as received, is written.
                    TimedDispense(addr, Volume, Rate, port1, port2, Nothing, Pump.DefaultSpeed(addr))
                    PBCommPort.WriteLine(received & "OK")

                Else
                    ' For ordinary commands, InturpretCommand's True or False alone decides
                    ' between OK and BAD.
                    If InturpretCommand(command, False) = True Then
                        PBCommPort.WriteLine(command & "OK")
                    Else
                        PBCommPort.WriteLine(command & "BAD")

                    End If
                End If
            End If
        Catch ex As Exception
            ' A line that was read is answered BAD, so the remote host is not left waiting.
            If received <> "" AndAlso PBCommPort.IsOpen Then PBCommPort.WriteLine(received & "BAD")
        End Try
    End Sub

    ''' <summary>
    ''' Once a second, echoes the last remote command to the output box and clears it, so each
    ''' command is shown once. Application.DoEvents lets the box repaint before the tick ends.
    ''' </summary>
    Private Sub PBTimer_Tick(ByVal sender As System.Object, ByVal e As EventArgs) Handles PBTimer.Tick
        If PBData.ExternalCommand <> "" Then
            rtbPBOutput.Text += PBData.ExternalCommand & vbLf
            PBData.ExternalCommand = ""
            rtbPBOutput.Select()
            rtbPBOutput.Select(rtbPBOutput.TextLength, 0)
            rtbPBOutput.ScrollToCaret()
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Serves remote IO commands on the first module found among addresses 1 to 16. An input
    ''' command appends "1" or "0" to command, which is ByRef, so the caller's reply carries the
    ''' state. An output command sets a user output High when the text contains ON and Low
    ''' otherwise. Returns False when the text names none of 1, 2 or 3.
    ''' </summary>
    Public Function InturpretIOCommand(ByRef command As String) As Boolean
        Dim o As Integer
        Dim firstPumpFound As Integer

        InturpretIOCommand = True
        ' If no module is present, firstPumpFound stays 0 and that address is used.
        For o = 1 To 16
            If Pump.IsModulePresent(o) Then
                firstPumpFound = o
                Exit For
            End If
        Next
        If command.ToUpper.Contains("INPUT") Then
            ' Digits are tested in the order 1, 2, 3, anywhere in the text, so any command
            ' containing "1" acts on input 1; "Input 3" reaches the third test. Any GetInput
            ' result other than 1 is reported as "0".
            If command.Contains("1") Then
                If Pump.GetInput(firstPumpFound, 1) = 1 Then
                    command += "1"
                Else
                    command += "0"
                End If
            ElseIf command.Contains("2") Then
                If Pump.GetInput(firstPumpFound, 2) = 1 Then
                    command += "1"
                Else
                    command += "0"
                End If
            ElseIf command.Contains("3") Then
                If Pump.GetInput(firstPumpFound, 3) = 1 Then
                    command += "1"
                Else
                    command += "0"
                End If
            Else
                InturpretIOCommand = False
            End If
        Else
            If command.Contains("1") Then
                ' "OFF" contains no "ON", so "Output 2 off" sets output 2 Low.
                If command.ToUpper.Contains("ON") Then
                    Pump.SetUserOutput(firstPumpFound, 1, SyringePumpDef.OutputStates.High)
                Else
                    Pump.SetUserOutput(firstPumpFound, 1, SyringePumpDef.OutputStates.Low)
                End If
            ElseIf command.Contains("2") Then
                If command.ToUpper.Contains("ON") Then
                    Pump.SetUserOutput(firstPumpFound, 2, SyringePumpDef.OutputStates.High)
                Else
                    Pump.SetUserOutput(firstPumpFound, 2, SyringePumpDef.OutputStates.Low)
                End If
            ElseIf command.Contains("3") Then
                If command.ToUpper.Contains("ON") Then
                    Pump.SetUserOutput(firstPumpFound, 3, SyringePumpDef.OutputStates.High)
                Else
                    Pump.SetUserOutput(firstPumpFound, 3, SyringePumpDef.OutputStates.Low)
                End If
            Else
                InturpretIOCommand = False
            End If

        End If

    End Function

    ''' <summary>
    ''' Shared handler for six radio buttons; the pump address is the number in the sender's
    ''' caption. The minimum rate gets more decimals as it shrinks: 0.0025 shows as 0.0025, 0.00025
    ''' as 0.00025, and anything below 0.0001 uses six places. The maximum rate is shown
    ''' unformatted. CheckedChanged also fires for the button being unchecked, so the handler can
    ''' run twice per change.
    ''' </summary>
    Private Sub rdoPBPump_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles rdoPBPump1.CheckedChanged, rdoPBPump2.CheckedChanged, rdoPBPump3.CheckedChanged, rdoPBPump4.CheckedChanged, rdoPBPump5.CheckedChanged, rdoPBPump6.CheckedChanged
        Dim addr As Integer
        Dim rate As Double

        'Extract out the pump address of the checked radio button
        addr = ExtractNumberFromString(CType(sender, Windows.Forms.RadioButton).Text)

        rate = Pump.MinimumRate(addr)
        If rate >= 0.001 Then
            lblPBMinimumRate.Text = "Minimum Delivery Rate (ml/min): " & Format(rate, "0.0000") & " ml/min"
        ElseIf rate >= 0.0001 Then
            lblPBMinimumRate.Text = "Minimum Delivery Rate (ml/min): " & Format(rate, "0.00000") & " ml/min"
        Else
            lblPBMinimumRate.Text = "Minimum Delivery Rate (ml/min): " & Format(rate, "0.000000") & " ml/min"
        End If
        lblPBMaximumRate.Text = "Maximum Delivery Rate (ml/min): " & Pump.MaximumRate(addr)
    End Sub


    ''' <summary>
    ''' Shows the comments panel at a fixed spot and size over the tab.
    ''' </summary>
    Private Sub mnuPBComments_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuPBComments.Click
        gbxPBComments.Location = New Point(140, 36)
        gbxPBComments.Size = New Drawing.Size(632, 312)
        gbxPBComments.Visible = True
    End Sub

    ''' <summary>
    ''' Saves the first ten rows of the comment grid's first column as CR-separated lines, with an
    ''' empty line for a blank cell. With fewer than ten rows, Rows(i) throws and the Catch keeps
    ''' the rows already read. The file is still written and the panel hidden.
    ''' </summary>
    Private Sub btnPBComments_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles btnPBComments.Click
        Dim i As Integer, Data As String
        Data = ""
        'Get the text from the gridview and ignore any error
        Try
            For i = 0 To 9
                If dgvComment.Rows(i).Cells(0).Value Is Nothing Then
                    Data &= vbCr
                Else
                    Data &= dgvComment.Rows(i).Cells(0).Value.ToString & vbCr
                End If
            Next
        Catch ex As Exception
        End Try
        WriteTextFile(DefaultPath & "\PBComments.txt", Data, True, False)
        gbxPBComments.Visible = False
    End Sub

#End Region


#Region "pHSTAT"
    ''' <summary>
    ''' Resets pH-stat state and the chart, then enables the pH controls only when module 1 reports
    ''' a pH module. Pump must already be set, since it is queried here.
    ''' </summary>
    Sub InitAnalogControls()
        'pHStat Tab

        BlockpHStatTabTimerStart = False
        pHstatData.IsRunning = False
        pHstatData.IsLogging = False
        pHstatData.PumpsInitialized = False
        pHstatData.StopTimerFlag = False
        pHstatData.Pump1Data.BeenPrimed = False
        pHstatData.Pump2Data.BeenPrimed = False

        'initialize the chart
        Chart1.ChartAreas("ChartArea1").AxisY.Minimum = 1
        Chart1.ChartAreas("ChartArea1").AxisY.Maximum = 13
        Chart1.ChartAreas("ChartArea1").AxisX.LabelStyle.Format = "F1"
        Chart1.ChartAreas("ChartArea1").AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.FixedCount
        Chart1.ChartAreas("ChartArea1").AxisX.Interval = 5
        ' Date.MinValue, the earliest Date, is stored as the chart start time when the state is
        ' reset.
        pHstatData.ChartStartTime = Date.MinValue

        If Pump.IspHModuleInstalled(1) Then
            gbxpH.Enabled = True
            LoadComboBoxes(cbxInfPump1Inlet, 1)
            LoadComboBoxes(cbxInfPump1Outlet, 1)
            ' Pump 2's valve lists are loaded only when at least two modules exist; with one
            ' module those combo boxes stay empty.
            If Pump.TotalModules >= 2 Then
                LoadComboBoxes(cbxInfPump2Inlet, 2)
                LoadComboBoxes(cbxInfPump2Outlet, 2)
            End If
        End If

        pHStatTabTimer.Interval = 1000
    End Sub

    ''' <summary>
    ''' Changing the set point or gain during a run only shows btnInfLoadSP; nothing is applied from
    ''' here.
    ''' </summary>
    Private Sub txbInfpHSP_TextChanged(sender As Object, e As EventArgs) Handles txbInfpHSP.TextChanged, txbInfpHGain.TextChanged
        If pHstatData.IsRunning Then
            btnInfLoadSP.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Works like the set-point handler, and also enables btnpHStart on any edit, whether running
    ''' or not.
    ''' </summary>
    Private Sub txbpHRxVol_TextChanged(sender As Object, e As EventArgs) Handles txbpHRxVol.TextChanged
        If pHstatData.IsRunning Then
            btnInfLoadSP.Visible = True
        End If
        btnpHStart.Enabled = True

    End Sub

    Private Sub txbInfpHTemp_TextChanged(sender As Object, e As EventArgs) Handles txbInfpHTemp.TextChanged
        If pHstatData.IsRunning Then
            btnInfLoadSP.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Finds a pH sensor by trying every serial port except the pump's. It returns True with
    ''' AnalogPort left open on the sensor, or False with no port open. Each port is opened at 9600
    ''' baud and sent "i" up to three times, 250 ms apart. A port is accepted when a reply read
    ''' within 200 ms contains "pH,". A silent port costs about 3 × (200 + 250) = 1350 ms on the
    ''' calling thread.
    ''' </summary>
    Public Function OpenAnalogPort() As Boolean
        'Create the analog port instance in the LoadPDATA Sub and then use this to open the port, initailize, and close it as desired
        'This sub should be called any time it is not certain if the analog port is closed
        Dim ComPort As String, j As Integer = 0
        Dim RxData As String, Retval As Boolean = False

        'if the port is already open, exit and return true
        If Pump.TestMode Or AnalogPort.IsOpen Then Return True

        AnalogPort.BaudRate = 9600
        AnalogPort.NewLine = vbCr 'This is a properity of  serial port that tells it what to expect as a terminator in Readline
        AnalogPort.ReadTimeout = 200

        lblInitpH.Visible = True
        For Each ComPort In My.Computer.Ports.SerialPortNames
            ' Skipping the pump's own port keeps the probe text away from the pump modules.
            If ComPort = Pump.CommPortReference.PortName Then
                'This port is used by a syringe pump module
            Else
                AnalogPort.PortName = ComPort

                If Not AnalogPort.IsOpen Then
                    Try
                        AnalogPort.Open()

                        'Send the i command to see if a pH sensor is responding
                        For j = 0 To 2
                            ' Both buffers are cleared before each probe, so a reply left from an
                            ' earlier try cannot be read as this one's answer.
                            AnalogPort.DiscardInBuffer()
                            AnalogPort.DiscardOutBuffer()
                            AnalogPort.WriteLine("i")
                            Try
                                RxData = AnalogPort.ReadLine
                                If RxData.Contains("pH,") Then
                                    'If the response inicates a pH module is attached, then set some parameters

                                    'For now we will suppress the L (LED) commands because the "led" type on has a delay to turn back on the the active state which creats a signiticant pH stat output jitter.

                                    GeneralCode.DelayMS(200)
                                    ' On a match, three fixed strings are written 200 ms apart
                                    ' without reading any replies.
                                    AnalogPort.WriteLine("*OK,0")
                                    AnalogPort.DiscardInBuffer()
                                    AnalogPort.DiscardOutBuffer()
                                    GeneralCode.DelayMS(200)
                                    AnalogPort.WriteLine("T,25.0")
                                    GeneralCode.DelayMS(200)
                                    AnalogPort.WriteLine("R")


                                    'Set the read timeout to 1200 
                                    AnalogPort.ReadTimeout = 1200
                                    ' The longer timeout replaces the 200 ms probe timeout for
                                    ' later reads. Retval True ends both loops, skipping the Close
                                    ' below, so the port stays open.
                                    Retval = True
                                    Exit For
                                End If
                            Catch ex As Exception

                            End Try
                            DelayMS(250)
                        Next

                        If Retval Then Exit For

                    Catch ex As Exception
                        ' A port that fails to open, or throws outside the inner read loop, is
                        ' closed and the scan moves on.
                        AnalogPort.Close()
                    End Try
                    ' Reached only when no sensor answered on this port.
                    AnalogPort.Close()
                End If
            End If
        Next
        ' lblInitpH is visible only while the scan runs.
        lblInitpH.Visible = False
        Return Retval

    End Function

#End Region

End Class
