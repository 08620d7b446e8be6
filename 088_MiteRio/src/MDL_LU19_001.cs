/*
 * Builds the report tables in PO_ds from planned amounts and payment records, working entirely
 * through DataSets filled by FK01.gcnnMain.ExecuteAdapter. GetDataJI first runs the queries from
 * the SubMakeSql builders, then per-customer queries that find each customer's latest closing date
 * on or before MDL_LU19_Main.m_Joken.ZenYoteiMatu and any amounts paid since. It turns these into
 * one planned figure per customer, then attaches that figure to every payment row and manual row
 * for the same code. It sorts the rows, computes running balances and ratios, and, in the Jisseki
 * report mode, splits them into one table per group and JIGYOU_CD run. It then appends "＊…計＊"
 * total rows. QuoteEscape doubles single quotes in every value placed inside a SQL or
 * DataTable.Select literal.
 */
using System;
using System.Data;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Text;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{

	internal sealed partial class MDL_LU19_001
	{
		/// <summary>
		/// Returns 0 when PO_ds has been filled, otherwise -255 with PO_ErrMsg set. PO_ds is only
		/// touched once every query has succeeded, so an early failure leaves it as it came. Later
		/// code reads PO_ds.Tables[0] as the report table it has just added, so PO_ds must be
		/// non-null and is expected to arrive with no tables.
		/// </summary>
		public static int GetDataJI(ref DataSet PO_ds, ref string PO_ErrMsg)
		{
			StringBuilder sbSql1 = new StringBuilder();
			StringBuilder sbSqlJI = new StringBuilder();
			StringBuilder SbSql2 = new StringBuilder();
			StringBuilder SbSql3 = new StringBuilder();
			// Stays at -255 on every exit path except the final assignment to 0, including the
			// catch block, so a caller only needs to check this value.
			int COMMITFLG = -255;
			StringBuilder SbSqlZen = new StringBuilder();
			string SbSql;
			// Both arrays use the same index order as the amount columns of a total row: 0
			// TOTALKIN, 1 GENKIN, 2 KOGITTE, 3 FURI, 4 TEGATA, 5 SONOTA, 6 KIN, 7 ZAN. SubTotal
			// holds one table's or the whole report's sums, and DR_Total holds the running sum for
			// the current JIGYOU_CD.
			decimal[] SubTotal = new decimal[8];
			decimal[] DR_Total = new decimal[8];
			DataSet DS_NYUNASHI;
			DataSet DS_SIME;
			DataSet DS_NYUSIME;
			DataSet DS_TOKSK;
			DataSet DS_YOTEI;
			DataSet DS_NYUKIN;
			DataSet DS_ZENJI;

			// A new CLS_M23_Kaisyu is built on the shared connection on every call and replaces
			// the static field's previous instance. This happens before the try, so an exception
			// from its constructor reaches the caller instead of being turned into PO_ErrMsg.
			m_clsKaisyu = new CLS_M23_Kaisyu(ref FK01.gcnnMain);

			try
			{
				// Each SubMakeSql builder reports a failure by leaving text in PO_ErrMsg, so the
				// message must start empty for the checks after each builder to mean anything.
				PO_ErrMsg = "";
				// DS_TOKSK.Tables[0] becomes the base customer list. Every later lookup of
				// JIGYOU_CD, names, EIG_TNT_CD, TAN_RM and TEGATA_SITE matches against it, and the
				// per-customer closing-date tables are appended to the same DataSet after it.
				sbSql1.Append(SubMakeSqlJ0(ref PO_ErrMsg));


				if (! string.Equals(PO_ErrMsg, ""))
				{
					return COMMITFLG;
				}

				DS_TOKSK = new DataSet();

				// A negative value from ExecuteAdapter is the only failure signal checked.
				// Exceptions are left to the catch block.
				if ((((int)FK01.gcnnMain.ExecuteAdapter(sbSql1.ToString(), ref DS_TOKSK, "担当者別回収予定表")) < 0))
				{
					PO_ErrMsg = "得意先データの読み込みに失敗しました";
					return COMMITFLG;
				}

				// DS_YOTEI.Tables[0] is later searched for KAISYU_GAI by SEQSK_CD. Later loads
				// into DS_YOTEI add tables after it, so position 0 keeps this result.
				sbSqlJI.Append(SubMakeSqlJI(ref PO_ErrMsg));

				if (! string.Equals(PO_ErrMsg, ""))
				{
					return COMMITFLG;
				}

				DS_YOTEI = new DataSet();

				if ((((int)FK01.gcnnMain.ExecuteAdapter(sbSqlJI.ToString(), ref DS_YOTEI, "担当者別回収予定表")) < 0))
				{
					PO_ErrMsg = "回収予定データの読み込みに失敗しました";
					return COMMITFLG;
				}

				SbSqlZen.Append(SubMakeSql_ZENJI(ref PO_ErrMsg));

				if (! string.Equals(PO_ErrMsg, ""))
				{
					return COMMITFLG;
				}

				DS_ZENJI = new DataSet();

				if ((((int)FK01.gcnnMain.ExecuteAdapter(SbSqlZen.ToString(), ref DS_ZENJI, "担当者別回収予定表")) < 0))
				{
					PO_ErrMsg = "回収予定データの読み込みに失敗しました";
					return COMMITFLG;
				}

				// Each row of this result becomes one report row carrying the GENKIN, KOGITTE,
				// FURI, TEGATA, SONOTA and KIN amounts.
				SbSql2.Append(SubMakeSqlNYU(ref PO_ErrMsg));

				if (! string.Equals(PO_ErrMsg, ""))
				{
					return COMMITFLG;
				}

				DS_NYUKIN = new DataSet();

				if ((((int)FK01.gcnnMain.ExecuteAdapter(SbSql2.ToString(), ref DS_NYUKIN, "ds_NYU")) < 0))
				{
					PO_ErrMsg = "回収額データの読み込みに失敗しました";
					return COMMITFLG;
				}

				// Rows of this result become report rows whose amounts are all zero. They
				// contribute a planned figure through TOKSK_CD but no payment.
				SbSql3.Append(SubMakeSqlNYUNASHI(ref PO_ErrMsg));

				if (! string.Equals(PO_ErrMsg, ""))
				{
					return COMMITFLG;
				}

				DS_NYUNASHI = new DataSet();

				if ((((int)FK01.gcnnMain.ExecuteAdapter(SbSql3.ToString(), ref DS_NYUNASHI, "ds_NYUNASHI")) < 0))
				{
					PO_ErrMsg = "回収額データの読み込みに失敗しました";
					return COMMITFLG;
				}

				// 期日情報の取得（締日）
				for (int lngcnt = 0, loopTo = DS_TOKSK.Tables[0].Rows.Count - 1; lngcnt <= loopTo; lngcnt++)
				{
					// TOP 1 with SIME_YMD DESC picks the latest closing row on or before the
					// cutoff. With closing dates D1 < D2 < D3 and the cutoff between D2 and D3,
					// only the D2 row with its SEIQ_ZAN is returned.
					SbSql = " " +
							"SELECT TOP 1  " +
							"SEQSK_CD,SIME_YMD,SEIQ_ZAN " +
							"FROM  " +
							"R13_KAISYU_YOTEI AS YOT " +
							"WHERE SEQSK_CD='" + QuoteEscape(Conversions.ToString(DS_TOKSK.Tables[0].Rows[lngcnt]["SEQSK_CD"]).Trim()) + "'" +
							" AND SIME_YMD <= '" + QuoteEscape(MDL_LU19_Main.m_Joken.ZenYoteiMatu) + "'  " +
							"GROUP BY SEQSK_CD,SIME_YMD,SEIQ_ZAN " +
							"ORDER BY SEQSK_CD,SIME_YMD DESC ";
					// The row index in the name keeps each customer's result under its own name
					// inside DS_TOKSK, next to the base table.
					string pv_strTable = "SEQSK" + Conversions.ToString(lngcnt);
					// The class-level field is left holding the last query text run.
					TK_Sql = SbSql;

					if ((((int)FK01.gcnnMain.ExecuteAdapter(TK_Sql, ref DS_TOKSK, pv_strTable)) < 0))
					{
						PO_ErrMsg = "請求締日の読み込みに失敗しました";
						return COMMITFLG;
					}
				}

				// 取得した締日データを一つのテーブルにまとめる
				DataTable DT_TKTbl = new DataTable("dtTKTbl");
				DT_TKTbl.Columns.Add("SEQSK_CD", typeof(string));
				DT_TKTbl.Columns.Add("SIME_YMD", typeof(string));
				// SEIQ_ZAN is typed int here, so every later subtraction works on whole numbers.
				DT_TKTbl.Columns.Add("SEIQ_ZAN", typeof(int));

				// Starts at 1 to skip the base list. A customer with no closing row on or before
				// the cutoff adds nothing here and is therefore missing from every table built
				// after this point.
				for (int CNT1 = 1, loopTo1 = DS_TOKSK.Tables.Count - 1; CNT1 <= loopTo1; CNT1++)
				{
					if ((DS_TOKSK.Tables[CNT1].Rows.Count > 0))
					{
						for (int CNT2 = 0, loopTo2 = DS_TOKSK.Tables[CNT1].Rows.Count - 1; CNT2 <= loopTo2; CNT2++)
						{
							DataRow DR_TKTbl = DT_TKTbl.NewRow();
							DR_TKTbl["SEQSK_CD"] = RuntimeHelpers.GetObjectValue(DS_TOKSK.Tables[CNT1].Rows[CNT2]["SEQSK_CD"]);
							DR_TKTbl["SIME_YMD"] = RuntimeHelpers.GetObjectValue(DS_TOKSK.Tables[CNT1].Rows[CNT2]["SIME_YMD"]);
							DR_TKTbl["SEIQ_ZAN"] = RuntimeHelpers.GetObjectValue(DS_TOKSK.Tables[CNT1].Rows[CNT2]["SEIQ_ZAN"]);
							DT_TKTbl.Rows.Add(DR_TKTbl);
						}
					}
				}

				// 入金済みかどうか調べる
				// 締日が同じだったらそれはまだ入金がないってこと
				DS_SIME = new DataSet();
				DS_NYUSIME = new DataSet();
				int lngNYU_LIST_CNT = 0;
				// Starts as an empty table so that the later Rows.Count check sees zero when no
				// payment after a closing date is found. Once assigned, it refers to DT_NYU
				// itself.
				DataTable DT_dt_KAISYU = new DataTable("dt_KAISYU");

				// 入金済みかどうかトランに問い合わせる
				DataTable DT_NYU = new DataTable("NYUSIMEGO");
				DT_NYU.Columns.Add("SEQSK_CD", typeof(string));
				DT_NYU.Columns.Add("KIN", typeof(int));
				DT_NYU.Columns.Add("SIME1", typeof(string));
				DT_NYU.Columns.Add("SIME_YMD", typeof(string));

				// トランの締日を調べる
				for (int CNT3 = 0, loopTo2 = DT_TKTbl.Rows.Count - 1; CNT3 <= loopTo2; CNT3++)
				{
					// Finds the distinct closing dates of payment headers whose DEN_YMD lies after
					// this customer's closing date and on or before the cutoff. All customers'
					// results go into the one DS_SIME, one table per pass.
					SbSql = "";
					SbSql += "SELECT ";
					SbSql += " DISTINCT SIME_YMD,SEQSK_CD ";
					SbSql += " FROM D71_NYUKN_HD  ";
					SbSql += " LEFT JOIN D72_NYUKN_BD AS NYB ON ";
					SbSql += " NYB.DATA_NO = D71_NYUKN_HD.DATA_NO";
					SbSql += "  AND  NYB.KAISYA_CD = '" + QuoteEscape(FK01.gstrKaiCd) + "' ";
					SbSql += " WHERE SEQSK_CD='" + QuoteEscape(Conversions.ToString(DT_TKTbl.Rows[CNT3]["SEQSK_CD"]).Trim()) + "'";
					SbSql += " AND DEN_YMD > '" + QuoteEscape(Conversions.ToString(DT_TKTbl.Rows[CNT3]["SIME_YMD"])) + "' AND DEN_YMD<= '" + QuoteEscape(MDL_LU19_Main.m_Joken.ZenYoteiMatu) + "' ";
					SbSql += " ORDER BY SIME_YMD DESC  ";
					string pv2_strTable = "SEQSK" + Conversions.ToString(CNT3);
					SIME_YMD_Sql = SbSql;

					if ((((int)FK01.gcnnMain.ExecuteAdapter(SIME_YMD_Sql, ref DS_SIME, pv2_strTable)) < 0))
					{
						PO_ErrMsg = "請求締日の読み込みに失敗しました";
						return COMMITFLG;
					}

					// 入金済みかどうか調べる
					// 締日と日付が違ったらそれは入金してるってこと
					// 入金と指定日付を調べる
					for (int CNT4 = 0, loopTo3 = DS_SIME.Tables[CNT3].Rows.Count - 1; CNT4 <= loopTo3; CNT4++)
					{
						// The loop header reads DS_SIME.Tables[CNT3] by position. This lines up
						// with the table named SEQSK{CNT3} as long as each pass has added exactly
						// one table to the fresh DS_SIME.
						var sbSqlStr = new StringBuilder();
						sbSqlStr.Append("");
						// Works as an existence test: it looks for a payment header on or before
						// the cutoff whose closing date is later than one of the customer's
						// scheduled closing dates. Only its row count is used.
						sbSqlStr.Append("SELECT TOP 1");
						sbSqlStr.Append("  D71_NYUKN_HD.SEQSK_CD, ");
						sbSqlStr.Append(" ISNULL(SUM(KIN),0) AS KIN, D71_NYUKN_HD.SIME_YMD AS SIME1, ");
						sbSqlStr.Append(" SIME.SIME_YMD AS SIME_YMD ");

						sbSqlStr.Append(" FROM D71_NYUKN_HD ");
						sbSqlStr.Append(" LEFT JOIN D72_NYUKN_BD AS NYB ON  ");
						sbSqlStr.Append(" NYB.DATA_NO = D71_NYUKN_HD.DATA_NO ");
						sbSqlStr.Append(" AND NYB.KAISYA_CD = '" + QuoteEscape(FK01.gstrKaiCd) + "' ");
						// 請求締日を抽出
						sbSqlStr.Append(" LEFT JOIN(SELECT ");
						sbSqlStr.Append(" DISTINCT YOT.SIME_YMD,YOT.SEQSK_CD  ");
						sbSqlStr.Append(" FROM R13_KAISYU_YOTEI AS YOT ");
						sbSqlStr.Append(" WHERE YOT.SEQSK_CD='" + QuoteEscape(Conversions.ToString(DT_TKTbl.Rows[CNT3]["SEQSK_CD"]).Trim()) + "'");
						sbSqlStr.Append(" AND SIME_YMD <= '" + QuoteEscape(MDL_LU19_Main.m_Joken.ZenYoteiMatu) + "') AS SIME ON SIME.SEQSK_CD = D71_NYUKN_HD.SEQSK_CD ");
						sbSqlStr.Append(" WHERE  ");
						// 指定日以前の伝票のみ
						sbSqlStr.Append(" DEN_YMD<= '" + QuoteEscape(MDL_LU19_Main.m_Joken.ZenYoteiMatu) + "' ");
						sbSqlStr.Append(" AND D71_NYUKN_HD.SEQSK_CD='" + QuoteEscape(Conversions.ToString(DT_TKTbl.Rows[CNT3]["SEQSK_CD"]).Trim()) + "'");
						// 入金締日は予定締日より後の締日
						sbSqlStr.Append(" AND D71_NYUKN_HD.SIME_YMD > SIME.SIME_YMD ");
						sbSqlStr.Append(" AND D71_NYUKN_HD.KAISYA_CD = '" + QuoteEscape(FK01.gstrKaiCd) + "'");
						sbSqlStr.Append(" GROUP BY D71_NYUKN_HD.SEQSK_CD,D71_NYUKN_HD.SIME_YMD,SIME.SIME_YMD ");
						sbSqlStr.Append(" ORDER BY D71_NYUKN_HD.SIME_YMD DESC,SIME_YMD DESC ");
						// Joining both counters gives each existence-test result its own name
						// within DS_NYUSIME.
						string pv3_strTable = "SEQSK" + Conversions.ToString(CNT3) + "NYUSIME" + Conversions.ToString(CNT4);
						NYUSIME_Sql = sbSqlStr.ToString();

						if ((((int)FK01.gcnnMain.ExecuteAdapter(NYUSIME_Sql, ref DS_NYUSIME, pv3_strTable)) < 0))
						{
							PO_ErrMsg = "請求締日の読み込みに失敗しました";
							return COMMITFLG;
						}

						// The second, heavier query runs only when the existence test returned a
						// row.
						if (DS_NYUSIME.Tables[pv3_strTable].Rows.Count >= 1)
						{
							sbSqlStr = new StringBuilder();
							sbSqlStr.Append("");
							// The inner SIME2 query takes headers whose closing date equals the
							// DS_SIME row's date and lists each earlier scheduled closing date as
							// SIME2. The outer query then sums NYB.KIN over headers whose SIME_YMD
							// and DEN_YMD are both after that SIME2. This gives one amount per
							// past closing date.
							sbSqlStr.Append("SELECT ");
							sbSqlStr.Append(" D71_NYUKN_HD.SEQSK_CD, ");
							sbSqlStr.Append(" ISNULL(SUM(NYB.KIN),0) AS KIN,");
							sbSqlStr.Append(" SIME2.SIME2 AS SIME_YMD ");

							sbSqlStr.Append(" FROM D71_NYUKN_HD ");
							sbSqlStr.Append(" LEFT JOIN D72_NYUKN_BD AS NYB ON  ");
							sbSqlStr.Append(" NYB.DATA_NO = D71_NYUKN_HD.DATA_NO AND");
							sbSqlStr.Append(" D71_NYUKN_HD.KAISYA_CD = NYB.KAISYA_CD ");
							sbSqlStr.Append(" INNER JOIN(SELECT ");
							sbSqlStr.Append("  D71_NYUKN_HD.SEQSK_CD, ");
							sbSqlStr.Append(" ISNULL(SUM(KIN),0) AS KIN,");
							sbSqlStr.Append(" SIME.SIME_YMD AS SIME2 ");
							sbSqlStr.Append(" FROM D71_NYUKN_HD ");
							sbSqlStr.Append(" LEFT JOIN D72_NYUKN_BD AS NYB ON  ");
							sbSqlStr.Append(" NYB.DATA_NO = D71_NYUKN_HD.DATA_NO AND");
							sbSqlStr.Append(" D71_NYUKN_HD.KAISYA_CD = NYB.KAISYA_CD ");
							sbSqlStr.Append(" LEFT JOIN(SELECT ");
							sbSqlStr.Append(" DISTINCT YOT.SIME_YMD,YOT.SEQSK_CD  ");
							sbSqlStr.Append(" FROM R13_KAISYU_YOTEI AS YOT ");
							sbSqlStr.Append(" WHERE YOT.SEQSK_CD='" + QuoteEscape(Conversions.ToString(DT_TKTbl.Rows[CNT3]["SEQSK_CD"]).Trim()) + "'");
							sbSqlStr.Append(" AND YOT.KAISYA_CD = '" + QuoteEscape(FK01.gstrKaiCd) + "' ");
							sbSqlStr.Append(" AND SIME_YMD <= '" + QuoteEscape(MDL_LU19_Main.m_Joken.ZenYoteiMatu) + "') AS SIME ON SIME.SEQSK_CD = D71_NYUKN_HD.SEQSK_CD ");
							sbSqlStr.Append(" WHERE  D71_NYUKN_HD.SIME_YMD = '" + QuoteEscape(Conversions.ToString(DS_SIME.Tables[CNT3].Rows[CNT4]["SIME_YMD"]).Trim()) + "' "); // 前回入金あった締日を探す
							sbSqlStr.Append(" AND DEN_YMD<= '" + QuoteEscape(MDL_LU19_Main.m_Joken.ZenYoteiMatu) + "' ");
							sbSqlStr.Append(" AND D71_NYUKN_HD.SEQSK_CD='" + QuoteEscape(Conversions.ToString(DT_TKTbl.Rows[CNT3]["SEQSK_CD"]).Trim()) + "'");
							sbSqlStr.Append(" AND D71_NYUKN_HD.KAISYA_CD = '" + QuoteEscape(FK01.gstrKaiCd) + "' ");
							sbSqlStr.Append(" AND D71_NYUKN_HD.SIME_YMD > SIME.SIME_YMD ");
							sbSqlStr.Append(" GROUP BY D71_NYUKN_HD.SEQSK_CD,SIME.SIME_YMD ) AS SIME2 ON SIME2.SEQSK_CD = D71_NYUKN_HD.SEQSK_CD ");
							sbSqlStr.Append(" WHERE  ");
							sbSqlStr.Append(" DEN_YMD<= '" + QuoteEscape(MDL_LU19_Main.m_Joken.ZenYoteiMatu) + "' ");
							// 検索した入金日より後
							sbSqlStr.Append(" AND D71_NYUKN_HD.SEQSK_CD='" + QuoteEscape(Conversions.ToString(DT_TKTbl.Rows[CNT3]["SEQSK_CD"]).Trim()) + "'");
							sbSqlStr.Append(" AND D71_NYUKN_HD.SIME_YMD > SIME2.SIME2  AND DEN_YMD > SIME2.SIME2  ");
							sbSqlStr.Append(" GROUP BY D71_NYUKN_HD.SEQSK_CD,SIME2.SIME2 ");
							// Same text as pv3_strTable. The result goes into DS_YOTEI, not
							// DS_NYUSIME, so the name does not collide.
							string pv4_strTable = "SEQSK" + Conversions.ToString(CNT3) + "NYUSIME" + Conversions.ToString(CNT4);
							NYUSIMEGO_Sql = sbSqlStr.ToString();

							// Adds this result to DS_YOTEI after its Tables[0], so the KAISYU_GAI
							// lookup by position 0 is unaffected.
							if ((((int)FK01.gcnnMain.ExecuteAdapter(NYUSIMEGO_Sql, ref DS_YOTEI, pv4_strTable)) < 0))
							{
								PO_ErrMsg = "請求締日の読み込みに失敗しました";
								return COMMITFLG;
							}

							if (DS_YOTEI.Tables[pv4_strTable].Rows.Count > 0) // 予定日＞＝締日　で入金締日　＜　予定締日（締日を拾う）
							{
								// Copies every returned row. Later matching on both SEQSK_CD and
								// SIME_YMD keeps only the amount whose SIME2 equals the customer's
								// latest closing date.
								for (lngNYU_LIST_CNT = 0; lngNYU_LIST_CNT <= DS_YOTEI.Tables[pv4_strTable].Rows.Count - 1; lngNYU_LIST_CNT++)
								{
									DataRow DR_NYU = DT_NYU.NewRow();
									DR_NYU["SEQSK_CD"] = RuntimeHelpers.GetObjectValue(DS_YOTEI.Tables[pv4_strTable].Rows[lngNYU_LIST_CNT]["SEQSK_CD"]);
									DR_NYU["KIN"] = RuntimeHelpers.GetObjectValue(DS_YOTEI.Tables[pv4_strTable].Rows[lngNYU_LIST_CNT]["KIN"]);
									DR_NYU["SIME_YMD"] = RuntimeHelpers.GetObjectValue(DS_YOTEI.Tables[pv4_strTable].Rows[lngNYU_LIST_CNT]["SIME_YMD"]);
									DT_NYU.Rows.Add(DR_NYU);
									// Only a reference assignment, so repeating it per row has no
									// further effect after the first time.
									DT_dt_KAISYU = DT_NYU;
								}
							}
						}
					}
				}

				// 必要なデータだけ抽出してデータセットにいれる
				DataTable DT_TKYOTTbl = new DataTable("dtTKYOTTbl");
				DT_TKYOTTbl.Columns.Add("JIGYOU_CD", typeof(string));
				DT_TKYOTTbl.Columns.Add("JIGYOU_RM", typeof(string));
				DT_TKYOTTbl.Columns.Add("SEQSK_CD", typeof(string));
				DT_TKYOTTbl.Columns.Add("SEQSK_RM", typeof(string));
				DT_TKYOTTbl.Columns.Add("GRP_CD", typeof(string));
				DT_TKYOTTbl.Columns.Add("GRP_RM", typeof(string));
				DT_TKYOTTbl.Columns.Add("SIME_YMD1", typeof(string));
				DT_TKYOTTbl.Columns.Add("KAISYU_CD1", typeof(string));
				DT_TKYOTTbl.Columns.Add("SIME_YMD", typeof(string));
				DT_TKYOTTbl.Columns.Add("KAISYU_SYU_FL", typeof(string));
				DT_TKYOTTbl.Columns.Add("SEIQ_ZAN", typeof(int));
				DT_TKYOTTbl.Columns.Add("KIN", typeof(int));
				DT_TKYOTTbl.Columns.Add("TEGATA_SITE", typeof(int));

				// Builds one row per closing-date row, merging the customer attributes from the
				// base list with the amount already paid.
				for (int CNT5 = 0, loopTo3 = DT_TKTbl.Rows.Count - 1; CNT5 <= loopTo3; CNT5++)
				{
					var DR_TKYOTTbl = DT_TKYOTTbl.NewRow();

					for (int CNT6 = 0, loopTo4 = DS_TOKSK.Tables[0].Rows.Count - 1; CNT6 <= loopTo4; CNT6++)
					{
						// Each of these lookups compares the codes as untrimmed strings. It writes
						// a blank on every miss and stops at the first match, so a code absent
						// from the base list ends up with "" (or 0 for TEGATA_SITE).
						if ((string.Equals(Conversions.ToString(DS_TOKSK.Tables[0].Rows[CNT6]["SEQSK_CD"]), Conversions.ToString(DT_TKTbl.Rows[CNT5]["SEQSK_CD"]))))
						{
							DR_TKYOTTbl["JIGYOU_CD"] = RuntimeHelpers.GetObjectValue(DS_TOKSK.Tables[0].Rows[CNT6]["JIGYOU_CD"]);
							break;
						}
						else
						{
							DR_TKYOTTbl["JIGYOU_CD"] = "";
						}
					}

					for (int CNT7 = 0, loopTo5 = DS_TOKSK.Tables[0].Rows.Count - 1; CNT7 <= loopTo5; CNT7++)
					{
						if ((string.Equals(Conversions.ToString(DS_TOKSK.Tables[0].Rows[CNT7]["SEQSK_CD"]), Conversions.ToString(DT_TKTbl.Rows[CNT5]["SEQSK_CD"]))))
						{
							DR_TKYOTTbl["JIGYOU_RM"] = RuntimeHelpers.GetObjectValue(DS_TOKSK.Tables[0].Rows[CNT7]["JIGYOU_RM"]);
							break;
						}
						else
						{
							DR_TKYOTTbl["JIGYOU_RM"] = "";
						}
					}

					DR_TKYOTTbl["SEQSK_CD"] = RuntimeHelpers.GetObjectValue(DT_TKTbl.Rows[CNT5]["SEQSK_CD"]);

					for (int CNT8 = 0, loopTo6 = DS_TOKSK.Tables[0].Rows.Count - 1; CNT8 <= loopTo6; CNT8++)
					{
						if ((string.Equals(Conversions.ToString(DS_TOKSK.Tables[0].Rows[CNT8]["SEQSK_CD"]), Conversions.ToString(DT_TKTbl.Rows[CNT5]["SEQSK_CD"]))))
						{
							// The display name comes from TOKSK_RM in the base list.
							DR_TKYOTTbl["SEQSK_RM"] = RuntimeHelpers.GetObjectValue(DS_TOKSK.Tables[0].Rows[CNT8]["TOKSK_RM"]);
							break;
						}
						else
						{
							DR_TKYOTTbl["SEQSK_RM"] = "";
						}
					}

					for (int CNT9 = 0, loopTo7 = DS_TOKSK.Tables[0].Rows.Count - 1; CNT9 <= loopTo7; CNT9++)
					{
						if ((string.Equals(Conversions.ToString(DS_TOKSK.Tables[0].Rows[CNT9]["SEQSK_CD"]), Conversions.ToString(DT_TKTbl.Rows[CNT5]["SEQSK_CD"]))))
						{
							// GRP_CD and GRP_RM take EIG_TNT_CD and TAN_RM from the base list.
							// This is the grouping used for the later split and subtotals.
							DR_TKYOTTbl["GRP_CD"] = RuntimeHelpers.GetObjectValue(DS_TOKSK.Tables[0].Rows[CNT9]["EIG_TNT_CD"]);
							break;
						}
						else
						{
							DR_TKYOTTbl["GRP_CD"] = "";
						}
					}

					for (int CNT10 = 0, loopTo8 = DS_TOKSK.Tables[0].Rows.Count - 1; CNT10 <= loopTo8; CNT10++)
					{
						if ((string.Equals(Conversions.ToString(DS_TOKSK.Tables[0].Rows[CNT10]["SEQSK_CD"]), Conversions.ToString(DT_TKTbl.Rows[CNT5]["SEQSK_CD"]))))
						{
							DR_TKYOTTbl["GRP_RM"] = RuntimeHelpers.GetObjectValue(DS_TOKSK.Tables[0].Rows[CNT10]["TAN_RM"]);
							break;
						}
						else
						{
							DR_TKYOTTbl["GRP_RM"] = "";
						}
					}

					for (int CNT11 = 0, loopTo9 = DS_TOKSK.Tables[0].Rows.Count - 1; CNT11 <= loopTo9; CNT11++)
					{
						if ((string.Equals(Conversions.ToString(DS_TOKSK.Tables[0].Rows[CNT11]["SEQSK_CD"]), Conversions.ToString(DT_TKTbl.Rows[CNT5]["SEQSK_CD"]))))
						{
							DR_TKYOTTbl["SIME_YMD1"] = RuntimeHelpers.GetObjectValue(DS_TOKSK.Tables[0].Rows[CNT11]["SIME_YMD1"]);
							break;
						}
						else
						{
							DR_TKYOTTbl["SIME_YMD1"] = "";
						}
					}

					for (int CNT12 = 0, loopTo10 = DS_TOKSK.Tables[0].Rows.Count - 1; CNT12 <= loopTo10; CNT12++)
					{
						if ((string.Equals(Conversions.ToString(DS_TOKSK.Tables[0].Rows[CNT12]["SEQSK_CD"]), Conversions.ToString(DT_TKTbl.Rows[CNT5]["SEQSK_CD"]))))
						{
							DR_TKYOTTbl["KAISYU_CD1"] = RuntimeHelpers.GetObjectValue(DS_TOKSK.Tables[0].Rows[CNT12]["KAISYU_CD1"]);
							break;
						}
						else
						{
							DR_TKYOTTbl["KAISYU_CD1"] = "";
						}
					}

					DR_TKYOTTbl["SIME_YMD"] = RuntimeHelpers.GetObjectValue(DT_TKTbl.Rows[CNT5]["SIME_YMD"]);
					DR_TKYOTTbl["SEIQ_ZAN"] = RuntimeHelpers.GetObjectValue(DT_TKTbl.Rows[CNT5]["SEIQ_ZAN"]);

					if (DT_dt_KAISYU.Rows.Count >= 1)
					{
						var loopTo11 = DT_dt_KAISYU.Rows.Count - 1;

						for (int cnt = 0; cnt <= loopTo11; cnt++)
						{
							// 同じ取引先CDと締日同士なら、A
							// Aのときだけ回収済み入金分を足す
							if ((string.Equals(Conversions.ToString(DT_TKTbl.Rows[CNT5]["SEQSK_CD"]), Conversions.ToString(DT_dt_KAISYU.Rows[cnt]["SEQSK_CD"])) & string.Equals(Conversions.ToString(DT_TKTbl.Rows[CNT5]["SIME_YMD"]), Conversions.ToString(DT_dt_KAISYU.Rows[cnt]["SIME_YMD"]))))
							{
								DR_TKYOTTbl["KIN"] = RuntimeHelpers.GetObjectValue(DT_dt_KAISYU.Rows[cnt]["KIN"]);
								break;
							}
							else
							{
								DR_TKYOTTbl["KIN"] = 0;
							}
						}
					}
					else
					{
						DR_TKYOTTbl["KIN"] = 0;
					}

					for (int CNT13 = 0, loopTo12 = DS_TOKSK.Tables[0].Rows.Count - 1; CNT13 <= loopTo12; CNT13++)
					{
						if ((string.Equals(Conversions.ToString(DS_TOKSK.Tables[0].Rows[CNT13]["SEQSK_CD"]), Conversions.ToString(DT_TKTbl.Rows[CNT5]["SEQSK_CD"]))))
						{
							DR_TKYOTTbl["TEGATA_SITE"] = RuntimeHelpers.GetObjectValue(DS_TOKSK.Tables[0].Rows[CNT13]["TEGATA_SITE"]);
							break;
						}
						else
						{
							DR_TKYOTTbl["TEGATA_SITE"] = 0;
						}
					}

					DT_TKYOTTbl.Rows.Add(DR_TKYOTTbl);
				}

				// Kept in DS_YOTEI after its existing tables. The rest of the method works from
				// DT_TKYOTTbl directly.
				DS_YOTEI.Tables.Add(DT_TKYOTTbl);

				// 必要なデータに予定の修正前を追加する

				DataTable DT_dtTbl = new DataTable("dtTbl");
				DT_dtTbl.Columns.Add("GRP_CD", typeof(string));
				DT_dtTbl.Columns.Add("GRP_RM", typeof(string));
				DT_dtTbl.Columns.Add("JIGYOU_CD", typeof(string));
				DT_dtTbl.Columns.Add("JIGYOU_RM", typeof(string));
				DT_dtTbl.Columns.Add("KAISYU_YMD", typeof(string));
				DT_dtTbl.Columns.Add("SIME_YMD1", typeof(string));
				DT_dtTbl.Columns.Add("KAISYU_CD1", typeof(string));
				DT_dtTbl.Columns.Add("SEQSK_CD", typeof(string)); // 得意先・請求先CD
				DT_dtTbl.Columns.Add("SEQSK_RM", typeof(string));
				DT_dtTbl.Columns.Add("SIME_YMD", typeof(string));
				DT_dtTbl.Columns.Add("SEIQ_ZAN", typeof(int));
				DT_dtTbl.Columns.Add("KIN", typeof(int));
				DT_dtTbl.Columns.Add("KAISYU_GAI", typeof(int)); // そのほか入金分
				DT_dtTbl.Columns.Add("TOTALKIN", typeof(int)); // 回収予定 - 回収 - 掛以外入金
				DT_dtTbl.Columns.Add("KAISYU_SYU_FL", typeof(string));
				DT_dtTbl.Columns.Add("TEGATA_SITE", typeof(string));

				for (int CNT14 = 0, loopTo13 = DT_TKYOTTbl.Rows.Count - 1; CNT14 <= loopTo13; CNT14++)
				{
					var DR_dtTbl = DT_dtTbl.NewRow();
					DR_dtTbl["GRP_CD"] = RuntimeHelpers.GetObjectValue(DT_TKYOTTbl.Rows[CNT14]["GRP_CD"]);
					DR_dtTbl["GRP_RM"] = RuntimeHelpers.GetObjectValue(DT_TKYOTTbl.Rows[CNT14]["GRP_RM"]);
					DR_dtTbl["JIGYOU_CD"] = RuntimeHelpers.GetObjectValue(DT_TKYOTTbl.Rows[CNT14]["JIGYOU_CD"]);
					DR_dtTbl["JIGYOU_RM"] = RuntimeHelpers.GetObjectValue(DT_TKYOTTbl.Rows[CNT14]["JIGYOU_RM"]);
					// No collection date is filled at this stage.
					DR_dtTbl["KAISYU_YMD"] = ""; // 回収日
					DR_dtTbl["SIME_YMD1"] = RuntimeHelpers.GetObjectValue(DT_TKYOTTbl.Rows[CNT14]["SIME_YMD1"]);
					DR_dtTbl["KAISYU_CD1"] = RuntimeHelpers.GetObjectValue(DT_TKYOTTbl.Rows[CNT14]["KAISYU_CD1"]);
					DR_dtTbl["SEQSK_CD"] = RuntimeHelpers.GetObjectValue(DT_TKYOTTbl.Rows[CNT14]["SEQSK_CD"]);
					DR_dtTbl["SEQSK_RM"] = RuntimeHelpers.GetObjectValue(DT_TKYOTTbl.Rows[CNT14]["SEQSK_RM"]);
					DR_dtTbl["SIME_YMD"] = RuntimeHelpers.GetObjectValue(DT_TKYOTTbl.Rows[CNT14]["SIME_YMD"]);
					DR_dtTbl["SEIQ_ZAN"] = RuntimeHelpers.GetObjectValue(DT_TKYOTTbl.Rows[CNT14]["SEIQ_ZAN"]);
					DR_dtTbl["KIN"] = RuntimeHelpers.GetObjectValue(DT_TKYOTTbl.Rows[CNT14]["KIN"]);
					DR_dtTbl["KAISYU_GAI"] = 0;

					// 回収予定データから掛以外入金を取って移行する
					var OTHER_KIN = DS_YOTEI.Tables[0].Select("SEQSK_CD = '" + QuoteEscape(Conversions.ToString(DT_TKYOTTbl.Rows[CNT14]["SEQSK_CD"])) + "'");

					// The first matching row of the DS_YOTEI base result supplies KAISYU_GAI. The
					// code is passed through QuoteEscape because Select filters also use
					// single-quoted literals. With no match, KAISYU_GAI stays 0.
					if (OTHER_KIN.Length > 0)
					{
						DR_dtTbl["KAISYU_GAI"] = RuntimeHelpers.GetObjectValue(OTHER_KIN[0]["KAISYU_GAI"]);
					}

					DR_dtTbl["TOTALKIN"] = 0;
					DR_dtTbl["KAISYU_SYU_FL"] = RuntimeHelpers.GetObjectValue(DT_TKYOTTbl.Rows[CNT14]["KAISYU_SYU_FL"]);
					DR_dtTbl["TEGATA_SITE"] = RuntimeHelpers.GetObjectValue(DT_TKYOTTbl.Rows[CNT14]["TEGATA_SITE"]);
					DT_dtTbl.Rows.Add(DR_dtTbl);
				}

				int CNT15;
				var loopTo14 = DT_dtTbl.Rows.Count - 1;

				// Planned figure = SEIQ_ZAN − KIN − KAISYU_GAI. For example 100000 − 30000 − 5000
				// gives TOTALKIN 65000.
				for (CNT15 = 0; CNT15 <= loopTo14; CNT15++)
					DT_dtTbl.Rows[CNT15]["TOTALKIN"] = Conversions.ToInteger(DT_dtTbl.Rows[CNT15]["SEIQ_ZAN"]) - Conversions.ToInteger(DT_dtTbl.Rows[CNT15]["KIN"]) - Conversions.ToInteger(DT_dtTbl.Rows[CNT15]["KAISYU_GAI"]);

				// 得意先の並び変え
				DataTable DT_KAISYUTbl = new DataTable("dtKAISYUTbl");
				DT_KAISYUTbl.Columns.Add("GRP_CD", typeof(string));
				DT_KAISYUTbl.Columns.Add("GRP_RM", typeof(string));
				DT_KAISYUTbl.Columns.Add("JIGYOU_CD", typeof(string));
				DT_KAISYUTbl.Columns.Add("JIGYOU_RM", typeof(string));
				DT_KAISYUTbl.Columns.Add("SEQSK_CD", typeof(string));
				DT_KAISYUTbl.Columns.Add("SEQSK_RM", typeof(string));
				DT_KAISYUTbl.Columns.Add("TOTALKIN", typeof(int));

				// One row per DT_dtTbl row in the same order. The payment loops below search this
				// table by SEQSK_CD.
				for (int CNT16 = 0, loopTo15 = DT_dtTbl.Rows.Count - 1; CNT16 <= loopTo15; CNT16++)
				{
					var DR_KAISYUTbl = DT_KAISYUTbl.NewRow();
					DR_KAISYUTbl["GRP_CD"] = RuntimeHelpers.GetObjectValue(DT_dtTbl.Rows[CNT16]["GRP_CD"]);
					DR_KAISYUTbl["GRP_RM"] = RuntimeHelpers.GetObjectValue(DT_dtTbl.Rows[CNT16]["GRP_RM"]);
					DR_KAISYUTbl["JIGYOU_CD"] = RuntimeHelpers.GetObjectValue(DT_dtTbl.Rows[CNT16]["JIGYOU_CD"]);
					DR_KAISYUTbl["JIGYOU_RM"] = RuntimeHelpers.GetObjectValue(DT_dtTbl.Rows[CNT16]["JIGYOU_RM"]);
					DR_KAISYUTbl["SEQSK_CD"] = RuntimeHelpers.GetObjectValue(DT_dtTbl.Rows[CNT16]["SEQSK_CD"]);
					DR_KAISYUTbl["SEQSK_RM"] = RuntimeHelpers.GetObjectValue(DT_dtTbl.Rows[CNT16]["SEQSK_RM"]);
					DR_KAISYUTbl["TOTALKIN"] = RuntimeHelpers.GetObjectValue(DT_dtTbl.Rows[CNT16]["TOTALKIN"]);
					DT_KAISYUTbl.Rows.Add(DR_KAISYUTbl);
				}

				// メインデータテーブル別システム用
				DataTable DT_JISSEKITbl = new DataTable("dtJISSEKITbl");
				DT_JISSEKITbl.Columns.Add("GRP_CD", typeof(string));
				DT_JISSEKITbl.Columns.Add("GRP_RM", typeof(string));
				DT_JISSEKITbl.Columns.Add("JIGYOU_CD", typeof(string));
				DT_JISSEKITbl.Columns.Add("JIGYOU_RM", typeof(string));
				DT_JISSEKITbl.Columns.Add("SEQSK_CD", typeof(string));
				DT_JISSEKITbl.Columns.Add("SEQSK_RM", typeof(string));
				DT_JISSEKITbl.Columns.Add("DEN_YMD", typeof(string));
				DT_JISSEKITbl.Columns.Add("TOTALKIN", typeof(int));
				DT_JISSEKITbl.Columns.Add("GENKIN", typeof(int));
				DT_JISSEKITbl.Columns.Add("KOGITTE", typeof(int));
				DT_JISSEKITbl.Columns.Add("FURI", typeof(int));
				DT_JISSEKITbl.Columns.Add("TEGATA", typeof(int));
				DT_JISSEKITbl.Columns.Add("SONOTA", typeof(int));
				DT_JISSEKITbl.Columns.Add("KIN", typeof(int));
				DT_JISSEKITbl.Columns.Add("ZAN", typeof(int));
				DT_JISSEKITbl.Columns.Add("RITU", typeof(string));
				DT_JISSEKITbl.Columns.Add("KINKEI", typeof(int));
				DT_JISSEKITbl.Columns.Add("TOTALKINKEI", typeof(int));

				// 金額情報（入金データ）
				int CNT17;

				// One report row per payment record. TOTALKIN is looked up from the per-customer
				// amounts by scanning backwards, so the last row for a code wins; with a single
				// row that value is used only when the code matches.
				for (CNT17 = 0; CNT17 <= DS_NYUKIN.Tables[0].Rows.Count - 1; CNT17++)
				{
					var DR_JISSEKITbl = DT_JISSEKITbl.NewRow();
					DR_JISSEKITbl["GRP_CD"] = RuntimeHelpers.GetObjectValue(DS_NYUKIN.Tables[0].Rows[CNT17]["EIG_TNT_CD"]);
					DR_JISSEKITbl["GRP_RM"] = RuntimeHelpers.GetObjectValue(DS_NYUKIN.Tables[0].Rows[CNT17]["TAN_RM"]);
					DR_JISSEKITbl["JIGYOU_CD"] = RuntimeHelpers.GetObjectValue(DS_NYUKIN.Tables[0].Rows[CNT17]["JIGYOU_CD"]);
					DR_JISSEKITbl["JIGYOU_RM"] = RuntimeHelpers.GetObjectValue(DS_NYUKIN.Tables[0].Rows[CNT17]["JIGYOU_RM"]);
					DR_JISSEKITbl["SEQSK_CD"] = RuntimeHelpers.GetObjectValue(DS_NYUKIN.Tables[0].Rows[CNT17]["SEQSK_CD"]);
					DR_JISSEKITbl["SEQSK_RM"] = RuntimeHelpers.GetObjectValue(DS_NYUKIN.Tables[0].Rows[CNT17]["TOKSK_RM"]);
					DR_JISSEKITbl["DEN_YMD"] = RuntimeHelpers.GetObjectValue(DS_NYUKIN.Tables[0].Rows[CNT17]["DEN_YMD"]);

					if (DT_KAISYUTbl.Rows.Count > 1)
					{
						for (int CNT18 = DT_KAISYUTbl.Rows.Count - 1; CNT18 >= 0; CNT18 += -1)
						{
							if ((string.Equals(Conversions.ToString(DS_NYUKIN.Tables[0].Rows[CNT17]["SEQSK_CD"]), Conversions.ToString(DT_KAISYUTbl.Rows[CNT18]["SEQSK_CD"]))))
							{
								DR_JISSEKITbl["TOTALKIN"] = RuntimeHelpers.GetObjectValue(DT_KAISYUTbl.Rows[CNT18]["TOTALKIN"]);
								break;
							}
							else
							{
								DR_JISSEKITbl["TOTALKIN"] = 0;
							}
						}
					}
					else if (DT_KAISYUTbl.Rows.Count == 1)
					{
						DR_JISSEKITbl["TOTALKIN"] = string.Equals(Conversions.ToString(DS_NYUKIN.Tables[0].Rows[CNT17]["SEQSK_CD"]), Conversions.ToString(DT_KAISYUTbl.Rows[0]["SEQSK_CD"])) ? RuntimeHelpers.GetObjectValue(DT_KAISYUTbl.Rows[0]["TOTALKIN"]) : (object)0;
					}
					else if (DT_KAISYUTbl.Rows.Count == 0)
					{
						DR_JISSEKITbl["TOTALKIN"] = 0;
					}

					// Payment-type amounts are copied as they stand. KINKEI starts as the row's
					// own KIN so the running-total step can add later rows onto it.
					DR_JISSEKITbl["GENKIN"] = RuntimeHelpers.GetObjectValue(DS_NYUKIN.Tables[0].Rows[CNT17]["GENKIN"]);
					DR_JISSEKITbl["KOGITTE"] = RuntimeHelpers.GetObjectValue(DS_NYUKIN.Tables[0].Rows[CNT17]["KOGITTE"]);
					DR_JISSEKITbl["FURI"] = RuntimeHelpers.GetObjectValue(DS_NYUKIN.Tables[0].Rows[CNT17]["FURI"]);
					DR_JISSEKITbl["TEGATA"] = RuntimeHelpers.GetObjectValue(DS_NYUKIN.Tables[0].Rows[CNT17]["TEGATA"]);
					DR_JISSEKITbl["SONOTA"] = RuntimeHelpers.GetObjectValue(DS_NYUKIN.Tables[0].Rows[CNT17]["SONOTA"]);
					DR_JISSEKITbl["KIN"] = RuntimeHelpers.GetObjectValue(DS_NYUKIN.Tables[0].Rows[CNT17]["KIN"]);
					DR_JISSEKITbl["ZAN"] = 0;
					DR_JISSEKITbl["RITU"] = "0%";
					DR_JISSEKITbl["KINKEI"] = RuntimeHelpers.GetObjectValue(DS_NYUKIN.Tables[0].Rows[CNT17]["KIN"]);

					// TOTALKINKEI scans forward and takes the first match, unlike TOTALKIN above.
					// With exactly one row in DT_KAISYUTbl, that row's TOTALKIN is taken whatever
					// the code.
					if (DT_KAISYUTbl.Rows.Count > 1) // 日付情報で取ってきた入金
					{
						for (int CNT19 = 0, loopTo17 = DT_KAISYUTbl.Rows.Count - 1; CNT19 <= loopTo17; CNT19++)
						{
							if ((string.Equals(Conversions.ToString(DS_NYUKIN.Tables[0].Rows[CNT17]["SEQSK_CD"]), Conversions.ToString(DT_KAISYUTbl.Rows[CNT19]["SEQSK_CD"]))))
							{
								DR_JISSEKITbl["TOTALKINKEI"] = RuntimeHelpers.GetObjectValue(DT_KAISYUTbl.Rows[CNT19]["TOTALKIN"]);
								break;
							}
							else
							{
								DR_JISSEKITbl["TOTALKINKEI"] = 0;
							}
						}
					}
					else if (DT_KAISYUTbl.Rows.Count == 1)
					{
						DR_JISSEKITbl["TOTALKINKEI"] = RuntimeHelpers.GetObjectValue(DT_KAISYUTbl.Rows[0]["TOTALKIN"]);
					}
					else if (DT_KAISYUTbl.Rows.Count == 0)
					{
						DR_JISSEKITbl["TOTALKIN"] = 0;
					}

					DT_JISSEKITbl.Rows.Add(DR_JISSEKITbl);
				}

				// 金額情報（手入力データ）
				for (int CNT20 = 0, loopTo18 = DS_NYUNASHI.Tables[0].Rows.Count - 1; CNT20 <= loopTo18; CNT20++)
				{
					// Rows from DS_NYUNASHI use TOKSK_CD as the customer code. Their DEN_YMD is
					// blank and all amounts are zero.
					var DR_JISSEKITbl = DT_JISSEKITbl.NewRow();
					DR_JISSEKITbl["GRP_CD"] = RuntimeHelpers.GetObjectValue(DS_NYUNASHI.Tables[0].Rows[CNT20]["EIG_TNT_CD"]);
					DR_JISSEKITbl["GRP_RM"] = RuntimeHelpers.GetObjectValue(DS_NYUNASHI.Tables[0].Rows[CNT20]["TAN_RM"]);
					DR_JISSEKITbl["JIGYOU_CD"] = RuntimeHelpers.GetObjectValue(DS_NYUNASHI.Tables[0].Rows[CNT20]["JIGYOU_CD"]);
					DR_JISSEKITbl["JIGYOU_RM"] = RuntimeHelpers.GetObjectValue(DS_NYUNASHI.Tables[0].Rows[CNT20]["JIGYOU_RM"]);
					DR_JISSEKITbl["SEQSK_CD"] = RuntimeHelpers.GetObjectValue(DS_NYUNASHI.Tables[0].Rows[CNT20]["TOKSK_CD"]);
					DR_JISSEKITbl["SEQSK_RM"] = RuntimeHelpers.GetObjectValue(DS_NYUNASHI.Tables[0].Rows[CNT20]["TOKSK_RM"]);
					DR_JISSEKITbl["DEN_YMD"] = "";

					if (DT_KAISYUTbl.Rows.Count > 1)
					{
						for (int CNT21 = DT_KAISYUTbl.Rows.Count - 1; CNT21 >= 0; CNT21 += -1)
						{
							if ((string.Equals(Conversions.ToString(DS_NYUNASHI.Tables[0].Rows[CNT20]["TOKSK_CD"]), Conversions.ToString(DT_KAISYUTbl.Rows[CNT21]["SEQSK_CD"]))))
							{
								DR_JISSEKITbl["TOTALKIN"] = RuntimeHelpers.GetObjectValue(DT_KAISYUTbl.Rows[CNT21]["TOTALKIN"]);
								break;
							}
							else
							{
								DR_JISSEKITbl["TOTALKIN"] = 0;
							}
						}
					}
					else if (DT_KAISYUTbl.Rows.Count == 1)
					{
						DR_JISSEKITbl["TOTALKIN"] = string.Equals(Conversions.ToString(DS_NYUNASHI.Tables[0].Rows[CNT20]["TOKSK_CD"]), Conversions.ToString(DT_KAISYUTbl.Rows[0]["SEQSK_CD"])) ? RuntimeHelpers.GetObjectValue(DT_KAISYUTbl.Rows[0]["TOTALKIN"]) : (object)0;
					}
					else if (DT_KAISYUTbl.Rows.Count == 0)
					{
						DR_JISSEKITbl["TOTALKIN"] = 0;
					}

					DR_JISSEKITbl["GENKIN"] = 0;
					DR_JISSEKITbl["KOGITTE"] = 0;
					DR_JISSEKITbl["FURI"] = 0;
					DR_JISSEKITbl["TEGATA"] = 0;
					DR_JISSEKITbl["SONOTA"] = 0;
					DR_JISSEKITbl["KIN"] = 0;
					DR_JISSEKITbl["ZAN"] = 0;
					DR_JISSEKITbl["RITU"] = "0%";
					DR_JISSEKITbl["KINKEI"] = 0;

					if (DT_KAISYUTbl.Rows.Count > 1)
					{
						for (int CNT22 = 0, loopTo19 = DT_KAISYUTbl.Rows.Count - 1; CNT22 <= loopTo19; CNT22++)
						{
							if ((string.Equals(Conversions.ToString(DS_NYUNASHI.Tables[0].Rows[CNT20]["TOKSK_CD"]), Conversions.ToString(DT_KAISYUTbl.Rows[CNT22]["SEQSK_CD"]))))
							{
								DR_JISSEKITbl["TOTALKINKEI"] = RuntimeHelpers.GetObjectValue(DT_KAISYUTbl.Rows[CNT22]["TOTALKIN"]);
								break;
							}
							else
							{
								DR_JISSEKITbl["TOTALKINKEI"] = 0;
							}
						}
					}
					else if (DT_KAISYUTbl.Rows.Count == 1)
					{
						DR_JISSEKITbl["TOTALKINKEI"] = RuntimeHelpers.GetObjectValue(DT_KAISYUTbl.Rows[0]["TOTALKIN"]);
					}
					else if (DT_KAISYUTbl.Rows.Count == 0)
					{
						DR_JISSEKITbl["TOTALKIN"] = 0;
					}

					DT_JISSEKITbl.Rows.Add(DR_JISSEKITbl);
				}

				// テータを選択して作り変える
				DataTable DT_JISSEKITbl2 = new DataTable("dtJISSEKITbl2");
				DT_JISSEKITbl2.Columns.Add("GRP_CD", typeof(string));
				DT_JISSEKITbl2.Columns.Add("GRP_RM", typeof(string));
				DT_JISSEKITbl2.Columns.Add("JIGYOU_CD", typeof(string));
				DT_JISSEKITbl2.Columns.Add("JIGYOU_RM", typeof(string));
				DT_JISSEKITbl2.Columns.Add("SEQSK_CD", typeof(string));
				DT_JISSEKITbl2.Columns.Add("SEQSK_RM", typeof(string));
				DT_JISSEKITbl2.Columns.Add("DEN_YMD", typeof(string));
				DT_JISSEKITbl2.Columns.Add("TOTALKIN", typeof(int));
				DT_JISSEKITbl2.Columns.Add("GENKIN", typeof(int));
				DT_JISSEKITbl2.Columns.Add("KOGITTE", typeof(int));
				DT_JISSEKITbl2.Columns.Add("FURI", typeof(int));
				DT_JISSEKITbl2.Columns.Add("TEGATA", typeof(int));
				DT_JISSEKITbl2.Columns.Add("SONOTA", typeof(int));
				DT_JISSEKITbl2.Columns.Add("KIN", typeof(int));
				DT_JISSEKITbl2.Columns.Add("ZAN", typeof(int));
				DT_JISSEKITbl2.Columns.Add("RITU", typeof(string));
				DT_JISSEKITbl2.Columns.Add("KINKEI", typeof(int));
				DT_JISSEKITbl2.Columns.Add("TOTALKINKEI", typeof(int));

				// 合計金額が０以下の科目データは排除

				for (CNT17 = 0; CNT17 <= DT_JISSEKITbl.Rows.Count - 1; CNT17++)
				{
					// Only rows with a positive planned figure survive. A payment row for a code
					// without a matching customer, or with a fully covered figure, is dropped
					// here.
					if (Conversions.ToInteger(DT_JISSEKITbl.Rows[CNT17]["TOTALKIN"]) > 0)
					{
						var DR_JISSEKITbl2 = DT_JISSEKITbl2.NewRow();
						DR_JISSEKITbl2["GRP_CD"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["GRP_CD"]);
						DR_JISSEKITbl2["GRP_RM"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["GRP_RM"]);
						DR_JISSEKITbl2["JIGYOU_CD"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["JIGYOU_CD"]);
						DR_JISSEKITbl2["JIGYOU_RM"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["JIGYOU_RM"]);
						DR_JISSEKITbl2["SEQSK_CD"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["SEQSK_CD"]);
						DR_JISSEKITbl2["SEQSK_RM"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["SEQSK_RM"]);
						DR_JISSEKITbl2["DEN_YMD"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["DEN_YMD"]);
						DR_JISSEKITbl2["TOTALKIN"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["TOTALKIN"]);
						DR_JISSEKITbl2["GENKIN"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["GENKIN"]);
						DR_JISSEKITbl2["KOGITTE"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["KOGITTE"]);
						DR_JISSEKITbl2["FURI"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["FURI"]);
						DR_JISSEKITbl2["TEGATA"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["TEGATA"]);
						DR_JISSEKITbl2["SONOTA"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["SONOTA"]);
						DR_JISSEKITbl2["KIN"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["KIN"]);
						DR_JISSEKITbl2["ZAN"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["ZAN"]);
						DR_JISSEKITbl2["RITU"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["RITU"]);
						DR_JISSEKITbl2["KINKEI"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["KINKEI"]);
						DR_JISSEKITbl2["TOTALKINKEI"] = RuntimeHelpers.GetObjectValue(DT_JISSEKITbl.Rows[CNT17]["TOTALKINKEI"]);
						DT_JISSEKITbl2.Rows.Add(DR_JISSEKITbl2);
					}
				}

				// 事業所科目コード順に並んでいないので、位置を入れ替える
				DataRow[] TempArray;
				// Sorting by JIGYOU_CD, GRP_CD, SEQSK_CD puts a customer's rows next to each
				// other. The running-balance and group-split steps depend on that adjacency.
				TempArray = (DataRow[])DT_JISSEKITbl2.Select(null, " JIGYOU_CD,GRP_CD,SEQSK_CD ").Clone();
				var DT_JISSEKITbl3 = new DataTable();
				// Clone copies only the schema. ImportRow then copies the sorted rows' values into
				// the new table, because a DataRow cannot be added to a second table.
				DT_JISSEKITbl3 = DT_JISSEKITbl2.Clone();

				foreach (DataRow R2 in TempArray)
					DT_JISSEKITbl3.ImportRow(R2);

				// 残額を計算します
				int CNT23;

				// First-pass balance per row; the running-balance loop below overwrites it for
				// repeated customers.
				for (CNT23 = 0; CNT23 <= DT_JISSEKITbl3.Rows.Count - 1; CNT23 += 1)
					DT_JISSEKITbl3.Rows[CNT23]["ZAN"] = Conversions.ToInteger(DT_JISSEKITbl3.Rows[CNT23]["TOTALKIN"]) - Conversions.ToInteger(DT_JISSEKITbl3.Rows[CNT23]["KIN"]);

				// 回収率を計算します
				for (CNT23 = 0; CNT23 <= DT_JISSEKITbl3.Rows.Count - 1; CNT23 += 1)
				{
					if (Conversions.ToInteger(DT_JISSEKITbl3.Rows[CNT23]["TOTALKIN"]) != 0)
					{
						// Ratio of KIN to TOTALKIN as a percentage. For KIN 30000 and TOTALKIN
						// 120000 the value 25 is converted to "25", passed to
						// Com06.ToEffectiveDigit_Zero with 0, and "%" is appended.
						DT_JISSEKITbl3.Rows[CNT23]["RITU"] = Com06.ToEffectiveDigit_Zero(Conversions.ToString(Conversions.ToInteger(DT_JISSEKITbl3.Rows[CNT23]["KIN"]) / (double)Conversions.ToInteger(DT_JISSEKITbl3.Rows[CNT23]["TOTALKIN"]) * 100d), 0) + "%";
					}
					else
					{
						DT_JISSEKITbl3.Rows[CNT23]["RITU"] = "0%";
					}
				}

				// 請求情報を修正してみる
				for (CNT23 = 0; CNT23 <= DT_JISSEKITbl3.Rows.Count - 1; CNT23 += 1)
				{
					if (CNT23 >= 1)
					{
						// For each run of rows with the same SEQSK_CD, the planned figure carries
						// down as a running balance.
						if ((string.Equals(Conversions.ToString(DT_JISSEKITbl3.Rows[CNT23]["SEQSK_CD"]), Conversions.ToString(DT_JISSEKITbl3.Rows[CNT23 - 1]["SEQSK_CD"]))))
						{
							// Each row's starting amount is the previous row's amount minus its
							// payment. With TOTALKIN 100000 on both rows and KIN 30000 then 20000,
							// the second row's TOTALKIN becomes 70000 and its KINKEI becomes 30000
							// + 20000 = 50000.
							DT_JISSEKITbl3.Rows[CNT23]["TOTALKIN"] = Conversions.ToInteger(DT_JISSEKITbl3.Rows[CNT23 - 1]["TOTALKIN"]) - Conversions.ToInteger(DT_JISSEKITbl3.Rows[CNT23 - 1]["KIN"]);
							DT_JISSEKITbl3.Rows[CNT23]["KINKEI"] = Conversions.ToInteger(DT_JISSEKITbl3.Rows[CNT23 - 1]["KINKEI"]) + Conversions.ToInteger(DT_JISSEKITbl3.Rows[CNT23]["KIN"]);
							// Blanking ZAN and RITU on the earlier row leaves only the last row of
							// a run showing a balance and rate. In the example, the second row
							// gets ZAN 70000 − 20000 = 50000.
							DT_JISSEKITbl3.Rows[CNT23 - 1]["ZAN"] = 0;
							DT_JISSEKITbl3.Rows[CNT23 - 1]["RITU"] = "";
							DT_JISSEKITbl3.Rows[CNT23]["ZAN"] = Conversions.ToInteger(DT_JISSEKITbl3.Rows[CNT23]["TOTALKIN"]) - Conversions.ToInteger(DT_JISSEKITbl3.Rows[CNT23]["KIN"]);

							// The rate for the last row uses cumulative figures: KINKEI 50000 over
							// TOTALKINKEI 100000 gives 50 before formatting.
							if (Conversions.ToInteger(DT_JISSEKITbl3.Rows[CNT23]["TOTALKINKEI"]) != 0)
							{
								DT_JISSEKITbl3.Rows[CNT23]["RITU"] = Com06.ToEffectiveDigit_Zero(Conversions.ToString(Conversions.ToInteger(DT_JISSEKITbl3.Rows[CNT23]["KINKEI"]) / (double)Conversions.ToInteger(DT_JISSEKITbl3.Rows[CNT23]["TOTALKINKEI"]) * 100d), 0) + "%";
							}
							else
							{
								DT_JISSEKITbl3.Rows[CNT23]["RITU"] = "0%";
							}
						}
					}
				}

				// 同じ請求先の2行目以降は回収予定額を消していく
				for (CNT23 = 0; CNT23 <= DT_JISSEKITbl3.Rows.Count - 1; CNT23 += 1)
				{
					if (CNT23 >= 1)
					{
						// This must be a separate pass after the running balance. Clearing inside
						// that loop would make the next row read 0 as its predecessor's TOTALKIN.
						// Clearing leaves each customer's planned figure counted once in the
						// totals: 100000 + 0 instead of 100000 + 70000.
						if ((string.Equals(Conversions.ToString(DT_JISSEKITbl3.Rows[CNT23]["SEQSK_CD"]), Conversions.ToString(DT_JISSEKITbl3.Rows[CNT23 - 1]["SEQSK_CD"]))))
						{
							DT_JISSEKITbl3.Rows[CNT23]["TOTALKIN"] = 0;
						}
					}
				}

				// From here PO_ds.Tables[0] is this sorted table.
				PO_ds.Tables.Add(DT_JISSEKITbl3);

				if (MDL_LU19_Main.m_Joken.Tyohyo == MDL_LU19_001.TyohyoSyu.Jisseki)
				{
					// The sentinel starts the first group on row 0 unless a real code equals it.
					string strGrpCodeBef = "＆＆＆＆＆＆＆＆＆＆";
					string strGrpRm = "";
					string strJigyoCodeBef = "＆＆＆＆＆＆＆＆＆＆";
					string strJigyoRm = "";
					DataTable dtBuf;
					var loopTo25 = PO_ds.Tables[0].Rows.Count - 1;

					for (int intMsCnt = 0; intMsCnt <= loopTo25; intMsCnt++)
					{
						if ((strGrpCodeBef ?? "") != (Conversions.ToString(PO_ds.Tables[0].Rows[intMsCnt]["GRP_CD"]) ?? "") | (strJigyoCodeBef ?? "") != (Conversions.ToString(PO_ds.Tables[0].Rows[intMsCnt]["JIGYOU_CD"]) ?? ""))
						{
							dtBuf = PO_ds.Tables[0].Clone();
							strGrpCodeBef = Conversions.ToString(PO_ds.Tables[0].Rows[intMsCnt]["GRP_CD"]);
							strGrpRm = Conversions.ToString(PO_ds.Tables[0].Rows[intMsCnt]["GRP_RM"]);
							strJigyoCodeBef = Conversions.ToString(PO_ds.Tables[0].Rows[intMsCnt]["JIGYOU_CD"]);
							// The row index appended to JIGYOU_RM keeps table names unique, since
							// a DataSet will not accept two tables with the same name. Rows
							// starting at index 5 with GRP_RM "A" and JIGYOU_RM "B" give the name
							// "AB5".
							strJigyoRm = Conversions.ToString(PO_ds.Tables[0].Rows[intMsCnt]["JIGYOU_RM"]) + Conversions.ToString(intMsCnt);

							// Copies rows while both GRP_CD and JIGYOU_CD stay equal to the
							// group's first row.
							while ((strGrpCodeBef ?? "") == (Conversions.ToString(PO_ds.Tables[0].Rows[intMsCnt]["GRP_CD"]) ?? "") & (strJigyoCodeBef ?? "") == (Conversions.ToString(PO_ds.Tables[0].Rows[intMsCnt]["JIGYOU_CD"]) ?? ""))
							{
								dtBuf.ImportRow(PO_ds.Tables[0].Rows[intMsCnt]);
								intMsCnt += 1;

								// Leaves before the condition re-reads Rows[intMsCnt] past the
								// last row.
								if (intMsCnt >= PO_ds.Tables[0].Rows.Count)
								{
									break;
								}
							}

							dtBuf.TableName = strGrpRm + strJigyoRm;
							PO_ds.Tables.Add(dtBuf);
							// The while loop stopped on the first row of the next group. Stepping
							// back one lets the for increment land on that row again.
							intMsCnt -= 1;
						}
					}

					// After the split only the per-group tables remain. With an empty source
					// table, PO_ds ends up with no tables.
					PO_ds.Tables.RemoveAt(0);
				}

				// 得意先並び順小計

				int CNT24, CNT25;

				// In Jisseki mode each table is one group within a JIGYOU_CD. Otherwise the single
				// report table is treated as one group.
				for (int intDtCnt = 0, loopTo26 = PO_ds.Tables.Count - 1; intDtCnt <= loopTo26; intDtCnt++)
				{
					DataTable dtBuf = PO_ds.Tables[intDtCnt];

					// タイトル小計
					if (checked(intDtCnt >= 1 && (Conversions.ToString(PO_ds.Tables[intDtCnt].Rows[0]["JIGYOU_CD"]) ?? "") != (Conversions.ToString(PO_ds.Tables[intDtCnt - 1].Rows[0]["JIGYOU_CD"]) ?? "") && PO_ds.Tables[intDtCnt - 1].Rows.Count != 0))
					{
						// When the JIGYOU_CD changes, DR_Total, which holds only the earlier
						// tables of the previous JIGYOU_CD, is written as a "＊JIGYOU_RM計＊" row on
						// the previous table. The values follow the column order: codes and names,
						// blank SEQSK_CD, label in SEQSK_RM, blank DEN_YMD, the eight amounts,
						// RITU "0%", KINKEI 0 and TOTALKINKEI 0.
						PO_ds.Tables[intDtCnt - 1].Rows.Add(new object[] { Conversions.ToString(PO_ds.Tables[intDtCnt - 1].Rows[0]["GRP_CD"]), Conversions.ToString(PO_ds.Tables[intDtCnt - 1].Rows[0]["GRP_RM"]), Conversions.ToString(PO_ds.Tables[intDtCnt - 1].Rows[0]["JIGYOU_CD"]), Conversions.ToString(PO_ds.Tables[intDtCnt - 1].Rows[0]["JIGYOU_RM"]), "", "＊" + Conversions.ToString(PO_ds.Tables[intDtCnt - 1].Rows[0]["JIGYOU_RM"]) + "計＊", "", DR_Total[0], DR_Total[1], DR_Total[2], DR_Total[3], DR_Total[4], DR_Total[5], DR_Total[6], DR_Total[7], "0%", 0, 0 });

						// Starts the sum for the new JIGYOU_CD. The current table's rows are added
						// after this, in the loop further down.
						DR_Total[0] = 0;
						DR_Total[1] = 0;
						DR_Total[2] = 0;
						DR_Total[3] = 0;
						DR_Total[4] = 0;
						DR_Total[5] = 0;
						DR_Total[6] = 0;
						DR_Total[7] = 0;
					}

					// Reset per table, so each group subtotal covers only its own rows.
					SubTotal[0] = 0;
					SubTotal[1] = 0;
					SubTotal[2] = 0;
					SubTotal[3] = 0;
					SubTotal[4] = 0;
					SubTotal[5] = 0;
					SubTotal[6] = 0;
					SubTotal[7] = 0;

					for (int intMsCnt = 0, loopTo27 = dtBuf.Rows.Count - 1; intMsCnt <= loopTo27; intMsCnt++)
					{
						SubTotal[0] += Conversions.ToDecimal(dtBuf.Rows[intMsCnt]["TOTALKIN"]);
						SubTotal[1] += Conversions.ToDecimal(dtBuf.Rows[intMsCnt]["GENKIN"]);
						SubTotal[2] += Conversions.ToDecimal(dtBuf.Rows[intMsCnt]["KOGITTE"]);
						SubTotal[3] += Conversions.ToDecimal(dtBuf.Rows[intMsCnt]["FURI"]);
						SubTotal[4] += Conversions.ToDecimal(dtBuf.Rows[intMsCnt]["TEGATA"]);
						SubTotal[5] += Conversions.ToDecimal(dtBuf.Rows[intMsCnt]["SONOTA"]);
						SubTotal[6] += Conversions.ToDecimal(dtBuf.Rows[intMsCnt]["KIN"]);
						SubTotal[7] += Conversions.ToDecimal(dtBuf.Rows[intMsCnt]["ZAN"]);
					}

					if (dtBuf.Rows.Count != 0)
					{
						// Appends the group's "＊GRP_RM計＊" row. The leading "＊" in SEQSK_RM is what
						// the later loops use to tell total rows from detail rows.
						dtBuf.Rows.Add(new object[] { Conversions.ToString(dtBuf.Rows[0]["GRP_CD"]), Conversions.ToString(dtBuf.Rows[0]["GRP_RM"]), Conversions.ToString(dtBuf.Rows[0]["JIGYOU_CD"]), Conversions.ToString(dtBuf.Rows[0]["JIGYOU_RM"]), "", "＊" + Conversions.ToString(dtBuf.Rows[0]["GRP_RM"]) + "計＊", "", SubTotal[0], SubTotal[1], SubTotal[2], SubTotal[3], SubTotal[4], SubTotal[5], SubTotal[6], SubTotal[7], "0%", 0, 0 });
					}

					// The bound includes the subtotal row just added, but the "＊" test leaves it
					// out, so DR_Total only gathers detail rows.
					for (CNT24 = dtBuf.Rows.Count - 1, CNT25 = 0; CNT25 <= CNT24; CNT25 += 1)
					{
						if ((Com06.Com06_SubStr(Conversions.ToString(dtBuf.Rows[CNT25]["SEQSK_RM"]), 1, 2) ?? "") != ("＊" ?? ""))
						{
							DR_Total[0] += Conversions.ToDecimal(dtBuf.Rows[CNT25]["TOTALKIN"]);
							DR_Total[1] += Conversions.ToDecimal(dtBuf.Rows[CNT25]["GENKIN"]);
							DR_Total[2] += Conversions.ToDecimal(dtBuf.Rows[CNT25]["KOGITTE"]);
							DR_Total[3] += Conversions.ToDecimal(dtBuf.Rows[CNT25]["FURI"]);
							DR_Total[4] += Conversions.ToDecimal(dtBuf.Rows[CNT25]["TEGATA"]);
							DR_Total[5] += Conversions.ToDecimal(dtBuf.Rows[CNT25]["SONOTA"]);
							DR_Total[6] += Conversions.ToDecimal(dtBuf.Rows[CNT25]["KIN"]);
							DR_Total[7] += Conversions.ToDecimal(dtBuf.Rows[CNT25]["ZAN"]);
						}
					}
				}

				// 全体の合計
				if (MDL_LU19_Main.m_Joken.Tyohyo == MDL_LU19_001.TyohyoSyu.Jisseki)
				{
					// The loop above writes a JIGYOU_CD total only when the next table's code
					// differs, so the last JIGYOU_CD's total and the overall total are written
					// here.
					SubTotal[0] = 0;
					SubTotal[1] = 0;
					SubTotal[2] = 0;
					SubTotal[3] = 0;
					SubTotal[4] = 0;
					SubTotal[5] = 0;
					SubTotal[6] = 0;
					SubTotal[7] = 0;

					for (int CNT26 = 0, loopTo28 = PO_ds.Tables.Count - 1; CNT26 <= loopTo28; CNT26++)
					{
						var pDt = PO_ds.Tables[CNT26];

						// データがあるかどうか
						if (pDt.Rows.Count == 0)
						{
							PO_ds.Tables.RemoveAt(CNT26);
						}
						else
						{
							// 小計行以外を合計する
							for (int cnt2 = 0, loopTo29 = pDt.Rows.Count - 1; cnt2 <= loopTo29; cnt2++)
							{
								// Sums every detail row across all tables into the overall
								// figures, leaving out the "＊" subtotal rows.
								if ((Com06.Com06_SubStr(Conversions.ToString(pDt.Rows[cnt2]["SEQSK_RM"]), 1, 2) ?? "") != ("＊" ?? ""))
								{
									SubTotal[0] += Conversions.ToDecimal(pDt.Rows[cnt2]["TOTALKIN"]);
									SubTotal[1] += Conversions.ToDecimal(pDt.Rows[cnt2]["GENKIN"]);
									SubTotal[2] += Conversions.ToDecimal(pDt.Rows[cnt2]["KOGITTE"]);
									SubTotal[3] += Conversions.ToDecimal(pDt.Rows[cnt2]["FURI"]);
									SubTotal[4] += Conversions.ToDecimal(pDt.Rows[cnt2]["TEGATA"]);
									SubTotal[5] += Conversions.ToDecimal(pDt.Rows[cnt2]["SONOTA"]);
									SubTotal[6] += Conversions.ToDecimal(pDt.Rows[cnt2]["KIN"]);
									SubTotal[7] += Conversions.ToDecimal(pDt.Rows[cnt2]["ZAN"]);
								}
							}
						}

						// 全体の合計を挿入
						if (CNT26 == checked(PO_ds.Tables.Count - 1))
						{
							// On the last table, appends the final JIGYOU_CD total from DR_Total,
							// then the overall total labelled with FK01.gstrKaiRyk.
							pDt.Rows.Add(new object[] { Conversions.ToString(pDt.Rows[0]["GRP_CD"]), Conversions.ToString(pDt.Rows[0]["GRP_RM"]), Conversions.ToString(pDt.Rows[0]["JIGYOU_CD"]), Conversions.ToString(pDt.Rows[0]["JIGYOU_RM"]), "", "＊" + Conversions.ToString(pDt.Rows[0]["JIGYOU_RM"]) + "計＊", "", DR_Total[0], DR_Total[1], DR_Total[2], DR_Total[3], DR_Total[4], DR_Total[5], DR_Total[6], DR_Total[7], "0%", 0, 0 });
							pDt.Rows.Add(new object[] { Conversions.ToString(pDt.Rows[0]["GRP_CD"]), Conversions.ToString(pDt.Rows[0]["GRP_RM"]), Conversions.ToString(pDt.Rows[0]["JIGYOU_CD"]), Conversions.ToString(pDt.Rows[0]["JIGYOU_RM"]), "", "＊" + FK01.gstrKaiRyk + "計＊", "", SubTotal[0], SubTotal[1], SubTotal[2], SubTotal[3], SubTotal[4], SubTotal[5], SubTotal[6], SubTotal[7], "0%", 0, 0 });
						}
					}
				}

				for (int CNT26 = 0, loopTo30 = PO_ds.Tables.Count - 1; CNT26 <= loopTo30; CNT26++)
				{
					for (int intMsCnt = 0, loopTo31 = PO_ds.Tables[CNT26].Rows.Count - 1; intMsCnt <= loopTo31; intMsCnt++)
					{
						// Only total rows get a recomputed rate. Their "0%" placeholder becomes
						// KIN over TOTALKIN, so TOTALKIN 200000 with KIN 50000 gives 25 before
						// formatting, and a zero TOTALKIN keeps "0%".
						if ((Com06.Com06_SubStr(Conversions.ToString(PO_ds.Tables[CNT26].Rows[intMsCnt]["SEQSK_RM"]), 1, 2) ?? "") == ("＊" ?? ""))
						{
							if (Conversions.ToInteger(PO_ds.Tables[CNT26].Rows[intMsCnt]["TOTALKIN"]) != 0)
							{
								PO_ds.Tables[CNT26].Rows[intMsCnt]["RITU"] = Com06.ToEffectiveDigit_Zero(Conversions.ToString(Conversions.ToInteger(PO_ds.Tables[CNT26].Rows[intMsCnt]["KIN"]) / (double)Conversions.ToInteger(PO_ds.Tables[CNT26].Rows[intMsCnt]["TOTALKIN"]) * 100d), 0) + "%";
							}
							else
							{
								PO_ds.Tables[CNT26].Rows[intMsCnt]["RITU"] = "0%";
							}
						}
					}
				}

				// Reached only when every step above has finished without an exception.
				COMMITFLG = 0;

			}
			catch (Exception ex)
			{
				// ProjectData records and then clears the Visual Basic error state around the
				// handling, and COMMITFLG keeps its -255.
				ProjectData.SetProjectError(ex);
				var er = ex;
				var st = new StackTrace();
				var sf = st.GetFrame(0);
				// Frame 0 of a stack trace taken inside the catch is the method running it. The
				// message therefore ends with its declaring type and method name after the
				// exception text.
				PO_ErrMsg = er.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType + "\r\n" + sf.GetMethod().Name;
				ProjectData.ClearProjectError();
			}

			return COMMITFLG;
		}

		/// <summary>
		/// Doubles every single quote so a value can sit inside a single-quoted SQL or
		/// DataTable.Select literal: "ab'c" becomes "ab''c". A null input is returned as null,
		/// which string concatenation then treats as empty.
		/// </summary>
		private static string QuoteEscape(string value)
		{
			return value == null ? null : value.Replace("'", "''");
		}
	}
}
