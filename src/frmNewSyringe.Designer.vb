<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewSyringe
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoSyringe50ml = New System.Windows.Forms.RadioButton()
        Me.rdoSyringe25ml = New System.Windows.Forms.RadioButton()
        Me.rdoSyringe10ml = New System.Windows.Forms.RadioButton()
        Me.rdoSyringe5ml = New System.Windows.Forms.RadioButton()
        Me.rdoSyringe2_5ml = New System.Windows.Forms.RadioButton()
        Me.rdoSyringe1_25ml = New System.Windows.Forms.RadioButton()
        Me.rdoSyringe1ml = New System.Windows.Forms.RadioButton()
        Me.rdoSyringe500ul = New System.Windows.Forms.RadioButton()
        Me.rdoSyringe250ul = New System.Windows.Forms.RadioButton()
        Me.rdoSyringe100ul = New System.Windows.Forms.RadioButton()
        Me.rdoSyringe50ul = New System.Windows.Forms.RadioButton()
        Me.rdoSyringe25ul = New System.Windows.Forms.RadioButton()
        Me.rdoSyringe10ul = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rdoValvePorts8 = New System.Windows.Forms.RadioButton()
        Me.rdoValvePorts6 = New System.Windows.Forms.RadioButton()
        Me.rdoValvePorts4 = New System.Windows.Forms.RadioButton()
        Me.rdoValvePorts3 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.bthHome = New System.Windows.Forms.Button()
        Me.cbxAddress = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblHome = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.SeaShell
        Me.GroupBox1.Controls.Add(Me.rdoSyringe50ml)
        Me.GroupBox1.Controls.Add(Me.rdoSyringe25ml)
        Me.GroupBox1.Controls.Add(Me.rdoSyringe10ml)
        Me.GroupBox1.Controls.Add(Me.rdoSyringe5ml)
        Me.GroupBox1.Controls.Add(Me.rdoSyringe2_5ml)
        Me.GroupBox1.Controls.Add(Me.rdoSyringe1_25ml)
        Me.GroupBox1.Controls.Add(Me.rdoSyringe1ml)
        Me.GroupBox1.Controls.Add(Me.rdoSyringe500ul)
        Me.GroupBox1.Controls.Add(Me.rdoSyringe250ul)
        Me.GroupBox1.Controls.Add(Me.rdoSyringe100ul)
        Me.GroupBox1.Controls.Add(Me.rdoSyringe50ul)
        Me.GroupBox1.Controls.Add(Me.rdoSyringe25ul)
        Me.GroupBox1.Controls.Add(Me.rdoSyringe10ul)
        Me.GroupBox1.Location = New System.Drawing.Point(264, 81)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(99, 294)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Syringe Size"
        '
        'rdoSyringe50ml
        '
        Me.rdoSyringe50ml.AutoSize = True
        Me.rdoSyringe50ml.Location = New System.Drawing.Point(12, 267)
        Me.rdoSyringe50ml.Name = "rdoSyringe50ml"
        Me.rdoSyringe50ml.Size = New System.Drawing.Size(50, 17)
        Me.rdoSyringe50ml.TabIndex = 12
        Me.rdoSyringe50ml.Tag = "50.0"
        Me.rdoSyringe50ml.Text = "50 ml"
        Me.rdoSyringe50ml.UseVisualStyleBackColor = True
        '
        'rdoSyringe25ml
        '
        Me.rdoSyringe25ml.AutoSize = True
        Me.rdoSyringe25ml.Location = New System.Drawing.Point(12, 247)
        Me.rdoSyringe25ml.Name = "rdoSyringe25ml"
        Me.rdoSyringe25ml.Size = New System.Drawing.Size(50, 17)
        Me.rdoSyringe25ml.TabIndex = 11
        Me.rdoSyringe25ml.Tag = "25.0"
        Me.rdoSyringe25ml.Text = "25 ml"
        Me.rdoSyringe25ml.UseVisualStyleBackColor = True
        '
        'rdoSyringe10ml
        '
        Me.rdoSyringe10ml.AutoSize = True
        Me.rdoSyringe10ml.Checked = True
        Me.rdoSyringe10ml.Location = New System.Drawing.Point(12, 227)
        Me.rdoSyringe10ml.Name = "rdoSyringe10ml"
        Me.rdoSyringe10ml.Size = New System.Drawing.Size(50, 17)
        Me.rdoSyringe10ml.TabIndex = 10
        Me.rdoSyringe10ml.TabStop = True
        Me.rdoSyringe10ml.Tag = "10.0"
        Me.rdoSyringe10ml.Text = "10 ml"
        Me.rdoSyringe10ml.UseVisualStyleBackColor = True
        '
        'rdoSyringe5ml
        '
        Me.rdoSyringe5ml.AutoSize = True
        Me.rdoSyringe5ml.Location = New System.Drawing.Point(12, 207)
        Me.rdoSyringe5ml.Name = "rdoSyringe5ml"
        Me.rdoSyringe5ml.Size = New System.Drawing.Size(44, 17)
        Me.rdoSyringe5ml.TabIndex = 9
        Me.rdoSyringe5ml.Tag = "5.0"
        Me.rdoSyringe5ml.Text = "5 ml"
        Me.rdoSyringe5ml.UseVisualStyleBackColor = True
        '
        'rdoSyringe2_5ml
        '
        Me.rdoSyringe2_5ml.AutoSize = True
        Me.rdoSyringe2_5ml.Location = New System.Drawing.Point(12, 186)
        Me.rdoSyringe2_5ml.Name = "rdoSyringe2_5ml"
        Me.rdoSyringe2_5ml.Size = New System.Drawing.Size(53, 17)
        Me.rdoSyringe2_5ml.TabIndex = 8
        Me.rdoSyringe2_5ml.Tag = "2.5"
        Me.rdoSyringe2_5ml.Text = "2.5 ml"
        Me.rdoSyringe2_5ml.UseVisualStyleBackColor = True
        '
        'rdoSyringe1_25ml
        '
        Me.rdoSyringe1_25ml.AutoSize = True
        Me.rdoSyringe1_25ml.Location = New System.Drawing.Point(12, 165)
        Me.rdoSyringe1_25ml.Name = "rdoSyringe1_25ml"
        Me.rdoSyringe1_25ml.Size = New System.Drawing.Size(59, 17)
        Me.rdoSyringe1_25ml.TabIndex = 7
        Me.rdoSyringe1_25ml.Tag = "1.25"
        Me.rdoSyringe1_25ml.Text = "1.25 ml"
        Me.rdoSyringe1_25ml.UseVisualStyleBackColor = True
        '
        'rdoSyringe1ml
        '
        Me.rdoSyringe1ml.AutoSize = True
        Me.rdoSyringe1ml.Location = New System.Drawing.Point(12, 144)
        Me.rdoSyringe1ml.Name = "rdoSyringe1ml"
        Me.rdoSyringe1ml.Size = New System.Drawing.Size(44, 17)
        Me.rdoSyringe1ml.TabIndex = 6
        Me.rdoSyringe1ml.Tag = "1.0"
        Me.rdoSyringe1ml.Text = "1 ml"
        Me.rdoSyringe1ml.UseVisualStyleBackColor = True
        '
        'rdoSyringe500ul
        '
        Me.rdoSyringe500ul.AutoSize = True
        Me.rdoSyringe500ul.Location = New System.Drawing.Point(12, 124)
        Me.rdoSyringe500ul.Name = "rdoSyringe500ul"
        Me.rdoSyringe500ul.Size = New System.Drawing.Size(54, 17)
        Me.rdoSyringe500ul.TabIndex = 5
        Me.rdoSyringe500ul.Tag = "0.5"
        Me.rdoSyringe500ul.Text = "500 ul"
        Me.rdoSyringe500ul.UseVisualStyleBackColor = True
        '
        'rdoSyringe250ul
        '
        Me.rdoSyringe250ul.AutoSize = True
        Me.rdoSyringe250ul.Location = New System.Drawing.Point(12, 104)
        Me.rdoSyringe250ul.Name = "rdoSyringe250ul"
        Me.rdoSyringe250ul.Size = New System.Drawing.Size(54, 17)
        Me.rdoSyringe250ul.TabIndex = 4
        Me.rdoSyringe250ul.Tag = "0.25"
        Me.rdoSyringe250ul.Text = "250 ul"
        Me.rdoSyringe250ul.UseVisualStyleBackColor = True
        '
        'rdoSyringe100ul
        '
        Me.rdoSyringe100ul.AutoSize = True
        Me.rdoSyringe100ul.Location = New System.Drawing.Point(12, 84)
        Me.rdoSyringe100ul.Name = "rdoSyringe100ul"
        Me.rdoSyringe100ul.Size = New System.Drawing.Size(54, 17)
        Me.rdoSyringe100ul.TabIndex = 3
        Me.rdoSyringe100ul.Tag = "0.1"
        Me.rdoSyringe100ul.Text = "100 ul"
        Me.rdoSyringe100ul.UseVisualStyleBackColor = True
        '
        'rdoSyringe50ul
        '
        Me.rdoSyringe50ul.AutoSize = True
        Me.rdoSyringe50ul.Location = New System.Drawing.Point(12, 64)
        Me.rdoSyringe50ul.Name = "rdoSyringe50ul"
        Me.rdoSyringe50ul.Size = New System.Drawing.Size(48, 17)
        Me.rdoSyringe50ul.TabIndex = 2
        Me.rdoSyringe50ul.Tag = "0.05"
        Me.rdoSyringe50ul.Text = "50 ul"
        Me.rdoSyringe50ul.UseVisualStyleBackColor = True
        '
        'rdoSyringe25ul
        '
        Me.rdoSyringe25ul.AutoSize = True
        Me.rdoSyringe25ul.Location = New System.Drawing.Point(12, 44)
        Me.rdoSyringe25ul.Name = "rdoSyringe25ul"
        Me.rdoSyringe25ul.Size = New System.Drawing.Size(48, 17)
        Me.rdoSyringe25ul.TabIndex = 1
        Me.rdoSyringe25ul.Tag = "0.025"
        Me.rdoSyringe25ul.Text = "25 ul"
        Me.rdoSyringe25ul.UseVisualStyleBackColor = True
        '
        'rdoSyringe10ul
        '
        Me.rdoSyringe10ul.AutoSize = True
        Me.rdoSyringe10ul.Location = New System.Drawing.Point(12, 24)
        Me.rdoSyringe10ul.Name = "rdoSyringe10ul"
        Me.rdoSyringe10ul.Size = New System.Drawing.Size(48, 17)
        Me.rdoSyringe10ul.TabIndex = 0
        Me.rdoSyringe10ul.Tag = "0.01"
        Me.rdoSyringe10ul.Text = "10 ul"
        Me.rdoSyringe10ul.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(231, 51)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(173, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Specify Syringe Size"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(276, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Step 2"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.SeaShell
        Me.GroupBox2.Controls.Add(Me.rdoValvePorts8)
        Me.GroupBox2.Controls.Add(Me.rdoValvePorts6)
        Me.GroupBox2.Controls.Add(Me.rdoValvePorts4)
        Me.GroupBox2.Controls.Add(Me.rdoValvePorts3)
        Me.GroupBox2.Location = New System.Drawing.Point(456, 105)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(99, 108)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Valve Positions"
        '
        'rdoValvePorts8
        '
        Me.rdoValvePorts8.AutoSize = True
        Me.rdoValvePorts8.Checked = True
        Me.rdoValvePorts8.Location = New System.Drawing.Point(12, 84)
        Me.rdoValvePorts8.Name = "rdoValvePorts8"
        Me.rdoValvePorts8.Size = New System.Drawing.Size(31, 17)
        Me.rdoValvePorts8.TabIndex = 4
        Me.rdoValvePorts8.TabStop = True
        Me.rdoValvePorts8.Tag = "8"
        Me.rdoValvePorts8.Text = "8"
        Me.rdoValvePorts8.UseVisualStyleBackColor = True
        '
        'rdoValvePorts6
        '
        Me.rdoValvePorts6.AutoSize = True
        Me.rdoValvePorts6.Location = New System.Drawing.Point(12, 64)
        Me.rdoValvePorts6.Name = "rdoValvePorts6"
        Me.rdoValvePorts6.Size = New System.Drawing.Size(31, 17)
        Me.rdoValvePorts6.TabIndex = 3
        Me.rdoValvePorts6.Tag = "6"
        Me.rdoValvePorts6.Text = "6"
        Me.rdoValvePorts6.UseVisualStyleBackColor = True
        '
        'rdoValvePorts4
        '
        Me.rdoValvePorts4.AutoSize = True
        Me.rdoValvePorts4.Location = New System.Drawing.Point(12, 44)
        Me.rdoValvePorts4.Name = "rdoValvePorts4"
        Me.rdoValvePorts4.Size = New System.Drawing.Size(31, 17)
        Me.rdoValvePorts4.TabIndex = 2
        Me.rdoValvePorts4.Tag = "4"
        Me.rdoValvePorts4.Text = "4"
        Me.rdoValvePorts4.UseVisualStyleBackColor = True
        '
        'rdoValvePorts3
        '
        Me.rdoValvePorts3.AutoSize = True
        Me.rdoValvePorts3.Location = New System.Drawing.Point(12, 24)
        Me.rdoValvePorts3.Name = "rdoValvePorts3"
        Me.rdoValvePorts3.Size = New System.Drawing.Size(31, 17)
        Me.rdoValvePorts3.TabIndex = 1
        Me.rdoValvePorts3.Tag = "3"
        Me.rdoValvePorts3.Text = "3"
        Me.rdoValvePorts3.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(474, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Step 3"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(429, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(166, 40)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Specify the Number" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "of Valve Ports"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Blue
        Me.Label5.Location = New System.Drawing.Point(687, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 20)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Step 4"
        '
        'bthHome
        '
        Me.bthHome.BackColor = System.Drawing.Color.Lime
        Me.bthHome.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bthHome.Location = New System.Drawing.Point(651, 57)
        Me.bthHome.Name = "bthHome"
        Me.bthHome.Size = New System.Drawing.Size(135, 66)
        Me.bthHome.TabIndex = 8
        Me.bthHome.Text = "Set Syringe Home Position"
        Me.bthHome.UseVisualStyleBackColor = False
        '
        'cbxAddress
        '
        Me.cbxAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxAddress.FormattingEnabled = True
        Me.cbxAddress.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16"})
        Me.cbxAddress.Location = New System.Drawing.Point(57, 108)
        Me.cbxAddress.Name = "cbxAddress"
        Me.cbxAddress.Size = New System.Drawing.Size(87, 24)
        Me.cbxAddress.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(69, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 20)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Step 1"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(27, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(154, 40)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Select the Pump's" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Address"
        '
        'lblHome
        '
        Me.lblHome.AutoSize = True
        Me.lblHome.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHome.ForeColor = System.Drawing.Color.Blue
        Me.lblHome.Location = New System.Drawing.Point(420, 279)
        Me.lblHome.Name = "lblHome"
        Me.lblHome.Size = New System.Drawing.Size(371, 37)
        Me.lblHome.TabIndex = 12
        Me.lblHome.Text = "Finding HOME Position"
        Me.lblHome.Visible = False
        '
        'frmNewSyringe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LemonChiffon
        Me.ClientSize = New System.Drawing.Size(816, 386)
        Me.Controls.Add(Me.lblHome)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cbxAddress)
        Me.Controls.Add(Me.bthHome)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmNewSyringe"
        Me.Text = "New Syringe Configuration"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoSyringe50ml As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSyringe25ml As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSyringe10ml As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSyringe5ml As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSyringe2_5ml As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSyringe1_25ml As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSyringe1ml As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSyringe500ul As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSyringe250ul As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSyringe100ul As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSyringe50ul As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSyringe25ul As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSyringe10ul As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoValvePorts8 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoValvePorts6 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoValvePorts4 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoValvePorts3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents bthHome As System.Windows.Forms.Button
    Friend WithEvents cbxAddress As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblHome As System.Windows.Forms.Label
End Class
