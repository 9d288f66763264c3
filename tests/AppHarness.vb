Imports System.Reflection
Imports System.Threading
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

    ''' <summary>Runs the action on the UI thread without waiting for it, for clicks that open a modal box.</summary>
    Public Sub Post(a As Action)
        main.BeginInvoke(a)
    End Sub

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
                      box = OpenForms.FirstOrDefault(Function(f) f IsNot main AndAlso f.Visible AndAlso Describe(f).Contains(textContains))
                      Return box IsNot Nothing
                  End Function, seconds, "a box saying """ & textContains & """")
        Dim text As String = Describe(box)
        UI(Sub()
               If typed IsNot Nothing Then box.Controls.OfType(Of TextBox).First.Text = typed
               Dim buttons As IEnumerable(Of Button) = AllControls(box).OfType(Of Button)()
               Dim field As FieldInfo = box.GetType.GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance)
               If field IsNot Nothing Then buttons = CType(field.GetValue(box), Button()).Where(Function(b) b IsNot Nothing)
               buttons.First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
           End Sub)
        Return text
    End Function

    Public Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Shows the tab page of the given name, as a click on its tab does.</summary>
    Public Sub ShowTab(name As String)
        UI(Sub() main.TabControl1.SelectedTab = main.TabControl1.TabPages(name))
    End Sub

End Module
