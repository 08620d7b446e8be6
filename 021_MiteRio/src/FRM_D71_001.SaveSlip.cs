/*
 * Validates a deposit slip's header and detail rows, prepares the rows for saving, runs the
 * insert, update or delete, and then runs the follow-up steps. ErrCheck_2 returns 0 or -255 and
 * reports the control, sheet cell or message to point the user at. UpdateBdList then writes tax
 * fields and sequence numbers into m_NykNew.Bd and rebuilds m_DoujiSousai from the offset rows.
 * bgwKousin_DoWork picks the database call from m_BgKousin.TaskType and records the outcome in
 * m_BgKousin. On completion an event is raised, and FRM_D71_001_AfterBgwKousin reads m_BgKousin to
 * show warnings and run the simultaneous clearing and offset steps.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
	public partial class FRM_D71_001 : FRM_COM01_001
	{
		private int ErrCheck_2(ref System.Windows.Forms.Control PO_FocusCtl, ref int PO_ErrRow, ref int PO_ErrCol, ref string PO_ErrMsg)
		{
			// Each early return and any caught exception yield -255; only reaching the end of the
			// try block sets 0.
			int argErrCheck_2 = -255;
			int ret;
			var ListD = new List<CLS_D71_Nyk.gtypNykHd>();
			int i = 0;
			int lDenkuIdx;
			bool bSousaiGyo = false;

			try
			{
				// Outputs are reset first, so an error that is not tied to a sheet cell reaches
				// the caller as row and column -1.
				PO_FocusCtl = null;
				PO_ErrRow = -1;
				PO_ErrCol = -1;
				PO_ErrMsg = "";

				// The duplicate slip number check runs only in Add_2 or DoujiSousai mode, and only
				// when slip numbers are typed in by the user.
				if (m_Mode == MyMode.Add_2 || m_Mode == MyMode.DoujiSousai)
				{
					if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
					{
						if (Operators.CompareString(txtDenNo.Text, "", false) == 0)
						{
							PO_FocusCtl = this.txtDenNo;
							PO_ErrMsg = "伝票Noを入力して下さい。";
							return argErrCheck_2;
						}

						{
							// From and To both get the entered number, so the search matches
							// exactly that slip; Initialize clears conditions left over from an
							// earlier search.
							ref CLS_D71_Nyk.gtypSearch withBlock = ref m_clsNyk.m_Joken;
							withBlock.Initialize();
							withBlock.DenNo_Fr = txtDenNo.Text.ToString();
							withBlock.DenNo_To = txtDenNo.Text.ToString();
						}

						// A result of 15 lets validation continue without a prompt. A result of 0
						// means a slip with this number exists. Any other result returns -255 with
						// the message GetDenpyoLst put into PO_ErrMsg.
						ret = m_clsNyk.GetDenpyoLst(ref ListD, ref PO_ErrMsg, true);

						if (ret != 15) //取消し以外
						{
							if (ret == 0) //検索できた
							{
								// No is the default button, so pressing Enter does not reuse an
								// existing number.
								switch (MessageBox.Show("入力された伝票Noは既に存在していますが、\r\nこの伝票Noで新規伝票の登録を続行しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2))
								{
									case DialogResult.Yes:
										{
											// だいじょぶです
											break;
										}

									case DialogResult.No:
										{
											PO_FocusCtl = this.txtDenNo;
											// The message stays empty, so the caller only moves
											// focus back to the slip number.
											return argErrCheck_2;
										}
								}
							}
							else
							{
								//エラー
								return argErrCheck_2;
							}
						}
					}
				}

				if (!txtDenYmd.Value.HasValue)
				{
					PO_FocusCtl = this.txtDenYmd;
					PO_ErrMsg = "入金日を入力して下さい。";
					return argErrCheck_2;
				}

				// The lower limit applies only when the setting is non-blank. The comparison is a
				// binary string comparison, so it orders dates correctly only when both strings
				// share one layout.
				if (Operators.CompareString(Strings.Trim(FK01.gunyINP_MIN_YMD), "", false) != 0 && Operators.CompareString(FK01.gunyINP_MIN_YMD, txtDenYmd.Text, false) > 0)
				{
					PO_FocusCtl = this.txtDenYmd;
					PO_ErrMsg = "入金日には、入力可能年月日自(" + Com06.ToYMDFormat(FK01.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")以降の日付のみ入力可能です。";
					return argErrCheck_2;
				}

				if (Operators.CompareString(Strings.Trim(FK01.gunyINP_MAX_YMD), "", false) != 0 && Operators.CompareString(txtDenYmd.Text, FK01.gunyINP_MAX_YMD, false) > 0)
				{
					PO_FocusCtl = this.txtDenYmd;
					PO_ErrMsg = "入金日には、入力可能年月日至(" + Com06.ToYMDFormat(FK01.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) + ")以下の日付のみ入力可能です。";
					return argErrCheck_2;
				}

				if (!txtSimeYmd.Value.HasValue)
				{
					PO_FocusCtl = this.txtSimeYmd;
					PO_ErrMsg = "請求締日を入力して下さい。";
					return argErrCheck_2;
				}

				// The closing date may equal the deposit date but not be earlier.
				if (Operators.CompareString(this.txtSimeYmd.Text, txtDenYmd.Text, false) < 0)
				{
					PO_FocusCtl = txtSimeYmd;
					PO_ErrMsg = "請求締日には入金日以降の日付を入力して下さい。";
					return argErrCheck_2;
				}

				checked
				{
					string OUT_SB_RET_YMD = "";
					string OUT_KA_SIME_YMD = "";
					// On failure the message comes from FK01_CheckSimeYmd through PO_ErrMsg; the
					// two output dates are not used further here.
					ret = FK01.FK01_CheckSimeYmd(this.txtSimeYmd.Text, m_SimeYmdChkArgs, ref OUT_SB_RET_YMD, ref OUT_KA_SIME_YMD, ref PO_ErrMsg);
					if (ret != 0)
					{
						PO_FocusCtl = txtSimeYmd;
						return argErrCheck_2;
					}

					if (Operators.CompareString(Strings.Trim(this.txtTanCd.Text), "", false) == 0)
					{
						PO_FocusCtl = txtTanCd;
						PO_ErrMsg = "担当者を入力して下さい。";
						return argErrCheck_2;
					}

					// 明細チェック
					int loopTo = m_NykNew.Bd.Count - 1;
					for (i = 0; i <= loopTo; i++)
					{
						// Each detail takes DanSuu sheet rows, so detail i starts at sheet row
						// i*DanSuu, and a field's Dan offset is added to reach its cell. For
						// example, DanSuu 2 and i 3 give row 6.
						int lGyoNo = i * m_SpdInfo.DanSuu;

						// Rows marked deleted skip every check below, but still take part in the
						// offset-row flag further down.
						if (m_NykNew.Bd[i].DelChk == false)
						{
							bool lFuryo = false;

							// The sign check below runs only when this index is 0 or more.
							lDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_Denku, m_NykNew.Bd[i].DENKU_CD);

							{
								ref var withBlock1 = ref m_SpdInfo.Fld[8];
								FarPoint.Win.Spread.SheetView lSheet = spd1_Main;
								// lFuryo is true when the field 8 cell is editable; sign errors
								// are raised only then. The sheet goes through a local by ref and
								// is written back afterwards.
								lFuryo = SpdComm.GetCellState_Editable(ref lSheet, lGyoNo + withBlock1.Dan, withBlock1.Retu);
								spd1_Main = lSheet;
							}

							// 約手チェック
							switch (m_NykNew.Bd[i].DENKU_CD ?? "")
							{
								case "614":
								case "61D":
								case "61F":
									{
										if (Operators.CompareString(Strings.Trim(m_NykNew.Bd[i].FUR_YMD), "", false) == 0)
										{
											{
												ref var withBlock2 = ref m_SpdInfo.Fld[4];
												PO_ErrRow = checked(lGyoNo + withBlock2.Dan);
												PO_ErrCol = withBlock2.Retu;
											}

											PO_ErrMsg = "振出日を入力して下さい。";
											return argErrCheck_2;
										}

										if (Operators.CompareString(Strings.Trim(m_NykNew.Bd[i].TEG_YMD), "", false) == 0)
										{
											{
												ref var withBlock3 = ref m_SpdInfo.Fld[5];
												PO_ErrRow = checked(lGyoNo + withBlock3.Dan);
												PO_ErrCol = withBlock3.Retu;
											}

											PO_ErrMsg = "手形期日を入力して下さい。";
											return argErrCheck_2;
										}

										if (Operators.CompareString(Strings.Trim(m_NykNew.Bd[i].TEG_YMD_HEN), "", false) == 0)
										{
											{
												ref var withBlock4 = ref m_SpdInfo.Fld[6];
												PO_ErrRow = checked(lGyoNo + withBlock4.Dan);
												PO_ErrCol = withBlock4.Retu;
											}

											PO_ErrMsg = "変換手形期日を入力して下さい。";
											return argErrCheck_2;
										}

										if (Operators.CompareString(m_NykNew.Bd[i].TEG_YMD, m_NykNew.Bd[i].FUR_YMD, false) < 0)
										{
											{
												ref var withBlock5 = ref m_SpdInfo.Fld[5];
												PO_ErrRow = checked(lGyoNo + withBlock5.Dan);
												PO_ErrCol = withBlock5.Retu;
											}

											PO_ErrMsg = "手形期日には振出日以降の日付を入力して下さい。";
											return argErrCheck_2;
										}

										if (Operators.CompareString(m_NykNew.Bd[i].TEG_YMD_HEN, m_NykNew.Bd[i].FUR_YMD, false) < 0)
										{
											{
												ref var withBlock6 = ref m_SpdInfo.Fld[6];
												PO_ErrRow = checked(lGyoNo + withBlock6.Dan);
												PO_ErrCol = withBlock6.Retu;
											}

											PO_ErrMsg = "変換手形期日には振出日以降の日付を入力して下さい。";
											return argErrCheck_2;
										}

										if (Operators.CompareString(m_NykNew.Bd[i].TEG_YMD, this.txtDenYmd.Text, false) < 0)
										{
											{
												ref var withBlock7 = ref m_SpdInfo.Fld[5];
												PO_ErrRow = checked(lGyoNo + withBlock7.Dan);
												PO_ErrCol = withBlock7.Retu;
											}

											PO_ErrMsg = "手形期日には入金日以降の日付を入力して下さい。";
											return argErrCheck_2;
										}

										if (Operators.CompareString(m_NykNew.Bd[i].TEG_YMD_HEN, this.txtDenYmd.Text, false) < 0)
										{
											{
												ref var withBlock8 = ref m_SpdInfo.Fld[6];
												PO_ErrRow = checked(lGyoNo + withBlock8.Dan);
												PO_ErrCol = withBlock8.Retu;
											}

											PO_ErrMsg = "変換手形期日には入金日以降の日付を入力して下さい。";
											return argErrCheck_2;
										}

										break;
									}
							}

							// Applies only to code 618 rows in Add_2 or Edit_2 mode when
							// gunyKAIKEI_SOFT is non-zero. It loads a code list with flag "3" and
							// looks for entry 318.
							if ((((m_Mode == MyMode.Add_2)
								|| (m_Mode == MyMode.Edit_2))
								&& (!Information.IsNothing(m_NykNew.Bd[i].DENKU_CD))
								&& (string.Compare(m_NykNew.Bd[i].DENKU_CD, "618", false) == 0)
								&& (FK01.gunyKAIKEI_SOFT != 0)))
							{
								FK07.gtypFK07Denku[] arrConDenku = null;
								string CONV_TIMING_CI_FL = "3";

								Ctl_GcColorCombo cmb = null;

								string lDenkuErrMsg = "";

								var argintKariKashi = 1;
								ret = FK07.FK07_SetDenkuLst(CONV_TIMING_CI_FL, ref arrConDenku, ref cmb, ref lDenkuErrMsg, argintKariKashi);

								int Cnt;
								int loopTo1 = Information.UBound(arrConDenku);
								for (Cnt = 0; Cnt <= loopTo1; Cnt++)
								{
									if (string.Compare(arrConDenku[Cnt].DENKU_CD, "318", false) == 0)
									{
										// No prompt is needed when entry 318 has a non-zero
										// SIWAKE_FL or the row already names an offset supplier;
										// the scan of the list ends there.
										if (arrConDenku[Cnt].SIWAKE_FL != 0
											|| (m_NykNew.Bd[i].SIRSK_CD.Trim() != string.Empty))
										{
											break;
										}

										bool Iksi = false;
										{
											ref var withBlock11 = ref this.m_SpdInfo.Fld[1];
											PO_ErrRow = checked(lGyoNo + withBlock11.Dan);
											PO_ErrCol = withBlock11.Retu;
										}

										// The form is enabled and the cell editor opened on the
										// row's field 1 so the user can see the row during the
										// prompt. Enabled is set back to false after the answer.
										this.Enabled = true;
										this.HideEditor(false);
										this.spd1.Focus();
										ShowEditor(PO_ErrRow, PO_ErrCol, true, false);

										if (MessageBox.Show("相殺仕入先の指定がありません。このまま登録してよろしいですか？" + "\r\n" + "(支払伝票の「相殺」は仕訳転記されません)", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.Yes)
										{
											Iksi = true;
										}
										Enabled = false;

										// Yes clears the error location and leaves the list scan,
										// so the row's remaining checks continue. No returns -255
										// with an empty message, so the caller only focuses the
										// cell.
										if (Iksi)
										{
											PO_ErrRow = -1;
											PO_ErrCol = -1;
											PO_ErrMsg = "";
											break;
										}
										else
										{
											PO_ErrMsg = "";
											return argErrCheck_2;
										}

									}

								}


							}

							if (lDenkuIdx >= 0)
							{
								// 金額の符号，数量の符号，単価の符号，が一貫しているかどうかチェック
								bool lFugoErr = false;
								string lFugo;

								// Without quantity or unit-price sign information, only the amount
								// sign is used. KNG_FUGO -1 needs KIN <= 0, 1 needs KIN >= 0, and
								// any other value needs KIN = 0. For example, KNG_FUGO 1 with KIN
								// -500 raises a "+" warning.
								if (m_Denku[lDenkuIdx].SUR_FUGO == 0 || m_Denku[lDenkuIdx].TANKA_FUGO == 0)
								{
									// 数量（単価）の正負入力の情報がない

									// 金額の符号情報のみでチェック
									switch (m_Denku[lDenkuIdx].KNG_FUGO)
									{
										case -1:
											{
												lFugo = "-";
												if (lFuryo && m_NykNew.Bd[i].KIN > 0)
												{
													// 符号エラーあり
													lFugoErr = true;
												}

												break;
											}

										case 1:
											{
												lFugo = "+";
												if (lFuryo && m_NykNew.Bd[i].KIN < 0)
												{
													// 符号エラーあり
													lFugoErr = true;
												}

												break;
											}

										default:
											{
												lFugo = "0";
												if (lFuryo && m_NykNew.Bd[i].KIN != 0)
												{
													// 符号エラーあり
													lFugoErr = true;
												}

												break;
											}
									}
								}
								else
								{
									// 数量（単価）の符号情報あり

									switch (m_Denku[lDenkuIdx].KNG_FUGO)
									{
										case -1:
										case 1:
											{
												// Here the expected sign comes from SUR_FUGO times
												// TANKA_FUGO, not from KNG_FUGO itself. For example,
												// -1 * -1 = 1 expects "+", and 1 * -1 = -1 expects
												// "-".
												if (checked(m_Denku[lDenkuIdx].SUR_FUGO * m_Denku[lDenkuIdx].TANKA_FUGO) == 1)
												{
													// 金額計算が＋
													lFugo = "+";
													if (lFuryo && m_NykNew.Bd[i].KIN < 0)
													{
														// 符号エラーあり
														lFugoErr = true;
													}
												}
												else
												{
													// 金額計算が−
													lFugo = "-";
													if (lFuryo && m_NykNew.Bd[i].KIN > 0)
													{
														// 符号エラーあり
														lFugoErr = true;
													}
												}

												break;
											}

										default:
											{
												// 基本的にありえないけど、符号情報なしのため，数量・単価計算の情報のみで判断
												lFugo = "0";
												if (lFuryo && m_NykNew.Bd[i].KIN != 0)
												{
													// 符号エラーあり
													lFugoErr = true;
												}

												break;
											}
									}
								}

								// The sign mismatch is only a warning: Yes clears the error
								// location and goes on to the next row, while No returns -255 with
								// an empty message.
								if (lFugoErr)
								{
									// 符号が合っていない
									{
										ref var withBlock11 = ref m_SpdInfo.Fld[1];
										PO_ErrRow = checked(lGyoNo + withBlock11.Dan);
										PO_ErrCol = withBlock11.Retu;
									}

									this.Enabled = true;
									HideEditor(false);

									// スプレッドにフォーカスを移して自動編集に入るのを防ぐ
									spd1.Focus();
									ShowEditor(PO_ErrRow, PO_ErrCol, true, false);

									DialogResult lAns = MessageBox.Show("伝区が " + m_Denku[lDenkuIdx].DENKU_RM + " の場合、通常は" + "\r\n" + "\r\n" + "   金額＝ " + lFugo + "\r\n" + "\r\n" + "で入力しておく必要があります。（行No＝" + m_NykNew.Bd[i].LINE_NO + "）" + "\r\n" + "このまま続行してもよろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2);

									this.Enabled = false;

									if (lAns == DialogResult.Yes)
									{
										PO_ErrRow = -1;
										PO_ErrCol = -1;
										PO_ErrMsg = "";
									}
									else
									{
										PO_ErrMsg = "";
										return argErrCheck_2;
									}
								}
							}
						}

						// Any row with code 618, deleted or not, sets the flag; it is used only
						// for the Edit_2 notice after the loop.
						if (!bSousaiGyo)
						{
							if (Operators.CompareString(m_NykNew.Bd[i].DENKU_CD, "618", false) == 0)
							{
								bSousaiGyo = true;
							}
						}
					}

					// 合計行数=0なら明細未入力エラー
					if (m_BdTotal.LineCnt == 0)
					{
						{
							// With no lines counted, the error points at field 0 of the first
							// detail row.
							ref var withBlock2 = ref m_SpdInfo.Fld[0];
							PO_ErrRow = checked(0 + withBlock2.Dan);
							PO_ErrCol = withBlock2.Retu;
						}

						PO_ErrMsg = "明細を1行以上入力して下さい。";
						// Outside Add_2 the message adds how to delete the whole slip instead.
						if (m_Mode != MyMode.Add_2)
						{
							PO_ErrMsg = PO_ErrMsg + "\r\n\r\n伝票を削除したい場合は「取消」ボタンクリック→「削除」ボタンクリックして削除モードで伝票を表示後、「更新」ボタンをクリックしてください";
						}

						return argErrCheck_2;
					}
					// 合計行数>255ならエラー
					else if (m_BdTotal.LineCnt > 255)
					{
						{
							ref var withBlock3 = ref m_SpdInfo.Fld[1];
							// Above 255 lines, the error points at field 1 of the last detail in
							// the list.
							PO_ErrRow = checked((m_NykNew.Bd.Count - 1) * m_SpdInfo.DanSuu + withBlock3.Dan);
							PO_ErrCol = withBlock3.Retu;
						}

						PO_ErrMsg = "明細が" + 255 + "行を超えています。";
						return argErrCheck_2;
					}

					// This notice is informational only; validation still returns 0.
					if (bSousaiGyo && m_Mode == MyMode.Edit_2)
					{
						MessageBox.Show("相殺入金の行を含む伝票を修正しようとしています。" + "\r\n" + "相殺入金に対応する同時支払相殺伝票がある場合は、" + "\r\n" + "その支払伝票についても同様に修正して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
					}
				}
				argErrCheck_2 = 0;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception ex2 = ex;
				var st = new StackTrace().GetFrame(0);
				// Frame 0 of a new StackTrace is this method, so the message names its type and
				// method; the return value stays -255.
				PO_ErrMsg = ex2.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				ProjectData.ClearProjectError();
			}

			return argErrCheck_2;
		}

		private int UpdateBdList(ref string PO_ErrMsg)
		{
			// Stays -255 unless every row is processed without an exception.
			int argUpdateBdList = -255;
			int i, j;
			CLS_D71_Nyk.gtypNykBd lcur;

			try
			{
				PO_ErrMsg = "";
				// The array is reset to a single element. Index 0 stays empty, and the duplicate
				// search below starts at 1, so real entries live at index 1 and above.
				m_DoujiSousai = new typDoujiSousai[1];
				// New sequence numbers continue after the highest one already saved. For example,
				// with Max_MEI_SEQ 7 in edit mode, two new rows get 8 and 9; in Add_2 mode
				// numbering starts at 1.
				if (m_Mode == MyMode.Add_2)
				{
					i = 0;
				}
				else
				{
					i = m_NykOld.Max_MEI_SEQ;
				}

				int loopTo = checked(m_NykNew.Bd.Count - 1);
				for (j = 0; j <= loopTo; j++)
				{
					if (m_NykNew.Bd[j].DelChk == false)
					{
						// Changes go to lcur and are stored back into the list at the end of the
						// row; deleted rows get no tax, no number and no offset entry.
						lcur = m_NykNew.Bd[j];
						switch (m_NykNew.Bd[j].DENKU_CD ?? "")
						{
							// These codes use the purchase tax code. The rate is looked up for
							// that code as of the deposit date, then split from KIN into ZEIOFF
							// and ZEI using the customer's rounding flag.
							case "611":
							case "622":
							case "623":
								{
									// 先方消費税を自動計算する
									lcur.KAZEI_CD = FK01.gunyKAZEI_SIR_CD;
									lcur.ZEIRIT = MDL_FK14.FK14_GetZeirit(ref m_Kazei, lcur.KAZEI_CD, txtDenYmd.Text);
									Com07.COM07_CalcZeiOff(lcur.KIN, (decimal)lcur.ZEIRIT, Com07.Com07_Zeikbn.Uti, (Com07.Com07_RoundKbn)m_Toksk.TAX_HSU_FL, ref lcur.ZEIOFF, ref lcur.ZEI);
									break;
								}

							case "617":
							case "618":
							case "621":
							case "61Y":
							case "61Z":
								{
									// 自社消費税を自動計算する
									if (m_Toksk.TAX_PROC_FL != FKDef.genmTaxProcFl.Nasi)
									{
										lcur.KAZEI_CD = FK01.gunyKAZEI_URI_CD;
									}
									else
									{
										lcur.KAZEI_CD = FK01.gunyHIKZI_URI_CD;
									}

									lcur.ZEIRIT = MDL_FK14.FK14_GetZeirit(ref m_Kazei, lcur.KAZEI_CD, txtDenYmd.Text);
									Com07.COM07_CalcZeiOff(lcur.KIN, (decimal)lcur.ZEIRIT, Com07.Com07_Zeikbn.Uti, (Com07.Com07_RoundKbn)m_Toksk.TAX_HSU_FL, ref lcur.ZEIOFF, ref lcur.ZEI);
									break;
								}

							default:
								{
									// gunyTAXKBN が廃止されたため，消費税無しとする
									lcur.KAZEI_CD = "";
									lcur.ZEIRIT = 0;
									lcur.ZEIOFF = lcur.KIN;
									lcur.ZEI = 0m;

									break;
								}
						}

						// Rows that already have a sequence number keep it; only rows with 0 get
						// the next number.
						if (lcur.MEI_SEQ == 0)
						{
							// まだ採番されていない明細なので採番する
							i = checked(i + 1);
							lcur.MEI_SEQ = i;
						}

						// 相殺先の仕入先
						if (Operators.CompareString(lcur.DENKU_CD, "618", false) == 0 && Operators.CompareString(Strings.Trim(lcur.SIRSK_CD), "", false) != 0)
						{
							bool lSaiExists = false;
							int k;

							// 同じコードが登録済か
							int loopTo1 = Information.UBound(m_DoujiSousai);
							for (k = 1; k <= loopTo1; k++)
							{
								if (Operators.CompareString(m_DoujiSousai[k].SIRSK_CD, Strings.Trim(lcur.SIRSK_CD), false) == 0)
								{
									lSaiExists = true;
									break;
								}
							}

							if (!lSaiExists)
							{
								int KenSuTikan = m_DoujiSousai.Length;
								// The array grows by one, and the new entry goes at the old
								// Length, which is the new last index.
								m_DoujiSousai = (typDoujiSousai[])Utils.CopyArray(m_DoujiSousai, new typDoujiSousai[checked(KenSuTikan + 1)]);
								{
									ref var withBlock = ref m_DoujiSousai[KenSuTikan];
									withBlock.SIRSK_CD = Strings.Trim(lcur.SIRSK_CD);
									withBlock.SIRSK_RM = Strings.Trim(lcur.SIRSK_RM);
								}
							}
						}

						m_NykNew.Bd[j] = lcur;
					}
				}

				argUpdateBdList = 0;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception ex2 = ex;
				var st = new StackTrace().GetFrame(0);
				PO_ErrMsg = ex2.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				ProjectData.ClearProjectError();
			}

			return argUpdateBdList;
		}

		private void bgwKousin_DoWork(object sender, DoWorkEventArgs e)
		{
			int ret;

			// The method reads and writes only fields, not controls. Both -150 and -100 become
			// Warikomi, 0 becomes Ok, and anything else becomes Err. A TaskType with no case
			// leaves Result unchanged.
			switch (m_BgKousin.TaskType)
			{
				case bgKousinType.DataInsert:
					{
						// データ追加（入力処理）
						{
							ref var withBlock = ref m_BgKousin;
							ret = m_clsNyk.InsertOneDenpyo(ref m_NykNew, withBlock.MntYmd, true, ref withBlock.ErrMsg, ref m_BgKousin.SaiWrnMsg);
						}

						if (ret == -150 || ret == -100)
						{
							// 警告・割込みの場合
							m_BgKousin.Result = bgKousinResult.Warikomi;
						}
						else if (ret == 0)
						{
							// 正常終了の場合
							m_BgKousin.Result = bgKousinResult.Ok;
						}
						else
						{
							// エラーの場合
							m_BgKousin.Result = bgKousinResult.Err;
						}

						break;
					}

				// Same insert as DataInsert, but success or a warning also sets m_bAutoUnload. A
				// warning additionally appends guidance for entering a deposit for this customer
				// later.
				case bgKousinType.DataInsert_DoujiSousai:
					{
						// データ追加（入力処理）
						{
							ref var withBlock3 = ref m_BgKousin;
							ret = m_clsNyk.InsertOneDenpyo(ref m_NykNew, withBlock3.MntYmd, true, ref withBlock3.ErrMsg, ref m_BgKousin.SaiWrnMsg);
						}

						if (ret == -150 || ret == -100)
						{
							// 警告・割込みの場合
							m_BgKousin.Result = bgKousinResult.Warikomi;
							m_bAutoUnload = true;
							m_BgKousin.ErrMsg = m_BgKousin.ErrMsg + "\r\n" + "\r\n" + "この得意先に対する入金入力を行うには、" + "\r\n" + "支払入力画面の終了後に、メニューから入金入力を開き、" + "\r\n" + "入金入力の新規登録で、得意先コードを入力して下さい。";
						}
						else if (ret == 0)
						{
							// 正常終了の場合
							m_BgKousin.Result = bgKousinResult.Ok;
							m_bAutoUnload = true;
						}
						else
						{
							// エラーの場合
							m_BgKousin.Result = bgKousinResult.Err;
						}

						break;
					}

				case bgKousinType.DataUpdate:
					{
						// データ更新（修正処理）
						{
							ref var withBlock1 = ref m_BgKousin;
							// Updates pass no SaiWrnMsg, so any warning text shown afterwards is
							// whatever the field already held.
							ret = m_clsNyk.UpdateOneDenpyo(ref m_NykNew, withBlock1.MntYmd, true, ref withBlock1.ErrMsg);
						}

						if (ret == -150 || ret == -100)
						{
							// 警告・割込みの場合
							m_BgKousin.Result = bgKousinResult.Warikomi;
						}
						else if (ret == 0)
						{
							// 正常終了の場合
							m_BgKousin.Result = bgKousinResult.Ok;
						}
						else
						{
							// エラーの場合
							m_BgKousin.Result = bgKousinResult.Err;
						}

						break;
					}

				case bgKousinType.DataDelete:
					{
						// データ削除（削除処理）
						{
							ref var withBlock2 = ref m_BgKousin;
							// Deletion works from m_NykOld, the slip as it was loaded, not from
							// the edited m_NykNew.
							ret = m_clsNyk.DeleteOneDenpyo(ref m_NykOld, withBlock2.MntYmd, true, ref withBlock2.ErrMsg);
						}

						if (ret == -150 || ret == -100)
						{
							// 警告・割込みの場合
							m_BgKousin.Result = bgKousinResult.Warikomi;
						}
						else if (ret == 0)
						{
							// 正常終了の場合
							m_BgKousin.Result = bgKousinResult.Ok;
						}
						else
						{
							// エラーの場合
							m_BgKousin.Result = bgKousinResult.Err;
						}

						break;
					}
			}
		}

		private void bgwKousin_ProgressChanged(object sender, ProgressChangedEventArgs e)
		{
		}

		private void bgwKousin_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
		{
			// Follow-up work happens in FRM_D71_001_AfterBgwKousin through this event, not in the
			// completion handler itself.
			RaiseEvent_AfterBgwKousin();
		}

		private void FRM_D71_001_AfterBgwKousin(ref object sender)
		{
			string lAleMsg = "";
			var f11AfterBgwKousinFail = false;

			try
			{
				// The warning from the insert is shown first, whatever the result.
				if (Operators.CompareString(m_BgKousin.SaiWrnMsg, "", false) != 0)
				{
					MessageBox.Show(m_BgKousin.SaiWrnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}

				// On Warikomi or Err the method only makes sure ErrMsg is non-empty and leaves;
				// neither follow-up step runs.
				if (m_BgKousin.Result != bgKousinResult.Ok)
				{
					// 更新処理でエラーが発生した場合
					if (Operators.CompareString(m_BgKousin.ErrMsg, "", false) == 0)
					{
						m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。";
					}

					return;
				}

				// Simultaneous clearing runs before the offset step. If DoujiKesi returns true,
				// DoujiSousai is skipped and SubAfterKousinBtn is not called.
				if (m_bLetDoujiKsi)
				{
					f11AfterBgwKousinFail = DoujiKesi(ref lAleMsg);
					if (f11AfterBgwKousinFail)
					{
						return;
					}
				}

				// 同時支払相殺
				if (m_bLetDoujiSousai)
				{
					// A true result here also keeps SubAfterKousinBtn from running.
					f11AfterBgwKousinFail = DoujiSousai(ref lAleMsg);
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception ex2 = ex;
				var st = new StackTrace().GetFrame(0);
				lAleMsg = ex2.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				ProjectData.ClearProjectError();
			}
			finally
			{
				// Follow-up messages are added to m_BgKick.ErrMsg, with a blank line between them
				// and any text already there.
				if (Operators.CompareString(lAleMsg, "", false) != 0)
				{
					if (Operators.CompareString(m_BgKick.ErrMsg, "", false) != 0)
					{
						m_BgKick.ErrMsg = m_BgKick.ErrMsg + "\r\n\r\n";
					}

					m_BgKick.ErrMsg = m_BgKick.ErrMsg + lAleMsg;
				}

				// SubAfterKousinBtn also runs after a save error or an exception, since the fail
				// flag stays false in those paths.
				if (f11AfterBgwKousinFail == false)
				{
					SubAfterKousinBtn();
				}
			}
		}
	}
}
