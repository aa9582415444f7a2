Namespace My

    ' The start: the splash screen shows the status lines while the main form loads its workspace.
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(ApplicationServices.AuthenticationMode.Windows)
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
        End Sub

        Protected Overrides Sub OnCreateSplashScreen()
            Me.SplashScreen = My.Forms.Splash
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = My.Forms.MainForm
        End Sub

        ' An unhandled error is reported to the report server that My.Settings.ErrorReportUrl names.
        Private Sub ReportUnhandledError(ByVal sender As Object, ByVal e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            MideBex.ErrorReporter.SendErrorReport(e.Exception)
        End Sub

    End Class

End Namespace
