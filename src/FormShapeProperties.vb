' Implements a dialog for editing a shape's fill and border look and its start and end times, with
' a live preview. A constructor either builds a new rectangle or works on the result of Clone on
' the given shape, then loads the fields and controls. The color buttons, trackbars and style list
' each write a private field and call Preview, which copies the fields onto the working shape and
' redraws it. Save closes with OK only while neither time box has an error, and the caller then
' reads the properties.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports NordeNia.NordeNia

Public Class FormShapeProperties

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Init runs while _objShape is still Nothing, so its Preview calls draw nothing; the
        ' rectangle is then built from the fields' default values.
        Init(False)
        _objShape = New ShapeRectangle(_fillColor, _fillOpacity, _borderColor, _borderThickness, _borderOpacity, _borderDashStyle)

    End Sub

    Sub New(objShape As ShapeBase)

        ' This call is required by the designer.
        InitializeComponent()

        ' The fields are filled before Init because Preview writes them back onto the shape; with
        ' defaults, the first preview would wipe the shape's real colors and widths.
        _objShape = objShape.Clone()
        _fillColor = _objShape.FillColor
        _fillOpacity = _objShape.FillOpacity
        _borderColor = _objShape.BorderColor
        _borderThickness = _objShape.BorderThickness
        _borderOpacity = _objShape.BorderOpacity
        _borderDashStyle = _objShape.BorderDashStyle
        _startTime = _objShape.FromSec
        _endTime = _objShape.ToSec

        ' Title shows the shape's type name and its Id.
        Me.Text = $"{_objShape.GetType.Name} - {_objShape.Id}"
        Init(True)
    End Sub

    Public Property FillColor As Color
        Get
            Return _fillColor
        End Get
        Set(value As Color)
            _fillColor = value

        End Set
    End Property

    Public Property BorderColor As Color
        Get
            Return _borderColor
        End Get
        Set(value As Color)
            _borderColor = value

        End Set
    End Property

    Public Property BorderThickness As Integer
        Get
            Return _borderThickness
        End Get
        Set(value As Integer)
            _borderThickness = value

        End Set
    End Property

    Public Property BorderOpacity As Integer
        Get
            Return _borderOpacity
        End Get
        Set(value As Integer)
            _borderOpacity = value

        End Set
    End Property

    Public Property FillOpacity As Integer
        Get
            Return _fillOpacity
        End Get
        Set(value As Integer)
            _fillOpacity = value
        End Set
    End Property

    Public Property BorderDashStyle As DashStyle
        Get
            Return _borderDashStyle
        End Get
        Set(value As DashStyle)
            _borderDashStyle = value
        End Set
    End Property

    Public Property Shape() As ShapeBase
        Get
            Return _objShape
        End Get
        Set(ByVal value As ShapeBase)
            _objShape = value
        End Set
    End Property

    Public Property StartTime As Integer
        Get
            Return _startTime
        End Get
        Set(value As Integer)
            _startTime = value
        End Set
    End Property

    Public Property EndTime As Integer
        Get
            Return _endTime
        End Get
        Set(value As Integer)
            _endTime = value
        End Set
    End Property


    ''' <summary>
    ''' Builds the preview bitmap at the picture box's size, sets trackbar ranges and the style
    ''' list, and, when bSetValue is True, loads the controls from _objShape.
    ''' </summary>
    Private Sub Init(bSetValue As Boolean)

        PicPreview.Image = New Bitmap(PicPreview.Width, PicPreview.Height)

        _g = Graphics.FromImage(PicPreview.Image)


        TrkBorderWidth.Minimum = 0
        TrkBorderWidth.Maximum = 20

        TrkBorderOpacity.Minimum = 0
        ' Opacities span 0–255 and width 0–20; assigning a Value outside these ranges throws, so a
        ' loaded shape must stay inside them.
        TrkBorderOpacity.Maximum = 255

        TrkFillOpacity.Minimum = 0
        TrkFillOpacity.Maximum = 255

        For Each dashStyle As DashStyle In [Enum].GetValues(GetType(DashStyle))
            Dim szDisplay As String = dashStyle.ToString()

            ' The list holds the enum names from ToString, which is the form Enum.Parse in
            ' CmbBorderStyle_SelectedIndexChanged reads back.
            CmbBorderStyle.Items.Add(szDisplay)

            Preview()
        Next


        If bSetValue Then

            ' Setting Value in code does not raise Scroll, so these assignments do not touch the
            ' fields.
            TrkBorderOpacity.Value = _objShape.BorderOpacity
            TrkBorderWidth.Value = _objShape.BorderThickness
            TrkFillOpacity.Value = _objShape.FillOpacity

            BtnBorderColor.BackColor = _objShape.BorderColor
            BtnFillColor.BackColor = _objShape.FillColor
            ' When the text equals one of the listed names, the combo selects it and
            ' SelectedIndexChanged parses it back into _borderDashStyle.
            CmbBorderStyle.Text = GetEnumDescription(_borderDashStyle)
            ' Setting Text raises TextChanged, which runs the start/end validation.
            TxtStartTime.Text = _objShape.FromSec
            TxtEndTime.Text = _objShape.ToSec

        End If

    End Sub

    Private Sub BtnFillColor_Click(sender As Object, e As EventArgs) Handles BtnFillColor.Click
        Using dlg As New ColorDialog

            ' On Cancel the color and preview stay unchanged.
            If dlg.ShowDialog() = DialogResult.OK Then

                _fillColor = dlg.Color
                BtnFillColor.BackColor = _fillColor

                Preview()
            End If
        End Using
    End Sub

    Private Sub BtnBorderColor_Click(sender As Object, e As EventArgs) Handles BtnBorderColor.Click
        Using dlg As New ColorDialog

            If dlg.ShowDialog() = DialogResult.OK Then
                _borderColor = dlg.Color
                BtnBorderColor.BackColor = _borderColor

                Preview()
            End If
        End Using
    End Sub

    Private Sub TrkBorderWidth_Scroll(sender As Object, e As EventArgs) Handles TrkBorderWidth.Scroll

        _borderThickness = TrkBorderWidth.Value

        Preview()

    End Sub

    Private Sub TrkFillOpacity_Scroll(sender As Object, e As EventArgs) Handles TrkFillOpacity.Scroll
        _fillOpacity = TrkFillOpacity.Value

        Preview()
    End Sub

    Private Sub TrkBorderOpacity_Scroll(sender As Object, e As EventArgs) Handles TrkBorderOpacity.Scroll
        _borderOpacity = TrkBorderOpacity.Value

        Preview()
    End Sub


    Private Sub Preview()

        If _objShape IsNot Nothing Then

            Dim iBorder As Integer

            ' The margin is a tenth of the width, converted to Integer by rounding: a
            ' 150-pixel-wide box gives 15, so the corners are (15,15) and (135, height-15).
            iBorder = PicPreview.Width * 0.1
            _objShape.FillOpacity = _fillOpacity
            _objShape.FillColor = _fillColor
            _objShape.BorderColor = _borderColor
            _objShape.BorderOpacity = _borderOpacity
            _objShape.BorderThickness = _borderThickness
            _objShape.BorderDashStyle = _borderDashStyle

            ' The same margin is taken off the height, so a tall box keeps equal insets on all
            ' sides.
            _objShape.Apply(New Point(iBorder, iBorder), New Point(PicPreview.Width - iBorder, PicPreview.Height - iBorder))

            Using g As Graphics = Graphics.FromImage(PicPreview.Image)
                g.SmoothingMode = SmoothingMode.AntiAlias
                ' Clearing to white removes the previous drawing before each redraw.
                g.Clear(Color.White)

                _objShape.Draw(g, 1.0F)

            End Using

            ' Drawing into the Image does not repaint the control by itself, so Invalidate forces
            ' it.
            PicPreview.Invalidate()
        End If

    End Sub

    Private Sub CmbBorderStyle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbBorderStyle.SelectedIndexChanged


        ' Enum.Parse returns Object, which is converted to DashStyle here.
        _borderDashStyle = [Enum].Parse(GetType(DashStyle), CmbBorderStyle.Text)
        Preview()

    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        ' Setting DialogResult closes a form shown with ShowDialog.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click

        ' Both boxes share one error text, set by the TextChanged handler; while it is present
        ' Save does nothing and the dialog stays open.
        If HasError(TxtStartTime) Or HasError(TxtEndTime) Then
            Exit Sub
        End If

        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' A non-empty error string on the control counts as an error.
    ''' </summary>
    Private Function HasError(ByVal control As Control) As Boolean
        Return Not String.IsNullOrEmpty(ErrProvider.GetError(control))
    End Function
    

    ''' <summary>
    ''' Handles both boxes, re-reading each one on every change so the comparison always uses both
    ''' current values.
    ''' </summary>
    Private Sub TxtStartTime_TextChanged(sender As Object, e As EventArgs) Handles TxtStartTime.TextChanged, TxtEndTime.TextChanged


        ' Text that is not numeric, or a number past the Integer range, keeps the last valid value.
        ' CInt rounds, so "2.5" becomes 2.
        If Utilities.FitsInteger(TxtStartTime.Text) Then
            _startTime = CInt(TxtStartTime.Text)
        End If

        If Utilities.FitsInteger(TxtEndTime.Text) Then
            _endTime = CInt(TxtEndTime.Text)
        End If


        ' All errors are cleared first so a fixed pair, such as start 5 and end 10, loses its
        ' earlier mark.
        ErrProvider.Clear()

        ' For start 10 and end 5 both boxes are flagged, which blocks Save; equal times are
        ' allowed.
        If _startTime > _endTime Then
            ErrProvider.SetError(TxtStartTime, "Start time must not be greater than end time")
            ErrProvider.SetError(TxtEndTime, "Start time must not be greater than end time")
        End If

    End Sub

    ''' <summary>
    ''' Working values edited by the controls; Preview copies the look fields onto _objShape, while
    ''' the times are only read back through StartTime and EndTime.
    ''' </summary>
    Private _fillColor As Color
    Private _borderColor As Color
    Private _borderThickness As Integer
    Private _borderOpacity As Integer
    Private _fillOpacity As Integer
    Private _borderDashStyle As DashStyle
    Private _startTime As Integer
    Private _endTime As Integer

    Private _objShape As ShapeBase
    Private _g As Graphics
End Class
