' Builds and runs the SQL for the customer sales and payment reports, the customer master list and
' the per-billing-code balances, all filtered by the shared m_Joken settings. Each public Get
' function assembles a statement, often from helper functions that only return SQL text, and
' passes it with the caller's DataSet to FK01.gcnnMain.ExecuteAdapter. Each Get function returns 0
' on success, or -255 with a message in PO_ErrMsg. GetData_T and GetData_S each combine a
' sales-line query and a payment-line query with UNION, so the two halves must keep identical
' column lists. The caller must fill m_Joken before calling any Get function, since every builder
' reads it directly. Filter strings from m_Joken go into the SQL through SqlEsc, and each query is
' limited to the company code FK01.gstrKaiCd.
Imports System.Text

Module MDL_LU31_001
    Public m_JokenSql As New StringBuilder
#Region "得意先日計表（通常版）用関数"
    ''' <summary>
    '''  得意先日計表のデータを取得する
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function GetData_T(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder
        ' Starts at -255 and becomes 0 only after the query has run without error, so an early
        ' exit or an exception returns -255.
        Dim intRtn As Integer = -255

        Try
            ' Cleared first, so a caller that reuses the variable sees an empty message on
            ' success.
            PO_ErrMsg = ""
            strSQL.Length = 0

            ''# SQL文の作成
            strSQL.AppendLine("SELECT A.* FROM (")
            ' The sales lines and payment lines are wrapped as one derived table A, so the ORDER
            ' BY below sorts them together. Both SELECT lists must keep the same column count and
            ' order, or the UNION fails.
            strSQL.AppendLine("(")
            strSQL.AppendLine(SubMakeSql_GetUri_T)
            strSQL.AppendLine(")")
            ' UNION, unlike UNION ALL, drops rows that are identical in every column. The constant
            ' SORT_KEY and DATA_TYPE values keep a sales row and a payment row apart.
            strSQL.AppendLine(" UNION ")
            strSQL.AppendLine("(")
            strSQL.AppendLine(SubMakeSql_GetNyk_T)
            strSQL.AppendLine(")")
            strSQL.AppendLine(") AS A ")

            strSQL.AppendLine("ORDER BY")
            ' Within each customer and slip date, SORT_KEY puts sales rows (1) before payment rows
            ' (2). Slip number, data number and line number then fix the order inside a slip.
            strSQL.AppendLine(" A.TOKSK_CD, A.DEN_YMD, A.SORT_KEY, A.DEN_NO, A.DATA_NO, A.LINE_NO")

            '# データアダプターの取得
            If FK01.gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                ' Reached when ExecuteAdapter returns a negative value. Exit Try skips the success
                ' assignment, so the function returns -255.
                PO_ErrMsg = "売上データ、入金データの読み込みに失敗しました"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception

            Dim trcWork As New StackTrace
            ' GetFrame(0) is this function's own frame, so the message ends with the module's type
            ' name and this function's name after the exception text.
            Dim frmWork As StackFrame = trcWork.GetFrame(0)

            '返却値の設定
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                     frmWork.GetMethod.ReflectedType.ToString & vbCrLf & _
                     frmWork.GetMethod.Name

        End Try

        Return intRtn
    End Function
    ''' <summary>
    ''' Returns the sales half of the union for the report ordered by customer: one row per sales
    ''' line, with reconciliation totals and master-table names, filtered by m_Joken. It only builds
    ''' text; nothing runs here.
    ''' </summary>
    Public Function SubMakeSql_GetUri_T() As String

        Dim strSQL As New StringBuilder
        strSQL.Length = 0

        strSQL.AppendLine("SELECT")
        ' SORT_KEY 1 and DATA_TYPE '5' mark sales rows. The payment query puts 2 and '6' in the
        ' same positions.
        strSQL.AppendLine(" 1 AS SORT_KEY,")
        strSQL.AppendLine(" '5' AS DATA_TYPE,")

        ' TAX_PROC_FL from the header is returned because KESI_TAISYO below picks its formula from
        ' it.
        strSQL.AppendLine(" UH.TOKSK_CD, UH.TAX_PROC_FL, ") ''# 特殊
        strSQL.AppendLine(" UH.SEQSK_CD, ")
        ' The customer master's own codes are returned beside the codes stored on the slip, so
        ' both can be compared on one row.
        strSQL.AppendLine(" TK.TOKSK_CD AS T_TOKSK_CD, ")
        strSQL.AppendLine(" TK.SEQSK_CD AS T_SEQSK_CD, ")

        strSQL.AppendLine(" UH.DATA_NO, UH.DEN_NO, ")
        strSQL.AppendLine(" UH.DEN_YMD, ")
        strSQL.AppendLine(" UH.NOUNYU_NM1,")

        strSQL.AppendLine(" UB.LINE_NO, ")
        strSQL.AppendLine(" UB.DENKU_CD, ")
        strSQL.AppendLine(" UB.HIN_CD, ")
        strSQL.AppendLine(" UB.KIKAKU, ")
        strSQL.AppendLine(" UB.HIN_NM1, ")
        strSQL.AppendLine(" UB.LOT_NO, ")
        strSQL.AppendLine(" UB.CHOKUSO_FL, ")
        strSQL.AppendLine(" UB.SUNPOU_1, ")
        strSQL.AppendLine(" UB.SUNPOU_2, ")
        strSQL.AppendLine(" UB.SUNPOU_3, ")
        strSQL.AppendLine(" UB.SUNPOU_4, ")
        strSQL.AppendLine(" UB.INSU, UB.URI_NAGASA, UB.JUR, UB.SUR_TANI_NM, UB.TANKA_KBN, ")
        ' An empty unit is given for item code 'ZEIKIN' and for an empty item code, and 'Kg' for
        ' every other code. A NULL item code matches neither WHEN, so it also gets 'Kg'.
        strSQL.AppendLine("CASE UB.HIN_CD WHEN ('ZEIKIN' ) THEN ''")
        strSQL.AppendLine("WHEN ('') THEN '' ")
        strSQL.AppendLine("ELSE 'Kg'  END AS JYU_TANI_NM,")
        strSQL.AppendLine(" UB.TANKA,")
        strSQL.AppendLine(" UB.KIN AS URI_KIN, ")
        strSQL.AppendLine(" UB.ZEIOFF AS URI_ZEIOFF, ")
        strSQL.AppendLine(" UB.ZEI AS URI_ZEI, ")
        strSQL.AppendLine(" UB.IKKATUZEI AS URI_IKKATUZEI, ")
        strSQL.AppendLine(" UB.ZEIRIT AS URI_ZEIRIT, ")
        strSQL.AppendLine(" IsNull(KZ.KAZEI_RM, '') AS URI_KAZEI_RM, ")
        ' The KESI columns come from a LEFT JOIN, so a line with no reconciliation would be NULL.
        ' IsNull turns that into '' or 0 in the output only; the WHERE filters below still see the
        ' raw NULL.
        strSQL.AppendLine(" IsNull(KESI.MIN_KESI_YMD, '') AS MIN_KESI_YMD, ")
        strSQL.AppendLine(" IsNull(KESI.MAX_KESI_YMD, '') AS MAX_KESI_YMD, ")
        strSQL.AppendLine(" IsNull(KESI.KESI_KIN, 0 ) AS KESI_KIN, ")
        ' The amount to reconcile depends on TAX_PROC_FL: 2 takes KIN alone, 0 adds ZEI, and any
        ' other value adds IKKATUZEI. For KIN 1000, ZEI 100 and IKKATUZEI 0, flag 0 gives 1100 and
        ' flag 1 gives 1000.
        strSQL.AppendLine(" CASE UH.TAX_PROC_FL " & _
                          " WHEN 2 THEN UB.KIN " & _
                          " WHEN 0 THEN (UB.KIN + UB.ZEI) " & _
                          " ELSE (UB.KIN + UB.IKKATUZEI) END AS KESI_TAISYO, ")
        ' Sales rows carry 0 in NYK_KIN, while the payment query fills the sales-only columns with
        ' constants, so the two halves line up column for column.
        strSQL.AppendLine(" 0 AS NYK_KIN,")
        strSQL.AppendLine(" UB.BIKOU, UB.CHECK_MK,")
        strSQL.AppendLine(" TK.TOKSK_RM,")
        strSQL.AppendLine(" DN.DENKU_RM, DN.GENKAKE_FL, DN.ZEIDEN_FL, DN.URIK_FUGO, DN.MUKE_FUGO, ")
        ' When a master row is missing, the item-kind name becomes a single space and the size and
        ' shape settings become 0 or ''. These left joins therefore never pass NULL to the report.
        strSQL.AppendLine(" ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM, ")

        strSQL.AppendLine(" ISNULL(M52.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL, ")
        strSQL.AppendLine(" ISNULL(M52.SUNPOU_1_TANI, '') AS SUNPOU_1_TANI, ")
        strSQL.AppendLine(" ISNULL(M52.SUNPOU_2_TANI, '') AS SUNPOU_2_TANI, ")
        strSQL.AppendLine(" ISNULL(M52.SUNPOU_3_TANI, '') AS SUNPOU_3_TANI, ")
        strSQL.AppendLine(" ISNULL(M52.SUNPOU_4_TANI, '') AS SUNPOU_4_TANI, ")
        strSQL.AppendLine(" ISNULL(M12.JUR_KEI_FL, 0) AS JUR_KEI_FL ")

        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D11_URI_HD AS UH ")
        ' Header and lines are matched on data number and company, so each row is one line of a
        ' sales slip.
        strSQL.AppendLine(" INNER JOIN D12_URI_BD AS UB ON ")
        strSQL.AppendLine(" UB.DATA_NO = UH.DATA_NO AND UB.KAISYA_CD = UH.KAISYA_CD ")

        ' Groups the reconciliation rows per sales line (DATA_NO and MEI_SEQ), giving the earliest
        ' and latest payment slip date and the summed KESI_KIN. The inner join to the payment
        ' header drops reconciliation rows whose payment header is missing for this company.
        strSQL.AppendLine(" LEFT JOIN (")
        strSQL.AppendLine(" SELECT KESI.DATA_NO, KESI.MEI_SEQ, ")
        strSQL.AppendLine(" MIN(NH.DEN_YMD) AS MIN_KESI_YMD, MAX(NH.DEN_YMD) AS MAX_KESI_YMD, ")
        strSQL.AppendLine(" SUM(KESI.KESI_KIN) AS KESI_KIN ")
        strSQL.AppendLine(" FROM D16_URI_KESI AS KESI ")
        strSQL.AppendLine(" INNER JOIN D71_NYUKN_HD AS NH ON ")
        strSQL.AppendLine(" NH.DATA_NO = KESI.NYUKN_DATA_NO AND NH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" WHERE KESI.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" GROUP BY KESI.DATA_NO, KESI.MEI_SEQ ")
        strSQL.AppendLine(" ) AS KESI ON ")
        ' The derived table has one row per DATA_NO and MEI_SEQ, so joining on both attaches
        ' totals to a single line and never multiplies sales lines.
        strSQL.AppendLine(" KESI.DATA_NO = UB.DATA_NO AND KESI.MEI_SEQ = UB.MEI_SEQ ")

        ' An inner join, so a slip whose customer code has no master row for the company is left
        ' out of the report.
        strSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
        strSQL.AppendLine(" TK.TOKSK_CD = UH.TOKSK_CD AND TK.KAISYA_CD = UH.KAISYA_CD ")
        ' The item and shape masters are optional. The shape master is reached through the item's
        ' KEIJOU_CD, so a line without an item row also gets no shape row.
        strSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        strSQL.AppendLine(" M52.HIN_CD = UB.HIN_CD AND M52.KAISYA_CD = " & FK01.gstrKaiCd & " ")
        strSQL.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
        strSQL.AppendLine(" M12.KEIJOU_CD = M52.KEIJOU_CD AND M12.KAISYA_CD = " & FK01.gstrKaiCd & " ")

        ' Also an inner join: a line whose DENKU_CD has no C06_DENKU row is dropped. The
        ' cash/credit filters below read GENKAKE_FL and DENKU_CD from this row.
        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
        strSQL.AppendLine(" DN.DENKU_CD = UB.DENKU_CD AND DN.KAISYA_CD = UB.KAISYA_CD ")

        strSQL.AppendLine(" LEFT OUTER JOIN M62_HIN_SYU AS HNS ON ")
        strSQL.AppendLine(" HNS.HIN_SYU_CD = UB.HIN_SYU_CD AND HNS.KAISYA_CD = UB.KAISYA_CD ")

        ' Joined on the tax code alone, with no company condition.
        strSQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KZ ON ")
        strSQL.AppendLine(" KZ.KAZEI = UB.KAZEI_CD ")

        strSQL.AppendLine("WHERE")
        ' Only rows with KEIJO_FL = 1 are read. Every condition added below ends in AND, and the
        ' company-code condition appended last has none, so it has to stay at the end for the
        ' statement to be valid.
        strSQL.AppendLine(" UH.KEIJO_FL = 1 AND ")
        '' 取引先
        With m_Joken
            ' BETWEEN includes both ends, and the bounds are string literals taken from m_Joken,
            ' so KikanFr and KikanTo must be in the same form as DEN_YMD.
            strSQL.AppendLine(" (UH.DEN_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")
            ' Each range bound is added only when it is filled in, so either end can stay open.
            ' Here the billing-code range is tested on the customer master, not on the slip.
            If .SeqskCdFr <> "" Then
                strSQL.AppendLine(" TK.SEQSK_CD >= '" & SqlEsc(.SeqskCdFr) & "' AND")
            End If
            If .SeqskCdTo <> "" Then
                strSQL.AppendLine(" TK.SEQSK_CD <= '" & SqlEsc(.SeqskCdTo) & "' AND")
            End If
            If .TokskCdFr <> "" Then
                strSQL.AppendLine(" UH.TOKSK_CD >= '" & SqlEsc(.TokskCdFr) & "' AND")
            End If
            If .TokskCdTo <> "" Then
                strSQL.AppendLine(" UH.TOKSK_CD <= '" & SqlEsc(.TokskCdTo) & "' AND")
            End If
            ' The remaining customer filters are exact matches on the master row, each skipped
            ' when its value is empty.
            If .TokTanCd <> "" Then strSQL.AppendLine(" TK.EIG_TNT_CD = '" & SqlEsc(.TokTanCd) & "' AND")
            If .TokskKbn1 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN1 = '" & SqlEsc(.TokskKbn1) & "' AND")
            If .TokskKbn2 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN2 = '" & SqlEsc(.TokskKbn2) & "' AND")
            If .TokskKbn3 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN3 = '" & SqlEsc(.TokskKbn3) & "' AND")
            If .TokskKbn4 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN4 = '" & SqlEsc(.TokskKbn4) & "' AND")
            If .TokskKbn5 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN5 = '" & SqlEsc(.TokskKbn5) & "' AND")
            If .TokJigyouCd <> "" Then strSQL.AppendLine(" TK.JIGYOU_CD = '" & SqlEsc(.TokJigyouCd) & "' AND")

            '# 入金テーブルは入金敷料を算出して、該当データのみ表示する
            If Not (.NykMi And .NykItibu And .NykAll) Then
                ' This payment-state filter is built only when not all three states are selected.
                ' If none is selected, the builder stays empty and no condition is added, so every
                ' line appears, just as when all three are on.
                Dim strNyuFlgSQL As New StringBuilder
                ' Unreconciled means a nonzero amount and no reconciliation row. For DENKU_CD 991
                ' and 961 the amount tested is IKKATUZEI; for all other classes it is KIN.
                If .NykMi Then
                    strNyuFlgSQL.Append(" (")

                    strNyuFlgSQL.Append(" (")
                    strNyuFlgSQL.Append("(UB.DENKU_CD = '991' AND " & _
                                                " UB.IKKATUZEI <> 0) OR ")
                    strNyuFlgSQL.Append("(UB.DENKU_CD = '961' AND " & _
                                                " UB.IKKATUZEI <> 0) OR ")
                    strNyuFlgSQL.Append("(UB.DENKU_CD <> '991' AND " & _
                                                " UB.DENKU_CD <> '961' AND " & _
                                                " UB.KIN <> 0) ")
                    strNyuFlgSQL.Append(" ) AND ")

                    ' This tests the joined column itself, not the IsNull value in the SELECT
                    ' list, so it is true exactly when no reconciliation row exists for the line.
                    strNyuFlgSQL.Append(" KESI.KESI_KIN Is Null ")


                    strNyuFlgSQL.Append(" )")
                End If

                ' Partly reconciled means the amount differs from the reconciled total, as with
                ' KIN 5000 and KESI_KIN 3000. A comparison with a NULL total is never true in SQL,
                ' so lines with no reconciliation never match this branch.
                If .NykItibu Then
                    '# 前が入っていた場合、OR でつなげる
                    If strNyuFlgSQL.Length <> 0 Then strNyuFlgSQL.Append(" OR ")

                    strNyuFlgSQL.Append(" (")
                    strNyuFlgSQL.Append("(UB.DENKU_CD = '991' AND " & _
                                                " UB.IKKATUZEI <> KESI.KESI_KIN) OR ")
                    strNyuFlgSQL.Append("(UB.DENKU_CD = '961' AND " & _
                                                " UB.IKKATUZEI <> KESI.KESI_KIN) OR ")
                    strNyuFlgSQL.Append("(UB.DENKU_CD <> '991' AND " & _
                                                " UB.DENKU_CD <> '961' AND " & _
                                                " UB.KIN <> KESI.KESI_KIN) ")
                    strNyuFlgSQL.Append(" )")
                End If

                ' Fully reconciled means the amount equals the total, as with KIN 5000 and
                ' KESI_KIN 5000. Lines of other classes with KIN = 0 match with or without
                ' reconciliation rows. A 991 or 961 line with IKKATUZEI 0 and no reconciliation
                ' matches none of the three states.
                If .NykAll Then
                    '# 前が入っていた場合、OR でつなげる
                    If strNyuFlgSQL.Length <> 0 Then strNyuFlgSQL.Append(" OR ")
                    strNyuFlgSQL.Append(" (")
                    strNyuFlgSQL.Append("(UB.DENKU_CD = '991' AND " & _
                                               " UB.IKKATUZEI = KESI.KESI_KIN) OR ")
                    strNyuFlgSQL.Append("(UB.DENKU_CD = '961' AND " & _
                                                " UB.IKKATUZEI = KESI.KESI_KIN) OR ")
                    '2017/04 ：場合分け2017
                    strNyuFlgSQL.Append("((UB.DENKU_CD <> '991' AND  " & _
                                            " UB.DENKU_CD <> '961') AND " & _
                                            " (UB.KIN = 0 or UB.KIN = KESI.KESI_KIN) ) ")
                    strNyuFlgSQL.Append(" )")
                End If

                ' The OR-joined states are wrapped in one pair of parentheses so they bind before
                ' the surrounding AND chain.
                If strNyuFlgSQL.Length <> 0 Then
                    strSQL.AppendLine("(" & strNyuFlgSQL.ToString & ") AND ")
                End If
            End If


            ' Ari adds nothing. Nasi removes customers whose TOKSK_SYUBETU is '1', and Nomi keeps
            ' only those customers.
            If .Jisya = JisyaSyuturyoku.Nasi Then
                strSQL.AppendLine(" TK.TOKSK_SYUBETU <> '1' AND")
            ElseIf .Jisya = JisyaSyuturyoku.Nomi Then
                strSQL.AppendLine(" TK.TOKSK_SYUBETU = '1' AND")
            End If

            ' With Taisyo.Uri, credit-only keeps DENKU_CD 590 and GENKAKE_FL 1. Every other
            ' combination of the two flags, including both off, keeps GENKAKE_FL 1, GENKAKE_FL 2
            ' and class 590.
            If .Taisyo = Taisyo.Uri Then
                If m_Joken.UrikakeUri AndAlso (Not m_Joken.GenkinUri) Then
                    strSQL.AppendLine("  (DN.DENKU_CD ='590' OR")
                    strSQL.AppendLine(" DN.GENKAKE_FL ='1') AND")
                Else
                    '' 売上対象で、現金売上のみでは無い場合 掛売上+現金売上
                    strSQL.AppendLine(" (DN.GENKAKE_FL ='1' OR")
                    strSQL.AppendLine("  DN.DENKU_CD ='590' OR")
                    '' 相殺の場合
                    strSQL.AppendLine(" DN.GENKAKE_FL ='2') AND")

                End If
            Else
                ' With any other Taisyo, cash-only keeps class 590 and GENKAKE_FL 2, and
                ' credit-only keeps 590 and GENKAKE_FL 1. Both on or both off add no condition.
                If (Not m_Joken.UrikakeUri) AndAlso m_Joken.GenkinUri Then
                    '' 残高対象で現金売上のみの場合
                    strSQL.AppendLine("  (DN.DENKU_CD ='590' OR")
                    strSQL.AppendLine(" DN.GENKAKE_FL ='2') AND")
                ElseIf m_Joken.UrikakeUri AndAlso (Not m_Joken.GenkinUri) Then
                    '' 掛売上のみ
                    strSQL.AppendLine(" (DN.GENKAKE_FL ='1' OR")
                    strSQL.AppendLine("  DN.DENKU_CD ='590') AND")
                End If
            End If

            '' 会社コード
            strSQL.AppendLine(" UH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        End With

        Return strSQL.ToString

    End Function
    ''' <summary>
    ''' Returns the payment half of the union for the report ordered by customer. It has one row per
    ''' payment line, with the same columns in the same order as SubMakeSql_GetUri_T, and uses
    ''' constants where payments have no value.
    ''' </summary>
    Public Function SubMakeSql_GetNyk_T() As String

        Dim strSQL As New StringBuilder
        strSQL.Length = 0
        strSQL.AppendLine("SELECT")
        strSQL.AppendLine(" 2 AS SORT_KEY,")
        strSQL.AppendLine(" '6' AS DATA_TYPE,")
        ' Payment rows always get 9 in TAX_PROC_FL. Their KESI_TAISYO is a fixed 0, so the flag
        ' takes no part in any amount on these rows.
        strSQL.AppendLine(" NH.TOKSK_CD, 9 AS TAX_PROC_FL, ") ''# 本来は出荷の消費税処理方法を取得する
        strSQL.AppendLine(" NH.SEQSK_CD, ")
        strSQL.AppendLine(" TK.TOKSK_CD AS T_TOKSK_CD, ")
        strSQL.AppendLine(" TK.SEQSK_CD AS T_SEQSK_CD, ")
        strSQL.AppendLine(" NH.DATA_NO, NH.DEN_NO, ")
        strSQL.AppendLine(" NH.DEN_YMD, ")
        strSQL.AppendLine(" '' AS NOUNYU_NM1,")
        strSQL.AppendLine(" NB.LINE_NO, ")
        strSQL.AppendLine(" NB.DENKU_CD, ")
        ' The HIN_CD and KIKAKU columns carry NB.TEG_NO and NB.TEG_YMD on payment rows.
        strSQL.AppendLine(" NB.TEG_NO AS HIN_CD, ")
        strSQL.AppendLine(" NB.TEG_YMD AS KIKAKU, ")
        ' For DENKU_CD 618, HIN_NM1 is SK.SIRSK_RM. Otherwise it is KZ.KOZA_NM, a space, and a
        ' label for KOZA_SYU 1 or 2. With no KZ row, IsNull makes the kind 255, so the label is
        ' empty and the text is a single space.
        strSQL.AppendLine(" (CASE NB.DENKU_CD WHEN '618' THEN IsNull(SK.SIRSK_RM, '') ")
        strSQL.AppendLine(" ELSE (IsNull(KZ.KOZA_NM,'') + ' ' + (CASE IsNull(KZ.KOZA_SYU,255) WHEN 1 THEN '普通' WHEN 2 THEN '当座' ELSE '' END)) ")
        strSQL.AppendLine("END) AS HIN_NM1, ")
        strSQL.AppendLine(" '' AS LOT_NO, ")
        strSQL.AppendLine(" 0 AS CHOKUSO_FL, ")
        strSQL.AppendLine(" 0 AS SUNPOU_1, ")
        strSQL.AppendLine(" 0 AS SUNPOU_2, ")
        strSQL.AppendLine(" 0 AS SUNPOU_3, ")
        strSQL.AppendLine(" 0 AS SUNPOU_4, ")
        ' The sales-only values are filled with 0 or '' so the columns match the sales query
        ' position for position.
        strSQL.AppendLine(" 0 AS INSU, 0 AS URI_NAGASA, 0 AS JUR, '' AS SUR_TANI_NM,'' AS TANKA_KBN, ")
        strSQL.AppendLine(" '' AS JYU_TANI_NM,")
        strSQL.AppendLine(" 0 AS TANKA,")
        strSQL.AppendLine(" 0 AS URI_KIN, ")
        strSQL.AppendLine(" 0 AS URI_ZEIOFF, ")
        strSQL.AppendLine(" 0 AS URI_ZEI, ")
        strSQL.AppendLine(" 0 AS URI_IKKATUZEI, ")
        strSQL.AppendLine(" 0 AS URI_ZEIRIT, ")
        strSQL.AppendLine(" '' AS URI_KAZEI_RM, ")
        strSQL.AppendLine(" '' AS MIN_KESI_YMD, ")
        strSQL.AppendLine(" '' AS MAX_KESI_YMD, ")
        strSQL.AppendLine(" 0 AS KESI_KIN, ")
        strSQL.AppendLine(" 0 AS KESI_TAISYO, ")
        ' The payment amount goes to NYK_KIN while URI_KIN stays 0. The two kinds of row can be
        ' told apart by these columns and by DATA_TYPE.
        strSQL.AppendLine(" NB.KIN AS NYK_KIN, ")
        strSQL.AppendLine(" NB.BIKOU, NB.CHECK_MK,")
        strSQL.AppendLine(" TK.TOKSK_RM,")
        strSQL.AppendLine(" DN.DENKU_RM, DN.GENKAKE_FL, DN.ZEIDEN_FL, DN.URIK_FUGO, DN.MUKE_FUGO, ")
        strSQL.AppendLine(" '' AS HIN_SYU_RM, ")
        strSQL.AppendLine(" 0 AS SUNPOU_INJI_FL, ")
        strSQL.AppendLine(" '' AS SUNPOU_1_TANI, ")
        strSQL.AppendLine(" '' AS SUNPOU_2_TANI, ")
        strSQL.AppendLine(" '' AS SUNPOU_3_TANI, ")
        strSQL.AppendLine(" '' AS SUNPOU_4_TANI, ")
        strSQL.AppendLine(" 0 AS JUR_KEI_FL ")

        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D71_NYUKN_HD AS NH ")
        ' Header and lines are matched on data number and company. The customer and slip-class
        ' joins that follow are inner joins, so lines without those master rows are dropped.
        strSQL.AppendLine(" INNER JOIN D72_NYUKN_BD AS NB ON ")
        strSQL.AppendLine(" NB.DATA_NO = NH.DATA_NO AND NB.KAISYA_CD = NH.KAISYA_CD ")

        strSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
        strSQL.AppendLine(" TK.TOKSK_CD = NH.TOKSK_CD AND TK.KAISYA_CD = NH.KAISYA_CD ")

        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
        strSQL.AppendLine(" DN.DENKU_CD = NB.DENKU_CD AND DN.KAISYA_CD = NB.KAISYA_CD ")

        ' The KZ and SK masters are optional and only feed the HIN_NM1 text above.
        strSQL.AppendLine(" LEFT JOIN M24_KOZA AS KZ ON ")
        strSQL.AppendLine(" KZ.KOZA_CD = NB.KOZA_CD AND KZ.KAISYA_CD = NB.KAISYA_CD ")

        strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SK ON ")
        strSQL.AppendLine(" SK.SIRSK_CD = NB.SIRSK_CD AND SK.KAISYA_CD = NB.KAISYA_CD ")

        ' Unlike the sales query, there is no KEIJO_FL test and no payment-state filter here. The
        ' other filters are the same, with the same trailing-AND rule and the company code last.
        strSQL.AppendLine("WHERE")
        '' 取引先
        With m_Joken
            ' The same inclusive period as the sales half, tested on the payment slip date.
            strSQL.AppendLine(" (NH.DEN_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")

            If .SeqskCdFr <> "" Then
                strSQL.AppendLine(" TK.SEQSK_CD >= '" & SqlEsc(.SeqskCdFr) & "' AND")
            End If
            If .SeqskCdTo <> "" Then
                strSQL.AppendLine(" TK.SEQSK_CD <= '" & SqlEsc(.SeqskCdTo) & "' AND")
            End If
            If .TokskCdFr <> "" Then strSQL.AppendLine(" NH.TOKSK_CD >= '" & SqlEsc(.TokskCdFr) & "' AND")
            If .TokskCdTo <> "" Then strSQL.AppendLine(" NH.TOKSK_CD <= '" & SqlEsc(.TokskCdTo) & "' AND")

            If .TokTanCd <> "" Then strSQL.AppendLine(" TK.EIG_TNT_CD = '" & SqlEsc(.TokTanCd) & "' AND")
            If .TokskKbn1 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN1 = '" & SqlEsc(.TokskKbn1) & "' AND")
            If .TokskKbn2 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN2 = '" & SqlEsc(.TokskKbn2) & "' AND")
            If .TokskKbn3 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN3 = '" & SqlEsc(.TokskKbn3) & "' AND")
            If .TokskKbn4 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN4 = '" & SqlEsc(.TokskKbn4) & "' AND")
            If .TokskKbn5 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN5 = '" & SqlEsc(.TokskKbn5) & "' AND")
            If .TokJigyouCd <> "" Then strSQL.AppendLine(" TK.JIGYOU_CD = '" & SqlEsc(.TokJigyouCd) & "' AND")

            If .Jisya = JisyaSyuturyoku.Nasi Then
                strSQL.AppendLine(" TK.TOKSK_SYUBETU <> '1' AND")
            ElseIf .Jisya = JisyaSyuturyoku.Nomi Then
                strSQL.AppendLine(" TK.TOKSK_SYUBETU = '1' AND")
            End If

            ' The same choice as the sales query but without class 590: credit-only keeps
            ' GENKAKE_FL 1, and the other combinations keep 1 and 2.
            If .Taisyo = Taisyo.Uri Then
                If m_Joken.UrikakeUri AndAlso (Not m_Joken.GenkinUri) Then
                    strSQL.AppendLine(" DN.GENKAKE_FL ='1' AND")
                Else
                    '' 売上対象で、現金売上のみでは無い場合 掛売上+現金売上
                    strSQL.AppendLine(" (DN.GENKAKE_FL ='1' OR")
                    '' 相殺の場合
                    strSQL.AppendLine(" DN.GENKAKE_FL ='2') AND")
                End If
            Else
                ' Outside Taisyo.Uri, cash-only keeps GENKAKE_FL 2 and credit-only keeps 1. Both
                ' on or both off add no condition.
                If (Not m_Joken.UrikakeUri) AndAlso m_Joken.GenkinUri Then
                    '' 残高対象で現金売上のみの場合
                    strSQL.AppendLine(" DN.GENKAKE_FL ='2' AND")
                ElseIf m_Joken.UrikakeUri AndAlso (Not m_Joken.GenkinUri) Then
                    '' 掛売上のみ
                    strSQL.AppendLine(" (DN.GENKAKE_FL ='1') AND")
                End If
            End If

            '' 会社コード
            strSQL.AppendLine(" NH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        End With

        Return strSQL.ToString

    End Function
#End Region

#Region "得意先日計表（関数）"
    ''' <summary>
    ''' 得意先の情報を取得する
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function GetToksk(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Reads the customer master rows that pass the same customer filters as the reports, with
        ' no date limit, ordered by customer code. It returns 0 or -255 in the same way as
        ' GetData_T.
        Dim strSQL As New StringBuilder
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            strSQL.Length = 0

            strSQL.Length = 0
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" TK.TOKSK_CD, ")
            strSQL.AppendLine(" TK.SEQSK_CD, ")
            strSQL.AppendLine(" TK.TOKSK_NM1, TK.TOKSK_NM2, TK.TOKSK_RM, TK.TAX_PROC_FL ")
            strSQL.AppendLine("FROM")
            strSQL.AppendLine("  M32_TOKSK AS TK  ")

            strSQL.AppendLine("WHERE ")

            ' ****** WHERE条件 *****
            With m_Joken
                ' Each optional filter ends with AND, and the company-code condition closes the
                ' chain. With no filters set, the WHERE clause holds only the company code.
                If .SeqskCdFr <> "" Then strSQL.AppendLine(" TK.SEQSK_CD >= '" & SqlEsc(.SeqskCdFr) & "' AND ")
                If .SeqskCdTo <> "" Then strSQL.AppendLine(" TK.SEQSK_CD <= '" & SqlEsc(.SeqskCdTo) & "' AND ")
                If .TokskCdFr <> "" Then strSQL.AppendLine(" TK.TOKSK_CD >= '" & SqlEsc(.TokskCdFr) & "' AND ")
                If .TokskCdTo <> "" Then strSQL.AppendLine(" TK.TOKSK_CD <= '" & SqlEsc(.TokskCdTo) & "' AND ")

                If .TokTanCd <> "" Then strSQL.AppendLine(" TK.EIG_TNT_CD = '" & SqlEsc(.TokTanCd) & "' AND ")
                If .TokskKbn1 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN1 = '" & SqlEsc(.TokskKbn1) & "' AND ")
                If .TokskKbn2 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN2 = '" & SqlEsc(.TokskKbn2) & "' AND ")
                If .TokskKbn3 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN3 = '" & SqlEsc(.TokskKbn3) & "' AND ")
                If .TokskKbn4 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN4 = '" & SqlEsc(.TokskKbn4) & "' AND ")
                If .TokskKbn5 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN5 = '" & SqlEsc(.TokskKbn5) & "' AND ")
                If .TokJigyouCd <> "" Then strSQL.AppendLine(" TK.JIGYOU_CD = '" & SqlEsc(.TokJigyouCd) & "' AND ")

                If .Jisya = JisyaSyuturyoku.Nasi Then
                    strSQL.AppendLine(" TK.TOKSK_SYUBETU <> '1' AND ")
                ElseIf .Jisya = JisyaSyuturyoku.Nomi Then
                    strSQL.AppendLine(" TK.TOKSK_SYUBETU = '1' AND ")
                End If

                strSQL.AppendLine(" TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            End With

            ' ****** ORDER BY情報 *****
            strSQL.AppendLine("ORDER BY TK.TOKSK_CD ")

            '' データ取得
            If FK01.gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "得意先の取得に失敗しました"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception

            Dim trcWork As New StackTrace
            Dim frmWork As StackFrame = trcWork.GetFrame(0)

            '返却値の設定
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                     frmWork.GetMethod.ReflectedType.ToString & vbCrLf & _
                     frmWork.GetMethod.Name

        End Try

        Return intRtn
    End Function
#End Region

#Region "得意先元帳"
    ''' <summary>
    '''  得意先元帳を取得する
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    Public Function GetData_S(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Runs the same sales and payment union as GetData_T, but through the _S builders, which
        ' filter on the billing code stored on each slip and sort by that code first.
        Dim strSQL As New StringBuilder
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            strSQL.Length = 0

            ''# SQL文の作成
            strSQL.AppendLine("SELECT A.* FROM (")
            strSQL.AppendLine("(")
            strSQL.AppendLine(SubMakeSql_GetUri_S)
            strSQL.AppendLine(")")
            strSQL.AppendLine(" UNION ")
            strSQL.AppendLine("(")
            strSQL.AppendLine(SubMakeSql_GetNyk_S)
            strSQL.AppendLine(")")
            strSQL.AppendLine(") AS A ")

            strSQL.AppendLine("ORDER BY")
            ' SEQSK_CD here is the code stored on each slip, so lines of several customers billed
            ' to one code come together, with sales before payments on each day.
            strSQL.AppendLine(" A.SEQSK_CD, A.DEN_YMD, A.SORT_KEY, A.DEN_NO, A.DATA_NO, A.LINE_NO")

            '# データアダプターの取得
            If FK01.gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "売上データ、入金データの読み込みに失敗しました"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception

            Dim trcWork As New StackTrace
            Dim frmWork As StackFrame = trcWork.GetFrame(0)

            '返却値の設定
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                     frmWork.GetMethod.ReflectedType.ToString & vbCrLf & _
                     frmWork.GetMethod.Name

        End Try

        Return intRtn
    End Function
    ''' <summary>
    ''' Sales half for the report ordered by billing code. Its columns match SubMakeSql_GetNyk_S
    ''' and, unlike the _T version, omit T_TOKSK_CD and T_SEQSK_CD.
    ''' </summary>
    Public Function SubMakeSql_GetUri_S() As String

        Dim strSQL As New StringBuilder
        strSQL.Length = 0

        strSQL.AppendLine("SELECT")
        strSQL.AppendLine(" 1 AS SORT_KEY,")
        strSQL.AppendLine(" '5' AS DATA_TYPE,")

        strSQL.AppendLine(" UH.TOKSK_CD, UH.TAX_PROC_FL, ") ''# 特殊
        strSQL.AppendLine(" UH.SEQSK_CD, ")
        strSQL.AppendLine(" UH.DATA_NO, UH.DEN_NO, ")
        strSQL.AppendLine(" UH.DEN_YMD, ")
        strSQL.AppendLine(" UH.NOUNYU_NM1,")

        strSQL.AppendLine(" UB.LINE_NO, ")
        strSQL.AppendLine(" UB.DENKU_CD, ")
        strSQL.AppendLine(" UB.HIN_CD, ")
        strSQL.AppendLine(" UB.KIKAKU, ")
        strSQL.AppendLine(" UB.HIN_NM1, ")
        strSQL.AppendLine(" UB.LOT_NO, ")
        strSQL.AppendLine(" UB.CHOKUSO_FL, ")
        strSQL.AppendLine(" UB.SUNPOU_1, ")
        strSQL.AppendLine(" UB.SUNPOU_2, ")
        strSQL.AppendLine(" UB.SUNPOU_3, ")
        strSQL.AppendLine(" UB.SUNPOU_4, ")
        strSQL.AppendLine(" UB.INSU, UB.URI_NAGASA, UB.JUR, UB.SUR_TANI_NM, UB.TANKA_KBN, ")
        strSQL.AppendLine("CASE UB.HIN_CD WHEN ('ZEIKIN' ) THEN ''")
        strSQL.AppendLine("WHEN ('') THEN '' ")
        strSQL.AppendLine("ELSE 'Kg'  END AS JYU_TANI_NM,")
        strSQL.AppendLine(" UB.TANKA,")
        strSQL.AppendLine(" UB.KIN AS URI_KIN, ")
        strSQL.AppendLine(" UB.ZEIOFF AS URI_ZEIOFF, ")
        strSQL.AppendLine(" UB.ZEI AS URI_ZEI, ")
        strSQL.AppendLine(" UB.IKKATUZEI AS URI_IKKATUZEI, ")
        strSQL.AppendLine(" UB.ZEIRIT AS URI_ZEIRIT, ")
        strSQL.AppendLine(" IsNull(KZ.KAZEI_RM, '') AS URI_KAZEI_RM, ")
        strSQL.AppendLine(" IsNull(KESI.MIN_KESI_YMD, '') AS MIN_KESI_YMD, ")
        strSQL.AppendLine(" IsNull(KESI.MAX_KESI_YMD, '') AS MAX_KESI_YMD, ")
        strSQL.AppendLine(" IsNull(KESI.KESI_KIN, 0 ) AS KESI_KIN, ")
        ' Only two cases here: flag 2 takes KIN, and every other flag adds IKKATUZEI. For KIN
        ' 1000, ZEI 100, IKKATUZEI 0 and flag 0 this gives 1000, where SubMakeSql_GetUri_T gives
        ' 1100.
        strSQL.AppendLine(" CASE UH.TAX_PROC_FL " & _
                        " WHEN 2" & _
                        " THEN UB.KIN " & _
                        " ELSE (UB.KIN + UB.IKKATUZEI) END AS KESI_TAISYO, ")
        strSQL.AppendLine(" 0 AS NYK_KIN,")
        strSQL.AppendLine(" UB.BIKOU, UB.CHECK_MK,")
        strSQL.AppendLine(" TK.TOKSK_RM,")
        strSQL.AppendLine(" DN.DENKU_RM, DN.GENKAKE_FL, DN.ZEIDEN_FL, DN.URIK_FUGO, DN.MUKE_FUGO, ")
        strSQL.AppendLine(" ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM, ")

        strSQL.AppendLine(" ISNULL(M52.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL, ")
        strSQL.AppendLine(" ISNULL(M52.SUNPOU_1_TANI, '') AS SUNPOU_1_TANI, ")
        strSQL.AppendLine(" ISNULL(M52.SUNPOU_2_TANI, '') AS SUNPOU_2_TANI, ")
        strSQL.AppendLine(" ISNULL(M52.SUNPOU_3_TANI, '') AS SUNPOU_3_TANI, ")
        strSQL.AppendLine(" ISNULL(M52.SUNPOU_4_TANI, '') AS SUNPOU_4_TANI, ")
        strSQL.AppendLine(" ISNULL(M12.JUR_KEI_FL, 0) AS JUR_KEI_FL ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D11_URI_HD AS UH ")
        strSQL.AppendLine(" INNER JOIN D12_URI_BD AS UB ON ")
        strSQL.AppendLine(" UB.DATA_NO = UH.DATA_NO AND UB.KAISYA_CD = UH.KAISYA_CD ")

        strSQL.AppendLine(" LEFT JOIN (")
        strSQL.AppendLine(" SELECT KESI.DATA_NO, KESI.MEI_SEQ, ")
        strSQL.AppendLine(" MIN(NH.DEN_YMD) AS MIN_KESI_YMD, MAX(NH.DEN_YMD) AS MAX_KESI_YMD, ")
        strSQL.AppendLine(" SUM(KESI.KESI_KIN) AS KESI_KIN ")
        strSQL.AppendLine(" FROM D16_URI_KESI AS KESI ")
        strSQL.AppendLine(" INNER JOIN D71_NYUKN_HD AS NH ON ")
        strSQL.AppendLine(" NH.DATA_NO = KESI.NYUKN_DATA_NO AND NH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" WHERE KESI.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        strSQL.AppendLine(" GROUP BY KESI.DATA_NO, KESI.MEI_SEQ ")
        strSQL.AppendLine(" ) AS KESI ON ")
        strSQL.AppendLine(" KESI.DATA_NO = UB.DATA_NO AND KESI.MEI_SEQ = UB.MEI_SEQ ")

        strSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
        strSQL.AppendLine(" TK.TOKSK_CD = UH.TOKSK_CD AND TK.KAISYA_CD = UH.KAISYA_CD ")
        strSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        strSQL.AppendLine(" M52.HIN_CD = UB.HIN_CD AND M52.KAISYA_CD = " & FK01.gstrKaiCd & " ")
        strSQL.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
        strSQL.AppendLine(" M12.KEIJOU_CD = M52.KEIJOU_CD AND M12.KAISYA_CD = " & FK01.gstrKaiCd & " ")

        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
        strSQL.AppendLine(" DN.DENKU_CD = UB.DENKU_CD AND DN.KAISYA_CD = UB.KAISYA_CD ")

        strSQL.AppendLine(" LEFT OUTER JOIN M62_HIN_SYU AS HNS ON ")
        strSQL.AppendLine(" HNS.HIN_SYU_CD = UB.HIN_SYU_CD AND HNS.KAISYA_CD = UB.KAISYA_CD ")

        strSQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KZ ON ")
        strSQL.AppendLine(" KZ.KAZEI = UB.KAZEI_CD ")

        strSQL.AppendLine("WHERE")
        ' Same KEIJO_FL test and trailing-AND rule as the _T version.
        strSQL.AppendLine(" UH.KEIJO_FL = 1 AND ")
        '' 取引先
        With m_Joken
            strSQL.AppendLine(" (UH.DEN_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")
            ' The billing-code range is tested on the slip header rather than the customer master,
            ' and this query has no customer-code range.
            If .SeqskCdFr <> "" Then
                strSQL.AppendLine(" UH.SEQSK_CD >= '" & SqlEsc(m_Joken.SeqskCdFr) & "' AND")
            End If
            If .SeqskCdTo <> "" Then
                strSQL.AppendLine(" UH.SEQSK_CD <= '" & SqlEsc(m_Joken.SeqskCdTo) & "' AND")
            End If
            If .TokTanCd <> "" Then strSQL.AppendLine(" TK.EIG_TNT_CD = '" & SqlEsc(.TokTanCd) & "' AND")
            If .TokskKbn1 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN1 = '" & SqlEsc(.TokskKbn1) & "' AND")
            If .TokskKbn2 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN2 = '" & SqlEsc(.TokskKbn2) & "' AND")
            If .TokskKbn3 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN3 = '" & SqlEsc(.TokskKbn3) & "' AND")
            If .TokskKbn4 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN4 = '" & SqlEsc(.TokskKbn4) & "' AND")
            If .TokskKbn5 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN5 = '" & SqlEsc(.TokskKbn5) & "' AND")
            If .TokJigyouCd <> "" Then strSQL.AppendLine(" TK.JIGYOU_CD = '" & SqlEsc(.TokJigyouCd) & "' AND")

            '# 入金テーブルは入金敷料を算出して、該当データのみ表示する
            If Not (.NykMi And .NykItibu And .NykAll) Then
                ' The payment-state filter is built exactly as in SubMakeSql_GetUri_T: skipped
                ' when all three states are on, and empty and skipped when none is on.
                Dim strNyuFlgSQL As New StringBuilder
                If .NykMi Then
                    strNyuFlgSQL.Append(" (")

                    strNyuFlgSQL.Append(" (")
                    strNyuFlgSQL.Append("(UB.DENKU_CD = '991' AND " & _
                                                " UB.IKKATUZEI <> 0) OR ")
                    strNyuFlgSQL.Append("(UB.DENKU_CD = '961' AND " & _
                                                " UB.IKKATUZEI <> 0) OR ")
                    strNyuFlgSQL.Append("(UB.DENKU_CD <> '991' AND " & _
                                                " UB.DENKU_CD <> '961' AND " & _
                                                " UB.KIN <> 0) ")
                    strNyuFlgSQL.Append(" ) AND ")

                    strNyuFlgSQL.Append(" KESI.KESI_KIN Is Null ")


                    strNyuFlgSQL.Append(" )")
                End If

                If .NykItibu Then
                    '# 前が入っていた場合、OR でつなげる
                    If strNyuFlgSQL.Length <> 0 Then strNyuFlgSQL.Append(" OR ")

                    strNyuFlgSQL.Append(" (")
                    strNyuFlgSQL.Append("(UB.DENKU_CD = '991' AND " & _
                                                " UB.IKKATUZEI <> KESI.KESI_KIN) OR ")
                    strNyuFlgSQL.Append("(UB.DENKU_CD = '961' AND " & _
                                                " UB.IKKATUZEI <> KESI.KESI_KIN) OR ")
                    strNyuFlgSQL.Append("(UB.DENKU_CD <> '991' AND " & _
                                                " UB.DENKU_CD <> '961' AND " & _
                                                " UB.KIN <> KESI.KESI_KIN) ")
                    strNyuFlgSQL.Append(" )")
                End If

                If .NykAll Then
                    '# 前が入っていた場合、OR でつなげる
                    If strNyuFlgSQL.Length <> 0 Then strNyuFlgSQL.Append(" OR ")
                    strNyuFlgSQL.Append(" (")
                    strNyuFlgSQL.Append("(UB.DENKU_CD = '991' AND " & _
                                               " UB.IKKATUZEI = KESI.KESI_KIN) OR ")
                    strNyuFlgSQL.Append("(UB.DENKU_CD = '961' AND " & _
                                                " UB.IKKATUZEI = KESI.KESI_KIN) OR ")
                    '2017/04：場合分け2017
                    strNyuFlgSQL.Append("((UB.DENKU_CD <> '991' AND  " & _
                                            " UB.DENKU_CD <> '961') AND " & _
                                            " (UB.KIN = 0 or UB.KIN = KESI.KESI_KIN) ) ")
                    strNyuFlgSQL.Append(" )")
                End If

                If strNyuFlgSQL.Length <> 0 Then
                    strSQL.AppendLine("(" & strNyuFlgSQL.ToString & ") AND ")
                End If
            End If


            If .Jisya = JisyaSyuturyoku.Nasi Then
                strSQL.AppendLine(" TK.TOKSK_SYUBETU <> '1' AND")
            ElseIf .Jisya = JisyaSyuturyoku.Nomi Then
                strSQL.AppendLine(" TK.TOKSK_SYUBETU = '1' AND")
            End If

            ' Same cash/credit choice as the _T sales query.
            If .Taisyo = Taisyo.Uri Then
                If m_Joken.UrikakeUri AndAlso (Not m_Joken.GenkinUri) Then
                    strSQL.AppendLine("  (DN.DENKU_CD ='590' OR")
                    strSQL.AppendLine(" DN.GENKAKE_FL ='1') AND")
                Else
                    '' 売上対象で、現金売上のみでは無い場合 掛売上+現金売上
                    strSQL.AppendLine(" (DN.GENKAKE_FL ='1' OR")
                    strSQL.AppendLine("  DN.DENKU_CD ='590' OR")
                    '' 相殺の場合
                    strSQL.AppendLine(" DN.GENKAKE_FL ='2') AND")

                End If
            Else
                If (Not m_Joken.UrikakeUri) AndAlso m_Joken.GenkinUri Then
                    '' 残高対象で現金売上のみの場合
                    strSQL.AppendLine(" ( DN.DENKU_CD ='590' OR")
                    strSQL.AppendLine(" DN.GENKAKE_FL ='2') AND")
                ElseIf m_Joken.UrikakeUri AndAlso (Not m_Joken.GenkinUri) Then
                    '' 掛売上のみ
                    strSQL.AppendLine(" (DN.GENKAKE_FL ='1' OR")
                    strSQL.AppendLine("  DN.DENKU_CD ='590') AND")
                End If
            End If

            '' 会社コード
            strSQL.AppendLine(" UH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        End With

        Return strSQL.ToString

    End Function
    ''' <summary>
    ''' Payment half for the report ordered by billing code. Its column list matches
    ''' SubMakeSql_GetUri_S position for position.
    ''' </summary>
    Public Function SubMakeSql_GetNyk_S() As String

        Dim strSQL As New StringBuilder
        strSQL.Length = 0
        strSQL.AppendLine("SELECT")
        strSQL.AppendLine(" 2 AS SORT_KEY,")
        strSQL.AppendLine(" '6' AS DATA_TYPE,")
        strSQL.AppendLine(" NH.TOKSK_CD, 9 AS TAX_PROC_FL, ") ''# 本来は出荷の消費税処理方法を取得する
        strSQL.AppendLine(" NH.SEQSK_CD, ")
        strSQL.AppendLine(" NH.DATA_NO, NH.DEN_NO, ")
        strSQL.AppendLine(" NH.DEN_YMD, ")
        strSQL.AppendLine(" '' AS NOUNYU_NM1,")
        strSQL.AppendLine(" NB.LINE_NO, ")
        strSQL.AppendLine(" NB.DENKU_CD, ")
        strSQL.AppendLine(" NB.TEG_NO AS HIN_CD, ")
        strSQL.AppendLine(" NB.TEG_YMD AS KIKAKU, ")
        strSQL.AppendLine(" (CASE NB.DENKU_CD WHEN '618' THEN IsNull(SK.SIRSK_RM, '') ")
        strSQL.AppendLine(" ELSE (IsNull(KZ.KOZA_NM,'') + ' ' + (CASE IsNull(KZ.KOZA_SYU,255) WHEN 1 THEN '普通' WHEN 2 THEN '当座' ELSE '' END)) ")
        strSQL.AppendLine("END) AS HIN_NM1, ")
        strSQL.AppendLine(" '' AS LOT_NO, ")
        strSQL.AppendLine(" 0 AS CHOKUSO_FL, ")
        strSQL.AppendLine(" 0 AS SUNPOU_1, ")
        strSQL.AppendLine(" 0 AS SUNPOU_2, ")
        strSQL.AppendLine(" 0 AS SUNPOU_3, ")
        strSQL.AppendLine(" 0 AS SUNPOU_4, ")
        strSQL.AppendLine(" 0 AS INSU, 0 AS URI_NAGASA, 0 AS JUR, '' AS SUR_TANI_NM,'' AS TANKA_KBN, ")
        strSQL.AppendLine(" '' AS JYU_TANI_NM,")
        strSQL.AppendLine(" 0 AS TANKA,")
        strSQL.AppendLine(" 0 AS URI_KIN, ")
        strSQL.AppendLine(" 0 AS URI_ZEIOFF, ")
        strSQL.AppendLine(" 0 AS URI_ZEI, ")
        strSQL.AppendLine(" 0 AS URI_IKKATUZEI, ")
        strSQL.AppendLine(" 0 AS URI_ZEIRIT, ")
        strSQL.AppendLine(" '' AS URI_KAZEI_RM, ")
        strSQL.AppendLine(" '' AS MIN_KESI_YMD, ")
        strSQL.AppendLine(" '' AS MAX_KESI_YMD, ")
        strSQL.AppendLine(" 0 AS KESI_KIN, ")
        strSQL.AppendLine(" 0 AS KESI_TAISYO, ")
        strSQL.AppendLine(" NB.KIN AS NYK_KIN, ")
        strSQL.AppendLine(" NB.BIKOU, NB.CHECK_MK,")
        strSQL.AppendLine(" TK.TOKSK_RM,")
        strSQL.AppendLine(" DN.DENKU_RM, DN.GENKAKE_FL, DN.ZEIDEN_FL, DN.URIK_FUGO, DN.MUKE_FUGO, ")
        strSQL.AppendLine(" '' AS HIN_SYU_RM, ")
        strSQL.AppendLine(" 0 AS SUNPOU_INJI_FL, ")
        strSQL.AppendLine(" '' AS SUNPOU_1_TANI, ")
        strSQL.AppendLine(" '' AS SUNPOU_2_TANI, ")
        strSQL.AppendLine(" '' AS SUNPOU_3_TANI, ")
        strSQL.AppendLine(" '' AS SUNPOU_4_TANI, ")
        strSQL.AppendLine(" 0 AS JUR_KEI_FL ")

        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D71_NYUKN_HD AS NH ")
        strSQL.AppendLine(" INNER JOIN D72_NYUKN_BD AS NB ON ")
        strSQL.AppendLine(" NB.DATA_NO = NH.DATA_NO AND NB.KAISYA_CD = NH.KAISYA_CD ")

        strSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
        strSQL.AppendLine(" TK.TOKSK_CD = NH.TOKSK_CD AND TK.KAISYA_CD = NH.KAISYA_CD ")

        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
        strSQL.AppendLine(" DN.DENKU_CD = NB.DENKU_CD AND DN.KAISYA_CD = NB.KAISYA_CD ")

        strSQL.AppendLine(" LEFT JOIN M24_KOZA AS KZ ON ")
        strSQL.AppendLine(" KZ.KOZA_CD = NB.KOZA_CD AND KZ.KAISYA_CD = NB.KAISYA_CD ")

        strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS SK ON ")
        strSQL.AppendLine(" SK.SIRSK_CD = NB.SIRSK_CD AND SK.KAISYA_CD = NB.KAISYA_CD ")

        strSQL.AppendLine("WHERE")
        '' 取引先
        With m_Joken
            strSQL.AppendLine(" (NH.DEN_YMD BETWEEN '" & SqlEsc(m_Joken.KikanFr) & "' AND '" & SqlEsc(m_Joken.KikanTo) & "') AND")

            If .SeqskCdFr <> "" Then
                ' The billing-code bounds are tested on the payment header, matching the sales
                ' half of this report.
                strSQL.AppendLine(" NH.SEQSK_CD >= '" & SqlEsc(.SeqskCdFr) & "' AND")
            End If
            If .SeqskCdTo <> "" Then
                strSQL.AppendLine(" NH.SEQSK_CD <= '" & SqlEsc(.SeqskCdTo) & "' AND")
            End If
            If .TokTanCd <> "" Then strSQL.AppendLine(" TK.EIG_TNT_CD = '" & SqlEsc(.TokTanCd) & "' AND")
            If .TokskKbn1 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN1 = '" & SqlEsc(.TokskKbn1) & "' AND")
            If .TokskKbn2 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN2 = '" & SqlEsc(.TokskKbn2) & "' AND")
            If .TokskKbn3 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN3 = '" & SqlEsc(.TokskKbn3) & "' AND")
            If .TokskKbn4 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN4 = '" & SqlEsc(.TokskKbn4) & "' AND")
            If .TokskKbn5 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN5 = '" & SqlEsc(.TokskKbn5) & "' AND")
            If .TokJigyouCd <> "" Then strSQL.AppendLine(" TK.JIGYOU_CD = '" & SqlEsc(.TokJigyouCd) & "' AND")

            If .Jisya = JisyaSyuturyoku.Nasi Then
                strSQL.AppendLine(" TK.TOKSK_SYUBETU <> '1' AND")
            ElseIf .Jisya = JisyaSyuturyoku.Nomi Then
                strSQL.AppendLine(" TK.TOKSK_SYUBETU = '1' AND")
            End If

            ' Same cash/credit choice as SubMakeSql_GetNyk_T, with no class 590 term.
            If .Taisyo = Taisyo.Uri Then
                If m_Joken.UrikakeUri AndAlso (Not m_Joken.GenkinUri) Then
                    strSQL.AppendLine(" DN.GENKAKE_FL ='1' AND")
                Else
                    '' 売上対象で、現金売上のみでは無い場合 掛売上+現金売上
                    strSQL.AppendLine(" (DN.GENKAKE_FL ='1' OR")
                    '' 相殺の場合
                    strSQL.AppendLine(" DN.GENKAKE_FL ='2') AND")
                End If
            Else
                If (Not m_Joken.UrikakeUri) AndAlso m_Joken.GenkinUri Then
                    '' 残高対象で現金売上のみの場合
                    strSQL.AppendLine(" DN.GENKAKE_FL ='2' AND")
                ElseIf m_Joken.UrikakeUri AndAlso (Not m_Joken.GenkinUri) Then
                    '' 掛売上のみ
                    strSQL.AppendLine(" (DN.GENKAKE_FL ='1') AND")
                End If
            End If

            '' 会社コード
            strSQL.AppendLine(" NH.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        End With

        Return strSQL.ToString

    End Function
    ''' <summary>
    ''' Reads one row per M63_SEQSK_ZAN record, joined to the customer master row whose customer
    ''' code equals that billing code. It derives the balance before the period and at its end, and
    ''' returns 0 or -255 like the other Get functions.
    ''' </summary>
    Public Function GetZandaka_S(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim strSQL As New StringBuilder
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""
            strSQL.Length = 0

            strSQL.Length = 0
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" TK.TOKSK_CD, ")
            strSQL.AppendLine(" ZN.SEQSK_CD, ")
            ' Both the balance record's SEQSK_CD and the customer master's own SEQSK_CD are
            ' returned.
            strSQL.AppendLine(" TK.SEQSK_CD AS T_SEQSK_CD, ")
            strSQL.AppendLine(" TK.TOKSK_NM1, TK.TOKSK_NM2, TK.TOKSK_RM, TK.TAX_PROC_FL, ")

            ' Both Taisyo values append the same columns. START_ZAN adds ST_URZN_KIN to the sales
            ' and payment totals dated after ST_URZN_YMD and before KikanFr; END_ZAN does the same
            ' through KikanTo. For ST_URZN_KIN 10000, sales 3000 and no payment row, START_ZAN is
            ' 13000.
            If m_Joken.Taisyo = Taisyo.All Then
                strSQL.AppendLine(" ZN.ST_URZN_KIN, ")
                strSQL.AppendLine(" (ZN.ST_URZN_KIN + IsNull(B_Uri.KIN, 0) + IsNull(B_Nyk.KIN, 0)) AS START_ZAN, ")
                strSQL.AppendLine(" (ZN.ST_URZN_KIN + IsNull(C_Uri.KIN, 0) + IsNull(C_Nyk.KIN, 0)) AS END_ZAN ")
            ElseIf m_Joken.Taisyo = Taisyo.Uri Then
                strSQL.AppendLine(" ZN.ST_URZN_KIN, ")
                strSQL.AppendLine(" (ZN.ST_URZN_KIN + IsNull(B_Uri.KIN, 0) + IsNull(B_Nyk.KIN, 0)) AS START_ZAN, ")
                strSQL.AppendLine(" (ZN.ST_URZN_KIN + IsNull(C_Uri.KIN, 0) + IsNull(C_Nyk.KIN, 0)) AS END_ZAN ")
            End If

            strSQL.AppendLine("FROM")
            strSQL.AppendLine(" M63_SEQSK_ZAN AS ZN ")
            ' The billing code is matched to the customer code, so a balance record with no
            ' matching customer row for the company is left out.
            strSQL.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
            strSQL.AppendLine(" TK.TOKSK_CD = ZN.SEQSK_CD AND ")
            '' 取引先
            With m_Joken
                ' The customer filters sit in the ON clause of this inner join, where they remove
                ' rows just as a WHERE condition would. The company-code condition must stay last
                ' because it closes the ON clause before the LEFT JOINs.
                If .SeqskCdFr <> "" Then strSQL.AppendLine(" ZN.SEQSK_CD >= '" & SqlEsc(.SeqskCdFr) & "' AND ")
                If .SeqskCdTo <> "" Then strSQL.AppendLine(" ZN.SEQSK_CD <= '" & SqlEsc(.SeqskCdTo) & "' AND ")

                If .TokTanCd <> "" Then strSQL.AppendLine(" TK.EIG_TNT_CD = '" & SqlEsc(.TokTanCd) & "' AND ")
                If .TokskKbn1 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN1 = '" & SqlEsc(.TokskKbn1) & "' AND ")
                If .TokskKbn2 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN2 = '" & SqlEsc(.TokskKbn2) & "' AND ")
                If .TokskKbn3 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN3 = '" & SqlEsc(.TokskKbn3) & "' AND ")
                If .TokskKbn4 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN4 = '" & SqlEsc(.TokskKbn4) & "' AND ")
                If .TokskKbn5 <> "" Then strSQL.AppendLine(" TK.TOKSK_KBN5 = '" & SqlEsc(.TokskKbn5) & "' AND ")
                If .TokJigyouCd <> "" Then strSQL.AppendLine(" TK.JIGYOU_CD = '" & SqlEsc(.TokJigyouCd) & "' AND ")

                If .Jisya = JisyaSyuturyoku.Nasi Then
                    strSQL.AppendLine(" TK.TOKSK_SYUBETU <> '1' AND ")
                ElseIf .Jisya = JisyaSyuturyoku.Nomi Then
                    strSQL.AppendLine(" TK.TOKSK_SYUBETU = '1' AND ")
                End If

                strSQL.AppendLine(" TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            End With

            ' Each total is a per-billing-code aggregate joined on SEQSK_CD. A code with no rows
            ' in a window gets NULL, which IsNull above turns into 0. Both branches build the same
            ' four joins.
            If m_Joken.Taisyo = Taisyo.All Then
                strSQL.AppendLine(" LEFT JOIN (" & SubMakeSql_RuiUri_S("From") & ") AS B_Uri ON B_Uri.SEQSK_CD = ZN.SEQSK_CD ")
                strSQL.AppendLine(" LEFT JOIN (" & SubMakeSql_RuiNyk_S("From") & ") AS B_Nyk ON B_Nyk.SEQSK_CD = ZN.SEQSK_CD ")

                strSQL.AppendLine(" LEFT JOIN (" & SubMakeSql_RuiUri_S("To") & ") AS C_Uri ON C_Uri.SEQSK_CD = ZN.SEQSK_CD ")
                strSQL.AppendLine(" LEFT JOIN (" & SubMakeSql_RuiNyk_S("To") & ") AS C_Nyk ON C_Nyk.SEQSK_CD = ZN.SEQSK_CD ")
            Else
                strSQL.AppendLine(" LEFT JOIN (" & SubMakeSql_RuiUri_S("From") & ") AS B_Uri ON B_Uri.SEQSK_CD = ZN.SEQSK_CD ")
                strSQL.AppendLine(" LEFT JOIN (" & SubMakeSql_RuiNyk_S("From") & ") AS B_Nyk ON B_Nyk.SEQSK_CD = ZN.SEQSK_CD ")

                strSQL.AppendLine(" LEFT JOIN (" & SubMakeSql_RuiUri_S("To") & ") AS C_Uri ON C_Uri.SEQSK_CD = ZN.SEQSK_CD ")
                strSQL.AppendLine(" LEFT JOIN (" & SubMakeSql_RuiNyk_S("To") & ") AS C_Nyk ON C_Nyk.SEQSK_CD = ZN.SEQSK_CD ")
            End If


            ' The WHERE clause only adds the balance record's company; all other filtering happens
            ' in the join above.
            strSQL.AppendLine("WHERE ")

            ' ****** WHERE条件 *****
            strSQL.AppendLine(" ZN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

            ' ****** ORDER BY情報 *****
            strSQL.AppendLine("ORDER BY ZN.SEQSK_CD ")

            '' データ取得
            If FK01.gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "残高金額の取得に失敗しました"
                Exit Try
            End If

            intRtn = 0

        Catch ex As Exception

            Dim trcWork As New StackTrace
            Dim frmWork As StackFrame = trcWork.GetFrame(0)

            '返却値の設定
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                     frmWork.GetMethod.ReflectedType.ToString & vbCrLf & _
                     frmWork.GetMethod.Name

        End Try

        Return intRtn
    End Function
    ''' <summary>
    ''' Returns a grouped query giving, per billing code, the total of matching sales rows dated
    ''' after that code's ST_URZN_YMD. A PI_Kikan of "From" stops before KikanFr; any other value
    ''' runs through KikanTo.
    ''' </summary>
    Public Function SubMakeSql_RuiUri_S(ByVal PI_Kikan As String) As String

        Dim strSQL As New StringBuilder
        strSQL.Length = 0

        ' The outer SELECT sums the inner rows into one row per SEQSK_CD, which is the key
        ' GetZandaka_S joins on.
        strSQL.AppendLine(" SELECT SEQSK_CD, SUM(KIN) AS KIN FROM (")

        strSQL.AppendLine(" SELECT ")
        strSQL.AppendLine(" TUR.SEQSK_CD, ")
        ' With the Gyou tax method, the amount is ZEIOFF plus ZEI; otherwise it is ZEIOFF plus
        ' IKKATUZEI. For ZEIOFF 1000, ZEI 100 and IKKATUZEI 0, Gyou gives 1100 and the other
        ' setting gives 1000.
        If m_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
            strSQL.AppendLine("TUR.ZEIOFF + TUR.ZEI AS KIN ")
        Else
            strSQL.AppendLine("TUR.ZEIOFF + TUR.IKKATUZEI AS KIN ")
        End If

        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" M63_SEQSK_ZAN AS ZAN ")
        strSQL.AppendLine(" INNER JOIN R11_URINYUKN AS TUR ON ")
        ' A row counts when DEN_BNR_CD is '5' or DENKU_CD is 961 or 991. RTRIM lets a code padded
        ' with trailing spaces still match.
        strSQL.AppendLine(" (TUR.DEN_BNR_CD = '5' OR RTRIM(TUR.DENKU_CD) = '961' OR RTRIM(TUR.DENKU_CD) = '991' ) AND ")

        ' The test is case sensitive: only the exact text "From" selects the before-period window,
        ' and anything else selects the through-period window.
        If PI_Kikan = "From" Then
            ' Both windows start strictly after ST_URZN_YMD, so a slip dated on that day is never
            ' added. The From window stops strictly before KikanFr, so a slip on the first day of
            ' the period counts only in the To window.
            strSQL.AppendLine("TUR.DEN_YMD > ZAN.ST_URZN_YMD AND ")
            strSQL.AppendLine("TUR.DEN_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
            strSQL.AppendLine("TUR.SEQSK_CD = ZAN.SEQSK_CD AND ")
        Else
            strSQL.AppendLine("TUR.DEN_YMD > ZAN.ST_URZN_YMD AND ")
            strSQL.AppendLine("TUR.DEN_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")
            strSQL.AppendLine("TUR.SEQSK_CD = ZAN.SEQSK_CD AND ")
        End If
        ' Only rows with KEIJO_FL = 1 for this company are counted. This condition closes the ON
        ' clause before the next join.
        strSQL.AppendLine(" TUR.KEIJO_FL = 1 AND ")
        strSQL.AppendLine(" TUR.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")


        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
        ' A row counts only if its slip class has a nonzero URIK_FUGO and GENKAKE_FL 1, so rows of
        ' classes with other GENKAKE_FL values do not change the totals.
        strSQL.AppendLine(" DN.URIK_FUGO <> 0 AND ")
        strSQL.AppendLine(" DN.GENKAKE_FL =1 AND ")
        strSQL.AppendLine(" DN.DENKU_CD = TUR.DENKU_CD AND DN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        ' ****** WHERE条件 *****
        strSQL.AppendLine(" WHERE ")
        ' The company test on the balance table is in the inner WHERE, so it applies before the
        ' rows are grouped.
        strSQL.AppendLine(" ZAN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        strSQL.AppendLine(") AS RUI ")

        strSQL.AppendLine("GROUP BY SEQSK_CD ")

        Return strSQL.ToString

    End Function
    ''' <summary>
    ''' Payment counterpart of SubMakeSql_RuiUri_S, with the same windows, joins and grouping,
    ''' reading rows whose DEN_BNR_CD is '6'.
    ''' </summary>
    Public Function SubMakeSql_RuiNyk_S(ByVal PI_Kikan As String) As String

        Dim strSQL As New StringBuilder
        strSQL.Length = 0

        strSQL.AppendLine(" SELECT SEQSK_CD, SUM(KIN) AS KIN FROM (")

        strSQL.AppendLine(" SELECT ")
        strSQL.AppendLine(" TUR.SEQSK_CD, ")
        ' Payments always use ZEIOFF plus ZEI, whatever tax method m_Joken holds.
        strSQL.AppendLine("TUR.ZEIOFF + TUR.ZEI AS KIN ")

        strSQL.AppendLine("FROM")
        strSQL.AppendLine(" M63_SEQSK_ZAN AS ZAN ")
        strSQL.AppendLine(" INNER JOIN R11_URINYUKN AS TUR ON ")
        ' Only DEN_BNR_CD '6' is read; classes 961 and 991 are not added here.
        strSQL.AppendLine(" (TUR.DEN_BNR_CD = '6') AND ")

        If PI_Kikan = "From" Then
            strSQL.AppendLine("TUR.DEN_YMD > ZAN.ST_URZN_YMD AND ")
            strSQL.AppendLine("TUR.DEN_YMD < '" & SqlEsc(m_Joken.KikanFr) & "' AND ")
            strSQL.AppendLine("TUR.SEQSK_CD = ZAN.SEQSK_CD AND ")
        Else
            strSQL.AppendLine("TUR.DEN_YMD > ZAN.ST_URZN_YMD AND ")
            strSQL.AppendLine("TUR.DEN_YMD <= '" & SqlEsc(m_Joken.KikanTo) & "' AND ")
            strSQL.AppendLine("TUR.SEQSK_CD = ZAN.SEQSK_CD AND ")
        End If
        strSQL.AppendLine(" TUR.KEIJO_FL = 1 AND ")
        strSQL.AppendLine(" TUR.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        ' The payment row's slip class must also have GENKAKE_FL 1 and a nonzero URIK_FUGO for the
        ' row to count.
        strSQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
        strSQL.AppendLine(" DN.URIK_FUGO <> 0 AND ")
        strSQL.AppendLine(" DN.GENKAKE_FL =1 AND ")
        strSQL.AppendLine(" DN.DENKU_CD = TUR.DENKU_CD AND DN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        ' ****** WHERE条件 *****
        strSQL.AppendLine(" WHERE ")
        strSQL.AppendLine(" ZAN.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")

        strSQL.AppendLine(") AS RUI ")

        strSQL.AppendLine("GROUP BY SEQSK_CD ")

        Return strSQL.ToString

    End Function

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープする
    ''' </summary>
    Private Function SqlEsc(ByVal PI_Value As String) As String
        ' Each single quote is doubled so the value stays inside the quoted literal it is placed
        ' in: ab'c becomes ab''c.
        Return Replace(PI_Value, "'", "''")
    End Function
#End Region

#Region "抽出条件"
    ''' <summary>
    ''' Holds every filter and output option for these reports. The query builders read it through
    ''' m_Joken, and Initialize sets the defaults.
    ''' </summary>
    Public Structure Joken
        Dim KikanFr As String  '日報対象期間（自）
        Dim KikanTo As String  '日報対象期間（至）
        Dim TokskCdFr As String    '得意先ＣＤ（自）
        Dim TokskCdTo As String    '得意先ＣＤ（至）
        Dim SeqskCdFr As String    '請求先ＣＤ（自）
        Dim SeqskCdTo As String    '請求先ＣＤ（至）
        Dim chkToksk_Out As Boolean '得意先ＣＤ出力
        Dim Taisyo As Taisyo    '対象　0=売上のみ、 1=売上＋入金
        ''' <summary>
        ''' The three payment-state flags are combined with OR. All on, or all off, means no
        ''' payment-state filter.
        ''' </summary>
        Dim NykMi As Boolean    '入金 未消込の入金
        Dim NykItibu As Boolean    '入金 一部消込の入金
        Dim NykAll As Boolean    '入金 全消込の入金
        Dim TokTanCd As String     '得意先担当者ＣＤ
        Dim TokskKbn1 As String    '得意先区分１
        Dim TokskKbn2 As String    '得意先区分２
        Dim TokskKbn3 As String    '得意先区分３
        Dim TokskKbn4 As String    '得意先区分４
        Dim TokskKbn5 As String    '得意先区分５
        Dim TokJigyouCd As String  '得意先事業所CD
        ''' <summary>
        ''' Chooses between ZEI and IKKATUZEI in the sales totals built by SubMakeSql_RuiUri_S.
        ''' </summary>
        Dim ZeiSyutuHou As FKDef.genmZeiSansyutu    '消費税出力方法 0=明細ごと、 1=一括計算 
        Dim Jogai_Hassei0 As Boolean    ' 当日発生のない残高　除外
        Dim Jogai_StartZan0 As Boolean  ' 開始残高という単語はやめた、前月繰越残高なしも除外
        Dim Jogai_EndZan0 As Boolean    ' 残なしも除外
        Dim Jogai_All0 As Boolean
        Dim DenKei As DenpyoKei ' 伝票形式 0=両方、 1=明細のみ、 2=伝票のみ
        Dim Bikou_Up As Bikou_Up_Hyo  ' 備考欄に表示 0=納入先 1=取引先
        ''' <summary>
        ''' GenkinUri and UrikakeUri are read together. Under Taisyo.Uri only credit-only narrows
        ''' the slip classes; under other Taisyo values both cash-only and credit-only narrow them.
        ''' </summary>
        Dim GenkinUri As Boolean    ' 現金売上を含める
        Dim UrikakeUri As Boolean   ' 掛売上を含める
        Dim Jisya As JisyaSyuturyoku ' 自社を印字

        ''' <summary>
        ''' These defaults add no reconciliation or cash/credit filter. Jisya Ari adds no
        ''' TOKSK_SYUBETU condition.
        ''' </summary>
        Sub Initialize()

            '抽出条件変数の初期化
            KikanFr = "" '日報対象期間（自）
            ' With the empty defaults the period condition becomes BETWEEN '' AND '', so KikanFr
            ' and KikanTo must be set before any query is built.
            KikanTo = "" '日報対象期間（至）
            TokskCdFr = "" '得意先ＣＤ（自）
            TokskCdTo = "" '得意先ＣＤ（至）
            SeqskCdFr = "" '請求先ＣＤ（自）
            SeqskCdTo = "" '請求先ＣＤ（至）
            chkToksk_Out = False '得意先ＣＤ出力
            Taisyo = Taisyo.All '対象　0=売上のみ、 1=売上＋入金
            NykMi = True '入金 未消込の入金
            NykItibu = True '入金 一部消込の入金
            NykAll = True '入金 全消込の入金
            TokTanCd = "" '得意先担当者ＣＤ
            TokskKbn1 = "" '得意先区分１
            TokskKbn2 = "" '得意先区分２
            TokskKbn3 = "" '得意先区分３
            TokskKbn4 = "" '得意先区分４
            TokskKbn5 = "" '得意先区分５
            ' The office filter starts as gstrInpJigyou only when the global setting equals
            ' LoginJigyou. Otherwise it is empty and adds no condition.
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                TokJigyouCd = gstrInpJigyou '得意先事業所CD
            Else
                TokJigyouCd = "" '得意先事業所CD
            End If
            ' The tax method starts from the global setting gunyZEI_SANSYUTU.
            ZeiSyutuHou = gunyZEI_SANSYUTU  '消費税出力方法 0=明細ごと、 1=一括計算 
            Jogai_Hassei0 = True
            Jogai_StartZan0 = False     ' 前月繰越残高なしも除外
            Jogai_EndZan0 = False   ' 残なしも除外
            Jogai_All0 = True
            DenKei = DenpyoKei.Both  ' 伝票形式 0=両方、 1=明細のみ、 2=伝票のみ
            Bikou_Up = Bikou_Up_Hyo.Nounyusaki          ' 備考欄に表示 0=納入先 1=取引先
            GenkinUri = True        ' 現金売上を含める
            UrikakeUri = True       ' 掛売上を含める
            Jisya = JisyaSyuturyoku.Ari    '' 自社を印字

        End Sub

    End Structure
    Public Enum DenpyoKei
        Both = 0
        Meisai = 1
        Denpyo = 2
    End Enum
    Public Enum Bikou_Up_Hyo
        Nounyusaki = 0
        Toksk = 1
    End Enum
    ''' <summary>
    ''' Read by every builder: Ari adds no condition, Nasi excludes TOKSK_SYUBETU '1', and Nomi
    ''' keeps only '1'.
    ''' </summary>
    Public Enum JisyaSyuturyoku
        Ari = 0
        Nasi = 1
        Nomi = 2
    End Enum
    ''' <summary>
    ''' Uri selects the first cash/credit branch in each builder; any other value, such as All,
    ''' selects the second branch.
    ''' </summary>
    Public Enum Taisyo
        Uri = 0
        All = 1
    End Enum
#End Region


End Module
