''' <summary>
''' On load, shows the application's assembly version, prefixed "Version: ", in its label.
''' </summary>
Public NotInheritable Class SplashScreen1

    Private Sub SplashScreen1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lblVersion.Text = "Version: " & My.Application.Info.Version.ToString()
    End Sub

End Class
