''' <summary>
''' Hosts one editable circuit page as a split container: the left and right ProgramPanel halves
''' both show every part held in the shared ProgramData, and each PartsInfo has one control on each
''' panel with the same name (its PartsID as text). Mouse, drag-and-drop and context-menu handlers
''' turn gestures into changes on PartsInfo records, such as location, type, color and the
''' PartsInfoIn/PartsInfoOut wiring. The page then redraws through _Parts_Prot or ProtAllParts,
''' recalculates connector lines and raises ChangedPartsInfo. Selection stays in step with the
''' ProgramData clip list through _FocusSet. Wiring takes two clicks: an output connector sets the
''' pending source, an input connector sets the pending target and slot, and ConnectFine links them
''' once both are set. A negative CheckWindowFlg or the monitor window type makes most editing paths
''' return early.
''' </summary>
Public Class ProgramPage
    Inherits SplitContainer
    ''' <summary> ドラッグ時のスクロール開始幅 </summary>
    Private Const _iPadding_DragScroll As Integer = 10

    ''' <summary> 行選択に使用するボックス </summary>
    Private _selectAreaBox As MouseSelectBox
    ''' <summary> 移動または図面貼り付けに使用するボックス </summary>
    Private _moveAreaBox As MouseMoveBox
    ''' <summary> 回路編集用データクラス参照 </summary>
    Private _ProgramData As ProgramData
    ''' <summary> ホスト側のオブジェクト参照 </summary>
    Private _Host As YSSAddin.IYSS_Host
    ''' <summary> 最上位のオブジェクト参照 </summary>
    Friend _MyOwner As TELDATOR
    ''' <summary> 表示倍率 </summary>
    Private _MyScale As SizeF
    ''' <summary> このページウィンドウがどのモジュールタイプか </summary>
    Private _WindowType As YSSAddin.ITELDATOR.ModuleWindowType
    ''' <summary> CommentのＳｉｚｅ取得用 </summary>
    Private _orgSizeBrisaFen As BrisaFen.BrisaFen
    ''' <summary> YSInputのＳｉｚｅ取得用 </summary>
    Private _orgSizeYSInput As YSInput.YSInput
    ''' <summary> YSModuleのＳｉｚｅ取得用 </summary>
    Private _orgSizeYSModule As YSModule.YSModule
    ''' <summary> YSOutputのＳｉｚｅ取得用 </summary>
    Private _orgSizeYSOutput As YSOutput.YSOutput
    ''' <summary> ペア関係の機能区分のプレフィックス </summary>
    Private _ModulePairs() As String
    ''' <summary> ペア関係の左右間隔 </summary>
    Private _PairsSpan As Integer
    ''' <summary> 結線編集中か </summary>
    Private _ConnectEdit As Boolean
    ''' <summary> 結線元の部品ID </summary>
    Private _ConnectFromPartsID As Integer
    ''' <summary> 結線先の部品ID </summary>
    Private _ConnectToPartsID As Integer
    ''' <summary> 結線先なら入力インデックス </summary>
    Private _ConnectToIO As Integer
    ''' <summary> 編集中のコメントオブジェクト</summary>
    Private _NowEditCommentObject As BrisaFen.BrisaFen
    ''' <summary> 結線デバイスクラス </summary>
    Private WithEvents _ConnectLine As ConnectorLine
    ''' <summary> 色選択ダイアログのカスタムカラー </summary>
    Private _CustomColors() As Integer

    ''' <summary>
    ''' Acts as the edit gate. Wherever it is negative, the mouse, drag, focus and link handlers
    ''' return early and ShortCutMenu_Del removes the panels' menus. Newly built comments then get
    ''' SetDoubleClick, and blocks get the default cursor instead of their editing behavior.
    ''' </summary>
    Public Property CheckWindowFlg As Integer

    ''' <summary> 貼り付け領域が見つからない</summary>
    Public Event AddingSheet(ByVal bTabChange As Boolean, ByVal sheetType As YSSAddin.ITELDATOR.TypeSheet, ByVal sheetNO As Integer)
    ''' <summary> 部品情報が更新された時 </summary>
    Public Event ChangedPartsInfo()
    ''' <summary> コメントの追加モードを解除する </summary>
    Public Event AddCommentFine(ByVal result As Boolean)
    ''' <summary> コネクタを単純にクリック（結線のため）</summary>
    Public Event PageConnectorClick(ByVal partsID As Integer)
    ''' <summary> YSModuleのジャンプ(IN or OUT)ボタンが押された時 </summary>
    Public Event YSModuleJumpClick(ByVal sender As YSModule.YSModule)
    ''' <summary> 削除などによるコネクターラインの再計算で引っかかっていないコネクタがある場合True</summary>
    Public Event ConnectorLineStatus(ByVal bSuccess As Boolean)
    ''' <summary> 入力ブロックをダブルクリック </summary>
    Public Event YSInputDoubleClick(ByVal sender As YSInput.YSInput, ByVal e As EventArgs)

    ''' <summary> ペア部品の左右間隔 </summary>
    Private Const PAIRS_SPAN As Integer = 20

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     コンストラクタ：パネル、メニュー、寸法取得用の部品、移動・選択ボックスを作る
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal programData As ProgramData, ByVal host As YSSAddin.IYSS_Host, ByVal windowType As YSSAddin.ITELDATOR.ModuleWindowType)
        InitializeComponent()

        _ProgramData = programData
        _Host = host
        _WindowType = windowType
        ' Every geometry step multiplies or divides by this SizeF. It starts at 1:1 and is handed
        ' to both guide boxes and both panels here. Only MyScale replaces it, after which every
        ' control is rebuilt.
        _MyScale = New SizeF(1.0F, 1.0F)
        ' No connection pending (-1), as ConnectFine leaves it.
        _ConnectFromPartsID = -1
        _ConnectToPartsID = -1
        _ConnectToIO = -1

        ' ConnectorLine is declared WithEvents, so its PageConnectorClick reaches
        ' _PageConnectorClick. Every later Calc call is passed the current _ProgramData rather
        ' than relying on the instance given here.
        _ConnectLine = New ConnectorLine(programData)
        ' These four controls are never put on a panel and never receive MyScale. The _Prot
        ' methods set Location, Comment, ModuleInfo or TerminalType on them and read back Size and
        ' ConnectPoint, so the values written into PartsInfo stay unscaled whatever zoom the
        ' visible controls use.
        _orgSizeBrisaFen = New BrisaFen.BrisaFen
        _orgSizeYSInput = New YSInput.YSInput
        _orgSizeYSModule = New YSModule.YSModule
        _orgSizeYSOutput = New YSOutput.YSOutput
        ' Both guide boxes stay outside any panel until a gesture parents them. The move box
        ' serves dragging, pasting and comment placement, and the select box serves rubber-band
        ' selection. ClearParts disposes and recreates both.
        _moveAreaBox = New MouseMoveBox(_MyScale)
        _selectAreaBox = New MouseSelectBox(_MyScale)

        ' Pairs are the module marks X for which both X & "A" and X & "B" exist.
        Dim pairs As New List(Of String)
        Dim marks As New List(Of String)
        ' A missing host or module array leaves marks empty, so _ModulePairs ends up empty and no
        ' drop is treated as a pair. Empty marks are skipped so they can never form a base name.
        If host IsNot Nothing AndAlso host.ModuleInfoArray IsNot Nothing Then
            For Each mi As YSSAddin.ITELDATOR.ModuleInfo In host.ModuleInfoArray
                If Not String.IsNullOrEmpty(mi.sModuleMark) Then marks.Add(mi.sModuleMark)
            Next
        End If
        For Each mark As String In marks
            ' Only marks longer than one character that end in A are candidates, and a base joins
            ' the list only once. Example: the marks XA, XB, Y and ZA give the single base X,
            ' because XB exists. ZA is dropped because ZB is missing, and Y does not end in A.
            If 1 < mark.Length AndAlso mark.EndsWith("A") Then
                Dim baseName As String = mark.Substring(0, mark.Length - 1)
                If marks.Contains(baseName & "B") AndAlso Not pairs.Contains(baseName) Then pairs.Add(baseName)
            End If
        Next
        ' The drag handlers test sModuleMark.StartsWith against these bases. Any mark beginning
        ' with a base therefore counts as a pair, and its A and B modules are placed together.
        _ModulePairs = pairs.ToArray()
        _PairsSpan = PAIRS_SPAN

        ' Both panels must know the starting scale before any part is drawn, because the area
        ' rectangles and point conversions used throughout depend on it.
        Page_Panel1.MyScale(_MyScale)
        Page_Panel2.MyScale(_MyScale)
        ' Only the left panel shows at first. The right one still receives a twin control for
        ' every part.
        Me.Panel2Collapsed = True
    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ページかレームの元データを参照し，部品にデータを変換するメソッド
    ''' </summary>
    ''' <param name="PartsKind">        ハードウェアの種類 </param>
    ''' <param name="SInfos">           コメントと入力ブロックのシートデータ </param>
    ''' <param name="PInfos">           コメントと入力ブロック以外の部品情報データ </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub PartsDataConvert( _
    ByVal PartsKind As YSSAddin.IYSS_Host.PartsKind, _
    ByVal SInfos() As YSSAddin.ITELDATOR.SheetInfo, _
    ByVal PInfos() As YSSAddin.ITELDATOR.PartsInfo)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ショートカットメニューを使用不可にさせる
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub ShortCutMenu_Del()

        ' Only a negative CheckWindowFlg removes the menus, and nothing in this class restores
        ' them. It clears the panels' ContextMenu property. The ContextMenuStrip that the _Prot
        ' methods give each part is left as it is.
        If CheckWindowFlg < 0 Then
            Page_Panel1.ContextMenu = Nothing
            Page_Panel2.ContextMenu = Nothing
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     親オブジェクトを参照する
    ''' </summary>
    ''' <param name="objProgramData">   ProgramDataクラスインスタンス参照 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Friend Sub setProgramData(ByVal objProgramData As ProgramData)

        ' Replaces the data source for all later handlers. Controls already on the panels stay as
        ' they are until something redraws them.
        _ProgramData = objProgramData

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Panel_2に存在するコネクターをクリックされた時
    ''' </summary>
    ''' <param name="PartsID">対象部品のPartsInfoID</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _PageConnectorClick(ByVal PartsID As Integer) Handles _ConnectLine.PageConnectorClick

        ' Re-raises the connector line's click to the owner unchanged; the page itself takes no
        ' action on it.
        RaiseEvent PageConnectorClick(PartsID)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     PagePanelをマウスクリックした時
    ''' </summary>
    ''' <param name="sender">   イベントの発生したコントロールインスタンス参照 </param>
    ''' <param name="e">        マウスイベントの種類状態が格納されたインスタンス参照 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _Panel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Page_Panel1.MouseDown, Page_Panel2.MouseDown

        Dim objProgramPanel As ProgramPanel
        Dim ptDownPoint As Point

        ' The press point is recomputed from MousePosition in the pressed panel's client
        ' coordinates. The select box starts from this point.
        objProgramPanel = CType(sender, ProgramPanel)                   'mouseDown イベント発生元を取得
        ptDownPoint = objProgramPanel.PointToClient(MousePosition)      'ポイントインスタンス生成
        ' Any press on a panel abandons a half-made connection. ConnectFine(True) resets the
        ' pending source, target and slot to -1 and redraws those parts without highlighted
        ' connectors, without changing any link.
        ConnectFine(True)                                               ' 結線中なら解除

        ' A comment still in text entry is told to stop first, so its text is settled before the
        ' click is read as a paste, a selection or nothing.
        If _NowEditCommentObject IsNot Nothing Then                     'コメント編集中ならコメント登録
            _NowEditCommentObject.InputStop()
        End If


        ' 左クリックされているか
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then

            ' In paste mode the box has been following the mouse, so a left click commits at the
            ' box's current place instead of starting a selection.
            If _moveAreaBox.IsPaste Then

                ' ペースト中なら
                If _ProgramData.ClipMode = ProgramData.ModeClip.CommentAddMode Then
                    ' コメント追加中なら

                    Dim Offset As New Point
                    ' The new comment's location is the box position divided back to unscaled
                    ' units, minus the clip area's own origin. Example: at scale 2.0, a box at
                    ' (200,100) and a clip area at (30,20) give (100-30, 50-20) = (70,30).
                    Dim pt As Point = _ProgramData.ClipPasteAreaSize.Location
                    Dim pt2 As Point = _moveAreaBox.Location

                    Offset.X = CInt(pt2.X / _MyScale.Width) - pt.X
                    Offset.Y = CInt(pt2.Y / _MyScale.Height) - pt.Y

                    ' _EditCommentAdd creates the record and both controls, then opens text entry
                    ' on the clicked panel.
                    _EditCommentAdd(CType(sender, ProgramPanel), Offset)

                Else
                    ' ペースト移動中ならペースト処理実行

                    _Parts_Paste(ProgramPanel.PanelAreaOffset(_moveAreaBox.Rectangle.Location, _MyScale))

                End If

                ' The box is cleared after a committed paste so the next mouse move no longer
                ' drags a guide around; Exit Sub skips area selection.
                _moveAreaBox.Reset()
                Exit Sub

            ElseIf CheckWindowFlg >= 0 Then
                ' クリップ（カット・コピー・ペースト中）でないならエリア選択モード
                _selectAreaBox.Initialize(ptDownPoint)
                ' Parenting the select box to the pressed panel matters later: MouseUp tests only
                ' this parent's children, so a rubber band never selects parts on the other panel.
                _selectAreaBox.Parent = objProgramPanel
                _selectAreaBox.Visible = True

            End If

        End If

        ' Reached by every press that did not commit a paste, including right and middle clicks,
        ' so a move box left over from an earlier gesture is always cleared.
        _moveAreaBox.Reset()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     PagePanelをマウスクリックしたままマウスを動かしている時
    ''' </summary>
    ''' <param name="sender">   イベントの発生したコントロールインスタンス参照 </param>
    ''' <param name="e">        マウスイベントの種類状態が格納されたインスタンス参照 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _Panel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Page_Panel1.MouseMove, Page_Panel2.MouseMove

        ' With editing disabled, neither rubber-band selection nor paste tracking runs, so the
        ' guide boxes never move.
        If CheckWindowFlg < 0 Then Exit Sub

        Dim objProgramPanel As ProgramPanel
        Dim objPanel As Panel
        Dim ptPoint As Point
        Dim rcPanel As Rectangle


        objProgramPanel = CType(sender, ProgramPanel)                   'イベント発生元を取得
        ptPoint = objProgramPanel.PointToClient(MousePosition)          'イベントの起きた場所（マウス現在位置）を取得
        ' Page_Panel1 and Page_Panel2 scroll inside the split container's Panel1 and Panel2.
        ' Scrolling is applied to that outer panel, which is picked by the inner panel that sent
        ' the event.
        objPanel = CType(IIf(objProgramPanel Is Page_Panel1, Panel1, Panel2), Panel)

        ' rcPanel is the visible window in content coordinates. AutoScrollPosition reads back as
        ' negative offsets, so Math.Abs turns a scroll of (-120,-40) into a window starting at
        ' (120,40).
        rcPanel = New Rectangle( _
                    Math.Abs(objPanel.AutoScrollPosition.X), _
                    Math.Abs(objPanel.AutoScrollPosition.Y), _
                    objPanel.ClientRectangle.Width, _
                    objPanel.ClientRectangle.Height _
                    )

        ' 左クリックされたままか
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then

            ' The select box is stretched to the mouse on every move while the left button is
            ' held.
            _selectAreaBox.CurrentPoint(ptPoint)

            ' Rubber-band selection scrolls automatically: the window shifts just enough to bring
            ' the mouse back inside. Example: with window X 100..500, a mouse X of 530 shifts X by
            ' 30 to 130, and a mouse X of 80 shifts it by -20 to 80.
            If (ptPoint.X < rcPanel.Left) Then rcPanel.X += (ptPoint.X - rcPanel.Left) _
            Else If (rcPanel.Right < ptPoint.X) Then rcPanel.X += (ptPoint.X - rcPanel.Right)
            If (ptPoint.Y < rcPanel.Top) Then rcPanel.Y += (ptPoint.Y - rcPanel.Top) _
            Else If (rcPanel.Bottom < ptPoint.Y) Then rcPanel.Y += (ptPoint.Y - rcPanel.Bottom)
            ' AutoScrollPosition is assigned positive coordinates even though it reads back
            ' negative, so the shifted rcPanel.Location can be set directly.
            objPanel.AutoScrollPosition = rcPanel.Location

        Else

            If _moveAreaBox.IsPaste Then

                objPanel.Focus()

                Dim rcBox, rcPanelRect As Rectangle
                ' Rectangle(ptPoint) gives where the box would stand for this mouse point.
                ' PanelAreaRectangle gives, at the current scale, the area the box belongs to.
                rcBox = _moveAreaBox.Rectangle(ptPoint)
                rcPanelRect = ProgramPanel.PanelAreaRectangle(_moveAreaBox.PanelType, _MyScale)

                ' 現在のＢｏｘがパネル内に収まるようにする
                If rcBox.Left < rcPanelRect.Left Then
                    ' The mouse point is pushed so the box stays within its own area. Example:
                    ' with the area's left edge at 0, a box left edge of -15 moves the point 15
                    ' pixels right. The vertical test does the same with the top and bottom edges.
                    ptPoint.X = ptPoint.X + (rcPanelRect.Left - rcBox.Left)
                ElseIf rcPanelRect.Right < rcBox.Right Then
                    ptPoint.X = ptPoint.X + (rcPanelRect.Right - rcBox.Right)
                End If
                If rcBox.Top < rcPanelRect.Top Then
                    ptPoint.Y = ptPoint.Y + (rcPanelRect.Top - rcBox.Top)
                ElseIf rcPanelRect.Bottom < rcBox.Bottom Then
                    ptPoint.Y = ptPoint.Y + (rcPanelRect.Bottom - rcBox.Bottom)
                End If

                ' CurrentPoint receives the clamped point, so the box never leaves its area. The
                ' rectangle is read again afterwards for scrolling.
                _moveAreaBox.CurrentPoint(ptPoint)          'Box 位置設定
                rcBox = _moveAreaBox.Rectangle              'ガイドボックスの枠の長方形を取得

                ' 必要ならスクロール
                If (rcBox.Left < rcPanel.Left) Then rcPanel.X += (rcBox.Left - rcPanel.Left) _
                Else If (rcPanel.Right < rcBox.Right) Then rcPanel.X += (rcBox.Right - rcPanel.Right)
                If (rcBox.Top < rcPanel.Top) Then rcPanel.Y += (rcBox.Top - rcPanel.Top) _
                Else If (rcPanel.Bottom < rcBox.Bottom) Then rcPanel.Y += (rcBox.Bottom - rcPanel.Bottom)
                ' This is the same edge shift as for selection, but driven by the box edges
                ' instead of the mouse, so the whole guide box is scrolled into view.
                objPanel.AutoScrollPosition = rcPanel.Location


                ' This branch runs only when the left button is not held. Moving with the right
                ' button during a paste cancels it and empties the clip data.
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    ' ペースト取り消し
                    _moveAreaBox.Reset()
                    _ProgramData.ClipReset()

                End If

            End If

        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     PagePanelをマウスクリックを放した
    ''' </summary>
    ''' <param name="sender">   イベントの発生したコントロールインスタンス参照 </param>
    ''' <param name="e">        マウスイベントの種類状態が格納されたインスタンス参照 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _Panel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Page_Panel2.MouseUp, Page_Panel1.MouseUp

        ' With editing disabled nothing is selected; MouseDown never showed the select box in that
        ' case.
        If CheckWindowFlg < 0 Then Exit Sub

        Dim objProgramPanel As ProgramPanel
        Dim ptPoint As Point

        objProgramPanel = CType(sender, ProgramPanel)                   'イベント発生元を取得
        ptPoint = objProgramPanel.PointToClient(MousePosition)          'イベントの起きた場所（マウス現在位置）を取得

        ' Selection finishes only if MouseDown started one: the box has a parent, is visible, and
        ' the left button was released. And evaluates every operand here, and none of them has
        ' side effects.
        If _selectAreaBox.Parent IsNot Nothing And _selectAreaBox.Visible _
        And (e.Button And MouseButtons.Left) = MouseButtons.Left _
        Then
            Dim HitTestPoint As Point
            Dim rcSelect As Rectangle
            Dim NearestControl As Control

            ' クリック中なら
            If ModifierKeys <> Keys.Control Then
                ' コントロールキー以外なら既存の選択を解除
                _FocusClear()
            End If

            ' The box is stretched to the release point before its rectangle is read, so the final
            ' mouse position counts even when no move event reported it.
            _selectAreaBox.CurrentPoint(ptPoint) 'Boｘ位置設定
            rcSelect = _selectAreaBox.Rectangle '選択範囲を取得
            ' The band's bottom-right corner serves as a sentinel. NearestControl starts as a
            ' throwaway Control placed there, and if no part gets selected it stays there and
            ' nothing is focused.
            HitTestPoint = New Point(rcSelect.Right, rcSelect.Bottom)
            NearestControl = New Control()
            NearestControl.Location = HitTestPoint


            Dim objControl As Control
            Dim rcControl As Rectangle

            ' Only controls lying entirely inside the band are selected; touched or partly covered
            ' parts are left out. _FocusSet returns False for non-part children such as the select
            ' box itself, so they never become the focus candidate.
            For Each objControl In _selectAreaBox.Parent.Controls
                rcControl = New Rectangle(objControl.Location.X, objControl.Location.Y, objControl.Size.Width, objControl.Size.Height)
                ' 選択範囲の左上に近いもの
                If rcSelect.Contains(rcControl) Then
                    If _FocusSet(objControl, True) Then
                        ' A newly selected part replaces the candidate when either its X or its Y
                        ' is smaller. The candidate therefore tends toward the upper left, but
                        ' with mixed coordinates a later child can still replace it.
                        If (objControl.Location.X < NearestControl.Location.X Or objControl.Location.Y < NearestControl.Location.Y) Then
                            NearestControl = objControl
                        End If
                    End If
                End If
            Next

            ' Keyboard focus goes only to a real part that can take focus. The Ctrl test above has
            ' already decided whether the earlier selection survives.
            If Not (NearestControl.Location.Equals(HitTestPoint)) Then
                If (NearestControl.CanFocus) Then
                    NearestControl.Focus()
                End If
            End If

        End If

        ' The band is hidden on every release, so it never stays drawn after a right or middle
        ' click.
        _selectAreaBox.Visible = False '　選択Box消去

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     コメントを追加して入力を開始する
    ''' </summary>
    ''' <param name="objProgramPanel">  イベントの発生したコントロールインスタンス参照 </param>
    ''' <param name="location">         追加する位置 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _EditCommentAdd(ByVal objProgramPanel As ProgramPanel, ByVal location As Point)

        ' Adding a comment is refused entirely while editing is disabled.
        If CheckWindowFlg < 0 Then Exit Sub

        Dim objPartsInfo As PartsInfo
        Dim strName As String
        Dim objNewComment As BrisaFen.BrisaFen


        ' The record is added to ProgramData before any control exists. PartsID is read only after
        ' PartsInfoAdd, and the controls are keyed by the record's Name.
        objPartsInfo = New PartsInfo
        objPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeComment
        objPartsInfo.Location = location
        _ProgramData.PartsInfoAdd(objPartsInfo)     'PartsInfoに追加
        strName = objPartsInfo.PartsID.ToString

        ' パネルに追加
        If (objProgramPanel Is Page_Panel1) Then
            objNewComment = _ProtBrisaFen(Page_Panel2, objPartsInfo, True)
            objNewComment.MyScale(_MyScale)
            objNewComment = _ProtBrisaFen(Page_Panel1, objPartsInfo, True)
            objNewComment.MyScale(_MyScale)
        Else
            objNewComment = _ProtBrisaFen(Page_Panel1, objPartsInfo, True)
            objNewComment.MyScale(_MyScale)
            objNewComment = _ProtBrisaFen(Page_Panel2, objPartsInfo, True)
            objNewComment.MyScale(_MyScale)
        End If

        ' The host's InputMode chooses the IME setting: True disables the IME for the new comment,
        ' and False leaves the IME state alone.
        If _Host.InputMode Then
            objNewComment.Input(Windows.Forms.ImeMode.Disable)
        Else
            objNewComment.Input(Windows.Forms.ImeMode.NoControl)
        End If

        ' Tells the owner that comment-add mode has ended with a comment placed.
        RaiseEvent AddCommentFine(True)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     コメントの色を変更する
    ''' </summary>
    ''' <param name="objSource">  イベントの発生したコントロールインスタンス参照 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _EditFillColor(ByVal objSource As Control)

        ' Only controls whose exact type is BrisaFen or YSModule can be recolored. GetType.Equals
        ' rejects subclasses, and And evaluates both tests.
        If objSource.GetType.Equals(GetType(BrisaFen.BrisaFen)) = False _
        And objSource.GetType.Equals(GetType(YSModule.YSModule)) = False _
        Then Exit Sub

        Dim dlg As ColorDialog

        dlg = New ColorDialog
        dlg.AllowFullOpen = True
        dlg.AnyColor = False
        dlg.SolidColorOnly = False
        ' Custom colors are kept in a field, so colors the user defines survive between dialogs on
        ' this page. Before the first OK the field is Nothing.
        dlg.CustomColors = _CustomColors

        ' bTarget sets the scope. If the clicked control is selected, every selected comment and
        ' module on its panel gets the new color; otherwise only the clicked control does.
        Dim bTarget As Boolean = False
        If objSource.GetType.Equals(GetType(BrisaFen.BrisaFen)) Then
            bTarget = CType(objSource, BrisaFen.BrisaFen).Focused
            dlg.Color = CType(objSource, BrisaFen.BrisaFen).BackColor
        Else
            bTarget = CType(objSource, YSModule.YSModule).Focused
            dlg.Color = CType(objSource, YSModule.YSModule).BackColor
        End If

        ' Only OK changes anything. On cancel the dialog is disposed and no part or custom color
        ' is touched.
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            _CustomColors = dlg.CustomColors
        Else
            dlg.Dispose()
            Exit Sub
        End If

        Dim bSelect As Boolean
        Dim objControl As Control
        Dim objPartsInfo As PartsInfo
        Dim ctrls() As Control
        ' Only the clicked control's panel is scanned, and each match recolors the record and both
        ' of its twin controls.
        For Each objControl In objSource.Parent.Controls
            bSelect = False
            If objControl.GetType.Equals(GetType(BrisaFen.BrisaFen)) = True Then
                bSelect = CType(objControl, BrisaFen.BrisaFen).Focused
            Else
                If objControl.GetType.Equals(GetType(YSModule.YSModule)) Then
                    bSelect = CType(objControl, YSModule.YSModule).Focused
                End If
            End If
            ' Example: with three modules selected and one of them right-clicked, bTarget is True
            ' and all three match. Right-clicking an unselected comment matches only the control
            ' whose Name equals its own.
            If (bTarget = True And bSelect = True) _
            Or (bTarget = False And objControl.Name.Equals(objSource.Name)) _
            Then
                ' The control Name is the PartsID as text. A match with no record behind it is
                ' skipped.
                objPartsInfo = _ProgramData.PartsInfoByID(CType(objControl.Name, Integer))
                If objPartsInfo IsNot Nothing Then
                    objPartsInfo.BackColor = dlg.Color
                    ' Both Find calls are needed because one returns objControl itself and the
                    ' other returns its twin. The record's color is set once and then copied to
                    ' both controls.
                    ctrls = Page_Panel1.Controls.Find(objControl.Name, False)
                    If ctrls.Length > 0 Then
                        If objControl.GetType.Equals(GetType(BrisaFen.BrisaFen)) Then
                            CType(ctrls(0), BrisaFen.BrisaFen).BackColor = dlg.Color
                        Else
                            If objControl.GetType.Equals(GetType(YSModule.YSModule)) Then
                                CType(ctrls(0), YSModule.YSModule).BackColor = dlg.Color
                            End If
                        End If
                    End If
                    ctrls = Page_Panel2.Controls.Find(objControl.Name, False)
                    If ctrls.Length > 0 Then
                        If objControl.GetType.Equals(GetType(BrisaFen.BrisaFen)) Then
                            CType(ctrls(0), BrisaFen.BrisaFen).BackColor = dlg.Color
                        Else
                            If objControl.GetType.Equals(GetType(YSModule.YSModule)) Then
                                CType(ctrls(0), YSModule.YSModule).BackColor = dlg.Color
                            End If
                        End If
                    End If
                End If
            End If
        Next

        dlg.Dispose()

        ' Raised once after the loop, whether one part or many changed color.
        RaiseEvent ChangedPartsInfo()   '変更を通知

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     フォーカス状態を取得する
    ''' </summary>
    ''' <param name="objControl">    対象コントロールインスタンス参照 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function _FocusGet(ByVal objControl As Object) As Boolean

        ' Select Case compares the runtime type for equality, so only these four exact part types
        ' can report a selection. Any other control, including the panels and the guide boxes,
        ' returns False.
        Select Case objControl.GetType
            Case GetType(BrisaFen.BrisaFen)
                Return CType(objControl, BrisaFen.BrisaFen).Focused
            Case GetType(YSInput.YSInput)
                Return CType(objControl, YSInput.YSInput).Focused
            Case GetType(YSModule.YSModule)
                Return CType(objControl, YSModule.YSModule).Focused
            Case GetType(YSOutput.YSOutput)
                Return CType(objControl, YSOutput.YSOutput).Focused
            Case Else

        End Select
        Return False

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     フォーカス状態を設定する
    ''' </summary>
    ''' <param name="objControl">    対象コントロールインスタンス参照 </param>
    ''' <param name="value">    フォーカス状態 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function _FocusSet(ByVal objControl As Object, ByVal value As Boolean) As Boolean

        ' With editing disabled the function leaves at once and returns its default of False.
        ' Callers then treat every control as a non-part, and neither the selection nor the clip
        ' changes.
        If CheckWindowFlg < 0 Then Exit Function


        Select Case objControl.GetType
            Case GetType(BrisaFen.BrisaFen)
                CType(objControl, BrisaFen.BrisaFen).Focused = value
            Case GetType(YSInput.YSInput)
                CType(objControl, YSInput.YSInput).Focused = value
            Case GetType(YSModule.YSModule)
                CType(objControl, YSModule.YSModule).Focused = value
            Case GetType(YSOutput.YSOutput)
                CType(objControl, YSOutput.YSOutput).Focused = value
            Case Else
                Return False
        End Select

        ' This keeps the selection and the clip list in step: selecting adds the PartsID taken
        ' from the control Name, and clearing removes it. Cut, copy, delete and drag all read
        ' ClipPartsList, so setting Focused directly would skip this step.
        If value Then
            _ProgramData.ClipAdd(CType(CType(objControl, Control).Name, Integer))
        Else
            _ProgramData.ClipRemove(CType(CType(objControl, Control).Name, Integer))
        End If

        ' True tells callers the control is a part; the rubber band, context menu and click
        ' handlers use that to tell parts from other controls.
        Return True

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''      全ての子コントロールのフォーカスを解除する
    ''' </summary>
    ''' <param name="objControl">    対象コントロールインスタンス参照 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _FocusClearChild(ByVal objControl As Control)

        Dim objChild As Control
        ' Clearing runs depth-first, so each child's own children are cleared before the child
        ' itself. Every part goes through _FocusSet(False) and so through ClipRemove, which
        ' removes from the clip every part shown on this panel.
        For Each objChild In objControl.Controls
            _FocusClearChild(objChild)
            _FocusSet(objChild, False)
        Next

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     全てのコントロールのフォーカスを解除する
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _FocusClear()

        ' Layout is suspended around the two recursive passes so that clearing many flags does not
        ' lay the panels out each time. ResumeLayout(False) skips the immediate layout pass
        ' afterwards.
        Page_Panel1.SuspendLayout()
        Page_Panel2.SuspendLayout()

        _FocusClearChild(Page_Panel1)
        _FocusClearChild(Page_Panel2)

        Page_Panel1.ResumeLayout(False)
        Page_Panel2.ResumeLayout(False)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     全てのコントロールをフォーカスする
    ''' </summary>
    ''' <remarks>global editから実行</remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub FocusAll()

        ' While a comment is being typed into, select-all works on its text instead of on the
        ' parts.
        If Not IsNothing(_NowEditCommentObject) Then
            ' コメント編集中ならコメント全選択を行う
            _NowEditCommentObject.CommentSelectAll()
            Exit Sub
        End If

        ' フォーカスのあるPanel_ControlCollectionを取得
        Dim objProgramPanel As ProgramPanel
        ' Only the panel that currently contains focus is used; if neither does, select-all does
        ' nothing.
        If Page_Panel1.ContainsFocus Then
            objProgramPanel = Page_Panel1
        ElseIf Page_Panel2.ContainsFocus Then
            objProgramPanel = Page_Panel2
        Else
            Exit Sub
        End If

        ' Each part on that panel is selected and added to the clip, and non-part children are
        ' ignored by _FocusSet.
        For Each objControl As Control In objProgramPanel.Controls
            _FocusSet(objControl, True)
        Next

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     指定されたPartsInfoIDの部品をフォーカスする
    ''' </summary>
    ''' <remarks>Forms内部とglobal editから実行</remarks>
    ''' -----------------------------------------------------------------------------
    Public Function FocusParts(ByVal iPartsID As Integer) As Boolean

        ' Returns False when editing is disabled, when no record has that ID, or when no control
        ' with its Name is found. In those cases the function falls off its end with the default
        ' value.
        If CheckWindowFlg < 0 Then Exit Function

        Dim ctrls() As Control
        Dim objPartsInfo As PartsInfo

        objPartsInfo = _ProgramData.PartsInfoByID(iPartsID)
        If Not IsNothing(objPartsInfo) Then

            ' The control is looked up on whichever panel holds focus, defaulting to the left one,
            ' and Find also searches nested children.
            If Page_Panel2.ContainsFocus Then
                ctrls = Page_Panel2.Controls.Find(objPartsInfo.Name, True)
            Else
                ctrls = Page_Panel1.Controls.Find(objPartsInfo.Name, True)
            End If

            If 0 < ctrls.Length Then
                ' Keyboard focus moves first. _FocusClear then resets every part's selection flag
                ' and clip entry without moving focus, and _FocusSet finally selects this one
                ' part.
                ctrls(0).Focus()
                _FocusClear()
                Return _FocusSet(ctrls(0), True)

            End If

        End If

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     コントロールをクリックされた
    ''' </summary>
    ''' <param name="sender">   イベントの発生したコントロールインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _Object_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Clicks leave the selection untouched while editing is disabled.
        If CheckWindowFlg < 0 Then Exit Sub

        ' Only Ctrl on its own toggles, because ModifierKeys must equal Keys.Control exactly;
        ' Ctrl+Shift acts as a plain click that replaces the selection. A non-part sender exits
        ' before BringToFront.
        If ModifierKeys = Keys.Control Then
            If _FocusSet(sender, Not _FocusGet(sender)) = False Then Exit Sub
        Else
            _FocusClear()   '既存の選択を解除
            If _FocusSet(sender, True) = False Then Exit Sub
        End If

        'クリックされたコントロールを手前に表示
        CType(sender, Control).BringToFront()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     キーダウンされた
    ''' </summary>
    ''' <param name="sender">   イベントの発生したコントロールインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _Object_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)

        ' Keys on parts are ignored while editing is disabled.
        If CheckWindowFlg < 0 Then Exit Sub

        If e.KeyCode = Keys.Delete Then

            ' The monitor window never deletes parts from the keyboard.
            If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Exit Sub

            ' デリートキーの場合
            _Parts_Delete(sender)


        ElseIf e.KeyCode = Keys.Escape Then

            ' Escape only hides the paste box. The clip data stays, so the same paste can be
            ' started again.
            If _moveAreaBox.IsPaste Then

                _moveAreaBox.Reset()

            End If

        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     コントロール追加でのイベント設定
    ''' </summary>
    ''' <param name="objControl">    対象コントロールインスタンス参照 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _SetPartsAddHandler(ByVal objControl As Control)

        ' Called only when a part control is first created and never when an existing one is
        ' reused, so each control gets these three handlers exactly once.
        AddHandler objControl.Click, AddressOf _Object_Click
        AddHandler objControl.MouseMove, AddressOf _Object_MouseMove
        AddHandler objControl.KeyDown, AddressOf _Object_KeyDown

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     BrisaFenオブジェクトを描画
    ''' </summary>
    ''' <param name="objProgramPanel">     Control をデータ関連付け </param>
    ''' <param name="objPartsInfo">        PageTagに持つ関連付け </param>
    ''' <param name="isNew">               新規追加か（初期設定値FALSE） </param>
    ''' <returns>Control オブジェクト </returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function _ProtBrisaFen( _
    ByVal objProgramPanel As ProgramPanel, _
    ByVal objPartsInfo As PartsInfo, _
    ByVal isNew As Boolean _
    ) As BrisaFen.BrisaFen

        Dim strName As String        'コントロール名
        Dim ptLocation As Point      '座標位置

        ' The record's Name is also the control's key on the panel; later calls use it to find and
        ' reuse the same control instead of adding another.
        strName = objPartsInfo.Name
        ' Stored locations are relative to the part's area, and AreaPointToPanelPoint turns them
        ' into panel coordinates according to the part type.
        ptLocation = ProgramPanel.AreaPointToPanelPoint(objPartsInfo.PartsType, objPartsInfo.Location)

        Dim objBrisaFen As BrisaFen.BrisaFen

        ' The measuring template is moved too, so its size is read for the same position.
        _orgSizeBrisaFen.Location = ptLocation

        ' A control already on the panel is only moved. Otherwise a new one is built and given the
        ' shared context menu, the click, move and key handlers, the text-entry start and end
        ' handlers, and the text box menu.
        If objProgramPanel.Controls.ContainsKey(strName) Then
            Dim ctls() As Control
            ctls = objProgramPanel.Controls.Find(strName, False)
            objBrisaFen = CType(ctls(0), BrisaFen.BrisaFen)
            objBrisaFen.Location = ptLocation
        Else
            objBrisaFen = New BrisaFen.BrisaFen(objProgramPanel, strName, ptLocation)  'コメント追加時のコントロール名を設定
            objBrisaFen.ContextMenuStrip = ShortCutMenu
            _SetPartsAddHandler(objBrisaFen)
            AddHandler objBrisaFen.InputStart, AddressOf _BrisaFen_InputStart
            AddHandler objBrisaFen.InputEnd, AddressOf _BrisaFen_InputEnd
            objBrisaFen.EditShortCutMenu = ShortCutMenu_Text       'テキストボックス系の右クリックメニュー
        End If

        ' A brand-new comment gives its default color to the record. An existing part works the
        ' other way: the record's comment text and color are pushed into the control.
        If isNew Then
            objPartsInfo.BackColor = objBrisaFen.BackColor
            objBrisaFen.BringToFront()
        Else
            objBrisaFen.Comment = objPartsInfo.Comment
            objBrisaFen.BackColor = objPartsInfo.BackColor
        End If

        ' Size is measured on the template with the record's text, so PartsInfo.Size is the
        ' unscaled size for that text whatever zoom the visible control has.
        _orgSizeBrisaFen.Comment = objPartsInfo.Comment
        objPartsInfo.Size = _orgSizeBrisaFen.Size

        ' On read-only pages the comment is flagged with SetDoubleClick; the flag is only set in
        ' this case.
        If CheckWindowFlg < 0 Then
            objBrisaFen.SetDoubleClick = True
        End If

        Return objBrisaFen

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     YSModuleオブジェクトを描画
    ''' </summary>
    ''' <param name="objProgramPanel">     Control をデータ関連付け </param>
    ''' <param name="objPartsInfo">        PageTagに持つ関連付け </param>
    ''' <param name="isNew">               新規追加か（初期設定値FALSE） </param>
    ''' <returns>Control オブジェクト </returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function _ProtYsModule( _
    ByVal objProgramPanel As ProgramPanel, _
    ByVal objPartsInfo As PartsInfo, _
    ByVal isNew As Boolean _
    ) As YSModule.YSModule

        Dim strName As String        'コントロール名
        Dim ptLocation As Point      '座標位置

        ' シート名（モジュール名）を設定
        strName = objPartsInfo.Name
        ptLocation = ProgramPanel.AreaPointToPanelPoint(objPartsInfo.PartsType, objPartsInfo.Location)

        Dim objYSModule As YSModule.YSModule
        Dim objRegex As System.Text.RegularExpressions.Match

        Dim iSheetNO As Integer
        Dim SheetType As YSSAddin.ITELDATOR.TypeSheet

        _orgSizeYSModule.Location = ptLocation

        ' Modules follow the same reuse-or-create rule as comments. New modules are also wired for
        ' register drags onto their connectors, the jump button and connector clicks.
        If objProgramPanel.Controls.ContainsKey(strName) Then
            Dim ctls() As Control
            ctls = objProgramPanel.Controls.Find(strName, False)
            objYSModule = CType(ctls(0), YSModule.YSModule)
            objYSModule.Location = ptLocation
        Else

            objYSModule = New YSModule.YSModule(objProgramPanel, strName, ptLocation)  'コントロール名を設定
            objYSModule.ContextMenuStrip = ShortCutMenu
            _SetPartsAddHandler(objYSModule)
            AddHandler objYSModule.DragEnterRegister, AddressOf _YsModule_DragEnter
            AddHandler objYSModule.DragDropRegister, AddressOf _YsModule_DragDrop
            AddHandler objYSModule.JumpClick, AddressOf _YsModule_JumpClick
            AddHandler objYSModule.LinkClick, AddressOf _YsModule_LinkClick
        End If

        ' These three are refreshed on every call, so a redraw picks up a changed order number,
        ' register or module info, for example after EditChangeProgramNO.
        objYSModule.Order = objPartsInfo.Order
        objYSModule.DRegisterInfo = objPartsInfo.DRegisterInfo
        objYSModule.ModuleInfo = objPartsInfo.ModuleInfo
        ' The template needs the same ModuleInfo before measuring, because size and connector
        ' positions are read from it below.
        _orgSizeYSModule.ModuleInfo = objPartsInfo.ModuleInfo
        ' A sub-program mark yields the SheetType and SheetNO groups; SUB maps to TypeSUB and any
        ' other value to TypeSSUB. The sheet's sub name is shown only when that sheet already
        ' exists.
        objRegex = ProgramData.CheckSubProgram(objPartsInfo.ModuleInfo.sModuleMark)
        If objRegex.Success Then
            If objRegex.Groups("SheetType").Value.Equals("SUB") Then
                SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB
            Else
                SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB
            End If
            iSheetNO = CType(objRegex.Groups("SheetNO").Value, Integer)
            If _ProgramData.SheetExists(SheetType, iSheetNO) Then
                objYSModule.ModuleSubName = _ProgramData.SheetSubName(SheetType, iSheetNO)
            End If
        End If

        ' コネクタ座標を計算
        Dim idx As Integer

        ' Slot idx of PartsInfoIn is read as ModuleIO value idx, so that array's order must match
        ' the enum. Each connector shows the register mark of the part wired into it, or nothing
        ' for an empty slot, and its position comes from the unscaled template.
        For idx = 0 To objPartsInfo.PartsInfoIn.Length - 1
            If objPartsInfo.PartsInfoIn(idx) Is Nothing Then
                objYSModule.IODRegMark(CType(idx, YSModule.YSModule.ModuleIO)) = Nothing
            Else
                objYSModule.IODRegMark(CType(idx, YSModule.YSModule.ModuleIO)) = objPartsInfo.PartsInfoIn(idx).DRegisterInfo.sDRegMark
            End If
            objPartsInfo.PartsPointIn(idx) = _orgSizeYSModule.ConnectPoint(CType(idx, YSModule.YSModule.ModuleIO))
        Next
        ' The output point and the overall size also come from the template, so connector lines
        ' are computed in unscaled units.
        objPartsInfo.PartsPointOut = _orgSizeYSModule.ConnectPoint(YSModule.YSModule.ModuleIO.Output)
        objPartsInfo.Size = _orgSizeYSModule.Size

        ' An input connector is lit only on the pending target, at the pending slot. Example: with
        ' _ConnectToPartsID at 12 and _ConnectToIO equal to Input2, only Input2 of part 12 lights
        ' up; with both at -1 nothing does.
        objYSModule.PointColor(YSModule.YSModule.ModuleIO.Input1) = (_ConnectToPartsID = objPartsInfo.PartsID) And (_ConnectToIO = YSModule.YSModule.ModuleIO.Input1)
        objYSModule.PointColor(YSModule.YSModule.ModuleIO.Input2) = (_ConnectToPartsID = objPartsInfo.PartsID) And (_ConnectToIO = YSModule.YSModule.ModuleIO.Input2)
        objYSModule.PointColor(YSModule.YSModule.ModuleIO.Input3) = (_ConnectToPartsID = objPartsInfo.PartsID) And (_ConnectToIO = YSModule.YSModule.ModuleIO.Input3)
        objYSModule.PointColor(YSModule.YSModule.ModuleIO.Input4) = (_ConnectToPartsID = objPartsInfo.PartsID) And (_ConnectToIO = YSModule.YSModule.ModuleIO.Input4)

        objYSModule.PointColor(YSModule.YSModule.ModuleIO.Parameter1) = (_ConnectToPartsID = objPartsInfo.PartsID) And (_ConnectToIO = YSModule.YSModule.ModuleIO.Parameter1)
        objYSModule.PointColor(YSModule.YSModule.ModuleIO.Parameter2) = (_ConnectToPartsID = objPartsInfo.PartsID) And (_ConnectToIO = YSModule.YSModule.ModuleIO.Parameter2)
        objYSModule.PointColor(YSModule.YSModule.ModuleIO.Parameter3) = (_ConnectToPartsID = objPartsInfo.PartsID) And (_ConnectToIO = YSModule.YSModule.ModuleIO.Parameter3)
        objYSModule.PointColor(YSModule.YSModule.ModuleIO.Parameter4) = (_ConnectToPartsID = objPartsInfo.PartsID) And (_ConnectToIO = YSModule.YSModule.ModuleIO.Parameter4)

        ' The output connector is lit while this module is the pending connection source.
        objYSModule.PointColor(YSModule.YSModule.ModuleIO.Output) = (_ConnectFromPartsID = objPartsInfo.PartsID)

        ' A new module gives its default color to the record and comes to the front. An existing
        ' one takes its color from the record and keeps its stacking order.
        If isNew Then
            objPartsInfo.BackColor = objYSModule.BackColor
            objYSModule.BringToFront()
        Else
            objYSModule.BackColor = objPartsInfo.BackColor
        End If

        ' Read-only pages show the default cursor over modules.
        If CheckWindowFlg < 0 Then
            objYSModule.SetCursor = Cursors.Default
        End If

        Return objYSModule

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     YSInputオブジェクトを描画
    ''' </summary>
    ''' <param name="objProgramPanel">     Control をデータ関連付け </param>
    ''' <param name="objPartsInfo">        PageTagに持つ関連付け </param>
    ''' <returns>Control オブジェクト </returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function _ProtYsInput( _
    ByVal objProgramPanel As ProgramPanel, _
    ByVal objPartsInfo As PartsInfo _
    ) As YSInput.YSInput

        Dim strName As String        'コントロール名
        Dim ptLocation As Point      '座標位置


        ' シート名（モジュール名）を設定
        strName = objPartsInfo.Name
        ptLocation = ProgramPanel.AreaPointToPanelPoint(objPartsInfo.PartsType, objPartsInfo.Location)

        Dim objYSInput As YSInput.YSInput

        _orgSizeYSInput.Location = ptLocation

        '既存コントロールがあるかチェック
        If objProgramPanel.Controls.ContainsKey(strName) Then
            Dim ctls() As Control
            ctls = objProgramPanel.Controls.Find(strName, False)
            objYSInput = CType(ctls(0), YSInput.YSInput)
            objYSInput.Location = ptLocation
        Else

            objYSInput = New YSInput.YSInput(objProgramPanel, strName, ptLocation)  'コントロール名を設定
            objYSInput.ContextMenuStrip = ShortCutMenu

            _SetPartsAddHandler(objYSInput)
            AddHandler objYSInput.Input_DoubleClick, AddressOf _YsInput_DoubleClick
            AddHandler objYSInput.LinkClick, AddressOf _YsInput_LinkClick
        End If

        ' Size and output point come from the unscaled template; the output is the only connector
        ' an input block records.
        objPartsInfo.Size = _orgSizeYSInput.Size
        objPartsInfo.PartsPointOut = _orgSizeYSInput.ConnectPoint
        objYSInput.DRegisterInfo = objPartsInfo.DRegisterInfo
        ' The connector is lit while this block is the pending connection source.
        objYSInput.PointColor = _ConnectFromPartsID = objPartsInfo.PartsID
        ' Input blocks are brought to the front on every redraw, not only when they are new.
        objYSInput.BringToFront()

        If CheckWindowFlg < 0 Then objYSInput.SetCursor = Cursors.Default

        Return objYSInput

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     YSOutputオブジェクトを描画
    ''' </summary>
    ''' <param name="objProgramPanel">     Control をデータ関連付け </param>
    ''' <param name="objPartsInfo">        PageTagに持つ関連付け </param>
    ''' <returns>Control オブジェクト </returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function _ProtYsOutput( _
    ByVal objProgramPanel As ProgramPanel, _
    ByVal objPartsInfo As PartsInfo _
    ) As YSOutput.YSOutput
        Dim strName As String                'コントロール名
        Dim objDRegisterInfo As YSSAddin.IYSS_Host.DRegisterInfo    'ハードウェア情報
        Dim ptLocation As Point              '座標位置

        strName = objPartsInfo.Name
        objDRegisterInfo = objPartsInfo.DRegisterInfo
        ptLocation = ProgramPanel.AreaPointToPanelPoint(objPartsInfo.PartsType, objPartsInfo.Location)

        Dim objYSOutput As YSOutput.YSOutput

        _orgSizeYSOutput.Location = ptLocation

        If objProgramPanel.Controls.ContainsKey(strName) Then
            Dim ctls() As Control
            ctls = objProgramPanel.Controls.Find(strName, False)
            objYSOutput = CType(ctls(0), YSOutput.YSOutput)
            objYSOutput.Location = ptLocation
        Else

            objYSOutput = New YSOutput.YSOutput(objProgramPanel, strName, ptLocation)  'コントロール名を設定
            objYSOutput.ContextMenuStrip = ShortCutMenu

            _SetPartsAddHandler(objYSOutput)
            AddHandler objYSOutput.DragEnterRegister, AddressOf _YsOutput_DragEnter
            AddHandler objYSOutput.DragDropRegister, AddressOf _YsOutput_DragDrop
            AddHandler objYSOutput.LinkClick, AddressOf _YsOutput_linkClick
        End If

        ' The terminal style follows the record's type, and any other type leaves the control's
        ' existing TerminalType.
        Select Case objPartsInfo.PartsType
            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput
                objYSOutput.TerminalType = YSOutput.YSOutput.TypeTerminal.RegisterTerminal
            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN
                objYSOutput.TerminalType = YSOutput.YSOutput.TypeTerminal.EnableSwitchRegisterTerminal
            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT
                objYSOutput.TerminalType = YSOutput.YSOutput.TypeTerminal.SUBOutTerminal
        End Select

        ' The template gets the same terminal type before measuring, so the connector points and
        ' size stored below match the visible control.
        _orgSizeYSOutput.TerminalType = objYSOutput.TerminalType
        ' Same slot-to-enum rule as for modules: PartsInfoIn index idx is read as OutputIO value
        ' idx.
        For idx As Integer = objPartsInfo.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
            If objPartsInfo.PartsInfoIn(idx) Is Nothing Then
                objYSOutput.IODRegMark(CType(idx, YSOutput.YSOutput.OutputIO)) = Nothing
            Else
                objYSOutput.IODRegMark(CType(idx, YSOutput.YSOutput.OutputIO)) = objPartsInfo.PartsInfoIn(idx).DRegisterInfo.sDRegMark
            End If
            objPartsInfo.PartsPointIn(idx) = _orgSizeYSOutput.ConnectPoint(CType(idx, YSOutput.YSOutput.OutputIO))
        Next
        objPartsInfo.Size = _orgSizeYSOutput.Size
        objYSOutput.DRegisterInfo = objDRegisterInfo
        ' Each of the two inputs is lit only on the pending target, at the matching slot.
        objYSOutput.PointColor(YSOutput.YSOutput.OutputIO.Input) = (_ConnectToPartsID = objPartsInfo.PartsID) And (_ConnectToIO = YSOutput.YSOutput.OutputIO.Input)
        objYSOutput.PointColor(YSOutput.YSOutput.OutputIO.InputEN) = (_ConnectToPartsID = objPartsInfo.PartsID) And (_ConnectToIO = YSOutput.YSOutput.OutputIO.InputEN)
        objYSOutput.Order = objPartsInfo.Order
        objYSOutput.BringToFront()

        If CheckWindowFlg < 0 Then objYSOutput.SetCursor = Cursors.Default

        Return objYSOutput

    End Function


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     Controlオブジェクトを描画
    ''' </summary>
    ''' <param name="objProgramPanel">     Control をデータ関連付け </param>
    ''' <param name="objPartsInfo">        PageTagに持つ関連付け </param>
    ''' <param name="isNew">               新規追加か（初期設定値FALSE） </param>
    ''' <returns>Control オブジェクト </returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function _Parts_Prot( _
    ByVal objProgramPanel As ProgramPanel, _
    ByVal objPartsInfo As PartsInfo, _
    ByVal isNew As Boolean _
    ) As System.Windows.Forms.UserControl


        ' Builds or updates a part on one panel by type. Each branch applies the current zoom
        ' after the build, including for reused controls. Types outside these cases return Nothing
        ' without touching the panel.
        Select Case objPartsInfo.PartsType
            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeComment
                Dim objComment As BrisaFen.BrisaFen = _ProtBrisaFen(objProgramPanel, objPartsInfo, isNew)
                If objComment IsNot Nothing Then
                    objComment.MyScale(_MyScale)
                End If
                Return objComment
            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeModule
                Dim objModule As YSModule.YSModule = _ProtYsModule(objProgramPanel, objPartsInfo, isNew)
                If objModule IsNot Nothing Then
                    objModule.MyScale(_MyScale)
                End If
                Return objModule

            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeInput
                Dim objInput As YSInput.YSInput = _ProtYsInput(objProgramPanel, objPartsInfo)
                If objInput IsNot Nothing Then
                    objInput.MyScale(_MyScale)
                End If
                Return objInput

            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput, _
            YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN, _
            YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT

                Dim objOutput As YSOutput.YSOutput = _ProtYsOutput(objProgramPanel, objPartsInfo)
                If objOutput IsNot Nothing Then
                    objOutput.MyScale(_MyScale)
                End If
                Return objOutput

            Case Else
                Return Nothing
        End Select

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     カットやコピーで一時領域に保存されたオブジェクトを描画
    ''' </summary>
    ''' <param name="Location">         描画する場所 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _Parts_Paste(ByVal location As Point)

        Dim objControls() As Control
        Dim strNames() As String
        Dim strName As String
        Dim iLeftMode As Boolean
        Dim iRightmode As Boolean

        ' The panel holding focus decides where the pasted parts end up selected; focus anywhere
        ' other than the left panel counts as the right.
        iLeftMode = Page_Panel1.ContainsFocus
        iRightmode = Not iLeftMode

        ' Layout stays suspended for the whole paste because controls are removed, rebuilt and
        ' refocused in bulk.
        Me.SuspendLayout()
        Page_Panel1.SuspendLayout()
        Page_Panel2.SuspendLayout()

        ' Every control whose name ClipRemovePartsNameList reports is removed from both panels
        ' before ClipPaste runs. ProtAllParts below only adds or updates controls and never
        ' removes any.
        For Each strName In _ProgramData.ClipRemovePartsNameList
            Page_Panel1.Controls.RemoveByKey(strName)
            Page_Panel2.Controls.RemoveByKey(strName)
        Next

        ' ClipPaste places the clip at the given location in the data and returns the names of the
        ' new parts. The panels only learn about them through ProtAllParts.
        strNames = Me._ProgramData.ClipPaste(location)

        '全てのコントロールを再描画し、フォーカスを解除
        Me.ProtAllParts()
        ' Clearing both panels after the rebuild drops every selection and clip entry, so only the
        ' pasted parts are selected next.
        _FocusClearChild(Page_Panel1)
        _FocusClearChild(Page_Panel2)

        ' Each new part is selected only on the active panel but focused and raised on both.
        ' Because the right panel's Focus call comes second, keyboard focus ends on its copy
        ' whenever one exists.
        For Each strName In strNames

            objControls = Page_Panel1.Controls.Find(strName, False)
            If 0 < objControls.Length Then
                If iLeftMode = True Then
                    _FocusSet(objControls(0), True)
                End If
                objControls(0).Focus()
                objControls(0).BringToFront()
            End If

            objControls = Page_Panel2.Controls.Find(strName, False)
            If 0 < objControls.Length Then
                If iRightmode = True Then
                    _FocusSet(objControls(0), True)
                End If
                objControls(0).Focus()
                objControls(0).BringToFront()
            End If
        Next


        ' Listeners are told of the change before layout resumes.
        RaiseEvent ChangedPartsInfo()   '変更を通知

        ' Layout resumes in the reverse order of suspension.
        Page_Panel2.ResumeLayout(False)
        Page_Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     部品を廃棄する
    ''' </summary>
    ''' <param name="objSource">     イベントの発生したコントロールインスタンス参照 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _Parts_Delete(ByVal objSource As Object)

        Dim objParent As Control = CType(objSource, Control).Parent
        Dim objPartsInfoOut As PartsInfo
        Dim objPartsInfoIn As PartsInfo
        Dim objPartsInfoOutIO As Integer
        Dim objPartsInfoInIO As Integer

        ' Deletion is driven by the clip list, not by the sender. The sender only has to be
        ' selected, and then every selected part is deleted.
        If _FocusGet(objSource) = False Then Exit Sub

        ' サブプログラムの親が含まれている場合
        For Each objPartsInfo As PartsInfo In _ProgramData.ClipPartsList
            ' If any selected part is a TypeSUBOUT, the whole delete is refused with a message and
            ' nothing is removed.
            If objPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT Then
                MsgBox(My.Resources.CantDelSUBOUT, MsgBoxStyle.Information, My.Resources.MSG_Title_CreateProgram)
                Exit Sub
            End If
        Next

        ' 削除して問題ないか
        My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Question)
        ' Only OK proceeds; the system question sound plays before the prompt.
        If MsgBox(My.Resources.MSG_ASK_DELETE, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, My.Resources.MSG_Title_CreateProgram) <> MsgBoxResult.Ok Then
            Exit Sub
        End If

        For Each objPartsInfo As PartsInfo In _ProgramData.ClipPartsList

            '依存関係パーツを調べる
            For objPartsInfoInIO = objPartsInfo.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                ' On the upstream side, each filled input slot is handled in turn: the upstream
                ' part's out list loses every entry for this part, and then the slot is emptied.
                objPartsInfoIn = objPartsInfo.PartsInfoIn(objPartsInfoInIO)
                If objPartsInfoIn IsNot Nothing Then
                    '上流の部品から自身への依存を削除
                    While objPartsInfoIn.PartsInfoOut.Contains(objPartsInfo)
                        ' Remove deletes one occurrence per call, so the While loop also removes
                        ' duplicate entries.
                        objPartsInfoIn.PartsInfoOut.Remove(objPartsInfo)
                    End While
                    objPartsInfo.PartsInfoIn(objPartsInfoInIO) = Nothing
                End If

            Next

            '依存しているパーツを調べる
            For Each objPartsInfoOut In objPartsInfo.PartsInfoOut

                '下流の部品の入力から自身を外す
                For objPartsInfoOutIO = objPartsInfoOut.PartsInfoIn.GetLowerBound(0) To objPartsInfoOut.PartsInfoIn.GetUpperBound(0)
                    ' On the downstream side, a slot pointing at this part is emptied, except when
                    ' the deleted part is an input block. In that case the slot keeps the record,
                    ' and only the record's PageIndex becomes -1.
                    If objPartsInfoOut.PartsInfoIn(objPartsInfoOutIO) Is objPartsInfo Then
                        If objPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeInput Then
                            objPartsInfoOut.PartsInfoIn(objPartsInfoOutIO).PageIndex = -1
                        Else
                            objPartsInfoOut.PartsInfoIn(objPartsInfoOutIO) = Nothing
                        End If
                    End If

                Next

            Next
            ' The out list is cleared only after the loop above has finished walking it.
            objPartsInfo.PartsInfoOut.Clear()      'このパーツから下流への関連を白紙に

            ' The record leaves the data, and its twin controls leave both panels by name.
            _ProgramData.PartsInfoRemoveByID(objPartsInfo.PartsID)  'パーツリストから削除
            Page_Panel1.Controls.RemoveByKey(objPartsInfo.Name)              'オブジェクトを消去
            Page_Panel2.Controls.RemoveByKey(objPartsInfo.Name)              'オブジェクトを消去

        Next

        ' After all deletions the clip is emptied and ordering is reset. The whole page is then
        ' redrawn, which also recalculates connector lines.
        _ProgramData.ClipReset()
        _ProgramData.OrderReset()
        Me.ProtAllParts()

        RaiseEvent ChangedPartsInfo()   '変更を通知

    End Sub

    ''' <summary>
    ''' Cuts the wiring at the pending connection endpoints after a Yes answer. The pending target
    ''' loses whatever feeds its pending slot, and the pending source loses every downstream link,
    ''' not only the one to the target. Each side is handled only when PartsInfoByID finds a part
    ''' for its stored ID.
    ''' </summary>
    Private Sub _ConnectorDelete()

        Dim objFromParts As PartsInfo
        Dim objToParts As PartsInfo
        Dim objPartsInfoIn As PartsInfo
        Dim objPartsInfoOutIO As Integer
        Dim objPartsInfoOut As PartsInfo

        'コネクタの削除確認
        My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Question)
        ' Any answer other than Yes leaves both the links and the pending state unchanged.
        If MsgBox(My.Resources.MSG_ASK_CONNECTOR_DELETE, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.MSG_Title_CreateProgram) <> MsgBoxResult.Yes Then
            Exit Sub
        End If

        objToParts = _ProgramData.PartsInfoByID(_ConnectToPartsID)
        If objToParts IsNot Nothing Then

            '自依存(IN)を上依存先から解く
            objPartsInfoIn = objToParts.PartsInfoIn(_ConnectToIO)
            ' The target's slot is read with _ConnectToIO as the index; an empty slot leaves the
            ' target unchanged.
            If objPartsInfoIn IsNot Nothing Then

                '上依存先が依存しているものを削除
                While objPartsInfoIn.PartsInfoOut.Contains(objToParts)
                    objPartsInfoIn.PartsInfoOut.Remove(objToParts)
                End While

                '依存元を削除
                objToParts.PartsInfoIn(_ConnectToIO) = Nothing

            End If
        End If

        ' Example: a source wired to three parts leaves all three with that slot emptied, and the
        ' source's own out list cleared.
        objFromParts = _ProgramData.PartsInfoByID(_ConnectFromPartsID)
        If objFromParts IsNot Nothing Then

            '下依存先の上依存関係(OUT)を切る
            For Each objPartsInfoOut In objFromParts.PartsInfoOut
                '相手先のすべての上依存を問い合わせ
                For objPartsInfoOutIO = objPartsInfoOut.PartsInfoIn.GetLowerBound(0) To objPartsInfoOut.PartsInfoIn.GetUpperBound(0)
                    If objPartsInfoOut.PartsInfoIn(objPartsInfoOutIO) Is objFromParts Then
                        objPartsInfoOut.PartsInfoIn(objPartsInfoOutIO) = Nothing
                    End If
                Next
            Next
            objFromParts.PartsInfoOut.Clear()

        End If

        ' The pending state is reset whichever endpoints were found, so the next connector click
        ' starts a new connection.
        _ConnectEdit = False
        _ConnectFromPartsID = -1
        _ConnectToPartsID = -1
        _ConnectToIO = -1
        '結線を反映
        Me.ProtAllParts()

        RaiseEvent ChangedPartsInfo()   '変更を通知

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     全てのコントロールを描画
    ''' </summary>
    ''' <remarks>PartsInfoを全て走査して表示する</remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub ProtAllParts()

        ' Each part returned by PartsInfoList(True) is built or updated on both panels; controls
        ' for parts missing from the list are not removed here.
        For Each objPartsInfo As PartsInfo In _ProgramData.PartsInfoList(True)
            _Parts_Prot(Page_Panel1, objPartsInfo, False)
            _Parts_Prot(Page_Panel2, objPartsInfo, False)
        Next

        ' Connector lines are computed once from the data and then drawn on each panel. Calc's
        ' Boolean result reaches the owner through ConnectorLineStatus.
        RaiseEvent ConnectorLineStatus(_ConnectLine.Calc(_ProgramData))
        _ConnectLine.Drawing(Page_Panel1, _MyScale)
        _ConnectLine.Drawing(Page_Panel2, _MyScale)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     パネル上の全てのオブジェクトと選択領域をクリアする
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub ClearParts()


        Dim obj As Control
        Dim idx As Integer

        ' The guide boxes are disposed first and rebuilt at the end at the current _MyScale, so
        ' any paste or selection in progress is dropped.
        _moveAreaBox.Dispose()
        _selectAreaBox.Dispose()

        '左右パネル上のコントロールをすべて削除
        For idx = Page_Panel1.Controls.Count - 1 To 0 Step -1
            ' Walking down from the last index keeps the remaining indexes valid while each
            ' control is detached and disposed.
            obj = Page_Panel1.Controls.Item(idx)
            obj.Parent = Nothing
            obj.Dispose()
        Next

        For idx = Page_Panel2.Controls.Count - 1 To 0 Step -1
            obj = Page_Panel2.Controls.Item(idx)
            obj.Parent = Nothing
            obj.Dispose()
        Next

        _moveAreaBox = New MouseMoveBox(_MyScale)
        _selectAreaBox = New MouseSelectBox(_MyScale)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     部品上をマウスが動いた
    ''' </summary>
    ''' <param name="sender"> イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">      マウスイベント値 </param>
    ''' <remarks>左ボタン押下中ならドラッグ移動を開始する</remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _Object_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' Parts cannot be dragged while editing is disabled.
        If CheckWindowFlg < 0 Then Exit Sub

        Dim objProgramPanel As Control
        Dim objControl As Control
        Dim objPanel As Panel
        Dim ptPoint As Point
        Dim ptCPoint As Point
        Dim szCSize As Size
        Dim effectFlg As DragDropEffects
        Dim objDragObject As Object

        objControl = CType(sender, Control)                 '対象のコントロールインスタンス参照

        objProgramPanel = objControl.Parent
        objPanel = CType(IIf(objProgramPanel Is Page_Panel1, Panel1, Panel2), Panel)

        ' クリックされているか
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then

            ' The drag origin is the mouse in the parent panel's coordinates, not in the part's
            ' own.
            ptPoint = objProgramPanel.PointToClient(MousePosition)      'イベントの起きた場所（マウス現在位置）を取得

            '座標計算
            ptCPoint = New Point(objControl.Location.X, objControl.Location.Y)
            szCSize = New Size(objControl.Size.Width, objControl.Size.Height)

            ' Dragging a selected part moves the whole selection, so the guide box covers the
            ' entire clip area. Dragging an unselected part first makes it the only selection.
            If _FocusGet(objControl) Then
                ' フォーカスが当っている場合クリップする

                If _ProgramData.ClipIsMultiArea Then
                    ' When the clip reports ClipIsMultiArea, the drag is abandoned before any box
                    ' or drag starts.
                    Exit Sub
                End If

                ' クリップ領域全体の位置と大きさを計算
                Dim pnlRC As Rectangle = ProgramPanel.PanelAreaRectangle(ptPoint, _MyScale)
                Dim objRC As Rectangle = _ProgramData.ClipAreaSize

                ptCPoint.X = pnlRC.Location.X + CInt(objRC.Location.X * _MyScale.Width)
                ptCPoint.Y = pnlRC.Location.Y + CInt(objRC.Location.Y * _MyScale.Height)

                ' The clip area's unscaled size is scaled the same way and kept in whole pixels; a
                ' 40x30 area at 1.5 becomes 60x45.
                szCSize.Width = objRC.Size.Width * _MyScale.Width
                szCSize.Height = objRC.Size.Height * _MyScale.Height

            Else
                ' フォーカスがないクリックであればクリア
                _FocusClear()

                ' フォーカスを設定し、クリップに追加
                Call _FocusSet(objControl, True)

                _ProgramData.ClipAdd(CType(objControl.Name, Integer))
            End If

            ' フォーカス設定
            If objControl.CanFocus Then objControl.Focus()

            ' ダミーコントロール配置
            objProgramPanel.SuspendLayout()
            ' Under layout suspension, the box gets the mouse point, origin and size, is marked as
            ' a move action and is parented to the part's panel. The panel DragOver handler then
            ' moves it, and DragDrop reads its travel distance.
            _moveAreaBox.Initialize(ptPoint, ptCPoint, szCSize)
            _moveAreaBox.IsMoveAction = True
            _moveAreaBox.Parent = objProgramPanel
            objProgramPanel.ResumeLayout(False)

            objDragObject = sender

            ' A single part drags the control itself, so drop targets see YSInput, YSModule,
            ' YSOutput or BrisaFen data. Several selected parts drag the guide box, which the
            ' panel handlers treat as a group move.
            If 1 < _ProgramData.ClipPartsList.Count Then
                ' 複数選択ならガイドボックスをドラッグする
                objDragObject = _moveAreaBox
            End If

            ' ドラッグアンドドロップ処理(左右パネル移動)
            effectFlg = DoDragDrop(objDragObject, DragDropEffects.Move Or DragDropEffects.Link)
            ' DoDragDrop returns only when the drag ends, so the box is cleared after the drop or
            ' cancel has been handled. Only Move and Link are offered, so the panel drop handler
            ' treats this drag as a move, never as a copy.
            _moveAreaBox.Reset()

        Else

            ' クリックされていない移動
            If _moveAreaBox.IsPaste Then
                ' ペースト中なら

                ' パネルのマウス移動処理へ移行
                Dim ptMove As Point = objProgramPanel.PointToClient(MousePosition)
                ' Plain movement over a part during a paste is passed to the panel handler, so the
                ' paste box keeps following the mouse over parts. That handler reads MousePosition
                ' itself, so only the synthetic event's button state matters.
                _Panel_MouseMove(objProgramPanel, New MouseEventArgs(e.Button, e.Clicks, ptMove.X, ptMove.Y, e.Delta))

            End If
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     入力部品をクリックされた
    ''' </summary>
    ''' <param name="sender"> イベントの発生したパーツインスタンス参照 </param>
    ''' <remarks>モジュールへの結線時の結線元として登録する </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _YsInput_LinkClick(ByVal sender As Object)

        ' No connection can be started while editing is disabled.
        If CheckWindowFlg < 0 Then Exit Sub

        Dim objControl As Control

        objControl = CType(sender, Control)

        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then            'シート作成時は結線操作NG
            Exit Sub
        End If

        '結線元
        If _ConnectFromPartsID < 0 Then
            ' The first click makes this block the pending source. ConnectFine(False) links at
            ' once if a target is already pending; otherwise it only redraws this block with its
            ' connector lit and recalculates lines.
            _ConnectFromPartsID = CType(objControl.Name, Integer)
            Call ConnectFine(False)
        Else
            ' A second source click while one is pending is refused with a message, and the
            ' pending source is kept.
            MsgBox(My.Resources.MSG_SELECT_INPUT, MsgBoxStyle.Information, My.Resources.MSG_Title_CreateProgram)
        End If

    End Sub

    Private Sub _YsInput_DoubleClick(ByVal sender As YSInput.YSInput, ByVal e As EventArgs)

        ' Forwarded unchanged to the owner.
        RaiseEvent YSInputDoubleClick(sender, e)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     モジュールのジャンプボタンを押された時
    ''' </summary>
    ''' <param name="sender"> イベントの発生したモジュール </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _YsModule_JumpClick(ByVal sender As YSModule.YSModule)

        ' Forwarded unchanged to the owner with the module whose jump button was pressed.
        RaiseEvent YSModuleJumpClick(sender)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     モジュールの結線ポイントをクリックされた
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="type">     モジュール内の部品位置 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _YsModule_LinkClick(ByVal sender As Object, ByVal type As YSModule.YSModule.ModuleIO)

        If CheckWindowFlg < 0 Then Exit Sub

        Dim objControl As Control
        objControl = CType(sender, Control)

        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then            'シート作成時は結線操作NG
            Exit Sub
        End If


        '結線先または元になる場合
        If type = YSModule.YSModule.ModuleIO.Output Then
            '結線元(ソース)
            If _ConnectFromPartsID < 0 Then
                ' The output connector makes this module the pending source, the same as clicking
                ' an input block.
                _ConnectFromPartsID = CType(objControl.Name, Integer)
                Call ConnectFine(False)
            Else
                MsgBox(My.Resources.MSG_SELECT_INPUT, MsgBoxStyle.Information, My.Resources.MSG_Title_CreateProgram)
            End If

        Else
            '結線先(ターゲット)
            If _ConnectToPartsID < 0 Then
                ' Any other connector makes this module the pending target, and the ModuleIO value
                ' becomes the slot index into PartsInfoIn. Source and target can be picked in
                ' either order; ConnectFine links once both are set.
                _ConnectToPartsID = CType(objControl.Name, Integer)
                _ConnectToIO = CType(type, Integer)
                Call ConnectFine(False)
            Else
                ' A pending target is kept; a second target click only shows a message.
                MsgBox(My.Resources.MSG_SELECT_OUTPUT, MsgBoxStyle.Information, My.Resources.MSG_Title_CreateProgram)
            End If
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     モジュール上でドラッグされた
    ''' </summary>
    ''' <param name="sender">   イベントの発生したコントロールインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <param name="moduleIO"> イベントの発生したモジュールの入力位置 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _YsModule_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal moduleIO As YSModule.YSModule.ModuleIO)

        Dim objRegRelation As YSSAddin.IYSS_Host.DRegisterInfo   '仮ハードウェア情報
        ' DragEnter only sets the allowed effect; the link itself is made in _YsModule_DragDrop.
        If CheckWindowFlg < 0 Then Exit Sub

        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        ' A register dragged from the parts list must pass every rule below. A register that none
        ' of the category checks recognizes passes without further tests.
        If e.Data.GetDataPresent(GetType(YSSAddin.IYSS_Host.DRegisterInfo)) Then
            ' 登録部品を検査
            objRegRelation = CType(e.Data.GetData(GetType(YSSAddin.IYSS_Host.DRegisterInfo)), YSSAddin.IYSS_Host.DRegisterInfo)
            ' RESETで使わない部品はNG
            If objRegRelation.FLG_LDPRG.Equals("1") = False Then
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
            ' A MAIN module register is accepted only when the page data already holds a part for
            ' it. A SUB module is accepted only on TypeSUB, TypeSSUB or TypeCSCPR sheets and only
            ' when it exists. A SIM module is accepted only on a TypeSIMPR sheet and only when it
            ' exists.
            If ProgramData.CheckRegisterModuleMAIN(objRegRelation) Then
                ' MAIN部品
                If _ProgramData.PartsInfoByDRegisterInfo(objRegRelation) Is Nothing Then
                    ' 登録されていないMAIN部品はNG
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
            ElseIf ProgramData.CheckRegisterModuleSUB(objRegRelation) Then
                ' SUBモジュール
                If _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB Or _
                _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB Or _
                _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR Then
                    ' SUB.SSUB.FOOTシート上なら
                    If _ProgramData.PartsInfoByDRegisterInfo(objRegRelation) Is Nothing Then
                        ' 登録されていないSUB部品はNG
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                Else
                    ' SUB.SSUB.FOOTシート以外ならNG
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
            ElseIf ProgramData.CheckRegisterModuleSIM(objRegRelation) Then
                ' SIMモジュール
                If _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSIMPR Then
                    ' SIMシート上なら
                    If _ProgramData.PartsInfoByDRegisterInfo(objRegRelation) Is Nothing Then
                        ' 登録されていないSIM部品はNG
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                Else
                    ' SIMシート以外ならNG
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
            ElseIf ProgramData.CheckRegisterParamSub(objRegRelation) Then
                ' SUBプログラム部品
                If _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB OrElse _
                (_ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR And _
                 ProgramData.CheckRegisterParamCSCPR(objRegRelation)) _
                Then
                    ' SUBシート上またはFOOTシート上のCSC用PRなら
                Else
                    ' 上記以外ならNG
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
            ElseIf ProgramData.CheckRegisterParamSSub(objRegRelation) Then
                ' SSUBコード番号
                If _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB Then
                    ' SSUBシート上なら
                Else
                    ' SSUBシート上以外ならNG
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
            End If
        Else
            '移動の場合
            If e.Data.GetDataPresent(GetType(YSInput.YSInput)) Then
                ' 移動の場合はコード検査しない
            Else
                ' Apart from parts-list registers, only a dragged YSInput control is accepted
                ' here. It skips the register rules because it is already on the page.
                e.Effect = DragDropEffects.None
                Exit Sub
            End If
        End If

        ' Reached only after every test has passed.
        e.Effect = DragDropEffects.Copy Or DragDropEffects.Link

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     モジュール上でドロップされた
    ''' </summary>
    ''' <param name="sender">   イベントの発生したコントロールインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <param name="moduleIO"> イベントの発生したモジュールの入力位置 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _YsModule_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal moduleIO As YSModule.YSModule.ModuleIO)

        ' Drops are ignored while editing is disabled.
        If CheckWindowFlg < 0 Then Exit Sub

        Dim objModule As YSModule.YSModule              'パーツのインスタンス参照
        Dim objSourcePartsInfo As PartsInfo             'ドラッグしている部品の部品情報
        Dim objTargetPartsInfo As PartsInfo             'ドロップされている所の部品情報
        Dim objRegRelation As YSSAddin.IYSS_Host.DRegisterInfo   '仮ハードウェア情報

        objModule = CType(sender, YSModule.YSModule)
        ' The module's Name is its PartsID, and moduleIO picks the input slot being wired.
        objTargetPartsInfo = _ProgramData.PartsInfoByID(CType(objModule.Name, Integer))
        objSourcePartsInfo = Nothing

        If e.Data.GetDataPresent(GetType(YSSAddin.IYSS_Host.DRegisterInfo)) Then
            '結線情報から追加

            objRegRelation = CType(e.Data.GetData(GetType(YSSAddin.IYSS_Host.DRegisterInfo)), YSSAddin.IYSS_Host.DRegisterInfo)
            '既存パーツを取得：なければNOTHING
            objSourcePartsInfo = _ProgramData.PartsInfoByDRegisterInfo(objRegRelation)
            ' A register with no existing part gets a new input record on the target's sheet, with
            ' PageIndex -1 and a fresh ID. That record is referenced only from the target slot
            ' below and is not passed to PartsInfoAdd here.
            If objSourcePartsInfo Is Nothing Then

                'モジュールリストから追加
                objSourcePartsInfo = New PartsInfo

                objSourcePartsInfo.SheetType = objTargetPartsInfo.SheetType
                objSourcePartsInfo.SheetNO = objTargetPartsInfo.SheetNO
                objSourcePartsInfo.PageIndex = -1
                objSourcePartsInfo.PartsID = _ProgramData.NewPartsID
                objSourcePartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeInput
                objSourcePartsInfo.DRegisterInfo = objRegRelation
            End If

        ElseIf e.Data.GetDataPresent(GetType(YSInput.YSInput)) Then
            '同じシートコントロール内からの移動かクリップデータ

            Dim iID As Integer
            ' A dragged input block or module is resolved to its record through the control Name.
            iID = CType(CType(e.Data.GetData(GetType(YSInput.YSInput)), YSInput.YSInput).Name, Integer)
            objSourcePartsInfo = _ProgramData.PartsInfoByID(iID)

        ElseIf e.Data.GetDataPresent(GetType(YSModule.YSModule)) Then
            '同じシートコントロール内からの移動かクリップデータ

            Dim iID As Integer
            iID = CType(CType(e.Data.GetData(GetType(YSModule.YSModule)), YSModule.YSModule).Name, Integer)
            objSourcePartsInfo = _ProgramData.PartsInfoByID(iID)

        Else
            Exit Sub
        End If


        ' An occupied slot needs confirmation, and on cancel nothing changes.
        If objTargetPartsInfo.PartsInfoIn(moduleIO) IsNot Nothing Then
            '既存の結線がある場合は接続削除確認
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Question)
            If MsgBox(My.Resources.MSG_ASK_RECONNECT, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, My.Resources.MSG_Title_CreateProgram) <> MsgBoxResult.Ok Then
                Exit Sub
            End If

            '既存の依存関係を削除

            Dim objIn As PartsInfo      '上依存関係の古いパーツ

            '直上流（依存）の部品を検索
            objIn = objTargetPartsInfo.PartsInfoIn(moduleIO)

            ' 古いパーツのリンクリストから削除
            While objIn.PartsInfoOut.Contains(objTargetPartsInfo)
                ' The old upstream part stops listing the target downstream; the rest of its
                ' record is left intact.
                objIn.PartsInfoOut.Remove(objTargetPartsInfo)
            End While

        End If

        ' The slot now points at the dragged part or at the newly made record.
        objTargetPartsInfo.PartsInfoIn(moduleIO) = objSourcePartsInfo

        ' 上流（依存）に有効なシートへの結線なら、相手の依存関係を結んで置く
        If 0 <= objSourcePartsInfo.PageIndex AndAlso objSourcePartsInfo.PartsInfoOut.Contains(objTargetPartsInfo) = False Then
            objSourcePartsInfo.PartsInfoOut.Add(objTargetPartsInfo)
        End If

        ' Only the target is redrawn on both panels, since only its connector labels change. Lines
        ' are then recalculated for the whole page.
        _Parts_Prot(Page_Panel1, objTargetPartsInfo, False)
        _Parts_Prot(Page_Panel2, objTargetPartsInfo, False)

        'ドロップされた
        RaiseEvent ConnectorLineStatus(_ConnectLine.Calc(_ProgramData))
        _ConnectLine.Drawing(Page_Panel1, _MyScale)
        _ConnectLine.Drawing(Page_Panel2, _MyScale)

        RaiseEvent ChangedPartsInfo()


    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     出力部品の結線ポイントをクリックされた
    ''' </summary>
    ''' <param name="sender"> イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="type">     パーツの種類 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _YsOutput_linkClick(ByVal sender As Object, ByVal type As YSOutput.YSOutput.OutputIO)

        If CheckWindowFlg < 0 Then Exit Sub

        Dim objControl As Control
        objControl = CType(sender, Control)

        ' シート作成時は結線操作NG
        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Exit Sub

        ' Output blocks have only inputs, so a click always makes this block the pending target,
        ' with the OutputIO value as the slot index.
        If _ConnectToPartsID < 0 Then
            _ConnectToPartsID = CType(objControl.Name, Integer)
            _ConnectToIO = CType(type, Integer)
            Call ConnectFine(False)
        Else
            MsgBox(My.Resources.MSG_SELECT_OUTPUT, MsgBoxStyle.Information, My.Resources.MSG_Title_CreateProgram)
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     出力部品上でドラッグされた
    ''' </summary>
    ''' <param name="sender"> イベントの発生したコントロールインスタンス参照 </param>
    ''' <param name="e">      イベント値 </param>
    ''' <param name="outputIO"> イベントの発生した出力部品の入力位置 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _YsOutput_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal outputIO As YSOutput.YSOutput.OutputIO)

        Dim objRegRelation As YSSAddin.IYSS_Host.DRegisterInfo   '仮ハードウェア情報

        If CheckWindowFlg < 0 Then Exit Sub

        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            e.Effect = DragDropEffects.None
            Exit Sub
        Else
            ' The register rules are the same as for module connectors.
            If e.Data.GetDataPresent(GetType(YSSAddin.IYSS_Host.DRegisterInfo)) Then
                ' 登録部品を検査
                objRegRelation = CType(e.Data.GetData(GetType(YSSAddin.IYSS_Host.DRegisterInfo)), YSSAddin.IYSS_Host.DRegisterInfo)
                ' RESETで使わない場合はNG
                If objRegRelation.FLG_LDPRG.Equals("1") = False Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
                If ProgramData.CheckRegisterModuleMAIN(objRegRelation) Then
                    ' MAIN部品
                    If _ProgramData.PartsInfoByDRegisterInfo(objRegRelation) Is Nothing Then
                        ' 登録されていないMAIN部品はNG
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                ElseIf ProgramData.CheckRegisterModuleSUB(objRegRelation) Then
                    ' SUBモジュール
                    If _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB Or _
                    _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB Or _
                    _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR Then
                        ' SUB.SSUB.FOOTシート上なら
                        If _ProgramData.PartsInfoByDRegisterInfo(objRegRelation) Is Nothing Then
                            ' 登録されていないSUB部品はNG
                            e.Effect = DragDropEffects.None
                            Exit Sub
                        End If
                    Else
                        ' SUB.SSUB.FOOTシート以外ならNG
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                ElseIf ProgramData.CheckRegisterModuleSIM(objRegRelation) Then
                    ' SIMモジュール
                    If _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSIMPR Then
                        ' SIMシート上なら
                        If _ProgramData.PartsInfoByDRegisterInfo(objRegRelation) Is Nothing Then
                            ' 登録されていないSIM部品はNG
                            e.Effect = DragDropEffects.None
                            Exit Sub
                        End If
                    Else
                        ' SIMシート以外ならNG
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                ElseIf ProgramData.CheckRegisterParamSub(objRegRelation) Then
                    ' SUBプログラム部品
                    If _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB OrElse _
                    (_ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR And _
                     ProgramData.CheckRegisterParamCSCPR(objRegRelation)) _
                    Then
                        ' SUBシート上またはFOOTシート上のCSC用PRなら
                    Else
                        ' 上記以外ならNG
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                ElseIf ProgramData.CheckRegisterParamSSub(objRegRelation) Then
                    ' SSUBコード番号
                    If _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB Then
                        ' SSUBシート上なら
                    Else
                        ' SSUBシート上以外ならNG
                        e.Effect = DragDropEffects.None
                        Exit Sub
                    End If
                End If
            Else
                ' Unlike a module connector, an output block also accepts a dragged YSModule, so a
                ' module's output can be wired into it by dragging.
                If e.Data.GetDataPresent(GetType(YSInput.YSInput)) Or e.Data.GetDataPresent(GetType(YSModule.YSModule)) Then
                    ' 移動の場合はコード検査しない
                Else
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If
            End If
            ' Reached only after every test has passed.
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Link
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     出力部品上でドロップされた
    ''' </summary>
    ''' <param name="sender">   イベントの発生したコントロールインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <param name="outputIO"> イベントの発生した出力部品の入力位置 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _YsOutput_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal outputIO As YSOutput.YSOutput.OutputIO)

        If CheckWindowFlg < 0 Then Exit Sub

        Dim objOutput As YSOutput.YSOutput              'パーツのインスタンス参照
        Dim objSourcePartsInfo As PartsInfo             'ドラッグしている部品の部品情報
        Dim objTargetPartsInfo As PartsInfo             'ドロップされている所の部品情報
        Dim objRegRelation As YSSAddin.IYSS_Host.DRegisterInfo   '仮ハードウェア情報

        objOutput = CType(sender, YSOutput.YSOutput)
        ' The output block's Name is its PartsID, and outputIO picks the slot.
        objTargetPartsInfo = _ProgramData.PartsInfoByID(CType(objOutput.Name, Integer))

        objSourcePartsInfo = Nothing

        If e.Data.GetDataPresent(GetType(YSSAddin.IYSS_Host.DRegisterInfo)) Then
            '結線情報から追加

            objRegRelation = CType(e.Data.GetData(GetType(YSSAddin.IYSS_Host.DRegisterInfo)), YSSAddin.IYSS_Host.DRegisterInfo)
            '既存パーツを取得：なければNOTHING
            objSourcePartsInfo = _ProgramData.PartsInfoByDRegisterInfo(objRegRelation)
            ' A register with no existing part becomes a new input record. Its sheet fields are
            ' copied from the target, and PartsInfoAdd registers it under the current sheet type
            ' and number with page -1.
            If objSourcePartsInfo Is Nothing Then


                '新規登録：既存がなければ新たに追加
                'シート情報、シート内画面Noを更新
                objSourcePartsInfo = New PartsInfo

                objSourcePartsInfo.SheetType = objTargetPartsInfo.SheetType
                objSourcePartsInfo.SheetNO = objTargetPartsInfo.SheetNO
                objSourcePartsInfo.PartsID = _ProgramData.NewPartsID
                objSourcePartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeInput
                objSourcePartsInfo.DRegisterInfo = objRegRelation
                _ProgramData.PartsInfoAdd(_ProgramData.SheetType, _ProgramData.SheetNO, -1, objSourcePartsInfo)
            End If


        ElseIf e.Data.GetDataPresent(GetType(YSInput.YSInput)) Then
            '同シート内のコントロール情報間

            Dim iID As Integer
            iID = CType(CType(e.Data.GetData(GetType(YSInput.YSInput)), YSInput.YSInput).Name, Integer)
            objSourcePartsInfo = _ProgramData.PartsInfoByID(iID)


        ElseIf e.Data.GetDataPresent(GetType(YSModule.YSModule)) Then
            '同シート内のコントロール情報間

            Dim iID As Integer
            iID = CType(CType(e.Data.GetData(GetType(YSModule.YSModule)), YSModule.YSModule).Name, Integer)
            objSourcePartsInfo = _ProgramData.PartsInfoByID(iID)

        Else
            Exit Sub
        End If

        ' Replacing a link works as in the module drop: confirm first, then drop the target from
        ' the old upstream's out list.
        If objTargetPartsInfo.PartsInfoIn(outputIO) IsNot Nothing Then
            '既存の結線がある場合は接続削除確認
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Question)
            If MsgBox(My.Resources.MSG_ASK_RECONNECT, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, My.Resources.MSG_Title_CreateProgram) <> MsgBoxResult.Ok Then
                Exit Sub
            End If

            '既存の依存関係を削除

            Dim objIn As PartsInfo      '上依存関係の古いパーツ

            ' 直上流（依存）の部品を検索
            objIn = objTargetPartsInfo.PartsInfoIn(outputIO)

            ' 古いパーツのリンクリストから削除
            While objIn.PartsInfoOut.Contains(objTargetPartsInfo)
                objIn.PartsInfoOut.Remove(objTargetPartsInfo)
            End While

        End If

        ' The slot is filled first, and the reverse link below follows the same PageIndex rule as
        ' the module drop.
        objTargetPartsInfo.PartsInfoIn(outputIO) = objSourcePartsInfo

        ' 上流（依存）に有効なシートへの結線なら、相手の依存関係を結んで置く
        If 0 <= objSourcePartsInfo.PageIndex AndAlso objSourcePartsInfo.PartsInfoOut.Contains(objTargetPartsInfo) = False Then
            objSourcePartsInfo.PartsInfoOut.Add(objTargetPartsInfo)
        End If

        _Parts_Prot(Page_Panel1, objTargetPartsInfo, False)
        _Parts_Prot(Page_Panel2, objTargetPartsInfo, False)

        'ドロップされた
        RaiseEvent ConnectorLineStatus(_ConnectLine.Calc(_ProgramData))
        _ConnectLine.Drawing(Page_Panel1, _MyScale)
        _ConnectLine.Drawing(Page_Panel2, _MyScale)

        RaiseEvent ChangedPartsInfo()

    End Sub

    ''' <summary>
    ''' コメントの入力が開始された
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    Private Sub _BrisaFen_InputStart(ByVal sender As Object)

        ' While this field is set, the Edit methods and the Edit_*_Enabled properties act on the
        ' comment's text instead of on parts, and MouseDown stops the input first.
        _NowEditCommentObject = CType(sender, BrisaFen.BrisaFen)
        _NowEditCommentObject.InputMode = _Host.InputMode

        ' On a monitor window, text entry is stopped as soon as it starts, so comments stay
        ' read-only there.
        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Call _NowEditCommentObject.InputStop()

    End Sub


    Private Sub _BrisaFen_InputEnd(ByVal sender As Object)

        ' The edit reference is cleared first, so routing to the comment's text ends the moment
        ' input ends.
        _NowEditCommentObject = Nothing

        Dim objBrisaFen As BrisaFen.BrisaFen
        Dim objInstance As BrisaFen.BrisaFen
        Dim objPartsInfo As PartsInfo

        objBrisaFen = CType(sender, BrisaFen.BrisaFen)
        objPartsInfo = _ProgramData.PartsInfoByID(CType(objBrisaFen.Name, Integer))

        If objPartsInfo IsNot Nothing Then

            ' An empty comment is not kept: both controls and the record are removed.
            If String.IsNullOrEmpty(objBrisaFen.Comment) Then
                'コメントが空なら部品自体を抹消
                Page_Panel1.Controls.RemoveByKey(objPartsInfo.Name)
                Page_Panel2.Controls.RemoveByKey(objPartsInfo.Name)
                _ProgramData.PartsInfoRemoveByID(objPartsInfo.PartsID)
            Else
                'コメントが入っているなら入力を反映
                objPartsInfo.Comment = objBrisaFen.Comment

                'インスタンス生成
                objInstance = New BrisaFen.BrisaFen()
                ' A throwaway comment control measures the new text at unscaled size. The record's
                ' location is then pulled back inside the module area if the text would overrun
                ' it.
                objInstance.Comment = objBrisaFen.Comment

                ' 範囲をオーバーしてるか
                If ProgramPanel.RECTANGLE_Module.Width <= objPartsInfo.Location.X + objInstance.Size.Width Then
                    ' Example: with an area width of 800, X at 700 and a comment 150 wide, 850 >=
                    ' 800, so X becomes 800 - 150 - 1 = 649. Y is handled the same way with
                    ' heights.
                    objPartsInfo.Location.X = ProgramPanel.RECTANGLE_Module.Width - objInstance.Size.Width - 1
                End If
                If ProgramPanel.RECTANGLE_Module.Height <= objPartsInfo.Location.Y + objInstance.Size.Height Then
                    objPartsInfo.Location.Y = ProgramPanel.RECTANGLE_Module.Height - objInstance.Size.Height - 1
                End If
                objInstance.Dispose()

                'オブジェクト描画
                _Parts_Prot(Page_Panel1, objPartsInfo, False)
                _Parts_Prot(Page_Panel2, objPartsInfo, False)
            End If

            ' Raised both when a comment is removed and when its text changes.
            RaiseEvent ChangedPartsInfo()   '変更を通知

        End If

        ' リサイズボックスを消去
        _moveAreaBox.Reset()

        ' クリップデータ消去
        _ProgramData.ClipReset()

        ' フォーカス解除
        _FocusClear()

        ' コネクター計算
        RaiseEvent ConnectorLineStatus(_ConnectLine.Calc(_ProgramData))
        ' Whatever the outcome, the end of input clears the move box, the clip data and every
        ' selection, then redraws connector lines.
        _ConnectLine.Drawing(Page_Panel1, _MyScale)
        _ConnectLine.Drawing(Page_Panel2, _MyScale)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     パネル内からはみ出してドラッグされた
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _Panel_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Page_Panel1.DragLeave, Page_Panel2.DragLeave

        ' Leaving a panel only hides the box. Its position, size and parent stay, so re-entering
        ' continues the same drag.
        _moveAreaBox.Visible = False

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     パネル内にドラッグされた
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub Page_Panel1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Page_Panel1.DragEnter, Page_Panel2.DragEnter

        ' Handles both panels despite its name.
        If CheckWindowFlg < 0 Then Exit Sub

        ' ドロップ可能か判断し、ガイドを消去する
        Dim e_Do As Boolean = False

        ' New items from the parts list or the module list clear the box on entry. Part drags
        ' started on this page keep the box set up when the drag began.
        If e.Data.GetDataPresent(GetType(YSSAddin.IYSS_Host.DRegisterInfo)) Then
            ' 部品の中から部品情報がある場合
            e_Do = True
        ElseIf e.Data.GetDataPresent(GetType(YSSAddin.ITELDATOR.ModuleInfo)) Then
            ' モジュール一覧から部品情報がある場合
            e_Do = True
        End If

        If e_Do = True Then
            _moveAreaBox.Reset()
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     パネル内ドラッグが移動された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _Panel_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Page_Panel1.DragOver, Page_Panel2.DragOver

        If CheckWindowFlg < 0 Then Exit Sub

        Dim objProgramPanel As ProgramPanel
        Dim ptPoint As Point
        Dim objPanel As Panel
        objProgramPanel = CType(sender, ProgramPanel)
        ptPoint = objProgramPanel.PointToClient(MousePosition)
        objPanel = CType(IIf(objProgramPanel Is Page_Panel1, Panel1, Panel2), Panel)

        ' フォーカスのあるコントロールに応じた領域のみドロップ可とする
        Dim e_IsHostRegister As Boolean             ' 部品の種類[パーツリスト]
        Dim e_IsModuleInfo As Boolean               ' 部品の種類[モジュール一覧]
        Dim e_IsBrisaFen As Boolean                ' 部品の種類[コメント]
        Dim e_IsYSInput As Boolean                  ' 部品の種類[入力]
        Dim e_IsYSModule As Boolean                 ' 部品の種類[モジュール]
        Dim e_IsYSOutput As Boolean                 ' 部品の種類[出力]

        ' 流れてるデータの内容を判断
        e_IsHostRegister = e.Data.GetDataPresent(GetType(YSSAddin.IYSS_Host.DRegisterInfo))
        e_IsModuleInfo = e.Data.GetDataPresent(GetType(YSSAddin.ITELDATOR.ModuleInfo))
        e_IsBrisaFen = e.Data.GetDataPresent(GetType(BrisaFen.BrisaFen))
        e_IsYSModule = e.Data.GetDataPresent(GetType(YSModule.YSModule))
        e_IsYSInput = e.Data.GetDataPresent(GetType(YSInput.YSInput))
        e_IsYSOutput = e.Data.GetDataPresent(GetType(YSOutput.YSOutput))

        Dim enumPanel As ProgramPanel.TypePanelArea
        ' The area under the mouse (input, module, output or none) decides which data may be
        ' dropped and what size the guide box takes.
        enumPanel = ProgramPanel.PanelAreaType(ptPoint, _MyScale)

        Dim objPanel_BOX As Rectangle
        Dim ctlSize As Size
        Dim objYSInput As YSInput.YSInput
        Dim objRegRelation As YSSAddin.IYSS_Host.DRegisterInfo
        Dim objYSOutput As YSOutput.YSOutput
        Dim bBlnPair As Boolean
        Dim objYSModule As YSModule.YSModule
        Dim strBaseName As String
        Dim objRegex As System.Text.RegularExpressions.Match
        Dim SheetType As YSSAddin.ITELDATOR.TypeSheet

        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            e.Effect = DragDropEffects.None
        Else
            ' Editable pages start from Copy or Move, and each rule below can only narrow that to
            ' Move or None.
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Move

            ' A group drag carries the MouseMoveBox itself and may move only within the same area
            ' type where it started.
            If e.Data.GetDataPresent(GetType(MouseMoveBox)) Then
                ' クリック状態からの移動[クリップ]
                If _moveAreaBox.PanelType = enumPanel Then
                    e.Effect = DragDropEffects.Move
                Else
                    e.Effect = DragDropEffects.None
                End If
            Else

                '初期化
                ctlSize = New Size(0, 0)

                Select Case enumPanel

                    ' In the input area, parts-list registers are sized from a fresh input block
                    ' scaled to the zoom and must pass the register checks. An existing input
                    ' block keeps its own size, and nothing else may land here.
                    Case ProgramPanel.TypePanelArea.AreaInput
                        If e_IsHostRegister Then
                            ' パーツリストから

                            objYSInput = New YSInput.YSInput()
                            ctlSize = objYSInput.Size
                            objYSInput.Dispose()
                            ctlSize.Width = ctlSize.Width * _MyScale.Width
                            ctlSize.Height = ctlSize.Height * _MyScale.Height

                            objRegRelation = CType(e.Data.GetData(GetType(YSSAddin.IYSS_Host.DRegisterInfo)), YSSAddin.IYSS_Host.DRegisterInfo)

                            ' LDELAYで使わない部品はNG
                            If objRegRelation.FLG_LDPRG.Equals("1") = False Then
                                ' FLG_LDPRG must equal "1", module registers never become input
                                ' blocks, and each parameter kind is limited to the sheet types
                                ' named in its branch.
                                e.Effect = DragDropEffects.None
                            ElseIf ProgramData.CheckRegisterModule(objRegRelation) Then
                                ' モジュールはNG
                                e.Effect = DragDropEffects.None
                            ElseIf ProgramData.CheckRegisterParamSub(objRegRelation) Then
                                ' サブプログラムパラメータ部品
                                If _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB OrElse _
                                (_ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR And _
                                 ProgramData.CheckRegisterParamCSCPR(objRegRelation)) _
                                Then
                                    ' SUBシート上またはFOOTシート上のCSC用PRなら
                                Else
                                    ' 上記以外ならNG
                                    e.Effect = DragDropEffects.None
                                End If
                            ElseIf ProgramData.CheckRegisterParamSSub(objRegRelation) Then
                                ' SSUBコード番号
                                If _ProgramData.SheetType <> YSSAddin.ITELDATOR.TypeSheet.TypeSSUB Then
                                    ' SSUBシートの入力端子以外ならNG
                                    e.Effect = DragDropEffects.None
                                End If
                            End If

                        ElseIf e_IsYSInput Then
                            ' 同シート内の入力部品の移動
                            ctlSize = CType(e.Data.GetData(GetType(YSInput.YSInput)), YSInput.YSInput).Size
                        Else
                            e.Effect = DragDropEffects.None

                        End If

                    ' In the output area the flag tested is FLG_STPRG, not FLG_LDPRG, and module
                    ' registers are refused as well.
                    Case ProgramPanel.TypePanelArea.AreaOutput
                        If e_IsHostRegister Then
                            objYSOutput = New YSOutput.YSOutput()
                            ctlSize = objYSOutput.Size
                            objYSOutput.Dispose()
                            ctlSize.Width = ctlSize.Width * _MyScale.Width
                            ctlSize.Height = ctlSize.Height * _MyScale.Height

                            objRegRelation = CType(e.Data.GetData(GetType(YSSAddin.IYSS_Host.DRegisterInfo)), YSSAddin.IYSS_Host.DRegisterInfo)

                            If objRegRelation.FLG_STPRG.Equals("1") = False Then
                                e.Effect = DragDropEffects.None

                            Else

                                ' モジュールかどうかの検査
                                If ProgramData.CheckRegisterModule(objRegRelation) Then
                                    e.Effect = DragDropEffects.None
                                End If
                            End If
                        ElseIf e_IsYSOutput Then
                            ctlSize = CType(e.Data.GetData(GetType(YSOutput.YSOutput)), YSOutput.YSOutput).Size
                        Else
                            e.Effect = DragDropEffects.None
                        End If

                    ' In the module area, comments and modules already on the page keep their
                    ' size, while an entry from the module list is measured on a throwaway module.
                    Case ProgramPanel.TypePanelArea.AreaModule
                        If e_IsBrisaFen Then
                            ' 同シートコメント貼り付け
                            ctlSize = CType(e.Data.GetData(GetType(BrisaFen.BrisaFen)), BrisaFen.BrisaFen).Size
                        ElseIf e_IsYSModule Then
                            ' 同シートコントロール貼り付け
                            ctlSize = CType(e.Data.GetData(GetType(YSModule.YSModule)), YSModule.YSModule).Size

                        ElseIf e_IsModuleInfo Then
                            ' モジュールリスト貼り付け
                            objYSModule = New YSModule.YSModule
                            objYSModule.ModuleInfo = CType(e.Data.GetData(GetType(YSSAddin.ITELDATOR.ModuleInfo)), YSSAddin.ITELDATOR.ModuleInfo)

                            ' ペア関係の機能区分がないか
                            bBlnPair = False ' なし
                            ' strBaseName is also the loop variable. After Exit For it holds the
                            ' matching base; with no match it holds the last base, but it is read
                            ' only when bBlnPair is True.
                            strBaseName = vbNullString ' 中身を初期化
                            For Each strBaseName In _ModulePairs
                                ' モジュールの名前が機能区分と一致するものがあった
                                If objYSModule.ModuleInfo.sModuleMark.StartsWith(strBaseName) Then
                                    bBlnPair = True '  ペア関係の機能区分であり
                                    Exit For        ' 検索終了
                                End If
                            Next

                            ' ペアかどうかで判断
                            If bBlnPair = True Then
                                ' ペア関係なら

                                ' Aを作成する
                                objYSModule.ModuleInfo = _Host.GetModuleInfo(strBaseName & "A")
                                ' A pair's footprint is A's width plus _PairsSpan plus B's width,
                                ' with A's height. Example: two modules 120 wide and the span of
                                ' 20 give a box 260 wide.
                                ctlSize = objYSModule.Size

                                ' 繋ぎ間隔を設定
                                ctlSize.Width += _PairsSpan

                                ' Bを作成する
                                objYSModule.ModuleInfo = _Host.GetModuleInfo(strBaseName & "B")

                                ' その大きさを加算
                                ctlSize.Width += objYSModule.Size.Width
                            Else

                                ctlSize = objYSModule.Size

                                ' サブプログラム参照
                                objRegex = ProgramData.CheckSubProgram(objYSModule.ModuleInfo.sModuleMark)
                                ' Sub-program references are allowed only on certain sheets. A SUB
                                ' reference is allowed only on a TypeMAIN sheet, and an SSUB
                                ' reference anywhere except a TypeSSUB or TypeSIMPR sheet.
                                If objRegex.Success Then
                                    If objRegex.Groups("SheetType").Value.Equals("SUB") Then
                                        If _ProgramData.SheetType <> YSSAddin.ITELDATOR.TypeSheet.TypeMAIN Then
                                            ' MAINシート上のSUB参照のみOK
                                            e.Effect = DragDropEffects.None
                                        End If
                                    ElseIf objRegex.Groups("SheetType").Value.Equals("SSUB") Then
                                        SheetType = _ProgramData.SheetType
                                        If SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB Or SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSIMPR Then
                                            ' SSUB,SIMシート上のSSUB参照はNG
                                            e.Effect = DragDropEffects.None
                                        End If
                                    End If
                                End If
                            End If
                            objYSModule.Dispose()

                            ' The measured size is unscaled, so it is scaled here like the
                            ' parts-list sizes above.
                            ctlSize.Width = ctlSize.Width * _MyScale.Width
                            ctlSize.Height = ctlSize.Height * _MyScale.Height

                        Else
                            e.Effect = DragDropEffects.None
                        End If

                    Case Else
                        e.Effect = DragDropEffects.None

                End Select

                ' The box is rebuilt only when the drop is allowed and the mouse is over a
                ' different area type than the box was made for, so moving within one area keeps
                ' its size. It is centered on the mouse: a 100x40 box at (300,200) starts at
                ' (250,180).
                If e.Effect <> DragDropEffects.None And _moveAreaBox.PanelType <> enumPanel Then
                    _moveAreaBox.Initialize(ptPoint, New Point(ptPoint.X - ctlSize.Width \ 2, ptPoint.Y - ctlSize.Height \ 2), ctlSize)
                End If

            End If

            objPanel.SuspendLayout()
            objProgramPanel.SuspendLayout()

            ' Each DragOver moves the box to the mouse, and the drop is refused unless the whole
            ' box lies inside its area's rectangle.
            _moveAreaBox.CurrentPoint(ptPoint)              'Box 位置設定
            objPanel_BOX = ProgramPanel.PanelAreaRectangle(enumPanel, _MyScale)

            Dim iMouseRectangle As New Rectangle(_moveAreaBox.Location, _moveAreaBox.Size)
            If (objPanel_BOX.Contains(iMouseRectangle) = False) Then        'ガイドボックスが領域外ならNG
                e.Effect = DragDropEffects.None
            End If

            If e.Effect = DragDropEffects.None Then
                _moveAreaBox.Visible = False
            Else
                ' When the drag crosses from one panel to the other, the box moves to the panel
                ' under the mouse.
                If _moveAreaBox.Parent Is objProgramPanel = False Then      'カレントパネル以外ならMouseMoveBoxの親を移動
                    _moveAreaBox.Parent = objProgramPanel
                End If

                _moveAreaBox.Visible = True
            End If

            Dim iMouse As Integer
            Dim enumPanelRECT As Rectangle

            Dim iPanelX As Integer = Math.Abs(objPanel.AutoScrollPosition.X)
            Dim iPanelY As Integer = Math.Abs(objPanel.AutoScrollPosition.Y)
            Dim ctlSize2 As Rectangle = objPanel.ClientRectangle

            enumPanelRECT = New Rectangle(iPanelX, iPanelY, ctlSize2.Width, objPanel.ClientRectangle.Height)

            ' Auto-scroll starts when the mouse comes within _iPadding_DragScroll pixels of an
            ' edge of the visible window, and scrolls by the overlap. Example: with window X
            ' 0..400 and the mouse at X 395, 395 - 390 = 5, so the view moves 5 right. The other
            ' three edges work the same way.
            iMouse = ptPoint.X - (enumPanelRECT.Right - _iPadding_DragScroll)
            If iMouse > 0 Then
                enumPanelRECT.X += iMouse
            End If

            iMouse = ptPoint.X - (enumPanelRECT.Left + _iPadding_DragScroll)
            If iMouse < 0 Then
                enumPanelRECT.X += iMouse
            End If

            iMouse = ptPoint.Y - (enumPanelRECT.Bottom - _iPadding_DragScroll)
            If iMouse > 0 Then
                enumPanelRECT.Y += iMouse
            End If

            iMouse = ptPoint.Y - (enumPanelRECT.Top + _iPadding_DragScroll)
            If iMouse < 0 Then
                enumPanelRECT.Y += iMouse
            End If

            ' The scroll is applied even when the drop is refused, so the user can still scroll
            ' toward a valid area.
            objPanel.AutoScrollPosition = enumPanelRECT.Location

            objProgramPanel.ResumeLayout(False)
            objPanel.ResumeLayout(False)
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     パネル上にドロップされた
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub _Panel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Page_Panel1.DragDrop, Page_Panel2.DragDrop

        Dim objMoveDistance As Point

        ' フォーカスのあるコントロールに応じた領域のみドロップ可とする
        Dim e_IsHostRegister As Boolean             ' 部品の種類[パーツリスト]
        Dim e_IsModuleInfo As Boolean               ' 部品の種類[モジュール一覧]
        Dim e_IsBrisaFen As Boolean                ' 部品の種類[コメント]
        Dim e_IsYSModule As Boolean                 ' 部品の種類[モジュール]
        Dim e_IsYSInput As Boolean                  ' 部品の種類[入力]
        Dim e_IsYSOutput As Boolean                 ' 部品の種類[出力]

        Dim objProgramPanel As Control
        Dim ptPoint As Point
        objProgramPanel = CType(sender, Control)
        ptPoint = objProgramPanel.PointToClient(MousePosition)

        Dim objControlIN As Control = Nothing
        Dim objControlOut As Control = Nothing

        ' 流れてるデータの内容を判断
        e_IsHostRegister = e.Data.GetDataPresent(GetType(YSSAddin.IYSS_Host.DRegisterInfo))
        e_IsModuleInfo = e.Data.GetDataPresent(GetType(YSSAddin.ITELDATOR.ModuleInfo))
        e_IsBrisaFen = e.Data.GetDataPresent(GetType(BrisaFen.BrisaFen))
        e_IsYSModule = e.Data.GetDataPresent(GetType(YSModule.YSModule))
        e_IsYSInput = e.Data.GetDataPresent(GetType(YSInput.YSInput))
        e_IsYSOutput = e.Data.GetDataPresent(GetType(YSOutput.YSOutput))


        ' The three areas are tested at the current scale, so the exact drop point decides the
        ' kind of part that is added.
        Dim GRID_IN As Boolean = ProgramPanel.RECTANGLE_Input(_MyScale).Contains(ptPoint)
        Dim GRID_MODULE As Boolean = ProgramPanel.RECTANGLE_Module(_MyScale).Contains(ptPoint)
        Dim GRID_OUT As Boolean = ProgramPanel.RECTANGLE_Output(_MyScale).Contains(ptPoint)

        ' The box is moved to the drop point before its location or travel distance is read.
        _moveAreaBox.CurrentPoint(ptPoint)          'Box 位置設定

        ' The branch depends on what the source allowed, not on e.Effect. External sources that
        ' allow Copy add new parts; part drags started on this page allow only Move or Link and
        ' take the move branch.
        If (e.AllowedEffect And DragDropEffects.Copy) = DragDropEffects.Copy Then
            'コピーならコントロール追加

            Dim objPartsInfo, objTestInfo As PartsInfo
            objPartsInfo = New PartsInfo
            ' The new part's location is the box origin converted to an unscaled offset inside its
            ' area.
            objPartsInfo.Location = ProgramPanel.PanelAreaOffset(_moveAreaBox.Location, _MyScale)

            If GRID_IN Then
                ' 入力エリアならコピー用部品情報を作成
                Dim objRegRelation As YSSAddin.IYSS_Host.DRegisterInfo


                ' A new input block comes from a parts-list register or copies the register of an
                ' input block dropped here.
                If e_IsHostRegister Then
                    objRegRelation = CType(e.Data.GetData(GetType(YSSAddin.IYSS_Host.DRegisterInfo)), YSSAddin.IYSS_Host.DRegisterInfo)
                ElseIf e_IsYSInput Then
                    objRegRelation = CType(e.Data.GetData(GetType(YSInput.YSInput)), YSInput.YSInput).DRegisterInfo
                Else
                    ' どちらも該当しなければNG
                    _moveAreaBox.Reset()
                    Exit Sub
                End If

                ' Each register may appear only once as an input block: a KeyName match among the
                ' page's input parts refuses the drop with a warning.
                For Each objTestInfo In _ProgramData.PartsInfoList(True)
                    If objTestInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeInput Then
                        If objTestInfo.DRegisterInfo.KeyName.Equals(objRegRelation.KeyName) Then
                            ' 入力部品が重複したらNG
                            _moveAreaBox.Reset()
                            ' 警告音再生
                            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Exclamation)
                            MsgBox(My.Resources.MSG_ERR_SameDRegisterInfo, MsgBoxStyle.Exclamation, My.Resources.MSG_Title_CreateProgram)
                            Exit Sub
                        End If
                    End If
                Next


                objPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeInput

                objPartsInfo.DRegisterInfo = objRegRelation

            ElseIf GRID_OUT Then
                ' 出力エリアか制約チェック
                Dim objRegRelation As YSSAddin.IYSS_Host.DRegisterInfo
                objRegRelation = Nothing
                If e_IsHostRegister Then

                    ' モジュール数超えてる。
                    Dim iLimit As Integer = _ProgramData.PartsInfoModuleMax
                    ' Output registers count against the module limit; with a limit of 10 and 10
                    ' already placed, the drop is refused. Dropping an existing output block skips
                    ' the count.
                    Dim iAddNo As Integer = _ProgramData.PartsInfoModuleCount
                    If iLimit <= iAddNo Then
                        _moveAreaBox.Reset()
                        ' 警告音再生
                        My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Exclamation)
                        MsgBox(My.Resources.MSG_ERR_ModuleCountOver.Replace("@MAX@", iLimit.ToString), MsgBoxStyle.Exclamation, My.Resources.MSG_Title_CreateProgram)
                        Exit Sub
                    End If

                    objRegRelation = CType(e.Data.GetData(GetType(YSSAddin.IYSS_Host.DRegisterInfo)), YSSAddin.IYSS_Host.DRegisterInfo)
                ElseIf e_IsYSOutput Then
                    objRegRelation = CType(e.Data.GetData(GetType(YSOutput.YSOutput)), YSOutput.YSOutput).DRegisterInfo
                Else
                    ' どちらも該当しなければNG
                    _moveAreaBox.Reset()
                    Exit Sub
                End If

                ' New outputs always start as TypeOutput; the enable-switch variant is reached
                ' through the context menu.
                objPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput   ' 種類
                objPartsInfo.DRegisterInfo = objRegRelation

            ElseIf GRID_MODULE Then
                ' モジュールエリアなら
                If e_IsBrisaFen Then
                    ' コメントを追加する
                    Dim iLimit As Integer
                    Dim iAddNo As Integer

                    ' Comments have their own limit: with a limit of 5 and 5 present, 6 > 5
                    ' refuses the drop.
                    iLimit = _ProgramData.PartsInfoCommentMax
                    iAddNo = _ProgramData.PartsInfoCommentCount
                    iAddNo += 1
                    If iLimit < iAddNo Then
                        _moveAreaBox.Reset()
                        My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Exclamation)
                        MsgBox(My.Resources.MSG_ERR_CommentCountOver.Replace("@MAX@", iLimit.ToString), MsgBoxStyle.Exclamation, My.Resources.MSG_Title_CreateProgram)
                        Exit Sub
                    End If
                    objPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeComment   ' 種類
                Else
                    ' モジュールを追加する
                    If (e_IsYSModule Or e_IsModuleInfo) Then
                        Dim objYSModuleInf As YSSAddin.ITELDATOR.ModuleInfo
                        Dim bBlnPair As Boolean
                        Dim strBaseName As String

                        If e_IsModuleInfo Then
                            objYSModuleInf = CType(e.Data.GetData(GetType(YSSAddin.ITELDATOR.ModuleInfo)), YSSAddin.ITELDATOR.ModuleInfo)
                        Else
                            objYSModuleInf = CType(e.Data.GetData(GetType(YSModule.YSModule)), YSModule.YSModule).ModuleInfo
                        End If

                        ' ペア関係の機能区分がないか
                        bBlnPair = False ' なし
                        strBaseName = vbNullString ' 中身を初期化
                        ' Same prefix test against _ModulePairs as in DragOver.
                        For Each strBaseName In _ModulePairs
                            ' モジュールの名前が機能区分と一致するものがあった
                            If objYSModuleInf.sModuleMark.StartsWith(strBaseName) Then
                                bBlnPair = True         '  ペア関係の機能区分であり
                                Exit For                ' 検索終了
                            End If
                        Next

                        ' モジュールの追加数
                        Dim iLimit As Integer = _ProgramData.PartsInfoModuleMax
                        ' A pair needs room for two modules. Example: with a limit of 10 and 9
                        ' placed, a pair (11) is refused but a single module (10) is accepted.
                        Dim iAddNo As Integer = _ProgramData.PartsInfoModuleCount
                        If bBlnPair = True Then
                            ' ペア関係なら２個
                            iAddNo += 2
                        Else
                            ' ペア関係でないなら１個
                            iAddNo += 1
                        End If

                        ' 登録許容モジュールを超えたか
                        If iLimit < iAddNo Then
                            _moveAreaBox.Reset()
                            ' 警告音再生
                            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Exclamation)
                            MsgBox(My.Resources.MSG_ERR_ModuleCountOver.Replace("@MAX@", iLimit.ToString), MsgBoxStyle.Exclamation, My.Resources.MSG_Title_CreateProgram)
                            Exit Sub
                        End If

                        If bBlnPair = True Then

                            ' ペアコントロールの左側
                            objPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeModule
                            ' For a pair, A is registered and drawn on both panels at once. B is
                            ' then built in a fresh record and goes through the common add path
                            ' below.
                            objPartsInfo.ModuleInfo = _Host.GetModuleInfo(strBaseName & "A")
                            _ProgramData.PartsInfoAdd(objPartsInfo)
                            objControlIN = _Parts_Prot(Page_Panel1, objPartsInfo, True)
                            objControlOut = _Parts_Prot(Page_Panel2, objPartsInfo, True)

                            ' ペアコントロールの右側
                            objPartsInfo = New PartsInfo
                            ' B starts from the same drop point as A before the shift below.
                            objPartsInfo.Location = ProgramPanel.PanelAreaOffset(_moveAreaBox.Location, _MyScale)
                            ' B is placed to the right of A, offset by A's unscaled width from the
                            ' size template plus _PairsSpan.
                            objPartsInfo.Location.X += _orgSizeYSModule.Size.Width + _PairsSpan
                            objPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeModule
                            objPartsInfo.ModuleInfo = _Host.GetModuleInfo(strBaseName & "B")
                        Else
                            objPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeModule   ' 種類
                            objPartsInfo.ModuleInfo = objYSModuleInf

                            Dim objRegex As System.Text.RegularExpressions.Match
                            ' A reference to a sub-program sheet that does not exist yet raises
                            ' AddingSheet, but the module is placed either way.
                            objRegex = ProgramData.CheckSubProgram(objYSModuleInf.sModuleMark)
                            If objRegex.Success Then
                                Dim SheetType As YSSAddin.ITELDATOR.TypeSheet
                                Dim iSheetNO As Integer

                                If objRegex.Groups("SheetType").Value.Equals("SUB") Then
                                    SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB
                                Else
                                    SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB
                                End If
                                iSheetNO = CType(objRegex.Groups("SheetNO").Value, Integer)
                                If _ProgramData.SheetExists(SheetType, iSheetNO) = False Then
                                    RaiseEvent AddingSheet(False, SheetType, iSheetNO)
                                End If
                            Else

                                Dim enumCtlFunc As YSSAddin.IYSS_Host.ControlFunction
                                ' Other modules may imply a different control function. If it
                                ' differs from the owner's, the user is asked: No abandons the
                                ' drop, and Yes switches the owner and shows its control block
                                ' window before the module is added.
                                enumCtlFunc = CheckChangeCtlFunction(objYSModuleInf.sModuleMark)
                                If enumCtlFunc <> _MyOwner.ControlFunc Then
                                    My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Question)
                                    If MsgBox(My.Resources.MSG_CHGCONTROLMODE, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.MSG_Title_CreateProgram) = MsgBoxResult.No Then
                                        _moveAreaBox.Reset()
                                        Exit Sub
                                    End If
                                    _MyOwner.ControlFunc = enumCtlFunc
                                    _MyOwner.ShowControlBlockWindow()
                                End If
                            End If
                        End If
                    Else
                        ' 該当しなければNG
                        _moveAreaBox.Reset()
                        Exit Sub
                    End If


                End If


            Else
                ' A drop outside all three areas adds nothing.
                _moveAreaBox.Reset()
                Exit Sub
            End If

            '部品登録し、パネルに描画
            _ProgramData.PartsInfoAdd(objPartsInfo)
            ' The new part is registered and drawn on both panels; for a pair this is B.
            objControlIN = _Parts_Prot(Page_Panel1, objPartsInfo, True)
            objControlOut = _Parts_Prot(Page_Panel2, objPartsInfo, True)

            ' The twin on the panel that received the drop is focused last, so keyboard focus ends
            ' there.
            If objProgramPanel Is Page_Panel1 Then
                objControlOut.Focus()
                objControlIN.Focus()
            Else
                objControlIN.Focus()
                objControlOut.Focus()
            End If

            RaiseEvent ChangedPartsInfo()   '変更を通知
        Else

            '「移動」の場合
            objMoveDistance = _moveAreaBox.Distance

            ' A group move needs the dragged MouseMoveBox and a box still parented to a panel.
            ' DragLeave only hides the box, so its parent survives a trip outside.
            If e.Data.GetDataPresent(GetType(MouseMoveBox)) And _moveAreaBox.Parent Is Nothing = False Then
                ' クリックされたままでドラッグされた場合＝複数の移動

                Dim objPartsInfo As PartsInfo

                ' Every selected part shifts by the box's travel distance and is redrawn on both
                ' panels.
                For Each objPartsInfo In _ProgramData.ClipPartsList
                    If objPartsInfo IsNot Nothing Then
                        objPartsInfo.Location.X += objMoveDistance.X
                        objPartsInfo.Location.Y += objMoveDistance.Y
                        objControlIN = _Parts_Prot(Page_Panel1, objPartsInfo, False)
                        objControlOut = _Parts_Prot(Page_Panel2, objPartsInfo, False)
                    End If
                Next

                If objProgramPanel Is Page_Panel1 Then
                    objControlOut.Focus()
                    objControlIN.Focus()
                Else
                    objControlIN.Focus()
                    objControlOut.Focus()
                End If

                RaiseEvent ChangedPartsInfo()   '変更を通知
            Else
                ' 単体移動

                Dim objControl As Control = Nothing

                ' A single dragged part is resolved through its control Name and moved by the same
                ' distance.
                If e_IsYSInput Then
                    objControl = CType(e.Data.GetData(GetType(YSInput.YSInput)), YSInput.YSInput)
                ElseIf e_IsYSOutput Then
                    objControl = CType(e.Data.GetData(GetType(YSOutput.YSOutput)), YSOutput.YSOutput)
                ElseIf e_IsBrisaFen Then
                    objControl = CType(e.Data.GetData(GetType(BrisaFen.BrisaFen)), BrisaFen.BrisaFen)
                ElseIf e_IsYSModule Then
                    objControl = CType(e.Data.GetData(GetType(YSModule.YSModule)), YSModule.YSModule)
                End If

                If objControl IsNot Nothing Then
                    Dim objPartsInfo As PartsInfo
                    objPartsInfo = _ProgramData.PartsInfoByID(CType(objControl.Name, Integer))
                    If objPartsInfo IsNot Nothing Then
                        objPartsInfo.Location.X += objMoveDistance.X
                        objPartsInfo.Location.Y += objMoveDistance.Y
                        objControlIN = _Parts_Prot(Page_Panel1, objPartsInfo, False)
                        objControlOut = _Parts_Prot(Page_Panel2, objPartsInfo, False)
                        If objProgramPanel Is Page_Panel1 Then
                            objControlOut.Focus()
                            objControlIN.Focus()
                        Else
                            objControlIN.Focus()
                            objControlOut.Focus()
                        End If
                    End If
                    RaiseEvent ChangedPartsInfo()   '変更を通知
                End If
            End If

        End If

        ' Lines are recalculated after every drop, and the box is cleared so no guide stays on
        ' screen.
        RaiseEvent ConnectorLineStatus(_ConnectLine.Calc(_ProgramData))
        _ConnectLine.Drawing(Page_Panel1, _MyScale)
        _ConnectLine.Drawing(Page_Panel2, _MyScale)

        'ドロップされた
        _moveAreaBox.Reset()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ショートカットメニューの開き元のコントロールを取得する
    ''' </summary>
    ''' <param name="objControl">     メニュー項目またはメニューのインスタンス参照 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function _GetShortCutMenuSourceControl(ByVal objControl As Object) As Control

        ' From a menu item, the loop climbs Owner until it reaches the ContextMenuStrip and
        ' returns its SourceControl. Types are matched exactly, so an item whose owner is neither
        ' a ToolStripMenuItem nor a ContextMenuStrip yields Nothing, and every caller then exits.
        Dim objSource As Object
        objSource = objControl

        While Not objSource Is Nothing

            If objSource.GetType.Equals(GetType(ToolStripMenuItem)) Then
                objSource = CType(objSource, ToolStripMenuItem).Owner
            ElseIf objSource.GetType.Equals(GetType(ContextMenuStrip)) Then
                Return CType(objSource, ContextMenuStrip).SourceControl
            Else
                Return Nothing
            End If

        End While

        Return Nothing

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ショートカットメニューが開かれる時
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        CancelEventArgs パラメータを提供する</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ShortCutMenu.Opening

        Dim objSourceControl As Control
        Dim bAllCanceled As Boolean
        Dim bMoveEnabled As Boolean

        ' Every item starts hidden and disabled, and each branch below turns on only what applies
        ' to the right-clicked control.
        ShortCutMenu_Cut.Visible = False
        ShortCutMenu_Copy.Visible = False
        ShortCutMenu_Paste.Visible = False
        ShortCutMenu_Delete.Visible = False
        ShortCutMenu_ConnectorDelete.Visible = False
        ShortCutMenu_AddComment.Visible = False
        ShortCutMenu_Bring.Visible = False
        ShortCutMenu_Color.Visible = False

        ShortCutMenu_ChangeENRegister.Visible = False
        ShortCutMenu_ChangeRegister.Visible = False
        ShortCutMenu_ChangeNumber.Visible = False

        ShortCutMenu_Cut.Enabled = False
        ShortCutMenu_Copy.Enabled = False
        ShortCutMenu_Paste.Enabled = False
        ShortCutMenu_Delete.Enabled = False
        ShortCutMenu_ConnectorDelete.Enabled = False
        ShortCutMenu_AddComment.Enabled = False
        ShortCutMenu_Bring.Enabled = False
        ShortCutMenu_Color.Enabled = False

        ShortCutMenu_ChangeENRegister.Enabled = False
        ShortCutMenu_ChangeRegister.Enabled = False
        ShortCutMenu_ChangeNumber.Enabled = False

        ShortCutMenu_BringOff.Visible = False
        ShortCutMenu_BringOff.Enabled = False

        Dim objControl As Control
        Dim objRemoveInfo As PartsInfo
        ' Without a source control the menu stays fully hidden and Cancel is not set.
        objSourceControl = _GetShortCutMenuSourceControl(sender)
        If objSourceControl Is Nothing Then Exit Sub

        ' Right-clicking an unselected part replaces the selection with that part. _FocusSet
        ' serves as the part test, _FocusClear clears everything including it, and then it is
        ' focused and selected again. A panel is exempt, so right-clicking empty space keeps the
        ' selection.
        If _FocusGet(objSourceControl) = False AndAlso objSourceControl.GetType.Equals(GetType(ProgramPanel)) = False Then

            If _FocusSet(objSourceControl, True) Then
                _FocusClear()
                objSourceControl.Focus()

                ' 再度フォーカスを設定
                _FocusSet(objSourceControl, True)

            End If

        End If

        ' Counts the selected parts on the same panel; the register-type switch is offered only
        ' when exactly one is selected.
        Dim iSelect As Integer = 0  '選択中のコントロール数
        For Each objControl In objSourceControl.Parent.Controls
            If _FocusGet(objControl) = True Then
                iSelect += 1
            End If
        Next

        bMoveEnabled = False
        ' On a panel, the menu depends on the area under the mouse. Paste is shown in all three
        ' areas but enabled only when the clip holds parts of a type that belongs there.
        If objSourceControl.GetType.Equals(GetType(ProgramPanel)) Then
            ' パネルエリア上クリックの場合
            Dim objPanel As ProgramPanel
            Dim ptPoint As Point
            Dim enumPanel As ProgramPanel.TypePanelArea

            objPanel = CType(objSourceControl, ProgramPanel)            'クリックされたパネル
            ptPoint = objPanel.PointToClient(MousePosition)
            enumPanel = ProgramPanel.PanelAreaType(ptPoint, _MyScale)
            Dim enumClipType As YSSAddin.ITELDATOR.TypePartsInfo         ' クリップ中のコントロール種類
            enumClipType = _ProgramData.ClipPastePartsType

            If enumPanel = ProgramPanel.TypePanelArea.AreaInput Then
                '入力エリアで右クリック
                ShortCutMenu_Paste.Visible = True                       '貼り付けメニュー：表示
                If 0 < _ProgramData.ClipPasteCount And enumClipType = YSSAddin.ITELDATOR.TypePartsInfo.TypeInput Then
                    ' クリップ中なら貼り付けメニュー：Active
                    ShortCutMenu_Paste.Enabled = True
                End If
            ElseIf enumPanel = ProgramPanel.TypePanelArea.AreaModule Then
                'モジュールエリアで右クリック
                ShortCutMenu_Paste.Visible = True                                   '貼り付けメニュー：表示
                ShortCutMenu_AddComment.Visible = True                              'コメント追加メニュー：表示
                If 0 < _ProgramData.ClipPasteCount And (enumClipType = YSSAddin.ITELDATOR.TypePartsInfo.TypeComment Or enumClipType = YSSAddin.ITELDATOR.TypePartsInfo.TypeModule) Then
                    ' モジュール＆コメント => ok
                    ShortCutMenu_Paste.Enabled = True
                End If
                ' Add comment is enabled only while the page holds fewer comments than its
                ' maximum.
                If _ProgramData.PartsInfoCommentCount < _ProgramData.PartsInfoCommentMax Then
                    ' 実装済コメント数 < 最大実装数
                    ShortCutMenu_AddComment.Enabled = True                           ' コメント追加可
                End If
            ElseIf enumPanel = ProgramPanel.TypePanelArea.AreaOutput Then               '出力エリアなら

                ShortCutMenu_Paste.Visible = True

                '貼り付け時の物体の種類
                If 0 < _ProgramData.ClipPasteCount And _
                (enumClipType = YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput _
                Or enumClipType = YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN _
                Or enumClipType = YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT) Then
                    ShortCutMenu_Paste.Enabled = True
                End If
            End If
            '背面移動
            ' Bring_OFF必要条件：背面で状態
            If 0 <= _ProgramData.BringPartsID Then
                ' On a panel, BringOff is always shown but enabled only while some part is set as
                ' BringPartsID.
                ShortCutMenu_BringOff.Visible = True
                ShortCutMenu_BringOff.Enabled = True
            Else
                ShortCutMenu_BringOff.Visible = True
                ShortCutMenu_BringOff.Enabled = False
            End If

            ' When ClipPastePartsType converts to -1 and the clip is not empty, paste is shown and
            ' enabled whatever the area.
            If 0 < _ProgramData.ClipPasteCount And CType(enumClipType, Integer) = -1 Then

                '貼り付け実行可能モードか＆メニュー有効化
                ShortCutMenu_Paste.Visible = True
                ShortCutMenu_Paste.Enabled = True
            End If

        ElseIf objSourceControl.GetType.Equals(GetType(YSInput.YSInput)) Then
            '入力ブロックの右クリックメニュー
            Dim objTarget As YSInput.YSInput = CType(objSourceControl, YSInput.YSInput)
            ' Input blocks offer cut, copy, delete and the bring pair, and take part in the
            ' connector delete check below.
            ShortCutMenu_Cut.Visible = True
            ShortCutMenu_Cut.Enabled = True
            ShortCutMenu_Copy.Visible = True
            ShortCutMenu_Copy.Enabled = True
            ShortCutMenu_Delete.Visible = True
            ShortCutMenu_Delete.Enabled = True

            bMoveEnabled = True
            ' 背面表示中か
            If _ProgramData.BringPartsID = CType(objTarget.Name, Integer) Then
                ' Bring is disabled on the part already set as BringPartsID, where BringOff is
                ' enabled instead; on any other part it is the other way round.
                ShortCutMenu_Bring.Visible = True
                ShortCutMenu_Bring.Enabled = False
                ShortCutMenu_BringOff.Visible = True
                ShortCutMenu_BringOff.Enabled = True
            Else
                ShortCutMenu_Bring.Visible = True
                ShortCutMenu_Bring.Enabled = True
                ShortCutMenu_BringOff.Visible = True
                ShortCutMenu_BringOff.Enabled = False
            End If


        ElseIf objSourceControl.GetType.Equals(GetType(YSModule.YSModule)) Then
            'モジュールクリックでのショートカットメニュー挙動
            Dim objTarget As YSModule.YSModule = CType(objSourceControl, YSModule.YSModule)

            ' サブプログラムのコード番号を変更できるようにする
            Dim objRegex As System.Text.RegularExpressions.Match
            ' Modules also offer color, and the change-number item appears only for sub-program
            ' marks.
            objRegex = ProgramData.CheckSubProgram(objTarget.ModuleInfo.sModuleMark)
            ShortCutMenu_Cut.Visible = True
            ShortCutMenu_Cut.Enabled = True
            ShortCutMenu_Copy.Visible = True
            ShortCutMenu_Copy.Enabled = True
            ShortCutMenu_Delete.Visible = True
            ShortCutMenu_Delete.Enabled = True

            bMoveEnabled = True

            ShortCutMenu_Color.Visible = True
            ShortCutMenu_Color.Enabled = True

            ShortCutMenu_ChangeNumber.Visible = objRegex.Success
            ShortCutMenu_ChangeNumber.Enabled = objRegex.Success

            ' 背面表示中か
            If _ProgramData.BringPartsID = CType(objTarget.Name, Integer) Then
                ShortCutMenu_Bring.Visible = True
                ShortCutMenu_Bring.Enabled = False
                ShortCutMenu_BringOff.Visible = True
                ShortCutMenu_BringOff.Enabled = True
            Else
                ShortCutMenu_Bring.Visible = True
                ShortCutMenu_Bring.Enabled = True
                ShortCutMenu_BringOff.Visible = True
                ShortCutMenu_BringOff.Enabled = False
            End If

        ElseIf objSourceControl.GetType.Equals(GetType(BrisaFen.BrisaFen)) Then
            'コメントクリック時のメニュー
            ShortCutMenu_Cut.Visible = True
            ' Comments get only cut, copy, delete and color. bMoveEnabled stays False, so they
            ' never show connector delete or the bring items.
            ShortCutMenu_Cut.Enabled = True
            ShortCutMenu_Copy.Visible = True
            ShortCutMenu_Copy.Enabled = True
            ShortCutMenu_Delete.Visible = True
            ShortCutMenu_Delete.Enabled = True
            ShortCutMenu_Color.Visible = True
            ShortCutMenu_Color.Enabled = True

        ElseIf objSourceControl.GetType.Equals(GetType(YSOutput.YSOutput)) Then
            ' 出力端子ブロック
            Dim objTarget As YSOutput.YSOutput = CType(objSourceControl, YSOutput.YSOutput)
            ShortCutMenu_Cut.Visible = True
            ShortCutMenu_Cut.Enabled = True
            ShortCutMenu_Copy.Visible = True
            ShortCutMenu_Copy.Enabled = True
            ShortCutMenu_Delete.Visible = True
            ShortCutMenu_Delete.Enabled = True

            bMoveEnabled = True

            If _ProgramData.BringPartsID = CType(objTarget.Name, Integer) Then
                ShortCutMenu_Bring.Visible = True
                ShortCutMenu_Bring.Enabled = False
                ShortCutMenu_BringOff.Visible = True
                ShortCutMenu_BringOff.Enabled = True
            Else
                ShortCutMenu_Bring.Visible = True
                ShortCutMenu_Bring.Enabled = True
                ShortCutMenu_BringOff.Visible = True
                ShortCutMenu_BringOff.Enabled = False
            End If

            ' With exactly one part selected, an output offers the switch to the other register
            ' type. Enable-switch terminals offer ChangeRegister, plain ones offer
            ' ChangeENRegister, and SUB-out terminals offer neither.
            If iSelect = 1 Then
                ' 単独選択の出力端子での右クリックメニュー
                Select Case objTarget.TerminalType
                    Case YSOutput.YSOutput.TypeTerminal.EnableSwitchRegisterTerminal
                        ShortCutMenu_ChangeRegister.Visible = True
                        ShortCutMenu_ChangeRegister.Enabled = True
                    Case YSOutput.YSOutput.TypeTerminal.RegisterTerminal
                        ShortCutMenu_ChangeENRegister.Visible = True
                        ShortCutMenu_ChangeENRegister.Enabled = True
                End Select
            Else
                ShortCutMenu_ChangeRegister.Visible = False
                ShortCutMenu_ChangeRegister.Enabled = False
                ShortCutMenu_ChangeENRegister.Visible = False
                ShortCutMenu_ChangeENRegister.Enabled = False
            End If

        Else
            Exit Sub
        End If


        ' Connector delete is shown for input, module and output parts. It is enabled only when
        ' the clicked part is selected and is a pending endpoint with a link to cut: the target
        ' with a filled pending slot, or the source with at least one downstream part.
        ShortCutMenu_ConnectorDelete.Visible = bMoveEnabled
        ShortCutMenu_ConnectorDelete.Enabled = False
        If bMoveEnabled = True AndAlso _FocusGet(objSourceControl) = True Then

            If String.Equals(objSourceControl.Name, _ConnectToPartsID.ToString) Then
                '結線先部品の場合
                ' 入力先インデックスにあたる前の部品があればメニューOK
                objRemoveInfo = _ProgramData.PartsInfoByID(_ConnectToPartsID)
                If objRemoveInfo IsNot Nothing Then
                    If objRemoveInfo.PartsInfoIn(_ConnectToIO) IsNot Nothing Then
                        ShortCutMenu_ConnectorDelete.Enabled = True
                    End If
                End If
            End If

            If String.Equals(objSourceControl.Name, _ConnectFromPartsID.ToString) Then
                '結線元部品の場合
                ' 次以降の部品が一つでもあればＯＫ
                objRemoveInfo = _ProgramData.PartsInfoByID(_ConnectFromPartsID)
                If objRemoveInfo IsNot Nothing Then
                    If 0 < objRemoveInfo.PartsInfoOut.Count Then
                        ShortCutMenu_ConnectorDelete.Enabled = True
                    End If
                End If
            End If
        End If

        ' The menu opens only if at least one item is visible or enabled; each item is read as a
        ' ToolStripMenuItem.
        bAllCanceled = True
        Dim objMenuItem As ToolStripMenuItem
        For Each objMenuItem In ShortCutMenu.Items
            If objMenuItem.Visible Or objMenuItem.Enabled Then
                bAllCanceled = False
                Exit For
            End If
        Next

        ' The monitor window disables every editing item but keeps it visible. This runs after the
        ' cancel test, so the menu can still open with every item greyed out.
        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            ShortCutMenu_AddComment.Enabled = False
            ShortCutMenu_ChangeENRegister.Enabled = False
            ShortCutMenu_ChangeNumber.Enabled = False
            ShortCutMenu_ChangeRegister.Enabled = False
            ShortCutMenu_Color.Enabled = False
            ShortCutMenu_ConnectorDelete.Enabled = False
            ShortCutMenu_Copy.Enabled = False
            ShortCutMenu_Cut.Enabled = False
            ShortCutMenu_Delete.Enabled = False
            ShortCutMenu_Paste.Enabled = False
            ShortCutMenu_Text.Enabled = False


        End If

        e.Cancel = bAllCanceled

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ショートカットメニューの出力種別が変更された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenuOutput_ChangeRegisterType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_ChangeENRegister.Click, ShortCutMenu_ChangeRegister.Click

        Dim objPartsInfo As PartsInfo
        Dim objSource As Control
        Dim type As YSOutput.YSOutput.TypeTerminal
        Dim objIn As PartsInfo

        ' One handler serves both register-type items; the record's current type, not the clicked
        ' item, decides the direction.
        objSource = _GetShortCutMenuSourceControl(sender)

        If objSource Is Nothing Then Exit Sub
        If objSource.GetType.Equals(GetType(YSOutput.YSOutput)) = False Then Exit Sub

        '出力種別切り替え
        objPartsInfo = _ProgramData.PartsInfoByID(CType(objSource.Name, Integer))
        If objPartsInfo Is Nothing Then Exit Sub

        ' TypeOutput becomes TypeOutputEN, and any other type takes the else branch and becomes
        ' TypeOutput.
        If objPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput Then
            objPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN
            type = YSOutput.YSOutput.TypeTerminal.EnableSwitchRegisterTerminal
        Else
            'モジュール種類を変更
            objPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput
            type = YSOutput.YSOutput.TypeTerminal.RegisterTerminal
            '入力先の依存を解除
            objIn = objPartsInfo.PartsInfoIn(1)
            If objIn IsNot Nothing Then
                While objIn.PartsInfoOut.Contains(objPartsInfo)
                    objIn.PartsInfoOut.Remove(objPartsInfo)
                End While
                objPartsInfo.PartsInfoIn(1) = Nothing
                '結線を再計算
                RaiseEvent ConnectorLineStatus(_ConnectLine.Calc(_ProgramData))
                _ConnectLine.Drawing(Page_Panel1, _MyScale)
                _ConnectLine.Drawing(Page_Panel2, _MyScale)
            End If

        End If

        ' The output is redrawn on both panels so its terminal style and connectors match the new
        ' type.
        _Parts_Prot(Page_Panel1, objPartsInfo, False)
        _Parts_Prot(Page_Panel2, objPartsInfo, False)

        RaiseEvent ChangedPartsInfo()   '変更を通知

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ショートカットメニューの色変更選択項目を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_FillColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_Color.Click

        Dim objSource As Control
        objSource = _GetShortCutMenuSourceControl(sender)
        If objSource Is Nothing Then Exit Sub

        _EditFillColor(objSource)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ショートカットメニューのコメント追加項目を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_AddComment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_AddComment.Click

        Dim objSource As Control
        Dim ptPoint As Point
        Dim objPanel As ProgramPanel
        Dim ptOffset As Point

        objSource = _GetShortCutMenuSourceControl(sender)
        If objSource Is Nothing Then Exit Sub

        ' The comment goes on the panel holding focus, at the mouse position when the item is
        ' clicked, and only if that point lies in the module area.
        objPanel = _GetActivePanel()
        ptPoint = objPanel.PointToClient(MousePosition)
        ' モジュールエリアなら
        If ProgramPanel.PanelAreaType(ptPoint, _MyScale) = ProgramPanel.TypePanelArea.AreaModule Then
            ' コメントの追加
            ptOffset = ProgramPanel.PanelAreaOffset(ptPoint, _MyScale)
            _EditCommentAdd(objPanel, ptOffset)
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ショートカットメニューのコピー項目を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_Copy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_Copy.Click

        Dim objSource As Control

        objSource = _GetShortCutMenuSourceControl(sender)

        If objSource Is Nothing Then Exit Sub

        ' Copy takes whatever the clip list holds, which is the current selection; the source only
        ' has to exist.
        _ProgramData.ClipInit(ProgramData.ModeClip.CopyMode)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ショートカットメニューの切り取り項目を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_Cut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_Cut.Click


        Dim objSource As Control

        objSource = _GetShortCutMenuSourceControl(sender)

        If objSource Is Nothing Then Exit Sub

        ' Cut marks the current selection through ClipInit in the same way.
        _ProgramData.ClipInit(ProgramData.ModeClip.CutMode)


    End Sub

    ''' <summary>
    ''' Starts a paste. When the clip reports ClipPasteIsMultiArea, it is pasted at once at its
    ''' stored location. Otherwise a box the size of the scaled clip area is centered on the mouse
    ''' and follows it until MouseDown commits, or a right-button move, Escape or an area mismatch
    ''' ends it.
    ''' </summary>
    Private Sub _ClipPaste(ByVal objPanel As ProgramPanel)

        If _ProgramData.ClipPasteIsMultiArea Then
            _Parts_Paste(_ProgramData.ClipPasteAreaSize.Location)
            Exit Sub
        End If

        Dim ptPoint As Point
        Dim szCSize As Size
        Dim ptCPoint As Point

        ptPoint = objPanel.PointToClient(MousePosition)         'イベントの起きた場所（マウス現在位置）を取得

        szCSize = _ProgramData.ClipPasteAreaSize.Size       'コントロール領域大きさの取得
        ' Example: a 100x60 clip area at scale 1.5 becomes 150x90, and with the mouse at (400,300)
        ' the box starts at (325,255).
        szCSize.Width = szCSize.Width * _MyScale.Width               '表示倍率を反映
        szCSize.Height = szCSize.Height * _MyScale.Height               '同上
        ptCPoint = New Point(ptPoint.X - szCSize.Width \ 2, ptPoint.Y - szCSize.Height \ 2)

        _moveAreaBox.Initialize(ptPoint, ptCPoint, szCSize)


        Dim bPasting As Boolean = True

        ' The box must start in the area that matches the clip's part type; types with no case
        ' here, such as comments, leave bPasting True.
        Select Case _ProgramData.ClipPastePartsType

            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeInput
                If _moveAreaBox.PanelType <> ProgramPanel.TypePanelArea.AreaInput Then
                    bPasting = False
                End If

            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeModule
                If _moveAreaBox.PanelType <> ProgramPanel.TypePanelArea.AreaModule Then
                    bPasting = False
                End If

            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput, _
                 YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN, _
                 YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT

                If _moveAreaBox.PanelType <> ProgramPanel.TypePanelArea.AreaOutput Then
                    bPasting = False
                End If

        End Select

        If bPasting Then
            ' The panel MouseMove and MouseDown handlers test IsPaste to make the box follow the
            ' mouse and to commit.
            _moveAreaBox.IsPaste = True
            _moveAreaBox.Parent = objPanel
            _moveAreaBox.Visible = True
        Else
            ' A mismatch clears the box but keeps the clip data.
            _moveAreaBox.Reset()
        End If


    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ショートカットメニューの貼り付け項目を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_Paste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_Paste.Click

        Dim objSource As Control
        objSource = _GetShortCutMenuSourceControl(sender)

        If objSource Is Nothing Then Exit Sub
        ' The Opening handler enables paste only for panel sources, so the source is cast to
        ' ProgramPanel.
        Call _ClipPaste(CType(objSource, ProgramPanel))

    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ショートカットメニューの削除項目を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_Delete.Click

        Dim objSource As Control
        objSource = _GetShortCutMenuSourceControl(sender)

        If objSource Is Nothing Then Exit Sub

        ' Deletion runs through the same path as the Delete key, confirmation included.
        _Parts_Delete(objSource)

    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ショートカットメニューの背面移動を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_Bring_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_Bring.Click

        Dim objSource As Control
        objSource = _GetShortCutMenuSourceControl(sender)

        If objSource Is Nothing Then Exit Sub
        ' The right-clicked part becomes BringPartsID, and a source without a numeric name sets
        ' -1. Only the connector lines are recalculated and redrawn afterwards.
        If IsNumeric(objSource.Name) Then
            _ProgramData.BringPartsID = CType(objSource.Name, Integer)
        Else
            _ProgramData.BringPartsID = -1
        End If

        ' コネクタ表示を再計算
        RaiseEvent ConnectorLineStatus(_ConnectLine.Calc(_ProgramData))
        _ConnectLine.Drawing(Page_Panel1, _MyScale)
        _ConnectLine.Drawing(Page_Panel2, _MyScale)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ショートカットメニューの背面移動解除を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_BringOff_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_BringOff.Click

        ' Clears only when some part is set, and redraws the lines in that case.
        If 0 <= _ProgramData.BringPartsID Then
            '背面表示の解除
            _ProgramData.BringPartsID = -1
            ' コネクタ表示を再計算
            RaiseEvent ConnectorLineStatus(_ConnectLine.Calc(_ProgramData))
            _ConnectLine.Drawing(Page_Panel1, _MyScale)
            _ConnectLine.Drawing(Page_Panel2, _MyScale)
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ショートカットメニューのプログラム番号の変更項目を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_ChangeNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_ChangeNumber.Click

        Dim objSource As Control
        objSource = _GetShortCutMenuSourceControl(sender)

        If objSource Is Nothing Then Exit Sub
        ' モジュールかどうか
        If objSource.GetType.Equals(GetType(YSModule.YSModule)) = False Then Exit Sub

        ' サブプログラムなら番号を変更
        EditChangeProgramNO(CType(objSource, YSModule.YSModule))

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     ショートカットメニューの結線削除項目を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_ConnectorDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_ConnectorDelete.Click

        Dim objSource As Control
        objSource = _GetShortCutMenuSourceControl(sender)

        If objSource Is Nothing Then Exit Sub

        ' _ConnectorDelete works on the pending connection endpoints, not on the right-clicked
        ' control.
        _ConnectorDelete()

    End Sub

    ''' <summary>
    ''' 結線を確定またはキャンセルする
    ''' </summary>
    ''' <param name="bCancel"></param>
    ''' <remarks>global editから実行</remarks>
    Public Sub ConnectFine(ByVal bCancel As Boolean)

        ' Commits or abandons the pending connection. A link is made only when bCancel is False
        ' and both endpoints are found; with only one endpoint set nothing is linked and the
        ' pending IDs stay. Example: clicking module 7's output lights its connector; clicking
        ' module 9's Input2 then links 9 to 7, resets the IDs to -1 and redraws both unlit.
        Dim objFromParts As PartsInfo
        Dim objToParts As PartsInfo
        Dim objPartsInfoIn As PartsInfo
        Dim objPartsInfoOut As PartsInfo

        objFromParts = _ProgramData.PartsInfoByID(_ConnectFromPartsID)
        objToParts = _ProgramData.PartsInfoByID(_ConnectToPartsID)

        ' And evaluates every operand, and the link is made only when not cancelling and both
        ' records exist.
        If bCancel = False And objFromParts IsNot Nothing And objToParts IsNot Nothing Then
            'キャンセルでなく入力が揃っているなら
            '     下依存先モジュールの上依存先を自依存先に書き換える

            If objFromParts.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeInput Then
                ' 依存元が入力ブロックなら

                If objFromParts.SheetType = objToParts.SheetType _
                And objFromParts.SheetNO = objToParts.SheetNO _
                And objFromParts.PageIndex = objToParts.PageIndex Then
                    '上流（IN）の入力が同じシートならそのまま使う

                Else
                    '上流（IN）の入力が違うシートなら複製を作り、PageIndexを無効領域にする

                    objFromParts = objFromParts.Clone
                    ' An input block on another sheet or page is not shared. A clone is rebased
                    ' onto the target's sheet with PageIndex -1, unless the loop finds an input on
                    ' the target page with the same type and KeyName, which is used instead.
                    objFromParts.SheetType = objToParts.SheetType
                    objFromParts.SheetNO = objToParts.SheetNO
                    objFromParts.PageIndex = -1

                    '入力先のシート内の同じハードウェア情報を検索し、もし登録があればそれに置き換える
                    For Each objPartsInfoIn In _ProgramData.PartsInfoList(objToParts.SheetType, objToParts.SheetNO, objToParts.PageIndex)
                        If objFromParts.PartsType = objPartsInfoIn.PartsType _
                        And objFromParts.DRegisterInfo.KeyName.Equals(objPartsInfoIn.DRegisterInfo.KeyName) Then
                            objFromParts = objPartsInfoIn
                            Exit For
                        End If
                    Next
                End If
            ElseIf objFromParts.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeModule Then
                ' A module source on another sheet is refused unless its register is a MAIN
                ' module. The nested ConnectFine(True) resets the pending state and redraws before
                ' this call leaves.
                If ProgramData.CheckRegisterModuleMAIN(objFromParts.DRegisterInfo) = False _
                And (objFromParts.SheetType <> objToParts.SheetType _
                Or objFromParts.SheetNO <> objToParts.SheetNO) Then
                    '親以外のシートが異なっていたら結線キャンセル
                    My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Question)
                    MsgBox(My.Resources.MSG_ERR_CONNET_OTHERSHEET, MsgBoxStyle.Exclamation, My.Resources.MSG_Title_CreateProgram)
                    ConnectFine(True)
                    Exit Sub
                End If
            End If
            '結線先の入力で既に入っている依存先があるかの判定
            objPartsInfoOut = objToParts.PartsInfoIn(_ConnectToIO)
            ' An occupied slot needs confirmation. Declining returns with both pending IDs still
            ' set, so the pair stays pending.
            If objPartsInfoOut IsNot Nothing Then
                '依存関係があるなら確認後で依存を消す
                My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Question)
                If MsgBox(My.Resources.MSG_ASK_RECONNECT, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, My.Resources.MSG_Title_CreateProgram) <> MsgBoxResult.Ok Then Exit Sub

                While objPartsInfoOut.PartsInfoOut.Contains(objToParts)
                    objPartsInfoOut.PartsInfoOut.Remove(objToParts)
                End While
            End If
            ' Here the source lists the target downstream whatever its PageIndex, unlike the
            ' drag-and-drop path.
            objToParts.PartsInfoIn(_ConnectToIO) = objFromParts
            '依存関係を結線元に記録
            If objFromParts.PartsInfoOut.Contains(objToParts) = False Then objFromParts.PartsInfoOut.Add(objToParts)

        End If


        ' The pending state is reset on cancel or once both records were found. ChangedPartsInfo
        ' is raised only when a link was made.
        If bCancel Or (objFromParts IsNot Nothing And objToParts IsNot Nothing) Then
            _ConnectEdit = False
            _ConnectFromPartsID = -1
            _ConnectToPartsID = -1
            _ConnectToIO = -1
            If bCancel = False Then RaiseEvent ChangedPartsInfo()   '変更を通知
        End If

        ' Endpoints are redrawn only if they sit on the sheet and page currently shown, which also
        ' updates their connector highlight. The source here may be the clone or the reused input
        ' chosen above.
        If objFromParts IsNot Nothing Then
            If _ProgramData.SheetType = objFromParts.SheetType _
            And _ProgramData.SheetNO = objFromParts.SheetNO _
            And _ProgramData.PageSelectedIndex = objFromParts.PageIndex Then
                _Parts_Prot(Page_Panel1, objFromParts, False)
                _Parts_Prot(Page_Panel2, objFromParts, False)
            End If
        End If
        If objToParts IsNot Nothing Then
            If _ProgramData.SheetType = objToParts.SheetType _
            And _ProgramData.SheetNO = objToParts.SheetNO _
            And _ProgramData.PageSelectedIndex = objToParts.PageIndex Then
                _Parts_Prot(Page_Panel1, objToParts, False)
                _Parts_Prot(Page_Panel2, objToParts, False)
            End If
        End If
        ' Lines are recalculated except on cancel.
        If bCancel = False Then
            'コネクタ再計算
            RaiseEvent ConnectorLineStatus(_ConnectLine.Calc(_ProgramData))
            _ConnectLine.Drawing(Page_Panel1, _MyScale)
            _ConnectLine.Drawing(Page_Panel2, _MyScale)
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     コメントの追加モードに移行する
    ''' </summary>
    ''' <remarks>global editから実行</remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub EditCommentAdd()

        Dim ptCPoint As Point
        Dim szCSize As Rectangle
        Dim iLimit As Integer


        ' 制限個数以上なら入れない
        iLimit = _ProgramData.PartsInfoCommentMax
        ' The limit counts as reached when the count equals the maximum, the same bound the
        ' context menu uses for add comment.
        If iLimit <= _ProgramData.PartsInfoCommentCount Then
            My.Computer.Audio.PlaySystemSound(Media.SystemSounds.Exclamation)
            MsgBox(My.Resources.MSG_ERR_CommentCountOver.Replace("@MAX@", iLimit.ToString), MsgBoxStyle.Exclamation, My.Resources.MSG_Title_CreateProgram)
            Exit Sub
        End If

        ' クリップにコメントのみエリア情報を入れる
        _ProgramData.ClipInit(ProgramData.ModeClip.CommentAddMode)


        ' 領域のウィンドウ配置を計算する
        szCSize = _ProgramData.ClipAreaSize
        ' The clip area is scaled field by field, and the center of the scaled area becomes the
        ' box's mouse anchor. Example: an area at (40,60) sized 100x50 at scale 2 becomes (80,120)
        ' sized 200x100, with center (180,170).
        szCSize.X *= _MyScale.Width
        szCSize.Y *= _MyScale.Height
        szCSize.Width *= _MyScale.Width
        szCSize.Height *= _MyScale.Height
        ptCPoint = New Point(szCSize.X + (szCSize.Width \ 2), szCSize.Y + (szCSize.Height \ 2))


        _moveAreaBox.Initialize(ptCPoint, szCSize.Location, szCSize.Size)

        Dim objActivePanel As ProgramPanel
        ' The box goes on the panel holding focus, the left one by default.
        If Page_Panel2.ContainsFocus Then
            objActivePanel = Page_Panel2
        Else
            objActivePanel = Page_Panel1
        End If

        ' IsPaste together with clip mode CommentAddMode makes the next left click on a panel
        ' create the comment at the box.
        _moveAreaBox.IsPaste = True

        _moveAreaBox.Parent = objActivePanel
        _moveAreaBox.Visible = True

    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     コメントの色を変更する
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub EditFillColor()

        ' The monitor window never recolors.
        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Exit Sub

        ' 現在フォーカスのある画面内のコントロールを取得
        Dim objActivePanel As ProgramPanel
        If Page_Panel2.ContainsFocus Then
            objActivePanel = Page_Panel2
        Else
            objActivePanel = Page_Panel1
        End If

        Dim bTarget As Boolean
        ' The first selected comment or module opens the color dialog. Because it is selected,
        ' _EditFillColor applies the color to every selected comment and module on that panel.
        For Each objControl As Control In objActivePanel.Controls
            bTarget = False
            If objControl.GetType.Equals(GetType(BrisaFen.BrisaFen)) Then
                bTarget = CType(objControl, BrisaFen.BrisaFen).Focused
            ElseIf objControl.GetType.Equals(GetType(YSModule.YSModule)) Then
                bTarget = CType(objControl, YSModule.YSModule).Focused
            End If
            If bTarget Then
                ' フォーカスがあるものが見つかったなら捜査終了
                _EditFillColor(objControl)
                Exit For
            End If
        Next

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     フォーカスの当ったパネルを返す
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function _GetActivePanel() As ProgramPanel

        ' 現在フォーカスのある画面内のコントロールを取得
        Dim objActivePanel As ProgramPanel
        ' The right panel is returned only when it contains focus; otherwise the left one is
        ' returned, even when neither has focus.
        If Page_Panel2.ContainsFocus Then
            objActivePanel = Page_Panel2
        Else
            objActivePanel = Page_Panel1
        End If
        Return objActivePanel

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     現在フォーカスのあるコントロール群をクリップする
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub EditCopy()

        ' During text entry, copy applies to the comment's text; otherwise the clip is set from
        ' the current selection, except on the monitor window.
        If Not IsNothing(_NowEditCommentObject) Then
            ' コメント編集中なら
            _NowEditCommentObject.CommentCopy()
            Exit Sub
        End If

        _GetActivePanel()

        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Exit Sub

        _ProgramData.ClipInit(ProgramData.ModeClip.CopyMode)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     現在フォーカスのあるコントロール群をカットする
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub EditCut()

        ' Same routing as EditCopy, but for cut.
        If Not IsNothing(_NowEditCommentObject) Then
            ' コメント編集中なら
            _NowEditCommentObject.CommentCut()
            Exit Sub
        End If

        _GetActivePanel()

        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Exit Sub

        _ProgramData.ClipInit(ProgramData.ModeClip.CutMode)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     クリップの内容を貼り付ける
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub EditPaste()

        ' During text entry, paste goes into the comment's text.
        If Not IsNothing(_NowEditCommentObject) Then
            ' コメント編集中なら
            _NowEditCommentObject.CommentPaste()
            Exit Sub
        End If

        ' 入力不許可モード
        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Exit Sub


        ' クリップカット・コピーモードで図面貼り付け開始
        If _ProgramData.ClipMode = ProgramData.ModeClip.CutMode _
        Or _ProgramData.ClipMode = ProgramData.ModeClip.CopyMode _
        Then
            ' Keyboard paste puts cut or copied parts at the clip's stored location, not at the
            ' mouse. Other clip modes, such as comment-add, do nothing here.
            _Parts_Paste(_ProgramData.ClipPasteAreaSize.Location)
            Exit Sub
        End If

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     現在フォーカスのあるコントロール群を廃棄する
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub EditPartsDelete()

        If Not IsNothing(_NowEditCommentObject) Then
            ' コメント編集中なら
            _NowEditCommentObject.CommentDelete()
            Exit Sub
        End If

        ' 入力不許可モード
        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Exit Sub

        ' 現在フォーカスのある画面内のコントロールを取得
        Dim objActivePanel As ProgramPanel
        objActivePanel = _GetActivePanel()

        ' Only the first selected part is passed on, but _Parts_Delete then deletes the whole
        ' selection after one confirmation.
        For Each objControl As Control In objActivePanel.Controls
            ' フォーカスがあるものが見つかったなら削除し捜査終了
            If _FocusGet(objControl) Then
                _Parts_Delete(objControl)
                Exit For
            End If
        Next

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     結線を削除する
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub EditConnectorDelete()

        ' 入力不許可モード
        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Exit Sub

        ' Works on the pending connection endpoints, with the same Yes/No prompt as the context
        ' menu.
        _ConnectorDelete()

    End Sub

    ''' <summary>
    ''' Repoints a sub-program module to another sheet number. A dialog lists the existing sheets of
    ''' the same kind, and on a new choice the record's ModuleInfo is replaced by the host's entry
    ''' for the same name with the new number. Other modules are left alone.
    ''' </summary>
    Public Sub EditChangeProgramNO(ByVal objYSModule As YSModule.YSModule)

        Dim objRegex As System.Text.RegularExpressions.Match

        ' サブプログラムのコード番号なら変更できるようにする
        objRegex = ProgramData.CheckSubProgram(objYSModule.ModuleInfo.sModuleMark)
        If objRegex.Success Then
            Dim sheetType As YSSAddin.ITELDATOR.TypeSheet
            Dim selectMode As SelectSubprogram.TypeMode
            Dim minSheetNO As Integer
            Dim maxSheetNO As Integer
            Dim iOldSheetNO As Integer

            ' The current number is the SheetNO group of the module mark.
            iOldSheetNO = CType(objRegex.Groups("SheetNO").Value, Integer)

            ' SUBなら１～２００まで,SSUBなら２０１～２５６まで検索
            Dim iSheetNO As Integer
            If objRegex.Groups("SheetType").Value.Equals("SUB") Then
                selectMode = SelectSubprogram.TypeMode.SUBModSheetNO
                sheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB
                minSheetNO = 1
                maxSheetNO = 200
            Else
                selectMode = SelectSubprogram.TypeMode.SSUBModSheetNO
                sheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB
                minSheetNO = 201
                maxSheetNO = 256
            End If

            Dim frmSelect As SelectSubprogram
            Dim result As Integer

            frmSelect = New SelectSubprogram(selectMode, minSheetNO, maxSheetNO, iOldSheetNO)
            ' Only existing sheets are passed to the dialog, each with its sub name, and the range
            ' bounds go to its constructor.
            For iSheetNO = minSheetNO To maxSheetNO
                If _ProgramData.SheetExists(sheetType, iSheetNO) Then
                    frmSelect.SetSheetInfo(iSheetNO, True, _ProgramData.SheetSubName(sheetType, iSheetNO))
                End If
            Next iSheetNO
            frmSelect.ShowDialog()

            ' The choice is read before the dialog is disposed, and the code below treats a
            ' negative result as no choice.
            result = frmSelect.SelectedSheetNO
            frmSelect.Dispose()
            Dim iPartsID As Integer
            Dim objPartsInfo As PartsInfo


            iPartsID = CType(objYSModule.Name, Integer)
            objPartsInfo = _ProgramData.PartsInfoByID(iPartsID)
            ' The operators bind as (iOldSheetNO = result) = False, so the test asks for a
            ' non-negative choice that differs from the current number, on a part that exists.
            ' Choosing the same number changes nothing.
            If 0 <= result And iOldSheetNO = result = False And objPartsInfo IsNot Nothing Then
                ' The new mark joins the Name group, an @ and the chosen number; Name X with
                ' result 12 gives X@12.
                Dim strSubName As String = String.Concat(objRegex.Groups("Name").ToString, "@", result.ToString)
                Dim objModuleInfo As YSSAddin.ITELDATOR.ModuleInfo
                objModuleInfo = _Host.GetModuleInfo(strSubName)
                ' A ModuleInfo whose sModuleMark is Nothing leaves the part unchanged.
                If objModuleInfo.sModuleMark IsNot Nothing Then
                    objPartsInfo.ModuleInfo = objModuleInfo

                    ' A sheet that does not exist yet is requested through AddingSheet, and the
                    ' part is not redrawn here. For an existing sheet both controls are redrawn
                    ' under the new name.
                    If _ProgramData.SheetExists(sheetType, result) = False Then
                        RaiseEvent AddingSheet(False, sheetType, result)
                    Else
                        _Parts_Prot(Page_Panel1, objPartsInfo, False)
                        _Parts_Prot(Page_Panel2, objPartsInfo, False)
                    End If
                    RaiseEvent ChangedPartsInfo()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' 現在の制御機能と引数のモジュール記号が表す機能が異なっていたら適正な値を戻す
    ''' </summary>
    ''' <param name="sModuleName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckChangeCtlFunction(ByVal sModuleName As String) As YSSAddin.IYSS_Host.ControlFunction

        ' Marks are matched exactly against these four strings. BSC1 keeps either loop mode and
        ' otherwise asks for single-loop, while BSC2, CSC and SSC each require their own mode. Any
        ' other mark returns the owner's current value, so the caller sees no change and asks
        ' nothing.
        Select Case sModuleName
            Case "BSC1"
                If _MyOwner.ControlFunc = YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl _
                Or _MyOwner.ControlFunc = YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl Then
                    ' BSC1に対してBSC1かBSC2なら現状を維持
                    Return _MyOwner.ControlFunc
                Else
                    ' 変更
                    Return YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl

                End If
            Case "BSC2"
                If _MyOwner.ControlFunc = YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl Then
                    ' BSC2に対してBSC2なら現状を維持
                    Return _MyOwner.ControlFunc
                Else
                    ' 変更
                    Return YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl
                End If
            Case "CSC"
                If _MyOwner.ControlFunc = YSSAddin.IYSS_Host.ControlFunction.CascadeControl Then
                    ' CSCに対してCSCなら現状を維持
                    Return _MyOwner.ControlFunc
                Else
                    ' 変更
                    Return YSSAddin.IYSS_Host.ControlFunction.CascadeControl
                End If
            Case "SSC"
                If _MyOwner.ControlFunc = YSSAddin.IYSS_Host.ControlFunction.SelectorControl Then
                    ' SSCに対してSSCなら現状を維持
                    Return _MyOwner.ControlFunc
                Else
                    ' 変更
                    Return YSSAddin.IYSS_Host.ControlFunction.SelectorControl
                End If
            Case Else

        End Select

        Return _MyOwner.ControlFunc

    End Function


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     拡大率を設定する
    ''' </summary>
    ''' <param name="newScale">倍率 幅、高さ</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub MyScale(ByVal newScale As SizeF)

        ' Setting the same scale again does nothing, so the full rebuild runs only on a real
        ' change.
        If newScale.Equals(_MyScale) Then Exit Sub

        Me.Cursor = Cursors.WaitCursor

        _MyScale = newScale
        _moveAreaBox.MyScale = newScale                   'move MouseMoveBox resize
        _selectAreaBox.MyScale = newScale                 'select MouseSelectBox resize

        Page_Panel1.MyScale(_MyScale)                   '左パネル倍率設定
        Page_Panel2.MyScale(_MyScale)                   '右パネル倍率設定
        ' Zoom is applied by tearing everything down and rebuilding. ClearParts disposes every
        ' control and recreates both guide boxes at the new scale, and ProtAllParts rebuilds every
        ' part and line from the data.
        Me.ClearParts()
        Me.ProtAllParts()

        Me.Cursor = Cursors.Default


    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     入力実行中を設定する
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public WriteOnly Property InputMode() As Boolean
        Set(ByVal value As Boolean)
            ' Only an active comment edit is updated. A comment that starts editing later reads
            ' _Host.InputMode in _BrisaFen_InputStart.
            If Not IsNothing(_NowEditCommentObject) Then
                _NowEditCommentObject.InputMode = value
            End If
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     編集メニューの元に戻すの有効判定
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Friend ReadOnly Property Edit_Undo_Enabled() As Boolean
        Get
            ' During text entry, undo follows the comment's own undo state; otherwise it is always
            ' reported as available.
            If Not IsNothing(_NowEditCommentObject) Then
                ' コメント編集中なら
                Return _NowEditCommentObject.CommentCanUndo
            End If
            Return True
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     編集メニューの繰り返しの有効判定
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Friend ReadOnly Property Edit_Redo_Enabled() As Boolean
        Get
            ' Redo is never available while a comment is being edited.
            If Not IsNothing(_NowEditCommentObject) Then
                ' コメント編集中ならNG
                Return False
            End If

            Return True

        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     編集メニューのコピーの有効判定
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Friend ReadOnly Property Edit_Copy_Enabled() As Boolean
        Get
            ' Copy, cut and delete need selected text while a comment is edited; for parts they
            ' are always reported as available.
            If Not IsNothing(_NowEditCommentObject) Then
                ' コメント編集中なら
                Return _NowEditCommentObject.SelectedText.Length > 0
            End If

            Return True

        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     編集メニューのカットの有効判定
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Friend ReadOnly Property Edit_Cut_Enabled() As Boolean
        Get
            If Not IsNothing(_NowEditCommentObject) Then
                ' コメント編集中なら
                Return _NowEditCommentObject.SelectedText.Length > 0
            End If

            Return True

        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     編集メニューの貼り付けの有効判定
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Friend ReadOnly Property Edit_Paste_Enabled() As Boolean
        Get
            ' During text entry, paste needs text on the clipboard.
            If Not IsNothing(_NowEditCommentObject) Then
                ' コメント編集中ならテキスト貼り付けが可能であればOK
                Return Clipboard.GetDataObject.GetDataPresent(DataFormats.Text)
            End If

            Return True

        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     編集メニューのデリートの有効判定
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Friend ReadOnly Property Edit_Delete_Enabled() As Boolean
        Get
            If Not IsNothing(_NowEditCommentObject) Then
                ' コメント編集中ならテキスト選択中ならOK
                Return _NowEditCommentObject.SelectedText.Length > 0
            End If

            Return True

        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     テキストボックスのショートカットメニューを開く時
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        CancelEventArgs パラメータを提供する</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_Text_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ShortCutMenu_Text.Opening

        ' This menu belongs to text boxes; with any other source the items keep whatever state
        ' they had.
        Dim objSourceControl As Control
        objSourceControl = _GetShortCutMenuSourceControl(sender)

        If objSourceControl Is Nothing Then Exit Sub
        ' Only the exact TextBox type is handled; a derived text box is ignored.
        If objSourceControl.GetType.Equals(GetType(Windows.Forms.TextBox)) = False Then Exit Sub
        Dim objTextBox As Windows.Forms.TextBox
        objTextBox = CType(objSourceControl, Windows.Forms.TextBox)


        ' Items follow the text box's state each time the menu opens.
        ShortCutMenu_TextUndo.Enabled = objTextBox.CanUndo
        ShortCutMenu_TextCopy.Enabled = objTextBox.SelectionLength > 0
        ShortCutMenu_TextCut.Enabled = objTextBox.SelectionLength > 0
        ShortCutMenu_TextDelete.Enabled = objTextBox.SelectionLength > 0
        ShortCutMenu_TextPaste.Enabled = Clipboard.GetDataObject.GetDataPresent(DataFormats.Text)

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     テキストボックスのショートカットメニューのコピー項目を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_TextCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TextCopy.Click

        Dim objSourceControl As Control
        objSourceControl = _GetShortCutMenuSourceControl(sender)

        If objSourceControl Is Nothing Then Exit Sub
        If objSourceControl.GetType.Equals(GetType(Windows.Forms.TextBox)) = False Then Exit Sub
        Dim objTextBox As Windows.Forms.TextBox
        objTextBox = CType(objSourceControl, Windows.Forms.TextBox)

        objTextBox.Copy()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     テキストボックスのショートカットメニューの切り取り項目を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_TextCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TextCut.Click

        Dim objSourceControl As Control
        objSourceControl = _GetShortCutMenuSourceControl(sender)

        If objSourceControl Is Nothing Then Exit Sub
        If objSourceControl.GetType.Equals(GetType(Windows.Forms.TextBox)) = False Then Exit Sub
        Dim objTextBox As Windows.Forms.TextBox
        objTextBox = CType(objSourceControl, Windows.Forms.TextBox)

        objTextBox.Cut()

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     テキストボックスのショートカットメニューの削除項目を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_TextDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TextDelete.Click

        Dim objSourceControl As Control
        objSourceControl = _GetShortCutMenuSourceControl(sender)

        If objSourceControl Is Nothing Then Exit Sub
        If objSourceControl.GetType.Equals(GetType(Windows.Forms.TextBox)) = False Then Exit Sub
        Dim objTextBox As Windows.Forms.TextBox
        objTextBox = CType(objSourceControl, Windows.Forms.TextBox)

        ' Replacing the selection removes the selected text without touching the clipboard, unlike
        ' Cut.
        objTextBox.SelectedText = ""

    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     テキストボックスのショートカットメニューの貼り付け項目を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_TextPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TextPaste.Click

        Dim objSourceControl As Control
        objSourceControl = _GetShortCutMenuSourceControl(sender)

        If objSourceControl Is Nothing Then Exit Sub
        If objSourceControl.GetType.Equals(GetType(Windows.Forms.TextBox)) = False Then Exit Sub
        Dim objTextBox As Windows.Forms.TextBox
        objTextBox = CType(objSourceControl, Windows.Forms.TextBox)

        objTextBox.Paste()


    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''     テキストボックスのショートカットメニューの元に戻す項目を選択された
    ''' </summary>
    ''' <param name="sender">   イベントの発生したパーツインスタンス参照 </param>
    ''' <param name="e">        イベント値 </param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub ShortCutMenu_TextUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TextUndo.Click

        Dim objSourceControl As Control
        objSourceControl = _GetShortCutMenuSourceControl(sender)

        If objSourceControl Is Nothing Then Exit Sub
        If objSourceControl.GetType.Equals(GetType(Windows.Forms.TextBox)) = False Then Exit Sub
        Dim objTextBox As Windows.Forms.TextBox
        objTextBox = CType(objSourceControl, Windows.Forms.TextBox)

        objTextBox.Undo()

    End Sub

End Class
