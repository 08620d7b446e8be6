/*
 * Reads the item-skip rows for the current company from C11_KOUMOKU and applies each row's item
 * name to the entry screen. Header items are applied by setting their controls' TabStop to false,
 * and grid items by setting IsSkip on the matching m_SpdInfo.Fld column entry. ShrinkHeaderPanel
 * hides each header sub-panel that has no visible child and sets grpHd's height to fit the lowest
 * visible panel, also storing it in m_grpHdHeight. Both methods return 0 on success and -255 on
 * failure, with the reason in PO_ErrMsg.
 */
using System;
using System.Data;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using static MiteRio.SpdComm2;
using static MiteRio.FK01;

namespace MiteRio
{
	public partial class FRM_D01_001 : FRM_COM01_001
	{

		/// <summary>
		/// Nothing here turns a tab stop or skip flag back on, so a control already at TabStop
		/// false stays that way whatever the table holds. A row whose name matches no case has no
		/// effect, and a duplicate row only sets the same flag again.
		/// </summary>
		private int SkipSetting_By_C11_KOUMOKU(ref string PO_ErrMsg)
		{
			// Starts at the failure code, so the non-Inv error exit and the catch path both return
			// -255; only the Inv branch and a completed loop set 0.
			int arErrorNO = -255;
			Com01Def.Com01Err comErr;
			string sSql;
			DataSet dsTable = null;

			try
			{
				// Cleared first, so a 0 result, including the Inv exit, always comes with an empty
				// message.
				PO_ErrMsg = "";

				//-----------------------------------
				//共通データ準備
				//-----------------------------------
				sSql = "";
				sSql = sSql + "SELECT";
				sSql = sSql + " A.* ";
				sSql = sSql + "FROM";
				sSql = sSql + " C11_KOUMOKU AS A ";
				// Only rows with DEN_BNR_CD 'C' and both CHECK_FL and SIYO_KBN equal to 1 for
				// company gstrKaiCd are loaded.
				sSql = sSql + "WHERE";
				sSql = sSql + " A.DEN_BNR_CD = 'C' AND";
				sSql = sSql + " A.CHECK_FL = 1 AND";
				sSql = sSql + " A.SIYO_KBN = 1 AND";
				// Single quotes in the company code are doubled, so a code such as O'X becomes
				// 'O''X' and stays one SQL string literal.
				sSql = sSql + " A.KAISYA_CD = '" + Strings.Replace(gstrKaiCd, "'", "''") + "' ";

				dsTable = new DataSet();
				comErr = gcnnMain.ExecuteAdapter(sSql, ref dsTable, "");

				if (comErr != Com01Def.Com01Err.Ok)
				{
					// An Inv result counts as success with nothing to skip: it returns 0 and
					// applies no skips.
					if (comErr == Com01Def.Com01Err.Inv)
					{
						arErrorNO = 0;
						return arErrorNO;
					}
					else
					{
						PO_ErrMsg = "項目スキップテーブルの読み込みに失敗しました。";
						return arErrorNO;
					}
				}

				//-------------------------------------------
				//スキップ項目をセットする
				//-------------------------------------------
				int rCnt5;
				// An empty table gives -1 here, so the loop body never runs and the method still
				// returns 0.
				var loopTo = checked(dsTable.Tables[0].Rows.Count - 1);
				for (rCnt5 = 0; rCnt5 <= loopTo; rCnt5++)
				{
					// The item name is trimmed before matching, so trailing spaces from a
					// fixed-width column still match. The comparison is case-sensitive.
					switch (Strings.Trim(Conversions.ToString(dsTable.Tables[0].Rows[rCnt5]["KOUMOKU"])))
					{
						// Besides turning off tab stops on the three radio buttons, this is the
						// only case that also sets a form field, m_IsSkip_MitState.
						case "MIT_STATE":
							{
								//処理状態
								radMitState_Kari.TabStop = false;
								radMitState_Mit.TabStop = false;
								radMitState_Sit.TabStop = false;
								m_IsSkip_MitState = true;
								break;
							}
						case "JYU_KAKUDO":
							{
								//入力精度
								txtJyuKakudo.TabStop = false;
								break;
							}
						case "DEN_YMD":
							{
								//伝票日付
								txtDenYmd.TabStop = false;
								break;
							}
						case "TAN_CD":
							{
								//担当者
								txtTanCd.TabStop = false;
								break;
							}
						case "GOTANTOU":
							{
								//御担当
								txtGotantou.TabStop = false;
								break;
							}
						case "NOUNYU_CD":
							{
								//納入先ｺｰﾄﾞ
								txtNounyuCd.TabStop = false;
								break;
							}
						case "NOUNYU_NM1":
							{
								//納入先１
								txtNounyuNm1.TabStop = false;
								break;
							}
						case "NOUNYU_NM2":
							{
								//納入先２
								txtNounyuNm2.TabStop = false;
								break;
							}
						case "POST_NO":
							{
								//郵便番号
								txtPostNo.TabStop = false;
								break;
							}
						case "ADR1":
							{
								//住所１
								txtAdr1.TabStop = false;
								break;
							}
						case "ADR2":
							{
								//住所２
								txtAdr2.TabStop = false;
								break;
							}
						case "TELNO":
							{
								//電話番号
								txtTelNo.TabStop = false;
								break;
							}
						case "TIKU_CD":
							{
								//地区
								txtTikuCd.TabStop = false;
								break;
							}
						// SHIHA_HOU turns off both the code and name boxes, while SHIHAHOU_CD and
						// SHIHAHOU_NM below each turn off one. NOUNYU_KIGEN and YUKO_KIGEN pair
						// with their _CD/_NM cases the same way.
						case "SHIHA_HOU":
							{
								//支払方法
								txtShihaHouCd.TabStop = false;
								txtShihaHouNm.TabStop = false;
								break;
							}
						case "NOUNYU_KIGEN":
							{
								//納品期限
								txtNounyuKigenCd.TabStop = false;
								txtNounyuKigenNm.TabStop = false;
								break;
							}
						case "YUKO_KIGEN":
							{
								//有効期限
								txtYukoKigenCd.TabStop = false;
								txtYukoKigenNm.TabStop = false;
								break;
							}
						case "KENMEI":
							{
								//案件
								txtKenmei.TabStop = false;
								break;
							}
						case "TEKI_CD":
							{
								//摘要
								txtTekiCd.TabStop = false;
								break;
							}
						case "TEKI_NM1":
							{
								//摘要
								txtTekiNm1.TabStop = false;
								break;
							}
						case "TEKI_NM2":
							{
								//摘要
								txtTekiNm2.TabStop = false;
								break;
							}
						case "MEMO":
							{
								//メモ
								btnMemo.TabStop = false;
								break;
							}
						// From here the names map to grid column slots in m_SpdInfo.Fld, and the
						// case order does not follow slot order: LOSS_FL is 1, CUT_KBN 2 and
						// DENKU_CD 3. A change to the grid's column layout needs these indexes
						// updated.
						case "DENKU_CD":
							{
								//伝区
								m_SpdInfo.Fld[3].IsSkip = true;
								break;
							}
						case "LOSS_FL":
							{
								//処理
								m_SpdInfo.Fld[1].IsSkip = true;
								break;
							}
						case "JYU_SUMI_FL":
							{
								//受済
								m_SpdInfo.Fld[4].IsSkip = true;
								break;
							}
						case "HIN_NM1":
							{
								//品名
								m_SpdInfo.Fld[6].IsSkip = true;
								break;
							}
						// Dimension groups follow a fixed pattern: SUNPOU_n sits at 8, 11, 14 or
						// 17, and KOUSA_n_P and KOUSA_n_N take the next two slots. For example,
						// SUNPOU_2 is 11, KOUSA_2_P is 12 and KOUSA_2_N is 13.
						case "SUNPOU_1":
							{
								//寸法1
								m_SpdInfo.Fld[8].IsSkip = true;
								break;
							}
						case "SUNPOU_2":
							{
								//寸法2
								m_SpdInfo.Fld[11].IsSkip = true;
								break;
							}
						case "SUNPOU_3":
							{
								//寸法3
								m_SpdInfo.Fld[14].IsSkip = true;
								break;
							}
						case "SUNPOU_4":
							{
								//寸法4
								m_SpdInfo.Fld[17].IsSkip = true;
								break;
							}
						case "KOUSA_1_P":
							{
								//公差1(+)
								m_SpdInfo.Fld[9].IsSkip = true;
								break;
							}
						case "KOUSA_1_N":
							{
								//公差1(-)
								m_SpdInfo.Fld[10].IsSkip = true;
								break;
							}
						case "KOUSA_2_P":
							{
								//公差2(+)
								m_SpdInfo.Fld[12].IsSkip = true;
								break;
							}
						case "KOUSA_2_N":
							{
								//公差2(-)
								m_SpdInfo.Fld[13].IsSkip = true;
								break;
							}
						case "KOUSA_3_P":
							{
								//公差3(+)
								m_SpdInfo.Fld[15].IsSkip = true;
								break;
							}
						case "KOUSA_3_N":
							{
								//公差3(-)
								m_SpdInfo.Fld[16].IsSkip = true;
								break;
							}
						case "KOUSA_4_P":
							{
								//公差4(+)
								m_SpdInfo.Fld[18].IsSkip = true;
								break;
							}
						case "KOUSA_4_N":
							{
								//公差4(-)
								m_SpdInfo.Fld[19].IsSkip = true;
								break;
							}
						case "KIKAKU":
							{
								//規格
								m_SpdInfo.Fld[7].IsSkip = true;
								break;
							}
						case "SOUKO_CD":
							{
								//倉庫ｺｰﾄﾞ
								m_SpdInfo.Fld[23].IsSkip = true;
								break;
							}
						case "INSU":
							{
								//員数
								m_SpdInfo.Fld[21].IsSkip = true;
								break;
							}
						case "SUR_TANI_NM":
							{
								//数量単位
								m_SpdInfo.Fld[27].IsSkip = true;
								break;
							}
						case "JUR":
							{
								//受注数量
								m_SpdInfo.Fld[22].IsSkip = true;
								break;
							}
						case "MIT_NAGASA":
							{
								//見積長さ
								m_SpdInfo.Fld[28].IsSkip = true;
								break;
							}
						case "G_TANKA_KBN":
							{
								//原単区分
								m_SpdInfo.Fld[25].IsSkip = true;
								break;
							}
						case "GENTANKA":
							{
								//原単価
								m_SpdInfo.Fld[30].IsSkip = true;
								break;
							}
						case "GENKA":
							{
								//原金額
								m_SpdInfo.Fld[31].IsSkip = true;
								break;
							}
						case "TANKA_KBN":
							{
								//単価区分
								m_SpdInfo.Fld[26].IsSkip = true;
								break;
							}
						case "TANKA":
							{
								//単価
								m_SpdInfo.Fld[32].IsSkip = true;
								break;
							}
						case "KIN":
							{
								//金額
								m_SpdInfo.Fld[33].IsSkip = true;
								break;
							}
						case "BIKOU":
							{
								//備考
								m_SpdInfo.Fld[34].IsSkip = true;
								break;
							}
						case "SIRSK_CD":
							{
								//仕入先ｺｰﾄﾞ
								m_SpdInfo.Fld[35].IsSkip = true;
								break;
							}
						case "CHECK_MK":
							{
								//製番
								m_SpdInfo.Fld[36].IsSkip = true;
								break;
							}
						case "HIN_SYU_CD":
							{
								//品種
								m_SpdInfo.Fld[37].IsSkip = true;
								break;
							}
						case "CUT_KBN":
							{
								//切文区
								m_SpdInfo.Fld[2].IsSkip = true;
								break;
							}
						case "TANI_JUR":
							{
								//単位受注
								m_SpdInfo.Fld[20].IsSkip = true;
								break;
							}
						case "KAZEI_CD":
							{
								//課税
								m_SpdInfo.Fld[38].IsSkip = true;
								break;
							}
						// IKKATUZEI returns to a header control, so not every case after the grid
						// block is a grid column.
						case "IKKATUZEI":
							{
								//一括税
								txtZeiSum.TabStop = false;
								break;
							}
						case "SHIHAHOU_CD":
							{
								//支払方法ｺｰﾄﾞ
								txtShihaHouCd.TabStop = false;
								break;
							}
						case "SHIHAHOU_NM":
							{
								//支払方法名
								txtShihaHouNm.TabStop = false;
								break;
							}
						case "NOUNYUKIGEN_CD":
							{
								//納品期限ｺｰﾄﾞ
								txtNounyuKigenCd.TabStop = false;
								break;
							}
						case "NOUNYUKIGEN_NM":
							{
								//納品期限名
								txtNounyuKigenNm.TabStop = false;
								break;
							}
						case "YUKOKIGEN_CD":
							{
								//有効期限ｺｰﾄﾞ
								txtYukoKigenCd.TabStop = false;
								break;
							}
						case "YUKOKIGEN_NM":
							{
								//有効期限名
								txtYukoKigenNm.TabStop = false;
								break;
							}
					}
				}

				// Reached only after every row is applied. An exception partway through keeps the
				// flags already set by earlier rows but returns -255.
				arErrorNO = 0;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception ex1 = ex;
				// Frame 0 of a new stack trace is this method, so the message adds the form's type
				// name and this method's name after the exception text.
				var sTrace = new System.Diagnostics.StackTrace().GetFrame(0);
				PO_ErrMsg = ex1.Message + "\r\n\r\n" + sTrace.GetMethod().ReflectedType.ToString() + "\r\n" + sTrace.GetMethod().Name; // エラーメッセージ
				ProjectData.ClearProjectError();
			}
			finally
			{
				try
				{
					// Runs on every path, including both early returns. An exception while
					// disposing is swallowed, so the return value chosen above is kept.
					if (dsTable is object)
					{
						dsTable.Dispose();
						dsTable = null;
					}
				}
				catch (Exception ex2)
				{
					ProjectData.SetProjectError(ex2);
					Exception ex = ex2;
					ProjectData.ClearProjectError();
				}
			}

			return arErrorNO;
		}

		/// <summary>
		///     ヘッダ部のパネルを明細部のスキップ設定に
		/// </summary>
		/// <param name="PO_ErrMsg"></param>
		/// <returns></returns>
		private int ShrinkHeaderPanel(ref string PO_ErrMsg)
		{
			// Returns 0 once grpHd has been resized, or -255 with PO_ErrMsg set if an exception
			// occurs.
			int functionReturnValue = -255;
			System.Windows.Forms.Control ctl = new System.Windows.Forms.Control();
			var pnl = new System.Windows.Forms.Control();
			bool bFound;
			int intVerticalSize = 0;

			try
			{
				PO_ErrMsg = "";

				//-------------
				//パネルの初期設定
				//-------------
				foreach (System.Windows.Forms.Control currentCtl in pnlHd.Controls)
				{
					ctl = currentCtl;
					// Only direct children of pnlHd whose runtime type name is exactly "Panel" are
					// considered. Controls nested deeper, or a subclass with another type name,
					// are not treated as panels.
					if (Operators.CompareString(ctl.GetType().Name, "Panel", false) == 0)
					{
						//パネル内のコントロールが見えているか
						bFound = false;
						// A panel with no child controls keeps bFound false and is hidden.
						foreach (System.Windows.Forms.Control currentCtl1 in ctl.Controls)
						{
							if (currentCtl1.Visible == true)
							{
								bFound = true;
								break;
							}
						}

						//パネル内のコントロールが全て見えていない場合は、パネル全体を非表示に
						if (bFound == false)
						{
							ctl.Visible = false;
						}
						else
						{
							ctl.Visible = true;
						}
					}
				}

				//-------------
				//パネルの再配置
				//-------------
				foreach (System.Windows.Forms.Control currentCtl2 in pnlHd.Controls)
				{
					ctl = currentCtl2;
					{
						var withBlock = ctl;
						// This second pass depends on the first, because it measures only the
						// panels left visible. The non-short-circuit & evaluates both tests.
						if (Operators.CompareString(withBlock.GetType().Name, "Panel", false) == 0 & withBlock.Visible == true)
						{
							// The height is taken from the lowest bottom edge, not from the sum of
							// heights. For example, panels ending at 40 and 95 give 95, so grpHd
							// becomes 132.
							if (checked(withBlock.Top + withBlock.Height) > intVerticalSize)
							{
								intVerticalSize = checked(withBlock.Top + withBlock.Height);
							}
						}
					}
				}
				// The fixed 37 is added on top of the panels' extent. If no panel is visible,
				// intVerticalSize stays 0 and grpHd becomes 37.
				grpHd.Height = checked(intVerticalSize + 37);
				// The computed height is also stored in m_grpHdHeight, not only applied to grpHd.
				m_grpHdHeight = grpHd.Height;
				functionReturnValue = 0;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception ex1 = ex;
				var sTrace = new System.Diagnostics.StackTrace().GetFrame(0);
				PO_ErrMsg = ex1.Message + "\r\n\r\n" + sTrace.GetMethod().ReflectedType.ToString() + "\r\n" + sTrace.GetMethod().Name; // エラーメッセージ
				ProjectData.ClearProjectError();
			}

			return functionReturnValue;
		}
	}
}
