' Builds and runs the SQL for a purchase and payment listing. All queries are limited to the
' company in gstrKaiCd and filtered by the criteria already stored in m_Joken. GetData_T and
' GetData_S each wrap a purchase query and a payment query in one UNION, so each pair of builders
' must emit the same columns in the same order. The _T pair sorts by SIRSK_CD and the _S pair
' sorts by SIHSK_CD. GetSirsk lists the matching M42_SIRSK rows. GetZandaka_S works out a start
' and end balance per SIHSK_CD from a stored base amount plus subtotals built by
' SubMakeSql_RuiSir_S and SubMakeSql_RuiSha_S.
Imports System.Text

Partial Module MDL_LS31_001

    Public m_JokenSql As New StringBuilder

    ''' <summary>
    ''' ＳＱＬ文字列用に単一引用符をエスケープする
    ''' </summary>
    Private Function SqlStr(ByVal PI_Value As String) As String
        ' Doubles each single quote so the value can sit between quotes in the SQL text, e.g. AB'C
        ' becomes AB''C. Callers still add the surrounding quotes themselves.
        Return Replace(PI_Value, "'", "''")
    End Function

    ''' <summary>
    ''' 計上日の取得_A(伝票単位)
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetData_T(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim L_Sql As New StringBuilder
        ' Starts at -255 and becomes 0 only after the adapter call succeeds. An early exit or a
        ' caught exception therefore leaves -255, with PO_ErrMsg set for the caller.
        GetData_T = -255
        Try
            PO_ErrMsg = ""
            L_Sql.Length = 0
            ' Both sub-selects sit in parentheses inside derived table A, so one ORDER BY can sort
            ' the combined rows. UNION also drops rows that are identical in every column.
            L_Sql.AppendLine("SELECT A.* FROM (")
            L_Sql.AppendLine("(")
            ' The purchase query tags its rows SORT_KEY 1 and the payment query tags its rows
            ' SORT_KEY 2. Both must keep identical column counts and order, or the UNION fails.
            L_Sql.AppendLine(SubMakeSql_GetSir_T())
            L_Sql.AppendLine(")")
            L_Sql.AppendLine(" UNION ")
            L_Sql.AppendLine("(")
            L_Sql.AppendLine(SubMakeSql_GetSha_T())
            L_Sql.AppendLine(")")
            L_Sql.AppendLine(") AS A ")
            L_Sql.AppendLine("ORDER BY")
            ' SORT_KEY comes after SIRSK_CD and DEN_YMD, so purchase rows come before payment rows
            ' of the same SIRSK_CD on the same date. DEN_NO, DATA_NO and LINE_NO then fix the
            ' order within a slip.
            L_Sql.AppendLine(" A.SIRSK_CD, A.DEN_YMD, A.SORT_KEY, A.DEN_NO, A.DATA_NO, A.LINE_NO")
            ' A negative return from ExecuteAdapter is treated as failure. On success the combined
            ' rows are in PO_ds.
            If gcnnMain.ExecuteAdapter(L_Sql.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "仕入データ、支払データの読み込みに失敗しました"
                Exit Function
            End If
            GetData_T = 0
        Catch exp As Exception
            ' A StackTrace taken here has this function as frame 0, so the message ends with this
            ' module's type name and the function's name.
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 仕入伝票を取得するＳＱＬを作る（伝票単位_Sort_Key:１）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SubMakeSql_GetSir_T() As String

        ' Builds the purchase half of GetData_T: one row per D32_SIR_BD line joined to its
        ' D31_SIR_HD header, with settlement totals and master lookups attached. A WHERE clause
        ' built from m_Joken follows.
        Dim L_SQL As New StringBuilder()
        L_SQL.Length = 0
        L_SQL.AppendLine("SELECT")
        ' The constant SORT_KEY 1 and DATA_TYPE '1' mark purchase rows once they are mixed with
        ' payment rows in the union.
        L_SQL.AppendLine(" 1 AS SORT_KEY,")
        L_SQL.AppendLine(" '1' AS DATA_TYPE,")
        L_SQL.AppendLine(" SH.SIRSK_CD, SH.TAX_PROC_FL, ")
        L_SQL.AppendLine(" SH.SIHSK_CD, ")
        ' Through the join, S_SIRSK_CD always equals SH.SIRSK_CD. S_SIHSK_CD is the master's value
        ' and may differ from the header's SH.SIHSK_CD. SubMakeSql_GetSha_T emits both columns at
        ' the same position.
        L_SQL.AppendLine(" SK.SIRSK_CD AS S_SIRSK_CD, ")
        L_SQL.AppendLine(" SK.SIHSK_CD AS S_SIHSK_CD, ")
        L_SQL.AppendLine(" SH.DATA_NO, SH.DEN_NO, ")
        L_SQL.AppendLine(" SH.DEN_YMD, ")
        L_SQL.AppendLine(" SH.CHOKUSO_NM1,")
        L_SQL.AppendLine(" SB.LINE_NO, ")
        L_SQL.AppendLine(" SB.DENKU_CD, ")
        L_SQL.AppendLine(" SB.HIN_CD, ")
        L_SQL.AppendLine(" SB.KIKAKU, ")
        L_SQL.AppendLine(" SB.HIN_NM1, ")
        L_SQL.AppendLine(" SB.LOT_NO, ")
        L_SQL.AppendLine(" SB.CHOKUSO_FL, ")
        L_SQL.AppendLine(" SB.SUNPOU_1, ")
        L_SQL.AppendLine(" SB.SUNPOU_2, ")
        L_SQL.AppendLine(" SB.SUNPOU_3, ")
        L_SQL.AppendLine(" SB.SUNPOU_4, ")
        L_SQL.AppendLine(" SB.INSU, SB.SIR_NAGASA, SB.JUR, SB.SUR_TANI_NM, SB.G_TANKA_KBN, ")
        ' JUR_TANI_NM is blank when HIN_CD is 'ZEIKIN' or an empty string, and 'Kg' for any other
        ' code. A NULL HIN_CD matches no WHEN, so it also yields 'Kg'.
        L_SQL.AppendLine("CASE SB.HIN_CD WHEN ('ZEIKIN' ) THEN ''")
        L_SQL.AppendLine("WHEN ('') THEN '' ")
        L_SQL.AppendLine("ELSE 'Kg'  END AS JUR_TANI_NM,")
        L_SQL.AppendLine(" SB.TANKA,")
        L_SQL.AppendLine(" SB.KIN AS SIR_KIN, ")
        L_SQL.AppendLine(" SB.ZEIOFF AS SIR_ZEIOFF, ")
        L_SQL.AppendLine(" SB.ZEI AS SIR_ZEI, ")
        L_SQL.AppendLine(" SB.KAIK_IKKATUZEI AS SIR_IKKATUZEI, ")
        L_SQL.AppendLine(" SB.ZEIRIT AS SIR_ZEIRIT, ")
        ' IsNull turns the missing side of each LEFT JOIN into '' or 0. A line with no settlement
        ' rows therefore reads as KESI_KIN 0 with blank settlement dates.
        L_SQL.AppendLine(" IsNull(KZ.KAZEI_RM, '') AS SIR_KAZEI_RM, ")
        L_SQL.AppendLine(" IsNull(KESI.MIN_KESI_YMD, '') AS MIN_KESI_YMD, ")
        L_SQL.AppendLine(" IsNull(KESI.MAX_KESI_YMD, '') AS MAX_KESI_YMD, ")
        L_SQL.AppendLine(" IsNull(KESI.KAIK_KESI_KIN, 0 ) AS KESI_KIN, ")
        ' KESI_TAISYO is KIN alone when the header's TAX_PROC_FL is 2, and otherwise KIN plus
        ' KAIK_IKKATUZEI. For example, KIN 1000 with KAIK_IKKATUZEI 100 gives 1000 under flag 2
        ' and 1100 under any other value.
        L_SQL.AppendLine(" CASE SH.TAX_PROC_FL  WHEN 2 THEN SB.KIN  ELSE (SB.KIN + SB.KAIK_IKKATUZEI) END AS KESI_TAISYO, ")
        ' SHA_KIN is fixed at 0 for purchase rows; only payment rows carry a value in this column.
        L_SQL.AppendLine(" 0 AS SHA_KIN,")
        L_SQL.AppendLine(" SB.BIKOU, SB.CHECK_MK,")
        L_SQL.AppendLine(" SK.SIRSK_RM,")
        L_SQL.AppendLine(" DN.DENKU_RM, DN.GENKAKE_FL, DN.ZEIDEN_FL, DN.KAIK_FUGO, DN.MHAR_FUGO, ")
        ' HIN_SYU_RM falls back to a single space, while the other text lookups fall back to an
        ' empty string.
        L_SQL.AppendLine(" ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM, ")
        L_SQL.AppendLine(" ISNULL(M52.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL, ")
        L_SQL.AppendLine(" ISNULL(M52.SUNPOU_1_TANI, '') AS SUNPOU_1_TANI, ")
        L_SQL.AppendLine(" ISNULL(M52.SUNPOU_2_TANI, '') AS SUNPOU_2_TANI, ")
        L_SQL.AppendLine(" ISNULL(M52.SUNPOU_3_TANI, '') AS SUNPOU_3_TANI, ")
        L_SQL.AppendLine(" ISNULL(M52.SUNPOU_4_TANI, '') AS SUNPOU_4_TANI, ")
        L_SQL.AppendLine(" ISNULL(M12.JUR_KEI_FL, 0) AS JUR_KEI_FL ")
        L_SQL.AppendLine("FROM ")
        L_SQL.AppendLine(" D31_SIR_HD AS SH ")
        L_SQL.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
        ' These join conditions drop detail lines with DENKU_CD 114 or 997, and 965 lines whose
        ' KAIK_IKKATUZEI is 0, before any WHERE filtering.
        L_SQL.AppendLine(" SB.DENKU_CD <> '114' AND ")
        L_SQL.AppendLine(" SB.DENKU_CD <> '997' AND ")
        L_SQL.AppendLine(" NOT (SB.DENKU_CD = '965' AND SB.KAIK_IKKATUZEI = 0)  AND ")
        L_SQL.AppendLine(" SB.DATA_NO = SH.DATA_NO AND SB.KAISYA_CD = SH.KAISYA_CD ")
        ' The KESI derived table sums KAIK_KESI_KIN per detail line (DATA_NO, MEI_SEQ) over
        ' D36_SIR_KESI. It also takes the earliest and latest DEN_YMD of the linked D81_SHA_HD
        ' headers. A settlement row whose SHA_DATA_NO has no header for the company is left out of
        ' both the sum and the dates.
        L_SQL.AppendLine(" LEFT JOIN (")
        L_SQL.AppendLine(" SELECT KESI.DATA_NO, KESI.MEI_SEQ, ")
        L_SQL.AppendLine(" MIN(SIH.DEN_YMD) AS MIN_KESI_YMD, MAX(SIH.DEN_YMD) AS MAX_KESI_YMD, ")
        L_SQL.AppendLine(" SUM(KESI.KAIK_KESI_KIN) AS KAIK_KESI_KIN ")
        L_SQL.AppendLine(" FROM D36_SIR_KESI AS KESI ")
        L_SQL.AppendLine(" INNER JOIN D81_SHA_HD AS SIH ON ")
        L_SQL.AppendLine(" SIH.DATA_NO = KESI.SHA_DATA_NO AND SIH.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
        L_SQL.AppendLine(" WHERE KESI.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
        L_SQL.AppendLine(" GROUP BY KESI.DATA_NO, KESI.MEI_SEQ ")
        L_SQL.AppendLine(" ) AS KESI ON ")
        ' Matched on DATA_NO and MEI_SEQ only, because KESI is already limited to gstrKaiCd inside
        ' the derived table.
        L_SQL.AppendLine(" KESI.DATA_NO = SB.DATA_NO AND KESI.MEI_SEQ = SB.MEI_SEQ ")
        ' This is an inner join, so a header whose SIRSK_CD has no M42_SIRSK row for the same
        ' company produces no rows at all.
        L_SQL.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
        L_SQL.AppendLine(" SK.SIRSK_CD = SH.SIRSK_CD AND SK.KAISYA_CD = SH.KAISYA_CD ")
        ' M52 and M12 are chained left joins. A missing item row also leaves the M12 columns NULL,
        ' which the ISNULL calls above turn into 0 or ''.
        L_SQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        L_SQL.AppendLine(" M52.HIN_CD = SB.HIN_CD AND M52.KAISYA_CD = " & gstrKaiCd & " ")
        L_SQL.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
        L_SQL.AppendLine(" M12.KEIJOU_CD = M52.KEIJOU_CD AND M12.KAISYA_CD = " & gstrKaiCd & " ")
        ' This inner join drops detail lines whose DENKU_CD has no C06_DENKU row. The DN columns
        ' it brings in feed the GENKAKE_FL filter below.
        L_SQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
        L_SQL.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
        L_SQL.AppendLine(" LEFT OUTER JOIN M62_HIN_SYU AS HNS ON ")
        L_SQL.AppendLine(" HNS.HIN_SYU_CD = SB.HIN_SYU_CD AND HNS.KAISYA_CD = SB.KAISYA_CD ")
        L_SQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KZ ON ")
        L_SQL.AppendLine(" KZ.KAZEI = SB.KAZEI_CD ")
        L_SQL.AppendLine("WHERE")
        ' Every condition appended from here on ends in AND. The unconditional KAISYA_CD test at
        ' the end closes the chain, so it must stay last.
        L_SQL.AppendLine(" SH.KEIJO_FL = 1 AND ")
        '-----add start 20180315--------------------------------------    
        With m_Joken
            ' KikanFr and KikanTo are applied unconditionally. They are compared as quoted strings
            ' with BETWEEN, which includes both ends.
            L_SQL.AppendLine(" (SH.DEN_YMD BETWEEN '" & SqlStr(.KikanFr) & "' AND '" & SqlStr(.KikanTo) & "') AND")
            ' Each optional filter is added only when its m_Joken field is non-empty, so an empty
            ' From or To leaves that side of the range open. In the _T builders the SIHSK_CD range
            ' is checked against the master SK, while the _S builders check the header SH.
            If .SihskCdFr <> "" Then
                L_SQL.AppendLine(" SK.SIHSK_CD >= '" & SqlStr(.SihskCdFr) & "' AND")
            End If
            If .SihskCdTo <> "" Then
                L_SQL.AppendLine(" SK.SIHSK_CD <= '" & SqlStr(.SihskCdTo) & "' AND")
            End If
            If .SirskCdFr <> "" Then
                L_SQL.AppendLine(" SH.SIRSK_CD >= '" & SqlStr(.SirskCdFr) & "' AND")
            End If
            If .SirskCdTo <> "" Then
                L_SQL.AppendLine(" SH.SIRSK_CD <= '" & SqlStr(.SirskCdTo) & "' AND")
            End If
            ' SirTanCd is matched against the master's EIG_TNT_CD.
            If .SirTanCd <> "" Then
                L_SQL.AppendLine(" SK.EIG_TNT_CD = '" & SqlStr(.SirTanCd) & "' AND")
            End If
            If m_Joken.SirskKbn1 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN1 = '" & SqlStr(m_Joken.SirskKbn1) & "' AND")
            End If
            If m_Joken.SirskKbn2 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN2 = '" & SqlStr(m_Joken.SirskKbn2) & "' AND")
            End If
            If m_Joken.SirskKbn3 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN3 = '" & SqlStr(m_Joken.SirskKbn3) & "' AND")
            End If
            If m_Joken.SirskKbn4 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN4 = '" & SqlStr(m_Joken.SirskKbn4) & "' AND")
            End If
            If m_Joken.SirskKbn5 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN5 = '" & SqlStr(m_Joken.SirskKbn5) & "' AND")
            End If
            If m_Joken.SirJigyouCd <> "" Then
                L_SQL.AppendLine(" SK.JIGYOU_CD = '" & SqlStr(m_Joken.SirJigyouCd) & "' AND")
            End If

            ' The settlement-state filter is built only when ShaMi, ShaItibu and ShaAll are not
            ' all True. With all three set, every state would pass, so no condition is added.
            If Not (m_Joken.ShaMi And m_Joken.ShaItibu And m_Joken.ShaAll) Then
                ' L_Sql_Joken collects one parenthesised branch per selected state, joined by OR.
                Dim L_Sql_Joken As New StringBuilder
                ' ShaMi branch: lines with an amount and no settlement at all, e.g. KIN 5000 with
                ' no KESI row. For 995 and 965 tax lines the amount is KAIK_IKKATUZEI; for other
                ' lines it is KIN.
                If m_Joken.ShaMi Then
                    L_Sql_Joken.AppendLine(" (")
                    L_Sql_Joken.AppendLine(" (")
                    '買掛一括税行　買掛一括税<>0
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD = '995' AND  SB.KAIK_IKKATUZEI <> 0) OR /* 買掛一括税行　買掛一括税<>0 */ ")
                    '伝票毎外税行　買掛一括税<>0
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD = '965' AND  SB.KAIK_IKKATUZEI <> 0) OR /* 伝票毎外税行　買掛一括税<>0 */")
                    '通常仕入行　仕入金額あり
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD <> '995' AND  SB.DENKU_CD <> '965' AND  SB.KIN <> 0) /* 通常仕入行　仕入金額あり */")
                    L_Sql_Joken.AppendLine(" ) AND ")
                    ' IsNull makes a line without any KESI row count as a settled amount of 0.
                    L_Sql_Joken.AppendLine(" IsNull(KESI.KAIK_KESI_KIN ,0) =0 ")
                    L_Sql_Joken.AppendLine(" )")
                End If
                ' ShaItibu branch: some settlement exists but differs from the line's amount, e.g.
                ' KIN 5000 with KAIK_KESI_KIN 3000.
                If m_Joken.ShaItibu Then
                    ' OR is inserted only when an earlier branch was written, so the first branch
                    ' never starts with a dangling OR.
                    If L_Sql_Joken.Length <> 0 Then
                        L_Sql_Joken.Append(" OR ")
                    End If
                    L_Sql_Joken.AppendLine(" (")
                    L_Sql_Joken.AppendLine(" (")
                    '買掛一括税行　買掛一括税<>買掛消込金額
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD = '995' AND  SB.KAIK_IKKATUZEI <> KESI.KAIK_KESI_KIN) OR /* 買掛一括税行　買掛一括税<>買掛消込金額 */")
                    '伝票毎外税行　買掛一括税<>買掛消込金額
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD = '965' AND  SB.KAIK_IKKATUZEI <> KESI.KAIK_KESI_KIN) OR /* 伝票毎外税行　買掛一括税<>買掛消込金額 */")
                    '通常仕入行　仕入金額<>買掛消込金額
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD <> '995' AND  SB.DENKU_CD <> '965' AND  SB.KIN <> KESI.KAIK_KESI_KIN) /* 通常仕入行　仕入金額<>買掛消込金額 */")
                    L_Sql_Joken.AppendLine(" ) AND ")
                    ' This test keeps unsettled lines out of the ShaItibu branch. Against a NULL
                    ' KAIK_KESI_KIN, the <> comparisons above are never true.
                    L_Sql_Joken.AppendLine(" IsNull(KESI.KAIK_KESI_KIN,0) <>0 ")
                    L_Sql_Joken.AppendLine(" )")
                End If
                ' ShaAll branch: the settlement equals the line's amount, e.g. KIN 5000 with
                ' KAIK_KESI_KIN 5000. Ordinary lines with KIN 0 also pass. With no KESI row, only
                ' that KIN 0 case can match, because a comparison with NULL is not true.
                If m_Joken.ShaAll Then
                    If L_Sql_Joken.Length <> 0 Then
                        L_Sql_Joken.Append(" OR ")
                    End If
                    L_Sql_Joken.AppendLine(" (")
                    '買掛一括税行　買掛一括税＝買掛消込金額
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD = '995' AND  SB.KAIK_IKKATUZEI = KESI.KAIK_KESI_KIN) OR /* 買掛一括税行　買掛一括税＝買掛消込金額 */")
                    '伝票毎外税行　買掛一括税＝買掛消込金額
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD = '965' AND  SB.KAIK_IKKATUZEI = KESI.KAIK_KESI_KIN) OR /* 伝票毎外税行　買掛一括税＝買掛消込金額 */")
                    '通常仕入行　仕入金額あり、仕入金額=買掛消込金額
                    L_Sql_Joken.AppendLine("((SB.DENKU_CD <> '995' AND   SB.DENKU_CD <> '965') AND  (SB.KIN = 0 or SB.KIN = KESI.KAIK_KESI_KIN) ) /* 通常仕入行　仕入金額あり、仕入金額=買掛消込金額 */ ")
                    L_Sql_Joken.AppendLine(" )")
                End If
                ' The OR-joined branches get one more pair of parentheses, so they stay a single
                ' term inside the AND chain.
                If L_Sql_Joken.Length <> 0 Then
                    L_SQL.AppendLine("(" & L_Sql_Joken.ToString & ") AND ")
                End If
            End If
            ' Jisya Nasi excludes SIRSK_SYUBETU '1', Nomi keeps only '1', and Ari adds nothing.
            If m_Joken.Jisya = JisyaSyuturyoku.Nasi Then
                L_SQL.AppendLine(" SK.SIRSK_SYUBETU <> '1' AND")
            ElseIf m_Joken.Jisya = JisyaSyuturyoku.Nomi Then
                L_SQL.AppendLine(" SK.SIRSK_SYUBETU = '1' AND")
            End If
            '-----add end 20180315--------------------------------------
            If .Taisyo = Taisyo.Kai Then
                ' With Taisyo Kai, only KaikakeSir without GenkinSir narrows to DENKU_CD 190 or
                ' GENKAKE_FL '1'; any other combination admits '1', '2' and 190. Otherwise, only
                ' GenkinSir without KaikakeSir gives 190 or '2', GenkinSir False gives '1' or 190,
                ' and both True adds no condition.
                If .KaikakeSir = True AndAlso .GenkinSir = False Then
                    L_SQL.AppendLine(" (DN.DENKU_CD ='190' OR")
                    L_SQL.AppendLine(" DN.GENKAKE_FL ='1') AND")
                Else
                    L_SQL.AppendLine(" (DN.GENKAKE_FL ='1' OR")
                    L_SQL.AppendLine(" DN.DENKU_CD ='190' OR")
                    L_SQL.AppendLine(" DN.GENKAKE_FL ='2') AND")
                End If
            Else
                If Not .KaikakeSir AndAlso .GenkinSir Then
                    L_SQL.AppendLine(" (DN.DENKU_CD ='190' OR")
                    L_SQL.AppendLine(" DN.GENKAKE_FL ='2') AND")
                ElseIf .GenkinSir = False Then
                    L_SQL.AppendLine(" (DN.GENKAKE_FL ='1' OR")
                    L_SQL.AppendLine(" DN.DENKU_CD ='190') AND")
                End If
            End If
        End With
        '----- add start 20180316 操作側作成済み -----
        L_SQL.AppendLine(" SH.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")

        ' The returned text has no ORDER BY; GetData_T supplies the ordering around the union.
        SubMakeSql_GetSir_T = L_SQL.ToString

    End Function

    ''' <summary>
    ''' 支払データを取得するＳＱＬを作る（伝票単位_Sort_Key:２）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SubMakeSql_GetSha_T() As String

        ' Builds the payment half of GetData_T from D81_SHA_HD headers and D82_SHA_BD lines. Every
        ' purchase-only column is filled with a constant, so the column list lines up with
        ' SubMakeSql_GetSir_T.
        Dim L_SQL As New StringBuilder()
        L_SQL.Length = 0
        L_SQL.AppendLine("SELECT")
        ' SORT_KEY 2 sorts payments after purchases of the same date. For these rows DATA_TYPE is
        ' '3' and TAX_PROC_FL is a fixed 9.
        L_SQL.AppendLine(" 2 AS SORT_KEY,")
        L_SQL.AppendLine(" '3' AS DATA_TYPE,")
        L_SQL.AppendLine(" SH.SIRSK_CD, 9 AS TAX_PROC_FL, ")
        L_SQL.AppendLine(" SH.SIHSK_CD, ")
        L_SQL.AppendLine(" SK.SIRSK_CD AS S_SIRSK_CD, ")
        L_SQL.AppendLine(" SK.SIHSK_CD AS S_SIHSK_CD, ")
        L_SQL.AppendLine(" SH.DATA_NO, SH.DEN_NO, ")
        L_SQL.AppendLine(" SH.DEN_YMD, ")
        L_SQL.AppendLine(" '' AS CHOKUSO_NM1,")
        L_SQL.AppendLine(" SB.LINE_NO, ")
        L_SQL.AppendLine(" SB.DENKU_CD, ")
        ' TEG_NO and TEG_YMD fill the HIN_CD and KIKAKU positions, so the union keeps one column
        ' set.
        L_SQL.AppendLine(" SB.TEG_NO AS HIN_CD, ")
        L_SQL.AppendLine(" SB.TEG_YMD AS KIKAKU, ")
        ' For DENKU_CD 318, HIN_NM1 shows TOKSK_RM. Otherwise it shows KOZA_NM, a space, and '普通'
        ' or '当座' for KOZA_SYU 1 or 2; e.g. KOZA_SYU 2 yields the name followed by ' 当座'. A
        ' missing account maps KOZA_SYU to 255 and leaves just a single space.
        L_SQL.AppendLine(" (CASE SB.DENKU_CD WHEN '318' THEN IsNull(TK.TOKSK_RM, '') ")
        L_SQL.AppendLine(" ELSE (IsNull(KZ.KOZA_NM,'') + ' ' + (CASE IsNull(KZ.KOZA_SYU,255) WHEN 1 THEN '普通' WHEN 2 THEN '当座' ELSE '' END)) ")
        L_SQL.AppendLine("END) AS HIN_NM1, ")
        L_SQL.AppendLine(" '' AS LOT_NO, ")
        L_SQL.AppendLine(" 0 AS CHOKUSO_FL, ")
        L_SQL.AppendLine(" 0 AS SUNPOU_1, ")
        L_SQL.AppendLine(" 0 AS SUNPOU_2, ")
        L_SQL.AppendLine(" 0 AS SUNPOU_3, ")
        L_SQL.AppendLine(" 0 AS SUNPOU_4, ")
        L_SQL.AppendLine(" 0 AS INSU, 0 AS SIR_NAGASA, 0 AS JUR, '' AS SUR_TANI_NM,'' AS G_TANKA_KBN, ")
        L_SQL.AppendLine(" '' AS JUR_TANI_NM,")
        L_SQL.AppendLine(" 0 AS TANKA,")
        L_SQL.AppendLine(" 0 AS SIR_KIN, ")
        L_SQL.AppendLine(" 0 AS SIR_ZEIOFF, ")
        L_SQL.AppendLine(" 0 AS SIR_ZEI, ")
        L_SQL.AppendLine(" 0 AS SIR_IKKATUZEI, ")
        L_SQL.AppendLine(" 0 AS SIR_ZEIRIT, ")
        L_SQL.AppendLine(" '' AS SIR_KAZEI_RM, ")
        L_SQL.AppendLine(" '' AS MIN_KESI_YMD, ")
        L_SQL.AppendLine(" '' AS MAX_KESI_YMD, ")
        L_SQL.AppendLine(" 0  AS KESI_KIN, ")
        L_SQL.AppendLine(" 0 AS KESI_TAISYO, ")
        ' SHA_KIN is KIN minus MIHA_KIN, e.g. 10000 and 2000 give 8000. The join below drops lines
        ' where the two are equal, so no returned row has SHA_KIN 0.
        L_SQL.AppendLine(" (SB.KIN - SB.MIHA_KIN) AS SHA_KIN, ")
        L_SQL.AppendLine(" SB.BIKOU, SB.CHECK_MK,")
        L_SQL.AppendLine(" SK.SIRSK_RM,")
        L_SQL.AppendLine(" DN.DENKU_RM, DN.GENKAKE_FL, DN.ZEIDEN_FL, DN.KAIK_FUGO, DN.MHAR_FUGO, ")
        L_SQL.AppendLine(" '' AS HIN_SYU_RM, ")
        L_SQL.AppendLine(" 0 AS SUNPOU_INJI_FL, ")
        L_SQL.AppendLine(" '' AS SUNPOU_1_TANI, ")
        L_SQL.AppendLine(" '' AS SUNPOU_2_TANI, ")
        L_SQL.AppendLine(" '' AS SUNPOU_3_TANI, ")
        L_SQL.AppendLine(" '' AS SUNPOU_4_TANI, ")
        L_SQL.AppendLine(" 0 AS JUR_KEI_FL ")
        L_SQL.AppendLine("FROM ")
        L_SQL.AppendLine(" D81_SHA_HD AS SH ")
        L_SQL.AppendLine(" INNER JOIN D82_SHA_BD AS SB ON ")
        L_SQL.AppendLine(" SB.KIN <> SB.MIHA_KIN AND ")
        L_SQL.AppendLine(" SB.DATA_NO = SH.DATA_NO AND SB.KAISYA_CD = SH.KAISYA_CD ")
        L_SQL.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
        L_SQL.AppendLine(" SK.SIRSK_CD = SH.SIRSK_CD AND SK.KAISYA_CD = SH.KAISYA_CD ")
        L_SQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
        L_SQL.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
        ' The account and TOKSK masters are left joins, so a payment line without them still
        ' appears, with HIN_NM1 falling back as described above.
        L_SQL.AppendLine(" LEFT JOIN M24_KOZA AS KZ ON ")
        L_SQL.AppendLine(" KZ.KOZA_CD = SB.KOZA_CD AND KZ.KAISYA_CD = SB.KAISYA_CD ")
        L_SQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
        L_SQL.AppendLine(" TK.TOKSK_CD = SB.TOKSK_CD AND TK.KAISYA_CD = SB.KAISYA_CD ")
        L_SQL.AppendLine("WHERE")

        ' Applies the same optional filters as the purchase builder, with no settlement-state
        ' filter.
        With m_Joken
            '-----add start 20180315--------------------------------------    
            L_SQL.AppendLine(" (SH.DEN_YMD BETWEEN '" & SqlStr(.KikanFr) & "' AND '" & SqlStr(.KikanTo) & "') AND")
            If .SihskCdFr <> "" Then
                L_SQL.AppendLine(" SK.SIHSK_CD >= '" & SqlStr(.SihskCdFr) & "' AND")
            End If
            If .SihskCdTo <> "" Then
                L_SQL.AppendLine(" SK.SIHSK_CD <= '" & SqlStr(.SihskCdTo) & "' AND")
            End If
            If .SirskCdFr <> "" Then
                L_SQL.AppendLine(" SH.SIRSK_CD >= '" & SqlStr(.SirskCdFr) & "' AND")
            End If
            If .SirskCdTo <> "" Then
                L_SQL.AppendLine(" SH.SIRSK_CD <= '" & SqlStr(.SirskCdTo) & "' AND")
            End If
            If .SirTanCd <> "" Then
                L_SQL.AppendLine(" SK.EIG_TNT_CD = '" & SqlStr(.SirTanCd) & "' AND")
            End If
            If m_Joken.SirskKbn1 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN1 = '" & SqlStr(m_Joken.SirskKbn1) & "' AND")
            End If
            If m_Joken.SirskKbn2 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN2 = '" & SqlStr(m_Joken.SirskKbn2) & "' AND")
            End If
            If m_Joken.SirskKbn3 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN3 = '" & SqlStr(m_Joken.SirskKbn3) & "' AND")
            End If
            If m_Joken.SirskKbn4 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN4 = '" & SqlStr(m_Joken.SirskKbn4) & "' AND")
            End If
            If m_Joken.SirskKbn5 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN5 = '" & SqlStr(m_Joken.SirskKbn5) & "' AND")
            End If
            If m_Joken.SirJigyouCd <> "" Then
                L_SQL.AppendLine(" SK.JIGYOU_CD = '" & SqlStr(m_Joken.SirJigyouCd) & "' AND")
            End If

            If m_Joken.Jisya = JisyaSyuturyoku.Nasi Then
                L_SQL.AppendLine(" SK.SIRSK_SYUBETU <> '1' AND")
            ElseIf m_Joken.Jisya = JisyaSyuturyoku.Nomi Then
                L_SQL.AppendLine(" SK.SIRSK_SYUBETU = '1' AND")
            End If
            '-----add start 20180315--------------------------------------
            If .Taisyo = Taisyo.Kai Then
                ' Payment rows are filtered on GENKAKE_FL alone, without the DENKU_CD 190
                ' alternative used for purchases. Kai with only KaikakeSir keeps '1', and other
                ' Kai cases keep '1' or '2'. Otherwise, only GenkinSir gives '2', GenkinSir False
                ' gives '1', and both True adds nothing.
                If .KaikakeSir = True AndAlso .GenkinSir = False Then
                    L_SQL.AppendLine(" DN.GENKAKE_FL ='1' AND")
                Else
                    L_SQL.AppendLine(" (DN.GENKAKE_FL ='1' OR")
                    L_SQL.AppendLine(" DN.GENKAKE_FL ='2') AND")
                End If
            Else
                If Not .KaikakeSir AndAlso .GenkinSir Then
                    L_SQL.AppendLine(" DN.GENKAKE_FL ='2' AND")
                ElseIf .GenkinSir = False Then
                    L_SQL.AppendLine(" (DN.GENKAKE_FL ='1') AND")
                End If
            End If

        End With

        ' DENKU_CD 311 lines are excluded from payments in every case. Like every filter here,
        ' this condition ends in AND before the closing KAISYA_CD test.
        L_SQL.AppendLine(" SB.DENKU_CD <>'311' AND")

        '----- add start 20180316 操作側作成済み -----
        L_SQL.AppendLine(" SH.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")

        SubMakeSql_GetSha_T = L_SQL.ToString

    End Function

    ''' <summary>
    ''' 仕入先の取得
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSirsk(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim L_Sql As New StringBuilder
        ' Lists M42_SIRSK rows matching the same code, class, office and Jisya filters the data
        ' queries use. The date range, settlement-state and GENKAKE_FL conditions are not applied.
        ' Returns 0 on success and -255 otherwise.
        GetSirsk = -255
        Try
            PO_ErrMsg = ""
            L_Sql.Length = 0
            L_Sql.Length = 0
            L_Sql.AppendLine("SELECT ")
            L_Sql.AppendLine(" SIRSK_CD, ")
            L_Sql.AppendLine(" SIHSK_CD, ")
            L_Sql.AppendLine(" SIRSK_NM1, SIRSK_NM2, SIRSK_RM, TAX_PROC_FL ")
            L_Sql.AppendLine("FROM")
            L_Sql.AppendLine(" M42_SIRSK  ")
            L_Sql.AppendLine(" WHERE ")
            ' Each optional filter ends in AND, and the KAISYA_CD test appended after the With
            ' block closes the WHERE, so it must remain last.
            With m_Joken
                If .SihskCdFr <> "" Then
                    L_Sql.AppendLine(" SIHSK_CD >= '" & SqlStr(.SihskCdFr) & "' AND")
                End If
                If .SihskCdTo <> "" Then
                    L_Sql.AppendLine(" SIHSK_CD <= '" & SqlStr(.SihskCdTo) & "' AND")
                End If
                If .SirskCdFr <> "" Then
                    L_Sql.AppendLine(" SIRSK_CD >= '" & SqlStr(.SirskCdFr) & "' AND")
                End If
                If .SirskCdTo <> "" Then
                    L_Sql.AppendLine(" SIRSK_CD <= '" & SqlStr(.SirskCdTo) & "' AND")
                End If
                If .SirTanCd <> "" Then
                    L_Sql.AppendLine(" EIG_TNT_CD = '" & SqlStr(.SirTanCd) & "' AND")
                End If
                If .SirskKbn1 <> "" Then
                    L_Sql.AppendLine(" SIRSK_KBN1 = '" & SqlStr(.SirskKbn1) & "' AND")
                End If
                If .SirskKbn2 <> "" Then
                    L_Sql.AppendLine(" SIRSK_KBN2 = '" & SqlStr(.SirskKbn2) & "' AND")
                End If
                If .SirskKbn3 <> "" Then
                    L_Sql.AppendLine(" SIRSK_KBN3 = '" & SqlStr(.SirskKbn3) & "' AND")
                End If
                If .SirskKbn4 <> "" Then
                    L_Sql.AppendLine(" SIRSK_KBN4 = '" & SqlStr(.SirskKbn4) & "' AND")
                End If
                If .SirskKbn5 <> "" Then
                    L_Sql.AppendLine(" SIRSK_KBN5 = '" & SqlStr(.SirskKbn5) & "' AND")
                End If
                If .SirJigyouCd <> "" Then
                    L_Sql.AppendLine(" JIGYOU_CD = '" & SqlStr(.SirJigyouCd) & "' AND")
                End If
                If .Jisya = JisyaSyuturyoku.Nasi Then
                    L_Sql.AppendLine(" SIRSK_SYUBETU <> '1' AND")
                ElseIf .Jisya = JisyaSyuturyoku.Nomi Then
                    L_Sql.AppendLine(" SIRSK_SYUBETU = '1' AND")
                End If
            End With
            '----- add start 20180316 操作側作成済み -----
            L_Sql.AppendLine(" KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
            ' This query has no ORDER BY, so the database decides the row order.
            If gcnnMain.ExecuteAdapter(L_Sql.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "仕入先の取得に失敗しました"
                Exit Function
            End If
            GetSirsk = 0
        Catch exp As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 計上日の取得_A(支払先単位)
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetData_S(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim L_Sql As New StringBuilder
        ' Same structure and return convention as GetData_T, but built from the _S builders, which
        ' key on the header's SIHSK_CD instead of SIRSK_CD.
        GetData_S = -255
        Try
            PO_ErrMsg = ""
            L_Sql.Length = 0
            L_Sql.AppendLine("SELECT A.* FROM (")
            L_Sql.AppendLine("(")
            L_Sql.AppendLine(SubMakeSql_GetSir_S())
            L_Sql.AppendLine(")")
            L_Sql.AppendLine(" UNION ")
            L_Sql.AppendLine("(")
            L_Sql.AppendLine(SubMakeSql_GetSha_S())
            L_Sql.AppendLine(")")
            L_Sql.AppendLine(") AS A ")
            L_Sql.AppendLine("ORDER BY")
            ' Ordering by SIHSK_CD first puts together the rows of every SIRSK_CD that shares one
            ' SIHSK_CD. SORT_KEY again puts purchases before payments on the same date.
            L_Sql.AppendLine(" A.SIHSK_CD, A.DEN_YMD, A.SORT_KEY, A.DEN_NO, A.DATA_NO, A.LINE_NO")
            If gcnnMain.ExecuteAdapter(L_Sql.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "仕入データ、支払データの読み込みに失敗しました"
                Exit Function
            End If
            GetData_S = 0
        Catch exp As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' 仕入伝票を取得するＳＱＬを作る（支払先単位_Sort_Key:１）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SubMakeSql_GetSir_S() As String

        ' Same purchase query as SubMakeSql_GetSir_T, with three differences. It omits S_SIRSK_CD
        ' and S_SIHSK_CD, it range-filters SIHSK_CD on the header rather than the master, and it
        ' applies no SIRSK_CD range.
        Dim L_SQL As New StringBuilder()
        L_SQL.Length = 0
        L_SQL.AppendLine("SELECT")
        L_SQL.AppendLine(" 1 AS SORT_KEY,")
        L_SQL.AppendLine(" '1' AS DATA_TYPE,")
        ' The column list must match SubMakeSql_GetSha_S, which also lacks the two S_ columns.
        ' Pairing a _T builder with an _S builder would leave the UNION with unequal column
        ' counts.
        L_SQL.AppendLine(" SH.SIRSK_CD, SH.TAX_PROC_FL, ")
        L_SQL.AppendLine(" SH.SIHSK_CD, ")
        L_SQL.AppendLine(" SH.DATA_NO, SH.DEN_NO, ")
        L_SQL.AppendLine(" SH.DEN_YMD, ")
        L_SQL.AppendLine(" SH.CHOKUSO_NM1,")
        L_SQL.AppendLine(" SB.LINE_NO, ")
        L_SQL.AppendLine(" SB.DENKU_CD, ")
        L_SQL.AppendLine(" SB.HIN_CD, ")
        L_SQL.AppendLine(" SB.KIKAKU, ")
        L_SQL.AppendLine(" SB.HIN_NM1, ")
        L_SQL.AppendLine(" SB.LOT_NO, ")
        L_SQL.AppendLine(" SB.CHOKUSO_FL, ")
        L_SQL.AppendLine(" SB.SUNPOU_1, ")
        L_SQL.AppendLine(" SB.SUNPOU_2, ")
        L_SQL.AppendLine(" SB.SUNPOU_3, ")
        L_SQL.AppendLine(" SB.SUNPOU_4, ")
        L_SQL.AppendLine(" SB.INSU, SB.SIR_NAGASA, SB.JUR, SB.SUR_TANI_NM, SB.G_TANKA_KBN, ")
        L_SQL.AppendLine("CASE SB.HIN_CD WHEN ('ZEIKIN' ) THEN ''")
        L_SQL.AppendLine("WHEN ('') THEN '' ")
        L_SQL.AppendLine("ELSE 'Kg'  END AS JUR_TANI_NM,")
        L_SQL.AppendLine(" SB.TANKA,")
        L_SQL.AppendLine(" SB.KIN AS SIR_KIN, ")
        L_SQL.AppendLine(" SB.ZEIOFF AS SIR_ZEIOFF, ")
        L_SQL.AppendLine(" SB.ZEI AS SIR_ZEI, ")
        L_SQL.AppendLine(" SB.KAIK_IKKATUZEI AS SIR_IKKATUZEI, ")
        L_SQL.AppendLine(" SB.ZEIRIT AS SIR_ZEIRIT, ")
        L_SQL.AppendLine(" IsNull(KZ.KAZEI_RM, '') AS SIR_KAZEI_RM, ")
        L_SQL.AppendLine(" IsNull(KESI.MIN_KESI_YMD, '') AS MIN_KESI_YMD, ")
        L_SQL.AppendLine(" IsNull(KESI.MAX_KESI_YMD, '') AS MAX_KESI_YMD, ")
        L_SQL.AppendLine(" IsNull(KESI.KAIK_KESI_KIN, 0 ) AS KESI_KIN, ")
        L_SQL.AppendLine(" CASE SH.TAX_PROC_FL  WHEN 2 THEN SB.KIN  ELSE (SB.KIN + SB.KAIK_IKKATUZEI) END AS KESI_TAISYO, ")
        L_SQL.AppendLine(" 0 AS SHA_KIN,")
        L_SQL.AppendLine(" SB.BIKOU, SB.CHECK_MK,")
        L_SQL.AppendLine(" SK.SIRSK_RM,")
        L_SQL.AppendLine(" DN.DENKU_RM, DN.GENKAKE_FL, DN.ZEIDEN_FL, DN.KAIK_FUGO, DN.MHAR_FUGO, ")
        L_SQL.AppendLine(" ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM, ")
        L_SQL.AppendLine(" ISNULL(M52.SUNPOU_INJI_FL, 0) AS SUNPOU_INJI_FL, ")
        L_SQL.AppendLine(" ISNULL(M52.SUNPOU_1_TANI, '') AS SUNPOU_1_TANI, ")
        L_SQL.AppendLine(" ISNULL(M52.SUNPOU_2_TANI, '') AS SUNPOU_2_TANI, ")
        L_SQL.AppendLine(" ISNULL(M52.SUNPOU_3_TANI, '') AS SUNPOU_3_TANI, ")
        L_SQL.AppendLine(" ISNULL(M52.SUNPOU_4_TANI, '') AS SUNPOU_4_TANI, ")
        L_SQL.AppendLine(" ISNULL(M12.JUR_KEI_FL, 0) AS JUR_KEI_FL ")
        L_SQL.AppendLine("FROM ")
        L_SQL.AppendLine(" D31_SIR_HD AS SH ")
        L_SQL.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
        L_SQL.AppendLine(" SB.DENKU_CD <> '114' AND ")
        L_SQL.AppendLine(" SB.DENKU_CD <> '997' AND ")
        L_SQL.AppendLine(" NOT (SB.DENKU_CD = '965' AND SB.KAIK_IKKATUZEI = 0)  AND ")
        L_SQL.AppendLine(" SB.DATA_NO = SH.DATA_NO AND SB.KAISYA_CD = SH.KAISYA_CD ")
        L_SQL.AppendLine(" LEFT JOIN (")
        L_SQL.AppendLine(" SELECT KESI.DATA_NO, KESI.MEI_SEQ, ")
        L_SQL.AppendLine(" MIN(SIH.DEN_YMD) AS MIN_KESI_YMD, MAX(SIH.DEN_YMD) AS MAX_KESI_YMD, ")
        L_SQL.AppendLine(" SUM(KESI.KAIK_KESI_KIN) AS KAIK_KESI_KIN ")
        L_SQL.AppendLine(" FROM D36_SIR_KESI AS KESI ")
        L_SQL.AppendLine(" INNER JOIN D81_SHA_HD AS SIH ON ")
        L_SQL.AppendLine(" SIH.DATA_NO = KESI.SHA_DATA_NO AND SIH.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
        L_SQL.AppendLine(" WHERE KESI.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
        L_SQL.AppendLine(" GROUP BY KESI.DATA_NO, KESI.MEI_SEQ ")
        L_SQL.AppendLine(" ) AS KESI ON ")
        L_SQL.AppendLine(" KESI.DATA_NO = SB.DATA_NO AND KESI.MEI_SEQ = SB.MEI_SEQ ")
        L_SQL.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
        L_SQL.AppendLine(" SK.SIRSK_CD = SH.SIRSK_CD AND SK.KAISYA_CD = SH.KAISYA_CD ")
        L_SQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        L_SQL.AppendLine(" M52.HIN_CD = SB.HIN_CD AND M52.KAISYA_CD = " & gstrKaiCd & " ")
        L_SQL.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
        L_SQL.AppendLine(" M12.KEIJOU_CD = M52.KEIJOU_CD AND M12.KAISYA_CD = " & gstrKaiCd & " ")
        L_SQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
        L_SQL.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
        L_SQL.AppendLine(" LEFT OUTER JOIN M62_HIN_SYU AS HNS ON ")
        L_SQL.AppendLine(" HNS.HIN_SYU_CD = SB.HIN_SYU_CD AND HNS.KAISYA_CD = SB.KAISYA_CD ")
        L_SQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KZ ON ")
        L_SQL.AppendLine(" KZ.KAZEI = SB.KAZEI_CD ")
        L_SQL.AppendLine("WHERE")
        L_SQL.AppendLine(" SH.KEIJO_FL = 1 AND ")
        '-----add start 20180315--------------------------------------    
        With m_Joken
            L_SQL.AppendLine(" (SH.DEN_YMD BETWEEN '" & SqlStr(.KikanFr) & "' AND '" & SqlStr(.KikanTo) & "') AND")
            ' Here SihskCdFr and SihskCdTo test SH.SIHSK_CD, and SirskCdFr and SirskCdTo are not
            ' applied.
            If .SihskCdFr <> "" Then
                L_SQL.AppendLine(" SH.SIHSK_CD >= '" & SqlStr(.SihskCdFr) & "' AND")
            End If
            If .SihskCdTo <> "" Then
                L_SQL.AppendLine(" SH.SIHSK_CD <= '" & SqlStr(.SihskCdTo) & "' AND")
            End If
            If .SirTanCd <> "" Then
                L_SQL.AppendLine(" SK.EIG_TNT_CD = '" & SqlStr(.SirTanCd) & "' AND")
            End If
            If m_Joken.SirskKbn1 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN1 = '" & SqlStr(m_Joken.SirskKbn1) & "' AND")
            End If
            If m_Joken.SirskKbn2 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN2 = '" & SqlStr(m_Joken.SirskKbn2) & "' AND")
            End If
            If m_Joken.SirskKbn3 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN3 = '" & SqlStr(m_Joken.SirskKbn3) & "' AND")
            End If
            If m_Joken.SirskKbn4 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN4 = '" & SqlStr(m_Joken.SirskKbn4) & "' AND")
            End If
            If m_Joken.SirskKbn5 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN5 = '" & SqlStr(m_Joken.SirskKbn5) & "' AND")
            End If
            If m_Joken.SirJigyouCd <> "" Then
                L_SQL.AppendLine(" SK.JIGYOU_CD = '" & SqlStr(m_Joken.SirJigyouCd) & "' AND")
            End If

            ' The settlement-state filter is identical to the one in SubMakeSql_GetSir_T,
            ' including the OR joining and the outer parentheses.
            If Not (m_Joken.ShaMi And m_Joken.ShaItibu And m_Joken.ShaAll) Then
                Dim L_Sql_Joken As New StringBuilder
                If m_Joken.ShaMi Then
                    L_Sql_Joken.AppendLine(" (")
                    L_Sql_Joken.AppendLine(" (")
                    '買掛一括税行　買掛一括税<>0
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD = '995' AND  SB.KAIK_IKKATUZEI <> 0) OR /* 買掛一括税行　買掛一括税<>0 */ ")
                    '伝票毎外税行　買掛一括税<>0
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD = '965' AND  SB.KAIK_IKKATUZEI <> 0) OR /* 伝票毎外税行　買掛一括税<>0 */")
                    '通常仕入行　仕入金額あり
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD <> '995' AND  SB.DENKU_CD <> '965' AND  SB.KIN <> 0) /* 通常仕入行　仕入金額あり */")
                    L_Sql_Joken.AppendLine(" ) AND ")
                    L_Sql_Joken.AppendLine("IsNull(KESI.KAIK_KESI_KIN ,0) =0 ")
                    L_Sql_Joken.AppendLine(" )")
                End If
                If m_Joken.ShaItibu Then
                    If L_Sql_Joken.Length <> 0 Then
                        L_Sql_Joken.Append(" OR ")
                    End If
                    L_Sql_Joken.AppendLine(" (")
                    L_Sql_Joken.AppendLine(" (")
                    '買掛一括税行　買掛一括税<>買掛消込金額
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD = '995' AND  SB.KAIK_IKKATUZEI <> KESI.KAIK_KESI_KIN) OR /* 買掛一括税行　買掛一括税<>買掛消込金額 */")
                    '伝票毎外税行　買掛一括税<>買掛消込金額
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD = '965' AND  SB.KAIK_IKKATUZEI <> KESI.KAIK_KESI_KIN) OR /* 伝票毎外税行　買掛一括税<>買掛消込金額 */")
                    '通常仕入行　仕入金額<>買掛消込金額
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD <> '995' AND  SB.DENKU_CD <> '965' AND  SB.KIN <> KESI.KAIK_KESI_KIN) /* 通常仕入行　仕入金額<>買掛消込金額 */")
                    L_Sql_Joken.AppendLine(" ) AND ")
                    L_Sql_Joken.AppendLine(" IsNull(KESI.KAIK_KESI_KIN,0) <>0 ")
                    L_Sql_Joken.AppendLine(" )")
                End If
                If m_Joken.ShaAll Then
                    If L_Sql_Joken.Length <> 0 Then
                        L_Sql_Joken.Append(" OR ")
                    End If
                    L_Sql_Joken.AppendLine(" (")
                    '買掛一括税行　買掛一括税＝買掛消込金額
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD = '995' AND  SB.KAIK_IKKATUZEI = KESI.KAIK_KESI_KIN) OR /* 買掛一括税行　買掛一括税＝買掛消込金額 */")
                    '伝票毎外税行　買掛一括税＝買掛消込金額
                    L_Sql_Joken.AppendLine("(SB.DENKU_CD = '965' AND  SB.KAIK_IKKATUZEI = KESI.KAIK_KESI_KIN) OR /* 伝票毎外税行　買掛一括税＝買掛消込金額 */")
                    '通常仕入行　仕入金額あり、仕入金額=買掛消込金額
                    L_Sql_Joken.AppendLine("((SB.DENKU_CD <> '995' AND   SB.DENKU_CD <> '965') AND  (SB.KIN = 0 or SB.KIN = KESI.KAIK_KESI_KIN) ) /* 通常仕入行　仕入金額あり、仕入金額=買掛消込金額 */ ")
                    L_Sql_Joken.AppendLine(" )")
                End If
                If L_Sql_Joken.Length <> 0 Then
                    L_SQL.AppendLine("(" & L_Sql_Joken.ToString & ") AND ")
                End If
            End If
            If m_Joken.Jisya = JisyaSyuturyoku.Nasi Then
                L_SQL.AppendLine(" SK.SIRSK_SYUBETU <> '1' AND")
            ElseIf m_Joken.Jisya = JisyaSyuturyoku.Nomi Then
                L_SQL.AppendLine(" SK.SIRSK_SYUBETU = '1' AND")
            End If
            '-----add end 20180315--------------------------------------
            If .Taisyo = Taisyo.Kai Then
                ' Uses the same GENKAKE_FL and DENKU_CD 190 choice as SubMakeSql_GetSir_T.
                If .KaikakeSir = True AndAlso .GenkinSir = False Then
                    L_SQL.AppendLine(" (DN.DENKU_CD ='190' OR")
                    L_SQL.AppendLine(" DN.GENKAKE_FL ='1') AND")
                Else
                    L_SQL.AppendLine(" (DN.GENKAKE_FL ='1' OR")
                    L_SQL.AppendLine(" DN.DENKU_CD ='190' OR")
                    L_SQL.AppendLine(" DN.GENKAKE_FL ='2') AND")
                End If
            Else
                If Not .KaikakeSir AndAlso .GenkinSir Then
                    L_SQL.AppendLine(" (DN.DENKU_CD ='190' OR")
                    L_SQL.AppendLine(" DN.GENKAKE_FL ='2') AND")
                ElseIf .GenkinSir = False Then
                    L_SQL.AppendLine(" (DN.GENKAKE_FL ='1' OR")
                    L_SQL.AppendLine(" DN.DENKU_CD ='190') AND")
                End If
            End If
        End With

        '----- add start 20180316 操作側作成済み -----
        L_SQL.AppendLine(" SH.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")

        SubMakeSql_GetSir_S = L_SQL.ToString

    End Function

    ''' <summary>
    ''' 支払データを取得するＳＱＬを作る（支払先単位_Sort_Key:２）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SubMakeSql_GetSha_S() As String

        ' Payment counterpart of SubMakeSql_GetSir_S. It has the same columns as
        ' SubMakeSql_GetSha_T without S_SIRSK_CD and S_SIHSK_CD, keeping the union's column count
        ' equal.
        Dim L_SQL As New StringBuilder()
        L_SQL.Length = 0
        L_SQL.AppendLine("SELECT")
        L_SQL.AppendLine(" 2 AS SORT_KEY,")
        L_SQL.AppendLine(" '3' AS DATA_TYPE,")
        L_SQL.AppendLine(" SH.SIRSK_CD, 9 AS TAX_PROC_FL, ")
        L_SQL.AppendLine(" SH.SIHSK_CD, ")
        L_SQL.AppendLine(" SH.DATA_NO, SH.DEN_NO, ")
        L_SQL.AppendLine(" SH.DEN_YMD, ")
        L_SQL.AppendLine(" '' AS CHOKUSO_NM1,")
        L_SQL.AppendLine(" SB.LINE_NO, ")
        L_SQL.AppendLine(" SB.DENKU_CD, ")
        L_SQL.AppendLine(" SB.TEG_NO AS HIN_CD, ")
        L_SQL.AppendLine(" SB.TEG_YMD AS KIKAKU, ")
        L_SQL.AppendLine(" (CASE SB.DENKU_CD WHEN '318' THEN IsNull(TK.TOKSK_RM, '') ")
        L_SQL.AppendLine(" ELSE (IsNull(KZ.KOZA_NM,'') + ' ' + (CASE IsNull(KZ.KOZA_SYU,255) WHEN 1 THEN '普通' WHEN 2 THEN '当座' ELSE '' END)) ")
        L_SQL.AppendLine("END) AS HIN_NM1, ")
        L_SQL.AppendLine(" '' AS LOT_NO, ")
        L_SQL.AppendLine(" 0 AS CHOKUSO_FL, ")
        L_SQL.AppendLine(" 0 AS SUNPOU_1, ")
        L_SQL.AppendLine(" 0 AS SUNPOU_2, ")
        L_SQL.AppendLine(" 0 AS SUNPOU_3, ")
        L_SQL.AppendLine(" 0 AS SUNPOU_4, ")
        L_SQL.AppendLine(" 0 AS INSU, 0 AS SIR_NAGASA, 0 AS JUR, '' AS SUR_TANI_NM,'' AS G_TANKA_KBN, ")
        L_SQL.AppendLine(" '' AS JUR_TANI_NM,")
        L_SQL.AppendLine(" 0 AS TANKA,")
        L_SQL.AppendLine(" 0 AS SIR_KIN, ")
        L_SQL.AppendLine(" 0 AS SIR_ZEIOFF, ")
        L_SQL.AppendLine(" 0 AS SIR_ZEI, ")
        L_SQL.AppendLine(" 0 AS SIR_IKKATUZEI, ")
        L_SQL.AppendLine(" 0 AS SIR_ZEIRIT, ")
        L_SQL.AppendLine(" '' AS SIR_KAZEI_RM, ")
        L_SQL.AppendLine(" '' AS MIN_KESI_YMD, ")
        L_SQL.AppendLine(" '' AS MAX_KESI_YMD, ")
        L_SQL.AppendLine(" 0  AS KESI_KIN, ")
        L_SQL.AppendLine(" 0 AS KESI_TAISYO, ")
        L_SQL.AppendLine(" (SB.KIN - SB.MIHA_KIN) AS SHA_KIN, ")
        L_SQL.AppendLine(" SB.BIKOU, SB.CHECK_MK,")
        L_SQL.AppendLine(" SK.SIRSK_RM,")
        L_SQL.AppendLine(" DN.DENKU_RM, DN.GENKAKE_FL, DN.ZEIDEN_FL, DN.KAIK_FUGO, DN.MHAR_FUGO, ")
        L_SQL.AppendLine(" '' AS HIN_SYU_RM, ")
        L_SQL.AppendLine(" 0 AS SUNPOU_INJI_FL, ")
        L_SQL.AppendLine(" '' AS SUNPOU_1_TANI, ")
        L_SQL.AppendLine(" '' AS SUNPOU_2_TANI, ")
        L_SQL.AppendLine(" '' AS SUNPOU_3_TANI, ")
        L_SQL.AppendLine(" '' AS SUNPOU_4_TANI, ")
        L_SQL.AppendLine(" 0 AS JUR_KEI_FL ")
        L_SQL.AppendLine("FROM ")
        L_SQL.AppendLine(" D81_SHA_HD AS SH ")
        L_SQL.AppendLine(" INNER JOIN D82_SHA_BD AS SB ON ")
        L_SQL.AppendLine(" SB.KIN <> SB.MIHA_KIN AND ")
        L_SQL.AppendLine(" SB.DATA_NO = SH.DATA_NO AND SB.KAISYA_CD = SH.KAISYA_CD ")
        L_SQL.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
        L_SQL.AppendLine(" SK.SIRSK_CD = SH.SIRSK_CD AND SK.KAISYA_CD = SH.KAISYA_CD ")
        L_SQL.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
        L_SQL.AppendLine(" DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD ")
        L_SQL.AppendLine(" LEFT JOIN M24_KOZA AS KZ ON ")
        L_SQL.AppendLine(" KZ.KOZA_CD = SB.KOZA_CD AND KZ.KAISYA_CD = SB.KAISYA_CD ")
        L_SQL.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
        L_SQL.AppendLine(" TK.TOKSK_CD = SB.TOKSK_CD AND TK.KAISYA_CD = SB.KAISYA_CD ")
        L_SQL.AppendLine("WHERE")

        With m_Joken
            '-----add start 20180315--------------------------------------    
            L_SQL.AppendLine(" (SH.DEN_YMD BETWEEN '" & SqlStr(.KikanFr) & "' AND '" & SqlStr(.KikanTo) & "') AND")
            ' Tests the SIHSK_CD range on the header and applies no SIRSK_CD range, matching
            ' SubMakeSql_GetSir_S.
            If .SihskCdFr <> "" Then
                L_SQL.AppendLine(" SH.SIHSK_CD >= '" & SqlStr(.SihskCdFr) & "' AND")
            End If
            If .SihskCdTo <> "" Then
                L_SQL.AppendLine(" SH.SIHSK_CD <= '" & SqlStr(.SihskCdTo) & "' AND")
            End If

            If .SirTanCd <> "" Then
                L_SQL.AppendLine(" SK.EIG_TNT_CD = '" & SqlStr(.SirTanCd) & "' AND")
            End If
            If m_Joken.SirskKbn1 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN1 = '" & SqlStr(m_Joken.SirskKbn1) & "' AND")
            End If
            If m_Joken.SirskKbn2 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN2 = '" & SqlStr(m_Joken.SirskKbn2) & "' AND")
            End If
            If m_Joken.SirskKbn3 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN3 = '" & SqlStr(m_Joken.SirskKbn3) & "' AND")
            End If
            If m_Joken.SirskKbn4 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN4 = '" & SqlStr(m_Joken.SirskKbn4) & "' AND")
            End If
            If m_Joken.SirskKbn5 <> "" Then
                L_SQL.AppendLine(" SK.SIRSK_KBN5 = '" & SqlStr(m_Joken.SirskKbn5) & "' AND")
            End If
            If m_Joken.SirJigyouCd <> "" Then
                L_SQL.AppendLine(" SK.JIGYOU_CD = '" & SqlStr(m_Joken.SirJigyouCd) & "' AND")
            End If

            If m_Joken.Jisya = JisyaSyuturyoku.Nasi Then
                L_SQL.AppendLine(" SK.SIRSK_SYUBETU <> '1' AND")
            ElseIf m_Joken.Jisya = JisyaSyuturyoku.Nomi Then
                L_SQL.AppendLine(" SK.SIRSK_SYUBETU = '1' AND")
            End If
            '-----add start 20180315--------------------------------------
            If .Taisyo = Taisyo.Kai Then
                If .KaikakeSir = True AndAlso .GenkinSir = False Then
                    L_SQL.AppendLine(" DN.GENKAKE_FL ='1' AND")
                Else
                    L_SQL.AppendLine(" (DN.GENKAKE_FL ='1' OR")
                    L_SQL.AppendLine(" DN.GENKAKE_FL ='2') AND")
                End If
            Else
                If Not .KaikakeSir AndAlso .GenkinSir Then
                    L_SQL.AppendLine(" DN.GENKAKE_FL ='2' AND")
                ElseIf .GenkinSir = False Then
                    L_SQL.AppendLine(" (DN.GENKAKE_FL ='1') AND")
                End If
            End If

        End With

        ' As in SubMakeSql_GetSha_T, DENKU_CD 311 is excluded unconditionally.
        L_SQL.AppendLine(" SB.DENKU_CD <>'311' AND")
        '----- add start 20180316 操作側作成済み -----
        L_SQL.AppendLine(" SH.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")

        SubMakeSql_GetSha_S = L_SQL.ToString

    End Function

    ''' <summary>
    ''' 繰越金額の取得
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetZandaka_S(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        Dim L_Sql As New StringBuilder
        ' Returns one balance row per qualifying M64_SIHSK_ZAN entry for the company, with 0 on
        ' success and -255 on failure.
        GetZandaka_S = -255
        Try
            PO_ErrMsg = ""
            L_Sql.Length = 0
            L_Sql.Length = 0
            L_Sql.AppendLine("SELECT ")
            L_Sql.AppendLine(" SK.SIRSK_CD, ")
            L_Sql.AppendLine(" ZN.SIHSK_CD, ")
            L_Sql.AppendLine(" SK.SIHSK_CD AS T_SIHSK_CD, ")
            L_Sql.AppendLine(" SK.SIRSK_NM1, SK.SIRSK_NM2, SK.SIRSK_RM, SK.TAX_PROC_FL, ")
            L_Sql.AppendLine(" ZN.ST_KAZN_KIN, ")
            ' START_ZAN adds to ST_KAZN_KIN the purchase and payment subtotals dated after
            ' ST_KAZN_YMD and before KikanFr; END_ZAN does the same through KikanTo. For example,
            ' ST_KAZN_KIN 100000 with a purchase subtotal of 30000 and a payment subtotal of
            ' -20000 gives 110000. A missing subtotal counts as 0.
            L_Sql.AppendLine(" (ZN.ST_KAZN_KIN + IsNull(B_Sir.KIN, 0) + IsNull(B_Sha.KIN, 0)) AS START_ZAN, ")
            L_Sql.AppendLine(" (ZN.ST_KAZN_KIN + IsNull(C_Sir.KIN, 0) + IsNull(C_Sha.KIN, 0)) AS END_ZAN ")

            L_Sql.AppendLine("FROM")
            L_Sql.AppendLine(" M64_SIHSK_ZAN AS ZN ")
            ' This inner join matches M42_SIRSK rows whose SIRSK_CD equals the balance row's
            ' SIHSK_CD. All optional filters live in this ON clause, so balance rows without a
            ' matching, qualifying M42_SIRSK row are dropped.
            L_Sql.AppendLine(" INNER JOIN M42_SIRSK AS SK ON ")
            '-----mod start 20180315--------------------------------------
            L_Sql.AppendLine(" SK.SIRSK_CD = ZN.SIHSK_CD AND ")
            ' Each optional condition ends in AND, and the KAISYA_CD test appended last closes
            ' this ON clause before the LEFT JOINs that follow.
            With m_Joken
                If .SihskCdFr <> "" Then
                    L_Sql.AppendLine(" ZN.SIHSK_CD >= '" & SqlStr(.SihskCdFr) & "' AND")
                End If
                If .SihskCdTo <> "" Then
                    L_Sql.AppendLine(" ZN.SIHSK_CD <= '" & SqlStr(.SihskCdTo) & "' AND")
                End If
                If .SirTanCd <> "" Then
                    L_Sql.AppendLine(" SK.EIG_TNT_CD = '" & SqlStr(.SirTanCd) & "' AND")
                End If
                If .SirskKbn1 <> "" Then
                    L_Sql.AppendLine(" SK.SIRSK_KBN1 = '" & SqlStr(m_Joken.SirskKbn1) & "' AND")
                End If
                If .SirskKbn2 <> "" Then
                    L_Sql.AppendLine(" SK.SIRSK_KBN2 = '" & SqlStr(m_Joken.SirskKbn2) & "' AND")
                End If
                If .SirskKbn3 <> "" Then
                    L_Sql.AppendLine(" SK.SIRSK_KBN3 = '" & SqlStr(m_Joken.SirskKbn3) & "' AND")
                End If
                If .SirskKbn4 <> "" Then
                    L_Sql.AppendLine(" SK.SIRSK_KBN4 = '" & SqlStr(m_Joken.SirskKbn4) & "' AND")
                End If
                If .SirskKbn5 <> "" Then
                    L_Sql.AppendLine(" SK.SIRSK_KBN5 = '" & SqlStr(m_Joken.SirskKbn5) & "' AND")
                End If
                If .SirJigyouCd <> "" Then
                    L_Sql.AppendLine(" SK.JIGYOU_CD = '" & SqlStr(m_Joken.SirJigyouCd) & "' AND")
                End If

                If .Jisya = JisyaSyuturyoku.Nasi Then
                    L_Sql.AppendLine(" SK.SIRSK_SYUBETU <> '1' AND")
                ElseIf .Jisya = JisyaSyuturyoku.Nomi Then
                    L_Sql.AppendLine(" SK.SIRSK_SYUBETU = '1' AND")
                End If

                '----- add start 20180316 操作側作成済み -----
                L_Sql.AppendLine(" SK.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                '-----mod end 20180315--------------------------------------
            End With
            ' Each subtotal is a derived table grouped by SIHSK_CD and left-joined, so a SIHSK_CD
            ' with no movements still appears. The B_ tables use the From window and the C_ tables
            ' use the To window.
            L_Sql.AppendLine(" LEFT JOIN (" & SubMakeSql_RuiSir_S("From") & ") AS B_Sir ON B_Sir.SIHSK_CD = ZN.SIHSK_CD ")
            L_Sql.AppendLine(" LEFT JOIN (" & SubMakeSql_RuiSha_S("From") & ") AS B_Sha ON B_Sha.SIHSK_CD = ZN.SIHSK_CD ")
            L_Sql.AppendLine(" LEFT JOIN (" & SubMakeSql_RuiSir_S("To") & ") AS C_Sir ON C_Sir.SIHSK_CD = ZN.SIHSK_CD ")
            L_Sql.AppendLine(" LEFT JOIN (" & SubMakeSql_RuiSha_S("To") & ") AS C_Sha ON C_Sha.SIHSK_CD = ZN.SIHSK_CD ")
            L_Sql.AppendLine("WHERE ")
            L_Sql.AppendLine(" ZN.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
            L_Sql.AppendLine("ORDER BY ZN.SIHSK_CD ")
            If gcnnMain.ExecuteAdapter(L_Sql.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "残高金額の取得に失敗しました"
                Exit Function
            End If
            GetZandaka_S = 0
        Catch exp As Exception
            Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = exp.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() + vbCrLf + sf.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' Builds a per-SIHSK_CD sum of purchase-side movements in R21_SIRSHA dated after each balance
    ''' row's ST_KAZN_YMD. With PI_Kikan "From" the sum stops before KikanFr; any other value runs
    ''' through KikanTo inclusive.
    ''' </summary>
    Public Function SubMakeSql_RuiSir_S(ByVal PI_Kikan As String) As String
        Dim L_Sql As New StringBuilder
        L_Sql.Length = 0
        L_Sql.AppendLine(" SELECT SIHSK_CD, SUM(KIN) AS KIN FROM (")
        L_Sql.AppendLine(" SELECT ")
        L_Sql.AppendLine(" TUR.SIHSK_CD, ")
        ' Under ZeiSyutuHou Gyou, each amount is KAIK_ZEIOFF plus KAIK_ZEI; any other method uses
        ' KAIK_ZEIOFF plus KAIK_IKKATUZEI. For example, KAIK_ZEIOFF 1000 with KAIK_ZEI 80 gives
        ' 1080 under Gyou.
        If m_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
            L_Sql.AppendLine("TUR.KAIK_ZEIOFF + TUR.KAIK_ZEI AS KIN ")
        Else
            L_Sql.AppendLine("TUR.KAIK_ZEIOFF + TUR.KAIK_IKKATUZEI AS KIN ")
        End If

        L_Sql.AppendLine("FROM")
        L_Sql.AppendLine(" M64_SIHSK_ZAN AS ZAN ")
        L_Sql.AppendLine(" INNER JOIN R21_SIRSHA AS TUR ON ")
        ' Purchase-side rows are those with DEN_BNR_CD '1', plus any row whose trimmed DENKU_CD is
        ' 965 or 995, whatever its DEN_BNR_CD.
        L_Sql.AppendLine(" (TUR.DEN_BNR_CD = '1' OR RTRIM(TUR.DENKU_CD) = '965' OR RTRIM(TUR.DENKU_CD) = '995' ) AND ")
        ' The lower bound is exclusive in both windows, so a movement dated on ST_KAZN_YMD itself
        ' is never added. A row dated on KikanFr falls in the To window but not the From window.
        If PI_Kikan = "From" Then
            L_Sql.AppendLine("TUR.DEN_YMD > ZAN.ST_KAZN_YMD AND ")
            L_Sql.AppendLine("TUR.DEN_YMD < '" & SqlStr(m_Joken.KikanFr) & "' AND ")
            L_Sql.AppendLine("TUR.SIHSK_CD = ZAN.SIHSK_CD AND ")
        Else
            L_Sql.AppendLine("TUR.DEN_YMD > ZAN.ST_KAZN_YMD AND ")
            L_Sql.AppendLine("TUR.DEN_YMD <= '" & SqlStr(m_Joken.KikanTo) & "' AND ")
            L_Sql.AppendLine("TUR.SIHSK_CD = ZAN.SIHSK_CD AND ")
        End If
        L_Sql.AppendLine(" TUR.KEIJO_FL = 1 AND ")
        L_Sql.AppendLine(" TUR.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
        ' Only rows whose C06_DENKU entry has a non-zero KAIK_FUGO and GENKAKE_FL 1 are counted.
        L_Sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
        L_Sql.AppendLine(" DN.KAIK_FUGO <> 0 AND ")
        L_Sql.AppendLine(" DN.GENKAKE_FL =1 AND ")
        L_Sql.AppendLine(" DN.DENKU_CD = TUR.DENKU_CD AND DN.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
        L_Sql.AppendLine(" WHERE ")
        L_Sql.AppendLine(" ZAN.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
        L_Sql.AppendLine(") AS RUI ")
        ' Grouping by SIHSK_CD gives at most one row per code, which GetZandaka_S joins on
        ' SIHSK_CD without multiplying balance rows.
        L_Sql.AppendLine("GROUP BY SIHSK_CD ")
        Return (L_Sql.ToString)
    End Function

    ''' <summary>
    ''' Same as SubMakeSql_RuiSir_S, but sums only rows with DEN_BNR_CD '3'. The date windows,
    ''' tax-column choice and C06_DENKU conditions are identical.
    ''' </summary>
    Public Function SubMakeSql_RuiSha_S(ByVal PI_Kikan As String) As String
        Dim L_Sql As New StringBuilder
        L_Sql.Length = 0
        L_Sql.AppendLine(" SELECT SIHSK_CD, SUM(KIN) AS KIN FROM (")
        L_Sql.AppendLine(" SELECT ")
        L_Sql.AppendLine(" TUR.SIHSK_CD, ")
        If m_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
            L_Sql.AppendLine("TUR.KAIK_ZEIOFF + TUR.KAIK_ZEI AS KIN ")
        Else
            L_Sql.AppendLine("TUR.KAIK_ZEIOFF + TUR.KAIK_IKKATUZEI AS KIN ")
        End If

        L_Sql.AppendLine("FROM")
        L_Sql.AppendLine(" M64_SIHSK_ZAN AS ZAN ")
        L_Sql.AppendLine(" INNER JOIN R21_SIRSHA AS TUR ON ")
        L_Sql.AppendLine(" (TUR.DEN_BNR_CD = '3') AND ")
        ' Uses the same exclusive lower bound at ST_KAZN_YMD and the same From/To split as the
        ' purchase subtotal, so both halves of START_ZAN and END_ZAN cover the same dates.
        If PI_Kikan = "From" Then
            L_Sql.AppendLine("TUR.DEN_YMD > ZAN.ST_KAZN_YMD AND ")
            L_Sql.AppendLine("TUR.DEN_YMD < '" & SqlStr(m_Joken.KikanFr) & "' AND ")
            L_Sql.AppendLine("TUR.SIHSK_CD = ZAN.SIHSK_CD AND ")
        Else
            L_Sql.AppendLine("TUR.DEN_YMD > ZAN.ST_KAZN_YMD AND ")
            L_Sql.AppendLine("TUR.DEN_YMD <= '" & SqlStr(m_Joken.KikanTo) & "' AND ")
            L_Sql.AppendLine("TUR.SIHSK_CD = ZAN.SIHSK_CD AND ")
        End If
        L_Sql.AppendLine(" TUR.KEIJO_FL = 1 AND ")
        L_Sql.AppendLine(" TUR.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
        L_Sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
        L_Sql.AppendLine(" DN.KAIK_FUGO <> 0 AND ")
        L_Sql.AppendLine(" DN.GENKAKE_FL =1 AND ")
        L_Sql.AppendLine(" DN.DENKU_CD = TUR.DENKU_CD AND DN.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
        L_Sql.AppendLine(" WHERE ")
        L_Sql.AppendLine(" ZAN.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
        L_Sql.AppendLine(") AS RUI ")
        L_Sql.AppendLine("GROUP BY SIHSK_CD ")
        Return (L_Sql.ToString)
    End Function

End Module
