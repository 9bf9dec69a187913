' Main editing window for a video project: it plays the project's video in an embedded VLC
' control, draws a scrollable scene timeline, and shows each scene's captured frames as a strip of
' thumbnails. Timeline clicks and the seek buttons move the player, and the player's time events
' move the timeline, the trackbar and the time label back. Adding or editing a scene or frame goes
' through a modal dialog, and the result is written to the project model before the timeline or
' thumbnail strip is redrawn. The fields _currentScene and _currentFrame hold whatever the last
' timeline click, dialog or thumbnail selection picked, and the context-menu actions that follow
' work on them. Free users are limited in scene and frame counts before either dialog opens.
Imports System.ComponentModel
Imports System.IO
Imports LibVLCSharp.Shared
Imports Vlc.DotNet.Core
Imports Vlc.DotNet.Forms
Public Class FormMain

    ''' <summary>
    ''' Embedded player created in Init; its TimeChanged event drives the timeline and trackbar.
    ''' </summary>
    Private WithEvents _vlcPlayer As VlcControl
    ''' <summary>
    ''' Draws the ruler on PicTicks and raises the mouse events handled below; it reads scenes
    ''' straight from _project.
    ''' </summary>
    Private WithEvents _objTimeline As BLL.Timeline
    Private _project As New BLL.Project
    ''' <summary>
    ''' Set by timeline clicks and read by UpdateUI to enable or hide the add-frame button and menu
    ''' item.
    ''' </summary>
    Private _boolCanAddFrame As Boolean = False
    ''' <summary>
    ''' Scene the next edit or delete acts on; set by a timeline right-click, by adding a scene, or
    ''' by editing a frame.
    ''' </summary>
    Private _currentScene As BLL.Scene
    ''' <summary>
    ''' Thumbnail last reported through SelectedFrame; the delete-frame menu removes this one.
    ''' </summary>
    Private _currentFrame As BLL.Frame
    ''' <summary>
    ''' Width in seconds of the visible timeline window, 600 by default; Init lowers it to the video
    ''' length for shorter videos.
    ''' </summary>
    Private _rullerLengthInSec As Integer = 600
    ''' <summary>
    ''' True while the user drags the trackbar, so TimeChanged does not move the thumb under the
    ''' mouse.
    ''' </summary>
    Private _bScrollingVideo As Boolean = False
    ''' <summary>
    ''' Set when the form starts closing so late player events stop touching controls.
    ''' </summary>
    Private _bClosing As Boolean = False
    ''' <summary>
    ''' Frame number at the last seek or frame step; passed to FormDraw when a new frame is added.
    ''' </summary>
    Dim _currentTimelineFrame As Integer

    ''' <summary>
    ''' Starts with an empty project; Init still plays the project's video path.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' The seek tasks reach the player control off the UI thread; this switch stops WinForms
        ' from throwing when that happens.
        Control.CheckForIllegalCrossThreadCalls = False
        InitializeComponent()
        Init()
    End Sub

    ''' <summary>
    ''' Opens the given project; it must be assigned before Init, which reads its video and scenes.
    ''' </summary>
    Public Sub New(ByVal objProject As BLL.Project)
        MyBase.New()
        Control.CheckForIllegalCrossThreadCalls = False
        InitializeComponent()
        _project = objProject
        Init()
    End Sub

    '****************UI HANDLER FUNCTIONS**********************
    Private Sub Init()
        ' Loads the LibVLCSharp native core; the player below is a Vlc.DotNet control that is
        ' given its own library directory.
        LibVLCSharp.Shared.Core.Initialize(Nothing)

        ' The path to the libvlc libraries.
        Dim vlcLibDirectory As New DirectoryInfo(Path.Combine(Application.StartupPath, "libvlc", If(Environment.Is64BitProcess, "win-x64", "win-x86")))

        ' The library directory has to be set before EndInit, which finishes the control's setup
        ' with it.
        _vlcPlayer = New VlcControl()
        _vlcPlayer.Dock = DockStyle.Fill
        _vlcPlayer.VlcLibDirectory = vlcLibDirectory
        _vlcPlayer.EndInit()

        'Add to form
        PnlVLCPlayer.Controls.Add(_vlcPlayer)

        ' Play
        _vlcPlayer.Play(New Uri(_project.VideoPath))
        ' Playback starts muted, which is the state BtnVolume and UpdateUI treat as 0.
        _vlcPlayer.Audio.Volume = 0

        'Setup trackbar for video progress (basic process timestamp
        TrkVideo.Maximum = _project.Video.Length.TotalSeconds
        TrkVideo.Minimum = 0
        TrkVideo.TickFrequency = 10

        'Setup timeline
        HScrollTimeline.Maximum = _project.Video.Length.TotalSeconds

        'Initialze timeline
        If _project.Video.Length.TotalSeconds < _rullerLengthInSec Then _rullerLengthInSec = _project.Video.Length.TotalSeconds
        ' The visible window runs from 0 to the ruler length; a 300 second video gives a 0 to 300
        ' window instead of 0 to 600.
        _objTimeline = New BLL.Timeline(PicTicks, 0, _rullerLengthInSec)
        _objTimeline.Project = _project

        'Draw the frames of all scenes
        PnlFrames.Controls.Clear()
        ' The panel is cleared first so each scene's thumbnails are added exactly once.
        For i = 0 To _project.Scenes.Count - 1
            Dim objScene As BLL.Scene = _project.Scenes(i)
            DrawFrames(objScene)
        Next

        'Draw
        _objTimeline.Draw()

        ' Formats the video length as hh:mm:ss, so 1 h 5 min 9 s shows as 01:05:09.
        LblVideoEnd.Text = $"{_project.Video.Length.Hours.ToString("00")}:{_project.Video.Length.Minutes.ToString("00")}:{_project.Video.Length.Seconds.ToString("00")}"
        ' One decimal place: 25 fps shows as "FPS 25.0" and 29.97 rounds to "FPS 30.0".
        LblFPS.Text = $"FPS {CDbl(_project.Video.Fps).ToString("00.0")}"

    End Sub

    ''' <summary>
    ''' Adds one thumbnail per frame of the scene, each docked left and brought to the front, which
    ''' puts it to the right of those added before it.
    ''' </summary>
    Private Sub DrawFrames(ByVal objScene As BLL.Scene)
        ' Called before enumerating so the collection reflects the scene's current frames.
        objScene.Frames.Refresh()
        For Each objFrame In objScene.Frames
            Dim frame As New PictureBoxOverlay
            frame.Image = objFrame.GetImage
            frame.Width = GetImageWidth(frame.Image)
            frame.Height = PnlFrames.Height
            frame.SizeMode = PictureBoxSizeMode.StretchImage
            frame.Dock = DockStyle.Left
            ' The overlay shows the frame's time, converted from its number at the video's fps,
            ' and the scene name.
            frame.OverlayText = $"Frame #: {Utilities.FrameNumber2Time(objFrame.FrameNumber, _project.Video.Fps)}{vbCrLf}Scene: {objScene.Name}"
            PnlFrames.Controls.Add(frame)
            frame.BringToFront()
            ' The Tag holds the frame model; sorting, editing and deleting all find the frame
            ' through it.
            frame.Tag = objFrame
            frame.ContextMenuStrip = CtxMenuFrame
            'Raise the edit window
            AddHandler frame.DoubleClick, AddressOf ImageFrame_DoubleClick
            ' SelectedFrame is what sets _currentFrame for the delete menu.
            AddHandler frame.SelectedFrame, AddressOf ImageFrame_SelectedFrame

        Next


    End Sub

    ''' <summary>
    ''' Also reached from the frame context menu with the menu's source control, which may be
    ''' Nothing.
    ''' </summary>
    Private Sub ImageFrame_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        'Open form draw with the given fram for editing
        If Not sender Is Nothing Then
            Dim imageFrame As PictureBoxOverlay = CType(sender, PictureBoxOverlay)
            Dim objFrame As BLL.Frame = CType(imageFrame.Tag, BLL.Frame)
            Using formDraw As New FormDraw(_project.Video, objFrame)
                ' The scene is looked up by the frame's SceneId before the dialog opens.
                _currentScene = _project.Scenes.GetSceneByID(objFrame.SceneId)
                formDraw.Frame = objFrame
                If (formDraw.ShowDialog() = DialogResult.OK) Then
                    ' A clone of the dialog's frame replaces the old model, and the scene is
                    ' looked up again from that clone's SceneId.
                    objFrame = CType(formDraw.Frame.Clone, BLL.Frame)
                    _currentScene = _project.Scenes.GetSceneByID(objFrame.SceneId)

                    imageFrame.Image = objFrame.Image
                    imageFrame.Width = GetImageWidth(imageFrame.Image)
                    imageFrame.Height = PnlFrames.Height
                    imageFrame.SizeMode = PictureBoxSizeMode.StretchImage
                    imageFrame.Dock = DockStyle.Left
                    ' Writes the scene back to the project so the edited frame is kept.
                    _project.UpdateScene(_currentScene)
                    ' The Tag is switched to the clone so later edits and deletes work on the new
                    ' frame object.
                    imageFrame.Tag = objFrame
                    imageFrame.ContextMenuStrip = CtxMenuFrame
                    imageFrame.OverlayText = $"Frame #: {Utilities.FrameNumber2Time(objFrame.FrameNumber, _project.Video.Fps)}{vbCrLf}Scene: {_currentScene.Name}"
                    ' Forces a repaint so the new overlay text is drawn.
                    imageFrame.Invalidate()
                End If
            End Using
        End If


    End Sub

    Private Sub ImageFrame_SelectedFrame(ByVal objFrame As BLL.Frame)
        _currentFrame = objFrame
    End Sub


    ''' <summary>
    ''' Syncs buttons, labels and the trackbar with the player's current state.
    ''' </summary>
    Private Sub UpdateUI()
        If _vlcPlayer.VlcMediaPlayer.IsPlaying Then
            BtnPlayPause.Image = My.Resources.play24_icon
        Else
            BtnPlayPause.Image = My.Resources.pause
        End If
        If _vlcPlayer.VlcMediaPlayer.Audio.Volume = 0 Then
            BtnVolume.Image = My.Resources.volume
        Else
            BtnVolume.Image = My.Resources.mute
        End If

        ' Reflects the last timeline click; the mouse-move handler sets Enabled directly between
        ' clicks.
        BtnAddFrame.Enabled = _boolCanAddFrame
        AddFrameToolStripMenuItem.Visible = _boolCanAddFrame

        Dim objCurrentTime As TimeSpan = TimeSpan.FromMilliseconds(_vlcPlayer.Time)
        ' Shows milliseconds as well, e.g. 83456 ms reads 00:01:23.456.
        LblVideoCurrent.Text = $"{objCurrentTime.Hours.ToString("00")}:{objCurrentTime.Minutes.ToString("00")}:{objCurrentTime.Seconds.ToString("00")}.{objCurrentTime.Milliseconds.ToString("000")}"

        ' The trackbar is only set while the time is under its maximum, so the last partial second
        ' cannot push it out of range.
        If objCurrentTime.TotalSeconds < TrkVideo.Maximum Then TrkVideo.Value = objCurrentTime.TotalSeconds
    End Sub

    Private Sub _vlcPlayer_TimeChanged(ByVal sender As Object, ByVal e As VlcMediaPlayerTimeChangedEventArgs) Handles _vlcPlayer.TimeChanged
        ' No UI work once closing has started.
        If _bClosing Then Exit Sub
        Try
            ' The player raises this on its own thread; the controls are changed on the form's.
            If InvokeRequired Then
                BeginInvoke(New Action(Sub() _vlcPlayer_TimeChanged(sender, e)))
                Exit Sub
            End If
            'Update current time
            Dim objCurrentTime As TimeSpan = TimeSpan.FromMilliseconds(e.NewTime)
            ' Converting to Integer rounds, so 12.6 seconds goes to the timeline and trackbar as
            ' 13.
            Dim intSec As Integer = objCurrentTime.TotalSeconds
            _objTimeline.UpdateTimeline(intSec)
            LblVideoCurrent.Text = $"{objCurrentTime.Hours.ToString("00")}:{objCurrentTime.Minutes.ToString("00")}:{objCurrentTime.Seconds.ToString("00")}.{objCurrentTime.Milliseconds.ToString("000")}"
            If Not _bScrollingVideo Then TrkVideo.Value = intSec
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Reads the player time on a thread-pool thread.
    ''' </summary>
    Private Function GetCurrentPlaybackTimeAsync() As Task(Of Long)
        Return Task.Run(Function()
                            Return _vlcPlayer.Time
                        End Function)
    End Function

    ''' <summary>
    ''' Seeks on a thread-pool thread, then plays and pauses at once so the player ends paused at
    ''' the new time.
    ''' </summary>
    Private Function SetPlaybackTimeAsync(ByVal newTime As Long) As Task
        Return Task.Run(Sub()
                            _vlcPlayer.VlcMediaPlayer.Time = newTime
                            _vlcPlayer.VlcMediaPlayer.Play()
                            _vlcPlayer.VlcMediaPlayer.Pause()
                        End Sub)
    End Function

    Private Sub TrkVideo_Scroll(sender As Object, e As EventArgs) Handles TrkVideo.Scroll
        _bScrollingVideo = True
        ' Trackbar seconds become player milliseconds, e.g. 75 becomes 75000.
        _vlcPlayer.VlcMediaPlayer.Time = TrkVideo.Value * 1000
    End Sub

    ''' <summary>
    ''' Releasing the mouse lets TimeChanged move the trackbar again.
    ''' </summary>
    Private Sub TrkVideo_MouseUp(sender As Object, e As MouseEventArgs) Handles TrkVideo.MouseUp
        _bScrollingVideo = False
    End Sub

    ''' <summary>
    ''' Scroll and ValueChanged both move the window, so drags and direct value changes redraw it
    ''' alike.
    ''' </summary>
    Private Sub HScroll_Scroll(sender As Object, e As ScrollEventArgs) Handles HScrollTimeline.Scroll
        UpdateScroll(e.NewValue)
    End Sub

    Private Sub HScroll_ValueChanged(sender As Object, e As EventArgs) Handles HScrollTimeline.ValueChanged
        UpdateScroll(HScrollTimeline.Value)
    End Sub

    ''' <summary>
    ''' The window keeps its width and starts at the scroll value, e.g. 120 with a 600 second ruler
    ''' shows 120 to 720.
    ''' </summary>
    Private Sub UpdateScroll(ByVal e As Double)
        _objTimeline.StartSec = e
        _objTimeline.EndSec = _objTimeline.StartSec + _rullerLengthInSec
        _objTimeline.Draw()
    End Sub

    Private Sub BtnZoomIn_Click(sender As Object, e As EventArgs) Handles BtnZoomIn.Click
        _objTimeline.ZoomIn()
    End Sub

    Private Sub BtnZoomOut_Click(sender As Object, e As EventArgs) Handles BtnZoomOut.Click
        _objTimeline.ZoomOut()
    End Sub

    Private Sub BtnPlayPause_Click(sender As Object, e As EventArgs) Handles BtnPlayPause.Click
        If _vlcPlayer.VlcMediaPlayer.IsPlaying Then
            _vlcPlayer.VlcMediaPlayer.Pause()
        Else
            _vlcPlayer.VlcMediaPlayer.Play()
        End If

        UpdateUI()

    End Sub

    ''' <summary>
    ''' Steps one frame, then updates the stored frame number and the timeline from the player's new
    ''' time in seconds.
    ''' </summary>
    Private Sub BtnNextFrame_Click(sender As Object, e As EventArgs) Handles BtnNextFrame.Click

        _vlcPlayer.VlcMediaPlayer.NextFrame()

        _currentTimelineFrame = Utilities.TimeToFrameNumber(_vlcPlayer.VlcMediaPlayer.Time, _project.Video.Fps)

        _objTimeline.SetCurrentFrame(_vlcPlayer.VlcMediaPlayer.Time / 1000)

        UpdateUI()

    End Sub

    Private Sub BtnPreFrame_Click(sender As Object, e As EventArgs) Handles BtnPreFrame.Click

        'Go back one frame = aprox 1/25 or 1/30 of a second 
        'depending on video fps
        _vlcPlayer.VlcMediaPlayer.Time -= Math.Round(1000 / _project.Video.Fps)

        _objTimeline.SetCurrentFrame(_vlcPlayer.Time / 1000)
        UpdateUI()

    End Sub

    Private Sub BtnLastFrame_Click(sender As Object, e As EventArgs) Handles BtnLastFrame.Click
        ' Position is a fraction of the media length, so 1 is the end and 0 is the start.
        _vlcPlayer.VlcMediaPlayer.Position = 1
        UpdateUI()
    End Sub

    Private Sub BtnFirstFrame_Click(sender As Object, e As EventArgs) Handles BtnFirstFrame.Click
        _vlcPlayer.VlcMediaPlayer.Position = 0
        UpdateUI()
    End Sub

    Private Sub BtnVolume_Click(sender As Object, e As EventArgs) Handles BtnVolume.Click
        ' Toggles between muted and full volume; UpdateUI picks the icon from the same 0 test.
        If _vlcPlayer.VlcMediaPlayer.Audio.Volume = 0 Then
            _vlcPlayer.VlcMediaPlayer.Audio.Volume = 100
        Else
            _vlcPlayer.VlcMediaPlayer.Audio.Volume = 0
        End If
        UpdateUI()
    End Sub

    '*******************EVENTS FROM TIMELINE*********************
    Private Sub _objTimeline_SceneMouseDownRightClick(ByVal objScene As BLL.Scene) Handles _objTimeline.SceneMouseDownRightClick
        ' Right-clicking a scene shows the scene entries of the timeline menu, which a right-click
        ' on empty timeline hides again.
        EditSceneToolStripMenuItem.Visible = True
        DeleteSceneMnuTimeline.Visible = True
        EditSceneToolStripMenuItem.Text = $"Edit {objScene.Name}"
        _currentScene = _project.Scenes.GetSceneByID(objScene.Id)
        _currentScene = objScene


    End Sub

    Private Sub _objTimeline_SceneMouseDownLeftClick(ByVal objScene As BLL.Scene) Handles _objTimeline.SceneMouseDownLeftClick
        Console.WriteLine(objScene.ToString)
    End Sub

    ''' <summary>
    ''' Right-click on empty timeline: scene actions are hidden and the add-frame state is taken
    ''' from the timeline.
    ''' </summary>
    Private Sub _objTimeline_TimelineMouseClickRightClick(ByVal dblCanvasPosition As Double, ByVal dblMovePosition As Double, ByVal boolCanAddFrame As Boolean) Handles _objTimeline.TimelineMouseRightClick

        EditSceneToolStripMenuItem.Visible = False
        DeleteSceneMnuTimeline.Visible = False
        _boolCanAddFrame = boolCanAddFrame


    End Sub

    ''' <summary>
    ''' Enables the add-frame controls while hovering, following the timeline's flag for the point
    ''' under the mouse.
    ''' </summary>
    Private Sub _objTimeline_TimelineMouseMouseMove(ByVal dblCanvasPosition As Double, ByVal dblMovePosition As Double, ByVal boolCanAddFrame As Boolean) Handles _objTimeline.TimelineMouseMouseMove
        BtnAddFrame.Enabled = boolCanAddFrame
        AddFrameToolStripMenuItem.Enabled = boolCanAddFrame
    End Sub

    Private Async Sub _objTimeline_TimelineMouseClickLeftClick(dblCanvasPosition As Double, dblMovePosition As Double, boolCanAddFrame As Boolean) Handles _objTimeline.TimelineMouseLeftClick
        _boolCanAddFrame = boolCanAddFrame
        ' The position is in seconds and becomes milliseconds, e.g. 12.5 becomes 12500.
        Dim time As Single = dblMovePosition * 1000
        _currentTimelineFrame = Utilities.TimeToFrameNumber(time, _project.Video.Fps)
        _vlcPlayer.Time = time
        ' The player is paused here so the seek below leaves it on the chosen frame.
        If _vlcPlayer.IsPlaying Then _vlcPlayer.Pause()
        UpdateUI()
        BtnPlayPause.Focus()

        ' Check if the new position is within the playback range.
        Dim range As TimeSpan = _project.Video.Length
        ' A click at or beyond the video length is rejected instead of being passed to the player.
        If range.TotalMilliseconds > time Then
            ' Set the new position for the video player.
            Await SetPlaybackTimeAsync(time)
        Else
            ' Handle invalid position input.
            MessageBox.Show("Error in movie position")
        End If
    End Sub

    '---------------Scene Utils-----------------------------
    Private Sub BtnAddScene_Click(sender As Object, e As EventArgs) Handles BtnAddScene.Click, AddSceneToolStripMenuItem.Click

        ' Free users at their scene limit get the upgrade prompt and no dialog.
        If FreeUserLimitationScenes() Then Exit Sub

        ' The dialog offers a one minute range from the current player time, e.g. 30 s to 90 s.
        Using formAddScene As New FormAddScene(_project.Scenes.Count, TimeSpan.FromSeconds(_vlcPlayer.Time / 1000), TimeSpan.FromSeconds((_vlcPlayer.Time / 1000) + 60), _project)
            If (formAddScene.ShowDialog() = DialogResult.OK) Then
                Dim objScene As New BLL.Scene(formAddScene.SceneName, formAddScene.SceneStart.TotalSeconds, formAddScene.SceneEnd.TotalSeconds)

                If CheckSceneCollision(objScene) Then
                    MessageBox.Show("Scene collides with another scene, please make sure the scenes doesn't collide", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' On a collision the dialog opens again through the same handler, so the limit
                    ' check runs again too.
                    BtnAddScene_Click(sender, e)
                    Exit Sub
                End If

                _project.Scenes.AddScene(objScene)
                _objTimeline.Refresh()
                ' The new scene becomes the target for edit and delete actions.
                _currentScene = objScene
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Width that keeps the image's aspect ratio at the panel height, e.g. 1280x720 at height 90
    ''' gives 160; no image gives 0.
    ''' </summary>
    Private Function GetImageWidth(ByVal img As Image) As Integer
        If img Is Nothing Then
            Return 0
        Else
            Return CInt(CSng(img.Width / img.Height) * PnlFrames.Height)
        End If
    End Function

    ''' <summary>
    ''' Returns the first scene, in project order, whose start-to-end frame range contains the
    ''' frame, both ends inclusive, or Nothing.
    ''' </summary>
    Private Function GetCurrentScene(ByVal intFrameNumber As Integer) As BLL.Scene
        For Each objScene In _project.Scenes
            Dim intStartFrame As Integer = Utilities.TimeToFrameNumber(objScene.FromSec * 1000, _project.Video.Fps)
            Dim intEndFrame As Integer = Utilities.TimeToFrameNumber(objScene.ToSec * 1000, _project.Video.Fps)

            ' Because touching scenes do not collide, a frame on a shared boundary goes to
            ' whichever of the two comes first in the project.
            If (intFrameNumber >= intStartFrame) And (intFrameNumber <= intEndFrame) Then
                Return objScene
            End If
        Next
        'if not found => return nothing
        Return Nothing
    End Function


    '------------------Frame Utils----------------------------------

    Private Sub BtnAddFrame_Click(sender As Object, e As EventArgs) Handles BtnAddFrame.Click, AddFrameToolStripMenuItem.Click

        ' Free users with any scene at its frame limit cannot add frames.
        If FreeUserLimitationFrames() Then Exit Sub

        ' The dialog opens on the frame stored at the last seek or frame step.
        Using formDraw As New FormDraw(_project.Video, _currentTimelineFrame)
            If (formDraw.ShowDialog() = DialogResult.OK) Then
                Dim objFrame As BLL.Frame = formDraw.Frame
                Dim objTargetScene As BLL.Scene = GetCurrentScene(objFrame.FrameNumber)
                ' A frame must fall inside a scene; otherwise nothing is added to the model or the
                ' panel.
                If objTargetScene Is Nothing Then
                    MessageBox.Show("The frame is outside every scene, please add it inside a scene", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' The scene is assigned before the frame is stored, so edits and deletes can find
                ' its scene.
                objFrame.SceneId = objTargetScene.Id

                Dim newFrame As New PictureBoxOverlay
                newFrame.Image = formDraw.Frame.Image
                newFrame.Width = GetImageWidth(newFrame.Image)
                newFrame.Height = PnlFrames.Height
                newFrame.SizeMode = PictureBoxSizeMode.StretchImage
                newFrame.Dock = DockStyle.Left
                newFrame.Tag = formDraw.Frame
                newFrame.ContextMenuStrip = CtxMenuFrame
                PnlFrames.Controls.Add(newFrame)
                newFrame.BringToFront()
                newFrame.OverlayText = $"Frame #: {Utilities.FrameNumber2Time(objFrame.FrameNumber, _project.Video.Fps)}{vbCrLf}Scene: {objTargetScene.Name}"


                'Raise the edit window
                AddHandler newFrame.DoubleClick, AddressOf ImageFrame_DoubleClick
                AddHandler newFrame.SelectedFrame, AddressOf ImageFrame_SelectedFrame

                'Add this frame to project object
                objTargetScene.AddFrame(objFrame)
                objTargetScene.Frames.Refresh()


                'Sort Controlls
                SortPanelControlsByTag(PnlFrames)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds the panel in frame order; every control's Tag must hold an object with a
    ''' FrameNumber, read late-bound.
    ''' </summary>
    Private Sub SortPanelControlsByTag(ByVal panel As Panel)
        Dim controls As List(Of Control) = panel.Controls.Cast(Of Control)().ToList()
        ' Sorted with the highest frame number first; left docking lays out from the end of the
        ' collection, so the lowest frame ends up leftmost.
        controls.Sort(Function(a, b) b.Tag.FrameNumber.CompareTo(a.Tag.FrameNumber))

        panel.Controls.Clear()
        panel.Controls.AddRange(controls.ToArray())
    End Sub

    Private Sub EditSceneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditSceneToolStripMenuItem.Click
        ' Opens the scene dialog prefilled with the current scene.
        Using formAddScene As New FormAddScene(_currentScene, _project)
            If (formAddScene.ShowDialog() = DialogResult.OK) Then

                ' The new range is checked, under the scene's own Id so that its old range is not in
                ' the way.
                If CheckSceneCollision(New BLL.Scene(formAddScene.SceneName, formAddScene.SceneStart.TotalSeconds, formAddScene.SceneEnd.TotalSeconds) With {.Id = _currentScene.Id}) Then
                    MessageBox.Show("Scene collides with another scene, please make sure the scenes doesn't collide", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' On a collision the dialog is shown again and this pass ends.
                    EditSceneToolStripMenuItem_Click(sender, e)
                    Exit Sub
                End If

                'Check if the scene has frames assigned out of the border
                ' Every existing frame must lie within the new start and end, both inclusive; the
                ' first one outside stops the edit with nothing applied.
                For Each Frame In _currentScene.Frames
                    Dim secFrame = Utilities.FrameNumber2Sec(Frame.FrameNumber, _project.Video.Fps)
                    If secFrame > formAddScene.SceneEnd.TotalSeconds Or secFrame < formAddScene.SceneStart.TotalSeconds Then
                        MessageBox.Show($"The frame at {secFrame} seconds in the scene {_currentScene.Name} is outside the scene's time range. Please modify the scene to accommodate this frame", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                Next

                ' The scene is changed in place only after both checks pass, then the timeline is
                ' redrawn.
                _currentScene.Name = formAddScene.SceneName
                _currentScene.FromSec = formAddScene.SceneStart.TotalSeconds
                _currentScene.ToSec = formAddScene.SceneEnd.TotalSeconds
                _objTimeline.Refresh()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Refreshes the add-frame entries before the timeline menu is shown.
    ''' </summary>
    Private Sub CtxMnuTimeline_Opening(sender As Object, e As CancelEventArgs) Handles CtxMnuTimeline.Opening
        UpdateUI()
    End Sub

    Private Sub FormMain_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing

        ' Yes is the default button, so Enter saves.
        If MessageBox.Show($"Do you want to save project?!", "Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
            _project.Save()
        End If

        ' Set last, after the save question, so player events stop updating controls from here on.
        _bClosing = True

    End Sub

    ''' <summary>
    ''' Rescales every thumbnail to the new panel height, keeping its aspect ratio through
    ''' GetImageWidth.
    ''' </summary>
    Private Sub PnlFrames_SizeChanged(sender As Object, e As EventArgs) Handles PnlFrames.SizeChanged
        If PnlFrames.Controls.Count = 0 Then Exit Sub
        For Each objCtlFrame In PnlFrames.Controls
            ' Every control in the panel is treated as a PictureBox.
            Dim objPic As PictureBox = CType(objCtlFrame, PictureBox)
            objPic.Height = PnlFrames.Height
            objPic.Width = GetImageWidth(objPic.Image)
        Next

    End Sub

    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveMnuMain.Click
        _project.Save()
        MessageBox.Show("Project Saves Succesfully", "Congratulations", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub SaveAsMnuMain_Click(sender As Object, e As EventArgs) Handles SaveAsMnuMain.Click
        ' Starts in the project folder from settings and only offers the .kd type.
        Using saveFileDialog As New SaveFileDialog With {.Filter = "NordeNia (*.kd)|*.kd", .InitialDirectory = My.Settings.APP_PROJECT}
            ' A cancelled dialog leaves the path and name unchanged and saves nothing.
            If saveFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
            _project.XmlPath = saveFileDialog.FileName
            ' The project name follows the file name, so "demo.kd" names it "demo".
            _project.Name = IO.Path.GetFileNameWithoutExtension(saveFileDialog.FileName)
        End Using
        SaveToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub DeleteSceneMnuTimeline_Click(sender As Object, e As EventArgs) Handles DeleteSceneMnuTimeline.Click


        ' The message states how many frames will be removed with the scene.
        Dim msg = $"Are you certain that you wish to delete the scene titled {_currentScene.Name}? Please be aware that this action is irreversible, and all associated frames will be permanently removed. Currently, there are {_currentScene.Frames.Count} frames within this scene. Would you like to proceed with the deletion?"
        Dim caption = $"Delete Scene {_currentScene.Name}"
        ' No is the default button, so Enter does not delete.
        Dim choice = MessageBox.Show(msg, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)

        ' Only Yes and No are offered, so this goes ahead on Yes.
        If choice <> DialogResult.No Then

            'Identify all frames
            Dim controlsToRemove As New List(Of PictureBoxOverlay)

            ' Each frame of the scene is matched to panel controls by Id through the late-bound
            ' Tag.
            For i = 0 To _currentScene.Frames.Count - 1
                Dim objFrame As BLL.Frame = _currentScene.Frames(i)
                For j = 0 To PnlFrames.Controls.Count - 1
                    Dim objCtlFrame As PictureBoxOverlay = PnlFrames.Controls(j)
                    If objCtlFrame.Tag.id = objFrame.Id Then
                        controlsToRemove.Add(objCtlFrame)
                        ' Handlers are detached while collecting, before the controls leave the
                        ' panel.
                        RemoveHandler objCtlFrame.DoubleClick, AddressOf ImageFrame_DoubleClick
                        RemoveHandler objCtlFrame.SelectedFrame, AddressOf ImageFrame_SelectedFrame
                    End If
                Next
            Next

            ' Controls are removed in a second pass so the panel is not changed while it is being
            ' searched.
            For i = 0 To controlsToRemove.Count - 1
                Dim objCtlFrame As PictureBoxOverlay = controlsToRemove(i)
                PnlFrames.Controls.Remove(objCtlFrame)
            Next

            ' The scene leaves the model only after its thumbnails are gone from the panel.
            _project.Scenes.RemoveScene(_currentScene)
            _objTimeline.Refresh()
        End If
    End Sub

    Private Sub EditFrameToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles EditFrameToolStripMenuItem1.Click
        ' The control the menu was opened on; if it is not a thumbnail, Nothing is passed and the
        ' handler does nothing.
        ImageFrame_DoubleClick(TryCast(CtxMenuFrame.SourceControl, PictureBoxOverlay), e)
    End Sub

    Private Sub DeleteFrameToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFrameToolStripMenuItem.Click
        'Remove the control in the frame panel 

        Dim objTargetScene As BLL.Scene = _project.Scenes.GetSceneByID(_currentFrame.SceneId)
        ' The frame is removed from its scene in the model and the scene is written back before
        ' the control goes.
        objTargetScene.RemoveFrame(_currentFrame)
        _project.Scenes.UpdateScene(objTargetScene)

        For i = 0 To PnlFrames.Controls.Count - 1
            Dim objCtlFrame As PictureBoxOverlay = CType(PnlFrames.Controls(i), PictureBoxOverlay)
            If CType(PnlFrames.Controls(i).Tag, BLL.Frame).Id = _currentFrame.Id Then
                ' Removing shifts later indexes, so the loop stops at the first match.
                PnlFrames.Controls.RemoveAt(i)
                RemoveHandler objCtlFrame.DoubleClick, AddressOf ImageFrame_DoubleClick

                Exit Sub

            End If
        Next

    End Sub

    ''' <summary>
    ''' True when the scene overlaps any other scene; e.g. 15 to 25 collides with 20 to 30, but 10
    ''' to 20 does not.
    ''' </summary>
    Private Function CheckSceneCollision(ByVal objScene As BLL.Scene) As Boolean
        For Each otherScene In _project.Scenes
            ' A scene collides when the two ranges overlap, enclosing or equal ones included;
            ' touching ends do not count, and a scene does not collide with itself.
            If otherScene.Id = objScene.Id Then Continue For
            If objScene.FromSec < otherScene.ToSec And objScene.ToSec > otherScene.FromSec Then Return True

        Next
        Return False
    End Function


    ''' <summary>
    ''' Returns True to block adding a scene; paid users are never blocked.
    ''' </summary>
    Private Function FreeUserLimitationScenes() As Boolean

        If BLL.API.GetKSAPI.User.UserLevel = BLL.Userlevel.PAID Then
            Return False
        End If

        'Check if free user can add more scenes
        If _project.Scenes.Count >= BLL.API.GetKSAPI.User.ScenesAllowed Then
            'If not tell them to upgrade service
            If MessageBox.Show($"You have reached the maximum limit of FREE scenes, if you need more scenes visit our website. Would you like to do this now?!", "Free User Limitation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Process.Start(BLL.API.GetKSAPI.User.PurchaseUrl)
            End If
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns True to block adding a frame; any single scene at the limit blocks adding to every
    ''' scene.
    ''' </summary>
    Private Function FreeUserLimitationFrames() As Boolean

        If BLL.API.GetKSAPI.User.UserLevel = BLL.Userlevel.PAID Then
            Return False
        End If

        'Check if free user can add more frames
        For i = 0 To _project.Scenes.Count - 1
            If _project.Scenes(i).Frames.Count >= BLL.API.GetKSAPI.User.FramesAllowed Then
                If MessageBox.Show($"You have reached the maximum limit of FREE scenes, if you need more scenes visit our website. Would you like to do this now?!", "Free User Limitation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Process.Start(BLL.API.GetKSAPI.User.PurchaseUrl)
                End If
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub CloseProjectMnuMain_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseProjectMnuMain.Click
        Me.Close()
    End Sub

    Private Sub AboutMnuMain_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutMnuMain.Click
        Using about As New FormAbout
            about.ShowDialog()
        End Using
    End Sub

    Private Sub OptionsMnuMain_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OptionsMnuMain.Click
        Using options As New FormOptions
            options.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Clicking the FPS label reorders the thumbnail strip by frame number.
    ''' </summary>
    Private Sub LblFPS_Click(sender As Object, e As EventArgs) Handles LblFPS.Click
        SortPanelControlsByTag(PnlFrames)
    End Sub

    Private Sub GenerateStoryMnuMain_Click(sender As Object, e As EventArgs) Handles GenerateStoryMnuMain.Click
        ' The flag passed here is True for the story export and False for the video export below.
        Using formExport As New FormExport(_project, True)
            formExport.ShowDialog()
        End Using
    End Sub

    Private Sub GenerateVideoMnuMain_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GenerateVideoMnuMain.Click
        Using formExport As New FormExport(_project, False)
            formExport.ShowDialog()
        End Using
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Window title is the application title followed by "v" and the assembly version.
        Me.Text = String.Format("{0} v{1}", My.Application.Info.Title, My.Application.Info.Version.ToString())
    End Sub
End Class
