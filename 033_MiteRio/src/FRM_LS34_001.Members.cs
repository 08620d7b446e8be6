// Part 033 (LS34 未払金元帳): the main form's members that FRM_LS34_001.cs uses and the first commit
// lacks: grid style names and columns, the subtotal structure KeiStruct with the voucher and supplier
// totals, the ruled-line helper SpdWriteKeisen, and the start/close handlers that read and write the
// form's settings (ReadIni/WriteIni); the caption and function keys (F5 表示, F12 終了), the check of
// the conditions, the read (MDL_LS34_001) and the loop that fills the grid through the row builders
// (繰越 AddRowKurikosi, 明細 AddRowMeisai, 伝票計・支払先計 AddRowKei), as 得意先元帳 (LU31) does.
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Data;
using System.Diagnostics;
using System.Linq;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.Model;

namespace MiteRio
{
    public partial class FRM_LS34_001
    {
        /// <summary>
        /// InitSpread registers each of these style names on spdMain before any rows are drawn. A
        /// cell style that uses a name not registered there has nothing to point to.
        /// </summary>
        private const string C_STYLENAME_TEXT = "styText";                  // 文字
        private const string C_STYLENAME_TEXT_RIGHT = "styTextRight";       // 文字(右寄せ)
        private const string C_STYLENAME_TEXT_CENTER = "styTextCenter";     // 文字(中央)
        private const string C_STYLENAME_SUR = "stySur";                    // 数量
        private const string C_STYLENAME_TANKA = "styTanka";                // 単価
        private const string C_STYLENAME_CURRENCY = "styCurrency";          // 金額

        /// <summary>
        /// InitSpread sets ColumnCount to this value and fills the two header rows by indexing
        /// caption[c, 0] and caption[c, 1] for c below it. The caption table must therefore have
        /// exactly this many entries, which it does now at 14.
        /// </summary>
        private const int C_SPD_COLS = 14;                                  // 列数
        private const int C_DSN_COLS_KESINASI_ZANNASI = 12;                 // 消込無・残無(○)

        // 計行の値 (伝票計 m_denKei / 仕入先計 m_sirKei)
        internal struct KeiStruct
        {
            public FKDef.genmTaxProcFl TaxProcFl;   // 税処理
            public string DataType;                 // 1=仕入 3=支払
            public string DenNo;                    // 伝票番号
            public string KeiNm;                    // 計の名称
            public string KesiYmd;                  // 消込日
            public bool ExistOtherKesiYmd;          // 他の消込日あり
            public decimal SirZei;                  // 仕入税
            public decimal SirZeiOff;               // 税抜金額
            public decimal SirZeikomi;              // 税込金額
            /// <summary>
            /// Built as the sum of KAIK_FUGO × (KESI_TAISYO − KESI_KIN) over a voucher's 掛 lines,
            /// so purchase returns with sign −1 lower it.
            /// </summary>
            public decimal MiKesiKin;               // 未消込額
            /// <summary>
            /// Taken from SHA_KIN times the sign. Purchase rows carry 0 there, so only payment rows
            /// change it.
            /// </summary>
            public decimal KaiShaKin;               // 支払額(符号逆)
            public decimal MaeFuriShaKin;           // 前振支払額
            /// <summary>
            /// For a voucher, this is the payee's balance just before the voucher, set in
            /// InitDenKei. For a payee, it is the carried-forward START_ZAN, or 0 when chkSirsk_Out
            /// is set.
            /// </summary>
            public decimal MihaStartZan;            // 開始残高
            public decimal DataNo;                  // データNo
            public int LineSu;                      // 伝票内の行数
            public int Genkake_Fl;                  // 1=掛
        }

        /// <summary>
        /// ShowData and the Calc/Init helpers share these two fields. The order matters: InitDenKei
        /// reads m_sirKei's totals, so CalcAddSirKei must already have added the previous voucher
        /// before the next voucher starts.
        /// </summary>
        private KeiStruct m_denKei;
        private KeiStruct m_sirKei;

        /// <summary>
        /// GetDaityoData replaces both DataSets on every F5. ShowData reads only Tables[0] of each.
        /// </summary>
        internal DataSet m_ds;          // 明細（仕入＋支払）
        internal DataSet m_dsZan;       // 支払先の繰越・最終残高

        /// <summary>
        /// Default period: day 1 of the current month, and day 1 plus one month minus one day. This
        /// gives the last day for months of 28 to 31 days.
        /// </summary>
        public FRM_LS34_001()
        {
            InitializeComponent();
            lblFrmTitle.Text = "未払金元帳";
            btnF5.Text = "表示";
            foreach (Control c in new Control[] { btnF6, btnF7, btnF8, btnF9, btnF10, btnF11, lblF6, lblF7, lblF8, lblF9, lblF10, lblF11 }) c.Visible = false;
            // 期間は今月の1日～末日
            var dtFr = new DateTime(DateTime.Now.Year, DateTime.Now.Month, 1);
            txtKikanFr.Text = dtFr.ToString("yyyyMMdd");
            txtKikanTo.Text = dtFr.AddMonths(1).AddDays(-1).ToString("yyyyMMdd");
            // The Load and FormClosing handlers are attached here, after InitializeComponent has
            // created the controls they use.
            this.Load += FRM_LS34_001_Load;
            this.FormClosing += FRM_LS34_001_FormClosing;
        }

        /// <summary>F5 表示：条件を確かめ、読み込んで元帳を表示する</summary>
        protected override void SubF5Syori()
        {
            string msg = "";
            // The || chain stops at the first step that returns a negative value. A failed check
            // therefore skips the read, a failed read skips the display, and msg holds the failing
            // step's message.
            if (FncErrCheck(ref msg) < 0 || GetDaityoData(ref msg) < 0 || ShowData(ref msg) < 0)
            {
                MessageBox.Show(msg, "未払金元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>入力チェック（LS31 と同じ）。期間は必須で From &lt;= To、支払先の範囲も From &lt;= To</summary>
        internal int FncErrCheck(ref string PO_ErrMsg)
        {
            // The message starts empty, and the return value at the end depends only on whether
            // one of the branches set it.
            PO_ErrMsg = "";
            if (txtKikanFr.Text.Trim() == "" || txtKikanTo.Text.Trim() == "")
            {
                // When both period boxes are empty, focus goes to From first.
                ActiveControl = txtKikanFr.Text.Trim() == "" ? txtKikanFr : txtKikanTo;
                PO_ErrMsg = "期間を指定してください";
            }
            else if (string.CompareOrdinal(txtKikanFr.Text.Trim(), txtKikanTo.Text.Trim()) > 0)
            {
                ActiveControl = txtKikanTo;
                PO_ErrMsg = "期間の範囲指定が不正です";
            }
            else if (txtSihskCdFr.Text.Trim() != "" && txtSihskCdTo.Text.Trim() != "" && string.CompareOrdinal(txtSihskCdFr.Text.Trim(), txtSihskCdTo.Text.Trim()) > 0)
            {
                ActiveControl = txtSihskCdFr;
                PO_ErrMsg = "支払先の範囲指定が不正です";
            }
            return PO_ErrMsg == "" ? 0 : -255;
        }

        /// <summary>画面の条件を m_Joken に移し、明細（m_ds）と支払先の残高（m_dsZan）を読む。支払先が０件なら -255</summary>
        internal int GetDaityoData(ref string PO_ErrMsg)
        {
            MDL_LS34_Main.m_Joken.KikanFr = txtKikanFr.Text.Trim();
            MDL_LS34_Main.m_Joken.KikanTo = txtKikanTo.Text.Trim();
            MDL_LS34_Main.m_Joken.SihskCdFr = txtSihskCdFr.Text.Trim();
            MDL_LS34_Main.m_Joken.SihskCdTo = txtSihskCdTo.Text.Trim();
            // SelectedIndex −1 (nothing selected) is raised to 0 before the cast. The combo's
            // index therefore maps directly onto the enum value: 0 for the first item, 1 for the
            // second.
            MDL_LS34_Main.m_Joken.ZeiSyutuHou = (FKDef.genmZeiSansyutu)Math.Max(cboZeiSyutuHou.SelectedIndex, 0);
            m_ds = new DataSet();
            m_dsZan = new DataSet();
            // The SQL builders read the m_Joken fields assigned just above, so those assignments
            // must come first. Because || short-circuits, the balances are not read when the
            // detail read fails.
            if (MDL_LS34_001.GetData_S(ref m_ds, ref PO_ErrMsg) < 0 || MDL_LS34_001.GetZandaka_S(ref m_dsZan, ref PO_ErrMsg) < 0) return -255;
            // Only an empty payee table is an error. A period with no detail rows still shows
            // payees that have balances.
            if (m_dsZan.Tables[0].Rows.Count == 0)
            {
                PO_ErrMsg = "集計結果は０件でした。";
                return -255;
            }
            FK01.FK01_WriteOpeLog("表示", "期間: " + MDL_LS34_Main.m_Joken.KikanFr + " ～ " + MDL_LS34_Main.m_Joken.KikanTo);
            return 0;
        }

        /// <summary>
        /// 支払先ごとに、繰越行、伝票ごとの明細行と伝票計行（伝票計の設定による）、支払先計行を並べる（得意先元帳の
        /// ShowData_S と同じ流れ）。明細も残高もない支払先、除外の設定に当たる支払先は出さない。
        /// </summary>
        internal int ShowData(ref string PO_ErrMsg)
        {
            // Clearing the rows first keeps a repeated F5 from appending to the previous result.
            spdMain.ActiveSheet.RowCount = 0;
            DataTable dtMeisai = m_ds.Tables[0];
            foreach (DataRow zan in m_dsZan.Tables[0].Rows)
            {
                string sihskCd = Conversions.ToString(zan["SIHSK_CD"]).Trim();
                // Scans all detail rows once per payee. Where keeps the query's ORDER BY, so each
                // voucher's lines stay contiguous, which the break test below relies on.
                DataRow[] rows = dtMeisai.Rows.Cast<DataRow>().Where(r => Conversions.ToString(r["SIHSK_CD"]).Trim() == sihskCd).ToArray();
                decimal startZan = Conversions.ToDecimal(zan["START_ZAN"]), endZan = Conversions.ToDecimal(zan["END_ZAN"]);
                var j = MDL_LS34_Main.m_Joken;
                // A payee is skipped in either of two cases. The first is when it has no lines,
                // its code differs from its supplier master's own payee code (T_SIHSK_CD), and
                // both balances are 0. The second is when any enabled 除外 setting matches. Example:
                // with no lines, start 0, end 500 and only Jogai_Hassei0 on, the payee is skipped.
                if ((rows.Length == 0 && sihskCd != Conversions.ToString(zan["T_SIHSK_CD"]).Trim() && startZan == 0 && endZan == 0)
                    || (j.Jogai_StartZan0 && startZan == 0) || (j.Jogai_Hassei0 && rows.Length == 0) || (j.Jogai_EndZan0 && endZan == 0)
                    || (j.Jogai_All0 && rows.Length == 0 && startZan == 0 && endZan == 0))
                    continue;

                // DataType and KesiYmd start as empty strings, so the first voucher's latest
                // clearing date always compares greater.
                m_sirKei = new KeiStruct();
                m_sirKei.KeiNm = Conversions.ToString(zan["SIRSK_RM"]).Trim();
                m_sirKei.TaxProcFl = (FKDef.genmTaxProcFl)Conversions.ToInteger(zan["TAX_PROC_FL"]);
                m_sirKei.DataType = "";
                m_sirKei.KesiYmd = "";
                // With chkSirsk_Out set, the carried balance stays 0, so every voucher's starting
                // balance counts only this period's vouchers.
                if (!j.chkSirsk_Out) m_sirKei.MihaStartZan = startZan;
                if (AddRowKurikosi(ref PO_ErrMsg) < 0) return -255;

                for (int i = 0; i < rows.Length; i++)
                {
                    DataRow row = rows[i];
                    // A new voucher starts on the first line or when DATA_TYPE or DATA_NO changes.
                    // Example: lines (1,100), (1,100), (3,100) give two vouchers, because the type
                    // changes at the third line even though the number stays the same.
                    if (i == 0 || Conversions.ToString(row["DATA_TYPE"]) != m_denKei.DataType || Conversions.ToDecimal(row["DATA_NO"]) != m_denKei.DataNo)
                    {
                        // 伝票の切れ目：前の伝票の計を出して支払先計に足し、次の伝票を今の残高から始める
                        if (i > 0)
                        {
                            // In Meisai mode the voucher total row is not drawn. The voucher is
                            // still added to the payee totals, because CalcAddSirKei sits outside
                            // that condition.
                            if (j.DenKei != MDL_LS34_001.DenpyoKei.Meisai && AddRowKei(false, ref PO_ErrMsg) < 0) return -255;
                            CalcAddSirKei();
                        }
                        // This runs after CalcAddSirKei, so the new voucher's starting balance
                        // already includes the voucher just closed.
                        InitDenKei(row);
                    }
                    // In Denpyo mode the detail row is not drawn, but its amounts are still
                    // summed.
                    if (j.DenKei != MDL_LS34_001.DenpyoKei.Denpyo && AddRowMeisai(ref row, ref PO_ErrMsg) < 0) return -255;
                    CalcAddDenKei(row);
                }
                // The last voucher has no following break, so it is closed here. A payee with no
                // lines gets no voucher total and adds nothing.
                if (rows.Length > 0)
                {
                    if (j.DenKei != MDL_LS34_001.DenpyoKei.Meisai && AddRowKei(false, ref PO_ErrMsg) < 0) return -255;
                    CalcAddSirKei();
                }
                // Each payee that survives the skip test always gets a payee total row; true
                // selects the payee form.
                if (AddRowKei(true, ref PO_ErrMsg) < 0) return -255;
            }
            return 0;
        }

        /// <summary>伝票計を伝票の最初の行で始める。残高は支払先のここまでの残高から</summary>
        private void InitDenKei(DataRow PI_Row)
        {
            m_denKei = new KeiStruct();
            m_denKei.DataType = Conversions.ToString(PI_Row["DATA_TYPE"]);
            m_denKei.DataNo = Conversions.ToDecimal(PI_Row["DATA_NO"]);
            m_denKei.DenNo = Conversions.ToString(PI_Row["DEN_NO"]);
            m_denKei.TaxProcFl = (FKDef.genmTaxProcFl)Conversions.ToInteger(PI_Row["TAX_PROC_FL"]);
            m_denKei.Genkake_Fl = Conversions.ToInteger(PI_Row["GENKAKE_FL"]);
            m_denKei.KeiNm = m_denKei.DataType == "1" ? "仕入伝票" : "支払伝票";
            m_denKei.KesiYmd = "";
            // Example: a carried balance of 10000 and a first voucher with SirZeikomi 5000 and
            // KaiShaKin −3000 make the second voucher start from 12000.
            m_denKei.MihaStartZan = m_sirKei.MihaStartZan + m_sirKei.SirZeikomi + m_sirKei.KaiShaKin + m_sirKei.MaeFuriShaKin;
        }

        /// <summary>
        /// 伝票計に明細の金額を足す。掛（GENKAKE_FL 1）の行だけを、買掛符号（KAIK_FUGO 1 は足す、-1 は引く）で。
        /// 税込は明細の残高と同じ作り方（内税は金額、通常割は一括税、それ以外は明細の税）。支払は符号のまま（支払額は負で持つ）。
        /// </summary>
        private void CalcAddDenKei(DataRow PI_Row)
        {
            int fugo = Conversions.ToInteger(PI_Row["KAIK_FUGO"]);
            // Only 掛 lines with a sign of exactly 1 or −1 change the amounts. Other lines still
            // update the clearing dates below.
            if (Conversions.ToInteger(PI_Row["GENKAKE_FL"]) == 1 && (fugo == 1 || fugo == -1))
            {
                // The tax chosen here is used only in the non-DenUti branch. It is the bulk tax
                // under 通常割 and the line tax otherwise.
                decimal zei = MDL_LS34_Main.m_Joken.ZeiSyutuHou == FKDef.genmZeiSansyutu.TujyoWari ? Conversions.ToDecimal(PI_Row["SIR_IKKATUZEI"]) : Conversions.ToDecimal(PI_Row["SIR_ZEI"]);
                m_denKei.SirZeiOff += fugo * Conversions.ToDecimal(PI_Row["SIR_ZEIOFF"]);
                // For DenUti vouchers, the tax-included amount is the line's SIR_KIN and the tax
                // is its own SIR_ZEI.
                if (m_denKei.TaxProcFl == FKDef.genmTaxProcFl.DenUti)
                {
                    m_denKei.SirZei += fugo * Conversions.ToDecimal(PI_Row["SIR_ZEI"]);
                    m_denKei.SirZeikomi += fugo * Conversions.ToDecimal(PI_Row["SIR_KIN"]);
                }
                else
                {
                    m_denKei.SirZei += fugo * zei;
                    // Example: SIR_ZEIOFF 1000, chosen tax 100 and sign −1 lower SirZeikomi by
                    // 1100.
                    m_denKei.SirZeikomi += fugo * (Conversions.ToDecimal(PI_Row["SIR_ZEIOFF"]) + zei);
                }
                m_denKei.MiKesiKin += fugo * (Conversions.ToDecimal(PI_Row["KESI_TAISYO"]) - Conversions.ToDecimal(PI_Row["KESI_KIN"]));
                m_denKei.KaiShaKin += fugo * Conversions.ToDecimal(PI_Row["SHA_KIN"]);
            }
            // 消込日：最後の日と、ほかの日があるか
            string maxYmd = Conversions.ToString(PI_Row["MAX_KESI_YMD"]), minYmd = Conversions.ToString(PI_Row["MIN_KESI_YMD"]).Trim();
            // The latest date is found by ordinal comparison. A blank MAX_KESI_YMD ("") never
            // exceeds the current value.
            if (string.CompareOrdinal(maxYmd, m_denKei.KesiYmd) > 0) m_denKei.KesiYmd = maxYmd;
            // The flag is set when a line's earliest clearing date differs from the voucher's
            // latest date so far, meaning the voucher was cleared on more than one date.
            if (minYmd != "" && m_denKei.KesiYmd.Trim() != minYmd) m_denKei.ExistOtherKesiYmd = true;
        }

        /// <summary>支払先計に伝票計を足す（伝票ごとに一度）</summary>
        private void CalcAddSirKei()
        {
            m_sirKei.SirZei += m_denKei.SirZei;
            m_sirKei.SirZeiOff += m_denKei.SirZeiOff;
            m_sirKei.SirZeikomi += m_denKei.SirZeikomi;
            m_sirKei.MiKesiKin += m_denKei.MiKesiKin;
            m_sirKei.KaiShaKin += m_denKei.KaiShaKin;
            m_sirKei.MaeFuriShaKin += m_denKei.MaeFuriShaKin;
            // The payee keeps the latest clearing date of any of its vouchers, and the flag is
            // true if any voucher had more than one date.
            if (string.CompareOrdinal(m_denKei.KesiYmd, m_sirKei.KesiYmd) > 0) m_sirKei.KesiYmd = m_denKei.KesiYmd;
            m_sirKei.ExistOtherKesiYmd |= m_denKei.ExistOtherKesiYmd;
        }

        private void FRM_LS34_001_Load(object sender, EventArgs e)
        {
            string activeMsg = "";
            // Registers this window's handle under the program ID through FK01.
            FK01.FK01_UpdateActivePG(FK01.gstrPgID, this.Handle, ref activeMsg);   // メニューに画面を知らせる
            string strMsg = "";

            // The default tax method comes from the FK01 global and is set before ReadIni is
            // called.
            MDL_LS34_Main.m_Joken.ZeiSyutuHou = FK01.gunyZEI_SANSYUTU;
            // The single | evaluates both sides, so ReadIni runs even when InitSpread fails.
            // Either failure aborts the form.
            if (InitSpread(ref strMsg) < 0 | ReadIni() < 0)
            {
                if (strMsg != "")
                    MessageBox.Show(strMsg, "未払金元帳", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                // Abort also stops FormClosing from writing the settings.
                DialogResult = DialogResult.Abort;
                return;
            }
            // The stored value is clamped to the item range 0 to 1. Example: 5 becomes 1 and −1
            // becomes 0.
            cboZeiSyutuHou.SelectedIndex = Math.Max(Math.Min((int)MDL_LS34_Main.m_Joken.ZeiSyutuHou, cboZeiSyutuHou.Items.Count - 1), 0);
        }

        private void FRM_LS34_001_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Settings are saved only when Load did not abort.
            if (DialogResult != DialogResult.Abort)
                WriteIni();
        }

        /// <summary>スプレッドの列数と名前付きスタイルを設定する。</summary>
        internal int InitSpread(ref string PO_ErrMsg)
        {
            spdMain.ActiveSheet.RowCount = 0;
            spdMain.ActiveSheet.ColumnCount = C_SPD_COLS;
            // Each AddNamedStyle call returns nonzero on failure. The method then stops with −255,
            // and PO_ErrMsg is left as SpdComm filled it.
            if (SpdComm.AddNamedStyle_Text(ref spdMain, C_STYLENAME_TEXT, ref PO_ErrMsg) != 0) return -255;
            if (SpdComm.AddNamedStyle_Text(ref spdMain, C_STYLENAME_TEXT_RIGHT, ref PO_ErrMsg, 255, true, CellHorizontalAlignment.Right) != 0) return -255;
            if (SpdComm.AddNamedStyle_Text(ref spdMain, C_STYLENAME_TEXT_CENTER, ref PO_ErrMsg, 255, true, CellHorizontalAlignment.Center) != 0) return -255;
            // The quantity and unit-price styles take their display decimals from the FK01 globals
            // with a range of ±999999999. The amount style uses 0 decimals and ±99999999999.
            if (SpdComm.AddNamedStyle_Currency(ref spdMain, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -999999999, 999999999, true, ref PO_ErrMsg) != 0) return -255;
            if (SpdComm.AddNamedStyle_Currency(ref spdMain, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999, true, ref PO_ErrMsg) != 0) return -255;
            if (SpdComm.AddNamedStyle_Currency(ref spdMain, C_STYLENAME_CURRENCY, 0, -99999999999, 99999999999, true, ref PO_ErrMsg) != 0) return -255;
            // 見出し（上段・下段）：行の組み立てが値を置く列
            string[,] caption = { { "伝票日付", "伝票No" }, { "行No", "伝区" }, { "商品コード", "品名" }, { "規格", "" }, { "", "数量" }, { "品種", "単位" },
                                  { "税区分", "単価" }, { "消費税", "金額" }, { "消込日", "未消込額" }, { "", "支払額" }, { "", "未払残高" }, { "", "備考" }, { "", "消込" }, { "", "" } };
            spdMain.ActiveSheet.ColumnHeader.RowCount = 2;
            // Blank header AutoText drops the automatic column letters, so only the captions
            // appear.
            spdMain.ActiveSheet.ColumnHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank;
            for (int c = 0; c < C_SPD_COLS; c++)
            {
                spdMain.ActiveSheet.ColumnHeader.Cells[0, c].Text = caption[c, 0];
                spdMain.ActiveSheet.ColumnHeader.Cells[1, c].Text = caption[c, 1];
            }
            spdMain.ActiveSheet.Columns[0].Width = 80;
            spdMain.ActiveSheet.Columns[2].Width = 170;
            spdMain.ActiveSheet.Columns[11].Width = 120;
            // Column 13 is hidden.
            spdMain.ActiveSheet.Columns[13].Visible = false;    // データ区分・データNo（表示しない）
            return 0;
        }

        /// <summary>指定範囲に罫線を引く。</summary>
        /// <returns>0=正常終了、-255=例外エラー</returns>
        private int SpdWriteKeisen(bool PI_Kei, int PI_TopRow, int PI_LeftCol, int PI_RowCount, int PI_ColCount, bool PI_LineTop, bool PI_LineLeft, bool PI_LineRight, bool PI_LineBottom)
        {
            string strMsg = "";
            // The result starts at −255, so any exception returns −255. It becomes 0 only after
            // the border is applied.
            int functionReturnValue = -255;

            try
            {
                SheetView objSheet = spdMain.ActiveSheet;
                var objCell = new CellRange(PI_TopRow, PI_LeftCol, PI_RowCount, PI_ColCount);
                // When a side's flag is false, that side is passed as null.
                FarPoint.Win.ComplexBorderSide top = PI_LineTop ? new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine) : null;
                FarPoint.Win.ComplexBorderSide left = PI_LineLeft ? new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine) : null;
                FarPoint.Win.ComplexBorderSide right = PI_LineRight ? new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine) : null;
                FarPoint.Win.ComplexBorderSide bottom = PI_LineBottom ? new FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine) : null;

                // 外枠罫線
                objSheet.SetOutlineBorder(objCell, new FarPoint.Win.ComplexBorder(left, top, right, bottom));

                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var st = new StackTrace(new StackFrame(0));
                strMsg = ex.Message + "\r\n\r\n" + st.GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + st.GetFrame(0).GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // The warning is shown in finally, only when the catch block filled strMsg.
                if (strMsg != "")
                    MessageBox.Show(strMsg, "未払金元帳", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }

            return functionReturnValue;
        }
    }
}
