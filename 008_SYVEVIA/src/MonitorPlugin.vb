' Implements the host's add-in interface by opening and tracking two MDI child windows, a register
' monitor and a tuning form, each kept as a single instance. Opening sets the run flags, asks the
' host to show its register window and copies the current communication settings and parameter
' version into the new form. Each close handler first lets the form veto the close, then clears
' that form's flag and reference and recomputes _isRun from the other form. Communication flows
' out through the CommRequest event and back through CommReturn, which routes each reply by source
' form and request kind. Monitor value-type flags are kept per monitor and announced through
' ChangeMonitorvalueType.
Imports System.Windows.Forms
Imports PartsData

Public Class MonitorPlugin
    Implements YSSAddin.ISYVEVIA


    Private _host As YSSAddin.IYSS_Host
    ''' <summary>
    ''' True while at least one of the two forms is open; each close handler recomputes it from the
    ''' other form's flag.
    ''' </summary>
    Private _isRun As Boolean = False
    Private _TuningRun As Boolean = False
    Private _RegisterRun As Boolean = False
    Private _regsterForm As RegisterMonitor
    Private _tuningForm As TuningForm
    Private _USE_PARA_VER As String
    Private _commset As YSSAddin.IYSS_Host.uCommSet
    Private _Activate_CommunicationForm As Boolean
    Private _T_MonitorvalueType As Boolean
    Private _R_MonitorvalueType As Boolean

    Public Event CommRequest(ByVal CommRequest As YSSAddin.IYSS_Host.uCommRequest) Implements YSSAddin.ISYVEVIA.CommRequest
    Public Event ChangeMonitorvalueType(ByVal MonitorType As YSSAddin.IYSS_Host.MonitorType, ByVal value As Boolean) Implements YSSAddin.ISYVEVIA.ChangeMonitorvalueType
    ''' <summary>
    ''' The edit commands required by the interface do nothing here.
    ''' </summary>
    Public Sub Copy() Implements YSSAddin.ISYVEVIA.Copy

    End Sub

    Public Sub Cut() Implements YSSAddin.ISYVEVIA.Cut

    End Sub

    Public Sub Paste() Implements YSSAddin.ISYVEVIA.Paste

    End Sub

    Public Sub Redo() Implements YSSAddin.ISYVEVIA.Redo

    End Sub

    Public Sub Undo() Implements YSSAddin.ISYVEVIA.Undo

    End Sub

    Public Property Host() As YSSAddin.IYSS_Host Implements YSSAddin.ISYVEVIA.Host
        Get
            Return _host
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host)
            _host = value
        End Set
    End Property

    ''' <summary>
    ''' The file name of the running assembly's manifest module, for example "Plugin.dll", not a
    ''' display title.
    ''' </summary>
    Public ReadOnly Property Name() As String Implements YSSAddin.ISYVEVIA.Name
        Get
            Dim myAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Return myAssembly.ManifestModule.Name
        End Get
    End Property

    Public ReadOnly Property Version() As String Implements YSSAddin.ISYVEVIA.Version
        Get
            Dim myAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim myversion As Version = myAssembly.GetName().Version
            Return myversion.ToString
        End Get
    End Property
    ''' <summary>
    ''' Requires the assembly to carry an AssemblyTitleAttribute; without one GetCustomAttribute
    ''' yields Nothing and reading Title throws.
    ''' </summary>
    Public ReadOnly Property Description() As String Implements YSSAddin.ISYVEVIA.Description
        Get
            Dim attr As System.Reflection.AssemblyTitleAttribute
            attr = CType(System.Attribute.GetCustomAttribute(System.Reflection.Assembly.GetExecutingAssembly(), GetType(System.Reflection.AssemblyTitleAttribute)), System.Reflection.AssemblyTitleAttribute)

            Return attr.Title
        End Get
    End Property
    Public ReadOnly Property IsRun() As Boolean Implements YSSAddin.ISYVEVIA.IsRun
        Get
            Return _isRun
        End Get

    End Property

    Public Property USE_PARA_VER() As String Implements YSSAddin.ISYVEVIA.USE_PARA_VER
        Set(ByVal Value As String)
            _USE_PARA_VER = Value
        End Set
        Get
            Return _USE_PARA_VER
        End Get
    End Property

    Public ReadOnly Property IsRegisterRun() As Boolean Implements YSSAddin.ISYVEVIA.IsRegisterRun
        Get
            Return _RegisterRun
        End Get
    End Property

    Public ReadOnly Property IsTuningRun() As Boolean Implements YSSAddin.ISYVEVIA.IsTuningRun
        Get
            Return _TuningRun
        End Get
    End Property
    ''' <summary>
    ''' The flags are set before the instance check, so a second call while the window is open only
    ''' activates it. The communication settings and parameter version are copied as they stand at
    ''' the moment the form is created.
    ''' </summary>
    Public Sub ShowRegisterMonitor() Implements YSSAddin.ISYVEVIA.ShowRegisterMonitor
        _isRun = True
        _RegisterRun = True
        If IsNothing(_regsterForm) = True Then
            Host.ShowRegisterWindow()
            _regsterForm = New RegisterMonitor
            AddHandler _regsterForm.FormClosing, AddressOf RegsterFormClosing
            Dim DbPath As String = Host.GetFolderPath_VELNORIASettingDataTuning
            Host.CheckCreateFolder(DbPath)
            _regsterForm.CommSetProperty = _commset
            _regsterForm.USE_PARA_VER = _USE_PARA_VER
            _regsterForm.MyOwner = Me
            ' Uses the host object as the MDI parent, so the host must be a Form.
            _regsterForm.MdiParent = _host
            _regsterForm.Show()
        Else
            _regsterForm.Activate()
        End If
    End Sub
    ''' <summary>
    ''' RegisterClosing returning True keeps the window open and leaves every flag untouched. Only
    ''' an accepted close releases the form and asks the host to reload its work register
    ''' information. _isRun then falls back to whether the tuning form is still open.
    ''' </summary>
    Public Sub RegsterFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        If IsNothing(_regsterForm) Then
            Return
        End If
        e.Cancel = _regsterForm.RegisterClosing()
        If e.Cancel Then
            Return
        End If
        Host.CloseRegisterWindow()


        _RegisterRun = False
        _regsterForm = Nothing
        _isRun = _TuningRun
        Host.ReloadWorkRegisterInformation()
    End Sub
    Public Sub ShowTunning() Implements YSSAddin.ISYVEVIA.ShowTunning
        _isRun = True
        _TuningRun = True
        If IsNothing(_tuningForm) = True Then
            Host.ShowRegisterWindow()
            Dim DbPath As String = Host.GetFolderPath_VELNORIASettingDataTuning
            Host.CheckCreateFolder(DbPath)
            _tuningForm = New TuningForm
            AddHandler _tuningForm.FormClosing, AddressOf TuningFormClosing
            _tuningForm.CommSetProperty = _commset
            _tuningForm.USE_PARA_VER = _USE_PARA_VER
            _tuningForm.MyOwner = Me
            _tuningForm.MdiParent = _host
            _tuningForm.Show()
        Else
            _tuningForm.Activate()
        End If
    End Sub
    Public Sub TuningFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        ' When the host's main window is closing, this returns without consulting the form or
        ' resetting the flags and the reference; only the register handler lacks this check.
        If e.CloseReason = CloseReason.MdiFormClosing Then
            Return
        End If
        If IsNothing(_tuningForm) Then
            Return
        End If
        ' The same veto rule as the register window: True cancels the close and keeps the form and
        ' its flags.
        e.Cancel = _tuningForm.TuningClosing()

        If e.Cancel Then
            Return
        End If
        Host.CloseRegisterWindow()


        _TuningRun = False
        _tuningForm = Nothing
        _isRun = _RegisterRun
        Host.ReloadWorkRegisterInformation()
    End Sub
    ''' <summary>
    ''' Relays a communication request to the host's listeners by raising CommRequest.
    ''' </summary>
    Public Sub CommRequested(ByVal CommRequest As YSSAddin.IYSS_Host.uCommRequest)
        RaiseEvent CommRequest(CommRequest)
    End Sub
    ''' <summary>
    ''' Replies are ignored entirely when neither window is running.
    ''' </summary>
    Public Sub CommReturn(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive) Implements YSSAddin.ISYVEVIA.CommReturn
        If _isRun = False Then
            Return
        End If
        ' Each reply goes to the form whose request it answers (SourceId); one for a form that has
        ' closed is dropped.
        Dim toRegister As Boolean = (CommReceive.SourceId = YSSAddin.IYSS_Host.CommSourceIDType.RegisterMonitorForm)
        ' CObj gives both branches of If the common type Object, so one Nothing check covers
        ' whichever form the reply targets. Any SourceId other than the register monitor's is sent
        ' to the tuning form.
        If IsNothing(If(toRegister, CObj(_regsterForm), _tuningForm)) Then
            Return
        End If
        ' Both forms' replies are classified by RegisterMonitor.CommTypes, so the tuning form must
        ' tag its requests with the same codes; an unmatched code is silently dropped.
        Select Case CommReceive.SourceId_Kbn
            Case RegisterMonitor.CommTypes.CommCycle
                If toRegister Then
                    _regsterForm.CommReturn(CommReceive)
                Else
                    _tuningForm.CommReturn(CommReceive)
                End If
            Case RegisterMonitor.CommTypes.WindowOpen
                If toRegister Then
                    _regsterForm.CommReturnOpen(CommReceive)
                Else
                    _tuningForm.CommReturnOpen(CommReceive)
                End If
            ' DregGrid is consumed here with no action. VB Case blocks do not fall through, so
            ' it never reaches MoveMode.
            Case RegisterMonitor.CommTypes.DregGrid
            Case RegisterMonitor.CommTypes.MoveModeButton
                If toRegister Then
                    _regsterForm.Recieved_MoveMode(CommReceive)
                Else
                    _tuningForm.Recieved_MoveMode(CommReceive)
                End If
            Case RegisterMonitor.CommTypes.CtlStatusWrite
                If toRegister Then
                    _regsterForm.Recieved_Status(CommReceive)
                Else
                    _tuningForm.Recieved_Status(CommReceive)
                End If
            Case RegisterMonitor.CommTypes.DataGridWrite
                If toRegister Then
                    _regsterForm.Recived_DataGridWrite(CommReceive)
                Else
                    _tuningForm.Recived_DataGridWrite(CommReceive)
                End If
            Case RegisterMonitor.CommTypes.GetDPData
                If toRegister Then
                    _regsterForm.Recived_GetDP(CommReceive)
                Else
                    _tuningForm.Recived_GetDP(CommReceive)
                End If
            Case RegisterMonitor.CommTypes.GetControlFacilit
                If toRegister Then
                    _regsterForm.Recived_GetControlFacilit(CommReceive)
                Else
                    _tuningForm.Recived_GetControlFacilit(CommReceive)
                End If
            Case RegisterMonitor.CommTypes.DataGrieRead
                If toRegister Then
                    _regsterForm.Recived_DataSetWindowRead(CommReceive)
                Else
                    _tuningForm.Recived_DataSetWindowRead(CommReceive)
                End If
            Case RegisterMonitor.CommTypes.CtlStatusRead
                If toRegister Then
                    _regsterForm.Recived_CTLStatusRead(CommReceive)
                Else
                    _tuningForm.Recived_CTLStatusRead(CommReceive)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Members take VB's default values: non = 0, BSC1 = 1, BSC2 = 2, CSC = 3, SSC = 4.
    ''' </summary>
    Public Enum ControlFacilit
        non
        BSC1
        BSC2
        CSC
        SSC
    End Enum
    ''' <summary>
    ''' Converts the second byte of the reply to the enum, so the array needs at least two elements;
    ''' for example {0, 2} gives BSC2. A byte above 4 becomes an unnamed enum value rather than an
    ''' error.
    ''' </summary>
    Public Function ControlRead(ByVal CFacilit() As Byte) As ControlFacilit
        Dim FacilitData(1) As Byte
        Dim ControlFacilitdata As ControlFacilit = CFacilit(1)

        Return ControlFacilitdata
    End Function
    Public Property CommSet() As YSSAddin.IYSS_Host.uCommSet Implements YSSAddin.ISYVEVIA.CommSet
        Get
            Return _commset
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.uCommSet)
            _commset = value
        End Set
    End Property

    ''' <summary>
    ''' The new value goes straight to an open register window, but not to the tuning window. A
    ''' register window opened later does not receive it from ShowRegisterMonitor.
    ''' </summary>
    Public Property Activate_CommunicationForm() As Boolean Implements YSSAddin.ISYVEVIA.Activate_CommunicationForm
        Get
            Return _Activate_CommunicationForm
        End Get

        Set(ByVal value As Boolean)
            _Activate_CommunicationForm = value
            If Not IsNothing(_regsterForm) Then
                If _RegisterRun = True Then
                    _regsterForm.Activate_CommunicationForm = _Activate_CommunicationForm
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Keeps one flag per monitor kind. For an unknown MonitorType the getter returns False and the
    ''' setter returns without raising an event. A known kind raises ChangeMonitorvalueType on every
    ''' assignment, even when the value is unchanged.
    ''' </summary>
    Public Property MonitorvalueType(ByVal MonitorType As YSSAddin.IYSS_Host.MonitorType) As Boolean Implements YSSAddin.ISYVEVIA.MonitorvalueType
        Get
            Select Case MonitorType
                Case YSSAddin.IYSS_Host.MonitorType.Tuning
                    Return _T_MonitorvalueType
                Case YSSAddin.IYSS_Host.MonitorType.RegisterMonitor
                    Return _R_MonitorvalueType
            End Select
            Return False
        End Get

        Set(ByVal value As Boolean)
            Select Case MonitorType
                Case YSSAddin.IYSS_Host.MonitorType.Tuning
                    _T_MonitorvalueType = value
                Case YSSAddin.IYSS_Host.MonitorType.RegisterMonitor
                    _R_MonitorvalueType = value
                Case Else
                    Return
            End Select
            RaiseEvent ChangeMonitorvalueType(MonitorType, value)


        End Set
    End Property

End Class
