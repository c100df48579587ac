''' <summary>
''' Shown by the application model while frmMain loads; frmMain hides it before its first-run
''' dialogs.
''' </summary>
Public NotInheritable Class SplashScreen

    Private Sub SplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString(2)
    End Sub
End Class
