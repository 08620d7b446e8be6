/*
 * Handles the main menu form's menu items and buttons: opening links and manuals, switching tabs,
 * showing modal settings dialogs and starting companion executables. The launch handlers share one
 * pattern: check whether the target program is already shown, start it with Process.Start, then
 * poll MDL_Main.ReadPgHandle every 100 ms. The wait ends when the poll returns 0, when a retry
 * limit is passed, or when any other code comes back. menuItemopelog_Click stores the registered
 * program id in mstrPgid and starts bgWorker; its DoWork polls that id, and its RunWorkerCompleted
 * re-enables the form and ends the progress animation. Each handler gathers errors into a local
 * message, and its finally block shows that message in one message box.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using Microsoft.VisualBasic.CompilerServices;
using System.Threading;
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace MiteRio
{
	public partial class frmSysMenu : Form
	{
		// ■□■□■□■□■□(Feature)メニュー画面Formクラス(C17)■□■□■□■□■□
		private void InfoLinkLabel_Click(object sender, System.EventArgs e)
		{
			// ■処理概要
			//  指定されたURLのページをブラウザを起動して開く
			// ■パラメータ
			//  なし
			// ■戻り値
			//  なし

			// ローカル変数
			string strMsg = "";

			// ■エラーＯＮ

			try
			{
				// ローカル変数初期化
				LinkLabel objclickedLabel = (LinkLabel)sender;
				// The URL is kept in the label's Tag. A label with no Tag or an empty one does
				// nothing, because CompareString treats a null string the same as "".
				string strUrl = Conversions.ToString(objclickedLabel.Tag);

				// ＵＲＬ指定チェック
				if (Operators.CompareString(strUrl, "", false) != 0)
				{
					// The label is marked visited before the launch, so it changes color even when
					// Process.Start then throws.
					objclickedLabel.LinkVisited = true;
					// ブラウザを起動して指定されたページを開く
					Process.Start(strUrl);
				}
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				// The catch turns any failure into text: the exception message, a contact line,
				// and the type and name of the current method. These come from frame 0 of a fresh
				// stack trace, which is this handler itself.
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n管理者に連絡してください\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				// The message box is raised from finally, so it appears once, whatever path set
				// the message. With no error, strMsg stays "" and nothing is shown.
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// Highlights the pressed bottom-menu button, then selects the pages in TabMenu and
		/// TabTyouhyou whose Tag text equals the button's Tag text.
		/// </summary>
		private void btnMenuUri_Click(object sender, EventArgs e)
		{
			// ■処理概要
			//  下部メニュー　売上　押下処理
			// ■パラメータ
			//  sender：押下されたメニューボタン
			// ■戻り値
			//  なし

			// ローカル変数
			string strMsg = "";
			// A value of -1 means no page matched, and a selection is only applied once an index
			// has been set.
			int pageIndex = -1;
			int infoIndex = -1;

			// ■エラーＯＮ

			try
			{
				// ローカル変数初期化
				Button btn = (Button)sender;

				// ボタン押下時の色の切り替え
				foreach (var item in pnlflowMenu.Controls)
				{
					// Controls are matched by Name. The control that shares the pressed button's
					// Name gets the darker color, and every other control in pnlflowMenu is reset
					// to SteelBlue.
					Control ctrl = (Control)item;
					if (Operators.CompareString(btn.Name, ctrl.Name, false) == 0)
					{
						// 押されたボタンの色を変更
						ctrl.BackColor = Color.FromArgb(40, 74, 102);
					}

					else
					{
						// 上のifに該当しないボタンは元の色に戻す
						ctrl.BackColor = Color.SteelBlue;
					}
				}

				// 指定されたタブを表示
				for (int i = 0, loopTo = TabMenu.TabCount - 1; i <= loopTo; i++)
				{
					// This loop has no break, so if several pages share the Tag, the last one
					// wins.
					if (Operators.CompareString(Conversions.ToString(btn.Tag), Conversions.ToString(TabMenu.TabPages[i].Tag), false) == 0)
					{
						pageIndex = i;
					}
				}

				// Here the first match stops the search. When nothing matches, the fallback on
				// each pass leaves infoIndex at the last tab: with three tabs and no match it ends
				// as 2. Only an empty TabTyouhyou keeps it at -1.
				for (int i = 0, loopTo1 = TabTyouhyou.TabCount - 1; i <= loopTo1; i++)
				{
					if (Operators.CompareString(Conversions.ToString(btn.Tag), Conversions.ToString(TabTyouhyou.TabPages[i].Tag), false) == 0)
					{
						infoIndex = i;
						break;
					}

					infoIndex = TabTyouhyou.TabCount - 1;
				}

				// When no page matched, TabMenu keeps its current tab.
				if (pageIndex != -1)
				{
					TabMenu.SelectedTab = TabMenu.TabPages[pageIndex];
				}

				if (infoIndex != -1)
				{
					TabTyouhyou.SelectedTab = TabTyouhyou.TabPages[infoIndex];
				}
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// Runs on the worker thread that menuItemopelog_Click starts after a successful launch. It
		/// waits for the program named in mstrPgid to report that it has started.
		/// </summary>
		private void bgWorker_DoWork(object sender, DoWorkEventArgs e)
		{
			// ■処理概要
			//  プログラムの起動が完了する迄　画面を出さない
			//  プログラムの起動が完了したら　ランチャ画面を閉じる
			// ■パラメータ
			//  なし
			// ■戻り値
			//  なし
			// ローカル変数
			string strMsg = "";

			// ■エラーＯＮ

			try
			{
				// ローカル変数初期化
				e.Result = -255;
				int intStsCd = -255;

				// For terminal code AS01 no polling is done; the short sleep just lets the worker
				// finish so RunWorkerCompleted can restore the form. This matches
				// menuItemopelog_Click, which skips registration for AS01 and so leaves mstrPgid
				// empty.
				if (Operators.CompareString(FK01.gstrTanmatu, "AS01", false) == 0)
				{
					// 管理者端末の場合待機しない
					Thread.Sleep(50);
				}

				else
				{
					// Polling rules: a status of 0 ends the wait as started, and 15 counts as one
					// retry. Any other code returns at once, with whatever message ReadPgHandle
					// set, for finally to show.
					int intRetryCnt = 0;
					while (true)
					{
						// ネット端末の場合待機
						Thread.Sleep(100);

						// プログラムの起動状態を確認
						intStsCd = MDL_Main.ReadPgHandle(mstrPgid, ref strMsg);

						if (intStsCd == 0)
						{
							break;
						}
						else if (intStsCd == 15)
						{
							intRetryCnt = checked(intRetryCnt + 1);
							// At 100 ms per retry, 200 retries give up after about 20 seconds: the
							// 201st status of 15 breaks the loop.
							if (intRetryCnt > 200) // 20秒以上起動しない場合は待機を終了
							{
								break;
							}
						}
						else
						{
							return;
						}
					}
				}
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		private void bgWorker_ProgressChanged(object sender, ProgressChangedEventArgs e)
		{

		}

		/// <summary>
		/// Runs on the UI thread once DoWork ends, however it ended. It undoes the disabled form,
		/// the wait cursor and the animation that menuItemopelog_Click left running while the
		/// worker was busy; EndDsp pairs with the StartDsp there.
		/// </summary>
		private void bgWorker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
		{
			// ■処理概要
			//  後処理
			// ■パラメータ
			//  なし
			// ■戻り値
			//  なし
			// ローカル変数
			string strMsg = "";

			// ■エラーＯＮ

			try
			{
				// ローカル変数初期化
			}

			// ■エラートラップ

			// ■エラーＯＦＦ
			finally
			{
				// メイン画面入力可
				Enabled = true;
				this.Cursor = Cursors.Default;
				Ani_ProgressRev1.EndDsp();
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// Walks a menu's dropdown items depth-first and hides entries whose Tag is LS33 or LS34
		/// when FK01.gunyMIHARAI_OPTION converts to 0. It returns 0 on success and keeps -255 if an
		/// exception was caught.
		/// </summary>
		private int SetSyoriToolStrip(ToolStripMenuItem targetMenuItem)
		{
			// ■処理概要
			//  処理別メニューのメニューItemの設定
			// ■パラメータ
			//  targetMenuItem：メニューItemのオブジェクト
			// ■戻り値
			//  -1：エラー
			//   0：OK

			// ローカル変数
			int functionReturnValue = -255;
			string strMsg = "";

			// ■エラーＯＮ

			try
			{
				// Only items whose runtime type name is exactly ToolStripMenuItem are visited, so
				// separators and other item types are skipped.
				for (int i = 0, loopTo = targetMenuItem.DropDownItems.Count - 1; i <= loopTo; i++)
				{
					// ローカル変数初期化
					// メニューItemを下層まで遡ってく
					if (Operators.CompareString(targetMenuItem.DropDownItems[i].GetType().Name, "ToolStripMenuItem", false) == 0)
					{
						// 子階層があるか調べる
						var menuItem = (ToolStripMenuItem)targetMenuItem.DropDownItems[i];
						// Children are processed before the item itself, so a parent's subtree is
						// handled whether or not the parent gets hidden. Errors in the nested call
						// are shown by that call.
						if (menuItem.DropDownItems.Count != 0)
						{
							// 子階層を調べる
							SetSyoriToolStrip(menuItem);
						}

						// メニューの表示不可の条件
						// ライセンスは未払いオプションを使用していない場合
						if (menuItem.Tag != null && (Operators.CompareString(menuItem.Tag.ToString(), "LS33", false) == 0 | Operators.CompareString(menuItem.Tag.ToString(), "LS34", false) == 0) && Conversions.ToInteger(FK01.gunyMIHARAI_OPTION) == 0)
						{
							// Items are only ever hidden here, never shown again, so a hidden item
							// stays hidden on later calls even if the option value changes.
							menuItem.Visible = false;
						}
					}
				}

				functionReturnValue = 0;
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}

			return functionReturnValue;
		}
		/// <summary>
		/// Logs the launch, then shows the terminal status dialog modally. ShowDialog blocks until
		/// the dialog closes; it is then disposed, because a form shown modally is not disposed
		/// when it closes.
		/// </summary>
		private void menuItemTanmatu_Click(object sender, EventArgs e)
		{
			// ■処理概要
			//  端末稼働状況選択
			// ■パラメータ
			//  sender : ユーザーが選択したメニュー項目を含んでいるコントロールの名前
			//  e      : イベントパラメーター
			// ■戻り値
			//  なし

			// ローカル変数
			string strMsg = "";

			// ■エラーＯＮ

			try
			{
				// ローカル変数初期化
				FK01.FK01_WriteOpeLog("起動", "端末稼働状況表示");

				var objFrmTanmatuState = new frmTanmatuState();

				objFrmTanmatuState.ShowDialog();

				objFrmTanmatuState.Dispose();
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}
		/// <summary>
		/// Uses the same modal pattern for the auto-update settings dialog: log, ShowDialog,
		/// Dispose.
		/// </summary>
		private void menuItemAutoUpdate_Click(object sender, EventArgs e)
		{
			// ■処理概要
			//  自動更新設定項目選択
			// ■パラメータ
			//  なし
			// ■戻り値
			//  なし

			// ローカル変数
			string strMsg = "";

			// ■エラーＯＮ

			try
			{
				// ローカル変数初期化
				FK01.FK01_WriteOpeLog("起動", "自動更新設定");

				var objFrmAutoUpdate = new frmAutoUpdate();

				objFrmAutoUpdate.ShowDialog();

				objFrmAutoUpdate.Dispose();
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		private void menuItemLicense_Click(object sender, EventArgs e)
		{
			// ■処理概要
			//  ライセンス追加・延長起動処理
			// ■パラメータ
			//  なし
			// ■戻り値
			//  なし

			// ローカル変数
			string strMsg = "";

			// ■エラーＯＮ

			try
			{
				// ローカル変数初期化
				// プログラムの起動
				string strFullPath = "";
				// Starts the license program from the executable folder with no arguments. It
				// neither waits for the program nor checks whether it is already running.
				string strEXE_NM = "FkHb_C02.exe";
				Com05.Com05_PathBuild(FK01.gstrExeDirNm, strEXE_NM, ref strFullPath);
				// Process.Start returns null when no new process was started, and that case is
				// reported as a launch failure.
				if (Process.Start(strFullPath) == null)
				{
					// プログラムの起動に失敗しました
					strMsg = "プログラムの起動に失敗しました。" + "\r\n" + strMsg;
				}
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}
		/// <summary>
		/// Starts the company-data creation program, refusing if it is already shown. The menu
		/// stays blocked until the program reports a started state or about 5 seconds pass.
		/// </summary>
		private void menuItemInsKaisya_Click(object sender, EventArgs e)
		{
			// ■処理概要
			//  会社データ作成処理
			// ■パラメータ
			//  なし
			// ■戻り値
			//  なし

			// ローカル変数
			string strMsg = "";
			IntPtr ptrHandle = IntPtr.Zero;
			int intStsCd;

			// ■エラーＯＮ

			try
			{
				// ローカル変数初期化
				Enabled = false;
				// The form stays disabled with a wait cursor for the whole launch and wait.
				// finally restores both on every path, including the early returns.
				this.Cursor = Cursors.WaitCursor;

				// プログラムの起動
				string strArguments = "9999" + " " + FK01.gstrInpMan + " " + FK01.gstrTanmatu + " " + FK01.gstrTanmatuName;

				// プログラムが起動済みかチェック
				intStsCd = FK01.FK01_FncCheckHyojiPG("C01", ref ptrHandle, ref strMsg);
				// A negative status leaves its reason in strMsg for finally. A status of 15 means
				// the program is already shown, so a separate message is shown and nothing is
				// launched.
				if (intStsCd < 0)
				{
					return;
				}

				else if (intStsCd == 15)
				{
					MessageBox.Show("会社データ作成表示中です。先に閉じてください", "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					return;
				}

				// Arguments are separated by spaces: the fixed text 9999, then the input user, the
				// terminal code and the terminal name.
				if (Process.Start(MDL_Main.m_exePath__InsKaisya, strArguments) == null)
				{
					// プログラムの起動に失敗しました
					strMsg = "プログラムの起動に失敗しました。" + "\r\n" + strMsg;
					return;
				}

				// プログラムの起動を待つ
				int intRetryCnt = 0;
				// The wait runs on the UI thread, so the form's message loop is blocked during it.
				// 50 retries at 100 ms end the wait after about 5 seconds, and a status other than
				// 0 or 15 returns at once.
				while (true)
				{
					Thread.Sleep(100);

					// プログラムの起動状態を確認
					intStsCd = MDL_Main.ReadPgHandle("C01", ref strMsg);

					if (intStsCd == 0)
					{
						break;
					}
					else
					if (intStsCd == 15)
					{
						intRetryCnt = checked(intRetryCnt + 1);
						if (intRetryCnt > 50) // 5秒以上起動しない場合は待機を終了
						{
							break;
						}
						// プログラムの起動を待つ
					}
					else
					{
						// 該当しなかったので抜ける
						return;
					}
				}
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}

				// メイン画面入力可
				Enabled = true;
				Cursor = Cursors.Default;
			}
		}
		/// <summary>
		/// Uses the same modal pattern for the company-data deletion dialog.
		/// </summary>
		private void menuItemDelKaisya_Click(object sender, EventArgs e)
		{
			// ■処理概要
			//  会社データ削除処理
			// ■パラメータ
			//  なし
			// ■戻り値
			//  なし

			// ローカル変数
			string strMsg = "";

			// ■エラーＯＮ

			try
			{
				// ローカル変数初期化
				FK01.FK01_WriteOpeLog("起動", "会社データ削除");
				var frmDelKaisyaData = new frmDelKaisyaData();

				frmDelKaisyaData.ShowDialog();

				frmDelKaisyaData.Dispose();
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}
		/// <summary>
		/// Starts program C16 or brings a running copy forward. It guards against duplicate
		/// launches in three ways: the shown-program check, a scan of running processes by path,
		/// and program registration for terminals other than AS01.
		/// </summary>
		private void menuItemopelog_Click(object sender, EventArgs e)
		{
			// ■処理概要
			//  操作ログ照会戻し起動処理
			// ■パラメータ
			//  なし
			// ■戻り値
			//  なし

			// ローカル変数
			string strMsg = "";

			// ■エラーＯＮ

			try
			{
				// ローカル変数初期化
				strMsg = "";
				int intStsCd;
				string strPgCd = "";
				string strPid = "";
				bool blnSelfDsp = false;

				IntPtr ptrHandle = IntPtr.Zero;

				// mstrPgid is reset first, so bgWorker only waits on C16 when the registration
				// below succeeds.
				mstrPgid = "";

				// メニュー画面使用不可
				Enabled = false;
				this.Cursor = Cursors.WaitCursor;
				// The disabled form, wait cursor and animation stay on until finally. The two
				// exits that raise a running window restore them themselves.
				Ani_ProgressRev1.StartDsp();


				// 押したボタンを取得
				object objMenu = sender.GetType();

				// 起動するプログラムのＰＧＩＤ,名称を取得
				// 押されたメニューボタンに指定されているExeファイルを取得
				string strPgNm;
				string strEXE_NM;

				// Rows.Find looks rows up by the table's primary key, so the first table of m_dsPg
				// must have one. A missing row ends the handler with a message.
				var dr = MDL_Menu_001.m_dsPg.Tables[0].Rows.Find("C16");
				if (dr == null)
				{
					// 処理番号から名称設定マスタ情報取得エラー
					strMsg = "クリックしたボタンのプログラム情報が見つかりません";
					return;
				}

				strPgNm = Strings.Trim(Conversions.ToString(dr["PG_NM"]));
				// The executable name is built from PG_ID; for example, a PG_ID of X01 gives
				// FkHb_X01.exe.
				strEXE_NM = "FkHb_" + Conversions.ToString(dr["PG_ID"]) + ".exe";

				// 指定された、FMファイル、表示中チェック
				intStsCd = FK01.FK01_FncCheckHyojiPG("C16", ref ptrHandle, ref strMsg);

				// A status of 15 means the program is already shown, so its window is raised
				// instead of starting a second copy. Other statuses, including negative ones, fall
				// through to the process scan.
				if (intStsCd == 15)
				{
					// プログラム表示中の場合

					// プログラムの表示（アクティブ）を戻す
					if (FK01.FK01_FncToTopGamen(ref ptrHandle, ref strMsg) < 0)
					{
						return;
					}

					// 画面入力可
					Enabled = true;
					this.Cursor = Cursors.Default;

					Ani_ProgressRev1.EndDsp();
					return;

					// 終了
				}

				// プログラムのフルパスを取得

				// プログラムメニュー用オブジェクト定義と設定
				// ＥＸＥファイルのフルパス設定
				string strFullpathExe = "";
				// The full path is built once and used both for the process comparison and for the
				// launch.
				Com05.Com05_PathBuild(FK01.gstrExeDirNm, strEXE_NM, ref strFullpathExe);

				// ローカル変数定義
				try
				{
					// Process names omit the .exe extension, so FkHb_X01.exe is searched for as
					// FkHb_X01. Only a process whose main module path equals the built path
					// exactly, case included, is activated, so a copy started from another folder
					// is passed over.
					var procs = Process.GetProcessesByName(strEXE_NM.Replace(".exe", ""));
					for (var i = 0; i < procs.Length; i++)
					{
						// 検出された各プロセス
						var proc = procs[i];
						// プロセスからＥＸＥ名称のフルパスを取得
						string targetPath;
						try
						{
							// Reading another process's main module can throw Win32Exception when
							// access is denied. The empty path used then simply fails to match.
							targetPath = proc.MainModule.FileName;
						}
						catch (Win32Exception ex)
						{
							// アクセス権がありませんエラーの場合
							targetPath = "";
						}
						// プロセスで起動しているＥＸＥ名が対象のＥＸＥ名と一致したら
						if (Operators.CompareString(targetPath, strFullpathExe, false) == 0)
						{
							// ログ出力
							FK01.FK01_WriteJikkoLog("プロセスからアクティブにしました " + strFullpathExe);
							// プロセス名を指定して、プロセスにフォーカス(選択、アクティブ化)する
							Interaction.AppActivate(proc.Id);
							// 画面入力可
							Enabled = true;
							this.Cursor = Cursors.Default;
							Ani_ProgressRev1.EndDsp();
							return;
						}
					}
				}
				catch (Exception ex)
				{
					// Any other failure during the scan is discarded, and the normal launch
					// continues.
					ProjectData.SetProjectError(ex);
					Exception ex2 = ex;
					ProjectData.ClearProjectError();
				}


				// 起動に必要な引数設定
				string strArguments = FK01.gstrKaiCd + " " + FK01.gstrInpMan + " " + FK01.gstrTanmatu + " " + FK01.gstrTanmatuName;


				// 開発者は他者起動しているかにかかわらず
				if (Operators.CompareString(FK01.gstrTanmatu, "AS01", false) != 0)
				{
					// This step is skipped for terminal AS01. A return of 0 means this terminal is
					// now registered for C16, which sets mstrPgid. A positive code means another
					// program blocks the launch, and blnSelfDsp picks the message: the blocker is
					// either shown on this terminal or running elsewhere. A negative code returns
					// with the callee's message.
					intStsCd = FK01.FK01_FncEntry_PGID("C16", ref strPgCd, ref strPid, ref strMsg, ref blnSelfDsp);
					if (intStsCd == 0)
					{
						// 新規登録完了
						mstrPgid = "C16";
					}

					else
					{
						// 処理番号から名称設定マスタの他のプログラムを起動中かチェック
						if (intStsCd > 0)
						{
							// 他者端末起動
							// 画面表示中
							// エラーメッセージ編集
							if (blnSelfDsp)
							{
								strMsg = "『" + strPid + "』 が表示中のため、" + "\r\n" + "『" + strPgNm + "』 を起動することはできません。";
							}

							else
							{
								strMsg = "他の端末で 『" + strPid + "』 が起動されているため、" + "\r\n" + "この端末で 『" + strPgNm + "』 を起動することはできません。";
							}
						}
						return;
					}
				}

				// プログラムの起動
				if (Process.Start(strFullpathExe, strArguments) == null)
				{
					// プログラムの起動に失敗しました
					strMsg = "プログラムの起動に失敗しました。" + "\r\n" + strMsg;
					return;
				}
				else
				{
					// 起動が完了したら画面を閉じるスレッドの起動
					bgWorker.RunWorkerAsync();
				}

				// プログラムの起動を待つ
				int intRetryCnt = 0;
				// bgWorker was started only after a successful Process.Start. This loop polls C16
				// on the UI thread alongside it, with the same limit of 50 retries, about 5
				// seconds.
				while (true)
				{
					Thread.Sleep(100);

					// プログラムの起動状態を確認
					intStsCd = MDL_Main.ReadPgHandle("C16", ref strMsg);

					if (intStsCd == 0)
					{
						break;
					}
					else
					if (intStsCd == 15)
					{
						intRetryCnt = checked(intRetryCnt + 1);
						if (intRetryCnt > 50) // 5秒以上起動しない場合は待機を終了
						{
							break;
						}
					}
					else
					{
						// 該当しなかったので抜ける
						return;
					}
				}
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				Enabled = true;
				this.Cursor = Cursors.Default;
				// While the worker is still waiting, the animation is left on, and
				// bgWorker_RunWorkerCompleted ends it; otherwise it ends here. The form itself is
				// re-enabled here in both cases.
				if (!bgWorker.IsBusy)
				{
					Ani_ProgressRev1.EndDsp();
				}

				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// Hides menu items by caption text, based on the database server flag. The license item
		/// shows only for Self, while the auto-update and remote maintenance items are hidden for
		/// Self.
		/// </summary>
		private int SetSyoriToolStrip_other(ToolStripMenuItem targetMenuItem)
		{
			// ■処理概要
			//  処理別メニューのメニューItemの設定
			// ■パラメータ
			//  targetMenuItem：メニューItemのオブジェクト
			// ■戻り値
			//  -1：エラー
			//   0：OK

			// ローカル変数
			int functionReturnValue = -255;
			string strMsg = "";

			// ■エラーＯＮ

			try
			{
				for (int i = 0, loopTo = targetMenuItem.DropDownItems.Count - 1; i <= loopTo; i++)
				{
					// ローカル変数初期化
					// メニューItemを下層まで遡ってく
					if (Operators.CompareString(targetMenuItem.DropDownItems[i].GetType().Name, "ToolStripMenuItem", false) == 0)
					{
						// 子階層があるか調べる
						var menuItem = (ToolStripMenuItem)targetMenuItem.DropDownItems[i];
						// Nested levels are passed to SetSyoriToolStrip, so below this level the
						// Tag rule applies instead of the caption rules here.
						if (menuItem.DropDownItems.Count != 0)
						{
							// 子階層を調べる
							SetSyoriToolStrip(menuItem);
						}

						// Captions must match exactly, including the (&J) mnemonic, so renaming a
						// menu item stops its rule from matching.
						if (Operators.CompareString(menuItem.Text, "ライセンス追加・延長", false) == 0 && FK01.gcnnMain.m_DBServerFl != Com01Def.genmDBServerFl.Self)
						{
							menuItem.Visible = false;
						}

						if (Operators.CompareString(menuItem.Text, "自動更新設定(&J)", false) == 0 && FK01.gcnnMain.m_DBServerFl == Com01Def.genmDBServerFl.Self)
						{
							menuItem.Visible = false;
						}

						if (Operators.CompareString(menuItem.Text, "リモート保守ソフト", false) == 0 && FK01.gcnnMain.m_DBServerFl == Com01Def.genmDBServerFl.Self)
						{
							menuItem.Visible = false;
						}
					}
				}

				functionReturnValue = 0;
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}

			return functionReturnValue;
		}
		/// <summary>
		/// Opens company settings only when no other screen is shown. It then rebuilds the menu
		/// from the settings, which may have changed: caption, operation info, buttons, status bar,
		/// report menu, panels and tab selection.
		/// </summary>
		private void menuItemKaisya_Click(object sender, EventArgs e)
		{
			// ■処理概要
			//  会社設定メニュー選択
			// ■パラメータ
			//  sender : ユーザーが選択したメニュー項目を含んでいるコントロールの名前
			//  e      : イベントパラメーター
			// ■戻り値
			//  なし

			// ローカル変数
			int intStsCd;
			string strMsg = "";
			IntPtr ptrHandle = IntPtr.Zero;

			// ■エラーＯＮ

			try
			{
				// ローカル変数初期化
				// 他の画面が起動されていたら、会社設定画面を起動不可とする
				intStsCd = FK01.FK01_FncCheckHyojiPG("", ref ptrHandle, ref strMsg);
				// A negative result is shown at once with the Hand icon. A result of 15 means a
				// screen is still shown, so settings are not opened.
				if (intStsCd < 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Hand);
					return;
				}

				else if (intStsCd == 15)
				{
					MessageBox.Show("表示中の画面があります。" + "\r\n" + "先に全ての画面を閉じてください。", "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					return;
				}

				var objFrmKaisyaSet = new frmKaisyaSet();

				objFrmKaisyaSet.ShowDialog();

				objFrmKaisyaSet.Dispose();

				// The caption is refreshed from FK01.gstrFormCaption right after the dialog, and
				// again at the end.
				Text = "メインメニュー    " + FK01.gstrFormCaption;

				// 運用管理情報の取得
				intStsCd = FK01.FK01_GetUnyoInfoComm(ref strMsg);
				// Each rebuild step returns on a negative status with its reason in strMsg,
				// leaving the later steps undone.
				if (intStsCd < 0)
				{
					return;
				}

				// 会計ソフトを使用していなければ　会計メニューを無効化
				if (Conversions.ToInteger(FK01.gunyKAIKEI_SOFT) == 0)
				{
					// This only hides the button; a later nonzero value does not show it again
					// here.
					btnMenuKai.Visible = false;
				}

				// 運用形態　管理者用　一般利用者用
				intStsCd = SetSyoriBtn(ref strMsg);
				if (intStsCd < 0)
				{
					return;
				}

				// 処理別メニューの登録
				intStsCd = Login_InitButton(ref strMsg);
				if (intStsCd < 0)
				{
					return;
				}

				// Builds the status bar text. For a LAN connection it shows the machine name and
				// "/Connection : LAN", then the login code and name, then the version file name
				// with ".txt" removed.
				if (FK01.gcnnMain.m_DBServerFl == Com01Def.genmDBServerFl.Cloud)
				{
					stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " + FK01.gstrTanmatuName + "  /Connection : SQL Azure";
				}
				else if (FK01.gcnnMain.m_DBServerFl == Com01Def.genmDBServerFl.Self)
				{
					stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " + FK01.gstrTanmatuName + "  /Connection : SQL Azure(Self)";
				}
				else
				{
					stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 : " + FK01.gstrTanmatuName + "  /Connection : LAN";
				}

				stlblTanmatu.Text = stlblTanmatu.Text + "  /ﾛｸﾞｲﾝ ： " + FK01.gstrInpMan + " " + MDL_Main.m_InpManNm;

				stlblTanmatu.Text = stlblTanmatu.Text + "  / " + MDL_Main.m_VerChkFileNm.Replace(".txt", "");

				// Reapplies the Tag-based hiding to the report menu, since the operation info was
				// just reloaded.
				intStsCd = SetSyoriToolStrip(帳票ToolStripMenuItem);
				if (intStsCd < 0)
				{
					return;
				}

				// 全画面帳票以外のインフォパネルを畳む
				if (pnlDoc.Width != 0)
				{
					// Checking Width != 0 first makes each collapse happen once. The form shrinks
					// by C_npnlDocWidth or C_npnlInfoWidth only when that panel was open.
					pnlDoc.Width = 0;
					Width = Width - C_npnlDocWidth;
					pnlDoc.Visible = false;
				}

				if (pnlInfo.Width != 0)
				{
					pnlInfo.Width = 0;
					Width = Width - C_npnlInfoWidth;
					pnlInfo.Visible = false;
				}

				Text = "メインメニュー    " + FK01.gstrFormCaption;

				// コントローラーすべて削除
				pnlInfoMain.Controls.Clear();

				// Resets the bottom menu to its starting look with btnMenuUri highlighted; the
				// first tab of each tab control is selected next.
				foreach (var item in pnlflowMenu.Controls)
				{
					Control ctrl = (Control)item;
					if (Operators.CompareString(ctrl.Name, btnMenuUri.Name, false) == 0)
					{
						ctrl.BackColor = Color.FromArgb(40, 74, 102);
					}

					else
					{
						ctrl.BackColor = Color.SteelBlue;
					}
				}

				TabMenu.SelectedIndex = 0;
				TabTyouhyou.SelectedIndex = 0;
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// Uses the same modal pattern for the slip data dialog, without writing an operation log
		/// first.
		/// </summary>
		private void menuItemDelDenData_Click(object sender, EventArgs e)
		{
			// ■処理概要
			//  伝票データ出力処理
			// ■パラメータ
			//  なし
			// ■戻り値
			//  なし

			// ローカル変数
			string strMsg = "";

			// ■エラーＯＮ

			try
			{
				// ローカル変数初期化
				var frmDelDenData = new frmDelDenData();

				frmDelDenData.ShowDialog();

				frmDelDenData.Dispose();
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}
		private void ToolStripMenuItem_GyomuManual_Click(object sender, EventArgs e)
		{
			// ■処理概要
			//  業務マニュアル起動処理
			// ■パラメータ
			//  sender : ユーザーが選択したメニュー項目を含んでいるコントロールの名前
			//  e      : イベントパラメーター
			// ■戻り値
			//  なし

			// ローカル変数
			string strMsg = "";

			// ■エラーＯＮ

			try
			{
				// The manual path is relative, so it is resolved against the current working
				// directory. The file is opened by the default handler for .htm files.
				Process.Start(@"..\Manual\G_mokuji(kozai).htm");
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}
		/// <summary>
		/// Opens the operation manual in the same way, through a relative .htm path.
		/// </summary>
		private void ToolStripMenuItem_SousaManual_Click(object sender, EventArgs e)
		{
			// ■処理概要
			//  操作マニュアル起動処理
			// ■パラメータ
			//  sender : ユーザーが選択したメニュー項目を含んでいるコントロールの名前
			//  e      : イベントパラメーター
			// ■戻り値
			//  なし

			// ローカル変数
			string strMsg = "";

			// ■エラーＯＮ

			try
			{
				Process.Start(@"..\Manual\S_mokuji(kozai).htm");
			}

			// ■エラートラップ
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				Exception objErr = ex;
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = objErr.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
				ProjectData.ClearProjectError();
				// ■エラーＯＦＦ
			}

			finally
			{
				if (Operators.CompareString(strMsg, "", false) != 0)
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}
	}
}
