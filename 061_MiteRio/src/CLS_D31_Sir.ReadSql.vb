Option Explicit On
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports FarPoint.Win
Partial Public Class CLS_D31_Sir
    ''' <summary>
    ''' Builds the read SQL from the conditions in m_Joken and returns it as text without running
    ''' it. With PI_GetHdOnly = False it returns one row per matching body line: the header, body,
    ''' lookup-name columns and aggregated arrival and lot-usage counts. With True it reads
    ''' D31_SIR_HD alone and returns one row per matching header. The WHERE fragment is built first
    ''' because it is reused in the main query and inside every aggregate subquery.
    ''' </summary>
    Private Function MakeSqlRead(Optional PI_GetHdOnly As Boolean = False) As String
        '/ MEMO  :  主SQLより取得
        '/ Parm  :  IN)なし
        '/ Return: SQL
        Dim WW_SQL As System.Text.StringBuilder
        ' Holds the finished WHERE fragment. Each condition is appended as "<test> AND " and the
        ' company-code test comes last, so the chain always ends without a dangling AND.
        Dim WW_SqlWhere As String

        ' A single builder is used twice: first for the WHERE fragment, then cleared by setting
        ' Length to 0 and reused for the full statement.
        WW_SQL = New System.Text.StringBuilder

        '/ 条件句生成（Where句）
        WW_SQL.Length = 0
        ' Each field acts as a filter only when it differs from its "unset" value. That is 0 for
        ' the numeric range fields and GenkakeFl, an empty string for text fields, and -1 for
        ' KakouFl and ImportFl, so 0 can be filtered on for the last two but not for GenkakeFl.
        With m_Joken
            ' Numeric values are concatenated without quotes. For example, DataNo_Fr = 100 and
            ' DataNo_To = 200 produce " SH.DATA_NO >= 100 AND " and " SH.DATA_NO <= 200 AND " on
            ' separate lines, and either bound may be used alone.
            If .DataNo_Fr <> 0 Then
                WW_SQL.AppendLine(" SH.DATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> 0 Then
                WW_SQL.AppendLine(" SH.DATA_NO <= " & .DataNo_To & " AND ")
            End If
            ' The slip number is compared as a number when the text parses as one and as a quoted
            ' string otherwise. CInt rounds fractional text, e.g. "12.6" becomes 13, and numeric
            ' text outside the Integer range makes CInt throw OverflowException before any SQL is
            ' produced.
            If .DenNo_Fr <> "" Then
                ' IsNumeric also accepts text with surrounding spaces or a sign, so " 0050" is
                ' sent as 50 and "-3" as -3.
                If IsNumeric(.DenNo_Fr) Then
                    WW_SQL.AppendLine(" SH.DEN_NO >= " & CInt(.DenNo_Fr) & " AND ")
                Else
                    WW_SQL.AppendLine(" SH.DEN_NO >= '" & EscSqlLiteral(.DenNo_Fr) & "' AND ")
                End If
            End If
            If .DenNo_To <> "" Then
                If IsNumeric(.DenNo_To) Then
                    WW_SQL.AppendLine(" SH.DEN_NO <= " & CInt(.DenNo_To) & " AND ")
                Else
                    WW_SQL.AppendLine(" SH.DEN_NO <= '" & EscSqlLiteral(.DenNo_To) & "' AND ")
                End If
            End If
            ' GenkakeFl uses 0 as "no condition", so this filter can select a non-zero flag only.
            If .GenkakeFl <> 0 Then
                WW_SQL.AppendLine(" SH.GENKAKE_FL = " & .GenkakeFl & " AND ")
            End If
            ' KakouFl uses -1 as "no condition", which lets a caller filter explicitly for rows
            ' where the flag is 0.
            If .KakouFl <> -1 Then
                WW_SQL.AppendLine(" SH.KAKOU_FL = " & .KakouFl & " AND ")
            End If
            If .HDataNo_Fr <> 0 Then
                WW_SQL.AppendLine(" SH.HDATA_NO >= " & .HDataNo_Fr & " AND ")
            End If
            ' When an upper bound is given, rows whose HDATA_NO is 0 are excluded first. Otherwise
            ' "<= To" alone would also return headers that have no linked order number, because 0
            ' is below every bound.
            If .HDataNo_To <> 0 Then
                WW_SQL.AppendLine(" SH.HDATA_NO <> 0 AND ")
                WW_SQL.AppendLine(" SH.HDATA_NO <= " & .HDataNo_To & " AND ")
            End If
            ' The text is trimmed and left-padded with spaces to 9 characters before the string
            ' comparison, so "123" becomes six spaces followed by "123" and compares by width
            ' rather than by first digit. Input longer than 9 characters is left as it is after
            ' trimming.
            If .HtuNo_Fr <> "" Then
                WW_SQL.AppendLine(" SH.HTU_NO >= '" & EscSqlLiteral(.HtuNo_Fr.Trim.PadLeft(9)) & "' AND ")
            End If
            ' As with HDATA_NO, blank HTU_NO values are excluded first. A blank or all-space value
            ' sorts below any padded bound and would otherwise pass the "<=" test.
            If .HtuNo_To <> "" Then
                WW_SQL.AppendLine(" RTRIM(SH.HTU_NO) <> '' AND ")
                WW_SQL.AppendLine(" SH.HTU_NO <= '" & EscSqlLiteral(.HtuNo_To.Trim.PadLeft(9)) & "' AND ")
            End If
            ' Same pattern as HDATA_NO: 0 means no lower bound, and an upper bound also drops rows
            ' whose JDATA_NO is 0.
            If .JDataNo_Fr <> 0 Then
                WW_SQL.AppendLine(" SH.JDATA_NO >= " & .JDataNo_Fr & " AND ")
            End If
            If .JDataNo_To <> 0 Then
                WW_SQL.AppendLine(" SH.JDATA_NO <> 0 AND ")
                WW_SQL.AppendLine(" SH.JDATA_NO <= " & .JDataNo_To & " AND ")
            End If
            ' Same padding rule as HTU_NO. A 9-character left-padded string keeps the comparison
            ' aligned, and a given upper bound also excludes blank JYU_NO values.
            If .JyuNo_Fr <> "" Then
                WW_SQL.AppendLine(" SH.JYU_NO >= '" & EscSqlLiteral(.JyuNo_Fr.Trim.PadLeft(9)) & "' AND ")
            End If
            If .JyuNo_To <> "" Then
                WW_SQL.AppendLine(" RTRIM(SH.JYU_NO) <> '' AND ")
                WW_SQL.AppendLine(" SH.JYU_NO <= '" & EscSqlLiteral(.JyuNo_To.Trim.PadLeft(9)) & "' AND ")
            End If
            ' SihskCd takes two forms: a single code compared with "=", or a comma-separated list
            ' used with IN.
            If .SihskCd <> "" Then
                ' When a comma is present, the text goes into the IN list verbatim, without the
                ' quote doubling used elsewhere. Each item must therefore already be a complete
                ' SQL literal, for example 'A01','B02'.
                If .SihskCd.IndexOf(",") >= 0 Then
                    WW_SQL.AppendLine(" SH.SIHSK_CD IN (" & .SihskCd & ") AND ")
                Else
                    WW_SQL.AppendLine(" SH.SIHSK_CD = '" & EscSqlLiteral(.SihskCd) & "' AND ")
                End If
            End If
            If .SirskCd <> "" Then
                WW_SQL.AppendLine(" SH.SIRSK_CD = '" & EscSqlLiteral(.SirskCd) & "' AND ")
            End If
            If .TanCd <> "" Then
                WW_SQL.AppendLine(" SH.TAN_CD = '" & EscSqlLiteral(.TanCd) & "' AND ")
            End If
            ' Slip dates are compared as quoted strings. The range is correct only when both sides
            ' share one fixed-width, zero-padded format, so that string order equals date order.
            If .DenYmd_Fr <> "" Then
                WW_SQL.AppendLine(" SH.DEN_YMD >= '" & EscSqlLiteral(.DenYmd_Fr) & "' AND ")
            End If
            If .DenYmd_To <> "" Then
                WW_SQL.AppendLine(" SH.DEN_YMD <= '" & EscSqlLiteral(.DenYmd_To) & "' AND ")
            End If
            ' Closing-date bounds pass through Com06.Com06_DDto99 before quoting, unlike the other
            ' date fields. The SQL therefore compares against that function's result, not the raw
            ' input.
            If .SimeYmd_Fr <> "" Then
                WW_SQL.AppendLine(" SH.SIME_YMD >= '" & EscSqlLiteral(Com06.Com06_DDto99(.SimeYmd_Fr)) & "' AND ")
            End If
            If .SimeYmd_To <> "" Then
                WW_SQL.AppendLine(" SH.SIME_YMD <= '" & EscSqlLiteral(Com06.Com06_DDto99(.SimeYmd_To)) & "' AND ")
            End If
            If .Inpman <> "" Then
                WW_SQL.AppendLine(" SH.INPMAN = '" & EscSqlLiteral(.Inpman) & "' AND ")
            End If
            ' ImportFl, like KakouFl, uses -1 as "no condition", so 0 is a valid filter value.
            If .ImportFl <> -1 Then
                WW_SQL.AppendLine(" SH.IMPORT_FL = " & .ImportFl & " AND ")
            End If
            If .Trk_Ymd_Fr <> "" Then
                WW_SQL.AppendLine(" SH.TRK_YMD >= '" & EscSqlLiteral(.Trk_Ymd_Fr) & "' AND ")
            End If
            If .Trk_Ymd_To <> "" Then
                WW_SQL.AppendLine(" SH.TRK_YMD <= '" & EscSqlLiteral(.Trk_Ymd_To) & "' AND ")
            End If
            ' DenkuCd is inserted without quotes; the comment on the next line requires a numeric
            ' value. The form depends on the mode, because the body table is joined only when body
            ' lines are read.
            If .DenkuCd <> "" Then
                If PI_GetHdOnly = False Then
                    ' In detail mode the body row itself is filtered, so only lines with this code
                    ' are returned, and header columns repeat for each of those lines.
                    WW_SQL.AppendLine(" SB.DENKU_CD = " & .DenkuCd & " AND ")       '伝区は数字色必須パラメータ
                Else
                    ' In header-only mode SB is not joined, so an EXISTS subquery keeps a header
                    ' when at least one of its body lines has this code. The header then appears
                    ' once no matter how many lines match.
                    WW_SQL.AppendLine(" EXISTS (SELECT 1 FROM D32_SIR_BD AS SB WHERE SB.DATA_NO = SH.DATA_NO AND SB.KAISYA_CD = SH.KAISYA_CD AND SB.DENKU_CD = " & .DenkuCd & ") AND ")
                End If
            End If
            ' The company-code test is appended last without a trailing AND, which closes the
            ' chain started by the optional conditions. With no optional conditions the fragment
            ' is only this test.
            WW_SQL.AppendLine(" SH.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The fragment refers to the aliases SH and, for DenkuCd in detail mode, SB. Every
            ' query it is pasted into must define both aliases with the same meaning.
            WW_SqlWhere = WW_SQL.ToString
        End With

        '### HEADER用JOIN句生成 #####################################
        WW_SQL.Length = 0

        ' The header column list is the same in both modes. In detail mode each column here must
        ' also appear in the GROUP BY list further down, or SQL Server rejects the statement.
        WW_SQL.AppendLine(" SELECT ")
        WW_SQL.AppendLine(" SH.KAISYA_CD, ")
        WW_SQL.AppendLine(" SH.DATA_NO, ")
        WW_SQL.AppendLine(" SH.SETL_YMD, ")
        WW_SQL.AppendLine(" SH.MON_SIMYMD, ")
        WW_SQL.AppendLine(" SH.DEN_YMD, ")
        WW_SQL.AppendLine(" SH.HAIT_YMD, ")
        WW_SQL.AppendLine(" SH.TIKU_CD, ")
        WW_SQL.AppendLine(" SH.DEN_NO, ")
        WW_SQL.AppendLine(" SH.SIHSK_CD, ")
        WW_SQL.AppendLine(" SH.SIRSK_CD, ")
        WW_SQL.AppendLine(" SH.SIRSK_NM1, ")
        WW_SQL.AppendLine(" SH.SIRSK_NM2, ")
        WW_SQL.AppendLine(" SH.GOTANTOU, ")
        WW_SQL.AppendLine(" SH.GENKAKE_FL, ")
        WW_SQL.AppendLine(" SH.KAKOU_FL, ")
        WW_SQL.AppendLine(" SH.TAX_PROC_FL, ")
        WW_SQL.AppendLine(" SH.JDATA_NO, ")
        WW_SQL.AppendLine(" SH.JYU_NO, ")
        WW_SQL.AppendLine(" SH.HDATA_NO, ")     '####HDATA_NO
        WW_SQL.AppendLine(" SH.HTU_NO, ")       '####HTU_NO
        WW_SQL.AppendLine(" SH.UDATA_NO, ")
        WW_SQL.AppendLine(" SH.TAN_CD, ")
        WW_SQL.AppendLine(" SH.BUKA_CD, ")
        WW_SQL.AppendLine(" SH.JIGYOU_CD, ")
        WW_SQL.AppendLine(" SH.PROJ_CD, ")
        WW_SQL.AppendLine(" SH.KENMEI, ")
        WW_SQL.AppendLine(" SH.CHOKUSO_CD, ")
        WW_SQL.AppendLine(" SH.CHOKUSO_NM1, ")
        WW_SQL.AppendLine(" SH.CHOKUSO_NM2, ")
        WW_SQL.AppendLine(" SH.POST_NO, ")
        WW_SQL.AppendLine(" SH.ADR1, ")
        WW_SQL.AppendLine(" SH.ADR2, ")
        WW_SQL.AppendLine(" SH.TELNO, ")
        WW_SQL.AppendLine(" SH.SIME_YMD, ")
        WW_SQL.AppendLine(" SH.KEIJO_FL, ")
        WW_SQL.AppendLine(" SH.TEKI_CD, ")
        WW_SQL.AppendLine(" SH.TEKI_NM1, ")
        WW_SQL.AppendLine(" SH.TEKI_NM2, ")
        WW_SQL.AppendLine(" SH.MEMO, ")
        WW_SQL.AppendLine(" SH.FILE_PATH, ")
        WW_SQL.AppendLine(" SH.CHECK_FL, ")
        WW_SQL.AppendLine(" SH.DEN_FL, ")
        WW_SQL.AppendLine(" SH.TENSO_FL, ")
        WW_SQL.AppendLine(" SH.SIH_FL, ")
        WW_SQL.AppendLine(" SH.TRK_YMD, ")
        WW_SQL.AppendLine(" SH.MNT_YMD, ")
        WW_SQL.AppendLine(" SH.CHG_YMD, ")
        WW_SQL.AppendLine(" SH.INPMAN, ")
        WW_SQL.AppendLine(" SH.CNTER, ")

        ' The body and detail-only columns follow. Body columns that share a name with a header
        ' column are aliased with a Bd_ prefix, e.g. Bd_JDATA_NO, so that both values reach the
        ' reader under distinct names.
        If PI_GetHdOnly = False Then
            WW_SQL.AppendLine(" SB.MEI_SEQ, ")
            WW_SQL.AppendLine(" SB.LINE_NO, ")
            WW_SQL.AppendLine(" SB.DENKU_CD, ")
            WW_SQL.AppendLine(" SB.JDATA_NO AS Bd_JDATA_NO, ")
            WW_SQL.AppendLine(" SB.JYU_NO AS Bd_JYU_NO, ")
            WW_SQL.AppendLine(" SB.JMEI_SEQ, ")
            WW_SQL.AppendLine(" SB.HDATA_NO AS Bd_HDATA_NO, ")
            WW_SQL.AppendLine(" SB.HTU_NO AS Bd_HTU_NO, ")
            WW_SQL.AppendLine(" SB.HMEI_SEQ, ")
            WW_SQL.AppendLine(" SB.UMEI_SEQ, ")
            WW_SQL.AppendLine(" SB.SOUKO_CD, ")
            WW_SQL.AppendLine(" SB.LOT_RENBAN, ")
            WW_SQL.AppendLine(" SB.LOT_NO, ")
            WW_SQL.AppendLine(" SB.HIN_CD, ")
            WW_SQL.AppendLine(" SB.SUNPOU_1, ")
            WW_SQL.AppendLine(" SB.SUNPOU_2, ")
            WW_SQL.AppendLine(" SB.SUNPOU_3, ")
            WW_SQL.AppendLine(" SB.SUNPOU_4, ")
            WW_SQL.AppendLine(" SB.KOUSA_1_P, ")
            WW_SQL.AppendLine(" SB.KOUSA_1_N, ")
            WW_SQL.AppendLine(" SB.KOUSA_2_P, ")
            WW_SQL.AppendLine(" SB.KOUSA_2_N, ")
            WW_SQL.AppendLine(" SB.KOUSA_3_P, ")
            WW_SQL.AppendLine(" SB.KOUSA_3_N, ")
            WW_SQL.AppendLine(" SB.KOUSA_4_P, ")
            WW_SQL.AppendLine(" SB.KOUSA_4_N, ")
            WW_SQL.AppendLine(" SB.HIN_NM1, ")
            WW_SQL.AppendLine(" SB.KIKAKU, ")
            WW_SQL.AppendLine(" SB.HIN_SYU_CD, ")
            WW_SQL.AppendLine(" SB.KOUSEIHIN_FL, ")
            WW_SQL.AppendLine(" SB.SET_OYAKO_FL, ")
            WW_SQL.AppendLine(" SB.KAZEI_CD, ")
            WW_SQL.AppendLine(" SB.ZEIRIT, ")
            WW_SQL.AppendLine(" SB.G_TANKA_KBN, ")
            WW_SQL.AppendLine(" SB.TANI_JUR, ")
            WW_SQL.AppendLine(" SB.SUR, ")
            WW_SQL.AppendLine(" SB.SIR_NAGASA, ")
            WW_SQL.AppendLine(" SB.INSU, ")
            WW_SQL.AppendLine(" SB.SUR_TANI_NM, ")
            WW_SQL.AppendLine(" SB.JUR, ")
            WW_SQL.AppendLine(" SB.TANKA, ")
            WW_SQL.AppendLine(" SB.SUR_TANKA_ZEIOFF, ")
            WW_SQL.AppendLine(" SB.JUR_TANKA_ZEIOFF, ")
            WW_SQL.AppendLine(" SB.KIN, ")
            WW_SQL.AppendLine(" SB.ZEIOFF, ")
            WW_SQL.AppendLine(" SB.ZEI, ")
            WW_SQL.AppendLine(" SB.IKKATUZEI, ")
            WW_SQL.AppendLine(" SB.KAIK_IKKATUZEI, ")
            WW_SQL.AppendLine(" SB.MIHA_IKKATUZEI, ")
            WW_SQL.AppendLine(" SB.BIKOU, ")
            WW_SQL.AppendLine(" SB.MILL_NO, ")
            WW_SQL.AppendLine(" SB.SEI_DATA_NO, ")
            WW_SQL.AppendLine(" SB.CHECK_MK, ")
            WW_SQL.AppendLine(" SB.CHOKUSO_FL, ")
            WW_SQL.AppendLine(" SB.TRK_YMD AS Bd_TRK_YMD, ")
            WW_SQL.AppendLine(" SB.MNT_YMD AS Bd_MNT_YMD, ")
            WW_SQL.AppendLine(" SB.CHG_YMD AS Bd_CHG_YMD, ")
            WW_SQL.AppendLine(" SB.INPMAN AS Bd_INPMAN, ")
            WW_SQL.AppendLine(" SB.CNTER AS Bd_CNTER, ")

            ' Lookup names from LEFT JOINs are wrapped in ISNULL, so a missing master row yields
            ' '' or 0 instead of NULL. The " & 0 & " pieces simply insert the literal 0 into the
            ' text.
            WW_SQL.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")
            WW_SQL.AppendLine(" ISNULL(DK.TANKA_UPD_FL, " & 0 & ") AS TANKA_UPD_FL, ")

            WW_SQL.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
            WW_SQL.AppendLine(" ISNULL(SK.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ")

            WW_SQL.AppendLine(" ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            WW_SQL.AppendLine(" ISNULL(HS.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")

            WW_SQL.AppendLine(" ISNULL(KH.KAZEI_RM, '') AS KAZEI_RM, ")

            ' The counter of the order header linked from the body line defaults to -1 when no
            ' such header exists, which keeps it distinct from any counter value actually
            ' returned.
            WW_SQL.AppendLine(" ISNULL(HH2.CNTER, -1) AS Bd_CNTER_Htu, ")

            WW_SQL.AppendLine(" ISNULL(HB.LINE_NO, 0) AS HLINE_NO, ")
            WW_SQL.AppendLine(" ISNULL(HB.NOUKI_YMD, '') AS HMeiNoukiYmd, ")       'e-LineからのExcel出力へ
            WW_SQL.AppendLine(" ISNULL(HB.INSU, 0) AS HtuInsu, ")
            WW_SQL.AppendLine(" ISNULL(HB.JUR, 0) AS HtuJur, ")
            WW_SQL.AppendLine(" ISNULL(HB.HTU_NAGASA, 0) AS HtuNagasa, ")
            WW_SQL.AppendLine(" ISNULL(HB.KIN, 0) AS HtuKin, ")
            WW_SQL.AppendLine(" ISNULL(HB.NYUUKA_FL, " & 0 & ") AS NYUUKA_FL, ")
            ' COUNT and SUM aggregate the D23_HTU_NYUUKA rows for this body line; the GROUP BY
            ' collapses the multiplied rows back to one. For example, three arrival rows with
            ' SIR_INSU 2, 3 and 5 give NyuukaCnt 3 and NyuukaInsu 10. With no arrivals the LEFT
            ' JOIN leaves NULLs, so COUNT returns 0 and ISNULL turns the NULL sums into 0.
            WW_SQL.AppendLine(" ISNULL(COUNT(HNR.NYUUKA_NO), 0) AS NyuukaCnt, ")                 '####仕入入荷数を取得
            WW_SQL.AppendLine(" ISNULL(SUM(HNR.SIR_INSU), 0) AS NyuukaInsu, ")
            WW_SQL.AppendLine(" ISNULL(SUM(HNR.SIR_JUR), 0) AS NyuukaJur, ")
            WW_SQL.AppendLine(" ISNULL(SUM(HNR.SIR_NAGASA), 0) AS NyuukaNagasa, ")
            WW_SQL.AppendLine(" ISNULL(SUM(HNR.SIR_KIN), 0) AS NyuukaKin, ")

            ' The lot-usage counts come from the pre-aggregated derived tables joined below, so
            ' they are not multiplied by the arrival rows. ISNULL gives 0 when the line has no
            ' matching lot rows.
            WW_SQL.AppendLine(" ISNULL(D12_G.LotUriCnt, 0) AS LotUriCnt, ")
            WW_SQL.AppendLine(" ISNULL(D42_G.LotNskCnt, 0) AS LotNskCnt, ")
            WW_SQL.AppendLine(" ISNULL(D63_G.LotCutCnt, 0) AS LotCutCnt, ")
            WW_SQL.AppendLine(" ISNULL(D62_G.LotPrdCnt, 0) AS LotPrdCnt, ")
            WW_SQL.AppendLine(" ISNULL(D65_G.LotMacCnt, 0) AS LotMacCnt, ")

            WW_SQL.AppendLine(" ISNULL(HN.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
            WW_SQL.AppendLine(" ISNULL(HN.SYOKEIHI_FL, 0) AS Hin_SYOKEIHI_FL, ")
            WW_SQL.AppendLine(" ISNULL(HN.JUR_HSU_FL, " & 0 & ") AS Hin_JUR_HSU_FL, ")
            WW_SQL.AppendLine(" ISNULL(HN.LOT_FL, '') AS Hin_LOT_FL, ")
            WW_SQL.AppendLine(" ISNULL(HN.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ")
            WW_SQL.AppendLine(" ISNULL(HN.ZAIKO_YOUHI, " & 0 & ") AS Hin_ZAIKO_YOUHI, ")
            WW_SQL.AppendLine(" ISNULL(HN.SUR_KANRI_KBN, " & 0 & ") AS Hin_SUR_KANRI_KBN, ")

            WW_SQL.AppendLine(" ISNULL(JB.LINE_NO, 0) AS JLINE_NO, ")

            WW_SQL.AppendLine(" ISNULL(KS.HIJYU, 0) AS Kou_HIJYU, ")        'add 2020/06/30
            WW_SQL.AppendLine(" ISNULL(HY.METUKE, 0) AS Hyo_METUKE, ")      'add 2020/06/30
            WW_SQL.AppendLine(" ISNULL(KJ.JUR_KEI_FL, " & 0 & ") AS Kei_JUR_KEI_FL, ")      'add 2024/10/29
        End If
        ' HH is joined on the header's HDATA_NO, while HH2 is joined on the body's HDATA_NO. The
        ' two counters can therefore come from different order headers, and both default to -1
        ' when nothing matches.
        WW_SQL.AppendLine(" ISNULL(HH.CNTER, -1) AS CNTER_Htu, ")

        WW_SQL.AppendLine(" ISNULL(JH.CNTER, -1) AS CNTER_Jyu, ")
        WW_SQL.AppendLine(" ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
        WW_SQL.AppendLine(" ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, ")
        WW_SQL.AppendLine(" ISNULL(SR.KNG_HSU_FL, " & 0 & ") AS KNG_HSU_FL, ")
        WW_SQL.AppendLine(" ISNULL(SR.TAX_HSU_FL, " & 0 & ") AS TAX_HSU_FL, ")
        WW_SQL.AppendLine(" ISNULL(SR.CNTER, -1) AS CNTER_Sir, ")
        WW_SQL.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
        WW_SQL.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")

        ' This is the last select item and carries no trailing comma, whichever mode's columns
        ' came before it.
        WW_SQL.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

        ' The SELECT list above and the joins below must stay in step. Columns from SB and the
        ' detail-only aliases are selected only when PI_GetHdOnly is False, and only then are
        ' those tables joined.
        WW_SQL.AppendLine(" FROM ")
        WW_SQL.AppendLine(" D31_SIR_HD AS SH ")
        ' The inner join to the body drops headers that have no body lines in detail mode.
        ' Header-only mode still returns them, unless the DenkuCd EXISTS filter excludes them.
        If PI_GetHdOnly = False Then
            'Body
            WW_SQL.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            ' Every join also matches the company code, so rows with the same number from another
            ' company are never combined with this header or line.
            WW_SQL.AppendLine("   SB.DATA_NO = SH.DATA_NO AND ")
            WW_SQL.AppendLine("   SB.KAISYA_CD = '" & gstrKaiCd & "' ")
            WW_SQL.AppendLine(" LEFT JOIN C06_DENKU AS DK ON ")
            WW_SQL.AppendLine("   DK.DENKU_CD = SB.DENKU_CD AND ")
            WW_SQL.AppendLine("   DK.KAISYA_CD = '" & gstrKaiCd & "' ")
            WW_SQL.AppendLine(" LEFT JOIN M50_SOUKO AS SK ON ")
            WW_SQL.AppendLine("   SK.SOUKO_CD = SB.SOUKO_CD AND ")
            WW_SQL.AppendLine("   SK.KAISYA_CD = '" & gstrKaiCd & "' ")
            WW_SQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS HS ON ")
            WW_SQL.AppendLine("   HS.HIN_SYU_CD = SB.HIN_SYU_CD AND ")
            WW_SQL.AppendLine("   HS.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The tax-category join matches on the code alone, with no company-code condition.
            WW_SQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KH ON ")
            WW_SQL.AppendLine("  (SB.KAZEI_CD = KH.KAZEI) ")
            WW_SQL.AppendLine(" LEFT JOIN D21_HTU_HD AS HH2 ON ")
            WW_SQL.AppendLine("   HH2.HDATA_NO = SB.HDATA_NO AND ")
            WW_SQL.AppendLine("   HH2.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The order body is matched by order data number plus line sequence, so at most the
            ' one order line referenced by the body line is attached.
            WW_SQL.AppendLine(" LEFT JOIN D22_HTU_BD AS HB ON ")
            WW_SQL.AppendLine("   HB.HDATA_NO = SB.HDATA_NO AND ")
            WW_SQL.AppendLine("   HB.HMEI_SEQ = SB.HMEI_SEQ AND ")
            WW_SQL.AppendLine("   HB.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The arrival rows for the same order line are joined directly and may produce several
            ' rows per body line. That multiplication is why the detail query ends with GROUP BY.
            WW_SQL.AppendLine(" LEFT JOIN D23_HTU_NYUUKA AS HNR ON ")             '####仕入入荷数を取得
            WW_SQL.AppendLine("   HNR.HDATA_NO = SB.HDATA_NO AND ")
            WW_SQL.AppendLine("   HNR.HMEI_SEQ = SB.HMEI_SEQ AND ")
            WW_SQL.AppendLine("   HNR.KAISYA_CD = '" & gstrKaiCd & "' ")

            'D12売上
            WW_SQL.AppendLine(" LEFT JOIN ")
            ' The derived table counts D12_URI_BD rows that share the body line's lot serial
            ' number, grouped to one row per body line. It runs its own join of SH and SB under
            ' the same aliases and applies the same WHERE fragment, so it only counts lines the
            ' outer query can return.
            WW_SQL.AppendLine("  (")
            WW_SQL.AppendLine()
            WW_SQL.AppendLine("--- 売上ボディ_集計 ")
            WW_SQL.AppendLine("SELECT ")
            WW_SQL.AppendLine(" SB.KAISYA_CD, SB.DATA_NO, SB.MEI_SEQ, ")
            WW_SQL.AppendLine(" COUNT(D12.MEI_SEQ) AS LotUriCnt ")
            WW_SQL.AppendLine("FROM ")
            WW_SQL.AppendLine(" D31_SIR_HD AS SH ")
            WW_SQL.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            WW_SQL.AppendLine("   SB.DATA_NO = SH.DATA_NO AND ")
            WW_SQL.AppendLine("   SB.KAISYA_CD = '" & gstrKaiCd & "' ")
            WW_SQL.AppendLine(" INNER JOIN D12_URI_BD AS D12 ON ")
            WW_SQL.AppendLine("   D12.LOT_RENBAN = SB.LOT_RENBAN AND ")
            ' Lot serial 0 is excluded from the count. Otherwise every body line without a lot
            ' would match all other zero-lot rows and report a large count.
            WW_SQL.AppendLine("   D12.LOT_RENBAN <> 0 AND ")
            WW_SQL.AppendLine("   D12.KAISYA_CD = '" & gstrKaiCd & "' ")
            WW_SQL.AppendLine("WHERE ")
            ' Here the WHERE fragment is pasted inside the subquery. In detail mode it may filter
            ' on SB.DENKU_CD, which resolves to the subquery's own SB alias.
            WW_SQL.AppendLine(WW_SqlWhere)
            WW_SQL.AppendLine("GROUP BY ")
            WW_SQL.AppendLine(" SB.KAISYA_CD, SB.DATA_NO, SB.MEI_SEQ ")
            WW_SQL.AppendLine()
            ' The derived table joins back on DATA_NO and MEI_SEQ only. Company matching is
            ' already enforced inside it by gstrKaiCd.
            WW_SQL.AppendLine("  ) AS D12_G ON ")
            WW_SQL.AppendLine("   D12_G.DATA_NO = SB.DATA_NO AND ")
            WW_SQL.AppendLine("   D12_G.MEI_SEQ = SB.MEI_SEQ  ")

            'D42出庫
            WW_SQL.AppendLine(" LEFT JOIN ")
            ' The count for D42_NYUSYU_BD works the same way as the D12 subquery: matched by lot
            ' serial, zero lots excluded, grouped per body line.
            WW_SQL.AppendLine("  (")
            WW_SQL.AppendLine()
            WW_SQL.AppendLine("--- 出庫ボディ_集計 ")
            WW_SQL.AppendLine("SELECT ")
            WW_SQL.AppendLine(" SB.KAISYA_CD, SB.DATA_NO, SB.MEI_SEQ, ")
            WW_SQL.AppendLine(" COUNT(D42.MEI_SEQ) AS LotNskCnt ")
            WW_SQL.AppendLine("FROM ")
            WW_SQL.AppendLine(" D31_SIR_HD AS SH ")
            WW_SQL.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            WW_SQL.AppendLine("   SB.DATA_NO = SH.DATA_NO AND ")
            WW_SQL.AppendLine("   SB.KAISYA_CD = '" & gstrKaiCd & "' ")
            WW_SQL.AppendLine(" INNER JOIN D42_NYUSYU_BD AS D42 ON ")
            WW_SQL.AppendLine("   D42.LOT_RENBAN = SB.LOT_RENBAN AND ")
            WW_SQL.AppendLine("   D42.LOT_RENBAN <> 0 AND ")
            WW_SQL.AppendLine("   D42.KAISYA_CD = '" & gstrKaiCd & "' ")
            WW_SQL.AppendLine("WHERE ")
            WW_SQL.AppendLine(WW_SqlWhere)
            WW_SQL.AppendLine("GROUP BY ")
            WW_SQL.AppendLine(" SB.KAISYA_CD, SB.DATA_NO, SB.MEI_SEQ ")
            WW_SQL.AppendLine()
            WW_SQL.AppendLine("  ) AS D42_G ON ")
            WW_SQL.AppendLine("   D42_G.DATA_NO = SB.DATA_NO AND ")
            WW_SQL.AppendLine("   D42_G.MEI_SEQ = SB.MEI_SEQ  ")

            'D62生産
            WW_SQL.AppendLine(" LEFT JOIN ")
            ' The count for D62_PRD_BD works the same way, by lot serial with zero lots excluded.
            WW_SQL.AppendLine("  (")
            WW_SQL.AppendLine()
            WW_SQL.AppendLine("--- 生産ボディ_集計 ")
            WW_SQL.AppendLine("SELECT ")
            WW_SQL.AppendLine(" SB.KAISYA_CD, SB.DATA_NO, SB.MEI_SEQ, ")
            WW_SQL.AppendLine(" COUNT(D62.MEI_SEQ) AS LotPrdCnt ")
            WW_SQL.AppendLine("FROM ")
            WW_SQL.AppendLine(" D31_SIR_HD AS SH ")
            WW_SQL.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            WW_SQL.AppendLine("   SB.DATA_NO = SH.DATA_NO AND ")
            WW_SQL.AppendLine("   SB.KAISYA_CD = '" & gstrKaiCd & "' ")
            WW_SQL.AppendLine(" INNER JOIN D62_PRD_BD AS D62 ON ")
            WW_SQL.AppendLine("   D62.LOT_RENBAN = SB.LOT_RENBAN AND ")
            WW_SQL.AppendLine("   D62.LOT_RENBAN <> 0 AND ")
            WW_SQL.AppendLine("   D62.KAISYA_CD = '" & gstrKaiCd & "' ")
            WW_SQL.AppendLine("WHERE ")
            WW_SQL.AppendLine(WW_SqlWhere)
            WW_SQL.AppendLine("GROUP BY ")
            WW_SQL.AppendLine(" SB.KAISYA_CD, SB.DATA_NO, SB.MEI_SEQ ")
            WW_SQL.AppendLine()
            WW_SQL.AppendLine("  ) AS D62_G ON ")
            WW_SQL.AppendLine("   D62_G.DATA_NO = SB.DATA_NO AND ")
            WW_SQL.AppendLine("   D62_G.MEI_SEQ = SB.MEI_SEQ  ")

            '加工
            WW_SQL.AppendLine("     LEFT JOIN  ")                            'add 2021/09/15
            ' This subquery counts R31_SOUKO_HIN rows for the lot, exposed under the alias D65_G
            ' as LotMacCnt. Unlike the other counts, it is limited to the two DENKU_CD values
            ' listed.
            WW_SQL.AppendLine("   ( ")
            WW_SQL.AppendLine()
            WW_SQL.AppendLine("--- 加工_集計 ")                               'add 2021/09/15
            WW_SQL.AppendLine(" SELECT  ")                                   'add 2021/09/15
            WW_SQL.AppendLine("  SB.KAISYA_CD, SB.DATA_NO, SB.MEI_SEQ,  ")   'add 2021/09/15
            WW_SQL.AppendLine("  COUNT(R31.MEI_SEQ) AS LotMacCnt  ")         'add 2021/09/15
            WW_SQL.AppendLine(" FROM  ")                                     'add 2021/09/15
            WW_SQL.AppendLine("  D31_SIR_HD AS SH  ")                        'add 2021/09/15
            WW_SQL.AppendLine("  INNER JOIN D32_SIR_BD AS SB ON  ")          'add 2021/09/15
            WW_SQL.AppendLine("    SB.DATA_NO = SH.DATA_NO AND  ")           'add 2021/09/15
            WW_SQL.AppendLine("    SB.KAISYA_CD = '" & gstrKaiCd & "'  ")    'add 2021/09/15
            WW_SQL.AppendLine("  INNER JOIN R31_SOUKO_HIN AS R31 ON  ")      'add 2021/09/15
            WW_SQL.AppendLine("    R31.LOT_RENBAN = SB.LOT_RENBAN AND  ")    'add 2021/09/15
            WW_SQL.AppendLine("    R31.DENKU_CD IN ('K12','K14') AND  ")     'add 2021/09/15
            WW_SQL.AppendLine("    R31.LOT_RENBAN <> 0 AND  ")               'add 2021/09/15
            WW_SQL.AppendLine("    R31.KAISYA_CD = '" & gstrKaiCd & "'  ")   'add 2021/09/15
            WW_SQL.AppendLine(" WHERE  ")                                    'add 2021/09/15
            WW_SQL.AppendLine(WW_SqlWhere)                                   'add 2021/09/15
            WW_SQL.AppendLine(" GROUP BY  ")                                 'add 2021/09/15
            WW_SQL.AppendLine("  SB.KAISYA_CD, SB.DATA_NO, SB.MEI_SEQ  ")    'add 2021/09/15
            WW_SQL.AppendLine()
            WW_SQL.AppendLine("   ) AS D65_G ON  ")                          'add 2021/09/15
            WW_SQL.AppendLine("    D65_G.DATA_NO = SB.DATA_NO AND  ")        'add 2021/09/15
            WW_SQL.AppendLine("    D65_G.MEI_SEQ = SB.MEI_SEQ  ")            'add 2021/09/15

            '切断
            WW_SQL.AppendLine(" LEFT JOIN ")
            ' The count for D63_CUT works the same way, by lot serial with zero lots excluded, and
            ' is exposed as LotCutCnt.
            WW_SQL.AppendLine("  (")
            WW_SQL.AppendLine()
            WW_SQL.AppendLine("--- 切断_集計 ")
            WW_SQL.AppendLine("SELECT ")
            WW_SQL.AppendLine(" SB.KAISYA_CD, SB.DATA_NO, SB.MEI_SEQ, ")
            WW_SQL.AppendLine(" COUNT(D63.MEI_SEQ) AS LotCutCnt ")
            WW_SQL.AppendLine("FROM ")
            WW_SQL.AppendLine(" D31_SIR_HD AS SH ")
            WW_SQL.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
            WW_SQL.AppendLine("   SB.DATA_NO = SH.DATA_NO AND ")
            WW_SQL.AppendLine("   SB.KAISYA_CD = '" & gstrKaiCd & "' ")
            WW_SQL.AppendLine(" INNER JOIN D63_CUT AS D63 ON ")
            WW_SQL.AppendLine("   D63.LOT_RENBAN = SB.LOT_RENBAN AND ")
            WW_SQL.AppendLine("   D63.LOT_RENBAN <> 0 AND ")
            WW_SQL.AppendLine("   D63.KAISYA_CD = '" & gstrKaiCd & "' ")
            WW_SQL.AppendLine("WHERE ")
            WW_SQL.AppendLine(WW_SqlWhere)
            WW_SQL.AppendLine("GROUP BY ")
            WW_SQL.AppendLine(" SB.KAISYA_CD, SB.DATA_NO, SB.MEI_SEQ ")
            WW_SQL.AppendLine()
            WW_SQL.AppendLine("  ) AS D63_G ON ")
            WW_SQL.AppendLine("   D63_G.DATA_NO = SB.DATA_NO AND ")
            WW_SQL.AppendLine("   D63_G.MEI_SEQ = SB.MEI_SEQ  ")

            ' The item master is joined by item code. KS, HY and KJ are then reached through the
            ' item's own codes, so they stay NULL, and their ISNULL defaults apply, whenever the
            ' item master row is missing.
            WW_SQL.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
            WW_SQL.AppendLine("   HN.HIN_CD = SB.HIN_CD AND ")
            WW_SQL.AppendLine("   HN.KAISYA_CD = '" & gstrKaiCd & "' ")

            WW_SQL.AppendLine(" LEFT JOIN M11_KOUSYU AS KS ON ")        'add 2020/06/30
            WW_SQL.AppendLine("   KS.KOUSYU_CD = HN.KOUSYU_CD AND ")
            WW_SQL.AppendLine("   KS.KAISYA_CD = '" & gstrKaiCd & "' ")

            WW_SQL.AppendLine(" LEFT JOIN M67_HYOMEN AS HY ON ")        'add 2020/06/30
            WW_SQL.AppendLine("   HY.HYOMEN_CD = HN.HYOMEN_CD AND ")
            WW_SQL.AppendLine("   HY.KAISYA_CD = '" & gstrKaiCd & "' ")

            WW_SQL.AppendLine(" LEFT JOIN M12_KEIJOU AS KJ ON ")        'add 2024/10/29
            WW_SQL.AppendLine("   KJ.KEIJOU_CD = HN.KEIJOU_CD AND ")
            WW_SQL.AppendLine("   KJ.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' The sales-order body is matched by the body line's order data number and order line
            ' sequence. Only its LINE_NO is read, returned as JLINE_NO.
            WW_SQL.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            WW_SQL.AppendLine("   JB.JDATA_NO = SB.JDATA_NO AND ")
            WW_SQL.AppendLine("   JB.JMEI_SEQ = SB.JMEI_SEQ AND ")
            WW_SQL.AppendLine("   JB.KAISYA_CD = '" & gstrKaiCd & "' ")

        End If

        ' The joins from here on hang off header columns and are used in both modes. They supply
        ' the counters and names that the header-only select list also uses.
        WW_SQL.AppendLine(" LEFT JOIN D21_HTU_HD AS HH ON ")
        WW_SQL.AppendLine("   HH.HDATA_NO = SH.HDATA_NO AND ")
        WW_SQL.AppendLine("   HH.KAISYA_CD = '" & gstrKaiCd & "' ")
        WW_SQL.AppendLine(" LEFT JOIN D06_JYU_HD AS JH ON ")
        WW_SQL.AppendLine("   JH.JDATA_NO = SH.JDATA_NO AND ")
        WW_SQL.AppendLine("   JH.KAISYA_CD = '" & gstrKaiCd & "' ")

        WW_SQL.AppendLine(" LEFT JOIN M27_TIKU AS TI ON ")
        WW_SQL.AppendLine("   TI.TIKU_CD = SH.TIKU_CD AND ")
        WW_SQL.AppendLine("   TI.KAISYA_CD = '" & gstrKaiCd & "' ")

        WW_SQL.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON ")
        WW_SQL.AppendLine("   SR.SIRSK_CD = SH.SIRSK_CD AND ")
        WW_SQL.AppendLine("   SR.KAISYA_CD = '" & gstrKaiCd & "' ")

        WW_SQL.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
        WW_SQL.AppendLine("   TN.TAN_CD = SH.TAN_CD AND ")
        WW_SQL.AppendLine("   TN.KAISYA_CD = '" & gstrKaiCd & "' ")

        WW_SQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        WW_SQL.AppendLine("   JG.JIGYOU_CD = SH.JIGYOU_CD AND ")
        WW_SQL.AppendLine("   JG.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' M29_TANTO is joined a second time under its own alias to resolve the input user's name
        ' from SH.INPMAN, separately from the person-in-charge name joined as TN.
        WW_SQL.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        WW_SQL.AppendLine("   M29_INP.TAN_CD = SH.INPMAN AND ")
        WW_SQL.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' The main query applies the same WHERE fragment as the subqueries. The outer rows and the
        ' aggregated counts are therefore filtered identically.
        WW_SQL.AppendLine(" WHERE ")
        WW_SQL.AppendLine(WW_SqlWhere)

        ' Grouping is needed only in detail mode, where COUNT and SUM over the arrival join appear
        ' in the select list. It lists every non-aggregated column, including the ISNULL-wrapped
        ' ones by their raw names.
        If PI_GetHdOnly = False Then
            WW_SQL.AppendLine(" GROUP BY ")
            WW_SQL.AppendLine(" SH.KAISYA_CD, ")
            WW_SQL.AppendLine(" SH.DATA_NO, ")
            WW_SQL.AppendLine(" SH.SETL_YMD, ")
            WW_SQL.AppendLine(" SH.MON_SIMYMD, ")
            WW_SQL.AppendLine(" SH.DEN_YMD, ")
            WW_SQL.AppendLine(" SH.HAIT_YMD, ")
            WW_SQL.AppendLine(" SH.TIKU_CD, ")
            WW_SQL.AppendLine(" SH.DEN_NO, ")
            WW_SQL.AppendLine(" SH.SIHSK_CD, ")
            WW_SQL.AppendLine(" SH.SIRSK_CD, ")
            WW_SQL.AppendLine(" SH.SIRSK_NM1, ")
            WW_SQL.AppendLine(" SH.SIRSK_NM2, ")
            WW_SQL.AppendLine(" SH.GOTANTOU, ")
            WW_SQL.AppendLine(" SH.GENKAKE_FL, ")
            WW_SQL.AppendLine(" SH.KAKOU_FL, ")
            WW_SQL.AppendLine(" SH.TAX_PROC_FL, ")
            WW_SQL.AppendLine(" SH.JDATA_NO, ")
            WW_SQL.AppendLine(" SH.JYU_NO, ")
            WW_SQL.AppendLine(" SH.HDATA_NO, ")     '####HDATA_NO
            WW_SQL.AppendLine(" SH.HTU_NO, ")       '####HTU_NO
            WW_SQL.AppendLine(" SH.UDATA_NO, ")
            WW_SQL.AppendLine(" SH.TAN_CD, ")
            WW_SQL.AppendLine(" SH.BUKA_CD, ")
            WW_SQL.AppendLine(" SH.JIGYOU_CD, ")
            WW_SQL.AppendLine(" SH.PROJ_CD, ")
            WW_SQL.AppendLine(" SH.KENMEI, ")
            WW_SQL.AppendLine(" SH.CHOKUSO_CD, ")
            WW_SQL.AppendLine(" SH.CHOKUSO_NM1, ")
            WW_SQL.AppendLine(" SH.CHOKUSO_NM2, ")
            WW_SQL.AppendLine(" SH.POST_NO, ")
            WW_SQL.AppendLine(" SH.ADR1, ")
            WW_SQL.AppendLine(" SH.ADR2, ")
            WW_SQL.AppendLine(" SH.TELNO, ")
            WW_SQL.AppendLine(" SH.SIME_YMD, ")
            WW_SQL.AppendLine(" SH.KEIJO_FL, ")
            WW_SQL.AppendLine(" SH.TEKI_CD, ")
            WW_SQL.AppendLine(" SH.TEKI_NM1, ")
            WW_SQL.AppendLine(" SH.TEKI_NM2, ")
            WW_SQL.AppendLine(" SH.MEMO, ")
            WW_SQL.AppendLine(" SH.FILE_PATH, ")
            WW_SQL.AppendLine(" SH.CHECK_FL, ")
            WW_SQL.AppendLine(" SH.DEN_FL, ")
            WW_SQL.AppendLine(" SH.TENSO_FL, ")
            WW_SQL.AppendLine(" SH.SIH_FL, ")
            WW_SQL.AppendLine(" SH.TRK_YMD, ")
            WW_SQL.AppendLine(" SH.MNT_YMD, ")
            WW_SQL.AppendLine(" SH.CHG_YMD, ")
            WW_SQL.AppendLine(" SH.INPMAN, ")
            ' A new detail-mode select column must be added to this list as well, or SQL Server
            ' reports that the column is not in the GROUP BY clause.
            WW_SQL.AppendLine(" SH.CNTER, ")        '3で集計

            WW_SQL.AppendLine(" SB.MEI_SEQ, ")
            WW_SQL.AppendLine(" SB.LINE_NO, ")
            WW_SQL.AppendLine(" SB.DENKU_CD, ")
            WW_SQL.AppendLine(" SB.JDATA_NO, ")
            WW_SQL.AppendLine(" SB.JYU_NO, ")
            WW_SQL.AppendLine(" SB.JMEI_SEQ, ")
            WW_SQL.AppendLine(" SB.HDATA_NO, ")     '####HDATA_NO
            WW_SQL.AppendLine(" SB.HTU_NO, ")       '####HTU_NO
            WW_SQL.AppendLine(" SB.HMEI_SEQ, ")
            WW_SQL.AppendLine(" SB.UMEI_SEQ, ")
            WW_SQL.AppendLine(" SB.SOUKO_CD, ")
            WW_SQL.AppendLine(" SB.LOT_RENBAN, ")
            WW_SQL.AppendLine(" SB.LOT_NO, ")
            WW_SQL.AppendLine(" SB.HIN_CD, ")
            WW_SQL.AppendLine(" SB.SUNPOU_1, ")
            WW_SQL.AppendLine(" SB.SUNPOU_2, ")
            WW_SQL.AppendLine(" SB.SUNPOU_3, ")
            WW_SQL.AppendLine(" SB.SUNPOU_4, ")
            WW_SQL.AppendLine(" SB.KOUSA_1_P, ")
            WW_SQL.AppendLine(" SB.KOUSA_1_N, ")
            WW_SQL.AppendLine(" SB.KOUSA_2_P, ")
            WW_SQL.AppendLine(" SB.KOUSA_2_N, ")
            WW_SQL.AppendLine(" SB.KOUSA_3_P, ")
            WW_SQL.AppendLine(" SB.KOUSA_3_N, ")
            WW_SQL.AppendLine(" SB.KOUSA_4_P, ")
            WW_SQL.AppendLine(" SB.KOUSA_4_N, ")
            WW_SQL.AppendLine(" SB.HIN_NM1, ")
            WW_SQL.AppendLine(" SB.KIKAKU, ")
            WW_SQL.AppendLine(" SB.HIN_SYU_CD, ")
            WW_SQL.AppendLine(" SB.KOUSEIHIN_FL, ")
            WW_SQL.AppendLine(" SB.SET_OYAKO_FL, ")
            WW_SQL.AppendLine(" SB.KAZEI_CD, ")
            WW_SQL.AppendLine(" SB.ZEIRIT, ")
            WW_SQL.AppendLine(" SB.G_TANKA_KBN, ")
            WW_SQL.AppendLine(" SB.TANI_JUR, ")
            WW_SQL.AppendLine(" SB.SUR, ")
            WW_SQL.AppendLine(" SB.SIR_NAGASA, ")
            WW_SQL.AppendLine(" SB.INSU, ")
            WW_SQL.AppendLine(" SB.SUR_TANI_NM, ")
            WW_SQL.AppendLine(" SB.JUR, ")
            WW_SQL.AppendLine(" SB.TANKA, ")
            WW_SQL.AppendLine(" SB.SUR_TANKA_ZEIOFF, ")
            WW_SQL.AppendLine(" SB.JUR_TANKA_ZEIOFF, ")
            WW_SQL.AppendLine(" SB.KIN, ")
            WW_SQL.AppendLine(" SB.ZEIOFF, ")
            WW_SQL.AppendLine(" SB.ZEI, ")
            WW_SQL.AppendLine(" SB.IKKATUZEI, ")
            WW_SQL.AppendLine(" SB.KAIK_IKKATUZEI, ")
            WW_SQL.AppendLine(" SB.MIHA_IKKATUZEI, ")
            WW_SQL.AppendLine(" SB.BIKOU, ")
            WW_SQL.AppendLine(" SB.MILL_NO, ")
            WW_SQL.AppendLine(" SB.SEI_DATA_NO, ")
            WW_SQL.AppendLine(" SB.CHECK_MK, ")
            WW_SQL.AppendLine(" SB.CHOKUSO_FL, ")
            WW_SQL.AppendLine(" SB.TRK_YMD, ")
            WW_SQL.AppendLine(" SB.MNT_YMD, ")
            WW_SQL.AppendLine(" SB.CHG_YMD, ")
            WW_SQL.AppendLine(" SB.INPMAN, ")
            WW_SQL.AppendLine(" SB.CNTER, ")        '####3で集計

            WW_SQL.AppendLine(" DK.DENKU_RM, ")
            WW_SQL.AppendLine(" DK.TANKA_UPD_FL, ")

            WW_SQL.AppendLine(" SK.SOUKO_RM, ")
            WW_SQL.AppendLine(" SK.JIGYOU_CD, ")

            WW_SQL.AppendLine(" HS.HIN_SYU_RM, ")
            WW_SQL.AppendLine(" HS.HIN_SYU_BNR, ")

            WW_SQL.AppendLine(" KH.KAZEI_RM, ")

            WW_SQL.AppendLine(" HH2.CNTER, ")       '3で集計

            WW_SQL.AppendLine(" HB.LINE_NO, ")
            WW_SQL.AppendLine(" HB.NOUKI_YMD, ")
            WW_SQL.AppendLine(" HB.INSU, ")
            WW_SQL.AppendLine(" HB.JUR, ")
            WW_SQL.AppendLine(" HB.HTU_NAGASA, ")
            WW_SQL.AppendLine(" HB.KIN, ")
            WW_SQL.AppendLine(" HB.NYUUKA_FL, ")

            WW_SQL.AppendLine(" HN.JIGYOU_CD, ")
            WW_SQL.AppendLine(" HN.SYOKEIHI_FL, ")
            WW_SQL.AppendLine(" HN.JUR_HSU_FL, ")

            WW_SQL.AppendLine(" KS.HIJYU, ")        'add 2020/06/30
            WW_SQL.AppendLine(" HY.METUKE, ")       'add 2020/06/30
            WW_SQL.AppendLine(" KJ.JUR_KEI_FL, ")       'add 2024/10/29

            WW_SQL.AppendLine(" HN.LOT_FL, ")

            WW_SQL.AppendLine(" HN.KAZEI_SIRCD, ")
            WW_SQL.AppendLine(" HN.ZAIKO_YOUHI, ")
            WW_SQL.AppendLine(" HN.SUR_KANRI_KBN, ")

            WW_SQL.AppendLine(" JB.LINE_NO, ")

            WW_SQL.AppendLine(" HH.CNTER, ")

            WW_SQL.AppendLine(" JH.CNTER, ")
            WW_SQL.AppendLine(" TI.TIKU_NM, ")
            WW_SQL.AppendLine(" SR.SIRSK_RM, ")
            WW_SQL.AppendLine(" SR.KNG_HSU_FL, ")
            WW_SQL.AppendLine(" SR.TAX_HSU_FL, ")
            WW_SQL.AppendLine(" SR.CNTER, ")
            WW_SQL.AppendLine(" TN.TAN_RM, ")
            WW_SQL.AppendLine(" JG.JIGYOU_RM, ")
            WW_SQL.AppendLine(" M29_INP.TAN_RM, ")          '####INPMAN_RM

            'D12売上
            WW_SQL.AppendLine(" D12_G.LotUriCnt, ")
            'D42出庫
            WW_SQL.AppendLine(" D42_G.LotNskCnt, ")
            '切断
            WW_SQL.AppendLine(" D63_G.LotCutCnt, ")
            'D62生産
            WW_SQL.AppendLine(" D62_G.LotPrdCnt, ")
            '加工
            WW_SQL.AppendLine(" D65_G.LotMacCnt ")      'add 2021/09/15

        End If

        ' With no custom order, rows come back by header data number and, in detail mode, by body
        ' line number within each header.
        WW_SQL.AppendLine(" ORDER BY ")

        With m_Joken
            ' An empty OrderBy selects the default sort. SB.LINE_NO is added only in detail mode
            ' because SB does not exist in the header-only query.
            If .OrderBy = "" Then
                WW_SQL.AppendLine(" SH.DATA_NO ASC ")
                If PI_GetHdOnly = False Then
                    WW_SQL.AppendLine(" , SB.LINE_NO ASC ")
                End If
            Else
                ' A custom OrderBy is inserted verbatim. It may only use columns or aliases that
                ' exist in the chosen mode, e.g. no SB columns when PI_GetHdOnly is True.
                WW_SQL.AppendLine(" " & .OrderBy & " ")
            End If
        End With

        ' The caller receives plain SQL text, with every value already embedded in it.
        Return WW_SQL.ToString

    End Function

    ''' <summary>
    ''' Prepares text for placement inside a single-quoted SQL literal by doubling each single
    ''' quote. For example, AB'C becomes AB''C, which SQL Server reads back as AB'C.
    ''' </summary>
    Private Shared Function EscSqlLiteral(ByVal PI_Value As String) As String
        ' Nothing is passed through unchanged, so concatenating it leaves an empty literal.
        If PI_Value Is Nothing Then Return PI_Value
        Return PI_Value.Replace("'", "''")
    End Function

End Class
