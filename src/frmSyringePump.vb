Option Explicit On

Imports ObdeVanDLL

Public Class frmSyringePump

    '*** Declarations ***'
    Private ThisSyringePump As SyringePumpDef
    ''' <summary>
    ''' Address of the pump last picked in lsbPump, set when the selection changes and used by
    ''' SaveData and the three Setup menu actions.
    ''' </summary>
    Private SelectedAddress As Integer
    '**********************************************************************************************************************************'

    '*** Constructors ***'
    Sub New(ByRef mySystem As SyringePumpDef)
        ' This call is required by the designer

        ThisSyringePump = mySystem

        ' Add any initialization after the InitializeComponent() call.
        InitializeComponent()

        ' Pump addresses run from 1 to 16, and each present module becomes an item such as "Pump
        ' 3". The handlers later turn that text back into the number with ExtractNumberFromString,
        ' so the item format and the parsing must stay in step.
        Dim i As Integer
        For i = 1 To 16
            If ThisSyringePump.IsModulePresent(i) Then
                lsbPump.Items.Add("Pump " & i.ToString)
            End If
        Next

        'Confirm successful communications with each connected pump.
        For i = 1 To 16
            If ThisSyringePump.IsModulePresent(i) Then
                ' Each pump that fails the test gets its own error box, and the form still opens
                ' afterward with every present pump listed.
                If Not ThisSyringePump.TestConnection(i, False) Then
                    MessageBox.Show("Serial communications was not successful with pump address " & i.ToString & "." &
                                vbCrLf & "Verify that power to the pump is on and that the correct serial port is selected." &
                                vbCrLf & "For a new configuration to take effect, you must enter the systems configuration information, exit, and then restart the software.",
                                "Pump Communication Error",
                                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End If
            End If
        Next i

        ' Runs last because it selects the first list item, which needs the list already filled.
        InitializeForm()

    End Sub

    Private Sub InitializeForm()
        ' Setting the index raises lsbPump_SelectedIndexChanged through its Handles clause, which
        ' loads the first pump's values and options into the controls and sets SelectedAddress.
        ' With no module present the list is empty and nothing is selected.
        If lsbPump.Items.Count > 0 Then lsbPump.SelectedIndex = 0
        Application.DoEvents()

        ' Save's visibility serves as the unsaved-changes flag, read by FormClosing, so it starts
        ' hidden.
        btnSave.Visible = False

        ' The change handlers are attached only after the first pump's values are loaded above, so
        ' filling the fields does not count as an edit.
        AddHandler lsbSyringeSize.SelectedIndexChanged, AddressOf lsbSyringeSize_SelectedIndexChanged
        AddHandler lsbValvePorts.SelectedIndexChanged, AddressOf lsbValvePorts_SelectedIndexChanged
        AddHandler txbPAW.TextChanged, AddressOf txbPAW_TextChanged
        AddHandler txbDefaultSpeed.TextChanged, AddressOf txbDefaultSpeed_TextChanged
        AddHandler txbBLS.TextChanged, AddressOf txbBLS_TextChanged
        AddHandler txbHomePort.TextChanged, AddressOf txbHomePort_TextChanged

    End Sub
    '**********************************************************************************************************************************'

    '*** Form Selection changed ***'
    Private Sub lsbPump_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsbPump.SelectedIndexChanged

        ' Edits not yet saved belong to the pump selected before (SelectedAddress), and are offered
        ' for saving to it before the new pump's values replace them.
        If btnSave.Visible = True Then
            If MessageBox.Show("Do you want to save changes to the syringe pump definition before selecting another pump?", "Save Changes",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                SaveData()
            End If
        End If

        Try
            ' Loads the chosen pump's stored settings into the editing controls. Any exception in
            ' this block falls back to the default values in the Catch.
            Dim address As Integer
            address = GeneralCode.ExtractNumberFromString(lsbPump.SelectedItem.ToString)
            SelectedAddress = address

            ' Matches the stored size, in ml, exactly against the list's values. For example 2.5
            ' selects index 9, "2.5 ml". A size not listed here leaves the previous selection
            ' unchanged.
            Select Case ThisSyringePump.SyringeSize(address)
                Case Is = 0
                    lsbSyringeSize.SelectedIndex = 0
                Case Is = 0.01
                    lsbSyringeSize.SelectedIndex = 1
                Case Is = 0.025
                    lsbSyringeSize.SelectedIndex = 2
                Case Is = 0.05
                    lsbSyringeSize.SelectedIndex = 3
                Case Is = 0.1
                    lsbSyringeSize.SelectedIndex = 4
                Case Is = 0.25
                    lsbSyringeSize.SelectedIndex = 5
                Case Is = 0.5
                    lsbSyringeSize.SelectedIndex = 6
                Case Is = 1.0
                    lsbSyringeSize.SelectedIndex = 7
                Case Is = 1.25
                    lsbSyringeSize.SelectedIndex = 8
                Case Is = 2.5
                    lsbSyringeSize.SelectedIndex = 9
                Case Is = 5.0
                    lsbSyringeSize.SelectedIndex = 10
                Case Is = 10.0
                    lsbSyringeSize.SelectedIndex = 11
                Case Is = 25.0
                    lsbSyringeSize.SelectedIndex = 12
                Case Is = 50.0
                    lsbSyringeSize.SelectedIndex = 13
            End Select

            ' Valve port counts 3, 4, 6 and 8 map to list indices 0 to 3. Any other count keeps
            ' the earlier selection.
            Select Case ThisSyringePump.PortCount(address)
                Case Is = 3
                    lsbValvePorts.SelectedIndex = 0
                Case Is = 4
                    lsbValvePorts.SelectedIndex = 1
                Case Is = 6
                    lsbValvePorts.SelectedIndex = 2
                Case Is = 8
                    lsbValvePorts.SelectedIndex = 3
            End Select

            txbPAW.Text = ThisSyringePump.PAW(address).ToString
            ' Shows the speed with two decimals, so 62.5 appears as "62.50".
            txbDefaultSpeed.Text = Format(ThisSyringePump.DefaultSpeed(address), "0.00")
            txbBLS.Text = ThisSyringePump.BackLashSteps(address).ToString
            txbHomePort.Text = ThisSyringePump.HomePort(address).ToString
            ckbIO.Checked = ThisSyringePump.IsIO_OptionInstalled(address)
            ckbOutlet.Checked = ThisSyringePump.Is120vOutlet_OptionInstalled(address)

        Catch ex As Exception
            ' Fallback values used when reading the pump fails. txbBLS is not reset here and keeps
            ' its last text.
            lsbSyringeSize.SelectedIndex = 0
            lsbValvePorts.SelectedIndex = 0
            txbPAW.Text = "0"
            txbDefaultSpeed.Text = "5000"
            txbHomePort.Text = "1"
        End Try

        ' Loading a pump's values is not an edit.
        btnSave.Visible = False
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' This handler and the five below only mark the form as edited by showing Save. Nothing is
    ''' written to the pump until SaveData runs.
    ''' </summary>
    Private Sub lsbSyringeSize_SelectedIndexChanged(sender As Object, e As EventArgs)

        btnSave.Visible = True

    End Sub

    Private Sub lsbValvePorts_SelectedIndexChanged(sender As Object, e As EventArgs)

        btnSave.Visible = True

    End Sub

    Private Sub txbPAW_TextChanged(sender As Object, e As EventArgs)

        btnSave.Visible = True

    End Sub

    Private Sub txbDefaultSpeed_TextChanged(sender As Object, e As EventArgs)

        btnSave.Visible = True

    End Sub

    Private Sub txbBLS_TextChanged(sender As Object, e As EventArgs)

        btnSave.Visible = True

    End Sub

    Private Sub txbHomePort_TextChanged(sender As Object, e As EventArgs)

        btnSave.Visible = True

    End Sub

    '*******************************************************************************************************************************'

    '*** Close Forms ***'
    Private Sub mnuFormClose_Click(sender As Object, e As EventArgs) Handles mnuFormClose.Click
        Me.Close()
    End Sub

    Private Sub frmSyringePump_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' If Save is still visible, there are edits that SaveData has not yet stored. Answering No
        ' closes the form without writing them.
        If btnSave.Visible = True Then
            If MessageBox.Show("Do you want to save changes to the syringe pump definition before closing?", "Save Changes",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                SaveData()
            End If
        End If

    End Sub
    '*********************************************************************************************************************************'

    '*** Save The Data ***'
    Public Sub SaveData()
        Dim address As Integer
        ' The pump whose values the controls hold, for example 5 for "Pump 5".
        address = SelectedAddress

        ' Turns the list position back into a size in ml. For example index 4 stores 0.1, which is
        ' 100 ul.
        Select Case lsbSyringeSize.SelectedIndex
            Case Is = 0 'None
                ThisSyringePump.SetSyringeSize(address, 0)
            Case Is = 1 '10 ul
                ThisSyringePump.SetSyringeSize(address, 0.01)
            Case Is = 2 '25 ul
                ThisSyringePump.SetSyringeSize(address, 0.025)
            Case Is = 3 '50 ul
                ThisSyringePump.SetSyringeSize(address, 0.05)
            Case Is = 4 '100 ul
                ThisSyringePump.SetSyringeSize(address, 0.1)
            Case Is = 5 '250 ul
                ThisSyringePump.SetSyringeSize(address, 0.25)
            Case Is = 6 '500 ul
                ThisSyringePump.SetSyringeSize(address, 0.5)
            Case Is = 7 '1 ml
                ThisSyringePump.SetSyringeSize(address, 1.0)
            Case Is = 8 '1.25 ml
                ThisSyringePump.SetSyringeSize(address, 1.25)
            Case Is = 9 '2.5 ml
                ThisSyringePump.SetSyringeSize(address, 2.5)
            Case Is = 10 ' 5 ml
                ThisSyringePump.SetSyringeSize(address, 5.0)
            Case Is = 11 ' 10 ml
                ThisSyringePump.SetSyringeSize(address, 10.0)
            Case Is = 12 ' 25 ml
                ThisSyringePump.SetSyringeSize(address, 25.0)
            Case Is = 13 ' 50 ml
                ThisSyringePump.SetSyringeSize(address, 50.0)
        End Select

        ' Inverse of the port lookup in lsbPump_SelectedIndexChanged: index 2 stores 6 ports.
        Select Case lsbValvePorts.SelectedIndex
            Case Is = 0
                ThisSyringePump.SetPortCount(address, 3)
            Case Is = 1
                ThisSyringePump.SetPortCount(address, 4)
            Case Is = 2
                ThisSyringePump.SetPortCount(address, 6)
            Case Is = 3
                ThisSyringePump.SetPortCount(address, 8)
        End Select

        ' The delay is accepted only as a whole number from 0 to 120000 ms. Invalid text is
        ' cleared and the stored value is left unchanged.
        If GeneralCode.IsInteger(txbPAW.Text, 0, 120000) = True Then
            ThisSyringePump.PAW(address) = txbPAW.Text
        Else
            txbPAW.Text = ""
        End If

        ' Speed may be fractional, from 0 to 10000, so "62.50" is stored while "abc" clears the
        ' box.
        If GeneralCode.IsDouble(txbDefaultSpeed.Text, 0, 10000) = True Then
            ThisSyringePump.DefaultSpeed(address) = txbDefaultSpeed.Text
        Else
            txbDefaultSpeed.Text = ""
        End If

        ' Backlash steps accept any non-negative Int32.
        If GeneralCode.IsInteger(txbBLS.Text, 0, Int32.MaxValue) = True Then
            ThisSyringePump.BackLashSteps(address) = txbBLS.Text
        Else
            txbBLS.Text = ""
        End If

        ' The home port must be a whole number; other text is cleared and the stored value is
        ' left unchanged.
        If GeneralCode.IsInteger(txbHomePort.Text, Int32.MinValue, Int32.MaxValue) = True Then
            ThisSyringePump.HomePort(address) = txbHomePort.Text
        Else
            txbHomePort.Text = ""
        End If

        ' Must come last. Clearing an invalid field above raises its TextChanged handler, which
        ' shows Save again, and this line hides it after that.
        btnSave.Visible = False

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveData()
    End Sub

    '*******************************************************************************************************************************'

    '*** Menu Items ***'
    Private Sub mnuChangeSyringe_Click(sender As Object, e As EventArgs) Handles mnuSyringeHomePosition.Click
        If MessageBox.Show("This proceedure allows the user to replace the syringe or distribution valve.  This should only be performed when a new syringe or valve is installed or there is an air gap in the current syringes' plunger position." & vbCrLf &
                           "Do you want to proceed?", "Set Syringe Home Position", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

            ' Locks the form and both menus while the pump is being handled, so no other setting
            ' or action can run mid-procedure.
            gbxPumpConfig.Enabled = False
            mnuForm.Enabled = False
            mnuSetup.Enabled = False

            ' The valve is moved first and then the syringe is driven to its load position, before
            ' the user is asked to swap parts.
            ThisSyringePump.MoveValveToParallelPosition(SelectedAddress)
            ThisSyringePump.MoveSyringeToLoadPosition(SelectedAddress)

SyringeInstalled:

            MessageBox.Show("Remove and replace the syringe and valve now.   Click OK AFTER the syringe or valve has been replaced.",
                            "Replace Syringe or Valve", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Answering No goes back to the replace instruction. The loop repeats until the user
            ' confirms the new parts are fitted.
            If MessageBox.Show("Are the new syirnge or valve installed now?   Do not proceed until the new syringe or valve are fully installed",
                               "Syringe and Valve Installation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                GoTo CheckInputPositions
            Else
                GoTo SyringeInstalled
            End If

CheckInputPositions:

            ' Records the home position only after the user has confirmed the new parts are in
            ' place.
            ThisSyringePump.SetHomePosition(SelectedAddress)

            MessageBox.Show("The software must be exited and restarted for the new values to take effect.", "Restart System", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

        End If

        ' Reached whether or not the user agreed to start, so the controls are always unlocked
        ' again.
        gbxPumpConfig.Enabled = True
        mnuForm.Enabled = True
        mnuSetup.Enabled = True

    End Sub

    Private Sub mnuStall_Click(sender As Object, e As EventArgs) Handles mnuStall.Click

        Dim response As DialogResult
        Dim StallPercent As String

        response = MessageBox.Show("This adjusts the amount of current that's used to drive the plunger of the syringe.  The current used to drive the plunger determines at what pressure it will stall in the event that the outlet line becomes blocked." & vbCrLf &
                                   "Other factor that affect stall pressure is the size of the syringe and the delivery rate." & vbCrLf &
                                   "It is not possible to set a pressure at which the syringe will stall, but the amount of current driving the syringe can be limited." & vbCrLf &
                                   "Do you want to limit the maximum current used to drive the syrigne plunger?",
                                   "Limit Syringe Current", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

        ' Every path writes StallPower. Answering No stores 100, the same value shown as the
        ' default in the input box.
        If response = DialogResult.Yes Then
            StallPercent = InputBox("Enter the percent maximum current used to driver the syringe plunger.   This will change the stall pressure." & vbCrLf &
                            "Range: 20-100",
                            "Set Maximum Plunger Current", "100")
            ' Entries from 20 to 100 are saved as given, so "50" stores 50. Anything else,
            ' including "150" or a cancelled box, stores 100.
            If GeneralCode.IsInteger(StallPercent, 20, 100) Then
                ThisSyringePump.SaveUserVariable(SelectedAddress, SyringePumpDef.UserVariable.StallPower, CInt(StallPercent))
            Else
                ThisSyringePump.SaveUserVariable(SelectedAddress, SyringePumpDef.UserVariable.StallPower, 100)
            End If
        Else
            ThisSyringePump.SaveUserVariable(SelectedAddress, SyringePumpDef.UserVariable.StallPower, 100)
        End If

    End Sub

    Private Sub mnuChangeAddress_Click(sender As Object, e As EventArgs) Handles mnuChangeAddress.Click

        Dim response As DialogResult

        response = MessageBox.Show("Are you sure you want to change the pumps address.  This will be a permanent change.",
                                   "Change Address", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)

        Dim InputInt As String
        Dim valid As Boolean
        ' Only Yes continues. No and Cancel both leave the address unchanged.
        If response = DialogResult.Yes Then
            InputInt = InputBox("Enter the new pump address.  Range= 1 to 16", "Pump Address", "")
            valid = GeneralCode.IsInteger(InputInt, 1, 16)

            ' An entry outside 1 to 16 is ignored without a message. After a change, the pump list
            ' and SelectedAddress show the new address.
            If valid = True Then
                ThisSyringePump.ChangeModuleAddress(SelectedAddress, CInt(InputInt))
                SelectedAddress = CInt(InputInt)
                lsbPump.Items(lsbPump.SelectedIndex) = "Pump " & SelectedAddress.ToString
            End If
        End If

    End Sub

    '*********************************************************************************************************************************'

End Class
