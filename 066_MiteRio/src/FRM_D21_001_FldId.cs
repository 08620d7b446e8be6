// Part 066 (D21 発注入力): the grid field enum of FRM_D21_001, which no file of the first commit holds.
// The members follow the order in which SetSpdInfo (FRM_D21_001.Designer.cs) lays the fields out: the
// display fields Chk .. Loss_Tyuusi, then the hidden fields Hst_SyouhinKikakuNo .. KousaDenpyoNyuuryokuYN.
// Other files of the form name the same fields under other names (SpdFldIdx, EnmSpdFld, SpOn_Col and
// their members); those callers now name fldId, and their member names stand here as aliases of the
// layout field that holds that value (by the numeric indexes CellUpdateFromEditor uses: 1 denku name,
// 2 nyuuka-kbn name, 3 item code, 19 insu, 20 weight, 21/22 warehouse, 23 line due date, 24 price kbn,
// 27 unit price, 28 amount, 30/31 order no/line, 33 item kind, 38 denku code, 43 item-kind code, 45 nyuuka kbn).
namespace MiteRio
{
    public partial class FRM_D21_001
    {
        internal enum fldId : int
        {
            Chk = 0, Bi, Bi_Mino, SejyutuCd, SejyutuCd2, KikakuKata,
            TateSunpou, TateSunpou_Kousa, TateSunpou_Kousa2,
            YokoSunpou, YokoSunpou_Kousa, YokoSunpou_Kousa2,
            KousaSunpou, KousaSunpou_Kousa, KousaSunpou_Kousa2,
            Tani, FreeSunpou, FreeSunpou_Kousa, FreeSunpou_Kousa2,
            SuuRyou, JuuRyou, Nouki, JikaiNouki, NoukiYmd, SiyouJyouken, BikouKataban, KS_Kataban_Flg,
            Tanka, Kin, Tekiyou, Tekiyou2, Sikimei_No, Genka_Flg, Loss_Hinmei, Loss_Tyuusi,
            // 以下、非表示項目
            Hst_SyouhinKikakuNo, Hst_SyouhinEigyouCd, Mst_EigyouCd_tbl, Mst_Kishu_ShouhinKikakuZokusei1,
            Nagasa, HtuInSuu, Kataban, Taisyou_SyouhinCdRen, Moto_Tanka, HyoujunTanka, TantouSyariCd,
            TantouSyariNm, NyuukaFl, Hasu, HachuTani, ZaikoUmu, ZaikoYouhi, SurKanriKbn, NouhinTaniSuu,
            EigyouTanka, EigyouFl, SejyutuHi, HijyuKankeiFl, MetukeTanka, TaniJurKanriKbn, JurHasuKbn,
            KousaDenpyoNyuuryokuYN,

            // SetEditor / EditorUpdateFromCell (formerly SpdFldIdx)
            DENKU_NA = Bi, NYUSYO_KB_NA = Bi_Mino, SYOHIN_NA = SejyutuCd, KIKAKU_CD = SejyutuCd2, TOKUI_NA = KikakuKata,
            GENTAN_CHU_SU = TateSunpou, TANHIN_SU = TateSunpou_Kousa, TANBOU_SU = TateSunpou_Kousa2,
            GENPIN_CHU_SU = YokoSunpou, KAMIMI_W = YokoSunpou_Kousa, KAMIMI_SU = YokoSunpou_Kousa2,
            GENPIN_CHU_SU_V1 = KousaSunpou, KATAM_CHU_SU = KousaSunpou_Kousa, KATAM_JU = KousaSunpou_Kousa2,
            GENPIN_CHU_SU_V2 = FreeSunpou, RYOSMI_W = FreeSunpou_Kousa, RYOSMI_SU = FreeSunpou_Kousa2,
            NYUSU_KETA_V1 = SuuRyou, JYURYO = JuuRyou, NYUSYO_CD = Nouki, URI_KETA = JikaiNouki, SMO_NOU_DT = NoukiYmd,
            YOBI_NA_V1 = SiyouJyouken, JUPPI_XPITCH_KETA = BikouKataban, SUR_KETA = KS_Kataban_Flg,
            TANKA = Tanka, KINGAKU = Kin, NURI_CD = Tekiyou, DENPYO_CD = Tekiyou2, HINSYU_NA = Loss_Hinmei, KAZEI_NA = Loss_Tyuusi,
            DENKU_CD = Mst_Kishu_ShouhinKikakuZokusei1, HINSYU_CD = HachuTani, KAZEI_CD = Kataban, NYUSYO_KB = TantouSyariCd,

            // ShowSetumei (formerly EnmSpdFld)
            DelCheck = Chk, DEN_KBN = Bi, NYUKA_KBN = Bi_Mino, SYOHIN_CD = SejyutuCd, SYOHIN_NM = KikakuKata,
            SUNPO_D1 = TateSunpou, KOUTAI_P1 = TateSunpou_Kousa, KOUTAI_M1 = TateSunpou_Kousa2,
            SUNPO_D2 = YokoSunpou, KOUTAI_P2 = YokoSunpou_Kousa, KOUTAI_M2 = YokoSunpou_Kousa2,
            SUNPO_D3 = KousaSunpou, KOUTAI_P3 = KousaSunpou_Kousa, KOUTAI_M3 = KousaSunpou_Kousa2,
            INSU_UNIT = Tani, SUNPO_L = FreeSunpou, KOUTAI_LP = FreeSunpou_Kousa, KOUTAI_LM = FreeSunpou_Kousa2,
            INSU = SuuRyou, SOUKO_CD = Nouki, CHOKU_KBN = JikaiNouki, NOUKI_YMD = NoukiYmd, KAKAKU_KBN = SiyouJyouken,
            NOBE_LENG = BikouKataban, SURYO = HtuInSuu, MEMO = Tekiyou, GENKA_JYUNO = Tekiyou2,
            KEISN_JYURYO = Sikimei_No, CHK_MARK = Genka_Flg, SYOHIN_KIND = Loss_Hinmei, ZEI_KBN = Loss_Tyuusi,

            // SpdInput_On_HinCd_Clear and the line inputs beside it (formerly SpOn_Col)
            Atsusa = TateSunpou, TanKgo = Tani, BaraSu = SuuRyou, WorkBara = SuuRyou, Soryou = JuuRyou,
            Sec = Nouki, Tana = JikaiNouki, Noukimei = NoukiYmd, TankaInx = SiyouJyouken, Tie = BikouKataban,
            Hatsuu = KS_Kataban_Flg, Hatkzn = Kin, Bikou = Tekiyou, RF_ShiryoNo = Tekiyou2, Idx = Sikimei_No,
            TempKbn = Genka_Flg, ShouK = Loss_Hinmei, ZeiKbn = Loss_Tyuusi,
            HinYomi = Hst_SyouhinKikakuNo, HatKanjoKmk = Hst_SyouhinEigyouCd, MakerNm = Mst_EigyouCd_tbl,
            WorkNagasa = Nagasa, CaseIrisu = HtuInSuu, WeightIrisu = HtuInSuu, OurHb = Kataban,
            HenPackSu = Taisyou_SyouhinCdRen, HatkznOld = Moto_Tanka, TanOldKin = HyoujunTanka,
            RfTehaiKbn = TantouSyariCd, TanOldZei = TantouSyariNm, AnkRecvFlg = NyuukaFl, Taniryo_Fr = Hasu,
            HatKanriKbn = HachuTani, StockSuu = ZaikoUmu, ZaiH = ZaikoUmu, JanHatKbn = ZaikoYouhi,
            AnkTehaiKbn = SurKanriKbn, CaseSu = NouhinTaniSuu, WorkCase = NouhinTaniSuu, Hatankazn = EigyouTanka,
            AnkSendFlg = EigyouFl, HatukoKin = SejyutuHi, Changed = HijyuKankeiFl, TaniJur = MetukeTanka,
            JurKeiCate = TaniJurKanriKbn, JurHsuKeta = JurHasuKbn, Zeiritsu = KousaDenpyoNyuuryokuYN,
            HMEI_SEQ = EigyouFl,        // 発注明細SEQ（明細の読込み・更新で行と明細を結ぶ）

            // SpdInput_On_Insu .. SpdInput_On_Kazei (formerly FKDef.emFK08Main1)
            SHOHIN_CD = SejyutuCd, IRISU = FreeSunpou, KOSU = SuuRyou, JURYO = JuuRyou, TNK_KBN = SiyouJyouken,
            SIR_TNK_P = Tanka, KNG = Kin, HTU_NAGASA = Nagasa, JUR_SET = HtuInSuu, JUR_KEI_FL = TaniJurKanriKbn,
            JUR_HSU_FL = JurHasuKbn, NOUHIN_T = MetukeTanka, ZEI_KBN_CD = HyoujunTanka, ZEI_P = KousaDenpyoNyuuryokuYN,
            ZEI_KIN = HyoujunTanka, GOKEI = EigyouTanka,
        }
    }
}
