
''' <summary>
''' The Parallel Addition tab on the stand-in pump line: module 1 doses several
''' outlets in turn, one aliquot each per interval, until every outlet has its total.
''' </summary>
Public Class ParallelAdditionTests

    Private ReadOnly main As ObdeVan.frmMain = App.Form

    ''' <summary>
    ''' Resets the tab with Reset Experiment, rebuilds the table by choosing address 2 and then
    ''' address 1, and sets inlet A, a fill rate of 300 ml/min and the interval in seconds.
    ''' </summary>
    Private Sub FreshTable(interval As String)
        ShowTab("tabParallelAddition")
        UI(Sub()
               main.mnuPAReset.PerformClick()
               main.cbxPAAddress1.SelectedIndex = 1
               main.cbxPAAddress1.SelectedIndex = 0
               main.cbxPAPump1Inlet.SelectedIndex = 0
               main.txbPAFill1Rate.Text = "300"
               main.txbPAMinInterval.Text = interval
           End Sub)
    End Sub

    ''' <summary>
    ''' Types a row as the user does, cell by cell through the grid's editor: the outlet letter
    ''' picked from the cell's list, then the total volume and the rate typed in.
    ''' </summary>
    Private Sub TypeRow(row As Integer, outlet As String, total As String, rate As String)
        UI(Sub()
               Dim dgv As DataGridView = main.dgvPA
               For Each entry In {Tuple.Create(0, outlet), Tuple.Create(1, total), Tuple.Create(2, rate)}
                   ' Stepping onto another cell first gives the target cell a fresh editor.
                   dgv.CurrentCell = dgv.Rows(row).Cells(If(entry.Item1 = 1, 2, 1))
                   TypeCell(dgv, row, entry.Item1, entry.Item2, commit:=True)
                   Assert.Equal(entry.Item2, dgv.Rows(row).Cells(entry.Item1).Value)
               Next
           End Sub)
    End Sub

    ''' <summary>Clicks a row's Status cell as the mouse does: a button press and release over the cell.</summary>
    Private Sub ClickStatus(row As Integer)
        UI(Sub()
               Dim r As Rectangle = main.dgvPA.GetCellDisplayRectangle(4, row, False)
               Dim at As New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)
               RaiseMouse(main.dgvPA, "OnMouseDown", at.X, at.Y)
               RaiseMouse(main.dgvPA, "OnMouseUp", at.X, at.Y)
           End Sub)
    End Sub

    ''' <summary>Waits for the run to stop, answering the empty-syringe prompt that may follow with port 2.</summary>
    Private Sub WaitForEnd(seconds As Double)
        WaitUntil(Function() UI(Function() main.mnuPAStart.Enabled) OrElse OpenBox("Empty Pump") IsNot Nothing, seconds, "the run to end")
        Thread.Sleep(300)
        AnswerEmptyPrompts(2)
        WaitUntil(Function() UI(Function() main.mnuPAStart.Enabled AndAlso main.Pump.IsReady(1)), 10, "the pump to come to rest")
    End Sub

    Private Sub Cleanup()
        If Not UI(Function() main.mnuPAStart.Enabled) Then Post(Sub() main.mnuPAEnd.PerformClick())
        Thread.Sleep(300)
        AnswerEmptyPrompts(2)
        UI(Sub() main.Pump.Home(1, True))
    End Sub

    ''' <summary>
    ''' Start fills the syringe once and doses outlets B and C in turn, 0.25 ml each per
    ''' 2 s cycle, until each has its total; the Delivered column ends at the totals, each row
    ''' reads Done, the Running label goes and the syringe ends empty at the last outlet.
    ''' </summary>
    <Fact>
    Public Sub StartDosesEachOutletInTurnToItsTotal()
        FreshTable("2")
        TypeRow(0, "B", "0.5", "7.5")
        TypeRow(1, "C", "0.75", "7.5")
        Try
            Post(Sub() main.mnuPAStart.PerformClick())
            WaitUntil(Function() Cell(main.dgvPA, 0, 3) = "0.250" AndAlso Cell(main.dgvPA, 1, 3) = "0.250", 10, "the first cycle")
            Assert.Equal("Running", Cell(main.dgvPA, 0, 4))
            Assert.True(UI(Function() main.lblPARunning.Visible))
            WaitForEnd(15)
            Assert.Equal({"0.500", "Done"}, {Cell(main.dgvPA, 0, 3), Cell(main.dgvPA, 0, 4)})
            Assert.Equal({"0.750", "Done"}, {Cell(main.dgvPA, 1, 3), Cell(main.dgvPA, 1, 4)})
            Assert.Equal("", Cell(main.dgvPA, 2, 3))
            UI(Sub()
                   Assert.False(main.lblPARunning.Visible)
                   Assert.False(main.dgvPA.ReadOnly)
                   Assert.True(main.mnuPAReset.Enabled)
                   Assert.Equal(0.0, main.Pump.CurrentVolume(1))
                   Assert.Equal(3, main.Pump.CurrentPort(1))
                   Assert.Matches("^0:00:0[3-9]$", main.txbPARuntime.Text)
               End Sub)
        Finally
            Cleanup()
        End Try
    End Sub

    ''' <summary>
    ''' Rows with no total or a zero rate show red; run anyway, they are left out while the rows
    ''' after them run. A total that is no whole number of aliquots gets a smaller last one.
    ''' </summary>
    <Fact>
    Public Sub RowsInRedAreLeftOutWhenRunAnywayAndTheLastAliquotIsCutToTheTotal()
        FreshTable("2")
        TypeRow(0, "B", "0.6", "7.5")
        UI(Sub()
               TypeCell(main.dgvPA, 1, 0, "C", commit:=True)
               main.dgvPA.CurrentCell = main.dgvPA.Rows(1).Cells(1)
               TypeCell(main.dgvPA, 1, 2, "7.5", commit:=True)
           End Sub)
        TypeRow(2, "D", "0.5", "0")
        TypeRow(3, "E", "0.5", "7.5")
        Try
            Post(Sub() main.mnuPAStart.PerformClick())
            Answer("Rows in RED have invalid data.", "Yes")
            WaitForEnd(20)
            Assert.Equal({"0.600", "Done"}, {Cell(main.dgvPA, 0, 3), Cell(main.dgvPA, 0, 4)})
            Assert.Equal({"0.500", "Done"}, {Cell(main.dgvPA, 3, 3), Cell(main.dgvPA, 3, 4)})
            Assert.Equal({"", ""}, {Cell(main.dgvPA, 1, 3), Cell(main.dgvPA, 2, 3)})
            Assert.Equal(0.0, UI(Function() main.Pump.CurrentVolume(1)))
        Finally
            Cleanup()
        End Try
    End Sub

    ''' <summary>
    ''' Clicking a running row's Status cell pauses that outlet, which then gets no aliquot
    ''' while the other goes on; a second click resumes it to its total.
    ''' </summary>
    <Fact>
    Public Sub ClickingAStatusCellPausesAndResumesThatOutlet()
        FreshTable("2")
        TypeRow(0, "B", "0.5", "7.5")
        TypeRow(1, "C", "0.5", "7.5")
        Try
            Post(Sub() main.mnuPAStart.PerformClick())
            WaitUntil(Function() Cell(main.dgvPA, 1, 3) = "0.250", 10, "the first cycle")
            ClickStatus(1)
            Assert.Equal("Paused", Cell(main.dgvPA, 1, 4))
            WaitUntil(Function() Cell(main.dgvPA, 0, 4) = "Done", 10, "outlet B to be done")
            Assert.Equal("0.500", Cell(main.dgvPA, 0, 3))
            Assert.Equal("0.250", Cell(main.dgvPA, 1, 3))
            Assert.Equal("Paused", Cell(main.dgvPA, 1, 4))
            ClickStatus(1)
            Assert.Equal("Running", Cell(main.dgvPA, 1, 4))
            WaitForEnd(10)
            Assert.Equal({"0.500", "Done"}, {Cell(main.dgvPA, 1, 3), Cell(main.dgvPA, 1, 4)})
            Assert.Equal(0.0, UI(Function() main.Pump.CurrentVolume(1)))
        Finally
            Cleanup()
        End Try
    End Sub

    ''' <summary>
    ''' End Experiment, clicked while a dose is moving, stops the run: no more aliquots, the
    ''' Running label goes and the syringe is emptied on the port given. Reset Experiment then
    ''' sets every row's port to B, clears volume, rate and status and zeroes the runtime.
    ''' </summary>
    <Fact>
    Public Sub EndExperimentStopsTheRunAndResetClearsTheTable()
        FreshTable("2")
        TypeRow(0, "B", "2.5", "15")
        Try
            Post(Sub() main.mnuPAStart.PerformClick())
            WaitUntil(Function() Cell(main.dgvPA, 0, 3) = "0.500", 10, "the first dose")
            WaitUntil(Function() Not main.Pump.IsReady(1), 5, "the second dose to be moving")
            Post(Sub() main.mnuPAEnd.PerformClick())
            Answer("Empty Pump 1 on what port?", "OK", "2")
            WaitUntil(Function() UI(Function() main.mnuPAStart.Enabled AndAlso main.Pump.CurrentVolume(1) = 0 AndAlso main.Pump.IsReady(1)), 10, "the run to stop and the syringe to empty")
            ' The dose that was moving when End was clicked still counts once it finishes; none
            ' follows it.
            Thread.Sleep(1000)
            Dim delivered As String = Cell(main.dgvPA, 0, 3)
            Assert.Contains(delivered, {"0.500", "1.000"})
            Thread.Sleep(2500)
            Assert.Null(OpenBox("Empty Pump"))
            Assert.Equal(delivered, Cell(main.dgvPA, 0, 3))
            UI(Sub()
                   Assert.False(main.lblPARunning.Visible)
                   Assert.Equal(0.0, main.Pump.CurrentVolume(1))
                   Assert.Equal(2, main.Pump.CurrentPort(1))
               End Sub)

            UI(Sub() main.mnuPAReset.PerformClick())
            UI(Sub()
                   For r As Integer = 0 To main.dgvPA.Rows.Count - 1
                       Assert.Equal("B", main.dgvPA.Rows(r).Cells(0).Value)
                       Assert.Equal("", main.dgvPA.Rows(r).Cells(1).Value)
                       Assert.Equal("", main.dgvPA.Rows(r).Cells(2).Value)
                       Assert.Equal("", main.dgvPA.Rows(r).Cells(4).Value)
                   Next
                   Assert.Equal("0:00:00", main.txbPARuntime.Text)
                   Assert.False(main.txbPAMinInterval.ReadOnly)
               End Sub)
        Finally
            Cleanup()
        End Try
    End Sub

End Class
