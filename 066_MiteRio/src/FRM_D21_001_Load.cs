// Part 066 (D21 発注入力): the start of FRM_D21_001 and its function keys, which no file of the first
// commit holds: Load (tells the menu it is shown, builds the slip classes, the grid from SetSpdInfo and its
// styles, the slip-kind / item-kind / tax lists, the dates, and enters 新規 or the mode the menu asked for),
// F5 更新 (screen -> m_HtuNew, ErrCheck_2, UpdateBdList, then bgwKousin), F6 取消, F7 新規, F8 修正, F9 削除, F10 複写 (SubModeCopyAdd_2),
// F11 明細拡大, the key fields' Enter (supplier -> SubModeAdd_2, order No -> SubModeEdit_2) and closing.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_D21_001
    {
        /// <summary>
        /// Sets up the 発注 entry form and handles its function keys and key fields. Load passes the
        /// program ID and window handle to FK01_UpdateActivePG, runs InitForm to fill the master
        /// lists, base dates and grid styles and headers, then picks the start mode from
        /// FK01.gstrAddParam: a "JYU" or "PRD" request enters an order-linked mode, and anything
        /// else enters SubModeAdd_1. SetHtuFromScreen gathers the header fields and grid records
        /// into m_HtuNew. F5 (SubDataKousin) checks that result with ErrCheck_2 and UpdateBdList,
        /// then runs bgwKousin with a task type chosen from m_Mode. F10 reuses the same gathering
        /// to start a new copied slip. Pressing Enter on a key field moves Add_1 to SubModeAdd_2,
        /// and moves Edit_1 or Delete_1 to SubModeEdit_2 once FindHDataNo has set
        /// m_Target.HDATA_NO.
        /// </summary>
        private void FRM_D21_001_Load(object sender, EventArgs e)
        {
            string msg = "";
            bool ok = false;
            try
            {
                // A negative result returns at once with ok still false, so the finally block
                // switches to InitErr and shows msg if one was set.
                if (FK01.FK01_UpdateActivePG(FK01.gstrPgID, this.Handle, ref msg) < 0) return;
                // Any nonzero result from InitForm stops the load the same way, leaving the form
                // in InitErr with the message InitForm wrote into msg.
                if (InitForm(ref msg) != 0) return;

                // A null parameter array is treated as empty, so both Length checks fail and the
                // form starts in plain new-entry mode.
                string[] addParam = FK01.gstrAddParam ?? new string[0];
                // The JYU request needs at least five entries, with "JYU" first and a numeric
                // second entry. Entry 1 goes in as an integer and entry 2 as a string; for example
                // {"JYU","123","A",…} calls SubModeJyuDoujiHtu(123, "A").
                if (addParam.Length >= 5 && addParam[0] == "JYU" && Information.IsNumeric(addParam[1]))
                {
                    SubModeJyuDoujiHtu(Conversions.ToInteger(addParam[1]), addParam[2]);
                }
                else if (addParam.Length >= 5 && addParam[0] == "PRD")
                {
                    SubModePrdDoujiHtu(ref addParam);
                }
                else
                {
                    SubModeAdd_1();
                }
                // ok becomes true only after the chosen mode method returns without throwing.
                ok = true;
            }
            catch (Exception ex)
            {
                msg = ExMsg(ex);
            }
            finally
            {
                if (!ok)
                {
                    SubChangeMode(MyMode.InitErr);
                }
                if (msg != "")
                {
                    // Load runs before the form is first displayed, so Show makes the form visible
                    // before the warning box appears over it.
                    Show();
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        // 画面の初期化（マスタの一覧、スプレッド、基準日、採番）
        internal int InitForm(ref string PO_ErrMsg)
        {
            // Every failure below returns -255 with the message left by the failing call; Load
            // checks only for nonzero.
            PO_ErrMsg = "";
            if (SetShortcutsAll(ref PO_ErrMsg) != 0) return -255;
            var cnn = FK01.gcnnMain;
            // All three data classes are built on the same main connection; it is copied to a
            // local first because they take it by ref.
            m_clsHtu = new CLS_D21_Htu(ref cnn);
            m_clsJyu = new CLS_D06_Jyu(ref cnn);
            m_clsSirsk = new CLS_M42_Sirsk(ref cnn);

            m_Kengen.Edit = FK01.FK01_Kengen_CanEdit();
            m_GamenKyoka.Initialize();
            m_HtuNew.Initialize();
            m_HtuOld.Initialize();
            m_Target.Initialize();

            // When the tax item is found (result 0), its 発注 item-kind code is kept. Grid records
            // of that kind are later left off the grid and are never marked for deletion. If the
            // lookup fails, m_sHinSyuCd_Zei keeps whatever value it already held.
            if (FK02.FK02_Search_Hin(FK01.gunyZEI_CD, false) == 0)
            {
                m_sHinSyuCd_Zei = FK02.gusrFK02_Hin.HIN_SYU_CD_HTU;
            }

            var cbo = cboEditor_Denku;
            // Fills m_DenkuHtu and the 伝区 editor combo. A result of 15 is replaced by a fixed
            // system-error message; any other nonzero result keeps the message FK07 set.
            int nRet = FK07.FK07_SetDenkuLst("0", ref m_DenkuHtu, ref cbo, ref PO_ErrMsg, 1, "", false);
            if (nRet != 0)
            {
                if (nRet == 15) PO_ErrMsg = "システムエラーです。\r\n（伝区マスタのデータが不足しています。）";
                return -255;
            }
            cbo = cboEditor_Hinsyu;
            if (FK07.FK07_SetHinsyuLst(ref m_Hinsyu, ref cbo, ref PO_ErrMsg, true, "") < 0) return -255;
            cbo = cboEditor_Kazei;
            if (FK07.FK07_SetKazeiLst(FKDef.genmZeibun.Sir, ref m_KazeiSir, ref cbo, ref PO_ErrMsg, false) < 0) return -255;

            // Every base date starts from the server time read at startup. ResetKjnDate later
            // moves the tax and stock dates to a slip's own dates.
            m_KjnDate.StartUpSysYmd = FK01.gcnnMain.GetSvrTime(true);
            m_KjnDate.DefaultDenYmd = m_KjnDate.StartUpSysYmd;
            m_KjnDate.TaxKjnYmd = m_KjnDate.StartUpSysYmd;
            m_KjnDate.ZaikoKjnYmd = m_KjnDate.StartUpSysYmd;

            // The order matters here. SetSpdInfo must fill m_SpdInfo before SpdInitialize sizes
            // the sheet from ColCnt_All, DanSuu and Fld.
            if (SetSpdInfo(ref PO_ErrMsg) != 0) return -255;
            if (SpdInitialize(ref PO_ErrMsg) != 0) return -255;
            if (DispSetting_By_Unyou(ref PO_ErrMsg) != 0) return -255;
            if (DispSetting_By_DenpyoKinou(ref PO_ErrMsg) != 0) return -255;
            return 0;
        }

        // 明細の見出し（表示項目、SetSpdInfo が項目名 Nm に入れる fldId の名前ごと）
        private static readonly Dictionary<string, string> C_SPD_TITLE = BuildSpdTitle();

        /// <summary>
        /// Maps fldId names to header text by position: title i is stored under
        /// ((fldId)i).ToString(). The 35 titles must therefore follow the order of the first 35
        /// fldId values.
        /// </summary>
        private static Dictionary<string, string> BuildSpdTitle()
        {
            var t = new Dictionary<string, string>();
            string[] titles = { "削", "伝区", "入荷", "商品ｺｰﾄﾞ", "規格", "品名", "寸法1", "+", "-", "寸法2", "+", "-", "寸法3", "+", "-",
                                "単位", "長さ", "+", "-", "員数", "重量", "倉庫", "倉庫名", "明細納期", "単価区分", "延長さ", "直送",
                                "単価", "金額", "備考", "受注No", "受注行", "ﾁｪｯｸ", "品種", "税区分" };
            for (int i = 0; i < titles.Length; i++)
            {
                // Indexer assignment, so a name produced twice keeps the later title.
                t[((fldId)i).ToString()] = titles[i];
            }
            return t;
        }

        // スプレッドの書式（セルスタイル、列数、見出し）
        private int SpdInitialize(ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            var spd = spd1;
            // Registers each named cell style on spd1. Any nonzero result from SpdComm ends
            // initialization with -255 and the message SpdComm wrote.
            if (SpdComm.AddNamedStyle_CheckBox(ref spd, C_STYLENAME_CHK, ref PO_ErrMsg, true) != 0) return -255;
            foreach (var nm in new[] { C_STYLENAME_TEXT, C_STYLENAME_TEXT_MID, C_STYLENAME_TEXT_RIGHT, C_STYLENAME_YMD })
            {
                if (SpdComm.AddNamedStyle_Text(ref spd, nm, ref PO_ErrMsg, 255, true) != 0) return -255;
            }
            // Money cells show 0 decimals within -999999999 to 9999999999.
            if (SpdComm.AddNamedStyle_Currency(ref spd, C_STYLENAME_KIN, 0, -999999999, 9999999999d, true, ref PO_ErrMsg) != 0) return -255;
            foreach (var nm in new[] { C_STYLENAME_INTEGER, C_STYLENAME_INTEGER_HIDE_ZERO })
            {
                if (SpdComm.AddNamedStyle_Currency(ref spd, nm, 0, -999999999, 999999999, false, ref PO_ErrMsg) != 0) return -255;
            }
            foreach (var nm in new[] { C_STYLENAME_SUR, C_STYLENAME_HTU_SUR, C_STYLENAME_NAGASA })
            {
                // Quantity, 発注 quantity and length cells share the quantity decimal setting
                // FK01.gKetaSUR_SYOSU_DISP.
                if (SpdComm.AddNamedStyle_Currency(ref spd, nm, FK01.gKetaSUR_SYOSU_DISP, -9999999, 9999999, true, ref PO_ErrMsg) != 0) return -255;
            }
            if (SpdComm.AddNamedStyle_Currency(ref spd, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999, 9999999, true, ref PO_ErrMsg) != 0) return -255;
            if (SpdComm.AddNamedStyle_Currency(ref spd, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999, 999999999, true, ref PO_ErrMsg) != 0) return -255;
            foreach (var nm in new[] { C_STYLENAME_TANIJUR, C_STYLENAME_HIJYU, C_STYLENAME_METUKE })
            {
                // These three styles take 6 decimals from 0 up to 999999.999999, so no negative
                // values are allowed.
                if (SpdComm.AddNamedStyle_Currency(ref spd, nm, 6, 0d, 999999.999999d, true, ref PO_ErrMsg) != 0) return -255;
            }
            foreach (var nm in new[] { C_STYLENAME_SUNPOU, C_STYLENAME_KOUSA })
            {
                // Size and tolerance cells take 2 decimals and allow negative values down to
                // -999999.99.
                if (SpdComm.AddNamedStyle_Currency(ref spd, nm, 2, -999999.99d, 999999.99d, true, ref PO_ErrMsg) != 0) return -255;
            }

            var sheet = spd1_Main;
            // Removing all rows comes before the resize. Records are added later, one at a time,
            // by SpdAddNewRow.
            sheet.RowCount = 0;
            sheet.ColumnCount = m_SpdInfo.ColCnt_All;
            sheet.ColumnHeader.RowCount = m_SpdInfo.DanSuu;
            // Columns from ColCnt_Dsp up to ColCnt_All exist on the sheet but are hidden.
            for (int c = m_SpdInfo.ColCnt_Dsp; c < m_SpdInfo.ColCnt_All; c++)
            {
                sheet.Columns[c].Visible = false;
            }
            foreach (var fld in m_SpdInfo.Fld)
            {
                // Only displayed fields inside the visible columns and header rows get a title.
                // fld.Dan picks the header row, so a record spread over two sheet rows has two
                // header rows.
                if (fld.IsDisp && fld.Retu < m_SpdInfo.ColCnt_Dsp && fld.Dan < m_SpdInfo.DanSuu)
                {
                    var hdr = sheet.ColumnHeader.Cells[fld.Dan, fld.Retu];
                    string title;
                    // A header cell that already holds text is kept as it is. An empty cell takes
                    // the C_SPD_TITLE entry for fld.Nm, and names missing from the table stay
                    // blank.
                    if ((hdr.Value == null || Conversions.ToString(hdr.Value) == "") && C_SPD_TITLE.TryGetValue(fld.Nm, out title))
                    {
                        hdr.Value = title;
                    }
                }
            }
            return 0;
        }

        // 画面の値から発注データ（m_HtuNew）を作る
        internal void SetHtuFromScreen()
        {
            var hd = m_HtuNew;
            hd.KAISYA_CD = FK01.gstrKaiCd;
            hd.HDATA_NO = m_Target.HDATA_NO;
            hd.HTU_NO = txtHtuNo.Text.Trim();
            hd.JDATA_NO = m_Target.JDATA_NO;
            // The 受注 No is written only when the slip is linked to an order (JDATA_NO nonzero);
            // otherwise it is blank.
            hd.JYU_NO = m_Target.JDATA_NO != 0 ? txtJyuNo.Text.Trim() : "";
            hd.DEN_YMD = txtDenYmd.Text;
            hd.NOUKI_YMD = txtNoukiYmd.Text;
            hd.SIRSK_CD = m_Sirsk.CD.Trim();
            // The payment supplier falls back to the purchase supplier when m_Sihsk.CD is null or
            // blank.
            hd.SIHSK_CD = (m_Sihsk.CD ?? "").Trim() != "" ? m_Sihsk.CD.Trim() : m_Sirsk.CD.Trim();
            hd.SIRSK_NM1 = txtSirskNm1.Text;
            hd.SIRSK_NM2 = txtSirskNm2.Text;
            hd.GOTANTOU = txtGotantou.Text;
            hd.KAKOU_FL = m_Target.KAKOU_FL;
            hd.GENKAKE_FL = m_Target.GENKAKE_FL;
            hd.TAX_PROC_FL = m_Target.TAX_PROC_FL;
            // Sit wins if its button is checked, then Htu; when neither is checked the state is
            // Mit.
            hd.HTU_STATE = radHtuState_Sit.Checked ? FKDef.genmHtuState.Sit : (radHtuState_Htu.Checked ? FKDef.genmHtuState.Htu : FKDef.genmHtuState.Mit);
            hd.TAN_CD = txtTanCd.Text.Trim();
            hd.BUKA_CD = m_Tanto.BUKA_CD;
            hd.JIGYOU_CD = m_Tanto.JIGYOU_CD;
            hd.KENMEI = txtKenmei.Text;
            hd.CHOKUSO_CD = txtChokusoCd.Text.Trim();
            hd.CHOKUSO_NM1 = txtChokusoNm1.Text;
            hd.CHOKUSO_NM2 = txtChokusoNm2.Text;
            hd.POST_NO = txtPostNo.Text;
            hd.ADR1 = txtAdr1.Text;
            hd.ADR2 = txtAdr2.Text;
            hd.TELNO = txtTelNo.Text;
            hd.TIKU_CD = txtTikuCd.Text.Trim();
            hd.TEKI_CD = txtTekiCd.Text.Trim();
            hd.TEKI_NM1 = txtTekiNm1.Text;
            hd.TEKI_NM2 = txtTekiNm2.Text;
            hd.MEMO = m_Target.MEMO ?? "";
            hd.FILE_PATH = lblFilePath.Text.Trim();
            hd.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;
            hd.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
            // The update counter is carried over from the slip as it was loaded.
            hd.CNTER = m_HtuOld.CNTER;
            // The detail list is rebuilt from scratch on every call.
            hd.Bd = new List<CLS_D21_Htu.gtypHtuBd>();

            var seen = new HashSet<int>();
            int line = 0;
            // Each record spans DanSuu sheet rows, and the Get helpers add each field's row
            // offset. With DanSuu 2, the loop visits rows 0, 2, 4 and so on.
            for (int row = 0; row < spd1_Main.RowCount; row += m_SpdInfo.DanSuu)
            {
                // Records with a blank 商品コード are skipped, including the trailing blank record.
                // Because LINE_NO counts only kept records, numbers close up over any gaps.
                if (GetStr(row, fldId.SYOHIN_CD).Trim() == "")
                {
                    continue;
                }
                var bd = new CLS_D21_Htu.gtypHtuBd();
                bd.Initialize();
                bd.HMEI_SEQ = GetInt(row, fldId.HMEI_SEQ);
                bd.LINE_NO = ++line;
                bd.DENKU_CD = GetStr(row, fldId.DENKU_CD).Trim();
                bd.DENKU_RM = GetStr(row, fldId.DENKU_NA);
                bd.HIN_CD = GetStr(row, fldId.SYOHIN_CD).Trim();
                bd.HIN_NM1 = GetStr(row, fldId.SYOHIN_NM);
                bd.KIKAKU = GetStr(row, fldId.KIKAKU_CD);
                bd.SUNPOU_1 = GetDec(row, fldId.SUNPO_D1);
                bd.SUNPOU_2 = GetDec(row, fldId.SUNPO_D2);
                bd.SUNPOU_3 = GetDec(row, fldId.SUNPO_D3);
                bd.SUNPOU_4 = GetDec(row, fldId.SUNPO_L);
                bd.INSU = GetDec(row, fldId.INSU);
                bd.JUR = GetDec(row, fldId.JYURYO);
                bd.SOUKO_CD = GetStr(row, fldId.SOUKO_CD).Trim();
                bd.SOUKO_RM = GetStr(row, fldId.CHOKU_KBN);
                bd.NOUKI_YMD = GetStr(row, fldId.NOUKI_YMD).Trim();
                bd.G_TANKA_KBN = GetStr(row, fldId.KAKAKU_KBN).Trim();
                bd.SUR = GetDec(row, fldId.SURYO);
                bd.TANKA = GetDec(row, fldId.TANKA);
                bd.KIN = GetDec(row, fldId.KINGAKU);
                bd.BIKOU = GetStr(row, fldId.MEMO);
                bd.HIN_SYU_CD = GetStr(row, fldId.HINSYU_CD).Trim();
                bd.HIN_SYU_RM = GetStr(row, fldId.SYOHIN_KIND);
                bd.KAZEI_CD = GetStr(row, fldId.KAZEI_CD).Trim();
                bd.KAZEI_RM = GetStr(row, fldId.ZEI_KBN);
                // The tax-rate cell is read as a decimal and converted to an integer rate.
                bd.ZEIRIT = Conversions.ToInteger(GetDec(row, fldId.ZEI_P));
                bd.HTU_NAGASA = GetDec(row, fldId.HTU_NAGASA);
                bd.TANI_JUR = GetDec(row, fldId.TaniJur);
                bd.Kei_JUR_KEI_FL = (FKDef.genmJurKeiFl)GetInt(row, fldId.JUR_KEI_FL);
                bd.Hin_JUR_HSU_FL = (FKDef.genmJurHsuFl)GetInt(row, fldId.JUR_HSU_FL);
                bd.Hin_ZAIKO_YOUHI = (FKDef.genmZaikoYouhi)GetInt(row, fldId.ZaikoYouhi);
                decimal zeioff = 0m, zei = 0m;
                // Computes the line's pre-tax amount and tax from its amount, the slip's tax
                // handling flag, the supplier's rounding flag and the rate, the same way
                // RefreshTotal does.
                AutoCalc_LineZei(bd.KIN, m_Target.TAX_PROC_FL, m_Sirsk.TAX_HSU_FL, bd.ZEIRIT, ref zeioff, ref zei);
                bd.ZEIOFF = zeioff;
                bd.ZEI = zei;
                // HMEI_SEQ 0 marks a record that is not yet stored, so it is added. Any other
                // value is an update and is recorded in seen.
                bd.KousinSiji = bd.HMEI_SEQ == 0 ? CLS_D21_Htu.enmKouSiji.Add : CLS_D21_Htu.enmKouSiji.Upd;
                if (bd.HMEI_SEQ != 0)
                {
                    seen.Add(bd.HMEI_SEQ);
                }
                hd.Bd.Add(bd);
            }
            // 画面から消えた既存の明細は削除
            if (m_HtuOld.Bd != null)
            {
                // Old details whose HMEI_SEQ no longer appears on the grid are appended after the
                // screen records as Del entries with DelChk set. Details of the tax item kind are
                // excluded, since SetSpdFromList never puts them on the grid.
                foreach (var old in m_HtuOld.Bd)
                {
                    if (!seen.Contains(old.HMEI_SEQ) && !(m_sHinSyuCd_Zei != "" && old.HIN_SYU_CD == m_sHinSyuCd_Zei))
                    {
                        var del = old;
                        del.KousinSiji = CLS_D21_Htu.enmKouSiji.Del;
                        del.DelChk = true;
                        hd.Bd.Add(del);
                    }
                }
            }
            m_HtuNew = hd;
            // Totals are rebuilt from the grid after the list is stored.
            RefreshTotal(-1);
        }

        // F5 更新：画面の値を検査して、登録・修正・削除をバックグラウンドで行う
        internal int SubDataKousin(bool PI_Async)
        {
            Control focusCtl = null;
            int errRow = -1, errCol = -1;
            string msg = "";
            HideEditor(false);

            // In Delete_2 the screen is neither gathered nor checked before the task starts.
            bool delete = m_Mode == MyMode.Delete_2;
            if (!delete)
            {
                SetHtuFromScreen();
                // On a failed check, the message is shown and focus moves to the reported control
                // if it is enabled. The method then returns -1 without starting the task.
                if (ErrCheck_2(ref focusCtl, ref errRow, ref errCol, ref msg) != 0)
                {
                    Enabled = true;     // ErrCheck_2 leaves the form disabled after each of its Yes/No questions
                    if (msg != "") MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    if (focusCtl != null && focusCtl.Enabled) focusCtl.Focus();
                    return -1;
                }
                if (UpdateBdList(ref msg) != 0)
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return -255;
                }
            }

            // The task type follows the mode: Delete_2 deletes, Add_2 inserts, JyuDouji and
            // PrdDouji use their own inserts, and any other mode updates.
            m_BgKousin.TaskType = delete ? bgKousinType.DataDelete
                : (m_Mode == MyMode.Add_2 ? bgKousinType.DataInsert
                : (m_Mode == MyMode.JyuDouji ? bgKousinType.DataInsert_JyuDoujiHtu
                : (m_Mode == MyMode.PrdDouji ? bgKousinType.DataInsert_PrdDoujiHtu : bgKousinType.DataUpdate)));
            // The result starts as Err and the message fields start empty before the task runs.
            m_BgKousin.Result = bgKousinResult.Err;
            m_BgKousin.ErrMsg = "";
            m_BgKousin.SaiWrnMsg = "";
            // The maintenance date comes from the server clock.
            m_BgKousin.MntYmd = FK01.gcnnMain.GetSvrTime(false);
            // The asynchronous path disables the form and starts the worker. The synchronous path
            // runs DoWork on this thread with null event args.
            if (PI_Async)
            {
                Enabled = false;
                bgwKousin.RunWorkerAsync();
            }
            else
            {
                bgwKousin_DoWork(bgwKousin, null);
            }
            // A return of 0 means only that the task was started or run. The outcome is in
            // m_BgKousin.Result, which SubAfterKousinBtn reads.
            return 0;
        }

        protected override void SubF5Syori()
        {
            // Only Delete_2 asks for confirmation; any answer other than Yes cancels.
            if (m_Mode == MyMode.Delete_2 &&
                MessageBox.Show("この伝票を削除します。よろしいですか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
            {
                return;
            }
            SubDataKousin(true);
        }

        protected override void SubF6Syori()
        {
            SubModeInit();
        }

        protected override void SubF7Syori()
        {
            SubModeAdd_1();
        }

        protected override void SubF8Syori()
        {
            // F8 and F9 share SubModeEdit_1; only the key-input mode passed in differs.
            SubModeEdit_1(MyMode.Edit_1);
        }

        protected override void SubF9Syori()
        {
            SubModeEdit_1(MyMode.Delete_1);
        }

        // F10 複写：表示中の伝票をコピーして新規伝票の入力へ（仕入先は同じ）
        protected override void SubF10Syori()
        {
            HideEditor(false);
            // The source slip's tax handling flag is saved before m_HtuOld is cleared, so that
            // SubModeCopyAdd_2 can compare it with the supplier's current flag.
            MDL_Main.g_CopySetting.Old_TAX_PROC_FL = m_HtuOld.TAX_PROC_FL;
            // m_HtuOld is cleared before SetHtuFromScreen runs. The copy therefore takes its
            // counter and any delete entries from the cleared record rather than from the source
            // slip.
            m_HtuOld.Initialize();
            SetHtuFromScreen();
            SubModeCopyAdd_2();
        }

        // 複写した伝票（m_HtuNew）を新しい発注Noの新規伝票にする。内外税区分が仕入先マスタと違えば金額を求め直す
        private void SubModeCopyAdd_2()
        {
            string strMsg = "";
            bool bExistTaxLine = false;
            // copy holds the gathered slip while HensuuClear_On_DataInput runs, and is put back
            // into m_HtuNew further down.
            var copy = m_HtuNew;
            try
            {
                // The form is disabled while the copy is built. The finally block re-enables it on
                // every path, including the early returns.
                Enabled = false;
                HensuuClear_On_DataInput();
                // The supplier must still exist with its usage flag on (SiyoOn); otherwise the
                // copy stops with a message.
                if (GetSirskStruct(copy.SIRSK_CD, "", MstDef.defFindSiyoKbn.SiyoOn) != 0)
                {
                    strMsg = "複写元の仕入先は削除されたか、使用区分をOFFにされました。";
                    return;
                }
                // A new number is drawn for the copied slip date. On failure, strMsg holds FK01's
                // message and the finally block shows it.
                if (FK01.FK01_GetSaiban(false, "0", copy.DEN_YMD, ref m_Saiban.SAIBANHOU, ref m_Saiban.DATA_NO, ref m_Saiban.DEN_NO, ref strMsg, ref m_Saiban.MIN_NO, ref m_Saiban.MAX_NO) != 0)
                    return;
                // When the numbering method is Nyuryoku the number box is left blank for the user
                // to type; otherwise it shows the drawn DEN_NO.
                txtHtuNo.Text = m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku ? "" : Conversions.ToString(m_Saiban.DEN_NO);
                txtHtuNo.Modified = false;
                txtJyuNo.Text = "";
                txtJyuNo.Modified = false;

                // With both data numbers zero, the copy is a new slip with no order link, so
                // SetHtuFromScreen will leave its 受注 No blank.
                m_Target.HDATA_NO = 0;
                m_Target.JDATA_NO = 0;
                m_Target.GENKAKE_FL = copy.GENKAKE_FL;
                // The tax handling flag comes from the current supplier master, not from the
                // copied slip.
                m_Target.TAX_PROC_FL = m_Sirsk.TAX_PROC_FL;
                SetZeiKbnText(m_Target.GENKAKE_FL, m_Target.TAX_PROC_FL);
                // DenUti selects tax-included pricing for FK08 price lookups; any other flag
                // selects tax-excluded.
                m_FK08SirTnkArg.ZeiType = m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti ? FK08.FK08ZeiType.Komi : FK08.FK08ZeiType.Nuki;
                ResetKjnDate(copy.DEN_YMD, copy.NOUKI_YMD);

                m_HtuNew = copy;
                // If the supplier's flag differs from the source slip's, amounts are recomputed.
                // Otherwise the tax details are pulled out of the list as they are.
                int ret = MDL_Main.g_CopySetting.Old_TAX_PROC_FL != m_Target.TAX_PROC_FL
                    ? ReCalcKinFields_ForTaxProcFlChanging(ref strMsg)
                    : PullOutTaxInfoFromBdList_ForCopyAdd(ref bExistTaxLine, ref strMsg);
                // Any nonzero result stops here, before the grid and mode change, and strMsg is
                // shown by the finally block.
                if (ret != 0 || SetSpdFromList(m_HtuNew.Bd, ref strMsg) != 0)
                    return;
                RefreshTotal(-1);
                SubChangeMode(MyMode.Add_2);
            }
            catch (Exception ex)
            {
                strMsg = ExMsg(ex);
            }
            finally
            {
                Enabled = true;
                if (strMsg != "")
                    MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        protected override void SubF11Syori()
        {
            // Each press alternates the header panel between hidden and shown.
            pnlHd.Visible = !pnlHd.Visible;
        }

        // 発注Ｎｏから修正・削除する伝票のデータNoを求める
        internal int FindHDataNo(string PI_HtuNo, ref string PO_ErrMsg)
        {
            var lst = new List<CLS_D21_Htu.gtypHtuHd>();
            m_clsHtu.m_Joken.Initialize();
            // Using the same number as both ends of the range asks for that one slip; the first
            // returned row supplies HDATA_NO.
            m_clsHtu.m_Joken.HtuNo_Fr = PI_HtuNo;
            m_clsHtu.m_Joken.HtuNo_To = PI_HtuNo;
            int ret = m_clsHtu.GetDenpyoLst(ref lst, ref PO_ErrMsg, true);
            // Code 15 and an empty successful result both count as not found and return 15 with a
            // fixed message. Any other error code is passed through as it is.
            if (ret == 15 || (ret == 0 && lst.Count == 0))
            {
                PO_ErrMsg = "指定された発注Noの伝票はありません。";
                return 15;
            }
            if (ret != 0) return ret;
            m_Target.HDATA_NO = lst[0].HDATA_NO;
            return 0;
        }

        // 仕入先コードの確定：仕入先マスタから仕入先名を表示
        private void txtSirskCd_Validated(object sender, EventArgs e)
        {
            // Nothing happens while the box is read-only or blank.
            if (txtSirskCd.ReadOnly || txtSirskCd.Text.Trim() == "")
            {
                return;
            }
            // Searches with All rather than only in-use suppliers, so names also appear for
            // suppliers whose usage flag is off. When the search fails, both name boxes are
            // cleared.
            if (GetSirskStruct(txtSirskCd.Text.Trim(), "", MstDef.defFindSiyoKbn.All) == 0)
            {
                txtSirskNm1.Text = m_Sirsk.NM1.Trim();
                txtSirskNm2.Text = m_Sirsk.NM2.Trim();
            }
            else
            {
                txtSirskNm1.Text = "";
                txtSirskNm2.Text = "";
            }
        }

        // キー部の Enter：新規は仕入先で明細入力へ、修正・削除は発注Ｎｏで伝票を表示
        private void KeyField_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode != Keys.Enter)
            {
                return;
            }
            if (m_Mode == MyMode.Add_1 && sender == txtSirskCd && txtSirskCd.Text.Trim() != "")
            {
                e.Handled = true;
                // Enter does not move focus away, so the validation handler is called directly to
                // load m_Sirsk and the names before SubModeAdd_2 runs.
                txtSirskCd_Validated(txtSirskCd, EventArgs.Empty);
                SubModeAdd_2();
            }
            else if ((m_Mode == MyMode.Edit_1 || m_Mode == MyMode.Delete_1) && sender == txtHtuNo && txtHtuNo.Text.Trim() != "")
            {
                e.Handled = true;
                string msg = "";
                // If the slip is not found, the message is shown and the form stays in the
                // key-input mode.
                if (FindHDataNo(txtHtuNo.Text.Trim(), ref msg) != 0)
                {
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                // Edit_1 leads to Edit_2 and Delete_1 leads to Delete_2.
                SubModeEdit_2(m_Mode == MyMode.Edit_1 ? MyMode.Edit_2 : MyMode.Delete_2);
            }
        }

        private void FRM_D21_001_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Every close writes an operation-log entry "終了", whatever mode the form is in.
            FK01.FK01_WriteOpeLog("終了", "");
        }
    }
}
