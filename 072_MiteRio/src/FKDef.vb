' Holds the shared constants, enumerations and one structure that fix numeric limits, flag codes
' and per-column sizes; there are no methods and no runtime state. Limits come as MAX/MIN pairs
' plus a digit-count constant, so a value can be checked by its range or by its digit length. Each
' flag enum pins an integer code to each case, and the Find variants repeat a plain enum's codes
' and add All = -1 as a no-filter value. The gbyt enums give one size per column-like member name,
' in the same units as the GC_BYTE_ constants, and many members share a value. Under Option Strict
' On an Integer must be converted explicitly (CType) into any of these enums, while
' enum-to-Integer widens implicitly.
Option Strict On
Option Explicit On

''' <summary>
''' As a Public Module, every constant, enum and the structure here can be used anywhere in the
''' project without a FKDef. prefix. If another module in scope declares a member with the same
''' name, callers must qualify it, because an unqualified use becomes ambiguous.
''' </summary>
Public Module FKDef

    'データ番号の上限、下限
    Public Const GC_DATA_NO_MAX As Integer = 999999999
    ''' <summary>
    ''' Zero is outside the range, so the Integer default of 0 (for example the DATA_NO of a freshly
    ''' created typSaiban) fails a GC_DATA_NO_MIN check until it is assigned.
    ''' </summary>
    Public Const GC_DATA_NO_MIN As Integer = 1
    ''' <summary>
    ''' Nine digits matches 999999999 exactly, and it is the same size as JYU_NO, MIT_NO, HTU_NO and
    ''' KENSYU_NO in the gbyt enums. Any 9-digit number stays below Integer.MaxValue (2147483647),
    ''' so a digit check never lets through a value that overflows Integer.
    ''' </summary>
    Public Const GC_DATA_NO_KETA_MAX As Integer = 9

    '行番号の上限、下限
    Public Const GC_LINE_NO_MAX As Integer = 255
    ''' <summary>
    ''' 255 is also Byte.MaxValue, so every line number in 1..255 fits a Byte.
    ''' </summary>
    Public Const GC_LINE_NO_MIN As Integer = 1
    ''' <summary>
    ''' Three digits admits 999, but the maximum is 255. A digit-length check alone therefore passes
    ''' 256..999, and the range check against GC_LINE_NO_MAX is what rejects them.
    ''' </summary>
    Public Const GC_LINE_NO_KETA_MAX As Integer = 3

    '検索方法
    Public Enum genmSaibanHou
        ''' <summary>
        ''' Codes start at 1, so 0 matches no member. That includes the default SAIBANHOU of a new
        ''' typSaiban; [Enum].IsDefined(GetType(genmSaibanHou), 0) returns False.
        ''' </summary>
        Nyuryoku = 1
        Tuki = 2
        Nen = 3
        EikyuRenban = 4
    End Enum
    '採番情報
    Public Structure typSaiban
        ''' <summary>
        ''' Dim inside a Structure declares a Public field, so all five fields are open to callers.
        ''' As a value type, assigning a typSaiban copies all five fields, and New leaves every
        ''' field at 0, including SAIBANHOU, which then holds no named genmSaibanHou code.
        ''' </summary>
        Dim DATA_NO As Integer
        Dim SAIBANHOU As genmSaibanHou
        Dim DEN_NO As Integer
        Dim MIN_NO As Integer
        Dim MAX_NO As Integer
    End Structure
    Public Enum genmHaihenFl
        ''' <summary>
        ''' Codes run 0..3 without gaps, so a value converted to Integer can index a four-slot array
        ''' directly.
        ''' </summary>
        UriHaitatu = 0
        UriHenkyaku = 1
        SirHaitatu = 2
        SirHenkyaku = 3
    End Enum
    '調整配分方法(0:なし, 1:超過, 2:率)
    Public Enum genmHaibunHouFl
        Nasi = 0
        Over = 1
        Ritu = 2
    End Enum
    Public Enum genmMitLossFl
        ''' <summary>
        ''' Taisyogai jumps to 9, leaving 2..8 unnamed. A test such as value &lt;&gt; Sittyu is true
        ''' for Taisyogai as well as for NotSittyu.
        ''' </summary>
        NotSittyu = 0
        Sittyu = 1
        Taisyogai = 9
    End Enum
    '請求FL(0:未請求, 1:請求済み)
    Public Enum genmSeiqFl
        Mi = 0
        Sumi = 1
    End Enum
    '結合FL(0:未実行, 1:一部, 2:全部)
    Public Enum genmKesiFl
        ''' <summary>
        ''' Here Itibu = 1 and All = 2; genmNyuukaFl and genmSyukkaFl use the reverse (All = 1,
        ''' Itibu = 2). Converting between them by number therefore turns a partial state into a
        ''' full one, so map by name.
        ''' </summary>
        Mi = 0
        Itibu = 1
        All = 2
    End Enum
    '額端数処理方法FL(0:切り捨て, 1:切り上げ, 2:四捨五入)
    Public Enum genmKngHsuFl
        ''' <summary>
        ''' Up_2dan and UpDown_2dan keep the final digit of Up and UpDown (11 Mod 10 = 1, 12 Mod 10
        ''' = 2). genmTaxHsuFl shares only 0..2, so CType of 11 or 12 into it yields a value with no
        ''' named member; no exception is raised.
        ''' </summary>
        Down = 0
        Up = 1
        UpDown = 2
        Up_2dan = 11
        UpDown_2dan = 12
    End Enum


    '数量_標準小数桁  9999999
    Public Const GC_SUR_MAX As Decimal = 9999999
    ''' <summary>
    ''' The limits are symmetric, so -9999999..9999999 passes. The seven-digit count matches both
    ''' ends because the minus sign adds no digit.
    ''' </summary>
    Public Const GC_SUR_MIN As Decimal = -GC_SUR_MAX
    '数量_標準小数桁 上限、下限  999999
    Public Const GC_IRI_SUR_MAX As Integer = 999999
    ''' <summary>
    ''' Declared Integer, unlike the Decimal limits around it. Comparing a Decimal against it widens
    ''' the constant to Decimal, so under Option Strict On no cast is needed and no fraction is
    ''' lost; 999999 has the six digits its digit constant allows.
    ''' </summary>
    Public Const GC_IRI_SUR_MIN As Integer = -GC_IRI_SUR_MAX
    '数量_標準小数桁  9999999
    Public Const GC_JUR_MAX As Decimal = 9999999
    ''' <summary>
    ''' Same bounds as GC_SUR_MAX/GC_SUR_MIN (±9999999) with the same seven-digit width.
    ''' </summary>
    Public Const GC_JUR_MIN As Decimal = -GC_JUR_MAX
    '単価_小数桁  999999999
    Public Const GC_TANKA_MAX As Decimal = 999999999
    ''' <summary>
    ''' ±999999999 with a nine-digit width; the nine digits fit Integer, but the constant is Decimal
    ''' so fractional unit prices compare directly.
    ''' </summary>
    Public Const GC_TANKA_MIN As Decimal = -GC_TANKA_MAX
    '金額_小数桁  99999999999
    Public Const GC_KIN_MAX As Decimal = 99999999999
    ''' <summary>
    ''' 99999999999 exceeds Integer.MaxValue (2147483647), so the literal is a Long that widens to
    ''' Decimal. An amount at this limit must stay in Decimal or Long, since CInt on it throws
    ''' OverflowException. The width is eleven digits.
    ''' </summary>
    Public Const GC_KIN_MIN As Decimal = -GC_KIN_MAX


    '数量_標準小数＿桁数
    Public Const GC_SUR_KETA_MAX As Integer = 7

    '数量_標準小数桁 上限、下限  999999
    Public Const GC_IRI_SUR_KETA_MAX As Integer = 6

    '数量_標準小数＿桁数
    Public Const GC_JUR_KETA_MAX As Integer = 7
    '単価_小数_桁数
    Public Const GC_TANKA_KETA_MAX As Integer = 9
    '金額_小数_桁数
    Public Const GC_KIN_KETA_MAX As Integer = 11

    '伝票番号_バイト
    Public Const GC_BYTE_DEN_BNR_CD As Integer = 1
    '伝票種区分番号_バイト
    Public Const GC_BYTE_DENKU_CD As Integer = 3
    'セキュリティ_管理PG＿ID値_バイト
    Public Const GC_BYTE_PGID As Integer = 10
    '消費税_課税区分＿バイト
    Public Const GC_BYTE_KAZEI As Integer = 3
    '件名_バイト
    Public Const GC_BYTE_KENMEI As Integer = 40
    '文字数_御担当者_バイト
    Public Const GC_BYTE_GOTNTO As Integer = 20
    '取引先_徳債_バイト
    Public Const GC_BYTE_TOKSKTNO As Integer = 20

    ''' <summary>
    ''' Ten matches TEG_NO in gbytNyuknBd and gbytShaBd.
    ''' </summary>
    Public Const GC_BYTE_TEGNO As Integer = 10



    Public Enum genmBubyoIToriskKbn
        ''' <summary>
        ''' Implicit numbering gives None = 0, Toksk = 1, Sirsk = 2, JyuToksk = 3; inserting a
        ''' member above the end shifts every later code.
        ''' </summary>
        None
        Toksk
        Sirsk
        JyuToksk
    End Enum


    '返品区分
    Public Enum genmHenkKbn
        ''' <summary>
        ''' All here is implicitly 0, not the -1 used by the Find enums, and the other members count
        ''' up 1..4. A value from one of those Find enums converted into this enum therefore lands
        ''' on a different case.
        ''' </summary>
        All
        Hikitori
        CyokuHen
        Tento
        Other
    End Enum

    '区分
    Public Enum genmYukoZaikoKbn
        ''' <summary>
        ''' Implicit codes No = 0 and Yes = 1, so the default of an unset field is No.
        ''' </summary>
        No
        Yes
    End Enum

    Public Enum genmFugoHenkan
        ''' <summary>
        ''' The codes are the signs themselves, so an amount times CInt of the value applies the
        ''' sign: 1200 * CInt(Minus) = -1200, Plus keeps 1200 and Nasi gives 0. genmKasanFugo
        ''' carries the same three codes.
        ''' </summary>
        Nasi = 0
        Plus = 1
        Minus = -1
    End Enum

    '品種CD使用区分
    Public Enum genmHinSyuSiyo
        ''' <summary>
        ''' Shares 0 and 1 with genmSiyoKbn, which adds SiyoTeisi = 2. A genmSiyoKbn value of 2
        ''' converted into this enum has no named member.
        ''' </summary>
        SiyoOff = 0
        SiyoOn = 1
    End Enum

    Public Enum genmHinSyuUtiwakeFl
        Rental = 0
        Kihon = 1
        Untin = 2
        Nenryo = 3
        Hanbai = 4
        Seibi = 5
        Sonota = 6
    End Enum

    Public Enum genmHinSyuBnr
        ''' <summary>
        ''' Hanbai is 0 here but 4 in genmHinSyuUtiwakeFl and 103 in genmSeibiFl. Seibi and Messon
        ''' likewise differ from their namesakes in genmSeibiFl, so convert between these enums by
        ''' name, never by number.
        ''' </summary>
        Hanbai = 0
        Seibi = 41
        Messon = 51

        SystemUse = 61
        SystemUse_KaisiZai = 62
        SystemUse_Jokyaku = 63
        SystemUse_EigyoZai = 91

        ''' <summary>
        ''' Every Rent_ member is 101 or above (up to 141) and every SystemUse member lies in
        ''' 61..91. A test such as value &gt;= 101 therefore selects exactly the Rent_ members among
        ''' those declared.
        ''' </summary>
        Rent_Ikkatu = 101
        Rent_HigimeIkkatu = 102
        Rent_Higime = 111
        Rent_TukigimeOnly = 121
        Rent_TukigimeHiwariNew = 141

    End Enum

    Public Enum genmFindJisyaTasyaFl
        ''' <summary>
        ''' All = -1 means "no filter" beside the real codes 0 and 1. [Enum].GetValues orders
        ''' members by unsigned magnitude, so it lists Jisya, Tasya, then All last, not in
        ''' declaration order.
        ''' </summary>
        All = -1
        Jisya = 0
        Tasya = 1
    End Enum
    ''' <summary>
    ''' Each Find enum from here down repeats a plain enum's codes (genmHenSumiFl, genmKensyuSumiFl,
    ''' genmKakerituYouhi, genmZaikoYouhi, genmKizaiFl) and adds All = -1. A real code therefore
    ''' converts between the pair unchanged, while -1 has no counterpart in the plain enum.
    ''' </summary>
    Public Enum genmFindHenSumiFl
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
        All = -1
        NotNeed = 0
        Need = 1
    End Enum
    Public Enum genmFindKakerituYouhi
        All = -1
        NotNeed = 0
        Need = 1
    End Enum
    Public Enum genmFindZaikoYouhi
        All = -1
        NotNeed = 0
        Need = 1
    End Enum
    ''' <summary>
    ''' Shares LastSir = 1 and SoukoMovingAvg = 12 with genmTanaHou. It adds StandardCost = 0 and
    ''' MovingAvg = 2 but has no 3, so genmTanaHou.ZaikoTnk converted into this enum matches no
    ''' member.
    ''' </summary>
    Public Enum genmFindTanaHou
        All = -1
        StandardCost = 0
        LastSir = 1
        MovingAvg = 2
        SoukoMovingAvg = 12
    End Enum
    Public Enum genmFindKizaiFl
        All = -1
        Sonota = 0
        Car = 1
    End Enum
    ''' <summary>
    ''' Matches genmGenkaHou on 0, 1 and 12; MovingAvg = 2 exists only here, so converting it back
    ''' to genmGenkaHou gives an unnamed value.
    ''' </summary>
    Public Enum genmFindGenkaHou
        All = -1
        StandardCost = 0
        LastSir = 1
        MovingAvg = 2
        SoukoMovingAvg = 12
    End Enum
    Public Enum genmFindSyokeihiKbn

        All = -1
        Normal = 0
        Syokeihi = 1
    End Enum

    ''' <summary>
    ''' Implicit numbering gives SeiqSoto 0, DenSoto 1, DenUti 2, DenMeisaiSoto 3 and GyoSoto 4.
    ''' genmZeiKeisan puts DenpyoUti at 1 and DenpyoSoto at 2, so codes 1 and 2 mean the inner/outer
    ''' cases in opposite order between the two enums.
    ''' </summary>
    Public Enum genmTaxProcFl
        '請求外税
        SeiqSoto
        '伝票外税
        DenSoto
        '伝票内税
        DenUti
        '明細外税 ※ 消費税明細の区分なら「消費税計算方法」と「消費税集計区分」をみて計算する。
        DenMeisaiSoto
        ''' <summary>
        ''' GyoSoto takes 4 by continuing the implicit count, while Nasi is pinned at 9, leaving
        ''' 5..8 unused. A member added after GyoSoto would take 5, not 10.
        ''' </summary>
        GyoSoto
        '消費税明細の区分なし
        Nasi = 9
    End Enum

    '計上元請求先delete区分（0:未更新(計上元請求先BD)、1:更新済み(計上元請求先BD)）
    Public Enum genmKeijoFl
        Mi = 0
        Sumi = 1
    End Enum

    Public Enum genmSeibiFl
        ''' <summary>
        ''' Codes 0..4 are one run and 101..103 another. A range test such as value &gt;= 101 picks
        ''' Messon, Unchin and Hanbai only; Messon is 51 in genmHinSyuBnr.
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

    Public Enum genmZeiRitKbn
        Common = 0
        Keigen = 1
    End Enum

    Public Enum genmZeiSansyutu
        Denpyo = 0
        Gyou = 1
    End Enum

    '車区分（0:なし, 1:乗用, 2:バス, 3:トラック, 4:特殊車, 5:自動2輪車）
    Public Enum genmCarSyuFl
        None = 0
        Normal = 1
        Bus = 2
        Truck = 3
        SpecialCar = 4
        Bike = 5
    End Enum

    '車　軽FL（0:なし, 1:通常, 2:軽）
    Public Enum genmCarKeiFl
        None = 0
        Normal = 1
        Kei = 2
    End Enum


    Public Enum genmKasanFugo
        ''' <summary>
        ''' Same three codes as genmFugoHenkan, so CType between the two by number keeps the
        ''' meaning, and multiplying by the code applies the sign.
        ''' </summary>
        Nasi = 0
        Plus = 1
        Minus = -1
    End Enum

    Public Enum genmHosyoSeqFl
        ''' <summary>
        ''' inValid = 2 is the third state after Syu = 0 and Nyu = 1; a check written as value &lt;=
        ''' Nyu excludes it.
        ''' </summary>
        Syu = 0
        Nyu = 1
        inValid = 2
    End Enum
    Public Enum genmHosyoFromFl
        Haitatu_Bi = 0
        Kaishi_Bi = 1
    End Enum
    Public Enum genmHosyoToFl
        Henkyaku_Bi = 0
        ShuRyo_Bi = 1
    End Enum
    Public Enum genmHosyoTourokusaki
        Toksk = 0
        Hin = 1
    End Enum
    Public Enum genmInpTanKbn
        Master = 0
        Login = 1
    End Enum


    Public Enum genmFbFuriHouFl
        Densin = 0
        Bunsyo = 1
    End Enum

    Public Enum genmKozaSyu
        ''' <summary>
        ''' Codes start at 1, so an unset field of this type holds 0, which is neither Futu nor
        ''' Toza.
        ''' </summary>
        Futu = 1
        Toza = 2
    End Enum

    Public Enum genmFbNyukinSearch
        irainin = 0
        koza = 1
    End Enum

    Public Enum genmFbNyukinFormat
        nyusyu = 0
        nyufuri = 1
    End Enum

    Public Enum genmFbTakoFl
        DokoDoten = 0
        DokoTaten = 1
        Tako = 2
    End Enum

    '手数料負担区分
    Public Enum genmFbTesuryoFl
        Jido = 0
        Kotei = 1
    End Enum

    Public Enum genmSirhinTankaKbn
        NoUse = 0
        SirHin = 1
    End Enum

    Public Enum genmTokhinTankaKbn
        NoUse = 0
        TokHin = 1
    End Enum
    Public Enum genmAkakuroTenkiKbn
        Nasi = 0
        Ari = 1
    End Enum
    Public Enum genmKyokaKbn
        Nasi = 0
        Ari = 1
    End Enum
    Public Enum genmChuPrnFL
        Nasi = 0
        Common = 1
    End Enum

    Public Enum genmIdleValidKbn
        Valid = 0
        InValid = 1
    End Enum
    Public Enum genmFindIdleValidKbn
        ''' <summary>
        ''' Same codes as genmIdleValidKbn plus All = -1, following the Find pattern.
        ''' </summary>
        All = -1
        Valid = 0
        InValid = 1
    End Enum

    Public Enum genmMiharaiOption
        Nasi = 0
        Ari = 1
    End Enum

    Public Enum genmCheck3Type
        ''' <summary>
        ''' Codes rise Nasi &lt; Warning &lt; Err, so the largest of several results, taken
        ''' numerically, is the most severe one by this ordering.
        ''' </summary>
        Nasi = 0
        Warning = 1
        Err = 2
    End Enum

    Public Enum genmExistFl
        NotExist = 0
        Exist = 1
    End Enum

    Public Enum genmFbFl
        Sinai = 0
        Suru = 1
    End Enum

    Public Enum genmGenKakeFl
        ''' <summary>
        ''' None = 0 sits below both payment kinds, so the default of an unset field is None rather
        ''' than Kake.
        ''' </summary>
        None = 0
        Kake = 1
        Cash = 2
    End Enum

    Public Enum genmGenkaHou
        ''' <summary>
        ''' Unlike genmFindGenkaHou there is no MovingAvg = 2; only 0, 1 and 12 are named.
        ''' </summary>
        StandardCost = 0
        LastSir = 1
        SoukoMovingAvg = 12
    End Enum

    Public Enum genmGyoSyuFl
        NrmLine = 0
        KihonLine = 1
    End Enum

    Public Enum genmHaisoDefaultTanto
        Nasi = 0
        FromMaster = 1
        FromDenpyo = 2
    End Enum

    Public Enum genmHikSyubetu
        ''' <summary>
        ''' All is 9 here, not -1 as in genmFindJisyaTasyaFl, though Jisya = 0 and Tasya = 1 agree.
        ''' An All from one enum is therefore an unnamed value in the other.
        ''' </summary>
        Jisya = 0
        Tasya = 1
        All = 9
    End Enum

    Public Enum genmHikitoriPrnFl
        Nasi = 0
        Common = 1
    End Enum

    Public Enum genmHiwariTnkHsuHou
        OnCalcTanka = 0
        OnCalcKin = 1
    End Enum

    Public Enum genmHtuState
        ''' <summary>
        ''' Shares Sittyu = 0 and Mitumori = 1 with genmJyuState and genmMitState. Code 2 is Hattyu
        ''' here but Jutyu in genmJyuState, so a 2 converted between them changes meaning.
        ''' </summary>
        Sittyu = 0
        Mitumori = 1
        Hattyu = 2
    End Enum

    Public Enum genmHukbn
        Karibarai = 1
        Kariuke = 2
    End Enum

    Public Enum genmJisyaTasyaFl
        Jisya = 0
        Tasya = 1
    End Enum

    Public Enum genmJyuState
        Sittyu = 0
        Mitumori = 1
        Jutyu = 2
        Yoyaku = 3
    End Enum

    Public Enum genmJyuSumiFl
        ''' <summary>
        ''' Taisyogai = 9 repeats the pattern of genmMitLossFl: 0 and 1 are the live states and 9
        ''' marks an excluded record.
        ''' </summary>
        MitumoriZan = 0
        JyutyuZumi = 1
        Taisyogai = 9
    End Enum

    Public Enum genmKaikeiSoft
        ''' <summary>
        ''' Code 2 is not declared; members run 0, 1, 3, 4, so a value of 2 converts without error
        ''' but matches no member.
        ''' </summary>
        Nasi = 0
        Yayoi = 1
        Bugyo_i = 3
        Daijin = 4
    End Enum

    Public Enum genmKaisyuSyuFl
        ''' <summary>
        ''' Codes run 0..5 without gaps, with Nasi = 0 as the default of an unset field.
        ''' </summary>
        Nasi = 0
        Furikomi = 1
        Genkin = 2
        Tegata = 3
        Kogitte = 4
        Koufuri = 5
    End Enum

    Public Enum genmKakerituYouhi
        NotNeed = 0
        Need = 1
    End Enum

    Public Enum genmKensyuPrnFl
        Nasi = 0
        Common = 1
    End Enum

    Public Enum genmKensyuSumiFl
        Mi = 0
        Sumi = 1
    End Enum

    Public Enum genmKijynWake
        Over = 0
        Zengaku = 1
    End Enum

    Public Enum genmKikanTnkFl
        Rit = 0
        Tnk = 1
    End Enum

    Public Enum genmKizaiFl
        Sonota = 0
        Car = 1
    End Enum

    Public Enum genmKnskInitJigyou
        Nasi = 0
        LoginJigyou = 1
    End Enum

    Public Enum genmKnskInitSirChokuso
        Nasi = 0
        TanJigyou = 1
        Sirsk = 2
    End Enum

    Public Enum genmKnskInitSirHin
        Nasi = 0
        TanJigyou = 1
        Sirsk = 2
    End Enum

    Public Enum genmKnskInitUriHin
        Nasi = 0
        TanJigyou = 1
        Toksk = 2
    End Enum

    Public Enum genmKnskInitUriNounyu
        Nasi = 0
        TanJigyou = 1
        Toksk = 2
    End Enum

    Public Enum genmLogKbn
        ''' <summary>
        ''' Code 2 is unused, so Update is 3 rather than 2; a code computed as Insert + 1 would
        ''' match nothing.
        ''' </summary>
        Insert = 1
        Update = 3
        Delete = 4
    End Enum

    Public Enum genmMitState
        ''' <summary>
        ''' Declared out of numeric order; [Enum].GetValues returns Sittyu (0), Mitumori (1),
        ''' KariMitumori (10). Codes 0 and 1 agree with genmJyuState and genmHtuState.
        ''' </summary>
        KariMitumori = 10
        Mitumori = 1
        Sittyu = 0
    End Enum

    Public Enum genmNhnPrnFl
        Nasi = 0
        Common = 1
    End Enum

    Public Enum genmNhnSeqPrnFl
        Nasi = 0
        Common = 1
    End Enum

    Public Enum genmNyuImportFl
        none = 0
        fb_import = 2
    End Enum

    Public Enum genmOyaFl
        Ko = 0
        Oya = 1
    End Enum

    Public Enum genmRentMeisType
        ''' <summary>
        ''' AkaMeis = -1 sits below Mihen = 0, so a test value &gt;= Mihen excludes it, and
        ''' GetValues lists it last because it sorts by unsigned magnitude.
        ''' </summary>
        Mihen = 0
        Henzumi = 1
        AkaMeis = -1
    End Enum

    Public Enum genmRirekiKbn
        No = 0
        Yes = 1
    End Enum

    Public Enum genmSekPrnFl
        Nasi = 0
        Common = 1
    End Enum

    Public Enum genmShaFl
        Mi = 0
        Sumi = 1
    End Enum

    Public Enum genmSimeType
        ''' <summary>
        ''' Code 1 is not declared; Tudo is 2.
        ''' </summary>
        Tuki = 0
        Tudo = 2
    End Enum

    Public Enum genmSimeYmdFl
        Uri = 0
        Sitei = 1
    End Enum

    Public Enum genmSiwakeBmn
        Nasi = 0
        Ari = 1
    End Enum

    Public Enum genmSiwakeFl
        Nasi = 0
        Ari = 1
    End Enum

    Public Enum genmSyukeiHou
        SeqSime = 0
        DenYmd = 1
    End Enum

    Public Enum genmSyukkaUriYmd
        StartYmd = 0
        HaitYmd = 1
    End Enum

    Public Enum genmSyuriState
        ''' <summary>
        ''' Sumi = 10 leaves 3..9 free, so value &lt; Sumi covers Yoyaku, Syuri and Maintenance
        ''' together.
        ''' </summary>
        Yoyaku = 0
        Syuri = 1
        Maintenance = 2
        Sumi = 10
    End Enum

    Public Enum genmTanaHou
        ''' <summary>
        ''' Declared in the order 1, 12, 3; GetValues returns LastSir, ZaikoTnk, SoukoMovingAvg, and
        ''' no member has 0.
        ''' </summary>
        LastSir = 1
        SoukoMovingAvg = 12
        ZaikoTnk = 3
    End Enum

    Public Enum genmTanaSurKbn
        Nasi = 0
        Sur = 1
        Jur = 2
        Nagasa = 3
    End Enum

    Public Enum genmTankaUpdFl
        Nasi = 0
        Kousin = 1
    End Enum

    Public Enum genmTaxHsuFl
        ''' <summary>
        ''' The same three codes as the first three of genmKngHsuFl, so those three convert by
        ''' number with the same meaning.
        ''' </summary>
        Down = 0
        Up = 1
        UpDown = 2
    End Enum

    Public Enum genmTensoFl
        ''' <summary>
        ''' Henko = 2 is a third state beyond the Mi/Sumi pair used by genmShaFl and genmSeiqFl.
        ''' </summary>
        Mi = 0
        Sumi = 1
        Henko = 2
    End Enum

    Public Enum genmTesuuryoFl
        Touhou = 0
        Senpou = 1
    End Enum

    Public Enum genmUtiwakeFl
        ''' <summary>
        ''' The codes work as bits: Kasi Or Kari = 3 = Both, and (value And Kasi) &lt;&gt; 0 is true
        ''' for Kasi and for Both. Nasi = 0 carries neither bit.
        ''' </summary>
        Nasi = 0
        Kasi = 1
        Kari = 2
        Both = 3
    End Enum

    Public Enum genmYaku
        None = 0
        OtherJigyoOK = 1
    End Enum

    Public Enum genmZaikoKjn
        DenYmd = 0
        HaitYmd = 1
    End Enum

    Public Enum genmZaikoYouhi
        NotNeed = 0
        Need = 1
    End Enum

    Public Enum genmZeiKeisan
        ''' <summary>
        ''' Codes 3, 4 and 9 agree with genmTaxProcFl. Here 1 is DenpyoUti and 2 is DenpyoSoto,
        ''' which is the reverse of DenSoto = 1 and DenUti = 2 there, so map between the two by
        ''' name.
        ''' </summary>
        Ikkatu = 0
        DenpyoUti = 1
        DenpyoSoto = 2
        DenMeisaiSoto = 3
        GyoSoto = 4
        Nasi = 9
    End Enum

    Public Enum genmZeibun
        ''' <summary>
        ''' Codes 1..4 run in sequence and Sonota jumps to 9; 0 is not named, so an unset field of
        ''' this type has no member.
        ''' </summary>
        Uri = 1
        Sir = 2
        YukaSyoken = 3
        Kasidaore = 4
        Sonota = 9
    End Enum

    Public Enum genmZeidenFl
        ''' <summary>
        ''' Same 0/1 codes as genmGyoSyuFl, with NrmLine = 0 in both.
        ''' </summary>
        NrmLine = 0
        ZeiLine = 1
    End Enum

    '****************************************************
    '   Table定義
    '****************************************************
    Public Enum gbytSeibiTnk
        ''' <summary>
        ''' Each member of a gbyt enum carries a size, read with CInt(gbytSeibiTnk.SEIBI_NM), which
        ''' gives 40. Members share values (KAISYA_CD and SEIBI_BNR_CD are both 4), so ToString or
        ''' [Enum].GetName on 4 cannot be relied on to name a particular member. Every gbyt enum in
        ''' this module begins with KAISYA_CD = 4.
        ''' </summary>
        KAISYA_CD = 4
        SEIBI_BNR_CD = 4
        SEIBI_NM = 40
    End Enum
    Public Enum gbytSeibiBd
        KAISYA_CD = 4
        HIN_CD = 14
        KIKAKU = 20
        BIKOU = 20


        SEIBI_NM = 40
    End Enum
    Public Enum gbytSeibiUriBd
        KAISYA_CD = 4
        HIN_CD = 14
        HIN_NM = 40
        BIKOU = 40

        SIRSK_CD = 14

    End Enum
    Public Enum gbytSeibiHd
        KAISYA_CD = 4
        SOUKO_CD = 4
        SEIBI_YMD = 8

        TAN_CD = 4
        BUKA_CD = 4
        JIGYOU_CD = 2


        TEKI_CD = 7
        TEKI_NM = 40
    End Enum
    Public Enum gbytSeibiBnr
        KAISYA_CD = 4
        SEIBI_BNR_CD = 4
        SEIBI_BNR_NM = 40
    End Enum
    Public Enum gbytKengen
        KAISYA_CD = 4
        TAN_CD = 4
        ''' <summary>
        ''' PG_ID = 10 matches GC_BYTE_PGID.
        ''' </summary>
        PG_ID = 10
    End Enum
    Public Enum gbytTanto
        KAISYA_CD = 4
        TAN_CD = 4
        TAN_NM = 20
        TAN_RM = 10
        BUKA_CD = 4
        PASS = 8
    End Enum

    Public Enum gbytKensyuBd
        KAISYA_CD = 4
        HIN_CD = 14
        KIKAKU = 20
        SIRSK_CD = 14


        SEIBI_OTHER_HIN_NM = 40
        BIKOU = 40
    End Enum

    Public Enum gbytKensyuHd
        KAISYA_CD = 4
        KENSYU_NO = 9
        SOUKO_CD = 4
        KENSYU_YMD = 8
        END_YMD = 8


        TAN_CD = 4
        BUKA_CD = 4
        JIGYOU_CD = 2

        UNCHIN_HIN_CD = 14
        UNCHIN_HIN_NM1 = 40

        MEMO = 200
    End Enum

    Public Enum genmSiyoKbn
        SiyoOff = 0
        SiyoOn = 1
        SiyoTeisi = 2
    End Enum
    Public Enum genmSoukoKbn
        ZaikoNotNeed = 0
        Jisya = 1
        Azuke = 2
        Azukari = 3
    End Enum
    Public Enum genmKouseiHinFl
        Ippan = 0
        KouseiHin = 1
        SetHin = 2
    End Enum

    Public Enum genmSirskSyubetu
        Common = 0
        Jisya = 1
    End Enum

    Public Enum genmSirskTkaSyurui
        HyojunUri = 0
        HyojunSir = 1
        HyojunGenka = 2
    End Enum

    Public Enum genmTokskSyubetu
        Common = 0
        Jisya = 1
    End Enum

    Public Enum genmTokskTkaSyurui
        HyojunUri = 0
        UriTka1 = 1
        UriTka2 = 2
        UriTka3 = 3
        UriTka4 = 4
        UriGenTka = 5
    End Enum

    Public Enum gbytHinBnr
        KAISYA_CD = 4
        HIN_BNR_CD = 4
        HIN_BNR_NM = 40
    End Enum

    Public Enum gbytHin
        KAISYA_CD = 4
        HIN_CD = 14
        HIN_KM = 40
        HIN_NM = 40
        HIN_RM = 20
        JIGYOU_CD = 2
        SOUKO_CD = 4
        HIN_BNR_CD1 = 4
        HIN_BNR_CD2 = 4
        HIN_BNR_CD3 = 4
        HOSYO_NISSU = 27
        HOSYO_NISSU_HI = 99
        HOSYO_TUKISU = 12
        SEIBI_NISSU = 99

        SYUTOKU_YMD = 8
        HIN_SYU_CD = 3
        HIN_KBN1 = 1
        HIN_KBN2 = 1
        HIN_KBN3 = 1
        HIN_KBN4 = 1
        HIN_KBN5 = 1

        ''' <summary>
        ''' Both tax-class sizes equal GC_BYTE_KAZEI (3), as do the KAZEI_CD members of the Bd
        ''' enums.
        ''' </summary>
        KAZEI_URICD = 3
        KAZEI_SIRCD = 3

        TANI_NM = 4
        TOKSK_CD = 14
        SIRSK_CD = 14
        JUR_TANI_NM = 4

        GAZO_PATH = 500
        COMMENT = 500

        BIKOU = 40
        BIKOU2 = 40
        BIKOU3 = 40
        BUGYO_KARI_KMK = 4
        BUGYO_KARI_HJO = 4
        YAYOI_KARI_KMK = 24
        YAYOI_KARI_HJO = 24
        DAIJIN_KARI_KMK = 4
        DAIJIN_KARI_HJO = 4
    End Enum

    Public Enum gbytSirHd
        KAISYA_CD = 4
        SETL_YMD = 8
        MON_SIMYMD = 8
        DEN_YMD = 8
        HAIT_YMD = 8
        SIHSK_CD = 14
        SIRSK_CD = 14
        SIRSK_NM1 = 100
        SIRSK_NM2 = 100
        GOTANTOU = 20
        HTU_NO = 9

        TAN_CD = 4
        BUKA_CD = 4
        JIGYOU_CD = 2

        NOUNYU_CD = 14
        NOUNYU_NM1 = 100
        NOUNYU_NM2 = 100
        POST_NO = 8
        ADR1 = 100
        ADR2 = 100
        TELNO = 15
        SIME_YMD = 8


        TEKI_CD = 7
        TEKI_NM = 40
        MEMO = 200
    End Enum

    Public Enum gbytSirskOuthinCd
        KAISYA_CD = 4
        SIRSK_CD = 14
        HIN_CD = 14
        OUTHIN_CD = 20
        HIN_NM = 40
    End Enum

    Public Enum gbytSirBd
        KAISYA_CD = 4
        ''' <summary>
        ''' DENKU_CD = 3 matches GC_BYTE_DENKU_CD; every DENKU_CD member in these enums uses 3.
        ''' </summary>
        DENKU_CD = 3
        JYU_NO = 9
        HTU_NO = 9
        SOUKO_CD = 4
        HIN_CD = 14
        HIN_NM1 = 40
        KIKAKU = 20
        HIN_SYU_CD = 3
        KAZEI_CD = 3
        TANI_NM = 4
        BIKOU = 40
    End Enum


    Public Enum gbytSirsha
        KAISYA_CD = 4
        SIRSK_CD = 14
        SETL_YMD = 8
        MON_SIMYMD = 8
        DEN_YMD = 8
        JIGYOU_CD = 2
        ''' <summary>
        ''' DEN_BNR_CD = 1 matches GC_BYTE_DEN_BNR_CD, as in gbytSoukoHin, gbytSeiq, gbytSha,
        ''' gbytUrinyukn and gbytHinSyu.
        ''' </summary>
        DEN_BNR_CD = 1
        DENKU_CD = 3
    End Enum

    Public Enum gbytNyuknHd
        KAISYA_CD = 4
        SETL_YMD = 8
        MON_SIMYMD = 8
        DEN_YMD = 8
        TOKSK_CD = 14
        ''' <summary>
        ''' GENBA_CD is 14 here but 6 in gbytGenba, gbytUriHd, gbytJyuHd, gbytSeiq and gbytUrinyukn.
        ''' A code sized to fill this member exceeds those.
        ''' </summary>
        GENBA_CD = 14
        TAN_CD = 4
        BUKA_CD = 4
        JIGYOU_CD = 2
        SIME_YMD = 8
        KAISYU_YMD = 8


        TEKI_CD = 7
        TEKI_NM = 40
    End Enum

    Public Enum gbytNyuknBd
        KAISYA_CD = 4
        DENKU_CD = 3
        KAZEI_CD = 3
        TEG_NO = 10
        TEG_YMD = 8
        KOZA_CD = 7

        BIKOU = 40
    End Enum

    Public Enum gbytShaHd
        KAISYA_CD = 4
        SETL_YMD = 8
        MON_SIMYMD = 8
        DEN_YMD = 8
        SIRSK_CD = 14
        TAN_CD = 4
        BUKA_CD = 4
        JIGYOU_CD = 2
        SIME_YMD = 8
        KAISYU_YMD = 8


        TEKI_CD = 7
        TEKI_NM = 40
    End Enum

    Public Enum gbytShaBd
        KAISYA_CD = 4
        DENKU_CD = 3
        KAZEI_CD = 3
        TEG_NO = 10
        TEG_YMD = 8
        KOZA_CD = 7

        BIKOU = 40
    End Enum

    Public Enum gbytSouko
        KAISYA_CD = 4
        SOUKO_CD = 4
        SOUKO_KM = 30
        SOUKO_NM = 30
        SOUKO_RM = 10
        POST_NO = 8
        ADR1 = 40
        ADR2 = 40
        TELNO = 15
        FAXNO = 15
        SOUKO_BNR_CD = 4
        EIG_TNT_CD = 4
        SOUKO_COLOR = 20

    End Enum

    Public Enum gbytSoukoBnr
        KAISYA_CD = 4
        SOUKO_BNR_CD = 4
        SOUKO_BNR_NM = 10
    End Enum

    Public Enum gbytSoukoHin
        KAISYA_CD = 4
        SOUKO_CD = 4
        HIN_CD = 14
        SETL_YMD = 8
        MON_SIMYMD = 8
        DEN_YMD = 8
        INOUT_YMD = 8
        DEN_BNR_CD = 1
        DENKU_CD = 3
    End Enum

    Public Enum gbytUriBd
        KAISYA_CD = 4
        DENKU_CD = 3
        JYU_NO = 9
        SOUKO_CD = 4
        HIN_CD = 14
        HIN_NM1 = 40
        KIKAKU = 20
        HIN_SYU_CD = 3
        KAZEI_CD = 3
        TANI_NM = 4

        OFF_YMD = 8
        HAIT_KBN = 4
        KIKAN_FROM = 8
        KIKAN_TO = 8

        BIKOU = 40
        SIRSK_CD = 14
    End Enum

    Public Enum gbytUriHd
        KAISYA_CD = 4
        SETL_YMD = 8
        MON_SIMYMD = 8
        DEN_YMD = 8
        START_YMD = 8
        HAIT_YMD = 8
        HAIT_TIME = 5
        HAIT_KBN = 4
        EMD_YMD = 8
        HENK_TIME = 5
        HENK_KBN = 4
        KIKAN = 8
        TOKSK_CD = 14
        TOKSK_NM1 = 100
        TOKSK_NM2 = 100
        GENBA_CD = 6
        GENBA_NM1 = 100
        GENBA_NM2 = 100
        ''' <summary>
        ''' GOTANTOU (20), TOKSK_TNO (20) and KENMEI (40) equal GC_BYTE_GOTNTO, GC_BYTE_TOKSKTNO and
        ''' GC_BYTE_KENMEI respectively.
        ''' </summary>
        GOTANTOU = 20
        JYU_NO = 9
        TOKSK_TNO = 20
        TAN_CD = 4
        BUKA_CD = 4
        JIGYOU_CD = 2
        KENMEI = 40

        POST_NO = 8
        ADR1 = 100
        ADR2 = 100
        TELNO = 15
        SIME_YMD = 8
        KAISYU_YMD = 8
        TEKI_CD = 7
        TEKI_NM = 40
        MEMO = 200
    End Enum

    Public Enum gbytMitTekiyo
        KAISYA_CD = 4
        MITTEKI_CD = 3
        MITTEKI_NM = 32
    End Enum

    Public Enum gbytMitBd
        KAISYA_CD = 4
        MIT_NO = 9
        DENKU_CD = 3
        SOUKO_CD = 4
        HIN_CD = 14
        HIN_NM1 = 40
        KIKAKU = 20
        HIN_SYU_CD = 3
        KAZEI_CD = 3
        TANI_NM = 4
        MEI_START_YMD = 8
        HAIT_KBN = 4
        HENK_KBN = 4
        HENK_YMD = 8
        BIKOU = 40
        SIRSK_CD = 14
    End Enum

    Public Enum gbytMitHd
        KAISYA_CD = 4        '企業コード
        MIT_NO = 9          '見積番号
        DEN_YMD = 8         '伝票日付
        JYU_KAKUDO = 4      '受注確度
        TORIHIKI_CD = 3     '取引様態CD
        TORIHIKI_NM = 32
        YUKOKIGEN_CD = 3    '有効期限CD
        YUKOKIGEN_NM = 32
        NOUNYUKIGEN_CD = 3  '納入期限CD
        NOUNYUKIGEN_NM = 32
        START_YMD = 8       '開始予定日
        HAIT_YMD = 8
        HAIT_TIME = 5
        TOKSK_CD = 14
        TOKSK_NM1 = 100
        TOKSK_NM2 = 100
        GENBA_CD = 6        '現場CD
        GENBA_NM1 = 100
        GENBA_NM2 = 100
        POST_NO = 8
        ADR1 = 100
        ADR2 = 100
        TELNO = 15
        GOTANTOU = 20          '御担当者   
        TOKSK_TNO = 20         '取引先_御担当者
        TAN_CD = 4         '担当者CD
        BUKA_CD = 4         '部課CD
        JIGYOU_CD = 2           '事業CD
        KENMEI = 40     '件名
        TEKI_CD = 7     '摘要CD
        TEKI_NM = 40    '摘要名
        MEMO = 200      'メモ 
    End Enum


    Public Enum gbytTanpin
        KAISYA_CD = 4
        HIN_CD = 14
        KANRI_NO = 20
        SOUKO_CD = 4
        SYUTOKU_YMD = 8
        JOKYAKU_YMD = 8
        SYOZOKU_JIGYOU_CD = 2
        CAR_LISENCE_NO = 20
        CAR_NAME = 20
        CAR_COLOR = 10
        COMMENT = 500
        SOUKO_CD_NOW = 4
    End Enum

    Public Enum gbytSeiq
        KAISYA_CD = 4
        SEQSK_CD = 14
        TOKSK_CD = 14
        GENBA_CD = 6
        SEIQ_YMD = 8
        JIGYOU_CD = 2
        DEN_BNR_CD = 1
        DENKU_CD = 3
    End Enum

    Public Enum gbytSha
        KAISYA_CD = 4
        SIRSK_CD = 14
        SIH_SIMYMD = 8
        JIGYOU_CD = 2
        DEN_BNR_CD = 1
        DENKU_CD = 3
    End Enum

    Public Enum gbytSirHenk
        KAISYA_CD = 4
        HENK_YMD = 8
    End Enum

    Public Enum gbytUriHenk
        KAISYA_CD = 4
        HENK_YMD = 8
    End Enum

    Public Enum gbytSirsk
        KAISYA_CD = 4
        SIRSK_CD = 14
        SIRSK_KM = 100      '2014/08/13
        SIRSK_NM1 = 100
        SIRSK_NM2 = 100
        KEISYO_NM = 4
        SIRSK_RM = 20
        YAYOI_HJO = 24      '弥生補助情報（弥生仕入先コード）
        BUGYO_TORISK = 13   '奉行販売店得意先コード
        DAIJIN_HJO = 4      '大臣補助情報（大臣地区コード）

        POST_NO = 8
        ADR1 = 100
        ADR2 = 100
        TELNO = 15
        FAXNO = 15
        MAIL = 50
        URL = 50
        GOTANTOU = 20

        KAISYU_CD_TUDO = 4
        KAISYU_CD1 = 4
        KAISYU_CD2 = 4
        KAISYU_CD3 = 4
        CHUKET_MD = 4
        CHUKET_KAISYU_CD = 4
        HONKET_MD = 4
        HONKET_KAISYU_CD = 4

        SIRSK_KBN1 = 1

        SIRSK_KBN2 = 1
        SIRSK_KBN3 = 1
        SIRSK_KBN4 = 1
        SIRSK_KBN5 = 1

        JIGYOU_CD = 2
        EIG_TNT_CD = 4
        SIRSK_BNR_CD = 4

        SIHSK_CD = 14
        KOZA_CD = 7
        SOUSAI_TOKSK_CD = 14 '画面入力
        BIKOU = 40 '2014/08/25'画面入力
        BIKOU2 = 40    '備考２
        BIKOU3 = 40    '備考３

        SHA_SIM_YMD = 8 '2014/08/25
        '振込先銀行CD
        FB_BANK_CD = 4
        FB_BANK_NM = 30
        FB_BANK_KN = 15

        FB_SITEN_CD = 3
        FB_SITEN_NM = 30
        FB_SITEN_KN = 15

        FB_KOZA_NO = 7
        FB_KOZA_KN = 30

    End Enum

    Public Enum gbytSirskBnr
        KAISYA_CD = 4
        SIRSK_BNR_CD = 4
        SIRSK_BNR_NM = 10
    End Enum


    Public Enum gbytSirskHinTnk

        KAISYA_CD = 4
        SIRSK_CD = 14
        HIN_CD = 14

    End Enum


    Public Enum gbytTokskHinTnk

        KAISYA_CD = 4
        TOKSK_CD = 14
        HIN_CD = 14

    End Enum


    Public Enum gbytTokskOuthinCd
        KAISYA_CD = 4
        TOKSK_CD = 14
        HIN_CD = 14
        OUTHIN_CD = 20
        HIN_NM = 40
    End Enum

    Public Enum gbytToksk
        KAISYA_CD = 4
        TOKSK_CD = 14
        SEQSK_CD = 14

        NYUKIN_GRP_KBN = 10
        JIGYOU_CD = 2
        EIG_TNT_CD = 4
        TOKSK_BNR_CD = 4
        TOKSK_KM = 100      '2014/08/13
        TOKSK_NM1 = 100
        TOKSK_NM2 = 100
        KEISYO_NM = 4
        TOKSK_RM = 20
        POST_NO = 8
        ADR1 = 100
        ADR2 = 100
        TELNO = 15
        FAXNO = 15
        MAIL = 50
        URL = 50
        GOTANTOU = 20

        KAISYU_CD_TUDO = 4
        KAISYU_CD1 = 4

        CHUKET_MD = 4
        CHUKET_KAISYU_CD = 4
        HONKET_MD = 4
        HONKET_KAISYU_CD = 4
        YAYOI_HJO = 24 '弥生補助情報（弥生仕入先コード）
        BUGYO_TORISK = 13 '奉行販売店得意先コード
        DAIJIN_HJO = 4 '大臣補助情報（大臣地区コード）

        KOZA_CD = 7

        SOUSAI_SIRSK_CD = 14 '画面入力'2014/08/25追加
        IRAININ_NM = 48    '依頼人名


        JIDO_BANK_CD = 4
        JIDO_BANK_NM = 15

        JIDO_SITEN_CD = 3
        JIDO_SITEN_NM = 15

        JIDO_KOZA_NO = 7

        JIDO_MEIGI = 30

        YSN_T_DAY = 8
        YSN_R_DAY = 8


        TOKSK_KBN1 = 1

        TOKSK_KBN2 = 1
        TOKSK_KBN3 = 1
        TOKSK_KBN4 = 1
        TOKSK_KBN5 = 1

        BIKOU = 40
        BIKOU2 = 40    '備考２
        BIKOU3 = 40    '備考３

        SEIQ_SIM_YMD = 8               '請求締め日
        SEIQ_KAKUTEI_YMD = 8           '請求確定日
    End Enum

    Public Enum gbytUrinyukn
        KAISYA_CD = 4
        SEQSK_CD = 14
        TOKSK_CD = 14
        GENBA_CD = 6
        SETL_YMD = 8
        MON_SIMYMD = 8
        DEN_YMD = 8
        JIGYOU_CD = 2
        DEN_BNR_CD = 1
        DENKU_CD = 3
    End Enum

    Public Enum genmGyomuFl
        Uri = 1
        Nyukn = 2
        Sir = 3
        Sha = 4
        Zaiko = 5
    End Enum
    Public Enum genmHenSumiFl
        ZanAri = 0
        Sumi = 1
    End Enum

    Public Enum genmNyuukaFl
        ''' <summary>
        ''' All = 1 and Itibu = 2, the reverse of genmKesiFl (Itibu = 1, All = 2). genmSyukkaFl
        ''' below uses the same codes as this enum.
        ''' </summary>
        Mi = 0
        All = 1
        Itibu = 2
    End Enum
    Public Enum genmSyukkaFl
        Mi = 0
        All = 1
        Itibu = 2
    End Enum

    Public Enum genmNyuShaDenSyuFl
        ''' <summary>
        ''' Normal is the only member, and at 0 it is also the default of any unset field of this
        ''' type.
        ''' </summary>
        Normal = 0
    End Enum

    Public Enum genmJyuRelayFl
        Nasi = 0
        Ari = 1
    End Enum
    Public Enum genmSex
        Man = 0
        Woman = 1
    End Enum

    Public Enum gbytJyuBd
        KAISYA_CD = 4           '企業CD
        JYU_NO = 9              '受領番号
        MIT_NO = 9              '見積番号
        DENKU_CD = 3            '伝票種区分番号
        SOUKO_CD = 4            '倉庫CD
        HIN_CD = 14             '品名CD
        HIN_NM1 = 40            '品名１
        KIKAKU = 20             '規格
        HIN_SYU_CD = 3          '品種CD
        KAZEI_CD = 3            '課税区分
        TANI_NM = 4             '単位
        MEI_START_YMD = 8       '明細_開始日
        HAIT_KBN = 4            '配布区分
        HENK_KBN = 4            '返却区分
        HENK_YMD = 8            '返却_日
        BIKOU = 40              '備考
        SIRSK_CD = 14           '仕入先CD

    End Enum

    Public Enum gbytJyuHd
        KAISYA_CD = 4           '企業コード
        JYU_NO = 9             '受領番号
        MIT_NO = 9              '見積番号
        SETL_YMD = 8            '初日
        DEN_YMD = 8             '終日
        START_YMD = 8           '開始予定日
        HAIT_YMD = 8            '配布日
        HAIT_TIME = 5           '配布時刻
        HAIT_KBN = 4            '配布区分
        EMD_YMD = 8            '消込終了日
        HENK_TIME = 5           '返却時刻
        HENK_KBN = 4            '返却区分
        KIKAN = 8             '納期
        TOKSK_TNO = 20          '取引先（徳債）
        TOKSK_CD = 14           '得意先CD
        TOKSK_NM1 = 100         '得意先名1
        TOKSK_NM2 = 100         '得意先名2
        GENBA_CD = 6            '現場CD
        GENBA_NM1 = 100         '現場名1
        GENBA_NM2 = 100         '現場名2
        GOTANTOU = 20           '御担当者
        TAN_CD = 4              '担当者CD
        BUKA_CD = 4             '部課CD
        JIGYOU_CD = 2           '事業CD
        PROJ_CD = 7             '件名
        KENMEI = 40           '件名
        POST_NO = 8           '郵便番号
        ADR1 = 100           '住所1
        ADR2 = 100           '住所2
        TELNO = 15           '電話番号
        TEKI_CD = 7             '摘要CD
        TEKI_NM = 40            '摘要名
        MEMO = 200             'メモ
    End Enum

    Public Enum gbytKaisya
        KAISYA_CD = 4
        KAISYA_KM = 40
        KAISYA_NM = 40
        KAISYA_RM = 10
        POST_NO = 8
        ADR1 = 30
        ADR2 = 30
        TELNO = 14
        FAXNO = 14
        MAIL = 50
        URL = 50
        TAXINVOICE_NO = 20
        KOZA_CD = 7

    End Enum

    Public Enum gbytKaisyu
        KAISYA_CD = 4
        KAISYU_CD = 4
        KAISYU_NM = 100
    End Enum

    Public Enum gbytBuka
        KAISYA_CD = 4
        BUKA_CD = 4
        JIGYOU_CD = 2
        BUKA_NM = 20
        BUKA_RM = 10
        YAYOI_BMN = 24
        BUGYO_BMN = 4
        DAIJIN_BMN = 4
    End Enum

    Public Enum gbytCar
        KAISYA_CD = 4
        JYU_NO = 9
        KARI_NAME = 40
        KARI_TEL = 15
        KARI_ADR = 80
        UNTE_NAME = 40
        UNTE_TEL = 15
        UNTE_ADR = 80
        UNTE_NENGO = 4
        ''' <summary>
        ''' The two six-size date members here differ from the 8 used by every other _YMD member, so
        ''' a value sized for the other date members does not fit them.
        ''' </summary>
        UNTE_DATE_OF_BIRTH = 6
        UNTE_LICENSE_NO = 12
        UNTE_LICENSE_SYU = 10
        UNTE_LICENSE_LIMIT_NENGO = 4
        UNTE_LICENSE_LIMIT_YMD = 6
        KASI_KIKAN_FROM_YMD = 8
        KASI_KIKAN_FROM_TIME = 5
        KASI_KIKAN_TO_YMD = 8
        KASI_KIKAN_TO_TIME = 5
        KASI_HIN_CD = 14
        KASI_KANRI_NO = 20
        KASI_MISE_NM_OUT = 40
        KASI_MISE_NM_IN = 40
        KASI_MOKUTEKI = 6
        KASI_NINZU = 2
        KASI_MEMO1 = 40
        KASI_MEMO2 = 40
        KASI_MEMO3 = 40
        KASININ_TAN_CD_OUT = 4
        KASININ_TAN_CD_IN = 4
        SIYO_OUT_YMD = 8
        SIYO_OUT_TIME = 5
        SIYO_IN_YMD = 8
        SIYO_IN_TIME = 5
        KIN_OTHER_TITLE1 = 10
        KIN_OTHER_NM1 = 30
        KIN_OTHER_TITLE2 = 10
        KIN_OTHER_NM2 = 30
        KIN_OTHER_TITLE3 = 10
        KIN_OTHER_NM3 = 30
        KIN_HOKEN_NM = 31
    End Enum

    Public Enum gbytGenba
        KAISYA_CD = 4
        TOKSK_CD = 14
        GENBA_CD = 6
        GENBA_KM = 100
        GENBA_NM1 = 100
        GENBA_NM2 = 100
        GENBA_RM = 20
        POST_NO = 8
        ADR1 = 100
        ADR2 = 100
        TEL1 = 15
        TEL2 = 15
        TEL3 = 15
        MAIL1 = 50
        MAIL2 = 50
        MAIL3 = 50
        GOTANTOU = 20
        BIKOU = 40
    End Enum

    Public Enum gbytHaiHenKbn
        KAISYA_CD = 4
        HAIHEN_CD = 4
        HAIHEN_NM = 4
    End Enum

    Public Enum gbytHikitoriBd
        KAISYA_CD = 4
        HIN_CD = 14
        KIKAKU = 20
        SIRSK_CD = 14
    End Enum

    Public Enum gbytHikitoriHd
        KAISYA_CD = 4
        HIK_NO = 9
        TOKSK_CD = 14
        TOKSK_NM1 = 100
        TOKSK_NM2 = 100
        GENBA_CD = 6
        GENBA_NM1 = 100
        GENBA_NM2 = 100
        SOUKO_CD = 4
        HIK_YOTEI_YMD = 8
        KIBOU_TIME = 5
        END_YMD = 8
        POST_NO = 8
        ADR1 = 100
        ADR2 = 100
        GOTANTOU = 20
        TELNO = 15
        TAN_CD = 4
        BUKA_CD = 4
        JIGYOU_CD = 2
        UNCHIN_HIN_CD = 14
        UNCHIN_HIN_NM1 = 40
        MEMO = 200
    End Enum

    Public Enum gbytHinSyu
        KAISYA_CD = 4
        DEN_BNR_CD = 1
        HIN_SYU_CD = 3
        HIN_SYU_NM = 20
        HIN_SYU_RM = 8
        YAYOI_KASI_KMK = 24
        YAYOI_KASI_HJO = 24
        BUGYO_KASI_KMK = 4
        BUGYO_KASI_HJO = 4
        DAIJIN_KASI_KMK = 4
        DAIJIN_KASI_HJO = 4
    End Enum

    Public Enum gbytHtuBd
        KAISYA_CD = 4
        HTU_NO = 9
        DENKU_CD = 3
        JYU_NO = 9
        SOUKO_CD = 4
        HIN_CD = 14
        HIN_NM1 = 40
        KIKAKU = 20
        HIN_SYU_CD = 3
        KAZEI_CD = 3
        TANI_NM = 4
        NOUKI_YMD = 8
        BIKOU = 40
    End Enum

    Public Enum gbytHtuHd
        KAISYA_CD = 4
        HTU_NO = 9
        SETL_YMD = 8
        DEN_YMD = 8
        NOUKI_YMD = 8
        SIHSK_CD = 14
        SIRSK_CD = 14
        SIRSK_NM1 = 100
        SIRSK_NM2 = 100
        GOTANTOU = 20
        TAN_CD = 4
        BUKA_CD = 4
        JIGYOU_CD = 2
        NOUNYU_CD = 14
        NOUNYU_NM1 = 100
        NOUNYU_NM2 = 100
        POST_NO = 8
        ADR1 = 100
        ADR2 = 100
        TELNO = 15
        TEKI_CD = 7
        TEKI_NM = 40
        MEMO = 200
    End Enum

    Public Enum gbytJigyou
        KAISYA_CD = 4
        JIGYOU_CD = 2
        JIGYOU_NM = 20
        JIGYOU_RM = 10
        PRINT_MOJI1 = 50
        PRINT_MOJI2 = 50
        PRINT_MOJI3 = 50
        ''' <summary>
        ''' All four account slots use 7, the same size as KOZA_CD in gbytKoza, gbytKaisya,
        ''' gbytSirsk, gbytToksk, gbytNyuknBd and gbytShaBd.
        ''' </summary>
        KOZA_CD_1 = 7
        KOZA_CD_2 = 7
        KOZA_CD_3 = 7
        KOZA_CD_4 = 7
    End Enum

    Public Enum gbytKaisyuYotei
        KAISYA_CD = 4
        SEQSK_CD = 14
        SEIQ_YMD = 8
        KAISYU_YMD = 8
    End Enum

    Public Enum gbytKeisyo
        KAISYA_CD = 4
        KEISYO_CD = 3
        KEISYO_NM = 4
    End Enum

    Public Enum gbytKikanTnk
        KAISYA_CD = 4
        HIN_CD = 14
        KIKAN_NM = 20
    End Enum

    Public Enum gbytKoza
        KAISYA_CD = 4
        KOZA_CD = 7
        BANK_CD = 4
        SITEN_CD = 3
        ''' <summary>
        ''' KOZA_NO is 10 here, while FB_KOZA_NO in gbytSirsk and JIDO_KOZA_NO in gbytToksk use 7.
        ''' </summary>
        KOZA_NO = 10
        KOZA_NM = 30
        BANK_KM = 15
        SITEN_KM = 15
        KANAMEIGI = 20
        FB_IRAI_CD = 10
        ITAKU_CD = 10
        ITAKU_NM = 40
        HIKI_FILE_NM = 20
        YAYOI_HJO = 24
        BUGYO_HJO = 4
        DAIJIN_HJO = 4
    End Enum

    Public Enum gbytNounyu
        KAISYA_CD = 4
        NOUNYU_CD = 14
        NOUNYU_KM = 100
        NOUNYU_NM1 = 100
        NOUNYU_NM2 = 100
        KEISYO_NM = 4
        NOUNYU_RM = 20
        POST_NO = 8
        ADR1 = 100
        ADR2 = 100
        TELNO = 15
        FAXNO = 15
        MAIL = 50
        URL = 50
        JIGYOU_CD = 2
        BIKOU = 40
    End Enum

    Public Enum gbytNyusyuBd
        KAISYA_CD = 4
        DENKU_CD = 3
        SOUKO_CD = 4
        JYU_NO = 9
        HIN_CD = 14
        HIN_NM1 = 40
        KIKAKU = 20
        HIN_SYU_CD = 3
        BIKOU = 40
        KAZEI_CD = 3
        TANI_NM = 4
    End Enum

    Public Enum gbytNyusyuHd
        KAISYA_CD = 4
        SETL_YMD = 8
        MON_SIMYMD = 8
        JYU_NO = 9
        DEN_YMD = 8
        DENKU_CD = 3
        NYUSOUKO_CD = 4
        SYUSOUKO_CD = 4
        TAN_CD = 4
        BUKA_CD = 4
        JIGYOU_CD = 2
        TEKI_CD = 7
        TEKI_NM = 40
        MEMO = 200
    End Enum

    Public Enum gbytSeibiUriHd
        KAISYA_CD = 4
        SEIBIURI_NO = 9
        KENSYU_NO = 9
        URI_YMD = 8
        TAN_CD = 4
        BUKA_CD = 4
        JIGYOU_CD = 2
        MEMO = 200
    End Enum

    Public Enum gbytTani
        KAISYA_CD = 4
        ''' <summary>
        ''' TANI_NM = 4 matches the TANI_NM member of each Bd enum that carries one.
        ''' </summary>
        TANI_CD = 3
        TANI_NM = 4
    End Enum

    Public Enum gbytTekiyou
        KAISYA_CD = 4
        ''' <summary>
        ''' TEKI_CD = 7 and TEKI_NM = 40 match every header enum's TEKI_CD/TEKI_NM pair, so a value
        ''' that fits this enum's sizes also fits those.
        ''' </summary>
        TEKI_CD = 7
        TEKI_NM = 40
    End Enum

    Public Enum gbytTokskBnr
        KAISYA_CD = 4
        ''' <summary>
        ''' TOKSK_BNR_CD = 4 matches gbytToksk, and the name size 10 equals SIRSK_BNR_NM and
        ''' SOUKO_BNR_NM, while HIN_BNR_NM in gbytHinBnr is 40.
        ''' </summary>
        TOKSK_BNR_CD = 4
        TOKSK_BNR_NM = 10
    End Enum

End Module
