Option Explicit On
Imports System.IO
Imports ObdeVanDLL

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Builds one script line from a bare command and splices it into rtbPBOutput below the caret's
	''' line. Indentation comes from PBData.IfIsOpen and PBData.LoopDepth as they stand at the call,
	''' so callers such as btnPBLoopOpen_Click change LoopDepth before or after calling to set how
	''' the Loop and Close_Loop lines themselves are indented. When addWaitForPumpReady is True, a
	''' WaitForReady(0) line from InsertWaitCommand follows the command.
	''' </summary>
	Public Sub AddCommand(ByVal command As String, ByVal insertAddress As Boolean, Optional ByVal addWaitForPumpReady As Boolean = False)
		
		Dim lineNumber As Integer
		Dim firstCharIndexOfTheLine As Integer
		Dim loopIndex As Integer
		
        If PBData.IfIsOpen = True Then
            ' Contains is a case-sensitive substring test, so "EndIf" also matches and gets the
            ' 6-space form. Any other command inside an open If is pushed to 9 spaces, three past
            ' its If.
            If command.Contains("If") = True Or command.Contains("Else") = True Then
                command = "      " + command 'This makes the command line begin at 6 spaces in for both cases so the cursor is just 6 spaces out.
            Else
                command = "         " + command
            End If
        End If

		For loopIndex = 1 To PBData.LoopDepth
			command = vbTab + command 'For every existing loop insert a tab beginning at the start of the line, this forces it to align with the last command
		Next loopIndex


        If PBData.LoopDepth > 0 Then
            'find the last tab, then from that point forward insert 4 spaces to make the command line up with the existing command below
            If command.Contains("Loop") = False Then
                ' With LoopDepth 1 and no open If, a command Cmd( becomes a tab, four spaces, then
                ' Cmd(. Loop and Close_Loop lines skip the spaces because their text contains
                ' Loop, so the body sits four spaces inside its Loop and Close_Loop lines.
                command = command.Insert(command.LastIndexOf(vbTab) + 1, "    ")
            End If
        End If


        'Insert the address that the command is going to.
        If insertAddress Then
            ' The chosen pump digit goes right after the first "(", so with pump 3 checked Cmd(
            ' becomes Cmd(3. With no pump radio button checked, the digit is 0.
            If rdoPBPump1.Checked Then
                command = command.Insert(command.IndexOf("(") + 1, "1")
            ElseIf rdoPBPump2.Checked Then
                command = command.Insert(command.IndexOf("(") + 1, "2")
            ElseIf rdoPBPump3.Checked Then
                command = command.Insert(command.IndexOf("(") + 1, "3")
            ElseIf rdoPBPump4.Checked Then
                command = command.Insert(command.IndexOf("(") + 1, "4")
            ElseIf rdoPBPump5.Checked Then
                command = command.Insert(command.IndexOf("(") + 1, "5")
            ElseIf rdoPBPump6.Checked Then
                command = command.Insert(command.IndexOf("(") + 1, "6")
            Else
                command = command.Insert(command.IndexOf("(") + 1, "0")
            End If
        End If

        ' The insert point is derived from the caret's line; if that line starts at or past the
        ' end of the text, the command is appended instead.
        firstCharIndexOfTheLine = rtbPBOutput.GetFirstCharIndexOfCurrentLine
		If firstCharIndexOfTheLine < rtbPBOutput.Text.Length Then
			' A line feed at the line's first character means the caret sits on an empty line.
			' Taking the remaining text from first + 1 drops that one vbLf, so the command and its
			' own vbLf replace the blank line rather than adding another.
			If rtbPBOutput.Text.Chars(firstCharIndexOfTheLine) = vbLf Then
                If addWaitForPumpReady = True Then
                    rtbPBOutput.Text = rtbPBOutput.Text.Substring(0, firstCharIndexOfTheLine) + command + vbLf + InsertWaitCommand(PBData.LoopDepth) + rtbPBOutput.Text.Substring(firstCharIndexOfTheLine + 1)
                Else
                    rtbPBOutput.Text = rtbPBOutput.Text.Substring(0, firstCharIndexOfTheLine) + command + vbLf + rtbPBOutput.Text.Substring(firstCharIndexOfTheLine + 1)
                End If
			Else
				' Otherwise the caret's line holds text, so the insert point moves to the first
				' character of the next line. The command lands directly beneath the current line
				' and leaves it intact.
				lineNumber = rtbPBOutput.GetLineFromCharIndex(firstCharIndexOfTheLine)
				firstCharIndexOfTheLine = rtbPBOutput.GetFirstCharIndexFromLine(lineNumber + 1)
                If addWaitForPumpReady = True Then
                    rtbPBOutput.Text = rtbPBOutput.Text.Substring(0, firstCharIndexOfTheLine) + command + vbLf + InsertWaitCommand(PBData.LoopDepth) + rtbPBOutput.Text.Substring(firstCharIndexOfTheLine)
                Else
                    rtbPBOutput.Text = rtbPBOutput.Text.Substring(0, firstCharIndexOfTheLine) + command + vbLf + rtbPBOutput.Text.Substring(firstCharIndexOfTheLine)
                End If

            End If
        Else
            ' With the caret at the end, the command is appended and always ends in vbLf, which
            ' mnuPBStart_Click relies on when it stops one line short of Lines.Length.
            rtbPBOutput.Text += command & vbLf
            If addWaitForPumpReady = True Then
                rtbPBOutput.Text &= InsertWaitCommand(PBData.LoopDepth)
            End If
        End If

        ' Focus and caret go to the end of the text wherever the line was inserted, and the view
        ' scrolls there.
        rtbPBOutput.Select()
        rtbPBOutput.Select(rtbPBOutput.TextLength, 0)
		rtbPBOutput.ScrollToCaret()
		
	End Sub

    ''' <summary>
    ''' Returns a WaitForReady(0) line indented the way AddCommand indents a body line at the same
    ''' loop depth: none at depth 0, a tab plus four spaces at depth 1, two tabs plus four spaces at
    ''' depth 2. Any other depth, including 3, yields an empty string, so no wait line is added; If
    ''' indentation is not applied here.
    ''' </summary>
    Function InsertWaitCommand(loopDepth As Integer) As String
        Dim s As String = ""
        If loopDepth = 0 Then
            s = "WaitForReady(0)" & vbLf
        ElseIf loopDepth = 1 Then
            s = vbTab & "    WaitForReady(0)" & vbLf
        ElseIf loopDepth = 2 Then
            s = vbTab & vbTab & "    WaitForReady(0)" & vbLf
        End If
        Return s
    End Function
    ''' <summary>
    ''' Shows pnlWaitForReady as an in-form prompt and blocks the caller until one of the three
    ''' handlers below replaces the "None" sentinel in PBDataAnswer. Application.DoEvents keeps the
    ''' form handling keys and clicks while the loop spins. Enter or OK returns the typed text and
    ''' Cancel returns an empty string, so a cancel looks the same as an empty typed answer.
    ''' </summary>
    Function DisplayInputPanel(ByVal Title As String, ByVal Question As String) As String

        pnlWaitForReady.Location = New Point(440, 192)
        pnlWaitForReady.Size = New Size(513, 160)
        lblPBInputTitle.Text = Title
        lblPBInputQuestion.Text = Question
        ' The answer box sits 8 pixels right of the question label's right edge and 4 pixels
        ' higher, so it follows the label's width. A label at X 20 with width 300 puts the box at
        ' X 328.
        txbPBInputAnswer.Location = New Point((lblPBInputQuestion.Location.X + lblPBInputQuestion.Size.Width + 8), (lblPBInputQuestion.Location.Y - 4))
        txbPBInputAnswer.Text = "" 'do this to clear answer text from last answer.
        rdoPBWait.Checked = True 'make the first option the default answer.
        PBDataAnswer = "None" 'this marks that there no answer yet.
        pnlWaitForReady.Visible = True
        txbPBInputAnswer.Focus()
        Do While PBDataAnswer = "None"
            Application.DoEvents()
        Loop
        pnlWaitForReady.Visible = False
        Return PBDataAnswer
    End Function

    ''' <summary>
    ''' Keys other than Enter leave PBDataAnswer at "None", so the wait in DisplayInputPanel
    ''' continues.
    ''' </summary>
    Private Sub txbPBInputAnswer_KeyDown(sender As Object, e As KeyEventArgs) Handles txbPBInputAnswer.KeyDown
        If e.KeyCode = Keys.Enter Then
            PBDataAnswer = txbPBInputAnswer.Text
        End If
    End Sub
    Private Sub btnPBCancel_Click(sender As Object, e As EventArgs) Handles btnPBCancel.Click
        PBDataAnswer = ""
    End Sub
    Private Sub btnPBInputOK_Click(sender As Object, e As EventArgs) Handles btnPBInputOK.Click
        PBDataAnswer = txbPBInputAnswer.Text
    End Sub

    ''' <summary>
    ''' Disables the command list, pump selector and both loop buttons; UnlockPBControls re-enables
    ''' exactly the same four controls.
    ''' </summary>
    Sub LockPBControls()
        lsbPBInput.Enabled = False
        gbxPBPumps.Enabled = False
        btnPBLoopOpen.Enabled = False
        btnPBLoopClose.Enabled = False
    End Sub
	
	Sub UnlockPBControls()
        lsbPBInput.Enabled = True
        gbxPBPumps.Enabled = True
        btnPBLoopOpen.Enabled = True
        btnPBLoopClose.Enabled = True
    End Sub

    ''' <summary>
    ''' Validates and writes a Loop(n) line, with three checks in order. An If opened inside a loop
    ''' must be closed first (CloseIfThenDo), and only one loop may be opened inside an If
    ''' (CloseDoThenIf). Last, the pass count must pass IsInteger with bounds 1 and
    ''' Integer.MaxValue. An empty InputBox result, which Cancel also gives, exits with no message.
    ''' </summary>
    Private Sub btnPBLoopOpen_Click(sender As Object, eventArgs As EventArgs) Handles btnPBLoopOpen.Click
		Dim input As String = ""

        If PBData.CloseIfThenDo = False Then
            If PBData.CloseDoThenIf = False Then
                input = InputBox("Enter the number of times to execute this loop.", "Loop Passes", "")
                If input = "" Then
                    Exit Sub
                Else
                    If IsInteger(input, 1, Integer.MaxValue) Then
                        ' Depth is checked before the increment, so depths 0, 1 and 2 all accept a
                        ' new loop. LoopDepth is raised before AddCommand so the Loop line is
                        ' indented for its new depth; the first loop gets one tab.
                        If PBData.LoopDepth <= 2 Then
                            PBData.LoopDepth += 1
                            lblPBLoopDepth.Text = "Loop Depth : " + PBData.LoopDepth.ToString
                            ' CStr(CInt(input)) rewrites the count in plain form, so an entry of
                            ' 007 is written as Loop(7).
                            AddCommand("Loop(" + CStr(CInt(input)) + ")", False)
                            ' Saving and starting stay disabled while any loop is open;
                            ' btnPBLoopClose_Click re-enables them only when depth returns to 0.
                            mnuPBSave.Enabled = False
                            mnuPBStart.Enabled = False
                            btnPBLoopClose.Visible = True
                            PBData.VolumeValid = False
                            PBData.DoIsOpen = True
                            ' Marking that this loop was opened inside an If makes the
                            ' CloseDoThenIf check above reject a second loop until this one is
                            ' closed.
                            If PBData.IfIsOpen = True Then
                                PBData.CloseDoThenIf = True
                            End If
                        Else
                            MessageBox.Show("Loops can be only nested 2 deep.", "Loop Depth Exceeded", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        End If
                    Else
                        MessageBox.Show("You  must enter the number of loop passes as an integer number.  Command not entered.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    End If
                End If
            Else
                MessageBox.Show("A Loop can only be one level deep inside of an If statement.", "Nesting Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        Else
            MessageBox.Show("You must close the open If statement before opening another Loop statement.", "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If

    End Sub
    ''' <summary>
    ''' Writes Close_Loop tagged with the depth it closes, before the decrement. Closing the inner
    ''' of two loops writes Close_Loop(2) at one tab and leaves depth 1. The If-inside-loop check
    ''' runs first, so an If cannot span a loop end.
    ''' </summary>
    Private Sub btnPBLoopClose_Click(ByVal sender As Object, ByVal eventArgs As EventArgs) Handles btnPBLoopClose.Click
        If PBData.CloseIfThenDo = True Then
            MessageBox.Show("You must close the open If Statement before you can close this Loop.", "Invalid Operation", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        AddCommand("Close_Loop(" + PBData.LoopDepth.ToString + ")", False)
        PBData.LoopDepth -= 1
        lblPBLoopDepth.Text = "Loop Depth : " + PBData.LoopDepth.ToString
        If PBData.LoopDepth = 0 Then
            btnPBLoopClose.Visible = False
            mnuPBSave.Enabled = True
            mnuPBStart.Enabled = True
            PBData.DoIsOpen = False
        End If
        ' Closing any loop clears the loop-inside-If marker, which allows another loop inside the
        ' same If.
        PBData.CloseDoThenIf = False
    End Sub

    ''' <summary>
    ''' One handler serves six labels: the clicked label's own text becomes
    ''' PBData.OutputEvent.Value, and Flag is set True to mark that a new value is waiting.
    ''' </summary>
    Private Sub lblPBOne_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblPBLow.MouseUp, lblPBHigh.MouseUp, lblPBThree.MouseUp, lblPBTwo.MouseUp, lblPBOne.MouseUp, lblPBPulse.MouseUp
        PBData.OutputEvent.Value = CType(sender, Label).Text
        PBData.OutputEvent.Flag = True
    End Sub

    ''' <summary>
    ''' Writes the whole editor text, indentation included, to the name returned by GetFileName.
    ''' </summary>
    Private Sub mnuPBSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPBSave.Click
        Dim fileName As String = GetFileName(False, ".txt", "Save Program File")
        WriteTextFile(fileName, rtbPBOutput.Text, False, False)
    End Sub

    ''' <summary>
    ''' The editor is cleared before loading, so recalled text replaces the current script;
    ''' mnuPBInsert_Click is the merging path. The temperature check only warns: the text stays
    ''' loaded.
    ''' </summary>
    Private Sub mnuPBRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPBRecall.Click
        Dim s As String
        s = GetFileName(True, ".txt", "Recall File")
        rtbPBOutput.Text = ""
        rtbPBOutput.Text = ReadTextFile(s)
        ' Contains is case-sensitive, so only the exact spelling Temperature triggers the warning.
        If rtbPBOutput.Text.Contains("Temperature") Then
            If MyTC.IsPresent = False Then
                MessageBox.Show("This program contains temperature controller commands.  You must add the temperature controller to the form before starting this program.", "Temperature Controller Required", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
        End If
    End Sub
    Private Sub mnuPBDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPBDelete.Click
        Dim fileName As String
        fileName = GetFileName(True, ".txt", "Delete File")
        DeleteFile(fileName)
    End Sub
    ''' <summary>
    ''' Merges a saved fragment using the same position rule as AddCommand, with two differences. On
    ''' a blank line, the blank line's vbLf is kept after the fragment; after a text line, an extra
    ''' vbLf is added after the fragment. The fragment is not re-indented, and PBData loop and If
    ''' state is not updated by it.
    ''' </summary>
    Private Sub mnuPBInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPBInsert.Click
        Dim fileName As String
        Dim newFile As String
        Dim newText As String
        Dim firstCharIndexOfTheLine As Integer
        Dim lineNumber As Integer

        fileName = GetFileName(True, ".txt", "Code Segment")
        newFile = ReadTextFile(fileName)
        firstCharIndexOfTheLine = rtbPBOutput.GetFirstCharIndexOfCurrentLine
        If firstCharIndexOfTheLine < rtbPBOutput.Text.Length Then
            If rtbPBOutput.Text.Chars(firstCharIndexOfTheLine) = vbLf Then
                newText = rtbPBOutput.Text.Substring(0, firstCharIndexOfTheLine)
                newText = newText + newFile
                newText = newText + rtbPBOutput.Text.Substring(firstCharIndexOfTheLine)
                rtbPBOutput.Text = newText
            Else
                lineNumber = rtbPBOutput.GetLineFromCharIndex(firstCharIndexOfTheLine)
                firstCharIndexOfTheLine = rtbPBOutput.GetFirstCharIndexFromLine(lineNumber + 1)
                newText = rtbPBOutput.Text.Substring(0, firstCharIndexOfTheLine)
                newText = newText + newFile
                newText = newText + vbLf + rtbPBOutput.Text.Substring(firstCharIndexOfTheLine)
                rtbPBOutput.Text = newText
            End If
        Else
            ' At the end of the text the fragment is appended directly, with no line feed added
            ' between.
            rtbPBOutput.Text += newFile
        End If
        rtbPBOutput.Select()
        rtbPBOutput.Select(rtbPBOutput.TextLength, 0)
        rtbPBOutput.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' Only the current selection is written, so selecting nothing writes an empty fragment.
    ''' </summary>
    Private Sub mnuPBSaveFragment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPBSaveFragment.Click
        Dim fileName As String
        fileName = GetFileName(False, ".txt", "Code Segment")
        WriteTextFile(fileName, rtbPBOutput.SelectedText, False, False)
    End Sub

    ''' <summary>
    ''' Only toggles the check mark. mnuPBStart_Click reads it once at start, asks for confirmation,
    ''' and clears it when the run ends.
    ''' </summary>
    Private Sub mnuPBLinebyLine_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPBLinebyLine.Click
        If mnuPBLinebyLine.Checked = False Then
            mnuPBLinebyLine.Checked = True
        Else
            mnuPBLinebyLine.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Runs the script in the editor from top to bottom, using rtbPBOutput's lines as the program
    ''' and lineCount as the program counter. Loop, Close_Loop, If Input, Else and EndIf are handled
    ''' here by moving lineCount. Every other non-empty line goes to InturpretCommand, which can ask
    ''' for a skip to the next EndIf. The editor and menus are locked for the run and restored
    ''' afterwards, even when an exception ends it.
    ''' </summary>
    Private Sub mnuPBStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPBStart.Click
        ' Loops is indexed by nesting level 1 to 3, and a balanced script never uses element 0.
        ' loopCount is the current level, 0 outside any loop.
        Dim Loops(3) As LoopData
        Dim loopCount As Integer
        Dim lineCount As Integer
        Dim command As String
        Dim firstCharIndexOfTheLine() As Integer = New Integer(3) {}
        Dim firstPumpFound As Integer
        Dim i As Integer
        Dim FindEndIf As Boolean
        Dim lineByLineMode As Boolean
        Dim inputNumber As Integer

        ' Starting is refused while an If or Loop is still open, since the jumps below depend on
        ' matching Close_Loop, Else and EndIf lines.
        If PBData.IfIsOpen = True Or PBData.DoIsOpen = True Then
            MessageBox.Show("The program contains an open Loop of If statement.  Fix error before starting program.", "Unresolved Statement", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ClosePrimeBox()

        PBData.Pause = False
        PBData.ExitPBLoop = False
        mnuPBStart.Enabled = False
        mnuPBSave.Enabled = False
        mnuPBRecall.Enabled = False
        mnuPBDelete.Enabled = False
        mnuPBResume.Enabled = False
        mnuPBInsert.Enabled = False
        mnuPBSaveFragment.Enabled = False
        mnuPBPause.Enabled = True
        mnuPBAbort.Enabled = True
        mnuPBExitLoop.Enabled = True

        lblPBState.Visible = True
        mnuPBRemote.Enabled = False
        lblPBLoopDepth.Visible = False
        btnPBPause.Visible = True
        mnuPBComments.Enabled = False

        'locate the first pump to use its variable for If Statement
        For i = 1 To 16
            ' Addresses 1 to 16 are scanned and the first present module is kept; If Input lines
            ' read their input through this pump. If none is present, firstPumpFound stays 0.
            If Pump.IsModulePresent(i) Then
                firstPumpFound = i
                Exit For
            End If
        Next

        loopCount = 0

        ' An empty editor gives Lines.Length 0 and lineCount -1, which skips execution but still
        ' runs the restore code below.
        lineCount = rtbPBOutput.Lines.Length - 1
        If Not lineCount < 0 Then

            LockTabPages(Me.tabProgramBuilder)
            mnuPBFile.Enabled = False 'Disable the file menu while procces is running.
            mnuPBAbouttop.Enabled = False
            rtbPBOutput.ReadOnly = True
            lsbPBInput.Enabled = False
            btnPBLoopOpen.Visible = False
            Try

                ' lineByLineMode stays False unless the menu item is checked and the user answers
                ' Yes; No runs the program at full speed.
                If mnuPBLinebyLine.Checked = True Then
                    If MessageBox.Show("The program is set to Line-by-Line mode, which is used for program debugging.   Do you want to continue in Line-by-Line mode?", "Line by Line Edit Mode", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                        lineByLineMode = True
                    Else
                        lineByLineMode = False
                    End If
                End If

                ' The last element of Lines is skipped because every line AddCommand writes ends
                ' in vbLf, which leaves an empty string after the final one. "Loop(2)" LF tab
                ' "Close_Loop(1)" LF gives three elements, and indices 0 and 1 run. The upper
                ' bound is evaluated once; lineCount is reassigned inside the body to jump, and
                ' Next adds one to that value.
                For lineCount = 0 To rtbPBOutput.Lines.Length() - 2

                    rtbPBOutput.Select()
                    firstCharIndexOfTheLine(0) = rtbPBOutput.GetFirstCharIndexFromLine(lineCount)
                    ' The line is selected together with its trailing vbLf, so the highlight spans
                    ' the full row.
                    rtbPBOutput.Select(firstCharIndexOfTheLine(0), rtbPBOutput.Lines(lineCount).Length + 1)
                    rtbPBOutput.ScrollToCaret()

                    If lineByLineMode = True Then
                        ' The current line shows red until OK. Cancel ends the run and leaves the
                        ' line red.
                        rtbPBOutput.SelectionBackColor = Color.Red
                        If MessageBox.Show("Click OK to execute the highlighted line, or Cancel to exit the program.", "Line by Line Edit Mode", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.Cancel Then
                            Exit For
                        End If
                        rtbPBOutput.SelectionBackColor = Color.White 'If the try did not fail, set the line back to white.
                    End If

                    ' command is the line after RemoveJunk. The If Input and Else jump scans below
                    ' read raw lines, while the FindEndIf scan cleans each line the same way.
                    command = RemoveJunk(rtbPBOutput.Lines(lineCount))

                    If command.Contains("Close_Loop") Then
                        Loops(loopCount).LoopCount += 1
                        If Loops(loopCount).LoopCount = Loops(loopCount).TerminalCount Then
                            loopCount -= 1
                            ' Back at level 1, the inner label is reset for the next outer pass.
                            ' At level 0, both pass labels are hidden.
                            If loopCount = 1 Then
                                lblPBNestedLoopPass.Text = "Inner Loop Pass : 1"
                            ElseIf loopCount = 0 Then
                                lblPBOuterLoopPass.Visible = False
                                lblPBNestedLoopPass.Visible = False
                            End If
                        Else
                            lineCount = Loops(loopCount).StartLine - 1
                            If loopCount = 2 Then
                                ' The labels show the pass about to run, hence LoopCount + 1.
                                ' Level 3 has no label.
                                lblPBNestedLoopPass.Text = "Inner Loop Pass : " + (Loops(2).LoopCount + 1).ToString
                            ElseIf loopCount = 1 Then
                                lblPBOuterLoopPass.Text = "Outer Loop Pass : " + (Loops(1).LoopCount + 1).ToString
                            End If
                        End If
                    ElseIf command.Contains("Loop(") Then
                        loopCount += 1
                        Loops(loopCount).StartLine = lineCount + 1
                        Loops(loopCount).LoopCount = 0
                        ' The count is the text between the first "(" and the following ")", so
                        ' "Loop(12)" gives TerminalCount 12. StartLine is the line after the Loop
                        ' line, so the Loop line itself runs once per entry and resets LoopCount.
                        command = command.Substring(command.IndexOf("(") + 1)
                        command = command.Substring(0, command.IndexOf(")"))
                        Loops(loopCount).TerminalCount = CInt(command)
                        If loopCount = 1 Then
                            lblPBOuterLoopPass.Text = "Outer Loop Pass : 1"
                            lblPBOuterLoopPass.Visible = True
                            lblPBOuterLoopPass.Location = New Point(510, 60)
                        ElseIf loopCount = 2 Then
                            lblPBNestedLoopPass.Text = "Inner Loop Pass : 1"
                            lblPBNestedLoopPass.Visible = True
                            lblPBNestedLoopPass.Location = New Point(510, 80)
                        End If
                    ElseIf command.Contains("If Input") Then
                        ' The character at index 9 of the cleaned line is read as one decimal
                        ' digit (its code minus 48, so "3" gives 3) and used as the input number
                        ' on firstPumpFound. When that input reads 1, execution simply continues
                        ' into the If body.
                        inputNumber = AscW(command(9)) - 48
                        If Pump.GetInput(firstPumpFound, inputNumber) = 1 Then
                            'DO NOTHING
                        Else
                            'ELSE branch here
                            'Look in the source file for a corresponding endif
                            For i = lineCount + 1 To rtbPBOutput.Lines.Length() - 2
                                ' When the input is not 1, the first later raw line containing
                                ' Else or EndIf becomes lineCount, and Next moves one past it.
                                ' Execution resumes inside the Else part or after EndIf. Nested
                                ' Ifs are not counted, and with no match lineCount is unchanged
                                ' and the If body runs.
                                If rtbPBOutput.Lines(i).Contains("Else") Or rtbPBOutput.Lines(i).Contains("EndIf") Then
                                    lineCount = i
                                    Exit For
                                End If
                            Next
                        End If
                    ElseIf command.Contains("Else") Then
                        'Look in the source file for a corresponding endif
                        For i = lineCount + 1 To rtbPBOutput.Lines.Length() - 2
                            ' Reaching an Else line means the If body has just run, so execution
                            ' skips to the first later EndIf and resumes after it.
                            If rtbPBOutput.Lines(i).Contains("EndIf") Then
                                lineCount = i
                                Exit For
                            End If
                        Next
                    ElseIf command.Contains("EndIf") Then
                        ' EndIf is only a marker; matching it here keeps it away from
                        ' InturpretCommand, and the assignment does not change the flow.
                        inputNumber = 1
                    ElseIf command.Length > 0 Then
                        ' Pause is checked before each ordinary command. It polls every 100 ms
                        ' with DoEvents so the form can keep handling input that clears
                        ' PBData.Pause; loop and If control lines are not held by it.
                        Do While PBData.Pause
                            lblPBState.Text = "Paused"
                            DelayMS(100)
                            Application.DoEvents()
                        Loop

                        ' FindEndIf comes back ByRef, and True means an IF_INPUT condition failed.
                        ' The scan below then jumps to the first later line whose cleaned text
                        ' contains Else or EndIf, and execution resumes after it.
                        InturpretCommand(command, FindEndIf)
                        If FindEndIf = True Then
                            'Look in the source file for a corresponding else or endif
                            For i = lineCount + 1 To rtbPBOutput.Lines.Length() - 2
                                command = RemoveJunk(rtbPBOutput.Lines(i))
                                If command.Contains("Else") Or command.Contains("EndIf") Then
                                    lineCount = i
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                    ' ExitPBLoop is checked only between lines, so an exit request takes effect
                    ' after the current command returns, including any delay or wait it is in.
                    If PBData.ExitPBLoop Then
                        Exit For
                    End If
                Next
            Catch ex As Exception
                MessageBox.Show("An error occured in the program." & vbNewLine & ex.Message, "Program Abort", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
            ' Any exception during the run is reported and ends the run, and execution continues
            ' here to restore the editor.
            rtbPBOutput.ReadOnly = False
            rtbPBOutput.Select(0, 0)
            rtbPBOutput.ScrollToCaret()
        End If

        ' The restore mirrors the lock list above. Resume stays disabled, and Line-by-Line is
        ' unchecked, so each run must opt in again.
        UnlockTabpages()
        mnuPBLinebyLine.Checked = False
        'unlock form so it can be used again
        mnuPBFile.Enabled = True
        mnuPBAbouttop.Enabled = True
        mnuPBStart.Enabled = True
        mnuPBSave.Enabled = True
        mnuPBRecall.Enabled = True
        mnuPBResume.Enabled = False
        mnuPBDelete.Enabled = True
        mnuPBInsert.Enabled = True
        mnuPBSaveFragment.Enabled = True
        mnuPBPause.Enabled = False
        mnuPBAbort.Enabled = False
        mnuPBExitLoop.Enabled = False

        lblPBState.Visible = False
        tabProgramBuilder.Enabled = True
        lsbPBInput.Enabled = True
        btnPBLoopOpen.Visible = True
        rtbPBOutput.ReadOnly = False
        mnuPBRemote.Enabled = True
        lblPBLoopDepth.Visible = True
        btnPBPause.Visible = False
        mnuPBComments.Enabled = True

        CheckForEmpty()
    End Sub

    ''' <summary>
    ''' Carries out one cleaned script line on the pumps or temperature controller. ParseCommand
    ''' supplies pumpNumber and up to four text parameters, and its return value becomes the result.
    ''' That result is forced to False for an unrecognised On/Off or High/Low/Pulse value, or on any
    ''' exception; mnuPBStart_Click ignores it. FindEndIf is reset first and set True only by
    ''' IF_INPUT when its condition fails. Several branches block until their delay or wait ends.
    ''' </summary>
    Function InturpretCommand(ByVal command As String, ByRef FindEndIf As Boolean) As Boolean
        Dim pumpNumber As Integer
        Dim par1 As String = ""
        Dim par2 As String = ""
        Dim par3 As String = ""
        Dim par4 As String = ""
        Dim delayTime As Double
        Dim i As Integer

        Try
            FindEndIf = False

            InturpretCommand = ParseCommand(command, pumpNumber, par1, par2, par3, par4)

            ' Keywords are matched as upper-case substrings in this order, so longer forms come
            ' first: PARALLEL WITHDRAW before WITHDRAW, and PARALLEL DISPENSE and DISPENSEALL
            ' before DISPENSE. A line containing HOME anywhere is handled as Home. A par1 of
            ' exactly "False" passes False; any other text passes True.
            If command.ToUpper.Contains("HOME") Then
                If par1 = "False" Then
                    Pump.Home(pumpNumber, False, False)
                Else
                    Pump.Home(pumpNumber, True, False)
                End If
            ElseIf command.ToUpper.Contains("PARALLEL WITHDRAW") Then
                ' The parallel forms always pass False as the last argument, whatever par2 holds.
                Pump.Withdraw(pumpNumber, CDbl(par1), False)
            ElseIf command.ToUpper.Contains("PARALLEL DISPENSE") Then
                Pump.Dispense(pumpNumber, CDbl(par1), False)
            ElseIf command.ToUpper.Contains("DISPENSEALL") Then
                ' Port and the last two arguments come from the pump's current port and current
                ' speed, not from the script line.
                Pump.DispenseAll(pumpNumber, CDbl(par1), CInt(par2), Pump.CurrentPort(pumpNumber), Pump.CurrentSpeed(pumpNumber), Pump.CurrentSpeed(pumpNumber))
            ElseIf command.ToUpper.Contains("DISPENSE") Then
                If par2 = "False" Then
                    Pump.Dispense(pumpNumber, CDbl(par1), False)
                Else
                    Pump.Dispense(pumpNumber, CDbl(par1), True)
                End If
            ElseIf command.ToUpper.Contains("FILL") Then
                If par1 = "False" Then
                    Pump.Fill(pumpNumber, False)
                Else
                    Pump.Fill(pumpNumber, True)
                End If
            ElseIf command.ToUpper.Contains("WITHDRAW") Then
                If par2 = "False" Then
                    Pump.Withdraw(pumpNumber, CDbl(par1), False)
                Else
                    Pump.Withdraw(pumpNumber, CDbl(par1), True)
                End If
            ElseIf command.ToUpper.Contains("PORT") Then
                Pump.Port(pumpNumber, CInt(par1), True)
            ElseIf command.ToUpper.Contains("SPEED") Then
                Pump.Speed(pumpNumber, CDbl(par1))
            ElseIf command.ToUpper.Contains("WAITFORREADY") Then
                Pump.WaitForReady(pumpNumber, -1)
            ElseIf command.ToUpper.Contains("BEEP") Then
                ' Here the parsed number is a repeat count, not a pump address. A value of 3 plays
                ' three system beeps 350 ms apart, about 1.05 s in all.
                For i = 1 To pumpNumber
                    'This used to be Console.Beep, replaced this with sounds from the 
                    'systems control panel settings.
                    My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Beep)
                    DelayMS(350)
                Next
            ElseIf command.ToUpper.Contains("MESSAGE") Then
                ' The parsed number is a 1-based row in dgvComment, so 2 shows the first cell of
                ' row index 1.
                MessageBox.Show(dgvComment.Rows(pumpNumber - 1).Cells(0).Value.ToString, "Program Message", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            ElseIf command.ToUpper.Contains("BREAK") Then
                ' After PausePB, this polls every 100 ms until PBData.Pause becomes False.
                PausePB()
                Do While PBData.Pause = True
                    lblPBState.Text = "Paused"
                    DelayMS(100)
                    Application.DoEvents()
                Loop
            ElseIf command.ToUpper.Contains("DELAY_SECONDS") Then
                delayTime = CDbl(par1)
                ' Delays under one second use a single DelayMS, so 0.25 gives 250 ms. Longer
                ' delays count down against a fixed end time, so time spent redrawing does not
                ' lengthen the delay. The loop ends once the remaining seconds reach 0 or below.
                If delayTime < 1 Then
                    DelayMS(CInt(delayTime * 1000))
                Else
                    lblPBDelay.Location = New Point(676, 466)
                    lblPBDelay.Text = "Delay :"
                    lblPBDelay.Visible = True
                    txbPBDelay.Visible = True
                    Dim delayEndTime As Date = Now.AddSeconds(delayTime)
                    Do While delayTime > 0
                        ' CInt rounds the remaining seconds for display, so 12.6 shows as 13.
                        txbPBDelay.Text = FormatTime(CInt(delayTime), False, True, True, True, False)
                        DelayMS(80)
                        delayTime = delayEndTime.Subtract(Now).TotalSeconds()
                    Loop
                    lblPBDelay.Visible = False
                    txbPBDelay.Visible = False
                End If
            ElseIf command.ToUpper.Contains("DELAY_MINUTES") Then
                delayTime = CDbl(par1)
                lblPBDelay.Location = New Point(676, 466)
                lblPBDelay.Text = "Delay :"
                lblPBDelay.Visible = True
                txbPBDelay.Visible = True
                ' par1 is in minutes, so 1.5 sets an end time 90 s ahead. After the first 200 ms
                ' wait, delayTime holds the remaining seconds.
                Dim delayEndTime As Date = Now.AddSeconds(delayTime * 60)
                Do While delayTime > 0
                    txbPBDelay.Text = FormatTime(CInt(delayTime), False, True, True, True, False)
                    DelayMS(200)
                    delayTime = delayEndTime.Subtract(Now).TotalSeconds()
                Loop
                lblPBDelay.Visible = False
                txbPBDelay.Visible = False
            ElseIf command.ToUpper.Contains("120V_OUTLET") Then
                ' On or High sends ActiveLow and Off or Low sends ActiveHigh, on output 5 (the
                ' outlet, as in Manual Control) of address 1, whatever the parsed pump number.
                ' Pulse powers it for 50 ms. Any other par1 returns False without touching the
                ' output.
                If par1 = "On" Or par1 = "High" Then
                    Pump.SetUserOutput(1, 5, SyringePumpDef.OutputStates.ActiveLow)
                ElseIf par1 = "Off" Or par1 = "Low" Then
                    Pump.SetUserOutput(1, 5, SyringePumpDef.OutputStates.ActiveHigh)
                ElseIf par1 = "Pulse" Then
                    Pump.SetUserOutput(1, 5, SyringePumpDef.OutputStates.ActiveLow)
                    DelayMS(50)
                    Pump.SetUserOutput(1, 5, SyringePumpDef.OutputStates.ActiveHigh)
                Else
                    InturpretCommand = False
                End If
            ElseIf command.ToUpper.Contains("OUTPUT") Then
                ' Always uses address 1 with par1 as the output number; High is sent as ActiveLow
                ' and Low as ActiveHigh. Pulse sends ActiveLow for 50 ms, then ActiveHigh.
                If par2 = "High" Then
                    Pump.SetUserOutput(1, CInt(par1), SyringePumpDef.OutputStates.ActiveLow)
                ElseIf par2 = "Low" Then
                    Pump.SetUserOutput(1, CInt(par1), SyringePumpDef.OutputStates.ActiveHigh)
                ElseIf par2 = "Pulse" Then
                    Pump.SetUserOutput(1, CInt(par1), SyringePumpDef.OutputStates.ActiveLow)
                    DelayMS(50)
                    Pump.SetUserOutput(1, CInt(par1), SyringePumpDef.OutputStates.ActiveHigh)
                Else
                    InturpretCommand = False
                End If
            ElseIf command.ToUpper.Contains("IF_INPUT") Then
                ' FindEndIf True tells mnuPBStart_Click to skip to EndIf. A par2 other than IsHigh
                ' or IsLow leaves it False, so the body runs.
                If par2 = "IsHigh" Then
                    If Pump.GetInput(pumpNumber, CInt(par1)) = 1 Then
                        FindEndIf = False
                    Else
                        FindEndIf = True
                    End If
                ElseIf par2 = "IsLow" Then
                    If Pump.GetInput(pumpNumber, CInt(par1)) = 0 Then
                        FindEndIf = False
                    Else
                        FindEndIf = True
                    End If
                End If
            ElseIf command.ToUpper.Contains("WAITFORHIGH") Then
                ' Spins with DoEvents, with no timeout, while the input reads 0. WAITFORLOW
                ' likewise spins while the input reads 1.
                Do
                    Application.DoEvents()
                Loop While Pump.GetInput(pumpNumber, CInt(par1)) = 0
            ElseIf command.ToUpper.Contains("WAITFORLOW") Then
                Do
                    Application.DoEvents()
                Loop While Pump.GetInput(pumpNumber, CInt(par1)) = 1
            ElseIf command.ToUpper.Contains("PAUSE_BELOW_TEMPERATURE") Then
                Dim temperate As Double = CDbl(par1)
                ' The temperature is re-read after each 21 calls of DelayMS(100), about 2.1 s,
                ' until it reaches par1. PAUSE_ABOVE_TEMPERATURE waits the same way until it falls
                ' to par1 or below.
                Do While MyTC.Cont.MyMeter.Data.Temperature < temperate
                    For i = 0 To 20
                        DelayMS(100)
                    Next
                Loop
            ElseIf command.ToUpper.Contains("PAUSE_ABOVE_TEMPERATURE") Then
                Dim temperate As Double = CDbl(par1)
                Do While MyTC.Cont.MyMeter.Data.Temperature > temperate
                    For i = 0 To 20
                        DelayMS(100)
                    Next
                Loop
            ElseIf command.ToUpper.Contains("SETPOINT") Then
                ' TCTimer_Tick is called directly after the setpoint request, so its handling runs
                ' at once instead of at the next timer tick.
                MyTC.Cont.MyMeter.SetSetpointRequest(CDbl(par1))
                TCTimer_Tick(Me, New EventArgs)

            End If
        Catch
            ' Any failure, such as CDbl on a non-numeric parameter, returns False; the run then
            ' carries on with the next line.
            InturpretCommand = False
        End Try

    End Function

End Class
