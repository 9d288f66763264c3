Partial Class frmMain
    Inherits System.Windows.Forms.Form


    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()

        Label6.Size = New System.Drawing.Size(106, 13)
        Label6.TabIndex = 8
        Label6.Text = "Addition Volume :"
        '
        'txbTA_Volume_ml
        '
        txbTA_Volume_ml.Location = New System.Drawing.Point(180, 204)
        txbTA_Volume_ml.Name = "txbTA_Volume_ml"
        txbTA_Volume_ml.Size = New System.Drawing.Size(112, 20)
        txbTA_Volume_ml.TabIndex = 7
        '
        'Label4
        '
        Label4.AutoSize = True
        Label4.Location = New System.Drawing.Point(272, 272)
        Label4.Name = "Label4"
        Label4.Size = New System.Drawing.Size(48, 13)
        Label4.TabIndex = 6
        Label4.Text = "mL/min"
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.Location = New System.Drawing.Point(68, 272)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(92, 13)
        Label3.TabIndex = 5
        Label3.Text = "Addition Rate :"
        '
        'txbTA_Rate_mmin
        '
        txbTA_Rate_mmin.Location = New System.Drawing.Point(160, 268)
        txbTA_Rate_mmin.Name = "txbTA_Rate_mmin"
        txbTA_Rate_mmin.Size = New System.Drawing.Size(104, 20)
        txbTA_Rate_mmin.TabIndex = 4
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Location = New System.Drawing.Point(208, 172)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(68, 13)
        Label2.TabIndex = 3
        Label2.Text = "Outlet Port"
        '
        'cbxTA_OutletPort
        '
        cbxTA_OutletPort.FormattingEnabled = True
        cbxTA_OutletPort.Location = New System.Drawing.Point(284, 164)
        cbxTA_OutletPort.Name = "cbxTA_OutletPort"
        cbxTA_OutletPort.Size = New System.Drawing.Size(48, 21)
        cbxTA_OutletPort.TabIndex = 2
        '
        'Label1
        '
        Label1.AutoSize = True
        Label1.Location = New System.Drawing.Point(72, 172)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(59, 13)
        Label1.TabIndex = 1
        Label1.Text = "Inlet Port"
        '
        'cbxTA_InletPort
        '
        cbxTA_InletPort.FormattingEnabled = True
        cbxTA_InletPort.Location = New System.Drawing.Point(140, 164)
        cbxTA_InletPort.Name = "cbxTA_InletPort"
        cbxTA_InletPort.Size = New System.Drawing.Size(48, 21)
        cbxTA_InletPort.TabIndex = 0
        '
        'MenuStrip2
        '
        MenuStrip2.BackColor = System.Drawing.Color.LightSeaGreen
        MenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {mnutaFile, ProgramToolStripMenuItem, TemperatureControllerToolStripMenuItem, mnuTAabout})
        MenuStrip2.Location = New System.Drawing.Point(3, 3)
        MenuStrip2.Name = "MenuStrip2"
        MenuStrip2.Size = New System.Drawing.Size(1294, 24)
        MenuStrip2.TabIndex = 0
        MenuStrip2.Text = "MenuStrip2"
        '
        'mnutaFile
        '
        mnutaFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {mnuTAExit})
        mnutaFile.ForeColor = System.Drawing.Color.Black
        mnutaFile.Name = "mnutaFile"
        mnutaFile.Size = New System.Drawing.Size(37, 20)
        mnutaFile.Text = "File"
        '
        'mnuTAExit
        '
        mnuTAExit.Name = "mnuTAExit"
        mnuTAExit.Size = New System.Drawing.Size(92, 22)
        mnuTAExit.Text = "Exit"
        '
        'ProgramToolStripMenuItem
        '
        ProgramToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {mnuTA_Start, mnuTAPause, mnuTA_Abort, ToolStripSeparator3, mnuTAChangeRate, ToolStripSeparator1, mnuTimedLogging})
        ProgramToolStripMenuItem.Name = "ProgramToolStripMenuItem"
        ProgramToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        ProgramToolStripMenuItem.Text = "Program"
        '
        'mnuTA_Start
        '
        mnuTA_Start.Name = "mnuTA_Start"
        mnuTA_Start.Size = New System.Drawing.Size(190, 22)
        mnuTA_Start.Text = "Start"
        '
        'mnuTAPause
        '
        mnuTAPause.Enabled = False
        mnuTAPause.Name = "mnuTAPause"
        mnuTAPause.Size = New System.Drawing.Size(190, 22)
        mnuTAPause.Text = "Pause Addition"
        '
        'mnuTA_Abort
        '
        mnuTA_Abort.Enabled = False
        mnuTA_Abort.Name = "mnuTA_Abort"
        mnuTA_Abort.Size = New System.Drawing.Size(190, 22)
        mnuTA_Abort.Text = "Abort Addition"
        '
        'ToolStripSeparator3
        '
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New System.Drawing.Size(187, 6)
        '
        'mnuTAChangeRate
        '
        mnuTAChangeRate.Enabled = False
        mnuTAChangeRate.Name = "mnuTAChangeRate"
        mnuTAChangeRate.Size = New System.Drawing.Size(190, 22)
        mnuTAChangeRate.Text = "Change Addition Rate"
        '
        'ToolStripSeparator1
        '
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New System.Drawing.Size(187, 6)
        '
        'mnuTimedLogging
        '
        mnuTimedLogging.Name = "mnuTimedLogging"
        mnuTimedLogging.Size = New System.Drawing.Size(190, 22)
        mnuTimedLogging.Text = "Enable Data Logging"
        '
        'TemperatureControllerToolStripMenuItem
        '
        TemperatureControllerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {mnuFindTC, mnuTALogTemp})
        TemperatureControllerToolStripMenuItem.Name = "TemperatureControllerToolStripMenuItem"
        TemperatureControllerToolStripMenuItem.Size = New System.Drawing.Size(143, 20)
        TemperatureControllerToolStripMenuItem.Text = "Temperature Controller"
        '
        'mnuFindTC
        '
        mnuFindTC.Name = "mnuFindTC"
        mnuFindTC.Size = New System.Drawing.Size(192, 22)
        mnuFindTC.Text = "Find Controller"
        '
        'mnuTALogTemp
        '
        mnuTALogTemp.Enabled = False
        mnuTALogTemp.Name = "mnuTALogTemp"
        mnuTALogTemp.Size = New System.Drawing.Size(192, 22)
        mnuTALogTemp.Text = "Log Temperature Data"
        '
        'mnuTAabout
        '
        mnuTAabout.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {mnuTAAboutJKEM})
        mnuTAabout.Name = "mnuTAabout"
        mnuTAabout.Size = New System.Drawing.Size(52, 20)
        mnuTAabout.Text = "About"
        '
        'mnuTAAboutJKEM
        '
        mnuTAAboutJKEM.Name = "mnuTAAboutJKEM"
        mnuTAAboutJKEM.Size = New System.Drawing.Size(143, 22)
        mnuTAAboutJKEM.Text = "About J-GARLENOR"
        '
        'gbxPrime
        '
        gbxPrime.BackColor = System.Drawing.Color.Thistle
        gbxPrime.Controls.Add(btnPrimeStop)
        gbxPrime.Controls.Add(cbxPrimePump)
        gbxPrime.Controls.Add(Label46)
        gbxPrime.Controls.Add(Label29)
        gbxPrime.Controls.Add(Label19)
        gbxPrime.Controls.Add(txbPrimeSpeed)
        gbxPrime.Controls.Add(btnPrimeSpeed)
        gbxPrime.Controls.Add(btnPrimeFill)
        gbxPrime.Controls.Add(btnPrimeHome)
        gbxPrime.Controls.Add(Label18)
        gbxPrime.Controls.Add(Label17)
        gbxPrime.Controls.Add(txbPrimeDispenseVol)
        gbxPrime.Controls.Add(btnPrimeDispense)
        gbxPrime.Controls.Add(txbPrimeWithdrawVol)
        gbxPrime.Controls.Add(btnPrimeWithdraw)
        gbxPrime.Controls.Add(cbxPrimePort)
        gbxPrime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        gbxPrime.Location = New System.Drawing.Point(3, 651)
        gbxPrime.Name = "gbxPrime"
        gbxPrime.Size = New System.Drawing.Size(1196, 52)
        gbxPrime.TabIndex = 14
        gbxPrime.TabStop = False
        gbxPrime.Text = "Solvent Line Priming"
        gbxPrime.Visible = False
        '
        'btnPrimeStop
        '
        btnPrimeStop.BackColor = System.Drawing.Color.Red
        btnPrimeStop.Location = New System.Drawing.Point(1100, 16)
        btnPrimeStop.Name = "btnPrimeStop"
        btnPrimeStop.Size = New System.Drawing.Size(84, 32)
        btnPrimeStop.TabIndex = 23
        btnPrimeStop.Text = "Stop Flow"
        btnPrimeStop.UseVisualStyleBackColor = False
        btnPrimeStop.Visible = False
        '
        'cbxPrimePump
        '
        cbxPrimePump.FormattingEnabled = True
        cbxPrimePump.Location = New System.Drawing.Point(56, 20)
        cbxPrimePump.Name = "cbxPrimePump"
        cbxPrimePump.Size = New System.Drawing.Size(64, 21)
        cbxPrimePump.TabIndex = 22
        '
        'Label46
        '
        Label46.AutoSize = True
        Label46.Location = New System.Drawing.Point(16, 24)
        Label46.Name = "Label46"
        Label46.Size = New System.Drawing.Size(38, 13)
        Label46.TabIndex = 20
        Label46.Text = "Pump"
        '
        'Label29
        '
        Label29.AutoSize = True
        Label29.Location = New System.Drawing.Point(136, 24)
        Label29.Name = "Label29"
        Label29.Size = New System.Drawing.Size(38, 13)
        Label29.TabIndex = 17
        Label29.Text = "Port :"
        '
        'Label19
        '
        Label19.AutoSize = True
        Label19.Location = New System.Drawing.Point(419, 28)
        Label19.Name = "Label19"
        Label19.Size = New System.Drawing.Size(48, 13)
        Label19.TabIndex = 16
        Label19.Text = "mL/min"
        '
        'txbPrimeSpeed
        '
        txbPrimeSpeed.Location = New System.Drawing.Point(347, 22)
        txbPrimeSpeed.Name = "txbPrimeSpeed"
        txbPrimeSpeed.Size = New System.Drawing.Size(64, 20)
        txbPrimeSpeed.TabIndex = 15
        '
        'btnPrimeSpeed
        '
        btnPrimeSpeed.Location = New System.Drawing.Point(280, 20)
        btnPrimeSpeed.Name = "btnPrimeSpeed"
        btnPrimeSpeed.Size = New System.Drawing.Size(60, 23)
        btnPrimeSpeed.TabIndex = 14
        btnPrimeSpeed.Text = "Speed"
        btnPrimeSpeed.UseVisualStyleBackColor = True
        '
        'btnPrimeFill
        '
        btnPrimeFill.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        btnPrimeFill.Location = New System.Drawing.Point(813, 23)
        btnPrimeFill.Name = "btnPrimeFill"
        btnPrimeFill.Size = New System.Drawing.Size(60, 23)
        btnPrimeFill.TabIndex = 13
        btnPrimeFill.Text = "Fill"
        btnPrimeFill.UseVisualStyleBackColor = False
        '
        'btnPrimeHome
        '
        btnPrimeHome.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        btnPrimeHome.Location = New System.Drawing.Point(532, 24)
        btnPrimeHome.Name = "btnPrimeHome"
        btnPrimeHome.Size = New System.Drawing.Size(60, 23)
        btnPrimeHome.TabIndex = 12
        btnPrimeHome.Text = "Home"
        btnPrimeHome.UseVisualStyleBackColor = False
        '
        'Label18
        '
        Label18.AutoSize = True
        Label18.Location = New System.Drawing.Point(750, 29)
        Label18.Name = "Label18"
        Label18.Size = New System.Drawing.Size(23, 13)
        Label18.TabIndex = 11
        Label18.Text = "mL"
        '
        'Label17
        '
        Label17.AutoSize = True
        Label17.Location = New System.Drawing.Point(1037, 29)
        Label17.Name = "Label17"
        Label17.Size = New System.Drawing.Size(23, 13)
        Label17.TabIndex = 10
        Label17.Text = "mL"
        '
        'txbPrimeDispenseVol
        '
        txbPrimeDispenseVol.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        txbPrimeDispenseVol.Location = New System.Drawing.Point(684, 25)
        txbPrimeDispenseVol.Name = "txbPrimeDispenseVol"
        txbPrimeDispenseVol.Size = New System.Drawing.Size(64, 20)
        txbPrimeDispenseVol.TabIndex = 6
        '
        'btnPrimeDispense
        '
        btnPrimeDispense.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        btnPrimeDispense.Location = New System.Drawing.Point(597, 23)
        btnPrimeDispense.Name = "btnPrimeDispense"
        btnPrimeDispense.Size = New System.Drawing.Size(84, 23)
        btnPrimeDispense.TabIndex = 5
        btnPrimeDispense.Text = "Dispense"
        btnPrimeDispense.UseVisualStyleBackColor = False
        '
        'txbPrimeWithdrawVol
        '
        txbPrimeWithdrawVol.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        txbPrimeWithdrawVol.Location = New System.Drawing.Point(971, 25)
        txbPrimeWithdrawVol.Name = "txbPrimeWithdrawVol"
        txbPrimeWithdrawVol.Size = New System.Drawing.Size(64, 20)
        txbPrimeWithdrawVol.TabIndex = 4
        '
        'btnPrimeWithdraw
        '
        btnPrimeWithdraw.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        btnPrimeWithdraw.Location = New System.Drawing.Point(881, 23)
        btnPrimeWithdraw.Name = "btnPrimeWithdraw"
        btnPrimeWithdraw.Size = New System.Drawing.Size(84, 23)
        btnPrimeWithdraw.TabIndex = 3
        btnPrimeWithdraw.Text = "Withdraw"
        btnPrimeWithdraw.UseVisualStyleBackColor = False
        '
        'cbxPrimePort
        '
        cbxPrimePort.FormattingEnabled = True
        cbxPrimePort.Location = New System.Drawing.Point(175, 20)
        cbxPrimePort.Name = "cbxPrimePort"
        cbxPrimePort.Size = New System.Drawing.Size(64, 21)
        cbxPrimePort.TabIndex = 1
        '
        'TabControl1
        '
        TabControl1.Controls.Add(TabTimedAddition)
        TabControl1.Controls.Add(TabMultiReagent)
        TabControl1.Controls.Add(tabConcurrentAddition)
        TabControl1.Controls.Add(tabParallelAddition)
        TabControl1.Controls.Add(tabProgramBuilder)
        TabControl1.Controls.Add(tabManualControl)
        TabControl1.Controls.Add(tabAnalog)
        TabControl1.Controls.Add(tabUserSuggested)
        TabControl1.Location = New System.Drawing.Point(3, 6)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New System.Drawing.Size(1308, 639)
        TabControl1.TabIndex = 1
        '
        'tabAnalog
        '
        tabAnalog.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        tabAnalog.Controls.Add(gbxpH)
        tabAnalog.Controls.Add(MenuStrip1)
        tabAnalog.Location = New System.Drawing.Point(4, 22)
        tabAnalog.Name = "tabAnalog"
        tabAnalog.Size = New System.Drawing.Size(1300, 613)
        tabAnalog.TabIndex = 9
        tabAnalog.Text = "pH Stat Program"
        '
        'gbxpH
        '
        gbxpH.BackColor = System.Drawing.Color.DarkMagenta
        gbxpH.Controls.Add(btnResetChart)
        gbxpH.Controls.Add(gbxpHCalibration)
        gbxpH.Controls.Add(lblInitpH)
        gbxpH.Controls.Add(pnlpHStat)
        gbxpH.Controls.Add(btnpHStart)
        gbxpH.Controls.Add(GroupBox6)
        gbxpH.Controls.Add(txbChartXLength)
        gbxpH.Controls.Add(Label51)
        gbxpH.Controls.Add(txbChartYmin)
        gbxpH.Controls.Add(Label52)
        gbxpH.Controls.Add(txbChartYmax)
        gbxpH.Controls.Add(Label103)
        gbxpH.Controls.Add(btnpHPrime)
        gbxpH.Controls.Add(gbxpHStatInfo)
        gbxpH.Controls.Add(Chart1)
        gbxpH.Enabled = False
        gbxpH.Location = New System.Drawing.Point(4, 36)
        gbxpH.Name = "gbxpH"
        gbxpH.Size = New System.Drawing.Size(1292, 573)
        gbxpH.TabIndex = 28
        gbxpH.TabStop = False
        gbxpH.Text = "pH Control Program"
        '
        'btnResetChart
        '
        btnResetChart.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        btnResetChart.Location = New System.Drawing.Point(1194, 537)
        btnResetChart.Name = "btnResetChart"
        btnResetChart.Size = New System.Drawing.Size(85, 23)
        btnResetChart.TabIndex = 32
        btnResetChart.Text = "Clear Chart"
        btnResetChart.UseVisualStyleBackColor = False
        '
        'gbxpHCalibration
        '
        gbxpHCalibration.BackColor = System.Drawing.Color.PaleGreen
        gbxpHCalibration.Controls.Add(btnAbortCalibration)
        gbxpHCalibration.Controls.Add(gbxpHStep)
        gbxpHCalibration.Controls.Add(Label55)
        gbxpHCalibration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        gbxpHCalibration.Location = New System.Drawing.Point(422, 173)
        gbxpHCalibration.Name = "gbxpHCalibration"
        gbxpHCalibration.Size = New System.Drawing.Size(534, 266)
        gbxpHCalibration.TabIndex = 31
        gbxpHCalibration.TabStop = False
        gbxpHCalibration.Text = "pH Probe Calibration"
        gbxpHCalibration.Visible = False
        '
        'btnAbortCalibration
        '
        btnAbortCalibration.BackColor = System.Drawing.Color.Red
        btnAbortCalibration.Location = New System.Drawing.Point(452, 16)
        btnAbortCalibration.Name = "btnAbortCalibration"
        btnAbortCalibration.Size = New System.Drawing.Size(68, 24)
        btnAbortCalibration.TabIndex = 3
        btnAbortCalibration.Text = "Abort"
        btnAbortCalibration.UseVisualStyleBackColor = False
        '
        'gbxpHStep
        '
        gbxpHStep.BackColor = System.Drawing.Color.PowderBlue
        gbxpHStep.Controls.Add(btnLoadpH)
        gbxpHStep.Controls.Add(lblStepInstruction)
        gbxpHStep.Controls.Add(txbpHReading)
        gbxpHStep.Controls.Add(Label58)
        gbxpHStep.Controls.Add(txbpHTemperature)
        gbxpHStep.Controls.Add(Label57)
        gbxpHStep.Controls.Add(txbBufferpH)
        gbxpHStep.Controls.Add(lblpH)
        gbxpHStep.Location = New System.Drawing.Point(45, 96)
        gbxpHStep.Name = "gbxpHStep"
        gbxpHStep.Size = New System.Drawing.Size(475, 160)
        gbxpHStep.TabIndex = 2
        gbxpHStep.TabStop = False
        gbxpHStep.Text = "Step 1    Calibration with the NEUTRAL buffer"
        '
        'btnLoadpH
        '
        btnLoadpH.BackColor = System.Drawing.Color.DodgerBlue
        btnLoadpH.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnLoadpH.Location = New System.Drawing.Point(293, 114)
        btnLoadpH.Name = "btnLoadpH"
        btnLoadpH.Size = New System.Drawing.Size(94, 34)
        btnLoadpH.TabIndex = 8
        btnLoadpH.Text = "Load"
        btnLoadpH.UseVisualStyleBackColor = False
        '
        'lblStepInstruction
        '
        lblStepInstruction.AutoSize = True
        lblStepInstruction.Location = New System.Drawing.Point(16, 26)
        lblStepInstruction.Name = "lblStepInstruction"
        lblStepInstruction.Size = New System.Drawing.Size(345, 26)
        lblStepInstruction.TabIndex = 7
        lblStepInstruction.Text = "Enter the value and the temperature of the neutral buffer.   " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "When the" & " pH reading s" &
    "tabilizes, click the Load button."
        '
        'txbpHReading
        '
        txbpHReading.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txbpHReading.ForeColor = System.Drawing.Color.Blue
        txbpHReading.Location = New System.Drawing.Point(166, 113)
        txbpHReading.Name = "txbpHReading"
        txbpHReading.Size = New System.Drawing.Size(80, 35)
        txbpHReading.TabIndex = 6
        txbpHReading.Text = "7.00"
        '
        'Label58
        '
        Label58.AutoSize = True
        Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label58.ForeColor = System.Drawing.Color.Blue
        Label58.Location = New System.Drawing.Point(46, 115)
        Label58.Name = "Label58"
        Label58.Size = New System.Drawing.Size(111, 29)
        Label58.TabIndex = 5
        Label58.Text = "Reading"
        '
        'txbpHTemperature
        '
        txbpHTemperature.Location = New System.Drawing.Point(410, 67)
        txbpHTemperature.Name = "txbpHTemperature"
        txbpHTemperature.Size = New System.Drawing.Size(46, 20)
        txbpHTemperature.TabIndex = 4
        txbpHTemperature.Text = "23.0"
        '
        'Label57
        '
        Label57.AutoSize = True
        Label57.Location = New System.Drawing.Point(260, 69)
        Label57.Name = "Label57"
        Label57.Size = New System.Drawing.Size(143, 13)
        Label57.TabIndex = 3
        Label57.Text = "Buffer Temperature (oC)"
        '
        'txbBufferpH
        '
        txbBufferpH.Location = New System.Drawing.Point(130, 65)
        txbBufferpH.Name = "txbBufferpH"
        txbBufferpH.Size = New System.Drawing.Size(66, 20)
        txbBufferpH.TabIndex = 2
        txbBufferpH.Text = "7.00"
        '
        'lblpH
        '
        lblpH.AutoSize = True
        lblpH.Location = New System.Drawing.Point(19, 68)
        lblpH.Name = "lblpH"
        lblpH.Size = New System.Drawing.Size(105, 13)
        lblpH.TabIndex = 1
        lblpH.Text = "Neutral buffer pH"
        '
        'Label55
        '
        Label55.AutoSize = True
        Label55.Location = New System.Drawing.Point(48, 40)
        Label55.Name = "Label55"
        Label55.Size = New System.Drawing.Size(471, 39)
        Label55.TabIndex = 0
        Label55.Text = "A 3-Point calibraiton of the pH probe is required.   " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "You w" &
    "ill need an acidic buffer, a neutral buffer (usually pH= 7) and a basic buffer."
        '
        'lblInitpH
        '
        lblInitpH.AutoSize = True
        lblInitpH.Font = New System.Drawing.Font("Microsoft Sans Serif", 30.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblInitpH.ForeColor = System.Drawing.Color.Yellow
        lblInitpH.Location = New System.Drawing.Point(1012, 56)
        lblInitpH.Name = "lblInitpH"
        lblInitpH.Size = New System.Drawing.Size(271, 92)
        lblInitpH.TabIndex = 30
        lblInitpH.Text = "Initializing pH" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Module"
        lblInitpH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        lblInitpH.Visible = False
        '
        'pnlpHStat
        '
        pnlpHStat.BackColor = System.Drawing.Color.Thistle
        pnlpHStat.Controls.Add(btnpHStop)
        pnlpHStat.Controls.Add(btnpHResume)
        pnlpHStat.Location = New System.Drawing.Point(200, 28)
        pnlpHStat.Name = "pnlpHStat"
        pnlpHStat.Size = New System.Drawing.Size(172, 88)
        pnlpHStat.TabIndex = 29
        pnlpHStat.Visible = False
        '
        'btnpHStop
        '
        btnpHStop.BackColor = System.Drawing.Color.Red
        btnpHStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnpHStop.Location = New System.Drawing.Point(16, 48)
        btnpHStop.Name = "btnpHStop"
        btnpHStop.Size = New System.Drawing.Size(136, 28)
        btnpHStop.TabIndex = 1
        btnpHStop.Text = "Stop Control"
        btnpHStop.UseVisualStyleBackColor = False
        '
        'btnpHResume
        '
        btnpHResume.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        btnpHResume.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnpHResume.Location = New System.Drawing.Point(16, 12)
        btnpHResume.Name = "btnpHResume"
        btnpHResume.Size = New System.Drawing.Size(136, 28)
        btnpHResume.TabIndex = 0
        btnpHResume.Text = "Resume Control"
        btnpHResume.UseVisualStyleBackColor = False
        '
        'btnpHStart
        '
        btnpHStart.BackColor = System.Drawing.Color.Lime
        btnpHStart.Enabled = False
        btnpHStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnpHStart.Location = New System.Drawing.Point(12, 28)
        btnpHStart.Name = "btnpHStart"
        btnpHStart.Size = New System.Drawing.Size(164, 40)
        btnpHStart.TabIndex = 28
        btnpHStart.Text = "Start Control"
        btnpHStart.UseVisualStyleBackColor = False
        '
        'GroupBox6
        '
        GroupBox6.BackColor = System.Drawing.Color.WhiteSmoke
        GroupBox6.Controls.Add(GroupBox10)
        GroupBox6.Controls.Add(gbxInfPump2)
        GroupBox6.Controls.Add(gbxInfPump1)
        GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        GroupBox6.Location = New System.Drawing.Point(12, 124)
        GroupBox6.Name = "GroupBox6"
        GroupBox6.Size = New System.Drawing.Size(408, 373)
        GroupBox6.TabIndex = 6
        GroupBox6.TabStop = False
        GroupBox6.Text = "Experiment Setup"
        '
        'GroupBox10
        '
        GroupBox10.BackColor = System.Drawing.Color.Gainsboro
        GroupBox10.Controls.Add(cbxInfpHUseController)
        GroupBox10.Controls.Add(Label110)
        GroupBox10.Controls.Add(Label54)
        GroupBox10.Controls.Add(txbpHRxVol)
        GroupBox10.Controls.Add(Label71)
        GroupBox10.Controls.Add(Label109)
        GroupBox10.Controls.Add(txbInfpHTemp)
        GroupBox10.Controls.Add(Label49)
        GroupBox10.Controls.Add(Label50)
        GroupBox10.Controls.Add(txbInfpHGain)
        GroupBox10.Controls.Add(Label61)
        GroupBox10.Controls.Add(txbInfpHSP)
        GroupBox10.Controls.Add(btnInfLoadSP)
        GroupBox10.Location = New System.Drawing.Point(8, 20)
        GroupBox10.Name = "GroupBox10"
        GroupBox10.Size = New System.Drawing.Size(392, 153)
        GroupBox10.TabIndex = 7
        GroupBox10.TabStop = False
        GroupBox10.Text = "Titration Charactoristics"
        '
        'cbxInfpHUseController
        '
        cbxInfpHUseController.AutoSize = True
        cbxInfpHUseController.Location = New System.Drawing.Point(232, 126)
        cbxInfpHUseController.Name = "cbxInfpHUseController"
        cbxInfpHUseController.Size = New System.Drawing.Size(141, 17)
        cbxInfpHUseController.TabIndex = 13
        cbxInfpHUseController.Text = "Use Temp Controller"
        cbxInfpHUseController.UseVisualStyleBackColor = True
        cbxInfpHUseController.Visible = False
        '
        'Label110
        '
        Label110.AutoSize = True
        Label110.ForeColor = System.Drawing.Color.Black
        Label110.Location = New System.Drawing.Point(178, 101)
        Label110.Name = "Label110"
        Label110.Size = New System.Drawing.Size(19, 13)
        Label110.TabIndex = 12
        Label110.Text = "ml"
        '
        'Label54
        '
        Label54.AutoSize = True
        Label54.Location = New System.Drawing.Point(10, 128)
        Label54.Name = "Label54"
        Label54.Size = New System.Drawing.Size(132, 13)
        Label54.TabIndex = 8
        Label54.Text = "Soluiton Temperature:"
        '
        'txbpHRxVol
        '
        txbpHRxVol.Location = New System.Drawing.Point(122, 97)
        txbpHRxVol.Name = "txbpHRxVol"
        txbpHRxVol.Size = New System.Drawing.Size(52, 20)
        txbpHRxVol.TabIndex = 11
        '
        'Label71
        '
        Label71.AutoSize = True
        Label71.ForeColor = System.Drawing.Color.Black
        Label71.Location = New System.Drawing.Point(190, 128)
        Label71.Name = "Label71"
        Label71.Size = New System.Drawing.Size(22, 13)
        Label71.TabIndex = 4
        Label71.Text = "oC"
        '
        'Label109
        '
        Label109.AutoSize = True
        Label109.Location = New System.Drawing.Point(10, 100)
        Label109.Name = "Label109"
        Label109.Size = New System.Drawing.Size(106, 13)
        Label109.TabIndex = 10
        Label109.Text = "Solution Volume :"
        '
        'txbInfpHTemp
        '
        txbInfpHTemp.ForeColor = System.Drawing.Color.Black
        txbInfpHTemp.Location = New System.Drawing.Point(146, 124)
        txbInfpHTemp.Name = "txbInfpHTemp"
        txbInfpHTemp.Size = New System.Drawing.Size(44, 20)
        txbInfpHTemp.TabIndex = 3
        txbInfpHTemp.Text = "25.0"
        txbInfpHTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label49
        '
        Label49.AutoSize = True
        Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label49.Location = New System.Drawing.Point(160, 56)
        Label49.Name = "Label49"
        Label49.Size = New System.Drawing.Size(141, 26)
        Label49.TabIndex = 6
        Label49.Text = "Gain - Unbuffered water = 1." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Highly buffered = 100" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label50
        '
        Label50.AutoSize = True
        Label50.Location = New System.Drawing.Point(8, 64)
        Label50.Name = "Label50"
        Label50.Size = New System.Drawing.Size(88, 13)
        Label50.TabIndex = 4
        Label50.Text = "Titration Gain:"
        '
        'txbInfpHGain
        '
        txbInfpHGain.Location = New System.Drawing.Point(100, 60)
        txbInfpHGain.Name = "txbInfpHGain"
        txbInfpHGain.Size = New System.Drawing.Size(48, 20)
        txbInfpHGain.TabIndex = 5
        txbInfpHGain.Text = "10.0"
        txbInfpHGain.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label61
        '
        Label61.AutoSize = True
        Label61.Location = New System.Drawing.Point(8, 32)
        Label61.Name = "Label61"
        Label61.Size = New System.Drawing.Size(121, 13)
        Label61.TabIndex = 0
        Label61.Text = "Process Target pH :"
        '
        'txbInfpHSP
        '
        txbInfpHSP.Location = New System.Drawing.Point(136, 28)
        txbInfpHSP.Name = "txbInfpHSP"
        txbInfpHSP.Size = New System.Drawing.Size(56, 20)
        txbInfpHSP.TabIndex = 1
        txbInfpHSP.Text = "7.0"
        txbInfpHSP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnInfLoadSP
        '
        btnInfLoadSP.BackColor = System.Drawing.Color.Lime
        btnInfLoadSP.Location = New System.Drawing.Point(216, 20)
        btnInfLoadSP.Name = "btnInfLoadSP"
        btnInfLoadSP.Size = New System.Drawing.Size(124, 28)
        btnInfLoadSP.TabIndex = 3
        btnInfLoadSP.Text = "Load New Values"
        btnInfLoadSP.UseVisualStyleBackColor = False
        btnInfLoadSP.Visible = False
        '
        'gbxInfPump2
        '
        gbxInfPump2.BackColor = System.Drawing.Color.Gainsboro
        gbxInfPump2.Controls.Add(rdoNonePump2)
        gbxInfPump2.Controls.Add(txbpH2Molarity)
        gbxInfPump2.Controls.Add(lblpH2Molarity)
        gbxInfPump2.Controls.Add(txbInfReagentVol)
        gbxInfPump2.Controls.Add(lblInfVolume)
        gbxInfPump2.Controls.Add(txbInfReagentRate)
        gbxInfPump2.Controls.Add(lblInfRate)
        gbxInfPump2.Controls.Add(rdoInfPump2Reagent)
        gbxInfPump2.Controls.Add(Label79)
        gbxInfPump2.Controls.Add(cbxInfPump2Outlet)
        gbxInfPump2.Controls.Add(Label80)
        gbxInfPump2.Controls.Add(rdoInfPump2Base)
        gbxInfPump2.Controls.Add(cbxInfPump2Inlet)
        gbxInfPump2.Controls.Add(Label81)
        gbxInfPump2.Controls.Add(rdoInfPump2Acid)
        gbxInfPump2.Enabled = False
        gbxInfPump2.Location = New System.Drawing.Point(9, 266)
        gbxInfPump2.Name = "gbxInfPump2"
        gbxInfPump2.Size = New System.Drawing.Size(392, 97)
        gbxInfPump2.TabIndex = 5
        gbxInfPump2.TabStop = False
        gbxInfPump2.Text = "Pump 2 Configuration"
        '
        'rdoNonePump2
        '
        rdoNonePump2.AutoSize = True
        rdoNonePump2.Location = New System.Drawing.Point(326, 18)
        rdoNonePump2.Name = "rdoNonePump2"
        rdoNonePump2.Size = New System.Drawing.Size(55, 17)
        rdoNonePump2.TabIndex = 20
        rdoNonePump2.Text = "None"
        rdoNonePump2.UseVisualStyleBackColor = True
        '
        'txbpH2Molarity
        '
        txbpH2Molarity.Location = New System.Drawing.Point(342, 44)
        txbpH2Molarity.Name = "txbpH2Molarity"
        txbpH2Molarity.Size = New System.Drawing.Size(41, 20)
        txbpH2Molarity.TabIndex = 19
        txbpH2Molarity.Text = "1.0"
        txbpH2Molarity.Visible = False
        '
        'lblpH2Molarity
        '
        lblpH2Molarity.AutoSize = True
        lblpH2Molarity.Location = New System.Drawing.Point(258, 48)
        lblpH2Molarity.Name = "lblpH2Molarity"
        lblpH2Molarity.Size = New System.Drawing.Size(80, 13)
        lblpH2Molarity.TabIndex = 18
        lblpH2Molarity.Text = "Acid Molarity"
        lblpH2Molarity.Visible = False
        '
        'txbInfReagentVol
        '
        txbInfReagentVol.Enabled = False
        txbInfReagentVol.Location = New System.Drawing.Point(312, 70)
        txbInfReagentVol.Name = "txbInfReagentVol"
        txbInfReagentVol.Size = New System.Drawing.Size(60, 20)
        txbInfReagentVol.TabIndex = 17
        '
        'lblInfVolume
        '
        lblInfVolume.AutoSize = True
        lblInfVolume.Enabled = False
        lblInfVolume.ForeColor = System.Drawing.Color.Blue
        lblInfVolume.Location = New System.Drawing.Point(232, 74)
        lblInfVolume.Name = "lblInfVolume"
        lblInfVolume.Size = New System.Drawing.Size(72, 13)
        lblInfVolume.TabIndex = 16
        lblInfVolume.Text = "Volume (ml)"
        '
        'txbInfReagentRate
        '
        txbInfReagentRate.Enabled = False
        txbInfReagentRate.Location = New System.Drawing.Point(156, 70)
        txbInfReagentRate.Name = "txbInfReagentRate"
        txbInfReagentRate.Size = New System.Drawing.Size(60, 20)
        txbInfReagentRate.TabIndex = 15
        '
        'lblInfRate
        '
        lblInfRate.AutoSize = True
        lblInfRate.Enabled = False
        lblInfRate.ForeColor = System.Drawing.Color.Blue
        lblInfRate.Location = New System.Drawing.Point(12, 74)
        lblInfRate.Name = "lblInfRate"
        lblInfRate.Size = New System.Drawing.Size(135, 13)
        lblInfRate.TabIndex = 14
        lblInfRate.Text = "Reagent Rate (ml/min)"
        '
        'rdoInfPump2Reagent
        '
        rdoInfPump2Reagent.AutoSize = True
        rdoInfPump2Reagent.ForeColor = System.Drawing.Color.Blue
        rdoInfPump2Reagent.Location = New System.Drawing.Point(240, 18)
        rdoInfPump2Reagent.Name = "rdoInfPump2Reagent"
        rdoInfPump2Reagent.Size = New System.Drawing.Size(73, 17)
        rdoInfPump2Reagent.TabIndex = 13
        rdoInfPump2Reagent.Text = "Reagent"
        rdoInfPump2Reagent.UseVisualStyleBackColor = True
        '
        'Label79
        '
        Label79.AutoSize = True
        Label79.Location = New System.Drawing.Point(126, 48)
        Label79.Name = "Label79"
        Label79.Size = New System.Drawing.Size(76, 13)
        Label79.TabIndex = 7
        Label79.Text = "Outlet Port :"
        '
        'cbxInfPump2Outlet
        '
        cbxInfPump2Outlet.FormattingEnabled = True
        cbxInfPump2Outlet.Location = New System.Drawing.Point(206, 44)
        cbxInfPump2Outlet.Name = "cbxInfPump2Outlet"
        cbxInfPump2Outlet.Size = New System.Drawing.Size(44, 21)
        cbxInfPump2Outlet.TabIndex = 6
        '
        'Label80
        '
        Label80.AutoSize = True
        Label80.Location = New System.Drawing.Point(6, 48)
        Label80.Name = "Label80"
        Label80.Size = New System.Drawing.Size(67, 13)
        Label80.TabIndex = 5
        Label80.Text = "Inlet Port :"
        '
        'rdoInfPump2Base
        '
        rdoInfPump2Base.AutoSize = True
        rdoInfPump2Base.Location = New System.Drawing.Point(176, 18)
        rdoInfPump2Base.Name = "rdoInfPump2Base"
        rdoInfPump2Base.Size = New System.Drawing.Size(53, 17)
        rdoInfPump2Base.TabIndex = 2
        rdoInfPump2Base.Text = "Base"
        rdoInfPump2Base.UseVisualStyleBackColor = True
        '
        'cbxInfPump2Inlet
        '
        cbxInfPump2Inlet.FormattingEnabled = True
        cbxInfPump2Inlet.Location = New System.Drawing.Point(74, 44)
        cbxInfPump2Inlet.Name = "cbxInfPump2Inlet"
        cbxInfPump2Inlet.Size = New System.Drawing.Size(44, 21)
        cbxInfPump2Inlet.TabIndex = 4
        '
        'Label81
        '
        Label81.AutoSize = True
        Label81.Location = New System.Drawing.Point(12, 20)
        Label81.Name = "Label81"
        Label81.Size = New System.Drawing.Size(94, 13)
        Label81.TabIndex = 1
        Label81.Text = "Pump Content :"
        '
        'rdoInfPump2Acid
        '
        rdoInfPump2Acid.AutoSize = True
        rdoInfPump2Acid.Location = New System.Drawing.Point(116, 18)
        rdoInfPump2Acid.Name = "rdoInfPump2Acid"
        rdoInfPump2Acid.Size = New System.Drawing.Size(50, 17)
        rdoInfPump2Acid.TabIndex = 0
        rdoInfPump2Acid.Text = "Acid"
        rdoInfPump2Acid.UseVisualStyleBackColor = True
        '
        'gbxInfPump1
        '
        gbxInfPump1.BackColor = System.Drawing.Color.Gainsboro
        gbxInfPump1.Controls.Add(rdoNone)
        gbxInfPump1.Controls.Add(txbpH1Molarity)
        gbxInfPump1.Controls.Add(lblpH1Molarity)
        gbxInfPump1.Controls.Add(Label78)
        gbxInfPump1.Controls.Add(cbxInfPump1Outlet)
        gbxInfPump1.Controls.Add(Label77)
        gbxInfPump1.Controls.Add(rdoInfPump1Base)
        gbxInfPump1.Controls.Add(cbxInfPump1Inlet)
        gbxInfPump1.Controls.Add(Label73)
        gbxInfPump1.Controls.Add(rdoInfPump1Acid)
        gbxInfPump1.Location = New System.Drawing.Point(8, 184)
        gbxInfPump1.Name = "gbxInfPump1"
        gbxInfPump1.Size = New System.Drawing.Size(392, 70)
        gbxInfPump1.TabIndex = 4
        gbxInfPump1.TabStop = False
        gbxInfPump1.Text = "Pump 1 Configuration"
        '
        'rdoNone
        '
        rdoNone.AutoSize = True
        rdoNone.Location = New System.Drawing.Point(285, 19)
        rdoNone.Name = "rdoNone"
        rdoNone.Size = New System.Drawing.Size(55, 17)
        rdoNone.TabIndex = 10
        rdoNone.Text = "None"
        rdoNone.UseVisualStyleBackColor = True
        '
        'txbpH1Molarity
        '
        txbpH1Molarity.Location = New System.Drawing.Point(342, 40)
        txbpH1Molarity.Name = "txbpH1Molarity"
        txbpH1Molarity.Size = New System.Drawing.Size(42, 20)
        txbpH1Molarity.TabIndex = 9
        txbpH1Molarity.Text = "1.0"
        txbpH1Molarity.Visible = False
        '
        'lblpH1Molarity
        '
        lblpH1Molarity.AutoSize = True
        lblpH1Molarity.Location = New System.Drawing.Point(258, 45)
        lblpH1Molarity.Name = "lblpH1Molarity"
        lblpH1Molarity.Size = New System.Drawing.Size(80, 13)
        lblpH1Molarity.TabIndex = 8
        lblpH1Molarity.Text = "Acid Molarity"
        lblpH1Molarity.Visible = False
        '
        'Label78
        '
        Label78.AutoSize = True
        Label78.Location = New System.Drawing.Point(124, 44)
        Label78.Name = "Label78"
        Label78.Size = New System.Drawing.Size(76, 13)
        Label78.TabIndex = 7
        Label78.Text = "Outlet Port :"
        '
        'cbxInfPump1Outlet
        '
        cbxInfPump1Outlet.FormattingEnabled = True
        cbxInfPump1Outlet.Location = New System.Drawing.Point(204, 40)
        cbxInfPump1Outlet.Name = "cbxInfPump1Outlet"
        cbxInfPump1Outlet.Size = New System.Drawing.Size(44, 21)
        cbxInfPump1Outlet.TabIndex = 6
        '
        'Label77
        '
        Label77.AutoSize = True
        Label77.Location = New System.Drawing.Point(4, 44)
        Label77.Name = "Label77"
        Label77.Size = New System.Drawing.Size(67, 13)
        Label77.TabIndex = 5
        Label77.Text = "Inlet Port :"
        '
        'rdoInfPump1Base
        '
        rdoInfPump1Base.AutoSize = True
        rdoInfPump1Base.Location = New System.Drawing.Point(208, 18)
        rdoInfPump1Base.Name = "rdoInfPump1Base"
        rdoInfPump1Base.Size = New System.Drawing.Size(53, 17)
        rdoInfPump1Base.TabIndex = 2
        rdoInfPump1Base.Text = "Base"
        rdoInfPump1Base.UseVisualStyleBackColor = True
        '
        'cbxInfPump1Inlet
        '
        cbxInfPump1Inlet.FormattingEnabled = True
        cbxInfPump1Inlet.Location = New System.Drawing.Point(72, 40)
        cbxInfPump1Inlet.Name = "cbxInfPump1Inlet"
        cbxInfPump1Inlet.Size = New System.Drawing.Size(44, 21)
        cbxInfPump1Inlet.TabIndex = 4
        '
        'Label73
        '
        Label73.AutoSize = True
        Label73.Location = New System.Drawing.Point(24, 20)
        Label73.Name = "Label73"
        Label73.Size = New System.Drawing.Size(94, 13)
        Label73.TabIndex = 1
        Label73.Text = "Pump Content :"
        '
        'rdoInfPump1Acid
        '
        rdoInfPump1Acid.AutoSize = True
        rdoInfPump1Acid.Location = New System.Drawing.Point(132, 18)
        rdoInfPump1Acid.Name = "rdoInfPump1Acid"
        rdoInfPump1Acid.Size = New System.Drawing.Size(50, 17)
        rdoInfPump1Acid.TabIndex = 0
        rdoInfPump1Acid.Text = "Acid"
        rdoInfPump1Acid.UseVisualStyleBackColor = True
        '
        'txbChartXLength
        '
        txbChartXLength.Location = New System.Drawing.Point(1243, 510)
        txbChartXLength.Name = "txbChartXLength"
        txbChartXLength.Size = New System.Drawing.Size(36, 20)
        txbChartXLength.TabIndex = 26
        txbChartXLength.Text = "30"
        txbChartXLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label51
        '
        Label51.AutoSize = True
        Label51.BackColor = System.Drawing.Color.Azure
        Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label51.Location = New System.Drawing.Point(1187, 514)
        Label51.Name = "Label51"
        Label51.Size = New System.Drawing.Size(50, 13)
        Label51.TabIndex = 25
        Label51.Text = "X-Length"
        '
        'txbChartYmin
        '
        txbChartYmin.Location = New System.Drawing.Point(1243, 486)
        txbChartYmin.Name = "txbChartYmin"
        txbChartYmin.Size = New System.Drawing.Size(36, 20)
        txbChartYmin.TabIndex = 24
        txbChartYmin.Text = "1.0"
        txbChartYmin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label52
        '
        Label52.AutoSize = True
        Label52.BackColor = System.Drawing.Color.Azure
        Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label52.Location = New System.Drawing.Point(1199, 490)
        Label52.Name = "Label52"
        Label52.Size = New System.Drawing.Size(34, 13)
        Label52.TabIndex = 23
        Label52.Text = "Y Min"
        '
        'txbChartYmax
        '
        txbChartYmax.Location = New System.Drawing.Point(1243, 462)
        txbChartYmax.Name = "txbChartYmax"
        txbChartYmax.Size = New System.Drawing.Size(36, 20)
        txbChartYmax.TabIndex = 22
        txbChartYmax.Text = "13.0"
        txbChartYmax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label103
        '
        Label103.AutoSize = True
        Label103.BackColor = System.Drawing.Color.Azure
        Label103.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label103.Location = New System.Drawing.Point(1199, 466)
        Label103.Name = "Label103"
        Label103.Size = New System.Drawing.Size(37, 13)
        Label103.TabIndex = 21
        Label103.Text = "Y Max"
        '
        'btnpHPrime
        '
        btnpHPrime.BackColor = System.Drawing.Color.Yellow
        btnpHPrime.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnpHPrime.Location = New System.Drawing.Point(9, 528)
        btnpHPrime.Name = "btnpHPrime"
        btnpHPrime.Size = New System.Drawing.Size(208, 40)
        btnpHPrime.TabIndex = 27
        btnpHPrime.Text = "Prime Pump and Lines"
        btnpHPrime.UseVisualStyleBackColor = False
        '
        'gbxpHStatInfo
        '
        gbxpHStatInfo.BackColor = System.Drawing.Color.WhiteSmoke
        gbxpHStatInfo.Controls.Add(Label56)
        gbxpHStatInfo.Controls.Add(btnShowpH)
        gbxpHStatInfo.Controls.Add(lblInfReagent)
        gbxpHStatInfo.Controls.Add(txbInfRxVol)
        gbxpHStatInfo.Controls.Add(txbInfTC1Temp)
        gbxpHStatInfo.Controls.Add(Label87)
        gbxpHStatInfo.Controls.Add(lblInfRunTime)
        gbxpHStatInfo.Controls.Add(lblInfTC1Temp)
        gbxpHStatInfo.Controls.Add(Label90)
        gbxpHStatInfo.Controls.Add(Label91)
        gbxpHStatInfo.Controls.Add(txbInfBaseAdded)
        gbxpHStatInfo.Controls.Add(Label89)
        gbxpHStatInfo.Controls.Add(Label88)
        gbxpHStatInfo.Controls.Add(txbInfAcidAdded)
        gbxpHStatInfo.Controls.Add(lblInfSolutionTemp)
        gbxpHStatInfo.Controls.Add(lblInfSolutionpH)
    End Sub

End Class
