' Models one frame of a scene: a still taken from a source video by frame number, plus the shapes
' drawn over it. GenerateFFmpegCommand writes the still and one transparent PNG per shape into a
' folder. It returns an ffmpeg command that loops the still for Shapes.EndTime seconds and shows
' each shape only in its own time window. GetImage instead composites the shapes onto the still
' for on-screen use. WriteXml and Parse carry the attributes and shapes, and both fill a start or
' end time of 0 from the shapes.
Imports System.Drawing
Imports System.Xml
Imports System.Drawing.Drawing2D

Namespace BLL
Public Class Frame
    Implements ICloneable


#Region " Properties "

    Private _x As Single
    Public Property X() As Single
        Get
            Return _x
        End Get
        Set(ByVal value As Single)
            _x = value
        End Set
    End Property

    Private _y As Single
    Public Property Y() As Single
        Get
            Return _y
        End Get
        Set(ByVal value As Single)
            _y = value
        End Set
    End Property

    ''' <summary>
    ''' Held as Single but rounded with CInt whenever a still is extracted.
    ''' </summary>
    Private _frameNumber As Single
    Public Property FrameNumber() As Single
        Get
            Return _frameNumber
        End Get
        Set(ByVal value As Single)
            _frameNumber = value
        End Set
    End Property

    Private _FrameHeightInDrawing As Single
    Public Property FrameHeightInDrawing() As Single
        Get
            Return _FrameHeightInDrawing
        End Get
        Set(ByVal value As Single)
            _FrameHeightInDrawing = value
        End Set
    End Property

    Private _width As Integer
    Public Property Width() As Integer
        Get
            Return _width
        End Get
        Set(ByVal value As Integer)
            _width = value
        End Set
    End Property

    Private _height As Integer
    Public Property Height() As Integer
        Get
            Return _height
        End Get
        Set(ByVal value As Integer)
            _height = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty collection so a frame made by the parameterless constructor can parse
    ''' shapes into it.
    ''' </summary>
    Private _shapes As New NordeNia.Shapes
    Public Property Shapes() As NordeNia.Shapes
        Get
            Return _shapes
        End Get
        Set(ByVal value As NordeNia.Shapes)
            _shapes = value
        End Set
    End Property

    Private _image As Image
    Public Property Image() As Image
        Get
            Return _image
        End Get
        Set(ByVal value As Image)
            _image = value
        End Set
    End Property

    Private _length As Integer
    Public Property Length() As Integer
        Get
            Return _length
        End Get
        Set(ByVal value As Integer)
            _length = value
        End Set
    End Property

    Private _outputVideoPath As String
    Public Property OutputVideoPath() As String
        Get
            Return _outputVideoPath
        End Get
        Set(ByVal value As String)
            _outputVideoPath = value
        End Set
    End Property

    Private _id As String
    Public Property Id() As String
        Get
            Return _id
        End Get
        Set(ByVal value As String)
            _id = value
        End Set
    End Property

    Private _index As Integer
    Public Property Index() As Integer
        Get
            Return _index
        End Get
        Set(ByVal value As Integer)
            _index = value
        End Set
    End Property

    Private _sceneId As String
    Public Property SceneId() As String
        Get
            Return _sceneId
        End Get
        Set(ByVal value As String)
            _sceneId = value
        End Set
    End Property

    Private _startTime As Integer
    Public Property StartTime() As Integer
        Get
            Return _startTime
        End Get
        Set(ByVal value As Integer)
            _startTime = value
        End Set
    End Property

    Private _endTime As Integer
    Public Property EndTime() As Integer
        Get
            Return _endTime
        End Get
        Set(ByVal value As Integer)
            _endTime = value
        End Set
    End Property

    Private _bgImage As Image
    Public Property BgImage() As Image
        Get
            Return _bgImage
        End Get
        Set(ByVal value As Image)
            _bgImage = value
        End Set
    End Property

    Private _videoPath As String
    Public Property VideoPath() As String
        Get
            Return _videoPath
        End Get
        Set(ByVal value As String)
            _videoPath = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Frames.Parse uses this before Parse fills the fields; no Id or still is set here.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Extracts the still at once, so building a frame reads the video; Length and Shapes keep
    ''' their defaults.
    ''' </summary>
    Public Sub New(ByVal intFrameNumber As Integer, ByVal videoPath As String, ByVal w As Integer, ByVal h As Integer)
        _id = Guid.NewGuid.ToString
        _frameNumber = intFrameNumber
        _FrameHeightInDrawing = 20
        _width = w
        _height = h
        _videoPath = videoPath
        _bgImage = Video.ExtractFrameByNumber(CInt(_frameNumber), _videoPath)

    End Sub

    Public Sub New(ByVal intFrameNumber As Integer, ByVal arrShapes As NordeNia.Shapes, ByVal videoPath As String, ByVal w As Integer, ByVal h As Integer)
        _id = Guid.NewGuid.ToString
        _frameNumber = intFrameNumber
        _shapes = arrShapes
        _width = w
        _height = h
        ' Fixed here from the shapes' span: shapes from 2 to 7 give 5. Later changes to Shapes do
        ' not update it.
        _length = _shapes.EndTime - _shapes.StartTime
        _FrameHeightInDrawing = 20
        _videoPath = videoPath
        _bgImage = Video.ExtractFrameByNumber(CInt(_frameNumber), _videoPath)
    End Sub

    Public Function GenerateFFmpegCommand(ByVal folder As String, ByVal output As String) As FFMPEGCommand
        Dim outputVideoPath As String = $"{folder}\{output}.mp4"

        ' Named by Id, so a clone sharing the Id writes to the same path.
        Dim bgImagePath = $"{folder}\{_id}__bg.png"
        ' A frame built by Parse has no still yet, so it is extracted here before saving.
        If _bgImage Is Nothing Then
            _bgImage = Video.ExtractFrameByNumber(CInt(_frameNumber), _videoPath)
        End If
        _bgImage.Save(bgImagePath)

        Dim arrImagePaths As New ArrayList
        ' One full-frame PNG per shape, named by the shape's Index.
        For i As Integer = 0 To Shapes.Count - 1
            Dim objShape As NordeNia.ShapeBase = Shapes(i)

            Dim overlayImagePath = $"{folder}\{_id}__{objShape.Index}.png"
            CreateOverlayImage(objShape, overlayImagePath)
            arrImagePaths.Add(overlayImagePath)
        Next

        ' Input 0 is the still, looped for Shapes.EndTime seconds, which sets the clip length;
        ' overlay PNGs follow as inputs 1 to n in the order of Shapes.
        Dim sbInputs As New System.Text.StringBuilder()
        Dim sbFilters As New System.Text.StringBuilder()
        Dim sOutput As String = $"-c:v libx264 {Utilities.Quote(outputVideoPath)}"

        ' background image input
        sbInputs.Append($"-loop 1 -t {Shapes.EndTime} -i {Utilities.Quote(bgImagePath)} ")

        ' overlay inputs
        For i As Integer = 0 To arrImagePaths.Count - 1
            sbInputs.Append($"-i {Utilities.Quote(CStr(arrImagePaths(i)))} ")
        Next

        ' filter complex 
        sbFilters.Append("-filter_complex """)
        For j As Integer = 0 To arrImagePaths.Count - 1
            ' Each overlay is cut to its shape's visible span and its timestamps restarted at 0: a
            ' shape shown from 2 to 5 seconds gets trim=0:3.
            sbFilters.Append($"[{j + 1}]trim=0:{Shapes(j).ToSec - Shapes(j).FromSec},setpts=PTS-STARTPTS[overlay{j}];")
        Next

        ' overlay filter
        For k As Integer = 0 To arrImagePaths.Count - 1
            If k < arrImagePaths.Count - 1 Then
                ' Overlays chain left to right. With three shapes, [0][overlay0] makes [temp0],
                ' and [temp0][overlay1] makes [temp1]. [temp1][overlay2] carries no label, so it
                ' is the stream that gets encoded. The enable option limits each overlay to its
                ' FromSec to ToSec window.
                sbFilters.Append($"[{If(k > 0, $"temp{k - 1}", "0")}][overlay{k}]overlay=enable='between(t,{Shapes(k).FromSec},{Shapes(k).ToSec})'[temp{k}];")
            Else
                sbFilters.Append($"[{If(k > 0, $"temp{k - 1}", "0")}][overlay{k}]overlay=enable='between(t,{Shapes(k).FromSec},{Shapes(k).ToSec})'")
            End If
        Next

        ' The quote opened after -filter_complex is closed here; libx264 encodes the clip as
        ' H.264.
        Dim ffmpegCmd As String = $"ffmpeg -y {sbInputs.ToString()}{sbFilters.ToString()}"" {sOutput}"

        ' Carrying the clip path lets the exporter list every clip for the final join.
        Return New FFMPEGCommand(ffmpegCmd, outputVideoPath)

    End Function

    Private Sub CreateOverlayImage(ByVal objShape As NordeNia.ShapeBase, ByVal overlayImagePath As String)
        ' A new Bitmap starts fully transparent, so in the overlay only the shape's pixels cover
        ' the still.
        Dim objBMP As New Bitmap(_width, _height)
        Using g As Graphics = Graphics.FromImage(objBMP)
            g.SmoothingMode = SmoothingMode.AntiAlias
            objShape.Draw(g, 1)
            objBMP.Save(overlayImagePath, Imaging.ImageFormat.Png)
        End Using
    End Sub

    ''' <summary>
    ''' Re-extracts the still on every call and stores it in Image, returning Nothing when
    ''' extraction gives Nothing. Shapes are painted in collection order onto a copy, so the stored
    ''' still itself stays unchanged.
    ''' </summary>
    Public Function GetImage() As Image
        _image = Video.ExtractFrameByNumber(CInt(_frameNumber), _videoPath)
        If _image Is Nothing Then
            Return Nothing
        End If

        Dim objBmp As New Bitmap(_image.Width, _image.Height)
        Using g As Graphics = Graphics.FromImage(objBmp)
            g.DrawImage(_image, 0, 0)

            For Each objBase As NordeNia.ShapeBase In _shapes
                If objBase Is Nothing Then
                    Continue For
                End If

                ' Matched by type name, so only an object whose class is named exactly
                ' ShapeNetwork takes this branch.
                If objBase.GetType.Name = "ShapeNetwork" Then
                    Dim objNetwork As NordeNia.ShapeNetwork = CType(objBase, NordeNia.ShapeNetwork)

                    If objNetwork.Nodes Is Nothing OrElse objNetwork.Nodes.Count = 0 Then
                    Else
                        ' The network's colours, opacity and thickness are written into each node,
                        ' so the change stays on those node objects after drawing.
                        For Each objEllipse As NordeNia.ShapeEllipse In objNetwork.Nodes
                            objEllipse.BorderColor = objNetwork.BorderColor
                            objEllipse.BorderOpacity = objNetwork.BorderOpacity
                            objEllipse.BorderThickness = objNetwork.BorderThickness
                            objEllipse.FillColor = objNetwork.FillColor
                            objEllipse.FillOpacity = objNetwork.FillOpacity
                            objEllipse.Draw(g, 1)
                        Next
                    End If

                    If objNetwork.Connections Is Nothing OrElse objNetwork.Connections.Count = 0 Then
                    Else
                        ' Connections are drawn after the nodes, so lines lie on top of them.
                        For Each objLine As NordeNia.ShapeLine In objNetwork.Connections
                            objLine.BorderOpacity = objNetwork.ConnectionOpacity
                            objLine.BorderColor = objNetwork.ConnectionColor
                            objLine.BorderThickness = objNetwork.ConnectionThickness
                            objLine.BorderDashStyle = objNetwork.ConnectionStyle
                            objLine.Draw(g, 1)
                        Next
                    End If
                Else
                    objBase.Draw(g, 1)
                End If
            Next
        End Using

        Return objBmp
    End Function

    ''' <summary>
    ''' Shapes is handed over as is, not cloned here. The clone keeps the Id, so a frame tile and
    ''' the scene's copy name the same frame; Index, X, Y and OutputVideoPath are not carried over.
    ''' GetImage extracts the frame from the video again.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return New Frame(CInt(_frameNumber), _shapes, _videoPath, _width, _height) With {.Id = _id, .BgImage = _bgImage, .Image = GetImage(), .SceneId = _sceneId, .Shapes = _shapes,
            .FrameHeightInDrawing = _FrameHeightInDrawing, .StartTime = _startTime, .EndTime = _endTime}
    End Function

#Region " I/O "

    Public Sub WriteXml(ByVal writer As Xml.XmlWriter)
        ' Zero counts as unset, so a real start at 0 is replaced by the shapes' start; writing
        ' therefore changes the frame itself.
        If _startTime = 0 Then
            _startTime = _shapes.StartTime
        End If

        If _endTime = 0 Then
            _endTime = _shapes.EndTime
        End If

        writer.WriteAttributeString("id", Id)
        ' Numbers become text through Visual Basic's implicit conversion, and Parse reads them
        ' back the same way.
        writer.WriteAttributeString("index", Index)
        writer.WriteAttributeString("sceneid", SceneId)
        writer.WriteAttributeString("frameheight", FrameHeightInDrawing.ToString)
        writer.WriteAttributeString("framenumber", FrameNumber)
        writer.WriteAttributeString("length", Length)
        writer.WriteAttributeString("width", Width)
        writer.WriteAttributeString("height", Height)
        writer.WriteAttributeString("x", X)
        writer.WriteAttributeString("y", Y)
        writer.WriteAttributeString("from", StartTime)
        writer.WriteAttributeString("to", EndTime)
        writer.WriteAttributeString("videopath", VideoPath)

        writer.WriteStartElement("shapes")
        _shapes.WriteXml(writer)
        writer.WriteEndElement()
    End Sub

    Public Sub Parse(ByVal objNav As XPath.XPathNavigator)
        ' GetAttribute returns an empty string for a missing attribute; for the numeric fields
        ' below, that empty string fails conversion and throws.
        _id = objNav.GetAttribute("id", "")
        _sceneId = objNav.GetAttribute("sceneid", "")
        _index = objNav.GetAttribute("index", "")
        _FrameHeightInDrawing = objNav.GetAttribute("frameheight", "")
        _frameNumber = objNav.GetAttribute("framenumber", "")
        _length = objNav.GetAttribute("length", "")
        _width = objNav.GetAttribute("width", "")
        _height = objNav.GetAttribute("height", "")
        _x = objNav.GetAttribute("x", "")
        _y = objNav.GetAttribute("y", "")
        _startTime = objNav.GetAttribute("from", "")
        _endTime = objNav.GetAttribute("to", "")
        _videoPath = objNav.GetAttribute("videopath", "")

        _shapes.Parse(objNav.SelectSingleNode("shapes"))

        ' The shapes are parsed first, so unset times come from this frame's own shapes.
        If _startTime = 0 Then
            _startTime = _shapes.StartTime
        End If

        If _endTime = 0 Then
            _endTime = _shapes.EndTime
        End If
    End Sub

#End Region
End Class
End Namespace
