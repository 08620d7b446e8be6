Option Strict On
Option Explicit On
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Interop
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Text
Imports LornefenCommon
Imports LornefenCommon.FKCom.Fk01Def
Imports LornefenCommon.FKCom.Fk02Def
Partial Public Class CLS_D06_Jyu

    ''' <summary>
    ''' D02_MIT_BD 更新
    ''' </summary>
    Public Function Update_D02_MIT_BD(ByVal PI_KaisyaCd As String, ByVal PI_MDataNo As Integer, ByVal PI_MMeiSeq As Integer, ByVal PI_JyuSumiFl As FKDef.genmJyuSumiFl, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        '******************************
        ' 戻り値　０：正常　−２５５：その他エラー　
        '******************************
        Update_D02_MIT_BD = -255

        ' The UPDATE text is built in this builder and then run once through m_Com01.RunSql.
        Dim WW_SqlBdTxt As New StringBuilder

        Dim WW_RunSqlErr As Com01Def.Com01Err
        ' RunSql fills this with the affected row count. The count check below uses it to tell a
        ' match from a missing row.
        Dim WW_RecordCount As Integer

        ' The result stays -255 unless every check passes. Each failure branch writes PO_ErrMsg
        ' and leaves through Exit Try, so callers should read the message whenever the result is
        ' not 0.
        Try
            'クエリー文の設定
            PO_ErrMsg = ""
            '01
            WW_SqlBdTxt.Length = 0
            WW_SqlBdTxt.AppendLine("UPDATE D02_MIT_BD SET ")
            ' The enum is joined to the text as its numeric value, not its name. The column
            ' therefore receives a number.
            WW_SqlBdTxt.AppendLine(" JYU_SUMI_FL = " & PI_JyuSumiFl & ", ")
            ' The same PI_MntYmd string is written to both MNT_YMD and CHG_YMD. The caller decides
            ' its format, because it is inserted as a quoted literal with no conversion.
            WW_SqlBdTxt.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            WW_SqlBdTxt.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")
            ' The operator comes from the shared gstrInpMan value, not from a parameter. The D06
            ' header methods take it from the header structure instead.
            WW_SqlBdTxt.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
            ' CNTER is raised by one on every update. A reader holding an older CNTER can then
            ' detect the change, in the way Lock_D06_JYU_HD compares PI_OldCnter.
            WW_SqlBdTxt.AppendLine(" CNTER = (CNTER + 1) ")
            WW_SqlBdTxt.AppendLine("WHERE ")
            ' The row is matched on data number, detail sequence and company code. A correct call
            ' touches one body line of one estimate.
            WW_SqlBdTxt.AppendLine(" MDATA_NO = " & PI_MDataNo & " AND ")
            WW_SqlBdTxt.AppendLine(" MMEI_SEQ = " & PI_MMeiSeq & " AND ")
            WW_SqlBdTxt.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")
            '02　実行SQL
            '02-1 実行SQL
            WW_RunSqlErr = m_Com01.RunSql(WW_SqlBdTxt.ToString, WW_RecordCount)

            '03　SQL成功確認
            '－－正常
            If WW_RunSqlErr = Com01Def.Com01Err.Ok Then
                '－－排他エラー
            ElseIf WW_RunSqlErr = Com01Def.Com01Err.LockErr Then
                ' A lock failure keeps the result at -255. Only the message separates it from the
                ' other failures.
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & "(見積データボディ　データNo[" & PI_MDataNo & "]　明細SEQ[" & PI_MMeiSeq & "])"
                Exit Try
                '－－DBエラー
            Else
                PO_ErrMsg = "見積データボディの更新に失敗しました。" & vbCrLf & "(見積データボディ　データNo[" & PI_MDataNo & "]　明細SEQ[" & PI_MMeiSeq & "])"
                Exit Try
            End If

            '04　レコード件数確認
            If WW_RecordCount = 0 Then
                ' A successful statement that changed no rows counts as a failure here. The key
                ' did not match, for example when the row was deleted or the company code differs.
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & "(見積データボディ　データNo[" & PI_MDataNo & "]　明細SEQ[" & PI_MMeiSeq & "])"
                Exit Try
            End If

            ' The function reaches 0 only after the SQL succeeded and at least one row was
            ' changed.
            Update_D02_MIT_BD = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            ' GetFrame(0) of a fresh StackTrace is the current method. The message therefore ends
            ' with this class and method name after the exception text.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        ' The function returns whatever value was assigned last: 0 on success, otherwise the
        ' initial -255.
        Exit Function

    End Function

    ''' <summary>
    ''' D06_JYU_HD ロック
    ''' </summary>
    Public Function Lock_D06_JYU_HD(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String, Optional PI_OldCnter As Integer = -1) As Integer
        '******************************
        ' PI_OldCnterを指定するとDB上のCNTERと比較し、異なる場合は更新対象のデータが既に更新されているため
        ' 戻り値−１００を返す。
        ' 戻り値　０：正常　−１００：排他エラー　−１５０：無効エラー　−２５５：その他エラー　
        '******************************
        Lock_D06_JYU_HD = -255

        ' The DataSet is declared outside the Try so the Finally block can dispose it on every
        ' exit path.
        Dim WW_Dset As DataSet = Nothing

        Dim WW_SqlTxt As New StringBuilder
        Dim WW_RunSqlErr As Com01Def.Com01Err


        Try
            'クエリー文の設定
            PO_ErrMsg = ""
            '01
            WW_SqlTxt.Length = 0
            ' UPDLOCK takes an update lock on the header row while reading CNTER. On SQL Server
            ' that lock lasts until the enclosing transaction ends, so this call belongs inside
            ' the same transaction as the later update or delete of that header.
            WW_SqlTxt.AppendLine("SELECT CNTER FROM D06_JYU_HD WITH (UPDLOCK) ")
            WW_SqlTxt.AppendLine("WHERE ")
            WW_SqlTxt.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            WW_SqlTxt.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")

            '02　ロック
            '02-1 クエリー実行
            WW_Dset = New DataSet
            ' The third argument is passed as an empty string. The rows land in the first table of
            ' WW_Dset, which the CNTER check reads.
            WW_RunSqlErr = m_Com01.ExecuteAdapter(WW_SqlTxt.ToString, WW_Dset, "")
            '03　SQL成功確認
            '－－正常
            Select Case WW_RunSqlErr
                ' The CNTER check runs only on the Ok path. If Ok comes with no rows, Rows(0)
                ' throws, and the Catch leaves -255 with the exception text.
                Case Com01Def.Com01Err.Ok
                    '－－レコード件数
                    If PI_OldCnter <> -1 Then
                        ' The stored counter is compared with PI_OldCnter when it is not the
                        ' default -1. For example, a value read as 3 passes if the row still holds
                        ' 3, but returns -100 if an update has since raised it to 4.
                        If PI_OldCnter <> CInt(WW_Dset.Tables(0).Rows(0).Item("CNTER")) Then
                            Lock_D06_JYU_HD = -100
                            PO_ErrMsg = "対象の受注データに対して他端末もしくは自端末により更新処理が行われています。" & vbCrLf & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                            Exit Try
                        End If
                    End If
                    '－－排他エラー
                Case Com01Def.Com01Err.LockErr
                    ' In this lock-error case the result stays -255, not -100. Callers that branch
                    ' on -100 only see concurrent changes found through the CNTER comparison.
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try

                    '－－レコードなしエラー
                Case Com01Def.Com01Err.Inv
                    ' -150 is returned when RunSql reports Inv. The message treats that as the
                    ' header having been deleted.
                    Lock_D06_JYU_HD = -150
                    PO_ErrMsg = "対象の受注データは他端末もしくは自端末により削除されています。" & vbCrLf & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try

                    '－－DBエラー
                Case Else
                    PO_ErrMsg = "対象の受注データのロックに失敗しました。" & vbCrLf & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                    Exit Try

            End Select

            ' 0 means the row was read and locked and, when PI_OldCnter was given, its counter
            ' matched.
            Lock_D06_JYU_HD = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally

            ' Disposal errors are swallowed in their own Try. That way they cannot replace the
            ' result or PO_ErrMsg already set.
            Try
                If Not WW_Dset Is Nothing Then
                    WW_Dset.Dispose()
                    WW_Dset = Nothing
                End If
            Catch ex As Exception
                '何もしない
            End Try
        End Try
        Exit Function

    End Function

    ''' <summary>
    ''' D06_JYU_HD 追加
    ''' </summary>
    Public Function Insert_D06_JYU_HD(ByRef PI_HdStruct As gtypJyuHd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        '******************************
        ' 戻り値　０：正常　−２５５：その他エラー　
        '******************************
        Insert_D06_JYU_HD = -255

        ' The INSERT column list and the VALUES list are appended in the same order. Adding or
        ' moving a column means changing both blocks at matching positions.
        Dim WW_SqlTxt As New StringBuilder

        Dim WW_RunSqlErr As Com01Def.Com01Err

        Try
            'クエリー文の設定
            PO_ErrMsg = ""
            '01
            WW_SqlTxt.Length = 0
            WW_SqlTxt.AppendLine("INSERT INTO D06_JYU_HD (")
            WW_SqlTxt.AppendLine(" KAISYA_CD, ")
            WW_SqlTxt.AppendLine(" JDATA_NO, ")
            WW_SqlTxt.AppendLine(" JYU_NO, ")
            WW_SqlTxt.AppendLine(" MDATA_NO, ")
            WW_SqlTxt.AppendLine(" MIT_NO, ")
            WW_SqlTxt.AppendLine(" SETL_YMD, ")
            WW_SqlTxt.AppendLine(" DEN_YMD, ")
            WW_SqlTxt.AppendLine(" NOUKI_YMD, ")
            WW_SqlTxt.AppendLine(" TIKU_CD, ")
            WW_SqlTxt.AppendLine(" TOKSK_TNO, ")
            WW_SqlTxt.AppendLine(" SEQSK_CD, ")
            WW_SqlTxt.AppendLine(" TOKSK_CD, ")
            WW_SqlTxt.AppendLine(" TOKSK_NM1, ")
            WW_SqlTxt.AppendLine(" TOKSK_NM2, ")
            WW_SqlTxt.AppendLine(" GOTANTOU, ")
            WW_SqlTxt.AppendLine(" GENKAKE_FL, ")
            WW_SqlTxt.AppendLine(" TAX_PROC_FL, ")
            WW_SqlTxt.AppendLine(" TAN_CD, ")
            WW_SqlTxt.AppendLine(" BUKA_CD, ")
            WW_SqlTxt.AppendLine(" JIGYOU_CD, ")
            WW_SqlTxt.AppendLine(" PROJ_CD, ")
            WW_SqlTxt.AppendLine(" KENMEI, ")
            WW_SqlTxt.AppendLine(" NOUNYU_CD, ")
            WW_SqlTxt.AppendLine(" NOUNYU_NM1, ")
            WW_SqlTxt.AppendLine(" NOUNYU_NM2, ")
            WW_SqlTxt.AppendLine(" POST_NO, ")
            WW_SqlTxt.AppendLine(" ADR1, ")
            WW_SqlTxt.AppendLine(" ADR2, ")
            WW_SqlTxt.AppendLine(" TELNO, ")
            WW_SqlTxt.AppendLine(" TEKI_CD, ")
            WW_SqlTxt.AppendLine(" TEKI_NM1, ")
            WW_SqlTxt.AppendLine(" TEKI_NM2, ")
            WW_SqlTxt.AppendLine(" MEMO, ")
            WW_SqlTxt.AppendLine(" FILE_PATH, ")
            WW_SqlTxt.AppendLine(" CHECK_FL, ")
            WW_SqlTxt.AppendLine(" DENHA_FL, ")
            WW_SqlTxt.AppendLine(" SYUKKODEN_FL, ")
            WW_SqlTxt.AppendLine(" IMPORT_FL, ")
            WW_SqlTxt.AppendLine(" TOTAL_KIN, ")
            WW_SqlTxt.AppendLine(" LINE_CNT, ")
            WW_SqlTxt.AppendLine(" MNT_PG_ID, ")
            WW_SqlTxt.AppendLine(" MNT_PC_NM, ")
            WW_SqlTxt.AppendLine(" TRK_YMD, ")
            WW_SqlTxt.AppendLine(" MNT_YMD, ")
            WW_SqlTxt.AppendLine(" CHG_YMD, ")
            WW_SqlTxt.AppendLine(" INPMAN, ")
            WW_SqlTxt.AppendLine(" CNTER ")
            WW_SqlTxt.AppendLine(") VALUES (")
            WW_SqlTxt.AppendLine(" '" & PI_HdStruct.KAISYA_CD & "', ")
            WW_SqlTxt.AppendLine(" " & PI_HdStruct.JDATA_NO & ", ")
            ' The order number is trimmed and then left-padded with spaces to nine characters. For
            ' example, " 123 " becomes six spaces followed by "123", and a value longer than nine
            ' is left as is. A Nothing value throws here and ends in the Catch.
            WW_SqlTxt.AppendLine(" '" & Com06_ForSql(PI_HdStruct.JYU_NO.Trim.PadLeft(9), False) & "', ")
            WW_SqlTxt.AppendLine(" " & PI_HdStruct.MDATA_NO & ", ")
            WW_SqlTxt.AppendLine(" '" & Com06_ForSql(PI_HdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ")
            WW_SqlTxt.AppendLine(" '" & PI_HdStruct.SETL_YMD & "', ")
            WW_SqlTxt.AppendLine(" '" & PI_HdStruct.DEN_YMD & "', ")
            WW_SqlTxt.AppendLine(" '" & PI_HdStruct.NOUKI_YMD & "', ")
            WW_SqlTxt.AppendLine(" '" & PI_HdStruct.TIKU_CD & "', ")
            ' Free-text fields are passed through Com06_ForSql and written with the N prefix as
            ' Unicode literals. Code fields are inserted in plain quotes as given.
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TOKSK_TNO, False) & "', ")
            WW_SqlTxt.AppendLine(" '" & PI_HdStruct.SEQSK_CD & "', ")
            WW_SqlTxt.AppendLine(" '" & PI_HdStruct.TOKSK_CD & "', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.GOTANTOU, False) & "', ")
            ' Flag fields are written unquoted as numbers, so they must hold numeric values.
            WW_SqlTxt.AppendLine(" " & PI_HdStruct.GENKAKE_FL & ", ")
            WW_SqlTxt.AppendLine(" " & PI_HdStruct.TAX_PROC_FL & ", ")
            WW_SqlTxt.AppendLine(" '" & PI_HdStruct.TAN_CD & "', ")
            WW_SqlTxt.AppendLine(" '" & PI_HdStruct.BUKA_CD & "', ")
            WW_SqlTxt.AppendLine(" '" & PI_HdStruct.JIGYOU_CD & "', ")
            WW_SqlTxt.AppendLine(" '" & PI_HdStruct.PROJ_CD & "', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.KENMEI, False) & "', ")
            WW_SqlTxt.AppendLine(" '" & PI_HdStruct.NOUNYU_CD & "', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.NOUNYU_NM1, False) & "', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.NOUNYU_NM2, False) & "', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.POST_NO, False) & "', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.ADR1, False) & "', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.ADR2, False) & "', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")
            WW_SqlTxt.AppendLine(" '" & PI_HdStruct.TEKI_CD & "', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TEKI_NM1, False) & "', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.TEKI_NM2, False) & "', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(PI_HdStruct.FILE_PATH, False) & "', ")
            WW_SqlTxt.AppendLine(" " & PI_HdStruct.CHECK_FL & ", ")
            WW_SqlTxt.AppendLine(" " & PI_HdStruct.DENHA_FL & ", ")
            WW_SqlTxt.AppendLine(" " & PI_HdStruct.SYUKKODEN_FL & ", ")
            WW_SqlTxt.AppendLine(" " & PI_HdStruct.IMPORT_FL & ", ")
            ' The total amount and the line count are not taken from the structure. They are
            ' recomputed from the body lines so the header matches its details at insert time.
            Dim WW_LineCnt As Integer = 0       '行数
            Dim WW_TotalKin As Decimal = 0      '合計金額
            Dim WW_I As Integer
            For WW_I = 0 To PI_HdStruct.Bd.Count - 1
                ' Lines marked for deletion through KousinSiji, and lines with DelChk set, add
                ' nothing to either the total or the count.
                If PI_HdStruct.Bd(WW_I).KousinSiji <> enmKouSiji.Del Then
                    '合計金額
                    If PI_HdStruct.Bd(WW_I).DelChk = False Then
                        ' Each remaining line adds ZEIOFF plus IKKATUZEI. For example, a normal
                        ' line with 1000 and 0 plus a 991 tax line with 0 and 100 give a total of
                        ' 1100.
                        WW_TotalKin = WW_TotalKin + (PI_HdStruct.Bd(WW_I).ZEIOFF + PI_HdStruct.Bd(WW_I).IKKATUZEI)
                    End If
                    '行数
                    If PI_HdStruct.Bd(WW_I).DelChk = False Then
                        ' Lines with DENKU_CD 991 or 992 are always counted. Other lines count
                        ' only when LINE_NO is below gunyTAX_LAST_LINE_NO, so in the example above
                        ' the count is 2 when the normal line's number is under that limit.
                        If PI_HdStruct.Bd(WW_I).DENKU_CD = "991" Or PI_HdStruct.Bd(WW_I).DENKU_CD = "992" Then
                            '一括消費税行
                            WW_LineCnt += 1
                        ElseIf PI_HdStruct.Bd(WW_I).LINE_NO < gunyTAX_LAST_LINE_NO Then
                            '通常の明細行（消費税行以外）
                            WW_LineCnt += 1
                        End If
                    End If

                End If
            Next
            ' The decimal total and the integer count are joined as text in the same column order
            ' as TOTAL_KIN and LINE_CNT.
            WW_SqlTxt.AppendLine(" " & WW_TotalKin & ", ")
            WW_SqlTxt.AppendLine(" " & WW_LineCnt & ", ")
            ' MNT_PG_ID is a fixed literal here, and the terminal name comes from the shared
            ' gstrTanmatuName.
            WW_SqlTxt.AppendLine(" 'D61', ")
            WW_SqlTxt.AppendLine(" N'" & Com06_ForSql(gstrTanmatuName, False) & "', ")
            ' PI_MntYmd fills TRK_YMD, MNT_YMD and CHG_YMD. The creation and change stamps of a
            ' new header are therefore identical.
            WW_SqlTxt.AppendLine(" '" & PI_MntYmd & "', ")
            WW_SqlTxt.AppendLine(" '" & PI_MntYmd & "', ")
            WW_SqlTxt.AppendLine(" '" & PI_MntYmd & "', ")
            WW_SqlTxt.AppendLine(" '" & PI_HdStruct.INPMAN & "', ")
            ' A new header starts with CNTER 0. Each Update_D06_JYU_HD then raises it, which is
            ' the value Lock_D06_JYU_HD compares.
            WW_SqlTxt.AppendLine(" " & 0 & " ")
            WW_SqlTxt.AppendLine(") ")
            '02　実行SQL
            '02-1 実行SQL
            WW_RunSqlErr = m_Com01.RunSql(WW_SqlTxt.ToString, 0)

            '03　SQL成功確認
            '－－正常
            If WW_RunSqlErr = Com01Def.Com01Err.Ok Then
                '－－排他エラー
            ElseIf WW_RunSqlErr = Com01Def.Com01Err.LockErr Then
                ' The affected row count is not requested for the insert. Success depends only on
                ' the RunSql result.
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf & "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                Exit Try
                '－－主キーエラー
            ElseIf WW_RunSqlErr = Com01Def.Com01Err.PrKeyErr Then
                ' A primary key clash is reported on its own. Another insert with the same company
                ' and data number got there first.
                PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf & "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                Exit Try
                '－－DBエラー
            Else
                PO_ErrMsg = "受注データヘッダの追加に失敗しました。" & vbCrLf & "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                Exit Try
            End If

            ' 0 is set only when RunSql returned Ok. Every other result has left earlier with a
            ' message and -255.
            Insert_D06_JYU_HD = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Exit Function

    End Function

    ''' <summary>
    ''' D06_JYU_HD 更新
    ''' </summary>
    Public Function Update_D06_JYU_HD(ByRef PI_HdStruct As gtypJyuHd, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        '******************************
        ' 戻り値　０：正常　−２５５：その他エラー　
        '******************************
        Update_D06_JYU_HD = -255

        ' The UPDATE repeats the insert's field handling: trim and pad to nine, Com06_ForSql with
        ' N literals, and numeric flags. A change to one method's format usually needs the same
        ' change in the other.
        Dim WW_SqlTxt As New StringBuilder

        Dim WW_RunSqlErr As Com01Def.Com01Err
        Dim WW_RecordCount As Integer

        Try
            'クエリー文の設定
            PO_ErrMsg = ""
            '01
            WW_SqlTxt.Length = 0
            WW_SqlTxt.AppendLine("UPDATE D06_JYU_HD SET ")
            ' JYU_NO and MIT_NO are padded exactly as on insert, so stored values keep one
            ' nine-character form.
            WW_SqlTxt.AppendLine(" JYU_NO = '" & Com06_ForSql(PI_HdStruct.JYU_NO.Trim.PadLeft(9), False) & "', ")
            WW_SqlTxt.AppendLine(" MDATA_NO = " & PI_HdStruct.MDATA_NO & ", ")
            WW_SqlTxt.AppendLine(" MIT_NO = '" & Com06_ForSql(PI_HdStruct.MIT_NO.Trim.PadLeft(9), False) & "', ")
            WW_SqlTxt.AppendLine(" SETL_YMD = '" & PI_HdStruct.SETL_YMD & "', ")
            WW_SqlTxt.AppendLine(" DEN_YMD = '" & PI_HdStruct.DEN_YMD & "', ")
            WW_SqlTxt.AppendLine(" NOUKI_YMD = '" & PI_HdStruct.NOUKI_YMD & "', ")
            WW_SqlTxt.AppendLine(" TIKU_CD = '" & PI_HdStruct.TIKU_CD & "', ")
            WW_SqlTxt.AppendLine(" TOKSK_TNO = N'" & Com06_ForSql(PI_HdStruct.TOKSK_TNO, False) & "', ")
            WW_SqlTxt.AppendLine(" SEQSK_CD = '" & PI_HdStruct.SEQSK_CD & "', ")
            WW_SqlTxt.AppendLine(" TOKSK_CD = '" & PI_HdStruct.TOKSK_CD & "', ")
            WW_SqlTxt.AppendLine(" TOKSK_NM1 = N'" & Com06_ForSql(PI_HdStruct.TOKSK_NM1, False) & "', ")
            WW_SqlTxt.AppendLine(" TOKSK_NM2 = N'" & Com06_ForSql(PI_HdStruct.TOKSK_NM2, False) & "', ")
            WW_SqlTxt.AppendLine(" GOTANTOU = N'" & Com06_ForSql(PI_HdStruct.GOTANTOU, False) & "', ")
            WW_SqlTxt.AppendLine(" GENKAKE_FL = " & PI_HdStruct.GENKAKE_FL & ", ")
            WW_SqlTxt.AppendLine(" TAX_PROC_FL = " & PI_HdStruct.TAX_PROC_FL & ", ")
            WW_SqlTxt.AppendLine(" TAN_CD = '" & PI_HdStruct.TAN_CD & "', ")
            WW_SqlTxt.AppendLine(" BUKA_CD = '" & PI_HdStruct.BUKA_CD & "', ")
            WW_SqlTxt.AppendLine(" JIGYOU_CD = '" & PI_HdStruct.JIGYOU_CD & "', ")
            WW_SqlTxt.AppendLine(" PROJ_CD = '" & PI_HdStruct.PROJ_CD & "', ")
            WW_SqlTxt.AppendLine(" KENMEI = N'" & Com06_ForSql(PI_HdStruct.KENMEI, False) & "', ")
            WW_SqlTxt.AppendLine(" NOUNYU_CD = '" & PI_HdStruct.NOUNYU_CD & "', ")
            WW_SqlTxt.AppendLine(" NOUNYU_NM1 = N'" & Com06_ForSql(PI_HdStruct.NOUNYU_NM1, False) & "', ")
            WW_SqlTxt.AppendLine(" NOUNYU_NM2 = N'" & Com06_ForSql(PI_HdStruct.NOUNYU_NM2, False) & "', ")
            WW_SqlTxt.AppendLine(" POST_NO = N'" & Com06_ForSql(PI_HdStruct.POST_NO, False) & "', ")
            WW_SqlTxt.AppendLine(" ADR1 = N'" & Com06_ForSql(PI_HdStruct.ADR1, False) & "', ")
            WW_SqlTxt.AppendLine(" ADR2 = N'" & Com06_ForSql(PI_HdStruct.ADR2, False) & "', ")
            WW_SqlTxt.AppendLine(" TELNO = N'" & Com06_ForSql(PI_HdStruct.TELNO, False) & "', ")
            WW_SqlTxt.AppendLine(" TEKI_CD = '" & PI_HdStruct.TEKI_CD & "', ")
            WW_SqlTxt.AppendLine(" TEKI_NM1 = N'" & Com06_ForSql(PI_HdStruct.TEKI_NM1, False) & "', ")
            WW_SqlTxt.AppendLine(" TEKI_NM2 = N'" & Com06_ForSql(PI_HdStruct.TEKI_NM2, False) & "', ")
            WW_SqlTxt.AppendLine(" MEMO = N'" & Com06_ForSql(PI_HdStruct.MEMO, False) & "', ")
            WW_SqlTxt.AppendLine(" FILE_PATH = N'" & Com06_ForSql(PI_HdStruct.FILE_PATH, False) & "', ")
            WW_SqlTxt.AppendLine(" CHECK_FL = " & PI_HdStruct.CHECK_FL & ", ")
            WW_SqlTxt.AppendLine(" DENHA_FL = " & PI_HdStruct.DENHA_FL & ", ")
            ' IMPORT_FL and TRK_YMD are not in the SET list. They keep the values written at
            ' insert, and KAISYA_CD and JDATA_NO serve only as the key.
            WW_SqlTxt.AppendLine(" SYUKKODEN_FL = " & PI_HdStruct.SYUKKODEN_FL & ", ")

            Dim WW_LineCnt As Integer = 0       '行数
            Dim WW_TotalKin As Decimal = 0      '合計金額
            ' The total and line count are recomputed with the same rules as the insert. Skipped
            ' lines are those marked Del or DelChk, and lines from gunyTAX_LAST_LINE_NO up count
            ' only when DENKU_CD is 991 or 992.
            For WW_I As Integer = 0 To PI_HdStruct.Bd.Count - 1
                If PI_HdStruct.Bd(WW_I).KousinSiji <> enmKouSiji.Del Then
                    '合計金額
                    If PI_HdStruct.Bd(WW_I).DelChk = False Then
                        WW_TotalKin = WW_TotalKin + (PI_HdStruct.Bd(WW_I).ZEIOFF + PI_HdStruct.Bd(WW_I).IKKATUZEI)
                    End If
                    '行数
                    If PI_HdStruct.Bd(WW_I).DelChk = False Then
                        If PI_HdStruct.Bd(WW_I).DENKU_CD = "991" Or PI_HdStruct.Bd(WW_I).DENKU_CD = "992" Then
                            '一括消費税行
                            WW_LineCnt += 1
                        ElseIf PI_HdStruct.Bd(WW_I).LINE_NO < gunyTAX_LAST_LINE_NO Then
                            '通常の明細行（消費税行以外）
                            WW_LineCnt += 1
                        End If
                    End If

                End If
            Next
            WW_SqlTxt.AppendLine(" TOTAL_KIN = " & WW_TotalKin & ", ")
            WW_SqlTxt.AppendLine(" LINE_CNT = " & WW_LineCnt & ", ")
            WW_SqlTxt.AppendLine(" MNT_PG_ID = 'D61', ")
            WW_SqlTxt.AppendLine(" MNT_PC_NM = N'" & Com06_ForSql(gstrTanmatuName, False) & "', ")
            WW_SqlTxt.AppendLine(" MNT_YMD = '" & PI_MntYmd & "', ")
            WW_SqlTxt.AppendLine(" CHG_YMD = '" & PI_MntYmd & "', ")
            WW_SqlTxt.AppendLine(" INPMAN = '" & PI_HdStruct.INPMAN & "', ")
            ' Raising CNTER here is what makes an earlier PI_OldCnter differ at the next
            ' Lock_D06_JYU_HD call.
            WW_SqlTxt.AppendLine(" CNTER = (CNTER + 1) ")
            WW_SqlTxt.AppendLine("WHERE ")
            ' The key is company code plus data number, the same pair used by the lock and the
            ' delete.
            WW_SqlTxt.AppendLine(" JDATA_NO = " & PI_HdStruct.JDATA_NO & " AND ")
            WW_SqlTxt.AppendLine(" KAISYA_CD = '" & PI_HdStruct.KAISYA_CD & "' ")
            '02　実行SQL
            '02-1 実行SQL
            WW_RunSqlErr = m_Com01.RunSql(WW_SqlTxt.ToString, WW_RecordCount)

            '03　SQL成功確認
            '－－正常
            If WW_RunSqlErr = Com01Def.Com01Err.Ok Then
                '－－排他エラー
            ElseIf WW_RunSqlErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                Exit Try
                '－－DBエラー
            Else
                PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf & "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                Exit Try
            End If

            '04　レコード件数確認
            If WW_RecordCount = 0 Then
                ' An Ok result with zero rows changed means no header matched the key. It fails
                ' with -255 instead of counting as success.
                PO_ErrMsg = "更新データがありませんでした。" & vbCrLf & "(受注データヘッダ　データNo[" & PI_HdStruct.JDATA_NO & "])"
                Exit Try
            End If

            ' Success needs both an Ok result and at least one updated row.
            Update_D06_JYU_HD = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Exit Function

    End Function

    ''' <summary>
    ''' D06_JYU_HD 削除
    ''' </summary>
    Public Function Delete_D06_JYU_HD(ByVal PI_KaisyaCd As String, ByVal PI_JDataNo As Integer, ByRef PO_ErrMsg As String) As Integer
        '******************************
        ' 戻り値　０：正常　−２５５：その他エラー　
        '******************************
        Delete_D06_JYU_HD = -255

        Dim WW_SqlTxt As New StringBuilder

        Dim WW_RunSqlErr As Com01Def.Com01Err

        Try
            'クエリー文の設定
            PO_ErrMsg = ""
            '01
            WW_SqlTxt.Length = 0
            ' Only the header row is removed. No body rows are touched.
            WW_SqlTxt.AppendLine("DELETE FROM D06_JYU_HD ")
            WW_SqlTxt.AppendLine("WHERE ")
            WW_SqlTxt.AppendLine(" JDATA_NO = " & PI_JDataNo & " AND ")
            ' The key matches the one Lock_D06_JYU_HD uses, so a header locked in the same
            ' transaction is the one deleted.
            WW_SqlTxt.AppendLine(" KAISYA_CD = '" & PI_KaisyaCd & "' ")
            '02　実行SQL
            '02-1 実行SQL
            WW_RunSqlErr = m_Com01.RunSql(WW_SqlTxt.ToString, 0)

            '03　SQL成功確認
            '－－正常
            If WW_RunSqlErr = Com01Def.Com01Err.Ok Then
                '－－排他エラー
            ElseIf WW_RunSqlErr = Com01Def.Com01Err.LockErr Then
                ' No row count is passed back. A delete that matches nothing still reaches 0.
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Exit Try
                '－－DBエラー
            Else
                PO_ErrMsg = "受注データヘッダの更新に失敗しました。" & vbCrLf & "(受注データヘッダ　データNo[" & PI_JDataNo & "])"
                Exit Try
            End If

            ' 0 here means only that RunSql reported Ok for the DELETE statement.
            Delete_D06_JYU_HD = 0

        Catch ex As Exception
            Dim st As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

        Exit Function

    End Function

End Class
