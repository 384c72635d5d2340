' Implements an editor window for a program split over several pages: each tab is one page,
' RichTextBox2 edits the selected page, and RichTextBox1 shows row numbers that run on across
' pages. All pages are held in _Data.Rtf. The tab events store the page being left, with its row
' count, and load the page being entered, and undo and redo swap whole TXTData snapshots pushed by
' SetUndoData. Words on edited lines are coloured using an instruction table that GetHashData
' reads from the host's XML file, and each row is limited to MAXBYTE_COLUM Shift_JIS bytes. Around
' bulk changes, handlers are detached through SetRichTextBoxEventHandler so that edits made by
' code do not recolour text or push history.
Imports YSSAddin
Imports CYVILOR.FindExchangeForm
Imports System.ComponentModel

Public Class TextProgramForm

#Region "Member"
    ''' <summary>
    ''' Row limit in Shift_JIS bytes, with tab widths added, checked by CheckMaxByteperRow; a key
    ''' that would pass it is refused, and a paste that passes it is dropped again.
    ''' </summary>
    Const MAXBYTE_COLUM As Integer = 1000 'マス目数
    Const NEWPAGECODE As Integer = 12
    ''' <summary>
    ''' A tab caption is this prefix plus a 1-based page number, e.g. the third tab reads Page3;
    ''' tabs are only ever added or removed at the end of the list, so the numbers stay in order
    ''' while contents shift in _Data.Rtf.
    ''' </summary>
    Const grvTabPageName As String = "Page"

    ''' <summary>
    ''' One snapshot of the whole document for undo and redo: every page's RTF, the selection on the
    ''' page shown, that page's index and the tab count at that moment.
    ''' </summary>
    Structure TXTData
        Friend Rtf() As String
        Friend SelectionStart As Integer
        Friend SelectionLength As Integer
        Friend PageIndex As Integer
        Friend PageCount As Integer

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '　クラス複製メソッド　　　　　　　　　　
        '　戻り値：複製クラス
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Friend Function Clone() As TXTData

            ' A plain structure copy would share the Rtf array with _Data, so a new array is made
            ' and filled; later writes to _Data.Rtf then leave pushed snapshots untouched. Rtf
            ' must not be Nothing, as its Length is read.
            Dim wkData As New TXTData

            ReDim wkData.Rtf(Rtf.Length - 1)
            Dim idx As Integer
            For idx = 0 To Rtf.Length - 1
                wkData.Rtf(idx) = Rtf(idx)
            Next

            wkData.PageIndex = PageIndex
            wkData.PageCount = PageCount
            wkData.SelectionLength = SelectionLength
            wkData.SelectionStart = SelectionStart

            Return wkData

        End Function 'Clone
    End Structure

    ''' <summary>
    ''' Keys are the known instruction words and values are empty strings, filled once by
    ''' GetHashData; WordCheck looks words up upper-cased, so only upper-case keys can match.
    ''' </summary>
    Private Instruction As New Collections.Hashtable     ' 表示用サブルーチン..ハッシュテーブルを定義

    ''' <summary>
    ''' Set by KeyDown when Enter is pressed and consumed by the next TextChanged, which then also
    ''' recolours the line that the Enter split.
    ''' </summary>
    Private FlagEnter As Boolean


    ''' <summary>
    ''' Working list of expanded instruction names while GetHashData runs; AddHashData keeps it free
    ''' of repeats, and it is set back to Nothing once copied into Instruction.
    ''' </summary>
    Dim _hashdata() As String

    Dim _myOwner As TextProgramAddin
    Dim _host As IYSS_Host
    Dim _rowpanel_width As Integer
    Dim _NowSaveFlg As Boolean = False
    Dim _controlFunc As IYSS_Host.ControlFunction
    ''' <summary>
    ''' Rows on all pages before the selected one, summed from the tab Tags by
    ''' CalcCurrentPageRowCount, so the row shown in the status bar counts on across pages.
    ''' </summary>
    Dim _rowToCurrentPage As Integer = 0
    Dim _statusCol As String = ""
    Dim _statusRow As String = ""
    ''' <summary>
    ''' Last accepted zoom as a percent string, with or without a trailing %; it is put back on
    ''' Escape or when the zoom box is left with an invalid value.
    ''' </summary>
    Dim _zoom As String

    ''' <summary>
    ''' The RichEdit language option bit that SetRichTextBoxNoAutoFontChange clears; the two
    ''' messages below read and write those option flags.
    ''' </summary>
    Const IMF_DUALFONT As Integer = &H80
    Const WM_USER As Integer = &H400
    Const EM_SETLANGOPTIONS As Integer = (WM_USER + 120)
    Const EM_GETLANGOPTIONS As Integer = (WM_USER + 121)

    Private Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hwnd As Integer) As Integer

    <System.Runtime.InteropServices.DllImport("User32.dll", EntryPoint:="SendMessageA")> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    Friend _findlistForm As FindListForm
    Friend _jumpForm As JumpForm
    Friend _findexchangeForm As FindExchangeForm
    ''' <summary>
    ''' Set by keys that edit text; the next TextChanged clears it and pushes an undo snapshot, so
    ''' each such keystroke becomes one history step.
    ''' </summary>
    Private _IsKeyEdit As Boolean
    ''' <summary>
    ''' True while SetRichTextBoxEventHandler(False) is in force; it makes the RichTextBox2 handlers
    ''' bound by Handles return at once, since detaching removes only the added delegates.
    ''' </summary>
    Private _RichEventCancel As Boolean
    ''' <summary>
    ''' Stays True until Load ends, so WordCheck does not ask about a control mode change while the
    ''' source is first coloured.
    ''' </summary>
    Private TextOpenFlg As Boolean = True
    ''' <summary>
    ''' Columns and row limits are counted in Shift_JIS bytes, so a double-byte character counts as
    ''' 2.
    ''' </summary>
    Dim sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Dim _WindowState As System.Windows.Forms.FormWindowState
    ''' <summary>
    ''' Working copy of the document. Before Load the Rtf array holds plain text per page, as passed
    ''' in through TextData; DispTextProgramSource turns each entry into RTF. After that, the entry
    ''' for the page shown can lag behind the editor until SetUndoData or a tab change stores it.
    ''' </summary>
    Dim _Data As TXTData
    ''' <summary>
    ''' Snapshots pushed by SetUndoData and taken back by Undo and Redo; CanUndo and CanRedo drive
    ''' the menu items and the ChangeUndoRedo event.
    ''' </summary>
    Friend _EditHistory As New EditHistory
    Dim _modified As Boolean
    Dim _inputmode As Boolean
    Dim _COMP_VER As String

#End Region

#Region "Property"
    Property NowSaveFlg() As Boolean
        Get
            Return _NowSaveFlg
        End Get
        Set(ByVal Value As Boolean)
            _NowSaveFlg = Value
        End Set
    End Property 'NowSaveFlg

    Property ControlFunc() As IYSS_Host.ControlFunction
        Get
            Return _controlFunc
        End Get
        Set(ByVal Value As IYSS_Host.ControlFunction)
            _controlFunc = Value
        End Set
    End Property 'ControlFunc

    ''' <summary>
    ''' Returns the plain text of every page. The entry for the page shown is refreshed from the
    ''' editor first; each page's RTF is then loaded into a scratch RichTextBox to read its text.
    ''' </summary>
    Property TextData() As String()
        Get
            Dim DataIndex As Integer
            Dim wkRtf As New System.Windows.Forms.RichTextBox
            Dim wkData() As String

            _Data.Rtf(TabControl1.SelectedIndex) = RichTextBox2.Rtf
            ReDim wkData(_Data.Rtf.Length - 1)

            ' Mono's RichTextBox adds a line break on each RTF round trip: the break is taken off each
            ' page, and the page shown is read as it stands.
            Dim AddedLf As Boolean = RtfAddsLineBreak()
            For DataIndex = 0 To _Data.Rtf.Length - 1
                wkRtf.Rtf = _Data.Rtf(DataIndex)
                wkData(DataIndex) = wkRtf.Text
                If AddedLf AndAlso wkData(DataIndex).EndsWith(vbLf) Then wkData(DataIndex) = wkData(DataIndex).Substring(0, wkData(DataIndex).Length - 1)
            Next
            wkData(TabControl1.SelectedIndex) = RichTextBox2.Text
            Return wkData

        End Get
        Set(ByVal Value As String())
            ' The setter takes plain text, one string per page; the array is stored as passed, and
            ' Load converts its entries to RTF, so it has to be set before the form loads.
            ReDim _Data.Rtf(Value.Length)
            _Data.Rtf = Value
        End Set
    End Property 'TextData

    ''' <summary>
    ''' Mono's RichTextBox adds a line break at the end of the text each time RTF is loaded; a trip
    ''' of "A" shows whether this one does.
    ''' </summary>
    Private Function RtfAddsLineBreak() As Boolean
        Dim wkRtf As New System.Windows.Forms.RichTextBox
        wkRtf.Text = "A" : wkRtf.Rtf = wkRtf.Rtf
        Return wkRtf.Text <> "A"
    End Function

    ''' <summary>
    ''' Loads one page's RTF into the editor, without the line break Mono adds on loading.
    ''' </summary>
    Private Sub LoadPageRtf(ByVal PageRtf As String)
        ' Pages are loaded through here so that the editor text carries no extra final line, which
        ' would otherwise add a row to the page's count and shift caret positions.
        RichTextBox2.Rtf = PageRtf
        If RtfAddsLineBreak() AndAlso RichTextBox2.Text.EndsWith(vbLf) Then
            ' Only the final character is removed, and only when it is a line feed.
            RichTextBox2.Select(RichTextBox2.TextLength - 1, 1)
            RichTextBox2.SelectedText = ""
        End If
    End Sub

    Property ControlModeFormChecked() As Boolean
        Get
            Return Me.ControlFuncToolStripMenuItem.Checked
        End Get
        Set(ByVal Value As Boolean)
            Me.ControlFuncToolStripMenuItem.Checked = Value
        End Set
    End Property 'ControlModeFormChecked

    Property ControlBlockFormChecked() As Boolean
        Get
            Return Me.ControlBlockWindowToolStripMenuItem.Checked
        End Get
        Set(ByVal Value As Boolean)
            Me.ControlBlockWindowToolStripMenuItem.Checked = Value
        End Set
    End Property 'ControlBlockFormChecked

    Friend Property Modified() As Boolean
        Get
            Return _modified
        End Get
        Set(ByVal Value As Boolean)
            _modified = Value
        End Set
    End Property 'Modified

    Property InputMode() As Boolean
        Get
            Return _inputmode
        End Get
        Set(ByVal Value As Boolean)
            _inputmode = Value
            IMESetting()
        End Set
    End Property 'InputMode

    Property COMP_VER() As String
        Get
            Return _COMP_VER
        End Get
        Set(ByVal Value As String)
            _COMP_VER = Value
        End Set
    End Property 'COMP_VER

    Property MyOwner() As TextProgramAddin
        Get
            Return _myOwner
        End Get
        Set(ByVal Value As TextProgramAddin)
            _myOwner = Value
        End Set
    End Property 'MyOwner
#End Region

#Region "EventHandler"
    Public Event TextProgramFormActivate()
    Public Event ControlModeFormShow()
    Public Event ControlBlockWindowShow()
    Public Event ControlBlockWindowClose()
    Public Event ControlerModeFormClose()
    Public Event ChangeUndoRedo(ByVal bCanUndo As Boolean, ByVal bCanRedo As Boolean)
#End Region

#Region "Edit"
    ''' <summary>
    ''' Items are enabled from the current state each time the menu opens: undo and redo from the
    ''' history, cut, copy and clear from a non-empty selection, and paste only when the clipboard
    ''' holds text.
    ''' </summary>
    Private Sub EditMenu_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditMenu.DropDownOpening
        Dim df As DataFormats.Format = DataFormats.GetFormat(DataFormats.Text)
        Me.UndoToolStripMenuItem.Enabled = Me._EditHistory.CanUndo
        Me.RedoToolStripMenuItem.Enabled = Me._EditHistory.CanRedo
        Me.CutToolStripMenuItem.Enabled = Me.RichTextBox2.SelectionLength > 0
        Me.CopyToolStripMenuItem.Enabled = Me.RichTextBox2.SelectionLength > 0
        Me.PasteToolStripMenuItem.Enabled = Me.RichTextBox2.CanPaste(df)

        If Me.RichTextBox2.SelectionLength > 0 Then
            Me.ClearToolStripMenuItem.Enabled = True
        Else
            Me.ClearToolStripMenuItem.Enabled = False
        End If
    End Sub

    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click
        Me.Undo()
    End Sub

    Private Sub RedoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripMenuItem.Click
        Me.Redo()
    End Sub

    Private Sub CutToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        Me.CutClipBoard()
    End Sub

    Private Sub CopyToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        Me.CopyClipBoard()
    End Sub

    Private Sub PasteToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        Me.PasteClipBoard()
    End Sub

    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click
        SelectALL()
    End Sub

    Private Sub SearchToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindToolStripMenuItem.Click
        '検索
        DispFindReplace(DefaultModeType.FindMode)
    End Sub

    Private Sub FindListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindListToolStripMenuItem.Click
        ' The list form is created on first use and then reused; it stays on top and owned by this
        ' form, and later clicks only activate it.
        If IsNothing(_findlistForm) Then
            ' フォームのインスタンスを作成 
            _findlistForm = New FindListForm
            ' フォームを最前面に移動
            _findlistForm.TopMost = True
            ' 必要ならオーナー（TextProgram）を指定
            AddOwnedForm(_findlistForm)
            ' フォームを表示
            _findlistForm.Show()
        Else
            ' フォームをアクティブ
            _findlistForm.Activate()
        End If
    End Sub

    Private Sub ExchangeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExchangeToolStripMenuItem.Click
        '置換
        DispFindReplace(DefaultModeType.ReplaceMode)
    End Sub

    Private Sub JumpJToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JumpJToolStripMenuItem.Click
        ' Same create-once pattern as the find list, for the row jump form.
        If IsNothing(_jumpForm) Then
            ' フォームのインスタンスを作成 
            _jumpForm = New JumpForm
            ' フォームを最前面に移動
            _jumpForm.TopMost = True
            ' 必要ならオーナー（TextProgram）を指定
            AddOwnedForm(_jumpForm)
            ' フォームを表示
            _jumpForm.Show()
        Else
            ' フォームをアクティブ
            _jumpForm.Activate()
        End If
    End Sub

    Private Sub NewPageNToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewPageNToolStripMenuItem.Click
        Me.AddNewPage()
    End Sub
#End Region

#Region "View"
    ''' <summary>
    ''' Comparing ControlFunc with Nothing compares it with the enum's zero value, so the block
    ''' window item is enabled only once a control mode is set.
    ''' </summary>
    Private Sub ViewMenu_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewMenu.DropDownOpening
        '制御モードブロック表示
        Me.ControlBlockWindowToolStripMenuItem.Enabled = Not (Me.ControlFunc = Nothing)
    End Sub

    Private Sub ControlBlockWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlBlockWindowToolStripMenuItem.Click
        ' The item's Checked state decides the action: checked shows the block window through
        ' DispControlBlockWindow, and unchecked raises ControlBlockWindowClose for the owner to
        ' handle.
        If ControlBlockWindowToolStripMenuItem.Checked Then
            '表示
            DispControlBlockWindow()
        Else
            '非表示
            RaiseEvent ControlBlockWindowClose()
        End If
    End Sub

    Private Sub ControlFuncToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlFuncToolStripMenuItem.Click
        ' An unchecked item asks the listeners to close the control mode form, and a checked one
        ' asks them to show it.
        If ControlFuncToolStripMenuItem.Checked = False Then
            RaiseEvent ControlerModeFormClose()
        Else
            RaiseEvent ControlModeFormShow()
        End If
    End Sub
#End Region

#Region "Debug"
    Private Sub SaveCommandToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveCommandToolStripMenuItem.Click
        Dim Msg As String = ""
        ' Writes the instruction table to a text file and reports success or failure with resource
        ' messages.
        If Debug_SaveCommandFile() Then
            MsgBox(My.Resources.MSG_HASH_OK, MsgBoxStyle.Information, Me.Text)
        Else
            MsgBox(My.Resources.MSG_HASH_NG, MsgBoxStyle.Exclamation, Me.Text)
        End If

    End Sub
#End Region

#Region "ContextMenu"
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Dim df As DataFormats.Format = DataFormats.GetFormat(DataFormats.Text)
        Me.CutToolStripCMenuItem.Enabled = Me.RichTextBox2.SelectionLength > 0
        Me.CopyToolStripCMenuItem.Enabled = Me.RichTextBox2.SelectionLength > 0
        Me.PasteToolStripCMenuItem.Enabled = Me.RichTextBox2.CanPaste(df)

        If Me.RichTextBox2.SelectionLength > 0 Then
            Me.ClearToolStripCMenuItem.Enabled = True
        Else
            Me.ClearToolStripCMenuItem.Enabled = False
        End If
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripCMenuItem.Click
        Me.CutClipBoard()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripCMenuItem.Click
        Me.CopyClipBoard()
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripCMenuItem.Click
        Me.PasteClipBoard()
    End Sub

    Private Sub ClearToolStripCMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearToolStripCMenuItem.Click, ClearToolStripMenuItem.Click
        Me.ClearRichTextBox2()
    End Sub

    Private Sub NewPageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewPageToolStripMenuItem.Click
        Me.AddNewPage()
    End Sub
#End Region

#Region "NewMethod"
    Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.RichTextBox2.SelectionColor = System.Drawing.Color.Orange
        FlagEnter = False

        ' Application.Idle is a static event, and its handler would keep this form reachable, so
        ' the handler is removed again in Disposed.
        AddHandler Application.Idle, AddressOf Application_Idle

    End Sub

    Private Sub TextProgramForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        RemoveHandler Application.Idle, AddressOf Application_Idle
    End Sub
#End Region

#Region "System"
    ''' <summary>
    ''' Each activation re-announces the form and its undo state to the owner, enables the toolbar
    ''' and marks the owner active; _myOwner has to be set before the form is first shown.
    ''' </summary>
    Private Sub TextProgramForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        RaiseEvent TextProgramFormActivate()
        RaiseEvent ChangeUndoRedo(Me._EditHistory.CanUndo, Me._EditHistory.CanRedo)
        Me.ControlFuncToolStripMenuItem.Checked = Me.ControlModeFormChecked
        Me.ControlBlockWindowToolStripMenuItem.Checked = Me.ControlBlockFormChecked
        Me.SetToolBarEnabled(True)
        Me._myOwner.IsActive = True
    End Sub

    Private Sub TextProgramForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Me.SetToolBarEnabled(False)
        Me._myOwner.IsActive = False
    End Sub
    Private Sub TextProgramForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim Res As MsgBoxResult
        Dim Filepath As String
        Dim FileName As String
        Dim Msg_Bf As String
        Dim Msg_Af As String
        Dim MyMsg As String

        ' When the MDI parent is closing, no save prompt is shown and the close events below are
        ' not raised from here.
        If e.CloseReason = CloseReason.MdiFormClosing Then
            Return
        End If

        If Modified Then
            Filepath = Me.MyOwner.Host.FilePath
            FileName = Me.MyOwner.GetFileName
            If Filepath.Equals("") Then
                ' MsgBoxStyle.AbortRetryIgnore (2) Or OkCancel (1) equals YesNoCancel (3), so the
                ' prompt shows Yes, No and Cancel.
                Res = MsgBox(My.Resources.MSG_UPDATE, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Me.Text)
            Else
                Msg_Bf = "@FileName@"
                Msg_Af = My.Resources.MSG_UPDATE2
                ' Only the first @FileName@ in the resource text is replaced, by the file name
                ' obtained from the owner.
                MyMsg = Replace(Msg_Af, Msg_Bf, FileName, 1)
                Res = MsgBox(MyMsg, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Me.Text)
            End If
            ' Yes leaves Modified set and lets the form close; No clears Modified; Cancel keeps
            ' the form open and skips the close events below.
            Select Case Res
                Case MsgBoxResult.Yes
                Case MsgBoxResult.No
                    Me.Modified = False
                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    Return
            End Select
        End If

        ' Both companion windows are asked to close whenever this form actually closes.
        RaiseEvent ControlerModeFormClose()
        RaiseEvent ControlBlockWindowClose()

    End Sub

    ''' <summary>
    ''' The order matters: _host must be set before GetHashData, which also reads COMP_VER, so the
    ''' host, COMP_VER and TextData must all be in place before the form loads.
    ''' </summary>
    Private Sub TextProgramForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim RTFIndex As Integer = 0
        Dim RowIndex As Integer = 0
        Dim PageCount As Integer

        ' The MDI parent serves as the host; it has to implement IYSS_Host, or the cast throws.
        _host = CType(Me.MdiParent, IYSS_Host)

        Call GetHashData()

        ' Applied to both boxes before their fonts and any text are set.
        SetRichTextBoxNoAutoFontChange(RichTextBox1)
        SetRichTextBoxNoAutoFontChange(RichTextBox2)

        RichTextBox1.Font = New System.Drawing.Font(RichTextBox1.Font.Name, 12)
        RichTextBox2.Font = New System.Drawing.Font(RichTextBox2.Font.Name, 12)

        _statusCol = My.Resources.STATUS_COL
        _statusRow = My.Resources.STATUS_ROW
        ' Tabs are added for pages 2 onward, while page 1 uses the tab already in TabControl1.
        ' Each Tag starts as the page's line count, taken by splitting its plain text on LF, e.g.
        ' "A", LF, "B", LF, "C" gives 3.
        For PageCount = 1 To _Data.Rtf.Length - 1
            Dim TP As New TabPage
            TP.Text = grvTabPageName & (PageCount + 1).ToString
            TP.Tag = Split(_Data.Rtf(PageCount), vbLf).Length
            Me.TabControl1.TabPages.Add(TP)
        Next
        '登録したルーチンがカーソル移動で実行されないようにする
        SetRichTextBoxEventHandler(False)
        RichTextBox2.Focus()
        RichTextBox2.ForeColor = Color.Orange
        ' Runs with TextChanged and the other editor handlers detached, so converting every page
        ' neither marks the form modified nor pushes history.
        Me.DispTextProgramSource(_Data.Rtf, 0)
        SetRichTextBoxEventHandler(True)
        '登録したルーチンの登録をする
        Me.RichTextBox2.SelectionStart = 0
        Me.RichTextBox2.SelectionLength = 0
        _rowpanel_width = Me.Panel2.Width

        ' The box's own undo list is cleared so that undo goes only through _EditHistory;
        ' SetUndoData below pushes the loaded document as the first snapshot.
        Me.RichTextBox2.ClearUndo()

        IMESetting()
        Me.ActiveControl = Me.RichTextBox2
        RichTextBox2.AllowDrop = True
        SetUndoData()

        _IsKeyEdit = False
        RichTextBox2.Focus()
        _WindowState = Me.WindowState
        ' From here on, an instruction word that implies another control mode makes WordCheck ask
        ' the user.
        TextOpenFlg = False
        Me.InsertToolStripStatusLabel.Visible = False
        ' Panel2's designed width has been kept in _rowpanel_width before the panel is collapsed.
        Panel2.Width = 0

    End Sub
#End Region

#Region "RichTextBox1"

    ''' <summary>
    ''' GotFocusイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RichTextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.GotFocus
        '行番号から値を入力した際のカーソル移動対策
        RichTextBox2.Focus()
    End Sub
#End Region

#Region "RichTextBox2"
    ''' <summary>
    ''' Copies the editor's zoom to the line number box and the zoom box whenever the contents are
    ''' resized, unless handlers are suspended.
    ''' </summary>
    Private Sub RichTextBox2_ContentsResized(ByVal sender As Object, ByVal e As System.Windows.Forms.ContentsResizedEventArgs) Handles RichTextBox2.ContentsResized
        If Me._RichEventCancel Then
            Return
        End If
        Me.ZoomRichSetting()
    End Sub

    Private Sub RichTextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RichTextBox2.KeyDown

        Dim CaretPos As Integer = -1
        Dim SelText As String = Nothing
        Dim textfetureIndex As Integer = -1

        ' Every other key resets FlagEnter, so only a TextChanged that follows Enter treats the
        ' previous line as split.
        If e.KeyCode = Keys.Enter Then
            FlagEnter = True
        Else
            FlagEnter = False
        End If
        ' Return and Enter are the same key value; either one, like Back and Delete, marks the
        ' next TextChanged as a key edit.
        Select Case e.KeyCode
            Case Keys.Return
                Me._IsKeyEdit = True
            Case Keys.Enter
                Me._IsKeyEdit = True
            Case Keys.Back
                Me._IsKeyEdit = True
            Case Keys.Delete
                Me._IsKeyEdit = True
                ' Delete with no selection and the caret after the last character, e.g. caret 2 in
                ' "AB" (2 > 1), joins the next page onto this one instead of deleting; on the last
                ' page the key goes on to the box.
                CaretPos = Me.RichTextBox2.SelectionStart + Me.RichTextBox2.SelectionLength
                textfetureIndex = Me.RichTextBox2.Text.Length - 1
                If Me.RichTextBox2.SelectionLength = 0 Then
                    If CaretPos > textfetureIndex Then
                        If Me.TabControl1.SelectedIndex < (Me.TabControl1.TabCount - 1) Then
                            ' The key press is swallowed and _IsKeyEdit cleared, because
                            ' DeletePage pushes its own snapshot.
                            e.SuppressKeyPress = True
                            Me._IsKeyEdit = False
                            Me.DeletePage()
                        End If
                    End If
                End If
            ' Keys.Next and Keys.Prior are PageDown and PageUp; without Shift they move the caret
            ' to the end or start of the page, and with Shift the box handles the selection
            ' itself.
            Case Keys.Next
                If Not (e.Shift) Then
                    RichTextBox2.SelectionStart = RichTextBox2.TextLength()
                End If
            Case Keys.Prior
                If Not (e.Shift) Then
                    RichTextBox2.SelectionStart = 0
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Stores the editor state into _Data and pushes a deep copy: page index, tab count, the RTF of
    ''' the page shown and the selection. It is called after every change that should be one undo
    ''' step, and the RTF it writes is what PasteClipBoard reloads when a paste is refused.
    ''' </summary>
    Friend Sub SetUndoData()
        Me._IsKeyEdit = False

        Me._Data.PageIndex = TabControl1.SelectedIndex
        Me._Data.PageCount = TabControl1.TabCount
        Me._Data.Rtf(Me._Data.PageIndex) = Me.RichTextBox2.Rtf
        Me._Data.SelectionLength = Me.RichTextBox2.SelectionLength
        Me._Data.SelectionStart = Me.RichTextBox2.SelectionStart

        Me._EditHistory.push(Me._Data.Clone)

        RaiseEvent ChangeUndoRedo(Me._EditHistory.CanUndo, Me._EditHistory.CanRedo)
    End Sub


    Private Sub RichTextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RichTextBox2.KeyPress
        ' Line index of the caret's line, found through the first character of that line.
        Dim nowNumber As Integer = RichTextBox2.GetLineFromCharIndex(RichTextBox2.GetFirstCharIndexOfCurrentLine)

        Me._IsKeyEdit = True

        If Me.RichTextBox2.TextLength > 0 Then
            ' The typed character is appended to the whole line for the tab count, while the byte
            ' count covers only the text before the caret plus 1 for the new character. E.g. 999
            ' ASCII bytes before the caret give 1000 and pass; 1000 give 1001, so the key is
            ' dropped with a beep. The check is skipped in an empty box.
            If Me.CheckMaxByteperRow((Me.RichTextBox2.Lines(nowNumber) & e.KeyChar)) = False Then
                Beep()
                e.Handled = True
            End If
        End If

    End Sub

    Private Sub RichTextBox2_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox2.SelectionChanged
        If Me._RichEventCancel Then
            Return
        End If
        ' Updates the row and column shown in the status bar after each caret move.
        DisplayCaretPosition()
    End Sub

    Private Sub RichTextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox2.TextChanged
        Dim cp As Integer
        Dim cl As Integer
        Dim richTextBoxLines() As String
        Dim seldColor As System.Drawing.Color
        Dim startLindex As Integer
        Dim currentline As Integer

        If Me._RichEventCancel Then
            Return
        End If
        ' Any text change marks the form modified and brings the line number column up to date
        ' before recolouring.
        Me._modified = True
        DisplayRowNumber()
        ' ChekeLine selects ranges to colour them, so the caret, the selection and the current
        ' typing colour are saved here and put back afterwards.
        cp = RichTextBox2.SelectionStart
        cl = RichTextBox2.SelectionLength
        ' Mono's RichTextBox throws here while the caret is on a new empty last line; the box's own
        ' colour stands in then.
        Try
            seldColor = RichTextBox2.SelectionColor
        Catch ex As NullReferenceException
            seldColor = RichTextBox2.ForeColor
        End Try

        richTextBoxLines = RichTextBox2.Lines
        If richTextBoxLines.Length > 0 Then
            startLindex = RichTextBox2.GetFirstCharIndexOfCurrentLine
            currentline = RichTextBox2.GetLineFromCharIndex(startLindex)
            ' After Enter the caret is on the new line, and the line above is the one that was
            ' split. That line is recoloured only when both halves have text; when either half is
            ' empty, e.g. Enter at the end of a line, nothing is recoloured and only the undo step
            ' is pushed.
            If FlagEnter Then
                FlagEnter = Not (FlagEnter)
                If richTextBoxLines(currentline - 1).Length > 0 Then
                    If richTextBoxLines(currentline).Length > 0 Then
                        ' LockWindowUpdate stops the box from painting while colours are applied,
                        ' and calling it with 0 turns painting back on.
                        LockWindowUpdate(RichTextBox2.Handle.ToInt32)
                        ChekeLine(richTextBoxLines(currentline - 1), RichTextBox2.GetFirstCharIndexFromLine(currentline - 1))
                        LockWindowUpdate(0)
                    Else
                        If Me._IsKeyEdit Then
                            Me._IsKeyEdit = False
                            Me.SetUndoData()
                        End If
                        Return
                    End If
                Else
                    If Me._IsKeyEdit Then
                        Me._IsKeyEdit = False
                        Me.SetUndoData()
                    End If
                    Return
                End If
            End If
            LockWindowUpdate(RichTextBox2.Handle.ToInt32)
            ' The caret's line is recoloured from its first character; this also runs for ordinary
            ' typing.
            ChekeLine(richTextBoxLines(currentline), startLindex)
            RichTextBox2.Select(cp, cl)
            RichTextBox2.SelectionColor = seldColor
            LockWindowUpdate(0)
        End If

        ' A key edit becomes an undo step only after recolouring, so the snapshot holds the
        ' coloured RTF.
        If Me._IsKeyEdit Then
            Me._IsKeyEdit = False
            Me.SetUndoData()
        End If
    End Sub

    Private Sub RichTextBox2_VScroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox2.VScroll
        If Me._RichEventCancel Then
            Return
        End If
        ' The top line shown in the editor is found from the character at its top-left corner, and
        ' the line number box moves its caret to the same line so the two columns stay aligned.
        Me.RichTextBox1.SelectionStart = Me.RichTextBox1.GetFirstCharIndexFromLine(Me.RichTextBox2.GetLineFromCharIndex(Me.RichTextBox2.GetCharIndexFromPosition(New System.Drawing.Point(0, 0))))
        RichTextBox1.ScrollToCaret() ' 行番号をスクロール
        RichTextBox2.Focus()
    End Sub
#End Region

#Region "TabControl1"
    ''' <summary>
    ''' First of the three tab events (Deselecting, Selecting, SelectedIndexChanged). The RTF and
    ''' row count of the page being left go into _Data.Rtf and that tab's Tag, with at least 1 for
    ''' an empty page. The editor handlers stay detached until SelectedIndexChanged turns them back
    ''' on, and a tab with no entry in _Data.Rtf is left alone.
    ''' </summary>
    Private Sub TabControl1_Deselecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Deselecting
        Dim RowLength As Integer = 1
        If e.TabPageIndex > _Data.Rtf.Length - 1 Then
            Return
        End If
        SetRichTextBoxEventHandler(False)
        Me.Cursor = Cursors.WaitCursor
        Me._Data.Rtf(e.TabPageIndex) = RichTextBox2.Rtf
        If RichTextBox2.Lines.Length > 0 Then
            RowLength = RichTextBox2.Lines.Length
        End If
        TabControl1.TabPages(e.TabPageIndex).Tag = RowLength
    End Sub 'TabControl1_Deselecting

    ''' <summary>
    ''' Last tab event: reapplies the zoom kept in _zoom (e.g. "150%" gives 1.5), recomputes the
    ''' rows above the new page, redraws the line numbers and the status, and re-enables the editor
    ''' handlers that Deselecting detached.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim zoomfac As Single
        If Not (IsNothing(Me._zoom)) Then
            zoomfac = Single.Parse(_zoom.Replace("%", ""))
            RichTextBox2.ZoomFactor = zoomfac / 100
            ZoomRichSetting()
        End If
        CalcCurrentPageRowCount()
        DisplayRowNumber()
        RichTextBox2.Focus()
        DisplayCaretPosition()
        SetRichTextBoxEventHandler(True)

    End Sub

    ''' <summary>
    ''' Sums the Tags of the tabs before the selected one; e.g. on the third page with Tags 10 and 5
    ''' the result is 15, so that page's first line shows as row 16.
    ''' </summary>
    Private Sub CalcCurrentPageRowCount()
        Dim PageIndex As Integer

        Me._rowToCurrentPage = 0
        For PageIndex = 0 To TabControl1.SelectedIndex - 1
            Me._rowToCurrentPage += CInt(TabControl1.TabPages(PageIndex).Tag)
        Next
    End Sub

    ''' <summary>
    ''' Recounts every page's rows from _Data.Rtf into the tab Tags, at least 1 each; used by undo
    ''' and redo when the set of pages changes. There must be one tab for each array entry.
    ''' </summary>
    Private Sub SetPageRowTags()
        Dim wkRtf As New System.Windows.Forms.RichTextBox
        Dim PageIndex As Integer
        For PageIndex = 0 To Me._Data.Rtf.Length - 1
            wkRtf.Rtf = Me._Data.Rtf(PageIndex)
            Me.TabControl1.TabPages(PageIndex).Tag = Math.Max(wkRtf.Lines.Length, 1)
        Next
        wkRtf.Dispose()
    End Sub

    ''' <summary>
    ''' Second tab event: empties both boxes and loads the page being entered through LoadPageRtf;
    ''' the zoom read before loading is set again afterwards.
    ''' </summary>
    Private Sub TabControl1_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Selecting
        Dim RowIndex As Integer = 0
        Dim pageIndex As Integer = 0

        Dim zoom As Single = RichTextBox2.ZoomFactor

        '行番号用テキストボックスのカーソル位置を先頭行に設定
        RichTextBox1.Clear()
        RichTextBox2.Clear()

        LoadPageRtf(_Data.Rtf(e.TabPageIndex))
        RichTextBox2.ZoomFactor = zoom


        '現在表示中の行番号用テキストボックスをTabPageのコントロール群から削除する
        Panel1.Parent = e.TabPage

        ' Ends the wait cursor set in Deselecting.
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "ToolBar"
    Private Sub ZoomToolStripComboBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomToolStripComboBox.Enter
        ' The text at the moment of entry is the fallback for Escape and for an invalid value on
        ' Leave.
        _zoom = ZoomToolStripComboBox.Text
    End Sub

    Private Sub ZoomToolStripComboBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ZoomToolStripComboBox.KeyDown
        ' 拡大・縮小の数値を変更している最中にエンターを押した時の処理
        Select Case e.KeyCode

            Case Keys.Escape

                ZoomToolStripComboBox.Text = _zoom

            Case Keys.Return
                ' Moving focus to the editor ends the edit, and the Leave handler then applies the
                ' value.
                RichTextBox2.Focus()

        End Select
    End Sub

    ''' <summary>
    ''' Accepts 10 to 500 after dropping %: e.g. "250%" gives ZoomFactor 2.5 on both boxes and shows
    ''' "250%", while "600" or text that is not a number puts the previous _zoom back.
    ''' </summary>
    Private Sub ZoomToolStripComboBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomToolStripComboBox.Leave
        Dim ZoomText As String = Replace(ZoomToolStripComboBox.Text, "%", "")
        Dim zoom As Double
        zoom = 100
        If IsNumeric(ZoomText) Then
            zoom = Val(ZoomText)
            If 10 <= zoom And zoom <= 500 Then
                _zoom = zoom.ToString
                ZoomToolStripComboBox.Text = _zoom.ToString & "%"
                RichTextBox2.ZoomFactor = Double.Parse(_zoom) / 100
                RichTextBox1.ZoomFactor = RichTextBox2.ZoomFactor
                Exit Sub
            End If
        End If

        ZoomToolStripComboBox.Text = _zoom

    End Sub

    Private Sub ZoomToolStripComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomToolStripComboBox.SelectedIndexChanged
        RichTextBox2.Focus()
    End Sub

    Private Sub ToolStripButtonCTLBlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonCTLBlock.Click
        Me.DispControlBlockWindow()
    End Sub
#End Region

#Region "Undo, Redo"
    ''' <summary>
    ''' Restores the previous snapshot: all pages, the page shown and the selection. Tab and editor
    ''' handlers are detached, so the tab switch here neither stores the editor into the restored
    ''' data nor recolours or pushes history, and painting stays locked until the end.
    ''' </summary>
    Friend Sub Undo()
        If Me._EditHistory.CanUndo Then
            Me.Cursor = Cursors.WaitCursor
            Me.SuspendLayout()

            LockWindowUpdate(RichTextBox2.Handle.ToInt32)
            Me._IsKeyEdit = False
            Me.SetTabControlEventHandler(False)
            Me.SetRichTextBoxEventHandler(False)
            Me._Data = Me._EditHistory.Undo()
            ' Only one tab is removed or added, which matches snapshots pushed by AddNewPage and
            ' DeletePage, each changing the page count by one; it is always the last tab, since
            ' captions are numbered in order and the contents live in _Data.Rtf.
            If Me._Data.PageCount < Me.TabControl1.TabCount Then
                Me.RichTextBox1.Clear()
                Me.TabControl1.SelectedIndex = Me._Data.PageIndex
                Me.TabControl1.TabPages.RemoveAt(Me.TabControl1.TabPages.Count - 1)
                Me.SetPageRowTags()
            ElseIf Me._Data.PageCount > Me.TabControl1.TabCount Then
                Dim Tp As TabPage
                Me.RichTextBox1.Clear()
                Tp = New TabPage((Me.grvTabPageName & (Me.TabControl1.TabPages.Count + 1)))
                Me.TabControl1.TabPages.Add(Tp)
                Me.TabControl1.SelectedIndex = Me._Data.PageIndex
                Me.SetPageRowTags()

            End If
            ' Panel1 is moved to the selected tab by hand, because the Selecting handler that
            ' would move it is detached.
            Panel1.Parent = TabControl1.SelectedTab
            ' Loaded before the selection is restored, since SelectionStart is an index into this
            ' page's text.
            Me.LoadPageRtf(Me._Data.Rtf(Me._Data.PageIndex))
            Me.TabControl1.SelectedIndex = Me._Data.PageIndex
            Me.RichTextBox2.SelectionStart = Me._Data.SelectionStart
            Me.RichTextBox2.SelectionLength = Me._Data.SelectionLength
            Panel1.Parent = TabControl1.SelectedTab
            RichTextBox2.Focus()
            ' The line number box is emptied so that DisplayRowNumber rebuilds it from the
            ' restored page and its row offset.
            Me.RichTextBox1.Clear()
            Me.CalcCurrentPageRowCount()
            Me.DisplayRowNumber()

            RaiseEvent ChangeUndoRedo(Me._EditHistory.CanUndo, Me._EditHistory.CanRedo)
            Me.SetRichTextBoxEventHandler(True)
            Me.SetTabControlEventHandler(True)
            RichTextBox2.ScrollToCaret()

            Me.DisplayCaretPosition()
            LockWindowUpdate(0)
            Me.ResumeLayout()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Mirrors Undo step for step, but takes the next snapshot from the history.
    ''' </summary>
    Friend Sub Redo()
        If Me._EditHistory.CanRedo Then
            Me.Cursor = Cursors.WaitCursor
            Me.SuspendLayout()

            LockWindowUpdate(RichTextBox2.Handle.ToInt32)
            Me._IsKeyEdit = False
            Me.SetTabControlEventHandler(False)
            Me.SetRichTextBoxEventHandler(False)
            Me._Data = Me._EditHistory.Redo()
            If Me._Data.PageCount < Me.TabControl1.TabCount Then
                Me.RichTextBox1.Clear()
                Me.TabControl1.SelectedIndex = Me._Data.PageIndex
                Me.TabControl1.TabPages.RemoveAt(Me.TabControl1.TabPages.Count - 1)
                Me.SetPageRowTags()
            ElseIf Me._Data.PageCount > Me.TabControl1.TabCount Then
                Dim Tp As TabPage
                Me.RichTextBox1.Clear()
                Tp = New TabPage((Me.grvTabPageName & (Me.TabControl1.TabPages.Count + 1)))
                Me.TabControl1.TabPages.Add(Tp)
                Me.TabControl1.SelectedIndex = Me._Data.PageIndex
                Me.SetPageRowTags()

            End If
            Me.Panel1.Parent = Me.TabControl1.SelectedTab
            Me.LoadPageRtf(Me._Data.Rtf(Me._Data.PageIndex))
            Me.TabControl1.SelectedIndex = Me._Data.PageIndex
            Me.RichTextBox2.SelectionStart = Me._Data.SelectionStart
            Me.RichTextBox2.SelectionLength = Me._Data.SelectionLength

            Me.Panel1.Parent = Me.TabControl1.SelectedTab
            Me.RichTextBox1.Clear()
            Me.CalcCurrentPageRowCount()
            Me.DisplayRowNumber()

            RaiseEvent ChangeUndoRedo(Me._EditHistory.CanUndo, Me._EditHistory.CanRedo)
            Me.RichTextBox2.Focus()
            Me.SetRichTextBoxEventHandler(True)
            Me.SetTabControlEventHandler(True)
            RichTextBox2.ScrollToCaret()
            Me.DisplayCaretPosition()
            LockWindowUpdate(0)
            Me.ResumeLayout()
            Me.Cursor = Cursors.Default
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Colours the range that starts at StartPos; the second argument is passed to Select as a
    ''' length. Black marks an instruction word, which is also put in upper case.
    ''' </summary>
    Private Function SetTextColor(ByVal StartPos As Integer, ByVal EndPos As Integer, ByVal TextColor As Color) As Boolean

        RichTextBox2.Select(StartPos, EndPos)
        RichTextBox2.SelectionColor = TextColor
        If TextColor = System.Drawing.Color.Black Then
            Dim WdStr As String
            WdStr = RichTextBox2.SelectedText
            ' Writing the text raises TextChanged again on Mono, which colours the line anew; a word
            ' already in upper case is left as it is, so that the nesting ends.
            If WdStr <> WdStr.ToUpper Then RichTextBox2.SelectedText = WdStr.ToUpper
        End If

        Return True

    End Function 'SetTextColor

    Friend Function ChekeLine(ByVal LineText As String, ByVal LineStart As Integer) As Boolean

        Dim LineIndex As Integer
        Dim LineEndIndex As Integer
        Dim SpaceIndex As Integer
        Dim SeparatorList() As String

        ReDim SeparatorList(3)
        SeparatorList(0) = ";"
        SeparatorList(1) = " "
        SeparatorList(2) = "　"
        SeparatorList(3) = vbTab
        LineIndex = 0
        If LineText.Length > 0 Then
            LineEndIndex = LineStart + LineText.Length
            ' Leading whitespace is skipped and LineStart moved past it, while LineEndIndex stays
            ' fixed at the end of the line.
            LineText = LineText.TrimStart()
            LineStart = LineEndIndex - LineText.Length
            SetTextColor(LineStart, LineText.Length, System.Drawing.Color.Orange)
            Do While LineText.Length > LineIndex
                For SpaceIndex = 0 To SeparatorList.Length - 1
                    ' Comparing a Char with a one-character String compares the character itself.
                    If LineText(LineIndex) = SeparatorList(SpaceIndex) Then
                        WordCheck(LineText.Substring(0, LineIndex), LineStart)
                        ' The rest of the line from the separator on, once trimmed, becomes the
                        ' new LineText; a ; survives the trim and is then found at index 0.
                        LineText = LineText.Substring(LineIndex, LineEndIndex - LineStart - (LineIndex))
                        LineText = LineText.TrimStart()
                        LineStart = LineEndIndex - LineText.Length
                        ' This sets LineIndex to -1, so after the increment below, scanning
                        ' restarts at 0 in the shortened text.
                        LineIndex = (LineIndex - LineIndex) - 1
                        Exit For
                    End If
                Next
                ' SpaceIndex is 0 only when the loop left on ; (entry 0); when no separator
                ' matched, it ends at 4, the list's length.
                If SpaceIndex = 0 Then
                    SetTextColor(LineStart, LineText.Length, System.Drawing.Color.Green)
                    Exit Do
                End If
                LineIndex = LineIndex + 1
            Loop
            ' The last word has no separator after it and is checked here. After a comment
            ' SpaceIndex is 0, and for a line of only whitespace the loop never runs and leaves it
            ' 0, so this step is skipped in both cases.
            If SpaceIndex > 0 Then
                WordCheck(LineText, LineStart)
            End If
        Else
            Return False
        End If

        Return True

    End Function 'ChekeLine

    ''' <summary>
    ''' Colours one word: instruction words turn black (and SetTextColor upper-cases them), words
    ''' starting with @ and at most 11 characters long turn blue, and all others keep ChekeLine's
    ''' orange. Returns False for an empty word.
    ''' </summary>
    Private Function WordCheck(ByVal Word As String, ByVal WordIndex As Integer) As Boolean

        Dim NewFunc As IYSS_Host.ControlFunction

        If Word.Length > 0 Then
            If Me.Instruction.Contains(Word.ToUpper()) Then
                SetTextColor(WordIndex, Word.Length, System.Drawing.Color.Black)
                ' An instruction may belong to another control mode; once loading is over the user
                ' is asked, and on Yes the mode changes and the block window opens. The prompt can
                ' appear in the middle of typing, since this runs inside TextChanged.
                NewFunc = MyOwner.CheckControlModeCommand(Word)
                If Not NewFunc = ControlFunc And Not TextOpenFlg Then
                    If MsgBox(My.Resources.MSG_CHGCONTROLMODE, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text) = MsgBoxResult.Yes Then
                        ChangeControlMode(NewFunc)
                    End If
                End If
            Else
                If (Word.Chars(0) = "@") Then
                    If Word.Length <= 11 Then
                        SetTextColor(WordIndex, Word.Length, System.Drawing.Color.Blue)
                    End If
                End If
            End If
        Else
            Return False
        End If
        Return True
    End Function 'WordCheck

    ''' <summary>
    ''' Plain text of all pages, as built by the TextData getter.
    ''' </summary>
    Public Function GetWorkData() As String()
        Return TextData
    End Function 'GetWorkData

    ''' <summary>
    ''' Keeps the line number box at the editor's zoom and shows the zoom in the zoom box, e.g. 1.25
    ''' gives "125%".
    ''' </summary>
    Private Sub ZoomRichSetting()
        Me._zoom = (RichTextBox2.ZoomFactor * 100).ToString
        RichTextBox1.ZoomFactor = RichTextBox2.ZoomFactor
        Me.ZoomToolStripComboBox.Text = (RichTextBox2.ZoomFactor * 100).ToString & "%"
    End Sub

    ''' <summary>
    ''' Converts every page from plain text to coloured RTF, from the last page to the first, so the
    ''' first page is the one left in the editor. ConvertWideRangeTextString stops at the first line
    ''' over the byte limit, and the rest of that page is then left uncoloured.
    ''' </summary>
    Private Sub DispTextProgramSource(ByVal TextData() As String, ByVal PageIndex As Integer)
        Dim Pageindex1 As Integer
        For Pageindex1 = _Data.Rtf.Length - 1 To 0 Step -1
            ' A page read from a file has CR LF line ends; Windows' RichTextBox keeps only the LF, Mono's
            ' keeps both, so the CR is dropped here.
            Me.RichTextBox2.Text = Me._Data.Rtf(Pageindex1).Replace(vbCrLf, vbLf)
            ' The line of the character index just past the end is the last line, so the whole
            ' page is covered.
            Me.ConvertWideRangeTextString(0, RichTextBox2.GetLineFromCharIndex(RichTextBox2.Text.Length))
            Me._Data.Rtf(Pageindex1) = Me.RichTextBox2.Rtf
        Next
        Me.DisplayRowNumber()

    End Sub

    ''' <summary>
    ''' The cut is made with handlers detached, so the line numbers are updated and the undo step
    ''' pushed here directly.
    ''' </summary>
    Private Sub CutClipBoard()
        '選択した文字列がなければ処理なし
        If Me.RichTextBox2.SelectedText = "" Then
            Return
        End If
        Me._modified = True

        Me.SetRichTextBoxEventHandler(False)
        RichTextBox2.Cut()
        Me.DisplayRowNumber()
        Me.SetUndoData()
        Me.SetRichTextBoxEventHandler(True)
    End Sub

    Private Sub CopyClipBoard()
        If RichTextBox2.SelectionLength > 0 Then
            RichTextBox2.Copy()
        End If
    End Sub

    Friend Sub PasteClipBoard()
        Dim CaretIndex As Integer
        Dim RowLength As Integer
        Dim upRow As Integer
        Dim downRow As Integer
        Dim nowStart As Integer
        Dim nowLength As Integer

        Me.SetRichTextBoxEventHandler(False)
        If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then
            Me.Cursor = Cursors.WaitCursor
            Me._modified = True

            LockWindowUpdate(Me.RichTextBox2.Handle.ToInt32)
            upRow = 0
            downRow = 0

            nowStart = RichTextBox2.SelectionStart
            nowLength = RichTextBox2.SelectionLength
            RowLength = 0
            upRow = Me.RichTextBox2.GetLineFromCharIndex(Me.RichTextBox2.GetFirstCharIndexOfCurrentLine)
            Me.RichTextBox2.Paste(DataFormats.GetFormat(DataFormats.Text))
            ' Caret index just after the pasted text; ConvertWideRangeTextString moves the caret,
            ' so it is set back from this value.
            RowLength = Me.RichTextBox2.SelectionStart
            downRow = Me.RichTextBox2.GetLineFromCharIndex(Me.RichTextBox2.GetFirstCharIndexOfCurrentLine)
            If Me.ConvertWideRangeTextString(upRow, downRow) Then

                Me.DisplayRowNumber()
                Me.RichTextBox1.SelectionStart = Me.RichTextBox2.GetFirstCharIndexOfCurrentLine
                RichTextBox1.ScrollToCaret() ' 行番号をスクロール

                Me.RichTextBox2.SelectionStart = RowLength
                Me.RichTextBox2.SelectionLength = 0
                RichTextBox2.Focus()
                Me.SetUndoData()
            Else
                MsgBox(My.Resources.MSG_PASTELIMIT, MsgBoxStyle.Information, Me.Text)
                LoadPageRtf(_Data.Rtf(TabControl1.SelectedIndex))
                Me.RichTextBox2.SelectionStart = nowStart
                Me.RichTextBox2.SelectionLength = nowLength
            End If
            LockWindowUpdate(0)
            Me.DisplayCaretPosition()
            Me.Cursor = Cursors.Default
        End If
        Me.SetRichTextBoxEventHandler(True)
    End Sub

    Private Sub ClearRichTextBox2()
        ' 選択した領域のテキストを消去する
        If Not (RichTextBox2.SelectedText = "") Then
            Me.SetRichTextBoxEventHandler(False)
            RichTextBox2.SelectedText = ""
            Me._modified = True
            Me.SetUndoData()

            Me.DisplayCaretPosition()   ' カーソル位置を更新する
            Me.DisplayRowNumber()   ' 行番号を更新する
            Me.SetRichTextBoxEventHandler(True)
        End If
    End Sub
    ''' <summary>
    ''' Splits the page at the caret: the text from SelectionStart to the end of the page becomes a
    ''' new page inserted right after it, and the view moves there with the caret at its start. A
    ''' tab is appended, and the contents and Tags after the current page shift up by one, so the
    ''' captions keep their order.
    ''' </summary>
    Private Sub AddNewPage()
        Dim newTabPage As New TabPage
        Dim Textnum As Integer
        Dim i As Integer = TabControl1.SelectedIndex
        Dim datanum As Integer
        Me.SetRichTextBoxEventHandler(False)
        Me._modified = True

        With newTabPage
            .Text = grvTabPageName & (TabControl1.TabPages.Count + 1)
        End With
        '追加したページを選択状態にする
        TabControl1.TabPages.Add(newTabPage)

        datanum = Me._Data.Rtf.Length
        ReDim Preserve Me._Data.Rtf(datanum)
        ' Shifts the entries after the current page up by one, from the top down so that none is
        ' overwritten; e.g. with 3 pages on page 1 (i = 0), Rtf(2) goes to Rtf(3) and Rtf(1) to
        ' Rtf(2), freeing Rtf(1).
        For Textnum = Me._Data.Rtf.Length - 2 To i + 1 Step -1
            Me._Data.Rtf(Textnum + 1) = Me._Data.Rtf(Textnum)
        Next
        ' Tags move the same way; the new page's Tag is set when that page is left, by
        ' Deselecting.
        For Textnum = TabControl1.TabCount - 1 To i + 2 Step -1
            TabControl1.TabPages(Textnum).Tag = TabControl1.TabPages(Textnum - 1).Tag
        Next

        If Not (String.IsNullOrEmpty(RichTextBox2.Text)) Then
            ' Selects from the selection start to the end of the text; that RTF becomes the new
            ' page and is then removed from this one.
            RichTextBox2.SelectionLength = RichTextBox2.Text.Length - RichTextBox2.SelectionStart
            Me._Data.Rtf(i + 1) = Me.RichTextBox2.SelectedRtf
        Else
            Me._Data.Rtf(i + 1) = String.Empty
        End If
        RichTextBox2.SelectedText = ""
        ' The caret's line on the current page is recoloured before the switch, and the new page's
        ' first line after it.
        ChangePageConversion()
        ' Changing SelectedIndex runs the tab events, which store the shortened page, load the new
        ' one and re-enable the editor handlers detached above.
        TabControl1.SelectedIndex = TabControl1.SelectedIndex + 1
        RichTextBox2.Focus()
        ChangePageConversion()

        RichTextBox2.SelectionStart = 0
        RichTextBox2.SelectionLength = 0

        Me.SetUndoData()
    End Sub

    ''' <summary>
    ''' Recolours the line that holds the caret, with painting locked.
    ''' </summary>
    Private Sub ChangePageConversion()
        Dim richTextBoxLines() As String
        Dim startLindex As Integer
        Dim currentline As Integer

        richTextBoxLines = RichTextBox2.Lines
        If richTextBoxLines.Length > 0 Then
            startLindex = RichTextBox2.GetFirstCharIndexOfCurrentLine
            currentline = RichTextBox2.GetLineFromCharIndex(startLindex)
            LockWindowUpdate(RichTextBox2.Handle.ToInt32)
            ChekeLine(richTextBoxLines(currentline), startLindex)
            LockWindowUpdate(0)
        End If
    End Sub

    ''' <summary>
    ''' Brings the line number column into line with the editor. Missing numbers are appended,
    ''' counting on from the rows of earlier pages; surplus lines are cut off; and with both boxes
    ''' empty the single number shown is the page's first row. E.g. on page 3 with Tags 10 and 5 and
    ''' four editor lines, an empty column gets 16 to 19.
    ''' </summary>
    Private Sub DisplayRowNumber()
        Dim TabIndex As Integer = TabControl1.SelectedIndex
        Dim pageIndex As Integer
        Dim RowIndex As Integer
        Dim RowNumber As Integer = 0
        Dim UL As Integer
        Dim DL As Integer
        Dim ULRowNum As Integer
        Dim DLRowNum As Integer

        UL = RichTextBox1.Lines.Length
        DL = RichTextBox2.Lines.Length
        ULRowNum = RichTextBox1.GetLineFromCharIndex(RichTextBox1.GetCharIndexFromPosition(New System.Drawing.Point(0, 0)))
        DLRowNum = RichTextBox2.GetLineFromCharIndex(RichTextBox2.GetCharIndexFromPosition(New System.Drawing.Point(0, 0)))

        ' When the editor is back at its top line but the number column is still scrolled, the
        ' column is scrolled back to its start.
        If ULRowNum <> 0 And DLRowNum = 0 Then
            RichTextBox1.SelectionStart = 0 ' 短くなった時スクロールをなくす
            RichTextBox1.ScrollToCaret()
            RichTextBox2.Focus()
        End If

        ' Equal non-zero counts need no change; numbers already shown are not renumbered here.
        If UL = DL And DL > 0 Then
            Exit Sub
        End If

        LockWindowUpdate(RichTextBox1.Handle.ToInt32)
        If UL < DL Then
            For pageIndex = 0 To TabIndex - 1
                RowNumber += CInt(TabControl1.TabPages.Item(pageIndex).Tag)
            Next
            For RowIndex = UL + 1 To DL
                ' No line break goes before the first number, so the column holds exactly one
                ' number per editor line.
                If (RowIndex > 1) Then
                    RichTextBox1.AppendText(vbCrLf)
                End If
                RichTextBox1.AppendText((RowIndex + RowNumber).ToString)
            Next
        ElseIf (UL > DL) Then
            Dim AddLines() As String = RichTextBox1.Lines
            ' At least one line is kept in the column.
            If DL > 0 Then
                ReDim Preserve AddLines(DL - 1)
            Else
                ReDim Preserve AddLines(0)
            End If

            RichTextBox1.Lines = AddLines
        Else
            For pageIndex = 0 To TabIndex - 1
                RowNumber += CInt(TabControl1.TabPages.Item(pageIndex).Tag)
            Next
            RichTextBox1.Text = (RowNumber + 1).ToString
        End If
        LockWindowUpdate(0)
    End Sub

    ''' <summary>
    ''' Shows the caret's row and column. Row = rows of earlier pages + line on this page + 1;
    ''' column = Shift_JIS bytes before the caret on its line + 1 + the tab extra from GetTabLength.
    ''' E.g. with 15 rows before, the caret on line index 2 just after "AB" shows row 18, column 3.
    ''' </summary>
    Private Sub DisplayCaretPosition()
        Dim LineIndex As Integer
        Dim LineStr As String
        ' 現在の行位置
        Dim RowIndex As Integer = Me._rowToCurrentPage + RichTextBox2.GetLineFromCharIndex((RichTextBox2.GetFirstCharIndexOfCurrentLine)) + 1
        ' 現在のカラム位置（先頭文字列をカウントしない）
        Dim CaretIndex As Integer = Me.CaretCharIndex()
        LineIndex = Me.sjisEnc.GetByteCount((Mid(RichTextBox2.Text, RichTextBox2.GetFirstCharIndexOfCurrentLine + 1, CaretIndex - RichTextBox2.GetFirstCharIndexOfCurrentLine))) + 1
        LineStr = (Mid(RichTextBox2.Text, RichTextBox2.GetFirstCharIndexOfCurrentLine + 1, CaretIndex - RichTextBox2.GetFirstCharIndexOfCurrentLine))

        ' タブ文字の判定
        LineIndex = LineIndex + Me.GetTabLength(LineStr)

        ToolStripStatusLabel1.Text = Me._statusRow & RowIndex.ToString & ", " & Me._statusCol & LineIndex.ToString

    End Sub

    ''' <summary>
    ''' Extra columns for the tabs in LineStr. For each tab, the bytes from just after the previous
    ''' tab up to and including this one are taken modulo 8, and 8 minus that is added, or 9 when
    ''' the remainder is 7. E.g. "AB" plus a tab is 3 bytes and adds 5, while "ABCDEF" plus a tab is
    ''' 7 bytes and adds 9. Text without tabs gives 0.
    ''' </summary>
    Private Function GetTabLength(ByVal LineStr As String) As Integer

        Dim CharIndex As Integer
        Dim TabString As String
        Dim strbyteLen As Integer
        Dim TabLength As Integer
        Dim wk As Integer

        ' 文字位置を初期化する
        CharIndex = 0
        TabString = ""
        strbyteLen = 0

        Do While Not LineStr.Equals("")
            CharIndex = InStr(LineStr.Clone.ToString, vbTab)

            If CharIndex > 0 Then
                TabString = Strings.Left(LineStr.Clone.ToString, CharIndex)
                strbyteLen = Me.sjisEnc.GetByteCount(TabString)
                wk = strbyteLen Mod 8
                If wk = 7 Then
                    TabLength += 9
                Else
                    TabLength += (8 - wk)
                End If
                LineStr = Mid(LineStr, CharIndex + 1)
            Else
                Exit Do
            End If
        Loop
        Return TabLength

    End Function 'GetTabLength

    ''' <summary>
    ''' Checks and colours the editor's lines argStartLineNum to argEndLineNum, leaving the caret at
    ''' the start of the last line handled. Returns False at the first line over MAXBYTE_COLUM, with
    ''' the lines before it already coloured; an empty editor passes.
    ''' </summary>
    Private Function ConvertWideRangeTextString(ByVal argStartLineNum As Integer, ByVal argEndLineNum As Integer) As Boolean
        Dim position As Integer
        Dim cnt As Integer = 0
        Dim richTextBoxLines() As String

        If RichTextBox2.Lines.Length = 0 Then
            Return True
        End If
        richTextBoxLines = RichTextBox2.Lines

        cnt = argEndLineNum - argStartLineNum + 1
        ' The progress bar is shown only for more than 500 lines; every 100 lines the message loop
        ' runs so that it repaints, which also lets other events run in between.
        ToolStripProgressBar1.Visible = (cnt > 500)
        ToolStripProgressBar1.Maximum = cnt
        ToolStripProgressBar1.Value = 0
        For index As Integer = argStartLineNum To argEndLineNum
            ' The caret goes before the line's last character, so the line is counted as when that
            ' character was typed, and a line the editor let through passes.
            RichTextBox2.SelectionStart = RichTextBox2.GetFirstCharIndexFromLine(index) + Math.Max(richTextBoxLines(index).Length - 1, 0)
            If CheckMaxByteperRow(richTextBoxLines(index)) = False Then
                ToolStripProgressBar1.Visible = False
                Return False
            End If
            position = RichTextBox2.GetFirstCharIndexFromLine(index)
            RichTextBox2.SelectionStart = position
            ChekeLine(richTextBoxLines(index), position)
            If ToolStripProgressBar1.Visible Then
                ToolStripProgressBar1.Value += 1
                If ToolStripProgressBar1.Value Mod 100 = 0 Then
                    Application.DoEvents()
                    Me.Cursor = Cursors.WaitCursor
                End If
            End If
        Next
        ToolStripProgressBar1.Visible = False

        Return True
    End Function

    ''' <summary>
    ''' Joins the next page onto this one at the caret and removes that page. Its successors shift
    ''' down in _Data.Rtf and in the Tags, the array shrinks by one, and the last tab is removed so
    ''' the captions stay in order. The joined line is recoloured, the one character just before the
    ''' last line is removed, and the caret returns to the join point before the undo step is
    ''' pushed.
    ''' </summary>
    Private Sub DeletePage()
        Dim CaretPos As Integer
        Dim textLines() As String
        Dim index As Integer
        Dim maxIndex As Integer
        Dim position As Integer
        Dim pageidx As Integer = Me.TabControl1.SelectedIndex
        CaretPos = Me.RichTextBox2.SelectionStart
        Dim LineCnt As Integer = 0
        Dim StartRow As Integer = -1
        Me.SetRichTextBoxEventHandler(False)
        If Not String.IsNullOrEmpty(Me.RichTextBox2.SelectedText) Then
            Me.RichTextBox2.SelectedText = ""
        End If
        ' Inserted at the caret; KeyDown calls this only with the caret at the end of the page, so
        ' the next page follows the current text.
        Me.RichTextBox2.SelectedRtf = Me._Data.Rtf(pageidx + 1)

        For index = pageidx + 1 To Me._Data.Rtf.Length - 2
            Me._Data.Rtf(index) = Me._Data.Rtf(index + 1)
        Next index
        ReDim Preserve Me._Data.Rtf(Me._Data.Rtf.Length - 2)
        For index = pageidx + 1 To Me.TabControl1.TabCount - 2
            Me.TabControl1.TabPages(index).Tag = Me.TabControl1.TabPages(index + 1).Tag
        Next index
        Me.TabControl1.TabPages.RemoveAt(Me.TabControl1.TabPages.Count - 1)

        StartRow = Me.RichTextBox2.GetLineFromCharIndex(Me.RichTextBox2.Text.Length)
        LockWindowUpdate(RichTextBox2.Handle.ToInt32)
        LockWindowUpdate(0)
        Me.DisplayCaretPosition()
        With Me.RichTextBox2
            .SelectionStart = 0
            .SelectionLength = 0
        End With

        Me.RichTextBox2.SelectionStart = CaretPos
        textLines = Me.RichTextBox2.Lines
        If textLines.Length > 0 Then
            position = Me.RichTextBox2.GetFirstCharIndexOfCurrentLine
            index = Me.RichTextBox2.GetLineFromCharIndex(position)
            Me.ChekeLine(textLines(index), position)
        End If
        ' Index of the character just before the first character of the last line.
        maxIndex = Me.RichTextBox2.GetFirstCharIndexFromLine(textLines.Length - 1) - 1
        Me.RichTextBox2.SelectionStart = maxIndex
        Me.RichTextBox2.SelectionLength = 1
        Me.RichTextBox2.SelectedText = ""

        With Me.RichTextBox2
            .SelectionStart = 0
            .SelectionLength = 0
        End With

        Me.RichTextBox2.SelectionStart = CaretPos
        Me.SetUndoData()
        Me.DisplayRowNumber()
        Me.SetRichTextBoxEventHandler(True)
        Me.Modified = True
    End Sub

    Private Sub SelectALL()
        ' テキストを全選択する
        Me.RichTextBox2.SelectAll()
    End Sub

    Private Sub DispFindReplace(ByVal DefaultMode As DefaultModeType)
        If IsNothing(_findexchangeForm) Then
            ' フォームのインスタンスを作成 
            _findexchangeForm = New FindExchangeForm
            ' フォームを最前面に移動
            _findexchangeForm.TopMost = True
            _findexchangeForm.DefaultMode = DefaultMode
            ' 必要ならオーナー（TextProgram）を指定
            AddOwnedForm(_findexchangeForm)
            ' フォームを表示
            _findexchangeForm.Show()
        Else
            ' フォームをアクティブ
            _findexchangeForm.Activate()
        End If
    End Sub

    Private Sub DispControlBlockWindow()
        RaiseEvent ControlBlockWindowShow()
        ControlBlockWindowToolStripMenuItem.Checked = True
    End Sub

    Private Sub ChangeControlMode(ByVal NewControlMode As IYSS_Host.ControlFunction)
        ControlFunc = NewControlMode
        DispControlBlockWindow()
    End Sub

    ''' <summary>
    ''' Selects a row given as a 0-based index counted over all pages. A table of every line (its
    ''' page and running index) is built from the pages' plain text split on LF, so an empty page
    ''' still counts as one row. The row is clamped into range and its page selected, and the
    ''' lengths of the earlier lines on that page, each plus 1 for the LF, give the start of the
    ''' selection. E.g. with pages of 3 and 4 lines, row 4 is page 2's second line, and 99 becomes
    ''' 6, the last.
    ''' </summary>
    Friend Sub JumpRowNumber(ByVal RowNumber As Integer)
        Dim gridTextData() As String
        Dim idxText As Integer = 0
        Dim idxCnt As Integer = 0
        Dim idx As Integer
        Dim FindList() As FindLine = Nothing
        Dim findidx As Integer

        Me._Data.Rtf(Me.TabControl1.SelectedIndex) = Me.RichTextBox2.Rtf
        gridTextData = Me.TextData

        findidx = 0
        For idxText = 0 To gridTextData.Length - 1
            Dim LineList() As String = gridTextData(idxText).Split(New String() {vbLf}, StringSplitOptions.None)
            For idxCnt = 0 To LineList.Length - 1
                ReDim Preserve FindList(findidx)
                FindList(findidx).setFindLine(idxText, findidx)
                findidx = findidx + 1
            Next
        Next

        If IsNothing(FindList) Then
            Exit Sub
        End If
        If RowNumber > FindList.Length - 1 Then
            RowNumber = FindList.Length - 1
        ElseIf RowNumber < 0 Then
            RowNumber = 0
        End If

        ' When the row is on another page, selecting its tab runs the tab events, which load that
        ' page into the editor before its lines are read below.
        Me.TabControl1.SelectedIndex = FindList(RowNumber).nPage

        idxCnt = 0
        Dim CharIndex As Integer
        For idx = 0 To FindList.Length - 1
            If FindList(idx).nPage = Me.TabControl1.SelectedIndex Then
                If FindList(idx).nLine < RowNumber Then
                    CharIndex = CharIndex + Me.RichTextBox2.Lines(idxCnt).Length + vbLf.Length
                    idxCnt = idxCnt + 1
                ElseIf FindList(idx).nLine = RowNumber Then
                    If Me.RichTextBox2.Text.Equals("") Then
                        Exit For
                    End If
                    Me.RichTextBox2.Select(CharIndex, RichTextBox2.Lines(idxCnt).Length)
                    Exit For
                End If
            End If
        Next

    End Sub

    Private Sub SetToolBarEnabled(ByVal Enabled As Boolean)
        Dim ToolStripIndex As Integer

        For ToolStripIndex = 0 To Me.ToolStrip1.Items.Count - 1
            Me.ToolStrip1.Items(ToolStripIndex).Enabled = Enabled
        Next ToolStripIndex

    End Sub 'SetToolBarEnabled

    ''' <summary>
    ''' Builds Instruction from the host's compile file, an XML document whose Name, Min and Max
    ''' elements are read in order. A Name starts a new entry, split at single spaces, and resets
    ''' the range; the entry is expanded by MakeHashData when its Max element is read, so a Name
    ''' with no Max after it adds nothing. The names are then sorted and added as Hashtable keys,
    ''' and the working list is dropped.
    ''' </summary>
    Private Sub GetHashData()
        Dim BracketExist As Boolean
        Dim Command As String = ""
        Dim CmdList() As String
        Dim OptionType As String
        Dim i, j, MinNum, MaxNum As Integer
        Dim ExistMin As Boolean = False
        Dim ExistMax As Boolean = False
        Dim TmpStr As String = ""
        Dim CmdSplit() As String

        Dim hashcount As Integer = 0
        _hashdata = Nothing
        Dim xmlData As Xml.XmlReader
        Dim FilePath As String
        Dim FindPath As String
        Dim FormatNum(2) As String

        FormatNum(0) = "0"
        FormatNum(1) = "00"
        FormatNum(2) = "000"
        BracketExist = False
        OptionType = ""
        FindPath = ""
        ' Without COMP_VER, the host is asked for its default compile file; otherwise for the file
        ' of that version.
        If String.IsNullOrEmpty(COMP_VER) Then
            Command = _host.GetCompilePath(IYSS_Host.GetFile.CompFile, "", FindPath, True)
        Else
            Command = _host.GetCompilePath(IYSS_Host.GetFile.CompFile, Me.COMP_VER, FindPath, False)
        End If
        xmlData = New System.Xml.XmlTextReader(Command)
        While xmlData.Read()
            If xmlData.IsStartElement("Name") Then
                MinNum = 0
                MaxNum = 0
                ExistMin = False
                ExistMax = False
                Command = xmlData.ReadElementString("Name")
                CmdList = Split(Command, Space(1))
            ElseIf xmlData.IsStartElement("Min") Then
                OptionType = xmlData.ReadElementString("Min")
                ' A Min or Max that is not numeric counts as absent, which turns off the numbered
                ' expansion.
                If IsNumeric(OptionType) Then
                    MinNum = CInt(OptionType)
                    ExistMin = True
                End If
            ElseIf xmlData.IsStartElement("Max") Then
                OptionType = xmlData.ReadElementString("Max")
                If IsNumeric(OptionType) Then
                    MaxNum = CInt(OptionType)
                    ExistMax = True
                End If
                If Not IsNothing(CmdList) Then
                    Call MakeHashData(CmdList, ExistMin, ExistMax, MinNum, MaxNum)
                End If
            End If
        End While
        'Sort
        Array.Sort(_hashdata)
        xmlData.Close()
        'Registration
        For i = 0 To _hashdata.Length - 1
            If Not IsNothing(_hashdata(i)) Then
                Instruction.Add(_hashdata(i), "")
            End If
        Next
        _hashdata = Nothing
    End Sub

    ''' <summary>
    ''' Turns one Name entry into instruction words. If any token is @, all tokens are added as they
    ''' stand. Otherwise, when both Min and Max are present, the token of a one-token name, or each
    ''' token after the first, gets every number from Min to Max in 1, 2 and 3-digit forms, and
    ''' other tokens are added as they stand. E.g. "TIM" with 0 to 2 gives TIM0, TIM00, TIM000
    ''' through TIM2, TIM02, TIM002.
    ''' </summary>
    Private Sub MakeHashData(ByVal Command() As String, ByVal ExistMin As Boolean, ByVal ExistMax As Boolean, ByVal Min As Integer, ByVal Max As Integer)
        Dim FormatNum(2) As String
        Dim FindFlg As Boolean
        Dim i, j, k, m As Integer
        FormatNum(0) = "0"
        FormatNum(1) = "00"
        FormatNum(2) = "000"

        For j = 0 To Command.Length - 1
            FindFlg = (Array.IndexOf(Command, "@") >= 0)
            If FindFlg = False Then
                If ExistMin And ExistMax And (Command.Length = 1 Or (Command.Length > 1 And j > 0)) Then
                    For k = Min To Max
                        For m = 0 To 2
                            ' For k of 10 or more, some formats give the same text (10 with "0"
                            ' and "00"), and AddHashData drops the repeats.
                            AddHashData(Command(j) & Format(k, FormatNum(m)))
                        Next m
                    Next k
                Else
                    AddHashData(Command(j))
                End If
            Else
                AddHashData(Command(j))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends a word unless it is @ or already present; each add searches the whole list and grows
    ''' the array by one.
    ''' </summary>
    Private Sub AddHashData(ByVal Command As String)
        Dim startIdx As Integer
        If Command.Equals("@") Then
            Exit Sub
        End If

        If Not IsNothing(_hashdata) Then
            If Array.IndexOf(_hashdata, Command) >= 0 Then
                Exit Sub
            End If
            startIdx = _hashdata.Length
            ReDim Preserve _hashdata(startIdx)
        Else
            startIdx = 0
            ReDim _hashdata(startIdx)
        End If
        _hashdata(startIdx) = Command

    End Sub

    ''' <summary>
    ''' Writes every Instruction key, one per line and in Hashtable order rather than sorted, to
    ''' HashData.txt in the host's temporary folder. Any exception gives False.
    ''' </summary>
    Private Function Debug_SaveCommandFile() As Boolean
        Dim FileString As String
        FileString = System.IO.Path.Combine(Me.MyOwner.Host.GetFolderPath_VELNORIA_Temp, "HashData.txt")
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            sw = New IO.StreamWriter(System.IO.File.Create(FileString))
            For Each lineDic As DictionaryEntry In Instruction
                sw.WriteLine("{0}", lineDic.Key)
            Next
            sw.Close()
            Return True
        Catch ex As Exception
            Return False
        Finally
            sw = Nothing
        End Try
    End Function

    ''' <summary>
    ''' InputMode True sets ImeMode.Disable, so the user cannot turn the IME on; False sets
    ''' ImeMode.Off, where the IME starts off but can be switched on.
    ''' </summary>
    Private Sub IMESetting()
        If Me._inputmode Then
            Me.RichTextBox2.ImeMode = Windows.Forms.ImeMode.Disable
        Else
            Me.RichTextBox2.ImeMode = Windows.Forms.ImeMode.Off
        End If

    End Sub

    ''' <summary>
    ''' Reads the RichEdit language options, clears IMF_DUALFONT and writes them back, so the box
    ''' does not switch fonts between Latin and Asian text by itself.
    ''' </summary>
    Private Sub SetRichTextBoxNoAutoFontChange(ByVal RichTextBoxCtrl As RichTextBox)

        Dim sfd As Integer = SendMessage(RichTextBoxCtrl.Handle, EM_GETLANGOPTIONS, 0, 0)
        sfd = sfd And (Not IMF_DUALFONT)
        SendMessage(RichTextBoxCtrl.Handle, EM_SETLANGOPTIONS, 0, sfd)

    End Sub


    ''' <summary>
    ''' Detaching also sets _RichEventCancel, which makes the handlers bound by Handles return at
    ''' once, since RemoveHandler takes away only one delegate each. Calls must alternate False and
    ''' True, because each True adds the four handlers again.
    ''' </summary>
    Friend Sub SetRichTextBoxEventHandler(ByVal Enabled As Boolean)
        Me._RichEventCancel = Not Enabled
        If Enabled Then
            AddHandler Me.RichTextBox2.TextChanged, New System.EventHandler(AddressOf Me.RichTextBox2_TextChanged)
            AddHandler Me.RichTextBox2.SelectionChanged, New System.EventHandler(AddressOf Me.RichTextBox2_SelectionChanged)
            AddHandler Me.RichTextBox2.VScroll, New System.EventHandler(AddressOf Me.RichTextBox2_VScroll)
            AddHandler Me.RichTextBox2.ContentsResized, New ContentsResizedEventHandler(AddressOf Me.RichTextBox2_ContentsResized)
        Else
            RemoveHandler Me.RichTextBox2.TextChanged, New System.EventHandler(AddressOf Me.RichTextBox2_TextChanged)
            RemoveHandler Me.RichTextBox2.SelectionChanged, New System.EventHandler(AddressOf Me.RichTextBox2_SelectionChanged)
            RemoveHandler Me.RichTextBox2.VScroll, New System.EventHandler(AddressOf Me.RichTextBox2_VScroll)
            RemoveHandler Me.RichTextBox2.ContentsResized, New ContentsResizedEventHandler(AddressOf Me.RichTextBox2_ContentsResized)
        End If
    End Sub

    ''' <summary>
    ''' Used by Undo and Redo, which set the selected tab themselves and must not let the tab events
    ''' store or load pages.
    ''' </summary>
    Private Sub SetTabControlEventHandler(ByVal Enabled As Boolean)
        If Enabled Then
            AddHandler Me.TabControl1.Deselecting, New System.Windows.Forms.TabControlCancelEventHandler(AddressOf Me.TabControl1_Deselecting)
            AddHandler Me.TabControl1.SelectedIndexChanged, New System.EventHandler(AddressOf Me.TabControl1_SelectedIndexChanged)
            AddHandler Me.TabControl1.Selecting, New System.Windows.Forms.TabControlCancelEventHandler(AddressOf Me.TabControl1_Selecting)
        Else
            RemoveHandler Me.TabControl1.Deselecting, New System.Windows.Forms.TabControlCancelEventHandler(AddressOf Me.TabControl1_Deselecting)
            RemoveHandler Me.TabControl1.SelectedIndexChanged, New System.EventHandler(AddressOf Me.TabControl1_SelectedIndexChanged)
            RemoveHandler Me.TabControl1.Selecting, New System.Windows.Forms.TabControlCancelEventHandler(AddressOf Me.TabControl1_Selecting)
        End If
    End Sub


    ''' <summary>
    ''' The caret's character index: a selection made downwards (Shift+Down) has the caret at its end, on a line
    ''' below SelectionStart (SelectedText.Length, as Mono's SelectionLength counts each line break twice).
    ''' </summary>
    Private Function CaretCharIndex() As Integer
        If Me.RichTextBox2.SelectionStart < Me.RichTextBox2.GetFirstCharIndexOfCurrentLine Then Return Me.RichTextBox2.SelectionStart + Me.RichTextBox2.SelectedText.Length
        Return Me.RichTextBox2.SelectionStart
    End Function

    ''' <summary>
    ''' True when the Shift_JIS bytes before the caret on its line, plus GetTabLength of LineData,
    ''' plus 1, come to at most MAXBYTE_COLUM. Text after the caret is not counted.
    ''' </summary>
    Private Function CheckMaxByteperRow(ByVal LineData As String) As Boolean
        Dim ByteCount As Integer
        Dim CaretIndex As Integer = Me.CaretCharIndex()
        ByteCount = Me.sjisEnc.GetByteCount((Mid(Me.RichTextBox2.Text, Me.RichTextBox2.GetFirstCharIndexOfCurrentLine + 1, CaretIndex - Me.RichTextBox2.GetFirstCharIndexOfCurrentLine)))
        ByteCount += Me.GetTabLength(LineData) + 1

        Return (ByteCount <= Me.MAXBYTE_COLUM)
    End Function

    Private Sub ProgramCheckToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgramCheckToolStripMenuItem.Click
        ' 制御モードチェック
        Dim BlIsChange As Boolean = False

        ' NowSaveFlg stays True while the owner runs the check; the OK message appears only when
        ' the check returns True and reports no change.
        NowSaveFlg = True
        If MyOwner.ModifiedCheck(YSSAddin.ICYVILOR.ModiChkType.PGErrChk, BlIsChange, Me.Text, False, Nothing, IYSS_Host.ControlFunction.SingleLoopControl) Then
            If Not BlIsChange Then
                MsgBox(My.Resources.MSG_PROGRAMCHECK_OK, MsgBoxStyle.Information, Me.Text)
            End If
        End If
        NowSaveFlg = False
    End Sub

    Private Sub TextProgramForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Only changes of WindowState count; the caret is scrolled into view before and after the
        ' line numbers are rebuilt.
        If Not _WindowState = Me.WindowState Then
            _WindowState = Me.WindowState
            Me.RichTextBox2.ScrollToCaret()
            Me.DisplayRowNumber()
            Me.RichTextBox2.ScrollToCaret()
        End If
    End Sub

    ''' <summary>
    ''' Runs whenever the application goes idle, keeping the NumLock and CapsLock labels enabled
    ''' while those locks are on.
    ''' </summary>
    Private Sub Application_Idle(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.NumLockToolStripStatusLabel.Enabled = Control.IsKeyLocked(Keys.NumLock)
        Me.CapsLockToolStripStatusLabel.Enabled = Control.IsKeyLocked(Keys.CapsLock)
        ' The label is enabled when the Insert toggle is off. Mono reads only CapsLock, NumLock and
        ' ScrollLock and throws for Insert; the label (hidden by Load) then stays as it is.
        Try
            Me.InsertToolStripStatusLabel.Enabled = Not Control.IsKeyLocked(Keys.Insert)
        Catch ex As NotSupportedException
        End Try
    End Sub

    Private Sub MenuStrip1_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub

    ''' <summary>
    ''' One line in JumpRowNumber's table: nPage is the page index, and nLine is the line's running
    ''' index over all pages.
    ''' </summary>
    Private Structure FindLine
        Dim nPage As Integer
        Dim nLine As Integer
        Sub setFindLine(ByVal page As Integer, ByVal line As Integer)
            Me.nPage = page
            Me.nLine = line
        End Sub
    End Structure

End Class
