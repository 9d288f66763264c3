<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInitialize
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnInit = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInitExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfiguration = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInitialize = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblSerialnumber = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dgvPumps = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblInit = New System.Windows.Forms.Label()
        Me.lblCurrent = New System.Windows.Forms.Label()
        Me.lblSerial = New System.Windows.Forms.Label()
        Me.btnNewSyringe = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgvPumps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.BackColor = System.Drawing.Color.Black
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblMessage.Location = New System.Drawing.Point(44, 44)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(635, 37)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "J-GARLENOR Scientific Precision Syringe Pump"
        '
        'btnInit
        '
        Me.btnInit.BackColor = System.Drawing.Color.Lime
        Me.btnInit.Enabled = False
        Me.btnInit.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInit.Location = New System.Drawing.Point(448, 152)
        Me.btnInit.Name = "btnInit"
        Me.btnInit.Size = New System.Drawing.Size(255, 56)
        Me.btnInit.TabIndex = 2
        Me.btnInit.Text = "Initialize Pump"
        Me.btnInit.UseVisualStyleBackColor = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuConfiguration})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(734, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInitExit})
        Me.mnuFile.Enabled = False
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "File"
        '
        'mnuInitExit
        '
        Me.mnuInitExit.Name = "mnuInitExit"
        Me.mnuInitExit.Size = New System.Drawing.Size(92, 22)
        Me.mnuInitExit.Text = "Exit"
        '
        'mnuConfiguration
        '
        Me.mnuConfiguration.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInitialize})
        Me.mnuConfiguration.Enabled = False
        Me.mnuConfiguration.Name = "mnuConfiguration"
        Me.mnuConfiguration.Size = New System.Drawing.Size(93, 20)
        Me.mnuConfiguration.Text = "Configuration"
        '
        'mnuInitialize
        '
        Me.mnuInitialize.Name = "mnuInitialize"
        Me.mnuInitialize.Size = New System.Drawing.Size(179, 22)
        Me.mnuInitialize.Text = "Initialize New Pump"
        '
        'lblSerialnumber
        '
        Me.lblSerialnumber.AutoSize = True
        Me.lblSerialnumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialnumber.ForeColor = System.Drawing.Color.Yellow
        Me.lblSerialnumber.Location = New System.Drawing.Point(457, 122)
        Me.lblSerialnumber.Name = "lblSerialnumber"
        Me.lblSerialnumber.Size = New System.Drawing.Size(131, 17)
        Me.lblSerialnumber.TabIndex = 4
        Me.lblSerialnumber.Text = "Serial Number :  "
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.SkyBlue
        Me.GroupBox2.Controls.Add(Me.dgvPumps)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(9, 93)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(403, 415)
        Me.GroupBox2.TabIndex = 24
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Discover Connected Pumps"
        '
        'dgvPumps
        '
        Me.dgvPumps.AllowUserToAddRows = False
        Me.dgvPumps.AllowUserToDeleteRows = False
        Me.dgvPumps.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPumps.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        Me.dgvPumps.Location = New System.Drawing.Point(16, 24)
        Me.dgvPumps.Name = "dgvPumps"
        Me.dgvPumps.ReadOnly = True
        Me.dgvPumps.Size = New System.Drawing.Size(372, 380)
        Me.dgvPumps.TabIndex = 0
        '
        'Column1
        '
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column1.HeaderText = "Address"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 80
        '
        'Column2
        '
        Me.Column2.HeaderText = "Syringe Size (ml)"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column2.Width = 120
        '
        'Column3
        '
        Me.Column3.HeaderText = "Valve Ports"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Column3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'lblInit
        '
        Me.lblInit.AutoSize = True
        Me.lblInit.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInit.ForeColor = System.Drawing.Color.DarkTurquoise
        Me.lblInit.Location = New System.Drawing.Point(432, 240)
        Me.lblInit.Name = "lblInit"
        Me.lblInit.Size = New System.Drawing.Size(278, 26)
        Me.lblInit.TabIndex = 25
        Me.lblInit.Text = "Initializing Pumps . . . . . "
        Me.lblInit.Visible = False
        '
        'lblCurrent
        '
        Me.lblCurrent.AutoSize = True
        Me.lblCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrent.ForeColor = System.Drawing.Color.Yellow
        Me.lblCurrent.Location = New System.Drawing.Point(428, 432)
        Me.lblCurrent.Name = "lblCurrent"
        Me.lblCurrent.Size = New System.Drawing.Size(249, 34)
        Me.lblCurrent.TabIndex = 26
        Me.lblCurrent.Text = "Indicates that the syringe current" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "is not set to full power."
        Me.lblCurrent.Visible = False
        '
        'lblSerial
        '
        Me.lblSerial.AutoSize = True
        Me.lblSerial.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerial.ForeColor = System.Drawing.Color.DarkTurquoise
        Me.lblSerial.Location = New System.Drawing.Point(424, 360)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.Size = New System.Drawing.Size(304, 26)
        Me.lblSerial.TabIndex = 27
        Me.lblSerial.Text = "Testing serial connection...."
        '
        'btnNewSyringe
        '
        Me.btnNewSyringe.BackColor = System.Drawing.Color.Yellow
        Me.btnNewSyringe.Location = New System.Drawing.Point(549, 483)
        Me.btnNewSyringe.Name = "btnNewSyringe"
        Me.btnNewSyringe.Size = New System.Drawing.Size(156, 27)
        Me.btnNewSyringe.TabIndex = 28
        Me.btnNewSyringe.Text = "Configure New Syringe"
        Me.btnNewSyringe.UseVisualStyleBackColor = False
        '
        'frmInitialize
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(734, 523)
        Me.Controls.Add(Me.btnNewSyringe)
        Me.Controls.Add(Me.lblSerial)
        Me.Controls.Add(Me.lblCurrent)
        Me.Controls.Add(Me.lblInit)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lblSerialnumber)
        Me.Controls.Add(Me.btnInit)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmInitialize"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Pump Initialization"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.dgvPumps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblMessage As Label
    Friend WithEvents btnInit As Button
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents mnuInitExit As ToolStripMenuItem
    Friend WithEvents lblSerialnumber As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents dgvPumps As DataGridView
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents lblInit As Label
    Friend WithEvents mnuConfiguration As ToolStripMenuItem
    Friend WithEvents mnuInitialize As ToolStripMenuItem
    Friend WithEvents lblCurrent As Label
    Friend WithEvents lblSerial As Label
    Friend WithEvents btnNewSyringe As Button
End Class
