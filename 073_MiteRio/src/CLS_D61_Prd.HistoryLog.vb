' Copies one production record, found by company code and data number, into history and
' stock-ledger tables by building INSERT … SELECT statements as text and running each through
' m_Com01.RunSql. The two log methods copy every matching row of D61_PRD_HD and D62_PRD_BD into
' DR61_PRD_HD_LOG and DR62_PRD_BD_LOG, stamping the maintenance date and picking the input user by
' log kind. The private Insert_R31_SOUKO_HIN writes R31_SOUKO_HIN rows in two passes, one per set
' of body columns. Every method reads the shared gstrInpMan, and the header log also reads
' gstrTanmatuName. Each copy reads the source rows as they stand at call time, so it captures them
' only if run before they are changed or removed. Every method returns 0 with an empty PO_ErrMsg
' on success, and otherwise -255 with a message.
Option Strict Off
Option Explicit On
Imports System.Text

Partial Public Class CLS_D61_Prd

    ''' <summary>
    ''' 生産履歴データヘッダ履歴の追加
    ''' </summary>
    Public Function Insert_DR61_PRD_HD_LOG(ByVal PI_KaisyaCd As String,
                                           ByVal PI_DataNo As Integer,
                                           ByVal PI_LogKbn As FKDef.genmLogKbn,
                                           ByVal PI_MntYmd As String,
                                           ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless RunSql reports OK, so any early exit or exception returns the failure
        ' code without extra handling.
        Dim intRtn As Integer = -255
        ' Receives the outcome of RunSql, which the Select Case below turns into the return code
        ' and message.
        Dim enuRet As Com01Def.Com01Err

        ' Reset to 0 and passed to RunSql; this method does not read its value after the call.
        Dim enuRtn As Integer
        Dim stbSQL As StringBuilder = New StringBuilder()

        ' Exceptions from building or running the SQL are caught below and turned into a message,
        ' so callers see only the return code and PO_ErrMsg.
        Try

            '戻り値初期化
            PO_ErrMsg = ""

            ' Each single quote is doubled so the value can sit inside a quoted SQL literal and
            ' keep its apostrophes, e.g. ab'c becomes ab''c.
            Dim strKaisyaCd As String = Replace(PI_KaisyaCd, "'", "''")
            Dim strMntYmd As String = Replace(PI_MntYmd, "'", "''")
            ' The current user and terminal name come from shared globals rather than parameters,
            ' so they reflect whatever was set before this call.
            Dim strInpMan As String = Replace(gstrInpMan, "'", "''")
            Dim strTanmatuName As String = Replace(gstrTanmatuName, "'", "''")

            ' Clears the builder; here it is already empty, but the same step matters where a
            ' builder is reused across statements.
            stbSQL.Length = 0
            ' The INSERT column list and the SELECT list below are matched by position, not by
            ' name, so a column added to one list must be added at the same place in the other.
            stbSQL.AppendLine("INSERT INTO DR61_PRD_HD_LOG (")
            stbSQL.AppendLine(" KAISYA_CD, ")
            stbSQL.AppendLine(" DATA_NO, ")
            stbSQL.AppendLine(" SETL_YMD, ")
            stbSQL.AppendLine(" MON_SIMYMD, ")
            stbSQL.AppendLine(" DEN_YMD, ")
            stbSQL.AppendLine(" DEN_NO, ")
            stbSQL.AppendLine(" JDATA_NO, ")
            stbSQL.AppendLine(" JYU_NO, ")
            stbSQL.AppendLine(" JMEI_SEQ, ")
            stbSQL.AppendLine(" TAN_CD, ")
            stbSQL.AppendLine(" BUKA_CD, ")
            stbSQL.AppendLine(" JIGYOU_CD, ")
            stbSQL.AppendLine(" KANSEIHIN_CD, ")
            stbSQL.AppendLine(" SUNPOU_1, ")
            stbSQL.AppendLine(" SUNPOU_2, ")
            stbSQL.AppendLine(" SUNPOU_3, ")
            stbSQL.AppendLine(" SUNPOU_4, ")
            stbSQL.AppendLine(" LOT_RENBAN, ")
            stbSQL.AppendLine(" LOT_NO, ")
            stbSQL.AppendLine(" SOUKO_CD, ")
            stbSQL.AppendLine(" TANI_JUR, ")
            stbSQL.AppendLine(" INSU, ")
            stbSQL.AppendLine(" JUR, ")
            stbSQL.AppendLine(" SUR_TANKA, ")
            stbSQL.AppendLine(" JUR_TANKA, ")
            stbSQL.AppendLine(" KIN, ")
            stbSQL.AppendLine(" PRD_STATE, ")
            stbSQL.AppendLine(" YOTEI_YMD, ")
            stbSQL.AppendLine(" START_YMD, ")
            stbSQL.AppendLine(" END_YMD, ")
            stbSQL.AppendLine(" MEMO, ")
            stbSQL.AppendLine(" CHECK_FL, ")
            stbSQL.AppendLine(" DEN_FL, ")
            stbSQL.AppendLine(" LOG_FL, ")
            stbSQL.AppendLine(" LINE_CNT, ")
            stbSQL.AppendLine(" MNT_PG_ID, ")
            stbSQL.AppendLine(" MNT_PC_NM, ")
            stbSQL.AppendLine(" TRK_YMD, ")
            stbSQL.AppendLine(" MNT_YMD, ")
            stbSQL.AppendLine(" CHG_YMD, ")
            stbSQL.AppendLine(" INPMAN, ")
            stbSQL.AppendLine(" CNTER ")
            stbSQL.AppendLine(") ")

            ' SELECT copies the current header row field by field; only the log kind, program id,
            ' terminal name, the two maintenance dates and possibly the input user are replaced
            ' with new values.
            stbSQL.AppendLine("SELECT ")
            stbSQL.AppendLine(" PH.KAISYA_CD, ")
            stbSQL.AppendLine(" PH.DATA_NO, ")
            stbSQL.AppendLine(" PH.SETL_YMD, ")
            stbSQL.AppendLine(" PH.MON_SIMYMD, ")
            stbSQL.AppendLine(" PH.DEN_YMD, ")
            stbSQL.AppendLine(" PH.DEN_NO, ")
            stbSQL.AppendLine(" PH.JDATA_NO, ")
            stbSQL.AppendLine(" PH.JYU_NO, ")
            stbSQL.AppendLine(" PH.JMEI_SEQ, ")
            stbSQL.AppendLine(" PH.TAN_CD, ")
            stbSQL.AppendLine(" PH.BUKA_CD, ")
            stbSQL.AppendLine(" PH.JIGYOU_CD, ")
            stbSQL.AppendLine(" PH.KANSEIHIN_CD, ")
            stbSQL.AppendLine(" PH.SUNPOU_1, ")
            stbSQL.AppendLine(" PH.SUNPOU_2, ")
            stbSQL.AppendLine(" PH.SUNPOU_3, ")
            stbSQL.AppendLine(" PH.SUNPOU_4, ")
            stbSQL.AppendLine(" PH.LOT_RENBAN, ")
            stbSQL.AppendLine(" PH.LOT_NO, ")
            stbSQL.AppendLine(" PH.SOUKO_CD, ")
            stbSQL.AppendLine(" PH.TANI_JUR, ")
            stbSQL.AppendLine(" PH.INSU, ")
            stbSQL.AppendLine(" PH.JUR, ")
            stbSQL.AppendLine(" PH.SUR_TANKA, ")
            stbSQL.AppendLine(" PH.JUR_TANKA, ")
            stbSQL.AppendLine(" PH.KIN, ")
            stbSQL.AppendLine(" PH.PRD_STATE, ")
            stbSQL.AppendLine(" PH.YOTEI_YMD, ")
            stbSQL.AppendLine(" PH.START_YMD, ")
            stbSQL.AppendLine(" PH.END_YMD, ")
            stbSQL.AppendLine(" PH.MEMO, ")
            stbSQL.AppendLine(" PH.CHECK_FL, ")
            stbSQL.AppendLine(" PH.DEN_FL, ")
            ' The log kind goes into LOG_FL as quoted text; CStr on an enum gives its numeric
            ' value, so the column stores a number as a string.
            stbSQL.AppendLine(" '" & CStr(PI_LogKbn) & "', ")
            stbSQL.AppendLine(" PH.LINE_CNT, ")
            ' MNT_PG_ID is always the fixed literal 'D61' for rows written by this method.
            stbSQL.AppendLine(" 'D61', ")
            ' MNT_PC_NM takes the escaped terminal name from the global, not the value stored on
            ' the source row.
            stbSQL.AppendLine(" '" & strTanmatuName & "', ")
            ' TRK_YMD is kept from the source row, while MNT_YMD and CHG_YMD on the next two lines
            ' both become PI_MntYmd.
            stbSQL.AppendLine(" PH.TRK_YMD, ")
            stbSQL.AppendLine(" '" & strMntYmd & "', ")
            stbSQL.AppendLine(" '" & strMntYmd & "', ")
            ' For a Delete log the current user is recorded as INPMAN; any other log kind keeps
            ' the user already stored on the source header.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                stbSQL.AppendLine(" '" & strInpMan & "', ")
            Else
                stbSQL.AppendLine(" PH.INPMAN, ")
            End If
            stbSQL.AppendLine(" PH.CNTER ")
            stbSQL.AppendLine("FROM ")
            stbSQL.AppendLine(" D61_PRD_HD AS PH ")
            stbSQL.AppendLine("WHERE ")
            ' PI_DataNo is an Integer, so it is written unquoted; the company code is a quoted,
            ' escaped literal. Rows whose data number and company both match are copied, and if
            ' none match the statement copies nothing, which this method does not check.
            stbSQL.AppendLine(" PH.DATA_NO = " & CStr(PI_DataNo) & " AND ")
            stbSQL.AppendLine(" PH.KAISYA_CD = '" & strKaisyaCd & "' ")

            enuRtn = 0
            ' The whole INSERT … SELECT is sent as one statement, so the copy either goes through
            ' as a whole or reports one error code.
            enuRet = m_Com01.RunSql(stbSQL.ToString(), enuRtn)
            ' Only OK sets the return code to 0; key, lock and any other error each build their
            ' own message with the data number and maintenance date, and leave -255.
            Select Case enuRet
                Case Com01Def.Com01Err.PrKeyErr
                    '戻り値をセット
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                                 & vbNewLine & "(生産履歴データヘッダ　データNo[" & CStr(PI_DataNo) & "]　更新日時[" & PI_MntYmd & "])"
                    ' Exit Try jumps past the rest of the Try block to the Return, carrying -255
                    ' and the message just set.
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    '戻り値をセット
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" _
                                 & vbNewLine & "(生産履歴データヘッダ　データNo[" & CStr(PI_DataNo) & "]　更新日時[" & PI_MntYmd & "])"
                    Exit Try
                Case Com01Def.Com01Err.OK
                    '戻り値をセット
                    intRtn = 0
                Case Else
                    '戻り値をセット
                    PO_ErrMsg = "生産履歴データヘッダの追加に失敗しました。" _
                                 & vbNewLine & "(生産履歴データヘッダ　データNo[" & CStr(PI_DataNo) & "]　更新日時[" & PI_MntYmd & "])"
                    Exit Try
            End Select

        Catch ex As Exception
            ' Frame 0 of a stack trace taken here is this method itself, so the message ends with
            ' this class name and method name after the exception text.
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)

            '戻り値をセット
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        objFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                        objFrame.GetMethod.Name
        End Try

        ' 0 after a successful insert, -255 after any error or exception, with PO_ErrMsg set in
        ' each failure case.
        Return intRtn

    End Function

    ''' <summary>
    ''' 生産履歴データボディ履歴の追加（全件）
    ''' </summary>
    Public Function Insert_DR62_PRD_BD_LOG_All(ByVal PI_KaisyaCd As String,
                                               ByVal PI_DataNo As Integer,
                                               ByVal PI_LogKbn As FKDef.genmLogKbn,
                                               ByVal PI_MntYmd As String,
                                               ByRef PO_ErrMsg As String) As Integer

        ' Same pattern as the header log: -255 until RunSql reports OK.
        Dim intRtn As Integer = -255
        Dim enuRet As Com01Def.Com01Err

        Dim enuRtn As Integer
        Dim stbSQL As StringBuilder = New StringBuilder()

        Try

            '戻り値初期化
            PO_ErrMsg = ""

            ' Quotes are doubled for the same reason as in the header log; no terminal name is
            ' needed because this table has no terminal column.
            Dim strKaisyaCd As String = Replace(PI_KaisyaCd, "'", "''")
            Dim strMntYmd As String = Replace(PI_MntYmd, "'", "''")
            Dim strInpMan As String = Replace(gstrInpMan, "'", "''")

            stbSQL.Length = 0

            ' Unlike the header log, this column list has no log-kind, program or terminal column,
            ' so PI_LogKbn only decides which user goes into INPMAN.
            stbSQL.AppendLine(" INSERT INTO DR62_PRD_BD_LOG (")
            stbSQL.AppendLine(" KAISYA_CD, ")
            stbSQL.AppendLine(" DATA_NO, ")
            stbSQL.AppendLine(" MEI_SEQ, ")
            stbSQL.AppendLine(" LINE_NO, ")
            stbSQL.AppendLine(" K_SOUKO_CD, ")
            stbSQL.AppendLine(" Z_SOUKO_CD, ")
            stbSQL.AppendLine(" N_SOUKO_CD, ")
            stbSQL.AppendLine(" HIN_CD, ")
            stbSQL.AppendLine(" K_SUNPOU_1, ")
            stbSQL.AppendLine(" K_SUNPOU_2, ")
            stbSQL.AppendLine(" K_SUNPOU_3, ")
            stbSQL.AppendLine(" K_SUNPOU_4, ")
            stbSQL.AppendLine(" Z_SUNPOU_1, ")
            stbSQL.AppendLine(" Z_SUNPOU_2, ")
            stbSQL.AppendLine(" Z_SUNPOU_3, ")
            stbSQL.AppendLine(" Z_SUNPOU_4, ")
            stbSQL.AppendLine(" N_SUNPOU_1, ")
            stbSQL.AppendLine(" N_SUNPOU_2, ")
            stbSQL.AppendLine(" N_SUNPOU_3, ")
            stbSQL.AppendLine(" N_SUNPOU_4, ")
            stbSQL.AppendLine(" K_TANI_JUR, ")
            stbSQL.AppendLine(" Z_TANI_JUR, ")
            stbSQL.AppendLine(" N_TANI_JUR, ")
            stbSQL.AppendLine(" LOT_RENBAN, ")
            stbSQL.AppendLine(" LOT_NO, ")
            stbSQL.AppendLine(" HIN_NM1, ")
            stbSQL.AppendLine(" KIKAKU, ")
            stbSQL.AppendLine(" K_KOUSEI_INSU, ")
            stbSQL.AppendLine(" K_INSU, ")
            stbSQL.AppendLine(" Z_INSU, ")
            stbSQL.AppendLine(" N_INSU, ")
            stbSQL.AppendLine(" K_JUR, ")
            stbSQL.AppendLine(" Z_JUR, ")
            stbSQL.AppendLine(" N_JUR, ")
            stbSQL.AppendLine(" TANI_NM, ")
            stbSQL.AppendLine(" K_G_TANKA_KBN, ")
            stbSQL.AppendLine(" Z_G_TANKA_KBN, ")
            stbSQL.AppendLine(" N_G_TANKA_KBN, ")
            stbSQL.AppendLine(" K_TANKA, ")
            stbSQL.AppendLine(" Z_TANKA, ")
            stbSQL.AppendLine(" N_TANKA, ")
            stbSQL.AppendLine(" K_KIN, ")
            stbSQL.AppendLine(" Z_KIN, ")
            stbSQL.AppendLine(" N_KIN, ")
            stbSQL.AppendLine(" BIKOU, ")
            stbSQL.AppendLine(" SIRSK_CD, ")
            stbSQL.AppendLine(" CHECK_MK, ")
            stbSQL.AppendLine(" HIN_SYU_CD, ")
            stbSQL.AppendLine(" HDATA_NO, ")
            stbSQL.AppendLine(" HTU_NO, ")
            stbSQL.AppendLine(" TRK_YMD, ")
            stbSQL.AppendLine(" MNT_YMD, ")
            stbSQL.AppendLine(" CHG_YMD, ")
            stbSQL.AppendLine(" INPMAN, ")
            stbSQL.AppendLine(" CNTER ")
            stbSQL.AppendLine(" ) ")
            ' Copies every body row of the data number at once, whatever its MEI_SEQ, with all
            ' values unchanged except the two maintenance dates and possibly INPMAN.
            stbSQL.AppendLine(" SELECT ")
            stbSQL.AppendLine(" PB.KAISYA_CD, ")
            stbSQL.AppendLine(" PB.DATA_NO, ")
            stbSQL.AppendLine(" PB.MEI_SEQ, ")
            stbSQL.AppendLine(" PB.LINE_NO, ")
            stbSQL.AppendLine(" PB.K_SOUKO_CD, ")
            stbSQL.AppendLine(" PB.Z_SOUKO_CD, ")
            stbSQL.AppendLine(" PB.N_SOUKO_CD, ")
            stbSQL.AppendLine(" PB.HIN_CD, ")
            stbSQL.AppendLine(" PB.K_SUNPOU_1, ")
            stbSQL.AppendLine(" PB.K_SUNPOU_2, ")
            stbSQL.AppendLine(" PB.K_SUNPOU_3, ")
            stbSQL.AppendLine(" PB.K_SUNPOU_4, ")
            stbSQL.AppendLine(" PB.Z_SUNPOU_1, ")
            stbSQL.AppendLine(" PB.Z_SUNPOU_2, ")
            stbSQL.AppendLine(" PB.Z_SUNPOU_3, ")
            stbSQL.AppendLine(" PB.Z_SUNPOU_4, ")
            stbSQL.AppendLine(" PB.N_SUNPOU_1, ")
            stbSQL.AppendLine(" PB.N_SUNPOU_2, ")
            stbSQL.AppendLine(" PB.N_SUNPOU_3, ")
            stbSQL.AppendLine(" PB.N_SUNPOU_4, ")
            stbSQL.AppendLine(" PB.K_TANI_JUR, ")
            stbSQL.AppendLine(" PB.Z_TANI_JUR, ")
            stbSQL.AppendLine(" PB.N_TANI_JUR, ")
            stbSQL.AppendLine(" PB.LOT_RENBAN, ")
            stbSQL.AppendLine(" PB.LOT_NO, ")
            stbSQL.AppendLine(" PB.HIN_NM1, ")
            stbSQL.AppendLine(" PB.KIKAKU, ")
            stbSQL.AppendLine(" PB.K_KOUSEI_INSU, ")
            stbSQL.AppendLine(" PB.K_INSU, ")
            stbSQL.AppendLine(" PB.Z_INSU, ")
            stbSQL.AppendLine(" PB.N_INSU, ")
            stbSQL.AppendLine(" PB.K_JUR, ")
            stbSQL.AppendLine(" PB.Z_JUR, ")
            stbSQL.AppendLine(" PB.N_JUR, ")
            stbSQL.AppendLine(" PB.TANI_NM, ")
            stbSQL.AppendLine(" PB.K_G_TANKA_KBN, ")
            stbSQL.AppendLine(" PB.Z_G_TANKA_KBN, ")
            stbSQL.AppendLine(" PB.N_G_TANKA_KBN, ")
            stbSQL.AppendLine(" PB.K_TANKA, ")
            stbSQL.AppendLine(" PB.Z_TANKA, ")
            stbSQL.AppendLine(" PB.N_TANKA, ")
            stbSQL.AppendLine(" PB.K_KIN, ")
            stbSQL.AppendLine(" PB.Z_KIN, ")
            stbSQL.AppendLine(" PB.N_KIN, ")
            stbSQL.AppendLine(" PB.BIKOU, ")
            stbSQL.AppendLine(" PB.SIRSK_CD, ")
            stbSQL.AppendLine(" PB.CHECK_MK, ")
            stbSQL.AppendLine(" PB.HIN_SYU_CD, ")
            stbSQL.AppendLine(" PB.HDATA_NO, ")
            stbSQL.AppendLine(" PB.HTU_NO, ")
            ' TRK_YMD is carried over; MNT_YMD and CHG_YMD on the next two lines both take
            ' PI_MntYmd.
            stbSQL.AppendLine(" PB.TRK_YMD, ")
            stbSQL.AppendLine("  '" & strMntYmd & "', ")
            stbSQL.AppendLine("  '" & strMntYmd & "', ")
            ' Same rule as the header: a Delete log records the current user, any other log kind
            ' keeps the row's own INPMAN.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                stbSQL.AppendLine("  '" & strInpMan & "', ")
            Else
                stbSQL.AppendLine("  PB.INPMAN, ")
            End If
            stbSQL.AppendLine("  PB.CNTER ")
            stbSQL.AppendLine(" FROM ")
            stbSQL.AppendLine("  D62_PRD_BD AS PB ")
            stbSQL.AppendLine(" WHERE ")
            ' Filters on data number and company only, so every detail line of that record is
            ' copied in one statement.
            stbSQL.AppendLine("  PB.DATA_NO = " & CStr(PI_DataNo) & " AND ")
            stbSQL.AppendLine("  PB.KAISYA_CD = '" & strKaisyaCd & "' ")

            enuRtn = 0
            enuRet = m_Com01.RunSql(stbSQL.ToString(), enuRtn)
            ' Same mapping as the header log; the messages show "全て" for the detail sequence
            ' because all lines are copied in one statement.
            Select Case enuRet
                Case Com01Def.Com01Err.PrKeyErr
                    '戻り値をセット
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                                & vbNewLine & "(生産履歴データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & "全て" & "]　更新日時[" & PI_MntYmd & "])"
                    ' Leaves the method with -255 and the key-error message.
                    Exit Try
                Case Com01Def.Com01Err.LockErr
                    '戻り値をセット
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" _
                                 & vbNewLine & "(生産履歴データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & "全て" & "]　更新日時[" & PI_MntYmd & "])"
                    Exit Try
                Case Com01Def.Com01Err.OK
                    '戻り値をセット
                    intRtn = 0
                Case Else
                    '戻り値をセット
                    PO_ErrMsg = "生産履歴データボディの追加に失敗しました。" _
                                 & vbNewLine & "(生産履歴データボディ　データNo[" & CStr(PI_DataNo) & "]　明細SEQ[" & "全て" & "]　更新日時[" & PI_MntYmd & "])"
                    Exit Try
            End Select

        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and method.
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)

            '戻り値をセット
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        objFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                        objFrame.GetMethod.Name
        End Try

        ' 0 only when RunSql returned OK, otherwise -255.
        Return intRtn

    End Function

    ''' <summary>
    ''' 生産データからの倉庫商品累計への追加
    ''' </summary>
    Private Function Insert_R31_SOUKO_HIN(ByVal PI_KaisyaCd As String,
                                             ByVal PI_DataNo As Integer,
                                             ByVal PI_MntYmd As String,
                                             ByRef PO_ErrMsg As String) As Integer

        ' Remains -255 unless both passes of the loop below finish with OK.
        Dim intRtn As Integer = -255
        Dim enuRet As Com01Def.Com01Err

        Dim enuRtn As Integer
        Dim stbSQL As StringBuilder = New StringBuilder()

        Try
            '戻り値初期化
            PO_ErrMsg = ""

            ' Quotes are doubled before the values are embedded; the user from the global is
            ' written into every ledger row.
            Dim strKaisyaCd As String = Replace(PI_KaisyaCd, "'", "''")
            Dim strMntYmd As String = Replace(PI_MntYmd, "'", "''")
            Dim strInpMan As String = Replace(gstrInpMan, "'", "''")

            ' Two passes write two separate INSERT statements: pass 0 uses the Z_ body columns
            ' with code 'A11', pass 1 uses the N_ body columns with code 'A12'.
            For k As Integer = 0 To 1

                ' Clearing the builder is required here, because without it pass 1 would append
                ' its statement after the text of pass 0.
                stbSQL.Length = 0
                ' The target columns are listed once for both passes and filled by position, so
                ' both SELECT branches must return their values in this same order.
                stbSQL.AppendLine(" INSERT INTO R31_SOUKO_HIN ")
                stbSQL.AppendLine(" ( ")
                stbSQL.AppendLine(" KAISYA_CD, ")
                stbSQL.AppendLine(" SOUKO_CD, ")
                stbSQL.AppendLine(" HIN_CD, ")
                stbSQL.AppendLine(" SUNPOU_1, ")
                stbSQL.AppendLine(" SUNPOU_2, ")
                stbSQL.AppendLine(" SUNPOU_3, ")
                stbSQL.AppendLine(" SUNPOU_4, ")
                stbSQL.AppendLine(" LOT_RENBAN, ")
                stbSQL.AppendLine(" LOT_NO, ")
                stbSQL.AppendLine(" DEN_YMD, ")
                stbSQL.AppendLine(" INOUT_YMD, ")
                stbSQL.AppendLine(" DEN_BNR_CD, ")
                stbSQL.AppendLine(" DATA_NO, ")
                stbSQL.AppendLine(" DEN_NO, ")
                stbSQL.AppendLine(" MEI_SEQ, ")
                stbSQL.AppendLine(" DENKU_CD, ")
                stbSQL.AppendLine(" SUR, ")
                stbSQL.AppendLine(" JUR, ")
                stbSQL.AppendLine(" NAGASA, ")
                stbSQL.AppendLine(" ZEIOFF, ")
                stbSQL.AppendLine(" URI_TANKA, ")
                stbSQL.AppendLine(" URI_KIN, ")
                stbSQL.AppendLine(" G_TANKA_KBN, ")
                stbSQL.AppendLine(" CALC_SUR_GENTANKA, ")
                stbSQL.AppendLine(" CALC_JUR_GENTANKA, ")
                stbSQL.AppendLine(" TRK_YMD, ")
                stbSQL.AppendLine(" MNT_YMD, ")
                stbSQL.AppendLine(" INPMAN ")
                stbSQL.AppendLine(" ) ")
                ' Pass 0 takes the Z_ warehouse, dimensions and quantities and dates the entry by
                ' the header's START_YMD.
                If k = 0 Then

                    stbSQL.AppendLine(" SELECT  ")
                    stbSQL.AppendLine(" B.KAISYA_CD, ")
                    stbSQL.AppendLine(" B.Z_SOUKO_CD, ")
                    stbSQL.AppendLine(" B.HIN_CD, ")
                    stbSQL.AppendLine(" B.Z_SUNPOU_1, ")
                    stbSQL.AppendLine(" B.Z_SUNPOU_2, ")
                    stbSQL.AppendLine(" B.Z_SUNPOU_3, ")
                    stbSQL.AppendLine(" B.Z_SUNPOU_4, ")
                    stbSQL.AppendLine(" B.LOT_RENBAN, ")
                    stbSQL.AppendLine(" B.LOT_NO, ")
                    ' START_YMD fills both DEN_YMD and INOUT_YMD for this pass.
                    stbSQL.AppendLine(" H.START_YMD AS DEN_YMD, ")
                    stbSQL.AppendLine(" H.START_YMD AS INOUT_YMD, ")
                    ' DEN_BNR_CD is the fixed literal 'A' in both passes; only DENKU_CD differs
                    ' between them.
                    stbSQL.AppendLine(" 'A' AS DEN_BNR_CD, ")
                    stbSQL.AppendLine(" B.DATA_NO, ")
                    stbSQL.AppendLine(" H.DEN_NO, ")
                    stbSQL.AppendLine(" B.MEI_SEQ, ")
                    stbSQL.AppendLine(" 'A11' AS DENKU_CD, ")
                    ' Quantity and weight are each multiplied by the two C06 factors of the 'A11'
                    ' row, so the stored values take their sign from those factors; e.g. Z_INSU 5
                    ' with factors 1 and -1 stores -5.
                    stbSQL.AppendLine(" B.Z_INSU * C06.SUR_FUGO * C06.ZAIK_FUGO AS SUR, ")
                    stbSQL.AppendLine(" B.Z_JUR * C06.SUR_FUGO * C06.ZAIK_FUGO AS JUR, ")
                    stbSQL.AppendLine(" 0 AS NAGASA, ")
                    ' When Z_G_TANKA_KBN is 'K' the amount is Z_JUR × Z_TANKA, otherwise Z_INSU ×
                    ' Z_TANKA; if the quantity used or the price is 0 the stored Z_KIN is used
                    ' instead. E.g. 'K', Z_JUR 2.5, Z_TANKA 400 gives 1000, and factors 1 and -1
                    ' turn it into -1000.
                    stbSQL.AppendLine(" (CASE B.Z_G_TANKA_KBN WHEN 'K' THEN  ")
                    stbSQL.AppendLine(" 		CASE WHEN B.Z_JUR =0 OR B.Z_TANKA = 0 THEN B.Z_KIN ELSE (B.Z_JUR * B.Z_TANKA) END ")
                    stbSQL.AppendLine(" ELSE ")
                    stbSQL.AppendLine(" 		CASE WHEN B.Z_INSU =0 OR B.Z_TANKA = 0 THEN B.Z_KIN ELSE (B.Z_INSU * B.Z_TANKA) END ")
                    stbSQL.AppendLine(" END) * C06.SUR_FUGO * C06.ZAIK_FUGO AS ZEIOFF, ")

                    ' Both URI_ columns are written as 0 in this ledger entry.
                    stbSQL.AppendLine(" 0 AS URI_TANKA, ")
                    stbSQL.AppendLine(" 0 AS URI_KIN, ")

                    stbSQL.AppendLine(" B.Z_G_TANKA_KBN, ")
                    ' The unit costs are Z_KIN divided by Z_INSU or Z_JUR, rounded to 8 places,
                    ' and only when ZAIK_FUGO is -1; a zero divisor or any other factor gives 0.
                    ' E.g. Z_KIN 1000, Z_INSU 3 gives 333.33333333.
                    stbSQL.AppendLine(" CASE Z_INSU WHEN 0 THEN 0 ELSE CASE C06.ZAIK_FUGO WHEN -1 THEN ROUND(Z_KIN / Z_INSU,8) ELSE 0 END END CALC_SUR_GENTANKA,  ")
                    stbSQL.AppendLine(" CASE Z_JUR WHEN 0 THEN 0 ELSE CASE C06.ZAIK_FUGO WHEN -1 THEN ROUND(Z_KIN / Z_JUR,8) ELSE 0 END END CALC_JUR_GENTANKA,  ")
                    ' TRK_YMD and MNT_YMD both take PI_MntYmd, because these rows are newly
                    ' created rather than copied.
                    stbSQL.AppendLine(" '" & strMntYmd & "' AS TRK_YMD, ")
                    stbSQL.AppendLine(" '" & strMntYmd & "' AS MNT_YMD, ")
                    stbSQL.AppendLine(" '" & strInpMan & "' AS INPMAN ")

                    stbSQL.AppendLine(" FROM D61_PRD_HD AS H ")
                    ' The body is joined on DATA_NO only, with its company fixed by the literal;
                    ' the header's company is fixed in WHERE, so both sides come from the same
                    ' company.
                    stbSQL.AppendLine(" INNER JOIN D62_PRD_BD AS B ON ")
                    stbSQL.AppendLine(" B.DATA_NO = H.DATA_NO AND ")
                    stbSQL.AppendLine(" B.KAISYA_CD ='" & strKaisyaCd & "' ")

                    ' Although written as a LEFT JOIN, the WHERE conditions on C06 drop rows that
                    ' have no matching code row, because NULL <> 0 is not true, so it acts as an
                    ' inner join.
                    stbSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
                    stbSQL.AppendLine(" C06.DENKU_CD = 'A11' AND ")
                    stbSQL.AppendLine(" C06.KAISYA_CD ='" & strKaisyaCd & "' ")

                    stbSQL.AppendLine(" WHERE  ")
                    stbSQL.AppendLine(" H.DATA_NO = " & CStr(PI_DataNo) & " AND ")
                    ' Lines with an empty warehouse or item code are skipped, and so are all lines
                    ' if either C06 factor is 0.
                    stbSQL.AppendLine(" B.Z_SOUKO_CD <>'' AND ")
                    stbSQL.AppendLine(" B.HIN_CD <>'' AND ")
                    stbSQL.AppendLine(" C06.SUR_FUGO <> 0 AND ")
                    stbSQL.AppendLine(" C06.ZAIK_FUGO <>0 AND ")
                    stbSQL.AppendLine(" H.KAISYA_CD ='" & strKaisyaCd & "' ")
                Else

                    ' Pass 1 mirrors pass 0 but uses the N_ columns, dates the entry by the
                    ' header's DEN_YMD, and reads its factors from the 'A12' code row.
                    stbSQL.AppendLine(" SELECT  ")
                    stbSQL.AppendLine(" B.KAISYA_CD, ")
                    stbSQL.AppendLine(" B.N_SOUKO_CD, ")
                    stbSQL.AppendLine(" B.HIN_CD, ")
                    stbSQL.AppendLine(" B.N_SUNPOU_1, ")
                    stbSQL.AppendLine(" B.N_SUNPOU_2, ")
                    stbSQL.AppendLine(" B.N_SUNPOU_3, ")
                    stbSQL.AppendLine(" B.N_SUNPOU_4, ")
                    stbSQL.AppendLine(" B.LOT_RENBAN, ")
                    stbSQL.AppendLine(" B.LOT_NO, ")
                    stbSQL.AppendLine(" H.DEN_YMD AS DEN_YMD, ")
                    stbSQL.AppendLine(" H.DEN_YMD AS INOUT_YMD, ")
                    stbSQL.AppendLine(" 'A' AS DEN_BNR_CD, ")
                    stbSQL.AppendLine(" B.DATA_NO, ")
                    stbSQL.AppendLine(" H.DEN_NO, ")
                    stbSQL.AppendLine(" B.MEI_SEQ, ")
                    stbSQL.AppendLine(" 'A12' AS DENKU_CD, ")
                    ' Signs come from the 'A12' factors in the same way as in pass 0.
                    stbSQL.AppendLine(" B.N_INSU * C06.SUR_FUGO * C06.ZAIK_FUGO AS SUR, ")
                    stbSQL.AppendLine(" B.N_JUR * C06.SUR_FUGO * C06.ZAIK_FUGO AS JUR, ")
                    ' The alias differs from pass 0, but the value still lands in NAGASA because
                    ' INSERT … SELECT maps by position.
                    stbSQL.AppendLine(" 0 AS SIR_NAGASA, ")
                    ' Same amount rule as pass 0, applied to N_G_TANKA_KBN, N_JUR, N_INSU, N_TANKA
                    ' and N_KIN.
                    stbSQL.AppendLine(" (CASE B.N_G_TANKA_KBN WHEN 'K' THEN  ")
                    stbSQL.AppendLine(" 		CASE WHEN B.N_JUR =0 OR B.N_TANKA = 0 THEN B.N_KIN ELSE (B.N_JUR * B.N_TANKA) END ")
                    stbSQL.AppendLine(" ELSE ")
                    stbSQL.AppendLine(" 		CASE WHEN B.N_INSU =0 OR B.N_TANKA = 0 THEN B.N_KIN ELSE (B.N_INSU * B.N_TANKA) END ")
                    stbSQL.AppendLine(" END) * C06.SUR_FUGO * C06.ZAIK_FUGO AS ZEIOFF, ")
                    stbSQL.AppendLine(" 0 AS URI_TANKA, ")
                    stbSQL.AppendLine(" 0 AS URI_KIN, ")

                    stbSQL.AppendLine(" B.N_G_TANKA_KBN, ")
                    ' Same unit-cost rule as pass 0 using N_KIN, with a zero divisor or a factor
                    ' other than -1 giving 0.
                    stbSQL.AppendLine(" CASE N_INSU WHEN 0 THEN 0 ELSE CASE C06.ZAIK_FUGO WHEN -1 THEN ROUND(N_KIN / N_INSU,8) ELSE 0 END END CALC_SUR_GENTANKA,  ")
                    stbSQL.AppendLine(" CASE N_JUR WHEN 0 THEN 0 ELSE CASE C06.ZAIK_FUGO WHEN -1 THEN ROUND(N_KIN / N_JUR,8) ELSE 0 END END CALC_JUR_GENTANKA,  ")
                    stbSQL.AppendLine(" '" & strMntYmd & "' AS TRK_YMD, ")
                    stbSQL.AppendLine(" '" & strMntYmd & "' AS MNT_YMD, ")
                    stbSQL.AppendLine(" '" & strInpMan & "' AS INPMAN ")
                    stbSQL.AppendLine(" FROM D61_PRD_HD AS H ")
                    stbSQL.AppendLine(" INNER JOIN D62_PRD_BD AS B ON ")
                    stbSQL.AppendLine(" B.DATA_NO = H.DATA_NO AND ")
                    stbSQL.AppendLine(" B.KAISYA_CD ='" & strKaisyaCd & "' ")

                    ' Same left-join-then-filter as pass 0, here against the 'A12' code row.
                    stbSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
                    stbSQL.AppendLine(" C06.DENKU_CD = 'A12' AND ")
                    stbSQL.AppendLine(" C06.KAISYA_CD ='" & strKaisyaCd & "' ")

                    stbSQL.AppendLine(" WHERE  ")
                    stbSQL.AppendLine(" H.DATA_NO = " & CStr(PI_DataNo) & " AND ")
                    ' Lines with an empty N_ warehouse or item code are not posted.
                    stbSQL.AppendLine(" B.N_SOUKO_CD <>'' AND ")
                    stbSQL.AppendLine(" B.HIN_CD <>'' AND ")
                    stbSQL.AppendLine(" C06.SUR_FUGO <> 0 AND ")
                    stbSQL.AppendLine(" C06.ZAIK_FUGO <>0 AND ")
                    stbSQL.AppendLine(" H.KAISYA_CD ='" & strKaisyaCd & "' ")
                End If

                ' Each pass runs as its own statement; if pass 0 fails, Exit Try skips pass 1, and
                ' this method does not remove rows already written by pass 0.
                enuRtn = 0
                enuRet = m_Com01.RunSql(stbSQL.ToString(), enuRtn)
                ' The messages say the same in both passes, so they do not show which pass failed.
                Select Case enuRet
                    Case Com01Def.Com01Err.PrKeyErr
                        '戻り値をセット
                        PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                                   & vbNewLine & "(倉庫商品累計(通常商品分)　生産データNo[" & CStr(PI_DataNo) & "])"
                        Exit Try
                    Case Com01Def.Com01Err.LockErr
                        '戻り値をセット
                        PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" _
                                     & vbNewLine & "(倉庫商品累計(通常商品分)　生産データNo[" & CStr(PI_DataNo) & "])"
                        Exit Try
                    ' OK sets nothing here and lets the loop go on to the next pass; the success
                    ' code is set only after the loop.
                    Case Com01Def.Com01Err.OK
                    Case Else
                        '戻り値をセット
                        PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" _
                                     & vbNewLine & "(倉庫商品累計(通常商品分)　生産データNo[" & CStr(PI_DataNo) & "])"
                        Exit Try
                End Select
            Next


            ' Reached only after both passes returned OK, since every error path leaves the Try
            ' block before this line.
            intRtn = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and this private method.
            Dim objFrame As StackFrame = New StackTrace().GetFrame(0)

            '戻り値をセット
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        objFrame.GetMethod.ReflectedType.ToString & vbNewLine &
                        objFrame.GetMethod.Name
        End Try

        ' 0 when both ledger inserts succeed, otherwise -255 with PO_ErrMsg describing the first
        ' failure.
        Return intRtn

    End Function

End Class
