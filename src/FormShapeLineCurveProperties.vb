' Edits a clone of a line or curve shape: border color, thickness, opacity and dash style, start
' and end caps, shadow color and opacity, and a start/end time range. The constructor clones the
' shape, copies its values into private fields, and then calls Init to fill the trackbars and
' combo boxes. Each trackbar, combo and color handler updates one field and calls Preview, which
' pushes every field onto the clone and redraws it into the picture box bitmap. The public
' properties expose those fields, and Save refuses to close while either time box carries an
' error.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class FormShapeLineCurveProperties
    Private _borderColor As Color
    Private _borderThickness, _borderOpacity As Integer
    Private _startCap, _endCap As NordeNia.LineCapStyle
    Private _borderDashStyle As DashStyle
    Private _startTime As Integer
    Private _endTime As Integer
    Private _shadowOpacity As Integer
    Private _shadowColor As Color
    ''' <summary>
    ''' Holds the object returned by Clone. Preview assigns onto it on every redraw, so it always
    ''' carries the current edits.
    ''' </summary>
    Private _objShape As NordeNia.ShapeLineCurve

#Region "Binding Properties"

    Public Property BorderColor() As Color
        Get
            Return _borderColor
        End Get
        Set(value As Color)
            _borderColor = value
        End Set
    End Property
    Public Property BorderThickness() As Integer
        Get
            Return _borderThickness
        End Get
        Set(value As Integer)
            _borderThickness = value
        End Set
    End Property
    Public Property BorderOpacity() As Integer
        Get
            Return _borderOpacity
        End Get
        Set(value As Integer)
            _borderOpacity = value
        End Set
    End Property

    Public Property StartCap() As NordeNia.LineCapStyle
        Get
            Return _startCap
        End Get
        Set(value As NordeNia.LineCapStyle)
            _startCap = value
        End Set
    End Property
    Public Property EndCap() As NordeNia.LineCapStyle
        Get
            Return _endCap
        End Get
        Set(value As NordeNia.LineCapStyle)
            _endCap = value
        End Set
    End Property
    Public Property BorderDashStyle() As DashStyle
        Get
            Return _borderDashStyle
        End Get
        Set(value As DashStyle)
            _borderDashStyle = value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores into a ShapeLineCurve field, so the narrowing conversion fails at run time
    ''' for any other ShapeBase.
    ''' </summary>
    Public Property Shape As NordeNia.ShapeBase
        Get
            Return _objShape
        End Get
        Set(value As NordeNia.ShapeBase)
            _objShape = value
        End Set
    End Property
    Public Property StartTime() As Integer
        Get
            Return _startTime
        End Get
        Set(value As Integer)
            _startTime = value
        End Set
    End Property
    Public Property EndTime() As Integer
        Get
            Return _endTime
        End Get
        Set(value As Integer)
            _endTime = value
        End Set
    End Property
    Public Property ShadowColor() As Color
        Get
            Return _shadowColor
        End Get
        Set(value As Color)
            _shadowColor = value
        End Set
    End Property
    Public Property ShadowOpacity() As Integer
        Get
            Return _shadowOpacity
        End Get
        Set(value As Integer)
            _shadowOpacity = value
        End Set
    End Property
#End Region

    Private _g As Graphics
    ''' <summary>
    ''' Leaves _objShape Nothing and skips Init, so Preview does nothing on a form built this way.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Sub New(objShape As NordeNia.ShapeLineCurve)
        InitializeComponent()
        _objShape = objShape.Clone
        Text = $"{_objShape.GetType.Name} - {_objShape.Id}"

        _borderColor = _objShape.BorderColor
        _borderThickness = _objShape.BorderThickness
        _borderOpacity = _objShape.BorderOpacity
        _borderDashStyle = _objShape.BorderDashStyle

        _startTime = _objShape.FromSec
        _endTime = _objShape.ToSec

        'Shadow
        _shadowColor = objShape.ShadowColor
        _shadowOpacity = objShape.ShadowOpacity


        'Line Curve properties
        _startCap = objShape.StartCap
        _endCap = objShape.EndCap

        ' Runs after the fields are filled, because Preview calls inside Init push these fields
        ' onto the clone and would otherwise draw default values.
        Init(True)

    End Sub

    Private Sub Init(bSetValue As Boolean)
        ' The bitmap is sized to the picture box at this moment, and Preview draws into it in
        ' place.
        PicPreview.Image = New Bitmap(PicPreview.Width, PicPreview.Height)
        _g = Graphics.FromImage(PicPreview.Image)

        ' These ranges bound the values assigned below. A shape thickness above 20, or an opacity
        ' outside 0 to 255, makes those assignments throw.
        TrkBorderWidth.Minimum = 0
        TrkBorderWidth.Maximum = 20

        TrkBorderOpacity.Minimum = 0
        TrkBorderOpacity.Maximum = 255

        TrkShadowOpacity.Minimum = 0
        TrkShadowOpacity.Maximum = 255

        'Line cap
        CmbStartCap.Items.Clear()
        CmbEndCap.Items.Clear()

        ' Each enum member name goes into both cap lists. The SelectedIndexChanged handlers parse
        ' the chosen text back with Enum.Parse, so the list text must stay the plain member name.
        For Each enumCap In [Enum].GetValues(GetType(NordeNia.LineCapStyle))
            Dim cap = CType(enumCap, NordeNia.LineCapStyle)
            Dim capDescription = cap.ToString()
            CmbStartCap.Items.Add(capDescription)
            CmbEndCap.Items.Add(capDescription)
            Preview()
        Next

        For Each enumDash In [Enum].GetValues(GetType(DashStyle))
            Dim dash = CType(enumDash, DashStyle)
            Dim description = dash.ToString()
            CmbBorderStyle.Items.Add(description)
            Preview()
        Next

        If bSetValue Then

            TrkBorderOpacity.Value = _objShape.BorderOpacity
            TrkBorderWidth.Value = _objShape.BorderThickness
            TrkShadowOpacity.Value = _objShape.ShadowOpacity

            BtnShadowColor.BackColor = _objShape.ShadowColor
            BtnBorderColor.BackColor = _objShape.BorderColor

            ' Setting Text to a listed item selects it and fires SelectedIndexChanged, which
            ' parses this text with Enum.Parse. This works only while the description equals a
            ' member name.
            CmbBorderStyle.Text = Utilities.GetEnumDescription(_objShape.BorderDashStyle)

            CmbStartCap.Text = Utilities.GetEnumDescription(_objShape.StartCap)
            CmbEndCap.Text = Utilities.GetEnumDescription(_objShape.EndCap)

            ' The Integer converts implicitly to text. The change fires the shared TextChanged
            ' handler, which validates the pair.
            TxtStartTime.Text = _objShape.FromSec
            TxtEndTime.Text = _objShape.ToSec
        End If

    End Sub
    ''' <summary>
    ''' If the dialog is cancelled, the border color and the preview stay unchanged.
    ''' </summary>
    Private Sub BtnBorderColor_Click(sender As Object, e As EventArgs) Handles BtnBorderColor.Click
        Using objColorDialog As New ColorDialog
            If objColorDialog.ShowDialog() = DialogResult.OK Then
                _borderColor = objColorDialog.Color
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
        ' Enum.Parse returns an Object, which is converted implicitly to DashStyle on assignment.
        _borderDashStyle = [Enum].Parse(GetType(DashStyle), CmbBorderStyle.Text)
        Preview()
    End Sub

    Private Sub CmbStartCap_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbStartCap.SelectedIndexChanged
        _startCap = [Enum].Parse(GetType(NordeNia.LineCapStyle), CmbStartCap.Text)
        Preview()
    End Sub

    Private Sub CmbEndCap_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbEndCap.SelectedIndexChanged
        _endCap = [Enum].Parse(GetType(NordeNia.LineCapStyle), CmbEndCap.Text)
        Preview()
    End Sub


    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        ' Setting DialogResult on a modally shown form closes it with this result.
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        ' Both boxes are checked. If either has an error, the form stays open.
        If HasError(TxtStartTime) Or HasError(TxtEndTime) Then
            Return
        Else
            DialogResult = DialogResult.OK

        End If

    End Sub
    Private Function HasError(ByVal control As System.Windows.Forms.Control) As Boolean
        ' An error counts as present exactly when the provider holds non-empty text for the
        ' control, and only the time handler sets that text.
        Return Not String.IsNullOrEmpty(ErrProvider.GetError(control))
    End Function

    ''' <summary>
    ''' Shared by both boxes. Text that is not numeric, or a number past the Integer range, keeps
    ''' the last good value and shows no error.
    ''' A decimal is rounded to even on assignment, so "2.5" gives 2 and "3.5" gives 4.
    ''' </summary>
    Private Sub TxtStartTime_TextChanged(sender As Object, e As EventArgs) Handles TxtEndTime.TextChanged, TxtStartTime.TextChanged
        If Utilities.FitsInteger(TxtStartTime.Text) Then
            _startTime = TxtStartTime.Text
        End If

        If Utilities.FitsInteger(TxtEndTime.Text) Then
            _endTime = TxtEndTime.Text
        End If

        ' Clearing both boxes before the check means that fixing either box removes the message
        ' from both. For example, start 10 and end 5 flags both boxes; changing end to 12 clears
        ' both.
        ErrProvider.Clear()
        ' Equal times pass, and only a start strictly later than the end is flagged.
        If _startTime > _endTime Then
            ErrProvider.SetError(TxtStartTime, "Start time must not be greater than end time")
            ErrProvider.SetError(TxtEndTime, "Start time must not be greater than end time")
        End If
    End Sub

    Private Sub BtnShadowColor_Click(sender As Object, e As EventArgs) Handles BtnShadowColor.Click
        Using objColorDialog As New ColorDialog
            If objColorDialog.ShowDialog() = DialogResult.OK Then
                _shadowColor = objColorDialog.Color
                BtnShadowColor.BackColor = _shadowColor
                Preview()
            End If
        End Using
    End Sub


    Private Sub TrkShadowOpacity_Scroll(sender As Object, e As EventArgs) Handles TrkShadowOpacity.Scroll
        _shadowOpacity = TrkShadowOpacity.Value
        Preview()
    End Sub

    Private Sub Preview()
        If _objShape IsNot Nothing Then
            ' The inset is 10% of the width, converted to Integer, and is used on both axes. With
            ' a 200 by 100 box, x is 20 and the shape spans (20,20) to (180,80).
            Dim x As Integer = PicPreview.Width * 0.1

            _objShape.BorderColor = _borderColor
            _objShape.BorderOpacity = _borderOpacity
            _objShape.BorderThickness = _borderThickness
            _objShape.BorderDashStyle = _borderDashStyle

            _objShape.ShadowOpacity = _shadowOpacity
            _objShape.ShadowColor = _shadowColor

            _objShape.StartCap = _startCap
            _objShape.EndCap = _endCap

            ' Fits the shape between two diagonal corners inset by x, after all edited values have
            ' been copied onto it.
            _objShape.Apply(New Point(x, x), New Point(PicPreview.Width - x, PicPreview.Height - x))
            ' Uses a fresh Graphics that is disposed after each draw, and clears to white so
            ' earlier frames do not show through.
            Using g As Graphics = Graphics.FromImage(PicPreview.Image)
                g.SmoothingMode = SmoothingMode.AntiAlias
                g.Clear(Color.White)
                _objShape.Draw(g, 1.0F)
            End Using

            ' The image is changed in place, so the picture box has to be told to repaint.
            PicPreview.Invalidate()
        End If
    End Sub
End Class
