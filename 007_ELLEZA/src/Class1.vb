Imports YSSAddin
Imports System.Windows.Forms
Imports System.Reflection

''' <summary>
''' The ELLEZA add-in: opens the data sheet and parameter windows for the host and routes the
''' host's edit commands to them. Each Show method reuses a window that is already open, and each
''' closing handler drops the reference once its window has gone.
''' </summary>
Public Class Class1
    Implements IELLEZA

    Private _host As IYSS_Host
    Private _datasheetForm As DataSheetForm
    Private _parameterForm As ParameterForm
    Private _datasheet As IELLEZA.DataSheetData
    Private _parameterdata() As IELLEZA.Parameter
    Private _beforeEditData() As IELLEZA.Parameter
    Private _inputmode As Boolean

    Public Property IsDataSheetActive As Boolean Implements IELLEZA.IsDataSheetActive
    Public Property IsParameterActive As Boolean Implements IELLEZA.IsParameterActive
    Public Property MAX_FileSize As Integer Implements IELLEZA.MAX_FileSize
    Public Property USE_PARA_VER As String Implements IELLEZA.USE_PARA_VER
    Public Property Model As IYSS_Host.YS_Model Implements IELLEZA.Model
    Public Property ControllerMode As IYSS_Host.ControllerModes Implements IELLEZA.ControllerMode

    Public Event DataSheetFix(ByVal DataSheet As IELLEZA.DataSheetData, ByRef FileSaved As Boolean) Implements IELLEZA.DataSheetFix
    Public Event ParameterDataFix(ByVal Parameter As IELLEZA.Parameter(), ByRef FileSaved As Boolean, ByVal ModifiedCancel As Boolean) Implements IELLEZA.ParameterDataFix

    ''' <summary>
    ''' Back colour of the name and unit columns of the parameter grid.
    ''' </summary>
    Public ReadOnly Property HEADER_BACKCOLOR As System.Drawing.Color
        Get
            Return System.Drawing.SystemColors.Control
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IELLEZA.Description
        Get
            Dim obj As Assembly = System.Reflection.Assembly.GetExecutingAssembly
            Dim titleAttr As AssemblyTitleAttribute = _
            CType(Attribute.GetCustomAttribute(obj, _
                GetType(AssemblyTitleAttribute)), AssemblyTitleAttribute)
            Return titleAttr.Title
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IELLEZA.Name
        Get
            Dim axAsm As Assembly = System.Reflection.Assembly.GetExecutingAssembly
            Return axAsm.ManifestModule.Name
        End Get
    End Property

    Public ReadOnly Property Version() As String Implements IELLEZA.Version
        Get
            Dim axAsm As Assembly = System.Reflection.Assembly.GetExecutingAssembly
            Return axAsm.GetName.Version.ToString
        End Get
    End Property

    Public Property Host() As IYSS_Host Implements IELLEZA.Host
        Get
            Return _host
        End Get
        Set(ByVal value As IYSS_Host)
            _host = value
        End Set
    End Property

    Public Property DataSheet() As IELLEZA.DataSheetData Implements IELLEZA.DataSheet
        Get
            Return _datasheet
        End Get
        Set(ByVal value As IELLEZA.DataSheetData)
            _datasheet = value
        End Set
    End Property

    Public Property ParameterData() As IELLEZA.Parameter() Implements IELLEZA.ParameterData
        Get
            Return _parameterdata
        End Get
        Set(ByVal value As IELLEZA.Parameter())
            _parameterdata = value
        End Set
    End Property

    Public ReadOnly Property IsDataSheetRun() As Boolean Implements IELLEZA.IsDataSheetRun
        Get
            Return Not IsNothing(_datasheetForm)
        End Get
    End Property

    Public ReadOnly Property IsParameterRun() As Boolean Implements IELLEZA.IsParameterRun
        Get
            Return Not IsNothing(_parameterForm)
        End Get
    End Property

    ''' <summary>
    ''' True when the text fits in MaxByte bytes as the host counts them (Shift_JIS).
    ''' </summary>
    Public Function MaxBytes(ByVal Text As String, ByVal MaxByte As Integer) As Boolean
        Return Host.GetByteCount(Text) <= MaxByte
    End Function

#Region "Edit menu"
    ' The host sends each command to every add-in; only the active window of this one acts on it.
    Public Sub Cut() Implements IELLEZA.Cut
        If IsDataSheetActive AndAlso Not IsNothing(_datasheetForm) Then
            _datasheetForm.Cut()
        ElseIf IsParameterActive AndAlso Not IsNothing(_parameterForm) Then
            _parameterForm.Cut()
        End If
    End Sub

    Public Sub Copy() Implements IELLEZA.Copy
        If IsDataSheetActive AndAlso Not IsNothing(_datasheetForm) Then
            _datasheetForm.Copy()
        ElseIf IsParameterActive AndAlso Not IsNothing(_parameterForm) Then
            _parameterForm.Copy()
        End If
    End Sub

    Public Sub Paste() Implements IELLEZA.Paste
        If IsDataSheetActive AndAlso Not IsNothing(_datasheetForm) Then
            _datasheetForm.Paste()
        ElseIf IsParameterActive AndAlso Not IsNothing(_parameterForm) Then
            _parameterForm.Paste()
        End If
    End Sub

    Public Sub Undo() Implements IELLEZA.Undo
        If IsDataSheetActive AndAlso Not IsNothing(_datasheetForm) Then
            _datasheetForm.Undo()
        ElseIf IsParameterActive AndAlso Not IsNothing(_parameterForm) Then
            _parameterForm.Undo()
        End If
    End Sub

    ''' <summary>
    ''' Neither window keeps a redo history (a TextBox has only one undo step).
    ''' </summary>
    Public Sub Redo() Implements IELLEZA.Redo
    End Sub
#End Region

    Public Sub Saved(ByVal FormType As IELLEZA.SavedType) Implements IELLEZA.Saved
        Select Case FormType
            Case IELLEZA.SavedType.DataSheetForm
                If Not IsNothing(_datasheetForm) Then _datasheetForm.Modified = False
            Case IELLEZA.SavedType.ParameterForm
                If Not IsNothing(_parameterForm) Then _parameterForm.Modified = False
        End Select
    End Sub

    Public Sub ChangeInputMode(ByVal InputMode As Boolean) Implements IELLEZA.ChangeInputMode
        _inputmode = InputMode
        If Not IsNothing(_datasheetForm) Then
            _datasheetForm.InputMode = InputMode
            _datasheetForm.ChangeInputMode(InputMode)
        End If
    End Sub

#Region "Data sheet"
    Public Sub ShowDataSheetForm(ByVal DefaultPage As IELLEZA.DataSheetDefaultPage) Implements IELLEZA.ShowDataSheetForm
        If IsNothing(_datasheetForm) Then
            _datasheetForm = New DataSheetForm
            AddHandler _datasheetForm.FormClosing, AddressOf DataSheetForm_FormClosing
            _datasheetForm.MdiParent = _host
            _datasheetForm.MyOwner = Me
            _datasheetForm.DataSheetData = _datasheet
            _datasheetForm.DefaultPage = DefaultPage
            _datasheetForm.InputMode = _inputmode
            _datasheetForm.Show()
        Else
            _datasheetForm.DataSheetPage = DefaultPage
            _datasheetForm.Activate()
        End If
    End Sub

    Public Sub CloseDataSheetForm(Optional ByVal blnForce As Boolean = False) Implements IELLEZA.CloseDataSheetForm
        If IsNothing(_datasheetForm) Then Exit Sub
        ' A forced close drops the edits without asking.
        If blnForce Then _datasheetForm.Modified = False
        _datasheetForm.Close()
    End Sub

    Public Sub ActivateDataSheet() Implements IELLEZA.ActivateDataSheet
        If Not IsNothing(_datasheetForm) Then
            _datasheetForm.Activate()
        End If
    End Sub

    ''' <summary>
    ''' With the window closed, returns the data set by the host or kept at the last saved close.
    ''' </summary>
    Public Function GetWorkData_DS(ByRef FileSaved As Boolean) As IELLEZA.DataSheetData Implements IELLEZA.GetWorkData_DS
        If IsNothing(_datasheetForm) Then
            Return _datasheet
        End If
        Return _datasheetForm.GetWorkData(FileSaved)
    End Function

    ''' <summary>
    ''' Checks that the packed data sheet fits the file size the controller allows.
    ''' </summary>
    Public Function ModifiedCheck(ByVal IsDownload As Boolean, ByVal MsgTitle As String) As Boolean Implements IELLEZA.ModifiedCheck
        Dim zp() As Byte = Host.GetCompressedBinaryData(GetWorkData_DS(False))
        If IsNothing(zp) Then Return False
        If zp.Length >= MAX_FileSize Then
            MsgBox(My.Resources.MSG_DATASIZEOVER, MsgBoxStyle.Exclamation, MsgTitle)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs after the form's own handler, which has asked the question: Modified still True means
    ''' Yes. The reference is kept while the host saves, because the host reads the window back.
    ''' </summary>
    Private Sub DataSheetForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.MdiFormClosing Then Return
        If e.Cancel Then Return
        If IsNothing(_datasheetForm) Then Return

        If _datasheetForm.Modified Then
            Dim ds As IELLEZA.DataSheetData = _datasheetForm.GetWorkData(False)
            Dim saved As Boolean = False
            RaiseEvent DataSheetFix(ds, saved)
            If Not saved Then
                e.Cancel = True
                Return
            End If
            _datasheet = ds
        End If
        IsDataSheetActive = False
        _datasheetForm = Nothing
    End Sub
#End Region

#Region "Parameter"
    Public Sub ShowParameterForm() Implements IELLEZA.ShowParameterForm
        If IsNothing(_parameterForm) Then
            ' The values before editing, restored when the window is closed without saving.
            _beforeEditData = Nothing
            Host.GetParaDataDLL(_beforeEditData, USE_PARA_VER)

            _parameterForm = New ParameterForm
            AddHandler _parameterForm.FormClosing, AddressOf ParameterForm_FormClosing
            _parameterForm.MdiParent = _host
            _parameterForm.MyOwner = Me
            _parameterForm.USE_PARA_VER = USE_PARA_VER
            _parameterForm.ParameterData = _parameterdata
            _parameterForm.Show()
        Else
            _parameterForm.Activate()
        End If
    End Sub

    Public Sub CloseParameterForm(Optional ByVal blnForce As Boolean = False) Implements IELLEZA.CloseParameterForm
        If IsNothing(_parameterForm) Then Exit Sub
        If blnForce Then _parameterForm.Modified = False
        _parameterForm.Close()
    End Sub

    ''' <summary>
    ''' Called by the host after each save: once the parameters are saved (the window is no longer
    ''' modified), the values now in the tables become the ones to restore.
    ''' </summary>
    Public Sub SetWorkData() Implements IELLEZA.SetWorkData
        If IsNothing(_parameterForm) Then Exit Sub
        If _parameterForm.Modified Then Exit Sub
        _beforeEditData = Nothing
        Host.GetParaDataDLL(_beforeEditData, USE_PARA_VER)
    End Sub

    Public Function GetBeforeEditData() As IELLEZA.Parameter() Implements IELLEZA.GetBeforeEditData
        Return _beforeEditData
    End Function

    ''' <summary>
    ''' Asks as the data sheet does. Yes: the host saves the values written to the tables, and a
    ''' failed save keeps the window open. No: the host writes back the values from before the edit.
    ''' </summary>
    Private Sub ParameterForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.MdiFormClosing Then Return
        If e.Cancel Then Return
        If IsNothing(_parameterForm) Then Return

        If _parameterForm.Modified Then
            Dim strMsg As String
            If Host.FilePath.Equals("") Then
                strMsg = My.Resources.MSG_SAVE_PARAMETER
            Else
                strMsg = Replace(My.Resources.MSG_SAVEAS_PARAMETER, "@FileName@", Host.FileName)
            End If
            If Host.IsPasswordLowLevel(True, "") = True Then
                strMsg = My.Resources.MSG_Q_UPDATE_PARAMETER_PASSLOWLEVEL
            End If

            Dim saved As Boolean = False
            Select Case MsgBox(strMsg, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, _parameterForm.Text)
                Case MsgBoxResult.Yes
                    RaiseEvent ParameterDataFix(_parameterForm.ParameterData, saved, False)
                    If Not saved Then
                        e.Cancel = True
                        Return
                    End If
                Case MsgBoxResult.No
                    RaiseEvent ParameterDataFix(_beforeEditData, saved, True)
                Case Else
                    e.Cancel = True
                    Return
            End Select
        End If
        IsParameterActive = False
        _parameterForm = Nothing
    End Sub
#End Region

End Class
