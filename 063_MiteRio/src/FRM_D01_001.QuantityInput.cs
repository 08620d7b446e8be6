/*
 * Recalculates one detail record of the estimate sheet spd1_Main after an input changes. The
 * record's cells are read, and the code derives unit weight, weight length, copper-linked selling
 * price, cost, amount and a display value, then writes the results back. Every cell is addressed
 * as PI_FirstRow plus a field's Dan offset, at the field's Retu column, taken from m_SpdInfo.Fld.
 * SpdInput_On_TaniJur and SpdInput_On_Insu call SpdInput_On_Jur when SetCellValue_Decimal flags
 * the unit weight write, and SpdInput_On_GTankaKbn calls SpdInput_On_Genka when it flags the cost
 * write. Inside SpdInput_On_Insu and SpdInput_On_Jur, SpdInput_On_Genka and SpdInput_On_Kin get
 * false as their second argument, and RefreshTotal runs once at the end when PI_RefreshTotal is
 * true. Each method catches its own exceptions and shows them in a warning dialog instead of
 * rethrowing.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio {
    public partial class FRM_D01_001 : FRM_COM01_001
    {
        #region 明細データ計算：単位重量

    /// <summary>
    /// Recomputes only the unit weight of the record starting at PI_FirstRow, and only when its
    /// weight-calculation flag is not NotNeed. If the unit weight write sets L_Henkousyo, it calls
    /// SpdInput_On_Jur with PI_RefreshTotal passed through unchanged. When the flag is NotNeed, or
    /// the write does not set the flag, nothing else is recalculated and the total is not
    /// refreshed.
    /// </summary>
    private void SpdInput_On_TaniJur(
        int PI_FirstRow,
        bool PI_RefreshTotal = true
    ) {

        // <エラー処理開始>====================================================================
        string L_ErrMsg = "";
        // L_ErrMsg stays empty unless the catch block fills it, and the finally block shows a
        // dialog only when it is non-empty.
        try {
            //-----------------------------------------
            // スプレッドの入力データ
            //-----------------------------------------
            bool L_Henkousyo = false;
            // Every local below is assigned from a cell before use, so these defaults are never
            // used in a calculation.
            decimal L_Taniryo = default;
            decimal L_Tanjuryo = default;
            decimal L_JurKeiTanka = default;
            decimal L_Janryo = default;
            FKDef.genmJurKeiFl L_JurKei_Fl = FKDef.genmJurKeiFl.NotNeed;
            FKDef.genmJurHsuFl L_JurHsu_Fl = FKDef.genmJurHsuFl.MarumeJis;
            FarPoint.Win.Spread.SheetView L_Spd = null;

            // The sheet is copied into a local, passed by ref to SpdComm, and the local is
            // assigned back afterwards, because SpdComm takes the sheet by reference. The same
            // three steps wrap every read and write in this file.
            L_Spd = spd1_Main;
            // The row is PI_FirstRow plus the field's Dan offset, so one record can span several
            // sheet rows. For example, a field with Dan 1 in a record starting at row 10 is read
            // from row 11, at the field's Retu column.
            L_Taniryo = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANRYO_QUA].Dan, m_SpdInfo.Fld[(int)fldId.TANRYO_QUA].Retu);
            spd1_Main = L_Spd;

            L_Spd = spd1_Main;
            L_Tanjuryo = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANJURYO].Dan, m_SpdInfo.Fld[(int)fldId.TANJURYO].Retu);
            spd1_Main = L_Spd;

            L_Spd = spd1_Main;
            // The integer cell value is cast straight to the enum. A number that matches no member
            // is kept as is and simply compares unequal to NotNeed.
            L_JurKei_Fl = (FKDef.genmJurKeiFl)SpdComm.GetCellValue_Integer(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JURKEI_FL].Dan, m_SpdInfo.Fld[(int)fldId.JURKEI_FL].Retu);
            spd1_Main = L_Spd;

            L_Spd = spd1_Main;
            L_JurKeiTanka = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JURKEITANKA].Dan, m_SpdInfo.Fld[(int)fldId.JURKEITANKA].Retu);
            spd1_Main = L_Spd;

            L_Spd = spd1_Main;
            L_Janryo = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JANRYO_QUA].Dan, m_SpdInfo.Fld[(int)fldId.JANRYO_QUA].Retu);
            spd1_Main = L_Spd;

            L_Spd = spd1_Main;
            // The rounding flag is read as a decimal and converted with Convert.ToInt32 before the
            // cast. A fractional cell value is therefore rounded to the nearest integer, with
            // halves going to the even number, so 2.5 becomes 2.
            L_JurHsu_Fl = (FKDef.genmJurHsuFl)System.Convert.ToInt32(SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JURHSU_FL].Dan, m_SpdInfo.Fld[(int)fldId.JURHSU_FL].Retu));
            spd1_Main = L_Spd;

            //-----------------------------------------
            // 単位重量
            //-----------------------------------------
            if (L_JurKei_Fl != FKDef.genmJurKeiFl.NotNeed) {
                // AutoCalc_Jur receives the flag, the weight-calculation unit price, Janryo, the
                // quantity and the rounding flag, and overwrites L_Tanjuryo through ref. With
                // NotNeed the value read from the sheet is kept.
                AutoCalc_Jur(L_JurKei_Fl, L_JurKeiTanka, L_Janryo, L_Taniryo, L_JurHsu_Fl, ref L_Tanjuryo);
            }

            //-----------------------------------------
            // 単位重量の反映
            //-----------------------------------------
            if (L_JurKei_Fl != FKDef.genmJurKeiFl.NotNeed) {

                // The flag is reset before each write so that, after the call, it holds only what
                // SetCellValue_Decimal reports for this one write.
                L_Henkousyo = false;
                L_Spd = spd1_Main;
                SpdComm.SetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANJURYO].Dan, m_SpdInfo.Fld[(int)fldId.TANJURYO].Retu, L_Tanjuryo, ref L_Henkousyo);
                spd1_Main = L_Spd;

                // 金額計算
                if (L_Henkousyo == true) {
                    // The cost and amount recalculation in SpdInput_On_Jur re-reads the record
                    // from the sheet, which is why it runs only after the new unit weight has been
                    // written.
                    SpdInput_On_Jur(PI_FirstRow, PI_RefreshTotal);
                }

            }

        // 正常終了 >>処理しない

        }

        catch (Exception ex) {
            // SetProjectError and ClearProjectError keep the Visual Basic Err state in step with
            // the exception. The exception is not rethrown, so the caller continues as if this
            // method had returned normally.
            ProjectData.SetProjectError(ex);
            var Ex = ex;
            // GetFrame(0) of a StackTrace created here is this method itself. The dialog therefore
            // names this method's type and name, where the exception was caught, not necessarily
            // where it was thrown.
            System.Diagnostics.StackFrame errorTrace = new System.Diagnostics.StackTrace().GetFrame(0);
            // The message is the exception text, a blank line, the type name, then the method
            // name, joined with CR LF pairs.
            L_ErrMsg = Ex.Message + "\r\n" + "\r\n" + errorTrace.GetMethod().ReflectedType.ToString() + "\r\n" + errorTrace.GetMethod().Name;
            ProjectData.ClearProjectError();
        }
        finally {

            // エラーの場合
            if (Operators.CompareString(L_ErrMsg, "", false) != 0) {

                // ダイアログ表示
                MessageBox.Show(L_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);

            }

            // <エラー処理終了>================================================================
        }

    }

    #endregion
    #region 明細データ計算：絶縁

    /// <summary>
    /// Full recalculation for the record at PI_FirstRow. It works in this order: weight length,
    /// unit weight, copper-linked selling price, cost, amount, display value, then the estimate
    /// total when PI_RefreshTotal is true.
    /// </summary>
    private void SpdInput_On_Insu(
        int PI_FirstRow,
        bool PI_RefreshTotal = true
    ) {

        // <エラー処理開始>====================================================================
        string L_ErrMsg = "";
        // The second argument of every handler this method calls follows the same rule: false for
        // SpdInput_On_Genka and SpdInput_On_Kin, PI_RefreshTotal for SpdInput_On_Jur.
        try {
            //-----------------------------------------
            // スプレッドの入力データ取得
            //-----------------------------------------
            bool L_Henkousyo = false;
            // All inputs are read up front so the calculations below work on one snapshot of the
            // record. Cells written later in this method do not feed back into these locals, apart
            // from L_Tanka and L_Tanjuryo, which are updated in place.
            FKDef.genmCutTnkKbn L_CutTnk_Kbn = default;
            string L_Denku = "";
            string L_Sinsyu = "";
            decimal L_Taniryo = default;
            decimal L_Janryo = default;
            decimal L_GenryouUnitPrc = default;
            decimal L_JurKeiUnitPrc = default;
            string L_GTanka_Kbn = "";
            string L_TankaKyodou_Kbn = "";
            decimal L_GTanka = default;
            string L_JkTanka_Kbn = "";
            string L_GhTanka_Kbn = "";
            decimal L_Genka = default;
            decimal L_Kin = default;
            decimal L_Tanka = default;
            decimal L_Tanjuryo = default;
            decimal L_JurKeiTanka = default;
            decimal L_ZeiRitu = default;
            decimal L_JyuNagasa = default;
            decimal L_TankaDisp = default;
            FKDef.genmJurKeiFl L_JurKei_Fl = FKDef.genmJurKeiFl.NotNeed;
            FKDef.genmJurHsuFl L_JurHsu_Fl = FKDef.genmJurHsuFl.MarumeJis;
            FarPoint.Win.Spread.SheetView L_Spd = null;

            L_Spd = spd1_Main;
            // The cut price category is read as an integer and cast to its enum. It is only passed
            // on to FK08.GetUriTnk.
            L_CutTnk_Kbn = (FKDef.genmCutTnkKbn)SpdComm.GetCellValue_Integer(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.CUT_TNK_KBN].Dan, m_SpdInfo.Fld[(int)fldId.CUT_TNK_KBN].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_Denku = SpdComm.GetCellValue_String(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.DENKU_CD].Dan, m_SpdInfo.Fld[(int)fldId.DENKU_CD].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_Sinsyu = SpdComm.GetCellValue_String(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.SINSYU_KBN].Dan, m_SpdInfo.Fld[(int)fldId.SINSYU_KBN].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_GenryouUnitPrc = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GENKAUNIT_PRC].Dan, m_SpdInfo.Fld[(int)fldId.GENKAUNIT_PRC].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_JurKeiUnitPrc = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JURKEIUNIT_PRC].Dan, m_SpdInfo.Fld[(int)fldId.JURKEIUNIT_PRC].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_Janryo = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JANRYO_QUA].Dan, m_SpdInfo.Fld[(int)fldId.JANRYO_QUA].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_JkTanka_Kbn = SpdComm.GetCellValue_String(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JTANKA_KBN].Dan, m_SpdInfo.Fld[(int)fldId.JTANKA_KBN].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_GhTanka_Kbn = SpdComm.GetCellValue_String(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GHTANKA_KBN].Dan, m_SpdInfo.Fld[(int)fldId.GHTANKA_KBN].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_Taniryo = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANRYO_QUA].Dan, m_SpdInfo.Fld[(int)fldId.TANRYO_QUA].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            // This is the unit weight as currently on the sheet. It is used unchanged when the
            // weight-calculation flag is NotNeed.
            L_Tanjuryo = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANJURYO].Dan, m_SpdInfo.Fld[(int)fldId.TANJURYO].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_GTanka_Kbn = SpdComm.GetCellValue_String(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GTANKA_KBN].Dan, m_SpdInfo.Fld[(int)fldId.GTANKA_KBN].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_GTanka = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GTANKA].Dan, m_SpdInfo.Fld[(int)fldId.GTANKA].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_TankaKyodou_Kbn = SpdComm.GetCellValue_String(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.KYODOTANKA_KBN].Dan, m_SpdInfo.Fld[(int)fldId.KYODOTANKA_KBN].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_Tanka = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANKA].Dan, m_SpdInfo.Fld[(int)fldId.TANKA].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_JurKei_Fl = (FKDef.genmJurKeiFl)SpdComm.GetCellValue_Integer(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JURKEI_FL].Dan, m_SpdInfo.Fld[(int)fldId.JURKEI_FL].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            // The weight-calculation unit price feeds AutoCalc_Jur only. The separate
            // JURKEIUNIT_PRC value read earlier goes to GetUriTnk.
            L_JurKeiTanka = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JURKEITANKA].Dan, m_SpdInfo.Fld[(int)fldId.JURKEITANKA].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            // The tax rate is used only when a looked-up selling price has to be converted for a
            // DenUti target.
            L_ZeiRitu = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.ZEIRITU].Dan, m_SpdInfo.Fld[(int)fldId.ZEIRITU].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            // This is converted the same way as in SpdInput_On_TaniJur, so fractional values are
            // rounded to even before the cast.
            L_JurHsu_Fl = (FKDef.genmJurHsuFl)System.Convert.ToInt32(SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JURHSU_FL].Dan, m_SpdInfo.Fld[(int)fldId.JURHSU_FL].Retu));
            spd1_Main = L_Spd;

            //-----------------------------------------
            // 重量長さ計算
            //-----------------------------------------
            AutoCalc_JyuNagasa(L_Janryo, L_Taniryo, ref L_JyuNagasa);

            //-----------------------------------------
            // 単位重量
            //-----------------------------------------
            if (L_JurKei_Fl != FKDef.genmJurKeiFl.NotNeed) {
                // The unit weight is recomputed before the price lookup, so GetUriTnk, the cost
                // and the amount all use the new value rather than the one on the sheet.
                AutoCalc_Jur(L_JurKei_Fl, L_JurKeiTanka, L_Janryo, L_Taniryo, L_JurHsu_Fl, ref L_Tanjuryo);
            }

            //-----------------------------------------
            // 銅価連動
            //-----------------------------------------
            if ((int)FK01.gunyTOKHIN_TANKA_KBN >= 2 && Operators.CompareString(L_Denku, "C10", false) == 0 && Operators.CompareString(L_Sinsyu, "", false) != 0) {
                // The price lookup runs only when three conditions hold: FK01.gunyTOKHIN_TANKA_KBN
                // is 2 or more, L_Denku is exactly "C10" under binary comparison, and L_Sinsyu is
                // non-empty. CompareString treats a null string as empty, so a null L_Sinsyu also
                // skips the lookup.
                decimal L_DdDoka_Kounyu = 0m;
                FK08.FK08GetUriTnk_SourceTable Sce = FK08.FK08GetUriTnk_SourceTable.None;
                // GetUriTnk receives the text of txtNounyuCd, the trimmed txtDenYmd, the record's
                // prices, category codes, quantities, unit weight and cut price category. It
                // returns a status, the price in L_DdDoka_Kounyu and the table it came from in
                // Sce.
                int Rtn = FK08.GetUriTnk(m_FK08UriTnkArg, txtNounyuCd.Text, L_Sinsyu, L_GenryouUnitPrc, L_JurKeiUnitPrc, L_Janryo, L_TankaKyodou_Kbn, L_JkTanka_Kbn, L_GhTanka_Kbn, txtDenYmd.Text.Trim(), L_Taniryo, L_Tanjuryo, L_CutTnk_Kbn, ref L_DdDoka_Kounyu, ref Sce, FKDef.genmKakerituYouhi.Need);
                // The selling price is replaced only on a zero status, with Sce equal to SurTnk,
                // and with a looked-up price that differs from the cell. Any other outcome leaves
                // TANKA as entered. The comparison uses the looked-up price before any tax
                // conversion.
                if (Rtn == 0 && Sce == FK08.FK08GetUriTnk_SourceTable.SurTnk && L_DdDoka_Kounyu != L_Tanka) {
                    L_Tanka = L_DdDoka_Kounyu;
                    if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti) {
                        // For a DenUti target, the price is converted with the record's tax rate
                        // and the customer's KNG_HSU_FL rounding flag. L_Tanka is both the input
                        // and the ref output.
                        AutoCalc_TankaUti(L_Tanka, L_ZeiRitu, m_Toksk.KNG_HSU_FL, ref L_Tanka);
                    }

                    // The flag from this write is not checked. The updated L_Tanka flows straight
                    // into the amount calculation through the local, not through the sheet.
                    L_Henkousyo = false;
                    L_Spd = spd1_Main;
                    SpdComm.SetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANKA].Dan, m_SpdInfo.Fld[(int)fldId.TANKA].Retu, L_Tanka, ref L_Henkousyo);
                    spd1_Main = L_Spd;
                }
            }



            //-----------------------------------------
            // 原価計算
            //-----------------------------------------
            AutoCalc_Genka(L_GTanka_Kbn, L_Taniryo, L_Tanjuryo, L_GTanka, m_Toksk.KNG_HSU_FL, ref L_Genka);

            //-----------------------------------------
            // 金額計算
            //-----------------------------------------
            AutoCalc_Kin(L_TankaKyodou_Kbn, L_Taniryo, L_Tanjuryo, L_Tanka, m_Toksk.KNG_HSU_FL, ref L_Kin);

            //-----------------------------------------
            // 重量長さの反映
            //-----------------------------------------
            L_Henkousyo = false;
            // Weight length, derived from Janryo and the quantity, is written whatever the
            // weight-calculation flag is, and its change flag is not used.
            L_Spd = spd1_Main;
            SpdComm.SetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JYU_NAGASA].Dan, m_SpdInfo.Fld[(int)fldId.JYU_NAGASA].Retu, L_JyuNagasa, ref L_Henkousyo);
            spd1_Main = L_Spd;

            //-----------------------------------------
            // 単位重量の反映
            //-----------------------------------------
            if (L_JurKei_Fl != FKDef.genmJurKeiFl.NotNeed) {
                // The unit weight is written only when it was recomputed, so a NotNeed record
                // keeps its sheet value untouched.
                L_Henkousyo = false;
                L_Spd = spd1_Main;
                SpdComm.SetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANJURYO].Dan, m_SpdInfo.Fld[(int)fldId.TANJURYO].Retu, L_Tanjuryo, ref L_Henkousyo);
                spd1_Main = L_Spd;
                if (L_Henkousyo == true) {
                    // SpdInput_On_Jur re-reads the record and writes cost, amount and display
                    // values, and may refresh the total itself. The writes below then store this
                    // method's own results over them.
                    SpdInput_On_Jur(PI_FirstRow, PI_RefreshTotal);
                }

            }

            //-----------------------------------------
            // 画面表示用の変数に退避
            //-----------------------------------------
            if (Operators.CompareString(L_TankaKyodou_Kbn, "K", false) == 0) {
                // When KYODOTANKA_KBN is "K" the display cell gets the unit weight, otherwise the
                // quantity. For example, quantity 5 with unit weight 2.4 stores 2.4 for "K" and 5
                // for any other value, including empty.
                L_TankaDisp = L_Tanjuryo;
            }
            else {
                L_TankaDisp = L_Taniryo;
            }

            //-----------------------------------------
            // 単価画面表示値の反映
            //-----------------------------------------
            L_Henkousyo = false;
            L_Spd = spd1_Main;
            // TANKA_DISP receives the value chosen above. Its change flag is not used.
            SpdComm.SetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANKA_DISP].Dan, m_SpdInfo.Fld[(int)fldId.TANKA_DISP].Retu, L_TankaDisp, ref L_Henkousyo);
            spd1_Main = L_Spd;

            //-----------------------------------------
            // 原価の反映
            //-----------------------------------------
            L_Henkousyo = false;
            L_Spd = spd1_Main;
            // The cost computed from GTANKA_KBN, quantity, unit weight and GTANKA with KNG_HSU_FL
            // rounding is written before its handler runs, so SpdInput_On_Genka sees the new
            // value.
            SpdComm.SetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GENKA_KIN].Dan, m_SpdInfo.Fld[(int)fldId.GENKA_KIN].Retu, L_Genka, ref L_Henkousyo);
            spd1_Main = L_Spd;
            // False is passed as the total flag here. The total is refreshed at most once, at the
            // end of this method.
            SpdInput_On_Genka(PI_FirstRow, false);

            //-----------------------------------------
            // 金額の反映
            //-----------------------------------------
            L_Henkousyo = false;
            L_Spd = spd1_Main;
            // The amount from AutoCalc_Kin uses the possibly replaced L_Tanka, so a copper-linked
            // price change reaches KIN in this same pass.
            SpdComm.SetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.KIN].Dan, m_SpdInfo.Fld[(int)fldId.KIN].Retu, L_Kin, ref L_Henkousyo);
            spd1_Main = L_Spd;
            // SpdInput_On_Kin follows the write, after the cost handler, with false as its total
            // flag.
            SpdInput_On_Kin(PI_FirstRow, false);

            //-----------------------------------------
            // 見積金額再集計
            //-----------------------------------------
            if (PI_RefreshTotal == true) {
                // RefreshTotal is given the record's first row and runs only when the caller asked
                // for it.
                RefreshTotal(PI_FirstRow);
            }

        // 正常終了 >>処理しない

        }

        catch (Exception ex) {
            // Exceptions inside SpdInput_On_Jur, SpdInput_On_Genka or SpdInput_On_Kin are caught
            // in those methods, because their own bodies sit in the same try/catch form. Only
            // failures in this method's own steps reach this handler.
            ProjectData.SetProjectError(ex);
            var Ex = ex;
            System.Diagnostics.StackFrame errorTrace = new System.Diagnostics.StackTrace().GetFrame(0);
            L_ErrMsg = Ex.Message + "\r\n" + "\r\n" + errorTrace.GetMethod().ReflectedType.ToString() + "\r\n" + errorTrace.GetMethod().Name;
            ProjectData.ClearProjectError();
        }
        finally {

            // エラーの場合
            if (Operators.CompareString(L_ErrMsg, "", false) != 0) {

                // ダイアログ表示
                MessageBox.Show(L_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);

            }

            // <エラー処理終了>================================================================
        }

    }

    #endregion

    #region 明細データ計算：重量計算

    /// <summary>
    /// Recalculates the copper-linked selling price, cost, amount and display value from the
    /// quantity and unit weight already on the sheet, without touching unit weight or weight
    /// length. SpdInput_On_TaniJur and SpdInput_On_Insu call it after a flagged unit weight write.
    /// </summary>
    private void SpdInput_On_Jur(
        int PI_FirstRow,
        bool PI_RefreshTotal = true
    ) {

        // <エラー処理開始>====================================================================
        string L_ErrMsg = "";
        try {

            //-----------------------------------------
            // スプレッドの入力データ取得
            //-----------------------------------------
            bool L_Henkousyo = false;
            string L_Denku = "";
            string L_Sin = "";
            string L_GTanka_Kbn = "";
            decimal L_Taniryo = default;
            string L_KyouDouTanka_Kbn = "";
            decimal L_GenkaUnitPrc = default;
            decimal L_JurKeiUnitPrc = default;
            decimal L_Janryo = default;
            decimal L_Tanjuryo = default;
            decimal L_GhTanka = default;
            decimal L_ZeiRitu = default;
            decimal L_Genka = default;
            decimal L_Kin = default;
            decimal L_Tanka = default;
            decimal L_TankaDisp = default;
            string L_JkTanka_Kbn = "";
            string L_GhTanka_Kbn = "";
            FKDef.genmCutTnkKbn L_CutTnk_Kbn = default;
            FarPoint.Win.Spread.SheetView L_Spd = null;

            // Every value is read fresh from the sheet, so calling this right after another method
            // wrote the unit weight sees the new value.
            L_Spd = spd1_Main;
            L_CutTnk_Kbn = (FKDef.genmCutTnkKbn)SpdComm.GetCellValue_Integer(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.CUT_TNK_KBN].Dan, m_SpdInfo.Fld[(int)fldId.CUT_TNK_KBN].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_Denku = SpdComm.GetCellValue_String(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.DENKU_CD].Dan, m_SpdInfo.Fld[(int)fldId.DENKU_CD].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_Sin = SpdComm.GetCellValue_String(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.SINSYU_KBN].Dan, m_SpdInfo.Fld[(int)fldId.SINSYU_KBN].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_Taniryo = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANRYO_QUA].Dan, m_SpdInfo.Fld[(int)fldId.TANRYO_QUA].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_Tanjuryo = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANJURYO].Dan, m_SpdInfo.Fld[(int)fldId.TANJURYO].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_GTanka_Kbn = SpdComm.GetCellValue_String(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GTANKA_KBN].Dan, m_SpdInfo.Fld[(int)fldId.GTANKA_KBN].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            // L_GhTanka holds the GTANKA cell, the cost unit price for AutoCalc_Genka. It is
            // unrelated to L_GhTanka_Kbn, which comes from GHTANKA_KBN.
            L_GhTanka = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GTANKA].Dan, m_SpdInfo.Fld[(int)fldId.GTANKA].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_KyouDouTanka_Kbn = SpdComm.GetCellValue_String(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.KYODOTANKA_KBN].Dan, m_SpdInfo.Fld[(int)fldId.KYODOTANKA_KBN].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            // The current selling price is read so the lookup result can be compared with it. It
            // stays in use when no replacement happens.
            L_Tanka = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANKA].Dan, m_SpdInfo.Fld[(int)fldId.TANKA].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_ZeiRitu = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.ZEIRITU].Dan, m_SpdInfo.Fld[(int)fldId.ZEIRITU].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_GenkaUnitPrc = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GENKAUNIT_PRC].Dan, m_SpdInfo.Fld[(int)fldId.GENKAUNIT_PRC].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_JurKeiUnitPrc = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JURKEIUNIT_PRC].Dan, m_SpdInfo.Fld[(int)fldId.JURKEIUNIT_PRC].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_Janryo = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JANRYO_QUA].Dan, m_SpdInfo.Fld[(int)fldId.JANRYO_QUA].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_JkTanka_Kbn = SpdComm.GetCellValue_String(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JTANKA_KBN].Dan, m_SpdInfo.Fld[(int)fldId.JTANKA_KBN].Retu);
            spd1_Main = L_Spd;
            L_Spd = spd1_Main;
            L_GhTanka_Kbn = SpdComm.GetCellValue_String(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GHTANKA_KBN].Dan, m_SpdInfo.Fld[(int)fldId.GHTANKA_KBN].Retu);
            spd1_Main = L_Spd;

            //-----------------------------------------
            // 銅価連動
            //-----------------------------------------
            if ((int)FK01.gunyTOKHIN_TANKA_KBN >= 2 && Operators.CompareString(L_Denku, "C10", false) == 0 && Operators.CompareString(L_Sin, "", false) != 0) {
                // The gate, the GetUriTnk call, the replacement rule and the DenUti tax conversion
                // are the same as in SpdInput_On_Insu.
                decimal L_DdDoka_Kounyu = 0m;
                FK08.FK08GetUriTnk_SourceTable Sce = FK08.FK08GetUriTnk_SourceTable.None;
                int Rtn = FK08.GetUriTnk(m_FK08UriTnkArg, txtNounyuCd.Text, L_Sin, L_GenkaUnitPrc, L_JurKeiUnitPrc, L_Janryo, L_KyouDouTanka_Kbn, L_JkTanka_Kbn, L_GhTanka_Kbn, txtDenYmd.Text.Trim(), L_Taniryo, L_Tanjuryo, L_CutTnk_Kbn, ref L_DdDoka_Kounyu, ref Sce, FKDef.genmKakerituYouhi.Need);
                // A lookup that fails, comes from another table, or matches the cell leaves TANKA
                // and L_Tanka as read.
                if (Rtn == 0 && Sce == FK08.FK08GetUriTnk_SourceTable.SurTnk && L_DdDoka_Kounyu != L_Tanka) {
                    L_Tanka = L_DdDoka_Kounyu;
                    if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti) {
                        AutoCalc_TankaUti(L_Tanka, L_ZeiRitu, m_Toksk.KNG_HSU_FL, ref L_Tanka);
                    }

                    // The new price is written to TANKA, and the local copy feeds the amount
                    // below.
                    L_Henkousyo = false;
                    L_Spd = spd1_Main;
                    SpdComm.SetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANKA].Dan, m_SpdInfo.Fld[(int)fldId.TANKA].Retu, L_Tanka, ref L_Henkousyo);
                    spd1_Main = L_Spd;
                }
            }


            //-----------------------------------------
            // 原価計算
            //-----------------------------------------
            AutoCalc_Genka(L_GTanka_Kbn, L_Taniryo, L_Tanjuryo, L_GhTanka, m_Toksk.KNG_HSU_FL, ref L_Genka);

            // LET(金額) = AutoCalc_Kin(共同単価区分, 単量, 単重, 単価, 金額端数処理区分)
            AutoCalc_Kin(L_KyouDouTanka_Kbn, L_Taniryo, L_Tanjuryo, L_Tanka, m_Toksk.KNG_HSU_FL, ref L_Kin);

            //-----------------------------------------
            // 画面表示用の変数に退避
            //-----------------------------------------
            if (Operators.CompareString(L_KyouDouTanka_Kbn, "K", false) == 0) {
                // The same display rule as in SpdInput_On_Insu: unit weight for "K", quantity for
                // anything else.
                L_TankaDisp = L_Tanjuryo;
            }
            else {
                L_TankaDisp = L_Taniryo;
            }

            //-----------------------------------------
            // 単価の反映
            //-----------------------------------------

            L_Henkousyo = false;
            L_Spd = spd1_Main;
            // The display value is written before the cost and amount so it is already current
            // when their handlers run.
            SpdComm.SetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANKA_DISP].Dan, m_SpdInfo.Fld[(int)fldId.TANKA_DISP].Retu, L_TankaDisp, ref L_Henkousyo);
            spd1_Main = L_Spd;

            //-----------------------------------------
            // 原価の反映
            //-----------------------------------------
            L_Henkousyo = false;
            L_Spd = spd1_Main;
            // The cost is written before SpdInput_On_Genka runs, and false defers the total to the
            // end of this method.
            SpdComm.SetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GENKA_KIN].Dan, m_SpdInfo.Fld[(int)fldId.GENKA_KIN].Retu, L_Genka, ref L_Henkousyo);
            spd1_Main = L_Spd;
            SpdInput_On_Genka(PI_FirstRow, false);

            {
                // The change flag of the amount write is not used, and SpdInput_On_Kin is called
                // unconditionally afterwards.
                L_Henkousyo = false;
                L_Spd = spd1_Main;
                SpdComm.SetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.KIN].Dan, m_SpdInfo.Fld[(int)fldId.KIN].Retu, L_Kin, ref L_Henkousyo);
                spd1_Main = L_Spd;
            }

            // False is passed here as well, so under PI_RefreshTotal the total is refreshed once,
            // below.
            SpdInput_On_Kin(PI_FirstRow, false);

            //-----------------------------------------
            // 見積金額再集計
            //-----------------------------------------
            if (PI_RefreshTotal == true) {
                // When this method is called from SpdInput_On_Insu with PI_RefreshTotal true,
                // RefreshTotal runs here and again at the end of SpdInput_On_Insu.
                RefreshTotal(PI_FirstRow);
            }

        // 正常終了 >>処理しない

        }

        catch (Exception ex) {
            // Because the exception is swallowed, cells written before the failure keep their new
            // values, and the record can be left partly recalculated.
            ProjectData.SetProjectError(ex);
            var Ex = ex;
            System.Diagnostics.StackFrame errorTrace = new System.Diagnostics.StackTrace().GetFrame(0);
            L_ErrMsg = Ex.Message + "\r\n" + "\r\n" + errorTrace.GetMethod().ReflectedType.ToString() + "\r\n" + errorTrace.GetMethod().Name;
            ProjectData.ClearProjectError();
        }
        finally {

            // エラーの場合
            if (Operators.CompareString(L_ErrMsg, "", false) != 0) {

                // ダイアログ表示
                MessageBox.Show(L_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);

            }

            // <エラー処理終了>================================================================
        }

    }

    #endregion

    #region 明細データ計算：原価単価区分

    /// <summary>
    /// Reselects the record's cost unit price from its candidate price cells, recomputes the cost,
    /// and calls SpdInput_On_Genka when SetCellValue_Decimal flags the cost write. Records whose
    /// L_Denku is not "C10" are read but not changed at all.
    /// </summary>
    private void SpdInput_On_GTankaKbn(
        int PI_FirstRow,
        bool PI_RefreshTotal = true
    ) {

        // <エラー処理開始>====================================================================
        string L_ErrMsg = "";
        try {
            bool L_Henkousyo = false;
            string L_Denku = "";
            int L_Denku_Idx = 0;
            string L_GTanka_Kbn = "";
            decimal L_Taniryo = default;
            decimal L_Tanjuryo = default;
            decimal L_KouTanka = default;
            decimal L_PriKanMnk = default;
            decimal L_PriHanMnk = default;
            decimal L_Genka = default;
            decimal L_K_Tanka = default;
            decimal L_T_Tanka = default;
            FKDef.genmGenkaHou L_Genka_Kbn = FKDef.genmGenkaHou.StandardCost;
            FarPoint.Win.Spread.SheetView L_Spd = null;

            // 電区分コード
            L_Spd = spd1_Main;
            // L_Denku gates the whole calculation and also picks the m_DenkuMit entry whose
            // TANKA_FUGO sets the sign of the cost unit price.
            L_Denku = SpdComm.GetCellValue_String(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.DENKU_CD].Dan, m_SpdInfo.Fld[(int)fldId.DENKU_CD].Retu);
            spd1_Main = L_Spd;
            {
                // The m_DenkuMit index is looked up for every record, but it is used only inside
                // the "C10" branch.
                L_Denku_Idx = FK07.FK07_GetDenkuIdx(ref m_DenkuMit, L_Denku);
            }

            L_Spd = spd1_Main;
            L_Taniryo = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANRYO_QUA].Dan, m_SpdInfo.Fld[(int)fldId.TANRYO_QUA].Retu);
            spd1_Main = L_Spd;

            L_Spd = spd1_Main;
            L_Tanjuryo = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TANJURYO].Dan, m_SpdInfo.Fld[(int)fldId.TANJURYO].Retu);
            spd1_Main = L_Spd;

            L_Spd = spd1_Main;
            L_GTanka_Kbn = SpdComm.GetCellValue_String(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GTANKA_KBN].Dan, m_SpdInfo.Fld[(int)fldId.GTANKA_KBN].Retu);
            spd1_Main = L_Spd;

            L_Spd = spd1_Main;
            // The current GTANKA value is read, but inside the "C10" branch it is always replaced
            // by one of four candidate cells.
            L_KouTanka = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GTANKA].Dan, m_SpdInfo.Fld[(int)fldId.GTANKA].Retu);
            spd1_Main = L_Spd;

            L_Spd = spd1_Main;
            // The costing method decides which pair of candidate cells is used. Any value other
            // than StandardCost takes the second pair.
            L_Genka_Kbn = (FKDef.genmGenkaHou)SpdComm.GetCellValue_Integer(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GENKA_HOU].Dan, m_SpdInfo.Fld[(int)fldId.GENKA_HOU].Retu);
            spd1_Main = L_Spd;

            L_Spd = spd1_Main;
            L_T_Tanka = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.T_KANSEN_TANKA].Dan, m_SpdInfo.Fld[(int)fldId.T_KANSEN_TANKA].Retu);
            spd1_Main = L_Spd;

            L_Spd = spd1_Main;
            L_K_Tanka = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.K_KANSEN_TANKA].Dan, m_SpdInfo.Fld[(int)fldId.K_KANSEN_TANKA].Retu);
            spd1_Main = L_Spd;

            L_Spd = spd1_Main;
            L_PriHanMnk = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.PRI_HAN_MNK].Dan, m_SpdInfo.Fld[(int)fldId.PRI_HAN_MNK].Retu);
            spd1_Main = L_Spd;

            L_Spd = spd1_Main;
            L_PriKanMnk = SpdComm.GetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.PRI_KAN_MNK].Dan, m_SpdInfo.Fld[(int)fldId.PRI_KAN_MNK].Retu);
            spd1_Main = L_Spd;

            // 電区分コードがC10の場合のみ処理
            if (Operators.CompareString(L_Denku, "C10", false) == 0) {
                // With StandardCost, "K" picks K_KANSEN_TANKA and anything else picks
                // T_KANSEN_TANKA. With any other costing method, "K" picks PRI_KAN_MNK and
                // anything else picks PRI_HAN_MNK. An empty or null category counts as not "K".
                if (L_Genka_Kbn == FKDef.genmGenkaHou.StandardCost) {
                    // 標準
                    if (Operators.CompareString(L_GTanka_Kbn, "K", false) == 0) {
                        L_KouTanka = L_K_Tanka;
                    }
                    else {
                        L_KouTanka = L_T_Tanka;
                    }

                }
                else {
                    // 新仕切り
                    if (Operators.CompareString(L_GTanka_Kbn, "K", false) == 0) {
                        L_KouTanka = L_PriKanMnk;
                    }
                    else {
                        L_KouTanka = L_PriHanMnk;
                    }

                }

                // 負の値は絶対値に変換し、電区分の単価符号を掛ける
                L_KouTanka = decimal.Multiply(System.Math.Abs(L_KouTanka), new decimal(m_DenkuMit[L_Denku_Idx].TANKA_FUGO));


                //-----------------------------------------
                // 原価計算
                //-----------------------------------------
                AutoCalc_Genka(L_GTanka_Kbn, L_Taniryo, L_Tanjuryo, L_KouTanka, m_Toksk.KNG_HSU_FL, ref L_Genka);

                //-----------------------------------------
                // 原価単価の反映
                //-----------------------------------------
                L_Henkousyo = false;
                // The chosen price takes its sign only from TANKA_FUGO. A candidate of -120 with
                // TANKA_FUGO -1 becomes 120 × -1 = -120, with 1 it becomes 120, and with 0 it
                // becomes 0. The result is written to GTANKA, and the cost computed from it goes
                // to GENKA_KIN next.
                L_Spd = spd1_Main;
                SpdComm.SetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GTANKA].Dan, m_SpdInfo.Fld[(int)fldId.GTANKA].Retu, L_KouTanka, ref L_Henkousyo);
                spd1_Main = L_Spd;

                //-----------------------------------------
                // 原価の反映
                //-----------------------------------------
                L_Henkousyo = false;
                L_Spd = spd1_Main;
                // Only this second write's flag is checked. A changed GTANKA whose cost comes out
                // equal does not set it.
                SpdComm.SetCellValue_Decimal(ref L_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GENKA_KIN].Dan, m_SpdInfo.Fld[(int)fldId.GENKA_KIN].Retu, L_Genka, ref L_Henkousyo);
                spd1_Main = L_Spd;


                if (L_Henkousyo == true) {
                    // PI_RefreshTotal is passed through here, unlike the false used inside the
                    // other recalculations, so the total is refreshed by SpdInput_On_Genka itself.
                    SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal);
                }
            }



        // 正常終了
        }

        catch (Exception ex) {
            // The two writes are separate calls, so a failure in the second one leaves GTANKA
            // updated and GENKA_KIN as it was.
            ProjectData.SetProjectError(ex);
            var Ex = ex;
            System.Diagnostics.StackFrame errorTrace = new System.Diagnostics.StackTrace().GetFrame(0);
            L_ErrMsg = Ex.Message + "\r\n" + "\r\n" + errorTrace.GetMethod().ReflectedType.ToString() + "\r\n" + errorTrace.GetMethod().Name;
            ProjectData.ClearProjectError();
        }
        finally {

            // エラーの場合
            if (Operators.CompareString(L_ErrMsg, "", false) != 0) {

                // ダイアログ表示
                MessageBox.Show(L_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);

            }

            // <エラー処理終了>================================================================
        }
    }
    #endregion
    }
}
