' Builds the text of one SQL SELECT that reads return rows from D13_HENKYAK together with their
' shipment, order header and detail, inspection, product, customer, billing-party and work-table
' data. The function runs no query; it only returns the SQL string. It reads module-level state:
' gstrKaiCd, which limits every joined table to one company; gstrTanmatu, which picks this
' terminal's WF34_TOKSK rows; and the optional input-date bounds gunyINP_MIN_YMD and
' gunyINP_MAX_YMD. WF34_TOKSK is inner-joined, so it must already hold rows for the current
' terminal before the returned SQL is run, or the query returns nothing.
Option Explicit On

Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Text
Imports System.Runtime.InteropServices
Imports VBReport8.Viewer

Partial Public Module FK23Uri

#Region "全体で使用する宣言"
#End Region '全体で使用する宣言

#Region "返却データ読込"
    '1.リース終了赤伝の返却データを読み込むＳＱＬを作成
    Private Function MakeSqlRead_HenkData_Aka(ByVal PI_Joken As gtypKeizokuJoken) As String

        Dim SbDefault As New StringBuilder()
        SbDefault.Length = 0
        SbDefault.ToString()
        SbDefault.Length = 0

        ' All D13 columns come through unchanged, and each joined column gets an alias with a
        ' table prefix, so same-named fields such as D08.TANKA and D07.TANKA stay apart. ISNULL
        ' gives text columns '' and numeric columns 0 when a left join finds no row.
        SbDefault.AppendLine("SELECT ")
        SbDefault.AppendLine(" D13.*, ")

        SbDefault.AppendLine(" ISNULL(D08.SYUKKA_SUR, 0) AS D08_SYUKKA_SUR, ")
        SbDefault.AppendLine(" ISNULL(D08.START_YMD, '') AS D08_START_YMD, ")
        SbDefault.AppendLine(" ISNULL(D08.HAIT_YMD, '') AS D08_HAIT_YMD, ")
        SbDefault.AppendLine(" ISNULL(D08.TOKSK_CD, '') AS D08_TOKSK_CD, ")
        SbDefault.AppendLine(" ISNULL(D08.GENBA_CD, '') AS D08_GENBA_CD, ")
        SbDefault.AppendLine(" ISNULL(D08.SOUKO_CD, '') AS D08_SOUKO_CD, ")
        SbDefault.AppendLine(" ISNULL(D08.HIN_CD, '') AS D08_HIN_CD, ")
        SbDefault.AppendLine(" ISNULL(D08.HIN_NM1, '') AS D08_HIN_NM1, ")
        SbDefault.AppendLine(" ISNULL(D08.KIKAKU, '') AS D08_KIKAKU, ")
        SbDefault.AppendLine(" ISNULL(D08.TANKA, 0) AS D08_TANKA, ")
        SbDefault.AppendLine(" ISNULL(D08.GENTANKA, 0) AS D08_GENTANKA, ")
        SbDefault.AppendLine(" ISNULL(D08.HIN_SYU_CD, '') AS D08_HIN_SYU_CD, ")
        SbDefault.AppendLine(" ISNULL(D08.SIRSK_CD, '') AS D08_SIRSK_CD, ")
        SbDefault.AppendLine(" ISNULL(D08.HAIT_KBN, '') AS D08_HAIT_KBN, ")
        SbDefault.AppendLine(" ISNULL(D08.HENK_KBN, '') AS D08_HENK_KBN, ")
        SbDefault.AppendLine(" ISNULL(D08.HOSYO_NISSU, 0) AS D08_HOSYO_NISSU, ")
        ' The numeric default is joined in as text, so this line becomes
        ' "ISNULL(D08.IDLE_VALID_FL, 0)"; the other flag lines built this way work the same.
        SbDefault.AppendLine(" ISNULL(D08.IDLE_VALID_FL, " & 0 & ") AS D08_IDLE_VALID_FL, ")
        SbDefault.AppendLine(" ISNULL(D08.HEN_SUMI_FL, " & 0 & ") AS D08_HEN_SUMI_FL, ")
        SbDefault.AppendLine(" ISNULL(D08.HEN_SUMI_SUR, 0) AS D08_HEN_SUMI_SUR, ")

        SbDefault.AppendLine(" ISNULL(D06.TOKSK_NM1, '') AS D06_TOKSK_NM1, ")
        SbDefault.AppendLine(" ISNULL(D06.TOKSK_NM2, '') AS D06_TOKSK_NM2, ")
        SbDefault.AppendLine(" ISNULL(D06.GENBA_NM1, '') AS D06_GENBA_NM1, ")
        SbDefault.AppendLine(" ISNULL(D06.GENBA_NM2, '') AS D06_GENBA_NM2, ")
        SbDefault.AppendLine(" ISNULL(D06.POST_NO, '') AS D06_POST_NO, ")
        SbDefault.AppendLine(" ISNULL(D06.ADR1, '') AS D06_ADR1, ")
        SbDefault.AppendLine(" ISNULL(D06.ADR2, '') AS D06_ADR2, ")
        SbDefault.AppendLine(" ISNULL(D06.TELNO, '') AS D06_TELNO, ")
        SbDefault.AppendLine(" ISNULL(D06.HAIT_TIME, '') AS D06_HAIT_TIME, ")
        SbDefault.AppendLine(" ISNULL(D06.SIME_YMD_FL," & 0 & ") AS D06_SIME_YMD_FL, ")
        SbDefault.AppendLine(" ISNULL(D06.SIME_YMD_FIRST, '') AS D06_SIME_YMD_FIRST, ")
        SbDefault.AppendLine(" ISNULL(D06.TOKSK_TNO, '') AS D06_TOKSK_TNO, ")
        SbDefault.AppendLine(" ISNULL(D06.GOTANTOU, '') AS D06_GOTANTOU, ")
        ' Unlike the other flag defaults, this one falls back to 1 when no order header matches.
        SbDefault.AppendLine(" ISNULL(D06.GENKAKE_FL, " & 1 & ") AS D06_GENKAKE_FL, ")  '0919
        SbDefault.AppendLine(" ISNULL(D06.TAX_PROC_FL, " & 0 & ") AS D06_TAX_PROC_FL, ")
        SbDefault.AppendLine(" ISNULL(D06.TAN_CD, '') AS D06_TAN_CD, ")
        SbDefault.AppendLine(" ISNULL(D06.BUKA_CD, '') AS D06_BUKA_CD, ")
        SbDefault.AppendLine(" ISNULL(D06.JIGYOU_CD, '') AS D06_JIGYOU_CD, ")
        SbDefault.AppendLine(" ISNULL(D06.KENMEI, '') AS D06_KENMEI, ")
        SbDefault.AppendLine(" ISNULL(D06.TEKI_CD, '') AS D06_TEKI_CD, ")
        SbDefault.AppendLine(" ISNULL(D06.TEKI_NM, '') AS D06_TEKI_NM, ")
        SbDefault.AppendLine(" ISNULL(D06.MEMO, '') AS D06_MEMO, ")
        SbDefault.AppendLine(" ISNULL(D06.CNTER, 0) AS D06_CNTER, ")

        SbDefault.AppendLine(" ISNULL(D07.LINE_NO, 0) AS D07_LINE_NO, ")
        SbDefault.AppendLine(" ISNULL(D07.DENKU_CD, '') AS D07_DENKU_CD, ")
        SbDefault.AppendLine(" ISNULL(D07.SYUKKA_FL, " & 0 & ") AS D07_SYUKKA_FL, ")
        SbDefault.AppendLine(" ISNULL(D07.KAZEI_CD, '') AS D07_KAZEI_CD, ")
        SbDefault.AppendLine(" ISNULL(D07.ZEIRIT, 0) AS D07_ZEIRIT, ")
        SbDefault.AppendLine(" ISNULL(D07.TANI_NM, '') AS D07_TANI_NM, ")
        SbDefault.AppendLine(" ISNULL(D07.HENK_YMD, '') AS D07_HENK_YMD, ")
        SbDefault.AppendLine(" ISNULL(D07.TUKISU, 0) AS D07_TUKISU, ")
        SbDefault.AppendLine(" ISNULL(D07.NISSU, 0) AS D07_NISSU, ")
        SbDefault.AppendLine(" ISNULL(D07.TANKA, 0) AS D07_TANKA, ")
        SbDefault.AppendLine(" ISNULL(D07.GENTANKA, 0) AS D07_GENTANKA, ")
        SbDefault.AppendLine(" ISNULL(D07.HAIT_KBN, '') AS D07_HAIT_KBN, ")
        SbDefault.AppendLine(" ISNULL(D07.SIRSK_CD, '') AS D07_SIRSK_CD, ")
        SbDefault.AppendLine(" ISNULL(D07.BIKOU, '') AS D07_BIKOU, ")
        SbDefault.AppendLine(" ISNULL(D07.CHECK_MK, 0) AS D07_CHECK_MK, ")

        SbDefault.AppendLine(" ISNULL(D54.BIKOU, '') AS D54_BIKOU, ")
        SbDefault.AppendLine(" ISNULL(D53.KENSYU_YMD, '') AS D53_KENSYU_YMD, ")

        SbDefault.AppendLine(" ISNULL(M62.HIN_SYU_RM, '') AS M62_HIN_SYU_RM, ")
        SbDefault.AppendLine(" ISNULL(M62.HIN_SYU_BNR, " & 0 & ") AS M62_HIN_SYU_BNR, ")
        ' These M52 price columns have no ISNULL, so they come back NULL when no product row
        ' matches.
        SbDefault.AppendLine(" M52.HGEN_TNK_NUKI AS M52_HGEN_TNK_NUKI, ")
        SbDefault.AppendLine(" M52.HGEN_TNK_NUKI_HI AS M52_HGEN_TNK_NUKI_HI, ")
        SbDefault.AppendLine(" M52.HGEN_TNK_NUKI_TUKI AS M52_HGEN_TNK_NUKI_TUKI, ")
        SbDefault.AppendLine(" M52.HURI_TNK_NUKI_KIHON AS M52_HURI_TNK_NUKI_KIHON, ")    '1109 追加
        SbDefault.AppendLine(" ISNULL(M52.JISYA_TASYA_FL, " & 0 & ") AS M52_JISYA_TASYA_FL, ")

        SbDefault.AppendLine(" ISNULL(M29_INP.TAN_RM, '') AS INPMAN_RM, ")

        ' M32S is the customer row reached through M32T.SEQSK_CD, and its TOKSK_CD is returned
        ' under the alias M32S_SEQSK_CD.
        SbDefault.AppendLine(" M32S.TOKSK_CD AS M32S_SEQSK_CD, ")
        SbDefault.AppendLine(" M32S.SIME_TYPE AS M32S_SIME_TYPE, ")
        SbDefault.AppendLine(" M32S.SIME_YMD1 AS M32S_SIME_YMD1, ")
        SbDefault.AppendLine(" M32S.CHUKET_MD AS M32S_CHUKET_MD, ")
        SbDefault.AppendLine(" M32S.HONKET_MD AS M32S_HONKET_MD, ")
        SbDefault.AppendLine(" M32S.KAISYU_CD_TUDO AS M32S_KAISYU_CD_TUDO, ")
        SbDefault.AppendLine(" M32S.KAISYU_CD1 AS M32S_KAISYU_CD1, ")
        SbDefault.AppendLine(" M32S.CHUKET_KAISYU_CD AS M32S_CHUKET_KAISYU_CD, ")
        SbDefault.AppendLine(" M32S.HONKET_KAISYU_CD AS M32S_HONKET_KAISYU_CD, ")
        SbDefault.AppendLine(" M32S.SEIQ_KAKUTEI_YMD AS M32S_SEIQ_KAKUTEI_YMD, ")    '0227 

        SbDefault.AppendLine(" M32S.KAKUTEI_TIME AS M32S_KAKUTEI_TIME, ")   '0401
        SbDefault.AppendLine(" M32T.HOSYO_SEIQ_FL AS M32T_HOSYO_SEIQ_FL, ")
        SbDefault.AppendLine(" M32T.KNG_HSU_FL AS M32T_KNG_HSU_FL, ")
        SbDefault.AppendLine(" M32T.TAX_HSU_FL AS M32T_TAX_HSU_FL, ")   '0930
        SbDefault.AppendLine(" M32T.EIG_TNT_CD AS M32T_EIG_TNT_CD, ")
        ' The WF34 columns are the only ones taken from an inner join, so they are never NULL in a
        ' returned row.
        SbDefault.AppendLine(" WF34.PreSimeYmd AS WF34_PreSimeYmd, ")
        SbDefault.AppendLine(" WF34.PreSimeYmd_with_ChuHonKet AS WF34_PreSimeYmd_with_ChuHonKet ")
        ' Each company or terminal literal below doubles its single quotes before it is put
        ' between quotes. For example, a value ab'c is written as 'ab''c'.
        SbDefault.AppendLine("FROM ")
        SbDefault.AppendLine(" D13_HENKYAK AS D13 ")
        ' D06 and D07 are joined through D08.JDATA_NO, so when no shipment row matches, the order
        ' header and detail columns also fall back to their defaults.
        SbDefault.AppendLine(" LEFT JOIN D08_SYUKKA AS D08 ON ")
        SbDefault.AppendLine("   D08.SYUKKA_DATA_NO = D13.SYUKKA_DATA_NO AND ")
        SbDefault.AppendLine("   D08.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
        SbDefault.AppendLine(" LEFT JOIN D06_JYU_HD AS D06 ON ")
        SbDefault.AppendLine("  (D06.JDATA_NO = D08.JDATA_NO AND ")
        SbDefault.AppendLine("   D06.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "') ")
        ' Only detail rows with GYO_SYU_FL 0 that match the shipment's JMEI_SEQ are joined.
        SbDefault.AppendLine(" LEFT JOIN D07_JYU_BD AS D07 ON ")
        SbDefault.AppendLine("  (D07.JDATA_NO = D08.JDATA_NO AND ")
        SbDefault.AppendLine("   D07.JMEI_SEQ = D08.JMEI_SEQ AND ")
        SbDefault.AppendLine("   D07.GYO_SYU_FL = " & 0 & " AND ")
        SbDefault.AppendLine("   D07.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "') ")
        SbDefault.AppendLine(" LEFT JOIN D54_KENSYU_BD AS D54 ON ")
        SbDefault.AppendLine("   D54.KENSYU_DATA_NO = D13.KENSYU_DATA_NO AND ")
        SbDefault.AppendLine("   D54.KENSYU_MEI_SEQ = D13.KENSYU_MEI_SEQ AND ")
        SbDefault.AppendLine("   D54.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
        SbDefault.AppendLine(" LEFT JOIN D53_KENSYU_HD AS D53 ON ")
        SbDefault.AppendLine("   D53.KENSYU_DATA_NO = D13.KENSYU_DATA_NO AND ")
        SbDefault.AppendLine("   D53.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
        SbDefault.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        SbDefault.AppendLine("  (D08.HIN_CD = M52.HIN_CD AND ")
        SbDefault.AppendLine("   M52.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "') ")
        SbDefault.AppendLine(" LEFT JOIN M32_TOKSK AS M32T ON ")
        SbDefault.AppendLine("   M32T.TOKSK_CD = D08.TOKSK_CD AND ")
        SbDefault.AppendLine("   M32T.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
        ' The second M32_TOKSK join follows the customer's SEQSK_CD to another customer row, whose
        ' closing and confirmation fields feed the filters below.
        SbDefault.AppendLine(" LEFT JOIN M32_TOKSK AS M32S ON ")
        SbDefault.AppendLine("   M32S.TOKSK_CD = M32T.SEQSK_CD AND ")
        SbDefault.AppendLine("   M32S.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'")

        ' The inner join compares against M32S.TOKSK_CD. A row whose customer chain has no M32S
        ' match, or has no WF34 row for this terminal and company, is dropped.
        SbDefault.AppendLine(" INNER JOIN WF34_TOKSK AS WF34 ON ")
        SbDefault.AppendLine("   WF34.SEQSK_CD = M32S.TOKSK_CD AND ")
        SbDefault.AppendLine("   WF34.TANID = '" & Replace(gstrTanmatu, "'", "''") & "' AND ")
        SbDefault.AppendLine("   WF34.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "'")

        SbDefault.AppendLine(" LEFT JOIN M33_GENBA AS M33 ON ")
        SbDefault.AppendLine("   M33.TOKSK_CD = D08.TOKSK_CD AND ")
        SbDefault.AppendLine("   M33.GENBA_CD = D08.GENBA_CD AND ")
        SbDefault.AppendLine("   M33.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        SbDefault.AppendLine(" LEFT JOIN M62_HIN_SYU AS M62 ON ")
        SbDefault.AppendLine("  (D08.HIN_SYU_CD = M62.HIN_SYU_CD AND ")
        SbDefault.AppendLine("   M62.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "') ")
        ' This join looks up the name of the person in D13.INPMAN.
        SbDefault.AppendLine(" LEFT JOIN M29_TANTO AS M29_INP ON ")
        SbDefault.AppendLine("   M29_INP.TAN_CD = D13.INPMAN AND ")
        SbDefault.AppendLine("   M29_INP.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
        ' The WHERE conditions on M62, D53, M32S and D54 columns also drop rows where those left
        ' joins found nothing, because a comparison with NULL is not true.
        SbDefault.AppendLine("WHERE ")
        SbDefault.AppendLine(" M62.HIN_SYU_BNR IN (" & 111 & "," & 141 & ") AND ")
        ' The D53 return date must fall after the terminal's PreSimeYmd and on or before the
        ' converted closing date, so the window is open at the start and closed at the end. These
        ' are string comparisons, so they order correctly only when both sides use the same
        ' fixed-width format. A missing D53 gives '', which is never greater than a non-empty
        ' PreSimeYmd.
        SbDefault.AppendLine(" (ISNULL(D53.HENK_YMD, '') > WF34.PreSimeYmd) AND ")
        SbDefault.AppendLine(" (ISNULL(D53.HENK_YMD, '') <= '" & Replace(Com06_99toDD(PI_Joken.SIME_YMD), "'", "''") & "') AND ")
        ' The D13 END_YMD must not be later than the confirmed billing date on the M32S row.
        SbDefault.AppendLine(" (D13.END_YMD <= M32S.SEIQ_KAKUTEI_YMD) AND ")
        SbDefault.AppendLine(" (D54.LEASE_END_AKA_FL = 1) AND ")

        '入力範囲指定がある場合
        If gunyINP_MIN_YMD <> "" Then
            ' Both optional bounds are inclusive, and an empty module value adds no condition.
            ' Every optional clause ends in AND, so any new clause must be added before the
            ' company clause that closes the chain.
            SbDefault.AppendLine(" ('" & Replace(gunyINP_MIN_YMD, "'", "''") & "' <= ISNULL(D53.HENK_YMD, ''))  AND ")
        End If
        If gunyINP_MAX_YMD <> "" Then
            SbDefault.AppendLine(" (ISNULL(D53.HENK_YMD, '') <= '" & Replace(gunyINP_MAX_YMD, "'", "''") & "') AND ")
        End If

        '決算登録実行の場合
        If PI_Joken.SyoriType = enmSyoriType.Kessan Then
            ' In the Kessan processing type, customers whose own M32T SIME_TYPE is 2 are left out.
            ' Rows with a NULL SIME_TYPE are also excluded, since <> with NULL is not true.
            SbDefault.AppendLine(" (M32T.SIME_TYPE <> " & 2 & ") AND ")
        End If

        ' This clause has no trailing AND and ends the WHERE chain that the clauses above build.
        SbDefault.AppendLine(" D13.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        ' The sort groups rows by inspection data number, then by end date, return date, order
        ' number and line, and finally by return data number. Code that reads the rows in sequence
        ' can rely on that grouping.
        SbDefault.AppendLine("ORDER BY ")
        SbDefault.AppendLine(" D13.KENSYU_DATA_NO ASC, D13.END_YMD ASC, D13.HENK_YMD ASC, D13.JDATA_NO ASC, D13.JMEI_SEQ ASC, D13.HENK_DATA_NO ASC ")

        ' The caller receives the full statement text and runs it itself.
        Return SbDefault.ToString

    End Function

#End Region

End Module
