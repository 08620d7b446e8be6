' Declares value-type records and enums, with no logic beyond resetting fields. Each structure
' groups the code, name and short-name strings of one master record, and its Initialize sets every
' field it declares to an empty string or a fixed default, so a new or reused variable carries
' nothing from earlier use. The enums carry mode and filter choices as plain integers. FK02Mode
' and FK02Siyokbn number their members from zero in declared order, while the Hin parameter enums
' fix their values explicitly. The module is Partial, so other declarations of FK02 can add
' members to it.
Partial Public Module FK02

    Partial Public Structure gtypKoza_Rec
        Public KOZA_CD As String
        Public BANK_CD As String
        Public SITEN_CD As String
        ''' <summary>
        ''' Typed through FKDef.genmKozaSyu, while KOZA_SYU_NM holds the display text on its own;
        ''' nothing here ties the two together, so each must be set on its own.
        ''' </summary>
        Public KOZA_SYU As FKDef.genmKozaSyu
        Public KOZA_SYU_NM As String           '口座種別
        Public KOZA_NO As String
        Public KOZA_NM As String
        Public BANK_KM As String
        Public SITEN_KM As String
        Public KANAMEIGI As String
        Public YAYOI_HJO As String  '弥生項目
        Public BUGYO_HJO As String

        ''' <summary>
        ''' Resets the account type to Toza together with its matching label 当座, so a cleared record
        ''' still shows a consistent type and name; every other field becomes an empty string.
        ''' </summary>
        Public Sub Initialize()
            Me.KOZA_CD = ""
            Me.BANK_CD = ""
            Me.SITEN_CD = ""
            Me.KOZA_SYU = FKDef.genmKozaSyu.Toza
            Me.KOZA_SYU_NM = "当座"
            Me.KOZA_NO = ""
            Me.KOZA_NM = ""
            Me.BANK_KM = ""
            Me.SITEN_KM = ""
            Me.KANAMEIGI = ""
            Me.YAYOI_HJO = ""
            Me.BUGYO_HJO = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Staff record that also carries the codes and short names of the staff member's section,
    ''' office and warehouse, so one record can fill all of them on a screen.
    ''' </summary>
    Public Structure gtypTanto_Rec

        Public TAN_CD As String                   '担当者コード

        Public TAN_NM As String                   '担当者名

        Public TAN_RM As String                   '担当者略名

        Public BUKA_CD As String                  '部課コード

        Public BUKA_RM As String                  '部課略名

        Public JIGYOU_CD As String                  '事業所コード

        Public JIGYOU_NM As String                  '事業所名

        Public JIGYOU_RM As String                  '事業所略名

        Public SOUKO_CD As String                  '倉庫コード

        Public SOUKO_RM As String                  '倉庫略名

        Public PASS As String                  'パスワード

        ''' <summary>
        ''' Blanks all eleven fields, including PASS, so a reused variable keeps no earlier staff,
        ''' section, office or warehouse values.
        ''' </summary>
        Public Sub Initialize()
            Me.TAN_CD = ""
            Me.TAN_NM = ""
            Me.TAN_RM = ""
            Me.BUKA_CD = ""
            Me.BUKA_RM = ""
            Me.JIGYOU_CD = ""
            Me.JIGYOU_NM = ""
            Me.JIGYOU_RM = ""
            Me.SOUKO_CD = ""
            Me.SOUKO_RM = ""
            Me.PASS = ""
        End Sub

    End Structure

    ''' <summary>
    ''' SOUKO_KBN is a string code, not an enum, and is reset to an empty string like the other six
    ''' fields.
    ''' </summary>
    Public Structure gtypSouko_Rec

        Public SOUKO_CD As String  '倉庫コード
        Public SOUKO_NM As String  '倉庫名称
        Public SOUKO_RM As String  '倉庫略名
        Public JIGYOU_CD As String  '事業所コード
        Public SOUKO_BNR_CD As String  '倉庫請求先月番コード
        Public EIG_TNT_CD As String  '営業担当者コード
        Public SOUKO_KBN As String   '倉庫区分

        Public Sub Initialize()
            Me.SOUKO_CD = ""
            Me.SOUKO_NM = ""
            Me.SOUKO_RM = ""
            Me.JIGYOU_CD = ""
            Me.SOUKO_BNR_CD = ""
            Me.EIG_TNT_CD = ""
            Me.SOUKO_KBN = ""
        End Sub

    End Structure

    ''' <summary>
    ''' Four plain strings; Initialize empties each one, and nothing in this structure relates
    ''' BNR_CD1 to BNR_CD.
    ''' </summary>
    Public Structure gtypBnr_Rec
        Public BNR_CD1 As String
        Public BNR_KBN As String
        Public BNR_CD As String
        Public BNR_NM As String

        Public Sub Initialize()
            Me.BNR_CD1 = ""
            Me.BNR_KBN = ""
            Me.BNR_CD = ""
            Me.BNR_NM = ""
        End Sub
    End Structure

    ''' <summary>
    ''' Fields declared with Dim in a Structure are Public, so these are as reachable from outside
    ''' as the Public fields of the structures above.
    ''' </summary>
    Public Structure gtypJigyou_Rec
        Dim JIGYOU_CD As String                  '事業所コード

        Dim JIGYOU_NM As String                  '事業所名

        Dim JIGYOU_RM As String                  '事業所略名

        Public Sub Initialize()
            Me.JIGYOU_CD = ""
            Me.JIGYOU_NM = ""
            Me.JIGYOU_RM = ""
        End Sub

    End Structure


    ''' <summary>
    ''' Also declared with Dim and so Public; Initialize resets the four fields in a different order
    ''' from their declaration, which does not change the result.
    ''' </summary>
    Public Structure gtypBuka_Rec

        Dim BUKA_CD As String                  '部課コード

        Dim BUKA_NM As String                  '部課名

        Dim BUKA_RM As String                  '部課略名

        Dim JIGYOU_CD As String                  '事業所コード

        Public Sub Initialize()
            Me.BUKA_CD = ""
            Me.BUKA_RM = ""
            Me.BUKA_NM = ""
            Me.JIGYOU_CD = ""
        End Sub

    End Structure

    Public Structure gtypKousyu_Rec
        Dim KOUSYU_CD As String
        Dim KOUSYU_NM As String

        Public Sub Initialize()
            Me.KOUSYU_CD = ""
            Me.KOUSYU_NM = ""
        End Sub
    End Structure

    Public Structure gtypKeijou_Rec

        Dim KEIJOU_CD As String
        Dim KEIJOU_NM As String

        Public Sub Initialize()
            Me.KEIJOU_CD = ""
            Me.KEIJOU_NM = ""
        End Sub

    End Structure

    Public Structure gtypTokskRank_Rec

        Dim TOKSK_RANK_CD As String
        Dim TOKSK_RANK_NM As String

        Public Sub Initialize()
            Me.TOKSK_RANK_CD = ""
            Me.TOKSK_RANK_NM = ""
        End Sub

    End Structure

    ''' <summary>
    ''' METUKE is the only numeric field in these records, so Initialize sets it to 0 rather than to
    ''' an empty string.
    ''' </summary>
    Public Structure gtypHyoumen_Rec
        Public HYOMEN_CD As String        '表面処理コード、漢字名称コード
        Public HYOMEN_NM As String           '名称
        Public METUKE As Decimal        '目付

        Public Sub Initialize()
            Me.HYOMEN_CD = ""
            Me.HYOMEN_NM = ""
            Me.METUKE = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Members have no explicit values, so they count up from Toksk as 0 in declared order, which
    ''' makes Hyoumen 31 and KakouSyu 32; inserting or reordering a member renumbers every later one
    ''' wherever the integer is stored or compared.
    ''' </summary>
    Public Enum FK02Mode
        Toksk   '取引先マスタ、得意先マスタ Ver1.18 2011 000063
        Toksk_2   '取引先マスタ、請求先マスタ
        Seqsk   'シーケンス取引先マスタ
        Sirsk   '仕入先マスタ
        Sihsk   '支払先マスタ
        Nounyu   '納入先マスタ
        Chokuso   '直送品マスタ
        Unsou   '運送会社マスタ
        Soufu   '送付先マスタ
        Hin   '品名マスタ
        Tekiyou   '摘要マスタ
        Koza   '口座マスタ
        Tanto   '担当者マスタ
        Buka   '部課マスタ
        Jigyou   '事業所マスタ
        Souko   '倉庫マスタ
        Tiku   '工程コード
        TokskBnr   '発注先マスタ  2010 000536
        SirskBnr   '発注先マスタ  2010 000536
        HinBnr1   '商品マスタ  2010 000536
        HinBnr2   '商品マスタ  2010 000536
        HinBnr3   '商品マスタ  2010 000536
        HinBnr4   '商品マスタ  2010 000536
        HinBnr5   '商品マスタ　2010 000829
        HinBnr6   '商品マスタ　2010 000829
        SoukoBnr   '倉庫マスタ月番　2010 000536
        Kaisyu   '取引先マスタ（回収先）2010 000733
        MitTekiyo   '問い合わせ許可得意先　2010 000832
        Kousyu   '工種マスタ
        Keijou   '形状マスタ
        TokskRank   '得意先ランクマスタ 2012 000012
        Hyoumen        '表面処理　2011 000136
        KakouSyu        '加工種別　2011 000136

    End Enum

    ''' <summary>
    ''' Implicit values run 0 to 3: SiyoAll 0, SiyoOn 1, SiyoOff 2, SiyoOnTeisi 3; SiyoAll is also
    ''' what an unassigned variable of this type holds.
    ''' </summary>
    Public Enum FK02Siyokbn

        '前倒で　複数選択しないので　使用する項目はON ＯＦＦ   2017 0014

        SiyoAll

        SiyoOn

        SiyoOff

        SiyoOnTeisi

    End Enum

    'プログラム項目 商品マスタ 請求マスタ 得意先マスタ 仕入先マスタ　　Ver1.16　2011 000063
    Public Enum FK02Hin_LotFlParam
        ''' <summary>
        ''' NotAll is negative and All is zero, both below the two lot kinds, so All is the value of
        ''' an unassigned variable.
        ''' </summary>
        NotAll = -1
        All = 0
        LotFl_Normal = 1
        LotFl_Lot = 2
    End Enum
    ''' <summary>
    ''' Same layout as FK02Hin_LotFlParam: -1 and 0 for the two broad choices, then the two concrete
    ''' kinds at 1 and 2.
    ''' </summary>
    Public Enum FK02Hin_KanseihinParam
        NotAll = -1
        All = 0
        Normal = 1
        Kansei = 2
    End Enum
    ''' <summary>
    ''' Starts at 1 with no zero member, so an unassigned variable of this type holds 0, which names
    ''' neither Normal nor Syokeihi.
    ''' </summary>
    Public Enum FK02Hin_SyokeihiParam
        Normal = 1
        Syokeihi = 2
    End Enum



End Module
