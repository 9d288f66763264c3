Imports ControllerSupport

''' <summary>
''' The ramp builder form edits a twelve-row grid that mirrors the meter's ramp steps, keeps each
''' row's step time and the running total current as cells are validated, and writes the rows back
''' into the meter's ramp arrays on save.
''' </summary>
Public Class frmRamp
    ''' <summary>
    ''' Shared meter whose Ramp, Data and MyController members are read on load and during
    ''' validation, and written by SaveRamp and the clear button.
    ''' </summary>
    Private Meter As DigitalMeter
    ''' <summary>
    ''' Set to False by every validated edit and True only at the end of SaveRamp; FormClosing uses
    ''' it to decide whether to offer saving.
    ''' </summary>
    Private RampIsSaved As Boolean
    ''' <summary>
    ''' Load dereferences the stored meter at once, so the form needs a meter whose controller and
    ''' ramp are already set up.
    ''' </summary>
    Public Sub New(ByRef rampMeter As DigitalMeter)
        ' This call is mandatory by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Meter = rampMeter

    End Sub
    Private Sub frmRamp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Set up the grid
        dgvRamp.Rows.Add(12)
        ' Widened so the "Step n" labels set below fit in the row headers.
        dgvRamp.RowHeadersWidth = 80
        For iRows = 0 To 11
            dgvRamp.Rows(iRows).HeaderCell.Value = "Step " & (iRows + 1).ToString
            If iRows > 0 Then
                ' Only step 1 takes a typed start value; every later start is copied from the
                ' previous row's end, both here on load and in the validation of column 1.
                dgvRamp.Rows(iRows).Cells(0).ReadOnly = True
            End If
        Next iRows
        DGVSupport.SizeTable(dgvRamp, 0, 0, False, False, False, 0, 0)
        RampIsSaved = False
        ' Only the three column headers change for these models; the values are still clamped to
        ' the same sensor limits in validation.
        If Meter.MyController.ModelName.Contains("DVR") Then
            dgvRamp.Columns(0).HeaderText = "Starting Pressure (Torr)"
            dgvRamp.Columns(1).HeaderText = "Ending Pressure (Torr)"
            dgvRamp.Columns(2).HeaderText = "Ramp Rate (Torr/Hr)"
        End If
        ' Write data to grid
        For iStep = 0 To 11
            ' Loading stops at the first step without data, so a ramp is always read as one
            ' unbroken run from step 1.
            If Meter.Ramp.ProtectedRampData(iStep).StepHasData Then
                dgvRamp.Rows(iStep).Cells(0).Value = Meter.Ramp.ProtectedRampData(iStep).StartTemp.ToString
                dgvRamp.Rows(iStep).Cells(1).Value = Meter.Ramp.ProtectedRampData(iStep).EndTemp.ToString
                If iStep < 11 Then
                    ' Copies this step's end into the next step's read-only start, so the chain
                    ' holds even though the next step may have no data of its own.
                    dgvRamp.Rows(iStep + 1).Cells(0).Value = Meter.Ramp.ProtectedRampData(iStep).EndTemp.ToString
                End If
                dgvRamp.Rows(iStep).Cells(2).Value = Meter.Ramp.ProtectedRampData(iStep).Rate_degHr.ToString
                If Meter.Ramp.ProtectedRampData(iStep).WaitForSetpoint = True Then
                    dgvRamp.Rows(iStep).Cells(3).Value = True
                Else
                    dgvRamp.Rows(iStep).Cells(3).Value = False
                End If
                ' Stored hold time is in seconds and is shown in hours, for example 5400 s shows
                ' as "1.50".
                dgvRamp.Rows(iStep).Cells(4).Value = Format((Meter.Ramp.ProtectedRampData(iStep).HoldDurationSeconds / 3600), "0.00")
                ' Uses the values just written to the cells: for a 25 to 125 step at rate 50 with
                ' a hold of 1.50, the result is 100 / 50 + 1.50 = 3.5, which is handed to
                ' FormatTime.
                Dim stepHours As Double = (Math.Abs(CDbl(dgvRamp.Rows(iStep).Cells(1).Value) - CDbl(dgvRamp.Rows(iStep).Cells(0).Value))) / CDbl(dgvRamp.Rows(iStep).Cells(2).Value) + CDbl(dgvRamp.Rows(iStep).Cells(4).Value)
                dgvRamp.Rows(iStep).Cells(5).Value = GeneralCode.FormatTime(stepHours, False)
                ' Called once per loaded step, so the total is rebuilt from scratch each time and
                ' ends up covering every loaded step.
                AdjustTotalTime()
                btnClear.Visible = True
            Else
                Exit For
            End If
        Next iStep
        ' this MUST come after the values are loaded
        AddHandler dgvRamp.CellValidating, AddressOf dgvRamp_CellValidating
    End Sub

    ''' <summary>
    ''' Attached only by the AddHandler at the end of Load rather than through Handles, so grid
    ''' cells can be filled during load without it being attached.
    ''' </summary>
    Private Sub dgvRamp_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs)
        Try
            ' Detached for the whole body and reattached at the end, so the commit and the cell
            ' writes below cannot start a nested call of this same handler.
            RemoveHandler dgvRamp.CellValidating, AddressOf dgvRamp_CellValidating
            ' Any validated edit counts as a change: the ramp is marked unsaved and both buttons
            ' are shown again.
            RampIsSaved = False
            btnSave.Visible = True
            btnClear.Visible = True
            dgvRamp.CommitEdit(DataGridViewDataErrorContexts.Commit)
            GeneralCode.DelayMS(2)
            ' key is to prevent entering values where there are no previous values
            ' first check that there are no empty cells
            If e.ColumnIndex = 3 Then
                ' A checkbox cell is forced back to False while the ramp rate to its left is still
                ' empty.
                If dgvRamp.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value Is Nothing OrElse dgvRamp.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value.ToString = "" Then
                    dgvRamp.Rows(e.RowIndex).Cells(3).Value = False
                    Exit Try
                End If
            ElseIf e.ColumnIndex = 4 Then
                ' A value in column 4 is blanked until the ramp rate in column 2 has been entered.
                If dgvRamp.Rows(e.RowIndex).Cells(2).Value Is Nothing OrElse dgvRamp.Rows(e.RowIndex).Cells(2).Value.ToString = "" Then
                    dgvRamp.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                    Exit Try
                End If
            ElseIf e.ColumnIndex > 0 Then
                ' Columns 1 and 2 each need the column to their left first, so a row has to be
                ' filled from left to right.
                If dgvRamp.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value Is Nothing OrElse dgvRamp.Rows(e.RowIndex).Cells(e.ColumnIndex - 1).Value.ToString = "" Then
                    dgvRamp.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = ""
                    Exit Try
                End If
            End If
            Dim ClampedTemp As Double
            If e.ColumnIndex = 0 Then  ' starting temp
                ' Any parsable number is accepted, then clamped into the sensor range: with limits
                ' of -50 and 300 an entry of 350 is stored as "300.0".
                If GeneralCode.IsDouble(e.FormattedValue.ToString, Double.MinValue, Double.MaxValue) Then
                    ClampedTemp = e.FormattedValue
                    If ClampedTemp < Meter.Data.SensorMinimum Then
                        ClampedTemp = Meter.Data.SensorMinimum 'setpoint minimum
                    ElseIf ClampedTemp > Meter.Data.SensorMaximum Then
                        ClampedTemp = Meter.Data.SensorMaximum
                    End If
                    dgvRamp.Rows(e.RowIndex).Cells(0).Value = Format(ClampedTemp, "0.0")
                Else
                    dgvRamp.Rows(e.RowIndex).Cells(0).Value = ""
                End If
            ElseIf e.ColumnIndex = 1 Then 'ending temp
                ' The end value is clamped the same way as the start value.
                If GeneralCode.IsDouble(e.FormattedValue.ToString, Double.MinValue, Double.MaxValue) Then
                    ClampedTemp = e.FormattedValue
                    If ClampedTemp < Meter.Data.SensorMinimum Then
                        ClampedTemp = Meter.Data.SensorMinimum 'setpoint minimum
                    ElseIf ClampedTemp > Meter.Data.SensorMaximum Then
                        ClampedTemp = Meter.Data.SensorMaximum
                    End If
                    dgvRamp.Rows(e.RowIndex).Cells(1).Value = Format(ClampedTemp, "0.0")
                Else
                    dgvRamp.Rows(e.RowIndex).Cells(1).Value = ""
                End If
                ' The last row has no next row, so the end of step 12 is copied nowhere.
                If e.RowIndex < 11 Then
                    ' If the end value could not be parsed it was blanked just above, and the next
                    ' row's start is blanked with it so the chain never shows a stale value.
                    If dgvRamp.Rows(e.RowIndex).Cells(1).Value.ToString = "" Then
                        dgvRamp.Rows(e.RowIndex + 1).Cells(0).Value = ""
                    Else
                        dgvRamp.Rows(e.RowIndex + 1).Cells(0).Value = Format(ClampedTemp, "0.0")
                    End If
                End If
            ElseIf e.ColumnIndex = 2 Then 'ramp rate
                ' The ramp rate must be at least 0.01, so a zero rate never reaches the division
                ' below.
                If GeneralCode.IsDouble(e.FormattedValue, 0.01, Double.MaxValue) Then
                    ' Without both a start and an end, the rate, hold and step time of this row
                    ' are all cleared.
                    If dgvRamp.Rows(e.RowIndex).Cells(0).Value Is Nothing Or dgvRamp.Rows(e.RowIndex).Cells(1).Value Is Nothing Then
                        dgvRamp.Rows(e.RowIndex).Cells(2).Value = ""
                        dgvRamp.Rows(e.RowIndex).Cells(4).Value = ""
                        dgvRamp.Rows(e.RowIndex).Cells(5).Value = ""
                        Exit Try
                    End If
                    ' The variable holds the new rate here, and after the next line it is reused
                    ' for the start to end difference.
                    Dim deltaTemp As Double = e.FormattedValue
                    dgvRamp.Rows(e.RowIndex).Cells(2).Value = Format(deltaTemp, "0.00")
                    deltaTemp = Math.Abs(CDbl(dgvRamp.Rows(e.RowIndex).Cells(1).Value) - CDbl(dgvRamp.Rows(e.RowIndex).Cells(0).Value))
                    ' A missing hold time defaults to "0.00", so the step time can be computed
                    ' from the rate alone.
                    If dgvRamp.Rows(e.RowIndex).Cells(4).Value Is Nothing OrElse dgvRamp.Rows(e.RowIndex).Cells(4).Value.ToString = "" Then dgvRamp.Rows(e.RowIndex).Cells(4).Value = "0.00"
                    Dim stepHours As Double = deltaTemp / CDbl(dgvRamp.Rows(e.RowIndex).Cells(2).Value) + CDbl(dgvRamp.Rows(e.RowIndex).Cells(4).Value)
                    dgvRamp.Rows(e.RowIndex).Cells(5).Value = GeneralCode.FormatTime(stepHours, False)
                    AdjustTotalTime()
                Else
                    dgvRamp.Rows(e.RowIndex).Cells(2).Value = ""
                End If
            ElseIf e.ColumnIndex = 4 Then 'hold time
                ' The hold cell is rewritten as a non-negative number with two decimals, or reset
                ' to "0.00" if the value does not parse; the step and total times follow it. The
                ' wait-for-setpoint checkbox in column 3 changes neither.
                If GeneralCode.IsDouble(e.FormattedValue, 0.0, Double.MaxValue) Then
                    dgvRamp.Rows(e.RowIndex).Cells(4).Value = Format(CDbl(e.FormattedValue), "0.00")
                Else
                    dgvRamp.Rows(e.RowIndex).Cells(4).Value = "0.00"
                End If
                Dim deltaTemp As Double = Math.Abs(CDbl(dgvRamp.Rows(e.RowIndex).Cells(1).Value) - CDbl(dgvRamp.Rows(e.RowIndex).Cells(0).Value))
                Dim stepHours As Double = deltaTemp / CDbl(dgvRamp.Rows(e.RowIndex).Cells(2).Value) + CDbl(dgvRamp.Rows(e.RowIndex).Cells(4).Value)
                dgvRamp.Rows(e.RowIndex).Cells(5).Value = GeneralCode.FormatTime(stepHours, False)
                AdjustTotalTime()
            End If
            ' column 4 is checkbox	
            ' column 5 is hold time	

        Catch ex As Exception
            ' Any failed conversion in the checks above lands here, for example an empty start
            ' cell passed to CDbl, and blanks the cell that was being validated.
            dgvRamp.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = "" ' not a valid value

        End Try

        AddHandler dgvRamp.CellValidating, AddressOf dgvRamp_CellValidating

    End Sub
    ''' <summary>
    ''' Walks the step-time column from step 1 and stops at the first empty cell, so steps after a
    ''' gap are never counted.
    ''' </summary>
    Public Sub AdjustTotalTime()
        Dim totalTime As TimeSpan = TimeSpan.Zero
        Try
            For iStep = 0 To 11
                If dgvRamp.Rows(iStep).Cells(5).Value IsNot Nothing Then
                    ' Each displayed step time is parsed back by GetTime and added as seconds.
                    Dim stepTime As TimeSpan = TimeSpan.FromSeconds(GeneralCode.GetTime(dgvRamp.Rows(iStep).Cells(5).Value.ToString))
                    totalTime = totalTime.Add(stepTime)
                Else
                    ' A parse failure jumps to the empty Catch, so the label then shows the total
                    ' of the steps read before it.
                    Exit For ' found an empty cell; stop
                End If
            Next iStep
        Catch ex As Exception

        End Try

        ' Whole days are folded into the hour field: 1 day 2 hours 5 minutes shows as "26:05:00".
        lblTotalTime.Text = ((totalTime.Days * 24) + totalTime.Hours).ToString & ":" & Format(totalTime.Minutes, "00") & ":" & Format(totalTime.Seconds, "00")
        Dim HoursLoc As Point
        ' The "Hours" label is moved to sit 4 pixels to the right of the auto-sized total, whose
        ' width changes with the number of hour digits.
        HoursLoc.X = lblTotalTime.Location.X + lblTotalTime.Width + 4
        HoursLoc.Y = lblTotalTime.Location.Y + 14
        lblTTHours.Location = HoursLoc
    End Sub
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

        ' SaveRamp sets RampIsSaved, so the Close below does not bring up the save prompt again.
        SaveRamp()
        btnSave.Visible = False
        Me.Close() ' 10/25/23 Added lines REV 1.0.5

    End Sub
    Private Sub frmRamp_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The prompt appears only when step 1 has a step time and nothing has been saved since
            ' the last edit.
            If dgvRamp.Rows(0).Cells(5).Value IsNot Nothing Then
                If dgvRamp.Rows(0).Cells(5).Value.ToString <> "" Then
                    If RampIsSaved = False Then
                        If MessageBox.Show("Do you want to save the ramp to the meter?", "Ramp Not Saved", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                            SaveRamp()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Every value is written to RampData and then copied into ProtectedRampData, which is the
    ''' array Load reads back the next time the form opens.
    ''' </summary>
    Public Sub SaveRamp()
        ' first validate that the table has no errors, and if so, what is the first error bloc,
        ' then reject everything after the error
        Dim lastStep As Integer = ValidateTable()
        ' Declared outside the loop so the clearing loop below starts exactly where copying
        ' stopped.
        Dim iStep As Integer
        ' With rows 1 to 3 complete and row 4 empty, ValidateTable returns 3, steps 0 to 2 are
        ' copied and steps 3 to 11 are cleared.
        For iStep = 0 To lastStep - 1
            Try
                Meter.Ramp.RampData(iStep).StartTemp = dgvRamp.Rows(iStep).Cells(0).Value
                Meter.Ramp.ProtectedRampData(iStep).StartTemp = Meter.Ramp.RampData(iStep).StartTemp
                Meter.Ramp.RampData(iStep).EndTemp = dgvRamp.Rows(iStep).Cells(1).Value
                Meter.Ramp.ProtectedRampData(iStep).EndTemp = Meter.Ramp.RampData(iStep).EndTemp
                ' The stored difference keeps its sign, for example -60 for a step from 100 down
                ' to 40, while the duration below uses the absolute value.
                Meter.Ramp.RampData(iStep).StepDeltaTemp = Meter.Ramp.RampData(iStep).EndTemp - Meter.Ramp.RampData(iStep).StartTemp
                Meter.Ramp.ProtectedRampData(iStep).StepDeltaTemp = Meter.Ramp.RampData(iStep).StepDeltaTemp
                Meter.Ramp.RampData(iStep).Rate_degHr = dgvRamp.Rows(iStep).Cells(2).Value
                Meter.Ramp.ProtectedRampData(iStep).Rate_degHr = Meter.Ramp.RampData(iStep).Rate_degHr
                Dim TDelta As Double = Math.Abs(Meter.Ramp.RampData(iStep).StartTemp - Meter.Ramp.ProtectedRampData(iStep).EndTemp)
                ' The rate is per hour, so the result is in seconds: 100 units at 50 per hour
                ' gives 2 × 3600 = 7200.
                Meter.Ramp.RampData(iStep).StepDurationSeconds = (TDelta / Meter.Ramp.RampData(iStep).Rate_degHr) * 3600
                Meter.Ramp.ProtectedRampData(iStep).StepDurationSeconds = Meter.Ramp.RampData(iStep).StepDurationSeconds
                Meter.Ramp.RampData(iStep).WaitForSetpoint = dgvRamp.Rows(iStep).Cells(3).Value
                Meter.Ramp.ProtectedRampData(iStep).WaitForSetpoint = Meter.Ramp.RampData(iStep).WaitForSetpoint
                ' The grid shows hold time in hours; the meter stores seconds.
                Meter.Ramp.RampData(iStep).HoldDurationSeconds = CDbl(dgvRamp.Rows(iStep).Cells(4).Value) * 3600
                Meter.Ramp.ProtectedRampData(iStep).HoldDurationSeconds = Meter.Ramp.RampData(iStep).HoldDurationSeconds
                Meter.Ramp.RampData(iStep).StepHasData = True
                Meter.Ramp.ProtectedRampData(iStep).StepHasData = True
            Catch ex As Exception
                ' A cell that fails to convert ends the copy at this step, and this step and every
                ' later one are cleared below.
                Exit For
            End Try
        Next iStep
        ' clear the rest of the table
        For iClear = iStep To 11
            Meter.Ramp.RampData(iClear).StartTemp = 0
            Meter.Ramp.ProtectedRampData(iClear).StartTemp = 0
            Meter.Ramp.RampData(iClear).EndTemp = 0
            Meter.Ramp.ProtectedRampData(iClear).EndTemp = 0
            Meter.Ramp.RampData(iClear).StepDeltaTemp = 0
            Meter.Ramp.ProtectedRampData(iClear).StepDeltaTemp = 0
            Meter.Ramp.RampData(iClear).Rate_degHr = 0
            Meter.Ramp.ProtectedRampData(iClear).Rate_degHr = 0
            Meter.Ramp.RampData(iClear).StepDurationSeconds = 0
            Meter.Ramp.ProtectedRampData(iClear).StepDurationSeconds = 0
            Meter.Ramp.RampData(iClear).WaitForSetpoint = False
            Meter.Ramp.ProtectedRampData(iClear).WaitForSetpoint = False
            Meter.Ramp.RampData(iClear).HoldDurationSeconds = 0
            Meter.Ramp.ProtectedRampData(iClear).HoldDurationSeconds = 0
            Meter.Ramp.RampData(iClear).StepHasData = False
            Meter.Ramp.ProtectedRampData(iClear).StepHasData = False
        Next iClear

        RampIsSaved = True
        ' Set whenever a save finishes, even when no steps were copied and the whole ramp was
        ' cleared.
        Meter.Ramp.IsLoaded = True
    End Sub
    ''' <summary>
    ''' Returns the index of the first row whose start, end, rate or hold does not parse, or 12 when
    ''' all rows pass; the checkbox column is not checked.
    ''' </summary>
    Public Function ValidateTable() As Integer ' returns the first nonvalidating block
        Dim iStep As Integer
        For iStep = 0 To 11
            Try
                If Not GeneralCode.IsDouble(dgvRamp.Rows(iStep).Cells(0).Value.ToString, Double.MinValue, Double.MaxValue) _
                Or Not GeneralCode.IsDouble(dgvRamp.Rows(iStep).Cells(1).Value.ToString, Double.MinValue, Double.MaxValue) _
                Or Not GeneralCode.IsDouble(dgvRamp.Rows(iStep).Cells(2).Value.ToString, Double.MinValue, Double.MaxValue) _
                Or Not GeneralCode.IsDouble(dgvRamp.Rows(iStep).Cells(4).Value.ToString, Double.MinValue, Double.MaxValue) _
                Then Exit For
            Catch ex As Exception
                ' An empty cell holds Nothing, and calling ToString on it throws, so reaching a
                ' blank row also ends the scan here.
                Exit For
            End Try

        Next iStep
        ' After a loop that runs to the end, iStep is 12, which lets SaveRamp copy all twelve
        ' steps.
        Return iStep
    End Function

    ''' <summary>
    ''' Only the grid is emptied, apart from the IsLoaded flag; the values in RampData and
    ''' ProtectedRampData stay until the next SaveRamp overwrites or clears them.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        For iStep = 0 To 11
            dgvRamp.Rows(iStep).Cells(0).Value = Nothing
            dgvRamp.Rows(iStep).Cells(1).Value = Nothing
            dgvRamp.Rows(iStep).Cells(2).Value = Nothing
            ' Checkbox cells are set to False instead of Nothing, so a later read of the column
            ' gets a Boolean.
            dgvRamp.Rows(iStep).Cells(3).Value = False
            dgvRamp.Rows(iStep).Cells(4).Value = Nothing
            dgvRamp.Rows(iStep).Cells(5).Value = Nothing
        Next iStep
        Meter.Ramp.IsLoaded = False
    End Sub

End Class
