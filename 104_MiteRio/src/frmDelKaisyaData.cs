// Part 104 (main menu): frmDelKaisyaData, 会社削除 (menu 処理会社 > 会社削除). Deletes every row of a
// chosen company: all tables that carry KAISYA_CD (read from the catalog), M02_KAISYA included, in one
// transaction. The company the menu is on and the template company 9999 (from which 会社追加 copies new
// companies) cannot be deleted, nor a company in which a program is registered as running.
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    public class frmDelKaisyaData : Form
    {
        private const string C_MSGBOX_TITLE = "会社削除";
        /// <summary>The template company that new companies are copied from.</summary>
        public const string C_TEMPLATE_KAISYA_CD = "9999";

        private Label lblInfo;
        private ListView lvwKaisya;
        private Button btnDelete;
        private Button btnClose;

        public frmDelKaisyaData()
        {
            InitializeComponent();
            Load += frmDelKaisyaData_Load;
        }

        private void InitializeComponent()
        {
            lblInfo = new Label();
            lvwKaisya = new ListView();
            btnDelete = new Button();
            btnClose = new Button();
            SuspendLayout();

            lblInfo.Name = "lblInfo";
            lblInfo.Location = new Point(12, 12);
            lblInfo.Size = new Size(416, 40);
            lblInfo.Text = "削除する会社を選択してください。" + "\r\n" + "選択した会社のデータはすべて削除され、元に戻せません。";

            lvwKaisya.Name = "lvwKaisya";
            lvwKaisya.Location = new Point(12, 56);
            lvwKaisya.Size = new Size(416, 240);
            lvwKaisya.View = View.Details;
            lvwKaisya.FullRowSelect = true;
            lvwKaisya.HideSelection = false;
            lvwKaisya.MultiSelect = false;
            lvwKaisya.Columns.Add("コード", 80);
            lvwKaisya.Columns.Add("会社名", 310);

            btnDelete.Name = "btnDelete";
            btnDelete.Text = "削除";
            btnDelete.Location = new Point(218, 306);
            btnDelete.Size = new Size(100, 28);
            btnDelete.Click += btnDelete_Click;

            btnClose.Name = "btnClose";
            btnClose.Text = "閉じる";
            btnClose.Location = new Point(328, 306);
            btnClose.Size = new Size(100, 28);
            btnClose.DialogResult = DialogResult.Cancel;

            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(440, 346);
            Controls.Add(lblInfo);
            Controls.Add(lvwKaisya);
            Controls.Add(btnDelete);
            Controls.Add(btnClose);
            CancelButton = btnClose;
            Font = new Font("ＭＳ ゴシック", 9f);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Name = "frmDelKaisyaData";
            Text = C_MSGBOX_TITLE;
            ResumeLayout(false);
        }

        private void frmDelKaisyaData_Load(object sender, EventArgs e)
        {
            ShowKaisya();
        }

        /// <summary>The companies that may be deleted: all but the current one and the template.</summary>
        private void ShowKaisya()
        {
            string strMsg = "";
            DataSet ds = new DataSet();
            try
            {
                lvwKaisya.Items.Clear();
                // The query leaves out the current company and the template, so neither can be
                // chosen here. DeleteKaisya still refuses both for any other caller.
                string sql = "SELECT KAISYA_CD, KAISYA_NM FROM M02_KAISYA WHERE KAISYA_CD <> @KAISYA_CD AND KAISYA_CD <> @TEMPLATE_CD ORDER BY KAISYA_CD";
                Com01Def.Com01Err err = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "M02_KAISYA", new[] {
                    MDL_Menu_001.SqlPrm("@KAISYA_CD", FK01.gstrKaiCd), MDL_Menu_001.SqlPrm("@TEMPLATE_CD", C_TEMPLATE_KAISYA_CD) });
                // Both Ok and Inv go on to fill the list; any other result is reported as a read
                // failure.
                if (err != Com01Def.Com01Err.Ok && err != Com01Def.Com01Err.Inv)
                {
                    strMsg = "会社マスタの読み込みに失敗しました。";
                    return;
                }
                // Guards the case where no table came back, which leaves the list empty.
                if (ds.Tables.Count > 0)
                {
                    foreach (DataRow dr in ds.Tables[0].Rows)
                    {
                        string cd = Convert.ToString(dr["KAISYA_CD"]).Trim();
                        var item = new ListViewItem(new[] { cd, Convert.ToString(dr["KAISYA_NM"]).Trim() });
                        // Tag keeps the trimmed code, and btnDelete_Click hands it to
                        // DeleteKaisya.
                        item.Tag = cd;
                        lvwKaisya.Items.Add(item);
                    }
                }
                // With no company left to choose, 削除 is disabled.
                btnDelete.Enabled = lvwKaisya.Items.Count > 0;
            }
            catch (Exception ex)
            {
                strMsg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new StackTrace().GetFrame(0).GetMethod().Name;
            }
            finally
            {
                // ds is disposed in finally, so it is released on every path, errors included.
                ds.Dispose();
                if (strMsg != "")
                {
                    MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        private void btnDelete_Click(object sender, EventArgs e)
        {
            string strMsg = "";
            bool done = false;
            try
            {
                // With nothing selected, the prompt is shown through finally and nothing is
                // deleted.
                if (lvwKaisya.SelectedItems.Count == 0)
                {
                    strMsg = "削除する会社を選択してください。";
                    return;
                }
                string cd = Convert.ToString(lvwKaisya.SelectedItems[0].Tag);
                string nm = lvwKaisya.SelectedItems[0].SubItems[1].Text;

                // The company's code and name appear in the first question. Both questions default
                // to No.
                if (MessageBox.Show("会社 『" + cd + " " + nm + "』 のデータをすべて削除します。" + "\r\n" + "よろしいですか？",
                        C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes)
                {
                    return;
                }
                if (MessageBox.Show("削除したデータは元に戻せません。" + "\r\n" + "本当に削除してよろしいですか？",
                        C_MSGBOX_TITLE, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) != DialogResult.Yes)
                {
                    return;
                }

                Cursor = Cursors.WaitCursor;
                // DeleteKaisya repeats its own guards and the running-program check before
                // anything is deleted.
                if (DeleteKaisya(cd, ref strMsg) != 0)
                {
                    return;
                }
                FK01.FK01_WriteOpeLog("削除", "会社データ削除 会社コード: " + cd + " " + nm);
                done = true;
            }
            catch (Exception ex)
            {
                strMsg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new StackTrace().GetFrame(0).GetMethod().Name;
            }
            finally
            {
                Cursor = Cursors.Default;
                if (strMsg != "")
                {
                    MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
                if (done)
                {
                    MessageBox.Show("会社データを削除しました。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information);
                    // After a delete the list is read again, so the deleted company drops out of
                    // it.
                    ShowKaisya();
                }
            }
        }

        /// <summary>
        /// Deletes all rows of company PI_KaisyaCd (every table with KAISYA_CD) in one transaction.
        /// </summary>
        /// <returns>0 = deleted, else not (PO_ErrMsg set)</returns>
        public static int DeleteKaisya(string PI_KaisyaCd, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // The code is trimmed before the checks, so a padded current or template code is
            // refused too. Null counts as empty and is refused.
            string cd = (PI_KaisyaCd ?? "").Trim();
            if (cd == "" || cd == (FK01.gstrKaiCd ?? "").Trim() || cd == C_TEMPLATE_KAISYA_CD)
            {
                PO_ErrMsg = "この会社は削除できません。";
                return -255;
            }
            // Running programs are counted for the company being deleted, not the current one. A
            // negative value means the table could not be read.
            int active = MDL_Menu_001.CountActivePg(cd);
            if (active < 0)
            {
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。";
                return -255;
            }
            if (active > 0)
            {
                PO_ErrMsg = "この会社で起動中のプログラムがあるため、削除できません。";
                return -255;
            }
            var tables = new List<string>();
            // Unlike テストデータ削除, no prefix list is passed here. The tables found go into tables, and
            // on failure PO_ErrMsg stays as GetKaisyaTables set it.
            if (MDL_Menu_001.GetKaisyaTables(null, tables, ref PO_ErrMsg) != 0)
            {
                return -255;
            }
            // The result and message of DeleteKaisyaRows are returned as they come, so success
            // depends on the whole delete.
            return MDL_Menu_001.DeleteKaisyaRows(tables, cd, ref PO_ErrMsg);
        }
    }
}
