''' <summary>
''' The Multi-Reagent tab's pump jobs, run from its own grid and menus on the stand-in pump line
''' (modules 1 and 2, 10 ml syringes, 8 ports): a two-step sequence, Clear Sequence, and saving,
''' recalling and deleting a method in DefaultPath\MultiRampMethods.txt.
''' </summary>
Public Class MultiReagentTests

    Private ReadOnly main As ObdeVan.frmMain = App.Form

    ''' <summary>Fills a step row as a user does: the address first (which loads its ports and
    ''' default refill and pause), then the ports, volume, rate and, if given, refill and pause.</summary>
    Private Sub SetStep(row As Integer, address As String, inlet As String, outlet As String, volume As String,
                        rate As String, Optional refill As String = Nothing, Optional pause As String = Nothing)
        UI(Sub()
               Dim cells As DataGridViewCellCollection = main.dgvMR.Rows(row).Cells
               cells(0).Value = address
               cells(2).Value = inlet
               cells(3).Value = outlet
               cells(4).Value = volume
               cells(5).Value = rate
               If refill IsNot Nothing Then cells(6).Value = refill
               If pause IsNot Nothing Then cells(7).Value = pause
           End Sub)
    End Sub

    Private Function CellNumber(row As Integer, column As Integer) As Double
        Dim value As Double
        Return If(Double.TryParse(Cell(main.dgvMR, row, column), value), value, -1)
    End Function

    Private Sub ClearSequence()
        ShowTab("TabMultiReagent")
        UI(Sub() main.mnuClearSequence.PerformClick())
    End Sub

    <Fact>
    Public Sub ATwoStepSequenceDeliversEachRowsVolumeInTurn()
        HomeBoth()
        ClearSequence()
        ' Step 1: pump 1, A to B, 2 ml at 60 ml/min, then a 0.05 min pause; step 2: pump 2, C to D,
        ' 1 ml at 60 ml/min refilled at 150 ml/min.
        SetStep(0, "1", "A", "B", "2", "60", pause:="0.05")
        SetStep(1, "2", "C", "D", "1", "60", refill:="150")
        Assert.Equal("100.000", Cell(main.dgvMR, 0, 6))
        Try
            Post(Sub() main.mnuMR_Start.PerformClick())
            Answer("The current program has 2 steps.", "Yes")
            WaitUntil(Function() Cell(main.dgvMR, 0, 9) <> "" AndAlso CellNumber(0, 9) > 0.2 AndAlso CellNumber(0, 9) < 1.8, 10, "step 1 to count up")
            UI(Sub()
                   Assert.Equal("1", main.txbMRStep.Text)
                   Assert.True(main.dgvMR.ReadOnly, "grid not read-only while running")
                   Assert.False(main.mnuMR_Start.Enabled)
                   Assert.False(main.TabTimedAddition.Enabled)
               End Sub)
            ' The pause counts down in its cell before step 2 starts.
            WaitUntil(Function() Cell(main.dgvMR, 0, 7) <> "0.05" AndAlso Cell(main.dgvMR, 0, 9) = "2.000" AndAlso
                                 UI(Function() main.txbMRStep.Text = "1" AndAlso main.Pump.CurrentVolume(2) = 0), 10, "the pause after step 1")
            WaitUntil(Function() UI(Function() main.txbMRStep.Text) = "2", 10, "step 2")
            WaitUntil(Function() UI(Function() main.mnuMR_Start.Enabled), 15, "the sequence to end")
            UI(Sub()
                   Assert.Equal("2.000", main.dgvMR.Rows(0).Cells(9).Value)
                   Assert.Equal("1.000", main.dgvMR.Rows(1).Cells(9).Value)
                   Assert.Equal(0.0, main.Pump.CurrentVolume(1))
                   Assert.Equal(0.0, main.Pump.CurrentVolume(2))
                   Assert.Equal(2, main.Pump.CurrentPort(1))
                   Assert.Equal(4, main.Pump.CurrentPort(2))
                   Assert.False(main.dgvMR.ReadOnly)
                   Assert.True(main.TabTimedAddition.Enabled, "tabs still locked")
               End Sub)
        Finally
            WaitUntil(Function() UI(Function() main.mnuMR_Start.Enabled), 30, "the sequence to end")
            ClearSequence()
            HomeBoth()
        End Try
    End Sub

    <Fact>
    Public Sub AMethodIsSavedClearedRecalledAndDeleted()
        Dim name As String = "method " & DateTime.Now.Ticks
        Dim file As String = UI(Function() main.DefaultPath) & "\MultiRampMethods.txt"
        ClearSequence()
        SetStep(0, "2", "C", "E", "0.7", "45", refill:="90")
        Try
            Post(Sub() main.mnuMR_Save.PerformClick())
            Answer("Enter a name for this method:", "OK", name)
            WaitUntil(Function() IO.File.Exists(file) AndAlso IO.File.ReadAllText(file).Contains("[" & name & "]"), 10, "the method in " & file)

            ClearSequence()
            For column As Integer = 0 To 9
                Assert.Equal("", Cell(main.dgvMR, 0, column))
            Next

            Post(Sub() main.mnuMR_Recall.PerformClick())
            PickMethod(name)
            WaitUntil(Function() Cell(main.dgvMR, 0, 0) = "2", 10, "the recalled method")
            Assert.Equal({"2", "C", "E", "0.7", "45", "90", "0"}, {0, 2, 3, 4, 5, 6, 7}.Select(Function(c) Cell(main.dgvMR, 0, c)).ToArray)
            Assert.Equal("", Cell(main.dgvMR, 1, 0))

            Post(Sub() main.mnuMR_Delete.PerformClick())
            PickMethod(name)
            WaitUntil(Function() Not IO.File.ReadAllText(file).Contains("[" & name & "]"), 10, "the method to be deleted")
        Finally
            If OpenForms.OfType(Of ObdeVan.DGVSupport).Any(Function(f) UI(Function() f.Visible)) Then
                UI(Sub() OpenForms.OfType(Of ObdeVan.DGVSupport).First.btnCancel.PerformClick())
            End If
            ClearSequence()
        End Try
    End Sub

End Class
