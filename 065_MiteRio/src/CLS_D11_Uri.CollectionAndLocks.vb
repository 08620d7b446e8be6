' Builds collection-schedule rows for a billed sales amount and writes them to R13_KAISYU_YOTEI.
' It also takes row locks on the order header, the sales header, the customer master and three
' price masters before the caller changes them. Every method returns 0 on success and fills
' PO_ErrMsg on failure, with -255 left as the result whenever a failure path does not set a more
' specific code. All database access goes through the shared m_Com01 object. The SQL Server
' UPDLOCK hints keep their locks only until the enclosing transaction ends, so callers are
' expected to run the lock methods inside one. InsertKaisyuYoteiDataToDB either opens and commits
' its own transaction on m_Com01 or joins the caller's, depending on PI_CanCommit.
Partial Public Class CLS_D11_Uri

    ''' <summary>
    ''' 回収予定データの挿入
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_SeqskCd">請求先コード</param>
    ''' <param name="PI_SimeYmd">請求締日付</param>
    ''' <param name="PI_UriKin">売上額</param>
    ''' <param name="PI_KaisyuMstRec">回収パターンマスタレコード</param>
    ''' <param name="PI_MntYmd">メンテ年月日（yyyyMMdd）</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:OK 0以外:NG or ERR</returns>
    ''' <remarks></remarks>
    Public Function InsertKaisyuYoteiDataToDB(ByVal PI_KaisyaCd As String,
                                              ByVal PI_SeqskCd As String,
                                              ByVal PI_SimeYmd As String,
                                              ByVal PI_UriKin As Decimal,
                                              ByVal PI_KaisyuMstRec As CLS_M23_Kaisyu.gtypKaisyu,
                                              ByVal PI_MntYmd As String,
                                              ByVal PI_CanCommit As Boolean,
                                              ByRef PO_ErrMsg As String,
                                              Optional ByVal PI_DataNo As Integer = 0,
                                              Optional ByVal PI_SeiqZan As Decimal = 0) As Integer

        Const Constproc As String = Module1.CstSUBNAME & "InsertKaisyuYoteiDataToDB"

        ' Stays -255 on every path that leaves through Exit Try or the Catch block; only a run
        ' that reaches the end of the Try block sets it to 0.
        Dim rtn As Integer = -255 '戻り値
        ' Set only after this method itself has begun a transaction and cleared right after its
        ' commit, so the Finally block rolls back exactly when a failure happened between
        ' BeginTrans and Commit.
        Dim inTrans As Boolean = False 'トランザクション中フラグ

        Try

            Dim ix As Integer       '汎用カウンタ
            Dim ret As Integer      '処理結果

            ' Collects the one or two schedule rows built below; nothing touches the database
            ' until every row and its collection date have been computed.
            Dim typKaisyuYoteis As New List(Of typKaisyuYotei)
            Dim KaisyuYoteiRec As New typKaisyuYotei
            PO_ErrMsg = ""
            typKaisyuYoteis.Clear()

            ' Running remainder: starts at the full sales amount and loses whatever the secondary
            ' row takes, so the primary row added last receives the rest and the rows always sum
            ' to PI_UriKin.
            Dim uriKin As Decimal = PI_UriKin
            KaisyuYoteiRec.Initialize()
            KaisyuYoteiRec.KAISYA_CD = PI_KaisyaCd          '会社コード
            KaisyuYoteiRec.SEQSK_CD = PI_SeqskCd            '請求先コード
            KaisyuYoteiRec.DATA_NO = PI_DataNo              'データNo
            KaisyuYoteiRec.SIME_YMD = Com06_DDto99(PI_SimeYmd)
            '締日付
            KaisyuYoteiRec.SEIQ_ZAN = PI_SeiqZan            '請求残

            ' Chooses how the amount is split between the secondary pattern (the _2 fields) and
            ' the primary pattern (the _1 fields); any other flag value, or a case whose condition
            ' fails, adds no secondary row, so the primary row carries the whole amount.
            Select Case PI_KaisyuMstRec.HAIBUN_HOU_FL

                Case FKDef.genmHaibunHouFl.Over     '金額指定
                    ' Only the part above the threshold goes to the secondary pattern. Example:
                    ' sales of 150000 with KIJUN_KIN 100000 give a secondary row of 50000 and
                    ' leave 100000 for the primary row; sales of exactly 100000 add no secondary
                    ' row.
                    If PI_UriKin > PI_KaisyuMstRec.KIJUN_KIN Then
                        KaisyuYoteiRec.KAISYU_SYU_FL = PI_KaisyuMstRec.KAISYU_SYU_FL_2 '回収種別フラグ
                        KaisyuYoteiRec.KAISYU_KIN = PI_UriKin - PI_KaisyuMstRec.KIJUN_KIN '回収額
                        ret = FK01.FK01_CalcYoteiYmd(PI_SimeYmd, PI_KaisyuMstRec.KAISYU_MON_2, PI_KaisyuMstRec.KAISYU_DAY_2, KaisyuYoteiRec.KAISYU_YMD) '回収日
                        ' A date that cannot be computed stops the method before any transaction
                        ' is opened, so nothing is deleted or inserted and the result stays -255.
                        If ret <> 0 Then
                            PO_ErrMsg = "回収予定日を算出できませんでした。" & vbCrLf & "(請求先ｺｰﾄﾞ[" & PI_SeqskCd & "]　" & "請求締日[" & PI_SimeYmd & "]　" & "回収加算月[" & PI_KaisyuMstRec.KAISYU_MON_2 & "]　" & "回収日[" & PI_KaisyuMstRec.KAISYU_DAY_2 & "])"
                            Exit Try
                        End If
                        KaisyuYoteiRec.KAISYU_YMD = Com06_DDto99(KaisyuYoteiRec.KAISYU_YMD)
                        typKaisyuYoteis.Add(KaisyuYoteiRec)
                        uriKin -= KaisyuYoteiRec.KAISYU_KIN
                    End If
                    Exit Select
                Case FKDef.genmHaibunHouFl.Ritu     'レート指定
                    ' A rate of zero or less skips the split. Otherwise the secondary row gets the
                    ' rate as a percentage of sales, rounded by COM07_RoundDecimal to zero decimal
                    ' places: sales of 10000 at rate 30 give 3000, leaving 7000 for the primary
                    ' row.
                    If PI_KaisyuMstRec.HAIBUN_RITU > 0 Then
                        KaisyuYoteiRec.KAISYU_SYU_FL = PI_KaisyuMstRec.KAISYU_SYU_FL_2
                        '回収種別フラグ
                        KaisyuYoteiRec.KAISYU_KIN = CDec(COM07_RoundDecimal(CDbl(PI_UriKin * PI_KaisyuMstRec.HAIBUN_RITU / 100), 0, COM07_RoundKbn.UpDown, False))
                        '回収額
                        ret = FK01.FK01_CalcYoteiYmd(PI_SimeYmd, PI_KaisyuMstRec.KAISYU_MON_2, PI_KaisyuMstRec.KAISYU_DAY_2, KaisyuYoteiRec.KAISYU_YMD) '回収日
                        ' Same handling as in the threshold case: the message names the secondary
                        ' month offset and day that could not be resolved, and nothing has been
                        ' written yet.
                        If ret <> 0 Then
                            PO_ErrMsg = "回収予定日を算出できませんでした。" & vbCrLf & "(請求先ｺｰﾄﾞ[" & PI_SeqskCd & "]　" & "請求締日[" & PI_SimeYmd & "]　" & "回収加算月[" & PI_KaisyuMstRec.KAISYU_MON_2 & "]　" & "回収日[" & PI_KaisyuMstRec.KAISYU_DAY_2 & "])"
                            Exit Try
                        End If
                        KaisyuYoteiRec.KAISYU_YMD = Com06_DDto99(KaisyuYoteiRec.KAISYU_YMD)
                        typKaisyuYoteis.Add(KaisyuYoteiRec)
                        uriKin -= KaisyuYoteiRec.KAISYU_KIN
                    End If
                    Exit Select
            End Select

            ' The primary row keeps the company, billing code, data number, closing date and
            ' balance set above and overwrites only the type flag, amount and date, so it is
            ' always the last row in the list.
            KaisyuYoteiRec.KAISYU_SYU_FL = PI_KaisyuMstRec.KAISYU_SYU_FL_1 '回収種別フラグ
            KaisyuYoteiRec.KAISYU_KIN = uriKin
            '回収額
            ret = FK01.FK01_CalcYoteiYmd(PI_SimeYmd, PI_KaisyuMstRec.KAISYU_MON_1, PI_KaisyuMstRec.KAISYU_DAY_1, KaisyuYoteiRec.KAISYU_YMD) '回収日
            If ret <> 0 Then
                PO_ErrMsg = "回収予定日を算出できませんでした。" & vbCrLf & "(請求先ｺｰﾄﾞ[" & PI_SeqskCd & "]　" & "請求締日[" & PI_SimeYmd & "]　" & "回収加算月[" & PI_KaisyuMstRec.KAISYU_MON_1 & "]　" & "回収日[" & PI_KaisyuMstRec.KAISYU_DAY_1 & "])"
                Exit Try
            End If

            KaisyuYoteiRec.KAISYU_YMD = Com06_DDto99(KaisyuYoteiRec.KAISYU_YMD)
            typKaisyuYoteis.Add(KaisyuYoteiRec)

            ' When PI_CanCommit is False the caller owns the transaction; this method then never
            ' begins, commits or rolls back, and any rows it has already deleted or inserted
            ' before a failure are left for the caller to undo.
            If PI_CanCommit Then
                'トランザクション開始
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    'ERRライトしない。
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    ' Fails before anything was deleted, and inTrans is still False, so the
                    ' Finally block issues no rollback.
                    Exit Try
                End If
                inTrans = True
            End If
            ' Existing schedule rows are removed first, so rerunning for the same bill replaces
            ' them rather than adding duplicates. With no data number they are matched by company,
            ' billing code and closing date; otherwise they are matched by company and data
            ' number.
            If PI_DataNo = 0 Then
                ret = Delete_R13_KAISYU_YOTEI(PI_KaisyaCd, PI_SeqskCd, PI_SimeYmd, PO_ErrMsg)
            Else
                ret = Delete_R13_KAISYU_YOTEI(PI_KaisyaCd, PI_DataNo, PO_ErrMsg)
            End If
            ' Delete_R13_KAISYU_YOTEI fills PO_ErrMsg itself, so only the exit is needed here;
            ' when this method owns the transaction, the Finally block undoes the partial delete.
            If ret <> 0 Then
                Exit Try
            End If

            ' Rows are inserted in list order, so any secondary row goes in first. The first
            ' failing insert stops the loop, and when this method owns the transaction the
            ' rollback also reverses the delete and any earlier inserts.
            For ix = 0 To typKaisyuYoteis.Count - 1
                ret = Insert_R13_KAISYU_YOTEI(typKaisyuYoteis(ix), PI_MntYmd, PO_ErrMsg)
                If ret <> 0 Then
                    Exit Try
                End If
            Next
            ' Clearing inTrans straight after Commit is what keeps the Finally block from rolling
            ' back on the success path.
            If PI_CanCommit Then
                m_Com01.Commit()
                inTrans = False
            End If
            rtn = 0

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message appends the declaring type
            ' and the method name to the exception text; rtn stays -255.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        Finally
            ' Runs on every exit, including Exit Try and exceptions; a rollback happens only for a
            ' transaction this call began and has not committed.
            If PI_CanCommit Then
                If inTrans Then
                    m_Com01.RollBack()
                    inTrans = False
                End If
            End If
        End Try

        Return rtn
    End Function


    ''' <summary>
    ''' 受注データのロック
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_JDataNo">受注データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_OldCnter"></param>
    ''' <returns>0:OK -1:NG -255:Err</returns>
    ''' <remarks></remarks>
    Private Function Lock_D06_JYU_HD(ByVal PI_KaisyaCd As String,
                                     ByVal PI_JDataNo As Integer,
                                     ByRef PO_ErrMsg As String,
                                     Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Const Constproc As String = Module1.CstSUBNAME & "Lock_D06_JYU_HD"

        ' Left at -255 for a lock conflict and for any other database error; the only other codes
        ' set below are 0, -100 and -150.
        Dim rtn As Integer = -255 '戻り値


        Dim rtd As Com01Def.Com01Err '戻り値
        Dim sqlTxt As String = ""   'SQL
        Dim retDs As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            'SQL
            sqlTxt = ""
            ' WITH (UPDLOCK) makes SQL Server hold an update lock on the matched header row until
            ' the enclosing transaction ends, so other sessions taking the same lock must wait;
            ' without an open transaction, the lock ends with the statement.
            sqlTxt = sqlTxt & "SELECT CNTER FROM D06_JYU_HD WITH (UPDLOCK) "
            sqlTxt = sqlTxt & "WHERE "
            ' The integer is concatenated directly, while the company code is quoted with each
            ' single quote doubled so that it stays one SQL string literal.
            sqlTxt = sqlTxt & " JDATA_NO = " & PI_JDataNo & " AND "
            sqlTxt = sqlTxt & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            retDs = New DataSet
            ' ExecuteAdapter fills retDs and returns a Com01Err code; the Select below reads a row
            ' only in the Ok case.
            rtd = m_Com01.ExecuteAdapter(sqlTxt, retDs, "")


            ' Maps the query outcome to this method's result: Ok becomes 0 or -100, Inv (no
            ' matching row) becomes -150, and LockErr or any other code keeps -255 with a message.
            Select Case rtd
                Case Com01Def.Com01Err.LockErr    'ロックエラー
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Case Com01Def.Com01Err.Ok       'OK
                    ' Optimistic concurrency check. The default of -1 skips it; otherwise the
                    ' CNTER the caller read earlier must still match. Example: the caller loaded
                    ' CNTER 5 and another update has since made it 6, so the result is -100.
                    If PI_OldCnter <> -1 Then
                        If CInt(retDs.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            rtn = -100
                            PO_ErrMsg = "対象の受注データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf & _
                                        "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                            Exit Try
                        End If
                    End If
                    rtn = 0
                ' A missing row is reported as deleted by another process and returns -150, which
                ' lets callers tell it apart from a lock conflict (-255).
                Case Com01Def.Com01Err.Inv
                    '該当するデータがない
                    rtn = -150
                    PO_ErrMsg = "対象の受注データは他端末もしくは自端末により削除されています。" & vbCrLf & _
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Case Else
                    'エラー
                    'ロックできません（エラー）
                    PO_ErrMsg = "対象の受注データのロックに失敗しました。" & vbCrLf & _
                                "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
            End Select


        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        Finally
            Try
                ' Disposal errors are swallowed so that they cannot replace the result already
                ' decided in the Try block.
                If Not (retDs Is Nothing) Then
                    retDs.Dispose()
                    retDs = Nothing
                End If
            Catch ex As Exception
                'とくに何もしない。
            End Try
        End Try

        Return rtn

    End Function


    ''' <summary>
    ''' 得意先マスタのロック
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_TokskCd">得意先コード</param>
    ''' <param name="PI_NeedLock">トランザクションが必要なフラグ</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_OldCnter">旧Cnter</param>
    ''' <param name="PI_DenSimeYmd">PI_DenSimeYmd</param>
    ''' <returns>0:OK 0以外:NG or ERR</returns>
    ''' <remarks></remarks>
    Public Function Lock_M32_TOKSK(ByVal PI_KaisyaCd As String, _
                            ByVal PI_TokskCd As String, _
                            ByVal PI_NeedLock As Boolean, _
                            ByRef PO_ErrMsg As String, _
                            Optional ByVal PI_OldCnter As Integer = -1, _
                            Optional ByVal PI_DenSimeYmd As String = "") As Integer

        Const Constproc As String = Module1.CstSUBNAME & "Lock_M32_TOKSK"

        ' Same result scheme as the order header lock, plus -200 when the slip's closing date
        ' falls on or before the customer's billing confirmation date.
        Dim rtn As Integer = -255 '戻り値


        Dim rtd As Com01Def.Com01Err '戻り値
        Dim sqlTxt As String = ""   'SQL
        Dim retDs As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            'SQL
            sqlTxt = ""
            ' With PI_NeedLock set to False, the same row is read without UPDLOCK, so the counter
            ' and closing-date checks still run but no lock is held afterward.
            If PI_NeedLock Then
                sqlTxt = sqlTxt & "SELECT CNTER, TOKSK_RM, SIME_TYPE, SEIQ_KAKUTEI_YMD FROM M32_TOKSK WITH (UPDLOCK) "
            Else
                sqlTxt = sqlTxt & "SELECT CNTER, TOKSK_RM, SIME_TYPE, SEIQ_KAKUTEI_YMD FROM M32_TOKSK "
            End If
            sqlTxt = sqlTxt & "WHERE "
            sqlTxt = sqlTxt & " TOKSK_CD = '" & Replace(PI_TokskCd, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            retDs = New DataSet
            rtd = m_Com01.ExecuteAdapter(sqlTxt, retDs, "")


            Select Case rtd
                Case Com01Def.Com01Err.LockErr    'ロックエラー
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                                "(得意先マスタ　得意先ｺｰﾄﾞ[" & PI_TokskCd & "])"
                Case Com01Def.Com01Err.Ok       'OK
                    ' Same counter check as the header locks: a non-default PI_OldCnter that
                    ' differs from the stored CNTER gives -100 before any date check.
                    If PI_OldCnter <> -1 Then
                        If CInt(retDs.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            rtn = -100
                            PO_ErrMsg = "対象の得意先マスタに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf & _
                                        "(得意先マスタ　得意先ｺｰﾄﾞ[" & PI_TokskCd & "])"
                            Exit Try
                        End If
                    End If

                    ' The closing-date check is skipped when no slip closing date is passed or
                    ' when SIME_TYPE is 2; otherwise both dates pass through Com06_99toDD before
                    ' being compared.
                    If PI_DenSimeYmd = "" OrElse CInt(retDs.Tables(0).Rows(0)("SIME_TYPE")) = 2 Then
                        '請求締対象外 もしくは 締処理を集計で行っている場合
                        '請求締日の比較は行わない
                    Else
                        Dim kakuteiYmd As String = Com06_99toDD(CStr(retDs.Tables(0).Rows(0)("SEIQ_KAKUTEI_YMD")).Trim)
                        Dim denSimeYmd As String = Com06_99toDD(PI_DenSimeYmd)

                        ' The dates are compared as strings, so the order matches date order only
                        ' when both converted values share one fixed-width format. A slip is
                        ' accepted when no confirmation date is stored or its closing date is
                        ' later; an equal date counts as already confirmed and gives -200.
                        If kakuteiYmd = "" OrElse kakuteiYmd < denSimeYmd Then
                            '請求確定日無し もしくは 伝票締日が確定日以降
                        Else
                            'すでに締め済み
                            rtn = -200
                            PO_ErrMsg = CStr(retDs.Tables(0).Rows(0)("TOKSK_RM")).Trim &
                                        " [" & PI_TokskCd & "]　は " & Com06_DayFmt(kakuteiYmd) & " で請求確定済みです。" & vbCrLf &
                                        "請求締切日が " & Com06_DayFmt(denSimeYmd) & " の伝票は登録できません"
                            Exit Try
                        End If
                    End If

                    rtn = 0
                Case Com01Def.Com01Err.Inv
                    '該当するデータがない
                    rtn = -150
                    PO_ErrMsg = "対象の得意先マスタは他端末もしくは自端末により削除されています。" & vbCrLf & _
                                "(得意先マスタ　得意先ｺｰﾄﾞ[" & PI_TokskCd & "])"
                Case Else
                    'エラー
                    'ロックできません（エラー）
                    PO_ErrMsg = "対象の得意先マスタのロックに失敗しました。" & vbCrLf & _
                                "(得意先マスタ　得意先ｺｰﾄﾞ[" & PI_TokskCd & "])"
            End Select


        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        Finally
            Try
                If Not (retDs Is Nothing) Then
                    retDs.Dispose()
                    retDs = Nothing
                End If
            Catch ex As Exception
                'とくに何もしない。
            End Try
        End Try

        Return rtn

    End Function


    ''' <summary>
    ''' 売上データのロック
    ''' </summary>
    ''' <param name="PI_KaisyaCd">会社コード</param>
    ''' <param name="PI_DataNo">データNo</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <param name="PI_OldCnter">旧Cnter</param>
    ''' <returns>0:OK -1:NG -255:Err</returns>
    ''' <remarks></remarks>
    Public Function Lock_D11_URI_HD(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer

        Const Constproc As String = Module1.CstSUBNAME & "Lock_D11_URI_HD"

        ' Same result scheme as Lock_D06_JYU_HD: 0 on success, -100 when CNTER has changed, -150
        ' when the sales header row is gone, and -255 for a lock conflict or other error.
        Dim rtn As Integer = -255 '戻り値


        Dim rtd As Com01Def.Com01Err '戻り値
        Dim sqlTxt As String = ""   'SQL
        Dim retDs As DataSet = Nothing

        Try

            PO_ErrMsg = ""

            'SQL
            sqlTxt = ""
            ' Takes an update lock on the sales header row identified by data number and company,
            ' held for the rest of the caller's transaction.
            sqlTxt = sqlTxt & "SELECT CNTER FROM D11_URI_HD WITH (UPDLOCK) "
            sqlTxt = sqlTxt & "WHERE "
            sqlTxt = sqlTxt & " DATA_NO = " & PI_DataNo & " AND "
            sqlTxt = sqlTxt & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            retDs = New DataSet
            rtd = m_Com01.ExecuteAdapter(sqlTxt, retDs, "")


            Select Case rtd
                Case Com01Def.Com01Err.LockErr    'ロックエラー
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                Case Com01Def.Com01Err.Ok       'OK
                    ' A default PI_OldCnter of -1 takes the lock without checking the counter; any
                    ' other value must equal the stored CNTER or the result is -100.
                    If PI_OldCnter <> -1 Then
                        If CInt(retDs.Tables(0).Rows(0)("CNTER")) <> PI_OldCnter Then
                            rtn = -100
                            PO_ErrMsg = "対象の売上データに対して他端末もしくは自端末から更新処理が行われています。" & vbCrLf & _
                                        "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                            Exit Try
                        End If
                    End If
                    rtn = 0
                Case Com01Def.Com01Err.Inv
                    '該当するデータがない
                    rtn = -150
                    PO_ErrMsg = "対象の売上データは他端末もしくは自端末により削除されています。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_DataNo & "])"
                Case Else
                    'エラー
                    'ロックできません（エラー）
                    PO_ErrMsg = "対象の売上データのロックに失敗しました。" & vbCrLf & _
                                "(売上データヘッダ　データNo[" & PI_DataNo & "])"
            End Select


        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        Finally
            Try
                If Not (retDs Is Nothing) Then
                    retDs.Dispose()
                    retDs = Nothing
                End If
            Catch ex As Exception
                'とくに何もしない。
            End Try
        End Try

        Return rtn

    End Function


    ''' <summary>
    ''' 商品マスタのロック
    ''' </summary>
    ''' <param name="PI_EndTnk">得意先納入先商品数量別単価マスタレコード</param>
    ''' <param name="PO_EndUDay">適用終了日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:ワーク作成 それ以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function Lock_M52_HIN(ByVal PI_EndTnk As typEndTnk,
                                ByRef PO_EndUDay As String,
                                ByRef PO_ErrMsg As String) As Integer

        Const Constproc As String = Module1.CstSUBNAME & "Lock_M52_HIN"

        ' Unlike the header locks, a missing row returns 15 with an empty PO_ErrMsg, leaving the
        ' caller to decide what that means; a lock conflict or other failure stays -255 with a
        ' message.
        Dim rtn As Integer = -255 '戻り値

        Dim rtd As Com01Def.Com01Err
        Dim sqlTxt As String = ""   'SQL
        Dim retDs As DataSet = Nothing

        Try

            ' Outputs are cleared first, so on any non-zero result PO_EndUDay is an empty string.
            PO_EndUDay = ""
            PO_ErrMsg = ""

            'SQL
            sqlTxt = ""
            sqlTxt = sqlTxt & "SELECT "
            sqlTxt = sqlTxt & " M52.SUR_ENDU_DAY, M52.JUR_ENDU_DAY "
            sqlTxt = sqlTxt & "FROM "
            sqlTxt = sqlTxt & " M52_HIN AS M52 WITH (UPDLOCK) "
            sqlTxt = sqlTxt & "WHERE "
            sqlTxt = sqlTxt & " M52.HIN_CD = '" & Replace(PI_EndTnk.HIN_CD, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M52.KAISYA_CD = '" & Replace(PI_EndTnk.KAISYA_CD, "'", "''") & "' "

            retDs = New DataSet
            rtd = m_Com01.ExecuteAdapter(sqlTxt, retDs, "")

            ' Only Ok falls through to read the row; every other case leaves through Exit Try, so
            ' Rows(0) is read only after a successful query.
            Select Case rtd
                Case Com01Def.Com01Err.LockErr    'ロックエラー
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                                "(商品マスタ　商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "])"
                    Exit Try
                Case Com01Def.Com01Err.Ok       'OK
                Case Com01Def.Com01Err.Inv
                    '該当するデータがない
                    rtn = 15
                    Exit Try
                Case Else
                    'エラー
                    PO_ErrMsg = "対象の商品マスタのロックに失敗しました。" & vbCrLf & _
                                "(商品マスタ　商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "])"
                    Exit Try
            End Select

            With retDs.Tables(0).Rows(0)
                ' Price category "K" takes the end date from JUR_ENDU_DAY; any other category,
                ' including an empty one, takes SUR_ENDU_DAY.
                If PI_EndTnk.TANKA_KBN = "K" Then
                    PO_EndUDay = CStr(.Item("JUR_ENDU_DAY")).Trim
                Else
                    PO_EndUDay = CStr(.Item("SUR_ENDU_DAY")).Trim
                End If
            End With

            rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine &
                        sf.GetMethod().Name
        Finally
            Try
                If Not (retDs Is Nothing) Then
                    retDs.Dispose()
                    retDs = Nothing
                End If
            Catch ex As Exception
                'とくに何もしない。
            End Try
        End Try

        Return rtn

    End Function


    ''' <summary>
    ''' 得意先別商品単価マスタのロック
    ''' </summary>
    ''' <param name="PI_EndTnk">得意先納入先商品数量別単価マスタレコード</param>
    ''' <param name="PO_EndUDay">適用終了日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:ワーク作成 それ以外:エラー</returns>
    ''' <remarks></remarks>
    Private Function Lock_M54_TOKSK_HIN_TNK(ByRef PI_EndTnk As typEndTnk,
                                ByRef PO_EndUDay As String,
                                ByRef PO_ErrMsg As String) As Integer

        Const Constproc As String = Module1.CstSUBNAME & "Lock_M54_TOKSK_HIN_TNK"

        ' Reports results like Lock_M52_HIN: 0 with the end date, 15 with no message when no price
        ' row matches, and -255 with a message otherwise.
        Dim rtn As Integer = -255 '戻り値

        Dim rtd As Com01Def.Com01Err
        Dim sqlTxt As String = ""   'SQL
        Dim retDs As DataSet = Nothing

        Try

            PO_EndUDay = ""
            PO_ErrMsg = ""

            'SQL
            sqlTxt = ""
            ' The row is matched on customer, item, price category and company; PI_EndTnk is
            ' passed ByRef, but none of its fields are changed here.
            sqlTxt = sqlTxt & "SELECT "
            sqlTxt = sqlTxt & " M54.ENDU_DAY "
            sqlTxt = sqlTxt & "FROM "
            sqlTxt = sqlTxt & " M54_TOKSK_HIN_TNK AS M54 WITH (UPDLOCK) "
            sqlTxt = sqlTxt & "WHERE "
            sqlTxt = sqlTxt & " M54.TOKSK_CD = '" & Replace(PI_EndTnk.TOKSK_CD, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M54.HIN_CD = '" & Replace(PI_EndTnk.HIN_CD, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M54.TANKA_KBN = '" & Replace(PI_EndTnk.TANKA_KBN, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M54.KAISYA_CD = '" & Replace(PI_EndTnk.KAISYA_CD, "'", "''") & "' "

            retDs = New DataSet
            rtd = m_Com01.ExecuteAdapter(sqlTxt, retDs, "")

            Select Case rtd
                Case Com01Def.Com01Err.LockErr    'ロックエラー
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                                "(得意先別商品単価マスタ　得意先ｺｰﾄﾞ[" & PI_EndTnk.TOKSK_CD & "]　商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "])"
                    Exit Try
                Case Com01Def.Com01Err.Ok       'OK
                Case Com01Def.Com01Err.Inv
                    '該当するデータがない
                    rtn = 15
                    Exit Try
                Case Else
                    'エラー
                    PO_ErrMsg = "対象の得意先別商品単価マスタのロックに失敗しました。" & vbCrLf & _
                                "(得意先別商品単価マスタ　得意先ｺｰﾄﾞ[" & PI_EndTnk.TOKSK_CD & "]　商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "])"
                    Exit Try
            End Select

            ' Trimmed before it is returned, so the caller receives the end date without
            ' surrounding spaces.
            PO_EndUDay = CStr(retDs.Tables(0).Rows(0)("ENDU_DAY")).Trim

            rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        Finally
            Try
                If Not (retDs Is Nothing) Then
                    retDs.Dispose()
                    retDs = Nothing
                End If
            Catch ex As Exception
                'とくに何もしない。
            End Try
        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' 得意先納入先商品数量別単価マスタのロック
    ''' </summary>
    ''' <param name="PI_TokNouHinSurArg">販売単価算出パラメータ</param>
    ''' <param name="PO_ToSur">上限数量</param>
    ''' <param name="PO_EndUDay">適用終了日</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:OK 0以外:NG or ERR</returns>
    ''' <remarks></remarks>
    Private Function Lock_M56_T_N_HIN_SUR_TNK(ByVal PI_TokNouHinSurArg As typTokNouHinSurArg,
                                ByRef PO_ToSur As Decimal,
                                ByRef PO_EndUDay As String,
                                ByRef PO_ErrMsg As String) As Integer

        Const Constproc As String = Module1.CstSUBNAME & "Lock_M56_T_N_HIN_SUR_TNK"

        Dim rtn As Integer = -255 '戻り値

        Dim rtd As Com01Def.Com01Err
        Dim sqlTxt As String = ""   'SQL
        Dim retDs As DataSet = Nothing

        Try

            ' All outputs are reset up front, so PO_ToSur stays 0 and PO_EndUDay stays empty on
            ' every non-zero result.
            PO_ToSur = 0
            PO_EndUDay = ""
            PO_ErrMsg = ""

            'SQL
            sqlTxt = ""
            ' Picks the quantity tier that covers the requested quantity: among rows whose upper
            ' bound TO_SUR is at least SUR, the one with the smallest bound. Example: tiers with
            ' TO_SUR 10, 50 and 100 and SUR 30 select the 50 tier; SUR 120 matches none and gives
            ' 15.
            sqlTxt = sqlTxt & "SELECT TOP 1 "
            sqlTxt = sqlTxt & " M56.TO_SUR, M56.ENDU_DAY "
            sqlTxt = sqlTxt & "FROM "
            sqlTxt = sqlTxt & " M56_T_N_HIN_SUR_TNK AS M56 WITH (UPDLOCK) "
            sqlTxt = sqlTxt & "WHERE "
            sqlTxt = sqlTxt & " M56.TOKSK_CD = '" & Replace(PI_TokNouHinSurArg.TOKSK_CD, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M56.NOUNYU_CD = '" & Replace(PI_TokNouHinSurArg.NOUNYU_CD, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M56.HIN_CD = '" & Replace(PI_TokNouHinSurArg.HIN_CD, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M56.TANKA_KBN = '" & Replace(PI_TokNouHinSurArg.TANKA_KBN, "'", "''") & "' AND "
            sqlTxt = sqlTxt & " M56.TO_SUR >= " & PI_TokNouHinSurArg.SUR & " AND "
            sqlTxt = sqlTxt & " M56.KAISYA_CD = '" & Replace(PI_TokNouHinSurArg.KAISYA_CD, "'", "''") & "' "
            sqlTxt = sqlTxt & "ORDER BY "
            sqlTxt = sqlTxt & " M56.TO_SUR "

            retDs = New DataSet
            rtd = m_Com01.ExecuteAdapter(sqlTxt, retDs, "")

            ' As in the other master locks, only Ok goes on to read Rows(0); LockErr and other
            ' errors keep -255 with a message, and Inv returns 15 without one.
            Select Case rtd
                Case Com01Def.Com01Err.LockErr    'ロックエラー
                    'ロックエラー
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & _
                                "(得意先納入先商品数量別単価マスタ　得意先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.TOKSK_CD & "]　納入先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.NOUNYU_CD & "]　商品ｺｰﾄﾞ[" & PI_TokNouHinSurArg.HIN_CD & "])"
                    Exit Try
                Case Com01Def.Com01Err.Ok       'OK
                Case Com01Def.Com01Err.Inv
                    '該当するデータがない
                    rtn = 15
                    Exit Try
                Case Else
                    'エラー
                    PO_ErrMsg = "対象の得意先納入先商品数量別単価マスタのロックに失敗しました。" & vbCrLf & _
                                "(得意先納入先商品数量別単価マスタ　得意先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.TOKSK_CD & "]　納入先ｺｰﾄﾞ[" & PI_TokNouHinSurArg.NOUNYU_CD & "]　商品ｺｰﾄﾞ[" & PI_TokNouHinSurArg.HIN_CD & "])"
                    Exit Try
            End Select

            ' Both outputs come from the single tier row chosen by TOP 1, so the upper bound
            ' returned is the one whose end date is reported.
            With retDs.Tables(0).Rows(0)
                PO_ToSur = CDec(.Item("TO_SUR"))
                PO_EndUDay = CStr(.Item("ENDU_DAY")).Trim
            End With

            rtn = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & _
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & _
                        sf.GetMethod().Name
        Finally
            Try
                If Not (retDs Is Nothing) Then
                    retDs.Dispose()
                    retDs = Nothing
                End If
            Catch ex As Exception
                'とくに何もしない。
            End Try
        End Try

        Return rtn

    End Function


End Class
