' Hosts a text program editor as an add-in and coordinates three MDI child windows: the text
' program editor, a control mode selector and a control block viewer. Each window is created only
' when first asked for and is wired back to this class through its events. Each is released by
' setting its field to Nothing in its closing handler, so IsNothing on those three fields is how
' the methods tell which windows are open, and IsRun is recomputed from them. The confirmed
' control mode and the program text are held here while the editor is closed and copied into it
' when it is reopened. Before a save or download, ModifiedCheck runs a chain of checks that report
' through message boxes and the ExistError flag, and compile checking is handed to the handlers of
' this class's events.
Imports YSSAddin
Imports System.Windows.Forms
Imports System.Threading
Imports System.Reflection

Public Class TextProgramAddin
    Implements ICYVILOR
    Private Const XML_YSCONTROL As String = "YSControl.xml"

    Private _host As IYSS_Host
    Private _ctrmodeForm As ControlerModeForm
    Private _txtprgForm As TextProgramForm
    Private _ctrblockForm As ControlBlockForm
    ''' <summary>
    ''' Editor input mode, read back from the editor when it closes and pushed into a newly created
    ''' editor.
    ''' </summary>
    Private _inputmode As Boolean
    Private _linenum As Integer
    ''' <summary>
    ''' Confirmed control mode; ControlModeCommandCheck and CheckControlModeCommand compare program
    ''' commands against this value.
    ''' </summary>
    Private _controlfunc As IYSS_Host.ControlFunction
    Private _isRun As Boolean = False
    Private _isActive As Boolean
    Private _maxsize As Integer
    Private _parameterdata() As ICYVILOR.ParamData
    ''' <summary>
    ''' Program text kept while the editor is closed; it is captured on close and used to fill the
    ''' next editor that is created.
    ''' </summary>
    Private _textdata() As String
    Dim blnForceFormClose As Boolean
    ''' <summary>
    ''' Carries a pending Modified state into the next TextProgramForm that ShowTextProgramForm
    ''' creates; each close path resets it.
    ''' </summary>
    Dim TxtpgModified As Boolean = False

    Public Property COMP_VER As String = "" Implements YSSAddin.ICYVILOR.COMP_VER
    Private _Userprogname As String
    Public ReadOnly Property Description() As String Implements YSSAddin.ICYVILOR.Description
        Get
            ' Requires the executing assembly to carry an AssemblyTitleAttribute; without one,
            ' titleAttr is Nothing and reading Title throws.
            Dim obj As Assembly = System.Reflection.Assembly.GetExecutingAssembly
            Dim titleAttr As AssemblyTitleAttribute = _
            CType(Attribute.GetCustomAttribute(obj, _
                GetType(AssemblyTitleAttribute)), AssemblyTitleAttribute)
            Return titleAttr.Title
        End Get
    End Property

    Public Property Host() As YSSAddin.IYSS_Host Implements YSSAddin.ICYVILOR.Host
        Get
            Return _host
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host)
            _host = value
        End Set
    End Property

    Public ReadOnly Property Name() As String Implements YSSAddin.ICYVILOR.Name
        Get
            Dim axAsm As Assembly = System.Reflection.Assembly.GetExecutingAssembly
            ' Returns the file name of the assembly's manifest module, not its display name.
            Return axAsm.ManifestModule.Name
        End Get

    End Property

    Public ReadOnly Property Version() As String Implements YSSAddin.ICYVILOR.Version
        Get
            Dim axAsm As Assembly = System.Reflection.Assembly.GetExecutingAssembly
            Return axAsm.GetName.Version.ToString
        End Get
    End Property

    Public ReadOnly Property IsRun As Boolean Implements YSSAddin.ICYVILOR.IsRun
        Get
            Return _isRun
        End Get
    End Property

    Public Property IsActive() As Boolean Implements YSSAddin.ICYVILOR.IsActive
        Get
            Return _isActive
        End Get
        Set(ByVal value As Boolean)
            _isActive = value
        End Set
    End Property

    Public WriteOnly Property Jump() As Integer Implements YSSAddin.ICYVILOR.Jump
        Set(ByVal value As Integer)
            ' Requires the editor to be open, because _txtprgForm is Nothing once its closing
            ' handler has run.
            _txtprgForm.JumpRowNumber(value)
        End Set
    End Property

    Public ReadOnly Property VisibleTextProgramWindow As Boolean
        Get
            Return Not (IsNothing(_txtprgForm))
        End Get
    End Property

    Public ReadOnly Property VisibleControlBlockWindow As Boolean
        Get
            Return Not (IsNothing(_ctrblockForm))
        End Get
    End Property

    Public ReadOnly Property VisibleControlModeWindow As Boolean
        Get
            Return Not (IsNothing(_ctrmodeForm))
        End Get
    End Property

    Public Property ControlFunc As YSSAddin.IYSS_Host.ControlFunction Implements YSSAddin.ICYVILOR.ControlFunc
        Get
            Return _controlfunc
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.ControlFunction)
            _controlfunc = value
        End Set
    End Property

    Public Property FileMaxSize As Integer Implements YSSAddin.ICYVILOR.FileMaxSize
        Get
            Return _maxsize
        End Get
        Set(ByVal value As Integer)
            _maxsize = value
        End Set
    End Property


    Public Property UserProgramname() As String Implements YSSAddin.ICYVILOR.UserProgramname
        Get
            Return _Userprogname
        End Get
        Set(ByVal value As String)
            _Userprogname = value
        End Set
    End Property

    Public Property XMLData() As YSSAddin.ICYVILOR.ParamData()
        Get
            Return _parameterdata
        End Get
        Set(ByVal value As YSSAddin.ICYVILOR.ParamData())
            _parameterdata = value
        End Set
    End Property

    Public Event GetSaveFileName(ByRef FileName As String) Implements YSSAddin.ICYVILOR.GetSaveFileName
    Public Event ControlFuncFix(ByVal ControlFunc As YSSAddin.IYSS_Host.ControlFunction) Implements YSSAddin.ICYVILOR.ControlFuncFix
    Public Event TextProgramDataCompileCheck As YSSAddin.ICYVILOR.TextProgramDataCompileCheckEventHandler Implements YSSAddin.ICYVILOR.TextProgramDataCompileCheck
    Public Event ShowCompileErrorList(ByVal PrgType As YSSAddin.IYSS_Host.ProgramType) Implements YSSAddin.ICYVILOR.ShowCompileErrorList

    Private Sub TreeView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tv As TreeView = DirectCast(sender, TreeView)
        Dim linenumber As Integer
        If IsNothing(_ctrblockForm) Then Exit Sub
        If IsNothing(tv.SelectedNode) Then Exit Sub

        ' Only leaf nodes whose text starts with "Line" trigger a jump. The rest of the text must
        ' convert with CInt, and it is one-based: "Line12" jumps to row 11.
        If (tv.SelectedNode.GetNodeCount(True) = 0 AndAlso Left(tv.SelectedNode.Text, 4).Equals("Line")) Then
            linenumber = CInt(Mid(tv.SelectedNode.Text, 5))
            If IsNothing(_txtprgForm) = False Then '退避モードの時、TextProgramは閉じている為
                _txtprgForm.JumpRowNumber(linenumber - 1)
                _txtprgForm.Focus()
            End If
        End If
    End Sub

    Public Sub ActivateTextProgram() Implements YSSAddin.ICYVILOR.ActivateTextProgram
        ' Prefers the editor. The mode form is activated only when no editor exists.
        If Not IsNothing(_txtprgForm) Then
            _txtprgForm.Activate()
        Else
            If Not IsNothing(_ctrmodeForm) Then
                _ctrmodeForm.Activate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the block window first, then the mode form, then the editor.
    ''' </summary>
    Public Sub ForcedClose() Implements YSSAddin.ICYVILOR.ForcedClose
        blnForceFormClose = True
        CloseControlBlockWindow()
        CloseControlerModeForm()
        CloseTextProgramForm()
    End Sub

    Public Sub ShowControlerModeForm() Implements YSSAddin.ICYVILOR.ShowControlerModeForm
        ' IsRun is set before anything else, so it is already True when an existing form is only
        ' reactivated.
        _isRun = True
        ' A form that has been disposed is replaced rather than reactivated.
        If Not _ctrmodeForm Is Nothing AndAlso Not _ctrmodeForm.IsDisposed Then
            _ctrmodeForm.Activate()
            Return
        End If
        _ctrmodeForm = New ControlerModeForm
        ' The host object is used as the MDI parent, so at run time it must be a Form.
        _ctrmodeForm.MdiParent = _host
        _ctrmodeForm.MyOwner = Me
        AddHandler _ctrmodeForm.FormClosing, AddressOf ControlerModeForm_FormClosing
        AddHandler _ctrmodeForm.ControlModeFormActivate, AddressOf ControlModeFormActivate
        AddHandler _ctrmodeForm.TextProgramFormShow, AddressOf ShowTextProgramForm
        AddHandler _ctrmodeForm.ControlBlockFormShow, AddressOf ShowControlBlockWindow
        AddHandler _ctrmodeForm.ControlBlockFormClose, AddressOf CloseControlBlockWindow
        _ctrmodeForm.ControlFunc = ControlFunc
        _ctrmodeForm.Show()
    End Sub

    Private Sub ControlModeFormActivate()

        ' Syncs the mode form's block-window check state and tells the host that nothing can be
        ' undone or redone while this form is active.
        _ctrmodeForm.ControlBlockFormChecked = Not (IsNothing(_ctrblockForm))
        UndoRedoChange(False, False)

    End Sub

    Private Sub CloseControlerModeForm()
        If Not IsNothing(_ctrmodeForm) Then
            _ctrmodeForm.Close()
        End If

    End Sub

    Private Sub ControlerModeForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)

        If Not IsNothing(_ctrmodeForm) Then
            ' Only a confirmed close (OKClosed) adopts the selected mode. Any other close just
            ' drops the reference and keeps the previous ControlFunc.
            If _ctrmodeForm.OKClosed Then
                ControlFunc = _ctrmodeForm.ControlFunc
                ' The reference is cleared before the editor is shown, so later IsNothing checks,
                ' including CheckIsRun, treat the mode form as closed.
                _ctrmodeForm = Nothing
                TxtpgModified = False
                If IsNothing(_txtprgForm) = False Then
                    _txtprgForm.ControlFunc = ControlFunc
                    ' With the editor open, a mode change marks it modified only when the host
                    ' already has a file name.
                    If Not String.IsNullOrEmpty(Host.FileName) Then _txtprgForm.Modified = True
                Else
                    ' With the editor closed, any mode other than SingleLoopControl leaves
                    ' TxtpgModified set, and ShowTextProgramForm copies it into the new editor's
                    ' Modified.
                    If ControlFunc <> IYSS_Host.ControlFunction.SingleLoopControl Then TxtpgModified = True
                End If
                ' This guarantees _txtprgForm exists before GetWorkData is called on it below.
                ShowTextProgramForm()

                Dim GetWorkData() As String = _txtprgForm.GetWorkData
                Dim ChkResult As Boolean = ControlModeCommandCheck(GetWorkData)
                ' The message only informs the user; its result is ignored, and the mode change
                ' stands even when the existing text uses commands of another mode.
                If ChkResult = False Then
                    MsgBox(My.Resources.MSG_DIFF_CTLMODE, MsgBoxStyle.Question, _txtprgForm.Text)
                End If
            Else
                _ctrmodeForm = Nothing
            End If
        End If
        CheckIsRun()
    End Sub

    Private Sub RichTextBox2_SetFocus()
        _txtprgForm.RichTextBox2.Focus()
    End Sub

    Public Delegate Sub SetFocusDelegate()

    ''' <summary>
    ''' Runs on a worker thread. Invoke marshals the focus call to the editor's UI thread, so it
    ''' takes effect only once that thread pumps messages again.
    ''' </summary>
    Public Sub workerProcess()
        _txtprgForm.Invoke(New SetFocusDelegate(AddressOf RichTextBox2_SetFocus))
    End Sub

    Public Sub ShowTextProgramForm() Implements YSSAddin.ICYVILOR.ShowTextProgramForm

        _isRun = True
        If IsNothing(_txtprgForm) Then
            _txtprgForm = New TextProgramForm
            AddHandler _txtprgForm.FormClosing, AddressOf TextProgramForm_FormClosing
            AddHandler _txtprgForm.ControlModeFormShow, AddressOf ShowControlerModeForm
            AddHandler _txtprgForm.ControlerModeFormClose, AddressOf CloseControlerModeForm
            AddHandler _txtprgForm.ControlBlockWindowShow, AddressOf ShowControlBlockWindow
            AddHandler _txtprgForm.ControlBlockWindowClose, AddressOf CloseControlBlockWindow
            AddHandler _txtprgForm.TextProgramFormActivate, AddressOf TextProgramFormActivate
            AddHandler _txtprgForm.FormClosed, AddressOf TextProgramForm_Closed
            AddHandler _txtprgForm.ChangeUndoRedo, AddressOf UndoRedoChange
            ' A new editor receives the stored text, mode, input mode and pending Modified flag
            ' before Show, and its toolbar is merged into the host.
            _txtprgForm.MdiParent = _host
            _txtprgForm.TextData = _textdata
            _txtprgForm.ControlFunc = ControlFunc
            _txtprgForm.InputMode = _inputmode
            _txtprgForm.COMP_VER = COMP_VER
            _txtprgForm.MyOwner = Me
            _txtprgForm.Modified = TxtpgModified
            _host.JoinToolBar(_txtprgForm.ToolStrip1)
            _txtprgForm.Show()
        Else
            _txtprgForm.Activate()
        End If
        ' Focus is set through a separate thread in both branches, for a newly created editor and
        ' for one that is only activated.
        Dim th1 As New Thread(AddressOf workerProcess)
        th1.Start()
    End Sub

    Public Sub TextProgramFormActivate()

        If Not IsNothing(_txtprgForm) Then
            ' Mirrors which of the other two windows are open into the editor's check states.
            _txtprgForm.ControlModeFormChecked = Not (IsNothing(_ctrmodeForm))
            _txtprgForm.ControlBlockFormChecked = Not (IsNothing(_ctrblockForm))
        End If
    End Sub

    Private Sub CloseTextProgramForm()
        If Not IsNothing(_txtprgForm) Then
            _txtprgForm.Close()
            ' If a TextProgramDataFix handler refused the close, the form is still referenced
            ' here, and its Modified flag is cleared.
            If Not IsNothing(_txtprgForm) Then _txtprgForm.Modified = False
        End If
    End Sub

    Private Sub TextProgramForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ' When the MDI parent closes, the editor closes without the data fix event and its
        ' reference is kept.
        If e.CloseReason = CloseReason.MdiFormClosing Then

            Return
        End If

        Dim retbool As Boolean = False
        If e.Cancel Then Return

        If IsNothing(_txtprgForm) = False Then
            _inputmode = _txtprgForm.InputMode

            ' Unsaved text is handed to TextProgramDataFix handlers. The close goes ahead only if
            ' a handler sets incheck to True; otherwise it is cancelled and the reference stays.
            If _txtprgForm.Modified Then
                _textdata = _txtprgForm.TextData
                Dim incheck As Boolean = False
                RaiseEvent TextProgramDataFix(_textdata, _inputmode, _controlfunc, retbool, incheck)
                If incheck = False Then
                    e.Cancel = True

                    Exit Sub
                End If
            End If
            _txtprgForm.ToolStrip1.Dispose()
            'リソースを解放しないと次回オープン時に同じぺったーが２つオープンされる現象が発生する

            TxtpgModified = False
            _txtprgForm = Nothing

        End If
        CheckIsRun()
    End Sub

    Private Sub TextProgramForm_Closed(sender As Object, e As FormClosedEventArgs)
        ' After the editor has closed, the host is told that nothing can be undone or redone, then
        ' the close is forwarded.
        RaiseEvent ChangedUndoRedo(False, False)
        RaiseEvent TextProgramFormClosed(sender, e)
    End Sub
    '画像ブロック制御
    Private Sub ShowControlBlockWindow()

        If IsNothing(_ctrblockForm) Then 'ControlBlockForm表示されない場合（最初）
            _ctrblockForm = New ControlBlockForm
            AddHandler _ctrblockForm.FormClosing, AddressOf ControlBlockWindow_FormClosing
            AddHandler _ctrblockForm.ControlModeFormShow, AddressOf ShowControlerModeForm
            AddHandler _ctrblockForm.ControlModeFormClose, AddressOf CloseControlerModeForm
            AddHandler _ctrblockForm.TextProgramFormShow, AddressOf ShowTextProgramForm
            AddHandler _ctrblockForm.ControlBlockFormActivate, AddressOf ControlBlockFormActivate
            AddHandler _ctrblockForm.TreeViewLD.DoubleClick, AddressOf TreeView_DoubleClick
            AddHandler _ctrblockForm.TreeViewST.DoubleClick, AddressOf TreeView_DoubleClick
            AddHandler _ctrblockForm.TabSelectedIndexChanged, AddressOf TabSelectedChanged

            ' Host.ReadXML is called before the form is shown, receiving XMLData.
            Host.ReadXML(XMLData)

            _ctrblockForm.MdiParent = _host
            ' Tag holds whichever editor existed when this window was created, and it may be
            ' Nothing.
            _ctrblockForm.Tag = _txtprgForm
            _ctrblockForm.ControlFunc = ControlFunc
            _ctrblockForm.Show()

        Else
            _ctrblockForm.Activate()
        End If
    End Sub

    Private Sub ControlBlockFormActivate()
        If Not IsNothing(_ctrblockForm) Then
            _ctrblockForm.ControlModeFormChecked = Not (IsNothing(_ctrmodeForm))

            If IsNothing(_txtprgForm) = False Then
                ' When the editor is open, its control mode takes precedence and overwrites
                ' ControlFunc before being pushed to the block form.
                ControlFunc = _txtprgForm.ControlFunc
            End If
            _ctrblockForm.ControlFunc = ControlFunc

            _ctrblockForm.ControlModeTabSetting()

            If IsNothing(_txtprgForm) = False Then
                ' The LD and ST trees are rebuilt from the editor's current text, and only while
                ' the editor is open.
                Host.TreeViewSet_Txt(_ctrblockForm.TreeViewLD, _ctrblockForm.TreeViewST, _parameterdata, _ctrblockForm.TabControl1.SelectedIndex, ControlFunc, _txtprgForm.TextData, TextProgramData)


            End If

        End If

        ' Undo and redo are reported as unavailable while the block window is active. The block
        ' image is then reloaded at its natural size.
        UndoRedoChange(False, False)
        If IsNothing(_ctrblockForm) = False Then
            _ctrblockForm.ReadYSSetting_PNGPath()
            _ctrblockForm.PictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
            _ctrblockForm.DispBlockImage()
        End If

    End Sub

    Private Sub CloseControlBlockWindow()
        If IsNothing(_ctrblockForm) = False Then
            _ctrblockForm.Close()
        End If
    End Sub

    Private Sub ControlBlockWindow_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Dim retbool As Boolean = False
        ' The reference is dropped only when no earlier handler has cancelled the close.
        If e.Cancel = False Then
            _ctrblockForm = Nothing
        End If


    End Sub

    Private Sub TabSelectedChanged(ByVal SelectedTabIndex As Integer)

        ' The trees are rebuilt for the tab index read from TabControl1, whatever index the event
        ' passed.
        If IsNothing(_txtprgForm) = False Then
            Host.TreeViewSet_Txt(_ctrblockForm.TreeViewLD, _ctrblockForm.TreeViewST, XMLData, _ctrblockForm.TabControl1.SelectedIndex, ControlFunc, _txtprgForm.TextData, TextProgramData)
        End If

    End Sub
    Private Sub UndoRedoChange(ByVal bCanUndo As Boolean, ByVal bCanRedo As Boolean)
        RaiseEvent ChangedUndoRedo(bCanUndo, bCanRedo)
    End Sub


    Public Event TextProgramDataFix(ByVal dt() As String, ByVal InputMode As Boolean, ByVal ControlFunc As YSSAddin.IYSS_Host.ControlFunction, ByRef retbool As Boolean, ByRef incheck As Boolean) Implements YSSAddin.ICYVILOR.TextProgramDataFix
    Public Event TextProgramFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Implements YSSAddin.ICYVILOR.TextProgramFormClosed
    Public Event ChangedUndoRedo(ByVal bCanUndo As Boolean, ByVal bCanRedo As Boolean) Implements YSSAddin.ICYVILOR.ChangedUndoRedo

    ''' <summary>
    ''' Drops zeros only until the first digit other than zero has been kept. Non-digit characters
    ''' are kept without ending the suppression. Examples: "00120" gives "120", "-007" gives "-7",
    ''' "000" gives "".
    ''' </summary>
    Public Function ZeroSuppress(ByVal inData As String) As String Implements YSSAddin.ICYVILOR.ZeroSuppress
        Dim blnNonZero As Boolean
        Dim i, length As Integer
        Dim result As String = ""
        length = Len(inData)
        blnNonZero = False
        For i = 1 To length
            If Not (Mid(inData, i, 1) = "0") Or blnNonZero Then
                result &= Mid(inData, i, 1)
                If Not blnNonZero And IsNumeric(Mid(inData, i, 1)) Then
                    blnNonZero = True
                End If
            End If
        Next
        Return result
    End Function

    Public Property TextProgramData() As String() Implements YSSAddin.ICYVILOR.TextProgramData
        Get
            Return _textdata
        End Get
        Set(ByVal values() As String)
            ' Copies element by element into a new array, so later changes to the caller's array
            ' do not reach _textdata. An empty input gives a zero-length array, and Nothing
            ' throws.
            ReDim _textdata(values.Length - 1)
            For i As Integer = 0 To _textdata.Length - 1
                _textdata(i) = values(i)
            Next i
        End Set
    End Property

    ''' <summary>
    ''' IsRun is True while any of the three window references is set.
    ''' </summary>
    Private Sub CheckIsRun()
        Dim retbool As Boolean = False
        If Not IsNothing(_ctrmodeForm) Then
            retbool = True
        End If
        If Not IsNothing(_ctrblockForm) Then
            retbool = True
        End If
        If Not IsNothing(_txtprgForm) Then
            retbool = True
        End If

        _isRun = retbool

    End Sub

    Public Function GetWorkControlFunc() As YSSAddin.IYSS_Host.ControlFunction Implements YSSAddin.ICYVILOR.GetWorkControlFunc
        ' While the mode form is open, its current selection is returned even if that selection
        ' has not been confirmed yet.
        If Not IsNothing(_ctrmodeForm) Then
            Return _ctrmodeForm.SelectedControlFunc
        Else
            Return ControlFunc
        End If

    End Function

    ''' <summary>
    ''' With the editor closed, this returns the text stored at the last close or set through
    ''' TextProgramData. FileSaved is only read, to clear the editor's Modified flag.
    ''' </summary>
    Public Function GetWorkData(ByRef FileSaved As Boolean) As String() Implements YSSAddin.ICYVILOR.GetWorkData
        If IsNothing(_txtprgForm) Then
            Return _textdata
        Else
            Dim gd() As String = _txtprgForm.GetWorkData()
            If FileSaved Then _txtprgForm.Modified = False
            Return gd
        End If
    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first that returns False: control mode,
    ''' single-byte characters, compressed size, compile, and then the user program name for FileSave
    ''' only. ExistError is only ever set to True, so the caller must reset it.
    ''' </summary>
    Public Function ModifiedCheck(ByVal ChkType As YSSAddin.ICYVILOR.ModiChkType, ByRef ExistError As Boolean, ByVal MsgTitle As String, Optional ByVal CancelUserProgramnameCheck As Boolean = False, Optional ByVal DownloadTextData() As String = Nothing, Optional ByVal DownloadControlFunc As IYSS_Host.ControlFunction = IYSS_Host.ControlFunction.SingleLoopControl) As Boolean Implements YSSAddin.ICYVILOR.ModifiedCheck
        Dim IsDownload As Boolean = ChkType = ICYVILOR.ModiChkType.Download
        Dim TextData() As String
        Dim CtrlFunc As IYSS_Host.ControlFunction

        ' Editor data is used only for non-download checks with the editor open. In every other
        ' case the Download parameters are used, so DownloadTextData must not be Nothing then.
        If IsDownload = False And Not IsNothing(_txtprgForm) Then
            TextData = _txtprgForm.GetWorkData()
            CtrlFunc = _txtprgForm.ControlFunc
        Else
            TextData = DownloadTextData
            CtrlFunc = DownloadControlFunc
        End If

        If Not Check_ControlFunc(TextData, CtrlFunc, IsDownload, ExistError, MsgTitle) Then Return False
        If Not Check_Hankaku(TextData, IsDownload, ExistError, MsgTitle) Then Return False
        If Not Check_Size(TextData, IsDownload, ExistError, MsgTitle) Then Return False
        If Not Check_Compile(TextData, ChkType, ExistError, MsgTitle) Then Return False
        If CancelUserProgramnameCheck Then Return True
        If ChkType = ICYVILOR.ModiChkType.FileSave Then
            If Host.Check_Userprogramname(_Userprogname) Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' On a compile error, Download fails outright. FileSave asks first: Yes shows the error list and
    ''' fails, No lets the check pass. Any other check type keeps Ret at Yes, so the list is shown
    ''' and the check fails without a question.
    ''' </summary>
    Friend Function Check_Compile(ByVal TextData() As String, ByVal ChkType As ICYVILOR.ModiChkType, ByRef ExistError As Boolean, ByVal MsgTitle As String) As Boolean
        Dim compile_error As Boolean = False
        ' The handler reports errors by setting compile_error, which is passed by reference, and
        ' receives the current input mode and COMP_VER.
        RaiseEvent TextProgramDataCompileCheck(TextData, _inputmode, compile_error, Nothing, COMP_VER)
        If compile_error = True Then
            ExistError = True
            If ChkType = ICYVILOR.ModiChkType.Download Then
                MsgBox(My.Resources.MSG_DOWNLOADCANCEL, MsgBoxStyle.Information, MsgTitle)
                Return False
            Else
                Dim Ret As MsgBoxResult = MsgBoxResult.Yes
                If ChkType = ICYVILOR.ModiChkType.FileSave Then
                    Ret = MsgBox(My.Resources.MSG_COMPILEERROR, (MsgBoxStyle.Question Or MsgBoxStyle.YesNo), MsgTitle)
                End If

                If Ret = MsgBoxResult.Yes Then
                    ' The error list is always requested for the text program type.
                    RaiseEvent ShowCompileErrorList(IYSS_Host.ProgramType.Text)
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    Private Function Check_ControlFunc(ByVal TextData() As String, ByVal ContorlFunc As YSSAddin.IYSS_Host.ControlFunction, ByVal IsDownload As Boolean, ByRef ExistError As Boolean, ByVal MsgTitle As String) As Boolean

        ' The commands are checked against this class's ControlFunc. A download fails with a
        ' message, while Yes fails the check and No lets it pass.
        Dim Flg As Boolean = ControlModeCommandCheck(TextData)
        If Flg = False Then
            ExistError = True
            If IsDownload Then
                MsgBox(My.Resources.MSG_CTLMODEERR_DOWNLOAD, MsgBoxStyle.Information, MsgTitle)
                Return False
            Else
                Dim Answer = MsgBox(My.Resources.MSG_CTLMODEErr, (MsgBoxStyle.Question Or MsgBoxStyle.YesNo), MsgTitle)
                If Answer = MsgBoxResult.Yes Then Return False
                If IsDownload Then Return False
            End If
        End If

        Return True
    End Function

    Private Function Check_Hankaku(ByVal TextData() As String, ByVal IsDownload As Boolean, ByRef ExistError As Boolean, ByVal MsgTitle As String) As Boolean
        ' Runs only when the host's InputMode is set. It stops at the first line that
        ' Host.IsHankaku rejects, and an empty array passes.
        If Host.InputMode Then
            Dim Flg As Boolean = True
            For i As Integer = 0 To TextData.Length - 1
                If Not Host.IsHankaku(TextData(i)) Then
                    Flg = False
                    Exit For
                End If
            Next

            If Flg = False Then
                ExistError = True
                If IsDownload Then
                    MsgBox(My.Resources.MSG_2BYTE_USED_DOWNLOAD, MsgBoxStyle.Information, MsgTitle)
                    Return False
                Else
                    Dim Answer = MsgBox(My.Resources.MSG_2BYTE_USED, (MsgBoxStyle.Question Or MsgBoxStyle.YesNo), MsgTitle)
                    If Answer = MsgBoxResult.Yes Then Return False
                End If
            End If
        End If
        Return True
    End Function

    Private Function Check_Size(ByVal TextData() As String, ByVal IsDownload As Boolean, ByRef ExistError As Boolean, ByVal MsgTitle As String) As Boolean
        ' If compression returns Nothing, the check fails without a message and without setting
        ' ExistError.
        Dim zp() As Byte = Host.GetCompressedBinaryData(ControlFunc, TextData)
        If IsNothing(zp) Then Return False
        ' The limit is inclusive. With FileMaxSize 1000, compressed data of exactly 1000 bytes
        ' already counts as over.
        If zp.Length >= FileMaxSize Then
            ExistError = True

            If IsDownload Then
                MsgBox(My.Resources.MSG_SIZE_OVER_DOWNLOAD, MsgBoxStyle.Information, MsgTitle)
                Return False
            Else
                Dim Answer = MsgBox(My.Resources.MSG_SIZE_OVER, (MsgBoxStyle.Question Or MsgBoxStyle.YesNo), MsgTitle)
                If Answer = MsgBoxResult.Yes Then Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Scans every element line by line. Text from a CR on is cut, and so is a comment from a
    ''' semicolon on. Each space-separated token must map back to ControlFunc, and the first token
    ''' that does not ends the scan with False.
    ''' </summary>
    Private Function ControlModeCommandCheck(ByVal TextData() As String) As Boolean
        Dim fv As YSSAddin.IYSS_Host.ControlFunction
        For i As Integer = 0 To TextData.Length - 1
            Dim ln() As String = Split(TextData(i), vbLf)

            For j As Integer = 0 To ln.Length - 1
                Dim sp As Integer = InStr(ln(j), vbCr)
                ' Trim runs only when a CR or semicolon was found; other lines keep their edge
                ' spaces, which give empty tokens that CheckControlModeCommand maps to
                ' ControlFunc.
                If sp > 0 Then ln(j) = Trim(Left(ln(j), sp - 1))
                sp = InStr(ln(j), ";")
                If sp > 0 Then ln(j) = Trim(Left(ln(j), sp - 1))
                If Not ln(j) = "" Then
                    Dim temp() As String = Split(ln(j), Space(1))
                    For k As Integer = 0 To temp.Length - 1
                        temp(k) = Replace(temp(k), vbTab, Space(1))
                        temp(k) = Trim(temp(k))
                        fv = CheckControlModeCommand(temp(k))
                        If Not fv = ControlFunc Then
                            Return False
                        End If
                    Next
                End If
            Next
        Next
        Return True
    End Function

    Friend Function CheckControlModeCommand(ByVal InputCommand As String) As YSSAddin.IYSS_Host.ControlFunction
        ' Every "0" is removed and the text upper-cased, so "bsc01" and "BSC10" both become
        ' "BSC1".
        Dim temp As String = InputCommand.Replace("0", "").ToUpper
        Dim ret_ct As YSSAddin.IYSS_Host.ControlFunction
        Dim ct(1) As String


        Select Case temp
            Case "BSC1"
                ret_ct = IYSS_Host.ControlFunction.SingleLoopControl
            Case "BSC2"
                ret_ct = IYSS_Host.ControlFunction.TwoLoopControl
            Case "CSC"
                ret_ct = IYSS_Host.ControlFunction.CascadeControl
            Case "SSC"
                ret_ct = IYSS_Host.ControlFunction.SelectorControl
            Case Else
                ' Tokens that are not mode commands always count as matching the current mode.
                Return ControlFunc
        End Select

        ct(1) = ""
        ' Lists the command names the current mode accepts. TwoLoopControl accepts both BSC1 and
        ' BSC2, and NoUseControl accepts none, so any mode command then mismatches.
        Select Case ControlFunc
            Case IYSS_Host.ControlFunction.SingleLoopControl
                ct(0) = "BSC1"
            Case IYSS_Host.ControlFunction.TwoLoopControl
                ct(0) = "BSC1"
                ct(1) = "BSC2"
            Case IYSS_Host.ControlFunction.CascadeControl
                ct(0) = "CSC"
            Case IYSS_Host.ControlFunction.SelectorControl
                ct(0) = "SSC"
            Case IYSS_Host.ControlFunction.NoUseControl
                ct(0) = ""
            Case Else
                Return ControlFunc
        End Select

        For i As Integer = 0 To ct.Length - 1
            If Not String.IsNullOrEmpty(ct(i)) AndAlso ct(i).Equals(temp) Then Return ControlFunc

        Next

        ' A mode command that the current mode does not accept returns its own mode. With
        ' SingleLoopControl, "CSC" returns CascadeControl and the line check fails.
        Return ret_ct

    End Function

    Public Function GetFileName() As String

        Dim filename As String = ""
        ' GetSaveFileName handlers fill the name by reference; with no handler, the result stays
        ' "".
        RaiseEvent GetSaveFileName(filename)

        Return filename
    End Function

    ''' <summary>
    ''' Clipboard and history commands act only while the editor's RichTextBox2 has focus. Cut
    ''' records an undo step only when a selection was actually cut.
    ''' </summary>
    Public Sub Cut() Implements YSSAddin.ICYVILOR.Cut
        If IsNothing(_txtprgForm) = False Then
            If _txtprgForm.RichTextBox2.Focused = False Then
                Exit Sub
            End If

            If _txtprgForm.RichTextBox2.SelectionLength > 0 Then
                _txtprgForm.RichTextBox2.Cut()
                _txtprgForm.SetUndoData()
            End If
        End If

    End Sub

    Public Sub Paste() Implements YSSAddin.ICYVILOR.Paste
        If IsNothing(_txtprgForm) = False Then
            If _txtprgForm.RichTextBox2.Focused = False Then
                Exit Sub
            End If
            _txtprgForm.PasteClipBoard()

        End If
    End Sub

    Public Sub Copy() Implements YSSAddin.ICYVILOR.Copy
        If IsNothing(_txtprgForm) = False Then
            If _txtprgForm.RichTextBox2.Focused = False Then
                Exit Sub
            End If

            If _txtprgForm.RichTextBox2.SelectionLength > 0 Then _txtprgForm.RichTextBox2.Copy()
        End If

    End Sub

    Public Sub Undo() Implements YSSAddin.ICYVILOR.Undo
        If IsNothing(_txtprgForm) = True Then Exit Sub
        If _txtprgForm.RichTextBox2.Focused = False Then
            Exit Sub
        End If
        ' Undo and Redo are guarded by the editor's _EditHistory, so a call with nothing to undo
        ' or redo does nothing.
        If _txtprgForm._EditHistory.CanUndo Then _txtprgForm.Undo()
    End Sub

    Public Sub Redo() Implements YSSAddin.ICYVILOR.Redo
        If IsNothing(_txtprgForm) = True Then Exit Sub
        If _txtprgForm.RichTextBox2.Focused = False Then
            Exit Sub
        End If
        If _txtprgForm._EditHistory.CanRedo Then _txtprgForm.Redo()
    End Sub

    ''' <summary>
    ''' Clears the editor's Modified flag; nothing happens when the editor is closed.
    ''' </summary>
    Public Sub Saved() Implements YSSAddin.ICYVILOR.Saved
        If IsNothing(_txtprgForm) = False Then
            _txtprgForm.Modified = False
        End If
    End Sub

    Public Sub ChangeInputMode(ByVal InputMode As Boolean) Implements YSSAddin.ICYVILOR.ChangeInputMode
        ' With the editor closed, the new input mode is not stored; _inputmode keeps the value
        ' read at the last close.
        If IsNothing(_txtprgForm) = False Then _txtprgForm.InputMode = InputMode
    End Sub

End Class
