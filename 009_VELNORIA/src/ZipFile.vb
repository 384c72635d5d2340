' Reads and writes an archive with a fixed layout: a 3-byte super header, then for each entry 30
' fixed bytes, the name and the compressed data. The constructors open the file, build a ZipWriter
' and a ZipReader on the same stream, and load the entry list. Every later method works on that
' list. Offsets into the stream are recomputed from the list by summing entry sizes, so the list
' order must match the file. Each method except Close relies on a successful constructor.
Imports System.IO
Imports System.Threading

Public Class ZipFile
    Dim zipEntries As List(Of ZipEntry)
    Dim thisReader As ZipReader
    Dim thisWriter As ZipWriter
    Dim baseStream As Stream
    Dim zipName As String

    Public Sub New(ByVal name As String, ByVal mode As System.IO.FileMode)
        Try
            Me.zipName = name
            ' The caller's FileMode decides whether the file is created, truncated or opened.
            baseStream = New FileStream(zipName, mode)
            thisWriter = New ZipWriter(baseStream)
            Call thisWriter.WriteSuperHeader(0, 6) 'writes the super header with 0 headers written
            Dim dot As Integer = zipName.LastIndexOf(".")
            Dim slash As Integer = zipName.LastIndexOf(Path.DirectorySeparatorChar)
            ' Passes the file name from the last path separator up to the dot, with the separator
            ' included. For example, "C:\a\proj.yss" gives Substring(4, 5) = "\proj". A name with
            ' no separator or no dot throws ArgumentOutOfRangeException, which this constructor
            ' does not catch.
            thisReader = New ZipReader(baseStream, zipName.Substring(slash, dot - slash))
            zipEntries = thisReader.GetAllEntries
        Catch ex As IOException
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' If opening fails (an IO error, or a name with no separator or no dot), the file is closed
    ''' and the exception is passed to the caller.
    ''' </summary>
    Public Sub New(ByVal name As String)
        Try
            Me.zipName = name
            baseStream = New FileStream(zipName, FileMode.Open)
            thisWriter = New ZipWriter(baseStream)
            Dim dot As Integer = zipName.LastIndexOf(".")
            Dim slash As Integer = zipName.LastIndexOf(Path.DirectorySeparatorChar)
            thisReader = New ZipReader(baseStream, zipName.Substring(slash, dot - slash))
            zipEntries = thisReader.GetAllEntries
        Catch ex As IOException
            Close()
            Throw
        Catch ex As ArgumentOutOfRangeException
            Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns the zero-based index of the first entry whose file name matches, or whose extension
    ''' matches when Extention is True. Case is ignored under the current UI culture. For example,
    ''' "Main.TXT" matches an entry named "src\main.txt". The result is -1 when there is no entry
    ''' list or no match.
    ''' </summary>
    Public Function CheckFileExists(ByVal fileName As String, Optional ByVal Extention As Boolean = False) As Integer
        Dim cultureInfo As System.Globalization.CultureInfo
        cultureInfo = System.Threading.Thread.CurrentThread.CurrentUICulture
        Dim extension As String
        Dim FName As String
        Dim ZipEntryExtension As String
        Dim ZipEntryFName As String
        Dim count As Integer = -1
        ZipEntryFName = ""
        ZipEntryExtension = ""

        FName = System.IO.Path.GetFileName(fileName)
        extension = System.IO.Path.GetExtension(fileName)

        If IsNothing(zipEntries) Then
            Return -1
        End If

        For Each entry As ZipEntry In zipEntries
            count += 1
            If Extention = False Then ' ファイルの場合
                ZipEntryFName = System.IO.Path.GetFileName(entry.Name)
                If ZipEntryFName.ToLower(cultureInfo).Equals(FName.ToLower(cultureInfo)) Then
                    Return count
                End If
            Else ' 拡張子の場合
                ZipEntryExtension = System.IO.Path.GetExtension(entry.Name)
                If ZipEntryExtension.ToLower(cultureInfo).Equals(extension.ToLower(cultureInfo)) Then
                    Return count
                End If
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Rejects the archive's own path, compared without case. Otherwise it writes the entry,
    ''' appends it to the list and rewrites the header count. More than 32767 entries makes the
    ''' Short conversion throw OverflowException.
    ''' </summary>
    Public Sub Add(ByVal fileName As String)
        Dim cultureInfo As System.Globalization.CultureInfo
        cultureInfo = System.Threading.Thread.CurrentThread.CurrentUICulture

        If fileName.ToLower(cultureInfo).Equals(Me.zipName.ToLower(cultureInfo)) Then
            Call ZipConstants.ShowError("Cannot add the current xip file")
        Else
            Dim newEntry As ZipEntry = New ZipEntry(fileName) 'create the file entry
            Call thisWriter.Add(newEntry) 'add it
            zipEntries.Add(newEntry)
            Call thisWriter.CloseHeaders(CType(zipEntries.Count, Short))
        End If
    End Sub

    ''' <summary>
    ''' Finds the start of entry index by summing the entries before it. For example, with entries
    ''' of name lengths 8 and 5 and compressed sizes 100 and 40, removing index 1 gives 3 + 30 + 8 +
    ''' 100 = 141. An index outside the list throws ArgumentOutOfRangeException from the list.
    ''' </summary>
    Public Sub Remove(ByVal index As Integer)
        Dim i As Integer
        Dim offset As Long = 3
        For i = 0 To index - 1
            offset += 30 + zipEntries(i).NameLength + zipEntries(i).CompressedSize
        Next
        Call thisWriter.Remove(offset, zipEntries(index))
        zipEntries.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' GetOffset takes a one-based position, hence index + 1. When the index is out of range, an
    ''' error is shown, nothing is extracted and strGetFileName keeps its value.
    ''' </summary>
    Public Sub Extract(ByVal index As Integer, ByVal path As String, Optional ByRef strGetFileName As String = "")
        If index >= zipEntries.Count OrElse index < 0 Then
            ZipConstants.ShowError("Argument out of rangeexception")
        Else
            thisReader.Extract(zipEntries(index), Me.GetOffset(index + 1), path)
            strGetFileName = System.IO.Path.GetFileName(zipEntries(index).Name)
        End If
    End Sub

    ''' <summary>
    ''' Extracts like Extract, but returns the target folder joined with the entry's file name. It
    ''' returns "" after showing an error for a bad index.
    ''' </summary>
    Public Function GetExtractFilename(ByVal index As Integer, ByVal path As String) As String
        If index >= zipEntries.Count OrElse index < 0 Then
            ZipConstants.ShowError("Argument out of rangeexception")
            Return ""
        Else
            thisReader.Extract(zipEntries(index), Me.GetOffset(index + 1), path)
            Return path & System.IO.Path.DirectorySeparatorChar & System.IO.Path.GetFileName(zipEntries(index).Name)
        End If
    End Function

    ReadOnly Property FileCount() As Integer
        Get
            Return zipEntries.Count
        End Get
    End Property

    ''' <summary>
    ''' Only the stream is closed. It does nothing when the stream was never created, for example
    ''' when the FileStream constructor itself failed.
    ''' </summary>
    Public Sub Close()
        If baseStream IsNot Nothing Then
            baseStream.Close()
        End If
    End Sub

    ''' <summary>
    ''' Takes a one-based position and returns the stream offset where that entry starts, or -1 past
    ''' the end. Position 1 gives 3. The sum is kept in an Integer, so an offset above
    ''' Integer.MaxValue throws OverflowException.
    ''' </summary>
    Private Function GetOffset(ByVal index As Integer) As Long
        If index > zipEntries.Count Then
            Return -1
        Else
            Dim offset As Integer = 3 '3 for Super header
            For i As Integer = 0 To index - 2
                Dim t As ZipEntry = CType(zipEntries(i), ZipEntry)
                offset += 30 + t.NameLength + t.CompressedSize ' 30 fixed length + name + size of file
            Next
            Return offset
        End If
    End Function
End Class
