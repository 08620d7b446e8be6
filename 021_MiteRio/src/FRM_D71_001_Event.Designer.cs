using System;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
	public partial class FRM_D71_001 : FRM_COM01_001
	{
		// ファンクション使用時のキーイベントハンドラ
		private bool FncItiranKeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {
			int NEXT_ROW = 0;
			int NEXT_COL = 0;
			string strMsg = "";
			try {
				//コンボボックス等がドロップダウン中は処理しない
				if (CtlDef.GetCustomControlIsDroppedDown(sender)) {
					return e.Handled;
				}

				FarPoint.Win.Spread.SheetView spdSheet;
				switch (e.KeyCode) {
					case Keys.Return:
						if (e.Control == false & e.Alt == false & e.Shift == false) {
							//EnterKeyを押した時のカーソル移動先を取得
							CellUpdateFromEditor(null);
							spdSheet = spd1_Main;
							SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdSheet, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, ref NEXT_ROW, ref NEXT_COL);
							spd1_Main = spdSheet;
							//アクティブセルが変わっていない場合は処理なし
							if (NEXT_ROW == m_curRow & NEXT_COL == m_curCol) {
								return e.Handled;
							}
							e.Handled = true;
							//カーソル移動先をアクティブにする
							HideEditor(true);
							spd1_Main.SetActiveCell(NEXT_ROW, NEXT_COL);
							ShowEditor(NEXT_ROW, NEXT_COL, true, true);
						}
						break;

					case Keys.Up:
						if (e.Control == false & e.Alt == false & e.Shift == false) {
							//カーソル移動先を取得
							if (m_curRow == 0) {
								return e.Handled;
							}
							spdSheet = spd1_Main;
							SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdSheet, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, ref NEXT_ROW, ref NEXT_COL);
							spd1_Main = spdSheet;
							//アクティブセルが変わっていない場合は処理なし
							if (NEXT_ROW == m_curRow & NEXT_COL == m_curCol) {
								return e.Handled;
							}
							e.Handled = true;
							//カーソル移動先をアクティブにする
							HideEditor(true);
							spd1_Main.SetActiveCell(NEXT_ROW, NEXT_COL);
							ShowEditor(NEXT_ROW, NEXT_COL, true, false);
						}
						break;

					case Keys.Down:
						if (e.Control == false & e.Alt == false & e.Shift == false) {
							//カーソル移動先を取得
							if (m_curRow == spd1_Main.RowCount-1) {
								return e.Handled;
							}
							spdSheet = spd1_Main;
							SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdSheet, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, ref NEXT_ROW, ref NEXT_COL);
							spd1_Main = spdSheet;
							//アクティブセルが変わっていない場合は処理なし
							if (NEXT_ROW == m_curRow & NEXT_COL == m_curCol) {
								return e.Handled;
							}
							e.Handled = true;
							//カーソル移動先をアクティブにする
							HideEditor(true);
							spd1_Main.SetActiveCell(NEXT_ROW, NEXT_COL);
							ShowEditor(NEXT_ROW, NEXT_COL, true, false);
						}
						break;

					case Keys.Left:
						if (e.Control == false & e.Alt == false & e.Shift == false) {
							//カーソル移動先を取得
							if (m_curCol == 0) {
								return e.Handled;
							}
							if ((sender is GrapeCity.Win.Editors.GcTextBox)) {
								if (((GrapeCity.Win.Editors.EditBase)sender).ReadOnly == true | (((GrapeCity.Win.Editors.EditBase)sender).SelectionStart == 0 & ((GrapeCity.Win.Editors.EditBase)sender).SelectionLength == 0)) {
								} else {
									return e.Handled;
								}

							} else if ((sender is GrapeCity.Win.Editors.GcNumber)) {
								if (((GrapeCity.Win.Editors.EditBase)sender).ReadOnly == false && !(((GrapeCity.Win.Editors.EditBase)sender).SelectionStart == 0 & ((GrapeCity.Win.Editors.EditBase)sender).SelectionLength == 0)) {
									return e.Handled;
								}
							}
							spdSheet = spd1_Main;
							SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdSheet, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, ref NEXT_ROW, ref NEXT_COL);
							spd1_Main = spdSheet;
							//アクティブセルが変わっていない場合は処理なし
							if (NEXT_ROW == m_curRow & NEXT_COL == m_curCol) {
								return e.Handled;
							}
							e.Handled = true;
							//カーソル移動先をアクティブにする
							HideEditor(true);
							spd1_Main.SetActiveCell(NEXT_ROW, NEXT_COL);
							ShowEditor(NEXT_ROW, NEXT_COL, true, false);
						}
						break;

					case Keys.Right:
						if (e.Control == false & e.Alt == false & e.Shift == false) {
							//カーソル移動先を取得
							if (m_curCol == m_SpdInfo.ColCnt_Dsp - 1) {
								return e.Handled;
							}
							if ((sender is GrapeCity.Win.Editors.GcTextBox)) {
								if (((GrapeCity.Win.Editors.EditBase)sender).ReadOnly == true | (((GrapeCity.Win.Editors.EditBase)sender).SelectionStart == ((GrapeCity.Win.Editors.GcTextBox)sender).Text.Length & ((GrapeCity.Win.Editors.EditBase)sender).SelectionLength == 0)) {
								} else {
									return e.Handled;
								}

							} else if ((sender is GrapeCity.Win.Editors.GcNumber)) {
								if (((GrapeCity.Win.Editors.EditBase)sender).ReadOnly == false && !(((GrapeCity.Win.Editors.EditBase)sender).SelectionStart == ((GrapeCity.Win.Editors.GcNumber)sender).Text.Length & ((GrapeCity.Win.Editors.EditBase)sender).SelectionLength == 0)) {
									return e.Handled;
								}
							}
							spdSheet = spd1_Main;
							SpdComm2.SearchNextCell(ref m_SpdInfo, ref spdSheet, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, ref NEXT_ROW, ref NEXT_COL);
							spd1_Main = spdSheet;
							//アクティブセルが変わっていない場合は処理なし
							if (NEXT_ROW == m_curRow & NEXT_COL == m_curCol) {
								return e.Handled;
							}
							e.Handled = true;
							//カーソル移動先をアクティブにする
							HideEditor(true);
							spd1_Main.SetActiveCell(NEXT_ROW, NEXT_COL);
							ShowEditor(NEXT_ROW, NEXT_COL, true, false);
						}
						break;

					case Keys.I:
						if (e.Control == true & e.Alt == false & e.Shift == false) {
							//Ctrl+Iキーを押した時アクティブセルから下に行を挿入する
							e.Handled = true;
							if (ChangeMenuEnabled(m_curRow, ref strMsg) != 0) {
							} else {
								if (mnuRowIns.Enabled) {
									mnuRowIns_Click(mnuRowIns, null);
								}
							}
						}
						break;

					case Keys.U:
						if (e.Control == true & e.Alt == false & e.Shift == false) {
							//Ctrl+Uキーを押した時アクティブセルの上に行を挿入する
							e.Handled = true;
							if (ChangeMenuEnabled(m_curRow, ref strMsg) != 0) {
							} else {
								if (mnuRowUp.Enabled) {
									mnuRowUp_Click(mnuRowUp, null);
								}
							}
						}
						break;

					case Keys.D:
						if (e.Control == true & e.Alt == false & e.Shift == false) {
							//Ctrl+Dキーを押した時アクティブセルに行を複写することで下に行を挿入する
							e.Handled = true;
							if (ChangeMenuEnabled(m_curRow, ref strMsg) != 0) {
							} else {
								if (mnuRowDown.Enabled) {
									mnuRowDown_Click(mnuRowUp, null);
								}
							}
						}
						break;
				}

			} catch (Exception ex) {
				ProjectData.SetProjectError(ex);
				var exc = ex;
				var st = new StackTrace().GetFrame(0);

				strMsg = exc.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				ProjectData.ClearProjectError();
			} finally {
				//エラーが発生した場合はメッセージを表示する
				if (Operators.CompareString(strMsg, "", false) != 0) {
					System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
				}
			}

			return e.Handled;
		}

		//説明文を表示する
		private void ShowSetumei(string PI_CtrlName, int PI_Row = -1, int PI_Col = -1)
        {
			//説明文をクリアする
			lblSetumei.Text = "";

			string CtrlName = PI_CtrlName;
			//対象ＣＮＴに応じて処理する
			if (Operators.CompareString(CtrlName, ((Control)txtDenNo).Name, false) == 0) {
				lblSetumei.Text = "【伝票No】新規時は自動採番されます。修正・削除時は対象の伝票Noを入力します";

			} else if (Operators.CompareString(CtrlName, ((Control)txtTokskCd).Name, false) == 0) {
				lblSetumei.Text = "【得意先】新規時のみ必須項目です。伝票登録後の変更はできません";

			} else if (Operators.CompareString(CtrlName, ((Control)txtDenYmd).Name, false) == 0) {
				lblSetumei.Text = "【入金日】必須項目です";

			} else if (Operators.CompareString(CtrlName, ((Control)txtSimeYmd).Name, false) == 0) {
				lblSetumei.Text = "【請求締日】入金日に応じて自動設定されます。必須項目です";

			} else if (Operators.CompareString(CtrlName, btnYoteiItiran.Name, false) == 0) {
				lblSetumei.Text = "【回収予定確認】回収予定一覧画面が表示されます";

			} else if (Operators.CompareString(CtrlName, ((Control)txtTanCd).Name, false) == 0) {
				lblSetumei.Text = "【担当者】新規時は運用設定により得意先の担当者か、ログオン担当者の何れかが初期設定されます。必須項目です";

			} else if (Operators.CompareString(CtrlName, ((Control)txtTekiCd).Name, false) == 0) {
				lblSetumei.Text = "【摘要コード】事前に摘要マスタで登録しておいたコードを入力することで摘要文の入力の手間を省きます";

			} else if (Operators.CompareString(CtrlName, ((Control)txtTekiNm1).Name, false) == 0) {
				lblSetumei.Text = "【摘要１】摘要コード入力時にマスタの内容で自動設定されます";

			} else if (Operators.CompareString(CtrlName, ((Control)txtTekiNm2).Name, false) == 0) {
				lblSetumei.Text = "【摘要２】摘要コード入力時にマスタの内容で自動設定されます";

			} else if (Operators.CompareString(CtrlName, btnF5.Name, false) == 0) {
				lblSetumei.Text = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。最終的にこのボタンを押さない限り、システムには反映されません";

			} else if (Operators.CompareString(CtrlName, btnF6.Name, false) == 0) {
				lblSetumei.Text = "【取消】入力/変更内容を破棄して伝票指定に戻ります";

			} else if (Operators.CompareString(CtrlName, btnF7.Name, false) == 0) {
				lblSetumei.Text = "【新規】新たな伝票を入力するためのモードに移行します";

			} else if (Operators.CompareString(CtrlName, btnF8.Name, false) == 0) {
				lblSetumei.Text = "【修正】既存の伝票を修正するためのモードに移行します";

			} else if (Operators.CompareString(CtrlName, btnF9.Name, false) == 0) {
				lblSetumei.Text = "【削除】既存の伝票を削除するためのモードに移行します";

			} else if (Operators.CompareString(CtrlName, btnF10.Name, false) == 0) {
				lblSetumei.Text = "【複写】この伝票をコピーして新規伝票の入力作業を行います";

			} else if (Operators.CompareString(CtrlName, btnF11.Name, false) == 0) {
				//F11は説明文なし

			} else if (Operators.CompareString(CtrlName, btnF12.Name, false) == 0) {
				lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します";

			} else {
				//明細の場合
				int COL_KIND = 0;
				int INS_SEQ = 0;
				SpdComm2.GetSpdFldIdx(ref m_SpdInfo, PI_Row, PI_Col, ref COL_KIND, ref INS_SEQ);
				switch (COL_KIND) {
					case 0:
						lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい";
						break;

					case 1:
						lblSetumei.Text = "【伝区】リストから選択して下さい";
						break;

					case 2:
						lblSetumei.Text = "【取引口座】得意先マスタの口座が自動設定されます";
						break;

					case 3:
						lblSetumei.Text = "【手形No】手形の番号を入力します";
						break;

					case 4:
						lblSetumei.Text = "【振出日】入金日が自動設定されます";
						break;

					case 5:
						lblSetumei.Text = "【手形期日】振出日と得意先マスタの手形サイトに応じて自動設定されます";
						break;

                    case 6:
                        lblSetumei.Text = "【変換手形期日】手形期日をもとに期日変換マスタから変換期日が自動設定されます";
                        break;

                    case 7:
						lblSetumei.Text = "【口座種別】取引口座の種別（当座/普通）が表示されます";
						break;

					case 8:
						lblSetumei.Text = "【入金額】新規時は入金額が0の行は登録されません。修正時は行Noが振られている全ての行が登録されます";
						break;

					case 9:
						lblSetumei.Text = "【備考】この明細に関するコメント等を入力します";
						break;

					case 10:
						lblSetumei.Text = "【相殺仕入先】伝区が相殺の場合のみ有効です。入力することで同時相殺処理の対象になります";
						break;

					case 11:
						lblSetumei.Text = "【チェックマーク】付箋代わりとして利用します";
						break;

				}
			}
		}

		//-----------------------------------------------------------------
		// モード移行(新規：手順1)
		//-----------------------------------------------------------------
		private void SubModeAdd_1()
        {
			string strMsg = "";
			System.Windows.Forms.Control NextCtrl = null;

			try {
				//採番区分取得
				ref var argSaiban = ref m_Saiban;
				if (FK01.FK01_GetSaiban(false, "6", m_KjnDate.DefaultDenYmd, ref argSaiban.SAIBANHOU, ref argSaiban.DATA_NO, ref argSaiban.DEN_NO, ref strMsg, ref argSaiban.MIN_NO, ref argSaiban.MAX_NO) != 0) {
					return;
				}

				string DenNo;
				if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku) {
					DenNo = "";
					NextCtrl = txtDenNo;
				} else {
					DenNo = Conversions.ToString(m_Saiban.DEN_NO);
					NextCtrl = txtTokskCd;
				}
				
				//対象初期化
				m_Target.Initialize();
				var arg = txtDenNo;
				arg.Text = DenNo;
				((GrapeCity.Win.Editors.EditBase)arg).Modified = false;

				var arg1 = txtTokskCd;
				arg1.Text = "";
				((GrapeCity.Win.Editors.EditBase)arg1).Modified = false;

				//得意先初期化
				m_Toksk.Initialize(false);
				//締日変化チェック初期化
				m_SimeYmdChkArgs.Initialize();
				lblTokskNm.Text = "";

				//モード設定
				SubChangeMode(MyMode.Add_1);

			} catch (Exception ex) {
				ProjectData.SetProjectError(ex);
				var exc = ex;
				var st = new StackTrace().GetFrame(0);

				strMsg = exc.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				ProjectData.ClearProjectError();

			} finally {
				try {
					base.Show();
					if (NextCtrl != null && NextCtrl.Enabled) {
						NextCtrl.Focus();
					} else {
						Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
					}
					NextCtrl = null;
				} catch (Exception ex) {
					ProjectData.SetProjectError(ex);
					var exc = ex;
					ProjectData.ClearProjectError();
				}

				//エラーが発生した場合はメッセージを表示する
				if (Operators.CompareString(strMsg, "", false) != 0) {
					System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
				}
			}
		}

		//-----------------------------------------------------------------
		// モード移行(修正/削除：手順1)
		//-----------------------------------------------------------------
		private void SubModeEdit_1(MyMode PI_Mode)
        {
			string strMsg = "";
			System.Windows.Forms.Control NextCtrl = null;

			try {
				//パラメーターが前回値と異なる場合モード設定を行う
				if (m_Mode != MyMode.Edit_1 && m_Mode != MyMode.Delete_1) {

					//対象初期化
					m_Target.Initialize();
					var arg = txtDenNo;
					arg.Text = "";
					((GrapeCity.Win.Editors.EditBase)arg).Modified = false;

					var arg1 = txtTokskCd;
					arg1.Text = "";
					((GrapeCity.Win.Editors.EditBase)arg1).Modified = false;

					//得意先初期化
					m_Toksk.Initialize(false);
					//締日変化チェック初期化
					m_SimeYmdChkArgs.Initialize();
					lblTokskNm.Text = "";
				}

				//カーソル移動  = 伝票No
				NextCtrl = txtDenNo;
				//モード設定
				SubChangeMode(PI_Mode);

			} catch (Exception ex) {
				ProjectData.SetProjectError(ex);
				var exc = ex;
				var st = new StackTrace().GetFrame(0);

				strMsg = exc.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				ProjectData.ClearProjectError();

			} finally {
				try {
					base.Show();
					if (NextCtrl != null && NextCtrl.Enabled) {
						NextCtrl.Focus();
					} else {
						Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
					}
					NextCtrl = null;
				} catch (Exception ex) {
					ProjectData.SetProjectError(ex);
					var exc = ex;
					ProjectData.ClearProjectError();
				}

				//エラーが発生した場合はメッセージを表示する
				if (Operators.CompareString(strMsg, "", false) != 0) {
					System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
				}
			}
		}

		//-----------------------------------------------------------------
		// モード移行(新規：手順2)
		//-----------------------------------------------------------------
		private void SubModeAdd_2()
        {
			string strMsg = "";
			System.Windows.Forms.Control NextCtrl = null;
			string sime_ymd_str = "";

			try {
				this.Enabled = false;
				//入力データに関する変数初期化
				HensuuClear_On_DataInput();
				//前回値クリア
				m_NykOld.Initialize();

				//エラーチェック
				if (ErrCheck_Add_1(ref NextCtrl, ref strMsg) != 0) {
					return;
				}

				//入金日  = 基準日
				txtDenYmd.Text = m_KjnDate.DefaultDenYmd;
				((GrapeCity.Win.Editors.EditBase)txtDenYmd).Modified = false;

				//請求締日 = 入金日を元に得意先の締処理区分に合わせた値を設定
				FK01.FK01_CalcSimeYmd(txtDenYmd.Text, ref m_Toksk.SIME_TYPE, ref m_SimeYmdChkArgs.SIME_YMD, ref m_SimeYmdChkArgs.KET_MD, ref sime_ymd_str);
				txtSimeYmd.Text = sime_ymd_str;
				((GrapeCity.Win.Editors.EditBase)txtSimeYmd).Modified = false;

				//担当者  = ログオンマン または 得意先の窓口担当
				var arg2 = txtTanCd;
				if (FK01.gunyINP_TAN_KBN == FKDef.genmInpTanKbn.Login) {
					arg2.Text = FK01.gstrInpMan;
				} else {
					arg2.Text = Strings.Trim(m_Toksk.EIG_TNT_CD);
				}
				((GrapeCity.Win.Editors.EditBase)arg2).Modified = false;

				//担当者存在チェック
				if (FK02.FK02_Search_Tanto(txtTanCd.Text, false, FK02.FK02Siyokbn.SiyoAll, "", "") < 0) {
					return;
				}
				m_Tanto = FK02.gusrFK02_Tanto;
				var argItem = m_Tanto;
				//担当者カード入力
				lblTanRm.Text = argItem.TAN_RM.Trim();
				//事業所カード入力
				lblJigyouRm.Text = argItem.JIGYOU_RM;
				lblTegataSite.Text = Conversions.ToString(m_Toksk.TEGATA_SITE) + "日";
				var argcontrol = lblTesuuryoFl;
				if (m_Toksk.TESUURYO_FL == FKDef.genmTesuuryoFl.Senpou) {
					argcontrol.Text = "先方負担";
				} else {
					argcontrol.Text = "当方負担";
				}

				var arg3 = txtTekiCd;
				arg3.Text = "";
				((GrapeCity.Win.Editors.EditBase)arg3).Modified = false;

				txtTekiNm1.Text = "";
				txtTekiNm2.Text = "";

				//伝区用コンボボックスにリスト登録（明細行アクティブ行初期化）
				if (SetDenkuCboLst_and_InitDenkuIdx(ref strMsg) != 0) {
					return;
				}

				//明細初期化
				if (SetBdLstForAddMode(ref m_NykNew.Bd, ref strMsg) != 0) {
					return;
				}

				//配列の内容をスプレッドに展開
				if (SetSpdFromList(m_NykNew.Bd, ref strMsg, false) != 0) {
					return;
				}

				//当月回収額
				if (GetTougetuKaisyuGak(m_Toksk.CD, txtDenYmd.Text, ref m_nTougetuKaisyu, ref strMsg, 0) != 0) {
					strMsg = "当月回収額の算出に失敗しました。\r\n\r\n" + strMsg;
					return;
				}

				//回収予定額
				if (GetKaisyuYoteiGak(m_Toksk.SEQSK_CD, "", txtDenYmd.Text, ref m_nKaisyuYotei, ref strMsg) != 0) {
					strMsg = "回収予定額の算出に失敗しました。\r\n\r\n" + strMsg;
					return;
				}
				SetNumericLabelText(lblKaisyuYotei, m_nKaisyuYotei);

				//入金グループ回収予定額の表示・非表示
				if (Operators.CompareString(m_Toksk.NYUKIN_GRP_KBN.Trim(), "", false) != 0 && FK01.gkinoNYUKN_DISP_KAISYUYOTEI) {
					//取引先に入金グループが設定されていて運用設定「NYUKN_DISP_KAISYUYOTEI」がON時は表示する
					lblGrpKaisyuYotei.Visible = true;
					lblGrpKaisyuYotei_Title.Visible = true;
				} else {
					//表示しない
					lblGrpKaisyuYotei.Visible = false;
					lblGrpKaisyuYotei_Title.Visible = false;
				}

				//回収予定額（入金グループ）
				if (GetKaisyuYoteiGak("", m_Toksk.NYUKIN_GRP_KBN.Trim(), txtDenYmd.Text, ref m_nKaisyuYotei, ref strMsg) != 0) {
					strMsg = "回収予定額の算出に失敗しました。（入金グループ）\r\n\r\n" + strMsg;
					return;
				}
				SetNumericLabelText(lblGrpKaisyuYotei, m_nKaisyuYotei);

				//画面下部合計表示エリア
				RefreshTotal(-1);

				//モード設定
				SubChangeMode(MyMode.Add_2);

			} catch (Exception ex) {
				ProjectData.SetProjectError(ex);
				var exc = ex;
				var st = new StackTrace().GetFrame(0);

				strMsg = exc.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				ProjectData.ClearProjectError();

			} finally {
				this.Enabled = true;
				try {
					if (NextCtrl != null && NextCtrl.Enabled) {
						NextCtrl.Focus();
					} else {
						Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
					}
					NextCtrl = null;
				} catch (Exception ex) {
					ProjectData.SetProjectError(ex);
					var exc = ex;
					ProjectData.ClearProjectError();
				}

				//エラーが発生した場合はメッセージを表示する
				if (Operators.CompareString(strMsg, "", false) != 0) {
					System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
				}
			}
		}

		//-----------------------------------------------------------------
		// モード移行(修正/削除：手順2)
		//-----------------------------------------------------------------
		private void SubModeEdit_2(MyMode PI_Mode)
        {
			string strMsg = "";
			System.Windows.Forms.Control NextCtrl = null;

			try {
				this.Enabled = false;
				//入力データに関する変数初期化
				HensuuClear_On_DataInput();
				//前回値クリア
				m_NykOld.Initialize();

				//権限チェック
				if (PI_Mode == MyMode.Edit_2 & m_Kengen.Edit == false | PI_Mode == MyMode.Delete_2) {
					ref var argItem = ref m_GamenKyoka;
					//編集
					argItem.EditValue = false;
					//追加
					argItem.RowAdd = false;
					//削除
					argItem.RowDel = false;
					//移動
					argItem.RowMov = false;
				}

				//エラーチェック
				if (ErrCheck_Edit_1(ref NextCtrl, ref strMsg, false) != 0) {
					return;
				}

				//入金データ書込
				var argItem1 = m_NykNew;
				txtDenYmd.Text = argItem1.DEN_YMD;
				((GrapeCity.Win.Editors.EditBase)txtDenYmd).Modified = false;

				//請求締日情報
				txtSimeYmd.Text = Com06.Com06_99toDD(argItem1.SIME_YMD);
				((GrapeCity.Win.Editors.EditBase)txtSimeYmd).Modified = false;

				//担当者情報
				ref var argItem2 = ref m_Tanto;
				argItem2.TAN_CD = m_NykNew.TAN_CD;
				argItem2.TAN_RM = m_NykNew.TAN_RM;
				argItem2.BUKA_CD = m_NykNew.BUKA_CD;
				argItem2.JIGYOU_CD = m_NykNew.JIGYOU_CD;
				argItem2.JIGYOU_RM = m_NykNew.JIGYOU_RM;
				var argItem3 = m_Tanto;
				var arg3 = txtTanCd;
				arg3.Text = argItem3.TAN_CD.Trim();
				((GrapeCity.Win.Editors.EditBase)arg3).Modified = false;
				//担当者カード入力
				lblTanRm.Text = argItem3.TAN_RM.Trim();
				//事業所カード入力
				lblJigyouRm.Text = argItem3.JIGYOU_RM;
				lblTegataSite.Text = Conversions.ToString(m_Toksk.TEGATA_SITE) + "日";
				var argcontrol = lblTesuuryoFl;
				if (m_Toksk.TESUURYO_FL == FKDef.genmTesuuryoFl.Senpou) {
					argcontrol.Text = "先方負担";
				} else {
					argcontrol.Text = "当方負担";
				}

				//コメント有り
				if (FK01.gkinoNYUKN_USE_TEKIYOU) {
					var arg4 = txtTekiCd;
					arg4.Text = argItem1.TEKI_CD;
					((GrapeCity.Win.Editors.EditBase)arg4).Modified = false;
					txtTekiNm1.Text = argItem1.TEKI_NM1;
					txtTekiNm2.Text = argItem1.TEKI_NM2;
				} else {
					//非表示時は初期化
					var arg5 = txtTekiCd;
					arg5.Text = "";
					((GrapeCity.Win.Editors.EditBase)arg5).Modified = false;
					txtTekiNm1.Text = "";
					txtTekiNm2.Text = "";
				}

				//伝区用コンボボックスにリスト登録（明細行アクティブ行初期化）
				if (SetDenkuCboLst_and_InitDenkuIdx(ref strMsg) != 0) {
					return;
				}

				//配列の内容をスプレッドに展開
				if (SetSpdFromList(m_NykNew.Bd, ref strMsg, false) != 0) {
					return;
				}

				//当月回収額
				if (GetTougetuKaisyuGak(m_Toksk.CD, txtDenYmd.Text, ref m_nTougetuKaisyu, ref strMsg, m_Target.DATA_NO) != 0) {
					strMsg = "当月回収額の算出に失敗しました。\r\n\r\n" + strMsg;
					return;
				}

				//回収予定額
				if (GetKaisyuYoteiGak(m_Toksk.SEQSK_CD, "", txtDenYmd.Text, ref m_nKaisyuYotei, ref strMsg) != 0) {
					strMsg = "回収予定額の算出に失敗しました。\r\n\r\n" + strMsg;
					return;
				}
				SetNumericLabelText(lblKaisyuYotei, m_nKaisyuYotei);

				//入金グループ回収予定額の表示・非表示
				if (Operators.CompareString(m_Toksk.NYUKIN_GRP_KBN.Trim(), "", false) != 0 && FK01.gkinoNYUKN_DISP_KAISYUYOTEI) {
					//取引先に入金グループが設定されていて運用設定「NYUKN_DISP_KAISYUYOTEI」がON時は表示する
					lblGrpKaisyuYotei.Visible = true;
					lblGrpKaisyuYotei_Title.Visible = true;
				} else {
					//表示しない
					lblGrpKaisyuYotei.Visible = false;
					lblGrpKaisyuYotei_Title.Visible = false;
				}

				//回収予定額（入金グループ）
				if (GetKaisyuYoteiGak("", m_Toksk.NYUKIN_GRP_KBN.Trim(), txtDenYmd.Text, ref m_nKaisyuYotei, ref strMsg) != 0) {
					strMsg = "回収予定額の算出に失敗しました。（入金グループ）\r\n\r\n" + strMsg;
					return;
				}
				SetNumericLabelText(lblGrpKaisyuYotei, m_nKaisyuYotei);

				//画面下部合計表示エリア
				RefreshTotal(-1);

				//モード設定
				SubChangeMode(PI_Mode);

			} catch (Exception ex) {
				ProjectData.SetProjectError(ex);
				var exc = ex;
				var st = new StackTrace().GetFrame(0);

				strMsg = exc.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				ProjectData.ClearProjectError();

			} finally {
				this.Enabled = true;
				try {
					if (NextCtrl != null && NextCtrl.Enabled) {
						NextCtrl.Focus();
					} else {
						Com09.SetFocusToNextControl(this, pnlHd, true, true, true);
					}
					NextCtrl = null;
				} catch (Exception ex) {
					ProjectData.SetProjectError(ex);
					var exc = ex;
					ProjectData.ClearProjectError();
				}

				//エラーが発生した場合はメッセージを表示する
				if (Operators.CompareString(strMsg, "", false) != 0) {
					System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
				}
			}
		}
	}
}
