Imports System.Xml
Imports YSSAddin

''' <summary>
''' Holds the device, version and password details of a project. Only the InputMode setter raises
''' Modified.
''' </summary>
Public Class YSS_SystemData
    ''' <summary>
    ''' Backs Model, which Initialize sets to YS1700, so every new or cloned object starts with that
    ''' model until a caller overwrites it.
    ''' </summary>
    Private _ModelName As IYSS_Host.YS_Model
    Private _Usage As Integer
    Private _TYPE As IYSS_Host.YS_TYPE
    ''' <summary>
    ''' The integer fields from here to _FM are reset to 0 by Initialize and copied one-for-one by
    ''' Clone. No property checks the value it is given.
    ''' </summary>
    Private _POWER As Integer
    Private _SCARD As Integer
    Private _COMM1 As Integer
    Private _COMM2 As Integer
    Private _FM As Integer
    ''' <summary>
    ''' Initialize resets the string fields to empty strings rather than Nothing, so callers can
    ''' read them after construction without a null check.
    ''' </summary>
    Private _HMAN As String
    Private _CASE As String
    Private _COAT As String
    Private _TOKU As String
    Private _MCU_VER As String
    Private _DCU_VER As String
    Private _PARA_VER As String
    Private _COMP_VER As String
    ''' <summary>
    ''' ControllerMode and Program_Type start as Non and Text after Initialize.
    ''' </summary>
    Private _ControllerMode As IYSS_Host.ControllerModes
    Private _Program_Type As IYSS_Host.ProgramType
    Private _UserProgramName As String
    ''' <summary>
    ''' This field has no reset in Initialize, so a new object gets the Boolean default of False.
    ''' </summary>
    Private _InputMode As Boolean
    Private _LCID As Integer
    ''' <summary>
    ''' The USE_ fields are seeded from PARA_VER and COMP_VER only inside Initialize. A later change
    ''' to PARA_VER or COMP_VER does not carry over to them.
    ''' </summary>
    Private _USE_PARA_VER As String
    Private _USE_COMP_VER As String
    Private _USE_MOD_VER As String
    ''' <summary>
    ''' The field names differ from the properties that expose them, YS1000_BasicCode and
    ''' YS1000_ReleaseNo. The release number is filled from the settings file whenever Initialize
    ''' runs.
    ''' </summary>
    Private _VELNORIA_BasicCode As String
    Private _VELNORIA_ReleaseNo As String
    Private _password As String
    ''' <summary>
    ''' Within the class, only the InputMode setter sets this to True. Nothing here sets it back to
    ''' False, so a caller that saves the data has to clear it through the Modified property.
    ''' </summary>
    Private _Modified As Boolean
    ''' <summary>
    ''' Exposed through CSA. It starts at 0 and is copied by Clone.
    ''' </summary>
    Private _csa As Integer
    Private _isLowLevelPassword As Boolean

    ''' <summary>
    ''' Kept apart from _password. Initialize resets both to empty strings, and Clone copies both
    ''' unchanged.
    ''' </summary>
    Private _UserprogramPassword As String

    Public Property Model() As IYSS_Host.YS_Model
        Get
            Return _ModelName
        End Get
        Set(ByVal Value As IYSS_Host.YS_Model)
            _ModelName = Value
        End Set
    End Property

    Public Property Usage() As Integer
        Get
            Return _Usage
        End Get
        Set(ByVal Value As Integer)
            _Usage = Value
        End Set
    End Property

    ''' <summary>
    ''' The brackets are needed because Type is a reserved word in Visual Basic. After a dot, as in
    ''' obj.Type in Clone, it can be written without them.
    ''' </summary>
    Public Property [Type]() As IYSS_Host.YS_TYPE
        Get
            Return _TYPE
        End Get
        Set(ByVal Value As IYSS_Host.YS_TYPE)
            _TYPE = Value
        End Set
    End Property
    Public Property Power() As Integer
        Get
            Return _POWER
        End Get
        Set(ByVal Value As Integer)
            _POWER = Value
        End Set
    End Property

    Public Property Scard() As Integer
        Get
            Return _SCARD
        End Get
        Set(ByVal Value As Integer)
            _SCARD = Value
        End Set
    End Property

    Public Property Comm1() As Integer
        Get
            Return _COMM1
        End Get
        Set(ByVal Value As Integer)
            _COMM1 = Value
        End Set
    End Property

    Public Property Comm2() As Integer
        Get
            Return _COMM2
        End Get
        Set(ByVal Value As Integer)
            _COMM2 = Value
        End Set
    End Property

    Public Property FM() As Integer
        Get
            Return _FM
        End Get
        Set(ByVal Value As Integer)
            _FM = Value
        End Set
    End Property

    Public Property HMAN() As String
        Get
            Return _HMAN
        End Get
        Set(ByVal Value As String)
            _HMAN = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the _CASE field under the name CASEE.
    ''' </summary>
    Public Property CASEE() As String
        Get
            Return _CASE
        End Get
        Set(ByVal Value As String)
            _CASE = Value
        End Set
    End Property

    Public Property COAT() As String
        Get
            Return _COAT
        End Get
        Set(ByVal Value As String)
            _COAT = Value
        End Set
    End Property

    Public Property TOKU() As String
        Get
            Return _TOKU
        End Get
        Set(ByVal Value As String)
            _TOKU = Value
        End Set
    End Property

    Public Property MCU_VER() As String
        Get
            Return _MCU_VER
        End Get
        Set(ByVal Value As String)
            _MCU_VER = Value
        End Set
    End Property

    Public Property DCU_VER() As String
        Get
            Return _DCU_VER
        End Get
        Set(ByVal Value As String)
            _DCU_VER = Value
        End Set
    End Property

    Public Property PARA_VER() As String
        Get
            Return _PARA_VER
        End Get
        Set(ByVal Value As String)
            _PARA_VER = Value
        End Set
    End Property

    Public Property COMP_VER() As String
        Get
            Return _COMP_VER
        End Get
        Set(ByVal Value As String)
            _COMP_VER = Value
        End Set
    End Property

    Public Property ControllerMode() As IYSS_Host.ControllerModes
        Get
            Return _ControllerMode
        End Get
        Set(ByVal Value As IYSS_Host.ControllerModes)
            _ControllerMode = Value
        End Set
    End Property

    Public Property Program_Type() As IYSS_Host.ProgramType
        Get
            Return _Program_Type
        End Get
        Set(ByVal Value As IYSS_Host.ProgramType)
            _Program_Type = Value
        End Set
    End Property

    Public Property UserProgramName() As String
        Get
            Return _UserProgramName
        End Get
        Set(ByVal Value As String)
            _UserProgramName = Value
        End Set
    End Property

    ''' <summary>
    ''' Any assignment marks the data as modified, even one that writes the value the property
    ''' already holds. For example, setting False when InputMode is already False still sets
    ''' Modified to True.
    ''' </summary>
    Public Property InputMode() As Boolean
        Get
            Return _InputMode
        End Get
        Set(ByVal Value As Boolean)
            _InputMode = Value
            ' This is the only setter in the class that marks the data as changed.
            Modified = True
        End Set
    End Property

    Public Property LCID() As Integer
        Get
            Return _LCID
        End Get
        Set(ByVal Value As Integer)
            _LCID = Value
        End Set
    End Property

    Public Property USE_PARA_VER() As String
        Get
            Return _USE_PARA_VER
        End Get
        Set(ByVal Value As String)
            _USE_PARA_VER = Value
        End Set
    End Property

    Public Property USE_COMP_VER() As String
        Get
            Return _USE_COMP_VER
        End Get
        Set(ByVal Value As String)
            _USE_COMP_VER = Value
        End Set
    End Property

    Public Property USE_MOD_VER() As String
        Get
            Return _USE_MOD_VER
        End Get
        Set(ByVal Value As String)
            _USE_MOD_VER = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes _VELNORIA_BasicCode directly. Initialize and Clone also bypass this
    ''' property and assign the field.
    ''' </summary>
    Public Property YS1000_BasicCode() As String
        Get
            Return _VELNORIA_BasicCode
        End Get
        Set(ByVal value As String)
            _VELNORIA_BasicCode = value
        End Set
    End Property

    ''' <summary>
    ''' The value this getter returns after construction is the first non-empty Rev text in the
    ''' settings file, or an empty string if there is none. Clone replaces it with the source
    ''' object's value.
    ''' </summary>
    Public Property YS1000_ReleaseNo() As String
        Get
            Return _VELNORIA_ReleaseNo
        End Get
        Set(ByVal value As String)
            _VELNORIA_ReleaseNo = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(ByVal Value As String)
            _password = Value
        End Set
    End Property

    ''' <summary>
    ''' This is a plain flag: setting it raises no event and runs no other code.
    ''' </summary>
    Public Property Modified() As Boolean
        Get
            Return _Modified
        End Get
        Set(ByVal Value As Boolean)
            _Modified = Value
        End Set
    End Property

    Public Property CSA() As Integer
        Get
            Return _csa
        End Get
        Set(ByVal Value As Integer)
            _csa = Value
        End Set
    End Property

    Public Property IsLowLevelPassword() As Boolean
        Get
            ' Assigning to the property name sets the value the getter returns.
            IsLowLevelPassword = _isLowLevelPassword
        End Get
        Set(ByVal value As Boolean)
            _isLowLevelPassword = value
        End Set
    End Property

    Public Property UserprogramPassword() As String
        Get
            ' Uses the same assign-to-the-property-name pattern as the IsLowLevelPassword getter.
            UserprogramPassword = _UserprogramPassword
        End Get
        Set(ByVal value As String)
            _UserprogramPassword = value
        End Set
    End Property

    ''' <summary>
    ''' Because construction runs Initialize, each new object reads the settings file once before
    ''' the caller can set anything.
    ''' </summary>
    Public Sub New()
        Initialize()
    End Sub

    ''' <summary>
    ''' Resets every field except InputMode and Modified, which keep their current values.
    ''' </summary>
    Public Sub Initialize()
        Model = IYSS_Host.YS_Model.YS1700
        Usage = 0
        [Type] = IYSS_Host.YS_TYPE.Basic
        Power = 0
        Scard = 0
        Comm1 = 0
        Comm2 = 0
        FM = 0
        HMAN = ""
        CASEE = ""
        COAT = ""
        TOKU = ""
        MCU_VER = ""
        DCU_VER = ""
        PARA_VER = ""
        COMP_VER = ""
        ControllerMode = IYSS_Host.ControllerModes.Non
        Program_Type = IYSS_Host.ProgramType.Text
        UserProgramName = ""
        LCID = 0
        ' This must follow the PARA_VER and COMP_VER resets, so the USE_ values start empty.
        ' USE_MOD_VER is taken from COMP_VER.
        USE_PARA_VER = PARA_VER
        USE_COMP_VER = COMP_VER
        USE_MOD_VER = COMP_VER
        ' Writing the field directly has the same effect as going through YS1000_BasicCode,
        ' because that property only stores the value.
        _VELNORIA_BasicCode = ""
        ' This reads the settings file on every construction, including each Clone. If the file is
        ' missing or cannot be read, the exception from Load escapes the constructor.
        _VELNORIA_ReleaseNo = GetVELNORIARev()
        _password = ""
        _csa = 0
        ' These go through their properties, but both setters only store the value. String.Empty
        ' and "" are the same value, so both password fields end up as empty strings.
        IsLowLevelPassword = False
        UserprogramPassword = String.Empty

    End Sub

    ''' <summary>
    ''' InputMode and Modified are not copied, so the copy starts with both False.
    ''' </summary>
    Public Function Clone() As YSS_SystemData
        ' The new object has already run Initialize, so any field the following lines do not
        ' overwrite keeps its reset value. This includes the file read for the release number.
        Dim obj As New YSS_SystemData
        obj.Model = Model
        obj.Usage = Usage
        obj.Type = [Type]
        obj.Power = Power
        obj.Scard = Scard
        obj.Comm1 = Comm1
        obj.Comm2 = Comm2
        obj.FM = FM
        obj.HMAN = HMAN
        obj.CASEE = CASEE
        obj.COAT = COAT
        obj.TOKU = TOKU
        obj.MCU_VER = MCU_VER
        obj.DCU_VER = DCU_VER
        obj.PARA_VER = PARA_VER
        obj.COMP_VER = COMP_VER
        obj.ControllerMode = ControllerMode
        obj.Program_Type = Program_Type
        obj.UserProgramName = UserProgramName
        obj.LCID = LCID
        obj.USE_PARA_VER = USE_PARA_VER
        obj.USE_COMP_VER = USE_COMP_VER
        obj.USE_MOD_VER = USE_MOD_VER
        obj._VELNORIA_BasicCode = _VELNORIA_BasicCode
        ' This overwrites the revision that the new object just read from the file with the
        ' source's value.
        obj._VELNORIA_ReleaseNo = _VELNORIA_ReleaseNo
        obj._password = _password
        ' Reads the field directly, while the other lines read through properties. Both give the
        ' same value because the CSA getter only returns _csa.
        obj.CSA = _csa
        obj.IsLowLevelPassword = IsLowLevelPassword
        obj.UserprogramPassword = UserprogramPassword
        ' The returned object shares no mutable state with this one. Strings cannot be changed in
        ' place and the enums are value types, so changing a property on either object leaves the
        ' other unchanged.
        Return obj
    End Function
    ''' <summary>
    ''' YSSSetting.xmlファイルからリビジョン番号を取得
    ''' </summary>
    ''' <returns>リビジョン番号</returns>
    ''' <remarks>ファイルパスはカレントディレクトリを指すようにする</remarks>
    Private Function GetVELNORIARev() As String
        ' The path is built from the application's directory, so it does not depend on the working
        ' directory.
        Dim DocName As String = My.Application.Info.DirectoryPath & System.IO.Path.DirectorySeparatorChar & "YSSSetting.xml"
        Dim xml As XmlDocument = New XmlDocument
        ' With no resolver, external resources named in the file are not fetched while loading.
        xml.XmlResolver = Nothing
        ' Load reads and parses the whole file. A successful parse requires a root element, so
        ' Root below is not Nothing once this line returns.
        xml.Load(DocName)
        Dim Root As XmlElement = xml.DocumentElement
        ' Rev elements at any depth are searched in document order, and the first one with text
        ' wins. If none has text, the result is an empty string.
        Dim nodes As XmlNodeList = Root.GetElementsByTagName("Rev")
        ' When no Rev element exists, Count is 0 and the range 0 To -1 runs no iterations, so
        ' control goes straight to the empty-string return.
        For index As Integer = 0 To nodes.Count - 1
            ' InnerText joins the text of every descendant. For example, a Rev holding child
            ' elements with text 1 and 2 yields "12" and counts as non-empty.
            If Not String.IsNullOrEmpty(nodes(index).InnerText) Then
                Return nodes(index).InnerText
            End If
        Next
        ' Reached when there are no Rev elements or every one has empty text. The release number
        ' is then stored as an empty string rather than Nothing.
        Return ""
    End Function


End Class
