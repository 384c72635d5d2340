' Defines the contract between a host and a program-editing add-in that works on sheets of placed
' parts. The host opens windows through Run, forwards edit-menu commands and mode changes, and
' reads or replaces the sheet and parts arrays. The add-in asks the host for work through events:
' reading or saving parts files, compile checks, confirming module data and communication. Several
' of these events carry ByRef arguments that handlers fill in for the raiser. Print data comes
' from PrintInfoData, either for a given sheet and page or without arguments. The nested types
' describe sheet and part layout, print geometry, module definitions and option enums.
Option Strict On

Imports System.Drawing
Imports System.Windows.Forms

Public Interface ITELDATOR

    ReadOnly Property Name() As String
    ReadOnly Property Version() As String
    ReadOnly Property Description() As String
    Property Host() As IYSS_Host

    ''' <summary>
    ''' ウインドウ表示
    ''' </summary>
    Sub Run(ByVal WindowType As ModuleWindowType, ByVal ForceNew As ForceOpenType)
    ''' <summary>
    ''' IsRun and IsMonitorRun are separate flags, matching the two ModuleWindowType values that Run
    ''' can open.
    ''' </summary>
    ReadOnly Property IsRun() As Boolean
    ReadOnly Property IsMonitorRun() As Boolean
    Property IsActive() As Boolean

    'Edit chemenu
    Sub Cut()
    Sub Copy()
    Sub Paste()
    Sub Undo()
    Sub Redo()

    'Save event
    Sub Saved()


    '条件設定Form状態変化時イベント
    Sub DebugModule_Changed(ByVal DebugModule As Boolean)
    Sub ChangeInputMode(ByVal InputMode As Boolean)

    '印字用設定
    Sub PrintInfoInit(ByVal sheetInfos() As SheetInfo, ByVal partsInfos() As PartsInfo)
    Sub PrintInfoInit()
    ''' <summary>
    ''' Takes sheet type, sheet number and page index, the same three keys that locate a part in the
    ''' PartsInfo structure; the parameterless overload further down takes none of them.
    ''' </summary>
    ReadOnly Property PrintInfoData(ByVal sheetType As TypeSheet, ByVal sheetNO As Integer, ByVal pageIndex As Integer) As PrintInfo
    ''' <summary>
    ''' PrintInfoNext and PrintInfoPrev both return Boolean, so a caller can loop on the result.
    ''' </summary>
    Function PrintInfoNext() As Boolean
    Function PrintInfoPrev() As Boolean
    ReadOnly Property PrintInfoData() As PrintInfo
    Sub PrintInfoFree()

    ''' <summary>
    ''' Arrays passed ByVal still pass the reference, so a handler that changes elements changes the
    ''' raiser's SheetInfo and PartsInfo arrays.
    ''' </summary>
    Event ReplaceModulePartsData(ByVal SheetInfo() As SheetInfo, ByVal PartsInfo() As PartsInfo)

    'Fileopen
    Event PartsFileRead(ByVal PartsKind As IYSS_Host.PartsStruct, ByVal FilePath As String, ByVal Comflg As Boolean)
    Event PartsFileSave(ByVal Path As String, ByVal PartsStruct As IYSS_Host.PartsStruct, ByVal ControlFunc As IYSS_Host.ControlFunction, ByVal SheetInfos() As SheetInfo, ByVal PartsInfos() As PartsInfo)

    ''' <summary>
    ''' SaveOKflg and PartsFilePath are ByRef, so the handler returns both the outcome and the
    ''' chosen path to the raiser.
    ''' </summary>
    Event PartsSaveDialog(ByRef SaveOKflg As Boolean, ByRef PartsFilePath As String, ByVal PartsKind As IYSS_Host.PartsKind)


    '自律番号重複データ可否変更処理要求 → OpenNewFileフラグ消去原因
    Event ModuleDataFix(ByVal ControlFunc As IYSS_Host.ControlFunction, ByVal SheetInf() As SheetInfo, ByVal PartsInf() As PartsInfo, ByVal InputMode As Boolean, ByRef Success As Boolean)

    ''' <summary>
    ''' ExistError is ByRef: the handler reports whether the compile check found errors, and the
    ''' raiser reads it after RaiseEvent returns.
    ''' </summary>
    Event TextProgramDataCompileCheck(ByVal TextProgramData() As String, ByVal InputMode As Boolean, ByRef ExistError As Boolean, ByVal ProgrammingType As IGARVOVEX.ProgramKind, ByVal COMP_VER As String)
    Event ShowCompileErrorList(ByVal ProgramType As IYSS_Host.ProgramType)

    ''' <summary>
    ''' Sends both flags together, so a listener can update its Undo and Redo commands in a single
    ''' step.
    ''' </summary>
    Event ChangedUndoRedo(ByVal bCanUndo As Boolean, ByVal bCanRedo As Boolean)

    Event InitializeModuleData()

    Sub ShowPartsProgramCheckForm(ByVal SheetInfos() As SheetInfo, ByVal PartsInfos() As PartsInfo, ByVal Filename As String, ByVal PartsStruct As IYSS_Host.PartsStruct, ByVal ComFlg As Boolean)

    ''特殊部品に渡す設定情報
    Sub SetModuleInfo(ByVal TreeNode As TreeNode)

    Property ControlFunc() As IYSS_Host.ControlFunction
    Property InputMode() As Boolean

    ''' <summary>
    ''' Returns the control function, sheets and parts through ByRef arguments, together with a
    ''' FileSaved flag and a Boolean result.
    ''' </summary>
    Function GetWorkData(ByRef FileSaved As Boolean, ByRef ControlFunc As IYSS_Host.ControlFunction, ByRef SheetInf() As SheetInfo, ByRef PartsInf() As PartsInfo) As Boolean

    ''' <summary>
    ''' NoError is an optional ByRef parameter; when a caller omits it, VB passes a temporary
    ''' holding True, so the caller cannot see any value written to it.
    ''' </summary>
    Function ModifiedCheck(ByVal CheckType As ModiChkType, Optional ByRef NoError As Boolean = True) As Boolean

    Sub ActivateModuleProgram()

    'Create text program
    Property SheetInfos() As SheetInfo()
    Property PartsInfos() As PartsInfo()
    Property PARA_VER() As String
    Property COMP_VER() As String
    Property MAX_FileSize() As Integer
    ''' <summary>
    ''' Returns a PartsInfo array; the optional ByRef Modifyed, when supplied, lets the implementer
    ''' tell the caller whether anything changed.
    ''' </summary>
    Function CorrectPartsLocation(ByVal PartsInfos() As PartsInfo, ByVal SheetInfos() As SheetInfo, Optional ByRef Modifyed As Boolean = False) As PartsInfo()

    Property MaxByte_Comment() As Integer
    Property MaxComment() As Integer
    Property MaxByte_PageTitle() As Integer

    Property UserProgramname() As String
    Property ControlerStatus() As Integer

    '2213/09/30 ArtI:177
    Property CancelProgramWarningCheck() As Boolean
    Event ChangeProgramWarningcheck(ByVal CancelWarningcheck As Boolean)

    Property GetPartsProgramPath() As String
    ''' <summary>
    ''' Write-only, so a caller can set this value but never read it back through the interface.
    ''' </summary>
    WriteOnly Property SetControlFunc_PartsUse() As IYSS_Host.ControlFunction


    Event ChangeMonitorvalueType(ByVal MonitorType As IYSS_Host.MonitorType, ByVal MonitorvalueType As Boolean)
    Property MonitorvalueType() As Boolean

    ''' <summary>
    ''' Builds the text program from the given sheets and parts for the given compiler version,
    ''' returned as a single string.
    ''' </summary>
    Function CreateTextProgram(ByVal SheetInf() As SheetInfo, ByVal Partsinf() As PartsInfo, ByVal COMP_VER As String) As String

    'SMU     '開局情報　 
    Property CommSet() As IYSS_Host.uCommSet
    ''' <summary>
    ''' CommReturn brings replies in from the host, while the CommRequest event sends requests out;
    ''' together they form the communication round trip.
    ''' </summary>
    Sub CommReturn(ByVal CommReceive As IYSS_Host.uCommReceive)
    Event CommRequest(ByVal uCommRequest As IYSS_Host.uCommRequest)
    Property Activate_CommunicationForm() As Boolean

    '印刷関連
    Structure SheetInfo
        Dim SheetType As TypeSheet	'シートタイプ
        Dim SheetNo As Integer		    '何シート目か
        Dim Title() As String           'PUN,INP,PAA,FNC,SYS,DISP,DMON
        Dim SubName As String           'SUBプログラム名
    End Structure
    ''' <summary>
    ''' None is -1 and the rest follow implicitly from 0 to 4, which fixes the sheet order that
    ''' PartsInfo.CompareTo uses.
    ''' </summary>
    Enum TypeSheet
        None = -1
        TypeMAIN        'main
        TypeSUB         'sub
        TypeSSUB        'ssub
        TypeCSCPR       'CSC PR
        TypeSIMPR       'SIM PR
    End Enum
    ''' <summary>
    ''' The members after None take the implicit values 0 to 7; the values from 100 up are set
    ''' explicitly.
    ''' </summary>
    Enum TypePartsInfo
        None = -1
        TypeModule          'モジュール
        TypeInput           '変数入力
        TypeOutput          '変数出力(piblic)
        TypeOutputEN        '変数定数出力
        TypeSUBOUT          '変数出力(SUB)
        TypeComment         '注釈
        TypePagePrev        'ページ戻り
        TypePageNext        'ページ送り
        T_CALL = 100                'host only (VELNORIA)
        T_CALLP = 101               'host only (VELNORIA)
        e_TypeExtraction = 102      'host only (VELNORIA)
        e_TypeGeneral = 103         'host only (VELNORIA)
        e_TypeNone = 104            'host only (VELNORIA)
        e_TypeOther = 105           'host only (VELNORIA)
        e_TypeSubsequentOut = 106   'host only (VELNORIA)
    End Enum
    ''' <summary>
    ''' Implementing IComparable lets Array.Sort order a PartsInfo array by sheet type, then sheet
    ''' number, then Order.
    ''' </summary>
    Structure PartsInfo
        Implements IComparable
        Public SheetType As TypeSheet
        Public SheetNO As Integer
        Public PageIndex As Integer          '1シートで何ページ目か
        Public PartsID As Integer
        Public PartsType As TypePartsInfo
        Public Data As String
        Public KeyName As String
        Public Location As Point
        Public Size As Size
        Public Order As Integer
        Public BackColorARGB As Integer
        Public PartsIDIn() As Integer
        Public PartsIDPara() As Integer
        ''' <summary>
        ''' obj must be a boxed PartsInfo for the CType cast to succeed. PageIndex, PartsID and the
        ''' remaining fields play no part in the ordering.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Dim other As PartsInfo = CType(obj, PartsInfo)

            ' Enums compare by their underlying value, so None (-1) sorts first, then MAIN (0)
            ' through SIMPR (4).
            If Me.SheetType < other.SheetType Then Return -1
            If Me.SheetType > other.SheetType Then Return 1
            If Me.SheetNO < other.SheetNO Then Return -1
            If Me.SheetNO > other.SheetNO Then Return 1

            ' Only the sign matters: with equal sheet type and sheet number, Order 3 against Order
            ' 7 returns -4, so the first part sorts earlier.
            Return Me.Order - other.Order
        End Function
    End Structure
    ''' <summary>
    ''' Inside this class the name PartsInfo resolves to the nested class declared below, not the
    ''' outer structure, so the fields and the constructor use that nested type.
    ''' </summary>
    Class PrintInfo
        Private _PartsInfos() As PartsInfo
        Private _WireInfos() As WireInfo

        'コンストラクタ
        Public Sub New()
            ' ReDim to -1 gives zero-length arrays, so an instance built this way returns empty
            ' arrays from its properties rather than Nothing.
            ReDim _PartsInfos(-1)
            ReDim _WireInfos(-1)
        End Sub
        Public Sub New(ByVal partsInfos() As PartsInfo, ByVal wireInfos() As WireInfo)
            ReDim _PartsInfos(-1)
            ReDim _WireInfos(-1)
            ' The caller's array references replace the empty arrays just made; the arrays are
            ' shared, not copied, and a Nothing argument makes the property return Nothing.
            _PartsInfos = partsInfos
            _WireInfos = wireInfos
        End Sub

        ReadOnly Property PartsInfos() As PartsInfo()
            Get
                Return _PartsInfos
            End Get
        End Property

        ReadOnly Property WireInfos() As WireInfo()
            Get
                Return _WireInfos
            End Get
        End Property

        ''' <summary>
        ''' Holds print geometry as floating-point PointF and SizeF, colours as Color, and Order as
        ''' a String, unlike the Integer Order in the outer structure.
        ''' </summary>
        Class PartsInfo
            Public PartsID As Integer
            Public Location As PointF
            Public Size As SizeF
            Public Text As String
            Public SubName As String
            Public Input() As String
            Public Parameter() As String
            Public Output As String
            Public Order As String
            Public PartsType As TypePartsInfo
            Public ForeColor As Color
            Public BackColor As Color
        End Class

        Class WireInfo
            Public pos() As PointF
            Public dot As PointF
        End Class
    End Class


    ''' <summary>
    ''' Download, PgErrChk and FileSave take the values 0 to 2, and PreFilePath is explicitly 100.
    ''' </summary>
    Enum ModiChkType
        Download
        PgErrChk
        FileSave
        PreFilePath = 100   'host only (VELNORIA)
    End Enum


    ''' <summary>
    ''' Values 0 to 2 in the order listed.
    ''' </summary>
    Enum ForceOpenType
        Normal
        Force_ControlFunc
        Force_ProgramWin
    End Enum
    ''' <summary>
    ''' ModuleModuleWindow is not a member; ModuleMonitorWindow follows ProgramSettingWindow and
    ''' takes the value 1.
    ''' </summary>
    Enum ModuleWindowType
        ProgramSettingWindow = 0
        ModuleMonitorWindow
    End Enum

    Structure ModuleInfo
        Dim GroupID As String
        Dim sModuleName As String       'アイコンに表示される名称
        Dim sModuleMark As String       'ID
        Dim iInput As Integer           '入力数
        Dim iParam As Integer           'パラメータ数
        Dim iStep As Integer            '処理ステップ数
        Dim sStepText() As String       '処理名文書
        Dim sMin As String              '入力個数(minimum value)
        Dim sMax As String              '入力個数(Maximum value)
        Dim sA As String                'パラメータ指定可否の設定
        Dim sB As String
        Dim sC As String
        Dim sD As String
        Dim sE As String
        Dim sF As String
        Dim sG As String
        Dim sH As String
        Dim sJ As String

        Dim sAinfo As String            '詳細説明
        Dim sBinfo As String
        Dim sCinfo As String
        Dim sDinfo As String
        Dim sEinfo As String
        Dim sFinfo As String
        Dim sGinfo As String
        Dim sHinfo As String
        Dim sJinfo As String

        Dim Debug As Boolean            'デバック用か
        Dim OSSkip_1041 As Boolean      '1041デバック止め
        Dim Jump As Boolean             '飛び処理
        Dim Limit As Integer            '使用制限数

        ''' <summary>
        ''' Fills every field from its arguments in one call. STXT, sDBG, OS1041 and Jmp must not be
        ''' Nothing, since methods are called on them.
        ''' </summary>
        Sub setModuleInfo(ByVal gid As String, ByVal MNJ As String, ByVal MM As String, ByVal INP As Integer, ByVal PA As Integer, _
                    ByVal ST As Integer, ByVal STXT As String, _
                    ByVal MIN As String, ByVal MAX As String, ByVal A As String, ByVal B As String, _
                    ByVal C As String, ByVal D As String, _
                    ByVal E As String, ByVal F As String, _
                    ByVal G As String, ByVal H As String, _
                    ByVal J As String, ByVal sDBG As String, ByVal OS1041 As String, _
                    ByVal Jmp As String, ByVal Lmt As Integer, _
                    ByVal Ai As String, ByVal Bi As String, _
                    ByVal Ci As String, ByVal Di As String, ByVal Ei As String, _
                    ByVal Fi As String, ByVal Gi As String, ByVal Hi As String, ByVal Ji As String)

            ' A single comma is the only separator.
            Dim separators() As String = New String() {","}

            GroupID = gid
            sModuleName = MNJ
            sModuleMark = MM
            iInput = INP
            iParam = PA
            iStep = ST
            ' StringSplitOptions.None keeps empty entries, so "a,,b" yields three elements and an
            ' empty STXT yields one empty element.
            sStepText = STXT.Split(separators, StringSplitOptions.None)
            sMin = MIN
            sMax = MAX
            sA = A
            sB = B
            sC = C
            sD = D
            sE = E
            sF = F
            sG = G
            sH = H
            sJ = J

            ' Each flag becomes True only for the exact string "1"; "true", " 1" or "01" all give
            ' False.
            Debug = (sDBG.Equals("1"))
            OSSkip_1041 = (OS1041.Equals("1"))
            Jump = (Jmp.Equals("1"))
            Limit = Lmt

            sAinfo = Ai
            sBinfo = Bi
            sCinfo = Ci
            sDinfo = Di
            sEinfo = Ei
            sFinfo = Fi
            sGinfo = Gi
            sHinfo = Hi
            sJinfo = Ji
        End Sub
    End Structure

    Structure ParamData
        Dim KeyName As String       'キーデータとしての名称
        Dim ParamNo As Integer      'パラメータ番号
        Dim Ctl As String           '制御のカテゴリ
        Dim Mark As String          '名称
        Dim Line As Integer         'サイズ
        Dim Link As Boolean         'モジュールからのリンクか
    End Structure
End Interface
