' Runs a dialog that edits a ShapeLine's border colour, thickness, opacity, dash style, end caps
' and start/end times. The constructor clones the given line and copies its values into private
' fields. The control handlers then update those fields and call Preview, which writes them into
' the clone and redraws it into PicPreview's bitmap. Init must run after the fields are loaded,
' because it builds the preview bitmap and pushes the clone's values into the controls. Once Save
' sets an OK result, the caller reads the edited values through the properties, and Shape returns
' the clone.
Imports System.Drawing.Drawing2D
Imports NordeNia.NordeNia

Public Class FormShapeLineProperties

    ''' <summary>
    ''' Leaves _objShape as Nothing and skips Init, so Preview draws nothing for a dialog built this
    ''' way.
    ''' </summary>
    Sub New()
        InitializeComponent()
    End Sub

    Sub New(ByVal objShape As ShapeLine)
        InitializeComponent()

        ' Edits go to a clone, so the shape passed in stays unchanged whatever the dialog's
        ' result; the caller gets the edited copy through Shape.
        Me._objShape = objShape.Clone
        Me._borderColor = _objShape.BorderColor
        Me._borderThickness = _objShape.BorderThickness
        Me._borderOpacity = _objShape.BorderOpacity
        Me._borderDashStyle = _objShape.BorderDashStyle
        ' The times are loaded here because setting one time box in Init fires the shared
        ' TextChanged handler while the other box may not yet parse, and the comparison then falls
        ' back on these values.
        Me._startTime = _objShape.FromSec
        Me._endTime = _objShape.ToSec

        Me.Text = String.Format("{0} - {1}", _objShape.GetType().Name, _objShape.Id)

        ' The exact runtime type name is compared, so the cap fields are loaded here only for
        ' ShapeLine itself, not for a subclass.
        If _objShape.GetType().Name = "ShapeLine" Then
            Dim objLine = CType(_objShape, ShapeLine)
            _startCap = objLine.StartCap
            _endCap = objLine.EndCap
        End If

        Init(True)
    End Sub

    ''' <summary>
    ''' Working copies of the edited values: handlers write them, Preview pushes them into the
    ''' clone, and the public properties hand them to the caller.
    ''' </summary>
    Private _borderColor As Color
    Private _borderThickness As Integer
    Private _borderOpacity As Integer
    Private _startCap As LineCapStyle
    Private _endCap As LineCapStyle
    Private _borderDashStyle As Drawing2D.DashStyle
    Private _startTime As Integer
    Private _endTime As Integer

    Private _objShape As ShapeLine
    Private _g As Graphics

    Public Property BorderColor As Color
        Get
            Return _borderColor
        End Get
        Set(ByVal value As Color)
            _borderColor = value
        End Set
    End Property

    Public Property BorderThickness As Integer
        Get
            Return _borderThickness
        End Get
        Set(ByVal value As Integer)
            _borderThickness = value
        End Set
    End Property

    Public Property BorderOpacity As Integer
        Get
            Return _borderOpacity
        End Get
        Set(ByVal value As Integer)
            _borderOpacity = value
        End Set
    End Property

    Public Property StartCap As LineCapStyle
        Get
            Return _startCap
        End Get
        Set(value As LineCapStyle)
            _startCap = value
        End Set
    End Property

    Public Property EndCap As LineCapStyle
        Get
            Return _endCap
        End Get
        Set(value As LineCapStyle)
            _endCap = value
        End Set
    End Property

    Public Property BorderDashStyle As Drawing2D.DashStyle
        Get
            Return _borderDashStyle
        End Get
        Set(ByVal value As Drawing2D.DashStyle)
            _borderDashStyle = value
        End Set
    End Property

    ''' <summary>
    ''' The setter casts to ShapeLine, so assigning any other ShapeBase type raises an
    ''' InvalidCastException.
    ''' </summary>
    Public Property Shape As ShapeBase
        Get
            Return _objShape
        End Get
        Set(ByVal value As ShapeBase)
            _objShape = CType(value, ShapeLine)
        End Set
    End Property

    Public Property StartTime As Integer
        Get
            Return _startTime
        End Get
        Set(ByVal value As Integer)
            _startTime = value
        End Set
    End Property

    Public Property EndTime As Integer
        Get
            Return _endTime
        End Get
        Set(ByVal value As Integer)
            _endTime = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a fresh preview bitmap sized to PicPreview, sets the slider ranges and fills the
    ''' combos with enum member names. When bSetValue is True, it also shows the clone's current
    ''' values in the controls.
    ''' </summary>
    Private Sub Init(ByVal bSetValue As Boolean)

        PicPreview.Image = New Bitmap(PicPreview.Width, PicPreview.Height)
        _g = Graphics.FromImage(PicPreview.Image)

        ' Width runs 0 to 20 and opacity 0 to 255, the alpha range; a shape value outside these
        ' makes the TrackBar Value assignments below throw ArgumentOutOfRangeException.
        TrkBorderWidth.Minimum = 0
        TrkBorderWidth.Maximum = 20

        TrkBorderOpacity.Minimum = 0
        TrkBorderOpacity.Maximum = 255

        CmbStartCap.Items.Clear()
        CmbEndCap.Items.Clear()

        ' The items are the enum member names, which the SelectedIndexChanged handlers turn back
        ' into values with Enum.Parse.
        For Each lineCapValue As LineCapStyle In System.Enum.GetValues(GetType(LineCapStyle))
            Dim strValue = lineCapValue.ToString()
            CmbStartCap.Items.Add(strValue)
            CmbEndCap.Items.Add(strValue)
            Preview()
        Next

        For Each dashStyleValue As Drawing2D.DashStyle In System.Enum.GetValues(GetType(DashStyle))
            Dim strValue As String = dashStyleValue.ToString()
            CmbBorderStyle.Items.Add(strValue)
            Preview()
        Next

        ' Setting TrackBar.Value from code does not raise Scroll, so the slider fields keep what
        ' the constructor loaded. Setting the time boxes' Text does raise TextChanged, which runs
        ' the start/end check.
        If bSetValue Then
            Me.TrkBorderOpacity.Value = _objShape.BorderOpacity
            Me.TrkBorderWidth.Value = _objShape.BorderThickness
            Me.BtnBorderColor.BackColor = _objShape.BorderColor
            Me.CmbBorderStyle.Text = Utilities.GetEnumDescription(_objShape.BorderDashStyle)
            Me.CmbStartCap.Text = Utilities.GetEnumDescription(_objShape.StartCap)
            Me.CmbEndCap.Text = Utilities.GetEnumDescription(_objShape.EndCap)
            Me.TxtStartTime.Text = _objShape.FromSec
            Me.TxtEndTime.Text = _objShape.ToSec
        End If
    End Sub

    Private Sub BtnBorderColor_Click(sender As Object, e As EventArgs) Handles BtnBorderColor.Click
        ' Only an OK result changes the colour; cancelling leaves the field, the button and the
        ' preview as they were.
        Using colorDlg = New ColorDialog()
            If colorDlg.ShowDialog() = DialogResult.OK Then
                _borderColor = colorDlg.Color
                BtnBorderColor.BackColor = _borderColor
                Preview()
            End If
        End Using
    End Sub

    Private Sub TrkBorderWidth_Scroll(sender As Object, e As EventArgs) Handles TrkBorderWidth.Scroll
        _borderThickness = TrkBorderWidth.Value
        Preview()
    End Sub

    Private Sub TrkBorderOpacity_Scroll(sender As Object, e As EventArgs) Handles TrkBorderOpacity.Scroll
        _borderOpacity = TrkBorderOpacity.Value
        Preview()
    End Sub

    Private Sub CmbBorderStyle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbBorderStyle.SelectedIndexChanged
        ' Enum.Parse maps the chosen name back to the enum value, and CInt narrows it to Integer,
        ' which is then converted implicitly into the field's enum type; the cap handlers below
        ' work the same way.
        _borderDashStyle = CInt([Enum].Parse(GetType(Drawing2D.DashStyle), CmbBorderStyle.Text))
        Preview()
    End Sub

    Private Sub CmbStartCap_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbStartCap.SelectedIndexChanged
        _startCap = CInt([Enum].Parse(GetType(LineCapStyle), CmbStartCap.Text))
        Preview()
    End Sub

    Private Sub CmbEndCap_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbEndCap.SelectedIndexChanged
        _endCap = CInt([Enum].Parse(GetType(LineCapStyle), CmbEndCap.Text))
        Preview()
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        ' Setting DialogResult on a modal form closes it, and Cancel tells the caller not to use
        ' the edited values.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        ' Save closes with OK only while neither time box carries an error message from the
        ' TextChanged check; otherwise the form stays open.
        If Not (HasError(TxtStartTime) Or HasError(TxtEndTime)) Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Function HasError(ByVal control As Control) As Boolean
        ' An error counts as present whenever the ErrorProvider holds non-empty text for the
        ' control.
        Return Not String.IsNullOrEmpty(ErrProvider.GetError(control))
    End Function

    ''' <summary>
    ''' This handles both boxes. Non-numeric text, or a number past the Integer range, keeps the
    ''' last parsed value, so the check compares against it. CInt rounds, e.g. "2.5" gives 2.
    ''' </summary>
    Private Sub TxtStartTime_TextChanged(sender As Object, e As EventArgs) Handles TxtStartTime.TextChanged, TxtEndTime.TextChanged
        If Utilities.FitsInteger(TxtStartTime.Text) Then
            _startTime = CInt(TxtStartTime.Text)
        End If

        If Utilities.FitsInteger(TxtEndTime.Text) Then
            _endTime = CInt(TxtEndTime.Text)
        End If

        ' Clearing first and then setting both boxes keeps the two error marks in step, so both
        ' show the message or neither does. For example, start 30 and end 10 marks both boxes,
        ' while equal times pass.
        ErrProvider.Clear()
        If _startTime > _endTime Then
            ErrProvider.SetError(TxtStartTime, "Start time must not be greater than end time")
            ErrProvider.SetError(TxtEndTime, "Start time must not be greater than end time")
        End If
    End Sub

    Private Sub Preview()
        If _objShape IsNot Nothing Then
            ' The margin is 10% of the width and is used on both axes. For example, a 200x100 box
            ' gives 20, so the line runs from (20,20) to (180,80).
            Dim nMargin As Integer = CInt((PicPreview.Width * 0.1))

            ' The fields are copied into the clone on every redraw, so the clone carries the
            ' latest edits that Shape returns.
            _objShape.BorderColor = _borderColor

            _objShape.BorderOpacity = _borderOpacity
            _objShape.BorderThickness = _borderThickness
            _objShape.BorderDashStyle = _borderDashStyle
            _objShape.StartCap = _startCap
            _objShape.EndCap = _endCap

            _objShape.Apply(New Point(nMargin, nMargin), New Point(PicPreview.Width - nMargin, PicPreview.Height - nMargin))

            ' A new Graphics on the same bitmap is drawn into and then disposed. Invalidate makes
            ' PicPreview repaint, since changing the bitmap's pixels does not refresh the control
            ' by itself.
            Using g As Graphics = Graphics.FromImage(PicPreview.Image)
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                g.Clear(Color.White)
                _objShape.Draw(g, 1.0F)
            End Using
            PicPreview.Invalidate()
        End If
    End Sub
End Class
