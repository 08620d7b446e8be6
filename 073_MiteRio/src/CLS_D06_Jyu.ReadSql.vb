Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Public Class CLS_D06_Jyu

	'--------------------------------------------------------------------------------
	'	SQL文生成（読込み）
	'********************************************************************************
	Private Function MakeSqlRead(Optional PI_GetHdOnly As Boolean = False) As String
		' Builds the complete read query as text. It works in two stages: first a shared filter
		' condition, then the column list, the FROM/JOIN tree and the ORDER BY. When PI_GetHdOnly
		' is True, the result has one row per header, with header columns and header-level lookups
		' only. When it is False, the query also brings in body rows, per-line aggregates and item
		' master data, which gives one row per body line. The string is returned without being
		' executed.
		Dim Sql As New StringBuilder()
		' Resetting the length does nothing on a new builder. The later reset before the
		' extraction step is the one that matters, because the same builder is reused for the
		' second stage after the condition text has been copied out.
		Sql.Length = 0
		'------------------------------
		'   条件文
		'------------------------------
		Dim Joken As String
		' Every filter value is read from m_Joken, so it must be filled before this call. Each
		' active condition ends with a trailing AND, and the company condition closes the chain
		' without one. The text is therefore always a complete predicate. When no filter is set,
		' it is just the company condition.
		With m_Joken

			'データＮｏ_Fr
			If .DataNo_Fr <> 0 Then
				' Zero means no bound for both data numbers, and the numbers are inlined without
				' quotes. For example, Fr=100 and To=0 give only JH.JDATA_NO >= 100.
				Sql.AppendLine(" JH.JDATA_NO >= " & .DataNo_Fr & " AND ")
			End If

			'データＮｏ_To
			If .DataNo_To <> 0 Then
				' This is the inclusive upper bound. Fr=100 with To=200 gives both conditions
				' joined by AND.
				Sql.AppendLine(" JH.JDATA_NO <= " & .DataNo_To & " AND ")
			End If

			'受注番号_Fr
			If .JyuNo_Fr <> "" Then
				' The number is trimmed and left-padded with spaces to nine characters, so shorter
				' numbers sort first. For example, "123" becomes six spaces plus 123, which sorts
				' below "1000" padded as five spaces plus 1000. Single quotes are doubled so the
				' value stays inside the literal: A'B becomes 'A''B'.
				Sql.AppendLine(" JH.JYU_NO >= '" & .JyuNo_Fr.Trim().PadLeft(9).Replace("'", "''") & "' AND ")
			End If

			'受注番号_To
			If .JyuNo_To <> "" Then
				' The same trim and padding as the lower bound is applied, so both ends are
				' compared at the same width and both are inclusive.
				Sql.AppendLine(" JH.JYU_NO <= '" & .JyuNo_To.Trim().PadLeft(9).Replace("'", "''") & "' AND ")
			End If

			'生産区分コード
			If .SeqskCd <> "" Then
				' Code filters are exact matches. An empty string skips the filter, so an empty
				' code cannot be searched for.
				Sql.AppendLine(" JH.SEQSK_CD = '" & .SeqskCd.Replace("'", "''") & "' AND ")
			End If

			'得意先コード
			If .TokskCd <> "" Then
				Sql.AppendLine(" JH.TOKSK_CD = '" & .TokskCd.Replace("'", "''") & "' AND ")
			End If

			'担当者コード
			If .TanCd <> "" Then
				Sql.AppendLine(" JH.TAN_CD = '" & .TanCd.Replace("'", "''") & "' AND ")
			End If

			'伝票年月日_Fr
			If .DenYmd_Fr <> "" Then
				' Dates are compared as strings, inclusive at both ends. The ordering holds only
				' when the input has the same fixed-width layout as the stored column.
				Sql.AppendLine(" JH.DEN_YMD >= '" & .DenYmd_Fr.Replace("'", "''") & "' AND ")
			End If

			'伝票年月日_To
			If .DenYmd_To <> "" Then
				' The upper date bound works independently of the lower one. Either end may be
				' empty.
				Sql.AppendLine(" JH.DEN_YMD <= '" & .DenYmd_To.Replace("'", "''") & "' AND ")
			End If

			'得意先注文番号
			If .TokskTno <> "" Then
				' The N prefix makes this a Unicode literal, so non-ASCII characters in the value
				' are compared as entered.
				Sql.AppendLine(" JH.TOKSK_TNO = N'" & .TokskTno.Replace("'", "''") & "' AND ")
			End If

			'入力者
			If .Inpman <> "" Then
				' The entry-person filter is an exact match with quotes doubled, the same as the
				' other code filters.
				Sql.AppendLine(" JH.INPMAN = '" & .Inpman.Replace("'", "''") & "' AND ")
			End If

			'取込フラグ
			If .ImportFl <> -1 Then
				' Here -1, not 0, is the value that skips the filter. This makes 0 a valid value
				' to filter on.
				Sql.AppendLine(" JH.IMPORT_FL = " & .ImportFl & " AND ")
			End If

			'登録年月日_Fr
			If .Trk_Ymd_Fr <> "" Then
				' The registration date range follows the same string-compare rules as the slip
				' date range above.
				Sql.AppendLine(" JH.TRK_YMD >= '" & .Trk_Ymd_Fr.Replace("'", "''") & "' AND ")
			End If

			'登録年月日_To
			If .Trk_Ymd_To <> "" Then
				Sql.AppendLine(" JH.TRK_YMD <= '" & .Trk_Ymd_To.Replace("'", "''") & "' AND ")
			End If

			'会社コード
			Sql.AppendLine(" JH.KAISYA_CD = '" & gstrKaiCd & "' ")
			' The condition text is saved before the builder is cleared. It is reused word for
			' word as the WHERE clause of the outer query and of every aggregate subquery. That is
			' why each subquery names its tables JH and JB, matching the prefixes in this text.
			Joken = Sql.ToString
		End With

		'------------------------------
		'   データ抽出
		'------------------------------
		Sql.Length = 0
		' Header columns come first in both modes. Every line ends with a comma because the
		' header-level lookup columns always follow.
		Sql.AppendLine("SELECT ")
		Sql.AppendLine(" JH.KAISYA_CD, ")
		Sql.AppendLine(" JH.JDATA_NO, ")
		Sql.AppendLine(" JH.JYU_NO, ")
		Sql.AppendLine(" JH.MDATA_NO, ")
		Sql.AppendLine(" JH.MIT_NO, ")
		Sql.AppendLine(" JH.SETL_YMD, ")
		Sql.AppendLine(" JH.DEN_YMD, ")
		Sql.AppendLine(" JH.NOUKI_YMD, ")
		Sql.AppendLine(" JH.TIKU_CD, ")
		Sql.AppendLine(" JH.TOKSK_TNO, ")
		Sql.AppendLine(" JH.SEQSK_CD, ")
		Sql.AppendLine(" JH.TOKSK_CD, ")
		Sql.AppendLine(" JH.TOKSK_NM1, ")
		Sql.AppendLine(" JH.TOKSK_NM2, ")
		Sql.AppendLine(" JH.GOTANTOU, ")
		Sql.AppendLine(" JH.GENKAKE_FL, ")
		Sql.AppendLine(" JH.TAX_PROC_FL, ")
		Sql.AppendLine(" JH.TAN_CD, ")
		Sql.AppendLine(" JH.BUKA_CD, ")
		Sql.AppendLine(" JH.JIGYOU_CD, ")
		Sql.AppendLine(" JH.PROJ_CD, ")
		Sql.AppendLine(" JH.KENMEI, ")
		Sql.AppendLine(" JH.NOUNYU_CD, ")
		Sql.AppendLine(" JH.NOUNYU_NM1, ")
		Sql.AppendLine(" JH.NOUNYU_NM2, ")
		Sql.AppendLine(" JH.POST_NO, ")
		Sql.AppendLine(" JH.ADR1, ")
		Sql.AppendLine(" JH.ADR2, ")
		Sql.AppendLine(" JH.TELNO, ")
		Sql.AppendLine(" JH.TEKI_CD, ")
		Sql.AppendLine(" JH.TEKI_NM1, ")
		Sql.AppendLine(" JH.TEKI_NM2, ")
		Sql.AppendLine(" JH.MEMO, ")
		Sql.AppendLine(" JH.FILE_PATH, ")
		Sql.AppendLine(" JH.CHECK_FL, ")
		Sql.AppendLine(" JH.DENHA_FL, ")
		Sql.AppendLine(" JH.SYUKKODEN_FL, ")
		Sql.AppendLine(" JH.TRK_YMD, ")
		Sql.AppendLine(" JH.MNT_YMD, ")
		Sql.AppendLine(" JH.CHG_YMD, ")
		Sql.AppendLine(" JH.INPMAN, ")
		Sql.AppendLine(" JH.CNTER, ")

		' Body columns whose names clash with header columns, such as MDATA_NO, MIT_NO, NOUKI_YMD,
		' TRK_YMD, MNT_YMD, CHG_YMD, INPMAN and CNTER, get a Bd_ prefix. This lets the reader tell
		' the two apart.
		If PI_GetHdOnly = False Then
			Sql.AppendLine(" JB.JMEI_SEQ, ")
			Sql.AppendLine(" JB.LINE_NO, ")
			Sql.AppendLine(" JB.MDATA_NO AS Bd_MDATA_NO, ")
			Sql.AppendLine(" JB.MIT_NO AS Bd_MIT_NO, ")
			Sql.AppendLine(" JB.DENKU_CD, ")
			Sql.AppendLine(" JB.SYUKKA_FL, ")
			Sql.AppendLine(" JB.SOUKO_CD, ")
			Sql.AppendLine(" JB.HIN_CD, ")
			Sql.AppendLine(" JB.HIN_NM1, ")
			Sql.AppendLine(" JB.KIKAKU, ")
			Sql.AppendLine(" JB.SUNPOU_1, ")
			Sql.AppendLine(" JB.SUNPOU_2, ")
			Sql.AppendLine(" JB.SUNPOU_3, ")
			Sql.AppendLine(" JB.SUNPOU_4, ")
			Sql.AppendLine(" JB.KOUSA_1_P, ")
			Sql.AppendLine(" JB.KOUSA_1_N, ")
			Sql.AppendLine(" JB.KOUSA_2_P, ")
			Sql.AppendLine(" JB.KOUSA_2_N, ")
			Sql.AppendLine(" JB.KOUSA_3_P, ")
			Sql.AppendLine(" JB.KOUSA_3_N, ")
			Sql.AppendLine(" JB.KOUSA_4_P, ")
			Sql.AppendLine(" JB.KOUSA_4_N, ")
			Sql.AppendLine(" JB.HIN_SYU_CD, ")
			Sql.AppendLine(" JB.KOUSEIHIN_FL, ")
			Sql.AppendLine(" JB.SET_OYAKO_FL, ")
			Sql.AppendLine(" JB.KAZEI_CD, ")
			Sql.AppendLine(" JB.ZEIRIT, ")
			Sql.AppendLine(" JB.CUT_KBN, ")
			Sql.AppendLine(" JB.TANKA_KBN, ")
			Sql.AppendLine(" JB.G_TANKA_KBN, ")
			Sql.AppendLine(" JB.TANI_JUR, ")
			Sql.AppendLine(" JB.SUR, ")
			Sql.AppendLine(" JB.JYU_NAGASA, ")
			Sql.AppendLine(" JB.INSU, ")
			Sql.AppendLine(" JB.SUR_TANI_NM, ")
			Sql.AppendLine(" JB.JUR, ")
			Sql.AppendLine(" JB.TANKA, ")
			Sql.AppendLine(" JB.KIN, ")
			Sql.AppendLine(" JB.ZEIOFF, ")
			Sql.AppendLine(" JB.ZEI, ")
			Sql.AppendLine(" JB.IKKATUZEI, ")
			Sql.AppendLine(" JB.GENTANKA, ")
			Sql.AppendLine(" JB.GENKA, ")
			Sql.AppendLine(" JB.GEN_ZEIOFF, ")
			Sql.AppendLine(" JB.GEN_ZEI, ")
			Sql.AppendLine(" JB.NOUKI_YMD AS Bd_NOUKI_YMD, ")
			Sql.AppendLine(" JB.BIKOU, ")
			Sql.AppendLine(" JB.SIRSK_CD, ")
			Sql.AppendLine(" JB.HDATA_NO, ")
			Sql.AppendLine(" JB.HTU_NO, ")
			Sql.AppendLine(" JB.CHECK_MK, ")
			Sql.AppendLine(" JB.CHOKUSO_FL, ")
			Sql.AppendLine(" JB.TRK_YMD AS Bd_TRK_YMD, ")
			Sql.AppendLine(" JB.MNT_YMD AS Bd_MNT_YMD, ")
			Sql.AppendLine(" JB.CHG_YMD AS Bd_CHG_YMD, ")
			Sql.AppendLine(" JB.INPMAN AS Bd_INPMAN, ")
			Sql.AppendLine(" JB.CNTER AS Bd_CNTER, ")
			' The lookup tables are LEFT joined, so ISNULL turns a missing master row into '' or
			' 0. These columns never reach the reader as NULL.
			Sql.AppendLine(" ISNULL(DK.DENKU_RM, '') AS DENKU_RM, ")
			Sql.AppendLine(" ISNULL(SK.SOUKO_RM, '') AS SOUKO_RM, ")
			Sql.AppendLine(" ISNULL(SK.JIGYOU_CD, '') AS Sou_JIGYOU_CD, ")
			Sql.AppendLine(" ISNULL(HS.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
			Sql.AppendLine(" ISNULL(HS.HIN_SYU_BNR, '') AS HIN_SYU_BNR, ")
			Sql.AppendLine(" ISNULL(KH.KAZEI_RM, '') AS KAZEI_RM, ")
			Sql.AppendLine(" ISNULL(SR.SIRSK_RM, '') AS SIRSK_RM, ")
			' These values come from the D08_G subquery: a count of D08_JYU_SYUKKA rows and sums
			' of its URI_ columns. A body line with no shipment rows gets 0 in all five.
			Sql.AppendLine(" ISNULL(D08_G.SyukkaCnt, 0) AS SyukkaCnt, ")
			Sql.AppendLine(" ISNULL(D08_G.SyukkaInsu, 0) AS SyukkaInsu, ")
			Sql.AppendLine(" ISNULL(D08_G.SyukkaJur, 0) AS SyukkaJur, ")

			Sql.AppendLine(" ISNULL(D08_G.SyukkaNagasa, 0) AS SyukkaNagasa, ")
			Sql.AppendLine(" ISNULL(D08_G.SyukkaKin, 0) AS SyukkaKin, ")
			' Each count comes from a per-line subquery on D32_SIR_BD, D63_CUT, D61_PRD_HD or
			' D67_KAKOU_BD. A value of 0 means no related row exists for that body line.
			Sql.AppendLine(" ISNULL(D32_G.RelaySirMeiCnt, 0) AS RelaySirMeiCnt, ")
			Sql.AppendLine(" ISNULL(D63_G.RelayCutMeiCnt, 0) AS RelayCutMeiCnt, ")
			Sql.AppendLine(" ISNULL(D61_G.RelayPrdMeiCnt, 0) AS RelayPrdMeiCnt, ")
			Sql.AppendLine(" ISNULL(D67_G.RelayMacMeiCnt, 0) AS RelayMacMeiCnt, ")

			'B.  ※使用テーブル：[M52_HIN](品物マスタ)
			Sql.AppendLine(" ISNULL(HN.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
			' Concatenating 0 puts the literal 0 into the text, which is the same as the inline 0
			' defaults on nearby lines.
			Sql.AppendLine(" ISNULL(HN.JUR_HSU_FL, " & 0 & ") AS Hin_JUR_HSU_FL, ")
			Sql.AppendLine(" ISNULL(HN.LOT_FL, " & 0 & ") AS Hin_LOT_FL, ")
			Sql.AppendLine(" ISNULL(HN.KAZEI_URICD, '') AS Hin_KAZEI_URICD, ")
			Sql.AppendLine(" ISNULL(HN.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ")
			Sql.AppendLine(" ISNULL(HN.SUR_HGEN_TNK_NUKI, 0) AS Hin_SUR_HGEN_TNK_NUKI, ")
			Sql.AppendLine(" ISNULL(HN.JUR_HGEN_TNK_NUKI, 0) AS Hin_JUR_HGEN_TNK_NUKI, ")
			Sql.AppendLine(" ISNULL(HN.SUR_ZAI_TNK, 0) AS Hin_SUR_ZAI_TNK, ")
			Sql.AppendLine(" ISNULL(HN.JUR_ZAI_TNK, 0) AS Hin_JUR_ZAI_TNK, ")
			Sql.AppendLine(" ISNULL(HN.LEAD_TIME, 0) AS Hin_LEAD_TIME, ")
			Sql.AppendLine(" ISNULL(HN.ZAIKO_YOUHI, " & 0 & ") AS Hin_ZAIKO_YOUHI, ")
			Sql.AppendLine(" ISNULL(HN.GENKA_HOU, " & 0 & ") AS Hin_GENKA_HOU, ")
			Sql.AppendLine(" ISNULL(HN.SUR_KANRI_KBN, " & 0 & ") AS Hin_SUR_KANRI_KBN, ")
			Sql.AppendLine(" ISNULL(HN.KNG_HSU_FL, " & 0 & ") AS Hin_KNG_HSU_FL, ")
			Sql.AppendLine(" ISNULL(HN.YOTEI_SUR_YOUHI, " & 0 & ") AS Hin_YOTEI_SUR_YOUHI, ")
			Sql.AppendLine(" ISNULL(HN.YOTEI_SUR, 0) AS Hin_YOTEI_SUR, ")
			Sql.AppendLine(" ISNULL(HN.KOUSYU_CD, '') AS Hin_KOUSYU_CD, ")
			Sql.AppendLine(" ISNULL(HN.KEIJOU_CD, '') AS Hin_KEIJOU_CD, ")
			' KS, HY and KJ are reached through the item row HN. These values also fall back to 0
			' when the item itself is missing.
			Sql.AppendLine(" ISNULL(KS.HIJYU, 0) AS Kou_HIJYU, ")
			Sql.AppendLine(" ISNULL(HY.METUKE, 0) AS Hyo_METUKE, ")
			Sql.AppendLine(" ISNULL(KJ.JUR_KEI_FL, " & 0 & ") AS Kei_JUR_KEI_FL, ")

			Sql.AppendLine(" ISNULL(HN.TANI_JUR, 0) AS Hin_TANI_JUR, ")

			Sql.AppendLine(" ISNULL(HN.SUNPOU_1, 0) AS Hin_SUNPOU_1, ")
			Sql.AppendLine(" ISNULL(HN.SUNPOU_2, 0) AS Hin_SUNPOU_2, ")
			Sql.AppendLine(" ISNULL(HN.SUNPOU_3, 0) AS Hin_SUNPOU_3, ")
			Sql.AppendLine(" ISNULL(HN.SUNPOU_4, 0) AS Hin_SUNPOU_4, ")
			Sql.AppendLine(" ISNULL(HN.G_TANKA_KBN, '') AS Hin_G_TANKA_KBN, ")
		End If

		' A value of -1 rather than 0 marks that no D01_MIT_HD row matched. CNTER_Tok does the
		' same for M32_TOKSK. A found row whose counter is 0 can therefore be told apart from a
		' missing one.
		Sql.AppendLine(" ISNULL(MH.CNTER, -1) AS CNTER_Mit, ")
		Sql.AppendLine(" ISNULL(TI.TIKU_NM, '') AS TIKU_NM, ")
		Sql.AppendLine(" ISNULL(TK.TOKSK_RM, '') AS TOKSK_RM, ")
		Sql.AppendLine(" ISNULL(TK.KNG_HSU_FL, " & 0 & ") AS KNG_HSU_FL, ")
		Sql.AppendLine(" ISNULL(TK.TAX_HSU_FL, " & 0 & ") AS TAX_HSU_FL, ")
		Sql.AppendLine(" ISNULL(TK.CNTER, -1) AS CNTER_Tok, ")
		' This is the number of headers sharing this header's MDATA_NO, including the header
		' itself. For example, three headers with MDATA_NO 5 each get 3. MDATA_NO 0 is left out of
		' the subquery and so yields 0.
		Sql.AppendLine(" ISNULL(D06_G.RelayCnt_as_MDATA_NO, 0) AS RelayCnt_as_MDATA_NO, ")
		Sql.AppendLine(" ISNULL(TN.TAN_RM, '') AS TAN_RM, ")
		Sql.AppendLine(" ISNULL(JG.JIGYOU_RM, '') AS JIGYOU_RM, ")
		Sql.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")
		Sql.AppendLine("FROM ")
		Sql.AppendLine(" D06_JYU_HD AS JH ")
		If 	PI_GetHdOnly = False Then
			' The body join is INNER. In full mode, a header with no body rows is dropped from the
			' result entirely.
			Sql.AppendLine(" INNER JOIN D07_JYU_BD AS JB ON ")
			Sql.AppendLine("   JB.JDATA_NO = JH.JDATA_NO AND ")
			Sql.AppendLine("   JB.KAISYA_CD = '" & gstrKaiCd & "' ")

			Sql.AppendLine(" LEFT JOIN C06_DENKU AS DK ON ")
			Sql.AppendLine("   DK.DENKU_CD = JB.DENKU_CD AND ")
			Sql.AppendLine("   DK.KAISYA_CD = '" & gstrKaiCd & "' ")

			Sql.AppendLine(" LEFT JOIN M50_SOUKO AS SK ON ")
			Sql.AppendLine("   SK.SOUKO_CD = JB.SOUKO_CD AND ")
			Sql.AppendLine("   SK.KAISYA_CD = '" & gstrKaiCd & "' ")

			Sql.AppendLine(" LEFT JOIN M62_HIN_SYU AS HS ON ")
			Sql.AppendLine("   HS.HIN_SYU_CD = JB.HIN_SYU_CD AND ")
			Sql.AppendLine("   HS.KAISYA_CD = '" & gstrKaiCd & "' ")

			Sql.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON ")
			Sql.AppendLine("   SR.SIRSK_CD = JB.SIRSK_CD AND ")
			Sql.AppendLine("   SR.KAISYA_CD = '" & gstrKaiCd & "' ")

			' The tax table is matched on the tax code alone, without a company condition.
			Sql.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KH ON ")
			Sql.AppendLine("  (JB.KAZEI_CD = KH.KAZEI) ")

			Sql.AppendLine(" LEFT JOIN ")
			' Lines starting with --- are T-SQL line comments. AppendLine ends each one with a
			' line break, which keeps the following SELECT from being swallowed by the comment.
			' These markers must stay on their own lines.
			Sql.AppendLine("  (") : Sql.AppendLine()
			Sql.AppendLine("--- 受注出荷履歴_集計 ")
			Sql.AppendLine("SELECT ")
			' Grouping by company, data number and line sequence gives at most one row per body
			' line. The LEFT JOIN back on JDATA_NO and JMEI_SEQ therefore cannot multiply outer
			' rows. Joining D08 directly would turn a line with three shipments into three result
			' rows.
			Sql.AppendLine(" JB.KAISYA_CD, JB.JDATA_NO, JB.JMEI_SEQ, ")
			Sql.AppendLine(" COUNT(D08.SYUKKA_NO) AS SyukkaCnt, ")
			Sql.AppendLine(" SUM(D08.URI_INSU) AS SyukkaInsu, ")
			Sql.AppendLine(" SUM(D08.URI_JUR) AS SyukkaJur, ")

			Sql.AppendLine(" SUM(D08.URI_NAGASA) AS SyukkaNagasa, ")
			Sql.AppendLine(" SUM(D08.URI_KIN) AS SyukkaKin ")

			Sql.AppendLine("FROM ")
			Sql.AppendLine(" D06_JYU_HD AS JH ")
			Sql.AppendLine(" INNER JOIN D07_JYU_BD AS JB ON ")
			Sql.AppendLine("   JB.JDATA_NO = JH.JDATA_NO AND ")
			Sql.AppendLine("   JB.KAISYA_CD = '" & gstrKaiCd & "' ")
			Sql.AppendLine(" INNER JOIN D08_JYU_SYUKKA AS D08 ON ")
			Sql.AppendLine("   D08.JDATA_NO = JB.JDATA_NO AND ")
			Sql.AppendLine("   D08.JMEI_SEQ = JB.JMEI_SEQ AND ")
			Sql.AppendLine("   D08.KAISYA_CD = '" & gstrKaiCd & "' ")
			Sql.AppendLine("WHERE ")
			' The subquery is filtered with the same condition text, so the aggregate only covers
			' headers the outer query can return.
			Sql.AppendLine(Joken)
			Sql.AppendLine("GROUP BY ")
			Sql.AppendLine(" JB.KAISYA_CD, JB.JDATA_NO, JB.JMEI_SEQ ")

			Sql.AppendLine() : Sql.AppendLine("  ) AS D08_G ON ")
			Sql.AppendLine("   D08_G.JDATA_NO = JB.JDATA_NO AND ")
			Sql.AppendLine("   D08_G.JMEI_SEQ = JB.JMEI_SEQ  ")

			Sql.AppendLine(" LEFT JOIN ")
			Sql.AppendLine("  (") : Sql.AppendLine()
			Sql.AppendLine("--- 仕入ボディ_集計 ")
			Sql.AppendLine("SELECT ")
			Sql.AppendLine(" JB.KAISYA_CD, JB.JDATA_NO, JB.JMEI_SEQ, ")
			' This follows the same per-line grouping as the shipment aggregate, counting matching
			' D32_SIR_BD rows.
			Sql.AppendLine(" COUNT(SB.MEI_SEQ) AS RelaySirMeiCnt ")
			Sql.AppendLine("FROM ")
			Sql.AppendLine(" D06_JYU_HD AS JH ")
			Sql.AppendLine(" INNER JOIN D07_JYU_BD AS JB ON ")
			Sql.AppendLine("   JB.JDATA_NO = JH.JDATA_NO AND ")
			Sql.AppendLine("   JB.KAISYA_CD = '" & gstrKaiCd & "' ")
			Sql.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON ")
			Sql.AppendLine("   SB.JDATA_NO = JB.JDATA_NO AND ")
			Sql.AppendLine("   SB.JMEI_SEQ = JB.JMEI_SEQ AND ")
			Sql.AppendLine("   SB.KAISYA_CD = '" & gstrKaiCd & "' ")
			Sql.AppendLine("WHERE ")
			Sql.AppendLine(Joken)
			Sql.AppendLine("GROUP BY ")
			Sql.AppendLine(" JB.KAISYA_CD, JB.JDATA_NO, JB.JMEI_SEQ ")
			Sql.AppendLine("  ) AS D32_G ON ")
			Sql.AppendLine("   D32_G.JDATA_NO = JB.JDATA_NO AND ")
			Sql.AppendLine("   D32_G.JMEI_SEQ = JB.JMEI_SEQ  ")

			Sql.AppendLine(" LEFT JOIN ")
			Sql.AppendLine("  (") : Sql.AppendLine()
			Sql.AppendLine("--- 切断データ_集計 ")
			Sql.AppendLine("SELECT ")
			Sql.AppendLine(" JB.KAISYA_CD, JB.JDATA_NO, JB.JMEI_SEQ, ")
			' This is the same pattern, counting D63_CUT rows per body line.
			Sql.AppendLine(" COUNT(D63.MEI_SEQ) AS RelayCutMeiCnt ")
			Sql.AppendLine("FROM ")
			Sql.AppendLine(" D06_JYU_HD AS JH ")
			Sql.AppendLine(" INNER JOIN D07_JYU_BD AS JB ON ")
			Sql.AppendLine("   JB.JDATA_NO = JH.JDATA_NO AND ")
			Sql.AppendLine("   JB.KAISYA_CD = '" & gstrKaiCd & "' ")
			Sql.AppendLine(" INNER JOIN D63_CUT AS D63 ON ")
			Sql.AppendLine("   D63.JDATA_NO = JB.JDATA_NO AND ")
			Sql.AppendLine("   D63.JMEI_SEQ = JB.JMEI_SEQ AND ")
			Sql.AppendLine("   D63.KAISYA_CD = '" & gstrKaiCd & "' ")
			Sql.AppendLine("WHERE ")
			Sql.AppendLine(Joken)
			Sql.AppendLine("GROUP BY ")
			Sql.AppendLine(" JB.KAISYA_CD, JB.JDATA_NO, JB.JMEI_SEQ ")
			Sql.AppendLine("  ) AS D63_G ON ")
			Sql.AppendLine("   D63_G.JDATA_NO = JB.JDATA_NO AND ")
			Sql.AppendLine("   D63_G.JMEI_SEQ = JB.JMEI_SEQ  ")

			Sql.AppendLine(" LEFT JOIN ")
			Sql.AppendLine("  (") : Sql.AppendLine()
			Sql.AppendLine("--- 生産データ_集計 ")
			Sql.AppendLine("SELECT ")
			Sql.AppendLine(" JB.KAISYA_CD, JB.JDATA_NO, JB.JMEI_SEQ, ")
			' This is the same pattern again, but it counts D61_PRD_HD by DATA_NO instead of a
			' line sequence.
			Sql.AppendLine(" COUNT(D61.DATA_NO) AS RelayPrdMeiCnt ")
			Sql.AppendLine("FROM ")
			Sql.AppendLine(" D06_JYU_HD AS JH ")
			Sql.AppendLine(" INNER JOIN D07_JYU_BD AS JB ON ")
			Sql.AppendLine("   JB.JDATA_NO = JH.JDATA_NO AND ")
			Sql.AppendLine("   JB.KAISYA_CD = '" & gstrKaiCd & "' ")
			Sql.AppendLine(" INNER JOIN D61_PRD_HD AS D61 ON ")
			Sql.AppendLine("   D61.JDATA_NO = JB.JDATA_NO AND ")
			Sql.AppendLine("   D61.JMEI_SEQ = JB.JMEI_SEQ AND ")
			Sql.AppendLine("   D61.KAISYA_CD = '" & gstrKaiCd & "' ")
			Sql.AppendLine("WHERE ")
			Sql.AppendLine(Joken)
			Sql.AppendLine("GROUP BY ")
			Sql.AppendLine(" JB.KAISYA_CD, JB.JDATA_NO, JB.JMEI_SEQ ")
			Sql.AppendLine("  ) AS D61_G ON ")
			Sql.AppendLine("   D61_G.JDATA_NO = JB.JDATA_NO AND ")
			Sql.AppendLine("   D61_G.JMEI_SEQ = JB.JMEI_SEQ  ")

			Sql.AppendLine(" LEFT JOIN ")
			Sql.AppendLine("  (") : Sql.AppendLine()
			Sql.AppendLine("--- 加工ボディ_集計 ")
			Sql.AppendLine("SELECT ")
			Sql.AppendLine(" JB.KAISYA_CD, JB.JDATA_NO, JB.JMEI_SEQ, ")
			' This is the last per-line count, over D67_KAKOU_BD. It ends the aggregates that
			' depend on the body join.
			Sql.AppendLine(" COUNT(D67.MEI_SEQ) AS RelayMacMeiCnt ")
			Sql.AppendLine("FROM ")
			Sql.AppendLine(" D06_JYU_HD AS JH ")
			Sql.AppendLine(" INNER JOIN D07_JYU_BD AS JB ON ")
			Sql.AppendLine("   JB.JDATA_NO = JH.JDATA_NO AND ")
			Sql.AppendLine("   JB.KAISYA_CD = '" & gstrKaiCd & "' ")
			Sql.AppendLine(" INNER JOIN D67_KAKOU_BD AS D67 ON ")
			Sql.AppendLine("   D67.JDATA_NO = JB.JDATA_NO AND ")
			Sql.AppendLine("   D67.JMEI_SEQ = JB.JMEI_SEQ AND ")
			Sql.AppendLine("   D67.KAISYA_CD = '" & gstrKaiCd & "' ")
			Sql.AppendLine("WHERE ")
			Sql.AppendLine(Joken)
			Sql.AppendLine("GROUP BY ")
			Sql.AppendLine(" JB.KAISYA_CD, JB.JDATA_NO, JB.JMEI_SEQ ")

			Sql.AppendLine("  ) AS D67_G ON ")
			Sql.AppendLine("   D67_G.JDATA_NO = JB.JDATA_NO AND ")
			Sql.AppendLine("   D67_G.JMEI_SEQ = JB.JMEI_SEQ  ")

			'C.①	①Aで紐付く品物.[品物コード] = 品物マスタ.[品物コード]
			'    AND 品物マスタ.[会社コード] = Aの会社コード　で紐付く
			Sql.AppendLine(" LEFT JOIN M52_HIN AS HN ON ")
			' HN must be joined before KS, HY and KJ, because their conditions reference HN
			' columns. When the item is missing, those HN columns are NULL and the three later
			' joins find nothing either.
			Sql.AppendLine("   HN.HIN_CD = JB.HIN_CD AND ")
			Sql.AppendLine("   HN.KAISYA_CD = '" & gstrKaiCd & "' ")

			'C.①	①Bで紐付く品物.[工種コード] = 工種マスタ.[工種コード]
			'    AND 工種マスタ.[会社コード] = Aの会社コード　で紐付く
			Sql.AppendLine(" LEFT JOIN M11_KOUSYU AS KS ON ")
			Sql.AppendLine("   KS.KOUSYU_CD = HN.KOUSYU_CD AND ")
			Sql.AppendLine("   KS.KAISYA_CD = '" & gstrKaiCd & "' ")

			'C.②	②Aで紐付く品物.[表面コード] = 表面マスタ.[表面コード]
			'    AND 表面マスタ.[会社コード] = Aの会社コード　で紐付く
			Sql.AppendLine(" LEFT JOIN M67_HYOMEN AS HY ON ")
			Sql.AppendLine("   HY.HYOMEN_CD = HN.HYOMEN_CD AND ")
			Sql.AppendLine("   HY.KAISYA_CD = '" & gstrKaiCd & "' ")

			'C.②	②Aで紐付く品物.[形状コード] = 形状マスタ.[形状コード]
			'    AND 形状マスタ.[会社コード] = Aの会社コード　で紐付く
			Sql.AppendLine(" LEFT JOIN M12_KEIJOU AS KJ ON ")
			Sql.AppendLine("   KJ.KEIJOU_CD = HN.KEIJOU_CD AND ")
			Sql.AppendLine("   KJ.KAISYA_CD = '" & gstrKaiCd & "' ")

		End If
		' From here on, the joins apply in both modes and reference only header columns. They work
		' whether or not JB is present.
		Sql.AppendLine(" LEFT JOIN D01_MIT_HD AS MH ON ")

		Sql.AppendLine("   MH.MDATA_NO = JH.MDATA_NO AND ")
		Sql.AppendLine("   MH.KAISYA_CD = '" & gstrKaiCd & "' ")
		Sql.AppendLine(" LEFT JOIN M27_TIKU AS TI ON ")
		Sql.AppendLine("   TI.TIKU_CD = JH.TIKU_CD AND ")
		Sql.AppendLine("   TI.KAISYA_CD = '" & gstrKaiCd & "' ")
		Sql.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
		Sql.AppendLine("   TK.TOKSK_CD = JH.TOKSK_CD AND ")
		Sql.AppendLine("   TK.KAISYA_CD = '" & gstrKaiCd & "' ")
		' D06_G is not filtered by the search condition. It counts across all headers of the
		' company, so the count does not depend on the current search.
		Sql.AppendLine(" LEFT JOIN ")
		Sql.AppendLine("  (") : Sql.AppendLine()
		Sql.AppendLine("--- 受注ヘッダ_集計 ")
		Sql.AppendLine("SELECT ")
		Sql.AppendLine(" D06.KAISYA_CD, D06.MDATA_NO, ")
		Sql.AppendLine(" COUNT(D06.JDATA_NO) AS RelayCnt_as_MDATA_NO ")
		Sql.AppendLine("FROM ")
		Sql.AppendLine(" D06_JYU_HD AS D06 ")
		Sql.AppendLine("WHERE ")
		Sql.AppendLine(" D06.MDATA_NO <> 0 AND ")
		Sql.AppendLine(" D06.KAISYA_CD = '" & gstrKaiCd & "' ")
		Sql.AppendLine("GROUP BY ")
		Sql.AppendLine(" D06.KAISYA_CD, D06.MDATA_NO ")
		Sql.AppendLine() : Sql.AppendLine("  ) AS D06_G ON ")
		' This join matches on MDATA_NO only. The company restriction is already applied inside
		' the subquery.
		Sql.AppendLine("   JH.MDATA_NO = D06_G.MDATA_NO  ")
		Sql.AppendLine(" LEFT JOIN M29_TANTO AS TN ON ")
		Sql.AppendLine("   TN.TAN_CD = JH.TAN_CD AND ")
		Sql.AppendLine("   TN.KAISYA_CD = '" & gstrKaiCd & "' ")
		Sql.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS JG ON ")
		Sql.AppendLine("   JG.JIGYOU_CD = JH.JIGYOU_CD AND ")
		Sql.AppendLine("   JG.KAISYA_CD = '" & gstrKaiCd & "' ")
		' M29_TANTO is joined a second time under another alias. TN resolves TAN_CD, and M29_INP
		' resolves the entry person in INPMAN.
		Sql.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
		Sql.AppendLine("   M29_INP.TAN_CD = JH.INPMAN AND ")
		Sql.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")
		Sql.AppendLine("WHERE ")
		' The outer WHERE uses the same condition text as the subqueries, so the header set and
		' the aggregated sets stay aligned.
		Sql.AppendLine(Joken)
		'------------------------------
		'   並び順指定
		'------------------------------
		Sql.AppendLine("ORDER BY ")
		With m_Joken

			' An empty OrderBy selects the default ordering by data number.
			If .OrderBy = "" Then
				Sql.AppendLine(" JH.JDATA_NO ASC ")
				If PI_GetHdOnly = False Then
					' The line number is added only in full mode, because the JB alias exists only
					' when the body is joined.
					Sql.AppendLine(" , JB.LINE_NO ASC ")
				End If
			Else
				' A caller-supplied OrderBy is appended as-is and replaces the default completely.
				' It must name columns or aliases that exist in the chosen mode; for example, it
				' cannot use JB columns when PI_GetHdOnly is True.
				Sql.AppendLine(" " & .OrderBy & " ")
			End If

		End With
		'------------------------------
		'   SQL文取得
		'------------------------------
		Return Sql.ToString
	End Function
End Class
