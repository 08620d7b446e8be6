' Imports quote slips from a delimited text file into the database, and separately bulk-deletes
' quote slips. DataImportMit runs three stages in a fixed order. ReadImportDataToList turns each
' line into a row of the "MitImp" table and gives every row an IMP_KEY that groups lines into one
' quote. MakeEstLst builds one header structure per key, with its body, total and tax lines, using
' SetMitStructForAdd, the SetMitBdStructForAdd variants and UpdateMitStruct. InsertEstDataFromList
' writes the surviving headers inside a single transaction. The stages share the module-level
' dataset, error lists, header list and counters, which DataImportMit resets first, so a stage
' cannot be called on its own. DataDeleteEst fetches the target quotes and deletes them one by one
' in a transaction that is rolled back on failure or cancel.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports ProjLornefen.ComFunc.mdlComFunc
Imports ProjLornefen.[MyClass].MySpread
Imports ProjLornefen.FKCtl.mdlFKCtl
Imports ProjLornefen.FKCtl.Ctl_GcColorCombo
Imports ProjLornefen.FKCtl.Ctl_FpSpread
Imports MiteRio.MDL_C22_Main
Imports MiteRio.MDL_C22_001
Imports MiteRio.FKDef
Imports MiteRio.FK02
Imports MiteRio.FK07
Imports System.Text
Imports System.IO

Module MDL_C22_002
    ''' <summary>
    ''' Scratch message entry reused for every notice pushed to g_Errmsg; it is re-initialized
    ''' before each use so text from an earlier notice is not carried into the next one.
    ''' </summary>
    Private m_OneErrMsg As gtypErrMsg
    ''' <summary>
    ''' Running counters for one import. ReadCnt is raised once per distinct IMP_KEY in MakeEstLst
    ''' and WriteCnt once per inserted quote; the caller receives them only after a successful
    ''' commit.
    ''' </summary>
    Private m_SyoriCnt As gtypSyoriCnt

    ''' <summary>
    ''' Holds the raw source lines of rejected quotes, with the file's header line first when there
    ''' is one; MakeErrImportFile writes these out so they can be imported again.
    ''' </summary>
    Private m_ImpDataErrLst As New List(Of MDL_C22_001.typImpErr) '取込データのエラー（チェック・カウントなど）
    ''' <summary>
    ''' IMP_KEYs of rows flagged during reading; MakeEstLst skips every quote whose key is in this
    ''' list, and the same key may appear once per bad row.
    ''' </summary>
    Private m_ImpDataErrLst_Den As New List(Of MDL_C22_001.typImpErr_Den)
    ''' <summary>
    ''' Headers that passed every check; InsertEstDataFromList inserts only these.
    ''' </summary>
    Private m_MitHdLst As New List(Of CLS_D01_Mit.gtypMitHd)  '登録用見積ヘッダーリスト

    ''' <summary>
    ''' Errors feed the error log file. Warnings are kept apart and are merged behind the errors
    ''' only after a successful commit.
    ''' </summary>
    Private m_ImpErrLst As New List(Of MDL_C22_001.typImpErr) 'エラー出力用リスト
    Private m_ImpWrnLst As New List(Of MDL_C22_001.typImpErr) '警告出力用リスト

    ''' <summary>
    ''' Recreated at the start of each import; ReadImportDataToList adds the "MitImp" table to it
    ''' only when reading completes.
    ''' </summary>
    Private m_ds_ImpMit As DataSet = Nothing         'インポートされたデータを格納する入れ物

    '----------------------------------------------------------------------------------------------------------
    '   機能：取込データファイルから見積伝票を登録する
    '   (HB用を見積B(C02)からコピー_12/04/24)
    ' 返り値：0:正常　-255:例外エラー  100:取消  100未満:エラー
    '----------------------------------------------------------------------------------------------------------
    Public Function DataImportMit(ByVal PI_OwnerForm As Form, _
                                   ByVal PI_FullPath As String, _
                                   ByVal PI_IsIncludeHeader As Boolean, _
                                   ByVal PI_ErrLogFullPath As String, _
                                   ByVal PI_ErrImportFullPath As String, _
                                   ByVal PI_JikkouLogFullPath As String, _
                                   ByVal PI_CaractorCode As enmCharactorCode, _
                                   ByVal PI_Separator As Char, _
                                   ByRef PO_SyoriCnt As gtypSyoriCnt, _
                                   ByRef PO_ErrMsg As String, _
                                   ByRef PO_SaiWrnMsg As String) As Integer

        ' Starts at -255 so every Exit Try that sets nothing else reports a general failure. Other
        ' results are 0 (committed), 10 (committed with warnings), -50 (data errors were logged),
        ' 100 (cancelled), and -150 or -100 passed up from the insert stage.
        Dim wkReturn As Integer = -255

        Dim RtRef As Integer
        Dim RtAdd As Integer

        Dim blnTransaction As Boolean = False '登録処理でのトランザクション
        Dim frmSyori As FRM_COM09_001 = Nothing '処理中フォーム
        Dim sw As System.IO.StreamWriter = Nothing
        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""
            ' Outputs and all module-level state are reset here, so a second import in the same
            ' session does not see the previous run's errors, rows or counts.
            PO_SyoriCnt.Initialize()
            m_SyoriCnt.Initialize()
            If m_ds_ImpMit IsNot Nothing Then
                m_ds_ImpMit.Dispose()
                m_ds_ImpMit = Nothing
            End If
            m_ds_ImpMit = New DataSet()
            m_ImpErrLst.Clear()
            m_ImpWrnLst.Clear()
            m_ImpDataErrLst_Den.Clear()
            Call g_Errmsg.Clear()

            '課税区分が「免税」の商品コードを取得
            RtRef = FK02_Search_Hin(gunyZEI_CD, False, FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
            ' A result of 0 means the tax item was found, and its type code is kept for the tax
            ' lines that UpdateMitStruct adds. A positive (not found) result continues and keeps
            ' whatever g_sHinSyuCd_Zei already held, while a negative result aborts with -255.
            If RtRef = 0 Then
                g_sHinSyuCd_Zei = gusrFK02_Hin.HIN_SYU_CD_JYU '消費税用商種コードを取得
            ElseIf RtRef < 0 Then
                Exit Try
            End If

            '------------------------------
            'チェックのために必要なマスタを読み込み
            '------------------------------
            '見積伝種の全データを読み込み
            RtRef = FK07_SetDenkuLst("C", g_DenkuAll, Nothing, PO_ErrMsg, 1, "", False)
            ' Any nonzero result from loading the slip-type master aborts. Only result 15 replaces
            ' the message; other codes keep the text that FK07_SetDenkuLst put in PO_ErrMsg.
            If RtRef <> 0 Then
                If RtRef = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbCr & vbLf & _
                                "（見積伝区マスタのデータが不足しています。）"
                End If
                Exit Try
            End If

            ' Item-definition check; it must succeed before the progress form is opened and the
            ' file is read.
            RtAdd = ChkImpKoumoku(PO_ErrMsg)
            If RtAdd <> 0 Then Exit Try

            ' The three captions correspond to stage indexes 0, 1 and 2, which
            ' ReadImportDataToList, MakeEstLst and InsertEstDataFromList pass to ShowProgress.
            frmSyori = New FRM_COM09_001(PI_OwnerForm, True, {"インポートファイルの読み込み", "登録する伝票データの内容を作成", "見積データの登録"})

            '-----------------------------
            'テキストファイルの読み込み
            '-----------------------------
            Dim sLineArray(0) As String
            ' The whole file is read into memory in one call. The utf8 setting uses code page
            ' 65001, and every other setting uses code page 932.
            If PI_CaractorCode = enmCharactorCode.utf8 Then
                sLineArray = System.IO.File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(65001))
            Else
                sLineArray = System.IO.File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(932))
            End If

            'インポートデータをデータセットへ読み込み（チェックのためにDBへは書き込まない）
            '　　　-同時に伝票明細区分により伝票と明細に分割し、見積毎のキーを生成する。
            '　　　-同時にマスタチェックおよび、第一段階のインポートデータチェックを行う
            '　　　-同時にデータ加工（消費税の削除・金額を０にする等の処理）を行う
            RtAdd = ReadImportDataToList(frmSyori, sLineArray, PI_Separator, PI_FullPath, PI_IsIncludeHeader, PO_ErrMsg)
            ' Stage one outcomes. On 0 the import continues unless no rows were read, or unless
            ' the all-or-nothing mode is on and any error was recorded. On 100 it returns as
            ' cancelled. On any other result it writes the error log if errors exist (returning
            ' -50), otherwise it returns -255.
            Select Case RtAdd
                Case 0
                    '正常終了

                    If m_ds_ImpMit.Tables("MitImp").Rows.Count = 0 Then
                        '取込データがないとき

                        If m_ImpErrLst.Count > 0 Then
                            'エラーログを出力
                            wkReturn = -50
                            ' An empty table with recorded errors means every line was rejected.
                            ' The log is written and -50 returned, and the message says whether
                            ' the log file could be created.
                            Call m_OneErrMsg.Initialize()
                            If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                        "エラーログを作成できませんでした。"
                            Else
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                        "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                            End If
                            Call g_Errmsg.Add(m_OneErrMsg)
                        End If

                        ' Reached for an empty table whether or not errors exist; with no errors
                        ' wkReturn stays -255.
                        PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                        Exit Try
                    Else
                        'インポートデータがあるとき

                        If m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                            'エラーがある場合は全件取り込まないとき

                            If m_ImpErrLst.Count > 0 Then
                                'エラーが存在するとき

                                'エラーログを出力
                                wkReturn = -50
                                ' In the all-or-nothing mode a single error, even on a row that
                                ' was otherwise readable, stops the import before anything is
                                ' built.
                                Call m_OneErrMsg.Initialize()
                                If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                                    m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                            "エラーログを作成できませんでした。"

                                Else
                                    m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                            "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                                End If
                                Call g_Errmsg.Add(m_OneErrMsg)

                                PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                                Exit Try
                            End If
                        End If
                    End If

                ' The cancel button was pressed during reading; nothing has been written, so there
                ' is nothing to undo.
                Case 100
                    '取消ボタンによる中止

                    wkReturn = 100
                    Exit Try

                Case Else
                    'エラー終了

                    If m_ImpErrLst.Count > 0 Then
                        'エラーログを出力
                        wkReturn = -50
                        ' Stage one failed outright; the errors gathered so far are still logged,
                        ' so the user sees the partial results.
                        Call m_OneErrMsg.Initialize()
                        If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                    "エラーログを作成できませんでした。"

                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        Call g_Errmsg.Add(m_OneErrMsg)
                    End If

                    'エラー終了
                    Exit Try
            End Select

            '見積伝票リストにデータを作成
            RtAdd = MakeEstLst(frmSyori, sLineArray, PI_IsIncludeHeader, PO_ErrMsg)
            ' Stage two outcomes. A 0 can still come with errors, because in the partial mode bad
            ' quotes are skipped instead of stopping the run.
            Select Case RtAdd
                Case 0
                    '作成成功

                    If m_ImpErrLst.Count > 0 Then
                        'エラーが存在するとき（すべてのエラーを抽出しているときは、見積リスト作成が正常終了していてもエラーがあるときがある）

                        'エラー件数があったときは警告レベル
                        wkReturn = -50

                        '見積伝票リスト作成時点でのエラーをログに出力
                        Call m_OneErrMsg.Initialize()
                        ' The error log is written first, in both modes, before deciding whether
                        ' to go on.
                        If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                    "エラーログを作成できませんでした。"

                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        ' In the all-or-nothing mode any error stops the run with -50, and a
                        ' notice that the import was interrupted is appended to the same message.
                        If m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                            'すべてのエラーの抽出をするとき

                            '登録中止
                            m_OneErrMsg.strErrMsg &= vbCrLf & _
                                                     "取込処理を中断します。"
                            Call g_Errmsg.Add(m_OneErrMsg)
                            Exit Try

                        Else
                            'すべてのエラーを抽出しないとき

                            Call g_Errmsg.Add(m_OneErrMsg)

                            '登録できないデータをテキストファイルに落とす
                            Call m_OneErrMsg.Initialize()
                            ' In the partial mode the source lines of skipped quotes go to a
                            ' separate file, and the import carries on with the rest.
                            If MakeErrImportFile(m_ImpDataErrLst, PI_ErrImportFullPath) <> 0 Then
                                m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを作成できませんでした。"
                            Else
                                m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを" & PI_ErrImportFullPath & " に作成しました。"
                            End If
                            Call g_Errmsg.Add(m_OneErrMsg)

                            ' Every quote was rejected, so there is nothing to insert; the run
                            ' ends with the -50 already set.
                            If m_MitHdLst.Count = 0 Then

                                PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                                Exit Try
                            End If
                        End If
                    End If

                Case 100
                    '取消ボタンによる中止

                    wkReturn = 100
                    Exit Try

                Case Else
                    'エラー終了

                    If m_ImpErrLst.Count > 0 Then
                        'エラーログを出力
                        wkReturn = -50
                        Call m_OneErrMsg.Initialize()
                        If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                    "エラーログを作成できませんでした。"

                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        Call g_Errmsg.Add(m_OneErrMsg)
                    End If

                    'エラー終了
                    Exit Try
            End Select

            'トランザクションの開始
            If gcnnMain.BeginTrans() <> 0 Then
                ' No transaction means nothing has been written yet, so the run just returns -255.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' From here on the Finally block rolls back on every exit path that has not reached
            ' Commit.
            blnTransaction = True

            'インポートデータから、見積伝票を登録する
            RtAdd = InsertEstDataFromList(frmSyori, PO_ErrMsg, PO_SaiWrnMsg)
            ' On success the earlier -50 is replaced. The result is 10 when warnings were
            ' collected and 0 otherwise.
            Select Case RtAdd
                Case 0
                    'コミット処理 
                    gcnnMain.Commit()
                    blnTransaction = False

                    ' Counts are copied out only after a commit, so a rolled-back run reports zero
                    ' to the caller.
                    PO_SyoriCnt = m_SyoriCnt
                    '取込警告があったときは警告レベル
                    If m_ImpWrnLst.Count > 0 Then
                        wkReturn = 10

                        ' The errors are put ahead of the warnings, so one log file holds both,
                        ' with errors first.
                        m_ImpWrnLst.InsertRange(0, m_ImpErrLst)
                        If MakeErrLogFile(m_ImpWrnLst, PI_ErrLogFullPath) <> 0 Then
                            PO_ErrMsg = "取込データに警告がありましたが、" & vbCrLf & _
                                        "エラーログを作成できませんでした。"
                        Else
                            PO_ErrMsg = "取込データに警告がありました。" & vbCrLf & _
                                        "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                    Else
                        wkReturn = 0
                    End If

                    Exit Try

                ' Key-conflict and lock errors (-150, -100) and cancel (100) are returned
                ' unchanged. The transaction is still open, so Finally rolls back every quote
                ' inserted so far.
                Case -150, -100, 100
                    wkReturn = RtAdd
                    Exit Try

                Case Else
                    ' Any other insert failure returns -255, and the whole batch is rolled back.
                    Exit Try
            End Select

        Catch ex As Exception
            ' Frame 0 is this method, so the message carries the module type and the method name
            ' where the exception was caught.
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            ' Rollback runs only while the flag is still set, which is every exit between
            ' BeginTrans and a successful Commit.
            If blnTransaction = True Then
                'ト ラ ン ザ ク ショ ン 処 理：
                'ト ラ ン ザ ク ショ ン の ロ ー ル バ ッ ク 
                gcnnMain.RollBack()
                blnTransaction = False
            End If
            Try
                ' The close is wrapped in its own Try so that a failure here cannot hide the
                ' result already set above.
                If frmSyori IsNot Nothing Then
                    frmSyori.Close()
                    frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If sw IsNot Nothing Then
                    sw.Close()
                    sw = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return wkReturn
    End Function

    ''' <summary>
    ''' Builds the "MitImp" table with one row per non-blank line. Each row gets its 1-based line
    ''' number in RowIdxInTxtFile and the IMP_KEY made by ReadImportDataToNewRow. Rows with data
    ''' errors are still added, but their key is listed in m_ImpDataErrLst_Den. Returns 0, 100 on
    ''' cancel, or -255 when a file-wide check or a helper fails.
    ''' </summary>
    Private Function ReadImportDataToList(ByRef PI_frmSyori As FRM_COM09_001, _
                                       ByRef PO_sLineArray() As String, _
                                       ByVal PI_Separator As Char, _
                                       ByVal PI_FullPath As String, _
                                       ByVal PI_IsIncludeHeader As Boolean, _
                                       ByRef PO_ErrMsg As String) As Integer

        Dim wkReturn As Integer = -255

        ' Index 1 skips the header line when the file has one; index 0 reads from the first line.
        Dim wkStartLineNo As Integer = 0
        Dim sArray() As String
        Dim blnErr As Boolean = False

        Dim FuncError As typImpErr_Den = Nothing

        Dim strBeforeImp_Key As String = "" '取り込み前の行の伝票No.
        Dim Koumoku_Hd As KoumokuDef = Nothing
        Dim strNewIMP_KEY As String = ""
        Try
            Call m_ImpDataErrLst.Clear()
            Call m_ImpDataErrLst_Den.Clear()

            PO_ErrMsg = ""
            If PI_IsIncludeHeader = True Then
                '1行目がヘッダーであるとき
                wkStartLineNo = 1
            Else
                wkStartLineNo = 0
            End If

            '処理件数をセット
            Call PI_frmSyori.ShowProgress(0, 0, PO_sLineArray.Length)

            ' The table stays local until the loop completes, so a cancelled or failed read leaves
            ' the dataset without a "MitImp" table.
            Dim dtTable As New DataTable("MitImp")

            'データテーブルに列を作成
            If SetData_DataTable(dtTable, PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            '------------------
            '０：エラーチェック
            '------------------
            'テキストファイルがヘッダーのみまたはデータ無しの場合
            If PO_sLineArray.Length < wkStartLineNo Then
                PO_ErrMsg = "テキストファイル内に取込可能なデータがありません。"
                Exit Try
            End If

            '改行問題チェック（一つでもＮＧがある場合はエラーにする）
            If KaigyoChk(PO_sLineArray, _
                         PI_Separator, _
                         wkStartLineNo, _
                         PO_ErrMsg) <> 0 Then
                ' The fixed message overwrites whatever KaigyoChk returned. One bad line anywhere
                ' rejects the whole file.
                PO_ErrMsg = "取込データの項目の一部で改行コードが使用されている、" & vbCrLf & _
                            "または「""」が前後どちらか一方にしかついていないため、インポートできません。" & vbCrLf & _
                             "エラー原因を取り除いて再度取込して下さい。"
                Exit Try
            End If

            '項目チェック（数はOKかどうか≒文字列が分割できたかどうか）
            If KoumokuChk(PO_sLineArray, _
                          PI_Separator, _
                          m_ImpErrLst, _
                          wkStartLineNo, _
                          PO_ErrMsg) <> 0 Then
                ' KoumokuChk checks the field counts up front. The inner loop below indexes sArray
                ' by the position of each defined item, so it relies on this check.
                Exit Try
            End If

            ' Lines that are blank or hold only whitespace are skipped but still advance the
            ' progress bar. Source line numbers are kept, so log entries match the file.
            For wkLineCnt As Integer = wkStartLineNo To PO_sLineArray.Length - 1
                If PO_sLineArray(wkLineCnt).Trim <> "" Then

                    Dim dr As DataRow = Nothing
                    dr = dtTable.NewRow()

                    ' The flag and the key are reset for every line, so an error on one line never
                    ' marks the next one.
                    blnErr = False
                    strNewIMP_KEY = ""

                    'データを１行読んで配列へ格納
                    sArray = Nothing
                    ' Split cuts on every separator character; DeleteKakomi then trims the result
                    ' to the expected shape.
                    sArray = Split(PO_sLineArray(wkLineCnt), PI_Separator)

                    '過剰データ（項目数以上のデータ）を含む場合、その部分を削除
                    If DeleteKakomi(sArray, m_ImpErrLst, wkLineCnt, PO_ErrMsg) <> 0 Then
                        ' The line is flagged but processing goes on, so later checks on the same
                        ' line can add their own errors to the log.
                        blnErr = True
                    End If

                    '行番号を追加
                    dr("RowIdxInTxtFile") = wkLineCnt + 1

                    '１行の項目数分処理を回す(※但しデータテーブル作成で行を追加しているので、objImpExcelの項目数でまわしてはいけない)
                    For wkKoumokuCnt As Integer = 0 To m_Koumoku.Koumoku_Mit.Count - 1
                        ' The loop count comes from the item definitions, not from sArray, because
                        ' the table holds extra columns that are not in the file. Koumoku_Hd is
                        ' cleared each time, so only the ID is carried.
                        Call Koumoku_Hd.Initialize()
                        Koumoku_Hd.ID = m_Koumoku.Koumoku_Mit(wkKoumokuCnt).ID
                        '項目チェック後に新しい行へ値を移す
                        '引数のblnErrはBoolean⇒trueなら代入
                        If ReadImportDataToNewRow(Koumoku_Hd, _
                                                  dr, _
                                                  sArray(wkKoumokuCnt).Trim, _
                                                  m_ImpErrLst, _
                                                  wkLineCnt, _
                                                  blnErr, _
                                                  strNewIMP_KEY, _
                                                  PO_ErrMsg) <> 0 Then
                            ' A nonzero result here is a processing failure, not a data error
                            ' (those only set blnErr), so the whole read stops.
                            Exit Try
                        End If
                    Next

                    ' マスタチェック
                    If ImportDataErrChk(dr, _
                                        m_ImpErrLst, _
                                        wkLineCnt, _
                                        blnErr, _
                                        PO_ErrMsg) <> 0 Then
                        ' The master check may also set blnErr, and it fills the list-index
                        ' columns read later.
                        Exit Try
                    End If

                    ' The key is stored only after all checks, so every row with the same key is
                    ' treated as one quote in MakeEstLst.
                    dr("IMP_KEY") = strNewIMP_KEY
                    If strBeforeImp_Key <> dr("IMP_KEY").ToString Then
                        strBeforeImp_Key = dr("IMP_KEY").ToString
                    End If

                    'エラー行があるとき、エラーファイル出力用のリストへキーを追加
                    If blnErr = True Then

                        ' Only Imp_Key is filled in the reused entry. An error on any one line
                        ' marks its whole quote, and a quote with three bad lines adds its key
                        ' three times.
                        FuncError.Imp_Key = dr("IMP_KEY").ToString
                        m_ImpDataErrLst_Den.Add(FuncError)
                    End If

                    'データテーブルに追加
                    dtTable.Rows.Add(dr)
                End If

                '処理件数をセット
                Call PI_frmSyori.ShowProgress(0, wkLineCnt + 1, PO_sLineArray.Length)

                ' DoEvents lets the progress form repaint and register a Cancel click before the
                ' check that follows.
                Application.DoEvents()

                '中止時チェック
                If PI_frmSyori.CancelClicked = True Then
                    ' Cancelling leaves the partly filled table unattached and returns 100.
                    wkReturn = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            'データセットへデータテーブルを追加
            m_ds_ImpMit.Tables.Add(dtTable)

            ' The table is attached only here, so the dataset holds exactly one "MitImp" table per
            ' successful read.
            wkReturn = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            '例外が発生した時の処理
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Return wkReturn
    End Function

    ''' <summary>
    ''' Groups the rows by IMP_KEY and builds one header per quote. At the first row of each key it
    ''' skips flagged keys, rejects quotes with more than 255 rows, and builds the header and the
    ''' body lines with running totals. It then lets UpdateMitStruct add the tax, and adds the
    ''' header to m_MitHdLst only if no line reported -50. Returns 0 even when quotes were skipped,
    ''' and -255 when the all-or-nothing mode meets an error.
    ''' </summary>
    Private Function MakeEstLst(ByRef PI_frmSyori As FRM_COM09_001, _
                                 ByRef PO_sLineArray() As String, _
                                 ByVal PI_IsIncludeHeader As Boolean, _
                                 ByRef PO_ErrMsg As String) As Integer

        Dim wkReturn As Integer = -255
        Dim RtAdd As Integer

        Dim udtHd As New CLS_D01_Mit.gtypMitHd
        Dim udtBd As New CLS_D01_Mit.gtypMitBd

        Dim strKey As String = ""
        ' Body sequence numbers start at 1 for each quote. The value left after the last body line
        ' is the next free sequence number, which UpdateMitStruct uses for tax lines.
        Dim intBodySeq As Integer = 1
        Dim dtwk As New DataTable
        Dim blnSousa As Boolean = False 'データソース操作用ブーリアン

        ' Kei_Kin and Kei_Genka total the priced lines since the last total line. Every total line
        ' takes its amounts from them.
        Dim Kei_Kin As Decimal = 0    '明細伝票~小計の金額計
        Dim Kei_Genka As Decimal = 0  '明細伝票~小計の原価計
        Dim Tyu_Kin As Decimal = 0    '明細伝票~中計の金額計
        Dim Tyu_Genka As Decimal = 0  '明細伝票~中計の原価計

        Try
            m_MitHdLst.Clear()

            PO_ErrMsg = ""

            '見積Noの少ない順にデータセットのテーブルへ書き込んでいく
            Dim drImp() As DataRow = m_ds_ImpMit.Tables("MitImp").Select(Nothing, "IMP_KEY ASC ")

            ' Sorting by IMP_KEY and copying into a schema-only clone puts each quote's rows next
            ' to each other, so a simple key-change test finds each quote. Keys A, A, B give
            ' ReadCnt 2.
            Dim strBeforeKey As String = ""
            dtwk = m_ds_ImpMit.Tables("MitImp").Clone
            For Each dr As DataRow In drImp
                '配列をテーブルに作成
                dtwk.ImportRow(dr)

                If strBeforeKey <> dr("IMP_KEY").ToString Then
                    '見積Noが違うとき
                    m_SyoriCnt.ReadCnt += 1
                    strBeforeKey = dr("IMP_KEY").ToString
                End If
            Next

            '処理件数をセット
            Call PI_frmSyori.ShowProgress(1, 0, dtwk.Rows.Count)

            ' Only the first row of each key does any work; the later rows of the same key just
            ' advance progress.
            For wkLineCnt As Integer = 0 To dtwk.Rows.Count - 1
                'IMP_KEY変わり目チェック (インポートデータはIMP_KEY順ソート済み)
                'InStr関数==文字検索のためもっと重くなる
                If dtwk.Rows(wkLineCnt)("IMP_KEY").ToString <> strKey Then

                    '今回処理するデータのキーがインポートエラーかどうか確認(エラー時はエラーログに出力済）
                    For intCnt As Integer = 0 To m_ImpDataErrLst_Den.Count - 1
                        ' For a flagged key the header line is copied once (only while the list is
                        ' still empty), and then this row's source line is copied. strKey is not
                        ' updated, so the next row of the same key fails the key-change test again
                        ' and copies its own line too. Every line of a flagged quote reaches the
                        ' reject file.
                        If dtwk.Rows(wkLineCnt)("IMP_KEY").ToString = m_ImpDataErrLst_Den(intCnt).Imp_Key Then
                            If PI_IsIncludeHeader = True Then
                                'ヘッダーがあるときは、ヘッダー行のエラーを出力(既に出力していないかどうか確認)
                                If m_ImpDataErrLst.Count = 0 Then
                                    '他の行のエラーですでに出力済ならもう出力しない
                                    AddToImpErrLst(m_ImpDataErrLst, _
                                                   1, _
                                                   PO_sLineArray(0).ToString)
                                End If

                            End If

                            'エラー時の行を出力
                            AddToImpErrLst(m_ImpDataErrLst, _
                                           dtwk.Rows(wkLineCnt)("RowIdxInTxtFile"), _
                                           PO_sLineArray(CInt(dtwk.Rows(wkLineCnt)("RowIdxInTxtFile")) - 1).ToString)

                            '次の行へ
                            GoTo NEXT_LINE
                        End If
                    Next

                    'ヘッダー部をセット
                    If SetMitStructForAdd(dtwk.Rows(wkLineCnt), udtHd, PO_ErrMsg) <> 0 Then
                        ' A header build failure is a processing error and stops the whole stage.
                        Exit Try
                    End If

                    ' Recording the key here makes the later rows of this quote skip the block
                    ' above. The sequence number and error flag restart for each quote.
                    strKey = dtwk.Rows(wkLineCnt)("IMP_KEY").ToString
                    intBodySeq = 1
                    blnSousa = False

                    ' Single quotes in the key are doubled, so a key containing an apostrophe does
                    ' not break the filter expression.
                    Dim dr() As DataRow = dtwk.Select("IMP_KEY = '" & strKey.Replace("'", "''") & "'", "")
                    ' A quote may hold at most 255 rows. With 256 rows the error is logged against
                    ' the first row's line number and no structure is built.
                    If dr.Length > 255 Then
                        'エラーファイル出力用のリストには残してあるのでそのまま残す
                        AddToImpErrLst(m_ImpErrLst, _
                                       dtwk.Rows(wkLineCnt)("RowIdxInTxtFile"), _
                                       "１伝票で２５５行を超える明細は登録できません。")

                        ' In the all-or-nothing mode the error ends the stage with -255, which
                        ' DataImportMit turns into -50 with a log.
                        If m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                            '全てのエラーを抽出する場合は読込み中止

                            Exit Try
                        Else

                            ' This loop has no Exit For, so every source line of the oversized
                            ' quote is copied for re-import.
                            For i As Integer = 0 To dtwk.Rows.Count - 1
                                If dtwk.Rows(i)("IMP_KEY").ToString = strKey Then
                                    'エラー時の行を全て出力
                                    If PI_IsIncludeHeader = True Then
                                        'ヘッダーがあるときは、ヘッダー行のエラーを出力(既に出力していないかどうか確認)
                                        If m_ImpDataErrLst.Count = 0 Then
                                            '他の行のエラーですでに出力済ならもう出力しない
                                            AddToImpErrLst(m_ImpDataErrLst, _
                                                           1, _
                                                           PO_sLineArray(0).ToString)
                                        End If
                                    End If
                                    AddToImpErrLst(m_ImpDataErrLst, _
                                                   dtwk.Rows(i)("RowIdxInTxtFile"), _
                                                   PO_sLineArray(CInt(dtwk.Rows(i)("RowIdxInTxtFile")) - 1).ToString)
                                End If
                            Next
                        End If

                    Else
                        ' The totals restart for each quote, so amounts never flow from one quote
                        ' into the next.
                        Kei_Kin = 0
                        Kei_Genka = 0
                        Tyu_Kin = 0
                        Tyu_Genka = 0

                        '先頭行から取り込み件数の間セット
                        For j As Integer = 0 To dr.Length - 1
                            '明細部をセット
                            Dim strDenKu As String = dr(j)("DENKU_CD").ToString.Trim

                            ' Lines are sorted by slip-type code. C90 and C91 are text-only lines
                            ' with zero amounts. CA1 to CA4 are total lines that take the running
                            ' totals. Every other code is a priced line that feeds the totals.
                            Select Case strDenKu
                                Case "C90", "C91"
                                    '摘要行の場合
                                    '明細部をセット
                                    RtAdd = SetMitBdStructForAdd_Tekiyou(dr(j), udtHd, udtBd, intBodySeq, PO_ErrMsg)

                                Case "CA1", "CA2", "CA3", "CA4"
                                    'データが金額の場合

                                    '明細部をセット
                                    RtAdd = SetMitBdStructForAdd_Kei(dr(j), udtHd, udtBd, intBodySeq, Kei_Kin, Kei_Genka, PO_ErrMsg)

                                    If dr(j)("DENKU_CD").ToString.Trim = "CA1" _
                                        OrElse dr(j)("DENKU_CD").ToString.Trim = "CA2" Then
                                        '小計の場合
                                        Kei_Kin = 0
                                        Kei_Genka = 0
                                    Else
                                        '中計 or 共計の時
                                        Tyu_Kin = 0
                                        Tyu_Genka = 0
                                        Kei_Kin = 0
                                        Kei_Genka = 0
                                    End If

                                Case Else
                                    '明細部をセット
                                    RtAdd = SetMitBdStructForAdd(dr(j), udtHd, udtBd, intBodySeq, PO_ErrMsg)
                                    ' The running totals are raised after the line is built, using
                                    ' the computed KIN and GENKA, and this happens even when the
                                    ' line returned -50.
                                    Kei_Kin = Kei_Kin + udtBd.KIN
                                    Tyu_Kin = Tyu_Kin + udtBd.KIN
                                    Kei_Genka = Kei_Genka + udtBd.GENKA
                                    Tyu_Genka = Tyu_Genka + udtBd.GENKA
                            End Select

                            'インポートエラー
                            If RtAdd = -50 Then
                                blnSousa = True
                            ElseIf RtAdd <> 0 Then
                                '上記以外はエラー
                                Exit Try
                            End If

                            '見積BODY構造体に追加
                            udtHd.Bd.Add(udtBd)
                            intBodySeq = intBodySeq + 1

                        Next

                        '構造体＆リストのUpdate
                        RtAdd = UpdateMitStruct(udtHd, g_TokskLst(dtwk.Rows(wkLineCnt)("TokskLstIdx")).TokskMst, intBodySeq, PO_ErrMsg)
                        If RtAdd <> 0 Then
                            Exit Try
                        End If

                        ' In the all-or-nothing mode a marked quote ends the stage. Otherwise its
                        ' source lines go to the reject list, and the header is not added to
                        ' m_MitHdLst.
                        If blnSousa = True Then
                            'インポートエラーがあるとき

                            If m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                                '全てのエラーを抽出する場合は読込み中止
                                Exit Try
                            Else
                                'エラー時の行を出力
                                For i As Integer = 0 To dtwk.Rows.Count - 1
                                    If dtwk.Rows(i)("IMP_KEY").ToString = strKey Then
                                        If PI_IsIncludeHeader = True Then
                                            'ヘッダーがあるときは、ヘッダー行のエラーを出力(既に出力していないかどうか確認)
                                            If m_ImpDataErrLst.Count = 0 Then
                                                '他の行のエラーですでに出力済ならもう出力しない
                                                AddToImpErrLst(m_ImpDataErrLst, _
                                                               1, _
                                                               PO_sLineArray(0).ToString)
                                            End If
                                        End If
                                        ' Because of the Exit For below, only the first row of the
                                        ' marked quote is copied here, unlike the oversized case,
                                        ' which copies every row.
                                        AddToImpErrLst(m_ImpDataErrLst, _
                                                       dtwk.Rows(i)("RowIdxInTxtFile"), _
                                                       PO_sLineArray(CInt(dtwk.Rows(i)("RowIdxInTxtFile")) - 1).ToString)
                                        Exit For
                                    End If
                                Next
                            End If
                        Else
                            'エラーがない 且つ エラーを起こした伝票以外を登録するとき
                            m_MitHdLst.Add(udtHd)

                        End If
                    End If

                End If

' Every row, including skipped ones, passes here to update progress and to check for cancel; a
' cancel returns 100 with the header list only partly built.
NEXT_LINE:
                '処理件数をセット
                Call PI_frmSyori.ShowProgress(1, wkLineCnt + 1, dtwk.Rows.Count)

                Application.DoEvents()
                '中止時チェック
                If PI_frmSyori.CancelClicked = True Then
                    wkReturn = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

            Next

            wkReturn = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            '例外が発生した時の処理
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Return wkReturn
    End Function

    ''' <summary>
    ''' Fills the header from the first row of a quote. Each optional name or address field comes
    ''' from the file when m_ChkKoumoku says the column is present, and otherwise from the master
    ''' list at the row's index column. A negative index gives an empty string. An exception returns
    ''' -255.
    ''' </summary>
    Private Function SetMitStructForAdd(ByVal PI_ImpData As DataRow, _
                                    ByRef PO_HdStruct As CLS_D01_Mit.gtypMitHd, _
                                    ByRef PO_ErrMsg As String) As Integer

        Dim wkReturn As Integer = -255

        Try
            PO_ErrMsg = ""

            ' MIT_NO is left empty; whether a new number is assigned is decided at the end of this
            ' method.
            Call PO_HdStruct.Initialize()
            PO_HdStruct.KAISYA_CD = gstrKaiCd '会社コード
            PO_HdStruct.MIT_NO = "" '見積No
            PO_HdStruct.DEN_YMD = PI_ImpData("DEN_YMD").ToString '伝票日付
            PO_HdStruct.TIKU_CD = PI_ImpData("TIKU_CD").ToString '地区コード
            ' The billing code is read from the customer master by index without the non-negative
            ' check used for the names, so an out-of-range index throws and surfaces as -255.
            PO_HdStruct.SEQSK_CD = g_TokskLst(PI_ImpData("TokskLstIdx")).TokskMst.SEQSK_CD.Trim '請求先コード
            PO_HdStruct.TOKSK_CD = PI_ImpData("TOKSK_CD").ToString  '得意先コード
            If m_ChkKoumoku.blnTokskNm1 = True Then
                PO_HdStruct.TOKSK_NM1 = PI_ImpData("TOKSK_NM1").ToString.Trim '得意先名①
            Else
                If CInt(PI_ImpData("TokskLstIdx")) >= 0 Then
                    PO_HdStruct.TOKSK_NM1 = g_TokskLst(PI_ImpData("TokskLstIdx")).TokskMst.NM1.Trim() '得意先名①
                Else
                    PO_HdStruct.TOKSK_NM1 = ""
                End If
            End If
            If m_ChkKoumoku.blnTokskNm2 = True Then
                PO_HdStruct.TOKSK_NM2 = PI_ImpData("TOKSK_NM2").ToString.Trim '得意先名②
            Else
                If CInt(PI_ImpData("TokskLstIdx")) >= 0 Then
                    PO_HdStruct.TOKSK_NM2 = g_TokskLst(PI_ImpData("TokskLstIdx")).TokskMst.NM2.Trim '得意先名②
                Else
                    PO_HdStruct.TOKSK_NM2 = ""
                End If
            End If
            PO_HdStruct.GOTANTOU = PI_ImpData("GOTANTOU").ToString  '御担当
            If m_ChkKoumoku.blnGenkakeFl = True Then
                PO_HdStruct.GENKAKE_FL = PI_ImpData("GENKAKE_FL").ToString  '現掛区分
            Else
                ' When the file lacks the cash/credit column, the customer master value is used.
                ' UpdateMitStruct later chooses the slip type of the tax line from GENKAKE_FL.
                PO_HdStruct.GENKAKE_FL = g_TokskLst(PI_ImpData("TokskLstIdx")).TokskMst.GENKAKE_FL  '現掛区分
            End If
            PO_HdStruct.TAX_PROC_FL = g_TokskLst(PI_ImpData("TokskLstIdx")).TokskMst.TAX_PROC_FL  '消費税処理区分

            ' With a staff code in the file, the department and office come from the staff list.
            ' Otherwise, in Master mode the customer's sales staff code is used and the department
            ' and office still come from the staff list. In any other mode all three come from the
            ' logged-in user's settings.
            If m_ChkKoumoku.blnTanCd = True Then
                PO_HdStruct.TAN_CD = PI_ImpData("TAN_CD").ToString  '担当者コード
                PO_HdStruct.BUKA_CD = g_TanLst(PI_ImpData("TanLstIdx")).TanMst.BUKA_CD.Trim '部課コード
                PO_HdStruct.JIGYOU_CD = g_TanLst(PI_ImpData("TanLstIdx")).TanMst.JIGYOU_CD.Trim '事業所コード
            Else
                If gunyINP_TAN_KBN = FKDef.genmInpTanKbn.Master Then
                    PO_HdStruct.TAN_CD = g_TokskLst(PI_ImpData("TokskLstIdx")).TokskMst.EIG_TNT_CD  '担当者コード
                    PO_HdStruct.BUKA_CD = g_TanLst(PI_ImpData("TanLstIdx")).TanMst.BUKA_CD.Trim '部課コード
                    PO_HdStruct.JIGYOU_CD = g_TanLst(PI_ImpData("TanLstIdx")).TanMst.JIGYOU_CD.Trim '事業所コード
                Else
                    PO_HdStruct.TAN_CD = gstrInpMan  '担当者コード
                    PO_HdStruct.BUKA_CD = gstrInpBuka '部課コード
                    PO_HdStruct.JIGYOU_CD = gstrInpJigyou '事業所コード
                End If
            End If

            PO_HdStruct.KENMEI = PI_ImpData("KENMEI").ToString.Trim  '件名
            PO_HdStruct.NOUNYU_CD = PI_ImpData("NOUNYU_CD").ToString.Trim '納入先コード

            If m_ChkKoumoku.blnNounyuNm1 = True Then
                PO_HdStruct.NOUNYU_NM1 = PI_ImpData("NOUNYU_NM1").ToString.Trim '納入先名①
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then
                    PO_HdStruct.NOUNYU_NM1 = g_NounyuLst(PI_ImpData("NounyuLstIdx")).NounyuMst.NOUNYU_NM1.Trim  '納入先名①
                Else
                    PO_HdStruct.NOUNYU_NM1 = ""
                End If
            End If
            If m_ChkKoumoku.blnNounyuNm2 = True Then
                PO_HdStruct.NOUNYU_NM2 = PI_ImpData("NOUNYU_NM2").ToString.Trim '納入先名②
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then
                    PO_HdStruct.NOUNYU_NM2 = g_NounyuLst(PI_ImpData("NounyuLstIdx")).NounyuMst.NOUNYU_NM2.Trim  '納入先名②
                Else
                    PO_HdStruct.NOUNYU_NM2 = ""
                End If
            End If

            If m_ChkKoumoku.blnPostNo = True Then
                PO_HdStruct.POST_NO = PI_ImpData("POST_NO").ToString.Trim '郵便番号
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then
                    PO_HdStruct.POST_NO = g_NounyuLst(PI_ImpData("NounyuLstIdx")).NounyuMst.POST_NO.Trim '郵便番号
                Else
                    PO_HdStruct.POST_NO = ""
                End If
            End If

            If m_ChkKoumoku.blnAdr1 = True Then
                PO_HdStruct.ADR1 = PI_ImpData("ADR1").ToString.Trim 'ADR1
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then
                    PO_HdStruct.ADR1 = g_NounyuLst(PI_ImpData("NounyuLstIdx")).NounyuMst.ADR1.Trim 'ADR1
                Else
                    PO_HdStruct.ADR1 = ""
                End If
            End If

            If m_ChkKoumoku.blnAdr2 = True Then
                PO_HdStruct.ADR2 = PI_ImpData("ADR2").ToString.Trim 'ADR2
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then
                    PO_HdStruct.ADR2 = g_NounyuLst(PI_ImpData("NounyuLstIdx")).NounyuMst.ADR2.Trim 'ADR2
                Else
                    PO_HdStruct.ADR2 = ""
                End If
            End If

            If m_ChkKoumoku.blnTelNo = True Then
                PO_HdStruct.TELNO = PI_ImpData("TELNO").ToString.Trim  'TEL番号
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then
                    PO_HdStruct.TELNO = g_NounyuLst(PI_ImpData("NounyuLstIdx")).NounyuMst.TELNO.Trim  'TEL番号
                Else
                    PO_HdStruct.TELNO = ""
                End If
            End If
            ' Every imported quote starts in the plain estimate state, with the check and transfer
            ' flags at 0 and IMPORT_FL at 1.
            PO_HdStruct.MIT_STATE = FKDef.genmMitState.Mitumori '見積状態
            PO_HdStruct.JYU_KAKUDO = PI_ImpData("JYU_KAKUDO").ToString.Trim '受注確度
            PO_HdStruct.TEKI_CD = PI_ImpData("TEKI_CD").ToString.Trim '摘要コード
            PO_HdStruct.SHIHA_HOU = PI_ImpData("SHIHA_HOU").ToString.Trim '支払方法
            PO_HdStruct.NOUNYU_KIGEN = PI_ImpData("NOUNYU_KIGEN").ToString.Trim '納入期限
            PO_HdStruct.YUKO_KIGEN = PI_ImpData("YUKO_KIGEN").ToString.Trim '有効期限

            If m_ChkKoumoku.blnTekiNm1 = True Then
                PO_HdStruct.TEKI_NM1 = PI_ImpData("TEKI_NM1").ToString.Trim  '摘要名①
            Else
                If CInt(PI_ImpData("TekiyouLstIdx")) >= 0 Then
                    PO_HdStruct.TEKI_NM1 = g_TekiyouLst(PI_ImpData("TekiyouLstIdx")).TekiyouMst.TEKI_NM1.Trim  '摘要名①
                Else
                    PO_HdStruct.TEKI_NM1 = ""
                End If
            End If

            If m_ChkKoumoku.blnTekiNm2 = True Then
                PO_HdStruct.TEKI_NM2 = PI_ImpData("TEKI_NM2").ToString.Trim '摘要名②
            Else
                If CInt(PI_ImpData("TekiyouLstIdx")) >= 0 Then
                    PO_HdStruct.TEKI_NM2 = g_TekiyouLst(PI_ImpData("TekiyouLstIdx")).TekiyouMst.TEKI_NM2.Trim '摘要名②
                Else
                    PO_HdStruct.TEKI_NM2 = ""
                End If
            End If
            PO_HdStruct.MEMO = PI_ImpData("MEMO").ToString.Trim 'メモ
            PO_HdStruct.CHECK_FL = 0           'チェックフラグ
            PO_HdStruct.DENHA_FL = 0           '伝波フラグ
            PO_HdStruct.IMPORT_FL = 1           'インポートフラグ
            PO_HdStruct.INPMAN = gstrInpMan       '入力者
            ' Amount rounding and tax rounding always follow the customer master; the body
            ' builders and UpdateMitStruct read these header fields.
            PO_HdStruct.KNG_HSU_FL = g_TokskLst(PI_ImpData("TokskLstIdx")).TokskMst.KNG_HSU_FL '金額端数処理区分
            PO_HdStruct.TAX_HSU_FL = g_TokskLst(PI_ImpData("TokskLstIdx")).TokskMst.TAX_HSU_FL  '消費税端数処理区分

            ' -1 is stored in the row-lock control counter for the customer.
            PO_HdStruct.CNTER_Tok = -1                             'CTL_TOK_CODE（行ロック制御用）

            PO_HdStruct.KousinSiji = CLS_D01_Mit.enmKouSiji.Add       '追加

            ' In input numbering mode the quote number is expected from the source and no new
            ' number is requested; in any other mode a new number is assigned.
            If g_Saiban.SaibanHou_Mit = genmSaibanHou.Nyuryoku Then
                '採番方法が「入力」の場合

                '見積番号は取込元にある
                PO_HdStruct.IsGetNewDenNo = False
            Else
                '採番方法が「自動」の場合

                '見積番号を新規に採番
                PO_HdStruct.IsGetNewDenNo = True
            End If


            wkReturn = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            '例外が発生した時の処理
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Return wkReturn

    End Function


    ''' <summary>
    ''' Builds one priced body line. Each optional column comes from the file when present, and
    ''' otherwise from the item master at HinLstIdx or from an AutoCalc helper. A helper failure is
    ''' logged against the row's line number, and the method goes on checking the rest. Returns 0,
    ''' -50 when any helper failed, or -255 on an exception (for example CDec on non-numeric text).
    ''' </summary>
    Private Function SetMitBdStructForAdd(ByRef PO_ImpData As DataRow, _
                                    ByRef PO_HdStruct As CLS_D01_Mit.gtypMitHd, _
                                    ByRef PO_BdStruct As CLS_D01_Mit.gtypMitBd, _
                                    ByVal PI_BodySeq As Integer, _
                                    ByRef PO_ErrMsg As String) As Integer

        Dim wkReturn As Integer = -255
        Dim strBaseYmd As String = ""
        Dim blnSousa As Boolean = False 'インポートエラーかどうか見る用

        Try
            PO_ErrMsg = ""
            Call PO_BdStruct.Initialize()

            PO_BdStruct.DelChk = False                          '削除チェック
            ' The sequence number and the display line number are both the running body sequence,
            ' so the first body line is 1/1.
            PO_BdStruct.MMEI_SEQ = PI_BodySeq                     '見積明細SEQ '通し番号になっている
            PO_BdStruct.LINE_NO = PI_BodySeq                    '行番号
            PO_BdStruct.DENKU_CD = PO_ImpData("DENKU_CD").ToString.Trim '伝票区分コード 
            PO_BdStruct.LOSS_FL = genmMitLossFl.NotSittyu        '失注フラグ
            PO_BdStruct.JYU_SUMI_FL = genmJyuSumiFl.MitumoriZan      '受注済フラグ
            PO_BdStruct.HIN_CD = PO_ImpData("HIN_CD").ToString.Trim    '品名コード

            ' Only C10 and C12 lines keep a warehouse code; every other slip type stores an empty
            ' one.
            Select Case PO_BdStruct.DENKU_CD
                Case "C10", "C12"
                    '伝票区分コードが見積（商）or値引（商内）のとき
                    PO_BdStruct.SOUKO_CD = PO_ImpData("SOUKO_CD").ToString.Trim  '倉庫コード
                Case Else
                    '上記以外
                    PO_BdStruct.SOUKO_CD = "" '倉庫コード
            End Select

            If m_ChkKoumoku.blnHinNm1 = True Then
                PO_BdStruct.HIN_NM1 = PO_ImpData("HIN_NM1").ToString '品名名１
            Else
                PO_BdStruct.HIN_NM1 = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.NM1.Trim '品名名１
            End If

            If m_ChkKoumoku.blnKikaku = True Then
                PO_BdStruct.KIKAKU = PO_ImpData("KIKAKU").ToString '規格
            Else
                PO_BdStruct.KIKAKU = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.NM2.Trim '規格
            End If
            
            If m_ChkKoumoku.blnHinSyuCd = True Then
                PO_BdStruct.HIN_SYU_CD = PO_ImpData("HIN_SYU_CD").ToString '商品種コード
            Else
                PO_BdStruct.HIN_SYU_CD = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.HIN_SYU_CD_JYU.Trim '商品種コード
            End If

            If m_ChkKoumoku.blnHinSyuCd = True Then
                PO_BdStruct.KAZEI_CD = PO_ImpData("KAZEI_CD").ToString '課税コード
            Else
                PO_BdStruct.KAZEI_CD = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.KAZEI_URICD.Trim '課税コード
            End If
            ' The tax rate is looked up from the tax code and the header's document date, so lines
            ' in one quote share the same date basis.
            strBaseYmd = PO_HdStruct.DEN_YMD
            PO_BdStruct.ZEIRIT = FK14_GetZeirit(g_KazeiAll, PO_BdStruct.KAZEI_CD, strBaseYmd) '税率

            If m_ChkKoumoku.blnTankaKbn = True Then
                PO_BdStruct.TANKA_KBN = PO_ImpData("TANKA_KBN").ToString.Trim  '単価区分
            Else
                PO_BdStruct.TANKA_KBN = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.TANKA_KBN.Trim '単価区分
            End If
            If m_ChkKoumoku.blnGTankaKbn = True Then
                PO_BdStruct.G_TANKA_KBN = PO_ImpData("G_TANKA_KBN").ToString.Trim 'G単価区分
            Else
                PO_BdStruct.G_TANKA_KBN = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.G_TANKA_KBN.Trim 'G単価区分
            End If

            If m_ChkKoumoku.blnSurTaniNm = True Then
                PO_BdStruct.SUR_TANI_NM = PO_ImpData("SUR_TANI_NM").ToString.Trim '数量単位名
            Else
                PO_BdStruct.SUR_TANI_NM = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.SUR_TANI_NM.Trim '数量単位名
            End If

            If m_ChkKoumoku.blnSunPou1 = True Then
                PO_BdStruct.SUNPOU_1 = CDec(PO_ImpData("SUNPOU_1")) '寸法
            Else
                PO_BdStruct.SUNPOU_1 = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.SUNPOU_1 '寸法
            End If

            If m_ChkKoumoku.blnSunPou2 = True Then
                PO_BdStruct.SUNPOU_2 = CDec(PO_ImpData("SUNPOU_2")) '寸法
            Else
                PO_BdStruct.SUNPOU_2 = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.SUNPOU_2 '寸法
            End If

            If m_ChkKoumoku.blnSunPou3 = True Then
                PO_BdStruct.SUNPOU_3 = CDec(PO_ImpData("SUNPOU_3")) '寸法
            Else
                PO_BdStruct.SUNPOU_3 = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.SUNPOU_3 '寸法
            End If

            If m_ChkKoumoku.blnSunPou4 = True Then
                PO_BdStruct.SUNPOU_4 = CDec(PO_ImpData("SUNPOU_4")) '寸法
            Else
                PO_BdStruct.SUNPOU_4 = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.SUNPOU_4 '寸法
            End If

            If m_ChkKoumoku.blnKousa1P = True Then
                PO_BdStruct.KOUSA_1_P = CDec(PO_ImpData("KOUSA_1_P")) '＋公差１
            Else
                ' When the tolerance column is absent, the tolerance is set to Nothing and not
                ' taken from the master.
                PO_BdStruct.KOUSA_1_P = Nothing
            End If
            If m_ChkKoumoku.blnKousa1N = True Then
                PO_BdStruct.KOUSA_1_N = CDec(PO_ImpData("KOUSA_1_N")) '－公差１
            Else
                PO_BdStruct.KOUSA_1_N = Nothing
            End If
            If m_ChkKoumoku.blnKousa2P = True Then
                PO_BdStruct.KOUSA_2_P = CDec(PO_ImpData("KOUSA_2_P")) '＋公差２
            Else
                PO_BdStruct.KOUSA_2_P = Nothing
            End If
            If m_ChkKoumoku.blnKousa2N = True Then
                PO_BdStruct.KOUSA_2_N = CDec(PO_ImpData("KOUSA_2_N")) '－公差２
            Else
                PO_BdStruct.KOUSA_2_N = Nothing
            End If
            If m_ChkKoumoku.blnKousa3P = True Then
                PO_BdStruct.KOUSA_3_P = CDec(PO_ImpData("KOUSA_3_P")) '＋公差３
            Else
                PO_BdStruct.KOUSA_3_P = Nothing
            End If
            If m_ChkKoumoku.blnKousa3N = True Then
                PO_BdStruct.KOUSA_3_N = CDec(PO_ImpData("KOUSA_3_N")) '－公差３
            Else
                PO_BdStruct.KOUSA_3_N = Nothing
            End If
            If m_ChkKoumoku.blnKousa4P = True Then
                PO_BdStruct.KOUSA_4_P = CDec(PO_ImpData("KOUSA_4_P")) '＋公差４
            Else
                PO_BdStruct.KOUSA_4_P = Nothing
            End If
            If m_ChkKoumoku.blnKousa4N = True Then
                PO_BdStruct.KOUSA_4_N = CDec(PO_ImpData("KOUSA_4_N")) '－公差４
            Else
                PO_BdStruct.KOUSA_4_N = Nothing
            End If

            If m_ChkKoumoku.blnTaniJur = True Then
                PO_BdStruct.TANI_JUR = CDec(PO_ImpData("TANI_JUR")) '単位重量（計算項目）
            Else
                ' Unit weight is derived from the four dimensions and the item master's gravity,
                ' unit weight and calculation flag; a failure marks the line but keeps building
                ' it.
                If AutoCalc_TaniJur(PO_BdStruct.SUNPOU_1, _
                                    PO_BdStruct.SUNPOU_2, _
                                    PO_BdStruct.SUNPOU_3, _
                                    PO_BdStruct.SUNPOU_4, _
                                    g_HinLst(PO_ImpData("HinLstIdx")).HinMst.HIJYU, _
                                    g_HinLst(PO_ImpData("HinLstIdx")).HinMst.METUKE, _
                                    g_HinLst(PO_ImpData("HinLstIdx")).HinMst.JUR_KEI_FL, _
                                    PO_BdStruct.TANI_JUR, _
                                    PO_ErrMsg) <> 0 Then

                    AddToImpErrLst(m_ImpErrLst, _
                                   PO_ImpData("RowIdxInTxtFile"), _
                                   PO_ErrMsg)

                    blnSousa = True
                End If
            End If

            ' The piece count is always read from the file, and several derived values below
            ' depend on it.
            PO_BdStruct.INSU = CDec(PO_ImpData("INSU")) '員数
            If m_ChkKoumoku.blnNobeNagasa = True Then
                PO_BdStruct.MIT_NAGASA = CDec(PO_ImpData("NOBE_NAGASA")) '延べ長さ
            Else
                ' Total length is derived from dimension 4 and the piece count, and stored in
                ' MIT_NAGASA.
                If AutoCalc_NobeNagasa(PO_BdStruct.SUNPOU_4, _
                                       PO_BdStruct.INSU, _
                                       PO_BdStruct.MIT_NAGASA, _
                                       PO_ErrMsg) <> 0 Then

                    AddToImpErrLst(m_ImpErrLst, _
                                   PO_ImpData("RowIdxInTxtFile"), _
                                   PO_ErrMsg)
                    blnSousa = True
                End If
            End If
            If m_ChkKoumoku.blnJur = True Then
                PO_BdStruct.JUR = CDec(PO_ImpData("JUR")) '重量（端数処理）
            Else
                ' Weight uses the unit weight computed above, so the unit weight must be set
                ' before this step.
                If AutoCalc_Jur(g_HinLst(PO_ImpData("HinLstIdx")).HinMst.JUR_KEI_FL, _
                                PO_BdStruct.TANI_JUR, _
                                PO_BdStruct.SUNPOU_4, _
                                PO_BdStruct.INSU, _
                                g_HinLst(PO_ImpData("HinLstIdx")).HinMst.JUR_HSU_FL, _
                                PO_BdStruct.JUR, _
                                PO_ErrMsg) <> 0 Then

                    AddToImpErrLst(m_ImpErrLst, _
                                   PO_ImpData("RowIdxInTxtFile"), _
                                   PO_ErrMsg)
                    blnSousa = True
                End If
            End If

            PO_BdStruct.TANKA = CDec(PO_ImpData("TANKA")) '単価

            ' TANKA_KBN "K" prices by weight, so the quantity is the weight; any other value uses
            ' the piece count. With JUR 12.5 and INSU 3, "K" gives SUR 12.5, and anything else
            ' gives 3.
            If PO_BdStruct.TANKA_KBN = "K" Then
                PO_BdStruct.SUR = PO_BdStruct.JUR '数量
            Else
                PO_BdStruct.SUR = PO_BdStruct.INSU '数量
            End If

            If m_ChkKoumoku.blnKin = True Then
                PO_BdStruct.KIN = CDec(PO_ImpData("KIN")) '金額
            Else
                ' When the amount is not in the file, it is computed from the price, the piece
                ' count or weight, and the header's amount rounding.
                If AutoCalc_Kin(PO_BdStruct.TANKA_KBN, _
                                PO_BdStruct.INSU, _
                                PO_BdStruct.JUR, _
                                PO_BdStruct.TANKA, _
                                PO_HdStruct.KNG_HSU_FL, _
                                PO_BdStruct.KIN, _
                                PO_ErrMsg) <> 0 Then

                    AddToImpErrLst(m_ImpErrLst, _
                                   PO_ImpData("RowIdxInTxtFile"), _
                                   PO_ErrMsg)
                    blnSousa = True
                End If
            End If
            ' Line tax is always computed from KIN, whether KIN came from the file or was
            ' calculated, using the header's tax mode, tax rounding and the line's rate.
            If AutoCalc_LineZei(PO_BdStruct.KIN, _
                                PO_HdStruct.TAX_PROC_FL, _
                                PO_HdStruct.TAX_HSU_FL, _
                                PO_BdStruct.ZEIRIT, _
                                PO_BdStruct.ZEIOFF, _
                                PO_BdStruct.ZEI, _
                                PO_ErrMsg) <> 0 Then

                AddToImpErrLst(m_ImpErrLst, _
                               PO_ImpData("RowIdxInTxtFile"), _
                               PO_ErrMsg)
                blnSousa = True
            End If

            PO_BdStruct.IKKATUZEI = 0                         '一括消費税

            ' Only C10 lines carry cost and cost tax; every other slip type has zero cost, so it
            ' adds nothing to the cost totals.
            Select Case PO_BdStruct.DENKU_CD
                Case "C10"
                    '見積のとき

                    PO_BdStruct.GENTANKA = CDec(PO_ImpData("GENTANKA")) '原単価
                    If m_ChkKoumoku.blnGenka = True Then
                        PO_BdStruct.GENKA = CDec(PO_ImpData("GENKA")) '原価
                    Else
                        If AutoCalc_Genka(PO_BdStruct.G_TANKA_KBN, _
                                            PO_BdStruct.INSU, _
                                            PO_BdStruct.JUR, _
                                            PO_BdStruct.GENTANKA, _
                                            PO_HdStruct.KNG_HSU_FL, _
                                            PO_BdStruct.GENKA, _
                                            PO_ErrMsg) <> 0 Then
                            AddToImpErrLst(m_ImpErrLst, _
                                           PO_ImpData("RowIdxInTxtFile"), _
                                           PO_ErrMsg)
                            blnSousa = True
                        End If
                    End If

                    If AutoCalc_LineZei(PO_BdStruct.GENKA, _
                                           PO_HdStruct.TAX_PROC_FL, _
                                           PO_HdStruct.TAX_HSU_FL, _
                                           PO_BdStruct.ZEIRIT, _
                                           PO_BdStruct.GEN_ZEIOFF, _
                                           PO_BdStruct.GEN_ZEI, _
                                           PO_ErrMsg) <> 0 Then
                        AddToImpErrLst(m_ImpErrLst, _
                                       PO_ImpData("RowIdxInTxtFile"), _
                                           PO_ErrMsg)
                        blnSousa = True
                    End If

                Case Else
                    'その他の伝票区分のとき
                    PO_BdStruct.GENTANKA = 0                         '原単価
                    PO_BdStruct.GENKA = 0                         '原価
                    PO_BdStruct.GEN_ZEIOFF = 0                         '原価消費税抜
                    PO_BdStruct.GEN_ZEI = 0                         '原価消費税

            End Select

            PO_BdStruct.BIKOU = PO_ImpData("BIKOU").ToString.Trim  '備考
            PO_BdStruct.SIRSK_CD = PO_ImpData("MEI_SIRSK_CD").ToString.Trim  '仕入先コード

            ' The check mark and cut class are copied from the row without conversion.
            PO_BdStruct.CHECK_MK = PO_ImpData("CHECK_MK")                     '確認
            PO_BdStruct.CUT_KBN = PO_ImpData("CUT_KBN")
            PO_BdStruct.INPMAN = gstrInpMan       '入力者

            PO_BdStruct.KousinSiji = CLS_D01_Mit.enmKouSiji.Add       '追加

            ' -50 tells MakeEstLst to keep the line but exclude the quote; it is returned only
            ' when no exception occurred.
            If blnSousa = True Then
                wkReturn = -50
            Else
                wkReturn = 0
            End If

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            '例外が発生した時の処理
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Return wkReturn

    End Function

    ''' <summary>
    ''' Builds a total line for CA1 to CA4. KIN and GENKA are the running totals passed in, and
    ''' every quantity, price and tax field is zero. When the file has no name column, CA1 and CA4
    ''' are named "小計" and CA3 "中計". CA2 matches neither branch, so its name stays as Initialize
    ''' left it.
    ''' </summary>
    Private Function SetMitBdStructForAdd_Kei(ByRef PO_ImpData As DataRow, _
                                    ByRef PO_HdStruct As CLS_D01_Mit.gtypMitHd, _
                                    ByRef PO_BdStruct As CLS_D01_Mit.gtypMitBd, _
                                    ByVal PI_BodySeq As Integer, _
                                    ByVal PI_Kei_Kin As Decimal, _
                                    ByVal PI_Kei_Genka As Decimal, _
                                    ByRef PO_ErrMsg As String) As Integer

        Dim wkReturn As Integer = -255

        Try
            PO_ErrMsg = ""
            Call PO_BdStruct.Initialize()

            PO_BdStruct.DelChk = False                          '削除チェック
            PO_BdStruct.MMEI_SEQ = PI_BodySeq                     '見積明細SEQ '通し番号になっている
            PO_BdStruct.LINE_NO = PI_BodySeq                    '行番号
            PO_BdStruct.DENKU_CD = PO_ImpData("DENKU_CD").ToString.Trim '伝票区分コード 
            ' Total lines are marked out of scope for both the lost-order flag and the ordered
            ' flag, so they do not count as open quote lines.
            PO_BdStruct.LOSS_FL = genmMitLossFl.Taisyogai       '失注フラグ
            PO_BdStruct.JYU_SUMI_FL = genmJyuSumiFl.Taisyogai     '受注済フラグ
            PO_BdStruct.HIN_CD = ""    '品名コード
            PO_BdStruct.SOUKO_CD = ""    '倉庫コード

            If m_ChkKoumoku.blnHinNm1 = True Then
                PO_BdStruct.HIN_NM1 = PO_ImpData("HIN_NM1").ToString '品名名１
            Else
                Select Case PO_ImpData("DENKU_CD").ToString.Trim    '伝票区分コード
                    Case "CA1", "CA4"
                        '見積小計のとき
                        PO_BdStruct.HIN_NM1 = "小計"
                    Case "CA3"
                        PO_BdStruct.HIN_NM1 = "中計"
                End Select

            End If

            If m_ChkKoumoku.blnKikaku = True Then
                PO_BdStruct.KIKAKU = PO_ImpData("KIKAKU").ToString '規格
            Else
                PO_BdStruct.KIKAKU = ""
            End If

            PO_BdStruct.HIN_SYU_CD = ""    '商品種コード

            PO_BdStruct.SUNPOU_1 = 0                   '寸法
            PO_BdStruct.SUNPOU_2 = 0                   '寸法
            PO_BdStruct.SUNPOU_3 = 0                   '寸法
            PO_BdStruct.SUNPOU_4 = 0                   '寸法

            PO_BdStruct.KOUSA_1_P = 0                  '＋公差１
            PO_BdStruct.KOUSA_1_N = 0                  '－公差１
            PO_BdStruct.KOUSA_2_P = 0                  '＋公差２
            PO_BdStruct.KOUSA_2_N = 0                  '－公差２
            PO_BdStruct.KOUSA_3_P = 0                  '＋公差３
            PO_BdStruct.KOUSA_3_N = 0                  '－公差３
            PO_BdStruct.KOUSA_4_P = 0                  '＋公差４
            PO_BdStruct.KOUSA_4_N = 0                  '－公差４

            PO_BdStruct.KAZEI_CD = ""                  '課税コード
            PO_BdStruct.ZEIRIT = 0                        '税率
            PO_BdStruct.TANKA_KBN = ""                   '単価区分
            PO_BdStruct.G_TANKA_KBN = ""                   'G単価区分
            PO_BdStruct.SUR_TANI_NM = ""                   '数量単位名
            PO_BdStruct.TANI_JUR = 0                      '単位重量

            PO_BdStruct.SUNPOU_1 = 0                  '寸法
            PO_BdStruct.SUNPOU_2 = 0                  '寸法
            PO_BdStruct.SUNPOU_3 = 0                  '寸法
            PO_BdStruct.SUNPOU_4 = 0                  '寸法

            PO_BdStruct.KOUSA_1_P = 0                 '＋公差１
            PO_BdStruct.KOUSA_1_N = 0                 '－公差１
            PO_BdStruct.KOUSA_2_P = 0                 '＋公差２
            PO_BdStruct.KOUSA_2_N = 0                 '－公差２
            PO_BdStruct.KOUSA_3_P = 0                 '＋公差３
            PO_BdStruct.KOUSA_3_N = 0                 '－公差３
            PO_BdStruct.KOUSA_4_P = 0                 '＋公差４
            PO_BdStruct.KOUSA_4_N = 0                 '－公差４

            PO_BdStruct.INSU = 0                     '員数
            PO_BdStruct.MIT_NAGASA = 0                    '延べ長さ
            PO_BdStruct.JUR = 0                     '重量（端数処理）
            PO_BdStruct.TANKA = 0                     '単価
            PO_BdStruct.SUR = 0                     '数量
            ' The amount is the caller's running total, not a value from the file.
            PO_BdStruct.KIN = PI_Kei_Kin         '金額
            PO_BdStruct.ZEIOFF = 0                     '税抜
            PO_BdStruct.ZEI = 0                     '税額
            PO_BdStruct.IKKATUZEI = 0                     '一括消費税
            PO_BdStruct.GENTANKA = 0                     '原単価
            PO_BdStruct.GENKA = PI_Kei_Genka     '原価
            PO_BdStruct.GEN_ZEIOFF = 0                     '原価消費税抜
            PO_BdStruct.GEN_ZEI = 0                     '原価消費税
            PO_BdStruct.BIKOU = PO_ImpData("BIKOU").ToString.Trim '/備考
            PO_BdStruct.SIRSK_CD = ""
            PO_BdStruct.CHECK_MK = PO_ImpData("CHECK_MK")                     '確認
            PO_BdStruct.CUT_KBN = PO_ImpData("CUT_KBN")
            PO_BdStruct.INPMAN = gstrInpMan       '入力者
            PO_BdStruct.KousinSiji = CLS_D01_Mit.enmKouSiji.Add       '追加
            wkReturn = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            '例外が発生した時の処理
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Return wkReturn
    End Function

    ''' <summary>
    ''' Builds a text-only line for C90 and C91. Only the names (when the file has them), remarks,
    ''' check mark and cut class are kept; every amount is zero, so these lines do not affect any
    ''' total.
    ''' </summary>
    Private Function SetMitBdStructForAdd_Tekiyou(ByRef PO_ImpData As DataRow, _
                                    ByRef PO_HdStruct As CLS_D01_Mit.gtypMitHd, _
                                    ByRef PO_BdStruct As CLS_D01_Mit.gtypMitBd, _
                                    ByVal PI_BodySeq As Integer, _
                                    ByRef PO_ErrMsg As String) As Integer

        Dim wkReturn As Integer = -255

        Try
            PO_ErrMsg = ""
            Call PO_BdStruct.Initialize()

            PO_BdStruct.DelChk = False                          '削除チェック
            PO_BdStruct.MMEI_SEQ = PI_BodySeq                     '見積明細SEQ '通し番号になっている
            PO_BdStruct.LINE_NO = PI_BodySeq                    '行番号
            PO_BdStruct.DENKU_CD = PO_ImpData("DENKU_CD").ToString.Trim '伝票区分コード 
            PO_BdStruct.LOSS_FL = genmMitLossFl.Taisyogai       '失注フラグ
            PO_BdStruct.JYU_SUMI_FL = genmJyuSumiFl.Taisyogai     '受注済フラグ
            PO_BdStruct.HIN_CD = ""    '品名コード
            PO_BdStruct.SOUKO_CD = ""    '倉庫コード

            If m_ChkKoumoku.blnHinNm1 = True Then
                PO_BdStruct.HIN_NM1 = PO_ImpData("HIN_NM1").ToString '品名名１
            Else
                PO_BdStruct.HIN_NM1 = ""
            End If

            If m_ChkKoumoku.blnKikaku = True Then
                PO_BdStruct.KIKAKU = PO_ImpData("KIKAKU").ToString '規格
            Else
                PO_BdStruct.KIKAKU = ""
            End If

            PO_BdStruct.HIN_SYU_CD = ""    '商品種コード

            PO_BdStruct.SUNPOU_1 = 0                   '寸法
            PO_BdStruct.SUNPOU_2 = 0                   '寸法
            PO_BdStruct.SUNPOU_3 = 0                   '寸法
            PO_BdStruct.SUNPOU_4 = 0                   '寸法

            PO_BdStruct.KOUSA_1_P = 0                  '＋公差１
            PO_BdStruct.KOUSA_1_N = 0                  '－公差１
            PO_BdStruct.KOUSA_2_P = 0                  '＋公差２
            PO_BdStruct.KOUSA_2_N = 0                  '－公差２
            PO_BdStruct.KOUSA_3_P = 0                  '＋公差３
            PO_BdStruct.KOUSA_3_N = 0                  '－公差３
            PO_BdStruct.KOUSA_4_P = 0                  '＋公差４
            PO_BdStruct.KOUSA_4_N = 0                  '－公差４

            PO_BdStruct.KAZEI_CD = ""                  '課税コード
            PO_BdStruct.ZEIRIT = 0                        '税率
            PO_BdStruct.TANKA_KBN = ""                   '単価区分
            PO_BdStruct.G_TANKA_KBN = ""                   'G単価区分
            PO_BdStruct.SUR_TANI_NM = ""                   '数量単位名
            PO_BdStruct.TANI_JUR = 0                      '単位重量

            PO_BdStruct.SUNPOU_1 = 0                  '寸法
            PO_BdStruct.SUNPOU_2 = 0                  '寸法
            PO_BdStruct.SUNPOU_3 = 0                  '寸法
            PO_BdStruct.SUNPOU_4 = 0                  '寸法

            PO_BdStruct.KOUSA_1_P = 0                 '＋公差１
            PO_BdStruct.KOUSA_1_N = 0                 '－公差１
            PO_BdStruct.KOUSA_2_P = 0                 '＋公差２
            PO_BdStruct.KOUSA_2_N = 0                 '－公差２
            PO_BdStruct.KOUSA_3_P = 0                 '＋公差３
            PO_BdStruct.KOUSA_3_N = 0                 '－公差３
            PO_BdStruct.KOUSA_4_P = 0                 '＋公差４
            PO_BdStruct.KOUSA_4_N = 0                 '－公差４

            PO_BdStruct.INSU = 0                     '員数
            PO_BdStruct.MIT_NAGASA = 0                    '延べ長さ
            PO_BdStruct.JUR = 0                     '重量（端数処理）
            PO_BdStruct.TANKA = 0                     '単価
            PO_BdStruct.SUR = 0                     '数量
            PO_BdStruct.KIN = 0                     '金額
            PO_BdStruct.ZEIOFF = 0                     '税抜
            PO_BdStruct.ZEI = 0                     '税額
            PO_BdStruct.IKKATUZEI = 0                     '一括消費税
            PO_BdStruct.GENTANKA = 0                     '原単価
            PO_BdStruct.GENKA = 0                     '原価
            PO_BdStruct.GEN_ZEIOFF = 0                     '原価消費税抜
            PO_BdStruct.GEN_ZEI = 0                     '原価消費税
            PO_BdStruct.BIKOU = PO_ImpData("BIKOU").ToString.Trim '/備考
            PO_BdStruct.SIRSK_CD = ""
            PO_BdStruct.CHECK_MK = PO_ImpData("CHECK_MK")                     '確認
            PO_BdStruct.CUT_KBN = PO_ImpData("CUT_KBN")
            PO_BdStruct.INPMAN = gstrInpMan       '入力者
            PO_BdStruct.KousinSiji = CLS_D01_Mit.enmKouSiji.Add       '追加
            wkReturn = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            '例外が発生した時の処理
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Return wkReturn
    End Function

    ''' <summary>
    ''' Adds tax to one quote. Every body line is totalled per tax code and rate into
    ''' g_TotalByZeirit. For document-level tax modes, AutoCalcDenpyoZei runs and the rounding
    ''' difference is pushed onto one matching line. For the DenSoto and DenMeisaiSoto modes, one
    ''' tax line per nonzero rate is then appended. Returns 0 or -255.
    ''' </summary>
    Private Function UpdateMitStruct(ByRef PO_HdStruct As CLS_D01_Mit.gtypMitHd, _
                                    ByVal PI_Toksk As CLS_M32_Toksk.gtypToksk, _
                                    ByVal PI_MaxBodySeq As Integer, _
                                    ByRef PO_ErrMsg As String) As Integer

        Dim wkReturn As Integer = -255

        Dim udtBd As New CLS_D01_Mit.gtypMitBd
        Dim blnTaxLineAdd As Boolean = False '消費税行追加ブーリアン
        Dim strDenkuCd As String = ""

        ' The first tax line's display number starts from the configured last-line value and rises
        ' by one for each added tax line.
        Dim inwk As Integer = FK01.gunyTAX_LAST_LINE_NO
        Try
            PO_ErrMsg = ""
            ' The global totals are replaced on every call, so totals from the previous quote
            ' never reach this one.
            g_TotalByZeirit = New List(Of typTotalByZeirit)

            '合計金額データを得る
            For i As Integer = 0 To PO_HdStruct.Bd.Count - 1
                udtBd = PO_HdStruct.Bd(i)
                If AddToTotalByZeirit(udtBd.KAZEI_CD, _
                                      "", _
                                      udtBd.ZEIRIT, _
                                      udtBd.KIN, _
                                      udtBd.ZEIOFF, _
                                      udtBd.ZEI, _
                                      False, _
                                      "", _
                                      PO_ErrMsg) <> 0 Then Exit Try

            Next

            ' Only the three document-level modes calculate document tax and add tax lines; with
            ' any other mode the body lines keep their own line tax.
            Select Case PO_HdStruct.TAX_PROC_FL
                Case genmTaxProcFl.DenSoto, genmTaxProcFl.DenUti, genmTaxProcFl.DenMeisaiSoto
                    '無変換以外 or 端数処理区分（税）が１伝票の自動計算のときは自動計算を行う

                    '伝票単位で消費税を計算
                    If AutoCalcDenpyoZei(PO_HdStruct.TAX_PROC_FL, PO_HdStruct.TAX_HSU_FL, PO_ErrMsg, False) <> 0 Then Exit Try

                    '消費税行の追加
                    blnTaxLineAdd = True
                    '課税区分ごと税率ごとの伝票に分割された単位に集計された合計金額を元に
                    '消費税を計算
                    '１伝票にする場合は伝票で計算した端数処理で消費税を計算しなおす
            End Select

            If blnTaxLineAdd = True Then
                For j As Integer = 0 To g_TotalByZeirit.Count - 1
                    ' Zero-rate groups get no adjustment and no tax line.
                    If g_TotalByZeirit(j).ZEIRIT <> 0 Then
                        '税率が0でないとき

                        '該当の消費税行
                        For k As Integer = 0 To PO_HdStruct.Bd.Count - 1
                            udtBd = PO_HdStruct.Bd(k)
                            ' Only the first line that matches both the tax code and the rate gets
                            ' the rounding difference (Exit For below). In DenUti mode it is moved
                            ' from the net amount into the tax, so their sum stays the same:
                            ' ZEIOFF 926 and ZEI 74 with HasuuZei 1 become 925 and 75.
                            If udtBd.KAZEI_CD = g_TotalByZeirit(j).KAZEI_CD AndAlso CDec(udtBd.ZEIRIT) = g_TotalByZeirit(j).ZEIRIT Then
                                If PO_HdStruct.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                                    '明細消費税を伝票計算に合わせて調整
                                    udtBd.ZEIOFF -= g_TotalByZeirit(j).HasuuZei
                                    udtBd.ZEI += g_TotalByZeirit(j).HasuuZei '消費税額
                                    udtBd.IKKATUZEI = g_TotalByZeirit(j).IKKATUZEI    '一括消費税
                                Else

                                    udtBd.ZEI += g_TotalByZeirit(j).HasuuZei '消費税額

                                End If

                                'データ更新
                                PO_HdStruct.Bd(k) = udtBd

                                Exit For
                            End If
                        Next
                    End If
                Next
            End If
            '消費税行に計上する区分コード 
            '----(61=売上・現なし), (71=現金);
            Select Case PO_HdStruct.GENKAKE_FL
                ' A cash customer's tax line uses slip type "971"; every other cash/credit value
                ' uses "961".
                Case genmGenKakeFl.Cash
                    strDenkuCd = "971"
                Case Else
                    strDenkuCd = "961"
            End Select

            '１伝票分で消費税を計算する場合
            '消費税の集計をやめて、伝票で計算した金額をそのまま消費税額とする
            If PO_HdStruct.TAX_PROC_FL = genmTaxProcFl.DenSoto _
                OrElse PO_HdStruct.TAX_PROC_FL = genmTaxProcFl.DenMeisaiSoto Then

                ' Tax lines are added only in the two outside-tax document modes; DenUti keeps the
                ' tax inside the existing lines.
                If g_TotalByZeirit.Count > 0 Then
                    ' Sorting by tax code and then rate gives the tax lines a fixed order whatever
                    ' order the body lines had.
                    Dim totArray() As typTotalByZeirit = (From c In g_TotalByZeirit Order By c.KAZEI_CD, c.ZEIRIT).ToArray
                    '消費税行を加える
                    For i As Integer = 0 To totArray.Count - 1
                        If totArray(i).ZEIRIT <> 0 Then
                            ' The reused structure is cleared first, so no value from the last
                            ' body line leaks into the tax line. It carries the tax item code, the
                            ' type code found at the start of the import, and the document-level
                            ' tax amount.
                            udtBd.Initialize()
                            udtBd.MMEI_SEQ = PI_MaxBodySeq
                            udtBd.LINE_NO = inwk
                            udtBd.DENKU_CD = strDenkuCd
                            udtBd.HIN_CD = gunyZEI_CD
                            udtBd.HIN_NM1 = "消費税"
                            udtBd.HIN_SYU_CD = g_sHinSyuCd_Zei
                            udtBd.KAZEI_CD = totArray(i).KAZEI_CD
                            udtBd.ZEIRIT = CInt(totArray(i).ZEIRIT)
                            udtBd.IKKATUZEI = totArray(i).IKKATUZEI
                            udtBd.INPMAN = gstrInpMan
                            udtBd.KousinSiji = CLS_D01_Mit.enmKouSiji.Add

                            PO_HdStruct.Bd.Add(udtBd)
                            ' PI_MaxBodySeq is passed ByVal, so raising it here only numbers this
                            ' quote's tax lines.
                            PI_MaxBodySeq += 1
                            inwk += 1
                        End If
                    Next
                End If
            End If

            wkReturn = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        End Try

        Return wkReturn

    End Function

    ''' <summary>
    ''' Inserts every header in m_MitHdLst in list order, inside the transaction opened by
    ''' DataImportMit. Returns 0 when all are inserted, -150 or -100 on a key or lock conflict, 100
    ''' on cancel, and -255 otherwise. The caller rolls back on every result except 0.
    ''' </summary>
    Private Function InsertEstDataFromList(ByRef PI_frmSyori As FRM_COM09_001, _
                                            ByRef PO_ErrMsg As String, _
                                            ByRef PO_SaiWrnMsg As String) As Integer

        Dim wkReturn As Integer = -255
        Dim RtAdd As Integer
        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' One server time is read once and used for every quote in the batch.
            Dim strSvrTime As String = gcnnMain.GetSvrTime(False) 'サーバー時間取得

            '処理件数をセット
            Call PI_frmSyori.ShowProgress(2, 0, m_MitHdLst.Count)

            '-------------------
            '見積の追加登録ループ
            '-------------------
            For i As Integer = 0 To m_MitHdLst.Count - 1

                '見積伝票を１件登録
                RtAdd = g_clsMit.InsertOneDenpyo(m_MitHdLst(i), strSvrTime, False, PO_ErrMsg, PO_SaiWrnMsg)

                Select Case RtAdd
                    Case 0

                    ' Duplicate-key and lock errors are returned as they are, and the caller rolls
                    ' back every insert made so far.
                    Case -150, -100
                        '同一キーの追加不可、排他エラーはキャンセル時と同じ
                        wkReturn = RtAdd
                        Exit Try

                    Case Else
                        ' Any other insert failure keeps -255 and leaves the message from
                        ' InsertOneDenpyo in PO_ErrMsg.
                        Exit Try
                End Select

                '処理件数をセット
                Call PI_frmSyori.ShowProgress(2, i + 1, m_MitHdLst.Count)

                Application.DoEvents()
                '中止時チェック
                If PI_frmSyori.CancelClicked = True Then
                    wkReturn = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
                ' The write count rises only after the cancel check. If the user cancels after the
                ' third insert, WriteCnt is 2, and the caller rolls back all three.
                m_SyoriCnt.WriteCnt += 1
            Next

            wkReturn = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            '例外が発生した時の処理
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Return wkReturn

    End Function


    '----------------------------------------------------------------------------------------------------------
    '   機能：見積伝票一括削除機能
    ' 返り値：0:正常　-255:例外エラー  100:取消  100未満:エラー
    '----------------------------------------------------------------------------------------------------------
    Public Function DataDeleteEst(ByVal PI_OwnerForm As Form, _
                            ByVal PI_ErrLogFullPath As String, _
                            ByRef PO_ErrMsg As String) As Integer

        ' Deletes every quote returned by GetDenpyoLst inside one transaction. Returns 0 when all
        ' are deleted, 15 when nothing matched, 100 on cancel, and -255 on any other failure, and
        ' every failure rolls back all deletions.
        Dim wkReturn As Integer = -255

        Dim RtRef As Integer
        Dim strSvrTime As String
        Dim blnTransaction As Boolean = False '登録処理でのトランザクション
        Dim frmSyori As FRM_COM09_001 = Nothing '処理中フォーム

        Try
            PO_ErrMsg = ""

            frmSyori = New FRM_COM09_001(PI_OwnerForm, True, {"削除データの読み込み", "見積データの削除"})
            ' The first stage shows a single step for the search, which CountUp completes once it
            ' succeeds.
            Call frmSyori.ShowProgress(0, 0, 1)
            ' One server time is shared by every deletion in the batch.
            strSvrTime = gcnnMain.GetSvrTime(False)

            '--------------------
            '削除対象伝票をDB抽出
            '--------------------
            Dim MitLst As New List(Of CLS_D01_Mit.gtypMitHd)
            RtRef = g_clsMit.GetDenpyoLst(MitLst, PO_ErrMsg, True)
            If RtRef <> 0 Then
                ' 15 means nothing matched and is returned to the caller as is; any other nonzero
                ' result is reported as a search failure with -255.
                If RtRef = 15 Then
                    '条件に該当する削除対象伝票がない場合

                    wkReturn = 15
                    PO_ErrMsg = "指定した条件に一致する一括削除対象の見積伝票が存在しません。"
                Else
                    PO_ErrMsg = "一括削除対象の見積伝票の検索に失敗しました。"
                End If
                Exit Try
            Else
                '伝票がある場合

                Call frmSyori.CountUp(0)

                Application.DoEvents()
                '中止時チェック
                If frmSyori.CancelClicked = True Then
                    ' A cancel at this point comes before BeginTrans, so nothing has been deleted
                    ' and there is nothing to roll back.
                    wkReturn = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            End If

            'トランザクションの開始
            If gcnnMain.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' From here on the Finally block rolls back unless Commit below is reached.
            blnTransaction = True

            '処理件数をセット
            Call frmSyori.ShowProgress(1, 0, MitLst.Count)

            '-----------------------
            '見積の削除登録ループ
            '-----------------------
            For i As Integer = 0 To MitLst.Count - 1

                ' The first failed deletion stops the loop with -255, and the rollback undoes
                ' every deletion already made in this batch.
                RtRef = g_clsMit.DeleteOneDenpyo(MitLst(i), strSvrTime, False, PO_ErrMsg)
                If RtRef <> 0 Then
                    Exit Try
                End If

                '処理件数をセット
                Call frmSyori.ShowProgress(1, i + 1, MitLst.Count)

                Application.DoEvents()
                '中止時チェック
                If frmSyori.CancelClicked = True Then
                    ' Cancelling mid-loop also rolls back, so either all target quotes are deleted
                    ' or none are.
                    wkReturn = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

            Next

            MitLst.Clear()

            'コミット
            gcnnMain.Commit()
            ' Clearing the flag after Commit keeps the Finally block from rolling back a committed
            ' batch.
            blnTransaction = False
            wkReturn = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)

            '例外が発生した時の処理
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            ' Rollback runs on every exit between BeginTrans and Commit: a failed deletion, a
            ' cancel, or an exception.
            If blnTransaction = True Then
                'ト ラ ン ザ ク ショ ン 処 理：
                'ト ラ ン ザ ク ショ ン の ロ ー ル バ ッ ク 
                gcnnMain.RollBack()
                blnTransaction = False
            End If
            Try
                ' Errors while closing the progress form are swallowed so they cannot replace the
                ' result already set.
                If frmSyori IsNot Nothing Then
                    frmSyori.Close()
                    frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return wkReturn
    End Function

End Module
