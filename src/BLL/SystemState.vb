' Keeps undo and redo history of the shape list as full snapshots, each made by cloning every
' shape. AddCurrentState pushes the current shapes and clears the redo list. Undo and Redo move
' the top snapshot between the two lists and hand back a fresh clone rather than the stored list.
' The first AddCurrentState is the baseline that Undo steps back to.
Imports NordeNia.NordeNia

Namespace BLL
Public Class SystemState
    Private _stackCapacity As Integer = 100
    Private _undoStackSize As Integer = 0
    Private _redoStackSize As Integer = 0
    Private _shapesUndo As List(Of List(Of ShapeBase)) = New List(Of List(Of ShapeBase))
    Private _shapesRedo As List(Of List(Of ShapeBase)) = New List(Of List(Of ShapeBase))

    Public Property UndoStackSize As Integer
        Get
            Return Me._undoStackSize
        End Get
        Set(value As Integer)
            Me._undoStackSize = value
        End Set
    End Property

    Public Property RedoStackSize As Integer
        Get
            Return Me._redoStackSize
        End Get
        Set(value As Integer)
            Me._redoStackSize = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing entries are skipped, so the copy can be shorter than the input.
    ''' </summary>
    Public Function CloneShapes(ByVal arrShapes As List(Of ShapeBase)) As List(Of ShapeBase)
        Dim list As New List(Of ShapeBase)
        For Each objShape As ShapeBase In arrShapes
            If Not objShape Is Nothing Then

                list.Add(objShape.Clone())
            End If
        Next

        Return list
    End Function

    ''' <summary>
    ''' The top of the undo list is the current state. A new edit ends what could be redone.
    ''' </summary>
    Public Sub AddCurrentState(ByVal arrShapes As List(Of ShapeBase))
        Dim shapesUndo As List(Of ShapeBase) = CloneShapes(arrShapes)
        _shapesRedo.Clear()
        _shapesUndo.Add(shapesUndo)
        ' Once 100 snapshots are held, the oldest is dropped and the count stays at the cap.
        If UndoStackSize < _stackCapacity Then
            UndoStackSize += 1
        Else
            _shapesUndo.RemoveAt(0)
        End If
    End Sub

    ''' <summary>
    ''' Needs at least two snapshots, because the top one is the current state. With A, B and C
    ''' recorded, it returns a copy of B and moves C to the redo list.
    ''' </summary>
    Public Function Undo() As List(Of ShapeBase)
        If _shapesUndo.Count <= 1 Then
            Return Nothing
        End If
        Dim shapesUndo As List(Of ShapeBase) = CloneShapes(_shapesUndo(_shapesUndo.Count - 2))
        _shapesRedo.Add(_shapesUndo(_shapesUndo.Count - 1))
        _shapesUndo.RemoveAt(_shapesUndo.Count - 1)
        UndoStackSize -= 1
        Return shapesUndo
    End Function

    ''' <summary>
    ''' Returns a copy of the last undone state and puts that state back on top of the undo list, so
    ''' after the example above it returns C.
    ''' </summary>
    Public Function Redo() As List(Of ShapeBase)
        If _shapesRedo.Count = 0 Then
            Return Nothing
        End If
        Dim shapesRedo As List(Of ShapeBase) = CloneShapes(_shapesRedo(_shapesRedo.Count - 1))
        _shapesUndo.Add(_shapesRedo(_shapesRedo.Count - 1))
        _shapesRedo.RemoveAt(_shapesRedo.Count - 1)
        UndoStackSize += 1
        Return shapesRedo
    End Function
End Class
End Namespace
