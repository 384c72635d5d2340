''' <summary>
''' インターフェース用クラス
''' </summary>
''' <remarks></remarks>
Public Interface IYSS_Host

    ReadOnly Property CommLogChecked() As Boolean
    ReadOnly Property MainForm() As System.Windows.Forms.Form
    ''' <summary>
    ''' TextProgramData is read/write and typed String(); arrays are reference types, so a caller
    ''' holding the array it passed in, or the one it read back, has a live reference to that array
    ''' object.
    ''' </summary>
    Property TextProgramData() As String()
    Property ToolBar_Visible() As Boolean
    Property StatusBar_Visible() As Boolean
    ''' <summary>
    ''' ToolStrip is passed ByVal, but ToolStrip is a reference type, so any change the implementer
    ''' makes to it lands on the caller's own strip object.
    ''' </summary>
    Sub JoinToolBar(ByVal ToolStrip As System.Windows.Forms.ToolStrip)
    ''' <summary>
    ''' Besides the text, the caller passes itself in as an ICYVILOR, so the implementer gets both
    ''' the message and the object that sent it.
    ''' </summary>
    Sub ShowMessage(ByVal plugin As ICYVILOR, ByVal msg As String)
    Property FileName() As String
    Property FilePath() As String
    Property PartsPath() As String
    ''' <summary>
    ''' Being WriteOnly, CursorSet can be assigned but never read back. Code that swaps the cursor
    ''' and later wants the old one back must save that cursor itself before assigning.
    ''' </summary>
    WriteOnly Property CursorSet() As System.Windows.Forms.Cursor
    ReadOnly Property MainDockPanel() As System.Windows.Forms.Panel
    ''' <summary>
    ''' Two overloads select a file-window node, one by node text and one by an Integer. VB picks
    ''' the overload from the static type of the argument, so a numeric string still goes to the
    ''' String version.
    ''' </summary>
    Sub SelectFileWindowNode(ByVal NodeText As String)
    Sub SelectFileWindowNode(ByVal ProgramInfo As Integer)
    ''' <summary>
    ''' The result is a Language member. Other (-1) is the only member outside English, Japanese and
    ''' Chinese, so a Select Case on the result needs a branch for it.
    ''' </summary>
    Function GetLCIDToLanguage() As IYSS_Host.Language
    ''' <summary>
    ''' Both GetDRegInfo overloads, keyed by an Integer ParameterNo or a String Mark, return a
    ''' DRegisterInfo Structure. A structure comes back as a value copy, so changing its fields
    ''' changes only the caller's copy.
    ''' </summary>
    Function GetDRegInfo(ByVal ParameterNo As Integer) As IYSS_Host.DRegisterInfo
    Function GetDRegInfo(ByVal Mark As String) As IYSS_Host.DRegisterInfo
    ''' <summary>
    ''' Here DLLVersion has no default and must always be passed. GetParameterNoByKeyname is the
    ''' same, while most neighbouring lookups declare it Optional.
    ''' </summary>
    Function GetDRegInfoByKeyname(ByVal KeyName As String, ByVal DLLVersion As String) As IYSS_Host.DRegisterInfo
    ''' <summary>
    ''' The Integer result and the two ByRef range bounds are separate outputs. Pass variables for
    ''' RegNumFrom and RegNumTo; a literal or an expression goes in as a temporary, and whatever the
    ''' implementer writes back to it is lost.
    ''' </summary>
    Function GetDRegNo(ByVal ParameterNum As Integer, ByRef RegNumFrom As Integer, ByRef RegNumTo As Integer, Optional ByVal DLLVersion As String = "") As Integer
    Function GetModuleInfo(ByVal ModuleMark As String) As ITELDATOR.ModuleInfo
    ''' <summary>
    ''' The parts array goes in ByVal and an array comes back. ByVal on an array still shares the
    ''' same array object, so take the sorted order from the returned array rather than assuming
    ''' anything about the input afterwards.
    ''' </summary>
    Function SortModuleParts(ByVal OrgPartsinfos() As ITELDATOR.PartsInfo) As ITELDATOR.PartsInfo()
    ''' <summary>
    ''' Despite its Get prefix, GetModuleNode is a read-only property, not a method: it takes no
    ''' arguments and cannot be assigned. GetProgramingType and GetPrintInfoData are shaped the same
    ''' way.
    ''' </summary>
    ReadOnly Property GetModuleNode() As System.Windows.Forms.TreeNode
    ReadOnly Property ModuleInfoArray() As ITELDATOR.ModuleInfo()
    ReadOnly Property InputMode() As Boolean
    ReadOnly Property IsJapan() As Boolean
    ''' <summary>
    ''' ControlFunc uses ControlFunction, numbered NoUseControl 0 to SelectorControl 4. The same
    ''' enum is passed to the binary encode and decode members and to both tree-view setters.
    ''' </summary>
    Property ControlFunc() As IYSS_Host.ControlFunction
    ''' <summary>
    ''' The name is passed ByRef, so besides the Boolean verdict the implementer is able to write a
    ''' different name back into the caller's variable.
    ''' </summary>
    Function Check_Userprogramname(ByRef UserProgname As String) As Boolean
    Sub CheckCreateFolder(ByVal Path As String)
    Function SearchInParts(ByVal InPartsId As Integer, ByVal SearchedPartsData() As ITELDATOR.PartsInfo) As String
    ''' <summary>
    ''' The chosen path comes back through ByRef ReturnFilePath, while the Boolean result is a
    ''' separate value. InitFileName is optional.
    ''' </summary>
    Function ShowSaveFileDialog(ByVal FileExt As String, ByVal Filter As String, ByVal FileDifMsg As String, ByRef ReturnFilePath As String, Optional ByVal InitFileName As String = "") As Boolean
    ''' <summary>
    ''' In contrast to ShowSaveFileDialog, the path is the String return value itself. Filter and
    ''' FileExt may be omitted.
    ''' </summary>
    Function ShowOpenFileDialog(ByVal Title As String, ByVal InitDir As String, Optional ByVal Filter As String = "", Optional ByVal FileExt As String = "") As String
    ''' <summary>
    ''' The mode argument is a COMP_VERMode. Members that share a name with PARA_VERMode members do
    ''' not share their numbers, so never cast one of these enums to the other.
    ''' </summary>
    Function CheckLCID(ByVal argLCID As Integer, ByVal CmdMode As IYSS_Host.COMP_VERMode) As Boolean
    ''' <summary>
    ''' gname, index and gno are all ByRef, so any of the three may be written back. Pass variables
    ''' for each, keeping them separate from the Integer result.
    ''' </summary>
    Function GetGamenNo(ByRef gname As String, ByRef index As Integer, ByRef gno As Integer, Optional ByVal DLLVersion As String = "") As Integer
    Function GetPType(ByVal Pno As Integer, Optional ByVal DLLVersion As String = "") As IYSS_Host.TE_PARA_TYPE
    ''' <summary>
    ''' One parameter's description comes back through twelve ByRef outputs: five Strings (sname,
    ''' sdtlname, sdata, sunit, KeyName), the sUpper and sLower Doubles, and five Boolean Bit flags.
    ''' Give each a variable of the declared type.
    ''' </summary>
    Function GetParaData(ByVal pno As Integer, ByRef sname As String, ByRef sdtlname As String, ByRef sdata As String, ByRef sunit As String, ByRef KeyName As String, ByRef sUpper As Double, ByRef sLower As Double, ByRef BitEvent As Boolean, ByRef BitLD_PRG As Boolean, ByRef BitST_PRG As Boolean, ByRef BitDebug As Boolean, ByRef BitMonitor As Boolean, Optional ByVal DLLVersion As String = "") As Integer
    Function GetSelectionName(ByVal Pno As Integer, ByVal no As Integer, ByRef sselect As String, Optional ByVal DLLVersion As String = "") As Integer
    ''' <summary>
    ''' Gno and no go in together with the Sys_Type, Sys_Comm1 and Sys_Comm2 values. attr and
    ''' MaxByteForString come back ByRef alongside the Integer result.
    ''' </summary>
    Function GetParameterNo(ByVal Gno As Integer, ByVal no As Integer, ByRef attr As Integer, ByVal Sys_Type As Integer, ByVal Sys_Comm1 As Integer, ByVal Sys_Comm2 As Integer, ByRef MaxByteForString As Integer, Optional ByVal DLLVersion As String = "") As Integer
    ''' <summary>
    ''' Reading fills sData ByRef. SetWritePara, LimitCheck and WriteDLL take their data in instead
    ''' and add CancelErrMsg, which is False whenever the caller leaves it out.
    ''' </summary>
    Function GetReadPara(ByVal Pno As Integer, ByRef sData As String, Optional ByVal DLLVersion As String = "") As Integer
    Function SetWritePara(ByVal Pno As Integer, ByVal sData As String, Optional ByVal CancelErrMsg As Boolean = False, Optional ByVal DLLVersion As String = "") As Integer
    ''' <summary>
    ''' Both Pno and sName are ByRef, so a lookup by either one can write back to either argument.
    ''' </summary>
    Function GetParmNoByName(ByRef Pno As Integer, ByRef sName As String, Optional ByVal DLLVersion As String = "") As Integer
    ''' <summary>
    ''' Returns all selection strings for SName as one array. GetSelectionName, by contrast, returns
    ''' a single entry per call through sselect, chosen by Pno and no.
    ''' </summary>
    Function GetParaSelectionByName(ByVal SName As String, Optional ByVal DLLVersion As String = "") As String()
    Function GetDPReal(ByVal Pno As Integer, Optional ByVal DLLVersion As String = "") As Integer
    Function LimitCheck(ByVal Pno As Integer, ByVal sData As String, Optional ByVal CancelErrMsg As Boolean = False, Optional ByVal DLLVersion As String = "") As Integer
    ''' <summary>
    ''' The status type comes from IYSS_YSP rather than from this interface, so callers need that
    ''' type in reach as well.
    ''' </summary>
    Function RSDISPRunStop(ByVal Status As IYSS_YSP.RSDISP_Status, Optional ByVal DLLVersion As String = "") As Integer
    Function GetParameterNoByKeyname(ByVal KeyName As String, ByRef Pno As Integer, ByVal DLLVersion As String) As Integer
    ''' <summary>
    ''' GetDP maps a key name to a TE_PARA_DP. For dp_0 to dp_5 the enum value equals the number of
    ''' decimal places, for example dp_3 is 3 (x0.001).
    ''' </summary>
    Function GetDP(ByVal KeyName As String, Optional ByVal DLLVersion As String = "") As IYSS_Host.TE_PARA_DP
    ''' <summary>
    ''' Each DPList entry bundles a parameter number, a register number, a DP type with its number,
    ''' and ScalingHi and ScalingLo as nested Scaling structures.
    ''' </summary>
    Function GetDpSourceInfo(Optional ByVal DLLVersion As String = "") As IYSS_Host.DPList()
    Function GetAttrib(ByVal PNo As Integer, Optional ByVal DLLVersion As String = "") As Integer
    Function GetScaling(ByVal PNo As Integer, Optional ByVal DLLVersion As String = "") As IYSS_Host.TE_PARA_SCALE
    ''' <summary>
    ''' The level is the Boolean result and the password comes back ByRef. SetPasswordLevel takes
    ''' the same pair ByVal, and SysData stores them in IsLowLevelPassword and UserprogramPassword.
    ''' </summary>
    Function IsPasswordLowLevel(ByVal IsToolData As Boolean, ByRef UserprogramPassword As String) As Boolean
    ''' <summary>
    ''' A Sub that fills GParaData ByRef. The implementer is free to point the caller's variable at
    ''' a newly sized array, so re-read its bounds after the call.
    ''' </summary>
    Sub GetParaDataDLL(ByRef GParaData() As IELLEZA.Parameter, ByVal Paraver As String)
    Function SearchInfoData(ByVal GParameter() As IELLEZA.Parameter, ByVal GroupIdx As Integer, ByVal DispNo As Integer) As Integer
    ''' <summary>
    ''' ParaData is ByRef here too, so treat the caller's array variable as possibly replaced once
    ''' the call returns.
    ''' </summary>
    Sub GetParameterData(ByVal DispNo As Integer, ByRef ParaData() As IELLEZA.ParameterInfo, ByVal USE_PARA_VER As String)
    ''' <summary>
    ''' GetFile selects which path is wanted. Ver is written back ByRef, and LatestVersion is False
    ''' unless the caller passes True.
    ''' </summary>
    Function GetCompilePath(ByVal GetFileMode As IYSS_Host.GetFile, ByVal COMP_VER As String, ByRef Ver As String, Optional ByVal LatestVersion As Boolean = False) As String
    ''' <summary>
    ''' PARA_VER is ByRef, and so is the optional UsedPARA_VER. If UsedPARA_VER is omitted, anything
    ''' written to it goes into a hidden temporary and is discarded.
    ''' </summary>
    Function PARA_VERCheck(ByRef PARA_VER As String, ByVal PARA_VERMode As IYSS_Host.PARA_VERMode, Optional ByRef UsedPARA_VER As String = "") As Boolean
    Function WriteDLL(ByVal WriteParaNo As Integer, ByRef WriteData As String, Optional ByVal CancelErrMsg As Boolean = False, Optional ByVal DLLVer As String = "") As Boolean
    ReadOnly Property DebugMode() As Boolean
    ReadOnly Property DebugModule() As Boolean
    ReadOnly Property DebugRegister() As Boolean
    ReadOnly Property GetProgramingType() As IYSS_Host.ProgramType
    ''' <summary>
    ''' The encode overloads pair with decoders of the same payload shape. ControlFunc plus TextData
    ''' pairs with the text DecordModuleData, ControlFunc plus SheetInfo and PartsInfo with the
    ''' sheet-and-parts DecordModuleData, and DataSheetData with DecordDataSheetData.
    ''' </summary>
    Function GetCompressedBinaryData(ByVal CustomData() As String) As Byte()
    Function GetCompressedBinaryData(ByVal ControlFunc As IYSS_Host.ControlFunction, ByVal TextData() As String) As Byte()
    ''' <summary>
    ''' Each decoder takes the bytes ByVal, reports its outcome as a Boolean, and writes ControlFunc
    ''' and the content arrays back through ByRef arguments. The caller's variables are the only
    ''' place the decoded data arrives.
    ''' </summary>
    Function DecordModuleData(ByVal BinaryData() As Byte, ByRef ControlFunc As IYSS_Host.ControlFunction, ByRef TextData() As String) As Boolean
    Function GetCompressedBinaryData(ByVal ControlFunc As IYSS_Host.ControlFunction, ByVal SheetInfo() As ITELDATOR.SheetInfo, ByVal PartsInfo() As ITELDATOR.PartsInfo) As Byte()
    Function DecordModuleData(ByVal BinaryData() As Byte, ByRef ControlFunc As IYSS_Host.ControlFunction, ByRef SheetInfo() As ITELDATOR.SheetInfo, ByRef PartsInfo() As ITELDATOR.PartsInfo) As Boolean
    Function GetCompressedBinaryData(ByVal DataSheetData As IELLEZA.DataSheetData) As Byte()
    Function DecordDataSheetData(ByVal BinaryData() As Byte, ByRef DataSheetData As IELLEZA.DataSheetData) As Boolean
    ''' <summary>
    ''' IsZenkaku and IsHankaku are declared as two independent Boolean tests. Nothing in the
    ''' interface ties one result to the other, so call the one the check actually needs.
    ''' </summary>
    Function IsZenkaku(ByVal CheckString As String) As Boolean
    Function IsHankaku(ByVal CheckString As String) As Boolean
    ''' <summary>
    ''' Receives the key code, the allowed InputType, the control's text, its selection start and
    ''' length as Long, and the nIntegerLength and nDecimalLength limits, and returns an Integer.
    ''' See InputType for how its members combine.
    ''' </summary>
    Function NumKeyPressCheck(ByVal KeyAscii As Integer, ByVal nInputType As IYSS_Host.InputType, ByVal sControlText As String, ByVal lControlSelStart As Long, ByVal lControlSelLength As Long, ByVal nIntegerLength As Integer, ByVal nDecimalLength As Integer) As Integer
    Function GetByteCount(ByVal s As String) As Integer
    Function GetEventBMPPath(ByVal EventData As ISOLRELIX.EventData) As String()
    ''' <summary>
    ''' Returns a Hashtable built from AllPartsData and may also fill the optional ByRef
    ''' SortedParts. Leaving that argument out discards the second output.
    ''' </summary>
    Function GetModuleKeyName(ByVal AllPartsData() As ITELDATOR.PartsInfo, Optional ByRef SortedParts() As ITELDATOR.PartsInfo = Nothing) As System.Collections.Hashtable
    ''' <summary>
    ''' CycleSecond is ByRef, so the value comes back in the caller's variable next to the
    ''' DialogResult. Read it together with the result.
    ''' </summary>
    Function ShowDialogComcycletime(ByRef CycleSecond As Integer) As System.Windows.Forms.DialogResult
    Function ShowCommunicationForm(ByVal OpenType As IYSS_Host.CommunicationFormOopenType, ByVal DLLVersion As String) As Boolean
    ''' <summary>
    ''' The result is an Integer count of milliseconds, so the largest value it can hold is
    ''' 2,147,483,647 ms, about 596.5 hours. Longer times cannot be represented whichever
    ''' TimeExchange unit is chosen.
    ''' </summary>
    Function ExchangeTimeToMillisecond(ByVal Time As String, ByVal ExchangeMode As IYSS_Host.TimeExchange) As Integer
    ''' <summary>
    ''' The status label is passed ByRef, so besides changing the label object the implementer could
    ''' replace the reference held in the caller's variable.
    ''' </summary>
    Sub SetCommStatusICON(ByRef ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel, ByVal CommStatus As IYSS_Host.CommStatusICON)
    ''' <summary>
    ''' Raw bytes go in ByVal and the CommList array comes back ByRef. The caller's array variable
    ''' may therefore refer to a different array after the call.
    ''' </summary>
    Sub ExchangeRecieveData(ByRef CommList() As IYSS_Host.CommList, ByVal byteRecvData() As Byte)
    Function IsFloat(ByVal Address As Integer) As Boolean
    ''' <summary>
    ''' Takes the same inputs CommList carries in ScalingHi, ScalingLo, DP and ScalingType, with the
    ''' value passed as a String and the result returned as a String.
    ''' </summary>
    Function Ex_InsideValue(ByVal ScalingValue As String, ByVal ScalingHi As Single, ByVal ScalingLo As Single, ByVal ScalingDP As Integer, ByVal ScalingType As IYSS_Host.TE_PARA_SCALE) As String
    ''' <summary>
    ''' Declared as a pair of String-to-String conversions in opposite directions. Each takes the
    ''' value as text and returns text.
    ''' </summary>
    Function ExPeriodNumberToGlobalNumber(ByVal DataValue As String) As String
    Function ExGlobalNumberToPeriodNumber(ByVal DataValue As String) As String
    ''' <summary>
    ''' TypeSubWindow is the key for adding, removing and toggling sub-windows, so the same member
    ''' must be used across the three calls for one window.
    ''' </summary>
    Sub AddSubWindow(ByVal WindowType As IYSS_Host.TypeSubWindow, ByVal AddForm As System.Windows.Forms.Form)
    Function RemoveWindow(ByVal WindowType As IYSS_Host.TypeSubWindow) As Boolean
    ''' <summary>
    ''' As the Default property, it can be used without its name: host(TypeSubWindow.RegisterWindow)
    ''' = True is the same as host.VisibleWindow(TypeSubWindow.RegisterWindow) = True.
    ''' </summary>
    Default Property VisibleWindow(ByVal WindowType As IYSS_Host.TypeSubWindow) As Boolean
    ''' <summary>
    ''' File and register windows each have a Show and a Close member. For the parts window only
    ''' ShowPartsWindow is declared in this interface.
    ''' </summary>
    Sub ShowFileWindow()
    Sub CloseFileWindow()
    Sub ShowRegisterWindow()
    Sub CloseRegisterWindow()
    Sub ShowPartsWindow()
    ''' <summary>
    ''' LD is ByRef and ST ByVal, but both are TreeView references, so the implementer can fill
    ''' either tree. Only for LD can it also replace the TreeView object held in the caller's
    ''' variable.
    ''' </summary>
    Sub TreeViewSet_Mod(ByRef LD As System.Windows.Forms.TreeView, ByVal ST As System.Windows.Forms.TreeView, ByVal XMLData() As ITELDATOR.ParamData, ByVal SelectedIndex As Integer, ByVal CtrlFunc As IYSS_Host.ControlFunction, ByVal Parts() As ITELDATOR.PartsInfo)
    ''' <summary>
    ''' The text variant takes ICYVILOR.ParamData and the text lines. It can hand back lines through
    ''' the optional ByRef ReturnTxtData; omit that argument and those lines are lost.
    ''' </summary>
    Sub TreeViewSet_Txt(ByRef LD As System.Windows.Forms.TreeView, ByVal ST As System.Windows.Forms.TreeView, ByVal XMLData() As ICYVILOR.ParamData, ByVal SelectedIndex As Integer, ByVal CtrlFunc As IYSS_Host.ControlFunction, ByVal GetTxtData() As String, Optional ByRef ReturnTxtData() As String = Nothing)
    ''' <summary>
    ''' The two ReadXML overloads differ only in the element type of their ByRef array. The compiler
    ''' picks one from the declared type of the caller's array variable.
    ''' </summary>
    Sub ReadXML(ByRef XmlDataMod() As ITELDATOR.ParamData)
    Sub ReadXML(ByRef xmldataTxt() As ICYVILOR.ParamData)
    Function GetLocalApplicationDataFolder() As String
    Function GetMyDocumentsFolder() As String
    ''' <summary>
    ''' Returns a plain Boolean about the operating system, with the member name kept exactly as
    ''' spelled.
    ''' </summary>
    Function OSisVistaorLator() As Boolean
    Function GetFolderPath_VELNORIA_Temp() As String
    Function GetFolderPath_VELNORIA_Table() As String
    Function GetFolderPath_VELNORIASettingDataTuning() As String
    Function GetFolderPath_VELNORIACheck() As String
    Function ChangeDateFormat(ByVal ChangeDate As Date) As String
    ''' <summary>
    ''' The path is chosen through ByRef path. SaveCSV itself takes no path argument, only the
    ''' ListView headers and items.
    ''' </summary>
    Function ShowSaveCSVDialog(ByRef path As String) As Boolean
    Function SaveCSV(ByVal headerCollection As System.Windows.Forms.ListView.ColumnHeaderCollection, ByVal saveItems As System.Windows.Forms.ListView.ListViewItemCollection) As Boolean
    Sub ReloadWorkRegisterInformation()
    Sub ReloadWorkModuleInfo()
    ' Members the host (MDIParent) implements with these signatures.
    Property CommSet() As IYSS_Host.uCommSet
    ''' <summary>
    ''' argCOMPVER and Path_MOD come back ByRef, and so do the two optional used-version strings
    ''' when supplied. As with every Optional ByRef parameter here, omitting them discards those
    ''' outputs.
    ''' </summary>
    Function COMP_VERCheck(ByVal argModel As IYSS_Host.YS_Model, ByVal argCtrlMode As IYSS_Host.ControllerModes, ByRef argCOMPVER As String, ByVal COMP_VERMode As IYSS_Host.COMP_VERMode, ByRef Path_MOD As String, Optional ByRef argUSED_COMPVER As String = "", Optional ByRef argUSED_MODVER As String = "") As Boolean
    ''' <summary>
    ''' When omitted, RomType falls back to Rom_Type.SLPCA and DataPosition to 0. ShowSetUpVersion
    ''' declares the same two defaults.
    ''' </summary>
    Sub ConvYSData(ByVal FilePath As String, ByVal convertType As ITELDATEC.Convert_Type, Optional ByVal DLLVer As String = "", Optional ByVal RomType As ITELDATEC.Rom_Type = ITELDATEC.Rom_Type.SLPCA, Optional ByVal DataPosition As Int32 = 0)
    ''' <summary>
    ''' YSModel here is ITELDATEC.YS_Model, a different type from IYSS_Host.YS_Model used by
    ''' COMP_VERCheck. Values must be converted explicitly between the two.
    ''' </summary>
    Sub SetConvData(ByVal ParameterData() As ITELDATEC.ParameterChangeList, ByVal YSModel As ITELDATEC.YS_Model, ByVal YSControl As IYSS_Host.ControllerModes, ByVal textData As String, ByVal ControlMode As IYSS_Host.ControlFunction, ByVal HDData() As String, ByVal PCmt() As String, ByVal KCmt() As String, ByVal FilePath As String, ByVal ProgramName As String, ByVal Comm1 As Integer, ByVal convertType As ITELDATEC.Convert_Type, Optional ByVal DLLVer As String = "", Optional ByVal romType As ITELDATEC.Rom_Type = ITELDATEC.Rom_Type.SLPCA)
    Function ShowSetUpVersion(ByVal ConvFilePath As String, ByVal convType As ITELDATEC.Convert_Type, Optional ByVal RomType As ITELDATEC.Rom_Type = ITELDATEC.Rom_Type.SLPCA, Optional ByVal DataPosition As Integer = 0) As Boolean
    Sub CheckEnd(ByVal AppEnd As Boolean)
    ''' <summary>
    ''' Returns a generic List of IYSS_YSP.VersionCombination rather than an array.
    ''' </summary>
    Function GetVersionCombinationList() As System.Collections.Generic.List(Of IYSS_YSP.VersionCombination)
    Sub SetPasswordLevel(ByVal isLowLevelPassword As Boolean, ByVal UserprogramPassword As String)
    Function DecordBinaryData_Check(ByVal Blen As Byte(), ByRef CustomName As String()) As Boolean
    ''' <summary>
    ''' Only WindowType is required. Both version strings and ModuleXMLPath are optional strings,
    ''' and CtrlStatus is 0 when omitted.
    ''' </summary>
    Sub ShowModuleProgramForm(ByVal WindowType As ITELDATOR.ModuleWindowType, Optional ByVal USE_PARA_VER As String = "", Optional ByVal USE_COMP_VER As String = "", Optional ByVal CtrlStatus As Integer = 0, Optional ByVal ModuleXMLPath As String = "")
    Sub InitializeModuleData()
    Sub ShowControlBlockMonitorForm(ByVal ControlFunc As IYSS_Host.ControlFunction, ByVal USE_PARA_VER As String)
    Sub ShowRegisterMonitorForm(ByVal USE_PARA_VER As String)
    Sub ShowTuningForm(ByVal USE_PARA_VER As String)
    Function GetSpecialKeyName(ByVal PartsData As ITELDATOR.PartsInfo) As String
    Sub ActivateDataSheetForm()
    Sub ShowDataSheetForm(ByVal DefaultPage As IELLEZA.DataSheetDefaultPage)
    Sub ShowParameterForm()
    ''' <summary>
    ''' FileSaved is written back ByRef, while ModifiedCancel goes in ByVal.
    ''' </summary>
    Sub ParameterDataFix(ByVal Parameter() As IELLEZA.Parameter, ByRef FileSaved As Boolean, ByVal ModifiedCancel As Boolean)
    ''' <summary>
    ''' Hi and Lo return the range as ByRef Doubles, separate from the Integer result.
    ''' </summary>
    Function GetParamRangeByName(ByVal SName As String, ByRef Hi As Double, ByRef Lo As Double, Optional ByVal DLLVersion As String = "") As Integer
    Sub PrintPreview()
    ReadOnly Property GetPrintInfoData() As ITELDATOR.PrintInfo
    ''' <summary>
    ''' Gives print info for one sheet type, sheet number and page index, whereas the
    ''' GetPrintInfoData property takes no arguments.
    ''' </summary>
    Function GetPrintInfoData_AtPage(ByVal aSheetType As ITELDATOR.TypeSheet, ByVal aSheetNo As Integer, ByVal aPageIndex As Integer) As ITELDATOR.PrintInfo

#Region "構造体"

    ''' <summary>
    ''' Dim members of a Structure are Public, so every field can be set directly as well as through
    ''' setDRegInfo. A New DRegisterInfo has 0 in its Integer fields and Nothing in its Strings.
    ''' </summary>
    Structure DRegisterInfo
        Dim nGroup1 As Integer		'グループ１
        Dim nGroup2 As Integer		'グループ２
        Dim nNo As Integer			'レジスタ№
        Dim sDRegMark As String		'レジスタマーク
        Dim sDRegName As String		'レジスタ名
        ''' <summary>
        ''' The five FLG_ fields hold Strings, not Booleans, so any test on them is a string
        ''' comparison.
        ''' </summary>
        Dim FLG_Monitor As String   '判定記号１：モニタ
        Dim FLG_Event As String     '判定記号２：イベント
        Dim FLG_Debug As String     '判定記号３：デバッグ
        Dim FLG_LDPRG As String     '判定記号４：ラダープログラム
        Dim FLG_STPRG As String     '判定記号５：文字プログラム
        ''' <summary>
        ''' DRegNum and DRegNumTo are declared as a pair, like the RegNumFrom and RegNumTo outputs
        ''' of GetDRegNo.
        ''' </summary>
        Dim DRegNum As Integer      'DRNo1
        Dim DRegNumTo As Integer    'DRNo2
        Dim KeyName As String       'KeyName

        ''' <summary>
        ''' Arguments land by position, and that order differs from the field order: RN goes to
        ''' sDRegName and RM to sDRegMark, while DMS, IVS, MPS, LD and ST fill FLG_Monitor,
        ''' FLG_Event, FLG_Debug, FLG_LDPRG and FLG_STPRG. As a Structure method, it changes only
        ''' the instance it is called on.
        ''' </summary>
        Public Sub setDRegInfo(ByVal GR1 As Integer, ByVal GR2 As Integer, ByVal No As Integer, ByVal RN As String, ByVal RM As String, _
                               ByVal DMS As String, ByVal IVS As String, ByVal MPS As String, ByVal LD As String, ByVal ST As String, _
                               ByVal BlockLD As String, ByVal BlockST As String, ByVal DRegNum As Integer, ByVal DRegNumTo As Integer, ByVal KeyName As String)
            nGroup1 = GR1
            nGroup2 = GR2
            nNo = No
            sDRegName = RN
            sDRegMark = RM
            FLG_Monitor = DMS
            FLG_Event = IVS
            FLG_Debug = MPS
            FLG_LDPRG = LD
            FLG_STPRG = ST
            ' Me. is needed for these three because the parameters DRegNum, DRegNumTo and KeyName
            ' share the field names. Without it, each parameter would be assigned to itself and
            ' the field would keep its old value.
            Me.DRegNum = DRegNum
            Me.DRegNumTo = DRegNumTo
            Me.KeyName = KeyName
        End Sub
    End Structure

    '通信関連
    ''' <summary>通信リスト</summary>
    Structure CommList
        Dim KeyName As String           'キー文字列
        Dim DRegNum As Integer
        ''' <summary>
        ''' A New CommList has DataType type_S16 (0), not type_ERROR, so an unset DataType cannot be
        ''' told apart from a real S16.
        ''' </summary>
        Dim DataType As TE_PARA_TYPE    'データタイプ
        Dim Data As String
        Dim nData As Integer
        Dim fData As Single
        ''' <summary>
        ''' DP keeps the decimal point as an Integer, while the TE_PARA_DP field keeps it as the
        ''' enum. A field may share its type's name in VB.
        ''' </summary>
        Dim DP As Integer               '小数点位置
        Dim PNo As Integer
        Dim TE_PARA_DP As TE_PARA_DP
        Dim IsFloat As Boolean
        Dim RegisterIndex As Integer    'モニターしたときのレジスタの位置を記載
        ''' <summary>
        ''' ScalingHi, ScalingLo and ScalingType have the shapes Ex_InsideValue expects for its
        ''' scaling arguments.
        ''' </summary>
        Dim ScalingHi As Single         'splm
        Dim ScalingLo As Single         'splm
        Dim ScalingType As TE_PARA_SCALE    '単位登録番号
    End Structure

    '通信の様式
    Enum CommunicationType
        ''' <summary>
        ''' Front is 0 by position, so a New uCommSet and any zero-filled value both read as Front.
        ''' </summary>
        Front               'フロント接続
        RS485               'RS485
        Ethernet            'Ethernet
        ''' <summary>
        ''' These two members jump to 100 and 101, leaving a gap after Ethernet (2), and
        ''' GetDefaultSetting has no case for either of them.
        ''' </summary>
        ExpanOP = 100       'host only (VELNORIA)
        OnlineFirmOP = 101  'host only (VELNORIA)
    End Enum

    'フロント・RSの場合の通信の設定
    Structure uCommSet
        ''' <summary>
        ''' Apart from CommType and Rs_PRI (System.IO.Ports.Parity), every setting, speed and
        ''' address included, is stored as a String, so the owner of these fields parses any number
        ''' out of them.
        ''' </summary>
        Dim CommType As CommunicationType   '通信の種類
        Dim Front_CommPort As String        'フロントの場合に使用するポート
        Dim Rs_CommPort As String           'RS通信に使用するポート
        Dim Rs_BPS As String                'RSの場合使用する速度
        Dim Rs_PRI As System.IO.Ports.Parity         'RSの場合のパリティ
        Dim Rs_DLN As String                'RSの場合のデータ長
        Dim Rs_STP As String                'RSの場合のストップビット
        Dim Rs_ADR As String                'RSの場合のアドレス
        Dim Et_IP As String                 'ETの場合使用するIPアドレス
        Dim Et_ADR As String                'ETの場合使用するアドレス
        Dim Et_lPort As String               'ETの場合使用するポート番号
        Dim Front_CommPort_Check As String        'フロントの場合に使用するポート

        '通信種別毎のデフォルト設定を行う(Calss版では設定してしまうメソッドを使用)
        Sub CommTypeDefault(ByVal CommType As CommunicationType)
            ' Overwrites every field of this instance with the defaults, so ports and addresses
            ' set earlier are lost. Because uCommSet is a Structure, calling this on a copy, such
            ' as a value read from a property, changes only that copy.
            Dim defSet As IYSS_Host.uCommSet = GetDefaultSetting(CommType)
            ' Me. is required because the parameter CommType shadows the field. The field takes
            ' defSet.CommType, which for a type without a case is 0 (Front) rather than the
            ' requested value.
            Me.CommType = defSet.CommType
            Front_CommPort = defSet.Front_CommPort
            Rs_CommPort = defSet.Rs_CommPort
            Rs_BPS = defSet.Rs_BPS
            Rs_PRI = defSet.Rs_PRI
            Rs_DLN = defSet.Rs_DLN
            Rs_STP = defSet.Rs_STP
            Rs_ADR = defSet.Rs_ADR
            Et_IP = defSet.Et_IP
            Et_ADR = defSet.Et_ADR
            Et_lPort = defSet.Et_lPort
            Front_CommPort_Check = defSet.Front_CommPort_Check
        End Sub

        '通信種別毎の設定値を取得する
        Function GetDefaultSetting(ByVal CommType As CommunicationType) As IYSS_Host.uCommSet
            ' Starting from New uCommSet means an unmatched type returns zero values: CommType
            ' Front, Rs_PRI Parity.None, and Nothing in every String. Nothing from Me is read, so
            ' every instance gives the same result.
            GetDefaultSetting = New IYSS_Host.uCommSet

            ' The three cases assign the same values and differ only in CommType. For example,
            ' Ethernet gets COM1 for both ports, "38400", Parity.Even, "8 bit", "1 bit" and
            ' address "1", exactly as Front does, but with CommType 2 instead of 0.
            Select Case CommType
                Case CommunicationType.Front
                    GetDefaultSetting.CommType = CommunicationType.Front
                    GetDefaultSetting.Front_CommPort = "COM1"
                    GetDefaultSetting.Rs_CommPort = "COM1"
                    GetDefaultSetting.Rs_BPS = "38400"
                    GetDefaultSetting.Rs_PRI = IO.Ports.Parity.Even
                    GetDefaultSetting.Rs_DLN = "8 bit"
                    GetDefaultSetting.Rs_STP = "1 bit"
                    GetDefaultSetting.Rs_ADR = "1"
                    GetDefaultSetting.Et_IP = "192.168.1.1"
                    GetDefaultSetting.Et_ADR = "1"
                    GetDefaultSetting.Et_lPort = "502"
                    GetDefaultSetting.Front_CommPort_Check = "COM1"
                Case CommunicationType.RS485
                    GetDefaultSetting.CommType = CommunicationType.RS485
                    GetDefaultSetting.Front_CommPort = "COM1"
                    GetDefaultSetting.Rs_CommPort = "COM1"
                    GetDefaultSetting.Rs_BPS = "38400"
                    GetDefaultSetting.Rs_PRI = IO.Ports.Parity.Even
                    GetDefaultSetting.Rs_DLN = "8 bit"
                    GetDefaultSetting.Rs_STP = "1 bit"
                    GetDefaultSetting.Rs_ADR = "1"
                    GetDefaultSetting.Et_IP = "192.168.1.1"
                    GetDefaultSetting.Et_ADR = "1"
                    GetDefaultSetting.Et_lPort = "502"
                    GetDefaultSetting.Front_CommPort_Check = "COM1"
                Case CommunicationType.Ethernet
                    GetDefaultSetting.CommType = CommunicationType.Ethernet
                    GetDefaultSetting.Front_CommPort = "COM1"
                    GetDefaultSetting.Rs_CommPort = "COM1"
                    GetDefaultSetting.Rs_BPS = "38400"
                    GetDefaultSetting.Rs_PRI = IO.Ports.Parity.Even
                    GetDefaultSetting.Rs_DLN = "8 bit"
                    GetDefaultSetting.Rs_STP = "1 bit"
                    GetDefaultSetting.Rs_ADR = "1"
                    GetDefaultSetting.Et_IP = "192.168.1.1"
                    GetDefaultSetting.Et_ADR = "1"
                    GetDefaultSetting.Et_lPort = "502"
                    GetDefaultSetting.Front_CommPort_Check = "COM1"
            End Select
        End Function
    End Structure

    Enum COMM_DEFAULT
        ''' <summary>
        ''' This default is 0, while uCommRequest carries a separate COMM_DEFAULT_TIMEOUT of 1500.
        ''' </summary>
        TIMEOUT = 0
    End Enum

    'CommFuncCode
    Enum CommFuncCode
        ''' <summary>
        ''' COMSTOP (-1) is the only negative code. FuncCode in uCommRequest and uCommReceive is an
        ''' Integer, so members are converted when stored there and cast back when compared.
        ''' </summary>
        COMSTOP = -1

        SGET_RANDOM = &H66
        SSET_RANDOM = &H67
        SGET_MEMORY = &H68
        SSET_MEMORY = &H69

        MODELINFO_SYS = &H1111
        MODELINFO_OPT = &H2222
        MODELINFO_REV = &H3333
        MODELINFO_INF = &H4444
    End Enum
    ''' <summary>送信結果</summary>
    Enum RSSEQ_ERR
        ''' <summary>
        ''' Because ERR_NOTHING is 0, a New uCommReceive already reports no error. A result that is
        ''' never filled in therefore looks like success.
        ''' </summary>
        ERR_NOTHING = 0 'エラーなし
        TIMEOUT = 1     'タイムアウト
        SENDOVER = 2    '送信オーバー
        RESPONSENG = 3  'レスポンを不正または、エラー応答の検出
        OPEN = 4        'ポートのオープンエラー
        STOP_REQUEST = 5 'ユーザーによる強制停止
        ''' <summary>
        ''' Enum value order need not follow declaration order: UNDIFINED_ERR (999) is declared
        ''' before LOADMODE_ERR (100).
        ''' </summary>
        UNDIFINED_ERR = 999
        LOADMODE_ERR = 100 'host only (VELNORIA)
    End Enum

    'CommStatus
    Enum CommStatusICON
        ''' <summary>
        ''' SetCommStatusICON takes one of these three states.
        ''' </summary>
        CommStatus_ON = &H0     '通信中
        CommStatus_OFF = &H1    '未通信
        CommStatus_Delay = &H2  '通信遅れ
    End Enum

    '通信元が重要であるため定義
    Enum CommSourceIDType
        ''' <summary>
        ''' Each source has a fixed explicit value 0 to 7. SourceId fields are Integers, so cast
        ''' when storing or comparing.
        ''' </summary>
        CommnunicationForm = 0          '規定 0
        EventForm = 1                   '規定 1
        RegisterMonitorForm = 2         '規定 2
        TuningForm = 3                  '規定 3
        BlockMonitorForm = 4            '規定 4
        ModuleMonitorForm = 5           '規定 5
        MockEventForm = 6               '規定 6
        CheckGuideWindow = 7            '規定 7
    End Enum
    '通信フォームのオープンモード
    Enum CommunicationFormOopenType
        'アップロード
        Upload_Systemdata = 0               '"アップロード.ｼｽﾃﾑﾃﾞｰﾀ"
        ''' <summary>
        ''' Members are grouped by tens: uploads 0 and 10 to 14, downloads 20 to 24, tests 30 to 31,
        ''' monitoring 40 to 43, PINT 50 and comparisons 60 to 62. The IC Card group continues at 63
        ''' to 66, and members from 100 up skip values, so never loop over the numeric range.
        ''' </summary>
        Upload_AllParameter = 10            '"アップロード.パラメーター.すべて"
        Upload_Parameter = 11               '"アップロード.パラメーター.選択画面"
        Upload_Event = 12                   '"アップロード.イベント"
        Upload_TextProgram = 13             '"アップロード.テキストプログラム"
        Upload_ModuleProgram = 14           '"アップロード.モジュールプログラム"

        'ダウンロード
        Download_AllParameter = 20          '"ダウンロード.パラメーター.すべて"
        Download_Parameter = 21             '"ダウンロード.パラメーター.選択画面"
        Download_Event = 22                 '"ダウンロード.イベント"
        Download_TextProgram = 23           '"ダウンロード.テキストプログラム"
        Download_ModuleProgram = 24         '"ダウンロード.モジュールプログラム"

        'テスト
        MockEvent = 30                      '"模擬イベント"
        MockEventAfter = 31                 '"模擬イベントアフター"

        'モニター リング
        Monitor_CTLBlock = 40               'ブロックモニター
        Monitor_Register = 41               'レジスターモニター
        Monitor_Tuning = 42                 'チューニングポータル
        Monitor_Module = 43                 'モジュールモニター

        'PINT
        Write_PINT = 50                     '条件設定を書き込む

        '比較
        Compare_Parameter = 60              '"比較.パラメータ             "
        Compare_Event = 61                  '"比較.イベント             "      'No.6
        Compare_Program = 62                '"比較.プログラム             "      'No.7

        ' IC Card
        Check_Start = 63                    'チェックガイド起動
        Check_Download = 64                 'チェックガイドダウンロード
        Check_Upload = 65                   'チェックガイドアップロード
        Check_Erase = 66                    'チェックガイド内容消去
        ''' <summary>
        ''' From here on the values are sparse, for example 105, 110 to 112, 114 and 116, so store
        ''' and compare by member, not by assumed sequence.
        ''' </summary>
        ConnectCableCheck = 100             'host only (VELNORIA)
        NFC32SystemCheck = 101              'host only (VELNORIA)
        ReloadSystemData = 102              'host only (VELNORIA)
        ParameterDataUserProgram = 103      'host only (VELNORIA)
        ALLUPLOAD_END = 105 'host only (VELNORIA)
        CNTRTYPE_DOWNLOAD = 110 'host only (VELNORIA)
        COMMUNICATION = 111 'host only (VELNORIA)
        CONTMODE_UPLOAD = 112 'host only (VELNORIA)
        Check_NonUse1700Rom = 114 'host only (VELNORIA)
        Check_Use1700Rom = 116 'host only (VELNORIA)
        Compile_And_Restore1700Rom = 123 'host only (VELNORIA)
        DownloadRom1700 = 138 'host only (VELNORIA)
        DownloadSystem = 139 'host only (VELNORIA)
        DownloadSystemAndControlStart = 140 'host only (VELNORIA)
        DwonloadRom1700AndControlStart = 141 'host only (VELNORIA)
        FrontPort_AUTO_BAUTSCAN = 142 'host only (VELNORIA)
        FrontPort_AUTO_BAUTSCAN_BAORATE39000 = 143 'host only (VELNORIA)
        FrontPort_BAUTSCAN = 144 'host only (VELNORIA)
        FrontPort_BAUTSCAN_BAORATE39000 = 145 'host only (VELNORIA)
        ''' <summary>
        ''' VB allows non-ASCII identifiers like this one. The source file must keep an encoding
        ''' that preserves them, or the member names change.
        ''' </summary>
        HOLD消去確認 = 147 'host only (VELNORIA)
        INITIAL = 148 'host only (VELNORIA)
        LOAD = 149 'host only (VELNORIA)
        NAVI = 151 'host only (VELNORIA)
        PREF = 153 'host only (VELNORIA)
        PWD_AGING = 155 'host only (VELNORIA)
        PWD_BURN_IN_TEST = 156 'host only (VELNORIA)
        PWD_CONTROLLER_RW_READ = 157 'host only (VELNORIA)
        PWD_CONTROLLER_RW_WRITE = 158 'host only (VELNORIA)
        PWD_DIAG = 159 'host only (VELNORIA)
        PWD_DOWNLOAD = 160 'host only (VELNORIA)
        PWD_LVIEW = 161 'host only (VELNORIA)
        PWD_PRIVILEGE_DEL = 162 'host only (VELNORIA)
        PWD_PRIVILEGE_SET = 163 'host only (VELNORIA)
        PWD_RW = 164 'host only (VELNORIA)
        PWD_TEST = 165 'host only (VELNORIA)
        PWD_VIEW_SIM = 166 'host only (VELNORIA)
        Restore1700Rom = 167 'host only (VELNORIA)
        UPCHECK_OPEN = 170 'host only (VELNORIA)
        UPGRADE = 171 'host only (VELNORIA)
        Upload_Parameter_To_Event_Connect = 185 'host only (VELNORIA)
        WriteThenCheck = 190 'host only (VELNORIA)
        アップロード = 191 'host only (VELNORIA)
        抜取検査 = 192 'host only (VELNORIA)
        画面操作_オート = 193 'host only (VELNORIA)
        画面操作_手動 = 194 'host only (VELNORIA)
        画面操作_通常 = 195 'host only (VELNORIA)
        編集 = 196 'host only (VELNORIA)
        編集_その他 = 197 'host only (VELNORIA)
        自動_単動 = 198 'host only (VELNORIA)
    End Enum

    ''' <summary>バージョンの判断基準</summary>
    Enum VerMode
        ''' <summary>
        ''' Unlike PARA_VERMode and COMP_VERMode, where None is -1, None here is 100.
        ''' </summary>
        CommA = 0       'ｺﾝﾊﾟｲﾙ版数:1.00A
        CommB = 1       'ｺﾝﾊﾟｲﾙ版数:1.00B
        CommElse = 2    'その他
        None = 100      'host only (VELNORIA): version check without comm mode
        Read = 101      'host only (VELNORIA)
        Write = 102     'host only (VELNORIA)
    End Enum

    'バージョンの判断基準には構造体を所属したほうが良いと考え作成 シーケンス関連
    Enum MDBS_ERRCD
        ''' <summary>
        ''' The codes are 1, 2, 3 and 9, with no members for 4 to 8.
        ''' </summary>
        ERR01 = &H1   '"通信エラー(未通信)"
        ERR02 = &H2   '"通信エラー(編集されていない)"
        ERR03 = &H3   '"通信エラー(パラメータ コード)"
        ERR09 = &H9   '"通信エラー(入力不可能なパラメータ)"
    End Enum

#End Region


#Region "共通"

    'PARA_VER(Ver. A比較)
    Enum PARA_VERMode
        ''' <summary>
        ''' Same-named members carry different numbers than in COMP_VERMode: Comm_ProgramUpload is 5
        ''' here and 3 there, and Comm_CheckStart is 18 here and 11 there.
        ''' </summary>
        None = -1
        FileOpen = 0                    '"ファイル|開く"
        SystemDataWindow = 1            '"システムレベル　→　未使用"
        Comm_AllUpload = 2              '"アップロード[すべて]                      "
        Comm_ParameterUpload = 3        '"アップロード[パラメータ]                   "    'No.1
        Comm_EventUpload = 4            '"アップロード[イベント]                      "    'No.2
        Comm_ProgramUpload = 5          '"アップロード[プログラム]                    "    'No.3
        Comm_AllDownload = 6            '"ダウンロード[すべて]                      "    'No.4
        Comm_ParameterDownload = 7      '"ダウンロード[パラメータ]                   "    'No.5
        Comm_EventDownload = 8          '"ダウンロード[イベント]                     "    'No.6
        Comm_ProgramDownload = 9        '"ダウンロード[プログラム]                  "        'No.7
        Comm_Tuning = 10                '"Tuningポータル"
        Comm_RegisterMonitor = 11       '"Registerモニター"
        Comm_BlockMonitor = 12          '"ブロックモニター"
        Comm_ModuleMonitor = 13         '"モジュールモニター"
        Comm_MultiMonitor = 14          '"マルチモニター"
        Comm_SystemdataUpload = 15      '"システムデータアップロード"
        Comm_MockEvent = 16             '"模擬イベント"
        Comm_InitYS1000 = 17            '"YS1000初期化"
        Comm_CheckStart = 18            '"チェックボタン起動"
        Comm_CheckDownload = 19         '"チェックボタンダウンロード"
        Comm_CheckUpload = 20           '"チェックボタンアップロード"
        YSPFile_Close = 100             'host only (VELNORIA)
        FirmwareFile_ChangeReadOnly = 101 'host only (VELNORIA)
    End Enum

    'COMP_VER
    Enum COMP_VERMode
        ''' <summary>
        ''' Numbering is dense from -1 to 13, then restarts at 100.
        ''' </summary>
        None = -1
        FileOpen = 0                    '"ファイル|開く"
        SystemDataWindow = 1            '"システムレベル　→　未使用"
        Comm_AllUpload = 2              '"アップロード[すべて]                      "
        Comm_ProgramUpload = 3          '"アップロード[プログラム]                    "    'No.3
        Comm_AllDownload = 4            '"ダウンロード[すべて]                      "    'No.4
        Comm_ProgramDownload = 5        '"ダウンロード[プログラム]                  "        'No.7
        Comm_ModuleMonitor = 6          '"モジュールモニター"
        Comm_SystemdataUpload = 7       '"システムデータアップロード"
        Comm_Compare = 8                '比較
        FileCompare = 9                 'ファイル「比較」
        ShowMockEvt = 10                '模擬イベント
        Comm_CheckStart = 11            '"チェックボタン起動"
        Comm_CheckDownload = 12         '"チェックボタンダウンロード"
        Comm_CheckUpload = 13           '"チェックボタンアップロード"
        SysDownload = 100               'host only (VELNORIA)
        FirmwareFile_Upload = 101       'host only (VELNORIA)
        NCD_CompileFile = 102           'host only (VELNORIA)
        AGING_MODE = 103 'host only (VELNORIA)
        ALL = 104 'host only (VELNORIA)
        BURN_IN_TEST_MODE = 105 'host only (VELNORIA)
        CONTROLLER_MODE = 106 'host only (VELNORIA)
        CompModuleRead = 107 'host only (VELNORIA)
        LVIEW_MODE = 108 'host only (VELNORIA)
        PES_OK = 109 'host only (VELNORIA)
        PIDTEST_MODE = 110 'host only (VELNORIA)
        SIM_VIEW_MODE = 111 'host only (VELNORIA)
        S_COMP = 112 'host only (VELNORIA)
    End Enum

    ''' <summary>
    ''' GetCompilePath takes one of these to choose what to look up.
    ''' </summary>
    Enum GetFile
        CompFile = 0
        ModPFile = 1
        COH = 100                   'host only (VELNORIA)
        InstalledFilePath = 101     'host only (VELNORIA)
    End Enum

    ''' <summary>"制御の種類"</summary>
    Enum ControlFunction
        ''' <summary>
        ''' NoUseControl is 0, so an unset ControlFunction reads as NoUseControl.
        ''' </summary>
        NoUseControl = 0                '"制御"
        SingleLoopControl = 1           '"1ﾙｰﾌﾟ制御"
        TwoLoopControl = 2              '"2ﾙｰﾌﾟ制御"
        CascadeControl = 3              '"カスケード制御"
        SelectorControl = 4             '"セレクタ制御"
    End Enum

    ''' <summary>"制御モード"</summary>
    Enum ControllerModes
        ''' <summary>
        ''' Non (-1) marks the not-set state, but a zero-filled field reads as ProgramableMode (0),
        ''' not Non, unless it is assigned explicitly.
        ''' </summary>
        ProgramableMode = 0             '"ﾌﾟﾛｸﾞﾗﾑ"
        SingleMode = 1                  '"単一"
        CascadeMode = 2                 '"カスケード"
        SelectorMode = 3                '"セレクタ"
        Non = -1                        'host only (VELNORIA): not set
        CONTROLLER = 100 'host only (VELNORIA)
        Offline = 101 'host only (VELNORIA)
    End Enum

    Enum TimeExchange
        ''' <summary>
        ''' ExchangeTimeToMillisecond takes one of these to name the unit of its input.
        ''' </summary>
        HourToMilliseconds = 0              '時間をミリ秒変換
        MinutesToMilliseconds = 1           '分をミリ秒変換
        SecondToMilliseconds = 2            '秒をミリ秒変換
        MillisecondsToMilliseconds = 3      'ミリ秒をミリ秒変換
    End Enum

    Enum InputType
        ''' <summary>
        ''' The values follow the names: 1 removes BS, 2 removes Minus and 4 removes Piriod from the
        ''' full Num_BS_Minus_Piriod (0). For example, 5 = 1 + 4 leaves Num_Minus, and 7 removes all
        ''' three, leaving Num.
        ''' </summary>
        Num_BS_Minus_Piriod = 0
        Num_Minus_Piriod = 1
        Num_BS_Piriod = 2
        Num_Piriod = 3
        Num_BS_Minus = 4
        Num_Minus = 5
        Num_BS = 6
        Num = 7
    End Enum

    Enum Language
        ''' <summary>
        ''' GetLCIDToLanguage returns one of these. Other is -1, apart from the 0 to 2 run.
        ''' </summary>
        English = 0         '英語
        Japanese = 1        '日本語
        Chinese = 2         '中国語
        Other = -1
    End Enum

    Enum TypeSubWindow
        ''' <summary>
        ''' Used as the key for AddSubWindow, RemoveWindow and the VisibleWindow default property.
        ''' </summary>
        FileWindow = 0
        ModuleWindow = 1
        PartsWindow = 2
        RegisterWindow = 3
        SelectItemWindow = 4
    End Enum

    ''' <summary>YSシリーズ</summary>
    Enum INF_Series
        ''' <summary>
        ''' The only member is YS1000 with value 4, so 0 does not map to a named series.
        ''' </summary>
        YS1000 = 4
    End Enum
    Enum INF_Model
        ''' <summary>
        ''' These numbers (3, 5, 7) differ from INF_ModelCode, where 3 is YS1310, so never cast
        ''' between the two enums.
        ''' </summary>
        MODEL_1300 = 3          'YS1300インテリ
        MODEL_1500 = 5          'YS1500インテリ
        MODEL_1700 = 7          'YS1700インテリ
    End Enum
    ''' <summary>YSモデルコード</summary>
    Enum INF_ModelCode
        ''' <summary>
        ''' Values 1 to 5 match YS_Model's members of the same names, so a cast to YS_Model keeps
        ''' the name for these five.
        ''' </summary>
        YS1700 = 1         'YS1700インテリ
        YS1500 = 2         'YS1500インテリ
        YS1310 = 3         'YS1300インテリYS1310
        YS1350 = 4         'YS1300インテリYS1350
        YS1360 = 5         'YS1300インテリYS1360
    End Enum

    ''' <summary>YSモデル</summary>
    Enum YS_Model
        ''' <summary>
        ''' None is 0 and is the default. The members from 100 up are not part of the 1 to 5 run
        ''' shared with INF_ModelCode.
        ''' </summary>
        None = 0        'なし
        YS1700 = 1      'YS1700インテリ
        YS1500 = 2      '1500
        YS1310 = 3      'YS1300インテリYS1310
        YS1350 = 4      'YS1300インテリYS1350
        YS1360 = 5      'YS1300インテリYS1360
        NHM7 = 100      'host only (VELNORIA)
        NHM12 = 101     'host only (VELNORIA)
        GP = 102 'host only (VELNORIA)
        YS1020 = 104 'host only (VELNORIA)
        YS1050 = 105 'host only (VELNORIA)
        YS1500N = 106 'host only (VELNORIA)
        YS1500Y = 107 'host only (VELNORIA)
        YS830 = 108 'host only (VELNORIA)
        YSL = 109 'host only (VELNORIA)
        YSM = 110 'host only (VELNORIA)
    End Enum

    ''' <summary>YSタイプ</summary>
    Enum YS_TYPE
        Basic = 0       'ベーシック形
        Enhanced = 1    'エンハンス形
    End Enum

    ''' <summary>アップロード・ダウンロードの基準</summary>
    Structure SysData
        ''' <summary>
        ''' All Integer fields start at 0 and all Strings at Nothing in a New SysData.
        ''' </summary>
        Dim Model As Integer
        Dim Usage As Integer
        Dim Type As Integer
        Dim Power As Integer
        Dim Scard As Integer
        Dim Comm1 As Integer
        Dim Comm2 As Integer
        Dim FM As Integer

        Dim HMAN As Integer
        Dim CASEOPT As Integer
        Dim COATOPT As Integer
        Dim TOKU As Integer
        ''' <summary>
        ''' Version values are held as Strings, like the PARA_VER and COMP_VER arguments that the
        ''' check members take.
        ''' </summary>
        Dim MCU_VER As String
        Dim DCU_VER As String
        Dim PARA_VER As String
        Dim COMP_VER As String

        Dim ContMode As Integer
        Dim PRGType As Integer

        Dim UserprgName As String
        Dim CSA As Integer
        Dim IsLowLevelPassword As Boolean
        Dim UserprogramPassword As String
        Dim SerialNumber As String

        Dim HMAN_CASE_COAT_TOKU As String
    End Structure

    '範囲
    Enum PartsKind
        ''' <summary>
        ''' Numbering starts at 1, so a zero-filled PartsKind, such as in a New PartsStruct, matches
        ''' no member.
        ''' </summary>
        Program = 1                     '"プログラム"
        SheetSub = 2                    '"サブ"
        SheetSSub = 3                   '"切り替えなしサブシート"
        SheetCSCPR1 = 4                 '"PRF設定用"
        SheetSIMPR = 5                  '"PRF設定用"
        Page = 6                        '"プログラム　ページ"
        SheetCSCPR2 = 7                 '"PRF設定用"
    End Enum
    ''' <summary>"パーツ構造体"</summary>
    Structure PartsStruct
        Dim PartsKind As PartsKind          'パーツ判定
        Dim Comment As String               'コメント
        ''' <summary>
        ''' DummyData is Nothing until assigned, so check for Nothing before reading its length.
        ''' </summary>
        Dim DummyData() As Byte             'シートパーツ情報以降のデータ
    End Structure

    '文字プログラム
    ''' <summary>プログラムタイプ</summary>
    Enum ProgramType
        ''' <summary>
        ''' Text is 0 and Modules is 1 by position.
        ''' </summary>
        Text
        Modules
    End Enum
#End Region

#Region "テーブルDLL"
    ''' <summary>DP情報</summary>
    Structure DPList
        Dim PNo As Integer
        Dim DRegNo As Integer
        Dim DPType As TE_PARA_DP
        Dim DPNum As Integer
        ''' <summary>
        ''' Scaling is a Structure, so copying a DPList copies both nested Scaling values too.
        ''' </summary>
        Dim ScalingHi As Scaling
        Dim ScalingLo As Scaling
    End Structure

    ''' <summary>スケールHi,Lo中の構造体</summary>
    Structure Scaling
        Dim PNo As Integer          '現在使われていない
        Dim DRegNo As Integer       '現在使われていない
        ''' <summary>
        ''' Value is a Single, while GetParamRangeByName returns bounds as Doubles.
        ''' </summary>
        Dim Value As Single
    End Structure

    ''' <summary>パラメーター属性タイプ</summary>
    Enum TE_PARA_TYPE
        ''' <summary>
        ''' Members run 0 to 9 by position. type_S16 is 0 and so is the default, while type_ERROR is
        ''' 9.
        ''' </summary>
        type_S16            '符号付16ビット(固定小数点型)      "S16"          
        type_S32            '符号付32ビット(固定小数点型)      "S32"          
        type_U16            '符号なし16ビット(固定小数点型)    "U16"          
        type_U32            '符号なし32ビット(固定小数点型)    "U32"          
        type_F32            '浮動小数点(単精度浮動小数点)      "F32"          
        type_F64            '浮動小数点(倍精度浮動小数点)      "F64"          
        type_STRING         '文字列型                          "STR"          
        type_SELECT         '選択型                            "SEL"          
        type_BIT            'ビット型                          "BIT"          
        type_ERROR          'ERROR値    
    End Enum

    ''' <summary>スケール型</summary>
    Enum TE_PARA_SCALE
        ''' <summary>
        ''' After scl_none = 0 the members count up by one: scl_DAY is 6, scl_Pnn is 6 + nn (P30 =
        ''' 36), scl_Xnn is 36 + nn (X08 = 44), and scl_Ynn is 44 + nn (Y06 = 50).
        ''' </summary>
        scl_none = 0
        scl_EU1                 '℃                                  
        scl_EU1S                '℃/s                                
        scl_EU2                 '℃                                  
        scl_EU2S                '℃/s                                
        scl_percent             '%                                  
        scl_DAY                 'Day                                
        scl_P01                 'プログラムパターン№1                
        scl_P02                 'プログラムパターン№2                
        scl_P03                 'プログラムパターン№3                
        scl_P04                 'プログラムパターン№4                
        scl_P05                 'プログラムパターン№5                
        scl_P06                 'プログラムパターン№6                
        scl_P07                 'プログラムパターン№7                
        scl_P08                 'プログラムパターン№8                
        scl_P09                 'プログラムパターン№9                
        scl_P10                 'プログラムパターン№10                
        scl_P11                 'プログラムパターン№11               
        scl_P12                 'プログラムパターン№12               
        scl_P13                 'プログラムパターン№13               
        scl_P14                 'プログラムパターン№14               
        scl_P15                 'プログラムパターン№15               
        scl_P16                 'プログラムパターン№16               
        scl_P17                 'プログラムパターン№17               
        scl_P18                 'プログラムパターン№18               
        scl_P19                 'プログラムパターン№19               
        scl_P20                 'プログラムパターン№20               
        scl_P21                 'プログラムパターン№21               
        scl_P22                 'プログラムパターン№22               
        scl_P23                 'プログラムパターン№23               
        scl_P24                 'プログラムパターン№24               
        scl_P25                 'プログラムパターン№25               
        scl_P26                 'プログラムパターン№26               
        scl_P27                 'プログラムパターン№27               
        scl_P28                 'プログラムパターン№28               
        scl_P29                 'プログラムパターン№29               
        scl_P30                 'プログラムパターン№30               
        scl_X01                 'パルスカウンタメソッド№1             
        scl_X02                 'パルスカウンタメソッド№2             
        scl_X03                 'パルスカウンタメソッド№3             
        scl_X04                 'パルスカウンタメソッド№4             
        scl_X05                 'パルスカウンタメソッド№5             
        scl_X06                 'パルスカウンタメソッド№6             
        scl_X07                 'パルスカウンタメソッド№7             
        scl_X08                 'パルスカウンタメソッド№8             
        scl_Y01                 '数値メソッド№1                      
        scl_Y02                 '数値メソッド№2                      
        scl_Y03                 '数値メソッド№3                      
        scl_Y04                 '数値メソッド№4                      
        scl_Y05                 '数値メソッド№5                      
        scl_Y06                 '数値メソッド№6                      
    End Enum

    ''' <summary>DP型</summary>
    Enum TE_PARA_DP
        ''' <summary>
        ''' dp_0 to dp_5 equal their decimal places, SCDP1 and SCDP2 are 6 and 7, dp_Pnn is 7 + nn,
        ''' dp_Xnn is 37 + nn and dp_Ynn is 45 + nn. Each P, X and Y member is one higher than its
        ''' TE_PARA_SCALE twin (dp_P01 = 8, scl_P01 = 7), so never cast between the two enums.
        ''' </summary>
        dp_0                'x1                                      
        dp_1                'x0.1                                    
        dp_2                'x0.01                                   
        dp_3                'x0.001                                  
        dp_4                'x0.0001                                 
        dp_5                'x0.00001                                
        dp_SCDP1            'セレクタ：変数のDP                      
        dp_SCDP2            'セレクタ：変数のDP                      
        dp_P01              'プログラムパターン№1                   
        dp_P02              'プログラムパターン№2                   
        dp_P03              'プログラムパターン№3                   
        dp_P04              'プログラムパターン№4                   
        dp_P05              'プログラムパターン№5                   
        dp_P06              'プログラムパターン№6                   
        dp_P07              'プログラムパターン№7                   
        dp_P08              'プログラムパターン№8                   
        dp_P09              'プログラムパターン№9                   
        dp_P10              'プログラムパターン№10                  
        dp_P11              'プログラムパターン№11                  
        dp_P12              'プログラムパターン№12                  
        dp_P13              'プログラムパターン№13                  
        dp_P14              'プログラムパターン№14                  
        dp_P15              'プログラムパターン№15                  
        dp_P16              'プログラムパターン№16                  
        dp_P17              'プログラムパターン№17                  
        dp_P18              'プログラムパターン№18                  
        dp_P19              'プログラムパターン№19                  
        dp_P20              'プログラムパターン№20                  
        dp_P21              'プログラムパターン№21                  
        dp_P22              'プログラムパターン№22                  
        dp_P23              'プログラムパターン№23                  
        dp_P24              'プログラムパターン№24                  
        dp_P25              'プログラムパターン№25                  
        dp_P26              'プログラムパターン№26                  
        dp_P27              'プログラムパターン№27                  
        dp_P28              'プログラムパターン№28                  
        dp_P29              'プログラムパターン№29                  
        dp_P30              'プログラムパターン№30                  
        dp_X01              'パルスカウンタメソッド№1                
        dp_X02              'パルスカウンタメソッド№2                
        dp_X03              'パルスカウンタメソッド№3                
        dp_X04              'パルスカウンタメソッド№4                
        dp_X05              'パルスカウンタメソッド№5                
        dp_X06              'パルスカウンタメソッド№6                
        dp_X07              'パルスカウンタメソッド№7                
        dp_X08              'パルスカウンタメソッド№8                
        dp_Y01              '数値メソッド№1                         
        dp_Y02              '数値メソッド№2                         
        dp_Y03              '数値メソッド№3                         
        dp_Y04              '数値メソッド№4                         
        dp_Y05              '数値メソッド№5                         
        dp_Y06              '数値メソッド№6                         
        ''' <summary>
        ''' dp_variable is last, at 52.
        ''' </summary>
        dp_variable         '可変小数点                             
    End Enum

    Enum MonitorType
        ''' <summary>
        ''' ModuleMonitor is 0 and therefore the default value.
        ''' </summary>
        ModuleMonitor = 0       'モジュールモニター
        BlockMonitor = 1        'ブロックモニター
        Tuning = 2              'チューニングポータル
        RegisterMonitor = 3     'レジスタモニター
    End Enum


    Enum FLASHROM_ADR
        '---------------------フラッシュROM使用領域---------------------
        'フラッシュROM(表示欄)分割領域定義
        SECTOR1_START_ADR = &H204000    ' セクター1先頭アドレス(S-038)
        ''' <summary>
        ''' Each copy address sits a fixed distance after its start: &amp;H2000 for sector 1, and
        ''' &amp;H10000 for the sector 5/6 and 9/10 pairs. All values fit in the Integer
        ''' lStartAddress of uMMRead and uMMWrite.
        ''' </summary>
        SECTOR1_COPY_ADR = &H206000     ' セクター1コピーアドレス(S-039)
        SECTOR5_START_ADR = &H220000    ' セクター5先頭アドレス(YPマーク)
        SECTOR6_COPY_ADR = &H230000     ' セクター6コピーアドレス(TS-026)
        SECTOR9_START_ADR = &H260000    ' セクター9先頭アドレス(YPマーク)
        SECTOR10_COPY_ADR = &H270000    ' セクター10コピーアドレス(TS-026)
    End Enum

#End Region

#Region "collect_data"

    Structure uCommReceive
        Dim Errcd As RSSEQ_ERR
        Dim sErrMsg As String
        ''' <summary>
        ''' nCommType is a plain Integer, not CommunicationType, so convert explicitly when
        ''' comparing with the enum.
        ''' </summary>
        Dim nCommType As Integer
        Dim SourceId As Integer
        Dim SourceId_Kbn As Integer
        Dim FuncCode As Integer
        Dim Address As String
        Dim lDataCnt As Integer
        ''' <summary>
        ''' Register results arrive as Integers and memory results as Bytes, each in its own array,
        ''' separate from the raw byteRecvData.
        ''' </summary>
        Dim DRRecvData() As Integer
        Dim MMRecvData() As Byte
        Dim byteRecvData() As Byte
    End Structure

    Structure uCommRequest
        ''' <summary>
        ''' Const members of a Structure are shared, not per instance, so they are read as
        ''' uCommRequest.COMM_DEFAULT_TIMEOUT and never copied into fields.
        ''' </summary>
        Const COMM_DEFAULT_ADDRESS As String = ""
        ''' <summary>
        ''' A New uCommRequest has TimeOutVal 0, not this 1500, so callers who want the default
        ''' assign it to TimeOutVal themselves.
        ''' </summary>
        Const COMM_DEFAULT_TIMEOUT As Integer = 1500
        Dim SourceId As Integer
        Dim SourceId_Kbn As Integer
        Dim FuncCode As Integer
        Dim TimeOutVal As Integer
        Dim Address As String
        ''' <summary>
        ''' All four request payloads are embedded as value structures in every request, whichever
        ''' function code is used.
        ''' </summary>
        Dim uDRRead As IYSS_Host.uDRRead
        Dim uDRWrite As IYSS_Host.uDRWrite
        Dim uMMRead As IYSS_Host.uMMRead
        Dim uMMWrite As IYSS_Host.uMMWrite
        ''' <summary>
        ''' CommSet is a Structure, so assigning it stores a copy. Later changes to the source
        ''' setting do not reach a request already built.
        ''' </summary>
        Dim CommSet As IYSS_Host.uCommSet
    End Structure

    Structure uDRRead
        ''' <summary>
        ''' The count and the lDRNo array are separate fields, and nothing in the structure ties
        ''' them together, so keep lDataCnt equal to the number of entries used.
        ''' </summary>
        Dim lDataCnt As Integer 'レジスタ読む数                         valueTypeが無いと読み込めない
        Dim lDRNo() As Integer 'レジスタ(1 - xxx)            valueTypeが無いと読み込めない
        Dim RetryMax As Integer '再試行回数
    End Structure

    Structure uDRWrite
        Dim lDataCnt As Integer 'レジスタ書き込む数                     valueTypeが無いと読み込めない
        Dim lDRNo() As Integer 'レジスタ(1 - xxx)                       valueTypeが無いと読み込めない
        Dim byteDRData() As Byte 'データ                                       
        Dim RetryMax As Integer '再試行回数
    End Structure

    Structure uMMRead
        ''' <summary>
        ''' The start address is an Integer, like the FLASHROM_ADR values.
        ''' </summary>
        Dim lStartAddress As Integer ' メモリアドレス
        Dim lDataCnt As Integer 'データ数
        Dim RetryMax As Integer '再試行回数
    End Structure

    Structure uMMWrite
        Dim lStartAddress As Integer ' メモリアドレス
        Dim lDataCnt As Integer 'データ数
        ''' <summary>
        ''' As with uDRWrite, the data bytes live in their own array next to a separate count. Keep
        ''' lDataCnt consistent with what byteMMData holds.
        ''' </summary>
        Dim byteMMData() As Byte 'データ
        Dim RetryMax As Integer '再試行回数
    End Structure

#End Region


#Region "collect_info"


#End Region


End Interface
