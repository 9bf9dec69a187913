''' <summary>
''' Routes unhandled exceptions from the application domain and from Windows Forms UI threads into
''' one handler, which reports the exception through the API object and then shows an error message
''' box. Attach must run before the failures it should catch; TryCast yields Nothing when the thrown
''' object is not an Exception.
''' </summary>
Public Class GlobalExceptionHandler

    Public Shared Sub Attach()
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
        AddHandler Application.ThreadException, AddressOf OnThreadException
    End Sub

    Private Shared Sub OnUnhandledException(sender As Object, e As UnhandledExceptionEventArgs)
        HandleException(TryCast(e.ExceptionObject, Exception), "Unhandled Exception")
    End Sub

    Private Shared Sub OnThreadException(sender As Object, e As Threading.ThreadExceptionEventArgs)
        HandleException(e.Exception, "Thread Exception")
    End Sub

    Public Shared Sub HandleException(ex As Exception, ByVal exceptionType As String)
        BLL.API.GetKSAPI.ReportException(ex)

        MessageBox.Show(
            $"An error occurred in the application:{Environment.NewLine}{exceptionType}:{Environment.NewLine}{ex.Message}",
            "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Class
