// Part 063 (D01 見積入力): the grid field numbers of FRM_D01_001 (m_SpdInfo.Fld index), which no file of the
// first commit declares. The members follow the order in which SetSpdInfo lays the fields out (0..38 shown,
// 39..65 hidden). The calculation code (FRM_D01_001.QuantityInput.cs, FRM_D01_001.PriceInput.cs) names the same fields by the item
// names it reads; those names stand here as further members with the number of the field that holds that item
// (the item names of SkipSetting_By_C11_KOUMOKU, the numbers ErrCheck_2 / SetEditor / ShowSetumei use, and the
// arguments the calculation code hands to AutoCalc_Jur / AutoCalc_Kin / AutoCalc_JyuNagasa, as the order entry names them).
namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {
        internal enum fldId : int
        {
            // --- 表示項目（SetSpdInfo の並び） ---
            del, chk, gyoNo, nounyuCd, jyuSumiFl, tokuisakiCd, tokuisakiNm1, itemCd, itemNm, makerCd,
            shijiNo, genryouCd, moveToKyoten, moveToOkite, srTankaLow, slDenKbn, G_loss, tanCd, gotantou, arariKehi,
            zeiKbnNukeF, shokiJu, jyuJisseki, denKanriNo, denKbnNm, nyukaYoteiYmd, kanriYmd, eigyouMemo, shayousuu, jyuSuuryou,
            jyuTanka, saibaiTanka, jyuKingaku1, arariKingaku1, bikou1, bikou2, nounyuShubetu, kanrikbn, bUsedZaiko,
            // --- 隠し項目 ---
            numCnt, S_uritaiNm, S_btiNkg, zeiKbn, keiJur, keiSuuHin, keiSagaku, keiSuuryou, denShuRyaku, juShuRyaku,
            nykShuRyaku, tkskShuRyaku, shkTanka_ZairyouYouhi, genka_Houshiki, kanriqty, kngHsuFl, shkTanka1, hiyouTanka, shkTanka2, shkTanka_SK,
            syokairi_LotFlg, kngMarumeKeta, tocode, apcode, kyGyosu, currentHanBairitu, currentMekeRt,

            // --- 明細の項目名（上の欄の番号） ---
            DEL_CHK = 0, LOSS_FL = 1, CUT_KBN = 2, DENKU_RM = 3, JYU_SUMI_FL = 4, HIN_CD = 5, HIN_NM1 = 6, KIKAKU = 7,
            SUNPOU_1 = 8, KOUSA_1_P = 9, KOUSA_1_N = 10, SUNPOU_2 = 11, KOUSA_2_P = 12, KOUSA_2_N = 13,
            SUNPOU_3 = 14, KOUSA_3_P = 15, KOUSA_3_N = 16, SUNPOU_4 = 17, KOUSA_4_P = 18, KOUSA_4_N = 19,
            TANI_JUR = 20, INSU = 21, JUR = 22, SOUKO_CD = 23, SOUKO_RM = 24, G_TANKA_KBN = 25, TANKA_KBN = 26,
            SUR_TANI_NM = 27, MIT_NAGASA = 28, SUR = 29, GENTANKA = 30, GENKA = 31, TANKA = 32, KIN = 33, BIKOU = 34,
            SIRSK_RM = 35, CHECK_MK = 36, HIN_SYU_RM = 37, KAZEI_RM = 38,
            MMEI_SEQ = 39, DENKU_CD = 40, KAZEI_CD = 41, ZEIRIT = 42, ZEIOFF = 43, ZEI = 44, GEN_ZEIOFF = 45, GEN_ZEI = 46,
            HIN_SYU_CD = 47, Hin_KAZEI_URICD = 48, SIRSK_CD = 49, Hin_JIGYOU_CD = 50, Hin_ZAIKO_YOUHI = 51, Hin_GENKA_HOU = 52,
            Hin_SUR_KANRI_KBN = 53, Hin_KNG_HSU_FL = 54, Hin_SUR_HGEN_TNK_NUKI = 55, Hin_JUR_HGEN_TNK_NUKI = 56,
            Hin_SUR_ZAI_TNK = 57, Hin_JUR_ZAI_TNK = 58, Hin_LOT_FL = 59, Hin_JUR_HSU_FL = 60, Hin_KOUSYU_CD = 61,
            Hin_KEIJOU_CD = 62, Kei_JUR_KEI_FL = 63, Kou_HIJYU = 64, Hyo_METUKE = 65,

            // --- 計算処理の呼び名（同じ欄） ---
            CUT_TNK_KBN = CUT_KBN, SURYO = SUR, JURYO = JUR, GEN_TANKA = GENTANKA, GEN_KIN = GEN_ZEIOFF,
            ZEI_KIN = ZEIOFF, KIN_ZEI = ZEI, GEN_KIN_ZEI = GEN_ZEI, TAX_FL = ZEIRIT, ZEIRITU = ZEIRIT,
            KNG_HSU_FL = Hin_KNG_HSU_FL, SHI_KNG_HSU_FL = Hin_KNG_HSU_FL, GENKA_HOU = Hin_GENKA_HOU,
            SIRE_CLAS = SIRSK_CD, URI_HINSITU = HIN_SYU_CD, SINSYU_KBN = HIN_CD,
            HAY_TANKA = Hin_SUR_HGEN_TNK_NUKI, END_SIGEN = Hin_SUR_ZAI_TNK, END_TOKSIGEN = Hin_JUR_ZAI_TNK,
            TNK_KEISEN_APPS = Hin_SUR_HGEN_TNK_NUKI, TNK_KEISEN_APPG = Hin_JUR_HGEN_TNK_NUKI,
            TNK_KEISEN_MAEG = Hin_SUR_ZAI_TNK, TNK_KEISEN_TSTG = Hin_JUR_ZAI_TNK, TNK_KEISEN_UTIG = Kou_HIJYU,
            TANRYO_QUA = INSU, TANJURYO = JUR, JANRYO_QUA = SUNPOU_4, JYU_NAGASA = MIT_NAGASA,
            GTANKA_KBN = G_TANKA_KBN, GHTANKA_KBN = Hin_KEIJOU_CD, GTANKA = GENTANKA, GENKA_KIN = GENKA,
            JTANKA_KBN = Hin_KOUSYU_CD, KYODOTANKA_KBN = TANKA_KBN, TANKA_DISP = SUR,
            GENKAUNIT_PRC = SUNPOU_1, JURKEIUNIT_PRC = SUNPOU_2, JURKEITANKA = TANI_JUR,
            K_KANSEN_TANKA = Hin_SUR_ZAI_TNK, T_KANSEN_TANKA = Hin_JUR_ZAI_TNK, PRI_KAN_MNK = Kou_HIJYU, PRI_HAN_MNK = Hyo_METUKE,
            JURKEI_FL = Kei_JUR_KEI_FL, JURHSU_FL = Hin_JUR_HSU_FL,
        }
    }
}
