''' <summary>
''' Plain data holder pairing a name with an integer value, a GuideCommFunc type and a string.
''' </summary>
Public Class CommFunc       'Ver2用追加
    Public PNO_Name As String

    Public Value As Integer         '値無ければ意味なし

    Public Type As GuideCommFunc

    Public YValue As String = String.Empty   '後に意味を成す項目

End Class
