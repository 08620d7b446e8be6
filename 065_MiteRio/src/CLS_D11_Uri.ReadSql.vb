Option Strict Off
Option Explicit On

Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.CellType.NumberCellType
Imports FarPoint.Win.Spread.CellType.DateTimeCellType
Partial Public Class CLS_D11_Uri

    Private Function MakeSqlRead(Optional ByVal PI_GetHdOnly As Boolean = False) As String
        '===============================================================================
        '機能：データ取得用Sql文作成
        '
        '     KEYWORDS "AS"の後にブロック記号["]は使用不可
        '
        '引数：PI_GetHdOnly - True:ヘッダのみ取得
        '戻値：Sql文
        '===============================================================================
        Dim w_Sql As System.Text.StringBuilder

        w_Sql = New System.Text.StringBuilder()
        w_Sql.Length = 0

        ' Header columns come first and are emitted in both modes. In header-only mode the list
        ' then runs straight on to the order-header and master lookups, with no detail or
        ' aggregate columns, so no GROUP BY is needed later.
        w_Sql.AppendLine("SELECT ")
        w_Sql.AppendLine(" UH.KAISYA_CD, ")
        w_Sql.AppendLine(" UH.DATA_NO, ")
        w_Sql.AppendLine(" UH.SETL_YMD, ")
        w_Sql.AppendLine(" UH.MON_SIMYMD, ")
        w_Sql.AppendLine(" UH.DEN_YMD, ")
        w_Sql.AppendLine(" UH.HAIT_YMD, ")
        w_Sql.AppendLine(" UH.NOUKI_YMD, ")
        w_Sql.AppendLine(" UH.TIKU_CD, ")
        w_Sql.AppendLine(" UH.DEN_NO, ")
        w_Sql.AppendLine(" UH.SEQSK_CD, ")
        w_Sql.AppendLine(" UH.TOKSK_CD, ")
        w_Sql.AppendLine(" UH.TOKSK_NM1, ")
        w_Sql.AppendLine(" UH.TOKSK_NM2, ")
        w_Sql.AppendLine(" UH.UNSOU_CD, ")
        w_Sql.AppendLine(" UH.SOUFU_CD, ")
        w_Sql.AppendLine(" UH.KOSUU, ")
        w_Sql.AppendLine(" UH.MAISUU, ")
        w_Sql.AppendLine(" UH.GOTANTOU, ")
        w_Sql.AppendLine(" UH.GENKAKE_FL, ")
        w_Sql.AppendLine(" UH.TAX_PROC_FL, ")
        w_Sql.AppendLine(" UH.JDATA_NO, ")
        w_Sql.AppendLine(" UH.JYU_NO, ")
        w_Sql.AppendLine(" UH.TOKSK_TNO, ")
        w_Sql.AppendLine(" UH.TAN_CD, ")
        w_Sql.AppendLine(" UH.BUKA_CD, ")
        w_Sql.AppendLine(" UH.JIGYOU_CD, ")
        w_Sql.AppendLine(" UH.PROJ_CD, ")
        w_Sql.AppendLine(" UH.KENMEI, ")
        w_Sql.AppendLine(" UH.NOUNYU_CD, ")
        w_Sql.AppendLine(" UH.NOUNYU_NM1, ")
        w_Sql.AppendLine(" UH.NOUNYU_NM2, ")
        w_Sql.AppendLine(" UH.POST_NO, ")
        w_Sql.AppendLine(" UH.ADR1, ")
        w_Sql.AppendLine(" UH.ADR2, ")
        w_Sql.AppendLine(" UH.TELNO, ")
        w_Sql.AppendLine(" UH.SIME_YMD, ")
        w_Sql.AppendLine(" UH.KEIJO_FL, ")
        w_Sql.AppendLine(" UH.TEKI_CD, ")
        w_Sql.AppendLine(" UH.TEKI_NM1, ")
        w_Sql.AppendLine(" UH.TEKI_NM2, ")
        w_Sql.AppendLine(" UH.MEMO, ")
        w_Sql.AppendLine(" UH.CHECK_FL, ")
        w_Sql.AppendLine(" UH.DEN_FL, ")
        w_Sql.AppendLine(" UH.OKURI_FL, ")
        w_Sql.AppendLine(" UH.RABEL_FL, ")
        w_Sql.AppendLine(" UH.TENSO_FL, ")
        w_Sql.AppendLine(" UH.SEIQ_FL, ")
        w_Sql.AppendLine(" UH.TRK_YMD, ")
        w_Sql.AppendLine(" UH.MNT_YMD, ")
        w_Sql.AppendLine(" UH.CHG_YMD, ")
        w_Sql.AppendLine(" UH.INPMAN, ")
        w_Sql.AppendLine(" UH.CNTER, ")

        '明細行＿SELECT
        If PI_GetHdOnly = False Then
            ' Detail columns are added only when lines are requested. Any column added to this
            ' detail block must also be added to the GROUP BY list further down, because the
            ' shipment aggregates make every plain column a grouping column, and SQL Server
            ' rejects the query otherwise.
            w_Sql.AppendLine(" UB.MEI_SEQ, ")
            w_Sql.AppendLine(" UB.LINE_NO, ")
            w_Sql.AppendLine(" UB.DENKU_CD, ")
            ' Detail columns whose names clash with header columns (JDATA_NO, JYU_NO, NOUKI_YMD,
            ' TRK_YMD, MNT_YMD, CHG_YMD, INPMAN, CNTER) get a Bd_ alias. This keeps every column
            ' name in the result distinct, so readers can fetch header and detail values
            ' separately by name.
            w_Sql.AppendLine(" UB.JDATA_NO AS Bd_JDATA_NO, ")
            w_Sql.AppendLine(" UB.JYU_NO AS Bd_JYU_NO, ")
            w_Sql.AppendLine(" UB.JMEI_SEQ, ")
            w_Sql.AppendLine(" UB.SOUKO_CD, ")
            w_Sql.AppendLine(" UB.HIN_CD, ")
            w_Sql.AppendLine(" UB.LOT_RENBAN, ")
            w_Sql.AppendLine(" UB.LOT_NO, ")
            w_Sql.AppendLine(" UB.HIN_NM1, ")
            w_Sql.AppendLine(" UB.SUNPOU_1, ")
            w_Sql.AppendLine(" UB.SUNPOU_2, ")
            w_Sql.AppendLine(" UB.SUNPOU_3, ")
            w_Sql.AppendLine(" UB.SUNPOU_4, ")
            w_Sql.AppendLine(" UB.KOUSA_1_P, ")
            w_Sql.AppendLine(" UB.KOUSA_1_N, ")
            w_Sql.AppendLine(" UB.KOUSA_2_P, ")
            w_Sql.AppendLine(" UB.KOUSA_2_N, ")
            w_Sql.AppendLine(" UB.KOUSA_3_P, ")
            w_Sql.AppendLine(" UB.KOUSA_3_N, ")
            w_Sql.AppendLine(" UB.KOUSA_4_P, ")
            w_Sql.AppendLine(" UB.KOUSA_4_N, ")
            w_Sql.AppendLine(" UB.KIKAKU, ")
            w_Sql.AppendLine(" UB.HIN_SYU_CD, ")
            w_Sql.AppendLine(" UB.KOUSEIHIN_FL, ")
            w_Sql.AppendLine(" UB.SET_OYAKO_FL, ")
            w_Sql.AppendLine(" UB.KAZEI_CD, ")
            w_Sql.AppendLine(" UB.ZEIRIT, ")
            w_Sql.AppendLine(" UB.CUT_KBN, ")
            w_Sql.AppendLine(" UB.TANKA_KBN, ")
            w_Sql.AppendLine(" UB.G_TANKA_KBN, ")
            w_Sql.AppendLine(" UB.TANI_JUR, ")
            w_Sql.AppendLine(" UB.SUR, ")
            w_Sql.AppendLine(" UB.URI_NAGASA, ")
            w_Sql.AppendLine(" UB.INSU, ")
            w_Sql.AppendLine(" UB.SUR_TANI_NM, ")
            w_Sql.AppendLine(" UB.JUR, ")
            w_Sql.AppendLine(" UB.TANKA, ")
            w_Sql.AppendLine(" UB.KIN, ")
            w_Sql.AppendLine(" UB.ZEIOFF, ")
            w_Sql.AppendLine(" UB.ZEI, ")
            w_Sql.AppendLine(" UB.IKKATUZEI, ")
            w_Sql.AppendLine(" UB.GENTANKA, ")
            w_Sql.AppendLine(" UB.GENKA, ")
            w_Sql.AppendLine(" UB.SUR_GENTANKA_ZEIOFF, ")
            w_Sql.AppendLine(" UB.JUR_GENTANKA_ZEIOFF, ")
            w_Sql.AppendLine(" UB.GEN_ZEIOFF, ")
            w_Sql.AppendLine(" UB.GEN_ZEI, ")
            w_Sql.AppendLine(" UB.NOUKI_YMD AS Bd_NOUKI_YMD, ")
            w_Sql.AppendLine(" UB.BIKOU, ")
            w_Sql.AppendLine(" UB.SIRSK_CD, ")
            w_Sql.AppendLine(" UB.SIR_DATA_NO, ")
            w_Sql.AppendLine(" UB.SEI_DATA_NO, ")
            w_Sql.AppendLine(" UB.CHECK_MK, ")
            w_Sql.AppendLine(" UB.CHOKUSO_FL, ")
            w_Sql.AppendLine(" UB.TRK_YMD AS Bd_TRK_YMD, ")
            w_Sql.AppendLine(" UB.MNT_YMD AS Bd_MNT_YMD, ")
            w_Sql.AppendLine(" UB.CHG_YMD AS Bd_CHG_YMD, ")
            w_Sql.AppendLine(" UB.INPMAN AS Bd_INPMAN, ")
            w_Sql.AppendLine(" UB.CNTER AS Bd_CNTER, ")

            ' Master lookups are LEFT JOINs, so a missing master row still returns the detail
            ' line. ISNULL then turns the gap into a fixed default: '' for names and codes, 0 for
            ' flags and amounts.
            w_Sql.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")
            w_Sql.AppendLine(" ISNULL(DK.TANKA_UPD_FL, 0) AS TANKA_UPD_FL, ")
            w_Sql.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
            w_Sql.AppendLine(" ISNULL(SK.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ")
            w_Sql.AppendLine(" ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            w_Sql.AppendLine(" ISNULL(HS.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")
            w_Sql.AppendLine(" ISNULL(KH.KAZEI_RM, '') AS KAZEI_RM, ")
            w_Sql.AppendLine(" ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, ")
            ' The order header is joined twice. JH2 is reached through the detail line's JDATA_NO,
            ' and JH through the sales header's JDATA_NO. Their CNTER values come back as
            ' Bd_CNTER_Jyu and CNTER_Jyu respectively. Each falls back to -1, not 0, so "no order
            ' header found" stays distinguishable from a real counter value.
            w_Sql.AppendLine(" ISNULL(JH2.CNTER, -1) AS Bd_CNTER_Jyu, ")
            ' The order line is matched on JDATA_NO plus JMEI_SEQ. When the sales line has no
            ' matching order line, every Jyu* value and JLINE_NO read as 0.
            w_Sql.AppendLine(" ISNULL(JB.LINE_NO, 0) AS JLINE_NO, ")
            w_Sql.AppendLine(" ISNULL(JB.INSU, 0) AS JyuInsu, ")
            w_Sql.AppendLine(" ISNULL(JB.JUR, 0) AS JyuJur, ")
            w_Sql.AppendLine(" ISNULL(JB.JYU_NAGASA, 0) AS JyuNagasa, ")
            w_Sql.AppendLine(" ISNULL(JB.KIN, 0) AS JyuKin, ")
            w_Sql.AppendLine(" ISNULL(JB.SYUKKA_FL, 0) AS SYUKKA_FL, ")

            ' The shipment table can hold several rows for one order line, and the join repeats
            ' the detail line once per shipment. COUNT and SUM, together with the GROUP BY, fold
            ' them back into one row per detail line. Example: two shipments with URI_JUR 10 and 5
            ' give SyukkaCnt 2 and SyukkaJur 15. With no shipments, COUNT gives 0 and each SUM
            ' gives NULL, which ISNULL turns into 0.
            w_Sql.AppendLine(" ISNULL(COUNT(JSR.SYUKKA_NO), 0) AS SyukkaCnt, ")
            w_Sql.AppendLine(" ISNULL(SUM(JSR.URI_INSU), 0) AS SyukkaInsu, ")
            w_Sql.AppendLine(" ISNULL(SUM(JSR.URI_JUR), 0) AS SyukkaJur, ")
            w_Sql.AppendLine(" ISNULL(SUM(JSR.URI_NAGASA), 0) AS SyukkaNagasa, ")
            w_Sql.AppendLine(" ISNULL(SUM(JSR.URI_KIN), 0) AS SyukkaKin, ")

            ' Item master attributes get a Hin_ prefix so they cannot collide with the detail or
            ' header columns of the same name, such as JIGYOU_CD and KNG_HSU_FL.
            w_Sql.AppendLine(" ISNULL(HN.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
            w_Sql.AppendLine(" ISNULL(HN.LOT_FL, 0) AS Hin_LOT_FL, ")
            w_Sql.AppendLine(" ISNULL(HN.JUR_HSU_FL,0) AS Hin_JUR_HSU_FL, ")
            w_Sql.AppendLine(" ISNULL(HN.KAZEI_URICD, '') AS Hin_KAZEI_URICD, ")
            w_Sql.AppendLine(" ISNULL(HN.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ")
            w_Sql.AppendLine(" ISNULL(HN.SUR_HGEN_TNK_NUKI, 0) AS Hin_SUR_HGEN_TNK_NUKI, ")
            w_Sql.AppendLine(" ISNULL(HN.JUR_HGEN_TNK_NUKI, 0) AS Hin_JUR_HGEN_TNK_NUKI, ")
            w_Sql.AppendLine(" ISNULL(HN.SUR_ZAI_TNK, 0) AS Hin_SUR_ZAI_TNK, ")
            w_Sql.AppendLine(" ISNULL(HN.JUR_ZAI_TNK, 0) AS Hin_JUR_ZAI_TNK, ")
            w_Sql.AppendLine(" ISNULL(HN.ZAIKO_YOUHI, 0) AS Hin_ZAIKO_YOUHI, ")
            w_Sql.AppendLine(" ISNULL(HN.GENKA_HOU, 0) AS Hin_GENKA_HOU, ")
            w_Sql.AppendLine(" ISNULL(HN.SUR_KANRI_KBN, 0) AS Hin_SUR_KANRI_KBN, ")
            w_Sql.AppendLine(" ISNULL(HN.KNG_HSU_FL, 0) AS Hin_KNG_HSU_FL, ")
            w_Sql.AppendLine(" ISNULL(HN.YOTEI_SUR_YOUHI, 0) AS Hin_YOTEI_SUR_YOUHI, ")
            w_Sql.AppendLine(" ISNULL(HN.YOTEI_SUR, 0) AS Hin_YOTEI_SUR, ")
            w_Sql.AppendLine(" ISNULL(HN.KOUSYU_CD, '') AS Hin_KOUSYU_CD, ")
            w_Sql.AppendLine(" ISNULL(HN.KEIJOU_CD, '') AS Hin_KEIJOU_CD, ")
            ' HIJYU, METUKE and JUR_KEI_FL come from masters joined through the item master's own
            ' codes, not through the detail line. They therefore fall back to 0 whenever the item
            ' itself is not found.
            w_Sql.AppendLine(" ISNULL(KS.HIJYU,0) AS Kou_HIJYU, ")
            w_Sql.AppendLine(" ISNULL(HY.METUKE,0) AS Hyo_METUKE, ")
            w_Sql.AppendLine(" ISNULL(KJ.JUR_KEI_FL, 0) AS Kei_JUR_KEI_FL, ")
        End If

        '受注ヘッダ＿SELECT
        w_Sql.AppendLine(" ISNULL(JH.CNTER, -1) AS CNTER_Jyu, ")

        '得意先マスタ＿SELECT
        w_Sql.AppendLine(" ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
        ' The customer's TOKSK_RM, KNG_HSU_FL and TAX_HSU_FL come from the master row matched on
        ' the header's TOKSK_CD. CNTER_Tok defaults to -1 when that customer row is absent.
        w_Sql.AppendLine(" ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, ")
        w_Sql.AppendLine(" ISNULL(TK.KNG_HSU_FL, 0) AS KNG_HSU_FL, ")
        w_Sql.AppendLine(" ISNULL(TK.TAX_HSU_FL, 0) AS TAX_HSU_FL, ")
        w_Sql.AppendLine(" ISNULL(TK.CNTER, -1) AS CNTER_Tok, ")
        w_Sql.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
        w_Sql.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
        ' The person table M29_TANTO is joined a second time under the alias M29_INP. It resolves
        ' the header's INPMAN code to a name, separately from TAN_CD. This is the last select
        ' item, so it carries no trailing comma before FROM.
        w_Sql.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

        w_Sql.AppendLine(" FROM ")
        w_Sql.AppendLine(" D11_URI_HD AS UH ")

        If PI_GetHdOnly = False Then
            ' The INNER JOIN means that in detail mode a sales header with no D12 lines returns no
            ' rows at all. In header-only mode that same header would still be listed.
            w_Sql.AppendLine(" INNER JOIN D12_URI_BD AS UB ON ")
            w_Sql.AppendLine("   UB.DATA_NO = UH.DATA_NO AND ")
            ' Every join except the tax join restricts the joined table to the company code held
            ' in gstrKaiCd. The header itself is restricted in the final WHERE condition. The code
            ' is inserted as written, without passing through SqlText.
            w_Sql.AppendLine("   UB.KAISYA_CD = '" & gstrKaiCd & "' ")

            'マスタＪＯＩＮ
            w_Sql.AppendLine(" LEFT JOIN C06_DENKU AS DK ON ")
            w_Sql.AppendLine("   DK.DENKU_CD = UB.DENKU_CD AND ")
            w_Sql.AppendLine("   DK.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN M50_SOUKO AS SK ON ")
            w_Sql.AppendLine("   SK.SOUKO_CD = UB.SOUKO_CD AND ")
            w_Sql.AppendLine("   SK.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN M62_HIN_SYU AS HS ON ")
            w_Sql.AppendLine("   HS.HIN_SYU_CD = UB.HIN_SYU_CD AND ")
            w_Sql.AppendLine("   HS.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KH ON ")
            ' The tax master is matched on the tax code alone, with no company condition, unlike
            ' every other joined table here.
            w_Sql.AppendLine("  (UB.KAZEI_CD = KH.KAZEI) ")
            w_Sql.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON ")
            w_Sql.AppendLine("   SR.SIRSK_CD = UB.SIRSK_CD AND ")
            w_Sql.AppendLine("   SR.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN D06_JYU_HD AS JH2 ON ")
            w_Sql.AppendLine("   JH2.JDATA_NO = UB.JDATA_NO AND ")
            w_Sql.AppendLine("   JH2.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN D07_JYU_BD AS JB ON ")
            w_Sql.AppendLine("   JB.JDATA_NO = UB.JDATA_NO AND ")
            w_Sql.AppendLine("   JB.JMEI_SEQ = UB.JMEI_SEQ AND ")
            w_Sql.AppendLine("   JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' This join is what multiplies detail rows, one per shipment record. It is why the
            ' GROUP BY block exists, and why only this table is aggregated.
            w_Sql.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS JSR ON ")
            w_Sql.AppendLine("   JSR.JDATA_NO = UB.JDATA_NO AND ")
            w_Sql.AppendLine("   JSR.JMEI_SEQ = UB.JMEI_SEQ AND ")
            w_Sql.AppendLine("   JSR.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
            w_Sql.AppendLine("   HN.HIN_CD = UB.HIN_CD AND ")
            w_Sql.AppendLine("   HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' These three joins hang off HN rather than UB. They can only match when the item
            ' master row was found, and they use the item's KOUSYU_CD, HYOMEN_CD and KEIJOU_CD.
            w_Sql.AppendLine(" LEFT JOIN M11_KOUSYU AS KS ON ")
            w_Sql.AppendLine("   KS.KOUSYU_CD = HN.KOUSYU_CD AND ")
            w_Sql.AppendLine("   KS.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN M67_HYOMEN AS HY ON ")
            w_Sql.AppendLine("   HY.HYOMEN_CD = HN.HYOMEN_CD AND ")
            w_Sql.AppendLine("   HY.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN M12_KEIJOU AS KJ ON ")
            w_Sql.AppendLine("   KJ.KEIJOU_CD = HN.KEIJOU_CD AND ")
            w_Sql.AppendLine("   KJ.KAISYA_CD = '" & gstrKaiCd & "' ")
        End If
        ' These joins depend only on header columns, so they are emitted in both modes. This keeps
        ' CNTER_Jyu and the customer and person lookups available even in header-only mode.
        w_Sql.AppendLine(" LEFT JOIN D06_JYU_HD AS JH ON ")
        w_Sql.AppendLine("   JH.JDATA_NO = UH.JDATA_NO AND ")
        w_Sql.AppendLine("   JH.KAISYA_CD = '" & gstrKaiCd & "' ")
        w_Sql.AppendLine(" LEFT JOIN M27_TIKU AS TI ON ")
        w_Sql.AppendLine("   TI.TIKU_CD = UH.TIKU_CD AND ")
        w_Sql.AppendLine("   TI.KAISYA_CD = '" & gstrKaiCd & "' ")
        w_Sql.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
        w_Sql.AppendLine("   TK.TOKSK_CD = UH.TOKSK_CD AND ")
        w_Sql.AppendLine("   TK.KAISYA_CD = '" & gstrKaiCd & "' ")
        w_Sql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
        w_Sql.AppendLine("   TN.TAN_CD = UH.TAN_CD AND ")
        w_Sql.AppendLine("   TN.KAISYA_CD = '" & gstrKaiCd & "' ")
        w_Sql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
        w_Sql.AppendLine("   JG.JIGYOU_CD = UH.JIGYOU_CD AND ")
        w_Sql.AppendLine("   JG.KAISYA_CD = '" & gstrKaiCd & "' ")
        w_Sql.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        w_Sql.AppendLine("   M29_INP.TAN_CD = UH.INPMAN AND ")
        w_Sql.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' Each optional filter below ends with " AND ", and the company condition after the With
        ' block is always appended last to close the chain. This way WHERE is never empty or left
        ' dangling. Example: with only DataNo_Fr = 100 set, the text becomes "UH.DATA_NO >= 100
        ' AND UH.KAISYA_CD = '...'".
        w_Sql.AppendLine(" WHERE ")
        ' m_Joken holds the search conditions. For each one, a sentinel value means "no filter": 0
        ' for numeric bounds and GenkakeFl, "" for text bounds, and -1 for ImportFl.
        With m_Joken

            ' A data number bound of 0 is treated as unbounded, so a bound of 0 itself can never
            ' be requested.
            If .DataNo_Fr <> 0 Then
                w_Sql.AppendLine(" UH.DATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> 0 Then
                w_Sql.AppendLine(" UH.DATA_NO <= " & .DataNo_To & " AND ")
            End If
            If .DenNo_Fr <> "" Then
                ' A numeric slip number is converted with CInt and compared unquoted, so "00123"
                ' becomes 123. Text that is not numeric is compared as a quoted, escaped string. A
                ' numeric string beyond the Integer range makes CInt throw, and the whole build
                ' fails.
                If IsNumeric(.DenNo_Fr) = True Then
                    w_Sql.AppendLine(" UH.DEN_NO >= " & CInt(.DenNo_Fr) & " AND ")
                Else
                    w_Sql.AppendLine(" UH.DEN_NO >= '" & SqlText(.DenNo_Fr) & "' AND ")
                End If
            End If
            If .DenNo_To <> "" Then
                If IsNumeric(.DenNo_To) = True Then
                    w_Sql.AppendLine(" UH.DEN_NO <= " & CInt(.DenNo_To) & " AND ")
                Else
                    w_Sql.AppendLine(" UH.DEN_NO <= '" & SqlText(.DenNo_To) & "' AND ")
                End If
            End If
            ' A value of 0 means "no filter" here, so rows cannot be filtered for GENKAKE_FL = 0
            ' through this condition.
            If .GenkakeFl <> 0 Then
                w_Sql.AppendLine(" UH.GENKAKE_FL = " & .GenkakeFl & " AND ")
            End If
            If .JDataNo_Fr <> 0 Then
                w_Sql.AppendLine(" UH.JDATA_NO >= " & .JDataNo_Fr & " AND ")
            End If
            If .JDataNo_To <> 0 Then
                ' With an upper bound, rows whose JDATA_NO is 0 (no linked order) would otherwise
                ' satisfy "<= To". The extra test excludes them. The lower bound alone adds no
                ' such test.
                w_Sql.AppendLine(" UH.JDATA_NO <> 0 AND ")
                w_Sql.AppendLine(" UH.JDATA_NO <= " & .JDataNo_To & " AND ")
            End If
            If .JyuNo_Fr <> "" Then
                ' Trim followed by PadLeft(9) right-aligns the order number in a 9-character
                ' field. In the string comparison, shorter numbers then sort before longer ones.
                ' Example: "123" becomes six spaces plus "123", which compares below five spaces
                ' plus "1000". A value already longer than 9 characters is left unpadded.
                w_Sql.AppendLine(" UH.JYU_NO >= '" & SqlText(.JyuNo_Fr.Trim.PadLeft(9)) & "' AND ")
            End If
            If .JyuNo_To <> "" Then
                ' Blank order numbers would sort below any padded upper bound and slip through.
                ' RTRIM(...) <> '' keeps only headers that actually carry an order number.
                w_Sql.AppendLine(" RTRIM(UH.JYU_NO) <> '' AND ")
                w_Sql.AppendLine(" UH.JYU_NO <= '" & SqlText(.JyuNo_To.Trim.PadLeft(9)) & "' AND ")
            End If
            If .SeqskCd <> "" Then
                ' When the value contains a comma, it is placed inside IN (...) exactly as given,
                ' without escaping or added quotes. The caller must therefore pass ready-formatted
                ' SQL list items, for example 'A01','A02'. A single code is quoted and escaped
                ' instead.
                If .SeqskCd.IndexOf(",") >= 0 Then
                    w_Sql.AppendLine(" UH.SEQSK_CD IN (" & .SeqskCd & ") AND ")
                Else
                    w_Sql.AppendLine(" UH.SEQSK_CD = '" & SqlText(.SeqskCd) & "' AND ")
                End If
            End If
            If .TokskCd <> "" Then
                w_Sql.AppendLine(" UH.TOKSK_CD = '" & SqlText(.TokskCd) & "' AND ")
            End If
            If .TanCd <> "" Then
                w_Sql.AppendLine(" UH.TAN_CD = '" & SqlText(.TanCd) & "' AND ")
            End If
            ' Slip dates are compared as strings, so the bound must use the same text format as
            ' DEN_YMD for the range to order correctly.
            If .DenYmd_Fr <> "" Then
                w_Sql.AppendLine(" UH.DEN_YMD >= '" & SqlText(.DenYmd_Fr) & "' AND ")
            End If
            If .DenYmd_To <> "" Then
                w_Sql.AppendLine(" UH.DEN_YMD <= '" & SqlText(.DenYmd_To) & "' AND ")
            End If
            If .SimeYmd_Fr <> "" Then
                ' Unlike the other date bounds, closing-date bounds are first passed through
                ' Com06.Com06_DDto99, and the result is what gets escaped and compared against
                ' SIME_YMD.
                w_Sql.AppendLine(" UH.SIME_YMD >= '" & SqlText(Com06.Com06_DDto99(.SimeYmd_Fr)) & "' AND ")
            End If
            If .SimeYmd_To <> "" Then
                w_Sql.AppendLine(" UH.SIME_YMD <= '" & SqlText(Com06.Com06_DDto99(.SimeYmd_To)) & "' AND ")
            End If
            If .Inpman <> "" Then
                w_Sql.AppendLine(" UH.INPMAN = '" & SqlText(.Inpman) & "' AND ")
            End If
            ' -1 is the "no filter" value here, so 0 remains usable as a real filter on IMPORT_FL.
            If .ImportFl <> -1 Then
                w_Sql.AppendLine(" UH.IMPORT_FL = " & .ImportFl & " AND ")
            End If
            If .Trk_Ymd_Fr <> "" Then
                w_Sql.AppendLine(" UH.TRK_YMD >= '" & SqlText(.Trk_Ymd_Fr) & "' AND ")
            End If
            If .Trk_Ymd_To <> "" Then
                w_Sql.AppendLine(" UH.TRK_YMD <= '" & SqlText(.Trk_Ymd_To) & "' AND ")
            End If
        End With
        ' This condition is always emitted and carries no trailing AND. It terminates the chain of
        ' optional filters above and limits the headers to the current company.
        w_Sql.AppendLine(" UH.KAISYA_CD = '" & gstrKaiCd & "' ")


        '明細行＿GROUPBY
        If PI_GetHdOnly = False Then
            ' GROUP BY is needed only in detail mode, because only that mode selects the COUNT and
            ' SUM columns. It lists the source columns rather than their aliases, since SQL Server
            ' does not accept select aliases here. The ISNULL-wrapped select items are accepted
            ' because each wrapped column is grouped.
            w_Sql.AppendLine(" GROUP BY ")
            w_Sql.AppendLine(" UH.KAISYA_CD, ")
            w_Sql.AppendLine(" UH.DATA_NO, ")
            w_Sql.AppendLine(" UH.SETL_YMD, ")
            w_Sql.AppendLine(" UH.MON_SIMYMD, ")
            w_Sql.AppendLine(" UH.DEN_YMD, ")
            w_Sql.AppendLine(" UH.HAIT_YMD, ")
            w_Sql.AppendLine(" UH.NOUKI_YMD, ")
            w_Sql.AppendLine(" UH.TIKU_CD, ")
            w_Sql.AppendLine(" UH.DEN_NO, ")
            w_Sql.AppendLine(" UH.SEQSK_CD, ")
            w_Sql.AppendLine(" UH.TOKSK_CD, ")
            w_Sql.AppendLine(" UH.TOKSK_NM1, ")
            w_Sql.AppendLine(" UH.TOKSK_NM2, ")
            w_Sql.AppendLine(" UH.UNSOU_CD, ")
            w_Sql.AppendLine(" UH.SOUFU_CD, ")
            w_Sql.AppendLine(" UH.KOSUU, ")
            w_Sql.AppendLine(" UH.MAISUU, ")
            w_Sql.AppendLine(" UH.GOTANTOU, ")
            w_Sql.AppendLine(" UH.GENKAKE_FL, ")
            w_Sql.AppendLine(" UH.TAX_PROC_FL, ")
            w_Sql.AppendLine(" UH.JDATA_NO, ")
            w_Sql.AppendLine(" UH.JYU_NO, ")
            w_Sql.AppendLine(" UH.TOKSK_TNO, ")
            w_Sql.AppendLine(" UH.TAN_CD, ")
            w_Sql.AppendLine(" UH.BUKA_CD, ")
            w_Sql.AppendLine(" UH.JIGYOU_CD, ")
            w_Sql.AppendLine(" UH.PROJ_CD, ")
            w_Sql.AppendLine(" UH.KENMEI, ")
            w_Sql.AppendLine(" UH.NOUNYU_CD, ")
            w_Sql.AppendLine(" UH.NOUNYU_NM1, ")
            w_Sql.AppendLine(" UH.NOUNYU_NM2, ")
            w_Sql.AppendLine(" UH.POST_NO, ")
            w_Sql.AppendLine(" UH.ADR1, ")
            w_Sql.AppendLine(" UH.ADR2, ")
            w_Sql.AppendLine(" UH.TELNO, ")
            w_Sql.AppendLine(" UH.SIME_YMD, ")
            w_Sql.AppendLine(" UH.KEIJO_FL, ")
            w_Sql.AppendLine(" UH.TEKI_CD, ")
            w_Sql.AppendLine(" UH.TEKI_NM1, ")
            w_Sql.AppendLine(" UH.TEKI_NM2, ")
            w_Sql.AppendLine(" UH.MEMO, ")
            w_Sql.AppendLine(" UH.CHECK_FL, ")
            w_Sql.AppendLine(" UH.DEN_FL, ")
            w_Sql.AppendLine(" UH.OKURI_FL, ")
            w_Sql.AppendLine(" UH.RABEL_FL, ")
            w_Sql.AppendLine(" UH.TENSO_FL, ")
            w_Sql.AppendLine(" UH.SEIQ_FL, ")
            w_Sql.AppendLine(" UH.TRK_YMD, ")
            w_Sql.AppendLine(" UH.MNT_YMD, ")
            w_Sql.AppendLine(" UH.CHG_YMD, ")
            w_Sql.AppendLine(" UH.INPMAN, ")
            w_Sql.AppendLine(" UH.CNTER, ")
            w_Sql.AppendLine(" UB.MEI_SEQ, ")
            w_Sql.AppendLine(" UB.LINE_NO, ")
            w_Sql.AppendLine(" UB.DENKU_CD, ")
            ' The plain UB column names are used here. The Bd_ aliases exist only in the select
            ' list.
            w_Sql.AppendLine(" UB.JDATA_NO, ")
            w_Sql.AppendLine(" UB.JYU_NO, ")
            w_Sql.AppendLine(" UB.JMEI_SEQ, ")
            w_Sql.AppendLine(" UB.SOUKO_CD, ")
            w_Sql.AppendLine(" UB.HIN_CD, ")
            w_Sql.AppendLine(" UB.LOT_RENBAN, ")
            w_Sql.AppendLine(" UB.LOT_NO, ")
            w_Sql.AppendLine(" UB.HIN_NM1, ")
            w_Sql.AppendLine(" UB.SUNPOU_1, ")
            w_Sql.AppendLine(" UB.SUNPOU_2, ")
            w_Sql.AppendLine(" UB.SUNPOU_3, ")
            w_Sql.AppendLine(" UB.SUNPOU_4, ")
            w_Sql.AppendLine(" UB.KOUSA_1_P, ")
            w_Sql.AppendLine(" UB.KOUSA_1_N, ")
            w_Sql.AppendLine(" UB.KOUSA_2_P, ")
            w_Sql.AppendLine(" UB.KOUSA_2_N, ")
            w_Sql.AppendLine(" UB.KOUSA_3_P, ")
            w_Sql.AppendLine(" UB.KOUSA_3_N, ")
            w_Sql.AppendLine(" UB.KOUSA_4_P, ")
            w_Sql.AppendLine(" UB.KOUSA_4_N, ")
            w_Sql.AppendLine(" UB.KIKAKU, ")
            w_Sql.AppendLine(" UB.HIN_SYU_CD, ")
            w_Sql.AppendLine(" UB.KOUSEIHIN_FL, ")
            w_Sql.AppendLine(" UB.SET_OYAKO_FL, ")
            w_Sql.AppendLine(" UB.KAZEI_CD, ")
            w_Sql.AppendLine(" UB.ZEIRIT, ")
            w_Sql.AppendLine(" UB.CUT_KBN, ")
            w_Sql.AppendLine(" UB.TANKA_KBN, ")
            w_Sql.AppendLine(" UB.G_TANKA_KBN, ")
            w_Sql.AppendLine(" UB.TANI_JUR, ")
            w_Sql.AppendLine(" UB.SUR, ")
            w_Sql.AppendLine(" UB.URI_NAGASA, ")
            w_Sql.AppendLine(" UB.INSU, ")
            w_Sql.AppendLine(" UB.SUR_TANI_NM, ")
            w_Sql.AppendLine(" UB.JUR, ")
            w_Sql.AppendLine(" UB.TANKA, ")
            w_Sql.AppendLine(" UB.KIN, ")
            w_Sql.AppendLine(" UB.ZEIOFF, ")
            w_Sql.AppendLine(" UB.ZEI, ")
            w_Sql.AppendLine(" UB.IKKATUZEI, ")
            w_Sql.AppendLine(" UB.GENTANKA, ")
            w_Sql.AppendLine(" UB.GENKA, ")
            w_Sql.AppendLine(" UB.SUR_GENTANKA_ZEIOFF, ")
            w_Sql.AppendLine(" UB.JUR_GENTANKA_ZEIOFF, ")
            w_Sql.AppendLine(" UB.GEN_ZEIOFF, ")
            w_Sql.AppendLine(" UB.GEN_ZEI, ")
            w_Sql.AppendLine(" UB.NOUKI_YMD, ")
            w_Sql.AppendLine(" UB.BIKOU, ")
            w_Sql.AppendLine(" UB.SIRSK_CD, ")
            w_Sql.AppendLine(" UB.SIR_DATA_NO, ")
            w_Sql.AppendLine(" UB.SEI_DATA_NO, ")
            w_Sql.AppendLine(" UB.CHECK_MK, ")
            w_Sql.AppendLine(" UB.CHOKUSO_FL, ")
            w_Sql.AppendLine(" UB.TRK_YMD, ")
            w_Sql.AppendLine(" UB.MNT_YMD, ")
            w_Sql.AppendLine(" UB.CHG_YMD, ")
            w_Sql.AppendLine(" UB.INPMAN, ")
            w_Sql.AppendLine(" UB.CNTER, ")
            w_Sql.AppendLine(" DK.DENKU_RM, ")
            w_Sql.AppendLine(" DK.TANKA_UPD_FL, ")
            w_Sql.AppendLine(" SK.SOUKO_RM, ")
            w_Sql.AppendLine(" SK.JIGYOU_CD, ")
            w_Sql.AppendLine(" HS.HIN_SYU_RM, ")
            w_Sql.AppendLine(" HS.HIN_SYU_BNR, ")
            w_Sql.AppendLine(" KH.KAZEI_RM, ")
            w_Sql.AppendLine(" SR.SIRSK_RM, ")
            ' Master and order columns must be grouped as well. Since each of these joins is
            ' expected to match at most one row per detail line, grouping by them does not split a
            ' line into several groups.
            w_Sql.AppendLine(" JH2.CNTER, ")
            w_Sql.AppendLine(" JB.LINE_NO, ")
            w_Sql.AppendLine(" JB.INSU, ")
            w_Sql.AppendLine(" JB.JUR, ")
            w_Sql.AppendLine(" JB.JYU_NAGASA, ")
            w_Sql.AppendLine(" JB.KIN, ")
            w_Sql.AppendLine(" JB.SYUKKA_FL, ")
            w_Sql.AppendLine(" HN.JIGYOU_CD, ")
            w_Sql.AppendLine(" HN.LOT_FL, ")
            w_Sql.AppendLine(" HN.JUR_HSU_FL, ")
            w_Sql.AppendLine(" KS.HIJYU, ")
            w_Sql.AppendLine(" HY.METUKE, ")
            w_Sql.AppendLine(" HN.KAZEI_URICD, ")
            w_Sql.AppendLine(" HN.KAZEI_SIRCD, ")
            w_Sql.AppendLine(" HN.SUR_HGEN_TNK_NUKI, ")
            w_Sql.AppendLine(" HN.JUR_HGEN_TNK_NUKI, ")
            w_Sql.AppendLine(" HN.SUR_ZAI_TNK, ")
            w_Sql.AppendLine(" HN.JUR_ZAI_TNK, ")
            w_Sql.AppendLine(" HN.ZAIKO_YOUHI, ")
            w_Sql.AppendLine(" HN.GENKA_HOU, ")
            w_Sql.AppendLine(" HN.SUR_KANRI_KBN, ")
            w_Sql.AppendLine(" HN.KNG_HSU_FL, ")
            w_Sql.AppendLine(" HN.YOTEI_SUR_YOUHI, ")
            w_Sql.AppendLine(" HN.YOTEI_SUR, ")
            w_Sql.AppendLine(" JH.CNTER, ")
            w_Sql.AppendLine(" TI.TIKU_NM, ")
            w_Sql.AppendLine(" TK.TOKSK_RM, ")
            w_Sql.AppendLine(" TK.KNG_HSU_FL, ")
            w_Sql.AppendLine(" TK.TAX_HSU_FL, ")
            w_Sql.AppendLine(" TK.CNTER, ")
            w_Sql.AppendLine(" TN.TAN_RM, ")
            w_Sql.AppendLine(" JG.JIGYOU_RM, ")
            w_Sql.AppendLine(" M29_INP.TAN_RM, ")
            w_Sql.AppendLine(" HN.KOUSYU_CD, ")
            w_Sql.AppendLine(" HN.KEIJOU_CD, ")
            ' This is the final grouping column, with no trailing comma, because ORDER BY follows
            ' immediately.
            w_Sql.AppendLine(" KJ.JUR_KEI_FL ")
        End If

        w_Sql.AppendLine(" ORDER BY ")
        With m_Joken
            ' An empty OrderBy selects the default ordering. Any other value is inserted verbatim
            ' as the full ORDER BY list, so it must name only columns present in the chosen mode.
            ' UB columns, for example, are unavailable when PI_GetHdOnly is True.
            Select Case .OrderBy
                'データ№順
                Case ""
                    ' The default sorts by data number, then by line number within each slip in
                    ' detail mode, so the lines of one slip come out consecutively and in order.
                    w_Sql.AppendLine(" UH.DATA_NO ASC ")
                    If PI_GetHdOnly = False Then
                        w_Sql.AppendLine(" , UB.LINE_NO ASC ")
                    End If
                Case Else
                    w_Sql.AppendLine(" " & .OrderBy & " ")
            End Select
        End With

        ' The finished statement is returned as text only; nothing here opens a connection or
        ' executes it.
        Return w_Sql.ToString

    End Function

    ''' <summary>
    ''' Escapes a value for use inside a single-quoted SQL string literal. Nothing yields "", and
    ''' each apostrophe is doubled, so "A'B" becomes "A''B" and stays within one literal. It is
    ''' applied only to values the caller wraps in quotes, not to the numeric parts or the IN list.
    ''' </summary>
    Private Shared Function SqlText(ByVal PI_Value As String) As String
        If PI_Value Is Nothing Then
            Return ""
        End If
        Return PI_Value.Replace("'", "''")
    End Function


End Class
