using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_D21_001 : FRM_COM01_001
    {
        private int AddHtuBdLst_from_JyuBd(ref int PO_AddRowCnt, ref string PO_ErrMsg)
        {
            int num1 = -255;
            CLS_D06_Jyu.gtypJyuHd PO_JyuHd = new CLS_D06_Jyu.gtypJyuHd();
            CLS_D21_Htu.gtypHtuBd gtypHtuBd1 = new CLS_D21_Htu.gtypHtuBd();
            try
            {
                PO_AddRowCnt = 0;
                PO_ErrMsg = "";
                int num2 = this.m_HtuNew.Bd[this.m_HtuNew.Bd.Count - 1].LINE_NO;
                List<CLS_D06_Jyu.gtypSyukkaInfo> gtypSyukkaInfoList = (List<CLS_D06_Jyu.gtypSyukkaInfo>)null;
                int oneDenpyo = this.m_clsJyu.GetOneDenpyo(this.m_HtuNew.JDATA_NO, ref PO_JyuHd, ref PO_ErrMsg, false, ref gtypSyukkaInfoList);
                if (oneDenpyo != 0)
                {
                    if (oneDenpyo == 15)
                    {
                        num1 = 15;
                        PO_ErrMsg = "受注データ修正後に同時発注処理をするまでの間に、他端末もしくは自端末で\r\n当該の受注データが削除されました。";
                    }
                }
                else
                {
                    int num3 = PO_JyuHd.Bd.Count - 1;
                    for (int Index = 0; Index <= num3; ++Index)
                    {
                        CLS_D06_Jyu.gtypJyuBd gtypJyuBd2 = PO_JyuHd.Bd[Index];
                        if (Operators.CompareString(gtypJyuBd2.DENKU_CD, "490", false) != 0 && Operators.CompareString(gtypJyuBd2.SIRSK_CD, this.m_HtuNew.SIRSK_CD, false) == 0 && gtypJyuBd2.HDATA_NO == 0)
                        {
                            gtypHtuBd1.Initialize();
                            ++num2;
                            gtypHtuBd1.LINE_NO = num2;
                            string denkuCd = gtypJyuBd2.DENKU_CD;
                            if (Operators.CompareString(denkuCd, "410", false) != 0 && Operators.CompareString(denkuCd, "420", false) != 0)
                            {
                                if (Operators.CompareString(denkuCd, "412", false) == 0 || Operators.CompareString(denkuCd, "422", false) == 0)
                                {
                                    if (this.m_Target.GENKAKE_FL == FKDef.genmGenKakeFl.Cash)
                                        gtypHtuBd1.DENKU_CD = "022";
                                    else
                                        gtypHtuBd1.DENKU_CD = "012";
                                }
                                else if (Operators.CompareString(denkuCd, "413", false) == 0 || Operators.CompareString(denkuCd, "423", false) == 0)
                                {
                                    if (this.m_Target.GENKAKE_FL == FKDef.genmGenKakeFl.Cash)
                                        gtypHtuBd1.DENKU_CD = "023";
                                    else
                                        gtypHtuBd1.DENKU_CD = "013";
                                }
                                else
                                {
                                    PO_ErrMsg = "システムエラーです。\r\n発注対象の受注明細に予期しない伝区が入力されています。\r\n（受注No＝" + PO_JyuHd.JYU_NO + "\r\n  受注データNo＝" + Conversions.ToString(PO_JyuHd.JDATA_NO) + "\r\n\u3000受注明細SEQ＝" + Conversions.ToString(gtypJyuBd2.JMEI_SEQ) + "\r\n\u3000受注行No＝" + Conversions.ToString(gtypJyuBd2.LINE_NO) + "\r\n\u3000伝区コード＝" + gtypJyuBd2.DENKU_CD + "\r\n\u3000伝区略称＝" + gtypJyuBd2.DENKU_RM + "）";
                                    return num1;
                                }
                            }
                            else if (this.m_Target.GENKAKE_FL == FKDef.genmGenKakeFl.Cash)
                                gtypHtuBd1.DENKU_CD = "020";
                            else
                                gtypHtuBd1.DENKU_CD = "010";
                            int denkuIdx = FK07.FK07_GetDenkuIdx(ref this.m_DenkuHtu, gtypHtuBd1.DENKU_CD);
                            if (denkuIdx == -1)
                            {
                                PO_ErrMsg = "システムエラーです。\r\n伝区マスタに伝区コード＝" + gtypHtuBd1.DENKU_CD + "のレコードがありません。";
                                return num1;
                            }
                            else
                            {
                                gtypHtuBd1.DENKU_RM = this.m_DenkuHtu[denkuIdx].DENKU_RM;
                                gtypHtuBd1.NYUUKA_FL = FKDef.genmNyuukaFl.Mi;
                                gtypHtuBd1.SOUKO_CD = gtypJyuBd2.SOUKO_CD;
                                gtypHtuBd1.SOUKO_RM = gtypJyuBd2.SOUKO_RM;
                                gtypHtuBd1.Sou_JIGYOU_CD = gtypJyuBd2.Sou_JIGYOU_CD;
                                gtypHtuBd1.HIN_CD = gtypJyuBd2.HIN_CD;
                                gtypHtuBd1.HIN_NM1 = gtypJyuBd2.HIN_NM1;
                                gtypHtuBd1.KIKAKU = gtypJyuBd2.KIKAKU;
                                gtypHtuBd1.Kou_HIJYU = gtypJyuBd2.Kou_HIJYU;
                                gtypHtuBd1.Hyo_METUKE = gtypJyuBd2.Hyo_METUKE;
                                gtypHtuBd1.Hin_JIGYOU_CD = gtypJyuBd2.Hin_JIGYOU_CD;
                                gtypHtuBd1.Hin_SYOKEIHI_FL = 0;
                                gtypHtuBd1.Hin_JUR_HSU_FL = gtypJyuBd2.Hin_JUR_HSU_FL;
                                gtypHtuBd1.Hin_KAZEI_SIRCD = gtypJyuBd2.Hin_KAZEI_SIRCD;
                                gtypHtuBd1.Hin_LOT_FL = gtypJyuBd2.Hin_LOT_FL;
                                gtypHtuBd1.Hin_ZAIKO_YOUHI = gtypJyuBd2.Hin_ZAIKO_YOUHI;
                                gtypHtuBd1.Hin_SUR_KANRI_KBN = gtypJyuBd2.Hin_SUR_KANRI_KBN;
                                gtypHtuBd1.HIN_SYU_CD = gtypJyuBd2.HIN_SYU_CD;
                                gtypHtuBd1.HIN_SYU_RM = gtypJyuBd2.HIN_SYU_RM;
                                gtypHtuBd1.HIN_SYU_BNR = gtypJyuBd2.HIN_SYU_BNR;
                                if (Operators.CompareString(Strings.Trim(gtypJyuBd2.NOUKI_YMD), "", false) != 0)
                                    gtypHtuBd1.NOUKI_YMD = Com06.Com06_ToDate(gtypJyuBd2.NOUKI_YMD, Com06.DATESTR_TYPE.YMD).AddDays((double)checked(gtypJyuBd2.Hin_LEAD_TIME * -1)).ToString("yyyyMMdd", (IFormatProvider)DateTimeFormatInfo.InvariantInfo);
                                gtypHtuBd1.INSU = gtypJyuBd2.INSU;
                                gtypHtuBd1.SUR_TANI_NM = gtypJyuBd2.SUR_TANI_NM;
                                gtypHtuBd1.JUR = gtypJyuBd2.JUR;
                                gtypHtuBd1.HTU_NAGASA = gtypJyuBd2.JYU_NAGASA;
                                if (this.m_Target.KAKOU_FL == FKDef.genmKakouFl.Kakou)
                                    gtypHtuBd1.G_TANKA_KBN = "P";
                                else
                                    gtypHtuBd1.G_TANKA_KBN = gtypJyuBd2.G_TANKA_KBN;
                                gtypHtuBd1.BIKOU = gtypJyuBd2.BIKOU;
                                gtypHtuBd1.JDATA_NO = PO_JyuHd.JDATA_NO;
                                gtypHtuBd1.JYU_NO = PO_JyuHd.JYU_NO;
                                gtypHtuBd1.JMEI_SEQ = gtypJyuBd2.JMEI_SEQ;
                                gtypHtuBd1.JLINE_NO = gtypJyuBd2.LINE_NO;
                                gtypHtuBd1.CHOKUSO_FL = gtypJyuBd2.CHOKUSO_FL;
                                gtypHtuBd1.Kei_JUR_KEI_FL = gtypJyuBd2.Kei_JUR_KEI_FL;
                                gtypHtuBd1.TANI_JUR = gtypJyuBd2.TANI_JUR;
                                gtypHtuBd1.DOUJIHTU_JDATA_NO = PO_JyuHd.JDATA_NO;
                                gtypHtuBd1.DOUJIHTU_JMEI_SEQ = gtypJyuBd2.JMEI_SEQ;
                                gtypHtuBd1.KAZEI_CD = Operators.CompareString(gtypJyuBd2.KAZEI_CD, FK01.gunyHIKZI_URI_CD, false) != 0 ? FK01.gunyKAZEI_SIR_CD : FK01.gunyHIKZI_SIR_CD;
                                FK07.FK07_GetKazeiIdx(ref this.m_KazeiSir, gtypHtuBd1.KAZEI_CD);
                                string str;
                                if (Operators.CompareString(Strings.Trim(gtypHtuBd1.NOUKI_YMD), "", false) != 0)
                                    str = gtypHtuBd1.NOUKI_YMD;
                                else
                                    str = this.m_KjnDate.TaxKjnYmd;
                                gtypHtuBd1.ZEIRIT = MDL_FK14.FK14_GetZeirit(ref this.m_KazeiAll, gtypHtuBd1.KAZEI_CD, str);
                                if (Operators.CompareString(gtypHtuBd1.G_TANKA_KBN, "K", false) == 0)
                                    gtypHtuBd1.SUR = gtypHtuBd1.JUR;
                                else
                                    gtypHtuBd1.SUR = gtypHtuBd1.INSU;
                                string denkuCd1 = gtypHtuBd1.DENKU_CD;
                                if (Operators.CompareString(denkuCd1, "010", false) == 0 || Operators.CompareString(denkuCd1, "020", false) == 0)
                                {
                                    if (FK01.gkinoHTU_USE_GENKATOTANKA && Operators.CompareString(gtypHtuBd1.G_TANKA_KBN, gtypJyuBd2.G_TANKA_KBN, false) == 0)
                                        gtypHtuBd1.TANKA = gtypJyuBd2.GENTANKA;
                                    else
                                        FK08.GetSirTnk(this.m_FK08SirTnkArg, gtypHtuBd1.HIN_CD, gtypHtuBd1.G_TANKA_KBN, ref gtypHtuBd1.TANKA, FKDef.genmKakerituYouhi.NotNeed);
                                }
                                else
                                    gtypHtuBd1.TANKA = gtypJyuBd2.TANKA;
                                string denkuCd2 = gtypHtuBd1.DENKU_CD;
                                if (Operators.CompareString(denkuCd2, "010", false) == 0 || Operators.CompareString(denkuCd2, "020", false) == 0)
                                    gtypHtuBd1.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(Convert.ToDouble(Decimal.Multiply(gtypHtuBd1.SUR, gtypHtuBd1.TANKA)), 0, (Com07.Com07_RoundKbn)this.m_HtuNew.KNG_HSU_FL, true));
                                else if (Decimal.Compare(gtypHtuBd1.TANKA, Decimal.Zero) == 0 || Decimal.Compare(gtypHtuBd1.SUR, Decimal.Zero) == 0)
                                    gtypHtuBd1.KIN = gtypJyuBd2.KIN;
                                else
                                    gtypHtuBd1.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(Convert.ToDouble(Decimal.Multiply(gtypHtuBd1.SUR, gtypHtuBd1.TANKA)), 0, (Com07.Com07_RoundKbn)this.m_HtuNew.KNG_HSU_FL, true));
                                gtypHtuBd1.IKKATUZEI = new Decimal(0);
                                this.AutoCalc_LineZei(gtypHtuBd1.KIN, this.m_Target.TAX_PROC_FL, this.m_HtuNew.TAX_HSU_FL, gtypHtuBd1.ZEIRIT, ref gtypHtuBd1.ZEIOFF, ref gtypHtuBd1.ZEI);
                                this.m_HtuNew.Bd.Add(gtypHtuBd1);
                                PO_AddRowCnt = checked(PO_AddRowCnt + 1);
                            }
                        }
                    }
                    num1 = 0;
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exception = ex;
                StackFrame frame = new StackTrace().GetFrame(0);
                PO_ErrMsg = exception.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            return num1;
        }

        private int ReplaceHdFields_ForSirskChanging(ref string PO_ErrMsg)
        {
            bool flag = false;
            int num1 = -255;
            FK02.gtypChokuso_Rec chokuso_Rec = new FK02.gtypChokuso_Rec();
            try
            {
                this.m_HtuNew.SIRSK_CD = this.m_Sirsk.CD.Trim();
                this.m_HtuNew.SIRSK_NM1 = this.m_Sirsk.NM1.Trim();
                this.m_HtuNew.SIRSK_NM2 = this.m_Sirsk.NM2.Trim();
                this.m_HtuNew.SIRSK_RM = this.m_Sirsk.RM.Trim();
                this.m_HtuNew.KNG_HSU_FL = this.m_Sirsk.KNG_HSU_FL;
                this.m_HtuNew.TAX_HSU_FL = this.m_Sirsk.TAX_HSU_FL;
                this.m_HtuNew.CNTER_Sir = this.m_Sirsk.CNTER;
                if (FK01.gunyINP_TAN_KBN == FKDef.genmInpTanKbn.Login)
                    this.m_HtuNew.TAN_CD = FK01.gstrInpMan;
                else
                    this.m_HtuNew.TAN_CD = Strings.Trim(this.m_Sirsk.EIG_TNT_CD);
                if (FK02.FK02_Search_Tanto(this.m_HtuNew.TAN_CD, false, FK02.FK02Siyokbn.SiyoAll, "", "") >= 0)
                {
                    this.m_Tanto = FK02.gusrFK02_Tanto;
                    this.m_HtuNew.TAN_RM = this.m_Tanto.TAN_RM;
                    this.m_HtuNew.BUKA_CD = this.m_Tanto.BUKA_CD;
                    this.m_HtuNew.JIGYOU_CD = this.m_Tanto.JIGYOU_CD;
                    this.m_HtuNew.JIGYOU_RM = this.m_Tanto.JIGYOU_RM;
                    this.m_HtuNew.GOTANTOU = "";
                    this.m_HtuNew.CHOKUSO_CD = "";
                    this.m_HtuNew.CHOKUSO_NM1 = "";
                    this.m_HtuNew.CHOKUSO_NM2 = "";
                    this.m_HtuNew.POST_NO = "";
                    this.m_HtuNew.ADR1 = "";
                    this.m_HtuNew.ADR2 = "";
                    this.m_HtuNew.TELNO = "";
                    if (FK01.gkinoHTU_USE_CHOKUSOSAKI && flag)
                    {
                        if (this.GetChokusosaki_HindoMax(this.m_Sirsk.CD, ref chokuso_Rec, ref PO_ErrMsg) < 0)
                            return num1;
                        if (Operators.CompareString(chokuso_Rec.CHOKUSO_CD, "", false) != 0)
                        {
                            this.m_HtuNew.CHOKUSO_CD = chokuso_Rec.CHOKUSO_CD;
                            this.m_HtuNew.CHOKUSO_NM1 = chokuso_Rec.CHOKUSO_NM1;
                            this.m_HtuNew.CHOKUSO_NM2 = chokuso_Rec.CHOKUSO_NM2;
                            if (FK01.gkinoHTU_USE_CHOKUSOSAKIADR)
                            {
                                this.m_HtuNew.POST_NO = chokuso_Rec.POST_NO;
                                this.m_HtuNew.ADR1 = chokuso_Rec.ADR1;
                                this.m_HtuNew.ADR2 = chokuso_Rec.ADR2;
                                this.m_HtuNew.TELNO = chokuso_Rec.TELNO;
                            }
                        }
                    }
                    if (FK01.gkinoHTU_USE_TIKU)
                    {
                        this.m_HtuNew.TIKU_CD = Strings.Trim(this.m_Sirsk.TIKU_CD);
                        this.m_HtuNew.TIKU_NM = Strings.Trim(this.m_Sirsk.TIKU_NM);
                    }
                    else
                    {
                        this.m_HtuNew.TIKU_CD = "";
                        this.m_HtuNew.TIKU_NM = "";
                    }
                    this.m_HtuNew.KENMEI = "";
                    this.m_HtuNew.TEKI_CD = "";
                    this.m_HtuNew.TEKI_NM1 = "";
                    this.m_HtuNew.TEKI_NM2 = "";
                    this.m_HtuNew.MEMO = "";
                    this.m_HtuNew.FILE_PATH = "";
                    this.m_HtuNew.PROJ_CD = "";
                    num1 = 0;
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exception = ex;
                StackFrame frame = new StackTrace().GetFrame(0);
                PO_ErrMsg = exception.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            return num1;
        }

        private int ReplaceDenku_ForGenkakeFlChanging(ref string PO_ErrMsg)
        {
            int num1 = -255;
            CLS_D21_Htu.gtypHtuBd gtypHtuBd = new CLS_D21_Htu.gtypHtuBd();
            try
            {
                int num2 = this.m_HtuNew.Bd.Count - 1;
                int Index = 0;
                while (Index <= num2)
                {
                    gtypHtuBd = this.m_HtuNew.Bd[Index];
                    bool flag = false;
                    switch (gtypHtuBd.DENKU_CD)
                    {
                        case "010":
                        case "020":
                            if (this.m_Target.GENKAKE_FL == FKDef.genmGenKakeFl.Cash)
                                gtypHtuBd.DENKU_CD = "020";
                            else
                                gtypHtuBd.DENKU_CD = "010";
                            break;
                        case "012":
                        case "022":
                            if (this.m_Target.GENKAKE_FL == FKDef.genmGenKakeFl.Cash)
                                gtypHtuBd.DENKU_CD = "022";
                            else
                                gtypHtuBd.DENKU_CD = "012";
                            break;
                        case "013":
                        case "023":
                            if (this.m_Target.GENKAKE_FL == FKDef.genmGenKakeFl.Cash)
                                gtypHtuBd.DENKU_CD = "023";
                            else
                                gtypHtuBd.DENKU_CD = "013";
                            break;
                        case "090":
                        case "014":
                            break;
                        case "965":
                        case "975":
                            if (this.m_Target.GENKAKE_FL == FKDef.genmGenKakeFl.Cash)
                                gtypHtuBd.DENKU_CD = "975";
                            else
                                gtypHtuBd.DENKU_CD = "965";
                            flag = true;
                            break;
                        default:
                            PO_ErrMsg = "システムエラーです。\r\n複写元の伝票の明細に予期しない伝区「" + gtypHtuBd.DENKU_CD + "」が設定されています。";
                            return num1;
                    }
                    if (!flag)
                    {
                        int denkuIdx = FK07.FK07_GetDenkuIdx(ref this.m_DenkuHtu, gtypHtuBd.DENKU_CD);
                        if (denkuIdx == -1)
                        {
                            PO_ErrMsg = "システムエラーです。\r\n伝区マスタに伝区コード＝" + gtypHtuBd.DENKU_CD + "のレコードがありません。";
                            return num1;
                        }
                        else
                            gtypHtuBd.DENKU_RM = this.m_DenkuHtu[denkuIdx].DENKU_RM;
                    }
                    else
                        gtypHtuBd.DENKU_RM = "";
                    this.m_HtuNew.Bd[Index] = gtypHtuBd;
                    checked { ++Index; }
                }
                num1 = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exception = ex;
                StackFrame frame = new StackTrace().GetFrame(0);
                PO_ErrMsg = exception.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            return num1;
        }

        private int ReCalcKinFields_ForTaxProcFlChanging(ref string PO_ErrMsg)
        {
            int num1 = -255;
            CLS_D21_Htu.gtypHtuBd gtypHtuBd = new CLS_D21_Htu.gtypHtuBd();
            List<int> intList = new List<int>();
            decimal POKingk = new Decimal(0);
            decimal POZeigk = new Decimal(0);
            try
            {
                PO_ErrMsg = "";
                int num2 = this.m_HtuNew.Bd.Count - 1;
                int Index1 = 0;
                while (Index1 <= num2)
                {
                    gtypHtuBd = this.m_HtuNew.Bd[Index1];
                    gtypHtuBd.HMEI_SEQ = 0;
                    gtypHtuBd.JDATA_NO = 0;
                    gtypHtuBd.JYU_NO = "";
                    gtypHtuBd.JMEI_SEQ = 0;
                    gtypHtuBd.JLINE_NO = 0;
                    gtypHtuBd.NYUUKA_FL = FKDef.genmNyuukaFl.Mi;
                    gtypHtuBd.TRK_YMD = "";
                    gtypHtuBd.MNT_YMD = "";
                    gtypHtuBd.CHG_YMD = "";
                    gtypHtuBd.INPMAN = "";
                    gtypHtuBd.CNTER = -1;
                    gtypHtuBd.NyuukaCnt = 0;
                    gtypHtuBd.NyuukaInsu = new Decimal(0);
                    gtypHtuBd.NyuukaJur = new Decimal(0);
                    gtypHtuBd.NyuukaNagasa = new Decimal(0);
                    gtypHtuBd.NyuukaKin = new Decimal(0);
                    if (gtypHtuBd.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO)
                    {
                        intList.Add(Index1);
                    }
                    else
                    {
                        string str;
                        if (Operators.CompareString(gtypHtuBd.NOUKI_YMD.Trim(), "", false) != 0)
                            str = gtypHtuBd.NOUKI_YMD;
                        else
                            str = this.m_KjnDate.TaxKjnYmd;
                        gtypHtuBd.ZEIRIT = MDL_FK14.FK14_GetZeirit(ref this.m_KazeiAll, gtypHtuBd.KAZEI_CD, str);
                        if (MDL_Main.g_CopySetting.Old_TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti && this.m_Target.TAX_PROC_FL != FKDef.genmTaxProcFl.DenUti)
                        {
                            Com07.COM07_CalcZeiOff(gtypHtuBd.TANKA, new Decimal(gtypHtuBd.ZEIRIT), Com07.Com07_Zeikbn.Uti, (Com07.Com07_RoundKbn)this.m_Sirsk.TAX_HSU_FL, ref POKingk, ref POZeigk);
                            gtypHtuBd.TANKA = POKingk;
                        }
                        else if (MDL_Main.g_CopySetting.Old_TAX_PROC_FL != FKDef.genmTaxProcFl.DenUti && this.m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                        {
                            Com07.COM07_CalcZeiOff(gtypHtuBd.TANKA, new Decimal(gtypHtuBd.ZEIRIT), Com07.Com07_Zeikbn.Soto, (Com07.Com07_RoundKbn)this.m_Sirsk.TAX_HSU_FL, ref POKingk, ref POZeigk);
                            gtypHtuBd.TANKA = Decimal.Add(POKingk, POZeigk);
                        }
                        if (Operators.CompareString(gtypHtuBd.G_TANKA_KBN, "K", false) == 0)
                            gtypHtuBd.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(Convert.ToDouble(Decimal.Multiply(gtypHtuBd.JUR, gtypHtuBd.TANKA)), 0, (Com07.Com07_RoundKbn)this.m_Sirsk.KNG_HSU_FL, true));
                        else
                            gtypHtuBd.KIN = Conversions.ToDecimal(Com07.COM07_RoundDecimal(Convert.ToDouble(Decimal.Multiply(gtypHtuBd.SUR, gtypHtuBd.TANKA)), 0, (Com07.Com07_RoundKbn)this.m_Sirsk.KNG_HSU_FL, true));
                        this.AutoCalc_LineZei(gtypHtuBd.KIN, this.m_Target.TAX_PROC_FL, this.m_Sirsk.TAX_HSU_FL, gtypHtuBd.ZEIRIT, ref gtypHtuBd.ZEIOFF, ref gtypHtuBd.ZEI);
                        gtypHtuBd.IKKATUZEI = new Decimal(0);
                        this.AddToTotalByZeirit(gtypHtuBd.KAZEI_CD, gtypHtuBd.KAZEI_RM, gtypHtuBd.ZEIRIT, gtypHtuBd.KIN, gtypHtuBd.ZEIOFF, gtypHtuBd.ZEI);
                    }
                    this.m_HtuNew.Bd[Index1] = gtypHtuBd;
                    checked { ++Index1; }
                }
                if (intList.Count > 0)
                {
                    int num3 = intList.Count - 1;
                    int index = num3;
                    while (index >= 0)
                    {
                        this.m_HtuNew.Bd.RemoveAt(intList[index]);
                        checked { --index; }
                    }
                }
                this.CalcDenpyoZei(false);
                num1 = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exception = ex;
                StackFrame frame = new StackTrace().GetFrame(0);
                PO_ErrMsg = exception.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            return num1;
        }

        private int PullOutTaxInfoFromBdList_ForCopyAdd(ref bool PO_ExistTaxLine, ref string PO_ErrMsg)
        {
            int num1 = -255;
            CLS_D21_Htu.gtypHtuBd gtypHtuBd = new CLS_D21_Htu.gtypHtuBd();
            List<int> intList = new List<int>();
            try
            {
                PO_ExistTaxLine = false;
                PO_ErrMsg = "";
                int num2 = this.m_HtuNew.Bd.Count - 1;
                int Index = 0;
                while (Index <= num2)
                {
                    gtypHtuBd = this.m_HtuNew.Bd[Index];
                    gtypHtuBd.HMEI_SEQ = 0;
                    gtypHtuBd.JDATA_NO = 0;
                    gtypHtuBd.JYU_NO = "";
                    gtypHtuBd.JMEI_SEQ = 0;
                    gtypHtuBd.JLINE_NO = 0;
                    gtypHtuBd.NYUUKA_FL = FKDef.genmNyuukaFl.Mi;
                    gtypHtuBd.TRK_YMD = "";
                    gtypHtuBd.MNT_YMD = "";
                    gtypHtuBd.CHG_YMD = "";
                    gtypHtuBd.INPMAN = "";
                    gtypHtuBd.CNTER = -1;
                    gtypHtuBd.NyuukaCnt = 0;
                    gtypHtuBd.NyuukaInsu = new Decimal(0);
                    gtypHtuBd.NyuukaJur = new Decimal(0);
                    gtypHtuBd.NyuukaNagasa = new Decimal(0);
                    gtypHtuBd.NyuukaKin = new Decimal(0);
                    if (gtypHtuBd.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO)
                    {
                        intList.Add(Index);
                    }
                    else
                    {
                        this.AutoCalc_LineZei(gtypHtuBd.KIN, this.m_Target.TAX_PROC_FL, this.m_Sirsk.TAX_HSU_FL, gtypHtuBd.ZEIRIT, ref gtypHtuBd.ZEIOFF, ref gtypHtuBd.ZEI);
                        this.AddToTotalByZeirit(gtypHtuBd.KAZEI_CD, gtypHtuBd.KAZEI_RM, gtypHtuBd.ZEIRIT, gtypHtuBd.KIN, gtypHtuBd.ZEIOFF, gtypHtuBd.ZEI);
                    }
                    this.m_HtuNew.Bd[Index] = gtypHtuBd;
                    checked { ++Index; }
                }
                if (intList.Count > 0)
                {
                    PO_ExistTaxLine = true;
                    int num3 = intList.Count - 1;
                    int index = num3;
                    while (index >= 0)
                    {
                        CLS_D21_Htu.gtypHtuBd gtypHtuBd2 = this.m_HtuNew.Bd[intList[index]];
                        this.m_TaxLineOldData.Add(gtypHtuBd2);
                        this.m_HtuNew.Bd.RemoveAt(intList[index]);
                        checked { --index; }
                    }
                }
                if (this.m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                    this.CalcDenpyoZei(false);
                num1 = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception exception = ex;
                StackFrame frame = new StackTrace().GetFrame(0);
                PO_ErrMsg = exception.Message + "\r\n\r\n" + frame.GetMethod().ReflectedType.ToString() + "\r\n" + frame.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            return num1;
        }
    }
}
