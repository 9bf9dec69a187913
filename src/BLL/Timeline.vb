' Draws a seconds ruler into a bitmap shown on a PictureBox, with labelled major ticks, minor
' ticks, the project's scenes as rounded blocks, frame marks and three marker lines, and turns
' mouse positions back into seconds for the events it raises. UpdateSettings derives a
' pixels-per-second ratio from the canvas width and the StartSec to EndSec range, and positions on
' the ruler go through that ratio plus a 3% left margin. Draw stores each scene's drawn bounds on
' the scene, and the mouse handlers test against those stored bounds, so hit tests reflect the
' last Draw. Marker methods and zoom change state and then call Draw.
Imports System.Drawing.Drawing2D

Namespace BLL
Public Class Timeline
#Region "EventHandlers"
    ''' <summary>
    ''' The three timeline events pass the cursor's canvas X, the matching video second, and whether
    ''' the green current-frame line lies strictly inside a drawn scene's horizontal span.
    ''' </summary>
    Public Delegate Sub TimelineMouseRightClickEventHandler(ByVal dblCanvasPosition As Double, dblMovePosition As Double, boolCanAddFrame As Boolean)
    Public Event TimelineMouseRightClick As TimelineMouseRightClickEventHandler
    Public Delegate Sub TimelineMouseLeftClickEventHandler(ByVal dblCanvasPosition As Double, dblMovePosition As Double, boolCanAddFrame As Boolean)
    Public Event TimelineMouseLeftClick As TimelineMouseLeftClickEventHandler
    Public Delegate Sub TimelineMouseMouseMoveEventHandler(ByVal dblCanvasPosition As Double, dblMovePosition As Double, boolCanAddFrame As Boolean)
    Public Event TimelineMouseMouseMove As TimelineMouseMouseMoveEventHandler
    ''' <summary>
    ''' Scene events are raised for each scene whose last drawn box strictly contains the click, so
    ''' overlapping scenes each raise one.
    ''' </summary>
    Public Delegate Sub SceneMouseDownRightClickEventHandler(ByVal objScene As Scene)
    Public Event SceneMouseDownRightClick As SceneMouseDownRightClickEventHandler
    Public Delegate Sub SceneMouseDownLeftClickEventHandler(ByVal objScene As Scene)
    Public Event SceneMouseDownLeftClick As SceneMouseDownLeftClickEventHandler
#End Region
#Region " Private properties "
    Private _pWidth As Integer
    Private _vLength As Integer
    ''' <summary>
    ''' Canvas pixels per video second; both conversion functions depend on it.
    ''' </summary>
    Private _ratio As Single
    Private _boolWithinScene As Boolean
    ''' <summary>
    ''' Last mouse-move arguments. Until the first move this is Nothing, and every scene gets the
    ''' normal green gradient.
    ''' </summary>
    Private _currentMouse As MouseEventArgs
    Private _objGraphics As Graphics
    Private _bmp As Bitmap
    Private _largeScaleCanvas As Single
    Private WithEvents _canvas As PictureBox
    Private _startSec As Integer
    Private _endSec As Integer
    ''' <summary>
    ''' The constructor's call to UpdateSettings overwrites this with 3% of the canvas width before
    ''' any drawing, so the initial 5 is not used.
    ''' </summary>
    Private _offsetStart As Single = 5.0F
    Private WithEvents _project As Project
    ''' <summary>
    ''' _line follows the mouse (red), _currentFrameLine is set by a left click or SetCurrentFrame
    ''' (green), and _currentTimeLine is set by UpdateTimeline (blue).
    ''' </summary>
    Private _line As Line
    Private _currentFrameLine As Line
    Private _currentTimeLine As Line
#End Region
#Region " Public properties "
    ''' <summary>
    ''' The canvas-scale getters return the Single fields rounded to Integer. Values set here or
    ''' through LargeScale and SmallScale are replaced the next time UpdateSettings runs, because it
    ''' resets the scales to 60 and 6 seconds.
    ''' </summary>
    Public Property LargeScaleCanvas As Integer
        Get
            Return _largeScaleCanvas
        End Get
        Set(value As Integer)
            _largeScaleCanvas = value
        End Set
    End Property
    Public Property SmallScaleCanvas As Integer
        Get
            Return _smallScaleCanvas
        End Get
        Set(value As Integer)
            _smallScaleCanvas = value
        End Set
    End Property

    Public Property LargeScale As Integer
        Get
            Return _largeScale
        End Get
        Set(value As Integer)
            _largeScale = value
        End Set
    End Property

    Public Property SmallScale As Integer
        Get
            Return _smallScale
        End Get
        Set(value As Integer)
            _smallScale = value
        End Set
    End Property
    Private _largeScale As Integer
    Private _smallScale As Integer
    ''' <summary>
    ''' Assigning a new PictureBox re-hooks the mouse handlers through WithEvents but does not call
    ''' UpdateSettings, so the margin and ratio keep the old width until the next update.
    ''' </summary>
    Public Property Canvas As PictureBox
        Get
            Return _canvas
        End Get
        Set(value As PictureBox)
            _canvas = value
        End Set
    End Property

    ''' <summary>
    ''' Setting StartSec or EndSec recomputes the scale but does not repaint; call Refresh or Draw
    ''' afterwards.
    ''' </summary>
    Public Property StartSec As Integer
        Get
            Return _startSec
        End Get
        Set(value As Integer)
            _startSec = value
            UpdateSettings()
        End Set
    End Property

    Public Property EndSec As Integer
        Get
            Return _endSec
        End Get
        Set(value As Integer)
            _endSec = value
            UpdateSettings()
        End Set
    End Property

    ''' <summary>
    ''' Through WithEvents, assigning a project detaches the scene handlers from the old one and
    ''' attaches them to the new one; nothing is redrawn here.
    ''' </summary>
    Public Property Project As Project
        Get
            Return _project
        End Get
        Set(value As Project)
            _project = value
        End Set
    End Property
#End Region
#Region " Constructors "
    ''' <summary>
    ''' The canvas must already exist, since UpdateSettings reads its width; nothing is drawn until
    ''' Draw, Refresh or a marker call.
    ''' </summary>
    Public Sub New(ByVal canvas As PictureBox, intSecFrom As Integer, intSecTo As Integer)
        _canvas = canvas
        _startSec = intSecFrom
        _endSec = intSecTo
        UpdateSettings()
    End Sub
#End Region
#Region " Set settings and attributes "
    ''' <summary>
    ''' Example: a 1000-pixel canvas gives a 30-pixel margin on each side and a 940-pixel ruler. A
    ''' range of 0 to 600 then gives about 1.567 pixels per second, a major tick every 94 pixels and
    ''' minor ticks about 9.4 pixels apart. A zero-length range makes the ratio infinite rather than
    ''' raising an error.
    ''' </summary>
    Public Sub UpdateSettings()
        _offsetStart = 0.03 * _canvas.Width
        _pWidth = _canvas.Width - _offsetStart * 2
        _vLength = _endSec - _startSec
        _ratio = _pWidth / _vLength
        _largeScale = 60
        _smallScale = 6
        _largeScaleCanvas = ConvertFromVideoToCanvas(_largeScale)
        _smallScaleCanvas = ConvertFromVideoToCanvas(_smallScale)
    End Sub
#End Region
#Region " Conversion between the canvas and video length "
    ''' <summary>
    ''' Due to the pixel which can be selected, this can be an interger or a float
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ConvertFromCanvasToVideo(ByVal dblEntry As Single) As Single
        ' Pixels are divided by the ratio. Callers subtract the margin first and add StartSec
        ' after, so x 500 in the example above gives (500 - 30) / 1.567, about 300 seconds.
        Return dblEntry * 1 / _ratio
    End Function
    Private Function ConvertFromVideoToCanvas(ByVal dblEntry As Single) As Single
        ' Takes a duration or an offset from StartSec, not an absolute second; callers add
        ' _offsetStart to get a canvas X.
        Return dblEntry * _ratio
    End Function
#End Region
#Region " Draw the ruler "
    Public Sub Draw()
        Dim intHeight As Integer = 20
        Dim objPen As New Pen(Color.Black, 1)
        Dim objSolidBrush As New SolidBrush(Color.Black)
        Dim objFont As New Font("Arial", 10)
        ' A fresh bitmap is made each call at the current canvas size, so a resized canvas is
        ' picked up here even before UpdateSettings.
        _bmp = New Bitmap(_canvas.Width, _canvas.Height)

        Using Graphic As Graphics = Graphics.FromImage(_bmp)
            Graphic.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            Graphic.Clear(Color.White)

            Graphic.DrawLine(objPen, _offsetStart, 0, _canvas.Width - _offsetStart, 0)

            ' The loop runs in offsets from StartSec, so major ticks sit at StartSec, StartSec +
            ' 60 and so on, and it stops once a tick would pass the ruler width.
            Dim intStart As Integer = _startSec - _startSec
            Dim intFinish As Integer = _endSec - _startSec
            For intPosition = intStart To intFinish Step _largeScale
                Dim dblScale As Single = ConvertFromVideoToCanvas(intPosition)
                If dblScale > _pWidth Then
                    Exit For
                End If
                Dim intPositionY = intHeight
                Graphic.DrawLine(objPen, dblScale + _offsetStart, 1, dblScale + _offsetStart, intPositionY)

                ' This is the horizontal gap between minor ticks: the major interval in pixels
                ' divided into six.
                Dim subHeight As Single = (_largeScaleCanvas) / _smallScale
                For j = 1 To _smallScale
                    ' The six sub-ticks split one major interval, and j = 6 lands on the next
                    ' major tick. A sub-tick is a third of the tick height.
                    Dim startX As Single = dblScale + subHeight * j
                    Dim startY As Single = 1
                    Dim endX As Single = dblScale + subHeight * j
                    Dim endY As Single = intHeight / 3

                    startX += _offsetStart
                    endX += _offsetStart

                    If startX > dblScale + _largeScaleCanvas + _offsetStart Then
                        Exit For
                    End If
                    Graphic.DrawLine(objPen, startX, startY, endX, endY)
                Next

                ' The label is the tick's absolute second divided by 60 and rounded half-to-even
                ' by CInt. With StartSec 90 the first tick reads 2 (1.5 rounds up), and with
                ' StartSec 150 it also reads 2 (2.5 rounds down).
                Dim sValue As String = CInt((intPosition + _startSec) / _largeScale).ToString()
                Dim size As SizeF = Graphic.MeasureString(sValue, objFont)

                ' Centres the text under the tick, just below the 20-pixel tick height.
                Dim textPositionX As Single = dblScale - (size.Width / 2) + _offsetStart
                Dim textPositionY As Single = intHeight + intHeight * 0.02

                Graphic.DrawString(sValue, objFont, objSolidBrush, textPositionX, textPositionY)
                ' Because this is inside the loop, scenes and frames are repainted after every
                ' tick, so the last pass leaves them over all ticks and labels. If EndSec is below
                ' StartSec the loop runs no pass and neither is drawn.
                DrawScenes(Graphic, _startSec, _endSec)
                DrawFrames(Graphic, _startSec, _endSec)
            Next

            ' A marker whose X1 and X2 are both 0 counts as unset and is skipped, so a marker at
            ' exactly canvas x 0 is not shown. Markers are drawn last, over everything else.
            If Not (_line.X1 = 0 And _line.X2 = 0) Then
                Dim redPen = New Pen(Color.Red, 2)
                Graphic.DrawLine(redPen, _line.X1, _line.Y1, _line.X2, _line.Y2)
            End If

            If Not (_currentFrameLine.X1 = 0 And _currentFrameLine.X2 = 0) Then
                Dim greenPen = New Pen(Color.DarkGreen, 2)
                Graphic.DrawLine(greenPen, _currentFrameLine.X1, _currentFrameLine.Y1, _currentFrameLine.X2, _currentFrameLine.Y2)
            End If

            If Not (_currentTimeLine.X1 = 0 And _currentTimeLine.X2 = 0) Then
                Dim bluePen = New Pen(Color.Blue, 2)
                Graphic.DrawLine(bluePen, _currentTimeLine.X1, _currentTimeLine.Y1, _currentTimeLine.X2, _currentTimeLine.Y2)
            End If
        End Using

        ' The image of the last draw is let go once the new one shows.
        Dim objOldImage As Image = _canvas.Image
        _canvas.Image = _bmp
        If objOldImage IsNot Nothing Then objOldImage.Dispose()
    End Sub
#End Region

    Private _smallScaleCanvas As Single
    ''' <summary>
    ''' Hover highlight: a red gradient when the last mouse X lies strictly inside the rectangle's
    ''' horizontal span, whatever the mouse Y, and the green one otherwise. The caller disposes the
    ''' returned brush.
    ''' </summary>
    Private Function GetSceneColor(objRectangle As Rectangle) As LinearGradientBrush
        Dim dblStartX As Single = objRectangle.X
        Dim dblLastX As Single = objRectangle.X + objRectangle.Width

        If _currentMouse Is Nothing Then
            Return New LinearGradientBrush(objRectangle, Color.LightSeaGreen, Color.DarkGreen, LinearGradientMode.Vertical)
        Else
            If _currentMouse.X > dblStartX And _currentMouse.X < dblLastX Then
                Return New LinearGradientBrush(objRectangle, Color.DarkRed, Color.Red, LinearGradientMode.Vertical)
            Else
                Return New LinearGradientBrush(objRectangle, Color.LightSeaGreen, Color.DarkGreen, LinearGradientMode.Vertical)
            End If
        End If
    End Function

    Private Sub DrawScenes(g As Graphics, ByVal intStartSec As Integer, ByVal intFinishSec As Integer)
        If _project Is Nothing OrElse _project.Scenes Is Nothing OrElse _project.Scenes.Count = 0 Then
            Return
        End If
        Dim brush As New SolidBrush(Color.White)
        Dim font As New Font("Arial", 8, FontStyle.Bold)
        Dim sPen As Pen = New Pen(Color.Black, 1)
        _boolWithinScene = False

        For i = 0 To _project.Scenes.Count - 1
            Dim objScene As Scene = _project.Scenes(i)
            Dim dblStartSceneX As Single = ConvertFromVideoToCanvas(objScene.FromSec - intStartSec) + _offsetStart

            ' A scene is drawn only if it starts at or right of the left margin. A scene
            ' starting before StartSec is skipped.
            If dblStartSceneX >= _offsetStart Then 'draw scene
                Dim objIcon As Image = New Bitmap(My.Resources.edit_scene, New Size(16, 16))

                Dim objRectangle = New Rectangle
                objRectangle.X = dblStartSceneX
                ' The top sits SceneHeight above the canvas bottom while the height equals the
                ' whole canvas. The box therefore runs past the bottom edge, and only its top
                ' corners show rounded. Single values are rounded into the Integer rectangle
                ' fields.
                objRectangle.Y = _canvas.Height - objScene.SceneHeight
                objRectangle.Width = ConvertFromVideoToCanvas(objScene.ToSec - objScene.FromSec)
                objRectangle.Height = _canvas.Height
                Dim grdBrush As LinearGradientBrush = GetSceneColor(objRectangle)
                Dim objGraphicsPath As Drawing2D.GraphicsPath = roundCornerRectangle(objRectangle)

                g.FillPath(grdBrush, objGraphicsPath)
                g.DrawPath(sPen, objGraphicsPath)
                g.DrawImage(objIcon, objRectangle.X + 5, objRectangle.Y + 2)
                g.DrawString(objScene.Name, font, brush, objRectangle.X + 25, objRectangle.Y + 4)
                objIcon.Dispose()
                grdBrush.Dispose()
                objGraphicsPath.Dispose()
                ' Stores the drawn bounds on the scene and writes it back into the list.
                ' CheckWithinScene and the mouse-down hit tests read these points, not the scene's
                ' seconds.
                objScene.FromPoint = New Point(objRectangle.X, objRectangle.Y)
                objScene.ToPoint = New Point(objRectangle.X + objRectangle.Width, objRectangle.Y + objRectangle.Height)
                _project.Scenes(i) = objScene
            End If
        Next
    End Sub

    Private Sub DrawFrames(g As Graphics, ByVal intStartSec As Integer, ByVal intEndSec As Integer)
        If _project Is Nothing OrElse _project.Scenes Is Nothing OrElse _project.Scenes.Count = 0 Then
            Return
        End If

        Dim framePen As Pen = New Pen(Color.Beige, 1)

        For i = 0 To _project.Scenes.Count - 1
            Dim objScene As Scene = _project.Scenes(i)
            If objScene.Frames Is Nothing OrElse objScene.Frames.Count = 0 Then
                Continue For
            End If
            ' Frames of every scene are drawn, including scenes skipped in DrawScenes. Each is a
            ' beige line FrameHeightInDrawing pixels tall, standing on the canvas bottom.
            For Each myFrame As Frame In objScene.Frames
                ' The frame's time in seconds is placed on the same scale, and only frames in
                ' [start, end) are drawn.
                Dim sngFrameSec As Single = Utilities.FrameNumber2Sec(myFrame.FrameNumber, _project.Video.Fps)
                If sngFrameSec >= intStartSec AndAlso sngFrameSec < intEndSec Then
                    Dim objFrameLine As New Line()
                    objFrameLine.X1 = ConvertFromVideoToCanvas(sngFrameSec - intStartSec) + _offsetStart
                    objFrameLine.X2 = objFrameLine.X1
                    objFrameLine.Y1 = _canvas.Height - myFrame.FrameHeightInDrawing
                    objFrameLine.Y2 = _canvas.Height
                    g.DrawLine(framePen, objFrameLine.X1, objFrameLine.Y1, objFrameLine.X2, objFrameLine.Y2)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Four 90-degree arcs in 10-pixel boxes run clockwise from the top-left at 180, 270, 0 and 90
    ''' degrees. The path joins consecutive arcs with straight edges, and CloseFigure closes the
    ''' left side.
    ''' </summary>
    Private Function roundCornerRectangle(ByVal objRectangle As Rectangle) As Drawing2D.GraphicsPath
        Dim curveSize As Integer = 10

        Dim gp As New Drawing2D.GraphicsPath()
        gp.AddArc(objRectangle.X, objRectangle.Y, curveSize, curveSize, 180, 90)
        gp.AddArc(objRectangle.X + objRectangle.Width - curveSize, objRectangle.Y, curveSize, curveSize, 270, 90)
        gp.AddArc(objRectangle.X + objRectangle.Width - curveSize, objRectangle.Y + objRectangle.Height - curveSize, curveSize, curveSize, 0, 90)
        gp.AddArc(objRectangle.X, objRectangle.Y + objRectangle.Height - curveSize, curveSize, curveSize, 90, 90)
        gp.CloseFigure()

        Return gp
    End Function

    ''' <summary>
    ''' Tests the green current-frame line's X against each scene's stored FromPoint and ToPoint X,
    ''' strictly on both sides; one matching scene is enough to set the flag.
    ''' </summary>
    Private Sub CheckWithinScene(ByVal intStartSec As Integer)
        If _project Is Nothing Then
            Return
        End If

        _boolWithinScene = False

        For i = 0 To _project.Scenes.Count - 1
            Dim objScene As Scene = _project.Scenes(i)
            Dim startScene As Single = objScene.FromPoint.X
            Dim endScene As Single = objScene.ToPoint.X

            If _currentFrameLine.X2 > startScene And _currentFrameLine.X2 < endScene Then
                _boolWithinScene = True
            End If
        Next
    End Sub
    ''' <summary>
    ''' On a move the red line follows the cursor, but the reported flag still reflects the green
    ''' current-frame line. The full Draw each time also refreshes the hover colour.
    ''' </summary>
    Private Sub _canvas_MouseMove(sender As Object, e As MouseEventArgs) Handles _canvas.MouseMove
        _currentMouse = e
        _line.X1 = e.X
        _line.X2 = e.X
        _line.Y1 = 0
        _line.Y2 = _canvas.Height
        CheckWithinScene(_startSec)
        Dim dblIntSecond As Double = ConvertFromCanvasToVideo((e.X - _offsetStart)) + _startSec

        RaiseEvent TimelineMouseMouseMove(e.X, dblIntSecond, _boolWithinScene)
        Draw()
    End Sub
    ''' <summary>
    ''' A left click moves the green line before the scene check, so the flag then describes the
    ''' click point. A right click leaves the line alone and reports on the earlier position.
    ''' </summary>
    Private Sub _canvas_MouseDown(sender As Object, e As MouseEventArgs) Handles _canvas.MouseDown
        If e.Button = MouseButtons.Left Then
            _currentFrameLine.X1 = e.X
            _currentFrameLine.X2 = e.X
            _currentFrameLine.Y1 = 0
            _currentFrameLine.Y2 = _canvas.Height
        End If

        Dim dblIntSecond As Double = ConvertFromCanvasToVideo((e.X - _offsetStart)) + _startSec
        CheckWithinScene(dblIntSecond)

        If e.Button = MouseButtons.Left Then
            RaiseEvent TimelineMouseLeftClick(e.X, dblIntSecond, _boolWithinScene)
            If Not _project Is Nothing Then
                For i = 0 To _project.Scenes.Count - 1
                    Dim objScene As Scene = _project.Scenes(i)
                    ' Uses strict bounds from the last Draw, and raises an event for each
                    ' overlapping scene that contains the point.
                    If e.X > objScene.FromPoint.X And e.X < objScene.ToPoint.X And e.Y > objScene.FromPoint.Y And e.Y < objScene.ToPoint.Y Then
                        RaiseEvent SceneMouseDownLeftClick(objScene)
                    End If
                Next
            End If
        ElseIf e.Button = MouseButtons.Right Then
            RaiseEvent TimelineMouseRightClick(e.X, dblIntSecond, _boolWithinScene)

            If Not _project Is Nothing Then
                For Each objScene As Scene In _project.Scenes
                    If e.X > objScene.FromPoint.X And e.X < objScene.ToPoint.X And e.Y > objScene.FromPoint.Y And e.Y < objScene.ToPoint.Y Then
                        RaiseEvent SceneMouseDownRightClick(objScene)
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Places the green marker at an absolute second and repaints; 300 on the example scale lands
    ''' at about x 500.
    ''' </summary>
    Public Sub SetCurrentFrame(ByVal time As Single)
        _currentFrameLine.X1 = ConvertFromVideoToCanvas(time - _startSec) + _offsetStart
        _currentFrameLine.X2 = ConvertFromVideoToCanvas(time - _startSec) + _offsetStart
        _currentFrameLine.Y1 = 0
        _currentFrameLine.Y2 = _canvas.Height

        Draw()
    End Sub

    ''' <summary>
    ''' Places the blue playback marker the same way; the Double second is narrowed to Single before
    ''' conversion.
    ''' </summary>
    Public Sub UpdateTimeline(ByVal intSecond As Double)
        Dim dblScale As Single = intSecond - _startSec
        dblScale = ConvertFromVideoToCanvas(dblScale)
        _currentTimeLine.X1 = dblScale + _offsetStart
        _currentTimeLine.X2 = dblScale + _offsetStart
        _currentTimeLine.Y1 = 0
        _currentTimeLine.Y2 = _canvas.Height

        Draw()
    End Sub
    ''' <summary>
    ''' Only the end moves, by 10% of the visible range, so zooming is anchored at StartSec and
    ''' the end stays past it. The result is rounded into an Integer: a range of 600 becomes 660,
    ''' and zooming in from 660 gives 594, not 600. For ranges below 5 the step rounds away, so 4
    ''' stays 4.
    ''' </summary>
    Public Sub ZoomOut()
        _endSec = _endSec + (_endSec - _startSec) * 0.1
        UpdateSettings()
        Draw()
    End Sub
    ''' <summary>
    ''' The reduced end is stored before UpdateSettings so the ratio uses the new range, and Draw
    ''' then repaints. Labels and scenes keep their absolute seconds.
    ''' </summary>
    Public Sub ZoomIn()
        _endSec = _endSec - (_endSec - _startSec) * 0.1
        UpdateSettings()
        Draw()
    End Sub

    ''' <summary>
    ''' Both project handlers repaint, so new or changed scenes show and their stored bounds refresh
    ''' for the hit tests.
    ''' </summary>
    Private Sub Project_SceneAdded(ByVal objScene As Scene, index As Integer) Handles _project.SceneAdded
        Draw()
    End Sub
    Private Sub Project_SceneUpdated(ByVal objScene As Scene, index As Integer) Handles _project.SceneUpdated
        Draw()
    End Sub

    ''' <summary>
    ''' Public repaint, needed after changing StartSec, EndSec or Canvas, since those setters do not
    ''' draw.
    ''' </summary>
    Public Sub Refresh()
        Draw()
    End Sub
End Class
End Namespace
