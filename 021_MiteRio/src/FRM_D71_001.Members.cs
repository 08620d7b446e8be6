// Part 021 (D71 入金入力): the members of FRM_D71_001 that the form's other files use and that were
// not in the tree (written from the callers in FRM_D71_001*.cs): the modes, the form's fields and
// structures, the grid layout (one sheet row per receipt line, the columns in the order the help
// texts of ShowSetumei name them), the grid <-> slip list transfer, the start-up checks of each mode,
// the function keys (F5 更新, F6 取消, F7 新規, F8 修正, F9 削除, F10 複写, F12 終了 from the base form),
// the background update and what follows it, and the figures of the header (当月回収額 / 回収予定額).
// The slips are read and written through the shared class CLS_D71_Nyk (D71_NYUKN_HD / D72_NYUKN_BD).
namespace MiteRio
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.SqlClient;
    using System.Diagnostics;
    using System.Windows.Forms;
    using FarPoint.Win.Spread;

    /// <summary>
    /// 入金入力の明細項目（グリッドのフィールド番号）と入金区分の値。フィールド番号は明細の列の並び
    /// （行削除・伝区・取引口座・手形No・振出日・手形期日・変換手形期日・口座種別・入金額・備考・相殺仕入先・
    /// チェック）に従う。呼出元が別の名前で呼ぶ項目は、その意味の列を指す。
    /// </summary>
    internal static class CLS_D71_VAL
    {
        /// <summary>
        /// Field numbers double as sheet column indexes, because SetSpdInfo sets each field's Retu
        /// to its own number and Dan to 0; several names below share one number and so address the
        /// same column.
        /// </summary>
        public const int SEG_DEL = 0;                   // 行削除
        public const int SEG_NYUKNKBN = 1;              // 伝区（入金区分）
        /// <summary>
        /// Aliases such as SEG_NYUKNKBNMEI, SEG_FURIKBNMEI, SEG_DATANO and SEG_NYUKNSBTMEI carry
        /// the same number as the field before them, so code that uses either name reads or writes
        /// the same cell.
        /// </summary>
        public const int SEG_NYUKNKBNMEI = 1;
        public const int SEG_FURIKBN = 2;               // 取引口座（振込口座）
        public const int SEG_FURIKBNMEI = 2;
        public const int SEG_DENNO = 3;                 // 手形No
        public const int SEG_DATANO = 3;
        public const int SEG_NYUKNBI = 4;               // 振出日
        public const int SEG_TEG_YMD = 5;               // 手形期日
        public const int SEG_TEG_YMD_HEN = 6;           // 変換手形期日
        public const int SEG_NYUKNSBT = 7;              // 口座種別
        public const int SEG_NYUKNSBTMEI = 7;
        /// <summary>
        /// SEG_NYUKN and the five names after it all equal 8, the amount column; whichever name a
        /// caller uses, it gets the single amount cell of the row.
        /// </summary>
        public const int SEG_NYUKN = 8;                 // 入金額
        public const int SEG_GENKIN = 8;
        public const int SEG_ZANKIN = 8;
        public const int SEG_NKASIKIN = 8;
        public const int SEG_NKESUERR = 8;
        public const int SEG_ZKKNKZEI = 8;
        public const int SEG_MEISAI = 9;                // 備考
        public const int SEG_BIKO1 = 9;
        public const int SEG_FKSN = 10;                 // 相殺仕入先
        /// <summary>
        /// Field 11 is a checkbox column; SpdSetRow shows it as checked when CHECK_MK is not 0, and
        /// ReadSpdToList turns a checked box back into CHECK_MK 1 and an unchecked one into 0.
        /// </summary>
        public const int SEG_KESHI_NKNO_2_SETF = 11;    // チェックマーク
        /// <summary>
        /// Field 12 holds the line's sequence number; SetSpdInfo gives it width 0 and hides it, and
        /// ReadSpdToList uses 0 in this cell to mark a line as new (Add) rather than changed (Upd).
        /// </summary>
        public const int SEG_MEI_SEQ = 12;              // 明細SEQ（非表示）
        /// <summary>
        /// FLD_CNT_DSP equals SEG_MEI_SEQ, so fields 0 to 11 are shown and only field 12 stays
        /// hidden; FLD_CNT_ALL sets the sheet's column count to 13.
        /// </summary>
        public const int FLD_CNT_DSP = 12;
        public const int FLD_CNT_ALL = 13;

        // 入金区分（伝区コード：伝区マスタ C06_DENKU の入金の伝区）
        public const string P_NYKNKBN_SYS = "610";      // 振込
        public const string P_NYKNKBN_GENSSN = "612";   // 現金
        public const string P_NYKNKBN_SKE = "613";      // 小切手
        public const string P_NYKNKBN_TEGATA = "614";   // 手形
        public const string P_NYKNKBN_MJKS = "617";     // 値引
        public const string P_NYKNKBN_SSE = "618";      // 相殺
        public const string P_NYKNKBN_DRSKSN = "61W";   // 代理店送金
        public const string P_NYKNKBN_HNSKSN = "61X";   // 本社送金
    }

    public partial class FRM_D71_001
    {
        /// <summary>
        /// Serves as the window title outside the 相殺 mode and as the caption of every message box
        /// this form shows.
        /// </summary>
        internal const string C_GAMEN_NAME = "入金入力";

        /// <summary>画面モード</summary>
        internal enum MyMode
        {
            /// <summary>
            /// InitErr is the starting mode; SubChangeMode disables F5 in it and SubKousinBtn has
            /// no case for it, so in this mode the update key does nothing.
            /// </summary>
            InitErr,
            /// <summary>
            /// Each _1 mode is the key step, where only the slip number or customer can be entered;
            /// F5 moves it on to the matching _2 mode, where the slip is edited and F5 writes it.
            /// </summary>
            Add_1,
            Add_2,
            Edit_1,
            Edit_2,
            Delete_1,
            Delete_2,
            /// <summary>
            /// DoujiSousai counts as a second-step mode: the grid and header are editable, F5
            /// inserts with the 相殺 flag, and F7, F8 and F9 are disabled.
            /// </summary>
            DoujiSousai
        }

        /// <summary>
        /// Picks the job of the background worker; SubAfterKousinBtn uses it to choose the mode to
        /// return to, sending both insert kinds back to Add_1.
        /// </summary>
        internal enum bgKousinType { DataInsert, DataInsert_DoujiSousai, DataUpdate, DataDelete }
        internal enum bgKousinResult { Ok, Err, Warikomi }

        internal struct typKengen { public bool Edit; public bool Delete; }

        /// <summary>
        /// Screen permissions for the slip in hand; every flag starts true, and
        /// ErrCheck_DoujiSousai_1 sets EditValue and DbKousin to true again before the 相殺 input.
        /// </summary>
        internal struct typGamenKyoka
        {
            /// <summary>
            /// EditValue gates header and row editing, RowAdd adds the trailing blank row and sets
            /// how many rows the readers skip at the end, and DbKousin gates F5 in the second step.
            /// </summary>
            public bool EditValue; public bool RowAdd; public bool RowDel; public bool RowMov; public bool DbKousin;
            public void Initialize() { EditValue = true; RowAdd = true; RowDel = true; RowMov = true; DbKousin = true; }
        }

        /// <summary>
        /// The slip loaded for edit or delete: ErrCheck_Edit_1 fills it from the slip it reads, and
        /// in quick edit DATA_NO is the key that slip is searched by.
        /// </summary>
        internal struct typTarget
        {
            public int DATA_NO; public string DEN_YMD; public int CNTER;
            public void Initialize() { DATA_NO = 0; DEN_YMD = ""; CNTER = 0; }
        }

        internal struct typDoujiSousai { public string SIRSK_CD; public string SIRSK_RM; }

        internal struct typBdTotal
        {
            public int LineCnt; public decimal KIN;
            public void Initialize() { LineCnt = 0; KIN = 0; }
        }

        internal struct typKjnDate { public string DefaultDenYmd; }

        /// <summary>
        /// Carries the state of one background update: what to run, the server time taken for it,
        /// how it ended, its messages, and where focus goes back to if it fails.
        /// </summary>
        internal struct typBgKousin
        {
            public bgKousinType TaskType; public string MntYmd; public bgKousinResult Result; public string ErrMsg; public string SaiWrnMsg;
            public int FocusRow; public int FocusCol; public Control FocusCtl;
            public void Initialize()
            {
                // Result starts as Err, so an update that sets no result is reported as a failure.
                TaskType = bgKousinType.DataInsert; MntYmd = ""; Result = bgKousinResult.Err; ErrMsg = ""; SaiWrnMsg = "";
                // -1 and null mean there is no focus target; SubAfterKousinBtn then leaves focus
                // where it is.
                FocusRow = -1; FocusCol = -1; FocusCtl = null;
            }
        }

        internal struct typBgKick
        {
            /// <summary>
            /// Collects a message from the steps after the update; SubAfterKousinBtn adds it after
            /// the update's own message.
            /// </summary>
            public string ErrMsg;
            public void Initialize() { ErrMsg = ""; }
        }

        /// <summary>
        /// The sender is passed by reference, so a handler could replace it;
        /// RaiseEvent_AfterBgwKousin passes a local copy of this form.
        /// </summary>
        internal delegate void AfterBgwKousinEventHandler(ref object sender);
        /// <summary>バックグラウンド更新の完了後（UIスレッド側の後処理）</summary>
        internal event AfterBgwKousinEventHandler AfterBgwKousin;

        /// <summary>
        /// Stays InitErr until SubChangeMode sets another mode, and the load handler always moves
        /// on to one of the starting modes.
        /// </summary>
        internal MyMode m_Mode = MyMode.InitErr;
        internal typKengen m_Kengen;
        internal typGamenKyoka m_GamenKyoka;
        internal typTarget m_Target;
        /// <summary>
        /// The customer's closing type and closing days, set by GetTokskStruct and passed by
        /// reference to FK01_CalcSimeYmd when a closing date is worked out.
        /// </summary>
        internal FK01.gtypSimeYmdChkArgs m_SimeYmdChkArgs;
        internal FKDef.typSaiban m_Saiban;
        internal CLS_M32_Toksk m_clsToksk;
        internal CLS_M32_Toksk.gtypToksk m_Toksk;
        internal FK02.gtypTanto_Rec m_Tanto;
        internal typKjnDate m_KjnDate;
        internal FK07.gtypFK07Denku[] m_Denku;
        internal MDL_FK14.gtypFK14Kazei[] m_Kazei;
        internal CLS_D71_Nyk m_clsNyk;
        /// <summary>
        /// m_NykNew is the slip being built or edited; m_NykOld is a second copy of the slip as
        /// read, and SubF10Syori takes the old customer code from it.
        /// </summary>
        internal CLS_D71_Nyk.gtypNykHd m_NykNew;
        internal CLS_D71_Nyk.gtypNykHd m_NykOld;
        internal typBdTotal m_BdTotal;
        internal typBgKousin m_BgKousin;
        internal typBgKick m_BgKick;
        /// <summary>
        /// Starts with one element; DoujiSousai loops from index 1, so index 0 is never offered and
        /// only later entries name suppliers.
        /// </summary>
        internal typDoujiSousai[] m_DoujiSousai = new typDoujiSousai[1];
        internal SpdComm2.gtypSpdInfo m_SpdInfo;
        /// <summary>
        /// Current grid cell, kept up to date by EnterCell and ShowEditor; -1 means no cell yet,
        /// and the row menus use it as their insert point.
        /// </summary>
        internal int m_curRow = -1;
        internal int m_curCol = -1;
        internal Control m_curEditor;
        internal decimal m_nTougetuKaisyu;
        internal decimal m_nKaisyuYotei;
        internal bool m_bCopyAddExMode;
        internal bool m_bAutoDenpyoBox;
        internal bool m_bAutoUnload;
        internal bool m_bLetDoujiKsi;
        internal bool m_bLetDoujiSousai;
        internal bool m_bOpenedByGenkinTorikomi;
        /// <summary>
        /// Index into m_Denku for the 伝区 that new rows start with; -1 leaves new rows with the 伝区
        /// they have after Initialize.
        /// </summary>
        internal int m_nInitDenkuIdx = -1;
        internal int m_nKyokaKbn_NykKsi;
        /// <summary>
        /// Permission values for the 入金消込 screen (D72) and the 支払入力 screen (D81), read in the
        /// constructor.
        /// </summary>
        internal int m_nKyokaKbn_ShaInp;

        public FRM_D71_001()
        {
            InitializeComponent();
            string msg = "";
            // Both data classes share the main connection passed by reference, so reads and writes
            // in this form go through that one connection.
            m_clsNyk = new CLS_D71_Nyk(ref FK01.gcnnMain);
            m_clsToksk = new CLS_M32_Toksk(ref FK01.gcnnMain);
            // All work structures are reset before the first mode is set, so no check later meets
            // a structure that was never initialized.
            m_NykNew.Initialize();
            m_NykOld.Initialize();
            m_Toksk.Initialize(false);
            m_SimeYmdChkArgs.Initialize();
            m_Target.Initialize();
            m_GamenKyoka.Initialize();
            m_BdTotal.Initialize();
            m_BgKousin.Initialize();
            m_BgKick.Initialize();
            m_Tanto.Initialize();
            // The default slip date comes from the server clock rather than the PC clock.
            m_KjnDate.DefaultDenYmd = FK01.gcnnMain.GetSvrTime(true);

            // 権限：この画面（修正・削除）、入金消込（D72）、支払入力（D81）
            int kyoka = 0;
            // The edit and delete rights are set only when the lookup returns 0; on failure both
            // stay false.
            if (FK01.FK01_GetKengen(MDL_D71_Main.C_PG_ID, FK01.gstrInpMan, ref kyoka, ref msg) == 0)
            {
                m_Kengen.Edit = FK01.FK01_Kengen_CanEdit(kyoka);
                m_Kengen.Delete = FK01.FK01_Kengen_CanDelete(kyoka);
            }
            // The return codes of these two lookups are not checked, so on failure each permission
            // keeps the value it had.
            FK01.FK01_GetKengen("D72", FK01.gstrInpMan, ref m_nKyokaKbn_NykKsi, ref msg);
            FK01.FK01_GetKengen("D81", FK01.gstrInpMan, ref m_nKyokaKbn_ShaInp, ref msg);
            MDL_FK14.FK14_SetKazeiInfo(ref m_Kazei, ref msg);

            lblFrmTitle.Text = C_GAMEN_NAME;
            btnF5.Text = "更新";
            btnF6.Text = "取消";
            btnF7.Text = "新規";
            btnF8.Text = "修正";
            btnF9.Text = "削除";
            btnF10.Text = "複写";
            btnF11.Visible = false;
            lblF11.Visible = false;

            // The column layout has to exist before any mode puts rows in the grid.
            SetSpdInfo();
            MDL_Main.g_CopySetting.Initialize();

            // These handlers run the update off the UI thread and report its end back on it;
            // AfterBgwKousin is the hook for the work that follows the update on the UI side.
            bgwKousin.DoWork += bgwKousin_DoWork;
            bgwKousin.ProgressChanged += bgwKousin_ProgressChanged;
            bgwKousin.RunWorkerCompleted += bgwKousin_RunWorkerCompleted;
            AfterBgwKousin += FRM_D71_001_AfterBgwKousin;
            mnuRowIns.Click += mnuRowIns_Click;
            mnuRowUp.Click += mnuRowUp_Click;
            mnuRowDown.Click += mnuRowDown_Click;
            txtDenNo.KeyDown += txtDenNo_KeyDown;
            txtTokskCd.KeyDown += txtTokskCd_KeyDown;
            txtDenYmd.Validated += txtDenYmd_Validated;
            spd1.KeyDown += (s, e) => FncItiranKeyDown(s, e);
            spd1.Change += spd1_Change;
            // Records the entered cell so the row menus, mnuRowDown_Click and ShowSetumei know
            // which row and column are in use.
            spd1.EnterCell += (s, e) => { m_curRow = e.Row; m_curCol = e.Column; ShowSetumei(spd1.Name, e.Row, e.Column); };
            // Each listed control shows its help text on entry; the grid cells get theirs through
            // EnterCell above.
            foreach (Control c in new Control[] { txtDenNo, txtTokskCd, txtDenYmd, txtSimeYmd, btnYoteiItiran, txtTanCd, txtTekiCd, txtTekiNm1, txtTekiNm2, btnF5, btnF6, btnF7, btnF8, btnF9, btnF10, btnF12 })
            {
                c.Enter += (s, e) => ShowSetumei(((Control)s).Name);
            }
            Load += FRM_D71_001_Load;
        }

        private void FRM_D71_001_Load(object sender, EventArgs e)
        {
            string activeMsg = "";
            // Registers the window handle before any mode is set, so the menu knows about the
            // window even when a mode check fails later.
            FK01.FK01_UpdateActivePG(FK01.gstrPgID, this.Handle, ref activeMsg);   // メニューに画面を知らせる
            // 元帳などから「即時修正」で呼ばれたとき：追加パラメータ＝0、即時修正、入金データNo
            if (FK01.gstrAddParam != null && FK01.gstrAddParam.Length == 4 && FK01.gstrAddParam[2] == "即時修正" && Information.IsNumeric(FK01.gstrAddParam[3]))
            {
                SubModeQuickEdit_2(Conversions.ToInteger(FK01.gstrAddParam[3]), MyMode.Edit_2);
            }
            // 支払入力から「支払同時入金相殺入力」で呼ばれたとき：追加パラメータ＝支払データNo、得意先コード
            else if (FK01.gstrAddParam != null && FK01.gstrAddParam.Length >= 3)
            {
                SubModeDoujiSousai(Conversions.ToInteger(FK01.gstrAddParam[1]), FK01.gstrAddParam[2]);
            }
            else
            {
                SubModeAdd_1();
            }
        }

        // ■■ ファンクションキー ■■
        protected override void SubF5Syori() { SubKousinBtn(); }
        /// <summary>
        /// F6 returns the screen to its initial mode and drops what was entered; F8 and F9 share
        /// one start routine and differ only in the mode passed to it.
        /// </summary>
        protected override void SubF6Syori() { SubModeInit(); }
        protected override void SubF7Syori() { SubModeAdd_1(); }
        protected override void SubF8Syori() { SubModeEdit_1(MyMode.Edit_1); }
        protected override void SubF9Syori() { SubModeEdit_1(MyMode.Delete_1); }

        /// <summary>複写：表示中の伝票を同じ得意先の新規伝票にする</summary>
        protected override void SubF10Syori()
        {
            // Copying works only while a loaded slip is shown; in every other mode F10 does
            // nothing.
            if (m_Mode != MyMode.Edit_2 && m_Mode != MyMode.Delete_2) return;
            MDL_Main.g_CopySetting.Initialize();
            // Old and new customer are both set, and the new one comes from the customer now
            // loaded, so the copy keeps the same customer; the copy settings are reset first so
            // nothing is left from an earlier copy.
            MDL_Main.g_CopySetting.Old_TOKSK_CD = m_NykOld.TOKSK_CD;
            MDL_Main.g_CopySetting.New_TOKSK_CD = m_Toksk.CD;
            MDL_Main.g_CopySetting.New_TOKSK_NM1 = m_Toksk.NM1;
            MDL_Main.g_CopySetting.New_TOKSK_NM2 = m_Toksk.NM2;
            SubModeCopyAdd_2();
        }

        /// <summary>
        /// 更新ボタン：手順1のモードでは指定した得意先／伝票で入力を始め、手順2のモードでは伝票を登録・修正・削除する。
        /// </summary>
        internal void SubKousinBtn()
        {
            // Step-one modes only load the key and open step two; step-two modes write. Two
            // examples: F5 in Delete_1 calls SubModeEdit_2(Delete_2), and F5 in Delete_2 starts
            // the delete.
            switch (m_Mode)
            {
                case MyMode.Add_1: SubModeAdd_2(); break;
                case MyMode.Edit_1: SubModeEdit_2(MyMode.Edit_2); break;
                case MyMode.Delete_1: SubModeEdit_2(MyMode.Delete_2); break;
                // Add_2 and DoujiSousai both insert; the flag tells SubDataInsert whether this is
                // the 相殺 case.
                case MyMode.Add_2: SubDataInsert(false); break;
                case MyMode.DoujiSousai: SubDataInsert(true); break;
                case MyMode.Edit_2: SubDataKousin(bgKousinType.DataUpdate); break;
                case MyMode.Delete_2: SubDataKousin(bgKousinType.DataDelete); break;
            }
        }

        /// <summary>修正・削除の更新処理を起動する（登録は SubDataInsert）</summary>
        private void SubDataKousin(bgKousinType PI_Type)
        {
            string stErrMsg = "";
            Control objFocusCtl = null;
            int nFocusRow = -1, nFocusCol = -1;
            bool bFinallyUse = false;
            try
            {
                // Commits any value still open in a grid cell before the rows are read.
                CellUpdateFromEditor(btnF5);
                // The form stays disabled until SubAfterKousinBtn re-enables it, whether the
                // update ends in the worker or fails here.
                Enabled = false;
                if (PI_Type == bgKousinType.DataUpdate)
                {
                    FK01.FK01_WriteOpeLog("修正", "伝票No: " + txtDenNo.Text + ", " + "伝票日付: " + txtDenYmd.Text.Trim());
                    // For an update the order matters: the grid is read into m_NykNew.Bd and
                    // totalled, the whole input is checked, the header is read (its total comes
                    // from m_BdTotal), and then the line list is updated; the first step to fail
                    // returns, and the finally block reports it.
                    if (ReadSpdToList(ref stErrMsg) != 0) return;
                    if (ErrCheck_2(ref objFocusCtl, ref nFocusRow, ref nFocusCol, ref stErrMsg) != 0) return;
                    if (ReadHdControlsToStruct(ref stErrMsg) != 0) return;
                    if (UpdateBdList(ref stErrMsg) != 0) return;
                }
                else
                {
                    // A delete writes the log and starts the worker at once, without reading or
                    // checking the grid or header.
                    FK01.FK01_WriteOpeLog("削除", "伝票No: " + txtDenNo.Text + ", " + "伝票日付: " + txtDenYmd.Text.Trim());
                }
                m_BgKousin.Initialize();
                m_BgKousin.TaskType = PI_Type;
                // The maintenance time is read from the server just before the worker starts.
                m_BgKousin.MntYmd = FK01.gcnnMain.GetSvrTime();
                m_BgKick.Initialize();
                bgwKousin.RunWorkerAsync();
                // Set only once the worker has started; every return or exception before this
                // point leaves it false, so the finally block reports the error on the UI thread
                // instead.
                bFinallyUse = true;
            }
            catch (Exception ex)
            {
                stErrMsg = MakeErrMsg(ex);
            }
            finally
            {
                if (!bFinallyUse)
                {
                    // The state is reset and filled with the failure here, because with no worker
                    // running, SubAfterKousinBtn would otherwise see old or empty values.
                    m_BgKousin.Initialize();
                    m_BgKousin.TaskType = PI_Type;
                    m_BgKousin.Result = bgKousinResult.Err;
                    m_BgKousin.ErrMsg = stErrMsg;
                    m_BgKousin.FocusRow = nFocusRow;
                    m_BgKousin.FocusCol = nFocusCol;
                    m_BgKousin.FocusCtl = objFocusCtl;
                    SubAfterKousinBtn();
                }
            }
        }

        private void RaiseEvent_AfterBgwKousin()
        {
            object sender = this;
            // The form passes itself as the sender; when no handler is attached, nothing happens.
            AfterBgwKousin?.Invoke(ref sender);
        }

        /// <summary>
        /// 更新後の処理：エラーならメッセージとフォーカス、正常・割込みなら手順1のモードに戻る（同時相殺で
        /// 開かれた画面は閉じる）。
        /// </summary>
        private void SubAfterKousinBtn()
        {
            // Joins the update's message and the follow-up message with a blank line between them;
            // for example "A" and "B" give "A\r\n\r\nB", and an empty update message leaves just
            // "B".
            string msg = m_BgKousin.ErrMsg ?? "";
            if (m_BgKick.ErrMsg != "") msg = (msg != "" ? msg + "\r\n\r\n" : "") + m_BgKick.ErrMsg;
            // Undoes the Enabled = false set in SubDataKousin, so the form comes back whatever the
            // result.
            Enabled = true;
            if (m_BgKousin.Result == bgKousinResult.Err)
            {
                if (msg != "") MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                // Focus goes to the reported control if it can take it, otherwise to the reported
                // grid cell; the mode is kept so the user can correct the input.
                if (m_BgKousin.FocusCtl != null && m_BgKousin.FocusCtl.Enabled)
                {
                    m_BgKousin.FocusCtl.Focus();
                }
                else if (m_BgKousin.FocusRow >= 0)
                {
                    spd1.Focus();
                    ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, true, false);
                }
                return;
            }
            // Ok shows the message with the information icon and Warikomi with the warning icon;
            // both then leave the second step.
            if (msg != "") MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, m_BgKousin.Result == bgKousinResult.Ok ? MessageBoxIcon.Information : MessageBoxIcon.Exclamation);
            // A window set to close by itself after the update closes here instead of returning to
            // the first step.
            if (m_bAutoUnload)
            {
                Close();
                return;
            }
            // An update returns to Edit_1 and a delete to Delete_1, so the next slip can be keyed
            // in; both insert kinds return to Add_1.
            switch (m_BgKousin.TaskType)
            {
                case bgKousinType.DataUpdate: SubModeEdit_1(MyMode.Edit_1); break;
                case bgKousinType.DataDelete: SubModeEdit_1(MyMode.Delete_1); break;
                default: SubModeAdd_1(); break;
            }
        }

        /// <summary>入金消込：運用で使うときは、入金消込（D72）が入っていればそれを開く。</summary>
        private bool DoujiKesi(ref string PO_AleMsg)
        {
            try
            {
                // The program file is looked for in the folder of this executable, and the screen
                // is opened only when that file exists; when it is missing, nothing happens and no
                // message is set.
                string exe = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), "FkHb_D72.exe");
                if (System.IO.File.Exists(exe)) FK01.FK01_OpenPg("D72");
            }
            catch (Exception ex)
            {
                PO_AleMsg = "入金消込を開けませんでした。" + "\r\n" + ex.Message;
            }
            // Returns false on every path; a failure only shows up as text in PO_AleMsg.
            return false;
        }

        /// <summary>
        /// 同時支払相殺：相殺明細の仕入先ごとに、支払入力（D81）を「入金同時支払相殺入力」で開く
        /// （追加パラメータ＝入金データNo、仕入先コード）。
        /// </summary>
        private bool DoujiSousai(ref string PO_AleMsg)
        {
            string exe = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), "FkHb_D81.exe");
            // Starts at index 1 and asks once for each supplier; a No skips that supplier, and the
            // loop goes on.
            for (int k = 1; k < m_DoujiSousai.Length; k++)
            {
                if (MessageBox.Show("相殺仕入先（" + m_DoujiSousai[k].SIRSK_CD + "）の支払相殺伝票を入力しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                {
                    continue;
                }
                try
                {
                    // Arguments are the company code, input user, terminal, terminal name, this
                    // slip's data number and the supplier code, joined with single spaces.
                    string args = string.Join(" ", new[] { FK01.gstrKaiCd, FK01.gstrInpMan, FK01.gstrTanmatu, FK01.gstrTanmatuName, m_NykNew.DATA_NO.ToString(), m_DoujiSousai[k].SIRSK_CD });
                    Process.Start(exe, args);
                }
                catch (Exception ex)
                {
                    // A failed start adds its message and goes on to the next supplier, so several
                    // failures pile up in PO_AleMsg.
                    PO_AleMsg = PO_AleMsg + "支払入力を開けませんでした。" + "\r\n" + ex.Message + "\r\n";
                }
            }
            return false;
        }

        // ■■ モード ■■

        /// <summary>モードに合わせてキー部・ヘッダ部・明細・ボタンの入力可否を切り替える</summary>
        private void SubChangeMode(MyMode PI_Mode)
        {
            m_Mode = PI_Mode;
            // step2 covers every mode where a slip is on screen; entry is the subset that may be
            // edited, which leaves out Delete_2 and needs EditValue.
            bool step2 = PI_Mode == MyMode.Add_2 || PI_Mode == MyMode.Edit_2 || PI_Mode == MyMode.Delete_2 || PI_Mode == MyMode.DoujiSousai;
            bool entry = (PI_Mode == MyMode.Add_2 || PI_Mode == MyMode.Edit_2 || PI_Mode == MyMode.DoujiSousai) && m_GamenKyoka.EditValue;

            // The slip number can be typed when adding only if numbers are entered by hand
            // (SAIBANHOU Nyuryoku); in Edit_1 and Delete_1 it is the key and is always open.
            txtDenNo.Enabled = (PI_Mode == MyMode.Add_1 && m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku) || PI_Mode == MyMode.Edit_1 || PI_Mode == MyMode.Delete_1;
            txtTokskCd.Enabled = PI_Mode == MyMode.Add_1;
            pnlHd.Enabled = entry;
            spd1.Enabled = step2;
            // Leaving the second step empties the grid and the total labels, so the next slip
            // never shows old rows.
            if (!step2)
            {
                spd1_Main.RowCount = 0;
                lblGokeiKin.Text = "";
                lblTougetuKaisyu.Text = "";
            }
            else
            {
                // In Delete_2 entry is false, so every existing row is locked; SpdSetRowEditable
                // also keeps skip fields locked in every mode.
                for (int r = 0; r < spd1_Main.RowCount; r++)
                {
                    SpdSetRowEditable(r, entry);
                }
            }

            // F5 works in each first step; in the second step it also needs DbKousin.
            btnF5.Enabled = PI_Mode != MyMode.InitErr && (!step2 || m_GamenKyoka.DbKousin);
            btnF6.Enabled = step2;
            btnF7.Enabled = PI_Mode != MyMode.DoujiSousai;
            btnF8.Enabled = PI_Mode != MyMode.DoujiSousai;
            btnF9.Enabled = PI_Mode != MyMode.DoujiSousai;
            btnF10.Enabled = PI_Mode == MyMode.Edit_2 || PI_Mode == MyMode.Delete_2;

            string modeNm;
            switch (PI_Mode)
            {
                case MyMode.Add_1: case MyMode.Add_2: modeNm = "新規"; break;
                case MyMode.Edit_1: case MyMode.Edit_2: modeNm = "修正"; break;
                case MyMode.Delete_1: case MyMode.Delete_2: modeNm = "削除"; break;
                case MyMode.DoujiSousai: modeNm = "支払同時入金相殺"; break;
                default: modeNm = ""; break;
            }
            // For example, Edit_2 gives "入金入力（修正）" and DoujiSousai gives "支払同時入金相殺入力（支払同時入金相殺）";
            // InitErr shows just the screen name.
            lblFrmTitle.Text = (PI_Mode == MyMode.DoujiSousai ? "支払同時入金相殺入力" : C_GAMEN_NAME) + (modeNm != "" ? "（" + modeNm + "）" : "");
        }

        /// <summary>新規：得意先を読み込む（手順2に入る前のチェック）</summary>
        internal int ErrCheck_Add_1(ref Control PO_FocusCtl, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // With hand-entered numbering the slip number is checked first; errors return -255 and
            // name the control to focus.
            if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku && txtDenNo.Text.Trim() == "")
            {
                PO_FocusCtl = txtDenNo;
                PO_ErrMsg = "伝票Noを入力して下さい。";
                return -255;
            }
            if (txtTokskCd.Text.Trim() == "")
            {
                PO_FocusCtl = txtTokskCd;
                PO_ErrMsg = "得意先を入力して下さい。";
                return -255;
            }
            // A new slip accepts only customers found with SiyoOn; code 15 from the lookup gives
            // the not-in-master message, and any other failure the read error.
            int ret = GetTokskStruct(txtTokskCd.Text.Trim(), MstDef.defFindSiyoKbn.SiyoOn);
            if (ret != 0)
            {
                PO_FocusCtl = txtTokskCd;
                if (ret == 15) PO_ErrMsg = "得意先コードが得意先マスタにありません。";
                else PO_ErrMsg = "得意先の読み込みに失敗しました。";
                return -255;
            }
            lblTokskNm.Text = (m_Toksk.NM1 + " " + m_Toksk.NM2).Trim();
            // On success only the key fields of the new header are set, marked as an insert; the
            // rest of the header is filled later.
            m_NykNew.KAISYA_CD = FK01.gstrKaiCd;
            m_NykNew.TOKSK_CD = m_Toksk.CD;
            m_NykNew.SEQSK_CD = m_Toksk.SEQSK_CD;
            m_NykNew.CNTER_Tok = m_Toksk.CNTER;
            m_NykNew.KousinSiji = CLS_D71_Nyk.enmKouSiji.Add;
            return 0;
        }

        /// <summary>
        /// 修正・削除：伝票No（PI_Quick のときは m_Target.DATA_NO）の伝票と得意先を読み込み、m_NykNew / m_NykOld に置く。
        /// </summary>
        private int ErrCheck_Edit_1(ref Control PO_FocusCtl, ref string PO_ErrMsg, bool PI_Quick)
        {
            PO_ErrMsg = "";
            var lst = new List<CLS_D71_Nyk.gtypNykHd>();
            m_clsNyk.m_Joken.Initialize();
            // Quick edit searches by the data number saved in m_Target; the normal path searches
            // with the typed slip number as both ends of the range, so at most that number
            // matches.
            if (PI_Quick)
            {
                m_clsNyk.m_Joken.DataNo = m_Target.DATA_NO;
            }
            else
            {
                if (txtDenNo.Text.Trim() == "")
                {
                    PO_FocusCtl = txtDenNo;
                    PO_ErrMsg = "伝票Noを入力して下さい。";
                    return -255;
                }
                m_clsNyk.m_Joken.DenNo_Fr = txtDenNo.Text.Trim();
                m_clsNyk.m_Joken.DenNo_To = txtDenNo.Text.Trim();
            }
            int ret = m_clsNyk.GetDenpyoLst(ref lst, ref PO_ErrMsg, false);
            // Code 15 and an empty result both give the not-found message; any other failure keeps
            // the message GetDenpyoLst set, and the error is reported on txtDenNo.
            if (ret != 0 || lst.Count == 0)
            {
                PO_FocusCtl = txtDenNo;
                if (ret == 15 || (ret == 0 && lst.Count == 0)) PO_ErrMsg = "指定された伝票は存在しません。";
                return -255;
            }
            // Two separate clones of the first slip found: one is edited, and the other keeps the
            // values as read.
            m_NykNew = lst[0].Clone();
            m_NykOld = lst[0].Clone();
            m_Target.DATA_NO = m_NykNew.DATA_NO;
            m_Target.DEN_YMD = m_NykNew.DEN_YMD;
            m_Target.CNTER = m_NykNew.CNTER;
            // Edit looks the customer up with All, unlike the SiyoOn lookup used when adding.
            ret = GetTokskStruct(m_NykNew.TOKSK_CD, MstDef.defFindSiyoKbn.All);
            if (ret != 0)
            {
                PO_FocusCtl = txtDenNo;
                PO_ErrMsg = "伝票の得意先（" + m_NykNew.TOKSK_CD + "）が得意先マスタにありません。";
                return -255;
            }
            // 担当者・事業所の略称
            if (FK02.FK02_Search_Tanto(m_NykNew.TAN_CD, false, FK02.FK02Siyokbn.SiyoAll, "", "") >= 0)
            {
                m_NykNew.TAN_RM = FK02.gusrFK02_Tanto.TAN_RM;
                m_NykNew.JIGYOU_RM = FK02.gusrFK02_Tanto.JIGYOU_RM;
            }
            // An edited slip gets CNTER_Tok -1, while a new slip takes the customer's CNTER.
            m_NykNew.CNTER_Tok = -1;
            m_NykNew.KousinSiji = CLS_D71_Nyk.enmKouSiji.Upd;
            txtDenNo.Text = m_NykNew.DEN_NO.ToString();
            // Modified is cleared after the values are loaded, so later checks of Modified do not
            // take them as the user's edits.
            txtDenNo.Modified = false;
            txtTokskCd.Text = m_Toksk.CD;
            txtTokskCd.Modified = false;
            lblTokskNm.Text = (m_Toksk.NM1 + " " + m_Toksk.NM2).Trim();
            return 0;
        }

        /// <summary>
        /// 支払同時入金相殺：支払伝票（PI_ShaDataNo）の、この得意先（PI_TokskCd）への相殺明細の金額を相殺明細にした
        /// 入金伝票を m_NykNew に作る。15:支払データなし
        /// </summary>
        private int ErrCheck_DoujiSousai_1(int PI_ShaDataNo, string PI_TokskCd, ref string PO_ErrMsg)
        {
            var ds = new DataSet();
            // Reads the payment slip's date and the amounts of its lines for this customer in line
            // order; each row found becomes one line of the receipt.
            var rtn = FK01.gcnnMain.ExecuteAdapter(
                "SELECT SH.DEN_YMD, SB.KIN FROM D81_SHA_HD SH INNER JOIN D82_SHA_BD SB ON SB.KAISYA_CD = SH.KAISYA_CD AND SB.DATA_NO = SH.DATA_NO" +
                " WHERE SH.KAISYA_CD = @KAISYA_CD AND SH.DATA_NO = @DATA_NO AND SB.TOKSK_CD = @TOKSK_CD ORDER BY SB.LINE_NO",
                ref ds, "", new[] { new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), new SqlParameter("@DATA_NO", PI_ShaDataNo), new SqlParameter("@TOKSK_CD", PI_TokskCd) });
            if (rtn != Com01Def.Com01Err.Ok || ds.Tables[0].Rows.Count == 0)
            {
                PO_ErrMsg = "支払伝票に、この得意先への相殺明細がありません。";
                // No rows, or an Inv result, returns 15 (no payment data); any other read failure
                // returns -255, with the same message.
                return rtn == Com01Def.Com01Err.Inv || rtn == Com01Def.Com01Err.Ok ? 15 : -255;
            }
            if (GetTokskStruct(PI_TokskCd, MstDef.defFindSiyoKbn.SiyoOn) != 0)
            {
                PO_ErrMsg = "得意先コードが得意先マスタにありません。";
                return -255;
            }
            // The person who enters the slip is looked up by the input user's code, and their
            // department and office become the slip's.
            if (FK02.FK02_Search_Tanto(FK01.gstrInpMan, false, FK02.FK02Siyokbn.SiyoAll, "", "") < 0)
            {
                PO_ErrMsg = "担当者の読み込みに失敗しました。";
                return -255;
            }
            m_NykNew.Initialize();
            m_NykNew.KAISYA_CD = FK01.gstrKaiCd;
            // The receipt takes the payment slip's date; every joined row carries the same header
            // date, so the first one is used.
            m_NykNew.DEN_YMD = Conversions.ToString(ds.Tables[0].Rows[0]["DEN_YMD"]).Trim();
            m_NykNew.TOKSK_CD = m_Toksk.CD;
            m_NykNew.SEQSK_CD = m_Toksk.SEQSK_CD;
            m_NykNew.CNTER_Tok = m_Toksk.CNTER;
            m_NykNew.TAN_CD = FK02.gusrFK02_Tanto.TAN_CD;
            m_NykNew.TAN_RM = FK02.gusrFK02_Tanto.TAN_RM;
            m_NykNew.BUKA_CD = FK02.gusrFK02_Tanto.BUKA_CD;
            m_NykNew.JIGYOU_CD = FK02.gusrFK02_Tanto.JIGYOU_CD;
            m_NykNew.JIGYOU_RM = FK02.gusrFK02_Tanto.JIGYOU_RM;
            m_NykNew.KousinSiji = CLS_D71_Nyk.enmKouSiji.Add;
            foreach (DataRow dr in ds.Tables[0].Rows)
            {
                var bd = new CLS_D71_Nyk.gtypNykBd();
                bd.Initialize();
                // Every line gets the 伝区 618 and the amount from the payment line, and is marked
                // as an insert.
                bd.DENKU_CD = CLS_D71_VAL.P_NYKNKBN_SSE;
                bd.KIN = Conversions.ToDecimal(dr["KIN"]);
                bd.KousinSiji = CLS_D71_Nyk.enmKouSiji.Add;
                m_NykNew.Bd.Add(bd);
            }
            txtTokskCd.Text = m_Toksk.CD;
            lblTokskNm.Text = (m_Toksk.NM1 + " " + m_Toksk.NM2).Trim();
            // Editing and DB writes are switched on for this mode, whatever earlier mode left in
            // these flags.
            m_GamenKyoka.EditValue = true;
            m_GamenKyoka.DbKousin = true;
            return 0;
        }

        /// <summary>得意先マスタの情報を m_Toksk に読み込み、締日チェックの値を設定する（0:正常、15:なし）</summary>
        private int GetTokskStruct(string PI_TokskCd, MstDef.defFindSiyoKbn PI_FindSiyoKbn)
        {
            string msg = "";
            // Both structures are reset before reading, so a failed lookup leaves no customer
            // loaded and no closing data.
            m_Toksk.Initialize(false);
            m_SimeYmdChkArgs.Initialize();
            int ret = m_clsToksk.GetOneToksk(PI_TokskCd, ref msg, ref PI_FindSiyoKbn);
            if (ret != 0)
            {
                // Passes 15 (not found) through unchanged; every other failure code becomes -255.
                return ret == 15 ? 15 : -255;
            }
            m_Toksk = m_clsToksk.myData;
            m_SimeYmdChkArgs.SIME_TYPE = m_Toksk.SIME_TYPE;
            // The three closing days are stored as two-digit text, for example 5 becomes "05" and
            // 25 stays "25".
            m_SimeYmdChkArgs.SIME_YMD[1] = Conversions.ToString(m_Toksk.SIME_YMD1).PadLeft(2, '0');
            m_SimeYmdChkArgs.SIME_YMD[2] = Conversions.ToString(m_Toksk.SIME_YMD2).PadLeft(2, '0');
            m_SimeYmdChkArgs.SIME_YMD[3] = Conversions.ToString(m_Toksk.SIME_YMD3).PadLeft(2, '0');
            return 0;
        }

        /// <summary>複写で得意先を替えたとき、ヘッダの得意先に紐付く値を新しい得意先のものにする</summary>
        private int ReplaceHdFields_ForTokskChanging(ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            string sime = "";
            m_NykNew.TOKSK_CD = m_Toksk.CD;
            m_NykNew.SEQSK_CD = m_Toksk.SEQSK_CD;
            m_NykNew.CNTER_Tok = m_Toksk.CNTER;
            // Works out the closing date from the slip date with the new customer's closing type
            // and days; if that fails, the customer key fields are already changed but SIME_YMD is
            // not.
            if (FK01.FK01_CalcSimeYmd(m_NykNew.DEN_YMD, ref m_Toksk.SIME_TYPE, ref m_SimeYmdChkArgs.SIME_YMD, ref m_SimeYmdChkArgs.KET_MD, ref sime) != 0)
            {
                PO_ErrMsg = "請求締日の算出に失敗しました。";
                return -255;
            }
            m_NykNew.SIME_YMD = sime.Trim();
            return 0;
        }

        /// <summary>複写：削除行を除き、明細を新規の明細（明細SEQなし）にする。得意先が替わるときは相殺仕入先も外す。</summary>
        private int ClearMeiSeqInBdList_ForCopyAdd(bool PI_TokskChanged, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            var lst = new List<CLS_D71_Nyk.gtypNykBd>();
            // Deleted lines are dropped; the rest are numbered again from 1 and all become inserts
            // with sequence 0. For example, four lines with the second one deleted give three
            // lines numbered 1, 2, 3.
            foreach (var b in m_NykNew.Bd)
            {
                if (b.DelChk) continue;
                var bd = b;
                bd.MEI_SEQ = 0;
                bd.LINE_NO = lst.Count + 1;
                bd.KousinSiji = CLS_D71_Nyk.enmKouSiji.Add;
                // A new customer also clears the 相殺 supplier of every kept line.
                if (PI_TokskChanged) { bd.SIRSK_CD = ""; bd.SIRSK_RM = ""; }
                lst.Add(bd);
            }
            m_NykNew.Bd = lst;
            // The header's highest line sequence and its update mode are reset as well, so the
            // whole slip is written as a new one.
            m_NykNew.Max_MEI_SEQ = 0;
            m_NykNew.KousinSiji = CLS_D71_Nyk.enmKouSiji.Add;
            return 0;
        }

        /// <summary>新規の明細リスト（空。明細はグリッドの追加行から入力する）</summary>
        private int SetBdLstForAddMode(ref List<CLS_D71_Nyk.gtypNykBd> PO_Bd, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // Always returns 0 and an empty list; every line of a new slip is entered through the
            // blank row at the end of the grid.
            PO_Bd = new List<CLS_D71_Nyk.gtypNykBd>();
            return 0;
        }

        // ■■ 明細グリッド ■■

        /// <summary>明細の列（1伝票行＝1シート行）</summary>
        private void SetSpdInfo()
        {
            // names and widths are indexed by field number, so their order must follow the field
            // numbers in CLS_D71_VAL.
            string[] names = { "行削除", "伝区", "取引口座", "手形No", "振出日", "手形期日", "変換手形期日", "口座種別", "入金額", "備考", "相殺仕入先", "ﾁｪｯｸ", "MEI_SEQ" };
            int[] widths = { 40, 50, 80, 90, 80, 80, 90, 70, 110, 200, 90, 40, 0 };
            // One sheet row per slip line (DanSuu 1); readers subtract DanSuu rows from the end to
            // skip the blank row.
            m_SpdInfo.DanSuu = 1;
            m_SpdInfo.FldCnt_Dsp = CLS_D71_VAL.FLD_CNT_DSP;
            m_SpdInfo.FldCnt_All = CLS_D71_VAL.FLD_CNT_ALL;
            m_SpdInfo.ColCnt_Dsp = CLS_D71_VAL.FLD_CNT_DSP;
            m_SpdInfo.ColCnt_All = CLS_D71_VAL.FLD_CNT_ALL;
            m_SpdInfo.Fld = new SpdComm2.gtypSpdFldInfo[CLS_D71_VAL.FLD_CNT_ALL];
            m_SpdInfo.BlankCellStyleNm = "";
            m_SpdInfo.BlankCellValue = "";

            spd1_Main.RowCount = 0;
            spd1_Main.ColumnCount = CLS_D71_VAL.FLD_CNT_ALL;
            for (int i = 0; i < CLS_D71_VAL.FLD_CNT_ALL; i++)
            {
                m_SpdInfo.Fld[i].Initialize();
                m_SpdInfo.Fld[i].Nm = names[i];
                m_SpdInfo.Fld[i].Retu = i;
                m_SpdInfo.Fld[i].Dan = 0;
                // Fields below FLD_CNT_DSP are shown; 口座種別 and MEI_SEQ are skip fields and are
                // never editable.
                m_SpdInfo.Fld[i].IsDisp = i < CLS_D71_VAL.FLD_CNT_DSP;
                m_SpdInfo.Fld[i].IsSkip = i == CLS_D71_VAL.SEG_NYUKNSBT || i == CLS_D71_VAL.SEG_MEI_SEQ;
                m_SpdInfo.Fld[i].CanEditAsNewRow = true;
                spd1_Main.ColumnHeader.Cells[0, i].Value = names[i];
                spd1_Main.Columns[i].Width = widths[i];
                // Column types: checkboxes for delete and check, a whole number with thousands
                // separators for the amount, and text for all other columns; ValueAsNewRow matches
                // each type.
                if (i == CLS_D71_VAL.SEG_DEL || i == CLS_D71_VAL.SEG_KESHI_NKNO_2_SETF)
                {
                    spd1_Main.Columns[i].CellType = new FarPoint.Win.Spread.CellType.CheckBoxCellType();
                    m_SpdInfo.Fld[i].ValueAsNewRow = false;
                }
                else if (i == CLS_D71_VAL.SEG_NYUKN)
                {
                    spd1_Main.Columns[i].CellType = new FarPoint.Win.Spread.CellType.NumberCellType { DecimalPlaces = 0, ShowSeparator = true };
                    m_SpdInfo.Fld[i].ValueAsNewRow = 0m;
                }
                else
                {
                    spd1_Main.Columns[i].CellType = new FarPoint.Win.Spread.CellType.TextCellType();
                    m_SpdInfo.Fld[i].ValueAsNewRow = "";
                }
            }
            // Hidden after the loop because its width of 0 alone would still leave a column that
            // can be reached.
            spd1_Main.Columns[CLS_D71_VAL.SEG_MEI_SEQ].Visible = false;
        }

        private void SpdSetRowEditable(int PI_Row, bool PI_Editable)
        {
            SheetView sh = spd1_Main;
            for (int c = 0; c < CLS_D71_VAL.FLD_CNT_ALL; c++)
            {
                // A cell is editable only if the row may be edited and its field is not a skip
                // field.
                SpdComm.SetCellState_Editable(ref sh, PI_Row, c, PI_Editable && !m_SpdInfo.Fld[c].IsSkip);
            }
        }

        /// <summary>1行分の明細をシートの行に書く</summary>
        private void SpdSetRow(int PI_Row, CLS_D71_Nyk.gtypNykBd PI_Bd)
        {
            SheetView sh = spd1_Main;
            bool dummy = false;
            // A null text field is written as "", so an empty cell and a missing value look the
            // same when read back.
            SpdComm.SetCellValue_Boolean(ref sh, PI_Row, CLS_D71_VAL.SEG_DEL, PI_Bd.DelChk, ref dummy);
            SpdComm.SetCellValue_String(ref sh, PI_Row, CLS_D71_VAL.SEG_NYUKNKBN, PI_Bd.DENKU_CD ?? "", ref dummy);
            SpdComm.SetCellValue_String(ref sh, PI_Row, CLS_D71_VAL.SEG_FURIKBN, PI_Bd.KOZA_CD ?? "", ref dummy);
            SpdComm.SetCellValue_String(ref sh, PI_Row, CLS_D71_VAL.SEG_DENNO, PI_Bd.TEG_NO ?? "", ref dummy);
            SpdComm.SetCellValue_String(ref sh, PI_Row, CLS_D71_VAL.SEG_NYUKNBI, PI_Bd.FUR_YMD ?? "", ref dummy);
            SpdComm.SetCellValue_String(ref sh, PI_Row, CLS_D71_VAL.SEG_TEG_YMD, PI_Bd.TEG_YMD ?? "", ref dummy);
            SpdComm.SetCellValue_String(ref sh, PI_Row, CLS_D71_VAL.SEG_TEG_YMD_HEN, PI_Bd.TEG_YMD_HEN ?? "", ref dummy);
            SpdComm.SetCellValue_Decimal(ref sh, PI_Row, CLS_D71_VAL.SEG_NYUKN, PI_Bd.KIN, ref dummy);
            SpdComm.SetCellValue_String(ref sh, PI_Row, CLS_D71_VAL.SEG_MEISAI, PI_Bd.BIKOU ?? "", ref dummy);
            SpdComm.SetCellValue_String(ref sh, PI_Row, CLS_D71_VAL.SEG_FKSN, PI_Bd.SIRSK_CD ?? "", ref dummy);
            SpdComm.SetCellValue_Boolean(ref sh, PI_Row, CLS_D71_VAL.SEG_KESHI_NKNO_2_SETF, PI_Bd.CHECK_MK != 0, ref dummy);
            SpdComm.SetCellValue_Integer(ref sh, PI_Row, CLS_D71_VAL.SEG_MEI_SEQ, PI_Bd.MEI_SEQ, ref dummy);
        }

        /// <summary>空の追加行（伝区は初期表示の伝区）を末尾に足す</summary>
        private void SpdAddNewRow()
        {
            var bd = new CLS_D71_Nyk.gtypNykBd();
            bd.Initialize();
            // The starting 伝区 is set only when the index points inside m_Denku.
            if (m_Denku != null && m_nInitDenkuIdx >= 0 && m_nInitDenkuIdx < m_Denku.Length) bd.DENKU_CD = m_Denku[m_nInitDenkuIdx].DENKU_CD;
            int r = spd1_Main.RowCount;
            // The sheet grows by one row, and the new row is filled and locked or opened like
            // every other row.
            spd1_Main.RowCount = r + 1;
            SpdSetRow(r, bd);
            SpdSetRowEditable(r, m_GamenKyoka.EditValue);
        }

        /// <summary>明細リストをグリッドに展開する（行追加可なら末尾に追加行）</summary>
        private int SetSpdFromList(List<CLS_D71_Nyk.gtypNykBd> PI_Bd, ref string PO_ErrMsg, bool PI_IsDoujiSousai = false)
        {
            try
            {
                PO_ErrMsg = "";
                // Setting the count to 0 first clears every old row and its cell state before the
                // new rows are made.
                spd1_Main.RowCount = 0;
                spd1_Main.RowCount = PI_Bd.Count;
                bool editable = m_GamenKyoka.EditValue;
                for (int r = 0; r < PI_Bd.Count; r++)
                {
                    SpdSetRow(r, PI_Bd[r]);
                    SpdSetRowEditable(r, editable);
                    // For 相殺 slips the 伝区 and delete cells of the loaded lines are locked, so
                    // these lines can neither change 伝区 nor be marked for delete.
                    if (PI_IsDoujiSousai)
                    {
                        // 相殺額の伝区は変えられない
                        SheetView sh = spd1_Main;
                        SpdComm.SetCellState_Editable(ref sh, r, CLS_D71_VAL.SEG_NYUKNKBN, false);
                        SpdComm.SetCellState_Editable(ref sh, r, CLS_D71_VAL.SEG_DEL, false);
                    }
                }
                // With RowAdd on, one blank row always follows the lines; the readers skip it by
                // subtracting DanSuu.
                if (m_GamenKyoka.RowAdd)
                {
                    SpdAddNewRow();
                }
                SpdReNumber();
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = MakeErrMsg(ex);
                return -255;
            }
        }

        /// <summary>新規で入金額が0の行は登録しない：行削除にチェックを付ける</summary>
        private int SpdAutoDelChk(ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            SheetView sh = spd1_Main;
            bool dummy = false;
            // The blank row is skipped; for example, five rows with RowAdd give last = 4, so rows
            // 0 to 3 are checked.
            int last = spd1_Main.RowCount - (m_GamenKyoka.RowAdd ? m_SpdInfo.DanSuu : 0);
            for (int r = 0; r < last; r++)
            {
                // Any line whose amount is 0 is marked for delete; lines already marked stay
                // marked.
                if (SpdComm.GetCellValue_Decimal(ref sh, r, CLS_D71_VAL.SEG_NYUKN) == 0)
                {
                    SpdComm.SetCellValue_Boolean(ref sh, r, CLS_D71_VAL.SEG_DEL, true, ref dummy);
                }
            }
            SpdReNumber();
            return 0;
        }

        /// <summary>グリッドの明細（追加行を除く）を m_NykNew.Bd に読み出し、合計を出し直す</summary>
        private int ReadSpdToList(ref string PO_ErrMsg)
        {
            try
            {
                PO_ErrMsg = "";
                SheetView sh = spd1_Main;
                var lst = new List<CLS_D71_Nyk.gtypNykBd>();
                // The blank row at the end is left out, as in SpdAutoDelChk.
                int last = spd1_Main.RowCount - (m_GamenKyoka.RowAdd ? m_SpdInfo.DanSuu : 0);
                int lineNo = 0;
                for (int r = 0; r < last; r++)
                {
                    var bd = new CLS_D71_Nyk.gtypNykBd();
                    bd.Initialize();
                    // Rows marked for delete are still put in the list with DelChk set, so the
                    // write can tell removed lines apart; only rows not marked count toward
                    // LINE_NO.
                    bd.DelChk = SpdComm.GetCellValue_Boolean(ref sh, r, CLS_D71_VAL.SEG_DEL);
                    bd.DENKU_CD = SpdComm.GetCellValue_String(ref sh, r, CLS_D71_VAL.SEG_NYUKNKBN).Trim();
                    bd.KOZA_CD = SpdComm.GetCellValue_String(ref sh, r, CLS_D71_VAL.SEG_FURIKBN).Trim();
                    bd.TEG_NO = SpdComm.GetCellValue_String(ref sh, r, CLS_D71_VAL.SEG_DENNO).Trim();
                    bd.FUR_YMD = SpdComm.GetCellValue_String(ref sh, r, CLS_D71_VAL.SEG_NYUKNBI).Trim();
                    bd.TEG_YMD = SpdComm.GetCellValue_String(ref sh, r, CLS_D71_VAL.SEG_TEG_YMD).Trim();
                    bd.TEG_YMD_HEN = SpdComm.GetCellValue_String(ref sh, r, CLS_D71_VAL.SEG_TEG_YMD_HEN).Trim();
                    bd.KIN = SpdComm.GetCellValue_Decimal(ref sh, r, CLS_D71_VAL.SEG_NYUKN);
                    bd.BIKOU = SpdComm.GetCellValue_String(ref sh, r, CLS_D71_VAL.SEG_MEISAI);
                    bd.SIRSK_CD = SpdComm.GetCellValue_String(ref sh, r, CLS_D71_VAL.SEG_FKSN).Trim();
                    bd.CHECK_MK = SpdComm.GetCellValue_Boolean(ref sh, r, CLS_D71_VAL.SEG_KESHI_NKNO_2_SETF) ? 1 : 0;
                    bd.MEI_SEQ = SpdComm.GetCellValue_Integer(ref sh, r, CLS_D71_VAL.SEG_MEI_SEQ);
                    bd.INPMAN = FK01.gstrInpMan;
                    if (!bd.DelChk)
                    {
                        // Numbers only the kept lines; for example, with rows 0 to 3 and row 1
                        // marked for delete, rows 0, 2 and 3 get LINE_NO 1, 2 and 3.
                        lineNo++;
                        bd.LINE_NO = lineNo;
                        // The 伝区 must be in m_Denku; the first bad one stops the read, and the
                        // message gives the line number just assigned.
                        if (FK07.FK07_GetDenkuIdx(ref m_Denku, bd.DENKU_CD) < 0)
                        {
                            PO_ErrMsg = "伝区を正しく入力して下さい。（行No＝" + lineNo + "）";
                            m_BgKousin.FocusRow = r;
                            m_BgKousin.FocusCol = CLS_D71_VAL.SEG_NYUKNKBN;
                            return -255;
                        }
                    }
                    // A sequence of 0 means a line never saved, so it is inserted; any other
                    // sequence updates the saved line.
                    bd.KousinSiji = bd.MEI_SEQ == 0 ? CLS_D71_Nyk.enmKouSiji.Add : CLS_D71_Nyk.enmKouSiji.Upd;
                    lst.Add(bd);
                }
                // m_NykNew.Bd is replaced only after every row has been read; a failure earlier
                // leaves the list it had before.
                m_NykNew.Bd = lst;
                return RefreshTotal(-1) == 0 ? 0 : -255;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = MakeErrMsg(ex);
                return -255;
            }
        }

        /// <summary>ヘッダ部のコントロールの値を m_NykNew に読み出す</summary>
        private int ReadHdControlsToStruct(ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // The person is looked up again only when the code differs from the one already
            // loaded.
            if (txtTanCd.Text.Trim() != (m_Tanto.TAN_CD ?? "").Trim())
            {
                if (FK02.FK02_Search_Tanto(txtTanCd.Text.Trim(), false, FK02.FK02Siyokbn.SiyoAll, "", "") < 0)
                {
                    PO_ErrMsg = "担当者コードが担当者マスタにありません。";
                    m_BgKousin.FocusCtl = txtTanCd;
                    return -255;
                }
                m_Tanto = FK02.gusrFK02_Tanto;
            }
            m_NykNew.KAISYA_CD = FK01.gstrKaiCd;
            // New slips get data number 0 and take the slip number from the box only with
            // hand-entered numbering; a box that is not numeric makes Conversions.ToInteger throw.
            if (m_Mode == MyMode.Add_2 || m_Mode == MyMode.DoujiSousai)
            {
                m_NykNew.DATA_NO = 0;
                m_NykNew.DEN_NO = m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku ? Conversions.ToInteger(txtDenNo.Text.Trim()) : 0;
                m_NykNew.TOKSK_CD = m_Toksk.CD;
                m_NykNew.SEQSK_CD = m_Toksk.SEQSK_CD;
                m_NykNew.CNTER_Tok = m_Toksk.CNTER;
                m_NykNew.KousinSiji = CLS_D71_Nyk.enmKouSiji.Add;
            }
            else
            {
                m_NykNew.KousinSiji = CLS_D71_Nyk.enmKouSiji.Upd;
            }
            m_NykNew.DEN_YMD = txtDenYmd.Text;
            // The settlement date is set to the same value as the slip date.
            m_NykNew.SETL_YMD = txtDenYmd.Text;
            m_NykNew.SIME_YMD = Com06.Com06_DDto99(txtSimeYmd.Text);
            // The monthly closing key is the first six characters of the closing date box.
            m_NykNew.MON_SIMYMD = Strings.Left(txtSimeYmd.Text, 6);
            m_NykNew.TAN_CD = m_Tanto.TAN_CD;
            m_NykNew.TAN_RM = m_Tanto.TAN_RM;
            m_NykNew.BUKA_CD = m_Tanto.BUKA_CD;
            m_NykNew.JIGYOU_CD = m_Tanto.JIGYOU_CD;
            m_NykNew.JIGYOU_RM = m_Tanto.JIGYOU_RM;
            m_NykNew.TEKI_CD = txtTekiCd.Text.Trim();
            m_NykNew.TEKI_NM1 = txtTekiNm1.Text;
            m_NykNew.TEKI_NM2 = txtTekiNm2.Text;
            // The total comes from m_BdTotal; in SubDataKousin, ReadSpdToList runs before this and
            // ends by calling RefreshTotal.
            m_NykNew.TOTAL_KIN = m_BdTotal.KIN;
            return 0;
        }

        /// <summary>エディターで入力中の値をセルに確定する</summary>
        private void CellUpdateFromEditor(Control PI_NextCtl)
        {
            // Ending edit mode commits the value typed into the active cell.
            if (spd1.EditMode) spd1.EditMode = false;
        }

        private void HideEditor(bool PI_Update)
        {
            if (spd1.EditMode) spd1.EditMode = false;
            // Hides and forgets the editor control in use, if any.
            if (m_curEditor != null)
            {
                m_curEditor.Hide();
                m_curEditor = null;
            }
        }

        private void ShowEditor(int PI_Row, int PI_Col, bool PI_Focus, bool PI_SelectAll)
        {
            // Rows past the end and negative positions are ignored; otherwise the cell becomes
            // current and active.
            if (PI_Row < 0 || PI_Col < 0 || PI_Row >= spd1_Main.RowCount) return;
            m_curRow = PI_Row;
            m_curCol = PI_Col;
            spd1_Main.SetActiveCell(PI_Row, PI_Col);
            if (PI_Focus) spd1.Focus();
        }

        /// <summary>行の編集後：最終行（追加行）が入力されたら次の追加行を足し、合計を出し直す</summary>
        private void spd1_Change(object sender, ChangeEventArgs e)
        {
            // Only an edit in the last row adds a new blank row. For example, with two lines and a
            // blank row (3 rows), editing row 2 adds row 3.
            if (m_GamenKyoka.RowAdd && e.Row == spd1_Main.RowCount - 1)
            {
                SpdAddNewRow();
            }
            SpdReNumber();
            RefreshTotal(e.Row);
        }

        private void boolSetCellState_Clear(int PI_FirstRow)
        {
            SheetView sh = spd1_Main;
            // The 相殺 supplier cell is editable only when the row's 伝区 is 618; the target cell is
            // found through the field's Dan and Retu.
            SpdComm.SetCellState_Editable(ref sh, PI_FirstRow + m_SpdInfo.Fld[CLS_D71_VAL.SEG_FKSN].Dan, m_SpdInfo.Fld[CLS_D71_VAL.SEG_FKSN].Retu,
                SpdComm.GetCellValue_String(ref sh, PI_FirstRow, CLS_D71_VAL.SEG_NYUKNKBN) == CLS_D71_VAL.P_NYKNKBN_SSE);
        }

        /// <summary>行挿入・複写メニューが使えるか（0:可）</summary>
        private int ChangeMenuEnabled(int PI_Row, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // The three row menus are enabled together, and only when rows may be added and edited
            // and the row is in the grid; -1 means they are off.
            bool can = m_GamenKyoka.RowAdd && m_GamenKyoka.EditValue && PI_Row >= 0 && PI_Row < spd1_Main.RowCount;
            mnuRowIns.Enabled = can;
            mnuRowUp.Enabled = can;
            mnuRowDown.Enabled = can;
            return can ? 0 : -1;
        }

        private void SpdInsertRowAt(int PI_Row, CLS_D71_Nyk.gtypNykBd PI_Bd)
        {
            string msg = "";
            // The insert stops only if the read fails with a message and there is no line list;
            // otherwise it builds on m_NykNew.Bd as it stands.
            if (ReadSpdToList(ref msg) != 0 && msg != "" && m_NykNew.Bd == null) return;
            var lst = new List<CLS_D71_Nyk.gtypNykBd>(m_NykNew.Bd);
            // A position past the end is clamped to the end of the list, which puts the line just
            // before the blank row.
            if (PI_Row > lst.Count) PI_Row = lst.Count;
            lst.Insert(PI_Row, PI_Bd);
            m_NykNew.Bd = lst;
            // The whole grid is rebuilt from the list, then totalled again and the cursor placed
            // on the new line's 伝区.
            SetSpdFromList(lst, ref msg);
            RefreshTotal(-1);
            ShowEditor(PI_Row, CLS_D71_VAL.SEG_NYUKNKBN, true, false);
        }

        private CLS_D71_Nyk.gtypNykBd NewBd()
        {
            var bd = new CLS_D71_Nyk.gtypNykBd();
            bd.Initialize();
            // Blank line with the starting 伝区 when one is set.
            if (m_Denku != null && m_nInitDenkuIdx >= 0) bd.DENKU_CD = m_Denku[m_nInitDenkuIdx].DENKU_CD;
            return bd;
        }

        /// <summary>
        /// mnuRowIns inserts a blank line below the current row; mnuRowUp inserts one at the
        /// current row, and no current row (-1) inserts at row 0.
        /// </summary>
        private void mnuRowIns_Click(object sender, EventArgs e) { SpdInsertRowAt(m_curRow + 1, NewBd()); }
        private void mnuRowUp_Click(object sender, EventArgs e) { SpdInsertRowAt(Math.Max(m_curRow, 0), NewBd()); }

        private void mnuRowDown_Click(object sender, EventArgs e)
        {
            string msg = "";
            // Copies the current line and puts the copy below it; the copy gets sequence 0 and
            // Add, so it is saved as a new line and the original stays as it is.
            ReadSpdToList(ref msg);
            if (m_curRow < 0 || m_curRow >= m_NykNew.Bd.Count) return;
            var bd = m_NykNew.Bd[m_curRow];
            bd.MEI_SEQ = 0;
            bd.KousinSiji = CLS_D71_Nyk.enmKouSiji.Add;
            SpdInsertRowAt(m_curRow + 1, bd);
        }

        // ■■ キー入力 ■■

        /// <summary>伝票No：Enterで伝票を呼び出す（修正・削除）、F4で入金伝票検索</summary>
        private void txtDenNo_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.F4)
            {
                var sel = new List<FK03Nyk.gtypFK03Nyk>();
                Form owner = this;
                // Only the first selected slip is used; in Edit_1 or Delete_1 it is opened at
                // once, and in other modes only its number is put in the box.
                if (FK03Nyk.ShowSansyo(ref owner, ref sel, false, false, FK03Nyk.genmFK03NykInitialCond_LogData.OutOfUse) == 0 && sel.Count > 0)
                {
                    txtDenNo.Text = sel[0].DEN_NO.ToString();
                    if (m_Mode == MyMode.Edit_1) SubModeEdit_2(MyMode.Edit_2);
                    else if (m_Mode == MyMode.Delete_1) SubModeEdit_2(MyMode.Delete_2);
                }
                // Marks F4 as handled so the key goes no further.
                e.Handled = true;
            }
            else if (e.KeyCode == Keys.Return)
            {
                if (m_Mode == MyMode.Edit_1) SubModeEdit_2(MyMode.Edit_2);
                else if (m_Mode == MyMode.Delete_1) SubModeEdit_2(MyMode.Delete_2);
            }
        }

        /// <summary>得意先：Enterで新規入力を始める</summary>
        private void txtTokskCd_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter opens the second step only in Add_1.
            if (e.KeyCode == Keys.Return && m_Mode == MyMode.Add_1) SubModeAdd_2();
        }

        /// <summary>入金日を変えたら請求締日を計算し直す</summary>
        private void txtDenYmd_Validated(object sender, EventArgs e)
        {
            // Runs only when the date was changed by the user and a slip is being added or edited.
            if (!txtDenYmd.Modified || (m_Mode != MyMode.Add_2 && m_Mode != MyMode.Edit_2)) return;
            string sime = "";
            // When the calculation fails, the closing date box keeps its value; Modified is
            // cleared either way, so the same change is not worked out twice.
            if (FK01.FK01_CalcSimeYmd(txtDenYmd.Text, ref m_Toksk.SIME_TYPE, ref m_SimeYmdChkArgs.SIME_YMD, ref m_SimeYmdChkArgs.KET_MD, ref sime) == 0)
            {
                txtSimeYmd.Text = sime;
            }
            txtDenYmd.Modified = false;
        }

        // ■■ コントロール補助 ■■

        private void SetChildCtrlEnabled(ref Control PI_Parent, bool PI_Enabled)
        {
            // Changes only the direct children of the control, not their children.
            foreach (Control c in PI_Parent.Controls)
            {
                c.Enabled = PI_Enabled;
            }
        }

        private void InitChildCtrlModified(params Control[] PI_Parents)
        {
            foreach (Control p in PI_Parents)
            {
                foreach (Control c in p.Controls)
                {
                    // Goes one level down and clears Modified only on controls of the EditBase
                    // editor type; others are left as they are.
                    if (c is GrapeCity.Win.Editors.EditBase) ((GrapeCity.Win.Editors.EditBase)c).Modified = false;
                }
            }
        }

        private void SetNumericLabelText(Label PI_Label, decimal PI_Value)
        {
            // Whole number with thousands separators; for example 1234567 shows as "1,234,567" and
            // -500 as "-500".
            PI_Label.Text = PI_Value.ToString("#,##0");
        }

        /// <summary>当月回収額（この画面の伝票を除いた当月の入金＋画面の入金合計）</summary>
        private void SetTougetuKaisyuLabelText(decimal PI_TougetuKaisyu, decimal PI_GamenKin)
        {
            // The label shows the sum of the two arguments.
            SetNumericLabelText(lblTougetuKaisyu, PI_TougetuKaisyu + PI_GamenKin);
        }

        /// <summary>得意先の入金日の月の入金額（PI_ExceptDataNo の伝票を除く）</summary>
        private int GetTougetuKaisyuGak(string PI_TokskCd, string PI_DenYmd, ref decimal PO_Kin, ref string PO_ErrMsg, int PI_ExceptDataNo = 0)
        {
            PO_Kin = 0;
            PO_ErrMsg = "";
            // Year and month are the first six characters of the date; the range is month + "01"
            // to month + "31", compared as text, so every day of that month is inside it.
            string ym = Strings.Left(PI_DenYmd ?? "", 6);
            var ds = new DataSet();
            var rtn = FK01.gcnnMain.ExecuteAdapter(
                "SELECT SUM(NB.KIN) AS KIN FROM D71_NYUKN_HD NH INNER JOIN D72_NYUKN_BD NB ON NB.KAISYA_CD = NH.KAISYA_CD AND NB.DATA_NO = NH.DATA_NO" +
                " WHERE NH.KAISYA_CD = @KAISYA_CD AND NH.TOKSK_CD = @TOKSK_CD AND NH.DEN_YMD >= @YMD_FR AND NH.DEN_YMD <= @YMD_TO AND NH.DATA_NO <> @DATA_NO",
                ref ds, "", new[] { new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), new SqlParameter("@TOKSK_CD", PI_TokskCd ?? ""),
                    new SqlParameter("@YMD_FR", ym + "01"), new SqlParameter("@YMD_TO", ym + "31"), new SqlParameter("@DATA_NO", PI_ExceptDataNo) });
            // An Inv result is taken as no data and gives 0 with no error; other failures return
            // -255 with the connection's message.
            if (rtn == Com01Def.Com01Err.Inv) return 0;
            if (rtn != Com01Def.Com01Err.Ok)
            {
                PO_ErrMsg = FK01.gcnnMain.ErrorMessage;
                return -255;
            }
            // SUM returns NULL when no line matches, so the amount then stays 0.
            if (ds.Tables[0].Rows.Count > 0 && !(ds.Tables[0].Rows[0]["KIN"] is DBNull)) PO_Kin = Conversions.ToDecimal(ds.Tables[0].Rows[0]["KIN"]);
            return 0;
        }

        /// <summary>回収予定額：請求先（または入金グループの得意先）の、入金日の月に回収予定の額</summary>
        private int GetKaisyuYoteiGak(string PI_SeqskCd, string PI_GrpKbn, string PI_DenYmd, ref decimal PO_Kin, ref string PO_ErrMsg)
        {
            PO_Kin = 0;
            PO_ErrMsg = "";
            // With neither a billing customer nor a group there is nothing to add up, so 0 is
            // returned without a query.
            if ((PI_SeqskCd ?? "").Trim() == "" && (PI_GrpKbn ?? "").Trim() == "") return 0;
            string ym = Strings.Left(PI_DenYmd ?? "", 6);
            string sql = "SELECT SUM(KY.KAISYU_KIN) AS KIN FROM R13_KAISYU_YOTEI KY WHERE KY.KAISYA_CD = @KAISYA_CD AND KY.KAISYU_YMD >= @YMD_FR AND KY.KAISYU_YMD <= @YMD_TO";
            // A group code takes precedence: then every customer of that group counts; otherwise
            // only the billing customer. Both parameters are passed every time, and the SQL uses
            // only one of them.
            if ((PI_GrpKbn ?? "").Trim() != "")
                sql += " AND KY.SEQSK_CD IN (SELECT TOKSK_CD FROM M32_TOKSK WHERE KAISYA_CD = @KAISYA_CD AND NYUKIN_GRP_KBN = @GRP)";
            else
                sql += " AND KY.SEQSK_CD = @SEQSK_CD";
            var ds = new DataSet();
            var rtn = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "", new[] { new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), new SqlParameter("@YMD_FR", ym + "01"),
                new SqlParameter("@YMD_TO", ym + "31"), new SqlParameter("@GRP", (PI_GrpKbn ?? "").Trim()), new SqlParameter("@SEQSK_CD", (PI_SeqskCd ?? "").Trim()) });
            // As in GetTougetuKaisyuGak, Inv gives 0 with no error, and a NULL sum leaves 0.
            if (rtn == Com01Def.Com01Err.Inv) return 0;
            if (rtn != Com01Def.Com01Err.Ok)
            {
                PO_ErrMsg = FK01.gcnnMain.ErrorMessage;
                return -255;
            }
            if (ds.Tables[0].Rows.Count > 0 && !(ds.Tables[0].Rows[0]["KIN"] is DBNull)) PO_Kin = Conversions.ToDecimal(ds.Tables[0].Rows[0]["KIN"]);
            return 0;
        }

        private static string MakeErrMsg(Exception ex)
        {
            // Frame 1 is the method that called MakeErrMsg, so the message names that method and
            // its type after the exception text.
            StackFrame st = new StackTrace().GetFrame(1);
            return ex.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
        }
    }
}
