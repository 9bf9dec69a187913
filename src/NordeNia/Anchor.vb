Namespace NordeNia
''' <summary>
''' Pairs a rectangle with an anchor point type, both kept as public fields set by the constructor.
''' </summary>
Public Structure Anchor
    Public objRectangle As Drawing.Rectangle
    Public Type As AnchorPointType

    Public Sub New(ByVal r As Rectangle, t As AnchorPointType)
        objRectangle = r
        Type = t
    End Sub
End Structure
End Namespace
