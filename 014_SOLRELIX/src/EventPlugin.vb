' Acts as the host's add-in for editing event programs and keeps at most one editor form and one
' mock-event form, both created on demand. It forwards edit-menu commands to the editor and passes
' communication between the mock form and the host. When the editor is closed with unsaved
' changes, each triggered tab's preview image is refreshed by capturing its rich text box to a
' temporary bitmap, and then the user is asked whether to save. Saving copies the five tabs into a
' new EventData and raises EventDataFix, so the host decides whether the data is accepted. The
' size check before saving raises EventFileSave so the host serializes the data.
Imports System.Drawing
''' <summary>
''' Host must be assigned before ShowEventForm or BMPCapture is used, because both call through it.
''' </summary>
Public Class EventPlugin
Implements YSSAddin.ISOLRELIX
    '定数
    Private Const IMF_DUALFONT As Integer = &H80 'IMF_DUALFONT
    Private Const WM_USER As Integer = &H400 '&H400(hex) = 1024(Dec)
    Private Const EM_SETLANGOPTIONS As Integer = WM_USER + &H78 '使用する言語オプションの設定
    Private Const EM_GETLANGOPTIONS As Integer = WM_USER + &H79 '現在設定されている言語オプションの取得

    Public Const EM_LINESCROLL As Integer = &HB6
    Private _Activate_CommunicationForm As Boolean   'イベントプログラム変更時、通信フォームを前面表示するかの設定
    Private _host As YSSAddin.IYSS_Host
    Private _eventform As EventForm
    Private _MockEvent As MockEvent
    ''' <summary>
    ''' Set to True by ShowEventForm and back to False when the editor closes; IsRun reports it to
    ''' the host.
    ''' </summary>
    Private _isRun As Boolean = False     'イベントプログラム起動中フラグ
    ''' <summary>
    ''' Set to True by ShowMockEventForm and cleared only in MockEvent_FormClosed.
    ''' </summary>
    Private _isMockRun As Boolean = False 'モックイベントプログラム起動中フラグ
    Private _USE_PARA_VER As String 'TS_USER_OP.USE_PARA_VER
    ''' <summary>
    ''' Shared snapshot that is handed to both forms when they are created, and returned as is by
    ''' GetWorkData while no editor is open.
    ''' </summary>
    Private _eventdata As YSSAddin.ISOLRELIX.EventData
    Private _CommSet As YSSAddin.IYSS_Host.uCommSet
    Private Structure CommType 'データの個数＋データタイプ
        Friend Type As Integer    'データタイプ(定2行,ディスプレイ2行,制御量現在値,目標値,理想値,制御出力,制御出力1,制御出力2,ポジション指令値,ポジション現在値,動作切替第1設定値,動作切替第2設定値,動作切替第3設定値,動作切替第4設定値,動作切替第5設定値,動作切替第6設定値,動作切替第7設定値,動作切替第8設定値,ランプ第1～第16
        Friend AdrList() As _CommList
    End Structure
    Private Structure _CommList
        Public KeyName As String
        Public DRegNum As Integer
        Public DataType As YSSAddin.IYSS_Host.TE_PARA_TYPE
        Public Data As String
        Public nData As Integer
        Public DP As YSSAddin.IYSS_Host.TE_PARA_DP
        Public DP_Num As Integer
        Public PNo As Integer
        Public DRegNo As Integer
    End Structure
    Private MockDispNum As Integer
    ''' <summary>
    ''' When True, EventForm_FormClosing skips the preview refresh and the save prompt and closes
    ''' the editor directly.
    ''' </summary>
    Private blnForceEvtFormClose As Boolean  '「いいえ」の代わりに、イベントプログラムフォームを強制的に閉じる為のフラグ

    Private _IsActive As Boolean               'ｱｸﾃｨﾌﾞ状態
    ''' <summary>
    ''' Placeholder in CloseMsg4 that is replaced with the host's file name.
    ''' </summary>
    Private ReplaceName As String = "@Name@"  '言語リソースの置換え文字

    Private _ClearEnd As Boolean

    'ホストイベント
    Public Event EventFileSave(ByVal EventsData As YSSAddin.ISOLRELIX.EventData, ByRef data As Byte()) Implements YSSAddin.ISOLRELIX.EventFileSave
    Public Event RegisterWindowClose(ByVal sub_win As YSSAddin.IYSS_Host.TypeSubWindow, ByVal ChangeCloseFlag As Boolean) Implements YSSAddin.ISOLRELIX.RegisterWindowClose
    ''' <summary>
    ''' A handler must set blnDataFix to True to accept the data; otherwise FileDataSave reports
    ''' failure and the close is cancelled.
    ''' </summary>
    Public Event EventDataFix(ByVal EventsData As YSSAddin.ISOLRELIX.EventData, ByRef blnDataFix As Boolean) Implements YSSAddin.ISOLRELIX.EventDataFix
    Public Event CommRequest(ByVal CommRequest As YSSAddin.IYSS_Host.uCommRequest) Implements YSSAddin.ISOLRELIX.CommRequest
    Public Event MockEventForm_FormClosed() Implements YSSAddin.ISOLRELIX.MockEventForm_FormClosed
    Public Event ChangedUndoRedo(ByVal bCanUndo As Boolean, ByVal bCanRedo As Boolean) Implements YSSAddin.ISOLRELIX.ChangedUndoRedo

    'アセンブリウィンドウタイプの名前
    Public ReadOnly Property Description() As String Implements YSSAddin.ISOLRELIX.Description
        Get
            ' The assembly must carry an AssemblyTitleAttribute; without one, attr is Nothing and
            ' reading Title throws.
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim attr As System.Reflection.AssemblyTitleAttribute = DirectCast(System.Attribute.GetCustomAttribute( _
            asm, GetType(System.Reflection.AssemblyTitleAttribute)), System.Reflection.AssemblyTitleAttribute)
            Return attr.Title
        End Get
    End Property

    'Host設定
    Public Property Host() As YSSAddin.IYSS_Host Implements YSSAddin.ISOLRELIX.Host
        Get
            Return _host
        End Get
        Set(ByVal Value As YSSAddin.IYSS_Host)
            _host = Value
        End Set
    End Property
    'ファイル名設定
    Public ReadOnly Property Name() As String Implements YSSAddin.ISOLRELIX.Name
        Get
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            ' Returns only the module's file name, for example a name ending in ".dll", not its
            ' full path.
            Return asm.ManifestModule.Name
        End Get
    End Property
    'バージョン設定
    Public ReadOnly Property Version() As String Implements YSSAddin.ISOLRELIX.Version
        Get
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim asmVer As System.Version = asm.GetName().Version
            Return asmVer.ToString()
        End Get
    End Property
    'イベント起動中かを返す
    Public ReadOnly Property IsRun() As Boolean Implements YSSAddin.ISOLRELIX.IsRun
        Get
            Return _isRun
        End Get
    End Property
    'パラメータ設定適用時のバージョン設定
    Public Property USE_PARA_VER() As String Implements YSSAddin.ISOLRELIX.USE_PARA_VER
        Get
            Return _USE_PARA_VER
        End Get
        Set(ByVal Value As String)
            _USE_PARA_VER = Value
        End Set
    End Property
    'イベントデータ設定
    Public Property EventsData() As YSSAddin.ISOLRELIX.EventData Implements YSSAddin.ISOLRELIX.EventsData
        Get
            Return _eventdata
        End Get
        Set(ByVal Value As YSSAddin.ISOLRELIX.EventData)
            _eventdata = Value
        End Set
    End Property

    'ｱｸﾃｨﾌﾞ状態を取得/設定する
    Public Property isActive() As Boolean Implements YSSAddin.ISOLRELIX.isActive
        Get
            Return _IsActive
        End Get
        Set(ByVal Value As Boolean)
            _IsActive = Value
        End Set
    End Property

    'モックイベント起動中かを返す
    Public ReadOnly Property IsMockEventRun() As Boolean Implements YSSAddin.ISOLRELIX.IsMockEventRun
        Get
            Return _isMockRun
        End Get
    End Property


    'Editメニュー
    'コピー
    Public Sub Copy() Implements YSSAddin.ISOLRELIX.Copy
        ' Each edit command does nothing while no editor form exists.
        If Not IsNothing(_eventform) Then
            _eventform.CopyClick()
        End If
    End Sub
    '切り取り
    Public Sub Cut() Implements YSSAddin.ISOLRELIX.Cut
        If Not IsNothing(_eventform) Then
            _eventform.CutClick()
        End If
    End Sub
    '貼り付け
    Public Sub Paste() Implements YSSAddin.ISOLRELIX.Paste
        If Not IsNothing(_eventform) Then
            _eventform.PasteClick()
        End If
    End Sub
    'やり直し
    Public Sub Redo() Implements YSSAddin.ISOLRELIX.Redo
        If IsNothing(_eventform) Then
            Return
        End If
        _eventform.RedoClick()
    End Sub
    '元に戻す
    Public Sub Undo() Implements YSSAddin.ISOLRELIX.Undo
        If IsNothing(_eventform) Then
            Return
        End If
        _eventform.UndoClick()
    End Sub
    '変更通知
    Public Sub Saved() Implements YSSAddin.ISOLRELIX.Saved
        If Not IsNothing(_eventform) Then
            ' Clearing Modified means a later close does not prompt to save.
            _eventform.Modified = False
        End If
    End Sub
    Public Sub ChangeInputMode(ByVal InputMode As Boolean) Implements YSSAddin.ISOLRELIX.ChangeInputMode
        If Not IsNothing(_eventform) Then
            _eventform.InputMode = InputMode
        End If
    End Sub
    'イベントプログラムメインフォーム表示
    Public Sub ShowEventForm() Implements YSSAddin.ISOLRELIX.ShowEventForm
        ' The flag is raised even when the form already exists, so repeated calls leave it True.
        _isRun = True
        If IsNothing(_eventform) Then 'まだフォームがない
            '登録ウィンドウの表示
            Host.ShowRegisterWindow()

            _eventform = New EventForm()
            ' The closing handler runs the save prompt; the undo/redo handler passes the form's
            ' state on to the host.
            AddHandler _eventform.FormClosing, AddressOf EventForm_FormClosing
            AddHandler _eventform.ChangedUndoRedo, AddressOf ChangeUndoRedo
            ' Assigning _host as MdiParent requires the host object to be an MDI container form.
            _eventform.MdiParent = _host
            _eventform.MyOwner = Me
            _eventform.EventsData = _eventdata
            ' The editor's tool strip is merged into the host toolbar and is disposed again when
            ' the editor closes.
            _host.JoinToolBar(_eventform.ToolStripEvent)
            _eventform.Show()
        Else
            _eventform.Activate()
        End If
    End Sub

    'イベントプログラムメインフォームが閉じられる時
    Private Sub EventForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Dim Msg As String = ""      'メッセージ
        ' When the whole MDI host is closing, nothing is prompted or cleaned up here; the form
        ' reference and the register window are left as they are.
        If e.CloseReason = CloseReason.MdiFormClosing Then
            Return
        End If
        If Not IsNothing(_eventform) Then
            If (blnForceEvtFormClose = False) AndAlso (_eventform.Modified()) Then '「いいえ」の代わりに、イベントプログラムフォームを強制的に閉じる以外の場合
                ' The five tabs are indexed 0 to 4; a trigger index of 0 means the tab does not
                ' trigger, and such tabs keep their old preview.
                For i% = 0 To 4
                    If _eventform.Trigger_Combo(i%).SelectedIndex <> 0 Then 'トリガしない以外が設定されていれば
                        Dim EvtDisp As New YSSAddin.ISOLRELIX.EventDisp

                        EvtDisp.BackColorARGB = _eventform.Top_Pict(i%).BackColor.ToArgb    '背景色
                        EvtDisp.BorderColorARGB = _eventform.Under_Pict(i%).BackColor.ToArgb      '枠色
                        EvtDisp.TextRTF = _eventform.Top_rich(i%).Rtf
                        EvtDisp.Trigger = _eventform.Trigger_Combo(i%).SelectedIndex

                        ' Takes a screenshot of the tab's rich text box into a temporary BMP file
                        ' and returns that file's path.
                        Dim strFilePath As String = CreateBMP(EvtDisp, _eventform.Top_rich(i%))
                        If System.IO.File.Exists(strFilePath) Then
                            With _eventform.Under_pic(i%)
                                ' AutoSize is set first so that the new bitmap takes the picture
                                ' box's size at that moment.
                                .SizeMode = PictureBoxSizeMode.AutoSize
                                Dim oldImage As Image = .Image
                                .Image = New Bitmap(.Size.Width, .Size.Height)
                                ' The replaced image is disposed only after the new one has been
                                ' assigned, so the control never holds a disposed image.
                                If Not IsNothing(oldImage) Then oldImage.Dispose()
                                Dim tmp_g As Graphics = Graphics.FromImage(.Image)
                                Dim bmp As New Bitmap(strFilePath)
                                tmp_g.DrawImage(bmp, 0, 0)
                                bmp.Dispose()
                                tmp_g.Dispose()
                                ' The temporary file is removed once its pixels have been copied
                                ' into the picture box image.
                                BMPDelete(strFilePath)
                            End With
                        End If
                    End If
                Next
                ' The message is CloseMsg1 when no file path is set and CloseMsg4 with the file
                ' name otherwise; a low-level password overrides both with its own message.
                If Host.FilePath.Equals("") Then   'ファイル名が未設定の場合
                    Msg = My.Resources.CloseMsg1
                Else
                    Msg = My.Resources.CloseMsg4.Replace(ReplaceName, Host.FileName)
                End If
                Dim strMessage As String = ""
                If Host.IsPasswordLowLevel(True, strMessage) = True Then
                    Msg = My.Resources.MSG_Q_UPDATE_EVENT_PASSLOWLEVEL
                End If
                ' Yes saves, and a failed save keeps the form open; Cancel keeps the form open; No
                ' discards the changes by clearing Modified.
                Dim rtn As MsgBoxResult = MsgBox(Msg, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, CType(_eventform, Form).Text)
                If rtn = MsgBoxResult.Yes Then    'イエスの場合
                    If Not FileDataSave() Then
                        e.Cancel = True
                        Return
                    End If
                ElseIf rtn = MsgBoxResult.Cancel Then    'キャンセルの場合
                    e.Cancel = True
                    Return
                Else
                    _eventform.Modified = False
                End If
            End If
            ' Disposing the tool strip removes it from the host toolbar, and clearing the
            ' reference makes the next ShowEventForm build a fresh form.
            _isRun = False
            _eventform.ToolStripEvent.Dispose()

            _eventform = Nothing
        End If
        ' This also runs when the editor reference was already Nothing, so the register window is
        ' always closed on a non-MDI close.
        _isRun = False
        Host.CloseRegisterWindow()
    End Sub

    'ファイル保存前チェック
    Private Function FileSaveCheck() As Boolean
        Dim ByteData() As Byte
        Dim j% = 0
        ' Every triggering tab needs a non-empty flag key; the first tab without one gets focus on
        ' its text box, and the check fails.
        For j% = 0 To 4
            'トリガしていて識別情報が空白
            If (_eventform.Trigger_Combo(j%).SelectedIndex <> 0) _
                And (IsNothing(_eventform.EventFlagKey(j%)) OrElse _eventform.EventFlagKey(j%).Equals("")) Then
                _eventform.Event_Text(j%).Focus()
                MsgBox(My.Resources.CloseMsg3, MsgBoxStyle.Exclamation, _eventform.Text)
                Return False
            End If
        Next
        '全タブの使用量を計算 タブ毎の文字数、文字コード得る必要ない
        ByteData = GetByteLength(_eventdata)
        If ByteData.Length > _eventform._MaxRTFSize Then
            MsgBox(My.Resources.CloseMsg2, MsgBoxStyle.Exclamation, _eventform.Text)
            Return False
        End If
        Return True
    End Function

    'ファイル保存
    Private Function FileDataSave() As Boolean
        Dim DataFixed As Boolean = False
        Dim i%
        Dim SaveEventData As New YSSAddin.ISOLRELIX.EventData
        ' The Events array is cloned so that the new EventData does not share _eventdata's array;
        ' the loop below expects at least five entries.
        SaveEventData.Events = _eventdata.Events.Clone
        'ファイル保存
        SaveEventData.Language = CType(_eventform.LangCombo.SelectedIndex, YSSAddin.ISOLRELIX.EventLanguage)
        For i% = 0 To 4
            SaveEventData.Events(i%).Trigger = _eventform.Trigger_Combo(i%).SelectedIndex
            SaveEventData.Events(i%).FlagKey = _eventform.EventFlagKey(i%)
            SaveEventData.Events(i%).BackColorARGB = _eventform.Top_Pict(i%).BackColor.ToArgb
            SaveEventData.Events(i%).BorderColorARGB = _eventform.Under_Pict(i%).BackColor.ToArgb
            SaveEventData.Events(i%).TextRTF = _eventform.Top_rich(i%).Rtf
        Next
        ' The host validates and stores the data; if it does not confirm, False is returned and
        ' the caller cancels the close.
        RaiseEvent EventDataFix(SaveEventData, DataFixed)
        If Not DataFixed Then Return False

        ' After the host accepts the data, the register window close is requested with
        ' ChangeCloseFlag set to False.
        RaiseEvent RegisterWindowClose(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow, False)
        Return True
    End Function

    'モックイベントプログラム表示
    Public Sub ShowMockEventForm() Implements YSSAddin.ISOLRELIX.ShowMockEventForm
        _isMockRun = True
        If IsNothing(_MockEvent) Then 'まだフォームがない
            _MockEvent = New MockEvent()
            AddHandler _MockEvent.FormClosing, AddressOf MockEvent_FormClosing
            ' FormClosing drops the form reference unless the close was cancelled; FormClosed then
            ' notifies the host and clears the running flag.
            AddHandler _MockEvent.FormClosed, AddressOf MockEvent_FormClosed
            _MockEvent.MdiParent = _host
            _MockEvent.ParentClass = Me
            _MockEvent.EventsData = _eventdata
            _MockEvent.MyOwner = Me
            _MockEvent.Show()
        Else
            _MockEvent.Activate()
        End If
    End Sub

    'モックイベントプログラムが閉じられる時
    Private Sub MockEvent_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Dim blnIsFirst As Boolean
        blnIsFirst = False
        ' Another handler may already have cancelled the close; in that case the reference is kept
        ' so the form can still be reached.
        If Not e.Cancel Then
            _MockEvent = Nothing
        End If
    End Sub

    Private Sub MockEvent_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        RaiseEvent MockEventForm_FormClosed()
        _isMockRun = False
    End Sub


    'BMP操作
    <System.Runtime.InteropServices.DllImport("User32.dll", EntryPoint:="SendMessageA")> _
    Private Shared Function SendMessage( _
    ByVal hWnd As IntPtr, _
    ByVal wMsg As Integer, _
    ByVal wParam As Integer, _
    ByVal lParam As Integer) _
    As Integer
    End Function

    '再描画を中止する
    Private Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hwnd As Integer) As Integer

    '自動フォント切り替え禁止
    Public Sub SetRichTextBoxNoAutoFontChange(ByVal RichTextBoxCtrl As System.Windows.Forms.RichTextBox)
        Dim flag As Integer

        'EM_GETLANGOPTIONSの値を取得する
        flag = SendMessage(RichTextBoxCtrl.Handle, EM_GETLANGOPTIONS, 0, 0)

        '取得した値から、IMF_DUALFONTビットを取り除く
        flag = flag And Not (IMF_DUALFONT)

        'EM_SETLANGOPTIONSを設定する
        SendMessage(RichTextBoxCtrl.Handle, EM_SETLANGOPTIONS, 0, flag)
    End Sub

    'BMP取得
    Public Function BMPCapture(ByVal EventDisp As YSSAddin.ISOLRELIX.EventDisp, ByRef EventRichTextBox As System.Windows.Forms.RichTextBox) As String
        ' Refresh makes the screen show the current content before the pixels are copied from it.
        EventRichTextBox.Refresh()

        'フォーム全体のスクリーンショットを撮る
        'Bitmapオブジェクトの作成
        Dim screenClientArea As Rectangle = EventRichTextBox.RectangleToScreen(EventRichTextBox.ClientRectangle)

        Dim bmp As New Bitmap(screenClientArea.Width, screenClientArea.Height, _
                              System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        'Graphics オブジェクトの作成
        Using g As Graphics = Graphics.FromImage(bmp)
            ' A non-triggering tab gives a plain white image with no border.
            If EventDisp.Trigger = 0 Then
                g.FillRectangle(Brushes.White, 0, 0, bmp.Size.Width, bmp.Size.Height)
            Else
                '画面全体をコピーする
                g.CopyFromScreen(screenClientArea.X, screenClientArea.Y, _
                    0, 0, screenClientArea.Size, CopyPixelOperation.SourceCopy)
                Using pBrs As New SolidBrush(Color.FromArgb(EventDisp.BorderColorARGB)), p As New Pen(pBrs)
                    ' Width-1 and Height-1 keep the one-pixel border inside the bitmap; for 80x150
                    ' it spans x 0 to 79 and y 0 to 149.
                    g.DrawRectangle(p, 0, 0, bmp.Size.Width - 1, bmp.Size.Height - 1)
                End Using
            End If
        End Using
        ' A random name avoids clashes in the host's temp folder; the caller deletes the file
        ' through BMPDelete or DeleteBMP.
        Dim randomName As String = System.IO.Path.GetRandomFileName() & ".bmp"
        Dim TempPath As String = System.IO.Path.Combine(Host.GetFolderPath_VELNORIA_Temp(), randomName)
        bmp.Save(TempPath, System.Drawing.Imaging.ImageFormat.Bmp)
        bmp.Dispose()
        Return TempPath
    End Function

    'BMP出力
    Public Function BMPOutput(ByVal EventData As YSSAddin.ISOLRELIX.EventDisp, ByVal RichText As System.Windows.Forms.RichTextBox) As String
        Dim EventRichTextBox As System.Windows.Forms.RichTextBox = New System.Windows.Forms.RichTextBox
        ' From here on all changes, such as BackColor, the selection moves and the text trimming,
        ' act on the caller's RichText control.
        EventRichTextBox = RichText
        Dim BMPBackPictBox As PictureBox = New PictureBox
        Dim hBox1 As PictureBox = New PictureBox
        Dim BMPForm As Form = New Form
        Const ImageSizeW% = 80
        Const ImageSizeH% = 150
        Dim LineHightInPixels As Single()
        Dim ArgColor As System.Drawing.Color = Color.Empty
        Dim LineHightPointLoop% = 0
        Dim EventRichTextBoxText As String()
        Dim ImageFontHeight As Integer
        Dim LastInputCharacterPos As Integer
        'コントロールの位置
        Dim TextBoxPosition As Rectangle
        TextBoxPosition.X = 0
        TextBoxPosition.Y = 0
        TextBoxPosition.Width = ImageSizeW%
        TextBoxPosition.Height = ImageSizeH%
        ArgColor = Color.FromArgb(EventData.BorderColorARGB)
        EventRichTextBox.BackColor = Color.FromArgb(EventData.BackColorARGB)
        With hBox1
            .Image = New Bitmap(80, 150)
        End With
        Dim g As Graphics = Graphics.FromImage(hBox1.Image)

        Dim canvasMain As New Bitmap(80, 150)
        '最終行用に白を描画する
        Dim GBrs As New SolidBrush(EventRichTextBox.BackColor)                 '描画使用する色
        Dim gPen As New Pen(GBrs, canvasMain.Size.Width)
        ' A pen as wide as the canvas, 80 px, paints the whole 80x150 image in the background
        ' color before any text is drawn.
        g.DrawRectangle(gPen, 0, 0, canvasMain.Size.Width - 1, canvasMain.Size.Height - 1)
        EventRichTextBoxText = EventRichTextBox.Lines
        ReDim LineHightInPixels(0)
        Dim newLine As Integer = 0
        EventRichTextBox.SelectionLength = 0
        ' Repaints are locked while the selection is moved one character at a time;
        ' LockWindowUpdate(0) releases the lock after the drawing loop.
        LockWindowUpdate(EventRichTextBox.Handle.ToInt32)

        ' The first pass records, for each line, the largest ascent-based height of its
        ' characters. Height is ascent divided by line spacing, times the font height; for
        ' example, 1854 / 2355 × 20 px ≈ 15.75, which is stored as 16.
        For LineHightPointLoop = 0 To EventRichTextBox.TextLength()
            EventRichTextBox.SelectionStart = LineHightPointLoop
            EventRichTextBox.SelectionLength = 1
            Dim PointSet As Point
            PointSet = EventRichTextBox.GetPositionFromCharIndex(LineHightPointLoop)
            LastInputCharacterPos = LineHightPointLoop

            ' The line index grows by one step at a time, and the array is extended with Preserve
            ' so earlier line heights are kept.
            If EventRichTextBox.GetLineFromCharIndex(EventRichTextBox.SelectionStart) > newLine Then
                newLine = newLine + 1
                ReDim Preserve LineHightInPixels(newLine)
            End If
            If Not IsNothing(EventRichTextBox.SelectionFont) Then
                Dim Fontheight As Integer = 0
                Dim Fontlinespace As Integer = 0
                Fontheight = EventRichTextBox.SelectionFont.FontFamily.GetCellAscent(CType(EventRichTextBox.SelectionFont.Style, FontStyle))
                Fontlinespace = EventRichTextBox.SelectionFont.FontFamily.GetLineSpacing(CType(EventRichTextBox.SelectionFont.Style, FontStyle))

                ImageFontHeight = (Fontheight / Fontlinespace) * (EventRichTextBox.SelectionFont.GetHeight(g))

                If LineHightInPixels(newLine) < ImageFontHeight Then
                    LineHightInPixels(newLine) = ImageFontHeight
                End If
            End If
        Next
        '末尾に白を描画するために余計に重なるがRTF変換中のロック解除のため
        If LastInputCharacterPos < EventRichTextBox.TextLength Then
            EventRichTextBox.SelectionStart = LastInputCharacterPos
            EventRichTextBox.SelectionLength = EventRichTextBox.TextLength - LastInputCharacterPos
            EventRichTextBox.SelectedText = ""
        End If

        ' A range covering just the one character gives the glyph's own bounds; half the
        ' difference from MeasureString's padded width is the left padding. For example, 14 px −
        ' 10 px gives 2, so the character is drawn 2 px further left.
        Dim FowOfMeasureRange(0) As System.Drawing.CharacterRange
        FowOfMeasureRange(0) = New System.Drawing.CharacterRange(0, 1)
        Dim MesureString As New StringFormat(System.Drawing.StringFormatFlags.NoClip)
        MesureString.Trimming = StringTrimming.None   '折り返し設定
        MesureString.SetMeasurableCharacterRanges(FowOfMeasureRange)


        ' The second pass draws each character at its position in the box. It is shifted down by
        ' its line height minus its own ascent height, so that characters of different sizes share
        ' a baseline; for example, a line of 16 and a character of 12 gives +4 px.
        For i As Integer = 0 To LastInputCharacterPos - 1
            Dim EventRichTextFont As Font
            Dim EventRichTextString As String
            EventRichTextBox.SelectionStart = i
            EventRichTextBox.SelectionLength = 1

            '描画する文字列を指定する
            EventRichTextFont = EventRichTextBox.SelectionFont
            EventRichTextString = EventRichTextBox.SelectedText
            Dim EventRichRichTextBoxStringPoint As Point = EventRichTextBox.GetPositionFromCharIndex(i)
            Dim NowColor As Color = EventRichTextBox.SelectionColor
            Dim MeasureRectangle As New RectangleF
            MeasureRectangle = g.MeasureCharacterRanges _
                (EventRichTextBox.SelectedText, EventRichTextBox.SelectionFont, TextBoxPosition, MesureString)(0).GetBounds(g)
            Dim SubStrSize As Integer
            SubStrSize = MeasureRectangle.Width
            Dim TextSize As SizeF
            TextSize = g.MeasureString(EventRichTextBox.SelectedText, EventRichTextBox.SelectionFont)

            SubStrSize = (TextSize.Width - SubStrSize) / 2
            newLine = EventRichTextBox.GetLineFromCharIndex(EventRichTextBox.SelectionStart)
            If Not IsNothing(EventRichTextFont) Then
                Dim Tmp_sngExtraHeight1 As Single = EventRichTextFont.SizeInPoints
                ' Drawing stops at the first character whose line would reach past the 150-pixel
                ' image height, or at the first character with no font.
                If EventRichRichTextBoxStringPoint.Y + LineHightInPixels(newLine) < ImageSizeH% Then
                    Dim fontdescent As Integer
                    Dim Fontheight As Integer
                    Dim Fontlinespace As Integer

                    fontdescent = EventRichTextBox.SelectionFont.FontFamily.GetCellDescent(CType(EventRichTextBox.SelectionFont.Style, FontStyle))
                    Fontheight = EventRichTextBox.SelectionFont.FontFamily.GetCellAscent(CType(EventRichTextBox.SelectionFont.Style, FontStyle))
                    Fontlinespace = EventRichTextBox.SelectionFont.FontFamily.GetLineSpacing(CType(EventRichTextBox.SelectionFont.Style, FontStyle))

                    ImageFontHeight = (Fontheight / Fontlinespace) * (EventRichTextBox.SelectionFont.GetHeight(g))
                    Using SrcBrs As New SolidBrush(EventRichTextBox.SelectionColor)
                        g.DrawString(EventRichTextString, EventRichTextFont, SrcBrs, EventRichRichTextBoxStringPoint.X - SubStrSize, _
                                      EventRichRichTextBoxStringPoint.Y + (LineHightInPixels(newLine) - ImageFontHeight) + EventRichTextBox.Margin.Top, MesureString)
                    End Using
                Else
                    Exit For
                End If
            Else
                Exit For
            End If
        Next
        ' Moves the caret to the end so that no character stays selected in the caller's box.
        EventRichTextBox.SelectionStart = EventRichTextBox.TextLength
        LockWindowUpdate(0)
        Dim myBrs As New SolidBrush(ArgColor)
        Dim myPen As New Pen(myBrs)
        ' Draws a one-pixel border in the border color around the finished image.
        g.DrawRectangle(myPen, 0, 0, canvasMain.Size.Width - 1, canvasMain.Size.Height - 1)
        myPen.Dispose()
        myBrs.Dispose()
        gPen.Dispose()
        GBrs.Dispose()
        g.Dispose()

        ' Reading Handle creates the hidden form's window, and the number is used as the file
        ' name; the file is written relative to the current directory, and its path is returned.
        Dim TO_FilePath As String = BMPForm.Handle.ToString & ".bmp"
        hBox1.Image.Save(TO_FilePath, System.Drawing.Imaging.ImageFormat.Bmp)
        BMPForm.Dispose()
        If Not (hBox1.Image Is Nothing) Then
            hBox1.Image.Dispose()
            hBox1.Image = Nothing
        End If

        Return TO_FilePath
    End Function

    Public Sub BMPDelete(ByVal Path As String)
        ' File.Delete does not throw when the file is already gone.
        System.IO.File.Delete(Path)
    End Sub


    '現在のデータを返す
    Public Function GetWorkData(ByRef FileSaved As Boolean) As YSSAddin.ISOLRELIX.EventData Implements YSSAddin.ISOLRELIX.GetWorkData
        Dim WorkEventData As YSSAddin.ISOLRELIX.EventData

        ' With no editor open, the stored data is returned unchanged and FileSaved has no effect.
        If IsNothing(_eventform) Then
            Return _eventdata
        End If

        ' ReDim with upper bound 4 gives the five tab entries.
        ReDim WorkEventData.Events(4) 'タブ毎のイベントプログラムデータ -> ファイルイベント１～５に変わるデータ
        '全てのデータを再取得
        Dim i% = 0
        For i% = 0 To 4
            WorkEventData.Events(i%).TextRTF = _eventform.Top_rich(i%).Rtf                   'RTF文字列
            WorkEventData.Events(i%).BackColorARGB = _eventform.Top_Pict(i%).BackColor.ToArgb   '背景色
            WorkEventData.Events(i%).BorderColorARGB = _eventform.Under_Pict(i%).BackColor.ToArgb   '枠色
            WorkEventData.Events(i%).FlagKey = _eventform.EventFlagKey(i%)             '識別キー
            WorkEventData.Events(i%).Trigger = _eventform.Trigger_Combo(i%).SelectedIndex   'トリガーコンボで選択したトリガー
        Next
        WorkEventData.Language = CType(_eventform.LangCombo.SelectedIndex, YSSAddin.ISOLRELIX.EventLanguage)  '言語
        ' When the caller reports that the data has been saved, Modified is cleared so that
        ' closing the form does not prompt.
        If FileSaved = True Then
            _eventform.Modified = False
        End If
        Return WorkEventData
    End Function

    'BMP作成
    Public Function CreateBMP(ByVal EventDisp As YSSAddin.ISOLRELIX.EventDisp, ByVal RichTextBox As System.Windows.Forms.RichTextBox) As String Implements YSSAddin.ISOLRELIX.CreateBMP
        ' Uses the screen capture path, not BMPOutput.
        Return BMPCapture(EventDisp, RichTextBox)
    End Function
    'BMP削除
    Public Sub DeleteBMP(ByVal FilePath As String) Implements YSSAddin.ISOLRELIX.DeleteBMP
        BMPDelete(FilePath)
    End Sub

    'イベント確定時コピー要求 OK
    Public Sub CommReturn(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive) Implements YSSAddin.ISOLRELIX.CommReturn
        ' Received data goes only to the open mock form and is dropped when none exists.
        If Not IsNothing(_MockEvent) Then
            _MockEvent.CommReturn(CommReceive)
        End If
    End Sub

    Public Property CommSet() As YSSAddin.IYSS_Host.uCommSet Implements YSSAddin.ISOLRELIX.CommSet
        Get
            Return _CommSet
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.uCommSet)
            _CommSet = value
        End Set
    End Property

    'イベント確定時コピー要求 OK
    Friend Sub CommRequested(ByVal CommRequest As YSSAddin.IYSS_Host.uCommRequest)
        ' Friend scope lets forms in this assembly send requests to the host through this plugin's
        ' CommRequest event.
        RaiseEvent CommRequest(CommRequest)
    End Sub

    Private Sub ChangeUndoRedo(ByVal bCanUndo As Boolean, ByVal bCanRedo As Boolean)
        ' Passes the editor's undo/redo state on to the host, for example so that it can enable
        ' its menu items.
        RaiseEvent ChangedUndoRedo(bCanUndo, bCanRedo)
    End Sub


    Public Function GetByteLength(ByVal EventsData As YSSAddin.ISOLRELIX.EventData) As Byte()
        Dim ByteData() As Byte = Nothing
        ' ByteData is passed ByRef to the handlers and stays Nothing if no handler fills it.
        RaiseEvent EventFileSave(EventsData, ByteData)
        Return ByteData

    End Function

    '再転送用に変更チェックを要求 OK
    Public Function ModifiedCheck(ByVal IsDownload As Boolean) As Boolean Implements YSSAddin.ISOLRELIX.ModifiedCheck
        ' The result depends only on FileSaveCheck, not on IsDownload; the editor form must exist,
        ' because the check reads its controls.
        If Not FileSaveCheck() Then
            Return False
        End If
        Return True
    End Function


End Class
