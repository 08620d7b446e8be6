// Part 033 (LS34 未払金元帳): the main form's designer part, which the first commit lacks. The plainest
// working form with the controls FRM_LS34_001.cs uses, on the base form's panel pnl1: the period and
// payee (支払先) conditions, the tax-method combo cboZeiSyutuHou and the ledger grid spdMain.
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_LS34_001
    {
        internal FarPoint.Win.Spread.FpSpread spdMain;
        internal FarPoint.Win.Spread.SheetView spdMain_Sheet1;
        internal ComboBox cboZeiSyutuHou;
        internal Label lblZeiSyutuHou;
        internal Label lblKikan;
        internal TextBox txtKikanFr;
        internal Label lblKara1;
        internal TextBox txtKikanTo;
        internal Label lblSihsk;
        internal TextBox txtSihskCdFr;
        internal Label lblKara2;
        internal TextBox txtSihskCdTo;

        private static T Place<T>(Control PI_Parent, T PI_Ctl, string PI_Name, string PI_Text, int PI_X, int PI_Y, int PI_W) where T : Control
        {
            PI_Ctl.Name = PI_Name;
            PI_Ctl.Text = PI_Text;
            PI_Ctl.Location = new System.Drawing.Point(PI_X, PI_Y);
            PI_Ctl.Size = new System.Drawing.Size(PI_W, 20);
            PI_Parent.Controls.Add(PI_Ctl);
            return PI_Ctl;
        }

        private void InitializeComponent()
        {
            this.spdMain = new FarPoint.Win.Spread.FpSpread();
            this.spdMain_Sheet1 = new FarPoint.Win.Spread.SheetView();
            this.SuspendLayout();
            // 期間・支払先（yyyyMMdd、コード）
            this.lblKikan = Place(this.pnl1, new Label(), "lblKikan", "期間", 8, 9, 60);
            this.txtKikanFr = Place(this.pnl1, new TextBox { MaxLength = 8 }, "txtKikanFr", "", 70, 6, 80);
            this.lblKara1 = Place(this.pnl1, new Label(), "lblKara1", "～", 154, 9, 20);
            this.txtKikanTo = Place(this.pnl1, new TextBox { MaxLength = 8 }, "txtKikanTo", "", 176, 6, 80);
            this.lblSihsk = Place(this.pnl1, new Label(), "lblSihsk", "支払先", 280, 9, 60);
            this.txtSihskCdFr = Place(this.pnl1, new TextBox { MaxLength = 14 }, "txtSihskCdFr", "", 342, 6, 110);
            this.lblKara2 = Place(this.pnl1, new Label(), "lblKara2", "～", 456, 9, 20);
            this.txtSihskCdTo = Place(this.pnl1, new TextBox { MaxLength = 14 }, "txtSihskCdTo", "", 478, 6, 110);
            this.lblZeiSyutuHou = Place(this.pnl1, new Label(), "lblZeiSyutuHou", "消費税転嫁方式", 8, 35, 100);
            this.cboZeiSyutuHou = Place(this.pnl1, new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList }, "cboZeiSyutuHou", "", 110, 32, 140);
            this.cboZeiSyutuHou.Items.AddRange(new object[] { "伝票合計基準", "行基準" });
            //
            // spdMain
            //
            this.spdMain.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.spdMain.Location = new System.Drawing.Point(4, 60);
            this.spdMain.Name = "spdMain";
            this.spdMain.Size = new System.Drawing.Size(912, 310);
            this.spdMain.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] { this.spdMain_Sheet1 });
            this.pnl1.Controls.Add(this.spdMain);
            //
            // FRM_LS34_001
            //
            this.Name = "FRM_LS34_001";
            this.Text = "未払金元帳";
            this.ResumeLayout(false);
        }
    }
}
