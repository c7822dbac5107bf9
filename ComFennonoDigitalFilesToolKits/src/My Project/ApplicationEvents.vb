Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' The command-line modes close the main form from its Load event. Mono then still shows the
        ''' disposed form and throws; the work is done, so the program ends normally. Any other exception
        ''' gets the standard exception dialog, as WinForms gives it without this handler; the program goes
        ''' on unless the user quits there.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            e.ExitApplication = True
            If TypeOf e.Exception Is ObjectDisposedException AndAlso (MainForm Is Nothing OrElse MainForm.IsDisposed) Then Return
            Using dialog As New ThreadExceptionDialog(e.Exception)
                e.ExitApplication = dialog.ShowDialog() = DialogResult.Abort
            End Using
        End Sub
    End Class
End Namespace
