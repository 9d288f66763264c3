Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Me.mnuPALogTemp.Size = New System.Drawing.Size(192, 22)
        Me.mnuPALogTemp.Text = "Log Temperature Data"
        '
        'mnuPAAboutTop
        '
        Me.mnuPAAboutTop.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPAAbout})
        Me.mnuPAAboutTop.Name = "mnuPAAboutTop"
        Me.mnuPAAboutTop.Size = New System.Drawing.Size(52, 20)
        Me.mnuPAAboutTop.Text = "About"
        '
        'mnuPAAbout
        '
        Me.mnuPAAbout.Name = "mnuPAAbout"
        Me.mnuPAAbout.Size = New System.Drawing.Size(143, 22)
        Me.mnuPAAbout.Text = "About J-GARLENOR"
        '
        'tabConcurrentAddition
        '
        Me.tabConcurrentAddition.BackColor = System.Drawing.Color.Gainsboro
        Me.tabConcurrentAddition.Controls.Add(Me.btnCAPrime)
        Me.tabConcurrentAddition.Controls.Add(Me.lblCAMin2)
        Me.tabConcurrentAddition.Controls.Add(Me.lblCAMax2)
        Me.tabConcurrentAddition.Controls.Add(Me.lblCAMin1)
        Me.tabConcurrentAddition.Controls.Add(Me.lblCAMax1)
        Me.tabConcurrentAddition.Controls.Add(Me.Panel1)
        Me.tabConcurrentAddition.Controls.Add(Me.dgvCAPump2)
        Me.tabConcurrentAddition.Controls.Add(Me.dgvCAPump1)
        Me.tabConcurrentAddition.Controls.Add(Me.MenuStrip4)
        Me.tabConcurrentAddition.Location = New System.Drawing.Point(4, 22)
        Me.tabConcurrentAddition.Name = "tabConcurrentAddition"
        Me.tabConcurrentAddition.Padding = New System.Windows.Forms.Padding(3)
        Me.tabConcurrentAddition.Size = New System.Drawing.Size(1300, 613)
        Me.tabConcurrentAddition.TabIndex = 2
        Me.tabConcurrentAddition.Text = "Concurrent Addition"
        '
        'btnCAPrime
        '
        Me.btnCAPrime.BackColor = System.Drawing.Color.Yellow
        Me.btnCAPrime.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCAPrime.Location = New System.Drawing.Point(9, 564)
        Me.btnCAPrime.Name = "btnCAPrime"
        Me.btnCAPrime.Size = New System.Drawing.Size(208, 40)
        Me.btnCAPrime.TabIndex = 8
        Me.btnCAPrime.Text = "Prime Pump and Lines"
        Me.btnCAPrime.UseVisualStyleBackColor = False
        '
        'lblCAMin2
        '
        Me.lblCAMin2.AutoSize = True
        Me.lblCAMin2.BackColor = System.Drawing.Color.Transparent
        Me.lblCAMin2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCAMin2.ForeColor = System.Drawing.Color.Black
        Me.lblCAMin2.Location = New System.Drawing.Point(656, 380)
        Me.lblCAMin2.Name = "lblCAMin2"
        Me.lblCAMin2.Size = New System.Drawing.Size(241, 17)
        Me.lblCAMin2.TabIndex = 7
        Me.lblCAMin2.Text = "Minimum Delivery Rate (ml/min):"
        '
        'lblCAMax2
        '
        Me.lblCAMax2.AutoSize = True
        Me.lblCAMax2.BackColor = System.Drawing.Color.Transparent
        Me.lblCAMax2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCAMax2.ForeColor = System.Drawing.Color.Black
        Me.lblCAMax2.Location = New System.Drawing.Point(656, 404)
        Me.lblCAMax2.Name = "lblCAMax2"
        Me.lblCAMax2.Size = New System.Drawing.Size(244, 17)
        Me.lblCAMax2.TabIndex = 6
        Me.lblCAMax2.Text = "Maximum Delivery Rate (ml/min):"
        '
        'lblCAMin1
        '
        Me.lblCAMin1.AutoSize = True
        Me.lblCAMin1.BackColor = System.Drawing.Color.Transparent
        Me.lblCAMin1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCAMin1.ForeColor = System.Drawing.Color.Black
        Me.lblCAMin1.Location = New System.Drawing.Point(12, 380)
        Me.lblCAMin1.Name = "lblCAMin1"
        Me.lblCAMin1.Size = New System.Drawing.Size(241, 17)
        Me.lblCAMin1.TabIndex = 5
        Me.lblCAMin1.Text = "Minimum Delivery Rate (ml/min):"
        '
        'lblCAMax1
        '
        Me.lblCAMax1.AutoSize = True
        Me.lblCAMax1.BackColor = System.Drawing.Color.Transparent
        Me.lblCAMax1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCAMax1.ForeColor = System.Drawing.Color.Black
        Me.lblCAMax1.Location = New System.Drawing.Point(12, 404)
        Me.lblCAMax1.Name = "lblCAMax1"
        Me.lblCAMax1.Size = New System.Drawing.Size(244, 17)
        Me.lblCAMax1.TabIndex = 4
        Me.lblCAMax1.Text = "Maximum Delivery Rate (ml/min):"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label27)
        Me.Panel1.Controls.Add(Me.lblCARunTimer)
        Me.Panel1.Controls.Add(Me.Label45)
        Me.Panel1.Controls.Add(Me.cbxCAAddress2)
        Me.Panel1.Controls.Add(Me.Label41)
        Me.Panel1.Controls.Add(Me.cbxCAAddress1)
        Me.Panel1.Controls.Add(Me.Label38)
        Me.Panel1.Controls.Add(Me.Label34)
        Me.Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(8, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1076, 112)
        Me.Panel1.TabIndex = 1
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(472, 12)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(61, 13)
        Me.Label27.TabIndex = 7
        Me.Label27.Text = "Run Time"
        '
        'lblCARunTimer
        '
        Me.lblCARunTimer.BackColor = System.Drawing.Color.Black
        Me.lblCARunTimer.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCARunTimer.ForeColor = System.Drawing.Color.Lime
        Me.lblCARunTimer.Location = New System.Drawing.Point(472, 30)
        Me.lblCARunTimer.Name = "lblCARunTimer"
        Me.lblCARunTimer.Size = New System.Drawing.Size(116, 26)
        Me.lblCARunTimer.TabIndex = 6
        Me.lblCARunTimer.Text = "0:00:00"
        Me.lblCARunTimer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(652, 16)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(105, 13)
        Me.Label45.TabIndex = 5
        Me.Label45.Text = "Pump 2 Address :"
        '
        'cbxCAAddress2
        '
        Me.cbxCAAddress2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCAAddress2.FormattingEnabled = True
        Me.cbxCAAddress2.Location = New System.Drawing.Point(764, 12)
        Me.cbxCAAddress2.Name = "cbxCAAddress2"
        Me.cbxCAAddress2.Size = New System.Drawing.Size(56, 21)
        Me.cbxCAAddress2.TabIndex = 4
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(4, 16)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(105, 13)
        Me.Label41.TabIndex = 3
        Me.Label41.Text = "Pump 1 Address :"
        '
        'cbxCAAddress1
        '
        Me.cbxCAAddress1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxCAAddress1.FormattingEnabled = True
        Me.cbxCAAddress1.Location = New System.Drawing.Point(116, 12)
        Me.cbxCAAddress1.Name = "cbxCAAddress1"
        Me.cbxCAAddress1.Size = New System.Drawing.Size(56, 21)
        Me.cbxCAAddress1.TabIndex = 2
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(4, 84)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(124, 17)
        Me.Label38.TabIndex = 1
        Me.Label38.Text = "Pump 1 Program"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(652, 84)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(124, 17)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "Pump 2 Program"
        '
        'dgvCAPump2
        '
        Me.dgvCAPump2.AllowUserToAddRows = False
        Me.dgvCAPump2.AllowUserToDeleteRows = False
        Me.dgvCAPump2.AllowUserToResizeRows = False
        Me.dgvCAPump2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCAPump2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewComboBoxColumn1, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewComboBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.Column9, Me.Column18})
        Me.dgvCAPump2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvCAPump2.Location = New System.Drawing.Point(656, 150)
        Me.dgvCAPump2.Name = "dgvCAPump2"
        Me.dgvCAPump2.RowHeadersWidth = 90
        Me.dgvCAPump2.Size = New System.Drawing.Size(636, 220)
        Me.dgvCAPump2.TabIndex = 3
        '
        'DataGridViewComboBoxColumn1
        '
        Me.DataGridViewComboBoxColumn1.HeaderText = "Inlet Port"
        Me.DataGridViewComboBoxColumn1.Name = "DataGridViewComboBoxColumn1"
        Me.DataGridViewComboBoxColumn1.Width = 64
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Volume (ml)"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.Width = 78
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Rate (ml/min)"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 84
        '
        'DataGridViewComboBoxColumn2
        '
        Me.DataGridViewComboBoxColumn2.HeaderText = "Outlet Port"
        Me.DataGridViewComboBoxColumn2.Name = "DataGridViewComboBoxColumn2"
        Me.DataGridViewComboBoxColumn2.Width = 64
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Pause (min)"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.Width = 70
        '
        'Column9
        '
        Me.Column9.HeaderText = "Refill Rate (ml/min)"
        Me.Column9.Name = "Column9"
        Me.Column9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column9.Width = 88
        '
        'Column18
        '
        Me.Column18.HeaderText = "Delivered (ml)"
        Me.Column18.Name = "Column18"
        Me.Column18.ReadOnly = True
        Me.Column18.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column18.Width = 92
        '
        'dgvCAPump1
        '
        Me.dgvCAPump1.AllowUserToAddRows = False
        Me.dgvCAPump1.AllowUserToDeleteRows = False
        Me.dgvCAPump1.AllowUserToResizeRows = False
        Me.dgvCAPump1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCAPump1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column3, Me.Column4, Me.Column5, Me.Column7, Me.Column6, Me.Column8, Me.Column16})
        Me.dgvCAPump1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvCAPump1.Location = New System.Drawing.Point(8, 150)
        Me.dgvCAPump1.Name = "dgvCAPump1"
        Me.dgvCAPump1.RowHeadersWidth = 90
        Me.dgvCAPump1.Size = New System.Drawing.Size(636, 220)
        Me.dgvCAPump1.TabIndex = 2
        '
        'Column3
        '
        Me.Column3.HeaderText = "Inlet Port"
        Me.Column3.Name = "Column3"
        Me.Column3.Width = 64
        '
        'Column4
        '
        Me.Column4.HeaderText = "Volume (ml)"
        Me.Column4.Name = "Column4"
        Me.Column4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column4.Width = 78
        '
        'Column5
        '
        Me.Column5.HeaderText = "Rate (ml/min)"
        Me.Column5.Name = "Column5"
        Me.Column5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column5.Width = 84
        '
        'Column7
        '
        Me.Column7.HeaderText = "Outlet Port"
        Me.Column7.Name = "Column7"
        Me.Column7.Width = 64
        '
        'Column6
        '
        Me.Column6.HeaderText = "Pause (min)"
        Me.Column6.Name = "Column6"
        Me.Column6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column6.Width = 70
        '
        'Column8
        '
        Me.Column8.HeaderText = "Refill Rate (ml/min)"
        Me.Column8.Name = "Column8"
        Me.Column8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column8.Width = 88
        '
        'Column16
        '
        Me.Column16.HeaderText = "Delivered (ml)"
        Me.Column16.Name = "Column16"
        Me.Column16.ReadOnly = True
        Me.Column16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column16.Width = 92
        '
        'MenuStrip4
        '
        Me.MenuStrip4.BackColor = System.Drawing.Color.LightSeaGreen
        Me.MenuStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCAFile, Me.MethodsToolStripMenuItem, Me.ProgramToolStripMenuItem2, Me.ToolStripMenuItem1, Me.mnuCAAboutTop})
        Me.MenuStrip4.Location = New System.Drawing.Point(3, 3)
        Me.MenuStrip4.Name = "MenuStrip4"
        Me.MenuStrip4.Size = New System.Drawing.Size(1294, 24)
        Me.MenuStrip4.TabIndex = 0
        Me.MenuStrip4.Text = "MenuStrip4"
        '
        'mnuCAFile
        '
        Me.mnuCAFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCAExit})
        Me.mnuCAFile.Name = "mnuCAFile"
        Me.mnuCAFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuCAFile.Text = "File"
        '
        'mnuCAExit
        '
        Me.mnuCAExit.Name = "mnuCAExit"
        Me.mnuCAExit.Size = New System.Drawing.Size(92, 22)
        Me.mnuCAExit.Text = "Exit"
        '
        'MethodsToolStripMenuItem
        '
        Me.MethodsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCASave, Me.mnuCARecall, Me.mnuCADelete})
        Me.MethodsToolStripMenuItem.Name = "MethodsToolStripMenuItem"
        Me.MethodsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.MethodsToolStripMenuItem.Text = "Methods"
        '
        'mnuCASave
        '
        Me.mnuCASave.Name = "mnuCASave"
        Me.mnuCASave.Size = New System.Drawing.Size(164, 22)
        Me.mnuCASave.Text = "Save Method"
        '
        'mnuCARecall
        '
        Me.mnuCARecall.Name = "mnuCARecall"
        Me.mnuCARecall.Size = New System.Drawing.Size(164, 22)
        Me.mnuCARecall.Text = "Recall Method"
        '
        'mnuCADelete
        '
        Me.mnuCADelete.Name = "mnuCADelete"
        Me.mnuCADelete.Size = New System.Drawing.Size(164, 22)
        Me.mnuCADelete.Text = "Delete Method"
        '
        'ProgramToolStripMenuItem2
        '
        Me.ProgramToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCAStart, Me.mnuCApause, Me.mnuCAAbort, Me.ToolStripSeparator4, Me.mnuResetProgram})
        Me.ProgramToolStripMenuItem2.Name = "ProgramToolStripMenuItem2"
        Me.ProgramToolStripMenuItem2.Size = New System.Drawing.Size(65, 20)
        Me.ProgramToolStripMenuItem2.Text = "Program"
        '
        'mnuCAStart
        '
        Me.mnuCAStart.Name = "mnuCAStart"
        Me.mnuCAStart.Size = New System.Drawing.Size(164, 22)
        Me.mnuCAStart.Text = "Start"
        '
        'mnuCApause
        '
        Me.mnuCApause.Enabled = False
        Me.mnuCApause.Name = "mnuCApause"
        Me.mnuCApause.Size = New System.Drawing.Size(164, 22)
        Me.mnuCApause.Text = "Pause Delivery"
        '
        'mnuCAAbort
        '
        Me.mnuCAAbort.Enabled = False
        Me.mnuCAAbort.Name = "mnuCAAbort"
        Me.mnuCAAbort.Size = New System.Drawing.Size(164, 22)
        Me.mnuCAAbort.Text = "Abort Program"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(161, 6)
        '
        'mnuResetProgram
        '
        Me.mnuResetProgram.Name = "mnuResetProgram"
        Me.mnuResetProgram.Size = New System.Drawing.Size(164, 22)
        Me.mnuResetProgram.Text = "Reset Program"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCAFindTC, Me.mnuCALogTemp})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(143, 20)
        Me.ToolStripMenuItem1.Text = "Temperature Controller"
        '
        'mnuCAFindTC
        '
        Me.mnuCAFindTC.Name = "mnuCAFindTC"
        Me.mnuCAFindTC.Size = New System.Drawing.Size(192, 22)
        Me.mnuCAFindTC.Text = "Find Controller"
        '
        'mnuCALogTemp
        '
        Me.mnuCALogTemp.Enabled = False
        Me.mnuCALogTemp.Name = "mnuCALogTemp"
        Me.mnuCALogTemp.Size = New System.Drawing.Size(192, 22)
        Me.mnuCALogTemp.Text = "Log Temperature Data"
        '
        'mnuCAAboutTop
        '
        Me.mnuCAAboutTop.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCAAbout})
        Me.mnuCAAboutTop.Name = "mnuCAAboutTop"
        Me.mnuCAAboutTop.Size = New System.Drawing.Size(52, 20)
        Me.mnuCAAboutTop.Text = "About"
        '
        'mnuCAAbout
        '
        Me.mnuCAAbout.Name = "mnuCAAbout"
        Me.mnuCAAbout.Size = New System.Drawing.Size(143, 22)
        Me.mnuCAAbout.Text = "About J-GARLENOR"
        '
        'TabMultiReagent
        '
        Me.TabMultiReagent.BackColor = System.Drawing.Color.CornflowerBlue
        Me.TabMultiReagent.Controls.Add(Me.lblMRMinRate)
        Me.TabMultiReagent.Controls.Add(Me.lblMRMaxRate)
        Me.TabMultiReagent.Controls.Add(Me.btnMRPrime)
        Me.TabMultiReagent.Controls.Add(Me.Label13)
        Me.TabMultiReagent.Controls.Add(Me.gbxMR)
        Me.TabMultiReagent.Controls.Add(Me.dgvMR)
        Me.TabMultiReagent.Controls.Add(Me.MenuStrip3)
        Me.TabMultiReagent.Location = New System.Drawing.Point(4, 22)
        Me.TabMultiReagent.Name = "TabMultiReagent"
        Me.TabMultiReagent.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMultiReagent.Size = New System.Drawing.Size(1300, 613)
        Me.TabMultiReagent.TabIndex = 1
        Me.TabMultiReagent.Text = "Multi-Reagent Addition"
        '
        'lblMRMinRate
        '
        Me.lblMRMinRate.AutoSize = True
        Me.lblMRMinRate.BackColor = System.Drawing.Color.Transparent
        Me.lblMRMinRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMRMinRate.ForeColor = System.Drawing.Color.Black
        Me.lblMRMinRate.Location = New System.Drawing.Point(12, 492)
        Me.lblMRMinRate.Name = "lblMRMinRate"
        Me.lblMRMinRate.Size = New System.Drawing.Size(241, 17)
        Me.lblMRMinRate.TabIndex = 6
        Me.lblMRMinRate.Text = "Minimum Delivery Rate (ml/min):"
        '
        'lblMRMaxRate
        '
        Me.lblMRMaxRate.AutoSize = True
        Me.lblMRMaxRate.BackColor = System.Drawing.Color.Transparent
        Me.lblMRMaxRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMRMaxRate.ForeColor = System.Drawing.Color.Black
        Me.lblMRMaxRate.Location = New System.Drawing.Point(12, 521)
        Me.lblMRMaxRate.Name = "lblMRMaxRate"
        Me.lblMRMaxRate.Size = New System.Drawing.Size(244, 17)
        Me.lblMRMaxRate.TabIndex = 5
        Me.lblMRMaxRate.Text = "Maximum Delivery Rate (ml/min):"
        '
        'btnMRPrime
        '
        Me.btnMRPrime.BackColor = System.Drawing.Color.Yellow
        Me.btnMRPrime.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMRPrime.Location = New System.Drawing.Point(9, 564)
        Me.btnMRPrime.Name = "btnMRPrime"
        Me.btnMRPrime.Size = New System.Drawing.Size(208, 40)
        Me.btnMRPrime.TabIndex = 4
        Me.btnMRPrime.Text = "Prime Pump and Lines"
        Me.btnMRPrime.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(204, 34)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(790, 26)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Enter one step per row: pump address, inlet and outlet ports, volume, delivery rate, refill rate and the pause after the step." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The steps run in order from Step 1 up to the first row whose address is empty or None.  Then choose Program > Start."
        '
        'gbxMR
        '
        Me.gbxMR.Controls.Add(Me.txbMRStep)
        Me.gbxMR.Controls.Add(Me.Label26)
        Me.gbxMR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxMR.Location = New System.Drawing.Point(12, 72)
        Me.gbxMR.Name = "gbxMR"
        Me.gbxMR.Size = New System.Drawing.Size(180, 60)
        Me.gbxMR.TabIndex = 2
        Me.gbxMR.TabStop = False
        Me.gbxMR.Text = "Program Status"
        '
        'txbMRStep
        '
        Me.txbMRStep.Location = New System.Drawing.Point(64, 26)
        Me.txbMRStep.Name = "txbMRStep"
        Me.txbMRStep.ReadOnly = True
        Me.txbMRStep.Size = New System.Drawing.Size(60, 20)
        Me.txbMRStep.TabIndex = 1
        Me.txbMRStep.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(16, 30)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(42, 13)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "Step :"
        '
        'dgvMR
        '
        Me.dgvMR.AllowUserToAddRows = False
        Me.dgvMR.AllowUserToDeleteRows = False
        Me.dgvMR.AllowUserToResizeRows = False
        Me.dgvMR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvMR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column2, Me.Column27, Me.col1, Me.Column10, Me.Col2, Me.Col3, Me.col8, Me.Column1, Me.Column28, Me.Column11})
        Me.dgvMR.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvMR.Location = New System.Drawing.Point(204, 72)
        Me.dgvMR.Name = "dgvMR"
        Me.dgvMR.RowHeadersWidth = 80
        Me.dgvMR.Size = New System.Drawing.Size(1040, 400)
        Me.dgvMR.TabIndex = 1
        '
        'Column2
        '
        Me.Column2.HeaderText = "Address"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 64
        '
        'Column27
        '
        Me.Column27.HeaderText = "Step Type"
        Me.Column27.Items.AddRange(New Object() {"Pump Step", "Temperature", "Heat to Temp", "Cool to Temp", "None"})
        Me.Column27.Name = "Column27"
        Me.Column27.Width = 110
        '
        'col1
        '
        Me.col1.HeaderText = "Inlet Port"
        Me.col1.Name = "col1"
        Me.col1.Width = 70
        '
        'Column10
        '
        Me.Column10.HeaderText = "Outlet Port"
        Me.Column10.Name = "Column10"
        Me.Column10.Width = 70
        '
        'Col2
        '
        Me.Col2.HeaderText = "Volume (ml)"
        Me.Col2.Name = "Col2"
        Me.Col2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col2.Width = 90
        '
        'Col3
        '
        Me.Col3.HeaderText = "Rate (ml/min)"
        Me.Col3.Name = "Col3"
        Me.Col3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col3.Width = 100
        '
        'col8
        '
        Me.col8.HeaderText = "Refill Rate (ml/min)"
        Me.col8.Name = "col8"
        Me.col8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col8.Width = 120
        '
        'Column1
        '
        Me.Column1.HeaderText = "Pause (min)"
        Me.Column1.Name = "Column1"
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 90
        '
        'Column28
        '
        Me.Column28.HeaderText = "Temperature (oC)"
        Me.Column28.Name = "Column28"
        Me.Column28.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column28.Width = 110
        '
        'Column11
        '
        Me.Column11.HeaderText = "Delivered (ml)"
        Me.Column11.Name = "Column11"
        Me.Column11.ReadOnly = True
        Me.Column11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column11.Width = 100
        '
        'MenuStrip3
        '
        Me.MenuStrip3.BackColor = System.Drawing.Color.LightSeaGreen
        Me.MenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMRFile, Me.FileToolStripMenuItem1, Me.ProgramToolStripMenuItem1, Me.ToolStripMenuItem10, Me.mnuMRAboutTop})
        Me.MenuStrip3.Location = New System.Drawing.Point(3, 3)
        Me.MenuStrip3.Name = "MenuStrip3"
        Me.MenuStrip3.Size = New System.Drawing.Size(1294, 24)
        Me.MenuStrip3.TabIndex = 0
        Me.MenuStrip3.Text = "MenuStrip3"
        '
        'mnuMRFile
        '
        Me.mnuMRFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMRExit})
        Me.mnuMRFile.Name = "mnuMRFile"
        Me.mnuMRFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuMRFile.Text = "File"
        '
        'mnuMRExit
        '
        Me.mnuMRExit.Name = "mnuMRExit"
        Me.mnuMRExit.Size = New System.Drawing.Size(92, 22)
        Me.mnuMRExit.Text = "Exit"
        '
        'FileToolStripMenuItem1
        '
        Me.FileToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMR_Save, Me.mnuMR_Recall, Me.mnuMR_Delete})
        Me.FileToolStripMenuItem1.Name = "FileToolStripMenuItem1"
        Me.FileToolStripMenuItem1.Size = New System.Drawing.Size(61, 20)
        Me.FileToolStripMenuItem1.Text = "Methods"
        '
        'mnuMR_Save
        '
        Me.mnuMR_Save.Name = "mnuMR_Save"
        Me.mnuMR_Save.Size = New System.Drawing.Size(164, 22)
        Me.mnuMR_Save.Text = "Save Method"
        '
        'mnuMR_Recall
        '
        Me.mnuMR_Recall.Name = "mnuMR_Recall"
        Me.mnuMR_Recall.Size = New System.Drawing.Size(164, 22)
        Me.mnuMR_Recall.Text = "Recall Method"
        '
        'mnuMR_Delete
        '
        Me.mnuMR_Delete.Name = "mnuMR_Delete"
        Me.mnuMR_Delete.Size = New System.Drawing.Size(164, 22)
        Me.mnuMR_Delete.Text = "Delete Method"
        '
        'ProgramToolStripMenuItem1
        '
        Me.ProgramToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMR_Start, Me.mnuMRPause, Me.mnuMR_Abort, Me.ToolStripSeparator2, Me.mnuClearSequence})
        Me.ProgramToolStripMenuItem1.Name = "ProgramToolStripMenuItem1"
        Me.ProgramToolStripMenuItem1.Size = New System.Drawing.Size(65, 20)
        Me.ProgramToolStripMenuItem1.Text = "Program"
        '
        'mnuMR_Start
        '
        Me.mnuMR_Start.Name = "mnuMR_Start"
        Me.mnuMR_Start.Size = New System.Drawing.Size(164, 22)
        Me.mnuMR_Start.Text = "Start"
        '
        'mnuMRPause
        '
        Me.mnuMRPause.Name = "mnuMRPause"
        Me.mnuMRPause.Size = New System.Drawing.Size(164, 22)
        Me.mnuMRPause.Text = "Pause Delivery"
        '
        'mnuMR_Abort
        '
        Me.mnuMR_Abort.Enabled = False
        Me.mnuMR_Abort.Name = "mnuMR_Abort"
        Me.mnuMR_Abort.Size = New System.Drawing.Size(164, 22)
        Me.mnuMR_Abort.Text = "Abort Program"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(161, 6)
        '
        'mnuClearSequence
        '
        Me.mnuClearSequence.Name = "mnuClearSequence"
        Me.mnuClearSequence.Size = New System.Drawing.Size(164, 22)
        Me.mnuClearSequence.Text = "Clear Sequence"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMRFindTC, Me.mnuMRLogTemp})
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(143, 20)
        Me.ToolStripMenuItem10.Text = "Temperature Controller"
        '
        'mnuMRFindTC
        '
        Me.mnuMRFindTC.Name = "mnuMRFindTC"
        Me.mnuMRFindTC.Size = New System.Drawing.Size(192, 22)
        Me.mnuMRFindTC.Text = "Find Controller"
        '
        'mnuMRLogTemp
        '
        Me.mnuMRLogTemp.Enabled = False
        Me.mnuMRLogTemp.Name = "mnuMRLogTemp"
        Me.mnuMRLogTemp.Size = New System.Drawing.Size(192, 22)
        Me.mnuMRLogTemp.Text = "Log Temperature Data"
        '
        'mnuMRAboutTop
        '
        Me.mnuMRAboutTop.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMRAbout})
        Me.mnuMRAboutTop.Name = "mnuMRAboutTop"
        Me.mnuMRAboutTop.Size = New System.Drawing.Size(52, 20)
        Me.mnuMRAboutTop.Text = "About"
        '
        'mnuMRAbout
        '
        Me.mnuMRAbout.Name = "mnuMRAbout"
        Me.mnuMRAbout.Size = New System.Drawing.Size(143, 22)
        Me.mnuMRAbout.Text = "About J-GARLENOR"
        '
        'TabTimedAddition
        '
        Me.TabTimedAddition.BackColor = System.Drawing.Color.LightSkyBlue
        Me.TabTimedAddition.Controls.Add(Me.gbxTARate)
        Me.TabTimedAddition.Controls.Add(Me.btnTAPrime)
        Me.TabTimedAddition.Controls.Add(Me.gbxTATemp)
        Me.TabTimedAddition.Controls.Add(Me.lblTAMinRate)
        Me.TabTimedAddition.Controls.Add(Me.lblTAMaxRate)
        Me.TabTimedAddition.Controls.Add(Me.Label7)
        Me.TabTimedAddition.Controls.Add(Me.lblTA_Running)
        Me.TabTimedAddition.Controls.Add(Me.Label8)
        Me.TabTimedAddition.Controls.Add(Me.txbTA_Delivered_ml)
        Me.TabTimedAddition.Controls.Add(Me.gbxTA_Input)
        Me.TabTimedAddition.Controls.Add(Me.MenuStrip2)
        Me.TabTimedAddition.Location = New System.Drawing.Point(4, 22)
        Me.TabTimedAddition.Name = "TabTimedAddition"
        Me.TabTimedAddition.Padding = New System.Windows.Forms.Padding(3)
        Me.TabTimedAddition.Size = New System.Drawing.Size(1300, 613)
        Me.TabTimedAddition.TabIndex = 0
        Me.TabTimedAddition.Text = "Timed Addition"
        '
        'gbxTARate
        '
        Me.gbxTARate.Controls.Add(Me.Button2)
        Me.gbxTARate.Controls.Add(Me.Button1)
        Me.gbxTARate.Controls.Add(Me.lblTANote)
        Me.gbxTARate.Controls.Add(Me.Label40)
        Me.gbxTARate.Controls.Add(Me.TextBox1)
        Me.gbxTARate.Controls.Add(Me.Label37)
        Me.gbxTARate.Controls.Add(Me.Label28)
        Me.gbxTARate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxTARate.Location = New System.Drawing.Point(632, 200)
        Me.gbxTARate.Name = "gbxTARate"
        Me.gbxTARate.Size = New System.Drawing.Size(320, 124)
        Me.gbxTARate.TabIndex = 10
        Me.gbxTARate.TabStop = False
        Me.gbxTARate.Text = "Change Addition Rate"
        Me.gbxTARate.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(224, 90)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 24)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(136, 90)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 24)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lblTANote
        '
        Me.lblTANote.AutoSize = True
        Me.lblTANote.Location = New System.Drawing.Point(16, 68)
        Me.lblTANote.Name = "lblTANote"
        Me.lblTANote.Size = New System.Drawing.Size(48, 13)
        Me.lblTANote.TabIndex = 4
        Me.lblTANote.Text = "Range:"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(16, 44)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(69, 13)
        Me.Label40.TabIndex = 3
        Me.Label40.Text = "New Rate :"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(92, 40)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(80, 20)
        Me.TextBox1.TabIndex = 2
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(180, 44)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(48, 13)
        Me.Label37.TabIndex = 1
        Me.Label37.Text = "mL/min"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(16, 20)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(268, 13)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "Enter the new rate for the running addition."
        '
        'btnTAPrime
        '
        Me.btnTAPrime.BackColor = System.Drawing.Color.Yellow
        Me.btnTAPrime.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTAPrime.Location = New System.Drawing.Point(9, 564)
        Me.btnTAPrime.Name = "btnTAPrime"
        Me.btnTAPrime.Size = New System.Drawing.Size(208, 40)
        Me.btnTAPrime.TabIndex = 9
        Me.btnTAPrime.Text = "Prime Pump and Lines"
        Me.btnTAPrime.UseVisualStyleBackColor = False
        '
        'gbxTATemp
        '
        Me.gbxTATemp.Controls.Add(Me.Label105)
        Me.gbxTATemp.Controls.Add(Me.Label104)
        Me.gbxTATemp.Controls.Add(Me.txbProportionTemp)
        Me.gbxTATemp.Controls.Add(Me.txbTAPauseAboveTemp)
        Me.gbxTATemp.Controls.Add(Me.ckbTAPauseIfTempAbove)
        Me.gbxTATemp.Controls.Add(Me.txbTAPauseBelowTemp)
        Me.gbxTATemp.Controls.Add(Me.ckbTAPauseIfTempBelow)
        Me.gbxTATemp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxTATemp.Location = New System.Drawing.Point(460, 476)
        Me.gbxTATemp.Name = "gbxTATemp"
        Me.gbxTATemp.Size = New System.Drawing.Size(460, 128)
        Me.gbxTATemp.TabIndex = 8
        Me.gbxTATemp.TabStop = False
        Me.gbxTATemp.Text = "Temperature Limits"
        Me.gbxTATemp.Visible = False
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.Location = New System.Drawing.Point(16, 104)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(400, 13)
        Me.Label105.TabIndex = 6
        Me.Label105.Text = "Between the two upper limits the addition rate is reduced in steps."
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.Location = New System.Drawing.Point(36, 52)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(245, 13)
        Me.Label104.TabIndex = 5
        Me.Label104.Text = "Start slowing the addition above (oC) :"
        '
        'txbProportionTemp
        '
        Me.txbProportionTemp.Location = New System.Drawing.Point(300, 48)
        Me.txbProportionTemp.Name = "txbProportionTemp"
        Me.txbProportionTemp.Size = New System.Drawing.Size(56, 20)
        Me.txbProportionTemp.TabIndex = 4
        Me.txbProportionTemp.Text = "35.0"
        Me.txbProportionTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txbTAPauseAboveTemp
        '
        Me.txbTAPauseAboveTemp.Location = New System.Drawing.Point(300, 22)
        Me.txbTAPauseAboveTemp.Name = "txbTAPauseAboveTemp"
        Me.txbTAPauseAboveTemp.Size = New System.Drawing.Size(56, 20)
        Me.txbTAPauseAboveTemp.TabIndex = 3
        Me.txbTAPauseAboveTemp.Text = "40.0"
        Me.txbTAPauseAboveTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ckbTAPauseIfTempAbove
        '
        Me.ckbTAPauseIfTempAbove.AutoSize = True
        Me.ckbTAPauseIfTempAbove.Location = New System.Drawing.Point(16, 24)
        Me.ckbTAPauseIfTempAbove.Name = "ckbTAPauseIfTempAbove"
        Me.ckbTAPauseIfTempAbove.Size = New System.Drawing.Size(226, 17)
        Me.ckbTAPauseIfTempAbove.TabIndex = 2
        Me.ckbTAPauseIfTempAbove.Text = "Pause the addition at or above (oC) :"
        Me.ckbTAPauseIfTempAbove.UseVisualStyleBackColor = True
        '
        'txbTAPauseBelowTemp
        '
        Me.txbTAPauseBelowTemp.Location = New System.Drawing.Point(300, 76)
        Me.txbTAPauseBelowTemp.Name = "txbTAPauseBelowTemp"
        Me.txbTAPauseBelowTemp.Size = New System.Drawing.Size(56, 20)
        Me.txbTAPauseBelowTemp.TabIndex = 1
        Me.txbTAPauseBelowTemp.Text = "5.0"
        Me.txbTAPauseBelowTemp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ckbTAPauseIfTempBelow
        '
        Me.ckbTAPauseIfTempBelow.AutoSize = True
        Me.ckbTAPauseIfTempBelow.Location = New System.Drawing.Point(16, 78)
        Me.ckbTAPauseIfTempBelow.Name = "ckbTAPauseIfTempBelow"
        Me.ckbTAPauseIfTempBelow.Size = New System.Drawing.Size(224, 17)
        Me.ckbTAPauseIfTempBelow.TabIndex = 0
        Me.ckbTAPauseIfTempBelow.Text = "Pause the addition at or below (oC) :"
        Me.ckbTAPauseIfTempBelow.UseVisualStyleBackColor = True
        '
        'lblTAMinRate
        '
        Me.lblTAMinRate.AutoSize = True
        Me.lblTAMinRate.BackColor = System.Drawing.Color.Transparent
        Me.lblTAMinRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTAMinRate.ForeColor = System.Drawing.Color.Black
        Me.lblTAMinRate.Location = New System.Drawing.Point(12, 492)
        Me.lblTAMinRate.Name = "lblTAMinRate"
        Me.lblTAMinRate.Size = New System.Drawing.Size(116, 17)
        Me.lblTAMinRate.TabIndex = 7
        Me.lblTAMinRate.Text = "Minimum Rate ="
        '
        'lblTAMaxRate
        '
        Me.lblTAMaxRate.AutoSize = True
        Me.lblTAMaxRate.BackColor = System.Drawing.Color.Transparent
        Me.lblTAMaxRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTAMaxRate.ForeColor = System.Drawing.Color.Black
        Me.lblTAMaxRate.Location = New System.Drawing.Point(12, 521)
        Me.lblTAMaxRate.Name = "lblTAMaxRate"
        Me.lblTAMaxRate.Size = New System.Drawing.Size(120, 17)
        Me.lblTAMaxRate.TabIndex = 6
        Me.lblTAMaxRate.Text = "Maximum Rate ="
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(576, 44)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(420, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Enter the addition settings on the left, then choose Program > Start."
        '
        'lblTA_Running
        '
        Me.lblTA_Running.AutoSize = True
        Me.lblTA_Running.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTA_Running.ForeColor = System.Drawing.Color.Red
        Me.lblTA_Running.Location = New System.Drawing.Point(632, 100)
        Me.lblTA_Running.Name = "lblTA_Running"
        Me.lblTA_Running.Size = New System.Drawing.Size(126, 26)
        Me.lblTA_Running.TabIndex = 4
        Me.lblTA_Running.Text = "Running..."
        Me.lblTA_Running.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(632, 150)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(121, 17)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Delivered (mL) :"
        '
        'txbTA_Delivered_ml
        '
        Me.txbTA_Delivered_ml.BackColor = System.Drawing.Color.White
        Me.txbTA_Delivered_ml.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txbTA_Delivered_ml.Location = New System.Drawing.Point(768, 146)
        Me.txbTA_Delivered_ml.Name = "txbTA_Delivered_ml"
        Me.txbTA_Delivered_ml.ReadOnly = True
        Me.txbTA_Delivered_ml.Size = New System.Drawing.Size(116, 26)
        Me.txbTA_Delivered_ml.TabIndex = 2
        Me.txbTA_Delivered_ml.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'gbxTA_Input
        '
        Me.gbxTA_Input.Controls.Add(Me.cbxTADualAddition)
        Me.gbxTA_Input.Controls.Add(Me.Label32)
        Me.gbxTA_Input.Controls.Add(Me.Label16)
        Me.gbxTA_Input.Controls.Add(Me.lsbTAPump2)
        Me.gbxTA_Input.Controls.Add(Me.Label33)
        Me.gbxTA_Input.Controls.Add(Me.txbTAFillRate_mlmin)
        Me.gbxTA_Input.Controls.Add(Me.ckbTAaddContent)
        Me.gbxTA_Input.Controls.Add(Me.Label31)
        Me.gbxTA_Input.Controls.Add(Me.gbxTA_FlushRate)
        Me.gbxTA_Input.Controls.Add(Me.lsbTAPump1)
        Me.gbxTA_Input.Controls.Add(Me.Label5)
        Me.gbxTA_Input.Controls.Add(Me.Label6)
        Me.gbxTA_Input.Controls.Add(Me.txbTA_Volume_ml)
        Me.gbxTA_Input.Controls.Add(Me.Label4)
        Me.gbxTA_Input.Controls.Add(Me.Label3)
        Me.gbxTA_Input.Controls.Add(Me.txbTA_Rate_mmin)
        Me.gbxTA_Input.Controls.Add(Me.Label2)
        Me.gbxTA_Input.Controls.Add(Me.cbxTA_OutletPort)
        Me.gbxTA_Input.Controls.Add(Me.Label1)
        Me.gbxTA_Input.Controls.Add(Me.cbxTA_InletPort)
        Me.gbxTA_Input.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxTA_Input.Location = New System.Drawing.Point(12, 32)
        Me.gbxTA_Input.Name = "gbxTA_Input"
        Me.gbxTA_Input.Size = New System.Drawing.Size(548, 430)
        Me.gbxTA_Input.TabIndex = 1
        Me.gbxTA_Input.TabStop = False
        Me.gbxTA_Input.Text = "Addition Settings"
        '
        'cbxTADualAddition
        '
        Me.cbxTADualAddition.AutoSize = True
        Me.cbxTADualAddition.Enabled = False
        Me.cbxTADualAddition.Location = New System.Drawing.Point(280, 42)
        Me.cbxTADualAddition.Name = "cbxTADualAddition"
        Me.cbxTADualAddition.Size = New System.Drawing.Size(136, 17)
        Me.cbxTADualAddition.TabIndex = 19
        Me.cbxTADualAddition.Text = "Dual Pump Addition"
        Me.cbxTADualAddition.UseVisualStyleBackColor = True
        Me.cbxTADualAddition.Visible = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(152, 22)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(94, 13)
        Me.Label32.TabIndex = 18
        Me.Label32.Text = "Pump 2 Address"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(24, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(94, 13)
        Me.Label16.TabIndex = 17
        Me.Label16.Text = "Pump 1 Address"
        '
        'lsbTAPump2
        '
        Me.lsbTAPump2.FormattingEnabled = True
        Me.lsbTAPump2.Location = New System.Drawing.Point(152, 40)
        Me.lsbTAPump2.Name = "lsbTAPump2"
        Me.lsbTAPump2.Size = New System.Drawing.Size(104, 108)
        Me.lsbTAPump2.TabIndex = 16
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(272, 304)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(48, 13)
        Me.Label33.TabIndex = 15
        Me.Label33.Text = "mL/min"
        '
        'txbTAFillRate_mlmin
        '
        Me.txbTAFillRate_mlmin.Location = New System.Drawing.Point(160, 300)
        Me.txbTAFillRate_mlmin.Name = "txbTAFillRate_mlmin"
        Me.txbTAFillRate_mlmin.Size = New System.Drawing.Size(104, 20)
        Me.txbTAFillRate_mlmin.TabIndex = 14
        '
        'ckbTAaddContent
        '
        Me.ckbTAaddContent.AutoSize = True
        Me.ckbTAaddContent.Location = New System.Drawing.Point(180, 230)
        Me.ckbTAaddContent.Name = "ckbTAaddContent"
        Me.ckbTAaddContent.Size = New System.Drawing.Size(190, 17)
        Me.ckbTAaddContent.TabIndex = 13
        Me.ckbTAaddContent.Text = "Use Current Syringe Contents"
        Me.ckbTAaddContent.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(80, 304)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(80, 13)
        Me.Label31.TabIndex = 12
        Me.Label31.Text = "Refill Rate :"
        '
        'gbxTA_FlushRate
        '
        Me.gbxTA_FlushRate.Controls.Add(Me.txbTAFlushVol)
        Me.gbxTA_FlushRate.Controls.Add(Me.Label15)
        Me.gbxTA_FlushRate.Controls.Add(Me.Label30)
        Me.gbxTA_FlushRate.Controls.Add(Me.Label21)
        Me.gbxTA_FlushRate.Controls.Add(Me.Label22)
        Me.gbxTA_FlushRate.Controls.Add(Me.txbTA_flushrate)
        Me.gbxTA_FlushRate.Controls.Add(Me.Label23)
        Me.gbxTA_FlushRate.Controls.Add(Me.Label24)
        Me.gbxTA_FlushRate.Controls.Add(Me.txbTA_FlushVol_ml)
        Me.gbxTA_FlushRate.Controls.Add(Me.Label20)
        Me.gbxTA_FlushRate.Controls.Add(Me.cbxTA_FlushPort)
        Me.gbxTA_FlushRate.Location = New System.Drawing.Point(16, 332)
        Me.gbxTA_FlushRate.Name = "gbxTA_FlushRate"
        Me.gbxTA_FlushRate.Size = New System.Drawing.Size(516, 84)
        Me.gbxTA_FlushRate.TabIndex = 11
        Me.gbxTA_FlushRate.TabStop = False
        Me.gbxTA_FlushRate.Text = "Syringe Flush (optional, runs after the addition)"
        '
        'txbTAFlushVol
        '
        Me.txbTAFlushVol.Location = New System.Drawing.Point(352, 52)
        Me.txbTAFlushVol.Name = "txbTAFlushVol"
        Me.txbTAFlushVol.ReadOnly = True
        Me.txbTAFlushVol.Size = New System.Drawing.Size(72, 20)
        Me.txbTAFlushVol.TabIndex = 10
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(428, 56)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(23, 13)
        Me.Label15.TabIndex = 9
        Me.Label15.Text = "mL"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(260, 56)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(59, 13)
        Me.Label30.TabIndex = 8
        Me.Label30.Text = "Flushed :"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(428, 28)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(48, 13)
        Me.Label21.TabIndex = 7
        Me.Label21.Text = "mL/min"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(260, 28)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(77, 13)
        Me.Label22.TabIndex = 6
        Me.Label22.Text = "Flush Rate :"
        '
        'txbTA_flushrate
        '
        Me.txbTA_flushrate.Location = New System.Drawing.Point(352, 24)
        Me.txbTA_flushrate.Name = "txbTA_flushrate"
        Me.txbTA_flushrate.Size = New System.Drawing.Size(72, 20)
        Me.txbTA_flushrate.TabIndex = 5
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(180, 56)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(23, 13)
        Me.Label23.TabIndex = 4
        Me.Label23.Text = "mL"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(12, 56)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(90, 13)
        Me.Label24.TabIndex = 3
        Me.Label24.Text = "Flush Volume :"
        '
        'txbTA_FlushVol_ml
        '
        Me.txbTA_FlushVol_ml.Location = New System.Drawing.Point(104, 52)
        Me.txbTA_FlushVol_ml.Name = "txbTA_FlushVol_ml"
        Me.txbTA_FlushVol_ml.Size = New System.Drawing.Size(72, 20)
        Me.txbTA_FlushVol_ml.TabIndex = 2
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(12, 28)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(74, 13)
        Me.Label20.TabIndex = 1
        Me.Label20.Text = "Flush Port :"
        '
        'cbxTA_FlushPort
        '
        Me.cbxTA_FlushPort.FormattingEnabled = True
        Me.cbxTA_FlushPort.Location = New System.Drawing.Point(104, 24)
        Me.cbxTA_FlushPort.Name = "cbxTA_FlushPort"
        Me.cbxTA_FlushPort.Size = New System.Drawing.Size(48, 21)
        Me.cbxTA_FlushPort.TabIndex = 0
        '
        'lsbTAPump1
        '
        Me.lsbTAPump1.FormattingEnabled = True
        Me.lsbTAPump1.Location = New System.Drawing.Point(24, 40)
        Me.lsbTAPump1.Name = "lsbTAPump1"
        Me.lsbTAPump1.Size = New System.Drawing.Size(104, 108)
        Me.lsbTAPump1.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(296, 208)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "mL"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(74, 208)
        Me.Label6.Name = "Label6"
    End Sub

End Class
