Imports System.IO.Ports

''' <summary>
''' Startup form that opens communications with the syringe pumps, scans addresses 1 to 16 and fills
''' dgvPumps with each found pump's address, syringe size and valve port count. The work starts from
''' a one-shot timer set in Load, and every pump call goes through MyPump, which holds frmMain's
''' pump object. Results go back to frmMain through InitializationSuccessFlag and
''' NewSyringeConfiguredFlag. Initialize, Exit and Configure New Syringe each close the form, but
''' the first-time configuration paths leave it open.
''' </summary>
Public Class frmInitialize
    Private WithEvents MyPump As ObdeVanDLL.SyringePumpDef
    Dim MyPort As New SerialPort
    Private WithEvents StartupTimer As New Timer

#Region " Form Operations "
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' WithEvents needs a class type, so this is the same pump object frmMain holds, not a
        ' copy.
        MyPump = frmMain.Pump
    End Sub

    Private Sub frmInitialize_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Sixteen rows are added up front so that Rows(mdl - 1) is valid for every address from 1
        ' to 16.
        dgvPumps.Rows.Add(16)
        Call DGVSupport.SizeTable(dgvPumps, 0, 0, False, False, False, 0, 0)
        Me.BringToFront()

        ' Deferring discovery to a timer lets Load finish and the form appear before the serial
        ' work begins.
        StartupTimer.Interval = 100
        StartupTimer.Start()
    End Sub

    Private Sub StartupTimer_Tick(sender As Object, e As EventArgs) Handles StartupTimer.Tick
        ' Stopping first makes the handler run only once.
        StartupTimer.Stop()

        If MyPump.OpenCommunications Then
            lblSerial.Visible = False
            If MyPump.TestMode Then
                ' Test mode only probes addresses 1 and 2, marks 3 to 16 as None and shows a fixed
                ' serial number.
                For mdl As Integer = 1 To 2
                    If MyPump.DiscoverModule(mdl) Then
                        dgvPumps.Rows(mdl - 1).Cells(0).Value = mdl.ToString
                        dgvPumps.Rows(mdl - 1).Cells(1).Value = Format(MyPump.SyrigeSize(mdl), "0.0")
                        dgvPumps.Rows(mdl - 1).Cells(2).Value = MyPump.PortCount(mdl).ToString
                        btnInit.Enabled = True
                    End If
                Next
                For mdl As Integer = 3 To 16 'Set value to None for other addresses
                    dgvPumps.Rows(mdl - 1).Cells(0).Value = mdl.ToString
                    dgvPumps.Rows(mdl - 1).Cells(1).Value = "None"
                Next
                lblSerialnumber.Text = "Serial Number : 10000"
            Else
                For mdl As Integer = 1 To 16
                    If MyPump.DiscoverModule(mdl) Then
                        dgvPumps.Rows(mdl - 1).Cells(0).Value = mdl.ToString
                        dgvPumps.Rows(mdl - 1).Cells(1).Value = Format(MyPump.SyrigeSize(mdl), "0.0")
                        dgvPumps.Rows(mdl - 1).Cells(2).Value = MyPump.PortCount(mdl).ToString
                        ' A pump whose StallPower user variable is not exactly 100.0 gets a yellow
                        ' address cell, and lblCurrent explains the marking.
                        If MyPump.ReadUserVariable(mdl, SyringePumpDef.UserVariable.StallPower) <> 100.0 Then
                            dgvPumps.Rows(mdl - 1).Cells(0).Style.BackColor = Color.Yellow
                            lblCurrent.Visible = True
                        End If
                    Else
                        dgvPumps.Rows(mdl - 1).Cells(0).Value = mdl.ToString
                        dgvPumps.Rows(mdl - 1).Cells(1).Value = "None"
                    End If
                    ' Keeps the form repainting while the sixteen addresses are probed one by one.
                    Application.DoEvents()
                Next
                For mdl As Integer = 1 To 16
                    ' Every row's size cell was set above, either to a size or to "None", so Value
                    ' is never Nothing here. The serial number is read from the lowest found
                    ' address.
                    If dgvPumps.Rows(mdl - 1).Cells(1).Value.ToString <> "None" Then
                        lblSerialnumber.Text = "Serial Number : " & MyPump.SerialNumber(mdl).ToString
                        Exit For
                    End If
                Next
                dgvPumps.Rows(0).Cells(0).Selected = False
                dgvPumps.Rows(15).Cells(0).Selected = True

            End If
        Else
            ' Failure is recorded before the prompts, so every exit from this branch leaves the
            ' flag False.
            frmMain.InitializationSuccessFlag = False
            MessageBox.Show($"Communications was not opened with the syringe pump.  Make sure the pump is powered up and connected to the PC using a USB cable.",
                                                  "Pump Not Detected",
                                                  MessageBoxButtons.OK,
                                                  MessageBoxIcon.Asterisk,
                                                  MessageBoxDefaultButton.Button1)
            If MessageBox.Show($"Are you initializing a new syringe pump?", "Initialize New Pump",
                                                               MessageBoxButtons.YesNo,
                                                               MessageBoxIcon.Question,
                                                               MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                ' The port is closed before first-time configuration, and only the File menu is
                ' enabled so the user can still exit.
                MyPump.CloseCommPort()
                MyPump.FirstTimeModuleConfiguration()
                mnuFile.Enabled = True
                Exit Sub
            Else
                Me.Close()
            End If
            Exit Sub
        End If
        ' Reached only when communications opened.
        btnInit.Enabled = True
        mnuFile.Enabled = True
        mnuConfiguration.Enabled = True
        frmMain.NewSyringeConfiguredFlag = False
    End Sub
#End Region

#Region " Menu Operations "
    Private Sub btnInit_Click(sender As Object, e As EventArgs) Handles btnInit.Click
        ' Hiding and disabling the controls first stops a second click while Initialize runs.
        btnInit.Visible = False
        mnuFile.Enabled = False
        mnuConfiguration.Enabled = False
        lblInit.Visible = True
        frmMain.InitializationSuccessFlag = MyPump.Initialize(0, 0)
        For addr As Integer = 1 To 16
            ' Only modules reported present get their speed reset.
            If MyPump.IsModulePresent(addr) Then MyPump.Speed(addr, 0) 'set default speed to 0.00
        Next
        Me.Close()
    End Sub

    Private Sub mnuInitExit_Click(sender As Object, e As EventArgs) Handles mnuInitExit.Click
        frmMain.InitializationSuccessFlag = False
        Me.Close()
    End Sub
#End Region

#Region " Adding a New Pump Operations "
    Private Sub mnuInitialize_Click(sender As Object, e As EventArgs) Handles mnuInitialize.Click
        MyPump.CloseCommPort()
        MyPump.FirstTimeModuleConfiguration()
    End Sub

    Private Sub btnNewSyringe_Click(sender As Object, e As EventArgs) Handles btnNewSyringe.Click
        Dim NewSyringe As New frmNewSyringe()
        ' The flag is set to True whatever the dialog returns.
        NewSyringe.ShowDialog()
        NewSyringe.Dispose()
        frmMain.NewSyringeConfiguredFlag = True
        Me.Close()
    End Sub

#End Region
End Class
