Namespace BLL
''' <summary>
''' Holds the latest release details read from one XML record and picks the download link that
''' matches the bitness of the running process.
''' </summary>
Public Class Version
    Private _releaseDate As DateTime
    Private _forceDownload As Boolean
    Private _version As String
    Private _downloadUrl As String

    Public Property ReleaseDate As Date
        Get
            Return _releaseDate
        End Get
        Set(value As Date)
            _releaseDate = value
        End Set
    End Property

    Public Property ForceDownload As Boolean
        Get
            Return _forceDownload
        End Get
        Set(value As Boolean)
            _forceDownload = value
        End Set
    End Property

    Public Property LatestVersion As String
        Get
            Return _version
        End Get
        Set(value As String)
            _version = value
        End Set
    End Property

    Public Property DownloadUrl As String
        Get
            Return _downloadUrl
        End Get
        Set(value As String)
            _downloadUrl = value
        End Set
    End Property

    ''' <summary>
    ''' Set once in the constructor and used only to choose which download link is read.
    ''' </summary>
    Private _processorType As ProcessorType

    Public Sub New(ByVal objNav As Xml.XPath.XPathNavigator)

        _version = objNav.SelectSingleNode("strLatestVersion").ToString

        Dim strReleaseDate = objNav.SelectSingleNode("dtReleaseDate").Value
        ' The release date node is parsed with the yyyy-MM-dd pattern, without a time part.
        _releaseDate = Utilities.ConvertStringToDateTime(strReleaseDate, "yyyy-MM-dd")

        _forceDownload = objNav.SelectSingleNode("boolForceDownload").ValueAsBoolean
        _processorType = GetProcessArchitecture()

        ' Example: in a 64-bit process IntPtr.Size is 8, so the x64 link under arrDownloadUrl is
        ' taken; when neither branch matches, _downloadUrl stays Nothing.
        If _processorType = ProcessorType.x64 Then
            _downloadUrl = objNav.SelectSingleNode("arrDownloadUrl/x64").Value
            Exit Sub
        End If

        If _processorType = ProcessorType.x86 Then
            _downloadUrl = objNav.SelectSingleNode("arrDownloadUrl/x86").Value
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' IntPtr.Size reflects the running process, not the operating system, so a 32-bit process on a
    ''' 64-bit system gets the x86 link.
    ''' </summary>
    Private Function GetProcessArchitecture() As ProcessorType
        If IntPtr.Size = 4 Then
            Return ProcessorType.x86
        ElseIf IntPtr.Size = 8 Then
            Return ProcessorType.x64
        Else
            Return "Unknown"
        End If
    End Function
End Class

End Namespace
