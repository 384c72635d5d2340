''' <summary>
''' Defines how a host drives an add-in with two forms, a data sheet and a parameter-setting form:
''' it opens, activates and closes each one, forwards edit-menu commands and pushes or reads the
''' working data. The add-in reports confirmed edits back through DataSheetFix and ParameterDataFix.
''' Both events carry a ByRef FileSaved that a handler can set for the raiser to read. Data sheet
''' contents travel as DataSheetData, which copies its four arrays in and out. Parameter data nests
''' as Parameter groups holding DParameter entries, each of which holds ParameterInfo rows.
''' </summary>
Public Interface IELLEZA

#Region "プロパティ"
    ReadOnly Property Name() As String
    ReadOnly Property Version() As String
    ReadOnly Property Description() As String
    Property Host() As IYSS_Host
#End Region

#Region "編集メニュー"
    Sub Cut()
    Sub Copy()
    Sub Paste()
    Sub Undo()
    Sub Redo()

#End Region

#Region "データシート"

#Region "閉じるイベント"
    ''' <summary>
    ''' FormType tells which of the two forms the save concerns, using the SavedType values declared
    ''' further down.
    ''' </summary>
    Sub Saved(ByVal FormType As SavedType)
#End Region

#Region "プロパティ"
    '前提条件
    Sub ChangeInputMode(ByVal InputMode As Boolean)

    'Form状態種別
    Property DataSheet() As DataSheetData
    ReadOnly Property IsDataSheetRun() As Boolean
    Property IsDataSheetActive() As Boolean

    Property MAX_FileSize() As Integer
#End Region

#Region "イベント"
    ''' <summary>
    ''' Because FileSaved is ByRef, a handler can write it and the raiser reads it back after
    ''' RaiseEvent; with several handlers, the raiser sees the value left by the last one to run.
    ''' </summary>
    Event DataSheetFix(ByVal DataSheet As DataSheetData, ByRef FileSaved As Boolean)
#End Region

#Region "実行"
    Sub ShowDataSheetForm(ByVal DefaultPage As DataSheetDefaultPage)
    Sub CloseDataSheetForm(Optional ByVal blnForce As Boolean = False)
    Sub ActivateDataSheet()
    Function GetWorkData_DS(ByRef FileSaved As Boolean) As DataSheetData

#End Region

    Function ModifiedCheck(ByVal IsDownload As Boolean, ByVal MsgTitle As String) As Boolean



    ''' <summary>
    ''' Members take the implicit values 0 to 3 in the order listed.
    ''' </summary>
    Enum DataSheetDefaultPage
        FileInformation
        IOComment
        PParameterComment
        KParameterComment
    End Enum

    Structure DataSheetData
        Dim FileInfo(,) As String
        Dim IO(,) As String
        Dim PPara() As String
        Dim KPara() As String


        ''' <summary>
        ''' Copies element by element into this instance's existing arrays, using their own bounds
        ''' as loop limits, so all four fields must already be allocated and each source array must
        ''' be at least as large in every dimension.
        ''' </summary>
        Public Sub SetData(ByVal strFileInfo(,) As String, ByVal strIO(,) As String, ByVal strPPara() As String, ByVal strKPara() As String, ByVal blnStartFlg As Boolean)
            Dim R As Integer, C As Integer

            For R = 0 To UBound(FileInfo, 1)
                For C = 0 To UBound(FileInfo, 2)
                    FileInfo(R, C) = strFileInfo(R, C)
                Next
            Next
            For R = 0 To UBound(IO, 1)
                For C = 0 To UBound(IO, 2)
                    IO(R, C) = strIO(R, C)
                Next
            Next
            For R = 0 To UBound(PPara)
                PPara(R) = strPPara(R)
            Next
            For C = 0 To UBound(KPara)
                KPara(C) = strKPara(C)
            Next
        End Sub

        ''' <summary>
        ''' Allocates fresh output arrays of fixed size, replacing whatever the caller passed in,
        ''' then copies this instance's values into them; the loops run to this instance's bounds,
        ''' so its arrays must fit within those sizes, and any slots past them stay Nothing.
        ''' </summary>
        Public Sub GetData(ByRef strFileInfo(,) As String, ByRef strIO(,) As String, ByRef strPPara() As String, ByRef strKPara() As String, ByVal blnStartFlg As Boolean)
            Dim R As Integer, C As Integer

            ' ReDim takes upper bounds, so these four calls give 15 by 2, 40 by 2, 30 and 100
            ' elements.
            ReDim strFileInfo(14, 1)    'PG_INFO.dll DAT_STR readinf関数の定義で create する
            ReDim strIO(39, 1)    'PG_INFO.dll DAT_STR readinf関数の定義で create する
            ReDim strPPara(29)    'PG_INFO.dll DAT_STR readinf関数の定義で create する
            ReDim strKPara(99)    'PG_INFO.dll DAT_STR readinf関数の定義で create する
            For R = 0 To UBound(FileInfo, 1)
                For C = 0 To UBound(FileInfo, 2)
                    strFileInfo(R, C) = FileInfo(R, C)
                Next
            Next
            For R = 0 To UBound(IO, 1)
                For C = 0 To UBound(IO, 2)
                    strIO(R, C) = IO(R, C)
                Next
            Next
            For R = 0 To UBound(PPara)
                strPPara(R) = PPara(R)
            Next
            For C = 0 To UBound(KPara)
                strKPara(C) = KPara(C)
            Next
        End Sub
    End Structure
#End Region

#Region "パラメータ設定"


#Region "イベント"
    ''' <summary>
    ''' ModifiedCancel is passed by value and only informs handlers, while FileSaved is ByRef and
    ''' can be set by a handler for the raiser to read.
    ''' </summary>
    Event ParameterDataFix(ByVal Parameter As Parameter(), ByRef FileSaved As Boolean, ByVal ModifiedCancel As Boolean)
#End Region

#Region "実行"
    Sub ShowParameterForm()
    Sub CloseParameterForm(Optional ByVal blnForce As Boolean = False)
    Sub SetWorkData()

    Function GetBeforeEditData() As Parameter()
#End Region

#Region "状態"
    Property USE_PARA_VER() As String
    Property ParameterData() As Parameter()
    ReadOnly Property IsParameterRun() As Boolean
    Property IsParameterActive() As Boolean

    Property Model() As IYSS_Host.YS_Model
    Property ControllerMode() As IYSS_Host.ControllerModes

#End Region

    Structure ParameterInfo
        Dim ParaKeyName As String               'タグ名
        Dim ParaNo As Integer                   'パラメータ番号
        Dim ParaMark As String                  'パラメータマーク
        Dim ParaDispName As String              'リストボックスに表示される名称
        Dim ParaUnit As String                  '表示単位
        Dim ParaData As String                  'データ
        Dim Attr As Integer                     '0:変更可 1:中止変更可 10:デバックON変更のみ可 11:デバックOFF変更のみ可
        Dim DispAttr As Integer                 '0:非表示     1,2:表示
        Dim ParaUpper As String                 '上限（デフォルト値）
        Dim ParaType As IYSS_Host.TE_PARA_TYPE	'パラメータタイプ(定数)	
        Dim ParaNumSelect As Integer            '選択数
        Dim ParaMaxByteLength As Integer		'文字数制限（NAMEパラメータの場合のみNULL以外の値となる）
        Dim ParaLower As String                 '下限
        Dim ParaDecimalPoint As Integer         '小数点以下桁数
        Dim ParaComboItems() As String			'コンボボックスアイテム（NEW）
    End Structure
    Enum SavedType
        DataSheetForm
        ParameterForm
    End Enum


    ''' <summary>
    ''' Parameter data is a three-level tree: each Parameter is a group, its ParaDisp entries are
    ''' display items, and each item's ParaInfo array holds the rows listed under it.
    ''' </summary>
    Structure Parameter				'TYPE_PAR
        Dim GroupIndex As Integer   'グループ
        Dim GroupName As String     'グループ名称
        Dim ParaDisp() As DParameter
    End Structure

    Structure DParameter			'TYPE_Para
        Dim DispNo As Integer           '表示番号
        Dim DispName As String          '表示名称
        Dim ParaInfo() As ParameterInfo  '一覧表示データ
    End Structure

#End Region

End Interface
