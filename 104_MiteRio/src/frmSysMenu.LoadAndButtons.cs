using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
#if false // repeat: the attribute stands on frmSysMenu.cs
	[DesignerGenerated()]
#endif
	public partial class frmSysMenu : System.Windows.Forms.Form
	{
		public frmSysMenu()
		{
			Load += frmSysMenu_Load;
			FormClosing += frmSysMenu_FormClosing;
			// Program IDs hidden when the matching option is Nasi. SetSyoriBtn_Saiki checks them
			// after the accounting-software remap, so list the final IDs.
			this.m_mihaPgID = new System.Collections.Generic.List<string>(new string[] { "LS33", "LS34", "F51" });
			this.m_fbHikiNyuOpPgID = new System.Collections.Generic.List<string>(new string[] { "D73", "C21", "F52" });
			this.m_fbWebReportOpPgID = new System.Collections.Generic.List<string>(new string[] { "F92", "F93" });
			InitializeComponent();
			// Join the handlers that InitializeComponent and the properties of .5/.6 leave unjoined.
			// Program buttons, report links and report menu items start the program in their Tag.
			foreach (Control c in new Control[] {
				Button1, Button2, Button3, Button4, Button5, Button6, Button7, Button8, Button9, Button10,
				Button11, Button12, Button13, Button14, Button15, Button16, Button17, Button18, Button19,
				Button21, Button22, Button23, Button24, Button25, Button26, Button27, Button28, Button29, Button30,
				Button31, Button32, Button33, Button34, Button35, Button36, Button37, Button38, Button39, Button40,
				Button41, Button42, Button43, Button44, Button45, Button46, Button47,
				Button49, Button50, Button51, Button52, Button53, Button54, Button55, Button56, Button57, Button58,
				Button59, Button60, Button61, Button62, Button63, Button64,
				Button69, Button70, Button71, Button72, Button73, Button74, Button75, Button76, Button77, Button78,
				Button79, Button80, Button81, Button82, Button83, Button84, Button85, Button86, Button87, Button88,
				Button89, Button90, Button91 }) {
				c.Click += btnSyori_Click;
			}
			foreach (LinkLabel l in new LinkLabel[] { lblUriDoc_9, lblUriDoc_19, lblUriDoc_20, lblUriDoc_21, lblZaiDoc_1, lblZaiDoc_2, lblZaiDoc_6 }) {
				l.Click += btnSyori_Click;
				l.MouseMove += LabelMouseMove;
				l.MouseLeave += LabelMouseLeave;
			}
			foreach (ToolStripMenuItem m in new ToolStripMenuItem[] {
				ToolStrip_LU03, ToolStrip_LU06, ToolStrip_LU01, ToolStrip_LU02, ToolStrip_LU30, ToolStrip_LU31, ToolStrip_LU11,
				ToolStrip_LU14, ToolStrip_LU20, ToolStrip_LU21, ToolStrip_LU19, ToolStrip_LU07, ToolStrip_LU08, ToolStrip_LU61,
				ToolStrip_LU44, ToolStrip_LU43, ToolStrip_LU52, ToolStrip_LU51, ToolStrip_LU41, ToolStrip_LU22, ToolStrip_LU42,
				ToolStrip_LS01, ToolStrip_LS03, ToolStrip_LS04, ToolStrip_LS11, ToolStrip_LS30, ToolStrip_LS31, ToolStrip_LS33,
				ToolStrip_LS34, ToolStrip_LZ01, ToolStrip_LZ63, ToolStrip_LZ11, ToolStrip_LZ12, ToolStrip_LZ21, ToolStrip_LZ31,
				ToolStrip_LZ14 }) {
				m.Click += btnSyori_Click;
			}
			// The three report buttons open and close the report panel.
			btnUriDoc.Click += btnUriDoc_Click;
			btnSirDoc.Click += btnUriDoc_Click;
			btnZaiDoc.Click += btnUriDoc_Click;
			// The left-hand menu buttons select the tab of their Tag.
			foreach (Button b in new Button[] { btnMenuUri, btnMenuSir, btnMenuZai, btnMenuKai, btnMenuMst, btnMenuRireki, btnMenuSys }) {
				b.Click += btnMenuUri_Click;
			}
			btnEnd.Click += btnEnd_Click;
			menuItemKaisya.Click += menuItemKaisya_Click;
			menuItemInsKaisya.Click += menuItemInsKaisya_Click;
			menuItemDelKaisya.Click += menuItemDelKaisya_Click;
			menuItemTanmatu.Click += menuItemTanmatu_Click;
			menuItemAutoUpdate.Click += menuItemAutoUpdate_Click;
			ToolStripMenuItem_GyomuManual.Click += ToolStripMenuItem_GyomuManual_Click;
			ToolStripMenuItem_SousaManual.Click += ToolStripMenuItem_SousaManual_Click;
			bgWorker.DoWork += bgWorker_DoWork;
			bgWorker.ProgressChanged += bgWorker_ProgressChanged;
			bgWorker.RunWorkerCompleted += bgWorker_RunWorkerCompleted;
			// Read the designer widths here, before Load collapses both panels to zero; the
			// toggles later restore these stored widths.
			this.C_npnlDocWidth = this.pnlDoc.Width;
			this.C_npnlInfoWidth = this.pnlInfo.Width;
		}

		private void frmSysMenu_Load(object sender, EventArgs e)
		{
			string strErrMsg = "";
			try {
				//運用情報取得
				FK01.FK01_GetUnyoInfoComm(ref strErrMsg);

				//会計ソフト連動オプションのNGで削除
				if (FK01.gunyKAIKEI_SOFT == FKDef.genmKaikeiSoft.Nasi) {
					this.btnMenuKai.Visible = false;
				}

				//プログラムマスタからボタンをｾｯﾄ
				if (SetSyoriBtn(ref strErrMsg) < 0)
					return;

				//ラベルプリンタオプションがない場合、ラベル印刷ボタン非表示
				if (FK01.gunyUSE_LABEL_PRINTER == (int)FKDef.genmSiyoKbn.SiyoOff) {
					Button48.Visible = false;
				}

				//プログラムマスタからボタンをｾｯﾄ
				if (SetSyoriToolStrip(this.帳票ToolStripMenuItem) < 0)
					return;

				//プログラムマスタからボタンをｾｯﾄ
				if (SetSyoriToolStrip_other(this.その他SToolStripMenuItem) < 0)
					return;

				//プログラムマスタからボタンをｾｯﾄ
				if (SetSyoriToolStrip_other(this.マニュアルToolStripMenuItem) < 0)
					return;

				//ログインユーザーに応じて使えないボタンは使えなくする
				if (Login_InitButton(ref strErrMsg) < 0)
					return;

				//------------
				//運用情報制御
				//------------
				this.Height = this.Height - (this.TabMenu.Size.Height - this.TabMenu.TabPages[0].Size.Height);

				//------------
				//画面設定
				//------------
				this.pnlDoc.Width = 0;
				// Both side panels start collapsed. TsutiKousin widens the form again only if at
				// least one notice is shown.
				this.pnlDoc.Visible = false;
				this.pnlInfo.Width = 0;
				this.pnlInfo.Visible = false;
				this.Width = this.Panel1.Width + 10;
				this.Text = "メインメニュー" + "    " + FK01.gstrFormCaption;
				//スタートメニュー初期化
				this.pnlInfoMain.Controls.Clear();
				this.btnMenuUri.BackColor = Color.FromArgb(40, 74, 102);
				Label lblTitle = this.Label1;
				MDL_Menu_001.SetTitleColor_FromIni(ref lblTitle);
				this.Label1 = lblTitle;
				lblTitle = this.lblTitleDoc;
				MDL_Menu_001.SetTitleColor_FromIni(ref lblTitle);
				this.lblTitleDoc = lblTitle;
				lblTitle = this.lblTitleOsirase;
				MDL_Menu_001.SetTitleColor_FromIni(ref lblTitle);
				this.lblTitleOsirase = lblTitle;

				//サーバ・クライアント
				if (FK01.gcnnMain.m_DBServerFl == Com01Def.genmDBServerFl.Cloud) {
					stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " + FK01.gstrTanmatuName + "  /Connection : SQL Azure";
				}
				else if (FK01.gcnnMain.m_DBServerFl == Com01Def.genmDBServerFl.Self) {
					stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " + FK01.gstrTanmatuName + "  /Connection : SQL Azure(Self)";
				}
				else {
					stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " + FK01.gstrTanmatuName + "  /Connection : LAN";
				}

				//ログイン者情報
				stlblTanmatu.Text += "  /ﾛｸﾞｲﾝ ： " + FK01.gstrInpMan + " " + MDL_Main.m_InpManNm;

				//バージョン情報
				stlblTanmatu.Text += "  / " + MDL_Main.m_VerChkFileNm.Replace(".txt", "");

				//クラウドのデモプログラムなら注意メッセージ表示
				if (FK01.gcnnMain.m_DBServerFl == Com01Def.genmDBServerFl.Cloud && (FK01.gcnnMain.DatabaseNm.IndexOf("Demo") == 0 || FK01.gcnnMain.DatabaseNm.IndexOf("demo") == 0)) {
					lblCloudMsg.Visible = true;
				}
				else {
					lblCloudMsg.Visible = false;
					lblCloudMsg.Text = "　";
				}

				if (FK01.gcnnMain.m_DBServerFl == Com01Def.genmDBServerFl.Self) {
					lblSelfUserID.Text = "ユーザID: " + MDL_Main.m_selfUserId;
					lblSelfUserID.Visible = true;
				}
				else {
					lblSelfUserID.Visible = false;
				}

				//会社コード変換のパス作成;
				Com05.Com05_PathBuild(FK01.gstrExeDirNm, "FkHb_C01.exe", ref MDL_Main.m_exePath__InsKaisya);

				//通知最新取得
				TsutiKousin();
			}
			catch (Exception ex) {
				strErrMsg = ex.Message + ("\r\n" + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name);
			}
			finally {
				// The early returns above still reach this finally, so a message set by a failed
				// setup step is shown even though the rest of Load is skipped.
				if (strErrMsg != "") {
					System.Windows.Forms.MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}

		/// <summary>
		/// 権限制御
		/// </summary>
		/// <returns>エラーメッセージ</returns>
		private int Login_InitButton(ref string PO_ErrMsg)
		{
			int Login_InitButton = -255;

			try {
				PO_ErrMsg = "";

				//WEBレポートオプションで表示非表示を制御
				this.ToolStripMenuItem_OP_WebReport.Visible = FK01.gunyWEB_REPORT_OPTION == FKDef.genmWebReportOption.Ari;
				// The option parent and its WebReport child follow the same flag.
				// SetSyoriToolStrip then applies the program master to the parent's items.
				if (FK01.gunyWEB_REPORT_OPTION == FKDef.genmWebReportOption.Ari) {
					this.オプションToolStripMenuItem.Visible = true;
				}
				else {
					this.オプションToolStripMenuItem.Visible = false;
				}
				//プログラムマスタからボタンをｾｯﾄ
				if (this.SetSyoriToolStrip(this.オプションToolStripMenuItem) < 0)
					return Login_InitButton;

				Login_InitButton = 0;
			}
			catch (Exception ex) {
				PO_ErrMsg = ex.Message + ("\r\n" + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name);
			}

			return Login_InitButton;

		}

		/// <summary>
		/// メインメニュー初期化
		/// </summary>
		/// <param name="PO_ErrMsg">エラーメッセージ</param>
		/// <returns>0=正常 else=異常</returns>
		private int SetSyoriBtn(ref string PO_ErrMsg)
		{
			TabPage objTab = null;
			int SetSyoriBtn = -255;
			try {
				PO_ErrMsg = "";

				//プログラムマスタ情報取得
				if (MDL_Main.ReadC12_PROGRAM(ref PO_ErrMsg) < 0)
					return SetSyoriBtn;
				//基本
				for (int i = 0; i <= this.TabMenu.TabPages.Count - 1; i++) {
					objTab = this.TabMenu.TabPages[i];
					Control argPI_container = objTab;
					SetSyoriBtn_Saiki(ref argPI_container, ref PO_ErrMsg);
				}
				//帳票
				for (int i = 0; i <= this.TabTyouhyou.TabPages.Count - 1; i++) {
					objTab = this.TabTyouhyou.TabPages[i];
					Control argPI_container1 = objTab;
					SetSyoriBtn_Saiki(ref argPI_container1, ref PO_ErrMsg);
				}
				//ToolStrip 帳票
				foreach (ToolStripMenuItem item in 帳票ToolStripMenuItem.DropDownItems) {
					// Menu items are not Controls, so each one is copied into a throwaway Control
					// inside a temporary Panel. The same recursive rules then apply, and the
					// resulting Tag and Visible are copied back to the menu item.
					var obj = new Panel();
					for (int i = 0; i <= item.DropDownItems.Count - 1; i++) {
						obj.Controls.Clear();
						var c = new Control();
						c.Tag = item.DropDownItems[i].Tag;
						c.Text = item.DropDownItems[i].Text;
						obj.Controls.Add(c);
						Control argPI_container2 = obj;
						SetSyoriBtn_Saiki(ref argPI_container2, ref PO_ErrMsg);

						item.DropDownItems[i].Tag = c.Tag;
						item.DropDownItems[i].Visible = c.Visible;
					}
				}

				DataRow dr = MDL_Menu_001.m_dsPg.Tables[0].Rows.Find("C16");
				if (dr != null) {
					menuItemOpelog.Visible = true;
					if (Operators.CompareString(FK01.gstrInpMan, "9999", false) == 0) {
						menuItemOpelog.Enabled = true;
					}
					else {
						// A KYOKA_KBN_Login of -1 means no login-side permission is set, so the
						// general KYOKA_KBN decides.
						if (Conversions.ToInteger(dr["KYOKA_KBN_Login"]) == -1) {
							menuItemOpelog.Enabled = FK01.FK01_Kengen_CanUse(Conversions.ToInteger(dr["KYOKA_KBN"]));
						}
						else {
							menuItemOpelog.Enabled = FK01.FK01_Kengen_CanUse(Conversions.ToInteger(dr["KYOKA_KBN_Login"]));
						}
					}
				}
				else {
					menuItemOpelog.Visible = false;
				}

				SetSyoriBtn = 0;
			}
			catch (Exception ex) {
				PO_ErrMsg = ex.Message + ("\r\n" + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name);
			}

			return SetSyoriBtn;
		}

		private int SetSyoriBtn_Saiki(ref Control PI_container, ref string PO_ErrMsg)
		{
			Control c;
			string strPGID;
			DataRow dr;
			int SetSyoriBtn_Saiki = -255;

			try {
				PO_ErrMsg = "";

				// Panels and GroupBoxes are walked recursively, so buttons nested at any depth are
				// covered. Every other control is treated as a program button keyed by its Tag.
				for (int i = 0; i <= PI_container.Controls.Count - 1; i++) {
					if (PI_container.Controls[i] is Panel || PI_container.Controls[i] is GroupBox) {
						Control argPI_container = PI_container.Controls[i];
						this.SetSyoriBtn_Saiki(ref argPI_container, ref PO_ErrMsg);
					}
					else {
						c = PI_container.Controls[i];
						strPGID = Conversions.ToString(c.Tag);

						//会計ソフトに応じて設定するプログラムを変更
						//弥生設定
						if (Operators.CompareString(strPGID, C_PGID_YAYOI_SETTEI, false) == 0 | Operators.CompareString(strPGID, C_PGID_DAIJIN_SETTEI, false) == 0 | Operators.CompareString(strPGID, C_PGID_BUGYO_I_SETTEI, false) == 0) {
							if (FK01.gunyKAIKEI_SOFT == FKDef.genmKaikeiSoft.Yayoi) {
								strPGID = C_PGID_YAYOI_SETTEI;
								c.Tag = strPGID;
							}
							else if (FK01.gunyKAIKEI_SOFT == FKDef.genmKaikeiSoft.Bugyo) {
								strPGID = C_PGID_BUGYO_SETTEI;
								c.Tag = strPGID;
							}
							else if (FK01.gunyKAIKEI_SOFT == FKDef.genmKaikeiSoft.Bugyo_i) {
								strPGID = C_PGID_BUGYO_I_SETTEI;
								c.Tag = strPGID;
							}
							else if (FK01.gunyKAIKEI_SOFT == FKDef.genmKaikeiSoft.Daijin) {
								strPGID = C_PGID_DAIJIN_SETTEI;
								c.Tag = strPGID;
							}
							else {
								strPGID = "99999999";
							}
						}
						//弥生作成
						if (Operators.CompareString(strPGID, C_PGID_YAYOI_SAKUSEI, false) == 0 | Operators.CompareString(strPGID, C_PGID_BUGYO_SAKUSEI, false) == 0 | Operators.CompareString(strPGID, C_PGID_BUGYO_I_SAKUSEI, false) == 0 | Operators.CompareString(strPGID, C_PGID_DAIJIN_SAKUSEI, false) == 0) {
							if (FK01.gunyKAIKEI_SOFT == FKDef.genmKaikeiSoft.Yayoi) {
								strPGID = C_PGID_YAYOI_SAKUSEI;
								c.Tag = strPGID;
							}
							else if (FK01.gunyKAIKEI_SOFT == FKDef.genmKaikeiSoft.Bugyo) {
								strPGID = C_PGID_BUGYO_SAKUSEI;
								c.Tag = strPGID;
							}
							else if (FK01.gunyKAIKEI_SOFT == FKDef.genmKaikeiSoft.Bugyo_i) {
								strPGID = C_PGID_BUGYO_I_SAKUSEI;
								c.Tag = strPGID;
							}
							else if (FK01.gunyKAIKEI_SOFT == FKDef.genmKaikeiSoft.Daijin) {
								strPGID = C_PGID_DAIJIN_SAKUSEI;
								c.Tag = strPGID;
							}
							else {
								strPGID = "99999999";
							}
						}

						//未払オプションがない場合、表示させない
						if (FK01.gunyMIHARAI_OPTION == FKDef.genmMiharaiOption.Nasi && m_mihaPgID.Contains(strPGID)) {
							strPGID = "99999999";
						}
						//自振入出金同時処理がない場合、表示させない
						if (FK01.gunyFB_HIKI_NYUKIN_OPTION == 0 && m_fbHikiNyuOpPgID.Contains(strPGID)) {
							strPGID = "99999999";
						}
						//クラウドの場合はDBバックアップメニュー非表示
						if (strPGID == C_PGID_DB_BACKUP) {
							if (FK01.gcnnMain.m_DBServerFl == Com01Def.genmDBServerFl.Cloud || FK01.gcnnMain.m_DBServerFl == Com01Def.genmDBServerFl.Self) {
								strPGID = "99999999";
							}
						}

						// The button is shown only if its final ID is in the program master. A
						// missing ID, including any ID forced to "99999999", hides it.
						dr = MDL_Menu_001.m_dsPg.Tables[0].Rows.Find(strPGID);
						//見つからなければnullになる。

						if (dr != null) {
							c.Visible = true;
							//15文字以上の可能性のあるボタン
							if (Com06.GetByteLength(c.Text) > 18) {
								c.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75f, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
							}
							//権限チェック
							//システム管理者はなんでもおｋ
							if (Operators.CompareString(FK01.gstrInpMan, "9999", false) == 0) {
								c.Enabled = true;
							}
							else {
								//読込み系と更新系は別々になるため、読込み・更新のうち、ログイン側に登録されているものを優先する。
								if (Conversions.ToInteger(dr["KYOKA_KBN_Login"]) == -1) {
									c.Visible = FK01.FK01_Kengen_CanUse(Conversions.ToInteger(dr["KYOKA_KBN"]));
								}
								else {
									c.Visible = FK01.FK01_Kengen_CanUse(Conversions.ToInteger(dr["KYOKA_KBN_Login"]));
								}
							}
						}
						else {
							c.Visible = false;
						}
					}
				}

				//管理帳票ボタン表示
				this.btnUriDoc.Visible = true;
				this.btnSirDoc.Visible = true;
				this.btnZaiDoc.Visible = true;

				SetSyoriBtn_Saiki = 0;
			}
			catch (Exception ex) {
				PO_ErrMsg = ex.Message + ("\r\n" + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name);
			}

			return SetSyoriBtn_Saiki;
		}

		private void btnSyori_Click(object sender, EventArgs e)
		{
			string strCmdLn;
			bool okFL = false;
			string strCs;
			string R_strFncPg;
			string R_strCs;
			bool R_blnSameFncCs = false;
			DataRow dr;
			string strPgid, strMsg, strExeNm;
			string strErrMsg = "";
			IntPtr HighlightWindowId = IntPtr.Zero;
			try {
				strErrMsg = "";
				okFL = false;
				R_strFncPg = "";
				R_strCs = "";
				this.mstrPgid = "";

				this.Enabled = false;
				this.Cursor = Cursors.WaitCursor;
				this.Ani_ProgressRev1.StartDsp();

				// The type name is matched exactly, so only ToolStripMenuItem itself takes this
				// branch. Any other sender must be a Control whose Tag holds the program ID.
				if (Operators.CompareString(sender.GetType().Name, "ToolStripMenuItem", false) == 0) {
					strPgid = Conversions.ToString(((ToolStripMenuItem)sender).Tag);
				}
				else {
					strPgid = Conversions.ToString(((Control)sender).Tag);
				}

				dr = MDL_Menu_001.m_dsPg.Tables[0].Rows.Find(strPgid);
				if (dr == null) {
					//プログラムマスタ検索不一致
					strErrMsg = "クリックしたボタンのプログラム情報が見つかりません";
					return;
				}

				//プログラム名・子プログラム用exe名を読み出す
				strMsg = Strings.Trim(Conversions.ToString(dr["PG_NM"]));
				strExeNm = "FkHb_" + Conversions.ToString(dr["PG_ID"]) + ".exe";

				//表示中の画面なら前面に出す
				if (FK01.FK01_FncCheckHyojiPG(strPgid, ref HighlightWindowId, ref strErrMsg) == 15) {
					if (FK01.FK01_FncToTopGamen(ref HighlightWindowId, ref strErrMsg) < 0) {
						return;
					}

					this.Enabled = true;
					this.Cursor = Cursors.Default;
					this.Ani_ProgressRev1.EndDsp();
					return;
				}

				strCs = "";
				Com05.Com05_PathBuild(FK01.gstrExeDirNm, strExeNm, ref strCs);

				//同じ子画面起動されたら、アクティブにする
				try {
					// A second check by process name. A process counts as the same program only if
					// its full exe path equals strCs, so copies started from other folders are
					// ignored.
					System.Diagnostics.Process[] processes = Process.GetProcessesByName(strExeNm.Replace(".exe", ""));

					foreach (Process process in processes) {
						string exePath;
						try {
							exePath = process.MainModule.FileName;
						}
						catch (System.ComponentModel.Win32Exception) {
							//権限の異なるプロセスの情報は取得できないため、空とする
							exePath = "";
						}
						//パスが一緒なら同じ画面とみなす
						if (Operators.CompareString(exePath, strCs, false) == 0) {
							FK01.FK01_WriteJikkoLog("プロセスからアクティブにしました " + strCs);
							Interaction.AppActivate(process.Id);

							this.Enabled = true;
							this.Cursor = Cursors.Default;
							this.Ani_ProgressRev1.EndDsp();
							return;
						}
					}
				}
				catch (Exception) {
				}

				//コマンドライン作成（会社、入力者、端末ID、端末名）
				strCmdLn = FK01.gstrKaiCd + " " + FK01.gstrInpMan + " " + FK01.gstrTanmatu + " " + FK01.gstrTanmatuName;

				//局内対応以外なら判定をおこなう
				if (Operators.CompareString(FK01.gstrTanmatu, "AS01", false) != 0) {
					//起動処理
					int FncEntry_PGIDRST = FK01.FK01_FncEntry_PGID(strPgid, ref R_strFncPg, ref R_strCs, ref strErrMsg, ref R_blnSameFncCs);
					// 0 means the program was registered as running. mstrPgid remembers it so
					// finally can release it if the start below fails.
					if (FncEntry_PGIDRST == 0) {
						//起動したプログラムIDをクリア用に記憶しておく
						this.mstrPgid = strPgid;
					}
					else {
						//起動しない場合はここで終わり
						if (FncEntry_PGIDRST > 0) {
							if (R_blnSameFncCs) {
								strErrMsg = "『" + R_strCs + "』 が表示中のため、" + "\r\n" + "『" + strMsg + "』 を起動することはできません。";
							}
							else {
								strErrMsg = "他の端末で 『" + R_strCs + "』 が起動されているため、" + "\r\n" + "この端末で 『" + strMsg + "』 を起動することはできません。";
							}
						}
						return;

					}
				}

				// On success okFL stays true, so finally leaves the form disabled with the wait
				// cursor. This method does not restore it.
				if (Process.Start(strCs, strCmdLn) == null) {
					strErrMsg = "プログラムの起動に失敗しました。" + "\r\n" + strErrMsg;
					return;
				}
				okFL = true;
				// function successful
				bgWorker.RunWorkerAsync();
			}
			catch (Exception ex) {
				strErrMsg = ex.Message + ("\r\n" + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name);
			}
			finally {
				if (strErrMsg != "") {
					System.Windows.Forms.MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
				// Releases the registration made above when the program was registered but not
				// started, so it does not stay marked as running.
				if (!okFL && Operators.CompareString(Strings.Trim(this.mstrPgid), "", false) != 0) {
					//起動しなかったプログラムをクリアする
					FK01.FK01_FncClear_PGID(this.mstrPgid, ref strErrMsg);
				}

				if (!okFL) {
					//起動しない場合はここで終わり
					this.Enabled = true;
					this.Cursor = Cursors.Default;
					this.Ani_ProgressRev1.EndDsp();
				}
			}
		}

		private void btnEnd_Click(object sender, EventArgs e)
		{
			string strErrMsg = "";

			try {
				this.Close();
			}
			catch (Exception ex) {
				this.Enabled = true;
				this.Cursor = Cursors.Default;
				strErrMsg = ex.Message + ("\r\n" + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name);
			}
			finally {
				if (strErrMsg != "") {
					System.Windows.Forms.MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}

		/// <summary>
		/// 画面クローズ時、表示中の画面を確認し、運用ログを登録する
		/// </summary>
		private void frmSysMenu_FormClosing(object sender, FormClosingEventArgs e)
		{
			string strErrMsg = "";
			int FncCheckHyojiPGRST;

			IntPtr HighlightWindowId = IntPtr.Zero;

			try {
				this.Enabled = false;
				this.Cursor = Cursors.WaitCursor;
				//起動確認
				FncCheckHyojiPGRST = FK01.FK01_FncCheckHyojiPG("", ref HighlightWindowId, ref strErrMsg);
				// A negative check result only shows a message. Closing continues unless the
				// result is 15 or 7.
				if (FncCheckHyojiPGRST < 0) {
					MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Hand);
				}
				// An open child window blocks closing. It is brought to the front, then handled
				// like result 7 so the close is cancelled.
				if (FncCheckHyojiPGRST == 15) {
					MessageBox.Show("表示中の画面があります。" + "\r\n" + "メインメニュー終了の前に終了してください。"
						, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning);

					if (FK01.FK01_FncToTopGamen(ref HighlightWindowId, ref strErrMsg) < 0) {
						return;
					}

					FncCheckHyojiPGRST = 7;
				}
				//画面起動中 or 異常
				if (FncCheckHyojiPGRST == 7) {
					this.Enabled = true;
					this.Cursor = Cursors.Default;
					e.Cancel = true;
					return;
				}
				//運用ログ登録
				FK01.FK01_WriteOpeLog("終了", "");
				//ユーザログ削除
				MDL_Menu_001.OpeLog_Delete();
			}
			catch (Exception ex) {
				this.Enabled = true;
				this.Cursor = Cursors.Default;
				strErrMsg = ex.Message + ("\r\n" + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name);
			}
			finally {
				if (strErrMsg != "") {
					MessageBox.Show(strErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}

		private void btnUriDoc_Click(object sender, EventArgs e)
		{
			this.SetStyle(System.Windows.Forms.ControlStyles.DoubleBuffer, true);
			this.SetStyle(System.Windows.Forms.ControlStyles.UserPaint, true);
			this.SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, true);
			// Width 0 marks the collapsed state. The form grows or shrinks by the stored panel
			// width so the main area keeps its size.
			if (this.pnlDoc.Width == 0) {
				this.btnUriDoc.Text = "管理帳票　《";
				this.btnSirDoc.Text = "管理帳票　《";
				this.btnZaiDoc.Text = "管理帳票　《";
				this.pnlDoc.Width = C_npnlDocWidth;
				this.Width = this.Width + C_npnlDocWidth;
				this.pnlDoc.Visible = true;
			}
			else {
				this.btnUriDoc.Text = "管理帳票　》";
				this.btnSirDoc.Text = "管理帳票　》";
				this.btnZaiDoc.Text = "管理帳票　》";
				this.pnlDoc.Width = 0;
				this.Width = this.Width - C_npnlDocWidth;
				this.pnlDoc.Visible = false;
			}
		}

		private void LabelMouseMove(object sender, EventArgs e)
		{
			((LinkLabel)sender).LinkColor = Color.FromArgb(209, 22, 112);
		}

		private void LabelMouseLeave(object sender, EventArgs e)
		{
			((LinkLabel)sender).LinkColor = Color.MidnightBlue;
		}

		/// <summary>
		/// 文字列のBYTE数を返す
		/// </summary>
		/// <param name="s">計測対象文字列</param>
		/// <returns>BYTE数</returns>
		private int SearchByte(string s)
		{
			// Byte count in Shift_JIS, where full-width characters count 2 and ASCII counts 1. The
			// notice layout below relies on this.
			return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(s);
		}

		/// <summary>
		/// お知らせファイルを読み込み、表示対象の通知を表示する
		/// </summary>
		/// <returns>処理結果</returns>
		public string TsutiKousin()
		{
			string TsutiKousin = "";
			int FncRst = -255;

			bool blnShow = false;

			try {
				var ptPt = new Point(4, 8);
				string[] aBuffer = null;

				try {
					// A missing or unreadable Info.txt is ignored, and no notices are shown.
					aBuffer = System.IO.File.ReadAllLines(FK01.gstrDirNm + "\\Info.txt", Encoding.GetEncoding(932));
				}
				catch (Exception) {
				}

				if (aBuffer is object) {
					string[] St1 = null;
					int iRow;
					var loopTo = aBuffer.Length - 1;
					for (iRow = 0; iRow <= loopTo; iRow++) {
						// Each line is tab-separated. Fields 1 to 4 are read directly, so a line
						// with fewer than five fields throws and stops the remaining lines. Field
						// 5, the link tag, is optional.
						St1 = aBuffer[iRow].Split(new char[] { '\t' });
						//表示判定(日付が過去ならOK)
						if (DateTime.Compare(Com06.Com06_ToDate(St1[2], Com06.DATESTR_TYPE.SLASH_YMD), DateAndTime.Now) > 0) {
							this.InfoLinkLabel = new LinkLabel();
							this.InfoLinkLabel.Name = "LinkLabel" + Conversions.ToString(iRow);
							this.InfoLinkLabel.Text = "■" + St1[1] + "\r\n" + St1[3] + "\r\n" + St1[4];
							InfoLinkLabel.AutoSize = false;
							if (St1.Length >= 6 && Operators.CompareString(St1[5].Trim(), "", false) != 0) {
								this.InfoLinkLabel.Tag = St1[5];
								this.InfoLinkLabel.LinkBehavior = LinkBehavior.HoverUnderline;
							}
							else {
								// Without a tag the label is made to look like plain text: no link
								// area, black text, no underline.
								this.InfoLinkLabel.LinkArea =  new LinkArea(0, 0);
								this.InfoLinkLabel.ForeColor = Color.Black;
								this.InfoLinkLabel.LinkBehavior = LinkBehavior.NeverUnderline;
							}
							// Height is about one 12-px line per 30 bytes of field 4, plus 2
							// lines. For example, 45 bytes gives ceil(1.5)=2, plus 2 makes 4,
							// times 12 is 48 px.
							int lblHeight = Conversions.ToInteger(Math.Round(Math.Ceiling(SearchByte(St1[4]) / 30d) + 2d) * 12);
							this.InfoLinkLabel.Size = new Size(185, lblHeight);
							this.InfoLinkLabel.Location = ptPt;
							this.pnlInfoMain.Controls.Add(this.InfoLinkLabel);

							//1件でも表示対象があったらブロックごと表示する
							blnShow = true;

							//ポイントを更新
							Size size = InfoLinkLabel.Size;
							Point p = InfoLinkLabel.Location;
							// The next label starts 10 px below this one.
							int newY = p.Y + size.Height + 10;
							ptPt = new Point(4, newY);
							InfoLinkLabel.Click += InfoLinkLabel_Click;
						}
					}
				}
				// The notice panel is opened only once, after all lines are read, even when
				// several notices are shown.
				if (blnShow) {
					this.pnlInfo.Width = C_npnlInfoWidth;
					this.Width = this.Width + C_npnlInfoWidth;
					this.pnlInfo.Visible = true;
				}

			}
			catch (Exception ex) {
				TsutiKousin = ex.Message + "\r\n\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name;
			}
			finally {
				if (TsutiKousin != "") {
					System.Windows.Forms.MessageBox.Show(TsutiKousin, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
			// FncRst is never changed, so this always returns "-255". Errors are reported by the
			// message box instead.
			return Conversions.ToString(FncRst);
		}
	}
}
