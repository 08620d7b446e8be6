' Saves one order slip, made of a D06_JYU_HD header and D07_JYU_BD detail rows, by insert, update
' or delete, and keeps the linked quotation tables (D01, D02) and the allocation rows in
' R32_YUKO_SOUKO_HIN in step. Each public slip method checks the slip date against the global
' entry window and may open its own transaction. It locks and flags the linked quotation header
' when there is one, writes the header, details and related tables in a fixed order, may write
' history rows, and then commits. The private quotation lock and the public quotation update work
' together through the CNTER column: the lock compares it with the value the caller held, and the
' update increments it. Results are 0 on success, -100 or -150 passed up from a lock, and -255 for
' every other failure, with the reason in PO_ErrMsg.
Partial Public Class CLS_D06_Jyu

    '伝票1件登録
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As gtypJyuHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String,
                                    ByRef PO_SaiWrnMsg As String,
                                    Optional ByVal PI_R32_YukoSoukoHinIkkatuInsrt As Boolean = False) As Integer

        ' -255 is the generic failure code. Every exit that sets no other value returns it,
        ' including the Exit Function and GoTo ERR_RTN paths.
        InsertOneDenpyo = -255

        Dim ret As Integer
        ' bBeginTrans records whether this call owns an open transaction. The Finally block rolls
        ' back only while it is True, so it must be cleared right after a successful commit.
        Dim bBeginTrans As Boolean
        ' Sai receives the numbering results. DATA_NO becomes the header's data number, DEN_NO the
        ' slip number, and MAX_NO feeds the remaining-range warning at the end.
        Dim Sai As typSaiban

        Try

            ' Both outputs are cleared first so a caller never sees a message left from an earlier
            ' call. PO_SaiWrnMsg is filled only once every write has succeeded.
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""
            bBeginTrans = False '呼び出し元で外部トランザクション開始の場合は内部トランザクション範囲は指定なし

            '-------------------------------------------------------------------------
            '   受発注入力可能日付範囲でない場合は、エラーとする（画面やCSV取込等、各呼び出し元にて）
            '-------------------------------------------------------------------------
            If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" AndAlso gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then
                ' The window bounds are compared with the slip date as strings, which orders
                ' correctly only when both are year-month-day digit strings of the same width. A
                ' blank bound turns off that side of the check. These exits happen before any
                ' transaction is opened, so nothing needs undoing.
                PO_ErrMsg = "伝票日付には、受発注入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                Exit Function
            End If
            If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD_JYUHTU Then
                PO_ErrMsg = "伝票日付には、受発注入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                Exit Function
            End If

            ' When PI_CanCommit is False the caller already owns the transaction, so this method
            ' neither begins, commits nor rolls back, and undoing partial writes after a failure
            ' is left to the caller.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                bBeginTrans = True
            End If

            '-------------------------------------------------------------------------
            '   採番データ取得
            '-------------------------------------------------------------------------
            ret = FK01_GetSaiban_Jyu(True, True, PI_HdStruct.IsGetNewDenNo, PI_HdStruct.DEN_YMD,
                                     Sai.SAIBANHOU, Sai.DATA_NO, Sai.DEN_NO, PO_ErrMsg, Sai.MIN_NO, Sai.MAX_NO)
            ' A numbering failure leaves through Exit Function inside the Try, so Finally still
            ' rolls back the transaction opened above and the result stays -255.
            If ret <> 0 Then
                Exit Function
            End If

            ' JDATA_NO always takes the newly issued data number, while JYU_NO is replaced only
            ' when IsGetNewDenNo is set; otherwise the caller's slip number is kept. Because
            ' PI_HdStruct is ByRef, both values flow back to the caller and are used by every
            ' later write here.
            PI_HdStruct.JDATA_NO = Sai.DATA_NO

            If PI_HdStruct.IsGetNewDenNo Then
                PI_HdStruct.JYU_NO = Sai.DEN_NO
            End If

            '-------------------------------------------------------------------------
            '   見積データヘッダロック
            '-------------------------------------------------------------------------
            If PI_HdStruct.MDATA_NO <> 0 Then
                ' Runs only for slips linked to a quotation (MDATA_NO not 0). CNTER_Mit is the
                ' counter the caller read earlier; -1 skips the optimistic check, as
                ' Lock_D01_MIT_HD shows.
                ret = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER_Mit)
                Select Case ret
                    ' Unlike the other results, -150 does not stop here. It skips the
                    ' quotation update below and carries on.
                    Case -150 '未ロック、もしくは他の端末で削除された

                    ' -100 is passed back so callers can tell a concurrent change apart from other
                    ' failures. Any other non-zero result returns -255 with the message the lock
                    ' left in PO_ErrMsg.
                    Case -100 '楽観ロックエラー
                        InsertOneDenpyo = ret
                        GoTo ERR_RTN
                    Case 0 '正常終了

                    Case Else
                        '上記以外の場合、エラーとする
                        GoTo ERR_RTN
                End Select

                ' Sets the quotation header's relay flag to Ari and bumps its CNTER. A -150 from
                ' the lock skips this, so the quotation header stays as it was.
                If ret = 0 Then
                ret = Update_D01_MIT_HD( _
                         PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, genmJyuRelayFl.Ari, PI_MntYmd, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo ERR_RTN '失敗ならエラー
                End If
                End If
            End If

            '受注データヘッダINSERT
            ret = Insert_D06_JYU_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If ret <> 0 Then
                GoTo ERR_RTN '失敗ならエラー
            End If

            '受注データ明細ループ
            Dim ib As Integer
            ' On insert only rows marked Add are written; every other KousinSiji value is skipped
            ' by Continue For, so callers must flag each new detail as Add.
            For ib = 0 To PI_HdStruct.Bd.Count - 1
                Select Case PI_HdStruct.Bd(ib).KousinSiji
                    Case enmKouSiji.Add
                        '受注データ明細INSERT
                        ret = Insert_D07_JYU_BD( _
                               PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, _
                               PI_HdStruct.Bd(ib), PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then
                            GoTo ERR_RTN '失敗ならエラー
                        End If

                        ' A positive MMEI_SEQ_for_JyuSumiFlUpd names a quotation detail, in the
                        ' row's own MDATA_NO, to mark as ordered. Zero or less skips that update.
                        If PI_HdStruct.Bd(ib).MMEI_SEQ_for_JyuSumiFlUpd > 0 Then
                            ret = Update_D02_MIT_BD( _
                                    PI_HdStruct.KAISYA_CD, _
                                    PI_HdStruct.Bd(ib).MDATA_NO, _
                                    PI_HdStruct.Bd(ib).MMEI_SEQ_for_JyuSumiFlUpd, _
                                    genmJyuSumiFl.JyutyuZumi, _
                                    PI_MntYmd, PO_ErrMsg)
                            If ret <> 0 Then
                                GoTo ERR_RTN '失敗ならエラー
                            End If
                        End If
                    Case Else
                        Continue For
                End Select
            Next

            ' The delivery-destination master is updated only when a non-blank delivery code is
            ' set, and the code is trimmed before use.
            If Trim(PI_HdStruct.NOUNYU_CD) <> "" Then
                ret = Update_M33_NOUNYUSAKI(PI_HdStruct.KAISYA_CD, Trim(PI_HdStruct.NOUNYU_CD), PI_MntYmd, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo ERR_RTN '失敗ならエラー
                End If
            End If

            '-------------------------------------------------------------------------
            '   履歴データ作成(受注ヘッダも一緒に登録)
            '-------------------------------------------------------------------------
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                ret = Insert_DR06_JYU_HD_LOG( _
                         PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo ERR_RTN
                End If

                ret = Insert_DR07_JYU_BD_LOG_All( _
                        PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo ERR_RTN
                End If
            End If
            '-------------------------------------------------------------------------
            '   有効倉庫品目データINSERT
            '-------------------------------------------------------------------------
            If Not PI_R32_YukoSoukoHinIkkatuInsrt Then
                Dim YukoZaiko As gtypYukoZaiko = Nothing
                Dim Sijitype As enmKouSiji
                For iw As Integer = 0 To PI_HdStruct.HikiateZaiko.Count - 1
                    YukoZaiko = PI_HdStruct.HikiateZaiko(iw)
                    ''''伝票登録の場合、ヘッダからデータNo取得
                    YukoZaiko.DATA_NO = Sai.DATA_NO
                    Sijitype = YukoZaiko.KousinSiji
                    Select Case Sijitype
                        Case enmKouSiji.Add
                            ret = Insert_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, YukoZaiko, PI_MntYmd, PO_ErrMsg)
                            If ret <> 0 Then
                                GoTo ERR_RTN
                            End If
                    End Select
                Next
            Else
                ret = Insert_R32_YUKO_SOUKO_HIN_ALL(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo ERR_RTN
                End If
            End If

            ' bBeginTrans is set to False after a successful commit so the Finally block does not
            ' roll back. If the commit fails the flag stays True and Finally rolls back.
            If PI_CanCommit Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションのコミットに失敗しました。"
                    GoTo ERR_RTN
                End If
                bBeginTrans = False
            End If

            '警告メッセージ判定
            If Sai.MAX_NO <> 0 Then
                ' Warns when fewer than 50,000 data numbers remain before MAX_NO. For example,
                ' MAX_NO 999999 and DATA_NO 960000 leave 39999, and the message shows 39,999. A
                ' MAX_NO of 0 skips the check, and the warning never changes the result of 0.
                If Sai.MAX_NO - Sai.DATA_NO < 50000 Then
                    '採番データの残数が５万件未満になったら警告メッセージ
                    PO_SaiWrnMsg = "*** 警告 ***" & vbCrLf & vbCrLf & _
                                    "伝票分類＝受注のデータNoが、" & vbCrLf & _
                                    "あと " & Format(Sai.MAX_NO - Sai.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbCrLf & _
                                    vbCrLf & "システム担当者に連絡して下さい。"
                End If
            End If

            InsertOneDenpyo = 0
            Exit Function

        Catch ex As Exception
            ' Frame 0 of a stack trace taken here is this method, so the message ends with this
            ' class and method name. Finally then rolls back, and the result stays -255.
            Dim objFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod().Name
            Exit Function
        Finally
            ' Runs on every exit, including GoTo ERR_RTN and Exit Function. It rolls back only
            ' when this call began a transaction that has not been committed.
            If PI_CanCommit Then
                If bBeginTrans Then
                    Call m_Com01.RollBack()
                    bBeginTrans = False
                End If
            End If
        End Try

' Target of every failure jump; the Finally block has already run by the time control arrives
' here.
ERR_RTN:
    End Function

    '伝票1件更新
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As gtypJyuHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String) As Integer

        ' Uses the same result codes as InsertOneDenpyo, and can also return -150 passed up from
        ' the order header lock.
        UpdateOneDenpyo = -255

        Dim ret As Integer
        Dim bBeginTrans As Boolean
        Dim Sai As typSaiban

        Try

            ' PI_HdStruct must describe an existing slip, because JDATA_NO and CNTER identify and
            ' version-check the header row that is changed below.
            PO_ErrMsg = ""
            bBeginTrans = False '呼び出し元で外部トランザクション開始の場合は内部トランザクション範囲は指定なし

            '-------------------------------------------------------------------------
            '   受発注入力可能日付範囲でない場合は、エラーとする（画面やCSV取込等、各呼び出し元にて）
            '-------------------------------------------------------------------------
            If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" AndAlso gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then
                PO_ErrMsg = "伝票日付には、受発注入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                Exit Function
            End If
            If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD_JYUHTU Then
                PO_ErrMsg = "伝票日付には、受発注入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                Exit Function
            End If

            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                bBeginTrans = True
            End If

            If PI_HdStruct.MDATA_NO <> 0 Then
                '-------------------------------------------------------------------------
                '   見積データヘッダロック
                '-------------------------------------------------------------------------
                ret = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER_Mit)
                Select Case ret
                    ' -150 from the quotation lock is not an error here. The quotation header is
                    ' left unchanged and the update carries on.
                    Case -150 '未ロック、もしくは他の端末で削除された

                    Case -100 '楽観ロックエラー
                        UpdateOneDenpyo = ret
                        GoTo ERR_RTN
                    Case 0 '正常終了
                        ' Only a successful lock leads to setting the relay flag and incrementing
                        ' the quotation CNTER.
                        ret = Update_D01_MIT_HD( _
                                 PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, genmJyuRelayFl.Ari, PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then
                            GoTo ERR_RTN '失敗ならエラー
                        End If
                    Case Else
                        '上記以外の場合、エラーとする
                        GoTo ERR_RTN
                End Select
            End If

            '採番前にロック（伝票日付の変更がある場合は別伝の採番があり得る・・・）
            If PI_HdStruct.IsGetNewDenNo Then
                ' A new slip number is drawn only when IsGetNewDenNo is set, and unlike the insert
                ' path only DEN_NO is copied from Sai. JDATA_NO keeps its existing value, so the
                ' header is still found by the lock below.
                ret = FK01_GetSaiban_Jyu(True, False, True, PI_HdStruct.DEN_YMD,
                                         Sai.SAIBANHOU, Sai.DATA_NO, Sai.DEN_NO, PO_ErrMsg, Sai.MIN_NO, Sai.MAX_NO)
                If ret <> 0 Then
                    Exit Function
                End If

                PI_HdStruct.JYU_NO = Sai.DEN_NO
            End If

            '-------------------------------------------------------------------------
            '   受注データヘッダロック
            '-------------------------------------------------------------------------
            ret = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' Both -150 and -100 from the order header lock end the update and are returned to the
            ' caller; other non-zero results return -255.
            Select Case ret
                Case -150 '未ロック、もしくは他の端末で削除された
                    UpdateOneDenpyo = ret
                    GoTo ERR_RTN
                Case -100 '楽観ロックエラー
                    UpdateOneDenpyo = ret
                    GoTo ERR_RTN
                Case 0 '正常終了

                Case Else
                    '上記以外の場合、エラーとする
                    GoTo ERR_RTN
            End Select

            '受注データヘッダ更新
            ret = Update_D06_JYU_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If ret <> 0 Then
                GoTo ERR_RTN '失敗ならエラー
            End If

            '受注データ明細ループ
            Dim ib As Integer
            ' Each detail is handled by its KousinSiji. Add inserts the row and may mark a
            ' quotation detail as ordered, Upd rewrites the row, and Del removes only the row with
            ' that JMEI_SEQ. Rows with any other value are left untouched.
            For ib = 0 To PI_HdStruct.Bd.Count - 1
                Select Case PI_HdStruct.Bd(ib).KousinSiji
                    Case enmKouSiji.Add
                        '受注データ明細INSERT
                        ret = Insert_D07_JYU_BD( _
                               PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, _
                               PI_HdStruct.Bd(ib), PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then
                            GoTo ERR_RTN '失敗ならエラー
                        End If

                        If PI_HdStruct.Bd(ib).MMEI_SEQ_for_JyuSumiFlUpd > 0 Then
                            ret = Update_D02_MIT_BD( _
                                    PI_HdStruct.KAISYA_CD, _
                                    PI_HdStruct.Bd(ib).MDATA_NO, _
                                    PI_HdStruct.Bd(ib).MMEI_SEQ_for_JyuSumiFlUpd, _
                                    genmJyuSumiFl.JyutyuZumi, _
                                    PI_MntYmd, PO_ErrMsg)
                            If ret <> 0 Then
                                GoTo ERR_RTN '失敗ならエラー
                            End If
                        End If
                    Case enmKouSiji.Upd
                        '受注データ明細UPDATE
                        ret = Update_D07_JYU_BD( _
                                PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO, _
                                PI_HdStruct.Bd(ib), PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then
                            GoTo ERR_RTN '失敗ならエラー
                        End If
                    Case enmKouSiji.Del
                        '受注データ明細DELETE
                        ret = Delete_D07_JYU_BD( _
                                PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, _
                                PO_ErrMsg, PI_HdStruct.Bd(ib).JMEI_SEQ)
                        If ret <> 0 Then
                            GoTo ERR_RTN '失敗ならエラー
                        End If
                    Case Else
                        Continue For
                End Select
            Next

            '-------------------------------------------------------------------------
            '   履歴データ作成(受注ヘッダも一緒に登録)
            '-------------------------------------------------------------------------
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                ' Logged with the Update kind after all header and detail writes, so the log calls
                ' see the rows as they are after this save.
                ret = Insert_DR06_JYU_HD_LOG( _
                        PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo ERR_RTN
                End If

                ret = Insert_DR07_JYU_BD_LOG_All( _
                        PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, genmLogKbn.Update, PI_MntYmd, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo ERR_RTN
                End If
            End If

            '-------------------------------------------------------------------------
            '   有効倉庫品目データ更新
            '-------------------------------------------------------------------------
            Dim YukoZaiko As gtypYukoZaiko = Nothing
            ' Allocation rows are applied one by one according to KousinSiji. There is no bulk
            ' option here, and DATA_NO is used as each entry supplies it.
            For iw As Integer = 0 To PI_HdStruct.HikiateZaiko.Count - 1
                YukoZaiko = PI_HdStruct.HikiateZaiko(iw)
                Select Case YukoZaiko.KousinSiji
                    Case enmKouSiji.Add
                        ret = Insert_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, YukoZaiko, PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then
                            GoTo ERR_RTN
                        End If
                    Case enmKouSiji.Upd
                        ret = Update_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, YukoZaiko, PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then
                            GoTo ERR_RTN
                        End If
                    Case enmKouSiji.Del
                        ret = Delete_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, YukoZaiko, PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then
                            GoTo ERR_RTN
                        End If
                    Case Else
                        Continue For
                End Select
            Next

            '有効フラグ更新はループ外の１回のみ
            ret = Update_R32_YUKO_SOUKO_HIN_YUKO_FL(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PI_MntYmd, PO_ErrMsg)
            If ret <> 0 Then
                GoTo ERR_RTN
            End If

            If PI_CanCommit Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションのコミットに失敗しました。"
                    GoTo ERR_RTN
                End If
                ' Clearing the flag after a successful commit keeps the Finally block from rolling
                ' back work that is already committed.
                bBeginTrans = False
            End If

            UpdateOneDenpyo = 0
            Exit Function

        Catch ex As Exception
            Dim objFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod().Name
            Exit Function
        Finally
            If PI_CanCommit Then
                If bBeginTrans Then
                    Call m_Com01.RollBack()
                    bBeginTrans = False
                End If
            End If
        End Try

ERR_RTN:
    End Function

    '伝票1件削除
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypJyuHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String,
                                    Optional ByVal PI_R32_YukoSoukoHinIkkatuDel As Boolean = False) As Integer

        ' Removes the slip and everything keyed by its JDATA_NO. The date window check applies
        ' here too, so a slip dated outside the window cannot be deleted.
        DeleteOneDenpyo = -255

        Dim ret As Integer
        Dim bBeginTrans As Boolean

        Try

            PO_ErrMsg = ""
            bBeginTrans = False '呼び出し元で外部トランザクション開始の場合は内部トランザクション範囲は指定なし

            '-------------------------------------------------------------------------
            '   受発注入力可能日付範囲でない場合は、エラーとする（画面やCSV取込等、各呼び出し元にて）
            '-------------------------------------------------------------------------
            If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" AndAlso gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then
                PO_ErrMsg = "伝票日付には、受発注入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                Exit Function
            End If
            If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD_JYUHTU Then
                PO_ErrMsg = "伝票日付には、受発注入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ入力可能です。"
                Exit Function
            End If

            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Function
                End If
                bBeginTrans = True
            End If

            If PI_HdStruct.MDATA_NO <> 0 Then
                '-------------------------------------------------------------------------
                '   見積データヘッダロック
                '-------------------------------------------------------------------------
                ret = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER_Mit)
                Select Case ret
                    Case -150 '未ロック、もしくは他の端末で削除された

                    Case -100 '楽観ロックエラー
                        DeleteOneDenpyo = ret
                        GoTo ERR_RTN
                    Case 0 '正常終了
                        ' Even on delete, a linked quotation header gets its relay flag set to Ari
                        ' and its CNTER incremented, through the same call the insert and update
                        ' paths make.
                        ret = Update_D01_MIT_HD( _
                                     PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, genmJyuRelayFl.Ari, PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then
                            GoTo ERR_RTN '失敗ならエラー
                        End If
                    Case Else
                        '上記以外の場合、エラーとする
                        GoTo ERR_RTN
                End Select
            End If

            '-------------------------------------------------------------------------
            '   受注データヘッダロック
            '-------------------------------------------------------------------------
            ret = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            Select Case ret
                Case -150 '未ロック、もしくは他の端末で削除された
                    DeleteOneDenpyo = ret
                    GoTo ERR_RTN
                Case -100 '楽観ロックエラー
                    DeleteOneDenpyo = ret
                    GoTo ERR_RTN
                Case 0 '正常終了

                Case Else
                    '上記以外の場合、エラーとする
                    GoTo ERR_RTN
            End Select

            '-------------------------------------------------------------------------
            '   履歴データ作成(受注ヘッダも一緒に登録)
            '-------------------------------------------------------------------------
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                ' History rows are written before any delete, so the header and details keyed by
                ' JDATA_NO still exist when they are logged.
                ret = Insert_DR06_JYU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, _
                                             genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo ERR_RTN
                End If

                ret = Insert_DR07_JYU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, _
                                                 genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo ERR_RTN
                End If
            End If

            '受注データヘッダDELETE
            ret = Delete_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg)
            If ret <> 0 Then
                GoTo ERR_RTN '失敗ならエラー
            End If

            '全明細DELETE
            ret = Delete_D07_JYU_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, -1)
            If ret <> 0 Then
                GoTo ERR_RTN '失敗ならエラー
            End If

            ' Shipment rows in D08 for this data number are removed as well; the insert and update
            ' paths never write that table.
            ret = Delete_D08_JYU_SYUKKA_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg)
            If ret <> 0 Then
                GoTo ERR_RTN '失敗ならエラー
            End If

            '-------------------------------------------------------------------------
            '   有効倉庫品目データDELETE
            '-------------------------------------------------------------------------
            If Not PI_R32_YukoSoukoHinIkkatuDel Then
                Dim YukoZaiko As gtypYukoZaiko = Nothing
                For iw As Integer = 0 To PI_HdStruct.HikiateZaiko.Count - 1
                    YukoZaiko = PI_HdStruct.HikiateZaiko(iw)
                    Select Case YukoZaiko.KousinSiji
                        Case enmKouSiji.Del
                            ret = Delete_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD, YukoZaiko, PI_MntYmd, PO_ErrMsg)
                            If ret <> 0 Then
                                GoTo ERR_RTN
                            End If
                        Case Else
                            Continue For
                    End Select
                Next
            Else
                'データNoで削除
                ret = Delete_R32_YUKO_SOUKO_HIN_ALL(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg)
                If ret <> 0 Then
                    GoTo ERR_RTN
                End If
            End If

            If PI_CanCommit Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションのコミットに失敗しました。"
                    GoTo ERR_RTN
                End If
                bBeginTrans = False
            End If

            DeleteOneDenpyo = 0

            Exit Function

        Catch ex As Exception
            Dim objFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod().Name
            Exit Function
        Finally
            If PI_CanCommit Then
                If bBeginTrans Then
                    Call m_Com01.RollBack()
                    bBeginTrans = False
                End If
            End If
        End Try

ERR_RTN:
    End Function

    '見積データヘッダロック
    Private Function Lock_D01_MIT_HD(ByVal PI_KaisyaCd As String, _
                                     ByVal PI_MDataNo As Integer, _
                                     ByRef PO_ErrMsg As String, _
                                     Optional ByVal PI_OldCnter As Integer = -1) As Integer

        ' Returns 0 when the row is locked and, if checked, unchanged. It returns -100 when CNTER
        ' differs from PI_OldCnter, -150 when the database layer reports Inv, and -255 for a lock
        ' conflict or any other failure.
        Lock_D01_MIT_HD = -255

        Dim com01Ret As Com01Def.Com01Err
        '---------------------------------------------------
        'SQL文作成
        '---------------------------------------------------
        Dim SQL As New System.Text.StringBuilder
        Dim Ds As System.Data.DataSet = Nothing

        Try

            PO_ErrMsg = ""
            SQL.Length = 0
            ' WITH (UPDLOCK) is a SQL Server hint that holds an update lock on the selected row
            ' until the surrounding transaction ends, so other writers wait until the caller
            ' commits or rolls back. The company code has its quotes doubled, while the Integer
            ' MDATA_NO is joined in directly.
            SQL.AppendLine("SELECT CNTER FROM D01_MIT_HD WITH (UPDLOCK) ")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" MDATA_NO = " & PI_MDataNo & " AND ")
            SQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            Ds = New System.Data.DataSet
            com01Ret = m_Com01.ExecuteAdapter(SQL.ToString, Ds, "")

            Select Case com01Ret
                ' A lock conflict returns -255, not -100, so the slip methods treat it as a
                ' general failure.
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                                "(受注データヘッダ　データNo[" & PI_MDataNo & "])"
                    GoTo ERR_RTN
                Case Com01Def.Com01Err.Ok
                    ' -1 means no counter is known, which skips the optimistic check entirely.
                    If PI_OldCnter = -1 Then
                        '画面を開いて初めての保存処理 -> 楽観ロックチェックしない
                        GoTo NORMAL_RTN
                    Else
                        ' Compares the row's current CNTER with the value the caller read earlier.
                        ' For example, a held value of 3 against a stored 4 means a save happened
                        ' in between, which gives -100. Rows(0) is read directly, so this branch
                        ' relies on the query having returned a row.
                        If CInt(Ds.Tables(0).Rows(0)("CNTER")) = PI_OldCnter Then
                            '楽観ロックチェックOK
                            GoTo NORMAL_RTN
                        Else
                            '楽観ロックチェックNG(見つかったデータのCNTER <> 画面に保持していたCNTER)
                            Lock_D01_MIT_HD = -100
                            PO_ErrMsg = "対象の受注データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf & _
                                        "(受注データヘッダ　データNo[" & PI_MDataNo & "])"
                            GoTo ERR_RTN
                        End If
                    End If
                Case Com01Def.Com01Err.Inv
                    ' -150 is the code on which the slip methods carry on without touching the
                    ' quotation header.
                    Lock_D01_MIT_HD = -150
                    PO_ErrMsg = "対象の受注データは他端末もしくは自端末により削除されています。" & vbCrLf & _
                                "(受注データヘッダ　データNo[" & PI_MDataNo & "])"
                    GoTo ERR_RTN
                Case Else
                    PO_ErrMsg = "対象の受注データのロックに失敗しました。" & vbCrLf & _
                                "(受注データヘッダ　データNo[" & PI_MDataNo & "])"
                    GoTo ERR_RTN
            End Select

NORMAL_RTN:
            Lock_D01_MIT_HD = 0

ERR_RTN:
            Exit Function
        Catch ex As Exception
            Dim objFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod().Name
            Exit Function
        Finally
            ' Disposal errors are swallowed so they cannot replace the result or message already
            ' set.
            Try
                If Ds IsNot Nothing Then
                    Ds.Dispose()
                    Ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

    '見積データヘッダUPDATE
    Public Function Update_D01_MIT_HD(ByVal PI_KaisyaCd As String, _
                                      ByVal PI_MDataNo As Integer, _
                                      ByVal PI_JyuRelayFl As genmJyuRelayFl, _
                                      ByVal PI_MntYmd As String, _
                                      ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 only when the statement ran and changed at least one row; otherwise it returns
        ' -255 with a message naming the quotation data number.
        Update_D01_MIT_HD = -255

        Dim UpCount As Integer
        Dim com01Ret As Com01Def.Com01Err
        '---------------------------------------------------
        'SQL文作成
        '---------------------------------------------------
        Dim SQL As New System.Text.StringBuilder

        Try
            '-------------------------------------------------
            '   ＳＱＬ文作成
            '-------------------------------------------------
            PO_ErrMsg = ""

            SQL.Length = 0
            SQL.AppendLine("UPDATE D01_MIT_HD SET ")
            ' The enum is joined in as its numeric value. MNT_YMD and CHG_YMD both get PI_MntYmd,
            ' and INPMAN comes from the global input-user name.
            SQL.AppendLine(" JYU_RELAY_FL = " & PI_JyuRelayFl & ", ")        '受注連携区分
            SQL.AppendLine(" MNT_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SQL.AppendLine(" CHG_YMD = '" & Replace(PI_MntYmd, "'", "''") & "', ")
            SQL.AppendLine(" INPMAN = '" & Replace(gstrInpMan, "'", "''") & "', ")
            ' Incrementing CNTER makes any other session still holding the old counter fail the
            ' optimistic check in Lock_D01_MIT_HD with -100.
            SQL.AppendLine(" CNTER = (CNTER + 1) ")
            SQL.AppendLine("WHERE ")
            SQL.AppendLine(" MDATA_NO = " & PI_MDataNo & " AND ")
            SQL.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            com01Ret = m_Com01.RunSql(SQL.ToString, UpCount)

            Select Case com01Ret
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & _
                                "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                    GoTo ERR_RTN
                Case Com01Def.Com01Err.Ok
                    ' A statement that ran but matched no row, such as an MDATA_NO with no row
                    ' under that company code, is still reported as a failure.
                    If UpCount = 0 Then
                        PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & _
                                    "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                        GoTo ERR_RTN
                    Else
                        GoTo NORMAL_RTN
                    End If

                Case Else
                    '失敗
                    PO_ErrMsg = "見積データヘッダの更新に失敗しました。" & vbCrLf & _
                                "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                    GoTo ERR_RTN
            End Select

NORMAL_RTN:

            Update_D01_MIT_HD = 0

ERR_RTN:

            Exit Function
        Catch ex As Exception
            Dim objFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            ' There is no Finally here because no dataset is created; an exception leaves the
            ' result at -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objFrame.GetMethod.ReflectedType.ToString & vbCrLf & objFrame.GetMethod().Name
            Exit Function
        End Try

    End Function

End Class
