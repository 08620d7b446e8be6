// Part 066 (D21 発注入力): members of FRM_D21_001 that its files call and no file of the first commit
// holds: the mode switch (SubChangeMode), the grid row menu state, the grid <-> detail list transfer,
// totals, the row inputs the editors call, the after-save step and the small lookups. Written from the
// callers and from the purchase entry (D31) that does the same for its slips.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_D21_001
    {
        /// <summary>
        /// Holds the mode switch and the grid plumbing for FRM_D21_001. All cell access goes
        /// through GetStr/GetDec/GetInt and SetStr/SetDec/SetInt, which turn a record's first sheet
        /// row plus a fldId into a cell using the Dan (row offset) and Retu (column) stored in
        /// m_SpdInfo.Fld. Because a record occupies DanSuu sheet rows, every record loop steps by
        /// DanSuu. SubChangeMode sets which panels, controls and function keys are usable and then
        /// stores m_Mode. SetSpdFromList and RefreshTotal move detail lists onto the grid and
        /// per-rate totals into MDL_Main.g_TotalByZeirit, the SpdInput_On_* methods react to cell
        /// input, and SubAfterKousinBtn picks the next mode once a save finishes.
        /// </summary>
        private FarPoint.Win.Spread.SheetView Sheet
        {
            get { return spd1_Main; }
        }

        /// <summary>
        /// Fld is indexed by the fldId value, so its entries must follow enum order. For example, a
        /// record starting at row 4 with a field whose Dan is 1 reads row 5. FldCol needs no row.
        /// </summary>
        private int FldRow(int PI_FirstRow, fldId PI_Fld) { return PI_FirstRow + m_SpdInfo.Fld[(int)PI_Fld].Dan; }
        private int FldCol(fldId PI_Fld) { return m_SpdInfo.Fld[(int)PI_Fld].Retu; }

        private string GetStr(int PI_FirstRow, fldId PI_Fld)
        {
            var s = spd1_Main;
            return SpdComm.GetCellValue_String(ref s, FldRow(PI_FirstRow, PI_Fld), FldCol(PI_Fld));
        }

        private decimal GetDec(int PI_FirstRow, fldId PI_Fld)
        {
            var s = spd1_Main;
            return SpdComm.GetCellValue_Decimal(ref s, FldRow(PI_FirstRow, PI_Fld), FldCol(PI_Fld));
        }

        private int GetInt(int PI_FirstRow, fldId PI_Fld)
        {
            var s = spd1_Main;
            return SpdComm.GetCellValue_Integer(ref s, FldRow(PI_FirstRow, PI_Fld), FldCol(PI_Fld));
        }

        private void SetStr(int PI_FirstRow, fldId PI_Fld, string PI_Value)
        {
            var s = spd1_Main;
            bool chg = false;
            // A null value is written as an empty string. The changed flag the setter returns is
            // not used.
            SpdComm.SetCellValue_String(ref s, FldRow(PI_FirstRow, PI_Fld), FldCol(PI_Fld), PI_Value ?? "", ref chg);
        }

        private void SetDec(int PI_FirstRow, fldId PI_Fld, decimal PI_Value)
        {
            var s = spd1_Main;
            bool chg = false;
            SpdComm.SetCellValue_Decimal(ref s, FldRow(PI_FirstRow, PI_Fld), FldCol(PI_Fld), PI_Value, ref chg);
        }

        private void SetInt(int PI_FirstRow, fldId PI_Fld, int PI_Value)
        {
            var s = spd1_Main;
            bool chg = false;
            SpdComm.SetCellValue_Integer(ref s, FldRow(PI_FirstRow, PI_Fld), FldCol(PI_Fld), PI_Value, ref chg);
        }

        // 画面モードの切替（キー部・ヘッダ部・明細部の入力可否とファンクションボタン）
        private void SubChangeMode(MyMode PI_Mode)
        {
            // Modes fall into three groups: InitErr enables neither part, the *_1 modes enable the
            // key part, and every other mode enables the body.
            bool key = false, body = false;
            switch (PI_Mode)
            {
                case MyMode.InitErr:
                    break;
                case MyMode.Add_1:
                case MyMode.Edit_1:
                case MyMode.Delete_1:
                    key = true;
                    break;
                default:
                    body = true;
                    break;
            }

            // The key panel stays enabled in body modes, but its child controls are enabled only
            // in key modes. In InitErr the whole panel is disabled.
            pnlKey.Enabled = key || body;
            Control keyPanel = pnlKey;
            SetChildCtrlEnabled(ref keyPanel, key);
            if (PI_Mode == MyMode.Add_1)
            {
                // In Add_1 the 発注 No box is editable only when numbers are typed by hand
                // (Nyuryoku).
                txtHtuNo.ReadOnly = m_Saiban.SAIBANHOU != FKDef.genmSaibanHou.Nyuryoku;
                txtSirskCd.ReadOnly = false;
            }
            else if (PI_Mode == MyMode.Edit_1 || PI_Mode == MyMode.Delete_1)
            {
                txtHtuNo.ReadOnly = false;
                txtSirskCd.ReadOnly = true;
            }

            pnlHd.Enabled = body;
            pnlHd.Visible = body;
            pnlBd_Spd.Enabled = body;
            pnlBd_Spd.Visible = body;
            pnlBd_Total.Enabled = body;
            pnlBd_Total.Visible = body;
            if (body)
            {
                // Header controls and the tax total box are editable only with the EditValue
                // permission, and never in Delete_2 or QuickDeleteWithAutoUnload.
                bool edit = m_GamenKyoka.EditValue && PI_Mode != MyMode.Delete_2 && PI_Mode != MyMode.QuickDeleteWithAutoUnload;
                Control hdPanel = pnlHd;
                SetChildCtrlEnabled(ref hdPanel, edit);
                txtZeiSum.Enabled = edit;
            }

            // F5 needs a body mode and the DbKousin permission.
            SyoriBtnChg(SyoriBtnIdxCom.F5, body && m_GamenKyoka.DbKousin ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F6, body ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse);
            // F7 to F9 show InUse for the group of the current mode. In key modes the other two
            // are CanUse. In body modes they are OutOfUse; for example, in Edit_2, F8 is InUse
            // while F7 and F9 are OutOfUse.
            SyoriBtnChg(SyoriBtnIdxCom.F7, PI_Mode == MyMode.Add_1 || PI_Mode == MyMode.Add_2 ? SyoriBtnState.InUse : (key ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse));
            SyoriBtnChg(SyoriBtnIdxCom.F8, PI_Mode == MyMode.Edit_1 || PI_Mode == MyMode.Edit_2 ? SyoriBtnState.InUse : (key ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse));
            SyoriBtnChg(SyoriBtnIdxCom.F9, PI_Mode == MyMode.Delete_1 || PI_Mode == MyMode.Delete_2 ? SyoriBtnState.InUse : (key ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse));
            // F10 is offered only while a stored slip is shown, in Edit_2 or Delete_2.
            SyoriBtnChg(SyoriBtnIdxCom.F10, PI_Mode == MyMode.Edit_2 || PI_Mode == MyMode.Delete_2 ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse);
            SyoriBtnChg(SyoriBtnIdxCom.F11, body ? SyoriBtnState.CanUse : SyoriBtnState.OutOfUse);
            m_Mode = PI_Mode;
        }

        // 行メニュー（挿入・複写・上下移動）の使用可否
        private int ChangeMenuEnabled(int PI_Row, ref string PO_ErrMsg)
        {
            try
            {
                PO_ErrMsg = "";
                int iMax = spd1_Main.RowCount - 1;
                bool edit = m_GamenKyoka.EditValue;
                // Each menu item needs EditValue plus the matching row permission, RowAdd or
                // RowMov.
                mnuRowIns.Enabled = edit && m_GamenKyoka.RowAdd && PI_Row <= iMax;
                // Moving up needs a record above, so PI_Row must be past the first record. With
                // DanSuu 2, rows 0 and 1 are refused.
                mnuRowUp.Enabled = edit && m_GamenKyoka.RowMov && m_SpdInfo.DanSuu - 1 < PI_Row && PI_Row <= iMax;
                // Moving down needs a whole record below. With RowCount 6 and DanSuu 2, only rows
                // 0 to 3 qualify.
                mnuRowDown.Enabled = edit && m_GamenKyoka.RowMov && 0 <= PI_Row && PI_Row <= iMax - m_SpdInfo.DanSuu;
                mnuRowCopy.Enabled = edit && m_GamenKyoka.RowAdd && 0 < PI_Row;
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ExMsg(ex);
                return -255;
            }
        }

        // 行番号（発注行No）の振り直し
        private void SpdReNumber()
        {
            int line = 0;
            for (int row = 0; row < spd1_Main.RowCount; row += m_SpdInfo.DanSuu)
            {
                line++;
                // Each record, including the trailing blank one, gets Idx 1, 2, 3 and so on in
                // sheet order.
                SetInt(row, fldId.Idx, line);
            }
        }

        // 明細行の追加（PI_RowPos の位置に新規行の初期値で１明細分を挿入し、伝区は現掛に合う初期伝区）
        private void SpdAddNewRow(int PI_RowPos)
        {
            var sheet = spd1_Main;
            SpdComm2.AddNewRow(ref m_SpdInfo, ref sheet, PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, null);
            // New records start with the 伝区 at m_nInitDenkuIdx in m_DenkuHtu.
            SetStr(PI_RowPos, fldId.DENKU_CD, m_DenkuHtu[m_nInitDenkuIdx].DENKU_CD);
            SetStr(PI_RowPos, fldId.DENKU_NA, m_DenkuHtu[m_nInitDenkuIdx].DENKU_RM);
            SpdSetCellState_OneLine(PI_RowPos);
        }

        // 発注明細リストをスプレッドへ表示
        private int SetSpdFromList(List<CLS_D21_Htu.gtypHtuBd> PI_Bd, ref string PO_ErrMsg)
        {
            try
            {
                PO_ErrMsg = "";
                // The grid is cleared first, so the list fully replaces what was shown.
                spd1_Main.RowCount = 0;
                int row = 0;
                foreach (var bd in PI_Bd)
                {
                    // Entries marked Del and details of the tax item kind are not put on the grid.
                    if (bd.KousinSiji == CLS_D21_Htu.enmKouSiji.Del || (m_sHinSyuCd_Zei != "" && bd.HIN_SYU_CD == m_sHinSyuCd_Zei))
                    {
                        continue;
                    }
                    SpdAddNewRow(row);
                    SetStr(row, fldId.DENKU_CD, bd.DENKU_CD);
                    SetStr(row, fldId.DENKU_NA, bd.DENKU_RM);
                    SetStr(row, fldId.SYOHIN_CD, bd.HIN_CD);
                    SetStr(row, fldId.SYOHIN_NM, bd.HIN_NM1);
                    SetStr(row, fldId.KIKAKU_CD, bd.KIKAKU);
                    SetDec(row, fldId.SUNPO_D1, bd.SUNPOU_1);
                    SetDec(row, fldId.SUNPO_D2, bd.SUNPOU_2);
                    SetDec(row, fldId.SUNPO_D3, bd.SUNPOU_3);
                    SetDec(row, fldId.SUNPO_L, bd.SUNPOU_4);
                    SetDec(row, fldId.INSU, bd.INSU);
                    SetDec(row, fldId.JYURYO, bd.JUR);
                    SetStr(row, fldId.SOUKO_CD, bd.SOUKO_CD);
                    SetStr(row, fldId.CHOKU_KBN, bd.SOUKO_RM);
                    SetStr(row, fldId.NOUKI_YMD, bd.NOUKI_YMD);
                    SetStr(row, fldId.KAKAKU_KBN, bd.G_TANKA_KBN);
                    SetDec(row, fldId.SURYO, bd.SUR);
                    SetDec(row, fldId.TANKA, bd.TANKA);
                    SetDec(row, fldId.KINGAKU, bd.KIN);
                    SetStr(row, fldId.MEMO, bd.BIKOU);
                    SetStr(row, fldId.SYOHIN_KIND, bd.HIN_SYU_RM);
                    SetStr(row, fldId.ZEI_KBN, bd.KAZEI_RM);
                    SetStr(row, fldId.KAZEI_CD, bd.KAZEI_CD);
                    SetStr(row, fldId.HINSYU_CD, bd.HIN_SYU_CD);
                    SetDec(row, fldId.HTU_NAGASA, bd.HTU_NAGASA);
                    SetDec(row, fldId.ZEI_P, bd.ZEIRIT);
                    SetDec(row, fldId.TaniJur, bd.TANI_JUR);
                    SetInt(row, fldId.JUR_KEI_FL, (int)bd.Kei_JUR_KEI_FL);
                    SetInt(row, fldId.JUR_HSU_FL, (int)bd.Hin_JUR_HSU_FL);
                    SetInt(row, fldId.ZaikoYouhi, (int)bd.Hin_ZAIKO_YOUHI);
                    // The line number comes from the list, not from grid position.
                    SetInt(row, fldId.Idx, bd.LINE_NO);
                    SetInt(row, fldId.HMEI_SEQ, bd.HMEI_SEQ);
                    SpdSetCellState_OneLine(row);
                    row += m_SpdInfo.DanSuu;
                }
                // A blank record is always added at the end, so an empty list still leaves one
                // entry row.
                SpdAddNewRow(row);
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ExMsg(ex);
                return -255;
            }
        }

        // 明細の合計（税率別の金額・消費税）を求め直し、消費税合計を表示
        private int RefreshTotal(int PI_FirstRow = -1)
        {
            try
            {
                // The per-rate list is emptied and rebuilt from every record with a 商品コード,
                // whatever PI_FirstRow is.
                MDL_Main.g_TotalByZeirit.Clear();
                m_BdTotal.Initialize();
                for (int row = 0; row < spd1_Main.RowCount; row += m_SpdInfo.DanSuu)
                {
                    if (GetStr(row, fldId.SYOHIN_CD).Trim() == "")
                    {
                        continue;
                    }
                    m_BdTotal.LineCnt++;
                    decimal kin = GetDec(row, fldId.KINGAKU);
                    decimal zeirit = GetDec(row, fldId.ZEI_P);
                    decimal zeioff = 0m, zei = 0m;
                    // Uses the same per-line tax calculation as SetHtuFromScreen.
                    AutoCalc_LineZei(kin, m_Target.TAX_PROC_FL, m_Sirsk.TAX_HSU_FL, zeirit, ref zeioff, ref zei);
                    AddToTotalByZeirit(GetStr(row, fldId.KAZEI_CD), GetStr(row, fldId.ZEI_KBN), zeirit, kin, zeioff, zei);
                }
                CalcDenpyoZei(false);
                decimal total = 0m;
                foreach (var t in MDL_Main.g_TotalByZeirit)
                {
                    total += t.IKKATUZEI;
                }
                // The box shows the sum of IKKATUZEI over all rates after CalcDenpyoZei(false).
                // Modified is then cleared, so the Validating handler does not treat the new value
                // as a hand edit.
                txtZeiSum.Value = total;
                txtZeiSum.Modified = false;
                return 0;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ExMsg(ex), C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return -255;
            }
        }

        // 消費税合計の手修正：差額を最初の税率の端数として持つ
        private void txtZeiSum_Validating(object sender, CancelEventArgs e)
        {
            // Runs only after a hand edit, and only when at least one rate entry exists.
            if (!txtZeiSum.Modified || MDL_Main.g_TotalByZeirit.Count == 0)
            {
                return;
            }
            decimal total = 0m;
            foreach (var t in MDL_Main.g_TotalByZeirit)
            {
                total += t.IKKATUZEI;
            }
            var first = MDL_Main.g_TotalByZeirit[0];
            // The whole difference goes to the first rate entry. For example, entries 100 and 8
            // total 108; typing 110 makes the first entry 102.
            first.IKKATUZEI += (txtZeiSum.Value ?? 0m) - total;
            MDL_Main.g_TotalByZeirit[0] = first;
            CalcDenpyoZei(true);
            ChangeKosinBtnStateToCanUse();
        }

        // 基準日（税率・在庫）の再設定
        private void ResetKjnDate(string PI_DenYmd, string PI_NoukiYmd)
        {
            m_KjnDate.TaxKjnYmd = PI_DenYmd;
            // The stock base date is the delivery date when one is given, otherwise the slip date.
            // For example, a blank delivery date with slip date 20240401 uses 20240401 for both.
            m_KjnDate.ZaikoKjnYmd = (PI_NoukiYmd ?? "").Trim() != "" ? PI_NoukiYmd : PI_DenYmd;
        }

        // 伝票区分コンボ：原価計上区分（掛／現金）に合う伝票区分だけを選べるようにする
        private void ChangeVisible_cboDenkuList(FKDef.genmGenKakeFl PI_GenkakeFl)
        {
            cboEditor_Denku.Items.Clear();
            // With no 伝区 list loaded the combo stays empty.
            if (m_DenkuHtu == null)
            {
                return;
            }
            foreach (var dk in m_DenkuHtu)
            {
                if (dk.GENKAKE_FL == PI_GenkakeFl)
                {
                    cboEditor_Denku.AddList(dk.DENKU_RM, dk.DENKU_CD);
                }
            }
        }

        // 仕入先の直送先のうち、頻度の最も多いもの
        private int GetChokusosaki_HindoMax(string PI_SirskCd, ref FK02.gtypChokuso_Rec PO_Chokuso, ref string PO_ErrMsg)
        {
            PO_ErrMsg = "";
            // Every output field is blanked first, so the caller sees empty values whenever the
            // method fails.
            PO_Chokuso.SIRSK_CD = "";
            PO_Chokuso.CHOKUSO_CD = "";
            PO_Chokuso.CHOKUSO_NM1 = "";
            PO_Chokuso.CHOKUSO_NM2 = "";
            PO_Chokuso.CHOKUSO_RM = "";
            PO_Chokuso.POST_NO = "";
            PO_Chokuso.ADR1 = "";
            PO_Chokuso.ADR2 = "";
            PO_Chokuso.TELNO = "";
            PO_Chokuso.JIGYOU_CD = "";
            try
            {
                // Takes the in-use delivery address of this supplier and company with the highest
                // HINDO; ties go to the lowest CHOKUSO_CD.
                string sql = "SELECT TOP 1 CS.SIRSK_CD, CS.CHOKUSO_CD, CS.CHOKUSO_NM1, CS.CHOKUSO_NM2, CS.CHOKUSO_RM,"
                    + " CS.POST_NO, CS.ADR1, CS.ADR2, CS.TELNO, CS.JIGYOU_CD"
                    + " FROM M34_CHOKUSOSAKI AS CS"
                    + " WHERE CS.SIRSK_CD = @SIRSK_CD AND CS.SIYO_KBN = 1 AND CS.KAISYA_CD = @KAISYA_CD"
                    + " ORDER BY CS.HINDO DESC, CS.CHOKUSO_CD ASC";
                var ds = new DataSet();
                var rrtn = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "", new System.Data.SqlClient.SqlParameter[] {
                    new System.Data.SqlClient.SqlParameter("@SIRSK_CD", (PI_SirskCd ?? "").Trim()),
                    new System.Data.SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd) });
                // An Inv result is returned as its integer value with no message; any other
                // failure returns -255.
                if (rrtn == Com01Def.Com01Err.Inv)
                {
                    return (int)Com01Def.Com01Err.Inv;
                }
                if (rrtn != Com01Def.Com01Err.Ok)
                {
                    PO_ErrMsg = "直送先マスタの読み込みに失敗しました。";
                    return -255;
                }
                DataRow r = ds.Tables[0].Rows[0];
                PO_Chokuso.SIRSK_CD = Conversions.ToString(r["SIRSK_CD"]).Trim();
                PO_Chokuso.CHOKUSO_CD = Conversions.ToString(r["CHOKUSO_CD"]).Trim();
                PO_Chokuso.CHOKUSO_NM1 = Conversions.ToString(r["CHOKUSO_NM1"]).Trim();
                PO_Chokuso.CHOKUSO_NM2 = Conversions.ToString(r["CHOKUSO_NM2"]).Trim();
                PO_Chokuso.CHOKUSO_RM = Conversions.ToString(r["CHOKUSO_RM"]).Trim();
                PO_Chokuso.POST_NO = Conversions.ToString(r["POST_NO"]).Trim();
                PO_Chokuso.ADR1 = Conversions.ToString(r["ADR1"]).Trim();
                PO_Chokuso.ADR2 = Conversions.ToString(r["ADR2"]).Trim();
                PO_Chokuso.TELNO = Conversions.ToString(r["TELNO"]).Trim();
                PO_Chokuso.JIGYOU_CD = Conversions.ToString(r["JIGYOU_CD"]).Trim();
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ExMsg(ex);
                return -255;
            }
        }

        // 更新後：登録・修正・削除の最初の状態に戻る（自動終了の指定があれば画面を閉じる）
        private void SubAfterKousinBtn()
        {
            // Re-enabled here because SubDataKousin disabled the form before running the worker
            // asynchronously.
            Enabled = true;
            // Any result other than Ok or Warikomi shows the message, if there is one, and stays
            // in the current mode.
            if (m_BgKousin.Result != bgKousinResult.Ok && m_BgKousin.Result != bgKousinResult.Warikomi)
            {
                if (m_BgKousin.ErrMsg != "")
                {
                    MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
                return;
            }
            // A successful result can still carry a message, which is shown before moving on.
            if (m_BgKousin.ErrMsg != "")
            {
                MessageBox.Show(m_BgKousin.ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            // With automatic close set, the form closes instead of returning to key input.
            if (m_bAutoUnload)
            {
                Close();
                return;
            }
            switch (m_BgKousin.TaskType)
            {
                case bgKousinType.DataInsert:
                    if (m_BgKousin.Result == bgKousinResult.Ok)
                    {
                        // The slip date becomes the next default only on Ok, not on Warikomi.
                        m_KjnDate.DefaultDenYmd = m_HtuNew.DEN_YMD;
                    }
                    // Task types not listed here, such as the order-linked inserts, leave the mode
                    // unchanged.
                    SubModeAdd_1();
                    break;
                case bgKousinType.DataUpdate:
                    SubModeEdit_1(MyMode.Edit_1);
                    break;
                case bgKousinType.DataDelete:
                    SubModeEdit_1(MyMode.Delete_1);
                    break;
            }
        }

        // 伝票区分の入力：伝票区分名をセットし、行の金額を求め直す
        private void SpdInput_On_Denku(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string cd = GetStr(PI_FirstRow, fldId.DENKU_CD).Trim();
            int idx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, cd);
            // An unknown 伝区 code leaves the name blank.
            SetStr(PI_FirstRow, fldId.DENKU_NA, idx >= 0 ? m_DenkuHtu[idx].DENKU_RM : "");
            SpdSetCellState_OneLine(PI_FirstRow);
            // The line amount and totals follow, so a change of 伝区 reaches the totals.
            SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal);
        }

        // 商品コードの入力：商品マスタの値を行にセット
        private void SpdInput_On_HinCd_Input(int PI_FirstRow, FK02.gtypHin_Rec PI_Hin, bool PI_RefreshTotal = true)
        {
            SetStr(PI_FirstRow, fldId.SYOHIN_CD, PI_Hin.HIN_CD);
            SetStr(PI_FirstRow, fldId.SYOHIN_NM, PI_Hin.HIN_NM);
            SetStr(PI_FirstRow, fldId.HINSYU_CD, PI_Hin.HIN_SYU_CD_HTU);
            SetInt(PI_FirstRow, fldId.JUR_KEI_FL, (int)PI_Hin.JUR_KEI_FL);
            SetStr(PI_FirstRow, fldId.KAKAKU_KBN, PI_Hin.G_TANKA_KBN);
            SetInt(PI_FirstRow, fldId.ZaikoYouhi, PI_Hin.ZAIKO_YOUHI);
            // 在庫品の発注・値引には担当者の事業所の倉庫を初期値にする（加工ありはロット管理品を除く：D31 と同じ）
            string denku = GetStr(PI_FirstRow, fldId.DENKU_CD).Trim();
            // The warehouse default needs warehouse use to be enabled, a stock-managed item
            // (ZAIKO_YOUHI 1) and one of these four 伝区 codes.
            if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari && PI_Hin.ZAIKO_YOUHI == 1 && (denku == "010" || denku == "020" || denku == "012" || denku == "022")
                && (m_Target.KAKOU_FL == FKDef.genmKakouFl.Sir || PI_Hin.LOT_FL == FKDef.genmLotFl.Normal))
            {
                SetStr(PI_FirstRow, fldId.SOUKO_CD, m_Tanto.SOUKO_CD);
                SetStr(PI_FirstRow, fldId.CHOKU_KBN, m_Tanto.SOUKO_RM);
            }
            SpdSetCellState_OneLine(PI_FirstRow);
            // 行追加の時、最終行は行追加の新規データの行：そこへ商品が入れば次の新規行を足す
            if (m_GamenKyoka.RowAdd && PI_FirstRow == spd1_Main.RowCount - m_SpdInfo.DanSuu)
            {
                SpdAddNewRow(spd1_Main.RowCount);
                SpdReNumber();
            }
            // Quantity-driven recalculation follows, with the same flag for refreshing totals.
            SpdInput_On_Insu(PI_FirstRow, PI_RefreshTotal);
        }

        // 削除チェックの切替：合計を求め直す
        private void SpdInput_On_DelChk(int PI_FirstRow)
        {
            RefreshTotal(PI_FirstRow);
            ChangeKosinBtnStateToCanUse();
        }

        // 直送チェックの切替
        private void SpdInput_On_ChokusoChk(int PI_FirstRow)
        {
            ChangeKosinBtnStateToCanUse();
        }

        // 行の上下移動（１明細分の値を入れ替える）
        private void SwapRecord(int PI_RowA, int PI_RowB)
        {
            for (int dan = 0; dan < m_SpdInfo.DanSuu; dan++)
            {
                // Only cell values are swapped, across every column of the DanSuu rows. The Idx
                // values are then renumbered to match the new positions.
                for (int col = 0; col < spd1_Main.ColumnCount; col++)
                {
                    object a = spd1_Main.Cells[PI_RowA + dan, col].Value;
                    spd1_Main.Cells[PI_RowA + dan, col].Value = spd1_Main.Cells[PI_RowB + dan, col].Value;
                    spd1_Main.Cells[PI_RowB + dan, col].Value = a;
                }
            }
            SpdReNumber();
            ChangeKosinBtnStateToCanUse();
        }

        private void mnuRowUp_Click(object sender, EventArgs e)
        {
            // Rounds the current row down to its record's first row; with DanSuu 2, row 5 gives 4.
            int baseRow = m_curRow - m_curRow % m_SpdInfo.DanSuu;
            if (baseRow - m_SpdInfo.DanSuu < 0)
            {
                return;
            }
            HideEditor(true);
            SwapRecord(baseRow - m_SpdInfo.DanSuu, baseRow);
        }

        private void mnuRowDown_Click(object sender, EventArgs e)
        {
            int baseRow = m_curRow - m_curRow % m_SpdInfo.DanSuu;
            // Needs a whole record below. With base 4, DanSuu 2 and RowCount 6, 8 > 6 stops the
            // move.
            if (baseRow + 2 * m_SpdInfo.DanSuu > spd1_Main.RowCount)
            {
                return;
            }
            HideEditor(true);
            SwapRecord(baseRow, baseRow + m_SpdInfo.DanSuu);
        }

        // 発注Ｎｏ：F4 で発注伝票を検索
        private void txtHtuNo_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode != Keys.F4)
            {
                return;
            }
            e.Handled = true;
            var sel = new List<FK03Htu.gtypFK03Htu>();
            Form owner = this;
            // Only a successful search with at least one pick fills the box, using the first pick,
            // and marks it modified.
            if (FK03Htu.ShowSansyo(ref owner, ref sel) == 0 && sel.Count > 0)
            {
                txtHtuNo.Text = sel[0].HTU_NO;
                txtHtuNo.Modified = true;
            }
        }
    }
}
