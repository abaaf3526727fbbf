Namespace My
    Partial Friend Class MyApplication
        ''' <summary>An exception a screen's handler leaves shows WinForms' error box (Continue goes on, Quit ends the app),
        ''' as on Windows, where WinForms shows it unless the application handles ThreadException: Mono's WinForms,
        ''' taking the app for one without a user, printed the exception and ended the app.</summary>
        Private Sub ShowErrors(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            AddHandler System.Windows.Forms.Application.ThreadException, Sub(s, t) If New ThreadExceptionDialog(t.Exception).ShowDialog() = DialogResult.Abort Then System.Windows.Forms.Application.Exit()
        End Sub
    End Class
End Namespace
