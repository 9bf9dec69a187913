Imports OpenCvSharp
Imports OpenCvSharp.Extensions
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.IO

Namespace BLL
''' <summary>
''' Wraps one open OpenCV capture of a video file and exposes its frame rate, frame size, frame
''' count and derived duration, all read once in the constructor.
''' </summary>
Public Class Video
    Private _strVideoPath As String
    Private _capture As VideoCapture
    Private _fps As Double
    Private _frameCount As Integer
    Private _frameHeight As Integer
    Private _frameWidth As Integer
    Private _length As TimeSpan

    Public Sub New(ByVal strVideoPath As String)
        _strVideoPath = strVideoPath

        ' A missing file throws here, before any capture object is created.
        If Not File.Exists(strVideoPath) Then
            Throw New Exception("Could not find video file")
        End If

        _capture = New VideoCapture(strVideoPath)
        _capture.Open(_strVideoPath)
        ' These values are cached at construction; the setters below change only the cached
        ' copies, not the capture itself.
        _fps = _capture.Fps
        _frameCount = _capture.FrameCount
        _frameWidth = _capture.FrameWidth
        _frameHeight = _capture.FrameHeight
        _length = TimeSpanFromFrameCountAndFps(_frameCount, _fps)
    End Sub

    Public Property VideoPath As String
        Get
            Return _strVideoPath
        End Get
        Set(value As String)
            _strVideoPath = value
        End Set
    End Property

    Public Property Capture As VideoCapture
        Get
            Return _capture
        End Get
        Set(value As VideoCapture)
            _capture = value
        End Set
    End Property

    Public Property Fps As Double
        Get
            Return _fps
        End Get
        Set(value As Double)
            _fps = value
        End Set
    End Property

    Public Property FrameCount As Integer
        Get
            Return _frameCount
        End Get
        Set(value As Integer)
            _frameCount = value
        End Set
    End Property

    Public Property FrameHeight As Integer
        Get
            Return _frameHeight
        End Get
        Set(value As Integer)
            _frameHeight = value
        End Set
    End Property

    Public Property FrameWidth As Integer
        Get
            Return _frameWidth
        End Get
        Set(value As Integer)
            _frameWidth = value
        End Set
    End Property

    Public Property Length As TimeSpan
        Get
            Return _length
        End Get
        Set(value As TimeSpan)
            _length = value
        End Set
    End Property

    ''' <summary>
    ''' Example: 300 frames at 25 fps gives 12 seconds; an fps of 0 makes the quotient infinite or
    ''' NaN, which TimeSpan.FromSeconds rejects with an exception.
    ''' </summary>
    Public Function TimeSpanFromFrameCountAndFps(ByVal frameCount As Integer, ByVal fps As Double) As TimeSpan
        Return TimeSpan.FromSeconds(frameCount / fps)
    End Function

    ''' <summary>
    ''' Seeks the shared capture to the frame index and reads it, so every call moves the capture's
    ''' position; the caller owns the returned Mat and must dispose it.
    ''' </summary>
    Public Function ExtractFrame(ByVal intFrameNumber As Integer, Optional ByVal bGreyScale As Boolean = False) As Mat
        ' The OpenCV matrix for the video frame
        Dim originalMat As New Mat()

        ' Try to read the video frame
        _capture.[Set](VideoCaptureProperties.PosFrames, intFrameNumber)
        _capture.Read(originalMat)

        ' If we are on grey scale mode, convert
        If bGreyScale Then
            ' The colour Mat is disposed once the grey copy exists, and originalMat then points at
            ' the new grey Mat.
            Using colourMat As Mat = originalMat
                originalMat = colourMat.CvtColor(ColorConversionCodes.BGR2GRAY)
            End Using
        End If

        ' Return the matrix
        Return originalMat
    End Function

    ''' <summary>
    ''' Always returns a colour frame; the Mat is disposed when the Using block ends, after the
    ''' bitmap has been produced from it.
    ''' </summary>
    Public Function ExtractImage(ByVal intFrameNumber) As Image
        Using objMat As Mat = ExtractFrame(intFrameNumber)
            Return Utilities.MatToBitmap(objMat)
        End Using
    End Function

    ''' <summary>
    ''' Opens its own capture on each call instead of using an instance, and disposes both the
    ''' capture and the Mat after the bitmap is made, so every call opens the file again.
    ''' </summary>
    Public Shared Function ExtractFrameByNumber(ByVal intFrameNumber As Integer, ByVal strVideoPath As String) As Image
        Using originalMat As New Mat(), vidCapture = New VideoCapture()
            vidCapture.Open(strVideoPath)

            vidCapture.[Set](VideoCaptureProperties.PosFrames, intFrameNumber)
            vidCapture.Read(originalMat)
            Return Utilities.MatToBitmap(originalMat)
        End Using
    End Function
End Class

End Namespace
