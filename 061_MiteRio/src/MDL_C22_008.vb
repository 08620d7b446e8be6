' Imports payment slips from a delimited text file into the database, and bulk-deletes payment
' slips. DataImportSha runs the import in three stages. ReadImportDataToList parses each line into
' the "ShaImp" table of m_ds_ImpSha. MakeShaLst groups the rows by IMP_KEY into header/body
' structures in m_ShaHdLst, using SetShaStructForAdd, SetShaBdStructForAdd and the closing-date
' checks AddToSeiqSimChkLst and CheckSeiqSimeZumi. InsertShaDataFromList then writes every slip
' inside one transaction. The stages share module-level lists of errors, warnings, rejected lines
' and cached date checks, so each run must reset them and the stages must run in this order.
' DataDeleteSha fetches the bulk-delete targets and deletes them in one transaction; both public
' functions return 100 when the user cancels the progress form.
Imports FarPoint.Win.Spread
Imports System.IO
Imports GrapeCity.Win.Editors

Module MDL_C22_008
    ''' <summary>
    ''' Scratch message reused for every entry pushed to g_Errmsg; it is re-initialized before each
    ''' use so no text from the previous entry remains.
    ''' </summary>
    Private m_OneErrMsg As MDL_C22_Main.gtypErrMsg
    ''' <summary>
    ''' Counts for the current run: ReadCnt grows once per distinct IMP_KEY in MakeShaLst and
    ''' WriteCnt once per inserted slip; the caller receives them only after a successful commit.
    ''' </summary>
    Private m_SyoriCnt As MDL_C22_Main.gtypSyoriCnt

    '未処理分テキストファイル出力用
    Private m_ImpDataErrLst As New List(Of MDL_C22_001.typImpErr)
    '取込エラーがあった伝票のキー
    Private m_ImpDataErrLst_Den As New List(Of MDL_C22_001.typImpErr_Den)

    '一覧の表示は一覧作成ごとにクリアする
    Private m_ShaHdLst As New List(Of CLS_D81_Sha.gtypShaHd)

    ''' <summary>
    ''' Per-line errors collected by parsing and slip building; a non-empty list makes DataImportSha
    ''' write the error log and usually return -50.
    ''' </summary>
    Private m_ImpErrLst As New List(Of MDL_C22_001.typImpErr)
    ''' <summary>
    ''' Warnings for the run; if any exist after commit the result becomes 10, and the log written
    ''' then lists m_ImpErrLst entries first.
    ''' </summary>
    Private m_ImpWrnLst As New List(Of MDL_C22_001.typImpErr)
    ''' <summary>
    ''' Cache of closing-date check results keyed by billing code and closing date, so
    ''' CheckSeiqSimeZumi runs at most once per pair in a run.
    ''' </summary>
    Private m_ShaSimChk As New typShaSimChk
    ''' <summary>
    ''' Holds the "ShaImp" table built by ReadImportDataToList; it is disposed and recreated at the
    ''' start of each import.
    ''' </summary>
    Private m_ds_ImpSha As DataSet = Nothing

    ''' <summary>
    ''' One billing destination in the closing-date cache; SirskCd is stored trimmed and is the key
    ''' that AddToSeiqSimChkLst searches by.
    ''' </summary>
    Private Structure typSirskSimeYmd
        Dim SirskCd As String                   'SIRSK_LST相手のインデックスが逆からになっているのでコードと名称を記録する
        Dim SirskRm As String                   '相手の名称
        Dim SimeYmdLst As List(Of typSimeYmd)
        Dim SimeWrnCnt As Integer               '警告件数

        ''' <summary>
        ''' Must run before first use, because a newly declared structure leaves SimeYmdLst as
        ''' Nothing and the Add calls on it would fail.
        ''' </summary>
        Public Sub Initialize()
            SirskCd = ""
            SirskRm = ""
            SimeYmdLst = New List(Of typSimeYmd)
            SimeYmdLst.Clear()
            SimeWrnCnt = 0
        End Sub
    End Structure

    ''' <summary>
    ''' One checked closing date for a billing destination; a non-empty ErrMsg means every slip with
    ''' this date is rejected.
    ''' </summary>
    Private Structure typSimeYmd
        Dim SIME_YMD As String                  '締日
        Dim WrnMsg As String                    '警告メッセージ
        Dim ErrMsg As String                    'エラーメッセージ

        Public Sub Initialize()
            SIME_YMD = ""
            WrnMsg = ""
            ErrMsg = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Root of the closing-date cache; Initialize replaces the list, so calling it drops every
    ''' cached result.
    ''' </summary>
    Private Structure typShaSimChk
        Dim SirskLst As List(Of typSirskSimeYmd)
        Dim SimeWrnCnt As Integer               '警告件数
        Public Sub Initialize()
            SirskLst = New List(Of typSirskSimeYmd)
            SirskLst.Clear()
            SimeWrnCnt = 0
        End Sub
    End Structure

    ''' <summary>
    ''' 【機能】支払情報を取り込む
    ''' </summary>
    ''' <param name="PI_OwnerForm">     IN:オーナーフォーム</param>
    ''' <param name="PI_FullPath">      IN:ファイル名 フルパス</param>
    ''' <param name="PI_IsIncludeHeader">      IN:ヘッダ行を含むか</param>
    ''' <param name="PI_ErrLogFullPath">IN:エラーログフル  パス </param>
    ''' <param name="PO_SyoriCnt">      OUT:処理件数</param>
    ''' <param name="PO_ErrMsg">        OUT:エラーメッセージ</param>
    ''' <returns>0:終了、0以外:エラー</returns>
    ''' <remarks>機能：インポート終了</remarks>
    Public Function DataImportSha(ByVal PI_OwnerForm As Form,
                                    ByVal PI_FullPath As String,
                                    ByVal PI_IsIncludeHeader As Boolean,
                                    ByVal PI_ErrLogFullPath As String,
                                    ByVal PI_ErrImportFullPath As String,
                                    ByVal PI_JikkouLogFullPath As String,
                                    ByVal PI_CaractorCode As MDL_C22_Main.enmCharactorCode,
                                    ByVal PI_Separator As Char,
                                    ByRef PO_SyoriCnt As MDL_C22_Main.gtypSyoriCnt,
                                    ByRef PO_ErrMsg As String,
                                    ByRef PO_SaiWrnMsg As String) As Integer
        Dim wFncRtn As Integer                      '関数戻り
        Dim wRtn As Integer                         '戻り
        Dim wBeginTransFlg As Boolean = False       'BeginTransされているか

        Dim wfrmSagyou As FRM_COM09_001 = Nothing
        Dim wsrJikkouLog As StreamWriter = Nothing

        Try
            ' Starts as the generic failure code -255, so any Exit Try taken before a specific
            ' code is assigned reports an unspecified failure.
            wFncRtn = -255
            wBeginTransFlg = False
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' Both the caller's counts and the module counts are zeroed; PO_SyoriCnt is only
            ' filled after commit, so failures hand back zero counts.
            PO_SyoriCnt.Initialize()
            Call m_SyoriCnt.Initialize()

            ' Releases the DataSet left by an earlier run before building a fresh one, since the
            ' "ShaImp" table is added anew each time.
            If m_ds_ImpSha IsNot Nothing Then
                m_ds_ImpSha.Dispose()
                m_ds_ImpSha = Nothing
            End If
            m_ds_ImpSha = New DataSet

            ' The module lists outlive each call, so they are emptied here; m_ImpDataErrLst is
            ' emptied separately inside ReadImportDataToList.
            Call m_ShaHdLst.Clear()
            Call m_ImpErrLst.Clear()
            Call m_ImpWrnLst.Clear()
            Call m_ImpDataErrLst_Den.Clear()

            Call m_ShaSimChk.Initialize()

            '2012.04.09 INSERT 支払伝区ｱｲﾃﾑ数ｾｯﾄ START -----------------------
            Call g_Errmsg.Clear()
            ' Loads the slip-category list into g_DenkuAll with the fixed arguments shown; a
            ' return of 15 is turned into a message that the category master lacks data, and any
            ' other nonzero result keeps the message FK07 set.
            wRtn = FK07.FK07_SetDenkuLst(
                "3",
                MDL_C22_001.g_DenkuAll,
                Nothing,
                PO_ErrMsg,
                1,
                "",
                False)
            If wRtn <> 0 Then
                '伝票区分情報の取得に失敗
                If wRtn = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf &
                                "（支払伝区マスタのデータが不足しています。）"
                End If
                Exit Try
            End If
            '2012.04.09 INSERT END -------------------------------------------------


            '取込対象外項目を設定
            wRtn = MDL_C22_001.ChkImpKoumoku(PO_ErrMsg)
            ' ChkImpKoumoku fills the flags used later through m_ChkKoumoku (for example whether
            ' the person, summary names or unpaid amount come from the file); failure ends the run
            ' with -255.
            If wRtn <> 0 Then
                Exit Try
            End If

            ' The three captions are the stages 0, 1 and 2 passed to ShowProgress by the reader,
            ' MakeShaLst and InsertShaDataFromList respectively.
            wfrmSagyou = New FRM_COM09_001(PI_OwnerForm, True, New String() {"インポートファイルの読み込み", "登録する伝票データの内容を作成", "支払データの登録"})

            ' The whole file is read at once: code page 65001 when UTF-8 is chosen, code page 932
            ' for any other setting. The array is kept so rejected lines can later be copied out
            ' verbatim.
            Dim m_str_RowLineArray() As String = New String(0) {}
            Select Case PI_CaractorCode
                Case MDL_C22_Main.enmCharactorCode.utf8
                    m_str_RowLineArray = System.IO.File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(65001))

                Case Else
                    m_str_RowLineArray = System.IO.File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(932))

            End Select

            'Step-1:指定されたテキストファイル内容を一旦データテーブルに読込む
            wRtn = ReadImportDataToList(
                wfrmSagyou,
                m_str_RowLineArray,
                PI_Separator,
                PI_FullPath,
                PI_IsIncludeHeader,
                PO_ErrMsg
                )
            ' Stage 1 result. Success with no usable rows ends the run: -50 with an error-log note
            ' if line errors exist, otherwise -255 with the "no valid data" message.
            Select Case wRtn
                Case 0
                    If m_ds_ImpSha.Tables("ShaImp").Rows.Count = 0 Then
                        If m_ImpErrLst.Count > 0 Then
                            wFncRtn = -50

                            Call m_OneErrMsg.Initialize()
                            If MDL_C22_001.MakeErrLogFile(m_ImpErrLst,
                                        PI_ErrLogFullPath) <> 0 Then
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf &
                                            "エラーログを作成できませんでした。"
                            Else
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf &
                                            "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                            End If
                            Call g_Errmsg.Add(m_OneErrMsg)
                        End If

                        PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                        Exit Try
                    End If

                    ' In the all-or-nothing error mode, a single line error after parsing rejects
                    ' the whole file before any slip is built.
                    If MDL_C22_001.m_joken.TorikomiErrType = MDL_C22_001.enmTorikomiErrType.AllErr AndAlso
                        m_ImpErrLst.Count > 0 Then
                        wFncRtn = -50

                        Call m_OneErrMsg.Initialize()
                        If MDL_C22_001.MakeErrLogFile(m_ImpErrLst,
                                    PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf &
                                        "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf &
                                        "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        Call g_Errmsg.Add(m_OneErrMsg)

                        PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                        Exit Try
                    End If

                ' 100 means the user pressed Cancel; it is passed straight back so the caller can
                ' tell cancellation from failure.
                Case 100
                    wFncRtn = 100
                    Exit Try

                ' Any other failure still writes the error log when line errors were collected, so
                ' the user can see which lines failed.
                Case Else
                    If m_ImpErrLst.Count > 0 Then
                        wFncRtn = -50

                        Call m_OneErrMsg.Initialize()
                        If MDL_C22_001.MakeErrLogFile(m_ImpErrLst,
                                    PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf &
                                        "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf &
                                        "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        Call g_Errmsg.Add(m_OneErrMsg)
                    End If
                    Exit Try
            End Select

            ' Stage 2 builds the slip list. When line errors exist, the log is written and in
            ' all-or-nothing mode the run stops with -50. Otherwise the rejected lines are
            ' exported and the good slips go on to be written. A successful commit later
            ' overwrites -50 with 0 or 10, and the notes stay in g_Errmsg.
            wRtn = MakeShaLst(
                wfrmSagyou,
                m_str_RowLineArray,
                PI_IsIncludeHeader,
                PO_ErrMsg
                )
            Select Case wRtn
                Case 0
                    If m_ImpErrLst.Count > 0 Then
                        wFncRtn = -50

                        Call m_OneErrMsg.Initialize()
                        If MDL_C22_001.MakeErrLogFile(m_ImpErrLst,
                                    PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf &
                                        "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf &
                                        "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If

                        If MDL_C22_001.m_joken.TorikomiErrType = MDL_C22_001.enmTorikomiErrType.AllErr Then
                            m_OneErrMsg.strErrMsg = m_OneErrMsg.strErrMsg & vbCrLf &
                                        "取込処理を中断します。"

                            Call g_Errmsg.Add(m_OneErrMsg)
                            Exit Try
                        End If
                        Call g_Errmsg.Add(m_OneErrMsg)

                        Call m_OneErrMsg.Initialize()
                        ' m_ImpDataErrLst holds the raw text of every line of each rejected slip,
                        ' plus the header when the file has one, so the export can be corrected
                        ' and imported again.
                        If MDL_C22_001.MakeErrImportFile(m_ImpDataErrLst,
                                PI_ErrImportFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを" & PI_ErrImportFullPath & " に作成しました。"
                        End If
                        Call g_Errmsg.Add(m_OneErrMsg)

                        ' If every slip was rejected there is nothing to write, so the run stops
                        ' before opening a transaction.
                        If m_ShaHdLst.Count = 0 Then
                            PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                            Exit Try
                        End If
                    End If

                Case 100
                    wFncRtn = 100
                    Exit Try

                Case Else
                    Exit Try
            End Select

            'トランザクション開始
            If gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' Set only after BeginTrans succeeds, so the Finally block rolls back exactly when a
            ' transaction is open and not yet committed.
            wBeginTransFlg = True

            'Step-3:伝票データの作成・書込み
            wRtn = InsertShaDataFromList(wfrmSagyou, PO_ErrMsg, PO_SaiWrnMsg)

            ' -100 and -150 from the insert stage are returned as they are; other values of -100
            ' or below, and any other nonzero code, leave -255. In every non-zero case the Finally
            ' block rolls the transaction back.
            Select Case wRtn
                Case 0

                Case Is <= -100
                    If wRtn = -150 OrElse wRtn = -100 Then
                        wFncRtn = wRtn
                    End If
                    Exit Try

                Case 100
                    wFncRtn = wRtn
                    Exit Try

                Case Else
                    Exit Try
            End Select
            'コミット
            gcnnMain.Commit()
            wBeginTransFlg = False

            ' Counts are copied to the caller only here, after commit.
            PO_SyoriCnt = m_SyoriCnt

            ' Warnings do not undo the commit: the result becomes 10, and InsertRange puts the
            ' errors ahead of the warnings in the single log file.
            If m_ImpWrnLst.Count > 0 Then
                wFncRtn = 10

                m_ImpWrnLst.InsertRange(0, m_ImpErrLst)
                If MDL_C22_001.MakeErrLogFile(m_ImpWrnLst,
                                PI_ErrLogFullPath) <> 0 Then
                    PO_ErrMsg = "取込データに警告がありましたが、" & vbCrLf &
                                "エラーログを作成できませんでした。"
                Else
                    PO_ErrMsg = "取込データに警告がありました。" & vbCrLf &
                                "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                End If
            Else
                wFncRtn = 0
            End If
        Catch ex As Exception
            ' Frame 0 of a stack trace taken here is this method, so the message names the module
            ' and DataImportSha after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        Finally
            ' Reached on every early exit and on exceptions after BeginTrans; rolling back here
            ' discards any slips already inserted.
            If wBeginTransFlg Then
                gcnnMain.RollBack()
                wBeginTransFlg = False
            End If

            ' Closing the progress form is wrapped so that a failure there cannot replace the
            ' result or message already set.
            Try
                If wfrmSagyou IsNot Nothing Then
                    wfrmSagyou.Close()
                    wfrmSagyou = Nothing
                End If
            Catch ex As Exception
            End Try

            Try
                If wsrJikkouLog IsNot Nothing Then
                    wsrJikkouLog.Close()
                    wsrJikkouLog = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return wFncRtn
    End Function

    ''' <summary>
    ''' 【機能】インポートファイルの内容をデータテーブルに読込む
    ''' </summary>
    ''' <param name="PI_frmSyori">      in:作業中ﾌｫｰﾑ</param>
    ''' <param name="PO_sLineArray">    IN:取込ファイルの行データ</param>
    ''' <param name="PI_FullPath">      IN:ファイル名 フルパス</param>
    ''' <param name="PI_IsIncludeHeader">      IN:ヘッダ行を含むか</param>
    ''' <param name="PO_ErrMsg">        OUT:エラーメッセージ </param>
    ''' <returns>0:正常、0以外失敗</returns>
    ''' <remarks>機能：</remarks>
    Private Function ReadImportDataToList(ByRef PI_frmSyori As FRM_COM09_001,
                                        ByRef PO_sLineArray() As String,
                                        ByVal PI_Separator As Char,
                                        ByVal PI_FullPath As String,
                                        ByVal PI_IsIncludeHeader As Boolean,
                                        ByRef PO_ErrMsg As String
                                        ) As Integer
        Dim wFncRtn As Integer                      '関数戻り
        Dim wRtn As Integer                         '戻り
        Dim wColArray() As String = Nothing
        ' Number of leading lines to skip: 1 when the file has a header line, else 0; every loop
        ' over the lines starts from this index.
        Dim wHeaderLine As Integer = 0
        Dim wRow As DataRow
        Dim wIsImportDataErr As Boolean = False
        ' Reused for each erroneous line; only Imp_Key is set before it is appended to
        ' m_ImpDataErrLst_Den.
        Dim wOldText As typImpErr_Den
        wOldText = New typImpErr_Den
        Dim wOldImpKey As String = ""
        Dim wKoumoku As KoumokuDef
        wKoumoku = New KoumokuDef
        Dim wImpKey As String = ""
        Try
            wFncRtn = -255

            ' Both lists belong to this run and are filled below; MakeShaLst reads them to decide
            ' which slips to reject.
            m_ImpDataErrLst.Clear()
            m_ImpDataErrLst_Den.Clear()

            PO_ErrMsg = ""

            If PI_IsIncludeHeader Then
                wHeaderLine = 1
            Else
                wHeaderLine = 0
            End If

            ' Stage 0 runs over every line of the file, header included, so the progress maximum
            ' is the full line count.
            PI_frmSyori.ShowProgress(0, 0, PO_sLineArray.Length)

            'データテーブルを定義
            Dim imp_table As New DataTable("ShaImp")
            ' SetData_DataTable defines the columns of "ShaImp" that ReadImportDataToNewRow and
            ' the later stages read by name.
            wRtn = MDL_C22_001.SetData_DataTable(imp_table, PO_ErrMsg)
            If wRtn <> 0 Then
                Exit Try
            End If

            If PO_sLineArray.Length < wHeaderLine Then
                PO_ErrMsg = "テキストファイル内に取込可能なデータがありません。"
                Exit Try
            End If

            '改行コードチェック
            wRtn = MDL_C22_001.KaigyoChk(PO_sLineArray, PI_Separator, wHeaderLine, PO_ErrMsg)
            ' Any nonzero result from KaigyoChk is reported with this fixed message in place of
            ' whatever KaigyoChk wrote into PO_ErrMsg.
            If wRtn <> 0 Then
                PO_ErrMsg = "取込データの項目の一部で改行コードが使用されている、" & vbCrLf &
                            "または「""」が前後どちらか一方にしかついていないため、インポートできません。" & vbCrLf &
                            "エラー原因を取り除いて再度取込して下さい。"
                Exit Try
            End If

            '出力項目名一致チェック
            wRtn = MDL_C22_001.KoumokuChk(PO_sLineArray, PI_Separator, m_ImpErrLst, wHeaderLine, PO_ErrMsg)
            ' KoumokuChk checks the column names against the expected items; its details may go
            ' into m_ImpErrLst, and a nonzero result stops parsing.
            If wRtn <> 0 Then
                Exit Try
            End If

            ''データ取込み
            For i As Integer = wHeaderLine To PO_sLineArray.Length - 1
                ' Blank lines are skipped but still advance the progress bar; the loop index stays
                ' tied to the physical line so row numbers remain exact.
                If PO_sLineArray(i).Trim <> "" Then
                    wRow = imp_table.NewRow

                    wIsImportDataErr = False
                    wImpKey = ""

                    wColArray = Nothing
                    ' Splits on the chosen separator, then DeleteKakomi strips enclosing marks
                    ' from each column; a DeleteKakomi failure only flags this line and parsing
                    ' goes on.
                    wColArray = Split(PO_sLineArray(i), PI_Separator)

                    'カギカッコを取り除く
                    If MDL_C22_001.DeleteKakomi(wColArray, m_ImpErrLst, i, PO_ErrMsg) <> 0 Then
                        wIsImportDataErr = True
                    End If

                    ' Stored 1-based: array index i plus one. MakeShaLst subtracts 1 again to
                    ' fetch the raw line, e.g. i = 4 is stored as 5 and read back as
                    ' PO_sLineArray(4).
                    wRow("RowIdxInTxtFile") = i + 1

                    '支払の取込項目ごとに読込む
                    For j As Integer = 0 To MDL_C22_001.m_Koumoku.Koumoku_Sha.Count - 1
                        ' Column j of the line is converted into the item Koumoku_Sha(j).
                        ' ReadImportDataToNewRow logs field errors into m_ImpErrLst, sets
                        ' wIsImportDataErr and builds wImpKey; only a nonzero return, meaning an
                        ' internal failure, stops the whole read.
                        Call wKoumoku.Initialize()
                        wKoumoku.ID = MDL_C22_001.m_Koumoku.Koumoku_Sha(j).ID

                        wRtn = MDL_C22_001.ReadImportDataToNewRow(
                                    wKoumoku,
                                    wRow,
                                    wColArray(j).Trim,
                                    m_ImpErrLst,
                                    i,
                                    wIsImportDataErr,
                                    wImpKey,
                                    PO_ErrMsg
                                    )
                        If wRtn <> 0 Then
                            Exit Try
                        End If
                    Next
                    ' Checks across items of the finished row; like the field checks, a data
                    ' problem only raises wIsImportDataErr and does not stop the read.
                    wRtn = MDL_C22_001.ImportDataErrChk(wRow, m_ImpErrLst, i, wIsImportDataErr, PO_ErrMsg)
                    If wRtn <> 0 Then
                        Exit Try
                    End If
                    ' IMP_KEY groups lines into one slip; all lines with the same key become the
                    ' body lines of a single header.
                    wRow("IMP_KEY") = wImpKey
                    If wOldImpKey <> wRow("IMP_KEY").ToString Then

                        wOldImpKey = wRow("IMP_KEY").ToString
                    End If

                    ' The key of each bad line is recorded so MakeShaLst rejects the whole slip,
                    ' not just that line; a key can appear more than once when several of its
                    ' lines are bad.
                    If wIsImportDataErr Then
                        wOldText.Imp_Key = wRow("IMP_KEY").ToString
                        m_ImpDataErrLst_Den.Add(wOldText)
                    End If

                    ' Bad rows are kept in the table so that MakeShaLst can still find every line
                    ' of their slip for the export file.
                    imp_table.Rows.Add(wRow)
                End If

                ' DoEvents lets the form repaint and register a Cancel click; checking after each
                ' line makes cancellation take effect within one line.
                PI_frmSyori.ShowProgress(0, i + 1, PO_sLineArray.Length)
                Application.DoEvents()
                If PI_frmSyori.CancelClicked Then
                    wFncRtn = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            ' The table is attached only after every line was processed, so DataImportSha's
            ' Tables("ShaImp") access on the success path always finds it.
            m_ds_ImpSha.Tables.Add(imp_table)

            wFncRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try

        Return wFncRtn
    End Function

    ''' <summary>
    ''' 【機能】インポートデータソートのデータセットから、通常伝票リストを作成
    ''' </summary>
    ''' <param name="PI_frmSyori">      in:作業中フォーム</param>
    ''' <param name="PO_ErrMsg">        OUT:エラーメッセージ</param>
    ''' <returns>0:正常、0以外:エラー</returns>
    ''' <remarks>機能：</remarks>
    Private Function MakeShaLst(ByRef PI_frmSyori As FRM_COM09_001,
                                ByRef PO_sLineArray() As String,
                                ByVal PI_IsIncludeHeader As Boolean,
                                ByRef PO_ErrMsg As String) As Integer
        Dim wFncRtn As Integer
        Dim wRtn As Integer
        ' One working header reused for every slip; SetShaStructForAdd initializes it at the start
        ' of each group.
        Dim wHdStruct As CLS_D81_Sha.gtypShaHd
        wHdStruct = New CLS_D81_Sha.gtypShaHd

        Dim wBdStruct As CLS_D81_Sha.gtypShaBd
        wBdStruct = New CLS_D81_Sha.gtypShaBd
        Dim wOldImpKey As String = ""

        ' Body line number within the current slip; reset to 1 for each new group.
        Dim wBodySeq As Integer = 1
        Dim wImpDT As New DataTable
        Dim wImpDelRow() As DataRow
        Dim wIsDelBody As Boolean = False
        Try
            wFncRtn = -255
            Call m_ShaHdLst.Clear()

            'ｴﾗｰ文字列初期化
            PO_ErrMsg = ""

            'Keyが無い場合、キーにて並び変える必要がある。(複数指定の場合、どちらかのキーでソートされているか分からないため)
            Dim wSortRows() As DataRow = m_ds_ImpSha.Tables("ShaImp").Select(Nothing, "IMP_KEY ASC ")

            'ｶｳﾝﾄをあらかじめ行って置かないと物凄く重くなる。
            Dim wIMP_KEY As String = ""
            'インポートファイルと紐付いた一時テーブルを作成
            wImpDT = m_ds_ImpSha.Tables("ShaImp").Clone
            ' Rows are copied in IMP_KEY order into a clone, so each key's lines are adjacent and
            ' a key change marks a new slip. Counting key changes gives ReadCnt, e.g. keys A, A, B
            ' give 2.
            For Each wRow As DataRow In wSortRows
                wImpDT.ImportRow(wRow)
                If wIMP_KEY <> wRow("IMP_KEY").ToString Then
                    m_SyoriCnt.ReadCnt += 1
                    wIMP_KEY = wRow("IMP_KEY").ToString
                End If
            Next

            ' Stage 1 progress covers the sorted rows, not the slips.
            PI_frmSyori.ShowProgress(1, 0, wImpDT.Rows.Count)

            '１件毎処理
            For i As Integer = 0 To wImpDT.Rows.Count - 1
                ' Only a row whose key differs from the last built slip starts work; the other
                ' rows of a built slip are passed over because their lines were already taken
                ' through the Select below.
                If wImpDT.Rows(i)("IMP_KEY").ToString <> wOldImpKey Then

                    For iCnt As Integer = 0 To m_ImpDataErrLst_Den.Count - 1
                        If wImpDT.Rows(i)("IMP_KEY").ToString = m_ImpDataErrLst_Den(iCnt).Imp_Key Then

                            ' The header line is written once, ahead of the first rejected line,
                            ' so the export has the same layout as the input file.
                            If PI_IsIncludeHeader AndAlso m_ImpDataErrLst.Count = 0 Then
                                AddToImpErrLst(m_ImpDataErrLst, 1, PO_sLineArray(0).ToString)
                            End If

                            AddToImpErrLst(m_ImpDataErrLst,
                                    CInt(wImpDT.Rows(i)("RowIdxInTxtFile")),
                                    PO_sLineArray(CInt(wImpDT.Rows(i)("RowIdxInTxtFile")) - 1).ToString)
                            GoTo Cnt_Cnt_Up
                        End If
                    Next

                    ' Cleared per slip; set by a failed closing-date check or a tax error on any
                    ' body line, and it rejects the whole slip.
                    wIsDelBody = False

                    '請求先テーブルの取得状況に応じて設定
                    Call SetShaSimeYmd(g_SirskLst(CInt(wImpDT.Rows(i)("SirskLstIdx"))).SirskMst)


                    'Step-1 伝票ヘッダ作成
                    wRtn = SetShaStructForAdd(wImpDT.Rows(i), wHdStruct, PO_ErrMsg)
                    ' A failure here is an internal error, not a data error, so the whole stage
                    ' stops.
                    If wRtn <> 0 Then
                        Exit Try
                    End If

                    '請求先マスタの締日により請求済みチェック
                    If wHdStruct.SIME_YMD.Trim <> "" Then
                        ' Runs only when the slip has a closing date. A rejected or failed check
                        ' marks the slip for rejection instead of stopping the stage; the reason
                        ' has already gone to m_ImpErrLst.
                        wRtn = AddToSeiqSimChkLst(g_SirskLst(CInt(wImpDT.Rows(i)("SirskLstIdx"))).SirskMst,
                                                    wHdStruct.SIME_YMD,
                                                    CInt(wImpDT.Rows(i)("RowIdxInTxtFile")),
                                                    PO_ErrMsg)
                        If wRtn <> 0 Then
                            wIsDelBody = True
                        End If
                    End If

                    ' Once any slip has been exported as rejected in all-or-nothing mode, no
                    ' further slips are built, though the loop still runs through the rows.
                    If m_ImpDataErrLst.Count = 0 OrElse
                        (Not m_joken.TorikomiErrType = enmTorikomiErrType.AllErr) Then

                        ' Recording the key here makes the later rows of this slip skip the outer
                        ' If, since they are all handled by the Select below.
                        wOldImpKey = wImpDT.Rows(i)("IMP_KEY").ToString
                        wBodySeq = 1
                        'Step-2 行データ作成
                        wImpDelRow = wImpDT.Select("IMP_KEY = '" & wOldImpKey.Replace("'", "''") & "'", "")

                        ' Fetches every row of the slip by key. Single quotes are doubled for the
                        ' DataTable filter syntax, e.g. key O'K becomes 'O''K'.
                        For j As Integer = 0 To wImpDelRow.Length - 1
                            wRtn = SetShaBdStructForAdd(wImpDelRow(j), wHdStruct, wBdStruct, wBodySeq, PO_ErrMsg)
                            ' -50 is a tax calculation error already logged for that line: the
                            ' line is still added but the slip is marked for rejection. Any other
                            ' nonzero result stops the stage.
                            Select Case wRtn
                                Case 0

                                Case -50
                                    wIsDelBody = True

                                Case Else
                                    Exit Try
                            End Select

                            wHdStruct.Bd.Add(wBdStruct)
                            wBodySeq += 1
                        Next

                        ' A rejected slip exports every one of its lines (found by scanning all
                        ' rows) and is not added to m_ShaHdLst.
                        If wIsDelBody Then
                            For iCnt As Integer = 0 To wImpDT.Rows.Count - 1
                                If wImpDT.Rows(iCnt)("IMP_KEY").ToString = wOldImpKey Then

                                    If PI_IsIncludeHeader AndAlso m_ImpDataErrLst.Count = 0 Then
                                        AddToImpErrLst(m_ImpDataErrLst, 1, PO_sLineArray(0).ToString)
                                    End If

                                    AddToImpErrLst(m_ImpDataErrLst,
                                            CInt(wImpDT.Rows(iCnt)("RowIdxInTxtFile")),
                                            PO_sLineArray(CInt(wImpDT.Rows(iCnt)("RowIdxInTxtFile")) - 1).ToString)
                                End If
                            Next


                            If m_ImpDataErrLst.Count > 0 AndAlso
                                m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                                GoTo Cnt_Cnt_Up
                            End If
                            GoTo Cnt_Cnt_Up
                        End If

                        'エラーが無ければデータ作成
                        m_ShaHdLst.Add(wHdStruct)

                    End If
                End If

' Every path for a row ends here, so progress and the cancel check run once per sorted row whether
' or not a slip was built.
Cnt_Cnt_Up:
                PI_frmSyori.ShowProgress(1, i + 1, wImpDT.Rows.Count)
                Application.DoEvents()
                If PI_frmSyori.CancelClicked Then
                    wFncRtn = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            ' Reached only when the loop finished without cancel or failure; rejected slips do not
            ' count as failure here.
            wFncRtn = 0           '作成結果ＯＫ
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try
        Return wFncRtn
    End Function

    ''' <summary>
    ''' 【機能】支払の伝票リストから伝票ヘッダ構造体のセットをします
    ''' </summary>
    ''' <param name="PI_ImpData">       in:インポートデータの行データ</param>
    ''' <param name="PO_HdStruct">      in/OUT:作成する伝票構造体</param>
    ''' <param name="PO_ErrMsg">        OUT:エラーメッセージ</param>
    ''' <returns>0:正常、0以外:エラー</returns>
    ''' <remarks>機能：</remarks>
    Private Function SetShaStructForAdd(ByVal PI_ImpData As DataRow,
                                        ByRef PO_HdStruct As CLS_D81_Sha.gtypShaHd,
                                        ByRef PO_ErrMsg As String) As Integer
        Dim wFncRtn As Integer
        Try
            wFncRtn = -255

            PO_ErrMsg = ""

            ' Clears all values left from the previous slip, since MakeShaLst passes the same
            ' working structure for each group.
            PO_HdStruct.Initialize()

            '会社コード
            PO_HdStruct.KAISYA_CD = gstrKaiCd

            '清算日
            PO_HdStruct.SETL_YMD = PI_ImpData("SETL_YMD").ToString           '清算日

            '伝票日付
            PO_HdStruct.DEN_YMD = PI_ImpData("DEN_YMD").ToString             '伝票日付

            '月度集計用際集計日
            Call FK01_CalcMonSimYmd(PO_HdStruct.DEN_YMD, PO_HdStruct.MON_SIMYMD)

            '伝票№
            PO_HdStruct.DEN_NO = CInt(PI_ImpData("DEN_NO"))

            '仕入先コード
            PO_HdStruct.SIHSK_CD = PI_ImpData("SIHSK_CD").ToString

            '請求先コード
            PO_HdStruct.SIRSK_CD = g_SirskLst(CInt(PI_ImpData("SirskLstIdx"))).SirskMst.CD

            '個別に取込んだデータを見るか見ないか by default
            If m_ChkKoumoku.blnTanCd Then
                '担当者
                PO_HdStruct.TAN_CD = PI_ImpData("TAN_CD").ToString

                '部課コード
                PO_HdStruct.BUKA_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.BUKA_CD.Trim

                '事業所コード
                PO_HdStruct.JIGYOU_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.JIGYOU_CD.Trim
            ElseIf gunyINP_TAN_KBN = 0 Then
                ' Person, department and office are chosen in three ways. If the person column is
                ' imported, the file value is used with department and office from that person's
                ' master row (TanLstIdx). If gunyINP_TAN_KBN is 0, the billing master's sales
                ' person is used, while department and office still come from the TanLstIdx row.
                ' Otherwise the logged-in input user and their department and office are used.
                PO_HdStruct.TAN_CD = g_SirskLst(CInt(PI_ImpData("SirskLstIdx"))).SirskMst.EIG_TNT_CD

                '部課コード
                PO_HdStruct.BUKA_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.BUKA_CD.Trim

                '事業所コード
                PO_HdStruct.JIGYOU_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.JIGYOU_CD.Trim
            Else
                '2012.06.04 Ins.s
                PO_HdStruct.TAN_CD = gstrInpMan                       '入力担当者

                PO_HdStruct.BUKA_CD = gstrInpBuka                      '部課コード

                PO_HdStruct.JIGYOU_CD = gstrInpJigyou                    '事業所コード
                '2012.06.04 Ins.e
            End If

            '締日
            PO_HdStruct.SIME_YMD = PI_ImpData("SIME_YMD").ToString          '締日

            '摘要コード
            PO_HdStruct.TEKI_CD = PI_ImpData("TEKI_CD").ToString.Trim

            '個別に取込んだデータを見るか見ないか by default
            If m_ChkKoumoku.blnTekiNm1 Then
                ' Summary names come from the file when that column is imported. Otherwise they
                ' come from the summary master when TekiyouLstIdx is 0 or more; a negative index
                ' leaves them blank.
                PO_HdStruct.TEKI_NM1 = PI_ImpData("TEKI_NM1").ToString.Trim
            ElseIf CInt(PI_ImpData("TekiyouLstIdx")) >= 0 Then
                PO_HdStruct.TEKI_NM1 = g_TekiyouLst(CInt(PI_ImpData("TekiyouLstIdx"))).TekiyouMst.TEKI_NM1.Trim
            Else
                PO_HdStruct.TEKI_NM1 = ""
            End If

            '個別に取込んだデータを見るか見ないか by default
            If m_ChkKoumoku.blnTekiNm2 Then
                PO_HdStruct.TEKI_NM2 = PI_ImpData("TEKI_NM2").ToString.Trim
            ElseIf CInt(PI_ImpData("TekiyouLstIdx")) >= 0 Then
                PO_HdStruct.TEKI_NM2 = g_TekiyouLst(CInt(PI_ImpData("TekiyouLstIdx"))).TekiyouMst.TEKI_NM2.Trim
            Else
                PO_HdStruct.TEKI_NM2 = ""
            End If
            '各種フラグを設定
            PO_HdStruct.CHECK_FL = 0                            '確認
            ' New slips start unconfirmed, unprinted, not transferred and not paid, and IMPORT_FL
            ' = 1 marks them as created by import.
            PO_HdStruct.DENH_FL = 0                             '伝票発行
            PO_HdStruct.TENSO_FL = FKDef.genmTensoFl.Mi         '転送
            PO_HdStruct.SIH_FL = FKDef.genmShaFl.Mi             '支払
            PO_HdStruct.IMPORT_FL = 1                           'インポートフラグ

            '入力担当者コード
            PO_HdStruct.INPMAN = gstrInpMan

            '内部管理修正用
            PO_HdStruct.CNTER_Sir = -1                  'rsShaのレコードポインタ位置制御キー

            ' Marks the header as a new record for InsertOneDenpyo; CNTER_Sir above is set to -1
            ' for the same new-record case.
            PO_HdStruct.KousinSiji = CLS_D81_Sha.enmKouSiji.Add

            wFncRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try
        Return wFncRtn
    End Function

    ''' <summary>
    ''' 【機能】支払の伝票リストから伝票明細行構造体のセットをします
    ''' </summary>
    ''' <param name="PO_ImpData">       in:インポートデータの行データ</param>
    ''' <param name="PO_HdStruct">      in/OUT:作成する伝票構造体</param>
    ''' <param name="PO_BdStruct">      in/OUT:作成する伝票明細構造体</param>
    ''' <param name="PI_BodySeq">       In:連番</param>
    ''' <param name="PO_ErrMsg">        OUT:エラーメッセージ</param>
    ''' <returns>0:正常、0以外:エラー</returns>
    ''' <remarks>機能：</remarks>
    Private Function SetShaBdStructForAdd(
                    ByRef PO_ImpData As DataRow,
                    ByRef PO_HdStruct As CLS_D81_Sha.gtypShaHd,
                    ByRef PO_BdStruct As CLS_D81_Sha.gtypShaBd,
                    ByVal PI_BodySeq As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim wFncRtn As Integer
        Try
            wFncRtn = -255

            PO_ErrMsg = ""

            ' Holds the computed bill due date when the date is not imported.
            Dim wFurSite As String = ""
            '-------------------------------------------------------
            'メンバ変数初期化
            PO_BdStruct.Initialize()

            '行削除チェック
            PO_BdStruct.DelChk = False

            '連番
            PO_BdStruct.MEI_SEQ = PI_BodySeq

            '行番
            PO_BdStruct.LINE_NO = PI_BodySeq

            '伝票区分コード
            PO_BdStruct.DENKU_CD = PO_ImpData("DENKU_CD").ToString.Trim

            '金額
            PO_BdStruct.KIN = CDec(PO_ImpData("KIN"))

            '未払金額
            If m_ChkKoumoku.blnMihaKin Then
                ' The unpaid amount comes from the file only when that column is imported;
                ' otherwise 0, so the whole amount counts as settled in KAIK_KIN below.
                PO_BdStruct.MIHA_KIN = CDec(PO_ImpData("MIHA_KIN"))
            Else
                PO_BdStruct.MIHA_KIN = 0
            End If

            '消費税額(金額／消費税額)
            Select Case PO_BdStruct.DENKU_CD
                ' For categories 311 and 322 the tax code is gunyKAZEI_URI_CD and the rate is
                ' looked up for the slip date. AutoCalc_LineZei then splits KIN into ZEIOFF and
                ' ZEI using per-slip tax handling and the billing master's rounding flag
                ' TAX_HSU_FL.
                Case "311", "322"
                    PO_BdStruct.KAZEI_CD = gunyKAZEI_URI_CD

                    PO_BdStruct.ZEIRIT = MDL_FK14.FK14_GetZeirit(
                        g_KazeiAll,
                        PO_BdStruct.KAZEI_CD,
                        PO_HdStruct.DEN_YMD)

                    If AutoCalc_LineZei(
                        PO_BdStruct.KIN,
                        FKDef.genmTaxProcFl.DenUti,
                        g_SirskLst(CInt(PO_ImpData("SirskLstIdx"))).SirskMst.TAX_HSU_FL,
                        PO_BdStruct.ZEIRIT,
                        PO_BdStruct.ZEIOFF,
                        PO_BdStruct.ZEI,
                        PO_ErrMsg) <> 0 Then
                        ' A tax calculation error is logged against the line and returned as -50,
                        ' so MakeShaLst rejects the slip instead of stopping the stage.
                        Call AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                        wFncRtn = -50
                        Exit Try
                    End If

                    ' The unpaid amount is split at the same rate into its own net and tax parts,
                    ' so the settled figures below can be taken as differences.
                    If AutoCalc_LineZei(
                        PO_BdStruct.MIHA_KIN,
                        FKDef.genmTaxProcFl.DenUti,
                        g_SirskLst(CInt(PO_ImpData("SirskLstIdx"))).SirskMst.TAX_HSU_FL,
                        PO_BdStruct.ZEIRIT,
                        PO_BdStruct.MIHA_ZEIOFF,
                        PO_BdStruct.MIHA_ZEI,
                        PO_ErrMsg) <> 0 Then
                        Call AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                        wFncRtn = -50
                        Exit Try
                    End If

                ' For categories 317, 318 and 321 the tax code depends on the billing master:
                ' gunyKAZEI_SIR_CD unless TAX_PROC_FL is Nasi, in which case gunyHIKZI_SIR_CD is
                ' used.
                Case "317", "318", "321"

                    '2012.01.30 INSERT 支払 返品修正 START -------------------------
                    If g_SirskLst(CInt(PO_ImpData("SirskLstIdx"))).SirskMst.TAX_PROC_FL <> FKDef.genmTaxProcFl.Nasi Then
                        PO_BdStruct.KAZEI_CD = gunyKAZEI_SIR_CD
                    Else
                        PO_BdStruct.KAZEI_CD = gunyHIKZI_SIR_CD
                    End If
                    '2012.01.30 INSERT 支払 返品修正 END ---------------------------

                    PO_BdStruct.ZEIRIT = MDL_FK14.FK14_GetZeirit(
                        g_KazeiAll,
                        PO_BdStruct.KAZEI_CD,
                        PO_HdStruct.DEN_YMD)

                    ' Same split and error handling as for 311/322, now at the rate of the tax
                    ' code chosen above.
                    If AutoCalc_LineZei(
                        PO_BdStruct.KIN,
                        FKDef.genmTaxProcFl.DenUti,
                        g_SirskLst(CInt(PO_ImpData("SirskLstIdx"))).SirskMst.TAX_HSU_FL,
                        PO_BdStruct.ZEIRIT,
                        PO_BdStruct.ZEIOFF,
                        PO_BdStruct.ZEI,
                        PO_ErrMsg) <> 0 Then
                        Call AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                        wFncRtn = -50
                        Exit Try
                    End If

                    If AutoCalc_LineZei(
                        PO_BdStruct.MIHA_KIN,
                        FKDef.genmTaxProcFl.DenUti,
                        g_SirskLst(CInt(PO_ImpData("SirskLstIdx"))).SirskMst.TAX_HSU_FL,
                        PO_BdStruct.ZEIRIT,
                        PO_BdStruct.MIHA_ZEIOFF,
                        PO_BdStruct.MIHA_ZEI,
                        PO_ErrMsg) <> 0 Then
                        Call AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                        wFncRtn = -50
                        Exit Try
                    End If
                ' All other categories carry no tax. E.g. KIN 1000 with MIHA_KIN 300 gives ZEIOFF
                ' 1000, MIHA_ZEIOFF 300, then KAIK_KIN 700, KAIK_ZEIOFF 700 and KAIK_ZEI 0.
                Case Else
                    PO_BdStruct.KAZEI_CD = ""                       '課税コード
                    PO_BdStruct.ZEIRIT = 0                          '税率
                    PO_BdStruct.ZEIOFF = PO_BdStruct.KIN            '税抜額
                    PO_BdStruct.ZEI = 0                             '消費税額
                    PO_BdStruct.MIHA_ZEIOFF = PO_BdStruct.MIHA_KIN  '未払税抜額
                    PO_BdStruct.MIHA_ZEI = 0                        '未払消費税額
            End Select

            '回収金額
            PO_BdStruct.KAIK_KIN = PO_BdStruct.KIN - PO_BdStruct.MIHA_KIN
            '回収税抜額
            PO_BdStruct.KAIK_ZEIOFF = PO_BdStruct.ZEIOFF - PO_BdStruct.MIHA_ZEIOFF
            '回収消費税額
            PO_BdStruct.KAIK_ZEI = PO_BdStruct.ZEI - PO_BdStruct.MIHA_ZEI

            '手形番号
            '手形期日
            Select Case PO_BdStruct.DENKU_CD
                ' Bill fields are filled only for category 314. The issue date is imported or the
                ' slip date. The due date is imported, or the issue date plus the billing master's
                ' TEGATA_SITE days as yyyyMMdd; e.g. 30 days from the 10th of a 31-day month gives
                ' the 9th of the next month.
                Case "314"
                    PO_BdStruct.TEG_NO = PO_ImpData("TEG_NO").ToString.Trim

                    If m_ChkKoumoku.blnFurYmd Then
                        PO_BdStruct.FUR_YMD = PO_ImpData("FUR_YMD").ToString.Trim
                    Else
                        PO_BdStruct.FUR_YMD = PO_HdStruct.DEN_YMD
                    End If

                    If m_ChkKoumoku.blnTegYmd Then
                        PO_BdStruct.TEG_YMD = PO_ImpData("TEG_YMD").ToString.Trim
                    Else
                        '手形サイトを足し込む
                        wFurSite = Format(Com06.Com06_ToDate(PO_BdStruct.FUR_YMD, Com06.DATESTR_TYPE.YMD).AddDays(
                            g_SirskLst(CInt(PO_ImpData("SirskLstIdx"))).SirskMst.TEGATA_SITE), "yyyyMMdd")
                        PO_BdStruct.TEG_YMD = wFurSite
                    End If

                Case Else
                    PO_BdStruct.TEG_NO = ""
                    PO_BdStruct.FUR_YMD = ""
                    PO_BdStruct.TEG_YMD = ""
            End Select

            '口座コード
            Select Case PO_BdStruct.DENKU_CD
                ' The account code is kept only for categories 310, 311, 313 and 314 and is blank
                ' for all others.
                Case "310", "311", "313", "314"
                    PO_BdStruct.KOZA_CD = PO_ImpData("KOZA_CD").ToString.Trim

                Case Else
                    PO_BdStruct.KOZA_CD = ""
            End Select
            '備考
            PO_BdStruct.BIKOU = PO_ImpData("BIKOU").ToString.Trim
            '取引先コード
            Select Case PO_BdStruct.DENKU_CD
                ' The trading partner code is read from the MEI_TOKSK_CD column only for category
                ' 318.
                Case "318"
                    PO_BdStruct.TOKSK_CD = PO_ImpData("MEI_TOKSK_CD").ToString.Trim
                Case Else
                    PO_BdStruct.TOKSK_CD = ""
            End Select

            '照合区分
            PO_BdStruct.CHECK_MK = CInt(PO_ImpData("CHECK_MK"))

            '入力担当
            PO_BdStruct.INPMAN = gstrInpMan                       '入力担当者

            ' Marks the body line as new, matching the header set in SetShaStructForAdd.
            PO_BdStruct.KousinSiji = CLS_D81_Sha.enmKouSiji.Add

            wFncRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try
        Return wFncRtn
    End Function

    ''' <summary>
    ''' 【機能】請求済みチェック一覧に追加します
    ''' </summary>
    ''' <param name="PI_Sirsk">             In:請求先</param>
    ''' <param name="PI_SimeYmd">           In:締日</param>
    ''' <param name="PI_RowIdxInTxtFile">   IN:テキストファイル中の行インデックス</param>
    ''' <param name="PO_ErrMsg">            OUT:エラー  メッセージ</param>
    ''' <returns>0:正常 0以外異常</returns>
    ''' <remarks>機能：</remarks>
    Private Function AddToSeiqSimChkLst(ByVal PI_Sirsk As CLS_M42_Sirsk.gtypSirsk,
                                        ByVal PI_SimeYmd As String,
                                        ByVal PI_RowIdxInTxtFile As Integer,
                                        ByRef PO_ErrMsg As String) As Integer
        Dim wFncRtn As Integer                  '関数戻り
        Dim wRtn As Integer                     '戻り
        Dim wOneSirsk As typSirskSimeYmd
        wOneSirsk = New typSirskSimeYmd
        Dim wSirskIdx As Integer = -1
        Dim wOneSimeYmd As typSimeYmd
        wOneSimeYmd = New typSimeYmd
        Dim wSimeYmdIdx As Integer = -1
        Dim wSimChkWrnMsg As String = ""
        Try
            wFncRtn = -255

            PO_ErrMsg = ""
            ' Looks up the billing destination by trimmed code; the first time a code is seen, an
            ' empty entry is appended.
            With m_ShaSimChk

                For wSirsk_i As Integer = 0 To .SirskLst.Count - 1
                    If .SirskLst(wSirsk_i).SirskCd.Trim = PI_Sirsk.CD.Trim Then
                        wSirskIdx = wSirsk_i
                        Exit For
                    End If
                Next

                '存在しなかった場合
                If wSirskIdx = -1 Then
                    wOneSirsk.Initialize()
                    wOneSirsk.SirskCd = PI_Sirsk.CD.Trim
                    wOneSirsk.SirskRm = PI_Sirsk.RM.Trim

                    m_ShaSimChk.SirskLst.Add(wOneSirsk)
                    wSirskIdx = m_ShaSimChk.SirskLst.Count - 1
                End If

                ' Stored dates are kept in Com06_DDto99 form, so the incoming date goes through
                ' the same conversion before comparison.
                With m_ShaSimChk.SirskLst(wSirskIdx)
                    For i As Integer = 0 To .SimeYmdLst.Count - 1
                        If .SimeYmdLst(i).SIME_YMD.Trim = Com06.Com06_DDto99(PI_SimeYmd).Trim Then
                            wSimeYmdIdx = i
                            Exit For
                        End If
                    Next
                End With
            End With

            '存在しなかった場合
            If wSimeYmdIdx = -1 Then
                ' On a cache miss the real check runs once. Results 0 and 100 cache an empty
                ' ErrMsg (allowed). -100 caches the returned message as ErrMsg, so later slips
                ' with the same pair are rejected without checking again. Any other result exits
                ' without caching.
                wOneSirsk = m_ShaSimChk.SirskLst(wSirskIdx)
                wRtn = CheckSeiqSimeZumi(PI_Sirsk, PI_SimeYmd, PI_RowIdxInTxtFile, wSimChkWrnMsg, PO_ErrMsg)
                Select Case wRtn
                    Case 0, 100
                        wOneSimeYmd.Initialize()
                        wOneSimeYmd.SIME_YMD = Com06.Com06_DDto99(PI_SimeYmd).Trim
                        wOneSirsk.SimeYmdLst.Add(wOneSimeYmd)
                        wSimeYmdIdx = wOneSirsk.SimeYmdLst.Count - 1

                    Case -100
                        wOneSimeYmd.Initialize()
                        wOneSimeYmd.SIME_YMD = Com06.Com06_DDto99(PI_SimeYmd).Trim
                        wOneSimeYmd.ErrMsg = wSimChkWrnMsg
                        wOneSirsk.SimeYmdLst.Add(wOneSimeYmd)
                        wSimeYmdIdx = wOneSirsk.SimeYmdLst.Count - 1

                    Case Else
                        Exit Try
                End Select

                ' The entry is a structure copied out of the list, so it is written back to keep
                ' the cached result in the list.
                m_ShaSimChk.SirskLst(wSirskIdx) = wOneSirsk
            End If

            ' Both fresh and cached rejections go through here: the message is logged against this
            ' line and the result stays -255, which MakeShaLst treats as reason to reject the
            ' slip.
            With m_ShaSimChk.SirskLst(wSirskIdx).SimeYmdLst(wSimeYmdIdx)
                If .ErrMsg <> "" Then
                    Call AddToImpErrLst(m_ImpErrLst, PI_RowIdxInTxtFile, .ErrMsg)
                    Exit Try
                End If
            End With

            wFncRtn = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try
        Return wFncRtn
    End Function

    ''' <summary>
    ''' 【機能】支払締切済みかどうかチェックを行う
    ''' </summary>
    ''' <param name="PI_Sirsk">           In:請求先</param>
    ''' <param name="PI_SimeYmd">         In:締日</param>
    ''' <param name="PI_RowIdxInTxtFile"> IN:テキストファイル中の行インデックス</param>
    ''' <param name="PO_WrnMsg">          OUT:警告  メッセージ</param>
    ''' <param name="PO_ErrMsg">          OUT:エラー  メッセージ</param>
    ''' <returns>0:正常 0以外異常</returns>
    ''' <remarks>機能：</remarks>
    Private Function CheckSeiqSimeZumi(ByVal PI_Sirsk As CLS_M42_Sirsk.gtypSirsk,
                                       ByVal PI_SimeYmd As String,
                                       ByVal PI_RowIdxInTxtFile As Integer,
                                       ByRef PO_WrnMsg As String,
                                       ByRef PO_ErrMsg As String) As Integer

        Dim wFncRtn As Integer              '関数戻り
        Dim wSeiSimYmd As String            '支払締日
        Dim wSimeYmd As String              '取込締日
        Dim wDsplySimYmd As String          '表示用の取込締日

        Try
            ' 関数戻り値初期化
            wFncRtn = -255

            PO_WrnMsg = ""
            PO_ErrMsg = ""

            ' With no payment closing date in the billing master there is nothing to compare, and
            ' every closing date is allowed.
            If Trim(PI_Sirsk.SHA_SIM_YMD) <> "" Then
                ' Both dates go through Com06_99toDD before comparison; the imported date is also
                ' formatted with slashes for the message.
                wSeiSimYmd = Com06.Com06_99toDD(PI_Sirsk.SHA_SIM_YMD)               '支払締日
                wSimeYmd = Com06.Com06_99toDD(PI_SimeYmd)                           '指定シメ日
                wDsplySimYmd = Com06.ToYMDFormat(wSimeYmd, Com06.FORMAT_DATE_TYPE.SLASH_YMD)         '表示用

                ' The comparison is done on the strings. A master date equal to the imported date,
                ' or later than it, means that period is already closed. The import is then
                ' refused with -100 unless gunySIHAKYOKA_KBN is Ari, and both SHA_FL branches
                ' behave the same. An earlier master date is always allowed.
                Select Case wSeiSimYmd
                    Case Is = wSimeYmd

                        If PI_Sirsk.SHA_FL = 1 Then
                            '集約済(1)の時
                            If gunySIHAKYOKA_KBN <> FKDef.genmKyokaKbn.Ari Then
                                wFncRtn = -100

                                PO_WrnMsg = "支払締日は" & wDsplySimYmd & "となりますが、" _
                                            & wDsplySimYmd & "の支払締切済みのため、登録できません。"
                                Exit Try
                            End If
                        Else
                            If gunySIHAKYOKA_KBN <> FKDef.genmKyokaKbn.Ari Then
                                wFncRtn = -100

                                PO_WrnMsg = "支払締日は" & wDsplySimYmd & "となりますが、" _
                                            & wDsplySimYmd & "の支払締切済みのため、登録できません。"
                                Exit Try
                            End If
                        End If

                    Case Is > wSimeYmd            '締切済みの場合

                        If gunySIHAKYOKA_KBN <> FKDef.genmKyokaKbn.Ari Then
                            wFncRtn = -100

                            'メッセージ
                            PO_WrnMsg = "支払締日は" & wDsplySimYmd & "となりますが、" _
                                        & wDsplySimYmd & "の支払締切済みのため、登録できません。"
                            Exit Try
                        End If
                    Case Else
                        '2012.04.13 集約日付けが上の場合でもエラーにしない
                End Select
            End If

            wFncRtn = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try
        Return wFncRtn
    End Function

    ''' <summary>
    ''' 【機能】通常伝票リストを使ってデータ作成をします
    ''' </summary>
    ''' <param name="PI_frmSyori">      in:作業中フォーム</param>
    ''' <param name="PO_ErrMsg">        OUT:エラーメッセージ</param>
    ''' <returns>0:正常、0以外:エラー</returns>
    ''' <remarks>機能：</remarks>
    Private Function InsertShaDataFromList(ByRef PI_frmSyori As FRM_COM09_001,
                                                ByRef PO_ErrMsg As String,
                                                ByRef PO_SaiWrnMsg As String) As Integer
        Dim wFncRtn As Integer              '関数戻り
        Dim wRtn As Integer
        Dim wSysTime As String
        Try
            ' The server time is read once below, so every slip in the run is written with the
            ' same timestamp.
            wFncRtn = -255
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            'システム時間取得
            wSysTime = gcnnMain.GetSvrTime(False)

            ' Stage 2 covers the slips built in MakeShaLst, not the text lines.
            PI_frmSyori.ShowProgress(2, 0, m_ShaHdLst.Count)    '2/2　書込み
            For i As Integer = 0 To m_ShaHdLst.Count - 1
                ' Each slip is inserted inside the caller's open transaction. -150 and -100 are
                ' returned as they are, any other failure returns -255, and in every failure case
                ' the caller rolls back slips already written.
                wRtn = g_clsSha.InsertOneDenpyo(
                        m_ShaHdLst(i),
                        wSysTime,
                        False,
                        PO_ErrMsg,
                        PO_SaiWrnMsg)
                Select Case wRtn
                    Case 0

                        PI_frmSyori.ShowProgress(2, i + 1, m_ShaHdLst.Count)
                        Application.DoEvents()
                        If PI_frmSyori.CancelClicked Then
                            wFncRtn = 100
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Try
                        End If

                        ' Counted only after the cancel check, so a cancelled run stops before
                        ' counting the slip just inserted; the rollback discards it anyway.
                        m_SyoriCnt.WriteCnt += 1

                    Case -150, -100
                        wFncRtn = wRtn
                        Exit Try

                    Case Else
                        Exit Try
                End Select
            Next
            wFncRtn = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod().ReflectedType.ToString & vbCrLf &
                        sf.GetMethod().Name
        End Try
        Return wFncRtn
    End Function

    ''' <summary>
    ''' 【機能】支払を削除するための一括削除対象データを取得
    ''' </summary>
    ''' <param name="PI_OwnerForm">              IN:オーナーフォーム</param>
    ''' <param name="PI_ErrLogFullPath">         IN:一括削除実行ログの出力フルパス</param>
    ''' <param name="PO_ErrMsg">                OUT:エラーメッセージ</param>
    ''' <returns>0:終了、0以外:エラー</returns>
    ''' <remarks>機能：</remarks>
    Public Function DataDeleteSha(ByVal PI_OwnerForm As Form,
                                    ByVal PI_ErrLogFullPath As String,
                                    ByRef PO_ErrMsg As String) As Integer
        Dim wFncRtn As Integer                      '関数戻り
        Dim wRtn As Integer                         '戻り
        Dim wSysTime As String                      'システム時刻
        Dim wBeginTransFlg As Boolean = False       'BeginTransされているか

        Dim wfrmSagyou As FRM_COM09_001 = Nothing

        Try
            wFncRtn = -255
            PO_ErrMsg = ""

            ' Two stages: 0 for fetching the targets and 1 for deleting them.
            wfrmSagyou = New FRM_COM09_001(PI_OwnerForm, True, New String() {"削除データの読み込み", "支払データの削除"})
            wfrmSagyou.ShowProgress(0, 0, 1)

            ' One server time is shared by every deletion in this run.
            wSysTime = gcnnMain.GetSvrTime(False)

            Dim wHdStructList As New List(Of CLS_D81_Sha.gtypShaHd)

            '一括削除対象の支払伝票を取得
            wRtn = g_clsSha.GetDenpyoLst(wHdStructList, PO_ErrMsg, True)
            ' 15 means no slips matched the bulk-delete condition and is returned as 15; any other
            ' failure returns -255 with a search-failure message.
            If wRtn <> 0 Then
                If wRtn = 15 Then
                    wFncRtn = 15
                    PO_ErrMsg = "指定した条件に一致する一括削除対象の支払伝票が存在しません。"
                Else
                    PO_ErrMsg = "一括削除対象の支払伝票の検索に失敗しました。"
                End If
                Exit Try
            End If

            ' The fetch stage has a single step, so one CountUp completes it before the cancel
            ' check.
            wfrmSagyou.CountUp(0)
            Application.DoEvents()
            If wfrmSagyou.CancelClicked Then
                wFncRtn = 100
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            'トランザクション開始
            If gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If

            ' From here on, any exit before the commit is rolled back in Finally.
            wBeginTransFlg = True

            '支払伝票の削除
            wfrmSagyou.ShowProgress(1, 0, wHdStructList.Count)
            ' The first failed deletion stops the loop and the whole batch is rolled back, so
            ' slips are never left partly deleted.
            For i As Integer = 0 To wHdStructList.Count - 1
                wRtn = g_clsSha.DeleteOneDenpyo(wHdStructList(i), wSysTime, False, PO_ErrMsg)
                If wRtn <> 0 Then
                    Exit Try
                End If

                wfrmSagyou.ShowProgress(1, i + 1, wHdStructList.Count)
                Application.DoEvents()
                If wfrmSagyou.CancelClicked Then
                    wFncRtn = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            wHdStructList.Clear()

            'コミット
            gcnnMain.Commit()
            wBeginTransFlg = False

            wFncRtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                         sf.GetMethod().ReflectedType.ToString & vbCrLf &
                         sf.GetMethod().Name
        Finally
            ' Rolls back on cancel, on a failed deletion or on an exception after BeginTrans
            ' succeeded.
            If wBeginTransFlg Then
                gcnnMain.RollBack()
                wBeginTransFlg = False
            End If

            Try
                If wfrmSagyou IsNot Nothing Then
                    wfrmSagyou.Close()
                    wfrmSagyou = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return wFncRtn
    End Function

End Module
