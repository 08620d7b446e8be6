Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win

Partial Public Class CLS_D11_Uri


    '==========================================================================================
    '==========================================================================================
    ' 機能：請求データ（１伝票分）の削除
    '
    ' 渡値：PI_CanCommit    ：True  ＝ この関数内でコミットまで行う
    '                       ：False ＝ この関数でコミットは行わない(この関数を呼ぶ親でコミットする)
    '==========================================================================================
    '==========================================================================================
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypUriHd, _
                                    ByVal PI_MntYmd As String, _
                                    ByVal PI_CanCommit As Boolean, _
                                    ByRef PO_ErrMsg As String, _
                                    Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True) As Integer

        ' Starts at -255, the generic failure code; every early Return hands this back unless a
        ' lock result was copied in first, and only the final step sets it to NORMAL.
        Dim wReturn As Integer = -255
        Dim wRtn As Integer
        ' True only while this call owns an open transaction; the Finally block rolls back
        ' whenever it is still True, so any Return between BeginTrans and Commit undoes all work
        ' done so far.
        Dim wOpenTrn As Boolean = False

        ' Filled by MakeJyuUpdList with one entry per distinct order header (JDATA_NO plus its
        ' expected update counter) to be locked and updated below.
        Dim wJyuUpdList As New List(Of typJyuUpd)               ' 更新対象の受注データの一覧
        ' Holds "JDATA_NO,JMEI_SEQ" keys of the order-linked body rows, without duplicates; it is
        ' read only after all deletions, to refresh order-line shipped flags and warehouse stock.
        Dim wBd_JyuNo_JyuSeq_List As New List(Of String)

        Try

            wBd_JyuNo_JyuSeq_List.Clear()
            PO_ErrMsg = ""

            ' 請求時一括消費税伝票の場合は、この関数で処理を行わない。
            If PI_HdStruct.DEN_NO = 999999999 Then
                ' A slip whose DEN_NO is 999999999 is rejected with -255 and told to use
                ' DeleteOneDenpyo_IkkatuZei, which in turn accepts nothing else, so each slip has
                ' exactly one delete path.
                PO_ErrMsg = "請求時一括消費税伝票の削除処理をこの関数で行うことはできません。" & vbCrLf & _
                            "DeleteOneDenpyo_IkkatuZei関数の方を利用してください。" & vbCrLf & _
                            "（PI_HdStruct.DATA_NO = " & PI_HdStruct.DATA_NO & "、" & _
                               "PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf
                PO_ErrMsg = PO_ErrMsg & vbCrLf & "<CLS_D11_Uri.DeleteOneDenpyo関数>"
                Return wReturn
            End If


            '------------------------------------------------------------------------------------------
            '   受注データの更新一覧を作成する
            '------------------------------------------------------------------------------------------
            wRtn = MakeJyuUpdList(enmKouSiji.Del, PI_HdStruct, wJyuUpdList, PO_ErrMsg)
            ' Called with Del mode, so every body row is examined. Only a lock error keeps its own
            ' code; any other failure returns -255 with the message MakeJyuUpdList left in
            ' PO_ErrMsg. No transaction is open yet, so nothing needs undoing.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                If wRtn = CST_FUNCTIONRTN_LOCKERR Then
                    wReturn = CST_FUNCTIONRTN_LOCKERR
                End If
                Return wReturn
            End If


            ''------------------------------------------------------------------------------------------
            '' 入力可能年月日の日付範囲（FROM-TO）チェック （売上は未設定）
            ''------------------------------------------------------------------------------------------
            If Trim(FK01.gunyINP_MIN_YMD) <> "" AndAlso FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                ' Reached when the slip date lies before the configured minimum input date; a
                ' blank limit skips its side of the check. Both range checks come before the
                ' transaction starts, so returning here needs no rollback.
                PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                Return wReturn
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                Return wReturn
            End If


            '------------------------------------------------------------------------------------------
            '   コミットモードで呼ばれた場合、ここでトランを開始する。
            '------------------------------------------------------------------------------------------
            If PI_CanCommit = True Then
                ' A transaction is opened only in commit mode and a nonzero result means failure.
                ' In non-commit mode the caller's transaction is used, and the Finally block never
                ' rolls back, so the caller must undo partial work itself on a failure code.
                If m_Com01.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Return wReturn
                End If
                wOpenTrn = True
            End If


            '------------------------------------------------------------------------------------------
            '------------------------------------------------------------------------------------------
            ' 受注データをロックする。
            '------------------------------------------------------------------------------------------
            '------------------------------------------------------------------------------------------
            For wGyoCnt As Integer = 0 To wJyuUpdList.Count - 1
                ' One pass per distinct order header; when the slip has no order links the list is
                ' empty, the loop does not run and the key list stays empty.
                Dim wJyuHd_UpdList As typJyuUpd = wJyuUpdList(wGyoCnt)

                ' 受注Hdをロックする。
                wRtn = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD, _
                                       wJyuHd_UpdList.JDATA_NO, _
                                       PO_ErrMsg, _
                                       wJyuHd_UpdList.CNTER)

                ' 後続チェックの為、受注Bdの値をリストに展開する
                For wIndex As Integer = 0 To PI_HdStruct.Bd.Count - 1
                    ' Rows with JDATA_NO 0 are not linked to an order and are skipped. A row with
                    ' JDATA_NO 120 and JMEI_SEQ 3 gives the key "120,3"; IndexOf keeps each key
                    ' once even though this inner scan repeats for every order header.
                    If PI_HdStruct.Bd(wIndex).JDATA_NO <> 0 Then
                        Dim wKey As String = PI_HdStruct.Bd(wIndex).JDATA_NO & "," & PI_HdStruct.Bd(wIndex).JMEI_SEQ
                        If wBd_JyuNo_JyuSeq_List.IndexOf(wKey) = -1 Then
                            wBd_JyuNo_JyuSeq_List.Add(wKey)
                        End If
                    End If
                Next

                ' The lock result is acted on only after the key scan: a lock error is returned as
                ' is, NORMAL leads to the order-header update, -150 skips the update and goes on
                ' to the next order, and any other result returns -255.
                If wRtn = CST_FUNCTIONRTN_LOCKERR Then
                    wReturn = CST_FUNCTIONRTN_LOCKERR
                    Return wReturn
                ElseIf wRtn = CST_FUNCTIONRTN_NORMAL Then
                    ' The header is updated only after its lock succeeded; a failure returns -255,
                    ' and the Finally block rolls back if this call opened the transaction.
                    wRtn = Update_D06_JYU_HD(PI_HdStruct.KAISYA_CD, _
                                             wJyuUpdList(wGyoCnt).JDATA_NO, _
                                             PO_ErrMsg)
                    If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                        Return wReturn
                    End If
                ElseIf wRtn <> -150 Then
                    Return wReturn
                End If

            Next

            '------------------------------------------------------------------------------------------
            '   取先マスタをロックする       ※月締済の場合のみロック
            '------------------------------------------------------------------------------------------
            If PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                ' When KEIJO_FL is Sumi the closing date SIME_YMD is passed with the lock,
                ' otherwise an empty string; the expected counter CNTER_Tok comes from the slip
                ' structure.
                wRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.CNTER_Tok, PI_HdStruct.SIME_YMD)
            Else
                wRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, True, PO_ErrMsg, PI_HdStruct.CNTER_Tok, "")
            End If
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                ' Lock error and -150 are handed to the caller unchanged so it can tell them
                ' apart; every other failure collapses to -255.
                If wRtn = CST_FUNCTIONRTN_LOCKERR OrElse wRtn = -150 Then
                    wReturn = wRtn
                End If
                Return wReturn
            End If

            '------------------------------------------------------------------------------------------
            '   売上データをロックする
            '------------------------------------------------------------------------------------------
            wRtn = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' The sales header is locked against the counter CNTER held in the slip structure;
            ' result codes are mapped as for the customer lock.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                If wRtn = CST_FUNCTIONRTN_LOCKERR OrElse wRtn = -150 Then
                    wReturn = wRtn
                End If
                Return wReturn
            End If


            '------------------------------------------------------------------------------------------
            ' LOG登録
            '------------------------------------------------------------------------------------------
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ' Logs are written only when FK01 history is on, and before the deletes below,
                ' while the header and body rows keyed by DATA_NO still exist. Either insert
                ' failing aborts with -255.
                wRtn = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                    Return wReturn
                End If

                wRtn = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                    Return wReturn
                End If
            End If


            '------------------------------------------------------------------------------------------
            '   売上→受注書き戻し
            '------------------------------------------------------------------------------------------
            If PI_AutoUpdate_JyuSyukkaFl Then
                For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                    If PI_HdStruct.Bd(i).JMEI_SEQ > 0 Then
                        With PI_HdStruct.Bd(i)
                            If .SyukkaCnt_Other > 0 AndAlso .DENKU_CD.Trim <> "590" Then
                                Select Case .Hin_SUR_KANRI_KBN
                                    Case FKDef.genmSurKanriKbn.KanriJur
                                        If (.SyukkaJur_Other >= .JyuJur) Then
                                        End If
                                    Case Else
                                        If (.SyukkaInsu_Other >= .JyuInsu) Then
                                        End If
                                End Select
                            End If
                        End With

                    End If

                Next
            End If


            '------------------------------------------------------------------------------------------
            '   締日を書き戻す
            '------------------------------------------------------------------------------------------
            wRtn = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.TOKSK_CD, PI_HdStruct.SIME_YMD, PI_MntYmd, PO_ErrMsg)
            ' Runs whatever KEIJO_FL holds, passing the slip's SIME_YMD and the maintenance date
            ' PI_MntYmd.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If


            '------------------------------------------------------------------------------------------
            '   売上データの削除
            '------------------------------------------------------------------------------------------
            wRtn = Delete_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            ' Header first, then all body rows of the same DATA_NO; a failure of either returns
            ' -255 and leaves the rollback to the Finally block or to the caller.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If
            wRtn = Delete_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If


            '------------------------------------------------------------------------------------------
            '   売掛用データの書き戻し
            '------------------------------------------------------------------------------------------
            wRtn = Delete_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            ' The order shipment rows of this slip are removed only on this ordinary path; the
            ' receivable and invoice deletes that follow get False here, while the batch-tax path
            ' passes True.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If
            wRtn = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If
            wRtn = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If

            '------------------------------------------------------------------------------------------
            '   倉庫品データの削除
            '------------------------------------------------------------------------------------------
            wRtn = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            ' Warehouse item rows keyed by DATA_NO are deleted only on this ordinary path.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If

            '------------------------------------------------------------------------------------------
            '   売上取消しデータの削除
            '------------------------------------------------------------------------------------------
            wRtn = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            ' Cancellation rows are removed with the same DATA_NO key, -1 as the last argument as
            ' for the body delete.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If

            '------------------------------------------------------------------------------------------
            '   回収予定データの削除
            '------------------------------------------------------------------------------------------
            wRtn = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            ' Collection-schedule rows go last among the deletes.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If


            ' D07_JYU_BD 出荷済フラグの更新
            wRtn = clsUriUpdate_D07_JYU_BD_SYUKKA_FL(wBd_JyuNo_JyuSeq_List, PO_ErrMsg)
            ' Runs after all rows of this slip are gone, so the shipped flags are worked out
            ' without them; with no order-linked rows the key list is empty.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If

            ' 倉庫品データ更新
            wRtn = clsUriUpdate_R32_YUKO_SOUKO_HIN(wBd_JyuNo_JyuSeq_List, PO_ErrMsg)
            ' Warehouse stock is refreshed from the same order-line keys and must also follow the
            ' deletes above.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If

            If PI_CanCommit = True Then
                ' Clearing wOpenTrn right after Commit stops the Finally block from rolling back
                ' committed work. In non-commit mode success leaves every change pending in the
                ' caller's transaction.
                m_Com01.Commit()
                wOpenTrn = False
            End If

            ' The only place that sets the success code; every path that skips it returns -255 or
            ' a lock code.
            wReturn = CST_FUNCTIONRTN_NORMAL

        Catch exp As Exception
            ' GetFrame(0) is this method's own frame, so the message ends with this class and
            ' method name; wReturn stays -255 and the Finally block still rolls back an owned
            ' transaction.
            Dim wStackTrace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = exp.Message + vbCrLf + vbCrLf + wStackTrace.GetMethod().ReflectedType.ToString + vbCrLf + wStackTrace.GetMethod().Name
        Finally
            If PI_CanCommit = True Then
                If wOpenTrn = True Then
                    ' Runs on every exit, covering early Returns and exceptions after BeginTrans;
                    ' after a Commit wOpenTrn is already False and nothing happens.
                    m_Com01.RollBack()
                    wOpenTrn = False
                End If
            End If
        End Try


        ' Gives back NORMAL, a lock code, -150 or -255; PO_ErrMsg holds the reason on failure.
        Return wReturn

    End Function


    '==========================================================================================
    '==========================================================================================
    ' 機能：一括消費税請求データ（１伝票分）の削除
    '
    ' 渡値：PI_CanCommit ＝  True：この関数内でコミットまで行う ／ False：この関数でコミットは行わない
    '==========================================================================================
    '==========================================================================================
    Public Function DeleteOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypUriHd, _
                                              ByVal PI_MntYmd As String, _
                                              ByVal PI_CanCommit As Boolean, _
                                              ByRef PO_ErrMsg As String, _
                                              Optional ByVal PI_NeedTokskLock As Boolean = True) As Integer

        ' Same return conventions as DeleteOneDenpyo: -255 on any failure unless a lock result is
        ' copied in, and NORMAL only at the end.
        Dim wReturn As Integer = -255
        Dim wRtn As Integer
        Dim wOpenTrn As Boolean = False

        Try

            PO_ErrMsg = ""

            ' Accepts only DEN_NO 999999999, mirroring the check in DeleteOneDenpyo; any other
            ' slip returns -255 before anything is touched.
            If PI_HdStruct.DEN_NO <> 999999999 Then
                PO_ErrMsg = "通常伝票の削除処理をこの関数で行うことはできません。" & vbCrLf & _
                            "DeleteOneDenpyo関数の方を利用してください。" & vbCrLf & _
                            "（PI_HdStruct.DATA_NO = " & PI_HdStruct.DATA_NO & "、" & _
                            "PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbCrLf
                PO_ErrMsg = PO_ErrMsg & vbCrLf & "<CLS_D11_Uri.DeleteOneDenpyo_IkkatuZei関数>"
                Return wReturn
            End If

            ''------------------------------------------------------------------------------------------
            '' 入力可能年月日の日付範囲（FROM-TO）チェック （売上は未設定）
            ''------------------------------------------------------------------------------------------
            If Trim(FK01.gunyINP_MIN_YMD) <> "" AndAlso FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                ' Same input-date range checks as the ordinary path, run before the transaction so
                ' failing needs no rollback.
                PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                Return wReturn
            End If
            If Trim(FK01.gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                Return wReturn
            End If

            If PI_CanCommit Then
                ' Opened only in commit mode; otherwise the caller's transaction is used and
                ' failures are not rolled back here.
                If m_Com01.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Return wReturn
                End If
                wOpenTrn = True
            End If


            '------------------------------------------------------------------------------------------
            '   取先マスタをロックする       ※月締済の場合のみロック
            '------------------------------------------------------------------------------------------
            If PI_HdStruct.KEIJO_FL = FKDef.genmKeijoFl.Sumi Then
                ' PI_NeedTokskLock is passed as the lock flag where the ordinary path always
                ' passes True; its default of True gives the same call.
                wRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, PI_NeedTokskLock, PO_ErrMsg, PI_HdStruct.CNTER_Tok, PI_HdStruct.SIME_YMD)
            Else
                wRtn = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, PI_NeedTokskLock, PO_ErrMsg, PI_HdStruct.CNTER_Tok, "")
            End If
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                ' Lock error and -150 are passed through; other failures return -255.
                If wRtn = CST_FUNCTIONRTN_LOCKERR OrElse wRtn = -150 Then
                    wReturn = wRtn
                End If
                Return wReturn
            End If

            '------------------------------------------------------------------------------------------
            '   売上データをロックする
            '------------------------------------------------------------------------------------------
            wRtn = Lock_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            ' Sales header lock against the counter CNTER held in the slip structure.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                If wRtn = CST_FUNCTIONRTN_LOCKERR OrElse wRtn = -150 Then
                    wReturn = wRtn
                End If
                Return wReturn
            End If


            '------------------------------------------------------------------------------------------
            ' LOG登録
            '------------------------------------------------------------------------------------------
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then
                ' History rows are written before the deletes, while the rows keyed by DATA_NO
                ' still exist, and only when FK01 history is on.
                wRtn = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                    Return wReturn
                End If

                wRtn = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, FKDef.genmLogKbn.Delete, PI_MntYmd, PO_ErrMsg)
                If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                    Return wReturn
                End If
            End If


            '------------------------------------------------------------------------------------------
            '   締日を書き戻す
            '------------------------------------------------------------------------------------------
            wRtn = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.TOKSK_CD, PI_HdStruct.SIME_YMD, PI_MntYmd, PO_ErrMsg)
            ' The closing date is written back in the same way as on the ordinary path.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If


            '------------------------------------------------------------------------------------------
            '   売上データの削除
            '------------------------------------------------------------------------------------------
            wRtn = Delete_D11_URI_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            ' Header and body rows are deleted with the same calls as the ordinary path.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If
            wRtn = Delete_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If


            '------------------------------------------------------------------------------------------
            '   売掛用データの書き戻し
            '------------------------------------------------------------------------------------------
            wRtn = Delete_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            ' True is passed here where the ordinary path passes False. This path has no
            ' order-header lock, shipment or warehouse deletes and no shipped-flag or stock
            ' refresh, because MakeJyuUpdList is never called and body order links are not
            ' examined.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If
            wRtn = Delete_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If


            '------------------------------------------------------------------------------------------
            '   売上取消しデータの削除
            '------------------------------------------------------------------------------------------
            wRtn = Delete_D16_URI_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            ' Cancellation rows are deleted as on the ordinary path.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If

            '------------------------------------------------------------------------------------------
            '   回収予定データの削除
            '------------------------------------------------------------------------------------------
            wRtn = Delete_R13_KAISYU_YOTEI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            ' Collection-schedule rows are the last delete before commit.
            If wRtn <> CST_FUNCTIONRTN_NORMAL Then
                Return wReturn
            End If


            If PI_CanCommit Then
                ' wOpenTrn is cleared after Commit so the Finally block does not roll back
                ' committed work.
                m_Com01.Commit()
                wOpenTrn = False
            End If

            wReturn = CST_FUNCTIONRTN_NORMAL

        Catch exp As Exception
            Dim wStackTrace As StackFrame = New StackTrace().GetFrame(0)
            ' The message names this class and method; wReturn stays -255 and the Finally block
            ' rolls back an owned transaction.
            PO_ErrMsg = exp.Message + vbCrLf + vbCrLf + wStackTrace.GetMethod().ReflectedType.ToString + vbCrLf + wStackTrace.GetMethod().Name
        Finally
            If PI_CanCommit Then
                If wOpenTrn Then
                    ' Undoes everything since BeginTrans on any early Return or exception in
                    ' commit mode.
                    m_Com01.RollBack()
                    wOpenTrn = False
                End If
            End If
        End Try

        Return wReturn

    End Function


    '==========================================================================================
    '==========================================================================================
    ' 機能：更新対象となる受注データの一覧を作成する
    '==========================================================================================
    '==========================================================================================
    Private Function MakeJyuUpdList(ByVal PI_DenpyoSyori As enmKouSiji, _
                                    ByRef PI_HdStruct As gtypUriHd, _
                                    ByRef PO_JyuUpdList As List(Of typJyuUpd), _
                                    ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 for inconsistent input or exceptions; LOCKERR is set only when one order
        ' shows two different counters.
        Dim wReturn As Integer = -255
        Dim wJyuUpd As typJyuUpd

        Try

            PO_ErrMsg = ""
            ' Cleared first so a list passed in again does not keep entries from an earlier call.
            PO_JyuUpdList.Clear()

            ' ヘッダに紐付く受注データ
            If PI_HdStruct.JDATA_NO <> 0 And Trim(PI_HdStruct.JYU_NO) <> "" Then
                ' A header with both JDATA_NO nonzero and JYU_NO non-blank adds its order first,
                ' with the header's counter CNTER_Jyu, so body rows of the same order are checked
                ' against that counter.
                wJyuUpd.Initialize()
                wJyuUpd.JDATA_NO = PI_HdStruct.JDATA_NO
                wJyuUpd.CNTER = PI_HdStruct.CNTER_Jyu
                PO_JyuUpdList.Add(wJyuUpd)
            ElseIf Not (PI_HdStruct.JDATA_NO = 0 And Trim(PI_HdStruct.JYU_NO) = "") Then
                ' Exactly one of JDATA_NO and JYU_NO set is contradictory and returns -255; both
                ' empty means the header has no order and processing goes on.
                PO_ErrMsg = "売上ヘッダ更新用構造体の設定に矛盾があります。" & vbCrLf & _
                            "（PI_HdStruct.JDATA_NO = " & PI_HdStruct.JDATA_NO & "、" & _
                            "PI_HdStruct.JYU_NO = '" & PI_HdStruct.JYU_NO & "'）" & vbCrLf
                PO_ErrMsg = PO_ErrMsg & vbCrLf & "<CLS_D11_Uri.MakeJyuUpdList関数>"
                Return wReturn
            End If

            ' ボディに紐付く受注データ
            For wIndex As Integer = 0 To PI_HdStruct.Bd.Count - 1
                ' Mode picks the rows: Add takes only rows marked Add, Upd takes rows marked Add,
                ' Upd or Del and skips the rest, and any other mode, such as the Del passed by
                ' DeleteOneDenpyo, takes every row.
                Dim wIsTarget As Boolean = False

                Select Case PI_DenpyoSyori
                    Case enmKouSiji.Add
                        If PI_HdStruct.Bd(wIndex).KousinSiji = enmKouSiji.Add Then
                            wIsTarget = True
                        End If
                    Case enmKouSiji.Upd
                        Select Case PI_HdStruct.Bd(wIndex).KousinSiji
                            Case enmKouSiji.Add, enmKouSiji.Upd, enmKouSiji.Del
                                wIsTarget = True
                        End Select
                    Case Else
                        wIsTarget = True
                End Select

                If wIsTarget Then
                    ' A nonzero JMEI_SEQ means the row points to an order line, so it must carry
                    ' both the order data number and the order number.
                    If PI_HdStruct.Bd(wIndex).JMEI_SEQ <> 0 Then
                        If PI_HdStruct.Bd(wIndex).JDATA_NO <> 0 And Trim(PI_HdStruct.Bd(wIndex).JYU_NO) <> "" Then
                            ' Linear search by JDATA_NO so each order header appears once in the
                            ' list however many rows refer to it.
                            Dim wFindIdx As Integer = -1
                            For wCnt As Integer = 0 To PO_JyuUpdList.Count - 1
                                If PO_JyuUpdList(wCnt).JDATA_NO = PI_HdStruct.Bd(wIndex).JDATA_NO Then
                                    wFindIdx = wCnt
                                    Exit For
                                End If
                            Next

                            ' First sighting of this order adds it with the row's own counter.
                            If wFindIdx = -1 Then
                                wJyuUpd.Initialize()
                                wJyuUpd.JDATA_NO = PI_HdStruct.Bd(wIndex).JDATA_NO
                                wJyuUpd.CNTER = PI_HdStruct.Bd(wIndex).CNTER_Jyu
                                PO_JyuUpdList.Add(wJyuUpd)
                                wFindIdx = PO_JyuUpdList.Count - 1
                            ElseIf PO_JyuUpdList(wFindIdx).CNTER <> PI_HdStruct.Bd(wIndex).CNTER_Jyu Then
                                wReturn = CST_FUNCTIONRTN_LOCKERR
                                PO_ErrMsg = "対象の受注データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf & _
                                            "(受注データヘッダ　データNo[" & PI_HdStruct.Bd(wIndex).JDATA_NO & "])"
                                Return wReturn
                            End If
                        Else
                            ' JMEI_SEQ is set but JDATA_NO is 0 or JYU_NO is blank; the message
                            ' lists all three values and -255 is returned.
                            PO_ErrMsg = "売上ボディ更新用構造体の設定に矛盾があります。" & vbCrLf & _
                                        "（PI_HdStruct.Bd(" & wIndex & ").JDATA_NO = " & PI_HdStruct.Bd(wIndex).JDATA_NO & "、" & vbCrLf & _
                                        "  PI_HdStruct.Bd(" & wIndex & ").JYU_NO = '" & PI_HdStruct.Bd(wIndex).JYU_NO & "、" & vbCrLf & _
                                        "  PI_HdStruct.Bd(" & wIndex & ").JMEI_SEQ = " & PI_HdStruct.Bd(wIndex).JMEI_SEQ & "）" & vbCrLf
                            PO_ErrMsg = PO_ErrMsg & vbCrLf & "<CLS_D11_Uri.MakeJyuUpdList関数>"
                            Return wReturn
                        End If
                    Else
                        ' With JMEI_SEQ 0 the row may have both order fields set or both empty,
                        ' and in neither case is it added to the list; only a half-set pair is
                        ' rejected with -255.
                        If Not (PI_HdStruct.Bd(wIndex).JDATA_NO <> 0 And Trim(PI_HdStruct.Bd(wIndex).JYU_NO) <> "") AndAlso _
                           Not (PI_HdStruct.Bd(wIndex).JDATA_NO = 0 And Trim(PI_HdStruct.Bd(wIndex).JYU_NO) = "") Then
                            PO_ErrMsg = "売上ボディ更新用構造体の設定に矛盾があります。" & vbCrLf & _
                                        "（PI_HdStruct.Bd(" & wIndex & ").JDATA_NO = " & PI_HdStruct.Bd(wIndex).JDATA_NO & "、" & vbCrLf & _
                                        "  PI_HdStruct.Bd(" & wIndex & ").JYU_NO = '" & PI_HdStruct.Bd(wIndex).JYU_NO & "、" & vbCrLf
                            PO_ErrMsg = PO_ErrMsg & vbCrLf & "<CLS_D11_Uri.MakeJyuUpdList関数>"
                            Return wReturn
                        End If
                    End If
                End If
            Next

            ' Reached only when every selected row passed the checks; the list may be empty.
            wReturn = CST_FUNCTIONRTN_NORMAL

        Catch exp As Exception
            ' The message names this method; wReturn stays -255.
            Dim wStackTrace As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = exp.Message + vbCrLf + vbCrLf + wStackTrace.GetMethod().ReflectedType.ToString + vbCrLf + wStackTrace.GetMethod().Name
        End Try

        Return wReturn

    End Function


    '==========================================================================================
    '==========================================================================================
    ' 機能：最終単価の配列に追加（既にあれば単価を更新）する
    '==========================================================================================
    '==========================================================================================
    Private Sub AddToEndTnkArray(ByRef P_EndTnkArray() As typEndTnk, _
                                 ByVal PI_KaisyaCd As String, _
                                 ByVal PI_TokskCd As String, _
                                 ByVal PI_HinCd As String, _
                                 ByVal PI_TankaKbn As String, _
                                 ByVal PI_Tanka As Decimal, _
                                 ByVal PI_Zeirit As Integer)

        ' 0 stands for "not found": the search starts at index 1, so slot 0 of the array is never
        ' matched or filled.
        Dim wIdx As Integer = 0

        ' The item code is trimmed once so both the comparison and any new entry use the trimmed
        ' value.
        PI_HinCd = Trim(PI_HinCd)

        ' Entries match on item code and price category only; company and customer codes are not
        ' compared, and the first match wins.
        For wCnt As Integer = 1 To P_EndTnkArray.Length - 1
            If P_EndTnkArray(wCnt).HIN_CD = PI_HinCd AndAlso P_EndTnkArray(wCnt).TANKA_KBN = PI_TankaKbn Then
                wIdx = wCnt
                Exit For
            End If
        Next

        If wIdx < 1 Then
            ' Appends one slot: for an array of Length 3 (indexes 0 to 2) wIdx becomes 3 and ReDim
            ' Preserve raises the upper bound to 3, giving Length 4 with the old entries kept. Key
            ' fields are set only for such a new entry.
            wIdx = P_EndTnkArray.Length
            ReDim Preserve P_EndTnkArray(wIdx)
            With P_EndTnkArray(wIdx)
                .Initialize()
                .KAISYA_CD = PI_KaisyaCd
                .TOKSK_CD = PI_TokskCd
                .HIN_CD = PI_HinCd
                .TANKA_KBN = PI_TankaKbn
            End With
        End If

        With P_EndTnkArray(wIdx)
            ' Price and tax rate are overwritten on a found or new entry alike, so the last call
            ' for a given item and category wins.
            .TANKA = PI_Tanka
            .ZEIRIT = PI_Zeirit
        End With

    End Sub
End Class
