
''' <summary>
''' The User Suggested tab's reciprocating program on the stand-in pump line: a step
''' table for modules 1 and 2, run for one pass with its Start button.
''' </summary>
Public Class ReciprocatingTests

    Private ReadOnly main As ObdeVan.frmMain = App.Form

    ''' <summary>Types one step: the action first (leaving its cell fills the row's defaults), then
    ''' the port, rate, volume and duration given.</summary>
    Private Sub TypeStep(row As Integer, action As String, Optional port As String = Nothing, Optional rate As String = Nothing,
                         Optional volume As String = Nothing, Optional hours As String = Nothing)
        TypeCell(main.dgvReciprocating, row, 0, action)
        If port IsNot Nothing Then TypeCell(main.dgvReciprocating, row, 2, port)
        If rate IsNot Nothing Then TypeCell(main.dgvReciprocating, row, 3, rate)
        If volume IsNot Nothing Then TypeCell(main.dgvReciprocating, row, 4, volume)
        If hours IsNot Nothing Then TypeCell(main.dgvReciprocating, row, 5, hours)
        UI(Sub() main.dgvReciprocating.CurrentCell = main.dgvReciprocating.Rows(row).Cells(6))
    End Sub

    <Fact>
    Public Sub OnePassRunsTheTablesStepsOnBothPumpsAtTheRowsPorts()
        ShowTab("tabUserSuggested")
        HomeBoth(valvePort:=1)
        UI(Sub()
               main.btnUSReciprocating.PerformClick()
               Assert.True(main.dgvReciprocating.Visible)
               Assert.Equal(8, main.dgvReciprocating.Rows.Count)
               Assert.True(main.btnCustomStartRec.Visible)
           End Sub)
        ' Draw 0.1 ml into syringe 1 through B, shuttle it between the syringes through C for about
        ' a second, deliver it through D, pause 0.36 s.
        TypeStep(0, "Withdraw", port:="B", rate:="12", volume:="0.1")
        TypeStep(1, "Reciprocate", port:="C", rate:="300", hours:="0.0003")
        TypeStep(2, "Dispense", port:="D", rate:="300")
        TypeStep(3, "Pause", hours:="0.0001")
        UI(Sub()
               main.dgvReciprocating.EndEdit()
               main.txbRecipRepeat.Text = "0"
           End Sub)
        Assert.Equal("1", Cell(main.dgvReciprocating, 0, 1))
        Assert.Equal("1 & 2", Cell(main.dgvReciprocating, 1, 1))
        Assert.Equal("All", Cell(main.dgvReciprocating, 2, 4))
        Assert.Equal("A", Cell(main.dgvReciprocating, 3, 2))

        Dim samples As New List(Of Integer())
        Dim done As ManualResetEventSlim = Post(Sub() main.btnCustomStartRec.PerformClick())
        ' port 1, ml in syringe 1 (x1000), port 2, ml in syringe 2 (x1000), as the run goes
        Do Until done.IsSet
            samples.Add({main.Pump.CurrentPort(1), CInt(main.Pump.CurrentVolume(1) * 1000), main.Pump.CurrentPort(2), CInt(main.Pump.CurrentVolume(2) * 1000)})
            Thread.Sleep(20)
        Loop
        UI(Sub() main.Pump.WaitForReady(0))

        Assert.Contains(samples, Function(s) s(0) = 2 AndAlso s(1) > 0)
        Assert.Contains(samples, Function(s) s(0) = 3 AndAlso s(2) = 3 AndAlso s(3) > 0)
        ' The syringe that held the liquid delivered it through D; the other stayed at C.
        Assert.Equal({3, 4}, {main.Pump.CurrentPort(1), main.Pump.CurrentPort(2)}.OrderBy(Function(p) p).ToArray)
        Assert.Equal(0.0, main.Pump.CurrentVolume(1))
        Assert.Equal(0.0, main.Pump.CurrentVolume(2))
        UI(Sub()
               Assert.Equal("Program Pass : 1", main.lblCustomProgPass.Text)
               Assert.Equal("Start", main.btnCustomStartRec.Text)
               Assert.True(main.TabControl1.TabPages.Cast(Of TabPage).All(Function(t) t.Enabled))
               Assert.Equal(main.Pump.DefaultSpeed(1), main.Pump.CurrentSpeed(1))
               main.btnUSReciprocating.PerformClick()
               Assert.False(main.dgvReciprocating.Visible)
               For a As Integer = 1 To 2
                   main.Pump.Port(a, 1, True)
               Next
           End Sub)
    End Sub

    <Fact>
    Public Sub StartRefusesAnIncompleteTableKeepsThePawAndIgnoresAClickWhileStopping()
        ShowTab("tabUserSuggested")
        HomeBoth(valvePort:=1)
        main.Pump.PAW(1) = 250
        main.Pump.PAW(2) = 250
        Try
            ' Closed and opened again, the table keeps its eight steps.
            UI(Sub()
                   If main.dgvReciprocating.Visible Then main.btnUSReciprocating.PerformClick()
                   main.btnUSReciprocating.PerformClick()
                   main.btnUSReciprocating.PerformClick()
                   main.btnUSReciprocating.PerformClick()
                   Assert.Equal(8, main.dgvReciprocating.Rows.Count)
                   For Each row As DataGridViewRow In main.dgvReciprocating.Rows
                       row.Cells(0).Value = Nothing
                   Next
               End Sub)
            ' A Withdraw step with no port, or no repeat count, is not started.
            TypeStep(0, "Withdraw", rate:="0.6", volume:="0.1")
            UI(Sub()
                   main.dgvReciprocating.Rows(0).Cells(2).Value = Nothing
                   main.txbRecipRepeat.Text = "0"
                   main.btnCustomStartRec.PerformClick()
                   main.dgvReciprocating.Rows(0).Cells(2).Value = "B"
                   main.txbRecipRepeat.Text = ""
                   main.btnCustomStartRec.PerformClick()
                   Assert.Equal("Start", main.btnCustomStartRec.Text)
                   Assert.True(main.TabControl1.TabPages("TabTimedAddition").Enabled)
                   main.txbRecipRepeat.Text = "0"
               End Sub)
            Assert.Equal(0.0, main.Pump.CurrentVolume(1))

            ' Syringe 1 not empty: refused, and both PAW values stay as they were.
            UI(Sub() main.Pump.Withdraw(1, 0.1, True))
            Post(Sub() main.btnCustomStartRec.PerformClick())
            Answer("Both syringes must be empty", "OK")
            Assert.Equal({250, 250}, {main.Pump.PAW(1), main.Pump.PAW(2)})
            HomeBoth()

            ' Stopped during its 10 s withdraw, the run shows Wait until the withdraw ends; a click
            ' then does nothing.
            Dim run As ManualResetEventSlim = Post(Sub() main.btnCustomStartRec.PerformClick())
            WaitUntil(Function() main.Pump.CurrentVolume(1) > 0, 10, "the withdraw to start")
            UI(Sub() main.btnCustomStartRec.PerformClick())
            Assert.Equal("Wait", UI(Function() main.btnCustomStartRec.Text))
            Dim again As ManualResetEventSlim = Post(Sub() main.btnCustomStartRec.PerformClick())
            WaitUntil(Function() again.IsSet, 5, "the click while waiting to return")
            Assert.Equal("Wait", UI(Function() main.btnCustomStartRec.Text))
            WaitUntil(Function() run.IsSet, 20, "the run to end")
            Assert.Empty(OpenBoxes)
            Assert.Equal("Start", UI(Function() main.btnCustomStartRec.Text))
            Assert.Equal(0.1, main.Pump.CurrentVolume(1), 6)
            Assert.Equal({250, 250}, {main.Pump.PAW(1), main.Pump.PAW(2)})
        Finally
            main.Pump.PAW(1) = 0
            main.Pump.PAW(2) = 0
            HomeBoth(stopFirst:=True)
        End Try
    End Sub

End Class
