' Declares the contract for an add-in that converts older controller data into lists of parameter
' changes. There are three sources, named by Convert_Type: ROM images, YSS20 file sets and YS100
' uploads. The inputs of one member match the outputs of another. ChkRomType reports a RomType and
' a DataPosition that ConvYSS80Data accepts. ReadYSS20ConvFile returns PRGData and PARAData, which
' feed ConvYSS20Data, and HDData, PCmt and KCmt, which feed SetYSS20ToDataSheet. GetYSS20Type
' supplies the model and controller mode that ConvYSS20Data needs. Each Conv function returns
' Boolean and fills convParaList, textData and ControlMode by reference.
Option Strict On
Option Explicit On

Imports System
Imports System.Reflection.Assembly
Imports System.Math
Public Interface ITELDATEC
    'プロパティと関数の宣言
    ReadOnly Property Name() As String
    ReadOnly Property Version() As String
    ReadOnly Property Description() As String
    Property Host() As IYSS_Host
    Sub Run()

#Region "定数"

    ''' <summary>
    ''' The explicit values run from 0 to 8. ChkRomType's optional RomType parameter defaults to
    ''' SLPCA (0), and ConvYSS80Data takes a member of this enum to choose how to read the file
    ''' bytes.
    ''' </summary>
    Enum Rom_Type As Integer
        SLPCA = 0
        SLPCE = 1
        SLMCA = 2
        SLMCE = 3
        SCMS = 4
        SPLR = 5
        usp_special = 6                         'host only (VELNORIA)
        RelVer9_3n = 7                          'host only (VELNORIA)
        Rel_Vo_Ver2 = 8                         'host only (VELNORIA)
    End Enum


    ''' <summary>
    ''' None is 0, so a YS_Model variable that is never assigned reads as None. GetYSS20Type and
    ''' ConvYSS100Data both return a model through ByRef arguments.
    ''' </summary>
    Enum YS_Model As Integer
        None = 0
        YS1700 = 1
        YS1500 = 2
        YS1310_S1 = 3
        YS1350 = 4
        YS1360 = 5
        YS1310_S2 = 6
    End Enum

#Region "YS80 Rom から変換する際 の定数"
    'YS80 Rom から変換する際 の定数

    ''' <summary>
    ''' 機種別 制御による情報
    ''' </summary>
    ''' <remarks></remarks>
    Structure TS_PARACONV_TABLE
        Public old_name As String 'パラメータID (パラメータ名)
        Public pno As String 'パラメータ番号
        Public obj_address As UInt16 'パラメータObjコードアドレス
        Public obj_data As Byte 'パラメータObjコードデータ/UpDown数 (まだよくわからない)
        Public obd_type As TE_OBJ_TYPE 'パラメータObjコードType（１～１３）
        Public disp_type As TE_DISP_TYPE '表示タイプ
        Public dp As Byte '小数点位置
        Public low As Single 'データ範囲下限 1000->1
        Public high As Single 'データ範囲上限 1000->1
        Public init As Single 'Default Value 1000->1
        Public ena() As Boolean '機能別使用可・不可 該当機種か1，それ以外か0
        Public special As TE_SPECIAL_TYPE '特別な処理 DVゲインか何か

        ''' <summary>
        ''' Both constant groups run from 0 to 7, the same range as ena's indices. As a result,
        ''' YS100_PROG and YS80_SLPC_E share the value 0, as do YS100_SINGL and YS80_SLPC_A.
        ''' </summary>
        Public Const YS100_PROG As Integer = 0
        Public Const YS100_SINGL As Integer = 1
        Public Const YS100_CAS As Integer = 2
        Public Const YS100_SEL As Integer = 3
        Public Const YS100_YS131S1 As Integer = 4
        Public Const YS100_YS131S2 As Integer = 5
        Public Const YS100_YS135 As Integer = 6
        Public Const YS100_YS136 As Integer = 7
        Public Const YS80_SLPC_E As Integer = 0
        Public Const YS80_SLPC_A As Integer = 1
        Public Const YS80_DUMMY1 As Integer = 2
        Public Const YS80_DUMMY2 As Integer = 3
        Public Const YS80_DUMMY3 As Integer = 4
        Public Const YS80_DUMMY4 As Integer = 5
        Public Const YS80_DUMMY5 As Integer = 6
        Public Const YS80_DUMMY6 As Integer = 7

        ''' <summary>
        ''' Each of the eight byte flags becomes one Boolean in ena, and only the exact value 1
        ''' counts as True. For example, x_ena2 = 2 gives ena(2) = False, and x_ena2 = 1 gives True.
        ''' </summary>
        Public Sub New( _
        ByVal x_old_name As String, _
        ByVal x_pno As String, _
        ByVal x_obj_address As UInt16, _
        ByVal x_obj_data As Byte, _
        ByVal x_obd_type As TE_OBJ_TYPE, _
        ByVal x_disp_type As TE_DISP_TYPE, _
        ByVal x_dp As Byte, _
        ByVal x_low As Single, _
        ByVal x_high As Single, _
        ByVal x_init As Single, _
        ByVal x_ena0 As Byte, _
        ByVal x_ena1 As Byte, _
        ByVal x_ena2 As Byte, _
        ByVal x_ena3 As Byte, _
        ByVal x_ena4 As Byte, _
        ByVal x_ena5 As Byte, _
        ByVal x_ena6 As Byte, _
        ByVal x_ena7 As Byte, _
        ByVal x_special As TE_SPECIAL_TYPE)

            old_name = x_old_name
            pno = x_pno
            obj_address = x_obj_address
            obj_data = x_obj_data
            obd_type = x_obd_type
            disp_type = x_disp_type
            dp = x_dp
            low = x_low
            high = x_high
            init = x_init
            ' The array field starts as Nothing in a new structure, so it must be allocated here
            ' before indexing. ReDim ena(7) makes eight slots, 0 through 7. Each constructor call
            ' creates a new array, so two table rows never hold the same ena array.
            ReDim ena(7)
            ena(0) = (x_ena0 = 1)
            ena(1) = (x_ena1 = 1)
            ena(2) = (x_ena2 = 1)
            ena(3) = (x_ena3 = 1)
            ena(4) = (x_ena4 = 1)
            ena(5) = (x_ena5 = 1)
            ena(6) = (x_ena6 = 1)
            ena(7) = (x_ena7 = 1)
            special = x_special

        End Sub
    End Structure

    Enum TE_OBJ_TYPE As Integer
        type_BIT0
        type_BIT1
        type_BIT2
        type_BIT3
        type_BIT4
        type_BIT5
        type_YS1
        type_YS2
        type_YS3
        type_YS4
        type_INT1
        type_INT2
        type_INT3
        type_STR1
        type_STR2
        type_STR3
    End Enum

    Enum TE_DISP_TYPE As Integer
        type_NO_DISP
        type_LOOP1_EU
        type_LOOP1_EUS
        type_LOOP2_EU
        type_LOOP2_EUS
        type_P1_EU
        type_P2_EU
        type_P3_EU
        type_P4_EU
        type_P5_EU
        type_P6_EU
        type_P7_EU
        type_P8_EU
    End Enum

    Enum TE_SPECIAL_TYPE As Integer
        type_NO_SPECIAL
        type_CALCULUS
        type_WARNING
        type_YS80_START
        type_YS100_START
        type_CONTROL
        type_FEW_POINTS
        type_DInF_PARAMETER
        type_SCDV
    End Enum

    Structure TS_ENABLE

        ''' <summary>
        ''' Copies exactly the first eight bytes and keeps them as raw bytes, whereas
        ''' TS_PARACONV_TABLE turns its flags into Booleans. Bytes past index 7 are ignored. An
        ''' array shorter than eight elements raises IndexOutOfRangeException, and Nothing raises
        ''' NullReferenceException.
        ''' </summary>
        Public Sub New(ByVal x_ena() As Byte)
            ReDim ena(7)
            For idx As Integer = 0 To ena.Length - 1
                ena(idx) = x_ena(idx)
            Next
        End Sub

        Public ena() As Byte
    End Structure

    Structure TS_YS80CMD_TABLE

        ''' <summary>
        ''' Stores the three values exactly as given, with no range or null checks. A table built
        ''' from this structure depends on its callers to supply a matching opcode and argument
        ''' count.
        ''' </summary>
        Public Sub New( _
        ByVal x_OpeCode As Integer, _
        ByVal x_Args As Integer, _
        ByVal x_CommandMean As String)

            OpeCode = x_OpeCode
            Args = x_Args
            CommandMean = x_CommandMean

        End Sub

        Public OpeCode As Integer
        Public Args As Integer
        Public CommandMean As String

    End Structure
#End Region

#Region "YS100 Upload から変換する際 の定数"

    ''' <summary>
    ''' byteCount and byteData are separate fields, and nothing in the structure keeps the count
    ''' equal to the array length. Code that reads it should not assume they agree.
    ''' </summary>
    Structure YS100ReceiveData
        Public Command As String
        Public byteCount As Integer
        Public byteData() As Byte
        Public strData As String
    End Structure
#End Region
#End Region

#Region "変換用構造体"

    ''' <summary>
    ''' Holds a before-and-after pair of parameter name, raw data and display text for one
    ''' ParameterNo. chgResult, showFlg and setFlg carry the outcome that addConvertList_Result
    ''' records from a result value.
    ''' </summary>
    Structure ParameterChangeList
        Dim ParameterNo As Integer
        Dim beforePara As String
        Dim beforeData As String
        Dim beforeShowData As String
        Dim afterPara As String
        Dim afterData As String
        Dim afterShowData As String
        Dim chgResult As String
        Dim showFlg As Boolean
        Dim setFlg As Boolean
    End Structure

#End Region

#Region "変換ルーチン用列挙体"

    Enum Convert_Type As Integer
        YS80Rom
        YS20File
        YS100Upload
    End Enum

    ''' <summary>
    ''' No is 0, so an unassigned result reads as No, meaning no change.
    ''' </summary>
    Enum result As Integer
        No
        ChgPara
        ChgData
        ChgErr
    End Enum
#End Region

#Region "コンバート用関数"

    Function ReadYSSConvDataFile(ByVal FilePath As String) As Byte()
    Function ReadYSS20ConvFile(ByVal FilePath As String, ByRef HDData() As String, ByRef PCmt() As String, ByRef KCmt() As String, ByRef PRGData() As String, ByRef PARAData() As Byte) As Boolean
    ''' <summary>
    ''' DataPosition defaults to 0 when the caller omits it. The ByRef DataPosition from ChkRomType
    ''' is the matching value to pass here.
    ''' </summary>
    Function ConvYSS80Data(ByVal FileData As Byte(), ByVal ConvertType As Convert_Type, ByVal RomType As Rom_Type, ByRef convParaList() As ParameterChangeList, ByRef textData As String, ByRef ControlMode As IYSS_Host.ControlFunction, Optional ByVal DLLVer As String = "", Optional ByVal DataPosition As Integer = 0) As Boolean
    ''' <summary>
    ''' ParameterData and PRGData have the same types as the PARAData and PRGData outputs of
    ''' ReadYSS20ConvFile. Model and YSControl have the same types as the outputs of GetYSS20Type.
    ''' </summary>
    Function ConvYSS20Data(ByVal ConvertType As Convert_Type, ByVal Model As YS_Model, ByVal YSControl As IYSS_Host.ControllerModes, ByVal ParameterData() As Byte, ByVal PRGData() As String, ByRef convParaList() As ParameterChangeList, ByRef textData As String, ByRef ControlMode As IYSS_Host.ControlFunction, Optional ByVal DLLVer As String = "") As Boolean
    ''' <summary>
    ''' Unlike ConvYSS20Data, this function takes Model and YSControl ByRef, so they come back as
    ''' results of reading the upload, together with UserProgramName and Comm1.
    ''' </summary>
    Function ConvYSS100Data(ByVal ConvertType As Convert_Type, ByVal YS100Data() As Byte, ByRef Model As YS_Model, ByRef YSControl As IYSS_Host.ControllerModes, ByRef convParaList() As ParameterChangeList, ByRef textData As String, ByRef ControlMode As IYSS_Host.ControlFunction, ByRef UserProgramName As String, ByRef Comm1 As Integer, Optional ByVal DLLVer As String = "") As Boolean
    ''' <summary>
    ''' The Boolean result shows whether the file was recognised. The ByRef DataPosition and RomType
    ''' carry the detail that ConvYSS80Data needs.
    ''' </summary>
    Function ChkRomType(ByVal FilePath As String, ByRef DataPosition As Integer, Optional ByRef RomType As Rom_Type = Rom_Type.SLPCA) As Boolean
    Function addConvertList_Result(ByRef ConvertData As ParameterChangeList, ByVal result As result) As Boolean
    Function IsYSS20R104HD(ByVal LineData() As String) As Boolean
    Function GetYSS20_HD(ByVal Path As String, ByRef LineData() As String) As Boolean
    Function ExistYSS20FILES(ByVal Path As String) As Boolean
    Function SetYSS20ToDataSheet(ByRef DataSheet As IELLEZA.DataSheetData, ByVal HDData() As String, ByVal PCmt() As String, ByVal KCmt() As String) As Boolean
    Function GetYSS20Type(ByVal TypeAndControl As String, ByRef YS20Type As YS_Model, ByRef ControlMode As IYSS_Host.ControllerModes) As Boolean
    Function GetYSS20ProgramName(ByVal ObjData() As Byte, ByVal Model As YS_Model, ByVal ControlMode As IYSS_Host.ControllerModes) As String
    Sub CheckExistVDIR(ByRef convParaList() As ParameterChangeList, ByVal ParameterData() As IELLEZA.Parameter, ByVal convertType As Convert_Type, ByVal YSControl As IYSS_Host.ControllerModes, ByVal DLLVer As String) 'DV GAINがあるパラメータは、余弦があるかないか、本体内にあるかないか、あればそっちを優先的につかう処理
    Sub ShowYS100CommunicationForm()

    ''' <summary>
    ''' The event takes no arguments. Whatever data it leads to has to come back through other
    ''' members, such as ConvYSS100Data's YS100Data input.
    ''' </summary>
    Event getYS100Data()


#End Region

End Interface
