''' <summary>
''' Imports deposit slips from a delimited text file into the database, and bulk-deletes deposit
''' slips. The import runs in a fixed order: it loads the deposit code master and the due-date
''' conversion table, then parses and validates each text line into the "NykImp" table of a
''' module-level DataSet. It then groups rows by import key into header and detail structures and
''' inserts those structures inside one transaction. Module-level lists carry state from step to
''' step: error entries, rejected keys, the raw lines of rejected slips, the slips to insert, and a
''' per-customer closing-date cache. Each step returns 0 on success, 100 when the progress form's
''' cancel button is clicked and a negative code on failure, and the public entry points turn these
''' codes into messages, log files and a return value.
''' </summary>
Module MDL_C22_007

#Region "型定義"

    ''' <summary>
    ''' One closing date already checked for a customer. A non-empty ErrMsg is the rejection text,
    ''' and it is reused for every later row with the same customer and date.
    ''' </summary>
    Private Structure typSimeYmd
        Dim SIME_YMD As String
        Dim WrnMsg As String
        Dim ErrMsg As String

        ''' <summary>
        ''' Sets the strings to "" rather than Nothing, so the Trim and comparison calls in
        ''' AddToSeiqSimChkLst never run on Nothing.
        ''' </summary>
        Public Sub Initialize()
            SIME_YMD = ""
            WrnMsg = ""
            ErrMsg = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Cache entry for one customer: its trimmed code and short name, and the closing dates already
    ''' checked for it.
    ''' </summary>
    Private Structure typTokskSimeYmd
        Dim TokskCd As String
        Dim TokskRm As String
        Dim SimeYmdLst As List(Of typSimeYmd)
        Dim SimeWrnCnt As Integer

        Public Sub Initialize()
            TokskCd = ""
            TokskRm = ""
            ' Creating the list is required here, because declaring the structure with New leaves
            ' SimeYmdLst as Nothing, and AddToSeiqSimChkLst adds to it right after Initialize.
            SimeYmdLst = New List(Of typSimeYmd)
            SimeYmdLst.Clear()
            SimeWrnCnt = 0
        End Sub
    End Structure
    ''' <summary>
    ''' Root of the closing-date cache. DataImportNyk resets it at the start of each import, so
    ''' results from an earlier file are never reused.
    ''' </summary>
    Private Structure typSeiqSimChk
        Dim TokskLst As List(Of typTokskSimeYmd)
        Dim SimeWrnCnt As Integer

        Public Sub Initialize()
            TokskLst = New List(Of typTokskSimeYmd)
            TokskLst.Clear()
            SimeWrnCnt = 0
        End Sub
    End Structure
#End Region

#Region "変数定義"

    ''' <summary>
    ''' Scratch entry that is initialized and filled before each g_Errmsg.Add in DataImportNyk.
    ''' </summary>
    Private m_OneErrMsg As gtypErrMsg
    ''' <summary>
    ''' ReadCnt counts distinct import keys (slips) in MakeNykLst, and WriteCnt counts slips
    ''' inserted by InsertNykDataFromList. The caller receives these counts only after a commit.
    ''' </summary>
    Private m_SyoriCnt As gtypSyoriCnt

    ''' <summary>
    ''' Due-date conversion rows, filled by GetTegYmdHen. SetNykBdStructForAdd maps a KIJITU_MAE
    ''' value to its KIJITU_ATO.
    ''' </summary>
    Private m_dtM80Kijitu As DataTable
    ''' <summary>
    ''' In the shown code this list receives the raw text of every line of a rejected slip, preceded
    ''' by the header line when there is one. MakeErrImportFile writes it out as the
    ''' unprocessed-data file, and its Count also drives the all-or-nothing mode in MakeNykLst.
    ''' </summary>
    Private m_ImpDataErrLst As New List(Of typImpErr)                   'インポートファイルの読込時エラーリスト
    ''' <summary>
    ''' Import keys of slips that had a row-level error while reading. MakeNykLst excludes every row
    ''' that carries one of these keys.
    ''' </summary>
    Private m_ImpDataErrLst_Den As New List(Of typImpErr_Den)           'インポートファイルの読込時エラー伝票リスト
    ''' <summary>
    ''' Only slips whose header and every detail passed all checks. They are inserted in list order.
    ''' </summary>
    Private m_NykHdLst As New List(Of CLS_D71_Nyk.gtypNykHd)            '取込対象の入金伝票リスト
    Private m_ImpErrLst As New List(Of typImpErr)                       'エラーログリスト（エラー）
    ''' <summary>
    ''' If this list has entries after the commit, the errors are placed in front of the warnings
    ''' and both go into one log, and the return value becomes 10.
    ''' </summary>
    Private m_ImpWrnLst As New List(Of typImpErr)                       'エラーログリスト（警告）
    Private m_SeiqSimChk As typSeiqSimChk                               '請求情報の締日チェック用リスト
    ''' <summary>
    ''' Holds exactly one table, "NykImp". ReadImportDataToList adds that table only when its loop
    ''' finishes.
    ''' </summary>
    Private m_ds_ImpNyk As DataSet = Nothing                            'インポートデータを格納するNyk_Imp型のデータセット

#End Region

    ''' <summary>入金データのインポート処理の呼び出し</summary>
    Public Function DataImportNyk( _
        ByVal PI_OwnerForm As System.Windows.Forms.Form, _
        ByVal PI_FullPath As String, _
        ByVal PI_IsIncludeHeader As Boolean, _
        ByVal PI_ErrLogFullPath As String, _
        ByVal PI_ErrImportFullPath As String, _
        ByVal PI_JikkouLogFullPath As String, _
        ByVal PI_CaractorCode As enmCharactorCode, _
        ByVal PI_Separator As Char, _
        ByRef PO_SyoriCnt As gtypSyoriCnt, _
        ByRef PO_ErrMsg As String, _
        ByRef PO_SaiWrnMsg As String _
                                  ) As Integer

        ' Any Exit Try that leaves this value unchanged reports a general failure. The other
        ' outcomes are 0, 10 (warnings), 100 (cancelled), -50 (data errors logged), and -100 or
        ' -150 passed up from the insert.
        Dim RtnVal As Integer = -255
        Dim iRet As Integer
        Dim bTranBegin As Boolean = False
        Dim frmSyori As FRM_COM09_001 = Nothing
        Dim fs As IO.StreamWriter = Nothing

        Try

            '■初期処理
            'ｴﾗｰ情報のクリア
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""
            ' The caller's counts stay zeroed unless the run reaches the commit, where m_SyoriCnt
            ' is copied out.
            PO_SyoriCnt.Initialize()
            m_SyoriCnt.Initialize()

            'インポートデータを格納するデータセットの作成
            If Not m_ds_ImpNyk Is Nothing Then
                m_ds_ImpNyk.Dispose()
                m_ds_ImpNyk = Nothing
            End If
            ' A fresh DataSet is required on each call, because ReadImportDataToList adds a table
            ' named "NykImp" and a second table with that name in the same DataSet would be
            ' rejected as a duplicate.
            m_ds_ImpNyk = New DataSet

            'グローバル変数の初期化
            m_NykHdLst.Clear()
            m_ImpErrLst.Clear()
            m_ImpWrnLst.Clear()
            m_ImpDataErrLst_Den.Clear()
            m_SeiqSimChk.Initialize()
            g_Errmsg.Clear()

            '期日変換Ｍ取得
            If Not m_dtM80Kijitu Is Nothing Then
                m_dtM80Kijitu.Dispose()
                m_dtM80Kijitu = Nothing
            End If
            ' GetTegYmdHen replaces this table through its ByRef parameter, so this instance only
            ' makes sure the field is never Nothing.
            m_dtM80Kijitu = New DataTable

            '伝区マスタの読込
            iRet = FK07.FK07_SetDenkuLst("6", g_DenkuAll, Nothing, PO_ErrMsg, 1, "", False)
            ' Any nonzero result stops the import with whatever message the call left in
            ' PO_ErrMsg. Result 15 gets a specific message saying the deposit code master has too
            ' little data.
            If iRet <> 0 Then
                If iRet = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbNewLine & "（入金伝区マスタのデータが不足しています。）"
                End If
                Exit Try
            End If

            '期日変換の取得
            iRet = GetTegYmdHen(m_dtM80Kijitu, PO_ErrMsg)
            ' Only a negative result stops the import. Result 15 (no rows for the company)
            ' continues with an empty table, and in that case every detail's converted due date
            ' falls back to its own due date.
            If iRet < 0 Then
                Exit Try
            End If

            '■マスタチェック
            iRet = ChkImpKoumoku(PO_ErrMsg)
            If iRet <> 0 Then
                Exit Try
            End If

            '■インポートデータを読み込み、テーブルに格納する。
            'frmSyori作成(必要なら)
            frmSyori = New FRM_COM09_001(PI_OwnerForm, True, New String() _
                    {"インポートファイルの読み込み", "登録する伝票データの内容を作成", "入金データの登録"})

            'テキストファイル読み込み
            Dim sLineArr(0) As String
            ' The UTF-8 setting reads the file with code page 65001, and any other setting reads
            ' it with Windows code page 932 (Shift_JIS). The whole file is held in memory, because
            ' MakeNykLst later copies raw lines from this array into the unprocessed file.
            If PI_CaractorCode = enmCharactorCode.utf8 Then
                sLineArr = IO.File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(65001))
            Else
                sLineArr = IO.File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(932))
            End If

            iRet = ReadImportDataToList(frmSyori, sLineArr, PI_Separator, PI_FullPath, PI_IsIncludeHeader, PO_ErrMsg)
            Select Case iRet
                Case 0
                    '2010.7.7 伝票エラーのみの場合には先に進めないようにする
                    If m_ds_ImpNyk.Tables("NykImp").Rows.Count = 0 Then

                        If m_ImpErrLst.Count > 0 Then

                            RtnVal = -50
                            'エラーが存在する場合、エラーログを作成
                            m_OneErrMsg.Initialize()
                            If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                                'エラー概要を設定する
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbNewLine & _
                                                        "エラーログを作成できませんでした。"
                            Else
                                'エラー概要を設定する
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbNewLine & _
                                                        "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                            End If
                            '配列にセット
                            g_Errmsg.Add(m_OneErrMsg)

                        End If

                        PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                        Exit Try

                    Else

                        ' In all-or-nothing mode, any error collected while reading ends the run
                        ' here, before grouping, with -50 and a log file.
                        If m_joken.TorikomiErrType = enmTorikomiErrType.AllErr AndAlso m_ImpErrLst.Count > 0 Then
                            RtnVal = -50
                            'エラーが存在する場合、エラーログを作成
                            m_OneErrMsg.Initialize()
                            If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                                'エラー概要を設定する
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbNewLine & _
                                                        "エラーログを作成できませんでした。"
                            Else
                                'エラー概要を設定する
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbNewLine & _
                                                        "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                            End If
                            '配列にセット
                            g_Errmsg.Add(m_OneErrMsg)

                            PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                            Exit Try
                        End If

                    End If
                Case 100
                    RtnVal = 100
                    Exit Try
                ' A failed or aborted read still writes the error log when errors were collected,
                ' and returns -50. Otherwise the -255 default stands, with PO_ErrMsg explaining
                ' the failure.
                Case Else
                    If m_ImpErrLst.Count > 0 Then
                        RtnVal = -50
                        'エラーが存在する場合、エラーログを作成
                        m_OneErrMsg.Initialize()
                        If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                            'エラー概要を設定する
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbNewLine & _
                                                    "エラーログを作成できませんでした。"
                        Else
                            'エラー概要を設定する
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbNewLine & _
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        '配列にセット
                        g_Errmsg.Add(m_OneErrMsg)
                    End If
                    Exit Try
            End Select


            '取込対象の入金リストを作成
            iRet = MakeNykLst(frmSyori, sLineArr, PI_IsIncludeHeader, PO_ErrMsg)
            Select Case iRet
                Case 0
                    ' エラーデータありの場合、処理を中止とするかを確認する。
                    If m_ImpErrLst.Count > 0 Then

                        ' The -50 remains the result only if a later step stops the run. After a
                        ' successful commit it is replaced by 10 or 0, while the messages already
                        ' added to g_Errmsg stay.
                        RtnVal = -50
                        'エラーが存在する場合、エラーログを作成
                        m_OneErrMsg.Initialize()
                        If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                            'エラー概要を設定する
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbNewLine & _
                                                    "エラーログを作成できませんでした。"
                        Else
                            'エラー概要を設定する
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbNewLine & _
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If

                        ' 一括取込の場合
                        ' エラーログを出して中止
                        If m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                            m_OneErrMsg.strErrMsg = m_OneErrMsg.strErrMsg & vbNewLine & "取込処理を中断します。"
                            '配列にセット
                            g_Errmsg.Add(m_OneErrMsg)
                            Exit Try
                        Else
                            ' 部分取込の確認してから続行
                            '配列にセット
                            g_Errmsg.Add(m_OneErrMsg)

                            ' エラー分は未処理ファイルにコピー
                            m_OneErrMsg.Initialize()
                            '未処理ファイル作成
                            If MakeErrImportFile(m_ImpDataErrLst, PI_ErrImportFullPath) <> 0 Then
                                'エラー概要を設定する
                                m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを作成できませんでした。"
                            Else
                                'エラー概要を設定する
                                m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを" & PI_ErrImportFullPath & " に作成しました。"
                            End If
                            '配列にセット
                            g_Errmsg.Add(m_OneErrMsg)

                            If m_NykHdLst.Count = 0 Then
                                PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                                Exit Try
                            End If

                        End If

                    End If

                Case 100
                    RtnVal = 100
                    Exit Try
                Case Else
                    Exit Try

            End Select

            '■入金データ登録
            'トランザクションの開始
            If FK01.gcnnMain.BeginTrans <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            Else
                bTranBegin = True
            End If

            iRet = InsertNykDataFromList(frmSyori, PO_ErrMsg, PO_SaiWrnMsg)
            Select Case iRet
                Case 0
                ' These results leave bTranBegin set, so the Finally block rolls back every slip
                ' inserted in this run.
                Case 100, -100, -150
                    RtnVal = iRet
                    Exit Try
                Case Else
                    Exit Try
            End Select

            'トランザクション確定
            FK01.gcnnMain.Commit()
            bTranBegin = False
            PO_SyoriCnt = m_SyoriCnt

            If m_ImpWrnLst.Count > 0 Then
                '警告がある場合、戻り値は警告
                RtnVal = 10
                'エラーログを作成
                m_ImpWrnLst.InsertRange(0, m_ImpErrLst)
                If MakeErrLogFile(m_ImpWrnLst, PI_ErrLogFullPath) <> 0 Then
                    'エラー概要を設定する
                    PO_ErrMsg = "取込データに警告がありましたが、" & vbNewLine & _
                                            "エラーログを作成できませんでした。"
                Else
                    'エラー概要を設定する
                    PO_ErrMsg = "取込データに警告がありました。" & vbNewLine & _
                                            "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                End If
            Else
                'エラーログ作成－なし 
                RtnVal = 0
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this module
            ' and method, not the place where the exception was raised.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name

        Finally
            ' Rolls back on every path that leaves the transaction open: failed inserts, a cancel,
            ' or an exception.
            If bTranBegin Then
                FK01.gcnnMain.RollBack()
                bTranBegin = False
            End If

            ' Closing the form is wrapped separately so that a failure there cannot replace the
            ' result or stop the cleanup that follows.
            Try
                If Not frmSyori Is Nothing Then
                    frmSyori.Close()
                    frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If Not fs Is Nothing Then
                    fs.Close()
                    fs = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

        DataImportNyk = RtnVal

    End Function

#Region "インポートファイルの読込"

    ''' <summary>インポートファイルのテキストデータの読込をリストに保存する（FKS01:1529）</summary>
    ''' <param name="PI_frmSyori">読込処理中の進捗状況表示FRM</param>
    ''' <param name="PO_sLineArray">テキストファイルのデータが行毎に格納された配列</param>
    ''' <param name="PI_Separator">項目の区切り文字</param>
    ''' <param name="PI_FullPath">取込ファイルのフルパス</param>
    ''' <param name="PI_IsIncludeHeader">取込ファイルにヘッダーが含まれているか否か</param>
    ''' <param name="PO_ErrMsg">ｴﾗｰ時のｴﾗｰ内容</param>
    ''' <returns>0 = 正常
    ''' 100 = 処理中止ボタンがクリックされた
    ''' -255 = 異常終了</returns>
    ''' <remarks></remarks>
    Private Function ReadImportDataToList( _
        ByRef PI_frmSyori As FRM_COM09_001, _
        ByRef PO_sLineArray() As String, ByVal PI_Separator As Char, _
        ByVal PI_FullPath As String, _
        ByVal PI_IsIncludeHeader As Boolean, _
        ByRef PO_ErrMsg As String _
                                       ) As Integer

        Dim RtnVal As Integer = -255
        Dim iRet As Integer = 0
        Dim bErrFlg As Boolean = False
        Dim typImpErr_Den As New typImpErr_Den
        Dim strImp_Key As String = ""
        Dim typKoumokuDef As New KoumokuDef
        Dim strImpKey As String = ""

        Try

            'エラー配列クリア
            m_ImpDataErrLst.Clear()
            m_ImpDataErrLst_Den.Clear()

            PO_ErrMsg = ""

            'ヘッダー項目ありの場合
            If PI_IsIncludeHeader = True Then
                ' iRet is used here as the first data-line index, not as a return code: 1 skips
                ' the header line.
                iRet = 1            'ヘッダー項目があるため、データ取込は２行目から
            Else
                iRet = 0
            End If

            ' Stage 0 progress counts every line in the file, including the header and blank
            ' lines.
            PI_frmSyori.ShowProgress(0, 0, PO_sLineArray.Length)

            '行数分処理
            Dim dt As New DataTable("NykImp")
            'dataimportをセットする
            If SetData_DataTable(dt, PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            ' This is true only for an empty file with a header expected (0 < 1). A file holding
            ' only a header passes, produces no rows, and the caller rejects it.
            If PO_sLineArray.Length < iRet Then
                PO_ErrMsg = "テキストファイル内に取込可能なデータがありません。"
                Exit Try
            End If

            '改行コードが入っているかのチェック
            If KaigyoChk(PO_sLineArray, PI_Separator, iRet, PO_ErrMsg) <> 0 Then
                '改行コードがある場合エラーとする
                PO_ErrMsg = "取込データの項目の一部で改行コードが使用されている、" & vbNewLine & _
                            "または「""」が前後どちらか一方にしかついていないため、インポートできません。" & vbNewLine & _
                            "エラー原因を取り除いて再度取込して下さい。"
                Exit Try
            End If

            '項目の定義チェック設定された項目数と合っているか。
            If KoumokuChk(PO_sLineArray, PI_Separator, m_ImpErrLst, iRet, PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            For i As Integer = iRet To PO_sLineArray.Length - 1
                ' Blank lines create no row, but they still advance the progress bar and check for
                ' a cancel.
                If PO_sLineArray(i).Trim <> "" Then
                    Dim Row As DataRow = dt.NewRow
                    bErrFlg = False                 'エラー検知フラグをOFF(行単位でチェック)
                    strImpKey = ""                  '取込キー用文字列の初期化
                    Dim sItems() As String = Nothing

                    '行のデータを分解
                    sItems = Split(PO_sLineArray(i), PI_Separator)

                    '項目の囲み文字を削除
                    If DeleteKakomi(sItems, m_ImpErrLst, i, PO_ErrMsg) <> 0 Then
                        bErrFlg = True
                    End If

                    ' Stores the 1-based line number. MakeNykLst subtracts 1 to get back to the
                    ' array index; for example, the first data line after a header is index 1,
                    ' stored as 2.
                    Row("RowIdxInTxtFile") = i + 1          'インポートファイルの行番号
                    '項目単位にチェック
                    For m As Integer = 0 To m_Koumoku.Koumoku_Nyk.Count - 1
                        typKoumokuDef.Initialize()
                        '項目単位で処理
                        typKoumokuDef.ID = m_Koumoku.Koumoku_Nyk(m).ID

                        'データ代入・チェック
                        If ReadImportDataToNewRow(typKoumokuDef, Row, sItems(m).Trim, _
                                                  m_ImpErrLst, i, bErrFlg, strImpKey, PO_ErrMsg) <> 0 Then
                            Exit Try
                        End If

                    Next

                    ' データエラーチェック
                    If ImportDataErrChk(Row, m_ImpErrLst, i, bErrFlg, PO_ErrMsg) <> 0 Then
                        Exit Try
                    End If

                    ' ReadImportDataToNewRow builds strImpKey from the fields. Rows with equal
                    ' keys make up one slip in MakeNykLst.
                    Row("IMP_KEY") = strImpKey

                    If strImp_Key <> Row("IMP_KEY").ToString() Then
                        strImp_Key = Row("IMP_KEY").ToString()
                    End If

                    'エラーがある場合、エラー配列に格納
                    If bErrFlg = True Then
                        typImpErr_Den.Imp_Key = Row("IMP_KEY").ToString()
                        m_ImpDataErrLst_Den.Add(typImpErr_Den)
                    End If

                    '行追加
                    dt.Rows.Add(Row)

                End If
                PI_frmSyori.ShowProgress(0, i + 1, PO_sLineArray.Length)
                ' Lets the progress form process the cancel click between lines.
                System.Windows.Forms.Application.DoEvents()
                If PI_frmSyori.CancelClicked = True Then
                    RtnVal = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            ' The table is attached only after every line is processed. After a cancel or failure
            ' the DataSet has no "NykImp" table, and the caller reads that table only on result 0.
            m_ds_ImpNyk.Tables.Add(dt)

            RtnVal = 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name
        End Try

        ReadImportDataToList = RtnVal

    End Function

#End Region

#Region "入金更新処理"

    ''' <summary>データテーブルに格納されたデータを更新用の構造体のリストに格納する</summary>
    ''' <param name="PI_frmSyori">読込処理中の進捗状況表示FRM</param>
    ''' <param name="PO_sLineArray">テキストファイルのデータが行毎に格納された配列</param>
    ''' <param name="PI_IsIncludeHeader">取込ファイルにヘッダーが含まれているか否か</param>
    ''' <param name="PO_ErrMsg">ｴﾗｰ時のｴﾗｰ内容</param>
    ''' <returns>0 = 正常
    ''' 100 = 処理中止ボタンがクリックされた
    ''' -255 = 異常終了</returns>
    ''' <remarks></remarks>
    Private Function MakeNykLst( _
        ByRef PI_frmSyori As FRM_COM09_001, _
        ByRef PO_sLineArray() As String, _
        ByVal PI_IsIncludeHeader As Boolean, _
        ByRef PO_ErrMsg As String _
                                       ) As Integer

        Dim RtnVal As Integer = -255
        Dim iRet As Integer
        Dim HdStruct As New CLS_D71_Nyk.gtypNykHd
        Dim BdStruct As New CLS_D71_Nyk.gtypNykBd
        Dim wImp_Key As String = ""
        Dim sLineNo As Integer = 1
        Dim dt As New DataTable             '伝票計上チェック用データテーブル
        Dim bErrHasDenFlg As Boolean = False

        Try

            m_NykHdLst.Clear()
            PO_ErrMsg = ""

            ' Sorting by IMP_KEY places the rows of one slip next to each other, so the loops
            ' below can detect a new slip when the key changes.
            Dim dtr() As DataRow = m_ds_ImpNyk.Tables("NykImp").Select(Nothing, "IMP_KEY ASC ")
            Dim IDx As String = ""

            '追加用テーブル作成
            dt = m_ds_ImpNyk.Tables("NykImp").Clone

            '取込キーごとの伝票数の取得
            For Each dr As DataRow In dtr
                dt.ImportRow(dr)
                ' Counts slips, not lines. For example, keys A, A, B give ReadCnt = 2.
                If IDx <> dr("IMP_KEY").ToString Then
                    m_SyoriCnt.ReadCnt += 1
                    IDx = dr("IMP_KEY").ToString
                End If
            Next
            PI_frmSyori.ShowProgress(1, 0, dt.Rows.Count)

            '入金データのリストを作成
            For i As Integer = 0 To dt.Rows.Count - 1
                'インポートデータキーが前回と異なる場合
                If dt.Rows(i)("IMP_KEY").ToString <> wImp_Key Then

                    bErrHasDenFlg = False

                    'インポートファイル：エラー格納テーブルのデータ有無
                    For j As Integer = 0 To m_ImpDataErrLst_Den.Count - 1
                        ' wImp_Key is not updated on this path, so each following row of the same
                        ' rejected key also reaches this point and adds its own line. In that way
                        ' every line of the slip reaches m_ImpDataErrLst.
                        If dt.Rows(i)("IMP_KEY").ToString = m_ImpDataErrLst_Den(j).Imp_Key Then
                            '伝票内にエラーがある場合、伝票は登録対象外

                            'エラーログにエラーが格納されていない場合、ヘッダーを格納
                            If PI_IsIncludeHeader AndAlso m_ImpDataErrLst.Count = 0 Then
                                AddToImpErrLst(m_ImpDataErrLst, 1, PO_sLineArray(0).ToString)
                            End If

                            AddToImpErrLst(m_ImpDataErrLst, CInt(dt.Rows(i)("RowIdxInTxtFile")), PO_sLineArray(CInt(dt.Rows(i)("RowIdxInTxtFile")) - 1).ToString)

                            GoTo NEXT_ROW
                        End If
                    Next

                    '請求書締日を含む構造体に得意先マスタの請求締日を格納
                    SetSeiqSimeYmd(g_TokskLst(CInt(dt.Rows(i)("TokskLstIdx"))).TokskMst)

                    '構造体にデータを格納
                    iRet = SetNykStructForAdd(dt.Rows(i), HdStruct, PO_ErrMsg)
                    If iRet <> 0 Then
                        Exit Try
                    End If

                    '締チェックデータ格納
                    If HdStruct.SIME_YMD.Trim <> "" Then
                        iRet = AddToSeiqSimChkLst(g_TokskLst(CInt(dt.Rows(i)("TokskLstIdx"))).TokskMst, _
                                                  HdStruct.SIME_YMD, _
                                                  CInt(dt.Rows(i)("RowIdxInTxtFile")), _
                                                  PO_ErrMsg)
                        ' AddToSeiqSimChkLst has already logged its message to m_ImpErrLst. Here
                        ' the slip is only marked as rejected.
                        If iRet <> 0 Then
                            bErrHasDenFlg = True
                        End If
                    End If

                    '2010.7.7 一括取込時はエラーがある場合に伝票登録を行わない
                    '一括取込時はエラーがなくなるまで全て取込ない
                    If m_ImpDataErrLst.Count = 0 OrElse _
                       m_joken.TorikomiErrType <> enmTorikomiErrType.AllErr Then

                        'インポートキーは一行を見分けるキー
                        wImp_Key = dt.Rows(i)("IMP_KEY").ToString
                        ' Detail numbering restarts at 1 for each slip and becomes both MEI_SEQ
                        ' and LINE_NO.
                        sLineNo = 1

                        '取込キーの同じ行を配列に格納
                        Dim Idr() As DataRow = dt.Select("IMP_KEY = '" & wImp_Key & "'", "")
                        For j As Integer = 0 To Idr.Length - 1
                            '構造体にデータを格納
                            iRet = SetNykBdStructForAdd(Idr(j), HdStruct, BdStruct, sLineNo, PO_ErrMsg)
                            Select Case iRet
                                Case 0
                                ' -50 means the tax calculation failed for that line, and the
                                ' line's error is already logged. The slip is rejected, but the
                                ' other lines are still processed.
                                Case -50
                                    bErrHasDenFlg = True
                                Case Else
                                    Exit Try
                            End Select
                            '明細部の構造体にデータが存在する場合、ヘッダー構造体のリストへ追加
                            HdStruct.Bd.Add(BdStruct)
                            sLineNo += 1
                        Next

                        '明細に１件でもエラーがある場合、同じ伝票NOの明細部すべて更新対象外
                        If bErrHasDenFlg Then

                            '同じキーの行をエラーログに格納
                            For j As Integer = 0 To dt.Rows.Count - 1
                                If dt.Rows(j)("IMP_KEY").ToString = wImp_Key Then
                                    'エラーログにエラーが格納されていない場合、ヘッダーを格納
                                    If PI_IsIncludeHeader AndAlso m_ImpDataErrLst.Count = 0 Then
                                        AddToImpErrLst(m_ImpDataErrLst, 1, PO_sLineArray(0).ToString)
                                    End If
                                    AddToImpErrLst(m_ImpDataErrLst, CInt(dt.Rows(j)("RowIdxInTxtFile")), PO_sLineArray(CInt(dt.Rows(j)("RowIdxInTxtFile")) - 1).ToString)
                                End If
                            Next

                            'エラーがなくなるまで登録しない
                            If m_ImpDataErrLst.Count <> 0 AndAlso m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                                GoTo NEXT_ROW
                            End If

                            GoTo NEXT_ROW

                        End If

                        '配列にセット
                        m_NykHdLst.Add(HdStruct)

                    End If

                End If

' Every row passes through here, including rows that were skipped or rejected, so progress and
' cancel always advance one row at a time.
NEXT_ROW:
                PI_frmSyori.ShowProgress(1, i + 1, dt.Rows.Count)
                System.Windows.Forms.Application.DoEvents()
                If PI_frmSyori.CancelClicked = True Then
                    RtnVal = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

            Next

            RtnVal = 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name
        End Try
        MakeNykLst = RtnVal
    End Function

    ''' <summary>行データを入金ヘッダー更新構造体に格納する</summary>
    ''' <returns>0 = 正常
    ''' -255 = 異常終了</returns>
    Private Function SetNykStructForAdd( _
        ByVal PI_ImpData As DataRow, _
        ByRef PO_HdStruct As CLS_D71_Nyk.gtypNykHd, _
        ByRef PO_ErrMsg As String _
    ) As Integer

        Dim RtnVal As Integer = -255

        Try

            PO_ErrMsg = ""

            '構造体初期化
            PO_HdStruct.Initialize()

            'データ格納
            PO_HdStruct.KAISYA_CD = FK01.gstrKaiCd
            PO_HdStruct.SETL_YMD = PI_ImpData("SETL_YMD").ToString
            PO_HdStruct.DEN_YMD = PI_ImpData("DEN_YMD").ToString
            FK01.FK01_CalcMonSimYmd(PO_HdStruct.DEN_YMD, PO_HdStruct.MON_SIMYMD)
            PO_HdStruct.DEN_NO = CInt(PI_ImpData("DEN_NO"))
            PO_HdStruct.SEQSK_CD = PI_ImpData("SEQSK_CD").ToString
            ' The customer code comes from the customer master entry that the row's index points
            ' to, not from the text field.
            PO_HdStruct.TOKSK_CD = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.CD
            ' There are three sources for staff, section and division: the file column when TAN_CD
            ' is an import item; the customer's sales rep when the input-staff setting is Master;
            ' otherwise the logged-in user's values. In the Master branch, section and division
            ' still come from the staff entry the row points to.
            If m_ChkKoumoku.blnTanCd = True Then
                PO_HdStruct.TAN_CD = PI_ImpData("TAN_CD").ToString
                PO_HdStruct.BUKA_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.BUKA_CD.Trim
                PO_HdStruct.JIGYOU_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.JIGYOU_CD.Trim
            Else
                If FK01.gunyINP_TAN_KBN = FKDef.genmInpTanKbn.Master Then
                    PO_HdStruct.TAN_CD = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.EIG_TNT_CD
                    PO_HdStruct.BUKA_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.BUKA_CD.Trim
                    PO_HdStruct.JIGYOU_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.JIGYOU_CD.Trim
                Else
                    PO_HdStruct.TAN_CD = FK01.gstrInpMan
                    PO_HdStruct.BUKA_CD = FK01.gstrInpBuka
                    PO_HdStruct.JIGYOU_CD = FK01.gstrInpJigyou
                End If
            End If

            PO_HdStruct.SIME_YMD = PI_ImpData("SIME_YMD").ToString
            PO_HdStruct.TEKI_CD = PI_ImpData("TEKI_CD").ToString.Trim
            If m_ChkKoumoku.blnTekiNm1 = True Then
                PO_HdStruct.TEKI_NM1 = PI_ImpData("TEKI_NM1").ToString.Trim
            Else
                ' A negative summary index means no summary master entry matched, so the name
                ' stays empty rather than being looked up.
                If CInt(PI_ImpData("TekiyouLstIdx")) >= 0 Then
                    PO_HdStruct.TEKI_NM1 = g_TekiyouLst(CInt(PI_ImpData("TekiyouLstIdx"))).TekiyouMst.TEKI_NM1.Trim
                Else
                    PO_HdStruct.TEKI_NM1 = ""
                End If
            End If
            If m_ChkKoumoku.blnTekiNm2 = True Then
                PO_HdStruct.TEKI_NM2 = PI_ImpData("TEKI_NM2").ToString.Trim
            Else
                If CInt(PI_ImpData("TekiyouLstIdx")) >= 0 Then
                    PO_HdStruct.TEKI_NM2 = g_TekiyouLst(CInt(PI_ImpData("TekiyouLstIdx"))).TekiyouMst.TEKI_NM2.Trim
                Else
                    PO_HdStruct.TEKI_NM2 = ""
                End If
            End If
            ' Marks the slip as a new, unchecked, not-yet-transferred, not-yet-billed record
            ' created by import.
            PO_HdStruct.CHECK_FL = 0
            PO_HdStruct.DENH_FL = 0
            PO_HdStruct.TENSO_FL = FKDef.genmTensoFl.Mi
            PO_HdStruct.SEIQ_FL = FKDef.genmSeiqFl.Mi
            PO_HdStruct.IMPORT_FL = FKDef.genmNyuImportFl.den_import
            PO_HdStruct.INPMAN = FK01.gstrInpMan
            PO_HdStruct.CNTER_Tok = -1
            PO_HdStruct.KousinSiji = CLS_D71_Nyk.enmKouSiji.Add

            RtnVal = 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name
        End Try

        SetNykStructForAdd = RtnVal

    End Function

    ''' <summary>行データを入金明細更新構造体に格納する</summary>
    ''' <returns>0 = 正常
    ''' -255 = 異常終了</returns>
    Private Function SetNykBdStructForAdd( _
        ByRef PO_ImpData As DataRow, _
        ByRef PO_HdStruct As CLS_D71_Nyk.gtypNykHd, _
        ByRef PO_BdStruct As CLS_D71_Nyk.gtypNykBd, _
        ByVal PI_BodySeq As Integer, _
        ByRef PO_ErrMsg As String _
    ) As Integer

        Dim RtnVal As Integer = -255
        Dim iRet As Integer
        Dim sTeg_Ymd As String = ""

        Try

            PO_ErrMsg = ""

            '構造体初期化
            PO_BdStruct.Initialize()

            PO_BdStruct.DelChk = False
            ' The body sequence number passed in serves as both the detail sequence and the line
            ' number.
            PO_BdStruct.MEI_SEQ = PI_BodySeq
            PO_BdStruct.LINE_NO = PI_BodySeq
            PO_BdStruct.DENKU_CD = PO_ImpData("DENKU_CD").ToString.Trim
            ' CDec raises an exception on an empty or DBNull amount, and the Catch block turns
            ' that into -255, which makes MakeNykLst stop the import.
            PO_BdStruct.KIN = CDec(PO_ImpData("KIN"))

            '100円玉消込の計上がないと手数料の計上があがらないことに対応
            Select Case PO_BdStruct.DENKU_CD
                Case "611", "622", "623"
                    PO_BdStruct.KAZEI_CD = FK01.gunyKAZEI_SIR_CD        '入金ＤＢへの登録は仕入税額のため
                    PO_BdStruct.ZEIRIT = MDL_FK14.FK14_GetZeirit(g_KazeiAll _
                                                             , PO_BdStruct.KAZEI_CD _
                                                             , PO_HdStruct.DEN_YMD)

                    ' Splits KIN into its net and tax parts using the rate for the slip date and
                    ' the customer's rounding flag. On failure the message is logged against this
                    ' text line, and -50 tells MakeNykLst to reject the slip.
                    iRet = AutoCalc_LineZei(PO_BdStruct.KIN _
                                           , FKDef.genmTaxProcFl.DenUti _
                                           , g_TokskLst(CInt(PO_ImpData("TokskLstIdx"))).TokskMst.TAX_HSU_FL _
                                           , PO_BdStruct.ZEIRIT, PO_BdStruct.ZEIOFF, PO_BdStruct.ZEI _
                                           , PO_ErrMsg)
                    If iRet <> 0 Then
                        AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                        RtnVal = -50
                        Exit Try
                    End If

                Case "617", "618", "621"
                    ' Uses the sales tax code unless the customer's tax processing flag is Nasi,
                    ' in which case the non-taxable sales code is used.
                    If g_TokskLst(CInt(PO_ImpData("TokskLstIdx"))).TokskMst.TAX_PROC_FL <> FKDef.genmTaxProcFl.Nasi Then
                        PO_BdStruct.KAZEI_CD = FK01.gunyKAZEI_URI_CD
                    Else
                        PO_BdStruct.KAZEI_CD = FK01.gunyHIKZI_URI_CD
                    End If
                    PO_BdStruct.ZEIRIT = MDL_FK14.FK14_GetZeirit(g_KazeiAll _
                                                             , PO_BdStruct.KAZEI_CD _
                                                             , PO_HdStruct.DEN_YMD)

                    iRet = AutoCalc_LineZei(PO_BdStruct.KIN _
                                           , FKDef.genmTaxProcFl.DenUti _
                                           , g_TokskLst(CInt(PO_ImpData("TokskLstIdx"))).TokskMst.TAX_HSU_FL _
                                           , PO_BdStruct.ZEIRIT, PO_BdStruct.ZEIOFF, PO_BdStruct.ZEI _
                                           , PO_ErrMsg)
                    If iRet <> 0 Then
                        AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                        RtnVal = -50
                        Exit Try
                    End If

                Case Else
                    PO_BdStruct.KAZEI_CD = ""
                    PO_BdStruct.ZEIRIT = 0
                    PO_BdStruct.ZEIOFF = PO_BdStruct.KIN
                    PO_BdStruct.ZEI = 0
            End Select

            Select Case PO_BdStruct.DENKU_CD
                ' Bill number and dates are kept only for the listed codes. For all other codes
                ' they are blanked.
                Case "614", "61D", "61F"
                    PO_BdStruct.TEG_NO = PO_ImpData("TEG_NO").ToString.Trim
                    If m_ChkKoumoku.blnFurYmd = True Then
                        PO_BdStruct.FUR_YMD = PO_ImpData("FUR_YMD").ToString.Trim
                    Else
                        ' When the transfer date is not an import item, the slip date is used.
                        PO_BdStruct.FUR_YMD = PO_HdStruct.DEN_YMD
                    End If
                    If m_ChkKoumoku.blnTegYmd = True Then
                        PO_BdStruct.TEG_YMD = PO_ImpData("TEG_YMD").ToString.Trim
                    Else
                        ' Adds the customer's TEGATA_SITE days to FUR_YMD with DateTime.AddDays,
                        ' which crosses month and year ends. For example, a site of 30 moves the
                        ' due date 30 calendar days past FUR_YMD, written as yyyyMMdd.
                        sTeg_Ymd = Format(Com06.Com06_ToDate(PO_BdStruct.FUR_YMD, Com06.DATESTR_TYPE.YMD) _
                                     .AddDays(g_TokskLst(CInt(PO_ImpData("TokskLstIdx"))).TokskMst.TEGATA_SITE), "yyyyMMdd")

                        PO_BdStruct.TEG_YMD = sTeg_Ymd
                    End If
                    If m_ChkKoumoku.blnTegYmdHen = True Then
                        PO_BdStruct.TEG_YMD_HEN = PO_ImpData("TEG_YMD_HEN").ToString.Trim
                    Else
                        '期日変換ファイル取得済みだったら
                        If m_dtM80Kijitu.Rows.Count > 0 Then
                            Dim drKijitu() As DataRow
                            '期日変換ファイル取得済みの場合
                            drKijitu = m_dtM80Kijitu.Select("KIJITU_MAE = '" & PO_BdStruct.TEG_YMD & "'", "")
                            If drKijitu.Length >= 1 Then
                                PO_BdStruct.TEG_YMD_HEN = drKijitu(0).Item("KIJITU_ATO").ToString.Trim
                            Else
                                PO_BdStruct.TEG_YMD_HEN = PO_BdStruct.TEG_YMD
                            End If
                        Else
                            '期日変換ファイル未取得の場合
                            PO_BdStruct.TEG_YMD_HEN = PO_BdStruct.TEG_YMD
                        End If
                    End If
                Case Else
                    PO_BdStruct.TEG_NO = ""
                    PO_BdStruct.FUR_YMD = ""
                    PO_BdStruct.TEG_YMD = ""
                    PO_BdStruct.TEG_YMD_HEN = ""
            End Select

            Select Case PO_BdStruct.DENKU_CD
                ' The bank account code is kept only for these codes.
                Case "610", "611", "613", "614", "61D", "61F"
                    PO_BdStruct.KOZA_CD = PO_ImpData("KOZA_CD").ToString.Trim
                Case Else
                    PO_BdStruct.KOZA_CD = ""
            End Select

            PO_BdStruct.BIKOU = PO_ImpData("BIKOU").ToString.Trim

            Select Case PO_BdStruct.DENKU_CD
                ' The supplier code is taken from the MEI_SIRSK_CD column only for code "618".
                Case "618"
                    PO_BdStruct.SIRSK_CD = PO_ImpData("MEI_SIRSK_CD").ToString.Trim
                Case Else
                    PO_BdStruct.SIRSK_CD = ""
            End Select

            PO_BdStruct.CHECK_MK = CInt(PO_ImpData("CHECK_MK"))

            PO_BdStruct.INPMAN = FK01.gstrInpMan

            PO_BdStruct.KousinSiji = CLS_D71_Nyk.enmKouSiji.Add

            RtnVal = 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name
        End Try

        SetNykBdStructForAdd = RtnVal

    End Function

#End Region

#Region "客先別請求締日重複チェック用リスト"

    ''' <summary>請求確定済みチェック用のテーブルに締日チェックに必要なデータを追加する</summary>
    ''' <param name="PI_Toksk">対象の得意先マスタ構造体</param>
    ''' <param name="PI_SimeYmd">対象の締日</param>
    ''' <param name="PI_RowIdxInTxtFile">対象行(テキスト上の行)</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    Private Function AddToSeiqSimChkLst( _
        ByVal PI_Toksk As CLS_M32_Toksk.gtypToksk, _
        ByVal PI_SimeYmd As String, _
        ByVal PI_RowIdxInTxtFile As Integer, _
        ByRef PO_ErrMsg As String _
                                        ) As Integer

        Dim iRet As Integer
        Dim TokskSimeYmd As New typTokskSimeYmd
        Dim iTokskSimeYmd As Integer = -1
        Dim SimeYmd As New typSimeYmd
        Dim iSimeYmd As Integer = -1
        Dim ErrMsg As String = ""

        Dim RtnVal As Integer = -255

        Try

            PO_ErrMsg = ""


            ' Linear search by trimmed customer code. A customer seen for the first time gets a
            ' new, empty entry, and iTokskSimeYmd points to it.
            With m_SeiqSimChk
                For i As Integer = 0 To .TokskLst.Count - 1
                    If .TokskLst(i).TokskCd.Trim = PI_Toksk.CD.Trim Then
                        iTokskSimeYmd = i
                        Exit For
                    End If
                Next
                '得意先CDが存在しない場合、得意先情報を作る
                If iTokskSimeYmd = -1 Then
                    TokskSimeYmd.Initialize()
                    TokskSimeYmd.TokskCd = PI_Toksk.CD.Trim
                    TokskSimeYmd.TokskRm = PI_Toksk.RM.Trim
                    .TokskLst.Add(TokskSimeYmd)
                    iTokskSimeYmd = .TokskLst.Count - 1
                End If
            End With

            With m_SeiqSimChk.TokskLst(iTokskSimeYmd)
                For i As Integer = 0 To .SimeYmdLst.Count - 1
                    ' Both sides are compared in their Com06_DDto99 form, the same form that is
                    ' stored below. This lets an entry created from one row match the dates of
                    ' later rows.
                    If .SimeYmdLst(i).SIME_YMD.Trim = Com06.Com06_DDto99(PI_SimeYmd).Trim Then
                        iSimeYmd = i
                        Exit For
                    End If
                Next
            End With

            '対象の得意先に締日のリストが存在しない場合、締日リストを作る
            If iSimeYmd = -1 Then

                '構造体に変数を格納
                With m_SeiqSimChk.TokskLst(iTokskSimeYmd)
                    'すでに確定されているか
                    '請求確定済みチェック
                    iRet = CheckSeiqSimeZumi(PI_Toksk, PI_SimeYmd, PI_RowIdxInTxtFile, ErrMsg, PO_ErrMsg)

                    ' -100 caches the date together with its rejection message. 0 and 100 cache it
                    ' with no message. Any other result caches nothing and returns -255, which
                    ' MakeNykLst treats as a rejected slip.
                    Select Case iRet
                        Case -100
                            SimeYmd.Initialize()
                            SimeYmd.SIME_YMD = Com06.Com06_DDto99(PI_SimeYmd).Trim
                            SimeYmd.ErrMsg = ErrMsg
                            .SimeYmdLst.Add(SimeYmd)
                            iSimeYmd = .SimeYmdLst.Count - 1
                        Case 0, 100
                            SimeYmd.Initialize()
                            SimeYmd.SIME_YMD = Com06.Com06_DDto99(PI_SimeYmd).Trim
                            .SimeYmdLst.Add(SimeYmd)
                            iSimeYmd = .SimeYmdLst.Count - 1
                        Case Else
                            Exit Try
                    End Select
                    '締リストに締日を追加
                End With
            End If

            'エラーがある場合、エラーログに追加
            With m_SeiqSimChk.TokskLst(iTokskSimeYmd).SimeYmdLst(iSimeYmd)

                If .ErrMsg <> "" Then
                    AddToImpErrLst(m_ImpErrLst, PI_RowIdxInTxtFile, .ErrMsg)
                    Exit Try
                End If
            End With

            RtnVal = 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name
        End Try
        AddToSeiqSimChkLst = RtnVal
    End Function

#End Region

#Region "請求締済みチェック"
    ''' <summary>請求確定済みチェック</summary>
    ''' <param name="PI_Toksk">対象の得意先マスタ構造体</param>
    ''' <param name="PI_SimeYmd">対象の締日</param>
    ''' <param name="PI_RowIdxInTxtFile">対象行(テキスト上の行)</param>
    ''' <param name="PO_WrnMsg">警告時のメッセージ</param>
    ''' <param name="PO_ErrMsg">エラー時のメッセージ</param>
    ''' <returns>0=正常終了、0以外=異常終了</returns>
    Private Function CheckSeiqSimeZumi(ByVal PI_Toksk As CLS_M32_Toksk.gtypToksk, _
                                    ByVal PI_SimeYmd As String, _
                                    ByVal PI_RowIdxInTxtFile As Integer, _
                                    ByRef PO_WrnMsg As String, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 when the date is open and -100 when it is already confirmed. In the latter
        ' case PO_WrnMsg holds the message.
        Dim RtnVal As Integer = -255
        Dim SeiqKakuteiYmd As String        '請求確定締日
        Dim SimeYmd As String               '請求書の締日
        Dim SimeYmdSla As String            'エラー時に表示する請求書の締日
        SeiqKakuteiYmd = ""
        SimeYmd = ""
        SimeYmdSla = ""

        Try
            PO_WrnMsg = ""
            PO_ErrMsg = ""

            '請求確定済みチェック
            If Trim(PI_Toksk.SEIQ_KAKUTEI_YMD) <> "" Then
                '請求確定済の場合
                '請求確定ゼロサプレス日付
                SeiqKakuteiYmd = Com06.Com06_99toDD(PI_Toksk.SEIQ_KAKUTEI_YMD)
                '請求書Ｄの締Ｙ月日
                SimeYmd = Com06.Com06_99toDD(PI_SimeYmd)
                'エラーで表示する区切り文字ありの請求書Ｄの締Ｙ月日
                SimeYmdSla = Com06.ToYMDFormat(SimeYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                ' This is an ordinal string comparison, which follows date order only when both
                ' values have the same fixed-width digit layout. Equal dates count as confirmed,
                ' so a closing date equal to the confirmed date is rejected.
                If SeiqKakuteiYmd >= SimeYmd Then
                    '請求書Ｄの締Ｙ月日が請求確定の締日以前の日付の場合
                    PO_WrnMsg = "請求締日は" & SimeYmdSla & _
                                "となりますが、" & Com06.ToYMDFormat(SeiqKakuteiYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                                "の請求確定済みのため、登録できません。"
                    RtnVal = -100
                    Exit Try
                End If
            End If

            RtnVal = 0
            Exit Try

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name
        End Try
        CheckSeiqSimeZumi = RtnVal
    End Function

#End Region

#Region "期日変換Ｍ関連"

    ''' <summary>期日変換Ｍからデータを取得する(2008.7.15.FKS003 増加)</summary>
    ''' <param name="PO_dtM80Kijitu">期日変換Ｍのデータテーブル</param>
    ''' <param name="PO_ErrMsg">PO_ErrMsg</param>
    ''' <returns>0=正常終了
    ''' 15 = 対象データが存在しない</returns>
    Private Function GetTegYmdHen(ByRef PO_dtM80Kijitu As DataTable, _
                                  ByRef PO_ErrMsg As String) As Integer

        Dim RtnVal As Integer = -255
        Dim sbSql As New System.Text.StringBuilder
        Dim dsM80Kijitu As DataSet = Nothing
        Dim Com01ErrPass As Com01Def.Com01Err

        Try
            'データテーブルがある場合は消す
            If Not PO_dtM80Kijitu Is Nothing Then
                PO_dtM80Kijitu.Dispose()
                PO_dtM80Kijitu = Nothing
            End If
            ' The ByRef parameter replaces the caller's table reference, so m_dtM80Kijitu always
            ' points to the table built here.
            PO_dtM80Kijitu = New DataTable

            PO_ErrMsg = ""
            sbSql.Length = 0
            sbSql.AppendLine("SELECT * FROM M80_KIJITU ")
            sbSql.AppendLine("WHERE ")
            ' Single quotes in the company code are doubled so the value stays inside the SQL
            ' literal.
            sbSql.AppendLine(" KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' ")

            dsM80Kijitu = New DataSet

            Com01ErrPass = FK01.gcnnMain.ExecuteAdapter(sbSql.ToString, dsM80Kijitu, "")
            Select Case Com01ErrPass
                Case Com01Def.Com01Err.Ok

                Case Com01Def.Com01Err.Inv
                    ' Returns 15 with the new, empty table still in place. DataImportNyk
                    ' continues, and due-date conversion then falls back to the unconverted date.
                    RtnVal = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "期日変換Mの取得に失敗しました"
                    Exit Try
            End Select

            PO_dtM80Kijitu = dsM80Kijitu.Tables(0)
            RtnVal = 0
            Exit Try

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name

        Finally
            Try
                If Not dsM80Kijitu Is Nothing Then
                    dsM80Kijitu.Dispose()
                    dsM80Kijitu = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

        GetTegYmdHen = RtnVal

    End Function

#End Region

#Region "入金データ登録"

    ''' <summary>入金伝票リストのデータを登録する</summary>
    ''' <param name="PI_frmSyori">フォーム</param>
    ''' <param name="PO_ErrMsg">エラー返却</param>
    ''' <param name="PO_SaiWrnMsg">警告メッセージ</param>
    ''' <returns>0=正常
    ''' 100 = 処理中止ボタンがクリックされた
    ''' -100, -150 = 登録時の警告
    ''' -255 = 異常終了</returns>
    Private Function InsertNykDataFromList( _
        ByRef PI_frmSyori As FRM_COM09_001, _
        ByRef PO_ErrMsg As String, _
        ByRef PO_SaiWrnMsg As String _
                                       ) As Integer

        Dim RtnVal As Integer = -255
        Dim iRet As Integer
        Dim sSvrTime As String

        Try

            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            'サーバー時間を取得
            sSvrTime = FK01.gcnnMain.GetSvrTime(False)

            PI_frmSyori.ShowProgress(2, 0, m_NykHdLst.Count)

            For i As Integer = 0 To m_NykHdLst.Count - 1

                '入金データ追加
                iRet = g_clsNyk.InsertOneDenpyo(m_NykHdLst(i), sSvrTime, False, PO_ErrMsg, PO_SaiWrnMsg)
                Select Case iRet
                    Case 0
                    Case -150, -100
                        RtnVal = iRet
                        Exit Try
                    Case Else
                        Exit Try
                End Select
                PI_frmSyori.ShowProgress(2, i + 1, m_NykHdLst.Count)
                System.Windows.Forms.Application.DoEvents()
                If PI_frmSyori.CancelClicked = True Then
                    RtnVal = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

                '処理件数をカウント
                m_SyoriCnt.WriteCnt += 1

            Next
            RtnVal = 0
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name
        End Try

        InsertNykDataFromList = RtnVal

    End Function

#End Region

#Region "入金一括削除"
    ''' <summary>
    ''' 入金一括削除処理を行う
    ''' </summary>
    ''' <param name="PI_OwnerForm">所有者Form</param>
    ''' <param name="PI_ErrLogFullPath">取込時エラーログファイルのフルパス</param>
    ''' <param name="PO_ErrMsg">中断・エラー時のエラー内容</param>
    ''' <returns>0 = 正常終了、0未満 = 異常終了
    ''' 15 = 対象データが存在しない、
    ''' 100 = 中止ボタンクリック
    ''' </returns>
    ''' <remarks></remarks>
    Public Function DataDeleteNyk(ByVal PI_OwnerForm As Windows.Forms.Form, _
                                ByVal PI_ErrLogFullPath As String, _
                                ByRef PO_ErrMsg As String) As Integer
        Dim RtnVal As Integer = -255
        Dim iRet As Integer
        Dim sSvrTime As String
        Dim Container As List(Of CLS_D71_Nyk.gtypNykHd)

        Dim bTranBegin As Boolean = False
        Dim frmSyori As FRM_COM09_001 = Nothing

        Try

            'エラー変数初期化
            PO_ErrMsg = ""

            'frmSyori作成(必要なら)
            frmSyori = New FRM_COM09_001(PI_OwnerForm, True, New String() _
                     {"削除データの読み込み", "入金データの削除" _
                     })


            '-------------------------------------------------------------
            ' 入金ヘッダーデータの読み込み
            '-------------------------------------------------------------
            ' 進捗状況の表示
            frmSyori.ShowProgress(0, 0, 1)
            ' One server timestamp is shared by every deletion in this run.
            sSvrTime = FK01.gcnnMain.GetSvrTime(False)
            Container = New List(Of CLS_D71_Nyk.gtypNykHd)

            iRet = g_clsNyk.GetDenpyoLst(Container, PO_ErrMsg, True)
            Select Case iRet
                Case 0
                ' 15 means no slips matched the bulk-delete condition. The run ends before any
                ' transaction is started.
                Case 15
                    RtnVal = 15
                    PO_ErrMsg = "指定した条件に一致する一括削除対象の入金伝票が存在しません。"
                    Exit Try
                Case Else
                    PO_ErrMsg = "一括削除対象の入金伝票の検索に失敗しました。"
                    Exit Try
            End Select
            ' Completes the single step of stage 0 once the list has been loaded.
            frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            ' A cancel at this point happens before the transaction starts, so nothing has been
            ' changed.
            If frmSyori.CancelClicked = True Then
                RtnVal = 100
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            'トランザクションの開始
            If FK01.gcnnMain.BeginTrans <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            Else
                bTranBegin = True
            End If

            '-------------------------------------------------------------
            ' 入金ヘッダーデータの処理(１件単位)
            '-------------------------------------------------------------
            frmSyori.ShowProgress(1, 0, Container.Count)
            '件数分処理（中止ボタンが押されるかデータが無くなるまで行う）
            For j As Integer = 0 To Container.Count - 1

                '削除
                iRet = g_clsNyk.DeleteOneDenpyo(Container(j), sSvrTime, False, PO_ErrMsg)
                Select Case iRet
                    Case 0
                    Case Else
                        Exit Try
                End Select

                '入金ヘッダーデータの処理の進捗状況表示
                frmSyori.ShowProgress(1, j + 1, Container.Count)
                System.Windows.Forms.Application.DoEvents()
                If frmSyori.CancelClicked = True Then
                    RtnVal = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next
            ' The list is cleared before the commit and is not used after this point.
            Container.Clear()

            'トランザクション確定
            FK01.gcnnMain.Commit()
            bTranBegin = False

            RtnVal = 0

        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & sf.GetMethod().Name

        Finally
            ' Rolls back on every path that leaves the transaction open, including a cancel in the
            ' middle of the loop and any exception.
            If bTranBegin Then
                FK01.gcnnMain.RollBack()
                bTranBegin = False
            End If

            Try
                If Not frmSyori Is Nothing Then
                    frmSyori.Close()
                    frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

        Return RtnVal

    End Function

#End Region

End Module
