// Part 104 (main menu): frmKaisyaSet, 会社選択 (menu 処理会社 > 会社選択). Lists the companies of
// M02_KAISYA in which the logged-in staff exists (M29_TANTO) and switches the menu to the chosen one:
// it sets FK01.gstrKaiCd and reads the company data that FK01_Initialize reads for a company (name,
// operation settings, fiscal year, processing month, staff, programs) and the caption gstrFormCaption.
// The menu then rebuilds its buttons for the new company (frmSysMenu.menuItemKaisya_Click).
using System;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace MiteRio
{
    public class frmKaisyaSet : Form
    {
        private const string C_MSGBOX_TITLE = "会社選択";

        private Label lblNow;
        private ListView lvwKaisya;
        private Button btnOk;
        private Button btnCancel;

        public frmKaisyaSet()
        {
            InitializeComponent();
            Load += frmKaisyaSet_Load;
        }

        private void InitializeComponent()
        {
            lblNow = new Label();
            lvwKaisya = new ListView();
            btnOk = new Button();
            btnCancel = new Button();
            SuspendLayout();

            lblNow.Name = "lblNow";
            lblNow.Location = new Point(12, 12);
            lblNow.Size = new Size(416, 20);

            lvwKaisya.Name = "lvwKaisya";
            lvwKaisya.Location = new Point(12, 36);
            lvwKaisya.Size = new Size(416, 260);
            lvwKaisya.View = View.Details;
            lvwKaisya.FullRowSelect = true;
            lvwKaisya.HideSelection = false;
            lvwKaisya.MultiSelect = false;
            lvwKaisya.Columns.Add("コード", 80);
            lvwKaisya.Columns.Add("会社名", 310);
            lvwKaisya.DoubleClick += btnOk_Click;

            btnOk.Name = "btnOk";
            btnOk.Text = "決定";
            btnOk.Location = new Point(218, 306);
            btnOk.Size = new Size(100, 28);
            btnOk.Click += btnOk_Click;

            btnCancel.Name = "btnCancel";
            btnCancel.Text = "キャンセル";
            btnCancel.Location = new Point(328, 306);
            btnCancel.Size = new Size(100, 28);
            btnCancel.DialogResult = DialogResult.Cancel;

            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(440, 346);
            Controls.Add(lblNow);
            Controls.Add(lvwKaisya);
            Controls.Add(btnOk);
            Controls.Add(btnCancel);
            AcceptButton = btnOk;
            CancelButton = btnCancel;
            Font = new Font("ＭＳ ゴシック", 9f);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Name = "frmKaisyaSet";
            Text = C_MSGBOX_TITLE;
            ResumeLayout(false);
        }

        private void frmKaisyaSet_Load(object sender, EventArgs e)
        {
            string strMsg = "";
            DataSet ds = new DataSet();
            try
            {
                lblNow.Text = "現在の会社 : " + FK01.gstrKaiCd + " " + (FK01.gstrKaiMei ?? "").Trim();
                // Lists only companies in which the logged-in staff code gstrInpMan has a
                // M29_TANTO row. EXISTS gives each company once, in code order.
                string sql = ""
                    + "SELECT KAI.KAISYA_CD, KAI.KAISYA_NM "
                    + "FROM M02_KAISYA AS KAI "
                    + "WHERE EXISTS (SELECT TN.TAN_CD FROM M29_TANTO AS TN "
                    + "              WHERE TN.KAISYA_CD = KAI.KAISYA_CD AND TN.TAN_CD = @TAN_CD) "
                    + "ORDER BY KAI.KAISYA_CD";
                Com01Def.Com01Err err = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "M02_KAISYA", new[] { MDL_Menu_001.SqlPrm("@TAN_CD", FK01.gstrInpMan) });
                // Both Ok and Inv go on to fill the list; other results count as a read failure.
                if (err != Com01Def.Com01Err.Ok && err != Com01Def.Com01Err.Inv)
                {
                    strMsg = "会社マスタの読み込みに失敗しました。";
                    return;
                }
                if (ds.Tables.Count > 0)
                {
                    foreach (DataRow dr in ds.Tables[0].Rows)
                    {
                        string cd = Convert.ToString(dr["KAISYA_CD"]).Trim();
                        var item = new ListViewItem(new[] { cd, Convert.ToString(dr["KAISYA_NM"]).Trim() });
                        item.Tag = cd;
                        lvwKaisya.Items.Add(item);
                        // The current company is preselected, so pressing 決定 or Enter without
                        // choosing keeps it.
                        if (cd == (FK01.gstrKaiCd ?? "").Trim())
                        {
                            item.Selected = true;
                            item.Focused = true;
                        }
                    }
                }
                // An empty list leaves nothing to choose, so 決定 is disabled.
                btnOk.Enabled = lvwKaisya.Items.Count > 0;
            }
            catch (Exception ex)
            {
                strMsg = ex.Message + "\r\n\r\n" + new StackTrace().GetFrame(0).GetMethod().ReflectedType + "\r\n" + new StackTrace().GetFrame(0).GetMethod().Name;
            }
            finally
            {
                ds.Dispose();
                if (strMsg != "")
                {
                    MessageBox.Show(strMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            string strMsg = "";
            try
            {
                if (lvwKaisya.SelectedItems.Count == 0)
                {
                    strMsg = "会社を選択してください。";
                    return;
                }
                string newCd = Convert.ToString(lvwKaisya.SelectedItems[0].Tag);
                string oldCd = FK01.gstrKaiCd;
                // Choosing the current company changes nothing. DialogResult Cancel closes the
                // modal dialog as if it had been cancelled.
                if (newCd == (oldCd ?? "").Trim())
                {
                    DialogResult = DialogResult.Cancel;
                    return;
                }

                Cursor = Cursors.WaitCursor;
                // SetKaisya overwrites globals step by step, so a failure part-way would leave a
                // mix of two companies. The old company is therefore loaded again, its own error
                // is dropped, and only the first error is shown.
                if (SetKaisya(newCd, ref strMsg) != 0)
                {
                    // Back to the company the menu was on.
                    string strMsg2 = "";
                    SetKaisya(oldCd, ref strMsg2);
                    return;
                }
                FK01.FK01_WriteOpeLog("会社選択", "会社コード: " + oldCd + " → " + newCd);
                // Setting DialogResult closes the modal form. OK is returned only after the switch
                // and the log line succeed.
                DialogResult = DialogResult.OK;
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
            }
        }

        /// <summary>
        /// Makes PI_KaisyaCd the company of this process: the company part of FK01_Initialize
        /// (company name, operation settings, fiscal year, processing month, staff, programs, caption).
        /// </summary>
        /// <returns>0 = OK, else error (PO_ErrMsg set)</returns>
        public static int SetKaisya(string PI_KaisyaCd, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // The code is assigned first; none of the loaders below takes a company argument.
            FK01.gstrKaiCd = PI_KaisyaCd;

            if (FK01.FK01_SetKaisyaNm(ref PO_ErrMsg) != 0)
            {
                // Falls back to a generic message when FK01_SetKaisyaNm gives none.
                if (PO_ErrMsg == "") PO_ErrMsg = "会社マスタの読み込みに失敗しました。";
                return -255;
            }
            if (FK01.FK01_GetUnyoInfoComm(ref PO_ErrMsg) != 0)
            {
                return -255;
            }
            // An empty fiscal closing day is an error before any date is worked out from it.
            if (string.IsNullOrEmpty(FK01.gunyKESSAN_MD))
            {
                PO_ErrMsg = "運用設定マスタに決算月日が設定されていません";
                return -255;
            }
            DateTime today = DateTime.Today;
            // InvariantInfo keeps the digits Gregorian whatever the user's culture. The closing
            // date goes into gstrSetlYmd, and the processing date, worked out from year and month,
            // goes into gstrSyoriYmd.
            if (FK01.FK01_CalcKessanYmd(today.ToString("yyyyMMdd", DateTimeFormatInfo.InvariantInfo), ref FK01.gstrSetlYmd) != 0)
            {
                PO_ErrMsg = "決算年月日の設定に失敗しました。";
                return -255;
            }
            FK01.FK01_CalcSyoriYmd(today.ToString("yyyyMM", DateTimeFormatInfo.InvariantInfo), ref FK01.gstrSyoriYmd);
            string syori = FK01.gstrSyoriYmd ?? "";
            // For an eight-character yyyyMMdd value, the year is characters 0–3, the month 4–5 and
            // the day the last two. A value under six characters leaves the month blank, and one
            // under two leaves the day blank too.
            FK01.gstrSyoriYear = syori.Length >= 4 ? syori.Substring(0, 4) : syori;
            FK01.gstrSyoriMonth = syori.Length >= 6 ? syori.Substring(4, 2) : "";
            FK01.gstrSyoriDay = syori.Length >= 2 ? syori.Substring(syori.Length - 2) : "";

            // The staff must exist in the new company (as at start-up).
            int rtn = FK02.FK02_Search_Tanto(FK01.gstrInpMan, false, FK02.FK02Siyokbn.SiyoAll, "", "");
            // A nonzero result means the staff was not found for the new company, so the switch
            // stops before the program table is read.
            if (rtn != 0)
            {
                PO_ErrMsg = "ログオン担当者がこの会社の担当者マスタにありません。";
                return -255;
            }
            // The found staff row supplies BUKA_CD, JIGYOU_CD and TAN_NM for the input globals and
            // for the name the menu keeps.
            FK01.gstrInpBuka = FK02.gusrFK02_Tanto.BUKA_CD;
            FK01.gstrInpJigyou = FK02.gusrFK02_Tanto.JIGYOU_CD;
            MDL_Main.m_InpManNm = (FK02.gusrFK02_Tanto.TAN_NM ?? "").Trim();

            // Only a negative result counts as a failure here.
            if (FK01.FK01_GetC12ProgramTable(ref PO_ErrMsg) < 0)
            {
                return -255;
            }

            // The caption is rebuilt last, from the values set above. The terminal id is not
            // changed by the switch.
            FK01.gstrFormCaption = FK01.gstrKaiCd + " " + (FK01.gstrKaiMei ?? "").Trim() + " / 決算期 : " + FK01.gstrSetlYmd
                + " / 処理年度 : " + FK01.gstrSyoriYear + "年" + FK01.gstrSyoriMonth + "月度 / 端末ID : " + (FK01.gstrTanmatu ?? "").Trim();
            return 0;
        }
    }
}
