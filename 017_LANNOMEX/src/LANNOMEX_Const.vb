''' <summary>
''' Gathers the fixed numbers and strings the program shares. These include grid sizes and start
''' indices for check data, and byte offsets and lengths that split a fixed-size communication
''' record into fields. They also cover file extensions and headers for saved check sheets, grid
''' captions, OK/NG markers, number formats and parameter names. Being a Friend module, its members
''' are used unqualified anywhere in the assembly. All values are constants except CRLF and
''' REP_CRLF, which are writable fields.
''' </summary>
Friend Module LANNOMEX_Const

    ''' <summary>
    ''' The two header counts differ, 4 when past data is shown and 1 when displayed data is read
    ''' back, so each direction needs its own constant.
    ''' </summary>
    Public Const PastGridRowHedderNum As Integer = 4 '取得したデータを表に表示するときのヘッダー列数
    Public Const CheckGridRowHedderNum As Integer = 1 '表示したデータを取得するときに必要なヘッダー列数
    Public Const GridColHedderNum As Integer = 2 'データの1列目から数えてデータがある場所
    Public Const ColOneDataNum As Integer = 6 'チェックシートの1列目のデータの数  項目名、結果、Y3TP判定、選択値、判定結果*2、Memo
    ''' <summary>
    ''' The X block is 8 by 5 (40 cells) and the Y block 4 by 5 (20 cells). The record's X and Y
    ''' areas hold exactly these counts at four bytes per value.
    ''' </summary>
    Public Const XRowNum As Integer = 8 'グリッドのX判定データの行数
    Public Const XColNum As Integer = 5 'グリッドのX判定データの列数
    Public Const YRowNum As Integer = 4 'グリッドのY判定データの行数
    Public Const YColNum As Integer = 5 'グリッドのY判定データの列数
    Public Const CustomNum As Integer = 10 'グリッドのカスタム判定データの数
    ''' <summary>
    ''' File positions step by 8 from X to Y and then by 11 to custom data, while grid positions
    ''' step by 8 and then 15, so a file index cannot stand in for a grid index.
    ''' </summary>
    Public Const XFileIndex As Integer = 55 '.1ckファイル(XYデータファイル)の読み込み位置(X作業座標の前まで)
    Public Const YFileIndex As Integer = 63 '.1ckファイルの読み込み位置(Y作業座標の前まで)
    Public Const CustomFileIndex As Integer = 74 '.1ckファイルの読み込み位置(カスタム判定)
    Public Const XGridIndex As Integer = 41 'グリッドの項目数 40+1 LCID+(タグ数5個*4行) +(SPACE_GRD)
    Public Const YGridIndex As Integer = 49 'X判定の項目数 64 XCHK(8*5行(8*4+3*2=38)+15(Y1C1は含まれてるので15項目追加))
    Public Const CustomGridIndex As Integer = 64 'X,Y判定の項目数 64 XCHK(8*5行(8*4+3*2=38)+15(Y1C1は含まれてるので15項目追加)) YCHK(4*4+1*2=18)+2(Y3TP,SPACER_GRD)
    Public Const Y3TPIndex As Integer = 53
    ''' <summary>
    ''' 1041 is the Windows locale identifier for Japanese.
    ''' </summary>
    Public Const LCID_JAPANESE As Integer = 1041
    Public Const XRadioSelectIndex As Integer = 66 'X判定でラジオがある場所
    Public Const YRadioSelectIndex As Integer = 67 'Y判定でラジオがある場所

    'OK/NG判定
    Public Const BAR As String = "-"
    Public Const OK As String = "OK"
    Public Const NG As String = "NG"

    '数値の区切り位置
    Public Const Place_Left = 0
    Public Const Place_Right = 1
    Public Const Place_Mid = 2

    'LocalｱﾄﾞﾚｽファイルのID取得位置
    Public Const ReadLocalIDPositionRow As Integer = 1

    'VELNORIA対応のチェックシートファイルチェック文字列
    Public Const SupportFileCheck As String = "VELNORIA Rev"

    'チェック、比較の表示が0.00にならない場合に表示する最大数
    Public Const ShowXData = "0.00"
    ''' <summary>
    ''' These are .NET custom numeric formats fixing the decimal places; for example 1.23456 with
    ''' ShowVoltage gives 1.2346, and 2 with ShowXData gives 2.00.
    ''' </summary>
    Public Const ShowElectric = "0.000"
    Public Const ShowVoltage = "0.0000"
    Public Const ShowOperationTime = "0.000"

    '16進数ファイル名称
    Public Const PNO_RSCOMM As String = "PNO_RSCOMM"
    Public Const PNO_TESTMODE As String = "PNO_TESTMODE"
    Public Const PNO_RJCTEMP As String = "PNO_RJCTEMP"
    Public Const PNO_RJCUNIT As String = "PNO_RJCUNIT"
    Public Const PNO_LCDPN As String = "PNO_LCDPN"
    Public Const PNO_TZ01 As String = "PNO_TZ01"

    '16進数ファイル上のパラメータ名称
    Public Const MODE_CHECK As String = "1234"

    'チェックするグループ
    Public Const GROUP_CUS As String = "GRP_CUS"
    Public Const GROUP_X As String = "GRP_X"
    Public Const GROUP_Y As String = "GRP_Y"

    '通信が行えているか判定する項目
    Public Const CHK_Y1 As String = "CHK_Y1"
    Public Const CHK_Y2 As String = "CHK_Y2"
    Public Const CHK_DI1 As String = "CHK_DI_1"
    Public Const CHK_DO1 As String = "CHK_DO_1"

    Public Const XDataOneNum As Integer = 6
    Public Const YDataOneNum As Integer = 6

    '通信データの大きさ判定1
    'COMM1 0:0.00 1:0.00001 101:0.001
    'COMM2 0:0.00 1:0.1 11:1.0 101:10.0
    Public Const PNO_COMM1 As String = "PNO_COMM1"
    Public Const PNO_COMM2 As String = "PNO_COMM2"

    '手動運転判定
    Public Const PNO_HMAN As String = "PNO_HMAN"
    Public Const HMAN_NO As String = "/NHM"

    '製造モード判定
    Public Const PNO_SCARD As String = "PNO_SCARD"
    Public Const UC1 As String = "UC1"
    Public Const UC2 As String = "UC2"

    '通信データ
    Public Const CommCheckLength_same As Integer = 2304
    ''' <summary>
    ''' The offsets below split a 352-byte record into date 4–11, author 16–63, selection 64–73,
    ''' results 74–93, X data 96–255 (40 values), Y data 256–335 (20 values), time 336–339 and sum
    ''' 348–351.
    ''' </summary>
    Public Const CommCheckLength As Integer = 352
    Public Const CommDataNum As Integer = 40 '取得データの数
    Public Const CheckBeforeSelect As Integer = 16
    Public Const CheckLCID As Integer = 32
    Public Const CheckCustomText As Integer = 48
    ''' <summary>
    ''' 32 - 16 = 16, so this field fills the gap up to CheckLCID; its start of 16 is also
    ''' CheckAuthor's, so this group and the author group cannot share one record.
    ''' </summary>
    Public Const CheckBeforeSelectLen As Integer = CheckLCID - CheckBeforeSelect
    Public Const CheckLCIDLen As Integer = 4
    ''' <summary>
    ''' Custom text runs from 48 to 1071, longer than CommCheckLength (352) but within
    ''' CommCheckLength_same (2304).
    ''' </summary>
    Public Const CheckCustomTextLen As Integer = 1024
    Public Const CheckDate As Integer = 4
    Public Const CheckAuthor As Integer = 16
    ''' <summary>
    ''' 16 + 48 = 64, which makes CheckAuthorLen 48 and puts the selection directly after the
    ''' author.
    ''' </summary>
    Public Const CheckSelect As Integer = CheckAuthor + 48
    Public Const CheckResultData As Integer = 74
    Public Const CheckXData As Integer = 96
    Public Const CheckYData As Integer = 256
    Public Const CheckTime As Integer = 336
    Public Const CheckDataSum As Integer = 348

    Public Const CheckDateLen As Integer = 8
    Public Const CheckAuthorLen As Integer = CheckSelect - CheckAuthor
    Public Const CheckSelectLen As Integer = 10
    Public Const CheckResultDataLen As Integer = 20
    Public Const CheckXDataLen As Integer = 4
    Public Const CheckYDataLen As Integer = 4
    Public Const CheckTimeLen As Integer = 4
    ''' <summary>
    ''' 352 - 348 = 4 bytes, so the sum ends on the record's last byte; changing CommCheckLength
    ''' resizes this field.
    ''' </summary>
    Public Const CheckDataSumLen As Integer = CommCheckLength - CheckDataSum

    'ファイル保存
    Public Const DIV As Char = ","c
    Public Const CheckFileExtention As String = ".1ck"
    Public Const PastFileExtention As String = ".2ck"
    Public Const TempFileExtention As String = ".3ck"
    Public Const CheckFileHeadder As String = "VELNORIA Rev"
    ''' <summary>
    ''' Starts with the same text as CheckFileHeadder and SupportFileCheck, so a prefix test for
    ''' "VELNORIA Rev" also matches this header.
    ''' </summary>
    Public Const PastFileHeadder As String = "VELNORIA RevH"
    ''' <summary>
    ''' VB doubles a quote inside a literal, so these hold one, two and three quote characters.
    ''' </summary>
    Public Const DoubleQuate As String = """"
    Public Const DoubleQuate2 As String = """"""
    Public Const DoubleQuate3 As String = """"""""
    Public Const KANMA As String = ","
    Public Const FileHedderNum As Integer = 9
    Public Const FileDataHedderNum As Integer = 9

    'ヘッダー名称
    Public Const GridLCID As String = "LCID"
    Public Const GridMODEL As String = "Model"
    Public Const GridSerialNumber As String = "Serial Number"
    Public Const GridRev As String = "Rev"
    Public Const GridMCU As String = "MCU"
    Public Const GridDCU As String = "DCU"
    Public Const GridCTL As String = "CTL"
    Public Const GridY3TP As String = "Y3TP"
    Public Const GridSelectInfo As String = "SelectInfo"
    Public Const GridDay As String = "Date"
    Public Const GridName As String = "Name"
    Public Const GridTemperature As String = "Temperature"
    Public Const GridHumidity As String = "Humidity"
    Public Const GridTAG1 As String = "TAG1"
    Public Const GridTAG2 As String = "TAG2"
    Public Const GridTime As String = "Time"
    Public Const GridResult As String = "Result"
    Public Const GridMemo As String = "Memo"

    '条件レベル名称エリヤ
    Public Const GridBefore000 As String = "000"
    Public Const GridAfter000 As String = "<"
    Public Const GridBefore111 As String = "111"
    Public Const GridAfter111 As String = ">"
    Public Const GridBeforeSpace As String = "_"
    Public Const GridAfterSpace As String = " "
    Public Const GridX1 As String = "X1"
    Public Const GridY1 As String = "Y1"

    'カスタムデータ名称
    Public Const GridCUSTOM1 As String = "CUSTOM1"

    Public Const Per As String = "(%)"

    'データ保存で改行を表す文字列
    Public CRLF As String = "@CRLF@"
    ''' <summary>
    ''' Chr(&amp;H0) is the NUL character; unlike the constants, CRLF and REP_CRLF can be reassigned
    ''' by any code in the assembly.
    ''' </summary>
    Public REP_CRLF As String = Chr(&H0)

    'Y3TPの種類（0 = 4-20、1 = 1-5V）
    Public Enum Y3_TP_Model
        _Capacitor = 0
    End Enum

End Module
