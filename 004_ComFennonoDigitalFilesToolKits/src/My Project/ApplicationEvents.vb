Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' The command-line modes close the main form from its Load event. Mono then still shows the
        ''' disposed form and throws; the work is done, so the program ends normally.
        ''' </summary>
        Private Sub MyApplication_UnhandledException(sender As Object, e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            e.ExitApplication = True
            If Not (TypeOf e.Exception Is ObjectDisposedException AndAlso (MainForm Is Nothing OrElse MainForm.IsDisposed)) Then Throw e.Exception
        End Sub
    End Class
End Namespace
