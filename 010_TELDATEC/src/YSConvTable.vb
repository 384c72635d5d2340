' Holds two read-only parameter conversion tables, one each for YS100 and YS80.
Imports YSSAddin

Partial Module YSConvTable
#Region " パラメータ変換テーブル "
	Public ReadOnly paraconv_table_YS100() As TS_PARACONV_TABLE
	Public ReadOnly paraconv_table_YS80() As TS_PARACONV_TABLE
#End Region
End Module
