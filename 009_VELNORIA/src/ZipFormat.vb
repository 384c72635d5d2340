Imports System.IO
Imports System.IO.Compression
Imports System.Text

''' <summary>
''' Entries of the user-file container (.xip) that ZipFile reads and writes.
''' Layout: super header (Int16 entry count, 1 format byte), then per entry a 30-byte fixed header
''' (signature, version, flags, method, time, date, CRC-32, compressed size, size, name length,
''' extra length), the name and the Deflate-compressed data.
''' </summary>
Public Class ZipConstants
    Public Const SUPER_HEADER_SIZE As Integer = 3
    Public Const HEADER_SIZE As Integer = 30
    Public Const HEADER_SIGNATURE As Integer = &H4034B50
    Public Const VERSION As Short = 20
    Public Const METHOD_DEFLATE As Short = 8
    Public Shared ReadOnly NameEncoding As Encoding = Encoding.UTF8

    Public Shared Sub ShowError(ByVal msg As String)
        MessageBox.Show(msg, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>CRC-32 (IEEE) of the uncompressed data, kept in the entry header.</summary>
    Public Shared Function Crc32(ByVal data() As Byte) As UInteger
        Dim crc As UInteger = &HFFFFFFFFUI
        For Each b As Byte In data
            crc = crc Xor b
            For k As Integer = 0 To 7
                If (crc And 1UI) <> 0 Then
                    crc = (crc >> 1) Xor &HEDB88320UI
                Else
                    crc = crc >> 1
                End If
            Next
        Next
        Return Not crc
    End Function
End Class

''' <summary>One file in the container: its name and its compressed bytes.</summary>
Public Class ZipEntry
    Private _name As String
    Private _nameBytes() As Byte
    Private _data() As Byte
    Private _size As Integer
    Private _crc As UInteger
    Private _compressedSize As Integer
    Private _time As Date = Now

    ''' <summary>Reads and compresses the file; the entry keeps its file name only.</summary>
    Public Sub New(ByVal fileName As String)
        Dim raw() As Byte = File.ReadAllBytes(fileName)
        ' Only the bare file name is kept; the paths the host builds may mix "\" and "/".
        SetName(fileName.Substring(Math.Max(fileName.LastIndexOf("\"c), fileName.LastIndexOf("/"c)) + 1))
        _time = File.GetLastWriteTime(fileName)
        _size = raw.Length
        _crc = ZipConstants.Crc32(raw)
        Using ms As New MemoryStream()
            Using ds As New DeflateStream(ms, CompressionMode.Compress, True)
                ds.Write(raw, 0, raw.Length)
            End Using
            _data = ms.ToArray()
        End Using
        _compressedSize = _data.Length
    End Sub

    ''' <summary>Entry read back from a container header.</summary>
    Friend Sub New(ByVal nameBytes() As Byte, ByVal compressedSize As Integer, ByVal size As Integer, ByVal crc As UInteger)
        _nameBytes = nameBytes
        _name = ZipConstants.NameEncoding.GetString(nameBytes)
        _size = size
        _crc = crc
        _compressedSize = compressedSize
    End Sub

    Private Sub SetName(ByVal name As String)
        _name = name
        _nameBytes = ZipConstants.NameEncoding.GetBytes(name)
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property NameLength() As Integer
        Get
            Return _nameBytes.Length
        End Get
    End Property

    Public ReadOnly Property CompressedSize() As Integer
        Get
            Return _compressedSize
        End Get
    End Property

    ''' <summary>Writes the fixed header, the name and the compressed data.</summary>
    Friend Sub Write(ByVal w As BinaryWriter)
        Dim dosTime As Integer = (_time.Hour << 11) Or (_time.Minute << 5) Or (_time.Second \ 2)
        Dim dosDate As Integer = ((Math.Max(_time.Year, 1980) - 1980) << 9) Or (_time.Month << 5) Or _time.Day
        w.Write(ZipConstants.HEADER_SIGNATURE)
        w.Write(ZipConstants.VERSION)
        w.Write(CShort(0))
        w.Write(ZipConstants.METHOD_DEFLATE)
        w.Write(CUShort(dosTime))
        w.Write(CUShort(dosDate))
        w.Write(_crc)
        w.Write(_data.Length)
        w.Write(_size)
        w.Write(CUShort(_nameBytes.Length))
        w.Write(CShort(0))
        w.Write(_nameBytes)
        w.Write(_data)
    End Sub
End Class

''' <summary>Reads the entries of a container stream.</summary>
Public Class ZipReader
    Private ReadOnly _stream As Stream
    Private ReadOnly _archiveName As String

    Public Sub New(ByVal stream As Stream, ByVal archiveName As String)
        _stream = stream
        _archiveName = archiveName
    End Sub

    ''' <summary>
    ''' Reads every entry from just past the super header to the end of the stream (the count in
    ''' the super header is rewritten only when an entry is added).
    ''' </summary>
    Public Function GetAllEntries() As List(Of ZipEntry)
        Dim list As New List(Of ZipEntry)
        Dim pos As Long = ZipConstants.SUPER_HEADER_SIZE
        Dim r As New BinaryReader(_stream)
        Do While pos + ZipConstants.HEADER_SIZE <= _stream.Length
            _stream.Seek(pos, SeekOrigin.Begin)
            Dim entry As ZipEntry = ReadEntry(r)
            If entry Is Nothing Then Exit Do
            list.Add(entry)
            pos += ZipConstants.HEADER_SIZE + entry.NameLength + entry.CompressedSize
        Loop
        Return list
    End Function

    Private Function ReadEntry(ByVal r As BinaryReader) As ZipEntry
        If r.ReadInt32() <> ZipConstants.HEADER_SIGNATURE Then Return Nothing
        r.ReadBytes(2 + 2 + 2 + 2 + 2)             'version, flags, method, time, date
        Dim crc As UInteger = r.ReadUInt32()
        Dim csize As Integer = r.ReadInt32()
        Dim size As Integer = r.ReadInt32()
        Dim nlen As Integer = r.ReadUInt16()
        r.ReadUInt16()                              'extra length (always 0)
        Dim entry As New ZipEntry(r.ReadBytes(nlen), csize, size, crc)
        Return entry
    End Function

    ''' <summary>Decompresses the entry at offset into outDir, under its file name.</summary>
    Public Sub Extract(ByVal entry As ZipEntry, ByVal offset As Long, ByVal outDir As String)
        _stream.Seek(offset + ZipConstants.HEADER_SIZE + entry.NameLength, SeekOrigin.Begin)
        Dim packed() As Byte = New BinaryReader(_stream).ReadBytes(entry.CompressedSize)
        Using src As New MemoryStream(packed)
            Using ds As New DeflateStream(src, CompressionMode.Decompress)
                Using dst As New FileStream(Path.Combine(outDir, Path.GetFileName(entry.Name)), FileMode.Create)
                    ds.CopyTo(dst)
                End Using
            End Using
        End Using
    End Sub
End Class

''' <summary>Writes the super header and adds or removes entries of a container stream.</summary>
Public Class ZipWriter
    Private ReadOnly _stream As Stream

    Public Sub New(ByVal stream As Stream)
        _stream = stream
    End Sub

    Public Sub WriteSuperHeader(ByVal count As Short, ByVal format As Byte)
        _stream.Seek(0, SeekOrigin.Begin)
        Dim w As New BinaryWriter(_stream)
        w.Write(count)
        w.Write(format)
        w.Flush()
    End Sub

    ''' <summary>Appends the entry at the end of the stream.</summary>
    Public Sub Add(ByVal entry As ZipEntry)
        _stream.Seek(0, SeekOrigin.End)
        Dim w As New BinaryWriter(_stream)
        entry.Write(w)
        w.Flush()
    End Sub

    ''' <summary>Writes the entry count into the super header.</summary>
    Public Sub CloseHeaders(ByVal count As Short)
        _stream.Seek(0, SeekOrigin.Begin)
        Dim w As New BinaryWriter(_stream)
        w.Write(count)
        w.Flush()
    End Sub

    ''' <summary>Cuts the entry at offset out of the stream and moves the rest up.</summary>
    Public Sub Remove(ByVal offset As Long, ByVal entry As ZipEntry)
        Dim size As Long = ZipConstants.HEADER_SIZE + entry.NameLength + entry.CompressedSize
        Dim restLength As Long = _stream.Length - (offset + size)
        Dim rest(CInt(restLength) - 1) As Byte
        _stream.Seek(offset + size, SeekOrigin.Begin)
        _stream.Read(rest, 0, rest.Length)
        _stream.Seek(offset, SeekOrigin.Begin)
        _stream.Write(rest, 0, rest.Length)
        _stream.SetLength(offset + restLength)
        _stream.Flush()
    End Sub
End Class
