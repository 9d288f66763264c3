Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the mouse is released over the command list. It first finds the installed pump
    ''' modules, then branches on the selected item's text, prompts for any arguments, checks
    ''' them against limits, and writes the finished step text through AddCommand. In every
    ''' branch all prompting and checking happens before the first AddCommand call, so a
    ''' rejected or cancelled entry ends the method with the program unchanged.
    ''' </summary>
    Private Sub lsbPBInput_MouseUp(sender As Object, e As MouseEventArgs) Handles lsbPBInput.MouseUp
        'This subroutine handles the selection of a command chosen 
        'from the list of commands availabe in the Pump Builder.

        ' Under Mono the list still holds the mouse capture here, so clicks on the prompts
        ' below (input panel, output and input pickers) would come back as new MouseUps.
        lsbPBInput.Capture = False

        Dim Cmd As String
        ' Holds the parsed volume for Dispense, Withdraw and DispenseAll. The temperature
        ' branches also reuse it to hold the entered temperature.
        Dim Volume As Double
        ' Index of the first module that reports present while scanning 1 to 16. As an Integer
        ' it starts at 0 and stays 0 if no module reports present.
        Dim Pump1 As Integer
        ' Index of a second module. When it is 0, the volume, port and speed checks test
        ' against Pump1's limits only.
        Dim Pump2 As Integer
        ' Result of the range checks. Each branch sets it to True first, and the tests that
        ' follow can only set it to False.
        Dim IsValid As Boolean
        ' Raw text from InputBox or the touch input panel. InputBox returns an empty string on
        ' Cancel, which is why most branches leave at once on "".
        Dim Entry As String
        ' Port number for Port and DispenseAll, taken either from a typed number or from a
        ' port letter.
        Dim Channel As Integer
        ' Requested speed in mL/min. It is checked against each pump's MinimumRate and
        ' MaximumRate.
        Dim Rate As Double
        ' Four slots, indices 0 to 3, hold the per-pump volumes for Parallel Dispense and
        ' Parallel Withdraw in pump order. Slots for pumps beyond TotalModules stay 0 and are
        ' not written out.
        Dim PumpVolumes(3) As Double

        ' Any exception thrown below is caught and discarded by the empty Catch, and the click
        ' adds nothing. This includes the NullReferenceException from SelectedItem.ToString
        ' when no item is selected.
        Try

            'Identify matching indices for installed pumps.
            'The variable 'Pump1' can be indices 1 thru 16 but cannot be 0.
            'The variable 'Pump2' is 0 when only one syringe pump is found.
            'The roles of these variables depend on the number of 
            'syringe pumps installed

            If Pump.TotalModules = 1 Then
                ' With a single module, the first index that reports present becomes Pump1 and
                ' the scan stops there. Example: only module 5 present gives Pump1 = 5 and
                ' Pump2 = 0.
                For I = 1 To 16
                    If Pump.IsModulePresent(I) Then
                        Pump1 = I
                        ' The explicit zero tells every two-pump test below to use only
                        ' Pump1's limits.
                        Pump2 = 0
                        Exit For
                    End If
                Next
            Else
                ' With two or more modules, the first present index becomes Pump1. The second
                ' scan starts just above it, so a Pump2 that is found is always greater than
                ' Pump1. Example: modules at 3 and 7 give Pump1 = 3 and Pump2 = 7. A third
                ' module is never looked at here, so the limit checks use the lowest two
                ' indices only.
                For I = 1 To 16
                    If Pump.IsModulePresent(I) Then
                        Pump1 = I
                        Exit For
                    End If
                Next
                ' If Pump1 is 16, the range 17 To 16 is empty and Pump2 keeps its default of
                ' 0.
                For I = Pump1 + 1 To 16
                    If Pump.IsModulePresent(I) Then
                        Pump2 = I
                        Exit For
                    End If
                Next
            End If

            'Identify command from the list input string.
            'NOTE: the rdoPBPumpAll.Value = 'False' means that only one syringe pump is selected.
            Cmd = lsbPBInput.SelectedItem.ToString

            ' Branches on the exact list text. Text that matches none of these labels falls to
            ' Case Else.
            Select Case Cmd
                Case "Home"

                    'First check if the homing command is acceptable.
                    'Alert user if there are two pumps and the current selection is to move both.
                    'The program will also initialize the dispense/fill volume.
                    'This statement makes no sense if the pump LOOPDEPTH is greater than 0.

                    If Pump.TotalModules = 1 Or rdoPBPumpAll.Checked Then
                        ' With one pump, or with all pumps selected, Home takes no wait option
                        ' and is written in its default form. Pump-module steps such as this
                        ' one, including WaitForReady and WaitForHigh/WaitForLow, pass True as
                        ' the second AddCommand argument. Beep, Message, Output, If_Input,
                        ' temperature, Break and parallel steps pass False.
                        AddCommand("Home()", True, False)
                    Else
                        ' With one of several pumps selected, the user chooses the form. No
                        ' adds a trailing False argument, Yes writes the default form, and
                        ' Cancel or closing the dialog leaves without adding a step.
                        Select Case MessageBox.Show("Wait for this command to complete before continuing to the next command?", "Wait for Pump to be Ready", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                            Case System.Windows.Forms.DialogResult.No
                                AddCommand("Home(, False)", True, False)
                            Case System.Windows.Forms.DialogResult.Yes
                                AddCommand("Home()", True, False)
                            Case Else
                                Exit Sub
                        End Select
                    End If

                    ' A Home at the top level, with no loop open, marks the program's volume
                    ' state as valid. Inside a loop LoopDepth is above 0, so VolumeValid is
                    ' left as it was.
                    If PBData.LoopDepth = 0 Then PBData.VolumeValid = True

                Case "WaitForReady"
                    ' Takes no argument and runs no checks.
                    AddCommand("WaitForReady()", True, False)


                Case "Dispense"
                    ' Starts valid. The size and format tests below only ever clear it.
                    IsValid = True

                    'Get a volume to dispense from the user.  There are 4 commands dispensing volumes.
                    'The values entered in every case must be positive and no greater than the syringe size.
                    'ALERT: The display input panel (which uses the touch screen) is used to get dispense and withdraw volumes.
                    '       The input panel does NOT record any movement of the mouse cursor between the digit selections.
                    '       This means that the screen considers only the final selection as input.

                    If Pump.TotalModules = 1 Or rdoPBPumpAll.Checked Then
                        ' The standard InputBox is used when one pump or all pumps are
                        ' targeted.
                        Entry = InputBox("Enter the volume to dispense in milliliters:", "Dispense Volume [mL]", "")
                    Else
                        ' When one of several pumps is targeted, the touch input panel gathers
                        ' the volume instead of InputBox.
                        Entry = DisplayInputPanel("Dispense Volume [mL]", "Enter the volume to dispense in milliliters:")
                    End If

                    'If the user clears all the entries on the input panel, the resulting input
                    'is an empty string.
                    If Entry = "" Then Exit Sub

                    'Convert input to a double and declare it valid if it is within the allowable limits.
                    If IsDouble(Entry, 0, Double.MaxValue) Then
                        ' CDbl runs only after IsDouble has accepted the text with a lower
                        ' bound of 0.
                        Volume = CDbl(Entry)
                        ' With one pump known, the volume must not exceed that pump's syringe.
                        If Pump2 = 0 Then
                            If Volume > Pump.SyringeSize(Pump1) Then IsValid = False
                        Else
                            ' With two pumps known, the volume must fit the smaller syringe.
                            ' Example: with syringes of 5 mL and 2.5 mL, an entry of 3 passes
                            ' the first test but fails the second, so it is rejected.
                            If Volume > Pump.SyringeSize(Pump1) Or Volume > Pump.SyringeSize(Pump2) Then IsValid = False
                        End If
                    Else
                        ' Text that IsDouble rejects lands here and is treated the same as an
                        ' oversize volume.
                        IsValid = False
                    End If

                    If IsValid = False Then
                        ' One message covers both non-numeric and oversize entries. It points
                        ' to DispenseAll because that branch does not compare its volume with
                        ' the syringe size.
                        MessageBox.Show("The volume entered is not valid.  Either the volume is less than 0 ml or it exceeds the volume of the syringe.   Try the command 'DispenseAll' to dispense volumes greater than the volume of the syringe.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                    If Pump.TotalModules = 1 Or rdoPBPumpAll.Checked Then
                        ' The volume is written with four decimals, so 0.125 becomes
                        ' "Dispense(, 0.1250)". The first argument is left empty.
                        AddCommand("Dispense(, " & Format(Volume, "0.0000") & ")", True, False)
                    Else
                        ' When rdoPBProceed is checked, a trailing False argument is added.
                        ' This is the same form that the No answer produces for Home and Fill.
                        If rdoPBProceed.Checked Then
                            AddCommand("Dispense(, " & Format(Volume, "0.0000") & ", False)", True, False)
                        Else
                            AddCommand("Dispense(, " & Format(Volume, "0.0000") & ")", True, False)
                        End If
                    End If

                Case "DispenseAll"

                    'DispenseAll operates on a single syringe pump only.

                    If rdoPBPumpAll.Checked Then
                        ' The all-pumps check runs before any prompt, so the user is not asked
                        ' for values that would then be thrown away.
                        MessageBox.Show("DispenseAll only operates on a single pump, it can not be used to simultaneously operate multiple pumps.", "Invalid Pump Selection", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                    ' Re-prompts after a non-numeric entry instead of leaving. Only an empty
                    ' entry (Cancel) breaks out. Unlike Dispense, the volume is not compared
                    ' with the syringe size, so amounts larger than one syringe are accepted
                    ' here.
                    Do
                        ' Reset on each pass. Without this, one bad entry would keep IsValid
                        ' False and the loop could only be left by cancelling.
                        IsValid = True
                        Entry = InputBox("Enter the volume to dispense in milliliters:", "Dispense Volume [mL]", "")

                        If Entry = "" Then Exit Sub
                        If IsDouble(Entry, 0, Double.MaxValue) Then
                            Volume = CDbl(Entry)
                        Else
                            'Assign the entry as invalid.   
                            'This situation occurs primarily if the input is not a number.
                            IsValid = False
                            ' Shown for each rejected entry before the loop asks again.
                            MessageBox.Show("The Input volume is not valid.  Enter a new volu", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        End If
                    Loop Until IsValid

                    'Now get the source port (2-9) that corresponds to the reagent to be added to the
                    'mixture.  An empty input from the input box returns an empty input and EXITS the
                    'subroutine.
                    Entry = InputBox("Enter the port that the reagent to add is connected to.   Range: 1 - " & Pump.PortCount(Pump1).ToString & ".", "Enter Inlet Port").ToUpper
                    ' Cancelling the port prompt drops the whole step, even though a volume
                    ' was already accepted.
                    If Entry = "" Then Exit Sub

                    ' Plain numbers 1 to 8 are taken directly. Any other text, letters
                    ' included, goes to ReturnPortFromPortLetter. Whatever port either path
                    ' yields is then checked against Pump1's port count.
                    If IsInteger(Entry, 1, 8) Then
                        Channel = CInt(Entry)
                    Else
                        Channel = Pump.ReturnPortFromPortLetter(Entry)
                    End If

                    'Reject the command if the port number selected is outside the port range.
                    If Channel < 1 Or Channel > Pump.PortCount(Pump1) Then
                        ' Only Pump1's port count is tested, since this branch never consults
                        ' Pump2.
                        MessageBox.Show("Invalid syringe pump port selection.  Command rejected.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                    ' Example: volume 12 and port 3 give "DispenseAll(, 12.0000, 3)".
                    AddCommand("DispenseAll(, " & Format(Volume, "0.0000") & ", " & Channel.ToString & ")", True, False)

                Case "Fill"

                    ' Follows the same wait prompt as Home.
                    If Pump.TotalModules = 1 Or rdoPBPumpAll.Checked Then
                        AddCommand("Fill()", True, False)
                    Else
                        Select Case MessageBox.Show("Wait for this command to complete before continuing to the next command?", "Wait for Pump to be Ready", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                            Case System.Windows.Forms.DialogResult.No
                                AddCommand("Fill(, False)", True, False)
                            Case System.Windows.Forms.DialogResult.Yes
                                AddCommand("Fill()", True, False)
                            Case Else
                                Exit Sub
                        End Select
                    End If

                    ' As with Home, only a Fill outside any loop marks VolumeValid.
                    If PBData.LoopDepth = 0 Then PBData.VolumeValid = True

                Case "Withdraw"
                    ' Uses the same check flow as Dispense. A volume above the smaller of the
                    ' two known syringes is rejected.
                    IsValid = True

                    'Get a volume to withdraw from the user.  There are 4 commands withdrawing volumes.
                    'The values entered in every case must be positive and no greater than the syringe size.
                    'ALERT: The display input panel (which uses the touch screen) is used to get dispense and withdraw volumes.
                    '       The input panel does NOT record any movement of the mouse cursor between the digit selections.
                    '       This means that the screen considers only the final selection as input.

                    If Pump.TotalModules = 1 Or rdoPBPumpAll.Checked Then
                        ' InputBox is used for one pump or all pumps. The touch panel below is
                        ' used when one of several pumps is targeted.
                        Entry = InputBox("Enter the volume to withdraw in milliliters:", "Withdrawal Volume [mL]", "")
                    Else
                        Entry = DisplayInputPanel("Withdrawal Volume [mL]", "Enter the volume to withdraw in milliliters:")
                    End If

                    'If the user clears all the entries on the input panel, the resulting input
                    'is an empty string.
                    If Entry = "" Then Exit Sub

                    ' IsDouble with a lower bound of 0 screens the text. The syringe sizes set
                    ' the upper limit.
                    If IsDouble(Entry, 0, Double.MaxValue) Then
                        Volume = CDbl(Entry)
                        If Pump2 = 0 Then
                            If Volume > Pump.SyringeSize(Pump1) Then IsValid = False
                        Else
                            ' Example: syringes of 10 mL and 1 mL reject a 2 mL withdrawal,
                            ' because 2 exceeds the second syringe.
                            If Volume > Pump.SyringeSize(Pump1) Or Volume > Pump.SyringeSize(Pump2) Then IsValid = False
                        End If
                    Else
                        'Assign the entry as invalid.   
                        'This situation occurs primarily if the input is not a number.
                        IsValid = False
                    End If

                    If IsValid = False Then
                        ' No step is added after this message.
                        MessageBox.Show("The volume entered is not valid.  Either the volume is less than 0 ml or it exceeds the volume of the syringe.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                    If Pump.TotalModules = 1 Or rdoPBPumpAll.Checked Then
                        ' Example: 1 mL is written as "Withdraw(, 1.0000)".
                        AddCommand("Withdraw(, " & Format(Volume, "0.0000") & ")", True, False)
                    Else
                        If rdoPBProceed.Checked Then
                            ' rdoPBProceed adds the trailing False argument, as in Dispense.
                            AddCommand("Withdraw(, " & Format(Volume, "0.0000") & ", False)", True, False)
                        Else
                            AddCommand("Withdraw(, " & Format(Volume, "0.0000") & ")", True, False)
                        End If
                    End If

                Case "Port"
                    'Get a port selection from the user.  The port must be a number, so the 
                    'conversion to an integer is required.   The port number selected must 
                    'also be within the range of the port count.  If there are 2 pumps installed,
                    'then the selected port must be within both ranges.   

                    Entry = InputBox("Enter the Port to move to.   Range is: 1 - " & Pump.PortCount(Pump1).ToString & ".", "Enter Syringe Pump Port").ToUpper

                    ' The numeric test uses Pump1's port count as its upper bound. A number
                    ' above it, or any letter, falls through to ReturnPortFromPortLetter.
                    ' Entry was upper-cased when read, so letters reach that call in upper
                    ' case whichever way they were typed.
                    If IsInteger(Entry, 1, Pump.PortCount(Pump1)) Then
                        Channel = CInt(Entry)
                    Else
                        ' The empty check sits on the non-numeric path because an empty string
                        ' fails IsInteger and reaches this point.
                        If Entry = "" Then Exit Sub
                        Channel = Pump.ReturnPortFromPortLetter(Entry)
                    End If

                    ' Set only after Channel is known. The tests below can only clear it.
                    IsValid = True

                    'Test the  port data against the limits of a single pump
                    'and indicate the entry is not acceptable if outside this range.
                    'If a second pump is present, then perform an OR logic operation 
                    'between a failure conditions and whether the data overwrites the first.
                    'The end result means that it tests the port vs. both pump count limits.
                    If Pump2 = 0 Then
                        ' The lower bound catches a zero or negative port coming back from the
                        ' letter conversion.
                        If Channel < 1 Or Channel > Pump.PortCount(Pump1) Then
                            IsValid = False
                        End If
                    Else
                        ' The port must exist on both pumps. Example: with 9 ports on Pump1
                        ' and 6 on Pump2, port 8 passes the first count but fails the second,
                        ' so it is rejected.
                        If Channel < 1 Or Channel > Pump.PortCount(Pump1) Or Channel > Pump.PortCount(Pump2) Then
                            IsValid = False
                        End If
                    End If

                    If IsValid = False Then
                        MessageBox.Show("Invalid port selection.   Reselect the Port command.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                    ' Example: port 4 is written as "Port(, 4)".
                    AddCommand("Port(, " & Channel.ToString & ")", True, False)

                Case "Speed"

                    'The pump rotation rate in command is entered in terms of mL/min which is 
                    'then converted to an axial step rate.   
                    'The conversion to an axial flow rate is a function of total rotations 
                    'and the thread pitch for a specific model syringe pump.
                    'The default units of revolutions per minute (rpm) do not always translate
                    'very well to the axial  movement of the syringe piston.
                    'The amount of fluid delivered at for a fixed rpm will vary significantly 
                    'with syringe size.   

                    Entry = InputBox("Enter the pump speed In units Of mL/min.  Speed must be between the pumps minimum And maximum speed.", "Enter Pump Speed")
                    ' Cancel leaves without adding a step.
                    If Entry = "" Then Exit Sub

                    ' The 0 lower bound only screens the text. The real limits are each pump's
                    ' MinimumRate and MaximumRate.
                    If IsDouble(Entry, 0, Double.MaxValue) Then
                        Rate = CDbl(Entry)

                        IsValid = True

                        'Assignt the entry as invalid if it is not between the minimum and maximum pump flow rates.
                        If Pump2 = 0 Then
                            ' With one pump, the rate must lie inside that pump's own range.
                            If Rate < Pump.MinimumRate(Pump1) Or Rate > Pump.MaximumRate(Pump1) Then IsValid = False
                        Else
                            ' With two pumps, the rate must lie inside the overlap of both
                            ' ranges. Example: with Pump1 at 0.01 to 50 and Pump2 at 0.005 to
                            ' 20 mL/min, 30 is rejected because it exceeds Pump2's maximum,
                            ' while 10 passes.
                            If Rate < Pump.MinimumRate(Pump1) Or Rate > Pump.MaximumRate(Pump1) Or Rate < Pump.MinimumRate(Pump2) Or Rate > Pump.MaximumRate(Pump2) Then IsValid = False
                        End If
                    Else
                        IsValid = False
                    End If

                    ' On success the rate is written with Rate.ToString rather than a fixed
                    ' decimal format, so 2.5 is written as "Speed(, 2.5)".
                    If IsValid = False Then
                        MessageBox.Show("Invalid pump speed.  The speed must be Set between the minumum And maximum speed For the pump.   The Speed command was Not accepted.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    Else : AddCommand("Speed(, " & Rate.ToString & ")", True, False)
                    End If

                Case "Delay_Seconds"

                    'Delay time is entered in units of seconds.
                    Entry = InputBox("Enter the number Of seconds To delay.", "Enter Delay Time")
                    If Entry = "" Then Exit Sub

                    ' IsDouble is given 0.001 as the smallest accepted delay.
                    If IsDouble(Entry, 0.001, Double.MaxValue) Then
                        IsValid = True
                    Else
                        IsValid = False
                    End If

                    If IsValid = False Then
                        MessageBox.Show("The amount Of time entered must be at least 1 second.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    Else
                        ' The text is written exactly as typed, not reformatted, so "1.50"
                        ' stays "1.50".
                        AddCommand("Delay_Seconds(, " & Entry & ")", True, False)
                    End If

                Case "Delay_Minutes"

                    'Delay time is entered in units of minutes.
                    Entry = InputBox("Enter the number Of minutes To delay.", "Enter Delay Time")
                    If Entry = "" Then Exit Sub

                    ' The same 0.001 lower bound applies to minutes.
                    If IsDouble(Entry, 0.001, Double.MaxValue) Then
                        IsValid = True
                    Else
                        IsValid = False
                    End If

                    If IsValid = False Then
                        MessageBox.Show("The amount Of time entered must be at least 1 minute.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    Else
                        ' As with seconds, the typed text goes into the step unchanged.
                        AddCommand("Delay_Minutes(, " & Entry & ")", True, False)
                    End If

                Case "Beep"
                    ' The prompt is prefilled with 3, so pressing OK without typing adds three
                    ' beeps.
                    Entry = InputBox("Enter the number Of beeps To sound.", "Audio Notice", "3")
                    If Entry = "" Then Exit Sub

                    ' At least one beep is needed.
                    If IsInteger(Entry, 1, Integer.MaxValue) Then
                        IsValid = True
                    Else
                        IsValid = False
                    End If

                    If IsValid = False Then
                        MessageBox.Show("You must specify  at least 1 beep.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    Else
                        ' CInt turns the text into a number before it is joined, so "03" is
                        ' written as "Beep(3)". Unlike pump steps, there is no empty leading
                        ' argument.
                        AddCommand("Beep(" & CInt(Entry) & ")", False, False)
                    End If

                Case "Message"

                    'There are 10 messages indexed from 1 to 10.   
                    'These messages can be displayed during a run.

                    Entry = InputBox("Enter the message index (1-10).", "Specify Message Index")
                    If Entry = "" Then Exit Sub

                    ' Only indices 1 through 10 are accepted.
                    If IsInteger(Entry, 1, 10) Then
                        IsValid = True
                    Else
                        IsValid = False
                    End If

                    If IsValid = False Then
                        MessageBox.Show("The message index was Not valid.", "Invalid Index", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    Else
                        ' Example: index 7 is written as "Message(7)".
                        AddCommand("Message(" & CInt(Entry) & ")", False, False)
                    End If

                Case "Digital Output"

                    'This procedure sets the output channels from 1-6 must alternate between ON/1 and OFF/0.
                    'The loop selection allows the user to select either output at any state to loop on
                    'and then alternating to the same output   

                    gbxPBOutput.Size = New Size(188, 120)
                    gbxPBOutput.Visible = True
                    gbxPBNumber.Visible = True
                    lblPBMessage.Text = "Click On the output"

                    ' LockPBControls is called before the two waits and UnlockPBControls after
                    ' both, so the pair brackets the whole selection.
                    LockPBControls()

                    'Monitor the Events Flag for selection of the output number
                    Do Until PBData.OutputEvent.Flag = True
                        ' This method only ever sets the flag to False. The loop therefore
                        ' ends only when another handler sets it to True while DoEvents
                        ' processes the form's messages. There is no timeout, so the click
                        ' handler stays inside this loop until that happens.
                        Application.DoEvents()
                    Loop

                    'Once the flag changes state, make the  selection from the events array.
                    Entry = PBData.OutputEvent.Value.ToString
                    ' The output number must already be copied into Entry before the flag is
                    ' reset, because the state choice is written into the same
                    ' OutputEvent.Value.
                    gbxPBNumber.Visible = False
                    ' The state picker is moved to the spot the number picker occupied.
                    gbxPBState.Location = New Point(8, 56)
                    gbxPBState.Visible = True
                    lblPBMessage.Text = "Select output state"

                    'Reset the Flag
                    PBData.OutputEvent.Flag = False

                    'Monitor the Events Flag for selection of the output state
                    Do Until PBData.OutputEvent.Flag = True
                        ' Second wait, this time for the output state.
                        Application.DoEvents()
                    Loop

                    gbxPBState.Visible = False

                    ' Controls are unlocked only after both choices have been made.
                    UnlockPBControls()

                    'Record and display the value in the programming window
                    If rdoPBPump1.Checked Then
                        ' The pump number comes from the radio buttons: 1, 2, or 0 when
                        ' neither pump button is checked. Example: output 4 with state value 1
                        ' on pump 2 gives "Output(2, 4, 1)".
                        AddCommand("Output(1, " & Entry & ", " & PBData.OutputEvent.Value.ToString & ")", False, False)
                    ElseIf rdoPBPump2.Checked Then
                        AddCommand("Output(2, " & Entry & ", " & PBData.OutputEvent.Value.ToString & ")", False, False)
                    Else
                        AddCommand("Output(0, " & Entry & ", " & PBData.OutputEvent.Value.ToString & ")", False, False)
                    End If

                    ' Cleared again so the next Digital Output or outlet wait starts from
                    ' False.
                    PBData.OutputEvent.Flag = False

                    gbxPBState.Visible = False
                    ' Both groups are hidden before the next command is picked.
                    gbxPBOutput.Visible = False


                Case "If_Input(IsHigh)"
                    ' Three guards run before any prompt: a single pump must be chosen, no If
                    ' may already be open, and CloseDoThenIf must be False.
                    If rdoPBPumpAll.Checked = True Then
                        MessageBox.Show("You must Select either Pump 1 Or Pump 2 For this command.  The selection Of Both Pumps Is Not valid.", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    ElseIf PBData.IfIsOpen Then
                        MessageBox.Show("An If statement can Not be nested inside Of another If statement.", "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    ElseIf PBData.CloseDoThenIf = True Then
                        MessageBox.Show("You must close the open If statement before opening another Loop.", "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                    Entry = InputBox("Enter the Input channel To test.   Range= 1 To 3.", "Select Input Channel").ToUpper

                    ' Only channels 1 to 3 pass. On success the Else label is hidden, the End
                    ' If group is shown, and IfIsOpen is set, so a second If is refused until
                    ' this one is closed.
                    If IsInteger(Entry, 1, 3) Then
                        lblPBElse.Visible = False
                        gbxPBEndIf.Visible = True
                        PBData.IfIsOpen = True
                        ' Any selection other than rdoPBPump1 writes pump 2 into the step.
                        If rdoPBPump1.Checked Then
                            AddCommand("If_Input(1, " & Entry & ", IsHigh)", False, False)
                        Else
                            AddCommand("If_Input(2, " & Entry & ", IsHigh)", False, False)
                        End If

                        ' Records that this If was opened while a Do was open.
                        If PBData.DoIsOpen = True Then PBData.CloseIfThenDo = True
                    Else
                        MessageBox.Show("Invalid Input selection.  Range Is 1 To 3.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                Case "If_Input(IsLow)"
                    ' Same guards as If_Input(IsHigh).
                    If rdoPBPumpAll.Checked = True Then
                        MessageBox.Show("You must Select either Pump 1 Or Pump 2 For this command.  The selection Of Both Pumps Is Not valid.", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    ElseIf PBData.IfIsOpen Then
                        MessageBox.Show("An If statement can Not be nested inside Of another If statement.", "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    ElseIf PBData.CloseDoThenIf = True Then
                        MessageBox.Show("You must close the open If statement before opening another Loop.", "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                    Entry = InputBox("Enter the Input channel To test.   Range= 1 To 3.", "Select Input Channel").ToUpper

                    ' Same flow as the IsHigh branch. Only the last argument of the written
                    ' step differs.
                    If IsInteger(Entry, 1, 3) Then
                        lblPBElse.Visible = False
                        gbxPBEndIf.Visible = True
                        PBData.IfIsOpen = True
                        If rdoPBPump1.Checked Then
                            AddCommand("If_Input(1, " & Entry & ", IsLow)", False, False)
                        Else
                            AddCommand("If_Input(2, " & Entry & ", IsLow)", False, False)
                        End If

                        ' Records an If opened inside an open Do, as in the IsHigh branch.
                        If PBData.DoIsOpen = True Then PBData.CloseIfThenDo = True
                    Else
                        MessageBox.Show("Invalid Input selection.  Range Is 1 To 3.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                Case "WaitForHigh"
                    ' Only a single-pump selection proceeds. Unlike If_Input, this step passes
                    ' True as the second AddCommand argument.
                    If rdoPBPumpAll.Checked = False Then
                        Entry = InputBox("Enter the Input channel To test.   Range= 1 To 3.", "Select Input Channel").ToUpper

                        If IsInteger(Entry, 1, 3) Then
                            ' Example: channel 2 is written as "WaitForHigh(, 2)".
                            AddCommand("WaitForHigh(, " & Entry & ")", True, False)
                        Else
                            MessageBox.Show("Invalid Input selection.  Range Is 1 To 3.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                            Exit Sub
                        End If
                    Else
                        MessageBox.Show("A WAIT statement can Not be assigned To multiple pumps..", "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                Case "WaitForLow"
                    ' Mirrors WaitForHigh with the opposite level.
                    If rdoPBPumpAll.Checked = False Then
                        Entry = InputBox("Enter the Input channel To test.   Range= 1 To 3.", "Select Input Channel").ToUpper

                        If IsInteger(Entry, 1, 3) Then
                            ' Example: channel 1 is written as "WaitForLow(, 1)".
                            AddCommand("WaitForLow(, " & Entry & ")", True, False)
                        Else
                            MessageBox.Show("Invalid Input selection.  Range Is 1 To 3.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                            Exit Sub
                        End If
                    Else
                        MessageBox.Show("A WAIT statement can Not be assigned To multiple pumps..", "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                Case "120Vac Outlet"

                    ' Only the state picker is shown, at the position used for the second
                    ' Digital Output choice. There is a single wait, because the outlet has no
                    ' number to choose.
                    gbxPBOutput.Size = New Size(188, 120)
                    gbxPBOutput.Visible = True
                    gbxPBState.Location = New Point(8, 56)
                    gbxPBState.Visible = True
                    lblPBMessage.Text = "Select output state"

                    LockPBControls()

                    'Monitor the Events Flag for selection of the output state
                    Do Until PBData.OutputEvent.Flag = True
                        ' Waits for the state choice, in the same way as the Digital Output
                        ' waits.
                        Application.DoEvents()
                    Loop

                    'Once the flag changes state, make the  selection from the events array.
                    Entry = PBData.OutputEvent.Value.ToString

                    ' Entry already holds the state, so unlocking before the flag reset loses
                    ' nothing.
                    UnlockPBControls()

                    'Reset the Flag
                    PBData.OutputEvent.Flag = False

                    gbxPBState.Visible = False
                    ' The step is written with the outlet number fixed at 1, followed by the
                    ' chosen state.
                    gbxPBOutput.Visible = False

                    'Record and display the value in the programming window
                    AddCommand("120V_Outlet(1, " & Entry & ")", False, False)


                Case "Set Setpoint"

                    'Check if the temperature controller is present.  
                    'If not, search for it (takes 7 seconds or more).
                    'The motor controller must be part of the overall 
                    'system for this command selection to appear in the
                    'program builder.
                    If MyTC.IsPresent = False Then mnuTAFindTC_Click(mnuPBFindTC, New System.EventArgs)

                    'Setpoints must be within the range of the temperature sensor.
                    'The limits depend on the make and model of the sensor.

                    Entry = InputBox("Enter the setpoint temperature (oC).", "Enter Setpoint Temperature", "0.0")
                    ' A controller search, if one ran above, has already finished by the time
                    ' this cancel check is reached.
                    If Entry = "" Then Exit Sub

                    'Get a double from the input string.  This information can come
                    'only from a string and hand entry.   
                    'Convert the number from a string to a double using IsDouble(Entry)
                    If IsDouble(Entry, MyTC.Cont.MyMeter.Data.MinimumSetpoint, MyTC.Cont.MyMeter.Data.MaximumSetpoint) Then
                        ' Volume is reused to hold the temperature. With one decimal, 37.24 is
                        ' written as "Setpoint(1, 37.2)".
                        Volume = CDbl(Entry)
                        AddCommand("Setpoint(1, " & Format(Volume, "0.0") & ")", False, False)
                    Else
                        ' There is no Exit Sub here, but nothing follows in this branch, so no
                        ' step is added.
                        MessageBox.Show("Temperature input Is either invalid Or outside Of the sensors allowed range.", "Invalid Temperature", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    End If

                Case "Pause Below Temperature"
                    'Check if the temperature controller is present.  
                    'If not, search for it.
                    If MyTC.IsPresent = False Then mnuTAFindTC_Click(mnuPBFindTC, New System.EventArgs)

                    'Input is the temperature that the system must reach before the program will proceed.

                    'Setpoints must be within the range of the temperature sensor.
                    'The limits depend on the make and model of the sensor.
                    Entry = InputBox("Enter the temperature that the reaction must heat To before the program proceeds (oC).", "Enter Sensed Temperature", "0.0")
                    ' Cancel leaves without adding a step.
                    If Entry = "" Then Exit Sub

                    'Get a double from the input string.  This information can come
                    'only from a string and hand entry.   
                    'Convert the number from a string to a double using IsDouble(Entry)
                    If IsDouble(Entry, MyTC.Cont.MyMeter.Data.MinimumSetpoint, MyTC.Cont.MyMeter.Data.MaximumSetpoint) Then
                        ' Checked against the same setpoint limits as Set Setpoint. Example:
                        ' 60 is written as "Pause_Below_Temperature(1, 60.0)".
                        Volume = CDbl(Entry)
                        AddCommand("Pause_Below_Temperature(1, " & Format(Volume, "0.0") & ")", False, False)
                    Else
                        MessageBox.Show("Temperature input Is either invalid Or outside Of the range Of the sensor.", "Invalid Temperature", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    End If

                Case "Pause Above Temperature"
                    'Check if the temperature controller is present.  
                    'If not, search for it.
                    If MyTC.IsPresent = False Then mnuTAFindTC_Click(mnuPBFindTC, New System.EventArgs)

                    'Input is the temperature that the system must reach before the program will proceed.

                    'Setpoints must be within the range of the temperature sensor.
                    'The limits depend on the make and model of the sensor.
                    Entry = InputBox("Enter the temperature that the reaction must cool To before the program proceeds (oC).", "Enter Sensed Temperature", "0.0")
                    If Entry = "" Then Exit Sub

                    'Get a double from the input string.  This information can come
                    'only from a string and hand entry.   
                    'Convert the number from a string to a double using IsDouble(Entry)
                    If IsDouble(Entry, MyTC.Cont.MyMeter.Data.MinimumSetpoint, MyTC.Cont.MyMeter.Data.MaximumSetpoint) Then
                        ' Example: 25.04 is written as "Pause_Above_Temperature(1, 25.0)".
                        Volume = CDbl(Entry)
                        AddCommand("Pause_Above_Temperature(1, " & Format(Volume, "0.0") & ")", False, False)
                    Else
                        MessageBox.Show("Temperature input Is either invalid Or outside Of the range Of the sensor.", "Invalid Temperature", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    End If

                Case "Break"
                    ' No argument and no checks.
                    AddCommand("Break()", False, False)

                Case "Parallel Dispense"

                    'This subroutine sets the volumes that each pump delivers for a parallel dispense command
                    'There can be up to 4 syringe pumps set using the volume, so the volumes for each must be ustored
                    'before the command is written to the program queue.   
                    'Each syringe pump has a maximum volume that it can deliver.  This amount must be indicated in
                    'the balcony tool tip display
                    'There can only be one parallel dispense delivery in any program queue.


                    Entry = InputBox("Enter the volume To dispense from Pump 1 In milliliters:", "Dispense Volume [mL]")

                    ' Cancelling any of the volume prompts drops the whole parallel step set,
                    ' because nothing is added until all prompts are answered.
                    If Entry = "" Then Exit Sub

                    'Convert input to a double and declare it valid if it is within the allowable limits.
                    If IsDouble(Entry, 0, Double.MaxValue) Then
                        ' Only IsDouble's lower bound of 0 applies. These volumes are not
                        ' compared with any syringe size.
                        PumpVolumes(0) = CDbl(Entry)
                    Else
                        MessageBox.Show("The volume entered is not valid.  Either the volume is less than 0 ml or it exceeds the volume of the syringe.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                    ' Pump 2 is always prompted for, whatever the module count.
                    Entry = InputBox("Enter the volume to dispense from Pump 2 in milliliters:", "Dispense Volume [mL]")
                    If Entry = "" Then Exit Sub

                    'Convert input to a double and declare it valid if it is within the allowable limits.
                    If IsDouble(Entry, 0, Double.MaxValue) Then
                        PumpVolumes(1) = CDbl(Entry)
                    Else
                        MessageBox.Show("The volume entered is not valid.  Either the volume is less than 0 ml or it exceeds the volume of the syringe.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                    ' A third volume is asked for only when more than two modules are
                    ' installed.
                    If Pump.TotalModules > 2 Then
                        Entry = InputBox("Enter the volume to dispense from Pump 3 in milliliters:", "Dispense Volume [mL]")
                        If Entry = "" Then Exit Sub
                        'Convert input to a double and declare it valid if it is within the allowable limits.
                        If IsDouble(Entry, 0, Double.MaxValue) Then
                            PumpVolumes(2) = CDbl(Entry)
                        Else
                            MessageBox.Show("The volume entered is not valid.  Either the volume is less than 0 ml or it exceeds the volume of the syringe.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                            Exit Sub
                        End If
                    End If

                    ' A fourth volume is asked for only when more than three modules are
                    ' installed.
                    If Pump.TotalModules > 3 Then
                        Entry = InputBox("Enter the volume to dispense from Pump 4 in milliliters:", "Dispense Volume [mL]")
                        If Entry = "" Then Exit Sub
                        'Convert input to a double and declare it valid if it is within the allowable limits.
                        If IsDouble(Entry, 0, Double.MaxValue) Then
                            PumpVolumes(3) = CDbl(Entry)
                        Else
                            MessageBox.Show("The volume entered is not valid.  Either the volume is less than 0 ml or it exceeds the volume of the syringe.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                            Exit Sub
                        End If
                    End If

                    'Add one command for the first pump then add commands for additional pumps depending on the number installed.
                    'The only difference in all of the commands is the name of the syringe pump being written to the program
                    AddCommand("Parallel Dispense(1, " & Format(PumpVolumes(0), "0.0000") & ", False)", False, False)
                    ' Only the last step written for the installed module count gets True as
                    ' its third AddCommand argument. Example: TotalModules = 3 writes pumps 1
                    ' and 2 with False and pump 3 with True.
                    If Pump.TotalModules = 2 Then
                        AddCommand("Parallel Dispense(2, " & Format(PumpVolumes(1), "0.0000") & ", False)", False, True)
                    Else
                        AddCommand("Parallel Dispense(2, " & Format(PumpVolumes(1), "0.0000") & ", False)", False, False)
                    End If

                    ' Pump 3's step is written only with three or more modules, and carries
                    ' True only when three is the count.
                    If Pump.TotalModules > 2 Then
                        If Pump.TotalModules = 3 Then
                            AddCommand("Parallel Dispense(3, " & Format(PumpVolumes(2), "0.0000") & ", False)", False, True)
                        Else
                            AddCommand("Parallel Dispense(3, " & Format(PumpVolumes(2), "0.0000") & ", False)", False, False)
                        End If
                    End If

                    ' With four or more modules, pump 4's step is written last and carries
                    ' True. Volumes keep four decimals, so 0.5 becomes "0.5000".
                    If Pump.TotalModules > 3 Then
                        If Pump.TotalModules > 3 Then
                            AddCommand("Parallel Dispense(4, " & Format(PumpVolumes(3), "0.0000") & ", False)", False, True)
                        End If
                    End If

                Case "Parallel Withdraw"
                    'This subroutine sets the volumes that each pump delivers for a parallel withdraw command.
                    'There can be up to 4 syringe pumps set using the volume, so the volumes for each must be ustored
                    'before the command is written to the program queue.
                    'Each syringe pump has a maximum volume that it can deliver.  This amount must be indicated in
                    'the balcony tool tip display
                    'There can only be one parallel withdraw delivery in any program queue.

                    Entry = InputBox("Enter the volume to withdraw into Pump 1 in milliliters:", "Withdrawal Volume [mL]")
                    ' As in Parallel Dispense, cancelling any prompt leaves before anything is
                    ' added.
                    If Entry = "" Then Exit Sub

                    'Convert input to a double and declare it valid if it is within the allowable limits.
                    If IsDouble(Entry, 0, Double.MaxValue) Then
                        ' Only the lower bound of 0 applies. The syringe size is not checked.
                        PumpVolumes(0) = CDbl(Entry)
                    Else
                        MessageBox.Show("The volume entered is not valid.  Either the volume is less than 0 ml or it exceeds the volume of the syringe.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                    Entry = InputBox("Enter the volume to withdraw into Pump 2 in milliliters:", "Withdrawal Volume [mL]")
                    If Entry = "" Then Exit Sub

                    'Convert input to a double and declare it valid if it is within the allowable limits.
                    If IsDouble(Entry, 0, Double.MaxValue) Then
                        PumpVolumes(1) = CDbl(Entry)
                    Else
                        MessageBox.Show("The volume entered is not valid.  Either the volume is less than 0 ml or it exceeds the volume of the syringe.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Exit Sub
                    End If

                    ' A third volume is asked for only with more than two modules.
                    If Pump.TotalModules > 2 Then
                        Entry = InputBox("Enter the volume to withdraw into Pump 3 in milliliters:", "Withdrawal Volume [mL]")
                        If Entry = "" Then Exit Sub

                        'Convert input to a double and declare it valid if it is within the allowable limits.
                        If IsDouble(Entry, 0, Double.MaxValue) Then
                            PumpVolumes(2) = CDbl(Entry)
                        Else
                            MessageBox.Show("The volume entered is not valid.  Either the volume is less than 0 ml or it exceeds the volume of the syringe.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                            Exit Sub
                        End If
                    End If

                    ' A fourth volume is asked for only with more than three modules.
                    If Pump.TotalModules > 3 Then
                        Entry = InputBox("Enter the volume to withdraw into Pump 4 in milliliters:", "Withdrawal Volume [mL]")
                        If Entry = "" Then Exit Sub

                        'Convert input to a double and declare it valid if it is within the allowable limits.
                        If IsDouble(Entry, 0, Double.MaxValue) Then
                            PumpVolumes(3) = CDbl(Entry)
                        Else
                            MessageBox.Show("The volume entered is not valid.  Either the volume is less than 0 ml or it exceeds the volume of the syringe.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                            Exit Sub
                        End If
                    End If

                    'Add one command for the first pump then add commands for additional pumps depending on the number installed.
                    'The only difference in all of the commands is the name of the syringe pump being written to the program
                    AddCommand("Parallel Withdraw(1, " & Format(PumpVolumes(0), "0.0000") & ", False)", False, False)
                    ' The True third argument again marks the last step written: pump 2 when
                    ' exactly two modules are installed.
                    If Pump.TotalModules = 2 Then
                        AddCommand("Parallel Withdraw(2, " & Format(PumpVolumes(1), "0.0000") & ", False)", False, True)
                    Else
                        AddCommand("Parallel Withdraw(2, " & Format(PumpVolumes(1), "0.0000") & ", False)", False, False)
                    End If

                    If Pump.TotalModules > 2 Then
                        ' With exactly three modules, pump 3 carries True. With more, pump 4
                        ' carries it below.
                        If Pump.TotalModules = 3 Then
                            AddCommand("Parallel Withdraw(3, " & Format(PumpVolumes(2), "0.0000") & ", False)", False, True)
                        Else
                            AddCommand("Parallel Withdraw(3, " & Format(PumpVolumes(2), "0.0000") & ", False)", False, False)
                        End If
                    End If

                    ' Pump 4's withdraw step is written, marked True, whenever four or more
                    ' modules exist.
                    If Pump.TotalModules > 3 Then
                        If Pump.TotalModules > 3 Then
                            AddCommand("Parallel Withdraw(4, " & Format(PumpVolumes(3), "0.0000") & ", False)", False, True)
                        End If
                    End If


                Case Else
                    ' List text that matches no case shows a bare message and adds nothing.
                    MessageBox.Show("Invalid command selection.")

            End Select

        Catch ex As Exception
            ' A step that fails to build is reported, so the user knows it was not added whole.
            MessageBox.Show("An error occured building the step." & vbNewLine & ex.Message, "Program Builder Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try

    End Sub

End Class
