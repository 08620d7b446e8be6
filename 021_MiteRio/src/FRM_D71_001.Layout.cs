// Part 021 (D71 入金入力): designer part of FRM_D71_001, written for the build (the first commit has no
// InitializeComponent). The plainest form with the controls the code uses: the key panel pnlKey (slip no.,
// customer), the header panel pnlHd (receipt date, closing date, staff, bill site, fee side, summary,
// expected collection), the detail grid spd1 / spd1_Main (one row per receipt line, its row menu), the
// totals panel pnlBd_Total, the help line lblSetumei, the slip-kind list cboEditor_Denku and the
// background writer bgwKousin. Function keys F5..F12 come from FRM_COM01_001.
namespace MiteRio
{
    public partial class FRM_D71_001
    {
        /// <summary>
        /// Declares the receipt-entry form's controls and builds them in code. InitializeComponent
        /// creates docked panels and places title labels beside boxes at fixed coordinates through
        /// AddTitle and Place. Controls are added to pnl1 with pnlKey last, so it docks topmost and
        /// pnlHd sits beneath it. spd1 is then brought to front so its Fill docking takes only the
        /// space left between the header panels and the bottom panels.
        /// </summary>
        internal System.Windows.Forms.Panel pnlKey;
        internal Ctl_GcCdBox txtDenNo;
        internal Ctl_GcCdBox txtTokskCd;
        internal System.Windows.Forms.Label lblTokskNm;
        internal System.Windows.Forms.Panel pnlHd;
        internal Ctl_GcColorDate txtDenYmd;
        internal Ctl_GcColorDate txtSimeYmd;
        internal System.Windows.Forms.Button btnYoteiItiran;
        internal Ctl_GcCdBox txtTanCd;
        internal System.Windows.Forms.Label lblTanRm;
        internal System.Windows.Forms.Label lblJigyouRm;
        internal System.Windows.Forms.Label lblTegataSite;
        internal System.Windows.Forms.Label lblTesuuryoFl;
        internal Ctl_GcCdBox txtTekiCd;
        internal Ctl_GcColorText txtTekiNm1;
        internal Ctl_GcColorText txtTekiNm2;
        internal System.Windows.Forms.Label lblKaisyuYotei;
        internal System.Windows.Forms.Label lblGrpKaisyuYotei_Title;
        internal System.Windows.Forms.Label lblGrpKaisyuYotei;
        /// <summary>
        /// Docked Fill, with mnuRow as its right-click menu.
        /// </summary>
        internal FarPoint.Win.Spread.FpSpread spd1;
        /// <summary>
        /// The grid's only sheet, added to spd1.Sheets during layout.
        /// </summary>
        internal FarPoint.Win.Spread.SheetView spd1_Main;
        internal System.Windows.Forms.ContextMenuStrip mnuRow;
        internal System.Windows.Forms.ToolStripMenuItem mnuRowIns;
        internal System.Windows.Forms.ToolStripMenuItem mnuRowUp;
        internal System.Windows.Forms.ToolStripMenuItem mnuRowDown;
        internal System.Windows.Forms.Panel pnlBd_Total;
        internal System.Windows.Forms.Label lblGokeiKin;
        internal System.Windows.Forms.Label lblTougetuKaisyu;
        internal System.Windows.Forms.Label lblSetumei;
        /// <summary>
        /// Created hidden; it is placed on pnl1 but never shown by this layout.
        /// </summary>
        internal Ctl_GcColorCombo cboEditor_Denku;
        /// <summary>
        /// Only constructed here; no work or completion handlers are attached in this file.
        /// </summary>
        internal System.ComponentModel.BackgroundWorker bgwKousin;

        /// <summary>
        /// Adds an 86x20 title label whose left edge is PI_X. Controls in the same row are usually
        /// placed 88 pixels to the right, for example a title at 8 and its box at 96.
        /// </summary>
        private System.Windows.Forms.Label AddTitle(System.Windows.Forms.Control PI_Parent, string PI_Text, int PI_X, int PI_Y)
        {
            var lbl = new System.Windows.Forms.Label();
            lbl.Text = PI_Text;
            // The 3-pixel drop centres the 20-high title beside a 22-high control placed at the
            // same Y.
            lbl.Location = new System.Drawing.Point(PI_X, PI_Y + 3);
            lbl.Size = new System.Drawing.Size(86, 20);
            PI_Parent.Controls.Add(lbl);
            return lbl;
        }

        /// <summary>
        /// Names, positions and sizes a control at the fixed height of 22. It adds the control to
        /// PI_Parent and returns it, typed as passed, for field assignment.
        /// </summary>
        private T Place<T>(System.Windows.Forms.Control PI_Parent, T PI_Ctl, string PI_Name, int PI_X, int PI_Y, int PI_W) where T : System.Windows.Forms.Control
        {
            PI_Ctl.Name = PI_Name;
            PI_Ctl.Location = new System.Drawing.Point(PI_X, PI_Y);
            PI_Ctl.Size = new System.Drawing.Size(PI_W, 22);
            // A label placed this way shows a looked-up or computed value, so it gets a border to
            // look like a field.
            if (PI_Ctl is System.Windows.Forms.Label) ((System.Windows.Forms.Label)(object)PI_Ctl).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            PI_Parent.Controls.Add(PI_Ctl);
            return PI_Ctl;
        }

        /// <summary>
        /// SuspendLayout at the start and ResumeLayout(false) at the end hold off layout while the
        /// controls are added.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.pnlKey = new System.Windows.Forms.Panel { Name = "pnlKey", Dock = System.Windows.Forms.DockStyle.Top, Height = 34 };
            this.pnlHd = new System.Windows.Forms.Panel { Name = "pnlHd", Dock = System.Windows.Forms.DockStyle.Top, Height = 120 };
            this.pnlBd_Total = new System.Windows.Forms.Panel { Name = "pnlBd_Total", Dock = System.Windows.Forms.DockStyle.Bottom, Height = 30 };
            this.lblSetumei = new System.Windows.Forms.Label { Name = "lblSetumei", Dock = System.Windows.Forms.DockStyle.Bottom, Height = 22 };

            // 伝票指定
            AddTitle(pnlKey, "伝票No", 8, 6);
            this.txtDenNo = Place(pnlKey, new Ctl_GcCdBox(), "txtDenNo", 96, 6, 90);
            this.txtDenNo.orgNeedValidCheck = false;     // 伝票No はマスタのコードではない（得意先として確かめると消える）
            AddTitle(pnlKey, "得意先", 200, 6);
            this.txtTokskCd = Place(pnlKey, new Ctl_GcCdBox(), "txtTokskCd", 288, 6, 120);
            this.lblTokskNm = Place(pnlKey, new System.Windows.Forms.Label(), "lblTokskNm", 412, 6, 360);

            // ヘッダ
            AddTitle(pnlHd, "入金日", 8, 4);
            this.txtDenYmd = Place(pnlHd, new Ctl_GcColorDate(), "txtDenYmd", 96, 4, 110);
            AddTitle(pnlHd, "請求締日", 220, 4);
            this.txtSimeYmd = Place(pnlHd, new Ctl_GcColorDate(), "txtSimeYmd", 308, 4, 110);
            this.btnYoteiItiran = Place(pnlHd, new System.Windows.Forms.Button { Text = "回収予定" }, "btnYoteiItiran", 430, 3, 90);
            AddTitle(pnlHd, "担当者", 8, 30);
            this.txtTanCd = Place(pnlHd, new Ctl_GcCdBox(), "txtTanCd", 96, 30, 60);
            this.lblTanRm = Place(pnlHd, new System.Windows.Forms.Label(), "lblTanRm", 160, 30, 120);
            this.lblJigyouRm = Place(pnlHd, new System.Windows.Forms.Label(), "lblJigyouRm", 284, 30, 120);
            AddTitle(pnlHd, "手形サイト", 420, 30);
            this.lblTegataSite = Place(pnlHd, new System.Windows.Forms.Label(), "lblTegataSite", 508, 30, 70);
            AddTitle(pnlHd, "手数料", 590, 30);
            this.lblTesuuryoFl = Place(pnlHd, new System.Windows.Forms.Label(), "lblTesuuryoFl", 678, 30, 80);
            AddTitle(pnlHd, "摘要", 8, 56);
            this.txtTekiCd = Place(pnlHd, new Ctl_GcCdBox(), "txtTekiCd", 96, 56, 60);
            this.txtTekiNm1 = Place(pnlHd, new Ctl_GcColorText(), "txtTekiNm1", 160, 56, 260);
            this.txtTekiNm2 = Place(pnlHd, new Ctl_GcColorText(), "txtTekiNm2", 424, 56, 260);
            AddTitle(pnlHd, "回収予定額", 8, 82);
            this.lblKaisyuYotei = Place(pnlHd, new System.Windows.Forms.Label { TextAlign = System.Drawing.ContentAlignment.MiddleRight }, "lblKaisyuYotei", 96, 82, 120);
            this.lblGrpKaisyuYotei_Title = AddTitle(pnlHd, "グループ予定", 230, 82);
            this.lblGrpKaisyuYotei_Title.Name = "lblGrpKaisyuYotei_Title";
            this.lblGrpKaisyuYotei = Place(pnlHd, new System.Windows.Forms.Label { TextAlign = System.Drawing.ContentAlignment.MiddleRight }, "lblGrpKaisyuYotei", 318, 82, 120);

            // 合計
            AddTitle(pnlBd_Total, "当月回収額", 8, 4);
            this.lblTougetuKaisyu = Place(pnlBd_Total, new System.Windows.Forms.Label { TextAlign = System.Drawing.ContentAlignment.MiddleRight }, "lblTougetuKaisyu", 96, 4, 120);
            AddTitle(pnlBd_Total, "入金合計", 560, 4);
            this.lblGokeiKin = Place(pnlBd_Total, new System.Windows.Forms.Label { TextAlign = System.Drawing.ContentAlignment.MiddleRight }, "lblGokeiKin", 648, 4, 120);

            // 明細
            this.mnuRow = new System.Windows.Forms.ContextMenuStrip();
            this.mnuRowIns = new System.Windows.Forms.ToolStripMenuItem { Name = "mnuRowIns", Text = "行挿入(下)" };
            this.mnuRowUp = new System.Windows.Forms.ToolStripMenuItem { Name = "mnuRowUp", Text = "行挿入(上)" };
            this.mnuRowDown = new System.Windows.Forms.ToolStripMenuItem { Name = "mnuRowDown", Text = "行複写" };
            this.mnuRow.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { mnuRowIns, mnuRowUp, mnuRowDown });
            this.spd1 = new FarPoint.Win.Spread.FpSpread { Name = "spd1", Dock = System.Windows.Forms.DockStyle.Fill, ContextMenuStrip = this.mnuRow };
            this.spd1_Main = new FarPoint.Win.Spread.SheetView();
            this.spd1.Sheets.Add(this.spd1_Main);

            this.cboEditor_Denku = new Ctl_GcColorCombo { Name = "cboEditor_Denku", Visible = false };
            this.bgwKousin = new System.ComponentModel.BackgroundWorker();

            this.pnl1.Controls.Add(this.spd1);
            this.pnl1.Controls.Add(this.cboEditor_Denku);
            this.pnl1.Controls.Add(this.lblSetumei);
            this.pnl1.Controls.Add(this.pnlBd_Total);
            this.pnl1.Controls.Add(this.pnlHd);
            this.pnl1.Controls.Add(this.pnlKey);
            this.spd1.BringToFront();
            this.ClientSize = new System.Drawing.Size(938, 566);
            this.pnl1.Size = new System.Drawing.Size(924, 448);
            this.Name = "FRM_D71_001";
            this.Text = "入金入力";
            this.ResumeLayout(false);
        }
    }
}
