' Defines shared drawing types: a shape style bundling border and fill settings with a dash style
' and two line caps, and enums for text alignment, cap shapes and anchor points.
Imports System.Drawing.Drawing2D

Namespace NordeNia
    Public Structure ShapeStyle
        Public BorderThickness As Integer
        Public BorderOpacity As Integer
        Public BorderColor As Color
        Public FillOpacity As Integer
        Public FillColor As Color
        Public BorderDashStyle As DashStyle
        Public StartCap As LineCapStyle
        Public EndCap As LineCapStyle
    End Structure

    ''' <summary>
    ''' FormText turns each name into menu text by swapping underscores for spaces and parses it
    ''' back, so names must keep that form.
    ''' </summary>
    Public Enum TextAlign
        TOP_LEFT
        TOP_CENTER
        TOP_RIGHT

        MIDDLE_LEFT
        MIDDLE_CENTER
        MIDDLE_RIGHT

        BOTTOM_LEFT
        BOTTOM_CENTER
        BOTTOM_RIGHT
    End Enum

    Public Enum LineCapStyle
        None
        Arrow
        Round
        Square
    End Enum

    Public Enum AnchorPointType
        None

        LEFT
        CENTER
        RIGHT

        TOP_LEFT
        TOP_CENTER
        TOP_RIGHT

        BOTTOM_LEFT
        BOTTOM_CENTER
        BOTTOM_RIGHT

        FLEX_LEFT
        FLEX_CENTER
        FLEX_RIGHT

        FLEX_TOP_LEFT
        FLEX_TOP_RIGHT
        FLEX_BOTTOM_LEFT
        FLEX_BOTTOM_RIGHT


    End Enum
End Namespace
