''' <summary>
''' Shared constants plus one version check for the project. The PNO_ constants are key strings, and
''' only the three PNO_E_ constants hold text that differs from their own names. ParaIdx numbers the
''' first nineteen of those keys, PNO_MODEL through PNO_PROG, from 0 to 18 in the order they are
''' declared. PARA_VER_R10202Later drops the first character of a version string and reports whether
''' the rest parses to a version strictly later than 1.02.02. Because this is a Module, every member
''' can be used anywhere in the project without qualifying it by Module1.
''' </summary>
Module Module1

#Region "モジュールの定数定義"
    ''' <summary>
    ''' Each key's value is spelled exactly like the constant's name. As Const values they are
    ''' compiled into every caller, so changing one means rebuilding whatever uses it.
    ''' </summary>
    Public Const PNO_MODEL As String = "PNO_MODEL"
    Public Const PNO_USAGE As String = "PNO_USAGE"
    Public Const PNO_TYPE As String = "PNO_TYPE"
    Public Const PNO_POWER As String = "PNO_POWER"
    Public Const PNO_SCARD As String = "PNO_SCARD"
    Public Const PNO_COMM1 As String = "PNO_COMM1"
    Public Const PNO_COMM2 As String = "PNO_COMM2"
    Public Const PNO_FM As String = "PNO_FM"
    Public Const PNO_CSA As String = "PNO_CSA"
    Public Const PNO_HMAN As String = "PNO_HMAN"
    Public Const PNO_CASE As String = "PNO_CASE"
    Public Const PNO_COAT As String = "PNO_COAT"
    Public Const PNO_TOKU As String = "PNO_TOKU"
    Public Const PNO_MCU_VER As String = "PNO_MCU_VER"
    Public Const PNO_DCU_VER As String = "PNO_DCU_VER"
    Public Const PNO_PARA_VER As String = "PNO_PARA_VER"
    Public Const PNO_COMP_VER As String = "PNO_COMP_VER"
    Public Const PNO_CTL_1700 As String = "PNO_CTL_1700"
    Public Const PNO_PROG As String = "PNO_PROG"
    Public Const PNO_DREG1 As String = "PNO_DREG1"
    Public Const PNO_DREG2 As String = "PNO_DREG2"
    Public Const PNO_RSCOMM As String = "PNO_RSCOMM"
    Public Const PNO_RSDISP As String = "PNO_RSDISP"
    Public Const PNO_LDMAX As String = "PNO_LDMAX"
    ''' <summary>
    ''' These three keys break the name-equals-value pattern: PNO_E_PROG holds
    ''' "PNO_SYS_ALM_USERPROG", so searching for the text "PNO_E_PROG" will not find the key string
    ''' actually in use.
    ''' </summary>
    Public Const PNO_E_PROG As String = "PNO_SYS_ALM_USERPROG"
    Public Const PNO_E_OVER As String = "PNO_SYS_ALM_OVER"
    Public Const PNO_E_CALC As String = "PNO_SYS_ALM_CALC"
    Public Const PNO_STBIT As String = "PNO_STBIT"
    Public Const PNO_PAR As String = "PNO_PAR"
    Public Const PNO_DLEN As String = "PNO_DLEN"
    Public Const PNO_BPS As String = "PNO_BPS"
    ' ADD 2013/02/26 AddinのUserReg.Mbとのリンク staPINIT追加(Start)
    Public Const PNO_ADRS As String = "PNO_ADRS"
    ''' <summary>
    ''' ParaIdx covers none of the keys from here onward; only the first nineteen have an index.
    ''' </summary>
    Public Const PNO_PINIT As String = "PNO_PINIT"
    Public Const PNO_TESTMODE As String = "PNO_TESTMODE"
    Public Const PNO_LCID As String = "PNO_LCID"
    '  ADD  2013/02/26 AddinのUserReg.Mbとのリンク staPINIT追加(End)
    ' ADD START 2013/11/26 拡張(FLASH関連)
    Public Const PNO_YSSWRITING As String = "PNO_YSSWRITING"
    Public Const PNO_FLERASE As String = "PNO_FLERASE"
    Public Const PNO_FLCOPY As String = "PNO_FLCOPY"
    Public Const PNO_COMWR As String = "PNO_COMWR"
    Public Const PNO_ETRWR As String = "PNO_ETRWR"
    Public Const PNO_ESW As String = "PNO_ESW"
    Public Const PNO_IPAD1 As String = "PNO_IPAD1"
    Public Const PNO_IPAD2 As String = "PNO_IPAD2"
    Public Const PNO_IPAD3 As String = "PNO_IPAD3"
    Public Const PNO_IPAD4 As String = "PNO_IPAD4"
    Public Const PNO_SM1 As String = "PNO_SM1"
    Public Const PNO_SM2 As String = "PNO_SM2"
    Public Const PNO_SM3 As String = "PNO_SM3"
    Public Const PNO_SM4 As String = "PNO_SM4"
    Public Const PNO_DG1 As String = "PNO_DG1"
    Public Const PNO_DG2 As String = "PNO_DG2"
    Public Const PNO_DG3 As String = "PNO_DG3"
    Public Const PNO_DG4 As String = "PNO_DG4"
    Public Const PNO_PORT As String = "PNO_PORT"
    Public Const PNO_ECTO As String = "PNO_ECTO"
    ' ADD E.END 2013/11/26

    '-----------------------2014/09/07 XDS,XAS,YDS,YAS 追加ここから
    ' ADD START 2014/09/07 XDS,XAS,YDS,YAS追加
    Public Const PNO_SCH1 As String = "PNO_SCH1"
    Public Const PNO_SCL1 As String = "PNO_SCL1"
    Public Const PNO_SCH2 As String = "PNO_SCH2"
    Public Const PNO_SCL2 As String = "PNO_SCL2"
    ''' <summary>
    ''' The PNO_PSH and PNO_PSL keys come in pairs numbered 1 to 30 without leading zeros, so a name
    ''' built as "PNO_PSH" &amp; n matches them for n from 1 to 30.
    ''' </summary>
    Public Const PNO_PSH1 As String = "PNO_PSH1"
    Public Const PNO_PSL1 As String = "PNO_PSL1"
    Public Const PNO_PSH2 As String = "PNO_PSH2"
    Public Const PNO_PSL2 As String = "PNO_PSL2"
    Public Const PNO_PSH3 As String = "PNO_PSH3"
    Public Const PNO_PSL3 As String = "PNO_PSL3"
    Public Const PNO_PSH4 As String = "PNO_PSH4"
    Public Const PNO_PSL4 As String = "PNO_PSL4"
    Public Const PNO_PSH5 As String = "PNO_PSH5"
    Public Const PNO_PSL5 As String = "PNO_PSL5"
    Public Const PNO_PSH6 As String = "PNO_PSH6"
    Public Const PNO_PSL6 As String = "PNO_PSL6"
    Public Const PNO_PSH7 As String = "PNO_PSH7"
    Public Const PNO_PSL7 As String = "PNO_PSL7"
    Public Const PNO_PSH8 As String = "PNO_PSH8"
    Public Const PNO_PSL8 As String = "PNO_PSL8"
    Public Const PNO_PSH9 As String = "PNO_PSH9"
    Public Const PNO_PSL9 As String = "PNO_PSL9"
    Public Const PNO_PSH10 As String = "PNO_PSH10"
    Public Const PNO_PSL10 As String = "PNO_PSL10"
    Public Const PNO_PSH11 As String = "PNO_PSH11"
    Public Const PNO_PSL11 As String = "PNO_PSL11"
    Public Const PNO_PSH12 As String = "PNO_PSH12"
    Public Const PNO_PSL12 As String = "PNO_PSL12"
    Public Const PNO_PSH13 As String = "PNO_PSH13"
    Public Const PNO_PSL13 As String = "PNO_PSL13"
    Public Const PNO_PSH14 As String = "PNO_PSH14"
    Public Const PNO_PSL14 As String = "PNO_PSL14"
    Public Const PNO_PSH15 As String = "PNO_PSH15"
    Public Const PNO_PSL15 As String = "PNO_PSL15"
    Public Const PNO_PSH16 As String = "PNO_PSH16"
    Public Const PNO_PSL16 As String = "PNO_PSL16"
    Public Const PNO_PSH17 As String = "PNO_PSH17"
    Public Const PNO_PSL17 As String = "PNO_PSL17"
    Public Const PNO_PSH18 As String = "PNO_PSH18"
    Public Const PNO_PSL18 As String = "PNO_PSL18"
    Public Const PNO_PSH19 As String = "PNO_PSH19"
    Public Const PNO_PSL19 As String = "PNO_PSL19"
    Public Const PNO_PSH20 As String = "PNO_PSH20"
    Public Const PNO_PSL20 As String = "PNO_PSL20"
    Public Const PNO_PSH21 As String = "PNO_PSH21"
    Public Const PNO_PSL21 As String = "PNO_PSL21"
    Public Const PNO_PSH22 As String = "PNO_PSH22"
    Public Const PNO_PSL22 As String = "PNO_PSL22"
    Public Const PNO_PSH23 As String = "PNO_PSH23"
    Public Const PNO_PSL23 As String = "PNO_PSL23"
    Public Const PNO_PSH24 As String = "PNO_PSH24"
    Public Const PNO_PSL24 As String = "PNO_PSL24"
    Public Const PNO_PSH25 As String = "PNO_PSH25"
    Public Const PNO_PSL25 As String = "PNO_PSL25"
    Public Const PNO_PSH26 As String = "PNO_PSH26"
    Public Const PNO_PSL26 As String = "PNO_PSL26"
    Public Const PNO_PSH27 As String = "PNO_PSH27"
    Public Const PNO_PSL27 As String = "PNO_PSL27"
    Public Const PNO_PSH28 As String = "PNO_PSH28"
    Public Const PNO_PSL28 As String = "PNO_PSL28"
    Public Const PNO_PSH29 As String = "PNO_PSH29"
    Public Const PNO_PSL29 As String = "PNO_PSL29"
    Public Const PNO_PSH30 As String = "PNO_PSH30"
    Public Const PNO_PSL30 As String = "PNO_PSL30"

    ''' <summary>
    ''' Unlike the PS pairs, the XS pairs (01 to 08) and YS pairs (01 to 06) use two-digit numbers,
    ''' so a key built from a number must be padded: 5 becomes "PNO_XSH05", not "PNO_XSH5".
    ''' </summary>
    Public Const PNO_XSH01 As String = "PNO_XSH01"
    Public Const PNO_XSL01 As String = "PNO_XSL01"
    Public Const PNO_XSH02 As String = "PNO_XSH02"
    Public Const PNO_XSL02 As String = "PNO_XSL02"
    Public Const PNO_XSH03 As String = "PNO_XSH03"
    Public Const PNO_XSL03 As String = "PNO_XSL03"
    Public Const PNO_XSH04 As String = "PNO_XSH04"
    Public Const PNO_XSL04 As String = "PNO_XSL04"
    Public Const PNO_XSH05 As String = "PNO_XSH05"
    Public Const PNO_XSL05 As String = "PNO_XSL05"
    Public Const PNO_XSH06 As String = "PNO_XSH06"
    Public Const PNO_XSL06 As String = "PNO_XSL06"
    Public Const PNO_XSH07 As String = "PNO_XSH07"
    Public Const PNO_XSL07 As String = "PNO_XSL07"
    Public Const PNO_XSH08 As String = "PNO_XSH08"
    Public Const PNO_XSL08 As String = "PNO_XSL08"

    Public Const PNO_YSH01 As String = "PNO_YSH01"
    Public Const PNO_YSL01 As String = "PNO_YSL01"
    Public Const PNO_YSH02 As String = "PNO_YSH02"
    Public Const PNO_YSL02 As String = "PNO_YSL02"
    Public Const PNO_YSH03 As String = "PNO_YSH03"
    Public Const PNO_YSL03 As String = "PNO_YSL03"
    Public Const PNO_YSH04 As String = "PNO_YSH04"
    Public Const PNO_YSL04 As String = "PNO_YSL04"
    Public Const PNO_YSH05 As String = "PNO_YSH05"
    Public Const PNO_YSL05 As String = "PNO_YSL05"
    Public Const PNO_YSH06 As String = "PNO_YSH06"
    Public Const PNO_YSL06 As String = "PNO_YSL06"

    ' ADD End 2014/09/07
    '-----------------------2014/09/07 XDS,XAS,YDS,YAS 追加ここまで

    '-----------------------2014/10/08 BPS16~BPS61の項目を追加ここから
    ' ADD START 2014/10/08 BPS16~61
    Public Const PNO_DIO16 As String = "PNO_DIO16"
    ''' <summary>
    ''' Each DIO key is nine more than the one before it, so a loop that builds these names must
    ''' step by 9 from 16 to 61.
    ''' </summary>
    Public Const PNO_DIO25 As String = "PNO_DIO25"
    Public Const PNO_DIO34 As String = "PNO_DIO34"
    Public Const PNO_DIO43 As String = "PNO_DIO43"
    Public Const PNO_DIO52 As String = "PNO_DIO52"
    Public Const PNO_DIO61 As String = "PNO_DIO61"
    ' ADD End 2014/10/08 BPS16~61
    '-----------------------2014/10/08 BPS16~BPS61の項目を追加ここまで

    ' MOD START 2014/11/06 項目追加
    Public Const PNO_SERL1 As String = "PNO_SERL1"
    Public Const PNO_SERL2 As String = "PNO_SERL2"
    Public Const PNO_HVER As String = "PNO_HVER"
    Public Const PNO_TAG1 As String = "PNO_TAG1"
    Public Const PNO_TAG2 As String = "PNO_TAG2"
    Public Const PNO_OPETM As String = "PNO_OPETM"
    Public Const PNO_Y3TP As String = "PNO_Y3TP"
    ' MOD END 2014/11/06 項目追加

#End Region


#Region "モジュールの定数定義"
    ''' <summary>
    ''' TOKUCHU and YSSWRITING_ERR share the value 1, so an Integer equal to 1 matches both; which
    ''' one applies depends only on the field being compared.
    ''' </summary>
    Public Const TOKUCHU As Integer = 1
    Public Const YSSWRITING_ERR As Integer = 1
    ''' <summary>
    ''' The extension includes its leading dot, so it can be appended straight to a base name:
    ''' "data" &amp; EXTENTION gives "data.xip".
    ''' </summary>
    Public Const EXTENTION As String = ".xip"
#End Region

    Public COMM_LOGFILENAME As String = "YSCom_@DATETIME@.Log"

    ''' <summary>
    ''' Values run from 0 to 18 without gaps, in the declaration order of PNO_MODEL through
    ''' PNO_PROG, which suits them for use as array positions. Inserting a member in the middle
    ''' shifts every later value, along with any index already stored.
    ''' </summary>
    Public Enum ParaIdx As Integer
        INDEX_MODEL = 0
        INDEX_USAGE = 1
        INDEX_TYPE = 2
        INDEX_POWER = 3
        INDEX_SCARD = 4 '2011/11/10 追加
        INDEX_COMM1 = 5
        INDEX_COMM2 = 6
        INDEX_FM = 7 '2011/11/10 追加
        INDEX_CSA = 8
        INDEX_HMAN = 9 '2011/11/10 追加
        INDEX_CASE = 10
        INDEX_COAT = 11
        INDEX_TOKU = 12
        INDEX_MCU = 13
        INDEX_DCU = 14
        INDEX_PARA = 15
        INDEX_COMP = 16
        INDEX_CTLMODE = 17
        INDEX_PRGNAME = 18
    End Enum

    ''' <summary>
    ''' Returns True only when the text after the first character is a version strictly greater than
    ''' 1.02.02, whatever that first character is. The string must not be Nothing, and the remainder
    ''' needs two to four dot-separated non-negative integer parts; otherwise Substring or the
    ''' Version constructor throws instead of returning False.
    ''' </summary>
    Public Function PARA_VER_R10202Later(ByVal PARA_VER As String) As Boolean
        Dim bRet As Boolean = False
        ' 比較先バージョン
        Dim chkVersion As New Version(PARA_VER.Substring(1))

        If chkVersion.CompareTo(New Version("1.02.02")) > 0 Then
            bRet = True
        End If

        Return bRet

    End Function


End Module
