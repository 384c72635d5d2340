''' <summary>
''' 編集操作の履歴を保持する
''' クラス
''' </summary>
''' <remarks></remarks>
Friend Class EditHistory
    ''' <summary>
    ''' Caps the undo list at 11 snapshots: the current state plus ten earlier ones.
    ''' </summary>
    Private Const BUFFER_SIZE As Integer = 11

    Private _undoProgramData As New Collections.ObjectModel.Collection(Of ProgramData)
    Private _redoProgramdata As New Collections.ObjectModel.Collection(Of ProgramData)

    ''' <summary>
    ''' Stores a clone so that later edits to the caller's object do not change history; past the
    ''' cap the oldest entry is dropped, and any new edit discards the redo list.
    ''' </summary>
    Public Sub push(ByVal nowProgramData As ProgramData)
        _undoProgramData.Add(nowProgramData.Clone())
        If BUFFER_SIZE < _undoProgramData.Count Then
            _undoProgramData.RemoveAt(0)
        End If
        _redoProgramdata.Clear()
    End Sub

    ''' <summary>
    ''' The last undo entry is always the current state, so undoing needs at least two entries.
    ''' </summary>
    Public ReadOnly Property CanUndo() As Boolean
        Get
            Return 1 < _undoProgramData.Count
        End Get
    End Property
    ''' <summary>
    ''' Moves the current state to the redo list and returns a clone of the new top; after UndoReset
    ''' and two pushes, undo leaves two entries and returns the first push.
    ''' </summary>
    Public Function undo() As ProgramData
        If CanUndo Then
            Dim index As Integer = _undoProgramData.Count - 1
            _redoProgramdata.Add(_undoProgramData(index))
            _undoProgramData.RemoveAt(index)
        End If
        Return _undoProgramData(_undoProgramData.Count - 1).Clone()
    End Function

    Public ReadOnly Property CanRedo() As Boolean
        Get
            Return (0 < _redoProgramdata.Count)
        End Get
    End Property
    ''' <summary>
    ''' Reverses an undo by moving the newest redo entry back onto the undo list, then returns a
    ''' clone of it.
    ''' </summary>
    Public Function redo() As ProgramData
        If CanRedo Then
            Dim index As Integer = _redoProgramdata.Count - 1
            _undoProgramData.Add(_redoProgramdata(index))
            _redoProgramdata.RemoveAt(index)
        End If
        Return _undoProgramData(_undoProgramData.Count - 1).Clone()
    End Function

    ''' <summary>
    ''' Starts history over with one baseline snapshot, so CanUndo stays false until the next push.
    ''' </summary>
    Public Sub UndoReset(ByVal objProgramData As ProgramData)
        _undoProgramData.Clear()
        _redoProgramdata.Clear()
        _undoProgramData.Add(objProgramData.Clone())
    End Sub
End Class
