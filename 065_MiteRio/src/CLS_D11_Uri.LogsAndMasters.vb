Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType


Partial Public Class CLS_D11_Uri


    ' 売上履歴データヘッダー[LOG]
    Public Function Insert_DR11_URI_HD_LOG(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_LogKbn As FKDef.genmLogKbn, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' This stays -255 on every failure, including an exception caught below. Only full success
        ' sets 0. PO_ErrMsg carries the reason shown to the user.
        Insert_DR11_URI_HD_LOG = -255

        ' Everything after the -255 default runs inside this Try. A thrown exception never reaches
        ' the caller; it becomes PO_ErrMsg and the -255 result.
        Try

            ' One INSERT ... SELECT statement is built here, and the builder is used for this call
            ' only.
            Dim l_strBuf_Hd As New System.Text.StringBuilder
            Dim iRet As Integer
            Dim objCom As Integer
            ' The message is cleared before any work, so on success the caller gets an empty
            ' message rather than whatever the variable held on entry.
            PO_ErrMsg = ""

            l_strBuf_Hd.Length = 0

            ' The target is the header log table. This column list and the SELECT list below each
            ' hold 58 entries. They are matched one to one by position, not by name.
            l_strBuf_Hd.AppendLine("INSERT INTO DR11_URI_HD_LOG (")
            l_strBuf_Hd.AppendLine(" KAISYA_CD, ")
            l_strBuf_Hd.AppendLine(" DATA_NO, ")
            l_strBuf_Hd.AppendLine(" SETL_YMD, ")
            l_strBuf_Hd.AppendLine(" MON_SIMYMD, ")
            l_strBuf_Hd.AppendLine(" DEN_YMD, ")
            l_strBuf_Hd.AppendLine(" HAIT_YMD, ")
            l_strBuf_Hd.AppendLine(" NOUKI_YMD, ")
            l_strBuf_Hd.AppendLine(" TIKU_CD, ")
            l_strBuf_Hd.AppendLine(" DEN_NO, ")
            l_strBuf_Hd.AppendLine(" SEQSK_CD, ")
            l_strBuf_Hd.AppendLine(" TOKSK_CD, ")
            l_strBuf_Hd.AppendLine(" TOKSK_NM1, ")
            l_strBuf_Hd.AppendLine(" TOKSK_NM2, ")
            l_strBuf_Hd.AppendLine(" UNSOU_CD, ")
            l_strBuf_Hd.AppendLine(" SOUFU_CD, ")
            l_strBuf_Hd.AppendLine(" KOSUU, ")
            l_strBuf_Hd.AppendLine(" MAISUU, ")
            l_strBuf_Hd.AppendLine(" GOTANTOU, ")
            l_strBuf_Hd.AppendLine(" GENKAKE_FL, ")
            l_strBuf_Hd.AppendLine(" TAX_PROC_FL, ")
            l_strBuf_Hd.AppendLine(" JDATA_NO, ")
            l_strBuf_Hd.AppendLine(" JYU_NO, ")
            l_strBuf_Hd.AppendLine(" TOKSK_TNO, ")
            l_strBuf_Hd.AppendLine(" TAN_CD, ")
            l_strBuf_Hd.AppendLine(" BUKA_CD, ")
            l_strBuf_Hd.AppendLine(" JIGYOU_CD, ")
            l_strBuf_Hd.AppendLine(" PROJ_CD, ")
            l_strBuf_Hd.AppendLine(" KENMEI, ")
            l_strBuf_Hd.AppendLine(" NOUNYU_CD, ")
            l_strBuf_Hd.AppendLine(" NOUNYU_NM1, ")
            l_strBuf_Hd.AppendLine(" NOUNYU_NM2, ")
            l_strBuf_Hd.AppendLine(" POST_NO, ")
            l_strBuf_Hd.AppendLine(" ADR1, ")
            l_strBuf_Hd.AppendLine(" ADR2, ")
            l_strBuf_Hd.AppendLine(" TELNO, ")
            l_strBuf_Hd.AppendLine(" SIME_YMD, ")
            l_strBuf_Hd.AppendLine(" KEIJO_FL, ")
            l_strBuf_Hd.AppendLine(" TEKI_CD, ")
            l_strBuf_Hd.AppendLine(" TEKI_NM1, ")
            l_strBuf_Hd.AppendLine(" TEKI_NM2, ")
            l_strBuf_Hd.AppendLine(" MEMO, ")
            l_strBuf_Hd.AppendLine(" CHECK_FL, ")
            l_strBuf_Hd.AppendLine(" DEN_FL, ")
            l_strBuf_Hd.AppendLine(" OKURI_FL, ")
            l_strBuf_Hd.AppendLine(" RABEL_FL, ")
            l_strBuf_Hd.AppendLine(" TENSO_FL, ")
            l_strBuf_Hd.AppendLine(" SEIQ_FL, ")
            l_strBuf_Hd.AppendLine(" IMPORT_FL, ")
            l_strBuf_Hd.AppendLine(" LOG_FL, ")
            l_strBuf_Hd.AppendLine(" TOTAL_KIN, ")
            l_strBuf_Hd.AppendLine(" LINE_CNT, ")
            l_strBuf_Hd.AppendLine(" MNT_PG_ID, ")
            l_strBuf_Hd.AppendLine(" MNT_PC_NM, ")
            l_strBuf_Hd.AppendLine(" TRK_YMD, ")
            l_strBuf_Hd.AppendLine(" MNT_YMD, ")
            l_strBuf_Hd.AppendLine(" CHG_YMD, ")
            l_strBuf_Hd.AppendLine(" INPMAN, ")
            ' CNTER is the last column and has no trailing comma, so a column added after it must
            ' put a comma on this line.
            l_strBuf_Hd.AppendLine(" CNTER ")
            l_strBuf_Hd.AppendLine(") ")
            ' Values come from a SELECT on the live header, not from the caller, so the log holds
            ' what the row contains when this runs. Called before a delete, it keeps the old row;
            ' called after the row is gone, it inserts nothing.
            l_strBuf_Hd.AppendLine("SELECT ")
            ' The first 45 entries, up to UH.RABEL_FL, copy the header column of the same name
            ' unchanged.
            l_strBuf_Hd.AppendLine(" UH.KAISYA_CD, ")
            l_strBuf_Hd.AppendLine(" UH.DATA_NO, ")
            l_strBuf_Hd.AppendLine(" UH.SETL_YMD, ")
            l_strBuf_Hd.AppendLine(" UH.MON_SIMYMD, ")
            l_strBuf_Hd.AppendLine(" UH.DEN_YMD, ")
            l_strBuf_Hd.AppendLine(" UH.HAIT_YMD, ")
            l_strBuf_Hd.AppendLine(" UH.NOUKI_YMD, ")
            l_strBuf_Hd.AppendLine(" UH.TIKU_CD, ")
            l_strBuf_Hd.AppendLine(" UH.DEN_NO, ")
            l_strBuf_Hd.AppendLine(" UH.SEQSK_CD, ")
            l_strBuf_Hd.AppendLine(" UH.TOKSK_CD, ")
            l_strBuf_Hd.AppendLine(" UH.TOKSK_NM1, ")
            l_strBuf_Hd.AppendLine(" UH.TOKSK_NM2, ")
            l_strBuf_Hd.AppendLine(" UH.UNSOU_CD, ")
            l_strBuf_Hd.AppendLine(" UH.SOUFU_CD, ")
            l_strBuf_Hd.AppendLine(" UH.KOSUU, ")
            l_strBuf_Hd.AppendLine(" UH.MAISUU, ")
            l_strBuf_Hd.AppendLine(" UH.GOTANTOU, ")
            l_strBuf_Hd.AppendLine(" UH.GENKAKE_FL, ")
            l_strBuf_Hd.AppendLine(" UH.TAX_PROC_FL, ")
            l_strBuf_Hd.AppendLine(" UH.JDATA_NO, ")
            l_strBuf_Hd.AppendLine(" UH.JYU_NO, ")
            l_strBuf_Hd.AppendLine(" UH.TOKSK_TNO, ")
            l_strBuf_Hd.AppendLine(" UH.TAN_CD, ")
            l_strBuf_Hd.AppendLine(" UH.BUKA_CD, ")
            l_strBuf_Hd.AppendLine(" UH.JIGYOU_CD, ")
            l_strBuf_Hd.AppendLine(" UH.PROJ_CD, ")
            l_strBuf_Hd.AppendLine(" UH.KENMEI, ")
            l_strBuf_Hd.AppendLine(" UH.NOUNYU_CD, ")
            l_strBuf_Hd.AppendLine(" UH.NOUNYU_NM1, ")
            l_strBuf_Hd.AppendLine(" UH.NOUNYU_NM2, ")
            l_strBuf_Hd.AppendLine(" UH.POST_NO, ")
            l_strBuf_Hd.AppendLine(" UH.ADR1, ")
            l_strBuf_Hd.AppendLine(" UH.ADR2, ")
            l_strBuf_Hd.AppendLine(" UH.TELNO, ")
            l_strBuf_Hd.AppendLine(" UH.SIME_YMD, ")
            l_strBuf_Hd.AppendLine(" UH.KEIJO_FL, ")
            l_strBuf_Hd.AppendLine(" UH.TEKI_CD, ")
            l_strBuf_Hd.AppendLine(" UH.TEKI_NM1, ")
            l_strBuf_Hd.AppendLine(" UH.TEKI_NM2, ")
            l_strBuf_Hd.AppendLine(" UH.MEMO, ")
            l_strBuf_Hd.AppendLine(" UH.CHECK_FL, ")
            l_strBuf_Hd.AppendLine(" UH.DEN_FL, ")
            l_strBuf_Hd.AppendLine(" UH.OKURI_FL, ")
            l_strBuf_Hd.AppendLine(" UH.RABEL_FL, ")
            ' On a deletion, and only when FK01.gunyAKAKUROTENKI_KBN is Ari, a TENSO_FL of 1 is
            ' written to the log as 2. Every other TENSO_FL value, and every change that is not a
            ' deletion, is copied unchanged.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                ' The flag is read from FK01 each time the statement is built, so a change to it
                ' affects the next log written.
                If FK01.gunyAKAKUROTENKI_KBN = FKDef.genmAkakuroTenkiKbn.Ari Then
                    ' Worked cases: a stored TENSO_FL of 1 is logged as 2, while 0 or 2 is logged
                    ' as it is. The alias is only a label; the target column is still fixed by
                    ' position.
                    l_strBuf_Hd.AppendLine(" (CASE UH.TENSO_FL ")
                    l_strBuf_Hd.AppendLine("   WHEN 1 THEN 2 ")
                    l_strBuf_Hd.AppendLine("   ELSE UH.TENSO_FL ")
                    l_strBuf_Hd.AppendLine("  END) AS TENSO_FL, ")
                Else
                    ' When the flag is not Ari, a deletion copies TENSO_FL like any other change.
                    l_strBuf_Hd.AppendLine(" UH.TENSO_FL, ")
                End If
            Else
                l_strBuf_Hd.AppendLine(" UH.TENSO_FL, ")
            End If
            l_strBuf_Hd.AppendLine(" UH.SEIQ_FL, ")
            l_strBuf_Hd.AppendLine(" UH.IMPORT_FL, ")
            ' This select list fills the INSERT columns by position, so this literal lands in
            ' LOG_FL. It holds the numeric value of PI_LogKbn written as a quoted string. Adding
            ' or moving a column in either list without the same change in the other puts values
            ' into the wrong columns.
            l_strBuf_Hd.AppendLine(" '" & PI_LogKbn & "', ")
            ' From here to CNTER, the order must mirror TOTAL_KIN through CNTER in the column
            ' list.
            l_strBuf_Hd.AppendLine(" UH.TOTAL_KIN, ")
            l_strBuf_Hd.AppendLine(" UH.LINE_CNT, ")
            ' This value goes to MNT_PG_ID and the next one to MNT_PC_NM. The log row records this
            ' program and the current terminal, not the values stored on the slip.
            l_strBuf_Hd.AppendLine(" 'D11', ")
            ' The terminal name is taken from FK01 at call time and embedded as a quoted literal.
            ' QuoteSqlText doubles any apostrophe, so A'B is sent as 'A''B'.
            l_strBuf_Hd.AppendLine(" '" & QuoteSqlText(FK01.gstrTanmatuName) & "', ")
            ' TRK_YMD keeps the slip's own registration time. MNT_YMD and CHG_YMD both take
            ' PI_MntYmd, so every row logged in one operation shares that timestamp.
            l_strBuf_Hd.AppendLine(" UH.TRK_YMD, ")
            ' PI_MntYmd is written as a text literal in whatever form the caller passes it;
            ' nothing here checks its format.
            l_strBuf_Hd.AppendLine(" '" & QuoteSqlText(PI_MntYmd) & "', ")
            l_strBuf_Hd.AppendLine(" '" & QuoteSqlText(PI_MntYmd) & "', ")
            ' A deletion is attributed to the operator now signed in. Any other change keeps the
            ' operator already stored on the slip.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                ' The operator name is read from FK01 when the statement is built, not from the
                ' stored slip.
                l_strBuf_Hd.AppendLine(" '" & QuoteSqlText(FK01.gstrInpMan) & "', ")
            Else
                l_strBuf_Hd.AppendLine(" UH.INPMAN, ")
            End If
            l_strBuf_Hd.AppendLine(" UH.CNTER ")
            l_strBuf_Hd.AppendLine("FROM ")
            ' UH is the alias that every SELECT entry above refers to.
            l_strBuf_Hd.AppendLine(" D11_URI_HD AS UH ")
            l_strBuf_Hd.AppendLine("WHERE ")
            ' PI_DataNo is an Integer, so it is written without quotes. The company code is text
            ' and goes through QuoteSqlText.
            l_strBuf_Hd.AppendLine(" UH.DATA_NO = " & PI_DataNo & " AND ")
            ' DATA_NO and KAISYA_CD together pick the header. A data number alone would match that
            ' number in every company.
            l_strBuf_Hd.AppendLine(" UH.KAISYA_CD = '" & QuoteSqlText(PI_KaisyaCd) & "' ")

            ' objCom is set to 0 before it is handed to RunSql.
            objCom = 0
            ' This runs as one INSERT ... SELECT. If no header matches the data number and
            ' company, the SELECT returns no rows and no log row is written.
            iRet = m_Com01.RunSql(l_strBuf_Hd.ToString(), objCom)

            ' RunSql's return value is the only status examined. 0 means success, and the two
            ' named Com01Err codes get their own messages.
            Select Case iRet

                ' A duplicate key is reported apart from a lock conflict so that the message can
                ' say which one happened. In both cases the function returns -255.
                Case Com01Def.Com01Err.PrKeyErr
                    ' Every message ends with the data number and PI_MntYmd, so the user can tell
                    ' which slip and which operation failed.
                    PO_ErrMsg = "他端末もしくは自端末で" &
                                        "同じ主キーをもつデータが登録されたため登録できませんでした。" & vbNewLine &
                                        "(売上履歴データヘッダ　データNo[" & PI_DataNo & "]　" &
                                        "更新日時[" & PI_MntYmd & "])"
                    ' Leaving here skips the assignment of 0 below, so the -255 set at the top is
                    ' returned.
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で" &
                                        "処理中のため、追加処理ができませんでした。" & vbNewLine &
                                        "(売上履歴データヘッダ　データNo[" & PI_DataNo & "]　" &
                                        "更新日時[" & PI_MntYmd & "])"
                    Exit Function
                ' Success falls through to the return value 0.
                Case 0

                ' Any other nonzero code gets the generic failure message and -255.
                Case Else
                    PO_ErrMsg = "売上履歴データヘッダの追加に失敗しました。" & vbNewLine &
                                        "(売上履歴データヘッダ　" &
                                        "データNo[" & PI_DataNo & "]　" &
                                        "更新日時[" & PI_MntYmd & "])"
                    Exit Function
            End Select

            ' This is reached only when RunSql returned 0.
            Insert_DR11_URI_HD_LOG = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' function.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The message is the exception text, a blank line, then the class name and the method
            ' name on separate lines.
            PO_ErrMsg = ex.Message() & vbNewLine & vbNewLine &
                              st.GetMethod().ReflectedType.ToString() & vbNewLine &
                              st.GetMethod().Name

        End Try

    End Function

    ' 売上履歴データボディー[LOG] ※各売上データに対しての明細データすべて(スプレッド全明細)
    Public Function Insert_DR12_URI_BD_LOG_All(ByVal PI_KaisyaCd As String, ByVal PI_DataNo As Integer, ByVal PI_LogKbn As FKDef.genmLogKbn, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' This stays -255 on any failure or exception. Only full success sets 0.
        Insert_DR12_URI_BD_LOG_All = -255

        ' As in the header log, any exception is caught here and reported through PO_ErrMsg with
        ' -255.
        Try

            Dim l_strBuf_Hd As New System.Text.StringBuilder
            Dim iRet As Integer
            Dim objCom As Integer
            PO_ErrMsg = ""

            l_strBuf_Hd.Length = 0

            ' The body log has 63 target columns, matched by position to the 63 SELECT entries
            ' below. Unlike the header log, it has no LOG_FL, program or terminal column and no
            ' TENSO_FL rule, so PI_LogKbn only decides INPMAN.
            l_strBuf_Hd.AppendLine("INSERT INTO DR12_URI_BD_LOG (")
            l_strBuf_Hd.AppendLine(" KAISYA_CD, ")
            l_strBuf_Hd.AppendLine(" DATA_NO, ")
            l_strBuf_Hd.AppendLine(" MEI_SEQ, ")
            l_strBuf_Hd.AppendLine(" LINE_NO, ")
            l_strBuf_Hd.AppendLine(" DENKU_CD, ")
            l_strBuf_Hd.AppendLine(" JDATA_NO, ")
            l_strBuf_Hd.AppendLine(" JYU_NO, ")
            l_strBuf_Hd.AppendLine(" JMEI_SEQ, ")
            l_strBuf_Hd.AppendLine(" SOUKO_CD, ")
            l_strBuf_Hd.AppendLine(" HIN_CD, ")
            l_strBuf_Hd.AppendLine(" LOT_RENBAN, ")
            l_strBuf_Hd.AppendLine(" LOT_NO, ")
            l_strBuf_Hd.AppendLine(" HIN_NM1, ")
            l_strBuf_Hd.AppendLine(" SUNPOU_1, ")
            l_strBuf_Hd.AppendLine(" SUNPOU_2, ")
            l_strBuf_Hd.AppendLine(" SUNPOU_3, ")
            l_strBuf_Hd.AppendLine(" SUNPOU_4, ")
            l_strBuf_Hd.AppendLine(" KOUSA_1_P, ")
            l_strBuf_Hd.AppendLine(" KOUSA_1_N, ")
            l_strBuf_Hd.AppendLine(" KOUSA_2_P, ")
            l_strBuf_Hd.AppendLine(" KOUSA_2_N, ")
            l_strBuf_Hd.AppendLine(" KOUSA_3_P, ")
            l_strBuf_Hd.AppendLine(" KOUSA_3_N, ")
            l_strBuf_Hd.AppendLine(" KOUSA_4_P, ")
            l_strBuf_Hd.AppendLine(" KOUSA_4_N, ")
            l_strBuf_Hd.AppendLine(" KIKAKU, ")
            l_strBuf_Hd.AppendLine(" HIN_SYU_CD, ")
            l_strBuf_Hd.AppendLine(" KOUSEIHIN_FL, ")
            l_strBuf_Hd.AppendLine(" SET_OYAKO_FL, ")
            l_strBuf_Hd.AppendLine(" KAZEI_CD, ")
            l_strBuf_Hd.AppendLine(" ZEIRIT, ")
            l_strBuf_Hd.AppendLine(" CUT_KBN, ")
            l_strBuf_Hd.AppendLine(" TANKA_KBN, ")
            l_strBuf_Hd.AppendLine(" G_TANKA_KBN, ")
            l_strBuf_Hd.AppendLine(" TANI_JUR, ")
            l_strBuf_Hd.AppendLine(" SUR, ")
            l_strBuf_Hd.AppendLine(" URI_NAGASA, ")
            l_strBuf_Hd.AppendLine(" INSU, ")
            l_strBuf_Hd.AppendLine(" SUR_TANI_NM, ")
            l_strBuf_Hd.AppendLine(" JUR, ")
            l_strBuf_Hd.AppendLine(" TANKA, ")
            l_strBuf_Hd.AppendLine(" KIN, ")
            l_strBuf_Hd.AppendLine(" ZEIOFF, ")
            l_strBuf_Hd.AppendLine(" ZEI, ")
            l_strBuf_Hd.AppendLine(" IKKATUZEI, ")
            l_strBuf_Hd.AppendLine(" GENTANKA, ")
            l_strBuf_Hd.AppendLine(" GENKA, ")
            l_strBuf_Hd.AppendLine(" SUR_GENTANKA_ZEIOFF, ")
            l_strBuf_Hd.AppendLine(" JUR_GENTANKA_ZEIOFF, ")
            l_strBuf_Hd.AppendLine(" GEN_ZEIOFF, ")
            l_strBuf_Hd.AppendLine(" GEN_ZEI, ")
            l_strBuf_Hd.AppendLine(" NOUKI_YMD, ")
            l_strBuf_Hd.AppendLine(" BIKOU, ")
            l_strBuf_Hd.AppendLine(" SIRSK_CD, ")
            l_strBuf_Hd.AppendLine(" SIR_DATA_NO, ")
            l_strBuf_Hd.AppendLine(" SEI_DATA_NO, ")
            l_strBuf_Hd.AppendLine(" CHECK_MK, ")
            l_strBuf_Hd.AppendLine(" CHOKUSO_FL, ")
            l_strBuf_Hd.AppendLine(" TRK_YMD, ")
            l_strBuf_Hd.AppendLine(" MNT_YMD, ")
            l_strBuf_Hd.AppendLine(" CHG_YMD, ")
            l_strBuf_Hd.AppendLine(" INPMAN, ")
            ' As in the header log, CNTER closes the list without a comma.
            l_strBuf_Hd.AppendLine(" CNTER ")
            l_strBuf_Hd.AppendLine(") ")
            ' One statement copies every detail line of the slip. A slip with 3 lines gets 3 log
            ' rows in a single RunSql call, all with the same MNT_YMD.
            l_strBuf_Hd.AppendLine("SELECT ")
            ' Entries up to UB.TRK_YMD copy the source column of the same name unchanged.
            l_strBuf_Hd.AppendLine(" UB.KAISYA_CD, ")
            l_strBuf_Hd.AppendLine(" UB.DATA_NO, ")
            l_strBuf_Hd.AppendLine(" UB.MEI_SEQ, ")
            l_strBuf_Hd.AppendLine(" UB.LINE_NO, ")
            l_strBuf_Hd.AppendLine(" UB.DENKU_CD, ")
            l_strBuf_Hd.AppendLine(" UB.JDATA_NO, ")
            l_strBuf_Hd.AppendLine(" UB.JYU_NO, ")
            l_strBuf_Hd.AppendLine(" UB.JMEI_SEQ, ")
            l_strBuf_Hd.AppendLine(" UB.SOUKO_CD, ")
            l_strBuf_Hd.AppendLine(" UB.HIN_CD, ")
            l_strBuf_Hd.AppendLine(" UB.LOT_RENBAN, ")
            l_strBuf_Hd.AppendLine(" UB.LOT_NO, ")
            l_strBuf_Hd.AppendLine(" UB.HIN_NM1, ")
            l_strBuf_Hd.AppendLine(" UB.SUNPOU_1, ")
            l_strBuf_Hd.AppendLine(" UB.SUNPOU_2, ")
            l_strBuf_Hd.AppendLine(" UB.SUNPOU_3, ")
            l_strBuf_Hd.AppendLine(" UB.SUNPOU_4, ")
            l_strBuf_Hd.AppendLine(" UB.KOUSA_1_P, ")
            l_strBuf_Hd.AppendLine(" UB.KOUSA_1_N, ")
            l_strBuf_Hd.AppendLine(" UB.KOUSA_2_P, ")
            l_strBuf_Hd.AppendLine(" UB.KOUSA_2_N, ")
            l_strBuf_Hd.AppendLine(" UB.KOUSA_3_P, ")
            l_strBuf_Hd.AppendLine(" UB.KOUSA_3_N, ")
            l_strBuf_Hd.AppendLine(" UB.KOUSA_4_P, ")
            l_strBuf_Hd.AppendLine(" UB.KOUSA_4_N, ")
            l_strBuf_Hd.AppendLine(" UB.KIKAKU, ")
            l_strBuf_Hd.AppendLine(" UB.HIN_SYU_CD, ")
            l_strBuf_Hd.AppendLine(" UB.KOUSEIHIN_FL, ")
            l_strBuf_Hd.AppendLine(" UB.SET_OYAKO_FL, ")
            l_strBuf_Hd.AppendLine(" UB.KAZEI_CD, ")
            l_strBuf_Hd.AppendLine(" UB.ZEIRIT, ")
            l_strBuf_Hd.AppendLine(" UB.CUT_KBN, ")
            l_strBuf_Hd.AppendLine(" UB.TANKA_KBN, ")
            l_strBuf_Hd.AppendLine(" UB.G_TANKA_KBN, ")
            l_strBuf_Hd.AppendLine(" UB.TANI_JUR, ")
            l_strBuf_Hd.AppendLine(" UB.SUR, ")
            l_strBuf_Hd.AppendLine(" UB.URI_NAGASA, ")
            l_strBuf_Hd.AppendLine(" UB.INSU, ")
            l_strBuf_Hd.AppendLine(" UB.SUR_TANI_NM, ")
            l_strBuf_Hd.AppendLine(" UB.JUR, ")
            l_strBuf_Hd.AppendLine(" UB.TANKA, ")
            l_strBuf_Hd.AppendLine(" UB.KIN, ")
            l_strBuf_Hd.AppendLine(" UB.ZEIOFF, ")
            l_strBuf_Hd.AppendLine(" UB.ZEI, ")
            l_strBuf_Hd.AppendLine(" UB.IKKATUZEI, ")
            l_strBuf_Hd.AppendLine(" UB.GENTANKA, ")
            l_strBuf_Hd.AppendLine(" UB.GENKA, ")
            l_strBuf_Hd.AppendLine(" UB.SUR_GENTANKA_ZEIOFF, ")
            l_strBuf_Hd.AppendLine(" UB.JUR_GENTANKA_ZEIOFF, ")
            l_strBuf_Hd.AppendLine(" UB.GEN_ZEIOFF, ")
            l_strBuf_Hd.AppendLine(" UB.GEN_ZEI, ")
            l_strBuf_Hd.AppendLine(" UB.NOUKI_YMD, ")
            l_strBuf_Hd.AppendLine(" UB.BIKOU, ")
            l_strBuf_Hd.AppendLine(" UB.SIRSK_CD, ")
            l_strBuf_Hd.AppendLine(" UB.SIR_DATA_NO, ")
            l_strBuf_Hd.AppendLine(" UB.SEI_DATA_NO, ")
            l_strBuf_Hd.AppendLine(" UB.CHECK_MK, ")
            l_strBuf_Hd.AppendLine(" UB.CHOKUSO_FL, ")
            l_strBuf_Hd.AppendLine(" UB.TRK_YMD, ")
            ' MNT_YMD and CHG_YMD take PI_MntYmd, so the body rows match the header log row
            ' written with the same value.
            l_strBuf_Hd.AppendLine(" '" & QuoteSqlText(PI_MntYmd) & "', ")
            l_strBuf_Hd.AppendLine(" '" & QuoteSqlText(PI_MntYmd) & "', ")
            ' The operator follows the same rule as the header log. A deletion records the current
            ' operator; any other change keeps the stored one.
            If PI_LogKbn = FKDef.genmLogKbn.Delete Then
                ' This is the same FK01 operator that the header log records for a deletion.
                l_strBuf_Hd.AppendLine(" '" & QuoteSqlText(FK01.gstrInpMan) & "', ")
            Else
                l_strBuf_Hd.AppendLine(" UB.INPMAN, ")
            End If
            l_strBuf_Hd.AppendLine(" UB.CNTER ")
            l_strBuf_Hd.AppendLine("FROM ")
            l_strBuf_Hd.AppendLine(" D12_URI_BD AS UB ")
            l_strBuf_Hd.AppendLine("WHERE ")
            ' There is no MEI_SEQ condition, so every line of this data number is copied, whatever
            ' its sequence.
            l_strBuf_Hd.AppendLine(" UB.DATA_NO = " & PI_DataNo & " AND ")
            l_strBuf_Hd.AppendLine(" UB.KAISYA_CD = '" & QuoteSqlText(PI_KaisyaCd) & "' ")

            objCom = 0
            ' If the slip has no detail lines, nothing is inserted.
            iRet = m_Com01.RunSql(l_strBuf_Hd.ToString(), objCom)

            ' Status handling matches the header log. PrKeyErr, LockErr and any other nonzero code
            ' each exit with -255.
            Select Case iRet

                Case Com01Def.Com01Err.PrKeyErr
                    ' The message shows 明細SEQ[全て] because the statement covers all lines, not one.
                    PO_ErrMsg = "他端末もしくは自端末で" &
                                        "同じ主キーをもつデータが登録されたため登録できませんでした。" & vbNewLine &
                                        "(売上履歴データボディ　データNo[" & PI_DataNo & "]　" &
                                        "明細SEQ[全て]　" &
                                        "更新日時[" & PI_MntYmd & "])"
                    ' Exits with the -255 default.
                    Exit Function
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で" &
                                        "処理中のため、追加処理ができませんでした。" & vbNewLine &
                                        "(売上履歴データボディ　データNo[" & PI_DataNo & "]　" &
                                        "明細SEQ[全て]　" &
                                        "更新日時[" & PI_MntYmd & "])"
                    Exit Function
                Case 0

                Case Else
                    PO_ErrMsg = "売上履歴データボディの追加に失敗しました。" & vbNewLine &
                                        "(売上履歴データボディ　" &
                                        "データNo[" & PI_DataNo & "]　" &
                                        "明細SEQ[全て]　" &
                                        "更新日時[" & PI_MntYmd & "])"
                    Exit Function
            End Select

            ' This is reached only when RunSql returned 0.
            Insert_DR12_URI_BD_LOG_All = 0

        Catch ex As Exception
            ' The message has the same layout as the header log: exception text, a blank line, the
            ' class, then the method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() & vbNewLine & vbNewLine &
                              st.GetMethod().ReflectedType.ToString() & vbNewLine &
                              st.GetMethod().Name

        End Try

    End Function

    '売上消込データ削除
    Private Function Delete_D16_URI_KESI(ByVal PI_KaisyaCd As String, ByVal PI_UriDataNo As Integer, ByRef PO_ErrMsg As String, Optional ByVal PI_UriMeiSeq As Integer = -1) As Integer

        ' This stays -255 on any failure or exception. Only full success sets 0.
        Delete_D16_URI_KESI = -255

        ' Any exception is caught and reported through PO_ErrMsg with -255.
        Try

            PO_ErrMsg = ""
            Dim iRet As Integer
            Dim objCom As Integer
            Dim l_strSQL As String = ""

            l_strSQL = ""
            ' Each condition before the last ends in AND, so the company condition always closes
            ' the WHERE clause whether or not MEI_SEQ is added.
            l_strSQL = l_strSQL & "DELETE FROM D16_URI_KESI "
            l_strSQL = l_strSQL & "WHERE "
            ' For data number 100 and PI_UriMeiSeq 3, the clause is "DATA_NO = 100 AND MEI_SEQ = 3
            ' AND KAISYA_CD = 'company'". With PI_UriMeiSeq left at -1, the MEI_SEQ part is
            ' dropped and every matching row of data number 100 is deleted.
            l_strSQL = l_strSQL & " DATA_NO = " & PI_UriDataNo & " AND "
            ' Because -1 is the marker for every line, a detail line numbered -1 cannot be
            ' targeted on its own.
            If PI_UriMeiSeq <> -1 Then
                l_strSQL = l_strSQL & " MEI_SEQ = " & PI_UriMeiSeq & " AND "
            End If
            ' The company is always part of the condition, so rows of other companies with the
            ' same data number are not touched.
            l_strSQL = l_strSQL & " KAISYA_CD = '" & QuoteSqlText(PI_KaisyaCd) & "' "

            objCom = 0
            ' This method checks only RunSql's return code, not how many rows were removed.
            iRet = m_Com01.RunSql(l_strSQL, objCom)

            ' A DELETE cannot raise a duplicate key, so only lock conflicts and other errors are
            ' told apart here.
            Select Case iRet

                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で" &
                                    "処理中のため、更新処理ができませんでした。"
                    ' The message names either the single detail line or every line, matching the
                    ' WHERE clause built above.
                    If PI_UriMeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbNewLine &
                                    "(売上消込データ　" &
                                    "売上データNo[" & PI_UriDataNo & "]　" &
                                    "売上明細SEQ[" & PI_UriMeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbNewLine &
                                    "(売上消込データ　" &
                                    "売上データNo[" & PI_UriDataNo & "]　" &
                                    "売上明細SEQ[全て])"
                    End If

                    ' Exits with the -255 default.
                    Exit Function

                ' 0 is success and goes on to the assignment of 0 below.
                Case 0

                ' Any other code gets the generic failure message, with the same single-line or
                ' all-lines suffix as the lock case.
                Case Else
                    PO_ErrMsg = "売上消込データの更新に失敗しました。"
                    If PI_UriMeiSeq <> -1 Then
                        PO_ErrMsg = PO_ErrMsg & vbNewLine &
                                    "(売上消込データ　" &
                                    "売上データNo[" & PI_UriDataNo & "]　" &
                                    "売上明細SEQ[" & PI_UriMeiSeq & "])"
                    Else
                        PO_ErrMsg = PO_ErrMsg & vbNewLine &
                                    "(売上消込データ　" &
                                    "売上データNo[" & PI_UriDataNo & "]　" &
                                    "売上明細SEQ[全て])"
                    End If

                    Exit Function
            End Select

            ' This is reached only after RunSql returned 0.
            Delete_D16_URI_KESI = 0

        Catch ex As Exception
            ' The message has the same layout as the other methods: exception text, a blank line,
            ' the class, then the method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() & vbNewLine & vbNewLine &
                              st.GetMethod().ReflectedType.ToString() & vbNewLine &
                              st.GetMethod().Name
        End Try

    End Function

    '商品マスタ更新（終売単価抜き・終売日）
    Private Function Update_M52_HIN(ByRef PI_EndTnk As typEndTnk, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' This stays -255 on any failure or exception. Only full success sets 0.
        Update_M52_HIN = -255

        ' Any exception is caught and reported through PO_ErrMsg with -255.
        Try

            PO_ErrMsg = ""
            Dim iRet As Integer
            Dim objCom As Integer
            Dim l_strSQL As String = ""

            l_strSQL = ""
            ' PI_EndTnk.TANKA_KBN decides which pair of end-of-sale columns on the product master
            ' is set.
            l_strSQL = l_strSQL & "UPDATE M52_HIN "
            l_strSQL = l_strSQL & "SET "
            '終売区分に応じた単価（Ｊ単価 or Ｓ単価）の抜単価および終売日を更新する
            If PI_EndTnk.TANKA_KBN = "K" Then
                ' ENDU_TNK_NUKI is written unquoted, as a number.
                l_strSQL = l_strSQL & " JUR_ENDU_TNK_NUKI = " & PI_EndTnk.ENDU_TNK_NUKI & ", "
                ' A TANKA_KBN of "K" writes the JUR_ pair. The day goes through QuoteSqlText, so a
                ' Nothing day becomes an empty literal.
                l_strSQL = l_strSQL & " JUR_ENDU_DAY = '" & QuoteSqlText(PI_EndTnk.ENDU_DAY) & "', "
            Else
                ' Any TANKA_KBN other than "K", for example "S", writes the SUR_ pair instead. The
                ' other pair is left as stored.
                l_strSQL = l_strSQL & " SUR_ENDU_TNK_NUKI = " & PI_EndTnk.ENDU_TNK_NUKI & ", "
                l_strSQL = l_strSQL & " SUR_ENDU_DAY = '" & QuoteSqlText(PI_EndTnk.ENDU_DAY) & "', "
            End If
            ' MNT_YMD and INPMAN are set on every call along with the price columns.
            l_strSQL = l_strSQL & " MNT_YMD = '" & QuoteSqlText(PI_MntYmd) & "',"
            ' This line ends with the closing quote and no space, and the next line adds WHERE
            ' with no leading space. The quote is what separates them, so a change here must keep
            ' a separator.
            l_strSQL = l_strSQL & " INPMAN = '" & QuoteSqlText(FK01.gstrInpMan) & "'"
            l_strSQL = l_strSQL & "WHERE"
            ' The row is matched by product and company only, so one call updates one price kind
            ' of that product.
            l_strSQL = l_strSQL & " HIN_CD = '" & QuoteSqlText(PI_EndTnk.HIN_CD) & "' AND "
            ' The company comes from PI_EndTnk here.
            l_strSQL = l_strSQL & " KAISYA_CD = '" & QuoteSqlText(PI_EndTnk.KAISYA_CD) & "' "

            objCom = 0
            ' Only the return code is examined; this method does not check whether any product row
            ' matched.
            iRet = m_Com01.RunSql(l_strSQL, objCom)

            ' As in the delete above, only lock conflicts and other errors are told apart.
            Select Case iRet

                Case Com01Def.Com01Err.LockErr
                    ' The message names the product code so the user can find the row that could
                    ' not be updated.
                    PO_ErrMsg = "他端末もしくは自端末で" &
                                    "処理中のため、更新処理ができませんでした。" & vbNewLine &
                                    "(商品マスタ　" &
                                    "商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "])"
                    ' Exits with the -255 default.
                    Exit Function

                Case 0

                Case Else
                    PO_ErrMsg = "商品マスタの更新に失敗しました。" & vbNewLine &
                                    "(商品マスタ　" &
                                    "商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "])"
                    Exit Function
            End Select

            ' This is reached only when RunSql returned 0.
            Update_M52_HIN = 0

        Catch ex As Exception
            ' The message has the same layout as the other methods: exception text, a blank line,
            ' the class, then the method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() & vbNewLine & vbNewLine &
                              st.GetMethod().ReflectedType.ToString() & vbNewLine &
                              st.GetMethod().Name
        End Try

    End Function

    '得意先別商品単価マスタ更新（終売単価抜き・終売日）
    Private Function Update_M54_TOKSK_HIN_TNK(ByRef PI_EndTnk As typEndTnk, ByVal PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer

        ' This stays -255 on any failure or exception. Only full success sets 0.
        Update_M54_TOKSK_HIN_TNK = -255

        ' Any exception is caught and reported through PO_ErrMsg with -255.
        Try

            PO_ErrMsg = ""
            Dim iRet As Integer
            Dim objCom As Integer
            Dim l_strSQL As String = ""

            l_strSQL = ""
            ' Unlike the product master, this table has one set of ENDU_ columns. TANKA_KBN is a
            ' key in the WHERE clause, not a choice of columns.
            l_strSQL = l_strSQL & "UPDATE M54_TOKSK_HIN_TNK "
            l_strSQL = l_strSQL & "SET "
            ' ENDU_TNK_NUKI is written unquoted, as a number.
            l_strSQL = l_strSQL & " ENDU_TNK_NUKI = " & PI_EndTnk.ENDU_TNK_NUKI & ", "
            l_strSQL = l_strSQL & " ENDU_DAY = '" & QuoteSqlText(PI_EndTnk.ENDU_DAY) & "', "
            ' MNT_YMD from the caller and the operator from FK01 are stamped on each matched row
            ' along with the price and day.
            l_strSQL = l_strSQL & " MNT_YMD = '" & QuoteSqlText(PI_MntYmd) & "', "
            l_strSQL = l_strSQL & " INPMAN = '" & QuoteSqlText(FK01.gstrInpMan) & "' "
            l_strSQL = l_strSQL & "WHERE "
            ' A row is matched by four values: customer, product, price kind and company.
            l_strSQL = l_strSQL & " TOKSK_CD = '" & QuoteSqlText(PI_EndTnk.TOKSK_CD) & "' AND "
            l_strSQL = l_strSQL & " HIN_CD = '" & QuoteSqlText(PI_EndTnk.HIN_CD) & "' AND "
            ' TANKA_KBN is compared as quoted text, so it must equal the stored value exactly.
            l_strSQL = l_strSQL & " TANKA_KBN = '" & QuoteSqlText(PI_EndTnk.TANKA_KBN) & "' AND "
            ' The company code here is FK01.gstrKaiCd, the current company, and not
            ' PI_EndTnk.KAISYA_CD as in Update_M52_HIN. The two updates match the same company
            ' only when these values agree.
            l_strSQL = l_strSQL & " KAISYA_CD = '" & QuoteSqlText(FK01.gstrKaiCd) & "' "

            objCom = 0
            ' If the customer has no price row for this product and price kind, nothing is
            ' updated.
            iRet = m_Com01.RunSql(l_strSQL, objCom)

            ' Only lock conflicts and other errors are told apart; both return -255.
            Select Case iRet

                Case Com01Def.Com01Err.LockErr
                    ' The message names the customer, product and price kind, the same values that
                    ' select the row.
                    PO_ErrMsg = "他端末もしくは自端末で" &
                                    "処理中のため、更新処理ができませんでした。" & vbNewLine &
                                    "(得意先別商品単価マスタ　" &
                                    "得意先ｺｰﾄﾞ[" & PI_EndTnk.TOKSK_CD & "]　" &
                                    "商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "]　" &
                                    "単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    ' Exits with the -255 default.
                    Exit Function

                Case 0

                Case Else
                    PO_ErrMsg = "得意先別商品単価マスタの更新に失敗しました。" & vbNewLine &
                                    "(得意先別商品単価マスタ　" &
                                    "得意先ｺｰﾄﾞ[" & PI_EndTnk.TOKSK_CD & "]　" &
                                    "商品ｺｰﾄﾞ[" & PI_EndTnk.HIN_CD & "]　" &
                                    "単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    Exit Function
            End Select

            ' This is reached only when RunSql returned 0.
            Update_M54_TOKSK_HIN_TNK = 0

        Catch ex As Exception
            ' The message has the same layout as the other methods: exception text, a blank line,
            ' the class, then the method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message() & vbNewLine & vbNewLine &
                              st.GetMethod().ReflectedType.ToString() & vbNewLine &
                              st.GetMethod().Name
        End Try

    End Function

    ' SQL文字列リテラル用（単一引用符を二重化）
    Private Function QuoteSqlText(ByVal PI_Value As String) As String
        ' Nothing becomes an empty string, so a missing value is stored as an empty text literal
        ' and not as NULL.
        If PI_Value Is Nothing Then
            Return ""
        End If
        ' Only apostrophes change, each doubled, so It's becomes It''s; every other character
        ' passes through as it is.
        Return PI_Value.Replace("'", "''")
    End Function

End Class
