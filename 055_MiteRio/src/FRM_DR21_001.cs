// Part 055 (DR21 発注更新履歴照会): the code part of FRM_DR21_001, whose first commit held only the designer
// (FRM_DR21_001.Designer.cs). Written after its purchase-side twin DR31 (046 FRM_DR31_001): the designer fields,
// the modes (order-number input, history view, quick view from another program), the reads of the order history
// (DR21_HTU_HD_LOG / DR22_HTU_BD_LOG) and of the current order (D21_HTU_HD / D22_HTU_BD), the display of one
// history entry and the moves between entries, the memo dialog (FRM_DR21_002), F6 (back to input) and F12 (end).
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using FarPoint.Win.Spread;

namespace MiteRio
{
    public partial class FRM_DR21_001
    {
        #region "デザイナ フィールド"
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Started and stopped by FRM_DR21_001_EnabledChanged, so it runs only while the form is
        /// disabled around the history reads.
        /// </summary>
        internal MiteRio.Ani_ProgressRev Ani_ProgressRev1;
        internal GrapeCity.Win.Editors.DropDownButton DropDownButton1;
        internal GrapeCity.Win.Editors.GcShortcut GcShortcut1;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.Button btnMemo;
        internal System.Windows.Forms.Button btnMoveFirst;
        internal System.Windows.Forms.Button btnMoveLast;
        internal System.Windows.Forms.Button btnMoveNext;
        internal System.Windows.Forms.Button btnMovePrevious;
        internal System.Windows.Forms.GroupBox grpBd;
        internal System.Windows.Forms.GroupBox grpHd;
        internal System.Windows.Forms.GroupBox grpKey;
        internal System.Windows.Forms.Label lblAdr1;
        internal System.Windows.Forms.Label lblAdr2;
        internal System.Windows.Forms.Label lblAdr_Title;
        internal System.Windows.Forms.Label lblChokusoCd;
        internal System.Windows.Forms.Label lblChokusoNm1;
        internal System.Windows.Forms.Label lblChokusoNm2;
        internal System.Windows.Forms.Label lblChokuso_Title;
        internal System.Windows.Forms.Label lblDenYmd;
        internal System.Windows.Forms.Label lblDenYmd_Title;
        /// <summary>
        /// Clicking it opens the path in its text through lblFilePath_LinkClicked; RefreshRireki
        /// fills it from FILE_PATH.
        /// </summary>
        internal System.Windows.Forms.LinkLabel lblFilePath;
        internal System.Windows.Forms.Label lblFilePath_Title;
        internal System.Windows.Forms.Label lblGenkakeFl_Title;
        internal System.Windows.Forms.Label lblGokeiKin;
        internal System.Windows.Forms.Label lblGokeiKin_Title;
        internal System.Windows.Forms.Label lblGotantou;
        internal System.Windows.Forms.Label lblGotantou_Sama;
        internal System.Windows.Forms.Label lblGotantou_Title;
        internal System.Windows.Forms.Label lblHtuNo_Title;
        internal System.Windows.Forms.Label lblHtuState_Title;
        internal System.Windows.Forms.Label lblImportFl;
        internal System.Windows.Forms.Label lblInpKinSum;
        internal System.Windows.Forms.Label lblInpKinSum_Title;
        internal System.Windows.Forms.Label lblInpManRm;
        internal System.Windows.Forms.Label lblJigyouRm;
        internal System.Windows.Forms.Label lblJigyou_Title;
        internal System.Windows.Forms.Label lblJyuNo;
        internal System.Windows.Forms.Label lblJyuNo_Title;
        internal System.Windows.Forms.Label lblKenmei;
        internal System.Windows.Forms.Label lblKenmei_Title;
        internal System.Windows.Forms.Label lblLogFl;
        internal System.Windows.Forms.Label lblMemo;
        internal System.Windows.Forms.Label lblMntPcNm;
        internal System.Windows.Forms.Label lblMntPgId;
        internal System.Windows.Forms.Label lblMntYmd;
        /// <summary>
        /// Made visible only by SubModeQuickDsp, when the entry it shows is a deletion-before
        /// entry; HensuuClear_On_DataInput hides it again.
        /// </summary>
        internal System.Windows.Forms.Label lblNotice;
        internal System.Windows.Forms.Label lblNoukiYmd;
        internal System.Windows.Forms.Label lblNoukiYmd_Title;
        internal System.Windows.Forms.Label lblPostNo;
        /// <summary>
        /// Number of entries left in m_Rireki after ErrCheck_1 has dropped a current row that
        /// repeats the last history entry.
        /// </summary>
        internal System.Windows.Forms.Label lblRirekiCnt;
        /// <summary>
        /// One-based position of the shown entry, so m_nRirekiPos 0 shows as 1.
        /// </summary>
        internal System.Windows.Forms.Label lblRirekiPos;
        internal System.Windows.Forms.Label lblSetumei;
        internal System.Windows.Forms.Label lblSirskCd;
        internal System.Windows.Forms.Label lblSirskNm1;
        internal System.Windows.Forms.Label lblSirskNm2;
        internal System.Windows.Forms.Label lblSirsk_Title;
        internal System.Windows.Forms.Label lblTanCd;
        internal System.Windows.Forms.Label lblTanRm;
        internal System.Windows.Forms.Label lblTanto_Title;
        internal System.Windows.Forms.Label lblTekiCd;
        internal System.Windows.Forms.Label lblTekiNm1;
        internal System.Windows.Forms.Label lblTekiNm2;
        internal System.Windows.Forms.Label lblTekiyou_Title;
        internal System.Windows.Forms.Label lblTelNo;
        internal System.Windows.Forms.Label lblTelNo_Title;
        internal System.Windows.Forms.Label lblTikuCd;
        internal System.Windows.Forms.Label lblTikuNm;
        internal System.Windows.Forms.Label lblTiku_Title;
        internal System.Windows.Forms.Label lblZeiKbn;
        internal System.Windows.Forms.Label lblZeiKbn_Title;
        internal System.Windows.Forms.Label lblZeiSum;
        internal System.Windows.Forms.Label lblZeiSum_Title;
        internal System.Windows.Forms.Panel pnlBd_Spd;
        internal System.Windows.Forms.Panel pnlBd_Total;
        internal System.Windows.Forms.Panel pnlGenkakeFl;
        internal System.Windows.Forms.Panel pnlHd;
        internal System.Windows.Forms.Panel pnlHdLine_1;
        internal System.Windows.Forms.Panel pnlHdLine_2;
        internal System.Windows.Forms.Panel pnlHdLine_3;
        internal System.Windows.Forms.Panel pnlHdLine_4;
        internal System.Windows.Forms.Panel pnlHdLine_5;
        internal System.Windows.Forms.Panel pnlHdLine_6;
        internal System.Windows.Forms.Panel pnlHdLine_7;
        internal System.Windows.Forms.Panel pnlHtuState;
        internal System.Windows.Forms.Panel pnlKakouFl;
        internal System.Windows.Forms.Panel pnlKey;
        internal System.Windows.Forms.Panel pnlRireki;
        internal System.Windows.Forms.Panel pnlSetumei;
        internal MiteRio.Ctl_ColorRadio radGenkakeFl_Cash;
        internal MiteRio.Ctl_ColorRadio radGenkakeFl_Kake;
        internal MiteRio.Ctl_ColorRadio radHtuState_Htu;
        internal MiteRio.Ctl_ColorRadio radHtuState_Mit;
        internal MiteRio.Ctl_ColorRadio radHtuState_Sit;
        internal MiteRio.Ctl_ColorRadio radKakouFl_Kakou;
        internal MiteRio.Ctl_ColorRadio radKakouFl_Sir;
        internal FarPoint.Win.Spread.FpSpread spd1;
        /// <summary>
        /// Holds three sheet rows per order line (m_SpdInfo.DanSuu), filled by SetSpdFromList.
        /// </summary>
        internal FarPoint.Win.Spread.SheetView spd1_Main;
        internal MiteRio.Ctl_GcColorText txtHtuNo;

        /// <summary>
        /// Disposes the component container only when disposing and it exists, then lets the base
        /// form dispose the rest.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        #region "定数・列挙・構造体"
        /// <summary>
        /// Title for messages after start-up; the constructor and Load use the full screen name
        /// instead.
        /// </summary>
        private const string C_MSGBOX_TITLE = "発注参照";

        /// <summary>
        /// SpdMakeNamedStyle registers these names on spd1 and SetFld stores them per field, so a
        /// name used in SetSpdInfo must also be registered there.
        /// </summary>
        private const string C_STYLENAME_CHK = "styChk";
        private const string C_STYLENAME_TEXT = "styText";
        private const string C_STYLENAME_TEXT_MID = "styTextMid";
        private const string C_STYLENAME_TEXT_RIGHT = "styTextRight";
        private const string C_STYLENAME_KIN = "styKin";
        private const string C_STYLENAME_INTEGER = "styNum";
        private const string C_STYLENAME_INTEGER_HIDE_ZERO = "styNum_HideZero";
        private const string C_STYLENAME_SUR = "stySur";
        private const string C_STYLENAME_JUR = "styJur";
        private const string C_STYLENAME_NAGASA = "styNagasa";
        private const string C_STYLENAME_TANKA = "styTanka";
        private const string C_STYLENAME_TANIJUR = "styTaniJur";
        private const string C_STYLENAME_SUNPOU = "stySunpou";
        private const string C_STYLENAME_KOUSA = "styKousa";

        /// <summary>フォーム動作モード</summary>
        private enum MyMode
        {
            InitErr = 0,    //初期化エラー
            KeyInp = 1,     //発注No入力
            RirekiDsp = 2,  //履歴表示
            QuickDsp = 3,   //クイック表示（他PGからデータNo指定で起動）
        }

        /// <summary>明細の項目（0～32 表示、33 非表示）。位置はデザイナの列見出し（3段）に合わせる。</summary>
        internal enum fldId
        {
            /// <summary>
            /// Each value is also the field's index into m_SpdInfo.Fld. fldMeiSeq must stay
            /// directly before _MAX_CNT, since SetSpdInfo takes (int)fldMeiSeq as the count of
            /// shown fields (33) and _MAX_CNT as the count of all fields (34).
            /// </summary>
            fldDenku = 0,       //伝区
            fldNyuuka,          //入荷
            fldHinCd,           //商品コード
            fldKikaku,          //規格
            fldHinNm,           //品名
            fldSunpou1, fldKousa1P, fldKousa1N,
            fldSunpou2, fldKousa2P, fldKousa2N,
            fldSunpou3, fldKousa3P, fldKousa3N,
            fldSunpou4, fldKousa4P, fldKousa4N,    //長さ
            fldTaniJur,         //単位重量
            fldSur,             //員数
            fldJur,             //重量
            fldSouko,           //倉庫
            fldNoukiYmd,        //明細納期
            fldGTankaKbn,       //原（外材単価区分）
            fldTani,            //単位
            fldChokuso,         //直送
            fldTanka,           //発注単価
            fldKin,             //発注金額
            fldBikou,           //備考
            fldJyuNo,           //受注No
            fldJLineNo,         //受注行No
            fldCheckMk,         //マーク
            fldHinSyu,          //種別（品種略称）
            fldKazei,           //税区分
            fldMeiSeq,          //（非表示）明細SEQ
            _MAX_CNT,
        }

        /// <summary>発注明細（履歴または現在）</summary>
        internal struct typBd
        {
            /// <summary>
            /// Read from the HMEI_SEQ column and written only to the hidden column.
            /// </summary>
            public int MEI_SEQ;
            public int LINE_NO;
            public string DENKU_CD;
            public string DENKU_RM;
            public int NYUUKA_FL;
            public string HIN_CD;
            public string KIKAKU;
            public string HIN_NM1;
            public decimal SUNPOU_1, SUNPOU_2, SUNPOU_3, SUNPOU_4;
            public decimal KOUSA_1_P, KOUSA_1_N, KOUSA_2_P, KOUSA_2_N, KOUSA_3_P, KOUSA_3_N, KOUSA_4_P, KOUSA_4_N;
            public decimal TANI_JUR;
            public decimal SUR;
            public decimal JUR;
            public string SOUKO_CD;
            public string SOUKO_RM;
            public string NOUKI_YMD;
            public string G_TANKA_KBN;
            public string SUR_TANI_NM;
            public int CHOKUSO_FL;
            public decimal TANKA;
            public decimal KIN;
            /// <summary>
            /// Never displayed; ReadBd adds it into the header's GokeiZei.
            /// </summary>
            public decimal ZEI;
            public string BIKOU;
            public string JYU_NO;
            /// <summary>
            /// Line number of the linked order-receipt line, from the LEFT JOIN on D07_JYU_BD; 0
            /// when no such line exists, and it is shown in the style named for hiding zeros.
            /// </summary>
            public int JLINE_NO;
            public int CHECK_MK;
            public string HIN_SYU_RM;
            public string KAZEI_CD;
        }

        /// <summary>発注ヘッダ（履歴または現在）と、その明細</summary>
        internal struct typHd
        {
            public string KAISYA_CD;
            public int HDATA_NO;
            public string HTU_NO;
            public string JYU_NO;
            public string DEN_YMD;
            public string NOUKI_YMD;
            public string TIKU_CD;
            public string TIKU_NM;
            public string SIRSK_CD;
            public string SIRSK_NM1;
            public string SIRSK_NM2;
            public string GOTANTOU;
            public FKDef.genmGenKakeFl GENKAKE_FL;
            public int KAKOU_FL;
            public int HTU_STATE;
            public FKDef.genmTaxProcFl TAX_PROC_FL;
            public string TAN_CD;
            public string TAN_RM;
            public string JIGYOU_RM;
            public string KENMEI;
            public string CHOKUSO_CD;
            public string CHOKUSO_NM1;
            public string CHOKUSO_NM2;
            public string POST_NO;
            public string ADR1;
            public string ADR2;
            public string TELNO;
            public string TEKI_CD;
            public string TEKI_NM1;
            public string TEKI_NM2;
            /// <summary>
            /// Kept untrimmed, unlike the other text fields, so its line breaks reach the memo
            /// dialog; only lblMemo flattens them.
            /// </summary>
            public string MEMO;
            public string FILE_PATH;
            public int IMPORT_FL;
            public decimal TOTAL_KIN;
            /// <summary>1=新規 3=修正後 4=削除前（履歴）、0=現在（D21_HTU_HD）</summary>
            public FKDef.genmLogKbn LOG_FL;
            /// <summary>
            /// Formatted text of the maintenance timestamp, shown on screen and compared by
            /// SameData.
            /// </summary>
            public string MNT_YMD;
            /// <summary>更新日時（DBの値のまま）。明細履歴はヘッダ履歴と同じ日時で書かれる。</summary>
            public object MNT_YMD_Raw;
            public string MNT_PG_ID;
            public string MNT_PC_NM;
            public string INPMAN;
            public string INPMAN_RM;
            /// <summary>
            /// Not displayed, but SameData compares it, so a current row whose CNTER differs from
            /// the last history entry is kept as its own entry.
            /// </summary>
            public int CNTER;
            /// <summary>
            /// Sums of the lines' KIN and ZEI built up by ReadBd as it reads, not read from the
            /// header; TOTAL_KIN is the header's own stored total and is shown beside them.
            /// </summary>
            public decimal GokeiKin;
            public decimal GokeiZei;
            /// <summary>
            /// Created empty by SetToStructHd and filled by ReadBd, in LINE_NO order.
            /// </summary>
            public List<typBd> Bd;
        }
        #endregion

        #region "メンバー変数"
        /// <summary>
        /// Filled once by SetSpdInfo in the constructor; DispSetting_By_DenpyoKinou, SpdInitialize
        /// and every cell write read their column, row offset and style from it.
        /// </summary>
        private SpdComm2.gtypSpdInfo m_SpdInfo;
        /// <summary>
        /// Set only by SubChangeMode; SubModeInit reads it so that F6 acts only in history view.
        /// </summary>
        private MyMode m_Mode;
        /// <summary>
        /// Entries of one order, oldest first as sorted by MNT_YMD, with the current row (LOG_FL 0)
        /// appended last when it differs from the last history entry.
        /// </summary>
        internal List<typHd> m_Rireki = new List<typHd>();
        /// <summary>
        /// Index into m_Rireki of the entry on screen; every path that fills m_Rireki sets it to
        /// the last index, the newest entry.
        /// </summary>
        internal int m_nRirekiPos = 0;
        /// <summary>
        /// Header data number (HDATA_NO) that all reads use as their key; it comes from the lookup,
        /// from the order-number search or from the start argument, and txtHtuNo only displays the
        /// number.
        /// </summary>
        internal int m_nDataNo = 0;
        /// <summary>
        /// True when the order on screen was picked in the lookup dialog, so F6 opens the lookup
        /// again after going back to input.
        /// </summary>
        private bool m_bAutoDenpyoBox = false;
        /// <summary>
        /// Window handle of the calling program, from the start arguments; when nonzero,
        /// FormClosing brings that window to the top.
        /// </summary>
        private int m_Yobidasimoto_Handle = 0;
        /// <summary>
        /// Made in Load from the move buttons' font; RefreshRireki sets bold on the move buttons
        /// that can still move.
        /// </summary>
        private Font m_fntBold;
        private Font m_fntUnBold;
        #endregion

        #region "コンストラクタ・フォームイベント"
        public FRM_DR21_001()
        {
            InitializeComponent();

            string strErrorMessage = "";
            try
            {
                // Window caption comes from the title label, so both show the same name.
                this.Text = lblFrmTitle.Text;
                lblSetumei.Text = "";

                this.Load += FRM_DR21_001_Load;
                this.EnabledChanged += FRM_DR21_001_EnabledChanged;
                this.KeyDown += FRM_DR21_001_KeyDown;
                this.FormClosing += FRM_DR21_001_FormClosing;
                txtHtuNo.KeyDown += txtHtuNo_KeyDown;
                txtHtuNo.Validating += txtHtuNo_Validating;
                txtHtuNo.KeyPress += txtNrmCtrl_KeyPress;
                txtHtuNo.DropDownOpening += NrmCtrl_DropDownOpening;
                // Every listed control shows its help line in lblSetumei when it gets focus;
                // ShowSetumei looks the text up by the control's Name.
                foreach (Control c in new Control[] { txtHtuNo, btnMemo, btnMoveFirst, btnMovePrevious, btnMoveNext, btnMoveLast,
                                                      btnF5, btnF6, btnF7, btnF8, btnF9, btnF10, btnF11, btnF12 })
                {
                    c.GotFocus += NrmCtl_GotFocus;
                }
                spd1.GotFocus += NrmCtl_GotFocus;
                btnMemo.Click += btnMemo_Click;
                btnMoveFirst.Click += btnMove_Click;
                btnMovePrevious.Click += btnMove_Click;
                btnMoveNext.Click += btnMove_Click;
                btnMoveLast.Click += btnMove_Click;
                lblFilePath.LinkClicked += lblFilePath_LinkClicked;

                // Styles are registered first. SetSpdInfo must also finish here, because Load's
                // DispSetting_By_DenpyoKinou and SpdInitialize read m_SpdInfo. A failure returns
                // early with the message set, so the finally block reports it.
                if (SpdMakeNamedStyle(ref strErrorMessage) != 0) return;
                if (SetSpdInfo(ref strErrorMessage) != 0) return;
            }
            catch (Exception ex)
            {
                // Frame 0 is this constructor, so the message names the class and method where the
                // exception was caught.
                StackFrame sf = new StackTrace().GetFrame(0);
                strErrorMessage = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (strErrorMessage != "")
                {
                    MessageBox.Show(strErrorMessage, "発注更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    // Marks the form as aborted, so code that checks DialogResult before running
                    // the form can skip it.
                    this.DialogResult = DialogResult.Abort;
                }
            }
        }

        private void FRM_DR21_001_Load(object sender, EventArgs e)
        {
            string strErrorMessage = "";
            string strValue = "";
            bool initOk = false;

            try
            {
                // A negative result stops Load; initOk stays false, so the finally block switches
                // to InitErr mode and hides the input group.
                if (FK01.FK01_UpdateActivePG(FK01.gstrPgID, this.Handle, ref strErrorMessage) < 0) return;

                Form frmSv = this;
                // An empty key list is passed; how GcShortcut1 is set up is left to
                // CtlDef.SetShortcuts.
                CtlDef.SetShortcuts(ref frmSv, ref GcShortcut1, new string[0], false);
                // Runs after the constructor's SetSpdInfo, which DispSetting_By_DenpyoKinou needs
                // for the column-header position of the spec field.
                if (DispSetting_By_DenpyoKinou(ref strErrorMessage) != 0) return;
                if (ShrinkHeaderPanel(ref strErrorMessage) != 0) return;
                if (SpdInitialize(ref strErrorMessage) != 0) return;

                //最後に終了した時のサイズを復元
                if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, this.Name, "WindowState", ref strValue) == 0 && Microsoft.VisualBasic.Information.IsNumeric(strValue))
                {
                    // FormWindowState values are stored as numbers: 2 (Maximized) restores
                    // maximized and skips the saved bounds; 1 (Minimized) restores nothing, so the
                    // form opens at its default place; 0 (Normal) restores each saved value that
                    // is numeric.
                    if (int.Parse(strValue) == (int)FormWindowState.Maximized)
                    {
                        this.WindowState = FormWindowState.Maximized;
                    }
                    else if (int.Parse(strValue) != (int)FormWindowState.Minimized)
                    {
                        if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, this.Name, "GamenLeft", ref strValue) == 0 && Microsoft.VisualBasic.Information.IsNumeric(strValue)) this.Left = int.Parse(strValue);
                        if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, this.Name, "GamenTop", ref strValue) == 0 && Microsoft.VisualBasic.Information.IsNumeric(strValue)) this.Top = int.Parse(strValue);
                        if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, this.Name, "GamenWidth", ref strValue) == 0 && Microsoft.VisualBasic.Information.IsNumeric(strValue)) this.Width = int.Parse(strValue);
                        if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, this.Name, "GamenHeight", ref strValue) == 0 && Microsoft.VisualBasic.Information.IsNumeric(strValue)) this.Height = int.Parse(strValue);
                    }
                }

                // Two fonts differing only in bold; RefreshRireki swaps between them rather than
                // making a new font per move.
                m_fntBold = new Font(btnMoveFirst.Font, btnMoveFirst.Font.Style | FontStyle.Bold);
                m_fntUnBold = new Font(btnMoveFirst.Font, btnMoveFirst.Font.Style & ~FontStyle.Bold);

                // Reset before choosing the mode, so a quick view and an input session both start
                // from no selected order.
                m_nDataNo = 0;

                // 起動引数(呼出元ハンドル, データNo)付きで呼ばれた時はクイック表示、それ以外は発注No入力
                string[] addParam = FK01.gstrAddParam ?? new string[0];
                // Quick view needs at least three arguments with a numeric third one, for example
                // {…, "123456", "789"} gives caller handle 123456 and data number 789. The handle
                // is optional: a non-numeric second argument leaves it 0, and the data is still
                // shown.
                if (addParam.Length >= 3 && Microsoft.VisualBasic.Information.IsNumeric(addParam[2]))
                {
                    if (Microsoft.VisualBasic.Information.IsNumeric(addParam[1])) m_Yobidasimoto_Handle = int.Parse(addParam[1]);
                    SubModeQuickDsp(int.Parse(addParam[2]));
                }
                else
                {
                    SubModeKeyInp();
                }

                // Reached only when every step above succeeded; a failed step or an exception
                // leaves it false.
                initOk = true;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                strErrorMessage = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                // Any early return or exception hides the input, header and line groups, leaving
                // only the function keys usable.
                if (!initOk)
                {
                    SubChangeMode(MyMode.InitErr);
                }
                if (strErrorMessage != "")
                {
                    // The form is shown before the message box, so the message does not appear
                    // while the form is still hidden during Load.
                    base.Show();
                    MessageBox.Show(strErrorMessage, "発注更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// SubModeRirekiDsp and SubModeQuickDsp disable the form around their reads; this turns
        /// that into a wait cursor and the progress animation, and back again when they re-enable
        /// it.
        /// </summary>
        private void FRM_DR21_001_EnabledChanged(object sender, EventArgs e)
        {
            if (this.Enabled)
            {
                this.Cursor = Cursors.Default;
                this.Ani_ProgressRev1.EndDsp();
            }
            else
            {
                this.Cursor = Cursors.WaitCursor;
                this.Ani_ProgressRev1.StartDsp();
            }
        }

        private void FRM_DR21_001_KeyDown(object sender, KeyEventArgs e)
        {
            Button btn = null;
            switch (e.KeyCode)
            {
                case Keys.Up: btn = btnMoveFirst; break;
                case Keys.Left: btn = btnMovePrevious; break;
                case Keys.Right: btn = btnMoveNext; break;
                case Keys.Down: btn = btnMoveLast; break;
            }
            // Ctrl+Up/Left/Right/Down act as First/Previous/Next/Last only while the history panel
            // is visible, that is in RirekiDsp mode and not in quick view. Focusing the button
            // first also shows its help line.
            if (btn != null && e.Control && btn.Enabled && pnlRireki.Visible)
            {
                e.Handled = true;
                btn.Focus();
                SubMoveBtnSyori(btn);
            }
        }

        private void FRM_DR21_001_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                // Each step is inside the try with an empty catch and Cancel is never set, so an
                // error in any step does not keep the form from closing.
                FK03Htu.EndSansyo();

                FK01.FK01_WriteOpeLog("終了", "");

                // Bounds are saved even when maximized; on the next start Load restores the
                // maximized state and skips the saved bounds.
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "WindowState", ((int)this.WindowState).ToString());
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "GamenLeft", this.Left.ToString());
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "GamenTop", this.Top.ToString());
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "GamenWidth", this.Width.ToString());
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "GamenHeight", this.Height.ToString());

                // Set only in quick view, when the start arguments gave a numeric caller handle.
                if (m_Yobidasimoto_Handle != 0)
                {
                    string msg = "";
                    FK01.FK01_FncToTopGamenEx(new IntPtr(m_Yobidasimoto_Handle), ref msg);
                }
            }
            catch (Exception)
            {
            }
        }

        private void NrmCtrl_DropDownOpening(object sender, GrapeCity.Win.Editors.DropDownOpeningEventArgs e)
        {
            // ドロップダウンボタンは F4 と同じ発注参照を開く
            e.Cancel = true;
            // txtHtuNo_KeyDown works on txtHtuNo directly, so only the key code of the made-up
            // event matters.
            txtHtuNo_KeyDown(sender, new KeyEventArgs(Keys.F4));
        }

        /// <summary>
        /// The control's Name is the key, so renaming a control drops its help line without error.
        /// </summary>
        private void NrmCtl_GotFocus(object sender, EventArgs e)
        {
            ShowSetumei(((Control)sender).Name);
        }

        private void txtNrmCtrl_KeyPress(object sender, KeyPressEventArgs e)
        {
            // 全角スペースはスペースキーと同じく発注参照を開く
            if (e.KeyChar == '　')
            {
                // Handled keeps the full-width space out of the box; the lookup opens just as for
                // an ordinary Space.
                e.Handled = true;
                txtHtuNo_KeyDown(sender, new KeyEventArgs(Keys.Space));
            }
        }

        /// <summary>発注No：Space/F4 で発注参照、Enter で入力された発注Noの履歴を表示する。</summary>
        private void txtHtuNo_KeyDown(object sender, KeyEventArgs e)
        {
            // Only filled by the lookup; the chosen row reaches the key fields through
            // ShowHtuSansyo, and the list is not used after that.
            List<FK03Htu.gtypFK03Htu> lst = new List<FK03Htu.gtypFK03Htu>();
            switch (e.KeyCode)
            {
                case Keys.Space:
                case Keys.F4:
                    // A read-only box gets no lookup, and the key is left unhandled.
                    if (txtHtuNo.ReadOnly) return;
                    e.Handled = true;
                    if (ShowHtuSansyo(ref lst) == 0)
                    {
                        // Remembered so that F6 in history view reopens this lookup; a cancelled
                        // lookup clears the flag and shows nothing.
                        m_bAutoDenpyoBox = true;
                        SubModeRirekiDsp();
                    }
                    else
                    {
                        m_bAutoDenpyoBox = false;
                    }
                    break;
                case Keys.Return:
                    e.Handled = true;
                    // Enter runs the same search as leaving the box. The handler ignores its event
                    // argument, so null is passed.
                    txtHtuNo_Validating(sender, null);
                    // Trace: typing a number that does not exist and pressing Enter makes the
                    // search return no rows; ClearKey empties the box, so this test is true and
                    // the lookup opens instead of an error. With an empty box the lookup opens
                    // directly.
                    if (txtHtuNo.Text.Trim() == "")
                    {
                        m_bAutoDenpyoBox = ShowHtuSansyo(ref lst) == 0;
                    }
                    // Reached with a number either typed and found, or picked in the lookup; after
                    // a cancelled lookup the box is still empty and nothing is shown.
                    if (txtHtuNo.Text.Trim() != "")
                    {
                        SubModeRirekiDsp();
                    }
                    break;
            }
        }

        /// <summary>発注参照（履歴を含む）を開き、選ばれた発注をキー欄に入れる。0=選択あり</summary>
        private int ShowHtuSansyo(ref List<FK03Htu.gtypFK03Htu> PO_Lst)
        {
            // Opens the order lookup with receipt state and order state set to Any and history
            // rows included, so orders that exist only in the history tables can be picked.
            Form frmSv = this;
            int ret = FK03Htu.ShowSansyo(ref frmSv, ref PO_Lst, FK03Htu.genmFK03InitialCond_NyuukaFl.Any, (int)FK03Htu.genmFK03HtuStateBit.Any, false, false, FK03Htu.genmFK03HtuInitialCond_LogData.Include);
            IntPtr tmpHandle = Handle;
            string wp0 = "";
            FK01.FK01_FncToTopGamen(ref tmpHandle, ref wp0);
            // On a pick the first returned row fills the key. Clearing Modified stops a later
            // Validating from searching the number again and replacing the data number just
            // chosen, which matters when several orders share one number.
            if (ret == 0)
            {
                SetKeyFromSansyo(PO_Lst[0]);
                txtHtuNo.Modified = false;
            }
            return ret;
        }

        private void SetKeyFromSansyo(FK03Htu.gtypFK03Htu PI_Htu)
        {
            txtHtuNo.Text = PI_Htu.HTU_NO;
            // The data number, not the text, decides which order's history is read.
            m_nDataNo = PI_Htu.HDATA_NO;
            lblJyuNo.Text = PI_Htu.JYU_NO;
            lblSirskCd.Text = PI_Htu.SIRSK_CD;
            lblSirskNm1.Text = PI_Htu.SIRSK_NM1;
            lblSirskNm2.Text = PI_Htu.SIRSK_NM2;
            SetZeiKbnText(PI_Htu.GENKAKE_FL, PI_Htu.TAX_PROC_FL);
        }

        /// <summary>
        /// Empties the same fields SetKeyFromSansyo fills, including the data number, so ErrCheck_1
        /// cannot read an order left over from before.
        /// </summary>
        private void ClearKey()
        {
            txtHtuNo.Text = "";
            m_nDataNo = 0;
            lblJyuNo.Text = "";
            lblSirskCd.Text = "";
            lblSirskNm1.Text = "";
            lblSirskNm2.Text = "";
            lblZeiKbn.Text = "";
        }

        /// <summary>発注No：入力された発注Noの発注（履歴を含む）を探す。同じ発注Noが複数あれば一覧から選ばせる。</summary>
        internal void txtHtuNo_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            string ErrMsg = "";
            // Only a changed text triggers a search; ShowHtuSansyo and this method itself clear
            // Modified, so Enter followed by leaving the box searches once.
            if (!txtHtuNo.Modified) return;
            if (txtHtuNo.Text != "")
            {
                List<FK03Htu.gtypFK03Htu> lst = new List<FK03Htu.gtypFK03Htu>();
                // Searches by number across current and history orders. Result 15 (nothing found)
                // and other errors both clear the key, but only errors other than 15 show a
                // message.
                int ret = FK03Htu.GetDenpyoLstWithLog(txtHtuNo.Text, ref lst, ref ErrMsg);
                if (ret == 0 && lst.Count > 0)
                {
                    int idx = 0;
                    // The return value of ShowSansyoForHtuNo is not checked; idx comes back
                    // clamped to a valid index, so some entry is always taken, the first one when
                    // no valid pick comes back.
                    if (lst.Count > 1) ShowSansyoForHtuNo(lst, ref idx);
                    SetKeyFromSansyo(lst[idx]);
                }
                else
                {
                    ClearKey();
                    if (ret != 15 && ret != 0)
                    {
                        MessageBox.Show(ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    }
                }
            }
            else
            {
                ClearKey();
            }
            // Cleared even after a failed search, so the same text is not searched again when
            // focus leaves.
            txtHtuNo.Modified = false;
        }

        private void btnMemo_Click(object sender, EventArgs e)
        {
            try
            {
                // RefreshRireki has already put the shown entry's memo in MDL_DR21_Main.g_sMemo;
                // the dialog is disposed when it closes.
                using (FRM_DR21_002 frm = new FRM_DR21_002())
                {
                    frm.ShowDialog(this);
                }
                // Focus moves forward from the memo button after the dialog closes.
                SelectNextControl(btnMemo, true, true, true, true);
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                MessageBox.Show(ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>
        /// The four move buttons share this handler; SubMoveBtnSyori tells them apart by reference.
        /// </summary>
        private void btnMove_Click(object sender, EventArgs e)
        {
            SubMoveBtnSyori((Button)sender);
        }

        // F6キー押下動作
        protected override void SubF6Syori()
        {
            // 初期化
            SubModeInit();
        }

        /// <summary>ファイル欄のリンクで、伝票に付けられたファイルを開く。</summary>
        private void lblFilePath_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            try
            {
                if (lblFilePath.Text.Trim() != "")
                {
                    // The trimmed text goes to Process.Start, so the file opens in whatever the
                    // system links to it; a missing path shows the exception message.
                    Process.Start(lblFilePath.Text.Trim());
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        /// <summary>現掛区分と税処理区分から税区分等の表示文字列を作る。</summary>
        private void SetZeiKbnText(FKDef.genmGenKakeFl PI_GenkakeFl, FKDef.genmTaxProcFl PI_TaxProcFl)
        {
            // Trace: Kake with DenSoto gives "掛仕入－伝票毎－外税"; an unknown GENKAKE_FL gives six spaces
            // before the dash, and any tax value not listed gives "不課税".
            string s;
            switch (PI_GenkakeFl)
            {
                case FKDef.genmGenKakeFl.Kake: s = "掛仕入"; break;
                case FKDef.genmGenKakeFl.Cash: s = "現金仕"; break;
                default: s = "      "; break;
            }
            s += "－";
            switch (PI_TaxProcFl)
            {
                case FKDef.genmTaxProcFl.SeiqSoto: s += "支払時－外税"; break;
                case FKDef.genmTaxProcFl.DenSoto: s += "伝票毎－外税"; break;
                case FKDef.genmTaxProcFl.DenUti: s += "伝票毎－内税"; break;
                case FKDef.genmTaxProcFl.DenMeisaiSoto: s += "明細毎－外税"; break;
                default: s += "不課税"; break;
            }
            lblZeiKbn.Text = s;
        }

        /// <summary>同じ発注Noの発注データが複数あるとき、一覧から一つを選ばせる。</summary>
        private int ShowSansyoForHtuNo(List<FK03Htu.gtypFK03Htu> PI_DataLst, ref int PO_SelIdx)
        {
            // Stays -255 unless FK05.ShowSansyo returns 0; txtHtuNo_Validating does not use the
            // result.
            int rtn = -255;
            FK05.gtypFK05ColStyles t = new FK05.gtypFK05ColStyles();
            List<FK05.gtypFK05Data> lstData = new List<FK05.gtypFK05Data>();
            PO_SelIdx = 0;
            t.Initialize();
            t.FrozenColCnt = 3;
            // Width 0 keeps the data number in the list while taking no space; it is what tells
            // entries with the same order number apart.
            t.Col_0 = new FK05.gtypFK05ColStyle { Title = "データNo", HAlign = CellHorizontalAlignment.Right, Width = 0, Visible = true };
            t.Col_1 = new FK05.gtypFK05ColStyle { Title = "発注No", HAlign = CellHorizontalAlignment.Right, Width = 70, Visible = true };
            t.Col_2 = new FK05.gtypFK05ColStyle { Title = "発注日", HAlign = CellHorizontalAlignment.Center, Width = 80, Visible = true };
            t.Col_3 = new FK05.gtypFK05ColStyle { Title = "受注No", HAlign = CellHorizontalAlignment.Right, Width = 70, Visible = true };
            t.Col_4 = new FK05.gtypFK05ColStyle { Title = "仕入先名１", HAlign = CellHorizontalAlignment.Left, Width = 140, Visible = true };
            t.Col_5 = new FK05.gtypFK05ColStyle { Title = "仕入先名２", HAlign = CellHorizontalAlignment.Left, Width = 120, Visible = true };
            t.Col_6 = new FK05.gtypFK05ColStyle { Title = "担当者略名", HAlign = CellHorizontalAlignment.Left, Width = 80, Visible = true };
            foreach (FK03Htu.gtypFK03Htu r in PI_DataLst)
            {
                FK05.gtypFK05Data d = new FK05.gtypFK05Data();
                d.Initialize();
                d.Fld_0 = r.HDATA_NO.ToString();
                d.Fld_1 = r.HTU_NO ?? "";
                // Only an 8-character date gets slashes; other lengths, including empty, are shown
                // as they are.
                d.Fld_2 = (r.DEN_YMD ?? "").Length == 8 ? Com06.ToYMDFormat(r.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) : (r.DEN_YMD ?? "");
                d.Fld_3 = r.JYU_NO ?? "";
                d.Fld_4 = r.SIRSK_NM1 ?? "";
                d.Fld_5 = r.SIRSK_NM2 ?? "";
                d.Fld_6 = r.TAN_RM ?? "";
                lstData.Add(d);
            }
            // The index picked in the list equals the index in PI_DataLst, because lstData is
            // built in the same order.
            if (FK05.ShowSansyo(this, "発注No", t, lstData, ref PO_SelIdx, false) == 0)
            {
                rtn = 0;
            }
            // An index outside the list falls back to 0, so the caller can index the list without
            // a check.
            if (PO_SelIdx < 0 || PO_SelIdx >= PI_DataLst.Count) PO_SelIdx = 0;
            return rtn;
        }
        #endregion

        #region "画面設定・スプレッド"
        /// <summary>規格欄の見出しを運用設定の名称にする。</summary>
        private int DispSetting_By_DenpyoKinou(ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                // Needs SetSpdInfo to have run: the spec field's Dan and Retu give the cell of the
                // three-row column header whose caption is replaced.
                ref SpdComm2.gtypSpdFldInfo fld = ref m_SpdInfo.Fld[(int)fldId.fldKikaku];
                spd1_Main.ColumnHeader.Cells[fld.Dan, fld.Retu].Value = FK01.gstrKIKAKU_TITLE;
                ret = 0;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            return ret;
        }

        /// <summary>表示する子のないヘッダ行パネルを畳み、ヘッダ枠の高さを合わせる。</summary>
        private int ShrinkHeaderPanel(ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                int bottom = 0;
                // Only direct children of pnlHd whose type is exactly Panel count as header lines;
                // a line with no visible child is disabled and given height 0.
                foreach (Control ctl in pnlHd.Controls)
                {
                    // The check is by exact type name, so classes derived from Panel are not
                    // collapsed.
                    if (ctl.GetType().Name != "Panel") continue;
                    bool visible = false;
                    foreach (Control c2 in ctl.Controls)
                    {
                        if (c2.Visible) { visible = true; break; }
                    }
                    if (!visible)
                    {
                        ctl.Enabled = false;
                        ctl.Height = 0;
                    }
                }
                // Second pass: bottom is the lowest edge among the header-line panels after
                // collapsing.
                foreach (Control ctl in pnlHd.Controls)
                {
                    if (ctl.GetType().Name == "Panel" && ctl.Top + ctl.Height > bottom) bottom = ctl.Top + ctl.Height;
                }
                // The group box is fit to the lowest panel edge plus a fixed 37.
                grpHd.Height = bottom + 37;
                ret = 0;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            return ret;
        }

        /// <summary>スタイル登録（SetSpdInfo の列が使うもの）</summary>
        private int SpdMakeNamedStyle(ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                // Each registration stops the method on failure, keeping -255 and the message
                // SpdComm put in PO_ErrMsg.
                if (SpdComm.AddNamedStyle_CheckBox(ref spd1, C_STYLENAME_CHK, ref PO_ErrMsg, true) != 0) return ret;
                if (SpdComm.AddNamedStyle_Text(ref spd1, C_STYLENAME_TEXT, ref PO_ErrMsg, 255, true) != 0) return ret;
                if (SpdComm.AddNamedStyle_Text(ref spd1, C_STYLENAME_TEXT_MID, ref PO_ErrMsg, 255, true, CellHorizontalAlignment.Center) != 0) return ret;
                if (SpdComm.AddNamedStyle_Text(ref spd1, C_STYLENAME_TEXT_RIGHT, ref PO_ErrMsg, 255, true, CellHorizontalAlignment.Right) != 0) return ret;
                // The amount style allows one digit more at the top (9999999999) than at the
                // bottom (-999999999).
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_KIN, 0, -999999999, 9999999999d, true, ref PO_ErrMsg) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_INTEGER, 0, -999999999, 999999999, false, ref PO_ErrMsg) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_INTEGER_HIDE_ZERO, 0, -999999999, 999999999, false, ref PO_ErrMsg, false, true, true, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999, true, ref PO_ErrMsg) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999, 9999999, true, ref PO_ErrMsg) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_NAGASA, FK01.gKetaNAGASA_SYOSU_DISP, -9999999, 9999999, true, ref PO_ErrMsg) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999, true, ref PO_ErrMsg) != 0) return ret;
                // Unit weight and size styles take no negatives (lower bound 0) and have fixed
                // decimals of 6 and 2; tolerance has 3 decimals up to 9.999. The quantity, weight,
                // length and unit-price styles take their decimals from FK01 settings.
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_TANIJUR, 6, 0d, 999999.999999d, true, ref PO_ErrMsg) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_SUNPOU, 2, 0d, 999999.99d, true, ref PO_ErrMsg) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_KOUSA, 3, 0, 9.999d, true, ref PO_ErrMsg) != 0) return ret;
                ret = 0;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            return ret;
        }

        /// <summary>
        /// Retu is the sheet column and Dan the row within a line's three-row block; ColSpan widens
        /// the cell to the right.
        /// </summary>
        private static void SetFld(ref SpdComm2.gtypSpdFldInfo PO_Fld, fldId PI_Id, int PI_Retu, int PI_Dan, string PI_Style, object PI_Value, int PI_ColSpan = 1, bool PI_IsDisp = true)
        {
            PO_Fld.Initialize();
            PO_Fld.Nm = PI_Id.ToString();
            PO_Fld.IsDisp = PI_IsDisp;
            // IsSkip is set on and CanEditAsNewRow off for every field, matching the read-only
            // sheet.
            PO_Fld.IsSkip = true;
            PO_Fld.CanEditAsNewRow = false;
            PO_Fld.Retu = PI_Retu;
            PO_Fld.Dan = PI_Dan;
            PO_Fld.ColSpan = PI_ColSpan;
            PO_Fld.CellStyleNm = PI_Style;
            PO_Fld.ValueAsNewRow = PI_Value;
        }

        /// <summary>スプレッド項目の情報（列・段はデザイナの列見出しの位置、1明細 3段）</summary>
        private int SetSpdInfo(ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                ref var typSI = ref m_SpdInfo;
                // Three sheet rows per order line, as in the column header; SetSpdFromList
                // multiplies the line count by this.
                typSI.DanSuu = 3;
                // 33 shown fields (indexes 0 to 32) out of 34.
                typSI.FldCnt_Dsp = (int)fldId.fldMeiSeq;
                typSI.FldCnt_All = (int)fldId._MAX_CNT;
                typSI.Fld = new SpdComm2.gtypSpdFldInfo[typSI.FldCnt_All];
                typSI.BlankCellStyleNm = C_STYLENAME_TEXT;
                typSI.BlankCellValue = "";

                SpdComm2.gtypSpdFldInfo[] f = typSI.Fld;
                SetFld(ref f[(int)fldId.fldDenku], fldId.fldDenku, 0, 0, C_STYLENAME_TEXT, "");
                SetFld(ref f[(int)fldId.fldNyuuka], fldId.fldNyuuka, 0, 1, C_STYLENAME_TEXT_MID, "");
                SetFld(ref f[(int)fldId.fldHinCd], fldId.fldHinCd, 1, 0, C_STYLENAME_TEXT, "");
                SetFld(ref f[(int)fldId.fldKikaku], fldId.fldKikaku, 1, 1, C_STYLENAME_TEXT, "");
                SetFld(ref f[(int)fldId.fldHinNm], fldId.fldHinNm, 2, 0, C_STYLENAME_TEXT, "", 6);
                SetFld(ref f[(int)fldId.fldSunpou1], fldId.fldSunpou1, 2, 1, C_STYLENAME_SUNPOU, 0m, 2);
                SetFld(ref f[(int)fldId.fldKousa1P], fldId.fldKousa1P, 2, 2, C_STYLENAME_KOUSA, 0m);
                SetFld(ref f[(int)fldId.fldKousa1N], fldId.fldKousa1N, 3, 2, C_STYLENAME_KOUSA, 0m);
                SetFld(ref f[(int)fldId.fldSunpou2], fldId.fldSunpou2, 4, 1, C_STYLENAME_SUNPOU, 0m, 2);
                SetFld(ref f[(int)fldId.fldKousa2P], fldId.fldKousa2P, 4, 2, C_STYLENAME_KOUSA, 0m);
                SetFld(ref f[(int)fldId.fldKousa2N], fldId.fldKousa2N, 5, 2, C_STYLENAME_KOUSA, 0m);
                SetFld(ref f[(int)fldId.fldSunpou3], fldId.fldSunpou3, 6, 1, C_STYLENAME_SUNPOU, 0m, 2);
                SetFld(ref f[(int)fldId.fldKousa3P], fldId.fldKousa3P, 6, 2, C_STYLENAME_KOUSA, 0m);
                SetFld(ref f[(int)fldId.fldKousa3N], fldId.fldKousa3N, 7, 2, C_STYLENAME_KOUSA, 0m);
                SetFld(ref f[(int)fldId.fldSunpou4], fldId.fldSunpou4, 8, 1, C_STYLENAME_NAGASA, 0m, 2);
                SetFld(ref f[(int)fldId.fldKousa4P], fldId.fldKousa4P, 8, 2, C_STYLENAME_KOUSA, 0m);
                SetFld(ref f[(int)fldId.fldKousa4N], fldId.fldKousa4N, 9, 2, C_STYLENAME_KOUSA, 0m);
                SetFld(ref f[(int)fldId.fldTaniJur], fldId.fldTaniJur, 8, 0, C_STYLENAME_TANIJUR, 0m, 2);
                SetFld(ref f[(int)fldId.fldSur], fldId.fldSur, 10, 0, C_STYLENAME_SUR, 0m);
                SetFld(ref f[(int)fldId.fldJur], fldId.fldJur, 10, 1, C_STYLENAME_JUR, 0m);
                SetFld(ref f[(int)fldId.fldSouko], fldId.fldSouko, 11, 0, C_STYLENAME_TEXT, "");
                SetFld(ref f[(int)fldId.fldNoukiYmd], fldId.fldNoukiYmd, 11, 1, C_STYLENAME_TEXT_MID, "");
                SetFld(ref f[(int)fldId.fldGTankaKbn], fldId.fldGTankaKbn, 12, 1, C_STYLENAME_TEXT_MID, "");
                SetFld(ref f[(int)fldId.fldTani], fldId.fldTani, 13, 0, C_STYLENAME_TEXT, "");
                SetFld(ref f[(int)fldId.fldChokuso], fldId.fldChokuso, 13, 1, C_STYLENAME_CHK, false);
                SetFld(ref f[(int)fldId.fldTanka], fldId.fldTanka, 14, 1, C_STYLENAME_TANKA, 0m);
                SetFld(ref f[(int)fldId.fldKin], fldId.fldKin, 15, 1, C_STYLENAME_KIN, 0m);
                SetFld(ref f[(int)fldId.fldBikou], fldId.fldBikou, 16, 0, C_STYLENAME_TEXT, "", 2);
                SetFld(ref f[(int)fldId.fldJyuNo], fldId.fldJyuNo, 16, 1, C_STYLENAME_TEXT_RIGHT, "");
                SetFld(ref f[(int)fldId.fldJLineNo], fldId.fldJLineNo, 17, 1, C_STYLENAME_INTEGER_HIDE_ZERO, 0);
                SetFld(ref f[(int)fldId.fldCheckMk], fldId.fldCheckMk, 18, 0, C_STYLENAME_CHK, false);
                SetFld(ref f[(int)fldId.fldHinSyu], fldId.fldHinSyu, 18, 1, C_STYLENAME_TEXT, "");
                SetFld(ref f[(int)fldId.fldKazei], fldId.fldKazei, 19, 1, C_STYLENAME_TEXT, "");

                // Worked out from the fields above: fldKazei ends at 19+1 = 20, fldBikou at 16+2 =
                // 18, fldSunpou4 and fldTaniJur at 8+2 = 10, so ColCnt_Dsp is 20 and the hidden
                // MEI_SEQ field goes in column 20.
                typSI.ColCnt_Dsp = 0;
                for (int i = 0; i < typSI.FldCnt_Dsp; i++)
                {
                    if (f[i].Retu + f[i].ColSpan > typSI.ColCnt_Dsp) typSI.ColCnt_Dsp = f[i].Retu + f[i].ColSpan;
                }
                // 非表示項目は表示欄の右の列
                SetFld(ref f[(int)fldId.fldMeiSeq], fldId.fldMeiSeq, typSI.ColCnt_Dsp, 0, C_STYLENAME_INTEGER, 0, 1, false);
                // One column for the hidden field: 21 columns in all.
                typSI.ColCnt_All = typSI.ColCnt_Dsp + 1;
                ret = 0;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            return ret;
        }

        /// <summary>スプレッド初期化（読み取り専用、列数と表示列は m_SpdInfo から）。</summary>
        private int SpdInitialize(ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                // How the sheet looks and takes keys; the read-only, single-cell setup follows.
                spd1.TabStripPolicy = TabStripPolicy.Always;
                spd1.Dock = DockStyle.Fill;
                FpSpread spdTemp = spd1;
                SpdComm.SetFocusIndicator(ref spdTemp);
                spdTemp = spd1;
                SpdComm.ChangeInputmap(ref spdTemp);
                spd1.SelectionBlockOptions = SelectionBlockOptions.None;

                SheetView sheet = spd1_Main;
                sheet.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single;
                sheet.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell;
                // ReadOnly mode, so the sheet only shows history and cannot change it.
                sheet.OperationMode = OperationMode.ReadOnly;
                sheet.Rows.Default.Height = 20f;

                // With the numbers from SetSpdInfo: 21 columns, and the range from 20 to 20 hides
                // only the MEI_SEQ column.
                sheet.ColumnCount = m_SpdInfo.ColCnt_All;
                sheet.Columns[m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1].Visible = false;
                sheet.RowCount = 0;
                ret = 0;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            return ret;
        }

        /// <summary>
        /// Clears first, so a control with no case, such as F5 or the sheet's neighbours, leaves
        /// the help line empty.
        /// </summary>
        private void ShowSetumei(string PI_CtrlName)
        {
            lblSetumei.Text = "";
            switch (PI_CtrlName)
            {
                case "txtHtuNo": lblSetumei.Text = "【発注No】対象の発注Noを入力します"; break;
                case "spd1": lblSetumei.Text = "【明細情報】明細の内容を表示しています。表示しきれていない列や行がある場合は、矢印キー等でスクロールします"; break;
                case "btnMemo": lblSetumei.Text = "【メモ】伝票のメモを表示します"; break;
                case "btnMoveFirst": lblSetumei.Text = "【先頭に移動】最初の履歴データに移動します。ショートカットキーは Ctrl＋↑ です"; break;
                case "btnMovePrevious": lblSetumei.Text = "【前に移動】一つ前の履歴データに移動します。ショートカットキーは Ctrl＋← です"; break;
                case "btnMoveNext": lblSetumei.Text = "【次に移動】一つ後の履歴データに移動します。ショートカットキーは Ctrl＋→ です"; break;
                case "btnMoveLast": lblSetumei.Text = "【最終に移動】最後の履歴データに移動します。ショートカットキーは Ctrl＋↓ です"; break;
                case "btnF6": lblSetumei.Text = "【取消】発注指定に戻ります"; break;
                case "btnF12": lblSetumei.Text = "【終了】この画面を終了します"; break;
            }
        }
        #endregion

        #region "モード"
        /// <summary>
        /// InitErr hides the input group, with the header and line groups also hidden. KeyInp shows
        /// only the input group, with the order number editable. RirekiDsp shows everything,
        /// including the move panel. QuickDsp shows header and lines, but the number is not
        /// editable and the move panel stays hidden.
        /// </summary>
        private void SubChangeMode(MyMode PI_Mode)
        {
            bool keyInp = PI_Mode == MyMode.KeyInp;
            bool dsp = PI_Mode == MyMode.RirekiDsp || PI_Mode == MyMode.QuickDsp;

            grpKey.Enabled = PI_Mode != MyMode.InitErr;
            grpKey.Visible = PI_Mode != MyMode.InitErr;
            txtHtuNo.Enabled = keyInp;
            grpHd.Enabled = dsp;
            grpHd.Visible = dsp;
            grpBd.Enabled = dsp;
            grpBd.Visible = dsp;
            // Hiding the panel in quick view also switches off the Ctrl+arrow keys, which check
            // pnlRireki.Visible.
            pnlRireki.Enabled = PI_Mode == MyMode.RirekiDsp;
            pnlRireki.Visible = PI_Mode == MyMode.RirekiDsp;
            lblMntPgId.Visible = dsp;
            lblMntPcNm.Visible = dsp;
            // F6 is usable only in history view; SubModeInit checks the mode as well.
            SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, PI_Mode == MyMode.RirekiDsp ? FRM_COM01_001.SyoriBtnState.CanUse : FRM_COM01_001.SyoriBtnState.OutOfUse);
            m_Mode = PI_Mode;
        }

        /// <summary>発注No入力（初期状態）</summary>
        private void SubModeKeyInp()
        {
            ClearKey();
            txtHtuNo.Modified = false;
            HensuuClear_On_DataInput();
            SubChangeMode(MyMode.KeyInp);
            // Shown before Focus, because a control on a hidden form does not take focus.
            base.Show();
            if (txtHtuNo.Enabled) txtHtuNo.Focus();
        }

        /// <summary>F6：履歴表示から発注No入力へ戻る（発注参照から選んでいたら、参照をもう一度開く）。</summary>
        private void SubModeInit()
        {
            // In any other mode F6 does nothing.
            if (m_Mode != MyMode.RirekiDsp) return;
            // Only the mode changes: the key fields still hold the last order, so Enter shows it
            // again; the header and line groups are just hidden until the next display clears
            // them.
            SubChangeMode(MyMode.KeyInp);
            txtHtuNo.Focus();
            // Reopening the lookup lets the user pick another order at once when the last one came
            // from the lookup.
            if (m_bAutoDenpyoBox)
            {
                txtHtuNo_KeyDown(txtHtuNo, new KeyEventArgs(Keys.F4));
            }
        }

        /// <summary>
        /// Empties the shared history state before each new read; ReadHd appends to m_Rireki, so
        /// without this the entries of two orders would mix.
        /// </summary>
        private void HensuuClear_On_DataInput()
        {
            spd1_Main.RowCount = 0;
            m_Rireki.Clear();
            m_nRirekiPos = 0;
            lblRirekiPos.Text = "";
            lblRirekiCnt.Text = "";
            lblInpManRm.Text = "";
            lblMntYmd.Text = "";
            lblLogFl.Text = "";
            lblMntPgId.Text = "";
            lblMntPcNm.Text = "";
            lblNotice.Visible = false;
        }

        /// <summary>発注（m_nDataNo）の履歴を読み、最新の履歴を表示する。</summary>
        private void SubModeRirekiDsp()
        {
            string ERR_MSG = "";
            Control focusCtl = null;
            try
            {
                // Disabling shows the wait cursor and progress animation through EnabledChanged;
                // finally re-enables the form in every case.
                this.Enabled = false;
                FK01.FK01_WriteOpeLog("表示", "発注No: " + txtHtuNo.Text);
                // On failure the mode is not changed: ErrCheck_1 has set focusCtl to txtHtuNo and
                // the message, which finally shows.
                if (ShowRireki(ref focusCtl, ref ERR_MSG) != 0) return;
                SubChangeMode(MyMode.RirekiDsp);
                // Focus on Previous, ready to step back from the newest entry.
                focusCtl = btnMovePrevious;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                ERR_MSG = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                // Re-enabled before focusing, since a disabled form's controls do not take focus;
                // the extra checks skip a control that the mode has hidden.
                this.Enabled = true;
                if (focusCtl != null && focusCtl.Enabled && focusCtl.Visible) focusCtl.Focus();
                if (ERR_MSG != "")
                {
                    MessageBox.Show(ERR_MSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>履歴表示の中身：読み込みと最新の履歴の表示（メッセージは出さない）。0=正常、-255=エラー</summary>
        internal int ShowRireki(ref Control PO_FocusCtl, ref string PO_ErrMsg)
        {
            HensuuClear_On_DataInput();
            if (ErrCheck_1(ref PO_FocusCtl, ref PO_ErrMsg) != 0) return -255;
            // The count is taken after ErrCheck_1 may have dropped the repeated current row.
            lblRirekiCnt.Text = m_Rireki.Count.ToString();
            return RefreshRireki(ref PO_ErrMsg) != 0 ? -255 : 0;
        }

        /// <summary>他PGからデータNo指定で起動：現在の発注データ（削除済みなら削除前の履歴）を表示する。</summary>
        private void SubModeQuickDsp(int PI_DataNo)
        {
            string ERR_MSG = "";
            bool isOk = false;
            try
            {
                this.Enabled = false;
                HensuuClear_On_DataInput();
                m_nDataNo = PI_DataNo;

                // The current order is tried first; only when it is missing (15) are the
                // deletion-before history rows read. Any other failure (-255) returns with the
                // reader's message and skips the history.
                int ret = Read_D21_HTU_HD(m_nDataNo, ref ERR_MSG);
                if (ret == 15)
                {
                    // PI_DelOnly limits the read to deletion-before entries, so a deleted order
                    // shows its last state before deletion.
                    ret = Read_DR21_HTU_HD_LOG(m_nDataNo, ref ERR_MSG, true);
                    if (ret == 15)
                    {
                        ERR_MSG = "指定された発注伝票は存在しません。\r\n（発注データヘッダ　データNo[" + m_nDataNo.ToString() + "]）";
                    }
                }
                // Here ret 0 means at least one row was added, since an empty read returns 15.
                if (ret != 0) return;

                // 削除済みなら最後の削除前履歴
                m_nRirekiPos = m_Rireki.Count - 1;
                // A current order gives exactly one entry (LOG_FL 0); a deleted one may give
                // several deletion-before entries, oldest first, and the last is shown. The move
                // panel stays hidden, so no other entry can be reached.
                typHd hd = m_Rireki[m_nRirekiPos];
                txtHtuNo.Text = hd.HTU_NO;
                lblJyuNo.Text = hd.JYU_NO;
                if (RefreshRireki(ref ERR_MSG) != 0) return;
                // Also read from hd, the same entry RefreshRireki has just shown.
                lblNotice.Visible = hd.LOG_FL == FKDef.genmLogKbn.Delete;

                SubChangeMode(MyMode.QuickDsp);
                isOk = true;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                ERR_MSG = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                // A failure hides all groups; the form is still shown, so the message box has a
                // window to sit on.
                if (!isOk) SubChangeMode(MyMode.InitErr);
                this.Enabled = true;
                base.Show();
                // In quick view only closing remains, so F12 gets focus.
                if (isOk) btnF12.Focus();
                if (ERR_MSG != "")
                {
                    MessageBox.Show(ERR_MSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>発注Noの入力チェックと、履歴＋現在データの読み込み。</summary>
        internal int ErrCheck_1(ref Control PO_FocusCtl, ref string PO_ErrMsg)
        {
            PO_FocusCtl = null;
            PO_ErrMsg = "";
            // Only the text is checked; the reads below use m_nDataNo, set by the lookup or the
            // number search.
            if (txtHtuNo.Text == "")
            {
                PO_FocusCtl = txtHtuNo;
                PO_ErrMsg = "発注Noを入力して下さい。";
                return -255;
            }
            // History first, then current, so the current row lands last. Result 15 (none) is not
            // below zero, so either read may find nothing; only when both find nothing does the
            // count test below report a missing order.
            if (Read_DR21_HTU_HD_LOG(m_nDataNo, ref PO_ErrMsg, false) < 0) { PO_FocusCtl = txtHtuNo; return -255; }
            if (Read_D21_HTU_HD(m_nDataNo, ref PO_ErrMsg) < 0) { PO_FocusCtl = txtHtuNo; return -255; }
            if (m_Rireki.Count == 0)
            {
                PO_FocusCtl = txtHtuNo;
                PO_ErrMsg = "入力された発注Noは存在しません。";
                return -255;
            }
            // 最後に足した現在データ（LOG_FL = 0）が直前の履歴と同じなら、現在データは外す
            if (m_Rireki.Count > 1 && (int)m_Rireki[m_Rireki.Count - 1].LOG_FL == 0)
            {
                // Trace: history Insert, Update plus current row gives 3 entries; when the current
                // row equals the Update entry, including MNT_YMD and CNTER, it is dropped, leaving
                // 2 and showing Update as the newest.
                if (SameData(m_Rireki[m_Rireki.Count - 1], m_Rireki[m_Rireki.Count - 2])) m_Rireki.RemoveAt(m_Rireki.Count - 1);
            }
            // Starts on the newest entry; SubMoveBtnSyori moves from here.
            m_nRirekiPos = m_Rireki.Count - 1;
            return 0;
        }

        /// <summary>二つの履歴（ヘッダと明細）が同じ内容なら true。</summary>
        private static bool SameData(typHd a, typHd b)
        {
            // Compares a chosen set of header fields and the line count; fields left out, such as
            // names from joins, addresses or FILE_PATH, do not make two entries differ.
            if (a.KAISYA_CD != b.KAISYA_CD || a.HDATA_NO != b.HDATA_NO || a.HTU_NO != b.HTU_NO || a.DEN_YMD != b.DEN_YMD ||
                a.NOUKI_YMD != b.NOUKI_YMD || a.SIRSK_CD != b.SIRSK_CD || a.SIRSK_NM1 != b.SIRSK_NM1 || a.SIRSK_NM2 != b.SIRSK_NM2 ||
                a.GENKAKE_FL != b.GENKAKE_FL || a.KAKOU_FL != b.KAKOU_FL || a.HTU_STATE != b.HTU_STATE || a.TAX_PROC_FL != b.TAX_PROC_FL ||
                a.JYU_NO != b.JYU_NO || a.TAN_CD != b.TAN_CD || a.KENMEI != b.KENMEI || a.CHOKUSO_CD != b.CHOKUSO_CD ||
                a.TEKI_CD != b.TEKI_CD || a.MEMO != b.MEMO || a.TOTAL_KIN != b.TOTAL_KIN || a.MNT_YMD != b.MNT_YMD ||
                a.INPMAN != b.INPMAN || a.CNTER != b.CNTER || a.Bd.Count != b.Bd.Count)
            {
                return false;
            }
            // Lines are compared pairwise by position, which works because both reads sort lines
            // by LINE_NO; tolerance, unit weight and ZEI are not compared.
            for (int i = 0; i < a.Bd.Count; i++)
            {
                typBd x = a.Bd[i], y = b.Bd[i];
                if (x.MEI_SEQ != y.MEI_SEQ || x.LINE_NO != y.LINE_NO || x.DENKU_CD != y.DENKU_CD || x.HIN_CD != y.HIN_CD ||
                    x.HIN_NM1 != y.HIN_NM1 || x.KIKAKU != y.KIKAKU || x.SUNPOU_1 != y.SUNPOU_1 || x.SUNPOU_2 != y.SUNPOU_2 ||
                    x.SUNPOU_3 != y.SUNPOU_3 || x.SUNPOU_4 != y.SUNPOU_4 || x.SUR != y.SUR || x.JUR != y.JUR ||
                    x.SOUKO_CD != y.SOUKO_CD || x.NOUKI_YMD != y.NOUKI_YMD || x.TANKA != y.TANKA || x.KIN != y.KIN ||
                    x.BIKOU != y.BIKOU || x.CHECK_MK != y.CHECK_MK || x.KAZEI_CD != y.KAZEI_CD || x.NYUUKA_FL != y.NYUUKA_FL)
                {
                    return false;
                }
            }
            return true;
        }
        #endregion

        #region "履歴表示"
        internal int RefreshRireki(ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                // A copy of the struct; RefreshRireki only reads it.
                typHd hd = m_Rireki[m_nRirekiPos];

                lblJyuNo.Text = hd.JYU_NO;
                lblSirskCd.Text = hd.SIRSK_CD;
                lblSirskNm1.Text = hd.SIRSK_NM1;
                lblSirskNm2.Text = hd.SIRSK_NM2;
                // Same tax text as the key area shows after a lookup, now taken from the entry on
                // screen.
                SetZeiKbnText(hd.GENKAKE_FL, hd.TAX_PROC_FL);

                lblDenYmd.Text = Com06.ToYMDFormat(hd.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD);
                lblNoukiYmd.Text = Com06.ToYMDFormat(hd.NOUKI_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD);
                // A HTU_STATE matching none of the three leaves all three unchecked.
                radHtuState_Mit.Checked = hd.HTU_STATE == (int)FKDef.genmHtuState.Mit;
                radHtuState_Htu.Checked = hd.HTU_STATE == (int)FKDef.genmHtuState.Htu;
                radHtuState_Sit.Checked = hd.HTU_STATE == (int)FKDef.genmHtuState.Sit;
                radKakouFl_Kakou.Checked = hd.KAKOU_FL == (int)FKDef.genmKakouFl.Kakou;
                // Two-way flags: any value other than Kakou checks the Sir radio, and any
                // GENKAKE_FL other than Cash checks Kake, while SetZeiKbnText shows spaces for
                // such an unknown value.
                radKakouFl_Sir.Checked = hd.KAKOU_FL != (int)FKDef.genmKakouFl.Kakou;
                radGenkakeFl_Cash.Checked = hd.GENKAKE_FL == FKDef.genmGenKakeFl.Cash;
                radGenkakeFl_Kake.Checked = hd.GENKAKE_FL != FKDef.genmGenKakeFl.Cash;
                lblTanCd.Text = hd.TAN_CD;
                lblTanRm.Text = hd.TAN_RM;
                lblJigyouRm.Text = hd.JIGYOU_RM;
                lblGotantou.Text = hd.GOTANTOU;
                lblKenmei.Text = hd.KENMEI;
                lblTikuCd.Text = hd.TIKU_CD;
                lblTikuNm.Text = hd.TIKU_NM;
                lblChokusoCd.Text = hd.CHOKUSO_CD;
                lblChokusoNm1.Text = hd.CHOKUSO_NM1;
                lblChokusoNm2.Text = hd.CHOKUSO_NM2;
                lblPostNo.Text = hd.POST_NO;
                lblAdr1.Text = hd.ADR1;
                lblAdr2.Text = hd.ADR2;
                lblTelNo.Text = hd.TELNO;
                lblTekiCd.Text = hd.TEKI_CD;
                lblTekiNm1.Text = hd.TEKI_NM1;
                lblTekiNm2.Text = hd.TEKI_NM2;
                lblFilePath.Text = hd.FILE_PATH;
                lblImportFl.Visible = hd.IMPORT_FL != 0;

                // Stored here for the memo dialog, so the dialog always shows the memo of the
                // entry on screen.
                MDL_DR21_Main.g_sMemo = hd.MEMO ?? "";
                if ((hd.MEMO ?? "").Trim() == "")
                {
                    btnMemo.Text = "メモ 無";
                    btnMemo.BackColor = CtlDef.btnColorMemoOff;
                }
                else
                {
                    btnMemo.Text = "メモ 有";
                    btnMemo.BackColor = CtlDef.btnColorMemoOn;
                }
                // One-line preview: "a\r\nb" becomes "a  b", since each of CR and LF becomes a
                // space.
                lblMemo.Text = (hd.MEMO ?? "").Trim().Replace("\r", " ").Replace("\n", " ");

                if (SetSpdFromList(hd.Bd, ref PO_ErrMsg) != 0) return ret;

                // Negative totals turn red through SetNumericLabelText.
                SetNumericLabelText(lblInpKinSum, hd.GokeiKin);
                SetNumericLabelText(lblZeiSum, hd.GokeiZei);
                SetNumericLabelText(lblGokeiKin, hd.TOTAL_KIN);

                // One-based: with 3 entries and m_nRirekiPos 2 this shows 3 of 3.
                lblRirekiPos.Text = (m_nRirekiPos + 1).ToString();
                lblInpManRm.Text = hd.INPMAN_RM;
                lblMntYmd.Text = hd.MNT_YMD;
                // Cast to int so the current row's 0, which has no named member here, can be
                // matched.
                switch ((int)hd.LOG_FL)
                {
                    case (int)FKDef.genmLogKbn.Insert: lblLogFl.Text = "新規"; lblLogFl.ForeColor = Color.Green; break;
                    case (int)FKDef.genmLogKbn.Update: lblLogFl.Text = "修正後"; lblLogFl.ForeColor = Color.Blue; break;
                    case (int)FKDef.genmLogKbn.Delete: lblLogFl.Text = "削除前"; lblLogFl.ForeColor = Color.Red; break;
                    case 0: lblLogFl.Text = "現在"; lblLogFl.ForeColor = Color.Black; break;
                    default: lblLogFl.Text = "(不明)"; lblLogFl.ForeColor = Color.Black; break;
                }
                // Null until Load runs. Trace with 3 entries: at position 0 First and Previous are
                // plain and Next and Last bold; at 2 the opposite; at 1 all four are bold.
                if (m_fntBold != null)
                {
                    btnMoveFirst.Font = m_nRirekiPos > 0 ? m_fntBold : m_fntUnBold;
                    btnMovePrevious.Font = btnMoveFirst.Font;
                    btnMoveLast.Font = m_nRirekiPos < m_Rireki.Count - 1 ? m_fntBold : m_fntUnBold;
                    btnMoveNext.Font = btnMoveLast.Font;
                }
                lblMntPgId.Text = hd.MNT_PG_ID;
                lblMntPcNm.Text = hd.MNT_PC_NM;
                ret = 0;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            return ret;
        }

        internal void SubMoveBtnSyori(Button PI_Button)
        {
            string wkErrMsg = "";
            try
            {
                // The direction is chosen by which button was passed; any other button returns
                // without change.
                if (PI_Button == btnMoveFirst || PI_Button == btnMovePrevious)
                {
                    // At either end the position does not move, only a beep sounds.
                    if (m_nRirekiPos <= 0) { System.Media.SystemSounds.Beep.Play(); return; }
                    m_nRirekiPos = PI_Button == btnMoveFirst ? 0 : m_nRirekiPos - 1;
                }
                else if (PI_Button == btnMoveNext || PI_Button == btnMoveLast)
                {
                    if (m_nRirekiPos >= m_Rireki.Count - 1) { System.Media.SystemSounds.Beep.Play(); return; }
                    // Last jumps to Count-1 and Next steps one; the test above keeps both within
                    // m_Rireki.
                    m_nRirekiPos = PI_Button == btnMoveLast ? m_Rireki.Count - 1 : m_nRirekiPos + 1;
                }
                else
                {
                    return;
                }
                // A display error leaves the message in wkErrMsg, which finally shows.
                RefreshRireki(ref wkErrMsg);
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                wkErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (wkErrMsg != "")
                {
                    MessageBox.Show(wkErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        private void SetNumericLabelText(Label PI_Label, decimal PI_Value)
        {
            PI_Label.ForeColor = PI_Value < 0 ? Color.Red : Color.Black;
            // Format "#,##0" rounds to whole units and groups thousands, for example -1234 shows
            // as "-1,234" in red.
            PI_Label.Text = PI_Value.ToString("#,##0");
        }

        private void SetStr(fldId f, int rowOrg, string v)
        {
            bool chg = false;
            // The cell is at row origin plus the field's Dan and column Retu from m_SpdInfo; null
            // text is written as empty.
            SpdComm.SetCellValue_String(ref spd1_Main, rowOrg + m_SpdInfo.Fld[(int)f].Dan, m_SpdInfo.Fld[(int)f].Retu, v ?? "", ref chg);
        }

        private void SetDec(fldId f, int rowOrg, decimal v)
        {
            bool chg = false;
            SpdComm.SetCellValue_Decimal(ref spd1_Main, rowOrg + m_SpdInfo.Fld[(int)f].Dan, m_SpdInfo.Fld[(int)f].Retu, v, ref chg);
        }

        private void SetInt(fldId f, int rowOrg, int v)
        {
            bool chg = false;
            SpdComm.SetCellValue_Integer(ref spd1_Main, rowOrg + m_SpdInfo.Fld[(int)f].Dan, m_SpdInfo.Fld[(int)f].Retu, v, ref chg);
        }

        private void SetBool(fldId f, int rowOrg, bool v)
        {
            bool chg = false;
            SpdComm.SetCellValue_Boolean(ref spd1_Main, rowOrg + m_SpdInfo.Fld[(int)f].Dan, m_SpdInfo.Fld[(int)f].Retu, v, ref chg);
        }

        private int SetSpdFromList(List<typBd> PI_Bd, ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                // Trace: 4 lines need 4 × 3 = 12 sheet rows; extra rows from the previous entry
                // are cut off first, missing ones are added at the end.
                int rowCount = PI_Bd.Count * m_SpdInfo.DanSuu;
                if (spd1_Main.RowCount > rowCount) spd1_Main.RowCount = rowCount;
                while (spd1_Main.RowCount < rowCount)
                {
                    SheetView sheet = spd1_Main;
                    // Rows are added one at a time at the current end, so the loop stops once
                    // RowCount reaches the target.
                    SpdComm2.AddNewRow(ref m_SpdInfo, ref sheet, spd1_Main.RowCount, SpdComm2.cellBorderType.Meisai_Top, null);
                }
                for (int ii = 0; ii < PI_Bd.Count; ii++)
                {
                    typBd b = PI_Bd[ii];
                    int r = ii * m_SpdInfo.DanSuu;
                    // Only the first of the three rows gets the line number in its row header.
                    spd1_Main.RowHeader.Cells[r, 0].Value = b.LINE_NO;
                    SetStr(fldId.fldDenku, r, b.DENKU_RM);
                    // Receipt flag as text: Mi gives "未", All gives "済", and any other value gives
                    // "一部".
                    SetStr(fldId.fldNyuuka, r, b.NYUUKA_FL == (int)FKDef.genmNyuukaFl.Mi ? "未" : (b.NYUUKA_FL == (int)FKDef.genmNyuukaFl.All ? "済" : "一部"));
                    SetStr(fldId.fldHinCd, r, b.HIN_CD);
                    SetStr(fldId.fldKikaku, r, b.KIKAKU);
                    SetStr(fldId.fldHinNm, r, b.HIN_NM1);
                    SetDec(fldId.fldSunpou1, r, b.SUNPOU_1);
                    SetDec(fldId.fldKousa1P, r, b.KOUSA_1_P);
                    SetDec(fldId.fldKousa1N, r, b.KOUSA_1_N);
                    SetDec(fldId.fldSunpou2, r, b.SUNPOU_2);
                    SetDec(fldId.fldKousa2P, r, b.KOUSA_2_P);
                    SetDec(fldId.fldKousa2N, r, b.KOUSA_2_N);
                    SetDec(fldId.fldSunpou3, r, b.SUNPOU_3);
                    SetDec(fldId.fldKousa3P, r, b.KOUSA_3_P);
                    SetDec(fldId.fldKousa3N, r, b.KOUSA_3_N);
                    SetDec(fldId.fldSunpou4, r, b.SUNPOU_4);
                    SetDec(fldId.fldKousa4P, r, b.KOUSA_4_P);
                    SetDec(fldId.fldKousa4N, r, b.KOUSA_4_N);
                    SetDec(fldId.fldTaniJur, r, b.TANI_JUR);
                    SetDec(fldId.fldSur, r, b.SUR);
                    SetDec(fldId.fldJur, r, b.JUR);
                    SetStr(fldId.fldSouko, r, b.SOUKO_RM);
                    SetStr(fldId.fldNoukiYmd, r, Com06.ToYMDFormat(b.NOUKI_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD));
                    SetStr(fldId.fldGTankaKbn, r, b.G_TANKA_KBN);
                    SetStr(fldId.fldTani, r, b.SUR_TANI_NM);
                    SetBool(fldId.fldChokuso, r, b.CHOKUSO_FL != 0);
                    SetDec(fldId.fldTanka, r, b.TANKA);
                    SetDec(fldId.fldKin, r, b.KIN);
                    SetStr(fldId.fldBikou, r, b.BIKOU);
                    SetStr(fldId.fldJyuNo, r, b.JYU_NO);
                    SetInt(fldId.fldJLineNo, r, b.JLINE_NO);
                    SetBool(fldId.fldCheckMk, r, b.CHECK_MK != 0);
                    SetStr(fldId.fldHinSyu, r, b.HIN_SYU_RM);
                    SetStr(fldId.fldKazei, r, b.KAZEI_CD);
                    SetInt(fldId.fldMeiSeq, r, b.MEI_SEQ);
                }
                ret = 0;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            return ret;
        }
        #endregion

        #region "読込処理"
        /// <summary>
        /// The table name is picked from two fixed names and all values go in as parameters. The
        /// current table gets a constant LOG_FL of 0 so both sources fill typHd the same way.
        /// </summary>
        private static string MakeSqlReadHd(bool PI_IsLog, bool PI_DelOnly)
        {
            string t = PI_IsLog ? "DR21_HTU_HD_LOG" : "D21_HTU_HD";
            // LEFT JOINs with ISNULL keep the header row when a staff, office or area master row
            // is missing, giving empty names. Only history rows are ordered by MNT_YMD, oldest
            // first, which the newest-is-last rule depends on. PI_DelOnly is passed only together
            // with history.
            return
                " SELECT H.* " +
                (PI_IsLog ? "" : " ,0 AS LOG_FL ") +
                " ,ISNULL(TN.TAN_RM,'') AS TAN_RM " +
                " ,ISNULL(JG.JIGYOU_RM,'') AS JIGYOU_RM " +
                " ,ISNULL(TK.TIKU_NM,'') AS TIKU_NM " +
                " ,ISNULL(TN2.TAN_RM,'') AS INPMAN_RM " +
                " FROM " + t + " AS H " +
                "  LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = H.KAISYA_CD " +
                "  LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = H.JIGYOU_CD AND JG.KAISYA_CD = H.KAISYA_CD " +
                "  LEFT JOIN M27_TIKU AS TK ON TK.TIKU_CD = H.TIKU_CD AND TK.KAISYA_CD = H.KAISYA_CD " +
                "  LEFT JOIN M29_TANTO AS TN2 ON TN2.TAN_CD = H.INPMAN AND TN2.KAISYA_CD = H.KAISYA_CD " +
                " WHERE H.HDATA_NO = @HDATA_NO AND H.KAISYA_CD = @KAISYA_CD " +
                (PI_DelOnly ? " AND H.LOG_FL = @LOG_FL " : "") +
                (PI_IsLog ? " ORDER BY H.MNT_YMD " : "");
        }

        private static string MakeSqlReadBd(bool PI_IsLog)
        {
            string t = PI_IsLog ? "DR22_HTU_BD_LOG" : "D22_HTU_BD";
            // History lines are matched to their header by the header's MNT_YMD, so each history
            // entry gets the lines written with it; sorting by LINE_NO keeps SameData's positional
            // compare valid.
            return
                " SELECT B.* " +
                " ,ISNULL(JB.LINE_NO,0) AS JLINE_NO " +
                " ,ISNULL(DK.DENKU_RM,'') AS DENKU_RM " +
                " ,ISNULL(SK.SOUKO_RM,'') AS SOUKO_RM " +
                " ,ISNULL(HS.HIN_SYU_RM,'') AS HIN_SYU_RM " +
                " FROM " + t + " AS B " +
                "  LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.KAISYA_CD = B.KAISYA_CD " +
                "  LEFT JOIN C06_DENKU AS DK ON DK.DENKU_CD = B.DENKU_CD AND DK.KAISYA_CD = B.KAISYA_CD " +
                "  LEFT JOIN M50_SOUKO AS SK ON SK.SOUKO_CD = B.SOUKO_CD AND SK.KAISYA_CD = B.KAISYA_CD " +
                "  LEFT JOIN M62_HIN_SYU AS HS ON HS.HIN_SYU_CD = B.HIN_SYU_CD AND HS.KAISYA_CD = B.KAISYA_CD " +
                " WHERE B.HDATA_NO = @HDATA_NO AND B.KAISYA_CD = @KAISYA_CD " +
                (PI_IsLog ? " AND B.MNT_YMD = @MNT_YMD " : "") +
                " ORDER BY B.LINE_NO ";
        }

        /// <summary>発注データヘッダ履歴を明細履歴とともに読み、古い順に m_Rireki へ足す。0=正常、15=なし、-255=異常</summary>
        internal int Read_DR21_HTU_HD_LOG(int PI_DataNo, ref string PO_ErrMsg, bool PI_DelOnly)
        {
            return ReadHd(true, PI_DelOnly, PI_DataNo, ref PO_ErrMsg);
        }

        /// <summary>発注データ（現在）を明細とともに読み、LOG_FL = 0 として m_Rireki の最後へ足す。0=正常、15=なし、-255=異常</summary>
        internal int Read_D21_HTU_HD(int PI_DataNo, ref string PO_ErrMsg)
        {
            return ReadHd(false, false, PI_DataNo, ref PO_ErrMsg);
        }

        /// <summary>
        /// Appends one typHd per header row, each with its lines, to m_Rireki; returns 0, 15 when
        /// nothing was found, or -255 with PO_ErrMsg set.
        /// </summary>
        private int ReadHd(bool PI_IsLog, bool PI_DelOnly, int PI_DataNo, ref string PO_ErrMsg)
        {
            int iRet = -255;
            DataSet ds = null;
            try
            {
                PO_ErrMsg = "";
                List<SqlParameter> prm = new List<SqlParameter> {
                    new SqlParameter("@HDATA_NO", PI_DataNo), new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd) };
                // Added only with PI_DelOnly, matching the extra condition that MakeSqlReadHd adds
                // for that case.
                if (PI_DelOnly) prm.Add(new SqlParameter("@LOG_FL", (int)FKDef.genmLogKbn.Delete));
                ds = new DataSet();
                Com01Def.Com01Err err = FK01.gcnnMain.ExecuteAdapter(MakeSqlReadHd(PI_IsLog, PI_DelOnly), ref ds, "", prm.ToArray());
                if (err != Com01Def.Com01Err.Ok)
                {
                    // Inv from ExecuteAdapter is taken as "no data", the same as an empty result.
                    if (err == Com01Def.Com01Err.Inv) return 15;
                    PO_ErrMsg = (PI_IsLog ? "発注履歴データヘッダ" : "発注データヘッダ") + "の読み込みに失敗しました。";
                    return iRet;
                }
                // The empty-result test guards the row loop and gives the 15 the callers check
                // for.
                if (ds.Tables.Count == 0 || ds.Tables[0].Rows.Count == 0) return 15;

                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    typHd hd = SetToStructHd(row);
                    // hd goes by ref because typHd is a struct: without it the totals ReadBd adds
                    // up would be lost. A line read failure ends the read with -255, and the
                    // headers added before it stay in m_Rireki.
                    if (ReadBd(PI_IsLog, ref hd, ref PO_ErrMsg) < 0) return iRet;
                    m_Rireki.Add(hd);
                }
                iRet = 0;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (ds != null) ds.Dispose();
            }
            return iRet;
        }

        /// <summary>
        /// No catch here: an exception reaches ReadHd's catch and becomes -255 there. It returns 15
        /// for Inv; ReadHd tests only for below zero, so such a header keeps an empty line list.
        /// </summary>
        private int ReadBd(bool PI_IsLog, ref typHd P_OneHd, ref string PO_ErrMsg)
        {
            DataSet ds = new DataSet();
            try
            {
                List<SqlParameter> prm = new List<SqlParameter> {
                    new SqlParameter("@HDATA_NO", P_OneHd.HDATA_NO), new SqlParameter("@KAISYA_CD", P_OneHd.KAISYA_CD) };
                // The raw database value is passed, not the formatted MNT_YMD, whose seconds-only
                // text would drop any fraction of a second and could miss the matching lines.
                if (PI_IsLog) prm.Add(new SqlParameter("@MNT_YMD", P_OneHd.MNT_YMD_Raw));
                Com01Def.Com01Err err = FK01.gcnnMain.ExecuteAdapter(MakeSqlReadBd(PI_IsLog), ref ds, "", prm.ToArray());
                if (err == Com01Def.Com01Err.Inv) return 15;
                if (err != Com01Def.Com01Err.Ok)
                {
                    PO_ErrMsg = (PI_IsLog ? "発注履歴データボディ" : "発注データボディ") + "の読み込みに失敗しました。";
                    return -255;
                }
                // A successful adapter call is taken to yield at least one table.
                foreach (DataRow r in ds.Tables[0].Rows)
                {
                    typBd bd = new typBd();
                    bd.MEI_SEQ = Int(r, "HMEI_SEQ");
                    bd.LINE_NO = Int(r, "LINE_NO");
                    bd.DENKU_CD = Str(r, "DENKU_CD");
                    bd.DENKU_RM = Str(r, "DENKU_RM");
                    bd.NYUUKA_FL = Int(r, "NYUUKA_FL");
                    bd.HIN_CD = Str(r, "HIN_CD");
                    bd.KIKAKU = Str(r, "KIKAKU");
                    bd.HIN_NM1 = Str(r, "HIN_NM1");
                    bd.SUNPOU_1 = Dec(r, "SUNPOU_1");
                    bd.SUNPOU_2 = Dec(r, "SUNPOU_2");
                    bd.SUNPOU_3 = Dec(r, "SUNPOU_3");
                    bd.SUNPOU_4 = Dec(r, "SUNPOU_4");
                    bd.KOUSA_1_P = Dec(r, "KOUSA_1_P");
                    bd.KOUSA_1_N = Dec(r, "KOUSA_1_N");
                    bd.KOUSA_2_P = Dec(r, "KOUSA_2_P");
                    bd.KOUSA_2_N = Dec(r, "KOUSA_2_N");
                    bd.KOUSA_3_P = Dec(r, "KOUSA_3_P");
                    bd.KOUSA_3_N = Dec(r, "KOUSA_3_N");
                    bd.KOUSA_4_P = Dec(r, "KOUSA_4_P");
                    bd.KOUSA_4_N = Dec(r, "KOUSA_4_N");
                    bd.TANI_JUR = Dec(r, "TANI_JUR");
                    bd.SUR = Dec(r, "SUR");
                    bd.JUR = Dec(r, "JUR");
                    bd.SOUKO_CD = Str(r, "SOUKO_CD");
                    bd.SOUKO_RM = Str(r, "SOUKO_RM");
                    bd.NOUKI_YMD = Str(r, "NOUKI_YMD");
                    bd.G_TANKA_KBN = Str(r, "G_TANKA_KBN");
                    bd.SUR_TANI_NM = Str(r, "SUR_TANI_NM");
                    bd.CHOKUSO_FL = Int(r, "CHOKUSO_FL");
                    bd.TANKA = Dec(r, "TANKA");
                    bd.KIN = Dec(r, "KIN");
                    bd.ZEI = Dec(r, "ZEI");
                    bd.BIKOU = Str(r, "BIKOU");
                    bd.JYU_NO = Str(r, "JYU_NO");
                    bd.JLINE_NO = Int(r, "JLINE_NO");
                    bd.CHECK_MK = Int(r, "CHECK_MK");
                    bd.HIN_SYU_RM = Str(r, "HIN_SYU_RM");
                    bd.KAZEI_CD = Str(r, "KAZEI_CD");
                    // Running totals per header; RefreshRireki shows them as line amount and tax
                    // totals.
                    P_OneHd.GokeiKin += bd.KIN;
                    P_OneHd.GokeiZei += bd.ZEI;
                    P_OneHd.Bd.Add(bd);
                }
                return 0;
            }
            finally
            {
                ds.Dispose();
            }
        }

        private static string Str(DataRow dr, string col)
        {
            // A missing column or DBNull gives "", and values are trimmed, so "ABC  " becomes
            // "ABC".
            return dr.Table.Columns.Contains(col) && !(dr[col] is DBNull) ? Convert.ToString(dr[col]).Trim() : "";
        }

        private static int Int(DataRow dr, string col)
        {
            // A missing column or DBNull gives 0; Dec below does the same with 0m.
            return dr.Table.Columns.Contains(col) && !(dr[col] is DBNull) ? Convert.ToInt32(dr[col]) : 0;
        }

        private static decimal Dec(DataRow dr, string col)
        {
            return dr.Table.Columns.Contains(col) && !(dr[col] is DBNull) ? Convert.ToDecimal(dr[col]) : 0m;
        }

        /// <summary>
        /// Fills a header from one row; Bd starts empty, the totals start at 0, and ReadBd fills
        /// both.
        /// </summary>
        private static typHd SetToStructHd(DataRow r)
        {
            typHd h = new typHd();
            h.KAISYA_CD = Str(r, "KAISYA_CD");
            h.HDATA_NO = Int(r, "HDATA_NO");
            h.HTU_NO = Str(r, "HTU_NO");
            h.JYU_NO = Str(r, "JYU_NO");
            h.DEN_YMD = Str(r, "DEN_YMD");
            h.NOUKI_YMD = Str(r, "NOUKI_YMD");
            h.TIKU_CD = Str(r, "TIKU_CD");
            h.TIKU_NM = Str(r, "TIKU_NM");
            h.SIRSK_CD = Str(r, "SIRSK_CD");
            h.SIRSK_NM1 = Str(r, "SIRSK_NM1");
            h.SIRSK_NM2 = Str(r, "SIRSK_NM2");
            h.GOTANTOU = Str(r, "GOTANTOU");
            h.GENKAKE_FL = (FKDef.genmGenKakeFl)Int(r, "GENKAKE_FL");
            h.KAKOU_FL = Int(r, "KAKOU_FL");
            h.HTU_STATE = Int(r, "HTU_STATE");
            h.TAX_PROC_FL = (FKDef.genmTaxProcFl)Int(r, "TAX_PROC_FL");
            h.TAN_CD = Str(r, "TAN_CD");
            h.TAN_RM = Str(r, "TAN_RM");
            h.JIGYOU_RM = Str(r, "JIGYOU_RM");
            h.KENMEI = Str(r, "KENMEI");
            h.CHOKUSO_CD = Str(r, "CHOKUSO_CD");
            h.CHOKUSO_NM1 = Str(r, "CHOKUSO_NM1");
            h.CHOKUSO_NM2 = Str(r, "CHOKUSO_NM2");
            h.POST_NO = Str(r, "POST_NO");
            h.ADR1 = Str(r, "ADR1");
            h.ADR2 = Str(r, "ADR2");
            h.TELNO = Str(r, "TELNO");
            h.TEKI_CD = Str(r, "TEKI_CD");
            h.TEKI_NM1 = Str(r, "TEKI_NM1");
            h.TEKI_NM2 = Str(r, "TEKI_NM2");
            // Not trimmed, unlike Str, so leading spaces and line breaks of the memo are kept.
            h.MEMO = r.Table.Columns.Contains("MEMO") && !(r["MEMO"] is DBNull) ? Convert.ToString(r["MEMO"]) : "";
            h.FILE_PATH = Str(r, "FILE_PATH");
            h.IMPORT_FL = Int(r, "IMPORT_FL");
            h.TOTAL_KIN = Dec(r, "TOTAL_KIN");
            h.LOG_FL = (FKDef.genmLogKbn)Int(r, "LOG_FL");
            // Read without the column check used elsewhere, so MNT_YMD must be in the result.
            h.MNT_YMD_Raw = r["MNT_YMD"];
            // A DateTime is written with the invariant culture, so the shown text and SameData's
            // compare do not depend on the machine's settings; any other type falls back to the
            // trimmed string.
            h.MNT_YMD = r["MNT_YMD"] is DateTime
                ? ((DateTime)r["MNT_YMD"]).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                : Str(r, "MNT_YMD");
            h.MNT_PG_ID = Str(r, "MNT_PG_ID");
            h.MNT_PC_NM = Str(r, "MNT_PC_NM");
            h.INPMAN = Str(r, "INPMAN");
            h.INPMAN_RM = Str(r, "INPMAN_RM");
            h.CNTER = Int(r, "CNTER");
            h.Bd = new List<typBd>();
            return h;
        }
        #endregion
    }
}
