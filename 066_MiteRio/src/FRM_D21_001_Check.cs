// Part 066 (D21 発注入力): checks and reads of FRM_D21_001 that its files call and no file of the first
// commit holds: the production-linked order check (ErrCheck_PrdDoujiHtu_1, the counterpart of
// ErrCheck_JyuDouji_1), the received quantities per order line (CalcNyuukaSurByHMeiSeq, from
// D23_HTU_NYUUKA) and the stock check of a line (ZaikoCheck, through FK13_ZAIKO).
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_D21_001
    {
        // 生産同時発注：生産データ（PI_PDataNo）の指定明細から、仕入先 PI_SirskCd の発注データを作る
        private int ErrCheck_PrdDoujiHtu_1(string PI_SirskCd, int PI_PDataNo, List<int> PI_PMeiSeqLst, ref string PO_ErrMsg)
        {
            // Callers get 0 on success, 15 with PO_ErrMsg set when a record has vanished, and -255
            // otherwise, including any exception, whose text comes from ExMsg.
            try
            {
                PO_ErrMsg = "";
                // PDATA_NO is stored before any lookup, so the edit target holds the production
                // data number even if a later step returns early.
                m_Target.PDATA_NO = PI_PDataNo;

                // Unless the numbering method is Nyuryoku, the slip number already held in
                // m_Saiban.DEN_NO is put into txtHtuNo. Modified is then reset so the control does
                // not report this filled-in value as changed.
                if (m_Saiban.SAIBANHOU != FKDef.genmSaibanHou.Nyuryoku)
                {
                    txtHtuNo.Text = Conversions.ToString(m_Saiban.DEN_NO);
                    txtHtuNo.Modified = false;
                }

                // The supplier is looked up among SiyoOn records with an empty payee code, so
                // GetSirskStruct takes m_Sihsk from the supplier's OyaData. Only a 15 gets a
                // message here. For other non-zero codes, GetSirskStruct may already have shown
                // its own message box.
                int iRet = GetSirskStruct(PI_SirskCd, "", MstDef.defFindSiyoKbn.SiyoOn);
                if (iRet != 0)
                {
                    if (iRet == 15)
                    {
                        PO_ErrMsg = "システムエラーです。\r\nこの仕入先のマスタデータが削除されています。";
                        return 15;
                    }
                    return -255;
                }
                txtSirskCd.Text = m_Sirsk.CD.Trim();
                txtSirskCd.Modified = false;
                txtSirskNm1.Text = m_Sirsk.NM1.Trim();
                txtSirskNm2.Text = m_Sirsk.NM2.Trim();
                SetZeiKbnText(m_Sirsk.GENKAKE_FL, m_Sirsk.TAX_PROC_FL);

                // KAKOU_FL becomes Kakou only when the supplier's KAKOU_PRN_FL is Common; every
                // other value gives Sir.
                m_Target.GENKAKE_FL = m_Sirsk.GENKAKE_FL;
                m_Target.TAX_PROC_FL = m_Sirsk.TAX_PROC_FL;
                m_Target.KAKOU_FL = m_Sirsk.KAKOU_PRN_FL != FKDef.genmKakouPrnFl.Common ? FKDef.genmKakouFl.Sir : FKDef.genmKakouFl.Kakou;

                // The supplier's price settings are copied into m_FK08SirTnkArg before
                // MakeHtuData_From_PrdData runs. The tax type is Komi only for DenUti and Nuki for
                // every other tax mode.
                m_FK08SirTnkArg.SIRSK_CD = m_Sirsk.CD;
                m_FK08SirTnkArg.TKA_SYURUI = m_Sirsk.TKA_SYURUI;
                m_FK08SirTnkArg.TKA_KAKE_RATE = m_Sirsk.TKA_KAKE_RATE;
                m_FK08SirTnkArg.ZeiType = m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti ? FK08.FK08ZeiType.Komi : FK08.FK08ZeiType.Nuki;
                m_FK08SirTnkArg.TAX_HSU_FL = m_Sirsk.TAX_HSU_FL;
                m_FK08SirTnkArg.KNG_HSU_FL = m_Sirsk.KNG_HSU_FL;
                m_FK08SirTnkArg.SIRHIN_TANKA_KBN = FK01.gunySIRHIN_TANKA_KBN;
                m_FK08SirTnkArg.USE_LASTTANKA = FK01.gkinoHTU_USE_LASTTANKA;

                // syukka and mstDb start as null and are passed by reference for GetOneDenpyo to
                // fill; prdHd receives the production slip header read over the shared main
                // connection.
                var cnn = FK01.gcnnMain;
                var clsPrd = new CLS_D61_Prd(ref cnn);
                var prdHd = default(CLS_D61_Prd.gtypPrdHd);
                List<CLS_D06_Jyu.gtypSyukkaInfo> syukka = null;
                DataSet mstDb = null;
                iRet = clsPrd.GetOneDenpyo(PI_PDataNo, ref prdHd, ref PO_ErrMsg, false, ref syukka, ref mstDb);
                if (iRet != 0)
                {
                    if (iRet == 15)
                    {
                        PO_ErrMsg = "生産データ登録後に同時発注処理をするまでの間に、他端末もしくは自端末で\r\n当該の生産データが削除されました。";
                        return 15;
                    }
                    return -255;
                }

                // Both arguments of ResetKjnDate get the production slip date.
                ResetKjnDate(prdHd.DEN_YMD, prdHd.DEN_YMD);

                // m_HtuNew is built from prdHd, restricted to the line SEQs in PI_PMeiSeqLst; a 15
                // here means none of those lines remain.
                iRet = MakeHtuData_From_PrdData(ref prdHd, ref m_HtuNew, ref PO_ErrMsg, PI_PMeiSeqLst);
                if (iRet != 0)
                {
                    if (iRet == 15)
                    {
                        PO_ErrMsg = "生産データ登録後に同時発注処理をするまでの間に、他端末もしくは自端末で\r\n指定の生産明細が全て削除されました。";
                        return 15;
                    }
                    return -255;
                }
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ExMsg(ex);
                return -255;
            }
        }

        // 発注明細SEQごと・仕入日ごとの入荷数量・重量（m_NyuukaByHMeiSeq）
        private int CalcNyuukaSurByHMeiSeq(ref string PO_ErrMsg)
        {
            try
            {
                PO_ErrMsg = "";
                // The list is cleared first, so an empty, Inv or failed read never leaves totals
                // from an earlier order in m_NyuukaByHMeiSeq.
                m_NyuukaByHMeiSeq.Clear();
                // The query sums quantity and weight per line SEQ and per in/out date for this
                // company and order. The ORDER BY keeps each line's dates ascending in its Nyuuka
                // list.
                string sql = "SELECT HMEI_SEQ, INOUT_YMD, SUM(SIR_SUR) AS SIR_SUR, SUM(SIR_JUR) AS SIR_JUR"
                    + " FROM D23_HTU_NYUUKA WHERE KAISYA_CD = @KAISYA_CD AND HDATA_NO = @HDATA_NO"
                    + " GROUP BY HMEI_SEQ, INOUT_YMD ORDER BY HMEI_SEQ, INOUT_YMD";
                var ds = new DataSet();
                var rrtn = FK01.gcnnMain.ExecuteAdapter(sql, ref ds, "", new SqlParameter[] {
                    new SqlParameter("@KAISYA_CD", FK01.gstrKaiCd),
                    new SqlParameter("@HDATA_NO", m_Target.HDATA_NO) });
                // An Inv result is taken as success and leaves the list empty.
                if (rrtn == Com01Def.Com01Err.Inv)
                {
                    return 0;
                }
                if (rrtn != Com01Def.Com01Err.Ok)
                {
                    PO_ErrMsg = "発注入荷データの読み込みに失敗しました。";
                    return -255;
                }
                // Each row is appended to the entry of its SEQ, which is created at its first row.
                // For example, rows (1,d1), (1,d2), (2,d1) give two entries, the first holding two
                // dates.
                foreach (DataRow r in ds.Tables[0].Rows)
                {
                    long seq = Conversions.ToLong(r["HMEI_SEQ"]);
                    typNyuukaByHMeiSeq item = m_NyuukaByHMeiSeq.Find(n => n.HMEI_SEQ == seq);
                    if (item == null)
                    {
                        item = new typNyuukaByHMeiSeq { HMEI_SEQ = seq };
                        m_NyuukaByHMeiSeq.Add(item);
                    }
                    item.Nyuuka.Add(new typNyuukaBySirYmd
                    {
                        SIR_YMD = Conversions.ToString(r["INOUT_YMD"]).Trim(),
                        SIR_SUR = Conversions.ToDecimal(r["SIR_SUR"]),
                        SIR_JUR = Conversions.ToDecimal(r["SIR_JUR"]),
                    });
                }
                return 0;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ExMsg(ex);
                return -255;
            }
        }

        // 在庫チェック：倉庫・商品・寸法の実在庫が無ければ 100（在庫不足）、あれば 0
        private int ZaikoCheck(string PI_SoukoCd, string PI_SoukoRm, string PI_HinCd, decimal PI_Sunpou1, decimal PI_Sunpou2, decimal PI_Sunpou3, decimal PI_Sunpou4, ref string PO_ErrMsg)
        {
            try
            {
                PO_ErrMsg = "";
                var joken = new FK13_ZAIKO.typZaikoCalcInfo();
                joken.Initialize();
                // The stock base date comes from m_KjnDate.ZaikoKjnYmd, so that value must be set
                // before this check runs.
                joken.KIJUN_YMD = m_KjnDate.ZaikoKjnYmd;
                // Null codes become empty strings and all codes are trimmed before they go into
                // the condition.
                joken.Soukoinfo.SOUKO_CD = (PI_SoukoCd ?? "").Trim();
                joken.HIN_CD = (PI_HinCd ?? "").Trim();
                joken.SUNPOU_1 = PI_Sunpou1;
                joken.SUNPOU_2 = PI_Sunpou2;
                joken.SUNPOU_3 = PI_Sunpou3;
                joken.SUNPOU_4 = PI_Sunpou4;
                joken.JOGAI_DEN_BNR_CD = "1";
                // JOGAI_HTU_DATA_NO takes the current order's HDATA_NO.
                joken.JOGAI_HTU_DATA_NO = m_Target.HDATA_NO;
                joken.ZaikoUnderZeroDisp = true;
                var meisai = new List<FK13_ZAIKO.typZaikoCalcInfo>();
                var result = new List<FK13_ZAIKO.typZaikoCalcInfo>();
                int rtn = FK13_ZAIKO.CalcZaiko(joken, ref meisai, ref result, ref PO_ErrMsg);
                // A 15 from CalcZaiko is not treated as an error; the sum over result decides the
                // outcome.
                if (rtn != 0 && rtn != 15)
                {
                    return -255;
                }
                // JITU_INSU is summed over all result rows, and only a total above zero counts as
                // stock. An empty result, a zero total, or values that cancel out (3 and -3) all
                // return 100.
                decimal insu = 0m;
                foreach (var z in result)
                {
                    insu += z.JITU_INSU;
                }
                if (insu > 0m)
                {
                    return 0;
                }
                // The message names the warehouse by PI_SoukoRm rather than by code, and uses the
                // trimmed item code.
                PO_ErrMsg = "倉庫＝ " + (PI_SoukoRm ?? "").Trim() + " 、商品ｺｰﾄﾞ＝ " + joken.HIN_CD + " の商品の実在庫がありません。";
                return 100;
            }
            catch (Exception ex)
            {
                PO_ErrMsg = ExMsg(ex);
                return -255;
            }
        }
    }
}
