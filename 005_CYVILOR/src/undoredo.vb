''' <summary>
''' Keeps two bounded stacks of edit records, one for undo and one for redo, each holding at most
''' ten entries. Assigning to Undo or Redo pushes a record, and reading one pops the newest record
''' and resets its slot to the NoAction, -1, -1, empty-string sentinel. Callers check CanUndo or
''' CanRedo before reading, because a read at count zero indexes slot -1. MoveUedoData records a
''' fresh edit by emptying the redo stack before pushing onto undo.
''' </summary>
Public Class UndoRedo

    Friend Enum UndoRedoActions
        NoAction
        Input
        Clear
        Paste
        Cut
        Move
        NewPage
        DeletePage
    End Enum

    ''' <summary>
    ''' One recorded edit; an unused record has Page and Position at -1 and empty Data.
    ''' </summary>
    Friend Structure UndoData
        Friend Action As UndoRedoActions
        Friend Page As Integer
        Friend Position As Integer
        Friend Data As String
    End Structure

    Private _MaxUndoRedo As Integer = 10

    ''' <summary>
    ''' Number of stored undo records, from 0 to _MaxUndoRedo; the newest record sits at index minus
    ''' one.
    ''' </summary>
    Private _UndoIndex As Integer
    Private _RedoIndex As Integer

    ''' <summary>
    ''' The upper bound is _MaxUndoRedo, so 11 slots exist, but pushes only ever fill slots 0 to 9.
    ''' </summary>
    Private _Undo(_MaxUndoRedo) As UndoData
    Private _Redo(_MaxUndoRedo) As UndoData

    Friend Property Undo() As UndoData
        Get
            Dim rValue As UndoData

            rValue = _Undo(_UndoIndex - 1)

            With _Undo(_UndoIndex - 1)
                .Action = UndoRedoActions.NoAction
                .Page = -1
                .Position = -1
                .Data = ""
            End With

            If _UndoIndex > 0 Then
                _UndoIndex = _UndoIndex - 1
            End If

            Return rValue
        End Get

        Set(ByVal value As UndoData)

            ' When the stack is full, the oldest record is dropped: with 10 entries, slots 1..9
            ' shift to 0..8, the index drops to 9, the new record lands in slot 9 and the index
            ' returns to 10.
            If _UndoIndex >= _MaxUndoRedo Then
                For i As Integer = 0 To _MaxUndoRedo - 2
                    _Undo(i) = _Undo(i + 1)
                Next

                _UndoIndex = _UndoIndex - 1
            End If

            _Undo(_UndoIndex) = value

            If _UndoIndex < _MaxUndoRedo Then
                _UndoIndex = _UndoIndex + 1
            End If

        End Set
    End Property

    Friend Property Redo() As UndoData
        Get
            Dim rValue As UndoData

            rValue = _Redo(_RedoIndex - 1)

            With _Redo(_RedoIndex - 1)
                .Action = UndoRedoActions.NoAction
                .Page = -1
                .Position = -1
                .Data = ""
            End With

            If _RedoIndex > 0 Then
                _RedoIndex = _RedoIndex - 1
            End If

            Return rValue
        End Get
        Set(ByVal value As UndoData)

            If _RedoIndex >= _MaxUndoRedo Then
                For i As Integer = 0 To _MaxUndoRedo - 2
                    _Redo(i) = _Redo(i + 1)
                Next

                _RedoIndex = _RedoIndex - 1
            End If

            _Redo(_RedoIndex) = value

            If _RedoIndex < _MaxUndoRedo Then
                _RedoIndex = _RedoIndex + 1
            End If

        End Set
    End Property

    Public ReadOnly Property CanUndo() As Boolean
        Get
            Return _UndoIndex > 0
        End Get
    End Property

    Public ReadOnly Property CanRedo() As Boolean
        Get
            Return _RedoIndex > 0
        End Get
    End Property

    Friend Sub Clear()

        Me._UndoIndex = 0
        Me._RedoIndex = 0

        With Me
            For i As Integer = 0 To _MaxUndoRedo - 1
                Me._Undo(i).Action = UndoRedoActions.NoAction
                Me._Undo(i).Page = -1
                Me._Undo(i).Position = -1
                Me._Undo(i).Data = ""
                Me._Redo(i).Action = UndoRedoActions.NoAction
                Me._Redo(i).Page = -1
                Me._Redo(i).Position = -1
                Me._Redo(i).Data = ""
            Next
        End With
    End Sub


    Friend Sub MoveUedoData(ByVal argUndoData As UndoData)

        ' A new edit discards every redo record, so redo can no longer replay actions from before
        ' it.
        If Me._RedoIndex >= 0 Then
            For i As Integer = 0 To Me._RedoIndex - 1
                Me._Redo(i).Action = UndoRedoActions.NoAction
                Me._Redo(i).Page = -1
                Me._Redo(i).Position = -1
                Me._Redo(i).Data = ""
            Next

            If Me._RedoIndex > 0 Then
                Me._RedoIndex = 0
            End If
        End If

        Me.Undo = argUndoData

    End Sub

    ''' <summary>
    ''' Clear resets the index and fills slots 0 to 9 with sentinel records before first use.
    ''' </summary>
    Public Sub New()
        Me.Clear()
    End Sub

End Class
