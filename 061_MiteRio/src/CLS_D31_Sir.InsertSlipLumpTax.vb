' Adds one purchase slip for lump-sum tax handling, which is marked by the fixed slip number
' 999999999. It writes the slip header, every body row, two further tables keyed by the new data
' number, optional settlement schedule data and optional history logs. Each step returns a status,
' and any nonzero status jumps to INSERT_EXIT, leaving the failing step's message in PO_ErrMsg.
' When PI_CanCommit is True the function owns the transaction: it commits after the last write,
' and the Finally block rolls back whenever that commit was not reached. A numbering-range warning
' is produced only on success.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Partial Public Class CLS_D31_Sir

    ' Result codes of InsertOneDenpyo_IkkatuZei, the values the sibling functions of this class
    ' return: 0 success, -100 changed by another terminal and -150 deleted (both passed on from
    ' Lock_M42_SIRSK unchanged), -255 any other failure.
    Private Enum EnmErrorReturnCode As Integer
        R_OK = 0
        R_I_ERR = -100
        R_NO = -150
        R_S_ERR = -255
    End Enum

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''     仕入伝票の新規追加（１行づつ）【一括税の処理に使用】</summary>
    ''' <param name="PI_HdStruct">
    '''     (INP)伝票ヘッダ行の各項目のデータ</param>
    ''' <param name="PI_MntYmd">
    '''     (INP)システム処理日付</param>
    ''' <param name="PI_CanCommit">
    '''     (INP)True:この関数内でトランザクションのコミット処理も行う
    '''           False:この関数内でトランザクションのコミット処理を行わない</param>
    ''' <param name="PO_ErrMsg">
    '''     (OUT)エラーの場合のエラーメッセージ</param>
    ''' <param name="PO_SaiWrnMsg">
    '''     (OUT)処理終了ステータスが「0」（正常終了）の場合で、採番処理において、
    '''          データNo等の採番範囲が満杯近くになっている場合のメッセージ</param>
    ''' <param name="PI_NeedSirskLock">
    '''     (INP)True:新規仕入先追加時にマスター仕入先へのレコードLOCKを行う
    '''          False:新規仕入先追加時にマスター仕入先へのレコードLOCKを行わない
    '''                （このパラメータを設定したのはデータ取込処理時の処置です。）</param>
    ''' <returns>
    '''     0 :正常終了
    '''     0以外 :エラー終了</returns>
    ''' --------------------------------------------------------------------------------
    Public Function InsertOneDenpyo_IkkatuZei(ByRef PI_HdStruct As gtypSirHd,
                                              ByVal PI_MntYmd As String, ByVal PI_CanCommit As Boolean,
                                              ByRef PO_ErrMsg As String, ByRef PO_SaiWrnMsg As String,
                                              Optional ByVal PI_NeedSirskLock As Boolean = True) As Integer

        ' Receives the outputs of FK01_GetSaiban; DATA_NO becomes the key of every row written
        ' below, and MAX_NO feeds the range warning at the end.
        Dim typSaiban As New typSaiban

        '戻り値初期化
        Dim IntRtn As Integer = CInt(EnmErrorReturnCode.R_S_ERR)

        Dim iRet As Integer     'サブメソッドのリターン値
        ' True only while this function holds an open transaction; it is cleared right after
        ' Commit so the Finally block does not roll back committed work.
        Dim blnTransBegined As Boolean = False

        Try
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' The lump-tax path requires the marker slip number 999999999; any other value means
            ' an ordinary slip and is refused before any database work.
            If PI_HdStruct.DEN_NO <> 999999999 Then
                PO_ErrMsg = "通常伝票の追加処理をこの関数で行うことはできません。" & vbNewLine &
                                "InsertOneDenpyo関数の方を利用してください。" & vbNewLine &
                                "（PI_HdStruct.DEN_NO = '" & PI_HdStruct.DEN_NO & "'）" & vbNewLine &
                                vbNewLine & "<CLS_D31_Sir.InsertOneDenpyo_IkkatuZei関数>"
                GoTo INSERT_EXIT
            End If
            If PI_HdStruct.Bd.Count < 1 Then
                PO_ErrMsg = "ボディのリストの件数が不正です。" & vbNewLine &
                                "（PI_HdStruct.Bd.Count = " & PI_HdStruct.Bd.Count & "'）" & vbNewLine &
                                vbNewLine & "<CLS_D31_Sir.InsertOneDenpyo_IkkatuZei関数>"
                GoTo INSERT_EXIT
            End If
            '【入力可能日付チェック】
            '    ┗システムサイドでは、プロファイル情報の入力可能年月日自を超えて過去日付は入力不可、
            '      及び入力可能年月日至を超えて未来日付は入力不可とする
            If Trim(gunyINP_MIN_YMD) <> "" Then
                ' Both bounds are optional (a blank bound means no limit) and inclusive: a slip
                ' date equal to a bound passes, because only strict inequality is rejected.
                If gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日自(" & ToYMDFormat(gunyINP_MIN_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                    GoTo INSERT_EXIT
                End If
            End If
            If Trim(gunyINP_MAX_YMD) <> "" Then
                If PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD Then
                    PO_ErrMsg = "伝票日付には、入力可能年月日至(" & ToYMDFormat(gunyINP_MAX_YMD, FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                    GoTo INSERT_EXIT
                End If
            End If

            ' With PI_CanCommit False the caller owns the transaction, so nothing here commits or
            ' rolls back, and undoing a failure is left to the caller.
            If PI_CanCommit Then
                '更新トランザクション開始
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo INSERT_EXIT
                End If
                blnTransBegined = True
            End If

            '採番テーブルからデータNo, 伝票No, データ分類ごとの採番範囲を取得し、
            '採番テーブル内の最終採番値を１カウントアップする
            iRet = FK01_GetSaiban(True, "1", PI_HdStruct.DEN_YMD,
                                    typSaiban.SAIBANHOU, typSaiban.DATA_NO, typSaiban.DEN_NO,
                                    PO_ErrMsg,
                                    typSaiban.MIN_NO, typSaiban.MAX_NO)
            ' On success the data number is copied into PI_HdStruct, which is passed ByRef, so the
            ' caller also sees the new key.
            If iRet <> 0 Then
                GoTo INSERT_EXIT
            End If
            '採番テーブルから仮取得のデータNo で、伝票ヘッダー及び伝票ボディーに追加する。
            PI_HdStruct.DATA_NO = typSaiban.DATA_NO

            If PI_NeedSirskLock Then
                '仕入先マスターのレコードLOCK
                iRet = Lock_M42_SIRSK(PI_HdStruct.KAISYA_CD, PI_HdStruct.SIRSK_CD, PO_ErrMsg, PI_HdStruct.CNTER_Sir)
                ' Only the two concurrency results become the return value; any other nonzero
                ' result exits with IntRtn left at -255 and the lock routine's message in
                ' PO_ErrMsg.
                Select Case iRet
                    Case CInt(EnmErrorReturnCode.R_I_ERR), CInt(EnmErrorReturnCode.R_NO)
                        'goPS_Is が無効（goPS_Is.Update_Start で採番用レコードがない場合）
                        '        （処理全体のロックをしている）
                        IntRtn = iRet
                        GoTo INSERT_EXIT
                    Case CInt(EnmErrorReturnCode.R_OK)
                    Case Else
                        'その他のエラーの場合（iRet < 0 or iRet = 1042 をケア）
                        'サブルーチン内でエラーメッセージオブジェクトにセット済みなので、関数終了
                        GoTo INSERT_EXIT
                End Select
            End If

            '仕入伝票ヘッダーテーブル
            iRet = Insert_D31_SIR_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
            If iRet <> 0 Then
                GoTo INSERT_EXIT
            End If
            If PI_HdStruct.Bd.Count > 0 Then
                '仕入伝票ボディーテーブル
                For i As Integer = 0 To PI_HdStruct.Bd.Count - 1
                    ' Each body row is written under the header's company code and data number.
                    ' The first failing row stops the loop, and with an owned transaction the rows
                    ' already written are rolled back.
                    iRet = Insert_D32_SIR_BD(PI_HdStruct.KAISYA_CD,
                                                PI_HdStruct.DATA_NO, PI_HdStruct.Bd(i), PI_MntYmd, PO_ErrMsg)
                    If iRet <> 0 Then
                        GoTo INSERT_EXIT
                    End If
                Next i
            End If
            If iRet <> 0 Then
                GoTo INSERT_EXIT
            End If
            iRet = Insert_R21_SIRSHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If iRet <> 0 Then
                GoTo INSERT_EXIT
            End If
            iRet = Insert_R22_SIHA(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
            If iRet <> 0 Then
                GoTo INSERT_EXIT
            End If
            ' Settlement schedule data is rebuilt only when the header requests ReMake; its
            ' amounts come from fields already computed on PI_HdStruct, and the data number is
            ' passed last.
            If PI_HdStruct.AutoMake_KesaiYoteiData = enmAutoMakeKesaiYotei.ReMake Then
                '決済予定データ自動再作成
                iRet = InsertKesaiYoteiDataToDB(PI_HdStruct.KAISYA_CD,
                                               PI_HdStruct.SIHSK_CD, PI_HdStruct.SIME_YMD,
                                               PI_HdStruct.GokeiKin_for_KesaiYoteiData,
                                               PI_HdStruct.UtiKaikKin_for_KesaiYoteiData,
                                               PI_HdStruct.UtiMihaKin_for_KesaiYoteiData,
                                               PI_HdStruct.KaisyuMstRec, PI_MntYmd, False, PO_ErrMsg,
                                               PI_HdStruct.DATA_NO)
                If iRet <> 0 Then
                    GoTo INSERT_EXIT
                End If
            End If

            ' History logs are written only when the global history flag is Yes; they receive just
            ' the company code and data number, so they come after all inserts, when the header
            ' and body rows already exist under that key.
            If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                '仕入伝票ヘッダーテーブルログ
                iRet = Insert_DR31_SIR_HD_LOG(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO,
                                                genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
                If iRet <> 0 Then
                    GoTo INSERT_EXIT
                End If

                '仕入伝票ボディーテーブルログ
                iRet = Insert_DR32_SIR_BD_LOG_All(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO,
                                                    genmLogKbn.Insert, PI_MntYmd, PO_ErrMsg)
                If iRet <> 0 Then
                    GoTo INSERT_EXIT
                End If
            End If

            If PI_CanCommit Then
                ' Commit happens before the warning check, so a warning is never produced for a
                ' slip that was rolled back.
                m_Com01.Commit()
                blnTransBegined = False
            End If

            ' A MAX_NO of 0 skips the check. Example: MAX_NO 999999 and DATA_NO 960000 leave
            ' 39999, which is below 50000, so the warning shows 39,999 while the return value
            ' stays 0.
            If typSaiban.MAX_NO <> 0 Then
                If typSaiban.MAX_NO - typSaiban.DATA_NO < 50000 Then
                    PO_SaiWrnMsg = "*** 警告 ***" & vbNewLine & vbNewLine &
                                      "伝票分類＝仕入のデータNoが、" & vbNewLine &
                                      "あと " & Format(typSaiban.MAX_NO - typSaiban.DATA_NO, "#,##0") & " 件で採番範囲の上限に達します。" & vbNewLine &
                                     vbNewLine &
                                     "システム担当者に連絡して下さい。"
                End If
            End If
            IntRtn = CInt(EnmErrorReturnCode.R_OK)
        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message ends with its class and
            ' name; IntRtn stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            ' Runs on every exit, including GoTo jumps out of the Try block; a transaction still
            ' flagged here was not committed and is undone.
            If PI_CanCommit Then
                If blnTransBegined Then
                    'DBの更新を取り消す
                    m_Com01.RollBack()
                    blnTransBegined = False
                End If
            End If
        End Try

INSERT_EXIT:
        Return IntRtn
    End Function

End Class
