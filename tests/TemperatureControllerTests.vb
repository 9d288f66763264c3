Imports ObdeVan.ControllerSupport

''' <summary>
''' The temperature controller's jobs through the real forms, against the stand-in controller
''' (stubs/devices.sh: model 210, type K, serial 0012345, temperature following the setpoint with
''' a 3 s time constant). Each test finds the controller from a tab's menu first and closes it at
''' the end. The program never closes the D2XX device, so after Close Controller the adapter is
''' "unplugged" (FTD2XX_TTY cleared for one device-list call) to let the next Find, or the driver
''' test, open it again. Temperatures are set relative to the one read at the start.
''' </summary>
<Collection("Temperature controller")>
Public Class TemperatureControllerTests

    ' ---- helpers ----

    ''' <summary>Shows the tab and clicks its Find Controller item; returns the meter it adds.</summary>
    Private Shared Function Find(tab As String, item As Func(Of ToolStripMenuItem)) As DigitalMeter
        Dim main = App.Form
        If UI(Function() main.MyTC.IsPresent) Then Close(item)
        ' On the UI thread, so that no meter read is under way.
        UI(Sub() Unplug())
        ShowTab(tab)
        Post(Sub() item().PerformClick())
        WaitUntil(Function() UI(Function() main.MyTC.IsPresent), 10, "the controller to be found")
        Return UI(Function() main.MyTC.Cont.MyMeter)
    End Function

    ''' <summary>Clicks Close Controller when the controller is open, then frees the adapter.</summary>
    Private Shared Sub Close(item As Func(Of ToolStripMenuItem))
        Dim main = App.Form
        If UI(Function() main.MyTC.IsPresent) Then
            Post(Sub() item().PerformClick())
            WaitUntil(Function() UI(Function() Not main.MyTC.IsPresent AndAlso item().Text = "Find Controller"), 10, "the controller to close")
            ' The timer's tick already due still reads once through the closed meter.
            Thread.Sleep(1100)
        End If
        UI(Sub() Unplug())
    End Sub

    Private Shared Function Temperature(meter As DigitalMeter) As Double
        Return UI(Function() meter.Data.Temperature)
    End Function

    Private Shared Function F1(value As Double) As String
        Return value.ToString("0.0")
    End Function

    ''' <summary>The program's My.Settings (reached by reflection: its base class lives in an
    ''' assembly the tests do not reference).</summary>
    Private Shared Function Settings() As Object
        Return GetType(ObdeVan.frmMain).Assembly.GetType("ObdeVan.My.MySettings").GetProperty("Default", BindingFlags.Public Or BindingFlags.Static).GetValue(Nothing)
    End Function

    ' ---- find and close ----

    <Fact>
    Public Sub FindShowsTheMeterAndCloseRemovesItKeepingItsName()
        Dim main = App.Form
        Dim s As Object = Settings()
        ' The settings as a first run leaves them: the seed entry and no name for this serial.
        UI(Sub()
               Dim fresh As New Specialized.StringCollection
               fresh.Add("1,NoName")
               s.MeterNames = fresh
               s.Save()
           End Sub)
        Dim meter = Find("TabMultiReagent", Function() main.mnuMRFindTC)
        Try
            UI(Sub()
                   Assert.Contains(meter.MeterPhoto, main.Controls.Cast(Of Control))
                   Assert.Contains(meter.txbTemperature, main.Controls.Cast(Of Control))
                   Assert.Equal(New Point(30, 374), meter.MeterPhoto.Location)
                   Assert.Equal("", meter.txbName.Text)
                   Assert.Equal({"Close Controller"}, {main.mnuFindTC, main.mnuMRFindTC, main.mnuPAFindTC, main.mnuMCFindTC, main.mnuUSFindTC, main.mnuCAFindTC, main.mnuPBFindTC, main.mnuAnalogFindTC}.Select(Function(m) m.Text).Distinct())
                   Assert.True(main.mnuMRLogTemp.Enabled)
                   Assert.True(main.dgvMR.Columns(1).Visible)
                   Assert.True(main.dgvMR.Columns(8).Visible)
                   Assert.Contains("Pause Above Temperature", main.lsbPBInput.Items.Cast(Of Object).Select(Function(i) i.ToString))
               End Sub)
            ' The live temperature, as the controller reports it (type K: -50 to 1200).
            WaitUntil(Function() UI(Function() meter.txbTemperature.Text) = F1(Temperature(meter)), 5, "the temperature on the meter")
            Assert.InRange(Temperature(meter), 0, 100)
        Finally
            Close(Function() main.mnuMRFindTC)
        End Try
        UI(Sub()
               Assert.DoesNotContain(meter.MeterPhoto, main.Controls.Cast(Of Control))
               Assert.DoesNotContain(meter.txbTemperature, main.Controls.Cast(Of Control))
               Assert.Equal({"Find Controller"}, {main.mnuFindTC, main.mnuMRFindTC, main.mnuPAFindTC, main.mnuMCFindTC, main.mnuUSFindTC, main.mnuCAFindTC, main.mnuPBFindTC, main.mnuAnalogFindTC}.Select(Function(m) m.Text).Distinct())
               Assert.False(main.dgvMR.Columns(1).Visible)
               Assert.False(main.dgvMR.Columns(8).Visible)
               Assert.DoesNotContain("Pause Above Temperature", main.lsbPBInput.Items.Cast(Of Object).Select(Function(i) i.ToString))
               Assert.Contains("12345,", CType(s.MeterNames, Specialized.StringCollection).Cast(Of String))
           End Sub)
        ' Saved to the user's settings file: a fresh settings object reads it back.
        Dim stored As Object = Activator.CreateInstance(s.GetType())
        Assert.Contains("12345,", CType(stored.MeterNames, Specialized.StringCollection).Cast(Of String))

        ' Found again, the meter takes the entry kept for its serial: no name shows as Position 1.
        meter = Find("TabMultiReagent", Function() main.mnuMRFindTC)
        Try
            Assert.Equal("Position 1", UI(Function() meter.txbName.Text))
        Finally
            Close(Function() main.mnuMRFindTC)
        End Try
    End Sub

    <Fact>
    Public Sub FindWithNoAdapterAttachedChangesNothing()
        Dim main = App.Form
        Close(Function() main.mnuPAFindTC)
        ShowTab("tabParallelAddition")
        Dim before = UI(Function() main.Controls.Count)
        Dim tty = Environment.GetEnvironmentVariable("FTD2XX_TTY")
        Try
            Environment.SetEnvironmentVariable("FTD2XX_TTY", Nothing)
            Post(Sub() main.mnuPAFindTC.PerformClick())
            Thread.Sleep(500)
            UI(Sub()
                   Assert.False(main.MyTC.IsPresent)
                   Assert.Equal(before, main.Controls.Count)
                   Assert.Equal("Find Controller", main.mnuPAFindTC.Text)
                   Assert.False(main.dgvMR.Columns(8).Visible)
                   Assert.False(main.gbxTATemp.Visible)
               End Sub)
            Assert.Equal({main}, OpenForms.Where(Function(f) UI(Function() f.Visible)))
        Finally
            Environment.SetEnvironmentVariable("FTD2XX_TTY", tty)
        End Try
    End Sub

    <Fact>
    Public Sub AControllerThatStopsAnsweringKeepsItsSetpointAndIsClosedFromItsMenu()
        Dim main = App.Form
        Dim meter = Find("tabProgramBuilder", Function() main.mnuPBFindTC)
        ' A write the controller does not echo (it takes no register 126) is reported as failed.
        Assert.False(UI(Function() meter.WriteRegister(126, 5)))
        Dim setpoint = UI(Function() meter.GetSetpoint())
        Freeze("tc", True)
        Try
            ' A setpoint read that fails keeps the last one read.
            Assert.Equal(setpoint, UI(Function() meter.GetSetpoint()))
            Assert.True(UI(Function() meter.CommError))
            ' Six failed temperature reads in a row: the timer takes the controller down.
            WaitUntil(Function() UI(Function() main.MyTC.Cont Is Nothing), 30, "the silent controller to be taken down")
        Finally
            Freeze("tc", False)
        End Try
        ' The menus still offer Close; clicking it gives Find back, and Find finds it again.
        Assert.Equal("Close Controller", UI(Function() main.mnuPBFindTC.Text))
        Post(Sub() main.mnuPBFindTC.PerformClick())
        WaitUntil(Function() UI(Function() main.mnuPBFindTC.Text = "Find Controller" AndAlso main.mnuFindTC.Text = "Find Controller"), 10, "the menus to offer Find")
        Find("tabProgramBuilder", Function() main.mnuPBFindTC)
        Close(Function() main.mnuPBFindTC)
    End Sub

    <Fact>
    Public Sub AnIdentificationWithFourHyphensTakesTheBuildDateFromItsLastField()
        ' The reply is parsed as Find does, on a controller whose adapter is not opened here.
        Dim controller = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(Controller)), Controller)
        controller.USB = New ObdeVanDLL.FTDI()
        GetType(Controller).GetMethod("LoadControllerInfo", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(controller, {"0012345:210-K-1-1-061524"})
        Assert.Equal("06/15/24", controller.MyManufactureDate)
        Assert.Equal("12345", controller.MySerialNumber)
    End Sub

    ' ---- setpoint edit on the meter ----

    <Fact>
    Public Sub TheMetersSquaresAndRedStarEditTheSetpoint()
        Dim main = App.Form
        Dim meter = Find("TabTimedAddition", Function() main.mnuFindTC)
        Dim start = UI(Function() meter.GetSetpoint())
        Try
            ' The edit square (x 18-33, y 77-92) shows the setpoint and opens the box for typing.
            UI(Sub()
                   RaiseMouse(meter.MeterPhoto, "OnMouseDown", 25, 85)
                   RaiseMouse(meter.MeterPhoto, "OnMouseUp", 25, 85)
               End Sub)
            WaitUntil(Function() UI(Function() meter.EditingSetpoint AndAlso Not meter.txbTemperature.ReadOnly), 5, "the setpoint edit")
            Assert.Equal(F1(start), UI(Function() meter.txbTemperature.Text))
            Dim typed = Math.Round(Temperature(meter) + 5, 1)
            UI(Sub() meter.txbTemperature.Text = F1(typed))

            ' A click on the up square (x 131-146) adds one step of 0.1. The press's handler
            ' returns once the button is up.
            Dim pressed = Post(Sub() RaiseMouse(meter.MeterPhoto, "OnMouseDown", 138, 85))
            Post(Sub() RaiseMouse(meter.MeterPhoto, "OnMouseUp", 138, 85))
            WaitUntil(Function() pressed.IsSet, 10, "the click on the up square")
            Assert.Equal(F1(typed + 0.1), UI(Function() meter.txbTemperature.Text))

            ' Holding the down square (x 75-90) takes one step, then keeps stepping down until
            ' the button is up.
            pressed = Post(Sub() RaiseMouse(meter.MeterPhoto, "OnMouseDown", 82, 85))
            WaitUntil(Function() CDbl(UI(Function() meter.txbTemperature.Text)) <= typed - 0.15, 20, "the repeat to step down twice")
            Post(Sub() RaiseMouse(meter.MeterPhoto, "OnMouseUp", 82, 85))
            WaitUntil(Function() pressed.IsSet, 10, "the stepping to stop")
            Dim edited = CDbl(UI(Function() meter.txbTemperature.Text))
            Thread.Sleep(500)
            Assert.Equal(F1(edited), UI(Function() meter.txbTemperature.Text))

            ' The red star ends the edit: the setpoint goes to the controller and the box shows the
            ' live temperature again, climbing toward it.
            UI(Sub() RaiseMouse(meter.RedStar, "OnMouseUp", 9, 9))
            WaitUntil(Function() UI(Function() Not meter.EditingSetpoint AndAlso meter.txbTemperature.ReadOnly), 5, "the edit to end")
            WaitUntil(Function() UI(Function() meter.txbTemperature.Text = F1(meter.Data.Temperature) AndAlso CDbl(meter.txbTemperature.Text) < edited - 0.5), 10, "the live temperature in the box")
            Assert.Equal(edited, UI(Function() meter.GetSetpoint()), 1)
            WaitUntil(Function() CDbl(UI(Function() meter.txbTemperature.Text)) > edited - 2, 10, "the temperature to climb toward the new setpoint")
        Finally
            UI(Sub() meter.SetSetpoint(start))
            Close(Function() main.mnuFindTC)
        End Try
    End Sub

    ' ---- log temperature ----

    <Fact>
    Public Sub LogTemperatureDataWritesSecondsAndTemperatureRows()
        Dim main = App.Form
        Dim meter = Find("tabConcurrentAddition", Function() main.mnuCAFindTC)
        ' Logging has no stop: later finds in this run go on adding rows to this file.
        Dim file = Path.Combine(Path.GetTempPath(), "obdevan-temperature-log-test.csv")
        IO.File.Delete(file)
        Try
            Dim before = Temperature(meter)
            Post(Sub() main.mnuCALogTemp.PerformClick())
            AnswerFileDialog("Temperature Controller Logging File Name", file, 10)
            WaitUntil(Function() IO.File.Exists(file) AndAlso IO.File.ReadAllLines(file).Length >= 3, 20, "two rows in the log")
            Dim lines = IO.File.ReadAllLines(file)
            Assert.Equal("Time (sec),Temperature (C)", lines(0))
            Dim first = lines(1).Split(","c)
            Dim second = lines(2).Split(","c)
            ' One row every sixth read of the meter, a second or more apart.
            Assert.True(CInt(second(0)) - CInt(first(0)) >= 5, lines(1) & " | " & lines(2))
            ' The temperature is the meter's reading of the moment, between those before and after.
            Assert.Matches("^-?\d+\.\d$", first(1))
            Dim after = Temperature(meter)
            Assert.InRange(CDbl(first(1)), Math.Min(before, after) - 0.1, Math.Max(before, after) + 0.1)
        Finally
            Close(Function() main.mnuCAFindTC)
            IO.File.Delete(file)
        End Try
    End Sub

    ' ---- Multi-Reagent temperature steps ----

    <Fact>
    Public Sub MultiReagentHeatsCoolsAndSetsTheTemperature()
        Dim main = App.Form
        Dim meter = Find("TabMultiReagent", Function() main.mnuMRFindTC)
        Try
            Dim t0 = Math.Round(Temperature(meter), 1)
            UI(Sub()
                   main.mnuClearSequence.PerformClick()
                   Dim rows = main.dgvMR.Rows
                   rows(0).Cells(0).Value = "1"
                   rows(0).Cells(1).Value = "Heat to Temp"
                   rows(0).Cells(8).Value = F1(t0 + 2)
                   rows(1).Cells(0).Value = "1"
                   rows(1).Cells(1).Value = "Cool to Temp"
                   rows(1).Cells(8).Value = F1(t0 - 1)
                   rows(2).Cells(0).Value = "1"
                   rows(2).Cells(1).Value = "Temperature"
                   rows(2).Cells(8).Value = F1(t0)
               End Sub)
            Post(Sub() main.mnuMR_Start.PerformClick())
            Answer("The current program has 3 steps", "Yes")
            ' The temperature the moment each step begins.
            Dim atStep As New Dictionary(Of String, Double)
            WaitUntil(Function()
                          Dim now = UI(Function() Tuple.Create(main.txbMRStep.Text, meter.Data.Temperature, main.mnuMR_Start.Enabled))
                          If Not atStep.ContainsKey(now.Item1) Then atStep(now.Item1) = now.Item2
                          Return now.Item3 AndAlso atStep.ContainsKey("3")
                      End Function, 40, "the program to end")
            Assert.True(atStep("2") >= t0 + 1.5, "heating ended at " & atStep("2"))
            Assert.True(atStep("3") <= t0 - 0.5, "cooling ended at " & atStep("3"))
            Assert.Equal(t0, UI(Function() meter.GetSetpoint()), 1)
        Finally
            UI(Sub() main.mnuClearSequence.PerformClick())
            Close(Function() main.mnuMRFindTC)
        End Try
    End Sub

    ' ---- Program Builder temperature commands ----

    <Fact>
    Public Sub ProgramBuilderSetsTheSetpointAndPausesOnTheTemperature()
        Dim main = App.Form
        Dim meter = Find("tabProgramBuilder", Function() main.mnuPBFindTC)
        Try
            Dim t0 = Math.Round(Temperature(meter), 1)
            UI(Sub() main.rtbPBOutput.Text = "")
            Dim add = Sub(item As String, prompt As String, value As Double)
                          Dim lines = UI(Function() main.rtbPBOutput.Lines.Length)
                          PickCommand(item)
                          Answer(prompt, "OK", F1(value))
                          ' Until the line is written: the click's handler is still running.
                          WaitUntil(Function() UI(Function() main.rtbPBOutput.Lines.Length) > lines, 5, "the line to be added")
                      End Sub
            add("Set Setpoint", "Enter the setpoint temperature", t0 + 2)
            add("Pause Below Temperature", "must heat To before the program proceeds", t0 + 1.5)
            add("Set Setpoint", "Enter the setpoint temperature", t0)
            add("Pause Above Temperature", "must cool To before the program proceeds", t0 + 0.5)
            Assert.Equal({"Setpoint(1, " & F1(t0 + 2) & ")", "Pause_Below_Temperature(1, " & F1(t0 + 1.5) & ")",
                          "Setpoint(1, " & F1(t0) & ")", "Pause_Above_Temperature(1, " & F1(t0 + 0.5) & ")", ""},
                         UI(Function() main.rtbPBOutput.Lines))

            Post(Sub() main.mnuPBStart.PerformClick())
            ' The highest temperature while it runs: the pause below holds the program until the
            ' heating reaches its temperature, and the pause above until it cools back down.
            Dim highest As Double = Double.MinValue
            WaitUntil(Function()
                          Dim now = UI(Function() Tuple.Create(meter.Data.Temperature, main.mnuPBStart.Enabled))
                          highest = Math.Max(highest, now.Item1)
                          Return now.Item2
                      End Function, 40, "the program to end")
            Assert.True(highest >= t0 + 1.5, "the highest temperature was " & highest)
            Assert.True(Temperature(meter) <= t0 + 0.5, "the program ended at " & Temperature(meter))
            Assert.Equal(t0, UI(Function() meter.GetSetpoint()), 1)
        Finally
            UI(Sub() main.rtbPBOutput.Text = "")
            Close(Function() main.mnuPBFindTC)
        End Try
    End Sub

    ' ---- the ramp editor ----

    <Fact>
    Public Sub CreateRampEditsAndSavesTheRampShownAgainOnReopening()
        Dim main = App.Form
        Dim meter = Find("tabManualControl", Function() main.mnuMCFindTC)
        Try
            Dim ramp = OpenRampEditor(meter)
            UI(Sub()
                   Dim grid = ramp.dgvRamp
                   TypeCell(grid, 0, 0, "25")
                   TypeCell(grid, 0, 1, "40")
                   TypeCell(grid, 0, 2, "60")
                   TypeCell(grid, 1, 1, "30")
                   TypeCell(grid, 1, 2, "20")
                   grid.CurrentCell = grid.Rows(2).Cells(1)
                   Assert.Equal("40.0", grid.Rows(1).Cells(0).Value)
                   Assert.Equal("0.00", grid.Rows(0).Cells(4).Value)
                   ' A hold of 1.5 h adds to the step time (15 degrees at 60 an hour: 0.25 h).
                   TypeCell(grid, 0, 4, "1.5")
                   grid.CurrentCell = grid.Rows(0).Cells(3)
                   Assert.Equal(GeneralCode.FormatTime(1.75, False), grid.Rows(0).Cells(5).Value)
                   ' Leaving the wait-for-setpoint cell leaves the hold as it is.
                   grid.CurrentCell = grid.Rows(2).Cells(1)
                   Assert.Equal(1.5, CDbl(grid.Rows(0).Cells(4).Value))
                   ramp.btnSave.PerformClick()
               End Sub)
            WaitUntil(Function() Not OpenForms.OfType(Of ObdeVan.frmRamp).Any, 5, "the ramp editor to close")

            ramp = OpenRampEditor(meter)
            UI(Sub()
                   Dim cells = Function(row As Integer) ramp.dgvRamp.Rows(row).Cells.Cast(Of DataGridViewCell).Take(3).Select(Function(c) If(c.Value, "").ToString).ToArray
                   Assert.Equal({25.0, 40.0, 60.0}, cells(0).Select(Function(v) CDbl(v)))
                   Assert.Equal({40.0, 30.0, 20.0}, cells(1).Select(Function(v) CDbl(v)))
                   Assert.Equal("", cells(2)(1))
                   Assert.Equal("1.50", ramp.dgvRamp.Rows(0).Cells(4).Value)
               End Sub)
        Finally
            ' Closed unsaved, also when a check above failed with the editor open.
            Dim left = OpenForms.OfType(Of ObdeVan.frmRamp).FirstOrDefault
            If left IsNot Nothing Then
                Post(Sub() left.Close())
                Answer("Do you want to save the ramp to the meter?", "No")
                WaitUntil(Function() Not OpenForms.OfType(Of ObdeVan.frmRamp).Any, 5, "the ramp editor to close")
            End If
            Close(Function() main.mnuMCFindTC)
        End Try
    End Sub

    ''' <summary>Right-click menu of the meter's temperature, Create Ramp.</summary>
    Private Shared Function OpenRampEditor(meter As DigitalMeter) As ObdeVan.frmRamp
        WaitUntil(Function() UI(Function() meter.txbTemperature.ContextMenuStrip IsNot Nothing), 5, "the meter's menu")
        UI(Sub()
               meter.txbTemperature.ContextMenuStrip.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Create Ramp").PerformClick()
           End Sub)
        Dim ramp As ObdeVan.frmRamp = Nothing
        WaitUntil(Function()
                      ramp = OpenForms.OfType(Of ObdeVan.frmRamp).FirstOrDefault
                      Return ramp IsNot Nothing AndAlso UI(Function() ramp.Visible)
                  End Function, 5, "the ramp editor")
        Return ramp
    End Function

End Class
