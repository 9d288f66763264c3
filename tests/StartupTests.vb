''' <summary>The program's start with the stand-in pump line: modules 1 and 2, 10 ml, 8 ports.</summary>
Public Class StartupTests

    <Fact>
    Public Sub TheStartupDialogFindsTheModulesAndFillsItsTable()
        Dim main As ObdeVan.frmMain = App.Form
        ' Each row is one address: the address, the syringe size and the port count for the
        ' modules found. The second column reads None for empty addresses such as rows 2 and 15.
        Assert.Equal({"1", "10.0", "8"}, App.StartupTable(0))
        Assert.Equal({"2", "10.0", "8"}, App.StartupTable(1))
        Assert.Equal("None", App.StartupTable(2)(1))
        Assert.Equal("None", App.StartupTable(15)(1))
        ' The serial digits come from the line, so only the label format is matched.
        Assert.Matches("Serial Number : \d+", App.StartupSerial)
    End Sub

    <Fact>
    Public Sub InitializePumpOpensTheMainWindowWithEveryTabFilled()
        Dim main As ObdeVan.frmMain = App.Form
        UI(Sub()
               Assert.True(main.Visible)
               Assert.Equal({"Address 1", "Address 2"}, main.lsbTAPump1.Items.Cast(Of Object).Select(Function(i) i.ToString))
               Assert.Equal({"Address 1", "Address 2"}, main.lsbMyPumps.Items.Cast(Of Object).Select(Function(i) i.ToString))
               Assert.Equal(16, main.dgvMR.Rows.Count)
               Assert.True(main.TabControl1.TabPages.ContainsKey("tabConcurrentAddition"))
               Assert.Equal(8, main.dgvCAPump1.Rows.Count)
               Assert.Equal("A", main.cbxTA_InletPort.Items(0).ToString)
               Assert.Equal(8, main.cbxTA_InletPort.Items.Count)
               Assert.True(main.cbxTADualAddition.Enabled)
           End Sub)
    End Sub

    <Fact>
    Public Sub AboutOpensFromATabsMenu()
        Dim main As ObdeVan.frmMain = App.Form
        ShowTab("TabTimedAddition")
        Post(Sub() main.mnuTAAboutJKEM.PerformClick())
        ' Answer waits for a box containing Version, presses OK and returns its text, which must
        ' contain the main window's title.
        Dim text As String = Answer("Version", "OK")
        Assert.Contains(UI(Function() main.Text), text)
        ' The test ends only once the about form has closed, so later tests do not find it open.
        WaitUntil(Function() Not OpenForms.OfType(Of ObdeVan.frmAbout).Any, 10, "the about box to close")
    End Sub

End Class
