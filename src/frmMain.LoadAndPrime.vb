Imports System.IO.Ports
Imports System.IO
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports ObdeVanDLL
Partial Public Class frmMain
    Inherits Form


    Private WithEvents pHStatTabTimer As New Timer
    Public WithEvents AnalogPort As New SerialPort
    Private WithEvents CalibrationTimer As New Timer
    Public WithEvents Pump As New SyringePumpDef(Nothing) 'Syringe pump
    ''' <summary>
    ''' When False, TabControl1_Deselecting cancels every tab switch, so the user stays on the
    ''' current page until this is set back to True.
    ''' </summary>
    Public AllowTabToChange As Boolean = True
    Public NumAdditionsToSigplot As String 'Number of additions to plot in the SIGPLOT file

    Private WithEvents TCTimer As New Timer
    ''' <summary>
    ''' Built from the user's Documents folder, and frmMain_Load hands it to CreateDataFileFolders
    ''' before any pump or tab is set up.
    ''' </summary>
    Public DefaultPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\RALNOLIO Scientific"

    ''' <summary>
    ''' Its interval is set to 100 ms in InitTimedAdditionControls. Each tick re-estimates the
    ''' delivered volume and redraws the pump picture.
    ''' </summary>
    Private WithEvents TATimer As New Timer
    ''' <summary>
    ''' Screen position passed to DrawPump on every TATimer tick for the pump drawn on the first tab
    ''' page.
    ''' </summary>
    Public TAPumpDrawLocation As New Point(576, 104)
    Private WithEvents PATimer As New Timer
    Private WithEvents PASecondsTimer As New Timer
    Public WithEvents PBCommPort As New SerialPort
    Public pHstatPortOpen As Boolean
    Private WithEvents PBTimer As New Timer
    Private TempLog As New MyTempLog
    Dim DisplayThread As System.Threading.Thread

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Application load and close"
    Private Sub frmMain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Holding Shift while the form loads puts the shared Pump object into TestMode. Any other
        ' start clears TestMode explicitly.
        If My.Computer.Keyboard.ShiftKeyDown Then
            Pump.TestMode = True
        Else
            Pump.TestMode = False
        End If

        ' Tabs stay disabled until startup succeeds. They are re-enabled only near the end of the
        ' Try block, so any early exit or exception leaves them off while the form closes.
        TabControl1.Enabled = False
        Try

            AbortRequest = False

            CreateDataFileFolders(DefaultPath)

            MenuStrip1.Visible = True
            MenuStrip2.Visible = True
            MenuStrip3.Visible = True
            MenuStrip4.Visible = True
            MenuStrip5.Visible = True
            MenuStrip6.Visible = True
            MenuStrip8.Visible = True
            MenuStrip9.Visible = True

            TabTimedAddition.BackColor = Color.LightSkyBlue
            TabMultiReagent.BackColor = Color.CornflowerBlue
            tabConcurrentAddition.BackColor = Color.Gainsboro
            tabParallelAddition.BackColor = Color.Wheat
            tabProgramBuilder.BackColor = Color.Gainsboro
            tabManualControl.BackColor = Color.Thistle
            tabUserSuggested.BackColor = Color.Honeydew

            ' The modal dialog runs first; NewSyringeConfiguredFlag and InitializationSuccessFlag
            ' are read only after it returns.
            Dim frmInitialize1 As New frmInitialize
            frmInitialize1.ShowDialog()
            ' Disposed at once, so no path below leaves it undisposed.
            frmInitialize1.Dispose()


            ' A new syringe configuration ends the session at once: the form closes and none of
            ' the Init routines below run.
            If NewSyringeConfiguredFlag Then MessageBox.Show("The application must exit and then be restarted for these changes to take effect.", "Restart Software", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) : Me.Close() : Exit Sub

            If InitializationSuccessFlag Then
                InitTimedAdditionControls()
                InitMultiReagentControls()
                InitConcurrentAdditionControls()
                InitParallelAdditionControls()
                InitManualControlControls()
                InitUserSuggestedControls()
                InitTemperatureControls()
                InitProgramBuilderControls()
                InitAnalogControls()
            Else
                MessageBox.Show("An error occured on startup.  Make sure that all pumps in the system are powered on and connected to the PC with a USB cord.", "Pump Startup Error", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Me.Close()
                Exit Sub
            End If
            TabControl1.Enabled = True
            GlobalAbortFlag = False
            ' Selecting the first prime pump fires cbxPrimePump_SelectedIndexChanged, which
            ' shows that pump's current port in cbxPrimePort.
            cbxPrimePump.SelectedIndex = 0

            ' The second infusion pump group is enabled only when at least two modules were found.
            If Pump.TotalModules >= 2 Then
                gbxInfPump2.Enabled = True
            End If
        Catch ex As Exception
            ' Any exception during startup gets the same generic message and closes the form.
            MessageBox.Show("An error occured on startup.  Make sure the pump is powered on and connected to the PC with a USB cord.", "Pump Startup Error", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Me.Close()
        End Try

    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Terminate is attempted only when a pump is present, and its exceptions are ignored.
        ' Closing then always goes on to stop TCTimer and remove the temperature controller.
        If Pump.IsPresent Then
            Try
                Pump.Terminate(0)
            Catch ex As Exception

            End Try
        End If
        TCTimer.Stop()
        ' Cont is checked because DeleteController can only be called when a controller object
        ' exists.
        If MyTC.Cont IsNot Nothing Then
            MyTC.Cont.DeleteController()
        End If
    End Sub


    ''' <summary>
    ''' One handler serves the Exit item in every tab's menu. Me.Close then runs
    ''' frmMain_FormClosing, which stops the pump.
    ''' </summary>
    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles _
              mnuMRExit.Click, mnuTAExit.Click, mnuPBExit.Click, mnuPAExit.Click, mnuCAExit.Click, mnuInfExit.Click, _
              mnuPMExit.Click, mnuUSExit.Click
        Me.Close()
    End Sub

    Private Sub mnuAbout_Click(sender As Object, e As EventArgs) Handles _
              mnuMRAbout.Click, mnuTAAboutJKEM.Click, mnuPBAboutJkem.Click, mnuPAAbout.Click, mnuCAAbout.Click, _
              mnuPMAbout.Click, mnuUSAbout.Click
        ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is disposed
        ' explicitly after it returns.
        Dim frmAb As New frmAbout
        frmAb.ShowDialog()
        frmAb.Dispose()
    End Sub


#End Region

#Region "Form Load Code"

    ''' <summary>
    ''' Fills a combobox with the port letters of a pump
    ''' </summary>
    Public Sub LoadComboBoxes(ByRef mybox As ComboBox, address As Integer)
        ' A, B and C are always added, and PortCount adds further letters. For example, PortCount
        ' 6 gives A to F. Any count that matches no Case leaves only A to C. An item's index is
        ' the port number minus 1, which the rest of the form relies on (CurrentPort - 1,
        ' SelectedIndex + 1).
        mybox.Items.Clear()
        mybox.Items.Add("A")
        mybox.Items.Add("B")
        mybox.Items.Add("C")
        Select Case Pump.PortCount(address)
            Case 4
                mybox.Items.Add("D")
            Case 5
                mybox.Items.Add("D")
                mybox.Items.Add("E")
            Case 6
                mybox.Items.Add("D")
                mybox.Items.Add("E")
                mybox.Items.Add("F")
            Case 7
                mybox.Items.Add("D")
                mybox.Items.Add("E")
                mybox.Items.Add("F")
                mybox.Items.Add("G")
            Case 8
                mybox.Items.Add("D")
                mybox.Items.Add("E")
                mybox.Items.Add("F")
                mybox.Items.Add("G")
                mybox.Items.Add("H")
        End Select
    End Sub

    ''' <summary>
    ''' Fills a datagridview combobox cell with the port letters of a pump
    ''' </summary>
    Public Sub LoaddgvComboBoxes(ByRef mybox As DataGridViewComboBoxCell, address As Integer)
        ' Same letter rules as LoadComboBoxes, applied to the items of a DataGridView combo cell
        ' so grid rows use the same index-to-port mapping.
        mybox.Items.Clear()
        mybox.Items.Add("A")
        mybox.Items.Add("B")
        mybox.Items.Add("C")
        Select Case Pump.PortCount(address)
            Case 4
                mybox.Items.Add("D")
            Case 5
                mybox.Items.Add("D")
                mybox.Items.Add("E")
            Case 6
                mybox.Items.Add("D")
                mybox.Items.Add("E")
                mybox.Items.Add("F")
            Case 7
                mybox.Items.Add("D")
                mybox.Items.Add("E")
                mybox.Items.Add("F")
                mybox.Items.Add("G")
            Case 8
                mybox.Items.Add("D")
                mybox.Items.Add("E")
                mybox.Items.Add("F")
                mybox.Items.Add("G")
                mybox.Items.Add("H")
        End Select
    End Sub

    ''' <summary>
    ''' Puts a list of all present pumps into the displed listboxes
    ''' </summary>
    Public Sub LoadPumpListBox()
        ' Checks addresses 1 to 16 and appends one "Address n" line for each present module.
        ' BeginUpdate/EndUpdate stop a redraw after each item. Existing items are not cleared
        ' first.
        Dim i As Integer
        lsbMyPumps.BeginUpdate()
        For i = 1 To 16
            If Pump.IsModulePresent(i) Then
                lsbMyPumps.Items.Add("Address " & i.ToString)
            End If
        Next
        lsbMyPumps.EndUpdate()
    End Sub

#End Region

#Region "Pump specific events"
    ''' <summary>
    ''' One handler for every tab's prime button. The caption decides whether the shared prime group
    ''' box opens or closes, and all captions change together so every tab shows the same state.
    ''' </summary>
    Private Sub btnTAPrime_Click(sender As Object, e As EventArgs) Handles btnTAPrime.Click, btnMRPrime.Click, btnPAPrime.Click, btnPBPrime.Click, btnpHPrime.Click, btnCAPrime.Click, btnUserPrime.Click
        If DirectCast(sender, Button).Text.Contains("Close") Then
            Call ClosePrimeBox()
        Else
            If cbxPrimePump.SelectedIndex >= 0 Then
                ' Ports count from 1 and indexes from 0, so port 3 becomes index 2. Once
                ' InitTimedAdditionControls has added its handler, setting this index also sends a
                ' Port command to the pump. The address is the number in the selected item's text.
                Dim AddressNum As Integer = ExtractNumberFromString(cbxPrimePump.SelectedItem.ToString)
                cbxPrimePort.SelectedIndex = Pump.CurrentPort(AddressNum) - 1
                txbPrimeSpeed.Text = Format(Pump.CurrentSpeed(AddressNum), "0.00")
            Else
                cbxPrimePort.SelectedIndex = -1
                txbPrimeSpeed.Text = ""
            End If
            txbPrimeDispenseVol.Text = ""
            txbPrimeWithdrawVol.Text = ""
            btnTAPrime.Text = "Close Prime Screen"
            btnMRPrime.Text = "Close Prime Screen"
            btnPAPrime.Text = "Close Prime Screen"
            btnPBPrime.Text = "Close Prime Screen"
            btnpHPrime.Text = "Close Prime Screen"
            btnCAPrime.Text = "Close Prime Screen"
            btnUserPrime.Text = "Close Prime Screen"
            gbxPrime.Visible = True
            ' Opening the prime box from the pH tab marks both pHstatData pumps as primed, even
            ' before any prime move is made.
            If DirectCast(sender, Button).Name = "btnpHPrime" Then
                pHstatData.Pump1Data.BeenPrimed = True
                pHstatData.Pump2Data.BeenPrimed = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores every prime button caption so the next click opens the box again; the prime
    ''' controls themselves are left as they are.
    ''' </summary>
    Public Sub ClosePrimeBox()
        btnTAPrime.Text = "Prime Pump and Lines"
        btnMRPrime.Text = "Prime Pump and Lines"
        btnPAPrime.Text = "Prime Pump and Lines"
        btnPBPrime.Text = "Prime Pump and Lines"
        btnpHPrime.Text = "Prime Pump and Lines"
        btnCAPrime.Text = "Prime Pump and Lines"
        btnUserPrime.Text = "Prime Pump and Lines"
        gbxPrime.Visible = False
    End Sub
    ''' <summary>
    ''' The speed is sent only when IsDouble accepts the text within 0 and Double.MaxValue. The
    ''' address is the number taken from the selected item's text, so item "2" gives address 2.
    ''' </summary>
    Private Sub btnPrimeSpeed_Click(sender As Object, e As EventArgs) Handles btnPrimeSpeed.Click
        If IsDouble(txbPrimeSpeed.Text, 0, Double.MaxValue) Then
            Dim AddressNum As Integer = ExtractNumberFromString(cbxPrimePump.SelectedItem.ToString)
            Pump.Speed(AddressNum, txbPrimeSpeed.Text)
        End If
    End Sub

    ''' <summary>
    ''' Prime controls are disabled for the whole move. The loop polls IsReady every 50 ms. A Stop
    ''' click only sets TerminateRequested, and the next pass sends Terminate and then keeps waiting
    ''' for IsReady before re-enabling the controls.
    ''' </summary>
    Private Sub btnPrimeHome_Click(sender As Object, e As EventArgs) Handles btnPrimeHome.Click
        Call ChangePrimeControls(0)
        Dim AddressNum As Integer = ExtractNumberFromString(cbxPrimePump.SelectedItem.ToString)
        btnPrimeStop.Visible = True
        Pump.Home(AddressNum, False, False)
        ' The flag is cleared after the move starts, so a stop request left over from an earlier
        ' run cannot end this move at once.
        TerminateRequested = False
        Do 'It's not done
            DelayMS(50)
            If TerminateRequested Then
                Pump.Terminate(AddressNum)
                TerminateRequested = False
                btnPrimeStop.Visible = False
            End If
        Loop Until Pump.IsReady(AddressNum)
        btnPrimeStop.Visible = False
        Call ChangePrimeControls(1)
    End Sub

    ''' <summary>
    ''' Same disable, poll and terminate pattern as the home move, around a Fill command.
    ''' </summary>
    Private Sub btnPrimeFill_Click(sender As Object, e As EventArgs) Handles btnPrimeFill.Click
        Call ChangePrimeControls(0)

        Dim AddressNum As Integer = ExtractNumberFromString(cbxPrimePump.SelectedItem.ToString)
        btnPrimeStop.Visible = True
        Pump.Fill(AddressNum, False)
        TerminateRequested = False
        Do 'It's not done
            DelayMS(50)
            If TerminateRequested Then
                Pump.Terminate(AddressNum)
                TerminateRequested = False
                btnPrimeStop.Visible = False
            End If
        Loop Until Pump.IsReady(AddressNum)
        btnPrimeStop.Visible = False
        Call ChangePrimeControls(1)
    End Sub

    Private Sub btnPrimeWithdraw_Click(sender As Object, e As EventArgs) Handles btnPrimeWithdraw.Click
        ' Nothing moves unless the volume is at least 0.0001. The text itself is passed to
        ' Withdraw unchanged.
        If IsDouble(txbPrimeWithdrawVol.Text, 0.0001, Double.MaxValue) Then
            Call ChangePrimeControls(0)

            Dim AddressNum As Integer = ExtractNumberFromString(cbxPrimePump.SelectedItem.ToString)
            btnPrimeStop.Visible = True
            Pump.Withdraw(AddressNum, txbPrimeWithdrawVol.Text, False)
            TerminateRequested = False
            Do
                DelayMS(50)
                If TerminateRequested Then
                    Pump.Terminate(AddressNum)
                    TerminateRequested = False
                    btnPrimeStop.Visible = False
                End If
            Loop Until Pump.IsReady(AddressNum)
            btnPrimeStop.Visible = False
            Call ChangePrimeControls(1)
        End If
    End Sub

    Private Sub btnPrimeDispense_Click(sender As Object, e As EventArgs) Handles btnPrimeDispense.Click
        ' Here Dispense is sent before the Stop button appears, and TerminateRequested is cleared
        ' both before the wait loop and after it.
        If IsDouble(txbPrimeDispenseVol.Text, 0.0001, Double.MaxValue) Then
            Call ChangePrimeControls(0)
            Dim AddressNum As Integer = ExtractNumberFromString(cbxPrimePump.SelectedItem.ToString)
            Pump.Dispense(AddressNum, txbPrimeDispenseVol.Text, False)
            btnPrimeStop.Visible = True
            TerminateRequested = False
            Do
                DelayMS(50)
                If TerminateRequested Then
                    Pump.Terminate(AddressNum)
                    TerminateRequested = False
                    btnPrimeStop.Visible = False
                End If
            Loop Until Pump.IsReady(AddressNum)
            btnPrimeStop.Visible = False
            TerminateRequested = False
            Call ChangePrimeControls(1)
        End If
    End Sub
    ''' <summary>
    ''' Only raises the flag. Whichever prime wait loop is running sends Terminate on its next 50 ms
    ''' pass.
    ''' </summary>
    Private Sub btnPrimeStop_Click(sender As Object, e As EventArgs) Handles btnPrimeStop.Click
        TerminateRequested = True
    End Sub
    ''' <summary>
    ''' Attached with AddHandler in InitTimedAdditionControls rather than Handles. The port number
    ''' is index + 1. Any exception, such as no pump being selected, is ignored.
    ''' </summary>
    Private Sub cbxPrimePort_SelectedIndexChanged(sender As Object, e As EventArgs)
        Try

            Dim AddressNum As Integer = ExtractNumberFromString(cbxPrimePump.SelectedItem.ToString)
            Pump.Port(AddressNum, cbxPrimePort.SelectedIndex + 1, True)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Shows the chosen pump's current port. Because the port box handler is attached, this also
    ''' sends that same port back to the pump. Errors are ignored.
    ''' </summary>
    Private Sub cbxPrimePump_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxPrimePump.SelectedIndexChanged
        Try
            Dim AddressNum As Integer = ExtractNumberFromString(cbxPrimePump.SelectedItem.ToString)
            cbxPrimePort.SelectedIndex = Pump.CurrentPort(AddressNum) - 1
        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' Changes the control states of the Prime section of the screen
    ''' </summary>
    ''' <param name="state">0 is disabled, 1 is enabled</param>
    ''' <remarks></remarks>
    Public Sub ChangePrimeControls(state As Integer)
        ' Only 0 disables; any other value enables the prime controls. The Stop button is not in
        ' this set.
        If state = 0 Then

            cbxPrimePump.Enabled = False
            cbxPrimePort.Enabled = False
            btnPrimeSpeed.Enabled = False
            btnPrimeHome.Enabled = False
            btnPrimeFill.Enabled = False
            btnPrimeDispense.Enabled = False
            btnPrimeWithdraw.Enabled = False
        Else
            cbxPrimePump.Enabled = True
            cbxPrimePort.Enabled = True
            btnPrimeSpeed.Enabled = True
            btnPrimeHome.Enabled = True
            btnPrimeFill.Enabled = True
            btnPrimeDispense.Enabled = True
            btnPrimeWithdraw.Enabled = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Runs before the tab changes. A cancelled switch skips the resets below. Otherwise the prime
    ''' pump goes back to the first entry, the prime port is cleared and the delivered-volume text
    ''' is emptied.
    ''' </summary>
    Private Sub TabControl1_Deselecting(sender As Object, e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Deselecting
        If AllowTabToChange = False Then
            e.Cancel = True
            Exit Sub
        End If

        cbxPrimePump.SelectedIndex = 0
        cbxPrimePort.SelectedIndex = -1
        cbxMC_Port.SelectedIndex = 0
        txbTA_Delivered_ml.Text = ""
    End Sub

    ''' <summary>
    ''' On every switch PBTimer is stopped and pHstatData is told to stop, and then MyMeter is moved
    ''' to a fixed spot that depends on the new tab. A tab whose Name matches none of these strings
    ''' leaves the meter where it was.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' This code moves the tempController window to the different parent windows
        PBTimer.Stop()
        btnShowpH.Visible = True
        BlockpHStatTabTimerStart = False

        pHstatData.StopTimerFlag = True
        lblInfSolutionpH.Text = "Solution pH :"
        ' The names are compared with exact case, so "TabTimedAddition" and "TabMultiReagent" must
        ' keep their capital T while the other tab names start lower case.
        If TabControl1.SelectedTab.Name = "TabTimedAddition" Then
            If MyTC.IsPresent Then
                MyTC.Cont.MyMeter.Location = New Point(288, 514)
                MyTC.Cont.MyMeter.DisplayMeterPhoto()
            End If
        ElseIf TabControl1.SelectedTab.Name = "TabMultiReagent" Then
            If MyTC.IsPresent Then
                MyTC.Cont.MyMeter.Location = New Point(30, 374)
                MyTC.Cont.MyMeter.DisplayMeterPhoto()
            End If
        ElseIf TabControl1.SelectedTab.Name = "tabConcurrentAddition" Then
            If MyTC.IsPresent Then
                MyTC.Cont.MyMeter.Location = New Point(1100, 60)
                MyTC.Cont.MyMeter.DisplayMeterPhoto()
            End If
        ElseIf TabControl1.SelectedTab.Name = "tabParallelAddition" Then
            If MyTC.IsPresent Then
                MyTC.Cont.MyMeter.Location = New Point(20, 390)
                MyTC.Cont.MyMeter.DisplayMeterPhoto()
            End If
        ElseIf TabControl1.SelectedTab.Name = "tabProgramBuilder" Then
            If MyTC.IsPresent Then
                MyTC.Cont.MyMeter.Location = New Point(20, 420)
                MyTC.Cont.MyMeter.DisplayMeterPhoto()
            End If
        ElseIf TabControl1.SelectedTab.Name = "tabManualControl" Then
            If MyTC.IsPresent Then
                MyTC.Cont.MyMeter.Location = New Point(774, 70)
                MyTC.Cont.MyMeter.DisplayMeterPhoto()
            End If
        ElseIf TabControl1.SelectedTab.Name = "tabAnalog" Then
            If MyTC.IsPresent Then
                MyTC.Cont.MyMeter.Location = New Point(1040, 86)
                MyTC.Cont.MyMeter.DisplayMeterPhoto()
            End If
        ElseIf TabControl1.SelectedTab.Name = "tabUserSuggested" Then
            If MyTC.IsPresent Then
                MyTC.Cont.MyMeter.Location = New Point(30, 350)
                MyTC.Cont.MyMeter.DisplayMeterPhoto()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends Terminate(0), as form closing does, re-enables the File menu and sets GlobalAbortFlag,
    ''' which frmMain_Load clears at startup.
    ''' </summary>
    Private Sub mnuTA_Abort_Click(sender As Object, e As EventArgs) Handles mnuTA_Abort.Click
        ' Stop pump
        Pump.Terminate(0)

        ' Enable Control Buttons in menu bar
        mnutaFile.Enabled = True

        GlobalAbortFlag = True
    End Sub


    ''' <summary>
    ''' Disables every page and then re-enables the given one. The order matters: the passed page
    ''' must be enabled after the loop that disabled it.
    ''' </summary>
    Sub LockTabPages(ByRef unLockedTab As TabPage)
        Dim tab As TabPage
        For Each tab In TabControl1.TabPages
            tab.Enabled = False
        Next
        unLockedTab.Enabled = True
    End Sub

    ''' <summary>
    ''' Re-enables every page, undoing LockTabPages whichever page it left open.
    ''' </summary>
    Sub UnlockTabpages()
        Dim tab As TabPage
        For Each tab In TabControl1.TabPages
            tab.Enabled = True
        Next
    End Sub

#Region "Pump Initialization"

    ''' <summary>
    ''' Empties each pump that still holds liquid through a port chosen by the user.
    ''' </summary>
    ''' <remarks></remarks>
    Sub CheckForEmpty()
        ' For each present module whose CurrentVolume is above zero, the user is asked for a port.
        ' Only a whole number from 1 to that pump's PortCount is accepted; anything else skips
        ' that pump. The speed is raised to at least twice SyrigeSize (size 5 gives 10 when the
        ' current speed is lower). Then the port is set and Home sends the contents out.
        Dim i As Integer
        For i = 1 To 16
            If Pump.IsModulePresent(i) Then
                If Pump.CurrentVolume(i) > 0.0 Then
                    Dim EmptyPort As String = InputBox("Empty Pump " & i.ToString & " on what port? [Enter 1-" & Pump.PortCount(i) & "]", "Select Dispense Port")
                    If IsInteger(EmptyPort, 1, Pump.PortCount(i)) Then
                        If Pump.CurrentSpeed(i) < Pump.SyrigeSize(i) * 2 Then Pump.Speed(i, Pump.SyrigeSize(i) * 2)
                        Pump.Port(i, EmptyPort, True)
                        Pump.Home(i, False, False)
                    End If
                End If
            End If
        Next
    End Sub

#End Region

#Region "Timed Addition"

    ''' <summary>
    ''' With one module, only the first present address goes into lsbTAPump1 and the prime list.
    ''' With several, every present address fills both pump lists. lsbTAPump2 then defaults to index
    ''' 1, which needs at least two entries. Selecting index 0 fires
    ''' lsbTAPump1_SelectedIndexChanged, which loads the port letters.
    ''' </summary>
    Public Sub InitTimedAdditionControls()
        Dim i As Integer
        If Pump.TotalModules = 1 Then
            For i = 1 To 16
                If Pump.IsModulePresent(i) Then
                    lsbTAPump1.Items.Add("Address " & i.ToString)
                    cbxPrimePump.Items.Add(i.ToString)
                    Exit For
                End If
            Next
            lsbTAPump1.SelectedIndex = 0
        Else
            cbxTADualAddition.Enabled = True
            For i = 1 To 16
                If Pump.IsModulePresent(i) Then
                    lsbTAPump1.Items.Add("Address " & i.ToString)
                    lsbTAPump2.Items.Add("Address " & i.ToString)
                    cbxPrimePump.Items.Add(i.ToString)
                End If
            Next
            lsbTAPump1.SelectedIndex = 0
            lsbTAPump2.SelectedIndex = 1
            cbxTADualAddition.Visible = True
        End If
        TimedLogData.IsActive = False
        mnuTimedLogging.Checked = False
        TATimer.Interval = 100
        ' Attached only here, after the lists are filled, so the port box changes made while
        ' loading send no Port commands to the pump.
        AddHandler Me.cbxPrimePort.SelectedIndexChanged, AddressOf cbxPrimePort_SelectedIndexChanged
    End Sub

    Private Sub TATimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TATimer.Tick
        ' The estimate is the minutes since VolumeStartTime times the current speed of
        ' PumpInMotion, plus ConfirmedVoume_ml. For example, 2.5 min at 0.4 ml/min with 1.000 ml
        ' confirmed shows 2.000. It is calculated from elapsed time, not read back as a volume
        ' from the pump.
        Dim TotalVolumeDispensed As Double = (Now.Subtract(TAData.VolumeStartTime).TotalMinutes * Pump.CurrentSpeed(TAData.PumpInMotion)) + TAData.ConfirmedVoume_ml
        txbTA_Delivered_ml.Text = Format(TotalVolumeDispensed, "0.000")
        DrawPump(TabControl1.TabPages(0), 10, TAPumpDrawLocation, 100)
    End Sub

    Private Sub lsbTAPump1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsbTAPump1.SelectedIndexChanged
        ' Loads the chosen pump's port letters into the inlet, outlet, flush and prime boxes. The
        ' defaults are inlet A, outlet B and flush C, which always exist because every box gets at
        ' least three letters.
        Dim AddressNum As Integer = ExtractNumberFromString(lsbTAPump1.SelectedItem.ToString)
        LoadComboBoxes(cbxTA_InletPort, AddressNum)
        LoadComboBoxes(cbxTA_OutletPort, AddressNum)
        LoadComboBoxes(cbxTA_FlushPort, AddressNum)
        LoadComboBoxes(cbxPrimePort, AddressNum)

        cbxTA_InletPort.SelectedIndex = 0
        cbxTA_OutletPort.SelectedIndex = 1
        cbxTA_FlushPort.SelectedIndex = 2
        cbxPrimePort.SelectedIndex = -1

        ' The fill rate starts at the pump's DefaultSpeed. The number of decimal places grows as
        ' the minimum rate shrinks so it stays readable. For example, 0.0025 shows with four
        ' places, 0.00025 with five, and anything below 0.0001 with six.
        txbTAFillRate_mlmin.Text = Format(Pump.DefaultSpeed(AddressNum), "0.000")
        Dim mintempval As Double = Pump.MinimumRate(AddressNum)
        If mintempval >= 0.001 Then
            lblTAMinRate.Text = "Minimum Rate = " & Format(mintempval, "0.0000") & " ml/min"
            lblTANote.Text = "Range: " & Format(Pump.MinimumRate(AddressNum), "0.0000") & " to " & Format(Pump.MaximumRate(AddressNum), "0.00") & " ml/min"
        ElseIf mintempval >= 0.0001 Then
            lblTAMinRate.Text = "Minimum Rate = " & Format(mintempval, "0.00000") & " ml/min"
            lblTANote.Text = "Range: " & Format(Pump.MinimumRate(AddressNum), "0.00000") & " to " & Format(Pump.MaximumRate(AddressNum), "0.00") & " ml/min"
        Else
            lblTAMinRate.Text = "Minimum Rate = " & Format(mintempval, "0.000000") & " ml/min"
            lblTANote.Text = "Range: " & Format(Pump.MinimumRate(AddressNum), "0.000000") & " to " & Format(Pump.MaximumRate(AddressNum), "0.00") & " ml/min"
        End If
        lblTAMaxRate.Text = "Maximum Rate = " & Format(Pump.MaximumRate(AddressNum), "0.00") & " ml/min"
    End Sub


#End Region


End Class
