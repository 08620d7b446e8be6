// Mono/X11 compatibility of the main menu: the menu folds its report panel (pnlDoc) and notice panel (pnlInfo) by
// setting their Width to 0, and reads Width = 0 as "folded" (管理帳票 》, the company change). An X11 window cannot be
// 0 pixels wide, so Mono leaves the panel's window at its old width; when that window is next moved (the docked panels
// move under the menu strip once the form is shown) Mono takes the old width back from X11 (WM_WINDOWPOSCHANGED) and
// the folded panel's Width reads 249 (220) again. The two panels are made as FoldingPanel, which leaves that report
// out while the program holds the panel at width 0, so Width keeps what the program set. On .NET for Windows the
// window is 0 wide and reports 0, so this changes nothing there.
using System.Windows.Forms;

namespace MiteRio
{
	public class FoldingPanel : Panel
	{
		private const int WM_WINDOWPOSCHANGED = 0x0047;
		private bool m_Folded;

		protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
		{
			m_Folded = width == 0;
			base.SetBoundsCore(x, y, width, height, specified);
		}

		protected override void WndProc(ref Message m)
		{
			if (m.Msg == WM_WINDOWPOSCHANGED && m_Folded && Width == 0) return;
			base.WndProc(ref m);
		}
	}
}
