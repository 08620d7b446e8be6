' Declares value-type records for master data: accounts, staff, warehouses, analysis codes,
' offices, departments, work types, shapes, customer ranks and surfaces. Each record has an
' Initialize that resets every field. The file also declares numbered enums used as lookup
' parameters and modes. The module and the account record are declared Partial, so their members
' can be combined with other Partial declarations of the same names.
Option Strict On
Option Explicit On

Partial Public Module MasterRecords

    Partial Public Structure gtypKoza_Rec
        Dim KOZA_CD As String             '口座コード
        Dim BANK_CD As String             '銀行コード
        Dim SITEN_CD As String            '支店コード
        Dim KOZA_SYU As FKDef.genmKozaSyu '口座種別
        Dim KOZA_SYU_NM As String         '口座種別名
        Dim KOZA_NO As String             '口座番号
        Dim KOZA_NM As String             '口座名
        Dim BANK_KM As String             '銀行名
        Dim SITEN_KM As String            '支店名
        Dim KANAMEIGI As String           '振込依頼人名
        Dim YAYOI_HJO As String           '弥生摘要コード
        Dim BUGYO_HJO As String           '奉行摘要コード

        ''' <summary>
        ''' Strings become "" rather than Nothing, so callers can compare or trim them without null
        ''' checks.
        ''' </summary>
        Public Sub Initialize()
            KOZA_CD = ""
            BANK_CD = ""
            SITEN_CD = ""
            ' The default type Toza is paired with the display name "当座". If the default type
            ' changes, the name must change with it to stay consistent.
            KOZA_SYU = FKDef.genmKozaSyu.Toza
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
    Public Structure gtypTanto_Rec
        Dim TAN_CD As String        '担当者コード
        Dim TAN_NM As String        '担当者名
        Dim TAN_RM As String        '担当者略名
        Dim BUKA_CD As String       '部課ｺｰ
        Dim BUKA_RM As String       '部課ｺｰ 略名
        Dim JIGYOU_CD As String     '事業所コード
        Dim JIGYOU_NM As String     '事業所名
        Dim JIGYOU_RM As String     '事業所名
        Dim SOUKO_CD As String      '倉庫コード
        Dim SOUKO_RM As String      '倉庫名
        Dim PASS As String          'パスワード

        ''' <summary>
        ''' Every field, including PASS, becomes "" after a reset.
        ''' </summary>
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
        End Sub
    End Structure
    Public Structure gtypSouko_Rec
        Dim SOUKO_CD As String               '倉庫コード
        Dim SOUKO_NM As String               '倉庫名
        Dim SOUKO_RM As String               '倉庫名 略名
        Dim JIGYOU_CD As String              '事業所コード
        Dim SOUKO_BNR_CD As String           '倉庫分析コード
        Dim EIG_TNT_CD As String             '営業担当者コード
        Dim SOUKO_KBN As String              '倉庫区分（登録時に搬入か加工かが選択されている）

        Public Sub Initialize()
            SOUKO_CD = ""
            SOUKO_NM = ""
            SOUKO_RM = ""
            JIGYOU_CD = ""
            SOUKO_BNR_CD = ""
            EIG_TNT_CD = ""
            SOUKO_KBN = ""
        End Sub
    End Structure
    Public Structure gtypBnr_Rec
        Dim BNR_CD1 As String        '分析コード種別
        Dim BNR_KBN As String        '分析コード枝番
        Dim BNR_CD As String         '分析コード
        Dim BNR_NM As String         '分析名

        Public Sub Initialize()
            BNR_CD1 = ""
            BNR_KBN = ""
            BNR_CD = ""
            BNR_NM = ""
        End Sub
    End Structure
    Public Structure gtypJigyou_Rec
        Dim JIGYOU_CD As String        '事業所コード
        Dim JIGYOU_NM As String        '事業所名
        Dim JIGYOU_RM As String        '事業所名 略名

        Public Sub Initialize()
            JIGYOU_CD = ""
            JIGYOU_NM = ""
            JIGYOU_RM = ""
        End Sub
    End Structure
    Public Structure gtypBuka_Rec
        Dim BUKA_CD As String      '部課ｺｰ
        Dim BUKA_NM As String      '部課名
        Dim BUKA_RM As String      '部課名 略名
        Dim JIGYOU_CD As String    '事業所コード

        Public Sub Initialize()
            BUKA_CD = ""
            BUKA_RM = ""
            BUKA_NM = ""
            JIGYOU_CD = ""
        End Sub
    End Structure
    Public Structure gtypKousyu_Rec
        Dim KOUSYU_CD As String     '工種コード
        Dim KOUSYU_NM As String     '工種名

        Public Sub Initialize()
            KOUSYU_CD = ""
            KOUSYU_NM = ""
        End Sub
    End Structure
    Public Structure gtypKeijou_Rec
        Dim KEIJOU_CD As String     '形状コード
        Dim KEIJOU_NM As String     '形状名

        Public Sub Initialize()
            KEIJOU_CD = ""
            KEIJOU_NM = ""
        End Sub
    End Structure
    Public Structure gtypTokskRank_Rec
        Dim TOKSK_RANK_CD As String     '得意先ランクコード
        Dim TOKSK_RANK_NM As String     '得意先ランク名

        Public Sub Initialize()
            TOKSK_RANK_CD = ""
            TOKSK_RANK_NM = ""
        End Sub
    End Structure
    Public Structure gtypHyoumen_Rec
        Dim HYOMEN_CD As String         '表面コード
        Dim HYOMEN_NM As String         '表面名
        Dim METUKE As Decimal           '目付

        Public Sub Initialize()
            HYOMEN_CD = ""
            HYOMEN_NM = ""
            ' Assigning Nothing to a Decimal stores 0, so the basis weight resets to 0 like the
            ' other numeric defaults.
            METUKE = Nothing
        End Sub
    End Structure

    ''' <summary>
    ''' NotAll is -1 and All is 0, with explicit numbers for the specific choices. The same pattern
    ''' is used in the lot-flag enum below.
    ''' </summary>
    Public Enum FK02Hin_KanseihinParam
        NotAll = -1
        All = 0
        Normal = 1
        Kansei = 2
    End Enum

    Public Enum FK02Hin_LotFlParam
        NotAll = -1
        All = 0
        LotFl_Normal = 1
        LotFl_Lot = 2
    End Enum

    ''' <summary>
    ''' There is no 0 member here. A variable of this type that is never assigned holds 0, which
    ''' matches neither named value.
    ''' </summary>
    Public Enum FK02Hin_SyokeihiParam
        Normal = 1
        Syokeihi = 2
    End Enum

    ''' <summary>
    ''' Every mode has an explicit number from 0 to 32. Inserting or reordering members would not
    ''' shift the existing values, which matters wherever these numbers are stored or compared.
    ''' </summary>
    Public Enum FK02Mode
        Toksk = 0
        Toksk_2 = 1
        Seqsk = 2
        Sirsk = 3
        Sihsk = 4
        Nounyu = 5
        Chokuso = 6
        Unsou = 7
        Soufu = 8
        Hin = 9
        Tekiyou = 10
        Koza = 11
        Tanto = 12
        Buka = 13
        Jigyou = 14
        Souko = 15
        Tiku = 16
        TokskBnr = 17
        SirskBnr = 18
        HinBnr1 = 19
        HinBnr2 = 20
        HinBnr3 = 21
        HinBnr4 = 22
        HinBnr5 = 23
        HinBnr6 = 24
        SoukoBnr = 25
        Kaisyu = 26
        MitTekiyo = 27
        Kousyu = 28
        Keijou = 29
        TokskRank = 30
        Hyoumen = 31
        KakouSyu = 32
    End Enum

    ''' <summary>
    ''' The values run 0 to 3. SiyoAll = 0 is also the value an unassigned variable of this type
    ''' holds.
    ''' </summary>
    Public Enum UsageFilter
        SiyoAll = 0
        SiyoOn = 1
        SiyoOff = 2
        SiyoOnTeisi = 3
    End Enum
End Module
