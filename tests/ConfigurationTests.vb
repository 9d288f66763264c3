''' <summary>
''' The pump configuration dialog (Manual Control, Configuration, frmSyringePump) and its Setup
''' menu, and the startup dialog's Configure New Syringe and Initialize New Pump, opened again in
''' the running program. Every test puts the stand-in modules back as they started: addresses 1
''' and 2, 10 ml, 8 ports, factory values, syringes empty at home.
''' </summary>
Public Class ConfigurationTests
    Implements IDisposable

    Private ReadOnly main As ObdeVan.frmMain = App.Form

    ''' <summary>
    ''' Dispose runs after each test, since xUnit builds a new instance for every test. It closes
    ''' leftover boxes first, then reopens the line if it is closed. Next it returns a moved module
    ''' to address 2. Last it rewrites modules 1 and 2 to the values the next test expects.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseLeftovers()
        Dim pump As SyringePumpDef = main.Pump
        If Not pump.IsPresent Then
            ' A test that ended with the line closed: open it again as the startup dialog does.
            pump.OpenCommunications()
            ' Addresses 1 through 16 are probed, the same range the address prompt in
            ' ChangeThePumpAddressMovesTheModuleAndBack offers.
            For a As Integer = 1 To 16
                pump.DiscoverModule(a)
            Next
        End If
        ' The address test moves module 2 to address 5. If it fails before moving it back, this
        ' returns the module. The move happens only while address 2 is free, so two modules are
        ' never put on one address.
        If pump.IsModulePresent(5) AndAlso Not pump.IsModulePresent(2) Then pump.ChangeModuleAddress(5, 2)
        ' The restore runs on the program's thread through UI, like the tests' own reads of dialog
        ' controls.
        UI(Sub()
               For a As Integer = 1 To 2
                   pump.Terminate(a)
                   ' The size is written only when it differs, so a module already holding 10 ml
                   ' gets no write.
                   If pump.SyringeSize(a) <> 10.0 Then pump.SetSyringeSize(a, 10.0)
                   ' These are the values TheDialogLoadsEachPumpsValuesAndSavesAChange reads back
                   ' as "0", "62.50", "0" and "1" for PAW, default speed, backlash and home port.
                   pump.SetPortCount(a, 8)
                   pump.PAW(a) = 0
                   pump.DefaultSpeed(a) = 62.5
                   pump.BackLashSteps(a) = 0
                   pump.HomePort(a) = 1
                   ' StallPower 100 keeps the startup dialog from marking the row. With 60,
                   ' InitializeNewPump finds module 1's cell yellow and lblCurrent shown.
                   pump.SaveUserVariable(a, SyringePumpDef.UserVariable.StallPower, 100)
                   ' Port 0 is where the change-syringe sequence parks the valve, so the valve is
                   ' turned back to port 1 before homing.
                   If pump.CurrentPort(a) < 1 Then pump.Port(a, 1, True)
                   ' The plunger homes at speed 300, and the speed is then put back to 0 before
                   ' the next test.
                   pump.Speed(a, 300)
                   pump.Home(a, True)
                   pump.Speed(a, 0)
               Next
           End Sub)
        ' Both flags are what the startup-dialog tests assert on: one is set by a new syringe, the
        ' other is cleared by File, Exit. They go back to their starting values here.
        main.NewSyringeConfiguredFlag = False
        main.InitializationSuccessFlag = True
    End Sub

    ''' <summary>Ends any box or dialog a failed test left open, newest first: a box is answered
    ''' Yes or OK (so a loop that repeats on No ends), a dialog is closed unsaved.</summary>
    Private Sub CloseLeftovers()
        ' At most 20 rounds, each pausing 300 ms so a click or close takes effect before the list
        ' is read again. A form that never closes ends the loop instead of holding Dispose
        ' forever.
        For round As Integer = 1 To 20
            Dim left As List(Of Form) = OpenForms.Where(Function(x) x IsNot main).ToList
            If left.Count = 0 Then Return
            ' Only one form is handled per round, because answering it can open or close others,
            ' so the list is rebuilt each round.
            Dim f As Form = left.Last
            Post(Sub()
                     Dim shown As IEnumerable(Of Button) = Buttons(f)
                     ' Captions are compared with ampersands removed, so a mnemonic caption such
                     ' as "&Yes" still matches. Yes is tried before OK.
                     Dim choice As Button = shown.FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                     If choice Is Nothing Then choice = shown.FirstOrDefault(Function(b) b.Text.Replace("&", "") = "OK")
                     If choice IsNot Nothing Then
                         choice.PerformClick()
                     Else
                         ' btnSave is visible while an edit is unsaved, as the first two tests
                         ' assert. It is hidden here before Close, the state the dialog is in
                         ' after a save.
                         If TypeOf f Is ObdeVan.frmSyringePump Then DirectCast(f, ObdeVan.frmSyringePump).btnSave.Visible = False
                         f.Close()
                     End If
                 End Sub)
            Threading.Thread.Sleep(300)
        Next
    End Sub

    ''' <summary>Opens Manual Control, Configuration, Pump Configuration and selects a pump.</summary>
    Private Function OpenConfiguration(pumpItem As String) As ObdeVan.frmSyringePump
        ' The Pump Configuration menu belongs to the Manual Control tab, so the tab is shown
        ' first.
        ShowTab("tabManualControl")
        ' The click is posted without waiting for it to return, and the loop below finds the
        ' dialog instead of taking it from the click.
        Post(Sub() main.mnuPumpConfig.PerformClick())
        Dim dialog As ObdeVan.frmSyringePump = Nothing
        ' The lambda stores the found dialog in the outer variable. It succeeds only once the
        ' dialog is Visible, so the pump is not selected before the form shows.
        WaitUntil(Function()
                      dialog = OpenForms.OfType(Of ObdeVan.frmSyringePump).FirstOrDefault
                      Return dialog IsNot Nothing AndAlso UI(Function() dialog.Visible)
                  End Function, 20, "the pump configuration dialog")
        ' Items read "Pump " plus the address, so after an address change the second item is "Pump
        ' 5".
        UI(Sub() dialog.lsbPump.SelectedItem = pumpItem)
        Return dialog
    End Function

    ''' <summary>Form, Close; answers No if it asks to save.</summary>
    Private Sub CloseConfiguration(dialog As ObdeVan.frmSyringePump)
        ' The close is posted because it may raise a save prompt. Each poll answers No if that
        ' prompt is up, discarding the edits, until no frmSyringePump is open.
        Post(Sub() dialog.mnuFormClose.PerformClick())
        WaitUntil(Function()
                      If OpenBox("Do you want to save changes") IsNot Nothing Then Answer("Do you want to save changes", "No")
                      Return Not OpenForms.OfType(Of ObdeVan.frmSyringePump).Any
                  End Function, 10, "the pump configuration dialog to close")
    End Sub

    ''' <summary>Opens a new startup dialog on the program's thread and waits for its probe.</summary>
    Private Function OpenStartupDialog() As ObdeVan.frmInitialize
        ' ShowDialog runs in a posted call, so this method goes on while the dialog is open. The
        ' dialog is disposed once ShowDialog returns.
        Post(Sub()
                 Dim startup As New ObdeVan.frmInitialize
                 startup.ShowDialog()
                 startup.Dispose()
             End Sub)
        Dim dialog As ObdeVan.frmInitialize = Nothing
        WaitUntil(Function()
                      dialog = OpenForms.OfType(Of ObdeVan.frmInitialize).FirstOrDefault
                      ' btnInit becoming enabled marks the end of the dialog's probe for modules,
                      ' allowing up to 30 seconds.
                      Return dialog IsNot Nothing AndAlso UI(Function() dialog.btnInit.Enabled)
                  End Function, 30, "the startup dialog to find the pumps")
        Return dialog
    End Function

    <Fact>
    Public Sub TheDialogLoadsEachPumpsValuesAndSavesAChange()
        ' Both pumps get the same values except PAW, which is 0 and 250. Switching the list from
        ' Pump 1 to Pump 2 therefore shows whether the fields reload for each pump.
        For a As Integer = 1 To 2
            main.Pump.DefaultSpeed(a) = 62.5
            main.Pump.BackLashSteps(a) = 0
            main.Pump.HomePort(a) = 1
        Next
        main.Pump.PAW(1) = 0
        main.Pump.PAW(2) = 250
        Dim dialog As ObdeVan.frmSyringePump = OpenConfiguration("Pump 1")
        UI(Sub()
               Assert.Equal({"Pump 1", "Pump 2"}, dialog.lsbPump.Items.Cast(Of Object).Select(Function(i) i.ToString))
               Assert.Equal(11, dialog.lsbSyringeSize.SelectedIndex)
               Assert.Equal(3, dialog.lsbValvePorts.SelectedIndex)
               Assert.Equal("0", dialog.txbPAW.Text)
               ' The default speed shows two decimals, "62.50", while the other fields show whole
               ' numbers.
               Assert.Equal("62.50", dialog.txbDefaultSpeed.Text)
               Assert.Equal("0", dialog.txbBLS.Text)
               Assert.Equal("1", dialog.txbHomePort.Text)
               Assert.True(dialog.ckbIO.Checked)
               Assert.True(dialog.ckbOutlet.Checked)
               dialog.lsbPump.SelectedItem = "Pump 2"
               Assert.Equal("250", dialog.txbPAW.Text)

               dialog.txbPAW.Text = "0"
               dialog.txbDefaultSpeed.Text = "50"
               dialog.txbBLS.Text = "4"
               Assert.True(dialog.btnSave.Visible)
               ' The save hides btnSave and writes only to the pump selected, Pump 2. Pump 1's
               ' default speed stays 62.5.
               dialog.btnSave.PerformClick()
               Assert.False(dialog.btnSave.Visible)
           End Sub)
        Assert.Equal(0, main.Pump.PAW(2))
        Assert.Equal(50.0, main.Pump.DefaultSpeed(2))
        Assert.Equal(4, main.Pump.BackLashSteps(2))
        Assert.Equal(62.5, main.Pump.DefaultSpeed(1))

        ' An unsaved edit is offered for saving when the dialog closes.
        UI(Sub()
               ' These edits restore pump 2's starting values but are left unsaved. Closing
               ' therefore raises the save prompt, and Yes writes them.
               dialog.txbDefaultSpeed.Text = "62.5"
               dialog.txbBLS.Text = "0"
           End Sub)
        Post(Sub() dialog.mnuFormClose.PerformClick())
        Answer("Do you want to save changes to the syringe pump definition before closing?", "Yes")
        WaitUntil(Function() Not OpenForms.OfType(Of ObdeVan.frmSyringePump).Any, 10, "the dialog to close")
        Assert.Equal(62.5, main.Pump.DefaultSpeed(2))
        Assert.Equal(0, main.Pump.BackLashSteps(2))
    End Sub

    <Fact>
    Public Sub EditsAreOfferedForSavingToTheirOwnPumpAndEachFieldIsStoredAsChosen()
        ' With no module found the dialog still opens, with no pump listed.
        UI(Sub()
               ' A definition built from Nothing finds no module, so the list is empty. Using
               ' disposes the dialog without showing it.
               Using empty As New ObdeVan.frmSyringePump(New SyringePumpDef(Nothing))
                   Assert.Equal(0, empty.lsbPump.Items.Count)
               End Using
           End Sub)
        main.Pump.PAW(2) = 0
        Dim dialog As ObdeVan.frmSyringePump = OpenConfiguration("Pump 1")
        ' An edit to pump 1, then pump 2 picked: the edit is offered for saving to pump 1, and
        ' pump 2's values come in unedited.
        UI(Sub() dialog.txbPAW.Text = "300")
        ' The selection is posted because picking another pump with an unsaved edit raises a
        ' prompt that waits for an answer.
        Post(Sub() dialog.lsbPump.SelectedItem = "Pump 2")
        Answer("Do you want to save changes to the syringe pump definition", "Yes")
        WaitUntil(Function() UI(Function() dialog.txbPAW.Text = "0"), 5, "pump 2's values")
        ' The 300 is stored to pump 1, the pump being edited when Pump 2 was picked. Pump 2's PAW
        ' stays 0.
        Assert.Equal({300, 0}, {main.Pump.PAW(1), main.Pump.PAW(2)})
        Assert.False(UI(Function() dialog.btnSave.Visible))
        ' The home port alone is an edit; one that is no number is cleared, not stored.
        UI(Sub()
               ' "x" is not a number, so the save clears the box and pump 2's home port stays 1.
               dialog.txbHomePort.Text = "x"
               Assert.True(dialog.btnSave.Visible)
               dialog.btnSave.PerformClick()
               Assert.Equal("", dialog.txbHomePort.Text)
           End Sub)
        Assert.Equal(1, main.Pump.HomePort(2))
        ' None as the syringe size stores no syringe.
        UI(Sub()
               dialog.lsbSyringeSize.SelectedIndex = 0
               dialog.btnSave.PerformClick()
           End Sub)
        Assert.Equal(0.0, main.Pump.SyringeSize(2))
        CloseConfiguration(dialog)
    End Sub

    <Fact>
    Public Sub ChangeSyringeOrValveParksTheValveLoadsThePlungerAndSetsHome()
        Dim dialog As ObdeVan.frmSyringePump = OpenConfiguration("Pump 2")
        Post(Sub() dialog.mnuSyringeHomePosition.PerformClick())
        Answer("This proceedure allows the user to replace the syringe or distribution valve", "Yes")
        WaitUntil(Function() OpenForms.Any(Function(f) Describe(f).Contains("Remove and replace the syringe and valve now")), 20, "the replace instruction")
        ' The valve is in its service position and the plunger at full stroke while parts change.
        Assert.Equal(0, main.Pump.CurrentPort(2))
        ' Full stroke equals the 10 ml syringe size that Dispose restores.
        Assert.Equal(10.0, main.Pump.CurrentVolume(2))
        Assert.False(UI(Function() dialog.gbxPumpConfig.Enabled))
        Answer("Remove and replace the syringe and valve now", "OK")
        ' No repeats the instruction.
        Answer("Are the new syirnge or valve installed now?", "No")
        Answer("Remove and replace the syringe and valve now", "OK")
        Answer("Are the new syirnge or valve installed now?", "Yes")
        ' After the restart notice the plunger is home at 0 ml and pump 2 is ready. Pump 1 is
        ' untouched, still empty.
        Answer("The software must be exited and restarted", "OK")
        WaitUntil(Function() UI(Function() dialog.gbxPumpConfig.Enabled), 10, "the dialog to unlock")
        Assert.Equal(0.0, main.Pump.CurrentVolume(2))
        Assert.True(main.Pump.IsReady(2))
        Assert.Equal(0.0, main.Pump.CurrentVolume(1))
        CloseConfiguration(dialog)
    End Sub

    <Fact>
    Public Sub AdjustPlungerStallValueStoresTheCurrentAndNoStoresFullPower()
        Dim dialog As ObdeVan.frmSyringePump = OpenConfiguration("Pump 2")
        Post(Sub() dialog.mnuStall.PerformClick())
        Answer("This adjusts the amount of current", "Yes")
        Answer("Range: 20-100", "OK", "50")
        WaitUntil(Function() main.Pump.ReadUserVariable(2, SyringePumpDef.UserVariable.StallPower) = 50, 5, "StallPower 50")
        ' Only the selected pump 2 takes the 50; pump 1 keeps 100.
        Assert.Equal(100.0, main.Pump.ReadUserVariable(1, SyringePumpDef.UserVariable.StallPower))
        Post(Sub() dialog.mnuStall.PerformClick())
        Answer("This adjusts the amount of current", "No")
        ' Answering No writes 100, full power, rather than leaving the earlier 50 in place.
        WaitUntil(Function() main.Pump.ReadUserVariable(2, SyringePumpDef.UserVariable.StallPower) = 100, 5, "StallPower 100")
        CloseConfiguration(dialog)
    End Sub

    <Fact>
    Public Sub ChangeThePumpAddressMovesTheModuleAndBack()
        Dim dialog As ObdeVan.frmSyringePump = OpenConfiguration("Pump 2")
        Post(Sub() dialog.mnuChangeAddress.PerformClick())
        Answer("Are you sure you want to change the pumps address", "Yes")
        Answer("Enter the new pump address.  Range= 1 to 16", "OK", "5")
        ' IsModulePresent is polled for up to 5 seconds. Afterwards the old address no longer
        ' answers TestConnection.
        WaitUntil(Function() main.Pump.IsModulePresent(5), 5, "the module at address 5")
        Assert.False(main.Pump.IsModulePresent(2))
        Assert.True(main.Pump.TestConnection(5, False))
        Assert.False(main.Pump.TestConnection(2, False))
        CloseConfiguration(dialog)

        ' Opened again, the dialog lists the module at its new address; change it back from there.
        dialog = OpenConfiguration("Pump 5")
        Assert.Equal({"Pump 1", "Pump 5"}, UI(Function() dialog.lsbPump.Items.Cast(Of Object).Select(Function(i) i.ToString).ToArray))
        Post(Sub() dialog.mnuChangeAddress.PerformClick())
        Answer("Are you sure you want to change the pumps address", "Yes")
        Answer("Enter the new pump address.  Range= 1 to 16", "OK", "2")
        WaitUntil(Function() main.Pump.IsModulePresent(2), 5, "the module back at address 2")
        Assert.False(main.Pump.IsModulePresent(5))
        Assert.True(main.Pump.TestConnection(2, False))
        CloseConfiguration(dialog)
    End Sub

    <Fact>
    Public Sub ConfigureNewSyringeStoresSizeAndPortsAndSetsHome()
        ' Withdrawing 1 ml moves the plunger off home, so the 0 ml checked at the end shows that
        ' the new-syringe sequence homed it.
        main.Pump.Speed(2, 300)
        main.Pump.Withdraw(2, 1, True)
        Dim startup As ObdeVan.frmInitialize = OpenStartupDialog()
        Post(Sub() startup.btnNewSyringe.PerformClick())
        Dim fitting As ObdeVan.frmNewSyringe = Nothing
        WaitUntil(Function()
                      fitting = OpenForms.OfType(Of ObdeVan.frmNewSyringe).FirstOrDefault
                      Return fitting IsNot Nothing AndAlso UI(Function() fitting.Visible)
                  End Function, 10, "the new syringe dialog")
        UI(Sub()
               ' Index 1 picks the module that the asserts below find as pump 2. Pump 1 keeps its
               ' 10 ml.
               fitting.cbxAddress.SelectedIndex = 1
               fitting.rdoSyringe5ml.Checked = True
               fitting.rdoValvePorts6.Checked = True
           End Sub)
        Post(Sub() fitting.bthHome.PerformClick())
        Answer("Turn the pump upside down", "OK")
        Answer("Is the syringe plunger at the top of the syringe now?", "Yes")
        Answer("If the syringe plunger is at the HOME position", "OK")
        ' Ending the home sequence closes both the new-syringe dialog and the startup dialog
        ' behind it.
        WaitUntil(Function() Not OpenForms.OfType(Of ObdeVan.frmNewSyringe).Any AndAlso Not OpenForms.OfType(Of ObdeVan.frmInitialize).Any, 10, "both dialogs to close")
        Assert.Equal(5.0, main.Pump.SyringeSize(2))
        Assert.Equal(6, main.Pump.PortCount(2))
        Assert.Equal(0.0, main.Pump.CurrentVolume(2))
        Assert.Equal(10.0, main.Pump.SyringeSize(1))
        Assert.True(main.NewSyringeConfiguredFlag)
    End Sub

    <Fact>
    Public Sub InitializeNewPumpWritesFactorySettingsAndTheNextStartFindsThePumps()
        ' Backlash 9 on pump 2 and stall power 60 on pump 1 are non-factory values that Initialize
        ' New Pump must overwrite.
        main.Pump.BackLashSteps(2) = 9
        main.Pump.SaveUserVariable(1, SyringePumpDef.UserVariable.StallPower, 60)
        Dim startup As ObdeVan.frmInitialize = OpenStartupDialog()
        UI(Sub()
               ' The startup table marks a module whose plunger current is not full power.
               Assert.Equal(Color.Yellow, startup.dgvPumps.Rows(0).Cells(0).Style.BackColor)
               Assert.True(startup.lblCurrent.Visible)
               Assert.Equal("2", startup.dgvPumps.Rows(1).Cells(0).Value.ToString)
           End Sub)
        Post(Sub() startup.mnuInitialize.PerformClick())
        ' Answer returns the box's text, which lists the addresses written, "1, 2".
        Dim text As String = Answer("Factory settings were written", "OK")
        Assert.Contains("1, 2", text)
        ' The dialog stays open; File, Exit leaves it.
        Assert.True(OpenForms.Contains(startup))
        Post(Sub() startup.mnuInitExit.PerformClick())
        WaitUntil(Function() Not OpenForms.OfType(Of ObdeVan.frmInitialize).Any, 10, "the startup dialog to close")
        ' File, Exit leaves the flag False. A later Initialize Pump from the next startup dialog
        ' sets it True again.
        Assert.False(main.InitializationSuccessFlag)

        ' The next start finds the modules with their factory values.
        startup = OpenStartupDialog()
        ' lblCurrent is hidden now because the factory write set stall power back to 100.
        UI(Sub() Assert.False(startup.lblCurrent.Visible))
        Post(Sub() startup.btnInit.PerformClick())
        WaitUntil(Function() Not OpenForms.OfType(Of ObdeVan.frmInitialize).Any, 20, "Initialize Pump to close the startup dialog")
        Assert.True(main.InitializationSuccessFlag)
        Assert.True(main.Pump.IsPresent)
        Assert.Equal(0, main.Pump.BackLashSteps(2))
        Assert.Equal(100.0, main.Pump.ReadUserVariable(1, SyringePumpDef.UserVariable.StallPower))
    End Sub

End Class
