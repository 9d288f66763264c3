
''' <summary>
''' The Concurrent Addition tab on the stand-in pump line: two grids of steps, one
''' for each of modules 1 and 2, run together from the tab's own menus.
''' </summary>
Public Class ConcurrentAdditionTests

    Private ReadOnly main As ObdeVan.frmMain = App.Form

    ''' <summary>Clears the tab with its Reset Program menu and picks addresses 1 and 2.</summary>
    Private Sub ResetAndPickAddresses()
        ShowTab("tabConcurrentAddition")
        UI(Sub()
               main.mnuResetProgram.PerformClick()
               main.cbxCAAddress1.SelectedIndex = 0
               main.cbxCAAddress2.SelectedIndex = 1
               For i As Integer = 0 To 7
                   main.dgvCAPump1.Rows(i).Cells(6).Value = Nothing
                   main.dgvCAPump2.Rows(i).Cells(6).Value = Nothing
               Next
           End Sub)
    End Sub

    ''' <summary>Types one step into a grid row: inlet, volume, rate, outlet, and optionally pause and refill rate.</summary>
    Private Sub TypeStep(dgv As DataGridView, row As Integer, inlet As String, volume As String, rate As String, outlet As String,
                         Optional pause As String = Nothing, Optional refill As String = Nothing)
        UI(Sub()
               dgv.Rows(row).Cells(0).Value = inlet
               dgv.Rows(row).Cells(1).Value = volume
               dgv.Rows(row).Cells(2).Value = rate
               dgv.Rows(row).Cells(3).Value = outlet
               If pause IsNot Nothing Then dgv.Rows(row).Cells(4).Value = pause
               If refill IsNot Nothing Then dgv.Rows(row).Cells(5).Value = refill
           End Sub)
    End Sub

    ''' <summary>
    ''' Clicks Start, confirms both tables' step counts and waits for the run to end. The
    ''' empty-syringe prompts that may follow are answered with each pump's last outlet port.
    ''' Returns what each syringe still held when the run ended.
    ''' </summary>
    Private Function RunToEnd(steps1 As Integer, steps2 As Integer, outlet1 As Integer, outlet2 As Integer, Optional whileRunning As Action = Nothing) As Double()
        Post(Sub() main.mnuCAStart.PerformClick())
        Answer("Table 1 has " & steps1 & " program steps.", "Yes")
        Answer("Table 2 has " & steps2 & " program steps.", "Yes")
        WaitUntil(Function() UI(Function() main.mnuCApause.Enabled), 10, "the run to start")
        If whileRunning IsNot Nothing Then whileRunning()
        WaitUntil(Function() UI(Function() main.mnuCAStart.Enabled), 40, "the run to end")
        Dim left As Double() = UI(Function() {main.Pump.CurrentVolume(1), main.Pump.CurrentVolume(2)})
        Dim quiet As Integer = 0
        Do While quiet < 5
            Dim prompt As Form = OpenBox("Empty Pump")
            If prompt Is Nothing Then
                quiet += 1
                Thread.Sleep(100)
            Else
                Answer("Empty Pump", "OK", If(Describe(prompt).Contains("Empty Pump 1 "), outlet1, outlet2).ToString)
                quiet = 0
            End If
        Loop
        WaitUntil(Function() UI(Function() main.Pump.IsReady(0)), 10, "the pumps to come to rest")
        Return left
    End Function

    ''' <summary>Leaves both syringes empty at home whatever happened in the test.</summary>
    Private Sub EmptyBothPumps()
        AnswerEmptyPrompts(2)
        UI(Sub() main.Pump.PauseRun = False)
        HomeBoth()
    End Sub

    ''' <summary>
    ''' Pump 1 runs two steps (the second from other ports) while pump 2 runs one; the run
    ''' ends once both have delivered, each step's Delivered cell ends at its volume, and both
    ''' syringes end empty at their last outlet.
    ''' </summary>
    <Fact>
    Public Sub StartRunsBothPumpsProgramsToTheirEnd()
        ResetAndPickAddresses()
        TypeStep(main.dgvCAPump1, 0, "A", "0.5", "150", "B")
        TypeStep(main.dgvCAPump1, 1, "C", "0.3", "150", "D")
        TypeStep(main.dgvCAPump2, 0, "A", "0.4", "120", "E")
        Try
            Dim left As Double() = RunToEnd(2, 1, 4, 5)
            Assert.True(left.Max < 0.1, "the run ended with " & left.Max & " ml still to deliver")
            Assert.Equal("0.500", Cell(main.dgvCAPump1, 0, 6))
            Assert.Equal("0.300", Cell(main.dgvCAPump1, 1, 6))
            Assert.Equal("0.400", Cell(main.dgvCAPump2, 0, 6))
            Assert.Equal("", Cell(main.dgvCAPump2, 1, 6))
            UI(Sub()
                   Assert.Equal(0.0, main.Pump.CurrentVolume(1))
                   Assert.Equal(0.0, main.Pump.CurrentVolume(2))
                   Assert.Equal(4, main.Pump.CurrentPort(1))
                   Assert.Equal(5, main.Pump.CurrentPort(2))
                   Assert.False(main.dgvCAPump1.ReadOnly)
                   Assert.True(main.mnuResetProgram.Enabled)
                   Assert.False(main.mnuCAAbort.Enabled)
               End Sub)
        Finally
            EmptyBothPumps()
        End Try
    End Sub

    ''' <summary>
    ''' A first step with no volume or rate only pauses; the run then goes on to the next step.
    ''' </summary>
    <Fact>
    Public Sub AFirstStepThatOnlyPausesWaitsThenTheNextStepRuns()
        ResetAndPickAddresses()
        TypeStep(main.dgvCAPump1, 0, "A", "0", "0", "B", pause:="0.03", refill:="150")
        TypeStep(main.dgvCAPump1, 1, "A", "0.2", "150", "C", pause:="0", refill:="150")
        TypeStep(main.dgvCAPump2, 0, "A", "0.2", "150", "B", pause:="0", refill:="150")
        Try
            RunToEnd(2, 1, 3, 2)
            Assert.Empty(OpenBoxes)
            Assert.Equal("0.200", Cell(main.dgvCAPump1, 1, 6))
            Assert.Equal(3, UI(Function() main.Pump.CurrentPort(1)))
        Finally
            EmptyBothPumps()
        End Try
    End Sub

    ''' <summary>
    ''' A program ends at its first blank row: after a two-step run, a one-step run on the same
    ''' tables does not go on to the earlier run's second step.
    ''' </summary>
    <Fact>
    Public Sub AShorterProgramAfterALongerOneEndsAtItsOwnLastStep()
        ResetAndPickAddresses()
        TypeStep(main.dgvCAPump1, 0, "A", "0.2", "150", "B")
        TypeStep(main.dgvCAPump1, 1, "A", "0.2", "150", "C")
        TypeStep(main.dgvCAPump2, 0, "A", "0.2", "150", "B")
        TypeStep(main.dgvCAPump2, 1, "A", "0.2", "150", "C")
        Try
            RunToEnd(2, 2, 3, 3)
            ResetAndPickAddresses()
            TypeStep(main.dgvCAPump1, 0, "A", "0.2", "150", "D")
            TypeStep(main.dgvCAPump2, 0, "A", "0.2", "150", "E")
            RunToEnd(1, 1, 4, 5)
            Assert.Equal("", Cell(main.dgvCAPump1, 1, 6))
            Assert.Equal("", Cell(main.dgvCAPump2, 1, 6))
            UI(Sub()
                   Assert.Equal(4, main.Pump.CurrentPort(1))
                   Assert.Equal(5, main.Pump.CurrentPort(2))
               End Sub)
        Finally
            EmptyBothPumps()
        End Try
    End Sub

    ''' <summary>
    ''' Pause Delivery freezes both plungers while the menu reads Resume Delivery; resuming
    ''' shifts the steps' times by the pause, so the run ends only once each step's volume is
    ''' delivered (unshifted times end it early, with liquid still in the syringes).
    ''' </summary>
    <Fact>
    Public Sub PauseFreezesBothPumpsAndResumeFinishesTheRun()
        ResetAndPickAddresses()
        TypeStep(main.dgvCAPump1, 0, "A", "1", "15", "B")
        TypeStep(main.dgvCAPump2, 0, "A", "1", "15", "B")
        Try
            Dim left As Double() = RunToEnd(1, 1, 2, 2,
                Sub()
                    WaitUntil(Function() UI(Function() main.Pump.CurrentPort(1) = 2 AndAlso main.Pump.CurrentVolume(1) < 0.85 AndAlso main.Pump.CurrentVolume(1) > 0.5), 10, "pump 1 to be delivering")
                    Post(Sub() main.mnuCApause.PerformClick())
                    WaitUntil(Function() UI(Function() main.mnuCApause.Text) = "Resume Delivery", 5, "the pause")
                    Dim v1 As Double = WaitUntilStill(Function() UI(Function() main.Pump.CurrentVolume(1)), 10, "pump 1 to pause")
                    Dim v2 As Double = WaitUntilStill(Function() UI(Function() main.Pump.CurrentVolume(2)), 10, "pump 2 to pause")
                    Thread.Sleep(1500)
                    Assert.True(UI(Function() main.Pump.PauseRun))
                    Assert.Equal(v1, UI(Function() main.Pump.CurrentVolume(1)))
                    Assert.Equal(v2, UI(Function() main.Pump.CurrentVolume(2)))
                    Assert.True(v1 > 0.1 AndAlso v2 > 0.1, "liquid left to deliver after the pause")
                    Post(Sub() main.mnuCApause.PerformClick())
                    WaitUntil(Function() UI(Function() main.mnuCApause.Text) = "Pause Delivery", 5, "the resume")
                End Sub)
            Assert.True(left.Max < 0.1, "the run ended with " & left.Max & " ml still to deliver")
            Assert.Equal("1.000", Cell(main.dgvCAPump1, 0, 6))
            Assert.Equal("1.000", Cell(main.dgvCAPump2, 0, 6))
            UI(Sub()
                   Assert.False(main.Pump.PauseRun)
                   Assert.Equal(0.0, main.Pump.CurrentVolume(1))
                   Assert.Equal(0.0, main.Pump.CurrentVolume(2))
               End Sub)
        Finally
            EmptyBothPumps()
        End Try
    End Sub

    ''' <summary>Reset Program clears both addresses and every step's cells.</summary>
    <Fact>
    Public Sub ResetProgramClearsBothTablesAndAddresses()
        ResetAndPickAddresses()
        TypeStep(main.dgvCAPump1, 0, "A", "0.5", "150", "B", "1", "100")
        TypeStep(main.dgvCAPump2, 7, "C", "0.4", "120", "E", "2", "90")
        UI(Sub() main.mnuResetProgram.PerformClick())
        UI(Sub()
               Assert.Equal(-1, main.cbxCAAddress1.SelectedIndex)
               Assert.Equal(-1, main.cbxCAAddress2.SelectedIndex)
               For Each dgv As DataGridView In {main.dgvCAPump1, main.dgvCAPump2}
                   For r As Integer = 0 To 7
                       For c As Integer = 0 To 5
                           Assert.Null(dgv.Rows(r).Cells(c).Value)
                       Next
                   Next
               Next
           End Sub)
    End Sub

    ''' <summary>
    ''' Save Method stores both tables under one name in ConcurrentAddition_1.txt and _2.txt;
    ''' Recall Method loads both back after a reset; Delete Method removes the name from both files.
    ''' </summary>
    <Fact>
    Public Sub MethodsAreSavedRecalledAndDeletedForBothTables()
        Const name As String = "two pumps"
        Dim file1 As String = main.DefaultPath & "\ConcurrentAddition_1.txt"
        Dim file2 As String = main.DefaultPath & "\ConcurrentAddition_2.txt"
        ResetAndPickAddresses()
        TypeStep(main.dgvCAPump1, 0, "A", "0.25", "12", "C", "0.5", "100")
        TypeStep(main.dgvCAPump1, 1, "D", "1.5", "6", "H", "0", "50")
        TypeStep(main.dgvCAPump2, 0, "B", "0.75", "24", "G", "1", "90")

        Post(Sub() main.mnuCASave.PerformClick())
        Answer("Enter a name for this method", "OK", name)
        WaitUntil(Function() File.Exists(file2) AndAlso File.ReadAllText(file2).Contains("[" & name & "]"), 10, "the method to be saved")
        Assert.Contains("[" & name & "]", File.ReadAllText(file1))

        ResetAndPickAddresses()
        Assert.Equal("0", Cell(main.dgvCAPump1, 0, 4))
        Post(Sub() main.mnuCARecall.PerformClick())
        PickMethod(name)
        WaitUntil(Function() Cell(main.dgvCAPump2, 0, 0) = "B", 10, "the method to be recalled")
        Assert.Equal({"A", "0.25", "12", "C", "0.5", "100"}, Enumerable.Range(0, 6).Select(Function(c) Cell(main.dgvCAPump1, 0, c)))
        Assert.Equal({"D", "1.5", "6", "H", "0", "50"}, Enumerable.Range(0, 6).Select(Function(c) Cell(main.dgvCAPump1, 1, c)))
        Assert.Equal({"B", "0.75", "24", "G", "1", "90"}, Enumerable.Range(0, 6).Select(Function(c) Cell(main.dgvCAPump2, 0, c)))
        Assert.Equal("", Cell(main.dgvCAPump2, 1, 0))
        Assert.False(OpenBoxes.Any, "a box left open by the recall")

        Post(Sub() main.mnuCADelete.PerformClick())
        PickMethod(name)
        WaitUntil(Function() Not File.ReadAllText(file2).Contains("[" & name & "]"), 10, "the method to be deleted")
        Assert.DoesNotContain("[" & name & "]", File.ReadAllText(file1))
        UI(Sub() main.mnuResetProgram.PerformClick())
    End Sub

End Class
