' A Windows Forms dialog for editing the node and connection styling and the time range of a
' network shape, with a live preview. The constructor that takes a shape copies its style into
' private fields. It then calls Init, which prepares the preview bitmap, slider ranges and
' dash-style lists and loads the controls. Each control handler updates one field and calls
' Preview, which pushes every field onto the working shape and redraws a sample ellipse and line.
' Callers read the public properties after the dialog closes with OK. Save returns OK only while
' neither time box shows an error.
Imports System.Drawing.Drawing2D
Imports NordeNia.NordeNia

Public Class FormNetworkProperties
    ''' <summary>
    ''' Pending style values that the handlers edit and Preview copies onto _objNetwork. The sliders
    ''' limit opacities to 0–255 and thicknesses to 0–20.
    ''' </summary>
    Dim _nodeFillOpacity As Integer
    Dim _nodeFillColor As Color

    Dim _nodeBorderColor As Color
    Dim _nodeBorderThickness As Integer
    Dim _nodeBorderOpacity As Integer
    Dim _nodeBorderDashStyle As DashStyle

    Dim _connectionColor As Color
    Dim _connectionOpacity As Integer
    Dim _connectionStyle As DashStyle
    Dim _connectionThickness As Integer


    ''' <summary>
    ''' Updated from the time boxes only when their text fits an Integer, and compared on every text
    ''' change to decide whether Save is allowed.
    ''' </summary>
    Dim _startTime, _endTime As Integer
    ''' <summary>
    ''' Holds the result of Clone rather than the argument, so Preview writes style values onto this
    ''' object. The implicit conversion from ShapeBase throws if Clone does not return a
    ''' ShapeNetwork.
    ''' </summary>
    Dim _objNetwork As ShapeNetwork
    Dim _g As Graphics
    '===================================================

    Public Sub New()
        InitializeComponent()
        ' _objNetwork stays Nothing here, so every Preview call exits at once and the canvas is
        ' left blank.
        Init(False)
    End Sub
    '===================================================

    Public Sub New(ByVal objNetwork As ShapeBase)
        InitializeComponent()

        ' The clone is taken first because every later read comes from it rather than from the
        ' argument.
        _objNetwork = objNetwork.Clone
        _nodeFillColor = _objNetwork.FillColor
        _nodeFillOpacity = _objNetwork.FillOpacity
        _nodeBorderColor = _objNetwork.BorderColor
        _nodeBorderThickness = _objNetwork.BorderThickness
        _nodeBorderOpacity = _objNetwork.BorderOpacity
        _nodeBorderDashStyle = _objNetwork.BorderDashStyle
        _connectionColor = _objNetwork.ConnectionColor
        _connectionOpacity = _objNetwork.ConnectionOpacity
        _connectionStyle = _objNetwork.ConnectionStyle
        _connectionThickness = _objNetwork.ConnectionThickness

        ' Seeding the time fields means Save validates the shape's own range even if the time
        ' boxes are never edited.
        _startTime = _objNetwork.FromSec
        _endTime = _objNetwork.ToSec
        Me.Text = $"{_objNetwork.GetType.Name} - {_objNetwork.Id}"

        ' Init runs last because setting the combo text can raise SelectedIndexChanged, which
        ' calls Preview. Preview would overwrite the clone with default field values if the fields
        ' were not already filled.
        Init(True)
    End Sub
    '===================================================

    Public Property NodeFillColor As Color
        Get
            Return _nodeFillColor
        End Get
        Set(ByVal value As Color)
            _nodeFillColor = value
        End Set
    End Property
    '===================================================

    Public Property NodeBorderColor As Color
        Get
            Return _nodeBorderColor
        End Get
        Set(ByVal value As Color)
            _nodeBorderColor = value
        End Set
    End Property
    '===================================================

    Public Property NodeBorderThickness As Integer
        Get
            Return _nodeBorderThickness
        End Get
        Set(ByVal value As Integer)
            _nodeBorderThickness = value
        End Set
    End Property
    '===================================================

    Public Property NodeBorderOpacity As Integer
        Get
            Return _nodeBorderOpacity
        End Get
        Set(ByVal value As Integer)
            _nodeBorderOpacity = value
        End Set
    End Property
    '===================================================

    Public Property NodeFillOpacity As Integer
        Get
            Return _nodeFillOpacity
        End Get
        Set(ByVal value As Integer)
            _nodeFillOpacity = value
        End Set
    End Property
    '===================================================

    Public Property NodeBorderDashStyle As DashStyle
        Get
            Return _nodeBorderDashStyle
        End Get
        Set(ByVal value As DashStyle)
            _nodeBorderDashStyle = value
        End Set
    End Property
    '===================================================

    Public Property Shape As ShapeNetwork
        Get
            ' Returns the clone carrying whatever style the last Preview call pushed onto it.
            Return _objNetwork
        End Get
        Set(ByVal value As ShapeNetwork)
            _objNetwork = value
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

    Public Property ConnectionColor As Color
        Get
            Return _connectionColor
        End Get
        Set(ByVal value As Color)
            _connectionColor = value
        End Set
    End Property

    Public Property ConnectionOpacity As Integer
        Get
            Return _connectionOpacity
        End Get
        Set(ByVal value As Integer)
            _connectionOpacity = value
        End Set
    End Property

    Public Property ConnectionStyle As DashStyle
        Get
            Return _connectionStyle
        End Get
        Set(ByVal value As DashStyle)
            _connectionStyle = value
        End Set
    End Property

    Public Property ConnectionThickness As Integer
        Get
            Return _connectionThickness
        End Get
        Set(ByVal value As Integer)
            _connectionThickness = value
        End Set
    End Property

    '===================================================

    Private Sub Init(ByVal bSetValue As Boolean)
        ' The bitmap takes the canvas size at this moment. Preview later draws onto this same
        ' image, so resizing the canvas afterwards does not resize it.
        Canvas.Image = New Bitmap(Canvas.Width, Canvas.Height)
        _g = Graphics.FromImage(Canvas.Image)
        ' These ranges must be set before Init(True) assigns Value. A shape value outside them,
        ' such as an opacity of 300, makes the TrackBar throw ArgumentOutOfRangeException.
        TrkNodeBorderThickness.Minimum = 0
        TrkNodeBorderThickness.Maximum = 20

        TrkNodeBorderOpacity.Minimum = 0
        TrkNodeBorderOpacity.Maximum = 255

        TrkNodeFillOpacity.Minimum = 0
        TrkNodeFillOpacity.Maximum = 255

        TrkConnectionOpacity.Minimum = 0
        TrkConnectionOpacity.Maximum = 255

        TrkConnectionThickness.Minimum = 0
        TrkConnectionThickness.Maximum = 20

        ' Both combos receive every DashStyle member name, in enum order. Preview runs once per
        ' member, so with a shape loaded the canvas already shows its style before the controls
        ' are filled.
        For Each style As DashStyle In System.Enum.GetValues(GetType(DashStyle))
            Dim styleName = style.ToString
            CmbNodeBorderStyle.Items.Add(styleName)
            CmbConnectionStyle.Items.Add(styleName)
            Call Preview()
        Next

        '======================
        If (bSetValue) Then
            BtnNodeFillColor.BackColor = _objNetwork.FillColor
            TrkNodeFillOpacity.Value = _objNetwork.FillOpacity


            TrkNodeBorderOpacity.Value = _objNetwork.BorderOpacity
            TrkNodeBorderThickness.Value = _objNetwork.BorderThickness
            BtnNodeBorderColor.BackColor = _objNetwork.BorderColor
            ' The selection handlers parse Text with Enum.Parse, which needs the member name. The
            ' value therefore round-trips only when the description matches the name, which holds
            ' whenever no DescriptionAttribute is present.
            CmbNodeBorderStyle.Text = Utilities.GetEnumDescription(_objNetwork.BorderDashStyle)

            BtnConnectionColor.BackColor = _objNetwork.ConnectionColor
            TrkConnectionOpacity.Value = _objNetwork.ConnectionOpacity
            TrkConnectionThickness.Value = _objNetwork.ConnectionThickness
            CmbConnectionStyle.Text = GetEnumDescription(_objNetwork.ConnectionStyle)
            ' Assigning the number converts it to text and raises TextChanged, which parses and
            ' validates both boxes.
            TxtStartTime.Text = _objNetwork.FromSec
            TxtEndTime.Text = _objNetwork.ToSec
        End If
    End Sub
    '===================================================
    Private Sub BtnNodeFillColor_Click(sender As Object, e As EventArgs) Handles BtnNodeFillColor.Click
        ' Unlike the border and connection buttons, this dialog starts at its default color rather
        ' than the current fill color.
        Using colorDialog As New ColorDialog
            Dim result = colorDialog.ShowDialog()

            ' Cancelling leaves the field, the button color and the preview unchanged.
            If (result = DialogResult.OK) Then
                _nodeFillColor = colorDialog.Color
                BtnNodeFillColor.BackColor = _nodeFillColor
                Preview()
            End If
        End Using
    End Sub
    '===================================================

    Private Sub BtnNodeBorderColor_Click(sender As Object, e As EventArgs) Handles BtnNodeBorderColor.Click
        Using colorDialog As New ColorDialog With {.Color = _nodeBorderColor}
            Dim result = colorDialog.ShowDialog()
            If (result = DialogResult.OK) Then
                _nodeBorderColor = colorDialog.Color
                BtnNodeBorderColor.BackColor = _nodeBorderColor
                Preview()
            End If
        End Using
    End Sub
    '===================================================

    Private Sub TrkNodeBorderThickness_Scroll(sender As Object, e As EventArgs) Handles TrkNodeBorderThickness.Scroll
        ' Scroll is raised by user movement only. Init's programmatic Value assignments do not
        ' raise it, so the fields keep their constructor values until the user drags.
        _nodeBorderThickness = TrkNodeBorderThickness.Value
        Preview()
    End Sub
    '===================================================

    Private Sub TrkNodeFillOpacity_Scroll(sender As Object, e As EventArgs) Handles TrkNodeFillOpacity.Scroll
        _nodeFillOpacity = TrkNodeFillOpacity.Value
        Preview()
    End Sub
    '===================================================

    Private Sub TrkNodeBorderOpacity_Scroll(sender As Object, e As EventArgs) Handles TrkNodeBorderOpacity.Scroll
        _nodeBorderOpacity = TrkNodeBorderOpacity.Value
        Preview()
    End Sub
    '===================================================

    Private Sub CmbBorderStyle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbNodeBorderStyle.SelectedIndexChanged
        ' sender.Text is resolved late-bound. Enum.Parse returns Object, which is converted to
        ' DashStyle on assignment and throws if the text is not a member name.
        _nodeBorderDashStyle = System.Enum.Parse(GetType(DashStyle), sender.Text)
        Preview()
    End Sub
    '===================================================

    Private Sub CmbConnectionStyle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbConnectionStyle.SelectedIndexChanged
        _connectionStyle = System.Enum.Parse(GetType(DashStyle), sender.Text)
        Preview()
    End Sub
    '===================================================

    Private Sub TrkConnectionThickness_Scroll(sender As Object, e As EventArgs) Handles TrkConnectionThickness.Scroll
        ' The value is read late-bound from the sending TrackBar, which here is always
        ' TrkConnectionThickness.
        _connectionThickness = sender.Value
        Preview()
    End Sub
    '===================================================

    Private Sub TrkConnectionOpacity_Scroll(sender As Object, e As EventArgs) Handles TrkConnectionOpacity.Scroll
        _connectionOpacity = sender.Value
        Preview()
    End Sub
    '===================================================

    Private Sub BtnConnectionColor_Click(sender As Object, e As EventArgs) Handles BtnConnectionColor.Click
        Using colorDialog As New ColorDialog With {.Color = _connectionColor}
            Dim result = colorDialog.ShowDialog()
            If (result = DialogResult.OK) Then
                _connectionColor = colorDialog.Color
                ' sender is the clicked button, so its back color shows the chosen connection
                ' color.
                sender.BackColor = _connectionColor
                Preview()
            End If
        End Using
    End Sub
    '===================================================

    Private Sub Preview()
        ' Without a shape there is nothing to style or preview.
        If (_objNetwork Is Nothing) Then Exit Sub

        ' The inset is 10% of the width, used on both axes. For example, a width of 305 gives
        ' 30.5, which Integer conversion rounds to even, giving 30.
        Dim offset As Integer = (Canvas.Width * 0.1)
        ' All fields are pushed before any drawing, so both samples below use the current values
        ' read back from the shape.
        _objNetwork.FillOpacity = _nodeFillOpacity
        _objNetwork.FillColor = _nodeFillColor
        _objNetwork.BorderColor = _nodeBorderColor
        _objNetwork.BorderOpacity = _nodeBorderOpacity
        _objNetwork.BorderThickness = _nodeBorderThickness
        _objNetwork.BorderDashStyle = _nodeBorderDashStyle

        _objNetwork.ConnectionColor = _connectionColor
        _objNetwork.ConnectionOpacity = _connectionOpacity
        _objNetwork.ConnectionStyle = _connectionStyle
        _objNetwork.ConnectionThickness = _connectionThickness

        ' The network receives the inset corners, but only the sample ellipse and line are drawn
        ' on the canvas below.
        _objNetwork.Apply(New Point(offset, offset), New Point(Canvas.Width - offset, Canvas.Height - offset))

        ' A fresh Graphics is created and disposed each call, drawing onto the bitmap that Init
        ' created.
        Using g = Graphics.FromImage(Canvas.Image)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            ' Clearing first stops earlier samples from showing through when thickness or opacity
            ' is reduced.
            g.Clear(Color.White)
            ' The ellipse shows the node style at fixed coordinates that do not depend on the
            ' canvas size.
            Dim sampleEllipse As New ShapeEllipse(_objNetwork.FillColor, _objNetwork.FillOpacity, _objNetwork.BorderColor,
                                          _objNetwork.BorderThickness, _objNetwork.BorderOpacity,
                                          _objNetwork.BorderDashStyle)
            sampleEllipse.Apply(New Point(20, 20), New Point(120, 60))
            sampleEllipse.Draw(g, 1)

            ' A horizontal line at y = 40 with no caps, level with the ellipse's centre (20 to 60
            ' vertically), shows the connection style.
            Dim sampleLine As New ShapeLine(_objNetwork.ConnectionColor, _objNetwork.ConnectionThickness,
                                       _objNetwork.ConnectionOpacity, LineCapStyle.None, LineCapStyle.None,
                                       _objNetwork.ConnectionStyle)
            sampleLine.Apply(New Point(140, 40), New Point(260, 40))
            sampleLine.Draw(g, 1)
        End Using
        ' Drawing into the image does not repaint the control by itself, so Invalidate requests
        ' the repaint.
        Canvas.Invalidate()
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        ' Setting DialogResult closes a modally shown form. Cancel tells the caller to ignore the
        ' properties.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        ' Errors come only from the time check in TextChanged, so Save stays blocked while start
        ' is greater than end.
        If (HasError(TxtStartTime) Or HasError(TxtEndTime)) Then Exit Sub
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Function HasError(ByVal control As Control) As Boolean
        ' GetError returns an empty string for a control with no error set, so any text means an
        ' error.
        Return Not String.IsNullOrEmpty(ErrProvider.GetError(control))
    End Function

    Private Sub TxtStartTime_TextChanged(sender As Object, e As EventArgs) Handles TxtStartTime.TextChanged, TxtEndTime.TextChanged

        ' Non-numeric text, or a number past the Integer range, keeps the previous value. IsNumeric
        ' accepts decimals, and assigning to Integer rounds half to even, so "2.5" stores 2 and
        ' "3.5" stores 4.
        If Utilities.FitsInteger(TxtStartTime.Text) Then
            _startTime = TxtStartTime.Text
        End If
        If Utilities.FitsInteger(TxtEndTime.Text) Then
            _endTime = TxtEndTime.Text
        End If

        ' Errors are cleared and recomputed on each change, and both boxes are marked together.
        ' Equal times pass: 5 and 5 is accepted, while 6 and 5 flags both boxes. Text that fails
        ' to parse keeps the old value, so "abc" in the end box raises no error of its own.
        ErrProvider.Clear()
        If ((_startTime > _endTime)) Then
            ErrProvider.SetError(TxtStartTime, "Start time must not be greater than end time")
            ErrProvider.SetError(TxtEndTime, "Start time must not be greater than end time")
        End If
    End Sub
    ''' <summary>
    ''' Reads the DescriptionAttribute on the enum member's field and falls back to the member name.
    ''' </summary>
    Private Function GetEnumDescription(ByVal enumValue As [Enum]) As String
        Dim descriptions = CType(enumValue.GetType().GetField(enumValue.ToString()).GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False), _
        System.ComponentModel.DescriptionAttribute())

        ' GetCustomAttributes returns an empty array when the attribute is absent, so the length
        ' check is what selects the fallback.
        If Not descriptions Is Nothing AndAlso descriptions.Length > 0 Then
            Return descriptions(0).Description
        End If

        Return enumValue.ToString()
    End Function
End Class
