' Declares the data shapes that CLS_M32_Toksk uses for customer master work: a full customer
' record, a billing-balance record, a set of per-field switches for that balance, and a
' search-criteria record, along with the enums they use. Each structure is a value type, so its
' Initialize must be called after declaration. Until then every String field holds Nothing and
' every number and enum holds 0, not the defaults listed in Initialize. The balance record's four
' ST_ fields are matched one for one by the four Boolean switches, which Initialize clears
' together and AllOn sets together. Search-filter enums give -1 to their All member, and the
' search Initialize starts each of those filters at All.
Option Strict On
Option Explicit On


Imports System.Data.SqlClient
Imports MSG = LornefenCommon.MSG
Imports FKDef

Partial Public Class CLS_M32_Toksk

#Region "構造体"

    ''' <summary>
    '''		得意先構造体(M30_Toksk)
    ''' </summary>
    ''' <remarks>M20_Kok + M301_Tokseqsk(指定得意先(親)の最初に発見した請求先)</remarks>
    Public Structure gtypToksk

        ''' <summary>
        ''' Dim fields in a Structure are Public, so callers fill and read them directly. Most flags
        ''' are typed with genm enums, while dates and times are held as strings.
        ''' </summary>
        Dim CD As String                        'コード
        Dim NM1 As String                       '名称１
        Dim NM2 As String                       '名称２
        Dim KEISYO_NM As String                 '敬称
        Dim RM As String                        '略称
        Dim POST_NO As String                   '郵便番号
        Dim ADR1 As String                      '住所１
        Dim ADR2 As String                      '住所２
        Dim TELNO As String                     '電話番号
        Dim FAXNO As String                     'FAX番号
        Dim MAIL As String                      'メールアドレス
        Dim URL As String                       'URL
        Dim KM As String                        '備考
        Dim GOTANTOU As String                  '御担当
        Dim EIG_TNT_CD As String                '営業担当者コード
        Dim EIG_TNT_RM As String                '営業担当者名
        Dim JIGYOU_CD As String                 '事業部コード
        Dim JIGYOU_RM As String                 '事業部名
        ''' <summary>
        ''' OYA_FL starts at Oya after Initialize, not at whatever member has the value 0.
        ''' </summary>
        Dim OYA_FL As genmOyaFl                 '親子フラグ
        Dim SEQSK_CD As String                  '請求先コード
        Dim SEQSK_RM As String                  '請求先名
        Dim NYUKIN_GRP_KBN As String            '入金グループ区分
        Dim SIME_TYPE As genmSimeType           '締め種類
        Dim KAISYU_CD_TUDO As String            '回収条件コード（月度）
        Dim KAISYU_NM_TUDO As String            '回収条件名
        ''' <summary>
        ''' SIME_YMD1 is an Integer here, but the field of the same name in gtypSeqskZan is a
        ''' String, so copying between the two needs a conversion under Option Strict.
        ''' </summary>
        Dim SIME_YMD1 As Integer                '締め日1
        Dim KAISYU_CD1 As String                '回収条件コード1（締め日）
        Dim KAISYU_NM1 As String                '回収条件名
        Dim CHUKET_MD As String                 '中間決算期末月度
        Dim CHUKET_KAISYU_CD As String          '回収条件(中間決算期)コード
        Dim CHUKET_KAISYU_NM As String          '回収条件(中間決算期)名称
        Dim HONKET_MD As String                 '本決算期末月度
        Dim HONKET_KAISYU_CD As String          '回収条件(本決算期)コード
        Dim HONKET_KAISYU_NM As String          '回収条件(本決算期)名称
        Dim SEK_PRN_FL As genmSekPrnFl          '請求書発行区分
        Dim KNG_HSU_FL As genmKngHsuFl          '金額端数処理
        Dim TAX_PROC_FL As genmTaxProcFl        '課税処理区分 
        Dim TAX_HSU_FL As genmTaxHsuFl          '消費税端数処理
        Dim GENKAKE_FL As genmGenKakeFl         '原掛区分
        Dim TOKSK_SYUBETU As genmTokskSyubetu   '得意先種別
        Dim TESUURYO_FL As genmTesuuryoFl       '手数料区分
        Dim TEGATA_SITE As Integer              '手形サイト
        Dim KOZA_CD As String                   '口座コード
        Dim KOZA_NM As String                   '口座名称(M36_tokks_sirsk_bank)
        Dim KOZA_SYU As genmKozaSyu             '口座区分(M36_tokks_sirsk_bank)
        Dim SOUSAI_SIRSK_CD As String           '相殺仕入先コード
        Dim SOUSAI_SIRSK_RM As String           '相殺仕入先名称
        Dim IRAININ_NM As String                '依頼人名
        ''' <summary>
        ''' JIDO_HIKI_YOUHI and JIDO_HIKI_KOZA_FL are plain Integers rather than enums, so any
        ''' number is accepted. Initialize gives them different starting values, 0 and 1.
        ''' </summary>
        Dim JIDO_HIKI_YOUHI As Integer          '自動引き落とし適用
        Dim JIDO_HIKI_KOZA_FL As Integer        '自動引き落とし口座
        Dim JIDO_BANK_CD As String              'M36_tokks_sirsk_bank
        Dim JIDO_BANK_NM As String              'M36_tokks_sirsk_bank
        Dim JIDO_SITEN_CD As String             'M36_tokks_sirsk_bank
        Dim JIDO_SITEN_NM As String             'M36_tokks_sirsk_bank
        Dim JIDO_KOZA_SYU As genmKozaSyu        'M36_tokks_sirsk_bank
        Dim JIDO_KOZA_NO As String              'M36_tokks_sirsk_bank
        Dim JIDO_MEIGI As String                'M36_tokks_sirsk_bank
        Dim YAYOI_HJO As String                 '弥生補助科目
        Dim BUGYO_TORISK As String              '部課等
        Dim DAIJIN_HJO As String                ' 代金回収明細
        Dim YSN_T_DAY As String                 '予算通期期間
        ''' <summary>
        ''' Budget amounts use Decimal, which keeps currency figures exact. Their matching period
        ''' fields are strings.
        ''' </summary>
        Dim YSN_T_GAK As Decimal                '予算通期金額
        Dim YSN_R_DAY As String                 '予算Ｒ期期間
        Dim YSN_R_GAK As Decimal                '予算Ｒ期金額
        Dim HOSYO_SEIQ_FL As genmHosyoSeqFl     '保証金清算区分
        Dim HOSYO_NISSU As Integer              '保証金有効期間
        Dim TKA_SYURUI As genmTokskTkaSyurui    ' 単価種類(BH)新会計仕入単価区分
        Dim TKA_KAKE_RATE As Integer            ' 単価掛け率(BH)新会計仕入移動平均掛率
        ''' <summary>
        ''' This _RENT pair has the same types and defaults as the TKA_SYURUI/TKA_KAKE_RATE pair
        ''' above, but it is held separately, so the two pairs can be set independently.
        ''' </summary>
        Dim TKA_SYURUI_RENT As genmTokskTkaSyurui    ' 単価種類(BH)新会計仕入単価区分
        Dim TKA_KAKE_RATE_RENT As Integer            ' 単価掛け率(BH)新会計仕入移動平均掛率
        Dim NHN_PRN_FL As genmNhnPrnFl          '納品書発行
        Dim NHNSEQ_PRN_FL As genmNhnSeqPrnFl    '納品書（請求先毎)発行区分
        Dim HIKITORI_PRN_FL As genmHikitoriPrnFl '引取書発行区分
        Dim KENSYU_PRN_FL As genmKensyuPrnFl    '検収書発行区分
        Dim TOKSK_BNR_CD As String              '得意先分類コード()
        Dim TOKSK_BNR_NM As String              '得意先分類名称()
        Dim TOKSK_KBN1 As String                '得意先区分1
        Dim TOKSK_KBN2 As String                '得意先区分2
        Dim TOKSK_KBN3 As String                '得意先区分3
        Dim TOKSK_KBN4 As String                '得意先区分4
        Dim TOKSK_KBN5 As String                '得意先区分5
        Dim BIKOU As String                     '備考
        Dim BIKOU2 As String                    '備考2
        Dim BIKOU3 As String                    '備考3
        Dim SIYO_KBN As genmSiyoKbn             '使用区分
        Dim KEIZOKU_YMD As String               '継続取引
        Dim KEIZOKU_TIME As String              '継続時間
        Dim SEIQ_SIM_YMD As String              '請求締日
        Dim SIME_TIME As String                 '締め時間
        Dim SEIQ_KAKUTEI_YMD As String          '請求確定日
        Dim KAKUTEI_TIME As String              '確定時間
        Dim SEIQ_FL As Integer                  '請求情報更新フラグ
        Dim TRK_YMD As String                   '登録年月日
        Dim MNT_YMD As String                   '最終変更年月日
        Dim INPMAN As String                    '入力者コード
        ''' <summary>
        ''' Initialize sets CNTER to -1. A record that has been initialized but never assigned a
        ''' number can therefore be told apart from one created without Initialize, which holds 0.
        ''' </summary>
        Dim CNTER As Integer                    '最終代行番号
        Dim INPMAN_NM As String                 '最終変更担当者名

        'Detail用
        Dim KousinSiji As MstDef.defKousin      '変更指示 

        ''' <summary>
        ''' Sets every field to its starting value, turning each String into an empty string rather
        ''' than Nothing. Call this before filling a new record, or the non-zero defaults below (99,
        ''' 100, 1, -1) are lost.
        ''' </summary>
        Public Sub Initialize()

            CD = ""
            NM1 = ""
            NM2 = ""
            KEISYO_NM = ""
            RM = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            TELNO = ""
            FAXNO = ""
            MAIL = ""
            URL = ""
            KM = ""
            GOTANTOU = ""
            EIG_TNT_CD = ""
            EIG_TNT_RM = ""
            JIGYOU_CD = ""
            JIGYOU_RM = ""
            ' Flag defaults are chosen by member name, so they follow the enum definitions even if
            ' the underlying numbers change.
            OYA_FL = genmOyaFl.Oya
            SEQSK_CD = ""
            SEQSK_RM = ""
            NYUKIN_GRP_KBN = ""
            SIME_TYPE = genmSimeType.Tuki
            KAISYU_CD_TUDO = ""
            KAISYU_NM_TUDO = ""
            ' The closing day starts at 99, not 0. For example, a fresh record read without
            ' loading still reports SIME_YMD1 = 99.
            SIME_YMD1 = 99
            KAISYU_CD1 = ""
            KAISYU_NM1 = ""
            CHUKET_MD = ""
            CHUKET_KAISYU_CD = ""
            CHUKET_KAISYU_NM = ""
            HONKET_MD = ""
            HONKET_KAISYU_CD = ""
            HONKET_KAISYU_NM = ""
            SEK_PRN_FL = genmSekPrnFl.Common
            KNG_HSU_FL = genmKngHsuFl.Down
            TAX_PROC_FL = genmTaxProcFl.SeiqSoto
            TAX_HSU_FL = genmTaxHsuFl.Down
            GENKAKE_FL = genmGenKakeFl.Kake
            TOKSK_SYUBETU = genmTokskSyubetu.Common
            TESUURYO_FL = genmTesuuryoFl.Touhou
            TEGATA_SITE = 0
            KOZA_CD = ""
            KOZA_NM = ""
            ' KOZA_SYU is set from a raw 0 cast to genmKozaSyu, whichever member that is.
            ' JIDO_KOZA_SYU below is set by name to Futu instead, so the two account-type fields
            ' can start at different values.
            KOZA_SYU = CType(0, genmKozaSyu)
            SOUSAI_SIRSK_CD = ""
            SOUSAI_SIRSK_RM = ""
            IRAININ_NM = ""
            JIDO_HIKI_YOUHI = 0
            ' The debit account flag starts at 1 while the debit-use flag above starts at 0.
            JIDO_HIKI_KOZA_FL = 1
            JIDO_BANK_CD = ""
            JIDO_BANK_NM = ""
            JIDO_SITEN_CD = ""
            JIDO_SITEN_NM = ""
            JIDO_KOZA_SYU = genmKozaSyu.Futu
            JIDO_KOZA_NO = ""
            JIDO_MEIGI = ""
            YAYOI_HJO = ""
            BUGYO_TORISK = ""
            DAIJIN_HJO = ""
            YSN_T_DAY = ""
            YSN_T_GAK = 0
            YSN_R_DAY = ""
            YSN_R_GAK = 0
            ' This default comes from gunyHOSYO_SEQ_KBN_INI, a value declared outside this
            ' structure, so changing that value changes the starting deposit-settlement flag of
            ' every initialized record.
            HOSYO_SEIQ_FL = gunyHOSYO_SEQ_KBN_INI
            HOSYO_NISSU = 0
            TKA_SYURUI = genmTokskTkaSyurui.HyojunUri
            ' A rate of 100 is the starting rate for both the sales and rent price pairs. Both
            ' pairs also start at HyojunUri.
            TKA_KAKE_RATE = 100
            TKA_SYURUI_RENT = genmTokskTkaSyurui.HyojunUri
            TKA_KAKE_RATE_RENT = 100
            NHN_PRN_FL = genmNhnPrnFl.Common
            NHNSEQ_PRN_FL = genmNhnSeqPrnFl.Common
            HIKITORI_PRN_FL = genmHikitoriPrnFl.Common
            KENSYU_PRN_FL = genmKensyuPrnFl.Common
            TOKSK_BNR_CD = ""
            TOKSK_BNR_NM = ""
            TOKSK_KBN1 = ""
            TOKSK_KBN2 = ""
            TOKSK_KBN3 = ""
            TOKSK_KBN4 = ""
            TOKSK_KBN5 = ""
            BIKOU = ""
            BIKOU2 = ""
            BIKOU3 = ""
            ' SIYO_KBN starts at SiyoOn.
            SIYO_KBN = genmSiyoKbn.SiyoOn
            KEIZOKU_YMD = ""
            KEIZOKU_TIME = ""
            SEIQ_SIM_YMD = ""
            SIME_TIME = ""
            SEIQ_KAKUTEI_YMD = ""
            KAKUTEI_TIME = ""
            SEIQ_FL = 0
            TRK_YMD = ""
            MNT_YMD = ""
            INPMAN = ""
            ' -1 is the same starting counter value used by gtypSeqskZan and gtypSearch.
            CNTER = -1
            INPMAN_NM = ""
            ' KousinSiji is the only field declared under the Detail note. It starts at the Skip
            ' member of MstDef.defKousin.
            KousinSiji = MstDef.defKousin.Skip

        End Sub

    End Structure

    ''' <summary>
    '''		請求先残構造体
    ''' </summary>
    ''' <remarks>M301_Tokseqsk</remarks>
    Public Structure gtypSeqskZan

        ''' <summary>
        ''' Holds one billing destination's code, names, closing settings and two opening balances.
        ''' Each balance is a date string paired with a Decimal amount, and the ST_ fields are the
        ''' ones that gtypSihskZanTrk switches on and off.
        ''' </summary>
        Dim CD As String            'コード
        Dim NM1 As String           '名称１
        Dim NM2 As String           '名称２
        Dim RM As String            '略称
        Dim SIME_TYPE As genmSimeType           '締め種類
        ''' <summary>
        ''' Here the closing day is a String that starts empty, unlike the Integer default of 99 in
        ''' gtypToksk.
        ''' </summary>
        Dim SIME_YMD1 As String                '締め日1
        Dim ST_URZN_YMD As String                 ' 売上残年月日
        Dim ST_URZN_KIN As Decimal      '  売上残金額
        Dim ST_SEZN_YMD As String                 ' 請求残年月日
        Dim ST_SEZN_KIN As Decimal                 ' 請求残金額
        Dim CNTER As Integer                    '最終代行番号

        ''' <summary>
        ''' Sets the same -1 counter as gtypToksk, but starts SIME_TYPE at Tudo, where gtypToksk
        ''' starts at Tuki. A balance record and a customer record initialized side by side
        ''' therefore disagree on closing type until one is assigned.
        ''' </summary>
        Public Sub Initialize()

            CD = ""
            NM1 = ""
            NM2 = ""
            RM = ""
            SIME_TYPE = genmSimeType.Tudo
            SIME_YMD1 = ""
            ST_URZN_YMD = ""
            ST_URZN_KIN = 0
            ST_SEZN_YMD = ""
            ST_SEZN_KIN = 0
            CNTER = -1

        End Sub

    End Structure

    ''' <summary>
    '''		請求先残登録見直し用構造体
    ''' </summary>
    Public Structure gtypSihskZanTrk

        ''' <summary>
        ''' Each Boolean matches by name one ST_ field of gtypSeqskZan: URZN_YMD, URZN_KIN, SEZN_YMD
        ''' and SEZN_KIN. Adding a balance field there needs a matching switch here and a line in
        ''' both methods below.
        ''' </summary>
        Dim importST_URZN_YMD As Boolean
        Dim importST_URZN_KIN As Boolean
        Dim importST_SEZN_YMD As Boolean
        Dim importST_SEZN_KIN As Boolean

        ''' <summary>
        ''' Clears all four switches. A default-constructed instance is already all False, so this
        ''' matters mainly when an instance is reused.
        ''' </summary>
        Public Sub Initialize()
            importST_URZN_YMD = False
            importST_URZN_KIN = False
            importST_SEZN_YMD = False
            importST_SEZN_KIN = False
        End Sub

        ''' <summary>
        ''' Sets all four switches at once. No method here sets only some of them, so a partial
        ''' selection is made by assigning the fields directly.
        ''' </summary>
        Public Sub AllOn()
            importST_URZN_YMD = True
            importST_URZN_KIN = True
            importST_SEZN_YMD = True
            importST_SEZN_KIN = True
        End Sub
    End Structure

    ''' <summary>
    ''' 検索用構造体
    ''' </summary>
    Public Structure gtypSearch

        ''' <summary>
        ''' Cd1 and Cd2 form a from/to code range, and the _Like fields carry partial-match text.
        ''' Initialize leaves each String criterion empty.
        ''' </summary>
        Dim Cd1 As String           'コード範囲(from)
        Dim Cd2 As String           'コード範囲(to)
        Dim Cd_Not As String        '除外コード
        Dim Cd_Like As String       'コード(部分一致)
        Dim Nm_Like As String       '名称
        Dim Rm_Like As String       '略称
        Dim PostNo As String        '郵便番号
        Dim Adr_Like As String      '住所
        Dim TelNo As String         '電話番号
        Dim FaxNo As String         'FAX番号
        Dim MailNo As String        'メールアドレス
        Dim Url As String           'URL
        Dim Km_Like As String       '備考
        Dim Gotantou_Like As String     '御担当
        Dim EigTntCd As String      '営業担当者コード
        Dim JigyouCd As String      '事業部コード
        Dim OyaFl As enmFindOyaFl   '親子フラグ
        Dim SeqskCd As String       '請求先コード
        Dim NyukinGrpKbn As String '入金グループ区分
        ''' <summary>
        ''' SimeType is an Integer rather than enmFindSimeType. Initialize sets it to 0, which
        ''' matches none of that enum's members (1, 2, 4).
        ''' </summary>
        Dim SimeType As Integer     '締め種類
        Dim Simebi As String        '締め日
        Dim ChuKetMd As String      '中間決算期末月度
        Dim HonKetMd As String      '本決算期末月度
        Dim SekPrnFl As enmFindSekPrnFl '請求書発行区分
        ''' <summary>
        ''' TaxProcKbn is likewise an Integer. Its starting 0 matches none of enmFindTaxProcKbn's
        ''' members (1, 2, 8).
        ''' </summary>
        Dim TaxProcKbn As Integer   '課税処理区分
        Dim TokskSyubetu As enmFindTokskSyubetu '得意先種別
        Dim KozaCd As String        '口座
        Dim SousaiSirskCd As String '相殺仕入先
        Dim IraininNm As String     '依頼人名
        Dim YayoiHjo As String      '弥生補助科目
        Dim BugyoTorisk As String   '部課等
        Dim DaijinHjo As String     '代金回収明細
        Dim TokskBnrCd As String    '得意先分類コード
        Dim HosyoSeqFl As enmFindHosyoSeqFl     '保証金清算区分
        Dim NhnPrnFl As enmFindNhnPrnFl         '納品書発行
        Dim NhnSeqPrnFl As enmFindNhnSeqPrnFl   '納品書（請求先毎）発行区分
        Dim HikitoriPrnFl As enmFindHikitoriPrnFl   '引取書発行区分
        Dim KensyuSeqPrnFl As enmFindKensyuPrnFl    '検収書発行区分
        Dim TokskKbn1 As String     '得意先区分1
        Dim TokskKbn2 As String     '得意先区分2
        Dim TokskKbn3 As String     '得意先区分3
        Dim TokskKbn4 As String     '得意先区分4
        Dim TokskKbn5 As String     '得意先区分5
        ''' <summary>
        ''' This filter uses MstDef.defFindSiyoKbn instead of an enum from this class, and
        ''' Initialize starts it at that enum's All member.
        ''' </summary>
        Dim SiyoKbn As MstDef.defFindSiyoKbn    '使用区分
        Dim KeizokuYmd As String    '継続取引
        Dim SeiqSimYmd As String    '請求締日
        ''' <summary>
        ''' SeiqFl is a String here, while the record's SEIQ_FL is an Integer.
        ''' </summary>
        Dim SeiqFl As String        '請求情報更新フラグ
        ''' <summary>
        ''' The registration and update dates are each held as a from/to pair of strings.
        ''' </summary>
        Dim TrkDate1 As String      '登録日付範囲(from)
        Dim TrkDate2 As String      '登録日付範囲(to)
        Dim MntDate1 As String      '更新日付範囲(from)
        Dim MntDate2 As String      '更新日付範囲(to)
        Dim Inpman As String        '入力者コード
        ''' <summary>
        ''' Cnter starts at -1 and Junjo, the sort-order value, starts at 0.
        ''' </summary>
        Dim Cnter As Integer        '最終代行番号
        Dim Junjo As Integer        '並び順

        ''' <summary>
        ''' Resets the criteria: strings become empty, enum filters become All (-1), and the Integer
        ''' fields become 0 or -1 as shown.
        ''' </summary>
        Public Sub Initialize()

            Cd1 = ""
            Cd2 = ""
            Cd_Not = ""
            Cd_Like = ""
            Nm_Like = ""
            Rm_Like = ""
            PostNo = ""
            Adr_Like = ""
            TelNo = ""
            FaxNo = ""
            MailNo = ""
            Url = ""
            Km_Like = ""
            Gotantou_Like = ""
            EigTntCd = ""
            JigyouCd = ""
            OyaFl = enmFindOyaFl.All
            SeqskCd = ""
            NyukinGrpKbn = ""
            SimeType = 0
            Simebi = ""
            ChuKetMd = ""
            HonKetMd = ""
            SekPrnFl = enmFindSekPrnFl.All
            TaxProcKbn = 0
            TokskSyubetu = enmFindTokskSyubetu.All
            KozaCd = ""
            SousaiSirskCd = ""
            IraininNm = ""
            YayoiHjo = ""
            BugyoTorisk = ""
            DaijinHjo = ""
            HosyoSeqFl = enmFindHosyoSeqFl.All
            NhnPrnFl = enmFindNhnPrnFl.All
            NhnSeqPrnFl = enmFindNhnSeqPrnFl.All
            HikitoriPrnFl = enmFindHikitoriPrnFl.All
            KensyuSeqPrnFl = enmFindKensyuPrnFl.All
            TokskBnrCd = ""
            TokskKbn1 = ""
            TokskKbn2 = ""
            TokskKbn3 = ""
            TokskKbn4 = ""
            SiyoKbn = MstDef.defFindSiyoKbn.All
            KeizokuYmd = ""
            SeiqSimYmd = ""
            SeiqFl = ""
            TrkDate1 = ""
            TrkDate2 = ""
            MntDate1 = ""
            MntDate2 = ""
            Inpman = ""
            Cnter = -1
            Junjo = 0

        End Sub

    End Structure

#End Region

#Region "列挙型"

    ''' <summary>
    '''		データ取得の種類
    ''' </summary>
    Enum enmTokskType
        ''' <summary>
        ''' With no explicit values, the members number in order from 0: All = 0, OnlySeqsk = 1,
        ''' OnlyToksk = 2. Inserting a member in the middle renumbers those after it.
        ''' </summary>
        All             '全件取得
        OnlySeqsk       '請求先取得時
        OnlyToksk       '得意先のみ取得時
    End Enum

    ''' <summary>
    '''		更新時の項目切り替え
    ''' </summary>
    Public Enum enmUpdKeisiki
        ''' <summary>
        ''' Numbered the same way: All = 0, Kake = 1, Seiq = 2.
        ''' </summary>
        All                     '全項目
        Kake                    '売掛用
        Seiq                    '請求用
    End Enum


#End Region

#Region "検索用構造体の列挙型"

    '検索用
    '------------
    Enum enmFindOyaFl
        ''' <summary>
        ''' Ko and Oya take 0 and 1, and All takes -1, which lies outside that pair.
        ''' </summary>
        Ko = 0
        Oya = 1
        All = -1
    End Enum

    Enum enmFindSimeType
        ''' <summary>
        ''' The values 1, 2 and 4 are distinct powers of two, so a sum of any of them held in an
        ''' Integer stays distinguishable. Example: 1 + 4 = 5 can only come from Tuki and Tudo.
        ''' </summary>
        Tuki = 1
        Syu = 2
        Tudo = 4
    End Enum

    Enum enmFindSekPrnFl
        ''' <summary>
        ''' Nasi = 0 and Common = 1, with -1 for All, the same layout as the other print-flag
        ''' filters.
        ''' </summary>
        Nasi = 0
        Common = 1
        All = -1
    End Enum

    Enum enmFindTaxProcKbn
        ''' <summary>
        ''' There is no All member, and the values jump from 2 to 8.
        ''' </summary>
        SeiqSoto = 1
        GyoSoto = 2
        Nasi = 8
    End Enum

    Enum enmFindTokskSyubetu
        ''' <summary>
        ''' Common = 0 and Jisya = 1, plus All = -1.
        ''' </summary>
        Common = 0
        Jisya = 1
        All = -1
    End Enum

    Enum enmFindHosyoSeqFl
        ''' <summary>
        ''' Nyu = 0 and Syu = 1, plus All = -1.
        ''' </summary>
        Nyu = 0
        Syu = 1
        All = -1
    End Enum
    Enum enmFindNhnPrnFl
        ''' <summary>
        ''' The four print-flag filter enums have identical values (Nasi 0, Common 1, All -1) but
        ''' are distinct types. Under Option Strict one cannot be assigned to another's field
        ''' without an explicit conversion.
        ''' </summary>
        Nasi = 0
        Common = 1
        All = -1
    End Enum
    Enum enmFindNhnSeqPrnFl
        Nasi = 0
        Common = 1
        All = -1
    End Enum
    Enum enmFindHikitoriPrnFl
        Nasi = 0
        Common = 1
        All = -1
    End Enum
    Enum enmFindKensyuPrnFl
        Nasi = 0
        Common = 1
        All = -1
    End Enum

#End Region

End Class
