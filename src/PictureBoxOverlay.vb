Imports System.Windows.Forms

''' <summary>
''' Tag is expected to hold the BLL.Frame that this thumbnail shows.
''' </summary>
Public Class PictureBoxOverlay
	Inherits PictureBox

	Private _overlay As Boolean = False
	Public Event SelectedFrame(objFrame As BLL.Frame)
	Private _strOverlayText As String

	Public Property OverlayText As String
		Get
			Return _strOverlayText
		End Get
		Set(value As String)
			_strOverlayText = value
		End Set
	End Property

	Public Sub New()
		' Double buffering stops the overlay from flickering on each repaint.
		SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.DoubleBuffer, True)
		AddHandler MouseEnter, AddressOf PictureBoxOverlay_MouseEnter
		AddHandler MouseLeave, AddressOf PictureBoxOverlay_MouseLeave
	End Sub


	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		MyBase.OnPaint(e)
		If _overlay Then
			Dim opacity As Integer = 128 ' Adjust the opacity level as needed
			Dim overlayColor As Color = Color.FromArgb(opacity, Color.Yellow)
			Using overlayBrush As New SolidBrush(overlayColor)
				e.Graphics.FillRectangle(overlayBrush, ClientRectangle)
			End Using

			If Not String.IsNullOrEmpty(_strOverlayText) Then
				' The font is 3% of the width, so a 200 px width gives size 6. Widths under 17
				' would give 0, which Font rejects, so the size is at least 1.
				Dim fontSize As Integer = Math.Max(1, 0.03 * ClientRectangle.Width)
				Using overlayFont As New Font("Calibri", fontSize, FontStyle.Italic Or FontStyle.Bold) ' Choose a suitable font
					Dim textSize = e.Graphics.MeasureString(_strOverlayText, overlayFont)

					' Calculate the coordinates to center the text
					Dim x As Single = (ClientRectangle.Width - textSize.Width) / 2
					Dim y As Single = (ClientRectangle.Height - textSize.Height) / 2

					' Draw the text using the calculated coordinates
					e.Graphics.DrawString(_strOverlayText, overlayFont, Brushes.Black, x, y)
				End Using
			End If
		End If
	End Sub

	Private Sub PictureBoxOverlay_MouseEnter(sender As Object, e As EventArgs)
		_overlay = True
		' The frame is reported on hover, not on click. A Tag that is not a Frame makes CType
		' throw.
		RaiseEvent SelectedFrame(CType(Tag, BLL.Frame))
		Invalidate() ' Refresh the control and paint the overlay
	End Sub

	Private Sub PictureBoxOverlay_MouseLeave(sender As Object, e As EventArgs)
		_overlay = False
		Invalidate() ' Refresh the control and remove the overlay
	End Sub

End Class
