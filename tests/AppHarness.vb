Imports Xunit.Abstractions
Imports Xunit.Sdk

' The program is one process-wide set of forms and devices: tests run one at a time, the
' driver's own tests first, while the program does not yet hold the pump line.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCollectionOrderer("ObdeVan.Tests.DriverTestsFirst", "ObdeVan.Tests")>

Public Class DriverTestsFirst
    Implements ITestCollectionOrderer
    Public Function OrderTestCollections(collections As IEnumerable(Of ITestCollection)) As IEnumerable(Of ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return collections.OrderBy(Function(c) If(c.DisplayName.Contains("Driver"), 0, 1)).ThenBy(Function(c) c.DisplayName)
    End Function
End Class

''' <summary>
''' Runs the program once for the whole test run, as it runs itself: frmMain as its default
''' instance on a UI thread of its own, started by Application.Run, with the startup dialog
''' answered by its Initialize Pump button. Tests reach the forms through UI (Invoke), click
''' through Post (BeginInvoke) when a click opens a modal box, and answer boxes with Answer.
''' </summary>
Public Module App
    Private main As ObdeVan.frmMain
    ''' <summary>The startup dialog's pump table (address, size, ports per row) and serial number
    ''' label, as they stood when Initialize Pump was enabled.</summary>
    Public StartupTable As List(Of String())
    Public StartupSerial As String
    Private startLock As New Object

    ''' <summary>The running main window; the first call starts the program.</summary>
    Public ReadOnly Property Form As ObdeVan.frmMain
        Get
            SyncLock startLock
                If main Is Nothing Then Start()
            End SyncLock
            Return main
        End Get
    End Property

    Private Sub Start()
        Dim created As New ManualResetEventSlim
        Dim thread As New Thread(Sub()
                                     main = ObdeVan.My.MyProject.Forms.frmMain
                                     created.Set()
                                     Application.Run(main)
                                 End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.IsBackground = True
        thread.Start()
        created.Wait()
        Dim init As ObdeVan.frmInitialize = Nothing
        WaitUntil(Function()
                      init = OpenForms.OfType(Of ObdeVan.frmInitialize).FirstOrDefault
                      Return init IsNot Nothing AndAlso UI(Function() init.btnInit.Enabled)
                  End Function, 60, "the startup dialog to find the pumps")
        UI(Sub()
               StartupTable = init.dgvPumps.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) If(c.Value, "").ToString).ToArray).ToList
               StartupSerial = init.lblSerialnumber.Text
           End Sub)
        Post(Sub() init.btnInit.PerformClick())
        WaitUntil(Function() UI(Function() main.Visible AndAlso main.TabControl1.Enabled AndAlso Not OpenForms.OfType(Of ObdeVan.frmInitialize).Any), 60, "the main window")
    End Sub

    ''' <summary>The forms open now, read on the UI thread.</summary>
    Public ReadOnly Property OpenForms As List(Of Form)
        Get
            If main Is Nothing OrElse Not main.IsHandleCreated Then Return New List(Of Form)
            Return UI(Function() Application.OpenForms.Cast(Of Form).ToList)
        End Get
    End Property

    Public Function UI(Of T)(f As Func(Of T)) As T
        If Not main.IsHandleCreated Then WaitUntilHandle()
        Return CType(main.Invoke(f), T)
    End Function

    Public Sub UI(a As Action)
        If Not main.IsHandleCreated Then WaitUntilHandle()
        main.Invoke(a)
    End Sub

    ''' <summary>Runs the action on the UI thread without waiting for it, for clicks that open a
    ''' modal box or whose handler stays running; the returned event is set when the action has
    ''' returned.</summary>
    Public Function Post(a As Action) As ManualResetEventSlim
        Dim done As New ManualResetEventSlim
        main.BeginInvoke(Sub()
                             Try
                                 a()
                             Finally
                                 done.Set()
                             End Try
                         End Sub)
        Return done
    End Function

    Private Sub WaitUntilHandle()
        Dim limit As DateTime = DateTime.Now.AddSeconds(30)
        While Not main.IsHandleCreated AndAlso DateTime.Now < limit
            Thread.Sleep(20)
        End While
    End Sub

    Public Sub WaitUntil(condition As Func(Of Boolean), seconds As Double, what As String)
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        Do
            If condition() Then Return
            Thread.Sleep(50)
        Loop While DateTime.Now < limit
        Throw New TimeoutException("Timed out waiting for " & what & ". Open: " & String.Join(" | ", OpenForms.Select(AddressOf Describe)))
    End Sub

    ''' <summary>Waits until a reading stays the same over 200 ms (a move has stopped or paused)
    ''' and returns it.</summary>
    Public Function WaitUntilStill(read As Func(Of Double), seconds As Double, what As String) As Double
        Dim last As Double = read()
        WaitUntil(Function()
                      Thread.Sleep(200)
                      Dim now As Double = read()
                      Dim still As Boolean = (now = last)
                      last = now
                      Return still
                  End Function, seconds, what)
        Return last
    End Function

    ''' <summary>The text of a message box or input box, or the form's caption.</summary>
    Public Function Describe(f As Form) As String
        Dim field As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If field IsNot Nothing Then Return CStr(field.GetValue(f))
        Return UI(Function() f.Text & " " & String.Join(" ", f.Controls.OfType(Of Label).Select(Function(l) l.Text)))
    End Function

    ''' <summary>
    ''' Waits for a message box or input box whose text contains the given text, types the
    ''' answer into an input box's text box, clicks the named button and returns the box's text.
    ''' </summary>
    Public Function Answer(textContains As String, button As String, Optional typed As String = Nothing, Optional seconds As Double = 30) As String
        Dim box As Form = Nothing
        WaitUntil(Function()
                      box = OpenBox(textContains)
                      Return box IsNot Nothing
                  End Function, seconds, "a box saying """ & textContains & """")
        Dim text As String = Describe(box)
        UI(Sub()
               If typed IsNot Nothing Then box.Controls.OfType(Of TextBox).First.Text = typed
               Buttons(box).First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
           End Sub)
        Return text
    End Function

    ''' <summary>The buttons a box shows (a Mono message box keeps its own in a field); read it on
    ''' the UI thread.</summary>
    Public Function Buttons(box As Form) As IEnumerable(Of Button)
        Dim field As FieldInfo = box.GetType.GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance)
        If field IsNot Nothing Then Return CType(field.GetValue(box), Button()).Where(Function(b) b IsNot Nothing)
        Return AllControls(box).OfType(Of Button)()
    End Function

    ''' <summary>The visible box (message box, input box or other form, not the main window) whose
    ''' text contains the given text, if one is open now; Nothing if none is.</summary>
    Public Function OpenBox(textContains As String) As Form
        Return OpenForms.FirstOrDefault(Function(f) f IsNot main AndAlso f.Visible AndAlso Describe(f).Contains(textContains))
    End Function

    ''' <summary>The visible forms other than the main window: boxes and dialogs left open.</summary>
    Public Function OpenBoxes() As List(Of Form)
        Return OpenForms.Where(Function(f) f IsNot main AndAlso UI(Function() f.Visible)).ToList
    End Function

    ''' <summary>Answers every "Empty Pump n on what port?" box the program opens after a run with
    ''' the given port, until none is open.</summary>
    Public Sub AnswerEmptyPrompts(port As Integer)
        While OpenBox("Empty Pump") IsNot Nothing
            Answer("Empty Pump", "OK", port.ToString)
        End While
    End Sub

    ''' <summary>
    ''' Answers the open or save file dialog whose caption is title: Mono's FileDialog shows a
    ''' form whose owner is the dialog; the path goes into the dialog's file name box, its Open or
    ''' Save button is clicked, and the dialog is waited for to close.
    ''' </summary>
    Public Sub AnswerFileDialog(title As String, path As String, Optional seconds As Double = 20)
        Dim box As Form = Nothing
        WaitUntil(Function()
                      box = OpenForms.FirstOrDefault(Function(f) f IsNot main AndAlso UI(Function() f.Visible AndAlso f.Text = title))
                      Return box IsNot Nothing
                  End Function, seconds, "the file dialog """ & title & """")
        UI(Sub()
               Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
               Dim ownerField As FieldInfo = Nothing
               Dim t As Type = box.GetType
               While ownerField Is Nothing AndAlso t IsNot Nothing
                   ownerField = t.GetField("owner", flags)
                   t = t.BaseType
               End While
               Dim dialog As FileDialog = CType(ownerField.GetValue(box), FileDialog)
               CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = path
               CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
           End Sub)
        WaitUntil(Function() Not OpenForms.Contains(box) OrElse Not UI(Function() box.Visible), 10, "the file dialog """ & title & """ to close")
    End Sub

    ''' <summary>Picks a saved method in the method list dialog (DGVSupport) a Recall or Delete menu
    ''' opens, clicks OK and waits for the list to close.</summary>
    Public Sub PickMethod(name As String)
        Dim dialog As ObdeVan.DGVSupport = Nothing
        WaitUntil(Function()
                      dialog = OpenForms.OfType(Of ObdeVan.DGVSupport).FirstOrDefault(Function(f) UI(Function() f.Visible))
                      Return dialog IsNot Nothing
                  End Function, 10, "the method list")
        UI(Sub()
               dialog.lsbMethods.SelectedItem = name
               Assert.Equal(name, dialog.lsbMethods.SelectedItem)
               dialog.btnOK.PerformClick()
           End Sub)
        WaitUntil(Function() Not OpenForms.OfType(Of ObdeVan.DGVSupport).Any(Function(f) UI(Function() f.Visible)), 10, "the method list to close")
    End Sub

    ''' <summary>Picks a command in the Program Builder's command list as a click on it does; its
    ''' prompt (if any) is left open for the caller.</summary>
    Public Sub PickCommand(item As String)
        UI(Sub() main.lsbPBInput.SelectedItem = item)
        Post(Sub() RaiseMouse(main.lsbPBInput, "OnMouseUp", 2, 2))
    End Sub

    ''' <summary>Raises a mouse event on a control as the mouse does there (what: OnMouseDown or
    ''' OnMouseUp; left button at x, y in the control). Call it on the UI thread (in UI or Post).</summary>
    Public Sub RaiseMouse(c As Control, what As String, x As Integer, y As Integer)
        GetType(Control).GetMethod(what, BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    ''' <summary>The text a grid cell shows ("" when it holds nothing).</summary>
    Public Function Cell(dgv As DataGridView, row As Integer, column As Integer) As String
        Return UI(Function() If(dgv.Rows(row).Cells(column).Value, "").ToString)
    End Function

    ''' <summary>Types into a grid cell as a user does: the cell becomes current and its editor takes
    ''' the text (a combo box its item); with commit the edit ends there, else leaving the cell later
    ''' commits it.</summary>
    Public Sub TypeCell(dgv As DataGridView, row As Integer, column As Integer, text As String, Optional commit As Boolean = False)
        UI(Sub()
               dgv.CurrentCell = dgv.Rows(row).Cells(column)
               dgv.BeginEdit(True)
               If TypeOf dgv.EditingControl Is ComboBox Then
                   CType(dgv.EditingControl, ComboBox).SelectedItem = text
               Else
                   dgv.EditingControl.Text = text
               End If
               If commit Then dgv.EndEdit()
           End Sub)
    End Sub

    ''' <summary>HomeBoth on the program's own pump line, run on the UI thread.</summary>
    Public Sub HomeBoth(Optional stopFirst As Boolean = False, Optional valvePort As Integer = 0)
        UI(Sub() HomeBoth(main.Pump, stopFirst, valvePort))
    End Sub

    ''' <summary>Both plungers of the driver's modules 1 and 2 home at full speed together, then
    ''' their default speeds back, whatever a test left: a move under way ends first (with
    ''' stopFirst it is stopped); with valvePort both valves then turn to that port.</summary>
    Public Sub HomeBoth(pump As SyringePumpDef, Optional stopFirst As Boolean = False, Optional valvePort As Integer = 0)
        For a As Integer = 1 To 2
            If stopFirst Then pump.Terminate(a) Else pump.WaitForReady(a)
            pump.Speed(a, pump.MaximumRate(a))
            pump.Home(a)
        Next
        pump.WaitForReady(0)
        pump.Speed(0, 0)
        If valvePort > 0 Then
            For a As Integer = 1 To 2
                pump.Port(a, valvePort, True)
            Next
        End If
    End Sub

    ''' <summary>Clears FTD2XX_TTY for one D2XX device-list call, as if the temperature controller's
    ''' adapter were unplugged and plugged in again (which frees it for the next FT_Open); returns
    ''' the device count that call saw.</summary>
    Public Function Unplug() As Integer
        Dim tty As String = Environment.GetEnvironmentVariable("FTD2XX_TTY")
        Dim count As Integer = -1
        Try
            Environment.SetEnvironmentVariable("FTD2XX_TTY", Nothing)
            ObdeVanDLL.FTDI.FT_CreateDeviceInfoList(count)
        Finally
            Environment.SetEnvironmentVariable("FTD2XX_TTY", tty)
        End Try
        Return count
    End Function

    ''' <summary>Stops (frozen) or resumes the stand-in device that stubs/devices.sh started under
    ''' the name given (pumps, ph or tc): while stopped it answers nothing, as a device that has
    ''' lost power or its cable.</summary>
    Public Sub Freeze(device As String, frozen As Boolean)
        Dim run As String = Path.GetDirectoryName(Environment.GetEnvironmentVariable("FTD2XX_TTY"))
        Dim pid As String = File.ReadAllText(Path.Combine(run, device & ".pid")).Trim
        Using kill As Diagnostics.Process = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("kill", If(frozen, "-STOP", "-CONT") & " -- -" & pid) With {.UseShellExecute = False})
            kill.WaitForExit()
        End Using
    End Sub

    Public Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Shows the tab page of the given name, as a click on its tab does.</summary>
    Public Sub ShowTab(name As String)
        UI(Sub() main.TabControl1.SelectedTab = main.TabControl1.TabPages(name))
    End Sub

End Module
