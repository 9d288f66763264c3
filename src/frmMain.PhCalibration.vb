Option Explicit On

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    '****************************************************
    'Tab Infusion
    '****************************************************
    Private Sub btnInfLoadSP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInfLoadSP.Click
        'Verify that the setpoints entered are good, use defult values if not.  Hide button, need to connent first.
        If Not IsDouble(txbInfpHSP.Text, 1, 13) Then
            ' When the setpoint text fails the 1 to 13 check, the box is refilled from the stored
            ' value, so pHstatData keeps its old setpoint.
            txbInfpHSP.Text = pHstatData.Setpoint.ToString("0.0")
        Else
            ' The stored setpoint changes only when the text passed the range check.
            pHstatData.Setpoint = CDbl(txbInfpHSP.Text)
        End If
        ' Gain must fall between 0.1 and 200, and a rejected entry is shown back with two
        ' decimals.
        If Not IsDouble(txbInfpHGain.Text, 0.1, 200) Then
            txbInfpHGain.Text = pHstatData.Gain.ToString("0.00")
        Else
            pHstatData.Gain = CDbl(txbInfpHGain.Text)
        End If
        ' Reaction volume and, below, temperature have only a lower bound of 0.1; Double.MaxValue
        ' leaves them open above.
        If Not IsDouble(txbpHRxVol.Text, 0.1, Double.MaxValue) Then
            txbpHRxVol.Text = Format(pHstatData.ReactionVolume, "0.0")
        Else
            pHstatData.ReactionVolume = CDbl(txbpHRxVol.Text)
        End If
        If Not IsDouble(txbInfpHTemp.Text, 0.1, Double.MaxValue) Then
            txbInfpHTemp.Text = Format(pHstatData.Temperature, "0.0")
        Else
            pHstatData.Temperature = CDbl(txbInfpHTemp.Text)
        End If
        ' The button is hidden even when some fields were rejected and reset to their stored
        ' values.
        btnInfLoadSP.Visible = False
    End Sub
    ''' <summary>
    ''' Readings within 0.02 pH of the last plotted Y are merged by sliding that last point's X
    ''' forward. A steady pH therefore draws one flat segment instead of a point per call. Example:
    ''' 7.00 at t1 adds (t1,7.00) and (t1+0.001,7.00). 7.01 at t2 moves the second point to t2. 7.10
    ''' at t3 appends (t3,7.10) and sets FirstTime. At t4 another point is appended, and that point
    ''' becomes the one that slides.
    ''' </summary>
    Public Sub UpdateChart()
        'Use c as the time on the X Axis and d as the pH on the y axis
        Static FirstTime As Boolean = True
        Try
            ' X is the number of minutes since ChartStartTime, which btnResetChart_Click sets back
            ' to Now.
            Dim c As Double = Now.Subtract(pHstatData.ChartStartTime).TotalMinutes
            Dim PointsMade As Integer = Chart1.Series("pH").Points.Count
            If FirstTime Then
                Chart1.Series("pH").Points.AddXY(c, pHstatData.pHReading)
                If PointsMade = 0 Then
                    'Never add the first time, add a second point to start the line
                    Chart1.Series("pH").Points.AddXY(c + 0.001, pHstatData.pHReading)
                End If
                FirstTime = False
            Else
                ' The comparison is against the last point's stored Y, which stays fixed while its
                ' X slides, so a slow drift is only plotted once it passes 0.02. An empty series
                ' here makes Points(-1) throw, and the outer Catch skips the whole update.
                If (Math.Abs(Chart1.Series("pH").Points(PointsMade - 1).YValues(0) - pHstatData.pHReading) <= 0.02) Then
                    Chart1.Series("pH").Points(PointsMade - 1).XValue = c
                Else
                    Chart1.Series("pH").Points.AddXY(c, pHstatData.pHReading)
                    FirstTime = True
                End If
            End If

            ' The visible window width in minutes comes from txbChartXLength and falls back to 10
            ' when the text is not numeric.
            Dim XMaxAxisValue As Double
            Try
                XMaxAxisValue = CDbl(txbChartXLength.Text)
            Catch ex As Exception
                XMaxAxisValue = 10
            End Try
            'If the last time point is near the maximum of the x axis, then displace it.
            If Chart1.Series("pH").Points(Chart1.Series("pH").Points.Count - 1).XValue > (XMaxAxisValue * 0.97) Then
                ' Once the newest point passes 97% of the width, the window scrolls to keep a 3%
                ' margin after it. Example with width 10 and the last point at 12 minutes: Maximum
                ' becomes 12.3 and Minimum becomes 2.3.
                Chart1.ChartAreas("ChartArea1").AxisX.Maximum = Chart1.Series("pH").Points(Chart1.Series("pH").Points.Count - 1).XValue + (XMaxAxisValue * 0.03)
                Chart1.ChartAreas("ChartArea1").AxisX.Minimum = Chart1.ChartAreas("ChartArea1").AxisX.Maximum - XMaxAxisValue
            Else
                Chart1.ChartAreas("ChartArea1").AxisX.Maximum = XMaxAxisValue
                Chart1.ChartAreas("ChartArea1").AxisX.Minimum = 0
            End If
            ' The X axis always gets six labelled divisions; a 10 minute window gives an interval
            ' of about 1.667.
            Chart1.ChartAreas("ChartArea1").AxisX.Interval = (Chart1.ChartAreas("ChartArea1").AxisX.Maximum - Chart1.ChartAreas("ChartArea1").AxisX.Minimum) / 6

            ' If either limit fails to convert, both fall back to 1 and 13. A good maximum set
            ' just before a failing minimum is overwritten too.
            Try
                Chart1.ChartAreas("ChartArea1").AxisY.Maximum = CDbl(Me.txbChartYmax.Text)
                Chart1.ChartAreas("ChartArea1").AxisY.Minimum = CDbl(Me.txbChartYmin.Text)
            Catch ex As Exception
                Chart1.ChartAreas("ChartArea1").AxisY.Maximum = 13
                Chart1.ChartAreas("ChartArea1").AxisY.Minimum = 1
            End Try
            ' Invalidate forces the chart to repaint with the new point and axis limits.
            Chart1.Invalidate()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Clears the pH series and restarts the time base, after asking first.
    ''' </summary>
    Private Sub btnResetChart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetChart.Click
        ' The default button is Cancel, so only an explicit Yes clears the data.
        If (MessageBox.Show("Clear and restart the charts data?", "Clear Chart Data", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3) = DialogResult.Yes) Then
            Chart1.Series("pH").Points.Clear()
            ' Two points 0.001 minutes apart are seeded so a line can be drawn at once. The static
            ' FirstTime in UpdateChart is not reset, so its next call either slides the second
            ' point or appends one, depending on that flag.
            Chart1.Series("pH").Points.AddXY(0, pHstatData.pHReading)
            Chart1.Series("pH").Points.AddXY(0.001, pHstatData.pHReading)
            ' Restarting ChartStartTime makes the next X values start near zero, matching the
            ' seeded points.
            pHstatData.ChartStartTime = Now
        End If
    End Sub

    ''' <summary>
    ''' Pump 2 used for reagent delivery enables the rate and volume entry and hides the molarity
    ''' fields, which only the acid and base choices use.
    ''' </summary>
    Private Sub rdoInfPump2Reagent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoInfPump2Reagent.CheckedChanged
        If rdoInfPump2Reagent.Checked Then
            'Allow the reagent filling information to be entered
            txbInfReagentRate.Enabled = True
            txbInfReagentVol.Enabled = True
            lblInfRate.Enabled = True
            lblInfVolume.Enabled = True
            lblInfReagent.Visible = True
            txbInfRxVol.Visible = True
            'Can't change the molarity of a reagent
            lblpH2Molarity.Visible = False
            txbpH2Molarity.Visible = False
            pHstatData.Pump2Data.Inuse = True
        Else
            ' Unchecking only disables the reagent fields. Inuse and the molarity controls are
            ' left for the newly checked radio's handler to set.
            txbInfReagentRate.Enabled = False
            txbInfReagentVol.Enabled = False
            lblInfRate.Enabled = False
            lblInfVolume.Enabled = False
            lblInfReagent.Visible = False
            txbInfRxVol.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Acid and base handlers share one molarity label per pump and act only when their radio
    ''' becomes checked. CheckedChanged also fires on the radio that loses the check.
    ''' </summary>
    Private Sub rdoInfPump1Acid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoInfPump1Acid.CheckedChanged
        If rdoInfPump1Acid.Checked Then
            lblpH1Molarity.Text = "Acid Molarity"
            lblpH1Molarity.Visible = True
            txbpH1Molarity.Visible = True
            pHstatData.Pump1Data.Inuse = True
        End If
    End Sub
    Private Sub rdoInfPump1Base_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoInfPump1Base.CheckedChanged
        If rdoInfPump1Base.Checked Then
            lblpH1Molarity.Text = "Base Molarity"
            lblpH1Molarity.Visible = True
            txbpH1Molarity.Visible = True
            pHstatData.Pump1Data.Inuse = True
        End If
    End Sub
    Private Sub rdoInfPump2Acid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoInfPump2Acid.CheckedChanged
        If rdoInfPump2Acid.Checked Then
            lblpH2Molarity.Text = "Acid Molarity"
            lblpH2Molarity.Visible = True
            txbpH2Molarity.Visible = True
            pHstatData.Pump2Data.Inuse = True
        End If
    End Sub
    Private Sub rdoInfPump2Base_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoInfPump2Base.CheckedChanged
        If rdoInfPump2Base.Checked Then
            lblpH2Molarity.Text = "Base Molarity"
            lblpH2Molarity.Visible = True
            txbpH2Molarity.Visible = True
            pHstatData.Pump2Data.Inuse = True
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other pump radios, this handler does not test Checked, so it clears
    ''' Pump1Data.Inuse whenever rdoNone changes in either direction; the Pump 2 handler below does
    ''' the same.
    ''' </summary>
    Private Sub rdoNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoNone.CheckedChanged
        pHstatData.Pump1Data.Inuse = False
    End Sub
    Private Sub rdoNonePump2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoNonePump2.CheckedChanged
        pHstatData.Pump2Data.Inuse = False
    End Sub
    '****************************************************
    'Tab Calibration
    '****************************************************
    Private Sub mnupHCalibration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnupHCalibration.Click
        ' TestMode exits before the serial port is touched, so calibration polling never starts in
        ' that mode.
        If Pump.TestMode Then
            MessageBox.Show("Calibration can not checked in TestMode.", "TestMode Condition", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        'Make sure the QuadEM is connected and sending data
        pHstatData.StopTimerFlag = True
        ' StopTimerFlag has already been set above and stays set when this exit is taken.
        If OpenAnalogPort() = False Then
            MessageBox.Show("Communicaitons was not opened with the serial port for the analog module.", "Serial Port Error", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' The calibration panel is placed and sized over the form before being shown.
        gbxpHCalibration.Location = New Point(390, 71)
        gbxpHCalibration.Size = New Size(571, 286)
        ' pHCalibrationStep drives btnLoadpH_Click, which handles the neutral buffer at 1, the
        ' acidic at 2 and the basic at 3.
        pHCalibrationStep = 1
        gbxpHStep.Text = "Step 1    Calibration with the NEUTRAL buffer"
        ' An earlier run may have ended with the Load button hidden and the basic buffer label.
        lblpH.Text = "Neutral buffer pH"
        btnLoadpH.Visible = True
        lblStepInstruction.Text = "Enter the value and the temperature of the neutral buffer." & vbNewLine & "When the pH reading stabilizes, click the Load button."
        gbxpHCalibration.Visible = True
        ' Both serial buffers are emptied so the first polled read sees only replies to the
        ' command sent next.
        AnalogPort.DiscardInBuffer()
        AnalogPort.DiscardOutBuffer()
        Dim RoomTemp As Double
        Try
            RoomTemp = CDbl(txbpHTemperature.Text)
        Catch ex As Exception
            RoomTemp = 23
        End Try
        ' The temperature is sent with one decimal; for example, 23 becomes "RT,23.0".
        AnalogPort.WriteLine("RT," & Format(RoomTemp, "0.0"))
        ' Clearing CalibrationStop and starting a 1 second timer begins the polling loop in
        ' CalibrationTimer_Tick.
        CalibrationStop = False
        CalibrationTimer.Interval = 1000
        CalibrationTimer.Start()
    End Sub

    ''' <summary>
    ''' Each tick reads one reply line, then sends a fresh temperature command and restarts the
    ''' timer. The reply read on a tick therefore answers the command sent on the previous tick or
    ''' by the menu handler.
    ''' </summary>
    Private Sub CalibrationTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrationTimer.Tick
        If Pump.TestMode Then
            txbpHReading.Text = "7.00"
            CalibrationTimer.Start()
        End If
        Dim CalibrationSupportString As String
        ' The timer is stopped while the port is read and restarted only at the end, so ticks do
        ' not pile up during a slow read.
        CalibrationTimer.Stop()
        ' ReadLine waits for a newline-terminated reply up to ReadTimeout, which is 1200 ms
        ' outside the command exchanges in btnLoadpH_Click. A module that sends no line in that
        ' time leaves the reading as it was, and polling goes on.
        Try
            CalibrationSupportString = AnalogPort.ReadLine()
        Catch ex As TimeoutException
            CalibrationSupportString = ""
        End Try
        ' Only numeric replies update the display, so any other text leaves the last reading
        ' showing.
        If IsDouble(CalibrationSupportString, Double.MinValue, Double.MaxValue) Then txbpHReading.Text = CalibrationSupportString

        ' Once a load or abort click has set CalibrationStop, this tick does its final read and
        ' the timer stays stopped.
        If Not CalibrationStop Then
            ' A missing or sub-0.1 temperature sends the default 23.0. A valid entry is sent as
            ' typed, without reformatting.
            If Not IsDouble(txbpHTemperature.Text, 0.1, Double.MaxValue) Then
                AnalogPort.WriteLine("RT,23.0")
            Else
                AnalogPort.WriteLine("RT," & txbpHTemperature.Text)
            End If
            CalibrationTimer.Start()
        End If
    End Sub
    ''' <summary>
    ''' Runs one calibration step per click. It validates and confirms the buffer value, sends a Cal
    ''' command and reads one reply, then advances pHCalibrationStep. The static neutral value keeps
    ''' its value between clicks and defaults to 7.0, so the acidic must be below it and the basic
    ''' above it.
    ''' </summary>
    Private Sub btnLoadpH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadpH.Click
        Static NeutralpHBuffer As Double = 7.0
        Dim LoadString As String  'Modify the buffer in the quadEM
        Dim ResponseString As String   'Acknowledgment to a command
        ' Hiding the button and setting CalibrationStop block a second click and stop polling.
        ' Every rejected input path reverses both and restarts polling after 1 second.
        btnLoadpH.Visible = False
        CalibrationStop = True
        If pHCalibrationStep = 1 Then
            If IsDouble(txbBufferpH.Text, Double.MinValue, Double.MaxValue) Then
                If MessageBox.Show("Continue this step using a neutral buffer value of " & txbBufferpH.Text, "Neutral Buffer Value", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    btnLoadpH.Visible = True
                    CalibrationStop = False
                    DelayMS(1000)
                    CalibrationTimer.Start()
                    Exit Sub
                End If
            Else
                MessageBox.Show("Invalid buffer pH value.", "Invalue Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                btnLoadpH.Visible = True
                CalibrationStop = False
                DelayMS(1000)
                CalibrationTimer.Start()
                Exit Sub
            End If
            ' The 1200 ms wait is longer than the 1000 ms polling interval.
            DelayMS(1200)

            'Opens the menu to Adjust a calibration
            AnalogPort.ReadTimeout = 200
            ' "*OK,1" is sent only in step 1. Step 3 and btnAbortCalibration_Click send "*OK,0",
            ' and ReadTimeout drops to 200 ms for these exchanges until one of those paths sets it
            ' back to 1200.
            AnalogPort.WriteLine("*OK,1")
            ' Saved before the command is sent, so steps 2 and 3 compare against this value even
            ' if this step later gets an error reply.
            NeutralpHBuffer = CDbl(txbBufferpH.Text)
            LoadString = "Cal,mid," & txbBufferpH.Text
            DelayMS(100)
            ' Input is discarded right before the Cal command, so the ReadLine below reads only
            ' what arrives after it.
            AnalogPort.DiscardInBuffer()
            AnalogPort.WriteLine(LoadString)
            ' A read timeout is swallowed and the step is treated as accepted; only an exact "*ER"
            ' reply stops the calibration.
            Try
                ResponseString = AnalogPort.ReadLine()
                ' On an error reply the panel closes and the timeout is restored. The step number
                ' is left as is, and the menu handler sets it back to 1 on the next run.
                If ResponseString = "*ER" Then
                    MessageBox.Show("An error of: " & ResponseString & " was recieved.", "Command Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    gbxpHCalibration.Visible = False
                    AnalogPort.ReadTimeout = 1200
                    Exit Sub
                End If
            Catch ex As Exception
            End Try

            ' Moves to the acidic step and relabels the panel for it.
            pHCalibrationStep = 2
            gbxpHStep.Text = "Step 2    Calibration with the ACIDIC buffer"
            lblStepInstruction.Text = "Enter the value and the temperature of the acidic buffer." & vbNewLine & "When the pH reading stabilizes, click the Load button."
            lblpH.Text = "Acidic Buffer pH"
            btnLoadpH.Visible = True
            ' The buffers are cleared and "R" is sent before polling resumes, so the first tick
            ' reads the reply to "R".
            AnalogPort.DiscardInBuffer()
            AnalogPort.DiscardOutBuffer()
            AnalogPort.WriteLine("R")
            CalibrationStop = False
            CalibrationTimer.Start()

        ElseIf pHCalibrationStep = 2 Then
            'Read the text box for the acidic buffer value.
            If IsDouble(txbBufferpH.Text, Double.MinValue, Double.MaxValue) Then
                If MessageBox.Show("Continue this step using a acidic buffer value of " & txbBufferpH.Text, "Acidic Buffer Value", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    btnLoadpH.Visible = True
                    CalibrationStop = False
                    DelayMS(1000)
                    CalibrationTimer.Start()
                    Exit Sub
                End If
            Else
                MessageBox.Show("Invalid buffer pH value.", "Invalue Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                btnLoadpH.Visible = True
                CalibrationStop = False
                DelayMS(1000)
                CalibrationTimer.Start()
                Exit Sub
            End If
            ' The acidic buffer must be strictly below the neutral one. With neutral 7.00, an
            ' entry of 7.00 is rejected and 4.00 is accepted.
            If CDbl(txbBufferpH.Text) >= NeutralpHBuffer Then
                MessageBox.Show("Invalid buffer pH value.  The buffer must be more acidic than the neutral buffer", "Invalue Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                btnLoadpH.Visible = True
                CalibrationStop = False
                DelayMS(1000)
                CalibrationTimer.Start()
                Exit Sub
            End If
            ' Step 2 sends its Cal command directly, without repeating the "*OK,1" sent in step 1.
            DelayMS(1200)

            LoadString = "Cal,low," & txbBufferpH.Text
            AnalogPort.DiscardInBuffer()
            AnalogPort.WriteLine(LoadString)
            Try
                ResponseString = AnalogPort.ReadLine()
                If ResponseString = "*ER" Then
                    MessageBox.Show("An error of: " & ResponseString & " was recieved.", "Command Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    gbxpHCalibration.Visible = False
                    AnalogPort.ReadTimeout = 1200
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
            pHCalibrationStep = 3
            gbxpHStep.Text = "Step 3    Calibration with the BASIC buffer"
            lblStepInstruction.Text = "Enter the value and the temperature of the basic buffer." & vbNewLine & "When the pH reading stabilizes, click the Load button."
            lblpH.Text = "Basic Buffer pH"
            btnLoadpH.Visible = True
            AnalogPort.DiscardInBuffer()
            AnalogPort.DiscardOutBuffer()
            AnalogPort.WriteLine("R")
            CalibrationStop = False
            CalibrationTimer.Start()

        ElseIf pHCalibrationStep = 3 Then
            'Read the text box for the basic buffer value.
            If IsDouble(txbBufferpH.Text, Double.MinValue, Double.MaxValue) Then
                If MessageBox.Show("Continue this step using a basic buffer value of " & txbBufferpH.Text, "Basic Buffer Value", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    btnLoadpH.Visible = True
                    CalibrationStop = False
                    DelayMS(1000)
                    CalibrationTimer.Start()
                    Exit Sub
                End If
            Else
                MessageBox.Show("Invalid buffer pH value.", "Invalue Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                btnLoadpH.Visible = True
                CalibrationStop = False
                DelayMS(1000)
                CalibrationTimer.Start()
                Exit Sub
            End If
            ' The basic buffer must be strictly above the neutral one. With neutral 7.00, an entry
            ' of 10.00 is accepted.
            If CDbl(txbBufferpH.Text) <= NeutralpHBuffer Then
                MessageBox.Show("Invalid buffer pH value.  The buffer must be more basic than the neutral buffer", "Invalue Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                btnLoadpH.Visible = True
                CalibrationStop = False
                DelayMS(1000)
                CalibrationTimer.Start()
                Exit Sub
            End If
            ' This wait is 1000 ms, whereas steps 1 and 2 wait 1200 ms.
            DelayMS(1000)

            LoadString = "Cal,high," & txbBufferpH.Text
            AnalogPort.DiscardInBuffer()
            AnalogPort.WriteLine(LoadString)
            Try
                ResponseString = AnalogPort.ReadLine()
                If ResponseString = "*ER" Then
                    MessageBox.Show("An error of: " & ResponseString & " was recieved.", "Command Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    gbxpHCalibration.Visible = False
                    AnalogPort.ReadTimeout = 1200
                    Exit Sub
                End If
            Catch ex As Exception
            End Try
            ' After the third buffer "*OK,0" is sent, the panel closes, the 1200 ms timeout
            ' returns and the solution pH display is re-enabled. pHCalibrationStep stays at 3
            ' until the menu restarts it.
            DelayMS(100)
            AnalogPort.WriteLine("*OK,0")
            gbxpHCalibration.Visible = False
            AnalogPort.ReadTimeout = 1200
            lblInfSolutionpH.Text = "Solution pH :"
            btnShowpH.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Runs the same closing sequence as the end of step 3 without sending any Cal command. Setting
    ''' CalibrationStop ends polling after the next tick's read.
    ''' </summary>
    Private Sub btnAbortCalibration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbortCalibration.Click
        'Stop the pH module calibration
        CalibrationStop = True
        DelayMS(100)
        gbxpHCalibration.Visible = False
        AnalogPort.ReadTimeout = 1200
        AnalogPort.WriteLine("*OK,0")
        lblInfSolutionpH.Text = "Solution pH :"
        btnShowpH.Visible = True
    End Sub

    '****************************************************
    'Tab User Suggested
    '****************************************************
    Public Sub InitUserSuggestedControls()
        'Disable the reciprocating button if pumps of different sizes are installed.
        Try
            ' Reciprocating needs two modules with equal SyrigeSize values. Or evaluates both
            ' sides, so SyrigeSize(2) is read even with one module, and any exception reaches the
            ' Catch, which also disables the button.
            If Pump.TotalModules = 1 Or Not Pump.SyrigeSize(1) = Pump.SyrigeSize(2) Then
                btnUSReciprocating.Enabled = False
            Else
                btnUSReciprocating.Enabled = True
            End If
            'Set the labels for the min and max rates based on the module type
            Dim MinRate As Double = Pump.MinimumRate(1)
            ' More decimals are used as the rate shrinks, so small rates still show significant
            ' digits: 0.0025 shows as 0.0025, 0.00025 as 0.00025 and 0.000025 as 0.000025.
            If MinRate >= 0.001 Then
                lblCustomMin.Text = "Minumum continueous delivery rate (ml/min) : " & Format(MinRate, "0.0000") & " ml/min"
            ElseIf MinRate >= 0.0001 Then
                lblCustomMin.Text = "Minumum continueous delivery rate (ml/min) : " & Format(MinRate, "0.00000") & " ml/min"
            Else
                lblCustomMin.Text = "Minumum continueous delivery rate (ml/min) : " & Format(MinRate, "0.000000") & " ml/min"
            End If
            ' Both limits are taken from module 1 only.
            lblCustomMax.Text = "Maximum continueous delivery rate (ml/min) : " & Format(Pump.MaximumRate(1), "0.000")
        Catch ex As Exception
            btnUSReciprocating.Enabled = False
        End Try
    End Sub
    Public Sub TurnOffCustomButtons()
        btnUSReciprocating.Visible = False
    End Sub
    Public Sub TurnOnCustomButtons()
        btnUSReciprocating.Visible = True
    End Sub

    ''' <summary>
    ''' Toggles the reciprocating step table. Opening it adds rows the first time, names them and
    ''' fills their defaults; closing it hides the table with its Start and repeat controls and
    ''' brings the custom button back.
    ''' </summary>
    Private Sub btnUSReciprocating_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUSReciprocating.Click
        If dgvReciprocating.Visible = False Then
            'Turn off the other buttons
            TurnOffCustomButtons()
            'Move the table up to open space in the GUI
            dgvReciprocating.Location = New Point(156, 28)
            'Add rows to the reciprocating table, once: opened again, it keeps its steps
            If dgvReciprocating.Rows.Count = 0 Then dgvReciprocating.Rows.Add(8)
            'Enlarge the headers and format the table
            dgvReciprocating.RowHeadersWidth = 80
            DGVSupport.SizeTable(dgvReciprocating, 0, 0, False, False, False, 0, 0)
            'Add the row names and add values to the unit id field
            Dim RowNumber As Integer
            ' Each of the first eight rows is titled Step 1 to Step 8. Column 2 gets its combo
            ' items from LoaddgvComboBoxes, and column 6 starts at a zero time.
            For RowNumber = 0 To 7
                dgvReciprocating.Rows(RowNumber).HeaderCell.Value = "Step " & (RowNumber + 1).ToString
                LoaddgvComboBoxes(CType(dgvReciprocating.Rows(RowNumber).Cells(2), DataGridViewComboBoxCell), 1)
                dgvReciprocating.Rows(RowNumber).Cells(6).Value = "0:00:00"
            Next
            ' Column 1 is locked because dgvReciprocating_CellLeave fills it from the command
            ' chosen in column 0.
            dgvReciprocating.Columns(1).ReadOnly = True
            'Set the charge and discharge buttons
            btnCustomStartRec.Visible = True
            'And allow the table to be visible
            dgvReciprocating.Visible = True
            lblCustRep.Visible = True
            txbRecipRepeat.Visible = True
            lblCusTimes.Visible = True
        Else
            dgvReciprocating.Visible = False
            btnCustomStartRec.Visible = False
            lblCustRep.Visible = False
            txbRecipRepeat.Visible = False
            lblCusTimes.Visible = False
            TurnOnCustomButtons()
        End If
    End Sub
    ''' <summary>
    ''' Fills the dependent cells of a row when the user leaves its command cell. EndEdit commits
    ''' the pending combo choice first, so Cells(0).Value holds the new command before it is tested.
    ''' </summary>
    Private Sub dgvReciprocating_CellLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvReciprocating.CellLeave
        'Process new value for the command ID in the column 0
        dgvReciprocating.EndEdit()
        ' An empty command cell has a Nothing value, so ToString throws and the Catch leaves the
        ' row unchanged.
        Try
            If e.ColumnIndex = 0 Then
                'This is a new command ID.  Enable the proper fields.
                dgvReciprocating.Rows(e.RowIndex).Cells(4).ReadOnly = False
                If dgvReciprocating.Rows(e.RowIndex).Cells(0).Value.ToString = "Withdraw" Then
                    dgvReciprocating.Rows(e.RowIndex).Cells(1).Value = "1"
                    dgvReciprocating.Rows(e.RowIndex).Cells(3).Value = Pump.DefaultSpeed(1).ToString
                    dgvReciprocating.Rows(e.RowIndex).Cells(4).Value = ""
                    dgvReciprocating.Rows(e.RowIndex).Cells(5).Value = "- - -"
                ElseIf dgvReciprocating.Rows(e.RowIndex).Cells(0).Value.ToString = "Dispense" Then
                    dgvReciprocating.Rows(e.RowIndex).Cells(1).Value = "1 or 2"
                    dgvReciprocating.Rows(e.RowIndex).Cells(3).Value = Pump.DefaultSpeed(1).ToString
                    dgvReciprocating.Rows(e.RowIndex).Cells(4).Value = "All"
                    dgvReciprocating.Rows(e.RowIndex).Cells(4).ReadOnly = True
                    dgvReciprocating.Rows(e.RowIndex).Cells(5).Value = "- - -"
                ElseIf dgvReciprocating.Rows(e.RowIndex).Cells(0).Value.ToString = "Pause" Then
                    ' Pause fixes column 2 to "A", fills the unused cells with "- - -" and leaves
                    ' column 5 blank for entry. An unrecognised command changes nothing except
                    ' unlocking column 4.
                    dgvReciprocating.Rows(e.RowIndex).Cells(1).Value = "- - -"
                    dgvReciprocating.Rows(e.RowIndex).Cells(2).Value = "A"
                    dgvReciprocating.Rows(e.RowIndex).Cells(3).Value = "- - -"
                    dgvReciprocating.Rows(e.RowIndex).Cells(4).Value = "- - -"
                    dgvReciprocating.Rows(e.RowIndex).Cells(5).Value = ""
                ElseIf dgvReciprocating.Rows(e.RowIndex).Cells(0).Value.ToString = "Reciprocate" Then
                    ' Reciprocate marks both pumps in column 1 and leaves columns 3 and 5 blank
                    ' for entry.
                    dgvReciprocating.Rows(e.RowIndex).Cells(1).Value = "1 & 2"
                    dgvReciprocating.Rows(e.RowIndex).Cells(3).Value = ""
                    dgvReciprocating.Rows(e.RowIndex).Cells(4).Value = "- - -"
                    dgvReciprocating.Rows(e.RowIndex).Cells(5).Value = ""
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
