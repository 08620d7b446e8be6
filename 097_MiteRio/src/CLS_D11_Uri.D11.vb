Option Strict Off
Option Explicit On

' 売上 (CLS_D11_Uri) の、売上入力 (D11, 065) が読む形の読込 SQL とヘッダー転記。
' 共有クラス (072 の CLS_D11_Uri) には同名の MakeSqlRead / SetToStructHd があるが列の組が違うため、
' 065 の CLS_D11_Uri.ReadSql.vb / CLS_D11_Uri.RowToStruct.vb の MakeSqlRead・SqlText・SetToStructHd を名前を変えてここに持ち込み、
' 5 引数の GetOneDenpyo (明細の転記 SetToStructBd は 065 の形) がこれを使う。
' 共有の InsertOneDenpyo は整備売上 (D57, 072) の形で、明細を Insert_D12_URI_BD_NrmLine で書くため
' 売上入力の明細項目 (員数・重量・寸法・公差・ロット・延べ長さ ...) が落ちる。売上入力の登録は
' 065 の InsertOneDenpyo (明細は Insert_D12_URI_BD) を InsertOneDenpyo_D11 としてここに持ち込んで使う。
Partial Public Class CLS_D11_Uri

    ''' <summary>
    ''' Builds the read query for sales slips. With PI_GetHdOnly True it reads the header table UH
    ''' alone. With False it returns one row per slip line, joining in the line table, its masters,
    ''' order data and summed shipments. All filters come from m_Joken, and text values are quoted
    ''' through SqlText_D11. In line mode each result row repeats the header columns, so
    ''' SetToStructHd_D11 can read the header from any row.
    ''' </summary>
    Private Function MakeSqlRead_D11(Optional ByVal PI_GetHdOnly As Boolean = False) As String
        '===============================================================================
        '機能：データ取得用Sql文作成
        '
        '     KEYWORDS "AS"の後にブロック記号["]は使用不可
        '
        '引数：PI_GetHdOnly - True:ヘッダのみ取得
        '戻値：Sql文
        '===============================================================================
        Dim w_Sql As System.Text.StringBuilder

        ' The new builder starts empty, and the statement is built in order: SELECT, FROM, WHERE,
        ' then GROUP BY in line mode, then ORDER BY.
        w_Sql = New System.Text.StringBuilder()
        w_Sql.Length = 0

        ' This header column list is repeated in the GROUP BY below. A header column added here
        ' must be added there too, or the database rejects the line-mode query.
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
            ' Line columns that share a name with a header column (JDATA_NO, JYU_NO, NOUKI_YMD,
            ' TRK_YMD, MNT_YMD, CHG_YMD, INPMAN, CNTER) get a Bd_ alias. A lookup by the bare name
            ' on a result row therefore reads the header value.
            w_Sql.AppendLine(" UB.MEI_SEQ, ")
            w_Sql.AppendLine(" UB.LINE_NO, ")
            w_Sql.AppendLine(" UB.DENKU_CD, ")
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

            ' Master lookups are wrapped in ISNULL, so an unmatched LEFT JOIN gives '' or 0
            ' instead of NULL and later CStr or CInt calls on them do not fail. Counter columns
            ' default to -1, so a missing row reads as -1.
            w_Sql.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")
            w_Sql.AppendLine(" ISNULL(DK.TANKA_UPD_FL, 0) AS TANKA_UPD_FL, ")
            w_Sql.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
            w_Sql.AppendLine(" ISNULL(SK.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ")
            w_Sql.AppendLine(" ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            w_Sql.AppendLine(" ISNULL(HS.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")
            w_Sql.AppendLine(" ISNULL(KH.KAZEI_RM, '') AS KAZEI_RM, ")
            w_Sql.AppendLine(" ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, ")
            ' JH2 is the order header named by the line's own JDATA_NO. It can differ from the
            ' header-level JH, which is joined further down on UH.JDATA_NO.
            w_Sql.AppendLine(" ISNULL(JH2.CNTER, -1) AS Bd_CNTER_Jyu, ")
            w_Sql.AppendLine(" ISNULL(JB.LINE_NO, 0) AS JLINE_NO, ")
            w_Sql.AppendLine(" ISNULL(JB.INSU, 0) AS JyuInsu, ")
            w_Sql.AppendLine(" ISNULL(JB.JUR, 0) AS JyuJur, ")
            w_Sql.AppendLine(" ISNULL(JB.JYU_NAGASA, 0) AS JyuNagasa, ")
            w_Sql.AppendLine(" ISNULL(JB.KIN, 0) AS JyuKin, ")
            w_Sql.AppendLine(" ISNULL(JB.SYUKKA_FL, 0) AS SYUKKA_FL, ")

            ' One order line can hold several shipments, because each new shipment gets the next
            ' number. The JSR join can therefore fan one slip line out into several rows. COUNT
            ' and SUM fold them back into one row, which is why line mode needs the GROUP BY. The
            ' sums cover every shipment of that order line, including those written by other
            ' slips, and SUM over no rows is NULL, turned into 0 here.
            w_Sql.AppendLine(" ISNULL(COUNT(JSR.SYUKKA_NO), 0) AS SyukkaCnt, ")
            w_Sql.AppendLine(" ISNULL(SUM(JSR.URI_INSU), 0) AS SyukkaInsu, ")
            w_Sql.AppendLine(" ISNULL(SUM(JSR.URI_JUR), 0) AS SyukkaJur, ")
            w_Sql.AppendLine(" ISNULL(SUM(JSR.URI_NAGASA), 0) AS SyukkaNagasa, ")
            w_Sql.AppendLine(" ISNULL(SUM(JSR.URI_KIN), 0) AS SyukkaKin, ")

            ' Item master values default to '' or 0 when HIN_CD has no row in M52_HIN. KS, HY and
            ' KJ are joined through HN, so they fall back to 0 in that case as well.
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
            w_Sql.AppendLine(" ISNULL(KS.HIJYU,0) AS Kou_HIJYU, ")
            w_Sql.AppendLine(" ISNULL(HY.METUKE,0) AS Hyo_METUKE, ")
            w_Sql.AppendLine(" ISNULL(KJ.JUR_KEI_FL, 0) AS Kei_JUR_KEI_FL, ")
        End If

        '受注ヘッダ＿SELECT
        w_Sql.AppendLine(" ISNULL(JH.CNTER, -1) AS CNTER_Jyu, ")

        '得意先マスタ＿SELECT
        w_Sql.AppendLine(" ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
        ' Customer columns are looked up through UH.TOKSK_CD. KNG_HSU_FL and TAX_HSU_FL fall back
        ' to 0 and CNTER_Tok to -1 when the customer row is missing. InsertOneDenpyo_D11 later
        ' passes CNTER_Tok to Lock_M32_TOKSK.
        w_Sql.AppendLine(" ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, ")
        w_Sql.AppendLine(" ISNULL(TK.KNG_HSU_FL, 0) AS KNG_HSU_FL, ")
        w_Sql.AppendLine(" ISNULL(TK.TAX_HSU_FL, 0) AS TAX_HSU_FL, ")
        w_Sql.AppendLine(" ISNULL(TK.CNTER, -1) AS CNTER_Tok, ")
        w_Sql.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
        w_Sql.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
        ' This is the last select item, so it has no trailing comma. Anything appended after it
        ' must add one here.
        w_Sql.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

        w_Sql.AppendLine(" FROM ")
        w_Sql.AppendLine(" D11_URI_HD AS UH ")

        If PI_GetHdOnly = False Then
            ' With INNER JOIN, a header that has no lines returns no row at all in line mode.
            ' Header-only mode still returns that header.
            w_Sql.AppendLine(" INNER JOIN D12_URI_BD AS UB ON ")
            w_Sql.AppendLine("   UB.DATA_NO = UH.DATA_NO AND ")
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
            ' The tax lookup is joined on the tax code alone, with no company condition.
            w_Sql.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KH ON ")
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
            ' This join uses the same order number and line sequence as JB, so every shipment row
            ' of that order line is matched and then summed.
            w_Sql.AppendLine(" LEFT JOIN D08_JYU_SYUKKA AS JSR ON ")
            w_Sql.AppendLine("   JSR.JDATA_NO = UB.JDATA_NO AND ")
            w_Sql.AppendLine("   JSR.JMEI_SEQ = UB.JMEI_SEQ AND ")
            w_Sql.AppendLine("   JSR.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
            w_Sql.AppendLine("   HN.HIN_CD = UB.HIN_CD AND ")
            w_Sql.AppendLine("   HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' KS, HY and KJ are keyed on codes from the item master row, not on the slip line.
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
        ' These joins serve both modes and supply the extra columns that SetToStructHd_D11 reads.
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
        ' M29_TANTO is joined a second time under another alias. This gives the input person
        ' INPMAN its own name column beside the salesperson's TAN_RM.
        w_Sql.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        w_Sql.AppendLine("   M29_INP.TAN_CD = UH.INPMAN AND ")
        w_Sql.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' Each optional condition ends with AND, and the fixed company condition after the With
        ' block closes the chain. With no filters set, the clause is just the company check.
        w_Sql.AppendLine(" WHERE ")
        With m_Joken

            ' For the numeric ranges, 0 means no limit. For example, DataNo_Fr 100 with DataNo_To
            ' 0 selects DATA_NO 100 and above.
            If .DataNo_Fr <> 0 Then
                w_Sql.AppendLine(" UH.DATA_NO >= " & .DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> 0 Then
                w_Sql.AppendLine(" UH.DATA_NO <= " & .DataNo_To & " AND ")
            End If
            If .DenNo_Fr <> "" Then
                ' DEN_NO bounds that parse as numbers are compared as integers, and other bounds
                ' as quoted text. A numeric string beyond Integer range makes CInt throw an
                ' OverflowException.
                If IsNumeric(.DenNo_Fr) = True Then
                    w_Sql.AppendLine(" UH.DEN_NO >= " & CInt(.DenNo_Fr) & " AND ")
                Else
                    w_Sql.AppendLine(" UH.DEN_NO >= '" & SqlText_D11(.DenNo_Fr) & "' AND ")
                End If
            End If
            If .DenNo_To <> "" Then
                If IsNumeric(.DenNo_To) = True Then
                    w_Sql.AppendLine(" UH.DEN_NO <= " & CInt(.DenNo_To) & " AND ")
                Else
                    w_Sql.AppendLine(" UH.DEN_NO <= '" & SqlText_D11(.DenNo_To) & "' AND ")
                End If
            End If
            ' A GenkakeFl of 0 adds no condition, so slips with any GENKAKE_FL value are returned.
            If .GenkakeFl <> 0 Then
                w_Sql.AppendLine(" UH.GENKAKE_FL = " & .GenkakeFl & " AND ")
            End If
            If .JDataNo_Fr <> 0 Then
                w_Sql.AppendLine(" UH.JDATA_NO >= " & .JDataNo_Fr & " AND ")
            End If
            ' An upper bound alone would also match slips with JDATA_NO 0, so those slips are
            ' excluded explicitly. For example, JDataNo_To 500 would otherwise also return slips
            ' with no order.
            If .JDataNo_To <> 0 Then
                w_Sql.AppendLine(" UH.JDATA_NO <> 0 AND ")
                w_Sql.AppendLine(" UH.JDATA_NO <= " & .JDataNo_To & " AND ")
            End If
            If .JyuNo_Fr <> "" Then
                ' Each bound is trimmed and left-padded with spaces to 9 characters. A text
                ' compare then follows numeric order for values stored right-aligned in that
                ' width: "123" becomes "      123" and sorts below "     1000".
                w_Sql.AppendLine(" UH.JYU_NO >= '" & SqlText_D11(.JyuNo_Fr.Trim.PadLeft(9)) & "' AND ")
            End If
            If .JyuNo_To <> "" Then
                ' When an upper bound is set, blank order numbers are dropped, because an
                ' all-space value sorts below any padded bound.
                w_Sql.AppendLine(" RTRIM(UH.JYU_NO) <> '' AND ")
                w_Sql.AppendLine(" UH.JYU_NO <= '" & SqlText_D11(.JyuNo_To.Trim.PadLeft(9)) & "' AND ")
            End If
            If .SeqskCd <> "" Then
                ' A comma switches the filter to an IN list. The text goes into the list exactly
                ' as given, so it must already be written as SQL literals such as 'A','B'. A
                ' single code is quoted through SqlText_D11 instead.
                If .SeqskCd.IndexOf(",") >= 0 Then
                    w_Sql.AppendLine(" UH.SEQSK_CD IN (" & .SeqskCd & ") AND ")
                Else
                    w_Sql.AppendLine(" UH.SEQSK_CD = '" & SqlText_D11(.SeqskCd) & "' AND ")
                End If
            End If
            If .TokskCd <> "" Then
                w_Sql.AppendLine(" UH.TOKSK_CD = '" & SqlText_D11(.TokskCd) & "' AND ")
            End If
            If .TanCd <> "" Then
                w_Sql.AppendLine(" UH.TAN_CD = '" & SqlText_D11(.TanCd) & "' AND ")
            End If
            If .DenYmd_Fr <> "" Then
                ' Date bounds are compared as text, so they must use the same fixed-width form as
                ' the stored column.
                w_Sql.AppendLine(" UH.DEN_YMD >= '" & SqlText_D11(.DenYmd_Fr) & "' AND ")
            End If
            If .DenYmd_To <> "" Then
                w_Sql.AppendLine(" UH.DEN_YMD <= '" & SqlText_D11(.DenYmd_To) & "' AND ")
            End If
            If .SimeYmd_Fr <> "" Then
                ' Both closing-date bounds go through Com06_DDto99 before they are compared with
                ' the stored SIME_YMD.
                w_Sql.AppendLine(" UH.SIME_YMD >= '" & SqlText_D11(Com06.Com06_DDto99(.SimeYmd_Fr)) & "' AND ")
            End If
            If .SimeYmd_To <> "" Then
                w_Sql.AppendLine(" UH.SIME_YMD <= '" & SqlText_D11(Com06.Com06_DDto99(.SimeYmd_To)) & "' AND ")
            End If
            If .Inpman <> "" Then
                w_Sql.AppendLine(" UH.INPMAN = '" & SqlText_D11(.Inpman) & "' AND ")
            End If
            ' Here -1, not 0, means no filter. An ImportFl of 0 therefore selects only the slips
            ' whose IMPORT_FL is 0.
            If .ImportFl <> -1 Then
                w_Sql.AppendLine(" UH.IMPORT_FL = " & .ImportFl & " AND ")
            End If
            If .Trk_Ymd_Fr <> "" Then
                w_Sql.AppendLine(" UH.TRK_YMD >= '" & SqlText_D11(.Trk_Ymd_Fr) & "' AND ")
            End If
            If .Trk_Ymd_To <> "" Then
                w_Sql.AppendLine(" UH.TRK_YMD <= '" & SqlText_D11(.Trk_Ymd_To) & "' AND ")
            End If
        End With
        ' The company condition closes the WHERE clause, so it carries no trailing AND.
        w_Sql.AppendLine(" UH.KAISYA_CD = '" & gstrKaiCd & "' ")


        '明細行＿GROUPBY
        If PI_GetHdOnly = False Then
            ' GROUP BY is added only in line mode, because only that mode selects COUNT and SUM.
            ' It names every non-aggregate select expression by its source column rather than by
            ' its alias. A column added to the line or master select lists needs a matching entry
            ' here.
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
            w_Sql.AppendLine(" KJ.JUR_KEI_FL ")
        End If

        ' A blank OrderBy sorts by DATA_NO, and in line mode by LINE_NO within each slip. The
        ' lines of one slip then arrive together in line order.
        w_Sql.AppendLine(" ORDER BY ")
        With m_Joken
            Select Case .OrderBy
                'データ№順
                Case ""
                    w_Sql.AppendLine(" UH.DATA_NO ASC ")
                    If PI_GetHdOnly = False Then
                        w_Sql.AppendLine(" , UB.LINE_NO ASC ")
                    End If
                Case Else
                    ' A custom OrderBy is inserted as it stands and must name columns or aliases
                    ' that are valid for the chosen mode. In line mode, only grouped columns,
                    ' aggregates or select aliases are accepted.
                    w_Sql.AppendLine(" " & .OrderBy & " ")
            End Select
        End With

        Return w_Sql.ToString

    End Function

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal; for example,
    ''' AB'C becomes AB''C. Nothing gives an empty string, so a condition built from it compares
    ''' with ''.
    ''' </summary>
    Private Shared Function SqlText_D11(ByVal PI_Value As String) As String
        If PI_Value Is Nothing Then
            Return ""
        End If
        Return PI_Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Copies the header columns of one result row, from either mode of MakeSqlRead_D11, into
    ''' PO_Struct; PI_dr is only read. The UH columns are not wrapped in ISNULL, so a NULL in any of
    ''' them makes CStr, CInt or CDate throw. The joined names and flags arrive with defaults.
    ''' </summary>
    Private Sub SetToStructHd_D11(ByRef PI_dr As DataRow, ByRef PO_Struct As gtypUriHd)

        ' Clears fields that the row does not supply before the columns are copied in.
        PO_Struct.Initialize()

        ' Text columns are trimmed so that padding from fixed-width columns does not reach
        ' comparisons or display.
        PO_Struct.KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim
        ' Numeric columns go through CInt, which rounds a fractional value to the nearest even
        ' integer and throws if the value is outside Integer range.
        PO_Struct.DATA_NO = CInt(PI_dr("DATA_NO"))
        PO_Struct.SETL_YMD = CStr(PI_dr("SETL_YMD")).Trim
        PO_Struct.MON_SIMYMD = CStr(PI_dr("MON_SIMYMD")).Trim
        PO_Struct.DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim
        PO_Struct.HAIT_YMD = CStr(PI_dr("HAIT_YMD")).Trim
        PO_Struct.NOUKI_YMD = CStr(PI_dr("NOUKI_YMD")).Trim
        PO_Struct.TIKU_CD = CStr(PI_dr("TIKU_CD")).Trim
        PO_Struct.DEN_NO = CInt(PI_dr("DEN_NO"))
        PO_Struct.SEQSK_CD = CStr(PI_dr("SEQSK_CD")).Trim
        PO_Struct.TOKSK_CD = CStr(PI_dr("TOKSK_CD")).Trim
        PO_Struct.TOKSK_NM1 = CStr(PI_dr("TOKSK_NM1")).Trim
        PO_Struct.TOKSK_NM2 = CStr(PI_dr("TOKSK_NM2")).Trim
        PO_Struct.UNSOU_CD = CStr(PI_dr("UNSOU_CD")).Trim
        PO_Struct.SOUFU_CD = CStr(PI_dr("SOUFU_CD")).Trim
        PO_Struct.KOSUU = CInt(PI_dr("KOSUU"))
        PO_Struct.MAISUU = CInt(PI_dr("MAISUU"))
        PO_Struct.GOTANTOU = CStr(PI_dr("GOTANTOU")).Trim
        ' CType on an enum does not check the range, so a code the enum does not define is stored
        ' as it is.
        PO_Struct.GENKAKE_FL = CType(CInt(PI_dr("GENKAKE_FL")), genmGenKakeFl)
        PO_Struct.TAX_PROC_FL = CType(CInt(PI_dr("TAX_PROC_FL")), genmTaxProcFl)
        PO_Struct.JDATA_NO = CInt(PI_dr("JDATA_NO"))
        PO_Struct.JYU_NO = CStr(PI_dr("JYU_NO")).Trim
        PO_Struct.TOKSK_TNO = CStr(PI_dr("TOKSK_TNO")).Trim
        PO_Struct.TAN_CD = CStr(PI_dr("TAN_CD")).Trim
        PO_Struct.BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim
        PO_Struct.JIGYOU_CD = CStr(PI_dr("JIGYOU_CD")).Trim
        PO_Struct.PROJ_CD = CStr(PI_dr("PROJ_CD")).Trim
        PO_Struct.KENMEI = CStr(PI_dr("KENMEI")).Trim
        PO_Struct.NOUNYU_CD = CStr(PI_dr("NOUNYU_CD")).Trim
        PO_Struct.NOUNYU_NM1 = CStr(PI_dr("NOUNYU_NM1")).Trim
        PO_Struct.NOUNYU_NM2 = CStr(PI_dr("NOUNYU_NM2")).Trim
        PO_Struct.POST_NO = CStr(PI_dr("POST_NO")).Trim
        PO_Struct.ADR1 = CStr(PI_dr("ADR1")).Trim
        PO_Struct.ADR2 = CStr(PI_dr("ADR2")).Trim
        PO_Struct.TELNO = CStr(PI_dr("TELNO")).Trim
        PO_Struct.SIME_YMD = CStr(PI_dr("SIME_YMD")).Trim
        PO_Struct.KEIJO_FL = CType(CInt(PI_dr("KEIJO_FL")), genmKeijoFl)
        PO_Struct.TEKI_CD = CStr(PI_dr("TEKI_CD")).Trim
        PO_Struct.TEKI_NM1 = CStr(PI_dr("TEKI_NM1")).Trim
        PO_Struct.TEKI_NM2 = CStr(PI_dr("TEKI_NM2")).Trim
        PO_Struct.MEMO = CStr(PI_dr("MEMO")).Trim
        PO_Struct.CHECK_FL = CInt(PI_dr("CHECK_FL"))
        PO_Struct.DEN_FL = CInt(PI_dr("DEN_FL"))
        PO_Struct.OKURI_FL = CInt(PI_dr("OKURI_FL"))
        PO_Struct.RABEL_FL = CInt(PI_dr("RABEL_FL"))
        PO_Struct.TENSO_FL = CType(CInt(PI_dr("TENSO_FL")), genmTensoFl)
        PO_Struct.SEIQ_FL = CInt(PI_dr("SEIQ_FL"))
        ' The invariant culture and a fixed pattern make the text independent of the user's
        ' regional settings. The '/' and ':' stay literal.
        PO_Struct.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.INPMAN = CStr(PI_dr("INPMAN")).Trim
        PO_Struct.CNTER = CInt(PI_dr("CNTER"))
        ' CNTER_Jyu, KNG_HSU_FL, TAX_HSU_FL and CNTER_Tok come from the joined order header and
        ' customer rows. When those rows are missing, they hold the -1 or 0 defaults from the
        ' query.
        PO_Struct.CNTER_Jyu = CInt(PI_dr("CNTER_Jyu"))
        PO_Struct.KNG_HSU_FL = CType(CInt(PI_dr("KNG_HSU_FL")), genmKngHsuFl)
        PO_Struct.TAX_HSU_FL = CType(CInt(PI_dr("TAX_HSU_FL")), genmTaxHsuFl)
        PO_Struct.CNTER_Tok = CInt(PI_dr("CNTER_Tok"))
        ' The name columns below come from masters and are '' when the code has no master row.
        PO_Struct.TIKU_NM = CStr(PI_dr("TIKU_NM")).Trim
        PO_Struct.TOKSK_RM = CStr(PI_dr("TOKSK_RM")).Trim
        PO_Struct.TAN_RM = CStr(PI_dr("TAN_RM")).Trim
        PO_Struct.JIGYOU_RM = CStr(PI_dr("JIGYOU_RM")).Trim
        PO_Struct.INPMAN_RM = CStr(PI_dr("INPMAN_RM")).Trim

    End Sub

    ''' <summary>
    ''' With PI_CanCommit True, this method begins, commits or rolls back its own transaction. With
    ''' False, it runs inside whatever transaction the caller holds and leaves that transaction
    ''' open.
    ''' </summary>
    Public Function InsertOneDenpyo_D11(ByRef PI_HdStruct As gtypUriHd,
                                    ByVal PI_MntYmd As String,
                                    ByVal PI_CanCommit As Boolean,
                                    ByRef PO_ErrMsg As String,
                                    ByRef PO_SaiWrnMsg As String,
                                    Optional ByVal PI_AutoUpdate_JyuSyukkaFl As Boolean = True) As Integer

        ' Adds one normal slip. It numbers the slip, locks and updates the linked orders and the
        ' customer, then writes the header and lines, shipments, unit price masters, ledgers, the
        ' collection schedule and history. Returns 0 on success, -100 or -150 where passed through
        ' from the lock routines, and -255 otherwise. PI_HdStruct comes back with DATA_NO set, and
        ' also DEN_NO unless the numbering method is Nyuryoku.
        Dim w_Syukkabi As String


        ' FK01_GetSaiban fills this with the numbering method, the new DATA_NO and DEN_NO, and the
        ' MAX_NO used for the range warning at the end.
        Dim typSaiban As FKDef.typSaiban
        Dim w_SyukkaNo As Integer
        Dim ret As Integer
        Dim w_Ret As Integer
        Dim w_Ret2 As Integer
        ' True only while this method owns an open transaction. The Finally block rolls back
        ' whenever it is still True, so any GoTo exit or exception after BeginTrans undoes all the
        ' writes. It is cleared right after Commit.
        Dim PI_BeginTran As Boolean
        ' AddToEndTnkArray collects price entries here for the qualifying lines. The item and
        ' customer-item price updates read them only after every line is written.
        Dim w_EndTnk() As typEndTnk
        ' A single argument record is reused for each line's M56 updates and re-initialised per
        ' line, so no values carry over from the line before.
        Dim typTSCont As typTokNouHinSurArg : typTSCont = New typTokNouHinSurArg
        ' These are out values of Lock_M56_T_N_HIN_SUR_TNK, Lock_M52_HIN and
        ' Lock_M54_TOKSK_HIN_TNK. Each lock call replaces them, so they hold data for the row
        ' locked most recently.
        Dim w_TSSurNew As Decimal : w_TSSurNew = 0
        Dim w_TSEndAgo As String : w_TSEndAgo = ""       '前回在庫数量更新日付
        ' Entries come from MakeJyuUpdList. Each one supplies the JDATA_NO and CNTER used for an
        ' order-header lock and update.
        Dim typBody As New List(Of typJyuUpd)
        Dim typBd As CLS_D11_Uri.gtypUriBd
        ' Holds one "JDATA_NO,JMEI_SEQ" key per order line touched by this slip, without
        ' duplicates. It drives the shipment flag and R32 updates near the end.
        Dim lstUriNyu As New List(Of String)

        ' Set first, so each GoTo to InsertOneDenpyo_EXIT and the exception path return -255,
        ' unless a branch copies -100 or -150 in before jumping.
        InsertOneDenpyo_D11 = -255

        Try
            lstUriNyu.Clear()

            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""

            ' Slot 0 is never processed, because the price loop below starts at index 1.
            ReDim w_EndTnk(0)

            ' This check runs before any transaction starts, so leaving here leaves nothing to
            ' roll back. Such slips are sent to InsertOneDenpyo_IkkatuZei, as the message says.
            If PI_HdStruct.DEN_NO = 999999999 Then
                PO_ErrMsg = _
                            "請求時一括消費税伝票の追加処理をこの関数で行うことはできません。" + vbCrLf _
                          + "InsertOneDenpyo_IkkatuZei関数の方を利用してください。" + vbCrLf _
                          + "（PI_HdStruct.DEN_NO = '" + CStr(PI_HdStruct.DEN_NO) + "'）" + vbCrLf _
                          + vbCrLf _
                          + "<CLS_D11_Uri.InsertOneDenpyo関数>"
                GoTo InsertOneDenpyo_EXIT
            End If

            ' The order list is built before the transaction starts, so a failure here costs no
            ' lock.
            w_Ret = MakeJyuUpdList(enmKouSiji.Add, PI_HdStruct, typBody, PO_ErrMsg)
            ' Only -100 from MakeJyuUpdList is passed through. Any other failure returns -255 with
            ' its message.
            If w_Ret <> 0 Then
                If w_Ret = -100 Then InsertOneDenpyo_D11 = -100
                GoTo InsertOneDenpyo_EXIT
            End If

            ' Dates are compared as strings. Both sides must be digit strings of the same length
            ' in year-month-day order. A blank limit turns that side of the check off.
            If Trim(gunyINP_MIN_YMD) <> "" AndAlso gunyINP_MIN_YMD > PI_HdStruct.DEN_YMD Then
                PO_ErrMsg = "伝票日付には、入力可能年月日自(" & Com06.ToYMDFormat(gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ指定可能です。"
                GoTo InsertOneDenpyo_EXIT
            End If

            ' This upper-bound check mirrors the lower one. Because both use a strict comparison,
            ' a DEN_YMD equal to either bound passes.
            If Trim(gunyINP_MAX_YMD) <> "" AndAlso PI_HdStruct.DEN_YMD > gunyINP_MAX_YMD Then
                PO_ErrMsg = "伝票日付には、入力可能年月日至(" & Com06.ToYMDFormat(gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以下の日付のみ指定可能です。"
                GoTo InsertOneDenpyo_EXIT
            End If

            PI_BeginTran = False

            ' When PI_CanCommit is False, no transaction is started here and PI_BeginTran stays
            ' False. The Finally block then never rolls back on the caller's behalf.
            If PI_CanCommit Then
                If m_Com01.BeginTrans <> 0 Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    GoTo InsertOneDenpyo_EXIT
                End If
                PI_BeginTran = True
            End If

            '--- 以降、トランザクション内 -----

            ret = FK01_GetSaiban(True,
                                  "5",
                                  PI_HdStruct.DEN_YMD,
                                  typSaiban.SAIBANHOU, typSaiban.DATA_NO, typSaiban.DEN_NO, PO_ErrMsg,
                                  typSaiban.MIN_NO, typSaiban.MAX_NO)
            ' Numbering runs only after the input checks pass and, with PI_CanCommit, inside the
            ' transaction. On failure the method returns -255 with whatever PO_ErrMsg holds.
            If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

            ' DATA_NO is replaced by the numbered value, so any DATA_NO the caller set is ignored.
            ' The header, lines, shipments, ledgers and history written below are all keyed on it.
            PI_HdStruct.DATA_NO = typSaiban.DATA_NO

            ' With the Nyuryoku method the caller's DEN_NO is kept, and only DATA_NO comes from
            ' numbering.
            If typSaiban.SAIBANHOU <> genmSaibanHou.Nyuryoku Then
                PI_HdStruct.DEN_NO = typSaiban.DEN_NO
            End If

            ' Linked orders are locked and updated inside the transaction before the customer or
            ' any slip row is touched.
            For ii As Integer = 0 To typBody.Count - 1
                Dim w_Body As typJyuUpd = DirectCast(typBody(ii), CLS_D11_Uri.typJyuUpd)
                ' Each linked order header is locked before it is updated. -150 from the lock
                ' skips that order without failing. -100 is returned to the caller, and any other
                ' nonzero return aborts.
                ret = Lock_D06_JYU_HD(PI_HdStruct.KAISYA_CD,
                                      w_Body.JDATA_NO,
                                      PO_ErrMsg,
                                      w_Body.CNTER)
                w_Body = Nothing
                If ret <> -150 Then
                    If ret = -100 Then
                        InsertOneDenpyo_D11 = ret
                        GoTo InsertOneDenpyo_EXIT
                    End If

                    If ret <> 0 Then
                        GoTo InsertOneDenpyo_EXIT
                    Else
                        ' The entry is read again from typBody for the update, so the lock and the
                        ' update use the same JDATA_NO.
                        Dim w_BodyU As typJyuUpd = DirectCast(typBody(ii), CLS_D11_Uri.typJyuUpd)
                        ret = Update_D06_JYU_HD(PI_HdStruct.KAISYA_CD,
                                                w_BodyU.JDATA_NO,
                                                PO_ErrMsg)
                        w_BodyU = Nothing
                        If ret <> 0 Then
                            GoTo InsertOneDenpyo_EXIT
                        End If
                    End If
                End If

            Next

            ' SIME_YMD goes to the customer lock only when KEIJO_FL is Sumi. Otherwise a blank is
            ' passed.
            If PI_HdStruct.KEIJO_FL = genmKeijoFl.Sumi Then

                ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD,
                                               PI_HdStruct.TOKSK_CD,
                                               True, PO_ErrMsg, PI_HdStruct.CNTER_Tok, PI_HdStruct.SIME_YMD)
            Else

                ret = Lock_M32_TOKSK(PI_HdStruct.KAISYA_CD,
                                     PI_HdStruct.TOKSK_CD,
                                     True, PO_ErrMsg, PI_HdStruct.CNTER_Tok, "")
            End If
            ' Unlike the order loop, a -150 from the customer lock is not skipped. It ends the
            ' slip and is returned, just like -100.
            If ret = -150 OrElse ret = -100 Then
                InsertOneDenpyo_D11 = ret
                GoTo InsertOneDenpyo_EXIT
            Else
                If ret <> 0 Then
                    GoTo InsertOneDenpyo_EXIT
                Else

                    ' This runs after a successful lock whatever KEIJO_FL is. It passes SEQSK_CD
                    ' and the real SIME_YMD even when the lock above received a blank date.
                    ret = Update_M32_TOKSK_SimegoOnly(PI_HdStruct.SEQSK_CD, PI_HdStruct.SIME_YMD, PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                    ' The header is written before any line, carrying the DATA_NO and DEN_NO set
                    ' by numbering.
                    ret = Insert_D11_URI_HD(PI_HdStruct, PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                    Dim KouSiji As enmKouSiji

                    ' Only lines marked Add are written. Every line, changed or not, is written
                    ' back into Bd at HinMas_Init.
                    For ii As Integer = 0 To PI_HdStruct.Bd.Count - 1

                        typBd = DirectCast(PI_HdStruct.Bd(ii), CLS_D11_Uri.gtypUriBd)
                        ' Lines whose flag is not Add skip every per-line write and fall through
                        ' to the write-back at HinMas_Init.
                        KouSiji = typBd.KousinSiji

                        If KouSiji = enmKouSiji.Add Then
                            ' Each line is written under the new header DATA_NO, keeping the
                            ' MEI_SEQ the caller gave it.
                            ret = Insert_D12_URI_BD(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, typBd, PI_MntYmd, PO_ErrMsg)
                            If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                            ' Only lines tied to an order line (JMEI_SEQ > 0) get a shipment
                            ' record and a key in lstUriNyu.
                            If typBd.JMEI_SEQ > 0 Then   'Ｄ０８登録無し発注.

                                ' The key joins the two numbers with a comma; for example,
                                ' JDATA_NO 120 and JMEI_SEQ 3 give "120,3". IndexOf keeps a single
                                ' key when several lines of the slip point at the same order line.
                                Dim Key As String : Key = typBd.JDATA_NO & "," & typBd.JMEI_SEQ
                                If lstUriNyu.IndexOf(Key) = -1 Then
                                    lstUriNyu.Add(Key)
                                End If

                                ' The new shipment number is the current maximum for this order
                                ' line plus 1. Both the read and the insert happen inside the same
                                ' transaction.
                                ret = GetSyukkaNoMax(PI_HdStruct.KAISYA_CD,          '' NEO04A-426 出荷№
                                                     typBd.JDATA_NO,
                                                     typBd.JMEI_SEQ,
                                                     w_SyukkaNo,
                                                     0,
                                                     PO_ErrMsg)
                                If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                                ' The ship date is HAIT_YMD when it is set, otherwise the slip
                                ' date.
                                If Trim(PI_HdStruct.HAIT_YMD) = "" Then
                                    w_Syukkabi = Trim(PI_HdStruct.DEN_YMD)
                                Else
                                    w_Syukkabi = Trim(PI_HdStruct.HAIT_YMD)
                                End If

                                ' The shipment copies INSU, JUR, URI_NAGASA, SUR and KIN from the
                                ' line. These are the quantities MakeSqlRead_D11 later sums per
                                ' order line into SyukkaInsu, SyukkaJur, SyukkaNagasa and
                                ' SyukkaKin. A current maximum of 2, for example, gives shipment
                                ' number 3.
                                ret = Insert_D08_JYU_SYUKKA(PI_HdStruct.KAISYA_CD,
                                                            typBd.JDATA_NO,
                                                            typBd.JYU_NO,
                                                            typBd.JMEI_SEQ,
                                                            w_SyukkaNo + 1,      '' NEO04A-426 出荷№
                                                            PI_HdStruct.DATA_NO,
                                                            typBd.MEI_SEQ,
                                                            w_Syukkabi,
                                                            typBd.SOUKO_CD,
                                                            typBd.HIN_CD,
                                                            typBd.SUNPOU_1,
                                                            typBd.SUNPOU_2,
                                                            typBd.SUNPOU_3,
                                                            typBd.SUNPOU_4,
                                                            typBd.INSU,
                                                            typBd.JUR,
                                                            typBd.URI_NAGASA,
                                                            typBd.SUR,
                                                            typBd.KIN,
                                                            PI_MntYmd,
                                                            PO_ErrMsg
                                                            )
                                If ret <> 0 Then GoTo InsertOneDenpyo_EXIT
                            End If

                            ' Price masters are updated only for lines flagged Kousin that have an
                            ' item code and a nonzero price.
                            If typBd.TANKA_UPD_FL = genmTankaUpdFl.Kousin AndAlso Trim(typBd.HIN_CD) <> "" AndAlso typBd.TANKA <> 0 Then

                                ' The entry is queued for the item and customer-item price pass
                                ' after the line loop. The customer-delivery rows below are
                                ' handled straight away for this line.
                                AddToEndTnkArray(w_EndTnk,
                                                 PI_HdStruct.KAISYA_CD, PI_HdStruct.TOKSK_CD, typBd.HIN_CD, _
                                                 typBd.TANKA_KBN, typBd.TANKA, typBd.ZEIRIT)

                                ' Clears the previous line's values before this line's values are
                                ' set.
                                typTSCont.Initialize()
                                typTSCont.KAISYA_CD = PI_HdStruct.KAISYA_CD
                                typTSCont.TOKSK_CD = PI_HdStruct.TOKSK_CD
                                ' The code is trimmed, so one made only of spaces counts as none
                                ' and skips the delivery-specific update.
                                typTSCont.NOUNYU_CD = Trim(PI_HdStruct.NOUNYU_CD)
                                typTSCont.HIN_CD = typBd.HIN_CD
                                ' For TANKA_KBN "K" the quantity recorded is JUR. For any other
                                ' value it is SUR.
                                If typBd.TANKA_KBN = "K" Then
                                    typTSCont.SUR = typBd.JUR
                                Else
                                    typTSCont.SUR = typBd.SUR
                                End If
                                typTSCont.TANKA_KBN = typBd.TANKA_KBN
                                typTSCont.TANKA = typBd.TANKA
                                typTSCont.ZEIRIT = typBd.ZEIRIT
                                ' With DenUti the stored price includes tax and is converted to a
                                ' tax-excluded price. For example, TANKA 1100 with ZEIRIT 10 gives
                                ' 1100 × 100 / 110 = 1000, rounded to gKetaTANKA_SYOSU_CALC
                                ' decimals by TAX_HSU_FL.
                                If PI_HdStruct.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                                    typTSCont.ENDU_TNK_NUKI = typTSCont.TANKA * 100 / (100 + typTSCont.ZEIRIT)
                                    typTSCont.ENDU_TNK_NUKI = COM07_RoundDecimal(typTSCont.ENDU_TNK_NUKI, gKetaTANKA_SYOSU_CALC,
                                                                                 PI_HdStruct.TAX_HSU_FL, False)
                                Else
                                    typTSCont.ENDU_TNK_NUKI = typTSCont.TANKA
                                End If

                                ' The delivery-specific M56 row is handled only for a nonblank
                                ' delivery code. Otherwise control falls straight to TokMas_Init.
                                If typTSCont.NOUNYU_CD <> "" Then

                                    ' Return 15 means there is no row to update, so the step is
                                    ' skipped and nothing is inserted. Any code other than 0 or 15
                                    ' aborts the slip.
                                    ret = Lock_M56_T_N_HIN_SUR_TNK(typTSCont, w_TSSurNew, w_TSEndAgo, PO_ErrMsg)
                                    ' A return of 0 means the row is locked, and w_TSSurNew and
                                    ' w_TSEndAgo now hold that row's values.
                                    Select Case ret
                                        Case 15
                                            GoTo TokMas_Init
                                        Case 0
                                            '                               'V.1.34
                                            If PI_HdStruct.DEN_YMD < w_TSEndAgo Then
                                                GoTo TokMas_Init
                                            End If
                                            ' TO_SUR takes w_TSSurNew exactly as the lock returned
                                            ' it, and ENDU_DAY takes the slip date.
                                            typTSCont.TO_SUR = w_TSSurNew
                                            typTSCont.ENDU_DAY = PI_HdStruct.DEN_YMD
                                            ' A successful update moves on to the blank-delivery
                                            ' row, and a failed one aborts the slip.
                                            ret = Update_M56_T_N_HIN_SUR_TNK(typTSCont, PI_MntYmd, PO_ErrMsg)
                                            If ret = 0 Then
                                                GoTo TokMas_Init
                                            Else
                                                GoTo InsertOneDenpyo_EXIT
                                            End If
                                        Case Else
                                            GoTo InsertOneDenpyo_EXIT

                                    End Select

                                End If

' Control arrives here after the delivery-specific step when that step does not abort, or directly
' when the slip has no delivery code.
TokMas_Init:
                                ' After the delivery-specific row, the row keyed by a 7-space
                                ' delivery code is updated as well. This step runs even when the
                                ' slip has no delivery code.
                                typTSCont.NOUNYU_CD = Space(7)

                                '                           納入先ｺｰﾄﾞ = Space で付与されているマスタも更新

                                ret = Lock_M56_T_N_HIN_SUR_TNK(typTSCont, w_TSSurNew, w_TSEndAgo, PO_ErrMsg)
                                ' This row is handled like the delivery-specific one: 15 or a
                                ' stale date skips it, 0 updates it, and any other code aborts.
                                Select Case ret
                                    Case 15
                                        GoTo HinMas_Init
                                    Case 0
                                        If PI_HdStruct.DEN_YMD < w_TSEndAgo Then
                                            GoTo HinMas_Init
                                        End If
                                        typTSCont.TO_SUR = w_TSSurNew
                                        typTSCont.ENDU_DAY = PI_HdStruct.DEN_YMD
                                        ret = Update_M56_T_N_HIN_SUR_TNK(typTSCont, PI_MntYmd, PO_ErrMsg)
                                        If ret = 0 Then
                                            GoTo HinMas_Init
                                        Else
                                            GoTo InsertOneDenpyo_EXIT
                                        End If
                                    Case Else
                                        GoTo InsertOneDenpyo_EXIT

                                End Select

                            End If

                        End If
' Every path for a line that does not abort ends here. That covers non-Add lines, lines without
' price updates, and both M56 branches.
HinMas_Init:
                        PI_HdStruct.Bd(ii) = typBd

                    Next

                    ' This pass runs once per collected price entry, not once per line, after all
                    ' lines are written.
                    For ii As Integer = 1 To w_EndTnk.Length - 1

                        ' The tax-excluded price is worked out again for each queued entry from
                        ' its own TANKA and ZEIRIT. It uses the same rounding as the per-line M56
                        ' step.
                        If PI_HdStruct.TAX_PROC_FL = genmTaxProcFl.DenUti Then
                            w_EndTnk(ii).ENDU_TNK_NUKI = w_EndTnk(ii).TANKA * 100 / (100 + w_EndTnk(ii).ZEIRIT)
                            w_EndTnk(ii).ENDU_TNK_NUKI = COM07_RoundDecimal(w_EndTnk(ii).ENDU_TNK_NUKI, gKetaTANKA_SYOSU_CALC,
                                                                          PI_HdStruct.TAX_HSU_FL, False)
                        Else
                            w_EndTnk(ii).ENDU_TNK_NUKI = w_EndTnk(ii).TANKA
                        End If

                        ' The item master row must exist. Return 15 fails the whole slip with a
                        ' message naming the item.
                        ret = Lock_M52_HIN(w_EndTnk(ii), w_TSEndAgo, PO_ErrMsg)
                        Select Case ret
                            Case 0
                                ' As with M56, a slip dated before the row's last update skips the
                                ' update. It still goes on to the customer-item price row.
                                If PI_HdStruct.DEN_YMD < w_TSEndAgo Then
                                    GoTo Hinmas_Init1
                                End If
                                ' ENDU_DAY is set to the slip date before Update_M52_HIN writes
                                ' the row.
                                w_EndTnk(ii).ENDU_DAY = PI_HdStruct.DEN_YMD
                                ret = Update_M52_HIN(w_EndTnk(ii), PI_MntYmd, PO_ErrMsg)
                                If ret = 0 Then
                                    GoTo Hinmas_Init1
                                Else
                                    GoTo InsertOneDenpyo_EXIT
                                End If
                            Case Is = 15
                                ' PO_ErrMsg is replaced with a message naming HIN_CD. When this
                                ' method owns the transaction, the exit then rolls back every line
                                ' already written.
                                PO_ErrMsg = "商品ｺｰﾄﾞ＝ " & w_EndTnk(ii).HIN_CD & " のデータが" & vbCrLf & "商品マスタから削除されています。"
                                GoTo InsertOneDenpyo_EXIT
                            Case Else
                                GoTo InsertOneDenpyo_EXIT
                        End Select

' Control arrives here after the item row was updated or skipped as stale. The customer-item price
' row is handled next for the same entry.
Hinmas_Init1:          '      'V.1.34
                        ' w_TSEndAgo is overwritten by each lock call, so each staleness check
                        ' uses the date of the row just locked.
                        ret = Lock_M54_TOKSK_HIN_TNK(w_EndTnk(ii), w_TSEndAgo, PO_ErrMsg)
                        Select Case ret
                            Case 0
                                If PI_HdStruct.DEN_YMD < w_TSEndAgo Then
                                    ' Continue For moves on to the next queued entry, so a stale
                                    ' row is skipped without any write.
                                    Continue For
                                End If
                                w_EndTnk(ii).ENDU_DAY = PI_HdStruct.DEN_YMD
                                ret = Update_M54_TOKSK_HIN_TNK(w_EndTnk(ii), PI_MntYmd, PO_ErrMsg)
                                If ret = 0 Then
                                    Continue For
                                Else
                                    GoTo InsertOneDenpyo_EXIT
                                End If
                            ' When no customer-item price row exists, one is inserted, unlike the
                            ' M56 step, which skips missing rows.
                            Case Is = 15
                                ' The new row also gets the slip date as its ENDU_DAY.
                                w_EndTnk(ii).ENDU_DAY = PI_HdStruct.DEN_YMD
                                ret = Insert_M54_TOKSK_HIN_TNK(w_EndTnk(ii), PI_MntYmd, PO_ErrMsg)
                                If ret = 0 Then
                                    Continue For
                                Else
                                    GoTo InsertOneDenpyo_EXIT
                                End If
                            Case Else
                                GoTo InsertOneDenpyo_EXIT
                        End Select

                    Next

                    ' These ledger rows are keyed by DATA_NO alone, so they must follow the header
                    ' and line inserts.
                    ret = Insert_R11_URINYUKN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                    ret = Insert_R12_SEIQ(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                    ret = Insert_R31_SOUKO_HIN(PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO, PI_MntYmd, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                    ' The collection schedule is written only when the caller asks for ReMake.
                    If PI_HdStruct.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.ReMake Then

                        'V.1.40 INSERT TO D16
                        ret = InsertKaisyuYoteiDataToDB(PI_HdStruct.KAISYA_CD, PI_HdStruct.SEQSK_CD, PI_HdStruct.SIME_YMD,
                                                    PI_HdStruct.GokeiKin_for_KaisyuYoteiData, PI_HdStruct.KaisyuMstRec,
                                                    PI_MntYmd, False,
                                                    PO_ErrMsg, PI_HdStruct.DATA_NO, 0D)

                        ' A failure here aborts the slip, like any earlier step.
                        If ret <> 0 Then
                            GoTo InsertOneDenpyo_EXIT
                        End If
                    End If

                    ' The delivery master row is bumped only for a slip with a delivery code,
                    ' through Update_M33_NOUNYUSAKI_D11 below.
                    If Trim(PI_HdStruct.NOUNYU_CD) <> "" Then
                        ret = Update_M33_NOUNYUSAKI_D11(PI_HdStruct.KAISYA_CD,
                                                    PI_HdStruct.NOUNYU_CD,
                                                    PI_MntYmd,
                                                    PO_ErrMsg)
                        If ret <> 0 Then GoTo InsertOneDenpyo_EXIT
                    End If

                    ' V.1.51
                    ret = clsUriUpdate_D07_JYU_BD_SYUKKA_FL(lstUriNyu, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                    'V.1.63 
                    ret = clsUriUpdate_R32_YUKO_SOUKO_HIN(lstUriNyu, PO_ErrMsg)
                    If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                    ' History is written last, after the header and lines, and only when
                    ' gunyRIREKI_KBN is Yes.
                    If gunyRIREKI_KBN = genmRirekiKbn.Yes Then
                        ' Header history is written first, then all lines under the same DATA_NO.
                        ' A failure in either aborts the slip, undoing it when this method owns
                        ' the transaction.
                        ret = Insert_DR11_URI_HD_LOG(PI_HdStruct.KAISYA_CD,
                                                     PI_HdStruct.DATA_NO, genmLogKbn.Insert,
                                                     PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then GoTo InsertOneDenpyo_EXIT

                        ret = Insert_DR12_URI_BD_LOG_All(PI_HdStruct.KAISYA_CD,
                                                         PI_HdStruct.DATA_NO, genmLogKbn.Insert,
                                                         PI_MntYmd, PO_ErrMsg)
                        If ret <> 0 Then GoTo InsertOneDenpyo_EXIT
                    End If

                End If
            End If

            '--- 以上、トランザクション内 -----

            If PI_CanCommit Then
                ' When PI_CanCommit is False nothing is committed here, yet the method still
                ' returns 0.
                m_Com01.Commit()
                ' Cleared so the Finally block does not roll back work that is already committed.
                PI_BeginTran = False
            End If

            ' The warning is built after the commit and does not change the return value. MAX_NO 0
            ' skips it. For example, MAX_NO 999999 and DATA_NO 960000 leave 39,999 numbers, which
            ' is under 50000, so the warning is set.
            If typSaiban.MAX_NO <> 0 Then
                ' Only DATA_NO is measured against MAX_NO; DEN_NO plays no part in the warning.
                If (typSaiban.MAX_NO - typSaiban.DATA_NO) < 50000 Then
                    PO_SaiWrnMsg = _
                                   "*** 警告 ***" + vbCrLf _
                                 + vbCrLf _
                                 + "伝票分類＝" + "売上" + "のデータNoが、" + vbCrLf _
                                 + "あと " + Format((typSaiban.MAX_NO - typSaiban.DATA_NO), "#,##0") + " 件で採番範囲の上限に達します。" + vbCrLf _
                                 + vbCrLf _
                                 + "システム担当者に連絡して下さい。"
                End If
            End If

            ' Reached only when no step jumped to InsertOneDenpyo_EXIT and no exception was
            ' thrown.
            InsertOneDenpyo_D11 = 0

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message ends with this class and
            ' method name, not with the routine that threw.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                     & sf.GetMethod.ReflectedType.ToString & vbCrLf _
                     & sf.GetMethod.Name
            ' Finally runs before the jump leaves the Try. An owned transaction is therefore
            ' rolled back, and -255 is returned.
            GoTo InsertOneDenpyo_EXIT

        Finally
            ' This runs on every exit, including the GoTo jumps and the normal path. After a
            ' commit PI_BeginTran is False, so only an unfinished owned transaction is rolled
            ' back.
            If PI_CanCommit Then
                If PI_BeginTran = True Then
                    m_Com01.RollBack()
                    PI_BeginTran = False
                End If
            End If

        End Try

' Shared exit for all outcomes. The function returns the value last assigned to
' InsertOneDenpyo_D11.
InsertOneDenpyo_EXIT:

    End Function

    ''' <summary>
    ''' Adds 1 to HINDO on the delivery-code row for the given company. Returns 0 on success. A lock
    ''' error, any other database error or an exception returns -255 with PO_ErrMsg set.
    ''' </summary>
    Private Function Update_M33_NOUNYUSAKI_D11(PI_KaisyaCd As String, PI_NounyuCd As String, PI_MntYmd As String, ByRef PO_ErrMsg As String) As Integer
        Update_M33_NOUNYUSAKI_D11 = -255

        Try
            PO_ErrMsg = ""

            Dim oErr As Com01Err
            Dim strSql As String = ""

            strSql &= "UPDATE M33_NOUNYUSAKI SET "
            ' The increment happens in SQL on the stored value, so two terminals updating at once
            ' each add 1 instead of overwriting each other's count. Under standard SQL, a NULL
            ' HINDO stays NULL.
            strSql &= " HINDO = (HINDO + 1) "
            strSql &= "WHERE "
            ' Both codes pass through EscapeSqlLiteral before they are placed inside quotes.
            strSql &= " NOUNYU_CD = '" & EscapeSqlLiteral(PI_NounyuCd) & "' AND "
            strSql &= " KAISYA_CD = '" & EscapeSqlLiteral(PI_KaisyaCd) & "' "

            oErr = m_Com01.RunSql(strSql, 0)

            If oErr <> Com01Err.Ok Then
                ' A lock error gets its own message saying the row is busy on this or another
                ' terminal. Both messages name the delivery code as it was passed in.
                If oErr = Com01Err.LockErr Then
                    PO_ErrMsg = "他端末もしくは自端末で処理中のため、更新処理ができませんでした。" &
                                vbCrLf & "(納入先マスタ　納入先ｺｰﾄﾞ[" & PI_NounyuCd & "])"
                Else
                    PO_ErrMsg = "納入先マスタの更新に失敗しました。" &
                                vbCrLf & "(納入先マスタ　納入先ｺｰﾄﾞ[" & PI_NounyuCd & "])"
                End If
                ' Leaves the return value at -255.
                Exit Function
            End If

            Update_M33_NOUNYUSAKI_D11 = 0

        Catch ex As Exception
            ' GetFrame(0) names this method itself, not the place where the exception was raised.
            Dim stTrace As New System.Diagnostics.StackTrace()
            Dim stFrame As System.Diagnostics.StackFrame = stTrace.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & stFrame.GetMethod.ReflectedType.ToString & vbCrLf & stFrame.GetMethod.Name
        End Try
    End Function

End Class
