using System;
using System.Windows.Forms;

namespace MiteRio
{
    public partial class FRM_D21_001 : FRM_COM01_001
	{
        private void SpdInput_On_HinCd_Clear(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string W_Err;
            bool W_Flg;

            W_Err = "";
            try
            {
                FarPoint.Win.Spread.SheetView W_Spd = spd1_Main;

                //品名略称、メーカー名、入数、ケース数、バラ数、作業数、置場名を初期化する
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.CaseSu].Dan, m_SpdInfo.Fld[(int)SpOn_Col.CaseSu].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.BaraSu].Dan, m_SpdInfo.Fld[(int)SpOn_Col.BaraSu].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.ZaiH].Dan, m_SpdInfo.Fld[(int)SpOn_Col.ZaiH].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Tana].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Tana].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.WorkCase].Dan, m_SpdInfo.Fld[(int)SpOn_Col.WorkCase].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.WorkBara].Dan, m_SpdInfo.Fld[(int)SpOn_Col.WorkBara].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.CaseIrisu].Dan, m_SpdInfo.Fld[(int)SpOn_Col.CaseIrisu].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.WeightIrisu].Dan, m_SpdInfo.Fld[(int)SpOn_Col.WeightIrisu].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.ShouK].Dan, m_SpdInfo.Fld[(int)SpOn_Col.ShouK].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Hatkzn].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Hatkzn].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.HatkznOld].Dan, m_SpdInfo.Fld[(int)SpOn_Col.HatkznOld].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Hatankazn].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Hatankazn].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.HinYomi].Dan, m_SpdInfo.Fld[(int)SpOn_Col.HinYomi].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.MakerNm].Dan, m_SpdInfo.Fld[(int)SpOn_Col.MakerNm].Retu, "", ref W_Flg);
                if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                {
                    W_Flg = false;
                    SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Sec].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Sec].Retu, "", ref W_Flg);
                    W_Flg = false;
                    SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Tie].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Tie].Retu, "", ref W_Flg);
                }

                if (FK01.gkinoHTU_USE_NOUKIMEISAI)
                {
                    W_Flg = false;
                    SpdComm.SetCellValue_Date(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Noukimei].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Noukimei].Retu, "", ref W_Flg);
                }

                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Tanka].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Tanka].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.TempKbn].Dan, m_SpdInfo.Fld[(int)SpOn_Col.TempKbn].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.TanKgo].Dan, m_SpdInfo.Fld[(int)SpOn_Col.TanKgo].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.WorkNagasa].Dan, m_SpdInfo.Fld[(int)SpOn_Col.WorkNagasa].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.StockSuu].Dan, m_SpdInfo.Fld[(int)SpOn_Col.StockSuu].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Bikou].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Bikou].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Soryou].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Soryou].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Hatsuu].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Hatsuu].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Idx].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Idx].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.RfTehaiKbn].Dan, m_SpdInfo.Fld[(int)SpOn_Col.RfTehaiKbn].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.HenPackSu].Dan, m_SpdInfo.Fld[(int)SpOn_Col.HenPackSu].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.AnkRecvFlg].Dan, m_SpdInfo.Fld[(int)SpOn_Col.AnkRecvFlg].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Boolean(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Changed].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Changed].Retu, false, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.JanHatKbn].Dan, m_SpdInfo.Fld[(int)SpOn_Col.JanHatKbn].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.AnkTehaiKbn].Dan, m_SpdInfo.Fld[(int)SpOn_Col.AnkTehaiKbn].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.AnkSendFlg].Dan, m_SpdInfo.Fld[(int)SpOn_Col.AnkSendFlg].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.JurKeiCate].Dan, m_SpdInfo.Fld[(int)SpOn_Col.JurKeiCate].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.TaniJur].Dan, m_SpdInfo.Fld[(int)SpOn_Col.TaniJur].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.ZeiKbn].Dan, m_SpdInfo.Fld[(int)SpOn_Col.ZeiKbn].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.HatKanjoKmk].Dan, m_SpdInfo.Fld[(int)SpOn_Col.HatKanjoKmk].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Zeiritsu].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Zeiritsu].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.HatukoKin].Dan, m_SpdInfo.Fld[(int)SpOn_Col.HatukoKin].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.TanOldKin].Dan, m_SpdInfo.Fld[(int)SpOn_Col.TanOldKin].Retu, 0m, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.RF_ShiryoNo].Dan, m_SpdInfo.Fld[(int)SpOn_Col.RF_ShiryoNo].Retu, "", ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.HatKanriKbn].Dan, m_SpdInfo.Fld[(int)SpOn_Col.HatKanriKbn].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.JurHsuKeta].Dan, m_SpdInfo.Fld[(int)SpOn_Col.JurHsuKeta].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.TankaInx].Dan, m_SpdInfo.Fld[(int)SpOn_Col.TankaInx].Retu, 1, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.TanOldZei].Dan, m_SpdInfo.Fld[(int)SpOn_Col.TanOldZei].Retu, 0, ref W_Flg);
                W_Flg = false;
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.OurHb].Dan, m_SpdInfo.Fld[(int)SpOn_Col.OurHb].Retu, 0, ref W_Flg);
                spd1_Main = W_Spd;

                SpdSetCellState_OneLine(PI_FirstRow);

                if (PI_RefreshTotal)
                {
                    RefreshTotal(PI_FirstRow);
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

        private void SpdInput_On_MeiNoukiYmd(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string W_Err = "";
            bool W_Chg = false;
            try
            {
                string W_Date;
                string W_ZeiKbn;
                string W_SkTgtDate;
                int W_Zeiritsu;
                FarPoint.Win.Spread.SheetView W_Spd = spd1_Main;

                W_Date = SpdComm.GetCellValue_Date(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Noukimei].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Noukimei].Retu);
                W_ZeiKbn = SpdComm.GetCellValue_String(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.ZeiKbn].Dan, m_SpdInfo.Fld[(int)SpOn_Col.ZeiKbn].Retu);
                if ((W_Date ?? "") != "")
                {
                    W_SkTgtDate = W_Date;
                }
                else
                {
                    W_SkTgtDate = m_KjnDate.TaxKjnYmd;
                }

                W_Zeiritsu = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, W_ZeiKbn, W_SkTgtDate);
                SpdComm.SetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Zeiritsu].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Zeiritsu].Retu, W_Zeiritsu, ref W_Chg);
                spd1_Main = W_Spd;
                if (W_Chg)
                {
                    SpdInput_On_Kin(PI_FirstRow, false);
                }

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
            FKDef.genmJurKeiFl WRC_JurKeiFlag = FKDef.genmJurKeiFl.NotNeed;
            try
            {
                decimal WRC_Tanka;
                decimal WRC_Nagasa_Wk;
                bool W_Flg;
                FarPoint.Win.Spread.SheetView W_Spd = spd1_Main;

                WRC_Case = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.CaseSu].Dan, m_SpdInfo.Fld[(int)SpOn_Col.CaseSu].Retu);
                WRC_Bara = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.BaraSu].Dan, m_SpdInfo.Fld[(int)SpOn_Col.BaraSu].Retu);
                WZaiH = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.ZaiH].Dan, m_SpdInfo.Fld[(int)SpOn_Col.ZaiH].Retu);
                WRC_Tana = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Tana].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Tana].Retu);
                WRC_Ttl = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.TaniJur].Dan, m_SpdInfo.Fld[(int)SpOn_Col.TaniJur].Retu);
                WRC_JurKeiFlag = (FKDef.genmJurKeiFl)SpdComm.GetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.JurKeiCate].Dan, m_SpdInfo.Fld[(int)SpOn_Col.JurKeiCate].Retu);
                WRC_Ook = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Taniryo_Fr].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Taniryo_Fr].Retu);
                WRC_Taka = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Atsusa].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Atsusa].Retu);
                WRC_Tanka = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Tanka].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Tanka].Retu);
                WRC_Nagasa_Wk = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.WorkNagasa].Dan, m_SpdInfo.Fld[(int)SpOn_Col.WorkNagasa].Retu);
                spd1_Main = W_Spd;
                if (WRC_JurKeiFlag != FKDef.genmJurKeiFl.NotNeed)
                    AutoCalc_TaniJur(WRC_Case, WRC_Bara, WZaiH, WRC_Tana, WRC_Ook, WRC_Taka, 0, WRC_JurKeiFlag, FKDef.genmLotFl.Normal, ref WRC_Ttl);

                if (PI_RefreshNagasa)
                {
                    AutoCalc_HtuNagasa(WRC_Tana, WRC_Tanka, ref WRC_Nagasa_Wk);
                }

                if (WRC_JurKeiFlag != FKDef.genmJurKeiFl.NotNeed)
                {
                    W_Spd = spd1_Main;
                    W_Flg = true;
                    SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.TaniJur].Dan, m_SpdInfo.Fld[(int)SpOn_Col.TaniJur].Retu, WRC_Ttl, ref W_Flg);
                    spd1_Main = W_Spd;
                    SpdInput_On_TaniJur(PI_FirstRow, PI_RefreshTotal);
                }

                W_Spd = spd1_Main;
                W_Flg = false;
                SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.WorkNagasa].Dan, m_SpdInfo.Fld[(int)SpOn_Col.WorkNagasa].Retu, WRC_Nagasa_Wk, ref W_Flg);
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

        private void SpdInput_On_TaniJur(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string W_Err = "";
            bool W_Chg = false;
            decimal WRC_Tanka;
            decimal WRC_Kin;
            decimal WRC_Tana;
            decimal WRC_TaniJur;
            FKDef.genmJurKeiFl WRC_JurKeiFlag = FKDef.genmJurKeiFl.NotNeed;
            FKDef.genmJurHsuFl WRC_JurHsu = FKDef.genmJurHsuFl.MarumeJis;
            try
            {
                FarPoint.Win.Spread.SheetView W_Spd = spd1_Main;

                WRC_Tanka = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Tanka].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Tanka].Retu);
                WRC_Kin = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.TanKgo].Dan, m_SpdInfo.Fld[(int)SpOn_Col.TanKgo].Retu);
                WRC_JurKeiFlag = (FKDef.genmJurKeiFl)SpdComm.GetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.JurKeiCate].Dan, m_SpdInfo.Fld[(int)SpOn_Col.JurKeiCate].Retu);
                WRC_Tana = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.Tana].Dan, m_SpdInfo.Fld[(int)SpOn_Col.Tana].Retu);
                WRC_TaniJur = SpdComm.GetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.TaniJur].Dan, m_SpdInfo.Fld[(int)SpOn_Col.TaniJur].Retu);
                WRC_JurHsu = (FKDef.genmJurHsuFl)SpdComm.GetCellValue_Integer(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.JurHsuKeta].Dan, m_SpdInfo.Fld[(int)SpOn_Col.JurHsuKeta].Retu);
                spd1_Main = W_Spd;
                if (WRC_JurKeiFlag != FKDef.genmJurKeiFl.NotNeed)
                    AutoCalc_Jur(WRC_JurKeiFlag, WRC_TaniJur, WRC_Tana, WRC_Tanka, WRC_JurHsu, ref WRC_Kin);
                if (WRC_JurKeiFlag != FKDef.genmJurKeiFl.NotNeed)
                {
                    W_Spd = spd1_Main;
                    SpdComm.SetCellValue_Decimal(ref W_Spd, PI_FirstRow + m_SpdInfo.Fld[(int)SpOn_Col.TanKgo].Dan, m_SpdInfo.Fld[(int)SpOn_Col.TanKgo].Retu, WRC_Kin, ref W_Chg);
                    spd1_Main = W_Spd;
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
                if ((W_Err ?? "") != "")
                {
                    MessageBox.Show(W_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }
    }
}
