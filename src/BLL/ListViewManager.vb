' Shows a list of shapes as rows of a WinForms ListView, one row per shape: its number, its type
' name, FromSec and ToSec, with the shape itself kept in the row's Tag. Add appends one row,
' Refresh rebuilds every row from a list, Update rewrites an existing row in place and Delete
' drops a row. All of them work on the one ListView given at construction or through the LstView
' property. Each row is colored from its shape, and its text color is Utilities.InvertColor of
' that same color.
Imports NordeNia.NordeNia

Namespace BLL
Public Class ListViewManager
    Private _lstView As ListView

    Public Sub New(ByVal lstView As ListView)
        Me._lstView = lstView
    End Sub

    Public Property LstView As ListView
        Get
            Return Me._lstView
        End Get
        Set(value As ListView)
            Me._lstView = value
        End Set
    End Property

    ''' <summary>
    ''' The row number is the shape's Index plus one, so Index 0 shows as "1". Line shapes take
    ''' their BorderColor as the row color and all other shapes take FillColor. The type column
    ''' drops every "Shape" from the type name, so ShapeLineCurve reads "LineCurve".
    ''' </summary>
    Sub Add(ByVal objShape As ShapeBase)
        Dim strShape As String = objShape.GetType.Name
        Dim objListItem As ListViewItem = Me._lstView.Items.Add(objShape.Index + 1)
        objListItem.Tag = objShape
        If strShape = "ShapeLine" OrElse strShape = "ShapeLineCurve" Then
            objListItem.BackColor = objShape.BorderColor
            objListItem.ForeColor = Utilities.InvertColor(objShape.BorderColor)
        Else
            objListItem.BackColor = objShape.FillColor
            objListItem.ForeColor = Utilities.InvertColor(objShape.FillColor)
        End If
        objListItem.SubItems.Add(strShape.Replace("Shape", ""))
        objListItem.SubItems.Add(objShape.FromSec)
        objListItem.SubItems.Add(objShape.ToSec)
    End Sub

    ''' <summary>
    ''' Clears the view first, then numbers rows 1, 2, 3 by position in the list rather than by each
    ''' shape's Index, so these numbers can differ from the ones Add and Update write.
    ''' </summary>
    Sub Refresh(ByVal arrShapes As List(Of ShapeBase))
        Me._lstView.Items.Clear()
        Dim strShape As String

        Dim i As Integer = 0

        Dim objListItem As ListViewItem

        For Each objShape As ShapeBase In arrShapes
            i += 1
            strShape = objShape.GetType.Name
            objListItem = Me._lstView.Items.Add(i)
            objListItem.Tag = objShape
            If strShape = "ShapeLine" OrElse strShape = "ShapeLineCurve" Then
                objListItem.BackColor = objShape.BorderColor
                objListItem.ForeColor = Utilities.InvertColor(objShape.BorderColor)
            Else
                objListItem.BackColor = objShape.FillColor
                objListItem.ForeColor = Utilities.InvertColor(objShape.FillColor)
            End If

            objListItem.SubItems.Add(strShape.Replace("Shape", ""))
            objListItem.SubItems.Add(objShape.FromSec)
            objListItem.SubItems.Add(objShape.ToSec)

        Next
    End Sub

    ''' <summary>
    ''' Does nothing when the shape is Nothing, and index must be an existing row position.
    ''' SubItems(0) is the row's own text, so the four columns are rewritten in the same layout that
    ''' Add builds.
    ''' </summary>
    Sub Update(ByVal objShape As ShapeBase, ByVal index As Integer)
        If Not objShape Is Nothing Then
            Dim strShape As String = objShape.GetType.Name
            Dim objListItem As ListViewItem = Me._lstView.Items(index)
            objListItem.Tag = objShape
            If strShape = "ShapeLine" OrElse strShape = "ShapeLineCurve" Then
                objListItem.BackColor = objShape.BorderColor
                objListItem.ForeColor = Utilities.InvertColor(objShape.BorderColor)
            Else
                objListItem.BackColor = objShape.FillColor
                objListItem.ForeColor = Utilities.InvertColor(objShape.FillColor)
            End If

            objListItem.SubItems(0).Text = objShape.Index + 1
            objListItem.SubItems(1).Text = objShape.GetType.Name.Replace("Shape", "")
            objListItem.SubItems(2).Text = objShape.FromSec
            objListItem.SubItems(3).Text = objShape.ToSec
        End If

    End Sub

    Sub Delete(ByVal item As ListViewItem)
        Me._lstView.Items.Remove(item)
    End Sub
End Class
End Namespace
