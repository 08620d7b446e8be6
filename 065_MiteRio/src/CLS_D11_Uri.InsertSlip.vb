Option Strict Off
Option Explicit On

Partial Public Class CLS_D11_Uri

    '****************************************************************************************************************
    '*　機能　　： 売上伝票の追加処理① (仮)
    '*
    '*  パラメータ説明
    '*      (In)     PI_HdList          追加する伝票リスト
    '*      (In)     PI_MntYmd          履歴用 処理年月日
    '*      (In)     PI_CanCommit       任意のタイミングでコミットロールバックしない場合 False
    '*      (Out)    PO_ErrMsg          エラーメッセージ
    '*      (Out)    PO_SaiWrnMsg       採番警告メッセージ
    '*      (In)     PI_AutoUpdate_JyuSyukkaFl  出荷フラグの自動更新を行なうかどうか
    '*
    '*  リターン値
    '*              0:               処理成功
    '*              0以外:         失敗
    '*
    '*　機能説明　： GUI用のSubからのみ利用可能
    '*
    '****************************************************************************************************************
    Public Function WriteFromList_test(ByRef PI_HdList As List(Of gtypUriHd),
                                       ByVal PI_MntYmd As String,
                                       ByVal PI_CanCommit As Boolean,
                                       ByRef PO_ErrMsg As String,
                                       ByRef PO_SaiWrnMsg As String,
                                       Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True) As Integer

        ' w_Ret holds each routine's result. Only -100 and -150 are copied into the function
        ' result; any other nonzero result leaves it at -255.
        Dim w_Ret As Integer
        Dim w_Ret2 As Integer
        Dim ii As Integer
        ' PI_BeginTran is True only between a successful BeginTrans here and the Commit. The
        ' Finally block rolls back exactly when it is still True, so any exit before Commit undoes
        ' every slip already processed in this call.
        Dim PI_BeginTran As Boolean

        ' This is the default failure code. It becomes 0 only after the whole list is processed
        ' and committed, or when there is nothing to process.
        WriteFromList_test = -255

        Try
            PO_ErrMsg = ""

            ' A Nothing or empty list returns 0 straight away, without opening a transaction.
            If PI_HdList Is Nothing Then
                WriteFromList_test = 0
                GoTo WriteFromList_EXIT
            End If
            If PI_HdList.Count = 0 Then
                WriteFromList_test = 0
                GoTo WriteFromList_EXIT
            End If

            PI_BeginTran = False

            ' With PI_CanCommit False the caller owns the transaction and must commit or roll
            ' back, because nothing in this method does.
            If PI_CanCommit Then
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo WriteFromList_EXIT
                End If
                PI_BeginTran = True
            End If

            '--- 以降、トランザクション内 -----

            For ii = 0 To PI_HdList.Count - 1
                ' Each slip goes to a routine with PI_CanCommit False, so all slips share this one
                ' transaction. A KousinSiji other than Add, Upd or Del matches no Case and the
                ' slip is skipped. The first nonzero result ends the loop, and the slips after it
                ' are left untouched.
                Select Case DirectCast(PI_HdList(ii), CLS_D11_Uri.gtypUriHd).KousinSiji
                    Case CLS_D11_Uri.enmKouSiji.Add
                        ' DEN_NO 999999999 selects the _IkkatuZei routines. InsertOneDenpyo and
                        ' InsertOneDenpyo_IkkatuZei each refuse a slip of the other kind, so the
                        ' routing must match.
                        If PI_HdList(ii).DEN_NO = 999999999 Then
                            ' PI_HdList(ii) is a list item passed to a ByRef parameter, so VB
                            ' copies the slip back into the list after the call, and the DATA_NO
                            ' and any DEN_NO assigned by numbering reach the caller. Each insert
                            ' clears PO_SaiWrnMsg first, so after the loop it holds only the
                            ' warning from the last inserted slip.
                            w_Ret = InsertOneDenpyo_IkkatuZei(PI_HdList(ii), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg)
                            If w_Ret = -150 OrElse w_Ret = -100 Then WriteFromList_test = w_Ret
                            If w_Ret <> 0 Then
                                GoTo WriteFromList_EXIT
                            End If
                        Else
                            ' PI_AutoUpdate_JyuSyukkaFl is passed on only to the routines for
                            ' ordinary slips, not to the _IkkatuZei ones.
                            w_Ret = InsertOneDenpyo(PI_HdList(ii), PI_MntYmd, False, PO_ErrMsg, PO_SaiWrnMsg, PI_AutoUpdate_JyuSyukkaFl)
                            If w_Ret = -150 OrElse w_Ret = -100 Then WriteFromList_test = w_Ret
                            If w_Ret <> 0 Then
                                GoTo WriteFromList_EXIT
                            End If
                        End If

                    Case CLS_D11_Uri.enmKouSiji.Upd
                        If PI_HdList(ii).DEN_NO = 999999999 Then

                            '---------------------------------------------------------------------------------------
                            w_Ret = UpdateOneDenpyo_IkkatuZei(PI_HdList(ii), PI_MntYmd, False, PO_ErrMsg, True)
                            '---------------------------------------------------------------------------------------

                            If w_Ret = -150 OrElse w_Ret = -100 Then
                                ' On the update and delete paths -100 and -150 are checked in
                                ' their own branch. The outcome is the same as on the add path:
                                ' that code is returned and the loop ends.
                                WriteFromList_test = w_Ret
                                GoTo WriteFromList_EXIT
                            End If

                            If w_Ret <> 0 Then
                                GoTo WriteFromList_EXIT
                            End If
                        Else

                            '---------------------------------------------------------------------------------------
                            '【既に請求処理済みの伝票でも更新処理は可能】
                            '---------------------------------------------------------------------------------------
                            w_Ret = UpdateOneDenpyo(PI_HdList(ii), PI_MntYmd, False, PI_HdList(ii).KEIJO_FL, PI_HdList(ii).SIME_YMD, PO_ErrMsg, PI_AutoUpdate_JyuSyukkaFl)

                            ' UpdateOneDenpyo receives the slip's own KEIJO_FL and SIME_YMD rather
                            ' than values computed here.
                            If w_Ret = -150 OrElse w_Ret = -100 Then
                                WriteFromList_test = w_Ret
                                GoTo WriteFromList_EXIT
                            End If

                            If w_Ret <> 0 Then
                                GoTo WriteFromList_EXIT
                            End If
                        End If

                    ' Deletes follow the same DEN_NO routing and result handling as updates.
                    Case CLS_D11_Uri.enmKouSiji.Del
                        If PI_HdList(ii).DEN_NO = 999999999 Then

                            '---------------------------------------------------------------------------------------
                            w_Ret = DeleteOneDenpyo_IkkatuZei(PI_HdList(ii), PI_MntYmd, False, PO_ErrMsg, True)
                            '---------------------------------------------------------------------------------------

                            If w_Ret = -150 OrElse w_Ret = -100 Then
                                WriteFromList_test = w_Ret
                                GoTo WriteFromList_EXIT
                            End If

                            If w_Ret <> 0 Then
                                GoTo WriteFromList_EXIT
                            End If
                        Else

                            '---------------------------------------------------------------------------------------
                            w_Ret = DeleteOneDenpyo(PI_HdList(ii), PI_MntYmd, False, PO_ErrMsg, PI_AutoUpdate_JyuSyukkaFl)
                            '---------------------------------------------------------------------------------------

                            If w_Ret = -150 OrElse w_Ret = -100 Then
                                WriteFromList_test = w_Ret
                                GoTo WriteFromList_EXIT
                            End If

                            If w_Ret <> 0 Then
                                GoTo WriteFromList_EXIT
                            End If
                        End If

                End Select
            Next

            '--- 以上、トランザクション内 -----

            If PI_CanCommit Then
                ' Clearing PI_BeginTran after Commit keeps the Finally block from rolling back
                ' work that is already committed.
                m_Com01.Commit()
                PI_BeginTran = False
            End If

            WriteFromList_test = 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is the running method, so the message is the
            ' exception text followed by this class and this method's name. The result stays at
            ' -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                     & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                     & sf.GetMethod.Name
            GoTo WriteFromList_EXIT

        Finally
            ' Finally runs on every way out of the Try, including the GoTo jumps, so a transaction
            ' begun here and not yet committed is rolled back.
            If PI_CanCommit Then
                If PI_BeginTran = True Then
                    m_Com01.RollBack()
                    PI_BeginTran = False
                End If
            End If

        End Try

WriteFromList_EXIT:

    End Function

    '****************************************************************************************************************
    '*　機能　　： 売上伝票の追加処理①
    '*
    '*  パラメータ説明
    '*      (In/Out) PI_HdStruct        追加する伝票(採番後の伝票番号が返される)
    '*      (In)     PI_MntYmd          履歴用 処理年月日
    '*      (In)     PI_CanCommit       任意のタイミングでコミットロールバックしない場合 False
    '*      (Out)    PO_ErrMsg          エラーメッセージ
    '*      (Out)    PO_SaiWrnMsg       採番警告メッセージ
    '*      (In)     PI_AutoUpdate_JyuSyukkaFl  出荷フラグの自動更新を行なうかどうか


    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypUriHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String,
                                    ByRef PO_SaiWrnMsg As String,
                                    Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True) As Integer

        ' w_Syukkabi is the date written on each new D08_JYU_SYUKKA row.
        Dim w_Syukkabi As String


        ' typSaiban receives from FK01_GetSaiban the numbering method, the new DATA_NO and DEN_NO,
        ' and the MIN_NO and MAX_NO range. MAX_NO and DATA_NO are read again after commit for the
        ' range warning.
        Dim typSaiban As CLS_D11_Uri.typSaiban
        ' w_SyukkaNo receives the value from GetSyukkaNoMax; the new D08 row uses that value plus
        ' one.
        Dim w_SyukkaNo As Integer
        Dim ret As Integer
        Dim w_Ret As Integer
        Dim w_Ret2 As Integer
        Dim PI_BeginTran As Boolean
        ' w_EndTnk queues rows whose price must be written to M52 and M54 after all rows are
        ' inserted. ReDim w_EndTnk(0) creates one slot, and the later loop starts at index 1, so
        ' that slot is never processed.
        Dim w_EndTnk() As typEndTnk
        ' typTSCont carries the key and price values for the M56_T_N_HIN_SUR_TNK lock and update.
        ' Initialize resets it for each qualifying row.
        Dim typTSCont As typTokNouHinSurArg : typTSCont = New typTokNouHinSurArg
        Dim w_TSSurNew As Decimal : w_TSSurNew = 0
        ' Each Lock_ call below overwrites w_TSSurNew and w_TSEndAgo. Comparing w_TSEndAgo with
        ' DEN_YMD keeps a slip dated earlier than the stored date from overwriting that record.
        Dim w_TSEndAgo As String : w_TSEndAgo = ""       '前回在庫数量更新日付
        ' MakeJyuUpdList fills typBody; the JDATA_NO of each entry selects a D06_JYU_HD row to
        ' lock and update.
        Dim typBody As New List(Of typJyuUpd)
        Dim typBd As CLS_D11_Uri.gtypUriBd
        ' lstUriNyu collects distinct "JDATA_NO,JMEI_SEQ" keys of inserted rows with JMEI_SEQ
        ' above 0. Both follow-up updates near the end receive it.
        Dim lstUriNyu As New List(Of String)

        ' The result stays -255 for any failure except where -100 or -150 is passed up. It is set
        ' to 0 only after the commit.
        InsertOneDenpyo = -255

        Try
            lstUriNyu.Clear()

            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ReDim w_EndTnk(0)

            ' A slip with DEN_NO 999999999 is refused before any database work is done.
            If PI_HdStruct.DEN_NO = 999999999 Then
                PO_ErrMsg = _
                            "請求時一括消費税伝票の追加処理をこの関数で行うことはできません。" + vbCrLf _
                          + "InsertOneDenpyo_IkkatuZei関数の方を利用してください。" + vbCrLf _
                          + "（PI_HdStruct.DEN_NO = '" + CStr(PI_HdStruct.DEN_NO) + "'）" + vbCrLf _
                          + vbCrLf _
                          + "<CLS_D11_Uri.InsertOneDenpyo関数>"
                GoTo InsertOneDenpyo_EXIT
            End If

            ' MakeJyuUpdList runs before the date checks and before the transaction opens. A -100
            ' from it is returned as is; any other failure returns -255.
            w_Ret = MakeJyuUpdList(enmKouSiji.Add, PI_HdStruct, typBody, PO_ErrMsg)
            If w_Ret <> 0 Then
                If w_Ret = -100 Then InsertOneDenpyo = -100
                GoTo InsertOneDenpyo_EXIT
            End If

            ' DEN_YMD is compared with the bounds as strings, so the order matches dates only when
            ' both use the same fixed-width year-month-day form. A blank bound turns off that side
            ' of the check.
            If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                GoTo InsertOneDenpyo_EXIT
            End If

            If Trim(gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD Then
                PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                GoTo InsertOneDenpyo_EXIT
            End If

            PI_BeginTran = False

            If PI_CanCommit Then
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo InsertOneDenpyo_EXIT
                End If
                PI_BeginTran = True
            End If

            '--- 以降、トランザクション内 -----

            ret = FK01_GetSaiban(True,
                                  "5",
                                  PI_HdStruct.DEN_YMD,
                                  typSaiban.SAIBANHOU, typSaiban.DATA_NO, typSaiban.DEN_NO, PO_ErrMsg,
                                  typSaiban.MIN_NO, typSaiban.MAX_NO)
            ' Numbering happens only after the date checks pass and the transaction, if requested,
            ' is open. A failure here leaves DATA_NO and DEN_NO on the slip unchanged.
            If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

            ' DATA_NO always comes from numbering. DEN_NO is replaced only when the numbering
            ' method is not genmSaibanHou.Nyuryoku; otherwise the caller's DEN_NO is kept.
            ' PI_HdStruct is ByRef, so both values reach the caller.
            PI_HdStruct.DATA_NO = typSaiban.DATA_NO

            If typSaiban.SAIBANHOU <> genmSaibanHou.Nyuryoku Then
                PI_HdStruct.DEN_NO = typSaiban.DEN_NO
            End If

            For ii As Integer = 0 To typBody.Count - 1
                Dim w_Body As typJyuUpd = DirectCast(typBody(ii), CLS_D11_Uri.typJyuUpd)
                ' Each listed D06_JYU_HD row is locked with its CNTER and then updated. A lock
                ' result of -150 skips that row and the loop goes on, -100 is returned, and any
                ' other nonzero result ends the insert with -255.
                ret = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD,
                                      w_Body.JDATA_NO,
                                      PO_ErrMsg,
                                      w_Body.CNTER)
                w_Body = Nothing
                If ret <> -150 Then
                    If ret = -100 Then
                        InsertOneDenpyo = ret
                        GoTo InsertOneDenpyo_EXIT
                    End If

                    If ret <> 0 Then
                        GoTo InsertOneDenpyo_EXIT
                    Else
                        Dim w_BodyU As typJyuUpd = DirectCast(typBody(ii), CLS_D11_Uri.typJyuUpd)
                        ret = Update_D06_JYU_HD(PI_HdStruct.KAISYA_CD,
                                                w_BodyU.JDATA_NO,
                                                PO_ErrMsg)
                        w_BodyU = Nothing
                        If ret <> 0 Then
                            GoTo InsertOneDenpyo_EXIT
                        End If
                    End If
                End If

            Next

            ' When KEIJO_FL is genmKeijoFl.Sumi, the slip's SIME_YMD goes to Lock_M32_TOKSK;
            ' otherwise an empty string does. This path always passes True for the lock flag,
            ' while the _IkkatuZei path passes PI_NeedTokskLock.
            If PI_HdStruct.KEIJO_FL = genmKeijoFl.Sumi Then

                ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD,
                                               PI_HdStruct.TOKSK_CD,
                                               True, PO_ErrMsg, PI_HdStruct.CNTER_Tok, PI_HdStruct.SIME_YMD)
            Else

                ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD,
                                     PI_HdStruct.TOKSK_CD,
                                     True, PO_ErrMsg, PI_HdStruct.CNTER_Tok, "")
            End If
            ' -150 and -100 from the M32_TOKSK lock become the result. Any other nonzero result
            ' returns -255 before the header is written.
            If ret = -150 OrElse ret = -100 Then
                InsertOneDenpyo = ret
                GoTo InsertOneDenpyo_EXIT
            Else
                If ret <> 0 Then
                    GoTo InsertOneDenpyo_EXIT
                Else

                    ' Update_M32_TOKSK_SimegoOnly is keyed by SEQSK_CD, not by the TOKSK_CD locked
                    ' above.
                    ret = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.SEQSK_CD, PI_HdStruct.SIME_YMD, PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                    ret = Insert_D11_URI_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                    Dim KouSiji As enmKouSiji

                    ' Only rows whose KousinSiji is Add are inserted and drive the D08 and price
                    ' work. Every row, inserted or not, is written back to the list at
                    ' HinMas_Init.
                    For ii As Integer = 0 To PI_HdStruct.Bd.Count - 1

                        typBd = DirectCast(PI_HdStruct.Bd(ii), CLS_D11_Uri.gtypUriBd)
                        KouSiji = typBd.KousinSiji

                        If KouSiji = enmKouSiji.Add Then
                            ret = Insert_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, typBd, PI_MntYmd, PO_ErrMsg)
                            If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                            ' A row with JMEI_SEQ 0 or less gets no D08 row and adds no key to
                            ' lstUriNyu.
                            If typBd.JMEI_SEQ > 0 Then   'Ｄ０８登録無し発注.

                                ' For example, JDATA_NO 1234 with JMEI_SEQ 2 gives the key
                                ' "1234,2". The IndexOf check keeps one key per pair when several
                                ' rows share it.
                                Dim Key As String : Key = typBd.JDATA_NO & "," & typBd.JMEI_SEQ
                                If lstUriNyu.IndexOf(Key) = -1 Then
                                    lstUriNyu.Add(Key)
                                End If

                                ' GetSyukkaNoMax returns the current highest number for this
                                ' JDATA_NO and JMEI_SEQ, and the D08 row below takes the next one.
                                ' For example, a highest value of 3 gives 4.
                                ret = GetSyukkaNoMax(PI_HdStruct.KAISYA_CD,          '' NEO04A-426 出荷№
                                                     typBd.JDATA_NO,
                                                     typBd.JMEI_SEQ,
                                                     w_SyukkaNo,
                                                     0,
                                                     PO_ErrMsg)
                                If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                                ' The D08 date is the trimmed HAIT_YMD when it is not blank,
                                ' otherwise the trimmed DEN_YMD.
                                If Trim(PI_HdStruct.HAIT_YMD) = "" Then
                                    w_Syukkabi = Trim(PI_HdStruct.DEN_YMD)
                                Else
                                    w_Syukkabi = Trim(PI_HdStruct.HAIT_YMD)
                                End If

                                ret = Insert_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD,
                                                            typBd.JDATA_NO,
                                                            typBd.JYU_NO,
                                                            typBd.JMEI_SEQ,
                                                            w_SyukkaNo + 1,      '' NEO04A-426 出荷№
                                                            PI_HdStruct.DATA_NO,
                                                            typBd.MEI_SEQ,
                                                            w_Syukkabi,
                                                            typBd.SOUKO_CD,
                                                            typBd.HIN_CD,
                                                            typBd.SUNPOU_1,
                                                            typBd.SUNPOU_2,
                                                            typBd.SUNPOU_3,
                                                            typBd.SUNPOU_4,
                                                            typBd.INSU,
                                                            typBd.JUR,
                                                            typBd.URI_NAGASA,
                                                            typBd.SUR,
                                                            typBd.KIN,
                                                            PI_MntYmd,
                                                            PO_ErrMsg
                                                            )
                                If ret <> 0 Then GoTo InsertOneDenpyo_EXIT
                            End If

                            ' Price records are refreshed only when TANKA_UPD_FL is
                            ' genmTankaUpdFl.Kousin, HIN_CD is not blank and TANKA is nonzero.
                            If typBd.TANKA_UPD_FL = genmTankaUpdFl.Kousin AndAlso Trim(typBd.HIN_CD) <> "" AndAlso typBd.TANKA <> 0 Then

                                ' AddToEndTnkArray queues the row for the M52 and M54 work after
                                ' the loop. M56 is handled right here, row by row.
                                AddToEndTnkArray(w_EndTnk,
                                                 PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, typBd.HIN_CD, _
                                                 typBd.TANKA_KBN, typBd.TANKA, typBd.ZEIRIT)

                                typTSCont.Initialize()
                                typTSCont.KAISYA_CD = PI_HdStruct.KAISYA_CD
                                typTSCont.TOKSK_CD = PI_HdStruct.TOKSK_CD
                                typTSCont.NOUNYU_CD = Trim(PI_HdStruct.NOUNYU_CD)
                                typTSCont.HIN_CD = typBd.HIN_CD
                                ' TANKA_KBN "K" takes the quantity from JUR; any other value takes
                                ' it from SUR.
                                If typBd.TANKA_KBN = "K" Then
                                    typTSCont.SUR = typBd.JUR
                                Else
                                    typTSCont.SUR = typBd.SUR
                                End If
                                typTSCont.TANKA_KBN = typBd.TANKA_KBN
                                typTSCont.TANKA = typBd.TANKA
                                typTSCont.ZEIRIT = typBd.ZEIRIT
                                ' With genmTaxProcFl.DenUti the price is divided by (100 + ZEIRIT)
                                ' / 100. TANKA 1100 and ZEIRIT 10 give 1100 * 100 / 110 = 1000.
                                ' TANKA 1000 and ZEIRIT 8 give 925.9259..., which
                                ' COM07_RoundDecimal then rounds to gKetaTANKA_SYOSU_CALC places
                                ' under TAX_HSU_FL. Any other TAX_PROC_FL uses TANKA unchanged.
                                If PI_HdStruct.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                                    typTSCont.ENDU_TNK_NUKI = typTSCont.TANKA * 100 / (100 + typTSCont.ZEIRIT)
                                    typTSCont.ENDU_TNK_NUKI = COM07_RoundDecimal(typTSCont.ENDU_TNK_NUKI, gKetaTANKA_SYOSU_CALC,
                                                                                 PI_HdStruct.TAX_HSU_FL, False)
                                Else
                                    typTSCont.ENDU_TNK_NUKI = typTSCont.TANKA
                                End If

                                ' The M56 record for the slip's own NOUNYU_CD is handled only when
                                ' that code is not blank. Either way, control then reaches
                                ' TokMas_Init for the second pass.
                                If typTSCont.NOUNYU_CD <> "" Then

                                    ret = Lock_M56_T_N_HIN_SUR_TNK(typTSCont, w_TSSurNew, w_TSEndAgo, PO_ErrMsg)
                                    ' A lock result of 15 skips the update. A result of 0 sets
                                    ' TO_SUR from w_TSSurNew and ENDU_DAY to DEN_YMD and updates
                                    ' the record, unless DEN_YMD is earlier than w_TSEndAgo. Any
                                    ' other result ends the insert with -255.
                                    Select Case ret
                                        Case 15
                                            GoTo TokMas_Init
                                        Case 0
                                            '                               'V.1.34
                                            If PI_HdStruct.DEN_YMD < w_TSEndAgo Then
                                                GoTo TokMas_Init
                                            End If
                                            typTSCont.TO_SUR = w_TSSurNew
                                            typTSCont.ENDU_DAY = PI_HdStruct.DEN_YMD
                                            ret = Update_M56_T_N_HIN_SUR_TNK(typTSCont, PI_MntYmd, PO_ErrMsg)
                                            If ret = 0 Then
                                                GoTo TokMas_Init
                                            Else
                                                GoTo InsertOneDenpyo_EXIT
                                            End If
                                        Case Else
                                            GoTo InsertOneDenpyo_EXIT

                                    End Select

                                End If

TokMas_Init:
                                ' The second pass reuses typTSCont with every other field
                                ' unchanged, so only the NOUNYU_CD key differs from the first
                                ' pass.
                                typTSCont.NOUNYU_CD = Space(7)

                                '                           納入先ｺｰﾄﾞ = Space で付与されているマスタも更新

                                ret = Lock_M56_T_N_HIN_SUR_TNK(typTSCont, w_TSSurNew, w_TSEndAgo, PO_ErrMsg)
                                ' Results are handled as in the first pass, except that a skip or
                                ' a successful update continues at HinMas_Init.
                                Select Case ret
                                    Case 15
                                        GoTo HinMas_Init
                                    Case 0
                                        If PI_HdStruct.DEN_YMD < w_TSEndAgo Then
                                            GoTo HinMas_Init
                                        End If
                                        typTSCont.TO_SUR = w_TSSurNew
                                        typTSCont.ENDU_DAY = PI_HdStruct.DEN_YMD
                                        ret = Update_M56_T_N_HIN_SUR_TNK(typTSCont, PI_MntYmd, PO_ErrMsg)
                                        If ret = 0 Then
                                            GoTo HinMas_Init
                                        Else
                                            GoTo InsertOneDenpyo_EXIT
                                        End If
                                    Case Else
                                        GoTo InsertOneDenpyo_EXIT

                                End Select

                            End If

                        End If
HinMas_Init:
                        ' Storing typBd back at index ii keeps any change made to it during this
                        ' pass in the caller's list.
                        PI_HdStruct.Bd(ii) = typBd

                    Next

                    ' Each queued row gets its pre-tax price the same way as for M56. The M52
                    ' record is handled first, then the M54 record.
                    For ii As Integer = 1 To w_EndTnk.Length - 1

                        If PI_HdStruct.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                            w_EndTnk(ii).ENDU_TNK_NUKI = w_EndTnk(ii).TANKA * 100 / (100 + w_EndTnk(ii).ZEIRIT)
                            w_EndTnk(ii).ENDU_TNK_NUKI = COM07_RoundDecimal(w_EndTnk(ii).ENDU_TNK_NUKI, gKetaTANKA_SYOSU_CALC,
                                                                          PI_HdStruct.TAX_HSU_FL, False)
                        Else
                            w_EndTnk(ii).ENDU_TNK_NUKI = w_EndTnk(ii).TANKA
                        End If

                        ' On 0, ENDU_DAY is set to DEN_YMD and the record is updated, unless
                        ' DEN_YMD is earlier than w_TSEndAgo. A result of 15 ends the insert with
                        ' a message naming the HIN_CD, and any other result ends it with -255.
                        ret = Lock_M52_HIN(w_EndTnk(ii), w_TSEndAgo, PO_ErrMsg)
                        Select Case ret
                            Case 0
                                If PI_HdStruct.DEN_YMD < w_TSEndAgo Then
                                    GoTo Hinmas_Init1
                                End If
                                w_EndTnk(ii).ENDU_DAY = PI_HdStruct.DEN_YMD
                                ret = Update_M52_HIN(w_EndTnk(ii), PI_MntYmd, PO_ErrMsg)
                                If ret = 0 Then
                                    GoTo Hinmas_Init1
                                Else
                                    GoTo InsertOneDenpyo_EXIT
                                End If
                            Case Is = 15
                                PO_ErrMsg = "商品ｺｰﾄﾞ＝ " & w_EndTnk(ii).HIN_CD & " のデータが" & vbCrLf & "商品マスタから削除されています。"
                                GoTo InsertOneDenpyo_EXIT
                            Case Else
                                GoTo InsertOneDenpyo_EXIT
                        End Select

Hinmas_Init1:          '      'V.1.34
                        ' On 0, the same date rule as M52 applies before the update. On 15, a new
                        ' record dated DEN_YMD is inserted without a date check. Continue For
                        ' moves on to the next queued row.
                        ret = Lock_M54_TOKSK_HIN_TNK(w_EndTnk(ii), w_TSEndAgo, PO_ErrMsg)
                        Select Case ret
                            Case 0
                                If PI_HdStruct.DEN_YMD < w_TSEndAgo Then
                                    Continue For
                                End If
                                w_EndTnk(ii).ENDU_DAY = PI_HdStruct.DEN_YMD
                                ret = Update_M54_TOKSK_HIN_TNK(w_EndTnk(ii), PI_MntYmd, PO_ErrMsg)
                                If ret = 0 Then
                                    Continue For
                                Else
                                    GoTo InsertOneDenpyo_EXIT
                                End If
                            Case Is = 15
                                w_EndTnk(ii).ENDU_DAY = PI_HdStruct.DEN_YMD
                                ret = Insert_M54_TOKSK_HIN_TNK(w_EndTnk(ii), PI_MntYmd, PO_ErrMsg)
                                If ret = 0 Then
                                    Continue For
                                Else
                                    GoTo InsertOneDenpyo_EXIT
                                End If
                            Case Else
                                GoTo InsertOneDenpyo_EXIT
                        End Select

                    Next

                    ' R11_URINYUKN, R12_SEIQ and R31_SOUKO_HIN are each keyed by KAISYA_CD and the
                    ' DATA_NO assigned above. Any failure ends the insert with -255.
                    ret = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                    ret = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                    ret = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                    ' The InsertKaisyuYoteiDataToDB data is written only when
                    ' AutoMake_KaisyuYoteiData is ReMake. It is called with False, the new DATA_NO
                    ' and 0D.
                    If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then

                        'V.1.40 INSERT TO D16
                        ret = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, PI_HdStruct.SIME_YMD,
                                                    PI_HdStruct.GokeiKin_for_KaisyuYoteiData, PI_HdStruct.KaisyuMstRec,
                                                    PI_MntYmd, False,
                                                    PO_ErrMsg, PI_HdStruct.DATA_NO, 0D)

                        If ret <> 0 Then
                            GoTo InsertOneDenpyo_EXIT
                        End If
                    End If

                    ' The M33_NOUNYUSAKI update runs only when the slip has a non-blank NOUNYU_CD.
                    If Trim(PI_HdStruct.NOUNYU_CD) <> "" Then
                        ret = Update_M33_NOUNYUSAKI(PI_HdStruct.KAISYA_CD,
                                                    PI_HdStruct.NOUNYU_CD,
                                                    PI_MntYmd,
                                                    PO_ErrMsg)
                        If ret <> 0 Then GoTo InsertOneDenpyo_EXIT
                    End If

                    ' V.1.51
                    ret = clsUriUpdate_D07_JYU_BD_SYUKKA_FL(lstUriNyu, PO_ErrMsg)
                    ' Both calls receive the keys collected from the inserted rows. If no inserted
                    ' row had JMEI_SEQ above 0, the list is empty.
                    If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                    'V.1.63 
                    ret = clsUriUpdate_R32_YUKO_SOUKO_HIN(lstUriNyu, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                    ' Logs are written only when gunyRIREKI_KBN is Yes: first the header, then all
                    ' rows, both marked genmLogKbn.Insert.
                    If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                        ret = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD,
                                                     PI_HdStruct.DATA_NO, genmLogKbn.Insert,
                                                     PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                        ret = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD,
                                                         PI_HdStruct.DATA_NO, genmLogKbn.Insert,
                                                         PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then GoTo InsertOneDenpyo_EXIT
                    End If

                End If
            End If

            '--- 以上、トランザクション内 -----

            If PI_CanCommit Then
                ' Commit clears PI_BeginTran, so the Finally block leaves the committed work in
                ' place.
                m_Com01.Commit()
                PI_BeginTran = False
            End If

            ' The warning is built only after all the work succeeds, whether or not this method
            ' committed. MAX_NO 0 gives no warning. For example, MAX_NO 999999 with DATA_NO 960000
            ' leaves 39,999 numbers, which is below 50000, so PO_SaiWrnMsg reports "39,999".
            If typSaiban.MAX_NO <> 0 Then
                If (typSaiban.MAX_NO - typSaiban.DATA_NO) < 50000 Then
                    PO_SaiWrnMsg = _
                                   "*** 警告 ***" + vbCrLf _
                                 + vbCrLf _
                                 + "伝票分類＝" + "売上" + "のデータNoが、" + vbCrLf _
                                 + "あと " + Format((typSaiban.MAX_NO - typSaiban.DATA_NO), "#,##0") + " 件で採番範囲の上限に達します。" + vbCrLf _
                                 + vbCrLf _
                                 + "システム担当者に連絡して下さい。"
                End If
            End If

            InsertOneDenpyo = 0

        Catch ex As Exception
            ' The message ends with this class and method name taken from frame 0, and the result
            ' stays at -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                     & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                     & sf.GetMethod.Name
            GoTo InsertOneDenpyo_EXIT

        Finally
            ' Rollback happens only when this method began the transaction and did not reach
            ' Commit.
            If PI_CanCommit Then
                If PI_BeginTran = True Then
                    m_Com01.RollBack()
                    PI_BeginTran = False
                End If
            End If

        End Try

InsertOneDenpyo_EXIT:

    End Function

    '****************************************************************************************************************
    '*　機能　　： 一括消費税伝票の追加処理　内部処理2
    '*
    '*  パラメータ説明
    '*      (In/Out) PI_HdStruct        追加する伝票(採番後の伝票番号が返される)
    '*      (In)     PI_MntYmd          履歴用 処理年月日
    '*      (In)     PI_CanCommit       任意のタイミングでコミットロールバックしない場合 False
    '*      (Out)    PO_ErrMsg          エラーメッセージ
    '*      (Out)    PO_SaiWrnMsg       採番警告メッセージ
    '*      (In)     PI_NeedTokskLock   得意先ロックが必要な場合 True(デフォルト)
    '****************************************************************************************************************
    Public Function InsertOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypUriHd,
                                              ByVal PI_MntYmd As String,
                                              ByVal PI_CanCommit As Boolean,
                                              ByRef PO_ErrMsg As String,
                                              ByRef PO_SaiWrnMsg As String,
                                              Optional ByVal PI_NeedTokskLock As Boolean = True) As Integer

        ' Only DATA_NO and MAX_NO from typSaiban are used here. DEN_NO is never taken from
        ' numbering, so the slip keeps 999999999.
        Dim typSaiban As CLS_D11_Uri.typSaiban
        Dim ret As Integer
        Dim PI_BeginTran As Boolean

        InsertOneDenpyo_IkkatuZei = -255

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' Any other DEN_NO is refused before any database work is done.
            If PI_HdStruct.DEN_NO <> 999999999 Then
                PO_ErrMsg = _
                            "通常伝票の追加処理をこの関数で行うことはできません。" + vbCrLf _
                          + "InsertOneDenpyo関数の方を利用してください。" + vbCrLf _
                          + "（PI_HdStruct.DEN_NO = '" + CStr(PI_HdStruct.DEN_NO) + "'）" + vbCrLf _
                          + vbCrLf _
                          + "<CLS_D11_Uri.InsertOneDenpyo_IkkatuZei関数>"
                GoTo InsertOneDenpyo_IkkatuZei_EXIT
            End If

            ' At least one row is required; an empty Bd list is refused.
            If PI_HdStruct.Bd.Count < 1 Then
                PO_ErrMsg = _
                            "ボディのリストの件数が不正です。" + vbCrLf _
                          + "（PI_HdStruct.Bd.Count = " + CStr(PI_HdStruct.Bd.Count) + "'）" + vbCrLf _
                          + vbCrLf _
                          + "<CLS_D11_Uri.InsertOneDenpyo_IkkatuZei関数>"
                GoTo InsertOneDenpyo_IkkatuZei_EXIT
            End If

            ' The date bounds are checked the same way as in InsertOneDenpyo, comparing strings
            ' and skipping a blank bound.
            If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                GoTo InsertOneDenpyo_IkkatuZei_EXIT
            End If
            If Trim(gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD Then
                PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                GoTo InsertOneDenpyo_IkkatuZei_EXIT
            End If

            PI_BeginTran = False

            If PI_CanCommit Then
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo InsertOneDenpyo_IkkatuZei_EXIT
                End If
                PI_BeginTran = True
            End If

            '--- 以降、トランザクション内 -----

            ret = FK01_GetSaiban(True,
                                  "5",
                                  PI_HdStruct.DEN_YMD,
                                  typSaiban.SAIBANHOU, typSaiban.DATA_NO, typSaiban.DEN_NO, PO_ErrMsg,
                                  typSaiban.MIN_NO, typSaiban.MAX_NO)
            If ret <> 0 Then GoTo InsertOneDenpyo_IkkatuZei_EXIT

            ' Whatever the numbering method, only DATA_NO is copied onto the slip, and it reaches
            ' the caller through the ByRef parameter.
            PI_HdStruct.DATA_NO = typSaiban.DATA_NO


            ' The SIME_YMD choice matches InsertOneDenpyo, but the lock flag comes from
            ' PI_NeedTokskLock.
            If PI_HdStruct.KEIJO_FL = genmKeijoFl.Sumi Then

                ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD,
                                               PI_HdStruct.TOKSK_CD, PI_NeedTokskLock,
                                               PO_ErrMsg, PI_HdStruct.CNTER_Tok, PI_HdStruct.SIME_YMD)
            Else

                ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD,
                                     PI_HdStruct.TOKSK_CD, PI_NeedTokskLock,
                                            PO_ErrMsg, PI_HdStruct.CNTER_Tok, "")
            End If

            ' -150 and -100 are returned as they are. Any other nonzero result returns -255 before
            ' the header is written.
            If ret = -150 OrElse ret = -100 Then
                InsertOneDenpyo_IkkatuZei = ret
                GoTo InsertOneDenpyo_IkkatuZei_EXIT
            Else
                If ret <> 0 Then
                    GoTo InsertOneDenpyo_IkkatuZei_EXIT
                Else

                    ' The header is inserted first, then every row, whatever its KousinSiji. This
                    ' path makes no D06, D08, M56, M52, M54, R31 or M33 changes and makes no
                    ' SEQSK_CD update.
                    ret = Insert_D11_URI_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_IkkatuZei_EXIT

                    If PI_HdStruct.Bd.Count > 0 Then

                        For ii As Integer = 0 To PI_HdStruct.Bd.Count - 1
                            ret = Insert_D12_URI_BD(PI_HdStruct.KAISYA_CD,
                                                    PI_HdStruct.DATA_NO, PI_HdStruct.Bd(ii), PI_MntYmd, PO_ErrMsg)
                            If ret <> 0 Then GoTo InsertOneDenpyo_IkkatuZei_EXIT
                        Next

                    End If

                    ' R11_URINYUKN and R12_SEIQ are filled for the new DATA_NO as in
                    ' InsertOneDenpyo; R31_SOUKO_HIN is not.
                    ret = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_IkkatuZei_EXIT

                    ret = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_IkkatuZei_EXIT

                    ' The InsertKaisyuYoteiDataToDB data follows the same ReMake rule and
                    ' arguments as in InsertOneDenpyo.
                    If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then

                        'V.1.40 INSERT TO D16
                        ret = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, PI_HdStruct.SIME_YMD,
                                                    PI_HdStruct.GokeiKin_for_KaisyuYoteiData, PI_HdStruct.KaisyuMstRec,
                                                    PI_MntYmd, False,
                                                    PO_ErrMsg, PI_HdStruct.DATA_NO, 0D)
                        If ret <> 0 Then
                            GoTo InsertOneDenpyo_IkkatuZei_EXIT
                        End If
                    End If

                    '-- 変更履歴（テーブルログ）の作成処理 --
                    If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                        ' Header and row logs are written only when gunyRIREKI_KBN is Yes.
                        ret = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, _
                                                     PI_HdStruct.DATA_NO, genmLogKbn.Insert, PI_MntYmd, _
                                                     PO_ErrMsg)
                        If ret <> 0 Then GoTo InsertOneDenpyo_IkkatuZei_EXIT

                        ret = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, _
                                                         PI_HdStruct.DATA_NO, genmLogKbn.Insert, PI_MntYmd, _
                                                         PO_ErrMsg)
                        If ret <> 0 Then GoTo InsertOneDenpyo_IkkatuZei_EXIT
                    End If

                End If
            End If

            '--- 以上、トランザクション内 -----

            If PI_CanCommit Then
                ' Commit clears PI_BeginTran so the Finally block does not roll back.
                m_Com01.Commit()
                PI_BeginTran = False
            End If

            ' The range warning uses the same 50000 threshold as InsertOneDenpyo and is built only
            ' after success.
            If typSaiban.MAX_NO <> 0 Then
                If (typSaiban.MAX_NO - typSaiban.DATA_NO) < 50000 Then
                    PO_SaiWrnMsg = _
                                   "*** 警告 ***" + vbCrLf _
                                 + vbCrLf _
                                 + "伝票分類＝" + "売上" + "のデータNoが、" + vbCrLf _
                                 + "あと " + Format((typSaiban.MAX_NO - typSaiban.DATA_NO), "#,##0") + " 件で採番範囲の上限に達します。" + vbCrLf _
                                 + vbCrLf _
                                 + "システム担当者に連絡して下さい。"
                End If
            End If

            InsertOneDenpyo_IkkatuZei = 0

        Catch ex As Exception
            ' The exception text is followed by this class and method name from frame 0, and the
            ' result stays at -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                     & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                     & sf.GetMethod.Name
            GoTo InsertOneDenpyo_IkkatuZei_EXIT

        Finally
            ' Rollback happens only for a transaction begun here and not yet committed.
            If PI_CanCommit Then
                If PI_BeginTran = True Then
                    m_Com01.RollBack()
                    PI_BeginTran = False
                End If
            End If

        End Try

InsertOneDenpyo_IkkatuZei_EXIT:

    End Function

End Class
