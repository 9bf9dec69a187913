' Lets the user edit a piece of text and its font family, size, style, color, opacity and
' alignment, with a preview in TxtMain. Fields start from My.Settings, or from the values given to
' the second constructor or to Init. The constructors fill the drop-down menus. Each menu or
' button handler changes one field and then calls UpdateUI, which rebuilds the font and applies
' everything to the text box. Closing always reports OK, so a caller reads the properties after
' ShowDialog returns.
Imports NordeNia.NordeNia

Public Class FormText
    ''' <summary>
    ''' Stays Nothing after the parameterless constructor until the first UpdateUI. The form owns
    ''' this font, since each UpdateUI disposes the one held here once the box has the new one.
    ''' </summary>
    Private _currentFont As Font
    Private _currentFontFamily As New FontFamily(My.Settings.U_TEXT_FONT_NAME)

    Private _currentFontSize As Integer = My.Settings.U_TEXT_FONT_SIZE

    Private _currentFontStyle As FontStyle = My.Settings.U_TEXT_FONT_STYLE

    Private _currentFontColor As Color = My.Settings.U_TEXT_FONT_COLOR

    ''' <summary>
    ''' Used as the alpha channel of the text color, so UpdateUI needs it within 0 to 255.
    ''' </summary>
    Private _currentFontOpacity As Integer = My.Settings.U_TEXT_FONT_OPACITY

    Private _currentText As String

    Private _currentFontAlign As TextAlign

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFonts()
        InitFontAlign()
        InitFontSize()
        InitFontStyle()

    End Sub

    Public Sub New(ByVal text As String, ByVal currentFontFamily As FontFamily, ByVal currentFontSize As Integer, ByVal currentFontStyle As FontStyle, ByVal currentFontColor As Color, ByVal currentFontOpacity As Integer, ByVal currentFontAlign As TextAlign)

        ' This call is required by the designer.
        InitializeComponent()

        _currentFontFamily = currentFontFamily
        _currentFontSize = currentFontSize
        _currentFontStyle = currentFontStyle
        _currentFontColor = currentFontColor
        _currentFontOpacity = currentFontOpacity

        _currentText = text
        _currentFont = New Font(_currentFontFamily, _currentFontSize, _currentFontStyle)
        _currentFontAlign = currentFontAlign

        InitFonts()
        InitFontAlign()
        InitFontSize()
        InitFontStyle()
        UpdateUI()
    End Sub
    ''' <summary>
    ''' These setters change only the stored value, and the text box stays as it is until a handler
    ''' calls UpdateUI, which also disposes whatever font is stored here at that point.
    ''' </summary>
    Public Property CurrentFont As Font
        Get
            Return _currentFont
        End Get
        Set(value As Font)
            _currentFont = value
        End Set
    End Property

    Public Property CurrentFontFamily As FontFamily
        Get
            Return _currentFontFamily
        End Get
        Set(value As FontFamily)
            _currentFontFamily = value
        End Set
    End Property

    Public Property CurrentFontSize As Integer
        Get
            Return _currentFontSize
        End Get
        Set(value As Integer)
            _currentFontSize = value
        End Set
    End Property

    Public Property CurrentFontStyle As FontStyle
        Get
            Return _currentFontStyle
        End Get
        Set(value As FontStyle)
            _currentFontStyle = value
        End Set
    End Property


    Public Property CurrentFontColor As Color
        Get
            Return _currentFontColor
        End Get
        Set(value As Color)
            _currentFontColor = value
        End Set
    End Property

    Public Property CurrentFontOpacity As Integer
        Get
            Return _currentFontOpacity
        End Get
        Set(value As Integer)
            _currentFontOpacity = value
        End Set
    End Property

    Public Property CurrentText As String
        Get
            Return _currentText
        End Get
        Set(value As String)
            _currentText = value
        End Set
    End Property

    Public Property CurrentTextAlign As TextAlign
        Get
            Return _currentFontAlign
        End Get
        Set(value As TextAlign)
            _currentFontAlign = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the whole state and redraws without touching the menus, so it suits a form whose
    ''' constructor already filled them.
    ''' </summary>
    Public Sub Init(
                    ByVal text As String,
                    ByVal currentFontFamily As FontFamily,
                    ByVal currentFontSize As Integer,
                    ByVal currentFontStyle As FontStyle,
                    ByVal currentFontColor As Color,
                    ByVal currentFontOpacity As Integer,
                    ByVal currentFontAlign As TextAlign
                    )

        _currentFontFamily = currentFontFamily
        _currentFontSize = currentFontSize
        _currentFontStyle = currentFontStyle
        _currentFontColor = currentFontColor
        _currentFontOpacity = currentFontOpacity

        _currentText = text
        _currentFont = New Font(_currentFontFamily, _currentFontSize, _currentFontStyle)
        _currentFontAlign = currentFontAlign

        UpdateUI()
    End Sub

    Private Sub InitFonts()
        Dim oInstalledFontCollection As New System.Drawing.Text.InstalledFontCollection()

        For Each family As FontFamily In oInstalledFontCollection.Families()
            ' One item per installed family, named so Font_Clicked can rebuild the family from the
            ' item text.
            BtnFont.DropDownItems.Add(family.Name, Nothing, AddressOf Font_Clicked)
        Next
    End Sub

    Private Sub InitFontAlign()
        For Each align As TextAlign In [Enum].GetValues(GetType(TextAlign))
            ' TOP_LEFT becomes "TOP LEFT" and then "Top Left"; FontAlign_Clicked reverses both
            ' steps to parse it back.
            Dim fontAlign As String = StrConv(align.ToString().Replace("_", " "), VbStrConv.ProperCase)
            BtnFontAlign.DropDownItems.Add(fontAlign, Nothing, AddressOf FontAlign_Clicked)

        Next
    End Sub

    Private Sub InitFontStyle()

        ' Only the single named styles are listed, so a combined style such as bold italic cannot
        ' be picked here.
        For Each style As FontStyle In [Enum].GetValues(GetType(FontStyle))

            BtnFontStyle.DropDownItems.Add(style.ToString(), Nothing, AddressOf FontStyle_Clicked)

        Next
    End Sub

    Private Sub InitFontSize()

        ' Steps grow with size: 3 to 11 by 1, 12 to 22 by 2 (23 is never reached), then 24 to 72
        ' by 4, giving 28 numeric items.
        For fs As Integer = 3 To 11
            ' The Integer becomes the item text, which FontSize_Clicked turns back into a number.
            BtnFontSize.DropDownItems.Add(fs, Nothing, AddressOf FontSize_Clicked)
        Next

        For fs As Integer = 12 To 23 Step 2
            BtnFontSize.DropDownItems.Add(fs, Nothing, AddressOf FontSize_Clicked)

        Next

        For fs As Integer = 24 To 72 Step 4
            BtnFontSize.DropDownItems.Add(fs, Nothing, AddressOf FontSize_Clicked)

        Next


        ' The last item opens a prompt for any size missing from the list.
        BtnFontSize.DropDownItems.Add("Custom Size", Nothing, AddressOf FontSizeCustom_Clicked)

    End Sub

    Private Sub FontAlign_Clicked(sender As Object, e As EventArgs)
        Dim text As String = CType(sender, ToolStripMenuItem).Text
        ' "Middle Center" becomes "MIDDLE_CENTER", matching the enum name exactly so Enum.Parse
        ' succeeds.
        Dim align As String = text.Replace(" ", "_").ToUpper()

        _currentFontAlign = [Enum].Parse(GetType(TextAlign), align)

        UpdateUI()
    End Sub

    Private Sub FontSizeCustom_Clicked(sender As Object, e As EventArgs)
        Dim fontSize As String = InputBox("Enter Font Size", "Font Size")
        ' Cancel returns an empty string, which fails IsNumeric and keeps the size, as does a size
        ' that is not above 0 or is past the Integer range. A decimal like "10.5" is rounded to an
        ' Integer (10).
        If Utilities.FitsInteger(fontSize) AndAlso CDbl(fontSize) > 0 Then
            _currentFontSize = fontSize
        End If
        UpdateUI()
    End Sub

    Private Sub FontStyle_Clicked(sender As Object, e As EventArgs)
        Dim btn As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        ' The item text is the enum name written by InitFontStyle, so the parse matches it
        ' exactly.
        _currentFontStyle = [Enum].Parse(GetType(FontStyle), btn.Text)
        UpdateUI()
    End Sub

    Private Sub Font_Clicked(sender As Object, e As EventArgs)
        Dim btn As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        _currentFontFamily = New FontFamily(btn.Text)
        UpdateUI()
    End Sub

    Private Sub FontSize_Clicked(sender As Object, e As EventArgs)
        Dim btn = DirectCast(sender, ToolStripMenuItem)
        ' Menu text such as "16" is converted to Integer on assignment.
        _currentFontSize = btn.Text
        UpdateUI()
    End Sub

    Private Sub UpdateUI()
        ' These fallbacks let UpdateUI run even when a caller passed no family.
        If _currentFontFamily Is Nothing Then
            _currentFontFamily = New FontFamily("arial")
        End If

        ' An Integer compared with Nothing is compared with 0, so a size of 0 becomes 12.
        If _currentFontSize = Nothing Then
            _currentFontSize = 12
        End If

        ' The font of the last update is let go once the box shows the new one.
        Dim objOldFont As Font = _currentFont
        _currentFont = New Font(_currentFontFamily, _currentFontSize, _currentFontStyle)

        ' The opacity is the alpha laid over the chosen color; Color.FromArgb rejects values
        ' outside 0 to 255.
        TxtMain.ForeColor = Color.FromArgb(_currentFontOpacity, _currentFontColor)
        TxtMain.Font = _currentFont
        If objOldFont IsNot Nothing Then objOldFont.Dispose()
        ' When the value differs, this raises TextChanged, which stores the same text back.
        TxtMain.Text = _currentText

    End Sub


    Private Sub BtnFontColor_Click(sender As Object, e As EventArgs) Handles BtnFontColor.Click

        Using cd As New ColorDialog()
            ' On cancel the color stays, yet UpdateUI still redraws.
            If cd.ShowDialog() = DialogResult.OK Then
                _currentFontColor = cd.Color
            End If
        End Using

        UpdateUI()
    End Sub

    Private Sub BtnOpacity_Click(sender As Object, e As EventArgs) Handles BtnOpacity.Click
        ' The dialog opens on the current opacity, and its Value is taken only on OK.
        Using form As New FormProperty(FormProperty.PropertyTypes.OPACITY, _currentFontOpacity)
            If form.ShowDialog() = DialogResult.OK Then

                _currentFontOpacity = form.Value
            End If
        End Using

        UpdateUI()
    End Sub

    Private Sub TxtMain_TextChanged(sender As Object, e As EventArgs) Handles TxtMain.TextChanged
        ' Captures typing, so CurrentText returns the edited text after the form closes.
        _currentText = TxtMain.Text
    End Sub

    Private Sub FormText_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Set on every close, including the window's close box, so the caller's ShowDialog returns
        ' OK however the form is closed.
        Me.DialogResult = DialogResult.OK

    End Sub
End Class
