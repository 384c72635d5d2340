Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TELDATOR.Resources", GetType(Resources).Assembly)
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
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property CantDelSUBOUT() As String
            Get
                Return ResourceManager.GetString("CantDelSUBOUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLBLOCK_TAB_BSC1() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_BSC1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLBLOCK_TAB_BSC2() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_BSC2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLBLOCK_TAB_CSC() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_CSC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLBLOCK_TAB_OUTPUT() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_OUTPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLBLOCK_TAB_SSC() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_SSC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CYCLE_CNT() As String
            Get
                Return ResourceManager.GetString("CYCLE_CNT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_CTR_2LOOP() As String
            Get
                Return ResourceManager.GetString("DESC_CTR_2LOOP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_CTR_CAS() As String
            Get
                Return ResourceManager.GetString("DESC_CTR_CAS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_CTR_NOTHING() As String
            Get
                Return ResourceManager.GetString("DESC_CTR_NOTHING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_CTR_SELECTOR() As String
            Get
                Return ResourceManager.GetString("DESC_CTR_SELECTOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_CTR_SINGLE() As String
            Get
                Return ResourceManager.GetString("DESC_CTR_SINGLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_DESC_2BYTECHAR() As String
            Get
                Return ResourceManager.GetString("ERR_DESC_2BYTECHAR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_DESC_CTLMODE() As String
            Get
                Return ResourceManager.GetString("ERR_DESC_CTLMODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_DESC_CTLMODULE() As String
            Get
                Return ResourceManager.GetString("ERR_DESC_CTLMODULE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_DESC_DATASIZEOVER() As String
            Get
                Return ResourceManager.GetString("ERR_DESC_DATASIZEOVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_DESC_DOUBLECTLMOD() As String
            Get
                Return ResourceManager.GetString("ERR_DESC_DOUBLECTLMOD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_DESC_MODULE_OVER() As String
            Get
                Return ResourceManager.GetString("ERR_DESC_MODULE_OVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_DESC_NUMBERMODULE() As String
            Get
                Return ResourceManager.GetString("ERR_DESC_NUMBERMODULE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_DESC_OUTTERMINAL() As String
            Get
                Return ResourceManager.GetString("ERR_DESC_OUTTERMINAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_DESC_PGM() As String
            Get
                Return ResourceManager.GetString("ERR_DESC_PGM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_DESC_PGM_ORDER() As String
            Get
                Return ResourceManager.GetString("ERR_DESC_PGM_ORDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_DESC_SUB_OUTTERMINAL() As String
            Get
                Return ResourceManager.GetString("ERR_DESC_SUB_OUTTERMINAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_DESC_SUBOUT() As String
            Get
                Return ResourceManager.GetString("ERR_DESC_SUBOUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_DESC_UNDIFINED_SUB() As String
            Get
                Return ResourceManager.GetString("ERR_DESC_UNDIFINED_SUB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERR_DESC_UNSET_REG() As String
            Get
                Return ResourceManager.GetString("ERR_DESC_UNSET_REG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_ERR() As String
            Get
                Return ResourceManager.GetString("ERRLIST_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_WARNING() As String
            Get
                Return ResourceManager.GetString("ERRLIST_WARNING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_EN() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_EN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_ENTERMINALIN() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_ENTERMINALIN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_ENTERMINALSW() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_ENTERMINALSW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_INPUT() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_INPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_MODUELPARA() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_MODUELPARA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_MODULE() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_MODULE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_MODULEINPUT() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_MODULEINPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_MODULENAME() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_MODULENAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_MODULEOUT() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_MODULEOUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_OBJECT() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_OBJECT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_ORDER() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_ORDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_OUTPUTNAME() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_OUTPUTNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_OUTTERMINAL() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_OUTTERMINAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_OUTTERMINALIN() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_OUTTERMINALIN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_PAGE() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_PAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_PROG() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_PROG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_REGISTER() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_REGISTER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDHEADER_SUBOUT() As String
            Get
                Return ResourceManager.GetString("FINDHEADER_SUBOUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ICON_CommentHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_CommentHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_compareversionsHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_compareversionsHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_CopyHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_CopyHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_CutHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_CutHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_DeleteHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_DeleteHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_FindHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_FindHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_NavBack() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_NavBack", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_NavForward() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_NavForward", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_OrganizerHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_OrganizerHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_PasteHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_PasteHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_PointerHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_PointerHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_RecolorPictureHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_RecolorPictureHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_RedoHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_RedoHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_RelationshipsHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_RelationshipsHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_UndoHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_UndoHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ICON_WarningHS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_WarningHS", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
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

        Friend ReadOnly Property ModuleProgramText() As String
            Get
                Return ResourceManager.GetString("ModuleProgramText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MonitorLoad() As String
            Get
                Return ResourceManager.GetString("MonitorLoad", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MonitorMaxLoad() As String
            Get
                Return ResourceManager.GetString("MonitorMaxLoad", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ASK_CONNECTOR_DELETE() As String
            Get
                Return ResourceManager.GetString("MSG_ASK_CONNECTOR_DELETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ASK_DELETE() As String
            Get
                Return ResourceManager.GetString("MSG_ASK_DELETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ASK_RECONNECT() As String
            Get
                Return ResourceManager.GetString("MSG_ASK_RECONNECT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CANT_ADD_PAGE() As String
            Get
                Return ResourceManager.GetString("MSG_CANT_ADD_PAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CANT_DELETE_MAIN() As String
            Get
                Return ResourceManager.GetString("MSG_CANT_DELETE_MAIN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CANT_DELETE_SUBOUT_SHEET() As String
            Get
                Return ResourceManager.GetString("MSG_CANT_DELETE_SUBOUT_SHEET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHGCONTROLMODE() As String
            Get
                Return ResourceManager.GetString("MSG_CHGCONTROLMODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPILEERROR() As String
            Get
                Return ResourceManager.GetString("MSG_COMPILEERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CONTENS_ModSheetNO() As String
            Get
                Return ResourceManager.GetString("MSG_CONTENS_ModSheetNO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CONTENS_SetSubName() As String
            Get
                Return ResourceManager.GetString("MSG_CONTENS_SetSubName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DELETE_PROG() As String
            Get
                Return ResourceManager.GetString("MSG_DELETE_PROG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DO_InputNumeric() As String
            Get
                Return ResourceManager.GetString("MSG_DO_InputNumeric", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DONTOPEN_PARTSFILE() As String
            Get
                Return ResourceManager.GetString("MSG_E_DONTOPEN_PARTSFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_EDIT_MODULE() As String
            Get
                Return ResourceManager.GetString("MSG_EDIT_MODULE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_CANT_PASTE() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_CANT_PASTE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_CHAR() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_CHAR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_COMMCONDITION() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_COMMCONDITION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_CommentCountOver() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_CommentCountOver", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_CONNET_OTHERSHEET() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_CONNET_OTHERSHEET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_ExistsSheet() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_ExistsSheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_ModuleAdd() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_ModuleAdd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_ModuleCountOver() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_ModuleCountOver", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_ParamRegister() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_ParamRegister", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_PartsNothing() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_PartsNothing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_SameDRegisterInfo() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_SameDRegisterInfo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_SheetNO() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_SheetNO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_SUBOUT_COPY() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_SUBOUT_COPY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_SUBOUT_SHEET() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_SUBOUT_SHEET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERRLIST_OVER() As String
            Get
                Return ResourceManager.GetString("MSG_ERRLIST_OVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERROR_INPUT() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR_INPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_EXIST_ERR_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_EXIST_ERR_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_EXIST_ERR_WORNING() As String
            Get
                Return ResourceManager.GetString("MSG_EXIST_ERR_WORNING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_EXIST_WORNING_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_EXIST_WORNING_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_INFO_DEL_CSCPR() As String
            Get
                Return ResourceManager.GetString("MSG_INFO_DEL_CSCPR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_INFO_DEL_SIMPR() As String
            Get
                Return ResourceManager.GetString("MSG_INFO_DEL_SIMPR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_INPUT_SHEETNO_RANGE() As String
            Get
                Return ResourceManager.GetString("MSG_INPUT_SHEETNO_RANGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NONE_FINDPLACE() As String
            Get
                Return ResourceManager.GetString("MSG_NONE_FINDPLACE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOT_NUMERIC_FINDORDER() As String
            Get
                Return ResourceManager.GetString("MSG_NOT_NUMERIC_FINDORDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOTFOUND_BMP() As String
            Get
                Return ResourceManager.GetString("MSG_NOTFOUND_BMP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOTFOUND_DATA() As String
            Get
                Return ResourceManager.GetString("MSG_NOTFOUND_DATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ORDRE_CHANGE() As String
            Get
                Return ResourceManager.GetString("MSG_ORDRE_CHANGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ORDRE_CHANGE_TO() As String
            Get
                Return ResourceManager.GetString("MSG_ORDRE_CHANGE_TO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_OVERWRITE_CONNECT() As String
            Get
                Return ResourceManager.GetString("MSG_OVERWRITE_CONNECT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARTS_ALL() As String
            Get
                Return ResourceManager.GetString("MSG_PARTS_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_Parts_Comment_Cancel() As String
            Get
                Return ResourceManager.GetString("Msg_Parts_Comment_Cancel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_Parts_Comment_Over() As String
            Get
                Return ResourceManager.GetString("Msg_Parts_Comment_Over", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_Parts_CommentChange_Err() As String
            Get
                Return ResourceManager.GetString("Msg_Parts_CommentChange_Err", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_Parts_Err() As String
            Get
                Return ResourceManager.GetString("Msg_Parts_Err", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Parts_Err_FileType_All() As String
            Get
                Return ResourceManager.GetString("MSG_Parts_Err_FileType_All", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_Parts_Err_FileType_Page() As String
            Get
                Return ResourceManager.GetString("Msg_Parts_Err_FileType_Page", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_Parts_Err_FileType_Sheet() As String
            Get
                Return ResourceManager.GetString("Msg_Parts_Err_FileType_Sheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARTS_ERR_MAIN() As String
            Get
                Return ResourceManager.GetString("MSG_PARTS_ERR_MAIN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_Parts_Page() As String
            Get
                Return ResourceManager.GetString("Msg_Parts_Page", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_Parts_SaveRewrite() As String
            Get
                Return ResourceManager.GetString("Msg_Parts_SaveRewrite", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARTS_SHEET() As String
            Get
                Return ResourceManager.GetString("MSG_PARTS_SHEET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_PartsAdd() As String
            Get
                Return ResourceManager.GetString("Msg_PartsAdd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARTSUSE_A_CSCPR() As String
            Get
                Return ResourceManager.GetString("MSG_PARTSUSE_A_CSCPR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARTSUSE_A_Page() As String
            Get
                Return ResourceManager.GetString("MSG_PARTSUSE_A_Page", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARTSUSE_A_SIMPR() As String
            Get
                Return ResourceManager.GetString("MSG_PARTSUSE_A_SIMPR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARTSUSE_A_SSUB() As String
            Get
                Return ResourceManager.GetString("MSG_PARTSUSE_A_SSUB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARTSUSE_A_SUB() As String
            Get
                Return ResourceManager.GetString("MSG_PARTSUSE_A_SUB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARTSUSE_ALL() As String
            Get
                Return ResourceManager.GetString("MSG_PARTSUSE_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PARTSUSE_ALL_CHECK() As String
            Get
                Return ResourceManager.GetString("MSG_PARTSUSE_ALL_CHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_PartsUse_CommentCount() As String
            Get
                Return ResourceManager.GetString("Msg_PartsUse_CommentCount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_PartsUse_CSCPRSheet() As String
            Get
                Return ResourceManager.GetString("Msg_PartsUse_CSCPRSheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_PartsUse_CSCPRSheet1() As String
            Get
                Return ResourceManager.GetString("Msg_PartsUse_CSCPRSheet1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_PartsUse_CSCPRSheet2() As String
            Get
                Return ResourceManager.GetString("Msg_PartsUse_CSCPRSheet2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_PartsUse_MAINPage() As String
            Get
                Return ResourceManager.GetString("Msg_PartsUse_MAINPage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_PartsUse_ModeleCount() As String
            Get
                Return ResourceManager.GetString("Msg_PartsUse_ModeleCount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_PartsUse_SIMPRSheet() As String
            Get
                Return ResourceManager.GetString("Msg_PartsUse_SIMPRSheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Msg_PartsUse_SubSheet() As String
            Get
                Return ResourceManager.GetString("Msg_PartsUse_SubSheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PROGRAMCHECK_OK() As String
            Get
                Return ResourceManager.GetString("MSG_PROGRAMCHECK_OK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SAVE() As String
            Get
                Return ResourceManager.GetString("MSG_SAVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SAVE_PROG() As String
            Get
                Return ResourceManager.GetString("MSG_SAVE_PROG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SAVEAS() As String
            Get
                Return ResourceManager.GetString("MSG_SAVEAS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SELECT_INPUT() As String
            Get
                Return ResourceManager.GetString("MSG_SELECT_INPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SELECT_OUTPUT() As String
            Get
                Return ResourceManager.GetString("MSG_SELECT_OUTPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SHEETTAB_SUBNAME() As String
            Get
                Return ResourceManager.GetString("MSG_SHEETTAB_SUBNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SUBSHEET_OVER() As String
            Get
                Return ResourceManager.GetString("MSG_SUBSHEET_OVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Title_CreateProgram() As String
            Get
                Return ResourceManager.GetString("MSG_Title_CreateProgram", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_TOTAL_COMMENTBOX() As String
            Get
                Return ResourceManager.GetString("MSG_TOTAL_COMMENTBOX", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_TOTAL_MODULES() As String
            Get
                Return ResourceManager.GetString("MSG_TOTAL_MODULES", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OBJECT_COMMENT() As String
            Get
                Return ResourceManager.GetString("OBJECT_COMMENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OBJECT_PAGETITLE() As String
            Get
                Return ResourceManager.GetString("OBJECT_PAGETITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegisterLang() As String
            Get
                Return ResourceManager.GetString("RegisterLang", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegiTTip1() As String
            Get
                Return ResourceManager.GetString("RegiTTip1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SECOND() As String
            Get
                Return ResourceManager.GetString("SECOND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenu_AddComment() As String
            Get
                Return ResourceManager.GetString("ShortCutMenu_AddComment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenu_Bring() As String
            Get
                Return ResourceManager.GetString("ShortCutMenu_Bring", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenu_BringOff() As String
            Get
                Return ResourceManager.GetString("ShortCutMenu_BringOff", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenu_ChangeENRegister() As String
            Get
                Return ResourceManager.GetString("ShortCutMenu_ChangeENRegister", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenu_ChangeNumber() As String
            Get
                Return ResourceManager.GetString("ShortCutMenu_ChangeNumber", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenu_ChangeRegister() As String
            Get
                Return ResourceManager.GetString("ShortCutMenu_ChangeRegister", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenu_Color() As String
            Get
                Return ResourceManager.GetString("ShortCutMenu_Color", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenu_ConnectorDelete() As String
            Get
                Return ResourceManager.GetString("ShortCutMenu_ConnectorDelete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenu_Copy() As String
            Get
                Return ResourceManager.GetString("ShortCutMenu_Copy", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenu_Cut() As String
            Get
                Return ResourceManager.GetString("ShortCutMenu_Cut", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenu_Delete() As String
            Get
                Return ResourceManager.GetString("ShortCutMenu_Delete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenu_Paste() As String
            Get
                Return ResourceManager.GetString("ShortCutMenu_Paste", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenu_Undo() As String
            Get
                Return ResourceManager.GetString("ShortCutMenu_Undo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShowModeMsg_Inside() As String
            Get
                Return ResourceManager.GetString("ShowModeMsg_Inside", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShowModeMsg_Scaling() As String
            Get
                Return ResourceManager.GetString("ShowModeMsg_Scaling", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_AddProgramSheet() As String
            Get
                Return ResourceManager.GetString("TITLE_AddProgramSheet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_SSUBModSheetNO() As String
            Get
                Return ResourceManager.GetString("TITLE_SSUBModSheetNO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_SSUBSetSubName() As String
            Get
                Return ResourceManager.GetString("TITLE_SSUBSetSubName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_SUBModSheetNO() As String
            Get
                Return ResourceManager.GetString("TITLE_SUBModSheetNO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_SUBSetSubName() As String
            Get
                Return ResourceManager.GetString("TITLE_SUBSetSubName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property XML_ATTR() As String
            Get
                Return ResourceManager.GetString("XML_ATTR", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
