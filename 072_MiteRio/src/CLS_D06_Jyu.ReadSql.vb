Option Strict On
Option Explicit On

Imports System.Text


Partial Public Class CLS_D06_Jyu

    ''' <summary>
    ''' Builds one SELECT statement as text from the conditions in m_Joken. The conditions are first
    ''' turned into a single WHERE fragment, because that same fragment is pasted into the main
    ''' query and, in detail mode, into both aggregate subqueries, so all three see the same
    ''' headers. With PI_GetHdOnly True the result has one row per D06 header. Otherwise D07 is
    ''' inner-joined, so there is one row per detail line, and headers without detail lines do not
    ''' appear.
    ''' </summary>
    Private Function MakeSqlRead(Optional ByVal PI_GetHdOnly As Boolean = False) As String
        '----------------------------------------
        '取得用Sql作成
        '----------------------------------------
        '引数 |PI_GetHdOnly：ヘッダーのみ取得フラグ
        '----------------------------------------

        Dim strSQL As New StringBuilder
        ' Holds the conditions without the WHERE keyword. Each optional condition ends in " AND "
        ' so it chains into the next one, and the company condition at the end closes the chain.
        Dim strWhere As String   '出荷データ集計用WHERE句用

        ' Setting Length to 0 empties the builder. The same reset further down lets this one
        ' builder hold the condition fragment first and the full statement after it.
        strSQL.Length = 0

        With m_Joken
            ' A numeric bound of 0 means no bound, and the value goes in unquoted. For example,
            ' DataNo_Fr = 100 with DataNo_To = 0 adds only "D06.JDATA_NO >= 100 AND".
            If .DataNo_Fr <> 0 Then
                strSQL.AppendLine(" D06.JDATA_NO >= " & Me.m_Joken.DataNo_Fr & " AND ")
            End If
            If .DataNo_To <> 0 Then
                strSQL.AppendLine(" D06.JDATA_NO <= " & Me.m_Joken.DataNo_To & " AND ")
            End If
            If .JyuNo_Fr <> "" Then
                ' The value is trimmed and left-padded with spaces to 9 characters, so the text
                ' comparison orders digit strings by length first. Padded "99" sorts before padded
                ' "123", whereas unpadded "99" > "123". Values longer than 9 characters are left
                ' as they are. Single quotes are doubled so the value stays one SQL literal.
                strSQL.AppendLine(" D06.JYU_NO >= '" & .JyuNo_Fr.Trim.PadLeft(9).Replace("'", "''") & "' AND ")
            End If
            If .JyuNo_To <> "" Then
                strSQL.AppendLine(" D06.JYU_NO <= '" & .JyuNo_To.Trim.PadLeft(9).Replace("'", "''") & "' AND ")
            End If
            If .TokskCd <> "" Then
                ' Exact-match filters. Doubling quotes turns O'X into the literal 'O''X', so the
                ' quote cannot end the string early.
                strSQL.AppendLine(" D06.TOKSK_CD = '" & .TokskCd.Replace("'", "''") & "' AND ")
            End If
            If .GenbaCd <> "" Then
                strSQL.AppendLine(" D06.GENBA_CD = '" & .GenbaCd.Replace("'", "''") & "' AND ")
            End If
            If .TanCd <> "" Then
                strSQL.AppendLine(" D06.TAN_CD = '" & .TanCd.Replace("'", "''") & "' AND ")
            End If

            ' Date bounds are compared as text. The range is only correct when the bound uses the
            ' same fixed-width format as the stored column.
            If .DenYmd_Fr <> "" Then
                strSQL.AppendLine(" D06.DEN_YMD >= '" & .DenYmd_Fr.Replace("'", "''") & "' AND ")
            End If
            If .DenYmd_To <> "" Then
                strSQL.AppendLine(" D06.DEN_YMD <= '" & .DenYmd_To.Replace("'", "''") & "' AND ")
            End If
            If .TokskTno <> "" Then
                strSQL.AppendLine(" D06.TOKSK_TNO = '" & .TokskTno.Replace("'", "''") & "' AND ")
            End If

            ' -1 is the "no filter" value here rather than 0, so an ImportFl of 0 is applied as a
            ' real condition.
            If .ImportFl <> -1 Then
                strSQL.AppendLine(" D06.IMPORT_FL = " & .ImportFl & " AND ")
            End If
            If .Trk_Ymd_Fr <> "" Then
                strSQL.AppendLine(" D06.TRK_YMD >= '" & .Trk_Ymd_Fr.Replace("'", "''") & "' AND ")
            End If
            If .Trk_Ymd_To <> "" Then
                strSQL.AppendLine(" D06.TRK_YMD <= '" & .Trk_Ymd_To.Replace("'", "''") & "' AND ")
            End If
            If .Inpman <> "" Then
                strSQL.AppendLine(" D06.INPMAN = '" & .Inpman.Replace("'", "''") & "' AND ")
            End If
            ' The company condition is always added and has no trailing AND. This means the
            ' fragment is never empty and never ends in a dangling AND, whatever optional
            ' conditions are present.
            strSQL.AppendLine(" D06.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Takes a copy of the finished condition fragment before the builder is reused.
            strWhere = strSQL.ToString

            ' Clears the builder so the same StringBuilder now receives the full statement.
            strSQL.Length = 0
        End With

        ' Header columns are selected in both modes. Every item ends with a comma, because more
        ' columns always follow.
        strSQL.AppendLine("SELECT ")
        strSQL.AppendLine(" D06.KAISYA_CD, ")
        strSQL.AppendLine(" D06.JDATA_NO, ")
        strSQL.AppendLine(" D06.JYU_NO, ")
        strSQL.AppendLine(" D06.MDATA_NO, ")
        strSQL.AppendLine(" D06.MIT_NO, ")
        strSQL.AppendLine(" D06.SETL_YMD, ")
        strSQL.AppendLine(" D06.DEN_YMD, ")
        strSQL.AppendLine(" D06.START_YMD, ")
        strSQL.AppendLine(" D06.HAIT_YMD, ")
        strSQL.AppendLine(" D06.HAIT_TIME, ")
        strSQL.AppendLine(" D06.SIME_YMD_FL, ")
        strSQL.AppendLine(" D06.SIME_YMD_FIRST, ")
        strSQL.AppendLine(" D06.TOKSK_CD, ")
        strSQL.AppendLine(" D06.TOKSK_NM1, ")
        strSQL.AppendLine(" D06.TOKSK_NM2, ")
        strSQL.AppendLine(" D06.GENBA_CD, ")
        strSQL.AppendLine(" D06.GENBA_NM1, ")
        strSQL.AppendLine(" D06.GENBA_NM2, ")
        strSQL.AppendLine(" D06.POST_NO, ")
        strSQL.AppendLine(" D06.ADR1, ")
        strSQL.AppendLine(" D06.ADR2, ")
        strSQL.AppendLine(" D06.TELNO, ")
        strSQL.AppendLine(" D06.GOTANTOU, ")
        strSQL.AppendLine(" D06.TOKSK_TNO, ")
        strSQL.AppendLine(" D06.GENKAKE_FL, ")
        strSQL.AppendLine(" D06.TAX_PROC_FL, ")
        strSQL.AppendLine(" D06.TAN_CD, ")
        strSQL.AppendLine(" D06.BUKA_CD, ")
        strSQL.AppendLine(" D06.JIGYOU_CD, ")
        strSQL.AppendLine(" D06.UNSO_TAN_CD, ")
        strSQL.AppendLine(" D06.KENMEI, ")
        strSQL.AppendLine(" D06.TEKI_CD, ")
        strSQL.AppendLine(" D06.TEKI_NM, ")
        strSQL.AppendLine(" D06.MEMO, ")
        strSQL.AppendLine(" D06.CHECK_FL, ")
        strSQL.AppendLine(" D06.DENHA_FL, ")
        strSQL.AppendLine(" D06.IMPORT_FL, ")
        strSQL.AppendLine(" D06.TRK_YMD, ")
        strSQL.AppendLine(" D06.MNT_YMD, ")
        strSQL.AppendLine(" D06.CHG_YMD, ")
        strSQL.AppendLine(" D06.INPMAN, ")
        strSQL.AppendLine(" D06.CNTER, ")

        ' The detail-line columns are selected only when detail rows are wanted. They also end in
        ' commas, because the header-level lookup columns below follow in both modes.
        If Not PI_GetHdOnly Then

            '明細部
            strSQL.AppendLine(" D07.JMEI_SEQ, ")
            strSQL.AppendLine(" D07.LINE_NO, ")
            ' D07 columns whose names also exist in D06 get a Bd_ prefix so that every column name
            ' in the result stays unique.
            strSQL.AppendLine(" D07.MDATA_NO AS Bd_MDATA_NO, ")
            strSQL.AppendLine(" D07.MIT_NO AS Bd_MIT_NO, ")
            strSQL.AppendLine(" D07.GYO_SYU_FL, ")
            strSQL.AppendLine(" D07.DENKU_CD, ")
            strSQL.AppendLine(" D07.SYUKKA_FL, ")
            strSQL.AppendLine(" D07.SOUKO_CD, ")
            strSQL.AppendLine(" D07.HIN_CD, ")
            strSQL.AppendLine(" D07.HIN_NM1, ")
            strSQL.AppendLine(" D07.KIKAKU, ")
            strSQL.AppendLine(" D07.HIN_SYU_CD, ")
            strSQL.AppendLine(" D07.KAZEI_CD, ")
            strSQL.AppendLine(" D07.ZEIRIT, ")
            strSQL.AppendLine(" D07.SUR, ")
            strSQL.AppendLine(" D07.TANI_NM, ")
            strSQL.AppendLine(" D07.TANKA, ")
            strSQL.AppendLine(" D07.KIN, ")
            strSQL.AppendLine(" D07.ZEIOFF, ")
            strSQL.AppendLine(" D07.ZEI, ")
            strSQL.AppendLine(" D07.IKKATUZEI, ")
            strSQL.AppendLine(" D07.GENTANKA, ")
            strSQL.AppendLine(" D07.GENKA, ")
            strSQL.AppendLine(" D07.GEN_ZEIOFF, ")
            strSQL.AppendLine(" D07.GEN_ZEI, ")
            strSQL.AppendLine(" D07.HAIT_KBN, ")
            strSQL.AppendLine(" D07.HENK_KBN, ")
            strSQL.AppendLine(" D07.HENK_YMD, ")
            strSQL.AppendLine(" D07.TUKISU, ")
            strSQL.AppendLine(" D07.NISSU, ")
            strSQL.AppendLine(" D07.HOSYO_NISSU, ")
            strSQL.AppendLine(" D07.IDLE_VALID_FL, ")
            strSQL.AppendLine(" D07.BIKOU, ")
            strSQL.AppendLine(" D07.SIRSK_CD, ")
            strSQL.AppendLine(" D07.CHECK_MK, ")
            strSQL.AppendLine(" D07.TRK_YMD AS Bd_TRK_YMD, ")
            strSQL.AppendLine(" D07.MNT_YMD AS Bd_MNT_YMD, ")
            strSQL.AppendLine(" D07.CHG_YMD AS Bd_CHG_YMD, ")
            strSQL.AppendLine(" D07.INPMAN AS Bd_INPMAN, ")
            strSQL.AppendLine(" D07.CNTER AS Bd_CNTER, ")
            ' These lookups are LEFT JOINs, so ISNULL returns '' or 0 when no master row matches.
            ' Concatenating 0 into the text produces the same literal 0 as writing it inline.
            strSQL.AppendLine(" ISNULL(C06.DENKU_RM, '') AS DENKU_RM, ")
            strSQL.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS SOUKO_RM, ")
            strSQL.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS HIN_SYU_RM, ")
            strSQL.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & 0 & ") AS HIN_SYU_BNR, ")
            strSQL.AppendLine(" ISNULL(M01.KAZEI_RM, '') AS KAZEI_RM, ")
            strSQL.AppendLine(" ISNULL(M42.SIRSK_RM, '') AS SIRSK_RM, ")
            ' The aggregate subqueries only cover lines with GYO_SYU_FL = 0 that have rows in D08
            ' or D13. Any other detail line gets 0 counts and '' dates instead of NULL.
            strSQL.AppendLine(" ISNULL(D08_G.SyukkaCnt, 0) AS SyukkaCnt, ")
            strSQL.AppendLine(" ISNULL(D08_G.SyukkaSur, 0) AS SyukkaSur, ")
            strSQL.AppendLine(" ISNULL(D13_G.HenkCnt, 0) AS HenkCnt, ")
            strSQL.AppendLine(" ISNULL(D13_G.HENK_YMD_min, '') AS HENK_YMD_min, ")
            strSQL.AppendLine(" ISNULL(D13_G.END_YMD_min, '') AS END_YMD_min, ")

            ' Product master columns get a Hin_ prefix to keep them apart from D07 columns of the
            ' same name, such as HOSYO_NISSU and IDLE_VALID_FL.
            strSQL.AppendLine(" ISNULL(M52.HIN_NM, '') AS Hin_HIN_NM, ")
            strSQL.AppendLine(" ISNULL(M52.JIGYOU_CD, '') AS Hin_JIGYOU_CD, ")
            strSQL.AppendLine(" ISNULL(M52.KAZEI_URICD, '') AS Hin_KAZEI_URICD, ")
            strSQL.AppendLine(" ISNULL(M52.KAZEI_SIRCD, '') AS Hin_KAZEI_SIRCD, ")
            strSQL.AppendLine(" ISNULL(M52.JISYA_TASYA_FL, " & 0 & ") AS Hin_JISYA_TASYA_FL, ")
            strSQL.AppendLine(" ISNULL(M52.HOSYO_NISSU, 0) AS Hin_HOSYO_NISSU, ")
            strSQL.AppendLine(" ISNULL(M52.IDLE_VALID_FL, " & 0 & ") AS Hin_IDLE_VALID_FL, ")
            strSQL.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI, 0) AS Hin_HGEN_TNK_NUKI, ")
            strSQL.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_RENT, 0) AS Hin_HGEN_TNK_NUKI_RENT, ")
            strSQL.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_HI, 0) AS Hin_HGEN_TNK_NUKI_HI, ")
            strSQL.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_TUKI, 0) AS Hin_HGEN_TNK_NUKI_TUKI, ")
            strSQL.AppendLine(" ISNULL(M52.HURI_TNK_NUKI_KIHON, 0) AS Hin_HURI_TNK_NUKI_KIHON, ")
            strSQL.AppendLine(" ISNULL(M52.HGEN_TNK_NUKI_KIHON, 0) AS Hin_HGEN_TNK_NUKI_KIHON, ")
            strSQL.AppendLine(" ISNULL(M52.MESSON_TNK_NUKI, 0) AS Hin_MESSON_TNK_NUKI, ")
            strSQL.AppendLine(" ISNULL(M52.MESSON_GEN_TNK_NUKI, 0) AS Hin_MESSON_GEN_TNK_NUKI, ")
            strSQL.AppendLine(" ISNULL(M52.TANI_JUR, 0) AS Hin_TANI_JUR, ")
            strSQL.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, " & 0 & ") AS Hin_ZAIKO_YOUHI, ")
            strSQL.AppendLine(" ISNULL(M52.GENKA_HOU, " & 0 & ") AS Hin_GENKA_HOU, ")
            strSQL.AppendLine(" ISNULL(M52.TANPIN_FL, 0) AS Hin_TANPIN_FL, ")

        End If

        ' Returns -1 when no D01 row matches the header's company and MDATA_NO.
        strSQL.AppendLine(" ISNULL(D01.CNTER, -1) AS CNTER_Mit, ")

        '得意先マスタ取込
        strSQL.AppendLine(" ISNULL(M32.TOKSK_RM, '') AS M32_TOKSK_RM, ")
        ' The M32 columns get an M32_ prefix, and EIG_TNT_CD is returned under the name
        ' M32_TAN_CD.
        strSQL.AppendLine(" ISNULL(M32.EIG_TNT_CD, '') AS M32_TAN_CD, ")
        strSQL.AppendLine(" ISNULL(M32.KNG_HSU_FL, " & 0 & ") AS M32_KNG_HSU_FL, ")
        strSQL.AppendLine(" ISNULL(M32.TAX_HSU_FL, " & 0 & ") AS M32_TAX_HSU_FL, ")

        '2016.02.11 得意先マスタCNTER
        strSQL.AppendLine(" ISNULL(M32.CNTER, -1) AS M32_CNTER, ")

        ' Number of headers in the company that share this header's nonzero MDATA_NO, or 0 when no
        ' group matches.
        strSQL.AppendLine(" ISNULL(D06_G.RelayCnt_as_MDATA_NO, 0) AS RelayCnt_as_MDATA_NO, ")

        strSQL.AppendLine(" ISNULL(M29.TAN_RM, '') AS TAN_RM, ")
        strSQL.AppendLine(" ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM, ")
        strSQL.AppendLine(" ISNULL(M29_UNSO.TAN_RM, '') AS UNSO_TAN_RM, ")
        ' The last select item has no trailing comma. A new column added after it needs a comma
        ' added here.
        strSQL.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D06_JYU_HD AS D06 ")
        If Not PI_GetHdOnly Then
            ' The INNER JOIN drops headers that have no detail lines whenever detail rows are
            ' requested.
            strSQL.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            strSQL.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            strSQL.AppendLine("   D06.JDATA_NO = D07.JDATA_NO) ")
            strSQL.AppendLine(" LEFT JOIN C06_DENKU AS C06 ON ")
            strSQL.AppendLine("  (D07.KAISYA_CD = C06.KAISYA_CD AND ")
            strSQL.AppendLine("   D07.DENKU_CD = C06.DENKU_CD) ")
            strSQL.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            strSQL.AppendLine("  (D07.KAISYA_CD = M50.KAISYA_CD AND ")
            strSQL.AppendLine("   D07.SOUKO_CD = M50.SOUKO_CD) ")
            strSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
            strSQL.AppendLine("  (D07.KAISYA_CD = M62.KAISYA_CD AND ")
            strSQL.AppendLine("   D07.HIN_SYU_CD = M62.HIN_SYU_CD) ")
            strSQL.AppendLine(" LEFT JOIN M01_KAZEI_HD AS M01 ON ")
            ' This lookup is joined on the KAZEI code alone, without a company column.
            strSQL.AppendLine("  (D07.KAZEI_CD = M01.KAZEI) ")
            strSQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON ")
            strSQL.AppendLine("  (D07.KAISYA_CD = M42.KAISYA_CD AND ")
            strSQL.AppendLine("   D07.SIRSK_CD = M42.SIRSK_CD) ")

            ' D08_G gives one row per detail line with the number of D08 rows and the sum of their
            ' SYUKKA_SUR. For example, a line with shipment rows of 3 and 2 gets SyukkaCnt 2 and
            ' SyukkaSur 5. It repeats the D06/D07 join so that the condition fragment, which only
            ' uses the D06 alias, is valid inside the subquery.
            strSQL.AppendLine(" LEFT JOIN ")  '---------出荷データ取得明細---------------
            strSQL.AppendLine("  (")
            ' "--- " starts a SQL line comment. It ends only because AppendLine adds a line break;
            ' without that break, the following SELECT would become part of the comment.
            strSQL.AppendLine("")
            strSQL.AppendLine("--- 出荷データ_集計 ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ, D07.GYO_SYU_FL, ")
            strSQL.AppendLine(" COUNT(D08.SYUKKA_DATA_NO) AS SyukkaCnt, ")
            strSQL.AppendLine(" SUM(D08.SYUKKA_SUR) AS SyukkaSur ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D06_JYU_HD AS D06 ")
            strSQL.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            strSQL.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            strSQL.AppendLine("   D06.JDATA_NO = D07.JDATA_NO AND ")
            ' Only lines with GYO_SYU_FL = 0 are aggregated. The outer ON clause also matches on
            ' GYO_SYU_FL, so other lines find no group.
            strSQL.AppendLine("   D07.GYO_SYU_FL = " & 0 & ") ") '出荷行
            strSQL.AppendLine(" INNER JOIN D08_SYUKKA AS D08 ON ")
            strSQL.AppendLine("  (D07.KAISYA_CD = D08.KAISYA_CD AND ")
            strSQL.AppendLine("   D07.JDATA_NO = D08.JDATA_NO AND ")
            strSQL.AppendLine("   D07.JMEI_SEQ = D08.JMEI_SEQ) ")
            strSQL.AppendLine("WHERE ")
            ' Reusing the fragment limits the aggregation to the same headers as the outer query,
            ' rather than scanning every header of the company.
            strSQL.AppendLine(strWhere)
            strSQL.AppendLine("GROUP BY ")
            strSQL.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ, D07.GYO_SYU_FL ")
            strSQL.AppendLine("")
            strSQL.AppendLine("  ) AS D08_G ON ")
            strSQL.AppendLine("  (D07.KAISYA_CD = D08_G.KAISYA_CD AND ")
            strSQL.AppendLine("   D07.JDATA_NO = D08_G.JDATA_NO AND ")
            strSQL.AppendLine("   D07.JMEI_SEQ = D08_G.JMEI_SEQ AND ")
            strSQL.AppendLine("   D07.GYO_SYU_FL = D08_G.GYO_SYU_FL) ")

            ' D13_G gives one row per detail line with the earliest HENK_YMD, the earliest END_YMD
            ' and the number of D13 rows. It is built and filtered the same way as D08_G.
            strSQL.AppendLine(" LEFT JOIN ")  '---------返却データ取得明細---------------
            strSQL.AppendLine("  (")
            strSQL.AppendLine("")
            strSQL.AppendLine("--- 返却データ_集計 ")
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ, D07.GYO_SYU_FL, ")
            strSQL.AppendLine(" MIN(D13.HENK_YMD) AS HENK_YMD_min, ")
            strSQL.AppendLine(" MIN(D13.END_YMD) AS END_YMD_min, ")
            strSQL.AppendLine(" COUNT(D13.HENK_DATA_NO) AS HenkCnt ")
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D06_JYU_HD AS D06 ")
            strSQL.AppendLine(" INNER JOIN D07_JYU_BD AS D07 ON ")
            strSQL.AppendLine("  (D06.KAISYA_CD = D07.KAISYA_CD AND ")
            strSQL.AppendLine("   D06.JDATA_NO = D07.JDATA_NO AND ")
            strSQL.AppendLine("   D07.GYO_SYU_FL = " & 0 & ") ") '出荷行
            strSQL.AppendLine(" INNER JOIN D13_HENKYAK AS D13 ON ")
            strSQL.AppendLine("  (D07.KAISYA_CD = D13.KAISYA_CD AND ")
            strSQL.AppendLine("   D07.JDATA_NO = D13.JDATA_NO AND ")
            strSQL.AppendLine("   D07.JMEI_SEQ = D13.JMEI_SEQ) ")
            strSQL.AppendLine("WHERE ")
            strSQL.AppendLine(strWhere)
            strSQL.AppendLine("GROUP BY ")
            strSQL.AppendLine(" D07.KAISYA_CD, D07.JDATA_NO, D07.JMEI_SEQ, D07.GYO_SYU_FL ")
            strSQL.AppendLine("")
            strSQL.AppendLine("  ) AS D13_G ON ")
            strSQL.AppendLine("  (D07.KAISYA_CD = D13_G.KAISYA_CD AND ")
            strSQL.AppendLine("   D07.JDATA_NO = D13_G.JDATA_NO AND ")
            strSQL.AppendLine("   D07.JMEI_SEQ = D13_G.JMEI_SEQ AND ")
            strSQL.AppendLine("   D07.GYO_SYU_FL = D13_G.GYO_SYU_FL) ")

            ' The product master is limited to the current company by a literal comparison, not by
            ' D07.KAISYA_CD.
            strSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
            strSQL.AppendLine("   M52.HIN_CD = D07.HIN_CD AND ")
            strSQL.AppendLine("   M52.KAISYA_CD = '" & gstrKaiCd & "'")

        End If

        ' This and the joins below are header-level and are added in both modes, which is why
        ' their select columns sit outside the detail block.
        strSQL.AppendLine(" LEFT JOIN D01_MIT_HD AS D01 ON ")
        strSQL.AppendLine("  (D06.KAISYA_CD = D01.KAISYA_CD AND ")
        strSQL.AppendLine("   D06.MDATA_NO = D01.MDATA_NO) ")

        '得意先マスタ取込
        strSQL.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
        strSQL.AppendLine("   M32.TOKSK_CD = D06.TOKSK_CD AND ")
        strSQL.AppendLine("   M32.KAISYA_CD = '" & gstrKaiCd & "'")

        '見積データNo別の受注件数
        strSQL.AppendLine(" LEFT JOIN ")
        strSQL.AppendLine("  (")
        strSQL.AppendLine("")
        strSQL.AppendLine("--- 受注ヘッダ_集計 ")
        strSQL.AppendLine("SELECT ")
        strSQL.AppendLine(" D06.KAISYA_CD, D06.MDATA_NO, ")
        strSQL.AppendLine(" COUNT(D06.JDATA_NO) AS RelayCnt_as_MDATA_NO ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine(" D06_JYU_HD AS D06 ")
        strSQL.AppendLine("WHERE ")
        strSQL.AppendLine(" D06.MDATA_NO <> 0 AND ")
        strSQL.AppendLine(" D06.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("GROUP BY ")
        strSQL.AppendLine(" D06.KAISYA_CD, D06.MDATA_NO ")
        strSQL.AppendLine("")
        strSQL.AppendLine("  ) AS D06_G ON ")
        strSQL.AppendLine("  (D06.KAISYA_CD = D06_G.KAISYA_CD AND ")
        strSQL.AppendLine("   D06.MDATA_NO = D06_G.MDATA_NO) ")

        '現場マスタ取込 20150825 追加 
        strSQL.AppendLine(" LEFT JOIN M33_GENBA AS M33 ON ")
        strSQL.AppendLine("   M33.TOKSK_CD = D06.TOKSK_CD AND ")
        strSQL.AppendLine("   M33.GENBA_CD = D06.GENBA_CD AND ")
        strSQL.AppendLine("   M33.KAISYA_CD = '" & gstrKaiCd & "'")

        '20170110
        strSQL.AppendLine(" LEFT JOIN M29_TANTO AS M29 ON ")
        strSQL.AppendLine("   M29.TAN_CD = D06.TAN_CD AND ")
        strSQL.AppendLine("   M29.KAISYA_CD = '" & gstrKaiCd & "'")
        strSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS M20 ON ")
        strSQL.AppendLine("   M20.JIGYOU_CD = D06.JIGYOU_CD AND ")
        strSQL.AppendLine("   M20.KAISYA_CD = '" & gstrKaiCd & "'")
        strSQL.AppendLine(" LEFT JOIN M29_TANTO AS M29_UNSO ON ")
        strSQL.AppendLine("   M29_UNSO.TAN_CD = D06.UNSO_TAN_CD AND ")
        strSQL.AppendLine("   M29_UNSO.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        strSQL.AppendLine("   M29_INP.TAN_CD = D06.INPMAN AND ")
        strSQL.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")

        ' This is the same condition fragment used inside both subqueries.
        strSQL.AppendLine("WHERE ")
        '検索条件
        strSQL.AppendLine(strWhere)

        '並びの指定
        strSQL.AppendLine("ORDER BY ")
        With Me.m_Joken
            ' The default sort is by header number. In detail mode it also sorts by LINE_NO,
            ' JMEI_SEQ and GYO_SYU_FL, so a header's lines come together in order. A non-empty
            ' OrderBy is inserted as it stands and replaces the whole ordering. It must use the
            ' aliases above, and it must not refer to D07 when PI_GetHdOnly is True.
            If .OrderBy = "" Then
                strSQL.AppendLine(" D06.JDATA_NO ASC ")
                If Not PI_GetHdOnly Then
                    strSQL.AppendLine(" , D07.LINE_NO ASC, D07.JMEI_SEQ ASC, D07.GYO_SYU_FL ASC ")
                End If
            Else
                strSQL.AppendLine(" " & .OrderBy & " ")
            End If
        End With

        ' Only the SQL text is returned; nothing is executed here.
        Return strSQL.ToString

    End Function

End Class
