''' <summary>
''' Lets the user pick data folders and saves them through XMLIO, in one of two modes chosen by
''' CheckSupportFlg. Load reads the saved settings and fills the text boxes. OK checks that the
''' typed folders exist, reads the settings again, writes them back with only the edited folders
''' replaced, and creates the required subfolders. The caller sees the outcome through DialogResult:
''' OK only after a successful save, and Cancel otherwise. Load reads CheckSupportFlg once to lay
''' out the form, and OK reads it again to choose what to save.
''' </summary>
Public Class PathForm
    ''' <summary>
    ''' These eight names are the subfolders that CreatePartsDirectory builds under the parts
    ''' folder. Page, Program and Sheet go directly under it, and SUB, SSUB, CSCPR1, CSCPR2 and
    ''' SIMPR go under Sheet.
    ''' </summary>
    Private DirPage As String = "Page"
    Private DirProgram As String = "Program"
    Private DirSheet As String = "Sheet"
    Private DirSUB As String = "SUB"
    Private DirSSUB As String = "SSUB"
    Private DirCSCPR1 As String = "CSCPR1"
    Private DirCSCPR2 As String = "CSCPR2"
    Private DirSIMPR As String = "SIMPR"

    Private _CheckSupportFlg As Boolean = False
    ''' <summary>
    ''' Must be set before the form is shown, because Load uses it once to choose between the
    ''' check-support layout and the user/parts layout.
    ''' </summary>
    Public Property CheckSupportFlg() As Boolean
        Get
            Return _CheckSupportFlg
        End Get
        Set(ByVal value As Boolean)
            _CheckSupportFlg = value
        End Set
    End Property

    Private Sub PathForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'INIファイルから管理チェック支援用格納パス、ユーザパス、パーツパスの読込
        Dim mXML As New XMLIO
        Dim mDirSetting As New XMLIO.DirSetting
        mXML.RoadSetting(mDirSetting)

        ' In check-support mode TextBoxUserfilePath holds the check folder and GroupBox2 is
        ' hidden. TextBoxParts stays empty, which OK later tolerates because it tests
        ' GroupBox2.Visible.
        If (CheckSupportFlg = True) Then
            Me.GroupBox1.Text = My.Resources.CheckSupportDir
            Me.TextBoxUserfilePath.Text = mDirSetting.CheckDirPath

            Me.GroupBox2.Visible = False
        Else
            'INIファイルからユーザファイル格納パス、パーツ格納パスの読込
            Me.TextBoxUserfilePath.Text = mDirSetting.UsrFileDirPath
            Me.TextBoxParts.Text = mDirSetting.ComponentsDirPath
        End If

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'データ入力チェック
        Dim strUserPath As String = Me.TextBoxUserfilePath.Text.Trim
        Dim strPartsPath As String = Me.TextBoxParts.Text.Trim

        'ユーザファイルパスの存在チェック
        If (strUserPath = "" Or Not IO.Directory.Exists(strUserPath)) Then
            ' Each failure shows a mode-specific message, moves focus to the bad box and leaves
            ' without setting DialogResult, so the dialog stays open for correction.
            If (CheckSupportFlg = True) Then
                MsgBox(My.Resources.DESC_FOLDER_CHECKPATH, MsgBoxStyle.Exclamation, Me.Text)
                Me.TextBoxUserfilePath.Focus()
                Exit Sub
            Else
                MsgBox(My.Resources.DESC_FOLDER_USERPATH, MsgBoxStyle.Exclamation, Me.Text)
                Me.TextBoxUserfilePath.Focus()
                Exit Sub
            End If
        End If

        'パーツファイルパスの存在チェック
        If (Me.GroupBox2.Visible) Then
            '"ユーザファイル選択設定画面"の場合
            If (strPartsPath = "" Or Not IO.Directory.Exists(strPartsPath)) Then
                ' Reached only when GroupBox2 is visible, so the parts folder is validated only in
                ' the user/parts mode.
                MsgBox(My.Resources.DESC_FOLDER_PARTSPATH, MsgBoxStyle.Exclamation, Me.Text)
                Me.TextBoxParts.Focus()
                Exit Sub
            End If
        End If

        Dim mXML As New XMLIO
        ' The folders not edited here are written back as read, so saving one does not reset the others.
        Dim mDirSetting As New XMLIO.DirSetting
        mXML.RoadSetting(mDirSetting)
        ' SaveSetting takes the user, PartsPG, Convert, Components and Check paths in that order.
        ' Check-support mode replaces only the last argument, and the other mode replaces the
        ' first and fourth.
        If (CheckSupportFlg = True) Then
            'INIファイルにパスを書き込む
            mXML.SaveSetting(mDirSetting.UsrFileDirPath, mDirSetting.PartsPGFileDirPath, mDirSetting.ConvertFileDirPath, mDirSetting.ComponentsDirPath, strUserPath)
        Else
            'パーツフォルダの下位フォルダを生成する
            If (Not CreatePartsDirectory(strPartsPath)) Then
                MsgBox(My.Resources.DESC_FOLDER_PARTSPATH, MsgBoxStyle.Exclamation, Me.Text)
                Me.TextBoxParts.Focus()
                Exit Sub
            End If

            'INIファイルにパスを書き込む
            mXML.SaveSetting(strUserPath, mDirSetting.PartsPGFileDirPath, mDirSetting.ConvertFileDirPath, strPartsPath, mDirSetting.CheckDirPath)
            '効果線チューニングフォルダを生成する
            CreateTuningDirectory(strUserPath)
        End If


        ' Setting DialogResult and then closing returns control to the ShowDialog caller with OK.
        ' Only this path reports success.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    '*** フォルダブラウザを表示 ***
    Private Sub Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, Button2.Click
        Dim cntButton As Button = CType(sender, Button)
        Dim strType As String = ""
        Dim strDefault As String = ""
        ' Button1 browses for the first text box, and any other sender is treated as the parts
        ' browse button.
        If (ReferenceEquals(cntButton, Button1)) Then
            strType = My.Resources.DESC_FOLDER_USERPATH
            strDefault = Me.TextBoxUserfilePath.Text
        Else
            strType = My.Resources.DESC_FOLDER_PARTSPATH
            strDefault = Me.TextBoxParts.Text
        End If

        ' The browser opens at the folder currently typed. The text box changes only if the user
        ' confirms, so cancelling keeps the old text.
        Me.FolderBrowserDialog1.SelectedPath = strDefault
        Me.FolderBrowserDialog1.Description = strType
        If (Me.FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            If (ReferenceEquals(cntButton, Button1)) Then
                Me.TextBoxUserfilePath.Text = Me.FolderBrowserDialog1.SelectedPath
            Else
                Me.TextBoxParts.Text = Me.FolderBrowserDialog1.SelectedPath
            End If
        End If
    End Sub

    '*** パーツフォルダの下位フォルダを生成する ***
    Private Function CreatePartsDirectory(ByVal PartsPath As String) As Boolean
        ' With PartsPath C:\Data this ensures C:\Data\Page, C:\Data\Program and C:\Data\Sheet
        ' exist, then C:\Data\Sheet\SUB, SSUB, CSCPR1, CSCPR2 and SIMPR. Existing folders are left
        ' alone. Any exception returns False, and folders made before the failure remain.
        Try
            Dim strDir As String

            'パーツフォルダ配下にPage用のフォルダが存在しなかったら作成する
            strDir = PartsPath & System.IO.Path.DirectorySeparatorChar & Me.DirPage
            If Not System.IO.Directory.Exists(strDir) Then
                System.IO.Directory.CreateDirectory(strDir)
            End If

            'パーツフォルダ配下にソースファイル用のフォルダが存在しなかったら作成する
            strDir = PartsPath & System.IO.Path.DirectorySeparatorChar & Me.DirProgram
            If Not System.IO.Directory.Exists(strDir) Then
                System.IO.Directory.CreateDirectory(strDir)
            End If

            'パーツフォルダ配下にシートフォルダが存在しなかったら作成する
            strDir = PartsPath & System.IO.Path.DirectorySeparatorChar & Me.DirSheet
            If Not System.IO.Directory.Exists(strDir) Then
                System.IO.Directory.CreateDirectory(strDir)
            End If

            'シートフォルダ配下にサブルーチンのシートフォルダが存在しなかったら作成する
            strDir = PartsPath & System.IO.Path.DirectorySeparatorChar & Me.DirSheet & System.IO.Path.DirectorySeparatorChar & Me.DirSUB
            If Not System.IO.Directory.Exists(strDir) Then
                System.IO.Directory.CreateDirectory(strDir)
            End If

            'シートフォルダ配下にスーパーサブルーチンのシートフォルダが存在しなかったら作成する
            strDir = PartsPath & System.IO.Path.DirectorySeparatorChar & Me.DirSheet & System.IO.Path.DirectorySeparatorChar & Me.DirSSUB
            If Not System.IO.Directory.Exists(strDir) Then
                System.IO.Directory.CreateDirectory(strDir)
            End If

            'シートフォルダ配下にカスケードPr1のシートフォルダが存在しなかったら作成する
            strDir = PartsPath & System.IO.Path.DirectorySeparatorChar & Me.DirSheet & System.IO.Path.DirectorySeparatorChar & Me.DirCSCPR1
            If Not System.IO.Directory.Exists(strDir) Then
                System.IO.Directory.CreateDirectory(strDir)
            End If

            'シートフォルダ配下にカスケードPr2のシートフォルダが存在しなかったら作成する
            strDir = PartsPath & System.IO.Path.DirectorySeparatorChar & Me.DirSheet & System.IO.Path.DirectorySeparatorChar & Me.DirCSCPR2
            If Not System.IO.Directory.Exists(strDir) Then
                System.IO.Directory.CreateDirectory(strDir)
            End If

            'シートフォルダ配下にSimPr判定のシートフォルダが存在しなかったら作成する
            strDir = PartsPath & System.IO.Path.DirectorySeparatorChar & Me.DirSheet & System.IO.Path.DirectorySeparatorChar & Me.DirSIMPR
            If Not System.IO.Directory.Exists(strDir) Then
                System.IO.Directory.CreateDirectory(strDir)
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '*** 効果線チューニングフォルダを生成する ***
    Private Sub CreateTuningDirectory(ByVal SettingPath As String)
        ' Runs after SaveSetting, so the new user path is already stored when this folder is made.
        ' For example, C:\Data gives C:\Data\Tuning.
        Dim strDir As String = System.IO.Path.Combine(SettingPath, "Tuning")
        If Not System.IO.Directory.Exists(strDir) Then
            System.IO.Directory.CreateDirectory(strDir)
        End If
    End Sub

End Class
