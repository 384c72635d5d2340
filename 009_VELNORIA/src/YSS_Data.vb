' Holds the state of one open program document: file name, system data, text program lines, event
' data, data sheet, parameters and module sheet and parts tables, plus flags for upload, new
' program and debug or password checks. Most setters of document content also raise Modified,
' while FileName clears it, so the flag tracks unsaved changes since the last load or save.
' Initialize, run by the constructor, rebuilds every table with defaults taken from resources and
' the current locale and then clears Modified and Upload. Clone builds a fresh instance through
' the same setters and copies Modified last.
Imports YSSAddin

Public Class YSS_Data

    ''' <summary>
    ''' Unsaved-change flag. It is raised by the SystemData, TextProgramData, ControlFunc,
    ''' InputMode, EventsData, DataSheetData and ParameterData setters, and cleared by the FileName
    ''' setter and at the end of Initialize.
    ''' </summary>
    Private _Modified As Boolean
    Private _Upload As Boolean
    Private _NewProgram As Boolean
    Private _FileName As String
    Private _SystemInfo As YSS_SystemData
    Private _ControlFunc As IYSS_Host.ControlFunction
    Private _TextProgramData() As String
    Private _InputMode As Boolean
    Private _eventdata As YSSAddin.ISOLRELIX.EventData
    Private _datasheet As YSSAddin.IELLEZA.DataSheetData
    Private _DebugPasswordCancel As Boolean
    Private _DebugRegister As Boolean
    Private _DebugModule As Boolean
    Private _Parameter() As YSSAddin.IELLEZA.Parameter
    Private _DownloadPasswordCheck As Boolean
    Private _CancelProgramWarningcheck As Boolean

    ''' <summary>
    ''' Module sheet and parts tables. Their setters leave Modified untouched, and
    ''' InitializeModuleData resets them.
    ''' </summary>
    Private _SheetInf() As YSSAddin.ITELDATOR.SheetInfo
    Private _PartsInf() As YSSAddin.ITELDATOR.PartsInfo

    Public Property Modified() As Boolean
        Get
            Return _Modified
        End Get
        Set(ByVal Value As Boolean)
            _Modified = Value
        End Set
    End Property

    Public Property Upload() As Boolean
        Get
            Return _Upload
        End Get
        Set(ByVal Value As Boolean)
            _Upload = Value
        End Set
    End Property

    Public Property NewProgram() As Boolean
        Get
            Return _NewProgram
        End Get
        Set(ByVal Value As Boolean)
            _NewProgram = Value
        End Set
    End Property

    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal Value As String)
            _FileName = Value
            ' Assigning a file name counts as a save or load point, so pending changes are
            ' forgotten even when the name is unchanged.
            Modified = False
        End Set
    End Property

    Public Property SystemData() As YSS_SystemData
        Get
            Return _SystemInfo
        End Get
        Set(ByVal Value As YSS_SystemData)
            _SystemInfo = Value
            Modified = True
        End Set
    End Property

    Public Property TextProgramData() As String()
        Get
            Return _TextProgramData
        End Get
        Set(ByVal Value As String())
            ' Copies element by element into a new array, so later edits to the caller's array do
            ' not reach this object. A Nothing value throws NullReferenceException at
            ' Value.Length.
            ReDim _TextProgramData(Value.Length - 1)
            Dim i As Integer
            For i = 0 To (Value.Length - 1)
                _TextProgramData(i) = Value(i)
            Next
            Modified = True
        End Set
    End Property

    Public Property ControlFunc() As IYSS_Host.ControlFunction
        Get
            Return _ControlFunc
        End Get
        Set(ByVal Value As IYSS_Host.ControlFunction)
            _ControlFunc = Value
            Modified = True
        End Set
    End Property

    Public Property InputMode() As Boolean
        Get
            Return _InputMode
        End Get
        Set(ByVal Value As Boolean)
            _InputMode = Value
            Modified = True
        End Set
    End Property

    Public Property EventsData() As YSSAddin.ISOLRELIX.EventData
        Get
            Return _eventdata
        End Get
        Set(ByVal value As YSSAddin.ISOLRELIX.EventData)
            _eventdata = value
            Modified = True
        End Set
    End Property

    Public Property DebugPasswordCancel() As Boolean
        Get
            Return _DebugPasswordCancel
        End Get
        Set(ByVal value As Boolean)
            _DebugPasswordCancel = value
        End Set
    End Property
    Public Property DebugRegister() As Boolean
        Get
            Return _DebugRegister
        End Get
        Set(ByVal value As Boolean)
            _DebugRegister = value
        End Set
    End Property
    Public Property DebugModule() As Boolean
        Get
            Return _DebugModule
        End Get
        Set(ByVal Value As Boolean)
            _DebugModule = Value
        End Set
    End Property

    Public Property DataSheetData() As YSSAddin.IELLEZA.DataSheetData
        Get
            Return _datasheet
        End Get
        Set(ByVal Value As YSSAddin.IELLEZA.DataSheetData)
            _datasheet = Value
            Me.Modified = True
        End Set
    End Property

    Public Property ParameterData() As YSSAddin.IELLEZA.Parameter()
        Get
            Return _Parameter
        End Get
        Set(ByVal Value As YSSAddin.IELLEZA.Parameter())
            _Parameter = Value
            Me.Modified = True
        End Set
    End Property

    Public Property Module_SheetInfo() As YSSAddin.ITELDATOR.SheetInfo()
        Get
            Return _SheetInf
        End Get
        Set(ByVal Value As YSSAddin.ITELDATOR.SheetInfo())
            ' Stores the caller's array itself, so changes to its elements show through this
            ' property.
            _SheetInf = Value
        End Set
    End Property
    Public Property Module_PartsInfo() As YSSAddin.ITELDATOR.PartsInfo()
        Get
            Return _PartsInf
        End Get
        Set(ByVal Value As YSSAddin.ITELDATOR.PartsInfo())
            _PartsInf = Value
        End Set
    End Property
    Public Property DownloadPasswordCheck() As Boolean
        Get
            Return _DownloadPasswordCheck
        End Get
        Set(ByVal Value As Boolean)
            _DownloadPasswordCheck = Value
        End Set
    End Property
    Public Property CancelProgramWarningcheck() As Boolean
        Get
            Return _CancelProgramWarningcheck
        End Get
        Set(ByVal Value As Boolean)
            _CancelProgramWarningcheck = Value
        End Set
    End Property


    Public Sub New()
        Initialize()
    End Sub

    ''' <summary>
    ''' Resets every part of the document to defaults. FileName is assigned through its setter and
    ''' InputMode through its setter, while most other fields are written directly. Modified is
    ''' forced back to False at the end.
    ''' </summary>
    Public Sub Initialize()

        FileName = ""
        _SystemInfo = New YSS_SystemData
        _ControlFunc = IYSS_Host.ControlFunction.NoUseControl
        InitializeTextData()

        '入力モード初期化
        Dim locale As New LocaleCheck()
        ' A DBCS-enabled locale starts with InputMode False. Any other locale starts with True.
        If locale.DbcsEnabled Then
            InputMode = False
        Else
            InputMode = True
        End If

        'イベント初期化
        _eventdata = Nothing
        _eventdata.Initialize()

        '言語初期化
        Select Case locale.GetLCIDToLanguage()
            Case Language.Japanese
                _eventdata.Language = YSSAddin.ISOLRELIX.EventLanguage.Japanese
            Case Language.English
                _eventdata.Language = YSSAddin.ISOLRELIX.EventLanguage.English
            ' Locales other than Japanese and English fall back to English event text.
            Case Else
                _eventdata.Language = YSSAddin.ISOLRELIX.EventLanguage.English
        End Select

        'データシート初期化
        _datasheet = Nothing
        ' Builds a data sheet of 15 file-info rows and 56 IO rows, each with two columns. Only
        ' column 0 of these rows is filled below. PPara gets 30 slots and KPara gets 100.
        ReDim _datasheet.FileInfo(14, 1)
        ReDim _datasheet.IO(55, 1)
        ReDim _datasheet.PPara(29)
        ReDim _datasheet.KPara(99)

        _datasheet.FileInfo(0, 0) = My.Resources.DEF_DATASHEET_FILEINFO1
        _datasheet.FileInfo(1, 0) = My.Resources.DEF_DATASHEET_FILEINFO2
        _datasheet.FileInfo(2, 0) = My.Resources.DEF_DATASHEET_FILEINFO3
        _datasheet.FileInfo(3, 0) = My.Resources.DEF_DATASHEET_FILEINFO4
        _datasheet.FileInfo(4, 0) = My.Resources.DEF_DATASHEET_FILEINFO5
        _datasheet.FileInfo(5, 0) = My.Resources.DEF_DATASHEET_FILEINFO6
        _datasheet.FileInfo(6, 0) = My.Resources.DEF_DATASHEET_FILEINFO7
        _datasheet.FileInfo(7, 0) = My.Resources.DEF_DATASHEET_FILEINFO8
        _datasheet.FileInfo(8, 0) = My.Resources.DEF_DATASHEET_FILEINFO9
        _datasheet.FileInfo(9, 0) = My.Resources.DEF_DATASHEET_FILEINFO10
        _datasheet.FileInfo(10, 0) = My.Resources.DEF_DATASHEET_FILEINFO11
        _datasheet.FileInfo(11, 0) = My.Resources.DEF_DATASHEET_FILEINFO12
        _datasheet.FileInfo(12, 0) = My.Resources.DEF_DATASHEET_FILEINFO13
        _datasheet.FileInfo(13, 0) = My.Resources.DEF_DATASHEET_FILEINFO14
        _datasheet.FileInfo(14, 0) = My.Resources.DEF_DATASHEET_FILEINFO15

        ' Fills the IO labels in four consecutive blocks: rows 0-7 are X1-X8, 8-13 are Y1-Y6,
        ' 14-23 are DI1-DI10 and 24-55 are DO1-DO32. Together they use all 56 rows.
        For c As Integer = 0 To 7
            _datasheet.IO(c, 0) = "X" & (c + 1).ToString
        Next c
        For c As Integer = 0 To 5
            _datasheet.IO(c + 8, 0) = "Y" & (c + 1).ToString
        Next c
        For c As Integer = 0 To 9
            _datasheet.IO(c + 14, 0) = "DI" & (c + 1).ToString
        Next c
        ' DO rows start at 24 (8 X + 6 Y + 10 DI). For example, c = 31 writes "DO32" into row 55,
        ' the last row of the array.
        For c As Integer = 0 To 31
            _datasheet.IO(c + 24, 0) = "DO" & (c + 1).ToString
        Next c


        'パラメータ初期化
        ReDim _Parameter(0)

        'モジュール基本データの初期化
        InitializeModuleData()

        DebugPasswordCancel = False
        DebugRegister = False
        DebugModule = False
        ' Needed because the InputMode setter above raised Modified. Without this line, a fresh
        ' document would report unsaved changes.
        Modified = False
        Upload = False

    End Sub

    ''' <summary>
    ''' Resets only the module part: marks the program as new, turns control off, and leaves one
    ''' main sheet numbered 0 titled "Title:". No parts are kept. It writes fields directly, so
    ''' Modified is not changed.
    ''' </summary>
    Public Sub InitializeModuleData()
        _NewProgram = True
        _ControlFunc = IYSS_Host.ControlFunction.NoUseControl

        ReDim _SheetInf(0)
        With _SheetInf(0)
            .SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeMAIN
            .SheetNo = 0
            ReDim .Title(0)
            .Title(0) = "Title:"
        End With

        _PartsInf = Nothing

        _CancelProgramWarningcheck = False

    End Sub

    ''' <summary>
    ''' Replaces the program text with a single line holding the default text resource.
    ''' </summary>
    Public Sub InitializeTextData()
        ReDim _TextProgramData(0)
        _TextProgramData(0) = My.Resources.TXT_Default_Data
    End Sub

    ''' <summary>
    ''' SystemData is copied through its own Clone, and TextProgramData is copied element by element
    ''' by its setter. The ParameterData, Module_SheetInfo and Module_PartsInfo arrays are shared
    ''' with the source.
    ''' </summary>
    Public Function Clone() As YSS_Data
        Dim obj As New YSS_Data
        obj.SystemData = SystemData.Clone
        obj.ControlFunc = ControlFunc
        ' DataSheetData and EventsData are assigned as they stand. Any arrays they hold are shared
        ' with this object.
        obj.DataSheetData = DataSheetData
        obj.DebugModule = DebugModule
        obj.DebugRegister = DebugRegister
        obj.EventsData = EventsData
        obj.FileName = FileName
        obj.InputMode = InputMode
        obj.Module_PartsInfo = Module_PartsInfo
        obj.Module_SheetInfo = Module_SheetInfo
        obj.ParameterData = ParameterData
        obj.TextProgramData = TextProgramData
        obj.CancelProgramWarningcheck = CancelProgramWarningcheck
        ' This must come after the FileName, InputMode, ParameterData and TextProgramData setters,
        ' which change Modified. Set earlier, the clone would lose the source's flag.
        obj.Modified = Modified
        Return obj
    End Function

End Class
