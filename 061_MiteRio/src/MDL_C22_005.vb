Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports System.Math
Imports System.Data.SqlClient
Imports System.IO
Imports Com01Def

''' <summary>
''' These module fields carry state between the steps of one import. DataImportHtu and
''' ReadImportDataToList reset them at the start.
''' </summary>
Module MDL_C22_005
    '=========================================================================================
    ' モジュール変数
    ' ※このモジュール内でのみ使用及び適用
    '=========================================================================================
    Private m_OneErrMsg As gtypErrMsg
    ''' <summary>
    ''' Counts for one import: ReadCnt is set in MakeHtuLst and WriteCnt in InsertHtuDataFromList.
    ''' DataImportHtu copies it to the caller only after a successful commit.
    ''' </summary>
    Private m_SyoriCnt As gtypSyoriCnt

    ''' <summary>
    ''' Holds the original text of every line that was not imported. It is written to the
    ''' unprocessed-lines file.
    ''' </summary>
    Private m_ImpDataErrLst As New List(Of typImpErr)         'エラーデータリスト
    ''' <summary>
    ''' Keys of orders with at least one bad line. The same key can appear more than once when
    ''' several lines of one order fail.
    ''' </summary>
    Private m_ImpDataErrLst_Den As New List(Of typImpErr_Den) '取込エラーが発生した伝票のキー一覧
    ''' <summary>
    ''' Orders built by MakeHtuLst, each header holding its body lines and tax lines.
    ''' InsertHtuDataFromList inserts them one at a time, in list order, inside a single
    ''' transaction.
    ''' </summary>
    Private m_HtuHdLst As New List(Of CLS_D21_Htu.gtypHtuHd)  '発注ヘッダ 取込一覧
    ''' <summary>
    ''' Line errors from the read step and from the calculations in SetHtuBdStructForAdd, written to
    ''' the error log. DataDeleteHtu reuses this list for its own delete errors.
    ''' </summary>
    Private m_ImpErrLst As New List(Of typImpErr)             'エラーログ作成用取込エラーリスト
    ''' <summary>
    ''' When this list is not empty after the commit, the errors are put in front of its entries,
    ''' both go to one log, and DataImportHtu returns 10.
    ''' </summary>
    Private m_ImpWrnLst As New List(Of typImpErr)             'エラーログ作成用取込警告リスト

    ''' <summary>
    ''' The DataSet is disposed and recreated for every import, so a table from an earlier run never
    ''' remains.
    ''' </summary>
    Private m_ds_ImpHtu As DataSet = Nothing

    '' <summary>
    ''  発注データ取込処理(インポートファイルの読み込み～取込チェックまで)
    '' </summary>
    '' <param name="PI_OwnerForm">(INPUT)オーナーフォーム</param>
    '' <param name="PI_FullPath">(INPUT)インポートファイル格納先のパス </param>
    '' <param name="PI_IsIncludeHeader">(INPUT) 項目名取込：True,取込無し：False</param>
    '' <param name="PI_ErrLogFullPath">(INPUT) エラーログ作成ファイルフルパス</param>
    '' <param name="PI_ErrImportFullPath">(INPUT) エラーとなった取込データ</param>
    '' <param name="PI_JikkouLogFullPath">(INPUT) 実行結果ログフルパス</param>
    '' <param name="PI_CaractorCode">(INPUT) インポートファイルの文字コード</param>
    '' <param name="PI_Separator">(INPUT) インポートファイルのセパレータ</param>
    '' <param name="PO_SyoriCnt">(OUTPUT) 処理件数(処理対象件数・処理成功件数)</param>
    '' <param name="PO_ErrMsg">(OUTPUT)エラーメッセージ</param>
    '' <param name="PO_SaiWrnMsg">(OUTPUT)最終登録結果警告メッセージ</param>
    '' <returns>0:取込成功
    ''         10:取込成功_警告あり
    ''         -50:取込エラー
    ''         100:処理中断
    ''         -255:システムエラー</returns>
    '' <remarks></remarks>
    Public Function DataImportHtu(ByVal PI_OwnerForm As Form, _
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

        ' The function returns -255 unless a later step sets another code.
        Dim iRtn As Integer = -255
        ' Receives the return code of each step in turn. Each step's code is checked before the
        ' next step starts.
        Dim iResult As Integer
        ' True only from a successful BeginTrans until Commit, so Finally rolls back exactly when
        ' a transaction is still open.
        Dim blnTrans As Boolean = False
        ' The progress form is created only after the master checks, so an early exit leaves it
        ' Nothing and Finally has nothing to close.
        Dim frmSyori As FRM_COM09_001 = Nothing
        Dim stwLog As StreamWriter = Nothing

        ' Every failure leaves through Exit Try with iRtn at its last value, so Finally always
        ' gets to roll back and close the form.
        Try
            ' Both messages are cleared first, so a caller that reuses its variables never sees
            ' text from an earlier run.
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' The caller's counts are zeroed here and replaced only after the commit, so every
            ' failed or cancelled import reports zero.
            PO_SyoriCnt.Initialize()
            ' ReadCnt and WriteCnt build up during one import, so they are reset at its start.
            m_SyoriCnt.Initialize()

            '変数初期化
            If m_ds_ImpHtu IsNot Nothing Then
                ' The old DataSet and its HtuImp table are released before a new, empty DataSet is
                ' built for this run.
                m_ds_ImpHtu.Dispose()
                m_ds_ImpHtu = Nothing
            End If
            m_ds_ImpHtu = New DataSet

            ' These lists are cleared for every run. m_ImpDataErrLst is cleared in
            ' ReadImportDataToList instead, and m_ImpDataErrLst_Den is cleared again there.
            m_HtuHdLst.Clear()
            m_ImpErrLst.Clear()
            m_ImpWrnLst.Clear()
            m_ImpDataErrLst_Den.Clear()

            ' エラーを保持するコレクションの初期化
            g_Errmsg.Clear()

            '## 取込処理 ##
            iResult = FK02.FK02_Search_Hin(FK01.gunyZEI_CD, _
                                        False, _
                                        FK02.FK02Siyokbn.SiyoAll, _
                                        "", _
                                        "", _
                                        "", _
                                        0, 0, 0, 0, 0, 0, 0)
            ' A positive result leaves g_sHinSyuCd_Zei unchanged, and the import goes on. Only a
            ' negative result aborts.
            If iResult = 0 Then
                ' UpdateHtuStruct puts this product kind code on every tax line it creates.
                g_sHinSyuCd_Zei = FK02.gusrFK02_Hin.HIN_SYU_CD_HTU
            ElseIf iResult < 0 Then
                ' A negative lookup result ends the import with -255 and whatever message the
                ' lookup left.
                Exit Try
            End If

            'The result of calling a function before it is assigned is 'Nothing' が発生するため
            'g_DenkuAllに直接セット
            iResult = FK07.FK07_SetDenkuLst("0", g_DenkuAll, Nothing, PO_ErrMsg, 1, "", False)
            ' Any non-zero result stops the import. The message that FK07_SetDenkuLst left in
            ' PO_ErrMsg is kept, except for result 15.
            If iResult <> 0 Then
                ' 15 means the order-type master has no data, and it is reported as a system
                ' error.
                If iResult = 15 Then
                    ' This text replaces any message from FK07 for result 15, and the function
                    ' still returns -255.
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & "（発注伝区マスタのデータが不足しています。）"
                End If
                Exit Try
            End If

            '取込対象項目チェック
            iResult = ChkImpKoumoku(PO_ErrMsg)
            ' ChkImpKoumoku fills PO_ErrMsg itself, so a non-zero result exits with its message
            ' and -255.
            If iResult <> 0 Then
                Exit Try
            End If

            ' The three step names match progress indexes 0, 1 and 2, which ReadImportDataToList,
            ' MakeHtuLst and InsertHtuDataFromList use.
            frmSyori = New FRM_COM09_001(PI_OwnerForm, True, New String() {"インポートファイルの読み込み", _
                                                                           "登録する伝票データの内容を作成", _
                                                                           "発注データの登録"})

            ' The one-element array is replaced by the array from ReadAllLines, with one string
            ' per line and no line endings. A missing or locked file throws, and Catch returns
            ' -255.
            Dim arrInput(0) As String
            ' Only the utf8 setting selects UTF-8. Any other enmCharactorCode value falls to the
            ' Else branch.
            If PI_CaractorCode = enmCharactorCode.utf8 Then
                ' Code page 65001 is UTF-8. Every other setting is read as code page 932
                ' (Shift_JIS).
                arrInput = File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(65001))
            Else
                arrInput = File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(932))
            End If

            '' インポートファイルの読み込み
            iResult = ReadImportDataToList(frmSyori, _
                                         arrInput, _
                                         PI_Separator, _
                                             PI_FullPath, _
                                        PI_IsIncludeHeader, _
                                        PO_ErrMsg)
            ' Read results: 0 goes on to the checks below, 100 is a cancel, and anything else is a
            ' system failure.
            Select Case iResult
                Case 0
                    ' Lines with errors are still added to the table. An empty table therefore
                    ' means that only blank lines, or no lines, followed the header.
                    If m_ds_ImpHtu.Tables("HtuImp").Rows.Count = 0 Then
                        ' With no rows and no line errors, iRtn stays -255 and only the
                        ' no-valid-data message is returned. With line errors, -50 is returned and
                        ' the error log is written.
                        If m_ImpErrLst.Count > 0 Then
                            iRtn = -50

                            ' m_OneErrMsg is one shared module field. It is initialized before
                            ' each new message is built and added to g_Errmsg.
                            m_OneErrMsg.Initialize()
                            'エラーログの作成(m_ImpErrLst用ファイル)
                            If (MDL_C22_001.MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0) Then
                                ' Even when the log cannot be written, the import still reports
                                ' -50. Only the message changes.
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & Chr(13) & Chr(10) & "エラーログを作成できませんでした。"
                            Else
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & Chr(13) & Chr(10) & _
                                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                            End If
                            g_Errmsg.Add(m_OneErrMsg)
                        End If
                        PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                        Exit Try
                    End If

                    'インポート対象ファイルにエラーデータがある場合に処理を終了する
                    If m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                        ' In all-or-nothing mode, any line error from the read step stops the
                        ' import before orders are built. In partial mode, those errors go on to
                        ' MakeHtuLst, which skips the affected orders.
                        If m_ImpErrLst.Count > 0 Then
                            iRtn = -50

                            m_OneErrMsg.Initialize()
                            'エラーログの作成(m_ImpErrLst用ファイル)
                            If (MDL_C22_001.MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0) Then
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & Chr(13) & Chr(10) & "エラーログを作成できませんでした。"
                            Else
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & Chr(13) & Chr(10) & _
                                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                            End If
                            g_Errmsg.Add(m_OneErrMsg)
                            ' This message is set even though the table does have rows. The caller
                            ' learns the real cause through g_Errmsg.
                            PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                            Exit Try
                        End If
                    End If

                ' A cancel returns 100 without writing any error log. The table was never added,
                ' and no transaction was opened.
                Case 100
                    iRtn = 100
                    Exit Try
                ' Any other result is a system failure. It returns -255 unless line errors were
                ' collected, in which case it returns -50.
                Case Else
                    ' When the read fails with collected line errors, -50 replaces -255, but
                    ' PO_ErrMsg still holds the failure text from the read.
                    If m_ImpErrLst.Count > 0 Then
                        iRtn = -50

                        m_OneErrMsg.Initialize()
                        'エラーログの作成(m_ImpErrLst用ファイル)
                        If (MDL_C22_001.MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0) Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & Chr(13) & Chr(10) & "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & Chr(13) & Chr(10) & _
                                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        g_Errmsg.Add(m_OneErrMsg)
                    End If
                    Exit Try
            End Select

            'HDデータリスト作成
            iResult = MakeHtuLst(frmSyori, arrInput, PI_IsIncludeHeader, PO_ErrMsg)
            ' Build results: 0 may still carry skipped orders, 100 is a cancel, and any other
            ' value keeps -255 with MakeHtuLst's message.
            Select Case iResult
                Case 0
                    ' m_ImpErrLst holds errors from both the read step and the build step, such as
                    ' failed weight or amount calculations.
                    If m_ImpErrLst.Count > 0 Then
                        ' -50 stands for now. In partial mode with at least one valid order, it is
                        ' overwritten after the commit.
                        iRtn = -50
                        m_OneErrMsg.Initialize()
                        '' エラーログの作成(m_ImpErrLst用ファイル)
                        If (MDL_C22_001.MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0) Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & Chr(13) & Chr(10) & "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & Chr(13) & Chr(10) & _
                                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If

                        'インポート対象ファイルにエラーデータがある場合
                        If m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                            '全項目エラーの時中止する
                            m_OneErrMsg.strErrMsg = m_OneErrMsg.strErrMsg & Chr(13) & Chr(10) & "取込処理を中断します。"
                            ' In all-or-nothing mode, the import stops here with -50, and no
                            ' unprocessed-lines file is written.
                            g_Errmsg.Add(m_OneErrMsg)
                            Exit Try
                        End If

                        ' In partial mode, the import goes on with the valid orders. iRtn is set
                        ' to 0 or 10 after the commit, so the caller learns of the skipped lines
                        ' only through g_Errmsg.
                        g_Errmsg.Add(m_OneErrMsg)

                        ' A fresh message is built for the unprocessed-lines file, which holds the
                        ' original text of every skipped line.
                        m_OneErrMsg.Initialize()
                        '' 未処理分データの作成
                        If (MDL_C22_001.MakeErrImportFile(m_ImpDataErrLst, PI_ErrImportFullPath) <> 0) Then
                            ' Failing to write the unprocessed-lines file does not stop the
                            ' import. It is only reported through g_Errmsg.
                            m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを" & PI_ErrImportFullPath & " に作成しました。"
                        End If
                        g_Errmsg.Add(m_OneErrMsg)

                        ' When every order was rejected, -50 is returned and no transaction is
                        ' opened.
                        If m_HtuHdLst.Count = 0 Then
                            ' Example: if a file's only order has a calculation error, no order
                            ' remains, so -50 is returned and nothing is written to the database.
                            PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                            Exit Try
                        End If
                    End If
                ' A cancel while building returns 100. The logs already written during the read
                ' step stay as they are.
                Case 100
                    iRtn = 100
                    Exit Try
                Case Else
                    ' iRtn stays -255, and PO_ErrMsg keeps the text from MakeHtuLst.
                    Exit Try
            End Select

            'トランザクション開始
            If FK01.gcnnMain.BeginTrans() <> 0 Then
                ' No transaction is open yet, so the failure exits with -255 and nothing is rolled
                ' back.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' From here on, any exit before the commit rolls back every inserted order in Finally.
            blnTrans = True

            '発注データの登録
            iResult = InsertHtuDataFromList(frmSyori, PO_ErrMsg, PO_SaiWrnMsg)
            ' Any non-zero result leaves blnTrans True, so Finally rolls back every order of this
            ' import. No import is ever partly saved.
            Select Case iResult
                ' Only 0 goes on to the commit. Every other result leaves the transaction open for
                ' Finally to roll back.
                Case 0
                    'OK
                Case -100, -150
                    '取消/同時更新
                    'エラーログ作成なし
                    iRtn = iResult
                    ' -100 and -150 are passed to the caller as they are, with InsertOneDenpyo's
                    ' message and no error log.
                    Exit Try
                ' A cancel between orders returns 100, and every order inserted so far is rolled
                ' back.
                Case 100
                    '処理中断
                    'エラーログ作成なし
                    iRtn = 100
                    Exit Try
                ' iRtn stays -255, and PO_ErrMsg holds the insert failure text.
                Case Else
                    'エラー
                    Exit Try
            End Select

            'コミット
            FK01.gcnnMain.Commit()
            ' This is cleared right after the commit so that Finally does not roll back data that
            ' is already committed.
            blnTrans = False
            ' Counts are handed back only after a commit. On any failure the caller keeps the
            ' zeroed counts set at the start.
            PO_SyoriCnt = m_SyoriCnt

            '処理結果
            If m_ImpWrnLst.Count > 0 Then
                ' The result is 10 whenever warnings exist, even if partial mode also skipped
                ' orders with errors.
                iRtn = 10
                '警告ログ
                m_ImpWrnLst.InsertRange(0, m_ImpErrLst)
                ' The combined log is written to the same path as the error log, errors first and
                ' then warnings.
                If (MDL_C22_001.MakeErrLogFile(m_ImpWrnLst, PI_ErrLogFullPath) <> 0) Then
                    PO_ErrMsg = "取込データに警告がありましたが、" & Chr(13) & Chr(10) & _
                                "エラーログを作成できませんでした。"
                Else
                    PO_ErrMsg = "取込データに警告がありました。" & Chr(13) & Chr(10) & _
                                "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                End If
            Else
                ' Reaching here with no warnings gives 0, including the partial-mode case where
                ' g_Errmsg already holds skipped-line messages.
                iRtn = 0
            End If

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this method,
            ' not the one that threw.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            ' The message is the exception text, a blank line, the type that declares this method,
            ' and the method name.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name
        Finally
            ' The transaction is still open only when a step failed or was cancelled after
            ' BeginTrans. Commit already cleared the flag on success.
            If blnTrans = True Then
                'ロールバック
                FK01.gcnnMain.RollBack()
                ' The flag is cleared after rolling back, so the transaction is never rolled back
                ' twice.
                blnTrans = False
            End If

            ''2019年7月17日 ファイルclose時例外発生のコード追加（落とさない）
            Try
                ' Errors from closing the form are swallowed, so they cannot replace the return
                ' code already chosen.
                If frmSyori IsNot Nothing Then
                    frmSyori.Close()
                    frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            ''2019年7月17日 ファイルclose時例外発生のコード追加（落とさない）
            Try
                ' The same guarded close is used for the log writer. Its errors are swallowed as
                ' well.
                If stwLog IsNot Nothing Then
                    stwLog.Close()
                    stwLog = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        ' The codes are those listed in the header: 0, 10, -50, 100 and -255, plus -100 or -150
        ' passed up from the insert.
        Return iRtn
    End Function

    ''' <summary>
    ''' 発注データのiP飲み込み処理
    ''' </summary>
    ''' <param name="PI_frmSyori"></param>
    ''' <param name="PO_sLineArray"></param>
    ''' <param name="PI_Separator"></param>
    ''' <param name="PI_FullPath"> </param>
    ''' <param name="PI_IsIncludeHeader"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>データテーブルを作成し、DSに追加する</remarks>
    Private Function ReadImportDataToList(ByRef PI_frmSyori As FRM_COM09_001, _
                                             ByRef PO_sLineArray() As String, _
                                             ByVal PI_Separator As Char, _
                                             PI_FullPath As String, _
                                             ByVal PI_IsIncludeHeader As Boolean, _
                                             ByRef PO_ErrMsg As String) As Integer

        ' -255 stays unless the whole loop finishes (0) or a cancel sets 100.
        Dim iRtn As Integer = -255
        ' Index of the first data line in the array: 1 with a header line, 0 without.
        Dim iMunFrom As Integer = 0
        Dim arrItem() As String
        ' Reset for every line. A set flag marks the line's order key as bad in
        ' m_ImpDataErrLst_Den.
        Dim blnImportDataErr As Boolean = False
        ' One structure is reused for every bad line. Imp_Key is overwritten just before each Add.
        Dim typErrLocation_Del As New typImpErr_Den
        Dim c_strJuDenNo As String = ""     '受注伝票No一時保存
        ' The same KoumokuDef instance is reinitialized and given a new ID for every column of
        ' every line.
        Dim wrkKoumk As New KoumokuDef
        ' Starts empty on every line and is passed to ReadImportDataToNewRow for each column,
        ' where the order key for the line is built.
        Dim wrkImpKey As String = ""

        Try
            ' Unprocessed lines and bad-order keys belong to one read, so both start empty before
            ' the table is built.
            m_ImpDataErrLst.Clear()
            m_ImpDataErrLst_Den.Clear()
            PO_ErrMsg = ""

            '項目名を取り込む場合は２行目から処理する
            If PI_IsIncludeHeader = True Then
                ' With a header, the first line is skipped here, and MakeHtuLst later copies it
                ' once to the top of the unprocessed-lines file.
                iMunFrom = 1
            Else
                iMunFrom = 0
            End If

            ''< 進捗度表示 >
            PI_frmSyori.ShowProgress(0, 0, PO_sLineArray.Length)

            'データテーブル作成**************************************************************
            '取込むDT "HtuImp"作成
            Dim dtImpHtu As New DataTable("HtuImp")

            'データ項目追加
            If SetData_DataTable(dtImpHtu, PO_ErrMsg) <> 0 Then
                ' SetData_DataTable defines the columns, including RowIdxInTxtFile, IMP_KEY and
                ' the master index columns used by the later steps.
                Exit Try
            End If
            '********************************************************************************

            '取込ファイル存在チェック
            If PO_sLineArray.Length < iMunFrom Then
                ' Example: with a header line expected and an empty file, the length is 0, which
                ' is less than 1, so the read stops. A file holding only the header has length 1,
                ' passes, and yields an empty table.
                PO_ErrMsg = "テキストファイル内に取込可能なデータがありません。"
                Exit Try
            End If

            '改行コードが含まれる項目がないかチェック
            If KaigyoChk(PO_sLineArray, PI_Separator, iMunFrom, PO_ErrMsg) <> 0 Then
                ' The message from KaigyoChk is replaced with a fixed explanation of both causes
                ' that block the import.
                PO_ErrMsg = "取込データの項目の一部で改行コードが使用されている、" & vbCrLf & _
                            "または「""」が前後どちらか一方にしかついていないため、インポートできません。" & vbCrLf & _
                            "エラー原因を取り除いて再度取込して下さい。"
                ' iRtn stays -255. Because line errors may be in m_ImpErrLst, DataImportHtu can
                ' still return -50.
                Exit Try
            End If

            'セパレータ前後の「"」を除去し（セパレータ間にデータがない場合は　沢山空白）、項目数が足りない場合は空白追加。
            'セパレータが足りない場合はエラー
            If KoumokuChk(PO_sLineArray, PI_Separator, m_ImpErrLst, iMunFrom, PO_ErrMsg) <> 0 Then
                ' KoumokuChk pads short lines with blank fields, which the column loop below
                ' relies on when it indexes arrItem by column position.
                Exit Try
            End If

            ' i is the zero-based index into the file lines, so i + 1 is the line number stored in
            ' RowIdxInTxtFile.
            For i As Integer = iMunFrom To PO_sLineArray.Length - 1                     '取込ディレクト行ずつ

                ' Blank lines are skipped, but they still keep their index, so line numbers stay
                ' those of the file.
                If PO_sLineArray(i).Trim <> "" Then                                     'カンマ区切りファイルブランク行だった場合

                    'データ取込、チェック
                    Dim insertRow As DataRow = dtImpHtu.NewRow()                        '新行取得
                    ' The error flag and the key are reset for every non-blank line, so nothing
                    ' carries over from the previous line.
                    blnImportDataErr = False
                    wrkImpKey = ""

                    ' Split breaks the raw line at every separator. Surrounding quotes are removed
                    ' afterwards by DeleteKakomi.
                    arrItem = Nothing
                    arrItem = Split(PO_sLineArray(i), PI_Separator)

                    '各項目の頭と後ろの「"」削除
                    If DeleteKakomi(arrItem, m_ImpErrLst, i, PO_ErrMsg) <> 0 Then
                        ' A quote error marks the line but does not stop it. The columns are still
                        ' read, so every error in the line is logged.
                        blnImportDataErr = True
                    End If

                    '***********************************************************************
                    '項目チェック
                    'インポートファイルに含まれる項目のループ（回数はマスタに登録されている項目数）
                    insertRow.Item("RowIdxInTxtFile") = i + 1                           'データのある行Idx

                    '取込可能項目ループ
                    For iKoumkLoop = 0 To m_Koumoku.Koumoku_Htu.Count - 1
                        ' Field positions follow the configured item list: field n of the line is
                        ' read as item n of m_Koumoku.Koumoku_Htu.
                        wrkKoumk.Initialize()
                        wrkKoumk.ID = m_Koumoku.Koumoku_Htu(iKoumkLoop).ID

                        'データ取込み（型変換チェックも同時に実施）
                        If ReadImportDataToNewRow(wrkKoumk, _
                                                        insertRow, _
                                                        arrItem(iKoumkLoop).Trim, _
                                                        m_ImpErrLst, _
                                                        i, _
                                                        blnImportDataErr, _
                                                        wrkImpKey, _
                                                        PO_ErrMsg) <> 0 Then
                            ' A non-zero result aborts the whole read with -255, and the table is
                            ' never added to the DataSet.
                            Exit Try
                        End If
                    Next

                    'データの内容をチェック
                    If ImportDataErrChk(insertRow, m_ImpErrLst, i, blnImportDataErr, PO_ErrMsg) <> 0 Then
                        ' ImportDataErrChk checks the row's values together. Only a non-zero
                        ' return aborts, while data problems go to m_ImpErrLst and the flag.
                        Exit Try
                    End If

                    'インポート処理用のキーを項目に追加
                    insertRow.Item("IMP_KEY") = wrkImpKey

                    ' Keeps the key of the last line read. In this method the value is only
                    ' stored.
                    If c_strJuDenNo <> insertRow.Item("IMP_KEY").ToString Then
                        '伝票のキーが変わった
                        c_strJuDenNo = insertRow.Item("IMP_KEY").ToString
                    End If

                    ' A bad line marks its whole order, so MakeHtuLst skips every line with the
                    ' same key.
                    If blnImportDataErr = True Then
                        ' The key is added once for each bad line, so an order with two bad lines
                        ' appears twice, and MakeHtuLst matches it either way.
                        typErrLocation_Del.Imp_Key = insertRow.Item("IMP_KEY").ToString
                        m_ImpDataErrLst_Den.Add(typErrLocation_Del)
                    End If

                    'データテーブルに１行追加
                    dtImpHtu.Rows.Add(insertRow)

                End If

                'プログレスバー進捗
                PI_frmSyori.ShowProgress(0, i + 1, PO_sLineArray.Length)
                ' DoEvents lets the cancel button be handled during the loop.
                Application.DoEvents()

                'キャンセルボタン押下チェック
                If PI_frmSyori.CancelClicked = True Then
                    ' On cancel, the table is not added to the DataSet, and 100 goes back to
                    ' DataImportHtu.
                    iRtn = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

            Next i

            '作成した到着取込用データテーブルをデータセットに追加
            m_ds_ImpHtu.Tables.Add(dtImpHtu)
            ' The table becomes visible as HtuImp only here, after every line has been read.
            ' DataImportHtu reads it only after a 0 result.
            iRtn = 0

        Catch ex As Exception
            ' Any exception, such as a failed conversion not caught by the checks, returns -255
            ' with this method's name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name
        End Try

        ' 0 means the read finished, even if line errors were collected. DataImportHtu checks
        ' m_ImpErrLst for those.
        Return iRtn
    End Function

    ''' <summary>
    ''' m_ds_ImpHtuよりデータを取込む
    ''' </summary>
    ''' <param name="PI_frmSyori"></param>
    ''' <param name="PO_sLineArray">インポートファイル（1件）</param>
    ''' <param name="PI_IsIncludeHeader">ヘッダー取込有:True</param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>エラーがあった場合はm_ImpErrorLstに追加される</remarks>
    Private Function MakeHtuLst(ByRef PI_frmSyori As FRM_COM09_001, _
                                     ByRef PO_sLineArray() As String, _
                                     ByVal PI_IsIncludeHeader As Boolean, _
                                     ByRef PO_ErrMsg As String) As Integer

        ' -255 stays unless every row is visited (0) or a cancel sets 100.
        Dim iRtn As Integer = -255
        Dim iResult As Integer
        Dim i As Integer
        ' One header structure is reused for every order. SetHtuStructForAdd reinitializes it at
        ' each new key.
        Dim udtHdStruct As New CLS_D21_Htu.gtypHtuHd
        Dim udtBdStruct As New CLS_D21_Htu.gtypHtuBd
        ' Key of the last order that was built. It decides whether a row starts a new order.
        Dim stPreImp_Key As String = ""
        ' Next line number within the current order, reset to 1 for each order.
        Dim intRowNo As Integer = 1
        ' Sorted copy of the import table. Every index in the loops below refers to this copy.
        Dim dtSoto As New DataTable
        ' Set when any body line of the current order fails a calculation. The whole order is then
        ' skipped.
        Dim blnHtuError As Boolean = False

        Try
            ' The order list starts empty, so only orders built in this call are inserted.
            m_HtuHdLst.Clear()
            PO_ErrMsg = ""

            ' Rows sorted ascending by IMP_KEY, so all lines of one order sit next to each other
            ' in dtSoto.
            Dim drs_ImpKey() As DataRow
            Dim strImpKey As String = ""

            'データセット内には作成された順番に並んでいるが、外発の場合は
            'テキストに書き込んだ後に並び変える必要がある為
            drs_ImpKey = m_ds_ImpHtu.Tables("HtuImp").Select(Nothing, "IMP_KEY ASC ")

            '============================================================
            ' 対象件数の取得
            '============================================================
            strImpKey = ""
            ' Clone copies only the schema. ImportRow then copies the rows in key order, so the
            ' index i below follows that sort.
            dtSoto = m_ds_ImpHtu.Tables("HtuImp").Clone

            ' Each row is copied into dtSoto in sorted order while the distinct keys are counted.
            For Each drImp As DataRow In drs_ImpKey
                'データ取込カウント
                dtSoto.ImportRow(drImp)

                ' A key that differs from the previous row's key starts a new order.
                If strImpKey <> drImp.Item("IMP_KEY").ToString Then
                    ' ReadCnt counts distinct order keys, including orders later skipped for
                    ' errors. For example, the keys A, A, B give 2.
                    m_SyoriCnt.ReadCnt += 1
                    ' The key is remembered so the following rows of the same order are not
                    ' counted again.
                    strImpKey = drImp.Item("IMP_KEY").ToString
                End If
            Next


            'プログレスバー進捗
            PI_frmSyori.ShowProgress(1, 0, dtSoto.Rows.Count)

            ''データセット内を見ながらデータリスト作成
            For i = 0 To dtSoto.Rows.Count - 1

                ' For a skipped order, stPreImp_Key is not updated, so each row of that order
                ' enters this branch again. Each of its lines is then added to the unprocessed
                ' list on its own.
                If dtSoto.Rows(i).Item("IMP_KEY").ToString <> stPreImp_Key Then
                    '伝票の変わり目

                    'エラーありの伝票に突き当たった場合は読み飛ばす
                    For k = 0 To m_ImpDataErrLst_Den.Count - 1
                        ' A row whose key was marked bad during the read sends that row to the
                        ' unprocessed list and skips it.
                        If dtSoto.Rows(i).Item("IMP_KEY").ToString = m_ImpDataErrLst_Den(k).Imp_Key Then
                            'エラーあり
                            'エラーログ作成用に追加する
                            If PI_IsIncludeHeader = True AndAlso m_ImpDataErrLst.Count = 0 Then
                                '項目出力は1回だけ（最初のエラー発生時に出力する）
                                AddToImpErrLst(m_ImpDataErrLst, 1, PO_sLineArray(0).ToString)
                            End If
                            AddToImpErrLst(m_ImpDataErrLst, _
                                            CInt(dtSoto.Rows(i).Item("RowIdxInTxtFile")), _
                                            PO_sLineArray(CInt(dtSoto.Rows(i).Item("RowIdxInTxtFile")) - 1).ToString)

                            'エラーありだった為、次へ
                            GoTo NextLoop
                        End If
                    Next

                    ' In all-or-nothing mode, no further orders are built once any line has gone
                    ' to the unprocessed list.
                    If m_ImpDataErrLst.Count > 0 AndAlso m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                        ' After the first unprocessed line, no further orders are built. Their
                        ' rows only update the progress bar.
                        GoTo NextLoop
                    End If

                    'Body情報以外の構造体作成
                    iResult = SetHtuStructForAdd(dtSoto.Rows(i), udtHdStruct, PO_ErrMsg)
                    ' Building the header fails only on an exception. That aborts MakeHtuLst with
                    ' -255.
                    If iResult <> 0 Then
                        Exit Try
                    End If

                    '前回の伝票No保持
                    stPreImp_Key = dtSoto.Rows(i).Item("IMP_KEY").ToString

                    '行番号初期化
                    intRowNo = 1
                    ' Reset for every order, so an error in one order never skips the next.
                    blnHtuError = False
                    ' Holds the rows of the current order. They are read from the sorted copy, not
                    ' from the original table.
                    Dim dr As DataRow()
                    ' The key is kept so the filter below selects exactly the current order's
                    ' rows.
                    Dim strSaveJuDen As String = dtSoto.Rows(i).Item("IMP_KEY").ToString
                    ' All rows of this order are collected again here. Lines are numbered from 1
                    ' in the order Select returns them.
                    dr = dtSoto.Select("IMP_KEY = '" & strSaveJuDen & "'", "")

                    ' intRowNo numbers the lines in the order the filter returns them. HMEI_SEQ
                    ' and LINE_NO both take that number.
                    For intHd = 0 To dr.Length - 1
                        ' Memo lines (090) take the memo builder, which sets no amounts. Every
                        ' other order type takes the full calculation.
                        Select Case dr(intHd).Item("DENKU_CD").ToString.Trim
                            Case "090"      '　摘要 090
                                ' The memo builder returns 0 or, on an exception, -255. It never
                                ' returns -50.
                                iResult = SetHtuBdStructForAdd_Tekiyou(dr(intHd), udtHdStruct, udtBdStruct, intRowNo, PO_ErrMsg)
                            Case Else
                                'Body情報以外の構造体作成
                                iResult = SetHtuBdStructForAdd(dr(intHd), udtHdStruct, udtBdStruct, intRowNo, PO_ErrMsg)
                        End Select
                        'バリエーションチェックエラーが発生した
                        If iResult = -50 Then
                            ' A -50 marks the order as bad, but the remaining lines are still
                            ' built so each of their calculation errors is logged too.
                            blnHtuError = True
                        ElseIf iResult <> 0 Then
                            ' Any result other than 0 or -50 is an exception inside the builder
                            ' and aborts MakeHtuLst.
                            Exit Try
                        End If

                        'ヘッダーの構造体にボディ追加
                        udtHdStruct.Bd.Add(udtBdStruct)

                        ' After the loop, intRowNo is the line count plus 1. Example: 3 lines
                        ' leave it at 4, which UpdateHtuStruct uses as the first tax line's
                        ' HMEI_SEQ.
                        intRowNo = intRowNo + 1
                    Next


                    '内消費税、税抜金額の整合性チェック等、伝票としてのチェックがOKだった場合ヘッダー及びボディ総額を構造体にセット
                    iResult = UpdateHtuStruct(udtHdStruct, _
                                           g_SirskLst(CInt(dtSoto.Rows(i).Item("SirskLstIdx"))).SirskMst, intRowNo, PO_ErrMsg)
                    ' Totals and tax lines are built even for an order marked bad. The error check
                    ' below only decides whether the order is kept.
                    If iResult <> 0 Then
                        Exit Try
                    End If

                    ' A bad order's lines are all copied to the unprocessed list, and the order is
                    ' not added to m_HtuHdLst.
                    If blnHtuError = True Then
                        'エラーを含む伝票の場合

                        For k = 0 To dtSoto.Rows.Count - 1
                            ' Every row in dtSoto with this order's key is found, so each of its
                            ' lines appears once in the unprocessed list.
                            If dtSoto.Rows(k).Item("IMP_KEY").ToString = stPreImp_Key Then
                                'エラーログ作成用に追加する
                                If PI_IsIncludeHeader = True AndAlso m_ImpDataErrLst.Count = 0 Then
                                    '項目出力は1回だけ（最初のエラー発生時に出力する）
                                    AddToImpErrLst(m_ImpDataErrLst, 1, PO_sLineArray(0).ToString)
                                End If
                                AddToImpErrLst(m_ImpDataErrLst, _
                                                CInt(dtSoto.Rows(k).Item("RowIdxInTxtFile")), _
                                                PO_sLineArray(CInt(dtSoto.Rows(k).Item("RowIdxInTxtFile")) - 1).ToString)
                            End If
                        Next

                        ' In both modes the bad order ends here. The all-or-nothing case also
                        ' stops later orders through the check at the top of the loop.
                        If m_ImpDataErrLst.Count > 0 AndAlso m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                            GoTo NextLoop
                        End If
                        ' The bad order is skipped, and its built structure is replaced when the
                        ' next order's header is set.
                        GoTo NextLoop
                    End If

                    '出力リストに追加
                    m_HtuHdLst.Add(udtHdStruct)
                End If

' Every row reaches this label, including rows of skipped orders and rows after the first line of
' an order that was already built.
NextLoop:


                'プログレスバー進捗
                PI_frmSyori.ShowProgress(1, i + 1, dtSoto.Rows.Count)
                ' DoEvents lets the progress form process its cancel button between rows.
                Application.DoEvents()

                'キャンセルボタン押下チェック
                If PI_frmSyori.CancelClicked = True Then
                    ' On cancel, 100 is returned. Orders already in m_HtuHdLst are never inserted,
                    ' because DataImportHtu stops on 100.
                    iRtn = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            ' 0 means every row was visited. Skipped orders show only as entries in m_ImpErrLst
            ' and m_ImpDataErrLst.
            iRtn = 0

        Catch ex As Exception
            ' Any exception, such as a master index out of range, returns -255 with this method's
            ' name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name
        End Try

        ' Returns 0, 100 or -255. DataImportHtu decides from m_ImpErrLst whether any orders were
        ' skipped.
        Return iRtn
    End Function

    ''' <summary>
    ''' 発注データHD構造体セット
    ''' </summary>
    ''' <param name="PI_ImpData"></param>
    ''' <param name="PO_HdStruct"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetHtuStructForAdd(ByVal PI_ImpData As DataRow, _
                                           ByRef PO_HdStruct As CLS_D21_Htu.gtypHtuHd, _
                                           ByRef PO_ErrMsg As String) As Integer

        ' Any exception, such as CInt on a non-numeric value or a bad index, leaves -255.
        Dim iRtn As Integer = -255

        ' The header is built from the first row of the order, so header fields on the other lines
        ' of that order are not read.
        Try
            ' Cleared so a message from an earlier order does not remain when this call succeeds.
            PO_ErrMsg = ""

            '構造体情報クリア
            PO_HdStruct.Initialize()

            '会社コード
            PO_HdStruct.KAISYA_CD = gstrKaiCd
            'データNO
            '    ⇒ CLS_D21_Htuの初期化処理で設定されている
            '発注番号
            PO_HdStruct.HTU_NO = PI_ImpData.Item("JYU_NO").ToString
            '発注伝票日付
            PO_HdStruct.DEN_YMD = PI_ImpData.Item("DEN_YMD").ToString

            '決済日付
            PO_HdStruct.SETL_YMD = PI_ImpData.Item("SETL_YMD").ToString
            '納期日付
            PO_HdStruct.NOUKI_YMD = PI_ImpData.Item("NOUKI_YMD").ToString
            '地区コード
            PO_HdStruct.TIKU_CD = PI_ImpData.Item("TIKU_CD").ToString

            '発注状態区分
            If m_ChkKoumoku.blnHtuState = True Then
                ' With the item imported, the value from the file is used as it is. CInt throws on
                ' text that is not a number, and the Catch then returns -255.
                PO_HdStruct.HTU_STATE = CInt(PI_ImpData.Item("HTU_STATE"))
            Else
                'デフォルト設定
                PO_HdStruct.HTU_STATE = FKDef.genmHtuState.Htu
            End If

            ' KAKOU_FL follows the same rule: the file value when the item is imported, otherwise
            ' the fixed default.
            If m_ChkKoumoku.blnkakouFl = True Then
                PO_HdStruct.KAKOU_FL = CInt(PI_ImpData.Item("KAKOU_FL"))
            Else
                'デフォルト設定
                PO_HdStruct.KAKOU_FL = FKDef.genmKakouFl.Sir
            End If

            'g_SirskLstを入力されている仕入先CDにより参照し、マスタの内容をセットする
            '仕入先コード（４桁の場合の下２桁）
            PO_HdStruct.SIHSK_CD = g_SirskLst(CInt(PI_ImpData.Item("SirskLstIdx"))).SirskMst.SIHSK_CD.Trim
            '仕入先コード（６桁の場合の下４桁）
            PO_HdStruct.SIRSK_CD = PI_ImpData.Item("SIRSK_CD").ToString
            ' Supplier names come from the file when the item is imported. Otherwise they come
            ' from the master at SirskLstIdx, and a negative index gives a blank name.
            If m_ChkKoumoku.blnSirskNm1 = True Then
                PO_HdStruct.SIRSK_NM1 = PI_ImpData.Item("SIRSK_NM1").ToString.Trim
            Else
                If CInt(PI_ImpData.Item("SirskLstIdx")) >= 0 Then
                    PO_HdStruct.SIRSK_NM1 = g_SirskLst(CInt(PI_ImpData.Item("SirskLstIdx"))).SirskMst.NM1.Trim
                Else
                    PO_HdStruct.SIRSK_NM1 = ""
                End If
            End If
            ' The second name follows the same rule as the first.
            If m_ChkKoumoku.blnSirskNm2 = True Then
                PO_HdStruct.SIRSK_NM2 = PI_ImpData.Item("SIRSK_NM2").ToString.Trim
            Else
                If CInt(PI_ImpData.Item("SirskLstIdx")) >= 0 Then
                    PO_HdStruct.SIRSK_NM2 = g_SirskLst(CInt(PI_ImpData.Item("SirskLstIdx"))).SirskMst.NM2.Trim
                Else
                    PO_HdStruct.SIRSK_NM2 = ""
                End If
            End If
            ' GOTANTOU is copied as it is, without trimming, unlike most other text fields here.
            PO_HdStruct.GOTANTOU = PI_ImpData.Item("GOTANTOU").ToString

            ' The cash/credit flag comes from the file when imported, otherwise from the supplier
            ' master. UpdateHtuStruct uses it to choose the tax line's order type.
            If m_ChkKoumoku.blnGenkakeFl = True Then
                PO_HdStruct.GENKAKE_FL = CInt(PI_ImpData.Item("GENKAKE_FL").ToString)
            Else
                'デフォルト設定
                PO_HdStruct.GENKAKE_FL = g_SirskLst(CInt(PI_ImpData.Item("SirskLstIdx"))).SirskMst.GENKAKE_FL
            End If
            ' The tax processing flag always comes from the supplier master, with no import item.
            ' It decides the rounding and tax lines in UpdateHtuStruct.
            PO_HdStruct.TAX_PROC_FL = g_SirskLst(CInt(PI_ImpData.Item("SirskLstIdx"))).SirskMst.TAX_PROC_FL

            '※担当者はg_TanLstを参照し、その内容をセットする
            If m_ChkKoumoku.blnTanCd = True Then
                '取込んだデータに担当者コードがあった場合、それを優先する
                PO_HdStruct.TAN_CD = PI_ImpData.Item("TAN_CD").ToString
                ' When the file gives TAN_CD, TanLstIdx must point at that person. Department and
                ' office come from that entry.
                PO_HdStruct.BUKA_CD = g_TanLst(CInt(PI_ImpData.Item("TanLstIdx"))).TanMst.BUKA_CD.Trim
                ' The office is taken from the same staff entry as the department.
                PO_HdStruct.JIGYOU_CD = g_TanLst(CInt(PI_ImpData.Item("TanLstIdx"))).TanMst.JIGYOU_CD.Trim

            ElseIf gunyINP_TAN_KBN = 0 Then
                '入力担区分が仕入先の場合、仕入先マスタの担当者がデフォルト'
                PO_HdStruct.TAN_CD = g_SirskLst(CInt(PI_ImpData.Item("SirskLstIdx"))).SirskMst.EIG_TNT_CD
                ' When the supplier's sales person is the default, department and office are still
                ' read from the staff entry at TanLstIdx.
                PO_HdStruct.BUKA_CD = g_TanLst(CInt(PI_ImpData.Item("TanLstIdx"))).TanMst.BUKA_CD.Trim
                PO_HdStruct.JIGYOU_CD = g_TanLst(CInt(PI_ImpData.Item("TanLstIdx"))).TanMst.JIGYOU_CD.Trim
            Else
                'ログインユーザーの担当者がデフォルト'
                PO_HdStruct.TAN_CD = gstrInpMan
                ' The login user's own department and office go with the login user as the default
                ' staff.
                PO_HdStruct.BUKA_CD = gstrInpBuka
                PO_HdStruct.JIGYOU_CD = gstrInpJigyou
            End If

            ' Subject and direct-delivery code are always taken from the file and trimmed.
            PO_HdStruct.KENMEI = PI_ImpData.Item("KENMEI").ToString.Trim
            PO_HdStruct.CHOKUSO_CD = PI_ImpData.Item("CHOKUSO_CD").ToString.Trim

            ' Each direct-delivery field comes from the file when its item is imported. Otherwise
            ' it comes from the ship-to master at ChokusoLstIdx, and a negative index gives a
            ' blank.
            If m_ChkKoumoku.blnChokusoNm1 = True Then
                PO_HdStruct.CHOKUSO_NM1 = PI_ImpData.Item("CHOKUSO_NM1").ToString.Trim
            Else
                If CInt(PI_ImpData.Item("ChokusoLstIdx")) >= 0 Then
                    PO_HdStruct.CHOKUSO_NM1 = g_ChokusoLst(CInt(PI_ImpData.Item("ChokusoLstIdx"))).ChokusoMst.CHOKUSO_NM1.Trim
                Else
                    PO_HdStruct.CHOKUSO_NM1 = ""
                End If
            End If
            If m_ChkKoumoku.blnChokusoNm2 = True Then
                PO_HdStruct.CHOKUSO_NM2 = PI_ImpData.Item("CHOKUSO_NM2").ToString.Trim
            Else
                If CInt(PI_ImpData.Item("ChokusoLstIdx")) >= 0 Then
                    PO_HdStruct.CHOKUSO_NM2 = g_ChokusoLst(CInt(PI_ImpData.Item("ChokusoLstIdx"))).ChokusoMst.CHOKUSO_NM2.Trim
                Else
                    PO_HdStruct.CHOKUSO_NM2 = ""
                End If
            End If
            ' Postal code, addresses and phone number follow the same rule as the ship-to names,
            ' each with its own flag.
            If m_ChkKoumoku.blnPostNo = True Then
                PO_HdStruct.POST_NO = PI_ImpData.Item("POST_NO").ToString.Trim
            Else
                If CInt(PI_ImpData.Item("ChokusoLstIdx")) >= 0 Then
                    PO_HdStruct.POST_NO = g_ChokusoLst(CInt(PI_ImpData.Item("ChokusoLstIdx"))).ChokusoMst.POST_NO.Trim
                Else
                    PO_HdStruct.POST_NO = ""
                End If
            End If
            If m_ChkKoumoku.blnAdr1 = True Then
                PO_HdStruct.ADR1 = PI_ImpData.Item("ADR1").ToString.Trim
            Else
                If CInt(PI_ImpData.Item("ChokusoLstIdx")) >= 0 Then
                    PO_HdStruct.ADR1 = g_ChokusoLst(CInt(PI_ImpData.Item("ChokusoLstIdx"))).ChokusoMst.ADR1.Trim
                Else
                    PO_HdStruct.ADR1 = ""
                End If
            End If
            If m_ChkKoumoku.blnAdr2 = True Then
                PO_HdStruct.ADR2 = PI_ImpData.Item("ADR2").ToString.Trim
            Else
                If CInt(PI_ImpData.Item("ChokusoLstIdx")) >= 0 Then
                    PO_HdStruct.ADR2 = g_ChokusoLst(CInt(PI_ImpData.Item("ChokusoLstIdx"))).ChokusoMst.ADR2.Trim
                Else
                    PO_HdStruct.ADR2 = ""
                End If
            End If
            If m_ChkKoumoku.blnTelNo = True Then
                PO_HdStruct.TELNO = PI_ImpData.Item("TELNO").ToString.Trim
            Else
                If CInt(PI_ImpData.Item("ChokusoLstIdx")) >= 0 Then
                    PO_HdStruct.TELNO = g_ChokusoLst(CInt(PI_ImpData.Item("ChokusoLstIdx"))).ChokusoMst.TELNO.Trim
                Else
                    PO_HdStruct.TELNO = ""
                End If
            End If
            ' The memo code always comes from the file. Its names come from the file or from the
            ' memo master at TekiyouLstIdx.
            PO_HdStruct.TEKI_CD = PI_ImpData.Item("TEKI_CD").ToString.Trim
            If m_ChkKoumoku.blnTekiNm1 = True Then
                PO_HdStruct.TEKI_NM1 = PI_ImpData.Item("TEKI_NM1").ToString.Trim
            Else
                If CInt(PI_ImpData.Item("TekiyouLstIdx")) >= 0 Then
                    PO_HdStruct.TEKI_NM1 = g_TekiyouLst(CInt(PI_ImpData.Item("TekiyouLstIdx"))).TekiyouMst.TEKI_NM1.Trim
                Else
                    PO_HdStruct.TEKI_NM1 = ""
                End If
            End If
            If m_ChkKoumoku.blnTekiNm2 = True Then
                PO_HdStruct.TEKI_NM2 = PI_ImpData.Item("TEKI_NM2").ToString.Trim
            Else
                If CInt(PI_ImpData.Item("TekiyouLstIdx")) >= 0 Then
                    PO_HdStruct.TEKI_NM2 = g_TekiyouLst(CInt(PI_ImpData.Item("TekiyouLstIdx"))).TekiyouMst.TEKI_NM2.Trim
                Else
                    PO_HdStruct.TEKI_NM2 = ""
                End If
            End If
            ' MEMO is always taken from the file and trimmed.
            PO_HdStruct.MEMO = PI_ImpData.Item("MEMO").ToString.Trim

            ' New orders start with both flags at 0.
            PO_HdStruct.CHECK_FL = 0
            PO_HdStruct.DENHA_FL = 0

            ' The bulk delete selects on IMPORT_FL = 1, so only orders made here can be
            ' bulk-deleted.
            PO_HdStruct.IMPORT_FL = 1   'インポートなので１

            ' The login user is recorded as the person who entered the order.
            PO_HdStruct.INPMAN = gstrInpMan

            '金額端数処理FL
            PO_HdStruct.KNG_HSU_FL = g_SirskLst(CInt(PI_ImpData.Item("SirskLstIdx"))).SirskMst.KNG_HSU_FL
            '消費税端数処理FL
            PO_HdStruct.TAX_HSU_FL = g_SirskLst(CInt(PI_ImpData.Item("SirskLstIdx"))).SirskMst.TAX_HSU_FL

            ' Marks the header for adding, matching the add instruction set on every body line.
            PO_HdStruct.KousinSiji = CLS_D21_Htu.enmKouSiji.Add

            ' 0 is reached only when every field was set without an exception.
            iRtn = 0

        Catch ex As Exception
            ' The message names this method, so a conversion failure on a header field can be told
            ' apart from one on a body line.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name
        End Try

        ' Returns 0 or -255. A header has no -50 case.
        Return iRtn
    End Function

    ''' <summary>
    ''' 発注データBD構造体セット
    ''' ※品目はg_HinLstを参照し、その内容をセットする
    ''' </summary>
    ''' <param name="PO_ImpData"></param>
    ''' <param name="PO_HdStruct"></param>
    ''' <param name="PO_BdStruct"></param>
    ''' <param name="PI_BodySeq"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetHtuBdStructForAdd(ByRef PO_ImpData As DataRow, _
                                         ByRef PO_HdStruct As CLS_D21_Htu.gtypHtuHd, _
                                         ByRef PO_BdStruct As CLS_D21_Htu.gtypHtuBd, _
                                         ByVal PI_BodySeq As Integer, _
                                         ByRef PO_ErrMsg As String) As Integer

        ' -255 stays on an exception. Otherwise the result is 0 or -50, depending on blnCalcErr.
        Dim iRtn As Integer = -255
        ' Date used for the tax rate lookup: the line's delivery date, or the header's order date.
        Dim wrk_strDate As String = ""
        ' Set by any failed calculation. The fields are still filled, so every failure of the line
        ' is logged.
        Dim blnCalcErr As Boolean = False

        Try
            ' Cleared so the message of an earlier line does not remain when this line succeeds.
            PO_ErrMsg = ""

            '構造体情報クリア
            PO_BdStruct.Initialize()

            '削除チェック
            PO_BdStruct.DelChk = False

            '通番
            PO_BdStruct.HMEI_SEQ = PI_BodySeq
            '行番号
            PO_BdStruct.LINE_NO = PI_BodySeq

            ' 電区コード
            PO_BdStruct.DENKU_CD = PO_ImpData.Item("DENKU_CD").ToString.Trim

            ' 入荷FL
            PO_BdStruct.NYUUKA_FL = FKDef.genmNyuukaFl.Mi

            ' 寸法１
            If m_ChkKoumoku.blnSunPou1 = True Then
                ' Each dimension comes from the file when its item is imported, otherwise from the
                ' product master at HinLstIdx. The weight and length calculations below use these
                ' values.
                PO_BdStruct.SUNPOU_1 = CDec(PO_ImpData.Item("SUNPOU_1"))
            Else
                PO_BdStruct.SUNPOU_1 = g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.SUNPOU_1
            End If
            ' 寸法２
            If m_ChkKoumoku.blnSunPou2 = True Then
                PO_BdStruct.SUNPOU_2 = CDec(PO_ImpData.Item("SUNPOU_2"))
            Else
                PO_BdStruct.SUNPOU_2 = g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.SUNPOU_2
            End If
            ' 寸法３
            If m_ChkKoumoku.blnSunPou3 = True Then
                PO_BdStruct.SUNPOU_3 = CDec(PO_ImpData.Item("SUNPOU_3"))
            Else
                PO_BdStruct.SUNPOU_3 = g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.SUNPOU_3
            End If
            ' 寸法４
            If m_ChkKoumoku.blnSunPou4 = True Then
                PO_BdStruct.SUNPOU_4 = CDec(PO_ImpData.Item("SUNPOU_4"))
            Else
                PO_BdStruct.SUNPOU_4 = g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.SUNPOU_4
            End If

            ' 控除１＋
            If m_ChkKoumoku.blnKousa1P = True Then
                ' Unlike the dimensions, these values have no master fallback. A value that is not
                ' imported is 0.
                PO_BdStruct.KOUSA_1_P = CDec(PO_ImpData.Item("KOUSA_1_P"))
            Else
                PO_BdStruct.KOUSA_1_P = 0
            End If
            ' 控除１ー
            If m_ChkKoumoku.blnKousa1N = True Then
                PO_BdStruct.KOUSA_1_N = CDec(PO_ImpData.Item("KOUSA_1_N"))
            Else
                PO_BdStruct.KOUSA_1_N = 0
            End If
            ' 控除２＋
            If m_ChkKoumoku.blnKousa2P = True Then
                PO_BdStruct.KOUSA_2_P = CDec(PO_ImpData.Item("KOUSA_2_P"))
            Else
                PO_BdStruct.KOUSA_2_P = 0
            End If
            '控除２ー
            If m_ChkKoumoku.blnKousa2N = True Then
                PO_BdStruct.KOUSA_2_N = CDec(PO_ImpData.Item("KOUSA_2_N"))
            Else
                PO_BdStruct.KOUSA_2_N = 0
            End If
            ' 控除３＋
            If m_ChkKoumoku.blnKousa3P = True Then
                PO_BdStruct.KOUSA_3_P = CDec(PO_ImpData.Item("KOUSA_3_P"))
            Else
                PO_BdStruct.KOUSA_3_P = 0
            End If
            ' 控除３ー
            If m_ChkKoumoku.blnKousa3N = True Then
                PO_BdStruct.KOUSA_3_N = CDec(PO_ImpData.Item("KOUSA_3_N"))
            Else
                PO_BdStruct.KOUSA_3_N = 0
            End If
            ' 控除４＋
            If m_ChkKoumoku.blnKousa4P = True Then
                PO_BdStruct.KOUSA_4_P = CDec(PO_ImpData.Item("KOUSA_4_P"))
            Else
                PO_BdStruct.KOUSA_4_P = 0
            End If
            ' 控除４ー
            If m_ChkKoumoku.blnKousa4N = True Then
                PO_BdStruct.KOUSA_4_N = CDec(PO_ImpData.Item("KOUSA_4_N"))
            Else
                PO_BdStruct.KOUSA_4_N = 0
            End If

            ' 倉庫コード
            Select Case PO_BdStruct.DENKU_CD
                ' Warehouse is always blank for 013, 023 and 090, even when the file gives one.
                Case "013", "023", "090"    '' 013:返品引取（配送）　023:返品引取（配送）'' 摘要 090 は倉庫設定があっても論理的に入れることができないようにする
                    ' Example: a 013 line with warehouse code "01" in the file is stored with a
                    ' blank warehouse.
                    PO_BdStruct.SOUKO_CD = ""
                Case Else
                    ' Every other order type keeps the trimmed warehouse code from the file.
                    PO_BdStruct.SOUKO_CD = PO_ImpData.Item("SOUKO_CD").ToString.Trim
            End Select

            ' 品CD
            PO_BdStruct.HIN_CD = PO_ImpData.Item("HIN_CD").ToString.Trim
            ' 品名
            If m_ChkKoumoku.blnHinNm1 = True Then
                ' Names from the file are kept as read, while master names are trimmed.
                PO_BdStruct.HIN_NM1 = PO_ImpData.Item("HIN_NM1").ToString
            Else
                PO_BdStruct.HIN_NM1 = g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.NM1.Trim
            End If
            ' 規格
            If m_ChkKoumoku.blnKikaku = True Then
                ' KIKAKU from the file is also untrimmed. The master fallback uses the product's
                ' second name.
                PO_BdStruct.KIKAKU = PO_ImpData.Item("KIKAKU").ToString
            Else
                PO_BdStruct.KIKAKU = g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.NM2.Trim
            End If
            ' 品種区分
            If m_ChkKoumoku.blnHinSyuCd = True Then
                ' Product kind comes from the file when imported, otherwise from the master's
                ' order-side kind code.
                PO_BdStruct.HIN_SYU_CD = PO_ImpData.Item("HIN_SYU_CD").ToString
            Else
                ' The master fallback uses the order-side field, matching the tax item kind stored
                ' in DataImportHtu.
                PO_BdStruct.HIN_SYU_CD = g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.HIN_SYU_CD_HTU.Trim
            End If
            ' 納期日
            Select Case PO_BdStruct.DENKU_CD
                ' Delivery date is always blank for these codes. The tax rate below then falls
                ' back to the order date.
                Case "012", "022", "013", "023", "090"    '移動除外 摘要 090 も日付入ってこない
                    ' A blank line date makes the rate lookup below use the header's order date.
                    PO_BdStruct.NOUKI_YMD = ""
                Case Else
                    ' The line's own date is used when imported. Otherwise the header's delivery
                    ' date is used.
                    If m_ChkKoumoku.blnMeiNouki = True Then
                        PO_BdStruct.NOUKI_YMD = PO_ImpData.Item("MEI_NOUKI_YMD").ToString
                    Else
                        PO_BdStruct.NOUKI_YMD = PO_HdStruct.NOUKI_YMD
                    End If
            End Select
            ' 課税区分(消費税コード)
            If m_ChkKoumoku.blnHinSyuCd = True Then
                ' Whether the tax code comes from the file is decided by blnHinSyuCd, the same
                ' flag used for product kind above.
                PO_BdStruct.KAZEI_CD = PO_ImpData.Item("KAZEI_CD").ToString
            Else
                ' The master fallback is the product's purchase-side tax code.
                PO_BdStruct.KAZEI_CD = g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.KAZEI_SIRCD.Trim
            End If
            ' 消費税率
            If PO_BdStruct.NOUKI_YMD <> "" Then
                '納期日指定がある
                wrk_strDate = PO_BdStruct.NOUKI_YMD
            Else
                '納期日指定がない
                wrk_strDate = PO_HdStruct.DEN_YMD
            End If
            ' The rate is looked up in g_KazeiAll with the tax code and the chosen date. Example:
            ' a line with a blank NOUKI_YMD passes the header's DEN_YMD.
            PO_BdStruct.ZEIRIT = FK14_GetZeirit(g_KazeiAll, _
                                                        PO_BdStruct.KAZEI_CD, _
                                                        wrk_strDate)
            ' 元建単価区分
            If m_ChkKoumoku.blnGTankaKbn = True Then
                ' The price basis decides below whether the quantity is the weight or the count.
                PO_BdStruct.G_TANKA_KBN = PO_ImpData.Item("G_TANKA_KBN").ToString.Trim
            Else
                PO_BdStruct.G_TANKA_KBN = g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.G_TANKA_KBN.Trim
            End If
            ' 数量単位区分
            If m_ChkKoumoku.blnSurTaniNm = True Then
                ' The unit name comes from the file or from the product master.
                PO_BdStruct.SUR_TANI_NM = PO_ImpData.Item("SUR_TANI_NM").ToString.Trim
            Else
                PO_BdStruct.SUR_TANI_NM = g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.SUR_TANI_NM.Trim
            End If
            ' 単位重量
            If m_ChkKoumoku.blnTaniJur = True Then
                ' A unit weight from the file is used as it is. Otherwise it is calculated from
                ' the dimensions, specific gravity and unit mass in the master.
                PO_BdStruct.TANI_JUR = CDec(PO_ImpData.Item("TANI_JUR"))
            Else
                ' A failed calculation is logged, and the line is returned with -50 so that its
                ' order is skipped. The extra m_ImpErrLst entry is what makes DataImportHtu report -50.
                If AutoCalc_TaniJur(PO_BdStruct.SUNPOU_1, _
                                    PO_BdStruct.SUNPOU_2, _
                                    PO_BdStruct.SUNPOU_3, _
                                    PO_BdStruct.SUNPOU_4, _
                                    g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.HIJYU, _
                                    g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.METUKE, _
                                    g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.JUR_KEI_FL, _
                                    PO_BdStruct.TANI_JUR, PO_ErrMsg) <> 0 Then
                    'エラーログ作成用に追加する
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("RowIdxInTxtFile")), PO_ErrMsg)
                    ' The line is marked but not stopped, so the later fields are still calculated
                    ' and their errors logged.
                    blnCalcErr = True
                End If
            End If
            ' 入数
            PO_BdStruct.INSU = CDec(PO_ImpData.Item("INSU"))
            ' 納長
            If m_ChkKoumoku.blnNobeNagasa = True Then
                ' The file's NOBE_NAGASA column fills HTU_NAGASA. Otherwise the length is
                ' calculated from SUNPOU_4 and INSU.
                PO_BdStruct.HTU_NAGASA = CDec(PO_ImpData.Item("NOBE_NAGASA"))
            Else
                If AutoCalc_NobeNagasa(PO_BdStruct.SUNPOU_4, _
                                        PO_BdStruct.INSU, _
                                        PO_BdStruct.HTU_NAGASA, _
                                        PO_ErrMsg) <> 0 Then
                    'エラーログ作成用に追加する
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("RowIdxInTxtFile")), PO_ErrMsg)
                    ' Same handling as the unit weight: log the line, mark it, and go on.
                    blnCalcErr = True
                End If
            End If
            ' 重量
            If m_ChkKoumoku.blnJur = True Then
                ' When calculated, the weight uses TANI_JUR from above, so the unit weight must be
                ' set before this step.
                PO_BdStruct.JUR = CDec(PO_ImpData.Item("JUR"))
            Else
                If AutoCalc_Jur(g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.JUR_KEI_FL, _
                                PO_BdStruct.TANI_JUR, _
                                PO_BdStruct.SUNPOU_4, _
                                PO_BdStruct.INSU, _
                                g_HinLst(CInt(PO_ImpData.Item("HinLstIdx"))).HinMst.JUR_HSU_FL, _
                                PO_BdStruct.JUR, PO_ErrMsg) <> 0 Then
                    'エラーログ作成用に追加する
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("RowIdxInTxtFile")), PO_ErrMsg)
                    ' A weight failure also makes KIN unreliable for basis "K", which is
                    ' calculated next from JUR.
                    blnCalcErr = True
                End If
            End If
            ' 単価
            PO_BdStruct.TANKA = CDec(PO_ImpData.Item("TANKA"))

            ' 数量()
            If PO_BdStruct.G_TANKA_KBN = "K" Then
                ' Example: with basis "K", JUR 12.5 and INSU 3, SUR becomes 12.5. With any other
                ' basis it would be 3.
                PO_BdStruct.SUR = PO_BdStruct.JUR   '重量
            Else
                ' Every basis other than "K", including blank, uses the count as the quantity.
                PO_BdStruct.SUR = PO_BdStruct.INSU  '入数
            End If

            ' 金額(税抜)
            If m_ChkKoumoku.blnKin = True Then
                ' An imported amount is taken as it is. Otherwise AutoCalc_Kin works it out from
                ' basis, count or weight, price and the supplier's rounding flag.
                PO_BdStruct.KIN = CDec(PO_ImpData.Item("KIN"))
            Else
                If AutoCalc_Kin(PO_BdStruct.G_TANKA_KBN, _
                                PO_BdStruct.INSU, _
                                PO_BdStruct.JUR, _
                                PO_BdStruct.TANKA, _
                                PO_HdStruct.KNG_HSU_FL, _
                                PO_BdStruct.KIN, _
                                PO_ErrMsg) <> 0 Then
                    'エラーログ作成用に追加する
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("RowIdxInTxtFile")), PO_ErrMsg)
                    ' The amount is logged on failure. The line tax below still runs, using
                    ' whatever KIN holds.
                    blnCalcErr = True
                End If
            End If

            '明細の消費税計算
            If AutoCalc_LineZei(PO_BdStruct.KIN, _
                                PO_HdStruct.TAX_PROC_FL, _
                                PO_HdStruct.TAX_HSU_FL, _
                                PO_BdStruct.ZEIRIT, _
                                PO_BdStruct.ZEIOFF, _
                                PO_BdStruct.ZEI, _
                                PO_ErrMsg) <> 0 Then
                'エラーログ作成用に追加する
                AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData.Item("RowIdxInTxtFile")), PO_ErrMsg)
                ' Line tax is calculated from KIN, the rate and the supplier's tax flags.
                ' UpdateHtuStruct later groups ZEIOFF and ZEI by tax code and rate.
                blnCalcErr = True
            End If

            ' 一括消費税

            PO_BdStruct.IKKATUZEI = 0

            ' 備考
            PO_BdStruct.BIKOU = PO_ImpData.Item("BIKOU").ToString.Trim
            '確認チェック
            PO_BdStruct.CHECK_MK = CInt(PO_ImpData.Item("CHECK_MK"))
            '直送マーク
            PO_BdStruct.CHOKUSO_FL = CInt(PO_ImpData.Item("CHOKUSO_FL"))

            ' The login user is recorded on each line as well as on the header.
            PO_BdStruct.INPMAN = gstrInpMan

            ' Marks the line for adding. UpdateHtuStruct gives its tax lines the same instruction.
            PO_BdStruct.KousinSiji = CLS_D21_Htu.enmKouSiji.Add

            ' -50 tells MakeHtuLst to skip the whole order. The errors are already in m_ImpErrLst.
            iRtn = If(blnCalcErr, -50, 0)

        Catch ex As Exception
            ' The message names this method, so a failure on a body line can be told apart from
            ' one on the header.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name
        End Try

        ' Returns 0, -50 or -255.
        Return iRtn
    End Function

    ''' <summary>
    ''' 発注データBD構造体セット（摘要用）
    ''' </summary>
    ''' <param name="PO_ImpData"></param>
    ''' <param name="PO_HdStruct"></param>
    ''' <param name="PO_BdStruct"></param>
    ''' <param name="PI_BodySeq"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetHtuBdStructForAdd_Tekiyou(ByRef PO_ImpData As DataRow, _
            ByRef PO_HdStruct As CLS_D21_Htu.gtypHtuHd, _
            ByRef PO_BdStruct As CLS_D21_Htu.gtypHtuBd, _
            ByVal PI_BodySeq As Integer, _
            ByRef PO_ErrMsg As String) As Integer

        ' -255 stays only if an exception occurs, for example when CInt fails on CHECK_MK or
        ' CHOKUSO_FL.
        Dim iRtn As Integer = -255

        Try
            ' A memo line keeps only its text, note and flags from the file. Every code, dimension
            ' and amount is set to blank or zero.
            PO_ErrMsg = ""

            ' 構造体情報クリア
            PO_BdStruct.Initialize()

            ' 削除チェック
            PO_BdStruct.DelChk = False

            ' 通番
            PO_BdStruct.HMEI_SEQ = PI_BodySeq
            ' 行番号
            PO_BdStruct.LINE_NO = PI_BodySeq

            '　摘要 090
            ' 電区コード
            PO_BdStruct.DENKU_CD = PO_ImpData.Item("DENKU_CD").ToString.Trim

            ' 入荷FL
            PO_BdStruct.NYUUKA_FL = FKDef.genmNyuukaFl.Mi

            ' 寸法１
            PO_BdStruct.SUNPOU_1 = 0
            ' 寸法２
            PO_BdStruct.SUNPOU_2 = 0
            ' 寸法３
            PO_BdStruct.SUNPOU_3 = 0
            ' 寸法４
            PO_BdStruct.SUNPOU_4 = 0

            ' 控除１＋
            PO_BdStruct.KOUSA_1_P = 0
            ' 控除１ー
            PO_BdStruct.KOUSA_1_N = 0
            ' 控除２＋
            PO_BdStruct.KOUSA_2_P = 0
            '控除２ー
            PO_BdStruct.KOUSA_2_N = 0
            ' 控除３＋
            PO_BdStruct.KOUSA_3_P = 0
            ' 控除３ー
            PO_BdStruct.KOUSA_3_N = 0
            ' 控除４＋
            PO_BdStruct.KOUSA_4_P = 0
            ' 控除４ー
            PO_BdStruct.KOUSA_4_N = 0

            ' 倉庫コード
            PO_BdStruct.SOUKO_CD = ""

            ' 品CD
            PO_BdStruct.HIN_CD = ""
            ' 品名
            PO_BdStruct.HIN_NM1 = PO_ImpData.Item("HIN_NM1").ToString
            ' 規格
            PO_BdStruct.KIKAKU = PO_ImpData.Item("KIKAKU").ToString
            ' 品種区分
            PO_BdStruct.HIN_SYU_CD = ""
            ' 納期日
            PO_BdStruct.NOUKI_YMD = ""

            ' 課税区分(消費税コード)
            PO_BdStruct.KAZEI_CD = ""
            ' A zero rate with zero amounts means memo lines add nothing to any tax total and get
            ' no tax line.
            PO_BdStruct.ZEIRIT = 0


            ' 元建単価区分
            PO_BdStruct.G_TANKA_KBN = ""
            ' 数量単位区分
            PO_BdStruct.SUR_TANI_NM = ""
            ' 単位重量
            PO_BdStruct.TANI_JUR = 0

            ' 入数
            PO_BdStruct.INSU = 0
            ' 納長
            PO_BdStruct.HTU_NAGASA = 0

            ' 重量
            PO_BdStruct.JUR = 0

            ' 単価
            PO_BdStruct.TANKA = 0

            ' 数量()
            PO_BdStruct.SUR = 0

            ' 金額(税抜)
            PO_BdStruct.KIN = 0

            '消費税額
            PO_BdStruct.ZEIOFF = 0
            ' Zero tax amounts keep memo lines out of the totals that AddToTotalByZeirit builds.
            PO_BdStruct.ZEI = 0

            ' 一括消費税
            PO_BdStruct.IKKATUZEI = 0

            ' 備考
            PO_BdStruct.BIKOU = PO_ImpData.Item("BIKOU").ToString.Trim
            '確認チェック
            PO_BdStruct.CHECK_MK = CInt(PO_ImpData.Item("CHECK_MK"))
            '直送マーク
            PO_BdStruct.CHOKUSO_FL = CInt(PO_ImpData.Item("CHOKUSO_FL"))

            ' Memo lines carry the login user like other lines.
            PO_BdStruct.INPMAN = gstrInpMan

            ' Memo lines are added like every other body line.
            PO_BdStruct.KousinSiji = CLS_D21_Htu.enmKouSiji.Add

            ' A memo line cannot return -50, so it never marks its order as bad.
            iRtn = 0

        Catch ex As Exception
            ' Catch is reached only on a conversion failure in the copied flags.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name
        End Try

        ' Returns 0 or -255.
        Return iRtn
    End Function

    ''' <summary>
    ''' ヘッダー情報の更新（ボディ情報からの集計及び端数処理）
    ''' </summary>
    ''' <param name="PO_HdStruct"></param>
    ''' <param name="PI_Sirsk"></param>
    ''' <param name="PI_MaxBodySeq"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function UpdateHtuStruct(ByRef PO_HdStruct As CLS_D21_Htu.gtypHtuHd, _
                                          ByVal PI_Sirsk As CLS_M42_Sirsk.gtypSirsk, _
                                          ByVal PI_MaxBodySeq As Integer, _
                                          ByRef PO_ErrMsg As String) As Integer

        ' -255 stays if grouping, rounding or an exception fails. Otherwise 0 is returned after
        ' the tax lines are added.
        Dim iRtn As Integer = -255
        ' Working copy of one body line. It is read from the list, changed, and stored back.
        Dim udtBodyStruct As New CLS_D21_Htu.gtypHtuBd
        ' Set only for the three tax modes that round per order. It enables the remainder pass
        ' below.
        Dim blnTaxProc As Boolean = False
        ' Order type given to the tax lines, chosen below from the cash/credit flag.
        Dim strZeiKmk As String = ""
        ' Tax lines take LINE_NO from gunyTAX_LAST_LINE_NO upward, apart from the 1..n numbering
        ' of the order lines. HMEI_SEQ still continues from the last order line.
        Dim intLineNo As Integer = FK01.gunyTAX_LAST_LINE_NO

        Try
            ' Cleared so a message from an earlier order does not remain when this order succeeds.
            PO_ErrMsg = ""

            'typTotalByZeirit構造体".HasuuZei、.IkkatuZeiを初期化と、Total集計（端数処理用)
            g_TotalByZeirit = New List(Of typTotalByZeirit)
            ' g_TotalByZeirit is rebuilt for every order, so totals never mix orders.
            For N As Integer = 0 To PO_HdStruct.Bd.Count - 1
                udtBodyStruct = PO_HdStruct.Bd(N)
                ' Each line is added to the group for its tax code and rate. Memo lines join a
                ' zero-rate group.
                If AddToTotalByZeirit(udtBodyStruct.KAZEI_CD, _
                                        "", _
                                        udtBodyStruct.ZEIRIT, _
                                        udtBodyStruct.KIN, _
                                        udtBodyStruct.ZEIOFF, _
                                        udtBodyStruct.ZEI, _
                                        False, _
                                        "", _
                                        PO_ErrMsg) <> 0 Then
                    ' A grouping failure leaves -255 and the message from AddToTotalByZeirit.
                    Exit Try
                End If
            Next

            ' Any other TAX_PROC_FL value skips the per-order rounding, and the line taxes stay as
            ' calculated.
            Select Case PO_HdStruct.TAX_PROC_FL
                ' Inclusive tax rounded per order. AutoCalcDenpyoZei leaves each group's rounding
                ' remainder in HasuuZei.
                Case FKDef.genmTaxProcFl.DenUti             '内税(伝票単位で端数処理)の場合、
                    'typTotalByZeirit構造体の.HasuuZeiに端数処理を行う対象の消費税が格納される
                    If AutoCalcDenpyoZei(PO_HdStruct.TAX_PROC_FL, _
                                             PO_HdStruct.TAX_HSU_FL, _
                                             PO_ErrMsg, _
                                             False) <> 0 Then
                        Exit Try
                    End If
                    ' Enables the remainder pass below for inclusive tax.
                    blnTaxProc = True

                ' Both exclusive modes also get their remainders through AutoCalcDenpyoZei before
                ' the tax lines are built.
                Case FKDef.genmTaxProcFl.DenSoto, _
                     FKDef.genmTaxProcFl.DenMeisaiSoto
                    'typTotalByZeirit構造体の.HasuuZeiに端数処理を行う対象の消費税が格納される
                    If AutoCalcDenpyoZei(PO_HdStruct.TAX_PROC_FL, _
                                             PO_HdStruct.TAX_HSU_FL, _
                                             PO_ErrMsg, _
                                             False) <> 0 Then
                        Exit Try
                    End If
                    ' Enables the remainder pass below for exclusive tax.
                    blnTaxProc = True
            End Select


            '消費税額と発注明細は別々に端数処理が行われる為
            'その為、端数処理を行う場合にはtypTotalByZeirit構造体.HasuuZeiに格納された消費税額(AutoCalcDenpyoZeiにより構造体に格納されたもの）を
            'ボディに戻すための処理が必要だが、typTotalByZeirit構造体.KAZEI_CDとtypTotalByZeirit構造体.ZEIRITが
            'どちらも一致するボディ情報を探し出して加算することで対応する
            '------------------------------------------------------------------------
            If blnTaxProc = True Then

                ' Each rate group is handled once. Its remainder goes to a single matching body
                ' line.
                For iTotalByTax = 0 To g_TotalByZeirit.Count - 1
                    ' Groups with a zero rate get no remainder adjustment and no tax line. Memo
                    ' lines (090) have ZEIRIT 0, so they never receive tax.
                    If g_TotalByZeirit(iTotalByTax).ZEIRIT <> 0 Then
                        ' Lines are searched from the first, so the remainder lands on the
                        ' earliest line of the group.
                        For N = 0 To PO_HdStruct.Bd.Count - 1
                            udtBodyStruct = PO_HdStruct.Bd(N)
                            ' A line matches only when both its tax code and its rate equal the
                            ' group's, so equal rates under different codes stay apart.
                            If udtBodyStruct.KAZEI_CD = g_TotalByZeirit(iTotalByTax).KAZEI_CD AndAlso _
                                    udtBodyStruct.ZEIRIT = g_TotalByZeirit(iTotalByTax).ZEIRIT Then

                                ' Only inclusive tax moves the remainder out of the tax-free part.
                                ' Both exclusive modes only add to the tax.
                                If PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                    ' For inclusive tax, the rounding remainder moves from the
                                    ' tax-free part into the tax, so ZEIOFF + ZEI stays the same.
                                    ' For example, a remainder of 1 turns ZEIOFF 100 and ZEI 9
                                    ' into 99 and 10.
                                    udtBodyStruct.ZEIOFF -= g_TotalByZeirit(iTotalByTax).HasuuZei
                                    ' The group's bulk tax is copied to the line together with the
                                    ' remainder.
                                    udtBodyStruct.ZEI += g_TotalByZeirit(iTotalByTax).HasuuZei
                                    ' For inclusive tax, the line also carries the group's bulk
                                    ' tax amount.
                                    udtBodyStruct.IKKATUZEI = g_TotalByZeirit(iTotalByTax).IKKATUZEI
                                Else
                                    ' Exclusive tax: ZEIOFF is unchanged, and the remainder is
                                    ' added to ZEI alone.
                                    udtBodyStruct.ZEI += g_TotalByZeirit(iTotalByTax).HasuuZei
                                End If

                                ' The changed line is stored back at index N, so the order holds
                                ' the adjusted amounts.
                                PO_HdStruct.Bd(N) = udtBodyStruct
                                ' Only the first body line whose KAZEI_CD and ZEIRIT both match
                                ' takes the remainder. Each rate group is adjusted once, not once
                                ' per line.
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If

            ' A cash order gets tax lines with DENKU_CD 975. Every other GENKAKE_FL value gets
            ' 965.
            Select Case PO_HdStruct.GENKAKE_FL
                ' Only Cash selects 975. Any other value falls to the Else branch.
                Case FKDef.genmGenKakeFl.Cash       '現金
                    strZeiKmk = "975"
                ' Every non-cash flag value gets 965.
                Case Else
                    strZeiKmk = "965"
            End Select

            ' Only the two exclusive modes get tax lines. Inclusive or per-line tax keeps the tax
            ' inside the body lines.
            If PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto OrElse _
                    PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                '外税の場合

                '消費税行作成
                If g_TotalByZeirit.Count > 0 Then
                    ' Tax lines are sorted by tax code, then rate, so their order does not depend
                    ' on the order in which the groups were first met.
                    Dim typZeiSort As typTotalByZeirit() = g_TotalByZeirit.OrderBy((Function(n) n.KAZEI_CD)).ThenBy(Function(n) n.ZEIRIT).ToArray
                    ' One tax line is added for each non-zero rate group, in sorted order.
                    For Rate As Integer = 0 To typZeiSort.Count - 1

                        ' Zero-rate groups, such as memo lines or tax-free items, get no tax line.
                        If typZeiSort(Rate).ZEIRIT <> 0 Then

                            ' Clears the working line so nothing from the last body line carries
                            ' into the tax line.
                            udtBodyStruct.Initialize()

                            ' Example: with 3 body lines PI_MaxBodySeq starts at 4, so two tax
                            ' lines get HMEI_SEQ 4 and 5.
                            udtBodyStruct.HMEI_SEQ = PI_MaxBodySeq
                            ' The first tax line takes the configured last line number, and each
                            ' further tax line takes the next one.
                            udtBodyStruct.LINE_NO = intLineNo
                            ' Gives the tax line the cash or credit order type chosen above.
                            udtBodyStruct.DENKU_CD = strZeiKmk
                            ' The tax item code also used for the product search at the start of
                            ' DataImportHtu.
                            udtBodyStruct.HIN_CD = gunyZEI_CD
                            ' Every tax line gets this fixed product name.
                            udtBodyStruct.HIN_NM1 = "消費税"
                            ' Product kind stored by DataImportHtu, or its earlier value if that
                            ' search found nothing.
                            udtBodyStruct.HIN_SYU_CD = g_sHinSyuCd_Zei

                            ' The tax code and rate link this line to its group.
                            udtBodyStruct.KAZEI_CD = typZeiSort(Rate).KAZEI_CD
                            ' CInt turns the group's rate into an integer for the line.
                            udtBodyStruct.ZEIRIT = CInt(typZeiSort(Rate).ZEIRIT)
                            ' The group's bulk tax is carried on the tax line. Its other amounts
                            ' stay as Initialize left them.
                            udtBodyStruct.IKKATUZEI = typZeiSort(Rate).IKKATUZEI

                            ' The tax line records the login user, like the body lines.
                            udtBodyStruct.INPMAN = gstrInpMan
                            ' Tax lines are added with the order, like the body lines.
                            udtBodyStruct.KousinSiji = CLS_D21_Htu.enmKouSiji.Add
                            '------------------------------------------------------------------------------------------
                            PO_HdStruct.Bd.Add(udtBodyStruct)

                            '消費税Seq付番
                            PI_MaxBodySeq += 1
                            ' Both counters advance only when a tax line was actually added.
                            intLineNo += 1
                        End If
                    Next
                End If
            End If

            ' The header now holds its body lines followed by any tax lines, ready for
            ' InsertOneDenpyo.
            iRtn = 0

        Catch ex As Exception
            ' The message names this method, so a totals failure can be told apart from a line
            ' failure.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name
        End Try

        ' Returns 0 or -255.
        Return iRtn
    End Function

    ''' <summary>
    ''' 発注データの登録
    ''' </summary>
    ''' <param name="PI_frmSyori"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>エラーが発生した伝票はタグにエラー情報を記録する</remarks>
    Private Function InsertHtuDataFromList(ByRef PI_frmSyori As FRM_COM09_001, _
                                                ByRef PO_ErrMsg As String, _
                                                ByRef PO_SaiWrnMsg As String) As Integer

        ' -255 stays unless every order is inserted (0), a cancel sets 100, or the insert returns
        ' -100 or -150.
        Dim iRtn As Integer = -255
        Dim iResult As Integer
        ' One time string is taken before the loop and passed to every insert.
        Dim wk_Sysdate As String

        Try
            ' Both messages start empty. InsertOneDenpyo may fill them for each order.
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' One server time is stamped on every order of this import.
            wk_Sysdate = FK01.gcnnMain.GetSvrTime(False)

            'プログレスバー進捗
            PI_frmSyori.ShowProgress(2, 0, m_HtuHdLst.Count)

            ' Orders are inserted in the order MakeHtuLst built them, which is ascending key
            ' order.
            For cntHd As Integer = 0 To m_HtuHdLst.Count - 1
                '登録処理
                iResult = g_clsHtu.InsertOneDenpyo(m_HtuHdLst(cntHd), wk_Sysdate, False, PO_ErrMsg, PO_SaiWrnMsg)
                ' Any non-zero result stops the loop, and DataImportHtu rolls back every order
                ' already inserted.
                Select Case iResult
                    Case 0
                        'OK
                    Case -100, -150
                        '取消/同時更新
                        'エラーログ作成なし
                        iRtn = iResult
                        ' -100 and -150 are passed up unchanged with the insert's message.
                        Exit Try
                    ' Any other failure leaves -255 with the message from InsertOneDenpyo.
                    Case Else
                        'エラー
                        Exit Try
                End Select

                'プログレスバー進捗
                PI_frmSyori.ShowProgress(2, cntHd + 1, m_HtuHdLst.Count)
                ' DoEvents lets the cancel button be handled between orders.
                Application.DoEvents()

                'キャンセルボタン押下チェック
                If PI_frmSyori.CancelClicked = True Then
                    ' A cancel returns 100, and DataImportHtu rolls back every insert of this run.
                    iRtn = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
                ' This is counted after the cancel check. A cancel rolls back in any case, so
                ' WriteCnt is returned only after a full commit.
                m_SyoriCnt.WriteCnt += 1
            Next

            ' 0 means all orders were inserted inside the open transaction. The caller still has
            ' to commit.
            iRtn = 0

        Catch ex As Exception
            ' An exception also returns -255, which DataImportHtu handles by rolling back.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name
        End Try

        ' DataImportHtu maps 0, 100, -100 and -150 to its own results, and treats any other value
        ' as a failure.
        Return iRtn
    End Function


    ''' <summary>
    ''' 削除データインポート
    ''' </summary>
    ''' <param name="PI_OwnerForm"></param>
    ''' <param name="PI_ErrLogFullPath"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DataDeleteHtu(ByVal PI_OwnerForm As Form, _
                                   ByVal PI_ErrLogFullPath As String, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' -255 stays unless the deletes are committed (0), an order with receipts blocks them
        ' (-50), nothing matches (15) or the user cancels (100).
        Dim iRtn As Integer = -255
        ' Result of the list search and of each delete.
        Dim iResult As Integer
        ' Result code of the check query and of BeginTrans.
        Dim Com01Err As Com01Err
        ' One server time for every delete of this run.
        Dim wk_Sysdate As String
        ' True only between BeginTrans and Commit, so Finally rolls back exactly when the deletes
        ' were left unfinished.
        Dim blnTrans As Boolean = False
        ' The progress form shows two steps: reading the targets and deleting them.
        Dim frmSyori As FRM_COM09_001 = Nothing
        ' Holds the receipt check result. It is filled by ExecuteAdapter.
        Dim dsHtuNyuka_Chk As DataSet = Nothing

        ' Every failure leaves through Exit Try, so Finally always rolls back and closes the form.
        Try
            PO_ErrMsg = ""

            ' Delete errors reuse the import error list. Only the receipt-check branch adds to it.
            m_ImpErrLst.Clear()

            ' The two step names match progress indexes 0 and 1 used below.
            frmSyori = New FRM_COM09_001(PI_OwnerForm, True, New String() {"削除データの読み込み", _
                                                                           "発注データの削除"})
            'プログレスバー進捗
            frmSyori.ShowProgress(0, 0, 2)

            ' The server time is fetched before any check and is used for every delete.
            wk_Sysdate = FK01.gcnnMain.GetSvrTime(False)

            ''削除対象データ存在チェック
            Dim strSQLSel As String = MakeSqlHtuNyuka_Check(PO_ErrMsg)

            ' A new DataSet receives the rows of orders that already have receipts.
            dsHtuNyuka_Chk = New DataSet
            ' Ok means rows were found, that is, some matching order already has goods received.
            ' Then nothing at all is deleted. Inv means none were found, and deleting may go on.
            Com01Err = FK01.gcnnMain.ExecuteAdapter(strSQLSel, dsHtuNyuka_Chk, "")
            ' Only Ok and Inv are expected. Any other code is reported as a search failure.
            Select Case Com01Err
                ' Every returned order is logged by its order number, so the user sees every order
                ' that blocks the delete.
                Case Com01Def.Com01Err.Ok

                    ' Each row is one order, because the query returns distinct orders.
                    For i As Integer = 0 To dsHtuNyuka_Chk.Tables(0).Rows.Count - 1

                        ' Each entry names the order number with a fixed reason.
                        AddToImpDataErrLst_Delete(m_ImpErrLst, _
                                             "発注番号:" & dsHtuNyuka_Chk.Tables(0).Rows(i).Item("HTU_NO").ToString.Trim, _
                                             "発注入荷履歴が発生しているため、このデータを削除できません。")
                    Next
                    ' The delete log is written with its own writer, separate from the import
                    ' error log.
                    If (MDL_C22_001.MakeErrLogFile_Delete(m_ImpErrLst, PI_ErrLogFullPath) <> 0) Then
                        ' Even when the log cannot be written, the result is still -50.
                        m_OneErrMsg.strErrMsg = "一括削除データにエラーがありましたが、" & Chr(13) & Chr(10) & "エラーログを作成できませんでした。"
                    Else
                        m_OneErrMsg.strErrMsg = "一括削除データにエラーがありました。" & Chr(13) & Chr(10) & _
                                                            "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                    End If
                    ' The message reaches the caller through g_Errmsg, while PO_ErrMsg stays
                    ' empty.
                    g_Errmsg.Add(m_OneErrMsg)

                    ' A single order with receipts blocks the whole bulk delete.
                    iRtn = -50
                    ' Nothing was deleted and no transaction was opened, so Finally only closes
                    ' the form.
                    Exit Try

                ' No order with receipts matched, so the delete may go on.
                Case Com01Def.Com01Err.Inv
                    ' Advances the first progress step once the check is done.
                    frmSyori.CountUp(0)
                    Application.DoEvents()

                    'キャンセルボタン押下チェック
                    If frmSyori.CancelClicked = True Then
                        ' A cancel before the transaction returns 100 with nothing changed.
                        iRtn = 100
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If

                    '削除対象データの取得
                    Dim lstHtu As List(Of CLS_D21_Htu.gtypHtuHd) = New List(Of CLS_D21_Htu.gtypHtuHd)

                    ' 15 means no order matches the conditions, and it is returned to the caller
                    ' as 15.
                    iResult = g_clsHtu.GetDenpyoLst(lstHtu, PO_ErrMsg, True)
                    ' The list of orders to delete is fetched before the transaction opens.
                    If iResult <> 0 Then
                        If iResult = 15 Then
                            ' 15 is returned with a message. No transaction is opened.
                            iRtn = 15
                            PO_ErrMsg = "指定した条件に一致する一括削除対象の発注伝票が存在しません。"

                        Else
                            ' Any other failure leaves -255 with this message.
                            PO_ErrMsg = "一括削除対象の発注伝票の検索に失敗しました。"
                        End If
                        Exit Try
                    End If

                    'プログレスバー進捗
                    frmSyori.CountUp(0)
                    ' Lets the cancel button be handled after the list is read.
                    Application.DoEvents()

                    'キャンセルボタン押下チェック
                    If frmSyori.CancelClicked = True Then
                        ' A cancel here still comes before any delete.
                        iRtn = 100
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If

                    'トランザクション開始
                    Com01Err = FK01.gcnnMain.BeginTrans()
                    ' On failure no transaction is open, and -255 is returned.
                    If Com01Err <> Com01Def.Com01Err.Ok Then
                        PO_ErrMsg = "トランザクションの開始に失敗しました。"
                        Exit Try
                    End If
                    ' From here on, any exit rolls back the deletes done so far.
                    blnTrans = True

                    'プログレスバー進捗
                    frmSyori.ShowProgress(1, 0, lstHtu.Count)

                    '削除対象の件数分、Delete処理を行う
                    For iSeq = 0 To lstHtu.Count - 1
                        ' Any failed delete leaves blnTrans True, so Finally rolls back every
                        ' delete done so far.
                        iResult = g_clsHtu.DeleteOneDenpyo(lstHtu(iSeq), wk_Sysdate, False, PO_ErrMsg)
                        ' Only 0 goes on. Any other result stops the loop and rolls back.
                        Select Case iResult
                            Case 0
                                'OK
                            Case Else
                                'エラー
                                Exit Try
                        End Select

                        'プログレスバー進捗
                        frmSyori.ShowProgress(1, iSeq + 1, lstHtu.Count)
                        ' DoEvents lets the cancel button be handled between deletes.
                        Application.DoEvents()

                        'キャンセルボタン押下チェック
                        If frmSyori.CancelClicked = True Then
                            ' A cancel during the deletes rolls back every delete of this run.
                            iRtn = 100
                            PO_ErrMsg = "処理を中止しました。"
                            Exit Try
                        End If
                    Next

                    ' The list is cleared before the commit, once it is no longer needed.
                    lstHtu.Clear()

                    'コミット
                    FK01.gcnnMain.Commit()
                    ' Cleared after the commit so Finally does not roll back the committed
                    ' deletes.
                    blnTrans = False

                Case Else
                    ' An unexpected code from the check query returns -255 with this message.
                    PO_ErrMsg = "一括削除対象の発注入荷履歴の検索に失敗しました。"
                    Exit Try
            End Select


            ' This is reached only after a commit. The error-history branch and the search
            ' failures exit before it.
            iRtn = 0

        Catch ex As Exception
            ' An exception before the commit also returns -255, and Finally rolls back any open
            ' transaction.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        st.GetMethod.ReflectedType.ToString & vbCrLf & _
                        st.GetMethod.Name
        Finally
            ' The transaction is still open only when a delete failed or the user cancelled.
            If blnTrans = True Then
                'ロールバック
                FK01.gcnnMain.RollBack()
                blnTrans = False
            End If
            Try
                ' Errors from closing the form are swallowed, so they cannot replace the chosen
                ' result.
                If frmSyori IsNot Nothing Then
                    frmSyori.Close()
                    frmSyori = Nothing
                End If
            Catch ex As Exception

            End Try

        End Try

        ' Returns 0, -50, 15, 100 or -255.
        Return iRtn
    End Function

    ''' <summary>
    ''' Builds the check query: imported orders matching the bulk-delete conditions that have at
    ''' least one goods-received row.
    ''' </summary>
    Private Function MakeSqlHtuNyuka_Check(ByRef PO_ErrMsg As String) As String

        ' The builder holds the whole statement, not only the WHERE clause.
        Dim strSqlWhere As New Text.StringBuilder
        strSqlWhere.Length = 0

        ' Only the keys and the order number are selected. The caller reads HTU_NO for its log.
        strSqlWhere.AppendLine("SELECT DISTINCT ")
        strSqlWhere.AppendLine(" HH.KAISYA_CD, ")
        strSqlWhere.AppendLine(" HH.HDATA_NO, ")
        strSqlWhere.AppendLine(" HH.HTU_NO ")
        strSqlWhere.AppendLine("FROM ")
        strSqlWhere.AppendLine(" D21_HTU_HD AS HH ")
        ' The inner joins keep only orders with a line that has a receipt row. DISTINCT removes
        ' repeats from lines with several receipts.
        strSqlWhere.AppendLine("INNER JOIN D22_HTU_BD AS HB ON ")
        ' Headers join body lines on company code and data number.
        strSqlWhere.AppendLine(" (HH.KAISYA_CD = HB.KAISYA_CD AND ")
        strSqlWhere.AppendLine("  HH.HDATA_NO = HB.HDATA_NO) ")
        strSqlWhere.AppendLine("INNER JOIN D23_HTU_NYUUKA AS HS ON ")
        ' Body lines join receipts on company, line sequence and data number, so only lines with a
        ' receipt row remain.
        strSqlWhere.AppendLine(" (HB.KAISYA_CD = HS.KAISYA_CD AND ")
        strSqlWhere.AppendLine("  HB.HMEI_SEQ = HS.HMEI_SEQ AND ")
        strSqlWhere.AppendLine("  HB.HDATA_NO = HS.HDATA_NO) ")

        strSqlWhere.AppendLine("WHERE ")

        ' Conditions come from the order class's search settings, the same object whose
        ' GetDenpyoLst reads the targets.
        With g_clsHtu.m_Joken

            ' Empty filters are left out. Each added condition ends in AND, and the closing
            ' company condition has none, so the clause is always complete. Example: with only
            ' Trk_Ymd_Fr set, it reads TRK_YMD >= ..., IMPORT_FL = 1 and KAISYA_CD = ....
            If .HtuNo_Fr <> "" Then
                ' The order number is padded on the left with spaces to 9 characters. For example,
                ' "123" becomes "      123".
                strSqlWhere.AppendLine(" HH.HTU_NO = " & "'" & Com06_ForSql(.HtuNo_Fr.Trim.PadLeft(9), False) & "'" & " AND ")
            End If

            ' Single quotes are doubled before the value is put in the statement. For example, a'b
            ' becomes a''b.
            If .Trk_Ymd_Fr <> "" Then
                ' Dates are compared as strings, and both bounds are inclusive.
                strSqlWhere.AppendLine(" HH.TRK_YMD >= '" & .Trk_Ymd_Fr.Replace("'", "''") & "' AND ")
            End If
            ' The upper date bound is escaped the same way.
            If .Trk_Ymd_To <> "" Then
                strSqlWhere.AppendLine(" HH.TRK_YMD <= '" & .Trk_Ymd_To.Replace("'", "''") & "' AND ")
            End If

            'インポートデータ
            strSqlWhere.AppendLine(" HH.IMPORT_FL = " & 1 & " AND ")

            '会社コード
            strSqlWhere.AppendLine(" HH.KAISYA_CD = '" & gstrKaiCd.Replace("'", "''") & "' ")
        End With


        ' Sorting by data number fixes the order in which blocking orders are written to the
        ' delete log.
        strSqlWhere.AppendLine("ORDER BY ")
        strSqlWhere.AppendLine(" HH.HDATA_NO ASC ")

        ' The caller runs this text as it is through ExecuteAdapter.
        Return strSqlWhere.ToString
    End Function
End Module
