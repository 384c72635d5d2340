' Declares a converter with untyped options, a file-listing method that returns Nothing, and
' Convert.
Imports YSSAddin
Imports System.IO

Partial Public Class YSC_Converter

	Property options() As Object
	Function GetFileList(ByVal path As String, ByVal ext As String, ByVal isRegister As Boolean) As String()
		Return Nothing
	End Function
	Function Convert() As Boolean

	End Function

End Class
