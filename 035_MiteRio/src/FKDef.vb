''' <summary>
''' Holds the program's fixed values: numeric bounds with their digit counts for counts, quantities,
''' weights, lengths, prices, amounts and dimensions; byte widths for the text columns of each data
''' set, grouped into the gbyt enumerations; and the genm enumerations that name the codes stored in
''' those data sets. Because this is a Module, any public member here can be named without a prefix
''' anywhere in the project. Each Const is a compile-time literal that is copied into the code that
''' uses it. Nothing here holds variable state, so no call order applies. A genm member with no
''' value of its own takes the previous member's value plus one, or 0 if it comes first, so
''' inserting a member mid-list renumbers every unassigned member after it.
''' </summary>
Public Module FKDef

    'データ№
    Public Const GC_DATA_NO_MAX As Integer = 999999999
    ''' <summary>
    ''' Data numbers range from 1 up to GC_DATA_NO_MAX, so 0 and negative values lie outside. The
    ''' maximum 999999999 has exactly the nine digits of GC_DATA_NO_KETA_MAX and still fits an
    ''' Integer, whose ceiling is 2147483647; one more digit would not.
    ''' </summary>
    Public Const GC_DATA_NO_MIN As Integer = 1
    ''' <summary>
    ''' Digit counts in this module count digits only, without a sign or a decimal point; the signed
    ''' ranges and the decimal parts below follow the same rule.
    ''' </summary>
    Public Const GC_DATA_NO_KETA_MAX As Integer = 9

    '行№
    Public Const GC_LINE_NO_MAX As Integer = 255
    ''' <summary>
    ''' Line numbers run from 1 to 255. 255 is also the largest value an unsigned Byte holds, and
    ''' its three digits match GC_LINE_NO_KETA_MAX.
    ''' </summary>
    Public Const GC_LINE_NO_MIN As Integer = 1
    Public Const GC_LINE_NO_KETA_MAX As Integer = 3

    '入数（割掛増減用）
    Public Const GC_IRI_SUR_MAX As Integer = 999999
    ''' <summary>
    ''' The range is signed and symmetric, -999999 to 999999. GC_IRI_SUR_KETA_MAX is 6, the digits
    ''' alone, so the minimum written out takes 7 characters with its minus sign.
    ''' </summary>
    Public Const GC_IRI_SUR_MIN As Integer = -999999
    Public Const GC_IRI_SUR_KETA_MAX As Integer = 6

    '口数増減カナ専用（割掛増減用）
    Public Const GC_CASE_SUR_MAX As Integer = 99999
    ''' <summary>
    ''' This has the same symmetric shape as the 入数 range, one digit shorter: -99999 to 99999, five
    ''' digits plus an optional sign. 100000 and -100000 fall outside.
    ''' </summary>
    Public Const GC_CASE_SUR_MIN As Integer = -99999
    Public Const GC_CASE_SUR_KETA_MAX As Integer = 5

    '数量
    Public Const GC_SUR_MAX As Decimal = 9999999
    ''' <summary>
    ''' From here on the bounds are Decimal rather than Integer, so comparisons against Decimal
    ''' inputs stay in exact decimal arithmetic. Quantity spans -9999999 to 9999999, seven digits,
    ''' and these constants fix no count of decimal places.
    ''' </summary>
    Public Const GC_SUR_MIN As Decimal = -9999999
    Public Const GC_SUR_KETA_MAX As Integer = 7

    '重量
    Public Const GC_JUR_MAX As Decimal = 9999999
    ''' <summary>
    ''' Weight repeats quantity's range and digit count exactly, but as separate constants, so
    ''' changing GC_SUR_MAX leaves GC_JUR_MAX as it is.
    ''' </summary>
    Public Const GC_JUR_MIN As Decimal = -9999999
    Public Const GC_JUR_KETA_MAX As Integer = 7

    '長さ
    Public Const GC_NAGASA_MAX As Decimal = 9999999
    ''' <summary>
    ''' Length again spans -9999999 to 9999999 with seven digits, the third copy of the same Decimal
    ''' bounds.
    ''' </summary>
    Public Const GC_NAGASA_MIN As Decimal = -9999999
    Public Const GC_NAGASA_KETA_MAX As Integer = 7

    '単価
    Public Const GC_TANKA_MAX As Decimal = 999999999
    ''' <summary>
    ''' Unit price allows nine digits, two more than quantity. 999999999 fits an Integer literal,
    ''' which widens to Decimal without any suffix.
    ''' </summary>
    Public Const GC_TANKA_MIN As Decimal = -999999999
    Public Const GC_TANKA_KETA_MAX As Integer = 9

    '金額
    Public Const GC_KIN_MAX As Decimal = 9999999999D
    ''' <summary>
    ''' Amounts take ten digits. 9999999999 is past Integer's 2147483647, so the literal carries the
    ''' D suffix and is a Decimal from the start rather than a Long converted afterwards.
    ''' </summary>
    Public Const GC_KIN_MIN As Decimal = -9999999999D
    Public Const GC_KIN_KETA_MAX As Integer = 10

    '拡張重量：寸法区分F前面
    Public Const GC_SUNPOU_MAX As Double = 999999.99
    ''' <summary>
    ''' Dimension bounds switch to Double and start at 0, so a negative dimension is out of range.
    ''' The maximum 999999.99 has the six integer digits of GC_SUNPOU_KETA_MAX and the two decimals
    ''' of GC_SUNPOU_DEC_KETA_MAX.
    ''' </summary>
    Public Const GC_SUNPOU_MIN As Double = 0
    Public Const GC_SUNPOU_KETA_MAX As Integer = 6
    ''' <summary>
    ''' Integer and decimal digits are counted separately. 6 + 2 gives 8 digits, so 123456.78 is the
    ''' widest value, and 0.005 has a third decimal, beyond the limit.
    ''' </summary>
    Public Const GC_SUNPOU_DEC_KETA_MAX As Integer = 2

    '拡張重量：比重
    Public Const GC_HIJYU_MAX As Double = 9999.999999
    ''' <summary>
    ''' Specific gravity takes four integer digits and six decimals, so 7.85 fits and 10000 does
    ''' not. The ten significant digits of 9999.999999 sit well within the roughly 15 to 17 that a
    ''' Double keeps.
    ''' </summary>
    Public Const GC_HIJYU_MIN As Double = 0
    Public Const GC_HIJYU_KETA_MAX As Integer = 4
    Public Const GC_HIJYU_DEC_KETA_MAX As Integer = 6

    '拡張重量：単位重量
    Public Const GC_TANIJUR_MAX As Double = 999999.999999
    ''' <summary>
    ''' Unit weight takes six integer and six decimal digits, twelve significant digits in all,
    ''' which still lies inside a Double's precision.
    ''' </summary>
    Public Const GC_TANIJUR_MIN As Double = 0
    Public Const GC_TANIJUR_KETA_MAX As Integer = 6
    Public Const GC_TANIJUR_DEC_KETA_MAX As Integer = 6

    '目付量
    Public Const GC_METUKE_MAX As Double = 9.999
    ''' <summary>
    ''' One integer digit and three decimals are allowed: 9.999 is the largest value, so 10 is out
    ''' of range while 0.125 fits.
    ''' </summary>
    Public Const GC_METUKE_MIN As Double = 0
    Public Const GC_METUKE_KETA_MAX As Integer = 1
    Public Const GC_METUKE_DEC_KETA_MAX As Integer = 3

    '厚さ
    Public Const GC_KOUSA_MAX As Double = 9.999
    ''' <summary>
    ''' Thickness uses the same 0 to 9.999 shape as 目付量 above, through its own constants, so either
    ''' can change without the other.
    ''' </summary>
    Public Const GC_KOUSA_MIN As Double = 0
    Public Const GC_KOUSA_KETA_MAX As Integer = 1
    Public Const GC_KOUSA_DEC_KETA_MAX As Integer = 3

    'バイト数
    Public Const GC_BYTE_DEN_BNR_CD As Integer = 1       '伝区分コードバイト数
    Public Const GC_BYTE_DENKU_CD As Integer = 3         '伝区コードバイト数
    ''' <summary>
    ''' gbytKengen.PG_ID below is also 10. The two are independent constants, so editing one does
    ''' not change the other.
    ''' </summary>
    Public Const GC_BYTE_PGID As Integer = 10            'ＰＧＩＤバイト数
    ''' <summary>
    ''' Every KAZEI_CD member in the detail enumerations below has this same width of 3, and so do
    ''' gbytHin's KAZEI_URICD and KAZEI_SIRCD.
    ''' </summary>
    Public Const GC_BYTE_KAZEI As Integer = 3             '課税区分（仕入、売上）   add 2019/06/05
    ''' <summary>
    ''' The KENMEI members of gbytHtuHd, gbytJyuHd, gbytMitHd, gbytSirHd and gbytUriHd are 40 as
    ''' well.
    ''' </summary>
    Public Const GC_BYTE_KENMEI As Integer = 40           '件名
    ''' <summary>
    ''' Each GOTANTOU member in the header enumerations is 20, equal to this value.
    ''' </summary>
    Public Const GC_BYTE_GOTNTO As Integer = 20           'ご担当者
    ''' <summary>
    ''' TOKSK_TNO is 20 in gbytJyuHd, gbytMitHd and gbytUriHd too.
    ''' </summary>
    Public Const GC_BYTE_TOKSKTNO As Integer = 20           '得意先担当者
    ''' <summary>
    ''' TEG_NO in gbytNyuknBd and gbytShaBd repeats this width of 10.
    ''' </summary>
    Public Const GC_BYTE_TEGNO As Integer = 10           '手形番号

    'LOT
    Public Const GC_LOT_NO As Integer = 12               '桁数

    'データセット名
    Public Enum gbytBuka
        ''' <summary>
        ''' KAISYA_CD opens every gbyt enumeration in this module and is 4 in each one.
        ''' </summary>
        KAISYA_CD = 4
        BUKA_CD = 4
        ''' <summary>
        ''' JIGYOU_CD is 2 wherever it appears, the same as gbytJigyou.JIGYOU_CD.
        ''' </summary>
        JIGYOU_CD = 2
        BUKA_NM = 20
        BUKA_RM = 10
        ''' <summary>
        ''' The YAYOI_, BUGYO_ and DAIJIN_ members keep consistent widths across gbytBuka, gbytHin,
        ''' gbytKoza, gbytSirsk and gbytToksk: 24 for the YAYOI_ ones and 4 for the others, except
        ''' BUGYO_TORISK at 13.
        ''' </summary>
        YAYOI_BMN = 24 'add 2019/07/23
        BUGYO_BMN = 4  'add 2019/07/23
        DAIJIN_BMN = 4 'add 2019/07/23
    End Enum
    ''' <summary>
    ''' The members and widths match gbytNounyu one for one. Only the key names differ: SIRSK_CD and
    ''' CHOKUSO_CD here, TOKSK_CD and NOUNYU_CD there, all four at 14.
    ''' </summary>
    Public Enum gbytChokuso
        KAISYA_CD = 4                                           '会社コード
        ''' <summary>
        ''' Every member named exactly SIRSK_CD, TOKSK_CD, CHOKUSO_CD, NOUNYU_CD, UNSOU_CD or
        ''' SOUFU_CD in this module is 14.
        ''' </summary>
        SIRSK_CD = 14                                           '仕入先コード
        CHOKUSO_CD = 14                                         '直送先コード
        CHOKUSO_KM = 100                                        '直送先カナ名
        CHOKUSO_NM1 = 100                                       '直送先名１
        CHOKUSO_NM2 = 100                                       '直送先名２
        KEISYO_NM = 4                                           '敬称
        CHOKUSO_RM = 20                                         '直送先略名
        ''' <summary>
        ''' POST_NO is 8 in every enumeration that has it.
        ''' </summary>
        POST_NO = 8                                             '郵便番号
        ''' <summary>
        ''' Address width depends on the data set: 100 here and in the partner masters and slip
        ''' headers, 40 in gbytSoufu and gbytSouko, and 30 in gbytKaisya.
        ''' </summary>
        ADR1 = 100                                              '住所１
        ADR2 = 100                                              '住所２
        ''' <summary>
        ''' TELNO and FAXNO are 15 everywhere except gbytKaisya, where both are 14.
        ''' </summary>
        TELNO = 15                                              '電話番号
        FAXNO = 15                                              'ＦＡＸ番号
        ''' <summary>
        ''' MAIL and URL are 50 in each enumeration that has them, gbytKaisya included.
        ''' </summary>
        MAIL = 50                                               'Ｅメール
        URL = 50                                                'ＵＲＬ
        UNSOU_CD = 14                                           '運送会社コード
        JIGYOU_CD = 2                                           '事業所コード
        BIKOU = 40                                              '備考
    End Enum
    ''' <summary>
    ''' The eight HIN_SYU_CD_ members, one per slip kind, are each 3, like HIN_SYU_CD in gbytHinSyu
    ''' and in the detail enumerations. The five HIN_KBN members are one byte each.
    ''' </summary>
    Public Enum gbytHin
        KAISYA_CD = 4                                           '会社コード
        ''' <summary>
        ''' HIN_CD is 20 in every enumeration that holds it, from the detail enumerations to the
        ''' per-customer and per-supplier item tables.
        ''' </summary>
        HIN_CD = 20                                             '品名コード
        HIN_KM = 40                                             '品名カナ名
        ''' <summary>
        ''' HIN_NM at 40 equals HIN_NM1 in the detail enumerations and HIN_NM in both OuthinCd
        ''' enumerations. HIN_NM2 is 20 here and in both OuthinCd enumerations.
        ''' </summary>
        HIN_NM = 40                                             '品名名
        HIN_NM2 = 20                                            '品名名２            'add 2018/10/18
        HIN_RM = 20                                             '品名略名
        MEKAHIN = 15                                            'メーカー品名        'add No.1006 2023/02/03
        JIGYOU_CD = 2                                           '事業所コード
        SOUKO_CD = 4                                            '倉庫コード
        HIN_BNR_CD = 4                                          '品分コード
        HIN_SYU_CD_HTU = 3                                      '品種コード（発注）
        HIN_SYU_CD_SIR = 3                                      '品種コード（仕入）
        HIN_SYU_CD_JYU = 3                                      '品種コード（受注）
        HIN_SYU_CD_URI = 3                                      '品種コード（売上）
        HIN_SYU_CD_NSK = 3                                      '品種コード（入出庫）
        HIN_SYU_CD_HEN = 3                                      '品種コード（返品）
        HIN_SYU_CD_AZK = 3                                      '品種コード（預け）
        HIN_SYU_CD_PRD = 3                                      '品種コード（製造）
        HIN_KBN1 = 1                                            '品区分１
        HIN_KBN2 = 1                                            '品区分２
        HIN_KBN3 = 1                                            '品区分３
        HIN_KBN4 = 1                                            '品区分４
        HIN_KBN5 = 1                                            '品区分５
        KAZEI_URICD = 3                                         '課税区分（売上）                        'add 2019/06/05
        KAZEI_SIRCD = 3                                         '課税区分（仕入）                        'add 2019/06/05
        ''' <summary>
        ''' Every member in this module whose name ends in _YMD or _DAY is 8 wide.
        ''' </summary>
        SUR_ENDS_DAY = 8                                        '数量区分（仕入）終了日                  'add 2019/10/09
        JUR_ENDS_DAY = 8                                        '重量区分（仕入）終了日                  'add 2019/10/09
        SUR_ENDU_DAY = 8                                        '数量区分（売上）終了日                  'add 2019/10/09
        JUR_ENDU_DAY = 8                                        '重量区分（売上）終了日                  'add 2019/10/09
        ''' <summary>
        ''' TANI_NM is 4 here, in each detail enumeration that has it, and in gbytTani.
        ''' </summary>
        TANI_NM = 4                                             '単位名
        TOKSK_CD = 14                                           '得意先コード
        SIRSK_CD = 14                                           '仕入先コード
        ''' <summary>
        ''' BIKOU is 40 in the masters and the item-line details, but 20 in gbytNyuknBd and
        ''' gbytShaBd. gbytMacHd's Hd_BIKOU is far wider.
        ''' </summary>
        BIKOU = 40                                              '備考                                    'add 2018/10/18
        BIKOU2 = 40                                             '備考２                                  'add 2018/10/18
        BIKOU3 = 40                                             '備考３                                  'add 2018/10/18
        BUGYO_KARI_KMK = 4                                      '請求データ(品目)仮勘定科目             'add 2019/07/23
        BUGYO_KARI_HJO = 4                                      '請求データ(品目)仮補助科目             'add 2019/07/23
        YAYOI_KARI_KMK = 24                                     '弥生仮科目（抽出用）                    'add 2019/07/23
        YAYOI_KARI_HJO = 24                                     '弥生仮補助科目（抽出用）                'add 2019/07/23
        DAIJIN_KARI_KMK = 4                                     '大臣仮勘定科目                          'add 2019/07/23
        DAIJIN_KARI_HJO = 4                                     '大臣仮補助科目                          'add 2019/07/23
        SUNPOU_1_TANI = 6                                       '掛率設定拡張寸法1_単位                  'add 2021/06/13
        SUNPOU_2_TANI = 6                                       '掛率設定拡張寸法2_単位                  'add 2021/06/13
        SUNPOU_3_TANI = 6                                       '掛率設定拡張寸法3_単位                  'add 2021/06/13
        SUNPOU_4_TANI = 6                                       '掛率設定拡張寸法4_単位                  'add 2021/06/13
    End Enum
    Public Enum gbytHinBnr
        KAISYA_CD = 4                                           '会社コード
        HIN_BNR_CD = 4                                          '品分コード
        HIN_BNR_NM = 14                                         '品分名
    End Enum
    ''' <summary>
    ''' This has the same three members and widths as gbytHinBnr, yet it is a separate type. With
    ''' Option Strict On, using a value of one as the other needs an explicit conversion.
    ''' </summary>
    Public Enum gbytHinBnr2
        KAISYA_CD = 4                                           '会社コード
        HIN_BNR_CD = 4                                          '品分コード
        HIN_BNR_NM = 14                                         '品分名
    End Enum
    ''' <summary>
    ''' DEN_BNR_CD is 1 here, as GC_BYTE_DEN_BNR_CD is and as it is in every enumeration that has
    ''' DEN_BNR_CD. HIN_SYU_CD is 3, matching gbytHin's HIN_SYU_CD_ members.
    ''' </summary>
    Public Enum gbytHinSyu
        KAISYA_CD = 4                                           '会社コード
        DEN_BNR_CD = 1                                          '伝区分コード
        HIN_SYU_CD = 3                                          '品種コード
        HIN_SYU_NM = 20                                         '品種名
        HIN_SYU_RM = 4                                          '品種略名
    End Enum
    ''' <summary>
    ''' This opens the item-line details. The core widths DENKU_CD 3, SOUKO_CD 4, HIN_CD 20, HIN_NM1
    ''' 40, KIKAKU 20 and TANI_NM 4 recur in the other Bd enumerations, each as its own member, so a
    ''' change here does not reach them.
    ''' </summary>
    Public Enum gbytHtuBd
        KAISYA_CD = 4        '会社コード
        ''' <summary>
        ''' Every slip-number member (HTU_NO, JYU_NO, MIT_NO and DEN_NO) is 9, the same nine digits
        ''' as GC_DATA_NO_KETA_MAX.
        ''' </summary>
        HTU_NO = 9           '発注番号
        DENKU_CD = 3         '伝区コード
        SOUKO_CD = 4         '倉庫コード
        HIN_CD = 20          '品名コード
        HIN_NM1 = 40         '品名名１
        KIKAKU = 20          '規格
        HIN_SYU_CD = 3       '品種コード
        KAZEI_CD = 3         '課税区分
        TANI_NM = 4          '単位名
        NOUKI_YMD = 8        '納期日
        BIKOU = 40           '備考
    End Enum
    ''' <summary>
    ''' Header widths: partner and delivery names and addresses at 100, staff and section codes at
    ''' 4, PROJ_CD and TEKI_CD at 7, and MEMO at 200. MEMO is 200 in every header that carries it.
    ''' </summary>
    Public Enum gbytHtuHd
        KAISYA_CD = 4 '会社コード
        HTU_NO = 9 '発注番号
        JYU_NO = 9 '受注番号
        TOKSK_CD = 14 '得意先コード
        SETL_YMD = 8 '設定日
        DEN_YMD = 8 '伝票日付
        NOUKI_YMD = 8 '納期日
        TIKU_CD = 4 '地区コード
        SIRSK_CD = 14 '仕入先コード
        SIRSK_NM1 = 100 '仕入先名１
        SIRSK_NM2 = 100 '仕入先名２
        GOTANTOU = 20 'ご担当者
        TAN_CD = 4 '担当コード
        BUKA_CD = 4 '部課コード
        JIGYOU_CD = 2 '事業所コード
        PROJ_CD = 7 'プロジェクトコード
        KENMEI = 40 '件名
        CHOKUSO_CD = 14 '直送先コード
        CHOKUSO_NM1 = 100 '直送先名１
        CHOKUSO_NM2 = 100 '直送先名２
        POST_NO = 8 '郵便番号
        ADR1 = 100 '住所１
        ADR2 = 100 '住所２
        TELNO = 15 '電話番号
        ''' <summary>
        ''' TEKI_CD at 7 and TEKI_NM1/TEKI_NM2 at 20 repeat gbytTekiyou's widths in every header
        ''' enumeration that carries them.
        ''' </summary>
        TEKI_CD = 7 '摘要コード
        TEKI_NM1 = 20 '摘要名１
        TEKI_NM2 = 20 '摘要名２
        MEMO = 200 'メモ
    End Enum
    ''' <summary>
    ''' Like gbytKaisyu, gbytKakouSyu, gbytKeijou and gbytKeisyo, this is a small table of a company
    ''' code, a short code and a name.
    ''' </summary>
    Public Enum gbytHyoumen
        KAISYA_CD = 4 '会社コード
        HYOMEN_CD = 4 '表面コード
        HYOMEN_NM = 20 '表面名
    End Enum
    Public Enum gbytJigyou
        KAISYA_CD = 4                                           '会社コード
        JIGYOU_CD = 2                                           '事業所コード
        JIGYOU_NM = 20                                          '事業所名
        JIGYOU_RM = 10                                          '事業所略名
    End Enum
    ''' <summary>
    ''' This carries the gbytHtuBd line widths plus JYU_NO, MIT_NO and SIRSK_CD; HTU_NO appears in
    ''' both.
    ''' </summary>
    Public Enum gbytJyuBd
        KAISYA_CD = 4                                           '会社コード
        JYU_NO = 9                                              '受注番号
        MIT_NO = 9                                              '見積番号
        DENKU_CD = 3                                            '伝区コード
        SOUKO_CD = 4                                            '倉庫コード
        HIN_CD = 20                                             '品名コード
        HIN_NM1 = 40                                            '品名名１
        KIKAKU = 20                                             '規格
        HIN_SYU_CD = 3                                          '品種コード
        KAZEI_CD = 3                                            '課税区分
        TANI_NM = 4                                             '単位名
        NOUKI_YMD = 8                                           '納期日
        BIKOU = 40                                              '備考
        SIRSK_CD = 14                                           '仕入先
        HTU_NO = 9                                              '発注番号
    End Enum
    ''' <summary>
    ''' The TOKSK_ and NOUNYU_ name fields at 100 mirror the SIRSK_ and CHOKUSO_ ones of gbytHtuHd,
    ''' and both headers keep MEMO at 200.
    ''' </summary>
    Public Enum gbytJyuHd
        KAISYA_CD = 4                                           '会社コード
        JYU_NO = 9                                              '受注番号
        MIT_NO = 9                                              '見積書番号
        SETL_YMD = 8                                            '設定日
        DEN_YMD = 8                                             '伝票日付
        NOUKI_YMD = 8                                           '納期日
        TIKU_CD = 4                                             '地区コード
        TOKSK_TNO = 20                                          '得意先担当者               'add 2020/02/06 No.941
        TOKSK_CD = 14                                           '得意先コード
        TOKSK_NM1 = 100                                         '得意先名１
        TOKSK_NM2 = 100                                         '得意先名２
        GOTANTOU = 20                                           'ご担当者
        TAN_CD = 4                                              '担当コード
        BUKA_CD = 4                                             '部課コード
        JIGYOU_CD = 2                                           '事業所コード
        PROJ_CD = 7                                             'プロジェクトコード
        KENMEI = 40                                             '件名
        NOUNYU_CD = 14                                          '納入先コード
        NOUNYU_NM1 = 100                                        '納入先名１
        NOUNYU_NM2 = 100                                        '納入先名２
        POST_NO = 8                                             '郵便番号
        ADR1 = 100                                              '住所１
        ADR2 = 100                                              '住所２
        TELNO = 15                                              '電話番号
        TEKI_CD = 7                                             '摘要コード
        TEKI_NM1 = 20                                           '摘要名１
        TEKI_NM2 = 20                                           '摘要名２
        MEMO = 200                                              'メモ
    End Enum
    ''' <summary>
    ''' Company widths are narrower than the partner masters: names and addresses at 30, phone and
    ''' fax at 14.
    ''' </summary>
    Public Enum gbytKaisya
        KAISYA_CD = 4                                           '会社コード
        KAISYA_KM = 30                                          '会社カナ名
        KAISYA_NM = 30                                          '会社名
        KAISYA_RM = 10                                          '会社略名
        POST_NO = 8                                             '郵便番号
        ADR1 = 30                                              '住所１
        ADR2 = 30                                              '住所２
        TELNO = 14                                              '電話番号
        FAXNO = 14                                              'ＦＡＸ番号
        MAIL = 50                                               'Ｅメール
        URL = 50                                                'ＵＲＬ
        TAXINVOICE_NO = 20                                      '適格請求書発行事業者番号       'add 2023/02/07 No.1005
        ''' <summary>
        ''' KOZA_CD is 7 here and in gbytKoza, gbytSirsk, gbytToksk, gbytNyuknBd and gbytShaBd.
        ''' </summary>
        KOZA_CD = 7                                             '金融機関口座コード       'add 2023/02/07 No.1004
    End Enum
    ''' <summary>
    ''' KAISYU_NM, at 100, is the widest name among the small code tables.
    ''' </summary>
    Public Enum gbytKaisyu
        KAISYA_CD = 4                                           '会社コード
        KAISYU_CD = 4                                           '回収コード
        KAISYU_NM = 100                                         '回収名
    End Enum
    Public Enum gbytKakouSyu
        KAISYA_CD = 4                                           '会社コード
        KAKOUSYU_CD = 4                                         '加工種コード
        KAKOUSYU_NM = 20                                        '加工種名
    End Enum
    Public Enum gbytKeijou
        KAISYA_CD = 4                                           '会社コード
        KEIJOU_CD = 4                                           '形状コード
        KEIJOU_NM = 20                                          '形状名
    End Enum
    Public Enum gbytKeisyo
        KAISYA_CD = 4                                           '会社コード
        KEISYO_CD = 3                                           '敬称コード
        KEISYO_NM = 4                                           '敬称名
    End Enum

    ''' <summary>
    ''' PG_ID at 10 equals GC_BYTE_PGID, and TAN_CD at 4 equals gbytTanto.TAN_CD.
    ''' </summary>
    Public Enum gbytKengen
        KAISYA_CD = 4                                           '会社コード
        TAN_CD = 4                                              '担当者
        PG_ID = 10                                              'プログラムID
    End Enum
    Public Enum gbytKousyu
        KAISYA_CD = 4                                           '会社コード
        ''' <summary>
        ''' At 15, KOUSYU_CD is far wider than the 4-byte codes of the neighbouring small tables.
        ''' </summary>
        KOUSYU_CD = 15                                          '工種コード
        KOUSYU_NM = 20                                          '工種名
    End Enum
    ''' <summary>
    ''' BANK_CD 4, SITEN_CD 3 and KOZA_NO 7 are repeated by gbytSirsk's FB_BANK_CD, FB_SITEN_CD and
    ''' FB_KOZA_NO, and by gbytToksk's JIDO_BANK_CD, JIDO_SITEN_CD and JIDO_KOZA_NO.
    ''' </summary>
    Public Enum gbytKoza
        KAISYA_CD = 4                                           '会社コード
        KOZA_CD = 7                                             '口座コード
        BANK_CD = 4                                             '銀行コード
        SITEN_CD = 3                                            '支店コード
        KOZA_NO = 7                                             '口座番号
        KOZA_NM = 30                                            '口座名
        ''' <summary>
        ''' BANK_KM and SITEN_KM at 15 match gbytSirsk's FB_BANK_KN and FB_SITEN_KN.
        ''' </summary>
        BANK_KM = 15                                            '銀行カナ名
        SITEN_KM = 15                                           '支店カナ名
        KANAMEIGI = 20                                          '金融機関カナ名義
        FB_IRAI_CD = 10                                         'FB依頼人コード              'add 2019/04/25
        ITAKU_CD = 10                                           '照合用委託者コード          'add 2023/05/15 No.1013
        ITAKU_NM = 40                                           '照合用委託者名称            'add 2023/05/15 No.1013
        HIKI_FILE_NM = 20                                       '引落ファイル名称            'add 2023/05/15 No.1013
        YAYOI_HJO = 24                                          '弥生補助科目                'add 2019/07/23
        BUGYO_HJO = 4                                           '奉行補助科目                'add 2019/07/23
        DAIJIN_HJO = 4                                          '大臣補助科目                'add 2019/07/23
    End Enum
    ''' <summary>
    ''' GNO is 3 wide, the three digits of GC_LINE_NO_KETA_MAX. LOT_NO at 12 equals GC_LOT_NO, as it
    ''' does in each enumeration with a LOT_NO member.
    ''' </summary>
    Public Enum gbytMacBd
        KAISYA_CD = 4                                           '会社コード
        GNO = 3                                                 '見積の中の一連番号
        DENKU_CD = 3                                            '伝区コード
        SOUKO_CD = 4                                            '倉庫コード
        HIN_CD = 20                                             '品名コード
        LOT_NO = 12                                             'LOT№
        HIN_NM1 = 40                                            '品名名１
        KIKAKU = 20                                             '規格
        TANI_NM = 4                                             '単位名
        BIKOU = 40                                              '備考
    End Enum
    Public Enum gbytMacHd
        KAISYA_CD = 4                                           '会社コード
        DEN_NO = 9                                              '伝票番号
        GOTANTOU = 20                                           'ご担当者
        ''' <summary>
        ''' This constant expression is folded at compile time: 200 * 3 = 600. That is three times
        ''' the MEMO width of the headers and the largest value in this module.
        ''' </summary>
        Hd_BIKOU = 200 * 3                                       '備考
        REMARKS = 40                                            '日付・送り先・納品場所
        JYU_NO = 9                                              '受注番号
        SIRSK_CD = 14                                           '仕入先コード
        SIRSK_NM1 = 100                                         '仕入先名１
        SIRSK_NM2 = 100                                         '仕入先名２
    End Enum

    ''' <summary>
    ''' This has the same members and widths as gbytJyuBd, minus JYU_NO.
    ''' </summary>
    Public Enum gbytMitBd
        KAISYA_CD = 4                                           '会社コード
        MIT_NO = 9                                              '見積書番号
        DENKU_CD = 3                                            '伝区コード
        SOUKO_CD = 4                                            '倉庫コード
        HIN_CD = 20                                             '品名コード
        HIN_NM1 = 40                                            '品名名１
        KIKAKU = 20                                             '規格
        HIN_SYU_CD = 3                                          '品種コード
        KAZEI_CD = 3                                            '課税コード
        TANI_NM = 4                                             '単位名
        NOUKI_YMD = 8                                           '納期日
        BIKOU = 40                                              '備考
        SIRSK_CD = 14                                           '仕入先
        HTU_NO = 9                                              '発注番号
    End Enum
    ''' <summary>
    ''' This has the same members and widths as gbytJyuHd, minus JYU_NO and plus JYU_KAKUDO (4) at
    ''' the end.
    ''' </summary>
    Public Enum gbytMitHd
        KAISYA_CD = 4                                           '会社コード
        MIT_NO = 9                                              '見積書番号
        SETL_YMD = 8                                            '設定日
        DEN_YMD = 8                                             '伝票日付
        NOUKI_YMD = 8                                           '納期日
        TIKU_CD = 4                                             '地区コード
        TOKSK_TNO = 20                                          '得意先担当者               'add 2020/02/06 No.941
        TOKSK_CD = 14                                           '得意先コード
        TOKSK_NM1 = 100                                         '得意先名１
        TOKSK_NM2 = 100                                         '得意先名２
        GOTANTOU = 20                                           'ご担当者
        TAN_CD = 4                                              '担当コード
        BUKA_CD = 4                                             '部課コード
        JIGYOU_CD = 2                                           '事業所コード
        PROJ_CD = 7                                             'プロジェクトコード
        KENMEI = 40                                             '件名
        NOUNYU_CD = 14                                          '納入先コード
        NOUNYU_NM1 = 100                                        '納入先名１
        NOUNYU_NM2 = 100                                        '納入先名２
        POST_NO = 8                                             '郵便番号
        ADR1 = 100                                              '住所１
        ADR2 = 100                                              '住所２
        TELNO = 15                                              '電話番号
        TEKI_CD = 7                                             '摘要コード
        TEKI_NM1 = 20                                           '摘要名１
        TEKI_NM2 = 20                                           '摘要名２
        MEMO = 200                                              'メモ
        JYU_KAKUDO = 4                                          '受注転写確度
    End Enum
    Public Enum gbytMitTeki
        KAISYA_CD = 4                                           '会社コード
        MITTEKI_CD = 3                                          '見積摘要コード
        MITTEKI_NM = 40                                         '見積摘要名
    End Enum
    Public Enum gbytNounyu
        KAISYA_CD = 4                                           '会社コード
        TOKSK_CD = 14                                           '得意先コード
        NOUNYU_CD = 14                                          '納入先コード
        NOUNYU_KM = 100                                         '納入先カナ名
        NOUNYU_NM1 = 100                                        '納入先名１
        NOUNYU_NM2 = 100                                        '納入先名２
        KEISYO_NM = 4                                           '敬称
        NOUNYU_RM = 20                                          '納入先略名
        POST_NO = 8                                             '郵便番号
        ADR1 = 100                                              '住所１
        ADR2 = 100                                              '住所２
        TELNO = 15                                              '電話番号
        FAXNO = 15                                              'ＦＡＸ番号
        MAIL = 50                                               'Ｅメール
        URL = 50                                                'ＵＲＬ
        UNSOU_CD = 14                                           '運送会社コード
        JIGYOU_CD = 2                                           '事業所コード
        BIKOU = 40                                              '備考
    End Enum
    ''' <summary>
    ''' gbytShaBd has the same members and widths in the same order: DENKU_CD 3, KAZEI_CD 3, TEG_NO
    ''' 10, TEG_YMD 8, KOZA_CD 7 and BIKOU 20.
    ''' </summary>
    Public Enum gbytNyuknBd
        KAISYA_CD = 4                                           '会社コード
        DENKU_CD = 3                                            '伝区コード
        KAZEI_CD = 3                                            '課税コード
        TEG_NO = 10                                             '手形番号
        TEG_YMD = 8                                             '手形期日
        KOZA_CD = 7                                             '口座コード
        BIKOU = 20                                              '備考
    End Enum
    ''' <summary>
    ''' gbytShaHd matches this member for member, with SIRSK_CD in place of TOKSK_CD, both 14.
    ''' </summary>
    Public Enum gbytNyuknHd
        KAISYA_CD = 4 '会社コード
        SETL_YMD = 8 '設定日
        MON_SIMYMD = 8 '締め日
        DEN_YMD = 8 '伝票日付
        TOKSK_CD = 14 '得意先コード
        TAN_CD = 4 '担当コード
        BUKA_CD = 4 '部課コード
        JIGYOU_CD = 2 '事業所コード
        ''' <summary>
        ''' SIME_YMD and KAISYU_YMD have no label but follow the rule that every _YMD member is 8.
        ''' </summary>
        SIME_YMD = 8
        KAISYU_YMD = 8
        TEKI_CD = 7
        TEKI_NM1 = 20
        TEKI_NM2 = 20
    End Enum
    ''' <summary>
    ''' MILL_NO (20) appears here and in gbytSirBd only. This enumeration has no NOUKI_YMD, unlike
    ''' gbytHtuBd, gbytJyuBd, gbytMitBd, gbytPrdBd and gbytUriBd.
    ''' </summary>
    Public Enum gbytNyusyuBd
        KAISYA_CD = 4                                           '会社コード
        DENKU_CD = 3                                            '伝区コード
        SOUKO_CD = 4                                            '倉庫コード
        JYU_NO = 9                                              '受注番号
        HIN_CD = 20                                             '品名コード
        LOT_NO = 12                                             'LOT№
        HIN_NM1 = 40                                            '品名名１
        KIKAKU = 20                                             '規格
        HIN_SYU_CD = 3                                          '品種コード
        BIKOU = 40                                              '備考
        MILL_NO = 20                                            'MILL№               'add 2019/03/04
        KAZEI_CD = 3                                            '課税区分            'add 2019/06/05
        TANI_NM = 4                                             '単位コード          'add 2019/10/10
    End Enum
    ''' <summary>
    ''' NYUSOUKO_CD and SYUSOUKO_CD both take the 4 of SOUKO_CD.
    ''' </summary>
    Public Enum gbytNyusyuHd
        KAISYA_CD = 4                                           '会社コード
        SETL_YMD = 8                                            '設定日
        MON_SIMYMD = 8                                          '締め日
        JYU_NO = 9                                              '受注No
        DEN_YMD = 8                                             '伝票日付
        DENKU_CD = 3                                            '伝区コード
        NYUSOUKO_CD = 4                                         '入庫倉庫コード
        SYUSOUKO_CD = 4                                         '出庫倉庫コード
        TAN_CD = 4                                              '担当コード
        BUKA_CD = 4                                             '部課コード
        JIGYOU_CD = 2                                           '事業所コード
        TEKI_CD = 7                                             '摘要コード
        TEKI_NM1 = 20                                           '摘要名１
        TEKI_NM2 = 20                                           '摘要名２
        MEMO = 200                                              'メモ
    End Enum
    ''' <summary>
    ''' gbytUriBd repeats these members, widths and order exactly. They remain two types, so an edit
    ''' to one leaves the other unchanged.
    ''' </summary>
    Public Enum gbytPrdBd
        KAISYA_CD = 4                                           '会社コード
        DENKU_CD = 3                                            '伝区コード
        JYU_NO = 9                                              '受注番号
        SOUKO_CD = 4                                            '倉庫コード
        HIN_CD = 20                                             '品名コード
        LOT_NO = 12                                             'LOT№
        HIN_NM1 = 40                                            '品名名１
        KIKAKU = 20                                             '規格
        HIN_SYU_CD = 3                                          '品種コード
        KAZEI_CD = 3                                            '課税区分
        TANI_NM = 4                                             '単位名
        NOUKI_YMD = 8                                           '納期日
        BIKOU = 40                                              '備考
        SIRSK_CD = 14                                           '仕入れ先
        KESI_YMD = 8                                            '消去年月日
    End Enum
    ''' <summary>
    ''' This is the only header enumeration with HIN_CD, SOUKO_CD and LOT_NO, and it gives them the
    ''' detail widths 20, 4 and 12.
    ''' </summary>
    Public Enum gbytPrdHd
        KAISYA_CD = 4                                           '会社コード
        SETL_YMD = 8                                            '設定日
        MON_SIMYMD = 8                                          '締め日
        DEN_YMD = 8                                             '伝票日付
        HIN_CD = 20                                             '品名コード
        JYU_NO = 9                                              '受注番号
        TAN_CD = 4                                              '担当コード
        BUKA_CD = 4                                             '部課コード
        JIGYOU_CD = 2                                           '事業所コード
        SOUKO_CD = 4                                            '倉庫コード
        LOT_NO = 12                                             'LOT№
        MEMO = 200                                              'メモ
    End Enum
    ''' <summary>
    ''' gbytSha has the same shape with supplier fields, at the same widths: SIRSK_CD for TOKSK_CD,
    ''' and SIH_SIMYMD and KET_YMD for SEIQ_YMD and KAISYU_YMD.
    ''' </summary>
    Public Enum gbytSeiq
        KAISYA_CD = 4                                           '会社コード
        TOKSK_CD = 14                                           '得意先コード
        SEIQ_YMD = 8                                            '請求日
        KAISYU_YMD = 8                                          '回収日
        JIGYOU_CD = 2                                           '事業所コード
        DEN_BNR_CD = 1                                          '伝区分コード
        DENKU_CD = 3                                            '伝区コード
    End Enum
    Public Enum gbytSha
        KAISYA_CD = 4                                           '会社コード
        SIRSK_CD = 14                                           '仕入先コード
        SIH_SIMYMD = 8                                          '仕入締め日
        KET_YMD = 8                                             '決済日
        JIGYOU_CD = 2                                           '事業所コード
        DEN_BNR_CD = 1                                          '伝票分類コード
        DENKU_CD = 3                                            '伝区コード
    End Enum
    Public Enum gbytShaBd
        KAISYA_CD = 4                                           '会社コード
        DENKU_CD = 3                                            '伝区コード
        KAZEI_CD = 3                                            '課税コード
        TEG_NO = 10                                             '手形番号
        TEG_YMD = 8                                             '手形期日
        KOZA_CD = 7                                             '口座コード
        BIKOU = 20                                              '備考
    End Enum
    Public Enum gbytShaHd
        KAISYA_CD = 4                                           '会社コード
        SETL_YMD = 8                                            '設定日
        MON_SIMYMD = 8                                          '締め日
        DEN_YMD = 8                                             '伝票日付
        SIRSK_CD = 14                                           '仕入先コード
        TAN_CD = 4                                              '担当コード
        BUKA_CD = 4                                             '部課コード
        JIGYOU_CD = 2                                           '事業所コード
        SIME_YMD = 8
        KAISYU_YMD = 8
        TEKI_CD = 7
        TEKI_NM1 = 20
        TEKI_NM2 = 20
    End Enum
    ''' <summary>
    ''' This carries both JYU_NO and HTU_NO at 9, along with MILL_NO 20 and KESI_YMD 8, but no
    ''' NOUKI_YMD.
    ''' </summary>
    Public Enum gbytSirBd
        KAISYA_CD = 4                                           '会社コード
        DENKU_CD = 3                                            '伝区コード
        JYU_NO = 9                                              '受注No
        HTU_NO = 9                                              '発注No
        SOUKO_CD = 4                                            '倉庫コード
        HIN_CD = 20                                             '品名コード
        LOT_NO = 12                                             'LOT№
        HIN_NM1 = 40                                            '品名名１
        KIKAKU = 20                                             '規格
        HIN_SYU_CD = 3                                          '品種コード
        KAZEI_CD = 3                                            '課税区分
        TANI_NM = 4                                             '単位名
        BIKOU = 40                                              '備考
        MILL_NO = 20                                            'MILL№               'add 2019/03/04
        KESI_YMD = 8                                            '消去年月日
    End Enum
    ''' <summary>
    ''' The supplier and direct-delivery names at 100 sit beside TOKSK_CD, JYU_NO and HTU_NO. TELNO,
    ''' SIME_YMD, KAISYU_YMD and the TEKI_ members have no label but keep the widths used elsewhere.
    ''' </summary>
    Public Enum gbytSirHd
        KAISYA_CD = 4                                           '会社コード
        SETL_YMD = 8                                            '設定日
        MON_SIMYMD = 8                                          '締め日
        DEN_YMD = 8                                             '伝票日付
        TIKU_CD = 4                                             '地区コード
        SIRSK_CD = 14                                           '仕入先コード
        SIRSK_NM1 = 100                                         '仕入先名１
        SIRSK_NM2 = 100                                         '仕入先名２
        GOTANTOU = 20                                           'ご担当者
        JYU_NO = 9                                              '受注番号
        TOKSK_CD = 14                                           '得意先コード
        HTU_NO = 9                                              '発注番号
        TAN_CD = 4                                              '担当コード
        BUKA_CD = 4                                             '部課コード
        JIGYOU_CD = 2                                           '事業所コード
        PROJ_CD = 7                                             'プロジェクトコード
        KENMEI = 40                                             '件名
        CHOKUSO_CD = 14                                         '直送先コード
        CHOKUSO_NM1 = 100                                       '直送先名１
        CHOKUSO_NM2 = 100                                       '直送先名２
        POST_NO = 8                                             '郵便番号
        ADR1 = 100                                              '住所１
        ADR2 = 100                                              '住所２
        TELNO = 15
        SIME_YMD = 8
        KAISYU_YMD = 8
        TEKI_CD = 7
        TEKI_NM1 = 20
        TEKI_NM2 = 20
        KESI_YMD = 8                                            '消去年月日
        MEMO = 200                                              'メモ
    End Enum
    ''' <summary>
    ''' gbytUrinyukn has the same members and widths, with TOKSK_CD in place of SIRSK_CD.
    ''' </summary>
    Public Enum gbytSirsha
        KAISYA_CD = 4                                           '会社コード
        SIRSK_CD = 14                                           '仕入先コード
        SETL_YMD = 8                                            '設定日
        MON_SIMYMD = 8                                          '締め日
        DEN_YMD = 8                                             '伝票日付
        JIGYOU_CD = 2                                           '事業所コード
        DEN_BNR_CD = 1                                          '伝票分類コード
        DENKU_CD = 3                                            '伝区コード
    End Enum
    ''' <summary>
    ''' The name, address and contact widths equal gbytToksk's: KM, NM1, NM2, ADR1 and ADR2 at 100,
    ''' TELNO and FAXNO at 15, and MAIL and URL at 50.
    ''' </summary>
    Public Enum gbytSirsk
        KAISYA_CD = 4                                           '会社コード
        SIRSK_CD = 14                                           '仕入先コード
        SIRSK_KM = 100                                          '仕入先カナ名
        SIRSK_NM1 = 100                                         '仕入先名１
        SIRSK_NM2 = 100                                         '仕入先名２
        KEISYO_NM = 4                                           '敬称
        SIRSK_RM = 20                                           '仕入先略名
        YAYOI_HJO = 24                                          '弥生補助科目
        BUGYO_TORISK = 13                                       '奉行取引先コード   'add 2019/09/26
        DAIJIN_HJO = 4                                          '大臣補助科目
        TIKU_CD = 4                                             '地区コード
        POST_NO = 8                                             '郵便番号
        ADR1 = 100                                              '住所１
        ADR2 = 100                                              '住所２
        TELNO = 15                                              '電話番号
        FAXNO = 15                                              'ＦＡＸ番号
        MAIL = 50                                               'Ｅメール
        URL = 50                                                'ＵＲＬ
        ''' <summary>
        ''' The four KAISYU_CD members are 4 each, the width of gbytKaisyu.KAISYU_CD, as they are in
        ''' gbytToksk.
        ''' </summary>
        KAISYU_CD_TUDO = 4                                      '回収コード（通貨）
        KAISYU_CD1 = 4                                          '回収コード１
        KAISYU_CD2 = 4                                          '回収コード２
        KAISYU_CD3 = 4                                          '回収コード３
        ''' <summary>
        ''' The five SIRSK_KBN members are single bytes, as are the five TOKSK_KBN members in
        ''' gbytToksk.
        ''' </summary>
        SIRSK_KBN1 = 1                                          '仕入先区分１
        SIRSK_KBN2 = 1                                          '仕入先区分２
        SIRSK_KBN3 = 1                                          '仕入先区分３
        SIRSK_KBN4 = 1                                          '仕入先区分４
        SIRSK_KBN5 = 1                                          '仕入先区分５
        JIGYOU_CD = 2                                           '事業所コード
        EIG_TNT_CD = 4                                          '営業担当コード
        SIRSK_BNR_CD = 4                                        '仕入先分類コード
        SIHSK_CD = 14                                           '(職別)仕入先
        KOZA_CD = 7                                             '口座コード
        SOUSAI_TOKSK_CD = 14                                    '相殺売上先コード
        BIKOU = 40                                              '備考
        BIKOU2 = 40                                             '備考２
        BIKOU3 = 40                                             '備考３
        SHA_SIM_YMD = 8                                         '締め日
        ''' <summary>
        ''' FB_BANK_NM and FB_SITEN_NM are 30, wider than gbytToksk's JIDO_BANK_NM and JIDO_SITEN_NM
        ''' at 15.
        ''' </summary>
        FB_BANK_CD = 4                                          'FB銀行コード        'add 2019/04/25
        FB_BANK_NM = 30                                         'FB銀行名称          'add 2019/04/25
        FB_BANK_KN = 15                                         'FB銀行カナ名称      'add 2019/04/25
        FB_SITEN_CD = 3                                         'FB支店コード        'add 2019/04/25
        FB_SITEN_NM = 30                                        'FB支店名称          'add 2019/04/25
        FB_SITEN_KN = 15                                        'FB支店カナ名称      'add 2019/04/25
        FB_KOZA_NO = 7                                          'FB口座番号          'add 2019/04/25
        FB_KOZA_KN = 30                                         'FB口座カナ名称      'add 2019/04/25
    End Enum
    Public Enum gbytSirskBnr
        KAISYA_CD = 4                                           '会社コード
        SIRSK_BNR_CD = 4                                        '仕入先分類コード
        SIRSK_BNR_NM = 10                                       '仕入先分類名
    End Enum
    ''' <summary>
    ''' gbytTokskHinTnk has the same three widths with TOKSK_CD in place of SIRSK_CD: 4 + 14 + 20 =
    ''' 38 bytes in all.
    ''' </summary>
    Public Enum gbytSirskHinTnk
        KAISYA_CD = 4                                           '会社コード
        SIRSK_CD = 14                                           '仕入先コード
        HIN_CD = 20                                             '品名コード
    End Enum
    ''' <summary>
    ''' This matches gbytTokskOuthinCd member for member apart from SIRSK_CD and TOKSK_CD. OUTHIN_CD
    ''' is 20, the same as HIN_CD.
    ''' </summary>
    Public Enum gbytSirskOuthinCd
        KAISYA_CD = 4                                           '会社コード
        SIRSK_CD = 14                                           '仕入先コード
        HIN_CD = 20                                             '品名コード
        OUTHIN_CD = 20                                          '外品名コード
        HIN_NM = 40                                             '品名名
        HIN_NM2 = 20                                            '品名名２
    End Enum
    ''' <summary>
    ''' This is narrower than the other name-and-address masters: kana name 30, names and addresses
    ''' 40.
    ''' </summary>
    Public Enum gbytSoufu
        KAISYA_CD = 4                                           '会社コード
        SOUFU_CD = 14                                           '送付先コード
        SOUFU_KM = 30                                           '送付先カナ名
        SOUFU_NM1 = 40                                          '送付先名１
        SOUFU_NM2 = 40                                          '送付先名２
        KEISYO_NM = 4                                           '敬称
        SOUFU_RM = 20                                           '送付先略名
        POST_NO = 8                                             '郵便番号
        ADR1 = 40                                               '住所１
        ADR2 = 40                                               '住所２
        TELNO = 15                                              '電話番号
        FAXNO = 15                                              'ＦＡＸ番号
        MAIL = 50                                               'Ｅメール
        URL = 50                                                'ＵＲＬ
    End Enum
    ''' <summary>
    ''' SOUKO_BNR_CD at 4 equals gbytSoukoBnr.SOUKO_BNR_CD, and EIG_TNT_CD at 4 equals the TAN_CD
    ''' width.
    ''' </summary>
    Public Enum gbytSouko
        KAISYA_CD = 4                                           '会社コード
        SOUKO_CD = 4                                            '倉庫コード
        SOUKO_KM = 30                                           '倉庫カナ名
        SOUKO_NM = 30                                           '倉庫名
        SOUKO_RM = 10                                           '倉庫略名
        POST_NO = 8                                             '郵便番号
        ADR1 = 40                                               '住所１
        ADR2 = 40                                               '住所２
        TELNO = 15                                              '電話番号
        FAXNO = 15                                              'ＦＡＸ番号
        SOUKO_BNR_CD = 4                                        '倉庫分類コード
        JIGYOU_CD = 2                                           '事業所コード
        EIG_TNT_CD = 4                                          '営業担当コード
    End Enum
    Public Enum gbytSoukoBnr
        KAISYA_CD = 4                                           '会社コード
        SOUKO_BNR_CD = 4                                        '倉庫分類コード
        SOUKO_BNR_NM = 10                                       '倉庫分類名
    End Enum
    ''' <summary>
    ''' This holds both DEN_BNR_CD 1 and DENKU_CD 3, next to the 4 + 20 of SOUKO_CD and HIN_CD.
    ''' </summary>
    Public Enum gbytSoukoHin
        KAISYA_CD = 4                                           '会社コード
        SOUKO_CD = 4                                            '倉庫コード
        HIN_CD = 20                                             '品名コード
        SETL_YMD = 8                                            '設定日
        MON_SIMYMD = 8                                          '締め日
        DEN_YMD = 8                                             '伝票日付
        INOUT_YMD = 8                                           '入出庫日
        DEN_BNR_CD = 1                                          '伝票分類コード
        DENKU_CD = 3                                            '伝区コード
    End Enum
    ''' <summary>
    ''' The four key widths add up to 4 + 14 + 14 + 20 = 52 bytes.
    ''' </summary>
    Public Enum gbytTNHinSurTnk
        KAISYA_CD = 4                                           '会社コード
        TOKSK_CD = 14                                           '得意先コード
        NOUNYU_CD = 14                                          '納入先コード
        HIN_CD = 20                                             '品名コード
    End Enum
    Public Enum gbytTani
        KAISYA_CD = 4                                           '会社コード
        TANI_CD = 3                                             '単位コード
        TANI_NM = 4                                             '単位名
    End Enum
    ''' <summary>
    ''' TAN_CD and BUKA_CD at 4 match the widths used in every header enumeration.
    ''' </summary>
    Public Enum gbytTanto
        KAISYA_CD = 4                                           '会社コード
        TAN_CD = 4                                              '担当コード
        TAN_NM = 20                                             '担当名
        TAN_RM = 10                                             '担当略名
        BUKA_CD = 4                                             '部課コード
        PASS = 8                                                'パスワード
    End Enum
    Public Enum gbytTekiyou
        KAISYA_CD = 4                                           '会社コード
        TEKI_CD = 7                                             '摘要コード
        TEKI_NM1 = 20                                           '摘要名１
        TEKI_NM2 = 20                                           '摘要名２
    End Enum
    Public Enum gbytTiku
        KAISYA_CD = 4                                           '会社コード
        TIKU_CD = 4                                             '地区コード
        TIKU_NM = 10                                            '地区名
    End Enum
    ''' <summary>
    ''' This is the longest gbyt enumeration. Its contact widths equal gbytSirsk's, and it adds
    ''' billing, settlement and automatic-payment fields.
    ''' </summary>
    Public Enum gbytToksk
        KAISYA_CD = 4                                           '会社コード
        TOKSK_CD = 14                                           '得意先コード
        TOKSK_KM = 100                                          '得意先カナ名
        TOKSK_NM1 = 100                                         '得意先名１
        TOKSK_NM2 = 100                                         '得意先名２
        KEISYO_NM = 4                                           '敬称
        TOKSK_RM = 20                                           '得意先略名
        YAYOI_HJO = 24                                          '弥生補助科目
        BUGYO_TORISK = 13                                       '得意先取引先コード       'add 2019/09/26
        DAIJIN_HJO = 4                                          '大臣補助科目
        BUGYO_HJO = 4                                           '奉行補助科目
        TIKU_CD = 4                                             '地区コード
        POST_NO = 8                                             '郵便番号
        ADR1 = 100                                              '住所１
        ADR2 = 100                                              '住所２
        TELNO = 15                                              '電話番号
        FAXNO = 15                                              'ＦＡＸ番号
        MAIL = 50                                               'Ｅメール
        URL = 50                                                'ＵＲＬ
        KAISYU_CD_TUDO = 4                                      '回収コード（通貨）
        KAISYU_CD1 = 4                                          '回収コード１
        KAISYU_CD2 = 4                                          '回収コード２
        KAISYU_CD3 = 4                                          '回収コード３
        ''' <summary>
        ''' CHUKET_MD and HONKET_MD are 4 wide, as are CHUKET_KAISYU_CD and HONKET_KAISYU_CD, which
        ''' take the gbytKaisyu.KAISYU_CD width.
        ''' </summary>
        CHUKET_MD = 4                                           '中間決済月度
        CHUKET_KAISYU_CD = 4                                    '中間決済回収コード         'add 2019/09/17
        HONKET_MD = 4                                           '本決済月度
        HONKET_KAISYU_CD = 4                                    '本決済回収コード
        UNSOU_CD = 14                                           '運送会社コード
        SOUFU_CD = 14                                           '送付先コード
        TOKSK_KBN1 = 1                                          '得意先区分１
        TOKSK_KBN2 = 1                                          '得意先区分２
        TOKSK_KBN3 = 1                                          '得意先区分３
        TOKSK_KBN4 = 1                                          '得意先区分４
        TOKSK_KBN5 = 1                                          '得意先区分５
        JIGYOU_CD = 2                                           '事業所コード
        EIG_TNT_CD = 4                                          '営業担当コード
        TOKSK_BNR_CD = 4                                        '得意先分類コード
        SEIQ_CD = 14                                            '請求コード
        KOZA_CD = 7                                             '口座コード
        SOUSAI_SIRSK_CD = 14                                    '相殺仕入先コード
        ''' <summary>
        ''' IRAININ_NM, at 48, has a width used nowhere else in this module.
        ''' </summary>
        IRAININ_NM = 48                                         '依頼人名
        JIDO_BANK_CD = 4                                        '自動払込(銀行コード)    'add 2021/09/15
        JIDO_BANK_NM = 15                                       '自動払込(銀行名称)    'add 2021/09/15
        JIDO_SITEN_CD = 3                                       '自動払込(支店コード)    'add 2021/09/15
        JIDO_SITEN_NM = 15                                      '自動払込(支店名称)    'add 2021/09/15
        JIDO_KOZA_NO = 7                                        '自動払込(口座番号)    'add 2021/09/15
        JIDO_MEIGI = 30                                         '自動払込(名義)    'add 2021/09/15
        YSN_T_DAY = 8                                           '予算設定日(当月)    'add 2021/12/06
        YSN_R_DAY = 8                                           '予算設定日(来月)    'add 2021/12/06
        NYUKIN_GRP_KBN = 10                                     '入金処理グループ区分    'add 2021/12/06
        BIKOU = 40                                              '備考
        BIKOU2 = 40                                             '備考２
        BIKOU3 = 40                                             '備考３
        SEIQ_SIM_YMD = 8                                        '請求締め日         'add 2022/05/18
        FORMCD1 = 10                                            '請求書FORMコード     'add 2023/03/20 No.1011
        FORMCD2 = 10                                            '請求書FORMコード(内務用)     'add 2023/03/20 No.1011
        ''' <summary>
        ''' Although its name ends in TOKSK_CD, this member is 20, not the 14 of TOKSK_CD.
        ''' </summary>
        DENSUKE_TOKSK_CD = 20                                   '電助得意先コード    'add 2024/04/19 No.1055
    End Enum
    Public Enum gbytTokskBnr
        KAISYA_CD = 4                                           '会社コード
        TOKSK_BNR_CD = 4                                        '得意先分類コード
        TOKSK_BNR_NM = 10                                       '得意先分類名
    End Enum
    Public Enum gbytTokskHinTnk
        KAISYA_CD = 4                                           '会社コード
        TOKSK_CD = 14                                           '得意先コード
        HIN_CD = 20                                             '品名コード
    End Enum
    Public Enum gbytTokskOuthinCd
        KAISYA_CD = 4                                           '会社コード
        TOKSK_CD = 14                                           '得意先コード
        HIN_CD = 20                                             '品名コード
        OUTHIN_CD = 20                                          '外品名コード
        HIN_NM = 40                                             '品名名
        HIN_NM2 = 20                                            '品名名２
    End Enum
    Public Enum gbytTokskRank
        KAISYA_CD = 4                                           '会社コード
        TOKSK_RANK_CD = 4                                       '得意先ランクコード(品目登録の得意先ランク優先単価コード)
        TOKSK_RANK_NM = 20                                      '得意先ランク名(品目登録の得意先ランク優先単価名)
    End Enum
    Public Enum gbytUnsou
        KAISYA_CD = 4                                           '会社コード
        UNSOU_CD = 14                                           '運送会社コード
        UNSOU_NM = 20                                           '運送会社名
    End Enum
    Public Enum gbytUriBd
        KAISYA_CD = 4                                           '会社コード
        DENKU_CD = 3                                            '伝区コード
        JYU_NO = 9                                              '受注番号
        SOUKO_CD = 4                                            '倉庫コード
        HIN_CD = 20                                             '品名コード
        LOT_NO = 12                                             'LOT№
        HIN_NM1 = 40                                            '品名名１
        KIKAKU = 20                                             '規格
        HIN_SYU_CD = 3                                          '品種コード
        KAZEI_CD = 3                                            '課税区分
        TANI_NM = 4                                             '単位名
        NOUKI_YMD = 8                                           '納期日
        BIKOU = 40                                              '備考
        SIRSK_CD = 14                                           '仕入れ先
        KESI_YMD = 8                                            '消去年月日
    End Enum
    ''' <summary>
    ''' This is the only header with both HAIT_YMD and NOUKI_YMD. Like gbytSirHd it has KESI_YMD,
    ''' and its unlabelled members keep the widths used elsewhere.
    ''' </summary>
    Public Enum gbytUriHd
        KAISYA_CD = 4                                           '会社コード
        SETL_YMD = 8                                            '設定日
        MON_SIMYMD = 8                                          '締め日
        DEN_YMD = 8                                             '伝票日付
        HAIT_YMD = 8                                            '配達日
        NOUKI_YMD = 8                                           '納期日
        TIKU_CD = 4                                             '地区コード
        TOKSK_CD = 14                                           '得意先コード
        TOKSK_NM1 = 100                                         '得意先名１
        TOKSK_NM2 = 100                                         '得意先名２
        UNSOU_CD = 14                                           '運送会社コード
        SOUFU_CD = 14                                           '送付先コード
        GOTANTOU = 20                                           'ご担当者
        JYU_NO = 9                                              '受注番号
        TOKSK_TNO = 20                                          '得意先担当者               'add 2020/02/06 No.941
        TAN_CD = 4                                              '担当コード
        BUKA_CD = 4                                             '部課コード
        JIGYOU_CD = 2                                           '事業所コード
        PROJ_CD = 7                                             'プロジェクトコード
        KENMEI = 40                                             '件名
        NOUNYU_CD = 14                                          '納入先コード
        NOUNYU_NM1 = 100                                        '納入先名１
        NOUNYU_NM2 = 100                                        '納入先名２
        POST_NO = 8                                             '郵便番号
        ADR1 = 100                                              '住所１
        ADR2 = 100                                              '住所２
        TELNO = 15                                              '電話番号
        SIME_YMD = 8
        KAISYU_YMD = 8
        TEKI_CD = 7
        TEKI_NM1 = 20
        TEKI_NM2 = 20
        MEMO = 200                                              'メモ
        KESI_YMD = 8                                            '消去年月日
    End Enum
    Public Enum gbytUrinyukn
        KAISYA_CD = 4                                           '会社コード
        TOKSK_CD = 14                                           '得意先コード
        SETL_YMD = 8                                            '設定日
        MON_SIMYMD = 8                                          '締め日
        DEN_YMD = 8                                             '伝票日付
        JIGYOU_CD = 2                                           '事業所コード
        DEN_BNR_CD = 1                                          '伝票分類コード
        DENKU_CD = 3                                            '伝区コード
    End Enum

    '-------------------------------------------------------------------------------
    '　回数情報(greg_kaisuu)分

    '--データセット：基本--
    Public Enum genmAkakuroTenkiKbn 'add 2024/05/08 No.1056
        ''' <summary>
        ''' Unnumbered members count from 0, so Nasi is 0 and Ari is 1. The same Nasi/Ari pair
        ''' recurs with the same numbers in genmJyuRelayFl, genmKyokaKbn, genmSiwakeBmn,
        ''' genmSiwakeFl and genmWebReportOption, each a separate type.
        ''' </summary>
        Nasi
        Ari
    End Enum
    Public Enum genmBubyoIToriskKbn '   「H-生産管理システム②」追加    'add 2018/3/20
        None    '0 = 無し
        Toksk   '1 = 得意先
        Sirsk   '2 = 仕入先
        JyuToksk '3 = 受注得意先
    End Enum
    Public Enum genmDensukeFl 'add 2023/09/04 21:00 No.1053
        ''' <summary>
        ''' LinkOff is 0 and LinkOn is 1, so a variable left at its default reads as LinkOff.
        ''' </summary>
        LinkOff
        LinkOn
    End Enum
    Public Enum genmDownloadProtocol 'add 2023/06/22 09:40 No.1051
        ''' <summary>
        ''' FTP is 0 and HTTP is 1, so a zero-initialized setting of this type means FTP.
        ''' </summary>
        FTP
        HTTP
    End Enum
    Public Enum genmFbFl '2019/03/04
        ''' <summary>
        ''' Sinai is 0 and Suru is 1.
        ''' </summary>
        Sinai
        Suru
    End Enum
    Public Enum genmFbNyukinFormat 'add 2023/03/20 No.1012
        ''' <summary>
        ''' nyusyu is 0 and nyufuri is 1. irainin and koza in genmFbNyukinSearch below follow the
        ''' same 0/1 pattern.
        ''' </summary>
        nyusyu
        nyufuri
    End Enum
    Public Enum genmFbNyukinSearch '2023/06/22 09:40 No.1051
        irainin
        koza
    End Enum
    Public Enum genmFbTakoFl 'add 2022/08/29
        ''' <summary>
        ''' The three choices are numbered 0 to 2: DokoDoten, DokoTaten and Tako.
        ''' </summary>
        DokoDoten
        DokoTaten
        Tako
    End Enum
    Public Enum genmFbTesuryoFl 'add 2023/06/09 17:15 No.1050
        ''' <summary>
        ''' Jido is 0 and Kotei is 1.
        ''' </summary>
        Jido
        Kotei
    End Enum
    Public Enum genmGyomuFl '2018/03/20
        ''' <summary>
        ''' Starting at Uri = 1 leaves 0 without a name, so a variable of this type left at its
        ''' default matches none of the five members.
        ''' </summary>
        Uri = 1         '1 = 売上
        Nyukn           '2 = 入金
        Sir             '3 = 仕入
        Sha             '4 = 支払
        Zaiko           '5 = 在庫
    End Enum

    Public Enum genmHinSyuBnr '   「H-生産管理システム②」追加     'add 2018/3/20
        ''' <summary>
        ''' Explicit values restart the count wherever they appear, so declaration order says
        ''' nothing about numeric order: Hattyu and Seisan take 2 and 3 from Zaiko = 1, then Sonota
        ''' is 9, Hanbai 0, Seibi 41 and Messon 51. Hanbai, Seibi and Messon also name members of
        ''' genmSeibiFl, with different values there.
        ''' </summary>
        Zaiko = 1       '1 = 在庫
        Hattyu          '2 = 発注
        Seisan          '3 = 生産
        Sonota = 9      '9 = その他
        Hanbai = 0
        Seibi = 41
        Messon = 51
        ''' <summary>
        ''' SystemUse is 61 and SystemUse_Jokyaku is 63, so 62 has no name.
        ''' </summary>
        SystemUse = 61
        ' From 072's copy of FKDef (the system-use band 61-91): CLS_M62_HinSyu leaves it out of
        ' every item-kind list.
        SystemUse_Jokyaku = 63
        ''' <summary>
        ''' The Rent_ members are set one by one to 101, 102, 111, 121 and 141, so inserting a
        ''' member between them shifts none of the others.
        ''' </summary>
        Rent_Ikkatu = 101
        Rent_HigimeIkkatu = 102
        Rent_Higime = 111
        Rent_TukigimeOnly = 121
        Rent_TukigimeHiwariNew = 141
    End Enum

    Public Enum genmHinSyuSiyo
        ''' <summary>
        ''' SiyoOff is 0 and SiyoOn is 1, the same numbers genmSiyoKbn gives its first two members;
        ''' genmSiyoKbn adds SiyoTeisi as 2.
        ''' </summary>
        SiyoOff
        SiyoOn
    End Enum
    Public Enum genmInpTanKbn
        ''' <summary>
        ''' Master is 0 and Login is 1.
        ''' </summary>
        Master
        Login
    End Enum

    Public Enum genmHtuState '   「H-生産管理システム②」追加  　add 2018/3/20
        Mit = 0         '発注未
        Htu             '発注済
        Sit             '発注取消
    End Enum
    Public Enum genmZeiRitKbn   'add 2019/05/29
        ''' <summary>
        ''' Common is 0 and Keigen is 1.
        ''' </summary>
        Common
        Keigen
    End Enum
    Public Enum genmTaxProcFl       'add 2019/05/29
        ''' <summary>
        ''' SeiqSoto through DenMeisaiSoto take 0 to 3 implicitly. Nasi is fixed at 9, and GyoSoto,
        ''' though declared after Nasi, is set to 4 rather than continuing to 10.
        ''' </summary>
        SeiqSoto       '請求書単位・外税
        DenSoto        '伝票単位・外税
        DenUti         '伝票単位・内税
        DenMeisaiSoto  '伝票明細単位・外税
        Nasi = 9
        GyoSoto = 4
    End Enum
    ''' <summary>税処理の状態: 未確(税処理区分 genmTaxProcFl がまだ決まっていない伝票。登録された伝票は必ずどれかを持つ)</summary>
    Public Enum genmTaxProc
        ''' <summary>
        ''' At -1 this differs from every genmTaxProcFl value (0 to 4 and 9), so comparing the two
        ''' as integers never confuses them.
        ''' </summary>
        Mikaku = -1
    End Enum
    Public Enum genmFugoHenkan
        ''' <summary>
        ''' The values match the sign each member names: Nasi 0, Plus 1, Minus -1. genmKasanFugo
        ''' repeats these numbers as a separate type.
        ''' </summary>
        Nasi
        Plus
        Minus = -1
    End Enum
    Public Enum genmJyuSumiFl '   「H-生産管理システム②」追加  　add 2018/3/20
        MitumoriZan = 0 '見積残
        ''' <summary>
        ''' JyutyuZumi takes 1 after MitumoriZan = 0. Taisyogai is 9, the same value genmMitLossFl
        ''' gives its own Taisyogai.
        ''' </summary>
        JyutyuZumi      '受注済
        Taisyogai = 9   '対象外
    End Enum
    Public Enum genmMarumeKeiHou
        ''' <summary>
        ''' Round is 0 and Jis is 1.
        ''' </summary>
        Round
        Jis
    End Enum
    Public Enum genmHukbn '   「H-生産管理システム②」追加  　add 2018/3/20
        ''' <summary>
        ''' No member is 0: Karibarai is 1 and Kariuke is 2, so a default variable holds neither.
        ''' </summary>
        Karibarai = 1   '仮払い
        Kariuke         '仮受け
    End Enum
    Public Enum genmKasanFugo     'add 2021/06/13
        ''' <summary>
        ''' Nasi 0, Plus 1 and Minus -1 are the numbers of genmFugoHenkan. Because this is a
        ''' distinct type, passing one where the other is expected needs a conversion under Option
        ''' Strict On.
        ''' </summary>
        Nasi
        Plus
        Minus = -1
    End Enum
    Public Enum genmMiharaiOption '   「H-生産管理システム②」追加  　add 2018/3/20
        Nasi = 0        '無
        Ari = 1         '有
    End Enum
    Public Enum genmMitLossFl '   「H-生産管理システム②」追加  　add 2018/3/20
        NotSittyu = 0   '失注ではない
        ''' <summary>
        ''' Sittyu takes 1 after NotSittyu = 0.
        ''' </summary>
        Sittyu          '失注である
        Taisyogai = 9   '対象外
    End Enum
    Public Enum genmMitState '   「H-生産管理システム②」追加  　add 2018/3/20
        ''' <summary>
        ''' The values are set out of declared order: KariMitumori is 10, Mitumori 1 and Sittyu 0,
        ''' so sorting by value puts Sittyu first and KariMitumori last.
        ''' </summary>
        KariMitumori = 10 '仮見積
        Mitumori = 1    '見積
        Sittyu = 0      '失注
    End Enum
    Public Enum genmNagasaTani '単位
        ''' <summary>
        ''' M is 0 and Mm is 1.
        ''' </summary>
        M
        Mm
    End Enum
    Public Enum genmNyuImportFl
        ''' <summary>
        ''' The lower-case names are numbered 0 to 2: none, den_import and fb_import.
        ''' </summary>
        none
        den_import
        fb_import
    End Enum
    Public Enum genmOyaFl '  「H-生産管理システム②」追加  　add 2018/3/20
        ''' <summary>
        ''' Ko is 0 and Oya is 1 here, while genmSetOyakoFl below makes Oya 1 and Ko 2; the same
        ''' names carry different numbers in the two types.
        ''' </summary>
        Ko              '子＝子品目（使用）
        Oya             '親＝親品目（未使用）
    End Enum
    Public Enum genmPrdState '   「H-生産管理システム②」追加  　add 2018/3/20
        Mi = 0          '生産未
        ''' <summary>
        ''' Start and Finish follow Mi = 0 as 1 and 2.
        ''' </summary>
        Start           '生産開始
        Finish          '生産完了
    End Enum

    '2018.02.05追加

    Public Enum genmScrapFl
        ''' <summary>
        ''' None is 0 and Scrap is 1.
        ''' </summary>
        None
        Scrap
    End Enum
    Public Enum genmSetOyakoFl
        ''' <summary>
        ''' Nasi is 0, Oya 1 and Ko 2.
        ''' </summary>
        Nasi
        Oya
        Ko
    End Enum
    Public Enum genmSimeType
        ''' <summary>
        ''' Tuki is 0, Syu 1 and Tudo 2.
        ''' </summary>
        Tuki
        Syu
        Tudo
    End Enum
    Public Enum genmSirhinTankaKbn
        ''' <summary>
        ''' NoUse is 0 and SirHin is 1. genmTokhinTankaKbn below also starts with NoUse = 0 and adds
        ''' a third member, TokNouHin = 2.
        ''' </summary>
        NoUse
        SirHin
    End Enum
    Public Enum genmSirskSyubetu
        ''' <summary>
        ''' Common is 0 and Jisya is 1, the same numbers genmTokskSyubetu uses.
        ''' </summary>
        Common
        Jisya
    End Enum
    Public Enum genmSirskTkaSyurui
        ''' <summary>
        ''' The members are numbered 0 to 3 in declared order.
        ''' </summary>
        HyojunUri       '標準売単価
        HyojunSir       '標準仕入単価
        HyojunGenka     '標準原価単価
        SaisyuSirTka    '最終仕入単価
    End Enum
    Public Enum genmSiwakeBmn
        Nasi
        Ari
    End Enum
    Public Enum genmSiwakeFl
        Nasi
        Ari
    End Enum
    Public Enum genmSiyoKbn
        ''' <summary>
        ''' SiyoOff is 0, SiyoOn 1 and SiyoTeisi 2.
        ''' </summary>
        SiyoOff
        SiyoOn
        SiyoTeisi
    End Enum
    Public Enum genmSokudenFl
        ''' <summary>
        ''' Kinou is 0 and Sokuden is 1.
        ''' </summary>
        Kinou
        Sokuden
    End Enum
    Public Enum genmSoukoKbn
        ''' <summary>
        ''' ZaikoNotNeed is 0, Jisya 1 and Azuke 2.
        ''' </summary>
        ZaikoNotNeed
        Jisya
        Azuke
    End Enum
    Public Enum genmSurKanriKbn
        ''' <summary>
        ''' KanriSur is 0 and KanriJur is 1.
        ''' </summary>
        KanriSur
        KanriJur
    End Enum
    Public Enum genmTokhinTankaKbn
        NoUse
        TokHin
        TokNouHin
    End Enum
    Public Enum genmTokskSyubetu
        Common
        Jisya
    End Enum
    Public Enum genmTokskTkaSyurui
        ''' <summary>
        ''' HyojunUri is 0, and UriTka1 to UriTka4 follow as 1 to 4.
        ''' </summary>
        HyojunUri
        UriTka1
        UriTka2
        UriTka3
        UriTka4
        SaisyuUriTka
        UriGenTka = 5
    End Enum
    Public Enum genmWariKbn
        ''' <summary>
        ''' Tanka is 0 and Ritu is 1.
        ''' </summary>
        Tanka
        Ritu
    End Enum
    'add 2023/06/21 13:50 No.1005
    Public Enum genmWebReportOption
        Nasi
        Ari
    End Enum
    '--データセット：発注--
    'add 2023/06/22 09:40 No.1051
    Public Enum genmHaibunHouFl
        ''' <summary>
        ''' Nasi is 0, Over 1 and Ritu 2. Over is 1 here, while genmKijynWake.Over is 0.
        ''' </summary>
        Nasi
        Over
        Ritu
    End Enum
    'add 2023/06/21 13:50 No.1005
    Public Enum genmKakouFl      '0=仕入では売上掛率を使用、1=売上では仕入掛率を使用
        Sir
        Kakou
    End Enum
    '==================================
    'add 2021/12/06   No.861
    Public Enum genmKijynWake '   基準額設定    0:超 1:全額
        Over
        Zengaku
    End Enum
    'add 2023/02/03 No.750
    Public Enum genmKanseihinFl    '完成品転記区分
        ''' <summary>
        ''' Normal is 0 and Kanseihin is 1.
        ''' </summary>
        Normal
        Kanseihin
    End Enum
    '==================================
    Public Enum genmTensoFl '   「H-生産管理システム②」追加  　add 2018/3/20
        Mi = 0          '0= 未
        Sumi            '1= 済
        Henko           '2= 変更
    End Enum
    '--データセット：仕入--
    Public Enum genmCalcLastSirTnk '   「H-生産管理システム②」追加  　add 2018/3/20
        InpTnk = 0      '0= 入力単価
        CalcTnk = 1     '1= 計算単価
    End Enum
    Public Enum genmWRKokaiKbn 'add 2021/01/18 No.929
        ''' <summary>
        ''' All follows Kokai and so takes 2, above the two real states, unlike the genmFind
        ''' enumerations near the end, where All is -1.
        ''' </summary>
        Hikokai = 0     '0= 非公開
        Kokai = 1       '1= 公開
        All
    End Enum
    Public Enum genmWRRenkeiKbn '   「H-生産管理システム②」追加 Ｗ連携区分  　add 2018/3/20
        ''' <summary>
        ''' Here Nasi takes 2 and All 3, one higher than All in the other WR enumerations, because
        ''' three states come before it.
        ''' </summary>
        Mi = 0          '0= 未
        Sumi            '1= 済
        Nasi            '2= 無
        All
    End Enum
    Public Enum genmWRRiyoKbn   'add 2020/05/19 No.942
        ''' <summary>
        ''' Teisi is 0, Riyou 1 and All 2.
        ''' </summary>
        Teisi = 0       '0= 利用停止中
        Riyou = 1       '1= 利用中
        All
    End Enum
    Public Enum genmWRStatus    'add 2020/05/19 No.942
        ''' <summary>
        ''' Muko is 0, Yuko 1 and All 2.
        ''' </summary>
        Muko = 0        '0= 無効
        Yuko = 1        '1= 有効
        All
    End Enum
    ''' <summary>
    ''' Lornefen is 9, which leaves 2 to 8 unnamed.
    ''' </summary>
    Public Enum genmWRUserRoleKbn 'add 2020/05/19 No.942
        Toksk = 0       '0= 得意先(購入者)
        Keiyakusya = 1   '1= 契約者(管理者)
        Lornefen = 9
    End Enum
    Public Enum genmZeibun  '課税区分
        Uri = 1         '課税区分 1:非課税
        Sir             '課税区分 2:課税仕入
        YukaSyoken      '課税区分 3:有価証券等
        Kasidaore       '課税区分 4:課税貸倒
        Sonota = 9      '課税区分 9:非課税以外
    End Enum

    '--------------------------------------------------
    '　システム管理マスタ区分(greg_sysknrmst_kbn)
    Public Enum genmCutTnkKbn   'add 2024/02/08 No.1015
        None    '0 = なし
        CutPlus     '1=Cut+
        CutOnly     '2=Cutのみ
    End Enum
    Public Enum genmCheck3Type
        ''' <summary>
        ''' Nasi is 0, Warning 1 and Err 2. The values rise with severity, so a test such as level
        ''' &gt;= Warning takes in both Warning and Err.
        ''' </summary>
        Nasi
        Warning
        Err
    End Enum
    Public Enum genmChuPrnFL
        ''' <summary>
        ''' Nasi is 0 and Common is 1, as in genmKakouPrnFl, genmNhnPrnFl and genmSekPrnFl;
        ''' genmHikitoriPrnFl, genmKensyuPrnFl and genmNhnSeqPrnFl give the same two numbers
        ''' explicitly.
        ''' </summary>
        Nasi
        Common
    End Enum
    Public Enum genmFbFuriHouFl
        ''' <summary>
        ''' Densin is 0 and Bunsyo is 1.
        ''' </summary>
        Densin
        Bunsyo
    End Enum
    Public Enum genmGenKakeFl
        ''' <summary>
        ''' None is 0, Kake 1 and Cash 2.
        ''' </summary>
        None
        Kake
        Cash
    End Enum
    Public Enum genmGenkaHou
        ''' <summary>
        ''' The non-negative values leave gaps (0, 1, 12, 13, 21) and recur exactly in genmTanaHou.
        ''' The three negative members below have no counterpart there, so converting one of them to
        ''' genmTanaHou yields an unnamed value.
        ''' </summary>
        StandardCost = 0
        LastSir = 1
        SoukoMovingAvg = 12
        MonthlySoukoAve = 13
        Lot = 21
        ' 原価再計算(F10)が名前で使う区分。商品マスタ・運用設定の画面はこれらを選ばせないので、どの商品もこの値を持たない。
        SykSnk = -1
        HndnPm = -2
        KousiSk = -3
    End Enum
    Public Enum genmJurHsuFl
        ''' <summary>
        ''' MarumeJis through UnyouDown are numbered 0 to 3.
        ''' </summary>
        MarumeJis
        MarumeUpDown
        UnyouJis
        UnyouDown
    End Enum
    Public Enum genmJurInjiKbn
        ''' <summary>
        ''' Need is 0 and NotNeed is 1 here and in genmZaikoNagasaYouhi. That is the reverse of
        ''' genmKakerituYouhi, genmLotYouhi, genmYoteiSurYouhi and genmZaikoYouhi, where NotNeed is
        ''' 0, so a zero value means opposite things across these types.
        ''' </summary>
        Need
        NotNeed
    End Enum
    Public Enum genmJurKeiFl
        ''' <summary>
        ''' NotNeed is 0, and the shapes follow as 1 to 8, from Kan to Coil.
        ''' </summary>
        NotNeed
        Kan
        Maru
        Ita
        JurSur
        JurNagasaSur
        Rokkaku
        FlatBar
        Coil
    End Enum
    Public Enum genmJyuRelayFl
        Nasi
        Ari
    End Enum
    Public Enum genmKaikeiSoft
        ''' <summary>
        ''' Nasi is 0, Yayoi 1, Bugyo 2, Bugyo_i 3 and Daijin 4.
        ''' </summary>
        Nasi
        Yayoi
        Bugyo
        Bugyo_i
        Daijin
    End Enum
    Public Enum genmKaisyuSyuFl
        ''' <summary>
        ''' Nasi is 0, then Furikomi through Koufuri are 1 to 5.
        ''' </summary>
        Nasi
        Furikomi
        Genkin
        Tegata
        Kogitte
        Koufuri
    End Enum
    Public Enum genmKakerituYouhi
        ''' <summary>
        ''' NotNeed is 0 and Need is 1.
        ''' </summary>
        NotNeed
        Need
    End Enum
    Public Enum genmKakouPrnFl
        Nasi
        Common
    End Enum
    Public Enum genmKeijoFl
        ''' <summary>
        ''' Mi is 0 and Sumi is 1, as in genmSeiqFl and genmShaFl; genmKensyuSumiFl states the same
        ''' numbers explicitly.
        ''' </summary>
        Mi
        Sumi
    End Enum
    Public Enum genmKesiFl
        ''' <summary>
        ''' Mi is 0, Itibu 1 and All 2. genmNyuukaFl and genmSyukkaFl swap the last two (All 1,
        ''' Itibu 2), so an Itibu value does not carry over between these types.
        ''' </summary>
        Mi
        Itibu
        All
    End Enum
    Public Enum genmKngHsuFl
        ''' <summary>
        ''' The values are set explicitly, with gaps: Down 0, Up 1, UpDown 2, Up_2dan 11,
        ''' UpDown_2dan 12. Nasi is 13, not 0, so a zero value means Down. genmTaxHsuFl gives Down,
        ''' Up and UpDown the same 0 to 2.
        ''' </summary>
        Down = 0
        Up = 1
        UpDown = 2
        Up_2dan = 11
        UpDown_2dan = 12
        Nasi = 13
    End Enum
    Public Enum genmKnskInitJigyou
        ''' <summary>
        ''' Nasi is 0 and LoginJigyou is 1.
        ''' </summary>
        Nasi
        LoginJigyou
    End Enum
    Public Enum genmKnskInitSirChokuso
        ''' <summary>
        ''' Nasi is 0, TanJigyou 1 and Sirsk 2. genmKnskInitSirHin, genmKnskInitUriHin and
        ''' genmKnskInitUriNounyu keep Nasi and TanJigyou at 0 and 1 and vary only the third member.
        ''' </summary>
        Nasi
        TanJigyou
        Sirsk
    End Enum
    Public Enum genmKnskInitSirHin
        Nasi
        TanJigyou
        Sirsk
    End Enum
    Public Enum genmKnskInitUriHin
        Nasi
        TanJigyou
        Toksk
    End Enum
    Public Enum genmKnskInitUriNounyu
        Nasi
        TanJigyou
        Toksk
    End Enum
    Public Enum genmKozaSyu
        ''' <summary>
        ''' Futu is 1 and Toza is 2. Nothing is 0, so a default variable of this type holds neither.
        ''' </summary>
        Futu = 1
        Toza = 2
    End Enum
    Public Enum genmKyokaKbn
        ''' <summary>
        ''' Nasi is 0 and Ari is 1.
        ''' </summary>
        Nasi
        Ari
    End Enum
    ''' <summary>
    ''' Update is 3 and Delete is 4. Current (0) marks a live row and BeforeUpdate (2) the image
    ''' before a change.
    ''' </summary>
    Public Enum genmLogKbn
        ' Current (0): a row read from the live table, not from a log table (FK03Ken's 確定済み).
        Current = 0
        Insert = 1
        ' BeforeUpdate (2): the image before a change, between Insert (1) and Update (3, the image
        ' after a change); FK03Sir reads the log rows of this kind.
        BeforeUpdate = 2
        Update = 3
        Delete = 4
    End Enum
    Public Enum genmLotFl
        ''' <summary>
        ''' Normal is 0 and LOT is 1.
        ''' </summary>
        Normal
        LOT
    End Enum
    Public Enum genmLotYouhi
        NotNeed
        Need
    End Enum
    Public Enum genmMacFl
        ''' <summary>
        ''' Irai is 0 and Jisseki is 1.
        ''' </summary>
        Irai
        Jisseki
    End Enum
    Public Enum genmMailSecurity
        ''' <summary>
        ''' StartTLS is 0 and SSL is 1, so a default value reads as StartTLS.
        ''' </summary>
        StartTLS
        SSL
    End Enum
    Public Enum genmMitTekiDefSet
        ''' <summary>
        ''' None is 0, then NounyuKigen, Houhou and YukoKigen are 1 to 3.
        ''' </summary>
        None
        NounyuKigen
        Houhou
        YukoKigen
    End Enum
    Public Enum genmNhnPrnFl
        Nasi
        Common
    End Enum
    Public Enum genmNyuukaFl
        ''' <summary>
        ''' Mi is 0, All 1 and Itibu 2, the same order as genmSyukkaFl but not genmKesiFl.
        ''' </summary>
        Mi
        All
        Itibu
    End Enum
    ''' <summary>
    ''' Numbering starts at 1: Tuki is 2, Nen 3 and EikyuRenban 4. The value 0 is Unset.
    ''' </summary>
    Public Enum genmSaibanHou
        ' Unset (0): no numbering method read yet (FK01_GetSaiban's reset value).
        Unset = 0
        Nyuryoku = 1
        Tuki
        Nen
        EikyuRenban
    End Enum
    Public Enum genmSeiqFl
        Mi
        Sumi
    End Enum
    Public Enum genmSekPrnFl
        Nasi
        Common
    End Enum
    Public Enum genmShaFl
        Mi
        Sumi
    End Enum
    Public Enum genmSunpouInjiFl
        ''' <summary>
        ''' InjiOff is 0 and InjiOn is 1.
        ''' </summary>
        InjiOff
        InjiOn
    End Enum
    Public Enum genmSyukkaFl
        Mi
        All
        Itibu
    End Enum
    Public Enum genmTanaHou
        ''' <summary>
        ''' These are the same five values as the non-negative members of genmGenkaHou, with nothing
        ''' below 0.
        ''' </summary>
        StandardCost = 0
        LastSir = 1
        SoukoMovingAvg = 12
        MonthlySoukoAve = 13
        Lot = 21
    End Enum
    Public Enum genmTanaSurKbn
        ''' <summary>
        ''' Nasi is 0, Sur 1, Jur 2 and Nagasa 3.
        ''' </summary>
        Nasi
        Sur
        Jur
        Nagasa
    End Enum
    Public Enum genmTankaUpdFl
        ''' <summary>
        ''' Nasi is 0 and Kousin is 1.
        ''' </summary>
        Nasi
        Kousin
    End Enum
    Public Enum genmTaxHsuFl
        ''' <summary>
        ''' Down is 0, Up 1 and UpDown 2, the values genmKngHsuFl gives the same names. This type
        ''' has no two-step members and no Nasi.
        ''' </summary>
        Down
        Up
        UpDown
    End Enum
    Public Enum genmTesuuryoFl
        ''' <summary>
        ''' Touhou is 0 and Senpou is 1.
        ''' </summary>
        Touhou
        Senpou
    End Enum
    Public Enum genmUtiwakeFl
        ''' <summary>
        ''' Nasi is 0, Kasi 1, Kari 2 and Both 3.
        ''' </summary>
        Nasi
        Kasi
        Kari
        Both
    End Enum
    Public Enum genmYoteiSurYouhi
        ''' <summary>
        ''' NotNeed is 0 and Need is 1.
        ''' </summary>
        NotNeed
        Need
    End Enum
    Public Enum genmYukoZaikoKbn
        ''' <summary>
        ''' No is 0 and Yes is 1, as in genmRirekiKbn.
        ''' </summary>
        No
        Yes
    End Enum
    Public Enum genmZaiSyuFl
        ''' <summary>
        ''' Jisya is 0 and Chin is 1.
        ''' </summary>
        Jisya
        Chin
    End Enum
    Public Enum genmZaikoKjn
        ''' <summary>
        ''' DenYmd is 0 and HaitYmd is 1.
        ''' </summary>
        DenYmd
        HaitYmd
    End Enum
    Public Enum genmZaikoNagasaYouhi
        Need
        NotNeed
    End Enum
    Public Enum genmZaikoYouhi
        NotNeed
        Need
    End Enum
    Public Enum genmZeiKeisan
        ''' <summary>
        ''' The values are explicitly 0, 1, 2 and 9. Nasi = 9 matches genmTaxProcFl.Nasi, though
        ''' members 0 to 2 carry different names there.
        ''' </summary>
        Ikkatu = 0
        DenpyoUti = 1
        DenpyoSoto = 2
        Nasi = 9
    End Enum
    Public Enum genmZeiSansyutu
        ''' <summary>
        ''' Denpyo is 0, Gyou 1 and TujyoWari 2.
        ''' </summary>
        Denpyo
        Gyou
        TujyoWari       '通常割(一括税を最終行に)
    End Enum
    Public Enum genmZeidenFl
        ''' <summary>
        ''' NrmLine is 0 and ZeiLine is 1; genmGyoSyuFl also has NrmLine at 0.
        ''' </summary>
        NrmLine
        ZeiLine
    End Enum
#Region "データセット"
    Public Enum genmRirekiKbn       'add 2023/06/22 09:40 No.1051
        ''' <summary>
        ''' No is 0 and Yes is 1.
        ''' </summary>
        No
        Yes
    End Enum

#End Region
    ' Merged from 072_MiteRio/src/FKDef.vb: members that callers use and this copy lacks.
    Public Structure typSaiban
        ''' <summary>
        ''' As a Structure, assignment copies all five fields. A new instance starts with every
        ''' Integer at 0 and SAIBANHOU at 0, which is genmSaibanHou.Unset. Dim inside a Structure
        ''' declares public fields.
        ''' </summary>
        Dim DATA_NO As Integer
        Dim SAIBANHOU As genmSaibanHou
        Dim DEN_NO As Integer
        Dim MIN_NO As Integer
        Dim MAX_NO As Integer
    End Structure
    Public Enum genmHaihenFl
        ''' <summary>
        ''' The values are set explicitly: the Uri pair takes 0 and 1 and the Sir pair 2 and 3, with
        ''' Haitatu the lower of each pair.
        ''' </summary>
        UriHaitatu = 0
        UriHenkyaku = 1
        SirHaitatu = 2
        SirHenkyaku = 3
    End Enum
    Public Enum genmHinSyuUtiwakeFl
        ''' <summary>
        ''' Rental 0 through Sonota 6 follow declared order. Hanbai is 4 here, while
        ''' genmHinSyuBnr.Hanbai is 0 and genmSeibiFl.Hanbai is 103; the same name means a different
        ''' number in each type.
        ''' </summary>
        Rental = 0
        Kihon = 1
        Untin = 2
        Nenryo = 3
        Hanbai = 4
        Seibi = 5
        Sonota = 6
    End Enum
    Public Enum genmFindHenSumiFl
        ''' <summary>
        ''' All = -1 lies outside the 0 and 1 of the two states, so it never equals either.
        ''' </summary>
        All = -1
        ZanAri = 0
        Sumi = 1
    End Enum
    Public Enum genmFindKensyuSumiFl
        All = -1
        Mi = 0
        Sumi = 1
    End Enum
    Public Enum genmFindTapinFl
        ''' <summary>
        ''' This uses the same -1/0/1 layout as genmFindHenSumiFl.
        ''' </summary>
        All = -1
        NotNeed = 0
        Need = 1
    End Enum
    Public Enum genmFindZaikoYouhi
        ''' <summary>
        ''' NotNeed 0 and Need 1 match genmZaikoYouhi, so those two values carry over as integers;
        ''' All (-1) has no counterpart there.
        ''' </summary>
        All = -1
        NotNeed = 0
        Need = 1
    End Enum
    Public Enum genmSeibiFl
        ''' <summary>
        ''' Normal is 0, Seibi 1, and Syanai1 to Syanai3 are 2 to 4; then a separate band starts at
        ''' 101 with Messon, Unchin and Hanbai. genmHinSyuBnr uses Seibi 41 and Messon 51 instead.
        ''' </summary>
        Normal = 0
        Seibi = 1
        Syanai1 = 2
        Syanai2 = 3
        Syanai3 = 4
        Messon = 101
        Unchin = 102
        Hanbai = 103
    End Enum
    Public Enum genmHosyoSeqFl
        ''' <summary>
        ''' Syu is 0, Nyu 1 and inValid 2.
        ''' </summary>
        Syu = 0
        Nyu = 1
        inValid = 2
    End Enum
    Public Enum genmIdleValidKbn
        ''' <summary>
        ''' Valid is 0, so a default value counts as Valid.
        ''' </summary>
        Valid = 0
        InValid = 1
    End Enum
    Public Enum genmExistFl
        ''' <summary>
        ''' NotExist is 0 and Exist is 1.
        ''' </summary>
        NotExist = 0
        Exist = 1
    End Enum
    Public Enum genmGyoSyuFl
        ''' <summary>
        ''' NrmLine is 0 and KihonLine is 1.
        ''' </summary>
        NrmLine = 0
        KihonLine = 1
    End Enum
    Public Enum genmHikSyubetu
        ''' <summary>
        ''' All is 9 here, whereas genmFindJisyaTasyaFl uses -1 for All with the same Jisya 0 and
        ''' Tasya 1.
        ''' </summary>
        Jisya = 0
        Tasya = 1
        All = 9
    End Enum
    Public Enum genmHikitoriPrnFl
        Nasi = 0
        Common = 1
    End Enum
    Public Enum genmJisyaTasyaFl
        ''' <summary>
        ''' Jisya is 0 and Tasya is 1, the values genmHikSyubetu and genmFindJisyaTasyaFl also give
        ''' them.
        ''' </summary>
        Jisya = 0
        Tasya = 1
    End Enum
    Public Enum genmKensyuPrnFl
        Nasi = 0
        Common = 1
    End Enum
    ''' <summary>得意先決算区分 (D11_URI_HD.TOKSK_KESSAN_FL): 0 = 通常, 1 = 未決算 (named by D53 検収入力)</summary>
    Public Enum genmTokskKessan
        Normal = 0
        Mikessan = 1
    End Enum
    Public Enum genmKensyuSumiFl
        ''' <summary>
        ''' Mi is 0 and Sumi is 1.
        ''' </summary>
        Mi = 0
        Sumi = 1
    End Enum
    Public Enum genmNhnSeqPrnFl
        Nasi = 0
        Common = 1
    End Enum
    Public Enum genmSimeYmdFl
        ''' <summary>
        ''' Uri is 0 and Sitei is 1.
        ''' </summary>
        Uri = 0
        Sitei = 1
    End Enum
    Public Enum genmYaku
        ''' <summary>
        ''' None is 0 and OtherJigyoOK is 1.
        ''' </summary>
        None = 0
        OtherJigyoOK = 1
    End Enum
    Public Enum genmKouseiHinFl
        ''' <summary>
        ''' Ippan is 0, KouseiHin 1 and SetHin 2.
        ''' </summary>
        Ippan = 0
        KouseiHin = 1
        SetHin = 2
        ' Variable (3): a filter value only, for FK02_Search_Hin's PI_KouseihinFL; it leaves out
        ' the products listed in M59_KOUSEI_HIN_H (構成品除く). No row stores it.
        Variable = 3
    End Enum
    Public Enum genmFindJisyaTasyaFl
        ''' <summary>
        ''' This follows the same layout as the other genmFind enumerations: All at -1, then the two
        ''' states at 0 and 1.
        ''' </summary>
        All = -1
        Jisya = 0
        Tasya = 1
    End Enum
    ''' <summary>会計連携(大臣仕訳)</summary>
    Public Class KzFunction
        ''' <summary>転記種類(C84_DAIJIN.TENKI_KBN): 売上(WF24_SIWAKE_URI)、仕入(WF24_SIWAKE_SIR)</summary>
        Public Enum genmTenkiKbn
            ''' <summary>
            ''' Uri is 1 and Sir is 2, with nothing at 0. genmGyomuFl also has Uri at 1 but puts Sir
            ''' at 3, so the two cannot be swapped by value.
            ''' </summary>
            Uri = 1
            Sir = 2
        End Enum
    End Class
End Module
