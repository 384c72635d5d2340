' A modal-style editor for one register value whose owner is either a RegisterMonitor or a
' TuningForm, told apart only by the owner's Name. The caller assigns SetRegData and the initial
' SetRegisterData before showing it. Load then builds either a drop-down (select-type registers)
' or a text box, with both inputs disabled. Shown arms InitializeFlg, so later values pushed
' through SetRegisterData, or a ChangeEnabled call, re-enable editing. The update button validates
' the input, disables it again and passes the text to the owner's GetDataFromDataSet, and closing
' clears the owner's DataSetWindowIsRun flag.
Imports System.Windows.Forms
Public Class DataSetWindow
    Private Dtype As YSSAddin.IYSS_Host.DRegisterInfo
    Private RMonitor As String = "RegisterMonitor"
    Private Tuning As String = "TuningForm"
    Private _SetData As String
    Private _DReg As PartsData.PartsData.DregisterDataGrid
    Private _ComboString() As String
    ''' <summary>
    ''' Set once in Load from the register's data type and read by the update button to choose which
    ''' control's text is returned.
    ''' </summary>
    Private DTypeFlg As DataType
    'TEXTBOXの値を返す場合に使用
    Private ReturnData As String
    'ダイヤログが表示された場合のデータ更新用
    Private InitializeFlg As Boolean = False

    Public Sub New()

        ' この呼び出しは、Windowsフォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加してください。

    End Sub

    Private Enum DataType
        ComboBox
        TextBox
    End Enum


    'ComboBoxの文字をセットする
    Public WriteOnly Property ComboString() As String()
        Set(ByVal value As String())
            _ComboString = value
        End Set

    End Property
    ''' <summary>
    ''' Before Shown has run this only stores the value, which Load then copies into the visible
    ''' control; afterwards it also refreshes the control and re-enables editing through DataUpDate.
    ''' </summary>
    Public WriteOnly Property SetRegisterData() As String
        Set(ByVal value As String)
            _SetData = value
            'ダイヤログが表示されている場合はデータを更新する
            If InitializeFlg Then
                Call DataUpDate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' レジスタデータグリッド
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SetRegData() As PartsData.PartsData.DregisterDataGrid

        Get
            Return _DReg
        End Get

        Set(ByVal value As PartsData.PartsData.DregisterDataGrid)
            _DReg = value
        End Set
    End Property


    ''' <summary>
    ''' Branches on _DReg.DataType rather than DTypeFlg, so _DReg must still be assigned; unlike
    ''' ChangeEnabled it also overwrites the current text.
    ''' </summary>
    Private Sub DataUpDate()
        If _DReg.DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Then
            With ComboBoxData
                .Text = _SetData
                .Enabled = True
            End With
        Else
            With TextBoxData
                .Text = _SetData
                .Enabled = True
            End With
        End If
        Button1.Enabled = True

    End Sub
    ''' <summary>
    ''' Text-box input must pass IsNumeric: "12.5" is sent, while "abc" is replaced by _SetData and
    ''' the method exits with the button still enabled. After a send, the inputs stay locked until
    ''' the owner calls ChangeEnabled or assigns SetRegisterData.
    ''' </summary>
    Private Sub ButtonUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        If DTypeFlg = DataType.ComboBox Then
            ReturnData = ComboBoxData.Text

            ComboBoxData.Enabled = False
        Else
            If IsNumeric(TextBoxData.Text) = False Then
                '数字でない場合は、初期値に戻す
                TextBoxData.Text = _SetData
                Exit Sub
            Else
                ReturnData = TextBoxData.Text

            End If
            TextBoxData.Enabled = False
        End If
        Button1.Enabled = False
        'オーナーがRegisterMonitorならば
        If Owner.Name.Equals(RMonitor) Then
            Dim reg As RegisterMonitor = Owner
            reg.GetDataFromDataSet = ReturnData
        ElseIf Owner.Name.Equals(Tuning) Then
            Dim tun As TuningForm = Owner
            tun.GetDataFromDataSet = ReturnData
        End If


    End Sub


    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Lets the owner open a new data window. Any owner not named RegisterMonitor is treated as a
    ''' TuningForm here.
    ''' </summary>
    Private Sub DataSetWindow_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        'オーナーがRegisterMonitorならば
        If Owner.Name.Equals(RMonitor) Then
            Dim reg As RegisterMonitor = Owner
            reg.DataSetWindowIsRun = False
        Else
            Dim tun As TuningForm = Owner
            tun.DataSetWindowIsRun = False
        End If

    End Sub

    ''' <summary>
    ''' Needs SetRegData assigned beforehand. Both inputs start disabled whatever the data type and
    ''' are enabled only later by DataUpDate or ChangeEnabled.
    ''' </summary>
    Private Sub DataSetWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = _DReg.DRegInfo.sDRegMark
        ComboBoxData.Enabled = False
        TextBoxData.Enabled = False
        If _DReg.DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Then
            With ComboBoxData
                DTypeFlg = DataType.ComboBox
                TextBoxData.Visible = False
                ' UBound of an empty array is -1, so no items are added; SelectStr itself must not
                ' be Nothing.
                For i As Integer = 0 To UBound(_DReg.SelectStr)
                    .Items.Add(_DReg.SelectStr(i))
                Next
                ' Assigned after the items are filled, so a value matching a list entry shows as
                ' that entry.
                .Text = _SetData
            End With

        Else

            With TextBoxData
                DTypeFlg = DataType.TextBox
                ComboBoxData.Visible = False
                .Focus()
                .Text = _SetData
            End With

        End If

    End Sub

    Private Sub DataSetWindow_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If _DReg.DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Then
            With ComboBoxData
                .Focus()
            End With

        Else

            With TextBoxData
                .Focus()
                .SelectAll()
            End With
        End If
        ' Set last so that SetRegisterData calls made while the form is still loading only store
        ' the value instead of refreshing controls.
        InitializeFlg = True
    End Sub

    ''' <summary>
    ''' Re-enables the active input and the update button without touching the displayed text.
    ''' </summary>
    Public Sub ChangeEnabled()

        If _DReg.DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Then
            With ComboBoxData
                .Enabled = True
            End With
        Else
            With TextBoxData
                .Enabled = True
            End With
        End If
        Button1.Enabled = True


    End Sub

End Class
