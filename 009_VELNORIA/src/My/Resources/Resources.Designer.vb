Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("VELNORIA.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property A01() As String
            Get
                Return ResourceManager.GetString("A01", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A02() As String
            Get
                Return ResourceManager.GetString("A02", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A03() As String
            Get
                Return ResourceManager.GetString("A03", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A04() As String
            Get
                Return ResourceManager.GetString("A04", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A05() As String
            Get
                Return ResourceManager.GetString("A05", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A06() As String
            Get
                Return ResourceManager.GetString("A06", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A07() As String
            Get
                Return ResourceManager.GetString("A07", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A08() As String
            Get
                Return ResourceManager.GetString("A08", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A31() As String
            Get
                Return ResourceManager.GetString("A31", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A31A34() As String
            Get
                Return ResourceManager.GetString("A31A34", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A32() As String
            Get
                Return ResourceManager.GetString("A32", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A32A34() As String
            Get
                Return ResourceManager.GetString("A32A34", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property A34() As String
            Get
                Return ResourceManager.GetString("A34", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Back_Color() As String
            Get
                Return ResourceManager.GetString("Back_Color", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CCMMBUTTON_MONITOR_MODULE() As String
            Get
                Return ResourceManager.GetString("CCMMBUTTON_MONITOR_MODULE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CheckSupportDir() As String
            Get
                Return ResourceManager.GetString("CheckSupportDir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Cmp() As String
            Get
                Return ResourceManager.GetString("Cmp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_CHECK_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_CHECK_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_CHECK_ERASE() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_CHECK_ERASE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_CHECK_START() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_CHECK_START", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_CHECK_UPLOAD() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_CHECK_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_COMP_EVENT() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_COMP_EVENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_COMP_PARAM() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_COMP_PARAM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_COMP_PROGDATA() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_COMP_PROGDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_DL_ALLPARA() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_DL_ALLPARA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_DL_EVENT() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_DL_EVENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_DL_MODULEPROG() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_DL_MODULEPROG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_DL_PARAM() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_DL_PARAM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_DL_TEXTPROG() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_DL_TEXTPROG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_MOCKEVENT() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_MOCKEVENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_MONITOR_BLOCK() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_MONITOR_BLOCK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_MONITOR_MODULE() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_MONITOR_MODULE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_MONITOR_REGISTER() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_MONITOR_REGISTER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_MONITOR_TUNING() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_MONITOR_TUNING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_UP_ALLPARA() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_UP_ALLPARA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_UP_EVENT() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_UP_EVENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_UP_MODULEPROG() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_UP_MODULEPROG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_UP_PARAM() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_UP_PARAM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_UP_SYSTEM() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_UP_SYSTEM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_UP_TEXTPROG() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_UP_TEXTPROG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMBUTTON_WR_YSINIT() As String
            Get
                Return ResourceManager.GetString("COMMBUTTON_WR_YSINIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMERR_01() As String
            Get
                Return ResourceManager.GetString("COMMERR_01", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMERR_02() As String
            Get
                Return ResourceManager.GetString("COMMERR_02", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMERR_03() As String
            Get
                Return ResourceManager.GetString("COMMERR_03", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMERR_09() As String
            Get
                Return ResourceManager.GetString("COMMERR_09", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMERR999() As String
            Get
                Return ResourceManager.GetString("COMMERR999", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMSTATUS_DELAY() As String
            Get
                Return ResourceManager.GetString("COMMSTATUS_DELAY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMSTATUS_OFF() As String
            Get
                Return ResourceManager.GetString("COMMSTATUS_OFF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMSTATUS_ON() As String
            Get
                Return ResourceManager.GetString("COMMSTATUS_ON", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_BACKCOLOR() As String
            Get
                Return ResourceManager.GetString("COMPARE_BACKCOLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_COMMENTBOX() As String
            Get
                Return ResourceManager.GetString("COMPARE_COMMENTBOX", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_COMP_VER() As String
            Get
                Return ResourceManager.GetString("COMPARE_COMP_VER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_COMPARSON() As String
            Get
                Return ResourceManager.GetString("COMPARE_COMPARSON", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_CTRLMODE() As String
            Get
                Return ResourceManager.GetString("COMPARE_CTRLMODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_DCU() As String
            Get
                Return ResourceManager.GetString("COMPARE_DCU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_DIF() As String
            Get
                Return ResourceManager.GetString("COMPARE_DIF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_ENABLESWITCH() As String
            Get
                Return ResourceManager.GetString("COMPARE_ENABLESWITCH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_EVENT() As String
            Get
                Return ResourceManager.GetString("COMPARE_EVENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_EVENTDISP() As String
            Get
                Return ResourceManager.GetString("COMPARE_EVENTDISP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_EVENTFLAG() As String
            Get
                Return ResourceManager.GetString("COMPARE_EVENTFLAG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_EXECUTIVEORDER() As String
            Get
                Return ResourceManager.GetString("COMPARE_EXECUTIVEORDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_FM() As String
            Get
                Return ResourceManager.GetString("COMPARE_FM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_INPUT() As String
            Get
                Return ResourceManager.GetString("COMPARE_INPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_LANGUAGE() As String
            Get
                Return ResourceManager.GetString("COMPARE_LANGUAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_LINE() As String
            Get
                Return ResourceManager.GetString("COMPARE_LINE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_LINECOLOR() As String
            Get
                Return ResourceManager.GetString("COMPARE_LINECOLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_MARK() As String
            Get
                Return ResourceManager.GetString("COMPARE_MARK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_MCU() As String
            Get
                Return ResourceManager.GetString("COMPARE_MCU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_NUMBER() As String
            Get
                Return ResourceManager.GetString("COMPARE_NUMBER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_OBJECTTYPE() As String
            Get
                Return ResourceManager.GetString("COMPARE_OBJECTTYPE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_OUT() As String
            Get
                Return ResourceManager.GetString("COMPARE_OUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_PAGE() As String
            Get
                Return ResourceManager.GetString("COMPARE_PAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_PAGECOMMENT() As String
            Get
                Return ResourceManager.GetString("COMPARE_PAGECOMMENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_PARA_VER() As String
            Get
                Return ResourceManager.GetString("COMPARE_PARA_VER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_PARAMETER() As String
            Get
                Return ResourceManager.GetString("COMPARE_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_PGTYPE() As String
            Get
                Return ResourceManager.GetString("COMPARE_PGTYPE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_PROGRAMSHEET() As String
            Get
                Return ResourceManager.GetString("COMPARE_PROGRAMSHEET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_RTF() As String
            Get
                Return ResourceManager.GetString("COMPARE_RTF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_TOOLDATA() As String
            Get
                Return ResourceManager.GetString("COMPARE_TOOLDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_TRGGER() As String
            Get
                Return ResourceManager.GetString("COMPARE_TRGGER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_UNIT() As String
            Get
                Return ResourceManager.GetString("COMPARE_UNIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPARE_USERPGNAME() As String
            Get
                Return ResourceManager.GetString("COMPARE_USERPGNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ControlerMode_0() As String
            Get
                Return ResourceManager.GetString("ControlerMode_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ControlerMode_1() As String
            Get
                Return ResourceManager.GetString("ControlerMode_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ControlerMode_2() As String
            Get
                Return ResourceManager.GetString("ControlerMode_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ControlerMode_3() As String
            Get
                Return ResourceManager.GetString("ControlerMode_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONVERT_AFTERDATA() As String
            Get
                Return ResourceManager.GetString("CONVERT_AFTERDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONVERT_AFTERPARA() As String
            Get
                Return ResourceManager.GetString("CONVERT_AFTERPARA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONVERT_BEFOREDATA() As String
            Get
                Return ResourceManager.GetString("CONVERT_BEFOREDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONVERT_BEFOREPARA() As String
            Get
                Return ResourceManager.GetString("CONVERT_BEFOREPARA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONVERT_NUMBER() As String
            Get
                Return ResourceManager.GetString("CONVERT_NUMBER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONVERT_RESULT() As String
            Get
                Return ResourceManager.GetString("CONVERT_RESULT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONVERT_TYPE_YS100() As String
            Get
                Return ResourceManager.GetString("CONVERT_TYPE_YS100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONVERT_TYPE_YS80() As String
            Get
                Return ResourceManager.GetString("CONVERT_TYPE_YS80", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONVERT_TYPE_YSS20() As String
            Get
                Return ResourceManager.GetString("CONVERT_TYPE_YSS20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COVERT_DIF() As String
            Get
                Return ResourceManager.GetString("COVERT_DIF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVFilter() As String
            Get
                Return ResourceManager.GetString("CSVFilter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CTL_1700() As String
            Get
                Return ResourceManager.GetString("CTL_1700", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CtrlBlock() As String
            Get
                Return ResourceManager.GetString("CtrlBlock", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property D_Cpu() As String
            Get
                Return ResourceManager.GetString("D_Cpu", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO1() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO10() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO11() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO12() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO13() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO14() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO15() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO2() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO3() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO4() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO5() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO6() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO7() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO8() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_DATASHEET_FILEINFO9() As String
            Get
                Return ResourceManager.GetString("DEF_DATASHEET_FILEINFO9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_FOLDER_CHECKPATH() As String
            Get
                Return ResourceManager.GetString("DESC_FOLDER_CHECKPATH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_FOLDER_PARTSPATH() As String
            Get
                Return ResourceManager.GetString("DESC_FOLDER_PARTSPATH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_FOLDER_USERPATH() As String
            Get
                Return ResourceManager.GetString("DESC_FOLDER_USERPATH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DRegGrName() As String
            Get
                Return ResourceManager.GetString("DRegGrName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Establish_Value() As String
            Get
                Return ResourceManager.GetString("Establish_Value", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Event_Flg() As String
            Get
                Return ResourceManager.GetString("Event_Flg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Event_SetUp() As String
            Get
                Return ResourceManager.GetString("Event_SetUp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Event_Show() As String
            Get
                Return ResourceManager.GetString("Event_Show", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Event_Trigger() As String
            Get
                Return ResourceManager.GetString("Event_Trigger", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EvtTrg_One_to_Zero() As String
            Get
                Return ResourceManager.GetString("EvtTrg_One_to_Zero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EvtTrg_Zero_to_One() As String
            Get
                Return ResourceManager.GetString("EvtTrg_Zero_to_One", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Information() As String
            Get
                Return ResourceManager.GetString("File_Information", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property File_Name() As String
            Get
                Return ResourceManager.GetString("File_Name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDER_DATASHEET() As String
            Get
                Return ResourceManager.GetString("FOLDER_DATASHEET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDER_DATASHEET1() As String
            Get
                Return ResourceManager.GetString("FOLDER_DATASHEET1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDER_DATASHEET2() As String
            Get
                Return ResourceManager.GetString("FOLDER_DATASHEET2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDER_DATASHEET3() As String
            Get
                Return ResourceManager.GetString("FOLDER_DATASHEET3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDER_DATASHEET4() As String
            Get
                Return ResourceManager.GetString("FOLDER_DATASHEET4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDER_DEFAULT_NAME() As String
            Get
                Return ResourceManager.GetString("FOLDER_DEFAULT_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDER_EVENT() As String
            Get
                Return ResourceManager.GetString("FOLDER_EVENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDER_MODULE() As String
            Get
                Return ResourceManager.GetString("FOLDER_MODULE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDER_PARAMETER() As String
            Get
                Return ResourceManager.GetString("FOLDER_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDER_PARAMETERSET() As String
            Get
                Return ResourceManager.GetString("FOLDER_PARAMETERSET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDER_PROGRAM() As String
            Get
                Return ResourceManager.GetString("FOLDER_PROGRAM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDER_SYSTEM() As String
            Get
                Return ResourceManager.GetString("FOLDER_SYSTEM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDER_TEXTPRG() As String
            Get
                Return ResourceManager.GetString("FOLDER_TEXTPRG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IO_Comment() As String
            Get
                Return ResourceManager.GetString("IO_Comment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property K_Parameter_Comment() As String
            Get
                Return ResourceManager.GetString("K_Parameter_Comment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LABEL_DEBUGMODE_PASS() As String
            Get
                Return ResourceManager.GetString("LABEL_DEBUGMODE_PASS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LABEL_USERFILE_PASS() As String
            Get
                Return ResourceManager.GetString("LABEL_USERFILE_PASS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LABEL_USERPROG_PASS() As String
            Get
                Return ResourceManager.GetString("LABEL_USERPROG_PASS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LABEL_YS1000INIT_PASS() As String
            Get
                Return ResourceManager.GetString("LABEL_YS1000INIT_PASS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LANG_CHINESE() As String
            Get
                Return ResourceManager.GetString("LANG_CHINESE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LANG_ENGLISH() As String
            Get
                Return ResourceManager.GetString("LANG_ENGLISH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LANG_JAPANESE() As String
            Get
                Return ResourceManager.GetString("LANG_JAPANESE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Langugaue() As String
            Get
                Return ResourceManager.GetString("Langugaue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Line_Color() As String
            Get
                Return ResourceManager.GetString("Line_Color", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListViewInfo_Col1() As String
            Get
                Return ResourceManager.GetString("ListViewInfo_Col1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListViewInfo_Col2() As String
            Get
                Return ResourceManager.GetString("ListViewInfo_Col2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListViewInfo_Col3() As String
            Get
                Return ResourceManager.GetString("ListViewInfo_Col3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property M_Cpu() As String
            Get
                Return ResourceManager.GetString("M_Cpu", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Mark() As String
            Get
                Return ResourceManager.GetString("Mark", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ModelType() As String
            Get
                Return ResourceManager.GetString("ModelType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ModuleGrName() As String
            Get
                Return ResourceManager.GetString("ModuleGrName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ModuleLang() As String
            Get
                Return ResourceManager.GetString("ModuleLang", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ModuleNodeName() As String
            Get
                Return ResourceManager.GetString("ModuleNodeName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_COMPARE() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_COMPARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_CONVERT() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_CONVERT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_ERASE_CHECK() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_ERASE_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_MOCKEVNET() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_MOCKEVNET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_MONITOR() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_MONITOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_NEWPROGRAMCANCEL() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_NEWPROGRAMCANCEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_SAVE_DAT() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_SAVE_DAT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_SAVE_EVT() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_SAVE_EVT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_SAVE_MOD() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_SAVE_MOD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_SAVE_PAR() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_SAVE_PAR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_SAVE_TXT() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_SAVE_TXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_SYSTEMDATA() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_SYSTEMDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_UPLODA() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_UPLODA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ABORT_YS1000_INIT() As String
            Get
                Return ResourceManager.GetString("MSG_ABORT_YS1000_INIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ADDPG_A() As String
            Get
                Return ResourceManager.GetString("MSG_ADDPG_A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHANGE_CNTMODE_OTHER_TO_PROG() As String
            Get
                Return ResourceManager.GetString("MSG_CHANGE_CNTMODE_OTHER_TO_PROG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHANGE_CNTMODE_PROG_TO_OTHER() As String
            Get
                Return ResourceManager.GetString("MSG_CHANGE_CNTMODE_PROG_TO_OTHER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHANGE_COMM1() As String
            Get
                Return ResourceManager.GetString("MSG_CHANGE_COMM1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHANGE_CTLMODE() As String
            Get
                Return ResourceManager.GetString("MSG_CHANGE_CTLMODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHANGE_PASS() As String
            Get
                Return ResourceManager.GetString("MSG_CHANGE_PASS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHANGE_PNO_PROG() As String
            Get
                Return ResourceManager.GetString("MSG_CHANGE_PNO_PROG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHANGE_PROGTYPE() As String
            Get
                Return ResourceManager.GetString("MSG_CHANGE_PROGTYPE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHANGECANCEL() As String
            Get
                Return ResourceManager.GetString("MSG_CHANGECANCEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHECK_LOADRATE() As String
            Get
                Return ResourceManager.GetString("MSG_CHECK_LOADRATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHECK_MODECHENGE_STOP() As String
            Get
                Return ResourceManager.GetString("MSG_CHECK_MODECHENGE_STOP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHECK_STOP() As String
            Get
                Return ResourceManager.GetString("MSG_CHECK_STOP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CLOSEWIN_COMPARE() As String
            Get
                Return ResourceManager.GetString("MSG_CLOSEWIN_COMPARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CLOSEWIN_CONVERT() As String
            Get
                Return ResourceManager.GetString("MSG_CLOSEWIN_CONVERT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CLOSEWIN_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_CLOSEWIN_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CLOSEWIN_MOCKEVENT() As String
            Get
                Return ResourceManager.GetString("MSG_CLOSEWIN_MOCKEVENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CLOSEWIN_MONITOR() As String
            Get
                Return ResourceManager.GetString("MSG_CLOSEWIN_MONITOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CLOSEWIN_TUNING() As String
            Get
                Return ResourceManager.GetString("MSG_CLOSEWIN_TUNING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CLOSEWIN_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_CLOSEWIN_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMM_MODELCHECK() As String
            Get
                Return ResourceManager.GetString("MSG_COMM_MODELCHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMMCOMP_COMPVER() As String
            Get
                Return ResourceManager.GetString("MSG_COMMCOMP_COMPVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMMCOMP_PARAVER() As String
            Get
                Return ResourceManager.GetString("MSG_COMMCOMP_PARAVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMMCOMP_PARAVER_COMPVER() As String
            Get
                Return ResourceManager.GetString("MSG_COMMCOMP_PARAVER_COMPVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CommCycle() As String
            Get
                Return ResourceManager.GetString("MSG_CommCycle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPARE_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_COMPARE_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPARE_ERR_ASK() As String
            Get
                Return ResourceManager.GetString("MSG_COMPARE_ERR_ASK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPARE_WARNING() As String
            Get
                Return ResourceManager.GetString("MSG_COMPARE_WARNING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPARE_WARNING_COMM() As String
            Get
                Return ResourceManager.GetString("MSG_COMPARE_WARNING_COMM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPVER_A_COMM() As String
            Get
                Return ResourceManager.GetString("MSG_COMPVER_A_COMM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPVER_A_FILEOPEN() As String
            Get
                Return ResourceManager.GetString("MSG_COMPVER_A_FILEOPEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPVER_A_SYSWINDOW() As String
            Get
                Return ResourceManager.GetString("MSG_COMPVER_A_SYSWINDOW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPVER_B_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_COMPVER_B_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPVER_B_FILEOPEN() As String
            Get
                Return ResourceManager.GetString("MSG_COMPVER_B_FILEOPEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPVER_B_MONITOR() As String
            Get
                Return ResourceManager.GetString("MSG_COMPVER_B_MONITOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPVER_B_SYSUPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_COMPVER_B_SYSUPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPVER_B_SYSWINDOW() As String
            Get
                Return ResourceManager.GetString("MSG_COMPVER_B_SYSWINDOW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPVER_B_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_COMPVER_B_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPVER_C_FILEOPEN() As String
            Get
                Return ResourceManager.GetString("MSG_COMPVER_C_FILEOPEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPVER_C_SYSUPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_COMPVER_C_SYSUPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPVER_C_SYSWINDOW() As String
            Get
                Return ResourceManager.GetString("MSG_COMPVER_C_SYSWINDOW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPVER_C_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_COMPVER_C_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPVER_C_UPLOAD_PG() As String
            Get
                Return ResourceManager.GetString("MSG_COMPVER_C_UPLOAD_PG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMWR() As String
            Get
                Return ResourceManager.GetString("MSG_COMWR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CTLSTATUS_STOP() As String
            Get
                Return ResourceManager.GetString("MSG_CTLSTATUS_STOP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CTLSTOP_CHECK() As String
            Get
                Return ResourceManager.GetString("MSG_CTLSTOP_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CTLSTOP_MONITOR() As String
            Get
                Return ResourceManager.GetString("MSG_CTLSTOP_MONITOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DIFF_COMPVER_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_DIFF_COMPVER_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DIFF_PROGMODE() As String
            Get
                Return ResourceManager.GetString("MSG_DIFF_PROGMODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DIFF_PROGTYPE_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_DIFF_PROGTYPE_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DIFFCODE_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_DIFFCODE_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DIFFCOMP_VER_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_DIFFCOMP_VER_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DIFFCTLMODE_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_DIFFCTLMODE_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DIFFMODEL_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_DIFFMODEL_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DIFFPARA_VER_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_DIFFPARA_VER_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DIFFPARAVER_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_DIFFPARAVER_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DIFFSYSTEM_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_DIFFSYSTEM_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DIFFTYPE_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_DIFFTYPE_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DOWLOAD_D_BACKUP() As String
            Get
                Return ResourceManager.GetString("MSG_DOWLOAD_D_BACKUP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DOWNLOAD_SUCCESS() As String
            Get
                Return ResourceManager.GetString("MSG_DOWNLOAD_SUCCESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DIFF_SERIALNUM() As String
            Get
                Return ResourceManager.GetString("MSG_E_DIFF_SERIALNUM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DONTCOMPILE_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_DONTCOMPILE_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DONTCOMPILE_FILEOPEN() As String
            Get
                Return ResourceManager.GetString("MSG_E_DONTCOMPILE_FILEOPEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DONTCOMPILE_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_DONTCOMPILE_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_NOTEXIST_COMPILETABLE() As String
            Get
                Return ResourceManager.GetString("MSG_E_NOTEXIST_COMPILETABLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERASE_SUCCESS() As String
            Get
                Return ResourceManager.GetString("MSG_ERASE_SUCCESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_CHECK_ERASE() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_CHECK_ERASE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_CHECKSUM() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_CHECKSUM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_CHK_SEREAL() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_CHK_SEREAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_CHK_SEREAL_ERACE() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_CHK_SEREAL_ERACE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_COMMCONDITION() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_COMMCONDITION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_FILE_OPEN_READONLY() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_FILE_OPEN_READONLY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_FILE_SAVE_READONLY() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_FILE_SAVE_READONLY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_FILEOPEN() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_FILEOPEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_FILEOUTPUT() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_FILEOUTPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_PASSWORD() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_PASSWORD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_PASSWORDLEVEL_MODULEMONITOR() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_PASSWORDLEVEL_MODULEMONITOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_USERPROGRAM() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_USERPROGRAM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_YSS20_FILE_EXIST() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_YSS20_FILE_EXIST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_YSS20_FILE_VERSION() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_YSS20_FILE_VERSION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_YSSWRITING() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_YSSWRITING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_YSSWRITING_CHECK() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_YSSWRITING_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERROR_INPUT() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR_INPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ETRWR() As String
            Get
                Return ResourceManager.GetString("MSG_ETRWR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_EXIST_COMPARE_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_EXIST_COMPARE_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_EXIT_VELNORIA() As String
            Get
                Return ResourceManager.GetString("MSG_EXIT_VELNORIA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FILE_OPEN_STOP() As String
            Get
                Return ResourceManager.GetString("MSG_FILE_OPEN_STOP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FILE_TYPE_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_FILE_TYPE_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FILE_TYPE_ERR_CSV() As String
            Get
                Return ResourceManager.GetString("MSG_FILE_TYPE_ERR_CSV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FILEOPEN_DLGTITLE() As String
            Get
                Return ResourceManager.GetString("MSG_FILEOPEN_DLGTITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_FIRST_CHECK() As String
            Get
                Return ResourceManager.GetString("MSG_FIRST_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_PASSWORD_ISEMPTY() As String
            Get
                Return ResourceManager.GetString("MSG_I_PASSWORD_ISEMPTY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_STOP_UPDATE() As String
            Get
                Return ResourceManager.GetString("MSG_I_STOP_UPDATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_USAGE_ERR2() As String
            Get
                Return ResourceManager.GetString("MSG_I_USAGE_ERR2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_USAGE_ONLYZERO() As String
            Get
                Return ResourceManager.GetString("MSG_I_USAGE_ONLYZERO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_WINDOW_CLOSE() As String
            Get
                Return ResourceManager.GetString("MSG_I_WINDOW_CLOSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LCID_A_CHECK() As String
            Get
                Return ResourceManager.GetString("MSG_LCID_A_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LCID_A_COMMCOMPARE() As String
            Get
                Return ResourceManager.GetString("MSG_LCID_A_COMMCOMPARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LCID_A_FILECOMPARE() As String
            Get
                Return ResourceManager.GetString("MSG_LCID_A_FILECOMPARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LCID_A_FILEOPEN() As String
            Get
                Return ResourceManager.GetString("MSG_LCID_A_FILEOPEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_LCID_A_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_LCID_A_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOFOLDER_ADDINS() As String
            Get
                Return ResourceManager.GetString("MSG_NOFOLDER_ADDINS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NONE_USERPROGNAME() As String
            Get
                Return ResourceManager.GetString("MSG_NONE_USERPROGNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOT_END_CHECK_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_NOT_END_CHECK_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOT_END_CHECK_ERACE() As String
            Get
                Return ResourceManager.GetString("MSG_NOT_END_CHECK_ERACE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOT_YS1000() As String
            Get
                Return ResourceManager.GetString("MSG_NOT_YS1000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOTEXIST_COMPARE_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_NOTEXIST_COMPARE_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOTFOUND_TABLE_COMP() As String
            Get
                Return ResourceManager.GetString("MSG_NOTFOUND_TABLE_COMP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOTHING_COMPTABLE() As String
            Get
                Return ResourceManager.GetString("MSG_NOTHING_COMPTABLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOTHING_FILENAME() As String
            Get
                Return ResourceManager.GetString("MSG_NOTHING_FILENAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_A_COMM() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_A_COMM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_A_FILEOPEN() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_A_FILEOPEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_A_SYSWINDOW() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_A_SYSWINDOW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_B_ALLUPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_B_ALLUPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_B_CHECK() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_B_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_B_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_B_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_B_ELSE() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_B_ELSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_B_FILEOPEN() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_B_FILEOPEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_B_MONITOR() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_B_MONITOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_B_SYSTEMWINDOW() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_B_SYSTEMWINDOW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_B_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_B_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_C_ALLUPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_C_ALLUPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_C_CHECK() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_C_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_C_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_C_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_C_ELSE() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_C_ELSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_C_FILEOPEN() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_C_FILEOPEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_C_MONITOR() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_C_MONITOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_C_SYSTEMWINDOW() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_C_SYSTEMWINDOW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARAVER_C_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_PARAVER_C_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_CONFIRM_PASSWDLEVEL() As String
            Get
                Return ResourceManager.GetString("MSG_Q_CONFIRM_PASSWDLEVEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_CONFIRM_PASSWDLEVEL_COMP() As String
            Get
                Return ResourceManager.GetString("MSG_Q_CONFIRM_PASSWDLEVEL_COMP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_CONVERT() As String
            Get
                Return ResourceManager.GetString("MSG_Q_CONVERT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_CTLSTATUS_RUN() As String
            Get
                Return ResourceManager.GetString("MSG_Q_CTLSTATUS_RUN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_CTLSTATUS_RUN_CHECK() As String
            Get
                Return ResourceManager.GetString("MSG_Q_CTLSTATUS_RUN_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_Q_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PROGNAME_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PROGNAME_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_SAVE_EDITDATA() As String
            Get
                Return ResourceManager.GetString("MSG_Q_SAVE_EDITDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_SETUP_VERSION() As String
            Get
                Return ResourceManager.GetString("MSG_Q_SETUP_VERSION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_SYS_UPDATE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_SYS_UPDATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_TOKUTYU() As String
            Get
                Return ResourceManager.GetString("MSG_Q_TOKUTYU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_UPDATE_SYSDATA_SAVE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_UPDATE_SYSDATA_SAVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_UPDATE_SYSDATA_SAVEAS() As String
            Get
                Return ResourceManager.GetString("MSG_Q_UPDATE_SYSDATA_SAVEAS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_UPDATE_SYSTEMDATA_PASSLOWLEVEL() As String
            Get
                Return ResourceManager.GetString("MSG_Q_UPDATE_SYSTEMDATA_PASSLOWLEVEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_UPDATE_SYSTEMDATA1() As String
            Get
                Return ResourceManager.GetString("MSG_Q_UPDATE_SYSTEMDATA1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_UPDATE_SYSTEMDATA2() As String
            Get
                Return ResourceManager.GetString("MSG_Q_UPDATE_SYSTEMDATA2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_Q_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_YS1000_INIT() As String
            Get
                Return ResourceManager.GetString("MSG_Q_YS1000_INIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ROM_TYPE_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_ROM_TYPE_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SAMPLE_FILEOPEN_DLGTITLE() As String
            Get
                Return ResourceManager.GetString("MSG_SAMPLE_FILEOPEN_DLGTITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SAVE_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_SAVE_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SET_PASS() As String
            Get
                Return ResourceManager.GetString("MSG_SET_PASS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_STOP_CECK_ERASE() As String
            Get
                Return ResourceManager.GetString("MSG_STOP_CECK_ERASE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_STOP_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_STOP_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_TYPE1_YS1700OTHER() As String
            Get
                Return ResourceManager.GetString("MSG_TYPE1_YS1700OTHER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_UPLOAD_SUCCESS() As String
            Get
                Return ResourceManager.GetString("MSG_UPLOAD_SUCCESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_USERFILE_CHANGE() As String
            Get
                Return ResourceManager.GetString("MSG_USERFILE_CHANGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_USERFILE_COMPLETE() As String
            Get
                Return ResourceManager.GetString("MSG_USERFILE_COMPLETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_USERFILE_DISCONTINUE() As String
            Get
                Return ResourceManager.GetString("MSG_USERFILE_DISCONTINUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_USERFILE_NOTSET() As String
            Get
                Return ResourceManager.GetString("MSG_USERFILE_NOTSET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_USERFILE_SET() As String
            Get
                Return ResourceManager.GetString("MSG_USERFILE_SET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_YS1000_INITIALIZED() As String
            Get
                Return ResourceManager.GetString("MSG_YS1000_INITIALIZED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_YS1500_PROG() As String
            Get
                Return ResourceManager.GetString("MSG_YS1500_PROG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_YS1700_ONLY() As String
            Get
                Return ResourceManager.GetString("MSG_YS1700_ONLY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_YS1700PROG_ONLY() As String
            Get
                Return ResourceManager.GetString("MSG_YS1700PROG_ONLY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Name() As String
            Get
                Return ResourceManager.GetString("Name", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NODE_REGISTER() As String
            Get
                Return ResourceManager.GetString("NODE_REGISTER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OFFLINE() As String
            Get
                Return ResourceManager.GetString("OFFLINE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ONLINE() As String
            Get
                Return ResourceManager.GetString("ONLINE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property P_Parameter_Comment() As String
            Get
                Return ResourceManager.GetString("P_Parameter_Comment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Papameter_List() As String
            Get
                Return ResourceManager.GetString("Papameter_List", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Para() As String
            Get
                Return ResourceManager.GetString("Para", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Parts_Filter_CSCPR() As String
            Get
                Return ResourceManager.GetString("Parts_Filter_CSCPR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Parts_Filter_CSCPR1() As String
            Get
                Return ResourceManager.GetString("Parts_Filter_CSCPR1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Parts_Filter_CSCPR2() As String
            Get
                Return ResourceManager.GetString("Parts_Filter_CSCPR2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Parts_Filter_Page() As String
            Get
                Return ResourceManager.GetString("Parts_Filter_Page", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Parts_Filter_ProgramAll() As String
            Get
                Return ResourceManager.GetString("Parts_Filter_ProgramAll", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Parts_Filter_SIMPR() As String
            Get
                Return ResourceManager.GetString("Parts_Filter_SIMPR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Parts_Filter_SSUB() As String
            Get
                Return ResourceManager.GetString("Parts_Filter_SSUB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Parts_Filter_SUB() As String
            Get
                Return ResourceManager.GetString("Parts_Filter_SUB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_DEBUGMENU() As String
            Get
                Return ResourceManager.GetString("PASS_DEBUGMENU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Power_1() As String
            Get
                Return ResourceManager.GetString("Power_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Power_2() As String
            Get
                Return ResourceManager.GetString("Power_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRGTYPE_MODULE() As String
            Get
                Return ResourceManager.GetString("PRGTYPE_MODULE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRGTYPE_TEXT() As String
            Get
                Return ResourceManager.GetString("PRGTYPE_TEXT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINTED_BY() As String
            Get
                Return ResourceManager.GetString("PRINTED_BY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ProgramList() As String
            Get
                Return ResourceManager.GetString("ProgramList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PROMPT_INPUT_PNO_PROG() As String
            Get
                Return ResourceManager.GetString("PROMPT_INPUT_PNO_PROG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegisterLang() As String
            Get
                Return ResourceManager.GetString("RegisterLang", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Show_Contents() As String
            Get
                Return ResourceManager.GetString("Show_Contents", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_OPENING() As String
            Get
                Return ResourceManager.GetString("STATUS_OPENING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_SAVING() As String
            Get
                Return ResourceManager.GetString("STATUS_SAVING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STB_DOWNLOAD_CHECK() As String
            Get
                Return ResourceManager.GetString("STB_DOWNLOAD_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STB_DOWNLOAD_DATASHEET() As String
            Get
                Return ResourceManager.GetString("STB_DOWNLOAD_DATASHEET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STB_DOWNLOAD_EVENT() As String
            Get
                Return ResourceManager.GetString("STB_DOWNLOAD_EVENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STB_DOWNLOAD_PARAMETER() As String
            Get
                Return ResourceManager.GetString("STB_DOWNLOAD_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STB_DOWNLOAD_PROGRAM() As String
            Get
                Return ResourceManager.GetString("STB_DOWNLOAD_PROGRAM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STB_FRASH_COPY() As String
            Get
                Return ResourceManager.GetString("STB_FRASH_COPY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STB_FRASH_ERASE() As String
            Get
                Return ResourceManager.GetString("STB_FRASH_ERASE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STB_UPLOAD_CHECK() As String
            Get
                Return ResourceManager.GetString("STB_UPLOAD_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STB_UPLOAD_DATASHEET() As String
            Get
                Return ResourceManager.GetString("STB_UPLOAD_DATASHEET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STB_UPLOAD_EVENT() As String
            Get
                Return ResourceManager.GetString("STB_UPLOAD_EVENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STB_UPLOAD_PARAMETER() As String
            Get
                Return ResourceManager.GetString("STB_UPLOAD_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STB_UPLOAD_PROGRAM() As String
            Get
                Return ResourceManager.GetString("STB_UPLOAD_PROGRAM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STB_WAIT_CTL1700() As String
            Get
                Return ResourceManager.GetString("STB_WAIT_CTL1700", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STB_WAIT_YSINIT() As String
            Get
                Return ResourceManager.GetString("STB_WAIT_YSINIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String1CONVERT_RESULT_DATA() As String
            Get
                Return ResourceManager.GetString("String1CONVERT_RESULT_DATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TOOLTYPE_CHECK() As String
            Get
                Return ResourceManager.GetString("TOOLTYPE_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TOOLTYPE_MULTIMONITOR() As String
            Get
                Return ResourceManager.GetString("TOOLTYPE_MULTIMONITOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TOOLTYPE_SETTING() As String
            Get
                Return ResourceManager.GetString("TOOLTYPE_SETTING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TXT_Default_Data() As String
            Get
                Return ResourceManager.GetString("TXT_Default_Data", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Type_0() As String
            Get
                Return ResourceManager.GetString("Type_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Type_1() As String
            Get
                Return ResourceManager.GetString("Type_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Unit() As String
            Get
                Return ResourceManager.GetString("Unit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Usage_0() As String
            Get
                Return ResourceManager.GetString("Usage_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UserPGName() As String
            Get
                Return ResourceManager.GetString("UserPGName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WINDOW_TEXT_COMPARE_FILE() As String
            Get
                Return ResourceManager.GetString("WINDOW_TEXT_COMPARE_FILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WINDOW_TEXT_CONVERT_FILE() As String
            Get
                Return ResourceManager.GetString("WINDOW_TEXT_CONVERT_FILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WINDOW_TEXT_CONVERT_Result() As String
            Get
                Return ResourceManager.GetString("WINDOW_TEXT_CONVERT_Result", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WINDOW_TEXT_DEBUGMODE() As String
            Get
                Return ResourceManager.GetString("WINDOW_TEXT_DEBUGMODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WINDOW_TEXT_USERFILE_PASS() As String
            Get
                Return ResourceManager.GetString("WINDOW_TEXT_USERFILE_PASS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WINDOW_TEXT_USERPROG_PASS() As String
            Get
                Return ResourceManager.GetString("WINDOW_TEXT_USERPROG_PASS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WINDOW_TEXT_USERPROG_PASSCHK() As String
            Get
                Return ResourceManager.GetString("WINDOW_TEXT_USERPROG_PASSCHK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WINDOW_TEXT_YS1000INITPASSWIN() As String
            Get
                Return ResourceManager.GetString("WINDOW_TEXT_YS1000INITPASSWIN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property XML_ATTR() As String
            Get
                Return ResourceManager.GetString("XML_ATTR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Category() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Category", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Desc_1() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Desc_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Desc_2() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Desc_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Desc_3() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Desc_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Desc_4() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Desc_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Desc_5() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Desc_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Desc_6() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Desc_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Desc_7() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Desc_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Desc_8() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Desc_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Name_1() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Name_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Name_2() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Name_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Name_3() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Name_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Name_4() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Name_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Name_5() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Name_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Name_6() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Name_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Name_7() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Name_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TeldaTorel_Name_8() As String
            Get
                Return ResourceManager.GetString("TeldaTorel_Name_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VELNORIAUserFileExtention() As String
            Get
                Return ResourceManager.GetString("VELNORIAUserFileExtention", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property YSS20ConvertFileExtention() As String
            Get
                Return ResourceManager.GetString("YSS20ConvertFileExtention", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property YSS80ConvertFileExtention() As String
            Get
                Return ResourceManager.GetString("YSS80ConvertFileExtention", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
