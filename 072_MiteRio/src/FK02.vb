' Looks up master-table rows for the KAISYA_CD held in gstrKaiCd and hands them back through
' module-level fields instead of return values. Each FK02_Search_* function builds SQL and then
' takes one of two paths. With PI_ShowDisp False, it runs the SQL through gcnnMain.ExecuteAdapter
' and copies row 0 into a gusrFK02_* record. With PI_ShowDisp True, it stores the SQL in
' gstrFK02_Sql with genmFK02_Mode, opens FRM_FK02_001 or FRM_FK02_002 modally and reads
' gblnFK02_Select afterwards. Results are 0 for success, 100 for a dialog closed unselected, 15
' for Com01Err.Inv (or a blank code in FK02_Search_Genba) and -255 otherwise. One-shot inputs such
' as the *CdTop and HinOut codes are cleared in Finally.
Option Explicit On

Imports MiteRio.FKDef
Imports System.Text

Module FK02
    Private Const C_MSGBOX_TITLE = "マスタデータ参照"
    ''' <summary>
    ''' Used as the caption of the single error box that every search in this module may raise from
    ''' its Finally block.
    ''' </summary>
    Private Const C_MODULE_NAME = "MDL_FK02"

    ''' <summary>
    ''' Records which lookup kind is running. Toksk, Seqsk, Genba, Sirsk and Sihsk set it at entry
    ''' on both paths, and pass it on to SetTokskRec or SetSirskRec to choose their column source.
    ''' Every other search sets it only just before opening its dialog, so after one of their direct
    ''' lookups it still holds whatever an earlier search left.
    ''' </summary>
    Public genmFK02_Mode As FK02Mode
    ''' <summary>
    ''' Every dialog search sets this to False right before ShowDialog and maps it afterwards: True
    ''' gives 0 and False gives 100. No code in this module sets it to True, so a 0 from a dialog
    ''' search depends on what runs while the dialog is open.
    ''' </summary>
    Public gblnFK02_Select As Boolean
    ''' <summary>
    ''' Holds a code string. Only the searches that open FRM_FK02_002 assign it: each gives it its
    ''' trimmed code argument, except FK02_Search_Tanpin, which sets it to "". Nothing here clears
    ''' it, so a FRM_FK02_001 search leaves the previous value in place.
    ''' </summary>
    Public gblnFK02_initCd As String
    ''' <summary>
    ''' Query text handed to the dialog. Every search that opens FRM_FK02_001 stores text without
    ''' the SELECT keyword: it starts at a column list, or at FROM in FK02_Search_Genba. Every
    ''' search that opens FRM_FK02_002 stores a complete SELECT. Whatever runs this text has to
    ''' allow for that difference.
    ''' </summary>
    Public gstrFK02_Sql As String

    ''' <summary>
    ''' Chooses the SIYO_KBN filter. The member values are never written into SQL; each search maps
    ''' them to literals itself. SiyoOn becomes SIYO_KBN = 1, SiyoOff becomes 0, SiyoOnTeisi becomes
    ''' 1 or 2, and SiyoAll adds no condition. Only the Toksk, Seqsk, Genba, Sirsk and Sihsk
    ''' searches handle SiyoOnTeisi; in every other search it adds nothing and acts like SiyoAll.
    ''' </summary>
    Public Enum FK02Siyokbn
        SiyoAll = 0
        SiyoOn
        SiyoOff
        SiyoOnTeisi
    End Enum

    ''' <summary>
    ''' Bit values combined in gtypFK02_SearchCondHin.SyokeihiCheckOn. Normal (1) admits SYOKEIHI_FL
    ''' = 0 and Syokeihi (2) admits SYOKEIHI_FL = 1, so a value of 3 admits both.
    ''' </summary>
    Public Enum FK02Hin_SyokeihiParam
        Normal = 1
        Syokeihi
    End Enum
    ''' <summary>
    ''' One member per lookup kind, held in genmFK02_Mode. The values are implicit and run from 0 in
    ''' declaration order, so inserting a member in the middle renumbers every member after it.
    ''' </summary>
    Public Enum FK02Mode
        Toksk = 0
        Toksk_2
        Seqsk
        Genba
        Sirsk
        Sihsk
        Nounyu
        Hin
        Tekiyou
        Koza
        Tanto
        Buka
        Jigyou
        Souko
        TokskBnr
        SirskBnr
        HinBnr1
        HinBnr2
        HinBnr3
        Kaisyu
        MitTekiyo
        SeibiBnr
        Hin_Multi
        Tanpin
    End Enum

    ''' <summary>
    ''' Receives one M32_TOKSK row through SetTokskRec. The gusrFK02_Toksk and gusrFK02_Seqsk
    ''' variables both use this type. Its SEQSK_* fields come either from the joined SQ row or from
    ''' the row itself, depending on the mode passed to SetTokskRec.
    ''' </summary>
    Public Structure gtypToksk_Rec
        Public TOKSK_CD As String
        Public TOKSK_NM1 As String
        Public TOKSK_NM2 As String
        Public KEISYO_NM As String
        Public TOKSK_RM As String
        Public TOKSK_TELNO As String
        Public TOKSK_ADR1 As String
        Public JIGYOU_CD As String
        Public EIG_TNT_CD As String
        Public GOTANTOU As String
        Public TOKSK_SYUBETU As String
        Public SEQSK_CD As String
        Public SEQSK_NM1 As String
        Public SEQSK_NM2 As String
        Public SEQSK_RM As String
        Public SIME_TYPE As genmSimeType
        Public KAISYU_CD_TUDO As String
        Public SIME_YMD1 As Integer
        Public KAISYU_CD1 As String
        Public CHUKET_MD As String
        Public CHUKET_KAISYU_CD As String
        Public HONKET_MD As String
        Public HONKET_KAISYU_CD As String
        Public YAYOI_HJO As String
        Public BUGYO_TORISK As String
        Public YSN_T_DAY As String
        Public YSN_T_GAK As Decimal
        Public YSN_R_DAY As String
        Public YSN_R_GAK As Decimal
        Public TKA_SYURUI As genmTokskTkaSyurui
        Public TKA_KAKE_RATE As Integer
        Public TKA_SYURUI_RENT As genmTokskTkaSyurui
        Public TKA_KAKE_RATE_RENT As Integer
        Public KNG_HSU_FL As genmKngHsuFl
        Public TAX_HSU_FL As genmTaxHsuFl
        Public TAX_PROC_FL As genmTaxProcFl
        Public NHN_PRN_FL As genmNhnPrnFl
        Public NHNSEQ_PRN_FL As genmNhnSeqPrnFl
        Public HIKITORI_PRN_FL As genmHikitoriPrnFl
        Public KENSYU_PRN_FL As genmKensyuPrnFl
        Public SOUSAI_SIRSK_CD As String
        Public SOUSAI_SIRSK_RM As String
        Public SIYO_KBN As genmSiyoKbn
        Public CNTER As Integer
        ''' <summary>
        ''' Gives every field a defined value: strings become "" rather than Nothing, the two rates
        ''' become 100, and the enum fields become fixed members. Each search calls this before
        ''' querying, so these are the values a caller sees after a failed direct lookup.
        ''' </summary>
        Public Sub Initialize()
            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            KEISYO_NM = ""
            TOKSK_RM = ""
            TOKSK_TELNO = ""
            TOKSK_ADR1 = ""
            JIGYOU_CD = ""
            EIG_TNT_CD = ""
            GOTANTOU = ""
            TOKSK_SYUBETU = ""
            SEQSK_CD = ""
            SEQSK_NM1 = ""
            SEQSK_NM2 = ""
            SEQSK_RM = ""

            SIME_TYPE = genmSimeType.Tuki
            KAISYU_CD_TUDO = ""
            SIME_YMD1 = 0
            KAISYU_CD1 = ""
            CHUKET_MD = ""
            CHUKET_KAISYU_CD = ""
            HONKET_MD = ""
            HONKET_KAISYU_CD = ""
            YAYOI_HJO = ""
            BUGYO_TORISK = ""
            YSN_T_DAY = ""
            YSN_T_GAK = 0
            YSN_R_DAY = ""
            YSN_R_GAK = 0
            TKA_SYURUI = genmTokskTkaSyurui.HyojunUri
            TKA_KAKE_RATE = 100
            TKA_SYURUI_RENT = genmTokskTkaSyurui.HyojunUri
            TKA_KAKE_RATE_RENT = 100
            KNG_HSU_FL = genmKngHsuFl.UpDown
            TAX_HSU_FL = genmTaxHsuFl.UpDown
            TAX_PROC_FL = genmTaxProcFl.SeiqSoto
            NHN_PRN_FL = genmNhnPrnFl.Common
            NHNSEQ_PRN_FL = genmNhnSeqPrnFl.Common
            HIKITORI_PRN_FL = genmHikitoriPrnFl.Common
            KENSYU_PRN_FL = genmKensyuPrnFl.Common
            SOUSAI_SIRSK_CD = ""
            SOUSAI_SIRSK_RM = ""
            SIYO_KBN = genmSiyoKbn.SiyoOn
            CNTER = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Filled by SetGenbaRec from an M33_GENBA row. On its dialog path FK02_Search_Genba writes the
    ''' requested TOKSK_CD into gusrFK02_Genba first, so the same variable serves as dialog input as
    ''' well as result.
    ''' </summary>
    Public Structure gtypGenba_Rec
        Public TOKSK_CD As String
        Public GENBA_CD As String
        Public GENBA_NM1 As String
        Public GENBA_NM2 As String
        Public GENBA_RM As String
        Public TELNO As String
        Public POST_NO As String
        Public ADR1 As String
        Public ADR2 As String
        Public GOTANTOU As String
        Public SIYO_KBN As genmSiyoKbn
        Public Sub Initialize()
            TOKSK_CD = ""
            GENBA_CD = ""
            GENBA_NM1 = ""
            GENBA_NM2 = ""
            GENBA_RM = ""
            TELNO = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            GOTANTOU = ""
            SIYO_KBN = genmSiyoKbn.SiyoOn
        End Sub
    End Structure

    ''' <summary>
    ''' Filled by SetSirskRec; the gusrFK02_Sirsk and gusrFK02_Sihsk variables both use this type.
    ''' SetSirskRec copies the FB_* strings without trimming, unlike every other string field here.
    ''' </summary>
    Public Structure gtypSirsk_Rec
        Public SIRSK_CD As String
        Public SIRSK_NM1 As String
        Public SIRSK_NM2 As String
        Public SIRSK_RM As String
        Public JIGYOU_CD As String
        Public EIG_TNT_CD As String
        Public SIRSK_SYUBETU As String
        Public SIHSK_CD As String
        Public SIHSK_NM1 As String
        Public SIHSK_NM2 As String
        Public SIHSK_RM As String
        Public GOTANTOU As String
        Public SIME_TYPE As genmSimeType
        Public KAISYU_CD_TUDO As String
        Public SIME_YMD1 As Integer
        Public KAISYU_CD1 As String
        Public CHUKET_MD As String
        Public CHUKET_KAISYU_CD As String
        Public HONKET_MD As String
        Public HONKET_KAISYU_CD As String
        Public YAYOI_HJO As String
        Public BUGYO_TORISK As String
        Public SOUSAI_TOKSK_CD As String
        Public SOUSAI_TOKSK_RM As String
        Public TAX_PROC_FL As genmTaxProcFl
        Public TAX_HSU_FL As genmTaxHsuFl
        Public TEGATA_SITE As Integer
        Public KOZA_CD As String
        Public TESUURYO_FL As genmTesuuryoFl
        Public FB_FL As genmFbFl
        Public FB_BANK_CD As String
        Public FB_BANK_NM As String
        Public FB_BANK_KN As String
        Public FB_SITEN_CD As String
        Public FB_SITEN_NM As String
        Public FB_SITEN_KN As String
        Public FB_KOZA_NO As String
        Public FB_KOZA_SYU As genmKozaSyu
        Public FB_KOZA_KN As String
        Public FB_TAKO_FL As genmFbTakoFl
        Public FB_TESURYO_FL As genmFbTesuryoFl
        Public FB_TESURYO As Decimal
        Public FB_FURI_HOU_FL As genmFbFuriHouFl
        Public SIYO_KBN As genmSiyoKbn

        ''' <summary>
        ''' The defaults differ from gtypToksk_Rec in places. For example, TAX_HSU_FL starts at Down
        ''' here but at UpDown in the other record.
        ''' </summary>
        Public Sub Initialize()
            SIRSK_CD = ""
            SIRSK_NM1 = ""
            SIRSK_NM2 = ""
            SIRSK_RM = ""
            JIGYOU_CD = ""
            EIG_TNT_CD = ""
            SIRSK_SYUBETU = ""
            SIHSK_CD = ""
            SIHSK_NM1 = ""
            SIHSK_NM2 = ""
            SIHSK_RM = ""
            GOTANTOU = ""
            SIME_TYPE = genmSimeType.Tuki
            KAISYU_CD_TUDO = ""
            SIME_YMD1 = 0
            KAISYU_CD1 = ""
            CHUKET_MD = ""
            CHUKET_KAISYU_CD = ""
            HONKET_MD = ""
            HONKET_KAISYU_CD = ""
            YAYOI_HJO = ""
            BUGYO_TORISK = ""
            SOUSAI_TOKSK_CD = ""
            SOUSAI_TOKSK_RM = ""
            TAX_PROC_FL = genmTaxProcFl.SeiqSoto
            TAX_HSU_FL = genmTaxHsuFl.Down
            TEGATA_SITE = 0
            KOZA_CD = ""
            TESUURYO_FL = genmTesuuryoFl.Senpou
            FB_FL = genmFbFl.Sinai
            FB_BANK_CD = ""
            FB_BANK_NM = ""
            FB_BANK_KN = ""
            FB_SITEN_CD = ""
            FB_SITEN_NM = ""
            FB_SITEN_KN = ""
            FB_KOZA_NO = ""
            FB_KOZA_SYU = genmKozaSyu.Toza
            FB_KOZA_KN = ""
            FB_TAKO_FL = genmFbTakoFl.Tako
            FB_TESURYO_FL = genmFbTesuryoFl.Jido
            FB_TESURYO = 0
            FB_FURI_HOU_FL = genmFbFuriHouFl.Densin
            SIYO_KBN = genmSiyoKbn.SiyoOn
        End Sub
    End Structure

    ''' <summary>
    ''' Filled inline by FK02_Search_Nounyusaki. Its query selects these columns plus NOUNYU_KM,
    ''' which has no field here and is dropped.
    ''' </summary>
    Public Structure gtypNounyu_Rec
        Public NOUNYU_CD As String
        Public NOUNYU_NM1 As String
        Public NOUNYU_NM2 As String
        Public NOUNYU_RM As String
        Public POST_NO As String
        Public ADR1 As String
        Public ADR2 As String
        Public TELNO As String
        Public FAXNO As String
        Public JIGYOU_CD As String
        Public Sub Initialize()
            NOUNYU_CD = ""
            NOUNYU_NM1 = ""
            NOUNYU_NM2 = ""
            NOUNYU_RM = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            TELNO = ""
            FAXNO = ""
            JIGYOU_CD = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Filter handed to the HIN searches and copied into gusrFK02_SearchCondHin. In this module
    ''' only ZaikoYou, TanpinFl and SyokeihiCheckOn change the SQL, and SyokeihiCheckOn does so only
    ''' in FK02_Search_Hin. The other fields are carried along in the copy.
    ''' </summary>
    Public Structure gtypFK02_SearchCondHin
        Public TokskCd As String
        Public SirskCd As String
        Public JigyouCd As String
        Public ZaikoYou As genmFindZaikoYouhi
        Public TanpinFl As genmFindTapinFl
        Public SyokeihiCheckOn As Integer
        Public SyokeihiLockOn As Integer
        Public JisyaTasyaFl As genmFindJisyaTasyaFl
        Public Sub Initialize()
            TokskCd = ""
            SirskCd = ""
            JigyouCd = ""
            ZaikoYou = genmFindZaikoYouhi.All
            TanpinFl = genmFindTapinFl.All
            SyokeihiCheckOn = 0
            SyokeihiLockOn = 0
            JisyaTasyaFl = genmFindJisyaTasyaFl.All
        End Sub
        ''' <summary>
        ''' A TokskCd of Nothing is taken to mean the structure was never set up, and the whole
        ''' structure is reset to defaults. Only TokskCd is tested, so a value whose TokskCd is set
        ''' but whose SirskCd or JigyouCd is Nothing makes the .Trim calls below throw.
        ''' </summary>
        Public Sub TrimVal()
            If TokskCd Is Nothing Then Initialize() : Exit Sub
            TokskCd = TokskCd.Trim
            SirskCd = SirskCd.Trim
            JigyouCd = JigyouCd.Trim
        End Sub
    End Structure

    ''' <summary>
    ''' Filled by SetHinRec from one row of the M52_HIN query in FK02_Search_Hin. Some flags are
    ''' kept as raw Integers (ZAIKO_YOUHI, SYOKEIHI_FL, SIYO_KBN, KNG_HSU_FL) and others as enums.
    ''' TANPIN_FL is a Boolean that SetHinRec derives by comparing the column with 1.
    ''' </summary>
    Public Structure gtypHin_Rec
        Public HIN_CD As String         'Ｋ商品コード
        Public HIN_KM As String         'Ｋ商品カナ
        Public HIN_NM As String         'Ｋ商品名
        Public HIN_RM As String         'Ｋ商品略称
        Public MEKAHIN As String        'Ｋメーカー品番
        Public JIGYOU_CD As String      'Ｋ事業所コード
        Public HIN_BNR_CD1 As String    'Ｋ商品分類コード１
        Public HIN_BNR_NM1 As String    'Ｋ商品分類名１
        Public HIN_BNR_CD2 As String    'Ｋ商品分類コード２
        Public HIN_BNR_NM2 As String    'Ｋ商品分類名２
        Public HIN_BNR_CD3 As String    'Ｋ商品分類コード３
        Public HIN_BNR_NM3 As String    'Ｋ商品分類名３
        Public ZAIKO_YOUHI As Integer   'Ｋ在庫計上要否
        Public KAKERITU_YOUHI As genmKakerituYouhi  'Ｋ掛率使用要否
        Public HIN_SYU_CD As String     'Ｋ商品種別コード
        Public HIN_SYU_RM As String     'Ｋ商品種別略称
        Public HIN_SYU_BNR As genmHinSyuBnr 'Ｋ商品種別分類
        Public HIN_KBN1 As String       'Ｋ商品区分１
        Public HIN_KBN2 As String       'Ｋ商品区分２
        Public HIN_KBN3 As String       'Ｋ商品区分３
        Public HIN_KBN4 As String       'Ｋ商品区分４
        Public HIN_KBN5 As String       'Ｋ商品区分５
        Public KAZEI_URICD As String    'Ｋ課税分類売上コード
        Public KAZEI_SIRCD As String    'Ｋ課税分類仕入コード
        Public TANA_HOU As genmTanaHou   'Ｋ棚卸方法
        Public GENKA_HOU As genmGenkaHou  'Ｋ原価計算方法
        Public JISYA_TASYA_FL As genmJisyaTasyaFl   'Ｋ自社他社仕入区分
        Public HOSYO_NISSU As Decimal   'Ｋ保証日数
        Public IDLE_VALID_FL As genmIdleValidKbn    'Ｋアイドル区分有効フラグ
        Public SYOKEIHI_FL As Integer   'Ｋ消化計上フラグ
        Public BUGYO_KARI_KMK As String 'Ｋ部課仮払科目コード
        Public BUGYO_KARI_HJO_FL As Integer 'Ｋ部課仮払補助科目区分
        Public BUGYO_KARI_HJO As String 'Ｋ部課仮払補助科目コード
        Public YAYOI_KARI_KMK As String 'Ｋ弥生仮払科目コード
        Public YAYOI_KARI_HJO_FL As Integer 'Ｋ弥生仮払補助科目区分
        Public YAYOI_KARI_HJO As String 'Ｋ弥生仮払補助科目コード
        Public HGEN_TNK_NUKI As Decimal 'Ｋ標準原単価（抜）
        Public HSIR_TNK_NUKI As Decimal
        Public HURI_TNK_NUKI As Decimal 'Ｋ標準仕入単価（抜）
        Public URI_TNK1_NUKI As Decimal 'Ｋ売上単価１（抜）
        Public URI_TNK2_NUKI As Decimal 'Ｋ売上単価２（抜）
        Public URI_TNK3_NUKI As Decimal 'Ｋ売上単価３（抜）
        Public URI_TNK4_NUKI As Decimal 'Ｋ売上単価４（抜）
        Public HURI_TNK_NUKI_KIHON As Decimal   'Ｋ標準仕入（不動産）単価_基本（抜）
        Public HGEN_TNK_NUKI_KIHON As Decimal   'Ｋ標準原（不動産）単価_基本（抜）
        Public URI_TNK1_NUKI_KIHON As Decimal   'Ｋ売上（不動産）単価１_基本（抜）
        Public URI_TNK2_NUKI_KIHON As Decimal   'Ｋ売上（不動産）単価２_基本（抜）
        Public URI_TNK3_NUKI_KIHON As Decimal   'Ｋ売上（不動産）単価３_基本（抜）
        Public URI_TNK4_NUKI_KIHON As Decimal   'Ｋ売上（不動産）単価４_基本（抜）
        Public HGEN_TNK_NUKI_RENT As Decimal    'Ｋ標準原（不動産）単価_更新料（抜）
        Public HURI_TNK_NUKI_RENT As Decimal    'Ｋ標準仕入（不動産）単価_更新料（抜）
        Public URI_TNK1_NUKI_RENT As Decimal    'Ｋ売上（不動産）単価１_更新料（抜）
        Public URI_TNK2_NUKI_RENT As Decimal    'Ｋ売上（不動産）単価２_更新料（抜）
        Public URI_TNK3_NUKI_RENT As Decimal    'Ｋ売上（不動産）単価３_更新料（抜）
        Public URI_TNK4_NUKI_RENT As Decimal    'Ｋ売上（不動産）単価４_更新料（抜）
        Public HGEN_TNK_NUKI_HI As Decimal      'Ｋ標準原（不動産）単価_日割（抜）
        Public HURI_TNK_NUKI_HI As Decimal      'Ｋ標準仕入（不動産）単価_日割（抜）
        Public URI_TNK1_NUKI_HI As Decimal      'Ｋ売上（不動産）単価１_日割（抜）
        Public URI_TNK2_NUKI_HI As Decimal      'Ｋ売上（不動産）単価２_日割（抜）
        Public URI_TNK3_NUKI_HI As Decimal      'Ｋ売上（不動産）単価３_日割（抜）
        Public URI_TNK4_NUKI_HI As Decimal      'Ｋ売上（不動産）単価４_日割（抜）
        Public HGEN_TNK_NUKI_TUKI As Decimal    'Ｋ標準原（不動産）単価_月額（抜）
        Public HURI_TNK_NUKI_TUKI As Decimal    'Ｋ標準仕入（不動産）単価_月額（抜）
        Public URI_TNK1_NUKI_TUKI As Decimal    'Ｋ売上（不動産）単価１_月額（抜）
        Public URI_TNK2_NUKI_TUKI As Decimal    'Ｋ売上（不動産）単価２_月額（抜）
        Public URI_TNK3_NUKI_TUKI As Decimal    'Ｋ売上（不動産）単価３_月額（抜）
        Public URI_TNK4_NUKI_TUKI As Decimal    'Ｋ売上（不動産）単価４_月額（抜）
        Public MESSON_TNK_NUKI As Decimal   'Ｋ粗利対象単価（抜）
        Public MESSON_GEN_TNK_NUKI As Decimal   'Ｋ粗利対象原単価（抜）
        Public ZAIKO_TNK_NUKI As Decimal        'Ｋ在庫単価（抜）
        Public TANI_NM As String        'ＫJ単位名
        Public TOKSK_CD As String       'ＫJ得意先コード
        Public TOKSK_RM As String       'ＫJ得意先略称
        Public SIRSK_CD As String       'ＫJ仕入先コード
        Public SIRSK_RM As String       'ＫJ仕入先略称
        Public TANI_JUR As Decimal      'Ｋ単位重量
        Public JUR_TANI_NM As String    'ＫJ重量単位名
        Public KNG_HSU_FL As Integer    '金額端数処理フラグ
        Public GAZO_PATH As String      'F画像パス
        Public COMMENT As String        'Fコメント
        Public TANPIN_FL As Boolean     'F単品フラグ
        Public KIZAI_FL As genmKizaiFl  'F部材種別フラグ
        Public SIYO_KBN As Integer      'Fマスタ使用区分
        Public HINDO As Integer         'Q頻度
        Public M09_HIN_NM As String     'J商品印刷コード参照先商品名（得意先指定）
        Public M10_HIN_NM As String     'J商品印刷コード参照先商品名（仕入先指定）

        ''' <summary>
        ''' SetHinRec copies this only when the source row has a KANRI_NO column; otherwise the ""
        ''' set by Initialize stays.
        ''' </summary>
        Public KANRI_NO As String       '単品管理No

        ' 検索所誇り用
        Public SYOKEIHI_FL_CheckOn As Integer
        Public SYOKEIHI_FL_LockOn As Integer

        ''' <summary>
        ''' TANA_HOU is reset with CType(0, genmTanaHou) rather than a named member, so its default
        ''' is the enum's zero value, whatever that member is.
        ''' </summary>
        Public Sub Initialize()
            HIN_CD = ""
            HIN_KM = ""
            HIN_NM = ""
            HIN_RM = ""
            MEKAHIN = ""
            JIGYOU_CD = ""
            HIN_BNR_CD1 = ""
            HIN_BNR_NM1 = ""
            HIN_BNR_CD2 = ""
            HIN_BNR_NM2 = ""
            HIN_BNR_CD3 = ""
            HIN_BNR_NM3 = ""
            ZAIKO_YOUHI = 0
            KAKERITU_YOUHI = genmKakerituYouhi.NotNeed
            HIN_SYU_CD = ""
            HIN_SYU_RM = ""
            HIN_SYU_BNR = genmHinSyuBnr.Hanbai
            HIN_KBN1 = ""
            HIN_KBN2 = ""
            HIN_KBN3 = ""
            HIN_KBN4 = ""
            HIN_KBN5 = ""
            KAZEI_URICD = ""
            KAZEI_SIRCD = ""
            TANA_HOU = CType(0, genmTanaHou)
            GENKA_HOU = genmGenkaHou.StandardCost
            JISYA_TASYA_FL = genmJisyaTasyaFl.Jisya
            HOSYO_NISSU = 0
            IDLE_VALID_FL = genmIdleValidKbn.Valid
            SYOKEIHI_FL = 0
            BUGYO_KARI_KMK = ""
            BUGYO_KARI_HJO_FL = 0
            BUGYO_KARI_HJO = ""
            YAYOI_KARI_KMK = ""
            YAYOI_KARI_HJO_FL = 0
            YAYOI_KARI_HJO = ""
            HGEN_TNK_NUKI = 0
            HSIR_TNK_NUKI = 0
            HURI_TNK_NUKI = 0
            URI_TNK1_NUKI = 0
            URI_TNK2_NUKI = 0
            URI_TNK3_NUKI = 0
            URI_TNK4_NUKI = 0
            HURI_TNK_NUKI_KIHON = 0
            HGEN_TNK_NUKI_KIHON = 0
            URI_TNK1_NUKI_KIHON = 0
            URI_TNK2_NUKI_KIHON = 0
            URI_TNK3_NUKI_KIHON = 0
            URI_TNK4_NUKI_KIHON = 0
            HGEN_TNK_NUKI_RENT = 0
            HURI_TNK_NUKI_RENT = 0
            URI_TNK1_NUKI_RENT = 0
            URI_TNK2_NUKI_RENT = 0
            URI_TNK3_NUKI_RENT = 0
            URI_TNK4_NUKI_RENT = 0
            HGEN_TNK_NUKI_HI = 0
            HURI_TNK_NUKI_HI = 0
            URI_TNK1_NUKI_HI = 0
            URI_TNK2_NUKI_HI = 0
            URI_TNK3_NUKI_HI = 0
            URI_TNK4_NUKI_HI = 0
            HGEN_TNK_NUKI_TUKI = 0
            HURI_TNK_NUKI_TUKI = 0
            URI_TNK1_NUKI_TUKI = 0
            URI_TNK2_NUKI_TUKI = 0
            URI_TNK3_NUKI_TUKI = 0
            URI_TNK4_NUKI_TUKI = 0
            MESSON_TNK_NUKI = 0
            MESSON_GEN_TNK_NUKI = 0
            ZAIKO_TNK_NUKI = 0
            TANI_NM = ""
            TOKSK_CD = ""
            TOKSK_RM = ""
            SIRSK_CD = ""
            SIRSK_RM = ""
            TANI_JUR = 0
            JUR_TANI_NM = ""
            KNG_HSU_FL = 0
            GAZO_PATH = ""
            COMMENT = ""
            TANPIN_FL = False
            KIZAI_FL = genmKizaiFl.Sonota
            SIYO_KBN = 0
            HINDO = 0
            M09_HIN_NM = ""
            M10_HIN_NM = ""

            KANRI_NO = ""

            SYOKEIHI_FL_CheckOn = 0
            SYOKEIHI_FL_LockOn = 0
        End Sub

    End Structure

    ''' <summary>
    ''' Filled by SetTanpinRec. ZAIKO_KIN is neither reset by Initialize nor written by
    ''' SetTanpinRec, so it keeps whatever was last stored in it.
    ''' </summary>
    Public Structure gtypTanpin_Rec
        Public HIN_CD As String
        Public HIN_NM As String
        Public HIN_RM As String
        Public KANRI_NO As String
        Public ST_KAZN_YMD As String
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        Public ZAIKO_KIN As Decimal
        Public SYUTOKU_YMD As String
        Public SYUTOKU_KIN As Decimal
        Public TAIYO_NENSU As Integer
        Public JOKYAKU_YMD As String
        Public SYOZOKU_JIGYOU_CD As String
        Public CAR_SYU_FL As genmCarSyuFl
        Public CAR_KEI_FL As genmCarKeiFl
        Public CAR_LISENCE_NO As String
        Public CAR_NAME As String
        Public CAR_COLOR As String
        Public COMMENT As String
        Public SOUKO_CD_NOW As String
        Public SOUKO_RM_NOW As String

        Public Sub Initialize()
            HIN_CD = ""
            HIN_NM = ""
            HIN_RM = ""
            KANRI_NO = ""
            ST_KAZN_YMD = ""
            SOUKO_CD = ""
            SOUKO_RM = ""
            SYUTOKU_YMD = ""
            SYUTOKU_KIN = 0
            TAIYO_NENSU = 0
            JOKYAKU_YMD = ""
            SYOZOKU_JIGYOU_CD = ""
            CAR_SYU_FL = genmCarSyuFl.None
            CAR_KEI_FL = genmCarKeiFl.None
            CAR_LISENCE_NO = ""
            CAR_NAME = ""
            CAR_COLOR = ""
            COMMENT = ""
            SOUKO_CD_NOW = ""
            SOUKO_RM_NOW = ""
        End Sub
    End Structure

    Public Structure gtypTekiyou_Rec
        Public TEKI_CD As String
        Public TEKI_NM As String
        Public Sub Initialize()
            TEKI_CD = ""
            TEKI_NM = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Filled inline by FK02_Search_Koza. KOZA_SYU_NM comes from the query's CASE expression, not
    ''' from the KOZA_SYU enum. Initialize sets it to the same literal that the CASE returns for
    ''' KOZA_SYU = 1.
    ''' </summary>
    Public Structure gtypKoza_Rec
        Public KOZA_CD As String
        Public BANK_CD As String
        Public SITEN_CD As String
        Public KOZA_SYU As genmKozaSyu
        Public KOZA_SYU_NM As String
        Public KOZA_NO As String
        Public KOZA_NM As String
        Public BANK_KM As String
        Public SITEN_KM As String
        Public KANAMEIGI As String
        Public YAYOI_HJO As String
        Public BUGYO_HJO As String
        Public Sub Initialize()
            KOZA_CD = ""
            BANK_CD = ""
            SITEN_CD = ""
            KOZA_SYU = genmKozaSyu.Toza
            KOZA_SYU_NM = "当座"
            KOZA_NO = ""
            KOZA_NM = ""
            BANK_KM = ""
            SITEN_KM = ""
            KANAMEIGI = ""
            YAYOI_HJO = ""
            BUGYO_HJO = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Filled inline by FK02_Search_Tanto. BUKA_CD and JIGYOU_CD also carry dialog input: the
    ''' dialog branch writes the caller's codes into them after Initialize and before ShowDialog.
    ''' </summary>
    Public Structure gtypTanto_Rec
        Public TAN_CD As String
        Public TAN_NM As String
        Public TAN_RM As String
        Public BUKA_CD As String
        Public BUKA_RM As String
        Public JIGYOU_CD As String
        Public JIGYOU_NM As String
        Public JIGYOU_RM As String
        Public SOUKO_CD As String
        Public SOUKO_RM As String
        Public PASS As String
        Public SIYO_KBN As genmSiyoKbn
        Public Sub Initialize()
            TAN_CD = ""
            TAN_NM = ""
            TAN_RM = ""
            BUKA_CD = ""
            BUKA_RM = ""
            JIGYOU_CD = ""
            JIGYOU_NM = ""
            JIGYOU_RM = ""
            SOUKO_CD = ""
            SOUKO_RM = ""
            PASS = ""
            SIYO_KBN = genmSiyoKbn.SiyoOn
        End Sub
    End Structure
    Public Structure gtypSouko_Rec
        Public SOUKO_CD As String
        Public SOUKO_NM As String
        Public SOUKO_RM As String
        Public SOUKO_KBN As genmSoukoKbn
        Public SIYO_KBN As genmSiyoKbn
        Public Sub Initialize()
            SOUKO_CD = ""
            SOUKO_NM = ""
            SOUKO_RM = ""
            SOUKO_KBN = genmSoukoKbn.Jisya
            SIYO_KBN = genmSiyoKbn.SiyoOn
        End Sub
    End Structure
    ''' <summary>
    ''' Shared shape for the plain code-and-name lookups; each query aliases its own columns to
    ''' BNR_CD and BNR_NM so the one type fits all of them. Initialize clears only BNR_KBN, BNR_CD
    ''' and BNR_NM. HIN_BNR_CD1 to HIN_BNR_CD3 keep whatever an earlier HinBnr search wrote, so a
    ''' CD3 from an HinBnr3 lookup is still there after a later HinBnr1 lookup.
    ''' </summary>
    Public Structure gtypBnr_Rec
        Public BNR_KBN As String
        Public BNR_CD As String
        Public BNR_NM As String
        Public HIN_BNR_CD1 As String
        Public HIN_BNR_CD2 As String
        Public HIN_BNR_CD3 As String
        Public Sub Initialize()
            BNR_KBN = ""
            BNR_CD = ""
            BNR_NM = ""
        End Sub
    End Structure

    Public Structure gtypJigyou_Rec
        Public JIGYOU_CD As String
        Public JIGYOU_NM As String
        Public JIGYOU_RM As String
        Public SOUKO_CD As String
        Public PRINT_MOJI1 As String
        Public PRINT_MOJI2 As String
        Public PRINT_MOJI3 As String

        Public Sub Initialize()
            JIGYOU_CD = ""
            JIGYOU_NM = ""
            JIGYOU_RM = ""
            SOUKO_CD = ""
            PRINT_MOJI1 = ""
            PRINT_MOJI2 = ""
            PRINT_MOJI3 = ""
        End Sub
    End Structure
    Public Structure gtypBuka_Rec
        Public BUKA_CD As String
        Public BUKA_NM As String
        Public BUKA_RM As String
        Public JIGYOU_CD As String
        Public Sub Initialize()
            BUKA_CD = ""
            BUKA_RM = ""
            BUKA_NM = ""
            JIGYOU_CD = ""
        End Sub
    End Structure

#Region "使用するテーブル用のユーザー定義変数"
    ''' <summary>
    ''' One module-level result per lookup kind. Each search runs Initialize on its variable on
    ''' entry, so a caller must copy what it needs before the next search of the same kind. Seqsk
    ''' shares gtypToksk_Rec and Sihsk shares gtypSirsk_Rec, but each has its own variable.
    ''' </summary>
    Public gusrFK02_Toksk As gtypToksk_Rec
    Public gusrFK02_Seqsk As gtypToksk_Rec
    Public gusrFK02_Genba As gtypGenba_Rec
    Public gusrFK02_Sirsk As gtypSirsk_Rec
    Public gusrFK02_Sihsk As gtypSirsk_Rec
    Public gusrFK02_Nounyu As gtypNounyu_Rec
    Public gusrFK02_Hin As gtypHin_Rec
    Public gusrFK02_Tekiyou As gtypTekiyou_Rec
    Public gusrFK02_Tanpin As gtypTanpin_Rec
    Public gusrFK02_Tanto As gtypTanto_Rec
    Public gusrFK02_Buka As gtypBuka_Rec
    Public gusrFK02_Jigyou As gtypJigyou_Rec
    Public gusrFK02_Souko As gtypSouko_Rec
    Public gusrFK02_TokskBnr As gtypBnr_Rec
    Public gusrFK02_SirskBnr As gtypBnr_Rec
    ''' <summary>
    ''' Shared by all three HIN_BNR_KBN levels. FK02_Search_HinBnr2 and FK02_Search_HinBnr3
    ''' therefore overwrite, with their own result, the parent row they fetched into it for the
    ''' title.
    ''' </summary>
    Public gusrFK02_HinBnr As gtypBnr_Rec
    Public gusrFK02_SoukoBnr As gtypBnr_Rec
    Public gusrFK02_Koza As gtypKoza_Rec
    Public gusrFK02_Kaisyu As gtypBnr_Rec
    Public gusrFK02_MitTekiyo As gtypBnr_Rec
    Public gusrFK02_SeibiBnr As gtypBnr_Rec
    ''' <summary>
    ''' One-shot values kept for the dialogs. TokskCdTop is trimmed at entry by Toksk and Seqsk,
    ''' SirskCdTop by Sirsk and Sihsk, NounyuCdTop by Nounyu, and HinCdTop by the two HIN searches.
    ''' Each is emptied in the same search's Finally, so a value set by a caller lasts for one call;
    ''' FK02_Search_Genba also empties TokskCdTop.
    ''' </summary>
    Public gusrFK02_TokskCdTop As String
    Public gusrFK02_SirskCdTop As String
    Public gusrFK02_NounyuCdTop As String
    Public gusrFK02_HinCdTop As String

    ''' <summary>
    ''' Set by the caller before FK02_Search_Hin or FK02_SearchMulti_Hin to add a join. A non-empty
    ''' TOKSK code joins M09_TOKSK_HIN_INSATU and takes priority; otherwise a non-empty SIRSK code
    ''' joins M10_SIRSK_HIN_INSATU. Both are emptied in the Finally of those two searches, whichever
    ''' path was taken.
    ''' </summary>
    Public gusrFK02_HinOutTokskCd As String
    Public gusrFK02_HinOutSirskCd As String

#End Region


    ''' <summary>
    ''' FK02_Search_HinBnr2 and FK02_Search_HinBnr3 set this to the parent row's BNR_NM before
    ''' opening their dialog. No code here resets it, so any later FRM_FK02_002 search still finds
    ''' the last value.
    ''' </summary>
    Public genmFK02_002_TitleAdd As String = ""

    ''' <summary>
    ''' FK02_SearchMulti_Hin clears this list before its dialog; no code in this module adds to it.
    ''' </summary>
    Public gusrFK02Multi_Hin As New List(Of gtypHin_Rec)
    ''' <summary>
    ''' FK02_Search_Tanpin replaces this with a new empty list before its dialog rather than
    ''' clearing it, so any reference to the old list held elsewhere still sees the old items.
    ''' </summary>
    Public gusrFK02Multi_Tanpin As New List(Of gtypTanpin_Rec)
    Public gstrFK02_Top As Integer = 0

    'SpreadばっかPG用
    Public gusrFK02_SearchCondHin As gtypFK02_SearchCondHin

    ''' <summary>
    ''' Doubles each single quote so a caller-supplied code stays inside its '...' literal. For
    ''' example, O'B becomes O''B, and the SQL then reads 'O''B'. Every code argument and HinOut
    ''' code placed into SQL in this module passes through here.
    ''' </summary>
    Private Function SqlEsc(ByVal PI_Value As String) As String
        Return Replace(PI_Value, "'", "''")
    End Function

#Region "検索用関数"
    ''' <summary>
    ''' Finds one M32_TOKSK row by TOKSK_CD, or opens FRM_FK02_001 to choose one. The direct path
    ''' fills gusrFK02_Toksk through SetTokskRec in mode Toksk. PI_JigyouCd is used only on the
    ''' dialog path, where it is written into gusrFK02_Toksk.JIGYOU_CD.
    ''' </summary>
    Public Function FK02_Search_Toksk(ByVal PI_TokskCd As String, ByVal PI_ShowDisp As Boolean, Optional PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll, Optional PI_JigyouCd As String = "") As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_001 As FRM_FK02_001 = Nothing
        ' Stays at -255 when an exception or a query failure other than Inv leaves the Try early.
        ' Both of those cases also set w_ErrMsg, which Finally shows.
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try
            ' Set on both paths because the direct path later passes genmFK02_Mode to SetTokskRec,
            ' and the Toksk value makes it read SEQSK_* from the SQ join.
            genmFK02_Mode = FK02Mode.Toksk

            PI_TokskCd = Trim(PI_TokskCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            gusrFK02_TokskCdTop = Trim(gusrFK02_TokskCdTop)

            ' Reset before anything can fail, so an error or Inv result leaves default values
            ' rather than the previous row.
            gusrFK02_Toksk.Initialize()

            '-------------------------------------
            '得意先マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            ' On the dialog path SELECT and TK.* are both left out, so the stored text begins at
            ' the IsNull column list. Whatever runs it must add SELECT and any TK columns it
            ' wants. The direct path needs TK.* because SetTokskRec reads many TK columns by name.
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & "SELECT TK.*, "
            End If
            ' These columns hold the names of the SQ row, the customer whose TOKSK_CD equals this
            ' customer's SEQSK_CD.
            w_Sql = w_Sql & " IsNull(SQ.TOKSK_KM, '') AS SEQSK_KM, "
            w_Sql = w_Sql & " IsNull(SQ.TOKSK_NM1, '') AS SEQSK_NM1, "
            w_Sql = w_Sql & " IsNull(SQ.TOKSK_NM2, '') AS SEQSK_NM2, "
            w_Sql = w_Sql & " IsNull(SQ.TOKSK_RM, '') AS SEQSK_RM, "
            ' IsNull turns a missing SK row into '' instead of NULL; CStr on DBNull would throw in
            ' SetTokskRec. A TK row whose SOUSAI_SIRSK_CD matches nothing therefore still loads.
            w_Sql = w_Sql & " IsNull(SK.SIRSK_RM, '') AS SOUSAI_SIRSK_RM "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M32_TOKSK AS TK "
            ' The KAISYA_CD test sits in each ON clause rather than in WHERE. In WHERE it would
            ' discard TK rows that have no partner row, which would make these LEFT JOINs act as
            ' inner joins.
            w_Sql = w_Sql & " LEFT JOIN M42_SIRSK AS SK ON "
            w_Sql = w_Sql & " SK.SIRSK_CD = TK.SOUSAI_SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' "
            w_Sql = w_Sql & " LEFT JOIN M32_TOKSK AS SQ ON "
            w_Sql = w_Sql & " SQ.TOKSK_CD = TK.SEQSK_CD AND SQ.KAISYA_CD = '" & gstrKaiCd & "' "
            ' Each optional condition below ends in AND, and the fixed KAISYA_CD test always
            ' closes the clause, so any combination of conditions stays valid SQL. A new condition
            ' must follow the same pattern and go before the KAISYA_CD line.
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                ' Only the direct path filters by code; the dialog text lists every row that the
                ' SIYO_KBN condition lets through.
                w_Sql = w_Sql & " TK.TOKSK_CD = '" & SqlEsc(PI_TokskCd) & "' AND"
            End If
            ' Example: for SiyoOnTeisi the text gains (TK.SIYO_KBN = 1 OR TK.SIYO_KBN = 2) AND.
            ' The parentheses keep the OR from splitting the AND chain.
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then
                w_Sql = w_Sql & " TK.SIYO_KBN = " & 1 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then
                w_Sql = w_Sql & " TK.SIYO_KBN = " & 0 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOnTeisi Then
                w_Sql = w_Sql & " (TK.SIYO_KBN = " & 1 & " OR TK.SIYO_KBN = " & 2 & ") AND"
            End If
            w_Sql = w_Sql & " TK.KAISYA_CD = '" & gstrKaiCd & "' "

            ' The form is created with no arguments. Everything it gets from this call is in the
            ' module fields set just above: gblnFK02_Select, gstrFK02_Sql and
            ' gusrFK02_Toksk.JIGYOU_CD, plus genmFK02_Mode set at entry.
            If PI_ShowDisp Then

                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gusrFK02_Toksk.JIGYOU_CD = PI_JigyouCd
                w_frmFK02_001 = New FRM_FK02_001
                w_frmFK02_001.ShowDialog()
                ' Disposing and then setting the variable to Nothing means the guarded Dispose in
                ' Finally runs only when an exception came after New and before this line.
                w_frmFK02_001.Dispose()
                w_frmFK02_001 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                ' A non-zero result splits two ways. Com01Err.Inv returns 15 with no message; any
                ' other code leaves -255 and sets a message for Finally.
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "得意先マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                ' Only row 0 is read. If the query call reports success with an empty table,
                ' Rows(0) throws, and the Catch path reports -255 with that exception's text.
                SetTokskRec(w_dtSet.Tables(0).Rows(0), genmFK02_Mode, gusrFK02_Toksk)

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is this function itself, so the message names
            ' this module type and this function rather than the code that threw.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally

            ' Runs on every exit, success or failure, so a start code set by the caller is used by
            ' this one call only.
            gusrFK02_TokskCdTop = ""

            Try
                If w_frmFK02_001 IsNot Nothing Then w_frmFK02_001.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            ' At most one box per call, shown after cleanup. Inv results and closed dialogs stay
            ' silent; only the -255 cases with a message reach here.
            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Like FK02_Search_Toksk, but limited to M32_TOKSK rows with OYA_FL = 1, and the direct path
    ''' matches TK.SEQSK_CD rather than TOKSK_CD. There is no SQ self-join. SetTokskRec in mode
    ''' Seqsk fills SEQSK_* from the row's own TOKSK_* columns, and the result goes to
    ''' gusrFK02_Seqsk.
    ''' </summary>
    Public Function FK02_Search_Seqsk(ByVal PI_SeqskCd As String, ByVal PI_ShowDisp As Boolean, Optional PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll, Optional PI_JigyouCd As String = "") As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_001 As FRM_FK02_001 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try
            genmFK02_Mode = FK02Mode.Seqsk

            PI_SeqskCd = Trim(PI_SeqskCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            gusrFK02_TokskCdTop = Trim(gusrFK02_TokskCdTop)

            gusrFK02_Seqsk.Initialize()

            '-------------------------------------
            '得意先マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & "SELECT TK.*, "
            End If
            w_Sql = w_Sql & " IsNull(SK.SIRSK_RM, '') AS SOUSAI_SIRSK_RM "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M32_TOKSK AS TK "
            w_Sql = w_Sql & " LEFT JOIN M42_SIRSK AS SK ON "
            w_Sql = w_Sql & " SK.SIRSK_CD = TK.SOUSAI_SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' "
            w_Sql = w_Sql & "WHERE"
            ' Applied on both paths, so the dialog also lists only OYA_FL = 1 rows.
            w_Sql = w_Sql & " TK.OYA_FL = " & 1 & " AND"
            If PI_ShowDisp = False Then
                ' If several OYA_FL rows share this SEQSK_CD, only the first row returned is kept,
                ' in whatever order the database returns them.
                w_Sql = w_Sql & " TK.SEQSK_CD = '" & SqlEsc(PI_SeqskCd) & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then
                w_Sql = w_Sql & " TK.SIYO_KBN = " & 1 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then
                w_Sql = w_Sql & " TK.SIYO_KBN = " & 0 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOnTeisi Then
                w_Sql = w_Sql & " (TK.SIYO_KBN = " & 1 & " OR TK.SIYO_KBN = " & 2 & ") AND"
            End If
            w_Sql = w_Sql & " TK.KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then

                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gusrFK02_Seqsk.JIGYOU_CD = PI_JigyouCd
                w_frmFK02_001 = New FRM_FK02_001
                w_frmFK02_001.ShowDialog()
                w_frmFK02_001.Dispose()
                w_frmFK02_001 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "得意先マスタの読み込みに失敗しました。（請求先参照）"
                    Exit Try
                End If

                ' Mode Seqsk makes SetTokskRec copy this row's TOKSK_CD and names into the SEQSK_*
                ' fields. For example, a row with TOKSK_CD 'A01' yields SEQSK_CD 'A01'.
                SetTokskRec(w_dtSet.Tables(0).Rows(0), genmFK02_Mode, gusrFK02_Seqsk)

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally

            gusrFK02_TokskCdTop = ""

            Try
                If w_frmFK02_001 IsNot Nothing Then w_frmFK02_001.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Finds one M33_GENBA row by the pair TOKSK_CD and GENBA_CD, or opens FRM_FK02_001. TOKSK_CD
    ''' is required on both paths; the result goes to gusrFK02_Genba through SetGenbaRec.
    ''' </summary>
    Public Function FK02_Search_Genba(ByVal PI_TokskCd As String, ByVal PI_GenbaCd As String, ByVal PI_ShowDisp As Boolean, Optional PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_001 As FRM_FK02_001 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try
            genmFK02_Mode = FK02Mode.Genba

            PI_TokskCd = Trim(PI_TokskCd)
            PI_GenbaCd = Trim(PI_GenbaCd)
            ' A blank TOKSK code is refused before anything else: a plain message box, then -255
            ' with no second box, because w_ErrMsg stays empty. Initialize has not run yet, so
            ' gusrFK02_Genba keeps its previous content.
            If PI_TokskCd = "" Then
                MessageBox.Show("システムエラー：得意先コードを指定してください")
                Exit Try
            End If

            gusrFK02_Genba.Initialize()

            '-------------------------------------
            '現場マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            ' The dialog text is just FROM ... WHERE ..., with neither SELECT nor columns, and it
            ' has no TOKSK_CD condition. The code reaches the dialog through
            ' gusrFK02_Genba.TOKSK_CD instead.
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & "SELECT GE.* "
            End If
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M33_GENBA AS GE "
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " GE.TOKSK_CD = '" & SqlEsc(PI_TokskCd) & "' AND"
                w_Sql = w_Sql & " GE.GENBA_CD = '" & SqlEsc(PI_GenbaCd) & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then
                w_Sql = w_Sql & " GE.SIYO_KBN = " & 1 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then
                w_Sql = w_Sql & " GE.SIYO_KBN = " & 0 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOnTeisi Then
                w_Sql = w_Sql & " (GE.SIYO_KBN = " & 1 & " OR GE.SIYO_KBN = " & 2 & ") AND"
            End If
            w_Sql = w_Sql & " GE.KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then

                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gusrFK02_Genba.TOKSK_CD = PI_TokskCd
                w_frmFK02_001 = New FRM_FK02_001
                w_frmFK02_001.ShowDialog()
                w_frmFK02_001.Dispose()
                w_frmFK02_001 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                ' TOKSK_CD was already checked above, so only a blank GENBA_CD can trigger this.
                ' It returns 15 without running the query.
                If PI_TokskCd = "" OrElse PI_GenbaCd = "" Then
                    w_RtnCode = 15
                    Exit Try
                End If

                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "現場マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                SetGenbaRec(w_dtSet.Tables(0).Rows(0), gusrFK02_Genba)

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally

            gusrFK02_TokskCdTop = ""

            Try
                If w_frmFK02_001 IsNot Nothing Then w_frmFK02_001.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Resets PO_TokskRec and fills it from one row. PO_TokskRec is ByRef, and because the record
    ''' is a Structure, ByRef is what lets these writes reach the caller's variable. Every column
    ''' named here must exist; a missing column, or DBNull in a CStr or CType field, throws to the
    ''' caller. Strings are trimmed, and numbers and enums are converted with CType.
    ''' </summary>
    Public Sub SetTokskRec(ByRef PI_dtRow As DataRow, ByVal PI_Mode As FK02Mode, ByRef PO_TokskRec As gtypToksk_Rec)

        PO_TokskRec.Initialize()

        PO_TokskRec.TOKSK_CD = CStr(PI_dtRow("TOKSK_CD")).Trim
        PO_TokskRec.TOKSK_NM1 = CStr(PI_dtRow("TOKSK_NM1")).Trim
        PO_TokskRec.TOKSK_NM2 = CStr(PI_dtRow("TOKSK_NM2")).Trim
        PO_TokskRec.KEISYO_NM = CStr(PI_dtRow("KEISYO_NM")).Trim
        PO_TokskRec.TOKSK_RM = CStr(PI_dtRow("TOKSK_RM")).Trim
        PO_TokskRec.TOKSK_TELNO = CStr(PI_dtRow("TELNO")).Trim
        PO_TokskRec.TOKSK_ADR1 = CStr(PI_dtRow("ADR1")).Trim
        PO_TokskRec.JIGYOU_CD = CStr(PI_dtRow("JIGYOU_CD")).Trim
        PO_TokskRec.EIG_TNT_CD = CStr(PI_dtRow("EIG_TNT_CD")).Trim
        PO_TokskRec.GOTANTOU = CStr(PI_dtRow("GOTANTOU")).Trim
        PO_TokskRec.TOKSK_SYUBETU = CStr(PI_dtRow("TOKSK_SYUBETU")).Trim
        ' Mode Toksk reads the SEQSK_* aliases produced by the SQ self-join. Any other mode copies
        ' the row's own code and names, treating the row as its own SEQSK entry.
        If PI_Mode = FK02Mode.Toksk Then
            PO_TokskRec.SEQSK_CD = CStr(PI_dtRow("SEQSK_CD")).Trim
            PO_TokskRec.SEQSK_NM1 = CStr(PI_dtRow("SEQSK_NM1")).Trim
            PO_TokskRec.SEQSK_NM2 = CStr(PI_dtRow("SEQSK_NM2")).Trim
            PO_TokskRec.SEQSK_RM = CStr(PI_dtRow("SEQSK_RM")).Trim
        Else
            PO_TokskRec.SEQSK_CD = CStr(PI_dtRow("TOKSK_CD")).Trim
            PO_TokskRec.SEQSK_NM1 = CStr(PI_dtRow("TOKSK_NM1")).Trim
            PO_TokskRec.SEQSK_NM2 = CStr(PI_dtRow("TOKSK_NM2")).Trim
            PO_TokskRec.SEQSK_RM = CStr(PI_dtRow("TOKSK_RM")).Trim
        End If
        ' CType to an enum does not check the number, so a column value with no matching member is
        ' stored as it is.
        PO_TokskRec.SIME_TYPE = CType(PI_dtRow("SIME_TYPE"), genmSimeType)
        PO_TokskRec.KAISYU_CD_TUDO = CStr(PI_dtRow("KAISYU_CD_TUDO")).Trim
        PO_TokskRec.SIME_YMD1 = CType(PI_dtRow("SIME_YMD1"), Integer)
        PO_TokskRec.KAISYU_CD1 = CStr(PI_dtRow("KAISYU_CD1")).Trim
        PO_TokskRec.CHUKET_MD = CStr(PI_dtRow("CHUKET_MD")).Trim
        PO_TokskRec.CHUKET_KAISYU_CD = CStr(PI_dtRow("CHUKET_KAISYU_CD")).Trim
        PO_TokskRec.HONKET_MD = CStr(PI_dtRow("HONKET_MD")).Trim
        PO_TokskRec.HONKET_KAISYU_CD = CStr(PI_dtRow("HONKET_KAISYU_CD")).Trim
        PO_TokskRec.YAYOI_HJO = CStr(PI_dtRow("YAYOI_HJO")).Trim
        PO_TokskRec.BUGYO_TORISK = CStr(PI_dtRow("BUGYO_TORISK")).Trim
        PO_TokskRec.YSN_T_DAY = CStr(PI_dtRow("YSN_T_DAY")).Trim
        PO_TokskRec.YSN_T_GAK = CType(PI_dtRow("YSN_T_GAK"), Decimal)
        PO_TokskRec.YSN_R_DAY = CStr(PI_dtRow("YSN_R_DAY")).Trim
        PO_TokskRec.YSN_R_GAK = CType(PI_dtRow("YSN_R_GAK"), Decimal)
        PO_TokskRec.TKA_SYURUI = CType(PI_dtRow("TKA_SYURUI"), genmTokskTkaSyurui)
        PO_TokskRec.TKA_KAKE_RATE = CType(PI_dtRow("TKA_KAKE_RATE"), Integer)
        PO_TokskRec.TKA_SYURUI_RENT = CType(PI_dtRow("TKA_SYURUI_RENT"), genmTokskTkaSyurui)
        PO_TokskRec.TKA_KAKE_RATE_RENT = CType(PI_dtRow("TKA_KAKE_RATE_RENT"), Integer)
        PO_TokskRec.KNG_HSU_FL = CType(PI_dtRow("KNG_HSU_FL"), genmKngHsuFl)
        PO_TokskRec.TAX_HSU_FL = CType(PI_dtRow("TAX_HSU_FL"), genmTaxHsuFl)
        PO_TokskRec.TAX_PROC_FL = CType(PI_dtRow("TAX_PROC_FL"), genmTaxProcFl)
        PO_TokskRec.NHN_PRN_FL = CType(PI_dtRow("NHN_PRN_FL"), genmNhnPrnFl)
        PO_TokskRec.NHNSEQ_PRN_FL = CType(PI_dtRow("NHNSEQ_PRN_FL"), genmNhnSeqPrnFl)
        PO_TokskRec.HIKITORI_PRN_FL = CType(PI_dtRow("HIKITORI_PRN_FL"), genmHikitoriPrnFl)
        PO_TokskRec.KENSYU_PRN_FL = CType(PI_dtRow("KENSYU_PRN_FL"), genmKensyuPrnFl)
        PO_TokskRec.SOUSAI_SIRSK_CD = CStr(PI_dtRow("SOUSAI_SIRSK_CD")).Trim
        PO_TokskRec.SOUSAI_SIRSK_RM = CStr(PI_dtRow("SOUSAI_SIRSK_RM")).Trim
        PO_TokskRec.SIYO_KBN = CType(PI_dtRow("SIYO_KBN"), genmSiyoKbn)
        PO_TokskRec.CNTER = CType(PI_dtRow("CNTER"), Integer)
    End Sub

    ''' <summary>
    ''' Same pattern for M33_GENBA. TOKSK_CD is copied only if the row has that column, so rows
    ''' without it are accepted and the "" from Initialize remains. TELNO is read from the TEL1
    ''' column.
    ''' </summary>
    Public Sub SetGenbaRec(ByRef PI_dtRow As DataRow, ByRef PO_GenbaRec As gtypGenba_Rec)

        PO_GenbaRec.Initialize()
        If PI_dtRow.Table.Columns.Contains("TOKSK_CD") Then
            PO_GenbaRec.TOKSK_CD = CStr(PI_dtRow("TOKSK_CD")).Trim
        End If
        PO_GenbaRec.GENBA_CD = CStr(PI_dtRow("GENBA_CD")).Trim
        PO_GenbaRec.GENBA_NM1 = CStr(PI_dtRow("GENBA_NM1")).Trim
        PO_GenbaRec.GENBA_NM2 = CStr(PI_dtRow("GENBA_NM2")).Trim
        PO_GenbaRec.GENBA_RM = CStr(PI_dtRow("GENBA_RM")).Trim
        PO_GenbaRec.TELNO = CStr(PI_dtRow("TEL1")).Trim
        PO_GenbaRec.POST_NO = CStr(PI_dtRow("POST_NO")).Trim
        PO_GenbaRec.ADR1 = CStr(PI_dtRow("ADR1")).Trim
        PO_GenbaRec.ADR2 = CStr(PI_dtRow("ADR2")).Trim
        PO_GenbaRec.GOTANTOU = CStr(PI_dtRow("GOTANTOU")).Trim
        PO_GenbaRec.SIYO_KBN = CType(PI_dtRow("SIYO_KBN"), genmSiyoKbn)
    End Sub

    ''' <summary>
    ''' Finds one M42_SIRSK row together with its SIHSK partner row, or opens FRM_FK02_001. The
    ''' direct path fills gusrFK02_Sirsk through SetSirskRec in mode Sirsk; PI_JigyouCd is used only
    ''' by the dialog path.
    ''' </summary>
    Public Function FK02_Search_Sirsk(ByVal PI_SirskCd As String, ByVal PI_ShowDisp As Boolean, Optional PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll, Optional PI_JigyouCd As String = "") As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_001 As FRM_FK02_001 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try
            genmFK02_Mode = FK02Mode.Sirsk

            PI_SirskCd = Trim(PI_SirskCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            gusrFK02_SirskCdTop = Trim(gusrFK02_SirskCdTop)

            gusrFK02_Sirsk.Initialize()

            '-------------------------------------
            '仕入先マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & "SELECT SK.*, "
            End If
            ' These HR columns are not wrapped in IsNull because the INNER JOIN below keeps only
            ' SK rows whose SIHSK_CD matches an M42_SIRSK row. On both paths, an SK row without
            ' that partner is neither found directly nor listed.
            w_Sql = w_Sql & " HR.SIRSK_KM AS SIHSK_KM, "
            w_Sql = w_Sql & " HR.SIRSK_NM1 AS SIHSK_NM1, "
            w_Sql = w_Sql & " HR.SIRSK_NM2 AS SIHSK_NM2, "
            w_Sql = w_Sql & " HR.SIRSK_RM AS SIHSK_RM, "
            w_Sql = w_Sql & " IsNull(TK.TOKSK_RM, '') AS SOUSAI_TOKSK_RM "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M42_SIRSK AS SK "
            w_Sql = w_Sql & " INNER JOIN M42_SIRSK AS HR ON "
            ' Both the partner row and the SK row are limited to the same gstrKaiCd, so the
            ' partner is never taken from another KAISYA_CD.
            w_Sql = w_Sql & " HR.SIRSK_CD = SK.SIHSK_CD AND HR.KAISYA_CD = '" & gstrKaiCd & "' "
            w_Sql = w_Sql & " LEFT JOIN M32_TOKSK AS TK ON "
            w_Sql = w_Sql & " TK.TOKSK_CD = SK.SOUSAI_TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' "
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " SK.SIRSK_CD = '" & SqlEsc(PI_SirskCd) & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then
                w_Sql = w_Sql & " SK.SIYO_KBN = " & 1 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then
                w_Sql = w_Sql & " SK.SIYO_KBN = " & 0 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOnTeisi Then
                w_Sql = w_Sql & " (SK.SIYO_KBN = " & 1 & " OR SK.SIYO_KBN = " & 2 & ") AND"
            End If
            w_Sql = w_Sql & " SK.KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then

                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gusrFK02_Sirsk.JIGYOU_CD = PI_JigyouCd
                w_frmFK02_001 = New FRM_FK02_001
                w_frmFK02_001.ShowDialog()
                w_frmFK02_001.Dispose()
                w_frmFK02_001 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "仕入先マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                ' Mode Sirsk makes SetSirskRec take SIHSK_CD and the names from the HR aliases
                ' rather than from the SK row.
                SetSirskRec(w_dtSet.Tables(0).Rows(0), genmFK02_Mode, gusrFK02_Sirsk)

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            ' Cleared on every exit, so SirskCdTop set by the caller lasts for this one call.
            gusrFK02_SirskCdTop = ""
            Try
                If w_frmFK02_001 IsNot Nothing Then w_frmFK02_001.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Variant of the Sirsk search that is limited to OYA_FL = 1 rows and matches SK.SIRSK_CD.
    ''' There is no HR join; SetSirskRec in mode Sihsk copies the row's own SIRSK_* values into
    ''' SIHSK_*. The result goes to gusrFK02_Sihsk.
    ''' </summary>
    Public Function FK02_Search_Sihsk(ByVal PI_SihskCd As String, ByVal PI_ShowDisp As Boolean, Optional PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll, Optional PI_JigyouCd As String = "") As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_001 As FRM_FK02_001 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try
            genmFK02_Mode = FK02Mode.Sihsk

            PI_SihskCd = Trim(PI_SihskCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            gusrFK02_SirskCdTop = Trim(gusrFK02_SirskCdTop)

            gusrFK02_Sihsk.Initialize()

            '-------------------------------------
            '仕入先マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & "SELECT SK.*, "
            End If
            w_Sql = w_Sql & " IsNull(TK.TOKSK_RM, '') AS SOUSAI_TOKSK_RM "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M42_SIRSK AS SK "
            w_Sql = w_Sql & " LEFT JOIN M32_TOKSK AS TK ON "
            w_Sql = w_Sql & " TK.TOKSK_CD = SK.SOUSAI_TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' "
            w_Sql = w_Sql & "WHERE"
            ' Applied on both paths, so the dialog also lists only OYA_FL = 1 rows.
            w_Sql = w_Sql & " SK.OYA_FL = " & 1 & " AND"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " SK.SIRSK_CD = '" & SqlEsc(PI_SihskCd) & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then
                w_Sql = w_Sql & " SK.SIYO_KBN = " & 1 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then
                w_Sql = w_Sql & " SK.SIYO_KBN = " & 0 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOnTeisi Then
                w_Sql = w_Sql & " (SK.SIYO_KBN = " & 1 & " OR SK.SIYO_KBN = " & 2 & ") AND"
            End If
            w_Sql = w_Sql & " SK.KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then

                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gusrFK02_Sihsk.JIGYOU_CD = PI_JigyouCd
                w_frmFK02_001 = New FRM_FK02_001
                w_frmFK02_001.ShowDialog()
                w_frmFK02_001.Dispose()
                w_frmFK02_001 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "仕入先マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                ' Mode Sihsk selects the branch of SetSirskRec that copies SIRSK_CD and the SIRSK
                ' names into the SIHSK fields.
                SetSirskRec(w_dtSet.Tables(0).Rows(0), genmFK02_Mode, gusrFK02_Sihsk)

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally

            gusrFK02_SirskCdTop = ""

            Try
                If w_frmFK02_001 IsNot Nothing Then w_frmFK02_001.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Resets PO_SirskRec and fills it; PO_SirskRec is ByRef for the same reason as in SetTokskRec.
    ''' Mode Sirsk takes the SIHSK_* aliases from the HR join, and any other mode copies SIRSK_*
    ''' into them. Every named column must exist in the row.
    ''' </summary>
    Public Sub SetSirskRec(ByRef PI_dtRow As DataRow, ByVal PI_Mode As FK02Mode, ByRef PO_SirskRec As gtypSirsk_Rec)

        PO_SirskRec.Initialize()

        PO_SirskRec.SIRSK_CD = CStr(PI_dtRow("SIRSK_CD")).Trim
        PO_SirskRec.SIRSK_NM1 = CStr(PI_dtRow("SIRSK_NM1")).Trim
        PO_SirskRec.SIRSK_NM2 = CStr(PI_dtRow("SIRSK_NM2")).Trim
        PO_SirskRec.SIRSK_RM = CStr(PI_dtRow("SIRSK_RM")).Trim
        PO_SirskRec.JIGYOU_CD = CStr(PI_dtRow("JIGYOU_CD")).Trim
        PO_SirskRec.EIG_TNT_CD = CStr(PI_dtRow("EIG_TNT_CD")).Trim
        PO_SirskRec.SIRSK_SYUBETU = CStr(PI_dtRow("SIRSK_SYUBETU")).Trim
        If PI_Mode = FK02Mode.Sirsk Then
            PO_SirskRec.SIHSK_CD = CStr(PI_dtRow("SIHSK_CD")).Trim
            PO_SirskRec.SIHSK_NM1 = CStr(PI_dtRow("SIHSK_NM1")).Trim
            PO_SirskRec.SIHSK_NM2 = CStr(PI_dtRow("SIHSK_NM2")).Trim
            PO_SirskRec.SIHSK_RM = CStr(PI_dtRow("SIHSK_RM")).Trim
        Else
            PO_SirskRec.SIHSK_CD = CStr(PI_dtRow("SIRSK_CD")).Trim
            PO_SirskRec.SIHSK_NM1 = CStr(PI_dtRow("SIRSK_NM1")).Trim
            PO_SirskRec.SIHSK_NM2 = CStr(PI_dtRow("SIRSK_NM2")).Trim
            PO_SirskRec.SIHSK_RM = CStr(PI_dtRow("SIRSK_RM")).Trim
        End If
        PO_SirskRec.GOTANTOU = CStr(PI_dtRow("GOTANTOU")).Trim
        PO_SirskRec.SIME_TYPE = CType(PI_dtRow("SIME_TYPE"), genmSimeType)
        PO_SirskRec.KAISYU_CD_TUDO = CStr(PI_dtRow("KAISYU_CD_TUDO")).Trim
        PO_SirskRec.SIME_YMD1 = CType(PI_dtRow("SIME_YMD1"), Integer)
        PO_SirskRec.KAISYU_CD1 = CStr(PI_dtRow("KAISYU_CD1")).Trim
        PO_SirskRec.CHUKET_MD = CStr(PI_dtRow("CHUKET_MD")).Trim
        PO_SirskRec.CHUKET_KAISYU_CD = CStr(PI_dtRow("CHUKET_KAISYU_CD")).Trim
        PO_SirskRec.HONKET_MD = CStr(PI_dtRow("HONKET_MD")).Trim
        PO_SirskRec.HONKET_KAISYU_CD = CStr(PI_dtRow("HONKET_KAISYU_CD")).Trim
        PO_SirskRec.YAYOI_HJO = CStr(PI_dtRow("YAYOI_HJO")).Trim
        PO_SirskRec.BUGYO_TORISK = CStr(PI_dtRow("BUGYO_TORISK")).Trim
        PO_SirskRec.SOUSAI_TOKSK_CD = CStr(PI_dtRow("SOUSAI_TOKSK_CD")).Trim
        PO_SirskRec.SOUSAI_TOKSK_RM = CStr(PI_dtRow("SOUSAI_TOKSK_RM")).Trim
        PO_SirskRec.TAX_PROC_FL = CType(PI_dtRow("TAX_PROC_FL"), genmTaxProcFl)
        PO_SirskRec.TAX_HSU_FL = CType(PI_dtRow("TAX_HSU_FL"), genmTaxHsuFl)
        PO_SirskRec.TEGATA_SITE = CType(PI_dtRow("TEGATA_SITE"), Integer)
        PO_SirskRec.KOZA_CD = CStr(PI_dtRow("KOZA_CD")).Trim
        PO_SirskRec.TESUURYO_FL = CType(PI_dtRow("TESUURYO_FL"), genmTesuuryoFl)
        PO_SirskRec.FB_FL = CType(PI_dtRow("FB_FL"), genmFbFl)
        ' The FB_* text columns are converted with CType to String and are not trimmed, so any
        ' trailing spaces in the column stay in these fields. A DBNull here throws, as it does
        ' with CStr.
        PO_SirskRec.FB_BANK_CD = CType(PI_dtRow("FB_BANK_CD"), String)
        PO_SirskRec.FB_BANK_NM = CType(PI_dtRow("FB_BANK_NM"), String)
        PO_SirskRec.FB_BANK_KN = CType(PI_dtRow("FB_BANK_KN"), String)
        PO_SirskRec.FB_SITEN_CD = CType(PI_dtRow("FB_SITEN_CD"), String)
        PO_SirskRec.FB_SITEN_NM = CType(PI_dtRow("FB_SITEN_NM"), String)
        PO_SirskRec.FB_SITEN_KN = CType(PI_dtRow("FB_SITEN_KN"), String)
        PO_SirskRec.FB_KOZA_NO = CType(PI_dtRow("FB_KOZA_NO"), String)
        PO_SirskRec.FB_KOZA_SYU = CType(PI_dtRow("FB_KOZA_SYU"), genmKozaSyu)
        PO_SirskRec.FB_KOZA_KN = CType(PI_dtRow("FB_KOZA_KN"), String)
        PO_SirskRec.FB_TAKO_FL = CType(PI_dtRow("FB_TAKO_FL"), genmFbTakoFl)
        PO_SirskRec.FB_TESURYO_FL = CType(PI_dtRow("FB_TESURYO_FL"), genmFbTesuryoFl)
        PO_SirskRec.FB_TESURYO = CType(PI_dtRow("FB_TESURYO"), Decimal)
        PO_SirskRec.FB_FURI_HOU_FL = CType(PI_dtRow("FB_FURI_HOU_FL"), genmFbFuriHouFl)
        PO_SirskRec.SIYO_KBN = CType(PI_dtRow("SIYO_KBN"), genmSiyoKbn)
    End Sub

    ''' <summary>
    ''' Finds one M34_NOUNYUSAKI row, or opens FRM_FK02_001. The direct path filters by NOUNYU_CD,
    ''' the SIYO_KBN option and KAISYA_CD only. It copies the columns inline into gusrFK02_Nounyu;
    ''' PI_JigyouCd goes into that record on the dialog path.
    ''' </summary>
    Public Function FK02_Search_Nounyusaki(ByVal PI_TokskCd As String, ByVal PI_NounyuCd As String, ByVal PI_ShowDisp As Boolean, Optional PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll, Optional PI_JigyouCd As String = "") As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_001 As FRM_FK02_001 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_TokskCd = Trim(PI_TokskCd)
            PI_NounyuCd = Trim(PI_NounyuCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            gusrFK02_NounyuCdTop = Trim(gusrFK02_NounyuCdTop)

            gusrFK02_Nounyu.Initialize()


            '-------------------------------------
            '納入先マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            If PI_ShowDisp = False Then
                ' The columns are listed one by one instead of NN.*, so the row carries only these
                ' eleven, and the dialog text starts at NN.NOUNYU_CD.
                w_Sql = w_Sql & "SELECT"
            End If
            w_Sql = w_Sql & " NN.NOUNYU_CD,"
            w_Sql = w_Sql & " NN.NOUNYU_KM,"
            w_Sql = w_Sql & " NN.NOUNYU_NM1,"
            w_Sql = w_Sql & " NN.NOUNYU_NM2,"
            w_Sql = w_Sql & " NN.NOUNYU_RM,"
            w_Sql = w_Sql & " NN.POST_NO,"
            w_Sql = w_Sql & " NN.ADR1,"
            w_Sql = w_Sql & " NN.ADR2,"
            w_Sql = w_Sql & " NN.TELNO,"
            w_Sql = w_Sql & " NN.FAXNO,"
            w_Sql = w_Sql & " NN.JIGYOU_CD "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M34_NOUNYUSAKI AS NN "
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " NN.NOUNYU_CD = '" & SqlEsc(PI_NounyuCd) & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then
                w_Sql = w_Sql & " NN.SIYO_KBN = " & 1 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then
                w_Sql = w_Sql & " NN.SIYO_KBN = " & 0 & " AND"
            End If
            w_Sql = w_Sql & " NN.KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                ' The mode is set only on this path, so a direct lookup leaves genmFK02_Mode as it
                ' was.
                genmFK02_Mode = FK02Mode.Nounyu
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gusrFK02_Nounyu.JIGYOU_CD = PI_JigyouCd
                w_frmFK02_001 = New FRM_FK02_001
                w_frmFK02_001.ShowDialog()
                w_frmFK02_001.Dispose()
                w_frmFK02_001 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "納入先マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                ' No helper is used here; each field is trimmed from row 0. A DBNull in any of
                ' these columns throws and ends in the Catch path with -255.
                With gusrFK02_Nounyu
                    .NOUNYU_CD = CStr(w_dtSet.Tables(0).Rows(0)("NOUNYU_CD")).Trim
                    .NOUNYU_NM1 = CStr(w_dtSet.Tables(0).Rows(0)("NOUNYU_NM1")).Trim
                    .NOUNYU_NM2 = CStr(w_dtSet.Tables(0).Rows(0)("NOUNYU_NM2")).Trim
                    .NOUNYU_RM = CStr(w_dtSet.Tables(0).Rows(0)("NOUNYU_RM")).Trim
                    .POST_NO = CStr(w_dtSet.Tables(0).Rows(0)("POST_NO")).Trim
                    .FAXNO = CStr(w_dtSet.Tables(0).Rows(0)("FAXNO")).Trim
                    .ADR1 = CStr(w_dtSet.Tables(0).Rows(0)("ADR1")).Trim
                    .ADR2 = CStr(w_dtSet.Tables(0).Rows(0)("ADR2")).Trim
                    .TELNO = CStr(w_dtSet.Tables(0).Rows(0)("TELNO")).Trim
                    .JIGYOU_CD = CStr(w_dtSet.Tables(0).Rows(0)("JIGYOU_CD")).Trim
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally

            gusrFK02_NounyuCdTop = ""

            Try
                If w_frmFK02_001 IsNot Nothing Then w_frmFK02_001.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Finds one M52_HIN row, with its BNR names, HIN_SYU data and partner short names, or opens
    ''' FRM_FK02_001. The filter in PI_SearchCond is copied into gusrFK02_SearchCondHin and adds
    ''' WHERE conditions on both paths. The direct path fills gusrFK02_Hin through SetHinRec.
    ''' </summary>
    Public Function FK02_Search_Hin(ByVal PI_HinCd As String, ByVal PI_ShowDisp As Boolean, ByRef PI_SearchCond As gtypFK02_SearchCondHin, Optional PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_001 As FRM_FK02_001 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_HinCd = Trim(PI_HinCd)

            gusrFK02_HinCdTop = Trim(gusrFK02_HinCdTop)

            If PI_SearchCond.JigyouCd Is Nothing Then
                gusrFK02_SearchCondHin.Initialize()
            End If
            ' Assigning a Structure copies it, so TrimVal trims or resets the module copy and
            ' PI_SearchCond itself stays unchanged. Example: a caller's New gtypFK02_SearchCondHin
            ' has TokskCd Nothing, so TrimVal resets it to ZaikoYou All, TanpinFl All and
            ' SyokeihiCheckOn 0, none of which add a condition.
            gusrFK02_SearchCondHin = PI_SearchCond
            gusrFK02_SearchCondHin.TrimVal()

            gusrFK02_Hin.Initialize()

            '-------------------------------------
            '商品マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            ' Without a dialog the text becomes SELECT HN.HIN_CD, ...; for the dialog it starts at
            ' the column list with no SELECT.
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & "SELECT"
            End If
            w_Sql = w_Sql & " HN.HIN_CD, HN.HIN_KM, HN.HIN_NM, "
            w_Sql = w_Sql & " HN.*,"
            w_Sql = w_Sql & " ISNULL(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1,"
            w_Sql = w_Sql & " ISNULL(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2,"
            w_Sql = w_Sql & " ISNULL(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3,"
            w_Sql = w_Sql & " ISNULL(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM,"
            ' ISNULL supplies 0 when no M62_HIN_SYU row matches, so the CType to genmHinSyuBnr in
            ' SetHinRec always receives a number.
            w_Sql = w_Sql & " ISNULL(HNS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR,"

            ' Every branch emits both M09_HIN_NM and M10_HIN_NM, either joined or as '' literals,
            ' because SetHinRec reads both columns unconditionally and would throw if either were
            ' missing. When both HinOut codes are set, the TOKSK one wins.
            If Not gusrFK02_HinOutTokskCd = "" Then
                w_Sql = w_Sql & " ISNULL(M09.HIN_NM, '') AS M09_HIN_NM,"
                w_Sql = w_Sql & " '' AS M10_HIN_NM,"
            ElseIf Not gusrFK02_HinOutSirskCd = "" Then
                w_Sql = w_Sql & " '' AS M09_HIN_NM,"
                w_Sql = w_Sql & " ISNULL(M10.HIN_NM, '') AS M10_HIN_NM,"
            Else
                w_Sql = w_Sql & " '' AS M09_HIN_NM,"
                w_Sql = w_Sql & " '' AS M10_HIN_NM,"
            End If

            ' A missing TK or SR row gives a single space, and SetHinRec's Trim turns it into "".
            w_Sql = w_Sql & " ISNULL(TK.TOKSK_RM, ' ') AS TOKSK_RM,"
            w_Sql = w_Sql & " ISNULL(SR.SIRSK_RM, ' ') AS SIRSK_RM "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M52_HIN AS HN "
            ' HNB1 matches HIN_BNR_KBN '1' and the row's CD1. HNB2 must also match the row's
            ' HIN_BNR_CD1, and HNB3 must match both CD1 and CD2. So a KBN '2' row 'B' under CD1
            ' 'X' is not used for a row with CD1 'A' and CD2 'B', whose HIN_BNR_NM2 then becomes
            ' ''.
            w_Sql = w_Sql & " LEFT JOIN M51_HIN_BNR AS HNB1 ON "
            w_Sql = w_Sql & " HNB1.HIN_BNR_KBN = '1' AND"
            w_Sql = w_Sql & " HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND "
            w_Sql = w_Sql & " HNB1.KAISYA_CD = '" & gstrKaiCd & "' "
            w_Sql = w_Sql & " LEFT JOIN M51_HIN_BNR AS HNB2 ON "
            w_Sql = w_Sql & " HNB2.HIN_BNR_KBN = '2' AND"
            w_Sql = w_Sql & " HNB2.HIN_BNR_CD1 = HN.HIN_BNR_CD1 AND "
            w_Sql = w_Sql & " HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND "
            w_Sql = w_Sql & " HNB2.KAISYA_CD = '" & gstrKaiCd & "' "
            w_Sql = w_Sql & " LEFT JOIN M51_HIN_BNR AS HNB3 ON "
            w_Sql = w_Sql & " HNB3.HIN_BNR_KBN = '3' AND"
            w_Sql = w_Sql & " HNB3.HIN_BNR_CD1 = HN.HIN_BNR_CD1 AND "
            w_Sql = w_Sql & " HNB3.HIN_BNR_CD2 = HN.HIN_BNR_CD2 AND "
            w_Sql = w_Sql & " HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND "
            w_Sql = w_Sql & " HNB3.KAISYA_CD = '" & gstrKaiCd & "' "
            w_Sql = w_Sql & " LEFT JOIN M62_HIN_SYU AS HNS ON "
            w_Sql = w_Sql & " HNS.HIN_SYU_CD = HN.HIN_SYU_CD AND "
            w_Sql = w_Sql & " HNS.KAISYA_CD = '" & gstrKaiCd & "' "
            w_Sql = w_Sql & " LEFT JOIN M32_TOKSK AS TK ON "
            w_Sql = w_Sql & " TK.TOKSK_CD = HN.TOKSK_CD AND"
            w_Sql = w_Sql & " TK.KAISYA_CD = '" & gstrKaiCd & "' "
            w_Sql = w_Sql & " LEFT JOIN M42_SIRSK AS SR ON "
            w_Sql = w_Sql & " SR.SIRSK_CD = HN.SIRSK_CD AND "
            w_Sql = w_Sql & " SR.KAISYA_CD = '" & gstrKaiCd & "' "
            ' This adds the join for whichever branch was chosen in the column list above, so the
            ' alias used there always exists. Both HinOut codes pass through SqlEsc.
            If Not gusrFK02_HinOutTokskCd = "" Then
                w_Sql = w_Sql & " LEFT JOIN M09_TOKSK_HIN_INSATU AS M09 ON "
                w_Sql = w_Sql & " M09.TOKSK_CD = '" & SqlEsc(gusrFK02_HinOutTokskCd) & "' AND "
                w_Sql = w_Sql & " M09.HIN_CD = HN.HIN_CD AND "
                w_Sql = w_Sql & " M09.KAISYA_CD = '" & gstrKaiCd & "' "

            ElseIf Not gusrFK02_HinOutSirskCd = "" Then
                w_Sql = w_Sql & " LEFT JOIN M10_SIRSK_HIN_INSATU AS M10 ON "
                w_Sql = w_Sql & " M10.SIRSK_CD = '" & SqlEsc(gusrFK02_HinOutSirskCd) & "' AND "
                w_Sql = w_Sql & " M10.HIN_CD = HN.HIN_CD AND "
                w_Sql = w_Sql & " M10.KAISYA_CD = '" & gstrKaiCd & "' "
            End If
            w_Sql = w_Sql & "WHERE "
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " HN.HIN_CD = '" & SqlEsc(PI_HinCd) & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then
                w_Sql = w_Sql & " HN.SIYO_KBN = " & 1 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then
                w_Sql = w_Sql & " HN.SIYO_KBN = " & 0 & " AND"
            End If
            With gusrFK02_SearchCondHin
                ' Only the Need value adds a condition; any other ZaikoYou leaves ZAIKO_YOUHI
                ' unfiltered.
                If .ZaikoYou = genmFindZaikoYouhi.Need Then
                    w_Sql = w_Sql & " HN.ZAIKO_YOUHI = 1 AND"
                End If
                ' The enum is concatenated into the text, which renders it as its numeric value,
                ' so TANPIN_FL is compared with that number.
                If Not .TanpinFl = genmFindTapinFl.All Then
                    w_Sql = w_Sql & " HN.TANPIN_FL = " & .TanpinFl & " AND"
                End If

                ' SyokeihiCheckOn is read as bits, and only bits 1 and 2 are tested. A value of 1
                ' gives ( HN.SYOKEIHI_FL = 0 ) AND. A value of 2 gives ( HN.SYOKEIHI_FL = 1 ) AND.
                ' A value of 3 gives ( HN.SYOKEIHI_FL = 0 OR HN.SYOKEIHI_FL = 1 ) AND, and 0 skips
                ' the whole block.
                If Not .SyokeihiCheckOn = 0 Then
                    Dim w_SyokeihiWhere As String = ""
                    If Not (.SyokeihiCheckOn And FK02Hin_SyokeihiParam.Normal) = 0 Then
                        w_SyokeihiWhere = " HN.SYOKEIHI_FL = 0 "
                    End If
                    If Not (.SyokeihiCheckOn And FK02Hin_SyokeihiParam.Syokeihi) = 0 Then
                        If Not w_SyokeihiWhere = "" Then
                            w_SyokeihiWhere = w_SyokeihiWhere & " OR "
                        End If
                        w_SyokeihiWhere = w_SyokeihiWhere & " HN.SYOKEIHI_FL = 1 "
                    End If
                    w_Sql = w_Sql & " (" & w_SyokeihiWhere & ") AND "
                End If

            End With
            ' Closes the AND chain that every optional condition above left open.
            w_Sql = w_Sql & " HN.KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.Hin
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                w_frmFK02_001 = New FRM_FK02_001
                w_frmFK02_001.ShowDialog()
                w_frmFK02_001.Dispose()
                w_frmFK02_001 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "商品マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                ' Row 0 must come from this query's shape, because SetHinRec needs the computed
                ' HIN_BNR_NM*, HIN_SYU_*, M09/M10 and TOKSK_RM/SIRSK_RM columns.
                SetHinRec(w_dtSet.Tables(0).Rows(0), gusrFK02_Hin)

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            ' All three one-shot HIN inputs are cleared, so the HinOut codes have to be set again
            ' before each search.
            gusrFK02_HinCdTop = ""
            gusrFK02_HinOutTokskCd = ""
            gusrFK02_HinOutSirskCd = ""
            Try
                If w_frmFK02_001 IsNot Nothing Then w_frmFK02_001.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Resets PO_HinRec and fills it from one row of the FK02_Search_Hin query. Every column named
    ''' here must exist, including the computed HIN_BNR_NM1 to HIN_BNR_NM3, HIN_SYU_RM, HIN_SYU_BNR,
    ''' M09_HIN_NM, M10_HIN_NM, TOKSK_RM and SIRSK_RM. A row from any other source needs those
    ''' columns too.
    ''' </summary>
    Public Sub SetHinRec(ByRef PI_dtRow As DataRow, ByRef PO_HinRec As gtypHin_Rec)

        PO_HinRec.Initialize()
        PO_HinRec.HIN_CD = CStr(PI_dtRow("HIN_CD")).Trim
        PO_HinRec.HIN_KM = CStr(PI_dtRow("HIN_KM")).Trim
        PO_HinRec.HIN_NM = CStr(PI_dtRow("HIN_NM")).Trim
        PO_HinRec.HIN_RM = CStr(PI_dtRow("HIN_RM")).Trim
        PO_HinRec.MEKAHIN = CStr(PI_dtRow("MEKAHIN")).Trim
        PO_HinRec.JIGYOU_CD = CStr(PI_dtRow("JIGYOU_CD")).Trim
        PO_HinRec.HIN_BNR_CD1 = CStr(PI_dtRow("HIN_BNR_CD1")).Trim
        PO_HinRec.HIN_BNR_NM1 = CStr(PI_dtRow("HIN_BNR_NM1")).Trim
        PO_HinRec.HIN_BNR_CD2 = CStr(PI_dtRow("HIN_BNR_CD2")).Trim
        PO_HinRec.HIN_BNR_NM2 = CStr(PI_dtRow("HIN_BNR_NM2")).Trim
        PO_HinRec.HIN_BNR_CD3 = CStr(PI_dtRow("HIN_BNR_CD3")).Trim
        PO_HinRec.HIN_BNR_NM3 = CStr(PI_dtRow("HIN_BNR_NM3")).Trim
        PO_HinRec.ZAIKO_YOUHI = CType(PI_dtRow("ZAIKO_YOUHI"), Integer)
        PO_HinRec.KAKERITU_YOUHI = CType(PI_dtRow("KAKERITU_YOUHI"), genmKakerituYouhi)
        PO_HinRec.HIN_SYU_CD = CStr(PI_dtRow("HIN_SYU_CD")).Trim
        PO_HinRec.HIN_SYU_RM = CStr(PI_dtRow("HIN_SYU_RM")).Trim
        PO_HinRec.HIN_SYU_BNR = CType(PI_dtRow("HIN_SYU_BNR"), genmHinSyuBnr)
        PO_HinRec.HIN_KBN1 = CStr(PI_dtRow("HIN_KBN1")).Trim
        PO_HinRec.HIN_KBN2 = CStr(PI_dtRow("HIN_KBN2")).Trim
        PO_HinRec.HIN_KBN3 = CStr(PI_dtRow("HIN_KBN3")).Trim
        PO_HinRec.HIN_KBN4 = CStr(PI_dtRow("HIN_KBN4")).Trim
        PO_HinRec.HIN_KBN5 = CStr(PI_dtRow("HIN_KBN5")).Trim
        PO_HinRec.KAZEI_URICD = CStr(PI_dtRow("KAZEI_URICD")).Trim
        PO_HinRec.KAZEI_SIRCD = CStr(PI_dtRow("KAZEI_SIRCD")).Trim
        PO_HinRec.TANA_HOU = CType(PI_dtRow("TANA_HOU"), genmTanaHou)
        PO_HinRec.GENKA_HOU = CType(PI_dtRow("GENKA_HOU"), genmGenkaHou)
        PO_HinRec.JISYA_TASYA_FL = CType(PI_dtRow("JISYA_TASYA_FL"), genmJisyaTasyaFl)
        PO_HinRec.HOSYO_NISSU = CType(PI_dtRow("HOSYO_NISSU"), Decimal)
        PO_HinRec.IDLE_VALID_FL = CType(PI_dtRow("IDLE_VALID_FL"), genmIdleValidKbn)
        PO_HinRec.SYOKEIHI_FL = CType(PI_dtRow("SYOKEIHI_FL"), Integer)
        PO_HinRec.BUGYO_KARI_KMK = CStr(PI_dtRow("BUGYO_KARI_KMK")).Trim
        PO_HinRec.BUGYO_KARI_HJO_FL = CType(PI_dtRow("BUGYO_KARI_HJO_FL"), Integer)
        PO_HinRec.BUGYO_KARI_HJO = CStr(PI_dtRow("BUGYO_KARI_HJO")).Trim
        PO_HinRec.YAYOI_KARI_KMK = CStr(PI_dtRow("YAYOI_KARI_KMK")).Trim
        PO_HinRec.YAYOI_KARI_HJO_FL = CType(PI_dtRow("YAYOI_KARI_HJO_FL"), Integer)
        PO_HinRec.YAYOI_KARI_HJO = CStr(PI_dtRow("YAYOI_KARI_HJO")).Trim
        PO_HinRec.HGEN_TNK_NUKI = CType(PI_dtRow("HGEN_TNK_NUKI"), Decimal)
        PO_HinRec.HSIR_TNK_NUKI = CType(PI_dtRow("HSIR_TNK_NUKI"), Decimal)
        PO_HinRec.HURI_TNK_NUKI = CType(PI_dtRow("HURI_TNK_NUKI"), Decimal)
        PO_HinRec.URI_TNK1_NUKI = CType(PI_dtRow("URI_TNK1_NUKI"), Decimal)
        PO_HinRec.URI_TNK2_NUKI = CType(PI_dtRow("URI_TNK2_NUKI"), Decimal)
        PO_HinRec.URI_TNK3_NUKI = CType(PI_dtRow("URI_TNK3_NUKI"), Decimal)
        PO_HinRec.URI_TNK4_NUKI = CType(PI_dtRow("URI_TNK4_NUKI"), Decimal)
        PO_HinRec.HURI_TNK_NUKI_KIHON = CType(PI_dtRow("HURI_TNK_NUKI_KIHON"), Decimal)
        PO_HinRec.HGEN_TNK_NUKI_KIHON = CType(PI_dtRow("HGEN_TNK_NUKI_KIHON"), Decimal)
        PO_HinRec.URI_TNK1_NUKI_KIHON = CType(PI_dtRow("URI_TNK1_NUKI_KIHON"), Decimal)
        PO_HinRec.URI_TNK2_NUKI_KIHON = CType(PI_dtRow("URI_TNK2_NUKI_KIHON"), Decimal)
        PO_HinRec.URI_TNK3_NUKI_KIHON = CType(PI_dtRow("URI_TNK3_NUKI_KIHON"), Decimal)
        PO_HinRec.URI_TNK4_NUKI_KIHON = CType(PI_dtRow("URI_TNK4_NUKI_KIHON"), Decimal)
        PO_HinRec.HGEN_TNK_NUKI_RENT = CType(PI_dtRow("HGEN_TNK_NUKI_RENT"), Decimal)
        PO_HinRec.HURI_TNK_NUKI_RENT = CType(PI_dtRow("HURI_TNK_NUKI_RENT"), Decimal)
        PO_HinRec.URI_TNK1_NUKI_RENT = CType(PI_dtRow("URI_TNK1_NUKI_RENT"), Decimal)
        PO_HinRec.URI_TNK2_NUKI_RENT = CType(PI_dtRow("URI_TNK2_NUKI_RENT"), Decimal)
        PO_HinRec.URI_TNK3_NUKI_RENT = CType(PI_dtRow("URI_TNK3_NUKI_RENT"), Decimal)
        PO_HinRec.URI_TNK4_NUKI_RENT = CType(PI_dtRow("URI_TNK4_NUKI_RENT"), Decimal)
        PO_HinRec.HGEN_TNK_NUKI_HI = CType(PI_dtRow("HGEN_TNK_NUKI_HI"), Decimal)
        PO_HinRec.HURI_TNK_NUKI_HI = CType(PI_dtRow("HURI_TNK_NUKI_HI"), Decimal)
        PO_HinRec.URI_TNK1_NUKI_HI = CType(PI_dtRow("URI_TNK1_NUKI_HI"), Decimal)
        PO_HinRec.URI_TNK2_NUKI_HI = CType(PI_dtRow("URI_TNK2_NUKI_HI"), Decimal)
        PO_HinRec.URI_TNK3_NUKI_HI = CType(PI_dtRow("URI_TNK3_NUKI_HI"), Decimal)
        PO_HinRec.URI_TNK4_NUKI_HI = CType(PI_dtRow("URI_TNK4_NUKI_HI"), Decimal)
        PO_HinRec.HGEN_TNK_NUKI_TUKI = CType(PI_dtRow("HGEN_TNK_NUKI_TUKI"), Decimal)
        PO_HinRec.HURI_TNK_NUKI_TUKI = CType(PI_dtRow("HURI_TNK_NUKI_TUKI"), Decimal)
        PO_HinRec.URI_TNK1_NUKI_TUKI = CType(PI_dtRow("URI_TNK1_NUKI_TUKI"), Decimal)
        PO_HinRec.URI_TNK2_NUKI_TUKI = CType(PI_dtRow("URI_TNK2_NUKI_TUKI"), Decimal)
        PO_HinRec.URI_TNK3_NUKI_TUKI = CType(PI_dtRow("URI_TNK3_NUKI_TUKI"), Decimal)
        PO_HinRec.URI_TNK4_NUKI_TUKI = CType(PI_dtRow("URI_TNK4_NUKI_TUKI"), Decimal)
        PO_HinRec.MESSON_TNK_NUKI = CType(PI_dtRow("MESSON_TNK_NUKI"), Decimal)
        PO_HinRec.MESSON_GEN_TNK_NUKI = CType(PI_dtRow("MESSON_GEN_TNK_NUKI"), Decimal)
        PO_HinRec.ZAIKO_TNK_NUKI = CType(PI_dtRow("ZAIKO_TNK_NUKI"), Decimal)
        PO_HinRec.TANI_NM = CStr(PI_dtRow("TANI_NM")).Trim
        PO_HinRec.TOKSK_CD = CStr(PI_dtRow("TOKSK_CD")).Trim
        PO_HinRec.TOKSK_RM = CStr(PI_dtRow("TOKSK_RM")).Trim
        PO_HinRec.SIRSK_CD = CStr(PI_dtRow("SIRSK_CD")).Trim
        PO_HinRec.SIRSK_RM = CStr(PI_dtRow("SIRSK_RM")).Trim
        PO_HinRec.TANI_JUR = CType(PI_dtRow("TANI_JUR"), Decimal)
        PO_HinRec.JUR_TANI_NM = CStr(PI_dtRow("JUR_TANI_NM")).Trim
        PO_HinRec.KNG_HSU_FL = CType(PI_dtRow("KNG_HSU_FL"), Integer)
        PO_HinRec.GAZO_PATH = CStr(PI_dtRow("GAZO_PATH")).Trim
        PO_HinRec.COMMENT = CStr(PI_dtRow("COMMENT")).Trim
        ' True only when the column equals 1; 0, 2 or any other number gives False.
        PO_HinRec.TANPIN_FL = (CType(PI_dtRow("TANPIN_FL"), Integer) = 1)
        PO_HinRec.KIZAI_FL = CType(PI_dtRow("KIZAI_FL"), genmKizaiFl)
        PO_HinRec.SIYO_KBN = CType(PI_dtRow("SIYO_KBN"), Integer)
        PO_HinRec.HINDO = CType(PI_dtRow("HINDO"), Integer)
        PO_HinRec.M09_HIN_NM = CStr(PI_dtRow("M09_HIN_NM")).Trim
        PO_HinRec.M10_HIN_NM = CStr(PI_dtRow("M10_HIN_NM")).Trim

        ' KANRI_NO is optional, so rows without that column are accepted and leave the field as
        ' "".
        If PI_dtRow.Table.Columns.Contains("KANRI_NO") Then
            PO_HinRec.KANRI_NO = CStr(PI_dtRow("KANRI_NO")).Trim
        End If

    End Sub

    ''' <summary>
    ''' Dialog-only variant of FK02_Search_Hin: there is no code parameter and no direct path, so
    ''' the result is 0 or 100 unless an exception occurs. It clears gusrFK02Multi_Hin, builds the
    ''' same joined M52_HIN text and opens FRM_FK02_001 in mode Hin_Multi. SyokeihiCheckOn is not
    ''' applied here.
    ''' </summary>
    Public Function FK02_SearchMulti_Hin(ByRef PI_SearchCond As gtypFK02_SearchCondHin, Optional PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll) As Integer
        Dim w_Sql As New System.Text.StringBuilder
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_001 As FRM_FK02_001 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            If PI_SearchCond.JigyouCd Is Nothing Then
                gusrFK02_SearchCondHin.Initialize()
            End If
            gusrFK02_SearchCondHin = PI_SearchCond
            gusrFK02_SearchCondHin.TrimVal()

            gusrFK02_HinCdTop = Trim(gusrFK02_HinCdTop)

            gusrFK02Multi_Hin.Clear()

            '-------------------------------------
            '商品マスタより必要データを抽出
            '-------------------------------------
            w_Sql.Length = 0
            ' The text begins at the column list with no SELECT. AppendLine adds a line break
            ' after each piece, so pieces here can end without the trailing space that the string
            ' version needs.
            w_Sql.AppendLine(" HN.HIN_CD, HN.HIN_KM, HN.HIN_NM,")
            w_Sql.AppendLine(" HN.*,")
            w_Sql.AppendLine(" ISNULL(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1,")
            w_Sql.AppendLine(" ISNULL(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2,")
            w_Sql.AppendLine(" ISNULL(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3,")
            w_Sql.AppendLine(" ISNULL(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM,")
            w_Sql.AppendLine(" ISNULL(HNS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR,")

            If Not gusrFK02_HinOutTokskCd = "" Then
                w_Sql.AppendLine(" ISNULL(M09.HIN_NM, '') AS M09_HIN_NM,")
                w_Sql.AppendLine(" '' AS M10_HIN_NM,")
            ElseIf Not gusrFK02_HinOutSirskCd = "" Then
                w_Sql.AppendLine(" '' AS M09_HIN_NM,")
                w_Sql.AppendLine(" ISNULL(M10.HIN_NM, '') AS M10_HIN_NM,")
            Else
                w_Sql.AppendLine(" '' AS M09_HIN_NM,")
                w_Sql.AppendLine(" '' AS M10_HIN_NM,")
            End If

            w_Sql.AppendLine(" ISNULL(TK.TOKSK_RM, ' ') AS TOKSK_RM,")
            w_Sql.AppendLine(" ISNULL(SR.SIRSK_RM, ' ') AS SIRSK_RM ")
            w_Sql.AppendLine("FROM")
            w_Sql.AppendLine(" M52_HIN AS HN ")
            w_Sql.AppendLine(" LEFT JOIN M51_HIN_BNR AS HNB1 ON ")
            w_Sql.AppendLine(" HNB1.HIN_BNR_KBN = '1' AND")
            w_Sql.AppendLine(" HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND ")
            w_Sql.AppendLine(" HNB1.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN M51_HIN_BNR AS HNB2 ON ")
            w_Sql.AppendLine(" HNB2.HIN_BNR_KBN = '2' AND")
            w_Sql.AppendLine(" HNB2.HIN_BNR_CD1 = HN.HIN_BNR_CD1 AND ")
            w_Sql.AppendLine(" HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND ")
            w_Sql.AppendLine(" HNB2.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN M51_HIN_BNR AS HNB3 ON ")
            w_Sql.AppendLine(" HNB3.HIN_BNR_KBN = '3' AND")
            w_Sql.AppendLine(" HNB3.HIN_BNR_CD1 = HN.HIN_BNR_CD1 AND ")
            w_Sql.AppendLine(" HNB3.HIN_BNR_CD2 = HN.HIN_BNR_CD2 AND ")
            w_Sql.AppendLine(" HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND ")
            w_Sql.AppendLine(" HNB3.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN M62_HIN_SYU AS HNS ON ")
            w_Sql.AppendLine(" HNS.HIN_SYU_CD = HN.HIN_SYU_CD AND ")
            w_Sql.AppendLine(" HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN M32_TOKSK AS TK ON ")
            w_Sql.AppendLine(" TK.TOKSK_CD = HN.TOKSK_CD AND")
            w_Sql.AppendLine(" TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN M42_SIRSK AS SR ON ")
            w_Sql.AppendLine(" SR.SIRSK_CD = HN.SIRSK_CD AND ")
            w_Sql.AppendLine(" SR.KAISYA_CD = '" & gstrKaiCd & "' ")
            If Not gusrFK02_HinOutTokskCd = "" Then
                w_Sql.AppendLine(" LEFT JOIN M09_TOKSK_HIN_INSATU AS M09 ON ")
                w_Sql.AppendLine(" M09.TOKSK_CD = '" & SqlEsc(gusrFK02_HinOutTokskCd) & "' AND ")
                w_Sql.AppendLine(" M09.HIN_CD = HN.HIN_CD AND ")
                w_Sql.AppendLine(" M09.KAISYA_CD = '" & gstrKaiCd & "' ")

            ElseIf Not gusrFK02_HinOutSirskCd = "" Then
                w_Sql.AppendLine(" LEFT JOIN M10_SIRSK_HIN_INSATU AS M10 ON ")
                w_Sql.AppendLine(" M10.SIRSK_CD = '" & SqlEsc(gusrFK02_HinOutSirskCd) & "' AND ")
                w_Sql.AppendLine(" M10.HIN_CD = HN.HIN_CD AND ")
                w_Sql.AppendLine(" M10.KAISYA_CD = '" & gstrKaiCd & "' ")
            End If
            w_Sql.AppendLine("WHERE ")
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then
                w_Sql.AppendLine(" HN.SIYO_KBN = " & 1 & " AND")
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then
                w_Sql.AppendLine(" HN.SIYO_KBN = " & 0 & " AND")
            End If
            With gusrFK02_SearchCondHin
                If .ZaikoYou = genmFindZaikoYouhi.Need Then
                    w_Sql.AppendLine(" HN.ZAIKO_YOUHI = 1 AND")
                End If
                If Not .TanpinFl = genmFindTapinFl.All Then
                    w_Sql.AppendLine(" HN.TANPIN_FL = " & .TanpinFl & " AND")
                End If
            End With
            w_Sql.AppendLine(" HN.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Set for every call, because this function has only the dialog path.
            genmFK02_Mode = FK02Mode.Hin_Multi
            gblnFK02_Select = False
            gstrFK02_Sql = w_Sql.ToString
            w_frmFK02_001 = New FRM_FK02_001
            w_frmFK02_001.ShowDialog()
            w_frmFK02_001.Dispose()
            w_frmFK02_001 = Nothing

            If gblnFK02_Select Then
                w_RtnCode = 0
            Else
                w_RtnCode = 100
            End If

            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            gusrFK02_HinCdTop = ""
            gusrFK02_HinOutTokskCd = ""
            gusrFK02_HinOutSirskCd = ""
            Try
                If w_frmFK02_001 IsNot Nothing Then w_frmFK02_001.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return w_RtnCode
    End Function


    ''' <summary>
    ''' Finds one M08_TEKIYOU row by TEKI_CD, or lists them in FRM_FK02_001. There is no SIYO_KBN
    ''' option and no one-shot field, so Finally only disposes and reports.
    ''' </summary>
    Public Function FK02_Search_Tekiyou(ByVal PI_TekCd As String, ByVal PI_ShowDisp As Boolean) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_001 As FRM_FK02_001 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_TekCd = Trim(PI_TekCd)

            gusrFK02_Tekiyou.Initialize()

            '-------------------------------------
            '摘要マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & "SELECT "
            End If
            w_Sql = w_Sql & " TY.TEKI_CD, "
            w_Sql = w_Sql & " TY.TEKI_NM "
            w_Sql = w_Sql & "FROM "
            w_Sql = w_Sql & " M08_TEKIYOU AS TY "
            w_Sql = w_Sql & "WHERE "
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " TY.TEKI_CD = '" & SqlEsc(PI_TekCd) & "' AND "
            End If
            w_Sql = w_Sql & " TY.KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.Tekiyou
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                w_frmFK02_001 = New FRM_FK02_001
                w_frmFK02_001.ShowDialog()
                w_frmFK02_001.Dispose()
                w_frmFK02_001 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "摘要マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                With gusrFK02_Tekiyou
                    .TEKI_CD = CStr(w_dtSet.Tables(0).Rows(0)("TEKI_CD")).Trim
                    .TEKI_NM = CStr(w_dtSet.Tables(0).Rows(0)("TEKI_NM")).Trim
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_001 IsNot Nothing Then w_frmFK02_001.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return w_RtnCode
    End Function


    ''' <summary>
    ''' Finds one M24_KOZA row, or opens FRM_FK02_001. Column names are unqualified because only one
    ''' table is read; the alias KO appears only in the CASE. The dialog text starts at " *,"
    ''' without SELECT.
    ''' </summary>
    Public Function FK02_Search_Koza(ByVal PI_KozaCd As String, ByVal PI_ShowDisp As Boolean, Optional PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_001 As FRM_FK02_001 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_KozaCd = Trim(PI_KozaCd)

            gusrFK02_Koza.Initialize()

            '-------------------------------------
            '口座マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & "SELECT"
            End If
            w_Sql = w_Sql & " *, "
            ' KOZA_SYU 1 maps to the first literal, and every other value, NULL included, maps to
            ' the ELSE literal. The label therefore comes from SQL, not from genmKozaSyu.
            w_Sql = w_Sql & " CASE KO.KOZA_SYU WHEN 1 THEN '当座' ELSE '普通' END AS KOZA_SYU_NM "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M24_KOZA AS KO "
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " KOZA_CD = '" & SqlEsc(PI_KozaCd) & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then
                w_Sql = w_Sql & " SIYO_KBN = " & 1 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then
                w_Sql = w_Sql & " SIYO_KBN = " & 0 & " AND"
            End If
            w_Sql = w_Sql & " KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.Koza
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                w_frmFK02_001 = New FRM_FK02_001
                w_frmFK02_001.ShowDialog()
                w_frmFK02_001.Dispose()
                w_frmFK02_001 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "口座マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                With gusrFK02_Koza
                    .KOZA_CD = CStr(w_dtSet.Tables(0).Rows(0)("KOZA_CD")).Trim
                    .BANK_CD = CStr(w_dtSet.Tables(0).Rows(0)("BANK_CD")).Trim
                    .SITEN_CD = CStr(w_dtSet.Tables(0).Rows(0)("SITEN_CD")).Trim
                    .KOZA_SYU = CType(w_dtSet.Tables(0).Rows(0)("KOZA_SYU"), genmKozaSyu)
                    .KOZA_SYU_NM = CStr(w_dtSet.Tables(0).Rows(0)("KOZA_SYU_NM")).Trim
                    .KOZA_NO = CStr(w_dtSet.Tables(0).Rows(0)("KOZA_NO")).Trim
                    .KOZA_NM = CStr(w_dtSet.Tables(0).Rows(0)("KOZA_NM")).Trim
                    .BANK_KM = CStr(w_dtSet.Tables(0).Rows(0)("BANK_KM")).Trim
                    .SITEN_KM = CStr(w_dtSet.Tables(0).Rows(0)("SITEN_KM")).Trim
                    .KANAMEIGI = CStr(w_dtSet.Tables(0).Rows(0)("KANAMEIGI")).Trim
                    .YAYOI_HJO = CStr(w_dtSet.Tables(0).Rows(0)("YAYOI_HJO")).Trim
                    .BUGYO_HJO = CStr(w_dtSet.Tables(0).Rows(0)("BUGYO_HJO")).Trim
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_001 IsNot Nothing Then w_frmFK02_001.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Finds one M29_TANTO row with columns from M28_BUKA, M20_JIGYOUSYO and M50_SOUKO, or opens
    ''' FRM_FK02_002. The SQL always starts with SELECT. The dialog path also passes the trimmed
    ''' code in gblnFK02_initCd and the caller's BUKA/JIGYOU codes in gusrFK02_Tanto.
    ''' </summary>
    Public Function FK02_Search_Tanto(ByVal PI_TanCd As String, ByVal PI_ShowDisp As Boolean, Optional PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll, Optional PI_BukaCd As String = "", Optional PI_JigyouCd As String = "") As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_002 As FRM_FK02_002 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_TanCd = Trim(PI_TanCd)
            PI_BukaCd = Trim(PI_BukaCd)
            PI_JigyouCd = Trim(PI_JigyouCd)

            gusrFK02_Tanto.Initialize()

            '-------------------------------------
            '担当者マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            w_Sql = w_Sql & "SELECT"
            w_Sql = w_Sql & " TN.TAN_CD, "
            w_Sql = w_Sql & " TN.TAN_NM, "
            w_Sql = w_Sql & " TN.TAN_RM, "
            w_Sql = w_Sql & " TN.BUKA_CD, "
            w_Sql = w_Sql & " TN.PASS, "
            w_Sql = w_Sql & " TN.SIYO_KBN, "
            w_Sql = w_Sql & " IsNull(BK.BUKA_RM, '') AS BUKA_RM, "
            w_Sql = w_Sql & " IsNull(BK.JIGYOU_CD, '') AS JIGYOU_CD, "
            w_Sql = w_Sql & " IsNull(JG.JIGYOU_NM, '') AS JIGYOU_NM, "
            w_Sql = w_Sql & " IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM, "
            w_Sql = w_Sql & " IsNull(SO.SOUKO_CD, '') AS SOUKO_CD, "
            w_Sql = w_Sql & " IsNull(SO.SOUKO_RM, '') AS SOUKO_RM "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M29_TANTO AS TN "
            ' Each join keys on the previous table's KAISYA_CD, and the WHERE on TN.KAISYA_CD ties
            ' the whole chain to gstrKaiCd. A missing link makes every later column NULL, which
            ' IsNull turns into ''. Note that JIGYOU_CD comes from BK, not from TN.
            w_Sql = w_Sql & " LEFT JOIN M28_BUKA AS BK ON "
            w_Sql = w_Sql & " BK.BUKA_CD = TN.BUKA_CD AND "
            w_Sql = w_Sql & " BK.KAISYA_CD = TN.KAISYA_CD "
            w_Sql = w_Sql & " LEFT JOIN M20_JIGYOUSYO AS JG ON "
            w_Sql = w_Sql & " JG.JIGYOU_CD = BK.JIGYOU_CD AND "
            w_Sql = w_Sql & " JG.KAISYA_CD = BK.KAISYA_CD "
            w_Sql = w_Sql & " LEFT JOIN M50_SOUKO AS SO ON "
            w_Sql = w_Sql & " SO.SOUKO_CD = JG.SOUKO_CD AND "
            w_Sql = w_Sql & " SO.KAISYA_CD = JG.KAISYA_CD "
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " TN.TAN_CD = '" & SqlEsc(PI_TanCd) & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then
                w_Sql = w_Sql & " TN.SIYO_KBN = " & 1 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then
                w_Sql = w_Sql & " TN.SIYO_KBN = " & 0 & " AND"
            End If
            w_Sql = w_Sql & " TN.KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.Tanto
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                ' The dialog text has no code filter, so the code reaches the dialog only through
                ' this field.
                gblnFK02_initCd = PI_TanCd
                ' These are written after Initialize, so they are the only non-default values in
                ' gusrFK02_Tanto when the dialog opens.
                gusrFK02_Tanto.BUKA_CD = PI_BukaCd
                gusrFK02_Tanto.JIGYOU_CD = PI_JigyouCd
                w_frmFK02_002 = New FRM_FK02_002
                w_frmFK02_002.ShowDialog()
                w_frmFK02_002.Dispose()
                w_frmFK02_002 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "担当者マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                With gusrFK02_Tanto
                    .TAN_CD = CStr(w_dtSet.Tables(0).Rows(0)("TAN_CD")).Trim
                    .TAN_NM = CStr(w_dtSet.Tables(0).Rows(0)("TAN_NM")).Trim
                    .TAN_RM = CStr(w_dtSet.Tables(0).Rows(0)("TAN_RM")).Trim
                    .BUKA_CD = CStr(w_dtSet.Tables(0).Rows(0)("BUKA_CD")).Trim
                    .BUKA_RM = CStr(w_dtSet.Tables(0).Rows(0)("BUKA_RM")).Trim
                    .JIGYOU_CD = CStr(w_dtSet.Tables(0).Rows(0)("JIGYOU_CD")).Trim
                    .JIGYOU_NM = CStr(w_dtSet.Tables(0).Rows(0)("JIGYOU_NM")).Trim
                    .JIGYOU_RM = CStr(w_dtSet.Tables(0).Rows(0)("JIGYOU_RM")).Trim
                    .SOUKO_CD = CStr(w_dtSet.Tables(0).Rows(0)("SOUKO_CD")).Trim
                    .SOUKO_RM = CStr(w_dtSet.Tables(0).Rows(0)("SOUKO_RM")).Trim
                    .PASS = CStr(w_dtSet.Tables(0).Rows(0)("PASS")).Trim
                    .SIYO_KBN = CType(w_dtSet.Tables(0).Rows(0)("SIYO_KBN"), genmSiyoKbn)
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_002 IsNot Nothing Then w_frmFK02_002.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Finds one M28_BUKA row by BUKA_CD, or opens FRM_FK02_002. There is no SIYO_KBN option; the
    ''' dialog path passes PI_JigyouCd in gusrFK02_Buka.JIGYOU_CD and the code in gblnFK02_initCd.
    ''' </summary>
    Public Function FK02_Search_Buka(ByVal PI_BukaCd As String, ByVal PI_ShowDisp As Boolean, Optional PI_JigyouCd As String = "") As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_002 As FRM_FK02_002 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_BukaCd = Trim(PI_BukaCd)
            PI_JigyouCd = Trim(PI_JigyouCd)

            gusrFK02_Buka.Initialize()

            '-------------------------------------
            '部課マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            w_Sql = w_Sql & "SELECT"
            w_Sql = w_Sql & " BUKA_CD, "
            w_Sql = w_Sql & " BUKA_RM, "
            w_Sql = w_Sql & " BUKA_NM, "
            w_Sql = w_Sql & " JIGYOU_CD "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M28_BUKA "
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " BUKA_CD = '" & SqlEsc(PI_BukaCd) & "' AND"
            End If
            w_Sql = w_Sql & " KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.Buka
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gblnFK02_initCd = PI_BukaCd
                gusrFK02_Buka.JIGYOU_CD = PI_JigyouCd
                w_frmFK02_002 = New FRM_FK02_002
                w_frmFK02_002.ShowDialog()
                w_frmFK02_002.Dispose()
                w_frmFK02_002 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "部課マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                With gusrFK02_Buka
                    .BUKA_CD = CStr(w_dtSet.Tables(0).Rows(0)("BUKA_CD")).Trim
                    .BUKA_RM = CStr(w_dtSet.Tables(0).Rows(0)("BUKA_RM")).Trim
                    .BUKA_NM = CStr(w_dtSet.Tables(0).Rows(0)("BUKA_NM")).Trim
                    .JIGYOU_CD = CStr(w_dtSet.Tables(0).Rows(0)("JIGYOU_CD")).Trim
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_002 IsNot Nothing Then w_frmFK02_002.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return w_RtnCode
    End Function


    ''' <summary>
    ''' Finds one M20_JIGYOUSYO row by JIGYOU_CD; for the dialog, every row with this KAISYA_CD is
    ''' in the SQL and the code goes in gblnFK02_initCd.
    ''' </summary>
    Public Function FK02_Search_Jigyou(ByVal PI_JigyouCd As String, ByVal PI_ShowDisp As Boolean) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_002 As FRM_FK02_002 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_JigyouCd = Trim(PI_JigyouCd)

            gusrFK02_Jigyou.Initialize()

            '-------------------------------------
            '事業所マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            w_Sql = w_Sql & "SELECT"
            w_Sql = w_Sql & " JIGYOU_CD, "
            w_Sql = w_Sql & " JIGYOU_NM, "
            w_Sql = w_Sql & " JIGYOU_RM, "
            w_Sql = w_Sql & " SOUKO_CD, "
            w_Sql = w_Sql & " PRINT_MOJI1, "
            w_Sql = w_Sql & " PRINT_MOJI2, "
            w_Sql = w_Sql & " PRINT_MOJI3 "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M20_JIGYOUSYO "
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " JIGYOU_CD = '" & SqlEsc(PI_JigyouCd) & "' AND"
            End If
            w_Sql = w_Sql & " KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.Jigyou
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gblnFK02_initCd = PI_JigyouCd
                w_frmFK02_002 = New FRM_FK02_002
                w_frmFK02_002.ShowDialog()
                w_frmFK02_002.Dispose()
                w_frmFK02_002 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "事業所マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                With gusrFK02_Jigyou
                    .JIGYOU_CD = CStr(w_dtSet.Tables(0).Rows(0)("JIGYOU_CD")).Trim
                    .JIGYOU_NM = CStr(w_dtSet.Tables(0).Rows(0)("JIGYOU_NM")).Trim
                    .JIGYOU_RM = CStr(w_dtSet.Tables(0).Rows(0)("JIGYOU_RM")).Trim
                    .SOUKO_CD = CStr(w_dtSet.Tables(0).Rows(0)("SOUKO_CD")).Trim
                    .PRINT_MOJI1 = CStr(w_dtSet.Tables(0).Rows(0)("PRINT_MOJI1")).Trim
                    .PRINT_MOJI2 = CStr(w_dtSet.Tables(0).Rows(0)("PRINT_MOJI2")).Trim
                    .PRINT_MOJI3 = CStr(w_dtSet.Tables(0).Rows(0)("PRINT_MOJI3")).Trim
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_002 IsNot Nothing Then w_frmFK02_002.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Finds one M50_SOUKO row, or opens FRM_FK02_002. PI_Fukumu_SoukoKbn_ZaikoNotNeed defaults to
    ''' True, which keeps rows of every SOUKO_KBN.
    ''' </summary>
    Public Function FK02_Search_Souko(ByVal PI_SoukoCd As String, ByVal PI_ShowDisp As Boolean, Optional PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll, Optional PI_Fukumu_SoukoKbn_ZaikoNotNeed As Boolean = True) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_002 As FRM_FK02_002 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_SoukoCd = Trim(PI_SoukoCd)

            gusrFK02_Souko.Initialize()

            '-------------------------------------
            '倉庫マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            w_Sql = w_Sql & "SELECT"
            w_Sql = w_Sql & " SO.SOUKO_CD, "
            w_Sql = w_Sql & " SO.SOUKO_NM, "
            w_Sql = w_Sql & " SO.SOUKO_RM, "
            w_Sql = w_Sql & " SO.SOUKO_KBN "
            w_Sql = w_Sql & " ,SO.SIYO_KBN "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M50_SOUKO AS SO "
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " SO.SOUKO_CD = '" & SqlEsc(PI_SoukoCd) & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then
                w_Sql = w_Sql & " SO.SIYO_KBN = " & 1 & " AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then
                w_Sql = w_Sql & " SO.SIYO_KBN = " & 0 & " AND"
            End If
            ' Applied on both paths. Example: with False and SiyoOn the WHERE reads SO.SIYO_KBN =
            ' 1 AND SO.SOUKO_KBN <> 0 AND SO.KAISYA_CD = ..., and the code test comes first on the
            ' direct path.
            If PI_Fukumu_SoukoKbn_ZaikoNotNeed = False Then
                w_Sql = w_Sql & " SO.SOUKO_KBN <> " & 0 & " AND"
            End If
            w_Sql = w_Sql & " SO.KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.Souko
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gblnFK02_initCd = PI_SoukoCd
                w_frmFK02_002 = New FRM_FK02_002
                w_frmFK02_002.ShowDialog()
                w_frmFK02_002.Dispose()
                w_frmFK02_002 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "倉庫マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                With gusrFK02_Souko
                    .SOUKO_CD = CStr(w_dtSet.Tables(0).Rows(0)("SOUKO_CD")).Trim
                    .SOUKO_NM = CStr(w_dtSet.Tables(0).Rows(0)("SOUKO_NM")).Trim
                    .SOUKO_RM = CStr(w_dtSet.Tables(0).Rows(0)("SOUKO_RM")).Trim
                    .SOUKO_KBN = CType(w_dtSet.Tables(0).Rows(0)("SOUKO_KBN"), genmSoukoKbn)
                    .SIYO_KBN = CType(w_dtSet.Tables(0).Rows(0)("SIYO_KBN"), genmSiyoKbn)
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_002 IsNot Nothing Then w_frmFK02_002.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Reads M31_TOKSK_BNR and aliases code and name to BNR_CD and BNR_NM so the shared gtypBnr_Rec
    ''' fits; the result goes to gusrFK02_TokskBnr. SirskBnr, Kaisyu, MitTekiyo and SeibiBnr below
    ''' follow the same shape with their own tables.
    ''' </summary>
    Public Function FK02_Search_TokskBnr(ByVal PI_TokskBnrCd As String, ByVal PI_ShowDisp As Boolean) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_002 As FRM_FK02_002 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_TokskBnrCd = Trim(PI_TokskBnrCd)

            gusrFK02_TokskBnr.Initialize()

            '-------------------------------------
            '得意先分類マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            w_Sql = w_Sql & "SELECT"
            w_Sql = w_Sql & " TOKSK_BNR_CD AS BNR_CD, "
            w_Sql = w_Sql & " TOKSK_BNR_NM AS BNR_NM "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M31_TOKSK_BNR "
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " TOKSK_BNR_CD = '" & SqlEsc(PI_TokskBnrCd) & "' AND"
            End If
            w_Sql = w_Sql & " KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.TokskBnr
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gblnFK02_initCd = PI_TokskBnrCd
                w_frmFK02_002 = New FRM_FK02_002
                w_frmFK02_002.ShowDialog()
                w_frmFK02_002.Dispose()
                w_frmFK02_002 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "得意先分類マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                With gusrFK02_TokskBnr
                    .BNR_CD = CStr(w_dtSet.Tables(0).Rows(0)("BNR_CD")).Trim
                    .BNR_NM = CStr(w_dtSet.Tables(0).Rows(0)("BNR_NM")).Trim
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_002 IsNot Nothing Then w_frmFK02_002.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Same shape as FK02_Search_TokskBnr, reading M41_SIRSK_BNR into gusrFK02_SirskBnr.
    ''' </summary>
    Public Function FK02_Search_SirskBnr(ByVal PI_SirskBnrCd As String, ByVal PI_ShowDisp As Boolean) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_002 As FRM_FK02_002 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_SirskBnrCd = Trim(PI_SirskBnrCd)

            gusrFK02_SirskBnr.Initialize()

            '-------------------------------------
            '仕入先分類マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            w_Sql = w_Sql & "SELECT"
            w_Sql = w_Sql & " SIRSK_BNR_CD AS BNR_CD, "
            w_Sql = w_Sql & " SIRSK_BNR_NM AS BNR_NM "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M41_SIRSK_BNR "
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " SIRSK_BNR_CD = '" & SqlEsc(PI_SirskBnrCd) & "' AND"
            End If
            w_Sql = w_Sql & " KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.SirskBnr
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gblnFK02_initCd = PI_SirskBnrCd
                w_frmFK02_002 = New FRM_FK02_002
                w_frmFK02_002.ShowDialog()
                w_frmFK02_002.Dispose()
                w_frmFK02_002 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "仕入先分類マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                With gusrFK02_SirskBnr
                    .BNR_CD = CStr(w_dtSet.Tables(0).Rows(0)("BNR_CD")).Trim
                    .BNR_NM = CStr(w_dtSet.Tables(0).Rows(0)("BNR_NM")).Trim
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_002 IsNot Nothing Then w_frmFK02_002.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return w_RtnCode
    End Function
    ''' <summary>
    ''' Reads M51_HIN_BNR rows with HIN_BNR_KBN '1'. The direct path also sets BNR_KBN to "1" and
    ''' copies the code into HIN_BNR_CD1, leaving CD2 and CD3 as they were. FK02_Search_HinBnr2
    ''' calls this with PI_ShowDisp False to get its parent's name.
    ''' </summary>
    Public Function FK02_Search_HinBnr1(ByVal PI_HinBnrCd1 As String, ByVal PI_ShowDisp As Boolean) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_002 As FRM_FK02_002 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_HinBnrCd1 = Trim(PI_HinBnrCd1)

            gusrFK02_HinBnr.Initialize()

            '-------------------------------------
            '商品分類マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            w_Sql = w_Sql & "SELECT"
            w_Sql = w_Sql & " HIN_BNR_CD AS BNR_CD, "
            w_Sql = w_Sql & " HIN_BNR_NM AS BNR_NM "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M51_HIN_BNR "
            w_Sql = w_Sql & "WHERE"
            ' The KBN test applies on both paths, so KBN '2' and '3' rows of M51_HIN_BNR never
            ' appear here.
            w_Sql = w_Sql & " HIN_BNR_KBN = '1' AND"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " HIN_BNR_CD = '" & SqlEsc(PI_HinBnrCd1) & "' AND"
            End If
            w_Sql = w_Sql & " KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.HinBnr1
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gblnFK02_initCd = PI_HinBnrCd1
                w_frmFK02_002 = New FRM_FK02_002
                w_frmFK02_002.ShowDialog()
                w_frmFK02_002.Dispose()
                w_frmFK02_002 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "商品分類マスタ１の読み込みに失敗しました。"
                    Exit Try
                End If

                With gusrFK02_HinBnr
                    .BNR_KBN = "1"
                    .BNR_CD = CStr(w_dtSet.Tables(0).Rows(0)("BNR_CD")).Trim
                    .BNR_NM = CStr(w_dtSet.Tables(0).Rows(0)("BNR_NM")).Trim
                    .HIN_BNR_CD1 = CStr(w_dtSet.Tables(0).Rows(0)("BNR_CD")).Trim
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_002 IsNot Nothing Then w_frmFK02_002.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return w_RtnCode
    End Function
    ''' <summary>
    ''' Reads HIN_BNR_KBN '2' rows under one HIN_BNR_CD1. CD1 filters both paths, so the dialog
    ''' lists only rows under PI_HinBnrCd1; the result goes to gusrFK02_HinBnr with BNR_KBN "2".
    ''' </summary>
    Public Function FK02_Search_HinBnr2(ByVal PI_HinBnrCd1 As String, ByVal PI_HinBnrCd2 As String, ByVal PI_ShowDisp As Boolean) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_002 As FRM_FK02_002 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_HinBnrCd1 = Trim(PI_HinBnrCd1)
            PI_HinBnrCd2 = Trim(PI_HinBnrCd2)

            ' Before its own dialog, it looks up the parent with a direct HinBnr1 call and keeps
            ' that row's BNR_NM. This has to come before the Initialize below, which clears
            ' BNR_NM. The return value is not checked: if the parent is missing, HinBnr1 has
            ' already reset BNR_NM to "", so the title addition is empty.
            If PI_ShowDisp Then
                FK02_Search_HinBnr1(PI_HinBnrCd1, False)
                genmFK02_002_TitleAdd = gusrFK02_HinBnr.BNR_NM
            End If

            gusrFK02_HinBnr.Initialize()

            '-------------------------------------
            '商品分類マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            w_Sql = w_Sql & "SELECT"
            w_Sql = w_Sql & " HIN_BNR_CD AS BNR_CD, "
            w_Sql = w_Sql & " HIN_BNR_NM AS BNR_NM, "
            w_Sql = w_Sql & " HIN_BNR_CD1 "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M51_HIN_BNR "
            w_Sql = w_Sql & "WHERE"
            w_Sql = w_Sql & " HIN_BNR_KBN = '2' AND"
            ' The parent code is a filter on both paths.
            w_Sql = w_Sql & " HIN_BNR_CD1 = '" & SqlEsc(PI_HinBnrCd1) & "' AND"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " HIN_BNR_CD = '" & SqlEsc(PI_HinBnrCd2) & "' AND"
            End If
            w_Sql = w_Sql & " KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.HinBnr2
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gblnFK02_initCd = PI_HinBnrCd2
                w_frmFK02_002 = New FRM_FK02_002
                w_frmFK02_002.ShowDialog()
                w_frmFK02_002.Dispose()
                w_frmFK02_002 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "商品分類マスタ２の読み込みに失敗しました。"
                    Exit Try
                End If

                With gusrFK02_HinBnr
                    .BNR_KBN = "2"
                    .BNR_CD = CStr(w_dtSet.Tables(0).Rows(0)("BNR_CD")).Trim
                    .BNR_NM = CStr(w_dtSet.Tables(0).Rows(0)("BNR_NM")).Trim
                    ' Taken from the argument, not the row; the WHERE condition makes the row's
                    ' HIN_BNR_CD1 equal to it anyway.
                    .HIN_BNR_CD1 = PI_HinBnrCd1
                    .HIN_BNR_CD2 = CStr(w_dtSet.Tables(0).Rows(0)("BNR_CD")).Trim
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_002 IsNot Nothing Then w_frmFK02_002.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return w_RtnCode
    End Function
    ''' <summary>
    ''' Reads HIN_BNR_KBN '3' rows under a CD1 and CD2 pair; both act as filters on both paths, and
    ''' the result goes to gusrFK02_HinBnr with BNR_KBN "3" and all three codes set.
    ''' </summary>
    Public Function FK02_Search_HinBnr3(ByVal PI_HinBnrCd1 As String, ByVal PI_HinBnrCd2 As String, ByVal PI_HinBnrCd3 As String, ByVal PI_ShowDisp As Boolean) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_002 As FRM_FK02_002 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_HinBnrCd1 = Trim(PI_HinBnrCd1)
            PI_HinBnrCd2 = Trim(PI_HinBnrCd2)
            PI_HinBnrCd3 = Trim(PI_HinBnrCd3)

            ' The title comes from a direct HinBnr2 call. Because that call is passed False, it
            ' does not call HinBnr1, so only the KBN '2' name is used. Example: parents 'A' and
            ' 'B' give the name of KBN '2' row 'B' under CD1 'A'.
            If PI_ShowDisp Then
                FK02_Search_HinBnr2(PI_HinBnrCd1, PI_HinBnrCd2, False)
                genmFK02_002_TitleAdd = gusrFK02_HinBnr.BNR_NM
            End If

            gusrFK02_HinBnr.Initialize()

            '-------------------------------------
            '商品分類マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            w_Sql = w_Sql & "SELECT"
            w_Sql = w_Sql & " HIN_BNR_CD AS BNR_CD, "
            w_Sql = w_Sql & " HIN_BNR_NM AS BNR_NM, "
            w_Sql = w_Sql & " HIN_BNR_CD1, "
            w_Sql = w_Sql & " HIN_BNR_CD2 "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M51_HIN_BNR "
            w_Sql = w_Sql & "WHERE"
            w_Sql = w_Sql & " HIN_BNR_KBN = '3' AND"
            w_Sql = w_Sql & " HIN_BNR_CD1 = '" & SqlEsc(PI_HinBnrCd1) & "' AND"
            w_Sql = w_Sql & " HIN_BNR_CD2 = '" & SqlEsc(PI_HinBnrCd2) & "' AND"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " HIN_BNR_CD = '" & SqlEsc(PI_HinBnrCd3) & "' AND"
            End If
            w_Sql = w_Sql & " KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.HinBnr3
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gblnFK02_initCd = PI_HinBnrCd3
                w_frmFK02_002 = New FRM_FK02_002
                w_frmFK02_002.ShowDialog()
                w_frmFK02_002.Dispose()
                w_frmFK02_002 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else
                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "商品分類マスタ３の読み込みに失敗しました。"
                    Exit Try
                End If

                With gusrFK02_HinBnr
                    .BNR_KBN = "3"
                    .BNR_CD = CStr(w_dtSet.Tables(0).Rows(0)("BNR_CD")).Trim
                    .BNR_NM = CStr(w_dtSet.Tables(0).Rows(0)("BNR_NM")).Trim
                    .HIN_BNR_CD1 = PI_HinBnrCd1
                    .HIN_BNR_CD2 = PI_HinBnrCd2
                    .HIN_BNR_CD3 = CStr(w_dtSet.Tables(0).Rows(0)("BNR_CD")).Trim
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_002 IsNot Nothing Then w_frmFK02_002.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return w_RtnCode
    End Function
    ''' <summary>
    ''' Reads M23_KAISYU under the BNR_CD and BNR_NM aliases into gusrFK02_Kaisyu; there is no
    ''' SIYO_KBN option.
    ''' </summary>
    Public Function FK02_Search_Kaisyu(ByVal PI_KaisyuCd As String, ByVal PI_ShowDisp As Boolean) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_002 As FRM_FK02_002 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_KaisyuCd = Trim(PI_KaisyuCd)
            gusrFK02_Kaisyu.Initialize()

            '-------------------------------------
            '回収方法マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            w_Sql = w_Sql & "SELECT "
            w_Sql = w_Sql & " KAISYU_CD AS BNR_CD, "
            w_Sql = w_Sql & " KAISYU_NM AS BNR_NM "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M23_KAISYU "
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " KAISYU_CD = '" & SqlEsc(PI_KaisyuCd) & "' AND"
            End If
            ' Applied on both paths, so a code is found or listed only if it has a LINE_NO 1 row.
            w_Sql = w_Sql & " LINE_NO = 1 AND "
            w_Sql = w_Sql & " KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.Kaisyu
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gblnFK02_initCd = PI_KaisyuCd
                w_frmFK02_002 = New FRM_FK02_002
                w_frmFK02_002.ShowDialog()
                w_frmFK02_002.Dispose()
                w_frmFK02_002 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else

                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "回収方法マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                With gusrFK02_Kaisyu
                    .BNR_CD = CStr(w_dtSet.Tables(0).Rows(0)("BNR_CD")).Trim
                    .BNR_NM = CStr(w_dtSet.Tables(0).Rows(0)("BNR_NM")).Trim
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_002 IsNot Nothing Then w_frmFK02_002.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Same shape for M07_MIT_TEKIYO, into gusrFK02_MitTekiyo; there is no SIYO_KBN option.
    ''' </summary>
    Public Function FK02_Search_MitTekiyo(ByVal PI_MitTekiCd As String, ByVal PI_ShowDisp As Boolean) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_002 As FRM_FK02_002 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_MitTekiCd = Trim(PI_MitTekiCd)
            gusrFK02_MitTekiyo.Initialize()

            '-------------------------------------
            '見積摘要マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            w_Sql = w_Sql & "SELECT"
            w_Sql = w_Sql & " MITTEKI_CD AS BNR_CD, "
            w_Sql = w_Sql & " MITTEKI_NM AS BNR_NM "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M07_MIT_TEKIYO  "
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " MITTEKI_CD = '" & SqlEsc(PI_MitTekiCd) & "' AND"
            End If
            w_Sql = w_Sql & " KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.MitTekiyo
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gblnFK02_initCd = PI_MitTekiCd
                w_frmFK02_002 = New FRM_FK02_002
                w_frmFK02_002.ShowDialog()
                w_frmFK02_002.Dispose()
                w_frmFK02_002 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else

                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "見積摘要マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                With gusrFK02_MitTekiyo
                    .BNR_CD = CStr(w_dtSet.Tables(0).Rows(0)("BNR_CD")).Trim
                    .BNR_NM = CStr(w_dtSet.Tables(0).Rows(0)("BNR_NM")).Trim
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_002 IsNot Nothing Then w_frmFK02_002.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Finds an M57_TANPIN row for one HIN_CD and, optionally, one KANRI_NO; PI_ShowDisp defaults
    ''' to False. HIN_CD filters both paths. A blank KANRI_NO drops that filter, and the direct path
    ''' then keeps the first row the database returns for that HIN_CD.
    ''' </summary>
    Public Function FK02_Search_Tanpin(ByVal PI_HinCd As String, ByVal PI_KanriNo As String, Optional ByVal PI_ShowDisp As Boolean = False) As Integer
        Dim w_Sql As New System.Text.StringBuilder
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_002 As FRM_FK02_002 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try
            PI_HinCd = Trim(PI_HinCd)
            PI_KanriNo = Trim(PI_KanriNo)

            gusrFK02_Tanpin.Initialize()

            '-------------------------------------
            '単品マスタより必要データを抽出
            '-------------------------------------
            w_Sql.Length = 0
            w_Sql.AppendLine("SELECT ")

            w_Sql.AppendLine(" TP.*, ")
            w_Sql.AppendLine(" HN.HIN_NM, ")
            w_Sql.AppendLine(" HN.HIN_RM, ")
            w_Sql.AppendLine(" IsNull(SO_INI.SOUKO_RM, '') AS SOUKO_RM, ")
            ' SOUKO_RM becomes '' when no M50_SOUKO row matches TP.SOUKO_CD, but SOUKO_RM_NOW
            ' falls back to the raw SOUKO_CD_NOW value. The current location therefore still shows
            ' its code.
            w_Sql.AppendLine(" IsNull(SO_NOW.SOUKO_RM, TP.SOUKO_CD_NOW) AS SOUKO_RM_NOW ")
            w_Sql.AppendLine("FROM ")
            w_Sql.AppendLine(" M57_TANPIN AS TP ")
            ' A LEFT JOIN, so a HIN_CD missing from M52_HIN gives NULL HIN_NM and HIN_RM, and the
            ' CStr in SetTokskRec-style copying in SetTanpinRec would then throw into the Catch
            ' path.
            w_Sql.AppendLine(" LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = TP.HIN_CD AND HN.KAISYA_CD ='" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN M50_SOUKO AS SO_INI ON SO_INI.SOUKO_CD = TP.SOUKO_CD AND SO_INI.KAISYA_CD ='" & gstrKaiCd & "' ")
            w_Sql.AppendLine(" LEFT JOIN M50_SOUKO AS SO_NOW ON SO_NOW.SOUKO_CD = TP.SOUKO_CD_NOW AND SO_NOW.KAISYA_CD ='" & gstrKaiCd & "' ")
            w_Sql.AppendLine("WHERE ")
            w_Sql.AppendLine(" TP.HIN_CD = '" & SqlEsc(PI_HinCd) & "' AND ")
            If Not PI_KanriNo = "" Then
                w_Sql.AppendLine(" TP.KANRI_NO = '" & SqlEsc(PI_KanriNo) & "' AND ")
            End If
            If PI_ShowDisp Then
                ' Dialog only: rows are listed only when JOKYAKU_YMD equals the empty string; rows
                ' with any other value, or NULL, are left out. The direct path has no such filter.
                w_Sql.AppendLine(" TP.JOKYAKU_YMD = '' AND ")
            End If
            w_Sql.AppendLine(" TP.KAISYA_CD = '" & gstrKaiCd & "' ")

            If PI_ShowDisp Then
                ' A fresh list replaces the old one, so items from an earlier Tanpin dialog are
                ' not carried over into this one.
                gusrFK02Multi_Tanpin = New List(Of gtypTanpin_Rec)
                genmFK02_Mode = FK02Mode.Tanpin
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql.ToString
                ' Set to "" rather than a code, so no code from an earlier FRM_FK02_002 search
                ' carries into this dialog.
                gblnFK02_initCd = ""
                w_frmFK02_002 = New FRM_FK02_002
                w_frmFK02_002.ShowDialog()
                w_frmFK02_002.Dispose()
                w_frmFK02_002 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else

                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql.ToString, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "単品マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                ' SetTanpinRec needs the HIN_NM, HIN_RM, SOUKO_RM and SOUKO_RM_NOW columns that
                ' this query adds beside TP.*.
                SetTanpinRec(w_dtSet.Tables(0).Rows(0), gusrFK02_Tanpin)

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If

            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_002 IsNot Nothing Then w_frmFK02_002.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return w_RtnCode
    End Function

    ''' <summary>
    ''' Resets PO_TanpinRec and fills it from one row of the FK02_Search_Tanpin query; PO_TanpinRec
    ''' is ByRef so the caller's Structure receives the values. ZAIKO_KIN is not read, so it keeps
    ''' its earlier value.
    ''' </summary>
    Public Sub SetTanpinRec(ByRef PI_dtRow As DataRow, ByRef PO_TanpinRec As gtypTanpin_Rec)

        PO_TanpinRec.Initialize()
        PO_TanpinRec.HIN_CD = CStr(PI_dtRow("HIN_CD")).Trim
        PO_TanpinRec.HIN_NM = CStr(PI_dtRow("HIN_NM")).Trim
        PO_TanpinRec.HIN_RM = CStr(PI_dtRow("HIN_RM")).Trim
        PO_TanpinRec.KANRI_NO = CStr(PI_dtRow("KANRI_NO")).Trim
        PO_TanpinRec.ST_KAZN_YMD = CStr(PI_dtRow("ST_KAZN_YMD")).Trim
        PO_TanpinRec.SOUKO_CD = CStr(PI_dtRow("SOUKO_CD")).Trim
        PO_TanpinRec.SOUKO_RM = CStr(PI_dtRow("SOUKO_RM")).Trim
        PO_TanpinRec.SYUTOKU_YMD = CStr(PI_dtRow("SYUTOKU_YMD")).Trim
        PO_TanpinRec.SYUTOKU_KIN = CType(PI_dtRow("SYUTOKU_KIN"), Decimal)
        PO_TanpinRec.TAIYO_NENSU = CType(PI_dtRow("TAIYO_NENSU"), Integer)
        PO_TanpinRec.JOKYAKU_YMD = CStr(PI_dtRow("JOKYAKU_YMD")).Trim
        PO_TanpinRec.SYOZOKU_JIGYOU_CD = CStr(PI_dtRow("SYOZOKU_JIGYOU_CD")).Trim
        PO_TanpinRec.CAR_SYU_FL = CType(PI_dtRow("CAR_SYU_FL"), genmCarSyuFl)
        PO_TanpinRec.CAR_KEI_FL = CType(PI_dtRow("CAR_KEI_FL"), genmCarKeiFl)
        PO_TanpinRec.CAR_LISENCE_NO = CStr(PI_dtRow("CAR_LISENCE_NO")).Trim
        PO_TanpinRec.CAR_NAME = CStr(PI_dtRow("CAR_NAME")).Trim
        PO_TanpinRec.CAR_COLOR = CStr(PI_dtRow("CAR_COLOR")).Trim
        PO_TanpinRec.COMMENT = CStr(PI_dtRow("COMMENT")).Trim
        PO_TanpinRec.SOUKO_CD_NOW = CStr(PI_dtRow("SOUKO_CD_NOW")).Trim
        PO_TanpinRec.SOUKO_RM_NOW = CStr(PI_dtRow("SOUKO_RM_NOW")).Trim
    End Sub

    ''' <summary>
    ''' Same shape for M72_SEIBI_BNR, into gusrFK02_SeibiBnr; there is no SIYO_KBN option.
    ''' </summary>
    Public Function FK02_Search_SeibiBnr(ByVal PI_SeibiBnrCd As String, ByVal PI_ShowDisp As Boolean) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_002 As FRM_FK02_002 = Nothing
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try

            PI_SeibiBnrCd = Trim(PI_SeibiBnrCd)
            gusrFK02_SeibiBnr.Initialize()

            '-------------------------------------
            '整備分類マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            w_Sql = w_Sql & "SELECT"
            w_Sql = w_Sql & " SEIBI_BNR_CD AS BNR_CD, "
            w_Sql = w_Sql & " SEIBI_BNR_NM AS BNR_NM "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M72_SEIBI_BNR "
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & " SEIBI_BNR_CD = '" & SqlEsc(PI_SeibiBnrCd) & "' AND"
            End If
            w_Sql = w_Sql & " KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                genmFK02_Mode = FK02Mode.SeibiBnr
                gblnFK02_Select = False
                gstrFK02_Sql = w_Sql
                gblnFK02_initCd = PI_SeibiBnrCd
                w_frmFK02_002 = New FRM_FK02_002
                w_frmFK02_002.ShowDialog()
                w_frmFK02_002.Dispose()
                w_frmFK02_002 = Nothing

                If gblnFK02_Select Then
                    w_RtnCode = 0
                Else
                    w_RtnCode = 100
                End If
            Else

                w_dtSet = New DataSet
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> 0 Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "整備分類マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                With gusrFK02_SeibiBnr
                    .BNR_CD = CStr(w_dtSet.Tables(0).Rows(0)("BNR_CD")).Trim
                    .BNR_NM = CStr(w_dtSet.Tables(0).Rows(0)("BNR_NM")).Trim
                End With

                w_dtSet.Dispose()
                w_dtSet = Nothing

                w_RtnCode = 0
            End If
            Exit Try
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            w_ErrMsg = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            Try
                If w_frmFK02_002 IsNot Nothing Then w_frmFK02_002.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return w_RtnCode
    End Function

#End Region
End Module
