/*
 * Row-level input handlers for the spread sheet spd1_Main, where one logical line spans several
 * sheet rows starting at PI_FirstRow and each field sits at PI_FirstRow plus its Dan offset in
 * column Retu, both taken from m_SpdInfo.Fld. Each handler copies spd1_Main into a local W_Spd,
 * reads or writes cells through SpdComm, then assigns W_Spd back to spd1_Main. Clearing resets a
 * row and its cell state. A date change recomputes the tax rate and amount. A dimension change
 * recomputes TaniJur and WorkNagasa and chains into SpdInput_On_TaniJur, which chains into
 * SpdInput_On_Jur. Each handler catches its own exceptions and shows them in a message box, so
 * callers continue after a failure.
 */
using System;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D21_001 : FRM_COM01_001
	{
        /// <summary>
        /// Resets every value cell of the line at PI_FirstRow to an empty default: decimals to 0m,
        /// strings to "", integers to 0 and Changed to false. It then refreshes the line's cell
        /// state and, unless PI_RefreshTotal is false, the totals. Callers that clear several lines
        /// can pass false and refresh the totals once themselves.
        /// </summary>
        private void SpdInput_On_HinCd_Clear(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string W_Err;
            bool W_Flg;

            // An empty W_Err means success; the finally block shows a message only when it holds
            // text.
            W_Err = "";
            try
            {
                // Each SpdComm call takes the sheet by ref, so work goes through this local, which
                // is assigned back to spd1_Main once all cells are set.
                FarPoint.Win.Spread.SheetView W_Spd = spd1_Main;

                //品名略称、メーカー名、入数、ケース数、バラ数、作業数、置場名を初期化する
                W_Flg = false;
                // W_Flg is set to false before every call because SpdComm receives it by ref. Its
                // value after the call is never read here, so a change to one cell has no effect
                // on the next.
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.CaseSu].Dan, m_SpdInfo.Fld[(int)fldId.CaseSu].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.BaraSu].Dan, m_SpdInfo.Fld[(int)fldId.BaraSu].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.ZaiH].Dan, m_SpdInfo.Fld[(int)fldId.ZaiH].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Tana].Dan, m_SpdInfo.Fld[(int)fldId.Tana].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.WorkCase].Dan, m_SpdInfo.Fld[(int)fldId.WorkCase].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.WorkBara].Dan, m_SpdInfo.Fld[(int)fldId.WorkBara].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.CaseIrisu].Dan, m_SpdInfo.Fld[(int)fldId.CaseIrisu].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.WeightIrisu].Dan, m_SpdInfo.Fld[(int)fldId.WeightIrisu].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.ShouK].Dan, m_SpdInfo.Fld[(int)fldId.ShouK].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Hatkzn].Dan, m_SpdInfo.Fld[(int)fldId.Hatkzn].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.HatkznOld].Dan, m_SpdInfo.Fld[(int)fldId.HatkznOld].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Hatankazn].Dan, m_SpdInfo.Fld[(int)fldId.Hatankazn].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.HinYomi].Dan, m_SpdInfo.Fld[(int)fldId.HinYomi].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.MakerNm].Dan, m_SpdInfo.Fld[(int)fldId.MakerNm].Retu, "", ref W_Flg);
                // Sec and Tie are cleared only when gunyUSE_SOUKO equals genmKyokaKbn.Ari.
                // Otherwise they keep their previous contents.
                if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                {
                    W_Flg = false;
                    SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Sec].Dan, m_SpdInfo.Fld[(int)fldId.Sec].Retu, "", ref W_Flg);
                    W_Flg = false;
                    SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Tie].Dan, m_SpdInfo.Fld[(int)fldId.Tie].Retu, "", ref W_Flg);
                }

                // The Noukimei date cell is cleared only when gkinoHTU_USE_NOUKIMEISAI is set.
                // With the flag off, an old date stays in the cell.
                if (FK01.gkinoHTU_USE_NOUKIMEISAI)
                {
                    W_Flg = false;
                    SpdComm.SetCellValue_Date(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Noukimei].Dan, m_SpdInfo.Fld[(int)fldId.Noukimei].Retu, "", ref W_Flg);
                }

                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Tanka].Dan, m_SpdInfo.Fld[(int)fldId.Tanka].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TempKbn].Dan, m_SpdInfo.Fld[(int)fldId.TempKbn].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TanKgo].Dan, m_SpdInfo.Fld[(int)fldId.TanKgo].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.WorkNagasa].Dan, m_SpdInfo.Fld[(int)fldId.WorkNagasa].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.StockSuu].Dan, m_SpdInfo.Fld[(int)fldId.StockSuu].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Bikou].Dan, m_SpdInfo.Fld[(int)fldId.Bikou].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Soryou].Dan, m_SpdInfo.Fld[(int)fldId.Soryou].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Hatsuu].Dan, m_SpdInfo.Fld[(int)fldId.Hatsuu].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Idx].Dan, m_SpdInfo.Fld[(int)fldId.Idx].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.RfTehaiKbn].Dan, m_SpdInfo.Fld[(int)fldId.RfTehaiKbn].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.HenPackSu].Dan, m_SpdInfo.Fld[(int)fldId.HenPackSu].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.AnkRecvFlg].Dan, m_SpdInfo.Fld[(int)fldId.AnkRecvFlg].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Boolean(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Changed].Dan, m_SpdInfo.Fld[(int)fldId.Changed].Retu, false, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JanHatKbn].Dan, m_SpdInfo.Fld[(int)fldId.JanHatKbn].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.AnkTehaiKbn].Dan, m_SpdInfo.Fld[(int)fldId.AnkTehaiKbn].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.AnkSendFlg].Dan, m_SpdInfo.Fld[(int)fldId.AnkSendFlg].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JurKeiCate].Dan, m_SpdInfo.Fld[(int)fldId.JurKeiCate].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TaniJur].Dan, m_SpdInfo.Fld[(int)fldId.TaniJur].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.ZeiKbn].Dan, m_SpdInfo.Fld[(int)fldId.ZeiKbn].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.HatKanjoKmk].Dan, m_SpdInfo.Fld[(int)fldId.HatKanjoKmk].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Zeiritsu].Dan, m_SpdInfo.Fld[(int)fldId.Zeiritsu].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.HatukoKin].Dan, m_SpdInfo.Fld[(int)fldId.HatukoKin].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TanOldKin].Dan, m_SpdInfo.Fld[(int)fldId.TanOldKin].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.RF_ShiryoNo].Dan, m_SpdInfo.Fld[(int)fldId.RF_ShiryoNo].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.HatKanriKbn].Dan, m_SpdInfo.Fld[(int)fldId.HatKanriKbn].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JurHsuKeta].Dan, m_SpdInfo.Fld[(int)fldId.JurHsuKeta].Retu, 0, ref W_Flg);
                W_Flg = false;
                // TankaInx is the only field reset to 1 rather than 0.
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TankaInx].Dan, m_SpdInfo.Fld[(int)fldId.TankaInx].Retu, 1, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TanOldZei].Dan, m_SpdInfo.Fld[(int)fldId.TanOldZei].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.OurHb].Dan, m_SpdInfo.Fld[(int)fldId.OurHb].Retu, 0, ref W_Flg);
                // Writes the locally edited sheet back before the helper calls below, which work
                // on spd1_Main.
                spd1_Main = W_Spd;

                // Runs after all values are reset, so the cell state is computed from the cleared
                // line.
                SpdSetCellState_OneLine(PI_FirstRow);

                if (PI_RefreshTotal)
                {
                    RefreshTotal(PI_FirstRow);
                }
            }
            catch (Exception ex)
            {
                // Frame 0 of a stack trace built inside this method is this method itself. The
                // message therefore names its declaring type and its name after the exception
                // text.
                System.Diagnostics.StackFrame sq = new System.Diagnostics.StackTrace().GetFrame(0);
                W_Err = ex.Message + "\r\n\r\n" + sq.GetMethod().ReflectedType.ToString() + "\r\n" + sq.GetMethod().Name;
            }
            finally
            {
                // The error is shown from finally and not rethrown, so a caller cannot tell that
                // the clear failed.
                if ((W_Err ?? "") != "")
                {
                    MessageBox.Show(W_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Recomputes the tax rate of a line after its detail delivery date changes. The rate is
        /// looked up for the line's ZeiKbn as of that date, or as of m_KjnDate.TaxKjnYmd when the
        /// date cell is empty. If writing the rate reports a change, the amount is recomputed and
        /// the totals are refreshed once.
        /// </summary>
        private void SpdInput_On_MeiNoukiYmd(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string W_Err = "";
            // Starts false and is passed by ref to the Zeiritsu write; both follow-up steps depend
            // on its value afterwards.
            bool W_Chg = false;
            try
            {
                string W_Date;
                string W_ZeiKbn;
                string W_SkTgtDate;
                int W_Zeiritsu;
                FarPoint.Win.Spread.SheetView W_Spd = spd1_Main;

                W_Date = SpdComm.GetCellValue_Date(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Noukimei].Dan, m_SpdInfo.Fld[(int)fldId.Noukimei].Retu);
                W_ZeiKbn = SpdComm.GetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.ZeiKbn].Dan, m_SpdInfo.Fld[(int)fldId.ZeiKbn].Retu);
                // A null date is treated the same as an empty one. Example: with an empty Noukimei
                // cell, the tax base date is m_KjnDate.TaxKjnYmd.
                if ((W_Date ?? "") != "")
                {
                    W_SkTgtDate = W_Date;
                }
                else
                {
                    W_SkTgtDate = m_KjnDate.TaxKjnYmd;
                }

                // The rate comes from m_KazeiAll, passed by ref, for this ZeiKbn and W_SkTgtDate.
                W_Zeiritsu = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, W_ZeiKbn, W_SkTgtDate);
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Zeiritsu].Dan, m_SpdInfo.Fld[(int)fldId.Zeiritsu].Retu, W_Zeiritsu, ref W_Chg);
                spd1_Main = W_Spd;
                // Passes false so SpdInput_On_Kin does not refresh the totals itself. They are
                // refreshed at most once, in the block below.
                if (W_Chg)
                {
                    SpdInput_On_Kin(PI_FirstRow, false);
                }

                // When the rate is unchanged, neither the amount nor the totals are touched, even
                // if PI_RefreshTotal is true.
                if (W_Chg)
                {
                    if (PI_RefreshTotal)
                    {
                        RefreshTotal(PI_FirstRow);
                    }
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sq = new System.Diagnostics.StackTrace().GetFrame(0);
                W_Err = ex.Message + "\r\n\r\n" + sq.GetMethod().ReflectedType.ToString() + "\r\n" + sq.GetMethod().Name;
            }
            finally
            {
                if ((W_Err ?? "") != "")
                {
                    MessageBox.Show(W_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Reacts to a change in quantities or dimensions on a line. When JurKeiCate is not
        /// NotNeed, it recomputes TaniJur from CaseSu, BaraSu, ZaiH, Tana, Taniryo_Fr and Atsusa,
        /// writes it and chains into SpdInput_On_TaniJur. When PI_RefreshNagasa is true, it also
        /// recomputes WorkNagasa from Tana and Tanka. WorkNagasa is written back in every case that
        /// gets past the reads.
        /// </summary>
        private void SpdInput_On_Sunpou(int PI_FirstRow, bool PI_RefreshTotal = true, bool PI_RefreshNagasa = false)
        {
            string W_Err = "";
            decimal WRC_Case;
            decimal WRC_Bara;
            decimal WZaiH;
            decimal WRC_Tana;
            decimal WRC_Ook;
            decimal WRC_Taka;
            decimal WRC_Ttl;
            // Set before the try and overwritten from the JurKeiCate cell, so the value in effect
            // is whatever that cell holds.
            FKDef.genmJurKeiFl WRC_JurKeiFlag = FKDef.genmJurKeiFl.NotNeed;
            try
            {
                decimal WRC_Tanka;
                decimal WRC_Nagasa_Wk;
                bool W_Flg;
                FarPoint.Win.Spread.SheetView W_Spd = spd1_Main;

                WRC_Case = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.CaseSu].Dan, m_SpdInfo.Fld[(int)fldId.CaseSu].Retu);
                WRC_Bara = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.BaraSu].Dan, m_SpdInfo.Fld[(int)fldId.BaraSu].Retu);
                WZaiH = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.ZaiH].Dan, m_SpdInfo.Fld[(int)fldId.ZaiH].Retu);
                WRC_Tana = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Tana].Dan, m_SpdInfo.Fld[(int)fldId.Tana].Retu);
                WRC_Ttl = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TaniJur].Dan, m_SpdInfo.Fld[(int)fldId.TaniJur].Retu);
                // The integer in the JurKeiCate cell is cast straight to genmJurKeiFl, so the cell
                // must hold a value of that enum.
                WRC_JurKeiFlag = (FKDef.genmJurKeiFl)SpdComm.GetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JurKeiCate].Dan, m_SpdInfo.Fld[(int)fldId.JurKeiCate].Retu);
                // WRC_Ook takes the Taniryo_Fr cell and WRC_Taka takes the Atsusa cell; both are
                // passed to AutoCalc_TaniJur in those positions.
                WRC_Ook = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Taniryo_Fr].Dan, m_SpdInfo.Fld[(int)fldId.Taniryo_Fr].Retu);
                WRC_Taka = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Atsusa].Dan, m_SpdInfo.Fld[(int)fldId.Atsusa].Retu);
                WRC_Tanka = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Tanka].Dan, m_SpdInfo.Fld[(int)fldId.Tanka].Retu);
                WRC_Nagasa_Wk = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.WorkNagasa].Dan, m_SpdInfo.Fld[(int)fldId.WorkNagasa].Retu);
                spd1_Main = W_Spd;
                // AutoCalc_TaniJur updates WRC_Ttl by ref, starting from the TaniJur value read
                // above. The seventh argument is fixed at 0 and the lot flag at genmLotFl.Normal.
                if (WRC_JurKeiFlag != FKDef.genmJurKeiFl.NotNeed)
                    AutoCalc_TaniJur(WRC_Case, WRC_Bara, WZaiH, WRC_Tana, WRC_Ook, WRC_Taka, 0, WRC_JurKeiFlag, FKDef.genmLotFl.Normal, ref WRC_Ttl);

                // Without PI_RefreshNagasa, WRC_Nagasa_Wk keeps the value read from the cell, and
                // the write at the end stores it back unchanged.
                if (PI_RefreshNagasa)
                {
                    AutoCalc_HtuNagasa(WRC_Tana, WRC_Tanka, ref WRC_Nagasa_Wk);
                }

                // With JurKeiCate equal to NotNeed, the TaniJur cell is left alone and nothing
                // downstream is recalculated.
                if (WRC_JurKeiFlag != FKDef.genmJurKeiFl.NotNeed)
                {
                    W_Spd = spd1_Main;
                    // W_Flg goes into the TaniJur write as true. The chained call below runs
                    // whatever value it holds afterwards.
                    W_Flg = true;
                    SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TaniJur].Dan, m_SpdInfo.Fld[(int)fldId.TaniJur].Retu, WRC_Ttl, ref W_Flg);
                    spd1_Main = W_Spd;
                    // SpdInput_On_TaniJur receives PI_RefreshTotal, so any totals refresh in this
                    // path happens inside that chain.
                    SpdInput_On_TaniJur(PI_FirstRow, PI_RefreshTotal);
                }

                // The sheet is fetched again from spd1_Main because the chained handler may have
                // written cells and reassigned spd1_Main. The older local copy is not reused.
                W_Spd = spd1_Main;
                W_Flg = false;
                // Runs after the TaniJur chain, so WorkNagasa is always the last cell this handler
                // writes.
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.WorkNagasa].Dan, m_SpdInfo.Fld[(int)fldId.WorkNagasa].Retu, WRC_Nagasa_Wk, ref W_Flg);
                spd1_Main = W_Spd;
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sq = new System.Diagnostics.StackTrace().GetFrame(0);
                W_Err = ex.Message + "\r\n\r\n" + sq.GetMethod().ReflectedType.ToString() + "\r\n" + sq.GetMethod().Name;
            }
            finally
            {
                if ((W_Err ?? "") != "")
                {
                    MessageBox.Show(W_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        /// <summary>
        /// Recomputes the amount held in TanKgo from TaniJur, Tana and Tanka, using the JurKeiCate
        /// category and the rounding mode in JurHsuKeta. Nothing is recomputed when JurKeiCate is
        /// NotNeed. SpdInput_On_Jur runs, with PI_RefreshTotal passed on, only when the TanKgo
        /// write reports a change.
        /// </summary>
        private void SpdInput_On_TaniJur(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string W_Err = "";
            // Starts false, and its value after the TanKgo write decides whether SpdInput_On_Jur
            // runs.
            bool W_Chg = false;
            decimal WRC_Tanka;
            decimal WRC_Kin;
            decimal WRC_Tana;
            decimal WRC_TaniJur;
            FKDef.genmJurKeiFl WRC_JurKeiFlag = FKDef.genmJurKeiFl.NotNeed;
            // The MarumeJis default is replaced by the cast value of the JurHsuKeta cell before it
            // is used.
            FKDef.genmJurHsuFl WRC_JurHsu = FKDef.genmJurHsuFl.MarumeJis;
            try
            {
                FarPoint.Win.Spread.SheetView W_Spd = spd1_Main;

                WRC_Tanka = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Tanka].Dan, m_SpdInfo.Fld[(int)fldId.Tanka].Retu);
                WRC_Kin = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TanKgo].Dan, m_SpdInfo.Fld[(int)fldId.TanKgo].Retu);
                WRC_JurKeiFlag = (FKDef.genmJurKeiFl)SpdComm.GetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JurKeiCate].Dan, m_SpdInfo.Fld[(int)fldId.JurKeiCate].Retu);
                WRC_Tana = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.Tana].Dan, m_SpdInfo.Fld[(int)fldId.Tana].Retu);
                WRC_TaniJur = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TaniJur].Dan, m_SpdInfo.Fld[(int)fldId.TaniJur].Retu);
                WRC_JurHsu = (FKDef.genmJurHsuFl)SpdComm.GetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.JurHsuKeta].Dan, m_SpdInfo.Fld[(int)fldId.JurHsuKeta].Retu);
                spd1_Main = W_Spd;
                // AutoCalc_Jur updates WRC_Kin by ref, starting from the current TanKgo value.
                if (WRC_JurKeiFlag != FKDef.genmJurKeiFl.NotNeed)
                    AutoCalc_Jur(WRC_JurKeiFlag, WRC_TaniJur, WRC_Tana, WRC_Tanka, WRC_JurHsu, ref WRC_Kin);
                if (WRC_JurKeiFlag != FKDef.genmJurKeiFl.NotNeed)
                {
                    W_Spd = spd1_Main;
                    // The local sheet is taken again from spd1_Main before the write, as in
                    // SpdInput_On_Sunpou.
                    SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)fldId.TanKgo].Dan, m_SpdInfo.Fld[(int)fldId.TanKgo].Retu, WRC_Kin, ref W_Chg);
                    spd1_Main = W_Spd;
                    // When the amount is unchanged, the chain stops here and the totals are not
                    // refreshed, whatever PI_RefreshTotal says.
                    if (W_Chg)
                    {
                        SpdInput_On_Jur(PI_FirstRow, PI_RefreshTotal);
                    }
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sq = new System.Diagnostics.StackTrace().GetFrame(0);
                W_Err = ex.Message + "\r\n\r\n" + sq.GetMethod().ReflectedType.ToString() + "\r\n" + sq.GetMethod().Name;
            }
            finally
            {
                // Errors raised inside the chained SpdInput_On_Jur are handled and shown by that
                // method itself if it follows the same pattern. This block shows only errors
                // caught here.
                if ((W_Err ?? "") != "")
                {
                    MessageBox.Show(W_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
    }
}
