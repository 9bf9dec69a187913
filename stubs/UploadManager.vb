' Stand-in for the ClientWebManager library, which no package registry serves.
' UploadManager.SendData posts form fields to an address and returns the response text.
Imports System.Collections.Specialized
Imports System.Net
Imports System.Text

Namespace ClientWebManager
    Public Class UploadManager
        Public Function SendData(ByVal strURL As String, ByVal param As NameValueCollection) As String
            Using client As New WebClient()
                Return Encoding.UTF8.GetString(client.UploadValues(strURL, "POST", param))
            End Using
        End Function
    End Class
End Namespace
