''' <summary>
''' A dialog that edits one integer with a trackbar: the typed constructor picks a range and
''' caption, stores the start value, and UpdateUI pushes them into the labels and trackbar. Each
''' scroll or value change reads the trackbar back and refreshes; closing always reports OK, so
''' callers read Value afterwards.
''' </summary>
Public Class FormProperty
    Public Enum PropertyTypes
        OPACITY
        THICKNESS
        FONT_SIZE
    End Enum
    Private _propertyName As String = Nothing
    Private _value As Integer
    Private _min As Integer
    Private _max As Integer

    Public Property Value As Integer
        Get
            Return _value
        End Get
        Set(ByVal value As Integer)
            _value = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal sType As PropertyTypes, ByVal value As Integer)
        InitializeComponent()
        Select Case (sType)
            Case PropertyTypes.OPACITY
                InitOpacity()

            Case PropertyTypes.THICKNESS
                InitThickness()

            Case PropertyTypes.FONT_SIZE
                InitFontSize()

        End Select
        ' Assigned after the range is set; a value outside that range makes the trackbar
        ' assignment in UpdateUI throw.
        _value = value
        UpdateUI()
    End Sub

    Private Sub InitOpacity()
        _min = 0
        _max = 255
        _propertyName = "Opacity"
    End Sub

    Private Sub InitThickness()
        _min = 0
        _max = 20
        _propertyName = "Thickness"
    End Sub

    Private Sub InitFontSize()
        _min = 1
        _max = 200
        _propertyName = "Font Size"
    End Sub

    Private Sub UpdateUI()
        Me.Text = _propertyName
        LblPropertyType.Text = String.Format("{0}: {1}", _propertyName, _value)
        ' Pads to two digits, so a minimum of 1 shows as 01 while 200 stays 200.
        LblMinimum.Text = _min.ToString("00")
        LblMaximum.Text = _max.ToString("00")
        TrkValue.Minimum = _min
        TrkValue.Maximum = _max
        ' Assigning the value the trackbar already holds raises no ValueChanged, so the refresh
        ' from TrkValue_Scroll does not loop.
        TrkValue.Value = _value
    End Sub

    Private Sub FormProperty_FormClosing(ByVal sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub TrkValue_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrkValue.Scroll, TrkValue.ValueChanged
        _value = TrkValue.Value
        UpdateUI()
    End Sub
End Class
