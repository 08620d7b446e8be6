/*
 * Builds order (発注) data, meaning a header plus body lines, from either an order-received record
 * (CLS_D06_Jyu) or a production record (CLS_D61_Prd), and re-derives tax for the lines already
 * held in m_HtuNew. Both builders follow the same path. They reset the output header, copy header
 * fields, filter the source lines and number the chosen ones from 1. For each line they map the
 * slip-type code and look up its short name in m_DenkuHtu, then choose the quantity, unit price,
 * amount and tax. Each line then goes through AutoCalc_LineZei and AddToTotalByZeirit, and
 * CalcDenpyoZei(false) finishes the run. They read the form state m_Target, m_Sirsk and m_KjnDate,
 * the master arrays m_DenkuHtu, m_KazeiSir and m_KazeiAll, and m_FK08SirTnkArg, so these need to
 * be set up before a call. The two builders return 0 on success, 15 when no line qualifies, and
 * -255 with PO_ErrMsg filled on any failure.
 */
using System.Data.Common;
using System.Data.SqlClient;
using Microsoft.VisualBasic;
using System;
using System.Windows.Forms;
using System.Collections.Generic;
namespace MiteRio
{
	public partial class FRM_D21_001 : FRM_COM01_001
	{
		/// <summary>
		/// Converts one order-received record into order data. With PI_SirskCd blank, it takes
		/// every eligible line that is not tied to a relay supplier. With a supplier code, it takes
		/// only the eligible lines whose SIRSK_CD matches exactly, and it also records the source
		/// order and line on each new line.
		/// </summary>
		private int MakeHtuData_From_JyuData(ref CLS_D06_Jyu.gtypJyuHd PI_JyuData, ref CLS_D21_Htu.gtypHtuHd PO_HtuData, ref string PO_ErrMsg, string PI_SirskCd = "")
		{
			// -255 is the failure result. It stays in place for both early error returns and for
			// the catch block, and it is replaced only by 15 or 0 at the end.
			int functionReturnValue = -255;
			
			bool blnDispFlg = false;
			CLS_D21_Htu.gtypHtuBd udt_HtuBd = default;
			int ii = 0;
			
			try
			{
				PO_ErrMsg = "";
				// The code is trimmed so that a value of only spaces is treated the same as no
				// supplier in the blank checks further down.
				PI_SirskCd = Strings.Trim(PI_SirskCd);
				
				//異常終了時に返すために初期化しておく
				PO_HtuData.Initialize();
				
				//納期日は、発注書発行機能の中で再計算する
				PO_HtuData.DEN_YMD = PI_JyuData.DEN_YMD;
				PO_HtuData.NOUKI_YMD = PI_JyuData.NOUKI_YMD;
				PO_HtuData.KAKOU_FL = m_Target.KAKOU_FL;
				PO_HtuData.GENKAKE_FL = m_Target.GENKAKE_FL;
				PO_HtuData.HTU_STATE = FKDef.genmHtuState.Htu;
				PO_HtuData.TAX_PROC_FL = m_Target.TAX_PROC_FL;
				//リレー仕入情報の発注データ作成の時、外部データ番号は、
				//現在の受注データの受注データ番号になる。
				PO_HtuData.JDATA_NO = PI_JyuData.JDATA_NO;
				PO_HtuData.JYU_NO = PI_JyuData.JYU_NO;
				PO_HtuData.KENMEI = PI_JyuData.KENMEI;
				PO_HtuData.CHOKUSO_NM1 = PI_JyuData.NOUNYU_NM1;
				PO_HtuData.CHOKUSO_NM2 = PI_JyuData.NOUNYU_NM2;
				PO_HtuData.POST_NO = PI_JyuData.POST_NO;
				PO_HtuData.ADR1 = PI_JyuData.ADR1;
				PO_HtuData.ADR2 = PI_JyuData.ADR2;
				PO_HtuData.TELNO = PI_JyuData.TELNO;
				PO_HtuData.CNTER_Jyu = PI_JyuData.CNTER;
				PO_HtuData.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;
				PO_HtuData.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
				PO_HtuData.CNTER_Sir = m_Sirsk.CNTER;
				//仕入先毎にデータを作る時、明細行番号は１からスタートさせるため、
				//Ｆｏｒ文の外でカウントインクリメントを行う処理は使わない
				
				int loopTo = PI_JyuData.Bd.Count - 1;
				for (int ix = 0; ix <= loopTo; ix++)
				{
					blnDispFlg = false;
					
					//制御行付きの受注明細は対象外
					//伝区コードが490はリレー商品の制御行
					//また混植の行は発注対象外
					if (PI_JyuData.Bd[ix].LINE_NO < FK01.gunyTAX_LAST_LINE_NO && (Strings.StrComp(PI_JyuData.Bd[ix].DENKU_CD, "490", CompareMethod.Binary) != 0) && PI_JyuData.Bd[ix].HDATA_NO == 0)
					{
						// The blank-supplier check picks one of two filters. The relay-count
						// filter is used when there is no supplier, and the exact supplier-code
						// match is used otherwise.
						if (Strings.StrComp(PI_SirskCd, "", CompareMethod.Binary) == 0)
						{
							//リレー仕入先コードに設定を行っているレコードは対象外
							//リレー商品以外は、RelaySirMeiCntが０になっているので、そのまま処理が動く
							if (PI_JyuData.Bd[ix].RelaySirMeiCnt == 0)
							{
								blnDispFlg = true;
							}
						}
						else
						{
							//関連仕入処理で仕入先の指定がある場合は、
							//リレー情報かどうかにかかわらず、仕入先コードを同一にする
							if (Strings.StrComp(PI_JyuData.Bd[ix].SIRSK_CD, PI_SirskCd, CompareMethod.Binary) == 0)
							{
								blnDispFlg = true;
							}
						}
					}
					
					if (blnDispFlg)
					{
						// The counter uses checked arithmetic, so an overflow throws, ends up in
						// the catch block, and the method returns -255.
						ii = checked(ii + 1);
						// The shared line buffer is re-initialized on each pass so that fields
						// skipped by the branches below, such as SOUKO_CD for lot-managed
						// processing lines, do not carry values over from the previous line.
						udt_HtuBd.Initialize();
						udt_HtuBd.LINE_NO = ii;
						//◆発注
						//   010 掛発
						//   020 現発
						//   012/022 課発
						//   013/023 課仕
						switch (PI_JyuData.Bd[ix].DENKU_CD ?? "")
						{
							// The source slip type and m_Target.GENKAKE_FL together pick the order
							// slip type. For example, "422" becomes "022" when GENKAKE_FL is Cash
							// and "012" otherwise.
							case "410": // 課税・現種
							case "420": // 課税・現金
									switch (m_Target.GENKAKE_FL)
									{
										case FKDef.genmGenKakeFl.Cash:
												udt_HtuBd.DENKU_CD = "020"; // 現発
												break;
										default:
												udt_HtuBd.DENKU_CD = "010"; // 掛発
												break;
									}
									break;

							case "412":
							case "422":
									//20210920 リレー商品の発注を掛売上げの発注にする対応
									switch (m_Target.GENKAKE_FL)
									{
										case FKDef.genmGenKakeFl.Cash:
												udt_HtuBd.DENKU_CD = "022"; // 課発
												break;
										default:
												udt_HtuBd.DENKU_CD = "012"; // 課発
												break;
									}
									break;

							case "413":
							case "423":
									//リレー商品は、非課の現金仕入という伝区は存在しないので、
									//非課税の個別仕入（課仕）と同じ処理にする
									switch (m_Target.GENKAKE_FL)
									{
										case FKDef.genmGenKakeFl.Cash:
												udt_HtuBd.DENKU_CD = "023"; // 課仕
												break;
										default:
												udt_HtuBd.DENKU_CD = "013"; // 課仕
												break;
									}
									break;

							default:
									// Any other source slip type stops the whole conversion. The
									// message lists the order number, data number, line SEQ, line
									// number and slip type so the offending line can be found.
									PO_ErrMsg = "システムエラーです。" + Constants.vbCrLf + "発注対象の受注明細に予期しない伝区が入力されています。" + Constants.vbCrLf + "（受注No＝" + PI_JyuData.JYU_NO + Constants.vbCrLf + "  受注データNo＝" + PI_JyuData.JDATA_NO + Constants.vbCrLf + "　受注明細SEQ＝" + PI_JyuData.Bd[ix].JMEI_SEQ + Constants.vbCrLf + "　受注行No＝" + PI_JyuData.Bd[ix].LINE_NO + Constants.vbCrLf + "　伝区コード＝" + PI_JyuData.Bd[ix].DENKU_CD + Constants.vbCrLf + "　伝区略称＝" + PI_JyuData.Bd[ix].DENKU_RM + "）";
									return functionReturnValue;
						}

						// The mapped code has to exist in m_DenkuHtu. A return value of -1 aborts
						// the conversion, and any other index supplies the short name.
						int DenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, udt_HtuBd.DENKU_CD);
						if (DenkuIdx == -1)
						{
							//該当する伝区がないのでエラー
							PO_ErrMsg = "システムエラーです。" + Constants.vbCrLf + "伝区マスタに伝区コード＝" + udt_HtuBd.DENKU_CD + "のレコードがありません。";
							return functionReturnValue;
						}
						else
						{
							udt_HtuBd.DENKU_RM = m_DenkuHtu[DenkuIdx].DENKU_RM;
						}
						udt_HtuBd.NYUUKA_FL = FKDef.genmNyuukaFl.Mi;
						//受注側が直送の場合は入力値をクリアする。入力値判別は、直送が優先
						if (PI_JyuData.Bd[ix].CHOKUSO_FL != 0)
						{
							udt_HtuBd.SOUKO_CD = "";
							udt_HtuBd.SOUKO_RM = "";
							udt_HtuBd.Sou_JIGYOU_CD = "";
						}
						else
						{
							if (m_Target.KAKOU_FL == 0)
							{
								udt_HtuBd.SOUKO_CD = PI_JyuData.Bd[ix].SOUKO_CD;
								udt_HtuBd.SOUKO_RM = PI_JyuData.Bd[ix].SOUKO_RM;
								udt_HtuBd.Sou_JIGYOU_CD = PI_JyuData.Bd[ix].Sou_JIGYOU_CD;
							}
							else if (PI_JyuData.Bd[ix].Hin_LOT_FL == 0)
							{
								udt_HtuBd.SOUKO_CD = PI_JyuData.Bd[ix].SOUKO_CD;
								udt_HtuBd.SOUKO_RM = PI_JyuData.Bd[ix].SOUKO_RM;
								udt_HtuBd.Sou_JIGYOU_CD = PI_JyuData.Bd[ix].Sou_JIGYOU_CD;
							}
						}
						udt_HtuBd.HIN_CD = PI_JyuData.Bd[ix].HIN_CD;
						udt_HtuBd.HIN_NM1 = PI_JyuData.Bd[ix].HIN_NM1;
						udt_HtuBd.KIKAKU = PI_JyuData.Bd[ix].KIKAKU;
						udt_HtuBd.SUNPOU_1 = PI_JyuData.Bd[ix].SUNPOU_1;
						udt_HtuBd.SUNPOU_2 = PI_JyuData.Bd[ix].SUNPOU_2;
						udt_HtuBd.SUNPOU_3 = PI_JyuData.Bd[ix].SUNPOU_3;
						udt_HtuBd.SUNPOU_4 = PI_JyuData.Bd[ix].SUNPOU_4;
						udt_HtuBd.KOUSA_1_P = PI_JyuData.Bd[ix].KOUSA_1_P;
						udt_HtuBd.KOUSA_1_N = PI_JyuData.Bd[ix].KOUSA_1_N;
						udt_HtuBd.KOUSA_2_P = PI_JyuData.Bd[ix].KOUSA_2_P;
						udt_HtuBd.KOUSA_2_N = PI_JyuData.Bd[ix].KOUSA_2_N;
						udt_HtuBd.KOUSA_3_P = PI_JyuData.Bd[ix].KOUSA_3_P;
						udt_HtuBd.KOUSA_3_N = PI_JyuData.Bd[ix].KOUSA_3_N;
						udt_HtuBd.KOUSA_4_P = PI_JyuData.Bd[ix].KOUSA_4_P;
						udt_HtuBd.KOUSA_4_N = PI_JyuData.Bd[ix].KOUSA_4_N;
						udt_HtuBd.Kou_HIJYU = PI_JyuData.Bd[ix].Kou_HIJYU;
						udt_HtuBd.Hyo_METUKE = PI_JyuData.Bd[ix].Hyo_METUKE;
						udt_HtuBd.Hin_JIGYOU_CD = PI_JyuData.Bd[ix].Hin_JIGYOU_CD;
						udt_HtuBd.Hin_SYOKEIHI_FL = 0;
						udt_HtuBd.Hin_JUR_HSU_FL = PI_JyuData.Bd[ix].Hin_JUR_HSU_FL;
						udt_HtuBd.Hin_KAZEI_SIRCD = PI_JyuData.Bd[ix].Hin_KAZEI_SIRCD;
						udt_HtuBd.Hin_LOT_FL = PI_JyuData.Bd[ix].Hin_LOT_FL;
						udt_HtuBd.Hin_ZAIKO_YOUHI = PI_JyuData.Bd[ix].Hin_ZAIKO_YOUHI;
						udt_HtuBd.Hin_SUR_KANRI_KBN = PI_JyuData.Bd[ix].Hin_SUR_KANRI_KBN;
						udt_HtuBd.HIN_SYU_CD = PI_JyuData.Bd[ix].HIN_SYU_CD;
						udt_HtuBd.HIN_SYU_RM = PI_JyuData.Bd[ix].HIN_SYU_RM;
						udt_HtuBd.HIN_SYU_BNR = PI_JyuData.Bd[ix].HIN_SYU_BNR;
						// When the line has a delivery date, the order line's date is moved
						// earlier by Hin_LEAD_TIME days. With a lead time of 3, the result is
						// three days before the order-received date, formatted as yyyyMMdd. A
						// blank date leaves NOUKI_YMD as Initialize set it.
						if (Strings.StrComp(Strings.Trim(PI_JyuData.Bd[ix].NOUKI_YMD), "", CompareMethod.Binary) != 0)
						{
							//納期日は他とちょっと異なる
							udt_HtuBd.NOUKI_YMD = Com06.Com06_ToDate(PI_JyuData.Bd[ix].NOUKI_YMD, Com06.DATESTR_TYPE.YMD).AddDays(checked(PI_JyuData.Bd[ix].Hin_LEAD_TIME * -1)).ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo);
						}
						udt_HtuBd.INSU = PI_JyuData.Bd[ix].INSU;
						udt_HtuBd.SUR_TANI_NM = PI_JyuData.Bd[ix].SUR_TANI_NM;
						udt_HtuBd.JUR = PI_JyuData.Bd[ix].JUR;
						udt_HtuBd.HTU_NAGASA = PI_JyuData.Bd[ix].JYU_NAGASA;
						// Processing orders always use unit-price type "P", whatever the source
						// line has. This also decides the quantity basis and the unit-price lookup
						// below.
						if (m_Target.KAKOU_FL == FKDef.genmKakouFl.Kakou)
						{
							udt_HtuBd.G_TANKA_KBN = "P";
						}
						else
						{
							udt_HtuBd.G_TANKA_KBN = PI_JyuData.Bd[ix].G_TANKA_KBN;
						}
						udt_HtuBd.BIKOU = PI_JyuData.Bd[ix].BIKOU;
						udt_HtuBd.JDATA_NO = PI_JyuData.JDATA_NO;
						udt_HtuBd.JYU_NO = PI_JyuData.JYU_NO;
						udt_HtuBd.JMEI_SEQ = PI_JyuData.Bd[ix].JMEI_SEQ;
						udt_HtuBd.JLINE_NO = PI_JyuData.Bd[ix].LINE_NO;
						udt_HtuBd.CHOKUSO_FL = PI_JyuData.Bd[ix].CHOKUSO_FL; //20201214
						udt_HtuBd.Kei_JUR_KEI_FL = PI_JyuData.Bd[ix].Kei_JUR_KEI_FL;
						udt_HtuBd.TANI_JUR = PI_JyuData.Bd[ix].TANI_JUR;
						// Only a call that names a supplier links the new line back to the source
						// data number and line SEQ.
						if (Strings.StrComp(PI_SirskCd, "", CompareMethod.Binary) != 0)
						{
							//関連仕入処理から呼ばれている時は、関連情報を登録する
							udt_HtuBd.DOUJIHTU_JDATA_NO = PI_JyuData.JDATA_NO;
							udt_HtuBd.DOUJIHTU_JMEI_SEQ = PI_JyuData.Bd[ix].JMEI_SEQ;
						}
						// The order-side tax code comes from the source tax code. "A9" becomes
						// "Q9", "A3" becomes "Q3", and every other code, blank included, becomes
						// "Q2".
						if (Strings.StrComp(PI_JyuData.Bd[ix].KAZEI_CD, "A9", CompareMethod.Binary) == 0)
						{
							udt_HtuBd.KAZEI_CD = "Q9";
						}
						else if (Strings.StrComp(PI_JyuData.Bd[ix].KAZEI_CD, "A3", CompareMethod.Binary) == 0)
						{
							udt_HtuBd.KAZEI_CD = "Q3";
						}
						else
						{
							udt_HtuBd.KAZEI_CD = "Q2";
						}
						// The index returned by FK07_GetKazeiIdx is used directly to read KAZEI_RM
						// from m_KazeiSir.
						int kzIdx = FK07.FK07_GetKazeiIdx(ref m_KazeiSir, udt_HtuBd.KAZEI_CD);
						udt_HtuBd.KAZEI_RM = m_KazeiSir[kzIdx].KAZEI_RM;
						string strZeiDate = default;
						//20210607 追加 至急対応
						//税率の決定日付 行ごとの納期日、なければ日付キー日付、
						if (Strings.StrComp(Strings.Trim(udt_HtuBd.NOUKI_YMD), "", CompareMethod.Binary) != 0)
						{
							strZeiDate = udt_HtuBd.NOUKI_YMD;
						}
						else
						{
							strZeiDate = m_KjnDate.TaxKjnYmd;
						}
						// The tax rate depends on both the tax code and the chosen date. This lets
						// lines with different delivery dates get different rates under the same
						// code.
						udt_HtuBd.ZEIRIT = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, udt_HtuBd.KAZEI_CD, strZeiDate);
						// Unit-price type "K" prices by JUR, and every other type prices by INSU.
						// For example, a "P" processing line uses INSU as SUR.
						if (Strings.StrComp(udt_HtuBd.G_TANKA_KBN, "K", CompareMethod.Binary) == 0)
						{
							udt_HtuBd.SUR = udt_HtuBd.JUR;
						}
						else
						{
							udt_HtuBd.SUR = udt_HtuBd.INSU;
						}
						switch (udt_HtuBd.DENKU_CD ?? "")
						{
							case "010":
							case "020":
									// For "010"/"020" lines, the source GENTANKA is reused only
									// when the kinou flag is on and the unit-price type was not
									// changed. A processing line forced to "P" from a different
									// type therefore gets its price from FK08.GetSirTnk, using the
									// price arguments held in m_FK08SirTnkArg.
									if (FK01.gkinoHTU_USE_GENKATOTANKA == true && Strings.StrComp(udt_HtuBd.G_TANKA_KBN, PI_JyuData.Bd[ix].G_TANKA_KBN, CompareMethod.Binary) == 0)
									{
										udt_HtuBd.TANKA = PI_JyuData.Bd[ix].GENTANKA;
									}
									else
									{
										FK08.GetSirTnk(m_FK08SirTnkArg, udt_HtuBd.HIN_CD, udt_HtuBd.G_TANKA_KBN, ref udt_HtuBd.TANKA, FKDef.genmKakerituYouhi.NotNeed);
									}
									break;

							default:
									// The other slip types ("012"/"013"/"022"/"023") take the unit
									// price straight from the source line.
									udt_HtuBd.TANKA = PI_JyuData.Bd[ix].TANKA;
									break;
						}
						switch (udt_HtuBd.DENKU_CD ?? "")
						{
							case "010":
							case "020":
									//仕入金抹消端数
									udt_HtuBd.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(Convert.ToDouble(udt_HtuBd.SUR * udt_HtuBd.TANKA), 0, (Com07.Com07_RoundKbn)PO_HtuData.KNG_HSU_FL, true));
									break;

							default:
									// When the price or quantity is zero on these slip types, the
									// source amount KIN is kept unchanged instead of computing 0.
									// This preserves lines whose amount was entered directly.
									if (udt_HtuBd.TANKA == 0.0m || udt_HtuBd.SUR == 0.0m)
									{
										udt_HtuBd.KIN = PI_JyuData.Bd[ix].KIN;
									}
									else
									{
										//仕入金抹消端数
										udt_HtuBd.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(Convert.ToDouble(udt_HtuBd.SUR * udt_HtuBd.TANKA), 0, (Com07.Com07_RoundKbn)PO_HtuData.KNG_HSU_FL, true));
									}
									break;
						}

						udt_HtuBd.IKKATUZEI = 0.0m;
						// Line tax is computed from the rounded amount, the header's tax-process
						// flag, the supplier's tax rounding flag and the rate. ZEIOFF and ZEI are
						// written back into the line before it is totalled and added.
						AutoCalc_LineZei(udt_HtuBd.KIN, m_Target.TAX_PROC_FL, PO_HtuData.TAX_HSU_FL, udt_HtuBd.ZEIRIT, ref udt_HtuBd.ZEIOFF, ref udt_HtuBd.ZEI);
						AddToTotalByZeirit(udt_HtuBd.KAZEI_CD, udt_HtuBd.KAZEI_RM, udt_HtuBd.ZEIRIT, udt_HtuBd.KIN, udt_HtuBd.ZEIOFF, udt_HtuBd.ZEI);
						PO_HtuData.Bd.Add(udt_HtuBd);
					}
				}

				// When no source line passes the filters, the result is 15 and CalcDenpyoZei is
				// not run. PO_HtuData then holds the header fields with an empty body.
				if (PO_HtuData.Bd.Count == 0)
				{
					functionReturnValue = 15;
					return functionReturnValue;
				}
				//明細分ループがおわったら消費税の再計算
				CalcDenpyoZei(false);
				// Success is reported only after CalcDenpyoZei(false) has run over the totals
				// built line by line above.
				functionReturnValue = 0;
			}
			catch (Exception ex)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);
				
				Exception exThrow = ex;
				// Frame 0 of a StackTrace created here is this method, so the message ends with
				// this class and method name after the exception text.
				System.Diagnostics.StackFrame cf = (new System.Diagnostics.StackTrace()).GetFrame(0);
				PO_ErrMsg = exThrow.Message + "\r\n\r\n" + cf.GetMethod().ReflectedType.ToString() + "\r\n" + cf.GetMethod().Name;
				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}
			
			return functionReturnValue;
		}
		//発注先明細作成（製造情報から）
		private int MakeHtuData_From_PrdData(ref CLS_D61_Prd.gtypPrdHd PI_PrdData, ref CLS_D21_Htu.gtypHtuHd PO_HtuData, ref string PO_ErrMsg, List<int> PI_PMeiSeqLst = null)
		{
			int functionReturnValue = -255;
			
			bool blnDispFlg = false;
			CLS_D21_Htu.gtypHtuBd udt_HtuBd = default;
			int ii = 0;
			
			string strZeiDate;
			bool dataFlg = false;
			try
			{
				PO_ErrMsg = "";
				
				//異常終了時に返すために初期化しておく
				PO_HtuData.Initialize();
				
				//納期日は、発注書発行機能の中で再計算する
				PO_HtuData.DEN_YMD = PI_PrdData.DEN_YMD;
				PO_HtuData.NOUKI_YMD = m_KjnDate.StartUpSysYmd;
				PO_HtuData.HTU_STATE = FKDef.genmHtuState.Htu;
				// The header's tax-process flag is copied from m_Target before
				// m_Target.TAX_PROC_FL is replaced by the supplier's value below. Lines are then
				// taxed with the supplier's value.
				PO_HtuData.TAX_PROC_FL = m_Target.TAX_PROC_FL;
				PO_HtuData.JDATA_NO = 0;
				PO_HtuData.JYU_NO = "";
				// These writes change the shared m_Target. After this call, it points at the
				// production data (PDATA_NO) instead of an order-received record and carries the
				// supplier's cash/credit and tax-process flags.
				m_Target.JDATA_NO = 0;
				m_Target.PDATA_NO = PI_PrdData.DATA_NO;
				m_Target.GENKAKE_FL = m_Sirsk.GENKAKE_FL;
				m_Target.TAX_PROC_FL = m_Sirsk.TAX_PROC_FL;
				PO_HtuData.KENMEI = "";
				PO_HtuData.CHOKUSO_NM1 = "";
				PO_HtuData.CHOKUSO_NM2 = "";
				PO_HtuData.POST_NO = "";
				PO_HtuData.ADR1 = "";
				PO_HtuData.ADR2 = "";
				PO_HtuData.TELNO = "";
				PO_HtuData.TEKI_CD = "";
				PO_HtuData.TEKI_NM1 = "";
				PO_HtuData.TEKI_NM2 = "";
				PO_HtuData.MEMO = "";
				PO_HtuData.CNTER_Jyu = -1;
				PO_HtuData.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;
				PO_HtuData.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
				PO_HtuData.CNTER_Sir = m_Sirsk.CNTER;

				//仕入先毎にデータを作る時、明細行番号は１からスタートさせるため、Ｆｏｒ文の外でカウントインクリメントを行う処理は使わない
				int loopTo = PI_PrdData.Bd.Count - 1;
				for (int ix = 0; ix <= loopTo; ix++)
				{
					blnDispFlg = false;
					var Bd = PI_PrdData.Bd[ix];
					//指定された製造明細SEQの明細だけを発注対象にする
					int cc = PI_PMeiSeqLst?.Count ?? 0;
					if (cc > 0)
					{
						int loopTo1 = cc - 1;
						for (int i1 = 0; i1 <= loopTo1; i1++)
						{
							if (Bd.MEI_SEQ == PI_PMeiSeqLst[i1])
							{
								blnDispFlg = true;
								break;
							}
						}
					}
					// The local Bd is used only for the SEQ match. Every field copied below is
					// read from PI_PrdData.Bd[ix] directly.
					Bd = default;
					if (blnDispFlg)
					{
						dataFlg = true;
						ii = checked(ii + 1);
						udt_HtuBd.Initialize();
						udt_HtuBd.LINE_NO = ii;
						//20250515変更
						//製品製造では仕入先の現金・掛区分で伝区を決める
						switch (m_Target.GENKAKE_FL)
						{
							case FKDef.genmGenKakeFl.Cash:
									udt_HtuBd.DENKU_CD = "020"; // 現発
									break;

							default:
									udt_HtuBd.DENKU_CD = "010"; // 掛発
									break;
						}

						int DenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, udt_HtuBd.DENKU_CD);
						if (DenkuIdx == -1)
						{
							//該当する伝区がないのでエラー
							PO_ErrMsg = "システムエラーです。" + Constants.vbCrLf + "伝区マスタに伝区コード＝" + udt_HtuBd.DENKU_CD + "のレコードがありません。";
							return functionReturnValue;
						}
						else
						{
							udt_HtuBd.DENKU_RM = m_DenkuHtu[DenkuIdx].DENKU_RM;
						}
						udt_HtuBd.NYUUKA_FL = FKDef.genmNyuukaFl.Mi;
						udt_HtuBd.SOUKO_CD = PI_PrdData.Bd[ix].Z_SOUKO_CD;
						udt_HtuBd.SOUKO_RM = PI_PrdData.Bd[ix].Z_SOUKO_RM;
						udt_HtuBd.Sou_JIGYOU_CD = "";
						udt_HtuBd.HIN_CD = PI_PrdData.Bd[ix].HIN_CD;
						udt_HtuBd.HIN_NM1 = PI_PrdData.Bd[ix].HIN_NM1;
						udt_HtuBd.KIKAKU = PI_PrdData.Bd[ix].KIKAKU;
						udt_HtuBd.SUNPOU_1 = PI_PrdData.Bd[ix].Z_SUNPOU_1;
						udt_HtuBd.SUNPOU_2 = PI_PrdData.Bd[ix].Z_SUNPOU_2;
						udt_HtuBd.SUNPOU_3 = PI_PrdData.Bd[ix].Z_SUNPOU_3;
						udt_HtuBd.SUNPOU_4 = PI_PrdData.Bd[ix].Z_SUNPOU_4;
						udt_HtuBd.Kou_HIJYU = PI_PrdData.Bd[ix].Kou_HIJYU;
						udt_HtuBd.Hyo_METUKE = PI_PrdData.Bd[ix].Hyo_METUKE;
						udt_HtuBd.Hin_JUR_HSU_FL = PI_PrdData.Bd[ix].Hin_JUR_HSU_FL;
						udt_HtuBd.Hin_LOT_FL = PI_PrdData.Bd[ix].Hin_LOT_FL;
						udt_HtuBd.Hin_ZAIKO_YOUHI = PI_PrdData.Bd[ix].Hin_ZAIKO_YOUHI;
						udt_HtuBd.Hin_SUR_KANRI_KBN = PI_PrdData.Bd[ix].Hin_SUR_KANRI_KBN;
						udt_HtuBd.Hin_JIGYOU_CD = "";
						udt_HtuBd.Hin_SYOKEIHI_FL = 0;
						udt_HtuBd.HIN_SYU_CD = PI_PrdData.Bd[ix].HIN_SYU_CD;
						udt_HtuBd.HIN_SYU_RM = PI_PrdData.Bd[ix].HIN_SYU_RM;
						udt_HtuBd.HIN_SYU_BNR = PI_PrdData.Bd[ix].HIN_SYU_BNR;
						udt_HtuBd.INSU = PI_PrdData.Bd[ix].Z_INSU;
						udt_HtuBd.JUR = PI_PrdData.Bd[ix].Z_JUR;
						// Unlike the order path, which copies JYU_NAGASA, the order length here is
						// computed by AutoCalc_HtuNagasa from SUNPOU_4 and INSU.
						AutoCalc_HtuNagasa(udt_HtuBd.SUNPOU_4, udt_HtuBd.INSU, ref udt_HtuBd.HTU_NAGASA);
						udt_HtuBd.SUR_TANI_NM = PI_PrdData.Bd[ix].TANI_NM;
						udt_HtuBd.TANI_JUR = PI_PrdData.Bd[ix].Z_TANI_JUR;
						// Every line takes the header's delivery date, which is StartUpSysYmd. The
						// tax-rate date below therefore falls back to TaxKjnYmd only when that
						// value is blank.
						udt_HtuBd.NOUKI_YMD = PO_HtuData.NOUKI_YMD;
						udt_HtuBd.BIKOU = PI_PrdData.Bd[ix].BIKOU;
						udt_HtuBd.JDATA_NO = 0;
						udt_HtuBd.JYU_NO = "";
						udt_HtuBd.JMEI_SEQ = 0;
						udt_HtuBd.JLINE_NO = 0;
						udt_HtuBd.PDATA_NO = PI_PrdData.DATA_NO;
						udt_HtuBd.PMEI_SEQ = PI_PrdData.Bd[ix].MEI_SEQ;
						udt_HtuBd.CHECK_MK = PI_PrdData.Bd[ix].CHECK_MK;
						udt_HtuBd.G_TANKA_KBN = PI_PrdData.Bd[ix].Z_G_TANKA_KBN;
						udt_HtuBd.CHOKUSO_FL = 0; //20201214
						udt_HtuBd.Kei_JUR_KEI_FL = PI_PrdData.Bd[ix].Kei_JUR_KEI_FL;
						// The tax code is the item's purchase tax code as stored, with no A-to-Q
						// mapping like the one the order path uses.
						udt_HtuBd.KAZEI_CD = PI_PrdData.Bd[ix].Hin_KAZEI_SIRCD;
						int kzIdx = FK07.FK07_GetKazeiIdx(ref m_KazeiSir, udt_HtuBd.KAZEI_CD);
						udt_HtuBd.KAZEI_RM = m_KazeiSir[kzIdx].KAZEI_RM;
						//20210607 追加 至急対応
						//税率の決定日付 行ごとの納期日、なければ日付キー日付
						if (Strings.StrComp(Strings.Trim(udt_HtuBd.NOUKI_YMD), "", CompareMethod.Binary) != 0)
						{
							strZeiDate = udt_HtuBd.NOUKI_YMD;
						}
						else
						{
							strZeiDate = m_KjnDate.TaxKjnYmd;
						}
						udt_HtuBd.ZEIRIT = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, udt_HtuBd.KAZEI_CD, strZeiDate);
						if (Strings.StrComp(udt_HtuBd.G_TANKA_KBN, "K", CompareMethod.Binary) == 0)
						{
							udt_HtuBd.SUR = udt_HtuBd.JUR;
						}
						else
						{
							udt_HtuBd.SUR = udt_HtuBd.INSU;
						}
						// Because the slip type here is always "010" or "020", the default
						// branches in this switch and the next are not taken by the current
						// mapping.
						switch (udt_HtuBd.DENKU_CD ?? "")
						{
							case "010":
							case "020":
									if (FK01.gkinoHTU_USE_GENKATOTANKA == true && Strings.StrComp(udt_HtuBd.G_TANKA_KBN, PI_PrdData.Bd[ix].Z_G_TANKA_KBN, CompareMethod.Binary) == 0)
									{
										udt_HtuBd.TANKA = PI_PrdData.Bd[ix].Z_TANKA;
									}
									else
									{
										FK08.GetSirTnk(m_FK08SirTnkArg, udt_HtuBd.HIN_CD, udt_HtuBd.G_TANKA_KBN, ref udt_HtuBd.TANKA, FKDef.genmKakerituYouhi.NotNeed);
									}
									break;

							default:
									udt_HtuBd.TANKA = PI_PrdData.Bd[ix].Z_TANKA;
									break;
						}

						switch (udt_HtuBd.DENKU_CD ?? "")
						{
							case "010":
							case "020":
									//仕入金抹消端数
									udt_HtuBd.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(Convert.ToDouble(udt_HtuBd.SUR * udt_HtuBd.TANKA), 0, (Com07.Com07_RoundKbn)PO_HtuData.KNG_HSU_FL, true));
									break;

							default:
									if (udt_HtuBd.TANKA == 0.0m || udt_HtuBd.SUR == 0.0m)
									{
										udt_HtuBd.KIN = PI_PrdData.Bd[ix].Z_KIN;
									}
									else
									{
										//仕入金抹消端数
										udt_HtuBd.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(Convert.ToDouble(udt_HtuBd.SUR * udt_HtuBd.TANKA), 0, (Com07.Com07_RoundKbn)PO_HtuData.KNG_HSU_FL, true));
									}
									break;
						}
						udt_HtuBd.IKKATUZEI = 0.0m;
						AutoCalc_LineZei(udt_HtuBd.KIN, m_Target.TAX_PROC_FL, PO_HtuData.TAX_HSU_FL, udt_HtuBd.ZEIRIT, ref udt_HtuBd.ZEIOFF, ref udt_HtuBd.ZEI);
						AddToTotalByZeirit(udt_HtuBd.KAZEI_CD, udt_HtuBd.KAZEI_RM, udt_HtuBd.ZEIRIT, udt_HtuBd.KIN, udt_HtuBd.ZEIOFF, udt_HtuBd.ZEI);
						PO_HtuData.Bd.Add(udt_HtuBd);
					}
				}

				// dataFlg is set whenever a line is selected, so 15 means no production line
				// matched the SEQ list.
				if (!dataFlg)
				{
					//該当する製造明細がない場合は異常
					functionReturnValue = 15;
					return functionReturnValue;
				}
				//明細分ループがおわったら消費税の再計算
				CalcDenpyoZei(false);
				functionReturnValue = 0;
			}
			catch (Exception ex)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);
				
				Exception exThrow = ex;
				System.Diagnostics.StackFrame cf = (new System.Diagnostics.StackTrace()).GetFrame(0);
				PO_ErrMsg = exThrow.Message + "\r\n\r\n" + cf.GetMethod().ReflectedType.ToString() + "\r\n" + cf.GetMethod().Name;
				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}
			
			return functionReturnValue;
		}
		
		/// <summary>
		/// Re-derives tax for the lines in m_HtuNew. Lines numbered at or above
		/// gunyTAX_LAST_LINE_NO are moved out to m_TaxLineOldData, and every other line has its
		/// ZEIOFF and ZEI recomputed and totalled. Recomputation uses the supplier's tax rounding
		/// flag from m_Sirsk.
		/// </summary>
		private int PullOutTaxInfoFromBdList(ref string PO_ErrMsg)
		{
			int functionReturnValue = -255;
			
			CLS_D21_Htu.gtypHtuBd udtHtuBd = default;
			List<int> DelUpdDenpyoSeqLst = new List<int>();
			try
			{
				PO_ErrMsg = "";
				
				int loopTo = m_HtuNew.Bd.Count - 1;
				for (int i1 = 0; i1 <= loopTo; i1++)
				{
					udtHtuBd = default;
					udtHtuBd = m_HtuNew.Bd[i1];
					// This check splits the lines: control lines are only collected by HMEI_SEQ,
					// and ordinary lines are recalculated and added to the totals.
					if (udtHtuBd.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO)
					{
						//制御行付きの受注明細は集計から外す物の一つ
						//解除する時に制御行を消さないといけないので、伝票SEQを格納する
						DelUpdDenpyoSeqLst.Add(udtHtuBd.HMEI_SEQ);
					}
					else
					{
						AutoCalc_LineZei(udtHtuBd.KIN, m_Target.TAX_PROC_FL, m_Sirsk.TAX_HSU_FL, udtHtuBd.ZEIRIT, ref udtHtuBd.ZEIOFF, ref udtHtuBd.ZEI);
						AddToTotalByZeirit(udtHtuBd.KAZEI_CD, udtHtuBd.KAZEI_RM, udtHtuBd.ZEIRIT, udtHtuBd.KIN, udtHtuBd.ZEIOFF, udtHtuBd.ZEI);
					}
					// The line is stored back at the same index so the recalculated ZEIOFF and ZEI
					// stay in m_HtuNew. Control lines are written back unchanged.
					m_HtuNew.Bd[i1] = udtHtuBd;
				}
				//制御行付きの受注明細は集計から外す
				//解除する時に制御行を消さないといけないので、旧を別のリストに入れる
				//removeAtは大きい添字に対して実行していかないと結果的に間違ったのが削除され、
				//制御行が残るので新しい方から消していく
				if (DelUpdDenpyoSeqLst.Count > 0)
				{
					int loopTo1 = DelUpdDenpyoSeqLst.Count - 1;
					for (int i1 = 0; i1 <= loopTo1; i1++)
					{
						// Each collected SEQ removes one line, the last one in the list with that
						// HMEI_SEQ. For example, with SEQs [5,6,7] and 7 collected, the entry at
						// index 2 is copied to m_TaxLineOldData and then removed.
						for (int di = m_HtuNew.Bd.Count - 1; di >= 0; di += -1)
						{
							CLS_D21_Htu.gtypHtuBd tBd;
							tBd = default;
							tBd = m_HtuNew.Bd[di];
							if (tBd.HMEI_SEQ == DelUpdDenpyoSeqLst[i1])
							{
								m_TaxLineOldData.Add(tBd);
								m_HtuNew.Bd.RemoveAt(di);
								break;
							}
						}
					}
				}
				// The slip-level recalculation runs only when the tax-process flag is DenUti.
				// Under other flags, only the per-line results and totals from the loop above
				// apply.
				if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
				{
					CalcDenpyoZei(false);
				}
				
				functionReturnValue = 0;
			}
			catch (Exception ex)
			{
				Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);
				
				Exception exThrow = ex;
				System.Diagnostics.StackFrame cf = (new System.Diagnostics.StackTrace()).GetFrame(0);
				PO_ErrMsg = exThrow.Message + "\r\n\r\n" + cf.GetMethod().ReflectedType.ToString() + "\r\n" + cf.GetMethod().Name;
				Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
			}
			return functionReturnValue;
		}
	}
}
