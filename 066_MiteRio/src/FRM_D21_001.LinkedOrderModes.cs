/*
 * Puts this order-entry form into one of several modes. Two of them are simultaneous order entry
 * modes: one starts from an order-received data number and a supplier code, the other from a
 * production-side parameter array. Both run the same sequence. They disable the form, clear shared
 * state with HensuuClear_On_DataInput and run an error check. Then they copy header values from
 * m_HtuNew, m_Target and m_Sirsk into the controls, load the grid from m_HtuNew.Bd, set up the tax
 * total box and refresh totals before switching mode. Their finally blocks either set focus or
 * switch to InitErr and explain the failure. SubModeInit backs out of Add_2, Edit_2 or Delete_2,
 * and Uwagaki_TotalByZeirit writes a saved lump tax back into the shared per-rate totals and
 * re-sorts them.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using FarPoint.Win.Spread;
using GrapeCity.Win.Editors;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
	public partial class FRM_D21_001 : FRM_COM01_001
	{

		//====================================================================================================

		/// <summary>
		/// 同時処理のモード処理
		/// </summary>
		/// <param name="PI_JDataNo">受注データＮｏ</param>
		/// <param name="PI_SirskCd">仕入先コード</param>
		/// <remarks></remarks>
		private void SubModeJyuDoujiHtu(int PI_JDataNo, string PI_SirskCd)
		{
			// **************************************************
			// [処理内容]
			// 　・受注同時発注のモードに入るための処理
			// [引　数]
			// 　・PI_JDataNo... 受注データＮｏ
			// 　・PI_SirskCd... 仕入先コード
			// [戻り値]
			// 　・戻り値... なし
			// **************************************************
			string strMessage = "";
			// Nothing in this method assigns this, so the success path in finally always moves
			// focus with SetFocusToNextControl.
			Control objFocusControl = null;

			int nRet = 0;

			FK02.gtypChokuso_Rec r直送リド;  // 直送リ読込の結果を格納
			r直送リド = default(FK02.gtypChokuso_Rec);

			// Set only after SubChangeMode succeeds. Any early return or caught exception leaves
			// it false, and finally then takes the failure path.
			bool bSuccess = false;
			// Decides whether the failure message adds the paragraph on starting order entry from
			// the menu. Only an error check result of 15 clears it.
			bool bIsJyuNo = true;

			try
			{

				lblFrmTitle.Text = "同時発注入力";

				// The form stays disabled while controls are filled; both branches of finally
				// re-enable it.
				this.Enabled = false;


				// ***************************************************
				// スプレッド以外を初期化
				// ***************************************************

				// データ初期化
				HensuuClear_On_DataInput();

				// HensuuClear_On_DataInput does not reset m_HtuOld, so it is reset separately
				// here.
				m_HtuOld.Initialize();

				//------------↓　同時処理用エラーチェック　↓-------------

				nRet = ErrCheck_JyuDouji_1(PI_JDataNo, PI_SirskCd, ref strMessage);

				// Any nonzero result aborts. The return still runs finally, which shows strMessage
				// as filled by the check.
				if (nRet != 0)
				{
					if (nRet == 15)
					{
						bIsJyuNo = false;
					}
					return;
				}

				//------------↑　同時処理用エラーチェック　↑-------------


				// ***************************************************
				// 発注情報に転記
				// ***************************************************

				//------------↓　区分系　↓-------------

				SetRadKakouFl(m_Target.KAKOU_FL);           // 仕入区分


				//------------↓　日付系　↓-------------


				Ctl_GcColorDate polDate1 = txtDenYmd;
				// Modified is cleared after each programmatic assignment so the loaded value
				// starts unmodified, like the controls reset by InitChildCtrlModified.
				polDate1.Text = m_HtuNew.DEN_YMD;   // 伝票日付
				polDate1.Modified = false;

				txtNoukiYmd.Text = m_HtuNew.NOUKI_YMD;      // 入荷予定日
				((EditBase)txtNoukiYmd).Modified = false;


				//------------↓　上段の左側　↓-------------

				Ctl_GcColorText polText1 = txtTanCd;
				// The staff code comes from the logged-in user when the input-staff setting is
				// Login; otherwise it is the supplier's trimmed EIG_TNT_CD.
				if (FK01.gunyINP_TAN_KBN == FKDef.genmInpTanKbn.Login)
				{
					// ログイン担当者
					polText1.Text = FK01.gstrInpMan;
				}
				else
				{
					// 担当者マスタから読込
					polText1.Text = Strings.Trim(m_Sirsk.EIG_TNT_CD);
				}
				polText1.Modified = false;
				polText1 = null;

				// A negative lookup result aborts without setting strMessage, so the failure
				// message then has no detail section. On success the found record is copied from
				// FK02.gusrFK02_Tanto.
				nRet = FK02.FK02_Search_Tanto(txtTanCd.Text, false, FK02.FK02Siyokbn.SiyoAll, "", "");
				if (nRet < 0)
				{
					return;
				}
				m_Tanto = FK02.gusrFK02_Tanto;
				lblTanRm.Text = m_Tanto.TAN_RM.Trim();       // 担当略名
				lblJigyouRm.Text = m_Tanto.JIGYOU_RM;       // 事業所略名


				//------------↓　下段の左側　↓-------------

				// 直送先

				txtGotantou.Text = "";                      // ご担当名

				// All direct-delivery fields are blanked first, so they stay empty unless the
				// options below copy values in.
				Ctl_GcColorText polText2 = txtChokusoCd;
				polText2.Text = "";                         // 直送先コード
				((EditBase)polText2).Modified = false;

				txtChokusoNm1.Text = "";                    // 直送先名１
				txtChokusoNm2.Text = "";                    // 直送先名２
				txtPostNo.Text = "";                        // 直送先郵便番号

				txtAdr1.Text = "";                          // 直送先住所１
				txtAdr2.Text = "";                          // 直送先住所２

				txtTelNo.Text = "";                         // 直送先電話番号

				// Names are copied from m_HtuNew only when both options are on. The code field
				// stays empty even then.
				if (FK01.gkinoHTU_USE_CHOKUSOSAKI && FK01.gkinoJYU_COPY_NOUNYUSAKIDOUJIHTU)
				{
					CLS_D21_Htu.gtypHtuHd j = m_HtuNew;
					txtChokusoCd.Text = "";
					((EditBase)txtChokusoCd).Modified = false;
					txtChokusoNm1.Text = j.CHOKUSO_NM1;            // 直送先名１
					txtChokusoNm2.Text = j.CHOKUSO_NM2;            // 直送先名２
					// Postal code, addresses and phone number need this third option as well;
					// without it they remain blank from the clearing above.
					if (FK01.gkinoHTU_USE_CHOKUSOSAKIADR)
					{
						txtPostNo.Text = j.POST_NO;                // 郵便番号
						txtAdr1.Text = j.ADR1;                    // 住所１
						txtAdr2.Text = j.ADR2;                    // 住所２
						txtTelNo.Text = j.TELNO;                // 電話番号
					}
				}

				// With this option off, both fields are blanked instead of taking the supplier's
				// TIKU_CD and TIKU_NM.
				if (FK01.gkinoHTU_USE_TIKU)
				{
					txtTikuCd.Text = Strings.Trim(m_Sirsk.TIKU_CD);         // ご担当者名
					lblTikuNm.Text = Strings.Trim(m_Sirsk.TIKU_NM);         // 直送先担当者名
				}
				else
				{
					txtTikuCd.Text = "";         // ご担当者名
					lblTikuNm.Text = "";         // 直送先担当者名
				}


				//------------↓　右側　↓-------------

				txtKenmei.Text = m_HtuNew.KENMEI;   // 見積パターンコードの名称

				Ctl_GcColorText polText3 = txtTekiCd;
				polText3.Text = "";                 // 摘要コード
				((EditBase)polText3).Modified = false;

				txtTekiNm1.Text = "";               // 摘要名１
				txtTekiNm2.Text = "";               // 摘要名２

				//------------↓　下段の下の中側　↓-------------
				
				SetRadGenkakeFl(m_Target.GENKAKE_FL);               // 現金／掛

				SetRadHtuState(m_HtuNew.HTU_STATE);                 // 発注配下の受入状態

				//------------↓　下段の下の右側　↓-------------

				m_Target.MEMO = "";                                 // メモ

				// MEMO was just set to an empty string, so this test always takes the "メモ 無"
				// branch here.
				if (Strings.Trim(m_Target.MEMO) == "")
				{
					btnMemo.Text = "メモ 無";
					btnMemo.BackColor = CtlDef.btnColorMemoOff;

				}
				else
				{
					btnMemo.Text = "メモ 有";
					btnMemo.BackColor = CtlDef.btnColorMemoOn;
				}

				// CR and LF become spaces so the memo fits on one label line; for the empty memo
				// the label becomes empty.
				lblMemo.Text = m_Target.MEMO.Trim().Replace("\r", " ").Replace("\n", " ");

				lblFilePath.Text = "";
				lblFilePath.Tag = "";
				// The upload checkbox is shown only when the web report option is Ari. In both
				// cases it starts unchecked and disabled.
				if (FK01.gunyWEB_REPORT_OPTION == FKDef.genmWebReportOption.Ari)
				{
					chkDenchoUpload.Visible = true;
					chkDenchoUpload.Checked = false;
					chkDenchoUpload.Enabled = false;
				}
				else
				{
					chkDenchoUpload.Visible = false;
					chkDenchoUpload.Checked = false;
					chkDenchoUpload.Enabled = false;
				}

				//------------↓　伝区　↓-------------

				ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL);

				// Cash selects the initial slip-type index for code "020"; every other GENKAKE_FL
				// value uses "010".
				switch (m_Target.GENKAKE_FL)
				{
					case FKDef.genmGenKakeFl.Cash:
						m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, "020");
						break;
					default:
						m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, "010");
						break;
				}

				// ***************************************************
				// スプレッドの設定
				// ***************************************************

				nRet = SetSpdFromList(m_HtuNew.Bd, ref strMessage);

				// A grid load failure aborts, and the message it wrote to strMessage appears in
				// the detail section.
				if (nRet != 0)
				{
					return;
				}

				//------------↓　合計金額　↓-------------

				Ctl_GcColorNum polNum1 = txtZeiSum;
				// The total is zeroed before the tax mode decides whether the box is shown.
				polNum1.Value = decimal.Zero;
				polNum1.Modified = false;

				// DenSoto and DenMeisaiSoto label the box "外税計", DenUti labels it "内税計", and any
				// other value hides the label and box. When the box is visible it is read-only but
				// its first side button is enabled.
				switch (m_Target.TAX_PROC_FL)
				{
					// 伝票単位の場合にだけ「内税計」を表示
					case FKDef.genmTaxProcFl.DenSoto:
						{
							// 外税計
							Label pol1 = lblZeiSum_Title;
							pol1.Text = "外税計";
							pol1.Visible = true;

							Ctl_GcColorNum pol2 = txtZeiSum;
							pol2.ReadOnly = true;
							pol2.SideButtons[0].Enabled = true;
							pol2.Visible = true;
							break;
						}

					case FKDef.genmTaxProcFl.DenMeisaiSoto:
						{
							// 外税計
							Label pol1 = lblZeiSum_Title;
							pol1.Text = "外税計";
							pol1.Visible = true;

							Ctl_GcColorNum pol2 = txtZeiSum;
							pol2.ReadOnly = true;
							pol2.SideButtons[0].Enabled = true;
							pol2.Visible = true;
							break;
						}

					case FKDef.genmTaxProcFl.DenUti:
						{
							// 内税計
							Label pol1 = lblZeiSum_Title;
							pol1.Text = "内税計";
							pol1.Visible = true;

							Ctl_GcColorNum pol2 = txtZeiSum;
							pol2.ReadOnly = true;
							pol2.SideButtons[0].Enabled = true;
							pol2.Visible = true;
							break;
						}

					default:
						{
							Label pol1 = lblZeiSum_Title;
							pol1.Text = "";
							pol1.Visible = false;

							Ctl_GcColorNum pol2 = txtZeiSum;
							pol2.ReadOnly = true;
							pol2.Visible = false;
							break;
						}
				}

				// 合計表示
				RefreshTotal(-1);


				// 画面モード
				SubChangeMode(MyMode.JyuDouji);

				// Reached only when every step above finished without returning or throwing.
				bSuccess = true;

			}
			catch (Exception ex)
			{
				// Frame 0 of a new StackTrace is this method, so the detail names this class and
				// method, not the frame where the exception arose.
				StackFrame objStackFrame = (new StackTrace()).GetFrame(0);

				strMessage = ex.Message + "\r\n\r\n" +
					objStackFrame.GetMethod().ReflectedType.ToString() + "\r\n" +
					objStackFrame.GetMethod().Name;
			}
			finally
			{
				if (bSuccess == true)
				{
					// ***************************************************
					// 同時処理のモード　成功
					// ***************************************************

					this.Enabled = true;
					// Show is called after the form is re-enabled so the focus call below can land
					// on an enabled form.
					Show();

					try
					{
						// Exceptions while focusing are swallowed so they cannot escape finally.
						if (objFocusControl != null && objFocusControl.Enabled)
						{
							objFocusControl.Focus();
						}
						else
						{
							Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
						}

						objFocusControl = null;

					}
					catch (Exception)
					{
					}
				}
				else
				{
					// ***************************************************
					// 同時処理のモード　失敗
					// ***************************************************
					string strMsg = "";

					// 新規にして終了
					SubChangeMode(MyMode.InitErr);

					// The message is the supplier code line, then the optional guidance, then the
					// optional error detail, appended in that order.
					strMsg = "同時発注入力を開始できませんでした。\r\n（仕入先コード＝ " + PI_SirskCd + "）";

					if (bIsJyuNo == true)
					{
						strMsg = strMsg + "\r\n\r\nこの仕入先に対する発注入力を行うには、\r\n受注入力画面の終了後に、メニューから発注入力を開き、\r\n発注入力の新規登録で、受注Noと仕入先コードを入力して下さい。";
					}

					if (strMessage != "")
					{
						strMsg = strMsg + "\r\n\r\n\r\n【 -------- エラーの詳細 -------- 】\r\n" + "\r\n" + strMessage;
					}

					this.Enabled = true;
					Show();

					try
					{
						// F12 gets focus before the message box; a failure to focus is ignored.
						btnF12.Focus();
					}
					catch (Exception)
					{
					}

					// Show was already called above; this covers the form still being hidden at
					// this point.
					if (Visible == false)
					{
						Show();
					}

					// Shown last, after the mode switch to InitErr, so the message appears over
					// the reset form.
					MessageBox.Show(strMsg, C_GAMEN_NAME,
						MessageBoxButtons.OK,
						MessageBoxIcon.Exclamation);

				}
			}

		}


		/// <summary>
		/// 同時処理のモード処理（生産連携用）
		/// </summary>
		/// <param name="PI_AddParam">起動パラメータ</param>
		/// <remarks>　[3]：仕入先コード／[4]：受入連番／[5]以降：明細Ｎｏ</remarks>
		private void SubModePrdDoujiHtu(ref string[] PI_AddParam)
		{
			// **************************************************
			// [処理内容]
			// 　生産入力／指示入力からの同時Htu処理
			// **************************************************
			string strMessage = "";
			// Never assigned in this method, so the success path always uses
			// SetFocusToNextControl.
			Control objFocusControl = null;

			int nRet = 0;

			// 外部から受け取るパラメータ
			string strSirskCd = "";
			int nUkeRen = 0;
			List<int> pMeiSeqList = new List<int>();

			bool bSuccess = false;
			// Plays the same role as bIsJyuNo in SubModeJyuDoujiHtu: a check result of 15
			// suppresses the guidance paragraph.
			bool bShowGuide = true;

			try
			{

				lblFrmTitle.Text = "同時発注入力";

				this.Enabled = false;

				// ***************************************************
				// スプレッド以外を初期化
				// ***************************************************

				// データ初期化
				HensuuClear_On_DataInput();

				m_HtuOld.Initialize();

				//------------↓　同時処理用エラーチェック　↓-------------
				strSirskCd = PI_AddParam[3];
				// Index 3 is the supplier code and index 4 the receiving sequence. Too short an
				// array or a non-numeric index 4 throws, and the catch turns that into the failure
				// path. If index 3 was already read, the message shows that supplier code.
				nUkeRen = Conversions.ToInteger(PI_AddParam[4]);

				pMeiSeqList.Clear();
				// Every element from index 5 on is a detail number; non-numeric ones are skipped.
				// Example: {a, b, c, "S01", "7", "1", "x", "3"} gives supplier "S01", sequence 7
				// and list [1, 3].
				for (int i = 5, loopTo = PI_AddParam.Length - 1; i <= loopTo; i++)
				{
					if (Information.IsNumeric(PI_AddParam[i]))
					{
						pMeiSeqList.Add(Conversions.ToInteger(PI_AddParam[i]));
					}
				}

				// Returning early here still runs finally, which shows the failure message with
				// whatever strMessage holds.
				nRet = ErrCheck_PrdDoujiHtu_1(strSirskCd, nUkeRen, pMeiSeqList, ref strMessage);
				if (nRet != 0)
				{
					if (nRet == 15)
					{
						bShowGuide = false;
					}
					return;
				}

				//------------↑　同時処理用エラーチェック　↑-------------


				// ***************************************************
				// 発注情報に転記
				// ***************************************************

				//------------↓　区分系　↓-------------

				SetRadKakouFl(m_Target.KAKOU_FL);           // 仕入区分


				//------------↓　日付系　↓-------------


				Ctl_GcColorDate polDate1 = txtDenYmd;
				polDate1.Text = m_HtuNew.DEN_YMD;   // 伝票日付
				polDate1.Modified = false;

				txtNoukiYmd.Text = m_HtuNew.NOUKI_YMD;      // 入荷予定日
				((EditBase)txtNoukiYmd).Modified = false;


				//------------↓　上段の左側　↓-------------

				Ctl_GcColorText polText1 = txtTanCd;
				if (FK01.gunyINP_TAN_KBN == FKDef.genmInpTanKbn.Login)
				{
					// ログイン担当者
					polText1.Text = FK01.gstrInpMan;
				}
				else
				{
					// 担当者マスタから読込
					polText1.Text = Strings.Trim(m_Sirsk.EIG_TNT_CD);
				}
				polText1.Modified = false;
				polText1 = null;

				// Same staff lookup as the other simultaneous mode; a negative result aborts with
				// no detail text.
				nRet = FK02.FK02_Search_Tanto(txtTanCd.Text, false, FK02.FK02Siyokbn.SiyoAll, "", "");
				if (nRet < 0)
				{
					return;
				}

				m_Tanto = FK02.gusrFK02_Tanto;
				lblTanRm.Text = m_Tanto.TAN_RM.Trim();       // 担当略名
				lblJigyouRm.Text = m_Tanto.JIGYOU_RM;       // 事業所略名


				//------------↓　下段の左側　↓-------------

				// 直送先

				txtGotantou.Text = "";                      // ご担当名

				Ctl_GcColorText polText2 = txtChokusoCd;
				polText2.Text = "";                         // 直送先コード
				((EditBase)polText2).Modified = false;

				txtChokusoNm1.Text = "";                    // 直送先名１
				txtChokusoNm2.Text = "";                    // 直送先名２
				txtPostNo.Text = "";                        // 直送先郵便番号

				txtAdr1.Text = "";                          // 直送先住所１
				txtAdr2.Text = "";                          // 直送先住所２

				txtTelNo.Text = "";                         // 直送先電話番号


				// Unlike SubModeJyuDoujiHtu, the region fields are always taken from the supplier,
				// and no option decides whether direct-delivery values are copied.
				txtTikuCd.Text = Strings.Trim(m_Sirsk.TIKU_CD);         // ご担当者名
				lblTikuNm.Text = Strings.Trim(m_Sirsk.TIKU_NM);         // 直送先担当者名


				//------------↓　右側　↓-------------

				txtKenmei.Text = "";                        // 見積パターンコードの名称

				// In this mode the summary code and names come from m_HtuNew and the subject is
				// cleared; the other mode does the reverse.
				Ctl_GcColorText polText3 = txtTekiCd;
				polText3.Text = m_HtuNew.TEKI_CD;           // 摘要コード
				((EditBase)polText3).Modified = false;

				txtTekiNm1.Text = m_HtuNew.TEKI_NM1;        // 摘要名１
				txtTekiNm2.Text = m_HtuNew.TEKI_NM2;        // 摘要名２

				//------------↓　下段の下の中側　↓-------------

				SetRadGenkakeFl(m_Target.GENKAKE_FL);               // 現金／掛

				SetRadHtuState(m_HtuNew.HTU_STATE);                 // 発注配下の受入状態

				//------------↓　下段の下の右側　↓-------------

				m_Target.MEMO = "";                                 // メモ

				if (Strings.Trim(m_Target.MEMO) == "")
				{
					btnMemo.Text = "メモ 無";
					btnMemo.BackColor = CtlDef.btnColorMemoOff;
				}
				else
				{
					btnMemo.Text = "メモ 有";
					btnMemo.BackColor = CtlDef.btnColorMemoOn;
				}

				lblMemo.Text = m_Target.MEMO.Trim().Replace("\r", " ").Replace("\n", " ");

				lblFilePath.Text = "";
				lblFilePath.Tag = "";
				if (FK01.gunyWEB_REPORT_OPTION == FKDef.genmWebReportOption.Ari)
				{
					chkDenchoUpload.Visible = true;
					chkDenchoUpload.Checked = false;
					chkDenchoUpload.Enabled = false;
				}
				else
				{
					chkDenchoUpload.Visible = false;
					chkDenchoUpload.Checked = false;
					chkDenchoUpload.Enabled = false;
				}

				//------------↓　伝区　↓-------------

				ChangeVisible_cboDenkuList(m_Target.GENKAKE_FL);

				// Initial slip-type selection uses the same code choice as the other mode: "020"
				// for Cash, "010" otherwise.
				switch (m_Target.GENKAKE_FL)
				{
					case FKDef.genmGenKakeFl.Cash:
						m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, "020");
						break;
					default:
						m_nInitDenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, "010");
						break;
				}

				// ***************************************************
				// スプレッドの設定
				// ***************************************************

				nRet = SetSpdFromList(m_HtuNew.Bd, ref strMessage);

				// A grid load failure ends setup, and its message appears in the detail section.
				if (nRet != 0)
				{
					return;
				}

				//------------↓　合計金額　↓-------------

				Ctl_GcColorNum polNum1 = txtZeiSum;
				polNum1.Value = decimal.Zero;
				polNum1.Modified = false;

				// Tax total display follows the same rules as in SubModeJyuDoujiHtu.
				switch (m_Target.TAX_PROC_FL)
				{
					// 伝票単位の場合にだけ「内税計」を表示
					case FKDef.genmTaxProcFl.DenSoto:
						{
							// 外税計
							Label pol1 = lblZeiSum_Title;
							pol1.Text = "外税計";
							pol1.Visible = true;

							Ctl_GcColorNum pol2 = txtZeiSum;
							pol2.ReadOnly = true;
							pol2.SideButtons[0].Enabled = true;
							pol2.Visible = true;
							break;
						}

					case FKDef.genmTaxProcFl.DenMeisaiSoto:
						{
							// 外税計
							Label pol1 = lblZeiSum_Title;
							pol1.Text = "外税計";
							pol1.Visible = true;

							Ctl_GcColorNum pol2 = txtZeiSum;
							pol2.ReadOnly = true;
							pol2.SideButtons[0].Enabled = true;
							pol2.Visible = true;
							break;
						}

					case FKDef.genmTaxProcFl.DenUti:
						{
							// 内税計
							Label pol1 = lblZeiSum_Title;
							pol1.Text = "内税計";
							pol1.Visible = true;

							Ctl_GcColorNum pol2 = txtZeiSum;
							pol2.ReadOnly = true;
							pol2.SideButtons[0].Enabled = true;
							pol2.Visible = true;
							break;
						}

					default:
						{
							Label pol1 = lblZeiSum_Title;
							pol1.Text = "";
							pol1.Visible = false;

							Ctl_GcColorNum pol2 = txtZeiSum;
							pol2.ReadOnly = true;
							pol2.Visible = false;
							break;
						}
				}

				// 合計表示
				RefreshTotal(-1);


				// 画面モード
				SubChangeMode(MyMode.PrdDouji);

				// Set only after the switch to PrdDouji mode; every earlier exit leaves the
				// failure path in finally.
				bSuccess = true;

			}
			catch (Exception ex)
			{
				StackFrame objStackFrame = (new StackTrace()).GetFrame(0);

				strMessage = ex.Message + "\r\n\r\n" +
					objStackFrame.GetMethod().ReflectedType.ToString() + "\r\n" +
					objStackFrame.GetMethod().Name;
			}
			finally
			{
				if (bSuccess == true)
				{
					// ***************************************************
					// 同時処理のモード　成功
					// ***************************************************

					this.Enabled = true;
					Show();

					try
					{
						if (objFocusControl != null && objFocusControl.Enabled)
						{
							objFocusControl.Focus();
						}
						else
						{
							Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
						}

						objFocusControl = null;

					}
					catch (Exception)
					{
					}
				}
				else
				{
					// ***************************************************
					// 同時処理のモード　失敗
					// ***************************************************
					string strMsg = "";

					// 新規にして終了
					SubChangeMode(MyMode.InitErr);

					// The header names production simultaneous entry, and the guidance asks only
					// for the supplier code, not the order number.
					strMsg = "生産同時発注入力を開始できませんでした。\r\n（仕入先コード＝ " + strSirskCd + "）";

					if (bShowGuide == true)
					{
						strMsg = strMsg + "\r\n\r\nこの仕入先に対する発注入力を行うには、\r\n生産入力画面の終了後に、メニューから発注入力を開き、\r\n発注入力の新規登録で、仕入先コードを入力して下さい。";
					}

					if (strMessage != "")
					{
						strMsg = strMsg + "\r\n\r\n\r\n【 -------- エラーの詳細 -------- 】\r\n" + "\r\n" + strMessage;
					}

					this.Enabled = true;
					Show();

					try
					{
						btnF12.Focus();
					}
					catch (Exception)
					{
					}

					if (Visible == false)
					{
						Show();
					}

					MessageBox.Show(strMsg, C_GAMEN_NAME,
						MessageBoxButtons.OK,
						MessageBoxIcon.Exclamation);

				}
			}

		}


		/// <summary>
		/// 「外企画税」の場合、「追い込み」税率の再集計
		/// </summary>
		/// <param name="PI_idx">列番号</param>
		/// <remarks></remarks>
		private void Uwagaki_TotalByZeirit(int PI_idx)
		{
			// With an empty list nothing is updated and the list is not re-sorted.
			if (MDL_Main.g_TotalByZeirit.Count > 0)
			{
				MDL_Main.typTotalByZeirit typ_data;
				typ_data = default(MDL_Main.typTotalByZeirit);

				MDL_Main.typTotalByZeirit[] arrayList;
				for (int i = 0, loopTo = MDL_Main.g_TotalByZeirit.Count - 1; i <= loopTo; i++)
				{
					typ_data = MDL_Main.g_TotalByZeirit[i];

					// An entry matches when KAZEI_CD is equal by binary (case-sensitive)
					// comparison and ZEIRIT equals the saved line's rate. Only the first match is
					// updated, and the updated entry is written back at index i.
					if (Strings.StrComp(typ_data.KAZEI_CD, m_TaxLineOldData[PI_idx].KAZEI_CD, Constants.vbBinaryCompare) == 0 && typ_data.ZEIRIT == (decimal)m_TaxLineOldData[PI_idx].ZEIRIT)
					{
						typ_data.IKKATUZEI = m_TaxLineOldData[PI_idx].IKKATUZEI;
						MDL_Main.g_TotalByZeirit[i] = typ_data;
						break;
					}
				}

				// 配列を消費税率ごとに並び替えて格納する
				arrayList = MDL_Main.g_TotalByZeirit.OrderBy(n => n.KAZEI_CD).ThenBy(n => n.ZEIRIT).ToArray();
				MDL_Main.g_TotalByZeirit.Clear();
				for (int i = 0, loopTo1 = arrayList.Count() - 1; i <= loopTo1; i++)
					MDL_Main.g_TotalByZeirit.Add(arrayList[i]);
			}
		}


		/// <summary>
		/// 初期表示のモード処理
		/// </summary>
		/// <remarks></remarks>
		private void SubModeInit()
		{
			// **************************************************
			// [処理内容]
			// 　・初期表示のモードに入るための処理
			// [引　数]
			// 　・引　数... なし
			// [戻り値]
			// 　・戻り値... なし
			// **************************************************
			string strMessage = "";
			Control objFocusControl = null;

			try
			{

				// Modes other than Add_2, Edit_2 and Delete_2 change nothing, but finally still
				// moves focus.
				switch (m_Mode)
				{
					// When F5 is enabled, the user must confirm discarding the input. Answering No
					// returns early, and finally still sets focus, here via SetFocusToNextControl
					// because no target was chosen.
					case MyMode.Add_2:
						{
							// 保存前に破棄する場合",$
							if (btnF5.Enabled == true && MessageBox.Show("入力内容を破棄し、仕入先指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
							{
								return;
							}
							// 新規登録の最初の状態に戻る,$
							SubChangeMode(MyMode.Add_1);
							// 採番方法によってフォーカス先を変える,$
							if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku)
							{
								// 採番方法が入力の場合は発注Ｎｏにフォーカスをセット,$
								objFocusControl = txtHtuNo;
							}
							else
							{
								// When numbering is not by input, the order-number field gets
								// focus only if that option is on and the field is a tab stop;
								// otherwise focus goes to the supplier code.
								if (FK01.gkinoHTU_USE_JYUNO == true)
								{
									if (txtJyuNo.TabStop == true)
									{
										objFocusControl = txtJyuNo;
									}
									else
									{
										objFocusControl = txtSirskCd;
									}
								}
								else
								{
									objFocusControl = txtSirskCd;
								}
							}
							break;
						}

					// Same confirmation rule as Add_2, but the form returns to Edit_1 and always
					// targets the order number.
					case MyMode.Edit_2:
						{
							// 編集中のデータを破棄する場合
							if (btnF5.Enabled == true && MessageBox.Show("入力内容を破棄し、伝票指定へ戻ります。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
							{
								return;
							}
							// 修正の最初の状態に戻る,$
							SubChangeMode(MyMode.Edit_1);
							// 発注Ｎｏにフォーカスをセット,$
							objFocusControl = txtHtuNo;

							// The simulated F4 key opens slip search here, before finally sets
							// focus on txtHtuNo.
							if (m_bAutoDenpyoBox == true)
							{
								// 起動時の伝票検索ポップアップ指定がオンの場合
								txtHtuNo_KeyDown(txtHtuNo, new KeyEventArgs(Keys.F4));   // 発注Ｎｏボタンクリックのイベントを実行
							}

							break;
						}

					// Delete_2 returns to Delete_1 without asking for confirmation.
					case MyMode.Delete_2:
						{
							// 削除の最初の状態に戻る",$
							SubChangeMode(MyMode.Delete_1);
							// 発注Ｎｏにフォーカスをセット",$
							objFocusControl = txtHtuNo;

							if (m_bAutoDenpyoBox == true)
							{
								// 起動時の伝票検索ポップアップ指定がオンの場合
								txtHtuNo_KeyDown(txtHtuNo, new KeyEventArgs(Keys.F4));   // 発注Ｎｏボタンクリックのイベントを実行
							}

							break;
						}
				}

			}
			catch (Exception ex)
			{
				StackFrame objStackFrame = (new StackTrace()).GetFrame(0);

				strMessage = ex.Message + "\r\n\r\n" +
					objStackFrame.GetMethod().ReflectedType.ToString() + "\r\n" +
					objStackFrame.GetMethod().Name;
			}
			finally
			{
				try
				{
					if (objFocusControl != null && objFocusControl.Enabled)
					{
						objFocusControl.Focus();
					}
					else
					{
						Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
					}

					objFocusControl = null;

				}
				catch (Exception)
				{
				}

				// Only a caught exception fills strMessage; confirmation refusals and normal exits
				// show nothing.
				if (strMessage != "")
				{
					MessageBox.Show(strMessage, C_GAMEN_NAME,
						MessageBoxButtons.OK,
						MessageBoxIcon.Exclamation);
				}
			}

		}


		/// <summary>
		/// 共通データのクリア
		/// </summary>
		/// <remarks></remarks>
		private void HensuuClear_On_DataInput()
		{
			// **************************************************
			// [処理内容]
			//    共通データのクリア
			// [引　数]
			//    なし
			// [戻り値]
			//    なし
			// **************************************************
			string strMessage = "";


			// Exceptions are caught and reported here, so callers such as the simultaneous-mode
			// methods carry on after a failed clear.
			try
			{

				// ***************************************************
				// 画面情報の初期化
				// ***************************************************

				// データ入力用コントロールが有効か
				Control polControl = pnlHd;
				// Re-enables the header controls that earlier modes may have disabled.
				SetChildCtrlEnabled(ref polControl, true);

				Panel polPanel2 = pnlKakouFl;
				ChangeEnabled_Panel(ref polPanel2, true);
				// ChangeEnabled_Panel takes the panel by ref through a local, so the result is
				// assigned back to the field after each call.
				pnlKakouFl = polPanel2;

				polPanel2 = pnlGenkakeFl;
				ChangeEnabled_Panel(ref polPanel2, true);
				pnlGenkakeFl = polPanel2;

				polPanel2 = pnlHtuState;
				ChangeEnabled_Panel(ref polPanel2, true);
				pnlHtuState = polPanel2;

				// The tax total box is enabled here; the simultaneous modes later decide whether
				// it is read-only and visible.
				txtZeiSum.Enabled = true;

				// ユーザー変更情報を初期化
				InitChildCtrlModified(new Control[] { pnlHd, pnlBd_Total });


				// ***************************************************
				// スプレッド情報の初期化
				// ***************************************************

				// スプレッドのアクティブ行、編集中の情報を消去
				m_curRow = -1;
				// Row and column -1 mean no active grid cell.
				m_curCol = -1;

				// インプレイスエディタを初期化（必要な場合のみ）
				if (m_curEditor != null)
				{
					// The in-place editor is hidden before its reference is dropped.
					m_curEditor.Hide();
					m_curEditor = null;
				}

				// 行数を初期化
				spd1_Main.RowCount = 0;


				// ***************************************************
				// 内部情報の初期化
				// ***************************************************
				m_GamenKyoka.Initialize();

				// 新規の場合の発注情報を初期化
				m_HtuNew.Initialize();

				// Cleared together with the per-rate totals; Uwagaki_TotalByZeirit reads this data
				// by index.
				m_TaxLineOldData.Clear();

				// 合計情報の初期化
				m_BdTotal.Initialize();

				// 消費税率別の集計情報を初期化
				MDL_Main.g_TotalByZeirit.Clear();


				// 入荷数情報の初期化
				m_NyuukaByHMeiSeq.Clear();

				// 関連情報の初期化
				m_KanrenExist.Initialize();


				// 初期化中にボタンが押されたときの予防
				m_bCopyAddExMode = false;

			}
			catch (Exception ex)
			{
				// Frame 0 names this method in the detail text.
				StackFrame objStackFrame = (new StackTrace()).GetFrame(0);

				strMessage = ex.Message + "\r\n\r\n" +
					objStackFrame.GetMethod().ReflectedType.ToString() + "\r\n" +
					objStackFrame.GetMethod().Name;

			}
			finally
			{

				// This method shows its own errors; callers get no return value telling them the
				// clear failed.
				if (strMessage != "")
				{
					MessageBox.Show(strMessage, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}

			}

		}


	}
}
