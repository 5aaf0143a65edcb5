Namespace My
    ' Startup: raised when the application starts, before the startup form is created.
    Partial Friend Class MyApplication

        ' An exception that an event handler leaves uncaught is shown in the framework's dialog;
        ' the program goes on after Ignore (Continue) and ends after Abort (Quit).
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf ShowThreadException
        End Sub

        Private Sub ShowThreadException(sender As Object, e As System.Threading.ThreadExceptionEventArgs)
            If New ThreadExceptionDialog(e.Exception).ShowDialog() = DialogResult.Abort Then
                System.Windows.Forms.Application.Exit()
            End If
        End Sub
    End Class
End Namespace
