namespace MiteRio
{
    partial class FRM_F24_001
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null) components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.lblTenkiKbn = new System.Windows.Forms.Label();
            this.cboTenkiKbn = new System.Windows.Forms.ComboBox();
            this.dgvMain = new System.Windows.Forms.DataGridView();
            this.btnSave = new System.Windows.Forms.Button();
            this.btnEnd = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.dgvMain)).BeginInit();
            this.SuspendLayout();
            // lblTenkiKbn
            this.lblTenkiKbn.AutoSize = true;
            this.lblTenkiKbn.Location = new System.Drawing.Point(12, 15);
            this.lblTenkiKbn.Name = "lblTenkiKbn";
            this.lblTenkiKbn.Text = "転記種類";
            // cboTenkiKbn
            this.cboTenkiKbn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboTenkiKbn.Location = new System.Drawing.Point(90, 12);
            this.cboTenkiKbn.Name = "cboTenkiKbn";
            this.cboTenkiKbn.Size = new System.Drawing.Size(120, 20);
            this.cboTenkiKbn.TabIndex = 0;
            this.cboTenkiKbn.SelectedIndexChanged += new System.EventHandler(this.cboTenkiKbn_SelectedIndexChanged);
            // dgvMain
            this.dgvMain.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.dgvMain.Location = new System.Drawing.Point(12, 42);
            this.dgvMain.Name = "dgvMain";
            this.dgvMain.Size = new System.Drawing.Size(560, 330);
            this.dgvMain.TabIndex = 1;
            // btnSave
            this.btnSave.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btnSave.Location = new System.Drawing.Point(372, 382);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(95, 28);
            this.btnSave.TabIndex = 2;
            this.btnSave.Text = "F12 登録";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // btnEnd
            this.btnEnd.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            this.btnEnd.Location = new System.Drawing.Point(477, 382);
            this.btnEnd.Name = "btnEnd";
            this.btnEnd.Size = new System.Drawing.Size(95, 28);
            this.btnEnd.TabIndex = 3;
            this.btnEnd.Text = "F10 終了";
            this.btnEnd.Click += new System.EventHandler(this.btnEnd_Click);
            // FRM_F24_001
            this.ClientSize = new System.Drawing.Size(584, 421);
            this.Controls.Add(this.lblTenkiKbn);
            this.Controls.Add(this.cboTenkiKbn);
            this.Controls.Add(this.dgvMain);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.btnEnd);
            this.KeyPreview = true;
            this.Name = "FRM_F24_001";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "大臣仕訳設定";
            this.Load += new System.EventHandler(this.FRM_F24_001_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.FRM_F24_001_KeyDown);
            ((System.ComponentModel.ISupportInitialize)(this.dgvMain)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        internal System.Windows.Forms.Label lblTenkiKbn;
        internal System.Windows.Forms.ComboBox cboTenkiKbn;
        internal System.Windows.Forms.DataGridView dgvMain;
        internal System.Windows.Forms.Button btnSave;
        internal System.Windows.Forms.Button btnEnd;
    }
}
