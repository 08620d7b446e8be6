' Builds the list of order records a sales slip touches, writes collection schedule rows, and
' locks the order header, customer master, sales header and return rows by reading them with
' UPDLOCK and comparing their counters. Each routine reports failure through PO_ErrMsg and a
' return code that starts at -255 and becomes 0 only at the end of the success path. The lock
' routines share one pattern: run a SELECT through m_Com01.ExecuteAdapter, then map the LockErr,
' Ok and Inv statuses to codes such as -100 for a counter mismatch and -150 for a missing row. In
' SQL Server an UPDLOCK hint lasts only until the surrounding transaction ends, so the lock
' routines hold their rows only while the caller keeps a transaction open. Update_D11_URI_HD_Cnter
' bumps the sales header counter, so a later lock call that passes the old counter fails with
' -100.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports FarPoint.Win.Spread
Imports FarPoint.CalcEngine
Imports System.Reflection

Partial Public Class CLS_D11_Uri

    ''' <summary>
    ''' 更新用受注データ情報構造体一覧を作成します（売上伝票更新時に使用）
    ''' </summary>
    ''' <param name="PI_HdStruct">（INPUT）画面で入力された売上データの情報</param>
    ''' <param name="PO_JyuUpdList">（OUTPUT）更新する受注データのリスト</param>
    ''' <returns>0:正常
    '''          0以外:異常（エラーメッセージなどを設定）
    '''         -100:排他チェックエラー
    ''' </returns>
    Private Function MakeJyuUpdList(ByVal PI_DenpyoSyori As enmKouSiji, ByRef PI_HdStruct As gtypUriHd, ByRef PO_JyuUpdList As List(Of typJyuUpd), ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 on every Exit Try that does not set a code, so any path that skips the final
        ' assignment reports a generic failure.
        Dim FUNCTION_RETURN_VALUE As Integer = -255
        ' One working record is reset with Initialize before each Add, and each order entry
        ' carries its order number, its counter and its own list of detail sequence numbers.
        Dim L_TypJyuUpd As typJyuUpd = New typJyuUpd
        Dim bJyuUpdAdd As Boolean
        Dim I As Integer

        Try

            ' 戻り値の初期化
            PO_ErrMsg = ""
            ' The caller owns the list, so it must be non-Nothing; it is emptied even when
            ' validation later fails.
            PO_JyuUpdList.Clear()

            ' 更新データの場合、親データを上記の仮登録用構造体に格納
            If PI_HdStruct.JDATA_NO <> 0 And Trim(PI_HdStruct.JYU_NO) <> "" Then
                L_TypJyuUpd.Initialize()
                L_TypJyuUpd.JDATA_NO = PI_HdStruct.JDATA_NO
                L_TypJyuUpd.CNTER = PI_HdStruct.CNTER_Jyu
                PO_JyuUpdList.Add(L_TypJyuUpd)
            ElseIf PI_HdStruct.JDATA_NO <> 0 Or Trim(PI_HdStruct.JYU_NO) <> "" Then
                PO_ErrMsg = "売上ヘッダ更新用構造体の設定に矛盾があります。" & vbCrLf _
                          & "（PI_HdStruct.JDATA_NO = " & PI_HdStruct.JDATA_NO & "、PI_HdStruct.JYU_NO = '" & PI_HdStruct.JYU_NO & "'）" & vbCrLf _
                          & vbCrLf _
                          & "<CLS_D11_Uri.MakeJyuUpdList関数>"
                Exit Try
            End If

            ' 更新データリストを作成します
            For I = 0 To PI_HdStruct.Bd.Count - 1

                ' 行が登録・変更対象かチェック
                bJyuUpdAdd = False
                ' With an Add slip, only rows flagged Add are taken; with an Upd slip, rows
                ' flagged Del, Add or Upd are taken and unchanged rows are skipped; any other slip
                ' mode takes every row.
                Select Case PI_DenpyoSyori
                    Case enmKouSiji.Add
                        If PI_HdStruct.Bd(I).KousinSiji = enmKouSiji.Add Then
                            bJyuUpdAdd = True
                        End If
                    Case enmKouSiji.Upd
                        Select Case PI_HdStruct.Bd(I).KousinSiji
                            Case enmKouSiji.Del, enmKouSiji.Add, enmKouSiji.Upd
                                bJyuUpdAdd = True
                        End Select
                    Case Else
                        bJyuUpdAdd = True
                End Select

                If bJyuUpdAdd Then
                    ' 追加行・更新行の場合、受注データ更新対象リストに追加
                    If PI_HdStruct.Bd(I).JMEI_SEQ <> 0 Then
                        If PI_HdStruct.Bd(I).JDATA_NO <> 0 And Trim(PI_HdStruct.Bd(I).JYU_NO) <> "" Then
                            Dim L_JyuIdx As Integer = -1
                            Dim L_SeqIdx As Integer = -1
                            ' A linear search by JDATA_NO keeps one entry per order. Example: rows
                            ' 0 and 1 both have JDATA_NO 5, with JMEI_SEQ 1 and 2, giving one
                            ' entry for order 5 with JMEI_SEQ {1, 2}.
                            For J As Integer = 0 To PO_JyuUpdList.Count - 1
                                If PO_JyuUpdList(J).JDATA_NO = PI_HdStruct.Bd(I).JDATA_NO Then
                                    L_JyuIdx = J
                                    Exit For
                                End If
                            Next J
                            If L_JyuIdx = -1 Then
                                L_TypJyuUpd.Initialize()
                                L_TypJyuUpd.JDATA_NO = PI_HdStruct.Bd(I).JDATA_NO
                                L_TypJyuUpd.CNTER = PI_HdStruct.Bd(I).CNTER_Jyu
                                PO_JyuUpdList.Add(L_TypJyuUpd)
                                L_JyuIdx = PO_JyuUpdList.Count - 1
                            Else
                                ' 既にその受注データが受注更新リストに存在する場合、カウンタに矛盾が無いかをチェック
                                If PO_JyuUpdList(L_JyuIdx).CNTER <> PI_HdStruct.Bd(I).CNTER_Jyu Then
                                    FUNCTION_RETURN_VALUE = -100
                                    PO_ErrMsg = "対象の受注データに対して、他処理から更新が行われています。" & vbCrLf _
                                              & "(受注データヘッダ　データNo[" & PI_HdStruct.Bd(I).JDATA_NO & "])"
                                    Exit Try
                                End If
                            End If
                            ' Removes duplicate detail sequence numbers within the order entry, so
                            ' each order detail is listed once however many slip rows refer to it.
                            For J As Integer = 0 To PO_JyuUpdList(L_JyuIdx).JMEI_SEQ.Count - 1
                                If PO_JyuUpdList(L_JyuIdx).JMEI_SEQ(J) = PI_HdStruct.Bd(I).JMEI_SEQ Then
                                    L_SeqIdx = J
                                    Exit For
                                End If
                            Next J
                            If L_SeqIdx = -1 Then
                                PO_JyuUpdList(L_JyuIdx).JMEI_SEQ.Add(PI_HdStruct.Bd(I).JMEI_SEQ)
                                L_SeqIdx = PO_JyuUpdList(L_JyuIdx).JMEI_SEQ.Count - 1
                            End If

                        Else
                            ' The row points at an order detail but lacks one or both order keys;
                            ' the method exits with -255.
                            PO_ErrMsg = "売上ボディ更新用構造体の設定に矛盾があります。" & vbCrLf _
                                      & "（PI_HdStruct.Bd(" & I & ").JDATA_NO = " & PI_HdStruct.Bd(I).JDATA_NO & "、" & vbCrLf _
                                      & "  PI_HdStruct.Bd(" & I & ").JYU_NO = '" & PI_HdStruct.Bd(I).JYU_NO & "、" & vbCrLf _
                                      & "  PI_HdStruct.Bd(" & I & ").JMEI_SEQ = " & PI_HdStruct.Bd(I).JMEI_SEQ & "）" & vbCrLf _
                                      & vbCrLf _
                                      & "<CLS_D11_Uri.MakeJyuUpdList関数>"
                            Exit Try
                        End If
                    ElseIf Not (PI_HdStruct.Bd(I).JDATA_NO <> 0 And Trim(PI_HdStruct.Bd(I).JYU_NO) <> "") AndAlso (PI_HdStruct.Bd(I).JDATA_NO <> 0 Or Trim(PI_HdStruct.Bd(I).JYU_NO) <> "") Then
                        PO_ErrMsg = "売上ボディ更新用構造体の設定に矛盾があります。" & vbCrLf _
                                  & "（PI_HdStruct.Bd(" & I & ").JDATA_NO = " & PI_HdStruct.Bd(I).JDATA_NO & "、" & vbCrLf _
                                  & "  PI_HdStruct.Bd(" & I & ").JYU_NO = '" & PI_HdStruct.Bd(I).JYU_NO & "、" & vbCrLf _
                                  & vbCrLf _
                                  & "<CLS_D11_Uri.MakeJyuUpdList関数>"
                        Exit Try
                    End If
                End If
            Next I

            ' Reached only when every selected row passed validation.
            FUNCTION_RETURN_VALUE = 0

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is the current method, so the message ends with this
            ' class and method name after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                    & sf.GetMethod().Name
        End Try

        Return FUNCTION_RETURN_VALUE

    End Function

    ''' <summary>
    ''' D51_KAISYU_YOTEIにレコードを追加
    ''' </summary>
    ''' <param name="PI_KaisyaCd">（INPUT）会社Cd</param>
    ''' <param name="PI_SeqskCd">（INPUT）請求先コード</param>
    ''' <param name="PI_SimeYmd">（INPUT）請求締日（西暦8桁）</param>
    ''' <param name="PI_UriKin">（INPUT）売上金額</param>
    ''' <param name="PI_KaisyuMstRec">（INPUT）回収マスタ構造体
    ''' 分割方法フラグに応じて回収予定データを作成します</param>
    ''' <param name="PI_DataNo">（INPUT）データNo（デフォルトパラメータ）</param>
    ''' <param name="PI_SeiqZan">（INPUT）請求残額（デフォルトパラメータ）</param>
    ''' <returns>0:正常
    '''           0以外:異常（エラーメッセージなどを設定）</returns>
    Public Function InsertKaisyuYoteiDataToDB(ByVal PI_KaisyaCd As String,
                                              ByVal PI_SeqskCd As String, ByVal PI_SimeYmd As String,
                                              ByVal PI_UriKin As Decimal, ByVal PI_KaisyuMstRec As CLS_M23_Kaisyu.gtypKaisyu,
                                              ByVal PI_MntYmd As String,
                                              ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String,
                                              Optional ByVal PI_DataNo As Integer = 0, Optional ByVal PI_SeiqZan As Decimal = 0) As Integer

        Dim FUNCTION_RETURN_VALUE As Integer = -255
        Dim iReturn As Integer
        Dim L_KaisyuList As New List(Of typKaisyuYotei)
        Dim L_Komoku As New typKaisyuYotei
        ' Running remainder of the sales amount; whatever the split rows do not take goes to the
        ' primary schedule row.
        Dim L_RestUriKin As Decimal = 0  ' 元売上金額
        Dim bBeganTrans As Boolean = False

        Try

            ' 戻り値の初期化
            PO_ErrMsg = ""
            L_KaisyuList.Clear()

            L_RestUriKin = PI_UriKin

            ' D51_KAISYU_YOTEI 追加データの設定
            L_Komoku.Initialize()
            L_Komoku.KAISYA_CD = PI_KaisyaCd
            L_Komoku.SEQSK_CD = PI_SeqskCd
            L_Komoku.DATA_NO = PI_DataNo
            ' The stored closing date goes through Com06_DDto99, while FK01_CalcYoteiYmd below
            ' gets the unconverted PI_SimeYmd.
            L_Komoku.SIME_YMD = Com06_DDto99(PI_SimeYmd)
            L_Komoku.SEIQ_ZAN = PI_SeiqZan
            ' Over splits off only the part above KIJUN_KIN, and Ritu splits off a percentage.
            ' Each split goes into a secondary row that uses the *_2 type, month and day settings;
            ' any other flag value yields just the primary row.
            Select Case PI_KaisyuMstRec.HAIBUN_HOU_FL  ' 分割方法フラグ
                Case genmHaibunHouFl.Over  ' 基準額超過時のみ分割
                    ' Example: a sales amount of 150000 with KIJUN_KIN 100000 gives a secondary
                    ' row of 50000 and leaves 100000 for the primary row; 100000 or less makes no
                    ' split.
                    If PI_UriKin > PI_KaisyuMstRec.KIJUN_KIN Then
                        L_Komoku.KAISYU_SYU_FL = PI_KaisyuMstRec.KAISYU_SYU_FL_2
                        L_Komoku.KAISYU_KIN = PI_UriKin - PI_KaisyuMstRec.KIJUN_KIN
                        iReturn = FK01_CalcYoteiYmd(PI_SimeYmd, PI_KaisyuMstRec.KAISYU_MON_2, PI_KaisyuMstRec.KAISYU_DAY_2,
                                                    L_Komoku.KAISYU_YMD)
                        If iReturn <> 0 Then
                            PO_ErrMsg = "回収予定日を算出できませんでした。" & vbCrLf _
                                      & "(請求先コード[" & PI_SeqskCd & "]　請求締日[" & PI_SimeYmd & "]" _
                                      & "　回収加算月[" & PI_KaisyuMstRec.KAISYU_MON_2 & "]　回収日[" & PI_KaisyuMstRec.KAISYU_DAY_2 & "])"
                            Exit Try
                        End If
                        L_Komoku.KAISYU_YMD = Com06_DDto99(L_Komoku.KAISYU_YMD)
                        L_KaisyuList.Add(L_Komoku)
                        L_RestUriKin = L_RestUriKin - L_Komoku.KAISYU_KIN
                    End If

                Case genmHaibunHouFl.Ritu  ' 率分割
                    ' A zero or negative rate skips the split, and the whole amount goes to the
                    ' primary row.
                    If PI_KaisyuMstRec.HAIBUN_RITU > 0 Then
                        L_Komoku.KAISYU_SYU_FL = PI_KaisyuMstRec.KAISYU_SYU_FL_2
                        ' The rate is a percentage rounded to zero decimals by COM07_RoundDecimal
                        ' in UpDown mode. Example: 10000 at rate 30 gives 3000, and the remainder
                        ' of 7000 goes to the primary row, so the two rows always add up to
                        ' PI_UriKin.
                        L_Komoku.KAISYU_KIN = COM07_RoundDecimal(PI_UriKin * PI_KaisyuMstRec.HAIBUN_RITU / 100, 0, Com07_RoundKbn.UpDown, False)
                        iReturn = FK01_CalcYoteiYmd(PI_SimeYmd, PI_KaisyuMstRec.KAISYU_MON_2, PI_KaisyuMstRec.KAISYU_DAY_2,
                                                    L_Komoku.KAISYU_YMD)
                        If iReturn <> 0 Then
                            PO_ErrMsg = "回収予定日を算出できませんでした。" & vbCrLf _
                                      & "(請求先コード[" & PI_SeqskCd & "]　請求締日[" & PI_SimeYmd & "]" _
                                      & "　回収加算月[" & PI_KaisyuMstRec.KAISYU_MON_2 & "]　回収日[" & PI_KaisyuMstRec.KAISYU_DAY_2 & "])"
                            Exit Try
                        End If
                        L_Komoku.KAISYU_YMD = Com06_DDto99(L_Komoku.KAISYU_YMD)
                        L_KaisyuList.Add(L_Komoku)
                        L_RestUriKin = L_RestUriKin - L_Komoku.KAISYU_KIN
                    End If
            End Select
            ' The primary row is always added, even if the remainder is zero, for example when the
            ' rate is 100.
            L_Komoku.KAISYU_SYU_FL = PI_KaisyuMstRec.KAISYU_SYU_FL_1
            L_Komoku.KAISYU_KIN = L_RestUriKin

            iReturn = FK01_CalcYoteiYmd(PI_SimeYmd, PI_KaisyuMstRec.KAISYU_MON_1, PI_KaisyuMstRec.KAISYU_DAY_1,
                                        L_Komoku.KAISYU_YMD)
            If iReturn <> 0 Then
                PO_ErrMsg = "回収予定日を算出できませんでした。" & vbCrLf _
                          & "(請求先コード[" & PI_SeqskCd & "]　請求締日[" & PI_SimeYmd & "]" _
                          & "　回収加算月[" & PI_KaisyuMstRec.KAISYU_MON_1 & "]　回収日[" & PI_KaisyuMstRec.KAISYU_DAY_1 & "])"
                Exit Try
            End If
            L_Komoku.KAISYU_YMD = Com06_DDto99(L_Komoku.KAISYU_YMD)
            L_KaisyuList.Add(L_Komoku)

            ' 伝票登録の場合、ここでトランザクションを開始
            If PI_CanCommit Then
                ' With PI_CanCommit the method owns the transaction. When it is False, the
                ' caller's transaction is used and this method neither commits nor rolls back. All
                ' dates are computed before this point, so a date failure never opens a
                ' transaction.
                If m_Com01.BeginTrans() <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                bBeganTrans = True
            End If

            ' D51_KAISYU_YOTEI 削除
            If PI_DataNo = 0 Then
                iReturn = Delete_R13_KAISYU_YOTEI(PI_KaisyaCd, PI_SeqskCd, PI_SimeYmd, PO_ErrMsg)
            Else
                iReturn = Delete_R13_KAISYU_YOTEI(PI_KaisyaCd, PI_DataNo, PO_ErrMsg)
            End If
            If iReturn <> 0 Then Exit Try

            ' D51_KAISYU_YOTEI 登録
            For i As Integer = 0 To L_KaisyuList.Count - 1
                ' Rows are inserted in list order, split row first; any failure leaves bBeganTrans
                ' set, so Finally rolls back the delete too.
                iReturn = Insert_R13_KAISYU_YOTEI(L_KaisyuList(i), PI_MntYmd, PO_ErrMsg)
                If iReturn <> 0 Then Exit Try
            Next

            If PI_CanCommit Then
                m_Com01.Commit()
                ' Cleared after the commit so the Finally block does not roll back work that is
                ' already committed.
                bBeganTrans = False
            End If

            FUNCTION_RETURN_VALUE = 0
            Exit Try

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                    & sf.GetMethod().Name
        Finally
            ' Runs on every exit; an owned transaction still open at this point means an error or
            ' exception occurred, so it is rolled back.
            If PI_CanCommit Then
                If bBeganTrans Then
                    m_Com01.RollBack()
                    bBeganTrans = False
                End If
            End If
        End Try

        Return FUNCTION_RETURN_VALUE

    End Function

    ''' <summary>
    ''' D06_JYU_HDロック処理
    ''' </summary>
    ''' <param name="PI_OldCnter">カウンタチェックが必要な場合、ロック前のカウンタ値を設定</param>
    ''' <returns>0:正常
    '''          0以外:異常（エラーメッセージなどを設定）
    '''         -100:排他チェックエラー
    '''         -150:データ削除済み
    ''' </returns>
    Public Function Lock_D06_JYU_HD(ByVal PI_KaisyaCd As String,
                                    ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String,
                                    Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Dim FUNCTION_RETURN_VALUE As Integer = -255
        Dim I_Err As Com01Def.Com01Err
        Dim L_SQL As String
        Dim L_Ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            L_SQL = ""
            ' The UPDLOCK read both locks the order header row and fetches its counter for the
            ' stale-data check.
            L_SQL = L_SQL & "SELECT CNTER FROM D06_JYU_HD WITH (UPDLOCK) "
            L_SQL = L_SQL & "WHERE "
            ' JDATA_NO is an Integer and is concatenated as is; the company code has its single
            ' quotes doubled before quoting.
            L_SQL = L_SQL & " JDATA_NO = " & PI_JDataNo & " AND "
            L_SQL = L_SQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            L_Ds = New DataSet
            I_Err = m_Com01.ExecuteAdapter(L_SQL, L_Ds, "")
            ' A lock conflict is checked first and returns -255 with a busy message, not the -100
            ' used for counter mismatches.
            If I_Err = Com01Def.Com01Err.LockErr Then
                ' ロック中の場合
                PO_ErrMsg = "他の処理で処理中のため更新できません。" & vbCrLf _
                          & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Exit Try
            End If
            Select Case I_Err
                Case Com01Def.Com01Err.Ok
                    ' The default -1 skips the counter check. Rows(0) relies on an Ok status
                    ' meaning at least one row came back.
                    If PI_OldCnter <> -1 Then
                        If CInt(L_Ds.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            ' カウンタが異なる（他処理から更新されている）場合
                            FUNCTION_RETURN_VALUE = -100
                            PO_ErrMsg = "対象の受注データに対して、他処理から更新が行われています。" & vbCrLf _
                                      & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                            Exit Try
                        End If
                    End If

                ' Inv from ExecuteAdapter is treated as no matching row, so the header was deleted
                ' by another process.
                Case Com01Def.Com01Err.Inv  ' データが存在しない場合
                    FUNCTION_RETURN_VALUE = -150
                    PO_ErrMsg = "対象の受注データは既に削除されています。" & vbCrLf _
                              & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try

                Case Else   ' その他SQL処理でエラーの場合
                    PO_ErrMsg = "対象の受注データのロックに失敗しました。" & vbCrLf _
                              & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try

            End Select

            FUNCTION_RETURN_VALUE = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                    & sf.GetMethod().Name
        Finally
            ' Disposal has its own Try, so an error there cannot replace the return code or
            ' message already set.
            Try
                If Not L_Ds Is Nothing Then
                    L_Ds.Dispose()
                    L_Ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return FUNCTION_RETURN_VALUE

    End Function

    ''' <summary>
    ''' M32_TOKSKロック処理
    ''' </summary>
    ''' <param name="PI_NeedLock">True=ロックを行う / False=ロックを行わない</param>
    ''' <param name="PI_OldCnter">カウンタチェックが必要な場合、ロック前のカウンタ値を設定</param>
    ''' <param name="PI_DenSimeYmd">西暦8桁の日付を設定</param>
    ''' <returns>0:正常
    '''          0以外:異常（エラーメッセージなどを設定）
    '''         -100:排他チェックエラー
    '''         -150:データ削除済み
    ''' </returns>
    Public Function Lock_M32_TOKSK(ByVal PI_KaisyaCd As String,
                                   ByVal PI_TokskCd As String, ByVal PI_NeedLock As Boolean,
                                   ByRef PO_ErrMsg As String,
                                   Optional ByVal PI_OldCnter As Integer = -1,
                                   Optional ByVal PI_DenSimeYmd As String = "") As Integer

        Dim FUNCTION_RETURN_VALUE As Integer = -255
        Dim I_Err As Com01Def.Com01Err
        Dim L_SQL As String
        Dim L_Ds As DataSet = Nothing
        Dim L_DenSeiqKakuteiYmd As String
        Dim L_DenSimeYmd As String

        Try
            PO_ErrMsg = ""

            L_SQL = ""
            ' With PI_NeedLock False the same columns are read without a lock. This allows the
            ' counter and billing-confirmed checks without blocking, with the same status mapping.
            If PI_NeedLock Then
                L_SQL = L_SQL & "SELECT CNTER, TOKSK_RM, SIME_TYPE, SEIQ_KAKUTEI_YMD FROM M32_TOKSK WITH (UPDLOCK) "
            Else
                L_SQL = L_SQL & "SELECT CNTER, TOKSK_RM, SIME_TYPE, SEIQ_KAKUTEI_YMD FROM M32_TOKSK "
            End If
            L_SQL = L_SQL & "WHERE "
            L_SQL = L_SQL & " TOKSK_CD = '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            L_SQL = L_SQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            L_Ds = New DataSet
            I_Err = m_Com01.ExecuteAdapter(L_SQL, L_Ds, "")
            If I_Err = Com01Def.Com01Err.LockErr Then
                ' ロック中の場合
                PO_ErrMsg = "他の処理で処理中のため更新できません。" & vbCrLf _
                          & "(得意先マスタ　得意先コード[" & PI_TokskCd & "])"
                Exit Try
            End If
            Select Case I_Err
                Case Com01Def.Com01Err.Ok
                    If PI_OldCnter <> -1 Then
                        ' Counter mismatch returns -100. The closing-date check below runs only
                        ' after the counter check passes.
                        If CInt(L_Ds.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            ' カウンタが異なる（他処理から更新されている）場合
                            FUNCTION_RETURN_VALUE = -100
                            PO_ErrMsg = "対象の得意先マスタに対して、他処理から更新が行われています。" & vbCrLf _
                                      & "(得意先マスタ　得意先コード[" & PI_TokskCd & "])"
                            Exit Try
                        End If
                    End If
                    ' The billing-confirmed check runs only when a slip closing date is given;
                    ' customers whose SIME_TYPE is 2 skip it.
                    If PI_DenSimeYmd <> "" Then
                        If CInt(L_Ds.Tables(0).Rows(0)("SIME_TYPE")) <> 2 Then
                            ' Both dates go through Com06_99toDD and are then compared as strings,
                            ' so the comparison relies on both being in the same fixed-width
                            ' format.
                            L_DenSeiqKakuteiYmd = Com06_99toDD(CType(L_Ds.Tables(0).Rows(0)("SEIQ_KAKUTEI_YMD"), String).Trim())
                            L_DenSimeYmd = Com06_99toDD(PI_DenSimeYmd)
                            ' An empty confirmed date passes. Otherwise, a slip whose closing date
                            ' is on or before the confirmed date is rejected.
                            If L_DenSeiqKakuteiYmd <> "" AndAlso L_DenSeiqKakuteiYmd >= L_DenSimeYmd Then
                                ' 事前チェック時（伝票登録時）の場合
                                FUNCTION_RETURN_VALUE = -200
                                PO_ErrMsg = CType(L_Ds.Tables(0).Rows(0)("TOKSK_RM"), String).Trim() & " [" & PI_TokskCd & "]　は " _
                                            & Com06_DayFmt(L_DenSeiqKakuteiYmd) & " まで請求確定済みです。" & vbCrLf _
                                            & "請求締切日が " & Com06_DayFmt(L_DenSeiqKakuteiYmd) & " 以前の伝票は変更できません"
                                Exit Try
                            End If
                        End If
                    End If

                Case Com01Def.Com01Err.Inv  ' データが存在しない場合
                    FUNCTION_RETURN_VALUE = -150
                    PO_ErrMsg = "対象の得意先マスタは既に削除されています。" & vbCrLf _
                              & "(得意先マスタ　得意先コード[" & PI_TokskCd & "])"
                    Exit Try

                Case Else   ' その他SQL処理でエラーの場合
                    PO_ErrMsg = "対象の得意先マスタのロックに失敗しました。" & vbCrLf _
                              & "(得意先マスタ　得意先コード[" & PI_TokskCd & "])"
                    Exit Try

            End Select

            FUNCTION_RETURN_VALUE = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                    & sf.GetMethod().Name
        Finally
            Try
                If Not L_Ds Is Nothing Then
                    L_Ds.Dispose()
                    L_Ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return FUNCTION_RETURN_VALUE

    End Function

    ''' <summary>
    ''' D11_URI_HDロック処理
    ''' </summary>
    ''' <param name="PI_OldCnter">カウンタチェックが必要な場合、ロック前のカウンタ値を設定</param>
    ''' <param name="PI_IsOyaData">対象データが取消データの親データである場合にTrue</param>
    ''' <returns>0:正常
    '''          0以外:異常（エラーメッセージなどを設定）
    '''         -100:排他チェックエラー
    '''         -150:データ削除済み
    ''' </returns>
    Public Function Lock_D11_URI_HD(ByVal PI_KaisyaCd As String,
                                    ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String,
                                    Optional ByVal PI_OldCnter As Integer = -1,
                                    Optional ByVal PI_IsOyaData As Boolean = False) As Integer

        Dim FUNCTION_RETURN_VALUE As Integer = -255
        Dim I_Err As Com01Def.Com01Err
        Dim L_SQL As String
        Dim L_Ds As DataSet = Nothing
        Dim L_ErrMsgPrefix As String = ""

        Try
            PO_ErrMsg = ""
            ' The prefix marks messages about the parent of a cancellation; it appears in the
            ' counter, deleted and failure messages but not in the busy message above.
            If PI_IsOyaData Then
                L_ErrMsgPrefix = "継続初回の"
            End If

            L_SQL = ""
            ' Same pattern as the order header lock, keyed by DATA_NO and company.
            L_SQL = L_SQL & "SELECT CNTER FROM D11_URI_HD WITH (UPDLOCK) "
            L_SQL = L_SQL & "WHERE "
            L_SQL = L_SQL & " DATA_NO = " & PI_DataNo & " AND "
            L_SQL = L_SQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            L_Ds = New DataSet
            I_Err = m_Com01.ExecuteAdapter(L_SQL, L_Ds, "")
            If I_Err = Com01Def.Com01Err.LockErr Then
                ' ロック中の場合
                PO_ErrMsg = "他の処理で処理中のため更新できません。" & vbCrLf _
                          & "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                Exit Try
            End If
            Select Case I_Err
                Case Com01Def.Com01Err.Ok
                    If PI_OldCnter <> -1 Then
                        ' Counter mismatch means another process changed the sales header after
                        ' the caller read it, and the method returns -100.
                        If CInt(L_Ds.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            ' カウンタが異なる（他処理から更新されている）場合
                            FUNCTION_RETURN_VALUE = -100
                            PO_ErrMsg = "対象の" & L_ErrMsgPrefix & "売上データに対して、他処理から更新が行われています。" & vbCrLf _
                                      & "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                            Exit Try
                        End If
                    End If

                Case Com01Def.Com01Err.Inv  ' データが存在しない場合
                    FUNCTION_RETURN_VALUE = -150
                    PO_ErrMsg = "対象の" & L_ErrMsgPrefix & "売上データは既に削除されています。" & vbCrLf _
                              & "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                    Exit Try

                Case Else   ' その他SQL処理でエラーの場合
                    PO_ErrMsg = "対象の" & L_ErrMsgPrefix & "売上データのロックに失敗しました。" & vbCrLf _
                              & "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                    Exit Try

            End Select

            FUNCTION_RETURN_VALUE = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                    & sf.GetMethod().Name
        Finally
            Try
                If Not L_Ds Is Nothing Then
                    L_Ds.Dispose()
                    L_Ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return FUNCTION_RETURN_VALUE

    End Function

    ''' <summary>
    ''' D13_HENKYAKUにレコードが存在していることを確認します
    ''' </summary>
    ''' <param name="PI_KaisyaCd">（INPUT）会社Cd</param>
    ''' <param name="PI_DataNo">（INPUT）データNo</param>
    ''' <param name="PO_ErrMsg">（OUTPUT）メッセージ格納用文字列</param>
    ''' <param name="PI_OldCnter">（INPUT）更新前カウンタ(-1：行データは不要)</param>
    ''' <param name="PI_MeiSeq">（INPUT）明細連番</param>
    ''' <returns>0:成功
    '''          0以外:エラー（エラーメッセージを設定）
    '''         -100:排他チェックエラー
    '''         -150:データが存在しない場合
    ''' </returns>
    Public Function Lock_D13_HENKYAKU(ByVal PI_KaisyaCd As String,
                                      ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String,
                                      Optional ByVal PI_OldCnter As Integer = -1,
                                      Optional ByVal PI_MeiSeq As Integer = 0) As Integer

        Dim FUNCTION_RETURN_VALUE As Integer = -255
        Dim I_Err As Com01Def.Com01Err
        Dim L_SQL As String
        Dim L_Ds As DataSet = Nothing
        Dim L_ErrMsgPrefix As String = ""

        Try
            PO_ErrMsg = ""

            L_SQL = ""
            ' The return rows are keyed by HENK_DATA_NO. JMEI_SEQ is added to the filter only when
            ' PI_MeiSeq is non-zero; otherwise every detail row of that return is locked.
            L_SQL = L_SQL & "SELECT CNTER FROM D13_HENKYAK WITH (UPDLOCK) "
            L_SQL = L_SQL & "WHERE "
            L_SQL = L_SQL & " HENK_DATA_NO = " & PI_DataNo & " AND "
            If PI_MeiSeq <> 0 Then
                L_SQL = L_SQL & " JMEI_SEQ = " & PI_MeiSeq & " AND "
            End If
            L_SQL = L_SQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            L_Ds = New DataSet
            ' Status handling matches the other lock routines: busy gives -255, Inv gives -150,
            ' and other errors give -255.
            I_Err = m_Com01.ExecuteAdapter(L_SQL, L_Ds, "")
            If I_Err = Com01Def.Com01Err.LockErr Then
                ' ロック中の場合
                PO_ErrMsg = "他の処理で処理中のため更新できません。" & vbCrLf _
                          & "(売上返却データ　返却データNo[" & PI_DataNo & "])"
                Exit Try
            End If
            Select Case I_Err
                Case Com01Def.Com01Err.Ok
                    If PI_OldCnter <> -1 Then
                        ' With no JMEI_SEQ filter, several rows can match and there is no ORDER
                        ' BY, so the counter compared is from whichever row comes back first.
                        If CInt(L_Ds.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            ' カウンタが異なる（他処理から更新されている）場合
                            FUNCTION_RETURN_VALUE = -100
                            PO_ErrMsg = "対象の" & L_ErrMsgPrefix & "返却データに対して、他処理から更新が行われています。" & vbCrLf _
                                      & "(売上返却データ　返却データNo[" & PI_DataNo & "])"
                            Exit Try
                        End If
                    End If

                Case Com01Def.Com01Err.Inv  ' データが存在しない場合
                    FUNCTION_RETURN_VALUE = -150
                    PO_ErrMsg = "対象の" & L_ErrMsgPrefix & "返却データは既に削除されています。" & vbCrLf _
                              & "(売上返却データ　返却データNo[" & PI_DataNo & "])"
                    Exit Try

                Case Else   ' その他SQL処理でエラーの場合
                    PO_ErrMsg = "対象の" & L_ErrMsgPrefix & "返却データのロックに失敗しました。" & vbCrLf _
                              & "(売上返却データ　返却データNo[" & PI_DataNo & "])"
                    Exit Try

            End Select

            FUNCTION_RETURN_VALUE = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                    & sf.GetMethod().Name
        Finally
            Try
                If Not L_Ds Is Nothing Then
                    L_Ds.Dispose()
                    L_Ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

        Return FUNCTION_RETURN_VALUE

    End Function

    ''' <summary>
    ''' D11_URI_HDレコードのCNTERをインクリメントします。
    ''' </summary>
    ''' <returns>0:正常
    '''          0以外:異常（エラーメッセージなどを設定）</returns>
    Public Function Update_D11_URI_HD_Cnter(ByVal PI_KaisyaCd As String,
                                            ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String) As Integer

        Dim FUNCTION_RETURN_VALUE As Integer = -255
        Dim I_Err As Com01Def.Com01Err
        Dim L_SQL As String
        Dim L_Updcnt As Integer

        Try
            ' 戻り値の初期化
            PO_ErrMsg = ""

            L_SQL = ""
            ' The counter is incremented inside SQL instead of being written from a value read
            ' earlier, so a later Lock_D11_URI_HD call that passes the old counter gets -100.
            L_SQL = L_SQL & "UPDATE D11_URI_HD SET "
            L_SQL = L_SQL & " CNTER = (CNTER + 1) "
            L_SQL = L_SQL & "WHERE "
            L_SQL = L_SQL & " DATA_NO = " & PI_DataNo & " AND "
            L_SQL = L_SQL & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            ' RunSql returns a status and puts the number of affected rows in L_Updcnt.
            I_Err = m_Com01.RunSql(L_SQL, L_Updcnt)
            If I_Err = Com01Def.Com01Err.LockErr Then
                ' ロック中の場合
                PO_ErrMsg = "他で処理中のため、更新処理ができませんでした。" & vbCrLf _
                          & "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                Exit Try
            End If
            ' Any status other than a lock conflict that is not zero is reported as a general
            ' update failure.
            If I_Err <> 0 Then
                PO_ErrMsg = "売上データヘッダの更新に失敗しました。" & vbCrLf _
                          & "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                Exit Try
            End If
            ' Zero affected rows means the header no longer exists; this returns -255, not the
            ' -150 the lock routines use for a deleted row.
            If L_Updcnt = 0 Then
                ' 更新データがない場合（他処理により削除されたなど）
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf _
                          & "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                Exit Try
            End If

            FUNCTION_RETURN_VALUE = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod().ReflectedType.ToString & vbCrLf _
                    & sf.GetMethod().Name
        End Try

        Return FUNCTION_RETURN_VALUE

    End Function

End Class
