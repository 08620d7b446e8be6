// Part 088 (LU19): designer code of the main form FRM_LU19_001 (conditions, list, F5/F10/F12 buttons).
namespace MiteRio
{
    partial class FRM_LU19_001
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null) components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.lblKikan = new System.Windows.Forms.Label();
            this.lblTan = new System.Windows.Forms.Label();
            this.lblJigyou = new System.Windows.Forms.Label();
            this.lblTyohyo = new System.Windows.Forms.Label();
            this.txtKikanFr = new System.Windows.Forms.TextBox();
            this.txtKikanTo = new System.Windows.Forms.TextBox();
            this.txtTanCdFr = new System.Windows.Forms.TextBox();
            this.txtTanCdTo = new System.Windows.Forms.TextBox();
            this.txtJigyouCd = new System.Windows.Forms.TextBox();
            this.lblKara1 = new System.Windows.Forms.Label();
            this.lblKara2 = new System.Windows.Forms.Label();
            this.cboTyohyo = new System.Windows.Forms.ComboBox();
            this.dgvMain = new System.Windows.Forms.DataGridView();
            this.btnF5 = new System.Windows.Forms.Button();
            this.btnF10 = new System.Windows.Forms.Button();
            this.btnF12 = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dgvMain)).BeginInit();
            this.SuspendLayout();
            // lblKikan
            this.lblKikan.AutoSize = true;
            this.lblKikan.Location = new System.Drawing.Point(12, 15);
            this.lblKikan.Name = "lblKikan";
            this.lblKikan.Text = "回収期間";
            // lblTan
            this.lblTan.AutoSize = true;
            this.lblTan.Location = new System.Drawing.Point(12, 45);
            this.lblTan.Name = "lblTan";
            this.lblTan.Text = "担当者";
            // lblJigyou
            this.lblJigyou.AutoSize = true;
            this.lblJigyou.Location = new System.Drawing.Point(12, 75);
            this.lblJigyou.Name = "lblJigyou";
            this.lblJigyou.Text = "事業所";
            // lblTyohyo
            this.lblTyohyo.AutoSize = true;
            this.lblTyohyo.Location = new System.Drawing.Point(300, 75);
            this.lblTyohyo.Name = "lblTyohyo";
            this.lblTyohyo.Text = "帳票";
            // txtKikanFr
            this.txtKikanFr.Location = new System.Drawing.Point(100, 12);
            this.txtKikanFr.MaxLength = 8;
            this.txtKikanFr.Name = "txtKikanFr";
            this.txtKikanFr.Size = new System.Drawing.Size(80, 19);
            this.txtKikanFr.TabIndex = 0;
            // txtKikanTo
            this.txtKikanTo.Location = new System.Drawing.Point(210, 12);
            this.txtKikanTo.MaxLength = 8;
            this.txtKikanTo.Name = "txtKikanTo";
            this.txtKikanTo.Size = new System.Drawing.Size(80, 19);
            this.txtKikanTo.TabIndex = 1;
            // txtTanCdFr
            this.txtTanCdFr.Location = new System.Drawing.Point(100, 42);
            this.txtTanCdFr.MaxLength = 4;
            this.txtTanCdFr.Name = "txtTanCdFr";
            this.txtTanCdFr.Size = new System.Drawing.Size(60, 19);
            this.txtTanCdFr.TabIndex = 2;
            // txtTanCdTo
            this.txtTanCdTo.Location = new System.Drawing.Point(210, 42);
            this.txtTanCdTo.MaxLength = 4;
            this.txtTanCdTo.Name = "txtTanCdTo";
            this.txtTanCdTo.Size = new System.Drawing.Size(60, 19);
            this.txtTanCdTo.TabIndex = 3;
            // txtJigyouCd
            this.txtJigyouCd.Location = new System.Drawing.Point(100, 72);
            this.txtJigyouCd.MaxLength = 2;
            this.txtJigyouCd.Name = "txtJigyouCd";
            this.txtJigyouCd.Size = new System.Drawing.Size(40, 19);
            this.txtJigyouCd.TabIndex = 4;
            // lblKara1
            this.lblKara1.AutoSize = true;
            this.lblKara1.Location = new System.Drawing.Point(188, 15);
            this.lblKara1.Name = "lblKara1";
            this.lblKara1.Text = "～";
            // lblKara2
            this.lblKara2.AutoSize = true;
            this.lblKara2.Location = new System.Drawing.Point(188, 45);
            this.lblKara2.Name = "lblKara2";
            this.lblKara2.Text = "～";
            // cboTyohyo
            this.cboTyohyo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboTyohyo.Items.AddRange(new object[] { "一覧", "担当者別" });
            this.cboTyohyo.Location = new System.Drawing.Point(350, 72);
            this.cboTyohyo.Name = "cboTyohyo";
            this.cboTyohyo.Size = new System.Drawing.Size(110, 20);
            this.cboTyohyo.TabIndex = 5;
            // dgvMain
            this.dgvMain.AllowUserToAddRows = false;
            this.dgvMain.AllowUserToDeleteRows = false;
            this.dgvMain.ReadOnly = true;
            this.dgvMain.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.dgvMain.Location = new System.Drawing.Point(12, 105);
            this.dgvMain.Name = "dgvMain";
            this.dgvMain.Size = new System.Drawing.Size(860, 400);
            this.dgvMain.TabIndex = 6;
            // btnF5
            this.btnF5.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btnF5.Location = new System.Drawing.Point(567, 515);
            this.btnF5.Name = "btnF5";
            this.btnF5.Size = new System.Drawing.Size(95, 28);
            this.btnF5.TabIndex = 7;
            this.btnF5.Text = "F5 表示";
            this.btnF5.Click += new System.EventHandler(this.btnF5_Click);
            // btnF10
            this.btnF10.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btnF10.Location = new System.Drawing.Point(672, 515);
            this.btnF10.Name = "btnF10";
            this.btnF10.Size = new System.Drawing.Size(95, 28);
            this.btnF10.TabIndex = 8;
            this.btnF10.Text = "F10 Excel";
            this.btnF10.Click += new System.EventHandler(this.btnF10_Click);
            // btnF12
            this.btnF12.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btnF12.Location = new System.Drawing.Point(777, 515);
            this.btnF12.Name = "btnF12";
            this.btnF12.Size = new System.Drawing.Size(95, 28);
            this.btnF12.TabIndex = 9;
            this.btnF12.Text = "F12 終了";
            this.btnF12.Click += new System.EventHandler(this.btnF12_Click);
            // FRM_LU19_001
            this.ClientSize = new System.Drawing.Size(884, 555);
            this.Controls.Add(this.lblKikan);
            this.Controls.Add(this.lblTan);
            this.Controls.Add(this.lblJigyou);
            this.Controls.Add(this.lblTyohyo);
            this.Controls.Add(this.txtKikanFr);
            this.Controls.Add(this.txtKikanTo);
            this.Controls.Add(this.txtTanCdFr);
            this.Controls.Add(this.txtTanCdTo);
            this.Controls.Add(this.txtJigyouCd);
            this.Controls.Add(this.lblKara1);
            this.Controls.Add(this.lblKara2);
            this.Controls.Add(this.cboTyohyo);
            this.Controls.Add(this.dgvMain);
            this.Controls.Add(this.btnF5);
            this.Controls.Add(this.btnF10);
            this.Controls.Add(this.btnF12);
            this.KeyPreview = true;
            this.Name = "FRM_LU19_001";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "担当者別回収予定実績";
            this.Load += new System.EventHandler(this.FRM_LU19_001_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FRM_LU19_001_KeyDown);
            ((System.ComponentModel.ISupportInitialize)(this.dgvMain)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal System.Windows.Forms.Label lblKikan;
        internal System.Windows.Forms.Label lblTan;
        internal System.Windows.Forms.Label lblJigyou;
        internal System.Windows.Forms.Label lblTyohyo;
        internal System.Windows.Forms.Label lblKara1;
        internal System.Windows.Forms.Label lblKara2;
        internal System.Windows.Forms.TextBox txtKikanFr;
        internal System.Windows.Forms.TextBox txtKikanTo;
        internal System.Windows.Forms.TextBox txtTanCdFr;
        internal System.Windows.Forms.TextBox txtTanCdTo;
        internal System.Windows.Forms.TextBox txtJigyouCd;
        internal System.Windows.Forms.ComboBox cboTyohyo;
        internal System.Windows.Forms.DataGridView dgvMain;
        internal System.Windows.Forms.Button btnF5;
        internal System.Windows.Forms.Button btnF10;
        internal System.Windows.Forms.Button btnF12;
    }
}
