' Keeps the drawing's shapes in z-order, so that each shape's Index must always equal its position
' in the list, and raises events so the view redraws after changes. Shapes with a non-empty
' ParentId belong to a network and are handled through the owning ShapeNetwork that GetNetwork
' finds among the top-level items. Adding, deleting, resizing and Update each record a snapshot of
' the whole list in a SystemState, which Undo and Redo later restore. WriteXml and Parse save and
' reload the list as "shape" elements in list order, so the stacking order survives a round trip.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Xml.XPath
Imports System.Xml

Namespace NordeNia
    Public Class Shapes
        Inherits List(Of ShapeBase)

        Public Event ShapeAdded(objShape As ShapeBase)
        Public Event ShapeDraw()
        Public Event ShapeDelete(ByVal index As Integer)
        Public Event Refresh()
        ''' <summary>
        ''' Holds the snapshot history that Undo and Redo read from. AddCurrentState is handed the
        ''' whole collection after each recorded edit.
        ''' </summary>
        Dim _state As New BLL.SystemState
        Public ReadOnly Property StartTime As Integer
            Get
                ' The value is recomputed on every read, so it reflects the current shapes. The
                ' cached field is overwritten rather than used.
                Me._intStart = Me.GetStartTime()
                Return Me._intStart
            End Get
        End Property
        Public ReadOnly Property EndTime As Integer
            Get
                Me._intEnd = Me.GetEndTime()
                Return Me._intEnd
            End Get
        End Property
        Dim _intStart As Integer
        Dim _intEnd As Integer

        Public Sub ClearShapes()
            MyBase.Clear()
        End Sub

        Private Function GetStartTime() As Integer
            ' Starts at MaxValue so the first shape always lowers it. For example, FromSec values
            ' 5, 3 and 8 give 3.
            Dim intStart As Integer = Integer.MaxValue

            For Each shp As ShapeBase In Me
                If intStart > shp.FromSec Then
                    intStart = shp.FromSec
                End If
            Next

            ' An empty list leaves MaxValue untouched, so it is reported as 0 instead.
            If intStart = Integer.MaxValue Then intStart = 0

            Return intStart
        End Function

        Private Function GetEndTime() As Integer
            ' For example, ToSec values 4 and 10 give 10. An empty list gives 0.
            Dim intEnd As Integer = 0

            For Each shp As ShapeBase In Me
                If intEnd < shp.ToSec Then
                    intEnd = shp.ToSec
                End If
            Next
            Return intEnd
        End Function

        'adds shape to shape container
        Public Sub AddShape(objShape As ShapeBase)
            ' The index is taken before Add, so with three shapes the new one gets Index 3,
            ' matching its position at the end.
            objShape.Index = MyBase.Count
            MyBase.Add(objShape)

            _state.AddCurrentState(Me)

            RaiseEvent ShapeAdded(objShape)
        End Sub

        'removal of a particular shape
        Public Sub DeleteShape(objShape As ShapeBase)
            If objShape IsNot Nothing Then
                ' A network member is removed through its network's RemoveNode, not from this
                ' list. Only top-level shapes are removed directly.
                If objShape.ParentId <> "" Then
                    Dim objNetwork As ShapeNetwork = GetNetwork(objShape.ParentId)
                    For k As Integer = 0 To objNetwork.Nodes.Count - 1
                        If objShape.Id = objNetwork.Nodes(k).Id Then
                            objNetwork.RemoveNode(objNetwork.Nodes(k))
                            Exit For
                        End If
                    Next
                Else
                    MyBase.Remove(objShape)
                End If

                ' Removal shifts later items down, so positions are renumbered to keep Index in
                ' step with the list.
                UpdateIndicies()

                _state.AddCurrentState(Me)

                ' The removed shape is no longer in the list and was not renumbered, so this
                ' reports its old position.
                RaiseEvent ShapeDelete(objShape.Index)
                RaiseEvent ShapeDraw()
            End If
        End Sub

        'to update indicies when a shapes order changes
        Private Sub UpdateIndicies()
            For i As Integer = 0 To MyBase.Count - 1
                MyBase.Item(i).Index = i
            Next
        End Sub

        ''' <summary>
        ''' Searches only the top-level items and returns the first whose Id matches. An empty id
        ''' returns Nothing without searching.
        ''' </summary>
        Public Function GetNetwork(ByVal strNetworkID As String) As ShapeNetwork
            If strNetworkID = "" Then Return Nothing
            Dim objNetwork As ShapeNetwork = Nothing
            For k As Integer = 0 To MyBase.Count - 1
                Dim objTemp As ShapeBase = MyBase.Item(k)
                If objTemp.Id = strNetworkID Then
                    objNetwork = objTemp
                    Return objNetwork
                End If
            Next
            Return objNetwork
        End Function

        'resizes a particular shape
        Public Sub ResizeShape(ByRef objShape As ShapeBase, objAnchorPoint As Anchor, ByVal objGraphics As Graphics, ByRef e As MouseEventArgs)
            ' An anchor of type None means no handle was grabbed, so nothing is resized and no
            ' snapshot is taken.
            If objAnchorPoint.Type <> AnchorPointType.None Then
                'cache current mouse position
                Dim objMouse As Point = e.Location
                If objShape.ParentId <> "" Then
                    'resize shape
                    objShape.Resize(objMouse, objAnchorPoint.Type, objGraphics)
                    Dim objNetwork As ShapeNetwork = GetNetwork(objShape.ParentId)
                    If objNetwork IsNot Nothing Then
                        ' After a member is resized, the network refreshes its connections. A
                        ' snapshot is recorded only when the parent network is found.
                        objNetwork.RefreshConnections()
                        _state.AddCurrentState(Me)
                    End If
                Else
                    objShape.Resize(e.Location, objAnchorPoint.Type, objGraphics)

                    _state.AddCurrentState(Me)
                End If
                RaiseEvent ShapeDraw()
            End If
        End Sub

        Public Sub MoveShape(ByRef objShape As ShapeBase, ByVal e As MouseEventArgs)
            If objShape IsNot Nothing Then
                Dim objMouse As Point = e.Location
                ' A top-level shape has an empty ParentId, so GetNetwork returns Nothing and the
                ' shape is moved directly. No snapshot is recorded here, unlike Update.
                Dim objNetwork As ShapeNetwork = GetNetwork(objShape.ParentId)
                If objNetwork IsNot Nothing Then
                    objNetwork.UpdateNodeLocation(objShape, objMouse)
                Else
                    objShape.MoveTo(objMouse)
                End If


                RaiseEvent ShapeDraw()
            End If
        End Sub

        Public Sub Update(objShape As ShapeBase)
            If objShape IsNot Nothing Then

                Dim objNetwork As ShapeNetwork = GetNetwork(objShape.ParentId)

                If objNetwork IsNot Nothing Then
                    ' Writes the shape, or its owning network, back into the slot named by its
                    ' Index. This depends on Index matching the list position.
                    MyBase.Item(objNetwork.Index) = objNetwork
                Else
                    MyBase.Item(objShape.Index) = objShape
                End If


                _state.AddCurrentState(Me)


                RaiseEvent ShapeDraw()
            End If
        End Sub

        Public Sub Undo()
            Dim lst = _state.Undo()
            If lst IsNot Nothing Then
                ' The whole contents are replaced by the restored list. If SystemState has nothing
                ' to return, the current shapes are left unchanged.
                ClearShapes()
                Me.AddRange(lst)
                ' Restored items may carry indexes from when they were captured, so they are
                ' renumbered to match their new positions.
                UpdateIndicies()
                RaiseEvent ShapeDraw()
            End If
        End Sub
        Public Sub Redo()
            Dim lst = _state.Redo()
            If lst IsNot Nothing Then
                ClearShapes()
                Me.AddRange(lst)
                UpdateIndicies()
                RaiseEvent ShapeDraw()
            End If
        End Sub

        Public Sub SendToBack(objShape As ShapeBase)
            If objShape IsNot Nothing Then
                Dim intNewIndex As Integer = 0
                Dim intOldIndex As Integer = objShape.Index

                ' Uses the shape's Index as its position. For example, with shapes A B C D,
                ' sending C back gives C A B D, and then all four are renumbered.
                MyBase.RemoveAt(intOldIndex)
                MyBase.Insert(intNewIndex, objShape)

                UpdateIndicies()

                RaiseEvent ShapeDraw()
                RaiseEvent Refresh()
            End If
        End Sub

        Public Sub SendBackward(objShape As ShapeBase)
            If objShape IsNot Nothing Then
                ' A shape already at the back, at index 0, stays put.
                If objShape.Index <> 0 Then
                    Dim intNewIndex As Integer = objShape.Index - 1
                    Dim intOldIndex As Integer = objShape.Index

                    MyBase.RemoveAt(intOldIndex)
                    MyBase.Insert(intNewIndex, objShape)


                    UpdateIndicies()


                    RaiseEvent ShapeDraw()
                    RaiseEvent Refresh()
                End If
            End If
        End Sub

        Public Sub BringForward(objShape As ShapeBase)
            If objShape IsNot Nothing Then
                ' A shape already at the front, at the last index, stays put.
                If objShape.Index >= Me.Count - 1 Then Return
                Dim intNewIndex As Integer = objShape.Index + 1
                Dim intOldIndex As Integer = objShape.Index

                MyBase.RemoveAt(intOldIndex)
                MyBase.Insert(intNewIndex, objShape)

                UpdateIndicies()


                RaiseEvent ShapeDraw()
                RaiseEvent Refresh()
            End If
        End Sub

        Public Sub BringFront(objShape As ShapeBase)
            If objShape IsNot Nothing Then
                ' The target is computed before removal. With 4 shapes it is 3, and after RemoveAt
                ' leaves 3 items, inserting at 3 appends the shape at the end.
                Dim intNewIndex As Integer = MyBase.Count - 1
                Dim intOldIndex As Integer = objShape.Index

                MyBase.RemoveAt(intOldIndex)
                MyBase.Insert(intNewIndex, objShape)

                UpdateIndicies()


                RaiseEvent ShapeDraw()
                RaiseEvent Refresh()
            End If
        End Sub

        Public Sub WriteXml(ByVal writer As XmlWriter)
            'iterate through shapes and save
            For Each objShape As ShapeBase In Me
                ' Each shape writes its own content inside a "shape" element. The list order gives
                ' the saved stacking order.
                writer.WriteStartElement("shape")
                objShape.WriteXml(writer)
                writer.WriteEndElement()
            Next
        End Sub

        Public Sub Parse(ByVal objNav As XPathNavigator)
            Dim objIt As XPathNodeIterator = objNav.Select("shape")

            Do While objIt.MoveNext
                Dim objShape As ShapeBase = Nothing

                ' The "type" attribute picks the concrete class. An unrecognised or missing type
                ' leaves objShape as Nothing, so that element is skipped.
                Select Case objIt.Current.GetAttribute("type", "")

                    Case "ShapeTrapezoid"
                        'new trapezoid shape
                        objShape = New ShapeTrapezoid
                        objShape.Parse(objIt.Current)

                    Case "ShapeCone"
                        'new cone shape
                        objShape = New ShapeCone
                        objShape.Parse(objIt.Current)

                    Case "ShapeLine"
                        'new line shape
                        objShape = New ShapeLine
                        objShape.Parse(objIt.Current)

                    Case "ShapeEllipse"
                        'new ellipse shape
                        objShape = New ShapeEllipse
                        objShape.Parse(objIt.Current)

                    Case "ShapeRectangle"
                        'new rectangle shape
                        objShape = New ShapeRectangle
                        objShape.Parse(objIt.Current)

                    Case "ShapeText"
                        'new text shape
                        objShape = New ShapeText
                        objShape.Parse(objIt.Current)
                    Case "ShapeLineCurve"
                        objShape = New ShapeLineCurve
                        objShape.Parse(objIt.Current)
                    Case "ShapeNetwork"
                        'new network shape
                        objShape = New ShapeNetwork
                        objShape.Parse(objIt.Current)
                End Select

                'add shape if exists
                If objShape IsNot Nothing Then
                    ' AddShape appends in document order, assigns the index, records a snapshot
                    ' and raises ShapeAdded for each parsed shape. Existing shapes are not cleared
                    ' first.
                    Me.AddShape(objShape)
                End If
            Loop
        End Sub
    End Class
End Namespace
