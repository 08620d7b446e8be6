// Part 015 (DR41 入出庫更新履歴照会): the members of FRM_DR41_001 that the form's other files use and
// that were not in the tree: the designer fields, the enums and structures, the constructor, the
// events (Load, the slip-number box, the move buttons, F6), the reads of the current slip
// (D41_NYUSYU_HD / D42_NYUSYU_BD) and the display of one history entry. The history reads
// (DR41/DR42 logs), the modes and the spread layout are in the form's other files.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;

namespace MiteRio
{
    public partial class FRM_DR41_001
    {
        #region "デザイナ フィールド"
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Progress animation that FRM_DR41_001_EnabledChanged starts when the form is disabled and
        /// stops when it is enabled again.
        /// </summary>
        internal MiteRio.Ani_ProgressRev Ani_ProgressRev1;
        internal System.Windows.Forms.GroupBox grpKey;
        internal System.Windows.Forms.Panel pnlKey;
        internal System.Windows.Forms.Label lblSyuSoukoCd;
        internal System.Windows.Forms.Label lblNyuSoukoRm;
        internal System.Windows.Forms.Label lblNyuSouko_Title;
        internal System.Windows.Forms.Label lblSyuSoukoRm;
        internal System.Windows.Forms.Label lblSyuSouko_Title;
        internal System.Windows.Forms.Label lblSyoriKbn;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.Label lblNyuSoukoCd;
        /// <summary>
        /// Slip-number box. Its Space, F4, Enter, full-width space and drop-down button all lead to
        /// txtDenNo_KeyDown, and its Validating turns typed text into m_nDataNo.
        /// </summary>
        internal MiteRio.Ctl_GcColorText txtDenNo;
        internal GrapeCity.Win.Editors.DropDownButton DropDownButton1;
        internal System.Windows.Forms.Label lblDenNo_Title;
        internal System.Windows.Forms.GroupBox grpHd;
        internal System.Windows.Forms.Panel pnlHd;
        internal System.Windows.Forms.Panel pnlHdLine_3;
        internal System.Windows.Forms.Label lblTekiNm2;
        internal System.Windows.Forms.Label lblTekiNm1;
        internal System.Windows.Forms.Label lblTekiCd;
        internal System.Windows.Forms.Label lblTekiyou_Title;
        internal System.Windows.Forms.Panel pnlHdLine_2;
        internal System.Windows.Forms.Label lblTanCd;
        internal System.Windows.Forms.Label lblJigyouRm;
        internal System.Windows.Forms.Label lblJigyou_Title;
        internal System.Windows.Forms.Label lblTanRm;
        internal System.Windows.Forms.Label lblTanto_Title;
        internal System.Windows.Forms.Panel pnlHdLine_1;
        internal System.Windows.Forms.Label lblDenYmd;
        internal System.Windows.Forms.Label lblDenYmd_Title;
        internal System.Windows.Forms.Panel pnlSetumei;
        internal System.Windows.Forms.Label lblSetumei;
        internal System.Windows.Forms.GroupBox grpBd;
        internal System.Windows.Forms.Panel pnlBd_Spd;
        internal FarPoint.Win.Spread.FpSpread spd1;
        /// <summary>
        /// Sheet of spd1 that SpdResizeRowCount sizes and SetSpdFromList fills; the SetStr, SetDec
        /// and SetInt helpers write to it.
        /// </summary>
        internal FarPoint.Win.Spread.SheetView spd1_Main;
        internal System.Windows.Forms.Panel pnlBd_Total;
        internal System.Windows.Forms.Label lblJurSum;
        internal System.Windows.Forms.Label lblJurSum_Title;
        internal System.Windows.Forms.Label lblNotice;
        internal System.Windows.Forms.Label lblSurSum;
        internal System.Windows.Forms.Label lblSurSum_Title;
        /// <summary>
        /// Ctrl+arrow navigation in FRM_DR41_001_KeyDown only acts while this panel is visible.
        /// </summary>
        internal System.Windows.Forms.Panel pnlRireki;
        /// <summary>
        /// The four move buttons share btnMove_Click. RefreshRireki makes them bold when a move in
        /// their direction is possible.
        /// </summary>
        internal System.Windows.Forms.Button btnMoveLast;
        internal System.Windows.Forms.Button btnMoveNext;
        /// <summary>
        /// Shows the kind of the entry (新規, 修正後, 削除前 or 現在) in a colour chosen by RefreshRireki.
        /// </summary>
        internal System.Windows.Forms.Label lblLogFl;
        internal System.Windows.Forms.Label lblMntYmd;
        internal System.Windows.Forms.Label lblInpManRm;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.Label lblRirekiCnt;
        internal System.Windows.Forms.Label Label2;
        /// <summary>
        /// Shows the 1-based position m_nRirekiPos + 1, written by RefreshRireki.
        /// </summary>
        internal System.Windows.Forms.Label lblRirekiPos;
        internal System.Windows.Forms.Button btnMovePrevious;
        internal System.Windows.Forms.Button btnMoveFirst;
        internal GrapeCity.Win.Editors.GcShortcut GcShortcut1;
        internal System.Windows.Forms.Label lblMntPgId;
        internal System.Windows.Forms.Label lblMntPcNm;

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
        /// Title for the message boxes of slip validation and history moves; the constructor and
        /// Load use the literal 入出庫更新履歴照会 instead.
        /// </summary>
        private const string C_MSGBOX_TITLE = "入出庫参照";

        /// <summary>
        /// Names under which SpdMakeNamedStyle registers the spread cell styles on spd1.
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
        private const string C_STYLENAME_TANKA = "styTanka";
        private const string C_STYLENAME_TANIJUR = "styTaniJur";
        private const string C_STYLENAME_SUNPOU = "stySunpou";

        /// <summary>フォーム動作モード</summary>
        private enum MyMode
        {
            /// <summary>
            /// Set by Load's finally whenever start-up does not reach its end.
            /// </summary>
            InitErr = 0,    //初期化エラー
            KeyInp = 1,     //伝票No入力
            RirekiDsp = 2,  //履歴表示
            QuickDsp = 3,   //クイック表示（他PGからデータNo指定で起動）
        }

        /// <summary>
        /// 明細の項目。並びは SubModeRirekiDsp / SubModeQuickDsp が Fld[20]（受注No）、Fld[21]（受注行No）で
        /// 見出しを変えるのに合わせてある。
        /// </summary>
        private enum fldId
        {
            /// <summary>
            /// Each value indexes m_SpdInfo.Fld, whose entry gives the row offset within a record
            /// (Dan) and the column (Retu). _MAX_CNT is 26, the number of items, and SetSpdFromList
            /// writes every item for each record.
            /// </summary>
            _CONST_NYUSYU_RECDT = 0,    //伝区（伝区略称）
            _CONST_RECKAKUSTR,          //商品コード
            _CONST_TANABAN,             //規格
            _CONST_RECKAKU,             //品名
            _CONST_HAKOSU,              //寸法１
            _CONST_KETASUU,             //寸法２
            _CONST_NAISUU,              //寸法３
            _CONST_MAEGARISUU,          //長さ（寸法４）
            _CONST_JU,                  //単位重量
            _CONST_LOT,                 //原（外材単価区分）
            _CONST_SURYOU,              //員数
            _CONST_TANI,                //単位
            _CONST_SIIREBIN,            //倉庫コード（加工振替のみ表示）
            _CONST_DEN_BIN_NO,          //倉庫略名
            _CONST_DENPYO_NO,           //LOTNo
            _CONST_GYO_NO,              //LOT連番
            _CONST_JURYO,               //重量
            _CONST_TANKA,               //単価
            _CONST_KINGAKU,             //金額
            _CONST_SAGYO_KBN,           //備考
            _CONST_NYUKO_SBT,           //受注No   (= 20)
            _CONST_TAKA_CNT,            //受注行No (= 21)
            _CONST_KENPIN_KBN,          //ミルシートNo
            _CONST_LOT_ZEN_USE,         //マーク
            _CONST_LOT_KYO_USE,         //種別（品種略称）
            _CONST_COOL_DATA01,         //（非表示）明細枝番
            _MAX_CNT,
        }

        /// <summary>入出庫明細（履歴または現在）</summary>
        private struct typBd
        {
            /// <summary>
            /// Shown in the _CONST_COOL_DATA01 column and compared by CompareDataList with the
            /// other line keys.
            /// </summary>
            public int MEI_SEQ;
            /// <summary>
            /// Written to the row header of the record's first row by SetSpdFromList.
            /// </summary>
            public int LINE_NO;
            public string DENKU_CD;
            public string DENKU_RM;
            public string HIN_CD;
            public string HIN_NM1;
            public string KIKAKU;
            public decimal SUNPOU_1;
            public decimal SUNPOU_2;
            public decimal SUNPOU_3;
            public decimal SUNPOU_4;
            public decimal TANI_JUR;
            public string G_TANKA_KBN;
            public decimal SUR;
            public string SUR_TANI_NM;
            public string SOUKO_CD;
            public string SOUKO_RM;
            public string LOT_NO;
            /// <summary>
            /// 0 is shown as a blank cell.
            /// </summary>
            public int LOT_RENBAN;
            public decimal JUR;
            public decimal TANKA;
            public decimal KIN;
            public string BIKOU;
            public string MILL_NO;
            public string JYU_NO;
            public int JLINE_NO;
            public int CHECK_MK;
            public string HIN_SYU_RM;
        }

        /// <summary>入出庫ヘッダ（履歴または現在）と、その明細</summary>
        private struct typHd
        {
            public string KAISYA_CD;
            public int DATA_NO;
            public int DEN_NO;
            public string DEN_YMD;
            public string DENKU_CD;
            public string DENKU_RM;
            public string NYUSOUKO_CD;
            public string NYUSOUKO_RM;
            public string SYUSOUKO_CD;
            public string SYUSOUKO_RM;
            public string TAN_CD;
            public string TAN_RM;
            public string JIGYOU_RM;
            public string TEKI_CD;
            public string TEKI_NM1;
            public string TEKI_NM2;
            /// <summary>1=新規 3=修正後 4=削除前（履歴）、0=現在（D41_NYUSYU_HD）</summary>
            public FKDef.genmLogKbn LOG_FL;
            /// <summary>更新日時（yyyy/MM/dd HH:mm:ss.fff）。明細履歴はヘッダ履歴と同じ日時で書かれる。</summary>
            public string MNT_YMD;
            public string MNT_PG_ID;
            public string MNT_PC_NM;
            public string INPMAN;
            public string INPMAN_RM;
            /// <summary>
            /// Compared by CompareDataList along with the header codes.
            /// </summary>
            public int CNTER;
            /// <summary>
            /// Sums of SUR and JUR over Bd, built up by Read_D41_NYUSYU_HD and shown under the
            /// spread by RefreshRireki.
            /// </summary>
            public decimal GokeiSur;
            public decimal GokeiJur;
            /// <summary>
            /// Null in a default typHd; SetToStructHd creates the empty list that the readers then
            /// fill.
            /// </summary>
            public List<typBd> Bd;
        }
        #endregion

        #region "メンバー変数"
        /// <summary>
        /// Spread layout: DanSuu rows per detail line, plus the Dan/Retu position of each fldId
        /// item.
        /// </summary>
        private SpdComm2.gtypSpdInfo m_SpdInfo;
        /// <summary>
        /// txtDenNo_KeyDown acts only while this is KeyInp.
        /// </summary>
        private MyMode m_Mode;
        /// <summary>
        /// History entries in display order; Read_D41_NYUSYU_HD appends the current slip as an
        /// entry with LOG_FL 0. Since typHd is a struct, changing an entry means writing a new
        /// value back into the list.
        /// </summary>
        private List<typHd> m_Rireki = new List<typHd>();
        /// <summary>
        /// Index into m_Rireki. SubMoveBtnSyori keeps it between 0 and Count - 1, and RefreshRireki
        /// reads m_Rireki at this index directly, so the list must not be empty when RefreshRireki
        /// is called.
        /// </summary>
        private int m_nRirekiPos = 0;
        /// <summary>
        /// Data number of the chosen slip, set by OpenSlipLookup or txtDenNo_Validating; 0 when no
        /// slip is resolved.
        /// </summary>
        private int m_nDataNo = 0;
        /// <summary>
        /// True when the current slip came from the lookup window rather than from typed input.
        /// </summary>
        private bool m_bAutoDenpyoBox = false;
        /// <summary>
        /// Window handle of the calling program, taken from startup argument index 1. 0 means none;
        /// FormClosing brings a non-zero handle back to the front.
        /// </summary>
        private int m_Yobidasimoto_Handle = 0;
        /// <summary>
        /// Bold and regular copies of the move buttons' font, made in Load and swapped in by
        /// RefreshRireki.
        /// </summary>
        private Font m_fntBold;
        private Font m_fntUnBold;
        #endregion

        #region "コンストラクタ・フォームイベント"
        public FRM_DR41_001()
        {
            InitializeComponent();

            string strErrorMessage = "";
            try
            {
                this.Text = lblFrmTitle.Text;
                lblSetumei.Text = "";

                // Load sets the start mode, EnabledChanged drives the wait display, KeyDown
                // handles Ctrl+arrows and FormClosing saves the window position.
                this.Load += FRM_DR41_001_Load;
                this.EnabledChanged += FRM_DR41_001_EnabledChanged;
                this.KeyDown += FRM_DR41_001_KeyDown;
                this.FormClosing += FRM_DR41_001_FormClosing;
                txtDenNo.KeyDown += txtDenNo_KeyDown;
                txtDenNo.Validating += txtDenNo_Validating;
                txtDenNo.KeyPress += txtNrmCtrl_KeyPress;
                txtDenNo.DropDownOpening += NrmCtrl_DropDownOpening;
                // Focus on any of these controls calls ShowSetumei with the control's name.
                foreach (Control c in new Control[] { txtDenNo, btnMoveFirst, btnMovePrevious, btnMoveNext, btnMoveLast,
                                                      btnF5, btnF6, btnF7, btnF8, btnF9, btnF10, btnF11, btnF12 })
                {
                    c.GotFocus += NrmCtl_GotFocus;
                }
                spd1.GotFocus += spd1_GotFocus;
                // All four move buttons share one handler, which tells them apart by reference in
                // SubMoveBtnSyori.
                btnMoveFirst.Click += btnMove_Click;
                btnMovePrevious.Click += btnMove_Click;
                btnMoveNext.Click += btnMove_Click;
                btnMoveLast.Click += btnMove_Click;

                //名前付きセルスタイル登録
                if (SpdMakeNamedStyle(ref strErrorMessage) != 0) return;

                //スプレッド項目情報
                if (SetSpdInfo(ref strErrorMessage) != 0) return;
            }
            catch (Exception ex)
            {
                // Frame 0 of a trace taken here is the constructor, so the message names this
                // class and the constructor.
                StackFrame sf = new StackTrace().GetFrame(0);
                strErrorMessage = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (strErrorMessage != "")
                {
                    MessageBox.Show(strErrorMessage, "入出庫更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    // Abort tells whoever creates the form that construction failed, so it can
                    // skip showing it.
                    this.DialogResult = DialogResult.Abort;
                }
            }
        }

        private void FRM_DR41_001_Load(object sender, EventArgs e)
        {
            string strErrorMessage = "";
            string strValue = "";
            bool initOk = false;

            try
            {
                //アクティブフォーム更新
                if (FK01.FK01_UpdateActivePG(FK01.gstrPgID, this.Handle, ref strErrorMessage) < 0) return;

                // Each setup step returns non-zero with a message on failure. Returning leaves
                // initOk false, so finally switches to InitErr and shows the message.
                if (SetShortcutsAll(ref strErrorMessage) != 0) return;
                if (DispSetting_By_Unyou(ref strErrorMessage) != 0) return;
                if (DispSetting_By_DenpyoKinou(ref strErrorMessage) != 0) return;
                if (ShrinkHeaderPanel(ref strErrorMessage) != 0) return;
                if (SpdInitialize(ref strErrorMessage) != 0) return;

                //最後に終了した時のサイズを復元
                if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, this.Name, "WindowState", ref strValue) == 0 && Microsoft.VisualBasic.Information.IsNumeric(strValue))
                {
                    // The saved value is the integer of FormWindowState. 2 (Maximized) maximizes,
                    // 1 (Minimized) keeps the current bounds, and 0 (Normal) restores the saved
                    // position and size.
                    if (int.Parse(strValue) == (int)FormWindowState.Maximized)
                    {
                        this.WindowState = FormWindowState.Maximized;
                    }
                    else if (int.Parse(strValue) != (int)FormWindowState.Minimized)
                    {
                        // Each bound is applied only when its key was read and is numeric, so a
                        // missing key keeps the current value.
                        if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, this.Name, "GamenLeft", ref strValue) == 0 && Microsoft.VisualBasic.Information.IsNumeric(strValue)) this.Left = int.Parse(strValue);
                        if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, this.Name, "GamenTop", ref strValue) == 0 && Microsoft.VisualBasic.Information.IsNumeric(strValue)) this.Top = int.Parse(strValue);
                        if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, this.Name, "GamenWidth", ref strValue) == 0 && Microsoft.VisualBasic.Information.IsNumeric(strValue)) this.Width = int.Parse(strValue);
                        if (Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, this.Name, "GamenHeight", ref strValue) == 0 && Microsoft.VisualBasic.Information.IsNumeric(strValue)) this.Height = int.Parse(strValue);
                    }
                }

                // Derived from btnMoveFirst's font with only the Bold flag changed, so both copies
                // keep its face and size.
                m_fntBold = new Font(btnMoveFirst.Font, btnMoveFirst.Font.Style | FontStyle.Bold);
                m_fntUnBold = new Font(btnMoveFirst.Font, btnMoveFirst.Font.Style & ~FontStyle.Bold);

                // Cleared before the start mode is chosen, so no data number from earlier remains.
                m_nDataNo = 0;

                // 起動引数(呼出元ハンドル, データNo)付きで呼ばれた時はクイック表示、それ以外は伝票No入力
                string[] addParam = FK01.gstrAddParam ?? new string[0];
                // Example: gstrAddParam with three items, the second "1234" and the third "5678",
                // makes 1234 the caller handle and shows data number 5678 at once. Fewer than
                // three items, or a non-numeric third one, starts with slip-number entry; a null
                // array counts as empty.
                if (addParam.Length >= 3 && Microsoft.VisualBasic.Information.IsNumeric(addParam[2]))
                {
                    // A non-numeric handle leaves m_Yobidasimoto_Handle at 0, but the quick
                    // display still runs.
                    if (Microsoft.VisualBasic.Information.IsNumeric(addParam[1])) m_Yobidasimoto_Handle = int.Parse(addParam[1]);
                    SubModeQuickDsp(int.Parse(addParam[2]));
                }
                else
                {
                    SubModeKeyInp();
                }

                // Set only after the start mode was chosen without an exception.
                initOk = true;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                strErrorMessage = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                // Also covers exceptions, so any failed start leaves the form in InitErr.
                if (!initOk)
                {
                    SubChangeMode(MyMode.InitErr);
                }
                if (strErrorMessage != "")
                {
                    // The form is made visible before the message box is shown.
                    base.Show();
                    MessageBox.Show(strErrorMessage, "入出庫更新履歴照会", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        private void FRM_DR41_001_EnabledChanged(object sender, EventArgs e)
        {
            // Disabling the form signals long work: the wait cursor and the animation start, and
            // enabling the form again ends both. OpenSlipLookup relies on this when it sets
            // Enabled back to true.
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

        private void FRM_DR41_001_KeyDown(object sender, KeyEventArgs e)
        {
            Button btn = null;
            // Ctrl+Up, Ctrl+Left, Ctrl+Right and Ctrl+Down map to first, previous, next and last;
            // other keys leave btn null and pass through.
            switch (e.KeyCode)
            {
                case Keys.Up: btn = btnMoveFirst; break;
                case Keys.Left: btn = btnMovePrevious; break;
                case Keys.Right: btn = btnMoveNext; break;
                case Keys.Down: btn = btnMoveLast; break;
            }
            // Acts only with Ctrl held, the button enabled and the history panel visible. Focusing
            // the button first makes the focus help text follow it.
            if (btn != null && e.Control && btn.Enabled && pnlRireki.Visible)
            {
                e.Handled = true;
                btn.Focus();
                SubMoveBtnSyori(btn);
            }
        }

        private void FRM_DR41_001_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Exceptions are swallowed, so closing goes ahead, but the steps after the failing one
            // are skipped.
            try
            {
                // The lookup window is closed before the log entry and the window bounds are
                // written.
                SlipLookup.EndSansyo();

                FK01.FK01_WriteOpeLog("終了", "");

                // Saved even when minimized or maximized; Load reads WindowState first and
                // restores the bounds only for Normal.
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "WindowState", ((int)this.WindowState).ToString());
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "GamenLeft", this.Left.ToString());
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "GamenTop", this.Top.ToString());
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "GamenWidth", this.Width.ToString());
                Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "GamenHeight", this.Height.ToString());

                //呼び出し元をアクティブに
                if (m_Yobidasimoto_Handle != 0)
                {
                    string msg = "";
                    // Brings the calling program's window, taken from the startup arguments, back
                    // to the front.
                    FK01.FK01_FncToTopGamenEx(new IntPtr(m_Yobidasimoto_Handle), ref msg);
                }
            }
            catch (Exception)
            {
            }
        }

        private void NrmCtrl_DropDownOpening(object sender, GrapeCity.Win.Editors.DropDownOpeningEventArgs e)
        {
            // ドロップダウンボタンは F4 と同じ伝票参照を開く
            e.Cancel = true;
            // The control's own list never opens. The synthetic F4 still passes through
            // txtDenNo_KeyDown's KeyInp, ReadOnly and Enabled checks.
            if (((Control)sender).Name == txtDenNo.Name)
            {
                txtDenNo_KeyDown(sender, new KeyEventArgs(Keys.F4));
            }
        }

        private void NrmCtl_GotFocus(object sender, EventArgs e)
        {
            ShowSetumei(((Control)sender).Name, -1, -1);
        }

        private void spd1_GotFocus(object sender, EventArgs e)
        {
            ShowSetumei(((Control)sender).Name, -1, -1);
        }

        private void txtNrmCtrl_KeyPress(object sender, KeyPressEventArgs e)
        {
            // 全角スペースはスペースキーと同じく伝票参照を開く
            if (e.KeyChar == '　')
            {
                // Handled keeps the character out of the box, so the full-width space is never
                // typed into the slip number.
                e.Handled = true;
                txtDenNo_KeyDown(sender, new KeyEventArgs(Keys.Space));
            }
        }

        private void btnMove_Click(object sender, EventArgs e)
        {
            SubMoveBtnSyori((Button)sender);
        }

        // F6 = 取消（伝票指定に戻る）
        protected override void SubF6Syori()
        {
            SubModeInit();
        }
        #endregion

        #region "伝票No"
        /// <summary>Space/F4 は入出庫伝票参照、Enter は入力された伝票Noの確認のあと履歴表示。</summary>
        private void txtDenNo_KeyDown(object sender, KeyEventArgs e)
        {
            // One list serves both branches; OpenSlipLookup fills it with the chosen records.
            List<SlipLookup.SlipRecord> lst = new List<SlipLookup.SlipRecord>();

            switch (e.KeyCode)
            {
                case Keys.Space:
                case Keys.F4:
                    {
                        // Ignored unless the box is editable and enabled and the form is in
                        // KeyInp, so the lookup cannot open while a history is shown.
                        if (txtDenNo.ReadOnly || !txtDenNo.Enabled || m_Mode != MyMode.KeyInp) return;
                        e.Handled = true;
                        if (OpenSlipLookup(lst))
                        {
                            m_bAutoDenpyoBox = true;
                            // Only a chosen slip moves on to the history display; a cancelled
                            // lookup leaves the form in KeyInp.
                            SubModeRirekiDsp();
                        }
                        else
                        {
                            m_bAutoDenpyoBox = false;
                        }
                        break;
                    }
                case Keys.Return:
                    {
                        if (m_Mode != MyMode.KeyInp) return;
                        e.Handled = true;
                        // Validation runs first, so typed text becomes m_nDataNo or an empty box.
                        // Passing null works because the handler never reads its CancelEventArgs.
                        txtDenNo_Validating(sender, null);
                        // Example: Enter on an empty box, or on a number that was not found and
                        // was cleared, opens the lookup. A cancelled lookup leaves the box empty,
                        // and nothing further happens.
                        if (txtDenNo.Text.Trim() == "")
                        {
                            m_bAutoDenpyoBox = OpenSlipLookup(lst);
                        }
                        if (txtDenNo.Text.Trim() != "")
                        {
                            SubModeRirekiDsp();
                        }
                        break;
                    }
            }
        }

        /// <summary>入出庫伝票参照を開き、選ばれた伝票を伝票No・データNoに設定する。選ばれたら True。</summary>
        private bool OpenSlipLookup(List<SlipLookup.SlipRecord> lst)
        {
            Form frmSv = this;
            // Opens the slip lookup with history data included; frmSv and lst are passed by
            // reference, and lst receives the chosen records.
            int ret = SlipLookup.ShowSansyo(ref frmSv, ref lst, false, false, SlipLookup.genmFK03NskInitialCond_LogData.Include);
            // Enabling the form also stops the wait cursor and the animation through
            // FRM_DR41_001_EnabledChanged.
            this.Enabled = true;
            IntPtr h = this.Handle;
            string wp = "";
            // Brings this form back to the front after the lookup closes.
            FK01.FK01_FncToTopGamen(ref h, ref wp);
            // Only the first chosen record is used. Modified is cleared so the later Validating
            // returns at once and keeps this data number.
            if (ret == 0 && lst.Count > 0)
            {
                txtDenNo.Text = lst[0].SlipNo.ToString();
                txtDenNo.Modified = false;
                m_nDataNo = lst[0].DATA_NO;
                return true;
            }
            return false;
        }

        private void txtDenNo_Validating(object sender, CancelEventArgs e)
        {
            string ErrMsg = "";
            // Unmodified text is left alone, so values set by code with Modified cleared keep
            // their data number.
            if (!txtDenNo.Modified) return;

            List<SlipLookup.SlipRecord> lst = new List<SlipLookup.SlipRecord>();
            int denNo;
            // The text is trimmed and parsed: "00123" looks up slip 123, while "12a" fails the
            // parse and clears the box and the data number.
            if (txtDenNo.Text.Trim() != "" && int.TryParse(txtDenNo.Text.Trim(), out denNo))
            {
                int ret = SlipLookup.GetDenpyoLstWithLog(denNo, ref lst, ref ErrMsg);
                if (ret == 0 && lst.Count > 0)
                {
                    int idx = 0;
                    // 同じ伝票Noが複数あるときは選ばせる
                    if (lst.Count > 1)
                    {
                        // Several records share the number, so the user picks one. Any index
                        // outside the list comes back as 0, and the first record is taken.
                        ShowSansyoForDenNo(lst, ref idx);
                    }
                    // The box is rewritten from the record, so it shows the record's number
                    // instead of the typed text.
                    txtDenNo.Text = lst[idx].SlipNo.ToString();
                    m_nDataNo = lst[idx].DATA_NO;
                }
                else
                {
                    txtDenNo.Text = "";
                    m_nDataNo = 0;
                    // Return code 15, and a zero return with an empty list, clear the box
                    // silently; any other code also shows ErrMsg.
                    if (ret != 15 && ret != 0)
                    {
                        MessageBox.Show(ErrMsg, C_MSGBOX_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    }
                }
            }
            else
            {
                txtDenNo.Text = "";
                m_nDataNo = 0;
            }
            // Cleared at the end so the next Validating skips this text until the user edits it
            // again.
            txtDenNo.Modified = false;
        }

        /// <summary>同じ伝票Noの入出庫データが複数あるとき、一覧から一つを選ばせる。</summary>
        private int ShowSansyoForDenNo(List<SlipLookup.SlipRecord> PI_DataLst, ref int PO_SelIdx)
        {
            // Stays -255 unless FK05.ShowSansyo returns 0; PO_SelIdx is brought into range either
            // way.
            int rtn = -255;
            FK05.gtypFK05ColStyles t = new FK05.gtypFK05ColStyles();
            List<FK05.gtypFK05Data> lstData = new List<FK05.gtypFK05Data>();
            PO_SelIdx = 0;
            t.Initialize();
            // FrozenColCnt 3 covers the data number, slip number and date columns.
            t.FrozenColCnt = 3;
            t.Col_0 = new FK05.gtypFK05ColStyle { Title = "データNo", HAlign = CellHorizontalAlignment.Right, Width = 0, Visible = true };
            t.Col_1 = new FK05.gtypFK05ColStyle { Title = "伝票No", HAlign = CellHorizontalAlignment.Right, Width = 70, Visible = true };
            t.Col_2 = new FK05.gtypFK05ColStyle { Title = "入出庫日", HAlign = CellHorizontalAlignment.Center, Width = 80, Visible = true };
            t.Col_3 = new FK05.gtypFK05ColStyle { Title = "処理区分", HAlign = CellHorizontalAlignment.Left, Width = 90, Visible = true };
            t.Col_4 = new FK05.gtypFK05ColStyle { Title = "入庫倉庫", HAlign = CellHorizontalAlignment.Left, Width = 100, Visible = true };
            t.Col_5 = new FK05.gtypFK05ColStyle { Title = "出庫倉庫", HAlign = CellHorizontalAlignment.Left, Width = 100, Visible = true };
            t.Col_6 = new FK05.gtypFK05ColStyle { Title = "担当者略名", HAlign = CellHorizontalAlignment.Left, Width = 80, Visible = true };
            // One row per record, with Fld_0 to Fld_6 filling Col_0 to Col_6, so the chosen row
            // index is also the index in PI_DataLst.
            foreach (SlipLookup.SlipRecord r in PI_DataLst)
            {
                FK05.gtypFK05Data d = new FK05.gtypFK05Data();
                d.Initialize();
                d.Fld_0 = r.DATA_NO.ToString();
                d.Fld_1 = r.SlipNo.ToString();
                // An 8-character date is formatted with slashes by ToYMDFormat; any other length
                // is shown as stored, and null as empty.
                d.Fld_2 = (r.SlipDate ?? "").Length == 8 ? Com06.ToYMDFormat(r.SlipDate, Com06.FORMAT_DATE_TYPE.SLASH_YMD) : (r.SlipDate ?? "");
                d.Fld_3 = GetSyoriKbnNm(r.DENKU_CD);
                d.Fld_4 = r.InWarehouseName ?? "";
                d.Fld_5 = r.SYUSOUKO_RM ?? "";
                d.Fld_6 = r.TAN_RM ?? "";
                lstData.Add(d);
            }
            if (FK05.ShowSansyo(this, "伝票No", t, lstData, ref PO_SelIdx, false) == 0)
            {
                rtn = 0;
            }
            // Any index outside 0..Count-1 falls back to 0, the first record.
            if (PO_SelIdx < 0 || PO_SelIdx >= PI_DataLst.Count) PO_SelIdx = 0;
            return rtn;
        }
        #endregion

        #region "スプレッド"
        private int SpdMakeNamedStyle(ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                // Styles are added in turn. The first failure returns -255 with the message
                // SpdComm wrote, and the later styles are not added.
                if (SpdComm.AddNamedStyle_CheckBox(ref spd1, C_STYLENAME_CHK, ref PO_ErrMsg, true) != 0) return ret;
                if (SpdComm.AddNamedStyle_Text(ref spd1, C_STYLENAME_TEXT, ref PO_ErrMsg, 255, true) != 0) return ret;
                if (SpdComm.AddNamedStyle_Text(ref spd1, C_STYLENAME_TEXT_MID, ref PO_ErrMsg, 255, true, CellHorizontalAlignment.Center) != 0) return ret;
                if (SpdComm.AddNamedStyle_Text(ref spd1, C_STYLENAME_TEXT_RIGHT, ref PO_ErrMsg, 255, true, CellHorizontalAlignment.Right) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_KIN, 0, -999999999, 9999999999d, true, ref PO_ErrMsg) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_INTEGER, 0, -999999999, 999999999, false, ref PO_ErrMsg) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_INTEGER_HIDE_ZERO, 0, -999999999, 999999999, false, ref PO_ErrMsg, false, true, true, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes) != 0) return ret;
                // The SUR, JUR and TANKA styles take their first numeric argument from FK01's
                // display-digit settings, where the other styles use literals.
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999, true, ref PO_ErrMsg) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999, 9999999, true, ref PO_ErrMsg) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999, true, ref PO_ErrMsg) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_TANIJUR, 6, 0d, 999999.999999d, true, ref PO_ErrMsg) != 0) return ret;
                if (SpdComm.AddNamedStyle_Currency(ref spd1, C_STYLENAME_SUNPOU, 2, 0d, 999999.99d, true, ref PO_ErrMsg) != 0) return ret;
                // Reached only when every style was added.
                ret = 0;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            return ret;
        }

        /// <summary>スプレッドの行数を、表示する履歴の明細数 × 段数にする。</summary>
        private int SpdResizeRowCount(int PI_BdCount, ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                // Example: 4 detail lines with DanSuu 2 need 8 rows. A sheet with 10 rows is cut
                // to 8, and one with 5 gets 3 new rows; 0 lines empties the sheet.
                int rowCount = PI_BdCount * m_SpdInfo.DanSuu;
                if (spd1_Main.RowCount > rowCount)
                {
                    spd1_Main.RowCount = rowCount;
                }
                // The loop relies on each AddNewRow call adding one row at the end and so raising
                // RowCount.
                while (spd1_Main.RowCount < rowCount)
                {
                    SheetView sheet = spd1_Main;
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

        private void SetStr(fldId PI_Fld, int PI_RowOrg, string PI_Value)
        {
            bool chg = false;
            // The target cell is the record's first row plus the field's Dan, in the field's Retu
            // column; null text is written as empty and the change flag is discarded. Example: the
            // third record (rowOrg 4 when DanSuu is 2) with Dan 1 gives row 5.
            SpdComm.SetCellValue_String(ref spd1_Main, PI_RowOrg + m_SpdInfo.Fld[(int)PI_Fld].Dan, m_SpdInfo.Fld[(int)PI_Fld].Retu, PI_Value ?? "", ref chg);
        }

        private void SetDec(fldId PI_Fld, int PI_RowOrg, decimal PI_Value)
        {
            bool chg = false;
            SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_RowOrg + m_SpdInfo.Fld[(int)PI_Fld].Dan, m_SpdInfo.Fld[(int)PI_Fld].Retu, PI_Value, ref chg);
        }

        private void SetInt(fldId PI_Fld, int PI_RowOrg, int PI_Value)
        {
            bool chg = false;
            SpdComm.SetCellValue_Integer(ref spd1_Main, PI_RowOrg + m_SpdInfo.Fld[(int)PI_Fld].Dan, m_SpdInfo.Fld[(int)PI_Fld].Retu, PI_Value, ref chg);
        }

        /// <summary>明細リストをスプレッドに表示する。</summary>
        private int SetSpdFromList(List<typBd> PI_Bd, ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                // Rows are sized first, so every row index written below exists.
                if (SpdResizeRowCount(PI_Bd.Count, ref PO_ErrMsg) != 0) return ret;

                for (int ii = 0; ii < PI_Bd.Count; ii++)
                {
                    typBd bd = PI_Bd[ii];
                    // Each detail line takes DanSuu consecutive rows starting here.
                    int rowOrg = ii * m_SpdInfo.DanSuu;
                    // Only the first row of a record gets the line number in its header.
                    spd1_Main.RowHeader.Cells[rowOrg, 0].Value = bd.LINE_NO;

                    // Every fldId item is written for each line, so those cells no longer hold
                    // values from the previously shown entry.
                    SetStr(fldId._CONST_NYUSYU_RECDT, rowOrg, bd.DENKU_RM);
                    SetStr(fldId._CONST_RECKAKUSTR, rowOrg, bd.HIN_CD);
                    SetStr(fldId._CONST_TANABAN, rowOrg, bd.KIKAKU);
                    SetStr(fldId._CONST_RECKAKU, rowOrg, bd.HIN_NM1);
                    SetDec(fldId._CONST_HAKOSU, rowOrg, bd.SUNPOU_1);
                    SetDec(fldId._CONST_KETASUU, rowOrg, bd.SUNPOU_2);
                    SetDec(fldId._CONST_NAISUU, rowOrg, bd.SUNPOU_3);
                    SetDec(fldId._CONST_MAEGARISUU, rowOrg, bd.SUNPOU_4);
                    SetDec(fldId._CONST_JU, rowOrg, bd.TANI_JUR);
                    SetStr(fldId._CONST_LOT, rowOrg, bd.G_TANKA_KBN);
                    SetDec(fldId._CONST_SURYOU, rowOrg, bd.SUR);
                    SetStr(fldId._CONST_TANI, rowOrg, bd.SUR_TANI_NM);
                    SetStr(fldId._CONST_SIIREBIN, rowOrg, bd.SOUKO_CD);
                    SetStr(fldId._CONST_DEN_BIN_NO, rowOrg, bd.SOUKO_RM);
                    SetStr(fldId._CONST_DENPYO_NO, rowOrg, bd.LOT_NO);
                    // LOT_RENBAN is written as text so that 0 can appear blank.
                    SetStr(fldId._CONST_GYO_NO, rowOrg, bd.LOT_RENBAN != 0 ? bd.LOT_RENBAN.ToString() : "");
                    SetDec(fldId._CONST_JURYO, rowOrg, bd.JUR);
                    SetDec(fldId._CONST_TANKA, rowOrg, bd.TANKA);
                    SetDec(fldId._CONST_KINGAKU, rowOrg, bd.KIN);
                    SetStr(fldId._CONST_SAGYO_KBN, rowOrg, bd.BIKOU);
                    SetStr(fldId._CONST_NYUKO_SBT, rowOrg, bd.JYU_NO);
                    SetInt(fldId._CONST_TAKA_CNT, rowOrg, bd.JLINE_NO);
                    SetStr(fldId._CONST_KENPIN_KBN, rowOrg, bd.MILL_NO);
                    bool chg = false;
                    // The check-box field has no helper of its own; it shows CHECK_MK != 0, so any
                    // non-zero value is checked.
                    SpdComm.SetCellValue_Boolean(ref spd1_Main, rowOrg + m_SpdInfo.Fld[(int)fldId._CONST_LOT_ZEN_USE].Dan, m_SpdInfo.Fld[(int)fldId._CONST_LOT_ZEN_USE].Retu, bd.CHECK_MK != 0, ref chg);
                    SetStr(fldId._CONST_LOT_KYO_USE, rowOrg, bd.HIN_SYU_RM);
                    SetInt(fldId._CONST_COOL_DATA01, rowOrg, bd.MEI_SEQ);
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

        #region "履歴表示"
        /// <summary>現在位置（m_nRirekiPos）の履歴を画面に表示する。</summary>
        private int RefreshRireki(ref string PO_ErrMsg)
        {
            int ret = -255;
            try
            {
                PO_ErrMsg = "";
                // Reads the entry at m_nRirekiPos directly. An empty list or an out-of-range
                // position throws and is returned as -255 with the message.
                typHd hd = m_Rireki[m_nRirekiPos];

                // DEN_YMD is formatted with slashes; the other header labels take the stored text
                // as it is.
                lblDenYmd.Text = Com06.ToYMDFormat(hd.DEN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD);
                lblTanCd.Text = hd.TAN_CD;
                lblTanRm.Text = hd.TAN_RM;
                lblJigyouRm.Text = hd.JIGYOU_RM;
                lblTekiCd.Text = hd.TEKI_CD;
                lblTekiNm1.Text = hd.TEKI_NM1;
                lblTekiNm2.Text = hd.TEKI_NM2;

                // A spread failure returns before the totals and history labels change, leaving
                // those of the previous entry.
                if (SetSpdFromList(hd.Bd, ref PO_ErrMsg) != 0) return ret;

                // Totals use the FK01 display formats for quantity and weight; negative values
                // turn red.
                SetNumericLabelText(lblSurSum, hd.GokeiSur, FK01.gstrFmtSurSyosuDisp);
                SetNumericLabelText(lblJurSum, hd.GokeiJur, FK01.gstrFmtJurSyosuDisp);

                // 1-based for display: position 0 shows as 1.
                lblRirekiPos.Text = (m_nRirekiPos + 1).ToString();
                lblInpManRm.Text = hd.INPMAN_RM;
                // MNT_YMD is kept as yyyy/MM/dd HH:mm:ss.fff, 23 characters, and the label shows
                // the first 19, dropping the milliseconds. Shorter or null values are shown as
                // they are.
                lblMntYmd.Text = (hd.MNT_YMD ?? "").Length > 19 ? hd.MNT_YMD.Substring(0, 19) : hd.MNT_YMD;
                // 0 is the current slip, which Read_D41_NYUSYU_HD marks with 0 AS LOG_FL; values
                // outside the listed kinds show (不明).
                switch ((int)hd.LOG_FL)
                {
                    case (int)FKDef.genmLogKbn.Insert:
                        lblLogFl.Text = "新規"; lblLogFl.ForeColor = Color.Green; break;
                    case (int)FKDef.genmLogKbn.Update:
                        lblLogFl.Text = "修正後"; lblLogFl.ForeColor = Color.Blue; break;
                    case (int)FKDef.genmLogKbn.Delete:
                        lblLogFl.Text = "削除前"; lblLogFl.ForeColor = Color.Red; break;
                    case 0:
                        lblLogFl.Text = "現在"; lblLogFl.ForeColor = Color.Black; break;
                    default:
                        lblLogFl.Text = "(不明)"; lblLogFl.ForeColor = Color.Black; break;
                }

                // Bold marks a direction that can still move. Example: 3 entries at position 0
                // give regular first/previous and bold next/last; at position 2 it is the reverse.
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

        /// <summary>履歴の移動（先頭・前・次・最終）</summary>
        private void SubMoveBtnSyori(Button PI_Button)
        {
            string wkErrMsg = "";
            try
            {
                if (PI_Button == btnMoveFirst || PI_Button == btnMovePrevious)
                {
                    // At either end the move beeps and returns without redrawing.
                    if (m_nRirekiPos <= 0) { System.Media.SystemSounds.Beep.Play(); return; }
                    m_nRirekiPos = PI_Button == btnMoveFirst ? 0 : m_nRirekiPos - 1;
                }
                else if (PI_Button == btnMoveNext || PI_Button == btnMoveLast)
                {
                    if (m_nRirekiPos >= m_Rireki.Count - 1) { System.Media.SystemSounds.Beep.Play(); return; }
                    // Example: with 3 entries at position 1, Next and Last both go to 2; Next at 2
                    // beeps.
                    m_nRirekiPos = PI_Button == btnMoveLast ? m_Rireki.Count - 1 : m_nRirekiPos + 1;
                }
                else
                {
                    return;
                }
                // An error from RefreshRireki lands in wkErrMsg and is shown by finally.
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

        /// <summary>数値を書式 PI_Fmt でラベルに表示する（負は赤）。</summary>
        private void SetNumericLabelText(Label PI_Label, decimal PI_Value, string PI_Fmt)
        {
            if (PI_Label == null) return;
            PI_Label.ForeColor = PI_Value < 0 ? Color.Red : Color.Black;
            // A null or empty format falls back to "#,##0": 12345 shows as "12,345", and -12345
            // shows in red as "-12,345".
            PI_Label.Text = Microsoft.VisualBasic.Strings.Format(PI_Value, string.IsNullOrEmpty(PI_Fmt) ? "#,##0" : PI_Fmt);
        }

        /// <summary>二つの履歴（ヘッダと明細）が同じ内容なら 0、違えば 50、エラーは -255。</summary>
        private int CompareDataList(ref typHd PI_OneHd1, ref typHd PI_OneHd2, ref string PO_ErrMsg)
        {
            try
            {
                PO_ErrMsg = "";
                // Local copies of the structs; the Bd lists in them are shared references to the
                // same lists.
                typHd a = PI_OneHd1, b = PI_OneHd2;
                // Only the header codes, TEKI_NM1/TEKI_NM2, MNT_YMD, CNTER and the line count take
                // part. Joined names such as DENKU_RM and TAN_RM, LOG_FL, MNT_PG_ID and MNT_PC_NM
                // do not, so entries that differ only there compare as 0. The count check keeps
                // the loop's index inside both lists.
                if (a.KAISYA_CD != b.KAISYA_CD || a.DATA_NO != b.DATA_NO || a.DEN_NO != b.DEN_NO || a.DEN_YMD != b.DEN_YMD ||
                    a.DENKU_CD != b.DENKU_CD || a.NYUSOUKO_CD != b.NYUSOUKO_CD || a.SYUSOUKO_CD != b.SYUSOUKO_CD ||
                    a.TAN_CD != b.TAN_CD || a.TEKI_CD != b.TEKI_CD || a.TEKI_NM1 != b.TEKI_NM1 || a.TEKI_NM2 != b.TEKI_NM2 ||
                    a.MNT_YMD != b.MNT_YMD || a.INPMAN != b.INPMAN || a.CNTER != b.CNTER || a.Bd.Count != b.Bd.Count)
                {
                    return 50;
                }
                for (int i = 0; i < a.Bd.Count; i++)
                {
                    typBd x = a.Bd[i], y = b.Bd[i];
                    // Lines are compared by position, so the same lines in another order count as
                    // different. The joined names DENKU_RM, SOUKO_RM and HIN_SYU_RM are skipped.
                    if (x.MEI_SEQ != y.MEI_SEQ || x.LINE_NO != y.LINE_NO || x.DENKU_CD != y.DENKU_CD || x.HIN_CD != y.HIN_CD ||
                        x.HIN_NM1 != y.HIN_NM1 || x.KIKAKU != y.KIKAKU || x.SUNPOU_1 != y.SUNPOU_1 || x.SUNPOU_2 != y.SUNPOU_2 ||
                        x.SUNPOU_3 != y.SUNPOU_3 || x.SUNPOU_4 != y.SUNPOU_4 || x.TANI_JUR != y.TANI_JUR || x.G_TANKA_KBN != y.G_TANKA_KBN ||
                        x.SUR != y.SUR || x.SUR_TANI_NM != y.SUR_TANI_NM || x.SOUKO_CD != y.SOUKO_CD || x.LOT_NO != y.LOT_NO ||
                        x.LOT_RENBAN != y.LOT_RENBAN || x.JUR != y.JUR || x.TANKA != y.TANKA || x.KIN != y.KIN || x.BIKOU != y.BIKOU ||
                        x.MILL_NO != y.MILL_NO || x.JYU_NO != y.JYU_NO || x.JLINE_NO != y.JLINE_NO || x.CHECK_MK != y.CHECK_MK)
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
                // A null Bd list, for example, ends here with -255.
                return -255;
            }
        }
        #endregion

        #region "読込処理（現在の入出庫データ）"
        /// <summary>
        /// 入出庫データ（D41_NYUSYU_HD / D42_NYUSYU_BD）を読み、LOG_FL = 0（現在）として m_Rireki の最後へ追加する。
        /// 戻値：0=正常、15=データなし（削除済み）、-255=異常
        /// </summary>
        private int Read_D41_NYUSYU_HD(int PI_DataNo, ref string PO_ErrMsg)
        {
            int iRet = -255;
            DataSet ds = null;
            try
            {
                PO_ErrMsg = "";
                // LEFT JOINs keep the slip when a code has no master row, and ISNULL turns the
                // missing name into ''. 0 AS LOG_FL marks the entry as the current data, and
                // M29_TANTO is joined a second time on INPMAN for INPMAN_RM.
                string sql =
                    " SELECT " +
                    "  NSH.* " +
                    " ,0 AS LOG_FL " +
                    " ,ISNULL(DK.DENKU_RM,'') AS DENKU_RM " +
                    " ,ISNULL(SK1.SOUKO_RM,'') AS NYUSOUKO_RM " +
                    " ,ISNULL(SK2.SOUKO_RM,'') AS SYUSOUKO_RM " +
                    " ,ISNULL(TN.TAN_RM,'') AS TAN_RM " +
                    " ,ISNULL(JG.JIGYOU_RM,'') AS JIGYOU_RM " +
                    " ,ISNULL(TN2.TAN_RM,'') AS INPMAN_RM " +
                    " FROM D41_NYUSYU_HD AS NSH " +
                    "  LEFT JOIN C06_DENKU AS DK ON DK.DENKU_CD = NSH.DENKU_CD AND DK.KAISYA_CD = NSH.KAISYA_CD " +
                    "  LEFT JOIN M50_SOUKO AS SK1 ON SK1.SOUKO_CD = NSH.NYUSOUKO_CD AND SK1.KAISYA_CD = NSH.KAISYA_CD " +
                    "  LEFT JOIN M50_SOUKO AS SK2 ON SK2.SOUKO_CD = NSH.SYUSOUKO_CD AND SK2.KAISYA_CD = NSH.KAISYA_CD " +
                    "  LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = NSH.TAN_CD AND TN.KAISYA_CD = NSH.KAISYA_CD " +
                    "  LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = NSH.JIGYOU_CD AND JG.KAISYA_CD = NSH.KAISYA_CD " +
                    "  LEFT JOIN M29_TANTO AS TN2 ON TN2.TAN_CD = NSH.INPMAN AND TN2.KAISYA_CD = NSH.KAISYA_CD " +
                    " WHERE NSH.DATA_NO = @DATA_NO AND NSH.KAISYA_CD = @KAISYA_CD ";

                ds = new DataSet();
                // An empty table name is passed; the result is read back as Tables[0].
                Com01Def.Com01Err err = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "", new SqlParameter[] {
                    new SqlParameter("@DATA_NO", PI_DataNo), new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd) });
                if (err != Com01Def.Com01Err.Ok)
                {
                    // Inv is reported as 15, the same as an empty result below, so the caller can
                    // tell missing data from a failure.
                    if (err == Com01Def.Com01Err.Inv) return 15;
                    PO_ErrMsg = "入出庫データヘッダの読み込みに失敗しました。";
                    return iRet;
                }
                if (ds.Tables.Count == 0 || ds.Tables[0].Rows.Count == 0) return 15;

                typHd oneHd = new typHd();
                // Only the first returned row is used; SetToStructHd also creates the empty Bd
                // list that the loop below fills.
                DataRow dr = ds.Tables[0].Rows[0];
                SetToStructHd(ref dr, ref oneHd);

                // Lines come in LINE_NO order. JLINE_NO is LINE_NO from D07_JYU_BD, or 0 when the
                // line has no matching row there.
                string sqlBd =
                    " SELECT " +
                    "  NSB.* " +
                    " ,ISNULL(JB.LINE_NO,0) AS JLINE_NO " +
                    " ,ISNULL(DK.DENKU_RM,'') AS DENKU_RM " +
                    " ,ISNULL(SK.SOUKO_RM,'') AS SOUKO_RM " +
                    " ,ISNULL(HS.HIN_SYU_RM,'') AS HIN_SYU_RM " +
                    " FROM D42_NYUSYU_BD AS NSB " +
                    "  LEFT JOIN D07_JYU_BD AS JB ON JB.JDATA_NO = NSB.JDATA_NO AND JB.JMEI_SEQ = NSB.JMEI_SEQ AND JB.KAISYA_CD = NSB.KAISYA_CD " +
                    "  LEFT JOIN C06_DENKU AS DK ON DK.DENKU_CD = NSB.DENKU_CD AND DK.KAISYA_CD = NSB.KAISYA_CD " +
                    "  LEFT JOIN M50_SOUKO AS SK ON SK.SOUKO_CD = NSB.SOUKO_CD AND SK.KAISYA_CD = NSB.KAISYA_CD " +
                    "  LEFT JOIN M62_HIN_SYU AS HS ON HS.HIN_SYU_CD = NSB.HIN_SYU_CD AND HS.KAISYA_CD = NSB.KAISYA_CD " +
                    " WHERE NSB.DATA_NO = @DATA_NO AND NSB.KAISYA_CD = @KAISYA_CD " +
                    " ORDER BY NSB.LINE_NO ";
                // The header DataSet is disposed before the variable is reused; finally disposes
                // the second one.
                ds.Dispose();
                ds = new DataSet();
                err = FK01.gcnnMain.ExecuteAdapter(sqlBd, ref ds, "", new SqlParameter[] {
                    new SqlParameter("@DATA_NO", PI_DataNo), new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd) });
                // Inv is accepted here, so a header without lines is still added with an empty Bd.
                if (err != Com01Def.Com01Err.Ok && err != Com01Def.Com01Err.Inv)
                {
                    PO_ErrMsg = "入出庫データボディの読み込みに失敗しました。";
                    return iRet;
                }
                if (err == Com01Def.Com01Err.Ok && ds.Tables.Count > 0)
                {
                    foreach (DataRow drBd in ds.Tables[0].Rows)
                    {
                        DataRow r = drBd;
                        typBd oneBd = new typBd();
                        SetToStructBd(ref r, ref oneBd);
                        // Totals are built line by line: lines with SUR 10 and 5.5 give GokeiSur
                        // 15.5.
                        oneHd.GokeiSur += oneBd.SUR;
                        oneHd.GokeiJur += oneBd.JUR;
                        oneHd.Bd.Add(oneBd);
                    }
                }

                // typHd is a struct, so a copy goes into the list here, and the totals must be
                // complete before this line. The current data is appended after any entries
                // already in m_Rireki.
                m_Rireki.Add(oneHd);
                iRet = 0;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                PO_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                // Disposes whichever DataSet is current, on success and failure alike.
                if (ds != null) ds.Dispose();
            }
            return iRet;
        }

        /// <summary>
        /// A column missing from the result, or a DBNull value, gives "" from Str and 0 from Int
        /// and Dec. The same struct fillers can therefore read rows whose queries return different
        /// columns; Str also trims.
        /// </summary>
        private static string Str(DataRow dr, string col)
        {
            return dr.Table.Columns.Contains(col) && !(dr[col] is DBNull) ? Convert.ToString(dr[col]).Trim() : "";
        }

        private static int Int(DataRow dr, string col)
        {
            return dr.Table.Columns.Contains(col) && !(dr[col] is DBNull) ? Convert.ToInt32(dr[col]) : 0;
        }

        private static decimal Dec(DataRow dr, string col)
        {
            return dr.Table.Columns.Contains(col) && !(dr[col] is DBNull) ? Convert.ToDecimal(dr[col]) : 0m;
        }

        /// <summary>データ行からヘッダ構造体へ（明細リストは空で作る）</summary>
        private void SetToStructHd(ref DataRow PI_dr, ref typHd PO_Struct)
        {
            // Starts from a new struct, so nothing of the passed value survives.
            PO_Struct = new typHd();
            PO_Struct.KAISYA_CD = Str(PI_dr, "KAISYA_CD");
            PO_Struct.DATA_NO = Int(PI_dr, "DATA_NO");
            PO_Struct.DEN_NO = Int(PI_dr, "DEN_NO");
            PO_Struct.DEN_YMD = Str(PI_dr, "DEN_YMD");
            PO_Struct.DENKU_CD = Str(PI_dr, "DENKU_CD");
            PO_Struct.DENKU_RM = Str(PI_dr, "DENKU_RM");
            PO_Struct.NYUSOUKO_CD = Str(PI_dr, "NYUSOUKO_CD");
            PO_Struct.NYUSOUKO_RM = Str(PI_dr, "NYUSOUKO_RM");
            PO_Struct.SYUSOUKO_CD = Str(PI_dr, "SYUSOUKO_CD");
            PO_Struct.SYUSOUKO_RM = Str(PI_dr, "SYUSOUKO_RM");
            PO_Struct.TAN_CD = Str(PI_dr, "TAN_CD");
            PO_Struct.TAN_RM = Str(PI_dr, "TAN_RM");
            PO_Struct.JIGYOU_RM = Str(PI_dr, "JIGYOU_RM");
            PO_Struct.TEKI_CD = Str(PI_dr, "TEKI_CD");
            PO_Struct.TEKI_NM1 = Str(PI_dr, "TEKI_NM1");
            PO_Struct.TEKI_NM2 = Str(PI_dr, "TEKI_NM2");
            // 0 comes from the current-data query, and RefreshRireki shows it as 現在.
            PO_Struct.LOG_FL = (FKDef.genmLogKbn)Int(PI_dr, "LOG_FL");
            // A DateTime is formatted with the invariant culture, so the separators stay '/' and
            // ':' whatever the machine's locale; other values are taken as trimmed text.
            PO_Struct.MNT_YMD = PI_dr["MNT_YMD"] is DateTime
                ? ((DateTime)PI_dr["MNT_YMD"]).ToString("yyyy/MM/dd HH:mm:ss.fff", System.Globalization.DateTimeFormatInfo.InvariantInfo)
                : Str(PI_dr, "MNT_YMD");
            PO_Struct.MNT_PG_ID = Str(PI_dr, "MNT_PG_ID");
            PO_Struct.MNT_PC_NM = Str(PI_dr, "MNT_PC_NM");
            PO_Struct.INPMAN = Str(PI_dr, "INPMAN");
            PO_Struct.INPMAN_RM = Str(PI_dr, "INPMAN_RM");
            PO_Struct.CNTER = Int(PI_dr, "CNTER");
            // Totals start at 0 and Bd empty; Read_D41_NYUSYU_HD adds the lines and sums.
            PO_Struct.GokeiSur = 0m;
            PO_Struct.GokeiJur = 0m;
            PO_Struct.Bd = new List<typBd>();
        }

        /// <summary>データ行から明細構造体へ</summary>
        private void SetToStructBd(ref DataRow PI_dr, ref typBd PO_Struct)
        {
            // Each field is read through Str, Int or Dec, so a column the query did not return is
            // left at "" or 0. JLINE_NO and the _RM names come from the query's aliases.
            PO_Struct = new typBd();
            PO_Struct.MEI_SEQ = Int(PI_dr, "MEI_SEQ");
            PO_Struct.LINE_NO = Int(PI_dr, "LINE_NO");
            PO_Struct.DENKU_CD = Str(PI_dr, "DENKU_CD");
            PO_Struct.DENKU_RM = Str(PI_dr, "DENKU_RM");
            PO_Struct.HIN_CD = Str(PI_dr, "HIN_CD");
            PO_Struct.HIN_NM1 = Str(PI_dr, "HIN_NM1");
            PO_Struct.KIKAKU = Str(PI_dr, "KIKAKU");
            PO_Struct.SUNPOU_1 = Dec(PI_dr, "SUNPOU_1");
            PO_Struct.SUNPOU_2 = Dec(PI_dr, "SUNPOU_2");
            PO_Struct.SUNPOU_3 = Dec(PI_dr, "SUNPOU_3");
            PO_Struct.SUNPOU_4 = Dec(PI_dr, "SUNPOU_4");
            PO_Struct.TANI_JUR = Dec(PI_dr, "TANI_JUR");
            PO_Struct.G_TANKA_KBN = Str(PI_dr, "G_TANKA_KBN");
            PO_Struct.SUR = Dec(PI_dr, "SUR");
            PO_Struct.SUR_TANI_NM = Str(PI_dr, "SUR_TANI_NM");
            PO_Struct.SOUKO_CD = Str(PI_dr, "SOUKO_CD");
            PO_Struct.SOUKO_RM = Str(PI_dr, "SOUKO_RM");
            PO_Struct.LOT_NO = Str(PI_dr, "LOT_NO");
            PO_Struct.LOT_RENBAN = Int(PI_dr, "LOT_RENBAN");
            PO_Struct.JUR = Dec(PI_dr, "JUR");
            PO_Struct.TANKA = Dec(PI_dr, "TANKA");
            PO_Struct.KIN = Dec(PI_dr, "KIN");
            PO_Struct.BIKOU = Str(PI_dr, "BIKOU");
            PO_Struct.MILL_NO = Str(PI_dr, "MILL_NO");
            PO_Struct.JYU_NO = Str(PI_dr, "JYU_NO");
            PO_Struct.JLINE_NO = Int(PI_dr, "JLINE_NO");
            PO_Struct.CHECK_MK = Int(PI_dr, "CHECK_MK");
            PO_Struct.HIN_SYU_RM = Str(PI_dr, "HIN_SYU_RM");
        }
        #endregion
    }
}
