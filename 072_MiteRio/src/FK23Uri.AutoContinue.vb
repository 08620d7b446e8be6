' Totals the rental sales already recorded for one shipment, and runs an automatic continuation
' job that replaces the sales slips for one closing date. AutoKeizokuProc first clears the module
' lists and reads the shipment data. It marks the existing slips for deletion, and UpdHdLst_Syukka
' groups the shipment rows into new headers while AddToJyuCnterLst records each order key. Only
' then does it open one transaction that locks and updates the orders, deletes the old slips and
' inserts the new ones. Failures come back as a code plus a ByRef message, and caught exceptions
' become a message naming the method.
Imports System.Text


Partial Public Module FK23Uri

#Region "Module変数"
#End Region

    '******************************************************************************
    '概要 : 対象出荷データに対しての既存状態を集計
    '
    '引数 : PI_SyukkaDataNo = 出荷データNo
    '       PI_PreSimeYmd = 出荷時締日
    '
    '戻値 : 0=成功,0=以外=失敗
    '
    '備考 : 
    '******************************************************************************
    Public Function GetSeiqZumiData(ByVal PI_SyukkaDataNo As Integer, _
                                    ByVal PI_PreSimeYmd As String, _
                                    ByVal PI_NeedAkaMeisai As Boolean, _
                                    ByRef PO_SeiqZumiInfo As gtypSeiqZumiInfo, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' The result starts as the undefined-error code, so every Exit Try before the final
        ' assignment reports failure, except the empty-result case below.
        GetSeiqZumiData = FUNCTION_UNDEF_ERR_CODE
        Dim strSQL As New StringBuilder
        Dim cnError As Com01Def.Com01Err
        Dim DsTran As DataSet = Nothing
        ' A sentinel that real DATA_NO values are not expected to equal, so the first row read is
        ' treated as a new slip.
        Dim iPreDataNo As Integer = -32768

        Try
            ' The output structure is reset here, so the totals below always start from its
            ' initialized values and never add onto a previous call.
            PO_SeiqZumiInfo.Initialize()
            PO_ErrMsg = ""

            strSQL.Length = 0
            strSQL.AppendLine("SELECT")
            strSQL.AppendLine(" D11.DATA_NO, D11.SIME_YMD, D11.SIME_YMD_INIT, ")
            strSQL.AppendLine(" D12.KEIZOKU_FL, D12.GYO_SYU_FL, D12.SUR, D12.TUKISU, D12.NISSU, D12.KIN, D12.GENKA ")
            strSQL.AppendLine(" ,D12.TANKA, D12.GENTANKA ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D11_URI_HD AS D11 ")
            strSQL.AppendLine(" INNER JOIN D12_URI_BD AS D12 ON ")
            strSQL.AppendLine("   D12.DATA_NO = D11.DATA_NO AND ")
            strSQL.AppendLine("   D12.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("WHERE ")
            ' Only slips whose initial closing date is on or before the converted cut-off date are
            ' counted.
            strSQL.AppendLine(" D11.SIME_YMD_INIT <= '" & Com06.Com06_DDto99(PI_PreSimeYmd) & "' AND ")
            strSQL.AppendLine(" D12.GYO_SYU_FL IN (" & CStr(0) & ") AND ") '今回は売上のみ
            strSQL.AppendLine(" D12.SYUKKA_DATA_NO = " & CStr(PI_SyukkaDataNo) & " AND ")
            strSQL.AppendLine(" D12.RENTAL_FL = 1 AND ")
            ' When true, rows with RENT_MEIS_TYPE -1 are included as well as type 0; otherwise
            ' only type 0 rows count.
            If PI_NeedAkaMeisai = True Then
                strSQL.AppendLine(" (D12.RENT_MEIS_TYPE = " & CStr(0) & " OR D12.RENT_MEIS_TYPE = " & CStr(-1) & ") AND ")
            Else
                strSQL.AppendLine(" D12.RENT_MEIS_TYPE = " & CStr(0) & " AND ")
            End If

            ' Each earlier condition line ends in AND, so this company condition must stay the
            ' last one in the WHERE clause.
            strSQL.AppendLine(" D11.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("ORDER BY ")
            ' Sorting by DATA_NO keeps the body rows of one slip adjacent, which the change check
            ' in the loop depends on to count each slip once.
            strSQL.AppendLine(" D11.DATA_NO ")

            DsTran = New DataSet
            cnError = gcnnMain.ExecuteAdapter(strSQL.ToString, DsTran, "")
            If cnError <> Com01Def.Com01Err.Ok Then
                ' An Inv result is treated as success, so a shipment with no matching sales
                ' returns C_OK with the freshly initialized totals.
                If cnError = Com01Def.Com01Err.Inv Then
                    GetSeiqZumiData = C_OK
                Else
                    PO_ErrMsg = "売上データの読み込みに失敗しました。"
                End If
                Exit Try
            End If

            For rtnCnt As Integer = 0 To DsTran.Tables(0).Rows.Count - 1
                With DsTran.Tables(0).Rows(rtnCnt)
                    ' Header-level values are handled only on the first row of each slip. For
                    ' DATA_NO 8, 8, 9, DenpyoCnt becomes 2.
                    If CInt(.Item("DATA_NO")) <> iPreDataNo Then
                        '新しい売上データに変わった時点で…
                        If CInt(.Item("KEIZOKU_FL")) = 0 Then
                            '新規という事は常に一番過去の売上データ
                            PO_SeiqZumiInfo.First_SimeYmd = CStr(.Item("SIME_YMD_INIT"))
                        End If
                        ' The dates are compared as strings, which matches date order only while
                        ' both values have the same fixed-width digit format.
                        If PO_SeiqZumiInfo.Last_SimeYmd < CStr(.Item("SIME_YMD_INIT")) Then
                            '最終売上データの締日は現在までの最大のモノを残す！
                            PO_SeiqZumiInfo.Last_SimeYmd = CStr(.Item("SIME_YMD_INIT"))
                        End If
                        '伝票数を加算
                        PO_SeiqZumiInfo.DenpyoCnt += 1
                        iPreDataNo = CInt(.Item("DATA_NO"))
                    End If
                    ' Month and day counts are added for every body row, not once per slip.
                    PO_SeiqZumiInfo.Total_Tukisu += CDec(.Item("TUKISU"))
                    PO_SeiqZumiInfo.Total_Nissu += CDec(.Item("NISSU"))
                    ' Zero prices are skipped, so Top_Tanka ends as the last non-zero unit price
                    ' in DATA_NO order. With rows priced 500, 0, 700 it ends at 700.
                    If CDec(.Item("TANKA")) <> 0 Then
                        PO_SeiqZumiInfo.Top_Tanka = CDec(.Item("TANKA"))
                    End If
                    If CDec(.Item("GENTANKA")) <> 0 Then
                        PO_SeiqZumiInfo.Top_GenTanka = CDec(.Item("GENTANKA"))
                    End If
                    '項目:単位が"単位" (＝非レンタル)の場合、"SUR"はIntegerなので、0をDivideしてエラーになる。
                    PO_SeiqZumiInfo.Total_Kin += (CDec(.Item("KIN")) / CDec(.Item("SUR")))
                    PO_SeiqZumiInfo.Total_Genka += (CDec(.Item("GENKA")) / CDec(.Item("SUR")))
                End With
            Next

            GetSeiqZumiData = C_OK

        Catch ex As Exception
            ' Frame 0 is this method itself, so the message always names this function and its
            ' declaring module.
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name

        Finally

            ' Disposal errors are swallowed so they cannot overwrite the result code or message
            ' already set.
            Try
                If DsTran IsNot Nothing Then
                    DsTran.Dispose()
                    DsTran = Nothing
                End If
            Catch ex As Exception
                '処理なし
            End Try

            Try
                If DsTran Is Nothing = False Then
                    DsTran.Dispose()
                    DsTran = Nothing
                End If
            Catch ex As Exception
                '処理なし
            End Try


        End Try

    End Function

    '********************************************************************************
    '処理概要: 請求なし売上データの自動登録目的で各締グループ毎に複数の
    '          ヘッダーデータを作成し登録を行う
    '　　編集: 
    '    Ⅰ. 出荷データの取得
    '       (for each SeqSkCdに対して) 出荷データの該当データを取得
    '   　　→請求書部署マスタ.請求書集計単位を付加
    '    Ⅲ. 返却データの編集(作成)
    '        (for each SeqSkCdに対して) 返却データの該当データを取得
    '   　　→請求書部署マスタ.請求書集計単位を付加
    '********************************************************************************
    Public Function AutoKeizokuProc(ByVal PI_OwnerForm As Form, _
                                    ByRef PI_Joken As gtypKeizokuJoken, _
                                    ByRef PO_TrkHdCnt As Integer, _
                                    ByRef PO_ErrMsg As String, _
                                    ByRef PO_SaiWrnMsg As String) As Integer
        ' Stays at the undefined-error code unless a step sets it. Lock failures pass their own
        ' code through, 100 means the user cancelled, and C_OK is set only after commit.
        AutoKeizokuProc = FUNCTION_UNDEF_ERR_CODE
        Dim cnError As Integer

        ' Tells the Finally block whether a rollback is still owed.
        Dim bTransStarted As Boolean = False
        Dim strSvrTime As String
        Dim purNotice As FRM_COM09_001 = Nothing
        Dim purHd As New CLS_D11_Uri.gtypUriHd
        Dim purSeqskLst As New List(Of gtypSyukkaData)

        Try
            PO_TrkHdCnt = 0
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""
            ' These module-level lists keep their contents between calls, so they are emptied
            ' before anything appends to them again.
            m_UpdHdLst.Clear()
            m_DelHdLst.Clear()
            m_AkaHdLst.Clear()
            m_JyuCnterLst.Clear()
            m_SeqskLst.Clear()

            ' Fills purSeqskLst with the shipment rows. Only C_OK or 15 continue; any other result
            ' ends the function with the message it set and the undefined return code.
            cnError = ReadSyukkaHenkData(PI_OwnerForm, PI_Joken, purSeqskLst, PO_ErrMsg)
            '処理中メッセージの表示！
            Select Case cnError

                Case C_OK, 15
                    ' The dialog gets one label per phase. The first argument of ShowProgress and
                    ' CountUp later picks which label advances: 0 marks deletions, 1 edits
                    ' shipments, 4 handles orders, 5 deletes and 6 inserts.
                    purNotice = New FRM_COM09_001(PI_OwnerForm, True, _
                                             New String() {C_NOTICE_DEL_URIDATA, _
                                                           C_NOTICE_EDIT_URIDATA_SYUKKA, _
                                                           C_NOTICE_EDIT_URIDATA_HENK, _
                                                           C_NOTICE_EDIT_URIDATA_HENK_AKA, _
                                                           C_NOTICE_CHECK_JYU_WARIKOMI, _
                                                           C_NOTICE_CHECK_TOKSK_KESSAN, _
                                                           C_NOTICE_INSERT_URIDATA _
                                                           })
                    purNotice.ShowProgress(0, 0, 1)

                    '削除対象の売上データを取得
                    With m_clsUri.m_Joken
                        ' From and to are set to the same closing date, so only slips whose
                        ' initial closing date equals the requested date are selected. The
                        ' document date range is narrowed only when the input limits are
                        ' non-empty.
                        .Initialize()
                        '継続時初期日がNULLorゼロじゃないデータ
                        .KeizokuInitFl = 1
                        .SeqskCd_csv = PI_Joken.SEQSK_CD_csv
                        .SimeYmdInit_Fr = PI_Joken.SIME_YMD
                        .SimeYmdInit_To = PI_Joken.SIME_YMD
                        If gunyINP_MIN_YMD <> "" Then
                            .DenYmd_Fr = gunyINP_MIN_YMD
                        End If
                        If gunyINP_MAX_YMD <> "" Then
                            .DenYmd_To = gunyINP_MAX_YMD
                        End If
                    End With

                    ' Fills m_DelHdLst with the headers of the slips to be replaced.
                    cnError = m_clsUri.GetDenpyoLst(m_DelHdLst, PO_ErrMsg, True)
                    Select Case cnError
                        Case C_OK, 15
                            If m_DelHdLst.Count > 0 Then
                                purNotice.ShowProgress(0, 0, m_DelHdLst.Count)
                                For dtlIdx As Integer = 0 To m_DelHdLst.Count - 1
                                    ' Each header is copied out, changed and stored back, so the
                                    ' counter value -1 and the delete instruction really end up in
                                    ' the list.
                                    Dim purWk As New CLS_D11_Uri.gtypUriHd
                                    purWk.Initialize()
                                    purWk = m_DelHdLst(dtlIdx)
                                    purWk.M32_CNTER = -1
                                    purWk.KousinSiji = CLS_D11_Uri.enmKouSiji.Del
                                    m_DelHdLst(dtlIdx) = purWk
                                    purNotice.CountUp(0)
                                    ' DoEvents lets the dialog repaint and register a Cancel
                                    ' click. Cancelling here returns 100 before any database
                                    ' change has been made.
                                    Application.DoEvents()
                                    If purNotice.CancelClicked() = True Then
                                        AutoKeizokuProc = 100
                                        PO_ErrMsg = "処理を中止しました。"
                                        Exit Try
                                    End If
                                Next dtlIdx
                            End If
                            '出荷時点の売上データをDBに登録可能な情報に編集
                            '...しながら更新対象の受注データのキー情報をリストに積む
                            If purSeqskLst.Count > 0 Then
                                ' Builds m_UpdHdLst and m_JyuCnterLst from the shipment rows. A
                                ' non-zero result aborts before the transaction, keeping that
                                ' function's message.
                                cnError = UpdHdLst_Syukka(purSeqskLst, purNotice, PO_ErrMsg)
                                If cnError <> 0 Then
                                    Exit Try
                                End If
                            End If

                            'システム日時取得
                            strSvrTime = gcnnMain.GetSvrTime(False)

                            'ここからトランザクション
                            If gcnnMain.BeginTrans() <> Com01Def.Com01Err.Ok Then
                                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                                Exit Try
                            End If
                            ' From here on, any Exit Try or exception is undone by the rollback in
                            ' Finally.
                            bTransStarted = True
                            purNotice.ShowProgress(4, 0, m_JyuCnterLst.Count)
                            For hdIdx As Integer = 0 To m_JyuCnterLst.Count - 1

                                ' Each order header is locked against the counter value recorded
                                ' when the shipment was read. LockErr and C_ERR are returned to
                                ' the caller as they are, while other failures leave the undefined
                                ' code.
                                cnError = m_clsUri.Lock_D06_JYU_HD(gstrKaiCd, m_JyuCnterLst(hdIdx).JDATA_NO, PO_ErrMsg, m_JyuCnterLst(hdIdx).CNTER)
                                If cnError = Com01Def.Com01Err.LockErr OrElse cnError = C_ERR Then
                                    AutoKeizokuProc = cnError
                                    Exit Try
                                ElseIf cnError <> C_OK Then
                                    Exit Try
                                End If

                                ' The order header is updated only after its lock succeeds, inside
                                ' the same transaction.
                                cnError = m_clsUri.Update_D06_JYU_HD(gstrKaiCd, m_JyuCnterLst(hdIdx).JDATA_NO, PO_ErrMsg)
                                If cnError <> C_OK Then
                                    Exit Try
                                End If

                                purNotice.CountUp(4)
                                Application.DoEvents()
                                ' A cancel at this point leaves work uncommitted, and Finally
                                ' rolls it back.
                                If purNotice.CancelClicked() = True Then
                                    AutoKeizokuProc = 100
                                    PO_ErrMsg = "処理を中止しました。"
                                    Exit Try
                                End If
                            Next

                            '削除対象と重複するデータがあった場合の事前削除
                            purNotice.ShowProgress(5, 0, m_DelHdLst.Count)
                            If m_DelHdLst.Count > 0 Then
                                For rtnCnt As Integer = 0 To m_DelHdLst.Count - 1
                                    purHd = m_DelHdLst(rtnCnt)
                                    cnError = m_clsUri.DeleteOneDenpyo(purHd, strSvrTime, False, PO_ErrMsg, _
                                                                       False, False)
                                    If cnError = Com01Def.Com01Err.LockErr OrElse cnError = C_ERR Then
                                        AutoKeizokuProc = cnError
                                        Exit Try
                                    ElseIf cnError <> C_OK Then
                                        Exit Try
                                    End If
                                    m_DelHdLst(rtnCnt) = purHd

                                    purNotice.CountUp(5)
                                    Application.DoEvents()
                                    If purNotice.CancelClicked() = True Then
                                        AutoKeizokuProc = 100
                                        PO_ErrMsg = "処理を中止しました。"
                                        Exit Try
                                    End If
                                Next
                            End If

                            purNotice.ShowProgress(6, 0, m_UpdHdLst.Count)
                            If m_UpdHdLst.Count > 0 Then
                                For rtnCnt As Integer = 0 To m_UpdHdLst.Count - 1
                                    purHd = m_UpdHdLst(rtnCnt)
                                    ' Inserts one rebuilt slip. Warnings accumulate in
                                    ' PO_SaiWrnMsg, and PO_TrkHdCnt counts only the headers
                                    ' inserted successfully.
                                    cnError = m_clsUri.InsertOneDenpyo(purHd, strSvrTime, False, PO_ErrMsg, PO_SaiWrnMsg, _
                                                                       False, False, 0D)
                                    If cnError = Com01Def.Com01Err.LockErr OrElse cnError = C_ERR Then
                                        AutoKeizokuProc = cnError
                                        Exit Try
                                    ElseIf cnError <> C_OK Then
                                        Exit Try
                                    End If
                                    PO_TrkHdCnt += 1
                                    m_UpdHdLst(rtnCnt) = purHd

                                    purNotice.CountUp(6)
                                    Application.DoEvents()
                                    If purNotice.CancelClicked() = True Then
                                        AutoKeizokuProc = 100
                                        PO_ErrMsg = "処理を中止しました。"
                                        Exit Try
                                    End If
                                Next
                            End If

                            ' The commit happens only after the order, delete and insert phases
                            ' have all finished. Clearing the flag stops Finally from rolling
                            ' back.
                            gcnnMain.Commit()
                            bTransStarted = False
                            AutoKeizokuProc = C_OK
                        ' A failed read of the deletion list adds context to the message and
                        ' leaves the undefined return code.
                        Case Else
                            PO_ErrMsg = PO_ErrMsg & vbCrLf & vbCrLf & "[　削除対象の売上データのリストを取得処理　]"
                            GoTo LblExitFunc
                    End Select
            End Select

LblExitFunc:

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name

        Finally
            ' Runs on every exit path after BeginTrans that did not reach Commit, including
            ' errors, lock failures, cancels and exceptions.
            If bTransStarted = True Then
                gcnnMain.RollBack()
                bTransStarted = False
            End If

            ' The dialog is closed on every exit path, and errors while closing are ignored.
            Try
                If purNotice IsNot Nothing Then
                    purNotice.Close()
                    purNotice = Nothing
                End If
            Catch ex As Exception
                '処理なし
            End Try

        End Try

    End Function

    '******************************************************************************
    '処理概要 : 得意先マスタ(M32_TOKSK)を行ロックし、結果に応じた処理を行う。
    '
    '引数 : PO_ErrMsg = エラーメッセージ
    '
    '戻値 : C_OK(0)　　　　　　 :得意先マスタロック成功。
    '       C_FATAL(-255)       :ロック失敗または予期せぬエラー発生時.
    '******************************************************************************
    Public Function Lock_M32_TOKSK_Kessan(ByRef PO_ErrMsg As String) As Integer

        ' Only reaches C_OK once the query succeeds; every other path keeps the undefined code and
        ' sets PO_ErrMsg.
        Lock_M32_TOKSK_Kessan = FUNCTION_UNDEF_ERR_CODE
        Dim cnError As Com01Def.Com01Err
        Dim strSQL As New StringBuilder
        Dim rsTran As DataSet = Nothing

        Try
            '変数のクリア
            PO_ErrMsg = ""

            strSQL.Length = 0
            ' UPDLOCK makes SQL Server hold update locks on every customer row of this company
            ' until the surrounding transaction ends, so the lock only lasts if the caller has a
            ' transaction open.
            strSQL.AppendLine("SELECT TOKSK_CD, CNTER FROM M32_TOKSK WITH (UPDLOCK) ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            rsTran = New DataSet
            cnError = gcnnMain.ExecuteAdapter(strSQL.ToString, rsTran, "")
            'ロック中でないか、タイムアウトした場合は例外処理
            If cnError = Com01Def.Com01Err.LockErr Then
                '他のユーザーが該当データを使用中の場合は以後の処理を中止する
                PO_ErrMsg = "他の処理で処理中のため更新できません（タイムアウト）" & vbCrLf _
                            & "再度検索から行ってください"
                ' A lock timeout stops here with a retry message.
                GoTo LblExit
            ElseIf cnError <> C_OK Then
                ' Inv means the query returned no customer rows for this company.
                If cnError = Com01Def.Com01Err.Inv Then
                    '↓NG属性の無いエラーメッセージへの変更。
                    PO_ErrMsg = "得意先データがシステムに存在しません。" & vbCrLf _
                    & "システム管理者に確認して下さい。"
                Else
                    PO_ErrMsg = "得意先マスタのロックに失敗しました" & vbCrLf _
                                & "再度検索から行ってください"
                End If
                GoTo LblExit
            End If

            Lock_M32_TOKSK_Kessan = C_OK

LblExit:
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name

        Finally
            Try
                If rsTran IsNot Nothing Then
                    rsTran.Dispose()
                    rsTran = Nothing
                End If
            Catch ex As Exception
                '処理なし
            End Try

        End Try

    End Function

    '********************************************************************************
    '処理概要: 
    '　　編集: 
    '備考　　: 
    '********************************************************************************
    Private Function UpdHdLst_Syukka(ByRef PO_syukkaDataList As List(Of gtypSyukkaData), _
                                     ByRef PO_frmSyori As FRM_COM09_001, _
                                     ByRef PO_ErrMsg As String) As Integer

        ' Any Exit Try before the final assignment leaves the undefined code, except a
        ' duplicate-counter error (C_ERR) and a cancel (100).
        UpdHdLst_Syukka = FUNCTION_UNDEF_ERR_CODE
        Dim cnError As Integer

        Dim purSyukkaData As New gtypSyukkaData
        Dim purUriHd As New CLS_D11_Uri.gtypUriHd
        Dim purUriBd As New CLS_D11_Uri.gtypUriBd

        Try
            PO_ErrMsg = ""

            ' Resets phase 1 of the dialog to zero out of the number of shipment rows.
            PO_frmSyori.ShowProgress(1 _
                                    , 0 _
                                    , PO_syukkaDataList.Count)

            ' Rows are grouped by JDATA_NO, so rows with the same order number must be adjacent.
            ' For JDATA_NO 5, 5, 7, one header with two bodies is flushed at index 2, and the
            ' header for 7 is flushed after the loop.
            For synCnt As Integer = 0 To PO_syukkaDataList.Count - 1

                purSyukkaData = PO_syukkaDataList(synCnt)

                '更新対象の受注データに関するキー情報をdicに積む
                cnError = AddToJyuCnterLst(purSyukkaData.JDATA_NO _
                                           , purSyukkaData.JyuHd.CNTER _
                                           , PO_ErrMsg)
                If cnError <> C_OK Then
                    If cnError = C_ERR Then
                        UpdHdLst_Syukka = C_ERR
                    End If
                    Exit Try
                End If

                ' When the order number changes, the header built so far is completed and queued
                ' for insertion before a new one starts.
                If synCnt <> 0 Then
                    If purSyukkaData.JDATA_NO <> PO_syukkaDataList(synCnt - 1).JDATA_NO Then
                        cnError = UpdateUriStruct(purUriHd, PO_ErrMsg)
                        If cnError <> C_OK Then
                            Exit Try
                        End If
                        m_UpdHdLst.Add(purUriHd)
                    End If
                End If

                ' Starts a new header for the first row and for each change of order number.
                If synCnt = 0 OrElse purSyukkaData.JDATA_NO <> PO_syukkaDataList(synCnt - 1).JDATA_NO Then
                    purUriHd = New CLS_D11_Uri.gtypUriHd
                    cnError = SetUriHdStruct_MiHen(purSyukkaData, purUriHd, PO_ErrMsg)
                    If cnError <> C_OK Then
                        Exit Try
                    End If
                    '現場稼働期間マスタの取得を処理
                    m_LstGenbaIdleKikan.Clear()
                    If purUriHd.GENBA_CD <> "" Then
                        With m_clsGenbaIdleKikan.m_Joken
                            .Initialize()
                            .TokskCd = purUriHd.TOKSK_CD
                            .GenbaCd = purUriHd.GENBA_CD
                        End With
                        cnError = m_clsGenbaIdleKikan.GetGenbaIdleKikan(m_LstGenbaIdleKikan, PO_ErrMsg)
                        ' Only negative results abort, so a zero or positive code from the lookup
                        ' lets the edit continue.
                        If cnError < 0 Then
                            Exit Try
                        End If
                    End If
                End If

                purUriBd = New CLS_D11_Uri.gtypUriBd
                ' Every row, including the first row of a group, becomes one body line of the
                ' current header.
                cnError = SetUriBdStruct_MiHen(purSyukkaData, purUriHd, purUriBd, PO_ErrMsg)
                If cnError <> C_OK Then
                    Exit Try
                End If
                purUriHd.Bd.Add(purUriBd)
                PO_syukkaDataList(synCnt) = purSyukkaData

                ' The dialog advances to the number of rows processed so far.
                PO_frmSyori.ShowProgress(1 _
                                        , synCnt + 1 _
                                        , PO_syukkaDataList.Count)

                Application.DoEvents()
                ' Cancelling stops with 100 and discards the partly built header, before any
                ' transaction has started.
                If PO_frmSyori.CancelClicked() = True Then
                    UpdHdLst_Syukka = 100
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next
            ' The last group has no later change of order number to trigger its flush, so it is
            ' completed and queued here.
            If purUriHd.Bd.Count <> 0 Then
                cnError = UpdateUriStruct(purUriHd, PO_ErrMsg)
                If cnError <> C_OK Then
                    Exit Try
                End If
                m_UpdHdLst.Add(purUriHd)
            End If

            UpdHdLst_Syukka = C_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name

        End Try
    End Function

    '********************************************************************************
    '処理概要: 
    '　　編集: 
    '備考　　: 
    '********************************************************************************
    Private Function AddToJyuCnterLst(ByVal PI_JDataNo As Integer, _
                                     ByVal PI_Cnter As Integer, _
                                     ByRef PO_ErrMsg As String) As Integer

        ' Returns C_OK for a new key or an exact repeat, and C_ERR when an order number shows up
        ' again with a different counter.
        AddToJyuCnterLst = FUNCTION_UNDEF_ERR_CODE

        Dim purJyuCnter As New typJyuCnter

        Try
            PO_ErrMsg = ""

            ' A linear search over the keys recorded so far. With (12, 3) stored, (12, 3) returns
            ' C_OK without adding anything, while (12, 4) returns C_ERR.
            For cntCnter As Integer = 0 To m_JyuCnterLst.Count - 1
                If m_JyuCnterLst(cntCnter).JDATA_NO = PI_JDataNo Then
                    If m_JyuCnterLst(cntCnter).CNTER = PI_Cnter Then
                        AddToJyuCnterLst = C_OK
                    Else
                        AddToJyuCnterLst = C_ERR
                        PO_ErrMsg = "対象の受注データに対して他端末もしくは自端末から更新処理が行われています。" _
                                    & vbCrLf & "(受注データヘッダ　データNo[" & CStr(PI_JDataNo) & "])"
                    End If
                    Exit Try
                End If
            Next

            ' The first time an order number is seen, it is recorded with its counter for the lock
            ' step in AutoKeizokuProc.
            purJyuCnter.JDATA_NO = PI_JDataNo
            purJyuCnter.CNTER = PI_Cnter
            m_JyuCnterLst.Add(purJyuCnter)
            AddToJyuCnterLst = C_OK

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                        & sf.GetMethod.Name

        End Try

    End Function

End Module
