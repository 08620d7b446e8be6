' Saves, revises and removes one order slip (a header with its detail rows) in one database
' transaction, and keeps the linked estimate, shipment, sales, car-rental and history rows in
' step. Each public method follows the same frame. It checks the slip date against the global
' input window, opens a transaction when PI_CanCommit is True, locks and flags the source estimate
' header when MDATA_NO is non-zero, does its table work, writes history when gunyRIREKI_KBN says
' so, and then commits. Every failure jumps to EXIT_PROC, and the Finally block rolls back
' whenever fTrnUse is still set, so a failed run commits nothing. Lock_D01_MIT_HD provides the
' estimate row lock and stale-counter check that all three methods depend on, and results come
' back as an integer status plus text in PO_ErrMsg.
Partial Public Class CLS_D06_Jyu

    ''' <summary>
    ''' Registers a new order slip. It assigns the data number and, unless the numbering method is
    ''' Nyuryoku, the slip number, then writes the header, each detail row marked Add and their
    ''' sub-lines. It returns cintAplOk on success, passes cintDaTaNashi or cintDaTaKousin straight
    ''' from the estimate lock, and returns the default C_CANNOTPROCESS for any other failure.
    ''' PI_HdStruct is ByRef, so the caller sees the assigned JDATA_NO and JYU_NO.
    ''' </summary>
    Public Function InsertOneDenpyo(ByRef PI_HdStruct As CLS_D06_Jyu.gtypJyuHd _
                                    , ByVal PI_MntYmd As String _
                                    , ByVal PI_CanCommit As Boolean _
                                    , ByRef PO_ErrMsg As String _
                                    , ByRef PO_SaiWrnMsg As String _
                                    ) As Integer

        Const THIS_METHOD_NAME As String = "InsertOneDenpyo"
        Dim r_SaibanInfo As FKDef.typSaiban = Nothing
        ' Starts at C_CANNOTPROCESS, so every early GoTo EXIT_PROC reports failure unless a branch
        ' below sets another value first.
        Dim intReturn As Integer = C_CANNOTPROCESS
        Dim intWork As Integer
        ' True only while this method owns an open transaction. The Finally block reads it to
        ' decide on a rollback, and the commit clears it so a finished save is not undone.
        Dim fTrnUse As Boolean = False

        Try

            ' Both outputs are cleared first, so a caller that reuses its variables never sees
            ' text left from an earlier call.
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            '受注日が、日付入力上下限チェック
            If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" AndAlso gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then
                ' Reached when the slip date is earlier than the global lower bound. A blank bound
                ' skips the check. The values are compared as strings, so the ordering is right
                ' only when both use the same fixed-width year-month-day form.
                PO_ErrMsg = "受注日には、受発注入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                GoTo EXIT_PROC
            End If
            If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD_JYUHTU Then
                ' Same test against the upper bound. Both tests are strict, so a slip dated
                ' exactly on either bound passes.
                PO_ErrMsg = "受注日には、受発注入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                GoTo EXIT_PROC
            End If

            'トランザクション開始
            If PI_CanCommit Then
                ' With PI_CanCommit False, no transaction is opened here and nothing is committed
                ' or rolled back below, so the caller's own transaction decides the fate of every
                ' write in this method.
                If m_Com01.BeginTrans <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo EXIT_PROC
                End If
                fTrnUse = True
            End If

            'データNo、伝票番号を採番する
            intWork = FK01_GetSaiban(True, "4", PI_HdStruct.DEN_YMD, r_SaibanInfo.SAIBANHOU, r_SaibanInfo.DATA_NO, r_SaibanInfo.DEN_NO, PO_ErrMsg, r_SaibanInfo.MIN_NO, r_SaibanInfo.MAX_NO)
            If intWork <> 0 Then
                GoTo EXIT_PROC
            End If

            PI_HdStruct.JDATA_NO = r_SaibanInfo.DATA_NO
            ' When the numbering method is Nyuryoku, the slip number already in JYU_NO is kept;
            ' otherwise the generated DEN_NO replaces it as text.
            If r_SaibanInfo.SAIBANHOU <> FKDef.genmSaibanHou.Nyuryoku Then
                PI_HdStruct.JYU_NO = CStr(r_SaibanInfo.DEN_NO)
            End If

            'D01_MIT_HD（見積伝票ヘッダ）をロックする
            '         (ロックできなければ、他端末で登録中)
            If PI_HdStruct.MDATA_NO <> 0 Then
                ' Locks the source estimate header and compares its counter with CNTER_Mit, the
                ' value the caller read earlier, so a change or deletion made since then stops the
                ' save.
                intWork = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER_Mit)
                Select Case intWork
                    ' Not-found and changed-since-read results go back to the caller unchanged, so
                    ' it can tell a stale estimate apart from a general failure.
                    Case FKDef.cintDaTaNashi, FKDef.cintDaTaKousin
                        intReturn = intWork
                        GoTo EXIT_PROC
                    Case FKDef.cintDaTaAri

                    ' Any result other than cintDaTaAri, including a lock conflict, ends with the
                    ' default C_CANNOTPROCESS and the message set by the lock routine.
                    Case Else
                        GoTo EXIT_PROC
                End Select

                ' Sets the estimate header's relay flag to Ari while its row lock is still held.
                intWork = Update_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO _
                                            , FKDef.genmJyuRelayFl.Ari _
                                            , PI_MntYmd _
                                            , PO_ErrMsg)
                If intWork <> 0 Then
                    GoTo EXIT_PROC
                End If
            End If


            '-------------------------------------------------------------------------
            '   一意制約が無いため採番修正は無し（Not Found は起こらない）
            '-------------------------------------------------------------------------
            '受注ヘッダー
            intWork = Insert_D06_JYU_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            ' The header goes in before the details, and every later write uses the JDATA_NO and
            ' JYU_NO set above. Here only cintAplOk counts as success, whereas the numbering and
            ' history steps treat any non-zero value as failure.
            If intWork <> FKDef.cintAplOk Then
                GoTo EXIT_PROC
            End If

            '受注明細（プロシージャ内に基本行・付随行を含む）
            For intI01 As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' When registering, only rows marked Add are written; rows with any other
                ' KousinSiji are skipped without error.
                Select Case PI_HdStruct.Bd(intI01).KousinSiji
                    Case enmKouSiji.Add
                        ' The base line is inserted before its sub-line, which later receives the
                        ' same row and the Hutuzuki line kind.
                        intWork = Insert_D07_JYU_BD_NrmLine(PI_HdStruct.KAISYA_CD _
                                                            , PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO _
                                                            , PI_HdStruct.Bd(intI01) _
                                                            , PI_MntYmd _
                                                            , PO_ErrMsg)
                        If intWork <> FKDef.cintAplOk Then
                            GoTo EXIT_PROC
                        End If

                        '付随行追加
                        Select Case PI_HdStruct.Bd(intI01).KihonLine.KousinSiji
                            Case enmKouSiji.Add
                                ' A sub-line is added only when the row's KihonLine is itself
                                ' marked Add.
                                intWork = Insert_D07_JYU_BD_SubLine(PI_HdStruct.KAISYA_CD _
                                                                    , PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO _
                                                                    , PI_HdStruct.Bd(intI01) _
                                                                    , FKDef.genmGyoSyuFl.Hutuzuki _
                                                                    , PI_HdStruct.Bd(intI01).KihonLine _
                                                                    , PI_MntYmd _
                                                                    , PO_ErrMsg)
                                If intWork <> FKDef.cintAplOk Then
                                    GoTo EXIT_PROC
                                End If
                        End Select

                        ' A positive MMEI_SEQ_for_JyuSumiFlUpd names the estimate detail row this
                        ' line came from. That row is marked JyutyuZumi using the detail row's own
                        ' MDATA_NO, not the header's. Zero or a negative value skips the update.
                        If PI_HdStruct.Bd(intI01).MMEI_SEQ_for_JyuSumiFlUpd > 0 Then
                            '20190107 明細受注済FLに基づき、呼び元の見積データをUPDATE
                            With PI_HdStruct.Bd(intI01)
                                intWork = Update_D02_MIT_BD(PI_HdStruct.KAISYA_CD _
                                                            , .MDATA_NO _
                                                            , .MMEI_SEQ_for_JyuSumiFlUpd _
                                                            , FKDef.genmJyuSumiFl.JyutyuZumi _
                                                            , PI_MntYmd _
                                                            , PO_ErrMsg _
                                                            )
                                If intWork <> FKDef.cintAplOk Then
                                    GoTo EXIT_PROC
                                End If
                            End With
                        End If
                End Select
            Next

            '履歴作成
            If gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ' History rows use log kind Insert and are written after all data rows. The log
                ' calls receive only keys, so they run once the header and details are in place.
                intWork = Insert_DR06_JYU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, FKDef.genmLogKbn.Insert _
                                                       , PI_MntYmd _
                                                       , PO_ErrMsg)
                If intWork <> 0 Then
                    GoTo EXIT_PROC
                End If
                intWork = Insert_DR07_JYU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, FKDef.genmLogKbn.Insert _
                                                       , PI_MntYmd _
                                                       , PO_ErrMsg)
                If intWork <> 0 Then
                    GoTo EXIT_PROC
                End If
            End If

            'コミット
            If PI_CanCommit Then
                ' Commit clears fTrnUse so that the Finally block leaves the saved slip alone.
                m_Com01.Commit()
                fTrnUse = False
            End If

            ' Warns when fewer than 50,000,000 numbers remain below MAX_NO; a MAX_NO of 0 skips
            ' the check. For example, MAX_NO 99,999,999 with DATA_NO 60,000,000 leaves 99,999,999
            ' - 60,000,000 = 39,999,999, which is under the threshold, so the warning text is
            ' built. The save itself has already finished at this point.
            If r_SaibanInfo.MAX_NO <> 0 AndAlso (r_SaibanInfo.MAX_NO - r_SaibanInfo.DATA_NO) < 50000000 Then
                PO_SaiWrnMsg = "*** 警告 ***" & vbNewLine & vbNewLine _
                             & "伝票分類＝受注のデータNoが、" & vbNewLine _
                             & "あと " & Format((r_SaibanInfo.MAX_NO - r_SaibanInfo.DATA_NO), "#,##0") & " 件で採番範囲の上限に達します。" & vbNewLine _
                             & vbNewLine _
                             & "システム担当者に連絡して下さい。"
            End If

            intReturn = FKDef.cintAplOk
            GoTo EXIT_PROC

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message ends with its declaring
            ' type and name. The return value stays C_CANNOTPROCESS.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                          & vbNewLine & vbNewLine _
                          & sf.GetMethod.ReflectedType.ToString & vbNewLine _
                          & sf.GetMethod.Name

            GoTo EXIT_PROC
        Finally
            ' VB runs Finally on every exit from the Try, including GoTo EXIT_PROC, so any failure
            ' after BeginTrans is rolled back here.
            If PI_CanCommit Then
                '終了処理でロールバックする
                If fTrnUse Then
                    m_Com01.RollBack()
                    fTrnUse = False
                End If
            End If
        End Try

EXIT_PROC:
        InsertOneDenpyo = intReturn
    End Function

    ''' <summary>
    ''' Saves edits to an existing order slip. After the date check and the estimate lock, it locks
    ''' the order header against CNTER, updates the header, then handles each detail row by its
    ''' KousinSiji. Add rows are inserted as in InsertOneDenpyo. Upd rows are updated along with
    ''' their sub-line and, where shipments exist, their shipment and warehouse product rows. Del
    ''' rows are removed along with car rental rows. Return values follow the same scheme as
    ''' InsertOneDenpyo.
    ''' </summary>
    Public Function UpdateOneDenpyo(ByRef PI_HdStruct As CLS_D06_Jyu.gtypJyuHd _
                                    , ByVal PI_MntYmd As String _
                                    , ByVal PI_CanCommit As Boolean _
                                    , ByRef PO_ErrMsg As String _
                                    ) As Integer

        Const THIS_METHOD_NAME As String = "UpdateOneDenpyo"
        Dim intReturn As Integer = C_CANNOTPROCESS
        Dim intWork As Integer
        Dim fTrnUse As Boolean = False

        Try
            'ｸﾞﾛｰﾊﾞﾙ定数
            PO_ErrMsg = ""
            ' Helper objects on the main connection, used below to update shipment rows and to
            ' rebuild warehouse product rows for changed lines.
            Dim objCls_D08_Syukka As New CLS_D08_Syukka(gcnnMain)
            Dim objUri As New CLS_D11_Uri(gcnnMain)

            '受注日が、日付入力上下限チェック
            If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" AndAlso gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then
                ' Same window test as in InsertOneDenpyo, worded for a slip that cannot be
                ' modified.
                PO_ErrMsg = "指定されたデータは、受発注入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、修正できません。"
                GoTo EXIT_PROC
            End If
            If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD_JYUHTU Then
                PO_ErrMsg = "指定されたデータは、受発注入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、修正できません。"
                GoTo EXIT_PROC
            End If

            'トランザクション開始
            If PI_CanCommit Then
                If m_Com01.BeginTrans <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo EXIT_PROC
                End If
                fTrnUse = True
            End If

            'D01_MIT_HD（見積伝票ヘッダ）をロックする
            '         (ロックできなければ、他端末で登録中)
            If PI_HdStruct.MDATA_NO <> 0 Then
                ' The estimate header is locked before the order header, the same order the other
                ' methods use, so all three methods take the two locks in one sequence.
                intWork = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER_Mit)
                Select Case intWork
                    Case FKDef.cintDaTaNashi, FKDef.cintDaTaKousin
                        intReturn = intWork
                        GoTo EXIT_PROC
                    Case FKDef.cintDaTaAri

                    Case Else
                        GoTo EXIT_PROC
                End Select

                ' The relay flag is set to Ari on every edit of a slip that carries a non-zero
                ' MDATA_NO.
                intWork = Update_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO _
                                            , FKDef.genmJyuRelayFl.Ari _
                                            , PI_MntYmd _
                                            , PO_ErrMsg)
                'Update失敗
                If intWork <> 0 Then
                    GoTo EXIT_PROC
                End If
            End If

            'データをロックする
            intWork = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' Locks the order header and checks CNTER. The result cases mirror those of the
            ' estimate lock above.
            Select Case intWork
                Case FKDef.cintDaTaNashi, FKDef.cintDaTaKousin
                    intReturn = intWork
                    GoTo EXIT_PROC
                Case FKDef.cintDaTaAri

                Case Else
                    GoTo EXIT_PROC
            End Select

            '受注ヘッダー
            intWork = Update_D06_JYU_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            'Update失敗
            If intWork <> 0 Then
                GoTo EXIT_PROC
            End If
            '明細
            '---------------------------------------
            For intI01 As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Each detail row is handled by its KousinSiji; rows with any other mark pass
                ' through untouched.
                Select Case PI_HdStruct.Bd(intI01).KousinSiji
                    Case enmKouSiji.Add
                        ' Add rows take the same path as in InsertOneDenpyo, including the
                        ' sub-line and the estimate detail flag.
                        intWork = Insert_D07_JYU_BD_NrmLine(PI_HdStruct.KAISYA_CD _
                                                            , PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO _
                                                            , PI_HdStruct.Bd(intI01) _
                                                            , PI_MntYmd _
                                                            , PO_ErrMsg)
                        If intWork <> FKDef.cintAplOk Then
                            GoTo EXIT_PROC
                        End If

                        '付随行追加
                        Select Case PI_HdStruct.Bd(intI01).KihonLine.KousinSiji
                            Case enmKouSiji.Add
                                intWork = Insert_D07_JYU_BD_SubLine(PI_HdStruct.KAISYA_CD _
                                                                    , PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO _
                                                                    , PI_HdStruct.Bd(intI01) _
                                                                    , FKDef.genmGyoSyuFl.Hutuzuki _
                                                                    , PI_HdStruct.Bd(intI01).KihonLine _
                                                                    , PI_MntYmd _
                                                                    , PO_ErrMsg)
                                If intWork <> FKDef.cintAplOk Then
                                    GoTo EXIT_PROC
                                End If
                        End Select

                        If PI_HdStruct.Bd(intI01).MMEI_SEQ_for_JyuSumiFlUpd > 0 Then
                            '20190107 明細受注済FLに基づき、呼び元の見積データをUPDATE
                            With PI_HdStruct.Bd(intI01)
                                intWork = Update_D02_MIT_BD(PI_HdStruct.KAISYA_CD _
                                                            , .MDATA_NO _
                                                            , .MMEI_SEQ_for_JyuSumiFlUpd _
                                                            , FKDef.genmJyuSumiFl.JyutyuZumi _
                                                            , PI_MntYmd _
                                                            , PO_ErrMsg)
                                If intWork <> FKDef.cintAplOk Then
                                    GoTo EXIT_PROC
                                End If
                            End With
                        End If
                    ' For Upd rows, the base line is updated first, then the sub-line is added,
                    ' updated or deleted according to KihonLine.KousinSiji.
                    Case enmKouSiji.Upd
                        '基本行UPD
                        intWork = Update_D07_JYU_BD_NrmLine(PI_HdStruct.KAISYA_CD _
                                                            , PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO _
                                                            , PI_HdStruct.Bd(intI01) _
                                                            , PI_MntYmd _
                                                            , PO_ErrMsg)
                        If intWork <> FKDef.cintAplOk Then
                            GoTo EXIT_PROC
                        End If

                        '付随行追加/UPD/DEL
                        Select Case PI_HdStruct.Bd(intI01).KihonLine.KousinSiji
                            Case enmKouSiji.Add
                                intWork = Insert_D07_JYU_BD_SubLine(PI_HdStruct.KAISYA_CD _
                                                                    , PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO _
                                                                    , PI_HdStruct.Bd(intI01) _
                                                                    , FKDef.genmGyoSyuFl.Hutuzuki _
                                                                    , PI_HdStruct.Bd(intI01).KihonLine _
                                                                    , PI_MntYmd _
                                                                    , PO_ErrMsg)
                                If intWork <> FKDef.cintAplOk Then
                                    GoTo EXIT_PROC
                                End If
                            Case enmKouSiji.Upd
                                intWork = Update_D07_JYU_BD_SubLine(PI_HdStruct.KAISYA_CD _
                                                                    , PI_HdStruct.JDATA_NO, PI_HdStruct.JYU_NO _
                                                                    , PI_HdStruct.Bd(intI01) _
                                                                    , FKDef.genmGyoSyuFl.Hutuzuki _
                                                                    , PI_HdStruct.Bd(intI01).KihonLine _
                                                                    , PI_MntYmd _
                                                                    , PO_ErrMsg)
                                If intWork <> FKDef.cintAplOk Then
                                    GoTo EXIT_PROC
                                End If
                            Case enmKouSiji.Del
                                ' Removes only the sub-line: it passes the row's JMEI_SEQ with 1
                                ' as the last argument, whereas the whole-row delete for Del rows
                                ' passes -1.
                                intWork = Delete_D07_JYU_BD(PI_HdStruct.KAISYA_CD _
                                                          , PI_HdStruct.JDATA_NO _
                                                          , PO_ErrMsg _
                                                          , PI_HdStruct.Bd(intI01).JMEI_SEQ _
                                                          , 1 _
                                                        )
                                If intWork <> FKDef.cintAplOk Then
                                    GoTo EXIT_PROC
                                End If
                        End Select
                        ' Shipment follow-up runs only when the row has at least one shipment and
                        ' its DENKU_CD is 410 or 420. Any other code leaves the shipments
                        ' unchanged.
                        If PI_HdStruct.Bd(intI01).SyukkaCnt > 0 Then
                            Select Case PI_HdStruct.Bd(intI01).DENKU_CD
                                Case "410", "420"
                                    '売上がある場合UPDATE
                                    intWork = objCls_D08_Syukka.Update_D08_SYUKKA(PI_HdStruct, PI_HdStruct.Bd(intI01), PI_MntYmd, PO_ErrMsg)
                                    If intWork <> 0 Then
                                        GoTo EXIT_PROC
                                    End If
                                    '売上➡売上商品
                                    If PI_HdStruct.Bd(intI01).HIN_SYU_BNR >= 111 Then
                                        Dim uri As New List(Of CLS_D08_Syukka.gtypSyukka)
                                        With PI_HdStruct.Bd(intI01)
                                            ' Both ends of each range are set to the same value,
                                            ' so the query lists only shipments for this one order
                                            ' data number and detail sequence.
                                            With objCls_D08_Syukka.m_Joken
                                                .Initialize()
                                                .JDataNo_Fr = PI_HdStruct.JDATA_NO
                                                .JDataNo_To = PI_HdStruct.JDATA_NO
                                                .JMeiSeq_Fr = PI_HdStruct.Bd(intI01).JMEI_SEQ
                                                .JMeiSeq_To = PI_HdStruct.Bd(intI01).JMEI_SEQ
                                            End With
                                            ' Only a negative result counts as failure here; zero
                                            ' and positive results go on to the count check.
                                            intWork = objCls_D08_Syukka.GetDenpyoLst(uri, PO_ErrMsg)
                                            If intWork < 0 Then
                                                GoTo EXIT_PROC
                                            End If
                                            ' When no shipment is found, nothing is rebuilt. Only
                                            ' the first entry, uri(0), is used, and the company
                                            ' code comes from FK01.gstrKaiCd rather than from the
                                            ' slip header.
                                            If 0 < uri.Count Then
                                                '売上がある場合UPDATE➡売上商品
                                                intWork = objUri.Delete_R31_SOUKO_HIN_Syukka(FK01.gstrKaiCd, uri(0).SYUKKA_DATA_NO, PO_ErrMsg)
                                                If intWork <> 0 Then
                                                    GoTo EXIT_PROC
                                                End If
                                                intWork = objUri.Insert_R31_SOUKO_HIN_Syukka(FK01.gstrKaiCd, uri(0).SYUKKA_DATA_NO, PI_MntYmd, PO_ErrMsg)
                                                If intWork <> 0 Then
                                                    GoTo EXIT_PROC
                                                End If
                                            End If
                                        End With
                                    End If
                            End Select
                        End If
                    ' For Del, the whole detail row is removed by its JMEI_SEQ with -1.
                    ' Delete_D17_CAR_RENT then runs with -1 and receives no detail sequence.
                    Case enmKouSiji.Del

                        '付随行DEL
                        '------------------------------------------
                        intWork = Delete_D07_JYU_BD(PI_HdStruct.KAISYA_CD _
                                                  , PI_HdStruct.JDATA_NO _
                                                  , PO_ErrMsg _
                                                  , PI_HdStruct.Bd(intI01).JMEI_SEQ _
                                                  , -1 _
                                                  )
                        If intWork <> FKDef.cintAplOk Then
                            GoTo EXIT_PROC
                        End If

                        '車両貸出
                        intWork = Delete_D17_CAR_RENT(PI_HdStruct.KAISYA_CD _
                                                      , PI_HdStruct.JDATA_NO _
                                                      , PO_ErrMsg _
                                                      , -1 _
                                                      )
                        If intWork <> FKDef.cintAplOk Then
                            GoTo EXIT_PROC
                        End If

                End Select
            Next

            '履歴作成
            If gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ' History uses log kind Update and runs after all header and detail changes.
                intWork = Insert_DR06_JYU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, FKDef.genmLogKbn.Update _
                                                       , PI_MntYmd _
                                                       , PO_ErrMsg)
                If intWork <> 0 Then
                    GoTo EXIT_PROC
                End If
                intWork = Insert_DR07_JYU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, FKDef.genmLogKbn.Update _
                                                       , PI_MntYmd _
                                                       , PO_ErrMsg)
                If intWork <> 0 Then
                    GoTo EXIT_PROC
                End If
            End If

            'コミット
            If PI_CanCommit Then
                m_Com01.Commit()
                fTrnUse = False
            End If

            intReturn = FKDef.cintAplOk
            GoTo EXIT_PROC
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                          & vbNewLine & vbNewLine _
                          & sf.GetMethod.ReflectedType.ToString & vbNewLine _
                          & sf.GetMethod.Name

            GoTo EXIT_PROC
        Finally
            If PI_CanCommit Then
                '終了処理でロールバックする
                '（ネストしたトランザクションは単純にロールバックされる（入れ子１個分戻る）
                If fTrnUse Then
                    m_Com01.RollBack()
                    fTrnUse = False
                End If
            End If
        End Try

EXIT_PROC:
        UpdateOneDenpyo = intReturn
    End Function

    ''' <summary>
    ''' Removes an order slip and everything hanging from it. The steps run in this order: date
    ''' window, transaction, estimate lock with relay flag reset, order lock, history, sales list,
    ''' shipment cancellation, then deletes of the header, all details, all shipments and all car
    ''' rental rows. PI_DeleteUriDenLst may arrive filled by the caller. When it is Nothing it is
    ''' built here through PI_clsUri, and because it is ByRef the caller gets the built list back.
    ''' </summary>
    Public Function DeleteOneDenpyo(ByRef PI_clsUri As CLS_D11_Uri _
                                    , ByRef PI_HdStruct As CLS_D06_Jyu.gtypJyuHd _
                                    , ByRef PI_DeleteUriDenLst As List(Of CLS_D11_Uri.gtypUriHd) _
                                    , ByVal PI_MntYmd As String _
                                    , ByVal PI_CanCommit As Boolean _
                                    , ByRef PO_ErrMsg As String _
                                    ) As Integer

        Const THIS_METHOD_NAME As String = "DeleteOneDenpyo"
        Dim intReturn As Integer = C_CANNOTPROCESS
        Dim intWork As Integer
        Dim fTrnUse As Boolean = False

        Try
            'ｸﾞﾛｰﾊﾞﾙ定数
            PO_ErrMsg = ""
            Dim objCls_D08_Syukka As New CLS_D08_Syukka(gcnnMain)
            Dim objCls_D11_Uri As New CLS_D11_Uri(gcnnMain)

            '受注日が、日付入力上下限チェック
            If Trim(gunyINP_MIN_YMD_JYUHTU) <> "" AndAlso gunyINP_MIN_YMD_JYUHTU > PI_HdStruct.DEN_YMD Then
                ' Same window test as in InsertOneDenpyo, worded for a slip that cannot be
                ' deleted.
                PO_ErrMsg = "指定されたデータは、受発注入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。"
                GoTo EXIT_PROC
            End If
            If Trim(gunyINP_MAX_YMD_JYUHTU) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD_JYUHTU Then
                PO_ErrMsg = "指定されたデータは、受発注入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD_JYUHTU, FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。"
                GoTo EXIT_PROC
            End If


            'トランザクション開始
            If PI_CanCommit Then
                If m_Com01.BeginTrans <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo EXIT_PROC
                End If
                fTrnUse = True
            End If

            'D01_MIT_HD（見積伝票ヘッダ）をロックする
            '         (ロックできなければ、他端末で登録中)
            If PI_HdStruct.MDATA_NO <> 0 Then
                intWork = Lock_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER_Mit)
                Select Case intWork
                    Case FKDef.cintDaTaNashi, FKDef.cintDaTaKousin
                        intReturn = intWork
                        GoTo EXIT_PROC
                    Case FKDef.cintDaTaAri

                    Case Else
                        GoTo EXIT_PROC
                End Select
                '2021/04/06 他に受注データを残している場合を残す
                Dim nZan As FKDef.genmJyuRelayFl = FKDef.genmJyuRelayFl.Nasi
                ' The estimate keeps relay flag Ari only while other orders still refer to it. For
                ' example, if three orders use one estimate and this one is being deleted,
                ' OtherRelayCnt_as_MDATA_NO is 2 and the flag stays Ari. With a count of 0, the
                ' flag is reset to Nasi.
                If PI_HdStruct.OtherRelayCnt_as_MDATA_NO > 0 Then
                    '他に受注データを残している場合を残す
                    nZan = FKDef.genmJyuRelayFl.Ari
                End If
                intWork = Update_D01_MIT_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.MDATA_NO _
                                            , nZan _
                                            , PI_MntYmd _
                                            , PO_ErrMsg)
                If intWork <> 0 Then
                    GoTo EXIT_PROC
                End If
            End If

            'データをロックする
            intWork = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' The order header is locked after the estimate header. Stale or missing data returns
            ' its own status, as in the other methods.
            Select Case intWork
                Case FKDef.cintDaTaNashi, FKDef.cintDaTaKousin
                    intReturn = intWork
                    GoTo EXIT_PROC
                Case FKDef.cintDaTaAri

                Case Else
                    GoTo EXIT_PROC
            End Select

            '履歴作成
            If gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ' History with log kind Delete is written before any delete, while the header and
                ' detail rows keyed by these arguments still exist.
                intWork = Insert_DR06_JYU_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, FKDef.genmLogKbn.Delete _
                                                       , PI_MntYmd _
                                                       , PO_ErrMsg)
                If intWork <> 0 Then
                    GoTo EXIT_PROC
                End If
                intWork = Insert_DR07_JYU_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.JDATA_NO, FKDef.genmLogKbn.Delete _
                                                       , PI_MntYmd _
                                                       , PO_ErrMsg)
                If intWork <> 0 Then
                    GoTo EXIT_PROC
                End If
            End If

            ' A list supplied by the caller is used as it is; only a Nothing list triggers the
            ' query for all sales slips of this order.
            If PI_DeleteUriDenLst Is Nothing Then
                PI_DeleteUriDenLst = New List(Of CLS_D11_Uri.gtypUriHd)
                With PI_clsUri.m_Joken
                    .Initialize()
                    .JDataNo_Fr = PI_HdStruct.JDATA_NO
                    .JDataNo_To = PI_HdStruct.JDATA_NO
                End With
                ' Both cintAplOk and cintAplWarning count as a usable list. Any other result stops
                ' the deletion, with the lower-level message prefixed.
                intWork = PI_clsUri.GetDenpyoLst(PI_DeleteUriDenLst, PO_ErrMsg, False)
                Select Case intWork
                    Case FKDef.cintAplOk, FKDef.cintAplWarning
                    Case Else
                        PO_ErrMsg = "削除対象の売上データ取得に失敗しました" & vbNewLine & vbNewLine & PO_ErrMsg
                        GoTo EXIT_PROC
                End Select
            End If

            ' Cancels shipments in mode Torikesi and passes the sales list. This runs while the
            ' shipment and detail rows still exist; they are deleted further down.
            intWork = objCls_D08_Syukka.SyukkaTorikesiProc(PI_HdStruct _
                                                           , CLDeclsProcess.enmTorikesi.Torikesi _
                                                           , PI_DeleteUriDenLst _
                                                           , True _
                                                           , PI_MntYmd _
                                                           , False _
                                                           , PO_ErrMsg _
                                                           )

            '削除失敗
            If intWork <> 0 Then
                GoTo EXIT_PROC
            End If

            '受注ヘッダーDEL
            '------------------------------------------
            intWork = Delete_D06_JYU_HD(PI_HdStruct.KAISYA_CD _
                                        , PI_HdStruct.JDATA_NO _
                                        , PO_ErrMsg _
                                    )
            '削除失敗
            If intWork <> FKDef.cintAplOk Then
                GoTo EXIT_PROC
            End If


            '受注明細DEL
            '------------------------------------------
            intWork = Delete_D07_JYU_BD(PI_HdStruct.KAISYA_CD _
                                      , PI_HdStruct.JDATA_NO _
                                      , PO_ErrMsg _
                                      , -1 _
                                      , -1 _
                                      )
            '削除失敗
            If intWork <> FKDef.cintAplOk Then
                GoTo EXIT_PROC
            End If

            ' By this point the header is gone, and so are all details, deleted by passing -1 in
            ' both trailing arguments of Delete_D07_JYU_BD. Shipments and car rental rows follow,
            ' removed by order data number alone, so every row of the slip goes regardless of
            ' detail sequence.
            intWork = objCls_D08_Syukka.Delete_D08_SYUKKA_All(PI_HdStruct.KAISYA_CD _
                                    , PI_HdStruct.JDATA_NO _
                                    , PO_ErrMsg _
                                    )
            '削除失敗
            If intWork <> FKDef.cintAplOk Then
                GoTo EXIT_PROC
            End If
            intWork = Delete_D17_CAR_RENT_All(PI_HdStruct.KAISYA_CD _
                                    , PI_HdStruct.JDATA_NO _
                                    , PO_ErrMsg _
                                    )
            '削除失敗
            If intWork <> FKDef.cintAplOk Then
                GoTo EXIT_PROC
            End If

            'コミット
            If PI_CanCommit Then
                m_Com01.Commit()
                fTrnUse = False
            End If


            intReturn = FKDef.cintAplOk
            GoTo EXIT_PROC
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                          & vbNewLine & vbNewLine _
                          & sf.GetMethod.ReflectedType.ToString & vbNewLine _
                          & sf.GetMethod.Name

            GoTo EXIT_PROC
        Finally
            If PI_CanCommit Then
                '終了処理でロールバックする
                '（ネストしたトランザクションは単純にロールバックされる（入れ子１個分戻る）
                If fTrnUse Then
                    m_Com01.RollBack()
                    fTrnUse = False
                End If
            End If
        End Try

EXIT_PROC:
        DeleteOneDenpyo = intReturn
    End Function

    ''' <summary>
    ''' Takes an update lock on one estimate header row and, when PI_OldCnter is given, checks that
    ''' CNTER still equals the value the caller read. It returns cintAplOk when the row is locked
    ''' and unchanged, cintDaTaKousin when the counter differs, and cintDaTaNashi when the adapter
    ''' reports Inv. A lock conflict or any other outcome returns C_CANNOTPROCESS. PO_ErrMsg is set
    ''' in every failure case.
    ''' </summary>
    Private Function Lock_D01_MIT_HD(ByVal PI_KaisyaCd As String _
                                   , ByVal PI_MDataNo As Integer _
                                   , ByRef PO_ErrMsg As String _
                                   , Optional ByVal PI_OldCnter As Integer = -1 _
                                   ) As Integer

        Const THIS_METHOD_NAME As String = "Lock_D01_MIT_HD"
        Dim intReturn As Integer = C_CANNOTPROCESS
        Dim com01Result As Com01Def.Com01Err
        Dim strSQL As String
        Dim ds_W As DataSet = Nothing

        Try

            PO_ErrMsg = ""
            strSQL = ""

            ' UPDLOCK is a SQL Server table hint that holds an update lock on the row it reads
            ' until the enclosing transaction ends. Another session trying to lock the same
            ' estimate waits or is refused until this one commits or rolls back.
            strSQL = strSQL & "SELECT CNTER FROM D01_MIT_HD WITH (UPDLOCK) "
            strSQL = strSQL & "WHERE "
            ' MDATA_NO is an Integer and goes in as a number. KAISYA_CD is quoted, with any
            ' embedded single quotes doubled so the literal stays intact.
            strSQL = strSQL & " MDATA_NO = " & PI_MDataNo & " AND "
            strSQL = strSQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ds_W = New DataSet
            ' ExecuteAdapter fills ds_W and reports the outcome as a Com01Err, which the Select
            ' below maps to this method's status.
            com01Result = m_Com01.ExecuteAdapter(strSQL, ds_W, "")

            Select Case com01Result

                ' A lock conflict keeps the default C_CANNOTPROCESS, so callers see a general
                ' failure with this message rather than a stale-data status.
                Case Com01Def.Com01Err.LockErr
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" _
                                & vbNewLine & "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                    GoTo EXIT_PROC
                Case Com01Def.Com01Err.Ok


                    ' A PI_OldCnter of -1, the default, skips the counter check. Rows(0) is read
                    ' directly, so this branch relies on Ok coming with a row; an empty table
                    ' would throw and end in the Catch. For example, if the caller read CNTER 5
                    ' and the row now holds 6, the result is cintDaTaKousin.
                    If PI_OldCnter <> -1 AndAlso PI_OldCnter <> CInt(ds_W.Tables(0).Rows(0).Item("CNTER")) Then
                        intReturn = FKDef.cintDaTaKousin
                        PO_ErrMsg = "対象の見積データに対して他端末もしくは自端末から更新処理が行われています。" _
                                    & vbNewLine & "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                        GoTo EXIT_PROC
                    End If

                ' Inv is reported as missing data, matching the message about an estimate deleted
                ' since the caller read it.
                Case Com01Def.Com01Err.Inv
                    intReturn = FKDef.cintDaTaNashi
                    PO_ErrMsg = "対象の見積データは他端末もしくは自端末により削除されています。" _
                                & vbNewLine & "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                    GoTo EXIT_PROC

                Case Else
                    PO_ErrMsg = "対象の見積データのロックに失敗しました。" _
                                & vbNewLine & "(見積データヘッダ　データNo[" & PI_MDataNo & "])"
                    GoTo EXIT_PROC

            End Select

            ' Reached only through the Ok branch, when the counter is unchanged or the check was
            ' skipped.
            intReturn = FKDef.cintAplOk
            GoTo EXIT_PROC
        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message _
                          & vbNewLine & vbNewLine _
                          & sf.GetMethod.ReflectedType.ToString & vbNewLine _
                          & sf.GetMethod.Name

            GoTo EXIT_PROC

        Finally
            'データセットを開放する
            Try
                ' Disposal errors are swallowed, so cleanup never replaces the status or message
                ' already set.
                If ds_W Is Nothing = False Then ds_W.Dispose()
                ds_W = Nothing
            Catch ex As Exception

            End Try
        End Try

EXIT_PROC:
        Lock_D01_MIT_HD = intReturn
    End Function

End Class
