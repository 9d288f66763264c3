
''' <summary>
''' File, Exit closes the shared program, so this collection runs last: DriverTestsFirst orders
''' collections by display name after the driver's, and "Zz Exit" sorts after every
''' "Test collection for ObdeVan.Tests.X".
''' </summary>
<Collection("Zz Exit")>
Public Class ExitTests

    <Fact>
    Public Sub ExitStopsThePumpsMidMove()
        Dim main As ObdeVan.frmMain = App.Form
        Dim pump As SyringePumpDef = main.Pump
        For a As Integer = 1 To 2
            pump.Speed(a, 6)
            pump.Withdraw(a, 2)
        Next
        WaitUntil(Function() pump.CurrentVolume(2) > 0.03, 30, "both withdraws to start")
        Dim closed As New ManualResetEventSlim
        UI(Sub() AddHandler main.FormClosed, Sub() closed.Set())
        ShowTab("tabManualControl")
        Post(Sub() main.mnuPMExit.PerformClick())
        Assert.True(closed.Wait(30000), "the main window did not close")

        ' The driver object stays usable from here once the window is gone.
        For a As Integer = 1 To 2
            Assert.True(pump.IsReady(a))
            Dim stoppedAt As Double = pump.CurrentVolume(a)
            Assert.True(stoppedAt < 2, "the withdraw ran to its end")
            Thread.Sleep(200)
            Assert.Equal(stoppedAt, pump.CurrentVolume(a))
        Next
        For a As Integer = 1 To 2
            pump.Speed(a, 300)
            pump.Home(a, True)
            pump.Speed(a, 0)
            Assert.Equal(0.0, pump.CurrentVolume(a))
        Next
    End Sub

End Class
