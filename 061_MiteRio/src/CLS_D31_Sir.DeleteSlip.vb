' Updates or deletes one stored slip in one of two forms: a regular slip, or the batch
' consumption-tax slip marked by a DEN_NO of 999999999. The three functions share one outline:
' argument and date-window checks, an optional transaction, locks on the supplier and the slip
' header, the table writes, optional history logging, then commit. Every step returns a status
' that is checked at once. The first non-OK result exits the Try with the default -255 or a
' passed-through -100 or -150, and Finally rolls back any transaction the function opened.
' DeleteOneDenpyo also locks and updates related purchase-order headers and recalculates NyuukaFl
' on ordered lines before removing the slip.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports LornefenCom.Def
Imports LornefenCom.Def.Enum

Partial Public Class CLS_D31_Sir

#Region "伝票の各テーブルへの登録、更新、削除(仕入一括消費税用)"

    ''' <summary>
    ''' Rewrites the batch-tax slip: the header and every body row are updated in place, and rows in
    ''' R21, R22 and, when requested, R23 are removed and rebuilt. Returns Com01Def.C_OK on success,
    ''' -100 or -150 when a lock call reports those codes, and -255 for any other failure, with
    ''' PO_ErrMsg describing it. With PI_CanCommit False no transaction is opened, committed or
    ''' rolled back here, so on failure the caller must undo the partial writes.
    ''' </summary>
    Public Function UpdateOneDenpyo_IkkatuZei(ByRef PI_HdStruct As CLS_D31_Sir.gtypSirHd,
                                ByVal PI_MntYmd As String,
                                ByVal PI_CanCommit As Boolean,
                                ByRef PO_ErrMsg As String,
                                Optional ByVal PI_NeedSirskLock As Boolean = True) As Integer

        ' -255 is the result of every exit path that does not set a value, including validation
        ' failures and exceptions.
        Dim returnValue As Integer = -255
        Dim locRtn As Integer
        ' True only between a successful BeginTrans and Commit; Finally uses it to decide whether
        ' a rollback is owed.
        Dim CanRollBack As Boolean = False

        Try
            PO_ErrMsg = ""

            ' 999999999 is the only DEN_NO this routine accepts; any other number is refused as a
            ' regular slip, and the message names UpdateOneDenpyo.
            If PI_HdStruct.DEN_NO <> 999999999 Then
                PO_ErrMsg = "通常伝票の更新処理をこの関数で行うことはできません。" & vbCrLf &
                            "UpdateOneDenpyo関数の方を利用してください。" & vbCrLf &
                            "（PI_HdStruct.DATA_NO = " & PI_HdStruct.DATA_NO & "、PI_HdStruct.DEN_NO = " & "'" & PI_HdStruct.DEN_NO & "'）" & vbCrLf &
                            vbCrLf & "<CLS_D31_Sir.UpdateOneDenpyo_IkkatuZei関数>"
                Exit Try
            End If

            ' At least one body row is required; an empty list is rejected before any transaction
            ' starts.
            If PI_HdStruct.Bd.Count < 1 Then
                PO_ErrMsg = "ボディのリストの件数が不正です。" & vbCrLf &
                            "（PI_HdStruct.Bd.Count = " & PI_HdStruct.Bd.Count & "'）" & vbCrLf &
                            vbCrLf & "<CLS_D31_Sir.UpdateOneDenpyo_IkkatuZei関数>"
                Exit Try
            End If

            ' A blank lower bound disables the check. DEN_YMD and the bound are compared as
            ' strings, so the check holds only while both use the same fixed-width digit layout.
            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    Exit Try
                End If
            End If

            ' As with the lower bound, a blank upper bound skips the check, and a slip dated
            ' exactly on the bound passes because only a strictly greater string fails.
            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    Exit Try
                End If
            End If

            ' The transaction is opened only after all validation passes, so a rejected argument
            ' never touches the database.
            If PI_CanCommit = True Then
                If m_Com01.BeginTrans() <> Com01Def.C_OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                ' From here on, any Exit Try leaves this True and the Finally block rolls back.
                CanRollBack = True
            End If

            ' When the caller passes False, the supplier lock and its CNTER_Sir check are skipped
            ' entirely.
            If PI_NeedSirskLock = True Then
                locRtn = Lock_M42_SIRSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.SIRSK_CD, PO_ErrMsg, PI_HdStruct.CNTER_Sir)
                ' -150 and -100 are handed back to the caller unchanged; any other non-OK code
                ' falls to Case Else and ends with -255, keeping the message the lock call wrote.
                Select Case locRtn
                    Case -150
                        returnValue = -150
                        Exit Try
                    Case -100
                        returnValue = -100
                        Exit Try
                    Case Com01Def.C_OK
                    Case Else '異常終了
                        Exit Try
                End Select
            End If

            ' The slip header is always locked, with the CNTER value the caller holds, and always
            ' after the supplier; all three functions keep that supplier-then-header order.
            locRtn = Lock_D31_SIR_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            Select Case locRtn
                Case -150
                    returnValue = -150
                    Exit Try
                Case -100
                    returnValue = -100
                    Exit Try
                Case Com01Def.C_OK
                Case Else
                    Exit Try
            End Select

            ' The header row is written first, so the following delete and insert calls, which
            ' receive only the company code and DATA_NO, work against the updated header.
            locRtn = Update_D31_SIR_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            ' True is passed here, as in the batch-tax delete routine, whereas DeleteOneDenpyo
            ' passes False to the same calls.
            locRtn = Delete_R21_SIRSHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            locRtn = Delete_R22_SIHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            '消込予定データを一括削除（削除対象がなくてもエラーにしない）
            If PI_HdStruct.AutoMake_KesaiYoteiData <> enmAutoMakeKesaiYotei.None Then
                ' Only None skips this delete; any other AutoMake value removes the rows, but only
                ' ReMake rebuilds them further down.
                locRtn = Delete_R23_KESAI_YOTEI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
                If locRtn <> Com01Def.C_OK Then Exit Try
            End If

            ' Each body row is updated by its own call, and the first failure stops the loop; the
            ' rows already written are then undone by the rollback.
            If PI_HdStruct.Bd.Count > 0 Then
                For IX As Integer = 0 To PI_HdStruct.Bd.Count - 1
                    locRtn = Update_D32_SIR_BD(PI_HdStruct.KAISYA_CD,
                                               PI_HdStruct.DATA_NO,
                                               PI_HdStruct.Bd(IX),
                                               PI_MntYmd,
                                               PO_ErrMsg)
                    If locRtn <> Com01Def.C_OK Then Exit Try
                Next
            End If
            ' After a completed loop, locRtn holds C_OK from the last body update, so this line
            ' passes.
            If locRtn <> Com01Def.C_OK Then Exit Try

            ' R21 and R22 are rebuilt only after every body row is rewritten, because these calls
            ' receive only keys and so work from what is now stored.
            locRtn = Insert_R21_SIRSHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            locRtn = Insert_R22_SIHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            '消込予定データを追加（まだ消込入力を行っていない場合の仕入一括消費税の編集変更時）
            If PI_HdStruct.AutoMake_KesaiYoteiData = enmAutoMakeKesaiYotei.ReMake Then
                ' Rebuilds the R23 rows from totals carried in the struct, not read from the
                ' database. DATA_NO is passed last, the same key Delete_R23_KESAI_YOTEI uses to
                ' remove them.
                locRtn = InsertKesaiYoteiDataToDB(PI_HdStruct.KAISYA_CD,
                            PI_HdStruct.SIHSK_CD,
                            PI_HdStruct.SIME_YMD,
                            PI_HdStruct.GokeiKin_for_KesaiYoteiData,
                            PI_HdStruct.UtiKaikKin_for_KesaiYoteiData,
                            PI_HdStruct.UtiMihaKin_for_KesaiYoteiData,
                            PI_HdStruct.KaisyuMstRec,
                            PI_MntYmd,
                            False,
                            PO_ErrMsg,
                            PI_HdStruct.DATA_NO)
                If locRtn <> Com01Def.C_OK Then Exit Try
            End If

            ' History rows are written only when FK01.gunyRIREKI_KBN is Yes, after all other
            ' writes, tagged Update; these calls also receive only keys.
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then

                locRtn = Insert_DR31_SIR_HD_LOG(PI_HdStruct.KAISYA_CD,
                                                PI_HdStruct.DATA_NO,
                                                FKDef.genmLogKbn.Update,
                                                PI_MntYmd,
                                                PO_ErrMsg)
                If locRtn <> Com01Def.C_OK Then Exit Try

                locRtn = Insert_DR32_SIR_BD_LOG_All(PI_HdStruct.KAISYA_CD,
                                                    PI_HdStruct.DATA_NO,
                                                    FKDef.genmLogKbn.Update,
                                                    PI_MntYmd,
                                                    PO_ErrMsg)
                If locRtn <> Com01Def.C_OK Then Exit Try

            End If

            ' Commit clears CanRollBack so Finally does nothing; if Commit itself throws, the flag
            ' is still True and a rollback is attempted.
            If PI_CanCommit = True Then
                m_Com01.Commit()
                CanRollBack = False
            End If

            ' Reached only when every step has returned C_OK.
            returnValue = Com01Def.C_OK

        Catch ex As Exception
            ' The exception text is combined with the declaring type and name of the current
            ' method, taken from the stack trace; returnValue stays -255.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            ' Rolls back only a transaction this call opened; with PI_CanCommit False, the
            ' caller's transaction is left untouched even on failure.
            If PI_CanCommit = True Then
                If CanRollBack = True Then
                    m_Com01.RollBack()
                    CanRollBack = False
                End If
            End If
        End Try

        UpdateOneDenpyo_IkkatuZei = returnValue

    End Function

    ''' <summary>
    ''' Deletes one regular slip and what is tied to it. Related purchase-order headers are locked
    ''' and updated, and NyuukaFl is recalculated on ordered lines. The slip's header, body, D23,
    ''' R21, R22, R31, R33, D36 and R23 rows are removed, and D12 rows of linked sales lines are
    ''' updated. Result codes follow the same scheme as UpdateOneDenpyo_IkkatuZei.
    ''' PI_AutoUpdate_HtuNyuukaFl False skips only the per-line flag step; the bulk updates driven
    ''' by LockedList still run.
    ''' </summary>
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As CLS_D31_Sir.gtypSirHd,
                                ByVal PI_MntYmd As String,
                                ByVal PI_CanCommit As Boolean,
                                ByRef PO_ErrMsg As String,
                                Optional ByVal PI_AutoUpdate_HtuNyuukaFl As Boolean = True) As Integer

        Dim returnValue As Integer = -255
        Dim locRtn As Integer
        Dim CanRollBack As Boolean = False
        Dim HtuList As New List(Of typHtuUpd)
        ' Holds the key of each purchase-order header whose lock was attempted, as HDATA_NO,0; for
        ' an HDATA_NO of 1234 the entry is "1234,0". The two bulk updates near the end take this
        ' list.
        Dim LockedList As New List(Of String)

        Try
            LockedList.Clear()

            PO_ErrMsg = ""

            ' The mirror of the batch-tax check: here 999999999 is the value refused, and the
            ' message points to DeleteOneDenpyo_IkkatuZei.
            If PI_HdStruct.DEN_NO = 999999999 Then
                PO_ErrMsg = "支払時一括消費税伝票の削除処理をこの関数で行うことはできません。" & vbCrLf &
                            "DeleteOneDenpyo_IkkatuZei関数の方を利用してください。" & vbCrLf &
                            "（PI_HdStruct.DATA_NO = " & PI_HdStruct.DATA_NO & "、PI_HdStruct.DEN_NO = " & "'" & PI_HdStruct.DEN_NO & "'）" & vbCrLf &
                            vbCrLf & "<CLS_D31_Sir.DeleteOneDenpyo関数>"
                Exit Try
            End If

            '関連する発注書の伝票情報を作成
            locRtn = MakeHtuUpdList(enmKouSiji.Del, PI_HdStruct, HtuList, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then
                If locRtn = -100 Then
                    returnValue = -100
                End If
                Exit Try
            End If

            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    Exit Try
                End If
            End If

            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    Exit Try
                End If
            End If

            If PI_CanCommit = True Then
                If m_Com01.BeginTrans() <> Com01Def.C_OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                CanRollBack = True
            End If

            For IX As Integer = 0 To HtuList.Count - 1
                locRtn = Lock_D21_HTU_HD(PI_HdStruct.KAISYA_CD,
                                         HtuList(IX).HDATA_NO,
                                         PO_ErrMsg,
                                         HtuList(IX).CNTER)
                ' The key is recorded before the lock result is examined, and IndexOf keeps
                ' duplicates out when two entries share an HDATA_NO. A header whose lock returned
                ' -150 is therefore still in the list.
                If LockedList.IndexOf(HtuList(IX).HDATA_NO & "," & 0) = -1 Then
                    LockedList.Add(HtuList(IX).HDATA_NO & "," & 0)
                End If
                ' Unlike the supplier and slip-header locks below, -150 here does not abort: that
                ' purchase-order header is simply not updated and the loop moves on. -100 aborts
                ' and is returned.
                If locRtn = -150 Then
                ElseIf locRtn = -100 Then
                    returnValue = locRtn
                    Exit Try
                ElseIf locRtn = Com01Def.C_OK Then
                    locRtn = Update_D21_HTU_HD(PI_HdStruct.KAISYA_CD,
                                               HtuList(IX).HDATA_NO,
                                               PO_ErrMsg)
                    If locRtn <> Com01Def.C_OK Then
                        Exit Try
                    End If
                Else
                    Exit Try
                End If
            Next

            ' This routine always locks the supplier; there is no flag to skip it as in the
            ' batch-tax variants. The order is purchase-order headers first, then the supplier,
            ' then the slip header.
            locRtn = Lock_M42_SIRSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.SIRSK_CD, PO_ErrMsg, PI_HdStruct.CNTER_Sir)
            Select Case locRtn
                Case -150
                    returnValue = -150
                    Exit Try
                Case -100
                    returnValue = -100
                    Exit Try
                Case Com01Def.C_OK
                Case Else '異常終了
                    Exit Try
            End Select

            locRtn = Lock_D31_SIR_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            Select Case locRtn
                Case -150
                    returnValue = -150
                    Exit Try
                Case -100
                    returnValue = -100
                    Exit Try
                Case Com01Def.C_OK
                Case Else
                    Exit Try
            End Select

            ' Logging runs before any delete; the log calls receive only the company code and
            ' DATA_NO, so they run while the header and body rows still exist.
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then

                locRtn = Insert_DR31_SIR_HD_LOG(PI_HdStruct.KAISYA_CD,
                                                PI_HdStruct.DATA_NO,
                                                FKDef.genmLogKbn.Delete,
                                                PI_MntYmd,
                                                PO_ErrMsg)
                If locRtn <> Com01Def.C_OK Then Exit Try

                locRtn = Insert_DR32_SIR_BD_LOG_All(PI_HdStruct.KAISYA_CD,
                                                    PI_HdStruct.DATA_NO,
                                                    FKDef.genmLogKbn.Delete,
                                                    PI_MntYmd,
                                                    PO_ErrMsg)
                If locRtn <> Com01Def.C_OK Then Exit Try

            End If

            ' Lines with an HMEI_SEQ of 0 are not tied to an ordered line and are left alone.
            ' Otherwise the new flag ignores this line's own receipt. No receipts on other lines
            ' gives Mi. With other receipts, DENKU_CD 190 always gives Itibu, and other types
            ' compare the quantity received elsewhere with the ordered quantity. For example,
            ' HtuInsu 10 with NyuukaInsu_Other 6 gives Itibu, and with 10 gives All.
            If PI_AutoUpdate_HtuNyuukaFl = True Then
                For IX As Integer = 0 To PI_HdStruct.Bd.Count - 1
                    Dim NewNyuukaFl As FKDef.genmNyuukaFl
                    With PI_HdStruct.Bd(IX)
                        If .HMEI_SEQ > 0 Then
                            If .NyuukaCnt_Other > 0 Then '当明細以外で入荷消し込みがある場合。
                                If .DENKU_CD.Trim = "190" Then
                                    NewNyuukaFl = FKDef.genmNyuukaFl.Itibu
                                Else
                                    ' KanriJur items are measured by the Jur quantities; every
                                    ' other management type uses the Insu counts.
                                    Select Case .Hin_SUR_KANRI_KBN
                                        Case FKDef.genmSurKanriKbn.KanriJur
                                            If .NyuukaJur_Other >= .HtuJur Then
                                                NewNyuukaFl = FKDef.genmNyuukaFl.All
                                            Else
                                                NewNyuukaFl = FKDef.genmNyuukaFl.Itibu
                                            End If
                                        Case Else
                                            If .NyuukaInsu_Other >= .HtuInsu Then
                                                NewNyuukaFl = FKDef.genmNyuukaFl.All
                                            Else
                                                NewNyuukaFl = FKDef.genmNyuukaFl.Itibu
                                            End If
                                    End Select
                                End If
                            Else
                                NewNyuukaFl = FKDef.genmNyuukaFl.Mi
                            End If
                            ' The inner With repeats the outer one, so .HDATA_NO and .HMEI_SEQ
                            ' come from the same body row.
                            With PI_HdStruct.Bd(IX)
                                locRtn = Update_R32_YUKO_SOUKO_HIN(PI_HdStruct.KAISYA_CD,
                                                                   NewNyuukaFl,
                                                                  .HDATA_NO, .HMEI_SEQ,
                                                                  PO_ErrMsg)
                                If locRtn <> Com01Def.C_OK Then Exit Try
                            End With
                        End If
                    End With
                Next
            End If

            locRtn = Delete_D31_SIR_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            locRtn = Delete_D32_SIR_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            If locRtn <> Com01Def.C_OK Then Exit Try

            locRtn = Delete_D23_HTU_NYUUKA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            If locRtn <> Com01Def.C_OK Then Exit Try

            ' False is passed here, whereas both batch-tax routines pass True to the same R21 and
            ' R22 deletes.
            locRtn = Delete_R21_SIRSHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            locRtn = Delete_R22_SIHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, False, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            ' These two bulk updates run after the slip's body and D23 rows are deleted. They
            ' cover every key in LockedList, including any header whose lock returned -150.
            locRtn = clsSirUpdate_D22_HTU_BD_NYUUKA_FL(LockedList, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            locRtn = clsSirUpdate_R32_YUKO_SOUKO_HIN(LockedList, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            ' An UMEI_SEQ of 0 marks a line with no linked sales line, and it is skipped. Every
            ' linked line uses the header's UDATA_NO, with 0 as the fourth argument.
            For ix As Integer = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(ix).UMEI_SEQ <> 0 Then 'D11のステータス更新
                    locRtn = Update_D12_URI_BD(PI_HdStruct.KAISYA_CD,
                                               PI_HdStruct.UDATA_NO,
                                               PI_HdStruct.Bd(ix).UMEI_SEQ,
                                               0,
                                               PI_MntYmd,
                                               PO_ErrMsg)
                    If locRtn <> Com01Def.C_OK Then Exit Try
                End If
            Next

            locRtn = Delete_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            locRtn = Delete_R33_LOT(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            ' Unlike in the update routine, the R23 delete below does not depend on
            ' AutoMake_KesaiYoteiData; it runs for every regular slip.
            locRtn = Delete_D36_SIR_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            If locRtn <> Com01Def.C_OK Then Exit Try

            '自動作成した消込予定データを一括削除（削除対象がなくてもエラーにしない）
            locRtn = Delete_R23_KESAI_YOTEI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            If PI_CanCommit = True Then
                m_Com01.Commit()
                CanRollBack = False
            End If

            returnValue = Com01Def.C_OK

        Catch ex As Exception
            ' Same error text as the update routine; returnValue stays -255 and Finally rolls back
            ' any transaction opened here.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If PI_CanCommit = True Then
                If CanRollBack = True Then
                    m_Com01.RollBack()
                    CanRollBack = False
                End If
            End If
        End Try

        DeleteOneDenpyo = returnValue

    End Function

    ''' <summary>
    ''' Deletes the batch-tax slip's header, body, R21, R22, D36 and R23 rows. There is no
    ''' purchase-order, NyuukaFl or sales-line handling and no body-count check. Result codes,
    ''' transaction handling and the optional supplier lock behave as in UpdateOneDenpyo_IkkatuZei.
    ''' </summary>
    Public Function DeleteOneDenpyo_IkkatuZei(ByRef PI_HdStruct As CLS_D31_Sir.gtypSirHd,
                                ByVal PI_MntYmd As String,
                                ByVal PI_CanCommit As Boolean,
                                ByRef PO_ErrMsg As String,
                                Optional ByVal PI_NeedSirskLock As Boolean = True) As Integer

        Dim returnValue As Integer = -255
        Dim locRtn As Integer
        Dim CanRollBack As Boolean = False

        Try
            PO_ErrMsg = ""

            ' Any DEN_NO other than 999999999 is refused here, and the message names
            ' DeleteOneDenpyo.
            If PI_HdStruct.DEN_NO <> 999999999 Then
                PO_ErrMsg = "通常伝票の削除処理をこの関数で行うことはできません。" & vbCrLf &
                            "DeleteOneDenpyo関数の方を利用してください。" & vbCrLf &
                            "（PI_HdStruct.DATA_NO = " & PI_HdStruct.DATA_NO & "、PI_HdStruct.DEN_NO = " & "'" & PI_HdStruct.DEN_NO & "'）" & vbCrLf &
                            vbCrLf & "<CLS_D31_Sir.DeleteOneDenpyo_IkkatuZei関数>"
                Exit Try
            End If

            If Trim(FK01.gunyINP_MIN_YMD) <> "" Then
                If FK01.gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    Exit Try
                End If
            End If

            If Trim(FK01.gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > FK01.gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    Exit Try
                End If
            End If

            If PI_CanCommit = True Then
                If m_Com01.BeginTrans() <> Com01Def.C_OK Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                CanRollBack = True
            End If

            ' Skipped when PI_NeedSirskLock is False; the slip header lock below is always taken.
            If PI_NeedSirskLock = True Then
                locRtn = Lock_M42_SIRSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.SIRSK_CD, PO_ErrMsg, PI_HdStruct.CNTER_Sir)
                Select Case locRtn
                    Case -150
                        returnValue = -150
                        Exit Try
                    Case -100
                        returnValue = -100
                        Exit Try
                    Case Com01Def.C_OK
                    Case Else '異常終了
                        Exit Try
                End Select
            End If

            locRtn = Lock_D31_SIR_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, PI_HdStruct.CNTER)
            Select Case locRtn
                Case -150
                    returnValue = -150
                    Exit Try
                Case -100
                    returnValue = -100
                    Exit Try
                Case Com01Def.C_OK
                Case Else
                    Exit Try
            End Select

            ' History is written before the deletes, tagged Delete, while the header and body rows
            ' still exist.
            If FK01.gunyRIREKI_KBN = FKDef.genmRirekiKbn.Yes Then

                locRtn = Insert_DR31_SIR_HD_LOG(PI_HdStruct.KAISYA_CD,
                                                PI_HdStruct.DATA_NO,
                                                FKDef.genmLogKbn.Delete,
                                                PI_MntYmd,
                                                PO_ErrMsg)
                If locRtn <> Com01Def.C_OK Then Exit Try

                locRtn = Insert_DR32_SIR_BD_LOG_All(PI_HdStruct.KAISYA_CD,
                                                    PI_HdStruct.DATA_NO,
                                                    FKDef.genmLogKbn.Delete,
                                                    PI_MntYmd,
                                                    PO_ErrMsg)
                If locRtn <> Com01Def.C_OK Then Exit Try

            End If

            ' The header and body go first, then the related rows; a failure at any step exits
            ' with -255, and if this call opened the transaction, all of it is rolled back.
            locRtn = Delete_D31_SIR_HD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            locRtn = Delete_D32_SIR_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            If locRtn <> Com01Def.C_OK Then Exit Try

            ' True is passed here, as in the batch-tax update routine.
            locRtn = Delete_R21_SIRSHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            locRtn = Delete_R22_SIHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, True, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            '削除対象データがなくてもエラーにしない
            locRtn = Delete_D36_SIR_KESI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg, -1)
            If locRtn <> Com01Def.C_OK Then Exit Try

            locRtn = Delete_R23_KESAI_YOTEI(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PO_ErrMsg)
            If locRtn <> Com01Def.C_OK Then Exit Try

            ' Only after this commit, or with PI_CanCommit False, does the result become C_OK.
            If PI_CanCommit = True Then
                m_Com01.Commit()
                CanRollBack = False
            End If

            returnValue = Com01Def.C_OK

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & New StackTrace().GetFrame(0).GetMethod.ReflectedType.ToString & vbCrLf & New StackTrace().GetFrame(0).GetMethod.Name
        Finally
            If PI_CanCommit = True Then
                If CanRollBack = True Then
                    m_Com01.RollBack()
                    CanRollBack = False
                End If
            End If
        End Try

        DeleteOneDenpyo_IkkatuZei = returnValue

    End Function

#End Region

End Class
