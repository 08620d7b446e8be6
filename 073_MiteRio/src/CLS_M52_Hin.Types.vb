' Declares the search-filter enums and the two value structures used by CLS_M52_Hin. gtypSearch
' carries search conditions, and its Initialize puts every condition at an empty string or a
' -1/All value. gtypSoukoHin holds one warehouse-and-item row with its SUNPOU measures, quantity
' and weight levels, and a defKousin flag marking the row as untouched, added, updated or deleted.
' Calling Initialize after declaring either structure matters: String fields of a VB Structure
' start as Nothing, not as empty strings.
Option Explicit On
Option Strict On

Partial Public Class CLS_M52_Hin
#Region "定数　宣言"
    'ロット管理区分
    Public Enum enmFindLotFl
        ''' <summary>
        ''' Every enmFind enum here uses -1 for All, outside the 0, 1 and 2 values of the real
        ''' choices, so a condition left at All never equals one of them.
        ''' </summary>
        All = -1        '全て
        Normal = 0      'ロットなし
        Lot = 1         'ロットあり
    End Enum
    Public Enum enmFindSyokeihiKbn
        All = -1        '全て
        Normal = 0      '経費区分
        Syokeihi = 1    '消耗品区分
    End Enum
    Public Enum enmFindZaikoYouhi
        All = -1
        NotNeed = 0
        Need = 1
    End Enum
    Public Enum enmFindKakerituYouhi
        All = -1
        NotNeed = 0
        Need = 1
    End Enum
    Public Enum enmFindSurKanriKbn
        All = -1
        KanriSur = 0
        KanriJur = 1
    End Enum
    Public Enum enmFindZaikoNagasaYouhi
        All = -1
        ''' <summary>
        ''' Need is 0 and NotNeed is 1 here and in enmFindJurInjiKbn, the reverse of
        ''' enmFindZaikoYouhi, enmFindKakerituYouhi and enmFindYoteiSurYouhi, so a value must not be
        ''' carried between these enums by its number.
        ''' </summary>
        Need = 0
        NotNeed = 1
    End Enum
    Public Enum enmFindJurKeiKbn
        All = -1
        NotNeed = 0
        JurSur = 1
        JurSurMagasa = 2
    End Enum
    Public Enum enmFindTankaKbn
        All = -1
        SurTnaka = 0
        JurTanka = 1
    End Enum
    Public Enum enmFindGTankaKbn
        All = -1
        SurTnaka = 0
        JurTanka = 1
    End Enum
    Public Enum enmFindJurInjiKbn
        All = -1
        Need = 0
        NotNeed = 1
    End Enum
    Public Enum enmFindTanaHou
        All = -1
        StandardCost = 0 '標準原価
        LastSir = 1      '最終仕入
        MovingAvg = 2    '移動平均法
        ''' <summary>
        ''' The values jump from 2 to 12 and 13, so casting a stored number to this enum only
        ''' matches a member for -1, 0, 1, 2, 12 or 13. enmFindGenkaHou repeats the same numbers, so
        ''' a CType between the two keeps the same member name.
        ''' </summary>
        SoukoMovingAvg = 12 '倉庫移動平均法
        MonthlySoukoAve = 13 '総平均法※移動平均法（月次総平均）
    End Enum
    Public Enum enmFindGenkaHou
        All = -1
        StandardCost = 0 '標準原価
        LastSir = 1      '最終仕入
        MovingAvg = 2    '移動平均法
        SoukoMovingAvg = 12 '倉庫移動平均法
        MonthlySoukoAve = 13 '総平均法※移動平均法（月次総平均）
    End Enum
    Public Enum enmFindYoteiSurYouhi
        All = -1
        NotNeed = 0
        Need = 1
    End Enum
#End Region
#Region "構造体　宣言"
    ''' <summary>
    ''' Cd is 0 and KouSunpou is 1 by implicit numbering; gtypSearch.Initialize selects Cd.
    ''' </summary>
    Public Enum enmSortKey
        Cd
        KouSunpou
    End Enum
    Partial Public Structure gtypSearch
        ''' <summary>
        ''' Resets every condition in place, so one search structure can be reused by calling this
        ''' again instead of clearing fields one by one.
        ''' </summary>
        Public Sub Initialize()
            Me.Cd1 = ""
            Me.Cd2 = ""
            Me.Cd_Not = ""
            Me.Cd_Like = ""
            Me.Nm_Like = ""
            Me.Km_Like = ""
            Me.Rm_Like = ""
            Me.JigyouCd = ""                  '事業所コード
            Me.HinBnrCd1 = ""                 '品目分類1
            Me.HinBnrCd2 = ""                 '品目分類2
            Me.HinBnrCd3 = ""                 '品目分類3
            Me.HinBnrCd4 = ""                 '品目分類4
            Me.HinBnrCd5 = ""                 '品目分類5
            Me.HinBnrCd6 = ""
            Me.KousyuCd = ""                  '工種
            Me.KeijouCd = ""                  '形状コード
            Me.HyoumenCd = ""                 '表面処理コード
            Me.Sunpou1 = ""                   '寸法1Like
            ' Enum conditions are set to their All member (-1) here, except SurKanriKbn further
            ' down.
            Me.SyokeihiFl = enmFindSyokeihiKbn.All  '消耗品区分
            Me.BugyoKariKmk = ""              '仮設部品工事　科目コードLike
            Me.BugyoKariHjo = ""              '仮設部品工事　補助コードLike
            Me.DaijinKariKmk = ""             '大臣部品工事　科目コードLike
            Me.DaijinKariHjo = ""             '大臣部品工事　補助コードLike
            Me.YayoiKariKmk = ""              '弥生仮勘定　科目コードLike
            Me.YayoiKariHjo = ""              '弥生仮勘定　補助コードLike
            Me.LotFl = enmFindLotFl.All           'ロット管理区分
            Me.ZaikoYouhi = enmFindZaikoYouhi.All '棚卸要否
            Me.KakerituYouhi = enmFindKakerituYouhi.All '掛率要否
            Me.HinSyuCdHtu = ""               '品種フラグ発注
            Me.HinSyuCdSir = ""               '品種フラグ仕入
            Me.HinSyuCdJyu = ""               '品種フラグ受領
            Me.HinSyuCdUri = ""               '品種フラグ売上
            Me.HinSyuCdNsk = ""               '品種フラグ日報
            Me.HinSyuCdPrd = ""               '品種フラグ生産
            Me.HinKbn1 = ""                   '品区分1
            Me.HinKbn2 = ""                   '品区分2
            Me.HinKbn3 = ""                   '品区分3
            Me.HinKbn4 = ""                   '品区分4
            Me.HinKbn5 = ""                   '品区分5
            ' Unlike the other enum conditions, SurKanriKbn starts at KanriSur (0), not at All, so
            ' a freshly initialized search carries a concrete value for this division.
            Me.SurKanriKbn = enmFindSurKanriKbn.KanriSur '数量管理区分
            Me.ZaikoNagasaYouhi = enmFindZaikoNagasaYouhi.All '在庫長さ要否
            Me.JurKeiKbn = enmFindJurKeiKbn.All       '重量計算区分
            Me.TankaKbn = enmFindTankaKbn.All         '単価区分（材料）
            Me.GTankaKbn = enmFindGTankaKbn.All       '掛率（外注人件費単価区分）
            Me.JurInjiKbn = enmFindJurInjiKbn.All     '重量印字区分
            Me.TanaHou = enmFindTanaHou.All           '棚方法
            Me.GenkaHou = enmFindGenkaHou.All         '原価方法
            Me.YoteiSurYouhi = enmFindYoteiSurYouhi.All '予定数要否
            Me.TokskCd = ""                   '特定Ｋコード
            Me.SirskCd = ""                   '集計先コード
            Me.Bikou = ""                     ''備考
            Me.Bikou2 = ""                     ''備考
            Me.Bikou3 = ""                     ''備考
            Me.Sunpou_1_Tani = ""             '寸法1単位コード
            Me.Sunpou_2_Tani = ""             '寸法2単位コード
            Me.Sunpou_3_Tani = ""             '寸法3単位コード
            Me.Sunpou_4_Tani = ""             '寸法4単位コード
            ' KanseihinFl and Cnter are plain numbers that also start at -1, the same value the
            ' All members use.
            Me.KanseihinFl = -1              '完成品フラグ
            ' SiyoKbn takes its type from defFindSiyoKbn in MstDef, whose All is also -1.
            Me.SiyoKbn = defFindSiyoKbn.All           '使用区分
            Me.Hindo = ""                     '品種最上層コード
            Me.TrkSouko = ""                  '作成倉庫コード
            Me.TrkDate1 = ""                  '作成日付(開始)
            Me.TrkDate2 = ""                  '作成日付(終了)
            Me.MntDate1 = ""                  '更新日付(開始)
            Me.MntDate2 = ""                  '更新日付(終了)
            Me.Inpman = ""                    '作成者
            Me.Cnter = -1                    'カウンター
            ' The default order is by Cd, with Junjo left at 0.
            Me.SortKey = enmSortKey.Cd
            Me.Junjo = 0
        End Sub
    End Structure
    ''' <summary>
    ''' One row per warehouse code and item code, carrying both names, the four SUNPOU measures and
    ''' three quantity levels (SUR) and three weight levels (JUR) kept side by side.
    ''' </summary>
    Public Structure gtypSoukoHin
        Dim SOUKO_CD As String    '@倉庫コード
        Dim HIN_CD As String    '@品名コード
        Dim SOUKO_NM As String    '@倉庫名称
        Dim SOUKO_RM As String    '@倉庫名称（検索用）
        Dim HIN_NM As String    '@品名名称
        Dim HIN_RM As String    '@品名名称（検索用）
        Dim HIN_NM2 As String   '@品名名称（検索用）
        Dim SUNPOU_1 As Decimal    '@寸法1
        Dim SUNPOU_2 As Decimal    '@寸法2
        Dim SUNPOU_3 As Decimal    '@寸法3
        Dim SUNPOU_4 As Decimal
        Dim SAITEI_ZAI_SUR As Decimal
        Dim TEKISEI_ZAI_SUR As Decimal
        Dim SAIDAI_ZAI_SUR As Decimal
        Dim SAITEI_ZAI_JUR As Decimal
        Dim TEKISEI_ZAI_JUR As Decimal
        Dim SAIDAI_ZAI_JUR As Decimal
        Dim TRK_YMD As String  '@登録日付
        Dim MNT_YMD As String  '@更新日付
        Dim INPMAN As String  '@入力者
        Dim CNTER As Integer  '@カウンター
        ''' <summary>
        ''' The numbers follow defKousin: Skip 0, Add 1, Upd 2, Del -1.
        ''' </summary>
        Dim KousinSiji As defKousin '未処理=0:追加=1:更新=2:削除=-1
        ' 初期値設定
        Public Sub Initialize()
            Me.SOUKO_CD = ""    '@レコード追加時の初期値
            Me.HIN_CD = ""    '@レコード追加時の初期値
            Me.SOUKO_NM = ""    '@レコード追加時の初期値
            Me.SOUKO_RM = ""    '@レコード追加時の初期値
            Me.HIN_NM = ""    '@レコード追加時の初期値
            Me.HIN_RM = ""    '@レコード追加時の初期値
            Me.HIN_NM2 = ""    '@レコード追加時の初期値
            Me.SAITEI_ZAI_SUR = 0    '@レコード追加時の初期値
            Me.TEKISEI_ZAI_SUR = 0    '@レコード追加時の初期値
            Me.SAIDAI_ZAI_SUR = 0    '@レコード追加時の初期値
            Me.SAITEI_ZAI_JUR = 0    '@レコード追加時の初期値
            Me.TEKISEI_ZAI_JUR = 0    '@レコード追加時の初期値
            Me.SAIDAI_ZAI_JUR = 0    '@レコード追加時の初期値
            Me.TRK_YMD = ""    '@レコード追加時の初期値
            Me.MNT_YMD = ""    '@レコード追加時の初期値
            Me.INPMAN = ""    '@レコード追加時の初期値
            ' CNTER -1 together with KousinSiji Skip leaves a new row marked as not yet processed.
            Me.CNTER = -1    '@レコード追加時の初期値
            Me.KousinSiji = defKousin.Skip
        End Sub
    End Structure
#End Region
End Class
