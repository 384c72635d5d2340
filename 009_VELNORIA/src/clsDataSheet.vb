''' <summary>
''' Keeps two copies of a program's data sheet, each holding file information, I/O assignments, P
''' parameters and K parameters. One copy is for startup and one for the edited, unsaved state.
''' SetData and GetData copy arrays into and out of the copy that the flag selects. Both copies are
''' sized once in the constructor and never resized, so callers must stay within those bounds. Only
''' the startup copy gets default descriptions, placed in column 0 of its file information.
''' </summary>
Public Class clsDataSheet
    '-------------------------------------------------
    '　変数定義
    '-------------------------------------------------
    Dim initData As YSSAddin.IELLEZA.DataSheetData = Nothing   '初期データスタック
    ''' <summary>
    ''' Working copy, selected when blnStartFlg is False. Its file information entries all start as
    ''' Nothing.
    ''' </summary>
    Dim saveData As YSSAddin.IELLEZA.DataSheetData = Nothing   '操作データスタック

    Public Sub New()
        '初期設定
        ReDim initData.FileInfo(14, 1)  'ファイル情報（初期設定）
        ReDim initData.IO(55, 1)        '入出力割付（初期設定）
        ReDim initData.PPara(29)        'Ｐパラメータ（初期設定）
        ReDim initData.KPara(99)        'Ｋパラメータ（初期設定）

        '変更データ（保存前）
        ReDim saveData.FileInfo(14, 1)  'ファイル情報（初期設定）
        ReDim saveData.IO(55, 1)        '入出力割付（初期設定）
        ReDim saveData.PPara(29)        'Ｐパラメータ（初期設定）
        ReDim saveData.KPara(99)        'Ｋパラメータ（初期設定）

        '------------------------------------------------------------------------
        'ファイルの説明設定
        '------------------------------------------------------------------------
        initData.FileInfo(0, 0) = My.Resources.DEF_DATASHEET_FILEINFO1
        initData.FileInfo(1, 0) = My.Resources.DEF_DATASHEET_FILEINFO2
        initData.FileInfo(2, 0) = My.Resources.DEF_DATASHEET_FILEINFO3
        initData.FileInfo(3, 0) = My.Resources.DEF_DATASHEET_FILEINFO4
        initData.FileInfo(4, 0) = My.Resources.DEF_DATASHEET_FILEINFO5
        initData.FileInfo(5, 0) = My.Resources.DEF_DATASHEET_FILEINFO6
        initData.FileInfo(6, 0) = My.Resources.DEF_DATASHEET_FILEINFO7
        initData.FileInfo(7, 0) = My.Resources.DEF_DATASHEET_FILEINFO8
        initData.FileInfo(8, 0) = My.Resources.DEF_DATASHEET_FILEINFO9
        initData.FileInfo(9, 0) = My.Resources.DEF_DATASHEET_FILEINFO10
        initData.FileInfo(10, 0) = My.Resources.DEF_DATASHEET_FILEINFO11
        initData.FileInfo(11, 0) = My.Resources.DEF_DATASHEET_FILEINFO12
        initData.FileInfo(12, 0) = My.Resources.DEF_DATASHEET_FILEINFO13
        initData.FileInfo(13, 0) = My.Resources.DEF_DATASHEET_FILEINFO14
        initData.FileInfo(14, 0) = My.Resources.DEF_DATASHEET_FILEINFO15

    End Sub

    '↑最終ver.11.4.4で勝手に追加した処理（以降続く）↓
    ''' <summary>
    ''' <para>公開メソッド名：SetData</para>
    ''' <para>機能　　　　　：プログラムの各データを設定します。</para>
    ''' <para>戻り値　　　　：なし</para>
    ''' <para>機能説明　　　：以下の通り</para>
    ''' <para>　　　　　　　　・</para>
    ''' </summary>
    ''' <param name="strFileInfo">[I/O]  各ファイル情報</param>
    ''' <param name="strIO">[I/O]  入出力</param>
    ''' <param name="strPPara">[I/O]  システムメモリーＰ</param>
    ''' <param name="strKPara">[I/O]  システムメモリーＫ</param>
    ''' <param name="blnStartFlg">[I/O]  起動時かどうか</param>
    ''' <remarks>引数の配列の要素数は、呼び出し元やこのクラスでも可変なので、呼び出し元とこのクラスとで同じ配列要素数であるとは限らない。</remarks>
    Public Sub SetData(ByVal strFileInfo As String(,), _
                       ByVal strIO As String(,), _
                       ByVal strPPara As String(), _
                       ByVal strKPara As String(), _
                       ByVal blnStartFlg As Boolean)
        Dim DataSheetData As YSSAddin.IELLEZA.DataSheetData
        Dim i As Integer, j As Integer

        ' The local refers to the same arrays as the chosen field, so the element writes below
        ' land in initData or saveData.
        If blnStartFlg = True Then
            DataSheetData = initData
        Else
            DataSheetData = saveData
        End If


        ' The loops run to the caller's bounds, not the stored ones. A smaller array overwrites
        ' only its own part: strPPara(9) replaces PPara(0) to PPara(9) and leaves 10 to 29 as they
        ' were. A larger one, such as an index past 29, throws IndexOutOfRangeException.
        For i = 0 To UBound(strFileInfo)
            For j = 0 To UBound(strFileInfo, 2)
                DataSheetData.FileInfo(i, j) = strFileInfo(i, j)
            Next
        Next

        For i = 0 To UBound(strIO)          '入出力変数
            For j = 0 To UBound(strIO, 2)   '配列は最大ユースフルファンクション（１０ファイル)
                DataSheetData.IO(i, j) = strIO(i, j)
            Next
        Next

        For i = 0 To UBound(strPPara)          'Pパラメータ
            DataSheetData.PPara(i) = strPPara(i)
        Next

        For i = 0 To UBound(strKPara)          'Kパラメータ
            DataSheetData.KPara(i) = strKPara(i)
        Next

    End Sub

    '↑最終ver.11.4.4で勝手に追加した処理（以降続く）↓
    ''' <summary>
    ''' <para>公開メソッド名：GetData</para>
    ''' <para>機能　　　　　：プログラムの各データを取得します。</para>
    ''' <para>戻り値　　　　：なし</para>
    ''' <para>機能説明　　　：以下の通り</para>
    ''' <para>　　　　　　　　・</para>
    ''' </summary>
    ''' <param name="strFileInfo">[I/O]  各ファイル情報</param>
    ''' <param name="strIO">[I/O]  入出力</param>
    ''' <param name="strPPara">[I/O]  システムメモリーＰ</param>
    ''' <param name="strKPara">[I/O]  システムメモリーＫ</param>
    ''' <param name="blnStartFlg">[I/O]  起動時かどうか</param>
    ''' <remarks>引数の配列の要素数は、呼び出し元やこのクラスでも可変なので、呼び出し元とこのクラスとで同じ配列要素数であるとは限らない。</remarks>
    Public Sub GetData(ByRef strFileInfo(,) As String, _
                       ByRef strIO(,) As String, _
                       ByRef strPPara() As String, _
                       ByRef strKPara() As String, _
                       ByVal blnStartFlg As Boolean)
        Dim DataSheetData As YSSAddin.IELLEZA.DataSheetData
        Dim i As Integer, j As Integer

        If blnStartFlg = True Then
            DataSheetData = initData
        Else
            DataSheetData = saveData
        End If

        ' The caller's arrays are replaced by new ones of the stored sizes. Whatever the caller
        ' passed is discarded, and later changes to the returned arrays do not reach the stored
        ' sheet.
        ReDim strFileInfo(14, 1)
        ReDim strIO(55, 1)
        ReDim strPPara(29)
        ReDim strKPara(99)

        ' Here the stored bounds drive the loops. They match the ReDim sizes above because the
        ' fields are never resized.
        For i = 0 To UBound(DataSheetData.FileInfo)
            For j = 0 To UBound(DataSheetData.FileInfo, 2)
                strFileInfo(i, j) = DataSheetData.FileInfo(i, j)
            Next
        Next

        For i = 0 To UBound(DataSheetData.IO)          '入出力変数
            For j = 0 To UBound(DataSheetData.IO, 2)   '配列は最大ユースフルファンクション（１０ファイル)
                strIO(i, j) = DataSheetData.IO(i, j)
            Next
        Next

        For i = 0 To UBound(DataSheetData.PPara)          'Pパラメータ
            strPPara(i) = DataSheetData.PPara(i)
        Next

        For i = 0 To UBound(DataSheetData.KPara)          'Kパラメータ
            strKPara(i) = DataSheetData.KPara(i)
        Next

    End Sub

End Class
