' Imports a delimited sales text file into sales slips inside one database transaction, and
' separately bulk-deletes sales slips. DataImportUri drives the import: ReadImportDataToList turns
' each non-blank line into a row of the "UriImp" table kept in m_ds_ImpUri, MakeUriLst groups
' those rows by IMP_KEY into slip headers with detail and tax lines in m_UriHdLst, and
' InsertUriDataFromList writes them. The module-level lists are shared by all of these steps, so
' DataImportUri must reset them first and the steps must run in that order. Error, warning and
' unprocessed-line lists collected on the way become an error log and an unprocessed-data file,
' and a cancel on the progress form surfaces as return code 100.
Option Strict On
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports System.Text
Imports System.IO

Module MDL_C22_004
    ''' <summary>
    ''' Scratch run-log entry: every use calls Initialize, fills strErrMsg and adds it to g_Errmsg,
    ''' so one variable serves every message written to the run log in a run.
    ''' </summary>
    Private m_OneErrMsg As MDL_C22_Main.gtypErrMsg
    ''' <summary>
    ''' Run counters: MakeUriLst adds to ReadCnt once per distinct IMP_KEY and InsertUriDataFromList
    ''' adds to WriteCnt once per inserted slip; DataImportUri copies them to PO_SyoriCnt only after
    ''' a commit.
    ''' </summary>
    Private m_SyoriCnt As MDL_C22_Main.gtypSyoriCnt
    ''' <summary>
    ''' Lines for the unprocessed-data file as line number and raw text; when the input has a
    ''' header, its first line is placed first, once. ReadImportDataToList clears it at the start of
    ''' each read.
    ''' </summary>
    Private m_ImpDataErrLst As New List(Of MDL_C22_001.typImpErr)
    ''' <summary>
    ''' IMP_KEY of every row that failed in the read stage; MakeUriLst skips any slip whose key
    ''' appears here, so one bad row excludes its whole slip.
    ''' </summary>
    Private m_ImpDataErrLst_Den As New List(Of MDL_C22_001.typImpErr_Den)
    ''' <summary>
    ''' Slip headers that passed every check, built by MakeUriLst and inserted in list order by
    ''' InsertUriDataFromList.
    ''' </summary>
    Private m_UriHdLst As New List(Of CLS_D11_Uri.gtypUriHd)
    ''' <summary>
    ''' Row-level error messages tagged with the text line number; a non-empty list is what
    ''' DataImportUri treats as errors being present.
    ''' </summary>
    Private m_ImpErrLst As New List(Of MDL_C22_001.typImpErr)
    ''' <summary>
    ''' Warnings for rows that were still registered; after the commit they are written to the error
    ''' log behind the errors.
    ''' </summary>
    Private m_ImpWrnLst As New List(Of MDL_C22_001.typImpErr)
    ''' <summary>
    ''' Per customer, the closing dates already checked in this run, so each customer and closing
    ''' date pair is compared with the confirmed billing date only once.
    ''' </summary>
    Private m_SeiqSimChk As New typSeiqSimChk
    ''' <summary>
    ''' Holds the "UriImp" table once ReadImportDataToList finishes without error; recreated on
    ''' every import.
    ''' </summary>
    Private m_ds_ImpUri As DataSet = Nothing

#Region "【売上 CSVデータインポート】"
    ''' <summary>
    ''' 【売上 CSVデータインポート】
    ''' </summary>
    ''' <param name="PI_OwnerForm">呼び出し元フォーム</param>
    ''' <param name="PI_FullPath">インポート元ファイルフルパス</param>
    ''' <param name="PI_IsIncludeHeader">ヘッダー取込</param>
    ''' <param name="PI_ErrLogFullPath">エラーログフルパス</param>
    ''' <param name="PI_ErrImportFullPath">未処理分エラーインポートファイルフルパス</param>
    ''' <param name="PI_JikkouLogFullPath">実行ログフルパス</param>
    ''' <param name="PI_CaractorCode">文字コード</param>
    ''' <param name="PO_SyoriCnt">処理件数</param>
    ''' <param name="PO_ErrMsg">(O)エラーメッセージ</param>
    ''' <param name="PO_SaiWrnMsg">(O)最後の警告メッセージ</param>
    ''' <returns>0:正常 0以外:NG</returns>
    ''' <remarks></remarks>
    Public Function DataImportUri(ByVal PI_OwnerForm As Form, _
                                  ByVal PI_FullPath As String, _
                                  ByVal PI_IsIncludeHeader As Boolean, _
                                  ByVal PI_ErrLogFullPath As String, _
                                  ByVal PI_ErrImportFullPath As String, _
                                  ByVal PI_JikkouLogFullPath As String, _
                                  ByVal PI_CaractorCode As MDL_C22_Main.enmCharactorCode, _
                                  ByVal PI_Separator As Char, _
                                  ByRef PO_SyoriCnt As MDL_C22_Main.gtypSyoriCnt, _
                                  ByRef PO_ErrMsg As String, _
                                  ByRef PO_SaiWrnMsg As String) As Integer
        ' Starts at C_ERR_UNKNOWN so every early Return or Exit Try that does not set a code
        ' reports failure; only the end of the committed path sets 0 or 10.
        Dim RtnCode As Integer = C_ERR_UNKNOWN
        Dim FkRtn As Integer
        Dim bolTrnStart As Boolean = False
        Dim frmSyori As FRM_COM09_001 = Nothing
        Dim swJikkouLogFile As StreamWriter = Nothing
        Dim strLines As String()

        Try

            '処理件数初期化
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""
            PO_SyoriCnt.Initialize()
            m_SyoriCnt.Initialize()

            ' データセットの初期化
            If m_ds_ImpUri IsNot Nothing Then
                m_ds_ImpUri.Dispose()
                m_ds_ImpUri = Nothing
            End If
            m_ds_ImpUri = New DataSet()

            ' 納品書コレクション初期化
            m_UriHdLst.Clear()

            ' エラーリスト初期化
            m_ImpErrLst.Clear()
            m_ImpWrnLst.Clear()
            m_ImpDataErrLst_Den.Clear()

            ' 請求締日チェック用リストの初期化
            m_SeiqSimChk.Initialize()

            ' 実行ログ用メッセージの初期化
            g_Errmsg.Clear()

            '消費税品種コードを先にセットしておく
            FkRtn = FK02.FK02_Search_Hin(FK01.gunyZEI_CD, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
            ' The product type code of the tax item is looked up before any slip is built because
            ' UpdateUriStruct stamps it on every generated tax line. Only a negative result
            ' aborts; a positive non-zero result continues and leaves g_sHinSyuCd_Zei at the value
            ' it already held.
            If FkRtn = 0 Then
                g_sHinSyuCd_Zei = FK02.gusrFK02_Hin.HIN_SYU_CD_URI
            ElseIf FkRtn < 0 Then      '復帰値が負数の場合

                Return RtnCode
            End If

            '伝区コレクションセット...売上と返品のチェックをする必要はない
            FkRtn = FK07.FK07_SetDenkuLst("5", g_DenkuAll, Nothing, PO_ErrMsg, 1, "", False)
            ' Any non-zero result aborts with C_ERR_UNKNOWN; result 15 replaces the message with
            ' one about missing slip-type master data, while other codes keep the message set by
            ' FK07_SetDenkuLst.
            If FkRtn <> 0 Then
                If FkRtn = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & _
                                "（売上伝区マスタのデータが不足しています。）"
                End If

                Return RtnCode
            End If

            ' A failure here returns before the progress form exists, so the Finally block has
            ' nothing to close or roll back.
            FkRtn = ChkImpKoumoku(PO_ErrMsg)
            If FkRtn <> 0 Then
                Return RtnCode
            End If

            '処理進捗画面を表示
            frmSyori = New FRM_COM09_001(PI_OwnerForm, True, New String() {"インポートファイルの読み込み", "登録する伝票データの内容を作成", "売上データの登録"})

            '処理ファイルの読み込み
            ReDim strLines(0)
            ' The whole input is read into memory at once, with code page 65001 for the UTF-8
            ' choice and code page 932 for every other choice. The line array goes to both
            ' ReadImportDataToList and MakeUriLst, which index back into it by line number.
            If PI_CaractorCode = enmCharactorCode.utf8 Then
                strLines = File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(65001))
            Else
                strLines = File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(932))
            End If

            '全データをテーブルに取込
            FkRtn = ReadImportDataToList(frmSyori, strLines, PI_Separator, PI_FullPath, PI_IsIncludeHeader, PO_ErrMsg)
            Select Case FkRtn
                Case C_ERR_NONE
                    ' No usable row at all: if errors were collected an error log is written and
                    ' C_ERR_EXIST_ERROR_LOG returned, otherwise the code stays C_ERR_UNKNOWN.
                    ' Either way PO_ErrMsg reports that the input has no valid data.
                    If m_ds_ImpUri.Tables("UriImp").Rows.Count = 0 Then
                        If (m_ImpErrLst.Count > 0) Then
                            '取込対象データがなくエラーもある場合
                            RtnCode = C_ERR_EXIST_ERROR_LOG
                            Call m_OneErrMsg.Initialize()
                            If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> C_ERR_NONE Then
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                        "エラーログを作成できませんでした。"
                            Else
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                        "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                            End If
                            g_Errmsg.Add(m_OneErrMsg)           '実行ログへ
                        End If

                        PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                        Return RtnCode
                    End If
                    ' In the all-or-nothing error mode a single error anywhere stops the import
                    ' here, before any slip is built, and is reported through the error log.
                    If m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                        If (m_ImpErrLst.Count > 0) Then
                            RtnCode = C_ERR_EXIST_ERROR_LOG
                            Call m_OneErrMsg.Initialize()
                            If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> C_ERR_NONE Then
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                        "エラーログを作成できませんでした。"
                            Else
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                        "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                            End If
                            g_Errmsg.Add(m_OneErrMsg)           '実行ログへ

                            PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"

                            Return RtnCode
                        End If
                    End If
                ' Cancel on the progress form: code 100 is returned without an error log, and the
                ' Finally block closes the form.
                Case 100    '処理中止時
                    RtnCode = 100
                    Exit Try
                ' Any other failure of the read stage: an error log is written only if row errors
                ' were collected; otherwise the helper's PO_ErrMsg is the only information and the
                ' code stays C_ERR_UNKNOWN.
                Case Else
                    If (m_ImpErrLst.Count > 0) Then
                        'エラーログを表示してください。（エラーログ番号 E1001)
                        RtnCode = C_ERR_EXIST_ERROR_LOG
                        Call m_OneErrMsg.Initialize()
                        If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> C_ERR_NONE Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                    "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        g_Errmsg.Add(m_OneErrMsg)           '実行ログへ
                    End If
                    Exit Try
            End Select

            '伝票ヘッダーのコレクション作成
            FkRtn = MakeUriLst(frmSyori, strLines, PI_IsIncludeHeader, PO_ErrMsg)
            Select Case FkRtn
                Case C_ERR_NONE
                    ' m_ImpErrLst is not cleared between the two stages, so this log lists the
                    ' errors of both the read and the build.
                    If (m_ImpErrLst.Count > 0) Then
                        RtnCode = C_ERR_EXIST_ERROR_LOG
                        Call m_OneErrMsg.Initialize()
                        If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> C_ERR_NONE Then
                            'エラーログを作成できませんでした
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                    "エラーログを作成できませんでした。"
                        Else
                            'エラーログを表示してください。（エラーログ番号 E1001)
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If

                        ' All-or-nothing mode stops before the transaction starts, so nothing is
                        ' written; in the other mode the rejected lines go to the unprocessed-data
                        ' file and the remaining slips are still registered.
                        If m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                            m_OneErrMsg.strErrMsg = m_OneErrMsg.strErrMsg & vbCrLf & _
                                                    "取込処理を中断します。"
                            g_Errmsg.Add(m_OneErrMsg)           '実行ログへ
                            Exit Try
                        Else
                            g_Errmsg.Add(m_OneErrMsg)           '実行ログへ

                            Call m_OneErrMsg.Initialize()
                            ' The unprocessed-data file is written from m_ImpDataErrLst, which
                            ' holds the raw text of every line of every rejected slip, so just
                            ' those lines can be corrected and imported again.
                            If MakeErrImportFile(m_ImpDataErrLst, PI_ErrImportFullPath) <> C_ERR_NONE Then
                                m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを作成できませんでした。"
                            Else
                                m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを" & PI_ErrImportFullPath & " に作成しました。"
                            End If
                            g_Errmsg.Add(m_OneErrMsg)           '実行ログへ

                            ' If every slip was rejected there is nothing to insert, so the call
                            ' returns C_ERR_EXIST_ERROR_LOG before opening a transaction.
                            If m_UriHdLst.Count = 0 Then
                                PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"

                                Return RtnCode
                            End If
                        End If
                    End If
                Case 100    '処理中止
                    RtnCode = 100
                    Exit Try
                Case Else
                    Exit Try
            End Select

            'DBへの登録
            FkRtn = FK01.gcnnMain.BeginTrans()
            If FkRtn <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            bolTrnStart = True

            FkRtn = InsertUriDataFromList(frmSyori, PO_ErrMsg, PO_SaiWrnMsg)
            ' C_ERR_ERRMSG_DISPED and C_ERR_FATALERROR are passed through unchanged; any other
            ' non-zero code leaves RtnCode at C_ERR_UNKNOWN with PO_ErrMsg from the insert.
            Select Case FkRtn
                Case C_ERR_ERRMSG_DISPED, C_ERR_FATALERROR
                    RtnCode = FkRtn
                    Exit Try                    'エラーメッセージは既に表示済み
                Case 0
                Case 100                        '処理中止
                    RtnCode = FkRtn
                    Exit Try                    'ユーザー操作であり実行ログ等に記録するものでない
                Case Else
                    Exit Try                    'エラーメッセージは表示せず、ログ記録すべき場合
            End Select
            FK01.gcnnMain.Commit()
            bolTrnStart = False

            ' Counts reach the caller only for a committed import; every other exit leaves
            ' PO_SyoriCnt as initialised at the top.
            PO_SyoriCnt = m_SyoriCnt

            ' After the commit the code becomes 10 when warnings exist and 0 otherwise, replacing
            ' any C_ERR_EXIST_ERROR_LOG set after MakeUriLst.
            If (m_ImpWrnLst.Count > 0) Then
                RtnCode = 10
                '警告があったが登録したとき
                '警告メッセージがあればエラーログに記載する
                m_ImpWrnLst.InsertRange(0, m_ImpErrLst)
                If MakeErrLogFile(m_ImpWrnLst, PI_ErrLogFullPath) <> C_ERR_NONE Then
                    'エラーログを作成できませんでした
                    PO_ErrMsg = "取込データに警告がありましたが、" & vbCrLf & _
                                "エラーログを作成できませんでした。"
                Else
                    'エラーログを表示してください。（エラーログ番号 E1001)
                    PO_ErrMsg = "取込データに警告がありました。" & vbCrLf & _
                                "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                End If
            Else
                RtnCode = 0
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method itself, so the message names this module
            ' and DataImportUri rather than the method that threw; every method below uses the
            ' same pattern.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name()
        Finally
            ' Runs on every exit, early Returns included: an uncommitted transaction is rolled
            ' back and the progress form closed, each close wrapped so a failure there cannot
            ' replace the result already in RtnCode.
            If bolTrnStart = True Then
                Call FK01.gcnnMain.RollBack()
                bolTrnStart = False
            End If
            Try
                If Not frmSyori Is Nothing Then
                    frmSyori.Close()
                    frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

            Try
                If Not swJikkouLogFile Is Nothing Then
                    swJikkouLogFile.Close()
                    swJikkouLogFile = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

        Return RtnCode

    End Function

    'インポートファイルの各行からデータテーブルを作成する
    Private Function ReadImportDataToList(ByRef PI_frmSyori As FRM_COM09_001, _
                                         ByRef PO_sLineArray As String(), _
                                         ByVal PI_Separator As Char, _
                                         ByVal PI_FullPath As String, _
                                         ByVal PI_IsIncludeHeader As Boolean, _
                                         ByRef PO_ErrMsg As String) As Integer

        ' Returns C_ERR_NONE only when every line was processed, 100 on cancel and C_ERR_UNKNOWN
        ' otherwise; only the first case adds the new table to m_ds_ImpUri. The error lists it
        ' fills are read later by MakeUriLst and DataImportUri.
        Dim RtnCode As Integer = C_ERR_UNKNOWN
        Dim bufCnt As Integer = 0
        Dim sBufStrings As String()
        Dim bolImportErr As Boolean = False
        Dim typImpErrDen As typImpErr_Den = Nothing
        Dim strBufDenKey As String = ""
        Dim koumokudef As KoumokuDef = Nothing
        Dim Den_key As String = ""

        Try

            m_ImpDataErrLst.Clear()
            m_ImpDataErrLst_Den.Clear()
            PO_ErrMsg = ""

            ' bufCnt is the index of the first data line: with a header, line index 0 is skipped
            ' by the checks and by the loop below.
            If PI_IsIncludeHeader = True Then
                bufCnt = 1                'ヘッダー取り込み
            Else
                bufCnt = 0
            End If

            ' Progress is measured in raw lines, header and blank lines included, so the bar
            ' reaches its total even when lines are skipped.
            PI_frmSyori.ShowProgress(0, 0, PO_sLineArray.Length)

            Dim UriDtblImp As New DataTable("UriImp")

            'カラム設定
            If SetData_DataTable(UriDtblImp, PO_ErrMsg) <> C_ERR_NONE Then
                Exit Try
            End If

            ' Only the header case can fail here: with a header and no lines, 0 < 1 stops the
            ' read; without a header an empty input passes and yields an empty table, which
            ' DataImportUri reports as having no valid data.
            If PO_sLineArray.Length < bufCnt Then
                'インポート「テキストファイル」データが０件の場合はエラー
                PO_ErrMsg = "テキストファイル内に取込可能なデータがありません。"
                Exit Try
            End If

            '改行コードチェック
            If KaigyoChk(PO_sLineArray, PI_Separator, bufCnt, PO_ErrMsg) <> C_ERR_NONE Then
                PO_ErrMsg = "取込データの項目の一部で改行コードが使用されている、" & vbCrLf & _
                            "または「""」が前後どちらか一方にしかついていないため、インポートできません。" & vbCrLf & _
                            "エラー原因を取り除いて再度取込して下さい。"
                Exit Try
            End If
            '各項目チェック
            If KoumokuChk(PO_sLineArray, PI_Separator, m_ImpErrLst, bufCnt, PO_ErrMsg) <> C_ERR_NONE Then
                Exit Try
            End If

            'データ行件数ループ
            For intArrayRow As Integer = bufCnt To PO_sLineArray.Length - 1
                ' Blank or whitespace-only lines produce no row but still advance the progress and
                ' the cancel check below.
                If PO_sLineArray(intArrayRow).Trim <> "" Then

                    '新規テーブルの１行データの取得
                    Dim newRow As DataRow = UriDtblImp.NewRow()
                    bolImportErr = False
                    Den_key = ""
                    sBufStrings = Nothing

                    ' A plain split on the separator character; quoted fields are handled by
                    ' DeleteKakomi afterwards.
                    sBufStrings = Split(PO_sLineArray(intArrayRow), PI_Separator)

                    '項目数が過剰な場合は、取込可能範囲内の項目数にしてデータを取得する
                    If DeleteKakomi(sBufStrings, m_ImpErrLst, intArrayRow, PO_ErrMsg) <> C_ERR_NONE Then
                        bolImportErr = True
                    End If

                    ' Stores the 1-based line number: with a header the first data line has index
                    ' 1 and is stored as 2. MakeUriLst subtracts one to fetch the raw text back
                    ' from the line array.
                    newRow("RowIdxInTxtFile") = intArrayRow + 1      'テキストファイル上の行番号（0はじまりをプラス１）を保持

                    'カラムの数ループ
                    For insItems As Integer = 0 To m_Koumoku.Koumoku_Uri.Count - 1

                        ' The i-th split field goes to the i-th configured item, so the split
                        ' array must have at least as many fields as m_Koumoku.Koumoku_Uri has
                        ' items, or the indexing throws and the catch ends the read.
                        koumokudef.Initialize()
                        '項目IDだけセットする
                        koumokudef.ID = m_Koumoku.Koumoku_Uri(insItems).ID

                        ' ReadImportDataToNewRow writes the field into newRow, may set
                        ' bolImportErr and add to m_ImpErrLst, and builds up Den_key; only a
                        ' non-zero return ends the whole read.
                        If ReadImportDataToNewRow(koumokudef, newRow, sBufStrings(insItems).Trim, m_ImpErrLst, intArrayRow, bolImportErr, Den_key, PO_ErrMsg) <> C_ERR_NONE Then
                            Exit Try
                        End If

                    Next

                    '一行のインポートデータのエラーチェック
                    If ImportDataErrChk(newRow, m_ImpErrLst, intArrayRow, bolImportErr, PO_ErrMsg) <> C_ERR_NONE Then
                        Exit Try
                    End If

                    ' IMP_KEY groups rows into slips; MakeUriLst sorts and filters on it.
                    newRow("IMP_KEY") = Den_key
                    '直前伝票キー
                    If strBufDenKey <> newRow("IMP_KEY").ToString Then
                        strBufDenKey = newRow("IMP_KEY").ToString
                    End If

                    'エラーありのデータはエラーデータリストに追加
                    If (bolImportErr = True) Then
                        '登録できないエラーデータ

                        typImpErrDen.Imp_Key = newRow("IMP_KEY").ToString
                        ' Only the key is recorded, so every row sharing this IMP_KEY, error-free
                        ' ones included, is later excluded with its slip. The same key is added
                        ' again for each failing row of a slip.
                        m_ImpDataErrLst_Den.Add(typImpErrDen)
                    End If

                    'データテーブルにインポート行データの追加
                    UriDtblImp.Rows.Add(newRow)
                End If

                ' DoEvents lets the progress form repaint and register a click on its cancel
                ' button between lines.
                PI_frmSyori.ShowProgress(0, intArrayRow + 1, PO_sLineArray.Length)
                System.Windows.Forms.Application.DoEvents()

                '処理中止？
                If PI_frmSyori.CancelClicked = True Then
                    RtnCode = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

            Next

            ' The table joins the dataset only here, so after a cancel or failure m_ds_ImpUri has
            ' no "UriImp" table; DataImportUri reads it only after C_ERR_NONE.
            m_ds_ImpUri.Tables.Add(UriDtblImp)
            RtnCode = C_ERR_NONE

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name()
        End Try

        Return RtnCode

    End Function

    'CSV(データーテーブル)から明細コレクションを作成する
    Private Function MakeUriLst(ByRef PI_frmSyori As FRM_COM09_001, _
                                ByRef PO_sLineArray As String(), _
                                ByVal PI_IsIncludeHeader As Boolean, _
                                ByRef PO_ErrMsg As String) As Integer

        ' Returns C_ERR_NONE once every row has been visited, 100 on cancel, and C_ERR_UNKNOWN
        ' when building a slip fails outright. Slip-level problems do not fail the method: the
        ' slip's lines go to m_ImpDataErrLst and the slip is left out of m_UriHdLst.
        Dim RtnCode As Integer = C_ERR_UNKNOWN
        Dim FkRtn As Integer
        Dim typUriHd As New CLS_D11_Uri.gtypUriHd
        Dim typUriBd As New CLS_D11_Uri.gtypUriBd
        Dim strDenKey As String = ""
        Dim intMeiseiSeq As Integer = 1
        Dim dtlTaisyou As New DataTable()
        Dim bImpErrOcr As Boolean = False
        Dim rowFind As DataRow()
        Dim strBufDenkuCd As String = ""


        Try

            m_UriHdLst.Clear()

            PO_ErrMsg = ""

            '伝票キー順にソートしたテーブル作成
            Dim rowSeiq As DataRow() = m_ds_ImpUri.Tables("UriImp").Select(Nothing, "IMP_KEY ASC ")

            ' Rows are copied into a clone of the table in IMP_KEY order so all rows of one slip
            ' are adjacent; the loop below relies on that to start a new slip only when the key
            ' changes.
            Dim sBufDenKey As String = ""
            dtlTaisyou = m_ds_ImpUri.Tables("UriImp").Clone

            For Each row In rowSeiq
                dtlTaisyou.ImportRow(row)

                '伝票キーの情報が異なっていれば読込件数をカウントアップ
                If sBufDenKey <> row("IMP_KEY").ToString Then
                    ' Equal keys are adjacent after sorting, so each distinct key is counted once;
                    ' keys A, A, B add 2 to ReadCnt, whether or not those slips are later
                    ' rejected.
                    m_SyoriCnt.ReadCnt += 1
                    '直前伝票キー
                    sBufDenKey = row("IMP_KEY").ToString
                End If
            Next

            PI_frmSyori.ShowProgress(1, 0, dtlTaisyou.Rows.Count)

            ' One pass over the sorted rows; the work for a slip happens at its first row, and the
            ' remaining rows of a built slip are skipped by the key comparison.
            For ins As Integer = 0 To dtlTaisyou.Rows.Count - 1

                ' strDenKey changes only when a slip is actually built, so each row of a slip
                ' rejected by the search below is examined again and adds its own line to the
                ' unprocessed list; for keys A, A where A failed in the read, both lines end up
                ' there.
                If dtlTaisyou.Rows(ins)("IMP_KEY").ToString <> strDenKey Then   '新しい伝票なら

                    '伝票単位のエラーフラグ初期化
                    bImpErrOcr = False

                    'エラーデータの検索
                    For ins2 As Integer = 0 To m_ImpDataErrLst_Den.Count - 1

                        If dtlTaisyou.Rows(ins)("IMP_KEY").ToString = m_ImpDataErrLst_Den(ins2).Imp_Key Then
                            '未処理分リストへ追加
                            If PI_IsIncludeHeader = True Then
                                If m_ImpDataErrLst.Count = 0 Then
                                    AddToImpErrLst(m_ImpDataErrLst, 1, PO_sLineArray(0).ToString)
                                End If
                            End If
                            AddToImpErrLst(m_ImpDataErrLst, CInt(dtlTaisyou.Rows(ins)("RowIdxInTxtFile")), PO_sLineArray(CInt(dtlTaisyou.Rows(ins)("RowIdxInTxtFile")) - 1).ToString)
                            GoTo NextRecord
                        End If

                    Next

                    '請求締日の設定
                    Call SetSeiqSimeYmd(g_TokskLst(CInt(dtlTaisyou.Rows(ins)("TokskLstIdx"))).TokskMst)

                    ' The header is built from the slip's first row; header fields on later rows
                    ' of the same slip are not read.
                    If SetUriStructForAdd(dtlTaisyou.Rows(ins), typUriHd, PO_ErrMsg) <> C_ERR_NONE Then
                        Exit Try
                    End If

                    ' Only slips with a closing date are checked against the customer's confirmed
                    ' billing date; a rejection marks the whole slip as failed.
                    If typUriHd.SIME_YMD.Trim <> "" Then

                        FkRtn = AddToSeiqSimChkLst(g_TokskLst(CInt(dtlTaisyou.Rows(ins)("TokskLstIdx"))).TokskMst, typUriHd.SIME_YMD, CInt(dtlTaisyou.Rows(ins)("RowIdxInTxtFile")), PO_ErrMsg)
                        If FkRtn <> C_ERR_NONE Then
                            bImpErrOcr = True
                        End If
                    End If

                    ' In all-or-nothing mode no further slip is built once any line is in the
                    ' unprocessed list; otherwise this slip becomes the current one and its
                    ' details are collected.
                    If m_ImpDataErrLst.Count = 0 OrElse m_joken.TorikomiErrType <> enmTorikomiErrType.AllErr Then
                        strDenKey = dtlTaisyou.Rows(ins)("IMP_KEY").ToString

                        intMeiseiSeq = 1

                        ' Single quotes are doubled because the key sits inside a DataTable filter
                        ' literal; a key A'1 becomes the filter IMP_KEY = 'A''1'.
                        rowFind = dtlTaisyou.Select("IMP_KEY = '" & strDenKey.Replace("'", "''") & "'", "")

                        For ymd As Integer = 0 To rowFind.Length - 1

                            strBufDenkuCd = rowFind(ymd)("DENKU_CD").ToString().Trim

                            '1行の明細を設定
                            Select Case strBufDenkuCd
                                ' Slip-type code 590 lines are filled by
                                ' SetUriBdStructForAdd_Tekiyou, which takes only names, remark and
                                ' flags; every other code goes through the full product detail
                                ' setter.
                                Case "590"
                                    '摘要明細の設定
                                    FkRtn = SetUriBdStructForAdd_Tekiyou(rowFind(ymd), typUriHd, typUriBd, intMeiseiSeq, PO_ErrMsg)
                                Case Else
                                    FkRtn = SetUriBdStructForAdd(rowFind(ymd), typUriHd, typUriBd, intMeiseiSeq, PO_ErrMsg)
                            End Select

                            ' C_ERR_EXIST_ERROR_LOG marks the slip as failed while its remaining
                            ' details are still processed; any other failure abandons the whole
                            ' build with C_ERR_UNKNOWN.
                            Select Case FkRtn
                                Case C_ERR_NONE
                                Case C_ERR_EXIST_ERROR_LOG
                                    bImpErrOcr = True
                                Case Else
                                    GoTo ExitTryHere
                            End Select

                            typUriHd.Bd.Add(typUriBd)              '明細をヘッダーへ
                            intMeiseiSeq += 1

                        Next

                        '1伝票の設定後処理
                        If bImpErrOcr = False Then

                            ' Totals, rounding, tax lines and collection-schedule data are derived
                            ' only for a slip whose details all succeeded; a result of 15 logs the
                            ' message against the slip's first line and rejects the slip, and any
                            ' other failure ends the build.
                            FkRtn = UpdateUriStruct(typUriHd, g_TokskLst(CInt(dtlTaisyou.Rows(ins)("TokskLstIdx"))).TokskMst, intMeiseiSeq, PO_ErrMsg)
                            Select Case FkRtn
                                Case C_ERR_NONE
                                Case 15
                                    AddToImpErrLst(m_ImpErrLst, CInt(dtlTaisyou.Rows(ins)("RowIdxInTxtFile")), PO_ErrMsg)
                                    bImpErrOcr = True
                                Case Else
                                    GoTo ExitTryHere
                            End Select
                        End If

                        ' A rejected slip sends each of its lines, found by scanning the whole
                        ' table, to the unprocessed list; strDenKey already holds this key, so its
                        ' remaining rows are skipped afterwards.
                        If bImpErrOcr = True Then
                            For ins2 As Integer = 0 To dtlTaisyou.Rows.Count - 1
                                If dtlTaisyou.Rows(ins2)("IMP_KEY").ToString = strDenKey Then
                                    '未処理分リストへ追加
                                    If PI_IsIncludeHeader = True Then
                                        If m_ImpDataErrLst.Count = 0 Then
                                            AddToImpErrLst(m_ImpDataErrLst, 1, PO_sLineArray(0).ToString)
                                        End If
                                    End If
                                    AddToImpErrLst(m_ImpDataErrLst, CInt(dtlTaisyou.Rows(ins2)("RowIdxInTxtFile")), PO_sLineArray(CInt(dtlTaisyou.Rows(ins2)("RowIdxInTxtFile")) - 1).ToString())
                                End If
                            Next
                            GoTo NextRecord
                            If m_ImpDataErrLst.Count <> 0 AndAlso m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then GoTo NextRecord
                        End If

                        ' Only slips that passed every check reach the insert list.
                        m_UriHdLst.Add(typUriHd)
                    End If

                End If
' Skipped and processed rows both arrive here, so progress and cancel are checked once per row.
NextRecord:
                '処理中止？
                PI_frmSyori.ShowProgress(1, ins + 1, dtlTaisyou.Rows.Count)
                System.Windows.Forms.Application.DoEvents()
                If PI_frmSyori.CancelClicked = True Then
                    RtnCode = 100
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo ExitTryHere
                End If

            Next ins

            RtnCode = C_ERR_NONE
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name()
        End Try
' Label outside the Try so that failures inside the loops can leave with the RtnCode set so far.
ExitTryHere:
        Return RtnCode

    End Function

    ''' <summary>
    ''' Fills a slip header from a slip's first row. Columns present in the input come from the row;
    ''' when the m_ChkKoumoku flag of an optional column is off, the value comes from the customer,
    ''' person-in-charge, delivery-destination or summary master entry at the index stored on the
    ''' row, or blank when that index is negative. Customer values such as SEQSK_CD and the tax
    ''' flags are read without an index check, so TokskLstIdx must be valid.
    ''' </summary>
    Private Function SetUriStructForAdd(ByVal PI_ImpData As DataRow, _
                                        ByRef PO_HdStruct As CLS_D11_Uri.gtypUriHd, _
                                        ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = C_ERR_UNKNOWN

        Try

            PO_ErrMsg = ""

            '納品書ヘッダー情報にインポートデータを設定
            PO_HdStruct.Initialize()

            '会社コード
            PO_HdStruct.KAISYA_CD = gstrKaiCd
            ' CInt throws on a non-numeric value, and the catch turns that into a C_ERR_UNKNOWN
            ' return, which ends MakeUriLst.
            PO_HdStruct.DEN_NO = CInt(PI_ImpData("DEN_NO"))
            PO_HdStruct.DEN_YMD = PI_ImpData("DEN_YMD").ToString()
            PO_HdStruct.SETL_YMD = PI_ImpData("SETL_YMD").ToString()                            '決済日
            ' MON_SIMYMD is derived from the slip date, not read from the input.
            Call FK01_CalcMonSimYmd(PO_HdStruct.DEN_YMD, PO_HdStruct.MON_SIMYMD)                '伝票日付から月締日付算出

            ' Without a delivery-date column the slip date is used instead.
            If m_ChkKoumoku.blnHaitYmd = True Then
                PO_HdStruct.HAIT_YMD = PI_ImpData("HAIT_YMD").ToString()
            Else
                PO_HdStruct.HAIT_YMD = PI_ImpData("DEN_YMD").ToString()
            End If

            PO_HdStruct.NOUKI_YMD = ""

            PO_HdStruct.TIKU_CD = PI_ImpData("TIKU_CD").ToString()
            PO_HdStruct.TOKSK_TNO = PI_ImpData("TOKSK_TNO").ToString()
            PO_HdStruct.SEQSK_CD = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.SEQSK_CD.Trim
            PO_HdStruct.TOKSK_CD = PI_ImpData("TOKSK_CD").ToString()
            If m_ChkKoumoku.blnTokskNm1 Then
                PO_HdStruct.TOKSK_NM1 = PI_ImpData("TOKSK_NM1").ToString.Trim
            Else
                If CInt(PI_ImpData("TokskLstIdx")) >= 0 Then       '見つかっていたとき
                    PO_HdStruct.TOKSK_NM1 = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.NM1.Trim
                Else
                    PO_HdStruct.TOKSK_NM1 = ""
                End If
            End If
            If m_ChkKoumoku.blnTokskNm2 Then
                PO_HdStruct.TOKSK_NM2 = PI_ImpData("TOKSK_NM2").ToString.Trim
            Else
                If CInt(PI_ImpData("TokskLstIdx")) >= 0 Then       '見つかっていたとき
                    PO_HdStruct.TOKSK_NM2 = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.NM2.Trim
                Else
                    PO_HdStruct.TOKSK_NM2 = ""
                End If
            End If

            '運送業者
            PO_HdStruct.UNSOU_CD = ""
            '送付
            PO_HdStruct.SOUFU_CD = ""
            '個数
            PO_HdStruct.KOSUU = 0
            '枚数
            PO_HdStruct.MAISUU = 0

            PO_HdStruct.GOTANTOU = PI_ImpData("GOTANTOU").ToString()
            '現掛区分
            '■得意先マスタの設定をデフォルトにする
            If m_ChkKoumoku.blnGenkakeFl Then
                PO_HdStruct.GENKAKE_FL = CType(CInt(PI_ImpData("GENKAKE_FL").ToString), FKDef.genmGenKakeFl)
            Else
                PO_HdStruct.GENKAKE_FL = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.GENKAKE_FL
            End If

            '税処理方式
            '■得意先マスタを採用する
            PO_HdStruct.TAX_PROC_FL = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.TAX_PROC_FL
            'JDATA_NO
            PO_HdStruct.JDATA_NO = 0
            '受注No
            PO_HdStruct.JYU_NO = ""
            '担当者コード
            If m_ChkKoumoku.blnTanCd Then
                PO_HdStruct.TAN_CD = PI_ImpData("TAN_CD").ToString
                PO_HdStruct.BUKA_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.BUKA_CD.Trim
                PO_HdStruct.JIGYOU_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.JIGYOU_CD.Trim
            Else
                ' Without a person-in-charge column gunyINP_TAN_KBN decides: 0 takes the
                ' customer's EIG_TNT_CD with department and office from g_TanLst at TanLstIdx, any
                ' other value takes the input person's codes.
                If CInt(gunyINP_TAN_KBN) = 0 Then
                    '得意先マスタの営業担当者コードを担当者コードとする
                    PO_HdStruct.TAN_CD = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.EIG_TNT_CD
                    '部課所コードと事業所コードは担当者マスタにおけるそのコードを採用する
                    PO_HdStruct.BUKA_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.BUKA_CD.Trim
                    PO_HdStruct.JIGYOU_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.JIGYOU_CD.Trim
                Else
                    '入力者のコードを採用
                    PO_HdStruct.TAN_CD = gstrInpMan
                    PO_HdStruct.BUKA_CD = gstrInpBuka
                    PO_HdStruct.JIGYOU_CD = gstrInpJigyou
                End If
            End If
            '件名
            PO_HdStruct.KENMEI = PI_ImpData("KENMEI").ToString.Trim
            '納入先コード
            PO_HdStruct.NOUNYU_CD = PI_ImpData("NOUNYU_CD").ToString.Trim
            '納入先名１
            If m_ChkKoumoku.blnNounyuNm1 Then
                PO_HdStruct.NOUNYU_NM1 = PI_ImpData("NOUNYU_NM1").ToString.Trim
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then       '見つかっていたとき
                    PO_HdStruct.NOUNYU_NM1 = g_NounyuLst(CInt(PI_ImpData("NounyuLstIdx"))).NounyuMst.NOUNYU_NM1.Trim
                Else
                    PO_HdStruct.NOUNYU_NM1 = ""
                End If
            End If
            '納入先名２
            If m_ChkKoumoku.blnNounyuNm2 Then
                PO_HdStruct.NOUNYU_NM2 = PI_ImpData("NOUNYU_NM2").ToString.Trim
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then       '見つかっていたとき
                    PO_HdStruct.NOUNYU_NM2 = g_NounyuLst(CInt(PI_ImpData("NounyuLstIdx"))).NounyuMst.NOUNYU_NM2.Trim
                Else
                    PO_HdStruct.NOUNYU_NM2 = ""
                End If
            End If
            '郵便番号
            If m_ChkKoumoku.blnPostNo Then
                PO_HdStruct.POST_NO = PI_ImpData("POST_NO").ToString.Trim
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then       '見つかっていたとき
                    PO_HdStruct.POST_NO = g_NounyuLst(CInt(PI_ImpData("NounyuLstIdx"))).NounyuMst.POST_NO.Trim
                Else
                    PO_HdStruct.POST_NO = ""
                End If
            End If
            '住所１
            If m_ChkKoumoku.blnAdr1 Then
                PO_HdStruct.ADR1 = PI_ImpData("ADR1").ToString.Trim
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then       '見つかっていたとき
                    PO_HdStruct.ADR1 = g_NounyuLst(CInt(PI_ImpData("NounyuLstIdx"))).NounyuMst.ADR1.Trim
                Else
                    PO_HdStruct.ADR1 = ""
                End If
            End If
            '住所２
            If m_ChkKoumoku.blnAdr2 Then
                PO_HdStruct.ADR2 = PI_ImpData("ADR2").ToString.Trim
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then       '見つかっていたとき
                    PO_HdStruct.ADR2 = g_NounyuLst(CInt(PI_ImpData("NounyuLstIdx"))).NounyuMst.ADR2.Trim
                Else
                    PO_HdStruct.ADR2 = ""
                End If
            End If
            '電話番号
            If m_ChkKoumoku.blnTelNo Then
                PO_HdStruct.TELNO = PI_ImpData("TELNO").ToString.Trim
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then       '見つかっていたとき
                    PO_HdStruct.TELNO = g_NounyuLst(CInt(PI_ImpData("NounyuLstIdx"))).NounyuMst.TELNO.Trim
                Else
                    PO_HdStruct.TELNO = ""
                End If
            End If

            '締日付
            PO_HdStruct.SIME_YMD = PI_ImpData("SIME_YMD").ToString
            '計上済
            If m_ChkKoumoku.blnKeijoFl Then
                PO_HdStruct.KEIJO_FL = CType(CInt(PI_ImpData("KEIJO_FL")), FKDef.genmKeijoFl)
            Else
                ' Without a posted-flag column the slip is treated as Sumi, one of the conditions
                ' under which UpdateUriStruct builds collection-schedule data.
                PO_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi
            End If

            '摘要コード＆摘要名称取得
            PO_HdStruct.TEKI_CD = PI_ImpData("TEKI_CD").ToString.Trim
            If m_ChkKoumoku.blnTekiNm1 Then
                PO_HdStruct.TEKI_NM1 = PI_ImpData("TEKI_NM1").ToString.Trim
            Else
                If CInt(PI_ImpData("TekiyouLstIdx")) >= 0 Then
                    '摘要マスタより対応するレコードが見つかっているとき
                    '摘要名を設定
                    PO_HdStruct.TEKI_NM1 = g_TekiyouLst(CInt(PI_ImpData("TekiyouLstIdx"))).TekiyouMst.TEKI_NM1.Trim
                Else
                    PO_HdStruct.TEKI_NM1 = ""
                End If
            End If
            If m_ChkKoumoku.blnTekiNm2 Then
                PO_HdStruct.TEKI_NM2 = PI_ImpData("TEKI_NM2").ToString.Trim
            Else
                If CInt(PI_ImpData("TekiyouLstIdx")) >= 0 Then
                    '摘要マスタより対応するレコードが見つかっているとき
                    '摘要名を設定
                    PO_HdStruct.TEKI_NM2 = g_TekiyouLst(CInt(PI_ImpData("TekiyouLstIdx"))).TekiyouMst.TEKI_NM2.Trim
                Else
                    PO_HdStruct.TEKI_NM2 = ""
                End If
            End If

            PO_HdStruct.MEMO = PI_ImpData("MEMO").ToString.Trim     '備考
            PO_HdStruct.CHECK_FL = 0            'チェックフラグは0固定
            PO_HdStruct.DEN_FL = 0
            PO_HdStruct.OKURI_FL = 0
            PO_HdStruct.RABEL_FL = 0
            '転送フラグ
            PO_HdStruct.TENSO_FL = FKDef.genmTensoFl.Mi
            '請求フラグ
            PO_HdStruct.SEIQ_FL = 0
            'インポートフラグ = 1
            PO_HdStruct.IMPORT_FL = 1
            'INPMAN
            PO_HdStruct.INPMAN = gstrInpMan
            '端数処理区分
            PO_HdStruct.KNG_HSU_FL = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.KNG_HSU_FL
            PO_HdStruct.TAX_HSU_FL = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.TAX_HSU_FL


            'DBへの登録時の相手先設定
            PO_HdStruct.CNTER_Tok = -1
            '更新指示
            PO_HdStruct.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            RtnCode = C_ERR_NONE
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name()
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' Fills one product detail line. Optional columns fall back to the g_HinLst entry at
    ''' HinLstIdx, and derived values are computed in dependency order: unit weight from the
    ''' dimensions, extended length from SUNPOU_4 and INSU, weight from unit weight, amount from
    ''' weight or count, then tax from the amount. Calculation failures add a message for the row to
    ''' m_ImpErrLst but leave the return value C_ERR_NONE, so they surface as row errors, not slip
    ''' rejections.
    ''' </summary>
    Private Function SetUriBdStructForAdd(ByRef PO_ImpData As DataRow, _
                                          ByRef PO_HdStruct As CLS_D11_Uri.gtypUriHd, _
                                          ByRef PO_BdStruct As CLS_D11_Uri.gtypUriBd, _
                                          ByVal PI_BodySeq As Integer, _
                                          ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = C_ERR_UNKNOWN

        Try

            PO_ErrMsg = ""

            '明細情報にインポートデータを設定
            PO_BdStruct.Initialize()

            PO_BdStruct.DelChk = False

            '明細SEQ
            PO_BdStruct.MEI_SEQ = PI_BodySeq
            '行番号
            PO_BdStruct.LINE_NO = PI_BodySeq
            '伝区コード
            PO_BdStruct.DENKU_CD = PO_ImpData("DENKU_CD").ToString.Trim
            '出荷フラグ
            PO_BdStruct.SYUKKA_FL = FKDef.genmSyukkaFl.All
            '倉庫コード
            Select Case PO_BdStruct.DENKU_CD
                ' These slip-type codes carry no warehouse; for them the SOUKO_CD column is
                ' ignored.
                Case "513", "523", "590"
                    PO_BdStruct.SOUKO_CD = ""
                Case Else
                    PO_BdStruct.SOUKO_CD = PO_ImpData("SOUKO_CD").ToString.Trim
            End Select
            '品名コード
            PO_BdStruct.HIN_CD = PO_ImpData("HIN_CD").ToString.Trim
            '品名１
            If m_ChkKoumoku.blnHinNm1 Then
                PO_BdStruct.HIN_NM1 = PO_ImpData("HIN_NM1").ToString
            Else
                PO_BdStruct.HIN_NM1 = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.NM1.Trim
            End If
            '規格
            If m_ChkKoumoku.blnKikaku Then
                PO_BdStruct.KIKAKU = PO_ImpData("KIKAKU").ToString
            Else
                PO_BdStruct.KIKAKU = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.NM2.Trim
            End If
            '品種コード
            If m_ChkKoumoku.blnHinSyuCd Then
                PO_BdStruct.HIN_SYU_CD = PO_ImpData("HIN_SYU_CD").ToString
            Else
                PO_BdStruct.HIN_SYU_CD = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.HIN_SYU_CD_JYU.Trim
            End If
            '寸法１
            If m_ChkKoumoku.blnSunPou1 Then
                PO_BdStruct.SUNPOU_1 = CDec(PO_ImpData("SUNPOU_1"))
            Else
                PO_BdStruct.SUNPOU_1 = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.SUNPOU_1
            End If
            '寸法２
            If m_ChkKoumoku.blnSunPou2 Then
                PO_BdStruct.SUNPOU_2 = CDec(PO_ImpData("SUNPOU_2"))
            Else
                PO_BdStruct.SUNPOU_2 = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.SUNPOU_2
            End If
            '寸法３
            If m_ChkKoumoku.blnSunPou3 Then
                PO_BdStruct.SUNPOU_3 = CDec(PO_ImpData("SUNPOU_3"))
            Else
                PO_BdStruct.SUNPOU_3 = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.SUNPOU_3
            End If
            '寸法４
            If m_ChkKoumoku.blnSunPou4 Then
                PO_BdStruct.SUNPOU_4 = CDec(PO_ImpData("SUNPOU_4"))
            Else
                PO_BdStruct.SUNPOU_4 = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.SUNPOU_4
            End If
            '公差１＋
            '公差１－
            '公差２＋
            '公差２－
            '公差３＋
            '公差３－
            '公差４＋
            '公差４－
            If m_ChkKoumoku.blnKousa1P Then
                PO_BdStruct.KOUSA_1_P = CDec(PO_ImpData("KOUSA_1_P"))
            Else
                PO_BdStruct.KOUSA_1_P = 0
            End If
            If m_ChkKoumoku.blnKousa1N Then
                PO_BdStruct.KOUSA_1_N = CDec(PO_ImpData("KOUSA_1_N"))
            Else
                PO_BdStruct.KOUSA_1_N = 0
            End If
            If m_ChkKoumoku.blnKousa2P Then
                PO_BdStruct.KOUSA_2_P = CDec(PO_ImpData("KOUSA_2_P"))
            Else
                PO_BdStruct.KOUSA_2_P = 0
            End If
            If m_ChkKoumoku.blnKousa2N Then
                PO_BdStruct.KOUSA_2_N = CDec(PO_ImpData("KOUSA_2_N"))
            Else
                PO_BdStruct.KOUSA_2_N = 0
            End If
            If m_ChkKoumoku.blnKousa3P Then
                PO_BdStruct.KOUSA_3_P = CDec(PO_ImpData("KOUSA_3_P"))
            Else
                PO_BdStruct.KOUSA_3_P = 0
            End If
            If m_ChkKoumoku.blnKousa3N Then
                PO_BdStruct.KOUSA_3_N = CDec(PO_ImpData("KOUSA_3_N"))
            Else
                PO_BdStruct.KOUSA_3_N = 0
            End If
            If m_ChkKoumoku.blnKousa4P Then
                PO_BdStruct.KOUSA_4_P = CDec(PO_ImpData("KOUSA_4_P"))
            Else
                PO_BdStruct.KOUSA_4_P = 0
            End If
            If m_ChkKoumoku.blnKousa4N Then
                PO_BdStruct.KOUSA_4_N = CDec(PO_ImpData("KOUSA_4_N"))
            Else
                PO_BdStruct.KOUSA_4_N = 0
            End If

            '課税区分
            If m_ChkKoumoku.blnHinSyuCd Then
                ' The taxation code column is read when blnHinSyuCd is set, the same flag that
                ' governs the product type code.
                PO_BdStruct.KAZEI_CD = PO_ImpData("KAZEI_CD").ToString
            Else
                PO_BdStruct.KAZEI_CD = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.KAZEI_URICD.Trim
            End If
            '税率
            PO_BdStruct.ZEIRIT = FK14_GetZeirit(g_KazeiAll, PO_BdStruct.KAZEI_CD, PO_HdStruct.DEN_YMD)
            '単価区分
            If m_ChkKoumoku.blnTankaKbn Then
                PO_BdStruct.TANKA_KBN = PO_ImpData("TANKA_KBN").ToString.Trim
            Else
                PO_BdStruct.TANKA_KBN = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.TANKA_KBN.Trim
            End If
            '原単価区分
            '■品種より取得
            If m_ChkKoumoku.blnGTankaKbn Then
                PO_BdStruct.G_TANKA_KBN = PO_ImpData("G_TANKA_KBN").ToString.Trim
            Else
                PO_BdStruct.G_TANKA_KBN = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.G_TANKA_KBN.Trim
            End If
            '数量単位名
            If m_ChkKoumoku.blnSurTaniNm Then
                PO_BdStruct.SUR_TANI_NM = PO_ImpData("SUR_TANI_NM").ToString.Trim
            Else
                PO_BdStruct.SUR_TANI_NM = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.SUR_TANI_NM.Trim
            End If
            '単位重量
            If m_ChkKoumoku.blnTaniJur Then
                PO_BdStruct.TANI_JUR = CDec(PO_ImpData("TANI_JUR"))
            Else
                ' Unit weight is computed only when the input has no column for it, from the four
                ' dimensions and the master's HIJYU, METUKE and JUR_KEI_FL.
                If AutoCalc_TaniJur(PO_BdStruct.SUNPOU_1, _
                                    PO_BdStruct.SUNPOU_2, _
                                    PO_BdStruct.SUNPOU_3, _
                                    PO_BdStruct.SUNPOU_4, _
                                    g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.HIJYU, _
                                    g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.METUKE, _
                                    g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.JUR_KEI_FL, _
                                    PO_BdStruct.TANI_JUR, PO_ErrMsg) <> C_ERR_NONE Then
                    ' The failure is logged against this row's text line number and processing
                    ' continues with the next field.
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                End If
            End If
            '員数
            PO_BdStruct.INSU = CDec(PO_ImpData("INSU"))
            '延長さ
            If m_ChkKoumoku.blnNobeNagasa Then
                PO_BdStruct.URI_NAGASA = CDec(PO_ImpData("NOBE_NAGASA"))
            Else
                ' URI_NAGASA is computed from SUNPOU_4 and INSU when the input has no
                ' extended-length column.
                If AutoCalc_NobeNagasa(PO_BdStruct.SUNPOU_4, _
                                       PO_BdStruct.INSU, _
                                       PO_BdStruct.URI_NAGASA, _
                                       PO_ErrMsg) <> C_ERR_NONE Then
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                End If
            End If
            '重量
            If m_ChkKoumoku.blnJur Then
                ' JUR depends on TANI_JUR set above, so the unit-weight step must stay before this
                ' one.
                PO_BdStruct.JUR = CDec(PO_ImpData("JUR"))
            Else
                If AutoCalc_Jur(g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.JUR_KEI_FL, _
                                PO_BdStruct.TANI_JUR, _
                                PO_BdStruct.SUNPOU_4, _
                                PO_BdStruct.INSU, _
                                g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.JUR_HSU_FL, _
                                PO_BdStruct.JUR, PO_ErrMsg) <> C_ERR_NONE Then
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                End If
            End If
            '数量
            '単価区分が重量であれば重量、それ以外は員数を入れる
            If PO_BdStruct.TANKA_KBN = "K" Then
                ' A unit-price type of "K" prices by weight, so SUR takes JUR; every other type
                ' takes INSU.
                PO_BdStruct.SUR = PO_BdStruct.JUR
            Else
                PO_BdStruct.SUR = PO_BdStruct.INSU
            End If
            '単価
            PO_BdStruct.TANKA = CDec(PO_ImpData("TANKA"))
            '金額
            If m_ChkKoumoku.blnKin Then
                PO_BdStruct.KIN = CDec(PO_ImpData("KIN"))
            Else
                ' The amount combines TANKA with INSU or JUR according to TANKA_KBN and is rounded
                ' by the header's KNG_HSU_FL, so the header must be filled before its details.
                If AutoCalc_Kin(PO_BdStruct.TANKA_KBN, _
                                PO_BdStruct.INSU, _
                                PO_BdStruct.JUR, _
                                PO_BdStruct.TANKA, _
                                PO_HdStruct.KNG_HSU_FL, _
                                PO_BdStruct.KIN, PO_ErrMsg) <> C_ERR_NONE Then
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                End If
            End If

            ' 税率は上の行で取得したものを用い
            ' 税処理はヘッダー情報より
            ' オフセット用消費税、消費税に金額等をセット
            If AutoCalc_LineZei(PO_BdStruct.KIN, _
                                PO_HdStruct.TAX_PROC_FL, _
                                PO_HdStruct.TAX_HSU_FL, _
                                PO_BdStruct.ZEIRIT, _
                                PO_BdStruct.ZEIOFF, _
                                PO_BdStruct.ZEI, PO_ErrMsg) <> C_ERR_NONE Then
                ' Line tax uses the ZEIRIT looked up for the slip date plus the header's tax
                ' method and rounding flag; UpdateUriStruct later totals ZEIOFF and ZEI per rate.
                AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
            End If

            PO_BdStruct.IKKATUZEI = 0

            Select Case PO_BdStruct.DENKU_CD
                ' Only these four slip-type codes take cost price and cost from the input and
                ' compute cost tax; all other codes zero the cost fields.
                Case "510", "520", "511", "521"  '原単価などの項目も取り込む
                    '原単価
                    PO_BdStruct.GENTANKA = CDec(PO_ImpData("GENTANKA"))

                    '原価
                    If m_ChkKoumoku.blnGenka Then
                        PO_BdStruct.GENKA = CDec(PO_ImpData("GENKA"))
                    Else
                        If AutoCalc_Genka(PO_BdStruct.G_TANKA_KBN, _
                                          PO_BdStruct.INSU, _
                                          PO_BdStruct.JUR, _
                                          PO_BdStruct.GENTANKA, _
                                          PO_HdStruct.KNG_HSU_FL, _
                                          PO_BdStruct.GENKA, _
                                          PO_ErrMsg) <> C_ERR_NONE Then
                            AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                        End If
                    End If

                    ' 税率は上の行で取得したものを用い
                    ' 税処理はヘッダー情報より
                    ' 原価のオフセット用消費税、消費税に金額等をセット
                    If AutoCalc_LineZei(PO_BdStruct.GENKA, _
                                        PO_HdStruct.TAX_PROC_FL, _
                                        PO_HdStruct.TAX_HSU_FL, _
                                        PO_BdStruct.ZEIRIT, _
                                        PO_BdStruct.GEN_ZEIOFF, _
                                        PO_BdStruct.GEN_ZEI, PO_ErrMsg) <> C_ERR_NONE Then
                        AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                    End If


                Case Else
                    '原単価
                    PO_BdStruct.GENTANKA = 0

                    '原価
                    PO_BdStruct.GENKA = 0
                    '原価の消費税
                    PO_BdStruct.GEN_ZEIOFF = 0
                    PO_BdStruct.GEN_ZEI = 0
            End Select


            '摘要
            PO_BdStruct.BIKOU = PO_ImpData("BIKOU").ToString.Trim
            '仕入先コード
            Select Case PO_BdStruct.DENKU_CD
                ' Code 590 clears the supplier code; other codes take it from MEI_SIRSK_CD.
                Case "590"
                    PO_BdStruct.SIRSK_CD = ""
                Case Else
                    PO_BdStruct.SIRSK_CD = PO_ImpData("MEI_SIRSK_CD").ToString.Trim

            End Select
            'チェックマーク
            PO_BdStruct.CHECK_MK = CInt(PO_ImpData("CHECK_MK"))
            '直送フラグ
            PO_BdStruct.CHOKUSO_FL = CInt(PO_ImpData("CHOKUSO_FL"))
            ' CHECK_MK, CHOKUSO_FL and CUT_KBN go through CInt, so a non-numeric value throws and
            ' ends the build.
            PO_BdStruct.CUT_KBN = CType(CInt(PO_ImpData("CUT_KBN")), FKDef.genmCutTnkKbn)
            'INPMAN
            PO_BdStruct.INPMAN = gstrInpMan
            '更新指示
            PO_BdStruct.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

            RtnCode = C_ERR_NONE
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name()
        End Try

        Return RtnCode
    End Function

    ''' <summary>
    ''' Fills a summary-only detail line: product, dimensions, quantities, amounts and all tax
    ''' fields are zero or blank, so it adds no amount to the per-rate totals in UpdateUriStruct.
    ''' Only names, remark and flags come from the row, and SYUKKA_FL is Mi rather than All.
    ''' </summary>
    Private Function SetUriBdStructForAdd_Tekiyou(ByRef PO_ImpData As DataRow, _
                                                  ByRef PO_HdStruct As CLS_D11_Uri.gtypUriHd, _
                                                  ByRef PO_BdStruct As CLS_D11_Uri.gtypUriBd, _
                                                  ByVal PI_BodySeq As Integer, _
                                                  ByRef PO_ErrMsg As String) As Integer
        Dim RtnCode As Integer = C_ERR_UNKNOWN

        Try

            PO_ErrMsg = ""

            '明細情報にインポートデータを設定
            PO_BdStruct.Initialize()

            PO_BdStruct.DelChk = False

            '明細SEQ
            PO_BdStruct.MEI_SEQ = PI_BodySeq
            '行番号
            PO_BdStruct.LINE_NO = PI_BodySeq
            '伝区コード
            PO_BdStruct.DENKU_CD = PO_ImpData("DENKU_CD").ToString.Trim
            '出荷フラグ
            PO_BdStruct.SYUKKA_FL = FKDef.genmSyukkaFl.Mi
            '品番
            PO_BdStruct.HIN_CD = ""
            '倉庫コード
            PO_BdStruct.SOUKO_CD = ""
            '品名１
            If m_ChkKoumoku.blnHinNm1 Then
                ' Without a name column the line gets a blank name, not a master value, since such
                ' a line has no product index.
                PO_BdStruct.HIN_NM1 = PO_ImpData("HIN_NM1").ToString
            Else
                PO_BdStruct.HIN_NM1 = ""
            End If
            '規格
            If m_ChkKoumoku.blnKikaku Then
                PO_BdStruct.KIKAKU = PO_ImpData("KIKAKU").ToString
            Else
                PO_BdStruct.KIKAKU = ""
            End If
            '品種コード
            PO_BdStruct.HIN_SYU_CD = ""
            '寸法１
            PO_BdStruct.SUNPOU_1 = 0
            '寸法２
            PO_BdStruct.SUNPOU_2 = 0
            '寸法３
            PO_BdStruct.SUNPOU_3 = 0
            '寸法４
            PO_BdStruct.SUNPOU_4 = 0
            '公差１＋
            PO_BdStruct.KOUSA_1_P = 0
            '公差１－
            PO_BdStruct.KOUSA_1_N = 0
            '公差２＋
            PO_BdStruct.KOUSA_2_P = 0
            '公差２－
            PO_BdStruct.KOUSA_2_N = 0
            '公差３＋
            PO_BdStruct.KOUSA_3_P = 0
            '公差３－
            PO_BdStruct.KOUSA_3_N = 0
            '公差４＋
            PO_BdStruct.KOUSA_4_P = 0
            '公差４－
            PO_BdStruct.KOUSA_4_N = 0
            '課税区分
            PO_BdStruct.KAZEI_CD = ""
            '税率
            PO_BdStruct.ZEIRIT = 0
            '単価区分
            PO_BdStruct.TANKA_KBN = ""
            '原単価区分
            PO_BdStruct.G_TANKA_KBN = ""
            '数量単位名
            PO_BdStruct.SUR_TANI_NM = ""
            '単位重量
            PO_BdStruct.TANI_JUR = 0
            '員数
            PO_BdStruct.INSU = 0
            '延長さ
            PO_BdStruct.URI_NAGASA = 0
            '重量
            PO_BdStruct.JUR = 0
            '単価
            PO_BdStruct.TANKA = 0
            '数量
            PO_BdStruct.SUR = 0
            '金額
            PO_BdStruct.KIN = 0
            '消費税
            PO_BdStruct.ZEIOFF = 0
            PO_BdStruct.ZEI = 0
            PO_BdStruct.IKKATUZEI = 0
            '原単価
            PO_BdStruct.GENTANKA = 0
            '原価
            PO_BdStruct.GENKA = 0
            '原価の消費税
            PO_BdStruct.GEN_ZEIOFF = 0
            PO_BdStruct.GEN_ZEI = 0
            '摘要
            PO_BdStruct.BIKOU = PO_ImpData("BIKOU").ToString.Trim
            '仕入先コード
            PO_BdStruct.SIRSK_CD = ""
            'チェックマーク
            PO_BdStruct.CHECK_MK = CInt(PO_ImpData("CHECK_MK"))
            '直送フラグ
            PO_BdStruct.CHOKUSO_FL = CInt(PO_ImpData("CHOKUSO_FL"))
            PO_BdStruct.CUT_KBN = CType(CInt(PO_ImpData("CUT_KBN")), FKDef.genmCutTnkKbn)
            'INPMAN
            PO_BdStruct.INPMAN = gstrInpMan

            '更新指示
            PO_BdStruct.KousinSiji = CLS_D11_Uri.enmKouSiji.Add
            RtnCode = C_ERR_NONE
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name()
        End Try

        Return RtnCode

    End Function

    ''' <summary>
    ''' Derives slip-level values once all details exist: per-rate totals in the shared
    ''' g_TotalByZeirit, slip-level tax rounding spread back onto the details, tax lines for the
    ''' outside-tax methods, the closing-date check and the collection-schedule settings. It returns
    ''' only C_ERR_NONE or C_ERR_UNKNOWN, and the latter makes MakeUriLst stop the whole build.
    ''' </summary>
    Private Function UpdateUriStruct(ByRef PO_HdStruct As CLS_D11_Uri.gtypUriHd, _
                                     ByVal PI_Toksk As CLS_M32_Toksk.gtypToksk, _
                                     ByVal PI_MaxBodySeq As Integer, _
                                     ByRef PO_ErrMsg As String) As Integer

        Dim FkRtn As Integer
        Dim RtnCode As Integer = C_ERR_UNKNOWN
        Dim typUriBd As New CLS_D11_Uri.gtypUriBd
        Dim bolHasuuProcFlg As Boolean = False
        Dim strDenkuCd As String = ""
        Dim strSimeYmd As String = ""
        ' Tax lines are numbered upward from gunyTAX_LAST_LINE_NO, apart from the details, whose
        ' LINE_NO runs from 1.
        Dim LineNo As Integer = gunyTAX_LAST_LINE_NO

        Try
            PO_ErrMsg = ""

            '全明細の内容から伝票の内容を更新

            '税率別合計の作成
            g_TotalByZeirit = New List(Of typTotalByZeirit)
            ' g_TotalByZeirit is global and replaced per slip, so it holds only this slip's
            ' totals; HasuuZei and IKKATUZEI are read from it after AutoCalcDenpyoZei runs.
            For Bd As Integer = 0 To PO_HdStruct.Bd.Count - 1
                typUriBd = PO_HdStruct.Bd(Bd)
                FkRtn = AddToTotalByZeirit(typUriBd.KAZEI_CD, _
                                           "", _
                                           typUriBd.ZEIRIT, _
                                           typUriBd.KIN, _
                                           typUriBd.ZEIOFF, _
                                           typUriBd.ZEI, _
                                           False, _
                                           "", _
                                           PO_ErrMsg)
                If FkRtn <> C_ERR_NONE Then GoTo ExitTryHere
            Next

            '消費税の端数処理
            Select Case PO_HdStruct.TAX_PROC_FL
                ' The inside-tax and both outside-tax methods get slip-level rounding; any other
                ' method skips the distribution below.
                Case FKDef.genmTaxProcFl.DenUti   '伝票内税
                    FkRtn = AutoCalcDenpyoZei(PO_HdStruct.TAX_PROC_FL, PO_HdStruct.TAX_HSU_FL, PO_ErrMsg, False)
                    If FkRtn <> C_ERR_NONE Then GoTo ExitTryHere
                    bolHasuuProcFlg = True                  '端数処理済フラグON

                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto   '伝票外税
                    FkRtn = AutoCalcDenpyoZei(PO_HdStruct.TAX_PROC_FL, PO_HdStruct.TAX_HSU_FL, PO_ErrMsg, False)
                    If FkRtn <> C_ERR_NONE Then GoTo ExitTryHere
                    bolHasuuProcFlg = True                  '端数処理済フラグON

            End Select

            If bolHasuuProcFlg = True Then
                '税率別合計データのうち税率が0でないもの
                For insTotal As Integer = 0 To g_TotalByZeirit.Count - 1
                    If g_TotalByZeirit(insTotal).ZEIRIT <> 0 Then
                        '課税区分、税率が該当する明細データを検索
                        For Bd As Integer = 0 To PO_HdStruct.Bd.Count - 1
                            typUriBd = PO_HdStruct.Bd(Bd)
                            ' The rounding difference of each taxable group goes only to the first
                            ' detail with the same taxation code and rate; Exit For stops after
                            ' that line.
                            If typUriBd.KAZEI_CD = g_TotalByZeirit(insTotal).KAZEI_CD AndAlso _
                                CInt(typUriBd.ZEIRIT) = g_TotalByZeirit(insTotal).ZEIRIT Then
                                '伝票内税ならば
                                If PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then

                                    ' For inside tax the difference moves from ZEIOFF to ZEI,
                                    ' keeping their sum unchanged, and IKKATUZEI is set from the
                                    ' total; for outside tax it is only added to ZEI.
                                    typUriBd.ZEIOFF -= g_TotalByZeirit(insTotal).HasuuZei                                   'オフセット用消費税から減じて
                                    typUriBd.ZEI += g_TotalByZeirit(insTotal).HasuuZei                                      '消費税に加え
                                    typUriBd.IKKATUZEI = g_TotalByZeirit(insTotal).IKKATUZEI                                '伝票内税の場合にセット
                                Else
                                    typUriBd.ZEI += g_TotalByZeirit(insTotal).HasuuZei                                      '消費税に加え
                                End If

                                '処理したデータ行をコレクションに戻す
                                PO_HdStruct.Bd(Bd) = typUriBd
                                Exit For

                            End If

                        Next
                    End If

                Next
            End If

            '消費税行の伝区
            Select Case PO_HdStruct.GENKAKE_FL
                ' Tax lines carry slip type 971 on cash slips and 961 on all others.
                Case FKDef.genmGenKakeFl.Cash
                    strDenkuCd = "971"
                Case Else
                    strDenkuCd = "961"
            End Select

            '伝票外税であるときは消費税行を追加
            If PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto OrElse PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                If g_TotalByZeirit.Count > 0 Then

                    Dim sortTotalByZeirit As typTotalByZeirit()
                    ' Tax lines are emitted in taxation-code then rate order, independent of
                    ' detail order, and zero-rate groups get none. Two taxable groups with
                    ' PI_MaxBodySeq 4 give MEI_SEQ 4 and 5, and LINE_NO gunyTAX_LAST_LINE_NO and
                    ' one more.
                    sortTotalByZeirit = g_TotalByZeirit.OrderBy(Function(n) n.KAZEI_CD).ThenBy(Function(n) n.ZEIRIT).ToArray()

                    '税率ごとに消費税行を生成する
                    For insTotal As Integer = 0 To sortTotalByZeirit.Count - 1
                        If sortTotalByZeirit(insTotal).ZEIRIT <> 0 Then
                            ' The same variable is reused for each tax line, so Initialize clears
                            ' values left from the previous detail or tax line.
                            typUriBd.Initialize()
                            typUriBd.MEI_SEQ = PI_MaxBodySeq
                            typUriBd.LINE_NO = LineNo
                            typUriBd.DENKU_CD = strDenkuCd
                            '品番
                            typUriBd.HIN_CD = FK01.gunyZEI_CD
                            '品名１
                            typUriBd.HIN_NM1 = "消費税"
                            '品種コード
                            typUriBd.HIN_SYU_CD = g_sHinSyuCd_Zei
                            '課税区分
                            typUriBd.KAZEI_CD = sortTotalByZeirit(insTotal).KAZEI_CD
                            '税率
                            typUriBd.ZEIRIT = CInt(sortTotalByZeirit(insTotal).ZEIRIT)
                            '一括税額
                            typUriBd.IKKATUZEI = sortTotalByZeirit(insTotal).IKKATUZEI

                            'INPMAN
                            typUriBd.INPMAN = gstrInpMan
                            '更新指示
                            typUriBd.KousinSiji = CLS_D11_Uri.enmKouSiji.Add

                            PO_HdStruct.Bd.Add(typUriBd)
                            PI_MaxBodySeq += 1
                            LineNo += 1

                        End If

                    Next
                End If
            End If

            '締日のチェック
            FkRtn = FK01_CheckSimeYmd(PO_HdStruct.SIME_YMD, g_SimeYmdChkArgs, strSimeYmd, "", PO_ErrMsg)
            ' FK01_CheckSimeYmd also returns strSimeYmd, which GetOneKaisyu below receives as the
            ' collection method code.
            If FkRtn <> C_ERR_NONE Then GoTo ExitTryHere

            '掛で都度締めかつ計上済のとき
            If PO_HdStruct.GENKAKE_FL = FKDef.genmGenKakeFl.Kake AndAlso _
                PI_Toksk.SIME_TYPE = FKDef.genmSimeType.Tudo AndAlso _
                PO_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                ' Only posted credit slips of a customer closed per slip get collection-schedule
                ' data (ReMake); all others get DeleteOnly with a zero amount.
                Dim total As Decimal = 0
                '伝票の合計

                For insBody As Integer = 0 To PO_HdStruct.Bd.Count - 1
                    ' The target amount sums ZEIOFF and IKKATUZEI over every line, tax lines
                    ' included; details with ZEIOFF 1000 and 2000 plus a tax line with IKKATUZEI
                    ' 300 and zero ZEIOFF give 3300.
                    total += PO_HdStruct.Bd(insBody).ZEIOFF + PO_HdStruct.Bd(insBody).IKKATUZEI
                Next
                PO_HdStruct.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.ReMake
                PO_HdStruct.GokeiKin_for_KaisyuYoteiData = total
                PO_HdStruct.KaisyuMstRec.Initialize()
                ' GetOneKaisyu places the collection master record matching that code and amount
                ' in KaisyuMstRec.
                FkRtn = g_clsKaisyu.GetOneKaisyu(strSimeYmd, _
                                                 PO_HdStruct.GokeiKin_for_KaisyuYoteiData, _
                                                 PO_HdStruct.KaisyuMstRec, _
                                                 PO_ErrMsg)
                Select Case FkRtn
                    Case C_ERR_NONE
                    ' Every failure here returns C_ERR_UNKNOWN, which makes MakeUriLst stop the
                    ' whole build rather than reject only this slip.
                    Case C_ERR_NOMATCHMSTDATA
                        PO_ErrMsg = "回収・支払方法マスタのデータが不足しているため、" & vbCrLf & _
                                    "都度締切の回収予定データを作成できません。" & vbCrLf & _
                                    "（回収方法コード[" & strSimeYmd & "]　対象金額[" & CStr(PO_HdStruct.GokeiKin_for_KaisyuYoteiData) & "]）" & vbCrLf & _
                                    vbCrLf & _
                                    "一旦、この画面を終了し、[メニュー]→[回収・支払方法登録]で" & vbCrLf & _
                                    "回収・支払方法登録画面を開き、この回収方法コードでこの対象金額が" & vbCrLf & _
                                    "範囲内になるデータが登録されているか確認して下さい。"
                        GoTo ExitTryHere
                    Case Else
                        GoTo ExitTryHere
                End Select
            Else
                PO_HdStruct.AutoMake_KaisyuYoteiData = CLS_D11_Uri.enmAutoMakeKaisyuYotei.DeleteOnly
                PO_HdStruct.GokeiKin_for_KaisyuYoteiData = 0
                PO_HdStruct.KaisyuMstRec.Initialize()
            End If

            RtnCode = C_ERR_NONE
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name()
        End Try
ExitTryHere:
        Return RtnCode

    End Function

    'IN     得意先情報
    '       締日
    '       テキストファイル上の行番号
    'OUT    エラーメッセージ
    'RETURN 0:正常
    Private Function AddToSeiqSimChkLst(ByVal PI_Toksk As CLS_M32_Toksk.gtypToksk, _
                                        ByVal PI_SimeYmd As String, _
                                        ByVal PI_RowIdxInTxtFile As Integer, _
                                        ByRef PO_ErrMsg As String) As Integer

        ' Checks a slip's closing date once per distinct customer and date pair. It returns
        ' C_ERR_NONE when the date is usable; when the cached result blocks the date, it adds the
        ' message to m_ImpErrLst for this line and returns C_ERR_UNKNOWN, which MakeUriLst turns
        ' into a slip rejection.
        Dim RtnCode As Integer = C_ERR_UNKNOWN
        Dim FkRtn As Integer
        Dim typTokskSimeYmd As New typTokskSimeYmd
        Dim TokskIndex As Integer = -1              '得意先コードでリストをインデックス検索した位置
        Dim typSimeYmd As New typSimeYmd
        Dim SimeYmdIndex As Integer = -1            '締日(99に置き換えた後)でリストをインデックス検索した位置
        Dim strtWrnMsg As String = ""

        Try
            PO_ErrMsg = ""
            With m_SeiqSimChk
                '渡された請求データの得意先コードを持つ要素のインデックスを取得
                For ins1 As Integer = 0 To .TokskLst.Count - 1
                    ' Customers are matched on trimmed code; a new customer gets an entry with an
                    ' empty date list.
                    If .TokskLst(ins1).TokskCd.Trim = PI_Toksk.CD.Trim Then
                        TokskIndex = ins1
                        Exit For
                    End If
                Next

                If TokskIndex = -1 Then
                    '今まで無い得意先コードであるとき
                    typTokskSimeYmd.Initialize()
                    typTokskSimeYmd.TokskCd = PI_Toksk.CD.Trim
                    typTokskSimeYmd.TokskRm = PI_Toksk.RM.Trim
                    m_SeiqSimChk.TokskLst.Add(typTokskSimeYmd)
                    TokskIndex = m_SeiqSimChk.TokskLst.Count - 1
                End If

                '得意先の締日リストから締日を検索
                With m_SeiqSimChk.TokskLst(TokskIndex)
                    For ins1 As Integer = 0 To .SimeYmdLst.Count - 1
                        ' Dates are compared after Com06_DDto99, so inputs that map to the same
                        ' value share one cache entry.
                        If .SimeYmdLst(ins1).SIME_YMD.Trim = Com06.Com06_DDto99(PI_SimeYmd).Trim Then
                            SimeYmdIndex = ins1
                            Exit For
                        End If
                    Next
                End With

                If SimeYmdIndex = CInt(-1) Then       '今まで無い締日であるとき
                    ' The list element is a structure copy; it shares its SimeYmdLst list with the
                    ' element, and the copy is stored back below.
                    typTokskSimeYmd = m_SeiqSimChk.TokskLst(TokskIndex)
                    FkRtn = CheckSeiqSimeZumi(PI_Toksk, _
                                              PI_SimeYmd, _
                                              PI_RowIdxInTxtFile, _
                                              strtWrnMsg, _
                                              PO_ErrMsg)
                    ' Both outcomes cache the date: a usable one with an empty ErrMsg, a confirmed
                    ' one with the warning text as ErrMsg, so later slips with the same customer
                    ' and date reuse the verdict without another check. Code 100 is handled like
                    ' success.
                    Select Case FkRtn
                        Case C_ERR_NONE, 100    '100 処理中止
                            typSimeYmd.Initialize()
                            typSimeYmd.SIME_YMD = Com06.Com06_DDto99(PI_SimeYmd).Trim
                            typTokskSimeYmd.SimeYmdLst.Add(typSimeYmd)
                            SimeYmdIndex = typTokskSimeYmd.SimeYmdLst.Count - 1

                        Case -100
                            '請求確定済みの締日
                            typSimeYmd.Initialize()
                            typSimeYmd.SIME_YMD = Com06.Com06_DDto99(PI_SimeYmd).Trim
                            typSimeYmd.ErrMsg = strtWrnMsg
                            typTokskSimeYmd.SimeYmdLst.Add(typSimeYmd)
                            SimeYmdIndex = typTokskSimeYmd.SimeYmdLst.Count - 1

                        ' A failure of the check itself returns C_ERR_UNKNOWN without caching
                        ' anything.
                        Case Else
                            Exit Try
                    End Select

                    m_SeiqSimChk.TokskLst(TokskIndex) = typTokskSimeYmd
                End If

                '締日にエラーメッセージがあればエラーリストに追加
                With m_SeiqSimChk.TokskLst(TokskIndex).SimeYmdLst(SimeYmdIndex)
                    ' Runs for cached and new entries alike, so every line with a blocked date is
                    ' logged under its own line number.
                    If .ErrMsg <> "" Then
                        AddToImpErrLst(m_ImpErrLst, PI_RowIdxInTxtFile, .ErrMsg)
                        Exit Try
                    End If
                End With

            End With

            RtnCode = C_ERR_NONE
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name()
        End Try

        Return RtnCode

    End Function

    'IN     得意先フル情報
    '       締日(99を含んでかまわない)
    'OUT    警告メッセージ
    '       エラーメッセージ
    'RETURN 0:正常
    Private Function CheckSeiqSimeZumi(ByVal PI_Toksk As CLS_M32_Toksk.gtypToksk, _
                                       ByVal PI_SimeYmd As String, _
                                       ByVal PI_RowIdxInTxtFile As Integer, _
                                     ByRef PO_WrnMsg As String, _
                                     ByRef PO_ErrMsg As String) As Integer
        ' Returns -100 with PO_WrnMsg when the date is at or before the customer's
        ' SEIQ_KAKUTEI_YMD, C_ERR_NONE when it is later or no confirmed date is set, and
        ' C_ERR_UNKNOWN on an exception.
        Dim RtnCode As Integer = C_ERR_UNKNOWN
        Dim strBufSimeYmd As String
        Dim strItemSimeYmd As String
        Dim strItemSimeYmd_Edt As String

        Try
            PO_WrnMsg = ""
            PO_ErrMsg = ""
            '請求確定締日が設定されていればチェック
            If Trim(PI_Toksk.SEIQ_KAKUTEI_YMD) <> "" Then

                ' Both dates go through Com06_99toDD before a string comparison, which orders them
                ' as dates only when both share the same fixed-width digit layout; equal values
                ' are blocked too.
                strBufSimeYmd = Com06.Com06_99toDD(PI_Toksk.SEIQ_KAKUTEI_YMD)       '請求確定締日
                strItemSimeYmd = Com06.Com06_99toDD(PI_SimeYmd)                     '取り込みデータの締日

                strItemSimeYmd_Edt = Com06.ToYMDFormat(strItemSimeYmd, _
                                                   Com06.FORMAT_DATE_TYPE.SLASH_YMD)
                '請求確定締日以前であれば警告
                If strBufSimeYmd >= strItemSimeYmd Then

                    PO_WrnMsg = "請求締日は" & strItemSimeYmd_Edt & _
                                "となりますが、" & _
                                Com06.ToYMDFormat(strBufSimeYmd, _
                                                  Com06.FORMAT_DATE_TYPE.SLASH_YMD) & _
                                                  "の請求確定済みのため、登録できません。"

                    ' Returns directly, bypassing RtnCode.
                    Return -100

                End If
            End If

            RtnCode = C_ERR_NONE
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name()
        End Try

        Return RtnCode

    End Function

    '伝票ヘッダリストの内容をDBへ登録する
    'OUT    エラーメッセージ
    '       最後の警告メッセージ
    'RETURN 0:正常終了
    Private Function InsertUriDataFromList(ByRef PI_frmSyori As FRM_COM09_001, _
                                             ByRef PO_ErrMsg As String, _
                                             ByRef PO_SaiWrnMsg As String) As Integer
        ' Inserts the built slips one by one into the transaction opened by DataImportUri; it
        ' neither commits nor rolls back, leaving both to the caller.
        Dim FkRtn As Integer
        Dim RtnCode As Integer = C_ERR_UNKNOWN
        Dim ins As Integer

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""
            ' One server time is taken before the loop and passed to every InsertOneDenpyo call,
            ' so all slips of a run share it.
            Dim strtSvrTime As String = gcnnMain.GetSvrTime(False)
            PI_frmSyori.ShowProgress(2, 0, m_UriHdLst.Count)
            For ins = 0 To m_UriHdLst.Count - 1

                FkRtn = g_clsUri.InsertOneDenpyo(m_UriHdLst(ins), strtSvrTime, False, PO_ErrMsg, PO_SaiWrnMsg, True)

                ' C_ERR_FATALERROR and C_ERR_ERRMSG_DISPED are returned as they are; any other
                ' non-zero result returns C_ERR_UNKNOWN with the message set by InsertOneDenpyo.
                Select Case FkRtn
                    Case C_ERR_FATALERROR, C_ERR_ERRMSG_DISPED
                        RtnCode = FkRtn
                        Exit Try
                    Case C_ERR_NONE         'OK
                    Case Else
                        Exit Try            '表示すべきエラーメッセージはセットされている
                End Select

                PI_frmSyori.ShowProgress(2, ins + 1, m_UriHdLst.Count)
                System.Windows.Forms.Application.DoEvents()

                '処理中止？
                If PI_frmSyori.CancelClicked = True Then
                    RtnCode = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

                ' The count rises after the cancel check, so a slip inserted just before a cancel
                ' is not counted; the caller rolls it back in any case.
                m_SyoriCnt.WriteCnt += 1

            Next

            RtnCode = C_ERR_NONE
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name()
        End Try

        Return RtnCode

    End Function

#End Region

#Region "【売上 一括削除】"
    ''' <summary>
    ''' 【売上 一括削除】
    ''' </summary>
    ''' <param name="PI_OwnerForm">呼び出し元フォーム</param>
    ''' <param name="PO_ErrMsg">(O)エラーメッセージ</param>
    ''' <returns>0:正常 0以外:NG</returns>
    ''' <remarks></remarks>
    Public Function DataDeleteUri(ByVal PI_OwnerForm As Form, _
                                  ByVal PI_ErrLogFullPath As String, _
                                  ByRef PO_ErrMsg As String) As Integer
        ' Deletes every sales slip returned by GetDenpyoLst in one transaction: the list is read
        ' before the transaction opens, each slip is deleted with one shared server time, and the
        ' Finally block rolls back on any exit before Commit.
        Dim RtnCode As Integer = C_ERR_UNKNOWN
        Dim FkRtn As Integer
        Dim strtSvrTime As String
        Dim bolTrnStart As Boolean = False
        Dim frmSyori As FRM_COM09_001 = Nothing

        Try

            '処理件数初期化
            PO_ErrMsg = ""

            '処理進捗画面を表示
            frmSyori = New FRM_COM09_001(PI_OwnerForm, True, New String() {"削除データの読み込み", "売上データの削除"})
            ' Stage 0 has a total of 1 because reading the list is a single step; CountUp(0) marks
            ' it done.
            frmSyori.ShowProgress(0, 0, 1)

            'DB上の時刻を得る
            strtSvrTime = gcnnMain.GetSvrTime(False)
            Dim typDeleteUriHd As New List(Of CLS_D11_Uri.gtypUriHd)

            '全データを取得(一括削除だから全データ)
            FkRtn = g_clsUri.GetDenpyoLst(typDeleteUriHd, PO_ErrMsg, True)
            If FkRtn <> C_ERR_NONE Then
                ' No matching slip gets its own code C_ERR_NOMATCHMSTDATA, so the caller can tell
                ' "nothing to delete" apart from a failed search, which keeps C_ERR_UNKNOWN.
                If FkRtn = C_ERR_NOMATCHMSTDATA Then
                    RtnCode = C_ERR_NOMATCHMSTDATA
                    PO_ErrMsg = "指定した条件に一致する一括削除対象の売上伝票が存在しません。"
                Else
                    PO_ErrMsg = "一括削除対象の売上伝票の検索に失敗しました。"
                End If
                GoTo ExitTryHere
            End If

            '読込件数カウントアップ
            frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()

            '処理中止？
            If frmSyori.CancelClicked = True Then
                ' This cancel comes before the transaction, so nothing needs undoing.
                RtnCode = 100
                PO_ErrMsg = "処理を中止しました。"
                GoTo ExitTryHere
            End If

            FkRtn = FK01.gcnnMain.BeginTrans()
            If FkRtn <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                GoTo ExitTryHere
            End If
            bolTrnStart = True

            '伝票の削除
            frmSyori.ShowProgress(1, 0, typDeleteUriHd.Count)
            For ins As Integer = 0 To typDeleteUriHd.Count - 1
                '１伝票データの削除

                FkRtn = g_clsUri.DeleteOneDenpyo(typDeleteUriHd(ins), strtSvrTime, False, PO_ErrMsg, True)
                ' The first failed deletion stops the run; DeleteOneDenpyo has set the message,
                ' and the Finally block rolls back the earlier deletions.
                If FkRtn <> C_ERR_NONE Then       'エラーメッセージはセット済み
                    GoTo ExitTryHere
                End If

                frmSyori.ShowProgress(1, ins + 1, typDeleteUriHd.Count)
                System.Windows.Forms.Application.DoEvents()

                '処理中止？
                If frmSyori.CancelClicked = True Then
                    RtnCode = 100
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo ExitTryHere
                End If

            Next

            typDeleteUriHd.Clear()

            FK01.gcnnMain.Commit()
            bolTrnStart = False

            RtnCode = C_ERR_NONE
            GoTo ExitTryHere

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod().ReflectedType.ToString & vbCrLf & _
                        sf.GetMethod().Name()
            GoTo ExitTryHere
        Finally
            ' GoTo ExitTryHere leaves the Try but the Finally still runs first, so every path
            ' passes through this rollback check.
            If bolTrnStart = True Then
                Call FK01.gcnnMain.RollBack()
                bolTrnStart = False
            End If
            Try
                If Not frmSyori Is Nothing Then
                    frmSyori.Close()
                    frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
ExitTryHere:
        Return RtnCode

    End Function

#End Region

#Region "内部構造"
    ''' <summary>
    ''' One checked closing date of a customer: SIME_YMD holds the value after Com06_DDto99, and
    ''' ErrMsg the text that blocks lines with that date, empty when the date is usable.
    ''' </summary>
    Private Structure typSimeYmd
        Dim SIME_YMD As String   '締日
        Dim WrnMsg As String     '警告メッセージ
        Dim ErrMsg As String     'エラーメッセージ

        '全項目を初期化（クリア）
        Sub Initialize()
            SIME_YMD = ""       '締日
            WrnMsg = ""
            ErrMsg = ""

        End Sub

    End Structure

    ''' <summary>
    ''' Cache entry per customer: trimmed code and short name with the closing dates checked for it
    ''' in this run.
    ''' </summary>
    Private Structure typTokskSimeYmd
        Dim TokskCd As String                       '得意先コード
        Dim TokskRm As String                       '得意先略称
        Dim SimeYmdLst As List(Of typSimeYmd)      '締日リスト
        Dim SimeWrnCnt As Integer                   '締日警告数

        '全項目を初期化（クリア）
        Sub Initialize()
            TokskCd = ""                             '得意先コード
            TokskRm = ""                             '得意先略称
            SimeYmdLst = New List(Of typSimeYmd)            '締日リスト
            SimeYmdLst.Clear()
            SimeWrnCnt = 0                     '締日警告数

        End Sub

    End Structure

    ''' <summary>
    ''' Root of the closing-date cache held in m_SeiqSimChk; DataImportUri calls Initialize on each
    ''' run so results from an earlier import are not reused.
    ''' </summary>
    Private Structure typSeiqSimChk
        Dim TokskLst As List(Of typTokskSimeYmd)       '得意先リスト
        Dim SimeWrnCnt As Integer                       '締日警告数

        '全項目を初期化（クリア）
        Sub Initialize()
            TokskLst = New List(Of typTokskSimeYmd)
            TokskLst.Clear()
            SimeWrnCnt = 0
        End Sub

    End Structure

#End Region

End Module
