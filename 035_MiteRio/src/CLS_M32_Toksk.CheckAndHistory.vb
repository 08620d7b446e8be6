' Checks and normalizes a customer record before it is saved, removes that customer's rows from
' related master and history tables, writes a snapshot of the stored customer row into a log
' table, and loads billing balances into the class's balance list. Validation works on the struct
' passed ByRef, so besides returning one error entry per failed rule it also rewrites fields the
' caller then sees: it defaults the billing code and clears closing-day and collection codes that
' the chosen closing type does not use. The database methods build SQL text around the company
' code in FK01.gstrKaiCd and run it through m_Com01. They report through an integer result and
' PO_ErrMsg: 0 on success, -255 by default on failure, and a few specific codes for duplicate key,
' lock conflict or no data. Every method catches exceptions itself and turns them into PO_ErrMsg
' text instead of letting them reach the caller.
Option Explicit On
Option Strict On

Imports System.Text

Partial Public Class CLS_M32_Toksk

    ' 請求先残高情報

    Public Function FncErrCheck(ByRef PI_Struct As gtypToksk, ByRef PO_ErrMsg As String) As List(Of MstDef.gtypMstErrCheck)

        ' Every check runs regardless of earlier failures, so one call can return several entries,
        ' and more than one entry can name the same field, for example TAX_PROC_FL. The list is
        ' returned even after an exception, and then holds only the entries added before the
        ' failure.
        Dim strErrLst As New List(Of MstDef.gtypMstErrCheck)

        Try
            ' Empty means no exception occurred. Rule violations never go here; they go only into
            ' the returned list.
            PO_ErrMsg = ""

            '▼ 得意先コードのエラーチェック
            If PI_Struct.CD.Trim = "" Then
                ' Each failed rule adds a new entry that pairs the struct field's name with the
                ' message shown for it.
                Dim errStr As New MstDef.gtypMstErrCheck
                errStr.SetValue("CD", "得意先コードが指定されていません")
                strErrLst.Add(errStr)
            End If

            '▼ 得意先名１のエラーチェック
            If PI_Struct.NM1.Trim = "" Then
                Dim errStr As New MstDef.gtypMstErrCheck
                errStr.SetValue("NM1", "得意先名１が指定されていません")
                strErrLst.Add(errStr)
            End If

            '▼ 得意先略名１のエラーチェック
            If PI_Struct.RM.Trim = "" Then
                Dim errStr As New MstDef.gtypMstErrCheck
                errStr.SetValue("RM", "得意先略名が指定されていません")
                strErrLst.Add(errStr)
            End If

            '▼ 得意先分類のエラーチェック
            If PI_Struct.TOKSK_BNR_CD.Trim = "" Then
                Dim errStr As New MstDef.gtypMstErrCheck
                errStr.SetValue("TOKSK_BNR_CD", "得意先分類コードが指定されていません")
                strErrLst.Add(errStr)
            End If

            '▼ 営業担当者コードのエラーチェック
            If PI_Struct.EIG_TNT_CD.Trim = "" Then
                Dim errStr As New MstDef.gtypMstErrCheck
                errStr.SetValue("EIG_TNT_CD", "営業担当者コードが指定されていません")
                strErrLst.Add(errStr)
            End If

            '▼ 請求先コードが未設定なら得意先コードを設定
            If PI_Struct.SEQSK_CD.Trim = "" Then
                ' A blank billing code makes the record its own billing parent. Because this runs
                ' before the parent-only block below, a blank SEQSK_CD always leads into the
                ' closing-day and collection-code checks. If CD was blank too, SEQSK_CD receives
                ' that same untrimmed value.
                PI_Struct.OYA_FL = FKDef.genmOyaFl.Oya
                PI_Struct.SEQSK_CD = PI_Struct.CD
            End If

            '▼ 税処理区分：請求時外税 -> 現金は登録不可
            If PI_Struct.TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto And PI_Struct.GENKAKE_FL = FKDef.genmGenKakeFl.Cash Then

                ' Both conditions must hold. Either setting on its own passes.
                Dim errStr As New MstDef.gtypMstErrCheck
                errStr.SetValue("TAX_PROC_FL", "税処理区分が請求時外税の時、現掛区分に現金は登録できません")
                strErrLst.Add(errStr)

            End If

            '▼ 締め_都度請求 かつ 税処理_請求時外税 はNG
            If PI_Struct.SIME_TYPE = FKDef.genmSimeType.Tudo And PI_Struct.TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto Then

                ' A second entry keyed on TAX_PROC_FL can be added here as well as the one above,
                ' when a record sets per-invoice closing with invoice-time outside tax and also
                ' uses cash.
                Dim errStr As New MstDef.gtypMstErrCheck
                errStr.SetValue("TAX_PROC_FL", "都度請求 かつ 税処理区分＝請求時外税 の組み合わせは登録できません")
                strErrLst.Add(errStr)

            End If

            '============================================================
            '　親フラグ = 親 のときに発生するエラーチェック
            '============================================================
            If PI_Struct.OYA_FL = FKDef.genmOyaFl.Oya Then

                ' 月締の場合
                If PI_Struct.SIME_TYPE = FKDef.genmSimeType.Tuki Then

                    '▼ 締日 エラーチェック
                    If (PI_Struct.SIME_YMD2 <> 0 And (PI_Struct.SIME_YMD1 >= PI_Struct.SIME_YMD2)) Or
                       (PI_Struct.SIME_YMD3 <> 0 And (PI_Struct.SIME_YMD2 >= PI_Struct.SIME_YMD3)) Then

                        ' Zero in SIME_YMD2 or SIME_YMD3 means the day is unused and skips that
                        ' half of the test. Values must rise strictly: 10,20,0 and 15,25,99 pass,
                        ' while 15,15,0 fails. If the days are out of order, the entry is keyed on
                        ' SIME_YMD1 whichever pair is wrong.
                        Dim errStr As New MstDef.gtypMstErrCheck
                        errStr.SetValue("SIME_YMD1", "締日は　締日1＜締日2＜締日3　でなければいけません")
                        strErrLst.Add(errStr)

                    End If

                    '▼ 締日1 エラーチェック
                    If ((1 > PI_Struct.SIME_YMD1) Or (PI_Struct.SIME_YMD1 > 27)) And (PI_Struct.SIME_YMD1 <> 99) Then

                        ' Day 1 is mandatory for monthly closing: 0 and 28 are rejected, while 1,
                        ' 27 and 99 are accepted.
                        Dim errStr As New MstDef.gtypMstErrCheck
                        errStr.SetValue("SIME_YMD1", "月締の場合、締日１は 1～27または99 のみ設定可能です")
                        strErrLst.Add(errStr)

                    End If

                    '▼ 締日2 エラーチェック
                    If ((0 > PI_Struct.SIME_YMD2) Or (PI_Struct.SIME_YMD2 > 27)) And (PI_Struct.SIME_YMD2 <> 99) Then

                        ' Unlike day 1, day 2 may be 0 to mark it unused.
                        Dim errStr As New MstDef.gtypMstErrCheck
                        errStr.SetValue("SIME_YMD2", "月締の場合、締日２は 0～27または99 のみ設定可能です")
                        strErrLst.Add(errStr)

                    End If

                    '▼ 締日2が未設定なら回収方法コード2をクリアする
                    If PI_Struct.SIME_YMD2 = 0 Then
                        ' This drops a stale collection code when day 2 is unused. The later "code
                        ' 2 required" check only fires when SIME_YMD2 is non-zero, so the two
                        ' rules cannot conflict.
                        PI_Struct.KAISYU_CD2 = ""
                    End If

                    '▼ 締日3 エラーチェック
                    If ((0 > PI_Struct.SIME_YMD3) Or (PI_Struct.SIME_YMD3 > 27)) And (PI_Struct.SIME_YMD3 <> 99) Then

                        ' The same range rule as day 2: 0 means unused, 1 to 27 or 99 are allowed.
                        Dim errStr As New MstDef.gtypMstErrCheck
                        errStr.SetValue("SIME_YMD3", "月締の場合、締日３は 0～27または99 のみ設定可能です")
                        strErrLst.Add(errStr)

                    End If

                    '▼ 締日3が未設定なら回収方法コード3をクリアする
                    If PI_Struct.SIME_YMD3 = 0 Then
                        ' Mirrors the day 2 clearing so that no collection code is saved for an
                        ' unused third closing day.
                        PI_Struct.KAISYU_CD3 = ""
                    End If

                    '▼ 中間決算月が空きなら 中間決算 回収方法コードを空クリア
                    If PI_Struct.CHUKET_MD.Trim = "" Then PI_Struct.CHUKET_KAISYU_CD = ""

                    '▼ 本決算月が空きなら 本決算 回収方法コードを空クリア
                    If PI_Struct.HONKET_MD.Trim = "" Then PI_Struct.HONKET_KAISYU_CD = ""

                    '▼ 締め_都度請求 ではない場合 都度請求の回収方法はクリア
                    PI_Struct.KAISYU_CD_TUDO = ""

                ElseIf PI_Struct.SIME_TYPE = FKDef.genmSimeType.Syu Then

                    '▼ 締日１ エラーチェック
                    If (PI_Struct.SIME_YMD1 < 91) Or (PI_Struct.SIME_YMD1 > 97) Then

                        ' Weekly closing accepts only the seven values 91 to 97. For example, 90
                        ' and 98 are both rejected.
                        Dim errStr As New MstDef.gtypMstErrCheck
                        errStr.SetValue("SIME_YMD1", "週締めの場合、締日１は 91～97 のみ設定可能です")
                        strErrLst.Add(errStr)

                    End If

                    '▼ 週締めの場合、締日2,3 および 回収方法コード2,3 はクリアする
                    PI_Struct.SIME_YMD2 = 0
                    ' Together with the line above, this forces days 2 and 3 to zero and clears
                    ' their codes, so the later code-2 and code-3 checks can only fire for monthly
                    ' closing.
                    PI_Struct.SIME_YMD3 = 0
                    PI_Struct.KAISYU_CD2 = ""
                    PI_Struct.KAISYU_CD3 = ""

                    '▼ 中間決算月が空きなら 中間決算 回収方法コードを空クリア
                    If PI_Struct.CHUKET_MD.Trim = "" Then PI_Struct.CHUKET_KAISYU_CD = ""

                    '▼ 本決算月が空きなら 本決算 回収方法コードを空クリア
                    If PI_Struct.HONKET_MD.Trim = "" Then PI_Struct.HONKET_KAISYU_CD = ""

                    '▼ 締め_都度請求 ではない場合 都度請求の回収方法はクリア
                    PI_Struct.KAISYU_CD_TUDO = ""

                Else    ' 締め_都度請求 の場合 

                    ' 締日は使用しない
                    PI_Struct.SIME_YMD1 = 0
                    ' This Else takes every SIME_TYPE other than monthly or weekly, not only
                    ' per-invoice closing. Together with SIME_YMD1 above, all three closing days
                    ' are zeroed.
                    PI_Struct.SIME_YMD2 = 0
                    PI_Struct.SIME_YMD3 = 0

                    ' 中間決算/本決算は使用しない
                    PI_Struct.CHUKET_MD = ""
                    ' With both fiscal months blanked, the month-collision check below is never
                    ' reached for this branch.
                    PI_Struct.HONKET_MD = ""

                    ' 月締~週締 回収方法は使用しない
                    PI_Struct.KAISYU_CD1 = ""
                    ' These are the regular collection codes, which are cleared here.
                    ' KAISYU_CD_TUDO is kept because it is the one code this branch requires
                    ' below.
                    PI_Struct.KAISYU_CD2 = ""
                    PI_Struct.KAISYU_CD3 = ""

                    ' 中間/本決算 回収方法は使用しない
                    PI_Struct.CHUKET_KAISYU_CD = ""
                    ' Clearing these lets a per-invoice record never carry fiscal-month collection
                    ' codes, even if they were filled before the closing type changed.
                    PI_Struct.HONKET_KAISYU_CD = ""

                End If

                ' 都度請求以外
                If PI_Struct.SIME_TYPE = FKDef.genmSimeType.Tuki Or PI_Struct.SIME_TYPE = FKDef.genmSimeType.Syu Then

                    '▼ 中間決算月 と 本決算月 に同じ月を指定した場合はエラー
                    If PI_Struct.CHUKET_MD.Trim <> "" And PI_Struct.HONKET_MD.Trim <> "" Then

                        '開始月の同一チェック
                        If PI_Struct.CHUKET_MD.Substring(0, 2) = PI_Struct.HONKET_MD.Substring(0, 2) Then
                            ' Only the first two characters are compared. For example, "0331"
                            ' against "0315" gives "03" = "03", which is an error. A non-blank
                            ' value shorter than two characters makes Substring throw, and the
                            ' Catch below then ends validation with the message in PO_ErrMsg.
                            Dim errStr As New MstDef.gtypMstErrCheck
                            errStr.SetValue("CHUKET_MD", "中間決算と本決算の月が同じです。別の月を指定してください")
                            strErrLst.Add(errStr)
                        End If

                    End If

                    '▼ 月締~週締 で 締日1 を設定する場合は 回収方法コード1 も設定が必要です
                    If (PI_Struct.SIME_TYPE = FKDef.genmSimeType.Tuki Or PI_Struct.SIME_TYPE = FKDef.genmSimeType.Syu) And
                       PI_Struct.KAISYU_CD1.Trim = "" Then

                        ' Inside this branch the type test always holds, so KAISYU_CD1 is required
                        ' for every monthly or weekly parent record.
                        Dim errStr As New MstDef.gtypMstErrCheck
                        errStr.SetValue("KAISYU_CD1", "締日１を設定する場合は回収方法コード１も設定が必要です")
                        strErrLst.Add(errStr)

                    End If

                    '▼ 締日2を設定している場合は 回収方法コード2 も設定が必要です
                    If (PI_Struct.SIME_YMD2 <> 0 And PI_Struct.KAISYU_CD2.Trim = "") Then

                        ' Weekly records reach this with SIME_YMD2 already zeroed, so in practice
                        ' only monthly records can fail it.
                        Dim errStr As New MstDef.gtypMstErrCheck
                        errStr.SetValue("KAISYU_CD2", "締日２を設定する場合は回収方法コード２も設定が必要です")
                        strErrLst.Add(errStr)

                    End If

                    '▼ 締日3を設定している場合は 回収方法コード3 も設定が必要です
                    If (PI_Struct.SIME_YMD3 <> 0 And PI_Struct.KAISYU_CD3.Trim = "") Then

                        Dim errStr As New MstDef.gtypMstErrCheck
                        errStr.SetValue("KAISYU_CD3", "締日３を設定する場合は回収方法コード３も設定が必要です")
                        strErrLst.Add(errStr)

                    End If

                    '▼ 中間決算月を設定している場合は 中間決算 回収方法コードも設定が必要です
                    If (PI_Struct.CHUKET_MD.Trim <> "" And PI_Struct.CHUKET_KAISYU_CD.Trim = "") Then

                        ' A blank month has already cleared its code above, so this only catches a
                        ' set month with a missing code.
                        Dim errStr As New MstDef.gtypMstErrCheck
                        errStr.SetValue("CHUKET_KAISYU_CD", "中間決算を設定する場合は中間決算　回収方法コードも設定が必要です")
                        strErrLst.Add(errStr)

                    End If

                    '▼ 本決算月を設定している場合は 本決算 回収方法コードも設定が必要です
                    If (PI_Struct.HONKET_MD.Trim <> "" And PI_Struct.HONKET_KAISYU_CD.Trim = "") Then

                        Dim errStr As New MstDef.gtypMstErrCheck
                        errStr.SetValue("HONKET_KAISYU_CD", "本決算を設定する場合は本決算　回収方法コードも設定が必要です")
                        strErrLst.Add(errStr)

                    End If

                Else    ' 都度請求の場合

                    '▼ 都度請求 用 回収方法コードが未指定ならエラー
                    If PI_Struct.KAISYU_CD_TUDO.Trim = "" Then
                        ' This runs for every non-monthly, non-weekly parent. Their other codes
                        ' were cleared above, so KAISYU_CD_TUDO is their only collection code.
                        Dim errStr As New MstDef.gtypMstErrCheck
                        errStr.SetValue("KAISYU_CD_TUDO", "都度請求用の回収方法コードを設定してください")
                        strErrLst.Add(errStr)
                    End If

                End If

                '▼ 与信臨時終了日が通常終了日よりも前の日付を入力していた場合のチェック
                If Trim(PI_Struct.YSN_T_DAY) <> "" AndAlso Trim(PI_Struct.YSN_R_DAY) <> "" AndAlso Trim(PI_Struct.YSN_T_DAY) <= Trim(PI_Struct.YSN_R_DAY) Then
                    ' Runs only for parent records and only when both values are non-blank. They
                    ' are compared as trimmed strings with binary ordering, so the result matches
                    ' date order only when both use the same fixed-width format. Equal values also
                    ' fail, because the temporary date must be strictly earlier.
                    Dim errStr As New MstDef.gtypMstErrCheck
                    errStr.SetValue("YSN_R_DAY", "与信臨時終了日には、与信通常終了日より前の日付を指定してください")
                    strErrLst.Add(errStr)

                End If

                '============================================================
            End If
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method. The message therefore becomes the
            ' exception text, a blank line, then the declaring type and method name. The same
            ' pattern appears in every method below.
            Dim _StackTrace As New System.Diagnostics.StackTrace
            Dim _StackFrame As System.Diagnostics.StackFrame = _StackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _StackFrame.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _StackFrame.GetMethod.Name
        End Try

        ' Always returned, including after an exception. Callers must check both the list and
        ' PO_ErrMsg.
        Return strErrLst

    End Function

    ''' <summary>
    ''' The same trimmed code is matched as TOKSK_CD in some tables and as SEQSK_CD in others.
    ''' R11_URINYUKN and R12_SEIQ are each visited twice, once per column. The method opens no
    ''' transaction itself, so tables already cleared stay cleared when a later table fails and -255
    ''' is returned.
    ''' </summary>
    Public Function FncDeleteOtherMst(ByRef PI_DelCd As String, ByRef PO_ErrMsg As String) As Integer
        Dim intRow As Integer

        Dim strSql As String
        Dim strTableName As String
        Dim strTableJp As String
        Dim strKeyCol As String

        Dim ds As DataSet = Nothing
        Dim errCode As Com01Def.Com01Err
        Dim iRtn As Integer = -255

        Dim intCnt As Integer

        Try

            PO_ErrMsg = ""

            ' Because the parameter is ByRef, the caller's variable is trimmed as well.
            PI_DelCd = PI_DelCd.Trim

            intCnt = 0
            ' The upper bound 10 must match the last Case. Adding a table means adding a Case and
            ' raising the bound together.
            For intRow = intCnt To 10

                Select Case intRow

                    Case 0
                        strKeyCol = "TOKSK_CD"
                        strTableName = "M09_TOKSK_HIN_INSATU"
                        strTableJp = "得意先別印刷用商品コードマスタ"
                    Case 1
                        strKeyCol = "TOKSK_CD"
                        strTableName = "M54_TOKSK_HIN_TNK"
                        strTableJp = "得意先商品別単価マスタ"
                    Case 2
                        strKeyCol = "TOKSK_CD"
                        strTableName = "M56_T_N_HIN_SUR_TNK"
                        strTableJp = "得意先納入先商品数量別単価マスタ"
                    Case 3
                        strKeyCol = "SEQSK_CD"
                        strTableName = "M63_SEQSK_ZAN"
                        strTableJp = "請求先残高マスタ"
                    Case 4
                        strKeyCol = "TOKSK_CD"
                        strTableName = "M91_TOKSK_YOSAN"
                        strTableJp = "得意先予算マスタ"
                    Case 5
                        strKeyCol = "SEQSK_CD"
                        strTableName = "LU10_SEIQ"
                        strTableJp = "請求締切データ"
                    Case 6
                        strKeyCol = "SEQSK_CD"
                        strTableName = "R13_KAISYU_YOTEI"
                        strTableJp = "回収予定データ"
                    Case 7
                        strKeyCol = "TOKSK_CD"
                        strTableName = "R11_URINYUKN"
                        strTableJp = "得意先売上入金累計"
                    Case 8
                        strKeyCol = "SEQSK_CD"
                        strTableName = "R11_URINYUKN"
                        strTableJp = "得意先売上入金累計"
                    Case 9
                        strKeyCol = "TOKSK_CD"
                        strTableName = "R12_SEIQ"
                        strTableJp = "得意先請求累計"
                    Case 10
                        strKeyCol = "SEQSK_CD"
                        strTableName = "R12_SEIQ"
                        strTableJp = "得意先請求累計"

                    Case Else
                        Exit For

                End Select

                strSql = ""
                ' UPDLOCK is a SQL Server hint that takes update locks on the matching rows.
                ' Single quotes in the code are doubled so that they stay inside the literal. The
                ' company code is inserted as is.
                strSql = strSql & "SELECT " & strKeyCol & " FROM " & strTableName & " WITH (UPDLOCK) WHERE "
                strSql = strSql & " " & strKeyCol & " = '" & Replace(PI_DelCd, "'", "''") & "' AND "
                strSql = strSql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

                ' A fresh DataSet is used for each table. The last one is disposed in Finally.
                If Not ds Is Nothing Then ds.Dispose()
                ds = New DataSet

                ' As the Case comments state, OK is taken as "rows exist" and Inv as "no rows".
                errCode = m_Com01.ExecuteAdapter(strSql, ds, "")

                Select Case errCode
                    Case Com01Def.Com01Err.OK        'データが存在する場合、削除を行う

                        strSql = ""
                        strSql = strSql & "DELETE FROM " & strTableName & " WHERE "
                        strSql = strSql & " " & strKeyCol & " = '" & Replace(PI_DelCd, "'", "''") & "' AND "
                        strSql = strSql & " KAISYA_CD = '" & FK01.gstrKaiCd & "' "

                        ' Any non-negative result counts as success, so a delete that removes zero
                        ' rows still passes.
                        errCode = m_Com01.RunSql(strSql, 0)
                        If errCode >= 0 Then
                        Else
                            PO_ErrMsg = strTableJp & "からの削除に失敗しました(得意先コード[" & PI_DelCd & "])"
                            Return iRtn
                        End If


                    ' No rows for this table and column, so the loop moves on without deleting.
                    Case Com01Def.Com01Err.Inv       '存在しない得意先コードの場合

                    Case Else

                        ' Any other result stops the loop at this table, and the message names the
                        ' table that failed.
                        PO_ErrMsg = strTableJp & "からの削除に失敗しました(得意先コード[" & PI_DelCd & "])"
                        Return iRtn

                End Select

            Next

            ' This is reached only after all eleven table and column pairs were processed without
            ' a failure.
            iRtn = 0

        Catch ex As Exception
            Dim _StackTrace As New System.Diagnostics.StackTrace
            Dim _StackFrame As System.Diagnostics.StackFrame = _StackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _StackFrame.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _StackFrame.GetMethod.Name
        Finally
            ' The nested Try keeps a Dispose failure from replacing iRtn or PO_ErrMsg.
            Try : If Not ds Is Nothing Then ds.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return iRtn

    End Function

    ''' <summary>
    ''' 得意先マスタ履歴テーブルINSERT
    ''' </summary>
    ''' <param name="PI_TokskCd">得意先コード</param>
    ''' <param name="PI_LogKbn">ログ区分</param>
    Private Function FncInsertRireki(ByVal PI_TokskCd As String, ByVal PI_LogKbn As MstDef.defLogFl, ByVal PI_NewCnter As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Builds one INSERT ... SELECT that copies the customer's current M32_TOKSK row for this
        ' company into MR32_TOKSK_LOG. The company code, log flag and counter come from here and
        ' every other column is copied. If no row matches, nothing is copied.
        Dim dErr As Com01Def.Com01Err
        Dim strSql As New StringBuilder

        ' Stays -255 for an unmapped RunSql error or an exception. -100 and -115 mark a duplicate
        ' key and a lock conflict.
        Dim iRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            ' =========================================================================================================================

            ' INSERT用SQL文作成
            ' -------------------------------------------------------------------------------------------------------------------------
            strSql.Length = 0
            ' The column names below must stay in the same order and number as the SELECT list
            ' further down, because INSERT ... SELECT pairs them by position.
            strSql.AppendLine("INSERT INTO MR32_TOKSK_LOG (")
            ' キー項目
            strSql.AppendLine(" KAISYA_CD, ")
            strSql.AppendLine(" LOG_FL, ")
            strSql.AppendLine(" NEW_CNTER, ")
            strSql.AppendLine(" TOKSK_CD, ")
            ' その他の項目
            strSql.AppendLine(" TOKSK_KM, ")
            strSql.AppendLine(" TOKSK_NM1, ")
            strSql.AppendLine(" TOKSK_NM2, ")
            strSql.AppendLine(" KEISYO_NM, ")
            strSql.AppendLine(" TOKSK_RM, ")
            strSql.AppendLine(" YAYOI_HJO, ")
            strSql.AppendLine(" BUGYO_TORISK, ")
            strSql.AppendLine(" DAIJIN_HJO, ")
            strSql.AppendLine(" TIKU_CD, ")
            strSql.AppendLine(" POST_NO, ")
            strSql.AppendLine(" ADR1, ")
            strSql.AppendLine(" ADR2, ")
            strSql.AppendLine(" TELNO, ")
            strSql.AppendLine(" FAXNO, ")
            strSql.AppendLine(" MAIL, ")
            strSql.AppendLine(" URL, ")
            strSql.AppendLine(" SIME_TYPE, ")
            strSql.AppendLine(" KAISYU_CD_TUDO, ")
            strSql.AppendLine(" SIME_YMD1, ")
            strSql.AppendLine(" KAISYU_CD1, ")
            strSql.AppendLine(" SIME_YMD2, ")
            strSql.AppendLine(" KAISYU_CD2, ")
            strSql.AppendLine(" SIME_YMD3, ")
            strSql.AppendLine(" KAISYU_CD3, ")
            strSql.AppendLine(" CHUKET_MD, ")
            strSql.AppendLine(" CHUKET_KAISYU_CD, ")
            strSql.AppendLine(" HONKET_MD, ")
            strSql.AppendLine(" HONKET_KAISYU_CD, ")
            strSql.AppendLine(" GENKAKE_FL, ")
            strSql.AppendLine(" TESUURYO_FL, ")
            strSql.AppendLine(" TEGATA_SITE, ")
            strSql.AppendLine(" NHN_PRN_FL, ")
            strSql.AppendLine(" SOKUDEN_FL, ")
            strSql.AppendLine(" UNSOU_CD, ")
            strSql.AppendLine(" SOUFU_CD, ")
            strSql.AppendLine(" SEK_PRN_FL, ")
            strSql.AppendLine(" TOKSK_SYUBETU, ")
            strSql.AppendLine(" TOKSK_KBN1, ")
            strSql.AppendLine(" TOKSK_KBN2, ")
            strSql.AppendLine(" TOKSK_KBN3, ")
            strSql.AppendLine(" TOKSK_KBN4, ")
            strSql.AppendLine(" TOKSK_KBN5, ")
            strSql.AppendLine(" KNG_HSU_FL, ")
            strSql.AppendLine(" JIGYOU_CD, ")
            strSql.AppendLine(" EIG_TNT_CD, ")
            strSql.AppendLine(" TOKSK_BNR_CD, ")
            strSql.AppendLine(" OYA_FL, ")
            strSql.AppendLine(" SEQSK_CD, ")
            strSql.AppendLine(" NYUKIN_GRP_KBN, ")
            strSql.AppendLine(" TKA_SYURUI, ")
            strSql.AppendLine(" TKA_KAKE_RATE, ")
            strSql.AppendLine(" TAX_PROC_FL, ")
            strSql.AppendLine(" TAX_HSU_FL, ")
            strSql.AppendLine(" KOZA_CD, ")
            strSql.AppendLine(" TOKSK_RANK_CD, ")
            strSql.AppendLine(" SOUSAI_SIRSK_CD, ")
            strSql.AppendLine(" IRAININ_NM, ")
            strSql.AppendLine(" JIDO_HIKI_YOUHI, ")
            strSql.AppendLine(" JIDO_HIKI_KOZA_FL, ")
            strSql.AppendLine(" JIDO_BANK_CD, ")
            strSql.AppendLine(" JIDO_BANK_NM, ")
            strSql.AppendLine(" JIDO_SITEN_CD, ")
            strSql.AppendLine(" JIDO_SITEN_NM, ")
            strSql.AppendLine(" JIDO_KOZA_SYU, ")
            strSql.AppendLine(" JIDO_KOZA_NO, ")
            strSql.AppendLine(" JIDO_MEIGI, ")
            strSql.AppendLine(" YSN_T_DAY, ")
            strSql.AppendLine(" YSN_T_GAK, ")
            strSql.AppendLine(" YSN_R_DAY, ")
            strSql.AppendLine(" YSN_R_GAK, ")
            strSql.AppendLine(" BIKOU, ")
            strSql.AppendLine(" BIKOU2, ")
            strSql.AppendLine(" BIKOU3, ")
            strSql.AppendLine(" WR_USER_NAME, ")
            strSql.AppendLine(" SIYO_KBN, ")
            strSql.AppendLine(" HINDO, ")
            strSql.AppendLine(" SEIQ_SIM_YMD, ")
            strSql.AppendLine(" SIME_TIME, ")
            strSql.AppendLine(" SEIQ_KAKUTEI_YMD, ")
            strSql.AppendLine(" KAKUTEI_TIME, ")
            strSql.AppendLine(" SEIQ_FL, ")
            strSql.AppendLine(" TRK_YMD, ")
            strSql.AppendLine(" MNT_YMD, ")
            strSql.AppendLine(" INPMAN, ")
            strSql.AppendLine(" CNTER ")
            strSql.AppendLine(") ")

            strSql.AppendLine(" SELECT ")
            ' The first three SELECT items are constants computed here. Everything from TOKSK_CD
            ' onward is read from the stored row.
            strSql.AppendLine("'" & FK01.gstrKaiCd & "', ")
            ' The enum is concatenated, so its numeric value is written into LOG_FL.
            strSql.AppendLine(" " & PI_LogKbn & ", ")

            ' -1 means "keep the stored counter", which copies the row's CNTER into NEW_CNTER. Any
            ' other value is written literally.
            If PI_NewCnter = -1 Then
                strSql.AppendLine(" CNTER, ")
            Else
                strSql.AppendLine(" " & PI_NewCnter & ", ")
            End If

            strSql.AppendLine(" TOKSK_CD, ")
            strSql.AppendLine(" TOKSK_KM, ")
            strSql.AppendLine(" TOKSK_NM1, ")
            strSql.AppendLine(" TOKSK_NM2, ")
            strSql.AppendLine(" KEISYO_NM, ")
            strSql.AppendLine(" TOKSK_RM, ")
            strSql.AppendLine(" YAYOI_HJO, ")
            strSql.AppendLine(" BUGYO_TORISK, ")
            strSql.AppendLine(" DAIJIN_HJO, ")
            strSql.AppendLine(" TIKU_CD, ")
            strSql.AppendLine(" POST_NO, ")
            strSql.AppendLine(" ADR1, ")
            strSql.AppendLine(" ADR2, ")
            strSql.AppendLine(" TELNO, ")
            strSql.AppendLine(" FAXNO, ")
            strSql.AppendLine(" MAIL, ")
            strSql.AppendLine(" URL, ")
            strSql.AppendLine(" SIME_TYPE, ")
            strSql.AppendLine(" KAISYU_CD_TUDO, ")
            strSql.AppendLine(" SIME_YMD1, ")
            strSql.AppendLine(" KAISYU_CD1, ")
            strSql.AppendLine(" SIME_YMD2, ")
            strSql.AppendLine(" KAISYU_CD2, ")
            strSql.AppendLine(" SIME_YMD3, ")
            strSql.AppendLine(" KAISYU_CD3, ")
            strSql.AppendLine(" CHUKET_MD, ")
            strSql.AppendLine(" CHUKET_KAISYU_CD, ")
            strSql.AppendLine(" HONKET_MD, ")
            strSql.AppendLine(" HONKET_KAISYU_CD, ")
            strSql.AppendLine(" GENKAKE_FL, ")
            strSql.AppendLine(" TESUURYO_FL, ")
            strSql.AppendLine(" TEGATA_SITE, ")
            strSql.AppendLine(" NHN_PRN_FL, ")
            strSql.AppendLine(" SOKUDEN_FL, ")
            strSql.AppendLine(" UNSOU_CD, ")
            strSql.AppendLine(" SOUFU_CD, ")
            strSql.AppendLine(" SEK_PRN_FL, ")
            strSql.AppendLine(" TOKSK_SYUBETU, ")
            strSql.AppendLine(" TOKSK_KBN1, ")
            strSql.AppendLine(" TOKSK_KBN2, ")
            strSql.AppendLine(" TOKSK_KBN3, ")
            strSql.AppendLine(" TOKSK_KBN4, ")
            strSql.AppendLine(" TOKSK_KBN5, ")
            strSql.AppendLine(" KNG_HSU_FL, ")
            strSql.AppendLine(" JIGYOU_CD, ")
            strSql.AppendLine(" EIG_TNT_CD, ")
            strSql.AppendLine(" TOKSK_BNR_CD, ")
            strSql.AppendLine(" OYA_FL, ")
            strSql.AppendLine(" SEQSK_CD, ")
            strSql.AppendLine(" NYUKIN_GRP_KBN, ")
            strSql.AppendLine(" TKA_SYURUI, ")
            strSql.AppendLine(" TKA_KAKE_RATE, ")
            strSql.AppendLine(" TAX_PROC_FL, ")
            strSql.AppendLine(" TAX_HSU_FL, ")
            strSql.AppendLine(" KOZA_CD, ")
            strSql.AppendLine(" TOKSK_RANK_CD, ")
            strSql.AppendLine(" SOUSAI_SIRSK_CD, ")
            strSql.AppendLine(" IRAININ_NM, ")
            strSql.AppendLine(" JIDO_HIKI_YOUHI, ")
            strSql.AppendLine(" JIDO_HIKI_KOZA_FL, ")
            strSql.AppendLine(" JIDO_BANK_CD, ")
            strSql.AppendLine(" JIDO_BANK_NM, ")
            strSql.AppendLine(" JIDO_SITEN_CD, ")
            strSql.AppendLine(" JIDO_SITEN_NM, ")
            strSql.AppendLine(" JIDO_KOZA_SYU, ")
            strSql.AppendLine(" JIDO_KOZA_NO, ")
            strSql.AppendLine(" JIDO_MEIGI, ")
            strSql.AppendLine(" YSN_T_DAY, ")
            strSql.AppendLine(" YSN_T_GAK, ")
            strSql.AppendLine(" YSN_R_DAY, ")
            strSql.AppendLine(" YSN_R_GAK, ")
            strSql.AppendLine(" BIKOU, ")
            strSql.AppendLine(" BIKOU2, ")
            strSql.AppendLine(" BIKOU3, ")
            strSql.AppendLine(" WR_USER_NAME, ")
            strSql.AppendLine(" SIYO_KBN, ")
            strSql.AppendLine(" HINDO, ")
            strSql.AppendLine(" SEIQ_SIM_YMD, ")
            strSql.AppendLine(" SIME_TIME, ")
            strSql.AppendLine(" SEIQ_KAKUTEI_YMD, ")
            strSql.AppendLine(" KAKUTEI_TIME, ")
            strSql.AppendLine(" SEIQ_FL, ")
            strSql.AppendLine(" TRK_YMD, ")

            If PI_LogKbn = MstDef.defLogFl.Del Then
                ' For deletion logs, MNT_YMD is replaced by the server time from GetSvrTime,
                ' quoted as a text literal, so the log records when the deletion happened rather
                ' than the last edit.
                strSql.AppendLine(" '" & FK01.gcnnMain.GetSvrTime(False) & "', ")    ' 変更日付にサーバ日付を設定
            Else
                strSql.AppendLine(" MNT_YMD, ")
            End If

            strSql.AppendLine(" INPMAN, ")
            strSql.AppendLine(" CNTER ")
            strSql.AppendLine("FROM M32_TOKSK ")
            strSql.AppendLine("WHERE ")

            ' Single quotes in the customer code are doubled so that they stay inside the SQL
            ' literal.
            strSql.AppendLine(" TOKSK_CD = '" & Replace(PI_TokskCd, "'", "''") & "' AND ")

            strSql.AppendLine(" KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ' =========================================================================================================================
            ' ログテーブルINSERT文実行
            dErr = m_Com01.RunSql(strSql.ToString, 0)

            ' A duplicate key in the log table returns -100 and a lock conflict returns -115. Both
            ' messages include the customer code.
            If dErr = Com01Def.Com01Err.PrKeyErr Then
                PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。"
                PO_ErrMsg &= "(" & "得意先マスタ履歴　得意先コード[" & PI_TokskCd & "]" & ")"
                iRtn = -100
            ElseIf dErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他の端末または他の処理で処理中のため、追加処理ができませんでした。"
                PO_ErrMsg &= "(" & "得意先マスタ履歴　得意先コード[" & PI_TokskCd & "]" & ")"
                iRtn = -115
            ElseIf dErr <> Com01Def.Com01Err.OK Then
                ' Other failures keep iRtn at -255.
                PO_ErrMsg = "得意先マスタ履歴の追加に失敗しました。"
                PO_ErrMsg &= "(" & "得意先マスタ履歴　得意先コード[" & PI_TokskCd & "]" & ")"
            Else
                '登録完了
                iRtn = 0
            End If
            ' =========================================================================================================================

        Catch ex As Exception
            Dim _StackTrace As New System.Diagnostics.StackTrace
            Dim _StackFrame As System.Diagnostics.StackFrame = _StackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _StackFrame.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _StackFrame.GetMethod.Name
        End Try

        Return iRtn

    End Function

    ''' <summary>
    ''' Replaces m_zanList with the balances for the given billing-code range and customer type,
    ''' using SQL from FncMakeSqlReadZan. Returns 0 when rows were loaded, 15 when none were found,
    ''' and -255 on a read failure or exception. In every outcome the list starts empty, so it holds
    ''' either all rows or none.
    ''' </summary>
    Public Function GetSeqskZan(ByVal PI_SeqskCdFr As String,
                                ByVal PI_SeqskCdTo As String,
                                ByVal PI_TokskType As enmTokskType,
                                ByRef PO_ErrMsg As String) As Integer

        Dim errCode As Com01Def.Com01Err ' エラーコード
        Dim strSql As String ' SQL文
        Dim ad As DataSet = Nothing ' データセット
        Dim sttTokskZan As New gtypSeqskZan()

        Dim iRtn As Integer = -255

        Try

            PO_ErrMsg = ""

            ' 急ぐため、読み込み中に他の端末などで更新されても気にしない
            m_zanList = New List(Of gtypSeqskZan)

            ' SQL文の作成
            strSql = ""
            strSql = FncMakeSqlReadZan(PI_SeqskCdFr, PI_SeqskCdTo, PI_TokskType)

            ad = New DataSet
            errCode = m_Com01.ExecuteAdapter(strSql, ad, "")

            ' A negative code returns -255 with a message. The Inv case returns 15 with no message
            ' and an empty list.
            If errCode < 0 Then
                ' エラーの場合
                PO_ErrMsg = "請求先残高マスタの読み込みに失敗しました。"
                Return iRtn
            ElseIf errCode = Com01Def.Com01Err.Inv Then
                ' データがない場合
                iRtn = 15
                ad.Dispose()
                ad = Nothing
                Return iRtn
            End If

            ' 請求先残高情報を構造体にセット
            For i As Integer = 0 To ad.Tables(0).Rows.Count - 1
                ' Each row of the first result table is mapped by SetToStructZan into the reused
                ' variable and then added.
                SetToStructZan(ad.Tables(0).Rows(i), sttTokskZan)
                m_zanList.Add(sttTokskZan)
            Next

            ad.Dispose()
            ad = Nothing

            iRtn = 0

        Catch ex As Exception
            Dim _StackTrace As New System.Diagnostics.StackTrace
            Dim _StackFrame As System.Diagnostics.StackFrame = _StackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _StackFrame.GetMethod.ReflectedType.ToString & Chr(13) & Chr(10) & _StackFrame.GetMethod.Name
        Finally
            Try
                ' The earlier paths set ad to Nothing after disposing it, so this only disposes
                ' when an exception or the error return left it open.
                If ad Is Nothing = False Then ad.Dispose()
            Catch ex As Exception
            End Try
        End Try

        Return iRtn

    End Function

End Class
