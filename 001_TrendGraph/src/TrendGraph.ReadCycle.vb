' Exposes the trend graph's settings and data as properties: display switches for each
' _degitalloop entry, the ControlFacilit, read-cycle values and flags, and one sample per series
' from _Graphdata. Setters store their value in a field or set flags on the loops directly.
Imports DigitalLoop.DigitalLoop

Partial Public Class TrendGraph
    Inherits System.Windows.Forms.UserControl     '<-トレンドグラフUserControl     

#Region "RSC   <<  ﾄﾚﾝﾄﾞｸﾞﾗﾌ初期設定値 >> "
#End Region

#Region "RSC   <<  変数宣言 >>"

#Region "ｶｰｿﾙ操作用"
#End Region

#Region "ｼﾋﾞｱｲｯﾌﾟｶｰｿﾙ用"
#End Region

#End Region

#Region "Method <<  プロパティ >>"
    Default Public WriteOnly Property SetTrendDisp(ByVal index As Integer) As Boolean
        Set(ByVal Value As Boolean)
            ' Both flags take the same value, so hiding a loop's trend value also disables that
            ' loop.
            Me._degitalloop(index).Enabled = Value
            Me._degitalloop(index).TrendValueVisible = Value
        End Set
    End Property

    Public WriteOnly Property SetControlFacilit() As ControlFacilit
        Set(ByVal value As ControlFacilit)
            _ControlF = value
        End Set
    End Property

    Public Property ReadCycleChange() As Boolean
        Get
            Return _ReadCycleChange
        End Get
        Set(ByVal value As Boolean)
            _ReadCycleChange = value
        End Set
    End Property

    Public WriteOnly Property SetLoop2Flg() As Boolean
        Set(ByVal value As Boolean)
            _Loop2Flg = value
            ' Clearing the flag disables entries 3 to 5, but setting it back to True only stores
            ' it and re-enables nothing.
            If _Loop2Flg = False Then
                Dim i As Integer
                For i = 3 To 5
                    _degitalloop(i).Enabled = False
                Next
            End If
        End Set
    End Property

    Public Property SetReadCycle() As UInteger
        Get

        End Get
        Set(ByVal value As UInteger)
            _ReadCycle = value
        End Set
    End Property

#End Region

#Region "Method  << データを渡す関数 >>"

    Public Property TuningGraphData(ByVal Count As Integer) As structGraphdata()

        Get

            Dim i As Integer

            ' Gathers the sample at Count from every series. For example, Count 10 gives
            ' TuningData(i) = _Graphdata(i)(10) for each i. The shared TuningData array itself is
            ' returned, so the next read overwrites what earlier callers hold.
            For i = 0 To UBound(TuningData)
                TuningData(i) = _Graphdata(i)(Count)
            Next

            Return TuningData

        End Get
        Set(ByVal value As structGraphdata())
            SetTuningGraphData(Count, value)
        End Set
    End Property


#End Region

End Class
