' Deletes one sales slip together with its detail lines and the linked payment, billing,
' warehouse-item, remaining-balance and collection-plan rows, in several variants that follow one
' pattern. Each variant optionally opens a transaction, locks the customer master and the slip
' header, writes delete logs when the history setting is on, deletes the rows in a fixed order and
' then commits. Every step returns an integer status, and any non-zero status jumps to the Err1
' label. The Finally block rolls back a transaction the method itself opened, and the function
' keeps its starting value of -255 unless a lock or list step hands back -150 or -100. When
' PI_CanCommit is False, no transaction is begun, committed or rolled back here. DeleteOneDenpyo
' and DeleteOneDenpyo_IkkatuZei refuse each other's slips by testing DEN_NO against 999999999, and
' DeleteOneDenpyo_Kessan runs without any locks or checks.
Option Strict On
Option Explicit On

Imports GrapeCity.Win.Input
Imports System.Data.SqlClient
Partial Public Class CLS_D11_Uri

    ''' <summary> 
    ''' 売上伝票の削除を行う
    ''' </summary> 
    ''' <param name="PI_HdStruct"></param> 
    ''' <param name="PI_MntYmd"></param> 
    ''' <param name="PI_CanCommit"></param> 
    ''' <param name="PO_ErrMsg"></param> 
    ''' <param name="PI_AutoUpdate_JyuSyukkaFl">【True】の時、受入済区分を0:未にする(default)</param> 
    ''' <param name="PI_JyuLock">【True】の時、関連する受入情報をロックする(default)</param> 
    ''' <returns>0（成功):成功／0以外（失敗）</returns> 
    ''' <remarks></remarks> 
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypUriHd, _
                                    ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String, _
                                    Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True, _
                                    Optional ByVal PI_JyuLock As Boolean = True) As Integer

        ' The function starts at -255, so every failure path that sets no specific code reports
        ' -255. Only the final success step replaces it with Com01Def.C_OK, and only lock or list
        ' results of -150 or -100 overwrite it earlier. For example, a customer lock that returns
        ' -150 makes the function return -150, while one that returns -1 leaves -255.
        DeleteOneDenpyo = -255
        Dim iRtn As Integer
        ' This flag is True only between a successful BeginTrans and the Commit. The Finally block
        ' reads it to decide whether to roll back, so it must be cleared right after Commit.
        Dim blnTransStart As Boolean = False
        ' MakeJyuUpdList fills this list with the receiving headers tied to this slip. Each entry
        ' supplies the JDATA_NO and CNTER used to lock and update one receiving header.
        Dim JyuList As New System.Collections.Generic.List(Of typJyuUpd)

        ' This variable holds the current detail line during the shipment loop further down.
        Dim stBd As New gtypUriBd
        Try
            PO_ErrMsg = ""

            ' The message identifies a DEN_NO of 999999999 as the lump-sum consumption tax slip,
            ' which has to go through DeleteOneDenpyo_IkkatuZei. That method applies the opposite
            ' test, so each slip is accepted by exactly one of the two.
            If PI_HdStruct.DEN_NO = 999999999 Then
                PO_ErrMsg = "請求時一括消費税伝票の削除処理をこの関数で行うことはできません。" & vbNewLine & _
                            "DeleteOneDenpyo_IkkatuZei関数の方を利用してください。" & vbNewLine & _
                            "（PI_HdStruct.DATA_NO = " & PI_HdStruct.DATA_NO & "、" & "PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbNewLine & _
                            vbNewLine & "<CLS_D11_Uri.DeleteOneDenpyo関数>"
                ' The method returns -255 here without touching the database, because no
                ' transaction has been started yet.
                GoTo Err1
            End If

            '==============================================================================
            '  参考：gunyINP_MIN_YMD,gunyINP_MAX_YMDは長期未来伝票用　
            '==============================================================================
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                ' The limits are compared with DEN_YMD as strings, so the check follows date order
                ' only when both values use the same fixed-width year-month-day layout. A blank
                ' limit switches off its side of the range. A slip dated before the minimum or
                ' after the maximum cannot be deleted.
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "指定されたデータは、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")未満のため、削除できません。"
                    GoTo Err1
                End If
            End If

            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "指定されたデータは、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")超のため、削除できません。"
                    GoTo Err1
                End If
            End If

            ' The receiving list is built before any transaction starts. A -100 from
            ' MakeJyuUpdList is returned unchanged, and any other non-zero result gives -255. With
            ' PI_JyuLock False the list stays empty, and the lock loop below is skipped as well.
            If PI_JyuLock = True Then
                iRtn = MakeJyuUpdList(enmKouSiji.Del, PI_HdStruct, JyuList, PO_ErrMsg)
                If iRtn <> 0 Then
                    If iRtn = -100 Then
                        DeleteOneDenpyo = -100
                    End If
                    GoTo Err1
                End If
            End If

            ''トランザクション開始
            If PI_CanCommit Then
                ' BeginTrans is called only when this method owns the transaction. With
                ' PI_CanCommit False, the method neither commits nor rolls back, and the caller
                ' decides the fate of every write below.
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo Err1
                End If
                blnTransStart = True
            End If

            ''受入データのロック
            If PI_JyuLock = True Then
                ' Each receiving header is locked with its own CNTER and then updated before the
                ' loop moves to the next one. A -150 or -100 from a lock goes back to the caller,
                ' and any other failure gives -255. An empty list skips the loop.
                For i1 As Integer = 0 To JyuList.Count - 1
                    With JyuList(i1)
                        iRtn = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, .JDATA_NO, PO_ErrMsg, .CNTER)


                        If (iRtn = -150) Or (iRtn = -100) Then
                            DeleteOneDenpyo = iRtn
                            GoTo Err1
                        ElseIf iRtn <> 0 Then
                            GoTo Err1
                        End If
                    End With

                    ' Update_D06_JYU_HD runs only after the lock on the same JDATA_NO has
                    ' succeeded.
                    With JyuList(i1)
                        ''受入データの更新
                        iRtn = Update_D06_JYU_HD(PI_HdStruct.KAISYA_CD, .JDATA_NO, PO_ErrMsg)
                        If iRtn <> 0 Then
                            GoTo Err1
                        End If
                    End With
                Next
            End If

            ''得意先のロック
            If PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                ' When KEIJO_FL is Sumi, the lock call also receives SIME_YMD; otherwise it
                ' receives a blank string in that position. Both branches lock the customer by
                ' TOKSK_CD and check M32_CNTER.
                iRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.M32_CNTER, PI_HdStruct.SIME_YMD)
            Else
                iRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.M32_CNTER, "")
            End If
            ' The values -150 and -100 from the customer lock are passed back unchanged, so the
            ' caller can tell them apart from the generic -255.
            If (iRtn = -150) Or (iRtn = -100) Then
                DeleteOneDenpyo = iRtn
                GoTo Err1
            ElseIf iRtn <> 0 Then
                GoTo Err1
            End If
            ' The customer master is updated only when KESSAN_SETL_YMD is blank. The update is
            ' keyed by SEQSK_CD, while the lock above used TOKSK_CD.
            If PI_HdStruct.KESSAN_SETL_YMD.Trim = "" Then
                ''得意先マスタの更新
                iRtn = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, _
                                                   PI_HdStruct.SIME_YMD, PI_MntYmd, _
                                                   PO_ErrMsg)
                If iRtn <> 0 Then
                    GoTo Err1
                End If
            End If

            ' The slip header is locked with the CNTER held in PI_HdStruct, after the customer
            ' lock and master update. Every variant in this file that takes locks uses the same
            ' order: customer first, slip header second.
            iRtn = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, _
                                   PI_HdStruct.DATA_NO, _
                                   PO_ErrMsg, _
                                   PI_HdStruct.CNTER, _
                                   False)
            If (iRtn = -150) Or (iRtn = -100) Then
                DeleteOneDenpyo = iRtn
                GoTo Err1
            ElseIf iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上伝票変更ログの出力
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ' Both log inserts run before any delete, keyed by the same KAISYA_CD and DATA_NO.
                ' They run only when FK01.gunyRIREKI_KBN is Yes, and a failure in either one stops
                ' the deletion with -255.
                iRtn = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, _
                                              PI_HdStruct.DATA_NO, _
                                              FKDef.genmLogKbn.Delete, _
                                              PI_MntYmd, _
                                              PO_ErrMsg)
                If iRtn <> 0 Then
                    GoTo Err1
                End If
                ' The detail-side log uses the same Delete log kind and maintenance date as the
                ' header log.
                iRtn = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, _
                                                  PI_HdStruct.DATA_NO, _
                                                  FKDef.genmLogKbn.Delete, _
                                                  PI_MntYmd, _
                                                  PO_ErrMsg)
                If iRtn <> 0 Then
                    GoTo Err1
                End If
            End If

            ''受入情報の画面表示保留中の出荷明細を、出荷済区分を"未"に変更する
            If PI_AutoUpdate_JyuSyukkaFl = True Then
                ' This loop handles only detail lines whose JMEI_SEQ is above zero and whose
                ' HIN_SYU_BNR is 0, Seibi, Messon, Rent_Ikkatu or Rent_HigimeIkkatu. For each such
                ' line, the shipment row is deleted by SYUKKA_DATA_NO, the receiving detail is set
                ' to Mi, and the receiving header flag is updated, in that order. An empty Bd
                ' collection skips the loop.
                For iHyoji As Integer = 0 To PI_HdStruct.Bd.Count - 1
                    stBd = PI_HdStruct.Bd(iHyoji)

                    If stBd.JMEI_SEQ > 0 Then
                        ' For example, a line with JMEI_SEQ 3 and HIN_SYU_BNR 0 qualifies. A line
                        ' with JMEI_SEQ 0 is skipped whatever its category, and so is a line of
                        ' any category not in this list.
                        If stBd.HIN_SYU_BNR = 0 OrElse stBd.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Seibi OrElse stBd.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Messon OrElse stBd.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Ikkatu OrElse stBd.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_HigimeIkkatu Then
                            ''出荷データの削除
                            iRtn = m_clsSyukka.Delete_D08_SYUKKA_by_SyukkaDataNo(PI_HdStruct.KAISYA_CD, _
                                                                                 PI_HdStruct.Bd(iHyoji).SYUKKA_DATA_NO, _
                                                                                 PO_ErrMsg)
                            If iRtn <> 0 Then
                                GoTo Err1
                            End If

                            ' The shipped flag is forced to Mi for the receiving detail identified
                            ' by the line's JDATA_NO and JMEI_SEQ.
                            Dim mSyukkaFl As FKDef.genmSyukkaFl = FKDef.genmSyukkaFl.Mi

                            ''受入明細の更新
                            iRtn = Update_D07_JYU_BD(PI_HdStruct.KAISYA_CD, _
                                                     PI_HdStruct.Bd(iHyoji).JDATA_NO, _
                                                     PI_HdStruct.Bd(iHyoji).JMEI_SEQ, _
                                                     mSyukkaFl, _
                                                     PI_MntYmd, _
                                                     PO_ErrMsg)
                            If iRtn <> 0 Then
                                GoTo Err1
                            End If

                            ''受入ヘッダの更新
                            iRtn = Update_D06_JYU_HD_SyukkaAllFl(PI_HdStruct.KAISYA_CD, _
                                                                 stBd.JDATA_NO, _
                                                                 PI_MntYmd, _
                                                                 PO_ErrMsg)
                            ' The receiving header update just above runs once for each qualifying
                            ' line. A receiving header shared by several lines of this slip is
                            ' therefore updated several times, each time after one of its details
                            ' has changed.
                            If iRtn <> 0 Then
                                GoTo Err1
                            End If
                        End If
                    End If
                Next
            End If

            ''売上伝票ヘッダの削除
            iRtn = Delete_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            ' The header delete just above starts a fixed sequence: header, details, payment
            ' links, billing links, warehouse-item links, remaining-balance rows, the unit price
            ' update and then collection plans. Any failure stops the sequence, and when this
            ' method owns the transaction, Finally rolls back the deletes already made.
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上伝票明細の削除
            iRtn = Delete_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1, -1)
            ' The two -1 arguments are passed the same way by every variant in this file when it
            ' deletes the details.
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上入金関連テーブルの削除
            iRtn = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            ' Here the payment-link delete receives False. DeleteOneDenpyo_IkkatuZei passes True
            ' to both Delete_R11_URINYUKN and Delete_R12_SEIQ.
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上請求関連テーブルの削除
            iRtn = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''倉庫品目関連テーブルの削除
            iRtn = Delete_R31_SOUKO_HIN_UriStart(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上残明細削除（月次の締め処理で削除されるべきものの残骸クリーンアップ）
            iRtn = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, _
                                   PI_HdStruct.DATA_NO, _
                                   PO_ErrMsg, _
                                   -1)
            ' The trailing -1 is passed the same way by every variant that calls
            ' Delete_D16_URI_KESI.
            If iRtn <> 0 Then
                GoTo Err1
            End If

            '単品価格マスタの倉庫現在処理を行う
            iRtn = FK01_Update_M57_TANPIN_SoukoNow("", "", PO_ErrMsg, "売上", PI_HdStruct.DATA_NO)
            ' FK01_Update_M57_TANPIN_SoukoNow receives two blank strings, the fixed text 売上 and
            ' the slip's DATA_NO, but no company code. Only DeleteOneDenpyo and
            ' DeleteOneDenpyo_Kensyu make this call.
            If iRtn <> 0 Then
                GoTo Err1
            End If

            '売上入金予定関連
            iRtn = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, _
                                           PI_HdStruct.DATA_NO, _
                                           PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            '現場チェック(JIS)
            If PI_HdStruct.GENBA_CD.Trim <> "" Then
                ' The site check runs after every delete and is skipped when GENBA_CD is blank. A
                ' missing or disabled site therefore fails the whole call. The deletes above are
                ' then undone by Finally, or left to the caller when PI_CanCommit is False.
                iRtn = FK02_Search_Genba(PI_HdStruct.TOKSK_CD, _
                                         PI_HdStruct.GENBA_CD, _
                                         False, _
                                         FK02Siyokbn.SiyoAll)
                If iRtn <> 0 Then
                    ' A return of 15 gets the already-deleted message, and any other non-zero
                    ' return gets the lookup-failure message. Both paths end with -255.
                    If iRtn = 15 Then
                        PO_ErrMsg = "現場が既に削除されています。" & _
                                    "得意先コード[" & PI_HdStruct.TOKSK_CD & "]" & _
                                    "、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                    Else
                        PO_ErrMsg = "現場マスタの存在チェックに失敗しました。" & _
                                    "得意先コード[" & PI_HdStruct.TOKSK_CD & "]" & _
                                    "、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                    End If
                    GoTo Err1
                ElseIf gusrFK02_Genba.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                    '使用区分が「しない」の場合
                    PO_ErrMsg = "現場の使用区分が「使用する」ではないため、売上伝票を変更（削除）できません。" & _
                                "得意先コード[" & PI_HdStruct.TOKSK_CD & "]" & _
                                "、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                    ' After a successful lookup, any SIYO_KBN in gusrFK02_Genba other than SiyoOn
                    ' refuses the deletion with -255.
                    GoTo Err1
                End If
            End If

            If PI_CanCommit Then
                ' Commit is the last write. Clearing blnTransStart immediately afterwards keeps
                ' Finally from rolling back a committed transaction.
                m_Com01.Commit()
                blnTransStart = False
            End If

            ' This is the only place where C_OK is set. Every earlier exit keeps -255, -150 or
            ' -100.
            DeleteOneDenpyo = Com01Def.C_OK

            ' Exit Try skips the Err1 label and Catch but still runs Finally, where blnTransStart
            ' is already False on this path.
            Exit Try

' Err1 sits inside the Try block, so a GoTo lands here and leaves the block normally. Catch is
' skipped and PO_ErrMsg keeps whatever the failing step wrote, while Finally still runs.
Err1:
        Catch ex As Exception
            ' Only thrown exceptions reach this block. GetFrame(0) of a new StackTrace is the
            ' current frame, so the message is built from the exception text followed by this
            ' class and method name. The return value stays at whatever it held when the exception
            ' was thrown.
            Dim st As System.Diagnostics.StackFrame
            st = New System.Diagnostics.StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetMethod.Name()
        Finally
            ' The rollback happens only if this method began the transaction and did not commit,
            ' which covers both GoTo Err1 exits and exceptions. With PI_CanCommit False, nothing
            ' is undone here.
            If PI_CanCommit Then
                If blnTransStart Then
                    m_Com01.RollBack()
                    blnTransStart = False
                End If
            End If
        End Try
    End Function

    ''' <summary> 
    ''' 売上伝票の削除を行う（決算期処理から呼ばれる）
    ''' </summary> 
    ''' <param name="PI_KaisyaCd"></param> 
    ''' <param name="PI_DataNo"></param> 
    ''' <param name="PI_MntYmd"></param> 
    ''' <param name="PO_ErrMsg"></param> 
    ''' <returns>0（成功):成功／0以外（失敗）</returns> 
    ''' <remarks></remarks> 
    Public Function DeleteOneDenpyo_Kessan(ByVal PI_KaisyaCd As String, _
                                           ByVal PI_DataNo As Integer, _
                                           ByVal PI_MntYmd As String, _
                                           ByRef PO_ErrMsg As String) As Integer

        ' This variant deletes a slip by company code and DATA_NO alone. It has no transaction
        ' handling, no locks, no date or site checks and no DEN_NO test, and it has no Finally
        ' block, so nothing is committed or rolled back here. It writes the delete logs when the
        ' history setting is on, then removes only the header, the details and the payment links.
        ' Billing, warehouse-item, remaining-balance and collection-plan rows are not touched.
        DeleteOneDenpyo_Kessan = -255

        Try
            ''
            '' 履歴区分=「出力しない」の場合はログを出力しない。
            ''
            PO_ErrMsg = ""
            ' Each step is tested inline. Any non-zero result jumps to Err1, and the function
            ' returns -255 with the message the failing step wrote, because no code here passes
            ' -150 or -100 through.
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ''売上伝票変更ログの出力
                If Insert_DR11_URI_HD_LOG(PI_KaisyaCd, _
                                          PI_DataNo, _
                                          FKDef.genmLogKbn.Delete, _
                                          PI_MntYmd, _
                                          PO_ErrMsg) <> 0 Then
                    GoTo Err1
                End If
                If Insert_DR12_URI_BD_LOG_All(PI_KaisyaCd, _
                                                  PI_DataNo, _
                                                  FKDef.genmLogKbn.Delete, _
                                                  PI_MntYmd, _
                                                  PO_ErrMsg) <> 0 Then
                    GoTo Err1
                End If
            End If

            ''売上伝票ヘッダの削除
            If Delete_D11_URI_HD(PI_KaisyaCd, PI_DataNo, PO_ErrMsg) <> 0 Then
                GoTo Err1
            End If

            ''売上伝票明細の削除
            If Delete_D12_URI_BD(PI_KaisyaCd, PI_DataNo, PO_ErrMsg, -1, -1) <> 0 Then
                GoTo Err1
            End If

            ''売上入金関連テーブルの削除（承諾処理時は削除）
            If Delete_R11_URINYUKN(PI_KaisyaCd, PI_DataNo, False, PO_ErrMsg) <> 0 Then
                GoTo Err1
            End If

            ' The function reaches C_OK only after all five steps have succeeded, or after three
            ' of them when the logs are switched off.
            DeleteOneDenpyo_Kessan = Com01Def.C_OK

            '' 最後まで来れば正常終了
            Exit Try
' Any deletes made before a failure stay in place as far as this method is concerned. Undoing them
' depends on the caller's transaction.
Err1:
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame
            st = New System.Diagnostics.StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetMethod.Name()
        End Try

    End Function


    ''' <summary> 
    ''' 売上一括消費税伝票の削除を行う
    ''' </summary> 
    ''' <param name="PI_HdStruct"></param> 
    ''' <param name="PI_MntYmd"></param> 
    ''' <param name="PI_CanCommit"></param> 
    ''' <param name="PO_ErrMsg"></param> 
    ''' <param name="PI_NeedTokskLock">True:得意先マスタをロックする</param> 
    ''' <returns>0（成功):成功／0以外（失敗）</returns> 
    ''' <remarks></remarks> 
    Public Function DeleteOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypUriHd, _
                                        ByVal PI_MntYmd As String, _
                                        ByVal PI_CanCommit As Boolean, _
                                        ByRef PO_ErrMsg As String, _
                                        Optional ByVal PI_NeedTokskLock As Boolean = True) As Integer

        ' This variant deletes only the lump-sum consumption tax slip, the one with DEN_NO
        ' 999999999. Unlike DeleteOneDenpyo, it has no input-date range check, no receiving or
        ' shipment handling, no warehouse-item or unit price step and no site check. The customer
        ' lock is optional through PI_NeedTokskLock, and the customer master update always runs.
        DeleteOneDenpyo_IkkatuZei = -255
        Dim iRtn As Integer
        Dim blnTransStart As Boolean = False

        Try
            PO_ErrMsg = ""

            ' Any other DEN_NO is refused with -255 before a transaction is started.
            If PI_HdStruct.DEN_NO <> 999999999 Then
                PO_ErrMsg = "通常伝票の削除処理をこの関数で行うことはできません。" & vbNewLine & _
                            "DeleteOneDenpyo関数の方を利用してください。" & vbNewLine & _
                            "（PI_HdStruct.DATA_NO = " & PI_HdStruct.DATA_NO & "、" & "PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbNewLine & _
                            vbNewLine & "<CLS_D11_Uri.DeleteOneDenpyo_IkkatuZei関数>"
                GoTo Err1
            End If

            ''トランザクション開始
            If PI_CanCommit Then
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo Err1
                End If
                blnTransStart = True
            End If

            ''得意先のロック
            If PI_NeedTokskLock Then
                ' With PI_NeedTokskLock False, the customer row is not locked here. When it is
                ' locked, SIME_YMD is passed only when KEIJO_FL is Sumi, as in DeleteOneDenpyo.
                If PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                    iRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.M32_CNTER, PI_HdStruct.SIME_YMD)
                Else
                    iRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.M32_CNTER, "")
                End If

                If (iRtn = -150) Or (iRtn = -100) Then
                    DeleteOneDenpyo_IkkatuZei = iRtn
                    GoTo Err1
                ElseIf iRtn <> 0 Then
                    GoTo Err1
                End If
            End If

            ''得意先マスタの更新
            iRtn = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, _
                                               PI_HdStruct.SIME_YMD, PI_MntYmd, _
                                               PO_ErrMsg)
            ' The customer master update just above does not depend on KESSAN_SETL_YMD. It runs
            ' for every lump-sum slip that gets this far, even when the customer lock was skipped.
            If iRtn <> 0 Then
                GoTo Err1
            End If

            iRtn = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, _
                                   PI_HdStruct.DATA_NO, _
                                   PO_ErrMsg, _
                                   PI_HdStruct.CNTER, _
                                   False)
            ' A -150 or -100 from the slip header lock becomes the return value, and other
            ' failures leave -255.
            If (iRtn = -150) Or (iRtn = -100) Then
                DeleteOneDenpyo_IkkatuZei = iRtn
                GoTo Err1
            ElseIf iRtn <> 0 Then
                GoTo Err1
            End If


            ''売上伝票変更ログの出力
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                iRtn = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, _
                                              PI_HdStruct.DATA_NO, _
                                              FKDef.genmLogKbn.Delete, _
                                              PI_MntYmd, _
                                              PO_ErrMsg)
                If iRtn <> 0 Then
                    GoTo Err1
                End If
                iRtn = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, _
                                                  PI_HdStruct.DATA_NO, _
                                                  FKDef.genmLogKbn.Delete, _
                                                  PI_MntYmd, _
                                                  PO_ErrMsg)
                If iRtn <> 0 Then
                    GoTo Err1
                End If
            End If

            ''売上伝票ヘッダの削除
            iRtn = Delete_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上伝票明細の削除
            iRtn = Delete_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1, -1)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上入金関連テーブルの削除
            iRtn = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            ' Delete_R11_URINYUKN and Delete_R12_SEIQ receive True here, while every other call to
            ' them in this file passes False.
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上請求関連テーブルの削除
            iRtn = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If


            '売上残明細削除（月次の締め処理で削除されるべきものの残骸クリーンアップ）
            iRtn = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, _
                                   PI_HdStruct.DATA_NO, _
                                   PO_ErrMsg, _
                                   -1)
            ' This variant goes straight from the billing links to the remaining-balance rows,
            ' because it has no warehouse-item step.
            If iRtn <> 0 Then
                GoTo Err1
            End If

            '売上入金予定関連
            iRtn = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, _
                                           PI_HdStruct.DATA_NO, _
                                           PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ' The commit and flag reset follow the same pattern as DeleteOneDenpyo, so Finally
            ' rolls back only when a failure came first.
            If PI_CanCommit Then
                m_Com01.Commit()
                blnTransStart = False
            End If

            DeleteOneDenpyo_IkkatuZei = Com01Def.C_OK

            Exit Try

Err1:
        Catch ex As Exception
            Dim st As System.Diagnostics.StackFrame
            st = New System.Diagnostics.StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetMethod.Name()
        Finally
            If PI_CanCommit Then
                If blnTransStart Then
                    m_Com01.RollBack()
                    blnTransStart = False
                End If
            End If
        End Try
    End Function

    ''' <summary> 
    ''' 売上伝票の削除を行う
    ''' </summary> 
    ''' <param name="PI_HdStruct"></param> 
    ''' <param name="PI_MntYmd"></param> 
    ''' <param name="PI_CanCommit"></param> 
    ''' <param name="PO_ErrMsg"></param> 
    ''' <returns>0（成功):成功／0以外（失敗）</returns> 
    ''' <remarks></remarks> 
    Public Function DeleteOneDenpyo_Kensyu(ByRef PI_HdStruct As gtypUriHd, _
                                    ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' This variant deletes a slip without the DEN_NO test, the input-date range check or the
        ' receiving and shipment handling of DeleteOneDenpyo. The customer lock always passes a
        ' blank string in the closing-date position, whatever KEIJO_FL holds. The details are
        ' deleted before the header, the reverse of DeleteOneDenpyo. Otherwise the steps,
        ' including the unit price update and the site check, match DeleteOneDenpyo.
        DeleteOneDenpyo_Kensyu = -255
        Dim iRtn As Integer
        Dim blnTransStart As Boolean = False
        Dim JyuList As New System.Collections.Generic.List(Of typJyuUpd)

        Try
            PO_ErrMsg = ""

            ''トランザクション開始
            If PI_CanCommit Then
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo Err1
                End If
                blnTransStart = True
            End If

            ''得意先のロック
            iRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.M32_CNTER, "")
            ' A -150 or -100 from the customer lock becomes the return value, and other failures
            ' leave -255.
            If (iRtn = -150) Or (iRtn = -100) Then
                DeleteOneDenpyo_Kensyu = iRtn
                GoTo Err1
            ElseIf iRtn <> 0 Then
                GoTo Err1
            End If

            '決算決済が設定されていない場合のみ、得意先マスタを更新する
            If PI_HdStruct.KESSAN_SETL_YMD.Trim = "" Then
                ''得意先マスタの更新
                iRtn = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, _
                                                   PI_HdStruct.SIME_YMD, PI_MntYmd, _
                                                   PO_ErrMsg)
                If iRtn <> 0 Then
                    GoTo Err1
                End If
            End If

            ' The slip header lock follows the customer lock and master update, in the same order
            ' as the other locking variants.
            iRtn = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, _
                                   PI_HdStruct.DATA_NO, _
                                   PO_ErrMsg, _
                                   PI_HdStruct.CNTER, _
                                   False)
            If (iRtn = -150) Or (iRtn = -100) Then
                DeleteOneDenpyo_Kensyu = iRtn
                GoTo Err1
            ElseIf iRtn <> 0 Then
                GoTo Err1
            End If


            ''売上伝票変更ログの出力
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                iRtn = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, _
                                              PI_HdStruct.DATA_NO, _
                                              FKDef.genmLogKbn.Delete, _
                                              PI_MntYmd, _
                                              PO_ErrMsg)
                If iRtn <> 0 Then
                    GoTo Err1
                End If
                iRtn = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, _
                                                  PI_HdStruct.DATA_NO, _
                                                  FKDef.genmLogKbn.Delete, _
                                                  PI_MntYmd, _
                                                  PO_ErrMsg)
                If iRtn <> 0 Then
                    GoTo Err1
                End If
            End If

            ''売上伝票明細の削除
            iRtn = Delete_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1, -1)
            ' The details are removed here before the header, while DeleteOneDenpyo removes the
            ' header first.
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上伝票ヘッダの削除
            iRtn = Delete_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上入金関連テーブルの削除
            iRtn = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上請求関連テーブルの削除
            iRtn = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''倉庫品目関連テーブルの削除
            iRtn = Delete_R31_SOUKO_HIN_UriStart(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上残明細削除（月次の締め処理で削除されるべきものの残骸クリーンアップ）
            iRtn = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, _
                                   PI_HdStruct.DATA_NO, _
                                   PO_ErrMsg, _
                                   -1)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            '単品価格マスタの倉庫現在処理を行う
            iRtn = FK01_Update_M57_TANPIN_SoukoNow("", "", PO_ErrMsg, "売上", PI_HdStruct.DATA_NO)
            ' This is the same unit price update call as in DeleteOneDenpyo: two blank arguments,
            ' the fixed text 売上 and the slip's DATA_NO.
            If iRtn <> 0 Then
                GoTo Err1
            End If

            '売上入金予定関連
            iRtn = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, _
                                           PI_HdStruct.DATA_NO, _
                                           PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            '現場チェック(JIS)
            If PI_HdStruct.GENBA_CD.Trim <> "" Then
                ' The site check again runs after all deletes, so a refused site undoes the whole
                ' deletion through Finally when this method owns the transaction. A blank GENBA_CD
                ' skips the check.
                iRtn = FK02_Search_Genba(PI_HdStruct.TOKSK_CD, _
                                         PI_HdStruct.GENBA_CD, _
                                         False, _
                                         FK02Siyokbn.SiyoAll)
                If iRtn <> 0 Then
                    If iRtn = 15 Then
                        PO_ErrMsg = "現場が既に削除されています。" & _
                                    "得意先コード[" & PI_HdStruct.TOKSK_CD & "]" & _
                                    "、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                    Else
                        PO_ErrMsg = "現場マスタの存在チェックに失敗しました。" & _
                                    "得意先コード[" & PI_HdStruct.TOKSK_CD & "]" & _
                                    "、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                    End If
                    GoTo Err1
                ElseIf gusrFK02_Genba.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                    '使用区分が「しない」の場合
                    PO_ErrMsg = "現場の使用区分が「使用する」ではないため、売上伝票を変更（削除）できません。" & _
                                "得意先コード[" & PI_HdStruct.TOKSK_CD & "]" & _
                                "、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                    GoTo Err1
                End If
            End If

            ' Clearing blnTransStart right after Commit stops Finally from rolling back the
            ' committed work.
            If PI_CanCommit Then
                m_Com01.Commit()
                blnTransStart = False
            End If

            DeleteOneDenpyo_Kensyu = Com01Def.C_OK

            Exit Try

Err1:
        Catch ex As Exception
            ' Only thrown exceptions reach this block. The message gets the exception text plus
            ' this class and method name, taken from the current stack frame.
            Dim st As System.Diagnostics.StackFrame
            st = New System.Diagnostics.StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetMethod.Name()
        Finally
            ' The rollback happens only when this method began the transaction and reached neither
            ' Commit nor the flag reset.
            If PI_CanCommit Then
                If blnTransStart Then
                    m_Com01.RollBack()
                    blnTransStart = False
                End If
            End If
        End Try
    End Function

    ''' <summary> 
    ''' 売上伝票の削除を行う
    ''' </summary> 
    ''' <param name="PI_HdStruct"></param> 
    ''' <param name="PI_MntYmd"></param> 
    ''' <param name="PI_CanCommit"></param> 
    ''' <param name="PO_ErrMsg"></param> 
    ''' <returns>0（成功):成功／0以外（失敗）</returns> 
    ''' <remarks></remarks> 
    Public Function DeleteOneDenpyo_SeibiUri(ByRef PI_HdStruct As gtypUriHd, _
                                    ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' This variant follows the same steps as DeleteOneDenpyo_Kensyu, including deleting
        ' details before the header. It differs in two ways. The customer lock passes SIME_YMD
        ' when KEIJO_FL is Sumi, and neither the warehouse-item deletion nor the unit price update
        ' is performed. The site check still runs after the deletes.
        DeleteOneDenpyo_SeibiUri = -255
        Dim iRtn As Integer
        Dim blnTransStart As Boolean = False
        Dim JyuList As New System.Collections.Generic.List(Of typJyuUpd)

        Try
            PO_ErrMsg = ""

            ''トランザクション開始
            If PI_CanCommit Then
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo Err1
                End If
                blnTransStart = True
            End If

            ''得意先のロック
            If PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                ' For a slip whose KEIJO_FL is Sumi, the lock also receives SIME_YMD. In the else
                ' branch below, a blank string takes its place.
                iRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.M32_CNTER, PI_HdStruct.SIME_YMD)
            Else
                iRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.M32_CNTER, "")
            End If
            ' A -150 or -100 from the customer lock is returned as is, and any other failure gives
            ' -255.
            If (iRtn = -150) Or (iRtn = -100) Then
                DeleteOneDenpyo_SeibiUri = iRtn
                GoTo Err1
            ElseIf iRtn <> 0 Then
                GoTo Err1
            End If

            '決算決済が設定されていない場合のみ、得意先マスタを更新する
            If PI_HdStruct.KESSAN_SETL_YMD.Trim = "" Then
                ''得意先マスタの更新
                iRtn = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, _
                                                   PI_HdStruct.SIME_YMD, PI_MntYmd, _
                                                   PO_ErrMsg)
                If iRtn <> 0 Then
                    GoTo Err1
                End If
            End If

            ' The slip header is locked after the customer lock and the conditional master update,
            ' using the CNTER held in PI_HdStruct.
            iRtn = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, _
                                   PI_HdStruct.DATA_NO, _
                                   PO_ErrMsg, _
                                   PI_HdStruct.CNTER, _
                                   False)
            If (iRtn = -150) Or (iRtn = -100) Then
                DeleteOneDenpyo_SeibiUri = iRtn
                GoTo Err1
            ElseIf iRtn <> 0 Then
                GoTo Err1
            End If


            ''売上伝票変更ログの出力
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                iRtn = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, _
                                              PI_HdStruct.DATA_NO, _
                                              FKDef.genmLogKbn.Delete, _
                                              PI_MntYmd, _
                                              PO_ErrMsg)
                If iRtn <> 0 Then
                    GoTo Err1
                End If
                iRtn = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, _
                                                  PI_HdStruct.DATA_NO, _
                                                  FKDef.genmLogKbn.Delete, _
                                                  PI_MntYmd, _
                                                  PO_ErrMsg)
                If iRtn <> 0 Then
                    GoTo Err1
                End If
            End If

            ''売上伝票明細の削除
            iRtn = Delete_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1, -1)
            ' The details are deleted before the header here, as in DeleteOneDenpyo_Kensyu.
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上伝票ヘッダの削除
            iRtn = Delete_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上入金関連テーブルの削除
            iRtn = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上請求関連テーブルの削除
            iRtn = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            ''売上残明細削除（月次の締め処理で削除されるべきものの残骸クリーンアップ）
            iRtn = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, _
                                   PI_HdStruct.DATA_NO, _
                                   PO_ErrMsg, _
                                   -1)
            ' The remaining-balance delete follows the billing delete directly, because this
            ' variant has no warehouse-item or unit price step.
            If iRtn <> 0 Then
                GoTo Err1
            End If

            '売上入金予定関連
            iRtn = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, _
                                           PI_HdStruct.DATA_NO, _
                                           PO_ErrMsg)
            If iRtn <> 0 Then
                GoTo Err1
            End If

            '現場チェック(JIS)
            If PI_HdStruct.GENBA_CD.Trim <> "" Then
                ' The site check runs after all deletes and is skipped for a blank GENBA_CD. A
                ' return of 15 and any other failure get different messages, but both end with
                ' -255.
                iRtn = FK02_Search_Genba(PI_HdStruct.TOKSK_CD, _
                                         PI_HdStruct.GENBA_CD, _
                                         False, _
                                         FK02Siyokbn.SiyoAll)
                If iRtn <> 0 Then
                    If iRtn = 15 Then
                        PO_ErrMsg = "現場が既に削除されています。" & _
                                    "得意先コード[" & PI_HdStruct.TOKSK_CD & "]" & _
                                    "、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                    Else
                        PO_ErrMsg = "現場マスタの存在チェックに失敗しました。" & _
                                    "得意先コード[" & PI_HdStruct.TOKSK_CD & "]" & _
                                    "、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                    End If
                    GoTo Err1
                ElseIf gusrFK02_Genba.SIYO_KBN <> FKDef.genmSiyoKbn.SiyoOn Then
                    '使用区分が「しない」の場合
                    PO_ErrMsg = "現場の使用区分が「使用する」ではないため、売上伝票を変更（削除）できません。" & _
                                "得意先コード[" & PI_HdStruct.TOKSK_CD & "]" & _
                                "、現場コード[" & PI_HdStruct.GENBA_CD & "]"
                    GoTo Err1
                End If
            End If

            ' Commit is the last write, and clearing the flag keeps Finally from rolling it back.
            If PI_CanCommit Then
                m_Com01.Commit()
                blnTransStart = False
            End If

            DeleteOneDenpyo_SeibiUri = Com01Def.C_OK

            Exit Try

Err1:
        Catch ex As Exception
            ' Only thrown exceptions reach this block. The return value stays at whatever it held
            ' when the exception was thrown.
            Dim st As System.Diagnostics.StackFrame
            st = New System.Diagnostics.StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        st.GetMethod.ReflectedType.ToString & vbNewLine & _
                        st.GetMethod.Name()
        Finally
            ' The rollback happens only when this method owns an open transaction, which is after
            ' BeginTrans succeeded and before Commit.
            If PI_CanCommit Then
                If blnTransStart Then
                    m_Com01.RollBack()
                    blnTransStart = False
                End If
            End If
        End Try
    End Function

End Class
