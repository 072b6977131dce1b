Namespace My

    Partial Friend Class MyApplication

        ' The licence decides the mode before frmWelcome loads: without a valid key the program
        ' runs as the demo version.
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            blnDemoVersion = Not CheckLicenseKey()
        End Sub
    End Class
End Namespace
