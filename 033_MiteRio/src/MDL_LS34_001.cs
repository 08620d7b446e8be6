// Part 033 (LS34 未払金元帳): the program's condition module, written from its callers in
// FRM_LS34_001 (ReadIni/WriteIni store these settings per form in the program's ini file), and the read
// of the payables its ledger rows show: the 未払 side of LS31 仕入先元帳 (043 MDL_LS31_001), by payee.
using System.Data;
using System.Data.SqlClient;
using System.Text;

namespace MiteRio
{
    /// <summary>
    /// Every SQL builder here reads MDL_LS34_Main.m_Joken, so the caller must set the conditions
    /// before GetData_S or GetZandaka_S.
    /// </summary>
    internal static class MDL_LS34_001
    {
        // 伝票計 (ini key DenKei; a missing key means Both)
        internal enum DenpyoKei
        {
            /// <summary>
            /// In ShowData, Meisai suppresses the voucher total rows, Denpyo suppresses the detail
            /// rows, and Both draws both.
            /// </summary>
            Meisai,     // 明細ごとに残高
            Denpyo,     // 伝票計のみ
            Both        // 両方
        }

        // 残高自社出力区分 (ini key Jisya)
        internal enum JisyaSyuturyoku
        {
            /// <summary>
            /// In Jouken, Ari adds no filter, Nasi excludes SIRSK_SYUBETU '1', and Nomi keeps only
            /// SIRSK_SYUBETU '1'.
            /// </summary>
            Ari,
            Nasi,
            Nomi
        }

        // 備考欄に上げる項目 (ini key Bikou)
        internal enum Bikou_Up_Hyo
        {
            Cyokusosaki     // 直送先
        }

        // 帳票出力条件
        internal struct Joken
        {
            /// <summary>
            /// Both period bounds are compared as strings in the SQL BETWEEN, so they must be in
            /// the same yyyyMMdd form as DEN_YMD.
            /// </summary>
            public string KikanFr;                      // 期間From (yyyyMMdd)
            public string KikanTo;                      // 期間To
            /// <summary>
            /// An empty or null bound adds no payee condition in Jouken.
            /// </summary>
            public string SihskCdFr;                    // 支払先From
            public string SihskCdTo;                    // 支払先To
            public FKDef.genmZeiSansyutu ZeiSyutuHou;   // 税出力方法
            public bool Jogai_Hassei0;                  // 発生合計が０のもの
            public bool Jogai_StartZan0;                // 開始残高が０のもの
            public bool Jogai_EndZan0;                  // 最終残高が０のもの
            public bool Jogai_All0;                     // 全部が０のもの
            public DenpyoKei DenKei;                    // 伝票計
            public JisyaSyuturyoku Jisya;               // 自社出力区分
            public Bikou_Up_Hyo Bikou_Up;               // 備考
            /// <summary>
            /// When set, ShowData leaves the payee's carried balance at 0.
            /// </summary>
            public bool chkSirsk_Out;                   // 仕入先出力 (残高を出さない)
        }

        /// <summary>
        /// 期間内の未払の明細を支払先・日付順に読む（LS31 の GetData_S の未払側）。仕入は未払の伝区（仕入経費(未払) 114、
        /// 課仕(月末未払) 997：LS31 が外す行）、支払は明細の未払金額（MIHA_KIN、LS31 は KIN - MIHA_KIN）。
        /// 列は FRM_LS34_001 の行の組み立て（AddRowMeisai）が読む名前。LAST_LINE は伝票の未払の最終行で "1"。
        /// </summary>
        internal static int GetData_S(ref DataSet PO_ds, ref string PO_ErrMsg)
        {
            var sql = new StringBuilder();
            // The purchase part (SORT_KEY 1, type '1') and the payment part (SORT_KEY 2, type '3')
            // are joined by UNION, which drops rows that are identical in every column.
            sql.AppendLine("SELECT A.* FROM (");
            sql.AppendLine("(SELECT 1 AS SORT_KEY, '1' AS DATA_TYPE, SH.SIRSK_CD, SH.SIHSK_CD, SH.TAX_PROC_FL, SH.DATA_NO, SH.DEN_NO, SH.DEN_YMD,");
            sql.AppendLine(" SB.LINE_NO, SB.DENKU_CD, SB.HIN_CD, SB.KIKAKU, SB.HIN_NM1, SB.SUR, SB.SUR_TANI_NM AS TANI_NM, SB.TANKA,");
            sql.AppendLine(" SB.KIN AS SIR_KIN, SB.ZEIOFF AS SIR_ZEIOFF, SB.ZEI AS SIR_ZEI, SB.MIHA_IKKATUZEI AS SIR_IKKATUZEI, SB.ZEIRIT AS SIR_ZEIRIT,");
            sql.AppendLine(" IsNull(KZ.KAZEI_RM, '') AS SIR_KAZEI_RM, IsNull(KESI.MIN_KESI_YMD, '') AS MIN_KESI_YMD, IsNull(KESI.MAX_KESI_YMD, '') AS MAX_KESI_YMD,");
            // 未払分の消込額＝消込額のうち買掛分でないもの
            sql.AppendLine(" IsNull(KESI.MIHA_KESI_KIN, 0) AS KESI_KIN, CASE SH.TAX_PROC_FL WHEN 2 THEN SB.KIN ELSE (SB.KIN + SB.MIHA_IKKATUZEI) END AS KESI_TAISYO,");
            sql.AppendLine(" 0 AS SHA_KIN, SB.BIKOU, SB.CHECK_MK, DN.DENKU_RM, DN.GENKAKE_FL, DN.KAIK_FUGO, ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM,");
            // LAST_LINE is '1' on the highest LINE_NO among the voucher's 114/997 lines.
            sql.AppendLine(" CASE WHEN SB.LINE_NO = (SELECT MAX(L.LINE_NO) FROM D32_SIR_BD AS L WHERE L.KAISYA_CD = SB.KAISYA_CD AND L.DATA_NO = SB.DATA_NO AND L.DENKU_CD IN ('114', '997')) THEN '1' ELSE '0' END AS LAST_LINE");
            sql.AppendLine(" FROM D31_SIR_HD AS SH");
            sql.AppendLine(" INNER JOIN D32_SIR_BD AS SB ON SB.DENKU_CD IN ('114', '997') AND SB.DATA_NO = SH.DATA_NO AND SB.KAISYA_CD = SH.KAISYA_CD");
            // Grouping by DATA_NO and MEI_SEQ gives each purchase line its own earliest and latest
            // payment date and its cleared amount.
            sql.AppendLine(" LEFT JOIN (SELECT KESI.DATA_NO, KESI.MEI_SEQ, MIN(SIH.DEN_YMD) AS MIN_KESI_YMD, MAX(SIH.DEN_YMD) AS MAX_KESI_YMD,");
            sql.AppendLine("  SUM(KESI.KESI_KIN - KESI.KAIK_KESI_KIN) AS MIHA_KESI_KIN FROM D36_SIR_KESI AS KESI");
            sql.AppendLine("  INNER JOIN D81_SHA_HD AS SIH ON SIH.DATA_NO = KESI.SHA_DATA_NO AND SIH.KAISYA_CD = KESI.KAISYA_CD");
            sql.AppendLine("  WHERE KESI.KAISYA_CD = @KAISYA_CD GROUP BY KESI.DATA_NO, KESI.MEI_SEQ) AS KESI ON KESI.DATA_NO = SB.DATA_NO AND KESI.MEI_SEQ = SB.MEI_SEQ");
            sql.AppendLine(" INNER JOIN M42_SIRSK AS SK ON SK.SIRSK_CD = SH.SIRSK_CD AND SK.KAISYA_CD = SH.KAISYA_CD");
            sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD");
            sql.AppendLine(" LEFT OUTER JOIN M62_HIN_SYU AS HNS ON HNS.HIN_SYU_CD = SB.HIN_SYU_CD AND HNS.KAISYA_CD = SB.KAISYA_CD");
            sql.AppendLine(" LEFT JOIN M01_KAZEI_HD AS KZ ON KZ.KAZEI = SB.KAZEI_CD");
            // Only purchase headers with KEIJO_FL 1 are read. The payee condition uses the
            // header's SIHSK_CD.
            sql.AppendLine(" WHERE SH.KEIJO_FL = 1 AND " + Jouken("SH", "SK") + ")");
            sql.AppendLine(" UNION ");
            // Payment rows fill every purchase-only column with 0 or '' and put TEG_NO and TEG_YMD
            // into HIN_CD and KIKAKU. UNION needs the same column count and compatible types in
            // both parts.
            sql.AppendLine("(SELECT 2 AS SORT_KEY, '3' AS DATA_TYPE, SH.SIRSK_CD, SH.SIHSK_CD, 9 AS TAX_PROC_FL, SH.DATA_NO, SH.DEN_NO, SH.DEN_YMD,");
            sql.AppendLine(" SB.LINE_NO, SB.DENKU_CD, SB.TEG_NO AS HIN_CD, SB.TEG_YMD AS KIKAKU,");
            // For 318 the column holds the customer short name. Otherwise it holds the account
            // name plus its type: 1 gives 普通, 2 gives 当座, and any other value (null becomes 255)
            // gives blank.
            sql.AppendLine(" (CASE SB.DENKU_CD WHEN '318' THEN IsNull(TK.TOKSK_RM, '')");
            sql.AppendLine("  ELSE (IsNull(KZ.KOZA_NM, '') + ' ' + (CASE IsNull(KZ.KOZA_SYU, 255) WHEN 1 THEN '普通' WHEN 2 THEN '当座' ELSE '' END)) END) AS HIN_NM1,");
            sql.AppendLine(" 0 AS SUR, '' AS TANI_NM, 0 AS TANKA, 0 AS SIR_KIN, 0 AS SIR_ZEIOFF, 0 AS SIR_ZEI, 0 AS SIR_IKKATUZEI, 0 AS SIR_ZEIRIT,");
            sql.AppendLine(" '' AS SIR_KAZEI_RM, '' AS MIN_KESI_YMD, '' AS MAX_KESI_YMD, 0 AS KESI_KIN, 0 AS KESI_TAISYO,");
            sql.AppendLine(" SB.MIHA_KIN AS SHA_KIN, SB.BIKOU, SB.CHECK_MK, DN.DENKU_RM, DN.GENKAKE_FL, DN.KAIK_FUGO, '' AS HIN_SYU_RM,");
            sql.AppendLine(" CASE WHEN SB.LINE_NO = (SELECT MAX(L.LINE_NO) FROM D82_SHA_BD AS L WHERE L.KAISYA_CD = SB.KAISYA_CD AND L.DATA_NO = SB.DATA_NO AND L.MIHA_KIN <> 0 AND L.DENKU_CD <> '311') THEN '1' ELSE '0' END AS LAST_LINE");
            sql.AppendLine(" FROM D81_SHA_HD AS SH");
            sql.AppendLine(" INNER JOIN D82_SHA_BD AS SB ON SB.MIHA_KIN <> 0 AND SB.DATA_NO = SH.DATA_NO AND SB.KAISYA_CD = SH.KAISYA_CD");
            sql.AppendLine(" INNER JOIN M42_SIRSK AS SK ON SK.SIRSK_CD = SH.SIRSK_CD AND SK.KAISYA_CD = SH.KAISYA_CD");
            sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON DN.DENKU_CD = SB.DENKU_CD AND DN.KAISYA_CD = SB.KAISYA_CD");
            sql.AppendLine(" LEFT JOIN M24_KOZA AS KZ ON KZ.KOZA_CD = SB.KOZA_CD AND KZ.KAISYA_CD = SB.KAISYA_CD");
            sql.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = SB.TOKSK_CD AND TK.KAISYA_CD = SB.KAISYA_CD");
            // 手数料（311）の行は LS31 と同じく出さない
            sql.AppendLine(" WHERE SB.DENKU_CD <> '311' AND " + Jouken("SH", "SK") + ")");
            sql.AppendLine(") AS A");
            // Within a payee, lines are ordered by date, and on the same date purchases come
            // before payments. A voucher's lines are adjacent, which ShowData's break test needs.
            sql.AppendLine("ORDER BY A.SIHSK_CD, A.DEN_YMD, A.SORT_KEY, A.DEN_NO, A.DATA_NO, A.LINE_NO");
            if (FK01.gcnnMain.ExecuteAdapter(sql.ToString(), ref PO_ds, "", Params()) < 0)
            {
                PO_ErrMsg = "仕入データ、支払データの読み込みに失敗しました";
                return -255;
            }
            return 0;
        }

        /// <summary>
        /// 支払先ごとの未払の繰越残高（期間Fromの前日まで）と最終残高（期間Toまで）：支払先残高の未払残（ST_MIZN_KIN）に、
        /// 残高日（ST_KAZN_YMD）より後の仕入先仕入支払累計（R21_SIRSHA）の未払分を足す（LS31 の GetZandaka_S の未払側、
        /// FK20.GetMiharaiZanGak と同じ行）。税は明細の組み立てと同じく、通常割なら一括税、それ以外は明細の税。
        /// </summary>
        internal static int GetZandaka_S(ref DataSet PO_ds, ref string PO_ErrMsg)
        {
            var sql = new StringBuilder();
            // T_SIHSK_CD is the supplier master's own payee code, which ShowData compares with
            // ZN.SIHSK_CD.
            sql.AppendLine("SELECT SK.SIRSK_CD, ZN.SIHSK_CD, SK.SIHSK_CD AS T_SIHSK_CD, SK.SIRSK_NM1, SK.SIRSK_NM2, SK.SIRSK_RM, SK.TAX_PROC_FL, ZN.ST_MIZN_KIN,");
            // START_ZAN is the base balance plus the postings before KIKAN_FR, and END_ZAN is the
            // base plus the postings up to KIKAN_TO. Example: base 50000, 20000 before and 35000
            // through the end give 70000 and 85000. IsNull turns a payee with no postings into 0.
            sql.AppendLine(" (ZN.ST_MIZN_KIN + IsNull(B.KIN, 0)) AS START_ZAN, (ZN.ST_MIZN_KIN + IsNull(C.KIN, 0)) AS END_ZAN");
            sql.AppendLine("FROM M64_SIHSK_ZAN AS ZN");
            // A balance row appears only when its payee code also exists as a supplier code.
            sql.AppendLine(" INNER JOIN M42_SIRSK AS SK ON SK.SIRSK_CD = ZN.SIHSK_CD AND SK.KAISYA_CD = ZN.KAISYA_CD");
            sql.AppendLine(" LEFT JOIN (" + SubMakeSql_Rui("<", "@KIKAN_FR") + ") AS B ON B.SIHSK_CD = ZN.SIHSK_CD");
            sql.AppendLine(" LEFT JOIN (" + SubMakeSql_Rui("<=", "@KIKAN_TO") + ") AS C ON C.SIHSK_CD = ZN.SIHSK_CD");
            // There is no period filter here. The payee range and the 自社 setting apply to
            // ZN.SIHSK_CD.
            sql.AppendLine("WHERE " + Jouken("ZN", "SK", false));
            sql.AppendLine("ORDER BY ZN.SIHSK_CD");
            if (FK01.gcnnMain.ExecuteAdapter(sql.ToString(), ref PO_ds, "", Params()) < 0)
            {
                PO_ErrMsg = "残高金額の取得に失敗しました";
                return -255;
            }
            return 0;
        }

        /// <summary>支払先ごとの未払の累計（PI_Op PI_Ymd までの、残高日より後の計上分）</summary>
        private static string SubMakeSql_Rui(string PI_Op, string PI_Ymd)
        {
            // The tax column follows the same 通常割 rule as CalcAddDenKei.
            string zei = MDL_LS34_Main.m_Joken.ZeiSyutuHou == FKDef.genmZeiSansyutu.TujyoWari ? "TUR.MIHA_IKKATUZEI" : "TUR.MIHA_ZEI";
            // Counts R21_SIRSHA rows that have DEN_BNR_CD 1 or 3, or 伝区 997 or 965, are dated
            // after the balance date (ST_KAZN_YMD), have KEIJO_FL 1, and have a 掛 伝区 with a
            // nonzero sign. It sums MIHA_ZEIOFF plus the chosen tax as stored.
            return " SELECT TUR.SIHSK_CD, SUM(TUR.MIHA_ZEIOFF + " + zei + ") AS KIN FROM M64_SIHSK_ZAN AS ZAN" +
                   " INNER JOIN R21_SIRSHA AS TUR ON (TUR.DEN_BNR_CD IN ('1', '3') OR TUR.DENKU_CD IN ('997', '965')) AND" +
                   " TUR.DEN_YMD > ZAN.ST_KAZN_YMD AND TUR.DEN_YMD " + PI_Op + " " + PI_Ymd + " AND TUR.SIHSK_CD = ZAN.SIHSK_CD AND" +
                   " TUR.KEIJO_FL = 1 AND TUR.KAISYA_CD = ZAN.KAISYA_CD" +
                   " INNER JOIN C06_DENKU AS DN ON DN.KAIK_FUGO <> 0 AND DN.GENKAKE_FL = 1 AND DN.DENKU_CD = TUR.DENKU_CD AND DN.KAISYA_CD = TUR.KAISYA_CD" +
                   " WHERE ZAN.KAISYA_CD = @KAISYA_CD GROUP BY TUR.SIHSK_CD";
        }

        /// <summary>期間・支払先・自社出力の条件（PI_Hd：伝票ヘッダ、支払先は伝票の支払先。PI_Kikan False は期間なし）</summary>
        private static string Jouken(string PI_Hd, string PI_Sk, bool PI_Kikan = true)
        {
            var sb = new StringBuilder();
            // Each optional part ends in AND, and the always-present KAISYA_CD condition closes
            // the string. When PI_Kikan is false, the date range is omitted.
            if (PI_Kikan) sb.Append(" " + PI_Hd + ".DEN_YMD BETWEEN @KIKAN_FR AND @KIKAN_TO AND");
            // Null is treated the same as empty, which adds no bound.
            if ((MDL_LS34_Main.m_Joken.SihskCdFr ?? "") != "") sb.Append(" " + PI_Hd + ".SIHSK_CD >= @SIHSK_FR AND");
            if ((MDL_LS34_Main.m_Joken.SihskCdTo ?? "") != "") sb.Append(" " + PI_Hd + ".SIHSK_CD <= @SIHSK_TO AND");
            if (MDL_LS34_Main.m_Joken.Jisya == JisyaSyuturyoku.Nasi) sb.Append(" " + PI_Sk + ".SIRSK_SYUBETU <> '1' AND");
            else if (MDL_LS34_Main.m_Joken.Jisya == JisyaSyuturyoku.Nomi) sb.Append(" " + PI_Sk + ".SIRSK_SYUBETU = '1' AND");
            sb.Append(" " + PI_Hd + ".KAISYA_CD = @KAISYA_CD");
            return sb.ToString();
        }

        private static SqlParameter[] Params()
        {
            var j = MDL_LS34_Main.m_Joken;
            // All five parameters are always sent, with null conditions sent as "", even when the
            // SQL uses only some of them.
            return new[] { new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), new SqlParameter("@KIKAN_FR", j.KikanFr ?? ""), new SqlParameter("@KIKAN_TO", j.KikanTo ?? ""),
                           new SqlParameter("@SIHSK_FR", j.SihskCdFr ?? ""), new SqlParameter("@SIHSK_TO", j.SihskCdTo ?? "") };
        }
    }
}
