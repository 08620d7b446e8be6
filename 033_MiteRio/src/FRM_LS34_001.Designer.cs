// Part 033 (LS34 未払金元帳): the main form's designer part, which the first commit lacks. The plainest
// working form with the controls FRM_LS34_001.cs uses: the ledger grid spdMain and the tax-method
// combo cboZeiSyutuHou.
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_LS34_001
    {
        internal FarPoint.Win.Spread.FpSpread spdMain;
        internal FarPoint.Win.Spread.SheetView spdMain_Sheet1;
        internal ComboBox cboZeiSyutuHou;
        internal Label lblZeiSyutuHou;

        private void InitializeComponent()
        {
            this.spdMain = new FarPoint.Win.Spread.FpSpread();
            this.spdMain_Sheet1 = new FarPoint.Win.Spread.SheetView();
            this.cboZeiSyutuHou = new ComboBox();
            this.lblZeiSyutuHou = new Label();
            this.SuspendLayout();
            //
            // lblZeiSyutuHou
            //
            this.lblZeiSyutuHou.Location = new System.Drawing.Point(12, 12);
            this.lblZeiSyutuHou.Name = "lblZeiSyutuHou";
            this.lblZeiSyutuHou.Size = new System.Drawing.Size(100, 20);
            this.lblZeiSyutuHou.Text = "消費税転嫁方式";
            //
            // cboZeiSyutuHou
            //
            this.cboZeiSyutuHou.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cboZeiSyutuHou.Items.AddRange(new object[] { "伝票合計基準", "行基準" });
            this.cboZeiSyutuHou.Location = new System.Drawing.Point(118, 10);
            this.cboZeiSyutuHou.Name = "cboZeiSyutuHou";
            this.cboZeiSyutuHou.Size = new System.Drawing.Size(140, 20);
            //
            // spdMain
            //
            this.spdMain.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.spdMain.Location = new System.Drawing.Point(12, 40);
            this.spdMain.Name = "spdMain";
            this.spdMain.Size = new System.Drawing.Size(1000, 560);
            this.spdMain.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { this.spdMain_Sheet1 });
            //
            // FRM_LS34_001
            //
            this.ClientSize = new System.Drawing.Size(1024, 612);
            this.Controls.Add(this.lblZeiSyutuHou);
            this.Controls.Add(this.cboZeiSyutuHou);
            this.Controls.Add(this.spdMain);
            this.Name = "FRM_LS34_001";
            this.Text = "未払金元帳";
            this.ResumeLayout(false);
        }
    }
}
