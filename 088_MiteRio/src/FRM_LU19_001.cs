// Part 088 (LU19 担当者別回収予定実績): the program's main form. Sets MDL_LU19_Main.m_Joken from the
// conditions on screen, builds the report data through MDL_LU19_001.GetDataJI and shows it (F5) or
// writes it to an Excel file (F10).
using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.Windows.Forms;
using OfficeOpenXml;

namespace MiteRio
{
    internal partial class FRM_LU19_001 : Form
    {
        // 一覧の見出し（GetDataJI の列名 → 表示名）
        private static readonly string[,] m_ColTitle = {
            {"JIGYOU_RM", "事業所"}, {"GRP_RM", "担当者"}, {"SEQSK_CD", "請求先コード"}, {"SEQSK_RM", "請求先名"},
            {"DEN_YMD", "入金日"}, {"TOTALKIN", "回収予定額"}, {"GENKIN", "現金"}, {"KOGITTE", "小切手"}, {"FURI", "振込"},
            {"TEGATA", "手形"}, {"SONOTA", "その他"}, {"KIN", "回収額"}, {"ZAN", "残額"}, {"RITU", "回収率"}};

        public FRM_LU19_001()
        {
            InitializeComponent();
        }

        private void FRM_LU19_001_Load(object sender, EventArgs e)
        {
            string activeMsg = "";
            // The form's window handle is passed, and it already exists when Load runs.
            FK01.FK01_UpdateActivePG(FK01.gstrPgID, this.Handle, ref activeMsg);   // メニューに画面を知らせる
            // Initialize runs before the two dates below, so it cannot overwrite them.
            MDL_LU19_Main.m_Joken.Initialize();
            // 回収期間は当月1日から本日まで
            MDL_LU19_Main.m_Joken.KikanFr = DateTime.Today.ToString("yyyyMM") + "01";
            MDL_LU19_Main.m_Joken.KikanTo = DateTime.Today.ToString("yyyyMMdd");
            SubShowJoken();
        }

        /// <summary>m_Joken を画面に表示する</summary>
        internal void SubShowJoken()
        {
            txtKikanFr.Text = MDL_LU19_Main.m_Joken.KikanFr;
            txtKikanTo.Text = MDL_LU19_Main.m_Joken.KikanTo;
            txtTanCdFr.Text = MDL_LU19_Main.m_Joken.TanCdFr;
            txtTanCdTo.Text = MDL_LU19_Main.m_Joken.TanCdTo;
            txtJigyouCd.Text = MDL_LU19_Main.m_Joken.JigyouCd;
            // The enum value is used directly as the combo index. Only 0 and 1 match the two
            // items; any other value makes the SelectedIndex setter throw.
            cboTyohyo.SelectedIndex = (int)MDL_LU19_Main.m_Joken.Tyohyo;
        }

        /// <summary>画面の条件を m_Joken に取り込む。前回予定末は回収期間（自）の前日。</summary>
        internal void SubGetJoken()
        {
            MDL_LU19_Main.m_Joken.KikanFr = txtKikanFr.Text.Trim();
            MDL_LU19_Main.m_Joken.KikanTo = txtKikanTo.Text.Trim();
            MDL_LU19_Main.m_Joken.TanCdFr = txtTanCdFr.Text.Trim();
            MDL_LU19_Main.m_Joken.TanCdTo = txtTanCdTo.Text.Trim();
            MDL_LU19_Main.m_Joken.JigyouCd = txtJigyouCd.Text.Trim();
            // Math.Max turns the -1 of an empty selection into 0, the first report type.
            MDL_LU19_Main.m_Joken.Tyohyo = (MDL_LU19_001.TyohyoSyu)Math.Max(cboTyohyo.SelectedIndex, 0);
            DateTime wDate;
            // AddDays crosses month and year ends, so day 01 of a month gives the last day of the
            // previous month. An unparsable KikanFr leaves this empty, and FncErrCheck then
            // rejects that input.
            MDL_LU19_Main.m_Joken.ZenYoteiMatu = DateTime.TryParseExact(MDL_LU19_Main.m_Joken.KikanFr, "yyyyMMdd", null, DateTimeStyles.None, out wDate)
                ? wDate.AddDays(-1).ToString("yyyyMMdd") : "";
        }

        /// <summary>入力チェック（回収期間は必須、yyyyMMdd、自≦至）。正常 0、エラー -1。</summary>
        internal int FncErrCheck(ref string PO_ErrMsg)
        {
            DateTime wDate;
            var j = MDL_LU19_Main.m_Joken;
            PO_ErrMsg = "";
            if (j.KikanFr == "" || j.KikanTo == "")
            {
                PO_ErrMsg = "回収期間を入力して下さい。";
                return -1;
            }
            // TryParseExact accepts only exactly eight digits that form a real date, so a day such
            // as 31 in a 30-day month fails here.
            if (!DateTime.TryParseExact(j.KikanFr, "yyyyMMdd", null, DateTimeStyles.None, out wDate) ||
                !DateTime.TryParseExact(j.KikanTo, "yyyyMMdd", null, DateTimeStyles.None, out wDate))
            {
                PO_ErrMsg = "回収期間は年月日８桁(yyyyMMdd)で入力して下さい。";
                return -1;
            }
            // Both strings are valid yyyyMMdd of equal length, so ordinal text order matches date
            // order.
            if (string.CompareOrdinal(j.KikanFr, j.KikanTo) > 0)
            {
                PO_ErrMsg = "回収期間の範囲が正しくありません。";
                return -1;
            }
            // The range is checked only when both ends are given, so an open-ended range passes.
            if (j.TanCdFr != "" && j.TanCdTo != "" && string.CompareOrdinal(j.TanCdFr, j.TanCdTo) > 0)
            {
                PO_ErrMsg = "担当者コードの範囲が正しくありません。";
                return -1;
            }
            return 0;
        }

        /// <summary>帳票データを作り、全ての表を一つの表にまとめて返す。正常 0、該当なし 1、エラー -255。</summary>
        internal int FncGetData(ref DataTable PO_dt, ref string PO_ErrMsg)
        {
            var ds = new DataSet();
            // The message from GetDataJI is passed on unchanged.
            if (MDL_LU19_001.GetDataJI(ref ds, ref PO_ErrMsg) != 0) return -255;
            // Only the first table decides whether there is no data.
            if (ds.Tables.Count == 0 || ds.Tables[0].Rows.Count == 0)
            {
                PO_ErrMsg = "該当するデータがありません。";
                return 1;
            }
            // Clone copies the first table's columns without rows. The rows of every table are
            // then appended in table order.
            PO_dt = ds.Tables[0].Clone();
            PO_dt.TableName = "LU19";
            foreach (DataTable dt in ds.Tables)
                foreach (DataRow dr in dt.Rows)
                    PO_dt.ImportRow(dr);
            return 0;
        }

        /// <summary>帳票データを Excel ファイルに書き出す</summary>
        internal int FncOutExcel(DataTable PI_dt, string PI_FileNm, ref string PO_ErrMsg)
        {
            try
            {
                using (var pkg = new ExcelPackage())
                {
                    var ws = pkg.Workbook.Worksheets.Add(MDL_LU19_Main.C_MSGBOX_TITLE);
                    ws.Cells[1, 1].Value = MDL_LU19_Main.C_MSGBOX_TITLE;
                    ws.Cells[1, 3].Value = "回収期間 " + MDL_LU19_Main.m_Joken.KikanFr + " ～ " + MDL_LU19_Main.m_Joken.KikanTo;
                    // col counts only columns that have a title, so skipped columns leave no gap.
                    // Row 1 holds the title and the period, row 3 the headings, and data starts at
                    // row 4.
                    int col = 0;
                    foreach (DataColumn dc in PI_dt.Columns)
                    {
                        if (ColTitle(dc.ColumnName) == "") continue;
                        col++;
                        ws.Cells[3, col].Value = ColTitle(dc.ColumnName);
                        for (int r = 0; r < PI_dt.Rows.Count; r++)
                            ws.Cells[4 + r, col].Value = PI_dt.Rows[r][dc];
                    }
                    // Any failure in building or saving the workbook is caught below and returned
                    // as -255 with its message.
                    pkg.SaveAs(new FileInfo(PI_FileNm));
                }
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ex.Message;
                return -255;
            }
        }

        private static string ColTitle(string PI_ColNm)
        {
            // Linear search over the 14 pairs. GetUpperBound(0) is 13, the index of the last pair.
            for (int i = 0; i <= m_ColTitle.GetUpperBound(0); i++)
                if (m_ColTitle[i, 0] == PI_ColNm) return m_ColTitle[i, 1];
            // An empty title tells callers to hide the column on screen or leave it out of the
            // Excel file.
            return "";
        }

        /// <summary>条件チェックとデータ取得（メッセージ表示つき）</summary>
        private int FncSyori(ref DataTable PO_dt)
        {
            string wMsg = "";
            SubGetJoken();
            if (FncErrCheck(ref wMsg) != 0)
            {
                MessageBox.Show(wMsg, MDL_LU19_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return -1;
            }
            Cursor = Cursors.WaitCursor;
            int ret;
            try
            {
                ret = FncGetData(ref PO_dt, ref wMsg);
            }
            finally
            {
                // The cursor is restored in the finally block, even if FncGetData throws.
                Cursor = Cursors.Default;
            }
            if (ret != 0)
            {
                // Return code 1 (no data) shows an information icon, and -255 shows an
                // exclamation.
                MessageBox.Show(wMsg, MDL_LU19_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, ret > 0 ? MessageBoxIcon.Information : MessageBoxIcon.Exclamation);
            }
            return ret;
        }

        // 表示
        private void btnF5_Click(object sender, EventArgs e)
        {
            DataTable dt = null;
            // The grid is cleared first, so a failed or empty search leaves it blank instead of
            // keeping the old result.
            dgvMain.DataSource = null;
            if (FncSyori(ref dt) != 0) return;
            dgvMain.DataSource = dt;
            foreach (DataGridViewColumn dc in dgvMain.Columns)
            {
                dc.HeaderText = ColTitle(dc.DataPropertyName);
                dc.Visible = dc.HeaderText != "";
                // Every non-string column gets a thousands separator and right alignment.
                if (dt.Columns[dc.DataPropertyName].DataType != typeof(string))
                {
                    dc.DefaultCellStyle.Format = "#,##0";
                    dc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                }
            }
        }

        // エクセル出力
        private void btnF10_Click(object sender, EventArgs e)
        {
            DataTable dt = null;
            string wMsg = "";
            if (FncSyori(ref dt) != 0) return;
            // A timestamp accurate to the second keeps repeated outputs from overwriting each
            // other, unless two are made within the same second.
            string wFileNm = Path.Combine(FK01.gstrTmpDirNm, MDL_LU19_Main.C_MSGBOX_TITLE + "_" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".xlsx");
            if (FncOutExcel(dt, wFileNm, ref wMsg) != 0)
            {
                MessageBox.Show(wMsg, MDL_LU19_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            // The operation log is written only after the file has been saved.
            FK01.FK01_WriteOpeLog("エクセル出力", wFileNm);
            MessageBox.Show("出力しました。\r\n" + wFileNm, MDL_LU19_Main.C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        // 終了
        private void btnF12_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void FRM_LU19_001_KeyDown(object sender, KeyEventArgs e)
        {
            // These keys reach the form because KeyPreview is set to true in the designer.
            if (e.KeyCode == Keys.F5) btnF5.PerformClick();
            else if (e.KeyCode == Keys.F10) btnF10.PerformClick();
            else if (e.KeyCode == Keys.F12) btnF12.PerformClick();
        }
    }
}
