' Reads a delimited text file and turns its rows into header structures (gtypSirHd) with body
' lines (gtypSirBd), then inserts them. A second entry point deletes in bulk every record that
' g_clsSir.GetDenpyoLst returns. DataImportSir runs the import in a fixed order: master lookups,
' then ReadImportDataToList (file lines into the "SirImp" table of m_ds_ImpSir), then MakeSirLst
' (rows grouped by IMP_KEY into m_SirHdLst, using SetSirStructForAdd, the body builders,
' UpdateSirStruct and the cached closing-date checks), and finally InsertSirDataFromList inside
' one transaction. The module-level lists m_ImpErrLst, m_ImpDataErrLst, m_ImpDataErrLst_Den and
' m_SeiqSimChk carry row errors and check results from one step to the next, so each step depends
' on the earlier ones having filled them. Every function starts at -255 and only sets 0, 100
' (cancel from the progress form) or a specific code on the paths that reach them.
Imports MiteRio.CLS_D31_Sir

Module MDL_C22_006

    ''' <summary>
    ''' Item name given to every tax body line that UpdateSirStruct generates for the DenSoto and
    ''' DenMeisaiSoto calculation types.
    ''' </summary>
    Const C_SIR_DENPYOUZEI_HINMEI As String = "消費税"
    Const C_CHR_LINE_SEPARATER As String = vbLf
    Const C_CHR_SEPARATER As String = ","
    Const C_CHR_KAKOMI_MOJI As String = """"
    ''' <summary>
    ''' Cache entry per Sirsk code, used by AddToSeiqSimChkLst so that CheckSeiqSimeZumi runs only
    ''' once for each combination of code and closing date, however many imported rows share it.
    ''' </summary>
    Private Structure typSirskSimeYmd
        Dim SirskCd As String
        Dim SirskRm As String
        Dim SimeYmdLst As List(Of typSimeYmd)
        Dim SimeWrnCnt As Integer
        ''' <summary>
        ''' A Structure's List field starts as Nothing, so Initialize must run before SimeYmdLst is
        ''' searched or added to. It also resets the code and remark fields.
        ''' </summary>
        Sub Initialize()
            SirskCd = ""
            SirskRm = ""
            SimeYmdLst = New List(Of typSimeYmd)
            SimeYmdLst.Clear()
            SimeWrnCnt = 0
        End Sub
    End Structure
    ''' <summary>
    ''' One closing date already checked for a Sirsk code, stored in Com06_DDto99 form. An empty
    ''' ErrMsg means the date passed. A non-empty ErrMsg holds the rejection text, which is written
    ''' to the error log again for every later row that uses the same date.
    ''' </summary>
    Private Structure typSimeYmd
        Dim SIME_YMD As String
        Dim WrnMsg As String
        Dim ErrMsg As String
        Sub Initialize()
            SIME_YMD = ""
            WrnMsg = ""
            ErrMsg = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Root of the closing-date cache. DataImportSir resets it at the start of each run, so results
    ''' never carry over between imports.
    ''' </summary>
    Private Structure typSeiqSimChk
        Dim SirskLst As List(Of typSirskSimeYmd)
        Dim SimeWrnCnt As Integer
        Sub Initialize()
            SirskLst = New List(Of typSirskSimeYmd)
            SirskLst.Clear()
            SimeWrnCnt = 0
        End Sub
    End Structure
    ''' <summary>
    ''' Scratch message entry that is reinitialized before each message is built, so text from the
    ''' previous message does not leak into the next g_Errmsg entry.
    ''' </summary>
    Private m_OneErrMsg As MDL_C22_Main.gtypErrMsg
    ''' <summary>
    ''' Raw lines for rejected keys: the header line (once, as row 1) followed by each rejected data
    ''' line, ordered by key. MakeErrImportFile writes these as the file of unprocessed rows.
    ''' ReadImportDataToList clears it.
    ''' </summary>
    Private m_ImpDataErrLst As New List(Of MDL_C22_001.typImpErr)
    ''' <summary>
    ''' Import keys of rows that had any error while being read. MakeSirLst compares each key
    ''' against this list and skips the whole group when it finds a match. The same key can appear
    ''' once for each erroneous row.
    ''' </summary>
    Private m_ImpDataErrLst_Den As New List(Of MDL_C22_001.typImpErr_Den)
    ''' <summary>
    ''' ReadCnt counts distinct IMP_KEY values and WriteCnt counts inserted headers. The values are
    ''' copied to the caller only after a successful commit.
    ''' </summary>
    Private m_SyoriCnt As MDL_C22_Main.gtypSyoriCnt
    ''' <summary>
    ''' Finished headers waiting for InsertSirDataFromList. A header is added only when its whole
    ''' key group was built without being flagged.
    ''' </summary>
    Private m_SirHdLst As New List(Of CLS_D31_Sir.gtypSirHd)
    ''' <summary>
    ''' Error entries keyed by file row number. These feed the error log, and in AllErr mode any
    ''' entry stops the import.
    ''' </summary>
    Private m_ImpErrLst As New List(Of MDL_C22_001.typImpErr)
    ''' <summary>
    ''' Warning entries. After a successful commit, m_ImpErrLst is placed in front of them and both
    ''' are written to the same log file.
    ''' </summary>
    Private m_ImpWrnLst As New List(Of MDL_C22_001.typImpErr)
    Private m_SeiqSimChk As typSeiqSimChk
    ''' <summary>
    ''' Holds the "SirImp" table built by ReadImportDataToList. It is disposed and recreated at the
    ''' start of each run.
    ''' </summary>
    Private m_ds_ImpSir As DataSet = Nothing

    ''' <summary>
    ''' Entry point for the import. It returns 0 when the insert is committed, 10 when it is
    ''' committed with warnings that were logged, 100 when the user cancels, -50 when row errors
    ''' stopped the run (messages go to g_Errmsg), -100 or -150 passed through from the insert, and
    ''' -255 for any other failure, in which case PO_ErrMsg usually holds the text. Database writes
    ''' happen only in the final step, and the Finally block rolls them back on every path except
    ''' the one that commits.
    ''' </summary>
    Function DataImportSir(PI_OwnerForm As Form, PI_FullPath As String, PI_IsIncludeHeader As Boolean, PI_ErrLogFullPath As String, PI_ErrImportFullPath As String,
                           PI_JikkouLogFullPath As String, PI_CaractorCode As MDL_C22_Main.enmCharactorCode, PI_Separator As Char,
                           ByRef PO_SyoriCnt As MDL_C22_Main.gtypSyoriCnt, ByRef PO_ErrMsg As String,
                           ByRef PO_SaiWrnMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "DataImportSir"
        Dim BlnTranBegin As Boolean = False
        Dim frmSyori As FRM_COM09_001 = Nothing
        Dim objJikkouLogWriter As System.IO.StreamWriter = Nothing
        ' Every Exit Function below leaves this value unless a branch sets a specific code first.
        DataImportSir = -255

        Try

            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""
            PO_SyoriCnt.Initialize()
            m_SyoriCnt.Initialize()
            ' ReadImportDataToList adds a table named "SirImp". Adding a second table with that
            ' name to the same DataSet raises DuplicateNameException, so the DataSet from the
            ' previous run is disposed and replaced.
            If m_ds_ImpSir IsNot Nothing Then
                m_ds_ImpSir.Dispose()
                m_ds_ImpSir = Nothing
            End If
            m_ds_ImpSir = New DataSet
            m_SirHdLst.Clear()
            m_ImpErrLst.Clear()
            m_ImpWrnLst.Clear()
            m_ImpDataErrLst_Den.Clear()
            m_SeiqSimChk.Initialize()

            g_Errmsg.Clear()

            Dim rc As Integer
            'FK02：品マスタ参照画面からSELECTする
            rc = FK02.FK02_Search_Hin(FK01.gunyZEI_CD, False, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0)
            Select Case rc
                Case 0
                    '=== 20131001 === INSERT START
                    g_sHinSyuCd_Zei = FK02.gusrFK02_Hin.HIN_SYU_CD_SIR
                    '=== 20131001 === INSERT E N D
                Case Is < 0
                    Exit Function
            End Select

            'コンボボックスへの表示対象の伝区コードを指定して、電区マスタから読み込む
            '・仕入伝区：「if_tblTORIKOMI::F01」が１の電区コード（全データ取込区分=0 の場合）
            rc = FK07.FK07_SetDenkuLst("1", g_DenkuAll, Nothing, PO_ErrMsg, MstDef.defFindSiyoKbn.All, "", False)
            Select Case rc
                Case 0
                    '処理続行
                Case 15
                    PO_ErrMsg = "システムエラーです。" & vbCrLf & "（仕入伝区マスタのデータが不足しています。）"
                    Exit Function
                Case Else
                    Exit Function
            End Select

            'EXCEL取込項目の存在チェック
            rc = ChkImpKoumoku(PO_ErrMsg)
            If rc <> 0 Then
                Exit Function
            End If

            'メッセージ表示
            frmSyori = New FRM_COM09_001(PI_OwnerForm, True, New String() {"インポートファイルの読み込み",
                                                                           "登録する伝票データの内容を作成",
                                                                           "仕入データの登録"})

            ' The whole file is held in memory because MakeSirLst later copies the original text
            ' of rejected rows by row number. Code page 65001 is UTF-8 and 932 is Shift_JIS.
            Dim sLineArray(0) As String
            If PI_CaractorCode = MDL_C22_Main.enmCharactorCode.utf8 Then
                sLineArray = System.IO.File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(65001))
            Else
                sLineArray = System.IO.File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(932))
            End If

            'インポートファイルの読み込み
            rc = ReadImportDataToList(frmSyori, sLineArray, PI_Separator, PI_FullPath, PI_IsIncludeHeader, PO_ErrMsg)
            ' rc 0 means the table was built and attached. Errors collected along the way are
            ' still in m_ImpErrLst and are examined here.
            Select Case rc
                Case 0
                    'ファイル取込データが存在しない場合
                    If m_ds_ImpSir.Tables("SirImp").Rows.Count = 0 Then
                        'すべてがエラーだった場合ログ作成
                        If m_ImpErrLst.Count > 0 Then
                            DataImportSir = -50
                            'エラーログファイルを作成する
                            m_OneErrMsg.Initialize()
                            If MDL_C22_001.MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf &
                                                        "エラーログを作成できませんでした。"
                            Else
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf &
                                                        "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                            End If
                            g_Errmsg.Add(m_OneErrMsg)
                        End If
                        PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                        Exit Function
                    End If

                    'エラー項目無しの場合のみ取込処理を行うの場合
                    If m_joken.TorikomiErrType = MDL_C22_001.enmTorikomiErrType.AllErr Then
                        If m_ImpErrLst.Count > 0 Then
                            DataImportSir = -50
                            'エラーログファイルを作成する
                            m_OneErrMsg.Initialize()
                            If MDL_C22_001.MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf &
                                                        "エラーログを作成できませんでした。"
                            Else
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf &
                                                        "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                            End If
                            g_Errmsg.Add(m_OneErrMsg)
                            PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                            Exit Function
                        End If
                    End If

                Case 100
                    'キャンセルの場合
                    DataImportSir = 100
                    Exit Function

                ' Read failures return -50 when row errors were logged and -255 otherwise.
                ' PO_ErrMsg keeps the text from ReadImportDataToList.
                Case Else
                    If m_ImpErrLst.Count > 0 Then
                        DataImportSir = -50
                        'エラーログファイルを作成する
                        m_OneErrMsg.Initialize()
                        If MDL_C22_001.MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf &
                                                    "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf &
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        g_Errmsg.Add(m_OneErrMsg)
                    End If
                    Exit Function

            End Select

            '取り込んだデータを確認しながら仕入データ用StructureのListを作る
            rc = MakeSirLst(frmSyori, sLineArray, PI_IsIncludeHeader, PO_ErrMsg)
            Select Case rc
                Case 0
                    ' MakeSirLst can add new errors, such as calculation or closing-date failures,
                    ' so the error count is checked again after building.
                    If m_ImpErrLst.Count > 0 Then
                        DataImportSir = -50
                        'エラーログファイルを作成する
                        m_OneErrMsg.Initialize()
                        If MDL_C22_001.MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbCrLf &
                                                    "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbCrLf &
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If

                        'エラー項目無しの場合のみ取込処理を行うの場合
                        If m_joken.TorikomiErrType = MDL_C22_001.enmTorikomiErrType.AllErr Then
                            m_OneErrMsg.strErrMsg = m_OneErrMsg.strErrMsg & vbCrLf &
                                                    "取込処理を中断します。"
                            g_Errmsg.Add(m_OneErrMsg)
                            Exit Function

                        Else
                            '処理続行する場合は取込内容が間違っているデータがあるため、
                            'その中止している取込データのエラー・警告行は出力しない
                            g_Errmsg.Add(m_OneErrMsg)

                            '取り込めなかったデータをエラーテキストファイルに作成する
                            m_OneErrMsg.Initialize()
                            If MDL_C22_001.MakeErrImportFile(m_ImpDataErrLst, PI_ErrImportFullPath) <> 0 Then
                                m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを作成できませんでした。"
                            Else
                                m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを" & PI_ErrImportFullPath & " に作成しました。"
                            End If
                            g_Errmsg.Add(m_OneErrMsg)

                            ' When every key was rejected, nothing is left to insert, and the
                            ' function returns -50 without opening a transaction.
                            If m_SirHdLst.Count = 0 Then
                                PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                                Exit Function
                            End If
                        End If
                    End If

                Case 100
                    'キャンセルの場合
                    DataImportSir = 100
                    Exit Function

                Case Else
                    Exit Function

            End Select

            '------------------------------------
            'エラーデータが無ければ仕入データ登録
            '------------------------------------
            'トランザクションスタート
            If FK01.gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            BlnTranBegin = True

            rc = InsertSirDataFromList(frmSyori, PO_ErrMsg, PO_SaiWrnMsg)
            Select Case rc
                ' -150 and -100 are returned as they are, and the caller is expected to suppress
                ' its own message. Any other value of -100 or below leaves -255. In every case the
                ' Finally block rolls back.
                Case Is <= -100
                    Select Case rc
                        Case -150, -100
                            'エラーメッセージを表示しない
                            DataImportSir = rc
                        Case Else
                            'エラーメッセージは表示する
                    End Select
                    Exit Function

                Case 0
                    'commit処理
                    FK01.gcnnMain.Commit()
                    BlnTranBegin = False

                    '処理済件数を返す
                    PO_SyoriCnt = m_SyoriCnt

                    '警告がある
                    If m_ImpWrnLst.Count > 0 Then

                        '戻り値設定
                        DataImportSir = 10

                        'エラーログファイルを作成する
                        m_ImpWrnLst.InsertRange(0, m_ImpErrLst)
                        If MDL_C22_001.MakeErrLogFile(m_ImpWrnLst, PI_ErrLogFullPath) <> 0 Then
                            PO_ErrMsg = "取込データに警告がありましたが、" & vbCrLf &
                            "エラーログを作成できませんでした。"
                        Else
                            PO_ErrMsg = "取込データに警告がありました。" & vbCrLf &
                            "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                    Else
                        '警告がない
                        DataImportSir = 0
                    End If

                ' A cancel during insert returns 100, and the Finally block rolls back the headers
                ' already inserted.
                Case 100
                    'キャンセルの場合
                    DataImportSir = rc
                    Exit Function

                Case Else
                    'エラーメッセージあり

                    'エラーメッセージは表示する
                    Exit Function

            End Select

        Catch ex As Exception

            ' Frame 0 of a new StackTrace is the method that creates it, so the message names
            ' DataImportSir rather than the method that threw. The return value stays -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        sf.GetMethod.ReflectedType.ToString & vbCrLf &
                        sf.GetMethod.Name

        Finally

            '例外発生時
            If BlnTranBegin = True Then
                FK01.gcnnMain.RollBack()
                BlnTranBegin = False
            End If

            ' Closing the progress form is wrapped in its own Try so that a failure there cannot
            ' replace the result or the message already set.
            Try
                If frmSyori IsNot Nothing Then
                    frmSyori.Close()
                    frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Try
                If objJikkouLogWriter IsNot Nothing Then
                    objJikkouLogWriter.Close()
                    objJikkouLogWriter = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function

    ''' <summary>
    ''' 仕入データのインポートファイルをリストに読み込む
    ''' </summary>
    ''' <param name="PI_frmSyori">EXCELから読み込んだデータをリストに格納する処理を表示するフォーム</param>
    ''' <param name="PO_sLineArray">読み込んだファイルの内容</param>
    ''' <param name="PI_Separator">項目区切り文字</param>
    ''' <param name="PI_FullPath">読み込んだファイル名</param>
    ''' <param name="PI_IsIncludeHeader">ファイル内にヘッダがあるかどうか</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納先</param>
    ''' <returns>0：正常, 100：キャンセル, -255：エラー</returns>
    ''' <remarks></remarks>
    Private Function ReadImportDataToList(ByRef PI_frmSyori As FRM_COM09_001, ByRef PO_sLineArray() As String,
                                  PI_Separator As Char, PI_FullPath As String, PI_IsIncludeHeader As Boolean,
                                  ByRef PO_ErrMsg As String) As Integer

        ' Builds the "SirImp" table from the line array. Rows with errors are still added to the
        ' table; HasImpErr only records their key in m_ImpDataErrLst_Den so that MakeSirLst skips
        ' the whole key later. The table is attached to m_ds_ImpSir only after the loop finishes,
        ' so after a cancel or failure no "SirImp" table exists. DataImportSir reads that table
        ' only when this function returns 0.
        Const THIS_METHOD_NAME As String = "ReadImportDataToList"
        Dim BeginRowNo As Integer = 0
        Dim Torikomi_Data() As String
        Dim dr As System.Data.DataRow
        Dim dt As System.Data.DataTable
        Dim HasImpErr As Boolean = False
        Dim objImpErrDen As New MDL_C22_001.typImpErr_Den
        Dim ZenDenNo As String = ""
        Dim KoumokuInfo As New MDL_C22_001.KoumokuDef
        Dim ImpKey As String = ""

        ReadImportDataToList = -255

        Try

            m_ImpDataErrLst.Clear()
            m_ImpDataErrLst_Den.Clear()
            PO_ErrMsg = ""

            '項目名行があるなら取込開始行は2行目から
            'ヘッダが無ければ1行目から
            If PI_IsIncludeHeader = True Then
                BeginRowNo = 1
            Else
                BeginRowNo = 0
            End If

            'ループ開始時点のパーセンテージ表示
            PI_frmSyori.ShowProgress(0, 0, PO_sLineArray.Length)

            'インポートデータ格納用データテーブル作成
            dt = New DataTable("SirImp")
            If MDL_C22_001.SetData_DataTable(dt, PO_ErrMsg) <> 0 Then
                Exit Function
            End If

            'ファイルに中身があるか
            If PO_sLineArray.Length < BeginRowNo Then
                PO_ErrMsg = "テキストファイル内に取込可能なデータがありません。"
                Exit Function
            End If

            '取込データに改行コードが使われていないかどうかをチェックする
            'ファイルに明細行がある場合は一行ずつ読み込む
            If MDL_C22_001.KaigyoChk(PO_sLineArray, PI_Separator, BeginRowNo, PO_ErrMsg) <> 0 Then
                PO_ErrMsg = "取込データの項目の一部で改行コードが使用されている、" & vbCrLf &
                            "または「""」が前後どちらか一方にしかついていないため、インポートできません。" & vbCrLf &
                            "エラー原因を取り除いて再度取込して下さい。"

                Exit Function
            End If

            Dim rc As Integer
            ' KoumokuChk adds row errors to m_ImpErrLst without failing. Only a non-zero return,
            ' meaning the check itself failed, stops the read.
            rc = MDL_C22_001.KoumokuChk(PO_sLineArray, PI_Separator, m_ImpErrLst, BeginRowNo, PO_ErrMsg)
            If rc <> 0 Then
                Exit Function
            End If

            '最後の行が空の場合に対応するため、一行ずつ様子を見ながら読み込む
            Dim Idx As Integer
            For Idx = BeginRowNo To PO_sLineArray.Length - 1

                '一行読み込んで伝票データのリストを作成する
                'EXCELデータ行に改行だけの行があった場合はスキップするようにする
                If PO_sLineArray(Idx).Trim <> "" Then
                    dr = dt.NewRow
                    HasImpErr = False
                    ImpKey = ""
                    Torikomi_Data = Nothing

                    ' The line is split on the plain separator character, and DeleteKakomi then
                    ' strips the enclosing quote characters. A DeleteKakomi failure marks the row
                    ' as erroneous but does not stop reading.
                    Torikomi_Data = Split(PO_sLineArray(Idx), PI_Separator)
                    '項目の前後の囲み文字を取り除く
                    If MDL_C22_001.DeleteKakomi(Torikomi_Data, m_ImpErrLst, Idx, PO_ErrMsg) <> 0 Then
                        HasImpErr = True
                    End If

                    '行頭に行番号を追加しておく
                    dr("RowIdxInTxtFile") = Idx + 1

                    'ファイルの１行分のデータを取り込んで１レコードのDataRowを作る
                    For NallCnt As Integer = 0 To MDL_C22_001.m_Koumoku.Koumoku_Sir.Count - 1
                        KoumokuInfo.Initialize()
                        KoumokuInfo.ID = MDL_C22_001.m_Koumoku.Koumoku_Sir(NallCnt).ID
                        If MDL_C22_001.ReadImportDataToNewRow(KoumokuInfo, dr, Torikomi_Data(NallCnt).Trim,
                                          m_ImpErrLst, Idx, HasImpErr, ImpKey, PO_ErrMsg) <> 0 Then
                            Exit Function
                        End If
                    Next

                    '一行の内容をチェック
                    If MDL_C22_001.ImportDataErrChk(dr, m_ImpErrLst, Idx, HasImpErr, PO_ErrMsg) <> 0 Then
                        Exit Function
                    End If

                    ' IMP_KEY groups rows into one header. MakeSirLst sorts and selects by this
                    ' column.
                    dr("IMP_KEY") = ImpKey

                    '前行と伝票番号（取込キー）が異なるなら記憶しておく
                    If ZenDenNo <> dr("IMP_KEY").ToString Then
                        ZenDenNo = dr("IMP_KEY").ToString

                    End If

                    'エラーのあった取込データの伝票番号をコレクションに追加する
                    If HasImpErr = True Then
                        objImpErrDen.Imp_Key = dr("IMP_KEY").ToString
                        m_ImpDataErrLst_Den.Add(objImpErrDen)
                    End If

                    ' The row is kept even when it has errors, so its raw line can later be copied
                    ' into the unprocessed-row file.
                    dt.Rows.Add(dr)
                End If

                'ファイルから1行読み込むたびにパーセンテージの表示を進める
                PI_frmSyori.ShowProgress(0, Idx + 1, PO_sLineArray.Length)
                ' DoEvents lets the progress form handle a click on its cancel button. The flag is
                ' checked after every line.
                System.Windows.Forms.Application.DoEvents()
                If PI_frmSyori.CancelClicked = True Then
                    ReadImportDataToList = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If

            Next Idx
            ' The table is attached only on full completion. Everything before this point works on
            ' the local dt.
            m_ds_ImpSir.Tables.Add(dt)
            ReadImportDataToList = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            sf.GetMethod.ReflectedType.ToString & vbCrLf &
            sf.GetMethod.Name

        End Try

    End Function
    ''' <summary>
    ''' インポートしたファイルに記載された仕入情報を元に
    ''' 登録する仕入データのリストを作成する
    '''</summary>
    '''<param name="PO_sLineArray">読み込んだファイル内容</param>
    ''' <param name="PI_IsIncludeHeader">ファイル内にヘッダがあるかどうか</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納先</param>
    ''' <returns>0：正常, 100：キャンセル, -255：エラー</returns>
    ''' <remarks></remarks>
    Private Function MakeSirLst(ByRef PI_frmSyori As FRM_COM09_001, ByRef PO_sLineArray() As String, PI_IsIncludeHeader As Boolean, ByRef PO_ErrMsg As String) As Integer

        ' Sorts the imported rows by IMP_KEY and builds one header per key. The header comes from
        ' the first row of the group; every row of the group becomes a body line, and
        ' UpdateSirStruct then adds the tax lines and settlement values. A group is rejected as a
        ' whole when any of its rows failed during reading, when its closing date is rejected, or
        ' when building flags it. Every line of a rejected group is then copied into
        ' m_ImpDataErrLst and no header is added.
        Const THIS_METHOD_NAME As String = "MakeSirLst"

        MakeSirLst = -255

        Dim rc As Integer
        Dim objOneSirHd As New CLS_D31_Sir.gtypSirHd
        Dim objOneSirBd As New CLS_D31_Sir.gtypSirBd

        Dim OldDenNo As String = ""
        Dim TaxNumber As Integer = 1
        Dim dtSirImp As New DataTable
        Dim blnIsWrongDen As Boolean = False

        'IMP_KEYでソートしておく

        Try

            m_SirHdLst.Clear()
            PO_ErrMsg = ""

            ' Select with a sort order returns the rows sorted. Importing them into a clone of the
            ' table makes the row index order follow that sort, so the rows of one key sit next to
            ' each other.
            Dim dr_Imp() As DataRow = m_ds_ImpSir.Tables("SirImp").Select(Nothing, "IMP_KEY ASC ")
            Dim ZenDenNo As String = ""
            dtSirImp = m_ds_ImpSir.Tables("SirImp").Clone

            For Each dr In dr_Imp
                dtSirImp.ImportRow(dr)
                ' ReadCnt counts groups, not rows. For example, keys A, A, B give ReadCnt 2.
                If ZenDenNo <> dr("IMP_KEY").ToString Then
                    m_SyoriCnt.ReadCnt += 1
                    ZenDenNo = dr("IMP_KEY").ToString
                End If
            Next

            'ループ開始時点のパーセンテージ表示
            PI_frmSyori.ShowProgress(1, 0, dtSirImp.Rows.Count)

            Dim Idx As Integer
            For Idx = 0 To dtSirImp.Rows.Count - 1
                ' OldDenNo changes only when a header is built. While a key is being skipped, each
                ' of its rows enters this block again, matches the error list again and adds its
                ' own line, so every row of a rejected key reaches m_ImpDataErrLst.
                If dtSirImp.Rows(Idx)("IMP_KEY").ToString <> OldDenNo Then

                    blnIsWrongDen = False

                    '【エラー】取込時にエラーがあった伝票
                    For C As Integer = 0 To m_ImpDataErrLst_Den.Count - 1
                        If dtSirImp.Rows(Idx)("IMP_KEY").ToString = m_ImpDataErrLst_Den(C).Imp_Key Then
                            'エラー明細行の伝票番号が一致するならエラー
                            'エラーだったらm_ImpDataErrLst()にエラー行のデータを追加して、
                            'このデータはスキップする

                            'ヘッダ行があってまだヘッダ行分m_ImpDataErrLst()にデータを追加していなかったら
                            'ここでデータを追加する
                            If PI_IsIncludeHeader = True AndAlso
                               m_ImpDataErrLst.Count = 0 Then
                                ' The header line is written once, as row 1, ahead of the first
                                ' rejected data line.
                                AddToImpErrLst(m_ImpDataErrLst, 1, PO_sLineArray(0).ToString)
                            End If

                            'エラー行のデータをInsertエラーデータ作成用コレクションに追加する
                            AddToImpErrLst(m_ImpDataErrLst, dtSirImp.Rows(Idx)("RowIdxInTxtFile"),
                                           PO_sLineArray(CInt(dtSirImp.Rows(Idx)("RowIdxInTxtFile")) - 1).ToString)

                            ' Skipping jumps straight to the progress update, so no header work is
                            ' done for this key.
                            GoTo CONTINUE_FOR
                        End If
                    Next

                    'もう一回呼ばなくていいようにDBから検索したワークリストに処理内容を書く
                    SetShaSimeYmd(g_SirskLst(dtSirImp.Rows(Idx)("SirskLstIdx")).SirskMst)

                    '1伝票の内容を読み込む
                    rc = SetSirStructForAdd(dtSirImp.Rows(Idx), objOneSirHd, PO_ErrMsg)
                    If rc <> 0 Then
                        Exit Function
                    End If

                    '締日チェック
                    If objOneSirHd.SIME_YMD.Trim <> "" Then

                        rc = AddToSeiqSimChkLst(g_SirskLst(dtSirImp.Rows(Idx)("SirskLstIdx")).SirskMst, objOneSirHd.SIME_YMD, _
                                                dtSirImp.Rows(Idx)("RowIdxInTxtFile"), PO_ErrMsg)
                        If rc <> 0 Then
                            blnIsWrongDen = True
                        End If
                    End If

                    '処理続行中　または　エラーがなければ

                    If m_ImpDataErrLst.Count = 0 OrElse m_joken.TorikomiErrType <> enmTorikomiErrType.AllErr Then

                        'キーが変わったら現在のデータを入力する
                        OldDenNo = dtSirImp.Rows(Idx)("IMP_KEY").ToString
                        ' Body numbering restarts for each key. After the loop TaxNumber is one
                        ' past the last body, for example 4 after three rows, and UpdateSirStruct
                        ' uses it as the first sequence number for generated tax lines.
                        TaxNumber = 1

                        Dim dr() As DataRow

                        ' Single quotes in the key are doubled for the DataTable filter
                        ' expression, so a key O'X becomes the literal 'O''X'.
                        dr = dtSirImp.Select("IMP_KEY = '" & OldDenNo.Replace("'", "''") & "'", "")

                        For I As Integer = 0 To dr.Length - 1

                            Dim DenkuCD As String = dr(I)("DENKU_CD").ToString.Trim
                            Select Case DenkuCD

                                Case "190"
                                    '＜摘要＞
                                    rc = SetSirBdStructForAdd_Tekiyou(dr(I), objOneSirHd, objOneSirBd, _
                                                                    TaxNumber, PO_ErrMsg)

                                Case Else
                                    '＜摘要＞以外
                                    rc = SetSirBdStructForAdd(dr(I), objOneSirHd, objOneSirBd, _
                                                              TaxNumber, PO_ErrMsg)

                            End Select

                            'Return値を判定して次の手をコントロール
                            Select Case rc
                                'エラーがあれば、－５０を返しているはずなので、
                                'エラーのある伝票として扱い、明細は追加する
                                Case -50
                                    blnIsWrongDen = True
                                    GoTo ContinueExec

                                Case 0
                                    GoTo ContinueExec

                                Case Else
                                    Exit Function

                            End Select

ContinueExec:

                            ' The body is appended even for a flagged row, so numbering stays
                            ' continuous. A flagged group is discarded afterwards in any case.
                            objOneSirHd.Bd.Add(objOneSirBd)
                            TaxNumber = TaxNumber + 1

                        Next I


                        ' Runs once per key, after every body exists, because the tax totals and
                        ' settlement amounts are computed over the complete body list.
                        rc = UpdateSirStruct(objOneSirHd, g_SirskLst(dtSirImp.Rows(Idx)("SirskLstIdx")).SirskMst, _
                                             TaxNumber, PO_ErrMsg)
                        Select Case rc
                            Case 0

                            Case 15
                                ' The message is logged against the first row of the group, since
                                ' the failure belongs to the whole header rather than to one line.
                                AddToImpErrLst(m_ImpErrLst, dtSirImp.Rows(Idx)("RowIdxInTxtFile"), PO_ErrMsg)
                                blnIsWrongDen = True

                            Case Else
                                '本当に何らかのエラー
                                Exit Function

                        End Select

                        ' The table is scanned again for every row with this key, and their
                        ' original lines are copied so the unprocessed file can be re-imported
                        ' after correction.
                        If blnIsWrongDen = True Then
                            'エラーのある伝票は未処理分として出力する
                            For I As Integer = 0 To dtSirImp.Rows.Count - 1
                                If dtSirImp.Rows(I)("IMP_KEY").ToString = OldDenNo Then
                                    If PI_IsIncludeHeader = True AndAlso
                                       m_ImpDataErrLst.Count = 0 Then
                                        AddToImpErrLst(m_ImpDataErrLst, 1, PO_sLineArray(0).ToString)
                                    End If
                                    AddToImpErrLst(m_ImpDataErrLst, dtSirImp.Rows(I)("RowIdxInTxtFile"),
                                                       PO_sLineArray(CInt(dtSirImp.Rows(I)("RowIdxInTxtFile")) - 1).ToString)
                                End If
                            Next
                            GoTo CONTINUE_FOR
                            If m_ImpDataErrLst.Count <> 0 AndAlso
                               m_joken.TorikomiErrType = enmTorikomiErrType.AllErr Then
                                GoTo CONTINUE_FOR
                            End If
                        End If

                        '問題が無ければリストに追加する
                        m_SirHdLst.Add(objOneSirHd)
                    End If
                End If

CONTINUE_FOR:

                'ファイルから1行読み込むたびにパーセンテージの表示を進める
                PI_frmSyori.ShowProgress(1, Idx + 1, dtSirImp.Rows.Count)
                System.Windows.Forms.Application.DoEvents()
                If PI_frmSyori.CancelClicked = True Then
                    MakeSirLst = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If
            Next Idx

            MakeSirLst = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            sf.GetMethod.ReflectedType.ToString & vbCrLf &
            sf.GetMethod.Name

        End Try

    End Function
    ''' <summary>
    ''' 仕入ワークデータから画面入力用Stractureに書ける
    ''' </summary>
    ''' <param name="PI_ImpData">取り込み１伝票レコード</param>
    ''' <param name="PO_HdStruct">仕入Hd Stracture</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSirStructForAdd(PI_ImpData As DataRow, ByRef PO_HdStruct As CLS_D31_Sir.gtypSirHd, ByRef PO_ErrMsg As String) As Integer

        ' Fills a header from one imported row. Most descriptive fields follow one pattern: the
        ' file value when the matching m_ChkKoumoku flag says the column was imported, otherwise
        ' the value from the master list entry selected by the stored index, and blank when that
        ' index is negative. Several fields read g_SirskLst through SirskLstIdx directly, so the
        ' row reader must have set that index to a valid entry. Rounding and tax-method values are
        ' always taken from the master, never from the file.
        Const THIS_METHOD_NAME As String = "SetSirStructForAdd"

        SetSirStructForAdd = -255

        Try

            PO_ErrMsg = ""
            ' Fields not assigned below keep the values set by Initialize.
            PO_HdStruct.Initialize()

            '会社コード
            PO_HdStruct.KAISYA_CD = FK01.gstrKaiCd

            '伝票番号
            PO_HdStruct.DEN_NO = PI_ImpData("DEN_NO")

            '伝票日付
            PO_HdStruct.DEN_YMD = PI_ImpData("DEN_YMD").ToString

            '決済日付
            PO_HdStruct.SETL_YMD = PI_ImpData("SETL_YMD").ToString

            '売上・月締日付
            FK01.FK01_CalcMonSimYmd(PO_HdStruct.DEN_YMD, PO_HdStruct.MON_SIMYMD)

            '売上配送日付
            If m_ChkKoumoku.blnHaitYmd = True Then
                PO_HdStruct.HAIT_YMD = PI_ImpData("HAIT_YMD").ToString
            Else
                PO_HdStruct.HAIT_YMD = PI_ImpData("DEN_YMD").ToString
            End If

            '地区コード
            PO_HdStruct.TIKU_CD = PI_ImpData("TIKU_CD").ToString

            '加工フラグ
            If m_ChkKoumoku.blnkakouFl = True Then
                PO_HdStruct.KAKOU_FL = PI_ImpData("KAKOU_FL")
            Else
                PO_HdStruct.KAKOU_FL = FKDef.genmKakouFl.Sir
            End If

            '請求先コード
            PO_HdStruct.SIHSK_CD = g_SirskLst(PI_ImpData("SirskLstIdx")).SirskMst.SIHSK_CD.Trim

            '仕入先コード
            PO_HdStruct.SIRSK_CD = PI_ImpData("SIRSK_CD").ToString

            '仕入先名・検索名１　' グローバル変数から。
            If m_ChkKoumoku.blnSirskNm1 = True Then
                PO_HdStruct.SIRSK_NM1 = PI_ImpData("SIRSK_NM1").ToString.Trim
            ElseIf PI_ImpData("SirskLstIdx") >= 0 Then
                PO_HdStruct.SIRSK_NM1 = g_SirskLst(PI_ImpData("SirskLstIdx")).SirskMst.NM1.Trim
            Else
                PO_HdStruct.SIRSK_NM1 = ""
            End If

            '仕入先名・検索名２　' グローバル変数から。
            If m_ChkKoumoku.blnSirskNm2 = True Then
                PO_HdStruct.SIRSK_NM2 = PI_ImpData("SIRSK_NM2").ToString.Trim
            ElseIf PI_ImpData("SirskLstIdx") >= 0 Then
                PO_HdStruct.SIRSK_NM2 = g_SirskLst(PI_ImpData("SirskLstIdx")).SirskMst.NM2.Trim
            Else
                PO_HdStruct.SIRSK_NM2 = ""
            End If

            '御担当者名
            PO_HdStruct.GOTANTOU = PI_ImpData("GOTANTOU").ToString

            '現金掛区分
            If m_ChkKoumoku.blnGenkakeFl = True Then
                PO_HdStruct.GENKAKE_FL = PI_ImpData("GENKAKE_FL").ToString
            Else
                PO_HdStruct.GENKAKE_FL = g_SirskLst(PI_ImpData("SirskLstIdx")).SirskMst.GENKAKE_FL
            End If

            '税計算区分　'グローバル変数から
            PO_HdStruct.TAX_PROC_FL = g_SirskLst(PI_ImpData("SirskLstIdx")).SirskMst.TAX_PROC_FL

            ' There are three sources. An imported TAN_CD uses g_TanLst for department and
            ' business codes. When the column is absent and gunyINP_TAN_KBN is 0, the code comes
            ' from the master EIG_TNT_CD but the other two still come from g_TanLst by TanLstIdx.
            ' Otherwise all three come from the logged-in input values in FK01.
            If m_ChkKoumoku.blnTanCd = True Then
                '担当者コード
                PO_HdStruct.TAN_CD = PI_ImpData("TAN_CD").ToString

                '部課コード　'グローバル変数から
                PO_HdStruct.BUKA_CD = g_TanLst(PI_ImpData("TanLstIdx")).TanMst.BUKA_CD.Trim

                '事業コード　'グローバル変数から
                PO_HdStruct.JIGYOU_CD = g_TanLst(PI_ImpData("TanLstIdx")).TanMst.JIGYOU_CD.Trim
            Else
                '入力担当者区分が０なら、請求先マスタの担当者コード
                If FK01.gunyINP_TAN_KBN = 0 Then

                    '請求先マスタの更新を行わないので取り込んだデータの内容は無視
                    PO_HdStruct.TAN_CD = g_SirskLst(PI_ImpData("SirskLstIdx")).SirskMst.EIG_TNT_CD

                    '部課コード　'グローバル変数から
                    PO_HdStruct.BUKA_CD = g_TanLst(PI_ImpData("TanLstIdx")).TanMst.BUKA_CD.Trim

                    '事業コード　'グローバル変数から
                    PO_HdStruct.JIGYOU_CD = g_TanLst(PI_ImpData("TanLstIdx")).TanMst.JIGYOU_CD.Trim
                Else
                    '共通マスタの入力担当者コード
                    PO_HdStruct.TAN_CD = FK01.gstrInpMan
                    PO_HdStruct.BUKA_CD = FK01.gstrInpBuka
                    PO_HdStruct.JIGYOU_CD = FK01.gstrInpJigyou
                End If
            End If
            PO_HdStruct.KENMEI = PI_ImpData("KENMEI").ToString.Trim

            '直送先コード
            PO_HdStruct.CHOKUSO_CD = PI_ImpData("CHOKUSO_CD").ToString.Trim

            '直送先名・検索名１
            If m_ChkKoumoku.blnChokusoNm1 = True Then
                PO_HdStruct.CHOKUSO_NM1 = PI_ImpData("CHOKUSO_NM1").ToString.Trim
            ElseIf PI_ImpData("ChokusoLstIdx") >= 0 Then
                PO_HdStruct.CHOKUSO_NM1 = g_ChokusoLst(PI_ImpData("ChokusoLstIdx")).ChokusoMst.CHOKUSO_NM1.Trim
            Else
                PO_HdStruct.CHOKUSO_NM1 = ""
            End If

            '直送先名・検索名２
            If m_ChkKoumoku.blnChokusoNm2 = True Then
                PO_HdStruct.CHOKUSO_NM2 = PI_ImpData("CHOKUSO_NM2").ToString.Trim
            ElseIf PI_ImpData("ChokusoLstIdx") >= 0 Then
                PO_HdStruct.CHOKUSO_NM2 = g_ChokusoLst(PI_ImpData("ChokusoLstIdx")).ChokusoMst.CHOKUSO_NM2.Trim
            Else
                PO_HdStruct.CHOKUSO_NM2 = ""
            End If

            '直送先郵便番号
            If m_ChkKoumoku.blnPostNo = True Then
                PO_HdStruct.POST_NO = PI_ImpData("POST_NO").ToString.Trim
            ElseIf PI_ImpData("ChokusoLstIdx") >= 0 Then
                PO_HdStruct.POST_NO = g_ChokusoLst(PI_ImpData("ChokusoLstIdx")).ChokusoMst.POST_NO.Trim
            Else
                PO_HdStruct.POST_NO = ""
            End If

            '直送先住所１
            If m_ChkKoumoku.blnAdr1 = True Then
                PO_HdStruct.ADR1 = PI_ImpData("ADR1").ToString.Trim
            ElseIf PI_ImpData("ChokusoLstIdx") >= 0 Then
                PO_HdStruct.ADR1 = g_ChokusoLst(PI_ImpData("ChokusoLstIdx")).ChokusoMst.ADR1.Trim
            Else
                PO_HdStruct.ADR1 = ""
            End If

            '直送先住所２
            If m_ChkKoumoku.blnAdr2 = True Then
                PO_HdStruct.ADR2 = PI_ImpData("ADR2").ToString.Trim
            ElseIf PI_ImpData("ChokusoLstIdx") >= 0 Then
                PO_HdStruct.ADR2 = g_ChokusoLst(PI_ImpData("ChokusoLstIdx")).ChokusoMst.ADR2.Trim
            Else
                PO_HdStruct.ADR2 = ""
            End If

            '直送先ＴＥＬ
            If m_ChkKoumoku.blnTelNo = True Then
                PO_HdStruct.TELNO = PI_ImpData("TELNO").ToString.Trim
            ElseIf PI_ImpData("ChokusoLstIdx") >= 0 Then
                PO_HdStruct.TELNO = g_ChokusoLst(PI_ImpData("ChokusoLstIdx")).ChokusoMst.TELNO.Trim
            Else
                PO_HdStruct.TELNO = ""
            End If

            '締日付
            PO_HdStruct.SIME_YMD = PI_ImpData("SIME_YMD").ToString

            '経理処理済フラグ
            If m_ChkKoumoku.blnKeijoFl = True Then
                PO_HdStruct.KEIJO_FL = PI_ImpData("KEIJO_FL")
            Else
                PO_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi
            End If

            '摘要コード
            PO_HdStruct.TEKI_CD = PI_ImpData("TEKI_CD").ToString.Trim

            '摘要名・検索名１
            If m_ChkKoumoku.blnTekiNm1 = True Then
                PO_HdStruct.TEKI_NM1 = PI_ImpData("TEKI_NM1").ToString.Trim
            ElseIf PI_ImpData("TekiyouLstIdx") >= 0 Then
                PO_HdStruct.TEKI_NM1 = g_TekiyouLst(PI_ImpData("TekiyouLstIdx")).TekiyouMst.TEKI_NM1.Trim
            Else
                PO_HdStruct.TEKI_NM1 = ""
            End If

            '摘要名・検索名２
            If m_ChkKoumoku.blnTekiNm2 = True Then
                PO_HdStruct.TEKI_NM2 = PI_ImpData("TEKI_NM2").ToString.Trim
            ElseIf PI_ImpData("TekiyouLstIdx") >= 0 Then
                PO_HdStruct.TEKI_NM2 = g_TekiyouLst(PI_ImpData("TekiyouLstIdx")).TekiyouMst.TEKI_NM2.Trim
            Else
                PO_HdStruct.TEKI_NM2 = ""
            End If

            'メモ
            PO_HdStruct.MEMO = PI_ImpData("MEMO").ToString.Trim

            'チェックフラグ
            PO_HdStruct.CHECK_FL = 0

            '伝票書込フラグ
            PO_HdStruct.DEN_FL = 0

            '転送フラグ
            PO_HdStruct.TENSO_FL = FKDef.genmTensoFl.Mi

            '請求書フラグ
            PO_HdStruct.SIH_FL = 0

            'インポートフラグ
            PO_HdStruct.IMPORT_FL = 1

            '入力担当者コード
            PO_HdStruct.INPMAN = FK01.gstrInpMan

            'グローバル通貨変数
            PO_HdStruct.KNG_HSU_FL = g_SirskLst(PI_ImpData("SirskLstIdx")).SirskMst.KNG_HSU_FL
            PO_HdStruct.TAX_HSU_FL = g_SirskLst(PI_ImpData("SirskLstIdx")).SirskMst.TAX_HSU_FL

            PO_HdStruct.KousinSiji = enmKouSiji.Add

            SetSirStructForAdd = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            sf.GetMethod.ReflectedType.ToString & vbCrLf &
            sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 取込データから仕入明細Structureを設定する
    ''' </summary>
    ''' <param name="PO_ImpData">取り込み明細レコード</param>
    ''' <param name="PO_HdStruct">仕入Hd Stracture</param>
    ''' <param name="PO_BdStruct">仕入明細Stracture</param>
    ''' <param name="PI_BodySeq">明細連番</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    Private Function SetSirBdStructForAdd(ByRef PO_ImpData As DataRow, ByRef PO_HdStruct As CLS_D31_Sir.gtypSirHd,
                                            ByRef PO_BdStruct As CLS_D31_Sir.gtypSirBd, PI_BodySeq As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Builds one ordinary body line. The order of steps matters because each derived value
        ' feeds the next: dimensions, then unit weight, then total length, then weight, then
        ' quantity, then amount, then the split into ZEIOFF and ZEI, then per-unit prices. A
        ' failed automatic calculation does not stop the method: the message is logged under the
        ' row's number in m_ImpErrLst, and the method still returns 0, leaving the decision to
        ' DataImportSir's error handling.
        Const THIS_METHOD_NAME As String = "SetSirBdStructForAdd"
        Dim rc As Integer

        SetSirBdStructForAdd = -255

        Try

            PO_ErrMsg = ""
            PO_BdStruct.Initialize()
            PO_BdStruct.DelChk = False

            '明細Count
            PO_BdStruct.MEI_SEQ = PI_BodySeq

            '明細行NO
            PO_BdStruct.LINE_NO = PI_BodySeq

            '伝区コード
            PO_BdStruct.DENKU_CD = PO_ImpData("DENKU_CD").ToString.Trim

            '入荷フラグ
            PO_BdStruct.NYUUKA_FL = FKDef.genmNyuukaFl.Mi

            '倉庫コード
            '=== 20170321 === UPDATE START 消費税明細２行表示対応
            Select Case PO_BdStruct.DENKU_CD
                Case "113", "123", "190"
                    PO_BdStruct.SOUKO_CD = ""
                Case Else
                    PO_BdStruct.SOUKO_CD = PO_ImpData("SOUKO_CD").ToString.Trim
            End Select
            '=== 20170321 === UPDATE END

            '品コード
            PO_BdStruct.HIN_CD = PO_ImpData("HIN_CD").ToString.Trim

            '品名１
            If m_ChkKoumoku.blnHinNm1 = True Then
                PO_BdStruct.HIN_NM1 = PO_ImpData("HIN_NM1").ToString
            Else
                PO_BdStruct.HIN_NM1 = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.NM1.Trim
            End If

            '規格名
            If m_ChkKoumoku.blnKikaku = True Then
                PO_BdStruct.KIKAKU = PO_ImpData("KIKAKU").ToString
            Else
                PO_BdStruct.KIKAKU = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.NM2.Trim
            End If

            '品種区分
            If m_ChkKoumoku.blnHinSyuCd = True Then
                PO_BdStruct.HIN_SYU_CD = PO_ImpData("HIN_SYU_CD").ToString
            Else
                PO_BdStruct.HIN_SYU_CD = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.HIN_SYU_CD_SIR.Trim
            End If

            ' KAZEI_CD is controlled by the same blnHinSyuCd flag as HIN_SYU_CD, so both come from
            ' the file or both from the item master.
            If m_ChkKoumoku.blnHinSyuCd = True Then
                PO_BdStruct.KAZEI_CD = PO_ImpData("KAZEI_CD").ToString
            Else
                PO_BdStruct.KAZEI_CD = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.KAZEI_SIRCD.Trim
            End If

            '税率
            PO_BdStruct.ZEIRIT = MDL_FK14.FK14_GetZeirit(g_KazeiAll, PO_BdStruct.KAZEI_CD, PO_HdStruct.DEN_YMD)

            '単価区分
            If m_ChkKoumoku.blnGTankaKbn = True Then
                PO_BdStruct.G_TANKA_KBN = PO_ImpData("G_TANKA_KBN").ToString.Trim
            Else
                PO_BdStruct.G_TANKA_KBN = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.G_TANKA_KBN.Trim
            End If

            '数量単位名
            If m_ChkKoumoku.blnSurTaniNm = True Then
                PO_BdStruct.SUR_TANI_NM = PO_ImpData("SUR_TANI_NM").ToString.Trim
            Else
                PO_BdStruct.SUR_TANI_NM = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.SUR_TANI_NM.Trim
            End If

            '寸法1
            If m_ChkKoumoku.blnSunPou1 = True Then
                PO_BdStruct.SUNPOU_1 = PO_ImpData("SUNPOU_1")
            Else
                PO_BdStruct.SUNPOU_1 = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.SUNPOU_1
            End If

            '寸法2
            If m_ChkKoumoku.blnSunPou2 = True Then
                PO_BdStruct.SUNPOU_2 = PO_ImpData("SUNPOU_2")
            Else
                PO_BdStruct.SUNPOU_2 = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.SUNPOU_2
            End If

            '寸法3
            If m_ChkKoumoku.blnSunPou3 = True Then
                PO_BdStruct.SUNPOU_3 = PO_ImpData("SUNPOU_3")
            Else
                PO_BdStruct.SUNPOU_3 = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.SUNPOU_3
            End If

            '寸法4
            If m_ChkKoumoku.blnSunPou4 = True Then
                PO_BdStruct.SUNPOU_4 = PO_ImpData("SUNPOU_4")
            Else
                PO_BdStruct.SUNPOU_4 = g_HinLst(PO_ImpData("HinLstIdx")).HinMst.SUNPOU_4
            End If

            '工差1（＋）
            If m_ChkKoumoku.blnKousa1P = True Then
                PO_BdStruct.KOUSA_1_P = PO_ImpData("KOUSA_1_P")
            Else
                PO_BdStruct.KOUSA_1_P = 0
            End If

            '工差1（－）
            If m_ChkKoumoku.blnKousa1N = True Then
                PO_BdStruct.KOUSA_1_N = PO_ImpData("KOUSA_1_N")
            Else
                PO_BdStruct.KOUSA_1_N = 0
            End If

            '工差2（＋）
            If m_ChkKoumoku.blnKousa2P = True Then
                PO_BdStruct.KOUSA_2_P = PO_ImpData("KOUSA_2_P")
            Else
                PO_BdStruct.KOUSA_2_P = 0
            End If

            '工差2（－）
            If m_ChkKoumoku.blnKousa2N = True Then
                PO_BdStruct.KOUSA_2_N = PO_ImpData("KOUSA_2_N")
            Else
                PO_BdStruct.KOUSA_2_N = 0
            End If

            '工差3（＋）
            If m_ChkKoumoku.blnKousa3P = True Then
                PO_BdStruct.KOUSA_3_P = PO_ImpData("KOUSA_3_P")
            Else
                PO_BdStruct.KOUSA_3_P = 0
            End If

            '工差3（－）
            If m_ChkKoumoku.blnKousa3N = True Then
                PO_BdStruct.KOUSA_3_N = PO_ImpData("KOUSA_3_N")
            Else
                PO_BdStruct.KOUSA_3_N = 0
            End If

            '工差4（＋）
            If m_ChkKoumoku.blnKousa4P = True Then
                PO_BdStruct.KOUSA_4_P = PO_ImpData("KOUSA_4_P")
            Else
                PO_BdStruct.KOUSA_4_P = 0
            End If

            '工差4（－）
            If m_ChkKoumoku.blnKousa4N = True Then
                PO_BdStruct.KOUSA_4_N = PO_ImpData("KOUSA_4_N")
            Else
                PO_BdStruct.KOUSA_4_N = 0
            End If

            '単位重量
            If m_ChkKoumoku.blnTaniJur = True Then
                PO_BdStruct.TANI_JUR = PO_ImpData("TANI_JUR")
            Else

                '単位重量計算処理
                '----------------
                rc = AutoCalc_TaniJur(PO_BdStruct.SUNPOU_1, PO_BdStruct.SUNPOU_2, _
                                      PO_BdStruct.SUNPOU_3, PO_BdStruct.SUNPOU_4, _
                                      g_HinLst(PO_ImpData("HinLstIdx")).HinMst.HIJYU, g_HinLst(PO_ImpData("HinLstIdx")).HinMst.METUKE, _
                                      g_HinLst(PO_ImpData("HinLstIdx")).HinMst.JUR_KEI_FL, _
                                      PO_BdStruct.TANI_JUR, PO_ErrMsg)
                If rc <> 0 Then
                    AddToImpErrLst(m_ImpErrLst, PO_ImpData("RowIdxInTxtFile"), PO_ErrMsg)
                End If
            End If

            '寸法インスー
            PO_BdStruct.INSU = PO_ImpData("INSU")

            'のべ長さ
            If m_ChkKoumoku.blnNobeNagasa = True Then
                ' The imported column is named NOBE_NAGASA but is stored in SIR_NAGASA.
                PO_BdStruct.SIR_NAGASA = PO_ImpData("NOBE_NAGASA")
            Else

                'のべ長さ自動計算関数
                '---------------------------------------------------
                rc = AutoCalc_NobeNagasa(PO_BdStruct.SUNPOU_4, _
                                         PO_BdStruct.INSU, PO_BdStruct.SIR_NAGASA, PO_ErrMsg)
                If rc <> 0 Then
                    AddToImpErrLst(m_ImpErrLst, PO_ImpData("RowIdxInTxtFile"), PO_ErrMsg)
                End If
            End If

            '重量
            If m_ChkKoumoku.blnJur = True Then

                '重量を取り込む場合
                PO_BdStruct.JUR = PO_ImpData("JUR")
            Else
                '重量が取り込み対象業務項目になっていない場合

                '重量自動計算関数
                '---------------------------------------------------
                rc = AutoCalc_Jur(g_HinLst(PO_ImpData("HinLstIdx")).HinMst.JUR_KEI_FL, PO_BdStruct.TANI_JUR,
                                    PO_BdStruct.SUNPOU_4, PO_BdStruct.INSU, g_HinLst(PO_ImpData("HinLstIdx")).HinMst.JUR_HSU_FL,
                                    PO_BdStruct.JUR, PO_ErrMsg)
                If rc <> 0 Then
                    AddToImpErrLst(m_ImpErrLst, PO_ImpData("RowIdxInTxtFile"), PO_ErrMsg)
                End If
            End If

            '単価
            PO_BdStruct.TANKA = PO_ImpData("TANKA")

            ' A "K" price type makes the quantity equal to the weight; any other type uses INSU.
            ' For example, JUR 120.5 and INSU 3 give SUR 120.5 for "K" and 3 otherwise.
            If PO_BdStruct.G_TANKA_KBN = "K" Then
                PO_BdStruct.SUR = PO_BdStruct.JUR
            Else
                PO_BdStruct.SUR = PO_BdStruct.INSU
            End If

            '金額
            If m_ChkKoumoku.blnKin = True Then
                PO_BdStruct.KIN = PO_ImpData("KIN")
            Else

                '金額自動計算関数(インポートデータ用)
                '------------------------------------
                rc = AutoCalc_Kin(PO_BdStruct.G_TANKA_KBN, PO_BdStruct.INSU, PO_BdStruct.JUR,
                                  PO_BdStruct.TANKA, PO_HdStruct.KNG_HSU_FL, PO_BdStruct.KIN,
                                  PO_ErrMsg)
                If rc <> 0 Then
                    AddToImpErrLst(m_ImpErrLst, PO_ImpData("RowIdxInTxtFile"), PO_ErrMsg)
                End If
            End If

            '税抜金額、税額の再計算を追加
            rc = AutoCalc_LineZei(PO_BdStruct.KIN,
                                  PO_HdStruct.TAX_PROC_FL, PO_HdStruct.TAX_HSU_FL,
                                  PO_BdStruct.ZEIRIT,
                                  PO_BdStruct.ZEIOFF, PO_BdStruct.ZEI,
                                  PO_ErrMsg)
            If rc <> 0 Then
                AddToImpErrLst(m_ImpErrLst, PO_ImpData("RowIdxInTxtFile"), PO_ErrMsg)
            End If

            '一括税金
            PO_BdStruct.IKKATUZEI = 0

            '備考
            PO_BdStruct.BIKOU = PO_ImpData("BIKOU").ToString.Trim

            'ミル番号
            PO_BdStruct.MILL_NO = PO_ImpData("MILL_NO").ToString.Trim

            'チェック欄記号
            PO_BdStruct.CHECK_MK = PO_ImpData("CHECK_MK")

            '直送フラグ
            PO_BdStruct.CHOKUSO_FL = PO_ImpData("CHOKUSO_FL")

            '数量単価税別
            If PO_BdStruct.G_TANKA_KBN = "K" Then

                ' A zero divisor gives 0 instead of a division error. The same guard on JUR is
                ' used for the other price type.
                If PO_BdStruct.INSU = 0 Then
                    PO_BdStruct.SUR_TANKA_ZEIOFF = 0
                Else
                    PO_BdStruct.SUR_TANKA_ZEIOFF = PO_BdStruct.ZEIOFF / PO_BdStruct.INSU
                End If

                ' Results are rounded to 8 decimal places with header KNG_HSU_FL, while the
                ' TANKA-based prices use TAX_HSU_FL.
                PO_BdStruct.SUR_TANKA_ZEIOFF = _
                            Com07.COM07_RoundDecimal(PO_BdStruct.SUR_TANKA_ZEIOFF, 8, PO_HdStruct.KNG_HSU_FL, False)

                If PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                    PO_BdStruct.JUR_TANKA_ZEIOFF = PO_BdStruct.TANKA * 100 / (100 + PO_BdStruct.ZEIRIT)

                    PO_BdStruct.JUR_TANKA_ZEIOFF =
                           Com07.COM07_RoundDecimal(PO_BdStruct.JUR_TANKA_ZEIOFF, 8, PO_HdStruct.TAX_HSU_FL, False)
                Else
                    PO_BdStruct.JUR_TANKA_ZEIOFF = PO_BdStruct.TANKA
                End If
            Else
                If PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                    PO_BdStruct.SUR_TANKA_ZEIOFF = PO_BdStruct.TANKA * 100 / (100 + PO_BdStruct.ZEIRIT)

                    PO_BdStruct.SUR_TANKA_ZEIOFF =
                           Com07.COM07_RoundDecimal(PO_BdStruct.SUR_TANKA_ZEIOFF, 8, PO_HdStruct.TAX_HSU_FL, False)
                Else
                    PO_BdStruct.SUR_TANKA_ZEIOFF = PO_BdStruct.TANKA
                End If

                If PO_BdStruct.JUR = 0 Then
                    PO_BdStruct.JUR_TANKA_ZEIOFF = 0
                Else
                    ' For example, ZEIOFF 1000 and JUR 250 give a per-weight price of 4 before
                    ' rounding.
                    PO_BdStruct.JUR_TANKA_ZEIOFF = PO_BdStruct.ZEIOFF / PO_BdStruct.JUR
                End If

                PO_BdStruct.JUR_TANKA_ZEIOFF =
                            Com07.COM07_RoundDecimal(PO_BdStruct.JUR_TANKA_ZEIOFF, 8, PO_HdStruct.KNG_HSU_FL, False)
            End If

            '入力担当者コード
            PO_BdStruct.INPMAN = FK01.gstrInpMan

            PO_BdStruct.KousinSiji = enmKouSiji.Add

            SetSirBdStructForAdd = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            sf.GetMethod.ReflectedType.ToString & vbCrLf &
            sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' ＜摘要＞明細の取込データから仕入明細Structureを設定する
    ''' </summary>
    ''' <param name="PO_ImpData">取り込み明細レコード</param>
    ''' <param name="PO_HdStruct">仕入Hd Stracture</param>
    ''' <param name="PO_BdStruct">仕入明細Stracture</param>
    ''' <param name="PI_BodySeq">明細連番</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    Private Function SetSirBdStructForAdd_Tekiyou(ByRef PO_ImpData As DataRow, ByRef PO_HdStruct As CLS_D31_Sir.gtypSirHd,
                                                  ByRef PO_BdStruct As CLS_D31_Sir.gtypSirBd, PI_BodySeq As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Builds a text-only body for DENKU_CD "190". It keeps only the names, BIKOU, CHECK_MK and
        ' CHOKUSO_FL from the file and zeroes every code, rate and amount, so the line adds
        ' nothing to the totals in UpdateSirStruct, whose rate loops skip ZEIRIT 0.
        Const THIS_METHOD_NAME As String = "SetSirBdStructForAdd_Tekiyou"

        SetSirBdStructForAdd_Tekiyou = -255

        Try

            PO_ErrMsg = ""
            PO_BdStruct.Initialize()
            PO_BdStruct.DelChk = False

            '明細Count
            PO_BdStruct.MEI_SEQ = PI_BodySeq

            '明細行NO
            PO_BdStruct.LINE_NO = PI_BodySeq

            '伝区コード
            PO_BdStruct.DENKU_CD = PO_ImpData("DENKU_CD").ToString.Trim

            '入荷フラグ
            PO_BdStruct.NYUUKA_FL = FKDef.genmNyuukaFl.Mi

            '倉庫コード
            PO_BdStruct.SOUKO_CD = ""

            '品コード
            PO_BdStruct.HIN_CD = ""

            '品名１・規格名
            PO_BdStruct.HIN_NM1 = PO_ImpData("HIN_NM1").ToString
            PO_BdStruct.KIKAKU = PO_ImpData("KIKAKU").ToString

            '品種区分
            PO_BdStruct.HIN_SYU_CD = ""

            '寸法
            PO_BdStruct.SUNPOU_1 = 0
            PO_BdStruct.SUNPOU_2 = 0
            PO_BdStruct.SUNPOU_3 = 0
            PO_BdStruct.SUNPOU_4 = 0

            '工差
            PO_BdStruct.KOUSA_1_P = 0
            PO_BdStruct.KOUSA_1_N = 0
            PO_BdStruct.KOUSA_2_P = 0
            PO_BdStruct.KOUSA_2_N = 0
            PO_BdStruct.KOUSA_3_P = 0
            PO_BdStruct.KOUSA_3_N = 0
            PO_BdStruct.KOUSA_4_P = 0
            PO_BdStruct.KOUSA_4_N = 0

            '課税コード・税率
            PO_BdStruct.KAZEI_CD = ""
            PO_BdStruct.ZEIRIT = 0

            '単価区分・数量単位名
            PO_BdStruct.G_TANKA_KBN = ""
            PO_BdStruct.SUR_TANI_NM = ""

            '数量・金額
            PO_BdStruct.TANI_JUR = 0
            PO_BdStruct.INSU = 0
            PO_BdStruct.SIR_NAGASA = 0
            PO_BdStruct.JUR = 0
            PO_BdStruct.TANKA = 0
            PO_BdStruct.SUR = 0
            PO_BdStruct.KIN = 0
            PO_BdStruct.ZEIOFF = 0
            PO_BdStruct.ZEI = 0
            PO_BdStruct.IKKATUZEI = 0

            '備考
            PO_BdStruct.BIKOU = PO_ImpData("BIKOU").ToString.Trim

            'ミル番号
            PO_BdStruct.MILL_NO = ""

            'チェック欄記号
            PO_BdStruct.CHECK_MK = PO_ImpData("CHECK_MK")

            '直送フラグ
            PO_BdStruct.CHOKUSO_FL = PO_ImpData("CHOKUSO_FL")

            '入力担当者コード
            PO_BdStruct.INPMAN = FK01.gstrInpMan

            PO_BdStruct.KousinSiji = enmKouSiji.Add

            SetSirBdStructForAdd_Tekiyou = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            sf.GetMethod.ReflectedType.ToString & vbCrLf &
            sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 仕入データのうち消費税計算情報をセットしなおす
    ''' </summary>
    ''' <param name="PO_HdStruct">仕入データStracture</param>
    ''' <param name="PI_Sirsk">仕入先マスタレコード</param>
    ''' <param name="PI_MaxBodySeq">明細連番の最大値</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>０：正常終了、－２５５：異常終了</returns>
    ''' <remarks></remarks>
    Private Function UpdateSirStruct(ByRef PO_HdStruct As CLS_D31_Sir.gtypSirHd, PI_Sirsk As CLS_M42_Sirsk.gtypSirsk,
                                     PI_MaxBodySeq As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Completes a header after all its bodies exist. It totals the bodies by tax code and rate
        ' into the global g_TotalByZeirit, lets AutoCalcDenpyoZei_Sir compute the header-level
        ' rounding amounts, and moves those amounts onto existing lines. For DenSoto and
        ' DenMeisaiSoto it appends one generated tax line per non-zero rate, then checks the
        ' closing date and fills the settlement fields. Any failure leaves -255, and MakeSirLst
        ' then stops the whole build.
        Const THIS_METHOD_NAME As String = "UpdateSirStruct"
        Dim rc As Integer
        Dim blnIsGetZei As Boolean
        Dim objSirBd As New CLS_D31_Sir.gtypSirBd
        Dim SeiqKeijoYmd_Zei As String = ""
        Dim ConditionSyokeihi As String = ""
        Dim blnIsKakeAlreadySet As Boolean = False
        Dim blnIsSyokeihiAlreadySet As Boolean = False
        ' Generated lines take their LINE_NO from this configured starting value, counting upward,
        ' while their MEI_SEQ continues from the caller's body counter.
        Dim MaxTaxLastLineNo As Integer = FK01.gunyTAX_LAST_LINE_NO
        UpdateSirStruct = -255

        Try

            PO_ErrMsg = ""
            ' A fresh list on each call keeps the totals of different headers apart. Other code
            ' reading g_TotalByZeirit sees only the most recent header.
            g_TotalByZeirit = New List(Of typTotalByZeirit)

            For I As Integer = 0 To PO_HdStruct.Bd.Count - 1
                objSirBd = PO_HdStruct.Bd(I)

                ' Every body is added, including text-only lines with rate 0. Those zero-rate
                ' groups are ignored by both loops that follow.
                rc = AddToTotalByZeirit(objSirBd.KAZEI_CD, "", objSirBd.ZEIRIT,
                                        objSirBd.KIN, objSirBd.ZEIOFF, objSirBd.ZEI, True, objSirBd.DENKU_CD,
                                        PO_ErrMsg)
                If rc <> 0 Then
                    Exit Function
                End If
            Next I

            ' For any other calculation type blnIsGetZei stays False, so no rounding is moved and
            ' no tax lines are generated.
            Select Case PO_HdStruct.TAX_PROC_FL
                Case FKDef.genmTaxProcFl.DenUti

                    rc = AutoCalcDenpyoZei_Sir(PO_HdStruct.TAX_PROC_FL, PO_HdStruct.TAX_HSU_FL,
                                               PO_HdStruct.GENKAKE_FL, PO_ErrMsg, False)
                    If rc <> 0 Then
                        Exit Function
                    End If

                    blnIsGetZei = True

                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto

                    rc = AutoCalcDenpyoZei_Sir(PO_HdStruct.TAX_PROC_FL, PO_HdStruct.TAX_HSU_FL,
                                               PO_HdStruct.GENKAKE_FL, PO_ErrMsg, False)
                    If rc <> 0 Then
                        Exit Function
                    End If

                    blnIsGetZei = True

            End Select

            ' For each non-zero rate group, bodies with the same KAZEI_CD and ZEIRIT are scanned.
            ' The two AlreadySet flags are declared once per call and are not reset between rate
            ' groups.
            If blnIsGetZei = True Then
                For I As Integer = 0 To g_TotalByZeirit.Count - 1
                    If g_TotalByZeirit(I).ZEIRIT <> 0 Then
                        For C As Integer = 0 To PO_HdStruct.Bd.Count - 1
                            objSirBd = PO_HdStruct.Bd(C)
                            If objSirBd.KAZEI_CD = g_TotalByZeirit(I).KAZEI_CD AndAlso
                               objSirBd.ZEIRIT = g_TotalByZeirit(I).ZEIRIT Then

                                ' For DenUti on credit, the first matching body with DENKU_CD
                                ' "114" has Syokeihi_HasuuZei moved from ZEIOFF to ZEI, and the
                                ' first matching body with another code gets Kake_HasuuZei. For
                                ' example, ZEIOFF 1000, ZEI 90 and a rounding amount of 2 become
                                ' 998 and 92, with IKKATUZEI 92. Later matches only have
                                ' IKKATUZEI, KAIK_IKKATUZEI and MIHA_IKKATUZEI reset from ZEI.
                                If PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenUti Then
                                    If PO_HdStruct.GENKAKE_FL = FKDef.genmGenKakeFl.Kake Then

                                        '=== 20170321 === UPDATE START 消費税明細２行表示対応
                                        '                   消費税明細を現金掛区分別に表示するための対応
                                        '掛け仕入の場合
                                        '通常消費税行の場合
                                        If objSirBd.DENKU_CD.Trim = "114" Then
                                            '端数金額のみを消費税額に加算
                                            If blnIsKakeAlreadySet = False Then
                                                objSirBd.ZEIOFF -= g_TotalByZeirit(I).Syokeihi_HasuuZei
                                                objSirBd.ZEI += g_TotalByZeirit(I).Syokeihi_HasuuZei

                                                '消費税行の一括税金を再設定
                                                objSirBd.IKKATUZEI = objSirBd.ZEI
                                                objSirBd.KAIK_IKKATUZEI = 0
                                                objSirBd.MIHA_IKKATUZEI = objSirBd.IKKATUZEI
                                                blnIsKakeAlreadySet = True
                                            Else
                                                '消費税行の一括税金を再設定
                                                objSirBd.IKKATUZEI = objSirBd.ZEI
                                                objSirBd.KAIK_IKKATUZEI = 0
                                                objSirBd.MIHA_IKKATUZEI = objSirBd.ZEI
                                            End If

                                        Else
                                            '通常消費税行以外の場合
                                            If blnIsSyokeihiAlreadySet = False Then
                                                '端数金額のみを消費税額に加算
                                                objSirBd.ZEIOFF -= g_TotalByZeirit(I).Kake_HasuuZei
                                                objSirBd.ZEI += g_TotalByZeirit(I).Kake_HasuuZei

                                                '消費税行の一括税金を再設定
                                                objSirBd.IKKATUZEI = objSirBd.ZEI
                                                objSirBd.MIHA_IKKATUZEI = 0
                                                objSirBd.KAIK_IKKATUZEI = objSirBd.IKKATUZEI
                                                blnIsSyokeihiAlreadySet = True
                                            Else
                                                '消費税行の一括税金を再設定
                                                objSirBd.IKKATUZEI = objSirBd.ZEI
                                                objSirBd.MIHA_IKKATUZEI = 0
                                                objSirBd.KAIK_IKKATUZEI = objSirBd.ZEI
                                            End If

                                        End If

                                    Else
                                        '現金仕入の場合

                                        '消費税行の一括税金を再設定
                                        objSirBd.ZEIOFF -= g_TotalByZeirit(I).HasuuZei
                                        objSirBd.ZEI += g_TotalByZeirit(I).HasuuZei
                                        objSirBd.IKKATUZEI = g_TotalByZeirit(I).IKKATUZEI
                                        blnIsKakeAlreadySet = True
                                        blnIsSyokeihiAlreadySet = True
                                        '=== 20170321 === UPDATE END

                                    End If

                                Else
                                    '明細別課税計算方法なら別の処理に合わせて処理する
                                    If PO_HdStruct.GENKAKE_FL = FKDef.genmGenKakeFl.Kake Then

                                        '=== 20170321 === UPDATE START 消費税明細２行表示対応
                                        '                   消費税明細を現金掛区分別に表示するための対応
                                        '掛け仕入の場合
                                        '通常消費税行の場合
                                        If objSirBd.DENKU_CD.Trim = "114" Then
                                            '端数金額のみを消費税額に加算
                                            If blnIsKakeAlreadySet = False Then
                                                objSirBd.ZEI += g_TotalByZeirit(I).Syokeihi_HasuuZei
                                                blnIsKakeAlreadySet = True
                                            End If

                                        Else
                                            '通常消費税行以外の場合
                                            If blnIsSyokeihiAlreadySet = False Then
                                                objSirBd.ZEI += g_TotalByZeirit(I).Kake_HasuuZei
                                                blnIsSyokeihiAlreadySet = True
                                            End If

                                        End If

                                    Else
                                        '現金仕入の場合
                                        objSirBd.ZEI += g_TotalByZeirit(I).HasuuZei
                                        blnIsKakeAlreadySet = True
                                        blnIsSyokeihiAlreadySet = True
                                        '=== 20170321 === UPDATE END

                                    End If

                                End If

                                '消費税行データを移し変え
                                PO_HdStruct.Bd(C) = objSirBd

                                ' Scanning stops once both rounding targets have been set, except
                                ' for inclusive-tax credit vouchers.
                                If PO_HdStruct.TAX_PROC_FL <> FKDef.genmTaxProcFl.DenUti OrElse
                                   PO_HdStruct.GENKAKE_FL <> FKDef.genmGenKakeFl.Kake Then
                                    If blnIsSyokeihiAlreadySet = True AndAlso
                                       blnIsKakeAlreadySet = True Then
                                        Exit For
                                    End If
                                End If

                            End If

                        Next C
                    End If
                Next I
            End If

            ' Generated tax lines get DENKU_CD "975" for cash and "965" otherwise. Code "965" is
            ' also the one whose KAIK and MIHA amounts are added into the settlement totals below.
            Select Case PO_HdStruct.GENKAKE_FL
                Case FKDef.genmGenKakeFl.Cash
                    ConditionSyokeihi = "975"
                Case Else
                    ConditionSyokeihi = "965"
            End Select

            '-------------------------------------
            '明細別課税計算の場合　消費税行追加
            '-------------------------------------
            If PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenSoto OrElse
               PO_HdStruct.TAX_PROC_FL = FKDef.genmTaxProcFl.DenMeisaiSoto Then

                If g_TotalByZeirit.Count > 0 Then
                    ' Sorting by KAZEI_CD and then ZEIRIT fixes the order of the generated lines.
                    ' For example, the groups (02, 8) and (01, 10) produce the line for 01 first.
                    Dim arrSortedZeiritList() As typTotalByZeirit =
                            (From item In g_TotalByZeirit
                             Order By item.KAZEI_CD, item.ZEIRIT
                             Select item).ToArray

                    For I As Integer = 0 To arrSortedZeiritList.Count - 1
                        If arrSortedZeiritList(I).ZEIRIT <> 0 Then
                            ' objSirBd is reused from the rounding loop, so Initialize clears
                            ' every field before the generated line is filled.
                            objSirBd.Initialize()
                            objSirBd.MEI_SEQ = PI_MaxBodySeq

                            '=== 20170321 === UPDATE START 消費税明細２行表示対応
                            '消費税明細をを現金掛区分別に表示するための対応
                            objSirBd.LINE_NO = MaxTaxLastLineNo
                            '=== 20170321 === UPDATE END

                            objSirBd.DENKU_CD = ConditionSyokeihi
                            objSirBd.HIN_CD = FK01.gunyZEI_CD
                            objSirBd.HIN_NM1 = C_SIR_DENPYOUZEI_HINMEI
                            '=== 20131001 === UPDATE START
                            objSirBd.HIN_SYU_CD = g_sHinSyuCd_Zei
                            '=== 20131001 === UPDATE E N D
                            objSirBd.KAZEI_CD = arrSortedZeiritList(I).KAZEI_CD
                            objSirBd.ZEIRIT = arrSortedZeiritList(I).ZEIRIT

                            '=== 20170321 === UPDATE START 消費税明細２行表示対応
                            objSirBd.IKKATUZEI = arrSortedZeiritList(I).IKKATUZEI
                            objSirBd.KAIK_IKKATUZEI = arrSortedZeiritList(I).Kake_IKKATUZEI
                            objSirBd.MIHA_IKKATUZEI = arrSortedZeiritList(I).Syokeihi_IKKATUZEI
                            '=== 20170321 === UPDATE END

                            objSirBd.INPMAN = FK01.gstrInpMan

                            objSirBd.KousinSiji = enmKouSiji.Add
                            PO_HdStruct.Bd.Add(objSirBd)
                            PI_MaxBodySeq = PI_MaxBodySeq + 1

                            '=== 20170321 === UPDATE START 消費税明細２行表示対応
                            MaxTaxLastLineNo = MaxTaxLastLineNo + 1
                            '=== 20170321 === UPDATE END

                        End If

                    Next I

                End If
            End If

            '締日のチェック
            Dim WkStr As String = ""
            ' The third output of FK01_CheckSimeYmd is later passed to GetOneKaisyu and shown in
            ' its error message. A non-zero rc stops here with PO_ErrMsg set by the call.
            rc = FK01.FK01_CheckSimeYmd(PO_HdStruct.SIME_YMD, g_SimeYmdChkArgs, SeiqKeijoYmd_Zei, WkStr, PO_ErrMsg)

            If rc <> 0 Then
                Exit Function
            End If

            Dim KingaKakeTotal As Decimal
            Dim KingaKenkinTotal As Decimal
            Dim KingaTesuryoTotal As Decimal
            ' Settlement data is rebuilt only for credit headers whose Sirsk master has SIME_TYPE
            ' Tudo and whose KEIJO_FL is Sumi. Every other header is marked DeleteOnly with a zero
            ' total.
            If PO_HdStruct.GENKAKE_FL = FKDef.genmGenKakeFl.Kake AndAlso
               PI_Sirsk.SIME_TYPE = FKDef.genmSimeType.Tudo AndAlso
               PO_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                '掛の場合は手数料合計を求める

                KingaKakeTotal = 0
                KingaKenkinTotal = 0
                KingaTesuryoTotal = 0
                For I As Integer = 0 To PO_HdStruct.Bd.Count - 1
                    ' Each body adds ZEIOFF + IKKATUZEI to the grand total and to one partial
                    ' total chosen by DENKU_CD. For example, "110" with ZEIOFF 1000, "114" with
                    ' ZEIOFF 200 and IKKATUZEI 20, and "965" with IKKATUZEI 100, KAIK 80 and MIHA
                    ' 20 give a total of 1320, a first partial of 1080 and a second partial of
                    ' 240.
                    KingaKakeTotal += PO_HdStruct.Bd(I).ZEIOFF + PO_HdStruct.Bd(I).IKKATUZEI
                    WkStr = PO_HdStruct.Bd(I).DENKU_CD

                    '===== 20120514 === UPDATE START
                    Select Case WkStr
                        Case "110", "111", "112", "113"
                            KingaKenkinTotal += PO_HdStruct.Bd(I).ZEIOFF + PO_HdStruct.Bd(I).IKKATUZEI
                        Case "114"
                            KingaTesuryoTotal += PO_HdStruct.Bd(I).ZEIOFF + PO_HdStruct.Bd(I).IKKATUZEI
                        Case "965"
                            '=== 20170321 === UPDATE START 消費税明細２行表示対応
                            KingaKenkinTotal += PO_HdStruct.Bd(I).KAIK_IKKATUZEI
                            KingaTesuryoTotal += PO_HdStruct.Bd(I).MIHA_IKKATUZEI
                            '=== 20170321 === UPDATE END

                    End Select
                Next I

                '合計金額
                PO_HdStruct.AutoMake_KesaiYoteiData = enmAutoMakeKesaiYotei.ReMake
                PO_HdStruct.GokeiKin_for_KesaiYoteiData = KingaKakeTotal

                '現金
                PO_HdStruct.UtiKaikKin_for_KesaiYoteiData = KingaKenkinTotal

                '手数料
                PO_HdStruct.UtiMihaKin_for_KesaiYoteiData = KingaTesuryoTotal

                PO_HdStruct.KaisyuMstRec.Initialize()

                '回収方法マスタレコード取得
                rc = g_clsKaisyu.GetOneKaisyu(SeiqKeijoYmd_Zei, PO_HdStruct.GokeiKin_for_KesaiYoteiData,
                               PO_HdStruct.KaisyuMstRec, PO_ErrMsg)
                Select Case rc
                    Case 0
                    Case 15
                        PO_ErrMsg = "回収・支払方法マスタのデータが不足しているため、" & vbCrLf &
                                    "都度締切の回収予定データを作成できません。" & vbCrLf &
                                    "（支払方法コード[" & SeiqKeijoYmd_Zei & "]　対象金額[" &
                                     PO_HdStruct.GokeiKin_for_KesaiYoteiData & "]）" & vbCrLf &
                                    vbCrLf &
                                    "一旦、この画面を終了し、[メニュー]→[回収・支払方法登録]で" & vbCrLf &
                                    "回収・支払方法登録画面を開き、この回収方法コードでこの対象金額が" & vbCrLf &
                                    "範囲内になるデータが登録されているか確認して下さい。"
                        Exit Function
                    Case Else
                        Exit Function
                End Select

            Else
                PO_HdStruct.AutoMake_KesaiYoteiData = enmAutoMakeKesaiYotei.DeleteOnly
                PO_HdStruct.GokeiKin_for_KesaiYoteiData = 0
                PO_HdStruct.KaisyuMstRec.Initialize()

            End If

            UpdateSirStruct = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            sf.GetMethod.ReflectedType.ToString & vbCrLf &
            sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 対象の仕入先の締日かどうかを判断して締切済みであればエラーログを作成する
    ''' </summary>
    ''' <param name="PI_Sirsk">対象の仕入先マスタ構造体</param>
    ''' <param name="PI_SimeYmd">判定する締日付</param>
    ''' <param name="PI_RowIdxInTxtFile">読み込み時のデータ行</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納先</param>
    ''' <returns>0：正常, -255：エラー</returns>
    ''' <remarks></remarks>
    Private Function AddToSeiqSimChkLst(PI_Sirsk As CLS_M42_Sirsk.gtypSirsk, PI_SimeYmd As String,
                                        PI_RowIdxInTxtFile As Integer, ByRef PO_ErrMsg As String) As Integer

        ' Keeps the closing-date check to one call per Sirsk code and normalized date. It finds or
        ' adds the code entry, finds or adds the date entry, and runs CheckSeiqSimeZumi only for a
        ' new date, storing its rejection text. Each row with a rejected date, whether newly
        ' checked or cached, gets its own log entry and a -255 return. When CheckSeiqSimeZumi
        ' itself fails, nothing is cached, so the next row with that date checks again.
        Const THIS_METHOD_NAME As String = "AddToSeiqSimChkLst"
        Dim objOneSirsk As New typSirskSimeYmd
        Dim rc As Integer
        Dim SirIdx As Integer = -1
        Dim objOneSimeYmd As New typSimeYmd
        Dim SimeYmdIdx As Integer = -1
        Dim errMsg As String = ""
        AddToSeiqSimChkLst = -255

        Try

            PO_ErrMsg = ""

            With m_SeiqSimChk

                For I As Integer = 0 To .SirskLst.Count - 1
                    ' Codes are compared after Trim on both sides, so trailing spaces in the
                    ' master do not create separate cache entries.
                    If .SirskLst(I).SirskCd.Trim = PI_Sirsk.CD.Trim Then
                        SirIdx = I
                        Exit For
                    End If
                Next I

                If SirIdx = -1 Then
                    objOneSirsk.Initialize()
                    objOneSirsk.SirskCd = PI_Sirsk.CD.Trim
                    objOneSirsk.SirskRm = PI_Sirsk.RM.Trim

                    With m_SeiqSimChk.SirskLst
                        .Add(objOneSirsk)
                        SirIdx = .Count - 1
                    End With

                End If

                With .SirskLst(SirIdx)

                    For I As Integer = 0 To .SimeYmdLst.Count - 1
                        ' Dates are compared in the Com06_DDto99 form, which is the same form
                        ' stored in SIME_YMD below.
                        If .SimeYmdLst(I).SIME_YMD.Trim = Com06.Com06_DDto99(PI_SimeYmd).Trim Then
                            SimeYmdIdx = I
                            Exit For
                        End If
                    Next I

                End With

                If SimeYmdIdx = -1 Then

                    ' typSirskSimeYmd is a Structure, so this is a copy of the list element. The
                    ' assignment after the Select stores the copy back into the list.
                    objOneSirsk = m_SeiqSimChk.SirskLst(SirIdx)

                    ' errMsg is passed in the fourth position, so it receives CheckSeiqSimeZumi's
                    ' PO_WrnMsg, which holds the rejection text. PO_ErrMsg receives only exception
                    ' text.
                    rc = CheckSeiqSimeZumi(PI_Sirsk, PI_SimeYmd, PI_RowIdxInTxtFile,
                                           errMsg, PO_ErrMsg)
                    Select Case rc
                        Case -100
                            objOneSimeYmd.Initialize()
                            objOneSimeYmd.SIME_YMD = Com06.Com06_DDto99(PI_SimeYmd).Trim
                            objOneSimeYmd.ErrMsg = errMsg
                            With objOneSirsk.SimeYmdLst
                                .Add(objOneSimeYmd)
                                SimeYmdIdx = .Count - 1
                            End With

                        ' Results 0 and 100 are cached with an empty ErrMsg, so later rows with
                        ' this date pass without another call.
                        Case 0, 100
                            objOneSimeYmd.Initialize()
                            objOneSimeYmd.SIME_YMD = Com06.Com06_DDto99(PI_SimeYmd).Trim

                            With objOneSirsk.SimeYmdLst
                                .Add(objOneSimeYmd)
                                SimeYmdIdx = .Count - 1
                            End With

                        Case Else
                            Exit Function
                    End Select

                    m_SeiqSimChk.SirskLst(SirIdx) = objOneSirsk

                End If

                ' The entry is read back from the cache whether it was found or just added, so new
                ' and repeated dates take the same path. A non-empty ErrMsg logs the row and
                ' returns -255.
                With .SirskLst(SirIdx).SimeYmdLst(SimeYmdIdx)
                    If .ErrMsg <> "" Then
                        AddToImpErrLst(m_ImpErrLst, PI_RowIdxInTxtFile, .ErrMsg)
                        Exit Function
                    End If
                End With

            End With

            AddToSeiqSimChkLst = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            sf.GetMethod.ReflectedType.ToString & vbCrLf &
            sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 対象の仕入先の締日が支払締切済みかどうかを判断する
    ''' </summary>
    ''' <param name="PI_Sirsk">対象の仕入先レコード</param>
    ''' <param name="PI_SimeYmd">判定する締日付</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納先</param>
    ''' <param name="PO_WrnMsg">警告メッセージ格納先</param>
    ''' <param name="PI_RowIdxInTxtFile">読み込み時のデータ行</param>
    ''' <returns>0：正常, -100：エラー, -255：異常終了</returns>
    ''' <remarks></remarks>
    Private Function CheckSeiqSimeZumi(PI_Sirsk As CLS_M42_Sirsk.gtypSirsk, PI_SimeYmd As String,
                                       PI_RowIdxInTxtFile As Integer, ByRef PO_WrnMsg As String,
                                       ByRef PO_ErrMsg As String) As Integer


        ' Compares the Sirsk master's SHA_SIM_YMD with the date being imported, both converted
        ' with Com06_99toDD. The comparison is a string comparison, so its order matches date
        ' order only when both values have the same fixed-width form. A blank SHA_SIM_YMD, or a
        ' master date earlier than the import date, returns 0. An equal or later master date
        ' returns -100 with the message in PO_WrnMsg, unless FK01.gunySIHAKYOKA_KBN is Ari, in
        ' which case it returns 0.
        Const THIS_METHOD_NAME As String = "CheckSeiqSimeZumi"

        CheckSeiqSimeZumi = -255
        Try

            PO_WrnMsg = ""
            PO_ErrMsg = ""

            If Trim(PI_Sirsk.SHA_SIM_YMD) <> "" Then
                Dim KaisyaSimeDD As String = Com06.Com06_99toDD(PI_Sirsk.SHA_SIM_YMD)
                Dim gyoumutyuuSimeDD As String = Com06.Com06_99toDD(PI_SimeYmd)
                Dim gyoumutyuuSimeYMD As String = Com06.ToYMDFormat(gyoumutyuuSimeDD, Com06.FORMAT_DATE_TYPE.SLASH_YMD)

                Select Case KaisyaSimeDD

                    '支払締日が会社の締日と同じの場合
                    '20101007 追加
                    Case Is = gyoumutyuuSimeDD

                        ' SHA_FL 1 and every other value reach the same outcome here. Only
                        ' gunySIHAKYOKA_KBN decides the result.
                        Select Case PI_Sirsk.SHA_FL

                            Case 1

                                '締日の登録が許可されている場合はその締日で登録ができる
                                Select Case FK01.gunySIHAKYOKA_KBN
                                    Case FKDef.genmKyokaKbn.Ari
                                        GoTo CONTINUE_CASE1

                                    Case Else
                                        CheckSeiqSimeZumi = -100
                                        PO_WrnMsg =
                                            "支払締日は" & gyoumutyuuSimeYMD & "となりますが、" &
                                            gyoumutyuuSimeYMD & "の支払締切済みのため、登録できません。"
                                        Exit Function

                                End Select

                            Case Else

                                '締日の登録が許可されている場合はその締日で登録ができる
                                Select Case FK01.gunySIHAKYOKA_KBN
                                    Case FKDef.genmKyokaKbn.Ari
                                        GoTo CONTINUE_CASE1

                                    Case Else
                                        CheckSeiqSimeZumi = -100
                                        PO_WrnMsg =
                                            "支払締日は" & gyoumutyuuSimeYMD & "となりますが、" &
                                            gyoumutyuuSimeYMD & "の支払締切済みのため、登録できません。"
                                        Exit Function
                                End Select
                        End Select


                    Case Is > gyoumutyuuSimeDD

                        Select Case FK01.gunySIHAKYOKA_KBN
                            Case FKDef.genmKyokaKbn.Ari
                                GoTo CONTINUE_CASE1

                            Case Else
                                CheckSeiqSimeZumi = -100
                                PO_WrnMsg =
                                    "支払締日は" & gyoumutyuuSimeYMD & "となりますが、" &
                                    gyoumutyuuSimeYMD & "の支払締切済みのため、登録できません。"
                                Exit Function

                        End Select

                End Select
            End If

' All permitted cases jump here, so any path that does not exit early returns 0.
CONTINUE_CASE1:

            CheckSeiqSimeZumi = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            sf.GetMethod.ReflectedType.ToString & vbCrLf &
            sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' リストの内容を仕入データテーブルに挿入する
    ''' </summary>
    ''' <param name="PI_frmSyori">ファイル読み込み中の処理を表示するフォーム</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納先</param>
    ''' <param name="PO_SaiWrnMsg">警告メッセージ格納先</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function InsertSirDataFromList(ByRef PI_frmSyori As FRM_COM09_001, ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String) As Integer

        ' Inserts each prepared header in list order through g_clsSir.InsertOneDenpyo, inside the
        ' caller's transaction. -100 and -150 are passed through, any other non-zero result leaves
        ' -255, and a cancel returns 100. In each of these cases DataImportSir rolls back
        ' everything inserted so far.
        Const THIS_METHOD_NAME As String = "InsertSirDataFromList"

        InsertSirDataFromList = -255

        Try

            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            Dim rc As Integer
            ' The server time is read once, so every header inserted in this run carries the same
            ' input timestamp.
            Dim InputDate As String = FK01.gcnnMain.GetSvrTime(False)

            '現在のパーセンテージを設定
            PI_frmSyori.ShowProgress(2, 0, m_SirHdLst.Count)

            For IDX As Integer = 0 To m_SirHdLst.Count - 1

                rc = g_clsSir.InsertOneDenpyo(m_SirHdLst(IDX), InputDate, False, PO_ErrMsg, PO_SaiWrnMsg, True)
                Select Case rc
                    Case -100, -150
                        InsertSirDataFromList = rc
                        Exit Function

                    Case 0
                        'Continue Case

                    Case Else
                        Exit Function
                End Select

                '現在のパーセンテージを設定
                PI_frmSyori.ShowProgress(2, IDX + 1, m_SirHdLst.Count)
                System.Windows.Forms.Application.DoEvents()
                If PI_frmSyori.CancelClicked = True Then
                    InsertSirDataFromList = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If
                ' WriteCnt is incremented only after the cancel check, so a header inserted just
                ' before a cancel is not counted. That insert is rolled back in any case.
                m_SyoriCnt.WriteCnt += 1
            Next IDX

            InsertSirDataFromList = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            sf.GetMethod.ReflectedType.ToString & vbCrLf &
            sf.GetMethod.Name

        End Try

    End Function

    ''' <summary>
    ''' 一括削除のための仕入データ削除処理
    ''' </summary>
    ''' <param name="PI_OwnerForm"></param>
    ''' <param name="PI_ErrLogFullPath"></param>
    ''' <param name="PO_ErrMsg">エラーメッセージ格納先</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function DataDeleteSir(PI_OwnerForm As Form, PI_ErrLogFullPath As String, ByRef PO_ErrMsg As String) As Integer

        ' Bulk delete. It loads the target list, gives one chance to cancel before any write, then
        ' deletes each record inside one transaction and commits only after all deletes succeed.
        ' It returns 0 on success, 15 when nothing matches, 100 on cancel and -255 on any failure.
        ' The Finally block rolls back every delete when the commit is not reached.
        Const THIS_METHOD_NAME As String = "DataDeleteSir"
        Dim rc As Integer
        Dim InputDate As String
        Dim BlnTranBegin As Boolean = False
        Dim frmSyori As FRM_COM09_001 = Nothing
        DataDeleteSir = -255

        Try

            PO_ErrMsg = ""

            '仕入データ読み込み中画面表示
            frmSyori = New FRM_COM09_001(PI_OwnerForm, True,
                                             New String() {"削除データの読み込み",
                                                           "仕入データの削除"})

            ' The first stage is shown as a single step (0 of 1), and CountUp advances it once the
            ' list is loaded.
            frmSyori.ShowProgress(0, 0, 1)
            'ここで把握している更新日付です
            InputDate = FK01.gcnnMain.GetSvrTime(False)

            Dim dtl_del As New List(Of CLS_D31_Sir.gtypSirHd)

            ' rc 15 means no records match, and 15 is returned to the caller. Any other failure
            ' gets a generic search message and -255.
            rc = g_clsSir.GetDenpyoLst(dtl_del, PO_ErrMsg, True)
            Select Case rc
                Case 0
                    'Continue Case

                Case 15
                    DataDeleteSir = 15
                    PO_ErrMsg = "指定した条件に一致する一括削除対象の仕入伝票が存在しません。"
                    Exit Function

                Case Else
                    PO_ErrMsg = "一括削除対象の仕入伝票の検索に失敗しました。"
                    Exit Function
            End Select

            '現在のパーセンテージを設定
            frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()
            ' This cancel check comes before the transaction starts, so cancelling here leaves
            ' nothing to roll back.
            If frmSyori.CancelClicked = True Then
                DataDeleteSir = 100
                PO_ErrMsg = "処理を中止しました。"
                Exit Function
            End If

            'トランザクションスタート
            If FK01.gcnnMain.BeginTrans <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Function
            End If
            BlnTranBegin = True

            frmSyori.ShowProgress(1, 0, dtl_del.Count)

            For IDX As Integer = 0 To dtl_del.Count - 1

                ' Any non-zero result stops the loop, and the Finally block then rolls back every
                ' delete already done in this run.
                rc = g_clsSir.DeleteOneDenpyo(dtl_del(IDX), InputDate, False, PO_ErrMsg, True)

                Select Case rc
                    Case 0
                        'Continue Case
                    Case Else
                        Exit Function
                End Select

                '現在のパーセンテージを設定
                frmSyori.ShowProgress(1, IDX + 1, dtl_del.Count)
                System.Windows.Forms.Application.DoEvents()
                ' A cancel during the delete loop also discards the earlier deletes, because the
                ' transaction is still open when the Finally block runs.
                If frmSyori.CancelClicked = True Then
                    DataDeleteSir = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Function
                End If
            Next IDX

            dtl_del.Clear()
            'commit処理
            FK01.gcnnMain.Commit()
            BlnTranBegin = False

            '戻り値設定
            DataDeleteSir = 0

        Catch ex As Exception

            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
            sf.GetMethod.ReflectedType.ToString & vbCrLf &
            sf.GetMethod.Name

        Finally
            ' The transaction is still open here only when the commit was not reached, because of
            ' an early exit, a cancel or an exception.
            If BlnTranBegin Then
                FK01.gcnnMain.RollBack()
                BlnTranBegin = False
            End If

            Try
                If frmSyori IsNot Nothing Then
                    frmSyori.Close()
                    frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

        End Try

    End Function

End Module
