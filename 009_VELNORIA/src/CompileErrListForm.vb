' Shows a program's compile errors as rows of line number, key and message, and lets the user jump
' to a line, save the rows as CSV or print them. The caller sets ErrList and Host, then calls Show
' with the program type. Load fills the list from ErrList. Each activation of a text program
' recompiles the host's current work data and rebuilds the list. Closing the form clears the
' host's _elist field.
Imports YSSAddin

Public Class CompileErrListForm
    Dim _ProgramType As IYSS_Host.ProgramType
    ''' <summary>
    ''' Set through ErrList and then passed to the compiler on each activation. Load reads its
    ''' Length, so it must be set before the form is first shown.
    ''' </summary>
    Dim _errlist() As IGARVOVEX.ErrData
    Dim _CompArray As IGARVOVEX.CompData = Nothing

    ''' <summary>
    ''' The type is stored before showing because Activated and ItemActivate act only when it is
    ''' Text.
    ''' </summary>
    Public Overloads Sub Show(ByVal ProgramType As IYSS_Host.ProgramType)
        _ProgramType = ProgramType
        MyBase.Show()
    End Sub

    Public Property ErrList() As IGARVOVEX.ErrData()
        Get
            Return _errlist
        End Get
        Set(ByVal value As IGARVOVEX.ErrData())
            _errlist = value
        End Set
    End Property

    Public Property Host() As MDIParent

    ''' <summary>
    ''' Runs on every activation, not only the first, so returning to this form after editing the
    ''' text program recompiles the program and refreshes the list.
    ''' </summary>
    Private Sub CompileErrListForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim WorkData() As String
        Dim CompileResult As Boolean
        Dim ListAdd As System.Windows.Forms.ListViewItem
        Dim CompileSourceArray() As String = Nothing

        If _ProgramType = IYSS_Host.ProgramType.Text Then
            Dim i As Integer

            WorkData = Host.pluginTXT.GetWorkData(False)

            _CompArray = Nothing

            Dim SystemData As YSS_SystemData = Host.SystemData

            CompileSourceArray = Host.ExchangeTextProgramToCompailArray(WorkData).ToArray(GetType(System.String))
            ' The compiler version comes from the system settings and is set before compiling.
            Host.pluginCMP.COMP_VER = SystemData.USE_COMP_VER             'コンパイラーバージョン更新

            ' _CompArray is cleared beforehand. The list below is rebuilt from _errlist after this
            ' call, so the rows show whatever the compile leaves there.
            CompileResult = Host.pluginCMP.CompileFunc(CompileSourceArray, _ProgramType, SystemData.ControllerMode, _errlist, _CompArray)

            'エラーの場合は、エラーリストを作成
            ListAdd = Nothing
            ListView1.Items.Clear()
            ListView1.FullRowSelect = True  '行選択オプション

            ' After a successful compile the list stays empty.
            If CompileResult = False Then
                For i = 0 To _errlist.Length - 1
                    ListAdd = ListView1.Items.Add(_errlist(i).ErrLineNo.ToString)
                    ListAdd.SubItems.Add(_errlist(i).ErrKey)
                    ListAdd.SubItems.Add(_errlist(i).ErrMassage)
                Next
            End If

            ' CSV and print are offered only when the compile failed, which is when there are rows
            ' to export. For other program types the buttons keep their earlier state.
            BtnCSV.Enabled = Not CompileResult
            BtnPrint.Enabled = Not CompileResult
        End If
    End Sub

    Private Sub CompileErrListForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Host._elist = Nothing
    End Sub

    Private Sub CompileErrListForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ListAdd As System.Windows.Forms.ListViewItem = Nothing
        Dim i As Integer
        ListView1.Items.Clear()

        ListView1.FullRowSelect = True  '行選択オプション

        ' Load does not compile, unlike Activated. It shows the ErrList given by the caller,
        ' whatever the program type.
        For i = 0 To _errlist.Length - 1
            ''_errlistには、LineNoがシフトされた行が格納されている。
            ListAdd = ListView1.Items.Add(_errlist(i).ErrLineNo.ToString)
            ''詳細行を1個追加（=2項目を作る）
            ListAdd.SubItems.Add(_errlist(i).ErrKey)
            ''さらに1個追加（=3項目を作る）
            ListAdd.SubItems.Add(_errlist(i).ErrMassage)
        Next
    End Sub

    Private Sub ListView1_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.ItemActivate
        Dim lv As System.Windows.Forms.ListView = CType(sender, ListView)
        ' The first column holds the line number as text, and the jump passes that number minus
        ' one. For example, a row showing 12 calls JumpTextProgram(11). Text that is not numeric
        ' does nothing.
        Dim strName As String = lv.FocusedItem.Text
        Dim iNo As Integer

        If _ProgramType = IYSS_Host.ProgramType.Text Then
            If IsNumeric(strName) Then
                iNo = CInt(strName)
                If IsNumeric(iNo) Then
                    Host.JumpTextProgram(CInt(iNo - 1))
                End If
            End If
        End If

    End Sub

    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Me.Close()
    End Sub

    Private Sub BtnCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCSV.Click
        Host.SaveCSV(ListView1.Columns, ListView1.Items)
    End Sub

    Private Sub BtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        Using PrintDocument1 As New System.Drawing.Printing.PrintDocument()
            Dim PrintDialog1 As PrintDialog

            Try

                PrintDialog1 = New PrintDialog()
                AddHandler PrintDocument1.PrintPage, AddressOf Common.PrintPageEventHandler
                ' These are fractions of the page width for the three columns and sum to 1.
                Dim ColumnsWidth() As Single = {0.1F, 0.3F, 0.6F}
                ' Common holds shared print state that PrintPageEventHandler reads, so the list
                ' and settings must be set before Print starts.
                Common.PrintListView = ListView1
                Common.PrintInitialized(Me, 8, 10, 5, Host.FileName, Me.Text, ColumnsWidth)
                ' All margins are zero except 40 hundredths of an inch at the bottom.
                PrintDocument1.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(0, 0, 0, 40)

                PrintDialog1.Document = PrintDocument1
                PrintDialog1.AllowPrintToFile = False

                If PrintDialog1.ShowDialog() = DialogResult.OK Then
                    PrintDocument1.Print()
                End If


            Catch ex As Exception
                ' Any error while printing is shown in a message box instead of being raised.
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End Using

    End Sub
End Class
