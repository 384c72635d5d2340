''' <summary>
''' One guide button of a check step (six per CheckItems), filled from the support file:
''' caption resource ID, function before communication, the register access, and the function
''' after communication.
''' </summary>
Public Class GuideButtonFunc
    Public NameID As String                         'ボタン名称のリソースID（空ならボタン非表示）
    Public BeforeCommFunc As Integer                '通信前処理番号
    Public CommFunction As New CommFunc             '通信処理（読込/書込/なし）
    Public AfterCommFunc As Integer                 '通信後処理番号
End Class
