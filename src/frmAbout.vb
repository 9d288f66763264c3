''' <summary>
''' The about box shown from every tab's About item: the program's title, as the main window
''' shows it, and its version.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblTitle.Text = frmMain.Text
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

End Class
