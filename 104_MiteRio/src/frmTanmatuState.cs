// Part 104 (main menu): frmTanmatuState, 端末稼動状況 (menu その他 > 端末稼動状況). Lists the programs
// registered as running in C14_ACTIVE_PG (terminal, company, program, staff, start time, whether its
// window is up) and lets the administrator (staff 9999) clear a registration left behind by a terminal
// that stopped without closing its program.
using System;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    public class frmTanmatuState : Form
    {
        private const string C_MSGBOX_TITLE = "端末稼動状況";

        private DataGridView dgvState;
        private Button btnRefresh;
        private Button btnClear;
        private Button btnClose;
        private Label lblCount;

        public frmTanmatuState()
        {
            InitializeComponent();
            // The first read of C14_ACTIVE_PG happens on Load, so the grid is empty until the form
            // is shown.
            Load += frmTanmatuState_Load;
        }

        private void InitializeComponent()
        {
            dgvState = new DataGridView();
            btnRefresh = new Button();
            btnClear = new Button();
            btnClose = new Button();
            lblCount = new Label();
            ((System.ComponentModel.ISupportInitialize)dgvState).BeginInit();
            SuspendLayout();

            dgvState.Name = "dgvState";
            dgvState.Location = new Point(12, 12);
            dgvState.Size = new Size(700, 330);
            dgvState.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            dgvState.ReadOnly = true;
            dgvState.AllowUserToAddRows = false;
            dgvState.AllowUserToDeleteRows = false;
            dgvState.AllowUserToResizeRows = false;
            dgvState.RowHeadersVisible = false;
            dgvState.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dgvState.MultiSelect = true;
            dgvState.AutoGenerateColumns = false;
            AddColumn("KAISYA_CD", "会社", 50);
            AddColumn("TANID", "端末ID", 80);
            AddColumn("PG_ID", "PGID", 50);
            AddColumn("PG_NM", "プログラム名", 180);
            AddColumn("INPMAN", "担当者", 50);
            AddColumn("TAN_NM", "担当者名", 110);
            AddColumn("TRK_YMD", "起動日時", 130);
            AddColumn("JYOTAI", "状態", 50);

            lblCount.Name = "lblCount";
            lblCount.Location = new Point(12, 352);
            lblCount.Size = new Size(250, 20);
            lblCount.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;

            btnRefresh.Name = "btnRefresh";
            btnRefresh.Text = "再表示";
            btnRefresh.Location = new Point(392, 348);
            btnRefresh.Size = new Size(100, 28);
            btnRefresh.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnRefresh.Click += btnRefresh_Click;

            btnClear.Name = "btnClear";
            btnClear.Text = "起動情報解除";
            btnClear.Location = new Point(502, 348);
            btnClear.Size = new Size(100, 28);
            btnClear.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnClear.Click += btnClear_Click;

            btnClose.Name = "btnClose";
            btnClose.Text = "閉じる";
            btnClose.Location = new Point(612, 348);
            btnClose.Size = new Size(100, 28);
            btnClose.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnClose.DialogResult = DialogResult.Cancel;

            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(724, 388);
            Controls.Add(dgvState);
            Controls.Add(lblCount);
            Controls.Add(btnRefresh);
            Controls.Add(btnClear);
            Controls.Add(btnClose);
            CancelButton = btnClose;
            Font = new Font("ＭＳ ゴシック", 9f);
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Name = "frmTanmatuState";
            Text = C_MSGBOX_TITLE;
            ((System.ComponentModel.ISupportInitialize)dgvState).EndInit();
            ResumeLayout(false);
        }

        /// <summary>
        /// Each column's Name and DataPropertyName equal the SELECT's column name. With
        /// AutoGenerateColumns off, only these eight columns show, so HWND is read but never
        /// displayed.
        /// </summary>
        private void AddColumn(string name, string header, int width)
        {
            var col = new DataGridViewTextBoxColumn();
            col.Name = name;
            col.DataPropertyName = name;
            col.HeaderText = header;
            col.Width = width;
            // Sorting is off, so rows keep the query's order: terminal, then company, then start
            // time.
            col.SortMode = DataGridViewColumnSortMode.NotSortable;
            dgvState.Columns.Add(col);
        }

        private void frmTanmatuState_Load(object sender, EventArgs e)
        {
            // Clearing someone's registration is the administrator's job.
            btnClear.Enabled = FK01.gstrInpMan == "9999";
            ShowState();
        }

        private void btnRefresh_Click(object sender, EventArgs e)
        {
            ShowState();
        }

        /// <summary>Reads C14_ACTIVE_PG (every company) into the list.</summary>
        private void ShowState()
        {
            string strMsg = "";
            DataSet ds = new DataSet();
            try
            {
                string sql = ""
                    + "SELECT "
                    + " C14.KAISYA_CD, C14.TANID, C14.PG_ID, C12.PG_NM, C14.INPMAN, M29.TAN_NM, C14.TRK_YMD, C14.HWND "
                    + "FROM C14_ACTIVE_PG AS C14 "
                    + " LEFT JOIN C12_PROGRAM AS C12 ON C12.KAISYA_CD = C14.KAISYA_CD AND C12.PG_ID = C14.PG_ID "
                    + " LEFT JOIN M29_TANTO AS M29 ON M29.KAISYA_CD = C14.KAISYA_CD AND M29.TAN_CD = C14.INPMAN "
                    + "ORDER BY C14.TANID, C14.KAISYA_CD, C14.TRK_YMD";
                // Any result other than Ok or Inv counts as a read failure. With Inv the code goes
                // on and shows whatever table the DataSet holds.
                Com01Def.Com01Err err = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "C14_ACTIVE_PG");
                if (err != Com01Def.Com01Err.Ok && err != Com01Def.Com01Err.Inv)
                {
                    strMsg = "起動PGテーブルの読み込みに失敗しました。";
                    return;
                }
                // If the adapter filled no table, an empty DataTable is bound instead, so the grid
                // clears and the count reads 0 件.
                DataTable dt = ds.Tables.Count > 0 ? ds.Tables[0] : new DataTable();
                // JYOTAI is not selected from the database. It is added here and computed for each
                // row below.
                if (!dt.Columns.Contains("JYOTAI"))
                {
                    dt.Columns.Add("JYOTAI", typeof(string));
                }
                foreach (DataRow dr in dt.Rows)
                {
                    // A NULL or non-numeric HWND leaves hwnd at 0. For example, NULL gives 起動中,
                    // while "132456" parses to a nonzero value and gives 表示中.
                    long hwnd = 0;
                    if (dt.Columns.Contains("HWND") && dr["HWND"] != DBNull.Value)
                    {
                        long.TryParse(Convert.ToString(dr["HWND"]), out hwnd);
                    }
                    // A program writes its window handle (FK01_UpdateActivePG) once its main form is up.
                    dr["JYOTAI"] = hwnd != 0 ? "表示中" : "起動中";
                }
                dgvState.DataSource = dt;
                if (dgvState.Columns["TRK_YMD"] != null)
                {
                    // The display format only takes effect when TRK_YMD comes back as a DateTime.
                    // Other values are shown as they are.
                    dgvState.Columns["TRK_YMD"].DefaultCellStyle.Format = "yyyy/MM/dd HH:mm:ss";
                }
                lblCount.Text = "起動中のプログラム : " + dt.Rows.Count + " 件";
            }
            catch (Exception ex)
            {
                // Frame 0 is this method, so the message names frmTanmatuState and ShowState
                // together with the exception text.
                strMsg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new StackTrace().GetFrame(0).GetMethod().Name;
            }
            finally
            {
                // The finally block also runs after the early return above, so a message set
                // before returning is still shown here.
                if (strMsg != "")
                {
                    MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>Removes the selected registrations from C14_ACTIVE_PG after a confirmation.</summary>
        private void btnClear_Click(object sender, EventArgs e)
        {
            string strMsg = "";
            try
            {
                // With FullRowSelect and MultiSelect on, SelectedRows holds every highlighted row.
                if (dgvState.SelectedRows.Count == 0)
                {
                    strMsg = "解除する行を選択してください。";
                    return;
                }
                // The default button is No, so pressing Enter dismisses the dialog without
                // deleting anything.
                if (MessageBox.Show("選択した " + dgvState.SelectedRows.Count + " 件の起動情報を解除します。" + "\r\n"
                        + "解除した端末でプログラムが動いていないことを確認してください。" + "\r\n" + "よろしいですか？",
                        C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes)
                {
                    return;
                }
                // Each registration is deleted by its company, terminal and program key. On the
                // first failed delete the loop stops, and rows already deleted stay deleted and
                // logged.
                foreach (DataGridViewRow row in dgvState.SelectedRows)
                {
                    // Cell values are trimmed before they are bound as SQL parameters.
                    string kai = Convert.ToString(row.Cells["KAISYA_CD"].Value).Trim();
                    string tan = Convert.ToString(row.Cells["TANID"].Value).Trim();
                    string pg = Convert.ToString(row.Cells["PG_ID"].Value).Trim();
                    int cnt = 0;
                    Com01Def.Com01Err err = FK01.gcnnMain.RunSql(
                        "DELETE FROM C14_ACTIVE_PG WHERE KAISYA_CD = @KAISYA_CD AND TANID = @TANID AND PG_ID = @PG_ID", ref cnt,
                        new[] { MDL_Menu_001.SqlPrm("@KAISYA_CD", kai), MDL_Menu_001.SqlPrm("@TANID", tan), MDL_Menu_001.SqlPrm("@PG_ID", pg) });
                    if (err != Com01Def.Com01Err.Ok)
                    {
                        strMsg = "起動PGテーブルの削除に失敗しました。";
                        return;
                    }
                    // An operation log entry is written only after its row's delete returns Ok.
                    FK01.FK01_WriteOpeLog("削除", "起動情報解除 会社: " + kai + ", 端末ID: " + tan + ", PGID: " + pg);
                }
            }
            catch (Exception ex)
            {
                strMsg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new StackTrace().GetFrame(0).GetMethod().Name;
            }
            finally
            {
                if (strMsg != "")
                {
                    MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
                // The list is re-read on every path, including cancel, no selection and failure,
                // so the grid reflects the table as it now stands.
                ShowState();
            }
        }
    }
}
