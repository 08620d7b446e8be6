''' <summary>
''' Defines numeric limits with matching digit counts, plus enums of two kinds: gbyt* enums whose
''' member values are column lengths for master and slip layouts, and genm* enums whose member
''' values are stored codes for settings and states. Every member is a compile-time constant, so a
''' change here alters every caller that reads it, with no runtime step in between. For each MAX/MIN
''' pair, the KETA constant equals the number of integer digits in MAX, and the DEC_KETA constants
''' equal its fractional digits. In the length enums many members share a value, so a number can't
''' be turned back into one specific member name; callers have to go through the member itself.
''' </summary>
Public Module FKDef
    '-------------------------------
    '　桁数等の定数宣言
    '-------------------------------
    'データ№
    Public Const GC_DATA_NO_MAX As Integer = 999999999
    ''' <summary>
    ''' Data numbers run from 1 to 999999999, so zero and negatives are out of range. The ceiling
    ''' still fits in Integer, whose maximum is 2147483647.
    ''' </summary>
    Public Const GC_DATA_NO_MIN As Integer = 1
    ''' <summary>
    ''' Nine is the digit count of GC_DATA_NO_MAX, so no non-negative entry of up to nine digits can
    ''' exceed the maximum.
    ''' </summary>
    Public Const GC_DATA_NO_KETA_MAX As Integer = 9

    '行No
    Public Const GC_LINE_NO_MAX As Integer = 255
    ''' <summary>
    ''' Line numbers start at 1. The ceiling of 255 equals Byte.MaxValue, so any in-range line
    ''' number also fits in a Byte.
    ''' </summary>
    Public Const GC_LINE_NO_MIN As Integer = 1
    ''' <summary>
    ''' Three digits allow values up to 999. An entry such as 300 passes a three-digit length check
    ''' but still lies above GC_LINE_NO_MAX, so both limits need checking.
    ''' </summary>
    Public Const GC_LINE_NO_KETA_MAX As Integer = 3

    'イレギュラー数量
    Public Const GC_IRI_SUR_MAX As Integer = 999999
    ''' <summary>
    ''' This range is symmetric around zero, unlike the data and line numbers, so entries down to
    ''' -999999 are within range.
    ''' </summary>
    Public Const GC_IRI_SUR_MIN As Integer = -999999
    ''' <summary>
    ''' Six counts digits only. The minus sign of -999999 is not included, so a signed entry can be
    ''' seven characters long.
    ''' </summary>
    Public Const GC_IRI_SUR_KETA_MAX As Integer = 6

    'ケース数量
    Public Const GC_CASE_SUR_MAX As Integer = 99999
    ''' <summary>
    ''' Case quantities span -99999 to 99999, one digit narrower than the GC_IRI_SUR range above.
    ''' </summary>
    Public Const GC_CASE_SUR_MIN As Integer = -99999
    ''' <summary>
    ''' Five matches 99999. With its sign, -99999 needs six characters.
    ''' </summary>
    Public Const GC_CASE_SUR_KETA_MAX As Integer = 5

    '数量
    Public Const GC_SUR_MAX As Decimal = 9999999
    ''' <summary>
    ''' From here the quantity, weight, length and unit price limits are Decimal rather than
    ''' Integer. All four share the range -9999999 to 9999999.
    ''' </summary>
    Public Const GC_SUR_MIN As Decimal = -9999999
    ''' <summary>
    ''' Seven integer digits. These four ranges carry no decimal-place constant of their own, unlike
    ''' GC_SUNPOU, GC_HIJYU and GC_TANIJUR further down.
    ''' </summary>
    Public Const GC_SUR_KETA_MAX As Integer = 7

    '重量
    Public Const GC_JUR_MAX As Decimal = 9999999
    ''' <summary>
    ''' Same bounds as GC_SUR_MIN, but each range is its own literal, so changing one leaves the
    ''' others as they are.
    ''' </summary>
    Public Const GC_JUR_MIN As Decimal = -9999999
    ''' <summary>
    ''' Seven digits, the width of 9999999.
    ''' </summary>
    Public Const GC_JUR_KETA_MAX As Integer = 7

    '長さ
    Public Const GC_NAGASA_MAX As Decimal = 9999999
    ''' <summary>
    ''' Length shares the seven-digit signed range of quantity and weight.
    ''' </summary>
    Public Const GC_NAGASA_MIN As Decimal = -9999999
    Public Const GC_NAGASA_KETA_MAX As Integer = 7

    '単価
    Public Const GC_TANKA_MAX As Decimal = 9999999
    ''' <summary>
    ''' Unit price may also be negative, down to -9999999. Amounts (GC_KIN) are wider, at ten
    ''' digits.
    ''' </summary>
    Public Const GC_TANKA_MIN As Decimal = -9999999
    ''' <summary>
    ''' A price of 9999999 times a quantity of 9999999 is about 9.99e13, far beyond GC_KIN_MAX of
    ''' 9999999999. Two in-range factors can therefore still give an out-of-range amount.
    ''' </summary>
    Public Const GC_TANKA_KETA_MAX As Integer = 7

    '金額
    Public Const GC_KIN_MAX As Decimal = 9999999999D
    ''' <summary>
    ''' GC_KIN_MAX is above Int32.MaxValue (2147483647), which is why these limits are Decimal.
    ''' </summary>
    Public Const GC_KIN_MIN As Decimal = -9999999999D
    ''' <summary>
    ''' Ten digits, matching GC_KIN_MAX and GC_KIN_MIN.
    ''' </summary>
    Public Const GC_KIN_KETA_MAX As Integer = 10

    '数分
    Public Const GC_SUNPOU_MAX As Double = 999999.99
    ''' <summary>
    ''' Dimensions cannot be negative: the floor is 0.0. These limits are Double, so 999999.99 is
    ''' held as the nearest binary value rather than exactly.
    ''' </summary>
    Public Const GC_SUNPOU_MIN As Double = 0.0
    ''' <summary>
    ''' Six integer digits plus GC_SUNPOU_DEC_KETA_MAX (2) fractional digits give the pattern
    ''' 999999.99, eight digits in all.
    ''' </summary>
    Public Const GC_SUNPOU_KETA_MAX As Integer = 6
    '小数点桁数
    Public Const GC_SUNPOU_DEC_KETA_MAX As Integer = 2

    '比重
    Public Const GC_HIJYU_MAX As Double = 9999.999999
    ''' <summary>
    ''' Specific gravity is also a non-negative Double. Its maximum, 9999.999999, has four integer
    ''' digits and six fractional digits.
    ''' </summary>
    Public Const GC_HIJYU_MIN As Double = 0.0
    ''' <summary>
    ''' Four counts the integer part only. The six decimals are counted in GC_HIJYU_DEC_KETA_MAX, so
    ''' a full entry has up to ten digits plus the point.
    ''' </summary>
    Public Const GC_HIJYU_KETA_MAX As Integer = 4
    '小数点桁数
    Public Const GC_HIJYU_DEC_KETA_MAX As Integer = 6

    '単位重量
    Public Const GC_TANIJUR_MAX As Double = 999999.999999
    ''' <summary>
    ''' Unit weight allows zero but no negatives, like dimensions and specific gravity.
    ''' </summary>
    Public Const GC_TANIJUR_MIN As Double = 0.0
    ''' <summary>
    ''' Six integer digits, the width of 999999 in GC_TANIJUR_MAX.
    ''' </summary>
    Public Const GC_TANIJUR_KETA_MAX As Integer = 6
    ''' <summary>
    ''' Six fractional digits. Together with GC_TANIJUR_KETA_MAX this gives twelve significant
    ''' digits, matching 999999.999999 and within the roughly fifteen that a Double holds.
    ''' </summary>
    Public Const GC_TANIJUR_DEC_KETA_MAX As Integer = 6

    '-------------------------------
    ' バイト数等の定数宣言
    '-------------------------------
    '伝票種別
    Public Const GC_BYTE_DEN_BNR_CD As Integer = 1
    '伝票区分
    Public Const GC_BYTE_DENKU_CD As Integer = 3
    'プログラムID
    Public Const GC_BYTE_PGID As Integer = 10
    '課税区分
    Public Const GC_BYTE_KAZEI As Integer = 3

    ' 2010/05/14 追加 ------------------------↓
    '-------------------------------
    ' 項目桁数定数宣言
    '-------------------------------
    '会社名
    Public Const GC_BYTE_KENMEI As Integer = 40
    '御取引
    Public Const GC_BYTE_GOTNTO As Integer = 20
    '特殊取引
    Public Const GC_BYTE_TOKSKTNO As Integer = 20
    '帝国データバンクコード
    Public Const GC_BYTE_TEGNO As Integer = 10
    '--ロット番号
    Public Const GC_LOT_NO As Integer = 12
    ' 2010/05/14 追加 ------------------------↑

#Region "マスタの列挙体 "
    ''' <summary>
    ''' Member values are column lengths, not codes. The D suffix marks each literal as Decimal, and
    ''' the enum, declared without As, has Integer as its underlying type. KAISYA_KM and KAISYA_NM
    ''' are both 30, so converting 30 back to a name cannot be relied on to give a particular
    ''' member.
    ''' </summary>
    Public Enum gbytKaisya
        ''' <summary>
        ''' KAISYA_CD is 4 in every length enum in this module, so changing it here does not change
        ''' the others; each must be edited to keep them equal.
        ''' </summary>
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        KAISYA_KM = 30D         'GC_BYTE_KAISYA_KM
        KAISYA_NM = 30D         'GC_BYTE_KAISYA_NM
        KAISYA_RM = 10D         'GC_BYTE_KAISYA_RM
        POST_NO = 8D            'GC_BYTE_POST_NO
        ADR1 = 30D              'GC_BYTE_ADR1
        ADR2 = 30D              'GC_BYTE_ADR2
        ''' <summary>
        ''' Phone and fax are 14 here, while gbytToksk, gbytNounyu, gbytSirsk, gbytChokuso,
        ''' gbytSoufu and gbytSouko use 15 for the same columns.
        ''' </summary>
        TELNO = 14D             'GC_BYTE_TELNO
        FAXNO = 14D             'GC_BYTE_FAXNO
        ''' <summary>
        ''' MAIL and URL are 50 in every enum that declares them.
        ''' </summary>
        MAIL = 50D              'GC_BYTE_MAIL
        URL = 50D               'GC_BYTE_URL
    End Enum

    ''' <summary>
    ''' Department lengths. JIGYOU_CD is 2 here and in every other enum that lists it, masters and
    ''' slip headers alike.
    ''' </summary>
    Public Enum gbytBuka
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        BUKA_CD = 4D            'GC_BYTE_BUKA_CD
        JIGYOU_CD = 2D          'GC_BYTE_BUKA_SBT
        BUKA_NM = 20D           'GC_BYTE_BUKA_NM
        BUKA_RM = 10D           'GC_BYTE_BUKA_NM8
        ''' <summary>
        ''' YAYOI_BMN is 24 against 4 for BUGYO_BMN and DAIJIN_BMN. The same 24/4/4 split recurs as
        ''' YAYOI_HJO, BUGYO_HJO and DAIJIN_HJO in gbytKoza, gbytToksk and gbytSirsk.
        ''' </summary>
        YAYOI_BMN = 24D         'GC_BYTE_YAYOI_BMN
        BUGYO_BMN = 4D          'GC_BYTE_BUGYO_BMN
        DAIJIN_BMN = 4D         'GC_BYTE_DAIJIN_BMN
    End Enum

    ''' <summary>
    ''' TAN_CD is 4 here and in gbytKengen and every slip header that carries it. EIG_TNT_CD in the
    ''' masters has the same length.
    ''' </summary>
    Public Enum gbytTanto
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        TAN_CD = 4D             'GC_BYTE_TANTO_CD
        TAN_NM = 20D            'GC_BYTE_TANTO_NM
        TAN_RM = 10D            'GC_BYTE_TANTO_NM8
        BUKA_CD = 4D            'GC_BYTE_BUKA_CD
        ''' <summary>
        ''' PASS limits the stored value to eight positions.
        ''' </summary>
        PASS = 8D               'GC_BYTE_PASS
    End Enum

    ''' <summary>
    ''' PG_ID is 10, the same number as GC_BYTE_PGID above. It is a separate literal, not a
    ''' reference to that constant, so the two must be kept equal by hand.
    ''' </summary>
    Public Enum gbytKengen
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        TAN_CD = 4D             'GC_BYTE_TANTO_CD
        PG_ID = 10D             'GC_BYTE_PGID
    End Enum

    ''' <summary>
    ''' TANI_NM is 4 here, in gbytHin and in every slip body, so a unit name is limited to four
    ''' positions in each of these layouts.
    ''' </summary>
    Public Enum gbytTani
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        TANI_CD = 3D            'GC_BYTE_TANI_CD
        TANI_NM = 4D            'GC_BYTE_TANI_NM
    End Enum

    ''' <summary>
    ''' TIKU_CD keeps the length 4 in gbytToksk, gbytSirsk and every slip header that has it.
    ''' </summary>
    Public Enum gbytTiku
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        TIKU_CD = 4D            'GC_BYTE_TIKU_CD
        TIKU_NM = 10D           'GC_BYTE_TIKU_NM
    End Enum

    ''' <summary>
    ''' KOZA_CD is 4 here and has that length in gbytToksk, gbytSirsk, gbytShaBd and gbytNyuknBd.
    ''' </summary>
    Public Enum gbytKoza
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        KOZA_CD = 4D            'GC_BYTE_KOZA_CD
        BANK_CD = 4D            'GC_BYTE_BANK_CD
        SITEN_CD = 3D           'GC_BYTE_SITEN_CD
        KOZA_NO = 10D           'GC_BYTE_KOZA_NO
        KOZA_NM = 30D           'GC_BYTE_KOZA_NM
        BANK_KM = 15D           'GC_BYTE_BANK_KM
        SITEN_KM = 15D          'GC_BYTE_SITEN_KM
        KANAMEIGI = 20D         'GC_BYTE_KANAMEIGI
        '--弥生-補助科目
        YAYOI_HJO = 24D         'GC_BYTE_YAYOI_BMN
        '--奉行-補助科目
        BUGYO_HJO = 4D          'GC_BYTE_BUGYO_BMN
        '--大臣-補助科目
        DAIJIN_HJO = 4D         'GC_BYTE_DAIJIN_BMN
    End Enum

    ''' <summary>
    ''' KAISYU_NM allows 100. The collection-code columns in gbytToksk and gbytSirsk (KAISYU_CD_TUDO
    ''' and KAISYU_CD1 to KAISYU_CD3) keep KAISYU_CD's length of 4.
    ''' </summary>
    Public Enum gbytKaisyu
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        KAISYU_CD = 4D          'GC_BYTE_KAISYU_CD
        KAISYU_NM = 100D        'GC_BYTE_KAISYU_NM
    End Enum

    ''' <summary>
    ''' Partner codes are 14 throughout this module: TOKSK_CD, SIRSK_CD, NOUNYU_CD, CHOKUSO_CD,
    ''' SOUFU_CD, UNSOU_CD, SEIQ_CD, SIHSK_CD and the SOUSAI codes. A value that fills one of these
    ''' columns therefore fills any other.
    ''' </summary>
    Public Enum gbytToksk
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        TOKSK_CD = 14D          '得意先CD
        ''' <summary>
        ''' TOKSK_KM, TOKSK_NM1 and TOKSK_NM2 are 100 each, more than double the 40 used for the
        ''' name columns in gbytSoufu.
        ''' </summary>
        TOKSK_KM = 100D
        TOKSK_NM1 = 100D
        TOKSK_NM2 = 100D
        KEISYO_NM = 4D          '敬称
        TOKSK_RM = 20D
        YAYOI_HJO = 24D         '弥生 補助科目
        ''' <summary>
        ''' BUGYO_TORISK is 13, a length that appears only here and in gbytSirsk. It is separate
        ''' from BUGYO_HJO at 4.
        ''' </summary>
        BUGYO_TORISK = 13D      '奉行 取引先
        DAIJIN_HJO = 4D         '大臣 補助科目
        BUGYO_HJO = 4D          '奉行 補助科目
        TIKU_CD = 4D            '地区CD
        POST_NO = 8D            '郵便番号
        ADR1 = 100D             '住所1
        ADR2 = 100D             '住所2
        TELNO = 15D             '電話番号
        FAXNO = 15D             'FAX番号
        MAIL = 50D              'E-Mail
        URL = 50D               'URL
        KAISYU_CD_TUDO = 4D
        KAISYU_CD1 = 4D
        KAISYU_CD2 = 4D
        KAISYU_CD3 = 4D
        CHUKET_MD = 4D
        CHUKET_KAISYU_CD = 4D
        HONKET_MD = 4D
        HONKET_KAISYU_CD = 4D
        UNSOU_CD = 14D          '運送会社CD
        SOUFU_CD = 14D          '送付先CD
        ''' <summary>
        ''' TOKSK_KBN1 to TOKSK_KBN5 are single-position columns, as are SIRSK_KBN1 to 5 and
        ''' HIN_KBN1 to 5.
        ''' </summary>
        TOKSK_KBN1 = 1D
        TOKSK_KBN2 = 1D
        TOKSK_KBN3 = 1D
        TOKSK_KBN4 = 1D
        TOKSK_KBN5 = 1D
        JIGYOU_CD = 2D          '事業CD
        EIG_TNT_CD = 4D         '営業所担当者CD
        TOKSK_BNR_CD = 4D
        SEIQ_CD = 14D
        KOZA_CD = 4D            '口座CD
        SOUSAI_SIRSK_CD = 14D
        ''' <summary>
        ''' Every *_YMD and *_DAY member in this module is 8, in masters and slips alike.
        ''' </summary>
        YSN_T_DAY = 8D
        YSN_R_DAY = 8D
        NYUKIN_GRP_KBN = 10D
        BIKOU = 40D             '備考
        SEIQ_SIM_YMD = 8D
        FORMCD1 = 10D
        FORMCD2 = 10D
        ''' <summary>
        ''' DENSUKE_TOKSK_CD allows 20, wider than the 14 of TOKSK_CD.
        ''' </summary>
        DENSUKE_TOKSK_CD = 20D
    End Enum

    ''' <summary>
    ''' The 4/4/10 layout here is repeated exactly by gbytSirskBnr and gbytSoukoBnr.
    ''' </summary>
    Public Enum gbytTokskBnr
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        TOKSK_BNR_CD = 4D
        TOKSK_BNR_NM = 10D
    End Enum

    ''' <summary>
    ''' Wherever a member name also appears in gbytToksk, the length is the same, from the 100-wide
    ''' names to BIKOU at 40. NOUNYU_CD sits beside TOKSK_CD, both 14.
    ''' </summary>
    Public Enum gbytNounyu
        KAISYA_CD = 4D
        TOKSK_CD = 14D          '得意先CD
        NOUNYU_CD = 14D         '納入先CD
        NOUNYU_KM = 100D
        NOUNYU_NM1 = 100D
        NOUNYU_NM2 = 100D
        KEISYO_NM = 4D          '敬称
        NOUNYU_RM = 20D
        POST_NO = 8D            '郵便番号
        ADR1 = 100D             '住所1
        ADR2 = 100D             '住所2
        TELNO = 15D             '電話番号
        FAXNO = 15D             'FAX番号
        MAIL = 50D              'E-Mail
        URL = 50D               'URL
        UNSOU_CD = 14D          '運送会社CD
        JIGYOU_CD = 2D          '事業CD
        BIKOU = 40D             '備考
    End Enum

    ''' <summary>
    ''' Wherever a member name also appears in gbytToksk, the length here is identical. The
    ''' shipping, form and billing-cycle columns of gbytToksk are absent, and SHA_SIM_YMD (8) is the
    ''' only date column.
    ''' </summary>
    Public Enum gbytSirsk
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        SIRSK_CD = 14D          '仕入先CD
        SIRSK_KM = 100D
        SIRSK_NM1 = 100D
        SIRSK_NM2 = 100D
        KEISYO_NM = 4D          '敬称
        SIRSK_RM = 20D
        YAYOI_HJO = 24D         '弥生 補助科目
        BUGYO_TORISK = 13D      '奉行 取引先
        ''' <summary>
        ''' BUGYO_HJO and DAIJIN_HJO are listed in the opposite order from gbytToksk. Both are 4 and
        ''' members are read by name, so the order changes no value.
        ''' </summary>
        BUGYO_HJO = 4D          '奉行 補助科目
        DAIJIN_HJO = 4D         '大臣 補助科目
        TIKU_CD = 4D            '地区CD
        POST_NO = 8D            '郵便番号
        ADR1 = 100D             '住所1
        ADR2 = 100D             '住所2
        TELNO = 15D             '電話番号
        FAXNO = 15D             'FAX番号
        MAIL = 50D              'E-Mail
        URL = 50D               'URL
        KAISYU_CD_TUDO = 4D
        KAISYU_CD1 = 4D
        KAISYU_CD2 = 4D
        KAISYU_CD3 = 4D
        SIRSK_KBN1 = 1D
        SIRSK_KBN2 = 1D
        SIRSK_KBN3 = 1D
        SIRSK_KBN4 = 1D
        SIRSK_KBN5 = 1D
        JIGYOU_CD = 2D          '事業CD
        EIG_TNT_CD = 4D         '営業所担当者CD
        SIRSK_BNR_CD = 4D
        SIHSK_CD = 14D
        KOZA_CD = 4D            '口座CD
        SOUSAI_TOKSK_CD = 14D
        BIKOU = 40D             '備考
        SHA_SIM_YMD = 8D
    End Enum

    Public Enum gbytSirskBnr
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        SIRSK_BNR_CD = 4D
        SIRSK_BNR_NM = 10D
    End Enum

    ''' <summary>
    ''' Follows gbytNounyu member for member at the same lengths, with SIRSK_CD and CHOKUSO_CD where
    ''' that enum has TOKSK_CD and NOUNYU_CD.
    ''' </summary>
    Public Enum gbytChokuso
        KAISYA_CD = 4D
        SIRSK_CD = 14D
        CHOKUSO_CD = 14D
        CHOKUSO_KM = 100D
        CHOKUSO_NM1 = 100D
        CHOKUSO_NM2 = 100D
        KEISYO_NM = 4D
        CHOKUSO_RM = 20D
        POST_NO = 8D
        ADR1 = 100D
        ADR2 = 100D
        TELNO = 15D
        FAXNO = 15D
        MAIL = 50D
        URL = 50D
        UNSOU_CD = 14D
        JIGYOU_CD = 2D
        BIKOU = 40D
    End Enum

    ''' <summary>
    ''' Names and addresses here are 40 and the short name 30, narrower than the 100-wide columns in
    ''' gbytToksk and gbytNounyu.
    ''' </summary>
    Public Enum gbytSoufu
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        SOUFU_CD = 14D          'GC_BYTE_SOUFU_CD
        SOUFU_KM = 30D          'GC_BYTE_SOUFU_KM
        SOUFU_NM1 = 40D         'GC_BYTE_SOUFU_NM1
        SOUFU_NM2 = 40D         'GC_BYTE_SOUFU_NM2
        KEISYO_NM = 4D          'GC_BYTE_KEISYO_NM
        SOUFU_RM = 20D          'GC_BYTE_SOUFU_NM8
        POST_NO = 8D            'GC_BYTE_POST_NO
        ADR1 = 40D              'GC_BYTE_ADR1
        ADR2 = 40D              'GC_BYTE_ADR2
        TELNO = 15D             'GC_BYTE_TELNO
        FAXNO = 15D             'GC_BYTE_FAXNO
        MAIL = 50D              'GC_BYTE_MAIL
        URL = 50D               'GC_BYTE_URL
    End Enum

    Public Enum gbytJigyou
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        JIGYOU_CD = 2D          'GC_BYTE_JIGYOU_CD
        JIGYOU_NM = 20D         'GC_BYTE_JIGYOU_NM
        JIGYOU_RM = 10D         'GC_BYTE_JIGYOU_NM8
    End Enum

    ''' <summary>
    ''' Addresses are 40, as in gbytSoufu. SOUKO_CD is 4 here, in gbytHin, gbytSoukoHin and every
    ''' slip body, and also matches NYUSOUKO_CD and SYUSOUKO_CD in gbytNyusyuHd.
    ''' </summary>
    Public Enum gbytSouko
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        SOUKO_CD = 4D           'GC_BYTE_SOUKO_CD
        SOUKO_KM = 30D          'GC_BYTE_SOUKO_KM
        SOUKO_NM = 30D          'GC_BYTE_SOUKO_NM
        SOUKO_RM = 10D          'GC_BYTE_SOUKO_NM8
        POST_NO = 8D            'GC_BYTE_POST_NO
        ADR1 = 40D              'GC_BYTE_ADR1
        ADR2 = 40D              'GC_BYTE_ADR2
        TELNO = 15D             'GC_BYTE_TELNO
        FAXNO = 15D             'GC_BYTE_FAXNO
        '--倉庫番号
        SOUKO_BNR_CD = 4D
        JIGYOU_CD = 2D          'GC_BYTE_JIGYOU_CD
        EIG_TNT_CD = 4D         'GC_BYTE_EIG_TNT_CD
    End Enum

    Public Enum gbytSoukoBnr
        KAISYA_CD = 4D          '--会社コード
        SOUKO_BNR_CD = 4D           '--倉庫番号
        SOUKO_BNR_NM = 10D          '--倉庫番号名
    End Enum

    ''' <summary>
    ''' KEISYO_NM is 4 here and in every master that carries an honorific column.
    ''' </summary>
    Public Enum gbytKeisyo
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        KEISYO_CD = 3D          'GC_BYTE_KEISYO_CD
        KEISYO_NM = 4D          'GC_BYTE_KEISYO_NM
    End Enum

    ''' <summary>
    ''' UNSOU_CD is 14 like the other partner codes, while the name is 20.
    ''' </summary>
    Public Enum gbytUnsou
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        UNSOU_CD = 14D          'GC_BYTE_UNSOU_CD
        UNSOU_NM = 20D          'GC_BYTE_UNSOU_NM
    End Enum

    Public Enum gbytMitTeki
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        MITTEKI_CD = 3D         'GC_BYTE_MITTEKI_CD
        MITTEKI_NM = 40D        'GC_BYTE_MITTEKI_NM
    End Enum

    ''' <summary>
    ''' TEKI_CD is 7 with two 20-wide text parts. Every slip header that carries TEKI_CD, TEKI_NM1
    ''' and TEKI_NM2 uses the same 7/20/20.
    ''' </summary>
    Public Enum gbytTekiyou
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        TEKI_CD = 7D            'GC_BYTE_TEKI_CD
        TEKI_NM1 = 20D          'GC_BYTE_TEKI_NM1
        TEKI_NM2 = 20D          'GC_BYTE_TEKI_NM2
    End Enum

    ''' <summary>
    ''' DEN_BNR_CD is 1, the same number as GC_BYTE_DEN_BNR_CD. HIN_SYU_CD is 3, a length repeated
    ''' by every HIN_SYU_CD* member of gbytHin and by every slip body.
    ''' </summary>
    Public Enum gbytHinSyu
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        DEN_BNR_CD = 1D         'GC_BYTE_DEN_BNR_CD
        HIN_SYU_CD = 3D         'GC_BYTE_HIN_SYU_CD
        HIN_SYU_NM = 20D        'GC_BYTE_HIN_SYU_NM
        HIN_SYU_RM = 4D         'GC_BYTE_HIN_SYU_NM8
    End Enum

    Public Enum gbytHinBnr
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        HIN_BNR_CD = 4D         'GC_BYTE_HIN_BNR_CD
        HIN_BNR_NM = 14D        'GC_BYTE_HIN_BNR_NM8
    End Enum

    ''' <summary>
    ''' Carries exactly the members and lengths of gbytHinBnr, but it is a distinct enum type, so a
    ''' value of one must be converted to be used as the other.
    ''' </summary>
    Public Enum gbytHinBnr2
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        HIN_BNR_CD = 4D         'GC_BYTE_HIN_BNR_CD
        HIN_BNR_NM = 14D        'GC_BYTE_HIN_BNR_NM8
    End Enum

    ''' <summary>
    ''' HIN_CD is 20 here and in every other enum that declares it, including the price tables, the
    ''' outside-code tables and all slip bodies.
    ''' </summary>
    Public Enum gbytHin
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        HIN_CD = 20D            'GC_BYTE_HIN_CD
        HIN_KM = 40D            'GC_BYTE_HIN_KM
        ''' <summary>
        ''' HIN_NM is 40 and HIN_NM2 is 20. Slip bodies carry HIN_NM1 at 40 and KIKAKU at 20, the
        ''' same pair of lengths.
        ''' </summary>
        HIN_NM = 40D            'GC_BYTE_HIN_NM
        HIN_NM2 = 20D           'GC_BYTE_HIN_NM2
        HIN_RM = 20D            'GC_BYTE_HIN_NM8
        MEKAHIN = 15D           'GC_BYTE_MEKAHIN
        JIGYOU_CD = 2D          'GC_BYTE_JIGYOU_CD
        SOUKO_CD = 4D           'GC_BYTE_SOUKO_CD
        HIN_BNR_CD = 4D         'GC_BYTE_HIN_BNR_CD
        ''' <summary>
        ''' The eight HIN_SYU_CD_* members (HTU, SIR, JYU, URI, NSK, HEN, AZK, SSN) are all 3.
        ''' </summary>
        HIN_SYU_CD_HTU = 3D     'GC_BYTE_HIN_SYU_CD
        HIN_SYU_CD_SIR = 3D     'GC_BYTE_HIN_SYU_CD
        HIN_SYU_CD_JYU = 3D     'GC_BYTE_HIN_SYU_CD
        HIN_SYU_CD_URI = 3D     'GC_BYTE_HIN_SYU_CD
        HIN_SYU_CD_NSK = 3D     'GC_BYTE_HIN_SYU_CD
        HIN_SYU_CD_HEN = 3D     'GC_BYTE_HIN_SYU_CD
        HIN_SYU_CD_AZK = 3D     'GC_BYTE_HIN_SYU_CD
        HIN_SYU_CD_SSN = 3D     'GC_BYTE_HIN_SYU_CD
        HIN_KBN1 = 1D           'GC_BYTE_KBN
        HIN_KBN2 = 1D           'GC_BYTE_KBN
        HIN_KBN3 = 1D           'GC_BYTE_KBN
        HIN_KBN4 = 1D           'GC_BYTE_KBN
        HIN_KBN5 = 1D           'GC_BYTE_KBN
        ''' <summary>
        ''' KAZEI_URICD and KAZEI_SIRCD are 3, the same number as GC_BYTE_KAZEI and every KAZEI_CD
        ''' in the slip bodies.
        ''' </summary>
        KAZEI_URICD = 3D        'GC_BYTE_KAZEI_CD
        KAZEI_SIRCD = 3D        'GC_BYTE_KAZEI_CD
        SUR_ENDS_DAY = 8D       'GC_BYTE_KISYU_DAY
        JUR_ENDS_DAY = 8D       'GC_BYTE_KISYU_DAY
        SUR_ENDU_DAY = 8D       'GC_BYTE_KISYU_DAY
        JUR_ENDU_DAY = 8D       'GC_BYTE_KISYU_DAY
        TANI_NM = 4D            'GC_BYTE_TANI_NM
        TOKSK_CD = 14D          'GC_BYTE_KOUMOKU
        SIRSK_CD = 14D          'GC_BYTE_SIRSK_CD
    End Enum

    ''' <summary>
    ''' Four columns of 4 + 14 + 14 + 20 take 52 positions when laid end to end.
    ''' </summary>
    Public Enum gbytTNHinSurTnk
        ''' <summary>
        ''' The value 4 is what code reads, whatever the trailing comment names, and it equals
        ''' KAISYA_CD elsewhere.
        ''' </summary>
        KAISYA_CD = 4D          'GC_BYTE_DEN_BNR_CD
        TOKSK_CD = 14D          'GC_BYTE_TOKSK_CD
        NOUNYU_CD = 14D         'GC_BYTE_NOUNYU_CD
        HIN_CD = 20D            'GC_BYTE_HIN_CD
    End Enum

    ''' <summary>
    ''' Three columns of 4 + 14 + 20, 38 positions in all. gbytTokskHinTnk uses the same three
    ''' lengths with TOKSK_CD in the middle.
    ''' </summary>
    Public Enum gbytSirskHinTnk
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        SIRSK_CD = 14D          '仕入先CD
        HIN_CD = 20D            'GC_BYTE_HIN_CD
    End Enum

    Public Enum gbytTokskHinTnk
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        TOKSK_CD = 14D          '得意先CD
        HIN_CD = 20D            'GC_BYTE_HIN_CD
    End Enum

    ''' <summary>
    ''' gbytSirskOuthinCd and gbytTokskOuthinCd have identical lengths. OUTHIN_CD is 20, equal to
    ''' HIN_CD, so a value that fills either code column fills the other.
    ''' </summary>
    Public Enum gbytSirskOuthinCd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        SIRSK_CD = 14D          '仕入先CD
        HIN_CD = 20D            'GC_BYTE_HIN_CD
        OUTHIN_CD = 20D         '当社品目CD
        HIN_NM = 40D
        HIN_NM2 = 20D

    End Enum

    Public Enum gbytTokskOuthinCd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        TOKSK_CD = 14D          '得意先CD
        HIN_CD = 20D            'GC_BYTE_HIN_CD
        OUTHIN_CD = 20D         '当社品目CD
        HIN_NM = 40D
        HIN_NM2 = 20D
    End Enum

    ''' <summary>
    ''' Stored codes, not lengths. &amp;HC is 12 and &amp;H15 is 21 in hexadecimal, so every member
    ''' has the same value as the like-named member of genmTanaHou.
    ''' </summary>
    Public Enum genmGenkaHou
        StandardCost = 0    '標準原価
        LastSir = 1         '最終仕入
        ''' <summary>
        ''' The gaps between 1, 12 and 21 leave values that name no member. Converting such an
        ''' integer to this enum does not throw in VB, so [Enum].IsDefined is the way to test
        ''' arbitrary input.
        ''' </summary>
        SoukoMovingAvg = &HC    '倉庫移動平均
        Lot = &H15          'ロット
    End Enum

    ''' <summary>
    ''' Same numbers as genmGenkaHou written in decimal. The two are distinct types, so moving a
    ''' value between them needs a conversion.
    ''' </summary>
    Public Enum genmTanaHou
        StandardCost = 0    '標準原価
        LastSir = 1         '最終仕入
        SoukoMovingAvg = 12    '倉庫移動平均
        Lot = 21          'ロット
    End Enum

    ''' <summary>
    ''' Nasi (0) is the only member without a measure. Sur, Jur and Nagasa take 1, 2 and 3.
    ''' </summary>
    Public Enum genmTanaSurKbn
        Nasi = 0    'なし
        Sur = 1    '数量管理
        Jur = 2    '重量管理
        Nagasa = 3   '長さ管理
    End Enum

    ''' <summary>
    ''' Plus and Minus carry 1 and -1, so a member's integer value equals the sign it names, and
    ''' Nasi gives 0. genmKasanFugo uses the same three values.
    ''' </summary>
    Public Enum genmFugoHenkan
        Nasi = 0    'なし
        Plus = 1
        Minus = -1
    End Enum

    Public Enum genmKasanFugo
        Nasi = 0    'なし
        Plus = 1
        Minus = -1
    End Enum

    ''' <summary>
    ''' Over is the zero value, which is also what a variable of this enum type holds before it is
    ''' assigned.
    ''' </summary>
    Public Enum genmKijynWake
        Over = 0
        Zengaku = 1
    End Enum

    ''' <summary>
    ''' Value 1 is MarumeUpDown here but Up in genmTaxHsuFl and genmKngHsuFl. A rounding code must
    ''' be read through its own enum, not compared across them.
    ''' </summary>
    Public Enum genmJurHsuFl
        MarumeJis = 0       '丸めなし
        MarumeUpDown = 1    '四捨五入
        UnyouJis = 2        '運用なし
        UnyouDown = 3       '切捨て
    End Enum

    ''' <summary>
    ''' 0, 1 and 2 carry the same names and values as the first three members of genmKngHsuFl.
    ''' </summary>
    Public Enum genmTaxHsuFl
        Down = 0    '切捨て
        Up = 1      '切上げ
        UpDown = 2  '四捨五入
    End Enum

    Public Enum genmKngHsuFl
        Down = 0    '切捨て
        Up = 1      '切上げ
        UpDown = 2  '四捨五入
        ''' <summary>
        ''' Values 11 to 13 exist only in genmKngHsuFl and 3 to 10 are unused, so Up_2dan (11) does
        ''' not follow UpDown (2) numerically.
        ''' </summary>
        Up_2dan = 11
        UpDown_2dan = 12
        Nasi = 13
    End Enum

    '起動時初期事業欄
    Public Enum genmKnskInitJigyou
        ''' <summary>
        ''' Nasi is 0 in each start-up default enum below, so an unassigned variable of any of them
        ''' selects Nasi.
        ''' </summary>
        Nasi = 0                  '無し
        LoginJigyou = 1
    End Enum

    '起動時初期品目入力欄(仕入)
    Public Enum genmKnskInitSirHin
        ''' <summary>
        ''' genmKnskInitSirHin and genmKnskInitSirChokuso share the values 0 to 2 and the same
        ''' member names.
        ''' </summary>
        Nasi = 0                  '無し
        TanJigyou = 1             '担当者事業
        Sirsk = 2                 '仕入先
    End Enum

    '起動時初期直送先欄
    Public Enum genmKnskInitSirChokuso
        Nasi = 0                  '無し
        TanJigyou = 1             '担当者事業
        Sirsk = 2                 '仕入先
    End Enum

    '起動時初期品目入力欄(売上)
    Public Enum genmKnskInitUriHin
        ''' <summary>
        ''' Toksk sits at 2, the same number that Sirsk has in the purchase-side enums above.
        ''' </summary>
        Nasi = 0                  '無し
        TanJigyou = 1             '担当者事業
        Toksk = 2                 '得意先
    End Enum

    '起動時初期納入先欄
    Public Enum genmKnskInitUriNounyu
        Nasi = 0                  '無し
        TanJigyou = 1             '担当者事業
        Toksk = 2                 '得意先
    End Enum

    ''' <summary>
    ''' Five codes, 0 to 4. Bugyo and Bugyo_i are separate values, 2 and 3.
    ''' </summary>
    Public Enum genmKaikeiSoft
        Nasi = 0                  '無し
        Yayoi = 1                 '弥生
        Bugyo = 2                 '奉行
        Bugyo_i = 3               '奉行i
        Daijin = 4                '大臣
    End Enum

    '来歴区分
    Public Enum genmRirekiKbn
        ''' <summary>
        ''' No is 0, so an unassigned variable reads as No.
        ''' </summary>
        No = 0              '無し
        Yes = 1             '有り
    End Enum

    '在庫基準
    Public Enum genmZaikoKjn
        ''' <summary>
        ''' DenYmd and HaitYmd match by name the DEN_YMD and HAIT_YMD columns of gbytUriHd.
        ''' </summary>
        DenYmd = 0              '伝票日付基準
        HaitYmd = 1             '配賦日付基準
    End Enum

    Public Enum genmHaibunHouFl
        Nasi = 0        'なし
        Over = 1        'オーバー配賦
        Ritu = 2        '比率配賦
    End Enum

    '使用区分
    Public Enum genmSiyoKbn
        ''' <summary>
        ''' Three states rather than on/off. SiyoTeisi (2) differs from SiyoOff (0), so a test for
        ''' "not SiyoOn" catches both.
        ''' </summary>
        SiyoOff = 0        '使用不可
        SiyoOn = 1          '使用可
        SiyoTeisi = 2        '使用停止
    End Enum

    '赤黒区分
    Public Enum genmAkakuroTenkiKbn
        Nasi = 0        'なし
        Ari = 1          '有り
    End Enum

    '納品書印刷区分
    Public Enum genmNhnPrnFl
        ''' <summary>
        ''' genmNhnPrnFl, genmSekPrnFl, genmKakouPrnFl and genmChuPrnFL all hold only Nasi = 0 and
        ''' Common = 1, yet each is its own type.
        ''' </summary>
        Nasi = 0
        '共通
        Common = 1
    End Enum

    '接待印刷区分
    Public Enum genmSekPrnFl
        Nasi = 0
        '共通
        Common = 1
    End Enum

    '加工印刷区分
    Public Enum genmKakouPrnFl
        Nasi = 0
        '共通
        Common = 1
    End Enum

    '注文書印刷区分
    Public Enum genmChuPrnFL
        ''' <summary>
        ''' VB identifiers are case-insensitive, so genmChuPrnFL and genmChuPrnFl name the same
        ''' type.
        ''' </summary>
        Nasi = 0
        '共通
        Common = 1
    End Enum

    ''' <summary>
    ''' Nasi is 9, not 0. The zero value is Ikkatu, so an unassigned variable selects that
    ''' calculation rather than none.
    ''' </summary>
    Public Enum genmZeiKeisan
        Ikkatu = 0          '一括計算
        DenpyoUti = 1       '伝票単位内(課税区分別)計算
        DenpyoSoto = 2       '伝票単位外計算
        Nasi = 9       'なし
    End Enum

    Public Enum genmZeiSansyutu
        Denpyo = 0      '伝票合計基準
        Gyou = 1            '行基準
    End Enum

    Public Enum genmBubyoIToriskKbn
        None = 0
        Toksk = 1
        Sirsk = 2
        JyuToksk = 3
    End Enum

    Public Enum genmCalcLastSirTnk
        InpTnk = 0
        CalcTnk = 1
    End Enum

    ''' <summary>
    ''' Values rise in the order written (Nasi 0, Warning 1, Err 2), so a comparison such as value
    ''' &gt;= Warning matches both warnings and errors.
    ''' </summary>
    Public Enum genmCheck3Type
        Nasi = 0
        Warning = 1
        Err = 2
    End Enum

    Public Enum genmDensukeFl
        LinkOff = 0
        LinkOn = 1
    End Enum

    Public Enum genmGenKakeFl
        None = 0
        Kake = 1
        Cash = 2
    End Enum

    ''' <summary>
    ''' Starts at 1. No member has the value 0, which is what a variable of this type holds until
    ''' assigned.
    ''' </summary>
    Public Enum genmGyomuFl
        Uri = 1
        Nyukn = 2
        Sir = 3
        Sha = 4
        Zaiko = 5
    End Enum

    ''' <summary>
    ''' Starts at 1 and jumps from 3 to 9 for Sonota, so no member is 0.
    ''' </summary>
    Public Enum genmHinSyuBnr
        Zaiko = 1
        Hattyu = 2
        Seisan = 3
        Sonota = 9
    End Enum

    Public Enum genmHinSyuSiyo
        SiyoOff = 0
        SiyoOn = 1
    End Enum

    ''' <summary>
    ''' Only 1 and 2 are defined; 0 is not a member.
    ''' </summary>
    Public Enum genmHukbn
        Karibarai = 1
        Kariuke = 2
    End Enum

    Public Enum genmInpTanKbn
        Master = 0
        Login = 1
    End Enum

    ''' <summary>
    ''' Need is 0 here and in genmZaikoNagasaYouhi, the reverse of genmKakerituYouhi, genmLotYouhi,
    ''' genmYoteiSurYouhi and genmZaikoYouhi, where Need is 1.
    ''' </summary>
    Public Enum genmJurInjiKbn
        Need = 0
        NotNeed = 1
    End Enum

    Public Enum genmJurKeiFl
        NotNeed = 0
        Kan = 1
        Maru = 2
        Ita = 3
        JurSur = 4
        JurNagasaSur = 5
    End Enum

    Public Enum genmJyuRelayFl
        Nasi = 0
        Ari = 1
    End Enum

    ''' <summary>
    ''' Taisyogai is 9, leaving 2 to 8 unused. genmMitLossFl also uses 9 for Taisyogai.
    ''' </summary>
    Public Enum genmJyuSumiFl
        MitumoriZan = 0
        JyutyuZumi = 1
        Taisyogai = 9
    End Enum

    ''' <summary>
    ''' Six codes from 0 to 5 with no gaps.
    ''' </summary>
    Public Enum genmKaisyuSyuFl
        Nasi = 0
        Furikomi = 1
        Genkin = 2
        Tegata = 3
        Kogitte = 4
        Sousai = 5
    End Enum

    Public Enum genmKakerituYouhi
        NotNeed = 0
        Need = 1
    End Enum

    Public Enum genmKakouFl
        Sir = 0
        Kakou = 1
    End Enum

    Public Enum genmKeijoFl
        Mi = 0
        Sumi = 1
    End Enum

    ''' <summary>
    ''' Itibu is 1 and All is 2 here, but genmNyuukaFl and genmSyukkaFl put All at 1 and Itibu at 2.
    ''' The same word has different numbers across these enums.
    ''' </summary>
    Public Enum genmKesiFl
        Mi = 0
        Itibu = 1
        All = 2
    End Enum

    Public Enum genmKouseiHinFl
        Ippan = 0
        KouseiHin = 1
        SetHin = 2
    End Enum

    Public Enum genmKozaSyu
        Toza = 1
        Futu = 2
    End Enum

    Public Enum genmKyokaKbn
        Nasi = 0
        Ari = 1
    End Enum

    ''' <summary>
    ''' Insert is 1, Update 3 and Delete 4. Neither 0 nor 2 is a member, so an unassigned variable
    ''' names no operation.
    ''' </summary>
    Public Enum genmLogKbn
        Insert = 1
        Update = 3
        Delete = 4
    End Enum

    Public Enum genmLotFl
        Normal = 0
        LOT = 1
    End Enum

    Public Enum genmLotYouhi
        NotNeed = 0
        Need = 1
    End Enum

    Public Enum genmMarumeKeiHou
        Round = 0
        Jis = 1
    End Enum

    Public Enum genmMiharaiOption
        Nasi = 0
        Ari = 1
    End Enum

    Public Enum genmMitLossFl
        NotSittyu = 0
        Sittyu = 1
        Taisyogai = 9
    End Enum

    ''' <summary>
    ''' Values do not follow the order written. Sorting by value gives Sittyu (0), Mitumori (1),
    ''' KariMitumori (10).
    ''' </summary>
    Public Enum genmMitState
        KariMitumori = 10
        Mitumori = 1
        Sittyu = 0
    End Enum

    Public Enum genmMitTekiDefSet
        None = 0
        NounyuKigen = 1
        Houhou = 2
        YukoKigen = 3
    End Enum

    Public Enum genmNagasaTani
        M = 0
        Mm = 1
    End Enum

    Public Enum genmNyuukaFl
        Mi = 0
        All = 1
        Itibu = 2
    End Enum

    ''' <summary>
    ''' Ko is 0 and Oya is 1 here, while genmSetOyakoFl puts Oya at 1 and Ko at 2, so the same word
    ''' has different numbers.
    ''' </summary>
    Public Enum genmOyaFl
        Ko = 0
        Oya = 1
    End Enum

    ''' <summary>
    ''' Values 1 to 4, none at 0.
    ''' </summary>
    Public Enum genmSaibanHou
        Nyuryoku = 1
        Tuki = 2
        Nen = 3
        EikyuRenban = 4
    End Enum

    Public Enum genmSeiqFl
        Mi = 0
        Sumi = 1
    End Enum

    Public Enum genmSetOyakoFl
        Nasi = 0
        Oya = 1
        Ko = 2
    End Enum

    Public Enum genmShaFl
        Mi = 0
        Sumi = 1
    End Enum

    Public Enum genmSimeType
        Tuki = 0
        Syu = 1
        Tudo = 2
    End Enum

    Public Enum genmSirhinTankaKbn
        NoUse = 0
        SirHin = 1
    End Enum

    Public Enum genmSirskSyubetu
        Common = 0
        Jisya = 1
    End Enum

    ''' <summary>
    ''' HyojunUri is 0 here and in genmTokskTkaSyurui, but 1 to 3 name different members in the two
    ''' enums.
    ''' </summary>
    Public Enum genmSirskTkaSyurui
        HyojunUri = 0
        HyojunSir = 1
        HyojunGenka = 2
        SaisyuSirTka = 3
    End Enum

    Public Enum genmSiwakeBmn
        Nasi = 0
        Ari = 1
    End Enum

    Public Enum genmSiwakeFl
        Nasi = 0
        Ari = 1
    End Enum

    Public Enum genmSokudenFl
        Kinou = 0
        Sokuden = 1
    End Enum

    Public Enum genmSoukoKbn
        ZaikoNotNeed = 0
        Jisya = 1
        Azuke = 2
    End Enum

    Public Enum genmSunpouInjiFl
        InjiOff = 0
        InjiOn = 1
    End Enum

    Public Enum genmSurKanriKbn
        KanriSur = 0
        KanriJur = 1
    End Enum

    Public Enum genmSyukkaFl
        Mi = 0
        All = 1
        Itibu = 2
    End Enum

    Public Enum genmTankaUpdFl
        Nasi = 0
        Kousin = 1
    End Enum

    ''' <summary>
    ''' Codes 0 to 3 plus Nasi at 9. As in genmZeiKeisan, "none" is 9 and the zero value is a real
    ''' setting, here SeiqSoto.
    ''' </summary>
    Public Enum genmTaxProcFl
        SeiqSoto = 0
        DenSoto = 1
        DenUti = 2
        DenMeisaiSoto = 3
        Nasi = 9
    End Enum

    Public Enum genmTensoFl
        Mi = 0
        Sumi = 1
        Henko = 2
    End Enum

    Public Enum genmTesuuryoFl
        Touhou = 0
        Senpou = 1
    End Enum

    Public Enum genmTokhinTankaKbn
        NoUse = 0
        TokHin = 1
        TokNouHin = 2
    End Enum

    Public Enum genmTokskSyubetu
        Common = 0
        Jisya = 1
    End Enum

    ''' <summary>
    ''' Codes 0 to 5 with no gaps. UriTka1 to UriTka4 take the numbers of their own suffixes.
    ''' </summary>
    Public Enum genmTokskTkaSyurui
        HyojunUri = 0
        UriTka1 = 1
        UriTka2 = 2
        UriTka3 = 3
        UriTka4 = 4
        SaisyuUriTka = 5
    End Enum

    ''' <summary>
    ''' Both (3) equals Kasi (1) Or Kari (2) bitwise. The enum has no Flags attribute, so only the
    ''' four listed values are members, and 3 converts to the name Both.
    ''' </summary>
    Public Enum genmUtiwakeFl
        Nasi = 0
        Kasi = 1
        Kari = 2
        Both = 3
    End Enum

    Public Enum genmWariKbn
        Tanka = 0
        Ritu = 1
    End Enum

    Public Enum genmYoteiSurYouhi
        NotNeed = 0
        Need = 1
    End Enum

    Public Enum genmYukoZaikoKbn
        No = 0
        Yes = 1
    End Enum

    Public Enum genmZaikoNagasaYouhi
        Need = 0
        NotNeed = 1
    End Enum

    Public Enum genmZaikoYouhi
        NotNeed = 0
        Need = 1
    End Enum

    ''' <summary>
    ''' Codes 1 to 4, then Sonota at 9. No member is 0.
    ''' </summary>
    Public Enum genmZeibun
        Uri = 1
        Sir = 2
        YukaSyoken = 3
        Kasidaore = 4
        Sonota = 9
    End Enum

    Public Enum genmZeidenFl
        NrmLine = 0
        ZeiLine = 1
    End Enum
#End Region

#Region "伝票の列挙体"
    ''' <summary>
    ''' JYU_NO, MIT_NO and HTU_NO are 9 wherever they appear, equal to GC_DATA_NO_KETA_MAX, the
    ''' digit count of the largest data number.
    ''' </summary>
    Public Enum gbytJyuHd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        JYU_NO = 9D             'GC_BYTE_DEN_NO
        MIT_NO = 9D             'GC_BYTE_DEN_NO
        SETL_YMD = 8D           'GC_BYTE_KIHON_DAY
        DEN_YMD = 8D            'GC_BYTE_KIHON_DAY
        NOUKI_YMD = 8D          'GC_BYTE_KIHON_DAY
        TIKU_CD = 4D            'GC_BYTE_TIKU_CD
        ''' <summary>
        ''' TOKSK_TNO is 20, the same number as GC_BYTE_TOKSKTNO above.
        ''' </summary>
        TOKSK_TNO = 20D         'GC_BYTE_TOKSK_TNO
        TOKSK_CD = 14D          'GC_BYTE_TOKSK_CD
        TOKSK_NM1 = 100D        'GC_BYTE_TOKSK_NM1
        TOKSK_NM2 = 100D        'GC_BYTE_TOKSK_NM2
        ''' <summary>
        ''' GOTANTOU is 20, the same number as GC_BYTE_GOTNTO.
        ''' </summary>
        GOTANTOU = 20D          'GC_BYTE_GOTANTO
        TAN_CD = 4D             'GC_BYTE_TAN_CD
        BUKA_CD = 4D            'GC_BYTE_BUKA_CD
        JIGYOU_CD = 2D          'GC_BYTE_JIGYOU_CD
        ''' <summary>
        ''' PROJ_CD is 7 and KENMEI is 40, the latter equal to GC_BYTE_KENMEI. Both lengths recur in
        ''' gbytMitHd, gbytSirHd, gbytUriHd and gbytHtuHd.
        ''' </summary>
        PROJ_CD = 7D            'GC_BYTE_PROJ_CD
        KENMEI = 40D            'GC_BYTE_KENMEI
        NOUNYU_CD = 14D         'GC_BYTE_NOUNYU_CD
        NOUNYU_NM1 = 100D       'GC_BYTE_NOUNYU_NM1
        NOUNYU_NM2 = 100D       'GC_BYTE_NOUNYU_NM2
        POST_NO = 8D            'GC_BYTE_POST_NO
        ADR1 = 100D             'GC_BYTE_ADR1
        ADR2 = 100D             'GC_BYTE_ADR2
        TELNO = 15D             'GC_BYTE_TELNO
        TEKI_CD = 7D            'GC_BYTE_TEKI_CD
        TEKI_NM1 = 20D          'GC_BYTE_TEKI_NM1
        TEKI_NM2 = 20D          'GC_BYTE_TEKI_NM2
        ''' <summary>
        ''' MEMO is 200, the largest length in this module, and every header that has MEMO uses 200.
        ''' </summary>
        MEMO = 200D             'GC_BYTE_MEMO
    End Enum

    ''' <summary>
    ''' DENKU_CD is 3, equal to GC_BYTE_DENKU_CD, here and in every other enum that declares it.
    ''' </summary>
    Public Enum gbytJyuBd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        JYU_NO = 9D             'GC_BYTE_DEN_NO
        MIT_NO = 9D             'GC_BYTE_DEN_NO
        DENKU_CD = 3D           'GC_BYTE_DENKU_CD
        SOUKO_CD = 4D           'GC_BYTE_SOUKO_CD
        HIN_CD = 20D            'GC_BYTE_HIN_CD
        HIN_NM1 = 40D           'GC_BYTE_HIN_NM
        KIKAKU = 20D            'GC_BYTE_KIKAKU
        HIN_SYU_CD = 3D         'GC_BYTE_HIN_SYU_CD
        KAZEI_CD = 3D           'GC_BYTE_KAZEI_CD
        TANI_NM = 4D            'GC_BYTE_TANI_NM
        NOUKI_YMD = 8D          'GC_BYTE_KIHON_DAY
        ''' <summary>
        ''' BIKOU is 20 in gbytJyuBd, gbytMitBd, gbytSirBd, gbytUriBd, gbytHtuBd, gbytShaBd and
        ''' gbytNyuknBd, but 40 in gbytNyusyuBd and in the masters.
        ''' </summary>
        BIKOU = 20D             'GC_BYTE_BIKOU
        SIRSK_CD = 14D          'GC_BYTE_SIRSK_CD
        '発注№
        HTU_NO = 9D             'GC_BYTE_DEN_NO
    End Enum

    ''' <summary>
    ''' Same members and lengths as gbytJyuHd, except that JYU_NO is absent and JYU_KAKUDO (4) is
    ''' added at the end.
    ''' </summary>
    Public Enum gbytMitHd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        MIT_NO = 9D             'GC_BYTE_DEN_NO
        SETL_YMD = 8D           'GC_BYTE_KIHON_DAY
        DEN_YMD = 8D            'GC_BYTE_KIHON_DAY
        NOUKI_YMD = 8D          'GC_BYTE_KIHON_DAY
        TIKU_CD = 4D            'GC_BYTE_TIKU_CD
        TOKSK_TNO = 20D         'GC_BYTE_TOKSK_TNO
        TOKSK_CD = 14D          'GC_BYTE_TOKSK_CD
        TOKSK_NM1 = 100D        'GC_BYTE_TOKSK_NM1
        TOKSK_NM2 = 100D        'GC_BYTE_TOKSK_NM2
        GOTANTOU = 20D          'GC_BYTE_GOTANTO
        TAN_CD = 4D             'GC_BYTE_TAN_CD
        BUKA_CD = 4D            'GC_BYTE_BUKA_CD
        JIGYOU_CD = 2D          'GC_BYTE_JIGYOU_CD
        PROJ_CD = 7D            'GC_BYTE_PROJ_CD
        KENMEI = 40D            'GC_BYTE_KENMEI
        NOUNYU_CD = 14D         'GC_BYTE_NOUNYU_CD
        NOUNYU_NM1 = 100D       'GC_BYTE_NOUNYU_NM1
        NOUNYU_NM2 = 100D       'GC_BYTE_NOUNYU_NM2
        POST_NO = 8D            'GC_BYTE_POST_NO
        ADR1 = 100D             'GC_BYTE_ADR1
        ADR2 = 100D             'GC_BYTE_ADR2
        TELNO = 15D             'GC_BYTE_TELNO
        TEKI_CD = 7D            'GC_BYTE_TEKI_CD
        TEKI_NM1 = 20D          'GC_BYTE_TEKI_NM1
        TEKI_NM2 = 20D          'GC_BYTE_TEKI_NM2
        MEMO = 200D             'GC_BYTE_MEMO
        JYU_KAKUDO = 4D             '受注確度

    End Enum

    ''' <summary>
    ''' Matches gbytJyuBd member for member, minus JYU_NO.
    ''' </summary>
    Public Enum gbytMitBd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        MIT_NO = 9D             'GC_BYTE_DEN_NO
        DENKU_CD = 3D           'GC_BYTE_DENKU_CD
        SOUKO_CD = 4D           'GC_BYTE_SOUKO_CD
        HIN_CD = 20D            'GC_BYTE_HIN_CD
        HIN_NM1 = 40D           'GC_BYTE_HIN_NM
        KIKAKU = 20D            'GC_BYTE_KIKAKU
        HIN_SYU_CD = 3D         'GC_BYTE_HIN_SYU_CD
        KAZEI_CD = 3D           'GC_BYTE_KAZEI_CD
        TANI_NM = 4D            'GC_BYTE_TANI_NM
        NOUKI_YMD = 8D          'GC_BYTE_KIHON_DAY
        BIKOU = 20D             'GC_BYTE_BIKOU
        SIRSK_CD = 14D          'GC_BYTE_SIRSK_CD
        HTU_NO = 9D             'GC_BYTE_DEN_NO
    End Enum

    ''' <summary>
    ''' gbytSha and gbytSeiq share the layout 4, 14, 8, 8, 2, 1, 3, with the partner code of 14 in
    ''' the second column.
    ''' </summary>
    Public Enum gbytSha
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        SIRSK_CD = 14D          '仕入先CD
        SIH_SIMYMD = 8D         '仕入締め日付
        KET_YMD = 8D            '決済日(仕入合計)年月日
        JIGYOU_CD = 2D          '事業CD
        ''' <summary>
        ''' DEN_BNR_CD is 1, the same number as GC_BYTE_DEN_BNR_CD and gbytHinSyu.DEN_BNR_CD.
        ''' </summary>
        DEN_BNR_CD = 1D         '伝票種別
        DENKU_CD = 3D           '伝票区分
    End Enum

    Public Enum gbytSeiq
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        TOKSK_CD = 14D          '得意先CD
        SEIQ_YMD = 8D
        KAISYU_YMD = 8D         '回収年月日
        JIGYOU_CD = 2D          '事業CD
        DEN_BNR_CD = 1D         '伝票種別
        DENKU_CD = 3D           '伝票区分
    End Enum

    ''' <summary>
    ''' gbytSirsha and gbytUrinyukn share the layout 4, 14, 8, 8, 8, 2, 1, 3, differing only in the
    ''' name of the partner column.
    ''' </summary>
    Public Enum gbytSirsha
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        SIRSK_CD = 14D          '仕入先CD
        SETL_YMD = 8D           '決済日
        MON_SIMYMD = 8D         '締め日
        DEN_YMD = 8D            '伝票日付
        JIGYOU_CD = 2D          '事業CD
        DEN_BNR_CD = 1D         '伝票種別
        DENKU_CD = 3D           '伝票区分
    End Enum

    Public Enum gbytUrinyukn
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        TOKSK_CD = 14D          '得意先CD
        SETL_YMD = 8D           '決済日
        MON_SIMYMD = 8D         '締め日
        DEN_YMD = 8D            '伝票日付
        JIGYOU_CD = 2D          '事業CD
        DEN_BNR_CD = 1D         '伝票種別
        DENKU_CD = 3D           '伝票区分
    End Enum

    ''' <summary>
    ''' gbytShaHd and gbytNyuknHd hold the same lengths in the same order, with SIRSK_CD here where
    ''' that enum has TOKSK_CD.
    ''' </summary>
    Public Enum gbytShaHd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        SETL_YMD = 8D           '決済日
        MON_SIMYMD = 8D         '締め日
        DEN_YMD = 8D            '伝票日付
        SIRSK_CD = 14D          '仕入先CD
        TAN_CD = 4D             '担当者CD
        BUKA_CD = 4D            '部課CD
        JIGYOU_CD = 2D          '事業CD 
        SIME_YMD = 8D           '締め年月日
        KAISYU_YMD = 8D         '回収年月日
        TEKI_CD = 7D            '摘要コード
        TEKI_NM1 = 20D          '摘要
        TEKI_NM2 = 20D          '摘要
    End Enum

    ''' <summary>
    ''' gbytShaBd and gbytNyuknBd are identical: 4, 3, 3, 10, 8, 4, 20.
    ''' </summary>
    Public Enum gbytShaBd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        DENKU_CD = 3D           '伝票区分
        KAZEI_CD = 3D           '課税区分CD
        ''' <summary>
        ''' TEG_NO is 10, the same length as KOZA_NO in gbytKoza.
        ''' </summary>
        TEG_NO = 10D            '手形No.
        TEG_YMD = 8D            '手形期日
        KOZA_CD = 4D            '口座CD
        BIKOU = 20D             '備考
    End Enum

    Public Enum gbytNyuknHd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        SETL_YMD = 8D           '決済日
        MON_SIMYMD = 8D         '締め日
        DEN_YMD = 8D            '伝票日付
        TOKSK_CD = 14D          '得意先
        TAN_CD = 4D             '担当者CD
        BUKA_CD = 4D            '部課
        JIGYOU_CD = 2D          '事業CD 
        SIME_YMD = 8D           '締め年月日
        KAISYU_YMD = 8D         '回収年月日
        TEKI_CD = 7D            '摘要コード
        TEKI_NM1 = 20D          '摘要
        TEKI_NM2 = 20D          '摘要
    End Enum

    Public Enum gbytNyuknBd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        DENKU_CD = 3D           '伝票区分
        KAZEI_CD = 3D           '課税区分CD
        TEG_NO = 10D            '手形No.
        TEG_YMD = 8D            '手形期日
        KOZA_CD = 4D            '口座CD
        BIKOU = 20D             '備考

    End Enum

    ''' <summary>
    ''' NYUSOUKO_CD and SYUSOUKO_CD are both 4, the length of SOUKO_CD, so either column holds any
    ''' warehouse code.
    ''' </summary>
    Public Enum gbytNyusyuHd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        SETL_YMD = 8D           '決済日
        MON_SIMYMD = 8D         '締め日
        JYU_NO = 9D            '受注№
        DEN_YMD = 8D            '伝票日付
        DENKU_CD = 3D           '伝票区分
        NYUSOUKO_CD = 4D        '入庫倉庫CD
        SYUSOUKO_CD = 4D        '出庫倉庫CD
        TAN_CD = 4D             '担当者CD
        BUKA_CD = 4D            '部課
        JIGYOU_CD = 2D          '事業CD 
        TEKI_CD = 7D            '摘要コード
        TEKI_NM1 = 20D          '摘要
        TEKI_NM2 = 20D          '摘要
        MEMO = 200D             'GC_BYTE_MEMO
    End Enum

    Public Enum gbytNyusyuBd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        DENKU_CD = 3D           '伝票区分
        SOUKO_CD = 4D           '倉庫コード
        JYU_NO = 9D             '受注№ 
        HIN_CD = 20D            '品目コード
        ''' <summary>
        ''' LOT_NO is 12, the same number as GC_LOT_NO. gbytSirBd and gbytUriBd also use 12.
        ''' </summary>
        LOT_NO = 12D            'ロットno
        HIN_NM1 = 40D           '品目名
        KIKAKU = 20D            '規格
        HIN_SYU_CD = 3D         '品種CD 
        BIKOU = 40D             '備考
        KAZEI_CD = 3D           '課税区分CD
        TANI_NM = 4D            '単位名
    End Enum

    ''' <summary>
    ''' TOKSK_CD (14) and HTU_NO (9) sit beside SIRSK_CD in this header. KESI_YMD appears here and
    ''' in gbytSirBd, gbytUriHd and gbytUriBd, always at 8.
    ''' </summary>
    Public Enum gbytSirHd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        SETL_YMD = 8D           '決済日
        MON_SIMYMD = 8D         '締め日
        DEN_YMD = 8D            '伝票日付
        TIKU_CD = 4D            '地区CD
        SIRSK_CD = 14D          '仕入先CD
        SIRSK_NM1 = 100D        '仕入先名1
        SIRSK_NM2 = 100D        '仕入先名2
        GOTANTOU = 20D          '御取引先
        JYU_NO = 9D             '受注№
        TOKSK_CD = 14D          '特殊取引先CD
        HTU_NO = 9D             '発注№
        TAN_CD = 4D             '担当者CD
        BUKA_CD = 4D            '部課CD
        JIGYOU_CD = 2D          '事業CD
        PROJ_CD = 7D            '案件コード
        KENMEI = 40D            '件名
        CHOKUSO_CD = 14D        '直送先CD
        CHOKUSO_NM1 = 100D      '直送先１
        CHOKUSO_NM2 = 100D      '直送先２
        POST_NO = 8D            '郵便番号
        ADR1 = 100D             '住所１
        ADR2 = 100D             '住所２
        TELNO = 15D             '電話番号
        SIME_YMD = 8D            '締め年月日
        KAISYU_YMD = 8D          '回収年月日
        TEKI_CD = 7D             '摘要コード
        TEKI_NM1 = 20D           '摘要１
        TEKI_NM2 = 20D           '摘要２
        KESI_YMD = 8D            '抹消日
        MEMO = 200D              'GC_BYTE_MEMO
    End Enum

    Public Enum gbytSirBd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        DENKU_CD = 3D                 '伝票区分
        JYU_NO = 9D                   'GC_BYTE_DEN_NO          '受注№
        HTU_NO = 9D                   'GC_BYTE_DEN_NO          '発注№
        SOUKO_CD = 4D                 'GC_BYTE_SOUKO_CD
        HIN_CD = 20D                  '品目コード
        LOT_NO = 12D                  'ロットno
        HIN_NM1 = 40D                 '品目名
        KIKAKU = 20D                  '規格
        HIN_SYU_CD = 3D               '品種CD
        KAZEI_CD = 3D                 '課税区分CD
        TANI_NM = 4D                  '単位
        BIKOU = 20D             '備考
        KESI_YMD = 8D
    End Enum

    ''' <summary>
    ''' HAIT_YMD appears in no other length enum. Like every date column, it is 8.
    ''' </summary>
    Public Enum gbytUriHd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        SETL_YMD = 8D           '決済日
        MON_SIMYMD = 8D         '締め日
        DEN_YMD = 8D           '伝票日付
        HAIT_YMD = 8D          '配賦日付
        NOUKI_YMD = 8D         '計上日
        TIKU_CD = 4D           '地区CD
        TOKSK_CD = 14D           '得意先CD
        TOKSK_NM1 = 100D           '得意先名1
        TOKSK_NM2 = 100D           '得意先名2
        UNSOU_CD = 14D         '運送CD
        SOUFU_CD = 14D         '送付先CD
        GOTANTOU = 20D         '御取引先
        JYU_NO = 9D                 '受注№
        TOKSK_TNO = 20D          '得意先取引№
        TAN_CD = 4D                 '担当者CD
        BUKA_CD = 4D                '部課CD
        JIGYOU_CD = 2D              '事業CD 
        PROJ_CD = 7D                '案件コード
        KENMEI = 40D             '件名
        NOUNYU_CD = 14D       '納入先CD
        NOUNYU_NM1 = 100D     '納入先名1
        NOUNYU_NM2 = 100D     '納入先名2
        POST_NO = 8D                'GC_BYTE_POST_NO
        ADR1 = 100D                 'GC_BYTE_ADR1
        ADR2 = 100D               'GC_BYTE_ADR2
        TELNO = 15D                 'GC_BYTE_TELNO
        SIME_YMD = 8D               '締め年月日
        KAISYU_YMD = 8D             '回収年月日
        TEKI_CD = 7D                '摘要コード
        TEKI_NM1 = 20D              '摘要１
        TEKI_NM2 = 20D              '摘要２
        MEMO = 200D                 'GC_BYTE_MEMO
        KESI_YMD = 8D               '抹消日
    End Enum

    ''' <summary>
    ''' Carries LOT_NO (12) and SIRSK_CD (14) at the same lengths as gbytSirBd and gbytSirsk.
    ''' </summary>
    Public Enum gbytUriBd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        DENKU_CD = 3D           '伝票区分
        JYU_NO = 9D             '受注№
        SOUKO_CD = 4D           '倉庫コード
        HIN_CD = 20D            '品目コード
        LOT_NO = 12D            'ロットno
        HIN_NM1 = 40D           '品目名1
        KIKAKU = 20D            '規格
        HIN_SYU_CD = 3D         '品種CD 
        KAZEI_CD = 3D           '課税区分 
        TANI_NM = 4D            '単位
        NOUKI_YMD = 8D          '納期
        BIKOU = 20D             '備考
        SIRSK_CD = 14D          '仕入先
        KESI_YMD = 8D           '抹消日
    End Enum

    ''' <summary>
    ''' Nine columns of 4 + 4 + 20 + 8 + 8 + 8 + 8 + 1 + 3 take 64 positions when laid end to end.
    ''' </summary>
    Public Enum gbytSoukoHin
        KAISYA_CD = 4D
        SOUKO_CD = 4D           '倉庫CD
        HIN_CD = 20D            '品目コード
        SETL_YMD = 8D           '決済日
        MON_SIMYMD = 8D         '締め日
        DEN_YMD = 8D            '伝票年月日
        INOUT_YMD = 8D          '入出庫年月日
        DEN_BNR_CD = 1D         '伝票種別
        DENKU_CD = 3D           '伝票区分

    End Enum

#End Region

#Region "発注の列挙対"
    ''' <summary>
    ''' The supplier, GOTANTOU, direct-delivery, address and note columns have the same lengths as
    ''' the like-named members of gbytSirHd.
    ''' </summary>
    Public Enum gbytHtuHd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        HTU_NO = 9D             '発注№
        JYU_NO = 9D             '受注№
        TOKSK_CD = 14D          '得意先CD
        SETL_YMD = 8D           '決済日
        DEN_YMD = 8D            '伝票日付
        NOUKI_YMD = 8D          '納期日付
        TIKU_CD = 4D            '地区CD
        SIRSK_CD = 14D          '仕入先CD
        SIRSK_NM1 = 100D        '仕入先名1
        SIRSK_NM2 = 100D        '仕入先名2
        GOTANTOU = 20D          '御取引先
        TAN_CD = 4D             '担当者CD
        BUKA_CD = 4D            '部課CD
        JIGYOU_CD = 2D          '事業CD
        PROJ_CD = 7D            '案件コード
        KENMEI = 40D            '件名
        CHOKUSO_CD = 14D        '直送先CD
        CHOKUSO_NM1 = 100D      '直送先１
        CHOKUSO_NM2 = 100D      '直送先２
        POST_NO = 8D            '郵便番号
        ADR1 = 100D             '住所１
        ADR2 = 100D             '住所２
        TELNO = 15D             '電話番号
        TEKI_CD = 7D            '摘要コード
        TEKI_NM1 = 20D          '摘要１
        TEKI_NM2 = 20D          '摘要２
        MEMO = 200D             'GC_BYTE_MEMO
    End Enum

    ''' <summary>
    ''' Same item-line lengths as gbytMitBd up to BIKOU, with HTU_NO in place of MIT_NO and no
    ''' SIRSK_CD or trailing HTU_NO.
    ''' </summary>
    Public Enum gbytHtuBd
        KAISYA_CD = 4D          'GC_BYTE_KAISYA_CD
        HTU_NO = 9D             '発注№
        DENKU_CD = 3D           '伝票区分
        SOUKO_CD = 4D           '倉庫コード
        HIN_CD = 20D            '品目コード
        HIN_NM1 = 40D           '品目名1
        KIKAKU = 20D            '規格
        HIN_SYU_CD = 3D         '品種CD
        KAZEI_CD = 3D           '課税区分CD
        TANI_NM = 4D            '単位
        NOUKI_YMD = 8D          '納期
        BIKOU = 20D             '備考
    End Enum
#End Region

End Module
