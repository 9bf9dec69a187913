' Holds one project: its name, its source video, its scenes and the path of the XML file it is
' saved to. Load reads that file and, unless told otherwise, Parse fills the scenes from it. Save
' writes the file back through WriteXml, which hands the scenes element to Scenes.WriteXml. The
' SceneAdded and SceneUpdated events of the held Scenes are raised again as this class's own
' events.
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath

Namespace BLL
Public Class Project
    ''' <summary>
    ''' Because the field is WithEvents, assigning a new Scenes here, including through the Scenes
    ''' property, moves the forwarding handlers to that new instance.
    ''' </summary>
    Private WithEvents _scenes As Scenes
    Private _videoPath As String
    Private _name As String
    Private _video As Video
    Private _xmlPath As String
    Private _currentScene As Scene
    Private _currentFrame As Frame
    Private _xmlDoc As XmlDocument

    Public Event SceneAdded(ByVal objScene As Scene, ByVal index As Integer)
    Public Event SceneUpdated(ByVal objScene As Scene, ByVal index As Integer)

    ''' <summary>
    ''' Leaves Scenes as Nothing; Load creates one when needed.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal xmlPath As String)
        Me._xmlPath = xmlPath
        Me._scenes = New Scenes
    End Sub

    Public Sub New(ByVal xmlPath As String, ByVal strPath As String)
        Me._xmlPath = xmlPath
        Me._videoPath = strPath
        Me._video = New Video(strPath)
        Me._scenes = New Scenes
    End Sub


    Public Property Scenes As Scenes
        Get
            Return Me._scenes
        End Get
        Set(value As Scenes)
            Me._scenes = value
        End Set
    End Property

    Public Property VideoPath As String
        Get
            Return Me._videoPath
        End Get
        Set(value As String)
            ' Each assignment builds a fresh Video from the new path.
            Me._videoPath = value
            Me._video = New Video(value)
        End Set
    End Property



    Public Property Name As String
        Get
            Return Me._name
        End Get
        Set(value As String)
            Me._name = value
        End Set
    End Property

    Public Property Video As Video
        Get
            Return Me._video
        End Get
        Set(value As Video)
            Me._video = value
        End Set
    End Property

    Public Property CurrentScene As Scene
        Get
            Return Me._currentScene
        End Get
        Set(value As Scene)
            Me._currentScene = value
        End Set
    End Property


    Public Property XmlPath As String
        Get
            Return Me._xmlPath
        End Get
        Set(value As String)
            Me._xmlPath = value
        End Set
    End Property

    ''' <summary>
    ''' Writes attributes onto the element the caller has already opened. The scenes element is left
    ''' out when there are no scenes, and reading such a file back gives an empty list.
    ''' </summary>
    Sub WriteXml(ByVal writer As XmlWriter)
        writer.WriteAttributeString("name", Me.Name)
        writer.WriteAttributeString("video", Me.VideoPath)
        If Not Me._scenes Is Nothing AndAlso Me._scenes.Count <> 0 Then
            writer.WriteStartElement("scenes")
            Me._scenes.WriteXml(writer)
            writer.WriteEndElement() 'scenes
        End If
    End Sub

    ''' <summary>
    ''' Uses the document that Load stored in _xmlDoc, so it can only run after Load. It throws if
    ''' the video file named in the project is absent, before any scene is read.
    ''' </summary>
    Sub Parse()
        Dim objNav As XPathNavigator = _xmlDoc.CreateNavigator.SelectSingleNode("project")
        _name = objNav.GetAttribute("name", "")
        _videoPath = objNav.GetAttribute("video", "")
        If Not File.Exists(_videoPath) Then
            Throw New Exception("Video File Path not found")
        End If

        Dim objScenesNav As XPathNavigator = objNav.SelectSingleNode("scenes")
        Me._scenes.Parse(objScenesNav)
        Me._scenes.Refresh()
    End Sub

    Sub Save()
        Dim setting As New XmlWriterSettings
        setting.Indent = True
        ' XmlWriter.Create replaces any existing file at the path.
        Using writer As XmlWriter = XmlWriter.Create(Me._xmlPath, setting)
            writer.WriteStartElement("project")
            WriteXml(writer)
            writer.WriteEndElement()
        End Using

    End Sub

    Sub Delete()
        System.IO.File.Delete(Me._xmlPath)
    End Sub

    ''' <summary>
    ''' With bFullLoad False, only the name, the video path and the video are read, and the scenes
    ''' are neither read nor cleared. Video keeps its previous value when the file named in the
    ''' project does not exist.
    ''' </summary>
    Sub Load(ByVal strXmlPath As String, Optional ByVal bFullLoad As Boolean = True)
        _xmlPath = strXmlPath
        _xmlDoc = New XmlDocument
        _xmlDoc.Load(strXmlPath)
        Dim objNav As XPathNavigator = _xmlDoc.CreateNavigator.SelectSingleNode("project")

        _name = objNav.GetAttribute("name", "")
        _videoPath = objNav.GetAttribute("video", "")

        If File.Exists(_videoPath) Then
            _video = New Video(_videoPath)
        End If

        If Me._scenes Is Nothing Then
            _scenes = New Scenes
        End If

        If bFullLoad = True Then
            Parse()
        End If

    End Sub

    ''' <summary>
    ''' A scene with the same Id must already be in the list.
    ''' </summary>
    Public Sub UpdateScene(ByVal objScene As Scene)
        Me._scenes.UpdateScene(objScene)
    End Sub
    Private Sub _scenes_SceneAdded(ByVal objScene As Scene, ByVal index As Integer) Handles _scenes.SceneAdded
        RaiseEvent SceneAdded(objScene, index)
    End Sub
    Private Sub _scenes_SceneUpdated(ByVal objScene As Scene, ByVal index As Integer) Handles _scenes.SceneUpdated
        RaiseEvent SceneUpdated(objScene, index)
    End Sub

End Class
End Namespace
