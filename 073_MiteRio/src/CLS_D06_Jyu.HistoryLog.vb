' Copies the current rows of D06_JYU_HD and D07_JYU_BD for one KAISYA_CD and data number into the
' history tables DR06_JYU_HD_LOG and DR07_JYU_BD_LOG, using server-side INSERT ... SELECT
' statements. Along the way it stamps the log kind, the maintenance date and, for deletes, the
' current operator. Further methods add one to a delivery destination's HINDO, insert one
' R32_YUKO_SOUKO_HIN row from a gtypYukoZaiko structure, and lock and then delete every R32 row of
' a data number with DEN_BNR_CD '4'. Each method builds its SQL in a StringBuilder, runs it
' through m_Com01 and turns the Com01Err result into a message in PO_ErrMsg. It returns 0 only on
' success and otherwise keeps its preset return value.
Option Strict Off
Option Explicit On

Imports System.Text
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.Model

Imports System.Data.SqlClient

Partial Public Class CLS_D06_Jyu

    ''' <summary>
    ''' 登録処理（受注履歴データヘッダ）
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function Insert_DR06_JYU_HD_LOG(ByVal PI_KaisyaCd As String, _
                                           ByVal PI_JDataNo As Integer, _
                                           ByVal PI_LogKbn As FKDef.genmLogKbn, _
                                           ByVal PI_MntYmd As String, _
                                           ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "Insert_DR06_JYU_HD_LOG"
        ' The result starts at -255 and only becomes 0 after RunSql reports Ok. Every Exit
        ' Function and the Catch block therefore hand -255 back to the caller, so callers must
        ' treat any non-zero value as failure.
        Insert_DR06_JYU_HD_LOG = -255

        Dim dErr As Com01Def.Com01Err
        Dim strSql As New StringBuilder

        Try
            ' PO_ErrMsg is cleared first, so a successful call returns an empty message even if
            ' the caller's variable still held an earlier error.
            PO_ErrMsg = ""
            strSql.Length = 0
            ' INSERT ... SELECT copies the header row inside the database, with no round trip
            ' through the client. The column list below and the SELECT list further down are
            ' matched by position, so adding, removing or reordering a column means changing both
            ' lists in step.
            strSql.AppendLine("INSERT INTO DR06_JYU_HD_LOG (")
            '受注履歴データヘッダー
            strSql.AppendLine(" KAISYA_CD, ")
            strSql.AppendLine(" JDATA_NO, ")
            strSql.AppendLine(" JYU_NO, ")
            strSql.AppendLine(" MDATA_NO, ")
            strSql.AppendLine(" MIT_NO, ")
            strSql.AppendLine(" SETL_YMD, ")
            strSql.AppendLine(" DEN_YMD, ")
            strSql.AppendLine(" NOUKI_YMD, ")
            strSql.AppendLine(" TIKU_CD, ")
            strSql.AppendLine(" TOKSK_TNO, ")
            strSql.AppendLine(" SEQSK_CD, ")
            strSql.AppendLine(" TOKSK_CD, ")
            strSql.AppendLine(" TOKSK_NM1, ")
            strSql.AppendLine(" TOKSK_NM2, ")
            strSql.AppendLine(" GOTANTOU, ")
            strSql.AppendLine(" GENKAKE_FL, ")
            strSql.AppendLine(" TAX_PROC_FL, ")
            strSql.AppendLine(" TAN_CD, ")
            strSql.AppendLine(" BUKA_CD, ")
            strSql.AppendLine(" JIGYOU_CD, ")
            strSql.AppendLine(" PROJ_CD, ")
            strSql.AppendLine(" KENMEI, ")
            strSql.AppendLine(" NOUNYU_CD, ")
            strSql.AppendLine(" NOUNYU_NM1, ")
            strSql.AppendLine(" NOUNYU_NM2, ")
            strSql.AppendLine(" POST_NO, ")
            strSql.AppendLine(" ADR1, ")
            strSql.AppendLine(" ADR2, ")
            strSql.AppendLine(" TELNO, ")
            strSql.AppendLine(" TEKI_CD, ")
            strSql.AppendLine(" TEKI_NM1, ")
            strSql.AppendLine(" TEKI_NM2, ")
            strSql.AppendLine(" MEMO, ")
            strSql.AppendLine(" FILE_PATH, ")
            strSql.AppendLine(" CHECK_FL, ")
            strSql.AppendLine(" DENHA_FL, ")
            strSql.AppendLine(" SYUKKODEN_FL, ")
            strSql.AppendLine(" IMPORT_FL, ")
            strSql.AppendLine(" LOG_FL, ")
            strSql.AppendLine(" TOTAL_KIN, ")
            strSql.AppendLine(" LINE_CNT, ")
            strSql.AppendLine(" MNT_PG_ID, ")
            strSql.AppendLine(" MNT_PC_NM, ")
            strSql.AppendLine(" TRK_YMD, ")
            strSql.AppendLine(" MNT_YMD, ")
            strSql.AppendLine(" CHG_YMD, ")
            strSql.AppendLine(" INPMAN, ")
            strSql.AppendLine(" CNTER ")

            strSql.AppendLine(") ")
            ' Most values come straight from the live header alias JH. Only LOG_FL, MNT_PG_ID,
            ' MNT_PC_NM, MNT_YMD, CHG_YMD and, for a Delete log, INPMAN are replaced by values
            ' from this call or from the FK01 globals.
            strSql.AppendLine("SELECT ")
            strSql.AppendLine(" JH.KAISYA_CD, ")
            strSql.AppendLine(" JH.JDATA_NO, ")
            strSql.AppendLine(" JH.JYU_NO, ")
            strSql.AppendLine(" JH.MDATA_NO, ")
            strSql.AppendLine(" JH.MIT_NO, ")
            strSql.AppendLine(" JH.SETL_YMD, ")
            strSql.AppendLine(" JH.DEN_YMD, ")
            strSql.AppendLine(" JH.NOUKI_YMD, ")
            strSql.AppendLine(" JH.TIKU_CD, ")
            strSql.AppendLine(" JH.TOKSK_TNO, ")
            strSql.AppendLine(" JH.SEQSK_CD, ")
            strSql.AppendLine(" JH.TOKSK_CD, ")
            strSql.AppendLine(" JH.TOKSK_NM1, ")
            strSql.AppendLine(" JH.TOKSK_NM2, ")
            strSql.AppendLine(" JH.GOTANTOU, ")
            strSql.AppendLine(" JH.GENKAKE_FL, ")
            strSql.AppendLine(" JH.TAX_PROC_FL, ")
            strSql.AppendLine(" JH.TAN_CD, ")
            strSql.AppendLine(" JH.BUKA_CD, ")
            strSql.AppendLine(" JH.JIGYOU_CD, ")
            strSql.AppendLine(" JH.PROJ_CD, ")
            strSql.AppendLine(" JH.KENMEI, ")
            strSql.AppendLine(" JH.NOUNYU_CD, ")
            strSql.AppendLine(" JH.NOUNYU_NM1, ")
            strSql.AppendLine(" JH.NOUNYU_NM2, ")
            strSql.AppendLine(" JH.POST_NO, ")
            strSql.AppendLine(" JH.ADR1, ")
            strSql.AppendLine(" JH.ADR2, ")
            strSql.AppendLine(" JH.TELNO, ")
            strSql.AppendLine(" JH.TEKI_CD, ")
            strSql.AppendLine(" JH.TEKI_NM1, ")
            strSql.AppendLine(" JH.TEKI_NM2, ")
            strSql.AppendLine(" JH.MEMO, ")
            strSql.AppendLine(" JH.FILE_PATH, ")
            strSql.AppendLine(" JH.CHECK_FL, ")
            strSql.AppendLine(" JH.DENHA_FL, ")
            strSql.AppendLine(" JH.SYUKKODEN_FL, ")
            strSql.AppendLine(" JH.IMPORT_FL, ")
            ' PI_LogKbn is an enum, so VB string concatenation writes its underlying numeric value
            ' inside the quotes, and that number is what LOG_FL stores.
            strSql.AppendLine(" '" & PI_LogKbn & "', ")
            strSql.AppendLine(" JH.TOTAL_KIN, ")
            strSql.AppendLine(" JH.LINE_CNT, ")
            ' MNT_PG_ID is set to the fixed literal 'D61' for every history header row and is
            ' never copied from the source row.
            strSql.AppendLine(" 'D61', ")
            ' MNT_PC_NM takes the terminal name from FK01.gstrTanmatuName. Any single quote in it
            ' is doubled so the value stays inside its SQL string literal.
            strSql.AppendLine(" '" & Replace(FK01.gstrTanmatuName, "'", "''") & "', ")
            strSql.AppendLine(" JH.TRK_YMD, ")
            ' MNT_YMD and CHG_YMD both receive the same PI_MntYmd string. TRK_YMD, one line above,
            ' keeps the source row's own registration date.
            strSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            ' For a Delete log, INPMAN records the operator running this call, taken from
            ' FK01.gstrInpMan. Every other log kind keeps the INPMAN already stored on the source
            ' header row.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                strSql.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ")
            Else
                strSql.AppendLine(" JH.INPMAN, ")
            End If

            strSql.AppendLine(" JH.CNTER ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" D06_JYU_HD AS JH ")
            strSql.AppendLine("WHERE ")
            ' PI_JDataNo is an Integer, so it is appended without quotes, while KAISYA_CD is
            ' quoted and escaped. If no header matches both conditions, the SELECT produces no
            ' rows and nothing is inserted.
            strSql.AppendLine(" JH.JDATA_NO = " & PI_JDataNo & " AND ")
            strSql.AppendLine(" JH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            'SQL
            dErr = m_Com01.RunSql(strSql.ToString, 0)

            ' A duplicate primary key (PrKeyErr), a lock conflict (LockErr) and any other non-Ok
            ' code each set their own message and leave the result at -255. Every message includes
            ' PI_JDataNo and PI_MntYmd so the failing history row can be identified.
            Select Case dErr
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf _
                                & "(受注履歴データヘッダ　データNo[" & PI_JDataNo & "]　更新日時[" & PI_MntYmd & "])"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf _
                                & "(受注履歴データヘッダ　データNo[" & PI_JDataNo & "]　更新日時[" & PI_MntYmd & "])"
                    Exit Function
                ' Ok has an empty branch, so only this case falls through to the assignment of 0
                ' after the Select.
                Case Com01Def.Com01Err.Ok

                Case Else
                    PO_ErrMsg = "受注履歴データヘッダの追加に失敗しました。" & vbCrLf _
                                & "(受注履歴データヘッダ　データNo[" & PI_JDataNo & "]　更新日時[" & PI_MntYmd & "])"
                    Exit Function
            End Select

            '成功
            Insert_DR06_JYU_HD_LOG = 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method's own frame. The message
            ' therefore appends the declaring type and this method's name to the exception text,
            ' and the result stays -255.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 登録処理（受注履歴データボディ）
    ''' </summary>
    ''' <returns></returns>
    Public Function Insert_DR07_JYU_BD_LOG_All(ByVal PI_KaisyaCd As String, _
                                               ByVal PI_JDataNo As Integer, _
                                               ByVal PI_LogKbn As FKDef.genmLogKbn, _
                                               ByVal PI_MntYmd As String, _
                                               ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "Insert_DR07_JYU_BD_LOG_ALL"
        ' As in the header log, the result stays -255 unless the Ok path is reached.
        Insert_DR07_JYU_BD_LOG_All = -255

        Dim dErr As Com01Def.Com01Err
        Dim strSql As New StringBuilder

        Try
            PO_ErrMsg = ""
            strSql.Length = 0
            ' This copies every D07_JYU_BD line of the data number, across all JMEI_SEQ values,
            ' into DR07_JYU_BD_LOG in one statement. The column and SELECT lists must stay aligned
            ' by position, just as in the header log.
            strSql.AppendLine("INSERT INTO DR07_JYU_BD_LOG (")
            '受注履歴データボディ
            strSql.AppendLine(" KAISYA_CD, ")
            strSql.AppendLine(" JDATA_NO, ")
            strSql.AppendLine(" JYU_NO, ")
            strSql.AppendLine(" JMEI_SEQ, ")
            strSql.AppendLine(" LINE_NO, ")
            strSql.AppendLine(" MDATA_NO, ")
            strSql.AppendLine(" MIT_NO, ")
            strSql.AppendLine(" DENKU_CD, ")
            strSql.AppendLine(" SYUKKA_FL, ")
            strSql.AppendLine(" SOUKO_CD, ")
            strSql.AppendLine(" HIN_CD, ")
            strSql.AppendLine(" HIN_NM1, ")
            strSql.AppendLine(" KIKAKU, ")
            strSql.AppendLine(" SUNPOU_1, ")
            strSql.AppendLine(" SUNPOU_2, ")
            strSql.AppendLine(" SUNPOU_3, ")
            strSql.AppendLine(" SUNPOU_4, ")
            strSql.AppendLine(" KOUSA_1_P, ")
            strSql.AppendLine(" KOUSA_1_N, ")
            strSql.AppendLine(" KOUSA_2_P, ")
            strSql.AppendLine(" KOUSA_2_N, ")
            strSql.AppendLine(" KOUSA_3_P, ")
            strSql.AppendLine(" KOUSA_3_N, ")
            strSql.AppendLine(" KOUSA_4_P, ")
            strSql.AppendLine(" KOUSA_4_N, ")
            strSql.AppendLine(" HIN_SYU_CD, ")
            strSql.AppendLine(" KOUSEIHIN_FL, ")
            strSql.AppendLine(" SET_OYAKO_FL, ")
            strSql.AppendLine(" KAZEI_CD, ")
            strSql.AppendLine(" ZEIRIT, ")
            strSql.AppendLine(" CUT_KBN, ")
            strSql.AppendLine(" TANKA_KBN, ")
            strSql.AppendLine(" G_TANKA_KBN, ")
            strSql.AppendLine(" TANI_JUR, ")
            strSql.AppendLine(" SUR, ")
            strSql.AppendLine(" JYU_NAGASA, ")
            strSql.AppendLine(" INSU, ")
            strSql.AppendLine(" SUR_TANI_NM, ")
            strSql.AppendLine(" JUR, ")
            strSql.AppendLine(" TANKA, ")
            strSql.AppendLine(" KIN, ")
            strSql.AppendLine(" ZEIOFF, ")
            strSql.AppendLine(" ZEI, ")
            strSql.AppendLine(" IKKATUZEI, ")
            strSql.AppendLine(" GENTANKA, ")
            strSql.AppendLine(" GENKA, ")
            strSql.AppendLine(" GEN_ZEIOFF, ")
            strSql.AppendLine(" GEN_ZEI, ")
            strSql.AppendLine(" NOUKI_YMD, ")
            strSql.AppendLine(" BIKOU, ")
            strSql.AppendLine(" SIRSK_CD, ")
            strSql.AppendLine(" HDATA_NO, ")
            strSql.AppendLine(" HTU_NO, ")
            strSql.AppendLine(" CHECK_MK, ")
            strSql.AppendLine(" CHOKUSO_FL, ")
            strSql.AppendLine(" TRK_YMD, ")
            strSql.AppendLine(" MNT_YMD, ")
            strSql.AppendLine(" CHG_YMD, ")
            strSql.AppendLine(" INPMAN, ")
            strSql.AppendLine(" CNTER ")

            strSql.AppendLine(") ")

            ' DR07_JYU_BD_LOG has no LOG_FL, MNT_PG_ID or MNT_PC_NM columns, so in this method
            ' PI_LogKbn only decides what goes into INPMAN.
            strSql.AppendLine("SELECT ")

            strSql.AppendLine(" JB.KAISYA_CD, ")
            strSql.AppendLine(" JB.JDATA_NO, ")
            strSql.AppendLine(" JB.JYU_NO, ")
            strSql.AppendLine(" JB.JMEI_SEQ, ")
            strSql.AppendLine(" JB.LINE_NO, ")
            strSql.AppendLine(" JB.MDATA_NO, ")
            strSql.AppendLine(" JB.MIT_NO, ")
            strSql.AppendLine(" JB.DENKU_CD, ")
            strSql.AppendLine(" JB.SYUKKA_FL, ")
            strSql.AppendLine(" JB.SOUKO_CD, ")
            strSql.AppendLine(" JB.HIN_CD, ")
            strSql.AppendLine(" JB.HIN_NM1, ")
            strSql.AppendLine(" JB.KIKAKU, ")
            strSql.AppendLine(" JB.SUNPOU_1, ")
            strSql.AppendLine(" JB.SUNPOU_2, ")
            strSql.AppendLine(" JB.SUNPOU_3, ")
            strSql.AppendLine(" JB.SUNPOU_4, ")
            strSql.AppendLine(" JB.KOUSA_1_P, ")
            strSql.AppendLine(" JB.KOUSA_1_N, ")
            strSql.AppendLine(" JB.KOUSA_2_P, ")
            strSql.AppendLine(" JB.KOUSA_2_N, ")
            strSql.AppendLine(" JB.KOUSA_3_P, ")
            strSql.AppendLine(" JB.KOUSA_3_N, ")
            strSql.AppendLine(" JB.KOUSA_4_P, ")
            strSql.AppendLine(" JB.KOUSA_4_N, ")
            strSql.AppendLine(" JB.HIN_SYU_CD, ")
            strSql.AppendLine(" JB.KOUSEIHIN_FL, ")
            strSql.AppendLine(" JB.SET_OYAKO_FL, ")
            strSql.AppendLine(" JB.KAZEI_CD, ")
            strSql.AppendLine(" JB.ZEIRIT, ")
            strSql.AppendLine(" JB.CUT_KBN, ")
            strSql.AppendLine(" JB.TANKA_KBN, ")
            strSql.AppendLine(" JB.G_TANKA_KBN, ")
            strSql.AppendLine(" JB.TANI_JUR, ")
            strSql.AppendLine(" JB.SUR, ")
            strSql.AppendLine(" JB.JYU_NAGASA, ")
            strSql.AppendLine(" JB.INSU, ")
            strSql.AppendLine(" JB.SUR_TANI_NM, ")
            strSql.AppendLine(" JB.JUR, ")
            strSql.AppendLine(" JB.TANKA, ")
            strSql.AppendLine(" JB.KIN, ")
            strSql.AppendLine(" JB.ZEIOFF, ")
            strSql.AppendLine(" JB.ZEI, ")
            strSql.AppendLine(" JB.IKKATUZEI, ")
            strSql.AppendLine(" JB.GENTANKA, ")
            strSql.AppendLine(" JB.GENKA, ")
            strSql.AppendLine(" JB.GEN_ZEIOFF, ")
            strSql.AppendLine(" JB.GEN_ZEI, ")
            strSql.AppendLine(" JB.NOUKI_YMD, ")
            strSql.AppendLine(" JB.BIKOU, ")
            strSql.AppendLine(" JB.SIRSK_CD, ")
            strSql.AppendLine(" JB.HDATA_NO, ")
            strSql.AppendLine(" JB.HTU_NO, ")
            strSql.AppendLine(" JB.CHECK_MK, ")
            strSql.AppendLine(" JB.CHOKUSO_FL, ")
            strSql.AppendLine(" JB.TRK_YMD, ")
            ' MNT_YMD and CHG_YMD both receive PI_MntYmd. When a caller passes the same string to
            ' Insert_DR06_JYU_HD_LOG and to this method, the header and body history rows carry
            ' identical maintenance dates.
            strSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSql.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "', ")
            ' A Delete log records the current operator from FK01.gstrInpMan. Every other kind
            ' copies the INPMAN already stored on each body line.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                strSql.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "', ")
            Else
                strSql.AppendLine(" JB.INPMAN, ")
            End If

            strSql.AppendLine(" JB.CNTER ")
            strSql.AppendLine("FROM ")
            strSql.AppendLine(" D07_JYU_BD AS JB ")
            strSql.AppendLine("WHERE ")
            ' Every body line of the data number matches this filter. For example, a data number
            ' with three lines gets three history rows from this single call, and one with no
            ' lines gets none.
            strSql.AppendLine(" JB.JDATA_NO = " & PI_JDataNo & " AND ")
            strSql.AppendLine(" JB.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            'SQL
            dErr = m_Com01.RunSql(strSql.ToString, 0)

            ' Each message marks the line sequence as all lines (全て), because a single statement
            ' covers every JMEI_SEQ. Apart from that, the mapping of PrKeyErr, LockErr and other
            ' codes matches the header log.
            Select Case dErr
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf _
                                & "(受注履歴データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf _
                                & "(受注履歴データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    Exit Function
                Case Com01Def.Com01Err.Ok

                Case Else
                    PO_ErrMsg = "受注履歴データボディの追加に失敗しました。" & vbCrLf _
                                & "(受注履歴データボディ　データNo[" & PI_JDataNo & "]　明細SEQ[全て]　更新日時[" & PI_MntYmd & "])"
                    Exit Function
            End Select

            '成功
            Insert_DR07_JYU_BD_LOG_All = 0

        Catch ex As Exception
            ' Any exception leaves the result at -255. The message then carries the exception text
            ' plus this type and method name, taken from the current stack frame.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' Adds one to HINDO on the M33_NOUNYUSAKI row matching PI_NounyuCd and PI_KaisyaCd. It returns
    ''' 0 when RunSql reports Ok and -255 otherwise, with the reason in PO_ErrMsg.
    ''' </summary>
    Public Function Update_M33_NOUNYUSAKI(ByVal PI_KaisyaCd As String, _
                                          ByVal PI_NounyuCd As String, _
                                          ByVal PI_MntYmd As String, _
                                          ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "Update_M33_NOUNYUSAKI"
        ' As in the other methods, -255 remains the result on every path except success.
        Update_M33_NOUNYUSAKI = -255

        Dim dErr As Com01Def.Com01Err
        Dim strSql As New StringBuilder

        Try
            PO_ErrMsg = ""
            strSql.Length = 0
            strSql.AppendLine("UPDATE M33_NOUNYUSAKI SET ")
            ' The increment is done by the database inside the UPDATE itself, not by reading the
            ' value and writing it back from the client. Two calls for the same code therefore
            ' each add one, for example 5 becomes 7. If no row matches, nothing changes.
            strSql.AppendLine(" HINDO = (HINDO + 1) ")
            strSql.AppendLine("WHERE ")
            strSql.AppendLine(" NOUNYU_CD = '" & Replace(PI_NounyuCd, "'", "''") & "' AND ")
            strSql.AppendLine(" KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            'SQL
            dErr = m_Com01.RunSql(strSql.ToString, 0)
            ' Only LockErr gets its own message. Every other non-Ok code falls into the generic
            ' update-failure message, and both paths leave the result at -255.
            If dErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf _
                            & "(納入先マスタ　納入先コード[" & PI_NounyuCd & "])"
                Exit Function
            ElseIf dErr <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "納入先マスタの更新に失敗しました。" & vbCrLf _
                          & "(納入先マスタ　納入先コード[" & PI_NounyuCd & "])"
                Exit Function
            End If

            '成功
            Update_M33_NOUNYUSAKI = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 登録処理（倉庫商品累計）
    ''' </summary>
    ''' <param name="PI_KaisyaCd"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Private Function Insert_R32_YUKO_SOUKO_HIN(ByVal PI_KaisyaCd As String, _
                                         ByRef PI_YukoZaikoStruct As CLS_D06_Jyu.gtypYukoZaiko, _
                                         ByVal PI_MntYmd As String, _
                                         ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "Insert_R32_YUKO_SOUKO_HIN"
        ' The result stays -255 unless the insert reports Ok.
        Insert_R32_YUKO_SOUKO_HIN = -255

        Dim dErr As Com01Def.Com01Err
        Dim strSql As New StringBuilder

        Try
            PO_ErrMsg = ""
            strSql.Length = 0
            ' Unlike the log methods, this is a plain INSERT ... VALUES built from the
            ' PI_YukoZaikoStruct fields and produces one R32_YUKO_SOUKO_HIN row per call. The
            ' structure is passed ByRef but this method only reads it.
            strSql.AppendLine("INSERT INTO R32_YUKO_SOUKO_HIN( ")
            strSql.AppendLine("KAISYA_CD, ")
            strSql.AppendLine("DEN_BNR_CD, ")
            strSql.AppendLine("DATA_NO, ")
            strSql.AppendLine("DENKU_CD, ")
            strSql.AppendLine("MEI_SEQ, ")
            strSql.AppendLine("SOUKO_CD, ")
            strSql.AppendLine("HIN_CD, ")
            strSql.AppendLine("SUNPOU_1, ")
            strSql.AppendLine("SUNPOU_2, ")
            strSql.AppendLine("SUNPOU_3, ")
            strSql.AppendLine("SUNPOU_4, ")
            strSql.AppendLine("HTU_NOUKI_YMD, ")
            strSql.AppendLine("JYU_SUR, ")
            strSql.AppendLine("JYU_JUR, ")
            strSql.AppendLine("SUR, ")
            strSql.AppendLine("JUR, ")
            strSql.AppendLine("YUKO_FL, ")
            strSql.AppendLine("SETUDAN_FL, ")
            strSql.AppendLine("JYU_HIKIATE_FL, ")
            strSql.AppendLine("TRK_YMD, ")
            strSql.AppendLine("MNT_YMD, ")
            strSql.AppendLine("INPMAN, ")
            strSql.AppendLine("CNTER ")
            strSql.AppendLine(") VALUES( ")
            strSql.AppendLine("'" & Replace(PI_KaisyaCd, "'", "''") & "', ")
            strSql.AppendLine("'4', ") 'DENBNRCDが'4'=受注
            ' DATA_NO, MEI_SEQ and the SUNPOU fields are appended without quotes, so their text
            ' form must be a valid SQL numeric literal. The code fields in between are quoted and
            ' have their single quotes doubled.
            strSql.AppendLine(PI_YukoZaikoStruct.DATA_NO & ", ")
            strSql.AppendLine("'" & Replace(PI_YukoZaikoStruct.DENKU_CD, "'", "''") & "', ")
            strSql.AppendLine(PI_YukoZaikoStruct.MEI_SEQ & ", ")
            strSql.AppendLine("'" & Replace(PI_YukoZaikoStruct.SOUKO_CD, "'", "''") & "', ")
            strSql.AppendLine("'" & Replace(PI_YukoZaikoStruct.HIN_CD, "'", "''") & "', ")
            strSql.AppendLine(PI_YukoZaikoStruct.SUNPOU_1 & ", ")
            strSql.AppendLine(PI_YukoZaikoStruct.SUNPOU_2 & ", ")
            strSql.AppendLine(PI_YukoZaikoStruct.SUNPOU_3 & ", ")
            strSql.AppendLine(PI_YukoZaikoStruct.SUNPOU_4 & ", ")
            strSql.AppendLine("'" & "" & "', ") 'NULL = HTUNO = 0になる
            ' The JYU_SUR and JYU_JUR columns are filled from the structure's JYU_HIKIATE_SUR and
            ' JYU_HIKIATE_JUR fields. The plain SUR and JUR columns below take the structure's SUR
            ' and JUR.
            strSql.AppendLine(PI_YukoZaikoStruct.JYU_HIKIATE_SUR & ", ") 'JYU_HIKIATE_SUR
            strSql.AppendLine(PI_YukoZaikoStruct.JYU_HIKIATE_JUR & ", ") 'JYU_HIKIATE_JUR
            strSql.AppendLine(PI_YukoZaikoStruct.SUR & ", ")
            strSql.AppendLine(PI_YukoZaikoStruct.JUR & ", ")
            strSql.AppendLine(PI_YukoZaikoStruct.YUKO_FL & ", ")
            strSql.AppendLine(PI_YukoZaikoStruct.SETUDAN_FL & ", ")
            strSql.AppendLine(PI_YukoZaikoStruct.JYU_HIKIATE_FL & ", ")
            ' TRK_YMD and MNT_YMD both take PI_MntYmd, INPMAN takes the current operator from
            ' FK01.gstrInpMan, and CNTER is written as 1 for the new row.
            strSql.AppendLine("'" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSql.AppendLine("'" & Replace(PI_MntYmd, "'", "''") & "', ")
            strSql.AppendLine("'" & Replace(FK01.gstrInpMan, "'", "''") & "', ")
            strSql.AppendLine("1) ")

            'SQL
            dErr = m_Com01.RunSql(strSql.ToString, 0)

            ' PrKeyErr, LockErr and any other non-Ok code each produce their own message and leave
            ' the result at -255. Every message names only the structure's DATA_NO, not its
            ' MEI_SEQ, so failures on different lines of one data number read the same.
            Select Case dErr
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & vbCrLf _
                                & "(有効在庫テーブル　受注データNo[" & PI_YukoZaikoStruct.DATA_NO & "])"
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & vbCrLf _
                                & "(有効在庫テーブル　受注データNo[" & PI_YukoZaikoStruct.DATA_NO & "])"
                    Exit Function
                Case Com01Def.Com01Err.Ok

                Case Else
                    PO_ErrMsg = "倉庫商品累計の追加に失敗しました。" & vbCrLf _
                              & "(有効在庫テーブル　受注データNo[" & PI_YukoZaikoStruct.DATA_NO & "])"
                    Exit Function
            End Select

            '成功
            Insert_R32_YUKO_SOUKO_HIN = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            ' Any exception leaves -255 as the result and puts the exception text, type and method
            ' name into PO_ErrMsg.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 受注の有効在庫データを削除する
    ''' </summary>
    ''' <param name="PI_KaisyaCd">[IN]会社CD</param>
    ''' <param name="PO_ErrMsg">[OUT]エラーメッセージ</param>
    ''' <returns>正常終了:0 異常終了:上記以外</returns>
    ''' <remarks></remarks>
    Private Function Delete_R32_YUKO_SOUKO_HIN_ALL(ByVal PI_KaisyaCd As String, _
                                         ByVal PI_JdataNo As Integer, _
                                         ByRef PO_ErrMsg As String) As Integer

        Const THIS_METHOD_NAME As String = "Delete_R32_YUKO_SOUKO_HIN_ALL"
        ' The result stays -255 unless both the lock query and the delete get through.
        Delete_R32_YUKO_SOUKO_HIN_ALL = -255

        Dim dErr As Com01Def.Com01Err
        Dim strSql As New StringBuilder
        ' ds is declared outside the Try so the Finally block can dispose of it whether the lock
        ' query succeeds, fails or throws.
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""

            'ロック用データセット作成
            strSql.Length = 0
            ' Before deleting, this reads CNTER with UPDLOCK for the same rows the DELETE will
            ' target. The update locks last until the enclosing transaction ends, so another
            ' session that tries to lock or change those rows is blocked while this method works
            ' on them.
            strSql.AppendLine("SELECT CNTER FROM R32_YUKO_SOUKO_HIN WITH (UPDLOCK) ")
            strSql.AppendLine("WHERE ")
            strSql.AppendLine("DEN_BNR_CD ='4' AND ") 'DENBNRCDが'4'=受注   
            strSql.AppendLine("DATA_NO = " & PI_JdataNo & " AND ")
            strSql.AppendLine("KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")

            ds = New DataSet

            'ロック実行
            dErr = m_Com01.ExecuteAdapter(strSql.ToString, ds, "")
            ' LockErr stops the call with a busy message. Any code other than Ok or Inv stops it
            ' with a lock-failure message, while Ok and Inv both let execution continue to the
            ' delete.
            If dErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため更新できません。" & vbCrLf _
                          & "(受注データNo[" & PI_JdataNo & "])"
                Exit Function
            ElseIf dErr <> Com01Def.Com01Err.Ok AndAlso dErr <> Com01Def.Com01Err.Inv Then
                PO_ErrMsg = "対象の見在庫引き当てデータのロックに失敗しました。" & vbCrLf _
                          & "(受注データNo[" & PI_JdataNo & "])"
                Exit Function
            End If

            ' The same builder is emptied and reused for the DELETE. Its WHERE clause repeats the
            ' lock query's three conditions exactly, so it removes the same set of rows that was
            ' just locked.
            strSql.Length = 0
            strSql.AppendLine("DELETE FROM R32_YUKO_SOUKO_HIN  ")
            strSql.AppendLine("WHERE ")
            strSql.AppendLine("DEN_BNR_CD ='4' AND ") 'DENBNRCDが'４'= 受注
            strSql.AppendLine("DATA_NO = " & PI_JdataNo & " AND ")
            strSql.AppendLine("KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")


            ' If the DELETE fails after the lock succeeded, the method returns -255 with a message
            ' and does no rollback of its own.
            dErr = m_Com01.RunSql(strSql.ToString, 0)
            If dErr = Com01Def.Com01Err.LockErr Then
                PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & vbCrLf _
                            & "(受注データNo[" & PI_JdataNo & "])"
                Exit Function
            ElseIf dErr <> Com01Def.Com01Err.Ok Then
                PO_ErrMsg = "有効在庫テーブルの削除に失敗しました。" & vbCrLf _
                          & "(受注データNo[" & PI_JdataNo & "])"
                Exit Function
            End If

            '成功
            Delete_R32_YUKO_SOUKO_HIN_ALL = 0

        Catch ex As Exception
            ' On an exception the result stays -255, and the Finally block below still runs to
            ' release the DataSet.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Disposal has its own Try with an empty Catch, so an error while disposing cannot
            ' replace the result or message already set.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                    ds = Nothing
                End If
            Catch ex2 As Exception
            End Try
        End Try

    End Function

End Class
