' Shows a five-slot preview of event data as a child window of the host and lets the user start
' one slot's mock run by writing a number to controller D registers. Callers must set EventsData,
' ParentClass and MyOwner before the form loads. Load fills the labels and rich text from
' EventsData.Events(0 to 4), and Shown draws each slot's bitmap file and then has ParentClass
' delete it. Each button click or form close flows through MockEventRequest, CreateCommList,
' SetCommAdress and RequestCommand to queue a write with MyOwner, whose CommReturn call later
' re-enables the buttons.
Option Strict On
Imports System.IO

Public Class MockEvent

    Private Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hwnd As Integer) As Integer
    ''' <summary>
    ''' Key name that CreateCommList puts in the single address entry; SetCommAdress turns it into a
    ''' parameter number and a D register range through the host.
    ''' </summary>
    Private Const PNO_EV_TEST As String = "PNO_EV_TEST"

    Private MsgStr1 As String                       'コンボボックス文字列（使わないを登録）
    Private MsgStr2 As String                       'コンボボックス文字列（参照を登録）
    Private MsgStr3 As String                       'コンボボックス文字列（更新を登録）

    ''' <summary>
    ''' These five arrays hold slot i's controls at index i, filled in the constructor, so Load,
    ''' Shown, the click handler and CommReturn can all loop over 0 to 4.
    ''' </summary>
    Private EFLabel(4) As Label                     'イベントフラグラベル
    Private DTLabel(4) As Label                     'トリガーラベル
    Private Top_Rich(4) As RichTextBox              'リッチテキストボックス
    Private Under_Pic(4) As PictureBox              '下部ピクチャ
    Private MockButton(4) As Button                 'モック起動ボタン

    ''' <summary>
    ''' MyOwner handles all communication (address lookup, CommSet, CommRequested), while _parent
    ''' supplies the bitmap paths, file deletion and the parameter version; both must be set before
    ''' the form is shown.
    ''' </summary>
    Private _MyOwner As EventPlugin                   'メインクラス
    Private FileName As String = "mTemp.bmp"        'テンポラリファイル名
    Private _eventsdata As YSSAddin.ISOLRELIX.EventData = Nothing   'イベントリスト

    Private DButtonFlg As Boolean                   'Display押しフラグ
    ''' <summary>
    ''' モック起動ボタン押下フラグアクセサ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DisplayButtonFlg() As Boolean
        Get
            Return DButtonFlg
        End Get
        Set(ByVal value As Boolean)
            DButtonFlg = value
        End Set
    End Property

    Private MockButtonFlg As Integer                'モック起動ボタン押下ナンバー
    ''' <summary>
    ''' モック起動ボタン押下ナンバー
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MockDispButtonFlg() As Integer
        Get
            Return MockButtonFlg
        End Get
        Set(ByVal value As Integer)
            MockButtonFlg = value
        End Set
    End Property

    Private _parent As EventPlugin                    'メインクラス
    ''' <summary>
    ''' メインクラスアクセサ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Property ParentClass() As EventPlugin
        Get
            Return _parent
        End Get
        Set(ByVal value As EventPlugin)
            _parent = value
        End Set
    End Property
    ''' <summary>
    ''' 呼び出し元のクラスアクセサ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Property MyOwner() As EventPlugin
        Get
            Return _MyOwner
        End Get
        Set(ByVal value As EventPlugin)
            _MyOwner = value
        End Set
    End Property
    ''' <summary>
    ''' イベントリストアクセサ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Property EventsData() As YSSAddin.ISOLRELIX.EventData
        Get
            Return _eventsdata
        End Get
        Set(ByVal value As YSSAddin.ISOLRELIX.EventData)
            _eventsdata = value
        End Set
    End Property
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        MyBase.New()

        InitializeComponent()

        ' Turns off automatic scaling so the fixed 80 by 150 sizes set below stay as given,
        ' whatever the system font or DPI.
        Me.AutoScaleMode = AutoScaleMode.None

        EFLabel(0) = EventFlgLabel1
        EFLabel(1) = EventFlgLabel2
        EFLabel(2) = EventFlgLabel3
        EFLabel(3) = EventFlgLabel4
        EFLabel(4) = EventFlgLabel5

        DTLabel(0) = DisplayTrigger1
        DTLabel(1) = DisplayTrigger2
        DTLabel(2) = DisplayTrigger3
        DTLabel(3) = DisplayTrigger4
        DTLabel(4) = DisplayTrigger5

        Top_Rich(0) = RichTextBox1
        Top_Rich(1) = RichTextBox2
        Top_Rich(2) = RichTextBox3
        Top_Rich(3) = RichTextBox4
        Top_Rich(4) = RichTextBox5
        For i As Integer = 0 To Top_Rich.Length - 1
            ' Each rich text box and picture box starts at 80 by 150; Shown sizes its drawing
            ' canvas from the picture box's current size.
            Top_Rich(i).Size = New Size(80, 150)
        Next

        Under_Pic(0) = PictureBox1
        Under_Pic(1) = PictureBox2
        Under_Pic(2) = PictureBox3
        Under_Pic(3) = PictureBox4
        Under_Pic(4) = PictureBox5
        For i As Integer = 0 To Under_Pic.Length - 1
            Under_Pic(i).Size = New Size(80, 150)
        Next

        MockButton(0) = Button1
        MockButton(1) = Button2
        MockButton(2) = Button3
        MockButton(3) = Button4
        MockButton(4) = Button5

    End Sub
    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MockEvent_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles Me.Load
        ' The form must be an MDI child of a window that implements IYSS_Host, or this cast
        ' throws.
        Dim Host As YSSAddin.IYSS_Host = DirectCast(Me.MdiParent, YSSAddin.IYSS_Host)
        For i As Integer = 0 To 4
            'イベントフラグ
            If Not String.IsNullOrEmpty(_eventsdata.Events(i).FlagKey) Then
                ' Only a non-empty flag key is looked up, using the parameter version from
                ' ParentClass; the register mark it maps to becomes the label text, and an empty
                ' key leaves the label blank.
                Dim Nameinfo As YSSAddin.IYSS_Host.DRegisterInfo = Host.GetDRegInfoByKeyname( _
                   _eventsdata.Events(i).FlagKey, ParentClass.USE_PARA_VER)

                EFLabel(i).Text = Nameinfo.sDRegMark
            Else
                EFLabel(i).Text = ""
            End If

            'トリガー
            If _eventsdata.Events(i).Trigger = 0 Then
                'キー押下時のみのイベントである場合
                MsgStr1 = My.Resources.Combo1
                ' Trigger 0 means the event has no ON or OFF condition, so its mock button is
                ' disabled here and CommReturn also leaves it disabled.
                DTLabel(i).Text = MsgStr1

                'ボタンを押せなくする
                MockButton(i).Enabled = False
            ElseIf _eventsdata.Events(i).Trigger = 1 Then
                'ON条件
                MsgStr2 = My.Resources.Combo2
                DTLabel(i).Text = MsgStr2
            Else
                'OFF条件
                MsgStr3 = My.Resources.Combo3
                ' Every trigger value other than 0 and 1 is shown with the OFF text.
                DTLabel(i).Text = MsgStr3
            End If

            'バックカラー
            Top_Rich(i).BackColor = _
                        System.Drawing.Color.FromArgb(_eventsdata.Events(i).BackColorARGB)

            'テキスト
            Top_Rich(i).Rtf = _eventsdata.Events(i).TextRTF

            ' The language does not depend on i, so every pass writes the same text; any language
            ' that is neither Japanese nor English gets the third resource string.
            If _eventsdata.Language = YSSAddin.ISOLRELIX.EventLanguage.Japanese Then
                LanguageLabel.Text = My.Resources.Country0
            ElseIf _eventsdata.Language = YSSAddin.ISOLRELIX.EventLanguage.English Then
                LanguageLabel.Text = My.Resources.Country1
            Else
                LanguageLabel.Text = My.Resources.Country2
            End If

            '入力禁止にする
            Top_Rich(i).ReadOnly = True

        Next

        Button1.Focus()

    End Sub
    ''' <summary>
    ''' フォームシェイプ処理（イメージ表示）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MockEvent_Shown(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles Me.Shown
        ' Expects at least one path per slot, so at least five; a slot whose file is missing just
        ' keeps an empty picture.
        Dim Path() As String = _parent.Host.GetEventBMPPath(_eventsdata)
        For i As Integer = 0 To 4
            Dim bmp As Bitmap
            Dim g As Graphics

            If File.Exists(Path(i)) = True Then
                With Under_Pic(i)
                    .SizeMode = PictureBoxSizeMode.AutoSize
                    ' A blank canvas of the box's current size is created, and the file is drawn
                    ' onto it at its natural size from the top-left corner, so anything larger
                    ' than the canvas is clipped.
                    .Image = New Bitmap(.Size.Width, .Size.Height)
                    g = Graphics.FromImage(.Image)
                End With

                bmp = New Bitmap(Path(i))

                g.DrawImage(bmp, 0, 0)

                ' The file-backed bitmap is disposed before BMPDelete because GDI+ keeps the file
                ' locked while a Bitmap loaded from it is alive; only the canvas copy stays on
                ' screen.
                bmp.Dispose()
                g.Dispose()

                'イメージファイルを削除
                _parent.BMPDelete(Path(i))
            End If
        Next
    End Sub
    ''' <summary>
    ''' フォームクロージング処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MockEvent_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
            Handles Me.FormClosing
        ' Closing always sends the value 0 through the same write path as a click and does not
        ' wait for CommReturn.
        MockEventRequest(0)
    End Sub
    ''' <summary>
    ''' Mockボタンがクリックされたときに発生
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DisplayButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles Button1.Click, Button2.Click, Button4.Click, Button5.Click, Button3.Click, Button6.Click

        Dim btn As Button = DirectCast(sender, Button)
        ' The button's Tag becomes the value written; Button6 shares this handler, so its Tag is
        ' sent the same way.
        Dim TagNumber As Integer = CInt(btn.Tag)
        ' All mock buttons and Button6 are disabled before the request, so no second write can be
        ' queued until CommReturn re-enables them.
        For i As Integer = 0 To 4
            MockButton(i).Enabled = False
        Next
        Button6.Enabled = False
        MockEventRequest(TagNumber)

    End Sub
    ''' <summary>
    ''' サイズ変更の開始時に発生するイベント
    ''' ちらつきを少なくするため
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MockEvent_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles Me.ResizeBegin
        ' Paired with ResumeLayout in ResizeEnd so the table lays out once after the drag instead
        ' of at every size step.
        TableLayoutPanel1.SuspendLayout()
    End Sub
    ''' <summary>
    ''' サイズ変更の終端時に発生するイベント
    ''' ちらつきを少なくするため
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MockEvent_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles Me.ResizeEnd
        ' Releases the layout suspended in ResizeBegin and applies the final size in one pass.
        TableLayoutPanel1.ResumeLayout()
    End Sub
    ''' <summary>
    ''' モック起動リクエストコマンドを登録する
    ''' </summary>
    ''' <param name="TagNumber">ボタンのタグ</param>
    ''' <remarks></remarks>
    Private Sub MockEventRequest(ByVal TagNumber As Integer)

        'Dレジスタへの書込を行う
        Dim byteData() As Byte = BitConverter.GetBytes(TagNumber)
        Dim _CommType() As YSSAddin.ISOLRELIX.CommType = Nothing

        'ここで通信アドレスを取得
        CreateCommList(_CommType)
        ' CreateCommList builds one CommType with one address entry, SetCommAdress resolves its
        ' registers in place through ByRef, and RequestCommand sends TagNumber's four BitConverter
        ' bytes together with the resolved register list.
        SetCommAdress(_CommType(0))
        RequestCommand(_CommType(0), byteData)

    End Sub
    ''' <summary>
    ''' 通信アドレスの取得　と　通信密度対応
    ''' </summary>
    ''' <param name="_CommType">通信するデータリスト</param>
    ''' <remarks></remarks>
    Private Sub SetCommAdress(ByRef _CommType As YSSAddin.ISOLRELIX.CommType)
        Dim AdrVal As Integer
        Dim StartAdr As Integer
        Dim EndAdr As Integer
        Dim idx As Integer
        Dim ArrCnt As Integer = 0
        ' Walks AdrList with ArrCnt, resolving each entry to a parameter number, a start register
        ' and a data type; a range wider than one step is expanded into extra entries that the
        ' walk then skips.
        Do
            'キー名から起動パラメータナンバーを取得
            MyOwner.Host.GetParameterNoByKeyname(_CommType.AdrList(ArrCnt).KeyName, _
                                _CommType.AdrList(ArrCnt).PNo, "")

            '起動パラメータナンバーから通信アドレスの開始アドレスを取得する
            MyOwner.Host.GetDRegNo(_CommType.AdrList(ArrCnt).PNo, StartAdr, EndAdr, "")

            '通信密度　2個以上一気に転送できるアドレス
            AdrVal = (EndAdr - StartAdr) \ 2

            ' AdrVal counts the extra two-register steps above the start: a start of 100 and an
            ' end of 104 give (104 - 100) \ 2 = 2.
            _CommType.AdrList(ArrCnt).DRegNum = StartAdr

            'PLCタイプを取得する
            _CommType.AdrList(ArrCnt).DataType = MyOwner.Host.GetPType(_CommType.AdrList(ArrCnt).PNo, "")

            ' The list grows by AdrVal, for example from one entry to three, to make room directly
            ' after the current entry.
            If AdrVal > 0 Then
                'アドレスが2つ以上に跨った場所にあるなら
                ReDim Preserve _CommType.AdrList(_CommType.AdrList.Length + AdrVal - 1)

                ' Later entries are shifted right by AdrVal, going from the end backwards so that
                ' none is overwritten before it has been moved; the shift stops once the source
                ' index reaches 0.
                For j As Integer = _CommType.AdrList.Length - 1 To ArrCnt + 1 Step -1
                    idx = j - AdrVal

                    If idx <= 0 Then
                        Exit For
                    End If
                    _CommType.AdrList(j) = CType(_CommType.AdrList(idx), YSSAddin.ISOLRELIX._CommList)
                Next

                ' Each new slot copies the current entry and adds 2 to the previous register
                ' number, so the example above yields registers 100, 102 and 104.
                For k As Integer = ArrCnt + 1 To ArrCnt + AdrVal
                    _CommType.AdrList(k) = CType(_CommType.AdrList(ArrCnt), YSSAddin.ISOLRELIX._CommList)
                    _CommType.AdrList(k).DRegNum = _CommType.AdrList(k - 1).DRegNum + 2
                Next

                ' Skipping past the inserted entries keeps them from being looked up again by key.
                ArrCnt += AdrVal

            End If

            ArrCnt += 1

            'アドレス部が終わった時点で終了する
            If ArrCnt > _CommType.AdrList.Length - 1 Then
                ' The walk ends after the last entry, so with one entry and no range it runs
                ' exactly once.
                ArrCnt = 0
                Exit Do
            End If
        Loop

    End Sub
    ''' <summary>
    ''' 通信コマンドのリスト作成
    ''' </summary>
    ''' <param name="_CommType">通信するデータリスト</param>
    ''' <remarks></remarks>
    Private Sub CreateCommList(ByRef _CommType() As YSSAddin.ISOLRELIX.CommType)

        ' Replaces whatever array was passed with a single CommType holding one address entry
        ' keyed by PNO_EV_TEST; its DRegNum and DataType are left for SetCommAdress to fill.
        ReDim _CommType(0)
        With _CommType(0)
            'D なし
            ReDim .AdrList(0)
            .Type = 0
            .AdrList(0).KeyName = PNO_EV_TEST
            .AdrList(0).Data = ""
        End With

    End Sub
    ''' <summary>
    ''' 通信要求
    ''' </summary>
    ''' <param name="_CommType"></param>
    ''' <param name="byteData"></param>
    ''' <remarks></remarks>
    Private Sub RequestCommand(ByVal _CommType As YSSAddin.ISOLRELIX.CommType, ByVal byteData() As Byte)

        '通信要求
        Dim uCRequest As YSSAddin.IYSS_Host.uCommRequest

        With uCRequest
            .SourceId = 6
            .Address = ""
            .SourceId_Kbn = 0
            .FuncCode = 103                                 'D書込み
            ' The register list is built from every AdrList entry in order, so an expanded range
            ' produces one register number per entry.
            .uDRWrite.lDataCnt = _CommType.AdrList.Length    'アドレス数
            ReDim .uDRWrite.lDRNo(.uDRWrite.lDataCnt - 1)
            For i As Integer = 0 To .uDRWrite.lDataCnt - 1
                .uDRWrite.lDRNo(i) = _CommType.AdrList(i).DRegNum
            Next
            ' The same byte array is attached once for the whole register list; CommRequested
            ' below only registers the command, and its result comes back later through
            ' CommReturn.
            .uDRWrite.byteDRData = byteData
            'タイムアウト時間
            .TimeOutVal = YSSAddin.IYSS_Host.uCommRequest.COMM_DEFAULT_TIMEOUT
            'スレッド番号
            .CommSet = MyOwner.CommSet
        End With

        'コマンドの登録
        MyOwner.CommRequested(uCRequest)

    End Sub
    ''' <summary>
    ''' 戻り処理
    ''' </summary>
    ''' <param name="CommReceive">通信リザルト</param>
    ''' <remarks></remarks>
    Friend Sub CommReturn(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        ' Undoes the disabling done by a click, except for trigger-0 slots that Load disabled for
        ' good; the buttons come back even when the write failed.
        For i As Integer = 0 To 4

            'モック起動ボタンを押下できるようにする
            If _eventsdata.Events(i).Trigger <> 0 Then
                MockButton(i).Enabled = True
            End If
        Next
        Button6.Enabled = True

        ' Any code other than ERR_NOTHING is reported as one general communication warning, titled
        ' with the form's caption.
        If CommReceive.Errcd <> YSSAddin.IYSS_Host.RSSEQ_ERR.ERR_NOTHING Then
            MsgBox(My.Resources.MSG_ERR_COMMCONDITION, MsgBoxStyle.Exclamation, Me.Text)
        End If

    End Sub

End Class
