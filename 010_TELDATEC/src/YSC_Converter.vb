Imports YSSAddin
Imports YSSAddin.FUNCS
Imports YSSAddin.ITELDATEC
Imports System.IO

Partial Public Class YSC_Converter
	Implements IITELDATEC

	Property options() As TS_CONVERTER_OPTION Implements IITELDATEC.options
	''' <summary>
	''' Returns Nothing rather than an empty array, so callers must test for it.
	''' </summary>
	Function GetFileList(ByVal path As String, ByVal ext As String, ByVal isRegister As Boolean) As String() Implements IITELDATEC.GetFileList
		Return Nothing
	End Function
	Function Convert() As Boolean Implements IITELDATEC.Convert

	End Function

End Class
