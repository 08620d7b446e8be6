/*
 * Recomputes the price, amount, tax and cost cells of one record in the spd1_Main sheet after an
 * input on that record changes, and passes each change down a fixed chain. SpdInput_On_CutKbn and
 * SpdInput_On_TankaKbn may look up a sale unit price, then write the unit price and amount; when
 * the amount write raises its ref flag, SpdInput_On_Kin recomputes the line tax and, if asked,
 * calls RefreshTotal. SpdInput_On_CutKbn also sets the cost unit price and runs
 * SpdInput_On_GenTanka, which writes the cost and, when that write raises its flag, hands off to
 * SpdInput_On_Genka. Every method finds a cell at row PI_FirstRow plus the field's Dan and column
 * Retu from m_SpdInfo.Fld. Each method catches its own exceptions and shows them in a message box
 * rather than passing them to its caller.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {

        /// <summary>
        /// Reads the row's quantity, weight, SHI_KNG_HSU_FL and cost unit price, has AutoCalc_Genka
        /// derive the cost using the customer's m_Toksk.KNG_HSU_FL, and writes it to GENKA;
        /// PI_RefreshTotal is only handed on to SpdInput_On_Genka.
        /// </summary>
        private void SpdInput_On_GenTanka(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string WW_Msg = "";
            // Starts false and is passed by ref to the GENKA write; only that write's flag decides
            // whether the cost amount is recomputed.
            bool WW_Dummy = false;

            string WW_SHI_KNG_HSU_FL;
            decimal WW_SURYO, WW_JURYO, WW_GEN_TANKA;
            // Starts at 0 because a ref argument must be definitely assigned before the call;
            // AutoCalc_Genka writes the result into it.
            decimal WW_GENKA = 0;

            try
            {
                // SpdComm takes the sheet by ref, so spd1_Main is passed through this local.
                FarPoint.Win.Spread.SheetView WW_Spd = spd1_Main;

                // Each cell sits at row PI_FirstRow plus the field's Dan and in column Retu; for
                // example, a field with Dan 1 on a record starting at row 10 is read from row 11.
                WW_SURYO = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SURYO].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SURYO].Retu);
                WW_JURYO = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.JURYO].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.JURYO].Retu);
                WW_SHI_KNG_HSU_FL = SpdComm.GetCellValue_String(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SHI_KNG_HSU_FL].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SHI_KNG_HSU_FL].Retu);
                WW_GEN_TANKA = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.GEN_TANKA].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.GEN_TANKA].Retu);

                AutoCalc_Genka(WW_SHI_KNG_HSU_FL, WW_SURYO, WW_JURYO, WW_GEN_TANKA, m_Toksk.KNG_HSU_FL, ref WW_GENKA);

                SpdComm.SetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.GENKA].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.GENKA].Retu, WW_GENKA, ref WW_Dummy);

                // The cost amount is recomputed only when SetCellValue_Decimal sets WW_Dummy;
                // otherwise GEN_KIN, GEN_KIN_ZEI and the totals stay as they are.
                if (WW_Dummy == true)
                {
                    SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal);
                }


                return;
            }
            catch (Exception ex)
            {
                // GetFrame(0) is the frame of this method itself, so the message names this method
                // and its class, not a deeper method the exception may have come from.
                StackFrame WW_StackFrame = new StackTrace().GetFrame(0);
                WW_Msg = ex.Message + "\r\n" + "\r\n" + WW_StackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + WW_StackFrame.GetMethod().Name;
                // The exception is not rethrown: the finally block shows the message, the caller
                // carries on, and any cells written before the failure keep their new values.
                return;
            }
            finally
            {
                // CompareString with false compares as binary text; a nonzero result means the
                // catch block filled in a message.
                if (!Operators.CompareString(WW_Msg, "", false).Equals(0))
                {
                    System.Windows.Forms.MessageBox.Show(WW_Msg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Sets the cost amount GEN_KIN to GENKA and its tax GEN_KIN_ZEI to 0, then refreshes the
        /// totals when PI_RefreshTotal is true. The flags from both writes are ignored, so nothing
        /// else is triggered from here.
        /// </summary>
        private void SpdInput_On_Genka(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string WW_Msg = "";

            try
            {
                decimal WW_GENKA;
                decimal WW_GEN_KIN;
                int WW_GEN_TAX;
                decimal WW_GEN_KIN_ZEI;

                FarPoint.Win.Spread.SheetView WW_Spd = spd1_Main;

                WW_GENKA = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.GENKA].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.GENKA].Retu);
                WW_GEN_TAX = SpdComm.GetCellValue_Integer(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TAX_FL].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TAX_FL].Retu);

                // The cost amount is the cost as it stands, with no tax added: a GENKA of 1200
                // gives GEN_KIN 1200 and GEN_KIN_ZEI 0.
                WW_GEN_KIN = WW_GENKA;
                WW_GEN_KIN_ZEI = 0;

                bool argflg = false;
                SpdComm.SetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.GEN_KIN].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.GEN_KIN].Retu, WW_GEN_KIN, ref argflg);
                bool argflg1 = false;
                SpdComm.SetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.GEN_KIN_ZEI].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.GEN_KIN_ZEI].Retu, WW_GEN_KIN_ZEI, ref argflg1);


                // With PI_RefreshTotal false, the row's cost cells are updated but the totals are
                // left untouched.
                if (PI_RefreshTotal == true)
                {
                    RefreshTotal(PI_FirstRow);
                }

                return;
            }
            catch (Exception ex)
            {
                StackFrame WW_StackFrame = new StackTrace().GetFrame(0);
                WW_Msg = ex.Message + "\r\n" + "\r\n" + WW_StackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + WW_StackFrame.GetMethod().Name;
                return;
            }
            finally
            {
                if (!Operators.CompareString(WW_Msg, "", false).Equals(0))
                {
                    System.Windows.Forms.MessageBox.Show(WW_Msg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Recomputes a row after its CUT_TNK_KBN changes. First comes the sale side: optional
        /// price lookup, then unit price, HAY_TANKA and amount, with a cascade to SpdInput_On_Kin.
        /// Then comes the cost side: the cost unit price comes from one of four row cells, or 0 for
        /// CutOnly rows, and is then passed to SpdInput_On_GenTanka.
        /// </summary>
        private void SpdInput_On_CutKbn(int PI_FirstRow, bool PI_GetTanka = true, bool PI_RefreshTotal = true)
        {
            string WW_Msg = "";
            bool WW_Dummy = false;
            FKDef.genmCutTnkKbn WW_CutKbn;
            int WW_DenIdx;
            string WW_Denku;
            string WW_HIN_CD;
            string WW_KNG_HSU_FL;
            decimal WW_TANKA;
            decimal WW_SURYO;
            decimal WW_JURYO;
            decimal WW_TAX;

            // Initialised because it is passed by ref to AutoCalc_Kin.
            decimal WW_KIN = 0;
            decimal WW_TNK_KEISEN_MAEG;
            decimal WW_TNK_KEISEN_UTIG;
            decimal WW_TNK_KEISEN_TSTG;


            string WW_SIRE_CLAS = "";
            string WW_URI_HINSITU = "";

            //掛率汎用テーブル出所
            FK08.FK08GetUriTnk_SourceTable SourceTable = FK08.FK08GetUriTnk_SourceTable.None;

            try
            {
                FarPoint.Win.Spread.SheetView WW_Spd = spd1_Main;

                //区分から裁断のみかどうか取得
                WW_CutKbn = (FKDef.genmCutTnkKbn)SpdComm.GetCellValue_Integer(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.CUT_TNK_KBN].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.CUT_TNK_KBN].Retu);

                WW_Denku = SpdComm.GetCellValue_String(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.DENKU_CD].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.DENKU_CD].Retu);
                // Position of the row's DENKU_CD in m_DenkuMit. That entry's TANKA_FUGO later sets
                // the sign of both the sale and the cost unit price, so a failing lookup ends in
                // the catch block.
                WW_DenIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuMit, WW_Denku);

                //必要な値を取得する
                WW_HIN_CD = SpdComm.GetCellValue_String(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.HIN_CD].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.HIN_CD].Retu);
                WW_SURYO = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SURYO].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SURYO].Retu);
                WW_JURYO = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.JURYO].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.JURYO].Retu);
                WW_KNG_HSU_FL = SpdComm.GetCellValue_String(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KNG_HSU_FL].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KNG_HSU_FL].Retu);
                WW_TANKA = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TANKA].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TANKA].Retu);
                WW_TAX = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TAX_FL].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TAX_FL].Retu);

                WW_TNK_KEISEN_MAEG = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_MAEG].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_MAEG].Retu);
                WW_TNK_KEISEN_UTIG = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_UTIG].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_UTIG].Retu);
                WW_TNK_KEISEN_TSTG = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_TSTG].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_TSTG].Retu);

                WW_SIRE_CLAS = SpdComm.GetCellValue_String(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SIRE_CLAS].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SIRE_CLAS].Retu);
                WW_URI_HINSITU = SpdComm.GetCellValue_String(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.URI_HINSITU].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.URI_HINSITU].Retu);
                // Chooses where the cost unit price comes from further down: 0 selects the
                // TNK_KEISEN_APP cells, and any other value selects the END cells.
                var genGenkaHou = (FKDef.genmGenkaHou)SpdComm.GetCellValue_Integer(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.GENKA_HOU].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.GENKA_HOU].Retu);
                // This is the row's SHI_KNG_HSU_FL, separate from KNG_HSU_FL; it picks between the
                // weight-based and the quantity-based cost cell.
                string shiKNG_HSU_FL = SpdComm.GetCellValue_String(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SHI_KNG_HSU_FL].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SHI_KNG_HSU_FL].Retu);
                // These four candidate cost prices are read for every row, including CutOnly rows
                // that then ignore them.
                decimal WW_TNK_KEISEN_APPS = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_APPS].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_APPS].Retu);
                decimal WW_TNK_KEISEN_APPG = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_APPG].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_APPG].Retu);
                decimal WW_END_SIGEN = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.END_SIGEN].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.END_SIGEN].Retu);
                decimal WW_END_TOKSIGEN = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.END_TOKSIGEN].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.END_TOKSIGEN].Retu);

                // When PI_GetTanka is false, the TANKA already in the cell is kept without any
                // sign or tax adjustment, and only HAY_TANKA and the amount are recomputed from
                // it.
                if (PI_GetTanka == true)
                {
                    // 単価を取得
                    FK08.GetUriTnk(m_FK08UriTnkArg,
                                     txtNounyuCd.Text,
                                     WW_HIN_CD,
                                     WW_TNK_KEISEN_MAEG,
                                     WW_TNK_KEISEN_UTIG,
                                     WW_TNK_KEISEN_TSTG,
                                     WW_KNG_HSU_FL,
                                     WW_SIRE_CLAS,
                                     WW_URI_HINSITU,
                                     txtDenYmd.Text.Trim(),
                                     WW_SURYO,
                                     WW_JURYO,
                                     WW_CutKbn,
                                     ref WW_TANKA, ref SourceTable, FKDef.genmKakerituYouhi.Need);

                    // The looked-up price's own sign is dropped and replaced by the slip
                    // category's TANKA_FUGO; for example, if TANKA_FUGO were -1, both 150 and -150
                    // would become -150. This runs before the tax recompute, so that step receives
                    // the signed price.
                    WW_TANKA = decimal.Multiply(System.Math.Abs(WW_TANKA), new decimal(m_DenkuMit[WW_DenIdx].TANKA_FUGO));

                    //内税の場合、税込単価で再計算
                    if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                    {
                        // WW_TANKA is both the input and the ref output, so the signed price is
                        // overwritten by AutoCalc_TankaUti's result.
                        AutoCalc_TankaUti(WW_TANKA, WW_TAX, m_Toksk.KNG_HSU_FL, ref WW_TANKA);
                    }
                }

                // The amount is computed whether or not a price was looked up; AutoCalc_Kin gets
                // both the row's KNG_HSU_FL and the customer's m_Toksk.KNG_HSU_FL.
                AutoCalc_Kin(WW_KNG_HSU_FL, WW_SURYO, WW_JURYO, WW_TANKA, m_Toksk.KNG_HSU_FL, ref WW_KIN);

                decimal HAY_TANKA = default;
                // HAY_TANKA takes the weight only when the row's KNG_HSU_FL is exactly "K" (a
                // case-sensitive binary comparison). Any other value takes the quantity; that
                // includes a lowercase "k", and a null is compared as empty.
                if (Operators.CompareString(WW_KNG_HSU_FL, "K", false).Equals(0))
                {
                    HAY_TANKA = WW_JURYO;
                }
                else
                {
                    HAY_TANKA = WW_SURYO;
                }

                // The flags from the HAY_TANKA and TANKA writes are thrown away; only the KIN
                // write, through WW_Dummy, triggers the tax recompute.
                bool argflg = false;
                SpdComm.SetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.HAY_TANKA].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.HAY_TANKA].Retu, HAY_TANKA, ref argflg);

                bool argflg1 = false;
                SpdComm.SetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TANKA].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TANKA].Retu, WW_TANKA, ref argflg1);
                SpdComm.SetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KIN].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KIN].Retu, WW_KIN, ref WW_Dummy);

                //再計算
                if (WW_Dummy == true)
                {
                    // SpdInput_On_Kin reports its own errors, so this method goes on to the cost
                    // step even if that call failed.
                    SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal);
                }

                //原価額を計算
                if (WW_CutKbn == FKDef.genmCutTnkKbn.CutOnly)  //裁断のみの場合
                {
                    // CutOnly rows get a cost unit price of 0, and the cost is recomputed from
                    // that. The flag this write leaves in WW_Dummy is not read again.
                    SpdComm.SetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)fldId.GEN_TANKA].Dan), m_SpdInfo.Fld[(int)fldId.GEN_TANKA].Retu, 0, ref WW_Dummy);
                    // Passes true rather than PI_RefreshTotal, so if the cost write raises its
                    // flag, the totals are refreshed even when the caller passed false.
                    SpdInput_On_GenTanka(PI_FirstRow, true);
                }
                else
                {
                    decimal WW_GEN_TNK_KEISEN_APP = default(decimal);

                    // With genGenkaHou 0 the cost price comes from TNK_KEISEN_APPG or APPS; with
                    // any other value it comes from END_TOKSIGEN or END_SIGEN. In both cases,
                    // SHI_KNG_HSU_FL equal to "K" picks the first of the pair and anything else
                    // picks the second.
                    if (genGenkaHou == 0)
                    {
                        if (Operators.CompareString(shiKNG_HSU_FL, "K", false).Equals(0))
                        {
                            WW_GEN_TNK_KEISEN_APP = WW_TNK_KEISEN_APPG;
                        }
                        else
                        {
                            WW_GEN_TNK_KEISEN_APP = WW_TNK_KEISEN_APPS;
                        }
                    }
                    else
                    {
                        if (Operators.CompareString(shiKNG_HSU_FL, "K", false).Equals(0))
                        {
                            WW_GEN_TNK_KEISEN_APP = WW_END_TOKSIGEN;
                        }
                        else
                        {
                            WW_GEN_TNK_KEISEN_APP = WW_END_SIGEN;
                        }
                    }

                    // As with the sale price, the chosen value's sign is replaced by TANKA_FUGO of
                    // the same slip category, e.g. 80 becomes -80 when TANKA_FUGO is -1.
                    WW_GEN_TNK_KEISEN_APP = decimal.Multiply(System.Math.Abs(WW_GEN_TNK_KEISEN_APP), new decimal(m_DenkuMit[WW_DenIdx].TANKA_FUGO));

                    // 原価単価
                    bool argflg2 = false;
                    // The flag from this write is ignored; SpdInput_On_GenTanka is called next in
                    // any case, again with true for the totals refresh.
                    SpdComm.SetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.GEN_TANKA].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.GEN_TANKA].Retu, WW_GEN_TNK_KEISEN_APP, ref argflg2);

                    // 原価単価を再計算
                    SpdInput_On_GenTanka(PI_FirstRow, true);
                }

                return;
            }
            catch (Exception ex)
            {
                StackFrame WW_StackFrame = new StackTrace().GetFrame(0);
                WW_Msg = ex.Message + "\r\n" + "\r\n" + WW_StackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + WW_StackFrame.GetMethod().Name;
                return;
            }
            finally
            {
                if (!Operators.CompareString(WW_Msg, "", false).Equals(0))
                {
                    System.Windows.Forms.MessageBox.Show(WW_Msg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Runs the same price lookup, signing, HAY_TANKA and amount steps as SpdInput_On_CutKbn,
        /// but stops after the amount cascade: it neither reads nor writes any cost cell.
        /// </summary>
        private void SpdInput_On_TankaKbn(int PI_FirstRow, bool PI_GetTanka = true, bool PI_RefreshTotal = true)
        {
            string WW_Msg = "";
            bool WW_Dummy = false;
            FKDef.genmCutTnkKbn WW_CutKbn;
            int WW_DenIdx;
            string WW_Denku;
            string WW_HIN_CD;
            string WW_KNG_HSU_FL;
            decimal WW_TANKA;
            decimal WW_SURYO;
            decimal WW_JURYO;
            decimal WW_TAX;

            // Initialised because it is passed by ref to AutoCalc_Kin.
            decimal WW_KIN = default;
            decimal WW_TNK_KEISEN_MAEG;
            decimal WW_TNK_KEISEN_UTIG;
            decimal WW_TNK_KEISEN_TSTG;

            string WW_SIRE_CLAS = "";
            string WW_URI_HINSITU = "";

            //掛率汎用テーブル出所
            FK08.FK08GetUriTnk_SourceTable SourceTable = FK08.FK08GetUriTnk_SourceTable.None;

            try
            {
                FarPoint.Win.Spread.SheetView WW_Spd = spd1_Main;

                //区分から裁断のみかどうか取得
                WW_CutKbn = (FKDef.genmCutTnkKbn)SpdComm.GetCellValue_Integer(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.CUT_TNK_KBN].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.CUT_TNK_KBN].Retu);

                WW_Denku = SpdComm.GetCellValue_String(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.DENKU_CD].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.DENKU_CD].Retu);
                // A failing lookup here, or a bad index into m_DenkuMit below, ends in the catch
                // block before any cell is written.
                WW_DenIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuMit, WW_Denku);

                //必要な値を取得する
                WW_HIN_CD = SpdComm.GetCellValue_String(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.HIN_CD].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.HIN_CD].Retu);
                WW_SURYO = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SURYO].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SURYO].Retu);
                WW_JURYO = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.JURYO].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.JURYO].Retu);
                WW_KNG_HSU_FL = SpdComm.GetCellValue_String(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KNG_HSU_FL].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KNG_HSU_FL].Retu);
                WW_TANKA = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TANKA].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TANKA].Retu);
                WW_TAX = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TAX_FL].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TAX_FL].Retu);

                WW_TNK_KEISEN_MAEG = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_MAEG].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_MAEG].Retu);
                WW_TNK_KEISEN_UTIG = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_UTIG].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_UTIG].Retu);
                WW_TNK_KEISEN_TSTG = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_TSTG].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TNK_KEISEN_TSTG].Retu);

                WW_SIRE_CLAS = SpdComm.GetCellValue_String(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SIRE_CLAS].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SIRE_CLAS].Retu);
                WW_URI_HINSITU = SpdComm.GetCellValue_String(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.URI_HINSITU].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.URI_HINSITU].Retu);

                // With PI_GetTanka false, TANKA stays as read from the cell, unsigned and
                // unconverted.
                if (PI_GetTanka == true)
                {
                    // 単価を取得
                    FK08.GetUriTnk(m_FK08UriTnkArg,
                                     txtNounyuCd.Text,
                                     WW_HIN_CD,
                                     WW_TNK_KEISEN_MAEG,
                                     WW_TNK_KEISEN_UTIG,
                                     WW_TNK_KEISEN_TSTG,
                                     WW_KNG_HSU_FL,
                                     WW_SIRE_CLAS,
                                     WW_URI_HINSITU,
                                     txtDenYmd.Text.Trim(),
                                     WW_SURYO,
                                     WW_JURYO,
                                     WW_CutKbn,
                                     ref WW_TANKA, ref SourceTable, FKDef.genmKakerituYouhi.Need);

                    // The sign comes from the slip category's TANKA_FUGO, whatever sign the lookup
                    // returned.
                    WW_TANKA = decimal.Multiply(System.Math.Abs(WW_TANKA), new decimal(m_DenkuMit[WW_DenIdx].TANKA_FUGO));

                    //内税の場合、税込単価で再計算
                    if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                    {
                        AutoCalc_TankaUti(WW_TANKA, WW_TAX, m_Toksk.KNG_HSU_FL, ref WW_TANKA);
                    }
                }

                AutoCalc_Kin(WW_KNG_HSU_FL, WW_SURYO, WW_JURYO, WW_TANKA, m_Toksk.KNG_HSU_FL, ref WW_KIN);
                decimal HAY_TANKA = default;
                if (Operators.CompareString(WW_KNG_HSU_FL, "K", false).Equals(0))
                {
                    HAY_TANKA = WW_JURYO;
                }
                else
                {
                    HAY_TANKA = WW_SURYO;
                }

                bool argflg = false;
                SpdComm.SetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.HAY_TANKA].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.HAY_TANKA].Retu, HAY_TANKA, ref argflg);
                bool argflg1 = false;
                SpdComm.SetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TANKA].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TANKA].Retu, WW_TANKA, ref argflg1);
                // WW_Dummy is still false here, so only this KIN write decides whether
                // SpdInput_On_Kin runs.
                SpdComm.SetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KIN].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KIN].Retu, WW_KIN, ref WW_Dummy);

                //再計算
                if (WW_Dummy == true)
                {
                    // PI_RefreshTotal is handed on, so the totals refresh only if the caller asked
                    // for it.
                    SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal);
                }

                return;
            }
            catch (Exception ex)
            {
                StackFrame WW_StackFrame = new StackTrace().GetFrame(0);
                WW_Msg = ex.Message + "\r\n" + "\r\n" + WW_StackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + WW_StackFrame.GetMethod().Name;
                return;
            }
            finally
            {
                if (!Operators.CompareString(WW_Msg, "", false).Equals(0))
                {
                    System.Windows.Forms.MessageBox.Show(WW_Msg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Recomputes only the amount from the unit price already in the row, with no lookup or
        /// sign change, and cascades to SpdInput_On_Kin when the KIN write raises its flag.
        /// </summary>
        private void SpdInput_On_Tanka(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string WW_Msg = "";
            bool WW_Dummy = false;

            string WW_KNG_HSU_FL;
            decimal WW_SURYO, WW_JURYO, WW_TANKA;
            decimal WW_KIN = 0;

            try
            {
                FarPoint.Win.Spread.SheetView WW_Spd = spd1_Main;

                WW_SURYO = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SURYO].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.SURYO].Retu);
                WW_JURYO = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.JURYO].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.JURYO].Retu);
                WW_KNG_HSU_FL = SpdComm.GetCellValue_String(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KNG_HSU_FL].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KNG_HSU_FL].Retu);
                WW_TANKA = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TANKA].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TANKA].Retu);

                // The row's KNG_HSU_FL and the customer's m_Toksk.KNG_HSU_FL go to AutoCalc_Kin
                // exactly as in the price-lookup methods, so a typed price and a looked-up price
                // give the same amount.
                AutoCalc_Kin(WW_KNG_HSU_FL, WW_SURYO, WW_JURYO, WW_TANKA, m_Toksk.KNG_HSU_FL, ref WW_KIN);

                SpdComm.SetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KIN].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KIN].Retu, WW_KIN, ref WW_Dummy);

                //再計算
                if (WW_Dummy == true)
                {
                    SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal);
                }

                return;
            }
            catch (Exception ex)
            {
                StackFrame WW_StackFrame = new StackTrace().GetFrame(0);
                WW_Msg = ex.Message + "\r\n" + "\r\n" + WW_StackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + WW_StackFrame.GetMethod().Name;
                return;
            }
            finally
            {
                if (!Operators.CompareString(WW_Msg, "", false).Equals(0))
                {
                    System.Windows.Forms.MessageBox.Show(WW_Msg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Derives the line tax figures from KIN, the target's TAX_PROC_FL, the customer's
        /// TAX_HSU_FL and the row's TAX_FL through AutoCalc_LineZei. It writes the two results to
        /// ZEI_KIN and KIN_ZEI and ends the sale-side chain with RefreshTotal when PI_RefreshTotal
        /// is true.
        /// </summary>
        private void SpdInput_On_Kin(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string WW_Msg = "";

            try
            {
                decimal WW_KIN;
                int WW_TAX;
                // Both start at 0 because they are ref outputs of AutoCalc_LineZei.
                decimal WW_KIN_ZEI = 0, WW_ZEI_KIN = 0;

                FarPoint.Win.Spread.SheetView WW_Spd = spd1_Main;

                WW_KIN = SpdComm.GetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KIN].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KIN].Retu);
                // TAX_FL is read as an integer here, while the price-lookup methods read the same
                // cell as a decimal.
                WW_TAX = SpdComm.GetCellValue_Integer(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TAX_FL].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.TAX_FL].Retu);

                AutoCalc_LineZei(WW_KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, WW_TAX, ref WW_KIN_ZEI, ref WW_ZEI_KIN);

                // The flags from both tax writes are ignored; nothing further is triggered from
                // these cells.
                bool argflg = false;
                SpdComm.SetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.ZEI_KIN].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.ZEI_KIN].Retu, WW_KIN_ZEI, ref argflg);
                bool argflg1 = false;
                SpdComm.SetCellValue_Decimal(ref WW_Spd, (PI_FirstRow + m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KIN_ZEI].Dan), m_SpdInfo.Fld[(int)FRM_D01_001.fldId.KIN_ZEI].Retu, WW_ZEI_KIN, ref argflg1);

                // With PI_RefreshTotal false, the row's tax cells change but the totals keep their
                // old values until RefreshTotal runs some other way.
                if (PI_RefreshTotal == true)
                {
                    RefreshTotal(PI_FirstRow);
                }

                return;
            }
            catch (Exception ex)
            {
                StackFrame WW_StackFrame = new StackTrace().GetFrame(0);
                WW_Msg = ex.Message + "\r\n" + "\r\n" + WW_StackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + WW_StackFrame.GetMethod().Name;
                return;
            }
            finally
            {
                if (!Operators.CompareString(WW_Msg, "", false).Equals(0))
                {
                    System.Windows.Forms.MessageBox.Show(WW_Msg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
                }
            }
        }
    }
}
