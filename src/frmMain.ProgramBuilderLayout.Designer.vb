Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(144, 24)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(29, 13)
        Me.Label43.TabIndex = 2
        Me.Label43.Text = "Vdc"
        '
        'txbIOAnalog
        '
        Me.txbIOAnalog.Location = New System.Drawing.Point(92, 20)
        Me.txbIOAnalog.Name = "txbIOAnalog"
        Me.txbIOAnalog.Size = New System.Drawing.Size(50, 20)
        Me.txbIOAnalog.TabIndex = 1
        Me.txbIOAnalog.Text = "0.0"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(8, 24)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(79, 13)
        Me.Label44.TabIndex = 0
        Me.Label44.Text = "Input Level :"
        '
        'gbxIOInput1
        '
        Me.gbxIOInput1.BackColor = System.Drawing.Color.LightCyan
        Me.gbxIOInput1.Controls.Add(Me.btnIOTest3)
        Me.gbxIOInput1.Controls.Add(Me.btnIOTest2)
        Me.gbxIOInput1.Controls.Add(Me.lblIOState3)
        Me.gbxIOInput1.Controls.Add(Me.btnIOTest1)
        Me.gbxIOInput1.Controls.Add(Me.Label42)
        Me.gbxIOInput1.Controls.Add(Me.lblIOState2)
        Me.gbxIOInput1.Controls.Add(Me.lblIOState1)
        Me.gbxIOInput1.Controls.Add(Me.Label39)
        Me.gbxIOInput1.Controls.Add(Me.Label35)
        Me.gbxIOInput1.Location = New System.Drawing.Point(20, 192)
        Me.gbxIOInput1.Name = "gbxIOInput1"
        Me.gbxIOInput1.Size = New System.Drawing.Size(230, 124)
        Me.gbxIOInput1.TabIndex = 3
        Me.gbxIOInput1.TabStop = False
        Me.gbxIOInput1.Text = "Digital Inputs"
        '
        'btnIOTest3
        '
        Me.btnIOTest3.BackColor = System.Drawing.Color.CornflowerBlue
        Me.btnIOTest3.Location = New System.Drawing.Point(148, 86)
        Me.btnIOTest3.Name = "btnIOTest3"
        Me.btnIOTest3.Size = New System.Drawing.Size(56, 24)
        Me.btnIOTest3.TabIndex = 3
        Me.btnIOTest3.Text = "Test"
        Me.btnIOTest3.UseVisualStyleBackColor = False
        '
        'btnIOTest2
        '
        Me.btnIOTest2.BackColor = System.Drawing.Color.CornflowerBlue
        Me.btnIOTest2.Location = New System.Drawing.Point(149, 52)
        Me.btnIOTest2.Name = "btnIOTest2"
        Me.btnIOTest2.Size = New System.Drawing.Size(56, 24)
        Me.btnIOTest2.TabIndex = 3
        Me.btnIOTest2.Text = "Test"
        Me.btnIOTest2.UseVisualStyleBackColor = False
        '
        'lblIOState3
        '
        Me.lblIOState3.AutoSize = True
        Me.lblIOState3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIOState3.ForeColor = System.Drawing.Color.Blue
        Me.lblIOState3.Location = New System.Drawing.Point(95, 89)
        Me.lblIOState3.Name = "lblIOState3"
        Me.lblIOState3.Size = New System.Drawing.Size(41, 17)
        Me.lblIOState3.TabIndex = 1
        Me.lblIOState3.Text = "High"
        '
        'btnIOTest1
        '
        Me.btnIOTest1.BackColor = System.Drawing.Color.CornflowerBlue
        Me.btnIOTest1.Location = New System.Drawing.Point(148, 19)
        Me.btnIOTest1.Name = "btnIOTest1"
        Me.btnIOTest1.Size = New System.Drawing.Size(56, 24)
        Me.btnIOTest1.TabIndex = 2
        Me.btnIOTest1.Text = "Test"
        Me.btnIOTest1.UseVisualStyleBackColor = False
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(40, 88)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(47, 13)
        Me.Label42.TabIndex = 0
        Me.Label42.Text = "Input 3"
        '
        'lblIOState2
        '
        Me.lblIOState2.AutoSize = True
        Me.lblIOState2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIOState2.ForeColor = System.Drawing.Color.Blue
        Me.lblIOState2.Location = New System.Drawing.Point(96, 56)
        Me.lblIOState2.Name = "lblIOState2"
        Me.lblIOState2.Size = New System.Drawing.Size(41, 17)
        Me.lblIOState2.TabIndex = 1
        Me.lblIOState2.Text = "High"
        '
        'lblIOState1
        '
        Me.lblIOState1.AutoSize = True
        Me.lblIOState1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIOState1.ForeColor = System.Drawing.Color.Blue
        Me.lblIOState1.Location = New System.Drawing.Point(95, 22)
        Me.lblIOState1.Name = "lblIOState1"
        Me.lblIOState1.Size = New System.Drawing.Size(41, 17)
        Me.lblIOState1.TabIndex = 1
        Me.lblIOState1.Text = "High"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(40, 56)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(47, 13)
        Me.Label39.TabIndex = 0
        Me.Label39.Text = "Input 2"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(40, 24)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(47, 13)
        Me.Label35.TabIndex = 0
        Me.Label35.Text = "Input 1"
        '
        'gbxIOOutput1
        '
        Me.gbxIOOutput1.BackColor = System.Drawing.Color.Lavender
        Me.gbxIOOutput1.Controls.Add(Me.btnOutput3)
        Me.gbxIOOutput1.Controls.Add(Me.btnOutput2)
        Me.gbxIOOutput1.Controls.Add(Me.btnOutput1)
        Me.gbxIOOutput1.Controls.Add(Me.Label76)
        Me.gbxIOOutput1.Controls.Add(Me.Label72)
        Me.gbxIOOutput1.Controls.Add(Me.Label70)
        Me.gbxIOOutput1.Location = New System.Drawing.Point(20, 28)
        Me.gbxIOOutput1.Name = "gbxIOOutput1"
        Me.gbxIOOutput1.Size = New System.Drawing.Size(230, 96)
        Me.gbxIOOutput1.TabIndex = 0
        Me.gbxIOOutput1.TabStop = False
        Me.gbxIOOutput1.Text = "Outputs"
        '
        'btnOutput3
        '
        Me.btnOutput3.Location = New System.Drawing.Point(80, 68)
        Me.btnOutput3.Name = "btnOutput3"
        Me.btnOutput3.Size = New System.Drawing.Size(84, 20)
        Me.btnOutput3.TabIndex = 7
        Me.btnOutput3.Text = "Turn On"
        Me.btnOutput3.UseVisualStyleBackColor = True
        '
        'btnOutput2
        '
        Me.btnOutput2.Location = New System.Drawing.Point(80, 44)
        Me.btnOutput2.Name = "btnOutput2"
        Me.btnOutput2.Size = New System.Drawing.Size(84, 20)
        Me.btnOutput2.TabIndex = 6
        Me.btnOutput2.Text = "Turn On"
        Me.btnOutput2.UseVisualStyleBackColor = True
        '
        'btnOutput1
        '
        Me.btnOutput1.Location = New System.Drawing.Point(80, 20)
        Me.btnOutput1.Name = "btnOutput1"
        Me.btnOutput1.Size = New System.Drawing.Size(84, 20)
        Me.btnOutput1.TabIndex = 5
        Me.btnOutput1.Text = "Turn On"
        Me.btnOutput1.UseVisualStyleBackColor = True
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(12, 72)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(56, 13)
        Me.Label76.TabIndex = 4
        Me.Label76.Text = "Output 3"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(12, 48)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(56, 13)
        Me.Label72.TabIndex = 3
        Me.Label72.Text = "Output 2"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(12, 24)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(56, 13)
        Me.Label70.TabIndex = 2
        Me.Label70.Text = "Output 1"
        '
        'MenuStrip8
        '
        Me.MenuStrip8.BackColor = System.Drawing.Color.LightSeaGreen
        Me.MenuStrip8.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem6, Me.ConfigurationToolStripMenuItem, Me.ToolStripMenuItem37, Me.AboutToolStripMenuItem6})
        Me.MenuStrip8.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip8.Name = "MenuStrip8"
        Me.MenuStrip8.Size = New System.Drawing.Size(1300, 24)
        Me.MenuStrip8.TabIndex = 69
        Me.MenuStrip8.Text = "MenuStrip8"
        '
        'FileToolStripMenuItem6
        '
        Me.FileToolStripMenuItem6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPMExit})
        Me.FileToolStripMenuItem6.Name = "FileToolStripMenuItem6"
        Me.FileToolStripMenuItem6.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem6.Text = "File"
        '
        'mnuPMExit
        '
        Me.mnuPMExit.Name = "mnuPMExit"
        Me.mnuPMExit.Size = New System.Drawing.Size(92, 22)
        Me.mnuPMExit.Text = "Exit"
        '
        'ConfigurationToolStripMenuItem
        '
        Me.ConfigurationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPumpConfig})
        Me.ConfigurationToolStripMenuItem.Name = "ConfigurationToolStripMenuItem"
        Me.ConfigurationToolStripMenuItem.Size = New System.Drawing.Size(93, 20)
        Me.ConfigurationToolStripMenuItem.Text = "Configuration"
        '
        'mnuPumpConfig
        '
        Me.mnuPumpConfig.Name = "mnuPumpConfig"
        Me.mnuPumpConfig.Size = New System.Drawing.Size(186, 22)
        Me.mnuPumpConfig.Text = "Pump Configuratioin"
        '
        'ToolStripMenuItem37
        '
        Me.ToolStripMenuItem37.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMCFindTC, Me.mnuMCLogTemp})
        Me.ToolStripMenuItem37.Name = "ToolStripMenuItem37"
        Me.ToolStripMenuItem37.Size = New System.Drawing.Size(143, 20)
        Me.ToolStripMenuItem37.Text = "Temperature Controller"
        '
        'mnuMCFindTC
        '
        Me.mnuMCFindTC.Name = "mnuMCFindTC"
        Me.mnuMCFindTC.Size = New System.Drawing.Size(192, 22)
        Me.mnuMCFindTC.Text = "Find Controller"
        '
        'mnuMCLogTemp
        '
        Me.mnuMCLogTemp.Enabled = False
        Me.mnuMCLogTemp.Name = "mnuMCLogTemp"
        Me.mnuMCLogTemp.Size = New System.Drawing.Size(192, 22)
        Me.mnuMCLogTemp.Text = "Log Temperature Data"
        '
        'AboutToolStripMenuItem6
        '
        Me.AboutToolStripMenuItem6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPMAbout})
        Me.AboutToolStripMenuItem6.Name = "AboutToolStripMenuItem6"
        Me.AboutToolStripMenuItem6.Size = New System.Drawing.Size(52, 20)
        Me.AboutToolStripMenuItem6.Text = "About"
        '
        'mnuPMAbout
        '
        Me.mnuPMAbout.Name = "mnuPMAbout"
        Me.mnuPMAbout.Size = New System.Drawing.Size(143, 22)
        Me.mnuPMAbout.Text = "About J-GARLENOR"
        '
        'tabProgramBuilder
        '
        Me.tabProgramBuilder.BackColor = System.Drawing.Color.Gainsboro
        Me.tabProgramBuilder.Controls.Add(Me.Label25)
        Me.tabProgramBuilder.Controls.Add(Me.lblPBMinimumRate)
        Me.tabProgramBuilder.Controls.Add(Me.lblPBMaximumRate)
        Me.tabProgramBuilder.Controls.Add(Me.btnPBPrime)
        Me.tabProgramBuilder.Controls.Add(Me.pnlWaitForReady)
        Me.tabProgramBuilder.Controls.Add(Me.gbxPBComments)
        Me.tabProgramBuilder.Controls.Add(Me.lblPBOuterLoopPass)
        Me.tabProgramBuilder.Controls.Add(Me.lblPBNestedLoopPass)
        Me.tabProgramBuilder.Controls.Add(Me.btnPBPause)
        Me.tabProgramBuilder.Controls.Add(Me.lblPBComms)
        Me.tabProgramBuilder.Controls.Add(Me.lsbPBPorts)
        Me.tabProgramBuilder.Controls.Add(Me.gbxPBEndIf)
        Me.tabProgramBuilder.Controls.Add(Me.lblPBState)
        Me.tabProgramBuilder.Controls.Add(Me.txbPBDelay)
        Me.tabProgramBuilder.Controls.Add(Me.rtbPBOutput)
        Me.tabProgramBuilder.Controls.Add(Me.lblPBDelay)
        Me.tabProgramBuilder.Controls.Add(Me.gbxPBOutput)
        Me.tabProgramBuilder.Controls.Add(Me.lblPBLoopDepth)
        Me.tabProgramBuilder.Controls.Add(Me.btnPBLoopClose)
        Me.tabProgramBuilder.Controls.Add(Me.btnPBLoopOpen)
        Me.tabProgramBuilder.Controls.Add(Me.gbxPBPumps)
        Me.tabProgramBuilder.Controls.Add(Me.lsbPBInput)
        Me.tabProgramBuilder.Controls.Add(Me.MenuStrip5)
        Me.tabProgramBuilder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabProgramBuilder.Location = New System.Drawing.Point(4, 22)
        Me.tabProgramBuilder.Name = "tabProgramBuilder"
        Me.tabProgramBuilder.Padding = New System.Windows.Forms.Padding(3)
        Me.tabProgramBuilder.Size = New System.Drawing.Size(1300, 613)
        Me.tabProgramBuilder.TabIndex = 6
        Me.tabProgramBuilder.Text = "Program Builder"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(680, 44)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(134, 20)
        Me.Label25.TabIndex = 41
        Me.Label25.Text = "Program Listing"
        '
        'lblPBMinimumRate
        '
        Me.lblPBMinimumRate.AutoSize = True
        Me.lblPBMinimumRate.BackColor = System.Drawing.Color.Transparent
        Me.lblPBMinimumRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBMinimumRate.ForeColor = System.Drawing.Color.Black
        Me.lblPBMinimumRate.Location = New System.Drawing.Point(8, 492)
        Me.lblPBMinimumRate.Name = "lblPBMinimumRate"
        Me.lblPBMinimumRate.Size = New System.Drawing.Size(241, 17)
        Me.lblPBMinimumRate.TabIndex = 40
        Me.lblPBMinimumRate.Text = "Minimum Delivery Rate (ml/min):"
        '
        'lblPBMaximumRate
        '
        Me.lblPBMaximumRate.AutoSize = True
        Me.lblPBMaximumRate.BackColor = System.Drawing.Color.Transparent
        Me.lblPBMaximumRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBMaximumRate.ForeColor = System.Drawing.Color.Black
        Me.lblPBMaximumRate.Location = New System.Drawing.Point(8, 521)
        Me.lblPBMaximumRate.Name = "lblPBMaximumRate"
        Me.lblPBMaximumRate.Size = New System.Drawing.Size(244, 17)
        Me.lblPBMaximumRate.TabIndex = 39
        Me.lblPBMaximumRate.Text = "Maximum Delivery Rate (ml/min):"
        '
        'btnPBPrime
        '
        Me.btnPBPrime.BackColor = System.Drawing.Color.Yellow
        Me.btnPBPrime.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPBPrime.Location = New System.Drawing.Point(6, 564)
        Me.btnPBPrime.Name = "btnPBPrime"
        Me.btnPBPrime.Size = New System.Drawing.Size(208, 40)
        Me.btnPBPrime.TabIndex = 38
        Me.btnPBPrime.Text = "Prime Pump and Lines"
        Me.btnPBPrime.UseVisualStyleBackColor = False
        '
        'pnlWaitForReady
        '
        Me.pnlWaitForReady.BackColor = System.Drawing.Color.Goldenrod
        Me.pnlWaitForReady.Controls.Add(Me.Panel2)
        Me.pnlWaitForReady.Controls.Add(Me.rdoPBProceed)
        Me.pnlWaitForReady.Controls.Add(Me.rdoPBWait)
        Me.pnlWaitForReady.Location = New System.Drawing.Point(460, 388)
        Me.pnlWaitForReady.Name = "pnlWaitForReady"
        Me.pnlWaitForReady.Size = New System.Drawing.Size(513, 160)
        Me.pnlWaitForReady.TabIndex = 37
        Me.pnlWaitForReady.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Khaki
        Me.Panel2.Controls.Add(Me.btnPBInputOK)
        Me.Panel2.Controls.Add(Me.btnPBCancel)
        Me.Panel2.Controls.Add(Me.txbPBInputAnswer)
        Me.Panel2.Controls.Add(Me.lblPBInputQuestion)
        Me.Panel2.Controls.Add(Me.lblPBInputTitle)
        Me.Panel2.Location = New System.Drawing.Point(4, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(504, 92)
        Me.Panel2.TabIndex = 2
        '
        'btnPBInputOK
        '
        Me.btnPBInputOK.BackColor = System.Drawing.Color.Yellow
        Me.btnPBInputOK.Location = New System.Drawing.Point(288, 60)
        Me.btnPBInputOK.Name = "btnPBInputOK"
        Me.btnPBInputOK.Size = New System.Drawing.Size(88, 24)
        Me.btnPBInputOK.TabIndex = 4
        Me.btnPBInputOK.Text = "OK"
        Me.btnPBInputOK.UseVisualStyleBackColor = False
        '
        'btnPBCancel
        '
        Me.btnPBCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPBCancel.Location = New System.Drawing.Point(388, 60)
        Me.btnPBCancel.Name = "btnPBCancel"
        Me.btnPBCancel.Size = New System.Drawing.Size(88, 24)
        Me.btnPBCancel.TabIndex = 3
        Me.btnPBCancel.Text = "Cancel"
        Me.btnPBCancel.UseVisualStyleBackColor = False
        '
        'txbPBInputAnswer
        '
        Me.txbPBInputAnswer.Location = New System.Drawing.Point(80, 32)
        Me.txbPBInputAnswer.Name = "txbPBInputAnswer"
        Me.txbPBInputAnswer.Size = New System.Drawing.Size(96, 20)
        Me.txbPBInputAnswer.TabIndex = 2
        '
        'lblPBInputQuestion
        '
        Me.lblPBInputQuestion.AutoSize = True
        Me.lblPBInputQuestion.Location = New System.Drawing.Point(12, 36)
        Me.lblPBInputQuestion.Name = "lblPBInputQuestion"
        Me.lblPBInputQuestion.Size = New System.Drawing.Size(57, 13)
        Me.lblPBInputQuestion.TabIndex = 1
        Me.lblPBInputQuestion.Text = "Question"
        '
        'lblPBInputTitle
        '
        Me.lblPBInputTitle.AutoSize = True
        Me.lblPBInputTitle.Location = New System.Drawing.Point(12, 12)
        Me.lblPBInputTitle.Name = "lblPBInputTitle"
        Me.lblPBInputTitle.Size = New System.Drawing.Size(32, 13)
        Me.lblPBInputTitle.TabIndex = 0
        Me.lblPBInputTitle.Text = "Title"
        '
        'rdoPBProceed
        '
        Me.rdoPBProceed.AutoSize = True
        Me.rdoPBProceed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdoPBProceed.Location = New System.Drawing.Point(16, 132)
        Me.rdoPBProceed.Name = "rdoPBProceed"
        Me.rdoPBProceed.Size = New System.Drawing.Size(263, 17)
        Me.rdoPBProceed.TabIndex = 1
        Me.rdoPBProceed.TabStop = True
        Me.rdoPBProceed.Text = "Proceed to next command immediately (Be careful)"
        Me.rdoPBProceed.UseVisualStyleBackColor = True
        '
        'rdoPBWait
        '
        Me.rdoPBWait.AutoSize = True
        Me.rdoPBWait.Location = New System.Drawing.Point(16, 108)
        Me.rdoPBWait.Name = "rdoPBWait"
        Me.rdoPBWait.Size = New System.Drawing.Size(349, 17)
        Me.rdoPBWait.TabIndex = 0
        Me.rdoPBWait.TabStop = True
        Me.rdoPBWait.Text = "Finish this command before performing the next command"
        Me.rdoPBWait.UseVisualStyleBackColor = True
        '
        'gbxPBComments
        '
        Me.gbxPBComments.BackColor = System.Drawing.Color.Black
        Me.gbxPBComments.Controls.Add(Me.btnPBComments)
        Me.gbxPBComments.Controls.Add(Me.dgvComment)
        Me.gbxPBComments.ForeColor = System.Drawing.Color.Red
        Me.gbxPBComments.Location = New System.Drawing.Point(140, 64)
        Me.gbxPBComments.Name = "gbxPBComments"
        Me.gbxPBComments.Size = New System.Drawing.Size(144, 20)
        Me.gbxPBComments.TabIndex = 36
        Me.gbxPBComments.TabStop = False
        Me.gbxPBComments.Text = "Comments Table"
        Me.gbxPBComments.Visible = False
        '
        'btnPBComments
        '
        Me.btnPBComments.ForeColor = System.Drawing.Color.Blue
        Me.btnPBComments.Location = New System.Drawing.Point(496, 280)
        Me.btnPBComments.Name = "btnPBComments"
        Me.btnPBComments.Size = New System.Drawing.Size(120, 24)
        Me.btnPBComments.TabIndex = 36
        Me.btnPBComments.Text = "Save Comments"
        Me.btnPBComments.UseVisualStyleBackColor = True
        '
        'dgvComment
        '
        Me.dgvComment.AllowUserToAddRows = False
        Me.dgvComment.AllowUserToDeleteRows = False
        Me.dgvComment.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvComment.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column26})
        Me.dgvComment.Location = New System.Drawing.Point(12, 28)
        Me.dgvComment.Name = "dgvComment"
        Me.dgvComment.Size = New System.Drawing.Size(604, 236)
        Me.dgvComment.TabIndex = 35
        '
        'Column26
        '
        Me.Column26.HeaderText = "Comment"
        Me.Column26.Name = "Column26"
        Me.Column26.Width = 500
        '
        'lblPBOuterLoopPass
        '
        Me.lblPBOuterLoopPass.AutoSize = True
        Me.lblPBOuterLoopPass.Location = New System.Drawing.Point(24, 428)
        Me.lblPBOuterLoopPass.Name = "lblPBOuterLoopPass"
        Me.lblPBOuterLoopPass.Size = New System.Drawing.Size(120, 13)
        Me.lblPBOuterLoopPass.TabIndex = 33
        Me.lblPBOuterLoopPass.Text = "Outer Loop Pass : 1"
        Me.lblPBOuterLoopPass.Visible = False
        '
        'lblPBNestedLoopPass
        '
        Me.lblPBNestedLoopPass.AutoSize = True
        Me.lblPBNestedLoopPass.Location = New System.Drawing.Point(24, 452)
        Me.lblPBNestedLoopPass.Name = "lblPBNestedLoopPass"
        Me.lblPBNestedLoopPass.Size = New System.Drawing.Size(118, 13)
        Me.lblPBNestedLoopPass.TabIndex = 32
        Me.lblPBNestedLoopPass.Text = "Inner Loop Pass : 1"
        Me.lblPBNestedLoopPass.Visible = False
        '
        'btnPBPause
        '
        Me.btnPBPause.BackColor = System.Drawing.Color.Yellow
        Me.btnPBPause.Location = New System.Drawing.Point(860, 38)
        Me.btnPBPause.Name = "btnPBPause"
        Me.btnPBPause.Size = New System.Drawing.Size(124, 24)
        Me.btnPBPause.TabIndex = 31
        Me.btnPBPause.Text = "Pause Program"
        Me.btnPBPause.UseVisualStyleBackColor = False
        Me.btnPBPause.Visible = False
        '
        'lblPBComms
        '
        Me.lblPBComms.AutoSize = True
        Me.lblPBComms.Location = New System.Drawing.Point(20, 224)
        Me.lblPBComms.Name = "lblPBComms"
        Me.lblPBComms.Size = New System.Drawing.Size(93, 13)
        Me.lblPBComms.TabIndex = 30
        Me.lblPBComms.Text = "PC Comm Ports"
        Me.lblPBComms.Visible = False
        '
        'lsbPBPorts
        '
        Me.lsbPBPorts.FormattingEnabled = True
        Me.lsbPBPorts.Location = New System.Drawing.Point(20, 244)
        Me.lsbPBPorts.Name = "lsbPBPorts"
        Me.lsbPBPorts.Size = New System.Drawing.Size(84, 173)
        Me.lsbPBPorts.TabIndex = 29
        Me.lsbPBPorts.Visible = False
        '
        'gbxPBEndIf
        '
        Me.gbxPBEndIf.BackColor = System.Drawing.Color.Red
        Me.gbxPBEndIf.Controls.Add(Me.Label74)
        Me.gbxPBEndIf.Controls.Add(Me.lblPBEndIf)
        Me.gbxPBEndIf.Controls.Add(Me.lblPBElse)
        Me.gbxPBEndIf.ForeColor = System.Drawing.Color.Black
        Me.gbxPBEndIf.Location = New System.Drawing.Point(476, 344)
        Me.gbxPBEndIf.Name = "gbxPBEndIf"
        Me.gbxPBEndIf.Size = New System.Drawing.Size(168, 124)
        Me.gbxPBEndIf.TabIndex = 27
        Me.gbxPBEndIf.TabStop = False
        Me.gbxPBEndIf.Text = "If Statement Endings"
        Me.gbxPBEndIf.Visible = False
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(24, 20)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(119, 26)
        Me.Label74.TabIndex = 2
        Me.Label74.Text = "You must close the " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "open If Statement"
        '
        'lblPBEndIf
        '
        Me.lblPBEndIf.AutoSize = True
        Me.lblPBEndIf.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBEndIf.ForeColor = System.Drawing.Color.White
        Me.lblPBEndIf.Location = New System.Drawing.Point(48, 92)
        Me.lblPBEndIf.Name = "lblPBEndIf"
        Me.lblPBEndIf.Size = New System.Drawing.Size(65, 20)
        Me.lblPBEndIf.TabIndex = 1
        Me.lblPBEndIf.Text = "EndIf()"
        '
        'lblPBElse
        '
        Me.lblPBElse.AutoSize = True
        Me.lblPBElse.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBElse.ForeColor = System.Drawing.Color.White
        Me.lblPBElse.Location = New System.Drawing.Point(48, 64)
        Me.lblPBElse.Name = "lblPBElse"
        Me.lblPBElse.Size = New System.Drawing.Size(56, 20)
        Me.lblPBElse.TabIndex = 0
        Me.lblPBElse.Text = "Else()"
        '
        'lblPBState
        '
        Me.lblPBState.AutoSize = True
        Me.lblPBState.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBState.ForeColor = System.Drawing.Color.Crimson
        Me.lblPBState.Location = New System.Drawing.Point(876, 460)
        Me.lblPBState.Name = "lblPBState"
        Me.lblPBState.Size = New System.Drawing.Size(109, 29)
        Me.lblPBState.TabIndex = 26
        Me.lblPBState.Text = "Running"
        Me.lblPBState.Visible = False
        '
        'txbPBDelay
        '
        Me.txbPBDelay.BackColor = System.Drawing.Color.Black
        Me.txbPBDelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txbPBDelay.ForeColor = System.Drawing.Color.Red
        Me.txbPBDelay.Location = New System.Drawing.Point(748, 462)
        Me.txbPBDelay.Name = "txbPBDelay"
        Me.txbPBDelay.Size = New System.Drawing.Size(100, 26)
        Me.txbPBDelay.TabIndex = 25
        Me.txbPBDelay.Text = "0:00:00"
        Me.txbPBDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txbPBDelay.Visible = False
        '
        'rtbPBOutput
        '
        Me.rtbPBOutput.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.rtbPBOutput.Location = New System.Drawing.Point(680, 72)
        Me.rtbPBOutput.Name = "rtbPBOutput"
        Me.rtbPBOutput.Size = New System.Drawing.Size(304, 380)
        Me.rtbPBOutput.TabIndex = 18
        Me.rtbPBOutput.Text = ""
        Me.rtbPBOutput.WordWrap = False
        '
        'lblPBDelay
        '
        Me.lblPBDelay.AutoSize = True
        Me.lblPBDelay.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBDelay.Location = New System.Drawing.Point(680, 466)
        Me.lblPBDelay.Name = "lblPBDelay"
        Me.lblPBDelay.Size = New System.Drawing.Size(64, 20)
        Me.lblPBDelay.TabIndex = 24
        Me.lblPBDelay.Text = "Delay :"
        Me.lblPBDelay.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPBDelay.Visible = False
        '
        'gbxPBOutput
        '
        Me.gbxPBOutput.Controls.Add(Me.gbxPBState)
        Me.gbxPBOutput.Controls.Add(Me.gbxPBNumber)
        Me.gbxPBOutput.Controls.Add(Me.lblPBMessage)
        Me.gbxPBOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxPBOutput.Location = New System.Drawing.Point(468, 156)
        Me.gbxPBOutput.Name = "gbxPBOutput"
        Me.gbxPBOutput.Size = New System.Drawing.Size(188, 184)
        Me.gbxPBOutput.TabIndex = 19
        Me.gbxPBOutput.TabStop = False
        Me.gbxPBOutput.Text = "Digital Outputs"
        Me.gbxPBOutput.Visible = False
        '
        'gbxPBState
        '
        Me.gbxPBState.BackColor = System.Drawing.Color.SpringGreen
        Me.gbxPBState.Controls.Add(Me.lblPBPulse)
        Me.gbxPBState.Controls.Add(Me.lblPBLow)
        Me.gbxPBState.Controls.Add(Me.lblPBHigh)
        Me.gbxPBState.Location = New System.Drawing.Point(8, 120)
        Me.gbxPBState.Name = "gbxPBState"
        Me.gbxPBState.Size = New System.Drawing.Size(176, 52)
        Me.gbxPBState.TabIndex = 20
        Me.gbxPBState.TabStop = False
        Me.gbxPBState.Text = "Output State"
        Me.gbxPBState.Visible = False
        '
        'lblPBPulse
        '
        Me.lblPBPulse.AutoSize = True
        Me.lblPBPulse.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBPulse.Location = New System.Drawing.Point(116, 24)
        Me.lblPBPulse.Name = "lblPBPulse"
        Me.lblPBPulse.Size = New System.Drawing.Size(53, 20)
        Me.lblPBPulse.TabIndex = 2
        Me.lblPBPulse.Text = "Pulse"
        '
        'lblPBLow
        '
        Me.lblPBLow.AutoSize = True
        Me.lblPBLow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBLow.Location = New System.Drawing.Point(64, 24)
        Me.lblPBLow.Name = "lblPBLow"
        Me.lblPBLow.Size = New System.Drawing.Size(41, 20)
        Me.lblPBLow.TabIndex = 1
        Me.lblPBLow.Text = "Low"
        '
        'lblPBHigh
        '
        Me.lblPBHigh.AutoSize = True
        Me.lblPBHigh.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBHigh.Location = New System.Drawing.Point(8, 24)
        Me.lblPBHigh.Name = "lblPBHigh"
        Me.lblPBHigh.Size = New System.Drawing.Size(46, 20)
        Me.lblPBHigh.TabIndex = 0
        Me.lblPBHigh.Text = "High"
        '
        'gbxPBNumber
        '
        Me.gbxPBNumber.BackColor = System.Drawing.Color.GreenYellow
        Me.gbxPBNumber.Controls.Add(Me.lblPBThree)
        Me.gbxPBNumber.Controls.Add(Me.lblPBTwo)
        Me.gbxPBNumber.Controls.Add(Me.lblPBOne)
        Me.gbxPBNumber.Location = New System.Drawing.Point(8, 56)
        Me.gbxPBNumber.Name = "gbxPBNumber"
        Me.gbxPBNumber.Size = New System.Drawing.Size(176, 52)
        Me.gbxPBNumber.TabIndex = 2
        Me.gbxPBNumber.TabStop = False
        Me.gbxPBNumber.Text = "Output Number"
        Me.gbxPBNumber.Visible = False
        '
        'lblPBThree
        '
        Me.lblPBThree.AutoSize = True
        Me.lblPBThree.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBThree.Location = New System.Drawing.Point(132, 24)
        Me.lblPBThree.Name = "lblPBThree"
        Me.lblPBThree.Size = New System.Drawing.Size(19, 20)
        Me.lblPBThree.TabIndex = 2
        Me.lblPBThree.Text = "3"
        '
        'lblPBTwo
        '
        Me.lblPBTwo.AutoSize = True
        Me.lblPBTwo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBTwo.Location = New System.Drawing.Point(76, 24)
        Me.lblPBTwo.Name = "lblPBTwo"
        Me.lblPBTwo.Size = New System.Drawing.Size(19, 20)
        Me.lblPBTwo.TabIndex = 1
        Me.lblPBTwo.Text = "2"
        '
        'lblPBOne
        '
        Me.lblPBOne.AutoSize = True
        Me.lblPBOne.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBOne.Location = New System.Drawing.Point(20, 24)
        Me.lblPBOne.Name = "lblPBOne"
        Me.lblPBOne.Size = New System.Drawing.Size(19, 20)
        Me.lblPBOne.TabIndex = 0
        Me.lblPBOne.Text = "1"
        '
        'lblPBMessage
        '
        Me.lblPBMessage.AutoSize = True
        Me.lblPBMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBMessage.Location = New System.Drawing.Point(16, 28)
        Me.lblPBMessage.Name = "lblPBMessage"
        Me.lblPBMessage.Size = New System.Drawing.Size(160, 20)
        Me.lblPBMessage.TabIndex = 1
        Me.lblPBMessage.Text = "Click on the output"
        '
        'lblPBLoopDepth
        '
        Me.lblPBLoopDepth.AutoSize = True
        Me.lblPBLoopDepth.BackColor = System.Drawing.SystemColors.Control
        Me.lblPBLoopDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPBLoopDepth.Location = New System.Drawing.Point(520, 84)
        Me.lblPBLoopDepth.Name = "lblPBLoopDepth"
        Me.lblPBLoopDepth.Size = New System.Drawing.Size(92, 13)
        Me.lblPBLoopDepth.TabIndex = 16
        Me.lblPBLoopDepth.Text = "Loop Depth : 0"
        '
        'btnPBLoopClose
        '
        Me.btnPBLoopClose.BackColor = System.Drawing.Color.Firebrick
        Me.btnPBLoopClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPBLoopClose.ForeColor = System.Drawing.Color.White
        Me.btnPBLoopClose.Location = New System.Drawing.Point(508, 112)
        Me.btnPBLoopClose.Name = "btnPBLoopClose"
        Me.btnPBLoopClose.Size = New System.Drawing.Size(120, 28)
        Me.btnPBLoopClose.TabIndex = 15
        Me.btnPBLoopClose.Text = "Close Loop"
        Me.btnPBLoopClose.UseVisualStyleBackColor = False
        Me.btnPBLoopClose.Visible = False
        '
        'btnPBLoopOpen
        '
        Me.btnPBLoopOpen.BackColor = System.Drawing.Color.Lime
        Me.btnPBLoopOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPBLoopOpen.Location = New System.Drawing.Point(508, 40)
        Me.btnPBLoopOpen.Name = "btnPBLoopOpen"
        Me.btnPBLoopOpen.Size = New System.Drawing.Size(120, 28)
        Me.btnPBLoopOpen.TabIndex = 13
        Me.btnPBLoopOpen.Text = "Open Loop"
        Me.btnPBLoopOpen.UseVisualStyleBackColor = False
        '
        'gbxPBPumps
        '
        Me.gbxPBPumps.BackColor = System.Drawing.Color.PaleTurquoise
        Me.gbxPBPumps.Controls.Add(Me.rdoPBPump6)
        Me.gbxPBPumps.Controls.Add(Me.rdoPBPump5)
        Me.gbxPBPumps.Controls.Add(Me.rdoPBPump4)
        Me.gbxPBPumps.Controls.Add(Me.rdoPBPump3)
        Me.gbxPBPumps.Controls.Add(Me.rdoPBPumpAll)
        Me.gbxPBPumps.Controls.Add(Me.rdoPBPump2)
        Me.gbxPBPumps.Controls.Add(Me.rdoPBPump1)
        Me.gbxPBPumps.Location = New System.Drawing.Point(12, 40)
        Me.gbxPBPumps.Name = "gbxPBPumps"
        Me.gbxPBPumps.Size = New System.Drawing.Size(112, 172)
        Me.gbxPBPumps.TabIndex = 11
        Me.gbxPBPumps.TabStop = False
        Me.gbxPBPumps.Text = "Pump Selector"
        '
        'rdoPBPump6
        '
        Me.rdoPBPump6.AutoSize = True
        Me.rdoPBPump6.Enabled = False
        Me.rdoPBPump6.Location = New System.Drawing.Point(12, 124)
        Me.rdoPBPump6.Name = "rdoPBPump6"
        Me.rdoPBPump6.Size = New System.Drawing.Size(81, 17)
        Me.rdoPBPump6.TabIndex = 6
        Me.rdoPBPump6.Tag = "4"
        Me.rdoPBPump6.Text = "Address 6"
        Me.rdoPBPump6.UseVisualStyleBackColor = True
        '
        'rdoPBPump5
        '
        Me.rdoPBPump5.AutoSize = True
        Me.rdoPBPump5.Enabled = False
        Me.rdoPBPump5.Location = New System.Drawing.Point(12, 104)
        Me.rdoPBPump5.Name = "rdoPBPump5"
        Me.rdoPBPump5.Size = New System.Drawing.Size(81, 17)
        Me.rdoPBPump5.TabIndex = 5
        Me.rdoPBPump5.Tag = "4"
        Me.rdoPBPump5.Text = "Address 5"
        Me.rdoPBPump5.UseVisualStyleBackColor = True
        '
        'rdoPBPump4
        '
        Me.rdoPBPump4.AutoSize = True
        Me.rdoPBPump4.Enabled = False
        Me.rdoPBPump4.Location = New System.Drawing.Point(12, 84)
        Me.rdoPBPump4.Name = "rdoPBPump4"
        Me.rdoPBPump4.Size = New System.Drawing.Size(81, 17)
        Me.rdoPBPump4.TabIndex = 4
        Me.rdoPBPump4.Tag = "4"
        Me.rdoPBPump4.Text = "Address 4"
        Me.rdoPBPump4.UseVisualStyleBackColor = True
        '
        'rdoPBPump3
        '
        Me.rdoPBPump3.AutoSize = True
        Me.rdoPBPump3.Enabled = False
        Me.rdoPBPump3.Location = New System.Drawing.Point(12, 64)
        Me.rdoPBPump3.Name = "rdoPBPump3"
        Me.rdoPBPump3.Size = New System.Drawing.Size(81, 17)
        Me.rdoPBPump3.TabIndex = 3
        Me.rdoPBPump3.Tag = "3"
        Me.rdoPBPump3.Text = "Address 3"
        Me.rdoPBPump3.UseVisualStyleBackColor = True
        '
        'rdoPBPumpAll
        '
        Me.rdoPBPumpAll.AutoSize = True
        Me.rdoPBPumpAll.Enabled = False
        Me.rdoPBPumpAll.Location = New System.Drawing.Point(12, 144)
        Me.rdoPBPumpAll.Name = "rdoPBPumpAll"
        Me.rdoPBPumpAll.Size = New System.Drawing.Size(39, 17)
        Me.rdoPBPumpAll.TabIndex = 2
        Me.rdoPBPumpAll.Tag = "0"
        Me.rdoPBPumpAll.Text = "All"
        Me.rdoPBPumpAll.UseVisualStyleBackColor = True
        '
        'rdoPBPump2
        '
        Me.rdoPBPump2.AutoSize = True
        Me.rdoPBPump2.Enabled = False
        Me.rdoPBPump2.Location = New System.Drawing.Point(12, 44)
        Me.rdoPBPump2.Name = "rdoPBPump2"
        Me.rdoPBPump2.Size = New System.Drawing.Size(81, 17)
        Me.rdoPBPump2.TabIndex = 1
        Me.rdoPBPump2.Tag = "2"
        Me.rdoPBPump2.Text = "Address 2"
        Me.rdoPBPump2.UseVisualStyleBackColor = True
        '
        'rdoPBPump1
        '
        Me.rdoPBPump1.AutoSize = True
        Me.rdoPBPump1.Enabled = False
        Me.rdoPBPump1.Location = New System.Drawing.Point(12, 24)
        Me.rdoPBPump1.Name = "rdoPBPump1"
        Me.rdoPBPump1.Size = New System.Drawing.Size(81, 17)
        Me.rdoPBPump1.TabIndex = 0
        Me.rdoPBPump1.Tag = "1"
        Me.rdoPBPump1.Text = "Address 1"
        Me.rdoPBPump1.UseVisualStyleBackColor = True
        '
        'lsbPBInput
        '
        Me.lsbPBInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lsbPBInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsbPBInput.FormattingEnabled = True
        Me.lsbPBInput.ItemHeight = 20
        Me.lsbPBInput.Location = New System.Drawing.Point(180, 40)
        Me.lsbPBInput.Name = "lsbPBInput"
        Me.lsbPBInput.Size = New System.Drawing.Size(256, 344)
        Me.lsbPBInput.TabIndex = 10
        '
        'MenuStrip5
        '
        Me.MenuStrip5.BackColor = System.Drawing.Color.LightSeaGreen
        Me.MenuStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPBFile, Me.ProgramToolStripMenuItem4, Me.ToolStripMenuItem11, Me.mnuPBAbouttop})
        Me.MenuStrip5.Location = New System.Drawing.Point(3, 3)
        Me.MenuStrip5.Name = "MenuStrip5"
        Me.MenuStrip5.Size = New System.Drawing.Size(1294, 24)
        Me.MenuStrip5.TabIndex = 0
        Me.MenuStrip5.Text = "MenuStrip5"
        '
        'mnuPBFile
        '
        Me.mnuPBFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPBExit})
        Me.mnuPBFile.Name = "mnuPBFile"
        Me.mnuPBFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuPBFile.Text = "File"
        '
        'mnuPBExit
        '
        Me.mnuPBExit.Name = "mnuPBExit"
        Me.mnuPBExit.Size = New System.Drawing.Size(92, 22)
        Me.mnuPBExit.Text = "Exit"
        '
        'ProgramToolStripMenuItem4
        '
        Me.ProgramToolStripMenuItem4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPBStart, Me.ToolStripSeparator5, Me.mnuPBPause, Me.mnuPBResume, Me.mnuPBExitLoop, Me.mnuPBAbort, Me.ToolStripSeparator6, Me.mnuPBSave, Me.mnuPBRecall, Me.mnuPBDelete, Me.ToolStripSeparator9, Me.mnuPBInsert, Me.mnuPBSaveFragment, Me.mnuPBComments, Me.ToolStripSeparator8, Me.mnuPBRemote, Me.mnuPBLinebyLine})
        Me.ProgramToolStripMenuItem4.Name = "ProgramToolStripMenuItem4"
        Me.ProgramToolStripMenuItem4.Size = New System.Drawing.Size(65, 20)
        Me.ProgramToolStripMenuItem4.Text = "Program"
        '
        'mnuPBStart
        '
        Me.mnuPBStart.Name = "mnuPBStart"
        Me.mnuPBStart.Size = New System.Drawing.Size(246, 22)
        Me.mnuPBStart.Text = "Start"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(243, 6)
        '
        'mnuPBPause
        '
        Me.mnuPBPause.Enabled = False
        Me.mnuPBPause.Name = "mnuPBPause"
        Me.mnuPBPause.Size = New System.Drawing.Size(246, 22)
        Me.mnuPBPause.Text = "Pause Program"
        '
        'mnuPBResume
        '
        Me.mnuPBResume.Enabled = False
        Me.mnuPBResume.Name = "mnuPBResume"
        Me.mnuPBResume.Size = New System.Drawing.Size(246, 22)
        Me.mnuPBResume.Text = "Resume Program"
        '
        'mnuPBExitLoop
        '
        Me.mnuPBExitLoop.Enabled = False
        Me.mnuPBExitLoop.Name = "mnuPBExitLoop"
        Me.mnuPBExitLoop.Size = New System.Drawing.Size(246, 22)
        Me.mnuPBExitLoop.Text = "Stop Program"
        '
        'mnuPBAbort
        '
        Me.mnuPBAbort.Enabled = False
        Me.mnuPBAbort.Name = "mnuPBAbort"
        Me.mnuPBAbort.Size = New System.Drawing.Size(246, 22)
        Me.mnuPBAbort.Text = "Stop Pumps && Stop Program"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(243, 6)
        '
        'mnuPBSave
        '
        Me.mnuPBSave.Name = "mnuPBSave"
        Me.mnuPBSave.Size = New System.Drawing.Size(246, 22)
        Me.mnuPBSave.Text = "Save Program"
        '
        'mnuPBRecall
        '
        Me.mnuPBRecall.Name = "mnuPBRecall"
        Me.mnuPBRecall.Size = New System.Drawing.Size(246, 22)
        Me.mnuPBRecall.Text = "Recall Program"
        '
        'mnuPBDelete
        '
        Me.mnuPBDelete.Name = "mnuPBDelete"
        Me.mnuPBDelete.Size = New System.Drawing.Size(246, 22)
        Me.mnuPBDelete.Text = "Delete Program"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(243, 6)
        '
        'mnuPBInsert
        '
        Me.mnuPBInsert.Name = "mnuPBInsert"
        Me.mnuPBInsert.Size = New System.Drawing.Size(246, 22)
        Me.mnuPBInsert.Text = "Insert Code Block"
        '
        'mnuPBSaveFragment
        '
        Me.mnuPBSaveFragment.Name = "mnuPBSaveFragment"
        Me.mnuPBSaveFragment.Size = New System.Drawing.Size(246, 22)
        Me.mnuPBSaveFragment.Text = "Save Code Block"
        '
        'mnuPBComments
        '
        Me.mnuPBComments.Name = "mnuPBComments"
        Me.mnuPBComments.Size = New System.Drawing.Size(246, 22)
        Me.mnuPBComments.Text = "Edit Comments Table"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(243, 6)
        '
        'mnuPBRemote
        '
        Me.mnuPBRemote.Name = "mnuPBRemote"
        Me.mnuPBRemote.Size = New System.Drawing.Size(246, 22)
        Me.mnuPBRemote.Text = "Run by Remote Serial Command"
        '
        'mnuPBLinebyLine
        '
        Me.mnuPBLinebyLine.Name = "mnuPBLinebyLine"
        Me.mnuPBLinebyLine.Size = New System.Drawing.Size(246, 22)
        Me.mnuPBLinebyLine.Text = "Run in Line-by-Line mode"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPBFindTC, Me.mnuPBLogTemp})
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(143, 20)
        Me.ToolStripMenuItem11.Text = "Temperature Controller"
        '
        'mnuPBFindTC
        '
        Me.mnuPBFindTC.Name = "mnuPBFindTC"
        Me.mnuPBFindTC.Size = New System.Drawing.Size(192, 22)
        Me.mnuPBFindTC.Text = "Find Controller"
        '
        'mnuPBLogTemp
        '
        Me.mnuPBLogTemp.Enabled = False
        Me.mnuPBLogTemp.Name = "mnuPBLogTemp"
        Me.mnuPBLogTemp.Size = New System.Drawing.Size(192, 22)
        Me.mnuPBLogTemp.Text = "Log Temperature Data"
        '
        'mnuPBAbouttop
        '
        Me.mnuPBAbouttop.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPBAboutJkem})
        Me.mnuPBAbouttop.Name = "mnuPBAbouttop"
        Me.mnuPBAbouttop.Size = New System.Drawing.Size(52, 20)
        Me.mnuPBAbouttop.Text = "About"
        '
        'mnuPBAboutJkem
        '
        Me.mnuPBAboutJkem.Name = "mnuPBAboutJkem"
        Me.mnuPBAboutJkem.Size = New System.Drawing.Size(143, 22)
        Me.mnuPBAboutJkem.Text = "About J-GARLENOR"
        '
        'tabParallelAddition
        '
        Me.tabParallelAddition.BackColor = System.Drawing.Color.Wheat
        Me.tabParallelAddition.Controls.Add(Me.lblPAMinimumRate)
        Me.tabParallelAddition.Controls.Add(Me.lblPAMaxRate)
        Me.tabParallelAddition.Controls.Add(Me.btnPAPrime)
        Me.tabParallelAddition.Controls.Add(Me.txbPARuntime)
        Me.tabParallelAddition.Controls.Add(Me.Label14)
        Me.tabParallelAddition.Controls.Add(Me.dgvPA)
        Me.tabParallelAddition.Controls.Add(Me.Label67)
        Me.tabParallelAddition.Controls.Add(Me.lblPARunning)
        Me.tabParallelAddition.Controls.Add(Me.GroupBox3)
        Me.tabParallelAddition.Controls.Add(Me.gbxPAPump1)
        Me.tabParallelAddition.Controls.Add(Me.MenuStrip6)
        Me.tabParallelAddition.Location = New System.Drawing.Point(4, 22)
        Me.tabParallelAddition.Name = "tabParallelAddition"
        Me.tabParallelAddition.Size = New System.Drawing.Size(1300, 613)
        Me.tabParallelAddition.TabIndex = 8
        Me.tabParallelAddition.Text = "Parallel Addition"
        '
        'lblPAMinimumRate
        '
        Me.lblPAMinimumRate.AutoSize = True
        Me.lblPAMinimumRate.BackColor = System.Drawing.Color.Transparent
        Me.lblPAMinimumRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPAMinimumRate.ForeColor = System.Drawing.Color.Black
        Me.lblPAMinimumRate.Location = New System.Drawing.Point(12, 492)
        Me.lblPAMinimumRate.Name = "lblPAMinimumRate"
        Me.lblPAMinimumRate.Size = New System.Drawing.Size(241, 17)
        Me.lblPAMinimumRate.TabIndex = 29
        Me.lblPAMinimumRate.Text = "Minimum Delivery Rate (ml/min):"
        '
        'lblPAMaxRate
        '
        Me.lblPAMaxRate.AutoSize = True
        Me.lblPAMaxRate.BackColor = System.Drawing.Color.Transparent
        Me.lblPAMaxRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPAMaxRate.ForeColor = System.Drawing.Color.Black
        Me.lblPAMaxRate.Location = New System.Drawing.Point(12, 521)
        Me.lblPAMaxRate.Name = "lblPAMaxRate"
        Me.lblPAMaxRate.Size = New System.Drawing.Size(244, 17)
        Me.lblPAMaxRate.TabIndex = 28
        Me.lblPAMaxRate.Text = "Maximum Delivery Rate (ml/min):"
        '
        'btnPAPrime
        '
        Me.btnPAPrime.BackColor = System.Drawing.Color.Yellow
        Me.btnPAPrime.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPAPrime.Location = New System.Drawing.Point(9, 564)
        Me.btnPAPrime.Name = "btnPAPrime"
        Me.btnPAPrime.Size = New System.Drawing.Size(208, 40)
        Me.btnPAPrime.TabIndex = 27
        Me.btnPAPrime.Text = "Prime Pump and Lines"
        Me.btnPAPrime.UseVisualStyleBackColor = False
        '
        'txbPARuntime
        '
        Me.txbPARuntime.BackColor = System.Drawing.Color.Black
        Me.txbPARuntime.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txbPARuntime.ForeColor = System.Drawing.Color.Lime
        Me.txbPARuntime.Location = New System.Drawing.Point(543, 51)
        Me.txbPARuntime.Name = "txbPARuntime"
        Me.txbPARuntime.Size = New System.Drawing.Size(116, 26)
        Me.txbPARuntime.TabIndex = 10
        Me.txbPARuntime.Text = "0:00:00"
        Me.txbPARuntime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(547, 31)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(61, 13)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Run Time"
        '
        'dgvPA
        '
        Me.dgvPA.AllowUserToAddRows = False
        Me.dgvPA.AllowUserToDeleteRows = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPA.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvPA.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPA.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column17, Me.Column13, Me.Column14, Me.Column12, Me.Column15})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPA.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvPA.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvPA.Location = New System.Drawing.Point(8, 150)
        Me.dgvPA.Name = "dgvPA"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPA.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvPA.Size = New System.Drawing.Size(980, 240)
        Me.dgvPA.TabIndex = 7
        '
        'Column17
        '
        Me.Column17.HeaderText = "Outlet Port"
        Me.Column17.Name = "Column17"
        Me.Column17.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column17.Width = 80
        '
        'Column13
        '
        Me.Column13.HeaderText = "Total Volumn (ml)"
        Me.Column13.Name = "Column13"
        Me.Column13.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column13.Width = 120
        '
        'Column14
        '
        Me.Column14.HeaderText = "Addition Rate (ml/min)"
        Me.Column14.Name = "Column14"
        Me.Column14.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column14.Width = 140
        '
        'Column12
        '
        Me.Column12.HeaderText = "Delivered Volume (ml)"
        Me.Column12.Name = "Column12"
        Me.Column12.ReadOnly = True
        Me.Column12.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column12.Width = 140
        '
        'Column15
        '
        Me.Column15.HeaderText = "Status"
        Me.Column15.Name = "Column15"
        Me.Column15.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(344, 112)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(255, 26)
        Me.Label67.TabIndex = 6
        Me.Label67.Text = "The Addition Interval is the time period that the pump" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "delays between reagent additions to the reactions."
        '
        'lblPARunning
        '
        Me.lblPARunning.AutoSize = True
        Me.lblPARunning.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPARunning.ForeColor = System.Drawing.Color.Red
        Me.lblPARunning.Location = New System.Drawing.Point(616, 116)
        Me.lblPARunning.Name = "lblPARunning"
        Me.lblPARunning.Size = New System.Drawing.Size(100, 26)
        Me.lblPARunning.TabIndex = 5
        Me.lblPARunning.Text = "Running"
        Me.lblPARunning.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label68)
        Me.GroupBox3.Controls.Add(Me.txbPAMinInterval)
        Me.GroupBox3.Controls.Add(Me.Label66)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(16, 92)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(316, 52)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Experiment Constants"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(228, 16)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(73, 26)
        Me.Label68.TabIndex = 3
        Me.Label68.Text = "Range :" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2 - 120 Sec"
        '
        'txbPAMinInterval
        '
        Me.txbPAMinInterval.Location = New System.Drawing.Point(164, 24)
        Me.txbPAMinInterval.Name = "txbPAMinInterval"
        Me.txbPAMinInterval.Size = New System.Drawing.Size(48, 20)
        Me.txbPAMinInterval.TabIndex = 1
        Me.txbPAMinInterval.Text = "60"
        Me.txbPAMinInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(16, 28)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(134, 13)
        Me.Label66.TabIndex = 0
        Me.Label66.Text = "Addition Interval (Sec)"
        '
        'gbxPAPump1
        '
        Me.gbxPAPump1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.gbxPAPump1.Controls.Add(Me.Label48)
        Me.gbxPAPump1.Controls.Add(Me.cbxPAAddress1)
        Me.gbxPAPump1.Controls.Add(Me.Label12)
        Me.gbxPAPump1.Controls.Add(Me.txbPAFill1Rate)
        Me.gbxPAPump1.Controls.Add(Me.Label10)
        Me.gbxPAPump1.Controls.Add(Me.Label9)
        Me.gbxPAPump1.Controls.Add(Me.cbxPAPump1Inlet)
        Me.gbxPAPump1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxPAPump1.Location = New System.Drawing.Point(16, 32)
        Me.gbxPAPump1.Name = "gbxPAPump1"
        Me.gbxPAPump1.Size = New System.Drawing.Size(509, 52)
        Me.gbxPAPump1.TabIndex = 1
        Me.gbxPAPump1.TabStop = False
        Me.gbxPAPump1.Text = "Pump Parameters"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(13, 27)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(56, 13)
        Me.Label48.TabIndex = 6
        Me.Label48.Text = "Address:"
        '
        'cbxPAAddress1
        '
        Me.cbxPAAddress1.FormattingEnabled = True
        Me.cbxPAAddress1.Location = New System.Drawing.Point(84, 22)
        Me.cbxPAAddress1.Name = "cbxPAAddress1"
        Me.cbxPAAddress1.Size = New System.Drawing.Size(48, 21)
        Me.cbxPAAddress1.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(450, 30)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(44, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "ml/min"
        '
        'txbPAFill1Rate
        '
        Me.txbPAFill1Rate.Location = New System.Drawing.Point(357, 23)
        Me.txbPAFill1Rate.Name = "txbPAFill1Rate"
        Me.txbPAFill1Rate.Size = New System.Drawing.Size(84, 20)
        Me.txbPAFill1Rate.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(288, 28)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(62, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Fill Rate :"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(152, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Inlet Port :"
        '
        'cbxPAPump1Inlet
        '
        Me.cbxPAPump1Inlet.FormattingEnabled = True
        Me.cbxPAPump1Inlet.Location = New System.Drawing.Point(225, 22)
        Me.cbxPAPump1Inlet.Name = "cbxPAPump1Inlet"
        Me.cbxPAPump1Inlet.Size = New System.Drawing.Size(48, 21)
        Me.cbxPAPump1Inlet.TabIndex = 0
        '
        'MenuStrip6
        '
        Me.MenuStrip6.BackColor = System.Drawing.Color.LightSeaGreen
        Me.MenuStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPAFile, Me.ProgramToolStripMenuItem5, Me.ToolStripMenuItem19, Me.mnuPAAboutTop})
        Me.MenuStrip6.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip6.Name = "MenuStrip6"
        Me.MenuStrip6.Size = New System.Drawing.Size(1300, 24)
        Me.MenuStrip6.TabIndex = 3
        Me.MenuStrip6.Text = "MenuStrip6"
        '
        'mnuPAFile
        '
        Me.mnuPAFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPAExit})
        Me.mnuPAFile.Name = "mnuPAFile"
        Me.mnuPAFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuPAFile.Text = "File"
        '
        'mnuPAExit
        '
        Me.mnuPAExit.Name = "mnuPAExit"
        Me.mnuPAExit.Size = New System.Drawing.Size(92, 22)
        Me.mnuPAExit.Text = "Exit"
        '
        'ProgramToolStripMenuItem5
        '
        Me.ProgramToolStripMenuItem5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPAStart, Me.mnuPAEnd, Me.ToolStripSeparator7, Me.mnuPAReset})
        Me.ProgramToolStripMenuItem5.Name = "ProgramToolStripMenuItem5"
        Me.ProgramToolStripMenuItem5.Size = New System.Drawing.Size(65, 20)
        Me.ProgramToolStripMenuItem5.Text = "Program"
        '
        'mnuPAStart
        '
        Me.mnuPAStart.Name = "mnuPAStart"
        Me.mnuPAStart.Size = New System.Drawing.Size(164, 22)
        Me.mnuPAStart.Text = "Start"
        '
        'mnuPAEnd
        '
        Me.mnuPAEnd.Name = "mnuPAEnd"
        Me.mnuPAEnd.Size = New System.Drawing.Size(164, 22)
        Me.mnuPAEnd.Text = "End Experiment"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(161, 6)
        '
        'mnuPAReset
        '
        Me.mnuPAReset.Name = "mnuPAReset"
        Me.mnuPAReset.Size = New System.Drawing.Size(164, 22)
        Me.mnuPAReset.Text = "Reset Experiment"
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPAFindTC, Me.mnuPALogTemp})
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(143, 20)
        Me.ToolStripMenuItem19.Text = "Temperature Controller"
        '
        'mnuPAFindTC
        '
        Me.mnuPAFindTC.Name = "mnuPAFindTC"
        Me.mnuPAFindTC.Size = New System.Drawing.Size(192, 22)
        Me.mnuPAFindTC.Text = "Find Controller"
        '
        'mnuPALogTemp
        '
        Me.mnuPALogTemp.Enabled = False
        Me.mnuPALogTemp.Name = "mnuPALogTemp"
    End Sub

End Class
