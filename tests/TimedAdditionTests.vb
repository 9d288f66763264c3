
''' <summary>
''' The Timed Addition tab's jobs, run from its own controls on the stand-in pump line (modules 1
''' and 2, 10 ml syringes, 8 ports): a single-pump addition with its line flush and data log, a
''' dual-pump addition with its flush, Abort followed by Use Syringe Content, and the start checks.
''' </summary>
Public Class TimedAdditionTests

    Private ReadOnly main As ObdeVan.frmMain = App.Form

    ''' <summary>Fills the tab's inputs as a user does, with pump 1 (and pump 2) chosen.</summary>
    Private Sub SetUp(volume As String, rate As String, fillRate As String, dual As Boolean,
                      Optional flushVolume As String = "", Optional flushRate As String = "")
        ShowTab("TabTimedAddition")
        UI(Sub()
               main.ckbTAaddContent.Checked = False
               main.cbxTADualAddition.Checked = dual
               ' (Mono's ListBox reports a change, with nothing selected, when an index is set again.)
               If main.lsbTAPump1.SelectedIndex <> 0 Then main.lsbTAPump1.SelectedIndex = 0
               If main.lsbTAPump2.SelectedIndex <> 1 Then main.lsbTAPump2.SelectedIndex = 1
               main.cbxTA_InletPort.SelectedIndex = 0
               main.cbxTA_OutletPort.SelectedIndex = 1
               main.cbxTA_FlushPort.SelectedIndex = 2
               main.txbTA_Volume_ml.Text = volume
               main.txbTA_Rate_mmin.Text = rate
               main.txbTAFillRate_mlmin.Text = fillRate
               main.txbTA_FlushVol_ml.Text = flushVolume
               main.txbTA_flushrate.Text = flushRate
               main.txbTAFlushVol.Text = ""
           End Sub)
    End Sub

    Private Function Delivered() As Double
        Dim value As Double
        Return If(Double.TryParse(UI(Function() main.txbTA_Delivered_ml.Text), value), value, -1)
    End Function

    Private Function Running() As Boolean
        Return UI(Function() main.lblTA_Running.Visible)
    End Function

    ''' <summary>Waits until the run has ended and the tab is back to idle.</summary>
    Private Sub WaitForIdle(seconds As Double)
        WaitUntil(Function() UI(Function() Not main.lblTA_Running.Visible AndAlso main.mnuTA_Start.Enabled AndAlso
                                          main.TabMultiReagent.Enabled), seconds, "the addition to end")
    End Sub

    <Fact>
    Public Sub SingleAdditionCountsUpToTheVolumeFlushesTheLineAndLogsItsProgress()
        Dim logFile As String = Path.Combine(Path.GetTempPath, "timed-addition-log.csv")
        If File.Exists(logFile) Then File.Delete(logFile)
        HomeBoth()
        SetUp("3", "60", "300", False, "1", "120")
        Try
            Post(Sub() main.mnuTimedLogging.PerformClick())
            AnswerFileDialog("Timed Addition Data File Name", logFile, 30)
            WaitUntil(Function() UI(Function() main.mnuTimedLogging.Checked), 10, "logging to be on")

            Post(Sub() main.mnuTA_Start.PerformClick())
            ' 3 ml at 60 ml/min: three seconds of delivery, counted up on the tab while the
            ' syringe empties.
            WaitUntil(Function() Running() AndAlso Delivered() > 0.5 AndAlso Delivered() < 2.5 AndAlso
                                 UI(Function() main.lblTA_Running.Text = "Running..." AndAlso main.Pump.CurrentVolume(1) > 0.2 AndAlso main.Pump.CurrentVolume(1) < 2.8),
                      10, "a running figure between 0.5 and 2.5 ml")
            UI(Sub()
                   Assert.False(main.TabMultiReagent.Enabled)
                   Assert.False(main.mnuTA_Start.Enabled)
                   Assert.True(main.mnuTA_Abort.Enabled)
               End Sub)
            ' Then the flush: 1 ml drawn from port C and delivered through port B.
            WaitUntil(Function() UI(Function() main.lblTA_Running.Text = "Flushing Syringe"), 10, "the flush")
            Assert.Equal("3.000", UI(Function() main.txbTA_Delivered_ml.Text))
            WaitForIdle(15)
            UI(Sub()
                   Assert.Equal("3.000", main.txbTA_Delivered_ml.Text)
                   Assert.Equal("1.000", main.txbTAFlushVol.Text)
                   Assert.Equal(0.0, main.Pump.CurrentVolume(1))
                   Assert.Equal(2, main.Pump.CurrentPort(1))
                   Assert.Equal(0.0, main.Pump.CurrentVolume(2))
               End Sub)

            ' The log: its header, then rows of seconds, volume and temperature while it ran.
            Dim lines As String() = File.ReadAllLines(logFile).Where(Function(l) l <> "").ToArray
            Assert.StartsWith("Timed Addition Log File started at ", lines(0))
            Assert.Equal("Time (sec),Volume Dispensed (ml),Temperature (oC)", lines(1))
            Dim rows As List(Of String()) = lines.Skip(2).Select(Function(l) l.Split(","c)).ToList
            Assert.True(rows.Count >= 3, "too few log rows: " & String.Join(" | ", lines))
            Dim seconds As Integer() = rows.Select(Function(r) Integer.Parse(r(0))).ToArray
            Dim volumes As Double() = rows.Select(Function(r) Double.Parse(r(1), CultureInfo.InvariantCulture)).ToArray
            Assert.True(rows.All(Function(r) r.Length = 3))
            ' One row each second; the last, at the requested volume, may share its second.
            For i As Integer = 1 To rows.Count - 1
                Assert.True(seconds(i) > seconds(i - 1) OrElse (i = rows.Count - 1 AndAlso seconds(i) = seconds(i - 1)), "seconds not increasing: " & String.Join(" | ", lines))
                Assert.True(volumes(i) >= volumes(i - 1), "volumes falling: " & String.Join(" | ", lines))
            Next
            ' The delivery alone takes 3 s.
            Assert.True(seconds.Last >= 3, "the last row at " & seconds.Last & " s")
            Assert.Equal(3.0, volumes.Last)
        Finally
            If UI(Function() main.mnuTimedLogging.Checked) Then UI(Sub() main.mnuTimedLogging.PerformClick())
            WaitForIdle(30)
            HomeBoth()
        End Try
        Assert.False(UI(Function() main.mnuTimedLogging.Checked))
    End Sub

    <Fact>
    Public Sub DualAdditionHandsOverFromPumpOneToPumpTwoAndFlushesWithBoth()
        HomeBoth()
        ' 12 ml with 10 ml syringes: pump 2 takes the 2 ml beyond one syringe while pump 1 delivers
        ' its 10 ml; then pump 2 delivers. The flush draws 2 ml into each pump and empties them.
        SetUp("12", "300", "300", True, "4", "120")
        Try
            Post(Sub() main.mnuTA_Start.PerformClick())
            WaitUntil(Function() Running() AndAlso Delivered() > 1 AndAlso Delivered() < 9 AndAlso
                                 Math.Abs(UI(Function() main.Pump.CurrentVolume(2)) - 2) < 0.01, 15, "pump 1 to deliver while pump 2 holds 2 ml")
            WaitUntil(Function() UI(Function() main.lblTA_Running.Text = "Flushing Syringe" AndAlso
                                              main.Pump.CurrentVolume(1) > 0 AndAlso main.Pump.CurrentVolume(2) > 0), 15, "both pumps to hold the flush")
            Assert.Equal("12.000", UI(Function() main.txbTA_Delivered_ml.Text))
            WaitForIdle(20)
            UI(Sub()
                   Assert.Equal("12.000", main.txbTA_Delivered_ml.Text)
                   Assert.Equal(0.0, main.Pump.CurrentVolume(1))
                   Assert.Equal(0.0, main.Pump.CurrentVolume(2))
                   Assert.Equal(2, main.Pump.CurrentPort(1))
                   Assert.Equal(2, main.Pump.CurrentPort(2))
                   Assert.True(main.lsbTAPump2.Enabled)
               End Sub)
        Finally
            WaitForIdle(30)
            UI(Sub() main.cbxTADualAddition.Checked = False)
            HomeBoth()
        End Try
    End Sub

    <Fact>
    Public Sub AbortStopsTheAdditionAndUseSyringeContentDeliversWhatIsLeft()
        HomeBoth()
        SetUp("5", "30", "300", False)
        Try
            Post(Sub() main.mnuTA_Start.PerformClick())
            WaitUntil(Function() Running() AndAlso Delivered() > 1, 15, "a running figure above 1 ml")
            Post(Sub() main.mnuTA_Abort.PerformClick())
            ' The run ends by offering to empty the syringe; Cancel keeps its content.
            Answer("Empty Pump 1 on what port?", "Cancel")
            WaitForIdle(10)
            Dim left As Double = UI(Function() main.Pump.CurrentVolume(1))
            Assert.True(left > 0 AndAlso left < 4, "the syringe held " & left & " ml")
            Threading.Thread.Sleep(300)
            Assert.Equal(left, UI(Function() main.Pump.CurrentVolume(1)))
            Assert.True(UI(Function() main.Pump.IsReady(1)))
            ' The tab shows what was delivered before the stop: with what is left, the 5 ml asked for.
            Assert.InRange(Delivered() + left, 4.85, 5.15)

            ' Use Syringe Content puts what is left into the volume box; the addition delivers it.
            UI(Sub()
                   main.txbTA_Rate_mmin.Text = "300"
                   main.ckbTAaddContent.Checked = True
               End Sub)
            Dim volume As String = UI(Function() main.txbTA_Volume_ml.Text)
            Assert.Equal(left.ToString("0.000"), volume)
            Post(Sub() main.mnuTA_Start.PerformClick())
            WaitUntil(Function() Running(), 10, "the second run")
            WaitForIdle(15)
            UI(Sub()
                   Assert.Equal(volume, main.txbTA_Delivered_ml.Text)
                   Assert.Equal(0.0, main.Pump.CurrentVolume(1))
               End Sub)
        Finally
            If OpenBox("Empty Pump") IsNot Nothing Then Answer("Empty Pump", "Cancel")
            WaitForIdle(30)
            UI(Sub() main.ckbTAaddContent.Checked = False)
            HomeBoth()
        End Try
    End Sub

    <Fact>
    Public Sub ABadFlushRateOrAPumpErrorEndsTheAdditionWithTheTabBackAndNoFullVolumeShown()
        HomeBoth()
        ' The addition runs; its flush rate is not a number, so there is no flush.
        SetUp("0.5", "300", "300", False, "1", "fast")
        Try
            Post(Sub() main.mnuTA_Start.PerformClick())
            Answer("Invalid flush volume", "OK", seconds:=15)
            WaitForIdle(10)
            Assert.Equal("0.500", UI(Function() main.txbTA_Delivered_ml.Text))
            Assert.Equal(0.0, UI(Function() main.Pump.CurrentVolume(1)))

            ' Pump 2 has a 4-port valve; a dual addition drawing through port F (from pump 1's
            ' list) fails when pump 2 refuses that port, and ends with nothing shown as delivered
            ' and no flush.
            main.Pump.SetPortCount(2, 4)
            SetUp("12", "300", "300", True, "1", "120")
            UI(Sub() main.cbxTA_InletPort.SelectedIndex = 5)
            Post(Sub() main.mnuTA_Start.PerformClick())
            WaitUntil(Function() main.Pump.CurrentPort(1) = 6, 10, "pump 1 to turn to port F")
            WaitForIdle(10)
            Assert.Equal("", UI(Function() main.txbTA_Delivered_ml.Text))
            Assert.Equal({0.0, 0.0}, UI(Function() {main.Pump.CurrentVolume(1), main.Pump.CurrentVolume(2)}))
        Finally
            main.Pump.SetPortCount(2, 8)
            WaitForIdle(30)
            UI(Sub() main.cbxTADualAddition.Checked = False)
            HomeBoth()
        End Try
    End Sub

    <Fact>
    Public Sub AnEmptyVolumeAndARateAboveThePumpsLimitAreRefusedAndNothingMoves()
        HomeBoth()
        SetUp("", "500", "300", False)
        UI(Sub() main.txbTA_Delivered_ml.Text = "")
        Dim port As Integer = UI(Function() main.Pump.CurrentPort(1))
        Post(Sub() main.mnuTA_Start.PerformClick())
        Answer("The volume to deliver is not correct.", "OK")
        Answer("The addition rate is a non-allowed value.", "OK")
        WaitUntil(Function() Not OpenBoxes.Any, 10, "the boxes to close")
        UI(Sub()
               Assert.False(main.lblTA_Running.Visible)
               Assert.True(main.mnuTA_Start.Enabled)
               Assert.True(main.TabMultiReagent.Enabled)
               Assert.Equal("", main.txbTA_Delivered_ml.Text)
               Assert.Equal(0.0, main.Pump.CurrentVolume(1))
               Assert.Equal(port, main.Pump.CurrentPort(1))
               Assert.True(main.Pump.IsReady(1))
           End Sub)
    End Sub

End Class
