// Part 088 (LU19 担当者別回収予定実績): the rest of MDL_LU19_001 that GetDataJI calls and the first
// commit lacks: the output conditions (Joken, TyohyoSyu), the module fields it sets, and the SQL
// builders for the billing customers, the collection schedule, the earlier payments, the payments
// of the period and the customers without payment in the period.
using System;
using System.Text;

namespace MiteRio
{
	internal sealed partial class MDL_LU19_001
	{
		/// <summary>帳票の種類。Jisseki は担当者・事業所ごとに表を分ける（GetDataJI）。</summary>
		public enum TyohyoSyu
		{
			Yotei,      // 回収予定実績一覧（一つの表）
			Jisseki     // 担当者別
		}

		/// <summary>帳票出力条件</summary>
		public struct Joken
		{
			public TyohyoSyu Tyohyo;    // 帳票の種類
			public string KikanFr;      // 回収期間（自） yyyyMMdd
			public string KikanTo;      // 回収期間（至） yyyyMMdd
			public string ZenYoteiMatu; // 前回予定末（回収期間（自）の前日）：この日以前の最終締日の回収予定を対象とする
			public string TanCdFr;      // 営業担当者コード（自）
			public string TanCdTo;      // 営業担当者コード（至）
			public string JigyouCd;     // 事業所コード

			/// <summary>初期値。空の条件は絞り込まない。</summary>
			public void Initialize()
			{
				// Jisseki is the default report type, and the empty strings mean SubMakeJokenSql
				// adds no staff or office filter.
				Tyohyo = TyohyoSyu.Jisseki;
				KikanFr = "";
				KikanTo = "";
				ZenYoteiMatu = "";
				TanCdFr = "";
				TanCdTo = "";
				JigyouCd = "";
			}
		}

		// 回収マスタ
		private static CLS_M23_Kaisyu m_clsKaisyu;

		// 直近に発行したSQL（得意先締日・トラン締日・入金締日・入金締日後）
		private static string TK_Sql;
		private static string SIME_YMD_Sql;
		private static string NYUSIME_Sql;
		private static string NYUSIMEGO_Sql;

		// 入金の伝区（現金・小切手・振込・手形、LU08と同じ）。他の伝区はその他。
		private const string C_DENKU_FURI = "610";
		/// <summary>
		/// Payment rows whose trimmed DENKU_CD matches none of these four codes are summed into
		/// SONOTA.
		/// </summary>
		private const string C_DENKU_GENKIN = "612";
		private const string C_DENKU_KOGITTE = "613";
		private const string C_DENKU_TEGATA = "614";

		/// <summary>得意先マスタの出力条件（担当者・事業所）</summary>
		private static string SubMakeJokenSql(string PI_Alias)
		{
			// Each condition that is set adds one clause starting with " AND ", so callers can
			// append the result right after their own WHERE clause. A condition left empty adds
			// nothing, so with no conditions the result is an empty string.
			var sb = new StringBuilder();
			var j = MDL_LU19_Main.m_Joken;
			// The staff code range is compared as strings and is inclusive at both ends. Either
			// end can be set on its own.
			if (!string.IsNullOrEmpty(j.TanCdFr)) sb.Append(" AND " + PI_Alias + ".EIG_TNT_CD >= '" + QuoteEscape(j.TanCdFr) + "' ");
			if (!string.IsNullOrEmpty(j.TanCdTo)) sb.Append(" AND " + PI_Alias + ".EIG_TNT_CD <= '" + QuoteEscape(j.TanCdTo) + "' ");
			if (!string.IsNullOrEmpty(j.JigyouCd)) sb.Append(" AND " + PI_Alias + ".JIGYOU_CD = '" + QuoteEscape(j.JigyouCd) + "' ");
			return sb.ToString();
		}

		/// <summary>対象の請求先（得意先マスタで請求先が自分の得意先）と事業所・担当者名</summary>
		private static string SubMakeSqlJ0(ref string PO_ErrMsg)
		{
			var sb = new StringBuilder();
			try
			{
				// TOKSK_CD is returned as SEQSK_CD so these rows carry the same key name as the
				// schedule and payment queries. Those queries group by the billing customer code.
				sb.Append("SELECT TK.TOKSK_CD AS SEQSK_CD, TK.TOKSK_RM, TK.JIGYOU_CD, ISNULL(JG.JIGYOU_RM,'') AS JIGYOU_RM, ");
				sb.Append(" TK.EIG_TNT_CD, ISNULL(TN.TAN_RM,'') AS TAN_RM, TK.SIME_YMD1, TK.KAISYU_CD1, TK.TEGATA_SITE ");
				sb.Append(" FROM M32_TOKSK AS TK ");
				sb.Append(" LEFT JOIN M20_JIGYOUSYO AS JG ON JG.KAISYA_CD = TK.KAISYA_CD AND JG.JIGYOU_CD = TK.JIGYOU_CD ");
				sb.Append(" LEFT JOIN M29_TANTO AS TN ON TN.KAISYA_CD = TK.KAISYA_CD AND TN.TAN_CD = TK.EIG_TNT_CD ");
				sb.Append(" WHERE TK.KAISYA_CD = '" + QuoteEscape(FK01.gstrKaiCd) + "' ");
				// A customer whose billing customer is itself is a billing customer, so only
				// billing customers are listed.
				sb.Append(" AND TK.TOKSK_CD = TK.SEQSK_CD ");
				sb.Append(SubMakeJokenSql("TK"));
				// Rows are sorted by office, then staff, then billing customer. SubMakeSqlNYU and
				// SubMakeSqlNYUNASHI use the same order.
				sb.Append(" ORDER BY TK.JIGYOU_CD, TK.EIG_TNT_CD, TK.TOKSK_CD ");
			}
			catch (Exception ex)
			{
				// On an exception the text built so far is still returned, so callers must check
				// PO_ErrMsg rather than the SQL.
				PO_ErrMsg = ex.Message;
			}
			return sb.ToString();
		}

		/// <summary>
		/// 回収予定：請求先ごとの前回予定末以前の最終締日の予定のうち、回収日が回収期間（至）より後の額（KAISYU_GAI）
		/// </summary>
		private static string SubMakeSqlJI(ref string PO_ErrMsg)
		{
			var sb = new StringBuilder();
			try
			{
				string kai = QuoteEscape(FK01.gstrKaiCd);
				sb.Append("SELECT YOT.SEQSK_CD, YOT.SIME_YMD, ");
				sb.Append(" SUM(YOT.KAISYU_KIN) AS KAISYU_KIN, ");
				// The yyyyMMdd strings compare in date order. KAISYU_GAI sums only the schedule
				// lines due after KikanTo. For example, one line of 100 due inside the period and
				// one of 50 due after it give KAISYU_KIN 150 and KAISYU_GAI 50.
				sb.Append(" SUM(CASE WHEN YOT.KAISYU_YMD > '" + QuoteEscape(MDL_LU19_Main.m_Joken.KikanTo) + "' THEN YOT.KAISYU_KIN ELSE 0 END) AS KAISYU_GAI ");
				sb.Append(" FROM R13_KAISYU_YOTEI AS YOT ");
				// LST finds, for each billing customer, the latest closing date on or before
				// ZenYoteiMatu. Joining on both customer and date keeps only the schedule lines of
				// that one closing. A customer with no closing up to that day gets no row.
				sb.Append(" INNER JOIN (SELECT SEQSK_CD, MAX(SIME_YMD) AS SIME_YMD FROM R13_KAISYU_YOTEI ");
				sb.Append("  WHERE KAISYA_CD = '" + kai + "' AND SIME_YMD <= '" + QuoteEscape(MDL_LU19_Main.m_Joken.ZenYoteiMatu) + "' ");
				sb.Append("  GROUP BY SEQSK_CD) AS LST ON LST.SEQSK_CD = YOT.SEQSK_CD AND LST.SIME_YMD = YOT.SIME_YMD ");
				sb.Append(" WHERE YOT.KAISYA_CD = '" + kai + "' ");
				// LST fixes a single SIME_YMD for each customer, so this grouping yields one row
				// per billing customer.
				sb.Append(" GROUP BY YOT.SEQSK_CD, YOT.SIME_YMD ");
				sb.Append(" ORDER BY YOT.SEQSK_CD ");
			}
			catch (Exception ex)
			{
				PO_ErrMsg = ex.Message;
			}
			return sb.ToString();
		}

		/// <summary>前回予定末までの請求先ごとの入金額</summary>
		private static string SubMakeSql_ZENJI(ref string PO_ErrMsg)
		{
			var sb = new StringBuilder();
			try
			{
				string kai = QuoteEscape(FK01.gstrKaiCd);
				// All payment types are counted here, with no staff or office filter. Only headers
				// that have detail rows take part, because of the inner join.
				sb.Append("SELECT HD.SEQSK_CD, ISNULL(SUM(BD.KIN),0) AS KIN ");
				sb.Append(" FROM D71_NYUKN_HD AS HD ");
				sb.Append(" INNER JOIN D72_NYUKN_BD AS BD ON BD.KAISYA_CD = HD.KAISYA_CD AND BD.DATA_NO = HD.DATA_NO ");
				sb.Append(" WHERE HD.KAISYA_CD = '" + kai + "' ");
				// There is no lower bound: every payment up to and including ZenYoteiMatu is
				// summed.
				sb.Append(" AND HD.DEN_YMD <= '" + QuoteEscape(MDL_LU19_Main.m_Joken.ZenYoteiMatu) + "' ");
				sb.Append(" GROUP BY HD.SEQSK_CD ");
			}
			catch (Exception ex)
			{
				PO_ErrMsg = ex.Message;
			}
			return sb.ToString();
		}

		/// <summary>回収期間の入金（伝票ごと、入金種別の内訳つき）</summary>
		private static string SubMakeSqlNYU(ref string PO_ErrMsg)
		{
			var sb = new StringBuilder();
			try
			{
				string kai = QuoteEscape(FK01.gstrKaiCd);
				sb.Append("SELECT TK.EIG_TNT_CD, ISNULL(TN.TAN_RM,'') AS TAN_RM, TK.JIGYOU_CD, ISNULL(JG.JIGYOU_RM,'') AS JIGYOU_RM, ");
				sb.Append(" HD.SEQSK_CD, TK.TOKSK_RM, HD.DEN_YMD, ");
				// RTRIM lets padded codes match. Each detail amount lands in exactly one of
				// GENKIN, KOGITTE, FURI, TEGATA or SONOTA. For example, 1000 under 612, 500 under
				// 614 and 200 under any other code give GENKIN 1000, TEGATA 500, SONOTA 200 and
				// KIN 1700.
				sb.Append(" SUM(CASE WHEN RTRIM(BD.DENKU_CD) = '" + C_DENKU_GENKIN + "' THEN BD.KIN ELSE 0 END) AS GENKIN, ");
				sb.Append(" SUM(CASE WHEN RTRIM(BD.DENKU_CD) = '" + C_DENKU_KOGITTE + "' THEN BD.KIN ELSE 0 END) AS KOGITTE, ");
				sb.Append(" SUM(CASE WHEN RTRIM(BD.DENKU_CD) = '" + C_DENKU_FURI + "' THEN BD.KIN ELSE 0 END) AS FURI, ");
				sb.Append(" SUM(CASE WHEN RTRIM(BD.DENKU_CD) = '" + C_DENKU_TEGATA + "' THEN BD.KIN ELSE 0 END) AS TEGATA, ");
				sb.Append(" SUM(CASE WHEN RTRIM(BD.DENKU_CD) IN ('" + C_DENKU_GENKIN + "','" + C_DENKU_KOGITTE + "','" + C_DENKU_FURI + "','" + C_DENKU_TEGATA + "') THEN 0 ELSE BD.KIN END) AS SONOTA, ");
				sb.Append(" SUM(BD.KIN) AS KIN ");
				sb.Append(" FROM D71_NYUKN_HD AS HD ");
				sb.Append(" INNER JOIN D72_NYUKN_BD AS BD ON BD.KAISYA_CD = HD.KAISYA_CD AND BD.DATA_NO = HD.DATA_NO ");
				// Staff and office are taken from the billing customer's master row. A payment
				// whose SEQSK_CD has no row in M32_TOKSK is dropped by this inner join.
				sb.Append(" INNER JOIN M32_TOKSK AS TK ON TK.KAISYA_CD = HD.KAISYA_CD AND TK.TOKSK_CD = HD.SEQSK_CD ");
				sb.Append(" LEFT JOIN M20_JIGYOUSYO AS JG ON JG.KAISYA_CD = TK.KAISYA_CD AND JG.JIGYOU_CD = TK.JIGYOU_CD ");
				sb.Append(" LEFT JOIN M29_TANTO AS TN ON TN.KAISYA_CD = TK.KAISYA_CD AND TN.TAN_CD = TK.EIG_TNT_CD ");
				sb.Append(" WHERE HD.KAISYA_CD = '" + kai + "' ");
				sb.Append(" AND HD.DEN_YMD >= '" + QuoteEscape(MDL_LU19_Main.m_Joken.KikanFr) + "' ");
				sb.Append(" AND HD.DEN_YMD <= '" + QuoteEscape(MDL_LU19_Main.m_Joken.KikanTo) + "' ");
				sb.Append(SubMakeJokenSql("TK"));
				// DATA_NO is grouped on but not selected. This keeps one row per payment slip, so
				// two slips of the same customer on the same day stay separate.
				sb.Append(" GROUP BY TK.EIG_TNT_CD, TN.TAN_RM, TK.JIGYOU_CD, JG.JIGYOU_RM, HD.SEQSK_CD, TK.TOKSK_RM, HD.DEN_YMD, HD.DATA_NO ");
				sb.Append(" ORDER BY TK.JIGYOU_CD, TK.EIG_TNT_CD, HD.SEQSK_CD, HD.DEN_YMD, HD.DATA_NO ");
			}
			catch (Exception ex)
			{
				PO_ErrMsg = ex.Message;
			}
			return sb.ToString();
		}

		/// <summary>回収期間に入金のない請求先</summary>
		private static string SubMakeSqlNYUNASHI(ref string PO_ErrMsg)
		{
			var sb = new StringBuilder();
			try
			{
				string kai = QuoteEscape(FK01.gstrKaiCd);
				sb.Append("SELECT TK.EIG_TNT_CD, ISNULL(TN.TAN_RM,'') AS TAN_RM, TK.JIGYOU_CD, ISNULL(JG.JIGYOU_RM,'') AS JIGYOU_RM, ");
				sb.Append(" TK.TOKSK_CD, TK.TOKSK_RM ");
				sb.Append(" FROM M32_TOKSK AS TK ");
				sb.Append(" LEFT JOIN M20_JIGYOUSYO AS JG ON JG.KAISYA_CD = TK.KAISYA_CD AND JG.JIGYOU_CD = TK.JIGYOU_CD ");
				sb.Append(" LEFT JOIN M29_TANTO AS TN ON TN.KAISYA_CD = TK.KAISYA_CD AND TN.TAN_CD = TK.EIG_TNT_CD ");
				sb.Append(" WHERE TK.KAISYA_CD = '" + kai + "' ");
				// This is the same billing-customer test as in SubMakeSqlJ0.
				sb.Append(" AND TK.TOKSK_CD = TK.SEQSK_CD ");
				sb.Append(SubMakeJokenSql("TK"));
				// Only payment headers are checked here. Any D71 header dated inside the period
				// drops the customer from this list, whether or not it has detail rows.
				sb.Append(" AND NOT EXISTS (SELECT 1 FROM D71_NYUKN_HD AS HD WHERE HD.KAISYA_CD = TK.KAISYA_CD AND HD.SEQSK_CD = TK.TOKSK_CD ");
				sb.Append("  AND HD.DEN_YMD >= '" + QuoteEscape(MDL_LU19_Main.m_Joken.KikanFr) + "' ");
				// The period bounds are inclusive, the same as the range used by SubMakeSqlNYU.
				sb.Append("  AND HD.DEN_YMD <= '" + QuoteEscape(MDL_LU19_Main.m_Joken.KikanTo) + "') ");
				sb.Append(" ORDER BY TK.JIGYOU_CD, TK.EIG_TNT_CD, TK.TOKSK_CD ");
			}
			catch (Exception ex)
			{
				PO_ErrMsg = ex.Message;
			}
			return sb.ToString();
		}
	}
}
