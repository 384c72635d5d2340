' Hashes a string with MD5 into lowercase hex and compares a string against a stored hash.
Imports System.Text
Imports System.Security.Cryptography

Public Class md5

    Public Function getMd5Hash(ByVal input As String) As String

        Dim data As Byte()
        Using md5Hasher As New MD5CryptoServiceProvider()
            ' Encoding.Default is the machine's code page, so non-ASCII input may hash differently
            ' on another system.
            data = md5Hasher.ComputeHash(Encoding.Default.GetBytes(input))
        End Using

        Dim sBuilder As New StringBuilder
        Dim i As Integer

        ' Each of the 16 bytes becomes two lowercase hex digits, giving a 32-character string.
        For i = 0 To data.Length - 1
            sBuilder.Append(data(i).ToString("x2"))
        Next i

        Return sBuilder.ToString

    End Function 'GetMd5Hash

    Public Function verifyMd5Hash(ByVal input As String, ByVal hash As String) As Boolean
        ' Hash input string.
        Dim hashOfInput As String = getMd5Hash(input)

        ' Create a StringComparer an compare the hashes.
        Dim comparer As StringComparer = StringComparer.OrdinalIgnoreCase

        ' The comparison ignores case, so an uppercase stored hash still matches.
        If 0 = comparer.Compare(hashOfInput, hash) Then
            Return True
        Else
            Return False
        End If

    End Function
End Class
