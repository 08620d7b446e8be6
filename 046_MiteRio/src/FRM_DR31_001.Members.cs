// Part 046 (DR31 仕入更新履歴照会): the members of FRM_DR31_001 that the form's other files use and that
// were not in the tree: the designer fields, the enums and structures, the constructor and Load, the
// modes (slip-number input, history view, quick view from another program), the reads of the purchase
// history (DR31_SIR_HD_LOG / DR32_SIR_BD_LOG) and of the current slip (D31_SIR_HD / D32_SIR_BD), and the
// display of one history entry. The slip-number box, the memo button, the spread layout and styles are
// in FRM_DR31_001.cs; InitializeComponent in FRM_DR31_001.Designer.cs.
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
    public partial class FRM_DR31_001
    {
        #region "デザイナ フィールド"
        /// <summary>
        /// Holds the designer-created components; Dispose releases it only on a disposing call.
        /// </summary>
        private System.ComponentModel.IContainer components;
        internal MiteRio.Ani_ProgressRev Ani_ProgressRev1;
        internal GrapeCity.Win.Editors.DropDownButton DropDownButton1;
        internal GrapeCity.Win.Editors.GcShortcut GcShortcut1;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.Label Label5;
        internal System.Windows.Forms.Button btnMemo;
        internal System.Windows.Forms.Button btnMoveFirst;
        internal System.Windows.Forms.Button btnMoveLast;
        internal System.Windows.Forms.Button btnMoveNext;
        internal System.Windows.Forms.Button btnMovePrevious;
        internal MiteRio.Ctl_ColorCheck chkKeijoFl;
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
        internal System.Windows.Forms.Label lblDenNo_Title;
        internal System.Windows.Forms.Label lblDenYmd;
        internal System.Windows.Forms.LinkLabel lblFilePath;
        internal System.Windows.Forms.Label lblFilePath_Title;
        internal System.Windows.Forms.Label lblGenkakeFl_Title;
        internal System.Windows.Forms.Label lblGokeiKin;
        internal System.Windows.Forms.Label lblGokeiKin_Title;
        internal System.Windows.Forms.Label lblGotantou;
        internal System.Windows.Forms.Label lblGotantou_Sama;
        internal System.Windows.Forms.Label lblGotantou_Title;
        internal System.Windows.Forms.Label lblHaitYmd;
        internal System.Windows.Forms.Label lblHtuNo;
        internal System.Windows.Forms.Label lblHtuNo_Title;
        internal System.Windows.Forms.Label lblImportFl;
        internal System.Windows.Forms.Label lblInpKinSum;
        internal System.Windows.Forms.Label lblInpKinSum_Title;
        internal System.Windows.Forms.Label lblInpManRm;
        internal System.Windows.Forms.Label lblJigyouRm;
        internal System.Windows.Forms.Label lblJigyou_Title;
        internal System.Windows.Forms.Label lblJyuNo;
        internal System.Windows.Forms.Label lblJyuNo_Title;
        internal System.Windows.Forms.Label lblJyuYmd_Title;
        internal System.Windows.Forms.Label lblKenmei;
        internal System.Windows.Forms.Label lblKenmei_Title;
        internal System.Windows.Forms.Label lblLogFl;
        internal System.Windows.Forms.Label lblMemo;
        internal System.Windows.Forms.Label lblMntPcNm;
        internal System.Windows.Forms.Label lblMntPgId;
        internal System.Windows.Forms.Label lblMntYmd;
        internal System.Windows.Forms.Label lblNotice;
        internal System.Windows.Forms.Label lblPostNo;
        internal System.Windows.Forms.Label lblRirekiCnt;
        internal System.Windows.Forms.Label lblRirekiPos;
        internal System.Windows.Forms.Label lblSetumei;
        internal System.Windows.Forms.Label lblSimeYmd;
        internal System.Windows.Forms.Label lblSimeYmd_Title;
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
        internal System.Windows.Forms.Panel pnlKakouFl;
        internal System.Windows.Forms.Panel pnlKey;
        internal System.Windows.Forms.Panel pnlRireki;
        internal System.Windows.Forms.Panel pnlSetumei;
        internal MiteRio.Ctl_ColorRadio radGenkakeFl_Cash;
        internal MiteRio.Ctl_ColorRadio radGenkakeFl_Kake;
        internal MiteRio.Ctl_ColorRadio radKakouFl_Kakou;
        internal MiteRio.Ctl_ColorRadio radKakouFl_Sir;
        /// <summary>
        /// The detail spread. SpdInitialize makes it read-only with single-cell selection.
        /// </summary>
        internal FarPoint.Win.Spread.FpSpread spd1;
        /// <summary>
        /// The sheet of spd1. SetStr, SetDec, SetInt, SetBool and the row-header write in
        /// SetSpdFromList all target it, and HensuuClear_On_DataInput empties it by setting
        /// RowCount to 0.
        /// </summary>
        internal FarPoint.Win.Spread.SheetView spd1_Main;
        /// <summary>
        /// The slip-number box. The constructor wires its key, validating and drop-down events, and
        /// SubChangeMode enables it only in KeyInp mode through pnlKey.
        /// </summary>
        internal MiteRio.Ctl_GcColorText txtDenNo;

        /// <summary>
        /// When disposing is false, only the base class runs, so the components container is left
        /// alone on that path.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // components can be null if the designer created no components, so it is checked
            // before Dispose.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        #region "定数・列挙・構造体"
        /// <summary>
        /// Title of the message boxes shown after startup. The constructor and Load use the literal
        /// "仕入更新履歴照会" instead.
        /// </summary>
        private const string C_MSGBOX_TITLE = "仕入参照";

        /// <summary>
        /// Names of the named cell styles used by the detail spread.
        /// </summary>
        private const string C_STYLENAME_CHK = "styChk";
        private const string C_STYLENAME_TEXT = "styText";
        private const string C_STYLENAME_TEXT_MID = "styTextMid";
        private const string C_STYLENAME_TEXT_RIGHT = "styTextRight";
        private const string C_STYLENAME_YMD = "styYmd";
        private const string C_STYLENAME_KIN = "styKin";
        private const string C_STYLENAME_INTEGER = "styNum";
        private const string C_STYLENAME_INTEGER_HIDE_ZERO = "styNum_HideZero";
        private const string C_STYLENAME_SUR = "stySur";
        private const string C_STYLENAME_JUR = "styJur";
        private const string C_STYLENAME_NAGASA = "styNagasa";
        private const string C_STYLENAME_SIR_SUR = "stySirSur";
        private const string C_STYLENAME_TANKA = "styTanka";
        private const string C_STYLENAME_TANIJUR = "styTaniJur";
        private const string C_STYLENAME_SUNPOU = "stySunpou";
        private const string C_STYLENAME_KOUSA = "styKousa";

        /// <summary>フォーム動作モード</summary>
        private enum MyMode
        {
            /// <summary>
            /// InitErr is the mode left after a startup or quick-display failure. In it,
            /// SubChangeMode hides the key, header and body groups and sets F6 out of use.
            /// </summary>
            InitErr = 0,    //初期化エラー
            KeyInp = 1,     //伝票No入力
            /// <summary>
            /// RirekiDsp is the only mode that shows the history navigation panel and makes F6
            /// usable.
            /// </summary>
            RirekiDsp = 2,  //履歴表示
            /// <summary>
            /// QuickDsp shows the header and body like RirekiDsp, but without navigation and with
            /// F6 out of use. It is entered only from Load when launch arguments carry a data
            /// number.
            /// </summary>
            QuickDsp = 3,   //クイック表示（他PGからデータNo指定で起動）
        }

        /// <summary>明細の項目（SetSpdInfo の順：0～35 表示、36 非表示）</summary>
        private enum fldId
        {
            /// <summary>
            /// Each value indexes m_SpdInfo.Fld. That entry's Dan and Retu give the row offset
            /// inside a detail block and the column, so values must stay consecutive from 0 in this
            /// order.
            /// </summary>
            fldJgyoKbn = 0,     //発注No
            fldNyuKbn,          //発注行No
            fldHinmku,          //伝区
            fldPno,             //商品コード
            fldPkey,            //規格
            fldSpel2,           //品名
            fldSunpou1,         //寸法１
            fldKouSa1,          //公差１(＋)
            fldKouSa1_2,        //公差１(－)
            fldSunpou2,
            fldKouSa2,
            fldKouSa2_2,
            fldSunpou3,
            fldKouSa3,
            fldKouSa3_2,
            fldSunpou4,         //長さ
            fldKouSa4,
            fldKouSa4_2,
            fldTaniJyu,         //単位重量
            fldSir_Sur,         //員数
            fldSir_Jyu,         //重量
            fldJskHinNm,        //倉庫
            fldSuAlert,         //LOTNo
            fldSuKbn,           //LOT連番
            fldTaniNm,          //原（外材単価区分）
            fldSirHinTx1,       //単位
            fldE_Youbi,         //直送
            fldJyuTan,          //仕入単価
            fldSirKin,          //仕入金額
            fldSirHinTx2,       //備考
            fldSirHinTx3,       //ミルシートNo
            fldDenpNo,          //受注No
            fldGyoNo,           //受注行No
            fldTaniKbn,         //マーク
            fldRsNo,            //種別（品種略称）
            fldIpKbn,           //税区分
            /// <summary>
            /// Index 36 is the only field SpdInitialize leaves out of its column-visibility loop,
            /// so it stays out of view. SetSpdFromList writes MEI_SEQ into it.
            /// </summary>
            fldTokuBunrui,      //（非表示）明細枝番
            /// <summary>
            /// Equals the field count (37) as long as it stays the last member.
            /// </summary>
            _MAX_CNT,
        }

        /// <summary>仕入明細（履歴または現在）</summary>
        private struct typBd
        {
            /// <summary>
            /// MEI_SEQ goes into the hidden last field, and LINE_NO is shown in the spread's row
            /// header. CompareDataList compares both.
            /// </summary>
            public int MEI_SEQ;
            public int LINE_NO;
            /// <summary>
            /// SetToStructBd fills the string fields with trimmed column text, or "" when the
            /// column is missing or null.
            /// </summary>
            public string HTU_NO;
            /// <summary>
            /// HLINE_NO and JLINE_NO come from joined order rows and are 0 when no match is found.
            /// SetSpdFromList shows a 0 HLINE_NO as a blank cell.
            /// </summary>
            public int HLINE_NO;
            public string DENKU_CD;
            public string DENKU_RM;
            public string HIN_CD;
            public string KIKAKU;
            public string HIN_NM1;
            /// <summary>
            /// The numeric fields default to 0 when their column is missing or null, so a 0 can
            /// mean either a stored zero or an absent value.
            /// </summary>
            public decimal SUNPOU_1, SUNPOU_2, SUNPOU_3, SUNPOU_4;
            public decimal KOUSA_1_P, KOUSA_1_N, KOUSA_2_P, KOUSA_2_N, KOUSA_3_P, KOUSA_3_N, KOUSA_4_P, KOUSA_4_N;
            public decimal TANI_JUR;
            public decimal SUR;
            public decimal JUR;
            public string SOUKO_CD;
            public string SOUKO_RM;
            public string LOT_NO;
            /// <summary>
            /// LOT_RENBAN of 0 is displayed as an empty cell, not "0".
            /// </summary>
            public int LOT_RENBAN;
            public string G_TANKA_KBN;
            public string SUR_TANI_NM;
            /// <summary>
            /// CHOKUSO_FL and CHECK_MK are shown as check boxes; any nonzero value counts as
            /// checked.
            /// </summary>
            public int CHOKUSO_FL;
            public decimal TANKA;
            /// <summary>
            /// ReadBd adds KIN and ZEI of every body row into the header's GokeiKin and GokeiZei.
            /// </summary>
            public decimal KIN;
            public decimal ZEI;
            public string BIKOU;
            public string MILL_NO;
            public string JYU_NO;
            public int JLINE_NO;
            public int CHECK_MK;
            public string HIN_SYU_RM;
            public string KAZEI_CD;
        }

        /// <summary>仕入ヘッダ（履歴または現在）と、その明細</summary>
        private struct typHd
        {
            /// <summary>
            /// KAISYA_CD and DATA_NO are reused as the key when ReadBd reads this header's body
            /// rows.
            /// </summary>
            public string KAISYA_CD;
            public int DATA_NO;
            public int DEN_NO;
            public string DEN_YMD;
            public string HAIT_YMD;
            public string SIME_YMD;
            public string TIKU_CD;
            public string TIKU_NM;
            public string SIRSK_CD;
            public string SIRSK_NM1;
            public string SIRSK_NM2;
            public string GOTANTOU;
            /// <summary>
            /// GENKAKE_FL and TAX_PROC_FL are cast straight from integer columns. A value outside
            /// the enums is kept and lands in SetZeiKbnText's default branches.
            /// </summary>
            public FKDef.genmGenKakeFl GENKAKE_FL;
            /// <summary>
            /// KAKOU_FL is compared to genmKakouFl.Kakou. Any other value, 0 included, selects the
            /// purchase radio button.
            /// </summary>
            public int KAKOU_FL;
            public FKDef.genmTaxProcFl TAX_PROC_FL;
            public string JYU_NO;
            public string HTU_NO;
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
            public int KEIJO_FL;
            public string TEKI_CD;
            public string TEKI_NM1;
            public string TEKI_NM2;
            public string MEMO;
            public string FILE_PATH;
            public int IMPORT_FL;
            /// <summary>
            /// TOTAL_KIN is the total stored on the header row and is shown in lblGokeiKin. It is
            /// not recomputed from the body rows.
            /// </summary>
            public decimal TOTAL_KIN;
            /// <summary>1=新規 3=修正後 4=削除前（履歴）、0=現在（D31_SIR_HD）</summary>
            public FKDef.genmLogKbn LOG_FL;
            public string MNT_YMD;
            /// <summary>更新日時（DBの値のまま）。明細履歴はヘッダ履歴と同じ日時で書かれる。</summary>
            public object MNT_YMD_Raw;
            public string MNT_PG_ID;
            public string MNT_PC_NM;
            /// <summary>
            /// INPMAN is the input person's code, used in CompareDataList. INPMAN_RM is its short
            /// name, joined from M29_TANTO.
            /// </summary>
            public string INPMAN;
            public string INPMAN_RM;
            /// <summary>
            /// CNTER comes from the header row and takes part in CompareDataList.
            /// </summary>
            public int CNTER;
            /// <summary>
            /// GokeiKin and GokeiZei start at 0 and are built only by ReadBd's running sums, shown
            /// in lblInpKinSum and lblZeiSum.
            /// </summary>
            public decimal GokeiKin;
            public decimal GokeiZei;
            /// <summary>
            /// Created empty by SetToStructHd and filled in LINE_NO order by ReadBd. typHd is a
            /// struct holding a list reference, so copies of one entry share this list.
            /// </summary>
            public List<typBd> Bd;
        }
        #endregion

        #region "メンバー変数"
        /// <summary>
        /// Detail layout built by SetSpdInfo in the constructor. SpdInitialize,
        /// DispSetting_By_DenpyoKinou, SpdResizeRowCount and the cell setters read it.
        /// </summary>
        private SpdComm2.gtypSpdInfo m_SpdInfo;
        /// <summary>
        /// Assigned only at the end of SubChangeMode. SubModeInit reads it to act only from
        /// RirekiDsp.
        /// </summary>
        private MyMode m_Mode;
        /// <summary>
        /// Entries oldest first: history rows in MNT_YMD order, then at most one current row with
        /// LOG_FL 0. Reads only append, so HensuuClear_On_DataInput must empty it before every new
        /// read.
        /// </summary>
        private List<typHd> m_Rireki = new List<typHd>();
        /// <summary>
        /// Index into m_Rireki of the displayed entry, kept within 0..Count-1 by ErrCheck_1,
        /// SubModeQuickDsp and SubMoveBtnSyori.
        /// </summary>
        private int m_nRirekiPos = 0;
        /// <summary>
        /// Data number that ErrCheck_1 and SubModeQuickDsp pass to the reads. It is reset to 0 in
        /// Load and SubModeKeyInp, and set directly by SubModeQuickDsp.
        /// </summary>
        private int m_nDataNo = 0;
        /// <summary>
        /// When true, SubModeInit reopens the slip reference through F4 after returning to key
        /// input.
        /// </summary>
        private bool m_bAutoDenpyoBox = false;
        /// <summary>
        /// Window handle of the calling program, from the launch arguments. When it is nonzero,
        /// FormClosing brings that window back to the front.
        /// </summary>
        private int m_Yobidasimoto_Handle = 0;
        /// <summary>
        /// Bold and regular fonts for the move buttons, created once in Load. RefreshRireki only
        /// swaps them and creates no new fonts.
        /// </summary>
        private Font m_fntBold;
        private Font m_fntUnBold;
        #endregion

        #region "コンストラクタ・フォームイベント"
        /// <summary>
        /// The constructor wires events and builds the spread layout (m_SpdInfo); Load needs that
        /// layout later. The first error from a builder or an exception goes to strErrorMessage,
        /// and finally shows it.
        /// </summary>
        public FRM_DR31_001()
        {
            // Every later step touches designer fields, so InitializeComponent has to run first.
            InitializeComponent();

            string strErrorMessage = "";
            try
            {
                // lblSetumei starts empty and is refilled by ShowSetumei whenever a wired control
                // gets focus.
                this.Text = lblFrmTitle.Text;
                lblSetumei.Text = "";

                this.Load += FRM_DR31_001_Load;
                this.EnabledChanged += FRM_DR31_001_EnabledChanged;
                this.KeyDown += FRM_DR31_001_KeyDown;
                this.FormClosing += FRM_DR31_001_FormClosing;
                txtDenNo.KeyDown += txtDenNo_KeyDown;
                txtDenNo.Validating += txtDenNo_Validating;
                txtDenNo.KeyPress += txtNrmCtrl_KeyPress;
                txtDenNo.DropDownOpening += NrmCtrl_DropDownOpening;
                // These controls share NrmCtl_GotFocus, so the help line follows focus. spd1 gets
                // its own handler.
                foreach (Control c in new Control[] { txtDenNo, btnMemo, btnMoveFirst, btnMovePrevious, btnMoveNext, btnMoveLast,
                                                      btnF5, btnF6, btnF7, btnF8, btnF9, btnF10, btnF11, btnF12 })
                {
                    c.GotFocus += NrmCtl_GotFocus;
                }
                spd1.GotFocus += spd1_GotFocus;
                spd1.EnabledChanged += spd1_EnabledChanged;
                btnMemo.Click += btnMemo_Click;
                // The four move buttons share one Click handler.
                btnMoveFirst.Click += btnMove_Click;
                btnMovePrevious.Click += btnMove_Click;
                btnMoveNext.Click += btnMove_Click;
                btnMoveLast.Click += btnMove_Click;
                lblFilePath.LinkClicked += lblFilePath_LinkClicked;

                SetNrmCtlProperty();

                // Both layout steps return 0 on success. The first nonzero result stops the
                // constructor, and finally shows the message it left.
                if (SpdMakeNamedStyle(ref strErrorMessage) != 0) return;
                if (SetSpdInfo(ref strErrorMessage) != 0) return;
            }
            catch (Exception ex)
            {
                // The message combines the exception text with the type and method name taken from
                // the current stack frame.
                StackFrame sf = new StackTrace().GetFrame(0);
                strErrorMessage = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (strErrorMessage != "")
                {
                    MessageBox.Show(strErrorMessage, "仕入更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    // Abort is set only when a message was shown, so a failed construction is
                    // visible through DialogResult.
                    this.DialogResult = DialogResult.Abort;
                }
            }
        }

        private void FRM_DR31_001_Load(object sender, EventArgs e)
        {
            // initOk becomes true only after every step has run. finally uses it to fall back to
            // InitErr after any early return or exception.
            string strErrorMessage = "";
            string strValue = "";
            bool initOk = false;

            try
            {
                // Registers this program's window handle as the active one. A negative result
                // stops startup here.
                if (FK01.FK01_UpdateActivePG(FK01.gstrPgID, this.Handle, ref strErrorMessage) < 0) return;

                // Each setup step returns 0 on success. Any other value stops the chain and leaves
                // initOk false.
                if (SetShortcutsAll(ref strErrorMessage) != 0) return;
                if (DispSetting_By_Unyou(ref strErrorMessage) != 0) return;
                if (DispSetting_By_DenpyoKinou(ref strErrorMessage) != 0) return;
                // Runs after DispSetting_By_Unyou and DispSetting_By_DenpyoKinou, so it collapses
                // header rows based on the visibility they leave.
                if (ShrinkHeaderPanel(ref strErrorMessage) != 0) return;
                // SpdInitialize depends on m_SpdInfo, which the constructor built.
                if (SpdInitialize(ref strErrorMessage) != 0) return;

                //最後に終了した時のサイズを復元
                if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, this.Name, "WindowState", ref strValue) == 0 && Microsoft.VisualBasic.Information.IsNumeric(strValue))
                {
                    // The stored value is the int of FormWindowState that FormClosing writes.
                    // Maximized restores only the state. Minimized restores nothing, so the form
                    // never starts minimized. Normal restores position and size, each key only if
                    // it is numeric.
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

                // Both fonts derive from btnMoveFirst's font, so only the bold flag differs
                // between them.
                m_fntBold = new Font(btnMoveFirst.Font, btnMoveFirst.Font.Style | FontStyle.Bold);
                m_fntUnBold = new Font(btnMoveFirst.Font, btnMoveFirst.Font.Style & ~FontStyle.Bold);

                m_nDataNo = 0;

                // 起動引数(呼出元ハンドル, データNo)付きで呼ばれた時はクイック表示、それ以外は伝票No入力
                string[] addParam = FK01.gstrAddParam ?? new string[0];
                if (addParam.Length >= 3 && Microsoft.VisualBasic.Information.IsNumeric(addParam[2]))
                {
                    if (Microsoft.VisualBasic.Information.IsNumeric(addParam[1])) m_Yobidasimoto_Handle = int.Parse(addParam[1]);
                    // SubModeQuickDsp handles its own errors and switches to InitErr itself, so
                    // initOk still becomes true after it returns.
                    SubModeQuickDsp(int.Parse(addParam[2]));
                }
                else
                {
                    SubModeKeyInp();
                }

                initOk = true;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                strErrorMessage = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                // Any early return or exception above leaves the form in InitErr mode, with the
                // data groups hidden.
                if (!initOk)
                {
                    SubChangeMode(MyMode.InitErr);
                }
                if (strErrorMessage != "")
                {
                    // The form is shown before the message box, so the box appears over a visible
                    // window.
                    base.Show();
                    MessageBox.Show(strErrorMessage, "仕入更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// The reading routines disable the form while they work. That switches to the wait cursor
        /// and starts the progress animation, and re-enabling them stops both.
        /// </summary>
        private void FRM_DR31_001_EnabledChanged(object sender, EventArgs e)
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

        /// <summary>
        /// Ctrl+Up, Ctrl+Left, Ctrl+Right and Ctrl+Down map to first, previous, next and last.
        /// </summary>
        private void FRM_DR31_001_KeyDown(object sender, KeyEventArgs e)
        {
            Button btn = null;
            switch (e.KeyCode)
            {
                case Keys.Up: btn = btnMoveFirst; break;
                case Keys.Left: btn = btnMovePrevious; break;
                case Keys.Right: btn = btnMoveNext; break;
                case Keys.Down: btn = btnMoveLast; break;
            }
            // Acts only in RirekiDsp, where pnlRireki is visible, and only if the button is
            // enabled. Focus moves to the button so the help line matches, and e.Handled keeps the
            // key from reaching the focused control.
            if (btn != null && e.Control && btn.Enabled && pnlRireki.Visible)
            {
                e.Handled = true;
                btn.Focus();
                SubMoveBtnSyori(btn);
            }
        }

        /// <summary>
        /// Ends the reference session, logs the close and saves window state and bounds. Any
        /// exception is swallowed so it can never block closing.
        /// </summary>
        private void FRM_DR31_001_FormClosing(object sender, FormClosingEventArgs e)
        {
            try
            {
                FK03Sir.EndSansyo();

                FK01.FK01_WriteOpeLog("終了", "");

                // Bounds are saved even when the form is maximized; Load ignores them in that
                // case.
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "WindowState", ((int)this.WindowState).ToString());
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "GamenLeft", this.Left.ToString());
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "GamenTop", this.Top.ToString());
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "GamenWidth", this.Width.ToString());
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "GamenHeight", this.Height.ToString());

                // Only a form started with a caller handle returns focus to that caller.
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

        /// <summary>
        /// The editor's own drop-down is always cancelled. For txtDenNo, the F4 path of
        /// txtDenNo_KeyDown opens the slip reference instead.
        /// </summary>
        private void NrmCtrl_DropDownOpening(object sender, GrapeCity.Win.Editors.DropDownOpeningEventArgs e)
        {
            // ドロップダウンボタンは F4 と同じ伝票参照を開く
            e.Cancel = true;
            if (((Control)sender).Name == txtDenNo.Name)
            {
                txtDenNo_KeyDown(sender, new KeyEventArgs(Keys.F4));
            }
        }

        private void NrmCtl_GotFocus(object sender, EventArgs e)
        {
            // The help text depends only on the control name; the row and column are passed as -1.
            ShowSetumei(((Control)sender).Name, -1, -1);
        }

        /// <summary>
        /// A full-width space typed into the box is swallowed and treated as a Space key press.
        /// </summary>
        private void txtNrmCtrl_KeyPress(object sender, KeyPressEventArgs e)
        {
            // 全角スペースはスペースキーと同じく伝票参照を開く
            if (e.KeyChar == '　')
            {
                e.Handled = true;
                txtDenNo_KeyDown(sender, new KeyEventArgs(Keys.Space));
            }
        }

        /// <summary>ファイル欄のリンクで、伝票に付けられたファイルを開く。</summary>
        private void lblFilePath_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Process.Start opens the trimmed path with its associated program. An empty path does
            // nothing, and any failure is shown as a message, not thrown.
            try
            {
                if (lblFilePath.Text.Trim() != "")
                {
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
            // Example: Kake with DenSoto gives "掛仕入－伝票毎－外税". An unknown cash or credit flag gives
            // six spaces before the dash, and an unknown tax mode gives "不課税".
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

        /// <summary>同じ伝票Noの仕入データが複数あるとき、一覧から一つを選ばせる。</summary>
        private int ShowSansyoForDenNo(List<FK03Sir.gtypFK03Sir> PI_DataLst, ref int PO_SelIdx)
        {
            // Stays -255 unless FK05.ShowSansyo returns 0, so the caller can tell a choice from a
            // cancel by the return value.
            int rtn = -255;
            FK05.gtypFK05ColStyles t = new FK05.gtypFK05ColStyles();
            List<FK05.gtypFK05Data> lstData = new List<FK05.gtypFK05Data>();
            PO_SelIdx = 0;
            t.Initialize();
            // The first three columns stay frozen while the list scrolls sideways.
            t.FrozenColCnt = 3;
            // The data-number column has width 0, so its value is carried in each row without
            // being seen.
            t.Col_0 = new FK05.gtypFK05ColStyle { Title = "データNo", HAlign = CellHorizontalAlignment.Right, Width = 0, Visible = true };
            t.Col_1 = new FK05.gtypFK05ColStyle { Title = "伝票No", HAlign = CellHorizontalAlignment.Right, Width = 70, Visible = true };
            t.Col_2 = new FK05.gtypFK05ColStyle { Title = "仕入日", HAlign = CellHorizontalAlignment.Center, Width = 80, Visible = true };
            t.Col_3 = new FK05.gtypFK05ColStyle { Title = "発注No", HAlign = CellHorizontalAlignment.Right, Width = 70, Visible = true };
            t.Col_4 = new FK05.gtypFK05ColStyle { Title = "仕入先名１", HAlign = CellHorizontalAlignment.Left, Width = 140, Visible = true };
            t.Col_5 = new FK05.gtypFK05ColStyle { Title = "仕入先名２", HAlign = CellHorizontalAlignment.Left, Width = 120, Visible = true };
            t.Col_6 = new FK05.gtypFK05ColStyle { Title = "担当者略名", HAlign = CellHorizontalAlignment.Left, Width = 80, Visible = true };
            // One list row per candidate, in the order of PI_DataLst, so the selected index maps
            // back to the same element.
            foreach (FK03Sir.gtypFK03Sir r in PI_DataLst)
            {
                FK05.gtypFK05Data d = new FK05.gtypFK05Data();
                d.Initialize();
                d.Fld_0 = r.DATA_NO.ToString();
                d.Fld_1 = r.DEN_NO.ToString();
                // Only 8-character dates are formatted with slashes; anything else, or null as "",
                // is shown as stored.
                d.Fld_2 = (r.DEN_YMD ?? "").Length == 8 ? Com06.ToYMDFormat(r.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) : (r.DEN_YMD ?? "");
                d.Fld_3 = r.HTU_NO ?? "";
                d.Fld_4 = r.SIRSK_NM1 ?? "";
                d.Fld_5 = r.SIRSK_NM2 ?? "";
                d.Fld_6 = r.TAN_RM ?? "";
                lstData.Add(d);
            }
            if (FK05.ShowSansyo(this, "伝票No", t, lstData, ref PO_SelIdx, false) == 0)
            {
                rtn = 0;
            }
            // An out-of-range index such as -1 or Count is reset to 0, so the caller can always
            // index PI_DataLst. Whether anything was chosen shows only in the return value.
            if (PO_SelIdx < 0 || PO_SelIdx >= PI_DataLst.Count) PO_SelIdx = 0;
            return rtn;
        }
        #endregion

        #region "画面設定"
        /// <summary>規格欄の見出しを運用設定の名称にし、摘要欄を使うかどうかに従わせる。</summary>
        private int DispSetting_By_DenpyoKinou(ref string PO_ErrMsg)
        {
            // Any exception is turned into a message, and -255 is returned.
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                // A ref local points straight into the Fld array, so Dan and Retu are read without
                // copying the struct.
                ref SpdComm2.gtypSpdFldInfo fld = ref m_SpdInfo.Fld[(int)fldId.fldPkey];
                // Writes the configured title into the column-header cell at the KIKAKU field's
                // block row (Dan) and column (Retu).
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
            // Header row panels with no visible child are collapsed, then the header group is
            // fitted to the lowest remaining panel.
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                int bottom = 0;
                foreach (Control ctl in pnlHd.Controls)
                {
                    // Only direct children of pnlHd whose exact type name is "Panel" are
                    // considered; other controls are skipped.
                    if (ctl.GetType().Name != "Panel") continue;
                    bool visible = false;
                    foreach (Control c2 in ctl.Controls)
                    {
                        // One visible child is enough to keep the panel.
                        if (c2.Visible) { visible = true; break; }
                    }
                    if (!visible)
                    {
                        // A hidden row is disabled and set to height 0, so it takes no space in
                        // the group.
                        ctl.Enabled = false;
                        ctl.Height = 0;
                    }
                }
                foreach (Control ctl in pnlHd.Controls)
                {
                    // bottom ends as the largest Top + Height among the panels, collapsed ones
                    // included.
                    if (ctl.GetType().Name == "Panel" && ctl.Top + ctl.Height > bottom) bottom = ctl.Top + ctl.Height;
                }
                // Example: if the lowest panel has Top 120 and Height 25, grpHd becomes 120 + 25 +
                // 37 = 182 high.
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

        /// <summary>スプレッド初期化（読み取り専用、列数と表示列は m_SpdInfo から）。</summary>
        private int SpdInitialize(ref string PO_ErrMsg)
        {
            // Sets spread behaviour and hides every column that no displayed field uses.
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                spd1.TabStripPolicy = TabStripPolicy.Always;
                spd1.Dock = DockStyle.Fill;
                FpSpread spdTemp = spd1;
                // The helpers take the spread by ref, so a local copy of the reference is passed,
                // and it is reset before the second call.
                SpdComm.SetFocusIndicator(ref spdTemp);
                spdTemp = spd1;
                SpdComm.ChangeInputmap(ref spdTemp);
                spd1.SelectionBlockOptions = SelectionBlockOptions.None;

                SheetView sheet = spd1_Main;
                sheet.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single;
                sheet.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell;
                sheet.OperationMode = OperationMode.ReadOnly;
                sheet.Rows.Default.Height = 20f;

                // Columns ColCnt_Dsp to ColCnt_All - 1 are always hidden. They hold data that is
                // not displayed.
                sheet.ColumnCount = m_SpdInfo.ColCnt_All;
                sheet.Columns[m_SpdInfo.ColCnt_Dsp, m_SpdInfo.ColCnt_All - 1].Visible = false;

                bool[] visible = new bool[m_SpdInfo.ColCnt_Dsp];
                // Stops before fldTokuBunrui (36), so the hidden sequence field never marks a
                // column visible.
                for (int i = 0; i < (int)fldId.fldTokuBunrui; i++)
                {
                    SpdComm2.gtypSpdFldInfo fld = m_SpdInfo.Fld[i];
                    if (!fld.IsDisp) continue;
                    // A displayed field marks every column it spans. Example: Retu 4 and ColSpan 2
                    // mark columns 4 and 5.
                    for (int j = fld.Retu; j <= fld.Retu + fld.ColSpan - 1; j++) visible[j] = true;
                }
                for (int j = 0; j < visible.Length; j++)
                {
                    // Columns within the display range that no displayed field covers are hidden.
                    if (!visible[j]) sheet.Columns[j].Visible = false;
                }
                // Starts with no rows; SpdResizeRowCount adds them for each entry shown.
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

        private void ShowSetumei(string PI_CtrlName, int PI_Row = -1, int PI_Col = -1)
        {
            // Cleared first, so a control name not in the switch, such as btnF5, leaves the help
            // line empty.
            lblSetumei.Text = "";
            switch (PI_CtrlName)
            {
                case "txtDenNo": lblSetumei.Text = "【伝票No】対象の伝票Noを入力します"; break;
                case "spd1": lblSetumei.Text = "【明細情報】明細の内容を表示しています。表示しきれていない列や行がある場合は、矢印キー等でスクロールします"; break;
                case "btnMemo": lblSetumei.Text = "【メモ】伝票のメモを表示します"; break;
                case "btnMoveFirst": lblSetumei.Text = "【先頭に移動】最初の履歴データに移動します。ショートカットキーは Ctrl＋↑ です"; break;
                case "btnMovePrevious": lblSetumei.Text = "【前に移動】一つ前の履歴データに移動します。ショートカットキーは Ctrl＋← です"; break;
                case "btnMoveNext": lblSetumei.Text = "【次に移動】一つ後の履歴データに移動します。ショートカットキーは Ctrl＋→ です"; break;
                case "btnMoveLast": lblSetumei.Text = "【最終に移動】最後の履歴データに移動します。ショートカットキーは Ctrl＋↓ です"; break;
                case "btnF6": lblSetumei.Text = "【取消】伝票指定に戻ります"; break;
                case "btnF12": lblSetumei.Text = "【終了】この画面を終了します"; break;
            }
        }
        #endregion

        #region "モード"
        /// <summary>
        /// Sets visibility and enabling for the given mode, then records it in m_Mode.
        /// </summary>
        private void SubChangeMode(MyMode PI_Mode)
        {
            // keyInp enables pnlKey's input controls. dsp covers both display modes, which show
            // the header and body groups.
            bool keyInp = PI_Mode == MyMode.KeyInp;
            bool dsp = PI_Mode == MyMode.RirekiDsp || PI_Mode == MyMode.QuickDsp;

            // grpKey stays visible in every mode except InitErr. In display modes its children are
            // only disabled, so the slip number stays readable.
            grpKey.Enabled = PI_Mode != MyMode.InitErr;
            grpKey.Visible = PI_Mode != MyMode.InitErr;
            Control ctl = pnlKey;
            SetChildCtrlEnabled(ref ctl, keyInp);
            grpHd.Enabled = dsp;
            grpHd.Visible = dsp;
            grpBd.Enabled = dsp;
            grpBd.Visible = dsp;
            // The navigation panel belongs to RirekiDsp alone. Quick display shows one entry
            // without moving between entries.
            pnlRireki.Enabled = PI_Mode == MyMode.RirekiDsp;
            pnlRireki.Visible = PI_Mode == MyMode.RirekiDsp;
            lblMntPgId.Visible = dsp;
            lblMntPcNm.Visible = dsp;
            // F6, which returns to key input, is usable only in RirekiDsp.
            SyoriBtnChg(FRM_COM01_001.SyoriBtnIdxCom.F6, PI_Mode == MyMode.RirekiDsp ? FRM_COM01_001.SyoriBtnState.CanUse : FRM_COM01_001.SyoriBtnState.OutOfUse);
            m_Mode = PI_Mode;
        }

        /// <summary>
        /// Walks the container tree. Only the listed editor, check, radio and button types are
        /// switched, so labels keep their state.
        /// </summary>
        private void SetChildCtrlEnabled(ref Control PI_Container, bool PI_ChildEnabled)
        {
            foreach (Control ctlItem in PI_Container.Controls)
            {
                Control ctl = ctlItem;
                // TypeName returns the class name, so derived classes with other names are not
                // switched.
                switch (Microsoft.VisualBasic.Information.TypeName(ctl))
                {
                    case "Ctl_GcColorText":
                    case "Ctl_GcColorNum":
                    case "Ctl_GcColorDate":
                    case "Ctl_GcColorCombo":
                    case "Ctl_GcCdBox":
                    case "Ctl_ColorCheck":
                    case "Ctl_ColorRadio":
                    case "Button":
                        ctl.Enabled = PI_ChildEnabled;
                        break;
                    case "Panel":
                    case "GroupBox":
                        // Panels and group boxes are not disabled themselves; the walk recurses
                        // into their children.
                        if (ctl.HasChildren) SetChildCtrlEnabled(ref ctl, PI_ChildEnabled);
                        break;
                }
            }
        }

        /// <summary>伝票No入力（初期状態）</summary>
        private void SubModeKeyInp()
        {
            // Modified is reset with the text, so the emptied box does not count as an edit.
            txtDenNo.Text = "";
            txtDenNo.Modified = false;
            m_nDataNo = 0;
            lblHtuNo.Text = "";
            lblJyuNo.Text = "";
            lblSirskCd.Text = "";
            lblSirskNm1.Text = "";
            lblSirskNm2.Text = "";
            lblZeiKbn.Text = "";
            // Clears the history list and its labels; the header labels cleared above are the ones
            // shown in the key area.
            HensuuClear_On_DataInput();
            SubChangeMode(MyMode.KeyInp);
            // Shows the form before focusing, because a control on a hidden form cannot take
            // focus.
            base.Show();
            if (txtDenNo.Enabled) txtDenNo.Focus();
        }

        /// <summary>F6：履歴表示から伝票No入力へ戻る（伝票参照から選んでいたら、参照をもう一度開く）。</summary>
        private void SubModeInit()
        {
            // Does nothing outside RirekiDsp, so F6 has no effect in key input, quick display or
            // after a startup error.
            if (m_Mode != MyMode.RirekiDsp) return;
            // The slip number and the loaded entries are left as they are. Only the mode changes,
            // which hides the header and body.
            SubChangeMode(MyMode.KeyInp);
            txtDenNo.Focus();
            if (m_bAutoDenpyoBox)
            {
                txtDenNo_KeyDown(txtDenNo, new KeyEventArgs(Keys.F4));
            }
        }

        /// <summary>
        /// Must run before each read, because the reading routines only append to m_Rireki.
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
            // lblNotice is turned on again only by SubModeQuickDsp, for a deleted slip.
            lblNotice.Visible = false;
        }

        /// <summary>伝票No（m_nDataNo）の履歴を読み、最新の履歴を表示する。</summary>
        private void SubModeRirekiDsp()
        {
            // focusCtl is set by ErrCheck_1 on an input error, or to btnMovePrevious on success.
            // finally focuses it once the form is enabled again.
            string ERR_MSG = "";
            Control focusCtl = null;
            try
            {
                // Disabling the form shows the wait cursor and progress animation through
                // EnabledChanged.
                this.Enabled = false;
                FK01.FK01_WriteOpeLog("表示", "仕入No: " + txtDenNo.Text);
                HensuuClear_On_DataInput();
                // ErrCheck_1 does the reading and leaves m_nRirekiPos at the newest entry.
                if (ErrCheck_1(ref focusCtl, ref ERR_MSG) != 0) return;

                // The count label is set after any duplicate current row has been removed by
                // ErrCheck_1.
                lblRirekiCnt.Text = m_Rireki.Count.ToString();
                if (RefreshRireki(ref ERR_MSG) != 0) return;

                SubChangeMode(MyMode.RirekiDsp);
                focusCtl = btnMovePrevious;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                ERR_MSG = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                this.Enabled = true;
                // Focus is set only after re-enabling, and only to a control that is enabled and
                // visible.
                if (focusCtl != null && focusCtl.Enabled && focusCtl.Visible) focusCtl.Focus();
                if (ERR_MSG != "")
                {
                    MessageBox.Show(ERR_MSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>他PGからデータNo指定で起動：現在の仕入データ（削除済みなら削除前の履歴）を表示する。</summary>
        private void SubModeQuickDsp(int PI_DataNo)
        {
            string ERR_MSG = "";
            bool isOk = false;
            try
            {
                this.Enabled = false;
                HensuuClear_On_DataInput();
                m_nDataNo = PI_DataNo;

                // The current slip comes first. 15 means no current row, so only its delete-time
                // history entries are read.
                int ret = Read_D31_SIR_HD(m_nDataNo, ref ERR_MSG);
                if (ret == 15)
                {
                    ret = Read_DR31_SIR_HD_LOG(m_nDataNo, ref ERR_MSG, true);
                    if (ret == 15)
                    {
                        // Neither a current row nor a delete entry exists, so a not-found message
                        // replaces the empty one.
                        ERR_MSG = "指定された仕入伝票は存在しません。\r\n（仕入データヘッダ　データNo[" + m_nDataNo.ToString() + "]）";
                    }
                }
                // Any nonzero result, whether 15 or -255, ends here. finally then switches to
                // InitErr and shows the message.
                if (ret != 0) return;

                // Index 0 is the current row if it was found. Otherwise it is the oldest delete
                // entry, since history rows come in MNT_YMD order.
                m_nRirekiPos = 0;
                typHd hd = m_Rireki[0];
                txtDenNo.Text = hd.DEN_NO.ToString();
                if (RefreshRireki(ref ERR_MSG) != 0) return;
                // The notice shows only when the displayed entry is a delete-time history entry,
                // not the current row.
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
                // On failure the data groups are hidden. On success focus goes to F12, since there
                // is nothing else to move through.
                if (!isOk) SubChangeMode(MyMode.InitErr);
                this.Enabled = true;
                base.Show();
                if (isOk) btnF12.Focus();
                if (ERR_MSG != "")
                {
                    MessageBox.Show(ERR_MSG, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>伝票Noの入力チェックと、履歴＋現在データの読み込み。</summary>
        private int ErrCheck_1(ref Control PO_FocusCtl, ref string PO_ErrMsg)
        {
            // Checks the slip number and fills m_Rireki with the history and current data. It
            // returns 0, or -255 with a message and a control to focus.
            PO_FocusCtl = null;
            PO_ErrMsg = "";
            // Only an empty text is rejected here. The reads use m_nDataNo, which must already
            // match the entered slip.
            if (txtDenNo.Text == "")
            {
                PO_FocusCtl = txtDenNo;
                PO_ErrMsg = "伝票Noを入力して下さい。";
                return -255;
            }
            // A result of 15 (no history) is not an error here. Only negative results stop the
            // check.
            if (Read_DR31_SIR_HD_LOG(m_nDataNo, ref PO_ErrMsg, false) < 0) { PO_FocusCtl = txtDenNo; return -255; }
            // The current row is appended last with LOG_FL 0. A 15 (for example, a deleted slip)
            // leaves only history entries.
            if (Read_D31_SIR_HD(m_nDataNo, ref PO_ErrMsg) < 0) { PO_FocusCtl = txtDenNo; return -255; }
            if (m_Rireki.Count == 0)
            {
                PO_FocusCtl = txtDenNo;
                PO_ErrMsg = "入力された伝票Noは存在しません。";
                return -255;
            }
            // 最後に足した現在データ（LOG_FL = 0）が直前の履歴と同じなら、現在データは外す
            if (m_Rireki.Count > 1 && (int)m_Rireki[m_Rireki.Count - 1].LOG_FL == 0)
            {
                typHd last = m_Rireki[m_Rireki.Count - 1], prev = m_Rireki[m_Rireki.Count - 2];
                int cmp = CompareDataList(ref last, ref prev, ref PO_ErrMsg);
                // Example: Insert, Update and current entries, where current equals Update, leave
                // two entries. A 50 keeps all three, and -255 aborts with CompareDataList's
                // message.
                if (cmp == 0) m_Rireki.RemoveAt(m_Rireki.Count - 1);
                else if (cmp != 50) { PO_FocusCtl = txtDenNo; return -255; }
            }
            // The newest entry is shown first.
            m_nRirekiPos = m_Rireki.Count - 1;
            return 0;
        }
        #endregion

        #region "履歴表示"
        /// <summary>
        /// Shows m_Rireki[m_nRirekiPos] in the header labels, the spread and the history labels. It
        /// returns 0, or -255 with the message.
        /// </summary>
        private int RefreshRireki(ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                // An out-of-range position throws and ends up as the error message in catch.
                typHd hd = m_Rireki[m_nRirekiPos];

                lblHtuNo.Text = hd.HTU_NO;
                lblJyuNo.Text = hd.JYU_NO;
                lblSirskCd.Text = hd.SIRSK_CD;
                lblSirskNm1.Text = hd.SIRSK_NM1;
                lblSirskNm2.Text = hd.SIRSK_NM2;
                // Builds lblZeiKbn from the cash or credit flag and the tax mode.
                SetZeiKbnText(hd.GENKAKE_FL, hd.TAX_PROC_FL);

                lblDenYmd.Text = Com06.ToYMDFormat(hd.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD);
                lblHaitYmd.Text = Com06.ToYMDFormat(hd.HAIT_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD);
                lblSimeYmd.Text = Com06.ToYMDFormat(hd.SIME_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD);
                chkKeijoFl.Checked = hd.KEIJO_FL != 0;
                radKakouFl_Kakou.Checked = hd.KAKOU_FL == (int)FKDef.genmKakouFl.Kakou;
                radKakouFl_Sir.Checked = hd.KAKOU_FL != (int)FKDef.genmKakouFl.Kakou;
                // Only Cash selects the cash radio button; any other value, 0 included, selects
                // credit.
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

                // The raw memo is stored in a static shared value, so it always holds the memo of
                // the last entry displayed.
                MDL_DR31_Main.g_sMemo = hd.MEMO ?? "";
                // A memo of only whitespace counts as empty.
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
                // Line breaks become spaces, so a multi-line memo fits the one-line label.
                lblMemo.Text = (hd.MEMO ?? "").Trim().Replace("\r", " ").Replace("\n", " ");

                // The spread is filled before the totals. If it fails, the totals and history
                // labels keep their previous values.
                if (SetSpdFromList(hd.Bd, ref PO_ErrMsg) != 0) return ret;

                SetNumericLabelText(lblInpKinSum, hd.GokeiKin);
                SetNumericLabelText(lblZeiSum, hd.GokeiZei);
                SetNumericLabelText(lblGokeiKin, hd.TOTAL_KIN);

                // Shown as one-based. Example: index 0 of 3 shows "1".
                lblRirekiPos.Text = (m_nRirekiPos + 1).ToString();
                lblInpManRm.Text = hd.INPMAN_RM;
                lblMntYmd.Text = hd.MNT_YMD;
                // Cast to int, so values outside the enum fall to "(不明)" and 0 marks the current
                // row.
                switch ((int)hd.LOG_FL)
                {
                    case (int)FKDef.genmLogKbn.Insert: lblLogFl.Text = "新規"; lblLogFl.ForeColor = Color.Green; break;
                    case (int)FKDef.genmLogKbn.Update: lblLogFl.Text = "修正後"; lblLogFl.ForeColor = Color.Blue; break;
                    case (int)FKDef.genmLogKbn.Delete: lblLogFl.Text = "削除前"; lblLogFl.ForeColor = Color.Red; break;
                    case 0: lblLogFl.Text = "現在"; lblLogFl.ForeColor = Color.Black; break;
                    default: lblLogFl.Text = "(不明)"; lblLogFl.ForeColor = Color.Black; break;
                }
                // Bold marks the directions that can still move. Example: with 3 entries at index
                // 0, First and Previous are regular and Next and Last are bold.
                btnMoveFirst.Font = m_nRirekiPos > 0 ? m_fntBold : m_fntUnBold;
                btnMovePrevious.Font = btnMoveFirst.Font;
                btnMoveLast.Font = m_nRirekiPos < m_Rireki.Count - 1 ? m_fntBold : m_fntUnBold;
                btnMoveNext.Font = btnMoveLast.Font;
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

        /// <summary>
        /// Moves m_nRirekiPos for the given button and redisplays; beeps instead when already at
        /// that end.
        /// </summary>
        private void SubMoveBtnSyori(Button PI_Button)
        {
            string wkErrMsg = "";
            try
            {
                if (PI_Button == btnMoveFirst || PI_Button == btnMovePrevious)
                {
                    // At index 0, First and Previous only beep, and the position stays as it is.
                    if (m_nRirekiPos <= 0) { System.Media.SystemSounds.Beep.Play(); return; }
                    m_nRirekiPos = PI_Button == btnMoveFirst ? 0 : m_nRirekiPos - 1;
                }
                else if (PI_Button == btnMoveNext || PI_Button == btnMoveLast)
                {
                    if (m_nRirekiPos >= m_Rireki.Count - 1) { System.Media.SystemSounds.Beep.Play(); return; }
                    // Last jumps to Count - 1, and Next adds 1. The guard above keeps both within
                    // range.
                    m_nRirekiPos = PI_Button == btnMoveLast ? m_Rireki.Count - 1 : m_nRirekiPos + 1;
                }
                else
                {
                    // Any other button is ignored.
                    return;
                }
                // RefreshRireki reports errors through wkErrMsg, which finally shows.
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

        /// <summary>
        /// Negative values show in red. The format rounds to whole units with thousands separators,
        /// for example 1234567 becomes "1,234,567".
        /// </summary>
        private void SetNumericLabelText(Label PI_Label, decimal PI_Value)
        {
            if (PI_Label == null) return;
            PI_Label.ForeColor = PI_Value < 0 ? Color.Red : Color.Black;
            PI_Label.Text = PI_Value.ToString("#,##0");
        }

        /// <summary>
        /// Each detail line takes DanSuu sheet rows. Example: 3 lines with DanSuu 2 need 6 rows.
        /// </summary>
        private int SpdResizeRowCount(int PI_BdCount, ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                int rowCount = PI_BdCount * m_SpdInfo.DanSuu;
                // Extra rows are cut off first, then missing ones are added at the end one at a
                // time.
                if (spd1_Main.RowCount > rowCount) spd1_Main.RowCount = rowCount;
                while (spd1_Main.RowCount < rowCount)
                {
                    SheetView sheet = spd1_Main;
                    // Each new row goes at the current RowCount, which grows by one per call until
                    // the target is reached.
                    SpdComm2.AddNewRow(ref m_SpdInfo, ref sheet, spd1_Main.RowCount, SpdComm2.cellBorderType.Meisai_Top, null);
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

        /// <summary>
        /// Writes to the field's row offset (Dan) from the block's first row, at its column (Retu).
        /// null is written as "". The change flag from the write is not used.
        /// </summary>
        private void SetStr(fldId f, int rowOrg, string v)
        {
            bool chg = false;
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

        /// <summary>
        /// Resizes the sheet to the entry's lines, then writes every field of each line into its
        /// block.
        /// </summary>
        private int SetSpdFromList(List<typBd> PI_Bd, ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                if (SpdResizeRowCount(PI_Bd.Count, ref PO_ErrMsg) != 0) return ret;
                for (int ii = 0; ii < PI_Bd.Count; ii++)
                {
                    typBd b = PI_Bd[ii];
                    int r = ii * m_SpdInfo.DanSuu;
                    // The row header shows the slip's own line number, not the list index.
                    spd1_Main.RowHeader.Cells[r, 0].Value = b.LINE_NO;
                    SetStr(fldId.fldJgyoKbn, r, b.HTU_NO);
                    // A 0 order line number is shown as an empty cell.
                    SetStr(fldId.fldNyuKbn, r, b.HLINE_NO != 0 ? b.HLINE_NO.ToString() : "");
                    SetStr(fldId.fldHinmku, r, b.DENKU_RM);
                    SetStr(fldId.fldPno, r, b.HIN_CD);
                    SetStr(fldId.fldPkey, r, b.KIKAKU);
                    SetStr(fldId.fldSpel2, r, b.HIN_NM1);
                    SetDec(fldId.fldSunpou1, r, b.SUNPOU_1);
                    SetDec(fldId.fldKouSa1, r, b.KOUSA_1_P);
                    SetDec(fldId.fldKouSa1_2, r, b.KOUSA_1_N);
                    SetDec(fldId.fldSunpou2, r, b.SUNPOU_2);
                    SetDec(fldId.fldKouSa2, r, b.KOUSA_2_P);
                    SetDec(fldId.fldKouSa2_2, r, b.KOUSA_2_N);
                    SetDec(fldId.fldSunpou3, r, b.SUNPOU_3);
                    SetDec(fldId.fldKouSa3, r, b.KOUSA_3_P);
                    SetDec(fldId.fldKouSa3_2, r, b.KOUSA_3_N);
                    SetDec(fldId.fldSunpou4, r, b.SUNPOU_4);
                    SetDec(fldId.fldKouSa4, r, b.KOUSA_4_P);
                    SetDec(fldId.fldKouSa4_2, r, b.KOUSA_4_N);
                    SetDec(fldId.fldTaniJyu, r, b.TANI_JUR);
                    SetDec(fldId.fldSir_Sur, r, b.SUR);
                    SetDec(fldId.fldSir_Jyu, r, b.JUR);
                    SetStr(fldId.fldJskHinNm, r, b.SOUKO_RM);
                    SetStr(fldId.fldSuAlert, r, b.LOT_NO);
                    SetStr(fldId.fldSuKbn, r, b.LOT_RENBAN != 0 ? b.LOT_RENBAN.ToString() : "");
                    SetStr(fldId.fldTaniNm, r, b.G_TANKA_KBN);
                    SetStr(fldId.fldSirHinTx1, r, b.SUR_TANI_NM);
                    SetBool(fldId.fldE_Youbi, r, b.CHOKUSO_FL != 0);
                    SetDec(fldId.fldJyuTan, r, b.TANKA);
                    SetDec(fldId.fldSirKin, r, b.KIN);
                    SetStr(fldId.fldSirHinTx2, r, b.BIKOU);
                    SetStr(fldId.fldSirHinTx3, r, b.MILL_NO);
                    SetStr(fldId.fldDenpNo, r, b.JYU_NO);
                    SetInt(fldId.fldGyoNo, r, b.JLINE_NO);
                    SetBool(fldId.fldTaniKbn, r, b.CHECK_MK != 0);
                    SetStr(fldId.fldRsNo, r, b.HIN_SYU_RM);
                    SetStr(fldId.fldIpKbn, r, b.KAZEI_CD);
                    // The body sequence goes into the hidden field, which SpdInitialize keeps out
                    // of view.
                    SetInt(fldId.fldTokuBunrui, r, b.MEI_SEQ);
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

        /// <summary>二つの履歴（ヘッダと明細）が同じ内容なら 0、違えば 50、エラーは -255。</summary>
        private int CompareDataList(ref typHd PI_OneHd1, ref typHd PI_OneHd2, ref string PO_ErrMsg)
        {
            // Compares two entries field by field and stops at the first difference.
            try
            {
                PO_ErrMsg = "";
                // Copies of the structs share the same Bd lists; nothing here modifies them.
                typHd a = PI_OneHd1, b = PI_OneHd2;
                // Only the listed header fields count. Changes to fields not listed, such as
                // SIME_YMD or the delivery address, still return 0. MNT_YMD is compared as the
                // formatted string.
                if (a.KAISYA_CD != b.KAISYA_CD || a.DATA_NO != b.DATA_NO || a.DEN_NO != b.DEN_NO || a.DEN_YMD != b.DEN_YMD ||
                    a.HAIT_YMD != b.HAIT_YMD || a.SIRSK_CD != b.SIRSK_CD || a.SIRSK_NM1 != b.SIRSK_NM1 || a.SIRSK_NM2 != b.SIRSK_NM2 ||
                    a.GENKAKE_FL != b.GENKAKE_FL || a.KAKOU_FL != b.KAKOU_FL || a.TAX_PROC_FL != b.TAX_PROC_FL ||
                    a.HTU_NO != b.HTU_NO || a.JYU_NO != b.JYU_NO || a.TAN_CD != b.TAN_CD || a.KENMEI != b.KENMEI ||
                    a.CHOKUSO_CD != b.CHOKUSO_CD || a.KEIJO_FL != b.KEIJO_FL || a.TEKI_CD != b.TEKI_CD || a.MEMO != b.MEMO ||
                    a.TOTAL_KIN != b.TOTAL_KIN || a.MNT_YMD != b.MNT_YMD || a.INPMAN != b.INPMAN || a.CNTER != b.CNTER ||
                    a.Bd.Count != b.Bd.Count)
                {
                    return 50;
                }
                // Lines are paired by list position, which is LINE_NO order from the read.
                for (int i = 0; i < a.Bd.Count; i++)
                {
                    typBd x = a.Bd[i], y = b.Bd[i];
                    if (x.MEI_SEQ != y.MEI_SEQ || x.LINE_NO != y.LINE_NO || x.DENKU_CD != y.DENKU_CD || x.HIN_CD != y.HIN_CD ||
                        x.HIN_NM1 != y.HIN_NM1 || x.KIKAKU != y.KIKAKU || x.SUNPOU_1 != y.SUNPOU_1 || x.SUNPOU_2 != y.SUNPOU_2 ||
                        x.SUNPOU_3 != y.SUNPOU_3 || x.SUNPOU_4 != y.SUNPOU_4 || x.SUR != y.SUR || x.JUR != y.JUR ||
                        x.SOUKO_CD != y.SOUKO_CD || x.LOT_NO != y.LOT_NO || x.LOT_RENBAN != y.LOT_RENBAN || x.TANKA != y.TANKA ||
                        x.KIN != y.KIN || x.BIKOU != y.BIKOU || x.MILL_NO != y.MILL_NO || x.CHECK_MK != y.CHECK_MK || x.KAZEI_CD != y.KAZEI_CD)
                    {
                        return 50;
                    }
                }
                return 0;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
                return -255;
            }
        }
        #endregion

        #region "読込処理"
        /// <summary>
        /// Builds the header query for the history table or the current table. Master names are
        /// left-joined with ISNULL, so a missing master row gives "".
        /// </summary>
        private static string MakeSqlReadHd(bool PI_IsLog, bool PI_DelOnly)
        {
            string t = PI_IsLog ? "DR31_SIR_HD_LOG" : "D31_SIR_HD";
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
                " WHERE H.DATA_NO = @DATA_NO AND H.KAISYA_CD = @KAISYA_CD " +
                (PI_DelOnly ? " AND H.LOG_FL = @LOG_FL " : "") +
                (PI_IsLog ? " ORDER BY H.MNT_YMD " : "");
        }

        /// <summary>
        /// Builds the body query. HLINE_NO and JLINE_NO are the order line numbers, taken from the
        /// linked order bodies, and 0 when no link matches.
        /// </summary>
        private static string MakeSqlReadBd(bool PI_IsLog)
        {
            string t = PI_IsLog ? "DR32_SIR_BD_LOG" : "D32_SIR_BD";
            return
                " SELECT B.* " +
                " ,ISNULL(HB.LINE_NO,0) AS HLINE_NO " +
                " ,ISNULL(JB.LINE_NO,0) AS JLINE_NO " +
                " ,ISNULL(DK.DENKU_RM,'') AS DENKU_RM " +
                " ,ISNULL(SK.SOUKO_RM,'') AS SOUKO_RM " +
                " ,ISNULL(HS.HIN_SYU_RM,'') AS HIN_SYU_RM " +
                " FROM " + t + " AS B " +
                "  LEFT JOIN D22_HTU_BD AS HB ON HB.HDATA_NO = B.HDATA_NO AND HB.HMEI_SEQ = B.HMEI_SEQ AND HB.KAISYA_CD = B.KAISYA_CD " +
                "  LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.KAISYA_CD = B.KAISYA_CD " +
                "  LEFT JOIN C06_DENKU AS DK ON DK.DENKU_CD = B.DENKU_CD AND DK.KAISYA_CD = B.KAISYA_CD " +
                "  LEFT JOIN M50_SOUKO AS SK ON SK.SOUKO_CD = B.SOUKO_CD AND SK.KAISYA_CD = B.KAISYA_CD " +
                "  LEFT JOIN M62_HIN_SYU AS HS ON HS.HIN_SYU_CD = B.HIN_SYU_CD AND HS.KAISYA_CD = B.KAISYA_CD " +
                " WHERE B.DATA_NO = @DATA_NO AND B.KAISYA_CD = @KAISYA_CD " +
                (PI_IsLog ? " AND B.MNT_YMD = @MNT_YMD " : "") +
                " ORDER BY B.LINE_NO ";
        }

        /// <summary>仕入データヘッダ履歴を明細履歴とともに読み、古い順に m_Rireki へ足す。0=正常、15=なし、-255=異常</summary>
        private int Read_DR31_SIR_HD_LOG(int PI_DataNo, ref string PO_ErrMsg, bool PI_DelOnly)
        {
            // PI_DelOnly limits the read to delete-time history, as used by SubModeQuickDsp.
            return ReadHd(true, PI_DelOnly, PI_DataNo, ref PO_ErrMsg);
        }

        /// <summary>仕入データ（現在）を明細とともに読み、LOG_FL = 0 として m_Rireki の最後へ足す。0=正常、15=なし、-255=異常</summary>
        private int Read_D31_SIR_HD(int PI_DataNo, ref string PO_ErrMsg)
        {
            // The current table is never filtered by log flag.
            return ReadHd(false, false, PI_DataNo, ref PO_ErrMsg);
        }

        /// <summary>
        /// Reads headers for one data number under the logged-in company, reads each header's body,
        /// and appends the entries to m_Rireki. Returns 0, 15 (nothing found) or -255.
        /// </summary>
        private int ReadHd(bool PI_IsLog, bool PI_DelOnly, int PI_DataNo, ref string PO_ErrMsg)
        {
            int iRet = -255;
            DataSet ds = null;
            try
            {
                PO_ErrMsg = "";
                List<SqlParameter> prm = new List<SqlParameter> {
                    new SqlParameter("@DATA_NO", PI_DataNo), new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd) };
                // @LOG_FL is added only when the query text contains the filter, so parameters and
                // SQL stay in step.
                if (PI_DelOnly) prm.Add(new SqlParameter("@LOG_FL", (int)FKDef.genmLogKbn.Delete));
                ds = new DataSet();
                Com01Def.Com01Err err = FK01.gcnnMain.ExecuteAdapter(MakeSqlReadHd(PI_IsLog, PI_DelOnly), ref ds, "", prm.ToArray());
                if (err != Com01Def.Com01Err.Ok)
                {
                    // An Inv result is treated as "not found" (15) without a message. Other errors
                    // return -255 with a message.
                    if (err == Com01Def.Com01Err.Inv) return 15;
                    PO_ErrMsg = (PI_IsLog ? "仕入履歴データヘッダ" : "仕入データヘッダ") + "の読み込みに失敗しました。";
                    return iRet;
                }
                // No table or no rows also means 15. The caller decides whether that is an error.
                if (ds.Tables.Count == 0 || ds.Tables[0].Rows.Count == 0) return 15;

                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    DataRow dr = row;
                    typHd hd = new typHd();
                    SetToStructHd(ref dr, ref hd);
                    // Entries read before a body failure stay in m_Rireki. The -255 result stops
                    // the caller from using them.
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
        /// Reads one header's body rows. It adds KIN and ZEI to the header's totals and appends
        /// each line to its Bd list.
        /// </summary>
        private int ReadBd(bool PI_IsLog, ref typHd P_OneHd, ref string PO_ErrMsg)
        {
            DataSet ds = new DataSet();
            // There is no catch here. Exceptions go up to ReadHd's catch, and the finally still
            // disposes the DataSet.
            try
            {
                List<SqlParameter> prm = new List<SqlParameter> {
                    new SqlParameter("@DATA_NO", P_OneHd.DATA_NO), new SqlParameter("@KAISYA_CD", P_OneHd.KAISYA_CD) };
                // The raw database value is passed, so the match is exact. The formatted MNT_YMD
                // keeps only whole seconds.
                if (PI_IsLog) prm.Add(new SqlParameter("@MNT_YMD", P_OneHd.MNT_YMD_Raw));
                Com01Def.Com01Err err = FK01.gcnnMain.ExecuteAdapter(MakeSqlReadBd(PI_IsLog), ref ds, "", prm.ToArray());
                // An Inv result returns 15. ReadHd checks only for negative results, so the header
                // is kept with no lines.
                if (err == Com01Def.Com01Err.Inv) return 15;
                if (err != Com01Def.Com01Err.Ok)
                {
                    PO_ErrMsg = (PI_IsLog ? "仕入履歴データボディ" : "仕入データボディ") + "の読み込みに失敗しました。";
                    return -255;
                }
                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    DataRow dr = row;
                    typBd bd = new typBd();
                    SetToStructBd(ref dr, ref bd);
                    // The sums build up on the caller's struct through ref, so ReadHd appends a
                    // header that already carries its totals.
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

        /// <summary>
        /// A missing column or DBNull gives ""; other values are converted to text and trimmed.
        /// </summary>
        private static string Str(DataRow dr, string col)
        {
            return dr.Table.Columns.Contains(col) && !(dr[col] is DBNull) ? Convert.ToString(dr[col]).Trim() : "";
        }

        /// <summary>
        /// A missing column or DBNull gives 0. Any other value goes through Convert.ToInt32.
        /// </summary>
        private static int Int(DataRow dr, string col)
        {
            return dr.Table.Columns.Contains(col) && !(dr[col] is DBNull) ? Convert.ToInt32(dr[col]) : 0;
        }

        /// <summary>
        /// Same rule as Int, with decimal 0 as the default.
        /// </summary>
        private static decimal Dec(DataRow dr, string col)
        {
            return dr.Table.Columns.Contains(col) && !(dr[col] is DBNull) ? Convert.ToDecimal(dr[col]) : 0m;
        }

        /// <summary>
        /// Starts a fresh struct, so no field keeps a value from an earlier row.
        /// </summary>
        private void SetToStructHd(ref DataRow PI_dr, ref typHd PO_Struct)
        {
            DataRow r = PI_dr;
            PO_Struct = new typHd();
            PO_Struct.KAISYA_CD = Str(r, "KAISYA_CD");
            PO_Struct.DATA_NO = Int(r, "DATA_NO");
            PO_Struct.DEN_NO = Int(r, "DEN_NO");
            PO_Struct.DEN_YMD = Str(r, "DEN_YMD");
            PO_Struct.HAIT_YMD = Str(r, "HAIT_YMD");
            PO_Struct.SIME_YMD = Str(r, "SIME_YMD");
            PO_Struct.TIKU_CD = Str(r, "TIKU_CD");
            PO_Struct.TIKU_NM = Str(r, "TIKU_NM");
            PO_Struct.SIRSK_CD = Str(r, "SIRSK_CD");
            PO_Struct.SIRSK_NM1 = Str(r, "SIRSK_NM1");
            PO_Struct.SIRSK_NM2 = Str(r, "SIRSK_NM2");
            PO_Struct.GOTANTOU = Str(r, "GOTANTOU");
            PO_Struct.GENKAKE_FL = (FKDef.genmGenKakeFl)Int(r, "GENKAKE_FL");
            PO_Struct.KAKOU_FL = Int(r, "KAKOU_FL");
            PO_Struct.TAX_PROC_FL = (FKDef.genmTaxProcFl)Int(r, "TAX_PROC_FL");
            PO_Struct.JYU_NO = Str(r, "JYU_NO");
            PO_Struct.HTU_NO = Str(r, "HTU_NO");
            PO_Struct.TAN_CD = Str(r, "TAN_CD");
            PO_Struct.TAN_RM = Str(r, "TAN_RM");
            PO_Struct.JIGYOU_RM = Str(r, "JIGYOU_RM");
            PO_Struct.KENMEI = Str(r, "KENMEI");
            PO_Struct.CHOKUSO_CD = Str(r, "CHOKUSO_CD");
            PO_Struct.CHOKUSO_NM1 = Str(r, "CHOKUSO_NM1");
            PO_Struct.CHOKUSO_NM2 = Str(r, "CHOKUSO_NM2");
            PO_Struct.POST_NO = Str(r, "POST_NO");
            PO_Struct.ADR1 = Str(r, "ADR1");
            PO_Struct.ADR2 = Str(r, "ADR2");
            PO_Struct.TELNO = Str(r, "TELNO");
            PO_Struct.KEIJO_FL = Int(r, "KEIJO_FL");
            PO_Struct.TEKI_CD = Str(r, "TEKI_CD");
            PO_Struct.TEKI_NM1 = Str(r, "TEKI_NM1");
            PO_Struct.TEKI_NM2 = Str(r, "TEKI_NM2");
            // The memo is not trimmed, so its line breaks reach g_sMemo. RefreshRireki flattens
            // them only for the label.
            PO_Struct.MEMO = r.Table.Columns.Contains("MEMO") && !(r["MEMO"] is DBNull) ? Convert.ToString(r["MEMO"]) : "";
            PO_Struct.FILE_PATH = Str(r, "FILE_PATH");
            PO_Struct.IMPORT_FL = Int(r, "IMPORT_FL");
            PO_Struct.TOTAL_KIN = Dec(r, "TOTAL_KIN");
            // History rows supply their own LOG_FL. The current-table query supplies a constant 0.
            PO_Struct.LOG_FL = (FKDef.genmLogKbn)Int(r, "LOG_FL");
            // Kept as the database returns it, for use as the @MNT_YMD parameter in ReadBd.
            PO_Struct.MNT_YMD_Raw = r["MNT_YMD"];
            // A DateTime is formatted with the invariant culture as "yyyy/MM/dd HH:mm:ss", so the
            // display does not depend on the machine's culture. Other values go through Str.
            PO_Struct.MNT_YMD = r["MNT_YMD"] is DateTime
                ? ((DateTime)r["MNT_YMD"]).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                : Str(r, "MNT_YMD");
            PO_Struct.MNT_PG_ID = Str(r, "MNT_PG_ID");
            PO_Struct.MNT_PC_NM = Str(r, "MNT_PC_NM");
            PO_Struct.INPMAN = Str(r, "INPMAN");
            PO_Struct.INPMAN_RM = Str(r, "INPMAN_RM");
            PO_Struct.CNTER = Int(r, "CNTER");
            // The list is created here so that ReadBd can add to it directly.
            PO_Struct.Bd = new List<typBd>();
        }

        /// <summary>
        /// Maps one body row into a fresh struct, including the joined names and the order line
        /// numbers from MakeSqlReadBd.
        /// </summary>
        private void SetToStructBd(ref DataRow PI_dr, ref typBd PO_Struct)
        {
            DataRow r = PI_dr;
            PO_Struct = new typBd();
            PO_Struct.MEI_SEQ = Int(r, "MEI_SEQ");
            PO_Struct.LINE_NO = Int(r, "LINE_NO");
            PO_Struct.HTU_NO = Str(r, "HTU_NO");
            PO_Struct.HLINE_NO = Int(r, "HLINE_NO");
            PO_Struct.DENKU_CD = Str(r, "DENKU_CD");
            PO_Struct.DENKU_RM = Str(r, "DENKU_RM");
            PO_Struct.HIN_CD = Str(r, "HIN_CD");
            PO_Struct.KIKAKU = Str(r, "KIKAKU");
            PO_Struct.HIN_NM1 = Str(r, "HIN_NM1");
            PO_Struct.SUNPOU_1 = Dec(r, "SUNPOU_1");
            PO_Struct.SUNPOU_2 = Dec(r, "SUNPOU_2");
            PO_Struct.SUNPOU_3 = Dec(r, "SUNPOU_3");
            PO_Struct.SUNPOU_4 = Dec(r, "SUNPOU_4");
            PO_Struct.KOUSA_1_P = Dec(r, "KOUSA_1_P");
            PO_Struct.KOUSA_1_N = Dec(r, "KOUSA_1_N");
            PO_Struct.KOUSA_2_P = Dec(r, "KOUSA_2_P");
            PO_Struct.KOUSA_2_N = Dec(r, "KOUSA_2_N");
            PO_Struct.KOUSA_3_P = Dec(r, "KOUSA_3_P");
            PO_Struct.KOUSA_3_N = Dec(r, "KOUSA_3_N");
            PO_Struct.KOUSA_4_P = Dec(r, "KOUSA_4_P");
            PO_Struct.KOUSA_4_N = Dec(r, "KOUSA_4_N");
            PO_Struct.TANI_JUR = Dec(r, "TANI_JUR");
            PO_Struct.SUR = Dec(r, "SUR");
            PO_Struct.JUR = Dec(r, "JUR");
            PO_Struct.SOUKO_CD = Str(r, "SOUKO_CD");
            PO_Struct.SOUKO_RM = Str(r, "SOUKO_RM");
            PO_Struct.LOT_NO = Str(r, "LOT_NO");
            PO_Struct.LOT_RENBAN = Int(r, "LOT_RENBAN");
            PO_Struct.G_TANKA_KBN = Str(r, "G_TANKA_KBN");
            PO_Struct.SUR_TANI_NM = Str(r, "SUR_TANI_NM");
            PO_Struct.CHOKUSO_FL = Int(r, "CHOKUSO_FL");
            PO_Struct.TANKA = Dec(r, "TANKA");
            PO_Struct.KIN = Dec(r, "KIN");
            PO_Struct.ZEI = Dec(r, "ZEI");
            PO_Struct.BIKOU = Str(r, "BIKOU");
            PO_Struct.MILL_NO = Str(r, "MILL_NO");
            PO_Struct.JYU_NO = Str(r, "JYU_NO");
            PO_Struct.JLINE_NO = Int(r, "JLINE_NO");
            PO_Struct.CHECK_MK = Int(r, "CHECK_MK");
            PO_Struct.HIN_SYU_RM = Str(r, "HIN_SYU_RM");
            PO_Struct.KAZEI_CD = Str(r, "KAZEI_CD");
        }
        #endregion
    }
}
