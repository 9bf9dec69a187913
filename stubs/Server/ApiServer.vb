' Plain stand-in for the online licence and sign-in service, listening on 127.0.0.1 only.
' Started as: ApiServer PORT VERSION RELEASE_DATE FORCE_DOWNLOAD X64_URL X86_URL REPORTS_FILE
' It answers the version request with the values it was started with, refuses every sign-in
' with a message, and appends every exception report to REPORTS_FILE.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports Newtonsoft.Json

Module ApiServer

    Sub Main(ByVal args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add($"http://127.0.0.1:{args(0)}/")
        listener.Start()
        Console.WriteLine($"Listening on 127.0.0.1:{args(0)}")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Answer(context, args)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        Loop
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext, ByVal args As String())
        Dim fields = HttpUtility.ParseQueryString(New StreamReader(context.Request.InputStream).ReadToEnd())
        Dim root As Object
        Select Case context.Request.QueryString("api")
            Case "Version"
                root = New With {.result = True, .message = "", .object = New With {
                    .strLatestVersion = args(1), .dtReleaseDate = args(2), .boolForceDownload = CBool(args(3)),
                    .arrDownloadUrl = New With {.x64 = args(4), .x86 = args(5)}}}
            Case "Authenticate"
                root = New With {.result = False, .message = $"Sign-in refused for {fields("username")} on device {fields("unique_id")}: this is a stand-in service"}
            Case "ReportException"
                File.AppendAllText(args(6), $"user {fields("user_id")}: {fields("details")}{vbLf}{fields("exception")}{vbLf}")
                root = New With {.result = True, .message = ""}
            Case Else
                root = New With {.result = False, .message = "Unknown request"}
        End Select
        Console.WriteLine($"{context.Request.QueryString("api")} {String.Join("&", fields.AllKeys)}")
        Dim body As Byte() = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(New With {root}))
        context.Response.ContentType = "application/json"
        context.Response.OutputStream.Write(body, 0, body.Length)
        context.Response.Close()
    End Sub

End Module
