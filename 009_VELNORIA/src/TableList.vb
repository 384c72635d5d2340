' Fills ListViewTableInfo, in details view, with a row for each file directly in the Table folder
' beside the executable that the shell returns an icon for. Each row shows the file name and its
' size in thousands of bytes. Each icon is fetched through shell32 SHGetFileInfo, copied into
' ImageList1 and then released, and the row's ImageIndex points at that copy.
Imports System.IO
Imports System.Runtime.InteropServices

Public Class TableList
    Public Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後に初期化を追加します。

    End Sub

    ''' <summary>
    ''' Only SHGFI_ICON is passed below, and the large-icon flag is zero, so the call returns the
    ''' large icon.
    ''' </summary>
    Private Const SHGFI_ICON As Integer = &H100      '//取得するアイコン
    Private Const SHGFI_LARGEICON As Integer = &H0  '//大きいアイコン
    Private Const SHGFI_SMALLICON As Integer = &H1  '//小さいアイコン
    ''' <summary>
    ''' Sequential layout with fixed 260- and 80-character strings matches the native buffer, and
    ''' Marshal.SizeOf(info) supplies its size as cbFileInfo.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
   Private Structure SHFILEINFO
        Public hIcon As IntPtr
        ' アイコンへのハンドル
        Public iIcon As IntPtr
        ' アイコンインデックス
        Public dwAttributes As Integer
        ' SFGAO_フラグ
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> _
        Public szDisplayName As String
        ' 表示名
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> _
        Public szTypeName As String
        ' 種類
    End Structure

    Private Declare Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr

    Private Declare Function DestroyIcon Lib "User32.dll" (ByVal hIcon As IntPtr) As Boolean

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim GetfilName() As String
        Dim i As Integer
        Dim ss() As String
        Dim MachCListVW As System.Windows.Forms.ListViewItem
        Dim FilePath As String = Path.GetDirectoryName(Application.ExecutablePath) & "\Table\"

        GetfilName = IO.Directory.GetFiles(FilePath, "*.*", IO.SearchOption.TopDirectoryOnly)
        ReDim ss(GetfilName.Length)
        i = 0
        Array.Copy(GetfilName, ss, GetfilName.Length)

        MachCListVW = New ListViewItem()
        ListViewTableInfo.Items.Clear()
        ListViewTableInfo.View = View.Details
        Dim info As SHFILEINFO
        Dim sizeUnit As String
        Dim hImage As IntPtr
        Dim ico As Icon
        Dim fi As FileInfo
        Dim lin1 As String()
        Dim FileSize As Long
        Dim Bmp As Image
        For idx As Integer = 0 To GetfilName.Length - 1

            info = New SHFILEINFO()
            ' With SHGFI_ICON the call fills info.hIcon and returns nonzero on success; a file for
            ' which it returns zero gets no row.
            hImage = SHGetFileInfo(ss(idx), 0, info, Marshal.SizeOf(info), SHGFI_ICON)
            sizeUnit = " KB"
            If Not hImage.Equals(IntPtr.Zero) Then
                fi = New FileInfo(GetfilName(idx))
                ' Size is bytes divided by 1000 and rounded to a whole number: 1499 bytes gives 1
                ' KB, 2600 gives 3 KB, and 500 bytes or less rounds to 0, which is shown as 1 KB.
                FileSize = fi.Length / 1000
                If FileSize = 0 Then
                    FileSize = 1
                End If
                ico = Icon.FromHandle(info.hIcon)
                Bmp = ico.ToBitmap()
                ' A copy: Bmp is disposed below, and Mono's ImageList keeps the image it is given (.NET copies it).
                ImageList1.Images.Add(CType(Bmp.Clone(), Image))
                lin1 = New String() {Path.GetFileName(GetfilName(idx)), FileSize.ToString & sizeUnit}
                ListViewTableInfo.Items.Add(New ListViewItem(lin1))
                ' i counts only files that got a row, while idx counts every file, so i, not idx,
                ' is the index of this new item.
                ListViewTableInfo.Items.Item(i).ImageIndex = i
                i = i + 1

                ' Icon.FromHandle does not take ownership of the handle, so disposing ico leaves
                ' it open; DestroyIcon releases the handle the shell created.
                ico.Dispose()
                DestroyIcon(info.hIcon)
                Bmp.Dispose()
            End If
        Next

    End Sub
End Class
