' Builds the T-SQL text that reads D13_HENKYAK rows for a closing run. Each row is joined to its
' shipment, its order header and body, its inspection rows and several master tables.
' MakeSqlRead_HenkData assembles the query in a StringBuilder and returns it as one string. Every
' string value it embeds passes through SqlLiteral first: the company code gstrKaiCd, the terminal
' id gstrTanmatu, the closing date and the optional end-date bounds. Those module-level values
' must be set before the call, and WF34_TOKSK must already hold rows for the current terminal,
' because the inner join on it drops every other row.
Imports System.Data.SqlClient

Partial Public Module FK23Uri

#Region "SQL文作成"
    '''<summary>
    '''定期データ読込（根切書換分）
    '''</summary>
    Private Function MakeSqlRead_HenkData(ByVal PI_Joken As gtypKeizokuJoken) As String

        ' Each fragment is added with AppendLine and starts with its own space, so keywords and
        ' column names never run together in the finished text.
        Dim sSQL As New System.Text.StringBuilder

        sSQL.Length = 0
        sSQL.ToString()
        sSQL.Length = 0

        'SELECT
        sSQL.AppendLine("SELECT ")

        'D13_HENKYAK
        sSQL.AppendLine(" D13.*, ")
        'D08_SYUKKA
        sSQL.AppendLine(" ISNULL(D08.SYUKKA_SUR, 0) AS D08_SYUKKA_SUR, ")
        sSQL.AppendLine(" ISNULL(D08.START_YMD, '') AS D08_START_YMD, ")
        sSQL.AppendLine(" ISNULL(D08.HAIT_YMD, '') AS D08_HAIT_YMD, ")
        sSQL.AppendLine(" ISNULL(D08.TOKSK_CD, '') AS D08_TOKSK_CD, ")
        sSQL.AppendLine(" ISNULL(D08.GENBA_CD, '') AS D08_GENBA_CD, ")
        sSQL.AppendLine(" ISNULL(D08.SOUKO_CD, '') AS D08_SOUKO_CD, ")
        sSQL.AppendLine(" ISNULL(D08.HIN_CD, '') AS D08_HIN_CD, ")
        sSQL.AppendLine(" ISNULL(D08.HIN_NM1, '') AS D08_HIN_NM1, ")
        sSQL.AppendLine(" ISNULL(D08.KIKAKU, '') AS D08_KIKAKU, ")
        sSQL.AppendLine(" ISNULL(D08.TANKA, 0) AS D08_TANKA, ")
        sSQL.AppendLine(" ISNULL(D08.GENTANKA, 0) AS D08_GENTANKA, ")
        sSQL.AppendLine(" ISNULL(D08.HIN_SYU_CD, '') AS D08_HIN_SYU_CD, ")
        sSQL.AppendLine(" ISNULL(D08.SIRSK_CD, '') AS D08_SIRSK_CD, ")
        sSQL.AppendLine(" ISNULL(D08.HAIT_KBN, '') AS D08_HAIT_KBN, ")
        sSQL.AppendLine(" ISNULL(D08.HENK_KBN, '') AS D08_HENK_KBN, ")
        sSQL.AppendLine(" ISNULL(D08.HOSYO_NISSU, 0) AS D08_HOSYO_NISSU, ")
        ' The integer literal is concatenated into the text, so the SQL reads
        ' ISNULL(D08.IDLE_VALID_FL, 0).
        sSQL.AppendLine(" ISNULL(D08.IDLE_VALID_FL, " & 0 & ") AS D08_IDLE_VALID_FL, ")
        sSQL.AppendLine(" ISNULL(D08.HEN_SUMI_FL, " & 0 & ") AS D08_HEN_SUMI_FL, ")
        sSQL.AppendLine(" ISNULL(D08.HEN_SUMI_SUR, 0) AS D08_HEN_SUMI_SUR, ")
        'D06_JYU_HD
        sSQL.AppendLine(" ISNULL(D06.TOKSK_NM1, '') AS D06_TOKSK_NM1, ")
        sSQL.AppendLine(" ISNULL(D06.TOKSK_NM2, '') AS D06_TOKSK_NM2, ")
        sSQL.AppendLine(" ISNULL(D06.GENBA_NM1, '') AS D06_GENBA_NM1, ")
        sSQL.AppendLine(" ISNULL(D06.GENBA_NM2, '') AS D06_GENBA_NM2, ")
        sSQL.AppendLine(" ISNULL(D06.POST_NO, '') AS D06_POST_NO, ")
        sSQL.AppendLine(" ISNULL(D06.ADR1, '') AS D06_ADR1, ")
        sSQL.AppendLine(" ISNULL(D06.ADR2, '') AS D06_ADR2, ")
        sSQL.AppendLine(" ISNULL(D06.TELNO, '') AS D06_TELNO, ")
        sSQL.AppendLine(" ISNULL(D06.HAIT_TIME, '') AS D06_HAIT_TIME, ")
        sSQL.AppendLine(" ISNULL(D06.SIME_YMD_FL, " & 0 & ") AS D06_SIME_YMD_FL, ")
        sSQL.AppendLine(" ISNULL(D06.SIME_YMD_FIRST, '') AS D06_SIME_YMD_FIRST, ")
        sSQL.AppendLine(" ISNULL(D06.TOKSK_TNO, '') AS D06_TOKSK_TNO, ")
        sSQL.AppendLine(" ISNULL(D06.GOTANTOU, '') AS D06_GOTANTOU, ")
        ' Unlike the other flags, a missing GENKAKE_FL defaults to 1, not 0.
        sSQL.AppendLine(" ISNULL(D06.GENKAKE_FL, " & 1 & ") AS D06_GENKAKE_FL, ")
        sSQL.AppendLine(" ISNULL(D06.TAX_PROC_FL, " & 0 & ") AS D06_TAX_PROC_FL, ")
        sSQL.AppendLine(" ISNULL(D06.TAN_CD, '') AS D06_TAN_CD, ")
        sSQL.AppendLine(" ISNULL(D06.BUKA_CD, '') AS D06_BUKA_CD, ")
        sSQL.AppendLine(" ISNULL(D06.JIGYOU_CD, '') AS D06_JIGYOU_CD, ")
        sSQL.AppendLine(" ISNULL(D06.KENMEI, '') AS D06_KENMEI, ")
        sSQL.AppendLine(" ISNULL(D06.TEKI_CD, '') AS D06_TEKI_CD, ")
        sSQL.AppendLine(" ISNULL(D06.TEKI_NM, '') AS D06_TEKI_NM, ")
        sSQL.AppendLine(" ISNULL(D06.MEMO, '') AS D06_MEMO, ")
        sSQL.AppendLine(" ISNULL(D06.CNTER, 0) AS D06_CNTER, ")
        'D07_JYU_BD
        sSQL.AppendLine(" ISNULL(D07.LINE_NO, 0) AS D07_LINE_NO, ")
        sSQL.AppendLine(" ISNULL(D07.DENKU_CD, '') AS D07_DENKU_CD, ")
        sSQL.AppendLine(" ISNULL(D07.SYUKKA_FL, " & 0 & ") AS D07_SYUKKA_FL, ")
        sSQL.AppendLine(" ISNULL(D07.KAZEI_CD, '') AS D07_KAZEI_CD, ")
        sSQL.AppendLine(" ISNULL(D07.ZEIRIT, 0) AS D07_ZEIRIT, ")
        sSQL.AppendLine(" ISNULL(D07.TANI_NM, '') AS D07_TANI_NM, ")
        sSQL.AppendLine(" ISNULL(D07.HENK_YMD, '') AS D07_HENK_YMD, ")
        sSQL.AppendLine(" ISNULL(D07.TUKISU, 0) AS D07_TUKISU, ")
        sSQL.AppendLine(" ISNULL(D07.NISSU, 0) AS D07_NISSU, ")
        sSQL.AppendLine(" ISNULL(D07.TANKA, 0) AS D07_TANKA, ")
        sSQL.AppendLine(" ISNULL(D07.GENTANKA, 0) AS D07_GENTANKA, ")
        sSQL.AppendLine(" ISNULL(D07.HAIT_KBN, '') AS D07_HAIT_KBN, ")
        sSQL.AppendLine(" ISNULL(D07.SIRSK_CD, '') AS D07_SIRSK_CD, ")
        sSQL.AppendLine(" ISNULL(D07.BIKOU, '') AS D07_BIKOU, ")
        sSQL.AppendLine(" ISNULL(D07.CHECK_MK, 0) AS D07_CHECK_MK, ")
        'D54_KENSYU_BD
        sSQL.AppendLine(" ISNULL(D54.BIKOU, '') AS D54_BIKOU, ")
        'D53_KENSYU_HD
        sSQL.AppendLine(" ISNULL(D53.KENSYU_YMD, '') AS D53_KENSYU_YMD, ")
        'M62_HIN_SYU
        sSQL.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS M62_HIN_SYU_RM, ")
        sSQL.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & 0 & ") AS M62_HIN_SYU_BNR, ")
        'M52_HIN
        sSQL.AppendLine(" M52.HGEN_TNK_NUKI AS M52_HGEN_TNK_NUKI, ")
        sSQL.AppendLine(" M52.HGEN_TNK_NUKI_HI AS M52_HGEN_TNK_NUKI_HI, ")
        sSQL.AppendLine(" M52.HGEN_TNK_NUKI_TUKI AS M52_HGEN_TNK_NUKI_TUKI, ")
        sSQL.AppendLine(" M52.HURI_TNK_NUKI_KIHON AS M52_HURI_TNK_NUKI_KIHON, ")
        sSQL.AppendLine(" ISNULL(M52.JISYA_TASYA_FL, " & 0 & ") AS M52_JISYA_TASYA_FL, ")
        'M29_TANTO(入力担当名)
        sSQL.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM, ")
        ' Aliased as a SEQSK_CD column but read from M32S.TOKSK_CD, which by the join condition
        ' equals M32T.SEQSK_CD.
        sSQL.AppendLine(" M32S.TOKSK_CD AS M32S_SEQSK_CD, ")
        sSQL.AppendLine(" M32S.SIME_TYPE AS M32S_SIME_TYPE, ")
        sSQL.AppendLine(" M32S.SIME_YMD1 AS M32S_SIME_YMD1, ")
        sSQL.AppendLine(" M32S.CHUKET_MD AS M32S_CHUKET_MD, ")
        sSQL.AppendLine(" M32S.HONKET_MD AS M32S_HONKET_MD, ")
        sSQL.AppendLine(" M32S.KAISYU_CD_TUDO AS M32S_KAISYU_CD_TUDO, ")
        sSQL.AppendLine(" M32S.KAISYU_CD1 AS M32S_KAISYU_CD1, ")
        sSQL.AppendLine(" M32S.CHUKET_KAISYU_CD AS M32S_CHUKET_KAISYU_CD, ")
        sSQL.AppendLine(" M32S.HONKET_KAISYU_CD AS M32S_HONKET_KAISYU_CD, ")
        sSQL.AppendLine(" M32S.SEIQ_KAKUTEI_YMD AS M32S_SEIQ_KAKUTEI_YMD, ")
        sSQL.AppendLine(" M32S.KAKUTEI_TIME AS M32S_KAKUTEI_TIME, ")
        sSQL.AppendLine(" M32T.HOSYO_SEIQ_FL AS M32T_HOSYO_SEIQ_FL, ")
        sSQL.AppendLine(" M32T.KNG_HSU_FL AS M32T_KNG_HSU_FL, ")
        sSQL.AppendLine(" M32T.TAX_HSU_FL AS M32T_TAX_HSU_FL, ")
        sSQL.AppendLine(" M32T.EIG_TNT_CD AS M32T_EIG_TNT_CD, ")
        sSQL.AppendLine(" WF34.PreSimeYmd AS WF34_PreSimeYmd, ")
        ' The last select item carries no trailing comma, so a column added after it needs a comma
        ' put on this line.
        sSQL.AppendLine(" WF34.PreSimeYmd_with_ChuHonKet AS WF34_PreSimeYmd_with_ChuHonKet ")
        sSQL.AppendLine("FROM ")
        'D13_HENKYAK
        sSQL.AppendLine(" D13_HENKYAK AS D13 ")
        'D08_SYUKKA
        sSQL.AppendLine(" LEFT JOIN D08_SYUKKA AS D08 ON ")
        sSQL.AppendLine("   D08.SYUKKA_DATA_NO = D13.SYUKKA_DATA_NO AND ")
        ' Every join repeats the company code filter, so rows belonging to other companies never
        ' attach.
        sSQL.AppendLine("   D08.KAISYA_CD = '" & SqlLiteral(gstrKaiCd) & "' ")
        'D06_JYU_HD
        sSQL.AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
        sSQL.AppendLine("  (D06.JDATA_NO = D08.JDATA_NO AND ")
        sSQL.AppendLine("   D06.KAISYA_CD = '" & SqlLiteral(gstrKaiCd) & "') ")
        'D07_JYU_BD
        sSQL.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
        sSQL.AppendLine("  (D07.JDATA_NO = D08.JDATA_NO AND ")
        sSQL.AppendLine("   D07.JMEI_SEQ = D08.JMEI_SEQ AND ")
        ' Only order body lines whose GYO_SYU_FL is 0 are attached to the shipment.
        sSQL.AppendLine("   D07.GYO_SYU_FL = " & 0 & " AND ")
        sSQL.AppendLine("   D07.KAISYA_CD = '" & SqlLiteral(gstrKaiCd) & "') ")
        'D54_KENSYU_BD
        sSQL.AppendLine(" LEFT JOIN D54_KENSYU_BD AS D54 ON ")
        sSQL.AppendLine("   D54.KENSYU_DATA_NO = D13.KENSYU_DATA_NO AND ")
        sSQL.AppendLine("   D54.KENSYU_MEI_SEQ = D13.KENSYU_MEI_SEQ AND ")
        sSQL.AppendLine("   D54.KAISYA_CD = '" & SqlLiteral(gstrKaiCd) & "' ")
        'D53_KENSYU_HD
        sSQL.AppendLine(" LEFT JOIN D53_KENSYU_HD AS D53 ON ")
        sSQL.AppendLine("   D53.KENSYU_DATA_NO = D13.KENSYU_DATA_NO AND ")
        sSQL.AppendLine("   D53.KAISYA_CD = '" & SqlLiteral(gstrKaiCd) & "' ")
        'M52_HIN
        sSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        ' Keyed on the shipment's item code, so when D08 is missing M52 is missing too.
        sSQL.AppendLine("  (D08.HIN_CD = M52.HIN_CD AND ")
        sSQL.AppendLine("   M52.KAISYA_CD = '" & SqlLiteral(gstrKaiCd) & "') ")
        'M32_TOKSK(出荷データの当月窓口（自社）か)
        sSQL.AppendLine(" LEFT JOIN M32_TOKSK AS M32T ON ")
        ' M32T is the shipment's own customer row and is the source of the SIME_TYPE used by the
        ' Kessan filter below.
        sSQL.AppendLine("   M32T.TOKSK_CD = D08.TOKSK_CD AND ")
        sSQL.AppendLine("   M32T.KAISYA_CD = '" & SqlLiteral(gstrKaiCd) & "' ")
        'M32_TOKSK(当月窓口に紐づく先月締の請求先）
        sSQL.AppendLine(" LEFT JOIN M32_TOKSK AS M32S ON ")
        ' Second copy of M32_TOKSK: it holds the customer named by M32T.SEQSK_CD, reached through
        ' the shipment's customer.
        sSQL.AppendLine("   M32S.TOKSK_CD = M32T.SEQSK_CD AND ")
        sSQL.AppendLine("   M32S.KAISYA_CD = '" & SqlLiteral(gstrKaiCd) & "'")

        'WF34_TOKSK
        sSQL.AppendLine(" INNER JOIN WF34_TOKSK AS WF34 ON ")
        sSQL.AppendLine("   WF34.SEQSK_CD = M32S.TOKSK_CD AND ")
        sSQL.AppendLine("   WF34.TANID = '" & SqlLiteral(gstrTanmatu) & "' AND ")
        sSQL.AppendLine("   WF34.KAISYA_CD = '" & SqlLiteral(gstrKaiCd) & "'")


        'M33_GENBA
        sSQL.AppendLine(" LEFT JOIN M33_GENBA AS M33 ON ")
        sSQL.AppendLine("   M33.TOKSK_CD = D08.TOKSK_CD AND ")
        sSQL.AppendLine("   M33.GENBA_CD = D08.GENBA_CD AND ")
        sSQL.AppendLine("   M33.KAISYA_CD = '" & SqlLiteral(gstrKaiCd) & "' ")
        'M62_HIN_SYU
        sSQL.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
        sSQL.AppendLine("  (D08.HIN_SYU_CD = M62.HIN_SYU_CD AND ")
        sSQL.AppendLine("   M62.KAISYA_CD = '" & SqlLiteral(gstrKaiCd) & "') ")
        'M29_TANTO(入力担当名)
        sSQL.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        sSQL.AppendLine("   M29_INP.TAN_CD = D13.INPMAN AND ")
        sSQL.AppendLine("   M29_INP.KAISYA_CD = '" & SqlLiteral(gstrKaiCd) & "' ")

        'Where分
        sSQL.AppendLine("WHERE ")
        ' The end-date window is exclusive at the previous closing date from WF34 and inclusive at
        ' the requested closing date. A row ending exactly on PreSimeYmd is left out, while one
        ' ending on the closing date is read.
        sSQL.AppendLine(" (D13.END_YMD > WF34.PreSimeYmd) AND ")
        ' SIME_YMD goes through Com06.Com06_99toDD before it is embedded, and the result is quoted
        ' as a string literal.
        sSQL.AppendLine(" (D13.END_YMD <= '" & SqlLiteral(Com06.Com06_99toDD(PI_Joken.SIME_YMD)) & "') AND ")
        ' Testing a D54 column in WHERE excludes rows that have no D54 match, since NULL = 0 is
        ' not true.
        sSQL.AppendLine(" (D54.LEASE_END_AKA_FL = 0) AND ")
        '定期終了日(FROM)
        If gunyINP_MIN_YMD <> "" Then
            sSQL.AppendLine(" ('" & SqlLiteral(gunyINP_MIN_YMD) & "' <= D13.END_YMD)  AND ")
        End If
        '定期終了日(TO)
        If gunyINP_MAX_YMD <> "" Then
            sSQL.AppendLine(" (D13.END_YMD <= '" & SqlLiteral(gunyINP_MAX_YMD) & "') AND ")
        End If
        ' For the Kessan processing type, customers whose M32T.SIME_TYPE is 2 are also excluded.
        If PI_Joken.SyoriType = enmSyoriType.Kessan Then
            sSQL.AppendLine(" (M32T.SIME_TYPE <> " & 2 & ") AND ")
        End If
        ' Each condition above ends in AND, and this company filter closes the chain. A new
        ' condition belongs before this line and must end with AND.
        sSQL.AppendLine(" D13.KAISYA_CD = '" & SqlLiteral(gstrKaiCd) & "' ")

        'ORDER BY
        sSQL.AppendLine("ORDER BY ")
        ' Rows of one inspection data number come out together, ordered by end date and then by
        ' the remaining keys, which gives a repeatable order.
        sSQL.AppendLine(" D13.KENSYU_DATA_NO ASC, D13.END_YMD ASC, D13.HENK_YMD ASC, D13.JDATA_NO ASC, D13.JMEI_SEQ ASC, D13.HENK_DATA_NO ASC ")

        Return sSQL.ToString

    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; for example,
    ''' AB'C becomes AB''C, and Nothing becomes an empty string. It does nothing else, so its output
    ''' is only meaningful between quotes.
    ''' </summary>
    Private Function SqlLiteral(ByVal value As String) As String
        If value Is Nothing Then
            Return ""
        End If
        Return value.Replace("'", "''")
    End Function

#End Region

End Module
