''' <summary>
''' On load, fills the title and version labels from the application's assembly information,
''' prefixing the version with "Version ".
''' </summary>
Public NotInheritable Class frmSplashScreen

    Private Sub frmSplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplicationTitle.Text = My.Application.Info.Title
        Version.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

End Class
