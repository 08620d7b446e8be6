Partial Public Class CLS_D21_Htu

    ''' <summary>
    ''' 読込用SQL文作成
    ''' </summary>
    ''' <param name="PI_GetHdOnly">ヘッダのみの場合はTrueを指定</param>
    ''' <returns>SQL文字列</returns>
    ''' <remarks></remarks>
    Private Function MakeSqlRead(Optional ByVal PI_GetHdOnly As Boolean = False) As String
        ' Builds the read statement as text and returns it; nothing in this method runs it. The
        ' statement's shape depends on PI_GetHdOnly. The filter values come from m_Joken, and the
        ' company code comes from gstrKaiCd, which is repeated in every company-scoped join and at
        ' the end of the WHERE clause.
        Dim Sql As New System.Text.StringBuilder()

        Sql.Length = 0

        ' The select list has three parts: header columns that are always present, detail and
        ' aggregate columns added only when PI_GetHdOnly is False, and lookup columns shared by
        ' both modes. Each line ends in a comma except the final shared column, so the list stays
        ' valid either way.
        Sql.AppendLine("SELECT ")
        Sql.AppendLine(" HH.KAISYA_CD, ")
        Sql.AppendLine(" HH.HDATA_NO, ")
        Sql.AppendLine(" HH.HTU_NO, ")
        Sql.AppendLine(" HH.JDATA_NO, ")
        Sql.AppendLine(" HH.JYU_NO, ")
        Sql.AppendLine(" HH.SETL_YMD, ")
        Sql.AppendLine(" HH.DEN_YMD, ")
        Sql.AppendLine(" HH.NOUKI_YMD, ")
        Sql.AppendLine(" HH.TIKU_CD, ")
        Sql.AppendLine(" HH.SIHSK_CD, ")
        Sql.AppendLine(" HH.SIRSK_CD, ")
        Sql.AppendLine(" HH.SIRSK_NM1, ")
        Sql.AppendLine(" HH.SIRSK_NM2, ")
        Sql.AppendLine(" HH.GOTANTOU, ")
        Sql.AppendLine(" HH.KAKOU_FL, ")
        Sql.AppendLine(" HH.GENKAKE_FL, ")
        Sql.AppendLine(" HH.HTU_STATE, ")
        Sql.AppendLine(" HH.TAX_PROC_FL, ")
        Sql.AppendLine(" HH.TAN_CD, ")
        Sql.AppendLine(" HH.BUKA_CD, ")
        Sql.AppendLine(" HH.JIGYOU_CD, ")
        Sql.AppendLine(" HH.PROJ_CD, ")
        Sql.AppendLine(" HH.KENMEI, ")
        Sql.AppendLine(" HH.CHOKUSO_CD, ")
        Sql.AppendLine(" HH.CHOKUSO_NM1, ")
        Sql.AppendLine(" HH.CHOKUSO_NM2, ")
        Sql.AppendLine(" HH.POST_NO, ")
        Sql.AppendLine(" HH.ADR1, ")
        Sql.AppendLine(" HH.ADR2, ")
        Sql.AppendLine(" HH.TELNO, ")
        Sql.AppendLine(" HH.TEKI_CD, ")
        Sql.AppendLine(" HH.TEKI_NM1, ")
        Sql.AppendLine(" HH.TEKI_NM2, ")
        Sql.AppendLine(" HH.MEMO, ")
        Sql.AppendLine(" HH.FILE_PATH, ")
        Sql.AppendLine(" HH.CHECK_FL, ")
        Sql.AppendLine(" HH.DENHA_FL, ")
        Sql.AppendLine(" HH.TRK_YMD, ")
        Sql.AppendLine(" HH.MNT_YMD, ")
        Sql.AppendLine(" HH.CHG_YMD, ")
        Sql.AppendLine(" HH.INPMAN, ")
        Sql.AppendLine(" HH.CNTER, ")
        ' The detail columns whose names clash with header columns (JDATA_NO, JYU_NO, NOUKI_YMD,
        ' TRK_YMD, MNT_YMD, CHG_YMD, INPMAN, CNTER) are aliased with a Bd_ prefix. This lets a
        ' reader of the result tell the header value from the line value.
        If PI_GetHdOnly = False Then
            Sql.AppendLine(" HB.HMEI_SEQ, ")
            Sql.AppendLine(" HB.LINE_NO, ")
            Sql.AppendLine(" HB.DENKU_CD, ")
            Sql.AppendLine(" HB.JDATA_NO AS Bd_JDATA_NO, ")
            Sql.AppendLine(" HB.JYU_NO AS Bd_JYU_NO, ")
            Sql.AppendLine(" HB.JMEI_SEQ, ")
            Sql.AppendLine(" HB.NYUUKA_FL, ")
            Sql.AppendLine(" HB.PDATA_NO, ")
            Sql.AppendLine(" HB.PMEI_SEQ, ")
            Sql.AppendLine(" HB.SOUKO_CD, ")
            Sql.AppendLine(" HB.HIN_CD, ")
            Sql.AppendLine(" HB.SUNPOU_1, ")
            Sql.AppendLine(" HB.SUNPOU_2, ")
            Sql.AppendLine(" HB.SUNPOU_3, ")
            Sql.AppendLine(" HB.SUNPOU_4, ")
            Sql.AppendLine(" HB.KOUSA_1_P, ")
            Sql.AppendLine(" HB.KOUSA_1_N, ")
            Sql.AppendLine(" HB.KOUSA_2_P, ")
            Sql.AppendLine(" HB.KOUSA_2_N, ")
            Sql.AppendLine(" HB.KOUSA_3_P, ")
            Sql.AppendLine(" HB.KOUSA_3_N, ")
            Sql.AppendLine(" HB.KOUSA_4_P, ")
            Sql.AppendLine(" HB.KOUSA_4_N, ")
            Sql.AppendLine(" HB.HIN_NM1, ")
            Sql.AppendLine(" HB.KIKAKU, ")
            Sql.AppendLine(" HB.HIN_SYU_CD, ")
            Sql.AppendLine(" HB.KOUSEIHIN_FL, ")
            Sql.AppendLine(" HB.SET_OYAKO_FL, ")
            Sql.AppendLine(" HB.KAZEI_CD, ")
            Sql.AppendLine(" HB.ZEIRIT, ")
            Sql.AppendLine(" HB.G_TANKA_KBN, ")
            Sql.AppendLine(" HB.TANI_JUR, ")
            Sql.AppendLine(" HB.SUR, ")
            Sql.AppendLine(" HB.HTU_NAGASA, ")
            Sql.AppendLine(" HB.INSU, ")
            Sql.AppendLine(" HB.SUR_TANI_NM, ")
            Sql.AppendLine(" HB.JUR, ")
            Sql.AppendLine(" HB.TANKA, ")
            Sql.AppendLine(" HB.KIN, ")
            Sql.AppendLine(" HB.ZEIOFF, ")
            Sql.AppendLine(" HB.ZEI, ")
            Sql.AppendLine(" HB.IKKATUZEI, ")
            Sql.AppendLine(" HB.NOUKI_YMD AS Bd_NOUKI_YMD, ")
            Sql.AppendLine(" HB.BIKOU, ")
            Sql.AppendLine(" HB.CHECK_MK, ")
            Sql.AppendLine(" HB.CHOKUSO_FL, ")
            Sql.AppendLine(" HB.TRK_YMD AS Bd_TRK_YMD, ")
            Sql.AppendLine(" HB.MNT_YMD AS Bd_MNT_YMD, ")
            Sql.AppendLine(" HB.CHG_YMD AS Bd_CHG_YMD, ")
            Sql.AppendLine(" HB.INPMAN AS Bd_INPMAN, ")
            Sql.AppendLine(" HB.CNTER AS Bd_CNTER, ")
            ' Every lookup from a LEFT JOIN is wrapped in ISNULL. When no master row matches, text
            ' columns come back as '' and numeric ones as 0, so these result columns never hold
            ' NULL.
            Sql.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")
            Sql.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
            Sql.AppendLine(" ISNULL(SK.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ")
            Sql.AppendLine(" ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            Sql.AppendLine(" ISNULL(HS.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")
            Sql.AppendLine(" ISNULL(KH.KAZEI_RM, '') AS KAZEI_RM, ")
            ' These aggregates total the receipt rows (HNR) for each detail line. COUNT of a
            ' column skips NULLs, so a line with no receipt rows counts 0. SUM over no rows is
            ' NULL, which ISNULL turns into 0. Example: two receipt rows with SIR_INSU 3 and 5
            ' give NyuukaCnt 2 and NyuukaInsu 8. These aggregates are the reason the detailed mode
            ' needs GROUP BY.
            Sql.AppendLine(" ISNULL(COUNT(HNR.NYUUKA_NO), 0) AS NyuukaCnt, ")
            Sql.AppendLine(" ISNULL(SUM(HNR.SIR_INSU), 0) AS NyuukaInsu, ")
            Sql.AppendLine(" ISNULL(SUM(HNR.SIR_JUR), 0) AS NyuukaJur, ")
            Sql.AppendLine(" ISNULL(SUM(HNR.SIR_NAGASA), 0) AS NyuukaNagasa, ")
            Sql.AppendLine(" ISNULL(SUM(HNR.SIR_KIN), 0) AS NyuukaKin, ")
            Sql.AppendLine(" ISNULL(HN.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
            Sql.AppendLine(" ISNULL(HN.SYOKEIHI_FL, 0) AS Hin_SYOKEIHI_FL, ")
            ' CStr(0) concatenates the literal 0, so this is the same as writing
            ' ISNULL(HN.JUR_HSU_FL, 0).
            Sql.AppendLine(" ISNULL(HN.JUR_HSU_FL," & CStr(0) & ") AS Hin_JUR_HSU_FL, ")
            ' KS, HY and KJ are joined through codes held on the item master HN, not on the detail
            ' line. If HN has no match, all three also miss and these columns fall back to 0.
            Sql.AppendLine(" ISNULL(KS.HIJYU,0) AS Kou_HIJYU, ")
            Sql.AppendLine(" ISNULL(HY.METUKE,0) AS Hyo_METUKE, ")
            Sql.AppendLine(" ISNULL(KJ.JUR_KEI_FL," & CStr(0) & ") AS Kei_JUR_KEI_FL, ")
            Sql.AppendLine(" ISNULL(HN.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ")
            Sql.AppendLine(" ISNULL(HN.LOT_FL, " & CStr(0) & ") AS Hin_LOT_FL, ")
            Sql.AppendLine(" ISNULL(HN.ZAIKO_YOUHI, " & CStr(0) & ") AS Hin_ZAIKO_YOUHI, ")
            Sql.AppendLine(" ISNULL(HN.SUR_KANRI_KBN, " & CStr(0) & ") AS Hin_SUR_KANRI_KBN, ")
            ' JLINE_NO is the line number of the order detail row matched on JDATA_NO plus
            ' JMEI_SEQ. It is 0 when the detail line has no matching order row.
            Sql.AppendLine(" ISNULL(JB.LINE_NO, 0) AS JLINE_NO, ")
        End If
        ' The counter lookups fall back to -1 instead of 0. A missing order header or supplier row
        ' therefore yields a value that differs from a stored counter of 0.
        Sql.AppendLine(" ISNULL(JH.CNTER, -1) AS CNTER_Jyu, ")
        Sql.AppendLine(" ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
        Sql.AppendLine(" ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, ")
        Sql.AppendLine(" ISNULL(SR.KNG_HSU_FL, " & CStr(0) & ") AS KNG_HSU_FL, ")
        Sql.AppendLine(" ISNULL(SR.TAX_HSU_FL, " & CStr(0) & ") AS TAX_HSU_FL, ")
        Sql.AppendLine(" ISNULL(SR.CNTER, -1) AS CNTER_Sir, ")
        Sql.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
        Sql.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
        ' M29_TANTO is joined twice under different aliases: TN resolves HH.TAN_CD, and M29_INP
        ' resolves HH.INPMAN. This gives two independent names from the same master. This column
        ' closes the select list, so it has no comma.
        Sql.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")
        Sql.AppendLine("FROM ")
        Sql.AppendLine(" D21_HTU_HD AS HH ")
        If PI_GetHdOnly = False Then
            ' Because this is an INNER JOIN, a header with no detail rows drops out of the
            ' detailed result, although it still appears in header-only mode. Each header produces
            ' one row per detail line.
            Sql.AppendLine(" INNER JOIN D22_HTU_BD AS HB ON ")
            Sql.AppendLine("   HB.HDATA_NO = HH.HDATA_NO AND ")
            ' Every company-scoped join repeats the KAISYA_CD condition. This keeps lookups from
            ' matching rows of another company that share the same code.
            Sql.AppendLine("   HB.KAISYA_CD = '" & gstrKaiCd & "' ")
            Sql.AppendLine(" LEFT JOIN C06_DENKU AS DK ON ")
            Sql.AppendLine("   DK.DENKU_CD = HB.DENKU_CD AND ")
            Sql.AppendLine("   DK.KAISYA_CD = '" & gstrKaiCd & "' ")
            Sql.AppendLine(" LEFT JOIN M50_SOUKO AS SK ON ")
            Sql.AppendLine("   SK.SOUKO_CD = HB.SOUKO_CD AND ")
            Sql.AppendLine("   SK.KAISYA_CD = '" & gstrKaiCd & "' ")
            Sql.AppendLine(" LEFT JOIN M62_HIN_SYU AS HS ON ")
            Sql.AppendLine("   HS.HIN_SYU_CD = HB.HIN_SYU_CD AND ")
            Sql.AppendLine("   HS.KAISYA_CD = '" & gstrKaiCd & "' ")
            Sql.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KH ON ")
            ' The tax master is matched on the tax code alone, with no KAISYA_CD condition, unlike
            ' the other joins.
            Sql.AppendLine("   (HB.KAZEI_CD = KH.KAZEI) ")
            ' This join repeats each detail line once per matching receipt row. The GROUP BY
            ' further down collapses those repeats back to one row per line while the SUMs and
            ' COUNT add them up.
            Sql.AppendLine(" LEFT JOIN D23_HTU_NYUUKA AS HNR ON ")
            Sql.AppendLine("   HNR.HDATA_NO = HB.HDATA_NO AND ")
            Sql.AppendLine("   HNR.HMEI_SEQ = HB.HMEI_SEQ AND ")
            Sql.AppendLine("   HNR.KAISYA_CD = '" & gstrKaiCd & "' ")

            Sql.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
            Sql.AppendLine("   HN.HIN_CD = HB.HIN_CD AND ")
            Sql.AppendLine("   HN.KAISYA_CD = '" & gstrKaiCd & "' ")

            Sql.AppendLine(" LEFT JOIN M11_KOUSYU AS KS ON ")
            Sql.AppendLine("   KS.KOUSYU_CD = HN.KOUSYU_CD AND ")
            Sql.AppendLine("   KS.KAISYA_CD = '" & gstrKaiCd & "' ")

            Sql.AppendLine(" LEFT JOIN M67_HYOMEN AS HY ON ")
            Sql.AppendLine("   HY.HYOMEN_CD = HN.HYOMEN_CD AND ")
            Sql.AppendLine("   HY.KAISYA_CD = '" & gstrKaiCd & "' ")

            Sql.AppendLine(" LEFT JOIN M12_KEIJOU AS KJ ON ")
            Sql.AppendLine("   KJ.KEIJOU_CD = HN.KEIJOU_CD AND ")
            Sql.AppendLine("   KJ.KAISYA_CD = '" & gstrKaiCd & "' ")

            Sql.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            Sql.AppendLine("   JB.JDATA_NO = HB.JDATA_NO AND ")
            Sql.AppendLine("   JB.JMEI_SEQ = HB.JMEI_SEQ AND ")
            Sql.AppendLine("   JB.KAISYA_CD = '" & gstrKaiCd & "' ")
        End If
        ' These joins use only header columns. That is why they are shared by both modes and can
        ' be appended after the optional detail block.
        Sql.AppendLine(" LEFT JOIN D06_JYU_HD AS JH ON ")
        Sql.AppendLine("   JH.JDATA_NO = HH.JDATA_NO AND ")
        Sql.AppendLine("   JH.KAISYA_CD = '" & gstrKaiCd & "' ")
        Sql.AppendLine(" LEFT JOIN M27_TIKU AS TI ON ")
        Sql.AppendLine("   TI.TIKU_CD = HH.TIKU_CD AND ")
        Sql.AppendLine("   TI.KAISYA_CD = '" & gstrKaiCd & "' ")
        Sql.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON ")
        Sql.AppendLine("   SR.SIRSK_CD = HH.SIRSK_CD AND ")
        Sql.AppendLine("   SR.KAISYA_CD = '" & gstrKaiCd & "' ")
        Sql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
        Sql.AppendLine("   TN.TAN_CD = HH.TAN_CD AND ")
        Sql.AppendLine("   TN.KAISYA_CD = '" & gstrKaiCd & "' ")
        Sql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        Sql.AppendLine("   JG.JIGYOU_CD = HH.JIGYOU_CD AND ")
        Sql.AppendLine("   JG.KAISYA_CD = '" & gstrKaiCd & "' ")

        Sql.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        Sql.AppendLine("   M29_INP.TAN_CD = HH.INPMAN AND ")
        Sql.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' Each optional condition is written with a trailing AND, and the company condition always
        ' closes the clause. Any combination of filters, including none, therefore gives valid
        ' SQL. Example: with only HDataNo_Fr = 100, the clause reads "HH.HDATA_NO >= 100 AND
        ' HH.KAISYA_CD = '...'".
        Sql.AppendLine("WHERE ")

        With m_Joken
            ' Numeric range filters treat 0 as "not set", so 0 itself can never be used as a
            ' bound. The flag filters further down use -1 as "not set" instead.
            If .HDataNo_Fr <> 0 Then
                Sql.AppendLine(" HH.HDATA_NO >= " & CStr(.HDataNo_Fr) & " AND ")
            End If
            If .HDataNo_To <> 0 Then
                Sql.AppendLine(" HH.HDATA_NO <= " & CStr(.HDataNo_To) & " AND ")
            End If
            If .HtuNo_Fr <> "" Then
                ' Number filters are compared as text. The input is trimmed and left-padded with
                ' spaces to 9 characters, so '123' becomes six spaces followed by 123 and compares
                ' by length-aligned digits. Inputs longer than 9 characters are left as trimmed.
                ' Doubling single quotes keeps an embedded quote inside the literal.
                Sql.AppendLine(" HH.HTU_NO >= '" & .HtuNo_Fr.Trim.PadLeft(9).Replace("'", "''") & "' AND ")
            End If
            If .HtuNo_To <> "" Then
                Sql.AppendLine(" HH.HTU_NO <= '" & .HtuNo_To.Trim.PadLeft(9).Replace("'", "''") & "' AND ")
            End If
            If .KakouFl <> -1 Then
                Sql.AppendLine(" HH.KAKOU_FL = " & CStr(.KakouFl) & " AND ")
            End If
            If .HtuState <> -1 Then
                Sql.AppendLine(" HH.HTU_STATE = " & CStr(.HtuState) & " AND ")
            End If
            If .JDataNo_Fr <> 0 Then
                Sql.AppendLine(" HH.JDATA_NO >= " & CStr(.JDataNo_Fr) & " AND ")
            End If
            If .JDataNo_To <> 0 Then
                ' An upper bound alone would also match headers whose JDATA_NO is 0, because 0 is
                ' below any positive bound. This extra condition excludes them.
                Sql.AppendLine(" HH.JDATA_NO <> 0 AND ")
                Sql.AppendLine(" HH.JDATA_NO <= " & CStr(.JDataNo_To) & " AND ")
            End If
            If .JyuNo_Fr <> "" Then
                Sql.AppendLine(" HH.JYU_NO >= '" & .JyuNo_Fr.Trim.PadLeft(9).Replace("'", "''") & "' AND ")
            End If
            If .JyuNo_To <> "" Then
                ' The same idea applies to the text bound. A blank JYU_NO would sort below any
                ' padded upper bound, so blank values are excluded before the <= test.
                Sql.AppendLine(" LTRIM(HH.JYU_NO) <> '' AND ")
                Sql.AppendLine(" HH.JYU_NO <= '" & .JyuNo_To.Trim.PadLeft(9).Replace("'", "''") & "' AND ")
            End If
            If .SihskCd <> "" Then
                Sql.AppendLine(" HH.SIHSK_CD = '" & .SihskCd.Replace("'", "''") & "' AND ")
            End If
            If .SirskCd <> "" Then
                Sql.AppendLine(" HH.SIRSK_CD = '" & .SirskCd.Replace("'", "''") & "' AND ")
            End If
            If .TanCd <> "" Then
                Sql.AppendLine(" HH.TAN_CD = '" & .TanCd.Replace("'", "''") & "' AND ")
            End If
            ' Date and code filters are passed through as given, with no trim or padding. Only
            ' their quotes are doubled.
            If .DenYmd_Fr <> "" Then
                Sql.AppendLine(" HH.DEN_YMD >= '" & .DenYmd_Fr.Replace("'", "''") & "' AND ")
            End If
            If .DenYmd_To <> "" Then
                Sql.AppendLine(" HH.DEN_YMD <= '" & .DenYmd_To.Replace("'", "''") & "' AND ")
            End If
            If .Inpman <> "" Then
                Sql.AppendLine(" HH.INPMAN = '" & .Inpman.Replace("'", "''") & "' AND ")
            End If
            If .ImportFl <> -1 Then
                Sql.AppendLine(" HH.IMPORT_FL = " & CStr(.ImportFl) & " AND ")
            End If
            If .Trk_Ymd_Fr <> "" Then
                Sql.AppendLine(" HH.TRK_YMD >= '" & .Trk_Ymd_Fr.Replace("'", "''") & "' AND ")
            End If
            If .Trk_Ymd_To <> "" Then
                Sql.AppendLine(" HH.TRK_YMD <= '" & .Trk_Ymd_To.Replace("'", "''") & "' AND ")
            End If
        End With

        ' The company condition is always present, which makes it the fixed last term of the WHERE
        ' clause that absorbs the trailing ANDs above.
        Sql.AppendLine(" HH.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' Grouping is added only in detailed mode, because only that mode selects aggregates. The
        ' list must name every non-aggregated select expression by its underlying column, not by
        ' its alias. Adding a column to the detailed select list without adding it here would make
        ' the statement fail.
        If PI_GetHdOnly = False Then
            Sql.AppendLine("GROUP BY ")
            Sql.AppendLine(" HH.KAISYA_CD, ")
            Sql.AppendLine(" HH.HDATA_NO, ")
            Sql.AppendLine(" HH.HTU_NO, ")
            Sql.AppendLine(" HH.JDATA_NO, ")
            Sql.AppendLine(" HH.JYU_NO, ")
            Sql.AppendLine(" HH.SETL_YMD, ")
            Sql.AppendLine(" HH.DEN_YMD, ")
            Sql.AppendLine(" HH.NOUKI_YMD, ")
            Sql.AppendLine(" HH.TIKU_CD, ")
            Sql.AppendLine(" HH.SIHSK_CD, ")
            Sql.AppendLine(" HH.SIRSK_CD, ")
            Sql.AppendLine(" HH.SIRSK_NM1, ")
            Sql.AppendLine(" HH.SIRSK_NM2, ")
            Sql.AppendLine(" HH.GOTANTOU, ")
            Sql.AppendLine(" HH.KAKOU_FL, ")
            Sql.AppendLine(" HH.GENKAKE_FL, ")
            Sql.AppendLine(" HH.HTU_STATE, ")
            Sql.AppendLine(" HH.TAX_PROC_FL, ")
            Sql.AppendLine(" HH.TAN_CD, ")
            Sql.AppendLine(" HH.BUKA_CD, ")
            Sql.AppendLine(" HH.JIGYOU_CD, ")
            Sql.AppendLine(" HH.PROJ_CD, ")
            Sql.AppendLine(" HH.KENMEI, ")
            Sql.AppendLine(" HH.CHOKUSO_CD, ")
            Sql.AppendLine(" HH.CHOKUSO_NM1, ")
            Sql.AppendLine(" HH.CHOKUSO_NM2, ")
            Sql.AppendLine(" HH.POST_NO, ")
            Sql.AppendLine(" HH.ADR1, ")
            Sql.AppendLine(" HH.ADR2, ")
            Sql.AppendLine(" HH.TELNO, ")
            Sql.AppendLine(" HH.TEKI_CD, ")
            Sql.AppendLine(" HH.TEKI_NM1, ")
            Sql.AppendLine(" HH.TEKI_NM2, ")
            Sql.AppendLine(" HH.MEMO, ")
            Sql.AppendLine(" HH.FILE_PATH, ")
            Sql.AppendLine(" HH.CHECK_FL, ")
            Sql.AppendLine(" HH.DENHA_FL, ")
            Sql.AppendLine(" HH.TRK_YMD, ")
            Sql.AppendLine(" HH.MNT_YMD, ")
            Sql.AppendLine(" HH.CHG_YMD, ")
            Sql.AppendLine(" HH.INPMAN, ")
            Sql.AppendLine(" HH.CNTER, ")

            Sql.AppendLine(" HB.HMEI_SEQ, ")
            Sql.AppendLine(" HB.LINE_NO, ")
            Sql.AppendLine(" HB.DENKU_CD, ")
            Sql.AppendLine(" HB.JDATA_NO, ")
            Sql.AppendLine(" HB.JYU_NO, ")
            Sql.AppendLine(" HB.JMEI_SEQ, ")
            Sql.AppendLine(" HB.NYUUKA_FL, ")
            Sql.AppendLine(" HB.PDATA_NO, ")
            Sql.AppendLine(" HB.PMEI_SEQ, ")
            Sql.AppendLine(" HB.SOUKO_CD, ")
            Sql.AppendLine(" HB.HIN_CD, ")
            Sql.AppendLine(" HB.SUNPOU_1, ")
            Sql.AppendLine(" HB.SUNPOU_2, ")
            Sql.AppendLine(" HB.SUNPOU_3, ")
            Sql.AppendLine(" HB.SUNPOU_4, ")
            Sql.AppendLine(" HB.KOUSA_1_P, ")
            Sql.AppendLine(" HB.KOUSA_1_N, ")
            Sql.AppendLine(" HB.KOUSA_2_P, ")
            Sql.AppendLine(" HB.KOUSA_2_N, ")
            Sql.AppendLine(" HB.KOUSA_3_P, ")
            Sql.AppendLine(" HB.KOUSA_3_N, ")
            Sql.AppendLine(" HB.KOUSA_4_P, ")
            Sql.AppendLine(" HB.KOUSA_4_N, ")
            Sql.AppendLine(" HB.HIN_NM1, ")
            Sql.AppendLine(" HB.KIKAKU, ")
            Sql.AppendLine(" HB.HIN_SYU_CD, ")
            Sql.AppendLine(" HB.KOUSEIHIN_FL, ")
            Sql.AppendLine(" HB.SET_OYAKO_FL, ")
            Sql.AppendLine(" HB.KAZEI_CD, ")
            Sql.AppendLine(" HB.ZEIRIT, ")
            Sql.AppendLine(" HB.G_TANKA_KBN, ")
            Sql.AppendLine(" HB.TANI_JUR, ")
            Sql.AppendLine(" HB.SUR, ")
            Sql.AppendLine(" HB.HTU_NAGASA, ")
            Sql.AppendLine(" HB.INSU, ")
            Sql.AppendLine(" HB.SUR_TANI_NM, ")
            Sql.AppendLine(" HB.JUR, ")
            Sql.AppendLine(" HB.TANKA, ")
            Sql.AppendLine(" HB.KIN, ")
            Sql.AppendLine(" HB.ZEIOFF, ")
            Sql.AppendLine(" HB.ZEI, ")
            Sql.AppendLine(" HB.IKKATUZEI, ")
            Sql.AppendLine(" HB.NOUKI_YMD, ")
            Sql.AppendLine(" HB.BIKOU, ")
            Sql.AppendLine(" HB.CHECK_MK, ")
            Sql.AppendLine(" HB.CHOKUSO_FL, ")
            Sql.AppendLine(" HB.TRK_YMD, ")
            Sql.AppendLine(" HB.MNT_YMD, ")
            Sql.AppendLine(" HB.CHG_YMD, ")
            Sql.AppendLine(" HB.INPMAN, ")
            Sql.AppendLine(" HB.CNTER, ")
            Sql.AppendLine(" DK.DENKU_RM, ")
            Sql.AppendLine(" SK.SOUKO_RM, ")
            Sql.AppendLine(" SK.JIGYOU_CD, ")
            Sql.AppendLine(" HS.HIN_SYU_RM, ")
            Sql.AppendLine(" HS.HIN_SYU_BNR, ")
            Sql.AppendLine(" KH.KAZEI_RM, ")
            Sql.AppendLine(" HN.JIGYOU_CD, ")
            Sql.AppendLine(" HN.SYOKEIHI_FL, ")
            Sql.AppendLine(" JUR_HSU_FL, ")
            Sql.AppendLine(" KS.HIJYU, ")
            Sql.AppendLine(" HY.METUKE, ")
            Sql.AppendLine(" KJ.JUR_KEI_FL, ")
            Sql.AppendLine(" HN.KAZEI_SIRCD, ")
            Sql.AppendLine(" HN.LOT_FL, ")
            Sql.AppendLine(" HN.ZAIKO_YOUHI, ")
            Sql.AppendLine(" HN.SUR_KANRI_KBN, ")
            Sql.AppendLine(" JB.LINE_NO, ")
            Sql.AppendLine(" JH.CNTER, ")
            Sql.AppendLine(" TI.TIKU_NM, ")
            Sql.AppendLine(" SR.SIRSK_RM, ")
            Sql.AppendLine(" SR.KNG_HSU_FL, ")
            Sql.AppendLine(" SR.TAX_HSU_FL, ")
            Sql.AppendLine(" SR.CNTER, ")
            Sql.AppendLine(" TN.TAN_RM, ")
            Sql.AppendLine(" JG.JIGYOU_RM, ")
            Sql.AppendLine(" M29_INP.TAN_RM ")
        End If

        ' The default order is header number, then detail line number. This keeps each header's
        ' lines contiguous and in line order. In header-only mode HB is not joined, so only the
        ' header key is used.
        Sql.AppendLine("ORDER BY ")
        '明細を行No順で表示させるように２ソートキーにしておく
        With m_Joken
            If .OrderBy = "" Then
                Sql.AppendLine(" HH.HDATA_NO ASC ")
                If PI_GetHdOnly = False Then
                    Sql.AppendLine(" , HB.LINE_NO ASC ")
                End If
            Else
                ' A custom OrderBy is inserted verbatim. It may only name columns or aliases that
                ' exist in the chosen mode; for example, HB.LINE_NO would fail when PI_GetHdOnly
                ' is True.
                Sql.AppendLine(" " & .OrderBy & " ")
            End If
        End With

        ' The returned string ends with a line break, because every fragment was added with
        ' AppendLine.
        Return Sql.ToString

    End Function


End Class
