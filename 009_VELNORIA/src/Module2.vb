''' <summary>
''' File names, tag names and keys of the host that the code uses. Reachable project-wide without
''' qualification, like Module1.
''' </summary>
Module Module2

#Region "YSSSetting.xml"
    ''' <summary>Settings file beside the exe (also read by GetVELNORIARev).</summary>
    Public Const YSSSETTING As String = "YSSSetting.xml"
    ''' <summary>Version element: the tool version in YSSSetting.xml and the table version in Table\YSS_CMD*.xml and TELDATOR*.xml.</summary>
    Public Const VELNORIAREV As String = "Rev"
    Public Const FILESIZE_TXT As String = "FileSizeTxt"             'text program size limit (bytes)
    Public Const FILESIZE_MOD As String = "FileSizeMod"             'module program size limit (bytes)
    Public Const FILESIZE_DAT As String = "FileSizeDat"             'data sheet size limit (bytes)
    Public Const COMMTIMEOUT As String = "CommTimeout"              'communication time-out (ms)
    Public Const MAXBYTE_COMMENT As String = "MaxByteComment"       'bytes of a module comment
    Public Const MAX_COMMENT As String = "MaxComment"               'number of module comments
    Public Const MAXBYTE_PAGETITLE As String = "MaxBytePageTitle"   'bytes of a page title
#End Region

#Region "Module definition (Table\TELDATOR*.xml)"
    Public Const TAG_GROUPID As String = "GROUPID"
    Public Const TAG_ModNAME As String = "ModNAME"
    Public Const TAG_ModMARK As String = "ModMARK"
    Public Const TAG_ICOUNT As String = "ICOUNT"
    Public Const TAG_PCOUNT As String = "PCOUNT"
    Public Const TAG_STEP As String = "STEP"
    Public Const TAG_TXT As String = "TXT"
    Public Const TAG_MIN As String = "MIN"
    Public Const TAG_MAX As String = "MAX"
    Public Const TAG_INPUT As String = "INPUT"
    Public Const TAG_PARAM As String = "PARAM"
    Public Const TAG_OUTPUT As String = "OUTPUT"
    Public Const TAG_DEBUG As String = "DEBUG"
    Public Const TAG_DS1041 As String = "DS1041"
    Public Const TAG_JUMP As String = "JUMP"
    Public Const TAG_LIMIT As String = "LIMIT"
    Public Const TAG_IINFO As String = "IINFO"
    Public Const TAG_PINFO As String = "PINFO"
    Public Const TAG_OINFO As String = "OINFO"
    Public Const TAG_AINFO As String = "AINFO"
    Public Const TAG_BINFO As String = "BINFO"
    Public Const TAG_CINFO As String = "CINFO"
    Public Const TAG_DINFO As String = "DINFO"
    Public Const TAG_EINFO As String = "EINFO"
    Public Const TAG_FINFO As String = "FINFO"
    Public Const TAG_GINFO As String = "GINFO"
    Public Const TAG_HINFO As String = "HINFO"
    Public Const TAG_JINFO As String = "JINFO"
#End Region

#Region "Convert files"
    Public Const BINARYFILE As String = ".bin"      'YS80 (SLPC) ROM file
    Public Const HEDDERFILE As String = ".hd"       'YSS20 header file (TELDATEC reads <name>.HD/.PMT/.PRG/.OBJ)
#End Region

    ''' <summary>Password of Initialize ▸ YS1000, the value that PasswordForm checks for that window.</summary>
    Public Const YS1000INITILIZE_PASS As String = "YS1000-INIT"

End Module
