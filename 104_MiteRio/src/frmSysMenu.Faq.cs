// Part 104 (main menu): the handler of the menu item マニュアル > FAQ検索 (ToolStripMenuItem_FAQ, joined in
// frmSysMenu.ControlProperties.cs). It opens the FAQ page of the Manual folder, as the two manual items beside it open
// theirs.
using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;

namespace MiteRio
{
	public partial class frmSysMenu
	{
		/// <summary>File name of the FAQ page in the Manual folder.</summary>
		private const string C_FAQ_FILENM = "FAQ.htm";

		private void ToolStripMenuItem_FAQ_Click(object sender, EventArgs e)
		{
			// ■処理概要
			//  FAQ検索起動処理
			string strMsg = "";
			try
			{
				string strPath = "";
				Com05.Com05_PathBuild(FK01.gstrManualDirNm, C_FAQ_FILENM, ref strPath);
				if (!File.Exists(strPath))
				{
					strMsg = "FAQが見つかりません。" + "\r\n" + strPath;
					return;
				}
				Process.Start(strPath);
			}
			catch (Exception ex)
			{
				StackFrame objSF = new StackTrace().GetFrame(0);
				strMsg = ex.Message + "\r\n\r\n" + objSF.GetMethod().ReflectedType.ToString() + "\r\n" + objSF.GetMethod().Name;
			}
			finally
			{
				if (strMsg != "")
				{
					MessageBox.Show(strMsg, "メインメニュー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}
	}
}
