// Part 063 (D01 見積入力): the members of FRM_D01_001 that its other files call and that no file of the first
// commit holds: the constructor and Load, the function keys (F5 更新, F7 新規, F8 修正, F9 削除, F10 複写, F12 終了),
// the mode switch, the grid <-> slip list transfer, the totals, the amount calculations, the cell editor
// show/update, the background update worker and the handlers the code calls by name. Written after the same
// members of the order entry (064 FRM_D06_001 / OrderInputForm), on the quotation slip class CLS_D01_Mit.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {
        // 在庫計算結果
        private struct typGenZaiko
        {
            public decimal JituSur;         // 出荷実績数（現在庫）
            public decimal JituJur;
            public decimal YukoSur;         // 有効在庫数
            public decimal YukoJur;
            public decimal SaiteiZai_Sur;   // 最低在庫
            public decimal SaidaiZai_Sur;
            public decimal SaiteiZai_Jur;
            public decimal SaidaiZai_Jur;
            public decimal Std_Sunpou;
        }

        /// <summary>
        /// Builds the form in a fixed order: cursor and list fields first, then the designer
        /// controls, then the grid styles and field layout, permissions, slip and customer classes,
        /// and finally the event hookups. Any failure leaves errMsg set, and the finally block
        /// shows it and sets DialogResult to Abort. The rest of the setup then never runs. That
        /// includes the handler hookups, so Load is never wired.
        /// </summary>
        public FRM_D01_001()
        {
            // -1 marks "no current cell": CellUpdateFromEditor returns at once while m_curRow or
            // m_curCol is negative, and spd1_Enter falls back to the first row and the HIN_CD
            // column.
            m_curRow = -1;
            m_curCol = -1;
            m_saveSpdWidth = true;
            // Both lists are created here so that PullOutTaxInfoFromBdList and
            // ReCalcKinFields_ForTaxProcFlChanging can call Clear on m_TaxLineOldData without a
            // null check.
            m_TaxLineOldData = new List<CLS_D01_Mit.gtypMitBd>();
            m_SyukkaByJMeiSeq = new List<typSyukkaByJMeiSeq>();
            // The three default codes start empty; Load replaces each one only when its
            // FK02_Search_MitTekiyo call returns 0, so a missing default stays "".
            m_Def_ShihaHouCd = "";
            m_Def_NounyuKigenCd = "";
            m_Def_YukoKigenCd = "";
            m_sKnskInitJigyouCd = "";

            // InitializeComponent must run before anything below reads lblFrmTitle, lblSetumei or
            // the grid, because those controls are created here.
            InitializeComponent();

            string errMsg = "";
            try
            {
                this.Text = lblFrmTitle.Text;
                lblSetumei.Text = "";
                SetNrmCtlProperty();
                // SpdMakeNamedStyle runs before SetSpdInfo, which lays out m_SpdInfo.
                // SpdInitialize and every fldId lookup through m_SpdInfo.Fld depend on that
                // layout. A nonzero result returns with errMsg filled in for the finally block.
                if (SpdMakeNamedStyle(ref errMsg) != 0) return;
                if (SetSpdInfo(ref errMsg) != 0) return;

                // Edit and delete permissions are read once here. m_Kengen.Delete later decides
                // whether F9 is offered in the key modes.
                m_Kengen.Edit = FK01.FK01_Kengen_CanEdit(-1);
                m_Kengen.Delete = FK01.FK01_Kengen_CanDelete(-1);

                // The shared connection is copied into a local because both slip class
                // constructors take it by ref.
                Com01 cnn = FK01.gcnnMain;
                m_clsMit = new CLS_D01_Mit(ref cnn);
                m_clsToksk = new CLS_M32_Toksk(ref cnn);

                // イベントの結合
                this.Load += FRM_D01_001_Load;
                this.FormClosing += FRM_D01_001_FormClosing;
                // The update worker's DoWork and RunWorkerCompleted are wired once. SubF5Syori's
                // insert, update and delete paths hand their work to this worker.
                bgwKousin.DoWork += bgwKousin_DoWork;
                bgwKousin.RunWorkerCompleted += bgwKousin_RunWorkerCompleted;
                txtMitNo.KeyDown += txtMitNo_KeyDown;
                txtTokskCd.KeyDown += txtTokskCd_KeyDown;
                txtTokskCd.Validating += txtTokskCd_Validating;
                txtShihaHouCd.Validating += txtShihaHouCd_Validating;
                txtNounyuKigenCd.Validating += txtNounyuKigenCd_Validating;
                txtYukoKigenCd.Validating += txtYukoKigenCd_Validating;
                txtZeiSum.Validating += txtZeiSum_Validating;
                chkSokuden_Mit.CheckedChanged += chkSokuden_Mit_CheckedChanged;
                spd1.Enter += spd1_Enter;
                spd1.CellClick += spd1_CellClick;
                mnuRowIns.Click += mnuRowIns_Click;
                mnuRowUp.Click += mnuRowUp_Click;
                mnuRowDown.Click += mnuRowDown_Click;
                mnuRowCopy.Click += mnuRowCopy_Click;
                // All eight cell editors share one KeyDown handler, which passes keys to
                // FncItiranKeyDown so that navigation behaves the same whichever editor is
                // showing.
                foreach (Control ed in new Control[] { txtEditorStr_Cd, txtEditorStr_Nm, txtEditorNum, txtEditorYmd, cboEditor_Tani, cboEditor_Hinsyu, cboEditor_Denku, cboEditor_Kazei })
                {
                    ed.KeyDown += Editor_KeyDown;
                }
            }
            catch (Exception ex)
            {
                // GetFrame(0) of a fresh StackTrace is the current method, so the message names
                // this class and the constructor.
                StackFrame sf = new StackTrace().GetFrame(0);
                errMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                // A non-empty message means setup did not finish. Abort tells the caller the
                // screen cannot be used.
                if (errMsg != "")
                {
                    MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    this.DialogResult = DialogResult.Abort;
                }
            }
        }

        /// <summary>
        /// Load loads the master lists (tax classes, slip divisions, item kinds, units, sales tax
        /// classes), the default memo codes and the reference dates. It then applies the display
        /// settings, sizes the grid, reads list permissions and finally opens the first mode. Every
        /// step returns early on failure, and the finally block puts the screen into InitErr unless
        /// all steps passed.
        /// </summary>
        private void FRM_D01_001_Load(object sender, EventArgs e)
        {
            string errMsg = "";
            int ret;
            // ok becomes true only after every setup step has succeeded. The finally block uses it
            // to decide whether to disable the whole screen.
            bool ok = false;
            try
            {
                // Only a negative result stops here. Zero and positive results from
                // FK01_UpdateActivePG both let the load continue.
                ret = FK01.FK01_UpdateActivePG(FK01.gstrPgID, this.Handle, ref errMsg);
                if (ret < 0) return;
                ret = SetShortcutsAll(ref errMsg);
                if (ret != 0) return;

                // A result of 15 is turned into a system error that says the tax class master is
                // empty. Any other nonzero result keeps the message FK14_SetKazeiInfo returned.
                ret = MDL_FK14.FK14_SetKazeiInfo(ref m_KazeiAll, ref errMsg);
                if (ret != 0)
                {
                    if (ret == 15) errMsg = "システムエラーです。\r\n（課税区分マスタのデータが空です。）";
                    return;
                }
                // Looks up the item whose code is FK01.gunyZEI_CD and keeps its order item kind
                // code. A positive result (no match) leaves m_sHinSyuCd_Zei unchanged and loading
                // goes on; only a negative result stops.
                ret = FK02.FK02_Search_Hin(FK01.gunyZEI_CD, false, FK02.FK02Siyokbn.SiyoAll, "", "", "", 0, 0, 0, 0, 0, 0, 0);
                if (ret == 0) m_sHinSyuCd_Zei = FK02.gusrFK02_Hin.HIN_SYU_CD_JYU;
                else if (ret < 0) return;

                // 伝区（見積 = 伝票分類 C）
                var cboDenku = cboEditor_Denku;
                ret = FK07.FK07_SetDenkuLst("C", ref m_DenkuMit, ref cboDenku, ref errMsg, 1, "", false);
                if (ret != 0)
                {
                    if (ret == 15) errMsg = "システムエラーです。\r\n（伝区マスタのデータが不足しています。）";
                    return;
                }
                // Index 0 of m_DenkuMit becomes the slip division that SpdAddNewRow writes into
                // every new line.
                m_nInitDenkuIdx = 0;
                var cboHinsyu = cboEditor_Hinsyu;
                ret = FK07.FK07_SetHinsyuLst("C", ref m_Hinsyu, ref cboHinsyu, ref errMsg, "", true);
                if (ret < 0) return;
                var cboTani = cboEditor_Tani;
                ret = FK07.FK07_SetTaniLst(ref m_Tani, ref cboTani, ref errMsg, "", true);
                if (ret < 0) return;
                var cboKazei = cboEditor_Kazei;
                ret = FK07.FK07_SetKazeiLst(FKDef.genmZeibun.Uri, ref m_KazeiUri, ref cboKazei, ref errMsg, false);
                if (ret < 0) return;

                // 見積摘要の初期値（支払方法・納入期限・有効期限）
                if (FK02.FK02_Search_MitTekiyo("", false, FKDef.genmMitTekiDefSet.Houhou) == 0) m_Def_ShihaHouCd = FK02.gusrFK02_MitTekiyo.BNR_CD;
                if (FK02.FK02_Search_MitTekiyo("", false, FKDef.genmMitTekiDefSet.NounyuKigen) == 0) m_Def_NounyuKigenCd = FK02.gusrFK02_MitTekiyo.BNR_CD;
                if (FK02.FK02_Search_MitTekiyo("", false, FKDef.genmMitTekiDefSet.YukoKigen) == 0) m_Def_YukoKigenCd = FK02.gusrFK02_MitTekiyo.BNR_CD;

                // Server time, not the local clock, is the start date. The slip date, tax base
                // date, cost base date and stock base date all start equal to it.
                m_KjnDate.StartUpSysYmd = FK01.gcnnMain.GetSvrTime(true);
                m_KjnDate.DefaultDenYmd = m_KjnDate.StartUpSysYmd;
                m_KjnDate.TaxKjnYmd = m_KjnDate.StartUpSysYmd;
                m_KjnDate.GenkaKjnYmd = m_KjnDate.StartUpSysYmd;
                m_KjnDate.ZaikoKjnYmd = m_KjnDate.StartUpSysYmd;
                m_GamenKyoka.Initialize();
                // When the login-office option is set, the office code for searches starts from
                // the input office. Otherwise it keeps the empty value set in the constructor.
                if (FK01.gunyKNSK_INIT_JIGYOU == FKDef.genmKnskInitJigyou.LoginJigyou) m_sKnskInitJigyouCd = FK01.gstrInpJigyou;

                // The three display settings run in this order, and SkipSetting_By_C11_KOUMOKU
                // reads the item names that fldId maps to field numbers. SpdInitialize then sizes
                // the grid from the layout these calls leave in m_SpdInfo.
                ret = DispSetting_By_Unyou(ref errMsg);
                if (ret != 0) return;
                ret = DispSetting_By_DenpyoKinou(ref errMsg);
                if (ret != 0) return;
                ret = SkipSetting_By_C11_KOUMOKU(ref errMsg);
                if (ret != 0) return;

                ret = SpdInitialize(ref errMsg);
                if (ret != 0) return;
                ret = ShrinkHeaderPanel(ref errMsg);
                if (ret != 0) return;

                // Permission levels for the quotation list and shipment list programs are kept for
                // later use. A failure in either one stops loading.
                ret = FK01.FK01_GetKengen(C_MITLST_PGID, FK01.gstrInpMan, ref m_nKyokaKbn_MitLst, ref errMsg);
                if (ret != 0) return;
                ret = FK01.FK01_GetKengen(C_SYUKKOLST_PGID, FK01.gstrInpMan, ref m_nKyokaKbn_SyukkoLst, ref errMsg);
                if (ret != 0) return;

                // ok is set before the mode switch, so an error raised inside SubModeAdd_1 or
                // SubModeQuickEdit_2 is not turned into InitErr by the finally block.
                ok = true;
                // The quick-edit start needs exactly four parameters, with numeric second and
                // fourth ones and "即時修正" third. For example { "x", "123", "即時修正", "45" } keeps 123
                // as the caller's handle and opens slip 45 in Edit_2. Any other shape opens the
                // new-slip mode.
                if (FK01.gstrAddParam != null && FK01.gstrAddParam.Length == 4 && Information.IsNumeric(FK01.gstrAddParam[1]) && FK01.gstrAddParam[2] == "即時修正" && Information.IsNumeric(FK01.gstrAddParam[3]))
                {
                    m_Yobidasimoto_Handle = Conversions.ToInteger(FK01.gstrAddParam[1]);
                    SubModeQuickEdit_2(Conversions.ToInteger(FK01.gstrAddParam[3]), MyMode.Edit_2);
                }
                else
                {
                    SubModeAdd_1();
                }
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                errMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                // Any early return or exception leaves ok false, so the screen is switched to
                // InitErr with every group and function key disabled.
                if (!ok)
                {
                    SubChangeMode(MyMode.InitErr);
                }
                // The message is shown whether or not initialization succeeded, since an exception
                // from the final mode switch also fills errMsg.
                if (errMsg != "")
                {
                    MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Closing is refused while the update worker runs, because DoWork is still reading
        /// m_MitNew or m_MitOld and completion handling still touches the form.
        /// </summary>
        private void FRM_D01_001_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (bgwKousin.IsBusy) e.Cancel = true;
        }

        // スプレッドの初期化（列数・隠し列）
        private int SpdInitialize(ref string PO_ErrMsg)
        {
            // Prepares the grid with no data rows. Columns up to ColCnt_Dsp are visible and the
            // rest, up to ColCnt_All, are hidden.
            PO_ErrMsg = "";
            try
            {
                // The sheet tab strip is never shown; all lines live on the single main sheet.
                spd1.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Never;
                // Row count goes to zero before columns are set, so no row from an earlier state
                // survives.
                spd1_Main.RowCount = 0;
                spd1_Main.ColumnCount = m_SpdInfo.ColCnt_All;
                // Columns from ColCnt_Dsp to ColCnt_All - 1 hold the hidden fields, such as
                // MMEI_SEQ, KAZEI_CD and the item master values.
                for (int c = m_SpdInfo.ColCnt_Dsp; c < m_SpdInfo.ColCnt_All; c++)
                {
                    spd1_Main.Columns[c].Visible = false;
                }
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ex.Message + "\r\n\r\nFRM_D01_001\r\nSpdInitialize";
                return -255;
            }
        }

        // 明細1行（DanSuu 行）を PI_RowPos に追加し、伝区の初期値を入れる
        private void SpdAddNewRow(int PI_RowPos)
        {
            // Inserts one line of DanSuu physical rows at PI_RowPos, then fills in the initial
            // slip division from index m_nInitDenkuIdx of m_DenkuMit.
            var sheet = spd1_Main;
            SpdComm2.AddNewRow(ref m_SpdInfo, ref sheet, PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, "*");
            // The guard skips the default slip division when the list is missing or shorter than
            // the initial index, and leaves those cells empty.
            if (m_DenkuMit != null && m_DenkuMit.Length > m_nInitDenkuIdx)
            {
                SetS(sheet, PI_RowPos, fldId.DENKU_CD, m_DenkuMit[m_nInitDenkuIdx].DENKU_CD);
                SetS(sheet, PI_RowPos, fldId.DENKU_RM, m_DenkuMit[m_nInitDenkuIdx].DENKU_RM);
            }
        }

        #region ファンクションキー
        // F5 更新
        protected override void SubF5Syori()
        {
            // Update does nothing in the key modes (Add_1, Edit_1, Delete_1). Only the three entry
            // modes map to insert, update or delete.
            switch (m_Mode)
            {
                case MyMode.Add_2: SubDataInsert(); break;
                case MyMode.Edit_2: SubDataUpdate(); break;
                case MyMode.Delete_2: SubDataDelete(); break;
            }
        }

        // F6 初期画面へ戻る
        protected override void SubF6Syori()
        {
            SubModeInit();
        }

        // F7 新規
        protected override void SubF7Syori()
        {
            SubModeAdd_1();
        }

        // F8 修正
        protected override void SubF8Syori()
        {
            SubModeEdit_1(MyMode.Edit_1);
        }

        // F9 削除
        protected override void SubF9Syori()
        {
            SubModeEdit_1(MyMode.Delete_1);
        }

        // F10 複写
        protected override void SubF10Syori()
        {
            // Copying is allowed only from a loaded slip (Edit_2 or Delete_2). The old and new
            // customer and tax settings are set equal, so the copy starts with the same customer
            // and tax handling as the source.
            if (m_Mode == MyMode.Edit_2 || m_Mode == MyMode.Delete_2)
            {
                // ?? "" keeps null strings from the loaded slip out of the copy settings.
                MDL_Main.g_CopySetting.Old_TOKSK_CD = m_MitOld.TOKSK_CD ?? "";
                MDL_Main.g_CopySetting.Old_SEQSK_CD = m_MitOld.SEQSK_CD ?? "";
                MDL_Main.g_CopySetting.Old_TAX_PROC_FL = m_MitOld.TAX_PROC_FL;
                MDL_Main.g_CopySetting.New_TOKSK_CD = m_MitOld.TOKSK_CD ?? "";
                MDL_Main.g_CopySetting.New_TOKSK_NM1 = m_MitOld.TOKSK_NM1 ?? "";
                MDL_Main.g_CopySetting.New_TOKSK_NM2 = m_MitOld.TOKSK_NM2 ?? "";
                MDL_Main.g_CopySetting.New_TAX_PROC_FL = m_MitOld.TAX_PROC_FL;
                SubModeCopyAdd_2();
            }
        }
        #endregion

        #region モード
        /// <summary>
        /// Sets the enabled state of the key group, header and detail groups, the F5 to F11 keys
        /// and the mode label for the requested mode, then records it in m_Mode. If an exception
        /// occurs, the message is shown and m_Mode keeps its old value.
        /// </summary>
        private void SubChangeMode(MyMode PI_Mode)
        {
            string errMsg = "";
            try
            {
                switch (PI_Mode)
                {
                    // InitErr disables every group and function key, leaving only closing the
                    // screen.
                    case MyMode.InitErr:
                        grpKey.Enabled = false;
                        grpHd.Enabled = false; grpHd.Visible = false;
                        grpBd.Enabled = false; grpBd.Visible = false;
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse);
                        SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse);
                        SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse);
                        SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse);
                        SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse);
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse);
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse);
                        lblMode.Text = "";
                        break;

                    case MyMode.Add_1:
                    case MyMode.Edit_1:
                    case MyMode.Delete_1:
                        // In the key modes the key panel is re-enabled, while the header and
                        // detail groups are hidden until a slip is chosen or a customer is
                        // entered.
                        grpKey.Enabled = true; grpKey.Visible = true;
                        {
                            Control c = pnlKey;
                            SetChildCtrlEnabled(ref c, true);
                        }
                        // The quotation number is read-only only in Add_1 when the number is not
                        // entered by hand. In Edit_1 and Delete_1 it is always editable, so a
                        // number can be typed for lookup.
                        txtMitNo.ReadOnly = !(PI_Mode != MyMode.Add_1 || m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku);
                        // Customer code and names can be typed only when starting a new slip; in
                        // edit and delete the customer comes from the chosen slip.
                        txtTokskCd.ReadOnly = PI_Mode != MyMode.Add_1;
                        txtTokskNm1.ReadOnly = PI_Mode != MyMode.Add_1;
                        txtTokskNm2.ReadOnly = PI_Mode != MyMode.Add_1;
                        grpHd.Enabled = false; grpHd.Visible = false;
                        grpBd.Enabled = false; grpBd.Visible = false;
                        SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse);
                        SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse);
                        // The key for the current mode shows as in use, and the other mode keys
                        // stay available for switching.
                        SyoriBtnChg(SyoriBtnIdxCom.F7, PI_Mode == MyMode.Add_1 ? SyoriBtnState.InUse : SyoriBtnState.CanUse);
                        SyoriBtnChg(SyoriBtnIdxCom.F8, PI_Mode == MyMode.Edit_1 ? SyoriBtnState.InUse : SyoriBtnState.CanUse);
                        // Delete is offered only with delete permission, unless the screen is
                        // already in Delete_1.
                        SyoriBtnChg(SyoriBtnIdxCom.F9, PI_Mode == MyMode.Delete_1 ? SyoriBtnState.InUse : (m_Kengen.Delete ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse));
                        SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse);
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse);
                        lblMode.Text = PI_Mode == MyMode.Add_1 ? "新規" : (PI_Mode == MyMode.Edit_1 ? "修正" : "削除");
                        break;

                    case MyMode.Add_2:
                    case MyMode.Edit_2:
                    case MyMode.Delete_2:
                        // In the entry modes the key panel stays visible but its inputs are
                        // disabled, so the key cannot change while a slip is open.
                        grpKey.Enabled = true; grpKey.Visible = true;
                        {
                            Control c = pnlKey;
                            SetChildCtrlEnabled(ref c, false);
                        }
                        grpHd.Enabled = true; grpHd.Visible = true;
                        grpBd.Enabled = true; grpBd.Visible = true;
                        // Without value-edit permission, every header input and the tax total box
                        // are disabled, and the slip can only be viewed.
                        if (!m_GamenKyoka.EditValue)
                        {
                            Control c = pnlHd;
                            SetChildCtrlEnabled(ref c, false);
                            txtZeiSum.Enabled = false;
                        }
                        // F5 is offered only when updating the database is allowed by the screen
                        // permission.
                        SyoriBtnChg(SyoriBtnIdxCom.F5, m_GamenKyoka.DbKousin ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse);
                        SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.CanUse);
                        SyoriBtnChg(SyoriBtnIdxCom.F7, PI_Mode == MyMode.Add_2 ? SyoriBtnState.InUse : SyoriBtnState.OutOfUse);
                        SyoriBtnChg(SyoriBtnIdxCom.F8, PI_Mode == MyMode.Edit_2 ? SyoriBtnState.InUse : SyoriBtnState.OutOfUse);
                        SyoriBtnChg(SyoriBtnIdxCom.F9, PI_Mode == MyMode.Delete_2 ? SyoriBtnState.InUse : SyoriBtnState.OutOfUse);
                        // F10 copy is offered for a loaded slip (Edit_2 or Delete_2) but not for a
                        // slip still being created.
                        SyoriBtnChg(SyoriBtnIdxCom.F10, PI_Mode == MyMode.Add_2 ? SyoriBtnState.OutOfUse : SyoriBtnState.CanUse);
                        SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse);
                        lblMode.Text = PI_Mode == MyMode.Add_2 ? "新規" : (PI_Mode == MyMode.Edit_2 ? "修正" : "削除");
                        break;
                }
                // m_Mode changes only after the controls are set. Code that checks m_Mode, such as
                // ChangeKosinBtnStateToCanUse, sees the new mode only after this line.
                m_Mode = PI_Mode;
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                errMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType + "\r\n" + sf.GetMethod().Name;
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        // 更新ボタンを使用可能にする（入力のあった時）
        private void ChangeKosinBtnStateToCanUse()
        {
            // Re-enables F5 after an input, but only in the entry modes and only when database
            // update is permitted.
            if (m_GamenKyoka.DbKousin && (m_Mode == MyMode.Add_2 || m_Mode == MyMode.Edit_2 || m_Mode == MyMode.Delete_2))
            {
                SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.CanUse);
            }
        }

        /// <summary>
        /// Sets only the panel's direct children. Unlike SetChildCtrlEnabled, it does not step into
        /// nested panels or group boxes.
        /// </summary>
        private void ChangeEnabled_Panel(ref Panel PI_Panel, bool PI_Enabled)
        {
            foreach (Control c in PI_Panel.Controls)
            {
                c.Enabled = PI_Enabled;
            }
        }

        /// <summary>
        /// Steps into nested Panel and GroupBox containers and sets the enabled state of every
        /// other child except Labels. Labels keep their look whether inputs are on or off.
        /// </summary>
        private void SetChildCtrlEnabled(ref Control PI_Container, bool PI_ChildEnabled)
        {
            foreach (Control c in PI_Container.Controls)
            {
                if (c is Panel || c is GroupBox)
                {
                    Control cc = c;
                    SetChildCtrlEnabled(ref cc, PI_ChildEnabled);
                }
                else if (!(c is Label))
                {
                    c.Enabled = PI_ChildEnabled;
                }
            }
        }

        /// <summary>
        /// Clears the Modified flag on the four input control types at every depth. Later
        /// Validating and KeyDown handlers then react only to edits made after this call.
        /// </summary>
        private void InitChildCtrlModified(params Control[] PI_Container)
        {
            foreach (Control parent in PI_Container)
            {
                foreach (Control c in parent.Controls)
                {
                    if (c is Ctl_GcColorText t) t.Modified = false;
                    else if (c is Ctl_GcColorNum n) n.Modified = false;
                    else if (c is Ctl_GcColorDate d) d.Modified = false;
                    else if (c is Ctl_GcColorCombo cb) cb.Modified = false;
                    if (c.HasChildren) InitChildCtrlModified(c);
                }
            }
        }

        // ヘッダーの入力欄にファイルを落とせないようにする
        private void InitChildCtrlAllowDrop(params Control[] PI_Container)
        {
            foreach (Control parent in PI_Container)
            {
                foreach (Control c in parent.Controls)
                {
                    c.AllowDrop = false;
                    if (c.HasChildren) InitChildCtrlAllowDrop(c);
                }
            }
        }
        #endregion

        #region キー部
        /// <summary>
        /// Enter in Edit_1 or Delete_1 opens the slip lookup when the number is empty. Otherwise it
        /// looks up the typed number, and if the number is still set it moves to Edit_2 or
        /// Delete_2. In other modes Enter only moves focus.
        /// </summary>
        private void txtMitNo_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.Enter:
                    e.Handled = true;
                    if (m_Mode == MyMode.Edit_1 || m_Mode == MyMode.Delete_1)
                    {
                        // An empty number opens the lookup screen. If the user cancels, the number
                        // stays empty and the check below does not switch modes.
                        if (txtMitNo.Text.Trim() == "")
                        {
                            m_bAutoDenpyoBox = ShowMitSansyo();
                        }
                        else if (txtMitNo.Modified || m_Target.MDATA_NO == 0)
                        {
                            if (!FindMitByNo(txtMitNo.Text.Trim())) return;
                        }
                        if (txtMitNo.Text.Trim() != "")
                        {
                            SubModeEdit_2(m_Mode == MyMode.Edit_1 ? MyMode.Edit_2 : MyMode.Delete_2);
                        }
                    }
                    else
                    {
                        // !e.Shift makes Shift+Enter move focus to the previous control instead of
                        // the next.
                        Com09.SetFocusToNextControl(this, (Control)sender, !e.Shift, ((Control)sender).TabStop, true);
                    }
                    break;
                // Space and F4 open the lookup directly and enter the slip only when one was
                // chosen.
                case Keys.Space:
                case Keys.F4:
                    if (m_Mode == MyMode.Edit_1 || m_Mode == MyMode.Delete_1)
                    {
                        e.Handled = true;
                        m_bAutoDenpyoBox = ShowMitSansyo();
                        if (m_bAutoDenpyoBox)
                        {
                            SubModeEdit_2(m_Mode == MyMode.Edit_1 ? MyMode.Edit_2 : MyMode.Delete_2);
                        }
                    }
                    break;
            }
        }

        // 見積参照画面から伝票を選ぶ
        private bool ShowMitSansyo()
        {
            // Opens the quotation lookup with this form as owner, then brings this screen back to
            // the front whatever the result.
            var lst = new List<FK03Mit.gtypFK03Mit>();
            Form owner = this;
            int nRet = FK03Mit.ShowSansyo(ref owner, ref lst);
            IntPtr h = this.Handle;
            string topMsg = "";
            FK01.FK01_FncToTopGamen(ref h, ref topMsg);
            // A nonzero result or an empty selection counts as cancelled. Only the first selected
            // slip is used.
            if (nRet != 0 || lst.Count == 0) return false;
            txtMitNo.Text = lst[0].MIT_NO;
            // Modified is cleared so the next Enter does not search again for the number just
            // filled in.
            txtMitNo.Modified = false;
            txtTokskCd.Text = lst[0].TOKSK_CD;
            txtTokskNm1.Text = lst[0].TOKSK_NM1;
            txtTokskNm2.Text = lst[0].TOKSK_NM2;
            m_Target.MDATA_NO = lst[0].MDATA_NO;
            m_Target.TAX_PROC_FL = lst[0].TAX_PROC_FL;
            m_Target.MIT_STATE = lst[0].MIT_STATE;
            m_Target.MEMO = lst[0].MEMO ?? "";
            return true;
        }

        // 見積Noから見積データNoを求める
        private bool FindMitByNo(string PI_MitNo)
        {
            // Looks up a slip by exact number, using the same value as both ends of the number
            // range, and stores its slip data number in m_Target.
            string msg = "";
            var lst = new List<CLS_D01_Mit.gtypMitHd>();
            // Initialize clears any conditions left from a previous search before the range is
            // set.
            m_clsMit.m_Joken.Initialize();
            m_clsMit.m_Joken.MitNo_Fr = PI_MitNo;
            m_clsMit.m_Joken.MitNo_To = PI_MitNo;
            int ret = m_clsMit.GetDenpyoLst(ref lst, ref msg, true);
            if (ret != 0 || lst.Count == 0)
            {
                // A result of 15 or an empty list is reported as "not found". Other failures show
                // the message GetDenpyoLst returned.
                MessageBox.Show(ret == 15 || lst.Count == 0 ? "入力された見積Noは存在しません。" : msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return false;
            }
            m_Target.MDATA_NO = lst[0].MDATA_NO;
            txtMitNo.Modified = false;
            return true;
        }

        private void txtTokskCd_KeyDown(object sender, KeyEventArgs e)
        {
            // Customer keys act only while starting a new slip. In other modes the customer field
            // is read-only and keys pass through.
            if (m_Mode != MyMode.Add_1) return;
            switch (e.KeyCode)
            {
                case Keys.Enter:
                    e.Handled = true;
                    if (txtTokskCd.Text.Trim() == "")
                    {
                        // An empty code opens the customer lookup first. Validating then confirms
                        // whatever code is in the box.
                        ShowTokskSansyo();
                    }
                    // The handler is called directly with a null event argument, which it never
                    // reads. This makes the customer check run before the mode switch.
                    txtTokskCd_Validating(txtTokskCd, null);
                    if (txtTokskCd.Text.Trim() != "")
                    {
                        SubModeAdd_2();
                    }
                    break;
                case Keys.Space:
                case Keys.F4:
                    e.Handled = true;
                    if (ShowTokskSansyo())
                    {
                        txtTokskCd_Validating(txtTokskCd, null);
                        if (txtTokskCd.Text.Trim() != "") SubModeAdd_2();
                    }
                    break;
            }
        }

        private bool ShowTokskSansyo()
        {
            // A successful lookup marks the code as Modified so that the following Validating call
            // reads the customer again.
            if (FK02.FK02_Search_Toksk(txtTokskCd.Text, true) != 0) return false;
            txtTokskCd.Text = FK02.gusrFK02_Toksk.TOKSK_CD;
            txtTokskCd.Modified = true;
            return txtTokskCd.Text.Trim() != "";
        }

        // 得意先コード：得意先名・税区分を表示する
        private void txtTokskCd_Validating(object sender, CancelEventArgs e)
        {
            // Runs only after the code was changed. A code that fails lookup clears the code, both
            // names and the tax label, so Enter cannot start a slip with it.
            if (!txtTokskCd.Modified) return;
            if (txtTokskCd.Text.Trim() != "" && GetTokskStruct(txtTokskCd.Text, "", MstDef.defFindSiyoKbn.SiyoOn) == 0)
            {
                // The code is replaced with the master's form of it, and the customer's tax
                // handling is copied to m_Target for the totals.
                txtTokskCd.Text = m_Toksk.CD;
                txtTokskNm1.Text = (m_Toksk.NM1 ?? "").Trim();
                txtTokskNm2.Text = (m_Toksk.NM2 ?? "").Trim();
                SetZeiKbnText(m_Toksk.TAX_PROC_FL);
                m_Target.TAX_PROC_FL = m_Toksk.TAX_PROC_FL;
            }
            else
            {
                txtTokskCd.Text = "";
                txtTokskNm1.Text = "";
                txtTokskNm2.Text = "";
                lblZeiKbn.Text = "";
            }
            txtTokskCd.Modified = false;
        }

        // 得意先情報の取得
        private int GetTokskStruct(string PI_TokskCd, string PI_SeqskCd, MstDef.defFindSiyoKbn PI_FindSiyoKbn = MstDef.defFindSiyoKbn.SiyoOn)
        {
            // Loads the customer into m_Toksk and the billing customer into m_Seqsk. 15 means the
            // customer was not found, and any other failure returns -255 after showing a message.
            string msg = "";
            try
            {
                m_Toksk.Initialize(false);
                m_Seqsk.Initialize(false);
                int ret = m_clsToksk.GetOneToksk(PI_TokskCd, ref msg, ref PI_FindSiyoKbn);
                if (ret == 15) return 15;
                if (ret != 0) return -255;
                m_Toksk = m_clsToksk.myData;
                // An empty billing code, or one equal to the customer's own billing code, takes
                // the billing data already loaded with the customer.
                if (PI_SeqskCd.Trim() == "" || PI_SeqskCd.Trim() == (m_Toksk.SEQSK_CD ?? "").Trim())
                {
                    m_Seqsk = m_clsToksk.OyaData;
                }
                else if (PI_SeqskCd.Trim() == PI_TokskCd.Trim())
                {
                    m_Seqsk = m_Toksk;
                }
                else
                {
                    // A different billing customer is read with the All use filter, so it is found
                    // even when not marked in use.
                    var all = MstDef.defFindSiyoKbn.All;
                    ret = m_clsToksk.GetOneToksk(PI_SeqskCd, ref msg, ref all);
                    if (ret != 0) return -255;
                    m_Seqsk = m_clsToksk.myData;
                }
                return 0;
            }
            catch (Exception ex)
            {
                msg = ex.Message + "\r\n\r\nFRM_D01_001\r\nGetTokskStruct";
                return -255;
            }
            finally
            {
                // The message is shown in finally, so both failed lookups and exceptions are
                // reported before returning.
                if (msg != "") MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        // 得意先の納入先で使用頻度の最も高いもの
        private int GetNounyusaki_HindoMax(string PI_TokskCd, ref FK02.gtypNounyu_Rec PO_Nounyu, ref string PO_ErrMsg)
        {
            // Picks the delivery destination used on the most quotation headers for this customer
            // and company. On "no data" it returns 0 with an empty code, and on other failures it
            // returns -255.
            PO_ErrMsg = "";
            PO_Nounyu = default(FK02.gtypNounyu_Rec);
            PO_Nounyu.NOUNYU_CD = "";
            var ds = new System.Data.DataSet();
            // Grouping by delivery code and ordering by count descending with TOP 1 keeps the most
            // frequent code. Empty codes are excluded by the WHERE clause.
            string sql = "SELECT TOP 1 NOUNYU_CD FROM D01_MIT_HD WHERE KAISYA_CD = @KAISYA_CD AND TOKSK_CD = @TOKSK_CD AND NOUNYU_CD <> '' GROUP BY NOUNYU_CD ORDER BY COUNT(*) DESC";
            var prms = new System.Data.SqlClient.SqlParameter[] {
                new System.Data.SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd),
                new System.Data.SqlClient.SqlParameter("@TOKSK_CD", PI_TokskCd) };
            var ret = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "T", prms);
            if (ret == Com01Def.Com01Err.Inv) return 0;
            if (ret != Com01Def.Com01Err.Ok) return -255;
            string cd = Conversions.ToString(ds.Tables["T"].Rows[0]["NOUNYU_CD"]).Trim();
            // The destination record is filled only when the master search finds the code.
            // Otherwise PO_Nounyu keeps the empty code set above.
            if (FK02.FK02_Search_Nounyusaki(PI_TokskCd, cd, false) == 0) PO_Nounyu = FK02.gusrFK02_Nounyu;
            return 0;
        }
        #endregion

        #region ヘッダーの見積摘要（支払方法・納入期限・有効期限）
        /// <summary>
        /// Shows the memo name for a changed, non-empty code and turns on F5. A code that is not
        /// found leaves the previous name showing.
        /// </summary>
        private void SetMitTekiyoName(Ctl_GcColorText PI_Cd, Ctl_GcColorText PO_Nm)
        {
            if (!PI_Cd.Modified) return;
            if ((PI_Cd.Text ?? "").Trim() == "") return;
            if (FK02.FK02_Search_MitTekiyo(PI_Cd.Text, false) == 0)
            {
                PO_Nm.Text = FK02.gusrFK02_MitTekiyo.BNR_NM;
                ChangeKosinBtnStateToCanUse();
            }
        }

        private void txtShihaHouCd_Validating(object sender, CancelEventArgs e) { SetMitTekiyoName(txtShihaHouCd, txtShihaHouNm); }
        private void txtNounyuKigenCd_Validating(object sender, CancelEventArgs e) { SetMitTekiyoName(txtNounyuKigenCd, txtNounyuKigenNm); }
        private void txtYukoKigenCd_Validating(object sender, CancelEventArgs e) { SetMitTekiyoName(txtYukoKigenCd, txtYukoKigenNm); }

        // 外税・内税計を直したとき：税率別合計の一括税へ割り振る
        private void txtZeiSum_Validating(object sender, CancelEventArgs e)
        {
            // An edited tax total puts the whole difference on the first tax-rate group. For
            // example, groups with slip taxes 800 and 100 (sum 900) and an entered 905 add 5 to
            // the first group's HasuuZei and IKKATUZEI.
            if (!txtZeiSum.Modified) return;
            decimal zei = txtZeiSum.Value ?? 0m;
            decimal calc = 0m;
            // The current sum is rebuilt from the slip taxes RefreshTotal left in the shared list.
            foreach (var t in MDL_Main.g_TotalByZeirit) calc += t.IKKATUZEI;
            if (MDL_Main.g_TotalByZeirit.Count > 0 && zei != calc)
            {
                var t0 = MDL_Main.g_TotalByZeirit[0];
                t0.HasuuZei += zei - calc;
                t0.IKKATUZEI += zei - calc;
                MDL_Main.g_TotalByZeirit[0] = t0;
            }
            // For slip-inclusive tax the total is not raised by the tax, since it is already
            // inside the amounts. Otherwise the entered tax is added to the sum of the line
            // amounts.
            SetNumericLabelText(lblGokeiKin, (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti ? 0m : zei) + SumKin(), "");
            ChangeKosinBtnStateToCanUse();
        }
        #endregion

        #region 明細 <-> 伝票
        /// <summary>
        /// Returns the last physical row holding data. With RowAdd the last DanSuu rows are the
        /// blank input line. For example, 9 rows with DanSuu 3 give 5, so data lines start at rows
        /// 0 and 3.
        /// </summary>
        private int LastDataRow()
        {
            int last = spd1_Main.RowCount - 1;
            if (m_GamenKyoka.RowAdd) last -= m_SpdInfo.DanSuu;
            return last;
        }

        /// <summary>
        /// Rebuilds the grid from the slip lines: one DanSuu-row line per entry, visible and hidden
        /// fields filled, cell states set when editable, then the input line or sheet protection.
        /// </summary>
        private int SetSpdFromList(List<CLS_D01_Mit.gtypMitBd> PI_Bd, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            try
            {
                var s = spd1_Main;
                // Clearing rows first makes each new line's first row equal the current RowCount.
                spd1_Main.RowCount = 0;
                for (int i = 0; i < PI_Bd.Count; i++)
                {
                    var b = PI_Bd[i];
                    int r = spd1_Main.RowCount;
                    SpdAddNewRow(r);
                    // The row header shows the line number, or stays blank when the line has none.
                    spd1_Main.RowHeader.Cells[r, 0].Value = b.LINE_NO > 0 ? (object)b.LINE_NO : "";
                    SetB(s, r, fldId.DEL_CHK, b.DelChk);
                    SetB(s, r, fldId.LOSS_FL, (int)b.LOSS_FL != 0);
                    SetB(s, r, fldId.JYU_SUMI_FL, (int)b.JYU_SUMI_FL != 0);
                    SetI(s, r, fldId.CUT_KBN, (int)b.CUT_KBN);
                    SetS(s, r, fldId.DENKU_CD, b.DENKU_CD);
                    SetS(s, r, fldId.DENKU_RM, b.DENKU_RM);
                    SetS(s, r, fldId.HIN_CD, b.HIN_CD);
                    SetS(s, r, fldId.HIN_NM1, b.HIN_NM1);
                    SetS(s, r, fldId.KIKAKU, b.KIKAKU);
                    SetD(s, r, fldId.SUNPOU_1, b.SUNPOU_1); SetD(s, r, fldId.SUNPOU_2, b.SUNPOU_2);
                    SetD(s, r, fldId.SUNPOU_3, b.SUNPOU_3); SetD(s, r, fldId.SUNPOU_4, b.SUNPOU_4);
                    SetD(s, r, fldId.KOUSA_1_P, b.KOUSA_1_P); SetD(s, r, fldId.KOUSA_1_N, b.KOUSA_1_N);
                    SetD(s, r, fldId.KOUSA_2_P, b.KOUSA_2_P); SetD(s, r, fldId.KOUSA_2_N, b.KOUSA_2_N);
                    SetD(s, r, fldId.KOUSA_3_P, b.KOUSA_3_P); SetD(s, r, fldId.KOUSA_3_N, b.KOUSA_3_N);
                    SetD(s, r, fldId.KOUSA_4_P, b.KOUSA_4_P); SetD(s, r, fldId.KOUSA_4_N, b.KOUSA_4_N);
                    SetD(s, r, fldId.TANI_JUR, b.TANI_JUR);
                    SetD(s, r, fldId.INSU, b.INSU);
                    SetD(s, r, fldId.JUR, b.JUR);
                    SetS(s, r, fldId.SOUKO_CD, b.SOUKO_CD);
                    SetS(s, r, fldId.SOUKO_RM, b.SOUKO_RM);
                    SetS(s, r, fldId.G_TANKA_KBN, b.G_TANKA_KBN);
                    SetS(s, r, fldId.TANKA_KBN, b.TANKA_KBN);
                    SetS(s, r, fldId.SUR_TANI_NM, b.SUR_TANI_NM);
                    SetD(s, r, fldId.MIT_NAGASA, b.MIT_NAGASA);
                    SetD(s, r, fldId.SUR, b.SUR);
                    SetD(s, r, fldId.GENTANKA, b.GENTANKA);
                    SetD(s, r, fldId.GENKA, b.GENKA);
                    SetD(s, r, fldId.TANKA, b.TANKA);
                    SetD(s, r, fldId.KIN, b.KIN);
                    SetS(s, r, fldId.BIKOU, b.BIKOU);
                    SetS(s, r, fldId.SIRSK_RM, b.SIRSK_RM);
                    SetB(s, r, fldId.CHECK_MK, b.CHECK_MK != 0);
                    SetS(s, r, fldId.HIN_SYU_RM, b.HIN_SYU_RM);
                    SetS(s, r, fldId.KAZEI_RM, b.KAZEI_RM);
                    SetI(s, r, fldId.MMEI_SEQ, b.MMEI_SEQ);
                    SetS(s, r, fldId.KAZEI_CD, b.KAZEI_CD);
                    SetI(s, r, fldId.ZEIRIT, b.ZEIRIT);
                    SetD(s, r, fldId.ZEIOFF, b.ZEIOFF);
                    SetD(s, r, fldId.ZEI, b.ZEI);
                    SetD(s, r, fldId.GEN_ZEIOFF, b.GEN_ZEIOFF);
                    SetD(s, r, fldId.GEN_ZEI, b.GEN_ZEI);
                    SetS(s, r, fldId.HIN_SYU_CD, b.HIN_SYU_CD);
                    SetS(s, r, fldId.Hin_KAZEI_URICD, b.Hin_KAZEI_URICD);
                    SetS(s, r, fldId.SIRSK_CD, b.SIRSK_CD);
                    SetS(s, r, fldId.Hin_JIGYOU_CD, b.Hin_JIGYOU_CD);
                    SetI(s, r, fldId.Hin_ZAIKO_YOUHI, (int)b.Hin_ZAIKO_YOUHI);
                    SetI(s, r, fldId.Hin_GENKA_HOU, (int)b.Hin_GENKA_HOU);
                    SetI(s, r, fldId.Hin_SUR_KANRI_KBN, (int)b.Hin_SUR_KANRI_KBN);
                    SetI(s, r, fldId.Hin_KNG_HSU_FL, (int)b.Hin_KNG_HSU_FL);
                    SetD(s, r, fldId.Hin_SUR_HGEN_TNK_NUKI, b.Hin_SUR_HGEN_TNK_NUKI);
                    SetD(s, r, fldId.Hin_JUR_HGEN_TNK_NUKI, b.Hin_JUR_HGEN_TNK_NUKI);
                    SetD(s, r, fldId.Hin_SUR_ZAI_TNK, b.Hin_SUR_ZAI_TNK);
                    SetD(s, r, fldId.Hin_JUR_ZAI_TNK, b.Hin_JUR_ZAI_TNK);
                    SetI(s, r, fldId.Hin_LOT_FL, (int)b.Hin_LOT_FL);
                    SetI(s, r, fldId.Hin_JUR_HSU_FL, (int)b.Hin_JUR_HSU_FL);
                    SetS(s, r, fldId.Hin_KOUSYU_CD, b.Hin_KOUSYU_CD);
                    SetS(s, r, fldId.Hin_KEIJOU_CD, b.Hin_KEIJOU_CD);
                    SetI(s, r, fldId.Kei_JUR_KEI_FL, (int)b.Kei_JUR_KEI_FL);
                    SetD(s, r, fldId.Kou_HIJYU, b.Kou_HIJYU);
                    SetD(s, r, fldId.Hyo_METUKE, b.Hyo_METUKE);
                    // Cell states are applied per line only when values can be edited; read-only
                    // slips are locked all at once below.
                    if (m_GamenKyoka.EditValue) SpdSetCellState_OneLine(r);
                }
                // A blank input line is appended when lines may be added. LastDataRow and the
                // row-add logic expect it to be the last line.
                if (m_GamenKyoka.RowAdd) SpdAddNewRow(spd1_Main.RowCount);
                if (!m_GamenKyoka.EditValue) spd1_Main.Protect = true;
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ex.Message + "\r\n\r\nFRM_D01_001\r\nSetSpdFromList";
                return -255;
            }
        }

        /// <summary>
        /// r is the first physical row of a line. Each field's Dan gives its row offset within the
        /// line and Retu its column, so one field number reaches the same cell in every line.
        /// </summary>
        private void SetS(FarPoint.Win.Spread.SheetView s, int r, fldId f, string v) { bool c = false; SpdComm.SetCellValue_String(ref s, r + m_SpdInfo.Fld[(int)f].Dan, m_SpdInfo.Fld[(int)f].Retu, v ?? "", ref c); }
        private void SetD(FarPoint.Win.Spread.SheetView s, int r, fldId f, decimal v) { bool c = false; SpdComm.SetCellValue_Decimal(ref s, r + m_SpdInfo.Fld[(int)f].Dan, m_SpdInfo.Fld[(int)f].Retu, v, ref c); }
        private void SetI(FarPoint.Win.Spread.SheetView s, int r, fldId f, int v) { bool c = false; SpdComm.SetCellValue_Integer(ref s, r + m_SpdInfo.Fld[(int)f].Dan, m_SpdInfo.Fld[(int)f].Retu, v, ref c); }
        private void SetB(FarPoint.Win.Spread.SheetView s, int r, fldId f, bool v) { bool c = false; SpdComm.SetCellValue_Boolean(ref s, r + m_SpdInfo.Fld[(int)f].Dan, m_SpdInfo.Fld[(int)f].Retu, v, ref c); }
        /// <summary>
        /// Null strings read from cells come back as "", so callers can compare and Trim without
        /// checks.
        /// </summary>
        private string GetS(int r, fldId f) { var s = spd1_Main; return SpdComm.GetCellValue_String(ref s, r + m_SpdInfo.Fld[(int)f].Dan, m_SpdInfo.Fld[(int)f].Retu) ?? ""; }
        private decimal GetD(int r, fldId f) { var s = spd1_Main; return SpdComm.GetCellValue_Decimal(ref s, r + m_SpdInfo.Fld[(int)f].Dan, m_SpdInfo.Fld[(int)f].Retu); }
        private int GetI(int r, fldId f) { var s = spd1_Main; return SpdComm.GetCellValue_Integer(ref s, r + m_SpdInfo.Fld[(int)f].Dan, m_SpdInfo.Fld[(int)f].Retu); }
        private bool GetB(int r, fldId f) { var s = spd1_Main; return SpdComm.GetCellValue_Boolean(ref s, r + m_SpdInfo.Fld[(int)f].Dan, m_SpdInfo.Fld[(int)f].Retu); }

        // スプレッドの明細を m_MitNew.Bd に読み込む（元の明細は MMEI_SEQ で引き継ぐ）
        private int ReadSpdToList(ref string PO_ErrMsg)
        {
            // Copies every data line of the grid into m_MitNew.Bd in grid order. Lines that
            // already existed start from a clone of the saved line with the same MMEI_SEQ, so
            // fields the grid does not show keep their stored values.
            PO_ErrMsg = "";
            try
            {
                m_MitNew.Bd.Clear();
                int last = LastDataRow();
                int lineNo = 0;
                // The step is DanSuu and the bound is the first row of the last data line. With
                // last 5 and DanSuu 3, r takes 0 and 3; with no data lines, last - DanSuu + 1 is
                // below zero and nothing is read.
                for (int r = 0; r <= last - m_SpdInfo.DanSuu + 1; r += m_SpdInfo.DanSuu)
                {
                    var b = new CLS_D01_Mit.gtypMitBd();
                    b.Initialize();
                    int seq = GetI(r, fldId.MMEI_SEQ);
                    // Sequence 0 marks a line never saved, and it starts from Initialize. A
                    // sequence missing from m_MitOld also keeps the initialized line.
                    if (seq != 0)
                    {
                        foreach (var o in m_MitOld.Bd)
                        {
                            if (o.MMEI_SEQ == seq) { b = o.Clone(); break; }
                        }
                    }
                    b.DelChk = GetB(r, fldId.DEL_CHK);
                    b.MMEI_SEQ = seq;
                    // Only lines not marked deleted advance the line number. A deleted line
                    // carries the number of the line before it, or 0 if it is the first.
                    if (!b.DelChk) lineNo++;
                    b.LINE_NO = lineNo;
                    b.DENKU_CD = GetS(r, fldId.DENKU_CD);
                    b.DENKU_RM = GetS(r, fldId.DENKU_RM);
                    b.LOSS_FL = (FKDef.genmMitLossFl)(GetB(r, fldId.LOSS_FL) ? 1 : 0);
                    b.JYU_SUMI_FL = (FKDef.genmJyuSumiFl)(GetB(r, fldId.JYU_SUMI_FL) ? 1 : 0);
                    b.CUT_KBN = (FKDef.genmCutTnkKbn)GetI(r, fldId.CUT_KBN);
                    b.HIN_CD = GetS(r, fldId.HIN_CD);
                    b.HIN_NM1 = GetS(r, fldId.HIN_NM1);
                    b.KIKAKU = GetS(r, fldId.KIKAKU);
                    b.SUNPOU_1 = GetD(r, fldId.SUNPOU_1); b.SUNPOU_2 = GetD(r, fldId.SUNPOU_2);
                    b.SUNPOU_3 = GetD(r, fldId.SUNPOU_3); b.SUNPOU_4 = GetD(r, fldId.SUNPOU_4);
                    b.KOUSA_1_P = GetD(r, fldId.KOUSA_1_P); b.KOUSA_1_N = GetD(r, fldId.KOUSA_1_N);
                    b.KOUSA_2_P = GetD(r, fldId.KOUSA_2_P); b.KOUSA_2_N = GetD(r, fldId.KOUSA_2_N);
                    b.KOUSA_3_P = GetD(r, fldId.KOUSA_3_P); b.KOUSA_3_N = GetD(r, fldId.KOUSA_3_N);
                    b.KOUSA_4_P = GetD(r, fldId.KOUSA_4_P); b.KOUSA_4_N = GetD(r, fldId.KOUSA_4_N);
                    b.TANI_JUR = GetD(r, fldId.TANI_JUR);
                    b.INSU = GetD(r, fldId.INSU);
                    b.JUR = GetD(r, fldId.JUR);
                    b.SOUKO_CD = GetS(r, fldId.SOUKO_CD);
                    b.SOUKO_RM = GetS(r, fldId.SOUKO_RM);
                    b.G_TANKA_KBN = GetS(r, fldId.G_TANKA_KBN);
                    b.TANKA_KBN = GetS(r, fldId.TANKA_KBN);
                    b.SUR_TANI_NM = GetS(r, fldId.SUR_TANI_NM);
                    b.MIT_NAGASA = GetD(r, fldId.MIT_NAGASA);
                    b.SUR = GetD(r, fldId.SUR);
                    b.GENTANKA = GetD(r, fldId.GENTANKA);
                    b.GENKA = GetD(r, fldId.GENKA);
                    b.TANKA = GetD(r, fldId.TANKA);
                    b.KIN = GetD(r, fldId.KIN);
                    b.BIKOU = GetS(r, fldId.BIKOU);
                    b.SIRSK_CD = GetS(r, fldId.SIRSK_CD);
                    b.SIRSK_RM = GetS(r, fldId.SIRSK_RM);
                    b.CHECK_MK = GetB(r, fldId.CHECK_MK) ? 1 : 0;
                    b.HIN_SYU_CD = GetS(r, fldId.HIN_SYU_CD);
                    b.HIN_SYU_RM = GetS(r, fldId.HIN_SYU_RM);
                    b.KAZEI_CD = GetS(r, fldId.KAZEI_CD);
                    b.KAZEI_RM = GetS(r, fldId.KAZEI_RM);
                    b.ZEIRIT = GetI(r, fldId.ZEIRIT);
                    b.ZEIOFF = GetD(r, fldId.ZEIOFF);
                    b.ZEI = GetD(r, fldId.ZEI);
                    b.GEN_ZEIOFF = GetD(r, fldId.GEN_ZEIOFF);
                    b.GEN_ZEI = GetD(r, fldId.GEN_ZEI);
                    m_MitNew.Bd.Add(b);
                }
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ex.Message + "\r\n\r\nFRM_D01_001\r\nReadSpdToList";
                return -255;
            }
        }

        // 明細の更新指示・明細SEQ・伝票の税（一括税の端数）を決める
        private int UpdateBdList(ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            try
            {
                // New sequence numbers continue from the slip's highest saved sequence. In Add_2
                // they start at 1, since every line is renumbered.
                int seq = m_Mode == MyMode.Add_2 ? 0 : m_MitOld.Max_MMEI_SEQ;
                // Recomputes the per-rate totals from the grid so the slip taxes below match what
                // is on screen.
                RefreshTotal(-1);
                // Slip-level tax applies to the slip-exclusive, slip-inclusive and
                // slip-detail-exclusive handling. Only then are group taxes given to lines.
                bool denZei = m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenSoto || m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti || m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenMeisaiSoto;
                // done records which rate groups have already been handed out. Each group's slip
                // tax goes only to the first live line with the same tax class and rate.
                var done = new HashSet<int>();
                for (int i = 0; i < m_MitNew.Bd.Count; i++)
                {
                    var b = m_MitNew.Bd[i];
                    if (!b.DelChk && denZei)
                    {
                        for (int t = 0; t < MDL_Main.g_TotalByZeirit.Count; t++)
                        {
                            var tz = MDL_Main.g_TotalByZeirit[t];
                            if (!done.Contains(t) && tz.KAZEI_CD == b.KAZEI_CD && tz.ZEIRIT == b.ZEIRIT)
                            {
                                b.IKKATUZEI = tz.IKKATUZEI;
                                done.Add(t);
                                break;
                            }
                        }
                    }
                    if (b.DelChk)
                    {
                        // A deleted line that was never saved, or any line of a new slip, needs no
                        // database action. A deleted saved line is deleted.
                        b.KousinSiji = b.MMEI_SEQ == 0 || m_Mode == MyMode.Add_2 ? CLS_D01_Mit.enmKouSiji.Nasi : CLS_D01_Mit.enmKouSiji.Del;
                    }
                    else if (b.MMEI_SEQ == 0 || m_Mode == MyMode.Add_2)   // 新規・複写登録では明細SEQを振り直す
                    {
                        // For example, with a highest saved sequence of 7, the first unsaved line
                        // gets 8 and the next 9.
                        seq++;
                        b.MMEI_SEQ = seq;
                        b.KousinSiji = CLS_D01_Mit.enmKouSiji.Add;
                    }
                    else
                    {
                        b.KousinSiji = CLS_D01_Mit.enmKouSiji.Upd;
                    }
                    m_MitNew.Bd[i] = b;
                }
                // 画面から消えた元の明細は削除（修正のとき）
                if (m_Mode == MyMode.Edit_2) foreach (var o in m_MitOld.Bd)
                {
                    bool found = false;
                    foreach (var n in m_MitNew.Bd) { if (n.MMEI_SEQ == o.MMEI_SEQ) { found = true; break; } }
                    if (!found && o.MMEI_SEQ != 0)
                    {
                        var d = o.Clone();
                        d.DelChk = true;
                        d.KousinSiji = CLS_D01_Mit.enmKouSiji.Del;
                        m_MitNew.Bd.Add(d);
                    }
                }
                // The header is inserted for a new slip and updated otherwise.
                m_MitNew.KousinSiji = m_Mode == MyMode.Add_2 ? CLS_D01_Mit.enmKouSiji.Add : CLS_D01_Mit.enmKouSiji.Upd;
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ex.Message + "\r\n\r\nFRM_D01_001\r\nUpdateBdList";
                return -255;
            }
        }

        // 読み込んだ伝票の消費税行を明細から外し、m_TaxLineOldData に退避する
        private int PullOutTaxInfoFromBdList(ref string PO_ErrMsg)
        {
            // Moves every line whose number is at or above the tax-line threshold out of
            // m_MitNew.Bd into m_TaxLineOldData. A threshold of 0 or less moves nothing.
            PO_ErrMsg = "";
            m_TaxLineOldData.Clear();
            // Walking backwards keeps RemoveAt from shifting lines not yet checked. Insert(0)
            // keeps the moved lines in their original order.
            for (int i = m_MitNew.Bd.Count - 1; i >= 0; i--)
            {
                var b = m_MitNew.Bd[i];
                if (FK01.gunyTAX_LAST_LINE_NO > 0 && b.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO)
                {
                    m_TaxLineOldData.Insert(0, b);
                    m_MitNew.Bd.RemoveAt(i);
                }
            }
            return 0;
        }

        // 複写登録：明細から税情報を退避（得意先・税区分を変えないとき）
        private int PullOutTaxInfoFromBdList_ForCopyAdd(ref bool PO_IkkatuTaxRead, ref string PO_ErrMsg)
        {
            // Reports whether any tax lines were moved out, so the copy can reuse the slip tax it
            // read.
            int ret = PullOutTaxInfoFromBdList(ref PO_ErrMsg);
            PO_IkkatuTaxRead = m_TaxLineOldData.Count > 0;
            return ret;
        }

        // 複写登録：得意先が変わったときのヘッダー項目の置き換え
        private int ReplaceHdFields_ForTokskChanging(ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // The new customer code and names come from the copy settings, but billing code and
            // rounding flags come from m_Toksk. m_Toksk must already hold the new customer.
            m_MitNew.TOKSK_CD = MDL_Main.g_CopySetting.New_TOKSK_CD;
            m_MitNew.TOKSK_NM1 = MDL_Main.g_CopySetting.New_TOKSK_NM1;
            m_MitNew.TOKSK_NM2 = MDL_Main.g_CopySetting.New_TOKSK_NM2;
            m_MitNew.SEQSK_CD = m_Toksk.SEQSK_CD;
            m_MitNew.KNG_HSU_FL = m_Toksk.KNG_HSU_FL;
            m_MitNew.TAX_HSU_FL = m_Toksk.TAX_HSU_FL;
            return 0;
        }

        // 複写登録：税区分が変わったときの明細金額の再計算
        private int ReCalcKinFields_ForTaxProcFlChanging(ref string PO_ErrMsg)
        {
            // Discards the saved tax lines and recomputes each line's amount and tax with the
            // current customer's rounding and the slip's new tax handling. Unit prices and
            // quantities are kept.
            PO_ErrMsg = "";
            m_TaxLineOldData.Clear();
            for (int i = 0; i < m_MitNew.Bd.Count; i++)
            {
                var b = m_MitNew.Bd[i];
                decimal kin = 0m;
                AutoCalc_Kin(b.TANKA_KBN, b.SUR, b.JUR, b.TANKA, m_Toksk.KNG_HSU_FL, ref kin);
                b.KIN = kin;
                decimal zei = 0m, zeioff = 0m;
                AutoCalc_LineZei(b.KIN, m_MitNew.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, b.ZEIRIT, ref zei, ref zeioff);
                b.ZEI = zei;
                b.ZEIOFF = zeioff;
                m_MitNew.Bd[i] = b;
            }
            return 0;
        }
        #endregion

        #region 合計
        /// <summary>
        /// Adds the amounts of data lines not marked deleted, stepping one line (DanSuu rows) at a
        /// time.
        /// </summary>
        private decimal SumKin()
        {
            decimal kin = 0m;
            int last = LastDataRow();
            for (int r = 0; r <= last - m_SpdInfo.DanSuu + 1; r += m_SpdInfo.DanSuu)
            {
                if (!GetB(r, fldId.DEL_CHK)) kin += GetD(r, fldId.KIN);
            }
            return kin;
        }

        // 明細の合計・税率別の合計・粗利を表示する
        private int RefreshTotal(int PI_FirstRow = -1)
        {
            try
            {
                // Rebuilds both the line totals and the shared per-rate list from nothing, so
                // repeated calls never add twice.
                m_BdTotal.Initialize();
                MDL_Main.g_TotalByZeirit.Clear();
                decimal kin = 0m, genka = 0m;
                int last = LastDataRow();
                for (int r = 0; r <= last - m_SpdInfo.DanSuu + 1; r += m_SpdInfo.DanSuu)
                {
                    if (GetB(r, fldId.DEL_CHK)) continue;
                    decimal k = GetD(r, fldId.KIN);
                    m_BdTotal.LineCnt++;
                    kin += k;
                    genka += GetD(r, fldId.GENKA);
                    string kazei = GetS(r, fldId.KAZEI_CD);
                    decimal zeirit = GetI(r, fldId.ZEIRIT);
                    // Lines group by the pair of tax class and rate. A new pair adds an entry, and
                    // it takes its name from the first line that has it.
                    int idx = MDL_Main.g_TotalByZeirit.FindIndex(t => t.KAZEI_CD == kazei && t.ZEIRIT == zeirit);
                    MDL_Main.typTotalByZeirit tz = idx >= 0 ? MDL_Main.g_TotalByZeirit[idx] : new MDL_Main.typTotalByZeirit { KAZEI_CD = kazei, KAZEI_RM = GetS(r, fldId.KAZEI_RM), ZEIRIT = zeirit };
                    tz.KIN += k;
                    tz.ZEIOFF += GetD(r, fldId.ZEIOFF);
                    tz.ZEI += GetD(r, fldId.ZEI);
                    if (idx >= 0) MDL_Main.g_TotalByZeirit[idx] = tz; else MDL_Main.g_TotalByZeirit.Add(tz);
                }
                // 伝票単位の税（一括税）
                decimal zeiSum = 0m;
                for (int i = 0; i < MDL_Main.g_TotalByZeirit.Count; i++)
                {
                    var tz = MDL_Main.g_TotalByZeirit[i];
                    decimal zei = 0m, zeioff = 0m;
                    // With slip-level tax, the tax is computed again on each group's total amount.
                    // HasuuZei is that tax minus the sum of the line taxes; for example, line
                    // taxes of 99 against 100 on the group total give 1.
                    if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenSoto || m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti || m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenMeisaiSoto)
                    {
                        AutoCalc_LineZei(tz.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, (int)tz.ZEIRIT, ref zei, ref zeioff);
                        tz.HasuuZei = zei - tz.ZEI;
                        tz.IKKATUZEI = zei;
                    }
                    // The displayed tax total is the sum of the group slip taxes; in other tax
                    // handlings IKKATUZEI is not computed here.
                    zeiSum += tz.IKKATUZEI;
                    MDL_Main.g_TotalByZeirit[i] = tz;
                }
                SetNumericLabelText(lblInpKinSum, kin, "");
                txtZeiSum.Value = zeiSum;
                // Modified is cleared after the program sets the value, so txtZeiSum_Validating
                // does not treat it as a user correction.
                txtZeiSum.Modified = false;
                bool soto = m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenSoto || m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenMeisaiSoto;
                // Only the exclusive handlings add tax to the grand total; an inclusive total
                // already contains it.
                SetNumericLabelText(lblGokeiKin, soto ? kin + zeiSum : kin, "");
                SetNumericLabelText(lblArariGak, kin - genka, "");
                int rate = 0;
                // The margin rate is rounded to a whole percent, and it stays 0 when the amount is
                // 0 to avoid dividing by zero. For example, amount 1000 and cost 700 give 30.
                if (kin != 0) rate = Conversions.ToInteger(Com07.COM07_RoundDecimal((double)((kin - genka) * 100 / kin), 0, Com07.Com07_RoundKbn.UpDown, false));
                SetNumericLabelText(lblArariRitu, rate, "");
                return 0;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message + "\r\n\r\nFRM_D01_001\r\nRefreshTotal", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return -255;
            }
        }
        #endregion

        #region 自動計算
        /// <summary>
        /// Rounds through double with the given digits and rounding kind, so values are limited to
        /// what a double holds.
        /// </summary>
        private static decimal Round(decimal v, int keta, Com07.Com07_RoundKbn kbn, bool yuko)
        {
            return Conversions.ToDecimal(Com07.COM07_RoundDecimal((double)v, keta, kbn, yuko));
        }

        // 金額 = 数量(重量) × 単価（単価区分 K は重量）
        private void AutoCalc_Kin(string PI_TankaKbn, decimal PI_Insu, decimal PI_Jur, decimal PI_Tanka, FKDef.genmKngHsuFl PI_KngHsuFl, ref decimal PO_Kin)
        {
            decimal w = 0m;
            try
            {
                // Unit price kind "K" multiplies by weight and anything else by count. The amount
                // rounding flag picks the rounding kind. For example, weight 12.5 at price 80
                // gives 1000.
                w = Round((PI_TankaKbn == "K" ? PI_Jur : PI_Insu) * PI_Tanka, 0, (Com07.Com07_RoundKbn)(int)PI_KngHsuFl, true);
                // A result out of range is treated like an arithmetic overflow. The user is told,
                // and the amount becomes 0.
                if (w > 9999999999m || w < -999999999m) throw new OverflowException();
            }
            catch (OverflowException)
            {
                w = 0m;
                MessageBox.Show("金額の自動計算でオーバーフローしました。\r\n員数、重量、単価を再入力して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            PO_Kin = w;
        }

        // 原価 = 数量(重量) × 原単価
        private void AutoCalc_Genka(string PI_GTankaKbn, decimal PI_Insu, decimal PI_Jur, decimal PI_GenTanka, FKDef.genmKngHsuFl PI_KngHsuFl, ref decimal PO_Genka)
        {
            decimal w = 0m;
            try
            {
                // Cost always rounds half-up to a whole value, whatever rounding flag is passed.
                w = Round((PI_GTankaKbn == "K" ? PI_Jur : PI_Insu) * PI_GenTanka, 0, Com07.Com07_RoundKbn.UpDown, false);
                if (w > 9999999999m || w < -999999999m) throw new OverflowException();
            }
            catch (OverflowException)
            {
                w = 0m;
                MessageBox.Show("原価の自動計算でオーバーフローしました。\r\n員数、重量、原単価を再入力して下さい。", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            PO_Genka = w;
        }

        // 内税単価 = 税抜単価 × (1 + 税率)
        private void AutoCalc_TankaUti(decimal PI_TankaNuki, decimal PI_Zeirit, FKDef.genmKngHsuFl PI_KngHsuFl, ref decimal PO_TankaKomu)
        {
            decimal w = 0m;
            try
            {
                // The tax rate is a whole percent. For example, 100 at rate 10 gives 110, rounded
                // to the configured unit price digits.
                w = Round(PI_TankaNuki * (1 + PI_Zeirit / 100m), FK01.gKetaTANKA_SYOSU_CALC, (Com07.Com07_RoundKbn)(int)PI_KngHsuFl, true);
                if (w > 999999999m || w < -999999999m) throw new OverflowException();
            }
            catch (OverflowException)
            {
                w = 0m;
                MessageBox.Show("内税単価の自動計算でオーバーフローしました。\r\n単価を再入力してください", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            PO_TankaKomu = w;
        }

        // 重量 = 単位重量 × 員数（重量計算区分・重量端数区分による）
        private void AutoCalc_Jur(FKDef.genmJurKeiFl PI_JurKeiFl, decimal PI_TaniJur, decimal PI_Sunpou4, decimal PI_Insu, FKDef.genmJurHsuFl PI_JurHsuFl, ref decimal PO_Jur)
        {
            decimal w = 0m;
            try
            {
                decimal baseJur;
                // For weight by length, the unit weight times length (Sunpou4) divided by 1000 is
                // rounded to 3 places first, then multiplied by count. For example, 2 × 1500 /
                // 1000 = 3.000, times count 4 gives 12.
                if (PI_JurKeiFl == FKDef.genmJurKeiFl.JurNagasaSur)
                    baseJur = Conversions.ToDecimal(Com07.COM07_MarumeEx(PI_TaniJur * PI_Sunpou4 / 1000m, 3, true)) * PI_Insu;
                else
                    baseJur = PI_TaniJur * PI_Insu;
                // The weight rounding flag chooses the rounding. Any flag not listed truncates to
                // the configured weight digits.
                switch (PI_JurHsuFl)
                {
                    case FKDef.genmJurHsuFl.MarumeJis: w = Conversions.ToDecimal(Com07.COM07_MarumeEx(baseJur, 1, true)); break;
                    case FKDef.genmJurHsuFl.MarumeUpDown: w = Round(baseJur, 0, Com07.Com07_RoundKbn.UpDown, false); break;
                    case FKDef.genmJurHsuFl.UnyouJis: w = Conversions.ToDecimal(Com07.COM07_MarumeEx(baseJur, FK01.gKetaJUR_SYOSU_CALC, false)); break;
                    default: w = Round(baseJur, FK01.gKetaJUR_SYOSU_CALC, Com07.Com07_RoundKbn.Down, false); break;
                }
                // An out-of-range weight becomes 0 without a message, unlike the amount and cost
                // calculations.
                if (w > 9999999m || w < -9999999m) w = 0m;
            }
            catch (OverflowException)
            {
                w = 0m;
            }
            PO_Jur = w;
        }

        // 受注長さ = 単位長さ × 員数
        private void AutoCalc_JyuNagasa(decimal PI_TaniNagasa, decimal PI_Insu, ref decimal PO_JyuNagasa)
        {
            decimal w = 0m;
            try
            {
                // Length is rounded half-up to the configured length digits; a result out of range
                // becomes 0.
                w = Round(PI_TaniNagasa * PI_Insu, FK01.gKetaNAGASA_SYOSU_CALC, Com07.Com07_RoundKbn.UpDown, false);
                if (w > 9999999m || w < -9999999m) w = 0m;
            }
            catch (OverflowException)
            {
                w = 0m;
            }
            PO_JyuNagasa = w;
        }

        // 現在庫・有効在庫の計算（FK11 の在庫累計・発注残・受注残から）
        private int CalcGenZaiko(string PI_SoukoCd, string PI_HinCd, decimal PI_Sunpou1, decimal PI_Sunpou2, decimal PI_Sunpou3, decimal PI_Sunpou4, string PI_KjnYmd, string PI_NoukiMeisai, ref typGenZaiko PO_GenZaiko, ref string PO_ErrMsg)
        {
            // Fills the stock result for one warehouse, item and size. Minimum and maximum come
            // from the stock master. Actual stock is the cumulative sum up to the date, and
            // available stock is the base sum less open order quantities.
            PO_ErrMsg = "";
            PO_GenZaiko = new typGenZaiko();
            try
            {
                PI_SoukoCd = (PI_SoukoCd ?? "").Trim();
                PI_HinCd = (PI_HinCd ?? "").Trim();
                // -150 is returned when the warehouse or item code is empty, before any lookup.
                if (PI_SoukoCd == "" || PI_HinCd == "") return -150;
                // A line delivery date, when given, replaces the reference date for every stock
                // figure.
                string ymd = (PI_NoukiMeisai ?? "").Trim() != "" ? PI_NoukiMeisai : PI_KjnYmd;
                var zm = new FK11.gtypFK11ZaikoM();
                if (FK11.GetZaikoMst(PI_SoukoCd, PI_HinCd, ref zm, ref PO_ErrMsg) < 0) return -255;
                PO_GenZaiko.SaiteiZai_Sur = zm.SAITEI_ZAI_SUR;
                PO_GenZaiko.SaidaiZai_Sur = zm.SAIDAI_ZAI_SUR;
                PO_GenZaiko.SaiteiZai_Jur = zm.SAITEI_ZAI_JUR;
                PO_GenZaiko.SaidaiZai_Jur = zm.SAIDAI_ZAI_JUR;
                var gen = new FK11.gtypFK11RuikeiSum();
                var moto = new FK11.gtypFK11RuikeiSum();
                if (FK11.GetRuikeiSum(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, FK01.gunyZAIKO_KAISI_YMD, ymd, ref gen, ref PO_ErrMsg, "", 0, true, true, "", 0) < 0) return -255;
                if (FK11.GetRuikeiSum_Moto(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, FK01.gunyZAIKO_KAISI_YMD, ymd, ref moto, ref PO_ErrMsg, "", 0) < 0) return -255;
                decimal htuSur = 0m, htuJur = 0m, nagasa = 0m, jyuSur = 0m, jyuJur = 0m;
                if (FK11.GetHtuZanSur(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, ymd, ymd, ref htuSur, ref htuJur, ref nagasa, ref PO_ErrMsg, 0, 0) < 0) return -255;
                if (FK11.GetJyuZanSur(PI_SoukoCd, PI_HinCd, PI_Sunpou1, PI_Sunpou2, PI_Sunpou3, PI_Sunpou4, ref jyuSur, ref jyuJur, ref nagasa, ref PO_ErrMsg, 0, 0) < 0) return -255;
                PO_GenZaiko.JituSur = gen.SUR;
                PO_GenZaiko.JituJur = gen.JUR;
                // When the available-stock setting includes purchase orders, open purchase
                // quantities are added. Otherwise only open order quantities are taken off.
                if (FK01.gunyYUKOUZAIKO_KBN == FKDef.genmYukoZaikoKbn.Yes)
                {
                    PO_GenZaiko.YukoSur = moto.SUR + htuSur - jyuSur;
                    PO_GenZaiko.YukoJur = moto.JUR + htuJur - jyuJur;
                }
                else
                {
                    PO_GenZaiko.YukoSur = moto.SUR - jyuSur;
                    PO_GenZaiko.YukoJur = moto.JUR - jyuJur;
                }
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ex.Message + "\r\n\r\nFRM_D01_001\r\nCalcGenZaiko";
                return -255;
            }
        }
        #endregion

        #region 明細エディタ
        /// <summary>
        /// Makes the given cell current, lets SetEditor pick the editor for it, loads the cell
        /// value and places the editor over the cell. When no editor fits, only the active cell
        /// changes.
        /// </summary>
        private void ShowEditor(int PI_Row, int PI_Col, bool PI_EditorFocus = true, bool PI_AutoSansyo = false)
        {
            string errMsg = "";
            try
            {
                m_curCol = PI_Col;
                m_curRow = PI_Row;
                // m_curEditor is cleared first so a cell without an editor leaves none selected,
                // and CellUpdateFromEditor then writes nothing back.
                m_curEditor = null;
                if (PI_EditorFocus) ShowSetumei("", PI_Row, PI_Col);
                if (m_curRow >= 0 && m_curCol >= 0)
                {
                    spd1_Main.SetActiveCell(m_curRow, m_curCol);
                }
                SetEditor();
                if (m_curEditor == null) return;
                // The value is loaded before resizing and showing, so the editor never appears
                // with the previous cell's value.
                EditorUpdateFromCell();
                ResizeEditor();
                m_curEditor.Show();
                m_curEditor.BringToFront();
                if (PI_EditorFocus) m_curEditor.Focus();
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                errMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType + "\r\n" + sf.GetMethod().Name;
                MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        // エディタの値をセルへ書き戻し、項目ごとの入力処理を行う
        private void CellUpdateFromEditor(Control PI_NewFocusCtl = null)
        {
            // Writes the editor value back only when the editor was modified. It then runs the
            // field's input handler, adds an input line after writing into the last line, and
            // enables F5.
            if (m_curEditor == null || m_curRow < 0 || m_curCol < 0) return;
            int item = -1, itemRow = 0;
            // Maps the physical cell to its field number. A cell outside any field leaves item at
            // -1 and nothing is written.
            SpdComm2.GetSpdFldIdx(ref m_SpdInfo, m_curRow, m_curCol, ref item, ref itemRow);
            if (item < 0) return;
            // Finds the first row of the line. For example, DanSuu 3 and row 7 give 6, which the
            // Set/Get helpers expect.
            int first = m_curRow - m_curRow % m_SpdInfo.DanSuu;
            var s = spd1_Main;
            bool changed = false;

            if (m_curEditor == txtEditorNum)
            {
                // An unmodified editor returns here, so moving through cells without typing never
                // starts a recalculation.
                if (!txtEditorNum.Modified) return;
                SpdComm.SetCellValue_Decimal(ref s, m_curRow, m_curCol, txtEditorNum.Value ?? 0m, ref changed);
                txtEditorNum.Modified = false;
            }
            else if (m_curEditor == txtEditorYmd)
            {
                if (!txtEditorYmd.Modified) return;
                SpdComm.SetCellValue_String(ref s, m_curRow, m_curCol, txtEditorYmd.Text, ref changed);
                txtEditorYmd.Modified = false;
            }
            else if (m_curEditor is Ctl_GcColorCombo cbo)
            {
                if (!cbo.Modified) return;
                int i = cbo.SelectedIndex;
                // Slip division, item kind and tax class selections write both code and name into
                // the line from the list at the selected index. Any other combo writes its text
                // into the cell.
                if (cbo == cboEditor_Denku && i >= 0 && i < m_DenkuMit.Length)
                {
                    SetS(s, first, fldId.DENKU_CD, m_DenkuMit[i].DENKU_CD);
                    SetS(s, first, fldId.DENKU_RM, m_DenkuMit[i].DENKU_RM);
                    SpdSetCellState_OneLine(first);
                }
                else if (cbo == cboEditor_Hinsyu && m_Hinsyu != null && i >= 0 && i < m_Hinsyu.Length)
                {
                    SetS(s, first, fldId.HIN_SYU_CD, m_Hinsyu[i].HIN_SYU_CD);
                    SetS(s, first, fldId.HIN_SYU_RM, m_Hinsyu[i].HIN_SYU_RM);
                }
                else if (cbo == cboEditor_Kazei && m_KazeiUri != null && i >= 0 && i < m_KazeiUri.Length)
                {
                    SetS(s, first, fldId.KAZEI_CD, m_KazeiUri[i].KAZEI);
                    SetS(s, first, fldId.KAZEI_RM, m_KazeiUri[i].KAZEI_RM);
                    // A new tax class looks up its rate and recalculates the line's tax and cost.
                    SetZeiritLine(first);
                }
                else
                {
                    SpdComm.SetCellValue_String(ref s, m_curRow, m_curCol, cbo.Text, ref changed);
                }
                cbo.Modified = false;
                // A combo change always counts as changed, because the code-and-name writes above
                // do not report whether the value differed.
                changed = true;
            }
            else if (m_curEditor is Ctl_GcColorText txt)
            {
                if (!txt.Modified) return;
                SpdComm.SetCellValue_String(ref s, m_curRow, m_curCol, txt.Text, ref changed);
                txt.Modified = false;
                // An item code triggers the master lookup even when the text matches the cell. The
                // field handler switch below runs only when the cell value changed.
                if (item == (int)fldId.HIN_CD) SpdInput_On_HinCd(first);
            }
            if (!changed) return;

            // Each quantity, price or amount field runs its own handler, which recalculates the
            // fields that depend on it for this line.
            switch ((fldId)item)
            {
                case fldId.CUT_KBN: SpdInput_On_CutKbn(first); break;
                case fldId.TANI_JUR: SpdInput_On_TaniJur(first); break;
                case fldId.INSU: SpdInput_On_Insu(first); break;
                case fldId.JUR: SpdInput_On_Jur(first); break;
                case fldId.G_TANKA_KBN: SpdInput_On_GTankaKbn(first); break;
                case fldId.TANKA_KBN: SpdInput_On_TankaKbn(first); break;
                case fldId.GENTANKA: SpdInput_On_GenTanka(first); break;
                case fldId.GENKA: SpdInput_On_Genka(first); break;
                case fldId.TANKA: SpdInput_On_Tanka(first); break;
                case fldId.KIN: SpdInput_On_Kin(first); break;
            }
            // 入力行に書いたら次の入力行を足す
            if (m_GamenKyoka.RowAdd && first == spd1_Main.RowCount - m_SpdInfo.DanSuu)
            {
                SpdAddNewRow(spd1_Main.RowCount);
            }
            ChangeKosinBtnStateToCanUse();
        }

        // 品コード：品マスタから品名・規格・品種・課税・原単価を入れる
        private void SpdInput_On_HinCd(int PI_FirstRow)
        {
            // An empty code or a code the item master does not find leaves the line unchanged.
            var s = spd1_Main;
            string cd = GetS(PI_FirstRow, fldId.HIN_CD).Trim();
            if (cd == "") return;
            if (FK02.FK02_Search_Hin(cd, false, FK02.FK02Siyokbn.SiyoOn, "", "", "", 0, 0, 0, 0, 0, 0, 0) != 0) return;
            var h = FK02.gusrFK02_Hin;
            SetS(s, PI_FirstRow, fldId.HIN_NM1, h.HIN_NM);
                        SetS(s, PI_FirstRow, fldId.HIN_SYU_CD, h.HIN_SYU_CD_JYU);
            SetS(s, PI_FirstRow, fldId.Hin_KAZEI_URICD, h.KAZEI_URICD);
            // The item's sales tax class is used only when the line has none yet, so a class
            // chosen by hand is kept.
            if (GetS(PI_FirstRow, fldId.KAZEI_CD) == "" && m_KazeiUri != null)
            {
                int k = FK07.FK07_GetKazeiIdx(ref m_KazeiUri, h.KAZEI_URICD);
                if (k >= 0)
                {
                    SetS(s, PI_FirstRow, fldId.KAZEI_CD, m_KazeiUri[k].KAZEI);
                    SetS(s, PI_FirstRow, fldId.KAZEI_RM, m_KazeiUri[k].KAZEI_RM);
                    SetZeiritLine(PI_FirstRow);
                }
            }
            SetI(s, PI_FirstRow, fldId.Hin_KNG_HSU_FL, (int)h.KNG_HSU_FL);
            SpdSetCellState_OneLine(PI_FirstRow);
        }

        // 課税区分の税率（税基準日）を入れ、明細の税を計算し直す
        private void SetZeiritLine(int PI_FirstRow)
        {
            var s = spd1_Main;
            // A negative rate from FK14_GetZeirit is stored as 0. Amount and cost are then
            // recalculated with the new rate.
            int zeirit = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, GetS(PI_FirstRow, fldId.KAZEI_CD), m_KjnDate.TaxKjnYmd);
            SetI(s, PI_FirstRow, fldId.ZEIRIT, zeirit < 0 ? 0 : zeirit);
            SpdInput_On_Kin(PI_FirstRow);
            SpdInput_On_Genka(PI_FirstRow);
        }

        private void Editor_KeyDown(object sender, KeyEventArgs e)
        {
            FncItiranKeyDown(sender, e);
        }

        private void spd1_Enter(object sender, EventArgs e)
        {
            // Entering the grid with no editor open shows one, but only in the entry modes and
            // when rows exist. It uses the last cell, or the first row and the item code column.
            if (m_curEditor == null && spd1_Main.RowCount > 0 && (m_Mode == MyMode.Add_2 || m_Mode == MyMode.Edit_2 || m_Mode == MyMode.Delete_2))
            {
                int row = m_curRow < 0 ? 0 : m_curRow;
                int col = m_curCol < 0 ? m_SpdInfo.Fld[(int)fldId.HIN_CD].Retu : m_curCol;
                ShowEditor(row, col, true, false);
            }
        }

        private void spd1_CellClick(object sender, FarPoint.Win.Spread.CellClickEventArgs e)
        {
            // The open editor is hidden before the clicked cell's editor is shown, so each click
            // starts from a closed editor.
            HideEditor(false);
            ShowEditor(e.Row, e.Column, true, false);
        }

        // 行メニューの使用可否
        private int ChangeMenuEnabled(int PI_Row, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // Menu items depend on edit permission, row-add or row-move permission, and the row
            // position. Move up needs a row past the first line, and move down needs a full line
            // after the current one.
            int max = LastDataRow();
            mnuRowIns.Enabled = m_GamenKyoka.EditValue && m_GamenKyoka.RowAdd && PI_Row <= max;
            mnuRowUp.Enabled = m_GamenKyoka.EditValue && m_GamenKyoka.RowMov && m_SpdInfo.DanSuu - 1 < PI_Row && PI_Row <= max;
            mnuRowDown.Enabled = m_GamenKyoka.EditValue && m_GamenKyoka.RowMov && 0 <= PI_Row && PI_Row <= max - m_SpdInfo.DanSuu;
            mnuRowCopy.Enabled = m_GamenKyoka.EditValue && m_GamenKyoka.RowAdd && 0 <= PI_Row && PI_Row <= max;
            return 0;
        }

        // 行挿入
        private void mnuRowIns_Click(object sender, EventArgs e)
        {
            HideEditor(false);
            // The new blank line goes above the current line, and totals are refreshed because
            // line positions changed.
            int first = m_curRow - m_curRow % m_SpdInfo.DanSuu;
            if (first < 0) return;
            SpdAddNewRow(first);
            RefreshTotal(-1);
            ChangeKosinBtnStateToCanUse();
        }

        // 行を上へ
        private void mnuRowUp_Click(object sender, EventArgs e)
        {
            int first = m_curRow - m_curRow % m_SpdInfo.DanSuu;
            // The first line has no line above it, so it cannot move up.
            if (first < m_SpdInfo.DanSuu) return;
            HideEditor(false);
            SwapLines(first - m_SpdInfo.DanSuu, first);
            // The editor follows the moved line one line up, to the same column.
            ShowEditor(m_curRow - m_SpdInfo.DanSuu, m_curCol, true, false);
        }

        // 行を下へ
        private void mnuRowDown_Click(object sender, EventArgs e)
        {
            int first = m_curRow - m_curRow % m_SpdInfo.DanSuu;
            // Moving down needs a following data line; the blank input line is never swapped.
            if (first < 0 || first + m_SpdInfo.DanSuu > LastDataRow()) return;
            HideEditor(false);
            SwapLines(first, first + m_SpdInfo.DanSuu);
            ShowEditor(m_curRow + m_SpdInfo.DanSuu, m_curCol, true, false);
        }

        // 行複写（新しい明細として下へ足す）
        private void mnuRowCopy_Click(object sender, EventArgs e)
        {
            int first = m_curRow - m_curRow % m_SpdInfo.DanSuu;
            if (first < 0) return;
            HideEditor(false);
            // The copy is inserted directly below the source line, and every column, hidden fields
            // included, is copied cell by cell.
            int to = first + m_SpdInfo.DanSuu;
            SpdAddNewRow(to);
            for (int d = 0; d < m_SpdInfo.DanSuu; d++)
                for (int c = 0; c < spd1_Main.ColumnCount; c++)
                    spd1_Main.Cells[to + d, c].Value = spd1_Main.Cells[first + d, c].Value;
            var s = spd1_Main;
            // Sequence 0 marks the copy as unsaved, so UpdateBdList gives it a new sequence and
            // inserts it.
            SetI(s, to, fldId.MMEI_SEQ, 0);
            RefreshTotal(-1);
            ChangeKosinBtnStateToCanUse();
        }

        private void SwapLines(int PI_Row1, int PI_Row2)
        {
            // Swaps every column of two lines cell by cell, hidden fields included, so each line
            // keeps its own sequence and master values.
            for (int d = 0; d < m_SpdInfo.DanSuu; d++)
                for (int c = 0; c < spd1_Main.ColumnCount; c++)
                {
                    object v = spd1_Main.Cells[PI_Row1 + d, c].Value;
                    spd1_Main.Cells[PI_Row1 + d, c].Value = spd1_Main.Cells[PI_Row2 + d, c].Value;
                    spd1_Main.Cells[PI_Row2 + d, c].Value = v;
                }
            ChangeKosinBtnStateToCanUse();
        }
        #endregion

        #region 更新バックグラウンド
        private void bgwKousin_DoWork(object sender, DoWorkEventArgs e)
        {
            int rtn = -255;
            string msg = "", wrn = "";
            // Runs on the worker thread. It uses m_MitNew for insert and update and m_MitOld for
            // delete, so these must not change until completion.
            switch (m_BgKousin.TaskType)
            {
                case bgKousinType.DataInsert:
                    rtn = m_clsMit.InsertOneDenpyo(ref m_MitNew, m_BgKousin.MntYmd, true, ref msg, ref wrn);
                    break;
                case bgKousinType.DataUpdate:
                    rtn = m_clsMit.UpdateOneDenpyo(ref m_MitNew, m_BgKousin.MntYmd, true, ref msg);
                    break;
                case bgKousinType.DataDelete:
                    rtn = m_clsMit.DeleteOneDenpyo(ref m_MitOld, m_BgKousin.MntYmd, true, ref msg);
                    break;
            }
            m_BgKousin.ErrMsg = msg;
            m_BgKousin.SaiWrnMsg = wrn;
            // 0 is success, and -150 or -100 are reported as changed by another terminal. Every
            // other result, including a task type not listed, is an error.
            if (rtn == 0) m_BgKousin.Result = bgKousinResult.Ok;
            else if (rtn == -150 || rtn == -100) m_BgKousin.Result = bgKousinResult.Warikomi;
            else m_BgKousin.Result = bgKousinResult.Err;
        }

        private void bgwKousin_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // An exception thrown in DoWork arrives here as e.Error and is turned into an error
            // result with its message.
            if (e.Error != null)
            {
                m_BgKousin.Result = bgKousinResult.Err;
                m_BgKousin.ErrMsg = e.Error.Message;
            }
            // A failure without a message gets a generic one so the user is always told.
            if (m_BgKousin.Result != bgKousinResult.Ok && m_BgKousin.ErrMsg == "")
            {
                m_BgKousin.ErrMsg = "バックグラウンド処理でエラーが発生しました。";
            }
            if (m_BgKousin.SaiWrnMsg != "")
            {
                MessageBox.Show(m_BgKousin.SaiWrnMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            // Mode change and focus handling run first. Subscribers to AfterBgwKousinEvent are
            // notified only after that.
            SubAfterKousinBtn();
            AfterBgwKousinEvent?.Invoke();
        }

        // 更新の後始末（次のモードへ、フォーカス、エラー表示）
        private void SubAfterKousinBtn()
        {
            string strMsg = "";
            try
            {
                // On success, insert goes back to new entry and update or delete go back to their
                // key modes. An update conflict without a message gets the "updated on another
                // terminal" text.
                if (m_BgKousin.Result == bgKousinResult.Ok)
                {
                    // 見積書の即時発行：見積書発行（DL01）を起動する
                    if (m_bLetSokudenMit && m_BgKousin.TaskType != bgKousinType.DataDelete)
                    {
                        m_bLetSokudenMit = false;
                        FK01.FK01_WriteOpeLog("発行", "見積書, 見積No: " + m_MitNew.MIT_NO);
                        FK01.FK01_OpenPg(C_MITLST_PGID);
                    }
                    switch (m_BgKousin.TaskType)
                    {
                        case bgKousinType.DataInsert:
                            // The saved slip's date becomes the default date for the next new
                            // slip.
                            m_KjnDate.DefaultDenYmd = m_MitNew.DEN_YMD;
                            SubModeAdd_1();
                            break;
                        case bgKousinType.DataUpdate:
                            SubChangeMode(MyMode.Edit_1);
                            m_BgKousin.FocusCtl = txtMitNo;
                            break;
                        case bgKousinType.DataDelete:
                            SubChangeMode(MyMode.Delete_1);
                            m_BgKousin.FocusCtl = txtMitNo;
                            break;
                    }
                }
                else if (m_BgKousin.Result == bgKousinResult.Warikomi && m_BgKousin.ErrMsg == "")
                {
                    m_BgKousin.ErrMsg = "他の端末で更新されています。";
                }
            }
            catch (Exception ex)
            {
                StackFrame sf = new StackTrace().GetFrame(0);
                strMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                // The form is re-enabled whatever the result, so a failed update never leaves the
                // screen locked.
                this.Enabled = true;
                // Focus errors are ignored, so a control that cannot take focus does not hide the
                // update result message below.
                try
                {
                    if (m_BgKousin.FocusRow != -1)
                    {
                        HideEditor(false);
                        spd1.Focus();
                        ShowEditor(m_BgKousin.FocusRow, m_BgKousin.FocusCol, true, false);
                    }
                    else if (m_BgKousin.FocusCtl != null && m_BgKousin.FocusCtl.Enabled)
                    {
                        m_BgKousin.FocusCtl.Focus();
                    }
                    m_BgKousin.FocusCtl = null;
                }
                catch (Exception)
                {
                }
                // An exception here takes priority over the update result message; only one
                // message is shown.
                if (strMsg == "") strMsg = m_BgKousin.ErrMsg;
                if (!string.IsNullOrEmpty(strMsg))
                {
                    MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
        #endregion
    }
}
