Imports System.IO.Ports

''' <summary>
''' The Program Builder tab on the stand-in pump line: scripts built from the command
''' list and run from the Start menu, the File menu's script files, the comments table, the If/Else
''' and outlet script commands, and remote control over a serial line.
''' </summary>
Public Class ProgramBuilderTests

    Private ReadOnly main As ObdeVan.frmMain = App.Form

    ''' <summary>Waits until the editor holds the given number of lines: a command's prompt has
    ''' been answered and its line written, as a user sees before picking the next.</summary>
    Private Sub WaitForLines(count As Integer)
        WaitUntil(Function() UI(Function() main.rtbPBOutput.Text.Split({vbLf(0)}, StringSplitOptions.RemoveEmptyEntries).Length = count), 10, count & " script lines")
    End Sub

    ''' <summary>Answers the in-form input panel with the given text and OK.</summary>
    Private Sub AnswerPanel(question As String, typed As String)
        WaitUntil(Function() UI(Function() main.pnlWaitForReady.Visible AndAlso main.lblPBInputQuestion.Text.Contains(question)), 10, "the input panel asking """ & question & """")
        UI(Sub()
               main.txbPBInputAnswer.Text = typed
               main.btnPBInputOK.PerformClick()
           End Sub)
        WaitUntil(Function() UI(Function() Not main.pnlWaitForReady.Visible), 10, "the input panel to close")
    End Sub

    ''' <summary>Puts a script in the editor, as typed (Nothing: the one there), and runs it with
    ''' Start. The caller answers the run's prompts through whileRunning, which is given the event
    ''' set when the run's handler returns; returns when the run has ended.</summary>
    Private Sub RunScript(script As String, Optional whileRunning As Action(Of ManualResetEventSlim) = Nothing)
        ShowTab("tabProgramBuilder")
        If script IsNot Nothing Then UI(Sub() main.rtbPBOutput.Text = script)
        Dim done As ManualResetEventSlim = Post(Sub() main.mnuPBStart.PerformClick())
        If whileRunning IsNot Nothing Then whileRunning(done)
        WaitUntil(Function() done.IsSet, 30, "the script run to end")
        UI(Sub()
               Assert.True(main.mnuPBStart.Enabled)
               Assert.True(main.TabControl1.TabPages.Cast(Of TabPage).All(Function(t) t.Enabled))
           End Sub)
    End Sub

    ''' <summary>Runs a script whose end leaves liquid in pump 1 or none: returns the ml left when
    ''' the run ends, answering its prompt to empty pump 1 through port 8 if it asks.</summary>
    Private Function RunScriptAndEmpty(script As String, Optional atTheEnd As Action = Nothing) As Double
        Dim left As Double = 0
        RunScript(script, Sub(done)
                              WaitUntil(Function() done.IsSet OrElse OpenBox("Empty Pump 1") IsNot Nothing, 20, "the run's end")
                              If done.IsSet Then Return
                              left = Pump.CurrentVolume(1)
                              If atTheEnd IsNot Nothing Then atTheEnd()
                              Answer("Empty Pump 1 on what port?", "OK", "8")
                          End Sub)
        UI(Sub() main.Pump.WaitForReady(1))
        Return left
    End Function

    Private Function Pump() As ObdeVanDLL.SyringePumpDef
        Return main.Pump
    End Function

    ''' <summary>Both syringes empty at home, default speed, valves at port 1, outputs off.</summary>
    Private Sub StartClean()
        ShowTab("tabProgramBuilder")
        HomeBoth(valvePort:=1)
        UI(Sub()
               For o As Integer = 1 To 3
                   main.Pump.SetUserOutput(1, o, ObdeVanDLL.SyringePumpDef.OutputStates.Off)
               Next
           End Sub)
    End Sub

    <Fact>
    Public Sub AScriptBuiltFromTheCommandListRunsOnThePump()
        StartClean()
        UI(Sub()
               main.rtbPBOutput.Text = ""
               main.rdoPBPump1.PerformClick()
           End Sub)
        PickCommand("Port")
        Answer("Enter the Port to move to.", "OK", "2")
        WaitForLines(1)
        Post(Sub() main.btnPBLoopOpen.PerformClick())
        Answer("Enter the number of times to execute this loop.", "OK", "2")
        WaitForLines(2)
        PickCommand("Withdraw")
        AnswerPanel("Enter the volume to withdraw in milliliters:", "0.1")
        WaitForLines(3)
        UI(Sub() main.btnPBLoopClose.PerformClick())
        WaitForLines(4)
        PickCommand("Port")
        Answer("Enter the Port to move to.", "OK", "3")
        WaitForLines(5)
        PickCommand("Dispense")
        AnswerPanel("Enter the volume to dispense in milliliters:", "0.05")
        WaitForLines(6)
        PickCommand("Delay_Seconds")
        Answer("Enter the number Of seconds To delay.", "OK", "0.2")
        WaitForLines(7)

        Assert.Equal("Port(1, 2)" & vbLf & vbTab & "Loop(2)" & vbLf & vbTab & "    Withdraw(1, 0.1000)" & vbLf & vbTab & "Close_Loop(1)" & vbLf &
                     "Port(1, 3)" & vbLf & "Dispense(1, 0.0500)" & vbLf & "Delay_Seconds(1, 0.2)" & vbLf, UI(Function() main.rtbPBOutput.Text))

        ' Two passes of 0.1 ml in through port 2, then 0.05 ml out through port 3: 0.15 ml is left,
        ' so the run ends by asking where to empty the pump.
        Dim port As Integer, other As Double
        Assert.Equal(0.15, RunScriptAndEmpty(Nothing, Sub()
                                                          port = Pump.CurrentPort(1)
                                                          other = Pump.CurrentVolume(2)
                                                      End Sub), 6)
        Assert.Equal(3, port)
        Assert.Equal(0.0, other)
        Assert.Equal(8, Pump.CurrentPort(1))
        Assert.Equal(0.0, Pump.CurrentVolume(1))
        UI(Sub() Assert.True(main.mnuPBStart.Enabled AndAlso main.lsbPBInput.Enabled))
    End Sub

    <Fact>
    Public Sub StopProgramEndsTheRunAfterTheCurrentLine()
        StartClean()
        Dim started As DateTime = DateTime.Now
        RunScript("Delay_Seconds(0, 1.5)" & vbLf & "Port(1, 5)" & vbLf,
                  Sub(done)
                      WaitUntil(Function() UI(Function() main.txbPBDelay.Visible), 10, "the delay to count down")
                      UI(Sub() main.mnuPBExitLoop.PerformClick())
                  End Sub)
        Assert.True(DateTime.Now - started >= TimeSpan.FromSeconds(1.4), "the delay line ran to its end")
        Assert.Equal(1, Pump.CurrentPort(1))
    End Sub

    <Fact>
    Public Sub ScriptsAndCodeBlocksAreSavedRecalledInsertedAndDeleted()
        ShowTab("tabProgramBuilder")
        Dim folder As String = Path.Combine(Path.GetTempPath(), "pb-files-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        Dim program As String = Path.Combine(folder, "program.txt")
        Dim block As String = Path.Combine(folder, "block.txt")
        Dim script As String = "Port(1, 2)" & vbLf & "Port(1, 3)" & vbLf
        Try
            UI(Sub() main.rtbPBOutput.Text = script)
            Post(Sub() main.mnuPBSave.PerformClick())
            AnswerFileDialog("Save Program File", program)
            WaitUntil(Function() File.Exists(program), 10, "the program file")
            Assert.Equal(script, File.ReadAllText(program))

            UI(Sub() main.rtbPBOutput.Text = "Beep(1)" & vbLf)
            Dim done As ManualResetEventSlim = Post(Sub() main.mnuPBRecall.PerformClick())
            AnswerFileDialog("Recall File", program)
            WaitUntil(Function() done.IsSet, 10, "the recall")
            Assert.Equal(script, UI(Function() main.rtbPBOutput.Text))

            ' Save Code Block writes the selection only: the second line.
            UI(Sub() main.rtbPBOutput.Select(script.IndexOf("Port(1, 3)"), "Port(1, 3)".Length + 1))
            Post(Sub() main.mnuPBSaveFragment.PerformClick())
            AnswerFileDialog("Code Segment", block)
            WaitUntil(Function() File.Exists(block), 10, "the code block file")
            Assert.Equal("Port(1, 3)" & vbLf, File.ReadAllText(block))

            ' Insert Code Block below the caret's line: the first line.
            UI(Sub() main.rtbPBOutput.Select(0, 0))
            done = Post(Sub() main.mnuPBInsert.PerformClick())
            AnswerFileDialog("Code Segment", block)
            WaitUntil(Function() done.IsSet, 10, "the insert")
            Assert.Equal("Port(1, 2)" & vbLf & "Port(1, 3)" & vbLf & vbLf & "Port(1, 3)" & vbLf, UI(Function() main.rtbPBOutput.Text))

            done = Post(Sub() main.mnuPBDelete.PerformClick())
            AnswerFileDialog("Delete File", program)
            WaitUntil(Function() done.IsSet, 10, "the delete")
            Assert.False(File.Exists(program))
            Assert.True(File.Exists(block))
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub TheCommentsTableIsSavedAndMessageShowsItsRow()
        StartClean()
        UI(Sub() main.mnuPBComments.PerformClick())
        UI(Sub()
               Assert.True(main.gbxPBComments.Visible)
               TypeCell(main.dgvComment, 2, 0, "Add the buffer now", commit:=True)
               main.btnPBComments.PerformClick()
               Assert.False(main.gbxPBComments.Visible)
           End Sub)
        Dim saved As String() = File.ReadAllText(main.DefaultPath & "\PBComments.txt").Split(ControlChars.Cr)
        Assert.Equal(11, saved.Length)
        Assert.Equal("Add the buffer now", saved(2))

        Dim shown As String = Nothing
        RunScript("Message(3)" & vbLf, Sub(done) shown = Answer("Add the buffer", "OK"))
        Assert.Equal("Add the buffer now", shown)
    End Sub

    <Fact>
    Public Sub IfInputRunsItsElseBodyWhenFalseAndSkipsItWhenTrue()
        StartClean()
        ' The stand-in's input 2 reads output 2 back. The If body draws 0.1 ml, the Else body
        ' 0.2 ml, so the volume left tells which bodies ran.
        Dim script As Func(Of String, String) = Function(state) _
            "Output(1, 2, " & state & ")" & vbLf &
            "If_Input(1, 2, IsHigh)" & vbLf &
            "         Withdraw(1, 0.1000)" & vbLf &
            "      Else()" & vbLf &
            "         Withdraw(1, 0.2000)" & vbLf &
            "      EndIf()" & vbLf
        Assert.Equal(0.2, RunScriptAndEmpty(script("Low")), 6)
        Assert.Equal(0.1, RunScriptAndEmpty(script("High")), 6)
        UI(Sub() main.Pump.SetUserOutput(1, 2, ObdeVanDLL.SyringePumpDef.OutputStates.Off))
    End Sub

    <Fact>
    Public Sub TheOutletCommandLeavesTheUserOutputsAlone()
        StartClean()
        ' The outlet is output 5; user output 1 (read back on input 1) must not follow it.
        RunScript("Output(1, 1, Low)" & vbLf & "120V_Outlet(1, High)" & vbLf & "120V_Outlet(1, On)" & vbLf)
        Assert.Equal(0, Pump.GetInput(1, 1))
        RunScript("120V_Outlet(1, Low)" & vbLf)
    End Sub

    ''' <summary>
    ''' Raises the port's DataReceived event when new bytes wait on it, from a thread of its own,
    ''' as .NET's SerialPort does. Mono's SerialPort never raises it (its internal OnDataReceived has
    ''' no caller), so on Mono this calls that method; elsewhere it does nothing. The event is raised
    ''' once the bytes waiting have stopped growing, as Mono's ReadLine drops what it has read when
    ''' it times out; a line that comes in while the last event is still being raised (the remote
    ''' answers the reply at once) gets an event of its own.
    ''' </summary>
    Private Shared Function RaiseDataReceived(port As SerialPort, cancel As CancellationToken) As Thread
        Dim raise As MethodInfo = GetType(SerialPort).GetMethod("OnDataReceived", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(SerialDataReceivedEventArgs)}, Nothing)
        Dim thread As New Thread(Sub()
                                     If raise Is Nothing OrElse Type.GetType("Mono.Runtime") Is Nothing Then Return
                                     Dim args As Object = Activator.CreateInstance(GetType(SerialDataReceivedEventArgs), BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance, Nothing, {SerialData.Chars}, Nothing)
                                     Dim last As Integer = 0
                                     Do Until cancel.IsCancellationRequested
                                         Try
                                             Dim waiting As Integer = If(port.IsOpen, port.BytesToRead, 0)
                                             If waiting > 0 AndAlso waiting = last Then
                                                 raise.Invoke(port, {args})
                                                 waiting = 0
                                             End If
                                             last = waiting
                                         Catch ex As Exception
                                         End Try
                                         Thread.Sleep(50)
                                     Loop
                                 End Sub)
        thread.IsBackground = True
        thread.Start()
        Return thread
    End Function

    <Fact>
    Public Sub RemoteCommandsRunOnThePumpsAndAreAnswered()
        StartClean()
        Dim other As String = Path.Combine(Path.GetTempPath(), "pb-remote-" & Guid.NewGuid.ToString("N"))
        Dim socat As Process = Process.Start(New ProcessStartInfo("socat", "PTY,link=/dev/ttyUSB5,raw,echo=0 PTY,link=" & other & ",raw,echo=0") With {.UseShellExecute = False})
        Dim cancel As New CancellationTokenSource
        Dim remote As SerialPort = Nothing
        Try
            WaitUntil(Function() File.Exists("/dev/ttyUSB5") AndAlso File.Exists(other), 10, "socat's pty pair")
            UI(Sub() main.mnuPBRemote.PerformClick())
            UI(Sub()
                   Assert.True(main.lsbPBPorts.Visible)
                   Assert.False(main.TabControl1.TabPages("tabManualControl").Enabled)
                   main.lsbPBPorts.SelectedItem = "/dev/ttyUSB5"
                   Assert.True(main.PBCommPort.IsOpen)
               End Sub)
            RaiseDataReceived(main.PBCommPort, cancel.Token)
            remote = New SerialPort(other, 9600) With {.NewLine = vbCr, .ReadTimeout = 15000}
            remote.Open()
            Dim ask As Func(Of String, String) = Function(line)
                                                     remote.WriteLine(line)
                                                     Return remote.ReadLine
                                                 End Function

            Assert.Equal("Port(1, 4)OK", ask("Port(1, 4)"))
            Assert.Equal(4, Pump.CurrentPort(1))
            Assert.Equal("Speed(1, 120)OK", ask("Speed(1, 120)"))
            Assert.Equal(120.0, Pump.CurrentSpeed(1))
            Assert.Equal("Withdraw(1, 0.2)OK", ask("Withdraw(1, 0.2)"))
            Assert.Equal("Dispense(1, 0.1)OK", ask("Dispense(1, 0.1)"))
            Assert.Equal(0.1, Pump.CurrentVolume(1), 6)
            Assert.Equal("OUTPUT 2 ONOK", ask("OUTPUT 2 ON"))
            Assert.Equal("INPUT 21OK", ask("INPUT 2"))
            Assert.Equal("OUTPUT 2 OFFOK", ask("OUTPUT 2 OFF"))
            Assert.Equal("INPUT 20OK", ask("INPUT 2"))
            Assert.Equal("120V_Outlet(1, High)OK", ask("120V_Outlet(1, High)"))
            Assert.Equal("120V_Outlet(1, Low)OK", ask("120V_Outlet(1, Low)"))

            ' TimedDispense(address, ml, ml/min, inlet): pump 2 draws up to 0.4 ml through port 3,
            ' then delivers it through the port its valve was at (5), whatever pump 1's is. The
            ' reply is the line as sent.
            Assert.Equal("Port(2, 5)OK", ask("Port(2, 5)"))
            Dim inletSeen As Boolean = False
            Dim watching As Boolean = True
            Dim watcher As New Thread(Sub()
                                          While Volatile.Read(watching)
                                              If Pump.CurrentPort(2) = 3 AndAlso Pump.CurrentVolume(2) > 0.15 Then inletSeen = True
                                              Thread.Sleep(20)
                                          End While
                                      End Sub)
            watcher.Start()
            Dim reply As String = ask("TimedDispense(2, 0.4, 300, 3)")
            Volatile.Write(watching, False)
            watcher.Join()
            Assert.Equal("TimedDispense(2, 0.4, 300, 3)OK", reply)
            Assert.True(inletSeen, "the syringe drew through port 3")
            Assert.Equal(5, Pump.CurrentPort(2))
            Assert.Equal(0.0, Pump.CurrentVolume(2))

            Assert.Equal("Dispense(1, lots)BAD", ask("Dispense(1, lots)"))
            Assert.Equal("Port(x, 2)BAD", ask("Port(x, 2)"))
            Assert.Equal("INPUT 7BAD", ask("INPUT 7"))
            Assert.Equal(4, Pump.CurrentPort(1))
            ' The echo timer shows the last line in the editor.
            WaitUntil(Function() UI(Function() main.rtbPBOutput.Text.Contains("INPUT 7")), 5, "the remote line's echo")
        Finally
            cancel.Cancel()
            If remote IsNot Nothing Then remote.Close()
            If UI(Function() main.mnuPBRemote.Checked) Then UI(Sub() main.mnuPBRemote.PerformClick())
            If Not socat.HasExited Then socat.Kill()
            socat.WaitForExit(5000)
            ' A killed socat leaves its links behind.
            File.Delete("/dev/ttyUSB5")
            File.Delete(other)
            UI(Sub()
                   main.Pump.Speed(1, 0)
                   main.Pump.Home(1, True)
                   main.Pump.Speed(2, 0)
                   main.Pump.Home(2, True)
               End Sub)
        End Try
        UI(Sub()
               Assert.False(main.PBCommPort.IsOpen)
               Assert.True(main.TabControl1.TabPages("tabManualControl").Enabled)
           End Sub)
    End Sub

End Class
