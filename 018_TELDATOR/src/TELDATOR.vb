Imports YSSAddin
Imports System.Windows.Forms
Imports System.Reflection

''' <summary>
''' モジュールプログラムアドイン
''' The host loads this class from addins\TELDATOR.dll. It keeps the program data the host hands
''' over, opens the editor (ModuleProgram) or the monitor (the same form, read-only), the module and
''' parts sub windows, the control function and control block windows, and checks and converts
''' the program for the host.
''' </summary>
Public Class TELDATOR
    Implements ITELDATOR

#Region "入れ子の型"
    ''' <summary>モニタ値（レジスタキー、表示値、パーツID）</summary>
    Public Structure MonitorValue
        Dim KeyName As String
        Dim MValue As String
        Dim PartsID As Integer
    End Structure

    ''' <summary>プログラムチェックの結果種別（E_ エラー、W_ 警告）</summary>
    Public Enum ErrState
        ''' <summary>
        ''' The prefix of each member name matters. ModifiedCheck counts a row as an error when its
        ''' name starts with "E_" and as a warning otherwise. CheckProgram drops every "W_" row when
        ''' warnings are cancelled. A new member must therefore keep one of the two prefixes.
        ''' </summary>
        E_SizeOver
        E_CTLFunc
        E_DoubleByte
        E_NOSetting
        E_NODefine
        E_PGM
        E_PGMOrder
        E_SUBOUT
        W_OUTTerminal
        W_ModuleOver
        W_SUB_SSUB
        W_NOSetting_SUBOUT
        ''' <summary>
        ''' CheckProgram adds this row with no part, after it has cut the list to MAX_ERRLIST rows.
        ''' The cut happens after warnings are removed, so this row still appears when warning
        ''' checks are cancelled.
        ''' </summary>
        W_ERR_WAR_OVER
        W_LimitUseOverMathModule
    End Enum

    ''' <summary>プログラムチェックの一行</summary>
    Public Structure ErrList
        ''' <summary>
        ''' For page-title rows, PartsInfoData is a new record that carries only the sheet type,
        ''' sheet number and page index, with PartsID -1. For the size and list-overflow rows it is
        ''' the default value passed as Nothing.
        ''' </summary>
        Dim State As ErrState
        Dim PartsInfoData As ITELDATOR.PartsInfo
    End Structure
#End Region

#Region "フィールド"
    ''' <summary>
    ''' This caps the rows CheckProgram keeps. With 520 rows found, the first 500 are kept and one
    ''' W_ERR_WAR_OVER row is appended, so the form receives 501.
    ''' </summary>
    Private Const MAX_ERRLIST As Integer = 500

    ''' <summary>
    ''' The host sets this through Host before any window opens. Nearly every method here uses it
    ''' without a Nothing check.
    ''' </summary>
    Private _Host As IYSS_Host
    ''' <summary>
    ''' This is the control function of the program being edited. ModuleDataFix, PartsFileSave and
    ''' the program check read it, and the ControlFunc setter keeps the control block window in step
    ''' with it.
    ''' </summary>
    Private _ControlFunc As IYSS_Host.ControlFunction
    ''' <summary>
    ''' This is the control function of the parts file being checked, set by the host through
    ''' SetControlFunc_PartsUse. UsePartsFile compares it with _ControlFunc before a whole-program
    ''' part replaces the open program, and PartsCommentChanged saves the file with it.
    ''' </summary>
    Private _ControlFunc_PartsUse As IYSS_Host.ControlFunction
    Private _InputMode As Boolean
    ''' <summary>
    ''' This holds the program data as the host last set it, or as the editor held it when it
    ''' closed. While the editor is open, the SheetInfos and PartsInfos properties return the
    ''' editor's copy instead, so these fields can lag behind.
    ''' </summary>
    Private _SheetInfos() As ITELDATOR.SheetInfo
    Private _PartsInfos() As ITELDATOR.PartsInfo
    Private _PARA_VER As String = ""
    Private _COMP_VER As String = ""
    ''' <summary>
    ''' CheckProgram compares this limit with the size of the compressed program. A value of zero or
    ''' less turns the size check off.
    ''' </summary>
    Private _MAX_FileSize As Integer
    Private _MaxByte_Comment As Integer
    Private _MaxComment As Integer
    Private _MaxByte_PageTitle As Integer
    Private _UserProgramname As String = ""
    Private _ControlerStatus As Integer
    Private _CommSet As IYSS_Host.uCommSet
    ''' <summary>
    ''' When True, CheckProgram removes every "W_" row before returning.
    ''' </summary>
    Private _CancelProgramWarningCheck As Boolean
    Private _PartsProgramPath As String = ""
    Private _MonitorvalueType As Boolean
    Private _IsActive As Boolean

    ''' <summary>
    ''' Each FormClosed handler sets its field back to Nothing. That is how IsRun, IsMonitorRun and
    ''' the Show methods know whether a window is open, so any new window field must follow the same
    ''' pattern.
    ''' </summary>
    Private WithEvents _ProgramForm As ModuleProgram          'プログラム設定ウィンドウ
    Private WithEvents _MonitorForm As ModuleProgram          'モジュールモニタ
    Private WithEvents _CheckForm As ModuleProgramCheck       'パーツ確認ウィンドウ
    Private WithEvents _ModuleWindow As ModuleWindowForm
    Private WithEvents _PartsWindow As PartsFileWindow
    Private WithEvents _CtlModeForm As ControlerModeForm
    Private WithEvents _CtlBlockForm As ControlBlockForm
    Private _ErrListForm As ProgramErrListForm
    ''' <summary>
    ''' This is passed to the host's ReadXML when the control block window opens, and nothing else
    ''' in this class assigns it. FillControlBlockTree does nothing while it is Nothing.
    ''' </summary>
    Private _XMLData() As ITELDATOR.ParamData

    'パーツ確認中のデータ
    Private _CheckPartsStruct As IYSS_Host.PartsStruct
    ''' <summary>
    ''' ShowPartsProgramCheckForm stores the last parts file the host passed in here.
    ''' PartsCommentChanged and UsePartsFile read these fields later, so they must be set before
    ''' either of them runs.
    ''' </summary>
    Private _CheckSheetInfos() As ITELDATOR.SheetInfo
    Private _CheckPartsInfos() As ITELDATOR.PartsInfo
    Private _CheckFilePath As String

    '印刷
    Private _PrintData As ProgramData
    ''' <summary>
    ''' _PrintLine works over _PrintData. _PrintSheetIndex and _PrintPageIndex form the print cursor
    ''' that PrintInfoNext and PrintInfoPrev move.
    ''' </summary>
    Private _PrintLine As ConnectorLine
    Private _PrintSheetIndex As Integer
    Private _PrintPageIndex As Integer
#End Region

#Region "アドイン情報"
    Public ReadOnly Property Name() As String Implements ITELDATOR.Name
        Get
            ' This returns the file name of the assembly's manifest module, that is, the name of
            ' the DLL file.
            Return System.Reflection.Assembly.GetExecutingAssembly.ManifestModule.Name
        End Get
    End Property

    Public ReadOnly Property Version() As String Implements ITELDATOR.Version
        Get
            Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements ITELDATOR.Description
        Get
            Dim titleAttr As AssemblyTitleAttribute = CType(Attribute.GetCustomAttribute(System.Reflection.Assembly.GetExecutingAssembly, GetType(AssemblyTitleAttribute)), AssemblyTitleAttribute)
            ' If the assembly has no title attribute, its simple name is returned instead.
            If titleAttr Is Nothing Then Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
            Return titleAttr.Title
        End Get
    End Property

    Public Property Host() As IYSS_Host Implements ITELDATOR.Host
        Get
            Return _Host
        End Get
        Set(ByVal value As IYSS_Host)
            _Host = value
        End Set
    End Property
#End Region

#Region "状態"
    Public ReadOnly Property IsRun() As Boolean Implements ITELDATOR.IsRun
        Get
            ' This is True while the editor, the control function window or the control block
            ' window is open. The monitor is reported separately by IsMonitorRun.
            Return _ProgramForm IsNot Nothing OrElse _CtlModeForm IsNot Nothing OrElse _CtlBlockForm IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property IsMonitorRun() As Boolean Implements ITELDATOR.IsMonitorRun
        Get
            Return _MonitorForm IsNot Nothing
        End Get
    End Property

    Public Property IsActive() As Boolean Implements ITELDATOR.IsActive
        Get
            Return _IsActive
        End Get
        Set(ByVal value As Boolean)
            _IsActive = value
        End Set
    End Property

    Public ReadOnly Property IsRunCtlModeWindow() As Boolean
        Get
            Return _CtlModeForm IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property IsRunCtlBlockWindow() As Boolean
        Get
            Return _CtlBlockForm IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property IsRunProgramWindow() As Boolean
        Get
            Return _ProgramForm IsNot Nothing
        End Get
    End Property
#End Region

#Region "設定値"
    Public Property ControlFunc() As IYSS_Host.ControlFunction Implements ITELDATOR.ControlFunc
        Get
            Return _ControlFunc
        End Get
        Set(ByVal value As IYSS_Host.ControlFunction)
            ' The control block window, if open, is refreshed at once so its tabs follow the new
            ' function. The editor is not touched here, so callers mark it modified themselves.
            _ControlFunc = value
            If _CtlBlockForm IsNot Nothing Then
                _CtlBlockForm.ControlFunc = value
                _CtlBlockForm.ControlModeTabSetting()
            End If
        End Set
    End Property

    Public Property InputMode() As Boolean Implements ITELDATOR.InputMode
        Get
            Return _InputMode
        End Get
        Set(ByVal value As Boolean)
            _InputMode = value
        End Set
    End Property

    Public Property SheetInfos() As ITELDATOR.SheetInfo() Implements ITELDATOR.SheetInfos
        Get
            ' The open editor holds the live data, so its copy takes precedence over the stored
            ' one.
            If _ProgramForm IsNot Nothing Then Return _ProgramForm.SheetInfos
            Return _SheetInfos
        End Get
        Set(ByVal value As ITELDATOR.SheetInfo())
            _SheetInfos = value
            ' Unlike the PartsInfos setter, this does not reload the editor.
            If _ProgramForm IsNot Nothing Then _ProgramForm.SheetInfos = value
        End Set
    End Property

    Public Property PartsInfos() As ITELDATOR.PartsInfo() Implements ITELDATOR.PartsInfos
        Get
            If _ProgramForm IsNot Nothing Then Return _ProgramForm.PartsInfos
            Return _PartsInfos
        End Get
        Set(ByVal value As ITELDATOR.PartsInfo())
            ' Only this setter calls ReloadProgram. When both arrays change, the sheets should be
            ' set first so the reload runs with both in place.
            _PartsInfos = value
            If _ProgramForm IsNot Nothing Then
                _ProgramForm.PartsInfos = value
                _ProgramForm.ReloadProgram()
            End If
        End Set
    End Property

    Public Property PARA_VER() As String Implements ITELDATOR.PARA_VER
        Get
            Return _PARA_VER
        End Get
        Set(ByVal value As String)
            _PARA_VER = value
        End Set
    End Property

    Public Property COMP_VER() As String Implements ITELDATOR.COMP_VER
        Get
            Return _COMP_VER
        End Get
        Set(ByVal value As String)
            _COMP_VER = value
        End Set
    End Property

    Public Property MAX_FileSize() As Integer Implements ITELDATOR.MAX_FileSize
        Get
            Return _MAX_FileSize
        End Get
        Set(ByVal value As Integer)
            _MAX_FileSize = value
        End Set
    End Property

    Public Property MaxByte_Comment() As Integer Implements ITELDATOR.MaxByte_Comment
        Get
            Return _MaxByte_Comment
        End Get
        Set(ByVal value As Integer)
            _MaxByte_Comment = value
        End Set
    End Property

    Public Property MaxComment() As Integer Implements ITELDATOR.MaxComment
        Get
            Return _MaxComment
        End Get
        Set(ByVal value As Integer)
            _MaxComment = value
        End Set
    End Property

    Public Property MaxByte_PageTitle() As Integer Implements ITELDATOR.MaxByte_PageTitle
        Get
            Return _MaxByte_PageTitle
        End Get
        Set(ByVal value As Integer)
            _MaxByte_PageTitle = value
        End Set
    End Property

    Public Property UserProgramname() As String Implements ITELDATOR.UserProgramname
        Get
            Return _UserProgramname
        End Get
        Set(ByVal value As String)
            _UserProgramname = value
        End Set
    End Property

    Public Property ControlerStatus() As Integer Implements ITELDATOR.ControlerStatus
        Get
            Return _ControlerStatus
        End Get
        Set(ByVal value As Integer)
            _ControlerStatus = value
        End Set
    End Property

    Public Property CommSet() As IYSS_Host.uCommSet Implements ITELDATOR.CommSet
        Get
            Return _CommSet
        End Get
        Set(ByVal value As IYSS_Host.uCommSet)
            _CommSet = value
            ' A monitor that is already open receives the new settings at once.
            If _MonitorForm IsNot Nothing Then _MonitorForm.CommSet = value
        End Set
    End Property

    Public Property CancelProgramWarningCheck() As Boolean Implements ITELDATOR.CancelProgramWarningCheck
        Get
            Return _CancelProgramWarningCheck
        End Get
        Set(ByVal value As Boolean)
            ' The event is raised only on a real change and after the field is updated, so setting
            ' the same value twice raises nothing.
            Dim changed As Boolean = (_CancelProgramWarningCheck <> value)
            _CancelProgramWarningCheck = value
            If changed Then RaiseEvent ChangeProgramWarningcheck(value)
        End Set
    End Property

    Public Property GetPartsProgramPath() As String Implements ITELDATOR.GetPartsProgramPath
        Get
            Return _PartsProgramPath
        End Get
        Set(ByVal value As String)
            _PartsProgramPath = value
        End Set
    End Property

    Public WriteOnly Property SetControlFunc_PartsUse() As IYSS_Host.ControlFunction Implements ITELDATOR.SetControlFunc_PartsUse
        Set(ByVal value As IYSS_Host.ControlFunction)
            _ControlFunc_PartsUse = value
        End Set
    End Property

    Public Property MonitorvalueType() As Boolean Implements ITELDATOR.MonitorvalueType
        Get
            Return _MonitorvalueType
        End Get
        Set(ByVal value As Boolean)
            ' As with the warning check, the event is raised only on a change, and it is reported
            ' for the module monitor type.
            Dim changed As Boolean = (_MonitorvalueType <> value)
            _MonitorvalueType = value
            If changed Then RaiseEvent ChangeMonitorvalueType(IYSS_Host.MonitorType.ModuleMonitor, value)
        End Set
    End Property

    Public Property Activate_CommunicationForm() As Boolean Implements ITELDATOR.Activate_CommunicationForm
        Get
            ' This reads False while no monitor is open, and a value set then is dropped.
            If _MonitorForm Is Nothing Then Return False
            Return _MonitorForm.Activate_CommunicationForm
        End Get
        Set(ByVal value As Boolean)
            If _MonitorForm IsNot Nothing Then _MonitorForm.Activate_CommunicationForm = value
        End Set
    End Property
#End Region

#Region "イベント"
    ''' <summary>
    ''' Several of these events carry ByRef arguments (SaveOKflg, Success, ExistError) that this
    ''' class reads back after RaiseEvent, so the host's handler must set them. With no handler
    ''' attached they keep their initial values. For example, ModuleDataFix then leaves Success
    ''' False and the editor refuses to close.
    ''' </summary>
    Public Event ReplaceModulePartsData(ByVal SheetInfo() As ITELDATOR.SheetInfo, ByVal PartsInfo() As ITELDATOR.PartsInfo) Implements ITELDATOR.ReplaceModulePartsData
    Public Event PartsFileRead(ByVal PartsKind As IYSS_Host.PartsStruct, ByVal FilePath As String, ByVal Comflg As Boolean) Implements ITELDATOR.PartsFileRead
    Public Event PartsFileSave(ByVal Path As String, ByVal PartsStruct As IYSS_Host.PartsStruct, ByVal ControlFunc As IYSS_Host.ControlFunction, ByVal SheetInfos() As ITELDATOR.SheetInfo, ByVal PartsInfos() As ITELDATOR.PartsInfo) Implements ITELDATOR.PartsFileSave
    Public Event PartsSaveDialog(ByRef SaveOKflg As Boolean, ByRef PartsFilePath As String, ByVal PartsKind As IYSS_Host.PartsKind) Implements ITELDATOR.PartsSaveDialog
    Public Event ModuleDataFix(ByVal ControlFunc As IYSS_Host.ControlFunction, ByVal SheetInf() As ITELDATOR.SheetInfo, ByVal PartsInf() As ITELDATOR.PartsInfo, ByVal InputMode As Boolean, ByRef Success As Boolean) Implements ITELDATOR.ModuleDataFix
    Public Event TextProgramDataCompileCheck(ByVal TextProgramData() As String, ByVal InputMode As Boolean, ByRef ExistError As Boolean, ByVal ProgrammingType As IGARVOVEX.ProgramKind, ByVal COMP_VER As String) Implements ITELDATOR.TextProgramDataCompileCheck
    Public Event ShowCompileErrorList(ByVal ProgramType As IYSS_Host.ProgramType) Implements ITELDATOR.ShowCompileErrorList
    Public Event ChangedUndoRedo(ByVal bCanUndo As Boolean, ByVal bCanRedo As Boolean) Implements ITELDATOR.ChangedUndoRedo
    Public Event InitializeModuleData() Implements ITELDATOR.InitializeModuleData
    Public Event ChangeProgramWarningcheck(ByVal CancelWarningcheck As Boolean) Implements ITELDATOR.ChangeProgramWarningcheck
    Public Event ChangeMonitorvalueType(ByVal MonitorType As IYSS_Host.MonitorType, ByVal MonitorvalueType As Boolean) Implements ITELDATOR.ChangeMonitorvalueType
    Public Event CommRequest(ByVal uCommRequest As IYSS_Host.uCommRequest) Implements ITELDATOR.CommRequest
#End Region

#Region "ウインドウ表示"
    ''' <summary>
    ''' ProgramSettingWindow opens the editor with its module and parts windows; a new program
    ''' (Force_ControlFunc) asks for the control function first. ModuleMonitorWindow opens the
    ''' same form read-only, which polls the controller through the host.
    ''' </summary>
    Public Sub Run(ByVal WindowType As ITELDATOR.ModuleWindowType, ByVal ForceNew As ITELDATOR.ForceOpenType) Implements ITELDATOR.Run
        ' The monitor branch does not depend on the editor and does not open sub windows. Only one
        ' monitor exists, and a second request just brings it to the front.
        If WindowType = ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            If _MonitorForm IsNot Nothing Then
                _MonitorForm.Activate()
                Exit Sub
            End If
            ' CommSet and the starting controller status are given to the form before Show, so the
            ' form already has them when it loads.
            _MonitorForm = CreateProgramForm(WindowType)
            _MonitorForm.CommSet = _CommSet
            ' The host's integer status is cast straight to the form's TypeCtrlStatus, so the
            ' host's numbering must match that enum.
            _MonitorForm.InitCtrlStatus = CType(_ControlerStatus, ModuleProgram.TypeCtrlStatus)
            _MonitorForm.Show()
            Exit Sub
        End If

        ' Sub windows are handled before the editor check. If the user closed them while the
        ' editor stayed open, they come back. ShowSubWindows only creates the ones that are
        ' missing or disposed.
        ShowSubWindows()

        If _ProgramForm IsNot Nothing Then
            _ProgramForm.Activate()
            Exit Sub
        End If

        ' With Force_ControlFunc, the editor opens only later, from _CtlModeForm_FormClosed, once
        ' the control function window closes with OK.
        If ForceNew = ITELDATOR.ForceOpenType.Force_ControlFunc Then
            ShowControlerModeWindow(False)
        Else
            ShowProgramWindow()
        End If
    End Sub

    Private Function CreateProgramForm(ByVal WindowType As ITELDATOR.ModuleWindowType) As ModuleProgram
        ' The editor, the monitor and the parts preview all share the same module window instance.
        ' The data arrays are handed over only when the host has set them.
        Dim f As New ModuleProgram(WindowType, _ModuleWindow, _Host, _MaxComment)
        f.MyOwner = Me
        If _SheetInfos IsNot Nothing Then f.SheetInfos = _SheetInfos
        If _PartsInfos IsNot Nothing Then f.PartsInfos = _PartsInfos
        ' Every window this class opens is an MDI child of the host's main form.
        f.MdiParent = _Host.MainForm
        Return f
    End Function

    Private Sub ShowProgramWindow()
        If _ProgramForm IsNot Nothing Then
            _ProgramForm.Activate()
            Exit Sub
        End If
        _ProgramForm = CreateProgramForm(ITELDATOR.ModuleWindowType.ProgramSettingWindow)
        _ProgramForm.Show()
        _ProgramForm.InputMode = _InputMode
    End Sub

    ''' <summary>モジュールウィンドウとパーツウィンドウをホストに登録する</summary>
    Private Sub ShowSubWindows()
        ' The host may have closed the window and left a disposed reference behind, so a new one
        ' is created in that case as well as when none exists.
        If _ModuleWindow Is Nothing OrElse _ModuleWindow.IsDisposed Then
            _ModuleWindow = New ModuleWindowForm
            _ModuleWindow.IsJapan = _Host.IsJapan
            _ModuleWindow.DebugModule = _Host.DebugModule
            _ModuleWindow.ModuleInfoArray = _Host.ModuleInfoArray
            Dim node As TreeNode = _Host.GetModuleNode
            If node IsNot Nothing Then _ModuleWindow.ModuleInfoNode = node
            ' A Form must have TopLevel False before it can be placed inside another control,
            ' which is how the host embeds it as a sub window.
            _ModuleWindow.TopLevel = False
            _Host.AddSubWindow(IYSS_Host.TypeSubWindow.ModuleWindow, _ModuleWindow)
            ' The host's register window, whose registers become the input and output terminals.
            _Host.ShowRegisterWindow()
        End If
        If _PartsWindow Is Nothing OrElse _PartsWindow.IsDisposed Then
            _PartsWindow = New PartsFileWindow
            _PartsWindow.GetPartsFilePath = _Host.PartsPath
            _PartsWindow.TopLevel = False
            _Host.AddSubWindow(IYSS_Host.TypeSubWindow.PartsWindow, _PartsWindow)
        End If
    End Sub

    ''' <summary>Gives the module, parts and register windows back to the host, which closes them (once for each
    ''' ShowSubWindows that made them, so a register window that another editor also asked for stays).</summary>
    Private Sub CloseSubWindows()
        ' The module window gates all three removals. If it is already gone, neither the parts
        ' window nor the register window is given back here.
        If _ModuleWindow Is Nothing OrElse _ModuleWindow.IsDisposed Then Exit Sub
        _Host.RemoveWindow(IYSS_Host.TypeSubWindow.ModuleWindow)
        _Host.RemoveWindow(IYSS_Host.TypeSubWindow.PartsWindow)
        _Host.CloseRegisterWindow()
    End Sub

    Public Sub ActivateModuleProgram() Implements ITELDATOR.ActivateModuleProgram
        ' Focus goes to the editor first, then to the control function window, then to the control
        ' block window.
        If _ProgramForm IsNot Nothing Then
            _ProgramForm.Activate()
        ElseIf _CtlModeForm IsNot Nothing Then
            _CtlModeForm.Activate()
        ElseIf _CtlBlockForm IsNot Nothing Then
            _CtlBlockForm.Activate()
        End If
    End Sub

    ''' <summary>制御機能選択ウィンドウ（bMenu: エディタのメニューから開いた）</summary>
    Public Sub ShowControlerModeWindow(ByVal bMenu As Boolean)
        If _CtlModeForm IsNot Nothing Then
            _CtlModeForm.Activate()
            Exit Sub
        End If
        _CtlModeForm = New ControlerModeForm
        _CtlModeForm.MyOwner = Me
        ' IsNew is True when the window opens for a new program (from Run or NewProgram) and False
        ' when it opens from the editor's menu.
        _CtlModeForm.IsNew = Not bMenu
        _CtlModeForm.ControlFunc = _ControlFunc
        _CtlModeForm.MdiParent = _Host.MainForm
        _CtlModeForm.Show()
    End Sub

    Private Sub _CtlModeForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles _CtlModeForm.FormClosed
        ' The field is copied and cleared first. IsRun, and any ShowControlerModeWindow call made
        ' during the rest of this handler, then see the window as closed.
        Dim f As ControlerModeForm = _CtlModeForm
        _CtlModeForm = Nothing
        ' When the host's main form is closing, nothing else happens: no editor opens and no sub
        ' windows are given back.
        If f Is Nothing OrElse e.CloseReason = CloseReason.MdiFormClosing Then Exit Sub
        If f.OKClosed Then
            ' The comparison must come before the assignment, because the property setter
            ' overwrites _ControlFunc. For example, going from single-loop to two-loop control
            ' gives changed True, and the editor is marked modified.
            Dim changed As Boolean = (f.ControlFunc <> _ControlFunc)
            ' Assigning through the property, not the field, lets an open control block window
            ' follow the change.
            ControlFunc = f.ControlFunc
            If _ProgramForm Is Nothing Then
                ShowProgramWindow()
                If changed Then _ProgramForm.Modified = True
            Else
                If changed Then _ProgramForm.Modified = True
                _ProgramForm.Activate()
            End If
        ElseIf _ProgramForm Is Nothing Then
            CloseSubWindows()
        End If
    End Sub

    Private Sub _CtlModeForm_ControlBlockFormShow() Handles _CtlModeForm.ControlBlockFormShow
        ShowControlBlockWindow()
    End Sub

    ''' <summary>制御ブロック図ウィンドウ</summary>
    Public Sub ShowControlBlockWindow()
        If _CtlBlockForm IsNot Nothing Then
            _CtlBlockForm.Activate()
            Exit Sub
        End If
        _CtlBlockForm = New ControlBlockForm
        _CtlBlockForm.MyOwner = Me
        _CtlBlockForm.ControlFunc = _ControlFunc
        _CtlBlockForm.MdiParent = _Host.MainForm
        ' Order matters here. Show can raise Activated, whose handler fills the trees from
        ' _XMLData, so the XML is read before Show. The block image is drawn only after the form
        ' is shown.
        _CtlBlockForm.ReadYSSetting_PNGPath()
        _Host.ReadXML(_XMLData)
        _CtlBlockForm.Show()
        _CtlBlockForm.DispBlockImage()
    End Sub

    Private Sub _CtlBlockForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles _CtlBlockForm.FormClosed
        _CtlBlockForm = Nothing
    End Sub

    Private Sub _CtlBlockForm_ControlModeFormShow(ByVal bMenu As Boolean) Handles _CtlBlockForm.ControlModeFormShow
        ShowControlerModeWindow(bMenu)
    End Sub

    Private Sub _CtlBlockForm_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles _CtlBlockForm.Activated
        ' The trees are rebuilt on every activation. Me.PartsInfos prefers the editor's live data,
        ' so edits made in the editor since then appear here.
        FillControlBlockTree(_CtlBlockForm.TabControl1.SelectedIndex)
    End Sub

    Private Sub _CtlBlockForm_TabSelectedIndexChanged(ByVal SelectedIndex As Integer) Handles _CtlBlockForm.TabSelectedIndexChanged
        FillControlBlockTree(SelectedIndex)
    End Sub

    Private Sub FillControlBlockTree(ByVal SelectedIndex As Integer)
        If _CtlBlockForm Is Nothing OrElse _XMLData Is Nothing Then Exit Sub
        Dim parts() As ITELDATOR.PartsInfo = Me.PartsInfos
        ' The host always receives an array, never Nothing.
        If parts Is Nothing Then parts = New ITELDATOR.PartsInfo() {}
        _Host.TreeViewSet_Mod(_CtlBlockForm.TreeViewLD, _CtlBlockForm.TreeViewST, _XMLData, SelectedIndex, _ControlFunc, parts)
    End Sub

    ''' <summary>新規プログラム：確認の上、ホストにモジュールデータの初期化を求め、制御機能を選び直す</summary>
    Public Sub NewProgram()
        Dim title As String = My.Resources.ModuleProgramText
        If _ProgramForm IsNot Nothing Then title = _ProgramForm.Text
        ' Nothing is reset unless the user answers Yes. The dialog title follows the editor's
        ' caption when the editor is open.
        If MsgBox(My.Resources.MSG_DELETE_PROG, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, title) <> MsgBoxResult.Yes Then Exit Sub
        ' After this event, the stored _SheetInfos and _PartsInfos are pushed into the editor.
        ' Whatever the host's handler set through the property setters therefore becomes the
        ' editor's program.
        RaiseEvent InitializeModuleData()
        If _ProgramForm IsNot Nothing Then
            _ProgramForm.SheetInfos = _SheetInfos
            _ProgramForm.PartsInfos = _PartsInfos
            _ProgramForm.ReloadProgram()
            ' Marking the program modified makes closing the editor offer to save the emptied
            ' program.
            _ProgramForm.Modified = True
        End If
        ' The control function is then chosen again. bMenu is False, so the window opens as a new
        ' program.
        ShowControlerModeWindow(False)
    End Sub
#End Region

#Region "エディタのイベント"
    Private Sub _ProgramForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles _ProgramForm.FormClosing
        ' If another handler has already cancelled, or the whole application is closing, nothing
        ' is stored and no save is attempted.
        If e.Cancel OrElse e.CloseReason = CloseReason.MdiFormClosing Then Exit Sub
        ' The editor's data is copied out so the properties still return the program after the
        ' editor is gone.
        _SheetInfos = _ProgramForm.SheetInfos
        _PartsInfos = _ProgramForm.PartsInfos
        ' FormClosing of the form itself keeps Modified True only when the user chose to save.
        If _ProgramForm.Modified Then
            Dim success As Boolean = False
            ' The host stores the program. If it reports failure, the close is cancelled and the
            ' editor stays open with its data.
            RaiseEvent ModuleDataFix(_ControlFunc, _SheetInfos, _PartsInfos, _InputMode, success)
            If Not success Then e.Cancel = True
        End If
    End Sub

    Private Sub _ProgramForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles _ProgramForm.FormClosed
        ' The field is cleared first. The error list closes because its rows jump into this
        ' editor. The sub windows go back to the host, and the host's undo and redo commands are
        ' disabled.
        _ProgramForm = Nothing
        If _ErrListForm IsNot Nothing AndAlso Not _ErrListForm.IsDisposed Then _ErrListForm.Close()
        CloseSubWindows()
        RaiseEvent ChangedUndoRedo(False, False)
    End Sub

    Private Sub _MonitorForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles _MonitorForm.FormClosed
        _MonitorForm = Nothing
    End Sub

    Private Sub _ProgramForm_ChangedUndoRedo(ByVal bCanUndo As Boolean, ByVal bCanRedo As Boolean) Handles _ProgramForm.ChangedUndoRedo
        RaiseEvent ChangedUndoRedo(bCanUndo, bCanRedo)
    End Sub

    ''' <summary>
    ''' The test text is not used. Ret becomes OK only when the comment form reports FormCloseFlg.
    ''' </summary>
    Private Sub _ProgramForm_ShowCommentWindow(ByRef Ret As DialogResult, ByVal test As String) Handles _ProgramForm.ShowCommentWindow
        Dim f As New PartsCommentForm
        f.Owner = _ProgramForm
        f.ShowDialog()
        If f.FormCloseFlg Then Ret = DialogResult.OK Else Ret = DialogResult.Cancel
    End Sub

    Private Sub _ProgramForm_PartsFileSaveDialog(ByRef Saveflg As Boolean, ByRef PartsFilePath As String, ByVal PartsKind As IYSS_Host.PartsKind) Handles _ProgramForm.PartsFileSaveDialog
        RaiseEvent PartsSaveDialog(Saveflg, PartsFilePath, PartsKind)
    End Sub

    Private Sub _ProgramForm_PartsFileSave(ByVal SavePath As String, ByVal PartsStruct As IYSS_Host.PartsStruct, ByVal SheetInfo() As ITELDATOR.SheetInfo, ByVal PartsInfo() As ITELDATOR.PartsInfo) Handles _ProgramForm.PartsFileSave
        ' The program's current control function is added, so the parts file is saved together
        ' with it.
        RaiseEvent PartsFileSave(SavePath, PartsStruct, _ControlFunc, SheetInfo, PartsInfo)
    End Sub

    ''' <summary>エディタからの通信要求をホストへ渡す</summary>
    Public Sub CommRequested(ByVal Request As IYSS_Host.uCommRequest)
        RaiseEvent CommRequest(Request)
    End Sub

    Public Sub CommReturn(ByVal CommReceive As IYSS_Host.uCommReceive) Implements ITELDATOR.CommReturn
        ' Replies go only to the monitor and are dropped while no monitor is open.
        If _MonitorForm IsNot Nothing Then _MonitorForm.ModuleMonitorForm_CommReturn(CommReceive)
    End Sub

    ''' <summary>エラー一覧から該当パーツへ移動する</summary>
    Public Sub JumpProgramErr(ByVal e As ErrList)
        If _ProgramForm Is Nothing Then Exit Sub
        _ProgramForm.Activate()
        ' Rows without a part carry PartsID -1 (page titles) or the default 0 (size and overflow
        ' rows). How those are handled is up to the editor's FocusParts.
        _ProgramForm.FocusParts(e.PartsInfoData.PartsID)
    End Sub
#End Region

#Region "編集（ホストのメニュー）"
    Public Sub Cut() Implements ITELDATOR.Cut
        ' Each of these edit commands does nothing when no editor is open.
        If _ProgramForm IsNot Nothing Then _ProgramForm.Edit_Cut()
    End Sub

    Public Sub Copy() Implements ITELDATOR.Copy
        If _ProgramForm IsNot Nothing Then _ProgramForm.Edit_Copy()
    End Sub

    Public Sub Paste() Implements ITELDATOR.Paste
        If _ProgramForm IsNot Nothing Then _ProgramForm.Edit_Paste()
    End Sub

    Public Sub Undo() Implements ITELDATOR.Undo
        If _ProgramForm IsNot Nothing Then _ProgramForm.Edit_Undo()
    End Sub

    Public Sub Redo() Implements ITELDATOR.Redo
        If _ProgramForm IsNot Nothing Then _ProgramForm.Edit_Redo()
    End Sub

    Public Sub Saved() Implements ITELDATOR.Saved
        ' Clearing Modified means that closing the editor later does not raise ModuleDataFix
        ' again.
        If _ProgramForm IsNot Nothing Then _ProgramForm.Modified = False
    End Sub

    Public Sub DebugModule_Changed(ByVal DebugModule As Boolean) Implements ITELDATOR.DebugModule_Changed
        If _ModuleWindow IsNot Nothing Then _ModuleWindow.DebugModule = DebugModule
    End Sub

    Public Sub ChangeInputMode(ByVal InputMode As Boolean) Implements ITELDATOR.ChangeInputMode
        _InputMode = InputMode
        If _ProgramForm IsNot Nothing Then _ProgramForm.InputMode = InputMode
    End Sub

    Public Sub SetModuleInfo(ByVal TreeNode As TreeNode) Implements ITELDATOR.SetModuleInfo
        ' This is ignored until ShowSubWindows has created the module window.
        If _ModuleWindow Is Nothing Then Exit Sub
        _ModuleWindow.ModuleInfoArray = _Host.ModuleInfoArray
        _ModuleWindow.ModuleInfoNode = TreeNode
    End Sub
#End Region

#Region "ホストへのデータ"
    ''' <summary>
    ''' This always returns True. FileSaved is True when no editor is open, because there are then
    ''' no unsaved editor changes to report.
    ''' </summary>
    Public Function GetWorkData(ByRef FileSaved As Boolean, ByRef ControlFunc As IYSS_Host.ControlFunction, ByRef SheetInf() As ITELDATOR.SheetInfo, ByRef PartsInf() As ITELDATOR.PartsInfo) As Boolean Implements ITELDATOR.GetWorkData
        ControlFunc = _ControlFunc
        SheetInf = Me.SheetInfos
        PartsInf = Me.PartsInfos
        If _ProgramForm IsNot Nothing Then
            FileSaved = Not _ProgramForm.Modified
        Else
            FileSaved = True
        End If
        Return True
    End Function

    ''' <summary>
    ''' Moves each part back inside its panel area (input, module or output row). Modifyed tells
    ''' whether any part moved.
    ''' </summary>
    Public Function CorrectPartsLocation(ByVal PartsInfos() As ITELDATOR.PartsInfo, ByVal SheetInfos() As ITELDATOR.SheetInfo, Optional ByRef Modifyed As Boolean = False) As ITELDATOR.PartsInfo() Implements ITELDATOR.CorrectPartsLocation
        ' Nothing is returned as it came in.
        If PartsInfos Is Nothing Then Return PartsInfos
        Dim result() As ITELDATOR.PartsInfo = CType(PartsInfos.Clone, ITELDATOR.PartsInfo())
        For i As Integer = 0 To result.Length - 1
            Dim area As Rectangle
            Select Case result(i).PartsType
                Case ITELDATOR.TypePartsInfo.TypeInput
                    area = ProgramPanel.RECTANGLE_Input
                Case ITELDATOR.TypePartsInfo.TypeModule, ITELDATOR.TypePartsInfo.TypeComment
                    area = ProgramPanel.RECTANGLE_Module
                Case ITELDATOR.TypePartsInfo.TypeOutput, ITELDATOR.TypePartsInfo.TypeOutputEN, ITELDATOR.TypePartsInfo.TypeSUBOUT
                    area = ProgramPanel.RECTANGLE_Output
                Case Else
                    ' Part types other than input, module, comment and output kinds are left where
                    ' they are.
                    Continue For
            End Select
            ' Locations are kept relative to their area.
            Dim maxX As Integer = Math.Max(0, area.Width - result(i).Size.Width)
            Dim maxY As Integer = Math.Max(0, area.Height - result(i).Size.Height)
            Dim x As Integer = Math.Min(Math.Max(0, result(i).Location.X), maxX)
            Dim y As Integer = Math.Min(Math.Max(0, result(i).Location.Y), maxY)
            If x <> result(i).Location.X OrElse y <> result(i).Location.Y Then
                result(i).Location = New Point(x, y)
                ' Modifyed is only ever set to True, never reset, so the caller must pass in
                ' False.
                Modifyed = True
            End If
        Next
        Return result
    End Function
#End Region

#Region "プログラムチェック"
    ''' <summary>
    ''' Checks the program (the open editor's, else the one the host set), lists errors and
    ''' warnings in ProgramErrListForm, and compiles the converted text through the host.
    ''' PgErrChk: returns True when the check ran; NoError tells whether it was clean.
    ''' Download: returns False when an error exists or the user stops at a warning.
    ''' FileSave: returns False when the user chooses to see the list instead of saving.
    ''' </summary>
    Public Function ModifiedCheck(ByVal CheckType As ITELDATOR.ModiChkType, Optional ByRef NoError As Boolean = True) As Boolean Implements ITELDATOR.ModifiedCheck
        ' The check works on the live editor data when the editor is open.
        Dim sheets() As ITELDATOR.SheetInfo = Me.SheetInfos
        Dim parts() As ITELDATOR.PartsInfo = Me.PartsInfos
        Dim title As String = My.Resources.ModuleProgramText
        If _ProgramForm IsNot Nothing Then title = _ProgramForm.Text
        If sheets Is Nothing Then sheets = New ITELDATOR.SheetInfo() {}
        If parts Is Nothing Then parts = New ITELDATOR.PartsInfo() {}

        Dim errs() As ErrList = CheckProgram(_ControlFunc, sheets, parts)
        Dim hasErr As Boolean = False
        Dim hasWarn As Boolean = False
        For Each el As ErrList In errs
            ' A row counts as an error only by its "E_" prefix; every other row counts as a
            ' warning.
            If el.State.ToString.StartsWith("E_") Then hasErr = True Else hasWarn = True
        Next
        ' NoError starts from the rule rows, so a program with only warnings reports False. A
        ' compile failure also sets it to False below.
        NoError = (errs.Length = 0)

        Select Case CheckType
            Case ITELDATOR.ModiChkType.PgErrChk
                ' PgErrChk always returns True, even when errors exist, and the compile check runs
                ' whatever the rule check found.
                If errs.Length > 0 Then ShowErrList(errs)
                If Not CompileCheck(sheets, parts) Then
                    NoError = False
                    RaiseEvent ShowCompileErrorList(IYSS_Host.ProgramType.Modules)
                End If
                Return True

            Case ITELDATOR.ModiChkType.Download
                ' For a download, errors block it outright without asking, and the list is shown.
                If hasErr Then
                    MsgBox(My.Resources.MSG_EXIST_ERR_DOWNLOAD, MsgBoxStyle.Exclamation, title)
                    ShowErrList(errs)
                    Return False
                End If
                If hasWarn Then
                    ' Answering Yes to the warning prompt continues to the compile check. Any
                    ' other answer shows the list and stops.
                    If MsgBox(My.Resources.MSG_EXIST_WORNING_DOWNLOAD, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, title) <> MsgBoxResult.Yes Then
                        ShowErrList(errs)
                        Return False
                    End If
                End If
                If Not CompileCheck(sheets, parts) Then
                    NoError = False
                    RaiseEvent ShowCompileErrorList(IYSS_Host.ProgramType.Modules)
                    Return False
                End If
                Return True

            ' This branch covers FileSave, PreFilePath and any other check type. Here Yes means
            ' "show me the list" and stops the save, while No carries on.
            Case Else
                If errs.Length > 0 Then
                    If MsgBox(My.Resources.MSG_EXIST_ERR_WORNING, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, title) = MsgBoxResult.Yes Then
                        ShowErrList(errs)
                        Return False
                    End If
                End If
                If Not CompileCheck(sheets, parts) Then
                    NoError = False
                    ' Yes shows the host's compile error list and stops. No lets the save go ahead
                    ' despite the compile errors.
                    If MsgBox(My.Resources.MSG_COMPILEERROR, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, title) = MsgBoxResult.Yes Then
                        RaiseEvent ShowCompileErrorList(IYSS_Host.ProgramType.Modules)
                        Return False
                    End If
                End If
                ' Before the host's save (PreFilePath) the user program name is taken from the host, asked when none is set.
                If CheckType = ITELDATOR.ModiChkType.PreFilePath Then Return _Host.Check_Userprogramname(_UserProgramname)
                Return True
        End Select
    End Function

    ''' <summary>変換したテキストをホスト経由でコンパイルする。エラーなしでTrue（一覧は呼び出し側が出す）</summary>
    Private Function CompileCheck(ByVal sheets() As ITELDATOR.SheetInfo, ByVal parts() As ITELDATOR.PartsInfo) As Boolean
        ' The compile check compiles the text built from the same data the rules were checked on,
        ' using the compiler version set by the host.
        Dim text As String = CreateTextProgram(sheets, parts, _COMP_VER)
        Dim existError As Boolean = False
        ' existError is filled in only by the host's handler. With no handler attached it stays
        ' False and the compile check passes.
        RaiseEvent TextProgramDataCompileCheck(New String() {text}, _InputMode, existError, IGARVOVEX.ProgramKind.Moduleprogram, _COMP_VER)
        Return Not existError
    End Function

    Private Sub ShowErrList(ByVal errs() As ErrList)
        ' One list window is reused. A new one is made only when none exists or the old one has
        ' been disposed.
        If _ErrListForm Is Nothing OrElse _ErrListForm.IsDisposed Then
            _ErrListForm = New ProgramErrListForm
            _ErrListForm.MdiParent = _Host.MainForm
        End If
        _ErrListForm.MyOwner = Me
        _ErrListForm.ErrList = errs
        _ErrListForm.Show()
        _ErrListForm.Activate()
    End Sub

    ''' <summary>Program rules that give the ErrState rows.</summary>
    Friend Function CheckProgram(ByVal cf As IYSS_Host.ControlFunction, ByVal sheets() As ITELDATOR.SheetInfo, ByVal parts() As ITELDATOR.PartsInfo) As ErrList()
        Dim list As New List(Of ErrList)
        Dim byID As New Dictionary(Of Integer, ITELDATOR.PartsInfo)
        ' When two parts share an ID, the first one in the array is the one that can be looked up.
        For Each p As ITELDATOR.PartsInfo In parts
            If Not byID.ContainsKey(p.PartsID) Then byID.Add(p.PartsID, p)
        Next

        ' データ容量
        If _MAX_FileSize > 0 Then
            Dim zp() As Byte = _Host.GetCompressedBinaryData(cf, sheets, parts)
            If zp IsNot Nothing AndAlso zp.Length > _MAX_FileSize Then AddErr(list, ErrState.E_SizeOver, Nothing)
        End If

        ' 2バイト文字（ページタイトル）
        For Each s As ITELDATOR.SheetInfo In sheets
            If s.Title Is Nothing Then Continue For
            ' Each page title that is non-empty and fails IsHankaku gives its own E_DoubleByte
            ' row, with that page's index. Empty titles are skipped.
            For pg As Integer = 0 To s.Title.Length - 1
                If Not String.IsNullOrEmpty(s.Title(pg)) AndAlso Not _Host.IsHankaku(s.Title(pg)) Then
                    Dim t As New ITELDATOR.PartsInfo
                    t.SheetType = s.SheetType : t.SheetNO = s.SheetNo : t.PageIndex = pg : t.PartsID = -1
                    AddErr(list, ErrState.E_DoubleByte, t)
                End If
            Next
        Next

        Dim moduleCount As New Dictionary(Of String, Integer)
        Dim outputUse As New Dictionary(Of String, Integer)
        ' This collects every part ID used as an input or parameter anywhere in the program. -1
        ' marks an unconnected slot and is not collected.
        Dim usedAsSource As New HashSet(Of Integer)
        For Each p As ITELDATOR.PartsInfo In parts
            If p.PartsIDIn IsNot Nothing Then
                For Each id As Integer In p.PartsIDIn
                    If id <> -1 Then usedAsSource.Add(id)
                Next
            End If
            If p.PartsIDPara IsNot Nothing Then
                For Each id As Integer In p.PartsIDPara
                    If id <> -1 Then usedAsSource.Add(id)
                Next
            End If
        Next

        For Each p As ITELDATOR.PartsInfo In parts
            Select Case p.PartsType
                Case ITELDATOR.TypePartsInfo.TypeComment
                    If Not String.IsNullOrEmpty(p.Data) AndAlso Not _Host.IsHankaku(p.Data) Then AddErr(list, ErrState.E_DoubleByte, p)

                Case ITELDATOR.TypePartsInfo.TypeModule
                    Dim mi As ITELDATOR.ModuleInfo = _Host.GetModuleInfo(p.KeyName)
                    ' 制御モジュール
                    Dim ctl As IYSS_Host.ControlFunction = ProgramData.CheckControlBlock(p.KeyName)
                    ' A module with no control function is allowed everywhere. Otherwise it must
                    ' match the program's function, with one exception: a two-loop program also
                    ' accepts single-loop modules. A two-loop module in a single-loop program
                    ' gives E_CTLFunc.
                    If ctl <> IYSS_Host.ControlFunction.NoUseControl AndAlso ctl <> cf AndAlso Not (cf = IYSS_Host.ControlFunction.TwoLoopControl AndAlso ctl = IYSS_Host.ControlFunction.SingleLoopControl) Then
                        AddErr(list, ErrState.E_CTLFunc, p)
                    End If
                    ' 未接続の入力・パラメータ
                    If Not AllConnected(p.PartsIDIn, mi.iInput) OrElse Not AllConnected(p.PartsIDPara, mi.iParam) Then
                        AddErr(list, ErrState.E_NOSetting, p)
                    End If
                    ' 未定義のSUB/SSUB
                    Dim m As System.Text.RegularExpressions.Match = ProgramData.CheckSubProgram(p.KeyName)
                    If m.Success Then
                        ' Any group value other than "SUB" is taken as SSUB.
                        Dim st As ITELDATOR.TypeSheet = If(m.Groups("SheetType").Value = "SUB", ITELDATOR.TypeSheet.TypeSUB, ITELDATOR.TypeSheet.TypeSSUB)
                        ' The sheet number comes from the SheetNO group and is converted with
                        ' CInt.
                        Dim no As Integer = CInt(m.Groups("SheetNO").Value)
                        Dim found As Boolean = False
                        For Each s As ITELDATOR.SheetInfo In sheets
                            If s.SheetType = st AndAlso s.SheetNo = no Then found = True
                        Next
                        If Not found Then AddErr(list, ErrState.E_NODefine, p)
                        ' SSUBからSUBは呼べない / SUBの呼び出しはMAINから
                        If p.SheetType = ITELDATOR.TypeSheet.TypeSSUB AndAlso st = ITELDATOR.TypeSheet.TypeSUB Then AddErr(list, ErrState.E_PGM, p)
                    End If
                    ' 順序：入力元のモジュールが後に実行される
                    For Each id As Integer In Concat(p.PartsIDIn, p.PartsIDPara)
                        If id = -1 OrElse Not byID.ContainsKey(id) Then Continue For
                        Dim src As ITELDATOR.PartsInfo = byID(id)
                        If src.PartsType = ITELDATOR.TypePartsInfo.TypeModule AndAlso src.SheetType = p.SheetType AndAlso src.SheetNO = p.SheetNO AndAlso src.Order >= p.Order Then
                            AddErr(list, ErrState.E_PGMOrder, p)
                            Exit For
                        End If
                    Next
                    ' 使用数
                    Dim key As String = "" & p.KeyName
                    If moduleCount.ContainsKey(key) Then moduleCount(key) += 1 Else moduleCount.Add(key, 1)
                    ' The warning fires only when the count reaches exactly Limit + 1. With Limit
                    ' 4, the fifth use is flagged and later uses are not. A Limit of zero or less
                    ' means no limit.
                    If mi.Limit > 0 AndAlso moduleCount(key) = mi.Limit + 1 Then
                        ' The math variant applies when the module has a mark and its GroupID
                        ' contains "MATH" in any letter case.
                        If mi.sModuleMark IsNot Nothing AndAlso System.Text.RegularExpressions.Regex.IsMatch(mi.GroupID & "", "MATH", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                            AddErr(list, ErrState.W_LimitUseOverMathModule, p)
                        Else
                            AddErr(list, ErrState.W_ModuleOver, p)
                        End If
                    End If

                Case ITELDATOR.TypePartsInfo.TypeOutput, ITELDATOR.TypePartsInfo.TypeOutputEN
                    ' A plain output needs one connected input; an OutputEN output needs two.
                    Dim need As Integer = If(p.PartsType = ITELDATOR.TypePartsInfo.TypeOutput, 1, 2)
                    If Not AllConnected(p.PartsIDIn, need) Then AddErr(list, ErrState.E_NOSetting, p)
                    ' 同じ出力端子の重複
                    Dim key As String = p.SheetType.ToString & "/" & p.KeyName
                    If outputUse.ContainsKey(key) Then
                        outputUse(key) += 1
                        If outputUse(key) = 2 Then AddErr(list, ErrState.W_OUTTerminal, p)
                    Else
                        outputUse.Add(key, 1)
                    End If

                Case ITELDATOR.TypePartsInfo.TypeSUBOUT
                    ' A SUB OUT outside a SUB or SSUB sheet is an error. An unconnected SUB OUT on
                    ' the right kind of sheet is only a warning.
                    If p.SheetType <> ITELDATOR.TypeSheet.TypeSUB AndAlso p.SheetType <> ITELDATOR.TypeSheet.TypeSSUB Then
                        AddErr(list, ErrState.E_SUBOUT, p)
                    ElseIf Not AllConnected(p.PartsIDIn, 1) Then
                        AddErr(list, ErrState.W_NOSetting_SUBOUT, p)
                    End If

                Case ITELDATOR.TypePartsInfo.TypeInput
                    ' SUB/SSUBの入力端子が使われていない
                    If (p.SheetType = ITELDATOR.TypeSheet.TypeSUB OrElse p.SheetType = ITELDATOR.TypeSheet.TypeSSUB) AndAlso Not usedAsSource.Contains(p.PartsID) Then
                        AddErr(list, ErrState.W_SUB_SSUB, p)
                    End If
            End Select
        Next

        ' SUB OUT の数（SUB/SSUBシートごとに1つまで）
        Dim subOut As New Dictionary(Of String, Integer)
        For Each p As ITELDATOR.PartsInfo In parts
            If p.PartsType <> ITELDATOR.TypePartsInfo.TypeSUBOUT Then Continue For
            ' The key joins the sheet type name and sheet number, for example "TypeSUB" and 3 give
            ' "TypeSUB3". The second and every later SUB OUT on that sheet gets E_SUBOUT. A SUB
            ' OUT on MAIN is counted too, so it can also get a second E_SUBOUT here.
            Dim key As String = p.SheetType.ToString & p.SheetNO.ToString
            If subOut.ContainsKey(key) Then
                AddErr(list, ErrState.E_SUBOUT, p)
            Else
                subOut.Add(key, 1)
            End If
        Next

        ' 警告を除外
        If _CancelProgramWarningCheck Then list.RemoveAll(Function(x) x.State.ToString.StartsWith("W_"))

        ' 一覧の上限
        If list.Count > MAX_ERRLIST Then
            list.RemoveRange(MAX_ERRLIST, list.Count - MAX_ERRLIST)
            AddErr(list, ErrState.W_ERR_WAR_OVER, Nothing)
        End If
        Return list.ToArray
    End Function

    Private Shared Sub AddErr(ByVal list As List(Of ErrList), ByVal state As ErrState, ByVal p As ITELDATOR.PartsInfo)
        Dim e As New ErrList
        e.State = state
        e.PartsInfoData = p
        list.Add(e)
    End Sub

    ''' <summary>
    ''' When count is 0, the result is True. When ids is Nothing or shorter than count, the result
    ''' is False. For example, {3, -1} gives False for count 2 and True for count 1.
    ''' </summary>
    Private Shared Function AllConnected(ByVal ids() As Integer, ByVal count As Integer) As Boolean
        For i As Integer = 0 To count - 1
            If ids Is Nothing OrElse i > ids.Length - 1 OrElse ids(i) = -1 Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Inputs come first and then parameters. This order is the order of the LD lines in the text
    ''' program and of the order check.
    ''' </summary>
    Private Shared Function Concat(ByVal a() As Integer, ByVal b() As Integer) As Integer()
        Dim l As New List(Of Integer)
        If a IsNot Nothing Then l.AddRange(a)
        If b IsNot Nothing Then l.AddRange(b)
        Return l.ToArray
    End Function
#End Region

#Region "テキストプログラム変換"
    ''' <summary>
    ''' Turns the module program into the text the compiler reads as a module program: the MAIN
    ''' sheet in execution order, END, then one "SUB @name ... RTN" block per SUB, SSUB and CSCPR
    ''' sheet, and SIMPR last. Each module loads its connected inputs and parameters (LD), runs its
    ''' step texts and stores its result in its output register (ST); each output part loads its
    ''' source and stores it in its register; SUB OUT leaves its source on the stack for RTN.
    ''' </summary>
    Public Function CreateTextProgram(ByVal SheetInf() As ITELDATOR.SheetInfo, ByVal Partsinf() As ITELDATOR.PartsInfo, ByVal COMP_VER As String) As String Implements ITELDATOR.CreateTextProgram
        Dim sb As New System.Text.StringBuilder
        If SheetInf Is Nothing Then SheetInf = New ITELDATOR.SheetInfo() {}
        If Partsinf Is Nothing Then Partsinf = New ITELDATOR.PartsInfo() {}

        Dim sorted() As ITELDATOR.PartsInfo = Nothing
        Dim keyNames As Hashtable = Nothing
        If Partsinf.Length > 0 Then
            ' The host returns a table from part ID to output key name, and may fill sorted with
            ' the execution order. If sorted stays Nothing, the parts keep their array order.
            keyNames = _Host.GetModuleKeyName(Partsinf, sorted)
        End If
        If sorted Is Nothing Then sorted = Partsinf
        If keyNames Is Nothing Then keyNames = New Hashtable
        Dim byID As New Dictionary(Of Integer, ITELDATOR.PartsInfo)
        For Each p As ITELDATOR.PartsInfo In sorted
            If Not byID.ContainsKey(p.PartsID) Then byID.Add(p.PartsID, p)
        Next

        Dim order() As ITELDATOR.TypeSheet = {ITELDATOR.TypeSheet.TypeMAIN, ITELDATOR.TypeSheet.TypeSUB, ITELDATOR.TypeSheet.TypeSSUB, ITELDATOR.TypeSheet.TypeCSCPR, ITELDATOR.TypeSheet.TypeSIMPR}
        For Each st As ITELDATOR.TypeSheet In order
            Dim nos As New List(Of Integer)
            For Each s As ITELDATOR.SheetInfo In SheetInf
                ' Sheet numbers are made unique and sorted numerically, so SUB 2 is emitted before
                ' SUB 10.
                If s.SheetType = st AndAlso Not nos.Contains(s.SheetNo) Then nos.Add(s.SheetNo)
            Next
            nos.Sort()
            For Each no As Integer In nos
                ' The header label matches the GOSUB target built in AppendParts; for example,
                ' SSUB sheet 3 gives "SUB @SSUB3". SIMPR has no number.
                If st <> ITELDATOR.TypeSheet.TypeMAIN Then sb.Append("SUB @" & SubName(st, no)).Append(vbLf)
                For Each p As ITELDATOR.PartsInfo In sorted
                    ' Parts with a negative page index are not emitted.
                    If p.SheetType <> st OrElse p.SheetNO <> no OrElse p.PageIndex < 0 Then Continue For
                    AppendParts(sb, p, byID, keyNames)
                Next
                If st = ITELDATOR.TypeSheet.TypeMAIN Then sb.Append("END").Append(vbLf) Else sb.Append("RTN").Append(vbLf)
            Next
            ' This guarantees an END even when there is no MAIN sheet, so subroutines always
            ' follow it. With no sheets at all, the text is just "END" followed by a line feed.
            If st = ITELDATOR.TypeSheet.TypeMAIN AndAlso nos.Count = 0 Then sb.Append("END").Append(vbLf)
        Next
        Return sb.ToString
    End Function

    Private Shared Function SubName(ByVal st As ITELDATOR.TypeSheet, ByVal no As Integer) As String
        Select Case st
            Case ITELDATOR.TypeSheet.TypeSUB
                Return "SUB" & no.ToString
            Case ITELDATOR.TypeSheet.TypeSSUB
                Return "SSUB" & no.ToString
            Case ITELDATOR.TypeSheet.TypeCSCPR
                Return "CSCPR" & no.ToString
            ' SIMPR, and any sheet type not listed above, gets the fixed name "SIMPR".
            Case Else
                Return "SIMPR"
        End Select
    End Function

    Private Sub AppendParts(ByVal sb As System.Text.StringBuilder, ByVal p As ITELDATOR.PartsInfo, ByVal byID As Dictionary(Of Integer, ITELDATOR.PartsInfo), ByVal keyNames As Hashtable)
        Select Case p.PartsType
            Case ITELDATOR.TypePartsInfo.TypeModule
                For Each id As Integer In Concat(p.PartsIDIn, p.PartsIDPara)
                    ' An unconnected (-1) or unknown ID gives an empty mark and no LD line. A
                    ' module can therefore get fewer loads than it has slots.
                    Dim mark As String = SourceMark(id, byID, keyNames)
                    If mark <> "" Then sb.Append("LD " & mark).Append(vbLf)
                Next
                Dim m As System.Text.RegularExpressions.Match = ProgramData.CheckSubProgram("" & p.KeyName)
                If m.Success Then
                    Dim cmd As String = "GOSUB"
                    ' A call name that starts with IF becomes GIFSUB and one that starts with GT
                    ' becomes GGTSUB; otherwise the command is GOSUB. The target label is built
                    ' like the SUB header, for example "@SUB2".
                    If m.Groups("Name").Value.StartsWith("IF") Then cmd = "GIFSUB"
                    If m.Groups("Name").Value.StartsWith("GT") Then cmd = "GGTSUB"
                    sb.Append(cmd & " @" & m.Groups("SheetType").Value & m.Groups("SheetNO").Value).Append(vbLf)
                Else
                    Dim mi As ITELDATOR.ModuleInfo = _Host.GetModuleInfo(p.KeyName)
                    Dim n As Integer = 0
                    If mi.sStepText IsNot Nothing Then
                        For Each stepText As String In mi.sStepText
                            If String.IsNullOrEmpty(stepText) Then Continue For
                            sb.Append(stepText.Trim).Append(vbLf)
                            n += 1
                        Next
                    End If
                    ' A module with no non-empty step text is written as its key name alone.
                    If n = 0 Then sb.Append(p.KeyName).Append(vbLf)
                End If
                Dim outMark As String = ModuleOutMark(p.PartsID, keyNames)
                ' The store is written only when the host gave this module an output key name.
                If outMark <> "" Then sb.Append("ST " & outMark).Append(vbLf)

            Case ITELDATOR.TypePartsInfo.TypeOutput, ITELDATOR.TypePartsInfo.TypeOutputEN
                Dim ids() As Integer = p.PartsIDIn
                If ids Is Nothing Then Exit Sub
                ' At most one input (plain output) or two (OutputEN) are loaded, and fewer if the
                ' array is shorter. For example, OutputEN with {7} gives a single LD.
                For i As Integer = 0 To Math.Min(ids.Length, If(p.PartsType = ITELDATOR.TypePartsInfo.TypeOutput, 1, 2)) - 1
                    Dim mark As String = SourceMark(ids(i), byID, keyNames)
                    If mark <> "" Then sb.Append("LD " & mark).Append(vbLf)
                Next
                ' The output stores into the register named by its own key name.
                sb.Append("ST " & RegisterMark(p.KeyName)).Append(vbLf)

            Case ITELDATOR.TypePartsInfo.TypeSUBOUT
                ' Only the first input is loaded and nothing is stored. The value stays in place
                ' for the RTN that closes the sheet.
                If p.PartsIDIn IsNot Nothing AndAlso p.PartsIDIn.Length > 0 Then
                    Dim mark As String = SourceMark(p.PartsIDIn(0), byID, keyNames)
                    If mark <> "" Then sb.Append("LD " & mark).Append(vbLf)
                End If
        End Select
    End Sub

    Private Function SourceMark(ByVal id As Integer, ByVal byID As Dictionary(Of Integer, ITELDATOR.PartsInfo), ByVal keyNames As Hashtable) As String
        If id = -1 OrElse Not byID.ContainsKey(id) Then Return ""
        Dim src As ITELDATOR.PartsInfo = byID(id)
        ' A module source is read from its output register. Any other source, such as an input
        ' terminal, is read from the register of its own key name.
        If src.PartsType = ITELDATOR.TypePartsInfo.TypeModule Then Return ModuleOutMark(id, keyNames)
        Return RegisterMark(src.KeyName)
    End Function

    Private Function ModuleOutMark(ByVal id As Integer, ByVal keyNames As Hashtable) As String
        ' If the host assigned no key name to this module, the result is empty and no LD or ST is
        ' written.
        If Not keyNames.ContainsKey(id) Then Return ""
        Return RegisterMark(CStr(keyNames(id)))
    End Function

    Private Function RegisterMark(ByVal keyName As String) As String
        If String.IsNullOrEmpty(keyName) Then Return ""
        Dim reg As IYSS_Host.DRegisterInfo = _Host.GetDRegInfoByKeyname(keyName, _PARA_VER)
        ' The host's register mark for this parameter version is used when it has one; otherwise
        ' the key name itself is written.
        If String.IsNullOrEmpty(reg.sDRegMark) Then Return keyName
        Return reg.sDRegMark
    End Function
#End Region

#Region "パーツファイル"
    Private Sub _PartsWindow_PartsFileUse(ByVal PartsStruct As IYSS_Host.PartsStruct, ByVal FilePath As String, ByVal ComFlg As Boolean) Handles _PartsWindow.PartsFileUse
        ' The host reads the file and then calls ShowPartsProgramCheckForm back with its contents.
        RaiseEvent PartsFileRead(PartsStruct, FilePath, ComFlg)
    End Sub

    Private Sub _PartsWindow_ShowCommentWindow(ByVal Filename As String, ByVal Comment As String) Handles _PartsWindow.ShowCommentWindow
        ShowPartsCommentCheck(Filename, Comment)
    End Sub

    Private Sub ShowPartsCommentCheck(ByVal Filename As String, ByVal Comment As String)
        Dim f As New PartsCommentCheck
        f.SetPartsFileName = Filename
        f.SetPartsComment = Comment
        f.ShowDialog(_Host.MainForm)
        ' The dialog is disposed once its modal display ends.
        f.Dispose()
    End Sub

    ''' <summary>
    ''' The host has read a parts file. ComFlg: change its comment and save it again. Otherwise
    ''' show it read-only; the preview's "use" asks whether to add it to the open program.
    ''' </summary>
    Public Sub ShowPartsProgramCheckForm(ByVal SheetInfos() As ITELDATOR.SheetInfo, ByVal PartsInfos() As ITELDATOR.PartsInfo, ByVal Filename As String, ByVal PartsStruct As IYSS_Host.PartsStruct, ByVal ComFlg As Boolean) Implements ITELDATOR.ShowPartsProgramCheckForm
        ' These fields are stored before the branch. PartsCommentChanged, which runs while the
        ' modal comment dialog is open, and UsePartsFile both read them.
        _CheckPartsStruct = PartsStruct
        _CheckSheetInfos = SheetInfos
        _CheckPartsInfos = PartsInfos
        _CheckFilePath = Filename

        If ComFlg Then
            Dim f As New PartsCommentForm
            ' The dialog's CommentSet event saves the file. If the dialog closes without
            ' FormCloseFlg, the user is told that the comment was not changed.
            AddHandler f.CommentSet, AddressOf PartsCommentChanged
            f.SetComment = PartsStruct.Comment
            f.ShowDialog(_Host.MainForm)
            If Not f.FormCloseFlg Then MsgBox(My.Resources.Msg_Parts_Comment_Cancel, MsgBoxStyle.Information, My.Resources.ModuleProgramText)
            Exit Sub
        End If

        ' Only one preview is kept open; a new file replaces the old preview.
        If _CheckForm IsNot Nothing Then _CheckForm.Close()
        _Host.CursorSet = Cursors.WaitCursor
        ' The preview opens in monitor mode, so it only shows the parts.
        _CheckForm = New ModuleProgramCheck(ITELDATOR.ModuleWindowType.ModuleMonitorWindow, _ModuleWindow, _Host, _MaxComment, True)
        _CheckForm.MyOwner = Me
        _CheckForm.SheetInfos = SheetInfos
        _CheckForm.PartsInfos = PartsInfos
        _CheckForm.SetPartsFileName = Filename
        _CheckForm.SetPartsComment = PartsStruct.Comment
        _CheckForm.MdiParent = _Host.MainForm
        _CheckForm.Show()

        ' The user is asked about using the part as soon as the preview appears. With no editor
        ' open, nothing is asked.
        UsePartsFile()
    End Sub

    Private Sub PartsCommentChanged(ByVal Comment As String)
        ' The comment is changed on a copy of the stored structure, which is then saved with the
        ' parts file's own control function rather than the program's.
        Dim ps As IYSS_Host.PartsStruct = _CheckPartsStruct
        ps.Comment = Comment
        ' The name the host reported may not exist as given, so it is looked up in the parts
        ' folder.
        Dim path As String = FindPartsFile(_CheckFilePath)
        If path = "" Then
            MsgBox(My.Resources.Msg_Parts_CommentChange_Err, MsgBoxStyle.Exclamation, My.Resources.ModuleProgramText)
            Exit Sub
        End If
        RaiseEvent PartsFileSave(path, ps, _ControlFunc_PartsUse, _CheckSheetInfos, _CheckPartsInfos)
    End Sub

    ''' <summary>パーツフォルダの中からファイル名を探す</summary>
    Private Function FindPartsFile(ByVal fileName As String) As String
        If String.IsNullOrEmpty(fileName) Then Return ""
        If IO.File.Exists(fileName) Then Return fileName
        Dim root As String = _Host.PartsPath
        If String.IsNullOrEmpty(root) OrElse Not IO.Directory.Exists(root) Then Return ""
        ' This returns the first file of the same name anywhere below the parts folder, in
        ' whatever order GetFiles yields them.
        For Each f As String In IO.Directory.GetFiles(root, IO.Path.GetFileName(fileName), IO.SearchOption.AllDirectories)
            Return f
        Next
        Return ""
    End Function

    ''' <summary>確認中のパーツをプログラムで使う</summary>
    Private Sub UsePartsFile()
        If _ProgramForm Is Nothing Then Exit Sub
        ' A whole-program part replaces the open program. It needs a Yes to use it, and a second
        ' Yes if its control function differs. The function is switched through the property
        ' before UseParts, and the host then receives the new data.
        If _CheckPartsStruct.PartsKind = IYSS_Host.PartsKind.Program Then
            If MsgBox(My.Resources.MSG_PARTSUSE_ALL, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _ProgramForm.Text) <> MsgBoxResult.Yes Then Exit Sub
            If _ControlFunc_PartsUse <> _ControlFunc Then
                If MsgBox(My.Resources.MSG_CHGCONTROLMODE, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _ProgramForm.Text) <> MsgBoxResult.Yes Then Exit Sub
            End If
            If _CheckForm IsNot Nothing Then _CheckForm.Close()
            ControlFunc = _ControlFunc_PartsUse
            _ProgramForm.UseParts(_CheckSheetInfos, _CheckPartsInfos, _CheckPartsStruct.PartsKind, False)
            RaiseEvent ReplaceModulePartsData(_CheckSheetInfos, _CheckPartsInfos)
        Else
            ' Other kinds of part are added to the open program. The preview closes only when
            ' UseParts reports that the part was used.
            If _ProgramForm.UseParts(_CheckSheetInfos, _CheckPartsInfos, _CheckPartsStruct.PartsKind, True) Then
                If _CheckForm IsNot Nothing Then _CheckForm.Close()
            End If
        End If
    End Sub

    Private Sub _CheckForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles _CheckForm.FormClosed
        _CheckForm = Nothing
    End Sub

    Private Sub _CheckForm_ShowPartsCommentForm(ByVal FileName As String, ByVal Comment As String) Handles _CheckForm.ShowPartsCommentForm
        ShowPartsCommentCheck(FileName, Comment)
    End Sub
#End Region

#Region "印刷"
    Public Sub PrintInfoInit(ByVal sheetInfos() As ITELDATOR.SheetInfo, ByVal partsInfos() As ITELDATOR.PartsInfo) Implements ITELDATOR.PrintInfoInit
        ' Printing uses its own ProgramData, separate from the editor, and the cursor restarts at
        ' the first page of the first sheet.
        _PrintData = New ProgramData(_Host, True)
        _PrintData.SheetInfos = sheetInfos
        _PrintData.PartsInfos = partsInfos
        _PrintData.setObjectSize()
        _PrintLine = New ConnectorLine(_PrintData)
        _PrintSheetIndex = 0
        _PrintPageIndex = 0
    End Sub

    Public Sub PrintInfoInit() Implements ITELDATOR.PrintInfoInit
        ' The overload without arguments prints the live data, taken from the editor when it is
        ' open.
        PrintInfoInit(Me.SheetInfos, Me.PartsInfos)
    End Sub

    Public ReadOnly Property PrintInfoData(ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNO As Integer, ByVal pageIndex As Integer) As ITELDATOR.PrintInfo Implements ITELDATOR.PrintInfoData
        Get
            If _PrintData Is Nothing Then Return Nothing
            ' The sheet must be selected before PageCount is read, because the page count belongs
            ' to the selected sheet. A missing sheet or an out-of-range page gives Nothing.
            If Not _PrintData.SheetExists(sheetType, sheetNO) Then Return Nothing
            _PrintData.SheetSelect(sheetType, sheetNO)
            If pageIndex < 0 OrElse pageIndex >= _PrintData.PageCount Then Return Nothing
            _PrintData.PageSelectedIndex = pageIndex
            ' Connector lines are recalculated on every read for the selected page, so each call
            ' costs a full layout.
            _PrintLine.Calc(_PrintData)
            Return New ITELDATOR.PrintInfo(_PrintLine.prnPartsInfos, _PrintLine.prnWireInfos)
        End Get
    End Property

    Public ReadOnly Property PrintInfoData() As ITELDATOR.PrintInfo Implements ITELDATOR.PrintInfoData
        Get
            Dim sheets() As ITELDATOR.SheetInfo = PrintSheets()
            ' Once the cursor has run past the last sheet, Nothing is returned.
            If sheets Is Nothing OrElse _PrintSheetIndex >= sheets.Length Then Return Nothing
            Return PrintInfoData(sheets(_PrintSheetIndex).SheetType, sheets(_PrintSheetIndex).SheetNo, _PrintPageIndex)
        End Get
    End Property

    Private Function PrintSheets() As ITELDATOR.SheetInfo()
        If _PrintData Is Nothing Then Return Nothing
        Return _PrintData.SheetInfos
    End Function

    Public Function PrintInfoNext() As Boolean Implements ITELDATOR.PrintInfoNext
        Dim sheets() As ITELDATOR.SheetInfo = PrintSheets()
        If sheets Is Nothing OrElse sheets.Length = 0 Then Return False
        ' The page count is the length of the sheet's Title array, or 1 when it is Nothing. For
        ' example, with sheet A having 2 titles and sheet B having none, the cursor moves (0,0) to
        ' (0,1) to (1,0), and the next call returns False.
        Dim pages As Integer = If(sheets(_PrintSheetIndex).Title Is Nothing, 1, sheets(_PrintSheetIndex).Title.Length)
        If _PrintPageIndex + 1 < pages Then
            _PrintPageIndex += 1
            Return True
        End If
        If _PrintSheetIndex + 1 < sheets.Length Then
            _PrintSheetIndex += 1
            _PrintPageIndex = 0
            Return True
        End If
        Return False
    End Function

    Public Function PrintInfoPrev() As Boolean Implements ITELDATOR.PrintInfoPrev
        Dim sheets() As ITELDATOR.SheetInfo = PrintSheets()
        If sheets Is Nothing OrElse sheets.Length = 0 Then Return False
        If _PrintPageIndex > 0 Then
            _PrintPageIndex -= 1
            Return True
        End If
        If _PrintSheetIndex > 0 Then
            _PrintSheetIndex -= 1
            ' Moving back from a first page lands on the last page of the previous sheet, or on
            ' page 0 when that sheet has no titles.
            _PrintPageIndex = If(sheets(_PrintSheetIndex).Title Is Nothing, 0, sheets(_PrintSheetIndex).Title.Length - 1)
            Return True
        End If
        Return False
    End Function

    Public Sub PrintInfoFree() Implements ITELDATOR.PrintInfoFree
        ' After this, PrintInfoData returns Nothing and PrintInfoNext and PrintInfoPrev return
        ' False until PrintInfoInit is called again.
        _PrintData = Nothing
        _PrintLine = Nothing
        _PrintSheetIndex = 0
        _PrintPageIndex = 0
    End Sub
#End Region

End Class
