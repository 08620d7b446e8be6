/*
 * Recomputes the derived cells of one record in the spd1_Main grid from the other cells of that
 * record. Each handler finds a field at row PI_FirstRow plus that field's Dan offset, and at
 * column Retu. It reads the inputs, passes them to AutoCalc_* helpers and writes the results back.
 * The handlers call each other in a chain: SpdInput_On_Insu may call SpdInput_On_Jur, and most
 * paths end in SpdInput_On_Kin, which writes the line total and tax and may call RefreshTotal.
 * Each handler catches its own exceptions and shows them in a message box without rethrowing, so
 * the caller carries on after a failure.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

using GrapeCity.Win.Editors;
using FarPoint;
using FarPoint.Win.Spread;

namespace MiteRio
{
    public partial class FRM_D21_001 : FRM_COM01_001
    {
        /// <summary>
        /// Recomputes length, weight (when the record's JUR_KEI_FL asks for it) and amount from the
        /// count-related cells of the record starting at PI_FirstRow. It writes them back, then
        /// runs the tax step and, if PI_RefreshTotal is true, the grid total.
        /// </summary>
        private void SpdInput_On_Insu(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            // Stays empty unless the catch fills it. The finally block shows a message only when
            // it is non-empty, so a normal return shows nothing.
            string LW_ErrMsg = "";
            bool LW_RefreshFl = false;
            bool LW_Changed;
            string LW_TnkKbn;
            string LW_DenKbn;
            string LW_ShohinCd;
            // LW_NAGASA starts at 0m because it is passed by ref before anything else assigns it,
            // and a ref argument must be definitely assigned.
            decimal LW_KOSU, LW_IRISU, LW_NOUHINT, LW_NAGASA = 0m, LW_JURYO, LW_SURYO;
            decimal LW_KIN = 0m, LW_SIRTNK_P;
            FKDef.genmJurKeiFl LW_JURKEIFL = default;
            FKDef.genmJurHsuFl LW_JURHSUFL = FKDef.genmJurHsuFl.MarumeJis;
            // A local of the same name holds the layout. For each field, Dan added to PI_FirstRow
            // gives the row and Retu gives the column.
            SpdComm2.gtypSpdInfo m_SpdInfo = this.m_SpdInfo;
            FarPoint.Win.Spread.SheetView sheet;
            try
            {
                // The helper takes the sheet by ref, so every read and write passes it through the
                // local and then stores the local back into spd1_Main.
                sheet = this.spd1_Main;
                LW_DenKbn = SpdComm.GetCellValue_String(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.DENKU_CD].Dan, m_SpdInfo.Fld[(int)fldId.DENKU_CD].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_ShohinCd = SpdComm.GetCellValue_String(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.SHOHIN_CD].Dan, m_SpdInfo.Fld[(int)fldId.SHOHIN_CD].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_KOSU = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.KOSU].Dan, m_SpdInfo.Fld[(int)fldId.KOSU].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_JURYO = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JURYO].Dan, m_SpdInfo.Fld[(int)fldId.JURYO].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_TnkKbn = SpdComm.GetCellValue_String(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TNK_KBN].Dan, m_SpdInfo.Fld[(int)fldId.TNK_KBN].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_SIRTNK_P = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.SIR_TNK_P].Dan, m_SpdInfo.Fld[(int)fldId.SIR_TNK_P].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                // The cell is read as an integer and cast. The cast does not reject values outside
                // the enum's members; such a value simply compares unequal to NotNeed and turns on
                // the weight calculation.
                LW_JURKEIFL = (FKDef.genmJurKeiFl)SpdComm.GetCellValue_Integer(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JUR_KEI_FL].Dan, m_SpdInfo.Fld[(int)fldId.JUR_KEI_FL].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_IRISU = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.IRISU].Dan, m_SpdInfo.Fld[(int)fldId.IRISU].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_NOUHINT = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.NOUHIN_T].Dan, m_SpdInfo.Fld[(int)fldId.NOUHIN_T].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_JURHSUFL = (FKDef.genmJurHsuFl)SpdComm.GetCellValue_Integer(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JUR_HSU_FL].Dan, m_SpdInfo.Fld[(int)fldId.JUR_HSU_FL].Retu);
                this.spd1_Main = sheet;

                // Length is derived from IRISU and KOSU only.
                this.AutoCalc_HtuNagasa(LW_IRISU, LW_KOSU, ref LW_NAGASA);

                // When the flag is NotNeed, the weight cell keeps the value it already holds and
                // serves only as an input to the amount.
                if (LW_JURKEIFL != FKDef.genmJurKeiFl.NotNeed)
                {
                    this.AutoCalc_Jur(LW_JURKEIFL, LW_NOUHINT, LW_IRISU, LW_KOSU, LW_JURHSUFL, ref LW_JURYO);
                }

                // The amount uses the weight after any recalculation above. So when JUR_KEI_FL is
                // not NotNeed, a new count changes the amount through both the count and the
                // recomputed weight.
                this.AutoCalc_Kin(LW_TnkKbn, LW_KOSU, LW_JURYO, LW_SIRTNK_P, this.m_Sirsk.KNG_HSU_FL, ref LW_KIN);

                sheet = this.spd1_Main;
                LW_Changed = false;
                // Length is written even when it did not change; its change flag is ignored.
                SpdComm.SetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.HTU_NAGASA].Dan, m_SpdInfo.Fld[(int)fldId.HTU_NAGASA].Retu, LW_NAGASA, ref LW_Changed);
                this.spd1_Main = sheet;

                if (LW_JURKEIFL != FKDef.genmJurKeiFl.NotNeed)
                {
                    sheet = this.spd1_Main;
                    // LW_RefreshFl is used as the change flag of this write. Only when the weight
                    // cell actually changed is the weight handler run for the same record.
                    SpdComm.SetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JURYO].Dan, m_SpdInfo.Fld[(int)fldId.JURYO].Retu, LW_JURYO, ref LW_RefreshFl);
                    this.spd1_Main = sheet;
                    if (LW_RefreshFl)
                    {
                        // SpdInput_On_Jur rereads the weight just written, writes JUR_SET and KNG,
                        // runs the tax step and, if the flag is true, calls RefreshTotal. The
                        // steps below then write this method's own values into those cells and run
                        // the tax step again, so with PI_RefreshTotal true RefreshTotal runs
                        // twice.
                        this.SpdInput_On_Jur(PI_FirstRow, PI_RefreshTotal);
                    }
                }

                // Only a price kind of exactly "K" makes the weight the quantity. The comparison
                // is binary, so "k", "K " or an empty cell fall back to the count. Example: with
                // KOSU 3 and JURYO 12.5, JUR_SET becomes 12.5 for "K" and 3 for anything else.
                if (Operators.CompareString(LW_TnkKbn, "K", false) == 0)
                {
                    LW_SURYO = LW_JURYO;
                }
                else
                {
                    LW_SURYO = LW_KOSU;
                }

                sheet = this.spd1_Main;
                LW_Changed = false;
                SpdComm.SetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JUR_SET].Dan, m_SpdInfo.Fld[(int)fldId.JUR_SET].Retu, LW_SURYO, ref LW_Changed);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_Changed = false;
                SpdComm.SetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.KNG].Dan, m_SpdInfo.Fld[(int)fldId.KNG].Retu, LW_KIN, ref LW_Changed);
                this.spd1_Main = sheet;
                // Called with false whether or not KNG changed, so GOKEI and ZEI_KIN always follow
                // the amount just written. The total is refreshed at most once below, by this
                // method.
                this.SpdInput_On_Kin(PI_FirstRow, false);

                if (PI_RefreshTotal)
                {
                    this.RefreshTotal(PI_FirstRow);
                }
                // Returning from the try still runs the finally block, which shows nothing because
                // LW_ErrMsg is still empty.
                return;
            }
            catch (Exception exc)
            {
                ProjectData.SetProjectError(exc);
                Exception ex = exc;
                // Frame 0 of a new stack trace is the method now running, so the message gives the
                // exception text followed by this class and method name.
                StackFrame frame = new StackTrace().GetFrame(0);
                LW_ErrMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                // The exception ends here and is not rethrown. Cells written before the failure
                // keep their new values.
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (Operators.CompareString(LW_ErrMsg, "", false) != 0)
                {
                    // The message box is titled with C_GAMEN_NAME. After it closes, the method
                    // returns normally to its caller.
                    MessageBox.Show(LW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Recomputes quantity and amount from the record's current count, weight, price kind and
        /// price, without changing the weight. SpdInput_On_Insu calls it after its weight write
        /// changes the cell.
        /// </summary>
        private void SpdInput_On_Jur(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string LW_ErrMsg = "";
            bool LW_Changed;
            string LW_TnkKbn;
            string LW_DenKbn;
            string LW_ShohinCd;
            decimal LW_KOSU, LW_JURYO, LW_SURYO;
            decimal LW_KIN = 0m, LW_SIRTNK_P;
            SpdComm2.gtypSpdInfo m_SpdInfo = this.m_SpdInfo;
            FarPoint.Win.Spread.SheetView sheet;
            try
            {
                sheet = this.spd1_Main;
                LW_DenKbn = SpdComm.GetCellValue_String(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.DENKU_CD].Dan, m_SpdInfo.Fld[(int)fldId.DENKU_CD].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_ShohinCd = SpdComm.GetCellValue_String(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.SHOHIN_CD].Dan, m_SpdInfo.Fld[(int)fldId.SHOHIN_CD].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_KOSU = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.KOSU].Dan, m_SpdInfo.Fld[(int)fldId.KOSU].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_JURYO = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JURYO].Dan, m_SpdInfo.Fld[(int)fldId.JURYO].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_TnkKbn = SpdComm.GetCellValue_String(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TNK_KBN].Dan, m_SpdInfo.Fld[(int)fldId.TNK_KBN].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_SIRTNK_P = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.SIR_TNK_P].Dan, m_SpdInfo.Fld[(int)fldId.SIR_TNK_P].Retu);
                this.spd1_Main = sheet;

                // The weight is taken from the cell as it stands, so the amount reflects whatever
                // weight the record holds now.
                this.AutoCalc_Kin(LW_TnkKbn, LW_KOSU, LW_JURYO, LW_SIRTNK_P, this.m_Sirsk.KNG_HSU_FL, ref LW_KIN);

                // Same quantity rule as in SpdInput_On_Insu: an exact, case-sensitive "K" selects
                // the weight; anything else selects the count.
                if (Operators.CompareString(LW_TnkKbn, "K", false) == 0)
                {
                    LW_SURYO = LW_JURYO;
                }
                else
                {
                    LW_SURYO = LW_KOSU;
                }

                sheet = this.spd1_Main;
                LW_Changed = false;
                SpdComm.SetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JUR_SET].Dan, m_SpdInfo.Fld[(int)fldId.JUR_SET].Retu, LW_SURYO, ref LW_Changed);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_Changed = false;
                SpdComm.SetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.KNG].Dan, m_SpdInfo.Fld[(int)fldId.KNG].Retu, LW_KIN, ref LW_Changed);
                this.spd1_Main = sheet;
                // The tax step runs with false, so RefreshTotal is called at most once, below, by
                // this method.
                this.SpdInput_On_Kin(PI_FirstRow, false);

                if (PI_RefreshTotal)
                {
                    this.RefreshTotal(PI_FirstRow);
                }
                return;
            }
            catch (Exception exc)
            {
                ProjectData.SetProjectError(exc);
                Exception ex = exc;
                StackFrame frame = new StackTrace().GetFrame(0);
                LW_ErrMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (Operators.CompareString(LW_ErrMsg, "", false) != 0)
                {
                    MessageBox.Show(LW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Recomputes price, quantity and amount of a record based on its price kind. With
        /// PI_GetTanka true, it looks up a new unit price, takes the sign from the record's
        /// DENKU_CD entry and, in one tax mode, converts the price. With PI_GetTanka false, the
        /// price already in the cell is used and written back.
        /// </summary>
        private void SpdInput_On_GTankaKbn(int PI_FirstRow, bool PI_GetTanka = true, bool PI_RefreshTotal = true)
        {
            string LW_ErrMsg = "";
            bool LW_RefreshFl = false;
            bool LW_Changed;
            string LW_DenKbn;
            string LW_ShohinCd, LW_TnkKbn;
            int LW_DenIdx;
            decimal LW_KOSU, LW_JURYO, LW_SURYO;
            decimal LW_KIN = 0m, LW_SIRTNK_P;
            decimal LW_ZEI_P;
            SpdComm2.gtypSpdInfo m_SpdInfo = this.m_SpdInfo;
            FarPoint.Win.Spread.SheetView sheet;
            try
            {
                sheet = this.spd1_Main;
                LW_DenKbn = SpdComm.GetCellValue_String(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.DENKU_CD].Dan, m_SpdInfo.Fld[(int)fldId.DENKU_CD].Retu);
                this.spd1_Main = sheet;
                // Index into m_DenkuHtu for the record's DENKU_CD. It is used only when
                // PI_GetTanka is true. If the index is outside the array, the access below throws
                // and control goes to the catch.
                LW_DenIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuHtu, LW_DenKbn);

                sheet = this.spd1_Main;
                LW_ShohinCd = SpdComm.GetCellValue_String(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.SHOHIN_CD].Dan, m_SpdInfo.Fld[(int)fldId.SHOHIN_CD].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_KOSU = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.KOSU].Dan, m_SpdInfo.Fld[(int)fldId.KOSU].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_JURYO = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JURYO].Dan, m_SpdInfo.Fld[(int)fldId.JURYO].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_TnkKbn = SpdComm.GetCellValue_String(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TNK_KBN].Dan, m_SpdInfo.Fld[(int)fldId.TNK_KBN].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_SIRTNK_P = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.SIR_TNK_P].Dan, m_SpdInfo.Fld[(int)fldId.SIR_TNK_P].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_ZEI_P = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.ZEI_P].Dan, m_SpdInfo.Fld[(int)fldId.ZEI_P].Retu);
                this.spd1_Main = sheet;
                // With PI_GetTanka false, the lookup, sign and tax steps are skipped, and the
                // price read from the cell feeds the amount.
                if (PI_GetTanka)
                {
                    // The looked-up price, selected by product code and price kind, replaces
                    // LW_SIRTNK_P through the ref argument.
                    FK08.GetSirTnk(this.m_FK08SirTnkArg, LW_ShohinCd, LW_TnkKbn, ref LW_SIRTNK_P, FKDef.genmKakerituYouhi.NotNeed);
                    // The sign comes from the DENKU_CD entry, not from the looked-up price: the
                    // absolute value is multiplied by TANKA_FUGO. Example: -120 with TANKA_FUGO 1
                    // becomes 120, and 120 with TANKA_FUGO -1 becomes -120.
                    LW_SIRTNK_P = decimal.Multiply(Math.Abs(LW_SIRTNK_P), new decimal(this.m_DenkuHtu[LW_DenIdx].TANKA_FUGO));

                    // Only when the target's TAX_PROC_FL is DenUti does the price go through
                    // AutoCalc_TankaUti with the record's rate. The same variable is both input
                    // and ref output, so the result replaces the price in place.
                    if (this.m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                    {
                        this.AutoCalc_TankaUti(LW_SIRTNK_P, LW_ZEI_P, this.m_Sirsk.KNG_HSU_FL, ref LW_SIRTNK_P);
                    }
                }
                // The amount uses the price after the lookup, sign and tax steps, or the cell's
                // own price when PI_GetTanka is false.
                this.AutoCalc_Kin(LW_TnkKbn, LW_KOSU, LW_JURYO, LW_SIRTNK_P, this.m_Sirsk.KNG_HSU_FL, ref LW_KIN);

                if (Operators.CompareString(LW_TnkKbn, "K", false) == 0)
                {
                    LW_SURYO = LW_JURYO;
                }
                else
                {
                    LW_SURYO = LW_KOSU;
                }

                sheet = this.spd1_Main;
                LW_Changed = false;
                SpdComm.SetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JUR_SET].Dan, m_SpdInfo.Fld[(int)fldId.JUR_SET].Retu, LW_SURYO, ref LW_Changed);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_Changed = false;
                // The price is written even when PI_GetTanka is false; in that case it is the
                // value just read.
                SpdComm.SetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.SIR_TNK_P].Dan, m_SpdInfo.Fld[(int)fldId.SIR_TNK_P].Retu, LW_SIRTNK_P, ref LW_Changed);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                // Unlike the writes above, this one keeps the change flag. The tax step and any
                // total refresh run only when KNG actually changed, so an unchanged amount leaves
                // GOKEI, ZEI_KIN and the totals alone even with PI_RefreshTotal true.
                SpdComm.SetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.KNG].Dan, m_SpdInfo.Fld[(int)fldId.KNG].Retu, LW_KIN, ref LW_RefreshFl);
                this.spd1_Main = sheet;

                if (LW_RefreshFl)
                {
                    this.SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal);
                }
                return;
            }
            catch (Exception exc)
            {
                ProjectData.SetProjectError(exc);
                Exception ex = exc;
                StackFrame frame = new StackTrace().GetFrame(0);
                LW_ErrMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (Operators.CompareString(LW_ErrMsg, "", false) != 0)
                {
                    MessageBox.Show(LW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Recomputes only the amount from the record's current count, weight, price kind and
        /// price. Unlike the other amount handlers here, it writes neither JUR_SET nor the price.
        /// </summary>
        private void SpdInput_On_Tanka(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string LW_ErrMsg = "";
            bool LW_RefreshFl = false;
            decimal LW_KOSU, LW_JURYO;
            decimal LW_KIN = 0m, LW_SIRTNK_P;

            string LW_TnkKbn;
            SpdComm2.gtypSpdInfo m_SpdInfo = this.m_SpdInfo;
            FarPoint.Win.Spread.SheetView sheet;

            try
            {
                sheet = this.spd1_Main;
                LW_KOSU = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.KOSU].Dan, m_SpdInfo.Fld[(int)fldId.KOSU].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_JURYO = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JURYO].Dan, m_SpdInfo.Fld[(int)fldId.JURYO].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_TnkKbn = SpdComm.GetCellValue_String(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TNK_KBN].Dan, m_SpdInfo.Fld[(int)fldId.TNK_KBN].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_SIRTNK_P = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.SIR_TNK_P].Dan, m_SpdInfo.Fld[(int)fldId.SIR_TNK_P].Retu);
                this.spd1_Main = sheet;

                this.AutoCalc_Kin(LW_TnkKbn, LW_KOSU, LW_JURYO, LW_SIRTNK_P, this.m_Sirsk.KNG_HSU_FL, ref LW_KIN);

                sheet = this.spd1_Main;
                SpdComm.SetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.KNG].Dan, m_SpdInfo.Fld[(int)fldId.KNG].Retu, LW_KIN, ref LW_RefreshFl);
                this.spd1_Main = sheet;

                // Only a changed amount leads on to the tax step and any total refresh; otherwise
                // KNG is the only cell this method writes.
                if (LW_RefreshFl)
                {
                    this.SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal);
                }
                return;
            }
            catch (Exception exc)
            {
                ProjectData.SetProjectError(exc);
                Exception ex = exc;
                StackFrame frame = new StackTrace().GetFrame(0);
                LW_ErrMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (Operators.CompareString(LW_ErrMsg, "", false) != 0)
                {
                    MessageBox.Show(LW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Final step that the other handlers here call. It derives the record's GOKEI and ZEI_KIN
        /// from its amount KNG and its rate ZEI_P, then refreshes the grid total if asked.
        /// </summary>
        private void SpdInput_On_Kin(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string LW_ErrMsg = "";
            bool LW_Changed;
            decimal LW_GOKEI = 0m;
            // LW_ZEI_KIN and LW_GOKEI start at 0m because both are passed by ref to
            // AutoCalc_LineZei and must be assigned before the call.
            decimal LW_KIN, LW_ZEI_KIN = 0m;
            int LW_ZEI_P;

            SpdComm2.gtypSpdInfo m_SpdInfo = this.m_SpdInfo;
            FarPoint.Win.Spread.SheetView sheet;

            try
            {
                sheet = this.spd1_Main;
                LW_KIN = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.KNG].Dan, m_SpdInfo.Fld[(int)fldId.KNG].Retu);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                // The rate is read as an integer here, while SpdInput_On_GTankaKbn reads the same
                // cell as a decimal.
                LW_ZEI_P = SpdComm.GetCellValue_Integer(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.ZEI_P].Dan, m_SpdInfo.Fld[(int)fldId.ZEI_P].Retu);
                this.spd1_Main = sheet;

                // Both outputs come from the amount, the rate, the target's TAX_PROC_FL and the
                // TAX_HSU_FL of m_Sirsk.
                this.AutoCalc_LineZei(LW_KIN, this.m_Target.TAX_PROC_FL, this.m_Sirsk.TAX_HSU_FL, LW_ZEI_P, ref LW_GOKEI, ref LW_ZEI_KIN);

                sheet = this.spd1_Main;
                LW_Changed = false;
                SpdComm.SetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GOKEI].Dan, m_SpdInfo.Fld[(int)fldId.GOKEI].Retu, LW_GOKEI, ref LW_Changed);
                this.spd1_Main = sheet;

                sheet = this.spd1_Main;
                LW_Changed = false;
                SpdComm.SetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.ZEI_KIN].Dan, m_SpdInfo.Fld[(int)fldId.ZEI_KIN].Retu, LW_ZEI_KIN, ref LW_Changed);
                this.spd1_Main = sheet;

                // SpdInput_On_Insu and SpdInput_On_Jur pass false here and refresh the total
                // themselves. The other handlers pass their own PI_RefreshTotal through.
                if (PI_RefreshTotal)
                {
                    this.RefreshTotal(PI_FirstRow);
                }
                return;
            }
            catch (Exception exc)
            {
                ProjectData.SetProjectError(exc);
                Exception ex = exc;
                StackFrame frame = new StackTrace().GetFrame(0);
                LW_ErrMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (Operators.CompareString(LW_ErrMsg, "", false) != 0)
                {
                    MessageBox.Show(LW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Looks up the rate for the record's tax code, stores it in ZEI_P, and reruns the tax step
        /// when the rate changed.
        /// </summary>
        private void SpdInput_On_Kazei(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string LW_ErrMsg = "";
            string LW_ZeiCd;
            int LW_ZEI_P;
            bool LW_RefreshFl = false;

            SpdComm2.gtypSpdInfo m_SpdInfo = this.m_SpdInfo;
            FarPoint.Win.Spread.SheetView sheet;

            try
            {
                sheet = this.spd1_Main;
                // The code is trimmed before the lookup, so spaces around it in the cell do not
                // affect the match.
                LW_ZeiCd = Strings.Trim(SpdComm.GetCellValue_String(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.ZEI_KBN_CD].Dan, m_SpdInfo.Fld[(int)fldId.ZEI_KBN_CD].Retu));
                this.spd1_Main = sheet;

                // The rate is looked up in m_KazeiAll by the code and by TaxKjnYmd of m_KjnDate.
                // The integer result is written to the cell as a decimal.
                LW_ZEI_P = MDL_FK14.FK14_GetZeirit(ref this.m_KazeiAll, LW_ZeiCd, this.m_KjnDate.TaxKjnYmd);

                sheet = this.spd1_Main;
                SpdComm.SetCellValue_Decimal(ref sheet, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.ZEI_P].Dan, m_SpdInfo.Fld[(int)fldId.ZEI_P].Retu, new decimal(LW_ZEI_P), ref LW_RefreshFl);
                this.spd1_Main = sheet;

                // When the flag is true and the rate changed, RefreshTotal runs inside
                // SpdInput_On_Kin and again just below. When the rate is unchanged, only the call
                // below runs.
                if (LW_RefreshFl)
                {
                    this.SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal);
                }

                if (PI_RefreshTotal)
                {
                    this.RefreshTotal(PI_FirstRow);
                }
                return;
            }
            catch (Exception exc)
            {
                ProjectData.SetProjectError(exc);
                Exception ex = exc;
                StackFrame frame = new StackTrace().GetFrame(0);
                LW_ErrMsg = ex.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (Operators.CompareString(LW_ErrMsg, "", false) != 0)
                {
                    MessageBox.Show(LW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
    }
}
