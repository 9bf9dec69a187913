Imports System.Management

Namespace BLL
''' <summary>
''' Builds an account from one XML record and validates it inside the constructor, so a record with
''' a mismatched key, an inactive flag or a failed expiry check throws and never yields an instance.
''' </summary>
Public Class User
    Private _userId As String
    Private _username As String
    Private _fullName As String
    Private _expiryDate As DateTime
    Private _userLevel As Userlevel
    Private _email As String
    Private _key As String
    Private _active As Boolean
    Private _scenesAllowed As Integer
    Private _framesAllowed As Integer
    Private _nvidiaAccelerator As Boolean
    Private _purchaseUrl As String

    Public Property Username As String
        Get
            Return _username
        End Get
        Set(value As String)
            _username = value
        End Set
    End Property

    Public Property FullName As String
        Get
            Return _fullName
        End Get
        Set(value As String)
            _fullName = value
        End Set
    End Property

    Public Property ExpiryDate As Date
        Get
            Return _expiryDate
        End Get
        Set(value As Date)
            _expiryDate = value
        End Set
    End Property

    Public Property UserLevel As Userlevel
        Get
            Return _userLevel
        End Get
        Set(value As Userlevel)
            _userLevel = value
        End Set
    End Property

    Public Property Email As String
        Get
            Return _email
        End Get
        Set(value As String)
            _email = value
        End Set
    End Property

    Public Property Key As String
        Get
            Return _key
        End Get
        Set(value As String)
            _key = value
        End Set
    End Property

    Public Property Active As Boolean
        Get
            Return _active
        End Get
        Set(value As Boolean)
            _active = value
        End Set
    End Property

    Public Property ScenesAllowed As Integer
        Get
            Return _scenesAllowed
        End Get
        Set(value As Integer)
            _scenesAllowed = value
        End Set
    End Property

    Public Property FramesAllowed As Integer
        Get
            Return _framesAllowed
        End Get
        Set(value As Integer)
            _framesAllowed = value
        End Set
    End Property

    Public Property PurchaseUrl As String
        Get
            Return _purchaseUrl
        End Get
        Set(value As String)
            _purchaseUrl = value
        End Set
    End Property

    Public ReadOnly Property NvidiaAccelerator As Boolean
        Get
            Return _nvidiaAccelerator
        End Get
    End Property

    Public Property UserId As String
        Get
            Return _userId
        End Get
        Set(value As String)
            _userId = value
        End Set
    End Property

    ''' <summary>
    ''' Each field is read from a child node of objNav by fixed name; a missing node makes
    ''' SelectSingleNode return Nothing and the following member access throw, while ValueAsBoolean
    ''' and ValueAsInt throw when the node text does not parse.
    ''' </summary>
    Public Sub New(ByVal objNav As Xml.XPath.XPathNavigator)
        _userId = objNav.SelectSingleNode("intUserID").ToString
        _username = objNav.SelectSingleNode("strUsername").ToString
        _fullName = objNav.SelectSingleNode("strName").ToString
        _email = objNav.SelectSingleNode("strEmail").ToString
        Dim strExpiryDateTime = objNav.SelectSingleNode("dtExpiryDate").Value

        ' An empty expiry string leaves _expiryDate at its default value and also skips the expiry
        ' check further down.
        If strExpiryDateTime <> "" Then
            _expiryDate = Utilities.ConvertStringToDateTime(strExpiryDateTime, "yyyy-MM-dd HH:mm:ss")
        End If

        _userLevel = objNav.SelectSingleNode("intUserLevelID").ToString
        _key = objNav.SelectSingleNode("strKey").Value
        _active = objNav.SelectSingleNode("boolActive").ValueAsBoolean
        _scenesAllowed = objNav.SelectSingleNode("intScenes").ValueAsInt
        _framesAllowed = objNav.SelectSingleNode("intFrames").ValueAsInt
        _purchaseUrl = objNav.SelectSingleNode("strUrlPurchase").Value
        ' The graphics check runs before validation, so it also runs for records that are then
        ' rejected.
        _nvidiaAccelerator = HasNvidiaAcceleration()

        ' The record's own time stamp feeds the key, but only its hours, minutes and seconds are
        ' used below.
        Dim dtDateTime = Utilities.ConvertStringToDateTime(objNav.SelectSingleNode("dtDateTime").Value, "yyyy-MM-dd HH:mm:ss")
        Dim strKey As String = ""

        ' The expected key joins three parts in this order: the lower-case MD5 of the stored
        ' password setting, the device address, and the time stamp as HH:mm:ss; a change to any
        ' part or its format changes the final hash.
        strKey = $"{Utilities.CreateMD5(My.Settings.PASSWORD).ToLower}{Utilities.GetUniqueDeviceAddress}{dtDateTime.ToString("HH:mm:ss")}"

        ' Hashing the joined string again and lower-casing it gives the form that is compared with
        ' the key taken from the record.
        strKey = Utilities.CreateMD5(strKey).ToLower()

        ' The key is checked first, so a bad key is reported even when the account is also
        ' inactive or expired.
        If _key <> strKey Then
            Throw New Exception("Invalid Username / Password")
        End If

        If Not _active Then
            Throw New Exception("Your account is inactive")
        End If

        If strExpiryDateTime <> "" Then
            If Utilities.DateDiff(_expiryDate, DateTime.Now) < 0 Then
                Throw New Exception("Your account is expired")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the accelerator setting is on and some video controller's name
    ''' contains NVIDIA; any exception during the WMI query counts as no acceleration.
    ''' </summary>
    Private Function HasNvidiaAcceleration() As Boolean
        Try
            If Not My.Settings.GRAPHIC_CARD_ACCELERATOR Then
                Return False
            End If

            Dim searcher As New ManagementObjectSearcher("SELECT * FROM Win32_VideoController")
            Dim results As ManagementObjectCollection = searcher.Get()

            For Each result As ManagementObject In results
                ' String.Contains is case-sensitive, so a name holding the word in other casing
                ' does not match.
                If result("Name").ToString.Contains("NVIDIA") Then
                    Return True
                End If
            Next

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

End Namespace
