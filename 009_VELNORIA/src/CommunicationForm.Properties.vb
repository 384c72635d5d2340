' Holds the communication form's settings and controller state, mostly as properties that read and
' write the form's own fields. The only property with more logic is CommSets. Assigning it stores
' the new settings and passes them to Mdi when one is attached. It then builds an
' XMLIO.CommSetting from the new value and the form's current RS-232C and Ethernet port controls,
' checks that record with Mdi and USE_PARA_VER, and saves it. For this reason, OpenType, Mdi and
' USE_PARA_VER should be set before CommSets is assigned.
Partial Public Class CommunicationForm
    Inherits System.Windows.Forms.Form

    Private Property PARA_VERMode As YSSAddin.IYSS_Host.PARA_VERMode
        Get
            Return _PARA_VERMode
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.PARA_VERMode)
            _PARA_VERMode = value
        End Set
    End Property
    Private Property COMP_VERMode As YSSAddin.IYSS_Host.COMP_VERMode
        Get
            Return _COMP_VERMode
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.COMP_VERMode)
            _COMP_VERMode = value
        End Set
    End Property
    Private Property CommRecived As Boolean
        Get
            Return _CommRecived
        End Get
        Set(ByVal value As Boolean)
            _CommRecived = value
        End Set
    End Property
    ''' <summary>
    ''' OpenType is read by the CommSets setter to pick how the front-port fields are copied, so its
    ''' value at the time CommSets is assigned is the one that counts.
    ''' </summary>
    Private Property OpenType As YSSAddin.IYSS_Host.CommunicationFormOopenType
        Get
            Return _OpenType
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.CommunicationFormOopenType)
            _OpenType = value
        End Set
    End Property

    ''' <summary>
    ''' YSStatuss reads and writes the YSStatus field directly, so both names always give the same
    ''' value.
    ''' </summary>
    Public Property YSStatuss As uYSStatus

        Get
            Return YSStatus
        End Get
        Set(ByVal value As uYSStatus)

            YSStatus = value
        End Set
    End Property
    ''' <summary>
    ''' Every assignment here has side effects: it updates Mdi and writes a saved setting record, so
    ''' assigning the same value twice saves twice.
    ''' </summary>
    Public Property CommSets As YSSAddin.IYSS_Host.uCommSet
        Get
            Return _CommSet
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.uCommSet)
            _CommSet = value
            ' Mdi may still be Nothing here; the settings are then only kept locally, and the
            ' check and save below still run.
            If IsNothing(Mdi) = False Then
                Mdi.CommSet = _CommSet
            End If

            ' A fresh CommSetting record is built on each assignment, so no field carries over
            ' from an earlier save.
            Dim XMLIO As XMLIO
            Dim CommSetting As New XMLIO.CommSetting
            XMLIO = New XMLIO
            With CommSetting
                ' The front-port baud-scan open types, with or without AUTO and the 39000 variant,
                ' take this branch.
                If OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.FrontPort_AUTO_BAUTSCAN Or _
                OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.FrontPort_BAUTSCAN Or _
                OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.FrontPort_AUTO_BAUTSCAN_BAORATE39000 Or _
                OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.FrontPort_BAUTSCAN_BAORATE39000 Then


                    ' CommSets here reads back _CommSet, which was assigned a few lines above, so
                    ' both names give the value just passed in.
                    .Front_CommPort_Check = CommSets.Front_CommPort_Check
                    .Front_CommPort = _CommSet.Front_CommPort
                Else

                    .Front_CommPort = CommSets.Front_CommPort
                    .Front_CommPort_Check = _CommSet.Front_CommPort_Check

                End If
                .Rs_CommPort = CommSets.Rs_CommPort

                ' Each RS-232C field prefers the current combo box selection and falls back to the
                ' value passed in when nothing is selected; with no stop-bit item selected, Rs_STP
                ' becomes _CommSet.Rs_STP as text.
                If IsNothing(ComboBoxStop_Bit.SelectedItem) Then
                    .Rs_STP = _CommSet.Rs_STP.ToString
                Else
                    .Rs_STP = ComboBoxStop_Bit.SelectedItem.ToString
                End If

                ' Parity is taken from the selected index, not the item text, and -1 means nothing
                ' is selected; with the second item selected, Rs_PRI becomes 1.
                If ComboBoxParity.SelectedIndex = -1 Then
                    .Rs_PRI = _CommSet.Rs_PRI   'RS-232C corority BIT
                Else
                    .Rs_PRI = ComboBoxParity.SelectedIndex   'RS-232C corority BIT
                End If
                If IsNothing(ComboBoxBoud_Rate.SelectedItem) Then
                    .Rs_BPS = _CommSet.Rs_BPS.ToString
                Else
                    ' A selected baud item overrides the passed value as the item's text.
                    .Rs_BPS = ComboBoxBoud_Rate.SelectedItem.ToString 'RS-232C BOAD REATE*100
                End If
                If IsNothing(ComboBoxData_Length.SelectedItem) Then
                    .Rs_DLN = _CommSet.Rs_DLN.ToString
                Else
                    .Rs_DLN = ComboBoxData_Length.SelectedItem.ToString 'RS-232C Data length
                End If
                If IsNothing(ComboBoxAddress.SelectedItem) Then
                    .Rs_ADR = _CommSet.Rs_ADR.ToString  'RS-232C Address
                Else
                    .Rs_ADR = ComboBoxAddress.SelectedItem.ToString  'RS-232C Address
                End If

                ' The IP address and the subnet value always come from the passed settings,
                ' because this form gives no override for them.
                .Et_IP = _CommSet.Et_IP
                .Et_ADR = CommSets.Et_ADR 'Ethernet SUB NERT MASK
                ' Only an empty text box falls back to the passed port. Any other text is assigned
                ' as it stands, so this setter does not check it.
                If TextBoxDecimal.Text = "" Then
                    .Et_lPort = _CommSet.Et_lPort
                Else
                    .Et_lPort = TextBoxDecimal.Text 'Ethernet Port number
                End If


                .CommType = _CommSet.CommType
            End With
            ' The check runs before the save and receives Mdi and USE_PARA_VER, so those must
            ' already hold their intended values when CommSets is set.
            XMLIO.CommSetDataCheck(CommSetting, Mdi, USE_PARA_VER)
            XMLIO.SaveSetting(CommSetting)

        End Set
    End Property


    ''' <summary>
    ''' USE_PARA_VER is passed to CommSetDataCheck on every CommSets assignment.
    ''' </summary>
    Public Property USE_PARA_VER As String
        Get
            Return _USE_PARA_VER
        End Get
        Set(ByVal value As String)
            _USE_PARA_VER = value
        End Set
    End Property

    Public Property CommunicationTypes As YSSAddin.IYSS_Host.CommunicationType
        Get
            Return CommnicationType
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.CommunicationType)
            CommnicationType = value
        End Set
    End Property
    Public Property IP As String
        Get
            Return IPADD
        End Get
        Set(ByVal value As String)
            IPADD = value
        End Set
    End Property
    Public Property Port As Integer
        Get
            Return Ports
        End Get
        Set(ByVal value As Integer)
            Ports = value
        End Set
    End Property
    ''' <summary>
    ''' CommStatus wraps the CommState field; it is stored as given, and nothing here reacts to a
    ''' change.
    ''' </summary>
    Public Property CommStatus As LineStatus
        Get
            Return CommState
        End Get
        Set(ByVal value As LineStatus)
            CommState = value
        End Set
    End Property

    ''' <summary>
    ''' Model and the Integer properties after it, up to Timeout, each store and return a field
    ''' unchanged, with no range check.
    ''' </summary>
    Public Property Model As Integer
        Get
            Return Modele
        End Get
        Set(ByVal value As Integer)
            Modele = value
        End Set
    End Property
    Public Property OptionCode As Integer
        Get
            Return OptionCodes
        End Get
        Set(ByVal value As Integer)
            OptionCodes = value
        End Set
    End Property
    Public Property CommOption1 As Integer
        Get
            Return CommOptions1
        End Get
        Set(ByVal value As Integer)
            CommOptions1 = value
        End Set
    End Property
    Public Property CommOption2 As Integer
        Get
            Return CommOptions2
        End Get
        Set(ByVal value As Integer)
            CommOptions2 = value
        End Set
    End Property
    Public Property ParameterTableRev As String
        Get
            Return ParameterTableRev1
        End Get
        Set(ByVal value As String)
            ParameterTableRev1 = value
        End Set
    End Property
    Public Property ProgramTableRev As String
        Get
            Return ProguramTableRev1
        End Get
        Set(ByVal value As String)
            ProguramTableRev1 = value
        End Set
    End Property
    Public Property ControllerMode As Integer
        Get
            Return ConTtrollersMode
        End Get
        Set(ByVal value As Integer)
            ConTtrollersMode = value
        End Set
    End Property
    Public Property ProgramStyle As Integer
        Get
            Return ProgramsStyle
        End Get
        Set(ByVal value As Integer)
            ProgramsStyle = value
        End Set
    End Property
    Public Property ControllerStatus As Integer
        Get
            Return ControllerStatu
        End Get
        Set(ByVal value As Integer)
            ControllerStatu = value
        End Set
    End Property
    Public Property LoadRate As Integer
        Get
            Return LoadsRate
        End Get
        Set(ByVal value As Integer)
            LoadsRate = value
        End Set
    End Property
    Public Property MaxLoadRate As Integer
        Get
            Return MaxLoadsRate
        End Get
        Set(ByVal value As Integer)
            MaxLoadsRate = value
        End Set
    End Property
    Public Property Timeout As Integer
        Get
            Return _Timeout
        End Get
        Set(ByVal value As Integer)
            _Timeout = value
        End Set
    End Property
    ''' <summary>
    ''' _mdi backs Mdi and is read by the CommSets setter, which copies new settings into it only
    ''' when it is not Nothing.
    ''' </summary>
    Private _mdi As MDIParent
    Public Property Mdi As MDIParent
        Get
            Return _mdi
        End Get
        Set(ByVal value As MDIParent)
            _mdi = value
        End Set
    End Property
    ''' <summary>
    ''' DownloadPasswordCheck has no field of its own: it reads and sets
    ''' UsePasswordCheckBox.Checked, so it follows the user's clicks, and setting it changes the
    ''' visible box.
    ''' </summary>
    Public Property DownloadPasswordCheck As Boolean
        Get
            Return UsePasswordCheckBox.Checked
        End Get
        Set(ByVal value As Boolean)
            UsePasswordCheckBox.Checked = value
        End Set
    End Property
    ''' <summary>
    ''' Download_D_CheckA and Download_D_CheckC are plain flags that are stored and returned
    ''' unchanged.
    ''' </summary>
    Public Property Download_D_CheckA As Boolean
        Get
            Return _Download_D_CheckA
        End Get
        Set(ByVal value As Boolean)
            _Download_D_CheckA = value
        End Set
    End Property
    Public Property Download_D_CheckC As Boolean
        Get
            Return _Download_D_CheckC
        End Get
        Set(ByVal value As Boolean)
            _Download_D_CheckC = value
        End Set
    End Property


End Class
