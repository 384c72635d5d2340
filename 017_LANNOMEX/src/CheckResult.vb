''' <summary>
''' Plain record of one check with public fields only: identifying and environment strings, a date,
''' integer results, two-dimensional Double arrays and Boolean selection flags; every array and
''' string stays Nothing until a caller assigns it.
''' </summary>
Public Class CheckResult
    Public Model As String
    Public CTL As String
    Public Results() As Integer
    Public X(,) As Double
    Public YSRev As String
    Public SerialCode As String
    Public MCU As String
    Public DCU As String
    Public [Date] As Date
    Public Author As String
    Public Temperature As String
    Public Humidity As String
    Public TAG1 As String
    Public TAG2 As String
    Public OperationTime As Single
    Public Y(,) As Double
    Public LCID As Integer
    Public Custom() As String
    Public Memo As String
    Public Y3TP As Integer
    Public YPercent(,) As Double
    Public SelectionItems() As Boolean
End Class
