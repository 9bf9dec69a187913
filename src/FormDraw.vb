Public Class FormDraw
    Private _video As BLL.Video
    Private _frame As BLL.Frame

    Public Sub New(ByVal video As BLL.Video, ByVal frameNumber As Integer)
        InitializeComponent()
        _video = video
        _frame = New BLL.Frame(frameNumber, video.VideoPath, video.FrameWidth, video.FrameHeight)
    End Sub

    Public Sub New(ByVal video As BLL.Video, ByVal objFrame As BLL.Frame)
        InitializeComponent()
        _video = video
        _frame = objFrame
    End Sub

    Public Property Frame As BLL.Frame
        Get
            Return _frame
        End Get
        Set(value As BLL.Frame)
            _frame = value
        End Set
    End Property
End Class
