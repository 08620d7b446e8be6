' Imports a tab-separated Shift_JIS text file of stock-receipt lines and registers them as 入庫
' slips inside one database transaction. DataImport runs three phases shown on a progress dialog,
' in a fixed order. ReadImportDataToList validates every line into m_ImpTbl and collects per-line
' messages in m_ImpErrLst. MakeNyuLst groups the sorted rows into header/detail slip structures in
' m_ImpDenpyoLst, and InsertNYUDataFromList writes each slip. Warehouse, product and staff master
' records are cached in module-level lists that are reset at the start of each DataImport, and
' rows refer to them by list index. Any row message stops the import before the transaction opens
' and goes to an error log, while a failure or cancel during insertion rolls the whole batch back.
Option Explicit On

Imports System.IO
Imports GrapeCity.Win.Editors
Imports FarPoint.Win

Module MDL_F03_001
    ''' <summary>
    ''' Slips built by MakeNyuLst, one header per run of rows with the same warehouse and date
    ''' (split further by the line limit), each carrying its detail lines in Bd;
    ''' InsertNYUDataFromList writes them in list order. A new list replaces it on each MakeNyuLst
    ''' call.
    ''' </summary>
    Dim m_ImpDenpyoLst As List(Of CLS_D41_Nsk.gtypNskHd)

#Region "受渡し"
    ''' <summary>インポートデータリスト</summary>
    Private m_ImpLst As New List(Of typImpData)

    ''' <summary>倉庫マスタ</summary>
    Public g_Souko As CLS_M50_Souko.gtypSouko
    ''' <summary>倉庫マスタリスト（倉庫コード重複除去）</summary>
    Private m_SoukoLst As New List(Of typSouko)

    ''' <summary>品名マスタリスト（商品コード重複除去）</summary>
    Private m_HinLst As New List(Of typHin)

    ''' <summary>担当者リスト（担当者コード重複除去）</summary>
    Private m_TanLst As New List(Of FK02.gtypTanto_Rec)

    ''' <summary>メッセージリスト(エラー)</summary>
    Private m_ImpErrLst As New List(Of typImpErr)
    ''' <summary>メッセージリスト(警告)</summary>
    Private m_ImpWrnLst As New List(Of typImpErr)

    ''' <summary>ヘッダ金額合計</summary>
    Private m_BdTotal As typBdTotal

    ''' <summary>処理件数</summary>
    Private m_SyoriCnt As MDL_F03_Main.gtypSyoriCnt

#End Region

#Region "定数"
    ''' <summary>
    ''' Step captions for the progress dialog, passed to FRM_COM09_001 in the same order as the
    ''' enmStepNo values ReadTxt, MakeNyuLst and InsertNyu that ShowProgress receives.
    ''' </summary>
    Private Const C_NOTICE_READ_TXT As String = "インポートファイルの読み込み"
    Private Const C_NOTICE_MAKE_NYULST As String = "登録する入庫データの内容を作成"
    Private Const C_NOTICE_INSERT_NYU As String = "入庫データの登録"

    ''' <summary>読込み時の文字コード</summary>
    Private Const C_CHRCODE_NAME As String = "shift_jis"

    ''' <summary>カンマ対策による囲い文字</summary>
    ''' <remarks>DB登録時にカンマが含まれる品名名等ファイル取込時にこの変数に格納される</remarks>
    Private Const C_CHR_KAKOMI_MOJI As String = ""

    ''' <summary>明細部開始行番号</summary>
    Private Const C_DATA_READ_ROW As Int32 = 3

    ''' <summary>インポート用テーブル</summary>
    Private m_ImpTbl As DataTable

#End Region

    ''' <summary>
    ''' テキストファイルからデータを読込
    ''' </summary>
    ''' <param name="PI_OwnerForm">呼び出し元フォーム</param>
    ''' <param name="PI_FullPath">インポートファイルフルパス</param>
    ''' <param name="PI_ErrLogFullPath">エラーログファイルのフルパス</param>
    ''' <param name="PI_JikkouLogFullPath">実行ログファイルのフルパス</param>
    ''' <param name="PO_SyoriCnt">読込件数等格納場所</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納場所</param>
    ''' <returns>0　正常終了
    ''' 100　処理中止
    ''' 予期せぬエラー=-50,-100,-150,-255
    ''' </returns>
    ''' <remarks></remarks>
    Public Function DataImport(ByVal PI_OwnerForm As Form, ByVal PI_FullPath As String, ByVal PI_ErrLogFullPath As String, ByVal PI_JikkouLogFullPath As String, ByRef PO_SyoriCnt As MDL_F03_Main.gtypSyoriCnt, ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Int32
        Const THIS_METHOD_NAME As String = "DataImport"
        ' Starts as C_ERR so every Exit Try that sets no code reports an unexpected failure; the
        ' codes set below are -50 for row errors, C_ERR_CANCEL_OPERATION, -100 or -150 from
        ' insertion, 10 when warnings were logged, and C_NORMAL_END.
        DataImport = C_ERR

        Dim HasErr As Integer   '下請け関数のリターンコード

        Dim strSvrDateTime As String = ""   '現在日時

        ' True only while a transaction is open; the Finally block rolls back whenever it is still
        ' True, so every exit between BeginTrans and Commit undoes the slips inserted so far.
        Dim blnBeginTran As Boolean = False   'トランザクション開始の判断
        Dim frmImpErrLst As FRM_COM09_001 = Nothing

        '実行ログのライターの宣言
        Dim objJikkouLog As StreamWriter = Nothing

        Try
            ' All module-level lists and counters are reset here because module fields keep their
            ' contents between calls; without this the master caches would hand out indexes left
            ' over from an earlier import.
            PO_SyoriCnt.Initialize()
            m_SyoriCnt.Initialize()
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""
            m_ImpLst.Clear()
            m_SoukoLst.Clear()
            m_HinLst.Clear()
            m_TanLst.Clear()
            m_ImpErrLst.Clear()
            m_ImpWrnLst.Clear()

            '実行ログのライターオープン
            objJikkouLog = My.Computer.FileSystem.OpenTextFileWriter(PI_JikkouLogFullPath, False, System.Text.Encoding.Default)

            '処理中表示
            frmImpErrLst = New FRM_COM09_001(PI_OwnerForm, True, New String() {C_NOTICE_READ_TXT, C_NOTICE_MAKE_NYULST, C_NOTICE_INSERT_NYU})

            ' A fresh table on each call holds one row per data line of the file; the last two
            ' columns store indexes into m_SoukoLst and m_HinLst so later steps reach the cached
            ' master records without another lookup.
            m_ImpTbl = New DataTable("IMPORT")
            With m_ImpTbl
                .Columns.Add("DEN_YMD", Type.GetType("System.String"))
                .Columns.Add("NYUSOUKO_CD", Type.GetType("System.String"))
                .Columns.Add("HIN_CD", Type.GetType("System.String"))
                .Columns.Add("SUNPOU_1", Type.GetType("System.Decimal"))
                .Columns.Add("SUNPOU_2", Type.GetType("System.Decimal"))
                .Columns.Add("SUNPOU_3", Type.GetType("System.Decimal"))
                .Columns.Add("SUNPOU_4", Type.GetType("System.Decimal"))
                .Columns.Add("LOT_NO", Type.GetType("System.String"))
                .Columns.Add("BIKOU", Type.GetType("System.String"))
                .Columns.Add("MILL_NO", Type.GetType("System.String"))
                .Columns.Add("G_TANKA_KBN", Type.GetType("System.String"))
                .Columns.Add("INSU", Type.GetType("System.Decimal"))
                .Columns.Add("JUR", Type.GetType("System.Decimal"))
                .Columns.Add("TANKA", Type.GetType("System.Decimal"))

                .Columns.Add("SoukoLstIdx", Type.GetType("System.Int32"))
                .Columns.Add("HinLstIdx", Type.GetType("System.Int32"))
            End With

            'テキストファイルからデータを取込リスト構造体に格納
            HasErr = ReadImportDataToList(frmImpErrLst, PI_FullPath, PO_ErrMsg)

            ' Rows with errors are still added to the table, so the import stops here if any line
            ' produced a message: nothing reaches the database unless every line is valid, the
            ' messages go to the error log path and -50 is returned. A read with no data lines,
            ' such as a file of three header lines or fewer, also stops here with DataImport left
            ' at C_ERR.
            Select Case HasErr
                Case C_ERR_NONE
                    'エラーが無い場合
                    If m_ImpErrLst.Count > 0 Then
                        DataImport = -50
                        If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> C_ERR_NONE Then
                            PO_ErrMsg = "取込データにエラーがありましたが、" + ControlChars.CrLf + "エラーログを作成できませんでした。"
                        Else
                            PO_ErrMsg = "取込データにエラーがありました。" + ControlChars.CrLf + "詳細は " + PI_ErrLogFullPath + " を参照して下さい。"
                        End If
                        Exit Try
                    ElseIf m_SyoriCnt.ReadCnt = 0 Then
                        PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                        Exit Try
                    End If
                ' A cancel during the read returns C_ERR_CANCEL_OPERATION without writing any log
                ' file.
                Case C_ERR_CANCEL_OPERATION
                    'キャンセルボタンがクリックされた場合
                    DataImport = C_ERR_CANCEL_OPERATION 'インポート処理中止
                    Exit Try
                ' Any other code leaves DataImport at C_ERR, with PO_ErrMsg holding whatever
                ' message the read step set.
                Case Else
                    Exit Try
            End Select

            '※請求は無し
            Dim strCheckMsg As String = ""

            '取込データをソート
            m_ImpTbl = (New DataView(m_ImpTbl) With {.Sort = "NYUSOUKO_CD ASC,DEN_YMD ASC "}).ToTable

            ' MakeNyuLst starts a new slip whenever the warehouse or date changes between
            ' consecutive rows, so it depends on the sort just applied: rows of warehouse A on one
            ' date separated by a row of warehouse B would otherwise give three slips instead of
            ' two. DEN_YMD is yyyyMMdd text, so its string sort is also chronological.
            HasErr = MakeNyuLst(frmImpErrLst, PO_ErrMsg)

            ' The error list is checked again after the slips are built, with the same log file
            ' and -50 code as after reading.
            Select Case HasErr
                Case C_ERR_NONE
                    'エラーが無い場合
                    If m_ImpErrLst.Count > 0 Then
                        DataImport = -50
                        If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> C_ERR_NONE Then
                            PO_ErrMsg = "取込データにエラーがありましたが、" + ControlChars.CrLf + "エラーログを作成できませんでした。"
                        Else
                            PO_ErrMsg = "取込データにエラーがありました。" + ControlChars.CrLf + "詳細は " + PI_ErrLogFullPath + " を参照して下さい。"
                        End If
                        Exit Try
                    End If
                Case C_ERR_CANCEL_OPERATION
                    'キャンセルボタンがクリックされた場合
                    DataImport = C_ERR_CANCEL_OPERATION 'インポート処理中止
                    Exit Try
                Case Else
                    Exit Try
            End Select

            If strCheckMsg <> "" Then
                If MessageBox.Show(strCheckMsg & ControlChars.NewLine & "処理を続行しますか？", "LOT在庫登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.Yes Then
                    DataImport = C_ERR_CANCEL_OPERATION 'インポート処理中止
                    Exit Try
                End If
            End If

            'サーバ日付取得
            strSvrDateTime = gcnnMain.GetSvrTime(False)


            ' The transaction opens only after all validation and slip building have succeeded;
            ' the server time fetched just before is passed to every InsertOneDenpyo call as the
            ' operation date.
            If gcnnMain.BeginTrans <> C_OK Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnBeginTran = True

            HasErr = InsertNYUDataFromList(frmImpErrLst, strSvrDateTime, PO_ErrMsg, PO_SaiWrnMsg)

            ' Only -100 and -150 from insertion become DataImport's result; any other code at or
            ' below -100, and any other failure, leaves C_ERR. Each Exit Try here reaches Finally
            ' with blnBeginTran still True, so the whole batch is rolled back, including slips
            ' inserted before a cancel.
            Select Case HasErr
                Case Is <= -100
                    If HasErr = -150 OrElse HasErr = -100 Then
                        DataImport = HasErr
                    End If
                    Exit Try
                Case C_ERR_NONE
                Case C_ERR_CANCEL_OPERATION
                    'キャンセルボタンがクリックされた場合
                    DataImport = C_ERR_CANCEL_OPERATION 'インポート処理中止
                    Exit Try
                Case Else
                    Exit Try
            End Select

            ' blnBeginTran is cleared right after Commit so the Finally block does not roll back a
            ' batch that is already committed.
            gcnnMain.Commit()
            blnBeginTran = False

            ' Counts reach the caller only after a successful commit; on every other path
            ' PO_SyoriCnt keeps the zeros from Initialize.
            PO_SyoriCnt = m_SyoriCnt

            ' Warnings do not undo the commit: the data stays registered, the warning list is
            ' written to the same log path used for errors, and DataImport returns 10 instead of
            ' C_NORMAL_END.
            If m_ImpWrnLst.Count > 0 Then
                DataImport = 10
                If MakeErrLogFile(m_ImpWrnLst, PI_ErrLogFullPath) <> C_ERR_NONE Then
                    PO_ErrMsg = "取込データに警告がありましたが、" + ControlChars.CrLf + "エラーログを作成できませんでした。"
                Else
                    PO_ErrMsg = "取込データに警告がありました。" + ControlChars.CrLf + "詳細は " + PI_ErrLogFullPath + " を参照して下さい。"
                End If
            Else
                DataImport = C_NORMAL_END
            End If

        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStack As New StackTrace()

            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' module's type name and the method name; the return value stays C_ERR. Every catch
            ' block below builds its message the same way.
            PO_ErrMsg = ex.Message & ControlChars.CrLf _
                                   & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.ReflectedType.ToString() & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.Name
        Finally
            ' Cleanup runs on every path. The rollback comes first. The progress dialog and the
            ' log writer are then closed inside their own Try blocks, so a failure while closing
            ' cannot replace the result or message already set.
            If blnBeginTran Then
                gcnnMain.RollBack()
                blnBeginTran = False
            End If
            Try
                If frmImpErrLst IsNot Nothing Then
                    frmImpErrLst.Close()
                    frmImpErrLst = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If objJikkouLog IsNot Nothing Then
                    objJikkouLog.Close()
                    objJikkouLog = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try
    End Function
    ''' <summary>
    ''' テキストファイルからデータを読み取りリストに格納
    ''' </summary>
    ''' <param name="PI_frmSyori">処理中画面インスタンス</param>
    ''' <param name="PI_FullPath">入力ファイルフルパス</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納場所</param>
    ''' <returns>0:正常終了
    ''' 100:中止処理（キャンセルボタン等）
    ''' -255:予期せぬエラー
    ''' </returns>
    ''' <remarks>更新情報なし</remarks>
    Private Function ReadImportDataToList(ByRef PI_frmSyori As FRM_COM09_001, ByVal PI_FullPath As String, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "ReadImportDataToList"

        ' 金額端数区分
        Dim HinKngHsu_Fl As genmKngHsuFl

        '実行結果リターンコード
        ReadImportDataToList = C_ERR

        '行データ分割用配列格納場所
        Dim strFileLine() As String
        Dim strFileIRLine() As String

        '明細行データ作成用構造体
        Dim datImp As typImpData

        '文字コード設定
        Dim objEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        '例外が発生した時の処理
        Try
            '事前処理
            m_ImpLst.Clear()
            PO_ErrMsg = ""

            '全データ読込み
            strFileLine = Nothing
            ' The whole file is read as Shift_JIS and split on CR LF pairs only, so each text line
            ' must end with CR LF to be seen as a separate line; index 0 is the first line of the
            ' file.
            strFileLine = Split(My.Computer.FileSystem.ReadAllText(PI_FullPath, System.Text.Encoding.GetEncoding(C_CHRCODE_NAME)), vbCrLf)

            ' Scanning backwards finds the last line that still has content after half-width and
            ' full-width spaces are removed. A line made only of those spaces, or only of the
            ' character &H1A, counts as trailing padding. The value stays -1 when no line has
            ' content.
            Dim intLastData As Int32 = -1

            Dim datLine As DataRow

            '中身が空でないか？
            For i As Integer = strFileLine.Length - 1 To 0 Step -1
                If Replace(Replace(strFileLine(i), " ", ""), "　", "") <> "" _
                    AndAlso Replace(Replace(strFileLine(i), " ", ""), "　", "") <> Chr(&H1A) Then
                    intLastData = i
                    Exit For
                End If
            Next i

            ' An all-blank file is rejected here, and the result stays C_ERR so DataImport stops
            ' with this message.
            If intLastData = -1 Then
                PO_ErrMsg = "指定されたファイルは中身が空です。"
                Exit Try
            End If

            ' Drops trailing blank lines so they are neither counted nor checked for column count.
            ' Blank lines before the last content line are kept, and each of them then fails the
            ' column-count test below, which stops the whole import.
            ReDim Preserve strFileLine(intLastData)

            ' The progress total is the trimmed line count including the three header lines, and
            ' each row reports its 1-based line number, so the bar reaches the total on the last
            ' line.
            PI_frmSyori.ShowProgress(enmStepNo.ReadTxt, 0, strFileLine.Length)
            m_ImpTbl.Clear()

            '0行目～2行目はヘッダのため、3行目から
            For intRowCnt As Int32 = C_DATA_READ_ROW To strFileLine.Length - 1
                strFileIRLine = Nothing
                ' Fields are tab separated. A line with fewer than ColCount (13) fields stops the
                ' whole read with a message naming its 1-based line number instead of being logged
                ' as a row error. Fields after the thirteenth are ignored and are not trimmed.
                strFileIRLine = Split(strFileLine(intRowCnt), vbTab)
                'ヘッダが規定項目まで無い場合
                If strFileIRLine.Length < ImpColIdx.ColCount Then
                    PO_ErrMsg = "[全件中止] " & CStr(intRowCnt + 1) & "行目、ヘッダの項目数が不足しているため、インポート処理を中止します。" & vbCrLf & "原因取り除き再取り込みして下さい。"
                    Exit Try
                Else
                    Dim intColIdx As Integer
                    '前後の空白をTrim
                    For intColIdx = 0 To ImpColIdx.ColCount - 1
                        strFileIRLine(intColIdx) = strFileIRLine(intColIdx).Trim()
                    Next
                End If

                '件数インクリメント
                m_SyoriCnt.ReadCnt += 1

                datImp.Initialize()
                datImp.RowIdxInTxtFile = intRowCnt + 1

                ' LOT区分
                Dim HinLOT_Fl As Integer

                Dim strhinsunpou1 As String
                Dim strhinsunpou2 As String
                Dim strhinsunpou4 As String
                Dim intcheckDecimalPoint As Int32

                '各列をカラム名にてデータテーブルに格納
                datImp.DEN_YMD = strFileIRLine(CInt(ImpColIdx.Imp_DEN_YMD)).Trim

                '空白チェック
                If datImp.DEN_YMD = "" Then
                    AddToImpErrLst(intRowCnt + 1, "伝票日付が指定されていません。")
                Else
                    ' When Com06_CheckYmd accepts the text, its first eight characters are rebuilt
                    ' as yyyy/MM/dd so IsDate can test the calendar, then CDate and Format turn
                    ' the value back into yyyyMMdd. A value with an impossible month or day fails
                    ' IsDate, is reported, and is blanked.
                    If Com06_CheckYmd(datImp.DEN_YMD) = C_OK Then
                        datImp.DEN_YMD = datImp.DEN_YMD.Substring(0, 4) + "/" + datImp.DEN_YMD.Substring(4, 2) + "/" + datImp.DEN_YMD.Substring(6, 2)
                        If IsDate(datImp.DEN_YMD) Then
                            datImp.DEN_YMD = Format(CDate(datImp.DEN_YMD), "yyyyMMdd")
                        Else
                            AddToImpErrLst(intRowCnt + 1, "伝票日付が不正です。")
                            datImp.DEN_YMD = ""
                        End If
                    End If
                End If

                '入力可能年月日を逸脱していないか？
                If Com06_CheckYmd(datImp.DEN_YMD) = C_OK Then
                    If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > datImp.DEN_YMD Then
                        AddToImpErrLst(intRowCnt + 1, "伝票日付が入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、取込処理できません。")
                    End If
                    If Trim(gunyINP_MAX_YMD) <> "" AndAlso datImp.DEN_YMD > gunyINP_MAX_YMD Then
                        AddToImpErrLst(intRowCnt + 1, "伝票日付が入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、取込処理できません。")
                    End If
                Else
                    AddToImpErrLst(intRowCnt + 1, "伝票日付が不正です。")
                End If


                ' A known warehouse code sets SoukoLstIdx to its slot in m_SoukoLst. Code 15 means
                ' the code is not in the master and only marks this row. Any other result is a
                ' lookup failure that aborts the whole read, leaving the message AddToSoukoLst
                ' placed in PO_ErrMsg.
                datImp.NYUSOUKO_CD = strFileIRLine(CInt(ImpColIdx.Imp_NYUSOUKO_CD)).Trim

                '伝票日付で明細を切るため、倉庫はチェック後行きの倉庫検索
                '空白チェック

                If datImp.NYUSOUKO_CD = "" Then
                    AddToImpErrLst(intRowCnt + 1, "倉庫ｺｰﾄﾞが指定されていません。")
                Else
                    '処理履歴存在有無確認
                    Select Case AddToSoukoLst(datImp.NYUSOUKO_CD, datImp.SoukoLstIdx, PO_ErrMsg)
                        Case C_OK
                        Case 15
                            'データなし
                            AddToImpErrLst(intRowCnt + 1, "倉庫コードﾞ「" & datImp.NYUSOUKO_CD & "」が倉庫マスタに登録されていません。")
                        Case Else
                            Exit Try
                    End Select
                End If

                'LOT データ取得基準
                HinLOT_Fl = -1

                ' HinLOT_Fl is set to -1 just before the lookup, and only AddToHinLst's success
                ' path overwrites it, so a blank or unknown product code also draws the
                ' LOT-information message below. On success HinKngHsu_Fl receives the product's
                ' rounding setting, which the amount check uses.
                datImp.HIN_CD = strFileIRLine(CInt(ImpColIdx.Imp_HIN_CD)).Trim
                '空白チェック
                If datImp.HIN_CD = "" Then
                    AddToImpErrLst(intRowCnt + 1, "商品ｺｰﾄﾞが指定されていません。")
                Else
                    '処理履歴存在有無確認
                    Select Case AddToHinLst(datImp.HIN_CD, datImp.HinLstIdx, PO_ErrMsg, HinLOT_Fl, HinKngHsu_Fl)
                        Case C_OK
                        Case 15
                            'データなし
                            AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」が商品マスタに登録されていません。")
                        Case Else
                            Exit Try
                    End Select
                End If

                ' LOT handling follows the product master: for genmLotFl.Normal any LOT number in
                ' the file is discarded, for genmLotFl.LOT it is required and must come back
                ' unchanged from Com06_StrCut with a limit of 12 (reported as bytes), and any
                ' other flag keeps the text as read.
                datImp.LOT_NO = strFileIRLine(CInt(ImpColIdx.Imp_LOT_NO)).Trim
                Select Case HinLOT_Fl
                    Case -1
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」のLOT区分の情報が取得できませんでした")
                    Case genmLotFl.Normal
                        datImp.LOT_NO = ""
                    Case genmLotFl.LOT
                        '空白チェック
                        If datImp.LOT_NO = "" Then
                            AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」はLOT商品です。LOTNOを指定してください")
                        End If
                        If Com06_StrCut(datImp.LOT_NO, 12, "L", False) <> datImp.LOT_NO Then
                            AddToImpErrLst(intRowCnt + 1, "LOTNOﾞ「" & datImp.LOT_NO & "」が" & CStr(12) & "バイトを超えています。")
                        End If
                End Select

                ' Dimension 1 accepts blank as 0. A numeric value must lie between 0 and 999999.99
                ' and have at most two decimal places. CheckDecimalPointValue records its own row
                ' message and returns -50, which is handled like C_OK so the read goes on; only
                ' another code, from its exception path, aborts the read. An out-of-range value
                ' skips the digit check, so this field gives at most one message.
                strhinsunpou1 = strFileIRLine(CInt(ImpColIdx.Imp_SUNPOU_1)).Trim
                '数値チェック
                If IsNumeric(strhinsunpou1) Then
                    datImp.SUNPOU_1 = CDec(strhinsunpou1)
                    If datImp.SUNPOU_1 > 999999.99 Then
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は寸法１が" & CStr(999999.99) & "を超えているため、取込できません。")
                    ElseIf datImp.SUNPOU_1 < 0 Then
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は寸法１が" & CStr(0) & "未満のため取込できません。")
                    Else
                        intcheckDecimalPoint = CheckDecimalPointValue(strhinsunpou1.Trim(), "SUNPOU_1", intRowCnt, datImp.HIN_CD, PO_ErrMsg)
                        Select Case intcheckDecimalPoint
                            Case C_OK, -50
                            Case Else
                                Exit Try
                        End Select

                    End If
                Else
                    If strhinsunpou1.Trim() = "" Then
                        datImp.SUNPOU_1 = 0
                    Else
                        '数値型に変換できない場合
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は寸法１が数値ではないため取込できません。")
                    End If
                End If

                ' Dimension 2 follows the same rules as dimension 1. No file field feeds SUNPOU_3,
                ' so it keeps the 0 set by Initialize and is stored that way.
                strhinsunpou2 = strFileIRLine(CInt(ImpColIdx.Imp_SUNPOU_2)).Trim
                '数値チェック
                If IsNumeric(strhinsunpou2) Then
                    datImp.SUNPOU_2 = CDec(strhinsunpou2)
                    If datImp.SUNPOU_2 > 999999.99 Then
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は寸法２が" & CStr(999999.99) & "を超えているため、取込できません。")
                    ElseIf datImp.SUNPOU_2 < 0 Then
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は寸法２が" & CStr(0) & "未満のため取込できません。")
                    Else
                        intcheckDecimalPoint = CheckDecimalPointValue(strhinsunpou2.Trim(), "SUNPOU_2", intRowCnt, datImp.HIN_CD, PO_ErrMsg)
                        Select Case intcheckDecimalPoint
                            Case C_OK, -50
                            Case Else
                                Exit Try
                        End Select
                    End If
                Else
                    If strhinsunpou2.Trim() = "" Then
                        datImp.SUNPOU_2 = 0
                    Else
                        '数値型に変換できない場合
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は寸法２が数値ではないため取込できません。")
                    End If
                End If

                ' Field 5 is SUNPOU_4, called 長さ in the messages, with the same 0 to 999999.99
                ' range and two-decimal limit.
                strhinsunpou4 = strFileIRLine(CInt(ImpColIdx.Imp_SUNPOU_4)).Trim
                '数値チェック
                If IsNumeric(strhinsunpou4) Then
                    datImp.SUNPOU_4 = CDec(strhinsunpou4)
                    If datImp.SUNPOU_4 > 999999.99 Then
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は長さが" & CStr(999999.99) & "を超えているため、取込できません。")
                    ElseIf datImp.SUNPOU_4 < 0 Then
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は長さが" & CStr(0) & "未満のため取込できません。")
                    Else
                        intcheckDecimalPoint = CheckDecimalPointValue(strhinsunpou4.Trim(), "SUNPOU_4", intRowCnt, datImp.HIN_CD, PO_ErrMsg)
                        Select Case intcheckDecimalPoint
                            Case C_OK, -50
                            Case Else
                                Exit Try
                        End Select

                    End If
                Else
                    If strhinsunpou4.Trim() = "" Then
                        datImp.SUNPOU_4 = 0
                    Else
                        '数値型に変換できない場合
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は長さが数値ではないため取込できません。")
                    End If
                End If


                ' Remarks and mill sheet numbers are limited to 40 and 20 through Com06_StrCut; a
                ' value passes only if it comes back unchanged.
                datImp.BIKOU = strFileIRLine(CInt(ImpColIdx.Imp_BIKOU)).Trim

                '項目長チェック
                If Com06_StrCut(datImp.BIKOU, 40, "L", False) <> datImp.BIKOU Then
                    AddToImpErrLst(intRowCnt + 1, "備考ﾞ「" & datImp.BIKOU & "」が" & CStr(40) & "バイトを超えています。")
                End If

                datImp.MILL_NO = strFileIRLine(CInt(ImpColIdx.Imp_MILL_NO)).Trim

                '項目長チェック
                If Com06_StrCut(datImp.MILL_NO, 20, "L", False) <> datImp.MILL_NO Then
                    AddToImpErrLst(intRowCnt + 1, "ミルシートNoﾞ「" & datImp.MILL_NO & "」が" & CStr(20) & "バイトを超えています。")
                End If

                ' Blank and non-numeric 員数 are handled by the block below, which sets a blank to 0.
                Dim strInsu As String = strFileIRLine(CInt(ImpColIdx.Imp_INSU)).Trim
                '数値チェック
                If IsNumeric(strInsu) Then
                    datImp.INSU = CDec(strInsu)
                End If
                strInsu = strFileIRLine(CInt(ImpColIdx.Imp_INSU)).Trim
                '数値チェック
                If IsNumeric(strInsu) Then
                    ' Quantity may be negative and must lie between -9999999 and 9999999; its
                    ' allowed decimal places come from gKetaSUR_SYOSU_DISP through
                    ' CheckDecimalPointValue, and blank becomes 0.
                    datImp.INSU = CDec(strInsu)
                    If datImp.INSU > 9999999D Then
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は員数が" & CStr(9999999D) & "を超えているため、取込できません。")
                    ElseIf datImp.INSU < -9999999D Then
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は員数が" & CStr(-9999999D) & "未満のため取込できません。")
                    Else
                        intcheckDecimalPoint = CheckDecimalPointValue(strInsu.Trim(), "INSU", intRowCnt, datImp.HIN_CD, PO_ErrMsg)
                        Select Case intcheckDecimalPoint
                            Case C_OK, -50
                            Case Else
                                Exit Try
                        End Select
                    End If
                Else
                    If strInsu.Trim() = "" Then
                        datImp.INSU = 0
                    Else
                        '数値型に変換できない場合
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は員数が数値ではないため取込できません。")
                    End If
                End If

                ' Weight follows the quantity rules, with its decimal-place limit taken from
                ' gKetaJUR_SYOSU_DISP.
                Dim strJur As String = strFileIRLine(CInt(ImpColIdx.Imp_JUR)).Trim
                '数値チェック
                If IsNumeric(strJur) Then
                    datImp.JUR = CDec(strJur)
                    If datImp.JUR > 9999999D Then
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は重量が" & CStr(9999999D) & "を超えているため、取込できません。")
                    ElseIf datImp.JUR < -9999999D Then
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は重量が" & CStr(-9999999D) & "未満のため取込できません。")
                    Else
                        intcheckDecimalPoint = CheckDecimalPointValue(strJur.Trim(), "JUR", intRowCnt, datImp.HIN_CD, PO_ErrMsg)
                        Select Case intcheckDecimalPoint
                            Case C_OK, -50
                            Case Else
                                Exit Try
                        End Select
                    End If
                Else
                    If strJur.Trim() = "" Then
                        datImp.JUR = 0
                    Else
                        '数値型に変換できない場合
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は重量が数値ではないため取込できません。")
                    End If
                End If

                ' The unit price must lie between -999999999 and 999999999, with decimal places
                ' limited by gKetaTANKA_SYOSU_DISP; blank becomes 0.
                Dim strTanka As String = strFileIRLine(CInt(ImpColIdx.Imp_TANKA)).Trim
                '数値チェック
                If IsNumeric(strTanka) Then
                    datImp.TANKA = CDec(strTanka)
                    '金額オーバーフロー
                    If datImp.TANKA > 999999999 Then
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は単価が" & CStr(999999999D) & "を超えているため、取込できません。")
                    ElseIf datImp.TANKA < -999999999 Then
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は単価が" & CStr(-999999999D) & "未満のため取込できません。")
                    Else
                        intcheckDecimalPoint = CheckDecimalPointValue(strTanka.Trim(), "TANKA", intRowCnt, datImp.HIN_CD, PO_ErrMsg)
                        Select Case intcheckDecimalPoint
                            Case C_OK, -50
                            Case Else
                                Exit Try
                        End Select

                    End If
                Else
                    If strTanka.Trim() = "" Then
                        datImp.TANKA = 0
                    Else
                        '数値型に変換できない場合
                        AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は単価が数値ではないため取込できません。")
                    End If
                End If

                ' The price basis must be exactly K or P after trimming, and the test is
                ' case-sensitive. An invalid value is reported and the row keeps the P set by
                ' Initialize, so the amount check below still runs, using the quantity.
                If Not (strFileIRLine(CInt(ImpColIdx.Imp_G_TANKA_KBN)).Trim() = "K" Or strFileIRLine(CInt(ImpColIdx.Imp_G_TANKA_KBN)).Trim() = "P") Then
                    AddToImpErrLst(intRowCnt + 1, "商品コードﾞ「" & datImp.HIN_CD & "」は原単価区分がP、Kではないため取込できません。")
                Else
                    datImp.G_TANKA_KBN = strFileIRLine(CInt(ImpColIdx.Imp_G_TANKA_KBN)).Trim()
                End If

                ' The amount check mirrors the later line amount: P multiplies quantity by price,
                ' K multiplies weight by price, and the result is rounded to 0 places with the
                ' product's rounding flag. Under P, quantity 3 and price 150.5 give 451.5, which
                ' rounds to 451 or 452 by that flag before the range test of -999999999 to
                ' 9999999999.
                Dim output_tar As Decimal
                If datImp.G_TANKA_KBN = "P" Then
                    output_tar = COM07_RoundDecimal(datImp.INSU * datImp.TANKA, 0, CType(HinKngHsu_Fl, Com07_RoundKbn), False)
                Else
                    output_tar = COM07_RoundDecimal(datImp.JUR * datImp.TANKA, 0, CType(HinKngHsu_Fl, Com07_RoundKbn), False)
                End If

                '金額チェック
                If output_tar < -999999999D OrElse output_tar > 9999999999D Then
                    AddToImpErrLst(intRowCnt + 1, "金額計算の結果がオーバーフローしました")
                End If

                ' Every line is stored, even one with messages, because DataImport rejects the
                ' whole file whenever m_ImpErrLst is not empty; the cache indexes are -1 for a
                ' warehouse or product that was not resolved.
                datLine = m_ImpTbl.NewRow
                datLine.Item("DEN_YMD") = datImp.DEN_YMD
                datLine.Item("NYUSOUKO_CD") = datImp.NYUSOUKO_CD
                datLine.Item("HIN_CD") = datImp.HIN_CD
                datLine.Item("SUNPOU_1") = datImp.SUNPOU_1
                datLine.Item("SUNPOU_2") = datImp.SUNPOU_2
                datLine.Item("SUNPOU_3") = datImp.SUNPOU_3
                datLine.Item("SUNPOU_4") = datImp.SUNPOU_4
                datLine.Item("LOT_NO") = datImp.LOT_NO
                datLine.Item("BIKOU") = datImp.BIKOU
                datLine.Item("MILL_NO") = datImp.MILL_NO
                datLine.Item("G_TANKA_KBN") = datImp.G_TANKA_KBN
                datLine.Item("INSU") = datImp.INSU
                datLine.Item("JUR") = datImp.JUR
                datLine.Item("TANKA") = datImp.TANKA
                datLine.Item("HinLstIdx") = datImp.HinLstIdx
                datLine.Item("SoukoLstIdx") = datImp.SoukoLstIdx
                m_ImpTbl.Rows.Add(datLine)

                ''処理中は他の操作を行わせない為の制御！
                PI_frmSyori.ShowProgress(enmStepNo.ReadTxt, intRowCnt + 1, strFileLine.Length)
                '画面の更新と描画を行う
                Application.DoEvents()
                'キャンセルボタンが押下された場合
                If PI_frmSyori.CancelClicked = True Then
                    '処理中止
                    ReadImportDataToList = C_ERR_CANCEL_OPERATION
                    ' A cancel takes effect only after a full line has been processed, because the
                    ' flag is polled once per line after DoEvents lets the dialog handle its
                    ' button click.
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            '正常終了
            ReadImportDataToList = C_NORMAL_END
        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStack As New StackTrace()

            PO_ErrMsg = ex.Message & ControlChars.CrLf _
                                   & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.ReflectedType.ToString() & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.Name
        Finally
            Try
            Catch ex As Exception
            End Try
        End Try
    End Function
    ''' <summary>
    ''' 倉庫マスタより対象倉庫情報を取得、倉庫リストへ格納
    ''' </summary>
    ''' <param name="PI_SoukoCd">対象倉庫コード</param>
    ''' <param name="PO_SoukoLstIdx">倉庫リストインデックス</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納場所</param>
    ''' <returns>15:該当データなし
    ''' </returns>
    ''' <remarks></remarks>
    Private Function AddToSoukoLst(ByVal PI_SoukoCd As String, ByRef PO_SoukoLstIdx As Int32, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "AddToSoukoLst"
        AddToSoukoLst = C_ERR

        Dim HasErr As Integer

        '例外が発生した時の処理
        Try
            '事前処理
            PO_SoukoLstIdx = -1
            PO_ErrMsg = ""
            Dim strSoukoCd As String

            '倉庫を格納している場合
            For i As Int32 = 0 To m_SoukoLst.Count - 1
                ' Cache lookup is a linear scan over codes already fetched during this import,
                ' matched against the trimmed input, so each found warehouse is read from the
                ' master at most once per DataImport.
                strSoukoCd = m_SoukoLst(i).SOUKO_CD

                If strSoukoCd = PI_SoukoCd.Trim Then
                    '既にリストに格納済みなら正常終了
                    PO_SoukoLstIdx = i
                    Exit For
                End If
            Next

            '倉庫をリストに格納していない場合
            If PO_SoukoLstIdx = -1 Then
                'データ取得共通処理呼び出し
                Dim datSouko As typSouko
                ' On a miss the warehouse is fetched with defFindSiyoKbn.All and appended, so its
                ' index is the new last slot. GetOneSouko's code 15 is passed up as 15 and nothing
                ' is cached, so each later row with the same unknown code repeats the master
                ' lookup.
                datSouko.Initialize()
                datSouko.SOUKO_CD = PI_SoukoCd.Trim
                HasErr = MDL_F03_Main.g_clsSouko.GetOneSouko(datSouko.SOUKO_CD, datSouko.SoukoMst, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
                Select Case HasErr
                    Case C_OK
                    Case 15 'データなし
                        AddToSoukoLst = 15
                        Exit Try
                    Case Else
                        Exit Try
                End Select

                m_SoukoLst.Add(datSouko)
                PO_SoukoLstIdx = m_SoukoLst.Count - 1
            End If

            '正常終了
            AddToSoukoLst = C_NORMAL_END
        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStack As New StackTrace()

            PO_ErrMsg = ex.Message & ControlChars.CrLf _
                                   & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.ReflectedType.ToString() & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' 品名マスタより対象商品情報を取得、品名リストへ格納
    ''' </summary>
    ''' <param name="PI_HinCd">対象品名コード</param>
    ''' <param name="PO_HinLstIdx">品名リストインデックス</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納場所</param>
    ''' <returns>15:該当データなし
    ''' </returns>
    ''' <remarks></remarks>
    Private Function AddToHinLst(ByVal PI_HinCd As String, ByRef PO_HinLstIdx As Int32, ByRef PO_ErrMsg As String, ByRef PO_LOT_FL As Int32, ByRef PO_KngHsuFl As genmKngHsuFl) As Integer
        Const THIS_METHOD_NAME As String = "AddToHinLst"
        AddToHinLst = C_ERR
        Dim HasErr As Integer

        '例外が発生した時の処理
        Try
            '事前処理
            PO_HinLstIdx = -1
            PO_ErrMsg = ""
            Dim strHinCd As String
            '商品をリストに格納している場合
            For i As Int32 = 0 To m_HinLst.Count - 1
                ' Same caching scheme as AddToSoukoLst, except that the LOT flag and rounding flag
                ' are returned on both the cached path and the fetched path; on code 15 or a
                ' failure those outputs keep the caller's values.
                strHinCd = m_HinLst(i).HIN_CD
                If strHinCd = PI_HinCd.Trim Then
                    '既にリストに格納済みなら正常終了
                    PO_HinLstIdx = i
                    PO_LOT_FL = CInt(m_HinLst(i).HinMst.LOT_FL)
                    PO_KngHsuFl = m_HinLst(i).HinMst.KNG_HSU_FL

                    Exit For
                End If
            Next

            '商品をリストに格納していない場合
            If PO_HinLstIdx = -1 Then
                'データ取得共通処理呼び出し
                Dim datHin As typHin
                datHin.Initialize()
                datHin.HIN_CD = PI_HinCd.Trim
                '有効のみ取得から全件取得へ
                HasErr = MDL_F03_Main.g_clsHin.GetOneHin(datHin.HIN_CD, datHin.HinMst, PO_ErrMsg, MstDef.defFindSiyoKbn.All)
                Select Case HasErr

                    Case C_OK
                    Case 15 'データなし
                        AddToHinLst = 15
                        Exit Try
                    Case Else
                        Exit Try
                End Select

                m_HinLst.Add(datHin)
                PO_HinLstIdx = m_HinLst.Count - 1
                PO_LOT_FL = CInt(datHin.HinMst.LOT_FL)
                PO_KngHsuFl = datHin.HinMst.KNG_HSU_FL
            End If

            '正常終了
            AddToHinLst = C_NORMAL_END
        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStack As New StackTrace()

            PO_ErrMsg = ex.Message & ControlChars.CrLf _
                                   & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.ReflectedType.ToString() & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' 担当者マスタより対象担当者情報を取得、担当者リストへ格納
    ''' </summary>
    Private Function AddToTanLst(ByVal PI_TanCd As String, ByRef PO_TanLstIdx As Int32, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "AddToTanLst"
        AddToTanLst = C_ERR

        Dim HasErr As Integer

        '例外が発生した時の処理
        Try
            '事前処理
            PO_TanLstIdx = -1
            PO_ErrMsg = ""
            Dim strTanCd As String

            '担当者を格納している場合
            For i As Int32 = 0 To m_TanLst.Count - 1
                ' Staff codes are trimmed on both sides before comparing, while the warehouse and
                ' product caches trim only the input.
                strTanCd = m_TanLst(i).TAN_CD.Trim

                If strTanCd = PI_TanCd.Trim Then
                    '既にリストに格納済みなら正常終了
                    PO_TanLstIdx = i
                    Exit For
                End If
            Next

            '担当者をリストに格納していない場合
            If PO_TanLstIdx = -1 Then
                'データ取得共通処理呼び出し
                HasErr = FK02_Search_Tanto(PI_TanCd.Trim, False, FK02.FK02Siyokbn.SiyoAll, "", "")
                Select Case HasErr
                    Case C_OK
                    Case 15 'データなし
                        AddToTanLst = 15
                        Exit Try
                    Case Else
                        Exit Try
                End Select

                ' The record added is the one gusrFK02_Tanto holds after the successful search, so
                ' nothing that changes it may run between the search and this line.
                m_TanLst.Add(gusrFK02_Tanto)
                PO_TanLstIdx = m_TanLst.Count - 1
            End If

            '正常終了
            AddToTanLst = C_NORMAL_END
        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStack As New StackTrace()

            PO_ErrMsg = ex.Message & ControlChars.CrLf _
                                   & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.ReflectedType.ToString() & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.Name
        End Try

    End Function
    ''' <summary>
    ''' 取込リストを元に入庫データを作成
    ''' </summary>
    ''' <param name="PI_frmSyori">処理中画面インスタンス</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納場所</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeNyuLst(ByRef PI_frmSyori As FRM_COM09_001, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "MakeNyuLst"
        MakeNyuLst = C_ERR

        ' 画面明細表示行番号
        Dim DspRow As Integer

        '作成済入庫データヘッダ、明細
        Dim datNyuHead As CLS_D41_Nsk.gtypNskHd
        Dim datNyuMei As CLS_D41_Nsk.gtypNskBd

        '比較用
        Dim strbefDen_ymd As String = "------dummy------"
        ' Starting values for the previous warehouse and date; the first row is expected to differ
        ' from them so that a header is built before the first detail line.
        Dim strbefNyuSouko As String = "------dummy------"

        ' Number of detail lines already in the current slip; it restarts at 0 whenever a slip is
        ' closed.
        Dim lineCnt As Integer = 0

        '例外が発生した時の処理
        Try
            '入庫データリストのクリア
            m_ImpDenpyoLst = New List(Of CLS_D41_Nsk.gtypNskHd)

            '事前処理
            PO_ErrMsg = ""

            ' Progress counts sorted table rows, not slips.
            PI_frmSyori.ShowProgress(enmStepNo.MakeNyuLst, 0, m_ImpTbl.Rows.Count)

            ' A new slip starts when the warehouse or date differs from the previous row, or when
            ' the current slip already holds gunyTAX_LAST_LINE_NO - 1 lines. If that setting were
            ' 10, nine rows with one warehouse and date would fill a slip and the tenth would open
            ' a second one. The previous slip is added only when improw is not 0, since at row 0
            ' no slip exists yet.
            For improw As Int32 = 0 To m_ImpTbl.Rows.Count - 1
                '伝票の区切り判定
                If strbefNyuSouko <> m_ImpTbl.Rows(improw).Item("NYUSOUKO_CD").ToString Or _
                                       strbefDen_ymd <> m_ImpTbl.Rows(improw).Item("DEN_YMD").ToString Or lineCnt >= gunyTAX_LAST_LINE_NO - 1 Then
                    '最初の読込時にはデータリストに上に書かない
                    If improw <> 0 Then
                        'ヘッダ情報をリストに追加(金額計算とかないので金額関連の処理は省略
                        m_ImpDenpyoLst.Add(datNyuHead)
                        ' Each closed slip counts once in WriteCntDen, and DspRow and lineCnt
                        ' restart so the new slip's lines are numbered from 1.
                        m_SyoriCnt.WriteCntDen += 1


                        '行数を初期化
                        DspRow = 0

                        '行数を初期化
                        lineCnt = 0
                    End If


                    'ヘッダ情報をデータセット
                    If SetHdStruct(m_ImpTbl.Rows(improw), datNyuHead, PO_ErrMsg) <> C_OK Then
                        ' A header failure aborts the build with SetHdStruct's message, and
                        ' DataImport then stops before any transaction is opened.
                        Exit Try
                    End If
                End If

                '入力行カウント
                DspRow += 1

                '明細情報をデータセット
                If SetBdStruct(m_ImpTbl.Rows(improw), DspRow, datNyuMei, PO_ErrMsg) <> C_OK Then
                    ' DspRow, already incremented, becomes both MEI_SEQ and LINE_NO, so the lines
                    ' of a slip are numbered 1, 2, 3 and so on.
                    Exit Try
                End If

                '明細情報をヘッダ情報にセット
                With datNyuHead.Bd
                    .Add(datNyuMei)
                End With

                '請求は無い

                '件数カウント
                m_SyoriCnt.WriteCntMei += 1

                '行数インクリメント
                lineCnt += 1

                '比較用伝票日付、入庫倉庫コードを設定
                strbefDen_ymd = datNyuHead.DEN_YMD
                ' The comparison values come from the header in use, which always holds this row's
                ' warehouse and date. After this step the last row closes its slip directly,
                ' because no following row will reach the break that normally adds it.
                strbefNyuSouko = datNyuHead.NYUSOUKO_CD

                '現在のデータが最終レコードなら
                If improw = m_ImpTbl.Rows.Count - 1 Then
                    'ヘッダ情報をリストに追加
                    m_ImpDenpyoLst.Add(datNyuHead)
                    '件数をインクリメント
                    m_SyoriCnt.WriteCntDen += 1
                End If

                ''処理中は他の操作を行わせない為の制御！
                PI_frmSyori.ShowProgress(enmStepNo.MakeNyuLst, improw + 1, m_ImpTbl.Rows.Count)
                '画面の更新と描画を行う
                Application.DoEvents()
                'キャンセルボタンが押下された場合
                If PI_frmSyori.CancelClicked = True Then
                    '処理中止
                    MakeNyuLst = C_ERR_CANCEL_OPERATION
                    ' Cancel is polled after each row; the partly built list goes unused because
                    ' DataImport stops on this code.
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try

                End If

            Next
            '正常終了
            MakeNyuLst = C_NORMAL_END
        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStack As New StackTrace()

            PO_ErrMsg = ex.Message & ControlChars.CrLf _
                                   & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.ReflectedType.ToString() & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' ヘッダインサート用データセットを作成
    ''' </summary>
    ''' <param name="PI_ImpRow">インポート行</param>
    ''' <param name="PO_HdStruct">作成済みヘッダデータ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納場所</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetHdStruct(ByVal PI_ImpRow As DataRow, ByRef PO_HdStruct As CLS_D41_Nsk.gtypNskHd, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "SetHdStruct"
        SetHdStruct = C_ERR
        Dim HasErr As Integer

        Dim intTanListIdx As Int32 = -1

        Dim strDen_Ymd As String


        'ヘッダ情報の作成
        Try

            'エラーメッセージの初期化
            PO_ErrMsg = ""

            '構造体の初期化
            PO_HdStruct.Initialize()

            '会社コード
            PO_HdStruct.KAISYA_CD = gstrKaiCd

            '決算日をSetする
            HasErr = FK01_CalcKessanYmd(PI_ImpRow.Item("DEN_YMD"), PO_HdStruct.SETL_YMD)
            ' The settlement date is derived from the slip date by FK01_CalcKessanYmd; its -100
            ' result gets a specific message about dates older than the earliest registered
            ' period, and any other failure also ends the header build.
            If HasErr <> C_OK Then
                If HasErr = -100 Then
                    PO_ErrMsg = "登録されている販売年度情報の最古の決算期より古い日付を" & ControlChars.CrLf & "入出庫日に入力することはできません。"
                End If
                Exit Try
            End If
            strDen_Ymd = PI_ImpRow.Item("DEN_YMD")

            '月度末日をSetする
            FK01_CalcMonSimYmd(strDen_Ymd, PO_HdStruct.MON_SIMYMD)

            '伝票日付をSetする
            PO_HdStruct.DEN_YMD = PI_ImpRow.Item("DEN_YMD") '※設定

            '伝票区分(711:入庫戻リ)
            PO_HdStruct.DENKU_CD = "711"

            '入庫倉庫コード
            PO_HdStruct.NYUSOUKO_CD = PI_ImpRow.Item("NYUSOUKO_CD") '※設定

            '出庫倉庫コード(入庫なのでない)
            PO_HdStruct.SYUSOUKO_CD = ""

            '----------------------------
            '担当者関連処理(ヘッダレベルで取得)
            '----------------------------
            '担当者コードに入力担当者をセットしておく
            PO_HdStruct.TAN_CD = gstrInpMan

            '部課、事業所コードをセットしておく
            Select Case AddToTanLst(PO_HdStruct.TAN_CD, intTanListIdx, PO_ErrMsg)
                ' Department and office codes come from the staff cache entry for gstrInpMan, who
                ' is also set as the slip's staff member, so every slip in one import carries the
                ' same values.
                Case C_OK
                    PO_HdStruct.BUKA_CD = m_TanLst(intTanListIdx).BUKA_CD
                    PO_HdStruct.JIGYOU_CD = m_TanLst(intTanListIdx).JIGYOU_CD
                Case 15 '担当者が存在しない場合はシステムエラー扱い(ここにいくことはないはず
                    PO_ErrMsg = "システムエラーです。担当者コード＝'" & PO_HdStruct.TAN_CD & "'が担当者マスタに存在しません。"
                    Exit Try
                Case Else
                    Exit Try
            End Select

            '摘用コード
            PO_HdStruct.TEKI_CD = ""

            '[摘用１]
            PO_HdStruct.TEKI_NM1 = "入庫ｲﾝﾎﾟｰﾄより作成"

            '[摘用２]
            PO_HdStruct.TEKI_NM2 = "" '入力なし

            '確定区分
            PO_HdStruct.DENH_FL = denhFl.Mikakutei

            '入力担当者
            PO_HdStruct.INPMAN = gstrInpMan

            ' Every header built here gets import flag 1, the unconfirmed state denhFl.Mikakutei
            ' and KousinSiji Add, and the detail lines below are marked Add as well.
            PO_HdStruct.IMPORT_FL = 1

            PO_HdStruct.KousinSiji = CLS_D41_Nsk.enmKouSiji.Add

            '正常終了
            SetHdStruct = C_NORMAL_END

        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStack As New StackTrace()

            PO_ErrMsg = ex.Message & ControlChars.CrLf _
                                   & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.ReflectedType.ToString() & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' 明細インサート用データセットを作成
    ''' </summary>
    ''' <param name="PI_ImpRow">インポート行</param>
    ''' <param name="PI_nLineNo">行番号</param>
    ''' <param name="PO_BdStruct">作成済み明細データ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納場所</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetBdStruct(ByVal PI_ImpRow As DataRow, ByVal PI_nLineNo As Integer, ByRef PO_BdStruct As CLS_D41_Nsk.gtypNskBd, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "SetBdStruct"
        SetBdStruct = C_ERR


        '例外が発生した時の処理
        Try

            'エラーメッセージの初期化
            PO_ErrMsg = ""

            '構造体の初期化
            PO_BdStruct.Initialize()


            PO_BdStruct.DelChk = False  '削除チェックはなし

            '行番号
            PO_BdStruct.MEI_SEQ = PI_nLineNo

            '行番号
            PO_BdStruct.LINE_NO = PI_nLineNo

            '入庫伝票区分をSet
            PO_BdStruct.DENKU_CD = "711"

            ' Product name, specification (NM2) and unit name come from the product cache through
            ' the row's HinLstIdx. Rows reaching this point always have a valid index, because a
            ' blank or unknown product code put a message in m_ImpErrLst and DataImport stopped
            ' before MakeNyuLst.
            PO_BdStruct.HIN_CD = PI_ImpRow.Item("HIN_CD")
            PO_BdStruct.HIN_NM1 = m_HinLst(PI_ImpRow.Item("HinLstIdx")).HinMst.NM1.Trim
            PO_BdStruct.KIKAKU = m_HinLst(PI_ImpRow.Item("HinLstIdx")).HinMst.NM2.Trim

            '寸法1
            PO_BdStruct.SUNPOU_1 = PI_ImpRow.Item("SUNPOU_1")
            '寸法2
            PO_BdStruct.SUNPOU_2 = PI_ImpRow.Item("SUNPOU_2")
            '寸法3
            PO_BdStruct.SUNPOU_3 = PI_ImpRow.Item("SUNPOU_3")
            '長さ(寸法4)
            PO_BdStruct.SUNPOU_4 = PI_ImpRow.Item("SUNPOU_4")

            '数量単位名
            PO_BdStruct.SUR_TANI_NM = m_HinLst(PI_ImpRow.Item("HinLstIdx")).HinMst.SUR_TANI_NM.Trim

            'ロットNo.
            PO_BdStruct.LOT_NO = PI_ImpRow.Item("LOT_NO")
            'ミルシートNo
            PO_BdStruct.MILL_NO = PI_ImpRow.Item("MILL_NO")
            '備考
            PO_BdStruct.BIKOU = PI_ImpRow.Item("BIKOU")

            '員数
            PO_BdStruct.INSU = PI_ImpRow.Item("INSU")
            '重量
            PO_BdStruct.JUR = PI_ImpRow.Item("JUR")

            '原単価区分
            PO_BdStruct.G_TANKA_KBN = PI_ImpRow.Item("G_TANKA_KBN")
            '原単価区分によってsurの値を変更
            If PO_BdStruct.G_TANKA_KBN = "K" Then
                '重量の場合
                PO_BdStruct.SUR = PO_BdStruct.JUR
            Else
                ' Any basis other than K, which after validation can only be P, uses quantity as
                ' SUR, the multiplier for the amount below.
                PO_BdStruct.SUR = PO_BdStruct.INSU
            End If

            '単価
            PO_BdStruct.TANKA = PI_ImpRow.Item("TANKA")

            '1行毎の再計算を行う
            AutoCalc_Kin(PO_BdStruct.G_TANKA_KBN, PO_BdStruct.INSU, PO_BdStruct.JUR, PO_BdStruct.TANKA, m_HinLst(PI_ImpRow.Item("HinLstIdx")).HinMst.KNG_HSU_FL, PO_BdStruct.KIN, PO_ErrMsg)

            '金額チェック
            If PO_BdStruct.KIN < -999999999D OrElse PO_BdStruct.KIN > 9999999999D Then
                PO_ErrMsg = PO_ErrMsg
                Exit Try
            End If
            ' KIN is recomputed as SUR times TANKA rounded to 0 places with the product's flag, on
            ' the same basis AutoCalc_Kin used because SUR follows the K/P choice. Both results
            ' must stay within -999999999 to 9999999999, or the line fails with C_ERR and whatever
            ' message AutoCalc_Kin left.
            PO_BdStruct.KIN = COM07_RoundDecimal(PO_BdStruct.SUR * PO_BdStruct.TANKA, 0, CType(m_HinLst(PI_ImpRow.Item("HinLstIdx")).HinMst.KNG_HSU_FL, Com07_RoundKbn), False)

            '金額チェック
            If PO_BdStruct.KIN < -999999999D OrElse PO_BdStruct.KIN > 9999999999D Then
                PO_ErrMsg = PO_ErrMsg
                Exit Try
            End If

            '税抜き金額
            PO_BdStruct.ZEIOFF = PO_BdStruct.KIN
            '税抜き金額
            PO_BdStruct.ZEIOFF_NOT_ROUND = PO_BdStruct.KIN

            ' No tax is calculated, so both pre-tax amounts equal KIN. The unit price not entered
            ' is derived: under K the weight price is TANKA and the quantity price is ZEIOFF /
            ' INSU, and under P the reverse applies with ZEIOFF / JUR. For K with weight 20, price
            ' 100 and quantity 4, KIN is 2000, the quantity price 500 and the weight price 100. A
            ' zero divisor gives 0 instead of a division error, and the derived price is rounded
            ' to 8 places with Com07_RoundKbn.UpDown.
            If PO_BdStruct.G_TANKA_KBN = "K" Then
                If PO_BdStruct.INSU = 0 Then
                    PO_BdStruct.SUR_TANKA_ZEIOFF = 0
                Else
                    PO_BdStruct.SUR_TANKA_ZEIOFF = CDec(PO_BdStruct.ZEIOFF / PO_BdStruct.INSU)
                End If
                PO_BdStruct.SUR_TANKA_ZEIOFF = COM07_RoundDecimal(PO_BdStruct.SUR_TANKA_ZEIOFF, 8, Com07_RoundKbn.UpDown, False)
                PO_BdStruct.JUR_TANKA_ZEIOFF = PO_BdStruct.TANKA
            Else
                PO_BdStruct.SUR_TANKA_ZEIOFF = PO_BdStruct.TANKA
                If PO_BdStruct.JUR = 0 Then
                    PO_BdStruct.JUR_TANKA_ZEIOFF = 0
                Else
                    PO_BdStruct.JUR_TANKA_ZEIOFF = CDec(PO_BdStruct.ZEIOFF / PO_BdStruct.JUR)
                End If

                PO_BdStruct.JUR_TANKA_ZEIOFF = COM07_RoundDecimal(PO_BdStruct.JUR_TANKA_ZEIOFF, 8, Com07_RoundKbn.UpDown, False)
            End If

            '入力担当者
            PO_BdStruct.INPMAN = gstrInpMan

            'ＬＯＴ管理区分
            PO_BdStruct.Hin_LOT_FL = genmLotFl.LOT

            '更新時指示は有り
            PO_BdStruct.KousinSiji = CLS_D41_Nsk.enmKouSiji.Add

            '正常終了
            SetBdStruct = C_NORMAL_END



        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStack As New StackTrace()

            PO_ErrMsg = ex.Message & ControlChars.CrLf _
                                   & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.ReflectedType.ToString() & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.Name
        End Try
    End Function
    ''' <summary>
    ''' 受渡しリストから入庫データを作成
    ''' </summary>
    ''' <param name="PI_frmSyori">処理中画面インスタンス</param>
    ''' <param name="PI_MntYmd">操作年月日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納場所</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function InsertNYUDataFromList(ByRef PI_frmSyori As FRM_COM09_001, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "InsertNYUDataFromList"
        InsertNYUDataFromList = C_ERR

        '例外が発生した時の処理
        Try
            '事前処理
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' Progress here counts slips, not file lines.
            PI_frmSyori.ShowProgress(enmStepNo.InsertNyu, 0, m_ImpDenpyoLst.Count)

            Dim HasErr As Integer
            For improw As Int32 = 0 To m_ImpDenpyoLst.Count - 1
                ' Each slip is inserted inside the transaction DataImport opened, and the first
                ' failure stops the loop. -100 and -150 pass up unchanged and any other non-OK
                ' code becomes C_ERR, after which DataImport rolls back every slip inserted so
                ' far.
                HasErr = g_clsNYU.InsertOneDenpyo(m_ImpDenpyoLst(improw), PI_MntYmd, False, PO_ErrMsg, "")
                Select Case HasErr
                    Case -150, -100
                        InsertNYUDataFromList = HasErr
                        Exit Try
                    Case C_OK

                    Case Else
                        Exit Try
                End Select


                ' Progress and cancel are checked after each inserted slip; a cancel after some
                ' slips were inserted still undoes them, because Commit happens only after this
                ' method returns normally.
                PI_frmSyori.ShowProgress(enmStepNo.InsertNyu, improw + 1, m_ImpDenpyoLst.Count)
                '画面の更新と描画を行う
                Application.DoEvents()
                'キャンセルボタンが押下された場合
                If PI_frmSyori.CancelClicked = True Then
                    '処理中止
                    InsertNYUDataFromList = C_ERR_CANCEL_OPERATION
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try

                End If
            Next

            '正常終了
            InsertNYUDataFromList = C_NORMAL_END

        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStack As New StackTrace()

            PO_ErrMsg = ex.Message & ControlChars.CrLf _
                                   & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.ReflectedType.ToString() & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.Name
        End Try
    End Function

    ''' <summary>
    ''' Groups messages by 1-based file line: the first message for a line creates an entry with a
    ''' new list, and later ones are appended to it. typImpErr is a Structure, so m_ImpErrLst(i)
    ''' returns a copy, but the copy shares the same List(Of String), so the Add on an existing
    ''' entry is kept. Entries appear in the order lines first failed, which is file order.
    ''' </summary>
    Private Sub AddToImpErrLst(ByVal PI_LineNo As Int32, ByVal PI_ErrMsg As String)
        Const THIS_METHOD_NAME As String = "AddToImpErrLst"

        Dim datImpErr As typImpErr

        Dim intLstIdx As Int32 = -1
        For i As Int32 = 0 To m_ImpErrLst.Count - 1
            If m_ImpErrLst(i).LineNo = PI_LineNo Then
                intLstIdx = i
                Exit For
            End If
        Next

        If intLstIdx = -1 Then
            datImpErr.Initialize()
            datImpErr.LineNo = PI_LineNo
            datImpErr.Errors.Add(PI_ErrMsg)
            m_ImpErrLst.Add(datImpErr)
        Else
            m_ImpErrLst(intLstIdx).Errors.Add(PI_ErrMsg)
        End If

    End Sub
    ''' <summary>
    ''' Same grouping as AddToImpErrLst, but into m_ImpWrnLst, whose entries DataImport writes to
    ''' the log after a successful commit.
    ''' </summary>
    Private Sub AddToImpWrnLst(ByVal PI_LineNo As Int32, ByVal PI_WrnMsg As String)
        Const THIS_METHOD_NAME As String = "AddToImpWrnLst"

        Dim datImpErr As typImpErr

        Dim intLstIdx As Int32 = -1
        For i As Int32 = 0 To m_ImpWrnLst.Count - 1
            If m_ImpWrnLst(i).LineNo = PI_LineNo Then
                intLstIdx = i
                Exit For
            End If
        Next

        If intLstIdx = -1 Then
            datImpErr.Initialize()
            datImpErr.LineNo = PI_LineNo
            datImpErr.Errors.Add(PI_WrnMsg)
            m_ImpWrnLst.Add(datImpErr)
        Else
            m_ImpWrnLst(intLstIdx).Errors.Add(PI_WrnMsg)
        End If

    End Sub
    ''' <summary>
    ''' Writes each grouped entry as a blank line, a header such as &lt;12行目&gt;, then one line per
    ''' message prefixed with ・, overwriting any existing file in the system default encoding.
    ''' Returns C_NORMAL_END on success; any exception is swallowed and C_ERR is returned, which
    ''' DataImport turns into a message saying the log could not be created.
    ''' </summary>
    Private Function MakeErrLogFile(ByVal PI_ErrLst As List(Of typImpErr), ByVal PI_ErrLogFullPath As String) As Int32
        Const THIS_METHOD_NAME As String = "MakeErrLogFile"
        MakeErrLogFile = C_ERR

        'ファイルの宣言
        Dim objErrLog As StreamWriter = Nothing

        Try

            'ファイルOpen
            objErrLog = My.Computer.FileSystem.OpenTextFileWriter(PI_ErrLogFullPath, False, System.Text.Encoding.Default)

            For i As Int32 = 0 To PI_ErrLst.Count - 1
                objErrLog.WriteLine("")
                objErrLog.WriteLine("<" & CStr(PI_ErrLst(i).LineNo) & "行目>")
                With PI_ErrLst(i)
                    For ir As Int32 = 0 To .Errors.Count - 1
                        objErrLog.WriteLine("・" & .Errors(ir))
                    Next
                End With
            Next

            MakeErrLogFile = C_NORMAL_END

            Exit Try

        Catch ex As Exception

        Finally
            Try
                'ファイルClose
                If objErrLog IsNot Nothing Then
                    objErrLog.Close()
                    objErrLog = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function
    ''' <summary>
    ''' Counts the characters after the first period and compares the count with the limit for the
    ''' named field: TANKA, INSU and JUR use the gKeta display settings, and the SUNPOU fields allow
    ''' 2. For 12.345 the period is at index 2, three digits follow, and a dimension fails; 1.50
    ''' counts as two digits even though the trailing zero adds nothing.
    ''' </summary>
    Private Function CheckDecimalPointValue(ByVal PI_chkVal As String, ByVal PI_KoumokuNm As String, ByVal PI_Row As Integer, ByVal PI_HinCd As String, ByRef PO_ErrMsg As String) As Integer
        Const THIS_METHOD_NAME As String = "CheckDecimalPointValue"
        Dim intResult As Integer = C_ERR
        Dim dotIndex As Integer = 0
        Dim strbld As New System.Text.StringBuilder()
        Dim decimalDigits As Decimal
        Try
            dotIndex = PI_chkVal.IndexOf(".")
            If dotIndex = -1 Then
                decimalDigits = 0
            ElseIf dotIndex > -1 Then
                Dim fractionText As String = PI_chkVal.Substring(dotIndex + 1)
                decimalDigits = fractionText.Length
            End If
            ' Callers pass the 0-based array index as PI_Row, so PI_Row + 1 matches the line
            ' numbers used elsewhere. A failure records a row message and returns -50, a field
            ' name not listed passes, and C_ERR comes only from the exception path.
            Select Case PI_KoumokuNm
                Case "TANKA"
                    If decimalDigits > gKetaTANKA_SYOSU_DISP Then
                        AddToImpErrLst(PI_Row + 1, "商品コードﾞ「" & PI_HinCd & "」は単価が小数点以下" & gKetaTANKA_SYOSU_DISP & "桁を超えているため、インポートできません。")
                        Return -50
                    End If
                Case "INSU"
                    If decimalDigits > gKetaSUR_SYOSU_DISP Then
                        AddToImpErrLst(PI_Row + 1, "商品コードﾞ「" & PI_HinCd & "」は員数が小数点以下" & gKetaSUR_SYOSU_DISP & "桁を超えているため、インポートできません。")
                        Return -50
                    End If
                Case "JUR"
                    If decimalDigits > gKetaJUR_SYOSU_DISP Then
                        AddToImpErrLst(PI_Row + 1, "商品コードﾞ「" & PI_HinCd & "」は重量が小数点以下" & gKetaJUR_SYOSU_DISP & "桁を超えているため、インポートできません。")
                        Return -50
                    End If
                Case "SUNPOU_1"
                    If decimalDigits > 2 Then
                        '小数点ケタ数超過
                        AddToImpErrLst(PI_Row + 1, "商品コードﾞ「" & PI_HinCd & "」は寸法１が" & CStr(999999.99) & "を超えているため、取込できません。")
                        Return -50
                    End If
                Case "SUNPOU_2"
                    If decimalDigits > 2 Then
                        '小数点ケタ数超過
                        AddToImpErrLst(PI_Row + 1, "商品コードﾞ「" & PI_HinCd & "」は寸法２が" & CStr(999999.99) & "を超えているため、取込できません。")
                        Return -50
                    End If
                Case "SUNPOU_3"
                    If decimalDigits > 2 Then
                        '小数点ケタ数超過
                        AddToImpErrLst(PI_Row + 1, "商品コードﾞ「" & PI_HinCd & "」は寸法３が" & CStr(999999.99) & "を超えているため、取込できません。")
                        Return -50
                    End If
                Case "SUNPOU_4"
                    If decimalDigits > 2 Then
                        '小数点ケタ数超過
                        AddToImpErrLst(PI_Row + 1, "商品コードﾞ「" & PI_HinCd & "」は長さが" & CStr(999999.99) & "を超えているため、取込できません。")
                        Return -50
                    End If
            End Select
            Return C_OK
        Catch ex As Exception
            Dim objstack As New StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf _
                                 & ControlChars.CrLf _
                                 & objstack.GetFrame(0).GetMethod.ReflectedType.ToString() & ControlChars.CrLf _
                                 & objstack.GetFrame(0).GetMethod.Name
        End Try
        Return intResult
    End Function


    ''' <summary>
    ''' 金額の自動計算を行う
    ''' </summary>
    ''' <param name="PI_TankaKbn">原単価区分</param>
    ''' <param name="PI_Insu">員数</param>
    ''' <param name="PI_Jur">重量</param>
    ''' <param name="PI_Tanka">単価</param>
    ''' <param name="PI_KngHsuFl">金額端数処理設定(genmKngHsuFl)</param>
    ''' <param name="PO_Kin">金額</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>　0:正常</returns>
    ''' <remarks></remarks>
    Public Function AutoCalc_Kin(ByVal PI_TankaKbn As String, ByVal PI_Insu As Decimal, _
                                 ByVal PI_Jur As Decimal, _
                                 ByVal PI_Tanka As Decimal, _
                                 ByVal PI_KngHsuFl As genmKngHsuFl, ByRef PO_Kin As Decimal, ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "AutoCalc_Kin"
        AutoCalc_Kin = C_ERR

        '金額オーバーフローフラグ
        Dim blnOverflowFlg As Boolean = False
        '金額計算用
        Dim decKin As Decimal

        '例外が発生した時の処理
        Try
            ' K prices by weight and every other basis by quantity, and the product is rounded to
            ' whole units with the given flag. A result outside -999999999 to 9999999999, or an
            ' OverflowException from the Decimal multiplication, sets the overflow flag.
            If PI_TankaKbn = "K" Then
                decKin = COM07_RoundDecimal(PI_Jur * PI_Tanka, 0, CType(PI_KngHsuFl, Com07_RoundKbn), True)
            Else
                decKin = COM07_RoundDecimal(PI_Insu * PI_Tanka, 0, CType(PI_KngHsuFl, Com07_RoundKbn), True)
            End If

            ''金額チェック
            If decKin < -999999999D OrElse decKin > 9999999999D Then
                'オーバーフロー
                blnOverflowFlg = True
                Exit Try
            End If

            AutoCalc_Kin = C_OK

            Exit Try
        Catch ex As OverflowException
            blnOverflowFlg = True
        Catch ex As Exception
            '例外が発生した時の処理
            Dim objStack As New StackTrace()

            PO_ErrMsg = ex.Message & ControlChars.CrLf _
                                   & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.ReflectedType.ToString() & ControlChars.CrLf _
                                   & objStack.GetFrame(0).GetMethod.Name
        Finally
            ' On overflow the amount is forced to 0 and a user-facing message replaces PO_ErrMsg.
            ' PO_Kin is assigned after the Try on every path, so callers get either the rounded
            ' amount or 0, and only the in-range path returns C_OK.
            If blnOverflowFlg Then
                decKin = 0
                PO_ErrMsg = "金額の自動計算でオーバーフローしました。" & vbCrLf & "員数、重量、単価を確認して下さい。"
            End If
        End Try

        '計算金額を再計算用変数に設定
        PO_Kin = decKin

    End Function

#Region "構造体"
    ''' <summary>
    ''' メッセージ格納用構造体
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typImpErr
        ''' <summary>行番号</summary>
        Dim LineNo As Int32
        ''' <summary>エラーメッセージリスト</summary>
        Dim Errors As List(Of String)

        ''' <summary>
        ''' 初期化
        ''' </summary>
        Public Sub Initialize()
            ' Errors must be created here, because a new typImpErr has no list and AddToImpErrLst
            ' adds to it right after Initialize.
            LineNo = 0
            Errors = New List(Of String)
            Errors.Clear()
        End Sub
    End Structure

    ''' <summary>商品数量</summary>
    ''' <remarks>データ取込画面の明細行データを格納する構造体</remarks>
    Private Structure typImpData
        Dim DEN_YMD As String
        Dim NYUSOUKO_CD As String
        Dim HIN_CD As String
        Dim SUNPOU_1 As Decimal
        Dim SUNPOU_2 As Decimal
        Dim SUNPOU_3 As Decimal
        Dim SUNPOU_4 As Decimal
        Dim LOT_NO As String
        Dim BIKOU As String
        Dim MILL_NO As String
        Dim G_TANKA_KBN As String
        Dim INSU As Decimal
        Dim JUR As Decimal
        Dim TANKA As Decimal
        ''' <summary>
        ''' RowIdxInTxtFile is the 1-based line number in the file.
        ''' </summary>
        Dim RowIdxInTxtFile As Int32
        Dim SoukoLstIdx As Integer
        Dim HinLstIdx As Integer

        ''' <summary>初期化処理</summary>
        Public Sub Initialize()
            DEN_YMD = ""
            NYUSOUKO_CD = "" '倉庫コード
            HIN_CD = "" '商品コード
            SUNPOU_1 = 0
            SUNPOU_2 = 0
            SUNPOU_3 = 0
            SUNPOU_4 = 0
            LOT_NO = "" 'ロットNo.
            BIKOU = "" '備考
            MILL_NO = "" 'ミルシートNo.
            ' P is the default price basis, and a row keeps it when the file gives an invalid one.
            G_TANKA_KBN = "P"
            INSU = 0
            JUR = 0
            TANKA = 0
            RowIdxInTxtFile = 0
            ' -1 means no warehouse or product has been resolved for this row.
            SoukoLstIdx = -1
            HinLstIdx = -1
        End Sub

    End Structure
    ''' <summary>
    ''' 倉庫情報を格納する構造体
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typSouko
        ''' <summary>倉庫コード</summary>
        Dim SOUKO_CD As String
        ''' <summary>倉庫マスタ構造体</summary>
        Dim SoukoMst As CLS_M50_Souko.gtypSouko

        ''' <summary>初期化処理</summary>
        Public Sub Initialize()
            SOUKO_CD = "" '倉庫コード
            SoukoMst = Nothing
            SoukoMst.Initialize()
        End Sub
    End Structure

    ''' <summary>
    ''' 品名情報を格納する構造体
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typHin
        ''' <summary>品名コード</summary>
        Dim HIN_CD As String
        ''' <summary>品名マスタ構造体</summary>
        Dim HinMst As CLS_M52_Hin.gtypHin

        ''' <summary>初期処理</summary>
        Public Sub Initialize()
            HIN_CD = ""
            HinMst = Nothing
            HinMst.Initialize(False)
        End Sub
    End Structure

    ''' <summary>
    ''' ヘッダ情報の金額や行数の合計
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure typBdTotal
        Dim LineCnt As Int32
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal

        ''' <summary>初期化処理</summary>
        Public Sub Initialize()
            LineCnt = 0
            KIN = 0
            ZEIOFF = 0
            ZEI = 0
        End Sub
    End Structure

#End Region

#Region "構造体メンバ用列挙型"
    Private Enum ImpColIdx
        ''' <summary>
        ''' Field positions of the tab-separated data lines. There is no field for SUNPOU_3, so
        ''' position 5 is SUNPOU_4 (length). ColCount follows Imp_TANKA = 12 and is therefore 13,
        ''' the minimum number of fields per line.
        ''' </summary>
        Imp_DEN_YMD = 0
        Imp_NYUSOUKO_CD = 1
        Imp_HIN_CD = 2
        Imp_SUNPOU_1 = 3
        Imp_SUNPOU_2 = 4
        Imp_SUNPOU_4 = 5
        Imp_LOT_NO = 6
        Imp_BIKOU = 7
        Imp_MILL_NO = 8
        Imp_INSU = 9
        Imp_JUR = 10
        Imp_G_TANKA_KBN = 11
        Imp_TANKA = 12
        ColCount
    End Enum
    Private Enum PosStd
        SikibetuChr_Start = 1
        SikibetuChr_Length = 2
        NeedLength = 1
    End Enum
#End Region
    Private Enum enmStepNo
        ''' <summary>
        ''' Step indexes for ShowProgress, in the same order as the three captions given to the
        ''' progress dialog in DataImport.
        ''' </summary>
        ReadTxt
        MakeNyuLst
        InsertNyu
    End Enum
End Module
