''' <summary>
''' Lets the user view and change the saved drawing defaults (font, border, fill, shadow and anchor
''' point settings) and the graphics acceleration flag. The constructor fills the font and dash
''' style lists, then copies each My.Settings value into a control. The controls hold the edited
''' values until Save copies them back, persists them and closes with OK. Colors are kept in the
''' buttons' BackColor, and Close writes nothing.
''' </summary>
Public Class FormOptions
    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Initiatlize()
    End Sub

    ''' <summary>
    ''' The lists must be filled first, since SelectedItem only matches an item already in Items.
    ''' Each saved track bar value must lie within that bar's Minimum and Maximum, or assigning
    ''' Value throws.
    ''' </summary>
    Private Sub Initiatlize()
        InitFonts()
        InitFontStyle()
        InitFontSize()

        For Each Style As Drawing2D.DashStyle In [Enum].GetValues(GetType(Drawing2D.DashStyle))
            Dim Description As String = Style.ToString()
            CmbBorderStyle.Items.Add(Description)
        Next

        ChkGraphicsHardwareAcceleration.Checked = My.Settings.GRAPHIC_CARD_ACCELERATOR
        TrkFontOpacity.Value = My.Settings.U_TEXT_FONT_OPACITY
        BtnFontColor.BackColor = My.Settings.U_TEXT_FONT_COLOR
        CmbFontName.SelectedItem = My.Settings.U_TEXT_FONT_NAME
        CmbFontSize.SelectedItem = My.Settings.U_TEXT_FONT_SIZE
        CmbFontStyle.SelectedItem = Utilities.GetEnumDescription(My.Settings.U_TEXT_FONT_STYLE)
        TrkBorderOpacity.Value = My.Settings.U_BORDER_OPACITY
        BtnBorderColor.BackColor = My.Settings.U_BORDER_COLOR
        CmbBorderStyle.Text = Utilities.GetEnumDescription(My.Settings.U_BORDER_DASH_STYLE)
        TrkBorderWidth.Value = My.Settings.U_BORDER_THICKNESS
        BtnFillColor.BackColor = My.Settings.U_FILL_COLOR
        TrkFillOpacity.Value = My.Settings.U_FILL_OPACITY
        BtnShadowColor.BackColor = My.Settings.U_SHADOW_COLOR
        TrkShadowOpacity.Value = My.Settings.U_SHADOW_OPACITY
        BtnAnchorPointColor.BackColor = My.Settings.U_ANCHOR_POINT_COLOR
        TrkAnchorPointBorderWidth.Value = My.Settings.U_ANCHOR_POINT_BORDER_THICKNESS
    End Sub

    Private Sub InitFonts()
        ' The collection is disposed once the family names are copied into the list.
        Using FontFamilies As New Drawing.Text.InstalledFontCollection
            For Each FontFamily As Drawing.FontFamily In FontFamilies.Families
                CmbFontName.Items.Add(FontFamily.Name)
            Next
        End Using
    End Sub

    Private Sub InitFontStyle()
        For Each FontStyle As Drawing.FontStyle In [Enum].GetValues(GetType(Drawing.FontStyle))
            CmbFontStyle.Items.Add(FontStyle.ToString())
        Next
    End Sub

    Private Sub InitFontSize()
        ' Steps grow coarser with size: 3 to 11 by one, 12 to 22 by two, 24 to 72 by four, giving
        ' 28 Integer entries.
        For Size As Integer = 3 To 11
            CmbFontSize.Items.Add(Size)
        Next
        For Size As Integer = 12 To 23 Step 2
            CmbFontSize.Items.Add(Size)
        Next
        For Size As Integer = 24 To 72 Step 4
            CmbFontSize.Items.Add(Size)
        Next
    End Sub


    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        My.Settings.GRAPHIC_CARD_ACCELERATOR = ChkGraphicsHardwareAcceleration.Checked
        My.Settings.U_TEXT_FONT_OPACITY = TrkFontOpacity.Value
        My.Settings.U_TEXT_FONT_COLOR = BtnFontColor.BackColor
        My.Settings.U_TEXT_FONT_NAME = CmbFontName.Text
        ' A size that is not a whole number, or none at all, keeps the saved size.
        Dim intFontSize As Integer
        If Integer.TryParse(CmbFontSize.Text, intFontSize) Then My.Settings.U_TEXT_FONT_SIZE = intFontSize
        ' VB passes the setting ByRef with copy-back, so the parsed style is stored; text naming
        ' no style leaves TryParse's result at the zero value, Regular, and that is stored.
        [Enum].TryParse(Of Drawing.FontStyle)(CmbFontStyle.Text, True, My.Settings.U_TEXT_FONT_STYLE)
        My.Settings.U_BORDER_OPACITY = TrkBorderOpacity.Value
        My.Settings.U_BORDER_COLOR = BtnBorderColor.BackColor
        ' As with the font style, unparsable text stores the zero dash style, Solid.
        [Enum].TryParse(Of Drawing2D.DashStyle)(CmbBorderStyle.Text, True, My.Settings.U_BORDER_DASH_STYLE)
        My.Settings.U_BORDER_THICKNESS = TrkBorderWidth.Value
        My.Settings.U_FILL_COLOR = BtnFillColor.BackColor
        My.Settings.U_FILL_OPACITY = TrkFillOpacity.Value
        My.Settings.U_SHADOW_COLOR = BtnShadowColor.BackColor
        My.Settings.U_SHADOW_OPACITY = TrkShadowOpacity.Value
        My.Settings.U_ANCHOR_POINT_COLOR = BtnAnchorPointColor.BackColor
        My.Settings.U_ANCHOR_POINT_BORDER_THICKNESS = TrkAnchorPointBorderWidth.Value
        My.Settings.Save()
        ' Setting DialogResult on a modal form closes it, so the caller sees OK only after the
        ' settings are saved.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub BtnFontColor_Click(sender As Object, e As EventArgs) Handles BtnFontColor.Click, BtnBorderColor.Click, BtnFillColor.Click, BtnShadowColor.Click, BtnAnchorPointColor.Click
        Using Pick = New ColorDialog
            If Pick.ShowDialog() = DialogResult.OK Then
                ' sender is whichever of the five buttons was clicked, so the chosen color lands
                ' on that button; a cancelled dialog leaves it unchanged.
                sender.backColor = Pick.Color
            End If
        End Using
    End Sub
End Class
