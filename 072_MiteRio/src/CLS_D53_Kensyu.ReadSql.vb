Option Explicit On

Imports System.Text
Imports MiteRio.InpManJp.Init
Imports MiteRio.InpManJp.Call
Imports MiteRio.Common

Partial Public Class CLS_D53_Kensyu

    ''' <summary>検収データのSELECT文を作成（単体/HD＆BDJOIN）</summary>
    Private Function MakeSqlRead(Optional ByVal PI_GetHdOnly As Boolean = False, Optional ByVal PI_GetHenkZanSur As Boolean = False, Optional ByVal PI_GetSeibiUriJogai As Boolean = False) As String

        ' The condition text is built first and kept here, so the same StringBuilder can be
        ' emptied and reused for the SELECT; the saved text is appended after WHERE once every
        ' join has been written.
        Dim sql_Where As String

        Dim sbSQL As New StringBuilder
        sbSQL.Length = 0

        With Me.m_Joken

            ' Each optional condition ends in " AND " so another can follow it. The company
            ' condition is always appended last without AND, so the chain is closed even when
            ' every search field is empty. A zero number or an empty text field adds no condition.
            If .DataNo_Fr <> 0 Then
                ' Number bounds are joined in without quotes and are inclusive; for example,
                ' DataNo_Fr 100 and DataNo_To 120 keep data numbers 100 through 120.
                sbSQL.AppendLine(" D53.KENSYU_DATA_NO >= " & .DataNo_Fr & " AND ")
            End If

            If .DataNo_To <> 0 Then
                sbSQL.AppendLine(" D53.KENSYU_DATA_NO <= " & .DataNo_To & " AND ")
            End If

            ' VB string comparison treats Nothing as equal to "", so a text field left as Nothing
            ' adds no condition, just like an empty one.
            If .KensyuNo_Fr <> "" Then
                ' The bound is trimmed and then padded on the left with spaces to 9 characters
                ' before the text comparison; for example, " 123 " becomes six spaces followed by
                ' "123". PadLeft leaves a value of 9 or more characters unchanged.
                sbSQL.AppendLine(" D53.KENSYU_NO >= '" & ToSqlLiteralText(.KensyuNo_Fr.Trim.PadLeft(9)) & "' AND ")
            End If

            If .KensyuNo_To <> "" Then
                sbSQL.AppendLine(" D53.KENSYU_NO <= '" & ToSqlLiteralText(.KensyuNo_To.Trim.PadLeft(9)) & "' AND ")
            End If

            If .TokskCd <> "" Then
                ' Single codes must match exactly. ToSqlLiteralText doubles any single quote so
                ' the value stays inside its quoted literal.
                sbSQL.AppendLine(" D53.TOKSK_CD = '" & ToSqlLiteralText(.TokskCd) & "' AND ")
            End If

            If .GenbaCd <> "" Then
                sbSQL.AppendLine(" D53.GENBA_CD = '" & ToSqlLiteralText(.GenbaCd) & "' AND ")
            End If

            If .TanCd <> "" Then
                sbSQL.AppendLine(" D53.TAN_CD = '" & ToSqlLiteralText(.TanCd) & "' AND ")
            End If

            If .HenkYmd_Fr <> "" Then
                ' Dates are compared as text, so a range keeps the right rows only as far as the
                ' stored text sorts in date order.
                sbSQL.AppendLine(" D53.HENK_YMD >= '" & ToSqlLiteralText(.HenkYmd_Fr) & "' AND ")
            End If

            If .HenkYmd_To <> "" Then
                sbSQL.AppendLine(" D53.HENK_YMD <= '" & ToSqlLiteralText(.HenkYmd_To) & "' AND ")
            End If

            If .KensyuYmd_Fr <> "" Then
                sbSQL.AppendLine(" D53.KENSYU_YMD >= '" & ToSqlLiteralText(.KensyuYmd_Fr) & "' AND ")
            End If

            If .KensyuYmd_To <> "" Then
                sbSQL.AppendLine(" D53.KENSYU_YMD <= '" & ToSqlLiteralText(.KensyuYmd_To) & "' AND ")
            End If

            If .EndYmd_Fr <> "" Then
                sbSQL.AppendLine(" D53.LEASE_END_YMD >= '" & ToSqlLiteralText(.EndYmd_Fr) & "' AND ")
            End If

            If .EndYmd_To <> "" Then
                sbSQL.AppendLine(" D53.LEASE_END_YMD <= '" & ToSqlLiteralText(.EndYmd_To) & "' AND ")
            End If

            If .Inpman <> "" Then
                sbSQL.AppendLine(" D53.INPMAN = '" & ToSqlLiteralText(.Inpman) & "' AND ")
            End If

            ' This condition uses D54 columns, so it is added only when the detail table is
            ' joined. It keeps a line when any one of its three repair-sales numbers is 0.
            If Not PI_GetHdOnly Then
                If PI_GetSeibiUriJogai Then
                    sbSQL.AppendLine(" (D54.MESSON_SEIBIURI_DATA_NO = 0 OR D54.ZENSON_SEIBIURI_DATA_NO = 0 OR D54.SEIBI_SEIBIURI_DATA_NO = 0) AND ")
                End If
            End If

            ' In either mode, this flag also drops headers whose inspection date is empty.
            If PI_GetSeibiUriJogai Then
                sbSQL.AppendLine(" D53.KENSYU_YMD <> '' AND ")
            End If

            ' This company condition is always present and closes the AND chain.
            sbSQL.AppendLine(" D53.KAISYA_CD = '" & gstrKaiCd & "' ")

            sql_Where = sbSQL.ToString

            ' The builder is emptied so the SELECT list starts fresh; the saved condition text is
            ' not affected.
            sbSQL.Length = 0
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" D53.KAISYA_CD, ")
            sbSQL.AppendLine(" D53.KENSYU_DATA_NO, ")
            sbSQL.AppendLine(" D53.KENSYU_NO, ")
            sbSQL.AppendLine(" D53.TOKSK_CD, ")
            sbSQL.AppendLine(" D53.TOKSK_NM1, ")
            sbSQL.AppendLine(" D53.TOKSK_NM2, ")
            sbSQL.AppendLine(" D53.GENBA_CD, ")
            sbSQL.AppendLine(" D53.SOUKO_CD, ")
            sbSQL.AppendLine(" D53.HENK_YMD, ")
            sbSQL.AppendLine(" D53.KENSYU_YMD, ")
            sbSQL.AppendLine(" D53.LEASE_END_YMD, ")
            sbSQL.AppendLine(" D53.TAN_CD, ")
            sbSQL.AppendLine(" D53.BUKA_CD, ")
            sbSQL.AppendLine(" D53.JIGYOU_CD, ")
            sbSQL.AppendLine(" D53.HANBAI_1_HIN_CD, ")
            sbSQL.AppendLine(" D53.HANBAI_1_HIN_NM1, ")
            sbSQL.AppendLine(" D53.HANBAI_1_SUR, ")
            sbSQL.AppendLine(" D53.HANBAI_1_TANKA, ")
            sbSQL.AppendLine(" D53.HANBAI_1_GENTANKA, ")
            sbSQL.AppendLine(" D53.HANBAI_1_SIRSK_CD, ")
            ' Each of the three header sales items gets its supplier short name through its own
            ' alias, M42_1 to M42_3, joined on the header. ISNULL gives '' when the code has no
            ' master row.
            sbSQL.AppendLine(" ISNULL(M42_1.SIRSK_RM, '') AS HANBAI_1_M42_SIRSK_RM, ")
            sbSQL.AppendLine(" D53.HANBAI_1_BIKOU, ")
            sbSQL.AppendLine(" D53.HANBAI_2_HIN_CD, ")
            sbSQL.AppendLine(" D53.HANBAI_2_HIN_NM1, ")
            sbSQL.AppendLine(" D53.HANBAI_2_SUR, ")
            sbSQL.AppendLine(" D53.HANBAI_2_TANKA, ")
            sbSQL.AppendLine(" D53.HANBAI_2_GENTANKA, ")
            sbSQL.AppendLine(" D53.HANBAI_2_SIRSK_CD, ")
            sbSQL.AppendLine(" ISNULL(M42_2.SIRSK_RM, '') AS HANBAI_2_M42_SIRSK_RM, ")
            sbSQL.AppendLine(" D53.HANBAI_2_BIKOU, ")
            sbSQL.AppendLine(" D53.HANBAI_3_HIN_CD, ")
            sbSQL.AppendLine(" D53.HANBAI_3_HIN_NM1, ")
            sbSQL.AppendLine(" D53.HANBAI_3_SUR, ")
            sbSQL.AppendLine(" D53.HANBAI_3_TANKA, ")
            sbSQL.AppendLine(" D53.HANBAI_3_GENTANKA, ")
            sbSQL.AppendLine(" D53.HANBAI_3_SIRSK_CD, ")
            sbSQL.AppendLine(" ISNULL(M42_3.SIRSK_RM, '') AS HANBAI_3_M42_SIRSK_RM, ")
            sbSQL.AppendLine(" D53.HANBAI_3_BIKOU, ")
            sbSQL.AppendLine(" D53.MEMO, ")
            sbSQL.AppendLine(" D53.DENHA_FL, ")
            sbSQL.AppendLine(" D53.TRK_YMD, ")
            sbSQL.AppendLine(" D53.MNT_YMD, ")
            sbSQL.AppendLine(" D53.CHG_YMD, ")
            sbSQL.AppendLine(" D53.INPMAN, ")
            ' The header column list ends with a comma because the relay counts and master columns
            ' that follow are selected in both modes.
            sbSQL.AppendLine(" D53.CNTER, ")
            ' Line columns are selected only when D54 is joined. Line columns whose names repeat
            ' header columns, such as the lease end date and the stamp columns, get a Bd_ alias so
            ' the two values can be told apart.
            If Not PI_GetHdOnly Then
                sbSQL.AppendLine(" D54.KENSYU_DATA_NO, ")
                sbSQL.AppendLine(" D54.KENSYU_MEI_SEQ, ")
                sbSQL.AppendLine(" D54.JDATA_NO, ")
                sbSQL.AppendLine(" D54.JMEI_SEQ, ")
                sbSQL.AppendLine(" D54.HIN_CD, ")
                sbSQL.AppendLine(" D54.KIKAKU, ")
                sbSQL.AppendLine(" D54.SIRSK_CD, ")
                sbSQL.AppendLine(" D54.HIN_NM1, ")
                sbSQL.AppendLine(" D54.SUR, ")
                sbSQL.AppendLine(" D54.SEIBI_SUMI_SUR, ")
                sbSQL.AppendLine(" D54.LEASE_END_YMD AS Bd_LEASE_END_YMD, ")
                sbSQL.AppendLine(" D54.BIKOU, ")
                sbSQL.AppendLine(" D54.MESSON_SUR, ")
                sbSQL.AppendLine(" D54.MESSON_HIN_CD, ")
                sbSQL.AppendLine(" D54.MESSON_HIN_NM, ")
                sbSQL.AppendLine(" D54.MESSON_TANKA, ")
                sbSQL.AppendLine(" D54.MESSON_GENTANKA, ")
                sbSQL.AppendLine(" D54.MESSON_BIKOU, ")
                sbSQL.AppendLine(" D54.MESSON_SIRSK_CD, ")
                sbSQL.AppendLine(" D54.ZENSON_SUR, ")
                sbSQL.AppendLine(" D54.ZENSON_HIN_CD, ")
                sbSQL.AppendLine(" D54.ZENSON_HIN_NM, ")
                sbSQL.AppendLine(" D54.ZENSON_TANKA, ")
                sbSQL.AppendLine(" D54.ZENSON_GENTANKA, ")
                sbSQL.AppendLine(" D54.ZENSON_BIKOU, ")
                sbSQL.AppendLine(" D54.ZENSON_SIRSK_CD, ")
                sbSQL.AppendLine(" D54.SYANAI_SEIBI_1_SUR, ")
                sbSQL.AppendLine(" D54.SYANAI_SEIBI_1_BIKOU, ")
                sbSQL.AppendLine(" D54.SYANAI_SEIBI_2_SUR, ")
                sbSQL.AppendLine(" D54.SYANAI_SEIBI_2_BIKOU, ")
                sbSQL.AppendLine(" D54.SYANAI_SEIBI_3_SUR, ")
                sbSQL.AppendLine(" D54.SYANAI_SEIBI_3_BIKOU, ")
                sbSQL.AppendLine(" D54.MESSON_SEIBIURI_DATA_NO, ")
                sbSQL.AppendLine(" D54.ZENSON_SEIBIURI_DATA_NO, ")
                sbSQL.AppendLine(" D54.SEIBI_SEIBIURI_DATA_NO, ")
                sbSQL.AppendLine(" D54.LEASE_END_AKA_FL, ")
                sbSQL.AppendLine(" D54.TRK_YMD AS Bd_TRK_YMD, ")
                sbSQL.AppendLine(" D54.MNT_YMD AS Bd_MNT_YMD, ")
                sbSQL.AppendLine(" D54.CHG_YMD AS Bd_CHG_YMD, ")
                sbSQL.AppendLine(" D54.INPMAN AS Bd_INPMAN, ")
                sbSQL.AppendLine(" D54.CNTER AS Bd_CNTER, ")
                ' When remaining return quantities are not wanted, literal 0 columns with the same
                ' names are selected instead, so the result has the same columns either way.
                If PI_GetHenkZanSur Then
                    sbSQL.AppendLine(" ISNULL(JB_HKZ.HenkZanSur, 0) AS JyuMeiHenkZanSur, ")
                    sbSQL.AppendLine(" ISNULL(HKZ.HenkZanSur, 0) AS HenkZanSur, ")
                Else
                    sbSQL.AppendLine(" 0 AS JyuMeiHenkZanSur, ")
                    sbSQL.AppendLine(" 0 AS HenkZanSur, ")
                End If
                ' Each of these values comes from a LEFT JOIN. A line with no matching rows
                ' therefore reads 0 or '' through ISNULL instead of NULL.
                sbSQL.AppendLine(" ISNULL(SBS.SumSeibiSur, 0) AS SumSeibiSur, ")
                sbSQL.AppendLine(" ISNULL(D07.JYU_NO, '') AS D07_JYU_NO, ")
                sbSQL.AppendLine(" ISNULL(D07.LINE_NO, '') AS D07_LINE_NO, ")
                sbSQL.AppendLine(" ISNULL(Uri.UriDenCnt, 0) AS UriDenCnt, ")
                sbSQL.AppendLine(" ISNULL(Seibi.SeibiDenCnt, 0) AS SeibiDenCnt, ")
                sbSQL.AppendLine(" ISNULL(M42.SIRSK_RM, '') AS Sirsk_SIRSK_RM, ")
                sbSQL.AppendLine(" ISNULL(M42_ME.SIRSK_RM, '') AS Sirsk_Messon_SIRSK_RM, ")
                sbSQL.AppendLine(" ISNULL(M42_ZN.SIRSK_RM, '') AS Sirsk_Zenson_SIRSK_RM, ")
                sbSQL.AppendLine(" ISNULL(M52.HIN_NM, '') AS Hin_HIN_NM, ")
                sbSQL.AppendLine(" ISNULL(M52.TANI_JUR, 0) AS Hin_TANI_JUR, ")
                sbSQL.AppendLine(" ISNULL(M52.SIRSK_CD, '') AS Hin_SIRSK_CD, ")
                sbSQL.AppendLine(" ISNULL(M52.MESSON_TNK_NUKI, 0) AS Hin_MESSON_TNK_NUKI, ")
                sbSQL.AppendLine(" ISNULL(M52.MESSON_GEN_TNK_NUKI, 0) AS Hin_MESSON_GEN_TNK_NUKI, ")
                sbSQL.AppendLine(" ISNULL(M52.ZAIKO_TNK_NUKI, 0) AS Hin_ZAIKO_TNK_NUKI, ")
                sbSQL.AppendLine(" ISNULL(M52.ZAIKO_YOUHI, 0) AS Hin_ZAIKO_YOUHI, ")
                sbSQL.AppendLine(" ISNULL(M52.SEIBI_BNR_CD, '') AS Hin_SEIBI_BNR_CD, ")
                sbSQL.AppendLine(" ISNULL(M72.SEIBI_BNR_NM, '') AS Hin_SEIBI_BNR_NM, ")
            End If
            ' The relay counts are per header and are selected in both modes. The last column in
            ' the list, INPMAN_RM, has no trailing comma because FROM follows it.
            sbSQL.AppendLine(" ISNULL(D57_G.RelayCnt_as_SEIBIURI_DATA_NO, 0) AS RelayCnt_as_SEIBIURI_DATA_NO,  ")
            sbSQL.AppendLine(" ISNULL(D55_G.RelayCnt_as_SEIBI_DATA_NO, 0) AS RelayCnt_as_SEIBI_DATA_NO,  ")
            sbSQL.AppendLine(" ISNULL(M50.SOUKO_RM, '') AS M50_SOUKO_RM, ")
            sbSQL.AppendLine(" ISNULL(M32.SEQSK_CD, '') AS M32_SEQSK_CD, ")
            sbSQL.AppendLine(" ISNULL(M32.TOKSK_NM1, '') AS M32_TOKSK_NM1, ")
            sbSQL.AppendLine(" ISNULL(M32.TOKSK_NM2, '') AS M32_TOKSK_NM2, ")
            sbSQL.AppendLine(" ISNULL(M32.TOKSK_RM, '') AS M32_TOKSK_RM, ")
            sbSQL.AppendLine(" ISNULL(M32.EIG_TNT_CD, '') AS M32_TAN_CD, ")
            ' A missing customer master row gives M32_CNTER -1, whereas the other defaults in this
            ' list are 0 or ''.
            sbSQL.AppendLine(" ISNULL(M32.CNTER, -1) AS M32_CNTER, ")
            sbSQL.AppendLine(" ISNULL(M33.GENBA_NM1, '') AS M33_GENBA_NM1, ")
            sbSQL.AppendLine(" ISNULL(M33.GENBA_NM2, '') AS M33_GENBA_NM2, ")
            sbSQL.AppendLine(" ISNULL(M29.TAN_RM, '') AS TAN_RM, ")
            sbSQL.AppendLine(" ISNULL(M20.JIGYOU_RM, '') AS JIGYOU_RM, ")
            sbSQL.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM ")

            sbSQL.AppendLine("FROM ")
            ' In header-only mode the FROM clause is D53 plus per-header joins, giving one row per
            ' header. Otherwise the INNER JOIN to D54 gives one row per line, and a header without
            ' lines is not returned.
            sbSQL.AppendLine(" D53_KENSYU_HD AS D53 ")
            If Not PI_GetHdOnly Then
                sbSQL.AppendLine(" INNER JOIN D54_KENSYU_BD AS D54 ON ")
                sbSQL.AppendLine("   D53.KENSYU_DATA_NO = D54.KENSYU_DATA_NO AND ")
                sbSQL.AppendLine("   D54.KAISYA_CD = '" & gstrKaiCd & "'")
                ' The order line is matched by order data number and line sequence, but only among
                ' rows whose GYO_SYU_FL is 0.
                sbSQL.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
                sbSQL.AppendLine(" D07.JDATA_NO = D54.JDATA_NO AND ")
                sbSQL.AppendLine(" D07.JMEI_SEQ = D54.JMEI_SEQ AND ")
                sbSQL.AppendLine(" D07.GYO_SYU_FL = " & 0 & " AND ")
                sbSQL.AppendLine(" D07.KAISYA_CD = '" & gstrKaiCd & "' ")
                sbSQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42 ON ")
                sbSQL.AppendLine("   D54.SIRSK_CD = M42.SIRSK_CD AND ")
                sbSQL.AppendLine("   M42.KAISYA_CD = '" & gstrKaiCd & "'")
                sbSQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42_ME ON ")
                sbSQL.AppendLine("   D54.MESSON_SIRSK_CD = M42_ME.SIRSK_CD AND ")
                sbSQL.AppendLine("   M42_ME.KAISYA_CD = '" & gstrKaiCd & "'")
                sbSQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42_ZN ON ")
                sbSQL.AppendLine("   D54.ZENSON_SIRSK_CD = M42_ZN.SIRSK_CD AND ")
                sbSQL.AppendLine("   M42_ZN.KAISYA_CD = '" & gstrKaiCd & "'")
                ' M72 is joined through M52's SEIBI_BNR_CD. When the item has no M52 row, that
                ' code is NULL, M72 finds nothing, and the repair class name reads ''.
                sbSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
                sbSQL.AppendLine("   M52.HIN_CD = D54.HIN_CD AND ")
                sbSQL.AppendLine("   M52.KAISYA_CD = '" & gstrKaiCd & "'")
                sbSQL.AppendLine(" LEFT JOIN M72_SEIBI_BNR AS M72 ON ")
                sbSQL.AppendLine("   M52.SEIBI_BNR_CD = M72.SEIBI_BNR_CD AND ")
                sbSQL.AppendLine("   M72.KAISYA_CD = '" & gstrKaiCd & "'")
                ' HKZ gives the shipped quantity minus the returned quantity for each combination
                ' of item code, name, spec and supplier. For example, shipments of 10 and 5 with 4
                ' returned against the first give 15 - 4 = 11.
                If PI_GetHenkZanSur Then
                    sbSQL.AppendLine(" LEFT JOIN ( ")
                    sbSQL.AppendLine(" SELECT ")
                    sbSQL.AppendLine(" D08.HIN_CD, ")
                    sbSQL.AppendLine(" D08.KIKAKU, ")
                    sbSQL.AppendLine(" D08.HIN_NM1, ")
                    sbSQL.AppendLine(" D08.SIRSK_CD, ")
                    sbSQL.AppendLine(" SUM(D08.SYUKKA_SUR) - SUM(ISNULL(D13.HENK_SUR,0)) AS HenkZanSur ")
                    sbSQL.AppendLine(" FROM ")
                    sbSQL.AppendLine(" D08_SYUKKA AS D08 ")
                    ' Returns are summed per shipment data number before the join, so each
                    ' shipment row matches at most one return total.
                    sbSQL.AppendLine(" LEFT JOIN ( ")
                    sbSQL.AppendLine(" SELECT ")
                    sbSQL.AppendLine(" SYUKKA_DATA_NO, SUM(HENK_SUR) AS HENK_SUR ")
                    sbSQL.AppendLine(" FROM ")
                    sbSQL.AppendLine(" D13_HENKYAK ")
                    sbSQL.AppendLine(" WHERE ")
                    ' A non-zero HenkZanJogaiDataNo leaves out returns recorded under that
                    ' inspection data number. Their quantity then stays in the remaining total;
                    ' for example, 11 above becomes 15 if those 4 were recorded under it.
                    If Me.m_Joken.HenkZanJogaiDataNo <> 0 Then
                        sbSQL.AppendLine(" KENSYU_DATA_NO <> " & Me.m_Joken.HenkZanJogaiDataNo & " AND ")
                    End If
                    sbSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                    sbSQL.AppendLine(" GROUP BY SYUKKA_DATA_NO ) AS D13 ON ")
                    sbSQL.AppendLine(" D13.SYUKKA_DATA_NO = D08.SYUKKA_DATA_NO ")
                    sbSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
                    sbSQL.AppendLine("  (D08.HIN_SYU_CD = M62.HIN_SYU_CD AND ")
                    sbSQL.AppendLine("   M62.KAISYA_CD = '" & gstrKaiCd & "') ")
                    sbSQL.AppendLine(" WHERE ")
                    ' Shipments are narrowed by the same customer and site codes as the header
                    ' search, and by a start date on or before HenkZanKjnYmd when that date is
                    ' given.
                    If Me.m_Joken.TokskCd <> "" Then
                        sbSQL.AppendLine(" D08.TOKSK_CD = '" & ToSqlLiteralText(Me.m_Joken.TokskCd) & "' AND ")
                    End If
                    If Me.m_Joken.GenbaCd <> "" Then
                        sbSQL.AppendLine(" D08.GENBA_CD = '" & ToSqlLiteralText(Me.m_Joken.GenbaCd) & "' AND ")
                    End If
                    If Me.m_Joken.HenkZanKjnYmd <> "" Then
                        sbSQL.AppendLine(" D08.START_YMD <= '" & ToSqlLiteralText(Me.m_Joken.HenkZanKjnYmd) & "' AND ")
                    End If
                    ' A shipment whose item kind has no M62 row counts as class 0 and fails this
                    ' test, so only item kinds with class 101 or above are counted.
                    sbSQL.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & 0 & ") >= " & 101 & " AND ")
                    sbSQL.AppendLine(" D08.KAISYA_CD = '" & gstrKaiCd & "' ")
                    sbSQL.AppendLine(" GROUP BY ")
                    sbSQL.AppendLine(" D08.HIN_CD, D08.HIN_NM1, D08.KIKAKU, D08.SIRSK_CD ")
                    ' HKZ must match on all four columns. A line whose name or spec text differs
                    ' from the shipments finds no row and reads 0.
                    sbSQL.AppendLine("   ) AS HKZ ON ")
                    sbSQL.AppendLine("   HKZ.HIN_CD = D54.HIN_CD AND ")
                    sbSQL.AppendLine("   HKZ.HIN_NM1 = D54.HIN_NM1 AND ")
                    sbSQL.AppendLine("   HKZ.KIKAKU = D54.KIKAKU AND ")
                    sbSQL.AppendLine("   HKZ.SIRSK_CD = D54.SIRSK_CD ")
                    ' JB_HKZ repeats the same shipped-minus-returned calculation with the same
                    ' filters, grouped by order data number and line, and gives JyuMeiHenkZanSur
                    ' for the line's order line.
                    sbSQL.AppendLine(" LEFT JOIN ( ")
                    sbSQL.AppendLine(" SELECT ")
                    sbSQL.AppendLine(" D08.JDATA_NO, ")
                    sbSQL.AppendLine(" D08.JMEI_SEQ, ")
                    sbSQL.AppendLine(" SUM(D08.SYUKKA_SUR) - SUM(ISNULL(D13.HENK_SUR,0)) AS HenkZanSur ")
                    sbSQL.AppendLine(" FROM ")
                    sbSQL.AppendLine(" D08_SYUKKA AS D08 ")
                    sbSQL.AppendLine(" LEFT JOIN ( ")
                    sbSQL.AppendLine(" SELECT ")
                    sbSQL.AppendLine(" SYUKKA_DATA_NO, SUM(HENK_SUR) AS HENK_SUR ")
                    sbSQL.AppendLine(" FROM ")
                    sbSQL.AppendLine(" D13_HENKYAK ")
                    sbSQL.AppendLine(" WHERE ")
                    If Me.m_Joken.HenkZanJogaiDataNo <> 0 Then
                        sbSQL.AppendLine(" KENSYU_DATA_NO <> " & Me.m_Joken.HenkZanJogaiDataNo & " AND ")
                    End If
                    sbSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                    sbSQL.AppendLine(" GROUP BY SYUKKA_DATA_NO ) AS D13 ON ")
                    sbSQL.AppendLine(" D13.SYUKKA_DATA_NO = D08.SYUKKA_DATA_NO ")
                    sbSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
                    sbSQL.AppendLine("  (D08.HIN_SYU_CD = M62.HIN_SYU_CD AND ")
                    sbSQL.AppendLine("   M62.KAISYA_CD = '" & gstrKaiCd & "') ")
                    sbSQL.AppendLine(" WHERE ")
                    If Me.m_Joken.TokskCd <> "" Then
                        sbSQL.AppendLine(" D08.TOKSK_CD = '" & ToSqlLiteralText(Me.m_Joken.TokskCd) & "' AND ")
                    End If
                    If Me.m_Joken.GenbaCd <> "" Then
                        sbSQL.AppendLine(" D08.GENBA_CD = '" & ToSqlLiteralText(Me.m_Joken.GenbaCd) & "' AND ")
                    End If
                    If Me.m_Joken.HenkZanKjnYmd <> "" Then
                        sbSQL.AppendLine(" D08.START_YMD <= '" & ToSqlLiteralText(Me.m_Joken.HenkZanKjnYmd) & "' AND ")
                    End If
                    sbSQL.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & 0 & ") >= " & 101 & " AND ")
                    sbSQL.AppendLine(" D08.KAISYA_CD = '" & gstrKaiCd & "' ")

                    sbSQL.AppendLine(" GROUP BY ")
                    sbSQL.AppendLine(" D08.JDATA_NO, D08.JMEI_SEQ ")
                    sbSQL.AppendLine("   ) AS JB_HKZ ON ")
                    sbSQL.AppendLine("   JB_HKZ.JDATA_NO = D54.JDATA_NO AND ")
                    sbSQL.AppendLine("   JB_HKZ.JMEI_SEQ = D54.JMEI_SEQ ")
                End If


                ' SBS sums the repair quantities for each inspection line, so a line with several
                ' repair rows still yields one value.
                sbSQL.AppendLine(" LEFT JOIN ( ")

                sbSQL.AppendLine(" SELECT ")
                sbSQL.AppendLine(" KENSYU_DATA_NO, ")
                sbSQL.AppendLine(" KENSYU_MEI_SEQ, ")
                sbSQL.AppendLine(" SUM(SUR) AS SumSeibiSur ")
                sbSQL.AppendLine(" FROM ")

                sbSQL.AppendLine(" D54_KENSYU_BD_SEIBI ")
                sbSQL.AppendLine(" WHERE ")
                ' The same data number bounds as the outer search narrow the rows read by this
                ' subquery.
                If Me.m_Joken.DataNo_Fr <> 0 Then
                    sbSQL.AppendLine(" KENSYU_DATA_NO >= '" & Me.m_Joken.DataNo_Fr & "' AND ")
                End If
                If Me.m_Joken.DataNo_To <> 0 Then
                    sbSQL.AppendLine(" KENSYU_DATA_NO <= '" & Me.m_Joken.DataNo_To & "' AND ")
                End If
                sbSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

                sbSQL.AppendLine(" GROUP BY ")
                sbSQL.AppendLine(" KENSYU_DATA_NO, KENSYU_MEI_SEQ ")
                sbSQL.AppendLine("  ) AS SBS ON ")
                sbSQL.AppendLine("  SBS.KENSYU_DATA_NO = D54.KENSYU_DATA_NO AND ")
                sbSQL.AppendLine("  SBS.KENSYU_MEI_SEQ = D54.KENSYU_MEI_SEQ ")

                ' Uri counts sales detail rows for each inspection line. COUNT skips rows whose
                ' DATA_NO is NULL.
                sbSQL.AppendLine(" LEFT JOIN ( ")

                sbSQL.AppendLine(" SELECT ")
                sbSQL.AppendLine(" KENSYU_DATA_NO, ")
                sbSQL.AppendLine(" KENSYU_MEI_SEQ, ")
                sbSQL.AppendLine(" COUNT(DATA_NO) AS UriDenCnt ")
                sbSQL.AppendLine(" FROM ")

                sbSQL.AppendLine(" D12_URI_BD ")
                sbSQL.AppendLine(" WHERE ")
                If Me.m_Joken.DataNo_Fr <> 0 Then
                    sbSQL.AppendLine(" KENSYU_DATA_NO >= " & Me.m_Joken.DataNo_Fr & " AND ")
                End If
                If Me.m_Joken.DataNo_To <> 0 Then
                    sbSQL.AppendLine(" KENSYU_DATA_NO <= " & Me.m_Joken.DataNo_To & " AND ")
                End If
                sbSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                sbSQL.AppendLine(" GROUP BY ")
                sbSQL.AppendLine(" KENSYU_DATA_NO, KENSYU_MEI_SEQ ")
                sbSQL.AppendLine("  ) AS Uri ON ")
                sbSQL.AppendLine("  Uri.KENSYU_DATA_NO = D54.KENSYU_DATA_NO AND ")
                sbSQL.AppendLine("  Uri.KENSYU_MEI_SEQ = D54.KENSYU_MEI_SEQ ")

                ' Seibi counts repair-completion detail rows for each inspection line in the same
                ' way.
                sbSQL.AppendLine(" LEFT JOIN ( ")

                sbSQL.AppendLine(" SELECT ")
                sbSQL.AppendLine(" KENSYU_DATA_NO, ")
                sbSQL.AppendLine(" KENSYU_MEI_SEQ, ")
                sbSQL.AppendLine(" COUNT(SEIBI_DATA_NO) AS SeibiDenCnt ")
                sbSQL.AppendLine(" FROM ")
                sbSQL.AppendLine(" D56_SEIBI_BD ")
                sbSQL.AppendLine(" WHERE ")
                If Me.m_Joken.DataNo_Fr <> 0 Then
                    sbSQL.AppendLine(" KENSYU_DATA_NO >= " & Me.m_Joken.DataNo_Fr & " AND ")
                End If
                If Me.m_Joken.DataNo_To <> 0 Then
                    sbSQL.AppendLine(" KENSYU_DATA_NO <= " & Me.m_Joken.DataNo_To & " AND ")
                End If
                sbSQL.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")
                sbSQL.AppendLine(" GROUP BY ")
                sbSQL.AppendLine(" KENSYU_DATA_NO, KENSYU_MEI_SEQ ")
                sbSQL.AppendLine("  ) AS Seibi ON ")
                sbSQL.AppendLine("  Seibi.KENSYU_DATA_NO = D54.KENSYU_DATA_NO AND ")
                sbSQL.AppendLine("  Seibi.KENSYU_MEI_SEQ = D54.KENSYU_MEI_SEQ ")
            End If
            ' D57_G counts repair-sales headers for each inspection data number, skipping rows
            ' whose data number is 0. It is joined in both modes.
            sbSQL.AppendLine(" LEFT JOIN ")
            sbSQL.AppendLine("  (")
            sbSQL.AppendLine()
            ' The "---" line is an SQL line comment. AppendLine ends it with a line break, so the
            ' SELECT on the next line still runs.
            sbSQL.AppendLine("--- 整備売上ヘッダ_集計 ")
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" D57.KAISYA_CD, D57.KENSYU_DATA_NO, ")
            sbSQL.AppendLine(" COUNT(D57.SEIBIURI_DATA_NO) AS RelayCnt_as_SEIBIURI_DATA_NO ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D57_SEIBIURI_HD AS D57 ")
            sbSQL.AppendLine("WHERE ")
            sbSQL.AppendLine(" D57.KENSYU_DATA_NO <> 0 AND ")
            sbSQL.AppendLine(" D57.KAISYA_CD = '" & gstrKaiCd & "' ")
            sbSQL.AppendLine("GROUP BY ")
            sbSQL.AppendLine(" D57.KAISYA_CD, D57.KENSYU_DATA_NO ")
            sbSQL.AppendLine()
            sbSQL.AppendLine("  ) AS D57_G ON ")
            sbSQL.AppendLine("  (D53.KAISYA_CD = D57_G.KAISYA_CD AND ")
            sbSQL.AppendLine("   D53.KENSYU_DATA_NO = D57_G.KENSYU_DATA_NO) ")

            sbSQL.AppendLine(" LEFT JOIN ")
            sbSQL.AppendLine("  (")
            sbSQL.AppendLine()
            ' D55_G counts repair-completion headers for each inspection data number. Unlike
            ' D57_G, it does not skip data number 0.
            sbSQL.AppendLine("--- 整備完了ヘッダ_集計 ")
            sbSQL.AppendLine("SELECT ")
            sbSQL.AppendLine(" D55.KAISYA_CD, D55.KENSYU_DATA_NO, ")
            sbSQL.AppendLine(" COUNT(D55.SEIBI_DATA_NO) AS RelayCnt_as_SEIBI_DATA_NO ")
            sbSQL.AppendLine("FROM ")
            sbSQL.AppendLine(" D55_SEIBI_HD AS D55 ")
            sbSQL.AppendLine("WHERE ")
            sbSQL.AppendLine(" D55.KAISYA_CD = '" & gstrKaiCd & "' ")
            sbSQL.AppendLine("GROUP BY ")
            sbSQL.AppendLine(" D55.KAISYA_CD, D55.KENSYU_DATA_NO ")
            sbSQL.AppendLine()
            sbSQL.AppendLine("  ) AS D55_G ON ")
            sbSQL.AppendLine("  (D53.KAISYA_CD = D55_G.KAISYA_CD AND ")
            sbSQL.AppendLine("   D53.KENSYU_DATA_NO = D55_G.KENSYU_DATA_NO) ")

            sbSQL.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
            sbSQL.AppendLine("   D53.SOUKO_CD = M50.SOUKO_CD AND ")
            sbSQL.AppendLine("   M50.KAISYA_CD = '" & gstrKaiCd & "'")
            ' The customer is matched by its code, and the site by the customer and site code pair
            ' together.
            sbSQL.AppendLine(" LEFT JOIN M32_TOKSK AS M32 ON ")
            sbSQL.AppendLine("   M32.TOKSK_CD = D53.TOKSK_CD AND ")
            sbSQL.AppendLine("   M32.KAISYA_CD = '" & gstrKaiCd & "'")
            sbSQL.AppendLine(" LEFT JOIN M33_GENBA AS M33 ON ")
            sbSQL.AppendLine("   M33.TOKSK_CD = D53.TOKSK_CD AND ")
            sbSQL.AppendLine("   M33.GENBA_CD = D53.GENBA_CD AND ")
            sbSQL.AppendLine("   M33.KAISYA_CD = '" & gstrKaiCd & "'")
            sbSQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42_1 ON ")
            sbSQL.AppendLine("   M42_1.SIRSK_CD = D53.HANBAI_1_SIRSK_CD AND ")
            sbSQL.AppendLine("   M42_1.KAISYA_CD = '" & gstrKaiCd & "'")
            sbSQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42_2 ON ")
            sbSQL.AppendLine("   M42_2.SIRSK_CD = D53.HANBAI_2_SIRSK_CD AND ")
            sbSQL.AppendLine("   M42_2.KAISYA_CD = '" & gstrKaiCd & "'")
            sbSQL.AppendLine(" LEFT JOIN M42_SIRSK AS M42_3 ON ")
            sbSQL.AppendLine("   M42_3.SIRSK_CD = D53.HANBAI_3_SIRSK_CD AND ")
            sbSQL.AppendLine("   M42_3.KAISYA_CD = '" & gstrKaiCd & "'")
            ' M29 is joined twice: once for the person in charge (TAN_CD), and once as M29_INP for
            ' the input person (INPMAN).
            sbSQL.AppendLine(" LEFT JOIN M29_TANTO AS M29 ON ")
            sbSQL.AppendLine("   M29.TAN_CD = D53.TAN_CD AND ")
            sbSQL.AppendLine("   M29.KAISYA_CD = '" & gstrKaiCd & "'")
            sbSQL.AppendLine(" LEFT JOIN M20_JIGYOUSYO AS M20 ON ")
            sbSQL.AppendLine("   M20.JIGYOU_CD = D53.JIGYOU_CD AND ")
            sbSQL.AppendLine("   M20.KAISYA_CD = '" & gstrKaiCd & "'")
            sbSQL.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
            sbSQL.AppendLine("   M29_INP.TAN_CD = D53.INPMAN AND ")
            sbSQL.AppendLine("   M29_INP.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' The WHERE clause comes after all joins. The saved condition text refers to D54 only
            ' in the mode that joined it.
            sbSQL.AppendLine("WHERE ")
            sbSQL.AppendLine(sql_Where)
            sbSQL.AppendLine("ORDER BY ")
            ' By default, rows are ordered by data number and, when lines are included, by line
            ' sequence, item, spec and supplier. A non-empty OrderBy replaces this whole order as
            ' given, so it must name only columns of the chosen mode.
            If .OrderBy = "" Then
                sbSQL.AppendLine(" D53.KENSYU_DATA_NO ASC ")
                If Not PI_GetHdOnly Then
                    sbSQL.AppendLine(" , D54.KENSYU_MEI_SEQ ASC , D54.HIN_CD ASC, D54.KIKAKU ASC, D54.SIRSK_CD ASC ")
                End If
            Else
                sbSQL.AppendLine(" " & .OrderBy & " ")
            End If

        End With

        ' Only the statement text is returned; running it is left to the caller.
        Return sbSQL.ToString

    End Function

    ''' <summary>
    ''' Doubles each single quote so the text fits inside a quoted SQL literal; for example, ab'c
    ''' becomes ab''c. Nothing is returned as Nothing.
    ''' </summary>
    Private Shared Function ToSqlLiteralText(ByVal value As String) As String
        If value Is Nothing Then
            Return value
        End If
        Return value.Replace("'", "''")
    End Function

End Class
