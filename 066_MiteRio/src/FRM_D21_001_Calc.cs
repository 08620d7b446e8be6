// Part 066 (D21 発注入力): the line and slip calculations FRM_D21_001 calls and no file of the first
// commit holds (amount, weight, unit weight, length, tax-included price, line tax, per-rate totals and
// the slip tax). Written from the callers, as the purchase entry (D31) calculates the same fields.
using System;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_D21_001
    {
        /// <summary>
        /// Wraps Com07.COM07_MarumeEx and converts its result back to decimal through the VB
        /// Conversions helper, so every calculation below can stay in decimal.
        /// </summary>
        private static decimal Marume(decimal PI_Num, int PI_Keta, bool PI_Yuko)
        {
            return Conversions.ToDecimal(Com07.COM07_MarumeEx(PI_Num, PI_Keta, PI_Yuko));
        }

        /// <summary>
        /// Rounds through Com07.COM07_RoundDecimal. The value passes through double on the way, so
        /// only about 15 significant digits survive the round trip.
        /// </summary>
        private static decimal Round(decimal PI_Num, int PI_Place, Com07.Com07_RoundKbn PI_Kbn, bool PI_2dan)
        {
            return Conversions.ToDecimal(Com07.COM07_RoundDecimal(Convert.ToDouble(PI_Num), PI_Place, PI_Kbn, PI_2dan));
        }

        private void ShowCalcMsg(string PI_Msg)
        {
            // Every calculation calls this on every path. An empty message means success, and
            // nothing is shown.
            if (PI_Msg != "")
            {
                MessageBox.Show(PI_Msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private static string ExMsg(Exception ex)
        {
            // Frame 1 is the caller, so the text names the AutoCalc method that caught the
            // exception rather than ExMsg itself.
            StackFrame st = new StackTrace().GetFrame(1);
            return ex.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
        }

        // 員数、重量、単価の積で金額を算出（単価区分 K:重量単価 それ以外:個数単価）
        private void AutoCalc_Kin(string PI_GTankaKbn, decimal PI_Insu, decimal PI_Jur, decimal PI_Tanka, FKDef.genmKngHsuFl PI_KngHsuFl, ref decimal PO_Kin)
        {
            string msg = "";
            decimal kin = 0m;
            try
            {
                // A null or blank price class counts as per piece. The test is case-sensitive
                // after trimming, so only "K" selects weight. For example, class K with weight
                // 12.5 and price 100 gives 1250 before rounding to whole units.
                decimal basis = (PI_GTankaKbn ?? "").Trim() == "K" ? PI_Jur : PI_Insu;
                kin = Round(basis * PI_Tanka, 0, (Com07.Com07_RoundKbn)PI_KngHsuFl, true);
                // An out-of-range result goes to the same handler as a real decimal overflow, so
                // the caller gets 0 and a re-entry warning. Any other exception also leaves 0,
                // because kin is assigned only by the rounding call.
                if (kin < -999999999m || kin > 9999999999m) throw new OverflowException();
            }
            catch (OverflowException)
            {
                kin = 0m;
                msg = "金額の自動計算でオーバーフローしました。\r\n員数、重量、単価を再入力して下さい。";
            }
            catch (Exception ex)
            {
                msg = ExMsg(ex);
            }
            // The warning is shown before the output is assigned, and the output is written on
            // every path.
            ShowCalcMsg(msg);
            PO_Kin = kin;
        }

        // 行別消費税額の算出（PI_Kin:金額）
        private void AutoCalc_LineZei(decimal PI_Kin, FKDef.genmTaxProcFl PI_TaxProcFl, FKDef.genmTaxHsuFl PI_TaxHsuFl, decimal PI_Zeirit, ref decimal PO_Zeioff, ref decimal PO_Zei)
        {
            string msg = "";
            decimal zeioff = 0m, zei = 0m;
            try
            {
                // DenUti computes the line as tax-included and the three external kinds as
                // tax-excluded. Any other flag means no tax, so the tax-excluded amount equals the
                // amount.
                switch (PI_TaxProcFl)
                {
                    case FKDef.genmTaxProcFl.DenUti:
                        Com07.COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.Com07_Zeikbn.Uti, (Com07.Com07_RoundKbn)PI_TaxHsuFl, ref zeioff, ref zei);
                        break;
                    case FKDef.genmTaxProcFl.SeiqSoto:
                    case FKDef.genmTaxProcFl.DenSoto:
                    case FKDef.genmTaxProcFl.DenMeisaiSoto:
                        Com07.COM07_CalcZeiOff(PI_Kin, PI_Zeirit, Com07.Com07_Zeikbn.Soto, (Com07.Com07_RoundKbn)PI_TaxHsuFl, ref zeioff, ref zei);
                        break;
                    default:
                        zeioff = PI_Kin;
                        zei = 0m;
                        break;
                }
                // If either value is out of range, both are zeroed together, so the pair never
                // disagrees.
                if (zei < -999999999m || zei > 9999999999m || zeioff < -999999999m || zeioff > 9999999999m) throw new OverflowException();
            }
            catch (OverflowException)
            {
                zei = 0m;
                zeioff = 0m;
                msg = "行別消費税の自動計算でオーバーフローしました。\r\n員数、重量、単価を再入力して下さい。";
            }
            catch (Exception ex)
            {
                msg = ExMsg(ex);
            }
            ShowCalcMsg(msg);
            PO_Zei = zei;
            PO_Zeioff = zeioff;
        }

        // 単位重量の算出（重量計算区分ごとの計算式）
        private void AutoCalc_TaniJur(decimal PI_Sunpou1, decimal PI_Sunpou2, decimal PI_Sunpou3, decimal PI_Sunpou4, decimal PI_Hijyu, decimal PI_Metuke,
                                      int PI_LotRenban, FKDef.genmJurKeiFl PI_JurKeiFl, FKDef.genmLotFl PI_LotFl, ref decimal PO_TaniJur)
        {
            string msg = "";
            decimal taniJur = 0m;
            try
            {
                decimal hijyu = PI_Hijyu;
                switch (PI_JurKeiFl)
                {
                    case FKDef.genmJurKeiFl.Kan:
                        // The density is scaled and rounded to four places before use, the same
                        // way as in the Maru case.
                        hijyu = Marume(hijyu * 3.1416m / 1000m, 4, true);
                        taniJur = Marume(Marume((PI_Sunpou1 - PI_Sunpou2) * PI_Sunpou2 * hijyu, 3, true) * PI_Sunpou4 / 1000m, 3, true);
                        break;
                    case FKDef.genmJurKeiFl.Maru:
                        hijyu = Marume(hijyu * 3.1416m / 1000m, 4, true);
                        taniJur = Marume(Marume(PI_Sunpou1 / 2m * (PI_Sunpou1 / 2m) * hijyu, 3, true) * PI_Sunpou4 / 1000m, 3, true);
                        break;
                    case FKDef.genmJurKeiFl.FlatBar:
                        // For example, dimensions 10 and 50, density 7.85 and length 1000 give 10
                        // × 50 × 7.85 / 1000 = 3.925, then × 1000 / 1000 = 3.925.
                        taniJur = Marume(Marume(PI_Sunpou1 * PI_Sunpou2 * hijyu / 1000m, 3, true) * PI_Sunpou4 / 1000m, 3, true);
                        break;
                    case FKDef.genmJurKeiFl.Ita:
                        // For example, 1000 and 2000 give an area factor of 2. Thickness 2 ×
                        // density 7.85 = 15.7, plus a zero coating gives 15.7, so the unit weight
                        // is 31.4.
                        decimal menseki = Marume(PI_Sunpou2 * PI_Sunpou4 / 1000000m, 4, true);
                        decimal syasi = Marume(PI_Sunpou1 * hijyu, 4, true) + PI_Metuke;
                        taniJur = Marume(menseki * syasi, 3, true);
                        break;
                    case FKDef.genmJurKeiFl.Rokkaku:
                        taniJur = Marume(Marume(PI_Sunpou1 / 2m * (PI_Sunpou1 / 2m) * 3.464m * hijyu / 1000m, 3, true) * PI_Sunpou4 / 1000m, 3, true);
                        break;
                    default:
                        // 重量数量・コイルなどは手入力の単位重量のまま
                        taniJur = PO_TaniJur;
                        break;
                }
                // Negative or oversized results silently become 0. Unlike the amount calculation,
                // no warning is raised.
                if (taniJur < 0m || taniJur > 999999.999999m) taniJur = 0m;
            }
            catch (OverflowException)
            {
                // Overflow is also zeroed silently; the message stays empty.
                taniJur = 0m;
            }
            catch (Exception ex)
            {
                msg = ExMsg(ex);
            }
            ShowCalcMsg(msg);
            PO_TaniJur = taniJur;
        }

        // 重量の算出（単位重量×員数、重量長さ数量は長さも掛ける）
        private void AutoCalc_Jur(FKDef.genmJurKeiFl PI_JurKeiFl, decimal PI_TaniJur, decimal PI_Sunpou4, decimal PI_Insu, FKDef.genmJurHsuFl PI_JurHsuFl, ref decimal PO_Jur)
        {
            string msg = "";
            decimal jur = 0m;
            try
            {
                decimal tani = PI_TaniJur;
                // NotNeed forces a negative sentinel so the multiplication is skipped and the
                // weight stays 0. JurNagasaSur turns the unit weight into a per-piece value using
                // length / 1000. Other classes use the unit weight as given.
                switch (PI_JurKeiFl)
                {
                    case FKDef.genmJurKeiFl.NotNeed:
                        tani = -1m;
                        break;
                    case FKDef.genmJurKeiFl.JurNagasaSur:
                        tani = Marume(PI_TaniJur * PI_Sunpou4 / 1000m, 3, true);
                        break;
                }
                // A negative unit weight from the input also leaves the weight at 0.
                if (tani >= 0m)
                {
                    decimal w = tani * PI_Insu;
                    // A rounding flag outside these four cases leaves jur at 0. For example, unit
                    // weight 3.925 × 4 pieces = 15.7, and MarumeJis to one place keeps 15.7.
                    switch (PI_JurHsuFl)
                    {
                        case FKDef.genmJurHsuFl.MarumeJis: jur = Marume(w, 1, true); break;
                        case FKDef.genmJurHsuFl.MarumeUpDown: jur = Round(w, 0, Com07.Com07_RoundKbn.UpDown, false); break;
                        case FKDef.genmJurHsuFl.UnyouJis: jur = Marume(w, FK01.gKetaJUR_SYOSU_CALC, false); break;
                        case FKDef.genmJurHsuFl.UnyouDown: jur = Round(w, FK01.gKetaJUR_SYOSU_CALC, Com07.Com07_RoundKbn.Down, false); break;
                    }
                }
                // Out-of-range weights are zeroed without a warning.
                if (jur < -9999999m || jur > 9999999m) jur = 0m;
            }
            catch (OverflowException)
            {
                jur = 0m;
            }
            catch (Exception ex)
            {
                msg = ExMsg(ex);
            }
            ShowCalcMsg(msg);
            PO_Jur = jur;
        }

        // 発注長さの算出（寸法4(長さ)×員数）
        private void AutoCalc_HtuNagasa(decimal PI_Sunpou4, decimal PI_Insu, ref decimal PO_Nagasa)
        {
            decimal nagasa;
            try
            {
                // For example, length 2000 × 3 pieces = 6000. No message is produced on any path;
                // an out-of-range result gives 0.
                nagasa = PI_Sunpou4 * PI_Insu;
                if (nagasa < -999999999m || nagasa > 9999999999m) nagasa = 0m;
            }
            catch (OverflowException)
            {
                nagasa = 0m;
            }
            PO_Nagasa = nagasa;
        }

        // 税抜単価から内税単価を算出
        private void AutoCalc_TankaUti(decimal PI_TankaNuki, decimal PI_Zeirit, FKDef.genmKngHsuFl PI_KngHsuFl, ref decimal PO_TankaKomu)
        {
            string msg = "";
            decimal komu = 0m;
            try
            {
                // For example, 1000 at rate 10 gives 1000 × 1.10 = 1100 before rounding to
                // gKetaTANKA_SYOSU_CALC places with the amount rounding flag.
                komu = Round(PI_TankaNuki * (1m + PI_Zeirit / 100m), FK01.gKetaTANKA_SYOSU_CALC, (Com07.Com07_RoundKbn)PI_KngHsuFl, true);
                // The upper bound here is 999,999,999, which is tighter than the one used for
                // amounts.
                if (komu < -999999999m || komu > 999999999m) throw new OverflowException();
            }
            catch (OverflowException)
            {
                komu = 0m;
                msg = "内税単価の自動計算でオーバーフローしました。\r\n単価を再入力してください";
            }
            catch (Exception ex)
            {
                msg = ExMsg(ex);
            }
            ShowCalcMsg(msg);
            PO_TankaKomu = komu;
        }

        // 課税区分・税率ごとの合計に行の金額を加える
        private void AddToTotalByZeirit(string PI_KazeiCd, string PI_KazeiRm, decimal PI_Zeirit, decimal PI_Kin, decimal PI_Zeioff, decimal PI_LineZei)
        {
            // Rows are keyed on the tax rate and the tax code together. Nothing here removes
            // entries, so repeated calls keep adding into the same totals.
            int idx = MDL_Main.g_TotalByZeirit.FindIndex(t => t.ZEIRIT == PI_Zeirit && t.KAZEI_CD == PI_KazeiCd);
            if (idx == -1)
            {
                var tot = new MDL_Main.typTotalByZeirit();
                tot.ZEIRIT = PI_Zeirit;
                tot.KAZEI_CD = PI_KazeiCd;
                // The tax remark is taken from the first line that creates the row and is never
                // updated afterwards.
                tot.KAZEI_RM = PI_KazeiRm;
                tot.KIN = PI_Kin;
                tot.ZEIOFF = PI_Zeioff;
                tot.ZEI = PI_LineZei;
                MDL_Main.g_TotalByZeirit.Add(tot);
            }
            else
            {
                // The element is read, changed and written back. Writing it back is what updates
                // the list when the element type is a value type.
                var tot = MDL_Main.g_TotalByZeirit[idx];
                tot.KIN += PI_Kin;
                tot.ZEIOFF += PI_Zeioff;
                tot.ZEI += PI_LineZei;
                MDL_Main.g_TotalByZeirit[idx] = tot;
            }
        }

        // 税率ごとの伝票消費税（一括税）と行別消費税との端数を求める
        private void CalcDenpyoZei(bool blnHasuuOnly = false)
        {
            // Handles each rate row on its own. With blnHasuuOnly, the stored IKKATUZEI is kept
            // and only the difference from the line taxes is recomputed.
            for (int i = 0; i < MDL_Main.g_TotalByZeirit.Count; i++)
            {
                var tot = MDL_Main.g_TotalByZeirit[i];
                decimal ikkatu;
                if (!blnHasuuOnly)
                {
                    switch (m_Target.TAX_PROC_FL)
                    {
                        case FKDef.genmTaxProcFl.DenUti:
                            // Tax-included case: the tax is extracted from the total. For example,
                            // 11000 at rate 10 gives 11000 × 10 / 110 = 1000.
                            ikkatu = tot.KIN * tot.ZEIRIT / (100m + tot.ZEIRIT);
                            break;
                        case FKDef.genmTaxProcFl.DenMeisaiSoto:
                            // Per-line external tax reuses the sum of the line taxes, so the
                            // difference comes only from what the rounding below changes.
                            ikkatu = tot.ZEI;
                            break;
                        default:
                            // Otherwise the tax is added on top. For example, 10000 at rate 10
                            // gives 1000.
                            ikkatu = tot.KIN * tot.ZEIRIT / 100m;
                            break;
                    }
                    // The slip's process flag picks the formula above, but the rounding to whole
                    // units uses the supplier's tax rounding flag.
                    ikkatu = Round(ikkatu, 0, (Com07.Com07_RoundKbn)m_Sirsk.TAX_HSU_FL, false);
                }
                else
                {
                    ikkatu = tot.IKKATUZEI;
                }
                tot.IKKATUZEI = ikkatu;
                // For example, three lines of 3333 at 10% whose line taxes total 999 give KIN 9999
                // and 999.9 before rounding. If rounding yields 1000, HasuuZei is 1.
                tot.HasuuZei = ikkatu - tot.ZEI;
                MDL_Main.g_TotalByZeirit[i] = tot;
            }
        }
    }
}
