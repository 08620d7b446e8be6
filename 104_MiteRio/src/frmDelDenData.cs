// Part 104 (main menu): frmDelDenData, テストデータ削除 (menu 処理会社 > テストデータ削除). Deletes the
// slip data entered while trying the system out, for the company the menu is on: the rows of that
// company in the slip tables (D..), their logs (DR..), the totals built from them (R..) and the work
// tables (W..), found in the catalog by their KAISYA_CD column, in one transaction. Masters (M..) and
// settings (C..) stay. Not while a program is registered as running in the company.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    public class frmDelDenData : Form
    {
        private const string C_MSGBOX_TITLE = "テストデータ削除";
        /// <summary>Table name prefixes of the slip data: slips and their logs, totals, work tables.</summary>
        public static readonly string[] C_DEN_TABLE_PREFIXES = { "D", "R", "W" };

        private Label lblInfo;
        private ListBox lstTable;
        private Button btnDelete;
        private Button btnClose;
        /// <summary>
        /// Slip tables found at Load. The list box shows them, and btnDelete_Click deletes from
        /// this same list without reading the catalog again.
        /// </summary>
        private readonly List<string> m_tables = new List<string>();

        public frmDelDenData()
        {
            InitializeComponent();
            Load += frmDelDenData_Load;
        }

        private void InitializeComponent()
        {
            lblInfo = new Label();
            lstTable = new ListBox();
            btnDelete = new Button();
            btnClose = new Button();
            SuspendLayout();

            lblInfo.Name = "lblInfo";
            lblInfo.Location = new Point(12, 12);
            lblInfo.Size = new Size(416, 60);

            lstTable.Name = "lstTable";
            lstTable.Location = new Point(12, 76);
            lstTable.Size = new Size(416, 220);
            lstTable.SelectionMode = SelectionMode.None;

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
            Controls.Add(lstTable);
            Controls.Add(btnDelete);
            Controls.Add(btnClose);
            CancelButton = btnClose;
            Font = new Font("ＭＳ ゴシック", 9f);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Name = "frmDelDenData";
            Text = C_MSGBOX_TITLE;
            ResumeLayout(false);
        }

        private void frmDelDenData_Load(object sender, EventArgs e)
        {
            string strMsg = "";
            try
            {
                lblInfo.Text = "会社 『" + FK01.gstrKaiCd + " " + (FK01.gstrKaiMei ?? "").Trim() + "』 の伝票データを削除します。" + "\r\n"
                    + "マスタと運用設定は削除されません。" + "\r\n" + "削除するテーブル :";
                // On a nonzero result strMsg holds the reason. The return leads to finally, which
                // disables 削除 and shows it.
                if (MDL_Menu_001.GetKaisyaTables(C_DEN_TABLE_PREFIXES, m_tables, ref strMsg) != 0)
                {
                    return;
                }
                lstTable.Items.AddRange(m_tables.ToArray());
                // With no matching table there is nothing to delete, so the button stays disabled.
                btnDelete.Enabled = m_tables.Count > 0;
            }
            catch (Exception ex)
            {
                strMsg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new StackTrace().GetFrame(0).GetMethod().Name;
            }
            finally
            {
                if (strMsg != "")
                {
                    // Any load error disables deletion, since m_tables may be incomplete.
                    btnDelete.Enabled = false;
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
                // There are two confirmations, each with No as the default button, so pressing
                // Enter twice cannot start the delete.
                if (MessageBox.Show("会社 『" + FK01.gstrKaiCd + " " + (FK01.gstrKaiMei ?? "").Trim() + "』 の伝票データをすべて削除します。" + "\r\n" + "よろしいですか？",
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
                // The current company's rows are deleted from m_tables. A nonzero result leaves
                // strMsg set and skips both the log line and done.
                if (DeleteDenData(m_tables, ref strMsg) != 0)
                {
                    return;
                }
                FK01.FK01_WriteOpeLog("削除", "テストデータ削除 会社コード: " + FK01.gstrKaiCd);
                done = true;
            }
            catch (Exception ex)
            {
                strMsg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new StackTrace().GetFrame(0).GetMethod().Name;
            }
            finally
            {
                // The cursor is reset first in finally, so it returns to normal after success,
                // error and cancel alike.
                Cursor = Cursors.Default;
                if (strMsg != "")
                {
                    MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
                // done is set only after the delete and the log line both finish. The success
                // message and Close come after the error check.
                if (done)
                {
                    MessageBox.Show("伝票データを削除しました。", C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information);
                    Close();
                }
            }
        }

        /// <summary>
        /// Deletes the current company's rows from the slip tables PI_Tables, unless a program is
        /// registered as running in the company.
        /// </summary>
        /// <returns>0 = deleted, else not (PO_ErrMsg set)</returns>
        public static int DeleteDenData(List<string> PI_Tables, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // CountActivePg gives a negative value when the running-program table cannot be read,
            // and a positive count when programs are registered for the company. Either one blocks
            // the delete; only 0 lets it go on.
            int active = MDL_Menu_001.CountActivePg(FK01.gstrKaiCd);
            if (active < 0)
            {
                PO_ErrMsg = "起動PGテーブルの読み込みに失敗しました。";
                return -255;
            }
            if (active > 0)
            {
                PO_ErrMsg = "起動中のプログラムがあるため、削除できません。" + "\r\n" + "全ての画面を閉じてから実行してください。";
                return -255;
            }
            // The result and message of DeleteKaisyaRows are passed through unchanged.
            return MDL_Menu_001.DeleteKaisyaRows(PI_Tables, FK01.gstrKaiCd, ref PO_ErrMsg);
        }
    }
}
