// Part 010 (F24 大臣 仕訳設定): the program's main form. Shows the 大臣仕訳マスタ (C84_DAIJIN) rows of the
// chosen 転記種類 (伝区, 借方科目, 貸方科目) for editing and saves them with F12 (MDL_F24_001 reads them
// when the 大臣仕訳 is made).
using System;
using System.Data;
using System.Windows.Forms;
using static MiteRio.FKDef.KzFunction;

namespace MiteRio
{
    internal partial class FRM_F24_001 : Form
    {
        public FRM_F24_001()
        {
            InitializeComponent();
        }

        /// <summary>選択中の転記種類</summary>
        internal genmTenkiKbn TenkiKbn
        {
            // Index 1 (仕入, the second item Load adds) gives Sir; index 0, and also -1 when nothing
            // is chosen, give Uri. The order of the Items added in Load must stay in step with
            // this test.
            get { return cboTenkiKbn.SelectedIndex == 1 ? genmTenkiKbn.Sir : genmTenkiKbn.Uri; }
        }

        private void FRM_F24_001_Load(object sender, EventArgs e)
        {
            string activeMsg = "";
            FK01.FK01_UpdateActivePG(FK01.gstrPgID, this.Handle, ref activeMsg);   // メニューに画面を知らせる
            cboTenkiKbn.Items.Add("売上");
            cboTenkiKbn.Items.Add("仕入");
            // Setting the index fires cboTenkiKbn_SelectedIndexChanged, so the first grid load
            // happens here. Both items must already be added, or index 0 would be out of range.
            cboTenkiKbn.SelectedIndex = 0;
        }

        private void cboTenkiKbn_SelectedIndexChanged(object sender, EventArgs e)
        {
            string msg = "";
            if (ShowData(ref msg) != 0) MessageBox.Show(msg, MDL_F24_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        /// <summary>転記種類の仕訳科目を読み込み表示する</summary>
        internal int ShowData(ref string PO_ErrMsg)
        {
            DataSet ds = null;
            int ret = MDL_F24_001.Read_C84_DAIJIN(TenkiKbn, ref ds, ref PO_ErrMsg);
            if (ret != 0) return ret;
            DataTable dt = ds.Tables[0];
            // Binding the DataTable makes the grid build one column per selected field, so the
            // names DENKU_CD, KARI_KMK and KASI_KMK below must match the SELECT in
            // Read_C84_DAIJIN.
            dgvMain.DataSource = dt;
            dgvMain.Columns["DENKU_CD"].HeaderText = "伝区";
            dgvMain.Columns["KARI_KMK"].HeaderText = "借方科目";
            dgvMain.Columns["KASI_KMK"].HeaderText = "貸方科目";
            return 0;
        }

        /// <summary>表示中の仕訳科目を登録する</summary>
        internal int SaveData(ref string PO_ErrMsg)
        {
            dgvMain.EndEdit();
            // Commits the cell being edited and then the current row to the DataTable, so the last
            // typed value is in the table Save_C84_DAIJIN reads.
            BindingContext[dgvMain.DataSource].EndCurrentEdit();
            int ret = MDL_F24_001.Save_C84_DAIJIN(TenkiKbn, (DataTable)dgvMain.DataSource, ref PO_ErrMsg);
            if (ret != 0) return ret;
            FK01.FK01_WriteOpeLog("登録", cboTenkiKbn.Text);
            // Reloads after saving so the grid shows the rows as stored: trimmed and ordered by
            // DENKU_CD.
            return ShowData(ref PO_ErrMsg);
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            string msg = "";
            if (SaveData(ref msg) != 0)
                MessageBox.Show(msg, MDL_F24_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            else
                MessageBox.Show("登録しました。", MDL_F24_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        private void btnEnd_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void FRM_F24_001_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview is set on the form, so these keys reach it even while the grid or the
            // combo box has focus.
            if (e.KeyCode == Keys.F12) btnSave.PerformClick();
            else if (e.KeyCode == Keys.F10) btnEnd.PerformClick();
        }
    }
}
