' Writes the data that follows from one purchase slip: the supplier-by-item price master
' (M55_SIRSK_HIN_TNK), the last purchase date and price on the item master (M52_HIN), and two
' cumulative ledgers (R21_SIRSHA, R22_SIHA). The ledger rows are built in SQL by joining slip
' header D31_SIR_HD, slip body D32_SIR_BD and slip-kind table C06_DENKU for one DATA_NO. They are
' summed per group and signed by KAIK_FUGO. Each function runs one statement through the shared
' m_Com01.RunSql and stamps rows with the caller's PI_MntYmd and FK01.gstrInpMan. Each returns
' -255 until RunSql reports Ok, then 0, and puts any failure text in PO_ErrMsg for the caller.
Option Strict Off
Option Explicit On

Imports System.Text

Partial Public Class CLS_D31_Sir


    '#########################################################################################
    ' M55_SIRSK_HIN_TNK　Insert
    '#########################################################################################
    Private Function Insert_M55_SIRSK_HIN_TNK(ByRef PI_EndTnk As typEndTnk, _
                                                PI_MntYmd As String, _
                                                ByRef PO_ErrMsg As String) As Integer

        ' Adds one supplier-item price row from PI_EndTnk. The result starts at -255 and becomes 0
        ' only after RunSql reports Ok. Every failure, whether a jump to PROC_ERR or the Catch,
        ' leaves -255 with a message in PO_ErrMsg.
        Insert_M55_SIRSK_HIN_TNK = -255

        Try

            PO_ErrMsg = ""
            Dim LR_Com01Err As Com01Def.Com01Err

            Dim strSql As String
            strSql = ""

            ' Values are spliced into the statement as literals. Doubling each single quote keeps
            ' a value such as A'B inside its quotes as 'A''B' instead of ending the literal early.
            strSql = strSql & "INSERT INTO M55_SIRSK_HIN_TNK ("
            strSql = strSql & " KAISYA_CD, "
            strSql = strSql & " SIRSK_CD, "
            strSql = strSql & " HIN_CD, "
            strSql = strSql & " TANKA_KBN, "
            strSql = strSql & " ENDS_TNK_NUKI, "
            strSql = strSql & " ENDS_DAY, "
            strSql = strSql & " TRK_YMD, "
            strSql = strSql & " MNT_YMD, "
            strSql = strSql & " INPMAN "
            strSql = strSql & ") VALUES ("
            strSql = strSql & " '" & Replace(PI_EndTnk.KAISYA_CD, "'", "''") & "', "        '会社コード
            strSql = strSql & " '" & Replace(PI_EndTnk.SIRSK_CD, "'", "''") & "', "         '仕入先コード
            strSql = strSql & " '" & Replace(PI_EndTnk.HIN_CD, "'", "''") & "', "           '品コード
            strSql = strSql & " '" & Replace(PI_EndTnk.TANKA_KBN, "'", "''") & "', "        '単価区分
            ' ENDS_TNK_NUKI is concatenated without quotes, so it goes into the statement as a
            ' numeric literal in the text form VB gives the value.
            strSql = strSql & " " & PI_EndTnk.ENDS_TNK_NUKI & ", "      '適用単価（税抜）
            strSql = strSql & " '" & Replace(PI_EndTnk.ENDS_DAY, "'", "''") & "', "         '適用に設定日
            ' The same PI_MntYmd fills both TRK_YMD and MNT_YMD, so a new row's registration and
            ' maintenance stamps are equal. Update_M55_SIRSK_HIN_TNK later changes only MNT_YMD.
            strSql = strSql & " '" & Replace(PI_MntYmd, "'", "''") & "', "                  '登録日時
            strSql = strSql & " '" & Replace(PI_MntYmd, "'", "''") & "', "                  '最終メンテ日
            strSql = strSql & " '" & Replace(FK01.gstrInpMan, "'", "''") & "' "             '入力者
            strSql = strSql & ")"

            LR_Com01Err = m_Com01.RunSql(strSql, 0)
            ' PrKeyErr means a row with the same primary key already exists. The message names the
            ' supplier, item and price kind so the user can find it. The Ok case does nothing, so
            ' control leaves the Select and reaches the success assignment.
            Select Case LR_Com01Err
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & _
                                vbNewLine & "(仕入先別商品単価マスタ　仕入先コード[" & PI_EndTnk.SIRSK_CD & "]　商品コード[" & PI_EndTnk.HIN_CD & "]　単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    GoTo PROC_ERR
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & _
                                vbNewLine & "(仕入先別商品単価マスタ　仕入先コード[" & PI_EndTnk.SIRSK_CD & "]　商品コード[" & PI_EndTnk.HIN_CD & "]　単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    GoTo PROC_ERR
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "仕入先別商品単価マスタの追加に失敗しました。" & _
                                vbNewLine & "(仕入先別商品単価マスタ　仕入先コード[" & PI_EndTnk.SIRSK_CD & "]　商品コード[" & PI_EndTnk.HIN_CD & "]　単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    GoTo PROC_ERR
            End Select

            Insert_M55_SIRSK_HIN_TNK = 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is this method itself. The message therefore carries
            ' the exception text plus the declaring type and method name.
            Dim objStkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStkFrame.GetMethod.Name
        End Try

' Every error branch jumps here past the success assignment, so the function returns -255.
PROC_ERR:

    End Function

    '#########################################################################################
    ' R21_SIRSHA　Insert
    '#########################################################################################
    Private Function Insert_R21_SIRSHA(ByVal PI_KaisyaCd As String,
                                       ByVal PI_DataNo As Integer,
                                       ByVal PI_MntYmd As String,
                                       ByRef PO_ErrMsg As String) As Integer

        ' Fills the slip's rows in the payment ledger with a single INSERT…SELECT. Header fields
        ' are copied, and body amounts are summed per slip kind, tax category and tax rate. If no
        ' body rows match the filter, the statement inserts nothing.
        Insert_R21_SIRSHA = -255

        Dim LR_Com01Err As Com01Def.Com01Err
        Dim sb As New StringBuilder()

        Try

            PO_ErrMsg = ""
            ' The builder is new, so clearing it changes nothing. The line breaks AppendLine puts
            ' between fragments are only whitespace to SQL.
            sb.Length = 0
            sb.AppendLine("INSERT INTO R21_SIRSHA (")
            sb.AppendLine(" KAISYA_CD, ")
            sb.AppendLine(" SIHSK_CD, ")
            sb.AppendLine(" SIRSK_CD, ")
            sb.AppendLine(" SETL_YMD, ")
            sb.AppendLine(" MON_SIMYMD, ")
            sb.AppendLine(" DEN_YMD, ")
            sb.AppendLine(" JIGYOU_CD, ")
            sb.AppendLine(" DEN_BNR_CD, ")
            sb.AppendLine(" DATA_NO, ")
            sb.AppendLine(" DENKU_CD, ")
            sb.AppendLine(" KAZEI_CD, ")
            sb.AppendLine(" ZEIRIT, ")
            sb.AppendLine(" ZEIOFF, ")
            sb.AppendLine(" ZEI, ")
            sb.AppendLine(" IKKATUZEI, ")
            sb.AppendLine(" KAIK_ZEIOFF, ")
            sb.AppendLine(" KAIK_ZEI, ")
            sb.AppendLine(" KAIK_IKKATUZEI, ")
            sb.AppendLine(" MIHA_ZEIOFF, ")
            sb.AppendLine(" MIHA_ZEI, ")
            sb.AppendLine(" MIHA_IKKATUZEI, ")
            sb.AppendLine(" KEIJO_FL, ")
            sb.AppendLine(" TRK_YMD, ")
            sb.AppendLine(" MNT_YMD, ")
            sb.AppendLine(" INPMAN ")
            sb.AppendLine(") ")
            sb.AppendLine("SELECT ")
            sb.AppendLine(" SH.KAISYA_CD, ")
            sb.AppendLine(" SH.SIHSK_CD, ")
            sb.AppendLine(" SH.SIRSK_CD, ")
            sb.AppendLine(" SH.SETL_YMD, ")
            sb.AppendLine(" SH.MON_SIMYMD, ")
            sb.AppendLine(" SH.DEN_YMD, ")
            sb.AppendLine(" SH.JIGYOU_CD, ")
            ' DEN_BNR_CD is the first character of the slip-kind code, so '997' gives '9' and
            ' '114' gives '1'. Delete_R21_SIRSHA selects rows by this value.
            sb.AppendLine(" LEFT(SB.DENKU_CD, 1) AS DEN_BNR_CD, ")
            sb.AppendLine(" SH.DATA_NO, ")
            sb.AppendLine(" SB.DENKU_CD, ")
            sb.AppendLine(" SB.KAZEI_CD, ")
            sb.AppendLine(" SB.ZEIRIT, ")
            ' Each amount is summed over the group's body rows and then multiplied by KAIK_FUGO.
            ' For example, ZEIOFF 1000 and 500 with KAIK_FUGO -1 store -1500.
            sb.AppendLine(" (SUM(SB.ZEIOFF) * DK.KAIK_FUGO) AS ZEIOFF, ")
            sb.AppendLine(" (SUM(SB.ZEI) * DK.KAIK_FUGO) AS ZEI, ")
            sb.AppendLine(" (SUM(SB.IKKATUZEI) * DK.KAIK_FUGO) AS IKKATUZEI, ")
            ' The CASE columns split each signed total between KAIK_ and MIHA_. Kind '114' sends
            ' both ZEIOFF and ZEI to MIHA_, kind '997' sends only ZEI there, and every other kind
            ' leaves both in KAIK_. For each row, KAIK_ZEIOFF plus MIHA_ZEIOFF equals ZEIOFF, and
            ' the same holds for ZEI. Example: kind '997' with ZEIOFF -1500 and ZEI -150 gives
            ' KAIK_ZEIOFF -1500, KAIK_ZEI 0, MIHA_ZEIOFF 0 and MIHA_ZEI -150.
            sb.AppendLine(" (CASE ")
            sb.AppendLine("   WHEN SB.DENKU_CD = '114' ")
            sb.AppendLine("    THEN 0 ")
            sb.AppendLine("   ELSE ")
            sb.AppendLine("    SUM(SB.ZEIOFF) * DK.KAIK_FUGO ")
            sb.AppendLine("  END) AS KAIK_ZEIOFF, ")
            sb.AppendLine(" (CASE ")
            sb.AppendLine("   WHEN SB.DENKU_CD IN('114' , '997') ")
            sb.AppendLine("    THEN 0 ")
            sb.AppendLine("   ELSE ")
            sb.AppendLine("    SUM(SB.ZEI) * DK.KAIK_FUGO ")
            sb.AppendLine("  END) AS KAIK_ZEI, ")
            ' The lump-sum tax columns are not split by slip kind. Each takes the body column of
            ' the same name, summed and signed like the rest.
            sb.AppendLine(" (SUM(SB.KAIK_IKKATUZEI) * DK.KAIK_FUGO) AS KAIK_IKKATUZEI, ")
            sb.AppendLine(" (CASE ")
            sb.AppendLine("   WHEN SB.DENKU_CD = '114' ")
            sb.AppendLine("    THEN SUM(SB.ZEIOFF) * DK.KAIK_FUGO ")
            sb.AppendLine("   ELSE ")
            sb.AppendLine("    0 ")
            sb.AppendLine("  END) AS MIHA_ZEIOFF, ")
            sb.AppendLine(" (CASE ")
            sb.AppendLine("   WHEN SB.DENKU_CD IN('114' , '997') ")
            sb.AppendLine("    THEN SUM(SB.ZEI) * DK.KAIK_FUGO ")
            sb.AppendLine("   ELSE ")
            sb.AppendLine("    0 ")
            sb.AppendLine("  END) AS MIHA_ZEI, ")
            sb.AppendLine(" (SUM(SB.MIHA_IKKATUZEI) * DK.KAIK_FUGO) AS MIHA_IKKATUZEI, ")
            sb.AppendLine(" SH.KEIJO_FL, ")
            ' Both stamps and the input person are constants of the SELECT, so every inserted row
            ' carries the same values.
            sb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, ")
            sb.AppendLine(" '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, ")
            sb.AppendLine(" '" & Replace(FK01.gstrInpMan, "'", "''") & "' AS INPMAN ")
            sb.AppendLine("FROM ")
            sb.AppendLine(" D31_SIR_HD AS SH ")
            sb.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            sb.AppendLine("  (SH.KAISYA_CD = SB.KAISYA_CD AND ")
            sb.AppendLine("   SH.DATA_NO = SB.DATA_NO) ")
            sb.AppendLine(" INNER JOIN C06_DENKU AS DK ON ")
            sb.AppendLine("  (SB.KAISYA_CD = DK.KAISYA_CD AND ")
            sb.AppendLine("   SB.DENKU_CD = DK.DENKU_CD) ")
            sb.AppendLine("WHERE ")
            ' Kinds whose KAIK_FUGO is 0 are left out, so their body lines never reach this
            ' ledger. Only the given company and DATA_NO are read.
            sb.AppendLine(" DK.KAIK_FUGO <> 0 AND ")
            sb.AppendLine(" SH.DATA_NO = " & PI_DataNo & " AND ")
            sb.AppendLine(" SH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' ")
            ' Every selected column that is not summed must be grouped, including DENKU_CD and
            ' KAIK_FUGO, which the CASE tests and multiplications use. Body lines sharing kind,
            ' tax category and rate collapse into one ledger row.
            sb.AppendLine("GROUP BY ")
            sb.AppendLine(" SH.KAISYA_CD, ")
            sb.AppendLine(" SH.SIHSK_CD, ")
            sb.AppendLine(" SH.SIRSK_CD, ")
            sb.AppendLine(" SH.SETL_YMD, ")
            sb.AppendLine(" SH.MON_SIMYMD, ")
            sb.AppendLine(" SH.DEN_YMD, ")
            sb.AppendLine(" SH.JIGYOU_CD, ")
            sb.AppendLine(" SH.DATA_NO, ")
            sb.AppendLine(" SB.DENKU_CD, ")
            sb.AppendLine(" SB.KAZEI_CD, ")
            sb.AppendLine(" SB.ZEIRIT, ")
            sb.AppendLine(" DK.KAIK_FUGO, ")
            sb.AppendLine(" SH.KEIJO_FL ")

            LR_Com01Err = m_Com01.RunSql(sb.ToString, 0)
            ' Errors are mapped as in Insert_M55_SIRSK_HIN_TNK, but the message identifies the
            ' slip by DATA_NO, since one call writes several rows.
            Select Case LR_Com01Err
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & _
                                vbNewLine & "(仕入先仕入支払累計　仕入データNo[" & CStr(PI_DataNo) & "])"
                    GoTo PROC_ERR
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & _
                                vbNewLine & "(仕入先仕入支払累計　仕入データNo[" & CStr(PI_DataNo) & "])"
                    GoTo PROC_ERR
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "仕入先仕入支払累計の追加に失敗しました。" & _
                                vbNewLine & "(仕入先仕入支払累計　仕入データNo[" & CStr(PI_DataNo) & "])"
                    GoTo PROC_ERR
            End Select

            ' This point is reached only when RunSql returned Ok.
            Insert_R21_SIRSHA = 0

        Catch ex As Exception
            ' The stack frame gives this method's type and name for the message, as in the other
            ' functions.
            Dim objStkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStkFrame.GetMethod.Name
        End Try

PROC_ERR:

    End Function

    '#########################################################################################
    ' R21_SIRSHA　Delete
    '#########################################################################################
    Private Function Delete_R21_SIRSHA(ByVal PI_KaisyaCd As String,
                                       ByVal PI_DataNo As Integer,
                                       ByVal PI_IsIkkatuZei As Boolean,
                                       ByRef PO_ErrMsg As String) As Integer

        ' Removes one tax mode's ledger rows for a slip. Rows of other slip kinds with the same
        ' DATA_NO stay in place.
        Delete_R21_SIRSHA = -255

        Try

            PO_ErrMsg = ""
            Dim LR_Com01Err As Com01Def.Com01Err

            Dim strSql As String
            strSql = ""
            strSql = strSql & "DELETE FROM R21_SIRSHA "
            strSql = strSql & "WHERE "
            strSql = strSql & " DATA_NO = " & PI_DataNo & " AND "

            ' With the flag set, only rows with DEN_BNR_CD '9' and kind 995 or 997 are removed.
            ' Without it, rows whose kind begins with '1' go, plus kinds 965 and 975. For example,
            ' '114' and '965' rows are removed while a '997' row stays.
            If PI_IsIkkatuZei = True Then
                '一括税
                strSql = strSql & " ((DEN_BNR_CD = '9') AND "
                strSql = strSql & "  (DENKU_CD IN ('995', '997'))) AND "
            Else
                '一般税
                strSql = strSql & " ((DEN_BNR_CD = '1') OR "
                strSql = strSql & "  (DENKU_CD IN ('965', '975'))) AND "
            End If

            strSql = strSql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "

            LR_Com01Err = m_Com01.RunSql(strSql, 0)
            ' A delete cannot raise a key conflict, so there is no PrKeyErr branch. Lock errors
            ' and any other non-Ok result both end with -255.
            Select Case LR_Com01Err
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbNewLine & "(仕入先仕入支払累計　仕入データNo[" & CStr(PI_DataNo) & "])"
                    GoTo PROC_ERR
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "仕入先仕入支払累計の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbNewLine & "(仕入先仕入支払累計　仕入データNo[" & CStr(PI_DataNo) & "])"
                    GoTo PROC_ERR
            End Select

            ' This point is reached only when RunSql returned Ok.
            Delete_R21_SIRSHA = 0

        Catch ex As Exception
            Dim objStkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStkFrame.GetMethod.Name
        End Try
PROC_ERR:

    End Function

    '#########################################################################################
    ' R22_SIHA　Insert
    '#########################################################################################
    Private Function Insert_R22_SIHA(ByVal PI_KaisyaCd As String,
                                     ByVal PI_DataNo As Integer,
                                     ByVal PI_MntYmd As String,
                                     ByRef PO_ErrMsg As String) As Integer

        ' Fills the slip's rows in the second ledger with the same join, filter and signed sums as
        ' Insert_R21_SIRSHA. It keeps only the combined ZEIOFF, ZEI and IKKATUZEI, with no
        ' KAIK_/MIHA_ split. It is dated by the header's SIME_YMD, stored as SIH_SIMYMD.
        Insert_R22_SIHA = -255

        Try

            PO_ErrMsg = ""
            Dim LR_Com01Err As Com01Def.Com01Err

            Dim strSql As String
            strSql = ""

            strSql = strSql & "INSERT INTO R22_SIHA ("
            strSql = strSql & " KAISYA_CD, "
            strSql = strSql & " SIHSK_CD, "
            strSql = strSql & " SIRSK_CD, "
            strSql = strSql & " SIH_SIMYMD, "
            strSql = strSql & " JIGYOU_CD, "
            strSql = strSql & " DEN_BNR_CD, "
            strSql = strSql & " DATA_NO, "
            strSql = strSql & " DENKU_CD, "
            strSql = strSql & " KAZEI_CD, "
            strSql = strSql & " ZEIRIT, "
            strSql = strSql & " ZEIOFF, "
            strSql = strSql & " ZEI, "
            strSql = strSql & " IKKATUZEI, "
            strSql = strSql & " KEIJO_FL, "
            strSql = strSql & " TRK_YMD, "
            strSql = strSql & " MNT_YMD, "
            strSql = strSql & " INPMAN "
            strSql = strSql & ") "
            strSql = strSql & "SELECT "
            strSql = strSql & " SH.KAISYA_CD, "
            strSql = strSql & " SH.SIHSK_CD, "
            strSql = strSql & " SH.SIRSK_CD, "
            strSql = strSql & " SH.SIME_YMD AS SIH_SIMYMD, "
            strSql = strSql & " SH.JIGYOU_CD, "
            ' As in R21_SIRSHA, this is the first character of the slip-kind code, which
            ' Delete_R22_SIHA filters on.
            strSql = strSql & " LEFT(SB.DENKU_CD, 1) AS DEN_BNR_CD, "
            strSql = strSql & " SH.DATA_NO, "
            strSql = strSql & " SB.DENKU_CD, "
            strSql = strSql & " SB.KAZEI_CD, "
            strSql = strSql & " SB.ZEIRIT, "
            ' Example: body lines with ZEI 80 and 20 under a kind whose KAIK_FUGO is 1 give one
            ' row with ZEI 100.
            strSql = strSql & " (SUM(SB.ZEIOFF) * DK.KAIK_FUGO) AS ZEIOFF, "
            strSql = strSql & " (SUM(SB.ZEI) * DK.KAIK_FUGO) AS ZEI, "
            strSql = strSql & " (SUM(SB.IKKATUZEI) * DK.KAIK_FUGO) AS IKKATUZEI, "
            strSql = strSql & " SH.KEIJO_FL, "
            strSql = strSql & " '" & Replace(PI_MntYmd, "'", "''") & "' AS TRK_YMD, "
            strSql = strSql & " '" & Replace(PI_MntYmd, "'", "''") & "' AS MNT_YMD, "
            strSql = strSql & " '" & Replace(FK01.gstrInpMan, "'", "''") & "' AS INPMAN "
            strSql = strSql & "FROM "
            strSql = strSql & " D31_SIR_HD AS SH "
            strSql = strSql & " INNER JOIN D32_SIR_BD AS SB ON "
            strSql = strSql & "  (SH.KAISYA_CD = SB.KAISYA_CD AND "
            strSql = strSql & "   SH.DATA_NO = SB.DATA_NO) "
            strSql = strSql & " INNER JOIN C06_DENKU AS DK ON "
            strSql = strSql & "  (SB.KAISYA_CD = DK.KAISYA_CD AND "
            strSql = strSql & "   SB.DENKU_CD = DK.DENKU_CD) "
            strSql = strSql & "WHERE "
            ' Kinds with KAIK_FUGO 0 are left out here too, so both ledgers cover the same slip
            ' kinds.
            strSql = strSql & " DK.KAIK_FUGO <> 0 AND "
            strSql = strSql & " SH.DATA_NO = " & PI_DataNo & " AND "
            strSql = strSql & " SH.KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "
            ' SH.SIME_YMD is grouped because it is selected unsummed. One ledger row results per
            ' kind, tax category and rate.
            strSql = strSql & "GROUP BY "
            strSql = strSql & " SH.KAISYA_CD, "
            strSql = strSql & " SH.SIHSK_CD, "
            strSql = strSql & " SH.SIRSK_CD, "
            strSql = strSql & " SH.SIME_YMD, "
            strSql = strSql & " SH.JIGYOU_CD, "
            strSql = strSql & " SH.DATA_NO, "
            strSql = strSql & " SB.DENKU_CD, "
            strSql = strSql & " SB.KAZEI_CD, "
            strSql = strSql & " SB.ZEIRIT, "
            strSql = strSql & " DK.KAIK_FUGO, "
            strSql = strSql & " SH.KEIJO_FL "
            LR_Com01Err = m_Com01.RunSql(strSql, 0)
            ' Errors are mapped as in Insert_R21_SIRSHA, with messages naming this ledger and the
            ' DATA_NO.
            Select Case LR_Com01Err
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他端末もしくは自端末で同じ主キーをもつデータが登録されたため登録できませんでした。" & _
                                vbNewLine & "(仕入先支払累計　仕入データNo[" & CStr(PI_DataNo) & "])"
                    GoTo PROC_ERR
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、追加処理ができませんでした。" & _
                                vbNewLine & "(仕入先支払累計　仕入データNo[" & CStr(PI_DataNo) & "])"
                    GoTo PROC_ERR
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "仕入先支払累計の追加に失敗しました。" & _
                                vbNewLine & "(仕入先支払累計　仕入データNo[" & CStr(PI_DataNo) & "])"
                    GoTo PROC_ERR
            End Select

            Insert_R22_SIHA = 0

        Catch ex As Exception
            ' Same exception handling as the other functions: the message carries the text plus
            ' this method's type and name.
            Dim objStkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStkFrame.GetMethod.Name
        End Try

PROC_ERR:

    End Function

    '#########################################################################################
    ' R22_SIHA　Delete
    '#########################################################################################
    Private Function Delete_R22_SIHA(ByVal PI_KaisyaCd As String,
                                     ByVal PI_DataNo As Integer,
                                     ByVal PI_IsIkkatuZei As Boolean,
                                     ByRef PO_ErrMsg As String) As Integer

        ' Uses exactly the filter of Delete_R21_SIRSHA, so the two ledgers lose the same set of
        ' slip kinds for a given flag.
        Delete_R22_SIHA = -255

        Try

            PO_ErrMsg = ""
            Dim LR_Com01Err As Com01Def.Com01Err

            Dim strSql As String
            strSql = ""
            strSql = strSql & "DELETE FROM R22_SIHA "
            strSql = strSql & "WHERE "
            strSql = strSql & " DATA_NO = " & PI_DataNo & " AND "
            ' The flag chooses the kind set: '9' with 995 or 997, or else '1' or 965 or 975. The
            ' parenthesised OR stays bound to DATA_NO and KAISYA_CD.
            If PI_IsIkkatuZei = True Then
                '一括税
                strSql = strSql & " ((DEN_BNR_CD = '9') AND "
                strSql = strSql & "  (DENKU_CD IN ('995', '997'))) AND "
            Else
                '一般税
                strSql = strSql & " ((DEN_BNR_CD = '1') OR "
                strSql = strSql & "  (DENKU_CD IN ('965', '975'))) AND "
            End If
            strSql = strSql & " KAISYA_CD = '" & Replace(PI_KaisyaCd, "'", "''") & "' "
            ' Only lock errors get their own message. Any other non-Ok result is reported as a
            ' general update failure.
            LR_Com01Err = m_Com01.RunSql(strSql, 0)
            Select Case LR_Com01Err
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。"
                    PO_ErrMsg = PO_ErrMsg & vbNewLine & "(仕入先支払累計　仕入データNo[" & CStr(PI_DataNo) & "])"
                    GoTo PROC_ERR
                Case Com01Def.Com01Err.Ok
                Case Else
                    PO_ErrMsg = "仕入先支払累計の更新に失敗しました。"
                    PO_ErrMsg = PO_ErrMsg & vbNewLine & "(仕入先支払累計　仕入データNo[" & CStr(PI_DataNo) & "])"
                    GoTo PROC_ERR
            End Select

            Delete_R22_SIHA = 0

        Catch ex As Exception
            Dim objStkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStkFrame.GetMethod.Name
        End Try

PROC_ERR:

    End Function

    '#########################################################################################
    ' M52_HIN　Update (最終仕入単価)
    '#########################################################################################
    ''' <summary>
    ''' 商品マスタの最終仕入日・最終仕入単価(税抜)を更新する。単価区分 "K" は重量(JUR_)の、それ以外は
    ''' 員数(SUR_)の項目を更新する(Lock_M52_HIN が読む項目と同じ)。
    ''' </summary>
    ''' <param name="PI_EndTnk">商品コード・単価区分・単価(税抜)・仕入日付</param>
    ''' <param name="PI_MntYmd">処理日時</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了 -255:異常終了</returns>
    Private Function Update_M52_HIN(ByRef PI_EndTnk As typEndTnk, _
                                    ByVal PI_MntYmd As String, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' Unlike the inserts, this statement passes its values as SQL parameters, so they need no
        ' quote doubling.
        Update_M52_HIN = -255

        Try
            PO_ErrMsg = ""
            Dim LR_Com01Err As Com01Def.Com01Err
            Dim strSql As String = ""

            strSql = strSql & "UPDATE M52_HIN SET "
            ' Only an exact "K" chooses the JUR_ columns. Any other price kind, including an empty
            ' one, updates the SUR_ columns. Example: TANKA_KBN "K" sets JUR_ENDS_DAY and
            ' JUR_ENDS_TNK_NUKI and leaves the SUR_ pair as it was.
            If PI_EndTnk.TANKA_KBN = "K" Then
                strSql = strSql & " JUR_ENDS_DAY = @ENDS_DAY, "            '重量最終仕入日
                strSql = strSql & " JUR_ENDS_TNK_NUKI = @ENDS_TNK_NUKI, "  '重量最終仕入単価税抜
            Else
                strSql = strSql & " SUR_ENDS_DAY = @ENDS_DAY, "            '員数最終仕入日
                strSql = strSql & " SUR_ENDS_TNK_NUKI = @ENDS_TNK_NUKI, "  '員数最終仕入単価税抜
            End If
            ' The last purchase day and price come from the slip, while MNT_YMD and INPMAN record
            ' when and by whom the row was changed.
            strSql = strSql & " MNT_YMD = @MNT_YMD, "
            strSql = strSql & " INPMAN = @INPMAN "
            strSql = strSql & "WHERE "
            strSql = strSql & " HIN_CD = @HIN_CD AND "
            strSql = strSql & " KAISYA_CD = @KAISYA_CD "

            ' Both branches use the same placeholder names, so one parameter list serves either
            ' column set. Each parameter's database type is taken from the .NET value passed in.
            LR_Com01Err = m_Com01.RunSql(strSql, 0, New System.Data.SqlClient.SqlParameter() { _
                                         New System.Data.SqlClient.SqlParameter("@ENDS_DAY", PI_EndTnk.ENDS_DAY), _
                                         New System.Data.SqlClient.SqlParameter("@ENDS_TNK_NUKI", PI_EndTnk.ENDS_TNK_NUKI), _
                                         New System.Data.SqlClient.SqlParameter("@MNT_YMD", PI_MntYmd), _
                                         New System.Data.SqlClient.SqlParameter("@INPMAN", FK01.gstrInpMan), _
                                         New System.Data.SqlClient.SqlParameter("@HIN_CD", PI_EndTnk.HIN_CD), _
                                         New System.Data.SqlClient.SqlParameter("@KAISYA_CD", PI_EndTnk.KAISYA_CD)})
            ' Exit Function has the same effect as the PROC_ERR jumps elsewhere, since the -255
            ' set at the top is still the result. A key error has no branch of its own and falls
            ' to the general failure message.
            Select Case LR_Com01Err
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & _
                                vbNewLine & "(商品マスタ　商品コード[" & PI_EndTnk.HIN_CD & "])"
                    Exit Function
                Case Else
                    PO_ErrMsg = "商品マスタの更新に失敗しました。" & _
                                vbNewLine & "(商品マスタ　商品コード[" & PI_EndTnk.HIN_CD & "])"
                    Exit Function
            End Select

            ' This point is reached only when RunSql returned Ok.
            Update_M52_HIN = 0

        Catch ex As Exception
            Dim objStkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStkFrame.GetMethod.Name
        End Try

    End Function

    '#########################################################################################
    ' M55_SIRSK_HIN_TNK　Update
    '#########################################################################################
    ''' <summary>
    ''' 仕入先別商品単価マスタの適用単価(税抜)・適用日を更新する(Insert_M55_SIRSK_HIN_TNK と同じ項目)。
    ''' </summary>
    ''' <param name="PI_EndTnk">仕入先・商品・単価区分・単価(税抜)・仕入日付</param>
    ''' <param name="PI_MntYmd">処理日時</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常終了 -255:異常終了</returns>
    Private Function Update_M55_SIRSK_HIN_TNK(ByRef PI_EndTnk As typEndTnk, _
                                              ByVal PI_MntYmd As String, _
                                              ByRef PO_ErrMsg As String) As Integer

        ' Rewrites the applied price and date of the row matching company, supplier, item and
        ' price kind, the same values Insert_M55_SIRSK_HIN_TNK writes. TRK_YMD is not touched, so
        ' the registration stamp survives.
        Update_M55_SIRSK_HIN_TNK = -255

        Try
            PO_ErrMsg = ""
            Dim LR_Com01Err As Com01Def.Com01Err
            Dim strSql As String = ""

            strSql = strSql & "UPDATE M55_SIRSK_HIN_TNK SET "
            strSql = strSql & " ENDS_TNK_NUKI = @ENDS_TNK_NUKI, "     '適用単価（税抜）
            strSql = strSql & " ENDS_DAY = @ENDS_DAY, "               '適用に設定日
            strSql = strSql & " MNT_YMD = @MNT_YMD, "                 '最終メンテ日
            strSql = strSql & " INPMAN = @INPMAN "                    '入力者
            strSql = strSql & "WHERE "
            strSql = strSql & " SIRSK_CD = @SIRSK_CD AND "
            strSql = strSql & " HIN_CD = @HIN_CD AND "
            strSql = strSql & " TANKA_KBN = @TANKA_KBN AND "
            strSql = strSql & " KAISYA_CD = @KAISYA_CD "

            ' The parameter names match the placeholders one for one. The four key values in the
            ' WHERE clause come from the same PI_EndTnk as the new price.
            LR_Com01Err = m_Com01.RunSql(strSql, 0, New System.Data.SqlClient.SqlParameter() { _
                                         New System.Data.SqlClient.SqlParameter("@ENDS_TNK_NUKI", PI_EndTnk.ENDS_TNK_NUKI), _
                                         New System.Data.SqlClient.SqlParameter("@ENDS_DAY", PI_EndTnk.ENDS_DAY), _
                                         New System.Data.SqlClient.SqlParameter("@MNT_YMD", PI_MntYmd), _
                                         New System.Data.SqlClient.SqlParameter("@INPMAN", FK01.gstrInpMan), _
                                         New System.Data.SqlClient.SqlParameter("@SIRSK_CD", PI_EndTnk.SIRSK_CD), _
                                         New System.Data.SqlClient.SqlParameter("@HIN_CD", PI_EndTnk.HIN_CD), _
                                         New System.Data.SqlClient.SqlParameter("@TANKA_KBN", PI_EndTnk.TANKA_KBN), _
                                         New System.Data.SqlClient.SqlParameter("@KAISYA_CD", PI_EndTnk.KAISYA_CD)})
            ' As in Update_M52_HIN, lock errors get their own message, and every other non-Ok
            ' result, including a key error, returns -255 with a general failure text.
            Select Case LR_Com01Err
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.LockErr
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" & _
                                vbNewLine & "(仕入先別商品単価マスタ　仕入先コード[" & PI_EndTnk.SIRSK_CD & "]　商品コード[" & PI_EndTnk.HIN_CD & "]　単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    Exit Function
                Case Else
                    PO_ErrMsg = "仕入先別商品単価マスタの更新に失敗しました。" & _
                                vbNewLine & "(仕入先別商品単価マスタ　仕入先コード[" & PI_EndTnk.SIRSK_CD & "]　商品コード[" & PI_EndTnk.HIN_CD & "]　単価区分[" & PI_EndTnk.TANKA_KBN & "])"
                    Exit Function
            End Select

            ' This point is reached only when RunSql returned Ok.
            Update_M55_SIRSK_HIN_TNK = 0

        Catch ex As Exception
            ' Same exception handling as the other functions: the message carries the text plus
            ' this method's type and name.
            Dim objStkFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        objStkFrame.GetMethod.ReflectedType.ToString & vbCrLf & _
                        objStkFrame.GetMethod.Name
        End Try

    End Function

End Class
