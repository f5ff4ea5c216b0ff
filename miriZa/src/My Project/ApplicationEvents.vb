Namespace My

    ''' <summary>
    ''' The application's events. An exception that reaches the UI thread's message loop is logged
    ''' as an error, and the program goes on.
    ''' </summary>
    Partial Friend Class MyApplication

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            e.ExitApplication = False
            frmMain.fEventLog(clsLogger.enuMessageLogType.MSG_ERROR, e.Exception.Message)
        End Sub

    End Class
End Namespace
