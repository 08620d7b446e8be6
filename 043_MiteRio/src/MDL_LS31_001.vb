''' <summary>
''' Declares the criteria structure Joken that the query builders read from m_Joken, its defaults,
''' and the enums for its choice fields.
''' </summary>
Module MDL_LS31_001

    ''' <summary>
    ''' Holds every filter and output option. In the query builders, empty code fields add no SQL
    ''' condition, while KikanFr and KikanTo are always applied.
    ''' </summary>
    Public Structure Joken
        Public KikanFr As String        '期間Fr
        Public KikanTo As String        '期間To
        Public SirskCdFr As String      '仕入先From
        Public SirskCdTo As String      '仕入先To
        Public SihskCdFr As String      '支払先From
        Public SihskCdTo As String      '支払先To
        Public chkSirsk_Out As Boolean 'チェック：仕入先つら
        Public Taisyo As Taisyo       '対象データ
        Public ShaMi As Boolean         '買掛未発生
        Public ShaItibu As Boolean      '買掛一部発生
        Public ShaAll As Boolean        '買掛全額発生
        Public SirTanCd As String       '仕入担当者コ－ド
        Public SirskKbn1 As String     '仕入先区分１
        Public SirskKbn2 As String     '仕入先区分２
        Public SirskKbn3 As String     '仕入先区分３
        Public SirskKbn4 As String     '仕入先区分４
        Public SirskKbn5 As String     '仕入先区分５
        Public SirJigyouCd As String    '事業所コード
        Public ZeiSyutuHou As FKDef.genmZeiSansyutu      '税算出方法
        Public Jogai_Hassei0 As Boolean '発生額なし除外
        Public Jogai_StartZan0 As Boolean '期首残高なし除外
        Public Jogai_EndZan0 As Boolean '期末残高なし除外
        Public Jogai_All0 As Boolean '上記全てを「なし除外する」
        Public DenKei As DenpyoKei     '伝票形態
        Public Bikou_Up As Bikou_Up_Hyo    '備考印字（直送先備考と仕入先備考の優先印字）
        Public GenkinSir As Boolean    '現金仕入対象
        Public KaikakeSir As Boolean    '掛仕入対象
        Public Jisya As JisyaSyuturyoku

        ''' <summary>
        ''' Sets the defaults: no code ranges, all three settlement states on, GenkinSir and
        ''' KaikakeSir both on, and Jisya Nomi.
        ''' </summary>
        Public Sub Initialize()
            KikanFr = ""
            KikanTo = ""
            SirskCdFr = ""
            SirskCdTo = ""
            SihskCdFr = ""
            SihskCdTo = ""
            chkSirsk_Out = False
            Taisyo = Taisyo.All
            ' With all three flags on, the purchase builders add no settlement-state filter.
            ShaMi = True
            ShaItibu = True
            ShaAll = True
            SirTanCd = ""
            SirskKbn1 = ""
            SirskKbn2 = ""
            SirskKbn3 = ""
            SirskKbn4 = ""
            SirskKbn5 = ""
            ' SirJigyouCd starts as gstrInpJigyou only when gunyKNSK_INIT_JIGYOU is LoginJigyou;
            ' otherwise the office filter starts off.
            If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                SirJigyouCd = gstrInpJigyou
            Else
                SirJigyouCd = ""
            End If
            ' Takes the global setting, which picks the tax column pair summed in the balance
            ' subtotals.
            ZeiSyutuHou = gunyZEI_SANSYUTU
            Jogai_Hassei0 = True
            Jogai_StartZan0 = False
            Jogai_EndZan0 = False
            Jogai_All0 = True
            DenKei = DenpyoKei.Both
            Bikou_Up = Bikou_Up_Hyo.Cyokusosaki
            GenkinSir = True
            KaikakeSir = True
            Jisya = JisyaSyuturyoku.Nomi
        End Sub
    End Structure

    ''' <summary>
    ''' Kai and All select which GENKAKE_FL and DENKU_CD combinations the builders accept.
    ''' </summary>
    Enum Taisyo
        Kai = 0     '買掛の差額のみ
        All = 1     '全ての差額
    End Enum

    ''' <summary>
    ''' Ari adds no condition, Nasi excludes SIRSK_SYUBETU '1', and Nomi keeps only rows with that
    ''' value.
    ''' </summary>
    Enum JisyaSyuturyoku
        Ari = 0
        Nasi = 1
        Nomi = 2
    End Enum

    Enum DenpyoKei
        Both = 0     '内訳
        Meisai = 1     '明細
        Denpyo = 2     '伝票
    End Enum

    Enum Bikou_Up_Hyo
        Cyokusosaki = 0
        Sirsk = 1
    End Enum
End Module
