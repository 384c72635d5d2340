''' <summary>
''' A help window that hosts an Acrobat PDF control. The constructor probes the control with
''' GetVersions; if that throws, it shows an error and sets _AcroNG to False. After that, Show(path,
''' page) only closes the form. Setting Path loads the file and titles the window with the file
''' name. If the load throws, Path is cleared, and the error is shown unless the new value was
''' empty. Because of that, the empty path set by the constructor and by FormClosed never raises a
''' message. setCurrentPage does nothing while Path is empty; otherwise it turns the page and
''' restores a minimized window.
''' </summary>
Public Class HelpWindow

    Private _AcroNG As Boolean = True

    Dim _path As String

    Public Property Path() As String
        Get
            Return _path
        End Get
        Set(ByVal value As String)
            _path = value
            Try
                ' Load errors clear the path and are reported, so the title keeps its previous text on failure.
                AxAcroPDF1.LoadFile(Path)
                Dim PdfName As String = System.IO.Path.GetFileName(_path)
                Me.Text = My.Resources.SupportHelpTitle + " - [" + PdfName + "]"
            Catch ex As Exception
                _path = String.Empty
                If Not String.IsNullOrEmpty(value) Then
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation, Text)
                End If
            End Try

        End Set
    End Property

    Private Sub HelpWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Path = String.Empty
    End Sub


    '指定したページに移動
    Public Sub setCurrentPage(ByVal Page As Integer)
        If Not (String.IsNullOrEmpty(Path)) Then
            AxAcroPDF1.setCurrentPage(Page)
            '最小化の場合に通常化してアクティベートする
            If (Me.WindowState = System.Windows.Forms.FormWindowState.Minimized) Then
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal
            End If
        End If
    End Sub

    Public Overloads Sub Show(ByVal Path As String, ByVal DefaultPage As Integer)
        If _AcroNG Then
            Me.Path = Path
            setCurrentPage(DefaultPage)
            Show()
        Else
            Me.Close()
        End If
    End Sub

    Public Sub New()

        Try
            InitializeComponent()

            'Adobeがインストールされていない環境ではNG
            Dim Version As Object = Me.AxAcroPDF1.GetVersions()

            Path = String.Empty
        Catch ex As Exception
            MsgBox(My.Resources.Msg_ErrAdobe, MsgBoxStyle.Exclamation, Text)
            _AcroNG = False
        End Try

    End Sub


End Class
