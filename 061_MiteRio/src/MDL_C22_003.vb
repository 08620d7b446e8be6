' Imports order slips from a delimited text file into the database, and bulk-deletes slips that
' were created by such imports. DataImportJyu drives the import in a fixed order.
' ReadImportDataToList parses and validates every line into the "JyuImp" table of m_ds_ImpJyu.
' MakeJyuLst then groups those rows by IMP_KEY into header-plus-detail structures in m_JyuHdLst,
' and InsertJyuDataFromList writes them inside one transaction that is committed only when every
' slip succeeds. The module-level lists carry errors, re-import lines and counts between these
' steps and are cleared at the start of each import, so one import must finish before the next
' begins. DataDeleteJyu refuses to delete when any selected imported slip has shipment history or
' a cut-slip relay, and otherwise deletes every matching slip in one transaction.
Imports MiteRio.Com01Def
Imports System.Text
Imports MiteRio.CLS_D06_Jyu
Imports MiteRio.CLS_M32_Toksk
Imports MiteRio.MDL_FK14
Imports MiteRio.FK01
Imports MiteRio.FK02
Imports MiteRio.FK07
Imports MiteRio.Com06
Imports MiteRio.MDL_C22_Main
Imports MiteRio.MDL_C22_001
Module MDL_C22_003

    ''' <summary>
    ''' Scratch error entry shared by every path that reports to g_Errmsg. Each import path calls
    ''' Initialize before filling strErrMsg, so text from an earlier message is not carried into the
    ''' next one.
    ''' </summary>
    Private m_OneErrMsg As gtypErrMsg
    ''' <summary>
    ''' Running counts for the current import. MakeJyuLst adds one to ReadCnt per distinct IMP_KEY,
    ''' and InsertJyuDataFromList adds one to WriteCnt per inserted slip. They reach the caller's
    ''' PO_SyoriCnt only after a successful commit.
    ''' </summary>
    Private m_SyoriCnt As gtypSyoriCnt
    ''' <summary>
    ''' Original text lines that go into the re-import file. MakeJyuLst fills it with every line of
    ''' each rejected slip, preceded once by the header line when the file has one.
    ''' ReadImportDataToList clears it at the start of each read.
    ''' </summary>
    Private m_ImpDataErrLst As New List(Of typImpErr)
    ''' <summary>
    ''' One entry per line that was flagged with an error while the file was read. Only Imp_Key is
    ''' filled in, and MakeJyuLst uses these keys to skip every slip that contains a bad line.
    ''' </summary>
    Private m_ImpDataErrLst_Den As New List(Of typImpErr_Den)
    ''' <summary>
    ''' Slips that are ready to insert, built by MakeJyuLst and consumed in order by
    ''' InsertJyuDataFromList. A slip is added only when none of its lines failed validation or
    ''' calculation.
    ''' </summary>
    Private m_JyuHdLst As New List(Of CLS_D06_Jyu.gtypJyuHd)                'Import分の受注データ
    ''' <summary>
    ''' Per-line error messages written to the error log file. Import validation, DeleteKakomi and
    ''' the detail auto-calculations add to it. DataDeleteJyu also reuses it for the reasons a
    ''' delete was refused.
    ''' </summary>
    Private m_ImpErrLst As New List(Of typImpErr)           'インポートログファイルの内容
    ''' <summary>
    ''' Warnings that are logged only after a successful commit. When the list is not empty the
    ''' import returns 10 instead of 0, and the log holds the error entries followed by these
    ''' warnings.
    ''' </summary>
    Private m_ImpWrnLst As New List(Of typImpErr)           'インポートログファイルの内容
    ''' <summary>
    ''' Holds the "JyuImp" table built by ReadImportDataToList. DataImportJyu recreates it on every
    ''' call, because adding a second table with the same name to an existing DataSet would throw.
    ''' </summary>
    Private m_ds_ImpJyu As DataSet = Nothing

    '**********************************************************************
    '   機能：テキストファイルのデータをDB(一括取込データ)にインポート
    '
    '   引数：PI_OwnerForm : Owner
    '       ：PI_FullPath : 取込対象ファイルのFullPath
    '       ：PI_IsIncludeHeader : True:1行目にヘッダーあり　False:ヘッダーなし
    '       ：PI_ErrImportFullPath : 未処理分取込ファイル(不正なデータ +以後のデータを出力)
    '        PI_JikkouLogFullPath : 実行ログファイルのFullPath
    '        PI_CaractorCode : (文字コード)
    '        PI_Separator : (区切り文字)
    '        PO_SyoriCnt : (登録数、更新数などの個数)
    '      :PO_ErrMsg :エラー時のエラーメッセージ
    '
    '   機能：一般出荷データのCSVファイルのデータより、受注データを登録(一括取込)
    '
    '   備考：
    '  作成：2011/05/29
    '**********************************************************************
    Public Function DataImportJyu(ByVal PI_OwnerForm As System.Windows.Forms.Form, _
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

        Dim swFl As IO.StreamWriter = Nothing       '未処理分テキストファイル書込み時使用
        Dim intRtn As Integer
        ' True only between a successful BeginTrans and Commit. The Finally block rolls back
        ' whenever this is still set, so every early Exit Function, and any exception after the
        ' transaction starts, undoes all inserted slips.
        Dim blnTran As Boolean
        Dim frmMsg As FRM_COM09_001 = Nothing
        ' Every Exit Function that does not set a result reports -255. The explicit results are 0
        ' (success), 10 (success with warnings), -50 (data errors logged), 100 (cancelled), and
        ' -100 or -150 passed through from the insert step.
        DataImportJyu = -255

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""
            PO_SyoriCnt.Initialize()
            m_SyoriCnt.Initialize()
            ' Disposes the previous run's DataSet before creating a new one. Without this,
            ' ReadImportDataToList could not add a fresh "JyuImp" table, because the name would
            ' already exist.
            If m_ds_ImpJyu Is Nothing = False Then
                m_ds_ImpJyu.Dispose()
                m_ds_ImpJyu = Nothing
            End If
            m_ds_ImpJyu = New DataSet
            m_JyuHdLst.Clear()
            m_ImpErrLst.Clear()
            m_ImpWrnLst.Clear()
            m_ImpDataErrLst_Den.Clear()
            ' g_Errmsg is what the caller shows after the import. It is cleared here so messages
            ' from an earlier run do not appear again.
            g_Errmsg.Clear()

            '課税区分マスターの情報を取得
            intRtn = FK02_Search_Hin(gunyZEI_CD, False, FK02Siyokbn.SiyoAll)
            If intRtn = 0 Then
                g_sHinSyuCd_Zei = gusrFK02_Hin.HIN_SYU_CD_JYU
            ElseIf intRtn < 0 Then
                Exit Function
            End If


            '伝区リストセット
            intRtn = FK07_SetDenkuLst("4", g_DenkuAll, Nothing, PO_ErrMsg)
            If intRtn <> 0 Then
                If intRtn = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & "（受注伝区マスタのデータが不足しています。）"
                End If
                Exit Function
            End If

            ' Checks the configured import items before any file is read. Its message is returned
            ' unchanged on failure.
            intRtn = ChkImpKoumoku(PO_ErrMsg)
            If intRtn <> 0 Then Exit Function

            'メッセージPGM用
            frmMsg = New FRM_COM09_001(PI_OwnerForm, True, New String() {"インポートファイルの読み込み", "登録する伝票データの内容を作成", "受注データの登録"})

            '1.インポート対象ファイルの読込み→レコード件数チェック
            '  取込対象テキストファイル内の全データをListに落とす
            Dim strArr(0) As String

            ' UTF-8 is read with code page 65001, and every other setting is read as Japanese
            ' Shift_JIS (code page 932). All lines stay in strArr, because MakeJyuLst later copies
            ' the original text of rejected lines by index into the re-import file.
            If PI_CaractorCode = enmCharactorCode.utf8 Then
                strArr = System.IO.File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(65001))
            Else
                strArr = System.IO.File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(932))
            End If

            ' A 0 result does not mean every line was valid. Bad lines are still added to the
            ' table with their errors in m_ImpErrLst, so the cases below decide whether to
            ' continue.
            intRtn = ReadImportDataToList(frmMsg, strArr, PI_Separator, PI_FullPath, PI_IsIncludeHeader, PO_ErrMsg)
            Select Case intRtn
                Case 0
                    ' No usable rows at all. Errors are logged if any exist, and the import ends
                    ' with "no valid data" as PO_ErrMsg. The result is -50 when a log was
                    ' attempted, and -255 when the file simply had no data lines.
                    If m_ds_ImpJyu.Tables("JyuImp").Rows.Count = 0 Then
                        If m_ImpErrLst.Count > 0 Then '1行も取込できない
                            '**************************************************************
                            '  [エラーログファイル出力]
                            '**************************************************************
                            DataImportJyu = -50
                            m_OneErrMsg.Initialize()
                            If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                        "エラーログを作成できませんでした。"
                            Else
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                        "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                            End If
                            g_Errmsg.Add(m_OneErrMsg)
                        End If
                        PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                        Exit Function
                    Else
                        ' In all-error mode a single bad line stops the import before any slip is
                        ' built. In the other mode, processing goes on so that the good slips can
                        ' still be registered.
                        If m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                            '*********************************************************************
                            '   [全データエラー時]
                            '*********************************************************************
                            If m_ImpErrLst.Count > 0 Then
                                '**************************************************************
                                '  [エラーログファイル出力]
                                '**************************************************************
                                DataImportJyu = -50
                                m_OneErrMsg.Initialize()
                                If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                                    m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                            "エラーログを作成できませんでした。"
                                Else
                                    m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                            "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                                End If
                                g_Errmsg.Add(m_OneErrMsg)
                                PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                                Exit Function
                            End If
                        End If
                    End If
                Case 100
                    DataImportJyu = 100
                    Exit Function
                ' The read itself failed. Errors already collected are still logged and the result
                ' becomes -50. Without collected errors the result stays -255, with the reader's
                ' message in PO_ErrMsg.
                Case Else
                    If m_ImpErrLst.Count > 0 Then
                        '**************************************************************
                        '  [エラーログファイル出力]
                        '**************************************************************
                        DataImportJyu = -50
                        m_OneErrMsg.Initialize()
                        If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                    "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        g_Errmsg.Add(m_OneErrMsg)
                    End If
                    Exit Function
            End Select

            '2.登録する伝票データの内容を作成
            intRtn = MakeJyuLst(frmMsg, strArr, PI_IsIncludeHeader, PO_ErrMsg)
            Select Case intRtn
                Case 0
                    ' Some slips were rejected, either during reading or during auto-calculation
                    ' in MakeJyuLst. -50 is set here but is overwritten by 0 or 10 when the
                    ' remaining slips are registered, so it only reaches the caller if the import
                    ' stops inside this block.
                    If m_ImpErrLst.Count > 0 Then '一部取込エラーの場合
                        '**************************************************************
                        '  [エラーログファイル出力]
                        '  [未処理分を再インポート用テキストファイルに出力]
                        '**************************************************************
                        DataImportJyu = -50

                        m_OneErrMsg.Initialize()
                        If MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf & _
                                                    "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf & _
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        ' In all-error mode the log message gets an abort note and the import ends
                        ' here. No re-import file is written in this mode.
                        If m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                            m_OneErrMsg.strErrMsg = m_OneErrMsg.strErrMsg & vbCrLf & "取込処理を中断します。"
                            g_Errmsg.Add(m_OneErrMsg)           'upd 2012/03/31
                            Exit Function                       'upd 2012/03/31
                        End If
                        g_Errmsg.Add(m_OneErrMsg)                   'add 2012/03/31

                        m_OneErrMsg.Initialize()
                        ' Writes every line of each rejected slip, so the user can correct them
                        ' and import only that file again.
                        If MakeErrImportFile(m_ImpDataErrLst, PI_ErrImportFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを" & PI_ErrImportFullPath & " に作成しました。"
                        End If
                        g_Errmsg.Add(m_OneErrMsg)
                        ' Every slip had an error, so there is nothing to insert and no
                        ' transaction is started.
                        If m_JyuHdLst.Count = 0 Then
                            '無条件で登録可能なデータが１件もない場合
                            PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                            Exit Function
                        End If

                    End If
                Case 100
                    DataImportJyu = 100
                    Exit Function
                Case Else
                    Exit Function
            End Select

            '3.伝票データの登録
            If gcnnMain.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            blnTran = True
            ' On 100, -100 or -150 the code is returned as is. On any other failure the result
            ' stays -255. In both cases the Finally block rolls back, because blnTran is still
            ' True.
            intRtn = InsertJyuDataFromList(frmMsg, PO_ErrMsg, PO_SaiWrnMsg)    'add 2012/03/29
            Select Case intRtn
                Case 0  '正常終了
                Case 100, -100, -150
                    DataImportJyu = intRtn
                    Exit Function
                Case Else
                    Exit Function
            End Select

            '正常終了時の処理

            '4.正常終了
            gcnnMain.Commit()
            blnTran = False
            PO_SyoriCnt = m_SyoriCnt

            '正常終了(警告あり)
            If m_ImpWrnLst.Count > 0 Then
                '**************************************************************
                '  [エラーログファイル出力]
                '**************************************************************
                DataImportJyu = 10
                ' Puts the error entries in front of the warnings, so one log file lists errors
                ' first and then warnings. The result is 10 even if writing the log fails.
                m_ImpWrnLst.InsertRange(0, m_ImpErrLst)
                If MakeErrLogFile(m_ImpWrnLst, PI_ErrLogFullPath) <> 0 Then
                    PO_ErrMsg = "取込データに警告がありましたが、" & vbCrLf & _
                                            "エラーログを作成できませんでした。"
                Else
                    PO_ErrMsg = "取込データに警告がありました。" & vbCrLf & _
                                            "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                End If
            Else
                '正常終了
                DataImportJyu = 0
            End If

        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is this method, so the message names
            ' DataImportJyu and its module along with the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name
        Finally
            ' Runs on every exit, including returns from the Select cases, so no transaction is
            ' left open.
            If blnTran = True Then
                gcnnMain.RollBack()
                blnTran = False
            End If
            ' Errors while closing the progress dialog are swallowed so they cannot replace the
            ' result already set.
            Try
                If frmMsg Is Nothing = False Then
                    frmMsg.Close()
                    frmMsg = Nothing
                End If
            Catch ex2 As Exception

            End Try
            Try
                If swFl Is Nothing = False Then
                    swFl.Close()
                    swFl = Nothing
                End If
            Catch exCl As Exception
            End Try

        End Try

    End Function

#Region "データインポート関連"

    '**********************************************************************
    '   機能：一般出荷データのCSVファイルのデータをListに落とす
    '
    '   引数：PI_Form :(メッセージPGM画面ハンドル)
    '       ：PO_sLineArray : (テキストファイル全行が分解されてセットされている)
    '       ：PI_Seperator :(区切り文字)
    '       ：PI_FullPath:取込対象ファイルフルパス
    '       ：PI_IsIncludeHeader : True:1行目にヘッダーあり　False:ヘッダーなし
    '       ：PO_ErrMsg :エラー時のエラーメッセージ
    '
    '   戻り：  -255 ：エラー
    '           0：正常終了
    '        100:処理中止指示
    '
    '  作成：2011/05/29
    '**********************************************************************
    Private Function ReadImportDataToList(ByRef PI_frmSyori As FRM_COM09_001, _
                                          ByRef PO_sLineArray() As String, _
                                          ByVal PI_Separator As Char, _
                                          ByVal PI_FullPath As String, _
                                          ByVal PI_IsIncludeHeader As Boolean, _
                                          ByRef PO_ErrMsg As String) As Integer

        Dim intLoopCount As Integer
        Dim strArray() As String
        Dim blnErr As Boolean
        ' One instance is reused for every error line, and only Imp_Key is set before each Add.
        Dim typErrDen As New typImpErr_Den           '(エラーログファイルに書き出す用の内容をセット)
        Dim strImpKeyBefore As String = ""
        Dim typKoumokuDef As New KoumokuDef
        Dim strImpKey As String = ""
        ' Index of the first data line. It is 1 when the first line is a header, so the header is
        ' never parsed as data.
        Dim intStartRow As Integer

        ReadImportDataToList = -255

        Try
            'データセット初期化
            m_ImpDataErrLst.Clear()
            m_ImpDataErrLst_Den.Clear()
            '作成関数のエラーメッセージをクリア
            PO_ErrMsg = ""
            'テキストファイルの開始行取得
            If PI_IsIncludeHeader = True Then
                intStartRow = 1
            Else
                intStartRow = 0
            End If

            ' Phase 0 of the dialog, with the total line count as the maximum.
            PI_frmSyori.ShowProgress(0, 0, PO_sLineArray.Length)

            ' The name "JyuImp" is how DataImportJyu and MakeJyuLst find this table.
            ' SetData_DataTable must add every column used below, such as RowIdxInTxtFile and
            ' IMP_KEY.
            Dim dt As New System.Data.DataTable("JyuImp")    'データテーブル作成
            'データテーブルへカラム追加
            If SetData_DataTable(dt, PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            'データが１件も存在しないもの
            If PO_sLineArray.Length < intStartRow Then
                PO_ErrMsg = "テキストファイル内に取込可能なデータがありません。"
                Exit Function
            End If

            '改行チェック
            If KaigyoChk(PO_sLineArray, PI_Separator, intStartRow, PO_ErrMsg) <> 0 Then
                PO_ErrMsg = "取込データの項目の一部で改行コードが使用されている、" & vbCrLf & _
                            "または「""」が前後どちらか一方にしかついていないため、インポートできません。" & vbCrLf & _
                            "エラー原因を取り除いて再度取込して下さい。"
                Exit Function
            End If

            '文字数チェック
            If KoumokuChk(PO_sLineArray, PI_Separator, m_ImpErrLst, intStartRow, PO_ErrMsg) <> 0 Then
                Exit Function
            End If


            '-----------------------------------------------------------------------------------
            'テキストファイル１行目より最終行のデータをテーブルに追加していく
            '-----------------------------------------------------------------------------------
            With PO_sLineArray
                ' Blank or whitespace-only lines are skipped but still advance the progress bar.
                ' Because the loop index is the physical line index, line numbers in the logs
                ' still match the file.
                For intLoopCount = intStartRow To .Length - 1

                    If PO_sLineArray(intLoopCount).Trim <> "" Then

                        Dim row As System.Data.DataRow = dt.NewRow

                        '初期化
                        blnErr = False
                        strImpKey = ""
                        strArray = Nothing

                        '1行の項目の数・カンマの数
                        strArray = Split(PO_sLineArray(intLoopCount), PI_Separator)

                        '囲み文字の削除
                        If DeleteKakomi(strArray, m_ImpErrLst, intLoopCount, PO_ErrMsg) <> 0 Then
                            blnErr = True
                        End If

                        'データ設定
                        row("RowIdxInTxtFile") = intLoopCount + 1                   'テキストファイルのインデックス
                        ' Fields are taken by position: piece i of the line feeds the i-th
                        ' configured item in m_Koumoku.Koumoku_Jyu. The order of the configured
                        ' items must therefore match the column order in the file.
                        For i = 0 To m_Koumoku.Koumoku_Jyu.Count - 1

                            typKoumokuDef.Initialize()
                            typKoumokuDef.ID = m_Koumoku.Koumoku_Jyu(i).ID

                            ' Converts and validates one field into its column, may set blnErr,
                            ' and contributes to strImpKey. A nonzero result is a processing
                            ' failure, and the whole read stops with -255.
                            If ReadImportDataToNewRow(typKoumokuDef, row, strArray(i).Trim, m_ImpErrLst, intLoopCount, blnErr, strImpKey, PO_ErrMsg) <> 0 Then
                                Exit Function
                            End If
                        Next

                        ' Checks that depend on several columns of the finished row. Problems are
                        ' reported through m_ImpErrLst and blnErr, and only a nonzero result stops
                        ' the read.
                        If ImportDataErrChk(row, m_ImpErrLst, intLoopCount, blnErr, PO_ErrMsg) <> 0 Then
                            Exit Function
                        End If

                        ' Lines with the same IMP_KEY form one slip. MakeJyuLst groups on this
                        ' value and reads the header fields from the first line of each group.
                        row("IMP_KEY") = strImpKey

                        If strImpKeyBefore <> row("IMP_KEY").ToString Then
                            strImpKeyBefore = row("IMP_KEY").ToString
                        End If

                        ' Error lines are still added to the table below. This lets MakeJyuLst
                        ' find the whole slip by key, exclude it, and copy all of its lines to the
                        ' re-import file.
                        If blnErr = True Then
                            '取込時のエラーの場合、エラーログファイル出力情報にセット
                            typErrDen.Imp_Key = row("IMP_KEY").ToString
                            m_ImpDataErrLst_Den.Add(typErrDen)
                        End If

                        dt.Rows.Add(row)
                    End If
                    ' DoEvents lets the dialog's cancel button be processed. A cancel returns 100
                    ' before the table is attached to m_ds_ImpJyu.
                    PI_frmSyori.ShowProgress(0, intLoopCount + 1, PO_sLineArray.Length)
                    Application.DoEvents()
                    If PI_frmSyori.CancelClicked = True Then
                        ReadImportDataToList = 100
                        PO_ErrMsg = "処理を中止しました。"
                        Exit Function
                    End If
                Next
            End With

            ' The table is attached only when every line has been read. On any early exit
            ' m_ds_ImpJyu has no "JyuImp" table, and DataImportJyu only looks for it after a 0
            ' result.
            m_ds_ImpJyu.Tables.Add(dt)

            ReadImportDataToList = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name
        End Try


    End Function
    ''' <summary>
    ''' Builds m_JyuHdLst from the "JyuImp" rows, one slip per IMP_KEY. Slips containing a line with
    ''' a read error, or a detail whose auto-calculation failed, are written to m_ImpDataErrLst
    ''' instead. Returns 0 when done, 100 on cancel, and -255 on any failure of the structure
    ''' builders.
    ''' </summary>
    Private Function MakeJyuLst(ByRef PI_frmSyori As FRM_COM09_001, _
                                ByRef PO_sLineArray() As String, _
                                ByVal PI_IsIncludeHeader As Boolean, _
                                ByRef PO_ErrMsg As String) As Integer


        Dim i As Integer
        Dim j As Integer
        Dim typJyuHd As New CLS_D06_Jyu.gtypJyuHd         '受注データヘッダー
        Dim typJyuBd As New CLS_D06_Jyu.gtypJyuBd         '受注データ明細
        Dim strImpKey As String = ""
        Dim lngNo As Integer = 1

        Dim sampleTable As New DataTable
        Dim blnAbort As Boolean = False

        Dim intRtn As Integer
        Dim arrrow As DataRow()
        Dim row_arrBd As DataRow()

        MakeJyuLst = -255

        Try

            '初期化
            m_JyuHdLst.Clear()
            PO_ErrMsg = ""

            '一時ワークテーブルにコピーし,キー別に並び替えしていく.
            Dim arrJyu As DataRow()
            ' Sorting by IMP_KEY makes the lines of one slip contiguous, so the loop below can
            ' find the start of each group by comparing with the previous key.
            arrJyu = m_ds_ImpJyu.Tables("JyuImp").Select(Nothing, "IMP_KEY ASC ")

            Dim strChk As String = ""
            ' Clone copies only the schema, and ImportRow then copies the sorted rows into it, so
            ' row indexes below follow key order rather than file order.
            sampleTable = m_ds_ImpJyu.Tables("JyuImp").Clone
            For Each row As DataRow In arrJyu
                sampleTable.ImportRow(row)
                ' Counts distinct keys, not lines. For sorted keys A, A, B, ReadCnt grows by 2.
                If strChk <> row("IMP_KEY").ToString Then
                    m_SyoriCnt.ReadCnt += 1
                    strChk = row("IMP_KEY").ToString

                End If
            Next

            PI_frmSyori.ShowProgress(1, 0, sampleTable.Rows.Count)

            For i = 0 To sampleTable.Rows.Count - 1

                ' strImpKey is updated only after a slip's header is built. When a group is
                ' skipped by a GoTo, each of its later rows enters here again. For a group with a
                ' read error this is how every line of that group, one per iteration, gets into
                ' the re-import list.
                If sampleTable.Rows(i)("IMP_KEY").ToString <> strImpKey Then

                    If m_ImpDataErrLst_Den.Count > 0 Then       '取込時エラーのデータがある場合
                        For k = 0 To m_ImpDataErrLst_Den.Count - 1
                            If sampleTable.Rows(i)("IMP_KEY").ToString = m_ImpDataErrLst_Den(k).Imp_Key Then
                                ' The header line is added once, before the first rejected line,
                                ' so the re-import file keeps the same layout as the original
                                ' file.
                                If PI_IsIncludeHeader = True AndAlso _
                                   m_ImpDataErrLst.Count = 0 Then
                                    AddToImpErrLst(m_ImpDataErrLst, 1, PO_sLineArray(0).ToString)
                                End If
                                ' Copies the original text of this row's line. A RowIdxInTxtFile
                                ' of 5 takes PO_sLineArray(4).
                                AddToImpErrLst(m_ImpDataErrLst, CInt(sampleTable.Rows(i)("RowIdxInTxtFile")), PO_sLineArray(CInt(sampleTable.Rows(i)("RowIdxInTxtFile")) - 1).ToString)

                                GoTo LoopEnd
                            End If
                        Next
                    End If

                    ' In all-error mode, once anything is queued for re-import no further slips
                    ' are built. Later rows only update progress, although lines of groups with
                    ' read errors are still queued above.
                    If m_ImpDataErrLst.Count > 0 Then           '未処理データテキストファイルに落とすデータあり
                        If m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then '全データエラーの設定の場合、これより以降をセットしない
                            GoTo LoopEnd
                        End If
                    End If

                    '---------------------------------
                    'データセット
                    '---------------------------------
                    'ヘッダー部
                    intRtn = SetJyuStructForAdd(sampleTable.Rows(i), typJyuHd, PO_ErrMsg)
                    If intRtn <> 0 Then
                        Exit Function
                    End If

                    strImpKey = sampleTable.Rows(i)("IMP_KEY").ToString
                    ' Detail numbering restarts at 1 for every slip.
                    j = 1

                    blnAbort = False
                    '明細部
                    row_arrBd = sampleTable.Select("IMP_KEY = '" & strImpKey & "'", "")
                    For k = 0 To row_arrBd.Length - 1
                        '伝区が「490：適要」の場合
                        Dim trimWK As String = row_arrBd(k)("DENKU_CD").ToString.Trim
                        ' Slip type 490 is a memo line. It is built without item-master lookups or
                        ' calculations, so it never returns -50.
                        If trimWK = "490" Then
                            intRtn = SetJyuBdStructForAdd_Tekiyou(row_arrBd(k), typJyuHd, typJyuBd, j, PO_ErrMsg)
                        Else
                            intRtn = SetJyuBdStructForAdd(row_arrBd(k), typJyuHd, typJyuBd, j, PO_ErrMsg)
                        End If

                        ' -50 means an auto-calculation failed and was logged. The detail is still
                        ' added and the loop goes on, so every failing line of the slip is logged
                        ' before the slip is rejected.
                        Select Case intRtn
                            Case 0
                            Case -50
                                blnAbort = True
                            Case Else
                                Exit Function
                        End Select

                        typJyuHd.Bd.Add(typJyuBd)
                        j += 1
                    Next


                    'ヘッダー部の不足項目セット
                    intRtn = UpdateJyuStruct(typJyuHd, g_TokskLst(CInt(sampleTable.Rows(i)("TokskLstIdx"))).TokskMst, j, PO_ErrMsg)
                    If intRtn <> 0 Then
                        Exit Function
                    End If

                    '明細部でエラーのデータがあった場合、以降の処理は行わない
                    'もしくは、取込対象データにセットしない
                    If blnAbort = True Then
                        ' Queues every line of the rejected slip, with the header line first if
                        ' needed, and leaves the slip out of m_JyuHdLst.
                        For k = 0 To sampleTable.Rows.Count - 1
                            If sampleTable.Rows(k)("IMP_KEY").ToString = strImpKey Then
                                If PI_IsIncludeHeader = True AndAlso _
                                   m_ImpDataErrLst.Count = 0 Then
                                    AddToImpErrLst(m_ImpDataErrLst, 1, PO_sLineArray(0).ToString)
                                End If
                                AddToImpErrLst(m_ImpDataErrLst, CInt(sampleTable.Rows(k)("RowIdxInTxtFile")), PO_sLineArray(CInt(sampleTable.Rows(k)("RowIdxInTxtFile")) - 1).ToString)
                            End If
                        Next
                        If m_ImpDataErrLst.Count > 0 AndAlso _
                         m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then '全データエラーの設定の場合、これより以降の処理なし
                            GoTo LoopEnd
                        End If
                        GoTo LoopEnd
                    End If

                    ' Added only after all details and the tax lines are complete, so
                    ' InsertJyuDataFromList receives finished slips.
                    m_JyuHdLst.Add(typJyuHd)

                End If

' Every row, whether it built a slip or was skipped, reports progress and checks for cancel here.
LoopEnd:
                PI_frmSyori.ShowProgress(1, i + 1, sampleTable.Rows.Count)
                Application.DoEvents()
                If PI_frmSyori.CancelClicked = True Then
                    MakeJyuLst = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If

            Next

            MakeJyuLst = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name
        End Try


    End Function

    '**********************************************************************
    '   機能：NEW ROWからgtypJyuHdの内容設定(新規追加時)
    '
    '   引数：PI_ImpData :NEW ROW
    '       ：PO_HdStruct : (gtypJyuHd:受注データ構造体)

    '   戻り：  -255 ：エラー
    '           0：正常終了
    '
    '   備考：
    '   作成：2011/05/23
    '**********************************************************************
    Private Function SetJyuStructForAdd(ByVal PI_ImpData As DataRow, _
                                        ByRef PO_HdStruct As CLS_D06_Jyu.gtypJyuHd, _
                                        ByRef PO_ErrMsg As String) As Integer

        SetJyuStructForAdd = -255
        Try
            PO_ErrMsg = ""

            ' Clears the structure first, because the same header variable is reused for every
            ' slip in MakeJyuLst.
            PO_HdStruct.Initialize()

            PO_HdStruct.KAISYA_CD = gstrKaiCd                                       '会社コード
            PO_HdStruct.JYU_NO = PI_ImpData("JYU_NO").ToString              '受注No
            PO_HdStruct.DEN_YMD = PI_ImpData("DEN_YMD").ToString            '伝票日付
            PO_HdStruct.SETL_YMD = PI_ImpData("SETL_YMD").ToString              '決済日付
            PO_HdStruct.NOUKI_YMD = PI_ImpData("NOUKI_YMD").ToString        '納期日付
            PO_HdStruct.TIKU_CD = PI_ImpData("TIKU_CD").ToString            '地区コード
            PO_HdStruct.TOKSK_TNO = PI_ImpData("TOKSK_TNO").ToString        '得意先担当コード
            ' TokskLstIdx must be a valid index into g_TokskLst here. The billing code,
            ' cash/credit flag, tax-processing flag and both rounding flags are read from that
            ' customer entry.
            PO_HdStruct.SEQSK_CD = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.SEQSK_CD.Trim       '請求先コード
            PO_HdStruct.TOKSK_CD = PI_ImpData("TOKSK_CD").ToString          '得意先コード
            ' Each m_ChkKoumoku flag means the column was part of the import. When it is True the
            ' file value is used, otherwise the master value. A negative list index (no master
            ' match) gives an empty string.
            If m_ChkKoumoku.blnTokskNm1 = True Then
                '取込されたものを優先する
                PO_HdStruct.TOKSK_NM1 = PI_ImpData("TOKSK_NM1").ToString.Trim    '得意先名１
            Else
                If CInt(PI_ImpData("TokskLstIdx")) >= 0 Then
                    PO_HdStruct.TOKSK_NM1 = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.NM1.Trim    '得意先名１
                Else
                    PO_HdStruct.TOKSK_NM1 = ""
                End If
            End If
            If m_ChkKoumoku.blnTokskNm2 = True Then
                '取込されたものを優先する
                PO_HdStruct.TOKSK_NM2 = PI_ImpData("TOKSK_NM2").ToString.Trim    '得意先名２
            Else
                If CInt(PI_ImpData("TokskLstIdx")) >= 0 Then
                    PO_HdStruct.TOKSK_NM2 = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.NM2.Trim    '得意先名２
                Else
                    PO_HdStruct.TOKSK_NM2 = ""
                End If
            End If
            PO_HdStruct.GOTANTOU = PI_ImpData("GOTANTOU").ToString          '御担当様
            If m_ChkKoumoku.blnGenkakeFl = True Then
                '取込されたものを優先する
                PO_HdStruct.GENKAKE_FL = CInt(PI_ImpData("GENKAKE_FL").ToString)   '現掛区分
            Else
                PO_HdStruct.GENKAKE_FL = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.GENKAKE_FL      '現掛区分
            End If
            PO_HdStruct.TAX_PROC_FL = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.TAX_PROC_FL          '消費税計算区分

            ' Staff code precedence: an imported TAN_CD wins, with department and office taken
            ' from the staff master entry at TanLstIdx. Otherwise setting gunyINP_TAN_KBN = 0
            ' takes the customer's sales staff code, and any other value uses the logged-in user's
            ' staff, department and office.
            If m_ChkKoumoku.blnTanCd = True Then
                '取込されたものを優先する
                PO_HdStruct.TAN_CD = PI_ImpData("TAN_CD").ToString        '担当者コード

                PO_HdStruct.BUKA_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.BUKA_CD.Trim        '部課コード
                PO_HdStruct.JIGYOU_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.JIGYOU_CD.Trim    '事業所コード

            Else
                If gunyINP_TAN_KBN = 0 Then
                    '得意先マスター
                    PO_HdStruct.TAN_CD = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.EIG_TNT_CD      '担当者コード

                    PO_HdStruct.BUKA_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.BUKA_CD.Trim        '部課コード
                    PO_HdStruct.JIGYOU_CD = g_TanLst(CInt(PI_ImpData("TanLstIdx"))).TanMst.JIGYOU_CD.Trim    '事業所コード
                Else
                    '共通設定
                    PO_HdStruct.TAN_CD = gstrInpMan                                 '入力担当者　　
                    PO_HdStruct.BUKA_CD = gstrInpBuka                               '入力担当部課コード　
                    PO_HdStruct.JIGYOU_CD = gstrInpJigyou                           '入力事業所コード
                End If
            End If
            PO_HdStruct.KENMEI = PI_ImpData("KENMEI").ToString.Trim         '件名
            PO_HdStruct.NOUNYU_CD = PI_ImpData("NOUNYU_CD").ToString.Trim   '納入先コード

            ' Delivery name, postal code, address and phone follow the same rule, using
            ' NounyuLstIdx into g_NounyuLst. A negative index leaves each field empty unless the
            ' column was imported.
            If m_ChkKoumoku.blnNounyuNm1 = True Then
                '取込されたものを優先する
                PO_HdStruct.NOUNYU_NM1 = PI_ImpData("NOUNYU_NM1").ToString.Trim      '納入先名称１
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then
                    PO_HdStruct.NOUNYU_NM1 = g_NounyuLst(CInt(PI_ImpData("NounyuLstIdx"))).NounyuMst.NOUNYU_NM1.Trim      '納入先名称１
                Else
                    PO_HdStruct.NOUNYU_NM1 = ""
                End If
            End If

            If m_ChkKoumoku.blnNounyuNm2 = True Then
                '取込されたものを優先する
                PO_HdStruct.NOUNYU_NM2 = PI_ImpData("NOUNYU_NM2").ToString.Trim                                      '納入先名称２
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then
                    PO_HdStruct.NOUNYU_NM2 = g_NounyuLst(CInt(PI_ImpData("NounyuLstIdx"))).NounyuMst.NOUNYU_NM2.Trim      '納入先名称２
                Else
                    PO_HdStruct.NOUNYU_NM2 = ""
                End If
            End If

            If m_ChkKoumoku.blnPostNo = True Then
                '取込されたものを優先する
                PO_HdStruct.POST_NO = PI_ImpData("POST_NO").ToString.Trim           '郵便番号
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then
                    PO_HdStruct.POST_NO = g_NounyuLst(CInt(PI_ImpData("NounyuLstIdx"))).NounyuMst.POST_NO.Trim      '郵便番号
                Else
                    PO_HdStruct.POST_NO = ""
                End If
            End If

            If m_ChkKoumoku.blnAdr1 = True Then
                '取込されたものを優先する
                PO_HdStruct.ADR1 = PI_ImpData("ADR1").ToString.Trim             '住所１
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then
                    PO_HdStruct.ADR1 = g_NounyuLst(CInt(PI_ImpData("NounyuLstIdx"))).NounyuMst.ADR1.Trim      '住所１
                Else
                    PO_HdStruct.ADR1 = ""
                End If
            End If

            If m_ChkKoumoku.blnAdr2 = True Then
                '取込されたものを優先する
                PO_HdStruct.ADR2 = PI_ImpData("ADR2").ToString.Trim             '住所２
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then
                    PO_HdStruct.ADR2 = g_NounyuLst(CInt(PI_ImpData("NounyuLstIdx"))).NounyuMst.ADR2.Trim      '住所２
                Else
                    PO_HdStruct.ADR2 = ""
                End If
            End If

            If m_ChkKoumoku.blnTelNo = True Then
                '取込されたものを優先する
                PO_HdStruct.TELNO = PI_ImpData("TELNO").ToString.Trim               '電話番号
            Else
                If CInt(PI_ImpData("NounyuLstIdx")) >= 0 Then
                    PO_HdStruct.TELNO = g_NounyuLst(CInt(PI_ImpData("NounyuLstIdx"))).NounyuMst.TELNO.Trim      '電話番号
                Else
                    PO_HdStruct.TELNO = ""
                End If
            End If

            PO_HdStruct.TEKI_CD = PI_ImpData("TEKI_CD").ToString.Trim        '摘要コード
            If m_ChkKoumoku.blnTekiNm1 = True Then
                '取込されたものを優先する
                PO_HdStruct.TEKI_NM1 = PI_ImpData("TEKI_NM1").ToString.Trim      '摘要名称１
            Else
                If CInt(PI_ImpData("TekiyouLstIdx")) >= 0 Then
                    PO_HdStruct.TEKI_NM1 = g_TekiyouLst(CInt(PI_ImpData("TekiyouLstIdx"))).TekiyouMst.TEKI_NM1.Trim      '摘要名称１
                Else
                    PO_HdStruct.TEKI_NM1 = ""
                End If
            End If
            If m_ChkKoumoku.blnTekiNm2 = True Then
                '取込されたものを優先する
                PO_HdStruct.TEKI_NM2 = PI_ImpData("TEKI_NM2").ToString.Trim     '摘要名称２
            Else
                If CInt(PI_ImpData("TekiyouLstIdx")) >= 0 Then
                    PO_HdStruct.TEKI_NM2 = g_TekiyouLst(CInt(PI_ImpData("TekiyouLstIdx"))).TekiyouMst.TEKI_NM2.Trim      '摘要名称２
                Else
                    PO_HdStruct.TEKI_NM2 = ""
                End If
            End If
            PO_HdStruct.MEMO = PI_ImpData("MEMO").ToString.Trim             'メモ
            ' Fixed values for a newly imported slip. IMPORT_FL = 1 is the condition both
            ' delete-check queries in this module filter on, so it marks slips created by this
            ' import.
            PO_HdStruct.CHECK_FL = 0                                        'チェック区分(0:未チェック 1:チェック済み)
            PO_HdStruct.DENHA_FL = 0                                        '伝発区分
            PO_HdStruct.IMPORT_FL = 1                                       '導入データフラグ
            PO_HdStruct.INPMAN = gstrInpMan                                 '入力担当者　

            ' These rounding flags come from the customer. KNG_HSU_FL drives amount and cost
            ' rounding in SetJyuBdStructForAdd, and TAX_HSU_FL drives line and slip tax rounding.
            PO_HdStruct.KNG_HSU_FL = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.KNG_HSU_FL '消費税−行計算端数区分
            PO_HdStruct.TAX_HSU_FL = g_TokskLst(CInt(PI_ImpData("TokskLstIdx"))).TokskMst.TAX_HSU_FL '明細消費税端数区分

            PO_HdStruct.CNTER_Tok = -1

            PO_HdStruct.KousinSiji = enmKouSiji.Add

            ' When the numbering method is Nyuryoku, the JYU_NO taken from the file is kept.
            ' Otherwise IsGetNewDenNo asks the insert to assign a new number.
            If g_Saiban.SaibanHou_Jyu = FKDef.genmSaibanHou.Nyuryoku Then
                PO_HdStruct.IsGetNewDenNo = False
            Else
                PO_HdStruct.IsGetNewDenNo = True    '採番法がリアルタイム採番 or メニュー採番 の場合に行う
            End If

            SetJyuStructForAdd = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name

        End Try

    End Function

    '**********************************************************************
    '   機能：NEW ROWからgtypJyuBdの内容設定(新規追加時)
    '       :PO_HdStruct : (gtypJyuBd:受注データ構造体)
    '
    '   戻り：  -255 ：エラー
    '           -50 ：自動計算でエラーあり
    '           0：正常終了
    '
    '   備考：
    '   作成：2011/05/23
    '**********************************************************************
    Private Function SetJyuBdStructForAdd(ByRef PO_ImpData As DataRow, _
                                          ByRef PO_HdStruct As CLS_D06_Jyu.gtypJyuHd, _
                                          ByRef PO_BdStruct As CLS_D06_Jyu.gtypJyuBd, _
                                          ByVal PI_BodySeq As Integer, _
                                          ByRef PO_ErrMsg As String) As Integer
        ' Date used to pick the tax rate: the detail's due date, or the slip date when that is
        ' empty.
        Dim dateWK As String = ""
        ' Calculation errors are collected rather than returned at once. The method keeps going so
        ' every failing calculation of the line is logged, and then it returns -50.
        Dim blnErr As Boolean = False
        SetJyuBdStructForAdd = -255
        Try
            PO_ErrMsg = ""
            PO_BdStruct.Initialize()

            PO_BdStruct.DelChk = False
            PO_BdStruct.JMEI_SEQ = PI_BodySeq   '明細連番(すでにセットしてある)
            PO_BdStruct.LINE_NO = PI_BodySeq    '行番号

            PO_BdStruct.DENKU_CD = PO_ImpData("DENKU_CD").ToString.Trim  '伝区コード
            PO_BdStruct.SYUKKA_FL = FKDef.genmSyukkaFl.Mi                     '出荷状況区分

            PO_BdStruct.HIN_CD = PO_ImpData("HIN_CD").ToString.Trim     '品名コード

            '伝区コードによる倉庫コードのクリア処理
            Select Case PO_BdStruct.DENKU_CD
                Case "413", "423", "490"   '「413：掛返品」「423：掛入金」「490：適用」の場合
                    PO_BdStruct.SOUKO_CD = ""   '倉庫コード
                Case Else
                    PO_BdStruct.SOUKO_CD = PO_ImpData("SOUKO_CD").ToString.Trim '倉庫コード
            End Select

            ' Item fields use the same pattern as the header. The file value is used when the
            ' column was imported, otherwise the item master entry at HinLstIdx, which must then
            ' be a valid index.
            If m_ChkKoumoku.blnHinNm1 = True Then
                '取込されたものを優先する
                PO_BdStruct.HIN_NM1 = PO_ImpData("HIN_NM1").ToString   '品名１
            Else
                PO_BdStruct.HIN_NM1 = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.NM1.Trim   '品名１
            End If
            If m_ChkKoumoku.blnKikaku = True Then
                '取込されたものを優先する
                PO_BdStruct.KIKAKU = PO_ImpData("KIKAKU").ToString      '規格

            Else
                PO_BdStruct.KIKAKU = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.NM2.Trim   '規格
            End If
            If m_ChkKoumoku.blnHinSyuCd = True Then
                PO_BdStruct.HIN_SYU_CD = PO_ImpData("HIN_SYU_CD").ToString  '品種コード
            Else
                PO_BdStruct.HIN_SYU_CD = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.HIN_SYU_CD_JYU.Trim  '品種コード ※受注品種コードを設定
            End If
            If m_ChkKoumoku.blnSunPou1 = True Then
                PO_BdStruct.SUNPOU_1 = CDec(PO_ImpData("SUNPOU_1"))     '寸法
            Else
                PO_BdStruct.SUNPOU_1 = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.SUNPOU_1   '寸法
            End If
            If m_ChkKoumoku.blnSunPou2 = True Then
                PO_BdStruct.SUNPOU_2 = CDec(PO_ImpData("SUNPOU_2"))     '寸法
            Else
                PO_BdStruct.SUNPOU_2 = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.SUNPOU_2   '寸法
            End If
            If m_ChkKoumoku.blnSunPou3 = True Then
                PO_BdStruct.SUNPOU_3 = CDec(PO_ImpData("SUNPOU_3"))     '寸法
            Else
                PO_BdStruct.SUNPOU_3 = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.SUNPOU_3   '寸法
            End If
            If m_ChkKoumoku.blnSunPou4 = True Then
                PO_BdStruct.SUNPOU_4 = CDec(PO_ImpData("SUNPOU_4"))     '寸法
            Else
                PO_BdStruct.SUNPOU_4 = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.SUNPOU_4   '寸法
            End If

            ' Tolerances are never taken from the item master. When a column is not imported its
            ' value is 0.
            If m_ChkKoumoku.blnKousa1P = True Then
                PO_BdStruct.KOUSA_1_P = CDec(PO_ImpData("KOUSA_1_P"))     '＋公差1
            Else
                PO_BdStruct.KOUSA_1_P = 0   '＋公差1
            End If
            If m_ChkKoumoku.blnKousa1N = True Then
                PO_BdStruct.KOUSA_1_N = CDec(PO_ImpData("KOUSA_1_N"))     '−公差1
            Else
                PO_BdStruct.KOUSA_1_N = 0   '−公差1
            End If
            If m_ChkKoumoku.blnKousa2P = True Then
                PO_BdStruct.KOUSA_2_P = CDec(PO_ImpData("KOUSA_2_P"))     '＋公差2
            Else
                PO_BdStruct.KOUSA_2_P = 0   '＋公差2
            End If
            If m_ChkKoumoku.blnKousa2N = True Then
                PO_BdStruct.KOUSA_2_N = CDec(PO_ImpData("KOUSA_2_N"))     '−公差2
            Else
                PO_BdStruct.KOUSA_2_N = 0   '−公差2
            End If
            If m_ChkKoumoku.blnKousa3P = True Then
                PO_BdStruct.KOUSA_3_P = CDec(PO_ImpData("KOUSA_3_P"))     '＋公差3
            Else
                PO_BdStruct.KOUSA_3_P = 0   '＋公差3
            End If
            If m_ChkKoumoku.blnKousa3N = True Then
                PO_BdStruct.KOUSA_3_N = CDec(PO_ImpData("KOUSA_3_N"))     '−公差3
            Else
                PO_BdStruct.KOUSA_3_N = 0   '−公差3
            End If
            If m_ChkKoumoku.blnKousa4P = True Then
                PO_BdStruct.KOUSA_4_P = CDec(PO_ImpData("KOUSA_4_P"))     '＋公差4
            Else
                PO_BdStruct.KOUSA_4_P = 0   '＋公差4
            End If
            If m_ChkKoumoku.blnKousa4N = True Then
                PO_BdStruct.KOUSA_4_N = CDec(PO_ImpData("KOUSA_4_N"))     '−公差4
            Else
                PO_BdStruct.KOUSA_4_N = 0   '−公差4
            End If
            ' A detail without an imported due date inherits the header's NOUKI_YMD, which
            ' SetJyuStructForAdd has already set.
            If m_ChkKoumoku.blnMeiNouki = True Then
                PO_BdStruct.NOUKI_YMD = PO_ImpData("MEI_NOUKI_YMD").ToString    '明細納期日付
            Else
                PO_BdStruct.NOUKI_YMD = PO_HdStruct.NOUKI_YMD    '明細納期日付
            End If
            ' The imported tax class is used when the item-kind column flag is set. Otherwise the
            ' sales tax class of the item master is used.
            If m_ChkKoumoku.blnHinSyuCd = True Then
                PO_BdStruct.KAZEI_CD = PO_ImpData("KAZEI_CD").ToString      '課税区分
            Else
                PO_BdStruct.KAZEI_CD = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.KAZEI_URICD.Trim  '課税区分 
            End If
            ' For example, an empty detail due date falls back to DEN_YMD, so the rate is the one
            ' in force on the slip date.
            If PO_BdStruct.NOUKI_YMD <> "" Then
                dateWK = PO_BdStruct.NOUKI_YMD
            Else
                dateWK = PO_HdStruct.DEN_YMD
            End If
            PO_BdStruct.ZEIRIT = FK14_GetZeirit(g_KazeiAll, PO_BdStruct.KAZEI_CD, dateWK)   '税率

            If m_ChkKoumoku.blnTankaKbn = True Then
                PO_BdStruct.TANKA_KBN = PO_ImpData("TANKA_KBN").ToString.Trim     '単価区分
            Else
                PO_BdStruct.TANKA_KBN = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.TANKA_KBN.Trim   '単価区分 
            End If
            If m_ChkKoumoku.blnGTankaKbn = True Then
                PO_BdStruct.G_TANKA_KBN = PO_ImpData("G_TANKA_KBN").ToString.Trim      '原価単価区分
            Else
                PO_BdStruct.G_TANKA_KBN = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.G_TANKA_KBN.Trim   '原価単価区分 
            End If
            If m_ChkKoumoku.blnSurTaniNm = True Then
                PO_BdStruct.SUR_TANI_NM = PO_ImpData("SUR_TANI_NM").ToString.Trim    '数量単位名
            Else
                PO_BdStruct.SUR_TANI_NM = g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.SUR_TANI_NM.Trim   '数量単位名 
            End If
            ' Unit weight is either imported or calculated from the four dimensions and the item's
            ' gravity, weight-per-unit and weight-calculation flag. A failure logs the message
            ' under this row's file line number.
            If m_ChkKoumoku.blnTaniJur = True Then
                PO_BdStruct.TANI_JUR = CDec(PO_ImpData("TANI_JUR"))     '単位重量
            Else
                '単位重量を自動計算
                If AutoCalc_TaniJur(PO_BdStruct.SUNPOU_1, PO_BdStruct.SUNPOU_2, PO_BdStruct.SUNPOU_3, PO_BdStruct.SUNPOU_4,
                                     g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.HIJYU,
                                     g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.METUKE,
                                     g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.JUR_KEI_FL,
                                     PO_BdStruct.TANI_JUR,
                                     PO_ErrMsg) <> 0 Then
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                    blnErr = True
                End If
            End If
            ' Quantity is always taken from the file. A non-numeric value makes CDec throw, so the
            ' row fails with -255 rather than -50.
            PO_BdStruct.INSU = CDec(PO_ImpData("INSU"))     '員数
            If m_ChkKoumoku.blnNobeNagasa = True Then
                PO_BdStruct.JYU_NAGASA = CDec(PO_ImpData("NOBE_NAGASA"))     '伸べ長さ
            Else
                '伸べ長さを自動計算
                If AutoCalc_NobeNagasa(PO_BdStruct.SUNPOU_4, PO_BdStruct.INSU, PO_BdStruct.JYU_NAGASA, PO_ErrMsg) <> 0 Then
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                    blnErr = True
                End If
            End If
            If m_ChkKoumoku.blnJur = True Then
                PO_BdStruct.JUR = CDec(PO_ImpData("JUR"))     '重量
            Else
                '重量を自動計算
                If AutoCalc_Jur(g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.JUR_KEI_FL,
                                 PO_BdStruct.TANI_JUR,
                                 PO_BdStruct.SUNPOU_4,
                                 PO_BdStruct.INSU,
                                 g_HinLst(CInt(PO_ImpData("HinLstIdx"))).HinMst.JUR_HSU_FL,
                                 PO_BdStruct.JUR, PO_ErrMsg) <> 0 Then
                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                    blnErr = True
                End If

            End If
            PO_BdStruct.TANKA = CDec(PO_ImpData("TANKA"))       '単価

            ' Pricing basis decides the quantity. For example, with JUR 12.5 and INSU 3, TANKA_KBN
            ' "K" gives SUR 12.5 and any other value gives SUR 3.
            If PO_BdStruct.TANKA_KBN = "K" Then '重量単価の場合
                PO_BdStruct.SUR = PO_BdStruct.JUR
            Else    '員数単価の場合
                PO_BdStruct.SUR = PO_BdStruct.INSU
            End If

            If m_ChkKoumoku.blnKin = True Then
                PO_BdStruct.KIN = CDec(PO_ImpData("KIN"))       '金額
            Else
                ' The amount is calculated from the price basis, quantity, weight and unit price,
                ' rounded with the header's KNG_HSU_FL.
                If AutoCalc_Kin(PO_BdStruct.TANKA_KBN,
                                PO_BdStruct.INSU,
                                PO_BdStruct.JUR,
                                PO_BdStruct.TANKA,
                                PO_HdStruct.KNG_HSU_FL,
                                PO_BdStruct.KIN,
                                PO_ErrMsg) <> 0 Then

                    AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                    blnErr = True

                End If
            End If

            '消費税の計算
            If AutoCalc_LineZei(PO_BdStruct.KIN,
                            PO_HdStruct.TAX_PROC_FL,
                            PO_HdStruct.TAX_HSU_FL,
                            PO_BdStruct.ZEIRIT,
                            PO_BdStruct.ZEIOFF,
                            PO_BdStruct.ZEI,
                            PO_ErrMsg) <> 0 Then

                AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                blnErr = True

            End If
            PO_BdStruct.IKKATUZEI = 0   '一括税額

            ' Cost fields are kept only for slip types 410 and 420. The unit cost is always read
            ' from the file, and the cost and its tax use the same rules as the sales amount.
            Select Case PO_BdStruct.DENKU_CD
                Case "410", "420"   '約定,掛売上仕入れ時
                    PO_BdStruct.GENTANKA = CDec(PO_ImpData("GENTANKA"))       '原単価
                    If m_ChkKoumoku.blnGenka = True Then
                        PO_BdStruct.GENKA = CDec(PO_ImpData("GENKA"))       '原価
                    Else
                        If AutoCalc_Genka(PO_BdStruct.G_TANKA_KBN,
                                          PO_BdStruct.INSU,
                                          PO_BdStruct.JUR,
                                          PO_BdStruct.GENTANKA,
                                          PO_HdStruct.KNG_HSU_FL,
                                          PO_BdStruct.GENKA,
                                          PO_ErrMsg) <> 0 Then
                            AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                            blnErr = True
                        End If
                    End If

                    '消費税の計算
                    If AutoCalc_LineZei(PO_BdStruct.GENKA,
                                    PO_HdStruct.TAX_PROC_FL,
                                    PO_HdStruct.TAX_HSU_FL,
                                    PO_BdStruct.ZEIRIT,
                                    PO_BdStruct.GEN_ZEIOFF,
                                    PO_BdStruct.GEN_ZEI,
                                    PO_ErrMsg) <> 0 Then

                        AddToImpErrLst(m_ImpErrLst, CInt(PO_ImpData("RowIdxInTxtFile")), PO_ErrMsg)
                        blnErr = True
                    End If

                Case Else
                    '上記以外
                    PO_BdStruct.GENTANKA = 0        '原単価
                    PO_BdStruct.GENKA = 0           '原価
                    PO_BdStruct.GEN_ZEIOFF = 0      '原価(税抜)
                    PO_BdStruct.GEN_ZEI = 0         '原価消費税額
            End Select
            PO_BdStruct.BIKOU = PO_ImpData("BIKOU").ToString.Trim           '備考
            PO_BdStruct.SIRSK_CD = PO_ImpData("MEI_SIRSK_CD").ToString.Trim '仕入先コード
            ' These three flags are converted with CInt, so an empty or non-numeric value throws
            ' and the line fails with -255.
            PO_BdStruct.CHECK_MK = CInt(PO_ImpData("CHECK_MK"))                   'チェックマーク

            PO_BdStruct.CHOKUSO_FL = CInt(PO_ImpData("CHOKUSO_FL"))     '直送区分

            PO_BdStruct.CUT_KBN = CInt(PO_ImpData("CUT_KBN"))           'カット伝票区分

            PO_BdStruct.INPMAN = gstrInpMan         '入力担当者　　
            PO_BdStruct.KousinSiji = enmKouSiji.Add
            ' Only calculation failures give -50. Conversion or lookup exceptions have already
            ' ended the method through the Catch with -255.
            If blnErr = True Then
                SetJyuBdStructForAdd = -50
            Else
                SetJyuBdStructForAdd = 0
            End If


        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name

        End Try

    End Function

    '伝区が「490：適要」の場合はこっちを呼ぶ
    Private Function SetJyuBdStructForAdd_Tekiyou(ByRef PO_ImpData As DataRow, _
                                                    ByRef PO_HdStruct As CLS_D06_Jyu.gtypJyuHd, _
                                                    ByRef PO_BdStruct As CLS_D06_Jyu.gtypJyuBd, _
                                                    ByVal PI_BodySeq As Integer, _
                                                    ByRef PO_ErrMsg As String) As Integer

        ' Builds a memo (490) line. Only the imported names, remark and three flags are kept, and
        ' every quantity, amount and tax is zero. HinLstIdx is never read, so these lines need no
        ' item-master match and add nothing to the tax totals.
        SetJyuBdStructForAdd_Tekiyou = -255
        Try
            PO_ErrMsg = ""
            PO_BdStruct.Initialize()

            PO_BdStruct.DelChk = False
            PO_BdStruct.JMEI_SEQ = PI_BodySeq   '明細連番(すでにセットしてある)
            PO_BdStruct.LINE_NO = PI_BodySeq    '行番号

            PO_BdStruct.DENKU_CD = PO_ImpData("DENKU_CD").ToString.Trim '伝区コード
            PO_BdStruct.SYUKKA_FL = FKDef.genmSyukkaFl.Mi                     '出荷状況区分

            PO_BdStruct.HIN_CD = ""      '品名コード
            PO_BdStruct.SOUKO_CD = ""   '倉庫コード

            If m_ChkKoumoku.blnHinNm1 = True Then
                '取込されたものを優先する
                PO_BdStruct.HIN_NM1 = PO_ImpData("HIN_NM1").ToString   '品名１
            Else
                PO_BdStruct.HIN_NM1 = "" '品名１
            End If
            If m_ChkKoumoku.blnKikaku = True Then
                '取込されたものを優先する
                PO_BdStruct.KIKAKU = PO_ImpData("KIKAKU").ToString      '規格
            Else
                PO_BdStruct.KIKAKU = "" '規格
            End If
            PO_BdStruct.HIN_SYU_CD = ""                                     '品種コード
            PO_BdStruct.NOUKI_YMD = ""                                      '明細納期日付
            PO_BdStruct.KAZEI_CD = ""                                       '課税区分
            PO_BdStruct.ZEIRIT = 0                                          '税率
            PO_BdStruct.TANKA_KBN = ""                                      '単価区分
            PO_BdStruct.G_TANKA_KBN = ""                                    '原価単価区分
            PO_BdStruct.SUR_TANI_NM = ""                                    '数量単位名
            PO_BdStruct.SUNPOU_1 = 0                                        '寸法
            PO_BdStruct.SUNPOU_2 = 0                                        '寸法
            PO_BdStruct.SUNPOU_3 = 0                                        '寸法
            PO_BdStruct.SUNPOU_4 = 0                                        '寸法
            PO_BdStruct.KOUSA_1_P = 0                                       '＋公差1
            PO_BdStruct.KOUSA_1_N = 0                                       '−公差1
            PO_BdStruct.KOUSA_2_P = 0                                       '＋公差2
            PO_BdStruct.KOUSA_2_N = 0                                       '−公差2
            PO_BdStruct.KOUSA_3_P = 0                                       '＋公差3
            PO_BdStruct.KOUSA_3_N = 0                                       '−公差3
            PO_BdStruct.KOUSA_4_P = 0                                       '＋公差4
            PO_BdStruct.KOUSA_4_N = 0                                       '−公差4
            PO_BdStruct.TANI_JUR = 0                                        '単位重量
            PO_BdStruct.INSU = 0                                            '員数
            PO_BdStruct.JYU_NAGASA = 0                                      '重量計算用長さ
            PO_BdStruct.JUR = 0                                             '重量
            PO_BdStruct.TANKA = 0                                           '単価
            PO_BdStruct.SUR = 0                                             '数量
            PO_BdStruct.KIN = 0                                             '金額
            PO_BdStruct.ZEIOFF = 0                                          '消費税（内税時のみセット）
            PO_BdStruct.ZEI = 0                                             '消費税額
            PO_BdStruct.IKKATUZEI = 0                                       '一括税額
            PO_BdStruct.GENTANKA = 0                                        '原単価
            PO_BdStruct.GENKA = 0                                           '原価
            PO_BdStruct.GEN_ZEIOFF = 0                                      '原価(税抜)
            PO_BdStruct.GEN_ZEI = 0                                         '原価消費税額
            PO_BdStruct.BIKOU = PO_ImpData("BIKOU").ToString.Trim           '備考
            PO_BdStruct.SIRSK_CD = ""                                       '仕入先コード
            PO_BdStruct.CHECK_MK = CInt(PO_ImpData("CHECK_MK"))                   'チェックマーク
            PO_BdStruct.CHOKUSO_FL = CInt(PO_ImpData("CHOKUSO_FL"))     '直送区分
            PO_BdStruct.CUT_KBN = CInt(PO_ImpData("CUT_KBN"))           'カット伝票区分
            PO_BdStruct.INPMAN = gstrInpMan         '入力担当者　　
            PO_BdStruct.KousinSiji = enmKouSiji.Add

            SetJyuBdStructForAdd_Tekiyou = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' Finishes a slip after its details are built. It totals the details by tax class and rate,
    ''' applies slip-level tax rounding back to the details, and for external-tax slips appends one
    ''' consumption-tax line per non-zero rate.
    ''' </summary>
    Private Function UpdateJyuStruct(ByRef PO_HdStruct As CLS_D06_Jyu.gtypJyuHd, _
                                    ByVal PI_Toksk As CLS_M32_Toksk.gtypToksk, _
                                    ByVal PI_MaxBodySeq As Integer, _
                                    ByRef PO_ErrMsg As String) As Integer

        UpdateJyuStruct = -255
        Dim typJyuBd As New CLS_D06_Jyu.gtypJyuBd
        Dim blnCalcDen As Boolean = False
        Dim strFlag As String = ""
        ' Tax lines get line numbers starting at the configured gunyTAX_LAST_LINE_NO, independent
        ' of the number of details, while their detail sequence continues from PI_MaxBodySeq.
        Dim intLine As Integer = gunyTAX_LAST_LINE_NO

        Try
            PO_ErrMsg = ""

            ' g_TotalByZeirit is the shared working list that AddToTotalByZeirit fills and
            ' AutoCalcDenpyoZei reads and updates. It is replaced here so every slip starts from
            ' empty totals.
            g_TotalByZeirit = New List(Of typTotalByZeirit)
            Dim i As Integer
            For i = 0 To PO_HdStruct.Bd.Count - 1
                typJyuBd = PO_HdStruct.Bd(i)
                ' Each detail adds its amount, tax-exclusive part and tax to the bucket for its
                ' tax class and rate. Memo lines add zeros.
                If AddToTotalByZeirit(typJyuBd.KAZEI_CD, "", typJyuBd.ZEIRIT, typJyuBd.KIN, typJyuBd.ZEIOFF, typJyuBd.ZEI, False, "", PO_ErrMsg) <> 0 Then
                    Exit Function
                End If
            Next

            '消費税の端数計算処理
            Select Case PO_HdStruct.TAX_PROC_FL
                Case FKDef.genmTaxProcFl.DenUti
                    If AutoCalcDenpyoZei(PO_HdStruct.TAX_PROC_FL, PO_HdStruct.TAX_HSU_FL, PO_ErrMsg, False) <> 0 Then
                        Exit Function
                    End If
                    blnCalcDen = True
                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                    If AutoCalcDenpyoZei(PO_HdStruct.TAX_PROC_FL, PO_HdStruct.TAX_HSU_FL, PO_ErrMsg, False) <> 0 Then
                        Exit Function
                    End If
                    blnCalcDen = True
            End Select

            If blnCalcDen = True Then
                '後計算の結果を合算金額に反映する
                For i = 0 To g_TotalByZeirit.Count - 1
                    ' Buckets with a zero rate are skipped, so no rounding is applied to them and
                    ' they get no tax line.
                    If g_TotalByZeirit(i).ZEIRIT <> 0 Then
                        For j = 0 To PO_HdStruct.Bd.Count - 1
                            typJyuBd = PO_HdStruct.Bd(j)
                            ' The rounding difference goes to the first matching detail only. If
                            ' details 1 and 3 share the class and rate and HasuuZei is 1, only
                            ' detail 1 gets ZEI + 1. For tax-inclusive slips ZEIOFF is reduced by
                            ' the same amount, so ZEIOFF + ZEI stays equal to the total.
                            If typJyuBd.KAZEI_CD = g_TotalByZeirit(i).KAZEI_CD AndAlso _
                               typJyuBd.ZEIRIT = g_TotalByZeirit(i).ZEIRIT Then

                                If PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                    typJyuBd.ZEIOFF -= g_TotalByZeirit(i).HasuuZei
                                    typJyuBd.ZEI += g_TotalByZeirit(i).HasuuZei
                                    typJyuBd.IKKATUZEI = g_TotalByZeirit(i).IKKATUZEI
                                Else
                                    typJyuBd.ZEI += g_TotalByZeirit(i).HasuuZei
                                End If
                                PO_HdStruct.Bd(j) = typJyuBd                'Listの場合、個別にセット

                                Exit For
                            End If
                        Next
                    End If
                Next
            End If

            ' The slip type of the added tax lines follows the header's cash/credit flag: 971 for
            ' cash and 961 for everything else.
            Select Case PO_HdStruct.GENKAKE_FL
                Case FKDef.genmGenKakeFl.Cash
                    strFlag = "971"     '現売
                Case Else
                    strFlag = "961"     '掛売
            End Select
            ' Only tax-exclusive slip modes get separate tax lines. For tax-inclusive slips the
            ' tax stays inside the detail amounts.
            If PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto OrElse _
                PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                If g_TotalByZeirit.Count > 0 Then
                    ' Sorting by tax class and then rate gives the tax lines a fixed order that
                    ' does not depend on the order of the details.
                    Dim sort As typTotalByZeirit() = g_TotalByZeirit.OrderBy(Function(n) n.KAZEI_CD).ThenBy(Function(n) n.ZEIRIT).ToArray
                    For i = 0 To sort.Count - 1
                        If sort(i).ZEIRIT <> 0 Then
                            ' Clears the working detail left over from the rounding loop before it
                            ' is reused. For example, with j = 4 and two non-zero buckets, the tax
                            ' lines get sequences 4 and 5 and line numbers gunyTAX_LAST_LINE_NO
                            ' and gunyTAX_LAST_LINE_NO + 1.
                            typJyuBd.Initialize()
                            typJyuBd.JMEI_SEQ = PI_MaxBodySeq        '明細連番
                            typJyuBd.LINE_NO = intLine
                            typJyuBd.DENKU_CD = strFlag
                            typJyuBd.HIN_CD = gunyZEI_CD
                            typJyuBd.HIN_NM1 = "消費税"
                            typJyuBd.HIN_SYU_CD = g_sHinSyuCd_Zei
                            typJyuBd.KAZEI_CD = sort(i).KAZEI_CD
                            typJyuBd.ZEIRIT = CInt(sort(i).ZEIRIT)
                            typJyuBd.IKKATUZEI = sort(i).IKKATUZEI
                            typJyuBd.INPMAN = gstrInpMan
                            typJyuBd.KousinSiji = enmKouSiji.Add
                            PO_HdStruct.Bd.Add(typJyuBd)            '登録処理対象に設定

                            ' PI_MaxBodySeq is passed ByVal, so this increment only numbers the
                            ' next tax line and is not returned to MakeJyuLst.
                            PI_MaxBodySeq += 1          '行番号が明細の最大行でなくなる
                            intLine += 1                '消費税行番号加算
                        End If



                    Next
                End If
            End If

            UpdateJyuStruct = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name
        End Try

    End Function
    '**********************************************************************
    '   機能：取込対称のデータをDBに登録する
    '
    '
    '   戻り：  -255 ：エラー
    '           0：正常終了
    '        100:処理中止指示
    '
    '   備考：
    '
    '   作成：2011/05/23
    '**********************************************************************
    Private Function InsertJyuDataFromList(ByRef PI_frmSyori As FRM_COM09_001, _
                                           ByRef PO_ErrMsg As String, _
                                           ByRef PO_SaiWrnMsg As String) As Integer

        Dim intRtn As Integer
        ' Inserts every slip in m_JyuHdLst inside the transaction that DataImportJyu opened. It
        ' does not commit or roll back itself.
        InsertJyuDataFromList = -255

        Try

            Dim strSvrTime As String

            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            'nowtimeはこの時点で決定
            strSvrTime = gcnnMain.GetSvrTime(False)

            PI_frmSyori.ShowProgress(2, 0, m_JyuHdLst.Count)

            For i As Integer = 0 To m_JyuHdLst.Count - 1

                ' -150 and -100 are returned as is, and DataImportJyu passes them to its caller.
                ' Any other nonzero result leaves -255. PO_SaiWrnMsg receives whatever warning
                ' text the insert sets.
                intRtn = g_clsJyu.InsertOneDenpyo(m_JyuHdLst(i), strSvrTime, False, _
                                                    PO_ErrMsg, PO_SaiWrnMsg, True)
                Select Case intRtn
                    Case -150, -100
                        InsertJyuDataFromList = intRtn
                        Exit Function
                    Case 0
                    Case Else
                        Exit Function
                End Select

                PI_frmSyori.ShowProgress(2, i + 1, m_JyuHdLst.Count)

                Application.DoEvents()
                ' Cancel is checked after a slip has been inserted. The caller then rolls back the
                ' whole transaction, so that slip is undone too.
                If PI_frmSyori.CancelClicked = True Then
                    InsertJyuDataFromList = 100
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo ExitCaller
                End If

                ' Counted only after the cancel check, so WriteCnt is the number of slips that
                ' passed it. It is published only after commit.
                m_SyoriCnt.WriteCnt += 1

            Next

            InsertJyuDataFromList = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                sf.GetMethod.ReflectedType.ToString & vbCrLf & _
                sf.GetMethod.Name
        End Try
' The cancel path jumps here with the result already set to 100.
ExitCaller:

    End Function

#End Region

#Region "伝票一括削除"
    '**********************************************************************
    '   機能：一括で受注データの削除処理
    '
    '   引数：PI_OwnerForm : Owner
    '        PI_ErrLogFullPath : エラーログファイルのFullPath
    '       ：PO_ErrMsg :エラー時のエラーメッセージ
    '
    '   戻り：  -255 ：エラー
    '           -50 ：削除できないデータあり
    '           0：正常終了
    '        15:対象データなし
    '        100:処理中止指示
    '
    '   備考：
    '   作成：2011/05/23
    '**********************************************************************
    Public Function DataDeleteJyu(ByVal PI_OwnerForm As System.Windows.Forms.Form,
                                  ByVal PI_ErrLogFullPath As String,
                                  ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer
        Dim typErr As Com01Err
        Dim strSvrTime As String
        Dim blnTran As Boolean = False
        Dim frmMsg As FRM_COM09_001 = Nothing
        Dim ds As DataSet = Nothing
        Dim strSql As String

        ' Returns 0 when done, -50 when the delete is refused and logged, 15 when nothing matches,
        ' 100 on cancel, and -255 on any other failure.
        DataDeleteJyu = -255

        Try
            PO_ErrMsg = ""

            ' The delete reuses the import error list for its refusal messages, so any leftover
            ' import errors are cleared first.
            m_ImpErrLst.Clear()

            ' Two dialog steps. Step 0 has a maximum of 2 and is counted up once after each
            ' pre-check query.
            frmMsg = New FRM_COM09_001(PI_OwnerForm, True, New String() {"削除データの読み込み", "受注データの削除"})

            '__________処理件数を表示する
            frmMsg.ShowProgress(0, 0, 2)

            ' One server time is shared by every DeleteOneDenpyo call in this run.
            strSvrTime = gcnnMain.GetSvrTime(False)

            'あらかじめ切断伝票へリレーしているかチェック(対象が存在したらエラー)
            strSql = MakeSqlCutRelay_Check(PO_ErrMsg)
            ds = New DataSet
            typErr = gcnnMain.ExecuteAdapter(strSql, ds)
            Select Case typErr
                Case Com01Err.Ok
                    '指定したデータは切断伝票へリレーしているため、削除できません
                    For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                        ' Each blocking slip adds one entry, identified by its order number,
                        ' before the log file is written once for all of them.
                        AddToImpDataErrLst_Delete(m_ImpErrLst, "受注番号:" & ds.Tables(0).Rows(i)("JYU_NO").ToString.Trim,
                                               "切断伝票へリレーしているため、このデータを削除できません。")
                    Next
                    If MakeErrLogFile_Delete(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                        m_OneErrMsg.strErrMsg = "一括削除データにエラーがありましたが、" & vbCrLf & _
                                                "エラーログを作成できませんでした。"
                    Else
                        m_OneErrMsg.strErrMsg = "一括削除データにエラーがありました。" & vbCrLf & _
                                                "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                    End If
                    g_Errmsg.Add(m_OneErrMsg)
                    DataDeleteJyu = -50
                    Exit Function

                Case Com01Err.Inv

                Case Else
                    PO_ErrMsg = "一括削除対象の受注出荷履歴の検索に失敗しました。"
                    Exit Function
            End Select


            ' Second pre-check, reached only when no cut-slip relay was found. Any slip with
            ' shipment history blocks the whole delete in the same way.
            strSql = MakeSqlJyuSyukka_Check(PO_ErrMsg)
            ds = New DataSet
            typErr = gcnnMain.ExecuteAdapter(strSql, ds)
            Select Case typErr
                Case Com01Err.Ok
                    '指定したデータは受注出荷履歴が発生しているため、削除できません
                    For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                        AddToImpDataErrLst_Delete(m_ImpErrLst, "受注番号:" & ds.Tables(0).Rows(i)("JYU_NO").ToString.Trim,
                                               "受注出荷履歴が発生しているため、このデータを削除できません。")
                    Next
                    If MakeErrLogFile_Delete(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                        m_OneErrMsg.strErrMsg = "一括削除データにエラーがありましたが、" & vbCrLf & _
                                                "エラーログを作成できませんでした。"
                    Else
                        m_OneErrMsg.strErrMsg = "一括削除データにエラーがありました。" & vbCrLf & _
                                                "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                    End If
                    g_Errmsg.Add(m_OneErrMsg)
                    DataDeleteJyu = -50
                    Exit Function

                Case Com01Err.Inv

                Case Else
                    PO_ErrMsg = "一括削除対象の受注出荷履歴の検索に失敗しました。"
                    Exit Function
            End Select

            frmMsg.CountUp(0)
            Application.DoEvents()
            If frmMsg.CancelClicked = True Then
                DataDeleteJyu = 100
                PO_ErrMsg = "処理を中止しました。"
                GoTo ExitCaller
            End If

            Dim arr_Jyu As New List(Of CLS_D06_Jyu.gtypJyuHd)

            ' Fills arr_Jyu with the slips to delete. 15 means no slip matches, and the run ends
            ' before any transaction is opened.
            intRtn = g_clsJyu.GetDenpyoLst(arr_Jyu, PO_ErrMsg, True)
            Select Case intRtn
                Case 0
                Case 15
                    DataDeleteJyu = 15
                    PO_ErrMsg = "指定した条件に一致する一括削除対象の受注伝票が存在しません。"
                    Exit Function

                Case Else
                    PO_ErrMsg = "一括削除対象の受注伝票の検索に失敗しました。"
                    Exit Function
            End Select

            frmMsg.CountUp(0)
            Application.DoEvents()
            If frmMsg.CancelClicked = True Then
                DataDeleteJyu = 100
                PO_ErrMsg = "処理を中止しました。"
                GoTo ExitCaller
            End If

            '一括削除
            typErr = gcnnMain.BeginTrans()
            If typErr <> Com01Err.Ok Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            blnTran = True

            '__________一覧の対象件数を表示する
            frmMsg.ShowProgress(1, 0, arr_Jyu.Count)
            For i As Integer = 0 To arr_Jyu.Count - 1
                ' Any nonzero result stops the loop, keeps the message from DeleteOneDenpyo, and
                ' leaves the result at -255.
                intRtn = g_clsJyu.DeleteOneDenpyo(arr_Jyu(i), strSvrTime, False, PO_ErrMsg, True)
                Select Case intRtn
                    Case 0  '正常
                    Case Else
                        Exit Function
                End Select

                '__________処理件数を表示する
                frmMsg.ShowProgress(1, i + 1, arr_Jyu.Count)

                Application.DoEvents()
                ' The GoTo leaves the Try, but the Finally block still runs and rolls back every
                ' delete made so far.
                If frmMsg.CancelClicked = True Then
                    DataDeleteJyu = 100
                    PO_ErrMsg = "処理を中止しました。"
                    GoTo ExitCaller
                End If

            Next
            arr_Jyu.Clear()

            ' blnTran is cleared only after Commit, so the Finally block does not roll back
            ' committed deletes.
            gcnnMain.Commit()
            blnTran = False

            DataDeleteJyu = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf &
                        sf.GetMethod.Name

        Finally
            If blnTran = True Then
                gcnnMain.RollBack()
                blnTran = False
            End If
            Try
                If frmMsg Is Nothing = False Then
                    frmMsg.Close()
                    frmMsg = Nothing
                End If
            Catch ex As Exception

            End Try
            ' Disposes whichever DataSet was assigned last.
            Try
                If ds Is Nothing = False Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex As Exception

            End Try
        End Try
' Cancel paths jump here with the result already set to 100, after the Finally block has run.
ExitCaller:

    End Function

    ''' <summary>
    ''' Builds the query that finds imported slips (IMPORT_FL = 1) of the current company with at
    ''' least one detail in D08_JYU_SYUKKA. It filters by the same order number and registration
    ''' date range as g_clsJyu.m_Joken. PO_ErrMsg is not touched.
    ''' </summary>
    Private Function MakeSqlJyuSyukka_Check(ByRef PO_ErrMsg As String) As String
        Dim sql As New StringBuilder

        '受注出荷履歴が発生している受注データを取得
        sql.Length = 0
        sql.AppendLine("SELECT DISTINCT ")
        sql.AppendLine(" JH.KAISYA_CD, ")
        sql.AppendLine(" JH.JDATA_NO, ")
        sql.AppendLine(" JH.JYU_NO ")
        sql.AppendLine("FROM ")
        sql.AppendLine(" D06_JYU_HD AS JH ")
        ' Detail lines are joined by company and data number, and shipment rows by company, data
        ' number and detail sequence. A slip matches as soon as one of its details has shipment
        ' rows.
        sql.AppendLine("INNER JOIN D07_JYU_BD AS JB ON ")
        sql.AppendLine(" (JH.KAISYA_CD = JB.KAISYA_CD AND ")
        sql.AppendLine("  JH.JDATA_NO = JB.JDATA_NO) ")
        sql.AppendLine("INNER JOIN D08_JYU_SYUKKA AS JS ON ")
        sql.AppendLine(" (JB.KAISYA_CD = JS.KAISYA_CD AND ")
        sql.AppendLine("  JB.JMEI_SEQ = JS.JMEI_SEQ AND ")
        sql.AppendLine("  JB.JDATA_NO = JS.JDATA_NO) ")
        ' Each optional condition ends with AND, and the two fixed conditions always close the
        ' clause, so it stays valid with no filters. For example, with only Trk_Ymd_Fr set it
        ' reads: JH.TRK_YMD >= value AND JH.IMPORT_FL = 1 AND JH.KAISYA_CD = company.
        sql.AppendLine("WHERE ")
        With g_clsJyu.m_Joken
            If .JyuNo_Fr <> "" Then
                ' The order number is trimmed and left-padded with spaces to 9 characters before
                ' comparing. For example, "123" becomes six spaces followed by 123. Every value
                ' passes through Com06_ForSql before being placed inside quotes.
                sql.AppendLine(" JH.JYU_NO = '" & Com06_ForSql(.JyuNo_Fr.Trim.PadLeft(9)) & "' AND ")
            End If
            If .Trk_Ymd_Fr <> "" Then
                sql.AppendLine(" JH.TRK_YMD >= '" & Com06_ForSql(.Trk_Ymd_Fr) & "' AND ")
            End If
            If .Trk_Ymd_To <> "" Then
                sql.AppendLine(" JH.TRK_YMD <= '" & Com06_ForSql(.Trk_Ymd_To) & "' AND ")
            End If
            sql.AppendLine(" JH.IMPORT_FL = 1 AND ")
            sql.AppendLine(" JH.KAISYA_CD = '" & Com06_ForSql(gstrKaiCd) & "' ")
        End With
        ' DISTINCT with this ordering returns each blocking slip once, in data-number order, even
        ' when several details or shipments match.
        sql.AppendLine("ORDER BY ")
        sql.AppendLine(" JH.JDATA_NO ASC ")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Same shape as MakeSqlJyuSyukka_Check, but it matches slips with at least one detail in
    ''' D63_CUT. DataDeleteJyu runs this check first.
    ''' </summary>
    Private Function MakeSqlCutRelay_Check(ByRef PO_ErrMsg As String) As String
        Dim sql As New StringBuilder

        '切断伝票へリレーしている受注データを取得
        sql.Length = 0
        sql.AppendLine("SELECT DISTINCT ")
        sql.AppendLine(" JH.KAISYA_CD, ")
        sql.AppendLine(" JH.JDATA_NO, ")
        sql.AppendLine(" JH.JYU_NO ")
        sql.AppendLine("FROM ")
        sql.AppendLine(" D06_JYU_HD AS JH ")
        sql.AppendLine("INNER JOIN D07_JYU_BD AS JB ON ")
        sql.AppendLine(" (JH.KAISYA_CD = JB.KAISYA_CD AND ")
        sql.AppendLine("  JH.JDATA_NO = JB.JDATA_NO) ")
        sql.AppendLine("INNER JOIN D63_CUT AS D63 ON ")
        sql.AppendLine(" (JB.KAISYA_CD = D63.KAISYA_CD AND ")
        sql.AppendLine("  JB.JMEI_SEQ = D63.JMEI_SEQ AND ")
        sql.AppendLine("  JB.JDATA_NO = D63.JDATA_NO) ")
        sql.AppendLine("WHERE ")
        ' These filters are identical to the shipment-history check, so both checks look at the
        ' same set of imported slips.
        With g_clsJyu.m_Joken
            If .JyuNo_Fr <> "" Then
                sql.AppendLine(" JH.JYU_NO = '" & Com06_ForSql(.JyuNo_Fr.Trim.PadLeft(9)) & "' AND ")
            End If
            If .Trk_Ymd_Fr <> "" Then
                sql.AppendLine(" JH.TRK_YMD >= '" & Com06_ForSql(.Trk_Ymd_Fr) & "' AND ")
            End If
            If .Trk_Ymd_To <> "" Then
                sql.AppendLine(" JH.TRK_YMD <= '" & Com06_ForSql(.Trk_Ymd_To) & "' AND ")
            End If
            sql.AppendLine(" JH.IMPORT_FL = 1 AND ")
            sql.AppendLine(" JH.KAISYA_CD = '" & Com06_ForSql(gstrKaiCd) & "' ")
        End With
        sql.AppendLine("ORDER BY ")
        sql.AppendLine(" JH.JDATA_NO ASC ")

        Return sql.ToString
    End Function

#End Region


End Module
