// Part 029 (D81 支払入力): the rest of FRM_D81_001 that the first commit's FRM_D81_001.EditModes.cs
// (SubModeEdit_2 / SubModeCopyAdd_2 / SubModeQuickEdit_2 / SubModeDoujiSousai) calls and does not
// hold: the form's fields, modes and the helpers those methods call, written from their calls, plus
// the function keys that start them: F5 登録 (start entry / register / delete), F6 修正 (call a slip
// by its number), F7 削除, F8 複写, F12 終了 (the base form). The slips are read and written through
// the shared class CLS_D81_Sha (D81_SHA_HD / D82_SHA_BD).
namespace MiteRio
{
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Collections.Generic;
    using System.Data;
    using System.Data.SqlClient;
    using System.Windows.Forms;

    public partial class FRM_D81_001
    {
        /// <summary>
        /// Used as the title label text and as the caption of every message box on this form.
        /// </summary>
        internal const string C_GAMEN_NAME = "支払入力";

        /// <summary>
        /// Add_1 is the key state, where the slip number and supplier are editable and F6–F8 are
        /// enabled. Add_2, Edit_2 and DoujiSousai are entry states, where F5 registers. Delete_2
        /// makes F5 delete. Edit_1, Delete_1 and InitErr disable F5.
        /// </summary>
        internal enum MyMode { Add_1, Add_2, Edit_1, Edit_2, Delete_1, Delete_2, InitErr, DoujiSousai }

        /// <summary>
        /// Both flags stay false unless FK01_GetKengen succeeds in the constructor; Touroku checks
        /// Edit before registering an Edit_2 slip.
        /// </summary>
        internal struct typKengen { public bool Edit; public bool Delete; }
        /// <summary>
        /// EditValue gates the entry state in SubChangeMode, RowAdd and RowDel gate adding and
        /// deleting grid rows there, and DbKousin gates the delete branch of Touroku.
        /// </summary>
        internal struct typGamenKyoka { public bool EditValue; public bool RowAdd; public bool RowDel; public bool RowMov; public bool DbKousin; }
        internal struct typTanto { public string TAN_CD; public string TAN_RM; public string BUKA_CD; public string JIGYOU_CD; public string JIGYOU_RM; }
        internal struct typTarget { public int DATA_NO; }
        /// <summary>
        /// Passed by ref to FK01_CalcSimeYmd. GetSirskStruct fills SIME_YMD with four entries
        /// (index 0 empty, 1–3 the supplier's closing days) and KET_MD with two unset entries.
        /// </summary>
        internal struct typSimeYmdChkArgs { public string[] SIME_YMD; public string[] KET_MD; }

        /// <summary>
        /// Assigned only through SubChangeMode, so the read-only states and F-key labels always
        /// follow the mode.
        /// </summary>
        internal MyMode m_Mode = MyMode.Add_1;
        internal typKengen m_Kengen;
        internal typGamenKyoka m_GamenKyoka;
        internal typTanto m_Tanto;
        internal typTarget m_Target;
        internal typSimeYmdChkArgs m_SimeYmdChkArgs;
        /// <summary>
        /// Supplier last loaded by GetSirskStruct; StartAdd, ReplaceHdFields_ForSirskChanging and
        /// ErrCheck_DoujiSousai_1 copy its code, payee, FB flag and CNTER into m_ShaNew.
        /// </summary>
        internal CLS_M42_Sirsk.gtypSirsk m_Sirsk;
        internal FKDef.typSaiban m_Saiban;
        internal CLS_D81_Sha m_clsSha;
        /// <summary>
        /// Slip being entered, edited or deleted; Touroku hands it by ref to DeleteOneDenpyo and
        /// InsertOneDenpyo.
        /// </summary>
        internal CLS_D81_Sha.gtypShaHd m_ShaNew;
        /// <summary>
        /// Copy source read by PrepareCopy; its supplier becomes the old supplier in the copy
        /// settings.
        /// </summary>
        internal CLS_D81_Sha.gtypShaHd m_ShaOld;
        /// <summary>
        /// Cached figures and the copy flag, reset to zero or false by HensuuClear_On_DataInput.
        /// </summary>
        internal decimal m_nTougetuSiharai;
        internal decimal m_nSiharaiYotei;
        internal bool m_bCopyAddExMode;

        public FRM_D81_001()
        {
            InitializeComponent();
            // The shared slip class works on the main connection, the same one Touroku uses for
            // its transaction.
            m_clsSha = new CLS_D81_Sha(ref FK01.gcnnMain);
            m_ShaNew.Initialize();
            m_ShaOld.Initialize();
            m_Sirsk.Initialize();
            m_Tanto = new typTanto { TAN_CD = "", TAN_RM = "", BUKA_CD = "", JIGYOU_CD = "", JIGYOU_RM = "" };
            // Empty arrays rather than null, so the closing-date calculation has arrays to take by
            // ref before any supplier is read.
            m_SimeYmdChkArgs.SIME_YMD = new string[0];
            m_SimeYmdChkArgs.KET_MD = new string[0];

            // 権限：許可区分のビット（修正・削除）
            int kyoka = 0;
            string msg = "";
            // A nonzero result leaves both m_Kengen flags false, so an edited slip cannot be
            // registered.
            if (FK01.FK01_GetKengen(MDL_D81_Main.C_PG_ID, FK01.gstrInpMan, ref kyoka, ref msg) == 0)
            {
                // Each flag is true when the returned bits share any bit with that flag's mask.
                m_Kengen.Edit = (kyoka & FK01.GC_KENGEN_MASK_EDIT) != 0;
                m_Kengen.Delete = (kyoka & FK01.GC_KENGEN_MASK_DELETE) != 0;
            }
            lblFrmTitle.Text = C_GAMEN_NAME;
            btnF6.Text = "修正";
            btnF7.Text = "削除";
            btnF8.Text = "複写";
            // Only F5–F8 and the base form's F12 are used on this screen.
            foreach (Control c in new Control[] { btnF9, btnF10, btnF11, lblF9, lblF10, lblF11 }) c.Visible = false;
            // Starting in Add_1 also clears the header boxes and the grid.
            SubChangeMode(MyMode.Add_1);
            Load += FRM_D81_001_Load;
            txtDenYmd.Validated += txtDenYmd_Validated;
        }

        /// <summary>伝票日付を変えたら締日を計算し直す（入金入力と同じ）</summary>
        private void txtDenYmd_Validated(object sender, EventArgs e)
        {
            // The date is recalculated only after the user actually changed it in Add_2 or Edit_2.
            // Modified is reset at the end, so leaving the box again without an edit does not
            // recalculate.
            if (!txtDenYmd.Modified || (m_Mode != MyMode.Add_2 && m_Mode != MyMode.Edit_2)) return;
            string sime = "";
            // On a nonzero result the closing-date box keeps its previous text.
            if (FK01.FK01_CalcSimeYmd(txtDenYmd.Text.Trim(), ref m_Sirsk.SIME_TYPE, ref m_SimeYmdChkArgs.SIME_YMD, ref m_SimeYmdChkArgs.KET_MD, ref sime) == 0)
            {
                txtSimeYmd.Text = sime.Trim();
            }
            txtDenYmd.Modified = false;
        }

        private void FRM_D81_001_Load(object sender, EventArgs e)
        {
            string activeMsg = "";
            // Passes this window's handle so the menu can find the running screen.
            FK01.FK01_UpdateActivePG(FK01.gstrPgID, this.Handle, ref activeMsg);   // メニューに画面を知らせる
            // 入金入力から「入金同時支払相殺入力」で呼ばれたとき：追加パラメータ＝入金データNo、仕入先コード
            if (FK01.gstrAddParam != null && FK01.gstrAddParam.Length >= 3)
            {
                // Index 1 is taken as the deposit data number and index 2 as the supplier code;
                // index 0 is not read here.
                SubModeDoujiSousai(Conversions.ToInteger(FK01.gstrAddParam[1]), FK01.gstrAddParam[2]);
            }
        }

        // ■■ ファンクションキー ■■
        protected override void SubF5Syori()
        {
            string msg = "";
            // Add_1 only starts entry. Every other mode goes to Touroku, which returns 1 with an
            // empty message for modes it does not handle.
            int rtn = (m_Mode == MyMode.Add_1) ? StartAdd(ref msg) : Touroku(ref msg);
            if (msg != "")
            {
                // Nothing is shown when the message is empty. The icon is Information for success
                // and Exclamation otherwise.
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, rtn == 0 ? MessageBoxIcon.Information : MessageBoxIcon.Exclamation);
            }
        }

        protected override void SubF6Syori()
        {
            string msg = "";
            int dataNo = 0;
            // Slip number 1 for a blank or non-numeric box, 15 when no slip matches.
            if (FindDataNo(txtDenNo.Text, ref dataNo, ref msg) != 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            m_Target.DATA_NO = dataNo;
            // Passing through Edit_1 makes the key boxes read-only and disables F5 before the slip
            // is loaded.
            SubChangeMode(MyMode.Edit_1);
            SubModeEdit_2(MyMode.Edit_2);
        }

        protected override void SubF7Syori()
        {
            string msg = "";
            int dataNo = 0;
            if (FindDataNo(txtDenNo.Text, ref dataNo, ref msg) != 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            // The data number is passed straight through; m_Target is not set on this path.
            SubModeQuickEdit_2(dataNo, MyMode.Delete_2);
        }

        protected override void SubF8Syori()
        {
            string msg = "";
            // A blank supplier box means the copy keeps the source slip's supplier.
            if (PrepareCopy(txtDenNo.Text, txtSirskCd.Text, ref msg) != 0)
            {
                MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            SubModeCopyAdd_2();
        }

        /// <summary>伝票Noからデータ№を引く。0:あり、15:なし、1:未入力</summary>
        internal int FindDataNo(string PI_DenNo, ref int PO_DataNo, ref string PO_Msg)
        {
            int denNo;
            // The text is trimmed first, so blank or non-numeric input returns 1 before any query
            // runs.
            if (!int.TryParse(PI_DenNo.Trim(), out denNo))
            {
                PO_Msg = "伝票Noを入力して下さい。";
                return 1;
            }
            var ds = new DataSet();
            // When several headers share one slip number, DESC ordering plus taking row 0 picks
            // the highest data number.
            var rtn = FK01.gcnnMain.ExecuteAdapter("SELECT DATA_NO FROM D81_SHA_HD WHERE KAISYA_CD = @KAISYA_CD AND DEN_NO = @DEN_NO ORDER BY DATA_NO DESC",
                ref ds, "", new[] { new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), new SqlParameter("@DEN_NO", denNo) });
            // A failed query is reported the same way as "not found", with code 15.
            if (rtn != Com01Def.Com01Err.Ok || ds.Tables[0].Rows.Count == 0)
            {
                PO_Msg = "指定された伝票Noの支払伝票はありません。";
                return 15;
            }
            PO_DataNo = Conversions.ToInteger(ds.Tables[0].Rows[0]["DATA_NO"]);
            return 0;
        }

        /// <summary>複写元の伝票を m_ShaOld に読み、複写の設定（旧・新仕入先）をする</summary>
        internal int PrepareCopy(string PI_DenNo, string PI_NewSirskCd, ref string PO_Msg)
        {
            int dataNo = 0;
            int rtn = FindDataNo(PI_DenNo, ref dataNo, ref PO_Msg);
            if (rtn != 0) return rtn;
            // A 15 here means the slip existed at lookup but has gone since, so the message is
            // replaced.
            rtn = m_clsSha.GetOneDenpyo(dataNo, ref m_ShaOld, ref PO_Msg);
            if (rtn != 0)
            {
                if (rtn == 15) PO_Msg = "複写元の支払伝票は他端末で削除されました。";
                return rtn;
            }
            var cls = new CLS_M42_Sirsk(ref FK01.gcnnMain);
            // Example: an empty or blank new code gives newCd equal to m_ShaOld.SIRSK_CD, a
            // same-supplier copy.
            string newCd = (PI_NewSirskCd ?? "").Trim() == "" ? m_ShaOld.SIRSK_CD : PI_NewSirskCd.Trim();
            // All finds the names whatever the supplier's usage state; if a lookup fails, the
            // names keep their previous values.
            var kbn = MstDef.defFindSiyoKbn.All;
            string nm1 = "", nm2 = "";
            if (cls.GetOneSirsk(m_ShaOld.SIRSK_CD, ref PO_Msg, ref kbn) == 0) { nm1 = cls.myData.NM1; nm2 = cls.myData.NM2; }
            // Fills the global copy settings with the source data number and the old and new
            // supplier codes and names.
            MDL_Main.g_CopySetting.Old_DATA_NO = dataNo;
            MDL_Main.g_CopySetting.Old_SIRSK_CD = m_ShaOld.SIRSK_CD;
            MDL_Main.g_CopySetting.Old_SIRSK_NM1 = nm1;
            MDL_Main.g_CopySetting.Old_SIRSK_NM2 = nm2;
            MDL_Main.g_CopySetting.New_SIRSK_CD = newCd;
            if (cls.GetOneSirsk(newCd, ref PO_Msg, ref kbn) == 0) { nm1 = cls.myData.NM1; nm2 = cls.myData.NM2; }
            MDL_Main.g_CopySetting.New_SIRSK_NM1 = nm1;
            MDL_Main.g_CopySetting.New_SIRSK_NM2 = nm2;
            // GetOneSirsk may have written a message, so it is cleared to keep F8 silent on
            // success.
            PO_Msg = "";
            return 0;
        }

        /// <summary>新規登録：仕入先・伝票日付を確かめて明細入力（Add_2）へ</summary>
        internal int StartAdd(ref string PO_Msg)
        {
            if (txtSirskCd.Text.Trim() == "")
            {
                PO_Msg = "仕入先コードを入力して下さい。";
                return 1;
            }
            // SiyoOn accepts only suppliers in use; anything else is reported as 15.
            if (GetSirskStruct(txtSirskCd.Text.Trim(), MstDef.defFindSiyoKbn.SiyoOn) != 0)
            {
                PO_Msg = "仕入先コードが存在しません。";
                return 15;
            }
            // A blank date takes the server time with slashes removed and keeps its first eight
            // characters.
            string denYmd = txtDenYmd.Text.Trim() == "" ? FK01.gcnnMain.GetSvrTime(true).Replace("/", "").Substring(0, 8) : txtDenYmd.Text.Trim();
            // Clears the grid and cached totals before the new slip is built; m_ShaNew itself is
            // reset on the next line.
            HensuuClear_On_DataInput();
            m_ShaNew.Initialize();
            m_ShaNew.DEN_YMD = denYmd;
            m_ShaNew.SIRSK_CD = m_Sirsk.CD;
            m_ShaNew.SIHSK_CD = m_Sirsk.SIHSK_CD;
            m_ShaNew.FB_FL = (int)m_Sirsk.FB_FL;
            m_ShaNew.CNTER_Sir = m_Sirsk.CNTER;
            m_Tanto.TAN_CD = FK01.gstrInpMan;
            m_Tanto.BUKA_CD = FK01.gstrInpBuka ?? "";
            m_Tanto.JIGYOU_CD = FK01.gstrInpJigyou ?? "";
            txtDenYmd.Text = denYmd;
            // 締日は伝票日付と仕入先の締め（締区分・締日）から出す（入金入力が得意先から出すのと同じ）
            string sime = "";
            // The result is ignored, so the closing-date box may be empty if the calculation
            // fails; GetHdFromScreen then falls back to the slip date.
            FK01.FK01_CalcSimeYmd(denYmd, ref m_Sirsk.SIME_TYPE, ref m_SimeYmdChkArgs.SIME_YMD, ref m_SimeYmdChkArgs.KET_MD, ref sime);
            txtSimeYmd.Text = sime.Trim();
            txtTanCd.Text = m_Tanto.TAN_CD;
            lblSirskNm.Text = (m_Sirsk.NM1 + " " + m_Sirsk.NM2).Trim();
            lblTegataSite.Text = Conversions.ToString(m_Sirsk.TEGATA_SITE) + "日";
            // Any value other than Senpou is shown as borne by this side.
            lblTesuuryoFl.Text = (m_Sirsk.TESUURYO_FL == FKDef.genmTesuuryoFl.Senpou) ? "先方負担" : "当方負担";
            chkFbFl.Checked = (m_ShaNew.FB_FL != 0);
            m_GamenKyoka = new typGamenKyoka { EditValue = true, RowAdd = true, RowDel = true, RowMov = true, DbKousin = true };
            // On failure the label stays as HensuuClear_On_DataInput left it, empty.
            if (GetSiharaiYoteiGak(m_Sirsk.SIHSK_CD, denYmd, ref m_nSiharaiYotei, ref PO_Msg) == 0)
            {
                SetNumericLabelText(lblSiharaiYotei, m_nSiharaiYotei);
            }
            // Clears any message from GetSiharaiYoteiGak so SubF5Syori shows nothing after a
            // successful start.
            PO_Msg = "";
            // The mode changes only after m_GamenKyoka is set, because SubChangeMode reads
            // EditValue.
            SubChangeMode(MyMode.Add_2);
            return 0;
        }

        /// <summary>登録・修正・削除の実行（F5）。0:正常</summary>
        internal int Touroku(ref string PO_Msg)
        {
            // One server time stamp is used for both the delete and the insert in a single call.
            string sysTime = FK01.gcnnMain.GetSvrTime(false);
            string saiWrn = "";
            int rtn;
            switch (m_Mode)
            {
                case MyMode.Delete_2:
                    if (!m_GamenKyoka.DbKousin) { PO_Msg = "削除する権限がありません。"; return 1; }
                    // The boolean is true here and on the add path, and false only in the edit
                    // path, where this form opens the transaction itself.
                    rtn = m_clsSha.DeleteOneDenpyo(ref m_ShaNew, sysTime, true, ref PO_Msg);
                    if (rtn != 0) return rtn;
                    FK01.FK01_WriteOpeLog("削除", "伝票No=" + m_ShaNew.DEN_NO);
                    PO_Msg = "削除しました。";
                    break;
                case MyMode.Add_2:
                case MyMode.Edit_2:
                case MyMode.DoujiSousai:
                    // Only Edit_2 checks m_Kengen; Add_2 and DoujiSousai register without it.
                    if (m_Mode == MyMode.Edit_2 && !m_Kengen.Edit) { PO_Msg = "修正する権限がありません。"; return 1; }
                    // Returns 1 for a slip without supplier or detail lines, leaving the mode and
                    // screen as they are.
                    rtn = GetHdFromScreen(ref PO_Msg);
                    if (rtn != 0) return rtn;
                    if (m_Mode == MyMode.Edit_2)
                    {
                        // 修正は同じデータNo・伝票Noで入れ替える
                        var oldHd = m_ShaNew;
                        // A failed BeginTrans returns -255 before anything is deleted.
                        if (FK01.gcnnMain.BeginTrans() != Com01Def.Com01Err.Ok) { PO_Msg = "トランザクションの開始に失敗しました。"; return -255; }
                        // Delete and insert run in one transaction; if either fails, RollBack
                        // keeps the stored slip as it was.
                        rtn = m_clsSha.DeleteOneDenpyo(ref oldHd, sysTime, false, ref PO_Msg);
                        if (rtn == 0) rtn = m_clsSha.InsertOneDenpyo(ref m_ShaNew, sysTime, false, ref PO_Msg, ref saiWrn);
                        if (rtn != 0) { FK01.gcnnMain.RollBack(); return rtn; }
                        FK01.gcnnMain.Commit();
                    }
                    else
                    {
                        // New slips start with data number 0. The slip number is taken from the
                        // box when it parses as an integer, otherwise it stays 0.
                        m_ShaNew.DATA_NO = 0;
                        m_ShaNew.DEN_NO = 0;
                        int denNo;
                        if (int.TryParse(txtDenNo.Text.Trim(), out denNo)) m_ShaNew.DEN_NO = denNo;
                        rtn = m_clsSha.InsertOneDenpyo(ref m_ShaNew, sysTime, true, ref PO_Msg, ref saiWrn);
                        if (rtn != 0) return rtn;
                    }
                    FK01.FK01_WriteOpeLog("登録", "伝票No=" + m_ShaNew.DEN_NO);
                    PO_Msg = "登録しました。（伝票No＝" + m_ShaNew.DEN_NO + "）";
                    break;
                default:
                    PO_Msg = "";
                    return 1;
            }
            // Only after success does the screen return to Add_1. Every failure returns earlier,
            // so the user can correct and press F5 again.
            HensuuClear_On_DataInput();
            m_ShaNew.Initialize();
            SubChangeMode(MyMode.Add_1);
            return 0;
        }

        /// <summary>画面のヘッダと明細を m_ShaNew に移す。明細のない伝票・仕入先のない伝票は登録しない</summary>
        private int GetHdFromScreen(ref string PO_Msg)
        {
            // The supplier comes from m_ShaNew, set by StartAdd or a load, not from the supplier
            // text box.
            if (m_ShaNew.SIRSK_CD == null || m_ShaNew.SIRSK_CD.Trim() == "")
            {
                PO_Msg = "仕入先コードを入力して下さい。";
                return 1;
            }
            // Blank boxes keep the values already in m_ShaNew.
            if (txtDenYmd.Text.Trim() != "") m_ShaNew.DEN_YMD = txtDenYmd.Text.Trim();
            if (txtSimeYmd.Text.Trim() != "") m_ShaNew.SIME_YMD = Com06.Com06_DDto99(txtSimeYmd.Text.Trim());
            // If there is still no closing date, the slip date is used in its place.
            if (m_ShaNew.SIME_YMD == "") m_ShaNew.SIME_YMD = m_ShaNew.DEN_YMD;
            string monSim = "";
            // MON_SIMYMD changes only when the calculation returns 0.
            if (FK01.FK01_CalcMonSimYmd(m_ShaNew.DEN_YMD, ref monSim) == 0) m_ShaNew.MON_SIMYMD = monSim;
            m_ShaNew.KAISYA_CD = FK01.gstrKaiCd;
            // A blank staff box falls back to the staff stored when entry started.
            m_ShaNew.TAN_CD = txtTanCd.Text.Trim() == "" ? m_Tanto.TAN_CD : txtTanCd.Text.Trim();
            m_ShaNew.BUKA_CD = m_Tanto.BUKA_CD ?? "";
            m_ShaNew.JIGYOU_CD = m_Tanto.JIGYOU_CD ?? "";
            m_ShaNew.TEKI_CD = txtTekiCd.Text.Trim();
            m_ShaNew.TEKI_NM1 = txtTekiNm1.Text.Trim();
            m_ShaNew.TEKI_NM2 = txtTekiNm2.Text.Trim();
            m_ShaNew.FB_FL = chkFbFl.Checked ? 1 : 0;
            // The file path is kept in the label's Tag, not its Text; a null Tag becomes "".
            m_ShaNew.FILE_PATH = Conversions.ToString(lblFilePath.Tag ?? "");
            m_ShaNew.INPMAN = FK01.gstrInpMan;
            // The detail list is rebuilt from the grid on every call, replacing whatever Bd held.
            m_ShaNew.Bd = new List<CLS_D81_Sha.gtypShaBd>();
            int line = 0;
            foreach (DataGridViewRow r in spd1_Main.Rows)
            {
                if (r.IsNewRow) continue;
                string denku = Conversions.ToString(r.Cells["DENKU_CD"].Value ?? "").Trim();
                if (denku == "") continue;
                line++;
                var bd = new CLS_D81_Sha.gtypShaBd();
                bd.Initialize();
                bd.LINE_NO = line;
                bd.MEI_SEQ = line;
                bd.DENKU_CD = denku;
                bd.KIN = Num(r.Cells["KIN"].Value);
                bd.MIHA_KIN = Num(r.Cells["MIHA_KIN"].Value);
                // Amounts are stored unchanged as their tax-off counterparts.
                bd.ZEIOFF = bd.KIN;
                bd.MIHA_ZEIOFF = bd.MIHA_KIN;
                // Example: KIN 10,000 and MIHA_KIN 3,000 give KAIK_KIN 7,000.
                bd.KAIK_KIN = bd.KIN - bd.MIHA_KIN;
                bd.KAIK_ZEIOFF = bd.ZEIOFF - bd.MIHA_ZEIOFF;
                bd.TEG_NO = Str(r.Cells["TEG_NO"].Value);
                bd.FUR_YMD = Str(r.Cells["FUR_YMD"].Value);
                bd.TEG_YMD = Str(r.Cells["TEG_YMD"].Value);
                bd.KOZA_CD = Str(r.Cells["KOZA_CD"].Value);
                bd.TOKSK_CD = Str(r.Cells["TOKSK_CD"].Value);
                bd.BIKOU = Str(r.Cells["BIKOU"].Value);
                bd.INPMAN = FK01.gstrInpMan;
                // Every row is marked Add, even when editing, because the edit path deletes the
                // old slip first.
                bd.KousinSiji = CLS_D81_Sha.enmKouSiji.Add;
                m_ShaNew.Bd.Add(bd);
            }
            if (m_ShaNew.Bd.Count == 0)
            {
                PO_Msg = "明細を入力して下さい。";
                return 1;
            }
            return 0;
        }

        /// <summary>
        /// Turns null into "" and trims.
        /// </summary>
        private static string Str(object v) { return Conversions.ToString(v ?? "").Trim(); }
        /// <summary>
        /// Commas are removed before parsing, so "1,234" gives 1234, while null or "abc" gives 0.
        /// </summary>
        private static decimal Num(object v)
        {
            decimal d;
            return decimal.TryParse(Conversions.ToString(v ?? "").Replace(",", ""), out d) ? d : 0m;
        }

        // ■■ 4つの画面切替（FRM_D81_001.EditModes.cs）が呼ぶもの ■■

        /// <summary>入力キャッシュ（集計・明細表示）をクリア。伝票データ m_ShaNew はここでは消さない</summary>
        private void HensuuClear_On_DataInput()
        {
            m_nTougetuSiharai = 0;
            m_nSiharaiYotei = 0;
            // Copy-add extra mode is reset, so each new entry starts without it.
            m_bCopyAddExMode = false;
            spd1_Main.Rows.Clear();
            lblSiharaiYotei.Text = "";
            lblKinTotal.Text = "";
            // Grants full screen permissions again; callers that restrict them must do so after
            // this call.
            m_GamenKyoka = new typGamenKyoka { EditValue = true, RowAdd = true, RowDel = true, RowMov = true, DbKousin = true };
        }

        /// <summary>修正・削除の対象伝票（m_Target.DATA_NO）を読み、仕入先を引き、キー項目を表示する</summary>
        private int ErrCheck_Edit_1(ref Control PO_TargetCtl, ref string PO_ErrMsg, bool PI_IsQuick)
        {
            // Loads the target into m_ShaNew; a 15 means another terminal deleted it, and focus
            // goes back to the slip number box.
            int rtn = m_clsSha.GetOneDenpyo(m_Target.DATA_NO, ref m_ShaNew, ref PO_ErrMsg);
            if (rtn != 0)
            {
                if (rtn == 15) PO_ErrMsg = "指定された支払伝票は他端末で削除されました。";
                PO_TargetCtl = txtDenNo;
                return rtn;
            }
            // All accepts suppliers no longer in use, so old slips can still be opened.
            rtn = GetSirskStruct(m_ShaNew.SIRSK_CD, MstDef.defFindSiyoKbn.All);
            if (rtn != 0)
            {
                PO_ErrMsg = "伝票の仕入先（" + m_ShaNew.SIRSK_CD + "）が仕入先マスタにありません。";
                return rtn;
            }
            txtDenNo.Text = Conversions.ToString(m_ShaNew.DEN_NO);
            txtSirskCd.Text = m_ShaNew.SIRSK_CD;
            lblSirskNm.Text = (m_Sirsk.NM1 + " " + m_Sirsk.NM2).Trim();
            // The form is shown only on the quick path.
            if (PI_IsQuick) Show();
            return 0;
        }

        /// <summary>伝区は明細の伝区コード欄に直接入れる（一覧の用意はない）</summary>
        private int SetDenkuCboLst_and_InitDenkuIdx(ref string PO_ErrMsg)
        {
            return 0;
        }

        /// <summary>明細リストを明細グリッドに表示する</summary>
        private int SetSpdFromList(List<CLS_D81_Sha.gtypShaBd> PI_Lst, ref string PO_ErrMsg, bool validDataFlag = false)
        {
            // The grid is cleared even when the list is null, so null leaves an empty grid.
            spd1_Main.Rows.Clear();
            if (PI_Lst == null) return 0;
            foreach (var bd in PI_Lst)
            {
                // With validDataFlag set, lines whose amount and unpaid amount are both zero are
                // left out.
                if (validDataFlag && bd.KIN == 0 && bd.MIHA_KIN == 0) continue;
                // The values are positional, so this order must match the grid's column order:
                // DENKU_CD, KIN, MIHA_KIN, TEG_NO, FUR_YMD, TEG_YMD, KOZA_CD, TOKSK_CD, BIKOU.
                spd1_Main.Rows.Add(bd.DENKU_CD, bd.KIN, bd.MIHA_KIN, bd.TEG_NO, bd.FUR_YMD, bd.TEG_YMD, bd.KOZA_CD, bd.TOKSK_CD, bd.BIKOU);
            }
            return 0;
        }

        /// <summary>仕入先の当月（伝票日付の月）の支払額。PI_ExcludeDataNo の伝票は除く</summary>
        private int GetTougetuSiharaiGak(string PI_SirskCd, string PI_DenYmd, ref decimal PO_Kin, ref string PO_ErrMsg, int PI_ExcludeDataNo = 0)
        {
            // Padding with six spaces keeps Substring(0, 6) from throwing on short input. The
            // first six characters plus "%" match every slip date with that prefix; an empty date
            // gives "%", which matches all dates.
            string ym = (Com06.Com06_DDto99(PI_DenYmd) + "      ").Substring(0, 6).Trim();
            var ds = new DataSet();
            var rtn = FK01.gcnnMain.ExecuteAdapter(
                "SELECT ISNULL(SUM(SB.KIN), 0) AS KIN FROM D81_SHA_HD SH INNER JOIN D82_SHA_BD SB ON SB.KAISYA_CD = SH.KAISYA_CD AND SB.DATA_NO = SH.DATA_NO" +
                " WHERE SH.KAISYA_CD = @KAISYA_CD AND SH.SIRSK_CD = @SIRSK_CD AND SH.DEN_YMD LIKE @YM AND SH.DATA_NO <> @DATA_NO",
                ref ds, "", new[] { new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), new SqlParameter("@SIRSK_CD", PI_SirskCd ?? ""),
                                    new SqlParameter("@YM", ym + "%"), new SqlParameter("@DATA_NO", PI_ExcludeDataNo) });
            // Inv is treated as a total of zero, not as an error.
            if (rtn == Com01Def.Com01Err.Inv) { PO_Kin = 0; return 0; }
            if (rtn != Com01Def.Com01Err.Ok) { PO_ErrMsg = FK01.gcnnMain.ErrorMessage; return -255; }
            // ISNULL turns an empty match into 0, so row 0 always holds a number.
            PO_Kin = Conversions.ToDecimal(ds.Tables[0].Rows[0]["KIN"]);
            return 0;
        }

        /// <summary>支払先の支払予定額（支払先残高 M64_SIHSK_ZAN の支払残）</summary>
        private int GetSiharaiYoteiGak(string PI_SihskCd, string PI_DenYmd, ref decimal PO_Kin, ref string PO_ErrMsg)
        {
            var ds = new DataSet();
            var rtn = FK01.gcnnMain.ExecuteAdapter("SELECT ST_SHZN_KIN FROM M64_SIHSK_ZAN WHERE KAISYA_CD = @KAISYA_CD AND SIHSK_CD = @SIHSK_CD",
                ref ds, "", new[] { new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), new SqlParameter("@SIHSK_CD", PI_SihskCd ?? "") });
            // Zeroed before the checks, so any failure or missing row leaves 0.
            PO_Kin = 0;
            if (rtn == Com01Def.Com01Err.Inv) return 0;
            if (rtn != Com01Def.Com01Err.Ok) { PO_ErrMsg = FK01.gcnnMain.ErrorMessage; return -255; }
            if (ds.Tables[0].Rows.Count > 0) PO_Kin = Conversions.ToDecimal(ds.Tables[0].Rows[0]["ST_SHZN_KIN"]);
            return 0;
        }

        private void SetNumericLabelText(Label PI_Lbl, decimal PI_Value)
        {
            // Whole units with thousands separators: 1234567 shows as "1,234,567", and -1234 as
            // "-1,234".
            PI_Lbl.Text = PI_Value.ToString("#,##0");
        }

        /// <summary>明細の金額合計を表示する</summary>
        private void RefreshTotal()
        {
            decimal total = 0;
            foreach (DataGridViewRow r in spd1_Main.Rows)
            {
                // Sums KIN only, over every row except the placeholder, including rows with a
                // blank DENKU_CD.
                if (!r.IsNewRow) total += Num(r.Cells["KIN"].Value);
            }
            SetNumericLabelText(lblKinTotal, total);
        }

        /// <summary>画面モードを切り替え、入力できる項目と F キーを合わせる</summary>
        private void SubChangeMode(MyMode PI_Mode)
        {
            m_Mode = PI_Mode;
            // Key fields are editable only in Add_1.
            bool key = (PI_Mode == MyMode.Add_1);
            // Entry also needs EditValue, so callers set m_GamenKyoka before changing the mode.
            bool entry = (PI_Mode == MyMode.Add_2 || PI_Mode == MyMode.Edit_2 || PI_Mode == MyMode.DoujiSousai) && m_GamenKyoka.EditValue;
            txtDenNo.ReadOnly = !key;
            txtSirskCd.ReadOnly = !key;
            // The slip date stays editable in both key mode and entry modes.
            txtDenYmd.ReadOnly = !(key || entry);
            foreach (Control c in new Control[] { txtSimeYmd, txtTanCd, txtTekiCd, txtTekiNm1, txtTekiNm2 })
            {
                ((TextBox)c).ReadOnly = !entry;
            }
            chkFbFl.Enabled = entry;
            spd1_Main.ReadOnly = !entry;
            // Adding or deleting rows needs both the entry state and the matching permission flag.
            spd1_Main.AllowUserToAddRows = entry && m_GamenKyoka.RowAdd;
            spd1_Main.AllowUserToDeleteRows = entry && m_GamenKyoka.RowDel;
            btnF5.Text = PI_Mode == MyMode.Add_1 ? "入力開始" : PI_Mode == MyMode.Delete_2 ? "削除実行" : "登録";
            // F5 stays enabled in Add_1, which starts entry.
            btnF5.Enabled = PI_Mode != MyMode.InitErr && PI_Mode != MyMode.Edit_1 && PI_Mode != MyMode.Delete_1;
            btnF6.Enabled = key;
            btnF7.Enabled = key;
            btnF8.Enabled = key;
            if (PI_Mode == MyMode.Add_1)
            {
                spd1_Main.Rows.Clear();
                // Clears every text box in the header panel and every label named "lbl…" except
                // those named "lblTitle…"; controls outside pnlHd keep their text.
                foreach (Control c in pnlHd.Controls)
                {
                    if (c is TextBox || (c is Label && c.Name.StartsWith("lbl") && !c.Name.StartsWith("lblTitle"))) c.Text = "";
                }
                lblFilePath.Tag = "";
            }
        }

        /// <summary>仕入先を読んで m_Sirsk に置く。0:あり、15:なし（使用区分の条件外を含む）</summary>
        private int GetSirskStruct(string PI_SirskCd, MstDef.defFindSiyoKbn PI_SiyoKbn)
        {
            string msg = "";
            var cls = new CLS_M42_Sirsk(ref FK01.gcnnMain);
            // The usage-state filter is passed by ref to the supplier class.
            int rtn = cls.GetOneSirsk(PI_SirskCd, ref msg, ref PI_SiyoKbn);
            // On failure, m_Sirsk and the closing-date arrays keep their previous contents.
            if (rtn != 0) return rtn;
            m_Sirsk = cls.myData;
            // 締日の計算に渡す仕入先の締日（1～3、2桁）。決済月日は持たない
            m_SimeYmdChkArgs.SIME_YMD = new[] { "", Conversions.ToString(m_Sirsk.SIME_YMD1).PadLeft(2, '0'),
                Conversions.ToString(m_Sirsk.SIME_YMD2).PadLeft(2, '0'), Conversions.ToString(m_Sirsk.SIME_YMD3).PadLeft(2, '0') };
            // Two entries, left unset.
            m_SimeYmdChkArgs.KET_MD = new string[2];
            return 0;
        }

        /// <summary>複写で仕入先が変わったとき、ヘッダの仕入先側の項目を新しい仕入先に替える</summary>
        private int ReplaceHdFields_ForSirskChanging(ref string PO_ErrMsg)
        {
            // The same four supplier-side fields that StartAdd sets, taken from the freshly loaded
            // m_Sirsk.
            m_ShaNew.SIRSK_CD = m_Sirsk.CD;
            m_ShaNew.SIHSK_CD = m_Sirsk.SIHSK_CD;
            m_ShaNew.FB_FL = (int)m_Sirsk.FB_FL;
            m_ShaNew.CNTER_Sir = m_Sirsk.CNTER;
            return 0;
        }

        /// <summary>複写した明細を新しい行にする（明細SEQを振り直す。仕入先が変われば相殺先の得意先は外す）</summary>
        private int ClearMeiSeqInBdList_ForCopyAdd(bool PI_SirskChanged, ref string PO_ErrMsg)
        {
            // Builds a new list and puts it in place of m_ShaNew.Bd.
            var lst = new List<CLS_D81_Sha.gtypShaBd>();
            foreach (var bd0 in m_ShaNew.Bd)
            {
                var bd = bd0;
                // MEI_SEQ 0 together with Add makes each copied line a new line to insert.
                bd.MEI_SEQ = 0;
                bd.KousinSiji = CLS_D81_Sha.enmKouSiji.Add;
                // The customer for offsetting is cleared only when the supplier changed.
                if (PI_SirskChanged) bd.TOKSK_CD = "";
                lst.Add(bd);
            }
            m_ShaNew.Bd = lst;
            return 0;
        }

        /// <summary>
        /// 入金同時支払相殺：入金伝票（PI_NykDataNo）の日付で、その入金の相殺明細（仕入先 PI_SirskCd）の
        /// 金額を相殺明細にした支払伝票を m_ShaNew に作る。15:仕入先なし
        /// </summary>
        private int ErrCheck_DoujiSousai_1(int PI_NykDataNo, string PI_SirskCd, ref string PO_ErrMsg)
        {
            // Only in-use suppliers are accepted; a failure returns 15 before the deposit slip is
            // read.
            if (GetSirskStruct(PI_SirskCd, MstDef.defFindSiyoKbn.SiyoOn) != 0)
            {
                PO_ErrMsg = "仕入先コードが仕入先マスタにありません。";
                return 15;
            }
            var ds = new DataSet();
            // Reads the deposit slip's date with each of its detail lines for this supplier, in
            // line order.
            var rtn = FK01.gcnnMain.ExecuteAdapter(
                "SELECT NH.DEN_YMD, NB.DENKU_CD, NB.KIN FROM D71_NYUKN_HD NH INNER JOIN D72_NYUKN_BD NB ON NB.KAISYA_CD = NH.KAISYA_CD AND NB.DATA_NO = NH.DATA_NO" +
                " WHERE NH.KAISYA_CD = @KAISYA_CD AND NH.DATA_NO = @DATA_NO AND NB.SIRSK_CD = @SIRSK_CD ORDER BY NB.LINE_NO",
                ref ds, "", new[] { new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd), new SqlParameter("@DATA_NO", PI_NykDataNo), new SqlParameter("@SIRSK_CD", PI_SirskCd) });
            if (rtn != Com01Def.Com01Err.Ok || ds.Tables[0].Rows.Count == 0)
            {
                PO_ErrMsg = "入金伝票に、この仕入先への相殺明細がありません。";
                // Inv gives 1; any other failure, or an Ok result with no rows, gives -255.
                return rtn == Com01Def.Com01Err.Inv ? 1 : -255;
            }
            m_ShaNew.Initialize();
            // The payment slip takes the deposit slip's date from its first row.
            m_ShaNew.DEN_YMD = Conversions.ToString(ds.Tables[0].Rows[0]["DEN_YMD"]);
            m_ShaNew.SIRSK_CD = m_Sirsk.CD;
            m_ShaNew.SIHSK_CD = m_Sirsk.SIHSK_CD;
            m_ShaNew.FB_FL = (int)m_Sirsk.FB_FL;
            m_ShaNew.CNTER_Sir = m_Sirsk.CNTER;
            m_ShaNew.TAN_CD = FK01.gstrInpMan;
            m_ShaNew.BUKA_CD = FK01.gstrInpBuka ?? "";
            m_ShaNew.JIGYOU_CD = FK01.gstrInpJigyou ?? "";
            // Each deposit line becomes one payment line with the same DENKU_CD and KIN; other
            // fields keep their Initialize values.
            foreach (DataRow dr in ds.Tables[0].Rows)
            {
                var bd = new CLS_D81_Sha.gtypShaBd();
                bd.Initialize();
                bd.DENKU_CD = Conversions.ToString(dr["DENKU_CD"]).Trim();
                bd.KIN = Conversions.ToDecimal(dr["KIN"]);
                bd.KousinSiji = CLS_D81_Sha.enmKouSiji.Add;
                m_ShaNew.Bd.Add(bd);
            }
            // Turns on editing and DB update; RowAdd, RowDel and RowMov keep their current values.
            m_GamenKyoka.EditValue = true;
            m_GamenKyoka.DbKousin = true;
            txtSirskCd.Text = m_Sirsk.CD;
            lblSirskNm.Text = (m_Sirsk.NM1 + " " + m_Sirsk.NM2).Trim();
            return 0;
        }
    }
}
