''' <summary>
''' 編集の履歴
''' </summary>
Public Class EditHistory

#Region "定数宣言"

    ''' <summary>
    ''' Caps the undo stack at 11 snapshots, so at most ten steps can be undone before the oldest
    ''' state is lost.
    ''' </summary>
    Const BUFFER_SIZE As Integer = 11

#End Region

#Region "変数"
    '実行済みの処理
    Private _undo As New Collections.ObjectModel.Collection(Of CYVILOR.TextProgramForm.TXTData)
    'undoした処理
    Private _redo As New Collections.ObjectModel.Collection(Of CYVILOR.TextProgramForm.TXTData)
#End Region

#Region "プロパティ"
    ''' <summary>undoできるかどうか</summary>
    Public ReadOnly Property CanUndo() As Boolean
        Get
            ' The top of the undo stack is always the current state, so stepping back needs at
            ' least one older entry beneath it.
            Return 1 < Me._undo.Count
        End Get
    End Property

    ''' <summary>redoできるかどうか</summary>
    Public ReadOnly Property CanRedo() As Boolean
        Get
            Return 0 < Me._redo.Count
        End Get
    End Property

#End Region

#Region "リセット"
    ''' <summary>
    ''' UnDoリセット
    ''' </summary>
    Public Sub UndoReset(ByVal objProgramData As CYVILOR.TextProgramForm.TXTData)
        Me._undo.Clear()
        Me._redo.Clear()
        ' Seeds the stack with the starting state; undo and redo read the last entry, so this call
        ' must come before them.
        Me._undo.Add(objProgramData)
    End Sub
#End Region

#Region "記録"
    ''' <summary>
    ''' 記録
    ''' </summary>
    ''' <param name="nowData">現在の編集データ</param>
    Public Sub push(ByVal nowData As CYVILOR.TextProgramForm.TXTData)
        Me._undo.Add(nowData)
        ' When a 12th entry arrives, the oldest is dropped and the next one becomes the floor.
        If BUFFER_SIZE < Me._undo.Count Then
            Me._undo.RemoveAt(0)
        End If
        ' A new edit discards the undone steps, since they no longer follow from it.
        Me._redo.Clear()
    End Sub
#End Region

#Region "undo"
    ''' <summary>
    ''' 元に戻す
    ''' </summary>
    Public Function undo() As CYVILOR.TextProgramForm.TXTData
        If Me.CanUndo Then
            Dim idx As Integer = Me._undo.Count - 1
            Me._redo.Add(Me._undo(idx))
            Me._undo.RemoveAt(idx)
        End If
        ' Returns the top entry even when no step was taken; for example, with [A, B], B moves to
        ' redo and A's clone comes back.
        Return Me._undo(Me._undo.Count - 1).Clone()
    End Function
#End Region

#Region "redo"
    ''' <summary>
    ''' 再度実行
    ''' </summary>
    Public Function redo() As CYVILOR.TextProgramForm.TXTData
        If Me.CanRedo Then
            Dim idx As Integer = Me._redo.Count - 1
            Me._undo.Add(Me._redo(idx))
            Me._redo.RemoveAt(idx)
        End If
        ' The last redo entry is always the most recently undone one, because undo appends there.
        Return Me._undo(Me._undo.Count - 1).Clone()
    End Function
#End Region

End Class
