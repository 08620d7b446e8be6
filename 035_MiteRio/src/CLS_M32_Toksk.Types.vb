' Defines the in-memory shapes used by the customer master class: one customer record (gtypToksk),
' one billing-destination balance row (gtypSeqskZan), a set of search criteria (gtypSearch), and
' the enums used to filter and control updates. Each structure has an Initialize method, and it
' should be called before the structure is filled, because a reused structure value keeps whatever
' the previous record left in it. gtypToksk.Initialize can also overlay a few defaults read from
' the user definition through a second CLS_M32_Toksk instance on the main connection. The search
' enums repeat the stored flag codes and add All = -1, which gtypSearch.Initialize assigns to
' every enum criterion to mean "no condition".
Option Strict Off
Option Explicit On

Partial Public Class CLS_M32_Toksk


    '=========================================================================================================
    '       Worker内部定義（得意先テーブルの１レコード相当）
    '=========================================================================================================
    Partial Public Structure gtypToksk
        '========================================================================================================
        '   得意先マスター
        '========================================================================================================

        '--------------------------------------------------------------------------------------------------------
        '========================================================================================================
        '========================================================================================================
        '   PG制御内変数
        '========================================================================================================
        '*********   データ操作制御   *************
        '========================================================================================================
        '初期化処理
        '   【引数】
        '       PI_UserMstDef   true:ユーザ定義ファイル内容を反映する
        '========================================================================================================
        Public Sub Initialize(Optional ByVal PI_UserMstDef As Boolean = False)
            ' Every field is assigned, most to "" or 0 and flag fields to a named FKDef enum
            ' member, so a record built from Initialize never carries Nothing strings or stale
            ' flags into the save or compare logic that reads it.
            CD = ""                  'CD：得意先コード
            KM = ""                  'KM：得意先カナ名称
            NM1 = ""                 'NM1：得意先名称１
            NM2 = ""                 'NM2：得意先名称２
            KEISYO_NM = ""           'KEISYO_NM：敬称
            RM = ""                  'RM：得意先略名
            YAYOI_HJO = ""           'YAYOI_HJO：得意先弥生番上
            BUGYO_TORISK = ""        'BUGYO_TORISK：部局（取引先）
            DAIJIN_HJO = ""          'DAIJIN_HJO：代人事項
            TIKU_CD = ""
            TIKU_NM = ""
            POST_NO = ""
            ADR1 = ""                'ADR1：得意先住所１
            ADR2 = ""                'ADR2：得意先住所２
            TELNO = ""               'TELNO：得意先電話番号
            FAXNO = ""               'FAXNO：得意先ファックスNo
            MAIL = ""                'MAIL：メールアドレス
            URL = ""                 'URL：URL
            ' New records start with the Tuki closing type, whereas gtypSeqskZan.Initialize starts
            ' at Tudo, so the two structures do not share a closing-type default.
            SIME_TYPE = FKDef.genmSimeType.Tuki     '締種別  0:月度締 1:手形支払サイト
            KAISYU_CD_TUDO = ""      '回収コード（随時）
            KAISYU_NM_TUDO = ""      '回収名称（随時）
            ' Only the first closing-day slot gets a non-zero default (99); the second and third
            ' start at 0, so code that reads the three slots cannot treat them alike.
            SIME_YMD1 = 99
            KAISYU_CD1 = ""          'KAISYU_CD1：回収コード１
            KAISYU_NM1 = ""          '回収名称１
            SIME_YMD2 = 0
            KAISYU_CD2 = ""          'KAISYU_CD2：回収コード２
            KAISYU_NM2 = ""          '回収名称２
            SIME_YMD3 = 0
            KAISYU_CD3 = ""          'KAISYU_CD3：回収コード３
            KAISYU_NM3 = ""          '回収名称３
            CHUKET_MD = ""           '中間決済月度
            CHUKET_KAISYU_CD = ""    '中間回収コード
            CHUKET_KAISYU_NM = ""    '中間回収名称
            HONKET_MD = ""           '本決済月度
            HONKET_KAISYU_CD = ""    '本決回収コード
            HONKET_KAISYU_NM = ""    '本決回収名称
            GENKAKE_FL = FKDef.genmGenKakeFl.Kake   'GENKAKE_FL：現金掛区分  0:掛取引 1:現金取引 2:仮受
            TESUURYO_FL = FKDef.genmTesuuryoFl.Touhou     '手数料区分  0:当方 1:先方
            TEGATA_SITE = 0          'TEGATA_SITE：手形サイト
            NHN_PRN_FL = FKDef.genmNhnPrnFl.Common  '納品書発行  0:汎用納品書 1:独自納品書
            SOKUDEN_FL = FKDef.genmSokudenFl.Kinou  'SOKUDEN_FL：速伝区分  0:通常 1:速伝
            UNSOU_CD = ""
            UNSOU_NM = ""
            SOUFU_CD = ""            'SOUFU_CD：送付先コード
            SOUFU_RM = ""            'SOUFU_RM：送付先名称
            SEK_PRN_FL = FKDef.genmSekPrnFl.Common  '請求書発行  0:汎用請求書 1:独自請求書
            TOKSK_SYUBETU = FKDef.genmTokskSyubetu.Common     '得意先種別
            TOKSK_KBN1 = ""          '得意先区分１
            TOKSK_KBN2 = ""          '得意先区分２
            TOKSK_KBN3 = ""          '得意先区分３
            TOKSK_KBN4 = ""          '得意先区分４
            TOKSK_KBN5 = ""          '得意先区分５
            KNG_HSU_FL = FKDef.genmKngHsuFl.Down    'KNG_HSU_FL：請求端数区分  0:切り捨て 1:切上げ 2:四捨五入
            JIGYOU_CD = ""           '事業所コード
            JIGYOU_RM = ""           '事業所名称
            EIG_TNT_CD = ""          'EIG_TNT_CD：営業担当コード
            EIG_TNT_RM = ""          'EIG_TNT_RM：営業担当名称
            TOKSK_BNR_CD = ""        '得意先分類コード
            TOKSK_BNR_NM = ""        '分類名称
            ' New customers default to the parent flag (Oya), not the child value, in the same way
            ' as the other flag fields that default to a specific code.
            OYA_FL = FKDef.genmOyaFl.Oya            '得意先親区分
            SEQSK_CD = ""            '請求先得意先コード
            SEQSK_RM = ""            '請求先得意先名称
            NYUKIN_GRP_KBN = ""      '入金Grp区分
            TKA_SYURUI = FKDef.genmTokskTkaSyurui.HyojunUri  '単価種類
            ' The rate starts at 100, not at 0 like the other numeric fields, so a record saved
            ' without touching it keeps 100.
            TKA_KAKE_RATE = 100      '単価掛率
            TAX_PROC_FL = FKDef.genmTaxProcFl.SeiqSoto  '消費税区分
            TAX_HSU_FL = FKDef.genmTaxHsuFl.Down        '消費税端数区分
            KOZA_CD = ""             '口座コード
            KOZA_NM = ""             '口座名称
            KOZA_SYU = 0             '口座種類
            TOKSK_RANK_CD = ""       '得意先ランクコード
            TOKSK_RANK_NM = ""       '得意先ランク名称
            SOUSAI_SIRSK_CD = ""     '相殺仕先コード
            SOUSAI_SIRSK_RM = ""     '相殺仕先略名
            IRAININ_NM = ""           '依頼人名
            JIDO_HIKI_YOUHI = 0     '自動引き落とし要否
            ' The two auto-debit fields start on different values: the need flag at 0 and the
            ' account kind flag at 1.
            JIDO_HIKI_KOZA_FL = 1   '自動引き落とし口座区分
            JIDO_BANK_CD = ""       '自動引落銀行コード
            JIDO_BANK_NM = ""       '自動引落銀行名
            JIDO_SITEN_CD = ""      '自動引落支店コード
            JIDO_SITEN_NM = ""      '自動引落支店名
            JIDO_KOZA_SYU = FKDef.genmKozaSyu.Futu     '自動引落口座種類
            JIDO_KOZA_NO = ""       '自動引落口座番号
            JIDO_MEIGI = ""         '自動引落名義
            YSN_T_DAY = ""           '月度予算設定日
            YSN_T_GAK = 0            '月度予算額
            YSN_R_DAY = ""           '累計予算設定日
            YSN_R_GAK = 0            '累計予算額
            BIKOU = ""               '備考
            BIKOU2 = ""              '備考
            BIKOU3 = ""              '備考
            WR_USER_NAME = ""        '帳票出力用代行名称
            SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn
            HINDO = 0                '巡回頻度
            SEIQ_SIM_YMD = ""        '請求締め日時
            SIME_TIME = ""           '締処理時間
            SEIQ_KAKUTEI_YMD = ""    '請求売上確定日時
            KAKUTEI_TIME = ""        '確定処理時刻
            SEIQ_FL = 0              '請求区分
            TRK_YMD = ""             '登録年月日
            MNT_YMD = ""             '最終修正年月日
            INPMAN = ""              '最終修正者
            ' CNTER starts at -1, the same value gtypSearch.Initialize gives its row number.
            CNTER = -1               '行番
            '--------------------------------------------------------------------------------------------------------
            INPMAN_NM = ""           '最終修正者名称（PG変数）
            '========================================================================================================
            KousinSiji = MstDef.defKousin.Skip                  '更新指示　-1:削除 0:スキップ 1:追加 2:変更
            '========================================================================================================
            '========================================================================================================
            If PI_UserMstDef = True Then
                ' This branch runs only when the caller passes True. It creates a second
                ' CLS_M32_Toksk on FK01.gcnnMain just to read the user definition, so that
                ' connection must be ready first; the default False call never touches it.
                Dim vl_Usr As gtypTokskDef

                vl_Usr = New gtypTokskDef
                Dim vl_Toksk As New CLS_M32_Toksk(FK01.gcnnMain)
                ' vl_Usr is passed to GetUserDefData to be filled. Only the four fields copied
                ' below are then used.
                vl_Toksk.GetUserDefData(vl_Usr)

                ' These four assignments come after the hard-coded defaults above, so the user
                ' definition overrides the honorific, tax processing, tax rounding and billing
                ' rounding. Every other field keeps its built-in default.
                KEISYO_NM = vl_Usr.KEISYO_NM
                TAX_PROC_FL = vl_Usr.TAX_PROC_FL
                TAX_HSU_FL = vl_Usr.TAX_HSU_FL
                KNG_HSU_FL = vl_Usr.KNG_HSU_FL
            End If
            '========================================================================================================
        End Sub
    End Structure
    '****************************************************************************************************
    '   請求先得意先残テーブル操作用
    '****************************************************************************************************
    '構　造　体
    '****************************************************************************************************
    Public Structure gtypSeqskZan   '1レコード分の情報
        ''' <summary>
        ''' Holds one billing-destination row with its closing days and opening sales and billing
        ''' balances. Each balance is a date plus an amount pair.
        ''' </summary>
        Public CD As String             'CD：得意先コード
        Public NM1 As String            'NM1：得意先名称
        Public NM2 As String            'NM2：得意先名称
        Public RM As String             'RM：得意先略名
        Public SIME_TYPE As FKDef.genmSimeType   '締種別  0:月度締 1:手形支払サイト
        ''' <summary>
        ''' The closing days are strings here and Initialize blanks them, while gtypToksk.Initialize
        ''' assigns numbers (99 and 0) to its closing-day fields, so values passed between the two
        ''' need conversion.
        ''' </summary>
        Public SIME_YMD1 As String      '締日１
        Public SIME_YMD2 As String      '締日２
        Public SIME_YMD3 As String      '締日３
        Public ST_URZN_YMD As String    '期首売上残年月日
        ''' <summary>
        ''' The amounts are Decimal, so opening balances keep exact currency values. Initialize sets
        ''' them to 0, not to an empty marker.
        ''' </summary>
        Public ST_URZN_KIN As Decimal   '期首売上残金額
        Public ST_SEZN_YMD As String    '期首請求残年月日
        Public ST_SEZN_KIN As Decimal   '期首請求残金額
        Public CNTER As Integer

        ''' <summary>
        ''' Resets the row so it can be reused for the next billing destination without old balances
        ''' or dates leaking through.
        ''' </summary>
        Public Sub Initialize()
            CD = ""             'CD：得意先コード
            NM1 = ""            'NM1：得意先名称
            NM2 = ""            'NM2：得意先名称
            RM = ""             'RM：得意先略名
            ' The closing type defaults to Tudo here, unlike the Tuki default in gtypToksk.
            SIME_TYPE = FKDef.genmSimeType.Tudo  '締種別  0:月度締 1:手形支払サイト
            SIME_YMD1 = ""      '締日１
            SIME_YMD2 = ""      '締日２
            SIME_YMD3 = ""      '締日３
            ST_URZN_YMD = ""    '期首売上残年月日
            ST_URZN_KIN = 0     '期首売上残金額
            ST_SEZN_YMD = ""    '期首請求残年月日
            ST_SEZN_KIN = 0     '期首請求残金額
            ' Row counter starts at -1, matching the other structures in this class.
            CNTER = -1
        End Sub
    End Structure

    '****************************************************************************************************
    '   //Findで使用されるテーブルには<Judge.日付>が列挙されているので
    '   //日付判定は必要ありません<日付:Judge.指定無し>
    '   //文字列は<Value.String,####>で表現されています
    '   //ただし最終更新日、登録日、付加情報は<Value.String.Auto>のため
    '   //呼出側で設定する必要はありません
    '****************************************************************************************************
    Public Structure gtypSearch
        ''' <summary>
        ''' Cd1 and Cd2 bound a code range, Cd_Not names one code to exclude, and the _Like fields
        ''' carry partial-match text. Initialize leaves all of them empty.
        ''' </summary>
        Public Cd1 As String            '条件指定「コードから」
        Public Cd2 As String            '条件指定「コードまで」
        Public Cd_Not As String         '条件指定「コード（NOT）」
        Public Cd_Like As String        '条件指定「コード（LIKE）」
        Public Km_Like As String        '条件指定「カナ名称（LIKE）」
        Public Nm_Like As String        '条件指定「名称（LIKE）」
        Public Rm_Like As String        '条件指定「略名（LIKE）」
        Public YayoiHjo As String       '弥生非掲
        Public BugyoTorisk As String    '部局（取引先）
        Public DaijinHjo As String      '代人事項
        Public TikuCd As String         '地区コード
        Public PostNo As String         '郵便番号
        Public Adr_Like As String       '条件指定「住所１住所２（LIKE）」
        Public TelNo As String          '電話番号
        Public FaxNo As String          'FAX番号
        Public MailNo As String         'メールアドレス
        Public Url As String            'URL

        ''' <summary>
        ''' Flag criteria use this class's enmFind* enums rather than the FKDef enums stored in
        ''' gtypToksk, because only the enmFind* enums carry All = -1 for "no condition".
        ''' </summary>
        Public SimeType As CLS_M32_Toksk.enmFindSimeType       '条件指定「締種別」
        ''' <summary>
        ''' One value is given here, and the inline comment says it matches when it equals any of
        ''' the record's closing days.
        ''' </summary>
        Public SimeYmd_Any As String                 '条件指定「締日（いずれかの締日と一致）」
        Public ChuKetMd As String           '中間決済月度
        Public HonKetMd As String           '本決済月度
        Public GenKakeFl As CLS_M32_Toksk.enmFindGenKakeFl     '条件指定「現金掛区分」
        Public TesuuryoFl As CLS_M32_Toksk.enmFindTesuuryoFl    '条件指定「手数料区分」
        ''' <summary>
        ''' Criteria that are numbers in the record, such as TegataSite, TkaKakeRate and Hindo, are
        ''' strings here, so Initialize can leave them empty instead of forcing a numeric value.
        ''' </summary>
        Public TegataSite As String    '条件指定「手形サイト」
        Public NhnPrnFl As CLS_M32_Toksk.enmFindNhnPrnFl       '条件指定「納品書発行」
        Public SokudenFl As CLS_M32_Toksk.enmFindSokudenFl      '条件指定「速伝区分」
        Public UnsouCd As String            '運送コード
        Public SoufuCd As String            '条件指定「送付先コード」
        Public SekPrnFl As CLS_M32_Toksk.enmFindSekPrnFl       '条件指定「請求書発行」
        ' ----------------------------------------------------------------------------------------------------
        ' 2010.05.18 得意先種別
        Public TokskSyubetu As CLS_M32_Toksk.enmFindTokskSyubetu  '得意先種別
        ' ----------------------------------------------------------------------------------------------------
        Public TokskKbn1 As String        '得意先区分１
        Public TokskKbn2 As String        '得意先区分２
        Public TokskKbn3 As String        '得意先区分３
        Public TokskKbn4 As String        '得意先区分４
        Public TokskKbn5 As String        '得意先区分５
        Public KngHsuFl As CLS_M32_Toksk.enmFindKngHsuFl       '条件指定「請求端数区分」
        Public JigyouCd As String       '事業所コード
        Public EigTntCd As String       '営業担当コード
        Public TokskBnrCd As String     '得意先分類コード
        Public OyaFl As CLS_M32_Toksk.enmFindOyaFl             '条件指定「得意先親区分」
        Public SeqskCd As String        '請求先得意先コード
        Public NyukinGrpKbn As String   '入金Grp区分
        Public TkaSyurui As CLS_M32_Toksk.enmFindTkaSyurui     '条件指定「単価種類」
        Public TkaKakeRate As String        '単価掛率
        Public TaxProcKbn As CLS_M32_Toksk.enmFindTaxProcKbn   '消費税区分
        Public TaxHsuKbn As CLS_M32_Toksk.enmFindTaxHsuKbn     '消費税端数区分
        Public KozaCd As String         '口座コード
        Public TokskRankCd As String    '得意先ランクコード
        Public SousaiSirskCd As String  '相殺仕先コード
        Public IraininNm As String      '依頼人名

        Public Ysn_t_day As String      '月度予算設定日
        ''' <summary>
        ''' The budget amounts are Decimal and start at 0, unlike the other criteria, which start
        ''' empty or at All.
        ''' </summary>
        Public Ysn_t_gak As Decimal     '月度予算額
        Public Ysn_r_day As String      '累計予算設定日
        Public Ysn_r_gak As Decimal     '累計予算額
        Public Bikou As String          '備考
        Public Bikou2 As String         '備考
        Public Bikou3 As String         '備考
        ''' <summary>
        ''' The usage filter takes MstDef.defFindSiyoKbn, whose All = -1 is the no-condition value,
        ''' while the record's SIYO_KBN uses an FKDef enum.
        ''' </summary>
        Public SiyoKbn As MstDef.defFindSiyoKbn                '条件指定「使用区分」
        Public Hindo As String          '巡回頻度
        Public SeiqSimYmd As String     '請求締め日時
        Public SeiqFl As String         '請求区分
        ''' <summary>
        ''' The registration and modification dates are each a FROM/TO pair. Initialize leaves both
        ''' ends empty.
        ''' </summary>
        Public TrkDate1 As String       '条件指定「登録年月日（FROM）」
        Public TrkDate2 As String       '条件指定「登録年月日（TO）」
        Public MntDate1 As String       '条件指定「最終修正年月日（FROM）」
        Public MntDate2 As String       '条件指定「最終修正年月日（TO）」
        Public Inpman As String         '最終修正者
        '*********   検索条件に指定する場合は CNTER = -1 を設定   *************
        Public Cnter As Integer         '行番号
        '*********   データ操作制御   *************
        Public Junjo As Integer         '得意先種別順　1:通常／請求兼用先　2:専用請求先
        '========================================================================================================
        '初期化処理
        '========================================================================================================
        Public Sub Initialize()
            ' Puts every criterion into its starting state: strings "", enum filters All (-1),
            ' Decimal amounts 0, Cnter -1 and Junjo 0. Call it before setting only the criteria a
            ' search needs, so values from an earlier search are not applied again.
            Cd1 = ""            '条件指定「コードから」
            Cd2 = ""            '条件指定「コードまで」
            Cd_Not = ""         '条件指定「コード（NOT）」
            Cd_Like = ""        '条件指定「コード（LIKE）」
            Nm_Like = ""        '条件指定「名称（LIKE）」
            Km_Like = ""        '条件指定「カナ名称（LIKE）」
            Rm_Like = ""        '条件指定「略名（LIKE）」
            YayoiHjo = ""       '弥生非掲
            BugyoTorisk = ""    '部局（取引先）
            DaijinHjo = ""      '代人事項
            TikuCd = ""         '地区コード
            PostNo = ""         '郵便番号
            Adr_Like = ""       '条件指定「住所１住所２（LIKE）」
            TelNo = ""          '電話番号
            FaxNo = ""          'FAX番号
            MailNo = ""         'メールアドレス
            Url = ""            'URL

            ' Every enum criterion below is set to its All member, -1, which the enums mark as no
            ' condition.
            SimeType = CLS_M32_Toksk.enmFindSimeType.All       '条件指定「締種別」
            SimeYmd_Any = ""                 '条件指定「締日（いずれかの締日と一致）」
            ChuKetMd = ""           '中間決済月度
            HonKetMd = ""           '本決済月度
            GenKakeFl = CLS_M32_Toksk.enmFindGenKakeFl.All     '条件指定「現金掛区分」
            TesuuryoFl = CLS_M32_Toksk.enmFindTesuuryoFl.All    '条件指定「手数料区分」
            TegataSite = ""    '条件指定「手形サイト」
            NhnPrnFl = CLS_M32_Toksk.enmFindNhnPrnFl.All       '条件指定「納品書発行」
            SokudenFl = CLS_M32_Toksk.enmFindSokudenFl.All      '条件指定「速伝区分」
            UnsouCd = ""            '運送コード
            SoufuCd = ""            '条件指定「送付先コード」
            SekPrnFl = CLS_M32_Toksk.enmFindSekPrnFl.All       '条件指定「請求書発行」

            ' ----------------------------------------------------------------------------------------------------
            ' 2010.05.18 得意先種別
            TokskSyubetu = CLS_M32_Toksk.enmFindTokskSyubetu.All
            ' ----------------------------------------------------------------------------------------------------

            TokskKbn1 = ""        '得意先区分１
            TokskKbn2 = ""        '得意先区分２
            TokskKbn3 = ""        '得意先区分３
            TokskKbn4 = ""        '得意先区分４
            TokskKbn5 = ""        '得意先区分５
            KngHsuFl = CLS_M32_Toksk.enmFindKngHsuFl.All       '条件指定「請求端数区分」
            JigyouCd = ""       '事業所コード
            EigTntCd = ""       '営業担当コード
            TokskBnrCd = ""     '得意先分類コード
            OyaFl = CLS_M32_Toksk.enmFindOyaFl.All             '条件指定「得意先親区分」
            SeqskCd = ""        '請求先得意先コード
            NyukinGrpKbn = ""   '入金Grp区分
            TkaSyurui = CLS_M32_Toksk.enmFindTkaSyurui.All     '条件指定「単価種類」
            TkaKakeRate = ""        '単価掛率
            TaxProcKbn = CLS_M32_Toksk.enmFindTaxProcKbn.All   '消費税区分
            TaxHsuKbn = CLS_M32_Toksk.enmFindTaxHsuKbn.All     '消費税端数区分
            KozaCd = ""         '口座コード
            TokskRankCd = ""    '得意先ランクコード
            SousaiSirskCd = ""  '相殺仕先コード
            IraininNm = ""      '依頼人名

            Ysn_t_day = ""      '月度予算設定日
            Ysn_t_gak = 0       '月度予算額
            Ysn_r_day = ""      '累計予算設定日
            Ysn_r_gak = 0       '累計予算額
            Bikou = ""          '備考
            Bikou2 = ""         '備考
            Bikou3 = ""         '備考
            ' The usage filter also starts at All, so by default a search includes records in any
            ' usage state.
            SiyoKbn = MstDef.defFindSiyoKbn.All                '条件指定「使用区分」
            Hindo = ""          '巡回頻度
            SeiqSimYmd = ""     '請求締め日時
            SeiqFl = ""         '請求区分
            TrkDate1 = ""       '条件指定「登録年月日（FROM）」
            TrkDate2 = ""       '条件指定「登録年月日（TO）」
            MntDate1 = ""       '条件指定「最終修正年月日（FROM）」
            MntDate2 = ""       '条件指定「最終修正年月日（TO）」
            Inpman = ""         '最終修正者
            '*********   検索条件に指定する場合は CNTER = -1 を設定   *************
            Cnter = -1          '行番号
            '*********   データ操作制御   *************
            Junjo = 0           '得意先種別順　1:通常／請求兼用先　2:専用請求先
        End Sub
    End Structure
    '****************************************************************************************************
    '非表示項目
    '****************************************************************************************************
    '◎条件指定「現金掛区分」：
    Enum enmFindGenKakeFl
        ''' <summary>
        ''' 0 to 2 follow the cash/credit codes listed on gtypToksk.GENKAKE_FL, and All = -1 lies
        ''' outside them as the no-filter value.
        ''' </summary>
        Kake = 0            '掛取引
        Cash = 1            '現金取引
        Kari = 2            '仮受
        All = -1            '条件指定なし

    End Enum
    '****************************************************************************************************
    '◎条件指定「請求端数区分」
    Enum enmFindKngHsuFl
        ''' <summary>
        ''' Uses the same 0/1/2 rounding codes and All = -1 as enmFindTaxHsuKbn, so both rounding
        ''' filters read the same way.
        ''' </summary>
        Down = 0            '切り捨て
        Up = 1              '切上げ
        UpDown = 2          '四捨五入
        All = -1            '条件指定なし

    End Enum
    '****************************************************************************************************
    '◎条件指定「手数料区分」
    Enum enmFindTesuuryoFl
        ''' <summary>
        ''' Only two codes plus All, matching the two fee-bearer codes listed on TESUURYO_FL.
        ''' </summary>
        Touhou = 0          '当方
        Senpou = 1          '先方
        All = -1            '条件指定なし

    End Enum

    '****************************************************************************************************
    '◎条件指定「納品書発行」
    Enum enmFindNhnPrnFl
        Nasi = 0            '発行なし
        Common = 1          '汎用納品書
        All = -1            '条件指定なし

    End Enum

    '****************************************************************************************************
    '◎条件指定「得意先親区分」
    Enum enmFindOyaFl
        ''' <summary>
        ''' Child is 0 and parent is 1, while gtypToksk.Initialize defaults new records to the
        ''' parent value.
        ''' </summary>
        Ko = 0              '子
        Oya = 1             '親
        All = -1            '条件指定なし

    End Enum

    '****************************************************************************************************
    '◎条件指定「速伝区分」
    Enum enmFindSokudenFl
        ''' <summary>
        ''' 0 is normal and 1 is quick slip, with All = -1 for no filter.
        ''' </summary>
        Kinou = 0           '通常
        Sokuden = 1         '速伝
        All = -1            '条件指定なし

    End Enum
    '****************************************************************************************************
    '◎条件指定「請求書発行」
    Enum enmFindSekPrnFl
        Nasi = 0            '発行なし
        Common = 1          '汎用請求書
        All = -1            '条件指定なし

    End Enum

    '****************************************************************************************************
    '◎条件指定「締種別」
    Enum enmFindSimeType
        ''' <summary>
        ''' Three closing-type codes, 0 to 2, plus All = -1.
        ''' </summary>
        Tuki = 0
        Syu = 1
        Tudo = 2
        All = -1            '条件指定なし

    End Enum

    '****************************************************************************************************
    '◎条件指定「消費税端数区分」
    Enum enmFindTaxHsuKbn
        Down = 0            '切り捨て
        Up = 1              '切上げ
        UpDown = 2          '四捨五入
        All = -1            '条件指定なし

    End Enum

    '****************************************************************************************************
    '◎条件指定「消費税区分」
    Enum enmFindTaxProcKbn
        ''' <summary>
        ''' Nasi is 9 rather than 3, so the codes are not contiguous; any loop or range check over
        ''' 0..n would miss it.
        ''' </summary>
        SeiqSoto = 0
        DenSoto = 1
        DenUti = 2
        Nasi = 9
        All = -1            '条件指定なし

    End Enum

    '****************************************************************************************************
    '◎条件指定「単価種類」
    Enum enmFindTkaSyurui
        ''' <summary>
        ''' The codes 0 to 6 are contiguous, and All = -1 is the only value outside that range.
        ''' </summary>
        HyojunUri = 0
        UriTka1 = 1
        UriTka2 = 2
        UriTka3 = 3
        UriTka4 = 4
        UriGenTka = 5
        SaisyuUriTka = 6
        All = -1            '条件指定なし

    End Enum

    '****************************************************************************************************
    '◎条件指定「得意先種別」
    Enum enmFindTokskSyubetu
        ''' <summary>
        ''' Two codes, 0 and 1, plus All = -1.
        ''' </summary>
        Common = 0
        Jisya = 1
        All = -1            '条件指定なし

    End Enum


    ' ----------------------------------------------------------------------------------------------------
    ' 2010.09.03 Add CD
    Enum enmTokskType
        ''' <summary>
        ''' Here All is 0, not -1 as in the enmFind* enums, so the two kinds of "all" value must not
        ''' be mixed.
        ''' </summary>
        All = 0                 '全て
        OnlySeqsk = 1           '請求先専用のみ
        OnlyToksk = 2           '得意先専用のみ
    End Enum
    ' ----------------------------------------------------------------------------------------------------

    '****************************************************************************************************
    Public Enum enmUpdKeisiki
        ''' <summary>
        ''' All = 0 means a whole-table update; 1 and 2 narrow the update to the billing-destination
        ''' or billing-group case.
        ''' </summary>
        All = 0         'テーブル一括更新(主に画面更新の場合)
        Kake = 1        '請求先得意先のみ更新
        Seiq = 2        '請求グループ更新時
    End Enum
    '****************************************************************************************************

End Class
