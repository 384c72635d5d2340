''' <summary>セル番号入力ダイアログ</summary>
Public Class SheetNumberDialog

    ''' <summary>入力可能なセル番号の最小値</summary>
    Private _minNO As Integer
    ''' <summary>入力可能なセル番号の最大値</summary>
    Private _maxNO As Integer

    ''' <summary>
    ''' Supplies NumKeyPressCheck for the number box. It must be set before the user types there,
    ''' since that KeyPress handler calls through _host.
    ''' </summary>
    Private _host As YSSAddin.IYSS_Host
    Public Property Host() As YSSAddin.IYSS_Host
        Get
            Return _host
        End Get
        Set(ByVal Value As YSSAddin.IYSS_Host)
            _host = Value
        End Set
    End Property

    ''' <summary>フォームの初期化</summary>
    ''' <param name="sheetType">シートの種別</param>
    ''' <param name="minNO">入力可能なセル番号の最小値</param>
    ''' <param name="maxNO">入力可能なセル番号の最大値</param>
    Public Sub New(ByVal sheetType As YSSAddin.ITELDATOR.TypeSheet, ByVal minNO As Integer, ByVal maxNO As Integer)
        InitializeComponent()

        ' Each sheet type gives a label that replaces "@SheetType@" in the title. A type matching
        ' no branch leaves the label empty.
        Dim sheetTypeString As String = ""
        If sheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB Then
            sheetTypeString = "SUB@"
        ElseIf sheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB Then
            sheetTypeString = "SSUB@"
        ElseIf sheetType = YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR Then
            sheetTypeString = "SUB@CSCPR"
        ElseIf sheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSIMPR Then
            sheetTypeString = "SUB@SIMPR"
        End If

        Me.Text = My.Resources.TITLE_AddProgramSheet.Replace("@SheetType@", sheetTypeString)
        ' The @MIN@ and @MAX@ placeholders are filled in turn, for example with 1 and 200.
        Dim msg As String = My.Resources.MSG_INPUT_SHEETNO_RANGE.Replace("@MIN@", minNO.ToString())
        Me.Input_Range.Text = msg.Replace("@MAX@", maxNO.ToString())

        Me.Input_SheetNumber.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Input_SeetSubName.ImeMode = System.Windows.Forms.ImeMode.Disable
        ' MaxLength 10 matches the 10-character limit enforced again in the OK handler.
        Me.Input_SeetSubName.MaxLength = 10
        _minNO = minNO
        _maxNO = maxNO

    End Sub

    ''' <summary>OKボタンクリック時ダイアログをOK終了</summary>
    ''' <param name="sender">イベントの発生源。</param>
    ''' <param name="e">イベント データを格納している System.EventArgs。</param>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_OK.Click

        Dim msg As String
        ' IsNumeric also accepts decimal text, so the value is rounded before the range check.
        If Not IsNumeric(Me.Input_SheetNumber.Text) Then
            MsgBox(My.Resources.MSG_DO_InputNumeric, MsgBoxStyle.Exclamation, Me.Text)
            Me.Input_SheetNumber.SelectAll()
            Me.Input_SheetNumber.Focus()
            Return
        End If

        ' Math.Round rounds halves to even by default, so 2.5 becomes 2 and 3.5 becomes 4. CInt in
        ' the SheetNO getter rounds the same way, so the checked number and the returned number
        ' agree.
        Dim no As Double = Math.Round(CDbl(Me.Input_SheetNumber.Text))
        ' With min 1 and max 200, "0" and "201" are rejected, while "200.4" rounds to 200 and is
        ' accepted.
        If (no < _minNO) Or (_maxNO < no) Then
            msg = My.Resources.MSG_ERR_SheetNO.Replace("@MIN@", _minNO.ToString())
            msg = msg.Replace("@MAX@", _maxNO.ToString())
            MsgBox(msg, MsgBoxStyle.Exclamation, Me.Text)
            Me.Input_SheetNumber.SelectAll()
            Me.Input_SheetNumber.Focus()
            Return
        End If

        ' An empty name passes both checks below.
        Dim subname As String = Me.Input_SeetSubName.Text
        '１０文字超ならエラー
        If subname.Length > 10 Then
            MsgBox(My.Resources.MSG_ERR_CHAR, MsgBoxStyle.Exclamation, Me.Text)
            Me.Input_SeetSubName.SelectAll()
            Me.Input_SeetSubName.Focus()
            Return
        End If
        '規定外文字列が含まれていればエラー
        For i As Integer = 0 To subname.Length - 1
            ' Characters are rechecked here because text can enter the box without going through
            ' the KeyPress filter.
            Select Case subname(i)
                Case "a"c To "z"c, "A"c To "Z"c, "0"c To "9"c, "_"c
                    'OK
                Case Else
                    MsgBox(My.Resources.MSG_ERR_CHAR, MsgBoxStyle.Exclamation, Me.Text)
                    Me.Input_SeetSubName.SelectAll()
                    Me.Input_SeetSubName.Focus()
                    Return
            End Select
        Next
        ' OK is set only after every check passes. A caller can then read SheetNO and SheetSubName
        ' from the closed dialog.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>キャンセルボタンクリック時ダイアログを中止終了</summary>
    ''' <param name="sender">イベントの発生源。</param>
    ''' <param name="e">イベント データを格納している System.EventArgs。</param>
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>選択されたセル番号</summary>
    Public Property SheetNO() As Integer
        Get
            ' -1 stands for both empty and non-numeric input.
            If String.IsNullOrEmpty(Me.Input_SheetNumber.Text) Then
                Return -1
            End If

            If IsNumeric(Me.Input_SheetNumber.Text) = False Then
                Return -1
            End If

            ' For example, "12.5" gives 12, the same value the OK handler range-checked.
            Return CInt(Me.Input_SheetNumber.Text)
        End Get
        Set(ByVal value As Integer)
            Me.Input_SheetNumber.Text = value.ToString()
        End Set
    End Property

    ''' <summary>サブプログラム名</summary>
    Public Property SheetSubName() As String
        Get
            Return Me.Input_SeetSubName.Text
        End Get
        Set(ByVal value As String)
            Me.Input_SeetSubName.Text = value
        End Set
    End Property

    ''' <summary>サブプログラム名入力制御</summary>
    ''' <param name="sender">イベントの発生源。</param>
    ''' <param name="e">イベント データを格納している System.Windows.Forms.KeyPressEventArgs。</param>
    Private Sub Input_SeetSubName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Input_SeetSubName.KeyPress
        ' Same filter as the grid's editing control: ASCII letters, digits, underscore and
        ' backspace. Any other key is suppressed.
        Select Case e.KeyChar
            Case "a"c To "z"c, _
                "A"c To "Z"c, _
                "0"c To "9"c, _
                "_"c, _
                vbBack      'BACKSPACEコマンド
            Case Else
                e.Handled = True
        End Select
    End Sub

    ''' <summary>入力文字の制限(数字 0x30～0x39のみ 文字数3)</summary>
    Private Sub Input_SheetNumber_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Input_SheetNumber.KeyPress
        ' The host decides whether the key is allowed, given the current text, caret position,
        ' selection length and a limit of 3. A result of 0 suppresses the key.
        If _host.NumKeyPressCheck(AscW(e.KeyChar), YSSAddin.IYSS_Host.InputType.Num_BS, Me.Input_SheetNumber.Text, Me.Input_SheetNumber.SelectionStart, Me.Input_SheetNumber.SelectionLength, 3, 0) = 0 Then
            e.Handled = True
        End If
    End Sub
End Class
