' A dialog for entering or editing a scene's name and start and end times, exposed through public
' properties. Either constructor fills the private fields and then calls UpdateUI to copy them
' into the text boxes. The Add button reads the boxes back, rejects spans under two seconds and,
' when editing an existing scene, checks its frames against the new end time before setting
' DialogResult.
Imports NordeNia.BLL

Public Class FormAddScene

    Public Property SceneName() As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property
    Private _name As String
    Public Property SceneStart() As TimeSpan
        Get
            Return _tmStart
        End Get
        Set(value As TimeSpan)
            _tmStart = value
        End Set
    End Property
    Private _tmStart As TimeSpan
    Public Property SceneEnd() As TimeSpan
        Get
            Return _tmEnd
        End Get
        Set(value As TimeSpan)
            _tmEnd = value
        End Set
    End Property
    Private _tmEnd As TimeSpan
    Public Property Index() As Integer
        Get
            Return _index
        End Get
        Set(value As Integer)
            _index = value
        End Set
    End Property
    Private _index As Integer
    Public Sub New()
        InitializeComponent()
    End Sub
    Private _currentScene As BLL.Scene
    Private _project As Project


    Public Sub New(id As String, tmStart As TimeSpan, tmEnd As TimeSpan, project As Project)
        InitializeComponent()
        _tmStart = tmStart
        _tmEnd = tmEnd
        ' The id is parsed as a number and shifted by one, so "2" gives "Scene 3"; a non-numeric
        ' id throws.
        _name = String.Format("Scene {0}", CDbl(id) + 1)
        _index = Index
        _project = project

        ' Each time box takes two digits each for hours, minutes and seconds, and unfilled
        ' positions show as 0.
        TxtSceneFrom.Mask = "99:99:99"
        TxtSceneFrom.PromptChar = "0"
        TxtSceneEnd.Mask = "99:99:99"
        TxtSceneEnd.PromptChar = "0"
        UpdateUI()
    End Sub

    Public Sub New(objScene As BLL.Scene, project As Project)
        InitializeComponent()
        Me._tmStart = System.TimeSpan.FromSeconds(objScene.FromSec)
        Me._tmEnd = System.TimeSpan.FromSeconds(objScene.ToSec)
        Me._name = objScene.Name
        Me._index = Me.Index
        Me._currentScene = objScene
        Me._project = project
        UpdateUI()
    End Sub
    Private Sub UpdateUI()
        TxtSceneName.Text = _name
        ' Only Hours, Minutes and Seconds are shown, so any whole days in the TimeSpan are
        ' dropped; 90 seconds shows as 00:01:30.
        TxtSceneFrom.Text = String.Format("{0}:{1}:{2}", _tmStart.Hours.ToString("00"), _tmStart.Minutes.ToString("00"), _tmStart.Seconds.ToString("00"))
        TxtSceneEnd.Text = String.Format("{0}:{1}:{2}", _tmEnd.Hours.ToString("00"), _tmEnd.Minutes.ToString("00"), _tmEnd.Seconds.ToString("00"))

    End Sub

    Private Sub BtnAddScene_Click(sender As Object, e As EventArgs) Handles BtnAddScene.Click
        _name = TxtSceneName.Text
        ' ReadValue normalises the masked text before it is parsed.
        _tmStart = Utilities.StringToTimeSpan(ReadValue(TxtSceneFrom.Text))
        _tmEnd = Utilities.StringToTimeSpan(ReadValue(TxtSceneEnd.Text))

        Dim diff = _tmEnd.TotalSeconds - _tmStart.TotalSeconds
        ' A start of 00:00:10 and an end of 00:00:11 give a diff of 1, so the dialog stays open
        ' with DialogResult unset.
        If diff < 2 Then
            MessageBox.Show("Scene must be at least two seconds length", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If


        ' A new scene has no frames to check against the end time.
        If _currentScene Is Nothing Then
            DialogResult = Windows.Forms.DialogResult.OK
            Return
        End If

        For I = 0 To _currentScene.Frames.Count - 1
            Dim objFrame = _currentScene.Frames(I)
            ' Only the first frame past the end time triggers the prompt, because the loop returns
            ' after it.
            If Utilities.FrameNumber2Sec(CInt(objFrame.FrameNumber), CSng(_project.Video.Fps)) > _tmEnd.TotalSeconds Then
                Dim rs As DialogResult = MessageBox.Show("Frames have been detected after the time you last edited the scene. Would you like to automatically set the scene's end time?", "Confirm", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Select Case rs
                    Case Windows.Forms.DialogResult.Yes
                        ' EndTime is treated as seconds and padded by one, so an EndTime of 12
                        ' gives an end of 13 seconds.
                        Dim endTime = (objFrame.EndTime + 1) * TimeSpan.TicksPerSecond
                        _tmEnd = New TimeSpan(endTime)
                        DialogResult = Windows.Forms.DialogResult.OK
                    Case Windows.Forms.DialogResult.Cancel
                        DialogResult = Windows.Forms.DialogResult.Cancel

                End Select

                ' Answering No leaves DialogResult unset, so the user can correct the end time.
                Return
            End If
        Next
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Function ReadValue(input As String) As String
        ' Spaces become zeros and short parts are padded on the right, so "1:05:3" becomes
        ' "10:05:30".
        Dim ar As String() = input.Replace(" ", "0").Split(":"c)
        For I = 0 To ar.Length - 1
            ar(I) = ar(I).PadRight(2, "0"c)
        Next
        Return String.Join(":", ar)
    End Function

    Private Sub TxtSceneFrom_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TxtSceneFrom.Validating, TxtSceneEnd.Validating

    End Sub

    Private Sub MaskedTextBox_Validated(sender As Object, e As EventArgs) Handles TxtSceneEnd.Validated, TxtSceneFrom.Validated
    End Sub
End Class
