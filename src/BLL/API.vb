' Wraps the remote web API behind one shared instance: each call builds a URL from the configured
' base and endpoint settings, fills a shared parameter collection, posts it through the upload
' manager and parses the JSON reply. Parsing converts the JSON to XML and reads root/result,
' root/message and root/object with XPath. The private check routine runs first on every reply and
' sets the error text and call-result flag that the read-only properties expose. ReportException
' reads the user id from the user that Authenticate stores, so authentication has to succeed
' first; Version fetches itself lazily on first read.
Imports System.Text.RegularExpressions
Imports System.Collections.Specialized
Imports System.Xml.XPath
Imports System.Xml
Imports ClientWebManager
Imports Newtonsoft.Json

Namespace BLL
Public Class API
    ''' <summary>
    ''' Single shared instance; Initialize replaces it on every call, discarding any stored user and
    ''' version.
    ''' </summary>
    Private Shared _me As API
    Private _objWM As UploadManager
    ''' <summary>
    ''' Reused by every request and cleared at the start of each, so overlapping calls on this
    ''' instance would mix their parameters.
    ''' </summary>
    Private _param As NameValueCollection
    Private _error As String
    Private _result As Boolean
    Private _user As User
    Private _version As Version

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return _error
        End Get
    End Property

    Public ReadOnly Property CallResult() As Boolean
        Get
            Return _result
        End Get
    End Property

    ''' <summary>
    ''' Creates the instance through Initialize on first access; later reads return the same object.
    ''' </summary>
    Public Shared ReadOnly Property [GetKSAPI]() As API
        Get
            If _me Is Nothing Then
                Initialize()
            End If
            Return _me
        End Get
    End Property

    Public Property User() As User
        Get
            Return _user
        End Get
        Set(ByVal value As User)
            _user = value
        End Set
    End Property

    Public Property Version() As Version
        Get
            ' Fetches from the server on first read; if that fetch returns False, Nothing is
            ' returned and the next read tries again.
            If _version Is Nothing Then
                [GetVersion]()
            End If
            Return _version
        End Get
        Set(ByVal value As Version)
            _version = value
        End Set
    End Property

    Private Sub New()
        _objWM = New UploadManager()
        _param = New NameValueCollection()
    End Sub

    Public Shared Function Initialize() As API
        _me = New API()
        Return _me
    End Function

    ''' <summary>
    ''' Posts the username, device id and date-time text to the auth endpoint. A reply that is not
    ''' valid JSON makes check fail, so this returns False with the error text set. A reply whose
    ''' result is false throws with the server's message. Otherwise the user is built from
    ''' root/object.
    ''' </summary>
    Public Function Authenticate(ByVal strUsername As String, ByVal strDeviceID As String, ByVal dtDateTime As String) As Boolean
        Dim strURL As String = String.Format("{0}/{1}", My.Settings.API_URL, My.Settings.API_AUTH)
        _param.Clear()
        _param.Add("username", strUsername)
        _param.Add("unique_id", strDeviceID)
        _param.Add("date_time", dtDateTime)
        Dim strResult As String = _objWM.SendData(strURL, _param)
        If check(strResult) Then
            Dim xDoc = New XmlDocument()
            Dim xNav As XPathNavigator = JsonConvert.DeserializeXmlNode(strResult).CreateNavigator()
            Dim result As String = xNav.SelectSingleNode("/root/result").ToString()
            If Not CBool(result) Then
                Dim strError As String = xNav.SelectSingleNode("root/message").Value
                Throw New Exception(strError)
            End If
            _user = New User(xNav.SelectSingleNode("root/object"))
            _error = ""
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Sends the full exception text and a one-line location summary, returning True whenever check
    ''' accepts the reply's format.
    ''' </summary>
    Public Function ReportException(ByVal exception As Exception) As Boolean
        Dim strURL As String = String.Format("{0}/{1}", My.Settings.API_URL, My.Settings.API_REPORT_EXCEPTION)
        _param.Clear()
        _param.Add("user_id", _user.UserId)
        _param.Add("exception", exception.ToString())
        _param.Add("details", GetExceptionDetails(exception))
        Dim strResult As String = _objWM.SendData(strURL, _param)
        If check(strResult) Then
            Return True
        End If
        Return False
    End Function

    Private Function GetExceptionDetails(ByVal ex As Exception) As String
        ' Frame 0 is the innermost frame, where the exception was thrown; the line number is 0
        ' when no debug symbols are available.
        Dim st As New StackTrace(ex, True)
        Dim frame As StackFrame = st.GetFrame(0)
        Dim lineNumber As Integer = frame.GetFileLineNumber()
        Dim methodName As String = frame.GetMethod().Name
        ' Takes the first "Name.Name(" in the trace text. For "at NordeNia.BLL.API.GetVersion()"
        ' the class is "API".
        Dim classNamePattern As String = "(\w+)\.(\w+)\("
        Dim classNameRegex As New Regex(classNamePattern)
        Dim match As Match = classNameRegex.Match(ex.StackTrace)
        Dim className As String = String.Empty

        If match.Success Then
            ' Group 1 is the segment just before the method name; className stays empty when the
            ' trace has no match.
            className = match.Groups(1).Value
        End If
        Return String.Format("Class: {0}, Method: {1}, Line: {2}", className, methodName, lineNumber)
    End Function

    ''' <summary>
    ''' Same flow as Authenticate with no parameters, storing root/object as the version.
    ''' </summary>
    Public Function GetVersion() As Boolean
        Dim strURL As String = String.Format("{0}/{1}", My.Settings.API_URL, My.Settings.API_VERSION)
        _param.Clear()
        Dim strResult As String = _objWM.SendData(strURL, _param)
        If check(strResult) Then
            Dim xNav As XPathNavigator = JsonConvert.DeserializeXmlNode(strResult).CreateNavigator()
            Dim result As String = xNav.SelectSingleNode("/root/result").ToString()
            If Not CBool(result) Then
                Dim strError As String = xNav.SelectSingleNode("root/message").Value
                Throw New Exception(strError)
            End If
            _version = New Version(xNav.SelectSingleNode("root/object"))
            _error = ""
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns False when the reply is not JSON, lacks root/result or holds a non-boolean there;
    ''' the error then holds the raw reply and the parse message. Otherwise it returns True and
    ''' copies root/message into the error when result is false, so ErrorMessage is what tells
    ''' success from refusal.
    ''' </summary>
    Private Function check(ByVal result As String) As Boolean
        Dim xDoc = New XmlDocument()
        Try
            Dim NewXpathNav As XPathNavigator = JsonConvert.DeserializeXmlNode(result).CreateNavigator()
            Dim returnStatus As Boolean = CBool(NewXpathNav.SelectSingleNode("root/result").Value)
            If returnStatus Then
                _error = ""
                _result = True
                Return True
            Else
                _error = NewXpathNav.SelectSingleNode("root/message").Value
                _result = True
                Return True
            End If
        Catch ex As Exception
            _error = "Invalid JSON format " & vbCrLf & result & vbCrLf & ex.Message
            _result = False
            Return False
        End Try
    End Function

End Class
End Namespace
