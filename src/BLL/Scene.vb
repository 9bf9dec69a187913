' Models the scenes of a project and turns them into FFmpeg jobs. Scenes is a list kept sorted by
' FromSec; it loads and saves its scene elements and raises events on add and update. Each Scene
' holds its time range, two points, a height and its Frames. GenerateFFMPEG walks the sorted
' scenes and collects each scene's commands, which split the scene's range at every frame's time
' and alternate a clip command per segment with that frame's own command. Saving and loading go
' through paired WriteXml and Parse methods that use the same attribute names.
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath

Namespace BLL
''' <summary>
''' A slice of the source video in seconds; Duration is end minus start, so (12, 15) gives 3. The
''' constructor does not set Filename.
''' </summary>
Public Structure VideoExportTime
    Public StartTime As Single
    Public EndTime As Single
    Public Duration As Single
    Public Filename As String
    Public Sub New(ByVal s As Single, ByVal e As Single)
        StartTime = s
        EndTime = e
        Duration = e - s
    End Sub
End Structure
Public Class Scenes
    Inherits List(Of Scene)

    Public Event SceneAdded(ByVal objScene As Scene, ByVal index As Integer)
    Public Event SceneUpdated(ByVal objScene As Scene, ByVal index As Integer)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Index is one past the highest index held, so it stays unique after a removal and the
    ''' scenes' clip files do not overwrite each other. The list is then re-sorted by FromSec, so
    ''' Index records insertion order rather than sorted position.
    ''' </summary>
    Public Shadows Sub AddScene(ByVal objScene As Scene)
        objScene.Index = If(Me.Count = 0, 0, Me.Max(Function(s) s.Index) + 1)
        MyBase.Add(objScene)
        Me.Refresh()
        RaiseEvent SceneAdded(objScene, objScene.Index)
    End Sub

    Public Shadows Sub RemoveScene(ByVal objScene As Scene)
        MyBase.Remove(objScene)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Sorting after each add or removal keeps the scenes in start-time order, which is the order
    ''' WriteXml and GenerateFFMPEG follow. List.Sort is unstable, so scenes with equal FromSec may
    ''' come out in either order.
    ''' </summary>
    Public Shadows Sub Refresh()
        MyBase.Sort(Function(a As Scene, b As Scene) a.FromSec.CompareTo(b.FromSec))
    End Sub

    Sub WriteXml(ByVal writer As XmlWriter)
        Dim objScene As Scene
        For i = 0 To Me.Count - 1
            objScene = Me(i)
            writer.WriteStartElement("scene")
            objScene.WriteXml(writer)
            writer.WriteEndElement() 'scene
        Next
    End Sub

    ''' <summary>
    ''' Clears the list first, so a Nothing navigator, as for a file saved with no scenes, leaves
    ''' the list empty. CInt and CSng throw on a missing or non-numeric index, from or to attribute.
    ''' Each scene goes through AddScene, which raises SceneAdded and replaces the index read from
    ''' the file, so scenes are renumbered 0, 1, 2 in document order.
    ''' </summary>
    Sub Parse(ByVal objNav As XPathNavigator)
        Me.Clear()
        If Not objNav Is Nothing Then
            Dim objScenesNav As XPathNodeIterator,
            objSceneNav As XPathNavigator,
            strId As String,
            intIndex As Integer,
            strFromPoint As String,
            strToPoint As String,
            sngFromSec As Single,
            sngToSec As Single,
            objScene As Scene

            objScenesNav = objNav.Select("scene")
            While objScenesNav.MoveNext
                objSceneNav = objScenesNav.Current
                strId = objSceneNav.GetAttribute("id", "")
                intIndex = CInt(objSceneNav.GetAttribute("index", ""))
                strFromPoint = objSceneNav.GetAttribute("frompoint", "")
                strToPoint = objSceneNav.GetAttribute("topoint", "")
                sngFromSec = CSng(objSceneNav.GetAttribute("from", ""))
                sngToSec = CSng(objSceneNav.GetAttribute("to", ""))
                ' The constructor gives the scene a fresh Guid and Frames, and the Id from the
                ' file is then set over it. Scene.Parse reads the same attributes again, along
                ' with the frames.
                objScene = New Scene(strId, sngFromSec, sngToSec) With {
                    .Id = strId,
                    .Index = intIndex,
                    .FromPoint = Utilities.ParsePoint(strFromPoint),
                    .ToPoint = Utilities.ParsePoint(strToPoint),
                    .FromSec = sngFromSec,
                    .ToSec = sngToSec
                }
                objScene.Parse(objSceneNav)
                Me.AddScene(objScene)
            End While
        End If

    End Sub

    ''' <summary>
    ''' Replaces the scene with the same Id, wherever the sort has put it.
    ''' </summary>
    Public Sub UpdateScene(ByVal objScene As Scene)
        ' FindIndex gives -1 when no scene has that Id, and indexing with -1 throws. The list is
        ' not re-sorted here, so a changed FromSec keeps its old position until the next Refresh.
        Me(Me.FindIndex(Function(s) s.Id = objScene.Id)) = objScene
        RaiseEvent SceneUpdated(objScene, objScene.Index)
    End Sub

    ''' <summary>
    ''' A linear search that returns the first scene with the Id, or Nothing.
    ''' </summary>
    Public Function GetSceneByID(ByVal strSceneID As String) As Scene
        Dim objScene As Scene
        For i = 0 To Me.Count - 1
            objScene = Me(i)
            If objScene.Id = strSceneID Then
                Return objScene
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Each scene's commands follow the previous scene's commands in the list's current order.
    ''' </summary>
    Function GenerateFFMPEG(ByVal objProject As Project) As List(Of FFMPEGCommand)
        Dim lstCommand As New List(Of FFMPEGCommand)
        Dim objScene As Scene
        For i = 0 To Me.Count - 1
            objScene = Me(i)
            lstCommand.AddRange(objScene.GenerateFFmpegCommand(objProject))
        Next
        Return lstCommand
    End Function
End Class
Public Class Scene
    Implements ICloneable

    Private _id As String, _name As String, _index As Integer, _fromSec As Single, _toSec As Single
    Private _fromPoint As Point, _toPoint As Point
    Private _sceneHeight As Integer
    Private _frames As Frames

    ''' <summary>
    ''' Each new scene gets a new Guid as its Id, and its Frames is created with that Id. The name
    ''' is only stored as a label and is not used as the Id.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal sngFromSec As Single, ByVal sngToSec As Single)
        Me._id = Guid.NewGuid().ToString
        Me._name = name
        Me._fromSec = sngFromSec
        Me._toSec = sngToSec
        Me._sceneHeight = 20

        Me._frames = New Frames(Me._id)
    End Sub


    Public Property Id As String
        Get
            Return Me._id
        End Get
        Set(value As String)
            Me._id = value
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

    Public Property Index As Integer
        Get
            Return Me._index
        End Get
        Set(value As Integer)
            Me._index = value
        End Set
    End Property

    Public Property FromSec As Single
        Get
            Return Me._fromSec
        End Get
        Set(value As Single)
            Me._fromSec = value
        End Set
    End Property

    Public Property ToSec As Single
        Get
            Return Me._toSec
        End Get
        Set(value As Single)
            Me._toSec = value
        End Set
    End Property

    Public Property FromPoint As Point
        Get
            Return Me._fromPoint
        End Get
        Set(value As Point)
            Me._fromPoint = value
        End Set
    End Property

    Public Property ToPoint As Point
        Get
            Return Me._toPoint
        End Get
        Set(value As Point)
            Me._toPoint = value
        End Set
    End Property

    Public Property SceneHeight As Integer
        Get
            Return Me._sceneHeight
        End Get
        Set(value As Integer)
            Me._sceneHeight = value
        End Set
    End Property

    Public Property Frames As Frames
        Get
            Return Me._frames
        End Get
        Set(value As Frames)
            Me._frames = value
        End Set
    End Property

    ''' <summary>
    ''' The frame is cloned before it is stored, and the clone is stamped with this scene's Id, so
    ''' the caller's frame object is not held by this scene.
    ''' </summary>
    Public Sub AddFrame(ByVal objFrame As Frame)
        Dim objClonedFrame As Frame = objFrame.Clone
        objClonedFrame.SceneId = Me._id
        Me._frames.AddFrame(objClonedFrame)
    End Sub

    Public Sub RemoveFrame(ByVal objFrame As Frame)
        Me._frames.RemoveFrame(objFrame)
    End Sub

    Public Sub ClearFrames()
        Me._frames.Clear()
    End Sub


    ''' <summary>
    ''' The copy keeps the Id, name, times, height and points. It gets its own new Frames from the
    ''' constructor and Index 0, so frames are not carried over.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return New Scene(Me._name, Me._fromSec, Me._toSec) With {
            .Id = Me._id,
            .SceneHeight = Me._sceneHeight,
            .FromPoint = Me._fromPoint,
            .ToPoint = Me._toPoint
        }
    End Function

    ''' <summary>
    ''' Points are written with Point.ToString and read back by Utilities.ParsePoint. The frames
    ''' element is written even when there are no frames.
    ''' </summary>
    Sub WriteXml(ByVal writer As XmlWriter)
        writer.WriteAttributeString("id", Me.Id)
        writer.WriteAttributeString("name", Me.Name)
        writer.WriteAttributeString("index", Me.Index)
        writer.WriteAttributeString("frompoint", Me.FromPoint.ToString)
        writer.WriteAttributeString("topoint", Me.ToPoint.ToString)
        writer.WriteAttributeString("from", Me.FromSec)
        writer.WriteAttributeString("to", Me.ToSec)
        writer.WriteStartElement("frames")
        Me._frames.WriteXml(writer)
        writer.WriteEndElement() 'frames
    End Sub

    ''' <summary>
    ''' Index, FromSec and ToSec are converted from the attribute strings by implicit conversion,
    ''' which throws on text that is not a number. Frames.Parse receives Nothing when the frames
    ''' element is absent.
    ''' </summary>
    Sub Parse(ByVal objNav As XPathNavigator)
        Me._id = objNav.GetAttribute("id", "")
        Me._name = objNav.GetAttribute("name", "")
        Me._index = objNav.GetAttribute("index", "")
        Me._fromPoint = Utilities.ParsePoint(objNav.GetAttribute("frompoint", ""))
        Me._toPoint = Utilities.ParsePoint(objNav.GetAttribute("topoint", ""))
        Me._fromSec = objNav.GetAttribute("from", "")
        Me._toSec = objNav.GetAttribute("to", "")

        Dim objFramesNav As XPathNavigator = objNav.SelectSingleNode("frames")
        Me._frames.Parse(objFramesNav)
    End Sub

    ''' <summary>
    ''' Needs objProject.Video to be set, because its frame rate and frame size are read. Frames are
    ''' sorted by FrameNumber, and each frame's time splits the range from FromSec to ToSec. With
    ''' FromSec 10, ToSec 20 and frames at 12 and 15 seconds, the segments are 10 to 12, 12 to 15
    ''' and 15 to 20.
    ''' </summary>
    Public Function GenerateFFmpegCommand(ByVal objProject As Project) As List(Of FFMPEGCommand)
        Dim sngStartTime As Single = Me.FromSec
        Dim sngEndTime As Single = Me.ToSec
        Dim sngCurrentTime As Single
        Dim objTime As VideoExportTime
        Dim lstVideoTime As New List(Of VideoExportTime)
        Dim lstFrames As List(Of Frame) = Me._frames.OrderBy(Function(x) x.FrameNumber).ToList
        Dim strOutputFile As String
        Dim strCommand As String

        For i As Integer = 0 To lstFrames.Count - 1
            sngCurrentTime = Utilities.FrameNumber2Sec(lstFrames(i).FrameNumber, objProject.Video.Fps)
            objTime = New VideoExportTime(sngStartTime, sngCurrentTime)
            lstVideoTime.Add(objTime)
            sngStartTime = sngCurrentTime
        Next
        ' The last segment runs from the last frame's time to ToSec, or from FromSec to ToSec when
        ' there are no frames, so n frames give n + 1 segments.
        lstVideoTime.Add(New VideoExportTime(sngStartTime, sngEndTime))
        ' Output goes into a folder named after the project under the temp path, and the folder is
        ' created when missing.
        Dim strOutputPath = Utilities.CreateTempPath() & "\" & objProject.Name
        If Not Directory.Exists(strOutputPath) Then
            Directory.CreateDirectory(strOutputPath)
        End If

        Dim lstCommand As New List(Of FFMPEGCommand)
        Dim index As Integer = 0
        ' For each frame, a clip command for the segment ending at that frame is added, then the
        ' frame's own command, and the shared counter names them in turn. For a scene with Index 3
        ' and two frames this gives 3_0.mp4, frame 3_1, 3_2.mp4, frame 3_3 and then the last clip
        ' 3_4.mp4, so 2n + 1 commands in all.
        For i As Integer = 0 To Me._frames.Count - 1
            Dim objFrame As Frame = lstFrames(i)
            ' Each frame takes the video's size. A zero StartTime or EndTime is filled from the
            ' frame's Shapes.
            objFrame.Width = objProject.Video.FrameWidth
            objFrame.Height = objProject.Video.FrameHeight
            If objFrame.StartTime = 0 Then objFrame.StartTime = objFrame.Shapes.StartTime
            If objFrame.EndTime = 0 Then objFrame.EndTime = objFrame.Shapes.EndTime
            objTime = lstVideoTime(i)
            strOutputFile = String.Format("{0}\{1}_{2}.mp4", strOutputPath, Me.Index, index)
            ' When the user's NvidiaAccelerator setting is on, decoding uses cuvid and encoding
            ' uses h264_nvenc; otherwise encoding uses libx264. Because -ss comes after -i, FFmpeg
            ' decodes from the start of the input and discards frames up to the start time. The
            ' force_key_frames expression places a key frame every second.
            If API.GetKSAPI.User.NvidiaAccelerator Then
                strCommand = String.Format("ffmpeg -y -hwaccel cuvid -c:v h264_cuvid -i {0} -ss {1} -t {2} -c:v h264_nvenc -preset fast -force_key_frames ""expr:gte(t,n_forced*1)"" -crf 23 -c:a aac -b:a 128k {3}", Utilities.Quote(objProject.VideoPath), objTime.StartTime, objTime.Duration, Utilities.Quote(strOutputFile))
            Else
                strCommand = String.Format("ffmpeg -y -i {0} -ss {1} -t {2} -c:v libx264 -preset fast -force_key_frames ""expr:gte(t,n_forced*1)"" -crf 23 -c:a aac -b:a 128k {3}", Utilities.Quote(objProject.VideoPath), objTime.StartTime, objTime.Duration, Utilities.Quote(strOutputFile))
            End If

            lstCommand.Add(New FFMPEGCommand(strCommand, strOutputFile))
            index += 1
            lstCommand.Add(objFrame.GenerateFFmpegCommand(strOutputPath, String.Format("{0}_{1}", Me.Index, index)))
            index += 1
        Next

        ' The closing segment is built like the clips inside the loop, using the counter value
        ' left after the loop.
        objTime = lstVideoTime(lstVideoTime.Count - 1)
        strOutputFile = String.Format("{0}\{1}_{2}.mp4", strOutputPath, Me.Index, index)
        If API.GetKSAPI.User.NvidiaAccelerator Then
            strCommand = String.Format("ffmpeg -y -hwaccel cuvid -c:v h264_cuvid -i {0} -ss {1} -t {2} -c:v h264_nvenc -crf 23 -c:a aac -b:a 128k {3}", Utilities.Quote(objProject.VideoPath), objTime.StartTime, objTime.Duration, Utilities.Quote(strOutputFile))
        Else
            strCommand = String.Format("ffmpeg -y -i {0} -ss {1} -t {2} -c:v libx264 -crf 23 -c:a aac -b:a 128k {3}", Utilities.Quote(objProject.VideoPath), objTime.StartTime, objTime.Duration, Utilities.Quote(strOutputFile))
        End If

        lstCommand.Add(New FFMPEGCommand(strCommand, strOutputFile))

        Return lstCommand
    End Function
End Class
End Namespace
