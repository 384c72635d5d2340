''' <summary>
''' Shows a parts folder as a tree of part files and passes a chosen file to the host through
''' events. The caller sets the folder through GetPartsFilePath before the form loads. Load then
''' creates any missing folders in the fixed layout, starts watching the folder, and builds the
''' tree. For each file, the tree gets a short comment from the file header as its tooltip and the
''' full comment as its Tag. A left click or "change comment" opens the file and checks that the
''' kind stored in its first integer matches its extension, then raises PartsFileUse; otherwise it
''' shows a message. When watched files change, the expanded folders are saved in FileExpand and the
''' tree is rebuilt, so LoadPartsFile and the change handler depend on the same fixed node indices.
''' </summary>
Public Class PartsFileWindow

    ''' <summary>
    ''' Stores the folder that Load, the watcher and both path-rebuilding handlers use, so it must
    ''' be set before the form is shown.
    ''' </summary>
    Public WriteOnly Property GetPartsFilePath() As String
        Set(ByVal value As String)
            PartsPath = value
        End Set
    End Property
    ''' <summary>
    ''' Its last segment becomes the root node text. The click handlers cut it at its last
    ''' separator, so it needs at least one separator: with none, LastIndexOf gives -1 and Left
    ''' throws.
    ''' </summary>
    Private PartsPath As String
    ''' <summary>
    ''' Only PartsKind is filled in by this code, in PartsReadCheck, right before the struct is
    ''' passed out in PartsFileUse.
    ''' </summary>
    Private PartsStruct As YSSAddin.IYSS_Host.PartsStruct
    ''' <summary>
    ''' Keeps folder expansion across rebuilds. All flags start False, so the first load opens only
    ''' the root and Sheet.
    ''' </summary>
    Private FileExpand As PartsExpand

    ''' <summary>
    ''' Each name is used both as a folder name on disk and as a node text. PartsReadCheck compares
    ''' a parent node's text with DirProgram and DirPage to pick its message.
    ''' </summary>
    Private DirPage As String = "Page"
    Private DirProgram As String = "Program"
    Private DirSheet As String = "Sheet"
    Private DirSUB As String = "SUB"
    Private DirSSUB As String = "SSUB"
    Private DirCSCPR1 As String = "CSCPR1"
    Private DirCSCPR2 As String = "CSCPR2"
    Private DirSIMPR As String = "SIMPR"

    ''' <summary>
    ''' One flag per expandable folder node. There are no flags for the root or Sheet because
    ''' LoadPartsFile always expands those two.
    ''' </summary>
    Structure PartsExpand
        Dim SUB_Expand As Boolean       'ｺﾝﾎﾟﾈﾝﾄｼｰﾄSUBフォルダー展開
        Dim SSUB_Expand As Boolean      'ｺﾝﾎﾟﾈﾝﾄｼｰﾄSSUBフォルダー展開
        Dim CSCPR1_Expand As Boolean    'ｺﾝﾎﾟﾈﾝﾄｼｰﾄCSCPR1フォルダー展開
        Dim CSCPR2_Expand As Boolean    'ｺﾝﾎﾟﾈﾝﾄｼｰﾄCSCPR2フォルダー展開
        Dim SIMPR_Expand As Boolean     'ｺﾝﾎﾟﾈﾝﾄｼｰﾄSIMPRフォルダー展開
        Dim Page_Expand As Boolean      'ﾍﾟｰｼﾞフォルダー展開
        Dim Program_Expand As Boolean   'プログラムフォルダー展開
    End Structure

    ''' <summary>
    ''' Carries the file's kind, its full path, and True when the request came from the
    ''' comment-change menu.
    ''' </summary>
    Public Event PartsFileUse(ByVal PartsStruct As YSSAddin.IYSS_Host.PartsStruct, ByVal FilePath As String, ByVal ComFlg As Boolean)
    ''' <summary>
    ''' Receives the file name and the full comment kept in the node's Tag.
    ''' </summary>
    Public Event ShowCommentWindow(ByVal Filename As String, ByVal Comment As String)
    Public Event PartsCommentChange(ByVal FilePath As String)

    ''' <summary>
    ''' Turning off events here stops the Changed handler from rebuilding the tree while the form
    ''' closes.
    ''' </summary>
    Private Sub PartsFileWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'ウィンドウを閉じる時
        FileSystemWatcher1.EnableRaisingEvents = False
    End Sub

    Private Sub PartsFileWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '外部パーツパスをチェックして、なかったら作成する
        PartsDirCheck()

        ' Subdirectories are included so that changes inside the Sheet subfolders also reach
        ' FileSystemWatcher1_Changed.
        With Me.FileSystemWatcher1
            .Path = PartsPath
            .IncludeSubdirectories = True
            .EnableRaisingEvents = True
        End With

        'パーツファイルを読み込む
        LoadPartsFile()
    End Sub

    ''' <summary>パーツパスのディレクトリの確認と作成</summary>
    Private Sub PartsDirCheck()
        Dim str As String

        ' A new root gets all eight subfolders at once. An existing root gets only the ones that
        ' are missing, which repairs a layout where some folders were deleted.
        If My.Computer.FileSystem.DirectoryExists(PartsPath) = False Then 'パーツのパスが存在しなければ
            'パーツフォルダーとパーツコンポーネントフォルダー作成
            My.Computer.FileSystem.CreateDirectory(PartsPath)
            My.Computer.FileSystem.CreateDirectory(PartsPath & System.IO.Path.DirectorySeparatorChar & DirPage)
            My.Computer.FileSystem.CreateDirectory(PartsPath & System.IO.Path.DirectorySeparatorChar & DirProgram)
            My.Computer.FileSystem.CreateDirectory(PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet)
            My.Computer.FileSystem.CreateDirectory(PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & DirSUB)
            My.Computer.FileSystem.CreateDirectory(PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & DirSSUB)
            My.Computer.FileSystem.CreateDirectory(PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & DirCSCPR1)
            My.Computer.FileSystem.CreateDirectory(PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & DirCSCPR2)
            My.Computer.FileSystem.CreateDirectory(PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & DirSIMPR)
        Else
            ' For example, with PartsPath "D:\Y\Parts" this checks "D:\Y\Parts\Page".
            str = PartsPath & System.IO.Path.DirectorySeparatorChar & DirPage
            If My.Computer.FileSystem.DirectoryExists(str) = False Then My.Computer.FileSystem.CreateDirectory(str)
            str = PartsPath & System.IO.Path.DirectorySeparatorChar & DirProgram
            If My.Computer.FileSystem.DirectoryExists(str) = False Then My.Computer.FileSystem.CreateDirectory(str)
            str = PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet
            If My.Computer.FileSystem.DirectoryExists(str) = False Then My.Computer.FileSystem.CreateDirectory(str)
            str = PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & DirSUB
            If My.Computer.FileSystem.DirectoryExists(str) = False Then My.Computer.FileSystem.CreateDirectory(str)
            str = PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & DirSSUB
            If My.Computer.FileSystem.DirectoryExists(str) = False Then My.Computer.FileSystem.CreateDirectory(str)
            str = PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & DirCSCPR1
            If My.Computer.FileSystem.DirectoryExists(str) = False Then My.Computer.FileSystem.CreateDirectory(str)
            str = PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & DirCSCPR2
            If My.Computer.FileSystem.DirectoryExists(str) = False Then My.Computer.FileSystem.CreateDirectory(str)
            str = PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & DirSIMPR
            If My.Computer.FileSystem.DirectoryExists(str) = False Then My.Computer.FileSystem.CreateDirectory(str)
        End If
    End Sub

    ''' <summary>パーツファイルのコメントを取得</summary>
    ''' <param name="FPath">パーツファイル名</param>
    ''' <returns>コメント文字列</returns>
    Private Function GetPartsComment(ByVal FPath As String, ByRef AllComment As String) As String
        Dim comment As String = ""
        Dim br As IO.BinaryReader = Nothing
        ' The tooltip is limited to 40 bytes, which is 20 UTF-16 characters, while the full
        ' comment is not cut.
        Dim ReadCommentSize As Integer = 40
        Try
            ' The file is opened for reading only and shared, so a read-only or in-use file can
            ' still be read. Any other open error ends in the catch with both strings empty.
            br = New System.IO.BinaryReader(IO.File.Open(FPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))
            Dim SubComSize As Integer
            Dim buf As Byte() = Nothing
            Dim buf2 As Byte()
            'コメントサイズまでスキップ
            Dim ss As Integer
            Dim er As System.Text.Encoding = System.Text.Encoding.Unicode
            ' Header layout: an Int32 that PartsReadCheck reads as the part kind, 20 skipped
            ' bytes, then an Int32 comment size. The comment bytes therefore start at offset 28.
            br.ReadInt32()
            br.ReadBytes(20)
            ' Although the field is labelled as a character count, it is passed to ReadBytes as a
            ' byte count and decoded as UTF-16, so each character takes two of these bytes.
            SubComSize = br.ReadInt32  'Comment文字数
            If SubComSize > 0 Then
                'パーツファイルにコメント情報がある
                '全部読み込む
                If SubComSize >= ReadCommentSize Then
                    'サイズを可変に変更
                    ss = ReadCommentSize
                Else
                    ss = SubComSize
                End If
                buf2 = br.ReadBytes(SubComSize)
                AllComment = er.GetString(buf2)
                ' buf starts as Nothing, and ReDim Preserve makes it ss bytes long. If the file
                ' ends early and ReadBytes returns fewer than ss bytes, Array.Copy throws and the
                ' catch clears both strings.
                ReDim Preserve buf(ss - 1)
                Array.Copy(buf2, buf, ss)
                comment = er.GetString(buf)
            Else
                'パーツファイルにコメント情報がない
                comment = ""
                AllComment = ""
            End If
        Catch ex As Exception
            'エラーが発生しても何もしない
            comment = ""
            AllComment = ""
        Finally
            If Not IsNothing(br) Then
                br.Close()
            End If
            br = Nothing
        End Try
        ' The short text is returned for the tooltip; the full text goes back through AllComment.
        Return comment
    End Function

    ''' <summary>ファイルを読み込んで表示するメソッド</summary>
    Private Sub LoadPartsFile()
        ' Files starts with a single Nothing slot, and getfilelist fills or grows it only on a
        ' match. So Files(0) still being Nothing means the folder had no matching files. ReDim
        ' Files(0) resets it before each folder.
        Dim Files() As String = New String(0) {}
        Dim path, Comment, AllComment As String
        Dim count, i As Integer

        path = ""
        Comment = ""
        AllComment = ""

        ' Every rebuild starts from an empty tree. The fixed layout is root Nodes(0); under it
        ' Page 0, Program 1, Sheet 2; under Sheet SUB 0, SSUB 1, CSCPR1 2, CSCPR2 3, SIMPR 4. The
        ' expansion code and FileSystemWatcher1_Changed depend on this add order.
        TreeView1.Nodes.Clear()

        '外部パーツフォルダーをノードに登録
        Dim OutParts As String = System.IO.Path.GetFileName(PartsPath)
        TreeView1.Nodes.Add(OutParts)

        'ページのファイル一覧をノードに登録
        TreeView1.Nodes(0).Nodes.Add(DirPage)
        path = PartsPath & System.IO.Path.DirectorySeparatorChar & DirPage
        getfilelist(path, Files, "PPG")

        '取得した一覧をノードに登録
        If Not IsNothing(Files(0)) Then
            ' count is the index of the node just added; because the folder node starts empty, it
            ' always equals i.
            count = 0
            For i = 0 To Files.Length - 1
                'パーツファイルの説明文字列を取得
                Comment = GetPartsComment(path & System.IO.Path.DirectorySeparatorChar & Files(i), AllComment)
                TreeView1.Nodes(0).Nodes(0).Nodes.Add(Files(i))
                TreeView1.Nodes(0).Nodes(0).Nodes(count).ToolTipText = Comment
                ' Tag is set even when the comment is an empty string, so every file node has a
                ' non-Nothing Tag while folder nodes keep Nothing. ContextMenuStrip1_Opening
                ' relies on this difference.
                TreeView1.Nodes(0).Nodes(0).Nodes(count).Tag = AllComment
                count += 1
            Next
        End If

        'プログラムのファイル一覧をノードに登録
        TreeView1.Nodes(0).Nodes.Add(DirProgram)
        path = PartsPath & System.IO.Path.DirectorySeparatorChar & DirProgram

        ' Resets the list so names from the Page folder are not carried into this folder.
        ReDim Files(0)
        getfilelist(path, Files, "PPR")

        '取得した一覧をノードに登録
        If Not IsNothing(Files(0)) Then
            count = 0
            For i = 0 To Files.Length - 1
                'パーツファイルの説明文字列を取得
                Comment = GetPartsComment(path & System.IO.Path.DirectorySeparatorChar & Files(i), AllComment)
                TreeView1.Nodes(0).Nodes(1).Nodes.Add(Files(i))
                TreeView1.Nodes(0).Nodes(1).Nodes(count).ToolTipText = Comment
                TreeView1.Nodes(0).Nodes(1).Nodes(count).Tag = AllComment
                count += 1
            Next
        End If

        'シートコンポーネントフォルダー作成
        TreeView1.Nodes(0).Nodes.Add(DirSheet)

        'SUBシートのファイル一覧をノードに登録
        TreeView1.Nodes(0).Nodes(2).Nodes.Add(DirSUB)
        path = PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & DirSUB
        ReDim Files(0)
        getfilelist(path, Files, "SSU")

        '取得した一覧をノードに表示
        If Not IsNothing(Files(0)) Then
            count = 0
            For i = 0 To Files.Length - 1
                'パーツファイルの説明文字列を取得
                Comment = GetPartsComment(path & System.IO.Path.DirectorySeparatorChar & Files(i), AllComment)
                TreeView1.Nodes(0).Nodes(2).Nodes(0).Nodes.Add(Files(i))
                TreeView1.Nodes(0).Nodes(2).Nodes(0).Nodes(count).ToolTipText = Comment
                TreeView1.Nodes(0).Nodes(2).Nodes(0).Nodes(count).Tag = AllComment
                count += 1
            Next
        End If

        'SSUBシートのファイル一覧をノードに登録
        TreeView1.Nodes(0).Nodes(2).Nodes.Add(DirSSUB)
        path = PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & DirSSUB
        ReDim Files(0)
        getfilelist(path, Files, "SSS")

        '取得した一覧をノードに登録
        If Not IsNothing(Files(0)) Then
            count = 0
            For i = 0 To Files.Length - 1
                'パーツファイルの説明文字列を取得
                Comment = GetPartsComment(path & System.IO.Path.DirectorySeparatorChar & Files(i), AllComment)
                TreeView1.Nodes(0).Nodes(2).Nodes(1).Nodes.Add(Files(i))
                TreeView1.Nodes(0).Nodes(2).Nodes(1).Nodes(count).ToolTipText = Comment
                TreeView1.Nodes(0).Nodes(2).Nodes(1).Nodes(count).Tag = AllComment
                count += 1
            Next
        End If

        'シートコンポーネントフォルダーCSCPR1作成
        TreeView1.Nodes(0).Nodes(2).Nodes.Add(DirCSCPR1)
        path = PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & DirCSCPR1
        ReDim Files(0)
        getfilelist(path, Files, "1SC")

        '取得した一覧をノードに登録
        If Not IsNothing(Files(0)) Then
            count = 0
            For i = 0 To Files.Length - 1
                'パーツファイルの説明文字列を取得
                Comment = GetPartsComment(path & System.IO.Path.DirectorySeparatorChar & Files(i), AllComment)
                TreeView1.Nodes(0).Nodes(2).Nodes(2).Nodes.Add(Files(i))
                TreeView1.Nodes(0).Nodes(2).Nodes(2).Nodes(count).ToolTipText = Comment
                TreeView1.Nodes(0).Nodes(2).Nodes(2).Nodes(count).Tag = AllComment
                count += 1
            Next
        End If

        'シートコンポーネントフォルダーCSCPR2作成
        TreeView1.Nodes(0).Nodes(2).Nodes.Add(DirCSCPR2)
        path = PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & DirCSCPR2
        ReDim Files(0)
        getfilelist(path, Files, "2SC")

        '取得した一覧をノードに登録
        If Not IsNothing(Files(0)) Then
            count = 0
            For i = 0 To Files.Length - 1
                'パーツファイルの説明文字列を取得
                Comment = GetPartsComment(path & System.IO.Path.DirectorySeparatorChar & Files(i), AllComment)
                TreeView1.Nodes(0).Nodes(2).Nodes(3).Nodes.Add(Files(i))
                TreeView1.Nodes(0).Nodes(2).Nodes(3).Nodes(count).ToolTipText = Comment
                TreeView1.Nodes(0).Nodes(2).Nodes(3).Nodes(count).Tag = AllComment
                count += 1
            Next
        End If

        'シートコンポーネントフォルダーSIMPR作成
        TreeView1.Nodes(0).Nodes(2).Nodes.Add("SIMPR")
        ' This literal has the same value as DirSIMPR, so the node and the path match the folder
        ' PartsDirCheck creates.
        path = PartsPath & System.IO.Path.DirectorySeparatorChar & DirSheet & System.IO.Path.DirectorySeparatorChar & "SIMPR"
        ReDim Files(0)
        getfilelist(path, Files, "SSI")

        '取得した一覧をノードに登録
        If Not IsNothing(Files(0)) Then
            count = 0
            For i = 0 To Files.Length - 1
                'パーツファイルの説明文字列を取得
                Comment = GetPartsComment(path & System.IO.Path.DirectorySeparatorChar & Files(i), AllComment)
                TreeView1.Nodes(0).Nodes(2).Nodes(4).Nodes.Add(Files(i))
                TreeView1.Nodes(0).Nodes(2).Nodes(4).Nodes(count).ToolTipText = Comment
                TreeView1.Nodes(0).Nodes(2).Nodes(4).Nodes(count).Tag = AllComment
                count += 1
            Next
        End If

        ' HideSelection False keeps the selected node highlighted when the tree loses focus.
        TreeView1.Nodes(0).Expand()
        TreeView1.Nodes(0).Nodes(2).Expand()
        TreeView1.HideSelection = False

        'フォルダーの展開設定を反映する
        If FileExpand.Page_Expand = True Then
            'ﾍﾟｰｼﾞフォルダー展開
            TreeView1.Nodes(0).Nodes(0).Expand()
        End If

        ' These flags hold whatever FileSystemWatcher1_Changed recorded before the rebuild.
        If FileExpand.Program_Expand = True Then
            'プログラムフォルダー展開
            TreeView1.Nodes(0).Nodes(1).Expand()
        End If

        If FileExpand.SUB_Expand = True Then
            'ｺﾝﾎﾟﾈﾝﾄｼｰﾄSUBフォルダー展開
            TreeView1.Nodes(0).Nodes(2).Nodes(0).Expand()
        End If

        If FileExpand.SSUB_Expand = True Then
            'ｺﾝﾎﾟﾈﾝﾄｼｰﾄSSUBフォルダー展開
            TreeView1.Nodes(0).Nodes(2).Nodes(1).Expand()
        End If

        If FileExpand.CSCPR1_Expand = True Then
            'ｺﾝﾎﾟﾈﾝﾄｼｰﾄCSCPR1フォルダー展開
            TreeView1.Nodes(0).Nodes(2).Nodes(2).Expand()
        End If

        If FileExpand.CSCPR2_Expand = True Then
            'ｺﾝﾎﾟﾈﾝﾄｼｰﾄCSCPR2フォルダー展開
            TreeView1.Nodes(0).Nodes(2).Nodes(3).Expand()
        End If

        If FileExpand.SIMPR_Expand = True Then
            'ｺﾝﾎﾟﾈﾝﾄｼｰﾄSIMPRフォルダー展開
            TreeView1.Nodes(0).Nodes(2).Nodes(4).Expand()
        End If
    End Sub

    ''' <summary>指定された拡張子のファイル一覧を取得</summary>
    ''' <param name="CheckPath">一覧化したいパス</param>
    ''' <param name="FileList">取得した一覧を格納する変数</param>
    ''' <param name="Exte">拡張子</param>
    Private Sub getfilelist(ByVal CheckPath As String, ByRef FileList As String(), ByVal Exte As String)
        Dim FileNum As Integer = 0
        Dim i As Integer
        Dim dir_name As String = System.IO.Path.GetFileName(CheckPath)

        If System.IO.Directory.Exists(CheckPath) Then
            ' Only files directly in this folder are listed, so Sheet's subfolders are scanned by
            ' their own calls.
            Dim strs As String() = System.IO.Directory.GetFiles(CheckPath, "*", System.IO.SearchOption.TopDirectoryOnly)

            If strs.Length > 0 Then
                '読み込んできたファイル名の中で指定された拡張子があれば登録
                For i = 0 To strs.Length - 1
                    ' Compares the last three characters of the full path without regard to case,
                    ' so "a.ppg" matches "PPG". There is no dot test, so "aPPG" would match as
                    ' well.
                    If Microsoft.VisualBasic.Right(strs(i), 3).Equals(Exte, System.StringComparison.CurrentCultureIgnoreCase) Then
                        ' The list grows by one slot per match; the first match reuses the single
                        ' slot created by the caller.
                        ReDim Preserve FileList(FileNum)
                        ' Mid is 1-based and LastIndexOf is 0-based, so +2 lands just after the
                        ' separator. Example: "C:\P\a.PPG" has its last separator at index 4, and
                        ' Mid(..., 6) gives "a.PPG".
                        FileList(FileNum) = Mid(strs(i), strs(i).LastIndexOf(System.IO.Path.DirectorySeparatorChar) + 2)
                        FileNum += 1
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        Dim clickNode As TreeNode = e.Node
        Dim Ppath As String

        ' The node is selected on every button, so the right-click menu acts on the node that was
        ' clicked.
        TreeView1.SelectedNode = e.Node 'マウスクリックしたTreeNodeを選択する

        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' Drops the last segment of PartsPath and appends FullPath, which starts with that
            ' same segment. Example: "D:\Y\Parts" and "Parts\Page\a.PPG" become
            ' "D:\Y\Parts\Page\a.PPG".
            Ppath = Microsoft.VisualBasic.Left(PartsPath, PartsPath.LastIndexOf(System.IO.Path.DirectorySeparatorChar))
            Ppath = Ppath & System.IO.Path.DirectorySeparatorChar & clickNode.FullPath

            ' Only nodes with a dot after the first character are treated as files, so folder
            ' nodes are skipped.
            If clickNode.Text.IndexOf(".") > 0 Then PartsReadCheck(clickNode, Ppath)

        End If
    End Sub

    ''' <summary>パーツファイルが使用可能かチェック</summary>
    ''' <param name="node">選択したノードテキスト</param>
    ''' <param name="PPath">選択したパーツパス</param>
    ''' <param name="CommentChangeflg">コメント変更時はTrue</param>
    Private Sub PartsReadCheck(ByVal node As TreeNode, ByVal PPath As String, Optional ByVal CommentChangeflg As Boolean = False)

        Dim br As IO.BinaryReader = Nothing
        Dim canWrite As Boolean = False
        Dim MsgStr As String
        Dim result As MsgBoxResult
        Dim typestr As String = ""

        Try
            ' A missing file ends the method with no message; the Finally block still runs.
            If IO.File.Exists(PPath) = False Then Exit Sub

            Dim er As System.Text.Encoding = System.Text.Encoding.Unicode
            br = New System.IO.BinaryReader(IO.File.Open(PPath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite))

            'コンポーネント読み込み
            If br.BaseStream.Position < br.BaseStream.Length Then
                '種類セット
                PartsStruct.PartsKind = CType(br.ReadInt32(), YSSAddin.IYSS_Host.PartsKind)

                'パーツの種類をセット
                br.Close()
                ' Maps the stored kind to the extension getfilelist used for that folder. A kind
                ' not listed here leaves typestr empty, which never matches, so the message is
                ' shown.
                Select Case PartsStruct.PartsKind
                    Case YSSAddin.IYSS_Host.PartsKind.Page
                        typestr = "PPG"
                    Case YSSAddin.IYSS_Host.PartsKind.Program
                        typestr = "PPR"
                    Case YSSAddin.IYSS_Host.PartsKind.SheetCSCPR1
                        typestr = "1SC"
                    Case YSSAddin.IYSS_Host.PartsKind.SheetCSCPR2
                        typestr = "2SC"
                    Case YSSAddin.IYSS_Host.PartsKind.SheetSIMPR
                        typestr = "SSI"
                    Case YSSAddin.IYSS_Host.PartsKind.SheetSSub
                        typestr = "SSS"
                    Case YSSAddin.IYSS_Host.PartsKind.SheetSub
                        typestr = "SSU"
                End Select

                ' On a match the event is raised and Exit Sub skips the message. The Finally block
                ' closes the reader a second time, which has no effect.
                If Microsoft.VisualBasic.Right(node.Text, 3).Equals(typestr, System.StringComparison.CurrentCultureIgnoreCase) Then
                    'ファイル種類が同一
                    canWrite = True

                    'プロジェクトにパーツを登録する
                    RaiseEvent PartsFileUse(PartsStruct, PPath, CommentChangeflg)

                    Exit Sub
                End If
            End If

        Catch ex As Exception
            'どのような例外でも例外を投げない
            '保存できない例外はここで捕捉される
        Finally
            If Not IsNothing(br) Then
                br.Close()
            End If
            br = Nothing
        End Try

        ' Reached when the kinds do not match, when the file is empty, or after any caught
        ' exception. Every Sheet subfolder falls to the sheet message.
        If node.Parent.Text.Equals(DirProgram) = True Then
            MsgStr = My.Resources.MSG_Parts_Err_FileType_All
        ElseIf node.Parent.Text.Equals(DirPage) = True Then
            MsgStr = My.Resources.Msg_Parts_Err_FileType_Page
        Else
            MsgStr = My.Resources.Msg_Parts_Err_FileType_Sheet
        End If

        result = MsgBox(MsgStr, MsgBoxStyle.Information, Me.Text)
    End Sub

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' LoadPartsFile clears the tree, so the expanded state of the seven folder nodes is copied
    ''' into FileExpand first. These indices assume the tree has already been built by
    ''' LoadPartsFile.
    ''' </summary>
    Private Sub FileSystemWatcher1_Changed(ByVal sender As System.Object, ByVal e As System.IO.FileSystemEventArgs) Handles FileSystemWatcher1.Changed
        '見えているファイルに変更が加えられたとき
        '展開ノードの設定をFileExpandに記録する
        FileExpand.Page_Expand = TreeView1.Nodes(0).Nodes(0).IsExpanded
        FileExpand.Program_Expand = TreeView1.Nodes(0).Nodes(1).IsExpanded
        FileExpand.SUB_Expand = TreeView1.Nodes(0).Nodes(2).Nodes(0).IsExpanded
        FileExpand.SSUB_Expand = TreeView1.Nodes(0).Nodes(2).Nodes(1).IsExpanded
        FileExpand.CSCPR1_Expand = TreeView1.Nodes(0).Nodes(2).Nodes(2).IsExpanded
        FileExpand.CSCPR2_Expand = TreeView1.Nodes(0).Nodes(2).Nodes(3).IsExpanded
        FileExpand.SIMPR_Expand = TreeView1.Nodes(0).Nodes(2).Nodes(4).IsExpanded

        'ファイルを再読み込みにより設定を反映させる
        LoadPartsFile()
    End Sub

    ''' <summary>ツリーを開く</summary>
    Private Sub ExpandAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandAllToolStripMenuItem.Click
        Dim SelectedNode As TreeNode

        ' The selection is saved so it can be restored after ExpandAll, and TopNode scrolls it
        ' into view at the top.
        SelectedNode = TreeView1.SelectedNode
        TreeView1.ExpandAll()
        If Not IsNothing(SelectedNode) Then
            TreeView1.SelectedNode = SelectedNode
            TreeView1.TopNode = SelectedNode
        End If

    End Sub

    ''' <summary>ツリーを閉じる</summary>
    Private Sub CollapseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollapseAllToolStripMenuItem.Click
        ' The root is reopened so the three main folders stay visible after collapsing.
        TreeView1.CollapseAll()
        TreeView1.Nodes(0).Expand()
    End Sub

    ''' <summary>コメントを確認</summary>
    Private Sub PartsCommentCheckToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PartsCommentCheckToolStripMenuItem.Click
        ' The full comment comes from the node's Tag, and the dot test limits this to file nodes.
        If TreeView1.SelectedNode.Text.IndexOf(".") > 0 Then RaiseEvent ShowCommentWindow(TreeView1.SelectedNode.Text, TreeView1.SelectedNode.Tag.ToString)
    End Sub

    ''' <summary>右クリックのメニュー制御</summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        'デフォルトは使用不能
        PartsCommentChangeToolStripMenuItem.Enabled = False
        ' Both items start disabled and are enabled only for a node with a Tag, which
        ' LoadPartsFile sets on file nodes only.
        PartsCommentCheckToolStripMenuItem.Enabled = False

        If Not IsNothing(TreeView1.SelectedNode) Then 'ノードが選択状態かどうか
            If Not IsNothing(TreeView1.SelectedNode.Tag) Then
                'タグ情報があればコメントを持っているので使用可能にする
                PartsCommentChangeToolStripMenuItem.Enabled = True
                PartsCommentCheckToolStripMenuItem.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>コメントを変更</summary>
    Private Sub PartsCommentChangeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PartsCommentChangeToolStripMenuItem.Click
        Dim clickNode As TreeNode = TreeView1.SelectedNode

        ' Builds the path the same way as the click handler, then passes True so PartsFileUse
        ' reports ComFlg as True after the same kind check.
        Dim Ppath As String = Microsoft.VisualBasic.Left(PartsPath, PartsPath.LastIndexOf(System.IO.Path.DirectorySeparatorChar))
        Ppath = Ppath & System.IO.Path.DirectorySeparatorChar & clickNode.FullPath

        If TreeView1.SelectedNode.Text.IndexOf(".") > 0 Then PartsReadCheck(clickNode, Ppath, True)
    End Sub

End Class
