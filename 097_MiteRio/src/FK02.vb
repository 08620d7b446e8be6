' Looks up master records (customers, suppliers, delivery sites, products, staff, categories and
' others) for the company in FK01.gstrKaiCd and hands each result back through module-level
' records. Every FK02_Search_* function builds SQL text; with PI_ShowDisp False it runs that text
' through FK01.gcnnMain.ExecuteAdapter and copies the first row into a gusrFK02_* record, and with
' True it stores the text in gstrFK02_Sql, sets genmFK02_Mode and seed fields, shows FRM_FK02_001
' or FRM_FK02_002 modally and then reads gblnFK02_Select. All exchange runs through shared
' globals, so only one search can be in progress at a time. Results are 0 found, 100 nothing
' chosen, 15 on Com01Err.Inv and -255 otherwise.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Math

Imports MiteRio.FKDef
Imports MiteRio.Com01Def

''' <summary>
''' Members of a Module are shared, so every gusrFK02_* record, flag and SQL string below is one
''' process-wide copy. A search overwrites the previous result, so a caller must copy out what it
''' needs before starting another search. The imported FKDef and Com01Def namespaces let enum types
''' such as genmSimeType and Com01Err be named without a prefix.
''' </summary>
Public Module FK02

    Private Const C_MSGBOX_TITLE As String = "マスタデータ参照"
    ''' <summary>
    ''' Caption of the warning boxes shown from the Finally blocks; the early customer-code box in
    ''' FK02_Search_Genba is shown without any caption.
    ''' </summary>
    Private Const C_MODULE_NAME As String = "MDL_FK02"

    '****************************************************
    '* 基本機能をマスタ用に組み合わせた
    '*  マスタ参照・登録機能（その２）
    '*
    '* FK02.bas
    '****************************************************

    Public Enum FK02Mode
        ''' <summary>
        ''' The value each search writes into genmFK02_Mode, so the mode matches the master whose
        ''' SQL sits in gstrFK02_Sql. The customer, billing, supplier, payee and site searches set
        ''' it at the start of every call; most others set it only on the dialog path, so a lookup
        ''' by code leaves the mode of the previous search in place.
        ''' </summary>
        Toksk = 0       ' 得意先（上位）
        Toksk_2 = 1     ' 得意先（下位）
        Seqsk = 2       ' 請求先
        Sirsk = 3       ' 仕入先
        Sihsk = 4       ' 支払先
        Nounyu = 5      ' 納入先
        Chokuso = 6     ' 直送先
        Unsou = 7       ' 運送会社
        Soufu = 8       ' 送付元
        Hin = 9         ' 商品
        Tekiyou = 10    ' 摘要
        Koza = 11       ' 口座
        Tanto = 12      ' 担当者
        Buka = 13       ' 部課
        Jigyou = 14     ' 事業所
        Souko = 15      ' 倉庫
        Tiku = 16       ' 地区分類（得意先）
        TokskBnr = 17   ' 得意先分類
        SirskBnr = 18   ' 仕入先分類
        HinBnr1 = 19    ' 商品分類１
        HinBnr2 = 20    ' 商品分類２
        HinBnr3 = 21    ' 商品分類３
        HinBnr4 = 22    ' 商品分類４
        HinBnr5 = 23    ' 商品分類５
        HinBnr6 = 24    ' 商品分類６
        SoukoBnr = 25   ' 倉庫分類
        Kaisyu = 26     ' 回収方法（分類） 
        MitTekiyo = 27     ' 見積摘要（分類） 
        Kousyu = 28   '工種マスタ
        Keijou = 29   '形状マスタ
        TokskRank = 30   '得意先ランクマスタ 2012 000012
        Hyoumen = 31        '表面処理　2011 000136
        KakouSyu = 32        '加工種別　2011 000136
        ''' <summary>
        ''' FK02_Search_Genba sets this mode before it checks any argument, so the mode changes even
        ''' when that search ends at once with -255.
        ''' </summary>
        Genba = 33
    End Enum

    ''' <summary>
    ''' How a search narrows rows by their SIYO_KBN column: SiyoAll adds no condition, SiyoOn keeps
    ''' 1, SiyoOff keeps 0 and SiyoOnTeisi keeps 1 or 2. Only the customer, billing, supplier, payee
    ''' and site searches handle SiyoOnTeisi; the others test SiyoOn and SiyoOff alone, so
    ''' SiyoOnTeisi passed to them filters nothing, the same as SiyoAll.
    ''' </summary>
    Public enum FK02Siyokbn
        SiyoAll = 0     ' 未使用全て
        SiyoOn = 1      ' 使用中のみ
        SiyoOff = 2     ' 未使用のみ
        SiyoOnTeisi = 3     ' 使用中(停止中含む)
    End Enum

    ''' <summary>
    ''' Bit flags for gtypFK02_SearchCondHin.SyokeihiCheckOn, tested with And in the FK02_Search_Hin
    ''' overload that takes that structure. 1 keeps rows with SYOKEIHI_FL 0, 2 keeps SYOKEIHI_FL 1,
    ''' and 3 keeps both through an OR; zero adds no condition at all.
    ''' </summary>
    Public Enum FK02Hin_SyokeihiParam
        Normal = 1
        Syokeihi = 2
    End Enum

    ' 得意先情報を保持する構造体
    Public Structure gtypToksk_Rec
        ''' <summary>
        ''' First field of the record that SetTokskRec fills for both gusrFK02_Toksk and
        ''' gusrFK02_Seqsk. In a billing record the SEQSK_* fields repeat the record's own code and
        ''' names, because the billing query has no joined billing row to read them from.
        ''' </summary>
        Dim TOKSK_CD As String                                  ' 得意先コード
        Dim TOKSK_NM1 As String                                 ' 得意先名１
        Dim TOKSK_NM2 As String                                 ' 得意先名２
        Dim TOKSK_RM As String                                  ' 得意先略称
        Dim JIGYOU_CD As String                                 ' 事業所コード
        Dim EIG_TNT_CD As String                                ' 営業担当者コード
        Dim TOKSK_SYUBETU As String                             ' 得意先種別
        Dim SEQSK_CD As String                                  ' 請求先コード
        Dim SEQSK_NM1 As String                                 ' 請求先名１
        Dim SEQSK_NM2 As String                                 ' 請求先名２
        Dim SEQSK_RM As String                                  ' 請求先略称
        ''' <summary>
        ''' Typed as genmSimeType but filled from an integer column; with Option Strict Off the
        ''' integer is converted implicitly, so any value stored in the table is accepted, even one
        ''' that no enum member names.
        ''' </summary>
        Dim SIME_TYPE As genmSimeType                           ' 締め処理タイプ
        Dim KAISYU_CD_TUDO As String                            ' 回収方法コード（都度）
        Dim SIME_YMD1 As Integer                                ' 締め年月日１
        Dim KAISYU_CD1 As String                                ' 回収方法コード１
        Dim SIME_YMD2 As Integer                                ' 締め年月日２
        Dim KAISYU_CD2 As String                                ' 回収方法コード２
        Dim SIME_YMD3 As Integer                                ' 締め年月日３
        Dim KAISYU_CD3 As String                                ' 回収方法コード３
        Dim CHUKET_MD As String                                 ' 中間決済月
        Dim CHUKET_KAISYU_CD As String                          ' 中間決済回収方法コード
        Dim HONKET_MD As String                                 ' 本決済月
        Dim HONKET_KAISYU_CD As String                          ' 本決済回収方法コード
        Dim YAYOI_HJO As String                                 ' 弥生補助科目コード      'L.5 2012/05/08
        Dim BUGYO_TORISK As String                              ' 奉行取引先コード        'L.5 2013/04/25
        Dim BUGYO_HJO As String                                 ' 奉行補助科目コード      'L.5 2013/04/25
        Dim YSN_T_DAY As String                                 ' 予審年月日              'L.6 2016/06/30
        ''' <summary>
        ''' The two amounts are read with CDec and no NULL check, so a NULL in YSN_T_GAK or
        ''' YSN_R_GAK makes SetTokskRec throw and the calling search return -255 with a message.
        ''' </summary>
        Dim YSN_T_GAK As Decimal                                ' 予審金額                'L.6 2016/06/30
        Dim YSN_R_DAY As String                                 ' 予審取消年月日          'L.6 2016/06/30
        Dim YSN_R_GAK As Decimal                                ' 予審取消金額            'L.6 2016/06/30
        Dim SOUSAI_SIRSK_CD As String                           ' 相殺仕入先コード
        Dim SOUSAI_SIRSK_RM As String                           ' 相殺仕入先略称

        ''' <summary>
        ''' Clears every field, because a Structure's String fields start as Nothing and a reused
        ''' global record still holds the previous search's values. Each customer search and
        ''' SetTokskRec call it first, so fields a query does not fill come back as empty strings,
        ''' zero or genmSimeType.Tuki instead of stale data, and string methods such as Trim work on
        ''' every field.
        ''' </summary>
        Public Sub Initialize()
            TOKSK_CD = ""
            TOKSK_NM1 = ""
            TOKSK_NM2 = ""
            TOKSK_RM = ""
            JIGYOU_CD = ""
            EIG_TNT_CD = ""
            TOKSK_SYUBETU = ""
            SEQSK_CD = ""
            SEQSK_NM1 = ""
            SEQSK_NM2 = ""
            SEQSK_RM = ""
            SIME_TYPE = genmSimeType.Tuki
            KAISYU_CD_TUDO = ""
            SIME_YMD1 = 0
            KAISYU_CD1 = ""
            SIME_YMD2 = 0
            KAISYU_CD2 = ""
            SIME_YMD3 = 0
            KAISYU_CD3 = ""
            CHUKET_MD = ""
            CHUKET_KAISYU_CD = ""
            HONKET_MD = ""
            HONKET_KAISYU_CD = ""
            YAYOI_HJO = ""      'L.5↓
            BUGYO_TORISK = ""
            BUGYO_HJO = ""      'L.5↑
            YSN_T_DAY = ""      'L.6↓
            YSN_T_GAK = 0.0
            YSN_R_DAY = ""
            YSN_R_GAK = 0.0     'L.6↑
            SOUSAI_SIRSK_CD = ""
            SOUSAI_SIRSK_RM = ""
        End Sub
    End Structure

    ' 仕入先情報を保持する構造体
    Public Structure gtypSirsk_Rec
        ''' <summary>
        ''' First field of the record that SetSirskRec fills for gusrFK02_Sirsk and gusrFK02_Sihsk.
        ''' In a payee record the SIHSK_* fields repeat the payee's own code and names, mirroring
        ''' how the customer record treats its billing fields.
        ''' </summary>
        Dim SIRSK_CD As String                                  ' 仕入先コード
        Dim SIRSK_NM1 As String                                 ' 仕入先名１
        Dim SIRSK_NM2 As String                                 ' 仕入先名２
        Dim SIRSK_RM As String                                  ' 仕入先略称
        Dim JIGYOU_CD As String                                 ' 事業所コード
        Dim EIG_TNT_CD As String                                ' 営業担当者コード
        Dim SIRSK_SYUBETU As String                             ' 仕入先種別
        Dim SIHSK_CD As String                                  ' 支払先コード
        Dim SIHSK_NM1 As String                                 ' 支払先名１
        Dim SIHSK_NM2 As String                                 ' 支払先名２
        Dim SIHSK_RM As String                                  ' 支払先略称
        Dim SIME_TYPE As genmSimeType                           ' 締め処理タイプ
        Dim KAISYU_CD_TUDO As String                            ' 回収方法コード（都度）
        Dim SIME_YMD1 As Integer                                ' 締め年月日１
        Dim KAISYU_CD1 As String                                ' 回収方法コード１
        Dim SIME_YMD2 As Integer                                ' 締め年月日２
        Dim KAISYU_CD2 As String                                ' 回収方法コード２
        Dim SIME_YMD3 As Integer                                ' 締め年月日３
        Dim KAISYU_CD3 As String                                ' 回収方法コード３
        Dim YAYOI_HJO As String                                 ' 弥生補助科目コード
        Dim BUGYO_TORISK As String                              ' 奉行取引先コード
        Dim BUGYO_HJO As String                                 ' 奉行補助科目コード
        Dim SOUSAI_TOKSK_CD As String                           ' 相殺得意先コード
        Dim SOUSAI_TOKSK_RM As String                           ' 相殺得意先略称

        ''' <summary>
        ''' Resets every field to an empty string, zero or genmSimeType.Tuki, like the customer
        ''' record's Initialize; each supplier or payee search and SetSirskRec call it before
        ''' filling, so nothing from an earlier search remains.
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
            SIME_TYPE = genmSimeType.Tuki
            KAISYU_CD_TUDO = ""
            SIME_YMD1 = 0
            KAISYU_CD1 = ""
            SIME_YMD2 = 0
            KAISYU_CD2 = ""
            SIME_YMD3 = 0
            KAISYU_CD3 = ""
            YAYOI_HJO = ""
            BUGYO_TORISK = ""
            BUGYO_HJO = ""
            SOUSAI_TOKSK_CD = ""
            SOUSAI_TOKSK_RM = ""
        End Sub
    End Structure

    Public gstrFK02_Top As Integer = 0
    ''' <summary>
    ''' Mode of the search in progress. It is plain shared state rather than a parameter, so it has
    ''' to be written before the dialog is created, and a value set by one search stays until
    ''' another search overwrites it.
    ''' </summary>
    Public genmFK02_Mode As FK02Mode
    ''' <summary>
    ''' Set to False just before each dialog opens and read right after it closes: True gives result
    ''' 0, anything else 100. Every search resets it first, so a choice made in an earlier dialog
    ''' cannot leak into the next result.
    ''' </summary>
    Public gblnFK02_Select As Boolean
    ''' <summary>
    ''' SQL text handed over on the dialog path. Its shape varies: the customer-side and product
    ''' searches leave out SELECT, FK02_Search_Genba even the column list, while the staff, category
    ''' and newer code-table searches keep a full statement. Every variant ends with the KAISYA_CD
    ''' condition.
    ''' </summary>
    Public gstrFK02_Sql As String
    ' 得意先コード(F2検索用を保持する)
    Public gusrFK02_TokskCdTop As String
    '(2015/07/18) 'N.00↓
    Public gusrFK02_Toksk As gtypToksk_Rec
    ''' <summary>
    ''' Result of FK02_Search_Seqsk, of the same record type as gusrFK02_Toksk; being a separate
    ''' variable, a billing lookup leaves a customer result untouched.
    ''' </summary>
    Public gusrFK02_Seqsk As gtypToksk_Rec
    ''' <summary>
    ''' Result of FK02_Search_Sirsk; gusrFK02_Sihsk below holds the payee result. Both are filled by
    ''' SetSirskRec on a lookup and carry only JIGYOU_CD before a dialog.
    ''' </summary>
    Public gusrFK02_Sirsk As gtypSirsk_Rec
    Public gusrFK02_Sihsk As gtypSirsk_Rec
    '(2015/07/18) 'N.00↑

    ' 納入先情報を保持する構造体
    Public Structure gtypNounyu_Rec
        ''' <summary>
        ''' Delivery-site record. TOKSK_CD and JIGYOU_CD double as the filters handed to the dialog,
        ''' written after Initialize on that path; the lookup path fills every field from
        ''' M33_NOUNYUSAKI.
        ''' </summary>
        Dim TOKSK_CD As String                                  ' 得意先コード
        Dim NOUNYU_CD As String                                 ' 納入先コード
        Dim NOUNYU_NM1 As String                                ' 納入先名１
        Dim NOUNYU_NM2 As String                                ' 納入先名２
        Dim NOUNYU_RM As String                                 ' 納入先略称
        Dim POST_NO As String                                   ' 郵便番号
        Dim ADR1 As String                                      ' 住所１
        Dim ADR2 As String                                      ' 住所２
        Dim TELNO As String                                     ' 電話番号
        Dim FAXNO As String                                     ' ＦＡＸ番号
        Dim JIGYOU_CD As String                                 ' 事業所コード

        Public Sub Initialize()
            TOKSK_CD = ""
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
    ''' Result of FK02_Search_Nounyusaki. It is cleared at the start of every call, so after a
    ''' failed search its fields are empty rather than those of the previous site.
    ''' </summary>
    Public gusrFK02_Nounyu As gtypNounyu_Rec
    ''' <summary>
    ''' Set by the caller before the search and trimmed at its start; the Finally block empties it
    ''' whatever the outcome, so a value applies to one call only.
    ''' </summary>
    Public gusrFK02_NounyuCdTop As String

    ' 直送先情報を保持する構造体
    Public Structure gtypChokuso_Rec
        ''' <summary>
        ''' Direct-delivery record keyed by supplier. SIRSK_CD and JIGYOU_CD carry the dialog
        ''' filters; on a lookup every field comes from M34_CHOKUSOSAKI. Unlike the delivery-site
        ''' record it has no FAXNO.
        ''' </summary>
        Dim SIRSK_CD As String                                 ' 仕入先コード
        Dim CHOKUSO_CD As String                                 ' 直送先コード
        Dim CHOKUSO_NM1 As String                                ' 直送先名１
        Dim CHOKUSO_NM2 As String                                ' 直送先名２
        Dim CHOKUSO_RM As String                                 ' 直送先略称
        Dim POST_NO As String                                   ' 郵便番号
        Dim ADR1 As String                                      ' 住所１
        Dim ADR2 As String                                      ' 住所２
        Dim TELNO As String                                     ' 電話番号
        Dim JIGYOU_CD As String                                 ' 事業所コード

        Public Sub Initialize()
            SIRSK_CD = ""
            CHOKUSO_CD = ""
            CHOKUSO_NM1 = ""
            CHOKUSO_NM2 = ""
            CHOKUSO_RM = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            TELNO = ""
            JIGYOU_CD = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Result of FK02_Search_Chokuso; gusrFK02_ChokusoCdTop below follows the same one-call rule as
    ''' the delivery-site value: trimmed at the start of the search and emptied in its Finally.
    ''' </summary>
    Public gusrFK02_Chokuso As gtypChokuso_Rec
    Public gusrFK02_ChokusoCdTop As String

    ' 運送会社情報を保持する構造体
    Public Structure gtypUnsou_Rec
        ''' <summary>
        ''' Carrier record with code and name only; FK02_Search_Unsou fills both from M35_UNSOU on a
        ''' lookup.
        ''' </summary>
        Dim UNSOU_CD As String                                 ' 運送会社コード
        Dim UNSOU_NM As String                                 ' 運送会社名

        Public Sub Initialize()
            UNSOU_CD = ""
            UNSOU_NM = ""
        End Sub
    End Structure
    Public gusrFK02_Unsou As gtypUnsou_Rec

    ' 送付元情報を保持する構造体
    Public Structure gtypSoufu_Rec
        ''' <summary>
        ''' Sender record; FK02_Search_Soufu fills its eight fields from M36_SOUFU on a lookup.
        ''' </summary>
        Dim SOUFU_CD As String                                 ' 送付元コード
        Dim SOUFU_NM1 As String                                ' 送付元名１
        Dim SOUFU_NM2 As String                                ' 送付元名２
        Dim SOUFU_RM As String                                 ' 送付元略称
        Dim POST_NO As String                                  ' 郵便番号
        Dim ADR1 As String                                     ' 住所１
        Dim ADR2 As String                                     ' 住所２
        Dim TELNO As String                                    ' 電話番号

        Public Sub Initialize()
            SOUFU_CD = ""
            SOUFU_NM1 = ""
            SOUFU_NM2 = ""
            SOUFU_RM = ""
            POST_NO = ""
            ADR1 = ""
            ADR2 = ""
            TELNO = ""
        End Sub
    End Structure
    Public gusrFK02_Soufu As gtypSoufu_Rec

    ' 商品情報を保持する構造体
    Public Structure gtypHin_Rec
        ''' <summary>
        ''' Product record, the largest result. SetHinRec fills most fields from an M52_HIN row plus
        ''' joined columns; on the dialog path the *_CheckOn and *_LockOn fields and the filter
        ''' codes are written instead, so there the record carries search settings rather than a
        ''' product.
        ''' </summary>
        Dim HIN_CD As String                                    ' 商品コード
        Dim HIN_KM As String                                    ' 商品略名
        Dim HIN_NM As String                                    ' 商品名
        Dim HIN_RM As String                                    ' 商品略名
        ' 2013/02/26 'N.08↓
        Dim HIN_NM2 As String                                   ' 商品名２
        '(2015/07/24) 'N.00↓
        Dim SUNPOU_1 As Decimal                                 ' 寸法１
        Dim SUNPOU_2 As Decimal                                 ' 寸法２
        Dim SUNPOU_3 As Decimal                                 ' 寸法３
        Dim SUNPOU_4 As Decimal                                 ' 寸法４
        Dim HIJYU As Decimal                                    ' 比重
        Dim SUR_ZAIKO_TNK As Decimal                            ' 数量在庫単価 (M52_HIN.SUR_ZAI_TNK)
        Dim JUR_ZAIKO_TNK As Decimal                            ' 重量在庫単価 (M52_HIN.JUR_ZAI_TNK)
        Dim METUKE As Decimal                                   ' 目付
        '(2015/07/24) 'N.00↑
        Dim LOT_FL As genmLotFl                                 ' ロット管理フラグ

        Dim JUR_HSU_FL As genmJurHsuFl                          ' 重量変動フラグ
        Dim MEKAHIN As String                                   ' メーカー品
        Dim JIGYOU_CD As String                                 ' 事業所コード
        Dim SOUKO_CD As String                                  ' 倉庫コード
        Dim HIN_BNR_CD1 As String                               ' 商品分類コード１
        Dim HIN_BNR_CD2 As String                               ' 商品分類コード２
        Dim HIN_BNR_CD3 As String                               ' 商品分類コード３
        ''' <summary>
        ''' Dim inside a Structure already declares a Public field, so the Public keyword here, on
        ''' HIN_KBN5 and on the last fields of the structure changes nothing about access.
        ''' </summary>
        Public HIN_BNR_CD4 As String                               ' 商品分類コード４    'L.6 2017/04/05
        Dim HIN_BNR_CD5 As String                               ' 商品分類コード５
        Dim HIN_BNR_CD6 As String                               ' 商品分類コード６
        ''' <summary>
        ''' Integer flag read from SYOKEIHI_FL. The struct-based FK02_Search_Hin overload filters
        ''' the same column, testing the values 0 and 1.
        ''' </summary>
        Dim SYOKEIHI_FL As Integer                              ' 消耗品フラグ
        Dim BUGYO_KARI_KMK As String                            ' 奉行仮科目コード
        Dim BUGYO_KARI_HJO_FL As Integer                        ' 奉行仮補助科目フラグ 'L.5 2014/12/02
        Dim BUGYO_KARI_HJO As String                            ' 奉行仮補助科目コード
        Dim YAYOI_KARI_KMK As String                            ' 弥生仮科目コード
        Dim YAYOI_KARI_HJO_FL As Integer                        ' 弥生仮補助科目フラグ 'L.5 2012/08/09
        Dim YAYOI_KARI_HJO As String                            ' 弥生仮補助科目コード
        ''' <summary>
        ''' Filled from the row on a lookup; on the dialog path the 10-argument FK02_Search_Hin
        ''' writes its PI_ZaikoYou argument here instead, where 1 means the SQL was limited to
        ''' ZAIKO_YOUHI = 1.
        ''' </summary>
        Dim ZAIKO_YOUHI As Integer                              ' 在庫要否区分        
        Dim KAKERITU_YOUHI As Integer                           ' 掛率要否区分
        Dim HIN_SYU_CD_HTU As String                            ' 商品種別（発注）
        Dim HIN_SYU_CD_SIR As String                            ' 商品種別（仕入）
        Dim HIN_SYU_CD_JYU As String                            ' 商品種別（受注）
        Dim HIN_SYU_CD_URI As String                            ' 商品種別（売上）
        Dim HIN_SYU_CD_NSK As String                            ' 商品種別（入荷）
        Dim HIN_SYU_CD_HEN As String                            ' 商品種別（返品）
        Dim HIN_SYU_CD_AZK As String                            ' 商品種別（預り金）
        Dim HIN_SYU_CD_SSN As String                            ' 商品種別（仕入返品）
        Dim SET_OYAKO_FL As Integer                             ' セット品親子フラグ
        Dim HIN_KBN1 As String                                  ' 商品区分１
        Dim HIN_KBN2 As String                                  ' 商品区分２
        Dim HIN_KBN3 As String                                  ' 商品区分３
        Dim HIN_KBN4 As String                                  ' 商品区分４
        Public HIN_KBN5 As String                                  ' 商品区分５    'L.6 2017/04/05

        ''' <summary>
        ''' These enum-typed fields receive CInt values in SetHinRec; Option Strict Off converts
        ''' them implicitly and no range check is made.
        ''' </summary>
        Dim SUR_KANRI_KBN As genmSurKanriKbn                    ' 数量管理区分
        Dim KNG_HSU_FL As genmKngHsuFl                          ' 金額端数処理フラグ
        Dim JUR_KEI_FL As genmJurKeiFl                          ' 重量計算フラグ
        Dim KOUSYU_CD As String                                 ' 工種コード (M52_HIN.KOUSYU_CD)
        Dim KEIJOU_CD As String                                 ' 形状コード (M52_HIN.KEIJOU_CD)
        Dim TANKA_KBN As String                                 ' 商品単価計算方法区分
        Dim G_TANKA_KBN As String                               ' 特価単価計算方法区分
        Dim KAZEI_URICD As String                               ' 課税区分（売上）
        Dim KAZEI_SIRCD As String                               ' 課税区分（仕入）
        Dim TANA_HOU As genmTanaHou                             ' 棚卸方法

        Dim GENKA_HOU As genmGenkaHou                           ' 原価方法
        Dim YOTEI_SUR_YOUHI As genmYoteiSurYouhi                ' 予定数量必要区分
        Dim YOTEI_SUR As Decimal                                ' 予定数量
        Dim SUR_HGEN_TNK_NUKI As Decimal                        ' 数量backup当月原価単価
        Dim JUR_HGEN_TNK_NUKI As Decimal                        ' 重量backup当月原価単価
        Dim HGEN_TNK_NUKI As Decimal                            ' 標準原単価（抜） (M52_HIN.HGEN_TNK_NUKI; merged from 072's FK02)
        Dim SUR_HSIR_TNK_NUKI As Decimal                        ' 数量backup仕入単価
        Dim JUR_HSIR_TNK_NUKI As Decimal                        ' 重量backup仕入単価
        Dim SUR_HURI_TNK_NUKI As Decimal                        ' 数量backup振替単価
        Dim JUR_HURI_TNK_NUKI As Decimal                        ' 重量backup振替単価
        Dim SUR_URI_TNK1_NUKI As Decimal                        ' 数量backup売上単価１
        Dim SUR_URI_TNK2_NUKI As Decimal                        ' 数量backup売上単価２
        Dim SUR_URI_TNK3_NUKI As Decimal                        ' 数量backup売上単価３
        Dim SUR_URI_TNK4_NUKI As Decimal                        ' 数量backup売上単価４

        Dim JUR_URI_TNK1_NUKI As Decimal                        ' 重量backup売上単価１
        Dim JUR_URI_TNK2_NUKI As Decimal                        ' 重量backup売上単価２
        Dim JUR_URI_TNK3_NUKI As Decimal                        ' 重量backup売上単価３
        Dim JUR_URI_TNK4_NUKI As Decimal                        ' 重量backup売上単価４
        ''' <summary>
        ''' Date text kept as a String, like the other *_DAY fields; SetHinRec trims it but does not
        ''' parse it, so its format is whatever the table holds.
        ''' </summary>
        Dim CHG_TNK_YMD As String                               ' 変更実施年月日(2015/06/02) N.01↓
        Dim SUR_HURI_TNK_NUKI_BF As Decimal                     ' 変更前数量backup振替単価(2015/06/02)
        Dim JUR_HURI_TNK_NUKI_BF As Decimal                     ' 変更前重量backup振替単価(2015/06/02)
        Dim SUR_URI_TNK1_NUKI_BF As Decimal                     ' 変更前数量backup売上単価１(2015/06/02)
        Dim SUR_URI_TNK2_NUKI_BF As Decimal                     ' 変更前数量backup売上単価２(2015/06/02)
        Dim SUR_URI_TNK3_NUKI_BF As Decimal                     ' 変更前数量backup売上単価３(2015/06/02)
        Dim SUR_URI_TNK4_NUKI_BF As Decimal                     ' 変更前数量backup売上単価４(2015/06/02)
        Dim JUR_URI_TNK1_NUKI_BF As Decimal                     ' 変更前重量backup売上単価１(2015/06/02)
        Dim JUR_URI_TNK2_NUKI_BF As Decimal                     ' 変更前重量backup売上単価２(2015/06/02)
        Dim JUR_URI_TNK3_NUKI_BF As Decimal                     ' 変更前重量backup売上単価３(2015/06/02)
        Dim JUR_URI_TNK4_NUKI_BF As Decimal                     ' 変更前重量backup売上単価４(2015/06/02)
        Dim SUR_ENDS_TNK_NUKI As Decimal                        ' 数量validate振替単価(2015/06/02) N.01↑
        Dim SUR_ENDS_DAY As String                              ' 数量validate振替適用年月日

        Dim JUR_ENDS_DAY As String                              ' 重量validate振替適用年月日
        Dim JUR_ENDS_TNK_NUKI As Decimal                        ' 重量validate振替単価
        Dim SUR_ENDU_TNK_NUKI As Decimal                        ' 数量validate売上単価
        Dim SUR_ENDU_DAY As String                              ' 数量validate売上適用年月日
        Dim JUR_ENDU_DAY As String                              ' 重量validate売上適用年月日

        Dim JUR_ENDU_TNK_NUKI As Decimal                        ' 重量validate売上単価
        Dim SUR_TANI_NM As String                               ' 数量単位
        ''' <summary>
        ''' Product's customer code. On the dialog path the 10-argument search writes PI_TokskCd
        ''' here, or PI_SirskCd into SIRSK_CD when no customer code is given, but never both.
        ''' </summary>
        Dim TOKSK_CD As String                                  ' 得意先コード
        ''' <summary>
        ''' Comes from ISNULL(TK.TOKSK_RM, ' '): a product with no matching customer gets a single
        ''' space, which SetHinRec's Trim turns into an empty string. SIRSK_RM works the same way
        ''' through the supplier join.
        ''' </summary>
        Dim TOKSK_RM As String                                  ' 得意先名
        Dim SIRSK_CD As String                                  ' 仕入先コード
        Dim SIRSK_RM As String                                  ' 仕入先名
        Dim LEAD_TIME As Integer                                ' リードタイム       
        Dim TANI_JUR As Decimal                                 ' 単位重量

        Dim SIYO_KBN As Integer                                 ' 使用区分
        Dim HINDO As Integer                                    ' 頻度

        ''' <summary>
        ''' Warehouse short name and office code from the LEFT JOIN to M50_SOUKO under the aliases
        ''' M50_SOUKO_RM and M50_JIGYOU_CD. SetHinRec copies them only when those columns exist, so
        ''' a result from the struct-based overload, whose query lacks them, leaves them empty.
        ''' </summary>
        Dim M50_SOUKO_RM As String                               ' 倉庫略称     'K.03 2009/11/12
        Dim M50_JIGYOU_CD As String                               ' 事業所コード     'K.03 2009/11/12
        Dim M09_HIN_NM As String                                ' 印刷用商品名
        Dim M09_HIN_NM2 As String                               ' 印刷用商品名２
        Dim M10_HIN_NM As String                                ' 印刷用商品名
        Dim M10_HIN_NM2 As String                               ' 印刷用商品名２
        ''' <summary>
        ''' Initial state and lock of the consumables check box, copied from PI_SyokeihiCheckOn and
        ''' PI_SyokeihiLockOn just before the dialog opens; lookups by code leave them at 0.
        ''' </summary>
        Dim SYOKEIHI_FL_CheckOn As Integer                      ' 消耗品フラグ       'L.6 2014/12/16 N.08
        Dim SYOKEIHI_FL_LockOn As Integer                       ' 消耗品フラグ       'L.6 2014/12/16 N.08
        ' Check and lock settings of the 完成品 and ロット管理 boxes of the lookup dialog, set by the
        ' 13-argument FK02_Search_Hin (FK02Hin_KanseihinParam / FK02Hin_LotFlParam values).
        Dim KANSEIHIN_FL_CheckOn As Integer                     ' 完成品フラグ
        Dim KANSEIHIN_FL_LockOn As Integer                      ' 完成品フラグ
        Dim LOT_FL_CheckOn As Integer                           ' ロット管理フラグ
        Dim LOT_FL_LockOn As Integer                            ' ロット管理フラグ

        Public HIN_SYU_CD As String     'Ｋ商品種別コード
        Public HIN_SYU_BNR As genmHinSyuBnr 'Ｋ商品種別分類
        Public TANI_NM As String        'ＫJ単位名
        Public TANPIN_FL As Boolean     'F単品フラグ
        ''' <summary>
        ''' Puts each field it lists back to a neutral value before a product is read: empty
        ''' strings, zero amounts and enum defaults such as genmLotFl.Normal,
        ''' genmSurKanriKbn.KanriSur and the StandardCost methods. Both SetHinRec and the searches
        ''' call it, so fields a query cannot fill do not carry over from an earlier product.
        ''' </summary>
        Public Sub Initialize()
            HIN_CD = ""
            HIN_KM = ""
            HIN_NM = ""
            HIN_RM = ""
            ' 2013/02/26 'N.08↓
            HIN_NM2 = ""
            MEKAHIN = ""
            '(2015/07/24) 'N.00↓
            SUNPOU_1 = 0.0
            SUNPOU_2 = 0.0
            SUNPOU_3 = 0.0
            SUNPOU_4 = 0.0
            HIJYU = 0.0
            '(2015/07/24) 'N.00↑

            LOT_FL = FKDef.genmLotFl.Normal                             'L.3 2011/04/06 ↓
            JIGYOU_CD = ""
            SOUKO_CD = ""
            HIN_BNR_CD1 = ""
            HIN_BNR_CD2 = ""
            HIN_BNR_CD3 = ""
            HIN_BNR_CD4 = ""
            HIN_BNR_CD5 = ""
            HIN_BNR_CD6 = ""
            SYOKEIHI_FL = 0
            BUGYO_KARI_KMK = ""
            BUGYO_KARI_HJO_FL = 0                                       'L.5 2014/12/02
            BUGYO_KARI_HJO = ""
            YAYOI_KARI_KMK = ""
            YAYOI_KARI_HJO_FL = 0                                       'L.5 2012/08/09
            YAYOI_KARI_HJO = ""
            ZAIKO_YOUHI = 0                                             'L.3 2011/04/06 ↑
            KAKERITU_YOUHI = 0
            HIN_SYU_CD_HTU = ""
            HIN_SYU_CD_SIR = ""
            HIN_SYU_CD_JYU = ""
            HIN_SYU_CD_URI = ""
            HIN_SYU_CD_NSK = ""
            HIN_SYU_CD_HEN = ""
            HIN_SYU_CD_AZK = ""
            HIN_SYU_CD_SSN = ""
            SET_OYAKO_FL = 0
            HIN_KBN1 = ""
            HIN_KBN2 = ""
            HIN_KBN3 = ""
            HIN_KBN4 = ""
            HIN_KBN5 = ""
            SUR_KANRI_KBN = genmSurKanriKbn.KanriSur
            KNG_HSU_FL = genmKngHsuFl.Down
            JUR_KEI_FL = genmJurKeiFl.JurSur
            ' Both price-method codes default to the letter P rather than an empty string; a
            ' lookup overwrites them from the TANKA_KBN and G_TANKA_KBN columns.
            TANKA_KBN = "P"
            G_TANKA_KBN = "P"
            KAZEI_URICD = ""
            KAZEI_SIRCD = ""
            TANA_HOU = FKDef.genmTanaHou.StandardCost
            '2012/08/09 ↓
            GENKA_HOU = FKDef.genmGenkaHou.StandardCost
            YOTEI_SUR_YOUHI = FKDef.genmYoteiSurYouhi.NotNeed
            '2012/08/09 ↑
            YOTEI_SUR = 0.0
            SUR_HGEN_TNK_NUKI = 0.0
            JUR_HGEN_TNK_NUKI = 0.0
            SUR_HSIR_TNK_NUKI = 0.0
            JUR_HSIR_TNK_NUKI = 0.0
            SUR_HURI_TNK_NUKI = 0.0
            JUR_HURI_TNK_NUKI = 0.0
            SUR_URI_TNK1_NUKI = 0.0
            SUR_URI_TNK2_NUKI = 0.0
            SUR_URI_TNK3_NUKI = 0.0
            SUR_URI_TNK4_NUKI = 0.0
            JUR_URI_TNK1_NUKI = 0.0
            JUR_URI_TNK2_NUKI = 0.0
            JUR_URI_TNK3_NUKI = 0.0
            JUR_URI_TNK4_NUKI = 0.0
            CHG_TNK_YMD = ""                     'N.01↓
            SUR_HURI_TNK_NUKI_BF = 0.0
            JUR_HURI_TNK_NUKI_BF = 0.0
            SUR_URI_TNK1_NUKI_BF = 0.0
            SUR_URI_TNK2_NUKI_BF = 0.0
            SUR_URI_TNK3_NUKI_BF = 0.0
            SUR_URI_TNK4_NUKI_BF = 0.0
            JUR_URI_TNK1_NUKI_BF = 0.0
            JUR_URI_TNK2_NUKI_BF = 0.0
            JUR_URI_TNK3_NUKI_BF = 0.0
            JUR_URI_TNK4_NUKI_BF = 0.0
            SUR_ENDS_TNK_NUKI = 0.0              'N.01↑
            SUR_ENDS_DAY = ""
            JUR_ENDS_DAY = ""
            JUR_ENDS_TNK_NUKI = 0.0
            SUR_ENDU_TNK_NUKI = 0.0
            SUR_ENDU_DAY = ""
            JUR_ENDU_DAY = ""
            JUR_ENDU_TNK_NUKI = 0.0
            SUR_TANI_NM = ""
            TOKSK_CD = ""                           'K.03 2009/11/12 ↓
            TOKSK_RM = ""
            SIRSK_CD = ""
            SIRSK_RM = ""
            LEAD_TIME = 0
            TANI_JUR = 0
            KNG_HSU_FL = genmKngHsuFl.Down
            SIYO_KBN = 0
            HINDO = 0
            M50_SOUKO_RM = ""                       'K.03 2009/11/12 ↑
            M50_JIGYOU_CD = ""                       'K.03 2009/11/12 ↑
            M09_HIN_NM = ""
            M09_HIN_NM2 = ""
            M10_HIN_NM = ""
            M10_HIN_NM2 = ""
            SYOKEIHI_FL_CheckOn = 0                 'L.6 2014/12/16 N.08
            SYOKEIHI_FL_LockOn = 0                  'L.6 2014/12/16 N.08
            KANSEIHIN_FL_CheckOn = 0
            KANSEIHIN_FL_LockOn = 0
            LOT_FL_CheckOn = 0
            LOT_FL_LockOn = 0

        End Sub
    End Structure
    ''' <summary>
    ''' Product result shared by all three FK02_Search_Hin overloads, each of which initializes it
    ''' before building its SQL.
    ''' </summary>
    Public gusrFK02_Hin As gtypHin_Rec
    ' 商品コード(F2検索用を保持する)
    Public gusrFK02_HinCdTop As String
    ''' <summary>
    ''' Customer code that switches the 10-argument and struct-based product searches to join the
    ''' customer print-name table M09; gusrFK02_HinOutSirskCd does the same for M10. When both are
    ''' set, the customer code wins. Both are emptied in those searches' Finally blocks, so the
    ''' caller must set them again before each search.
    ''' </summary>
    Public gusrFK02_HinOutTokskCd As String
    Public gusrFK02_HinOutSirskCd As String
    ' One-shot conditions that the 13-argument FK02_Search_Hin hands to the 10-argument one for a
    ' single call (完成品フラグ / ロット管理フラグ as FK02Hin_KanseihinParam / FK02Hin_LotFlParam
    ' values, 単品フラグ); they are cleared in that function's Finally like the print-name codes.
    Private m_HinKanseihinCheckOn As Integer = 0
    Private m_HinKanseihinLockOn As Integer = 0
    Private m_HinLotFlCheckOn As Integer = 0
    Private m_HinLotFlLockOn As Integer = 0
    ''' <summary>
    ''' All means no TANPIN_FL condition; any other value adds HN.TANPIN_FL = that value's number to
    ''' the 10-argument search, on both paths.
    ''' </summary>
    Private m_HinTanpinFl As genmFindTapinFl = genmFindTapinFl.All

    ' 摘要情報を保持する構造体
    Public Structure gtypTekiyou_Rec
        ''' <summary>
        ''' Memo record; FK02_Search_Tekiyou fills all three fields from M08_TEKIYOU and applies no
        ''' SIYO_KBN filter.
        ''' </summary>
        Dim TEKI_CD As String                                  ' 摘要コード
        Dim TEKI_NM1 As String                                 ' 摘要名１
        Dim TEKI_NM2 As String                                 ' 摘要名２
        Public Sub Initialize()
            TEKI_CD = ""
            TEKI_NM1 = ""
            TEKI_NM2 = ""
        End Sub
    End Structure
    Public gusrFK02_Tekiyou As gtypTekiyou_Rec

    ' 口座情報を保持する構造体
    Public Structure gtypKoza_Rec
        ''' <summary>
        ''' Bank-account record from M24_KOZA; KOZA_SYU_NM is filled from the CASE expression in the
        ''' query, not copied from a stored name.
        ''' </summary>
        Dim KOZA_CD As String
        Dim BANK_CD As String
        Dim SITEN_CD As String

        Dim KOZA_SYU As genmKozaSyu
        Dim KOZA_SYU_NM As String                           'K.03 2010/03/02
        Dim KOZA_NO As String
        Dim KOZA_NM As String

        Dim BANK_KM As String
        Dim SITEN_KM As String
        Dim KANAMEIGI As String

        Dim YAYOI_HJO As String
        Dim BUGYO_HJO As String

        Public Sub Initialize()
            KOZA_CD = ""
            BANK_CD = ""
            SITEN_CD = ""

            ' Initialize pairs the default type Toza with the label 当座, the label the query gives
            ' for KOZA_SYU 1, so type and label agree before any row is read.
            KOZA_SYU = genmKozaSyu.Toza
            KOZA_SYU_NM = "当座"                'K.03 2010/03/02
            KOZA_NO = ""
            KOZA_NM = ""

            BANK_KM = ""
            SITEN_KM = ""
            KANAMEIGI = ""

            YAYOI_HJO = ""
            BUGYO_HJO = ""
        End Sub
    End Structure

    ' 担当者情報を保持する構造体
    Public Structure gtypTanto_Rec
        ''' <summary>
        ''' Staff record. BUKA_RM, the JIGYOU_* fields and the SOUKO_* fields come from joins
        ''' through department, office and warehouse; BUKA_CD and JIGYOU_CD also carry the dialog
        ''' filters.
        ''' </summary>
        Dim TAN_CD As String
        Dim TAN_NM As String
        Dim TAN_RM As String

        Dim BUKA_CD As String
        Dim BUKA_RM As String

        Dim JIGYOU_CD As String
        Dim JIGYOU_NM As String
        Dim JIGYOU_RM As String

        Dim PASS As String                    'K.02 2009,08,20

        ''' <summary>
        ''' Public here has the same effect as Dim; Initialize clears these warehouse fields along
        ''' with the rest.
        ''' </summary>
        Public SOUKO_CD As String                  '倉庫コード
        Public SOUKO_RM As String                  '倉庫略名
        Public Sub Initialize()
            TAN_CD = ""
            TAN_NM = ""
            TAN_RM = ""

            BUKA_CD = ""
            BUKA_RM = ""

            JIGYOU_CD = ""
            JIGYOU_NM = ""
            JIGYOU_RM = ""

            PASS = ""

            SOUKO_CD = ""
            SOUKO_RM = ""
        End Sub
    End Structure
    Public gusrFK02_Tanto As gtypTanto_Rec

    ' 部課情報を保持する構造体
    Public Structure gtypBuka_Rec
        ''' <summary>
        ''' Department record from M28_BUKA; JIGYOU_CD doubles as the office filter handed to the
        ''' dialog.
        ''' </summary>
        Dim BUKA_CD As String
        Dim BUKA_NM As String
        Dim BUKA_RM As String

        Dim JIGYOU_CD As String

        Public Sub Initialize()
            BUKA_CD = ""
            BUKA_RM = ""
            BUKA_NM = ""

            JIGYOU_CD = ""
        End Sub
    End Structure
    Public gusrFK02_Buka As gtypBuka_Rec

    ' 事業所情報を保持する構造体
    Public Structure gtypJigyou_Rec
        ''' <summary>
        ''' Office record from M20_JIGYOUSYO, filled by FK02_Search_Jigyou, which has no usage or
        ''' office filter to seed.
        ''' </summary>
        Dim JIGYOU_CD As String
        Dim JIGYOU_NM As String
        Dim JIGYOU_RM As String

        Public Sub Initialize()
            JIGYOU_CD = ""
            JIGYOU_NM = ""
            JIGYOU_RM = ""
        End Sub
    End Structure
    Public gusrFK02_Jigyou As gtypJigyou_Rec

    ' 倉庫情報を保持する構造体
    Public Structure gtypSouko_Rec
        ''' <summary>
        ''' Warehouse record with the seven columns the warehouse query selects; JIGYOU_CD is seeded
        ''' with PI_JigyouCd before a dialog.
        ''' </summary>
        Dim SOUKO_CD As String
        Dim SOUKO_NM As String
        Dim SOUKO_RM As String
        Dim JIGYOU_CD As String
        Dim SOUKO_BNR_CD As String                           ' 倉庫分類
        Dim EIG_TNT_CD As String                             ' 営業担当者コード
        Dim SOUKO_KBN As String

        Public Sub Initialize()
            SOUKO_CD = ""
            SOUKO_NM = ""
            SOUKO_RM = ""
            JIGYOU_CD = ""
            SOUKO_BNR_CD = ""                                ' 倉庫分類
            EIG_TNT_CD = ""                                  ' 営業担当者コード
            SOUKO_KBN = ""
        End Sub
    End Structure
    Public gusrFK02_Souko As gtypSouko_Rec

    ' 分類情報を保持する構造体
    Public Structure gtypBnr_Rec                                ' 分類構造体
        ''' <summary>
        ''' Generic category record shared by several masters: each query renames its code and name
        ''' columns to BNR_CD and BNR_NM so one record type fits all of them. BNR_KBN is written
        ''' only by the product-category search.
        ''' </summary>
        Dim BNR_CD1 As String
        Dim BNR_KBN As String
        Dim BNR_CD As String
        Dim BNR_NM As String

        Public Sub Initialize()
            BNR_CD1 = ""
            BNR_KBN = ""
            BNR_CD = ""
            BNR_NM = ""
        End Sub
    End Structure
    ''' <summary>
    ''' One gtypBnr_Rec per category master, so the results of different category searches do not
    ''' overwrite each other; gusrFK02_HinBnr serves all six product-category levels, told apart by
    ''' BNR_KBN.
    ''' </summary>
    Public gusrFK02_Tiku As gtypBnr_Rec
    Public gusrFK02_TokskBnr As gtypBnr_Rec
    Public gusrFK02_SirskBnr As gtypBnr_Rec
    Public gusrFK02_HinBnr As gtypBnr_Rec
    Public gusrFK02_SoukoBnr As gtypBnr_Rec
    Public gusrFK02_Koza As gtypKoza_Rec
    Public gusrFK02_Kaisyu As gtypBnr_Rec
    Public gusrFK02_MitTekiyo As gtypBnr_Rec
    ' 仕入先コード(F2検索用を保持する)        'L.5 2013/04/25
    Public gusrFK02_SirskCdTop As String

    '---------------------------------------------------------------------------
    '   機能：得意先マスタ検索
    '
    '   引数：PI_TokskCd    = 取得する得意先コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '         PI_SiyoKbnCond= 使用区分の状態
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Toksk(ByVal PI_TokskCd As String,
                                      ByVal PI_ShowDisp As Boolean,
                                      Optional ByVal PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll,
                                      Optional ByVal PI_JigyouCd As String = "") As Integer

        ' Looks a customer up in M32_TOKSK together with its billing customer (a second M32_TOKSK
        ' row) and the short name of its offset supplier. With PI_ShowDisp False the row whose
        ' TOKSK_CD equals PI_TokskCd is copied into gusrFK02_Toksk by SetTokskRec; with True,
        ' FRM_FK02_001 is shown over the same text without the SELECT keyword and without the code
        ' filter.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 得意先情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_001 = Nothing ' データ選択するフォーム

        ' Starts at -255 and is overwritten only on the paths that finish: 0, 100 or 15. A failing
        ' query other than Com01Err.Inv, or any exception, leaves -255 in place.
        Dim rintRtn As Integer = -255 ' 処理結果
        ' A non-empty text here is shown in a warning box from the Finally block, after the form
        ' and DataSet are released; it is set only for read failures and exceptions, so results 15
        ' and 100 come back without a message.
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            genmFK02_Mode = FK02Mode.Toksk
            ' Inputs are trimmed before they are written into SQL, so trailing blanks from an
            ' input field never reach the literal; "C001  " is searched as 'C001'.
            PI_TokskCd = Trim(PI_TokskCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            ' Trimmed here and emptied in Finally; this search does not read it itself, but its
            ' value lives only for the duration of one call.
            gusrFK02_TokskCdTop = Trim(gusrFK02_TokskCdTop)
            ' Cleared before anything else so a failure leaves an empty record; on the dialog path
            ' JIGYOU_CD is written after this call, which is why this order matters.
            gusrFK02_Toksk.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            ' 画面表示の時にはＳＥＬＥＣＴはする必要がないので選択しない
            If PI_ShowDisp = False Then
                ' Only the lookup path gets SELECT and TK.*; the dialog path stores text that
                ' starts at the joined billing columns. A column added to the list below therefore
                ' appears in both variants, while TK.* appears only in the lookup.
                rstrSQL += "SELECT TK.*, "
            End If
            rstrSQL += " SQ.TOKSK_KM AS SEQSK_KM, "
            rstrSQL += " SQ.TOKSK_NM1 AS SEQSK_NM1, "
            rstrSQL += " SQ.TOKSK_NM2 AS SEQSK_NM2, "
            rstrSQL += " SQ.TOKSK_RM AS SEQSK_RM, "
            ' IsNull turns a missing offset supplier into an empty string, so SetTokskRec can
            ' apply CStr to the column without meeting a NULL.
            rstrSQL += " IsNull(SK.SIRSK_RM, '') AS SOUSAI_SIRSK_RM "
            rstrSQL += "FROM"
            rstrSQL += " M32_TOKSK AS TK "
            ' INNER JOIN: a customer whose SEQSK_CD finds no M32_TOKSK row of the same company is
            ' not returned at all, on either path, even though its own row exists. An empty
            ' SEQSK_CD drops the customer the same way.
            rstrSQL += " INNER JOIN M32_TOKSK AS SQ ON "
            rstrSQL += " SQ.TOKSK_CD = TK.SEQSK_CD AND SQ.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            rstrSQL += " LEFT JOIN M42_SIRSK AS SK ON "
            ' LEFT JOIN keeps customers without an offset supplier; the company condition sits in
            ' the ON clause, because placing it in WHERE would drop those rows again.
            rstrSQL += " SK.SIRSK_CD = TK.SOUSAI_SIRSK_CD AND SK.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                ' Single quotes in the code are doubled so the value stays one SQL literal: O'NEIL
                ' becomes 'O''NEIL'. Each optional condition ends with AND, left open for the next
                ' one.
                rstrSQL += " TK.TOKSK_CD = '" & Replace(PI_TokskCd, "'", "''") & "' AND"
            End If
            ' SIYO_KBN filter from PI_SiyoKbnCond. For SiyoOnTeisi the OR is bracketed: without
            ' brackets AND binds tighter, and the company condition would apply to only one side
            ' of the OR.
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then   ' 使用中のみ
                rstrSQL += " TK.SIYO_KBN = 1 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then ' 未使用中のみ
                rstrSQL += " TK.SIYO_KBN = 0 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOnTeisi Then ' 使用中(停止中含む)
                rstrSQL += " (TK.SIYO_KBN = 1 OR TK.SIYO_KBN = 2) AND"
            End If
            ' 自社コード
            rstrSQL += " TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' Reset before the dialog, so the result depends only on what happens in this
                ' dialog.
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                ' Written after Initialize so it survives; the office code is handed over through
                ' the result record and is not part of the SQL text.
                gusrFK02_Toksk.JIGYOU_CD = PI_JigyouCd
                rfrmFK02 = New FRM_FK02_001
                ' ShowDialog blocks until the form closes; only gblnFK02_Select is checked here,
                ' and anything else the form leaves is read from shared state by the caller.
                rfrmFK02.ShowDialog()
                ' Disposed and set to Nothing right away, so the Finally block's own Dispose runs
                ' only when ShowDialog or a step before this line threw.
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                ' ExecuteAdapter fills the DataSet from the text. Com01Err.Ok continues,
                ' Com01Err.Inv is treated as no data and returns 15 without a message, and any
                ' other code returns -255 with a message.
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "得意先マスタの読み込みに失敗しました。"
                    End If
                    ' Exit Try skips the row copy and goes straight to Finally, keeping 15 or
                    ' -255.
                    Exit Try
                End If
                ' Only the first row is used; the code filter normally leaves one. Should an Ok
                ' result carry no rows, Rows(0) throws and the Catch turns that into -255 with a
                ' message.
                Dim row As System.Data.DataRow = rdtsFK02List.Tables(0).Rows(0)
                ' genmFK02_Mode is Toksk here, which makes SetTokskRec read the SEQSK_* aliases
                ' from the billing join.
                SetTokskRec(row, genmFK02_Mode, gusrFK02_Toksk)
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If
        Catch ex As Exception
            ' A new StackTrace's frame 0 is the method creating it, so the message names this
            ' module and function after the exception text.
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            ' Cleared on every exit, success or not, so a code set for one customer search does
            ' not carry into the next.
            gusrFK02_TokskCdTop = ""
            Try
                ' Errors from Dispose are swallowed, so cleanup cannot replace the result code or
                ' the message already prepared.
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            ' The box comes last, after every resource is released, with C_MODULE_NAME as its
            ' caption.
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function
    Public Function FK02_Search_Seqsk(ByVal PI_SeqskCd As String,
                                      ByVal PI_ShowDisp As Boolean,
                                      Optional ByVal PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll,
                                      Optional ByVal PI_JigyouCd As String = "") As Integer

        ' Looks up a billing customer: rows of M32_TOKSK with OYA_FL = 1 plus the offset
        ' supplier's short name. The flow matches FK02_Search_Toksk, but the result goes to
        ' gusrFK02_Seqsk and there is no billing join, so no row is dropped for a missing
        ' SEQSK_CD.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 得意先情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_001 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            genmFK02_Mode = FK02Mode.Seqsk
            PI_SeqskCd = Trim(PI_SeqskCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            ' The billing search shares gusrFK02_TokskCdTop with the customer search; both trim it
            ' at the start and empty it in Finally.
            gusrFK02_TokskCdTop = Trim(gusrFK02_TokskCdTop)
            gusrFK02_Seqsk.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            ' 画面表示の時にはＳＥＬＥＣＴはする必要がないので選択しない
            If PI_ShowDisp = False Then
                rstrSQL += "SELECT TK.*, "
            End If
            ' No SEQSK_* columns are selected. SetTokskRec, called with mode Seqsk, copies the
            ' row's own TOKSK_* values into the SEQSK_* fields instead; called with Toksk on this
            ' result it would throw on the missing columns.
            rstrSQL += " IsNull(SK.SIRSK_RM, '') AS SOUSAI_SIRSK_RM "
            rstrSQL += "FROM"
            rstrSQL += " M32_TOKSK AS TK "
            rstrSQL += " LEFT JOIN M42_SIRSK AS SK ON "
            rstrSQL += " SK.SIRSK_CD = TK.SOUSAI_SIRSK_CD AND SK.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            rstrSQL += "WHERE"
            ' Written without a condition, so it applies to the dialog list as well as the lookup:
            ' a row with any other OYA_FL value is never returned by this search.
            rstrSQL += " TK.OYA_FL = 1 AND"
            If PI_ShowDisp = False Then
                rstrSQL += " TK.TOKSK_CD = '" & Replace(PI_SeqskCd, "'", "''") & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then   ' 使用中のみ
                rstrSQL += " TK.SIYO_KBN = 1 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then ' 未使用中のみ
                rstrSQL += " TK.SIYO_KBN = 0 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOnTeisi Then ' 使用中(停止中含む)
                rstrSQL += " (TK.SIYO_KBN = 1 OR TK.SIYO_KBN = 2) AND"
            End If
            ' 自社コード
            rstrSQL += " TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                ' Only the office code is seeded before the dialog; the rest of gusrFK02_Seqsk was
                ' cleared above.
                gusrFK02_Seqsk.JIGYOU_CD = PI_JigyouCd
                rfrmFK02 = New FRM_FK02_001
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "得意先マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                Dim row As System.Data.DataRow = rdtsFK02List.Tables(0).Rows(0)
                ' Mode is Seqsk here, so SetTokskRec mirrors the customer's own code and names
                ' into the billing fields.
                SetTokskRec(row, genmFK02_Mode, gusrFK02_Seqsk)
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If
        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            gusrFK02_TokskCdTop = ""
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    ''' <summary>
    ''' Copies one M32_TOKSK row into a customer record, trimming every text column. PI_Mode decides
    ''' where the billing fields come from. The row must hold every column named below, as the two
    ''' customer queries here provide with TK.* plus SOUSAI_SIRSK_RM; a missing column or a NULL in
    ''' any of them throws to the caller.
    ''' </summary>
    Public Sub SetTokskRec(ByRef PI_dtRow As System.Data.DataRow,
                           ByVal PI_Mode As FK02Mode,
                           ByRef PO_TokskRec As FK02.gtypToksk_Rec)

        ' Initialize first, so a ByRef record reused from an earlier call starts clean before the
        ' fields are overwritten.
        PO_TokskRec.Initialize()
        PO_TokskRec.TOKSK_CD = CStr(PI_dtRow("TOKSK_CD")).Trim() ' コード
        PO_TokskRec.TOKSK_NM1 = CStr(PI_dtRow("TOKSK_NM1")).Trim() ' 得意先名１
        PO_TokskRec.TOKSK_NM2 = CStr(PI_dtRow("TOKSK_NM2")).Trim() ' 得意先名２
        PO_TokskRec.TOKSK_RM = CStr(PI_dtRow("TOKSK_RM")).Trim() ' 得意先略称
        PO_TokskRec.JIGYOU_CD = CStr(PI_dtRow("JIGYOU_CD")).Trim() ' 事業所コード
        PO_TokskRec.EIG_TNT_CD = CStr(PI_dtRow("EIG_TNT_CD")).Trim() ' 営業担当者コード
        PO_TokskRec.TOKSK_SYUBETU = CStr(PI_dtRow("TOKSK_SYUBETU")).Trim() ' 得意先種別
        ' Mode Toksk: the billing fields come from the SEQSK_* aliases of the joined billing row.
        If PI_Mode = FK02Mode.Toksk Then
            PO_TokskRec.SEQSK_CD = CStr(PI_dtRow("SEQSK_CD")).Trim() ' 請求先コード
            PO_TokskRec.SEQSK_NM1 = CStr(PI_dtRow("SEQSK_NM1")).Trim() ' 請求先名１
            PO_TokskRec.SEQSK_NM2 = CStr(PI_dtRow("SEQSK_NM2")).Trim() ' 請求先名２
            PO_TokskRec.SEQSK_RM = CStr(PI_dtRow("SEQSK_RM")).Trim() ' 請求先略称
        Else
            ' Any other mode: the row itself is the billing customer, so its own code and names
            ' fill the billing fields; a row with TOKSK_CD B01 gives SEQSK_CD B01.
            PO_TokskRec.SEQSK_CD = CStr(PI_dtRow("TOKSK_CD")).Trim() ' 請求先コード
            PO_TokskRec.SEQSK_NM1 = CStr(PI_dtRow("TOKSK_NM1")).Trim() ' 請求先名１
            PO_TokskRec.SEQSK_NM2 = CStr(PI_dtRow("TOKSK_NM2")).Trim() ' 請求先名２
            PO_TokskRec.SEQSK_RM = CStr(PI_dtRow("TOKSK_RM")).Trim() ' 請求先略称
        End If
        ' CInt into an enum-typed field compiles only because Option Strict is Off; the integer is
        ' stored as it is, whether or not genmSimeType names it.
        PO_TokskRec.SIME_TYPE = CInt(PI_dtRow("SIME_TYPE")) ' 締め処理タイプ
        PO_TokskRec.KAISYU_CD_TUDO = CStr(PI_dtRow("KAISYU_CD_TUDO")).Trim() ' 回収方法コード(都度)
        ' The SIME_YMD columns are converted with CInt, so a NULL or non-numeric value in any of
        ' them throws.
        PO_TokskRec.SIME_YMD1 = CInt(PI_dtRow("SIME_YMD1")) ' 締め年月日１
        PO_TokskRec.KAISYU_CD1 = CStr(PI_dtRow("KAISYU_CD1")).Trim() ' 回収方法コード１
        PO_TokskRec.SIME_YMD2 = CInt(PI_dtRow("SIME_YMD2")) ' 締め年月日２
        PO_TokskRec.KAISYU_CD2 = CStr(PI_dtRow("KAISYU_CD2")).Trim() ' 回収方法コード２
        PO_TokskRec.SIME_YMD3 = CInt(PI_dtRow("SIME_YMD3")) ' 締め年月日３
        PO_TokskRec.KAISYU_CD3 = CStr(PI_dtRow("KAISYU_CD3")).Trim() ' 回収方法コード３
        PO_TokskRec.CHUKET_MD = CStr(PI_dtRow("CHUKET_MD")).Trim() ' 中間決算月
        PO_TokskRec.CHUKET_KAISYU_CD = CStr(PI_dtRow("CHUKET_KAISYU_CD")).Trim() ' 中間決済回収方法コード
        PO_TokskRec.HONKET_MD = CStr(PI_dtRow("HONKET_MD")).Trim() ' 本決済月
        PO_TokskRec.HONKET_KAISYU_CD = CStr(PI_dtRow("HONKET_KAISYU_CD")).Trim() ' 本決済回収方法コード
        PO_TokskRec.YAYOI_HJO = CStr(PI_dtRow("YAYOI_HJO")).Trim() ' 弥生補助科目コード     
        PO_TokskRec.BUGYO_TORISK = CStr(PI_dtRow("BUGYO_TORISK")).Trim() ' 奉行取引先コード    
        PO_TokskRec.BUGYO_HJO = CStr(PI_dtRow("BUGYO_HJO")).Trim() ' 奉行補助科目コード     
        PO_TokskRec.YSN_T_DAY = CStr(PI_dtRow("YSN_T_DAY")).Trim() ' 予審年月日             
        PO_TokskRec.YSN_T_GAK = CDec(PI_dtRow("YSN_T_GAK")) ' 予審金額               
        PO_TokskRec.YSN_R_DAY = CStr(PI_dtRow("YSN_R_DAY")).Trim() ' 予審取消年月日         
        PO_TokskRec.YSN_R_GAK = CDec(PI_dtRow("YSN_R_GAK")) ' 予審取消金額           
        PO_TokskRec.SOUSAI_SIRSK_CD = CStr(PI_dtRow("SOUSAI_SIRSK_CD")).Trim() ' 相殺仕入先コード
        ' Present in both customer queries, because each aliases IsNull(SK.SIRSK_RM, '') to this
        ' name.
        PO_TokskRec.SOUSAI_SIRSK_RM = CStr(PI_dtRow("SOUSAI_SIRSK_RM")).Trim() ' 相殺仕入先略称
    End Sub

    '---------------------------------------------------------------------------
    '   機能：仕入先マスタ検索
    '
    '   引数：PI_SirskCd    = 取得する仕入先コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '         PI_SiyoKbnCond= 使用区分の状態
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Sirsk(ByVal PI_SirskCd As String,
                                      ByVal PI_ShowDisp As Boolean,
                                      Optional ByVal PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll,
                                      Optional ByVal PI_JigyouCd As String = "") As Integer

        ' Supplier lookup built like FK02_Search_Toksk: M42_SIRSK joined to its payee row (a
        ' second M42_SIRSK under the alias HR) and to the offset customer's short name. On a
        ' lookup the row goes to gusrFK02_Sirsk through SetSirskRec.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 仕入先情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_001 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            genmFK02_Mode = FK02Mode.Sirsk
            PI_SirskCd = Trim(PI_SirskCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            ' The supplier and payee searches share gusrFK02_SirskCdTop; it is trimmed here and
            ' emptied in Finally.
            gusrFK02_SirskCdTop = Trim(gusrFK02_SirskCdTop)
            gusrFK02_Sirsk.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            ' 画面表示の時にはＳＥＬＥＣＴはする必要がないので選択しない
            If PI_ShowDisp = False Then
                rstrSQL += "SELECT SK.*, "
            End If
            rstrSQL += " HR.SIRSK_KM AS SIHSK_KM, "
            rstrSQL += " HR.SIRSK_NM1 AS SIHSK_NM1, "
            rstrSQL += " HR.SIRSK_NM2 AS SIHSK_NM2, "
            rstrSQL += " HR.SIRSK_RM AS SIHSK_RM, "
            rstrSQL += " IsNull(TK.TOKSK_RM, '') AS SOUSAI_TOKSK_RM "
            rstrSQL += "FROM"
            rstrSQL += " M42_SIRSK AS SK "
            ' INNER JOIN to the payee: a supplier whose SIHSK_CD finds no M42_SIRSK row of the
            ' same company is not returned on either path.
            rstrSQL += " INNER JOIN M42_SIRSK AS HR ON "
            rstrSQL += " HR.SIRSK_CD = SK.SIHSK_CD AND HR.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            rstrSQL += " LEFT JOIN M32_TOKSK AS TK ON "
            rstrSQL += " TK.TOKSK_CD = SK.SOUSAI_TOKSK_CD AND TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                rstrSQL += " SK.SIRSK_CD = '" & Replace(PI_SirskCd, "'", "''") & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then   ' 使用中のみ
                rstrSQL += " SK.SIYO_KBN = 1 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then ' 未使用中のみ
                rstrSQL += " SK.SIYO_KBN = 0 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOnTeisi Then 'L.9 2017/07/07 仮押さえ仕入先(追加)
                rstrSQL += " (SK.SIYO_KBN = 1 OR SK.SIYO_KBN = 2) AND"
            End If
            ' 自社コード
            rstrSQL += " SK.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                gusrFK02_Sirsk.JIGYOU_CD = PI_JigyouCd
                rfrmFK02 = New FRM_FK02_001
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                ' Same three outcomes as the customer search: Ok reads the row, Inv returns 15
                ' quietly, anything else returns -255 with the supplier-master message.
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15

                    Else
                        rstrMsg = "仕入先マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                Dim row As System.Data.DataRow = rdtsFK02List.Tables(0).Rows(0)
                ' Mode Sirsk makes SetSirskRec read the SIHSK_* aliases from the payee join.
                SetSirskRec(row, genmFK02_Mode, gusrFK02_Sirsk)
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If
        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            ' Emptied even when the search failed, so a leftover code cannot affect a later
            ' supplier or payee search.
            gusrFK02_SirskCdTop = ""
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function
    Public Function FK02_Search_Sihsk(ByVal PI_SihskCd As String,
                                      ByVal PI_ShowDisp As Boolean,
                                      Optional ByVal PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll,
                                      Optional ByVal PI_JigyouCd As String = "") As Integer

        ' Payee lookup: M42_SIRSK rows with OYA_FL = 1 plus the offset customer's short name,
        ' stored in gusrFK02_Sihsk. No payee join is made, so this query has no SIHSK_* columns.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 仕入先情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_001 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            genmFK02_Mode = FK02Mode.Sihsk
            PI_SihskCd = Trim(PI_SihskCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            gusrFK02_SirskCdTop = Trim(gusrFK02_SirskCdTop)
            gusrFK02_Sihsk.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            ' 画面表示の時にはＳＥＬＥＣＴはする必要がないので選択しない
            If PI_ShowDisp = False Then
                rstrSQL += "SELECT SK.*, "
            End If
            rstrSQL += " IsNull(TK.TOKSK_RM, '') AS SOUSAI_TOKSK_RM "
            rstrSQL += "FROM"
            rstrSQL += " M42_SIRSK AS SK "
            rstrSQL += " LEFT JOIN M32_TOKSK AS TK ON "
            rstrSQL += " TK.TOKSK_CD = SK.SOUSAI_TOKSK_CD AND TK.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            rstrSQL += "WHERE"
            ' Applied on both paths, so suppliers whose OYA_FL is not 1 never appear as payees, in
            ' the dialog or on a lookup.
            rstrSQL += " SK.OYA_FL = 1 AND"
            If PI_ShowDisp = False Then
                rstrSQL += " SK.SIRSK_CD = '" & Replace(PI_SihskCd, "'", "''") & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then   ' 使用中のみ
                rstrSQL += " SK.SIYO_KBN = 1 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then ' 未使用中のみ
                rstrSQL += " SK.SIYO_KBN = 0 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOnTeisi Then
                rstrSQL += " (SK.SIYO_KBN = 1 OR SK.SIYO_KBN = 2) AND"
            End If
            ' 自社コード
            rstrSQL += " SK.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                gusrFK02_Sihsk.JIGYOU_CD = PI_JigyouCd
                rfrmFK02 = New FRM_FK02_001
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15

                    Else
                        rstrMsg = "仕入先マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                Dim row As System.Data.DataRow = rdtsFK02List.Tables(0).Rows(0)
                ' Mode Sihsk sends SetSirskRec to its other branch, which copies the row's own
                ' SIRSK_* values into the SIHSK_* fields.
                SetSirskRec(row, genmFK02_Mode, gusrFK02_Sihsk)
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If
        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            gusrFK02_SirskCdTop = ""
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    ''' <summary>
    ''' Copies one M42_SIRSK row into a supplier record, trimming text. It needs the columns of SK.*
    ''' plus SOUSAI_TOKSK_RM, and the SIHSK_* aliases when PI_Mode is Sirsk; any missing column or
    ''' NULL throws to the caller.
    ''' </summary>
    Public Sub SetSirskRec(ByRef PI_dtRow As System.Data.DataRow,
                           ByVal PI_Mode As FK02Mode,
                           ByRef PO_SirskRec As FK02.gtypSirsk_Rec)

        PO_SirskRec.Initialize()
        ' コード
        PO_SirskRec.SIRSK_CD = CStr(PI_dtRow("SIRSK_CD")).Trim()
        ' 仕入先名
        PO_SirskRec.SIRSK_NM1 = CStr(PI_dtRow("SIRSK_NM1")).Trim()
        PO_SirskRec.SIRSK_NM2 = CStr(PI_dtRow("SIRSK_NM2")).Trim()
        PO_SirskRec.SIRSK_RM = CStr(PI_dtRow("SIRSK_RM")).Trim()
        ' 事業所コード
        PO_SirskRec.JIGYOU_CD = CStr(PI_dtRow("JIGYOU_CD")).Trim()
        ' 営業担当者コード
        PO_SirskRec.EIG_TNT_CD = CStr(PI_dtRow("EIG_TNT_CD")).Trim()
        ' 仕入先種別
        PO_SirskRec.SIRSK_SYUBETU = CStr(PI_dtRow("SIRSK_SYUBETU")).Trim()

        ' Only Sirsk reads the joined payee columns; every other mode, Sihsk in the searches here,
        ' treats the row as its own payee.
        If PI_Mode = FK02Mode.Sirsk Then
            ' 仕入先コード（発注親仕入先コード）
            PO_SirskRec.SIHSK_CD = CStr(PI_dtRow("SIHSK_CD")).Trim()
            ' 仕入先名（発注親仕入先名)
            PO_SirskRec.SIHSK_NM1 = CStr(PI_dtRow("SIHSK_NM1")).Trim()
            PO_SirskRec.SIHSK_NM2 = CStr(PI_dtRow("SIHSK_NM2")).Trim()
            PO_SirskRec.SIHSK_RM = CStr(PI_dtRow("SIHSK_RM")).Trim()
        Else
            ' 仕入先コード（発注親仕入先コード）
            PO_SirskRec.SIHSK_CD = CStr(PI_dtRow("SIRSK_CD")).Trim()
            ' 仕入先名（発注親仕入先名)
            PO_SirskRec.SIHSK_NM1 = CStr(PI_dtRow("SIRSK_NM1")).Trim()
            PO_SirskRec.SIHSK_NM2 = CStr(PI_dtRow("SIRSK_NM2")).Trim()
            PO_SirskRec.SIHSK_RM = CStr(PI_dtRow("SIRSK_RM")).Trim()
        End If
        ' 締め処理タイプ
        PO_SirskRec.SIME_TYPE = CInt(PI_dtRow("SIME_TYPE"))
        ' 回収方法コード(都度)
        PO_SirskRec.KAISYU_CD_TUDO = CStr(PI_dtRow("KAISYU_CD_TUDO")).Trim()
        ' 締め年月日１
        PO_SirskRec.SIME_YMD1 = CInt(PI_dtRow("SIME_YMD1"))
        ' 回収方法コード１
        PO_SirskRec.KAISYU_CD1 = CStr(PI_dtRow("KAISYU_CD1")).Trim()
        ' 締め年月日２
        PO_SirskRec.SIME_YMD2 = CInt(PI_dtRow("SIME_YMD2"))
        ' 回収方法コード２
        PO_SirskRec.KAISYU_CD2 = CStr(PI_dtRow("KAISYU_CD2")).Trim()
        ' 締め年月日３
        PO_SirskRec.SIME_YMD3 = CInt(PI_dtRow("SIME_YMD3"))
        ' 回収方法コード３
        PO_SirskRec.KAISYU_CD3 = CStr(PI_dtRow("KAISYU_CD3")).Trim()
        '弥生補助科目コード
        PO_SirskRec.YAYOI_HJO = CStr(PI_dtRow("YAYOI_HJO")).Trim()
        PO_SirskRec.BUGYO_TORISK = CStr(PI_dtRow("BUGYO_TORISK")).Trim() ' 奉行取引先コード    'L.5 2013/04/25
        PO_SirskRec.BUGYO_HJO = CStr(PI_dtRow("BUGYO_HJO")).Trim() ' 奉行補助科目コード     'L.5 2013/04/25
        PO_SirskRec.SOUSAI_TOKSK_CD = CStr(PI_dtRow("SOUSAI_TOKSK_CD")).Trim() ' 相殺得意先コード
        ' Both supplier queries alias IsNull(TK.TOKSK_RM, '') to this name, so a supplier without
        ' an offset customer yields an empty string rather than a NULL.
        PO_SirskRec.SOUSAI_TOKSK_RM = CStr(PI_dtRow("SOUSAI_TOKSK_RM")).Trim() ' 相殺得意先略称

    End Sub

    '---------------------------------------------------------------------------
    '   機能：納入先マスタ検索
    '
    '   引数：PI_TokskCd    = 取得する得意先コード
    '         PI_NounyuCd   = 取得する納入先コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '         PI_SiyoKbnCond= 使用区分の状態
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Nounyusaki(ByVal PI_TokskCd As String,
                                           ByVal PI_NounyuCd As String,
                                           ByVal PI_ShowDisp As Boolean,
                                           Optional ByVal PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll,
                                           Optional ByVal PI_JigyouCd As String = "") As Integer

        ' Delivery-site lookup on M33_NOUNYUSAKI with the customer's short name. It fills
        ' gusrFK02_Nounyu inline instead of through a Set routine, and sets genmFK02_Mode only on
        ' the dialog path.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 納入先情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_001 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_TokskCd = Trim(PI_TokskCd)
            PI_NounyuCd = Trim(PI_NounyuCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            ' Trimmed at the start and emptied in Finally, like the customer code field.
            gusrFK02_NounyuCdTop = Trim(gusrFK02_NounyuCdTop)
            gusrFK02_Nounyu.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            ' 画面表示の時にはＳＥＬＥＣＴはする必要がないので選択しない
            If PI_ShowDisp = False Then
                ' SELECT is added only for the lookup; the column list is explicit, so a column
                ' must be added here before the copy below can read it.
                rstrSQL += "SELECT"
            End If
            rstrSQL += " NN.TOKSK_CD,"
            rstrSQL += " NN.NOUNYU_CD,"
            rstrSQL += " NN.NOUNYU_KM,"
            rstrSQL += " NN.NOUNYU_NM1,"
            rstrSQL += " NN.NOUNYU_NM2,"
            rstrSQL += " NN.NOUNYU_RM,"
            rstrSQL += " NN.POST_NO,"
            rstrSQL += " NN.ADR1,"
            rstrSQL += " NN.ADR2,"
            rstrSQL += " NN.TELNO,"
            rstrSQL += " NN.FAXNO,"
            rstrSQL += " NN.JIGYOU_CD, "
            rstrSQL += " IsNull(TK.TOKSK_RM, '') AS TOKSK_RM "
            rstrSQL += "FROM"
            rstrSQL += " M33_NOUNYUSAKI AS NN "
            ' LEFT JOIN on the site's own company code, so a site whose customer row is missing is
            ' still listed, with an empty TOKSK_RM.
            rstrSQL += "LEFT JOIN M32_TOKSK AS TK ON "
            rstrSQL += " NN.TOKSK_CD = TK.TOKSK_CD AND NN.KAISYA_CD = TK.KAISYA_CD "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                ' The lookup matches NOUNYU_CD and company; the customer code is handed only to
                ' the dialog. With the same site code under two customers, the first row returned
                ' is used.
                rstrSQL += " NN.NOUNYU_CD = '" & Replace(PI_NounyuCd, "'", "''") & "' AND"
            End If
            ' Only SiyoOn and SiyoOff narrow this search; SiyoOnTeisi adds nothing.
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then   ' 使用中のみ
                rstrSQL += " NN.SIYO_KBN = 1 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then ' 未使用中のみ
                rstrSQL += " NN.SIYO_KBN = 0 AND"
            End If
            ' 自社コード
            rstrSQL += " NN.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' The mode is set here alone, so a lookup by code leaves genmFK02_Mode as the
                ' previous search set it.
                genmFK02_Mode = FK02Mode.Nounyu
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                ' Customer and office filters reach the dialog through the record, after
                ' Initialize cleared it.
                gusrFK02_Nounyu.TOKSK_CD = PI_TokskCd
                gusrFK02_Nounyu.JIGYOU_CD = PI_JigyouCd
                rfrmFK02 = New FRM_FK02_001
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                ' Same outcome rules as the other searches: Inv gives 15 quietly, other failures
                ' give -255 with the delivery-site message.
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "納入先マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                ' 読み込んだデータを変数に移し替える
                With gusrFK02_Nounyu
                    ' Every column goes through CStr and Trim; a NULL in any of them throws,
                    ' ending in -255 and a message.
                    .TOKSK_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("TOKSK_CD")).Trim()
                    .NOUNYU_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("NOUNYU_CD")).Trim()
                    .NOUNYU_NM1 = CStr(rdtsFK02List.Tables(0).Rows(0).Item("NOUNYU_NM1")).Trim()
                    .NOUNYU_NM2 = CStr(rdtsFK02List.Tables(0).Rows(0).Item("NOUNYU_NM2")).Trim()
                    .NOUNYU_RM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("NOUNYU_RM")).Trim()
                    .POST_NO = CStr(rdtsFK02List.Tables(0).Rows(0).Item("POST_NO")).Trim()
                    .ADR1 = CStr(rdtsFK02List.Tables(0).Rows(0).Item("ADR1")).Trim()
                    .ADR2 = CStr(rdtsFK02List.Tables(0).Rows(0).Item("ADR2")).Trim()
                    .TELNO = CStr(rdtsFK02List.Tables(0).Rows(0).Item("TELNO")).Trim()
                    .FAXNO = CStr(rdtsFK02List.Tables(0).Rows(0).Item("FAXNO")).Trim()
                    .JIGYOU_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("JIGYOU_CD")).Trim()
                End With
                ' Released before the result is set; the Finally check then finds Nothing and
                ' skips it.
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            gusrFK02_NounyuCdTop = ""
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：直送先マスタ検索
    '
    '   引数：PI_SirskCd    = 送品先仕入先コード
    '         PI_ChokusoCd  = 取得する直送先コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '         PI_SiyoKbnCond= 使用区分の状態
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Chokuso(ByVal PI_SirskCd As String,
                                        ByVal PI_ChokusoCd As String,
                                        ByVal PI_ShowDisp As Boolean,
                                        Optional ByVal PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll,
                                       Optional ByVal PI_JigyouCd As String = "") As Integer

        ' Direct-delivery lookup on M34_CHOKUSOSAKI with the supplier's short name, the
        ' supplier-side counterpart of FK02_Search_Nounyusaki: same trimming, same one-call
        ' gusrFK02_ChokusoCdTop, mode set only for the dialog.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 直送先情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_001 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_SirskCd = Trim(PI_SirskCd)
            PI_ChokusoCd = Trim(PI_ChokusoCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            gusrFK02_ChokusoCdTop = Trim(gusrFK02_ChokusoCdTop)
            gusrFK02_Chokuso.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            ' 画面表示の時にはＳＥＬＥＣＴはする必要がないので選択しない
            If PI_ShowDisp = False Then
                rstrSQL += "SELECT"
            End If
            rstrSQL += " CS.SIRSK_CD,"
            rstrSQL += " CS.CHOKUSO_CD,"
            rstrSQL += " CS.CHOKUSO_KM,"
            rstrSQL += " CS.CHOKUSO_NM1,"
            rstrSQL += " CS.CHOKUSO_NM2,"
            rstrSQL += " CS.CHOKUSO_RM,"
            rstrSQL += " CS.POST_NO,"
            rstrSQL += " CS.ADR1,"
            rstrSQL += " CS.ADR2,"
            rstrSQL += " CS.TELNO,"
            rstrSQL += " CS.JIGYOU_CD, "
            rstrSQL += " IsNull(SK.SIRSK_RM, '') AS SIRSK_RM "
            rstrSQL += "FROM"
            rstrSQL += " M34_CHOKUSOSAKI AS CS "
            ' LEFT JOIN keyed on the direct-delivery row's own company, so a row whose supplier is
            ' missing is still listed, with an empty SIRSK_RM.
            rstrSQL += "LEFT JOIN M42_SIRSK AS SK ON "
            rstrSQL += " CS.SIRSK_CD = SK.SIRSK_CD AND CS.KAISYA_CD = SK.KAISYA_CD "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                ' The lookup matches CHOKUSO_CD and company; PI_SirskCd reaches only the dialog,
                ' through gusrFK02_Chokuso.SIRSK_CD.
                rstrSQL += " CS.CHOKUSO_CD = '" & Replace(PI_ChokusoCd, "'", "''") & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then   ' 使用中のみ
                rstrSQL += " CS.SIYO_KBN = 1 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then ' 未使用中のみ
                rstrSQL += " CS.SIYO_KBN = 0 AND"
            End If
            ' 自社コード
            rstrSQL += " CS.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' Mode, reset flag, text and the two seeds are all written before the form is
                ' created, the order every dialog path here keeps.
                genmFK02_Mode = FK02Mode.Chokuso
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                gusrFK02_Chokuso.SIRSK_CD = PI_SirskCd
                gusrFK02_Chokuso.JIGYOU_CD = PI_JigyouCd
                rfrmFK02 = New FRM_FK02_001
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "直送先マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                ' 読み込んだデータを変数に移し替える
                With gusrFK02_Chokuso
                    .SIRSK_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("SIRSK_CD")).Trim()
                    .CHOKUSO_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("CHOKUSO_CD")).Trim()
                    .CHOKUSO_NM1 = CStr(rdtsFK02List.Tables(0).Rows(0).Item("CHOKUSO_NM1")).Trim()
                    .CHOKUSO_NM2 = CStr(rdtsFK02List.Tables(0).Rows(0).Item("CHOKUSO_NM2")).Trim()
                    .CHOKUSO_RM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("CHOKUSO_RM")).Trim()
                    .POST_NO = CStr(rdtsFK02List.Tables(0).Rows(0).Item("POST_NO")).Trim()
                    .ADR1 = CStr(rdtsFK02List.Tables(0).Rows(0).Item("ADR1")).Trim()
                    .ADR2 = CStr(rdtsFK02List.Tables(0).Rows(0).Item("ADR2")).Trim()
                    .TELNO = CStr(rdtsFK02List.Tables(0).Rows(0).Item("TELNO")).Trim()
                    .JIGYOU_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("JIGYOU_CD")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If
        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            gusrFK02_ChokusoCdTop = ""
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：運送会社マスタ検索
    '
    '   引数：PI_UnsouCd    = 取得する運送会社コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '         PI_SiyoKbnCond= 使用区分の状態
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Unsou(ByVal PI_UnsouCd As String,
                                      ByVal PI_ShowDisp As Boolean,
                                      Optional ByVal PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll) As Integer

        ' Carrier lookup on M35_UNSOU with code and name. It takes no office code and has no
        ' shared code field to clear, so its shared outputs are gusrFK02_Unsou, genmFK02_Mode,
        ' gstrFK02_Sql and gblnFK02_Select.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 運送会社情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_001 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_UnsouCd = Trim(PI_UnsouCd)
            ' Cleared first so a failed lookup leaves an empty code and name.
            gusrFK02_Unsou.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            ' 画面表示の時にはＳＥＬＥＣＴはする必要がないので選択しない
            If PI_ShowDisp = False Then
                rstrSQL += "SELECT"
            End If
            rstrSQL += " US.UNSOU_CD,"
            rstrSQL += " US.UNSOU_NM "
            rstrSQL += "FROM"
            rstrSQL += " M35_UNSOU AS US "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                ' Quotes doubled as in the other searches; the open AND is closed by the company
                ' condition.
                rstrSQL += " US.UNSOU_CD = '" & Replace(PI_UnsouCd, "'", "''") & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then   ' 使用中のみ
                rstrSQL += " US.SIYO_KBN = 1 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then ' 未使用中のみ
                rstrSQL += " US.SIYO_KBN = 0 AND"
            End If
            ' 自社コード
            rstrSQL += " US.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' Mode set only here; the carrier dialog gets nothing beyond the SQL text and the
                ' mode.
                genmFK02_Mode = FK02Mode.Unsou
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_001
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "運送会社マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                ' 読み込んだデータを変数に移し替える
                With gusrFK02_Unsou
                    .UNSOU_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("UNSOU_CD")).Trim()
                    .UNSOU_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("UNSOU_NM")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：送付元マスタ検索
    '
    '   引数：PI_SoufuCd    = 取得する送付元コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '         PI_SiyoKbnCond= 使用区分の状態
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Soufu(ByVal PI_SoufuCd As String,
                                      ByVal PI_ShowDisp As Boolean,
                                      Optional ByVal PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll) As Integer

        ' Sender lookup on M36_SOUFU, built like the carrier search: no office seed, no shared
        ' code field, result in gusrFK02_Soufu.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 送付元情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_001 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_SoufuCd = Trim(PI_SoufuCd)
            gusrFK02_Soufu.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            ' 画面表示の時にはＳＥＬＥＣＴはする必要がないので選択しない
            If PI_ShowDisp = False Then
                rstrSQL += "SELECT"
            End If
            rstrSQL += " SF.SOUFU_CD,"
            rstrSQL += " SF.SOUFU_KM,"
            rstrSQL += " SF.SOUFU_NM1,"
            rstrSQL += " SF.SOUFU_NM2,"
            rstrSQL += " SF.SOUFU_RM,"
            rstrSQL += " SF.POST_NO,"
            rstrSQL += " SF.ADR1,"
            rstrSQL += " SF.ADR2,"
            rstrSQL += " SF.TELNO "
            rstrSQL += "FROM"
            rstrSQL += " M36_SOUFU AS SF "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                ' Code filter for the lookup only; the dialog text lists every sender of the
                ' company who passes the usage filter.
                rstrSQL += " SF.SOUFU_CD = '" & Replace(PI_SoufuCd, "'", "''") & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then   ' 使用中のみ
                rstrSQL += " SF.SIYO_KBN = 1 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then ' 未使用中のみ
                rstrSQL += " SF.SIYO_KBN = 0 AND"
            End If
            ' 自社コード
            rstrSQL += " SF.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' As with the carrier search, the dialog receives only the SQL text and the mode.
                genmFK02_Mode = FK02Mode.Soufu
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_001
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "送付元マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_Soufu
                    .SOUFU_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("SOUFU_CD")).Trim()
                    .SOUFU_NM1 = CStr(rdtsFK02List.Tables(0).Rows(0).Item("SOUFU_NM1")).Trim()
                    .SOUFU_NM2 = CStr(rdtsFK02List.Tables(0).Rows(0).Item("SOUFU_NM2")).Trim()
                    .SOUFU_RM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("SOUFU_RM")).Trim()
                    .POST_NO = CStr(rdtsFK02List.Tables(0).Rows(0).Item("POST_NO")).Trim()
                    .ADR1 = CStr(rdtsFK02List.Tables(0).Rows(0).Item("ADR1")).Trim()
                    .ADR2 = CStr(rdtsFK02List.Tables(0).Rows(0).Item("ADR2")).Trim()
                    .TELNO = CStr(rdtsFK02List.Tables(0).Rows(0).Item("TELNO")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：商品マスタ検索
    '
    '   引数：PI_HinCd    = 取得する商品コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '         PI_SiyoKbnCond= 使用区分の状態
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Hin(ByVal PI_HinCd As String,
                                    ByVal PI_ShowDisp As Boolean,
                                    Optional ByVal PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll,
                                    Optional ByVal PI_TokskCd As String = "",
                                    Optional ByVal PI_SirskCd As String = "",
                                    Optional ByVal PI_JigyouCd As String = "",
                                    Optional ByVal PI_ZaikoYou As Integer = 0,
                                    Optional ByVal PI_KouseihinFL As Integer = -1,
                                    Optional ByVal PI_SyokeihiCheckOn As Integer = 0,
                                    Optional ByVal PI_SyokeihiLockOn As Integer = 0) As Integer

        ' The main product search. It joins M52_HIN to warehouse, customer and supplier names and
        ' optionally to a print-name table, then adds filters from its arguments and from the
        ' one-shot m_Hin* conditions. A lookup copies the first row through SetHinRec into
        ' gusrFK02_Hin; the dialog path writes filter and check-box settings into gusrFK02_Hin and
        ' shows FRM_FK02_001.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 商品情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_001 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_HinCd = Trim(PI_HinCd)
            PI_TokskCd = Trim(PI_TokskCd)
            PI_SirskCd = Trim(PI_SirskCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            ' Same one-call rule for the product code field: trimmed now, emptied in Finally.
            gusrFK02_HinCdTop = Trim(gusrFK02_HinCdTop)
            ' Initialize comes before the seeds below; reversing the order would wipe the
            ' customer, supplier, office and check-box values handed to the dialog.
            gusrFK02_Hin.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            ' 画面表示の時にはＳＥＬＥＣＴはする必要がないので選択しない
            If PI_ShowDisp = False Then
                rstrSQL += "SELECT"
            End If
            rstrSQL += " HN.HIN_CD, HN.HIN_KM, HN.HIN_NM, HN.HIN_NM2,"       'K.08 2010/01/19
            ' HN.* brings every product column that SetHinRec reads; without it most of its reads
            ' would fail on a missing column.
            rstrSQL += " HN.*,"
            rstrSQL += " ISNULL(SK.SOUKO_RM, '') AS M50_SOUKO_RM,"
            rstrSQL += " ISNULL(SK.JIGYOU_CD, '') AS M50_JIGYOU_CD,"
            ' The print-name source is chosen here and again at the joins with the same tests in
            ' the same order, so M09 or M10 is referenced only when its join exists. The constant
            ' '' columns keep all four print-name columns present in every case.
            If gusrFK02_HinOutTokskCd <> "" Then
                rstrSQL += " ISNULL(M09.HIN_NM, '') AS M09_HIN_NM,"
                rstrSQL += " ISNULL(M09.HIN_NM2, '') AS M09_HIN_NM2,"
                rstrSQL += " '' AS M10_HIN_NM,"
                rstrSQL += " '' AS M10_HIN_NM2,"
            ElseIf gusrFK02_HinOutSirskCd <> "" Then
                rstrSQL += " '' AS M09_HIN_NM,"
                rstrSQL += " '' AS M09_HIN_NM2,"
                rstrSQL += " ISNULL(M10.HIN_NM, '') AS M10_HIN_NM,"
                rstrSQL += " ISNULL(M10.HIN_NM2, '') AS M10_HIN_NM2,"
            Else
                rstrSQL += " '' AS M09_HIN_NM,"
                rstrSQL += " '' AS M09_HIN_NM2,"
                rstrSQL += " '' AS M10_HIN_NM,"
                rstrSQL += " '' AS M10_HIN_NM2,"
            End If
            ' ISNULL gives a single space rather than '' for a product with no matching customer
            ' or supplier; SetHinRec trims it to an empty string.
            rstrSQL += " ISNULL(TK.TOKSK_RM, ' ') AS TOKSK_RM,"
            rstrSQL += " ISNULL(SR.SIRSK_RM, ' ') AS SIRSK_RM "
            rstrSQL += "FROM"
            rstrSQL += " M52_HIN AS HN "
            rstrSQL += " LEFT JOIN M50_SOUKO AS SK ON "
            rstrSQL += " HN.KAISYA_CD = SK.KAISYA_CD AND"
            rstrSQL += " HN.SOUKO_CD = SK.SOUKO_CD "
            rstrSQL += " LEFT JOIN M32_TOKSK AS TK ON "
            rstrSQL += " TK.KAISYA_CD = HN.KAISYA_CD AND"
            rstrSQL += " TK.TOKSK_CD = HN.TOKSK_CD "
            rstrSQL += " LEFT JOIN M42_SIRSK AS SR ON "
            rstrSQL += " SR.KAISYA_CD = HN.KAISYA_CD AND"
            rstrSQL += " SR.SIRSK_CD = HN.SIRSK_CD "
            ' Customer code first: when both gusrFK02_HinOutTokskCd and gusrFK02_HinOutSirskCd are
            ' set, only M09 is joined. The code is escaped by doubling quotes, like the product
            ' code.
            If gusrFK02_HinOutTokskCd <> "" Then
                rstrSQL += " LEFT JOIN M09_TOKSK_HIN_INSATU AS M09 ON "
                rstrSQL += " M09.TOKSK_CD = '" & Replace(gusrFK02_HinOutTokskCd, "'", "''") & "' AND "
                rstrSQL += " M09.HIN_CD = HN.HIN_CD AND "
                rstrSQL += " M09.KAISYA_CD = HN.KAISYA_CD "
            ElseIf gusrFK02_HinOutSirskCd <> "" Then
                rstrSQL += " LEFT JOIN M10_SIRSK_HIN_INSATU AS M10 ON "
                rstrSQL += " M10.SIRSK_CD = '" & Replace(gusrFK02_HinOutSirskCd, "'", "''") & "' AND "
                rstrSQL += " M10.HIN_CD = HN.HIN_CD AND "
                rstrSQL += " M10.KAISYA_CD = HN.KAISYA_CD "
            End If

            ' WHERE keeps a trailing space; each condition below also starts with a space, so the
            ' words never run together.
            rstrSQL += "WHERE "
            If PI_ShowDisp = False Then
                rstrSQL += " HN.HIN_CD = '" & Replace(PI_HinCd, "'", "''") & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then   ' 使用中のみ
                rstrSQL += " HN.SIYO_KBN = 1 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then ' 未使用中のみ
                rstrSQL += " HN.SIYO_KBN = 0 AND"
            End If

            ' Only the value 1 filters; 0, the default, and any other value list stocked and
            ' unstocked products alike.
            If PI_ZaikoYou = 1 Then   ' 在庫商品
                rstrSQL += " HN.ZAIKO_YOUHI = 1 AND"
            End If

            ' Negative values, the default -1 among them, skip this block. The integer becomes a
            ' genmKouseiHinFl implicitly, and only Variable adds a condition.
            If PI_KouseihinFL >= 0 Then
                Dim KouseihinFl As FKDef.genmKouseiHinFl = PI_KouseihinFL
                If KouseihinFl = FKDef.genmKouseiHinFl.Variable Then   ' 構成品除く
                    ' Excludes every product whose code appears as KANSEIHIN_CD in
                    ' M59_KOUSEI_HIN_H for this company. A NULL in that column would make NOT IN
                    ' match no rows, so the contents of the column decide whether the list can
                    ' come back empty.
                    rstrSQL += " HN.HIN_CD NOT IN (SELECT KANSEIHIN_CD FROM M59_KOUSEI_HIN_H WHERE KAISYA_CD = '" & FK01.gstrKaiCd & "') AND"
                End If
            End If

            ' Conditions from the 13-argument overload. On a lookup by code 1 keeps the flag 0 and 2
            ' keeps the flag 1 (any other value, none); the dialog sets these from its own check boxes.
            If PI_ShowDisp = False Then
                If m_HinKanseihinCheckOn = FK02Hin_KanseihinParam.Normal Then
                    rstrSQL += " HN.KANSEIHIN_FL = 0 AND"
                ElseIf m_HinKanseihinCheckOn = FK02Hin_KanseihinParam.Kansei Then
                    rstrSQL += " HN.KANSEIHIN_FL = 1 AND"
                End If
                If m_HinLotFlCheckOn = FK02Hin_LotFlParam.LotFl_Normal Then
                    rstrSQL += " HN.LOT_FL = " & CInt(genmLotFl.Normal) & " AND"
                ElseIf m_HinLotFlCheckOn = FK02Hin_LotFlParam.LotFl_Lot Then
                    rstrSQL += " HN.LOT_FL = " & CInt(genmLotFl.LOT) & " AND"
                End If
            End If
            ' Unlike the finished-product and lot conditions above, the single-item flag applies
            ' on both paths, so a dialog opened through the 13-argument overload has it in its SQL
            ' text.
            If m_HinTanpinFl <> genmFindTapinFl.All Then
                rstrSQL += " HN.TANPIN_FL = " & CInt(m_HinTanpinFl) & " AND"
            End If

            ' 自社コード
            rstrSQL += " HN.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' Mode set only on the dialog path, so a product lookup by code leaves the
                ' previous mode in place.
                genmFK02_Mode = FK02Mode.Hin
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                ' A customer code takes precedence; the supplier code is seeded only when no
                ' customer code is given.
                If PI_TokskCd <> "" Then
                    gusrFK02_Hin.TOKSK_CD = PI_TokskCd
                ElseIf PI_SirskCd <> "" Then
                    gusrFK02_Hin.SIRSK_CD = PI_SirskCd
                End If
                gusrFK02_Hin.JIGYOU_CD = PI_JigyouCd
                ' On the dialog path ZAIKO_YOUHI carries the argument rather than a product value.
                gusrFK02_Hin.ZAIKO_YOUHI = PI_ZaikoYou
                gusrFK02_Hin.SYOKEIHI_FL_CheckOn = PI_SyokeihiCheckOn      'L.6 2014/12/16 N.08
                gusrFK02_Hin.SYOKEIHI_FL_LockOn = PI_SyokeihiLockOn        'L.6 2014/12/16 N.08
                ' The finished-product and lot settings from the 13-argument overload reach the
                ' dialog here; after a plain 10-argument call they are all 0.
                gusrFK02_Hin.KANSEIHIN_FL_CheckOn = m_HinKanseihinCheckOn
                gusrFK02_Hin.KANSEIHIN_FL_LockOn = m_HinKanseihinLockOn
                gusrFK02_Hin.LOT_FL_CheckOn = m_HinLotFlCheckOn
                gusrFK02_Hin.LOT_FL_LockOn = m_HinLotFlLockOn
                rfrmFK02 = New FRM_FK02_001
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                ' Runs the full text, including the print-name join and every one-shot condition
                ' added above.
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "商品マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                Dim row As System.Data.DataRow = rdtsFK02List.Tables(0).Rows(0)
                ' SetHinRec initializes gusrFK02_Hin again before copying, so the earlier
                ' Initialize matters for the failure paths.
                SetHinRec(row, gusrFK02_Hin)
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            ' Each exit empties the product code field and both print-name codes, so a print-name
            ' join applies to one search only.
            gusrFK02_HinCdTop = ""
            gusrFK02_HinOutTokskCd = "" ' 2011/04/12
            gusrFK02_HinOutSirskCd = "" ' 2011/04/12
            ' The one-shot conditions go back to 0 and All after every call, failures included, so
            ' a later call of this overload alone never inherits them.
            m_HinKanseihinCheckOn = 0
            m_HinKanseihinLockOn = 0
            m_HinLotFlCheckOn = 0
            m_HinLotFlLockOn = 0
            m_HinTanpinFl = genmFindTapinFl.All
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    ''' <summary>
    ''' Copies one product row into a gtypHin_Rec. Most columns are required and read directly; a
    ''' few (SUR_ZAI_TNK, JUR_ZAI_TNK, METUKE, KOUSYU_CD, KEIJOU_CD, HGEN_TNK_NUKI and the M50_*
    ''' aliases) are read only when present, which lets result sets built in different ways share
    ''' this routine.
    ''' </summary>
    Public Sub SetHinRec(ByRef PI_dtRow As System.Data.DataRow,
                         ByRef PO_HinRec As FK02.gtypHin_Rec)

        ' Initialize clears the record first, so a ByRef record reused across searches does not
        ' mix two products in the fields it lists.
        PO_HinRec.Initialize()
        PO_HinRec.HIN_CD = CStr(PI_dtRow("HIN_CD")).Trim() ' 商品コード
        PO_HinRec.HIN_KM = CStr(PI_dtRow("HIN_KM")).Trim() ' 商品略名
        PO_HinRec.HIN_NM = CStr(PI_dtRow("HIN_NM")).Trim() ' 商品名
        PO_HinRec.HIN_RM = CStr(PI_dtRow("HIN_RM")).Trim() ' 商品略名
        PO_HinRec.HIN_NM2 = CStr(PI_dtRow("HIN_NM2")).Trim() ' 商品名２
        PO_HinRec.SUNPOU_1 = CDec(PI_dtRow("SUNPOU_1")) ' 寸法１
        PO_HinRec.SUNPOU_2 = CDec(PI_dtRow("SUNPOU_2")) ' 寸法２
        PO_HinRec.SUNPOU_3 = CDec(PI_dtRow("SUNPOU_3")) ' 寸法３
        PO_HinRec.SUNPOU_4 = CDec(PI_dtRow("SUNPOU_4")) ' 寸法４
        PO_HinRec.HIJYU = CDec(PI_dtRow("HIJYU")) ' 比重
        ' Columns.Contains checks the DataTable's schema, not the value, so a present column
        ' holding NULL still reaches CDec and throws.
        If PI_dtRow.Table.Columns.Contains("SUR_ZAI_TNK") Then PO_HinRec.SUR_ZAIKO_TNK = CDec(PI_dtRow("SUR_ZAI_TNK"))
        If PI_dtRow.Table.Columns.Contains("JUR_ZAI_TNK") Then PO_HinRec.JUR_ZAIKO_TNK = CDec(PI_dtRow("JUR_ZAI_TNK"))
        If PI_dtRow.Table.Columns.Contains("METUKE") Then PO_HinRec.METUKE = CDec(PI_dtRow("METUKE"))
        ' Integer flags go into enum fields through Option Strict Off; no range check is made.
        PO_HinRec.LOT_FL = CInt(PI_dtRow("LOT_FL")) ' ロット管理フラグ
        PO_HinRec.JUR_HSU_FL = CInt(PI_dtRow("JUR_HSU_FL")) ' 重量変動フラグ
        PO_HinRec.MEKAHIN = CStr(PI_dtRow("MEKAHIN")).Trim() ' メーカー品
        PO_HinRec.JIGYOU_CD = CStr(PI_dtRow("JIGYOU_CD")).Trim() ' 事業所コード
        PO_HinRec.SOUKO_CD = CStr(PI_dtRow("SOUKO_CD")).Trim() ' 倉庫コード
        PO_HinRec.HIN_BNR_CD1 = CStr(PI_dtRow("HIN_BNR_CD1")).Trim() ' 商品分類コード１
        PO_HinRec.HIN_BNR_CD2 = CStr(PI_dtRow("HIN_BNR_CD2")).Trim() ' 商品分類コード２
        PO_HinRec.HIN_BNR_CD3 = CStr(PI_dtRow("HIN_BNR_CD3")).Trim() ' 商品分類コード３
        PO_HinRec.HIN_BNR_CD4 = CStr(PI_dtRow("HIN_BNR_CD4")).Trim() ' 商品分類コード４
        PO_HinRec.HIN_BNR_CD5 = CStr(PI_dtRow("HIN_BNR_CD5")).Trim() ' 商品分類コード５
        PO_HinRec.HIN_BNR_CD6 = CStr(PI_dtRow("HIN_BNR_CD6")).Trim() ' 商品分類コード６
        PO_HinRec.SYOKEIHI_FL = CInt(PI_dtRow("SYOKEIHI_FL")) ' 消耗品フラグ
        PO_HinRec.BUGYO_KARI_KMK = CStr(PI_dtRow("BUGYO_KARI_KMK")).Trim() ' 奉行仮科目コード
        PO_HinRec.BUGYO_KARI_HJO_FL = CInt(PI_dtRow("BUGYO_KARI_HJO_FL")) ' 奉行仮補助科目フラグ     'L.5 2014/12/02
        PO_HinRec.BUGYO_KARI_HJO = CStr(PI_dtRow("BUGYO_KARI_HJO")).Trim() ' 奉行仮補助科目コード
        PO_HinRec.YAYOI_KARI_KMK = CStr(PI_dtRow("YAYOI_KARI_KMK")).Trim() ' 弥生仮科目コード
        PO_HinRec.YAYOI_KARI_HJO_FL = CInt(PI_dtRow("YAYOI_KARI_HJO_FL")) ' 弥生仮補助科目フラグ     'L.5 2012/08/09
        PO_HinRec.YAYOI_KARI_HJO = CStr(PI_dtRow("YAYOI_KARI_HJO")).Trim() ' 弥生仮補助科目コード
        PO_HinRec.ZAIKO_YOUHI = CInt(PI_dtRow("ZAIKO_YOUHI")) ' 在庫要否区分
        PO_HinRec.KAKERITU_YOUHI = CInt(PI_dtRow("KAKERITU_YOUHI")) ' 掛率要否区分
        PO_HinRec.HIN_SYU_CD_HTU = CStr(PI_dtRow("HIN_SYU_CD_HTU")).Trim() ' 商品種別（発注）
        PO_HinRec.HIN_SYU_CD_SIR = CStr(PI_dtRow("HIN_SYU_CD_SIR")).Trim() ' 商品種別（仕入）
        PO_HinRec.HIN_SYU_CD_JYU = CStr(PI_dtRow("HIN_SYU_CD_JYU")).Trim() ' 商品種別（受注）
        PO_HinRec.HIN_SYU_CD_URI = CStr(PI_dtRow("HIN_SYU_CD_URI")).Trim() ' 商品種別（売上）
        PO_HinRec.HIN_SYU_CD_NSK = CStr(PI_dtRow("HIN_SYU_CD_NSK")).Trim() ' 商品種別（入荷）
        PO_HinRec.HIN_SYU_CD_HEN = CStr(PI_dtRow("HIN_SYU_CD_HEN")).Trim() ' 商品種別（返品）
        PO_HinRec.HIN_SYU_CD_AZK = CStr(PI_dtRow("HIN_SYU_CD_AZK")).Trim() ' 商品種別（預り金）
        PO_HinRec.HIN_SYU_CD_SSN = CStr(PI_dtRow("HIN_SYU_CD_SSN")).Trim() ' 商品種別（仕入返品）
        PO_HinRec.SET_OYAKO_FL = CInt(PI_dtRow("SET_OYAKO_FL")) ' セット品親子フラグ
        PO_HinRec.HIN_KBN1 = CStr(PI_dtRow("HIN_KBN1")).Trim() ' 商品区分１
        PO_HinRec.HIN_KBN2 = CStr(PI_dtRow("HIN_KBN2")).Trim() ' 商品区分２
        PO_HinRec.HIN_KBN3 = CStr(PI_dtRow("HIN_KBN3")).Trim() ' 商品区分３
        PO_HinRec.HIN_KBN4 = CStr(PI_dtRow("HIN_KBN4")).Trim() ' 商品区分４
        PO_HinRec.HIN_KBN5 = CStr(PI_dtRow("HIN_KBN5")).Trim() ' 商品区分５
        PO_HinRec.SUR_KANRI_KBN = CInt(PI_dtRow("SUR_KANRI_KBN")) ' 数量管理区分
        PO_HinRec.KNG_HSU_FL = CInt(PI_dtRow("KNG_HSU_FL")) ' 金額端数処理フラグ
        PO_HinRec.JUR_KEI_FL = CInt(PI_dtRow("JUR_KEI_FL")) ' 重量計算フラグ
        If PI_dtRow.Table.Columns.Contains("KOUSYU_CD") Then PO_HinRec.KOUSYU_CD = CStr(PI_dtRow("KOUSYU_CD")).Trim() ' 工種コード
        If PI_dtRow.Table.Columns.Contains("KEIJOU_CD") Then PO_HinRec.KEIJOU_CD = CStr(PI_dtRow("KEIJOU_CD")).Trim() ' 形状コード
        ' The two price-method codes are converted with CStr but not trimmed, so any padding
        ' stored with them is kept.
        PO_HinRec.TANKA_KBN = CStr(PI_dtRow("TANKA_KBN")) ' 商品単価計算方法区分
        PO_HinRec.G_TANKA_KBN = CStr(PI_dtRow("G_TANKA_KBN")) ' 特価単価計算方法区分
        PO_HinRec.KAZEI_URICD = CStr(PI_dtRow("KAZEI_URICD")).Trim() ' 課税区分（売上）
        PO_HinRec.KAZEI_SIRCD = CStr(PI_dtRow("KAZEI_SIRCD")).Trim() ' 課税区分（仕入）
        PO_HinRec.TANA_HOU = CInt(PI_dtRow("TANA_HOU")) ' 棚卸方法
        PO_HinRec.GENKA_HOU = CInt(PI_dtRow("GENKA_HOU")) ' 原価方法     '2012/08/09
        PO_HinRec.YOTEI_SUR_YOUHI = CInt(PI_dtRow("YOTEI_SUR_YOUHI")) ' 予定数量必要区分 '2012/08/09
        PO_HinRec.YOTEI_SUR = CDec(PI_dtRow("YOTEI_SUR")) ' 予定数量
        PO_HinRec.SUR_HGEN_TNK_NUKI = CDec(PI_dtRow("SUR_HGEN_TNK_NUKI")) ' 数量backup当月原価単価
        PO_HinRec.JUR_HGEN_TNK_NUKI = CDec(PI_dtRow("JUR_HGEN_TNK_NUKI")) ' 重量backup当月原価単価
        If PI_dtRow.Table.Columns.Contains("HGEN_TNK_NUKI") Then PO_HinRec.HGEN_TNK_NUKI = CDec(PI_dtRow("HGEN_TNK_NUKI")) ' 標準原単価（抜）
        PO_HinRec.SUR_HSIR_TNK_NUKI = CDec(PI_dtRow("SUR_HSIR_TNK_NUKI")) ' 数量backup仕入単価
        PO_HinRec.JUR_HSIR_TNK_NUKI = CDec(PI_dtRow("JUR_HSIR_TNK_NUKI")) ' 重量backup仕入単価
        PO_HinRec.SUR_HURI_TNK_NUKI = CDec(PI_dtRow("SUR_HURI_TNK_NUKI")) ' 数量backup振替単価
        PO_HinRec.JUR_HURI_TNK_NUKI = CDec(PI_dtRow("JUR_HURI_TNK_NUKI")) ' 重量backup振替単価
        PO_HinRec.SUR_URI_TNK1_NUKI = CDec(PI_dtRow("SUR_URI_TNK1_NUKI")) ' 数量backup売上単価１
        PO_HinRec.SUR_URI_TNK2_NUKI = CDec(PI_dtRow("SUR_URI_TNK2_NUKI")) ' 数量backup売上単価２
        PO_HinRec.SUR_URI_TNK3_NUKI = CDec(PI_dtRow("SUR_URI_TNK3_NUKI")) ' 数量backup売上単価３
        PO_HinRec.SUR_URI_TNK4_NUKI = CDec(PI_dtRow("SUR_URI_TNK4_NUKI")) ' 数量backup売上単価４
        PO_HinRec.JUR_URI_TNK1_NUKI = CDec(PI_dtRow("JUR_URI_TNK1_NUKI")) ' 重量backup売上単価１
        PO_HinRec.JUR_URI_TNK2_NUKI = CDec(PI_dtRow("JUR_URI_TNK2_NUKI")) ' 重量backup売上単価２
        PO_HinRec.JUR_URI_TNK3_NUKI = CDec(PI_dtRow("JUR_URI_TNK3_NUKI")) ' 重量backup売上単価３
        PO_HinRec.JUR_URI_TNK4_NUKI = CDec(PI_dtRow("JUR_URI_TNK4_NUKI")) ' 重量backup売上単価４
        ' CHG_TNK_YMD and the *_BF prices are required columns; a result set lacking them, unlike
        ' the guarded ones above, makes this routine throw.
        PO_HinRec.CHG_TNK_YMD = CStr(PI_dtRow("CHG_TNK_YMD")).Trim() ' 変更実施年月日(2015/06/02) N.01
        PO_HinRec.SUR_HURI_TNK_NUKI_BF = CDec(PI_dtRow("SUR_HURI_TNK_NUKI_BF")) ' 変更前数量backup振替単価(2015/06/02) N.01
        PO_HinRec.JUR_HURI_TNK_NUKI_BF = CDec(PI_dtRow("JUR_HURI_TNK_NUKI_BF")) ' 変更前重量backup振替単価(2015/06/02) N.01
        PO_HinRec.SUR_URI_TNK1_NUKI_BF = CDec(PI_dtRow("SUR_URI_TNK1_NUKI_BF")) ' 変更前数量backup売上単価１(2015/06/02) N.01
        PO_HinRec.SUR_URI_TNK2_NUKI_BF = CDec(PI_dtRow("SUR_URI_TNK2_NUKI_BF")) ' 変更前数量backup売上単価２(2015/06/02) N.01
        PO_HinRec.SUR_URI_TNK3_NUKI_BF = CDec(PI_dtRow("SUR_URI_TNK3_NUKI_BF")) ' 変更前数量backup売上単価３(2015/06/02) N.01
        PO_HinRec.SUR_URI_TNK4_NUKI_BF = CDec(PI_dtRow("SUR_URI_TNK4_NUKI_BF")) ' 変更前数量backup売上単価４(2015/06/02) N.01
        PO_HinRec.JUR_URI_TNK1_NUKI_BF = CDec(PI_dtRow("JUR_URI_TNK1_NUKI_BF")) ' 変更前重量backup売上単価１(2015/06/02) N.01
        PO_HinRec.JUR_URI_TNK2_NUKI_BF = CDec(PI_dtRow("JUR_URI_TNK2_NUKI_BF")) ' 変更前重量backup売上単価２(2015/06/02) N.01
        PO_HinRec.JUR_URI_TNK3_NUKI_BF = CDec(PI_dtRow("JUR_URI_TNK3_NUKI_BF")) ' 変更前重量backup売上単価３(2015/06/02) N.01
        PO_HinRec.JUR_URI_TNK4_NUKI_BF = CDec(PI_dtRow("JUR_URI_TNK4_NUKI_BF")) ' 変更前重量backup売上単価４(2015/06/02) N.01
        PO_HinRec.SUR_ENDS_TNK_NUKI = CDec(PI_dtRow("SUR_ENDS_TNK_NUKI")) ' 数量validate振替単価(2015/06/02) N.01
        PO_HinRec.SUR_ENDS_DAY = CStr(PI_dtRow("SUR_ENDS_DAY")).Trim() ' 数量validate振替適用年月日
        PO_HinRec.JUR_ENDS_DAY = CStr(PI_dtRow("JUR_ENDS_DAY")).Trim() ' 重量validate振替適用年月日
        PO_HinRec.JUR_ENDS_TNK_NUKI = CDec(PI_dtRow("JUR_ENDS_TNK_NUKI")) ' 重量validate振替単価
        PO_HinRec.SUR_ENDU_TNK_NUKI = CDec(PI_dtRow("SUR_ENDU_TNK_NUKI")) ' 数量validate売上単価
        PO_HinRec.SUR_ENDU_DAY = CStr(PI_dtRow("SUR_ENDU_DAY")).Trim() ' 数量validate売上適用年月日
        PO_HinRec.JUR_ENDU_DAY = CStr(PI_dtRow("JUR_ENDU_DAY")).Trim() ' 重量validate売上適用年月日
        PO_HinRec.JUR_ENDU_TNK_NUKI = CDec(PI_dtRow("JUR_ENDU_TNK_NUKI")) ' 重量validate売上単価
        PO_HinRec.SUR_TANI_NM = CStr(PI_dtRow("SUR_TANI_NM")).Trim() ' 数量単位
        ' TOKSK_CD comes from HN.*, TOKSK_RM from the ISNULL alias; a product without a customer
        ' gives an empty code and, after Trim of ' ', an empty name.
        PO_HinRec.TOKSK_CD = CStr(PI_dtRow("TOKSK_CD")).Trim() ' 得意先コード
        PO_HinRec.TOKSK_RM = CStr(PI_dtRow("TOKSK_RM")).Trim() ' 得意先名
        PO_HinRec.SIRSK_CD = CStr(PI_dtRow("SIRSK_CD")).Trim() ' 仕入先コード
        PO_HinRec.SIRSK_RM = CStr(PI_dtRow("SIRSK_RM")).Trim() ' 仕入先名
        PO_HinRec.LEAD_TIME = CInt(PI_dtRow("LEAD_TIME")) ' リードタイム      
        PO_HinRec.TANI_JUR = CDec(PI_dtRow("TANI_JUR")) ' 単位重量
        PO_HinRec.SIYO_KBN = CInt(PI_dtRow("SIYO_KBN")) ' 使用区分
        ' 2013/11/14 'L.6↓
        PO_HinRec.HINDO = CInt(PI_dtRow("HINDO"))
        ' 2013/11/14 'L.6↑
        If PI_dtRow.Table.Columns.Contains("M50_SOUKO_RM") Then PO_HinRec.M50_SOUKO_RM = CStr(PI_dtRow("M50_SOUKO_RM")).Trim() ' 倉庫略称 'K.03 2009/11/12
        ' The M50_* aliases exist only in the 10-argument query; the guard lets the struct-based
        ' query, which lacks them, use this routine too.
        If PI_dtRow.Table.Columns.Contains("M50_JIGYOU_CD") Then PO_HinRec.M50_JIGYOU_CD = CStr(PI_dtRow("M50_JIGYOU_CD")).Trim() ' 事業所コード 'K.03 2009/11/12

    End Sub


    '---------------------------------------------------------------------------
    '   機能：摘要マスタ検索
    '
    '   引数：PI_TekCd      = 取得する摘要コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Tekiyou(ByVal PI_TekCd As String,
                                        ByVal PI_ShowDisp As Boolean) As Integer

        ' Memo lookup on M08_TEKIYOU: code and two names, no usage filter and no office seed. Its
        ' mode is set only for the dialog.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 摘要情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_001 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_TekCd = Trim(PI_TekCd)
            gusrFK02_Tekiyou.Initialize()  ' 2015/06/10 N.02
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            ' 画面表示の時にはＳＥＬＥＣＴはする必要がないので選択しない
            If PI_ShowDisp = False Then
                ' SELECT with a trailing space for the lookup; the dialog path leaves it out and
                ' starts at the column list.
                rstrSQL += "SELECT "
            End If
            rstrSQL += " TY.TEKI_CD,"
            rstrSQL += " TY.TEKI_NM1,"
            rstrSQL += " TY.TEKI_NM2 "
            rstrSQL += "FROM"
            rstrSQL += " M08_TEKIYOU AS TY "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                rstrSQL += " TY.TEKI_CD = '" & Replace(PI_TekCd, "'", "''") & "' AND"
            End If
            ' 自社コード
            rstrSQL += " TY.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' The memo dialog gets no seed values; the SQL text and the mode are all it is
                ' handed.
                genmFK02_Mode = FK02Mode.Tekiyou
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_001
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "摘要マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If

                ' The DataSet is released inside the With block once the three fields are copied;
                ' Finally then finds it Nothing.
                With gusrFK02_Tekiyou
                    .TEKI_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("TEKI_CD")).Trim()
                    .TEKI_NM1 = CStr(rdtsFK02List.Tables(0).Rows(0).Item("TEKI_NM1")).Trim()
                    .TEKI_NM2 = CStr(rdtsFK02List.Tables(0).Rows(0).Item("TEKI_NM2")).Trim()
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                    rintRtn = 0
                End With
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function


    '---------------------------------------------------------------------------
    '   機能：口座マスタ検索
    '
    '   引数：PI_KozaCd     = 取得する口座コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '         PI_SiyoKbnCond= 使用区分の状態
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Koza(ByVal PI_KozaCd As String,
                                     ByVal PI_ShowDisp As Boolean,
                                     Optional ByVal PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll) As Integer

        ' Bank-account lookup on M24_KOZA. It selects every column plus a label for the account
        ' type and copies twelve fields into gusrFK02_Koza.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 口座情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_001 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_KozaCd = Trim(PI_KozaCd)
            gusrFK02_Koza.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            ' 画面表示の時にはＳＥＬＥＣＴはする必要がないので選択しない
            If PI_ShowDisp = False Then
                rstrSQL += "SELECT"
            End If
            ' * brings every M24_KOZA column, so each name read below must exist in that table.
            rstrSQL += " *, "
            ' KOZA_SYU 1 gives 当座; every other value, NULL included, gives 普通, so KOZA_SYU 2 is
            ' labelled 普通.
            rstrSQL += " CASE KO.KOZA_SYU WHEN 1 THEN '当座' ELSE '普通' END AS KOZA_SYU_NM "
            rstrSQL += "FROM"
            rstrSQL += " M24_KOZA AS KO "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                ' Columns here are unqualified; with a single table in FROM they can only refer to
                ' M24_KOZA.
                rstrSQL += " KOZA_CD = '" & Replace(PI_KozaCd, "'", "''") & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then   ' 使用中のみ
                rstrSQL += " SIYO_KBN = 1 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then ' 未使用中のみ
                rstrSQL += " SIYO_KBN = 0 AND"
            End If
            ' 自社コード
            rstrSQL += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' The account dialog gets no seeds; every filter is already in the SQL text.
                genmFK02_Mode = FK02Mode.Koza
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_001
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "口座マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_Koza
                    .KOZA_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("KOZA_CD")).Trim()
                    .BANK_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BANK_CD")).Trim()
                    .SITEN_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("SITEN_CD")).Trim()
                    ' Integer into genmKozaSyu under Option Strict Off; the label is copied from
                    ' the same row, so type and label agree.
                    .KOZA_SYU = CInt(rdtsFK02List.Tables(0).Rows(0).Item("KOZA_SYU"))
                    .KOZA_SYU_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("KOZA_SYU_NM")).Trim()
                    .KOZA_NO = CStr(rdtsFK02List.Tables(0).Rows(0).Item("KOZA_NO")).Trim()
                    .KOZA_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("KOZA_NM")).Trim()
                    .BANK_KM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BANK_KM")).Trim()
                    .SITEN_KM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("SITEN_KM")).Trim()
                    .KANAMEIGI = CStr(rdtsFK02List.Tables(0).Rows(0).Item("KANAMEIGI")).Trim()
                    .YAYOI_HJO = CStr(rdtsFK02List.Tables(0).Rows(0).Item("YAYOI_HJO")).Trim()
                    .BUGYO_HJO = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BUGYO_HJO")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：担当者マスタ検索
    '
    '   引数：PI_TanCd      = 取得する担当者コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '         PI_SiyoKbnCond= 使用区分の状態
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Tanto(ByVal PI_TanCd As String,
                                      ByVal PI_ShowDisp As Boolean,
                                      Optional ByVal PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll,
                                      Optional ByVal PI_BukaCd As String = "",
                                      Optional ByVal PI_JigyouCd As String = "") As Integer

        ' Staff lookup on M29_TANTO with department, office and warehouse names. It uses
        ' FRM_FK02_002 for the dialog, and its text keeps SELECT and the column list on both
        ' paths.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 担当者情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_TanCd = Trim(PI_TanCd)
            PI_BukaCd = Trim(PI_BukaCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            gusrFK02_Tanto.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            ' Written on both paths, so the dialog text is a complete statement here, unlike in
            ' the customer-side searches.
            rstrSQL += "SELECT"
            rstrSQL += " TN.TAN_CD, "
            rstrSQL += " TN.TAN_NM, "
            rstrSQL += " TN.TAN_RM, "
            rstrSQL += " TN.BUKA_CD, "
            rstrSQL += " TN.PASS, "
            rstrSQL += " IsNull(BK.BUKA_RM, '') AS BUKA_RM, "
            ' The office comes from the department row, not from the staff row, and the warehouse
            ' from the office row. The joins are LEFT and wrapped in IsNull, so a staff member
            ' without a department still comes back, with empty department, office and warehouse
            ' fields.
            rstrSQL += " IsNull(BK.JIGYOU_CD, '') AS JIGYOU_CD, "
            rstrSQL += " IsNull(JG.JIGYOU_NM, '') AS JIGYOU_NM, "
            rstrSQL += " IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM, "
            rstrSQL += " IsNull(SO.SOUKO_CD, '') AS SOUKO_CD, "
            rstrSQL += " IsNull(SO.SOUKO_RM, '') AS SOUKO_RM "
            rstrSQL += "FROM"
            rstrSQL += " M29_TANTO AS TN "
            rstrSQL += " LEFT JOIN M28_BUKA AS BK ON "
            rstrSQL += " BK.BUKA_CD = TN.BUKA_CD AND "
            rstrSQL += " BK.KAISYA_CD = TN.KAISYA_CD "
            rstrSQL += " LEFT JOIN M20_JIGYOUSYO AS JG ON "
            rstrSQL += " JG.JIGYOU_CD = BK.JIGYOU_CD AND "
            rstrSQL += " JG.KAISYA_CD = BK.KAISYA_CD "
            rstrSQL += " LEFT JOIN M50_SOUKO AS SO ON "
            rstrSQL += " SO.SOUKO_CD = JG.SOUKO_CD AND "
            rstrSQL += " SO.KAISYA_CD = JG.KAISYA_CD "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                ' Staff code filter on the lookup only; the dialog text lists all staff of the
                ' company who pass the usage filter.
                rstrSQL += " TN.TAN_CD = '" & Replace(PI_TanCd, "'", "''") & "' AND"
            End If
            ' Only SiyoOn and SiyoOff filter here; SiyoOnTeisi has no effect.
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then   ' 使用中のみ
                rstrSQL += " TN.SIYO_KBN = 1 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then ' 未使用中のみ
                rstrSQL += " TN.SIYO_KBN = 0 AND"
            End If
            ' 自社コード
            rstrSQL += " TN.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                genmFK02_Mode = FK02Mode.Tanto
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                ' Department and office filters reach the dialog through the record; neither is
                ' written into the SQL text.
                gusrFK02_Tanto.BUKA_CD = PI_BukaCd
                gusrFK02_Tanto.JIGYOU_CD = PI_JigyouCd
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "担当者マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_Tanto
                    .TAN_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("TAN_CD")).Trim()
                    .TAN_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("TAN_NM")).Trim()
                    .TAN_RM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("TAN_RM")).Trim()
                    .BUKA_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BUKA_CD")).Trim()
                    .BUKA_RM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BUKA_RM")).Trim()
                    .JIGYOU_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("JIGYOU_CD")).Trim()
                    .JIGYOU_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("JIGYOU_NM")).Trim()
                    .JIGYOU_RM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("JIGYOU_RM")).Trim()
                    ' Warehouse code and name are those of the office's warehouse, reached through
                    ' the department, not a column of the staff row.
                    .SOUKO_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("SOUKO_CD")).Trim()
                    .SOUKO_RM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("SOUKO_RM")).Trim()
                    .PASS = CStr(rdtsFK02List.Tables(0).Rows(0).Item("PASS")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：部課マスタ検索
    '
    '   引数：PI_BukaCd     = 取得する部課コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Buka(ByVal PI_BukaCd As String,
                                     ByVal PI_ShowDisp As Boolean,
                                     Optional ByVal PI_JigyouCd As String = "") As Integer

        ' Department lookup on M28_BUKA: four columns, no usage filter. PI_JigyouCd only seeds
        ' gusrFK02_Buka for the dialog; the lookup matches BUKA_CD and company.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 部課情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_BukaCd = Trim(PI_BukaCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            gusrFK02_Buka.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            ' On both paths the text is a full SELECT statement, unlike in the customer-side
            ' searches.
            rstrSQL += "SELECT"
            rstrSQL += " BUKA_CD, "
            rstrSQL += " BUKA_RM, "
            rstrSQL += " BUKA_NM, "
            rstrSQL += " JIGYOU_CD "
            rstrSQL += "FROM"
            rstrSQL += " M28_BUKA "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                rstrSQL += " BUKA_CD = '" & Replace(PI_BukaCd, "'", "''") & "' AND"
            End If
            ' 自社コード
            rstrSQL += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' Mode, flag and text set before the office seed and the form, as in every dialog
                ' path here.
                genmFK02_Mode = FK02Mode.Buka
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                gusrFK02_Buka.JIGYOU_CD = PI_JigyouCd
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "部課マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_Buka
                    .BUKA_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BUKA_CD")).Trim()
                    .BUKA_RM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BUKA_RM")).Trim()
                    .BUKA_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BUKA_NM")).Trim()
                    .JIGYOU_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("JIGYOU_CD")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：事業所マスタ検索
    '
    '   引数：PI_JigyouCd   = 取得する事業所コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Jigyou(ByVal PI_JigyouCd As String,
                                       ByVal PI_ShowDisp As Boolean) As Integer

        ' Office lookup on M20_JIGYOUSYO with code and two names; there are no optional filters,
        ' so the dialog lists every office of the company.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 事業所情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_JigyouCd = Trim(PI_JigyouCd)
            gusrFK02_Jigyou.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            rstrSQL += "SELECT"
            rstrSQL += " JIGYOU_CD, "
            rstrSQL += " JIGYOU_NM, "
            rstrSQL += " JIGYOU_RM "
            rstrSQL += "FROM"
            rstrSQL += " M20_JIGYOUSYO "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                rstrSQL += " JIGYOU_CD = '" & Replace(PI_JigyouCd, "'", "''") & "' AND"
            End If
            ' 自社コード
            rstrSQL += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' The office dialog gets no seed values beyond the SQL text.
                genmFK02_Mode = FK02Mode.Jigyou
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "事業所マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_Jigyou
                    .JIGYOU_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("JIGYOU_CD")).Trim()
                    .JIGYOU_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("JIGYOU_NM")).Trim()
                    .JIGYOU_RM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("JIGYOU_RM")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：倉庫マスタ検索
    '
    '   引数：PI_SoukoCd    = 取得する倉庫コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '         PI_SiyoKbnCond= 使用区分の状態
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Souko(ByVal PI_SoukoCd As String,
                                      ByVal PI_ShowDisp As Boolean,
                                      Optional ByVal PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll,
                                      Optional ByVal PI_JigyouCd As String = "") As Integer

        ' Warehouse lookup on M50_SOUKO. PI_JigyouCd does not filter the SQL; it is seeded into
        ' gusrFK02_Souko.JIGYOU_CD for the dialog only.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 倉庫情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_SoukoCd = Trim(PI_SoukoCd)
            PI_JigyouCd = Trim(PI_JigyouCd)
            gusrFK02_Souko.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            rstrSQL += "SELECT"
            rstrSQL += " SO.SOUKO_CD, "
            rstrSQL += " SO.SOUKO_NM, "
            rstrSQL += " SO.SOUKO_RM, "
            rstrSQL += " SO.JIGYOU_CD, "
            rstrSQL += " SO.SOUKO_BNR_CD, "
            rstrSQL += " SO.EIG_TNT_CD, "
            rstrSQL += " SO.SOUKO_KBN "
            rstrSQL += "FROM"
            rstrSQL += " M50_SOUKO AS SO "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                rstrSQL += " SO.SOUKO_CD = '" & Replace(PI_SoukoCd, "'", "''") & "' AND"
            End If
            ' SiyoOn and SiyoOff only; other values add nothing.
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then   ' 使用中のみ
                rstrSQL += " SO.SIYO_KBN = 1 AND"
            ElseIf PI_SiyoKbnCond = FK02Siyokbn.SiyoOff Then ' 未使用中のみ
                rstrSQL += " SO.SIYO_KBN = 0 AND"
            End If
            ' 自社コード
            rstrSQL += " SO.KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                genmFK02_Mode = FK02Mode.Souko
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                gusrFK02_Souko.JIGYOU_CD = PI_JigyouCd
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "倉庫マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_Souko
                    .SOUKO_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("SOUKO_CD")).Trim()
                    .SOUKO_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("SOUKO_NM")).Trim()
                    .SOUKO_RM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("SOUKO_RM")).Trim()
                    .JIGYOU_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("JIGYOU_CD")).Trim()
                    .SOUKO_BNR_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("SOUKO_BNR_CD")).Trim()
                    .EIG_TNT_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("EIG_TNT_CD")).Trim()
                    .SOUKO_KBN = CStr(rdtsFK02List.Tables(0).Rows(0).Item("SOUKO_KBN")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：地区分類マスタ検索（得意先）
    '
    '   引数：PI_TikuCd     = 取得する地区コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Tiku(ByVal PI_TikuCd As String,
                                     ByVal PI_ShowDisp As Boolean) As Integer

        ' Region lookup on M27_TIKU. The columns are renamed to BNR_CD and BNR_NM, so the result
        ' fits gtypBnr_Rec like the other category masters.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 分類情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_TikuCd = Trim(PI_TikuCd)
            gusrFK02_Tiku.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            rstrSQL += "SELECT"
            rstrSQL += " TIKU_CD AS BNR_CD, "
            rstrSQL += " TIKU_NM AS BNR_NM "
            rstrSQL += "FROM"
            rstrSQL += " M27_TIKU  "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                rstrSQL += " TIKU_CD = '" & Replace(PI_TikuCd, "'", "''") & "' AND"
            End If
            ' 自社コード
            rstrSQL += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' The region dialog gets no seeds; only the mode tells it which category master
                ' the text belongs to.
                genmFK02_Mode = FK02Mode.Tiku
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "地区マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_Tiku
                    ' Only code and name are filled; BNR_KBN and BNR_CD1 stay empty from
                    ' Initialize.
                    .BNR_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_CD")).Trim()
                    .BNR_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_NM")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：分類マスタ検索（得意先分類)
    '
    '   引数：PI_TokskBnrCd = 取得する得意先分類コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_TokskBnr(ByVal PI_TokskBnrCd As String,
                                         ByVal PI_ShowDisp As Boolean) As Integer

        ' Customer-category lookup on M31_TOKSK_BNR, in the shape of the region search: aliased to
        ' BNR_CD and BNR_NM, result in gusrFK02_TokskBnr.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 分類情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_TokskBnrCd = Trim(PI_TokskBnrCd)
            gusrFK02_TokskBnr.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            rstrSQL += "SELECT"
            rstrSQL += " TOKSK_BNR_CD AS BNR_CD, "
            rstrSQL += " TOKSK_BNR_NM AS BNR_NM "
            rstrSQL += "FROM"
            rstrSQL += " M31_TOKSK_BNR "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                rstrSQL += " TOKSK_BNR_CD = '" & Replace(PI_TokskBnrCd, "'", "''") & "' AND"
            End If
            ' 自社コード
            rstrSQL += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                genmFK02_Mode = FK02Mode.TokskBnr
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "得意先分類マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_TokskBnr
                    .BNR_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_CD")).Trim()
                    .BNR_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_NM")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：分類マスタ検索（仕入先分類)
    '
    '   引数：PI_SirskBnrCd = 取得する仕入先分類コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_SirskBnr(ByVal PI_SirskBnrCd As String,
                                         ByVal PI_ShowDisp As Boolean) As Integer

        ' Supplier-category lookup on M41_SIRSK_BNR, the supplier counterpart of the
        ' customer-category search, result in gusrFK02_SirskBnr.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 分類情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_SirskBnrCd = Trim(PI_SirskBnrCd)
            gusrFK02_SirskBnr.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            rstrSQL += "SELECT"
            rstrSQL += " SIRSK_BNR_CD AS BNR_CD, "
            rstrSQL += " SIRSK_BNR_NM AS BNR_NM "
            rstrSQL += "FROM"
            rstrSQL += " M41_SIRSK_BNR "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                rstrSQL += " SIRSK_BNR_CD = '" & Replace(PI_SirskBnrCd, "'", "''") & "' AND"
            End If
            ' 自社コード
            rstrSQL += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                genmFK02_Mode = FK02Mode.SirskBnr
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "仕入先分類マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_SirskBnr
                    .BNR_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_CD")).Trim()
                    .BNR_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_NM")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：分類マスタ検索（商品分類)
    '
    '   引数：Pi_HinBnrKbn  = 商品分類区分
    '         PI_HinBnrCd   = 取得する商品分類コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_HinBnr(ByVal PI_HinBnrKbn As String,
                                       ByVal PI_HinBnrCd As String,
                                       ByVal PI_ShowDisp As Boolean,
                                       Optional ByVal PI_HinBnrCd1 As String = "",
                                       Optional ByVal PI_HinBnrCd2 As String = "") As Integer

        ' Product-category lookup on M51_HIN_BNR for the one level given by PI_HinBnrKbn,
        ' optionally limited to the categories under given parent codes. All six levels share
        ' gusrFK02_HinBnr.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 分類情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_HinBnrKbn = Trim(PI_HinBnrKbn)
            PI_HinBnrCd = Trim(PI_HinBnrCd)
            gusrFK02_HinBnr.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            rstrSQL += "SELECT"
            rstrSQL += " HIN_BNR_CD AS BNR_CD, "
            rstrSQL += " HIN_BNR_NM AS BNR_NM "
            rstrSQL += "FROM"
            rstrSQL += " M51_HIN_BNR "
            rstrSQL += "WHERE"
            ' The level condition is written on both paths, so the dialog lists only categories of
            ' the requested level. Example: PI_HinBnrKbn "2" with PI_HinBnrCd1 "A" lists level-2
            ' rows whose HIN_BNR_CD1 is A.
            rstrSQL += " HIN_BNR_KBN = '" & Replace(PI_HinBnrKbn, "'", "''") & "' AND"
            If PI_ShowDisp = False Then
                rstrSQL += " HIN_BNR_CD = '" & Replace(PI_HinBnrCd, "'", "''") & "' AND"
            End If
            ' Categories 2 and 3 hang under category 1 (and 2): a parent code given by the caller
            ' keeps only the categories under it. The dialog runs this text as it stands, so the
            ' codes are written in as escaped literals like the ones above.
            If Trim(PI_HinBnrCd1) <> "" Then
                rstrSQL += " HIN_BNR_CD1 = '" & Replace(Trim(PI_HinBnrCd1), "'", "''") & "' AND"
            End If
            If Trim(PI_HinBnrCd2) <> "" Then
                rstrSQL += " HIN_BNR_CD2 = '" & Replace(Trim(PI_HinBnrCd2), "'", "''") & "' AND"
            End If
            ' 自社コード
            rstrSQL += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' Maps the level to a mode: "1" to "5" pick HinBnr1 to HinBnr5; any other text,
                ' "6" or an unexpected value alike, picks HinBnr6. The trimmed PI_HinBnrKbn is
                ' compared.
                If PI_HinBnrKbn = "1" Then
                    genmFK02_Mode = FK02Mode.HinBnr1
                ElseIf PI_HinBnrKbn = "2" Then
                    genmFK02_Mode = FK02Mode.HinBnr2
                ElseIf PI_HinBnrKbn = "3" Then
                    genmFK02_Mode = FK02Mode.HinBnr3
                ElseIf PI_HinBnrKbn = "4" Then
                    genmFK02_Mode = FK02Mode.HinBnr4
                ElseIf PI_HinBnrKbn = "5" Then
                    genmFK02_Mode = FK02Mode.HinBnr5
                Else
                    genmFK02_Mode = FK02Mode.HinBnr6
                End If
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "商品分類マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_HinBnr
                    ' BNR_KBN is filled only here, from the argument rather than the row, so a
                    ' product-category result records which level it came from.
                    .BNR_KBN = PI_HinBnrKbn
                    .BNR_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_CD")).Trim()
                    .BNR_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_NM")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：分類マスタ検索（倉庫分類)
    '
    '   引数：PI_SoukoBnrCd = 取得する倉庫分類コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_SoukoBnr(ByVal PI_SoukoBnrCd As String,
                                         ByVal PI_ShowDisp As Boolean) As Integer

        ' Warehouse-category lookup on M49_SOUKO_BNR, aliased to the shared category fields and
        ' stored in gusrFK02_SoukoBnr.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 分類情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_SoukoBnrCd = Trim(PI_SoukoBnrCd)
            gusrFK02_SoukoBnr.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            rstrSQL += "SELECT"
            rstrSQL += " SOUKO_BNR_CD AS BNR_CD, "
            rstrSQL += " SOUKO_BNR_NM AS BNR_NM "
            rstrSQL += "FROM"
            rstrSQL += " M49_SOUKO_BNR "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                rstrSQL += " SOUKO_BNR_CD = '" & Replace(PI_SoukoBnrCd, "'", "''") & "' AND"
            End If
            ' 自社コード
            rstrSQL += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                genmFK02_Mode = FK02Mode.SoukoBnr
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "倉庫分類マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_SoukoBnr
                    .BNR_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_CD")).Trim()
                    .BNR_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_NM")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：分類マスタ検索（回収方法)
    '
    '   引数：PI_KaisyuCd   = 取得する回収方法コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Kaisyu(ByVal PI_KaisyuCd As String,
                                       ByVal PI_ShowDisp As Boolean) As Integer

        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 分類情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_KaisyuCd = Trim(PI_KaisyuCd)
            gusrFK02_Kaisyu.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            rstrSQL += "SELECT "
            rstrSQL += " KAISYU_CD AS BNR_CD, "
            rstrSQL += " KAISYU_NM AS BNR_NM "
            rstrSQL += "FROM"
            rstrSQL += " M23_KAISYU "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                rstrSQL += " KAISYU_CD = '" & Replace(PI_KaisyuCd, "'", "''") & "' AND"
            End If
            rstrSQL += " LINE_NO = 1 AND " '入力がすべて同じだから
            ' 自社コード
            rstrSQL += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' Mode set only for the dialog; the collection-method dialog gets no seeds.
                genmFK02_Mode = FK02Mode.Kaisyu
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "回収方法マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_Kaisyu
                    .BNR_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_CD")).Trim()
                    .BNR_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_NM")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：見積摘要マスタ検索
    '
    '   引数：PI_MitTekiCd  = 見積摘要コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_MitTekiyo(ByVal PI_MitTekiCd As String,
                                           ByVal PI_ShowDisp As Boolean,
                                           Optional ByVal PI_DefSet As FKDef.genmMitTekiDefSet = genmMitTekiDefSet.None) As Integer

        ' Quotation-memo lookup on M07_MIT_TEKIYO. On the lookup path an empty code switches the
        ' match from MITTEKI_CD to DEF_SET, so a caller can fetch an entry by its PI_DefSet kind
        ' instead of by code.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 見積摘要情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_MitTekiCd = Trim(PI_MitTekiCd)
            gusrFK02_MitTekiyo.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            rstrSQL += "SELECT"
            rstrSQL += " MITTEKI_CD AS BNR_CD, "
            rstrSQL += " MITTEKI_NM AS BNR_NM "
            rstrSQL += "FROM"
            rstrSQL += " M07_MIT_TEKIYO  "
            rstrSQL += "WHERE"
            If PI_ShowDisp = False Then
                ' Applies on the lookup path only; the dialog always lists every memo of the
                ' company.
                If PI_MitTekiCd <> "" Then
                    rstrSQL += " MITTEKI_CD = '" & Replace(PI_MitTekiCd, "'", "''") & "' AND"
                Else
                    ' Concatenating the enum writes its underlying number into the SQL, not its
                    ' name. When several rows share that DEF_SET, the first one returned is used.
                    rstrSQL += " DEF_SET = " & PI_DefSet & " AND"
                End If
            End If
            rstrSQL += " KAISYA_CD = '" & FK01.gstrKaiCd & "' "
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                genmFK02_Mode = FK02Mode.MitTekiyo
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "")
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15

                    Else
                        rstrMsg = "見積摘要マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_MitTekiyo
                    .BNR_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_CD")).Trim()
                    .BNR_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_NM")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    ' Merged from 084_MiteRio/src/FK02.vb, 072_MiteRio/src/FK02.vb: members that callers use and this copy lacks.
    Public Structure gtypKousyu_Rec
        ''' <summary>
        ''' Code and name pair filled by FK02_Search_Kousyu; Initialize sets both to empty strings.
        ''' </summary>
        Dim KOUSYU_CD As String
        Dim KOUSYU_NM As String

        Public Sub Initialize()
            Me.KOUSYU_CD = ""
            Me.KOUSYU_NM = ""
        End Sub
    End Structure
    ''' <summary>
    ''' Code and name pair filled by FK02_Search_Keijou in the same way.
    ''' </summary>
    Public Structure gtypKeijou_Rec

        Dim KEIJOU_CD As String
        Dim KEIJOU_NM As String

        Public Sub Initialize()
            Me.KEIJOU_CD = ""
            Me.KEIJOU_NM = ""
        End Sub

    End Structure
    ''' <summary>
    ''' Customer-rank pair filled by FK02_Search_ToskRank.
    ''' </summary>
    Public Structure gtypTokskRank_Rec

        Dim TOKSK_RANK_CD As String
        Dim TOKSK_RANK_NM As String

        Public Sub Initialize()
            Me.TOKSK_RANK_CD = ""
            Me.TOKSK_RANK_NM = ""
        End Sub

    End Structure
    ''' <summary>
    ''' Surface-treatment record with code, name and METUKE; FK02_Search_Hyoumen reads METUKE with
    ''' CDec, so a NULL there throws.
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
    ''' Lot-flag setting of the 13-argument FK02_Search_Hin. On a lookup, LotFl_Normal keeps
    ''' genmLotFl.Normal rows and LotFl_Lot keeps genmLotFl.LOT rows; NotAll and All add no
    ''' condition. On the dialog path the value only passes on through gusrFK02_Hin.LOT_FL_CheckOn.
    ''' </summary>
    Public Enum FK02Hin_LotFlParam
        NotAll = -1
        All = 0
        LotFl_Normal = 1
        LotFl_Lot = 2
    End Enum
    ''' <summary>
    ''' Finished-product setting for the same overload; on the dialog path the value reaches
    ''' gusrFK02_Hin.KANSEIHIN_FL_CheckOn unchanged, and NotAll and All never add a condition.
    ''' </summary>
    Public Enum FK02Hin_KanseihinParam
        NotAll = -1
        All = 0
        Normal = 1
        Kansei = 2
    End Enum
    Public gblnFK02_initCd As String
    ''' <summary>
    ''' Site record for FK02_Search_Genba, keyed by customer and site code; TELNO is filled from the
    ''' table's TEL1 column.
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
        ''' <summary>
        ''' Initialize defaults SIYO_KBN to SiyoOn rather than to zero, so an empty record reads as
        ''' in use.
        ''' </summary>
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
    ''' Search conditions for the struct-based FK02_Search_Hin. The search stores and trims a copy
    ''' in gusrFK02_SearchCondHin, where it stays after the call, unlike the one-shot m_Hin* fields.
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
        ''' <summary>
        ''' Defaults: empty codes, All for the stock, single-item and own/other filters, and 0 for
        ''' the consumables settings, so no field adds a condition.
        ''' </summary>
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
        ''' Trims the three codes in place. A structure never initialized has TokskCd Nothing; that
        ''' case is detected first and the whole structure is reset instead, so Trim is never called
        ''' on Nothing for that field.
        ''' </summary>
        Public Sub TrimVal()
            ' Only TokskCd is tested: SirskCd and JigyouCd must then be non-Nothing as well, or
            ' their Trim throws. Structures prepared through Initialize meet this.
            If TokskCd Is Nothing Then Initialize() : Exit Sub
            TokskCd = TokskCd.Trim
            SirskCd = SirskCd.Trim
            JigyouCd = JigyouCd.Trim
        End Sub
    End Structure
    ''' <summary>
    ''' Site result, and the stored product conditions of the struct-based product search.
    ''' </summary>
    Public gusrFK02_Genba As gtypGenba_Rec
    Public gusrFK02_SearchCondHin As gtypFK02_SearchCondHin
    ''' <summary>
    ''' Doubles every single quote so a value stays one SQL string literal: A'B becomes A''B,
    ''' written inside quotes as 'A''B'. It does nothing else, so it fits only values placed between
    ''' single quotes.
    ''' </summary>
    Private Function SqlEsc(ByVal PI_Value As String) As String
        Return Replace(PI_Value, "'", "''")
    End Function
    ''' <summary>
    ''' Site lookup on M33_GENBA for one customer. A customer code is required on both paths; the
    ''' dialog path passes it to FRM_FK02_001 through gusrFK02_Genba.TOKSK_CD, while the lookup path
    ''' matches customer code, site code and company. Result codes follow the other searches.
    ''' </summary>
    Public Function FK02_Search_Genba(ByVal PI_TokskCd As String, ByVal PI_GenbaCd As String, ByVal PI_ShowDisp As Boolean, Optional PI_SiyoKbnCond As FK02Siyokbn = FK02Siyokbn.SiyoAll) As Integer

        Dim w_Sql As String = ""
        Dim w_RtnSQL As Com01Def.Com01Err
        Dim w_dtSet As DataSet = Nothing
        Dim w_frmFK02_001 As FRM_FK02_001 = Nothing
        ' -255 unless a path sets 0, 15 or 100; the early exit for an empty customer code keeps
        ' it.
        Dim w_RtnCode As Integer = -255
        Dim w_ErrMsg As String = ""

        Try
            genmFK02_Mode = FK02Mode.Genba

            PI_TokskCd = Trim(PI_TokskCd)
            PI_GenbaCd = Trim(PI_GenbaCd)
            ' An empty customer code shows a box without caption and returns -255 at once; nothing
            ' is initialized or queried.
            If PI_TokskCd = "" Then
                MessageBox.Show("システムエラー：得意先コードを指定してください")
                Exit Try
            End If

            gusrFK02_Genba.Initialize()

            '-------------------------------------
            '現場マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            ' On the dialog path the text starts at FROM, with neither SELECT nor a column list;
            ' the lookup path selects GE.*.
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & "SELECT GE.* "
            End If
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M33_GENBA AS GE "
            w_Sql = w_Sql & "WHERE"
            If PI_ShowDisp = False Then
                ' Both codes go through SqlEsc before being placed between quotes.
                w_Sql = w_Sql & " GE.TOKSK_CD = '" & SqlEsc(PI_TokskCd) & "' AND"
                w_Sql = w_Sql & " GE.GENBA_CD = '" & SqlEsc(PI_GenbaCd) & "' AND"
            End If
            If PI_SiyoKbnCond = FK02Siyokbn.SiyoOn Then
                ' The numbers are concatenated as integers, giving text such as GE.SIYO_KBN = 1
                ' AND.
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
                ' Only the customer code is seeded; on this path the SQL text carries no customer
                ' condition of its own.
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
                ' A lookup needs both codes. The customer code was checked above, so here an empty
                ' site code returns 15 without any query.
                If PI_TokskCd = "" OrElse PI_GenbaCd = "" Then
                    w_RtnCode = 15
                    Exit Try
                End If

                w_dtSet = New DataSet
                ' Inv gives 15; any other failure sets the site-master message and leaves -255.
                w_RtnSQL = gcnnMain.ExecuteAdapter(w_Sql, w_dtSet, "")
                If w_RtnSQL <> Com01Def.Com01Err.Ok Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "現場マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                ' SetGenbaRec reads the first row; GE.* must include every column it names, TEL1
                ' among them.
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

            ' Empties the customer code field even though this search does not read it, so a value
            ' set for another search does not outlive a site search.
            gusrFK02_TokskCdTop = ""

            Try
                If w_frmFK02_001 IsNot Nothing Then w_frmFK02_001.Dispose()
            Catch ex As Exception
            End Try

            Try
                If w_dtSet IsNot Nothing Then w_dtSet.Dispose()
            Catch ex As Exception
            End Try

            ' Messages here use the Exclamation icon and C_MODULE_NAME as caption; the early
            ' customer-code box does not go through this path.
            If Not w_ErrMsg = "" Then
                MessageBox.Show(w_ErrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
        Return w_RtnCode
    End Function
    ''' <summary>
    ''' Copies one M33_GENBA row into a site record, trimming each text column. TELNO is read from
    ''' TEL1, and SIYO_KBN is converted with CType, which accepts any integer stored.
    ''' </summary>
    Public Sub SetGenbaRec(ByRef PI_dtRow As DataRow, ByRef PO_GenbaRec As gtypGenba_Rec)

        PO_GenbaRec.Initialize()
        PO_GenbaRec.TOKSK_CD = CStr(PI_dtRow("TOKSK_CD")).Trim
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
    ''' Product search driven by a gtypFK02_SearchCondHin instead of positional arguments. It adds
    ''' the names of the first three category levels and of the product type, stores the conditions
    ''' in gusrFK02_SearchCondHin and filters on stock, single-item and consumables settings;
    ''' otherwise it follows the 10-argument search, with the print-name join and SetHinRec.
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

            ' Shares the product code field with the other overloads; trimmed here, emptied in
            ' Finally.
            gusrFK02_HinCdTop = Trim(gusrFK02_HinCdTop)

            If PI_SearchCond.JigyouCd Is Nothing Then
                gusrFK02_SearchCondHin.Initialize()
            End If
            ' Structure assignment copies the fields, so the trimming below changes the stored
            ' copy, not the caller's variable, even though it was passed ByRef.
            gusrFK02_SearchCondHin = PI_SearchCond
            ' Trims the stored copy, or resets it entirely when its TokskCd is Nothing.
            gusrFK02_SearchCondHin.TrimVal()

            gusrFK02_Hin.Initialize()

            '-------------------------------------
            '商品マスタより必要データを抽出
            '-------------------------------------
            w_Sql = ""
            If PI_ShowDisp = False Then
                w_Sql = w_Sql & "SELECT"
            End If
            w_Sql = w_Sql & " HN.HIN_CD, HN.HIN_KM, HN.HIN_NM, "
            w_Sql = w_Sql & " HN.*,"
            ' Category and product-type names come from LEFT JOINs, so each defaults to an empty
            ' string, or 0 for HIN_SYU_BNR, when its join finds nothing.
            w_Sql = w_Sql & " ISNULL(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1,"
            w_Sql = w_Sql & " ISNULL(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2,"
            w_Sql = w_Sql & " ISNULL(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3,"
            w_Sql = w_Sql & " ISNULL(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM,"
            w_Sql = w_Sql & " ISNULL(HNS.HIN_SYU_BNR, 0) AS HIN_SYU_BNR,"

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

            w_Sql = w_Sql & " ISNULL(TK.TOKSK_RM, ' ') AS TOKSK_RM,"
            w_Sql = w_Sql & " ISNULL(SR.SIRSK_RM, ' ') AS SIRSK_RM "
            w_Sql = w_Sql & "FROM"
            w_Sql = w_Sql & " M52_HIN AS HN "
            ' Level 1 is matched on its own code, level 2 on the level-1 code plus its own, level
            ' 3 on the codes of levels 1 and 2 plus its own, since a lower category is identified
            ' together with its parents. HIN_BNR_CD2 "02" finds its name only under the product's
            ' HIN_BNR_CD1.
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
            ' Product type joined by HIN_SYU_CD; ISNULL makes the type class 0 when no row
            ' matches.
            w_Sql = w_Sql & " LEFT JOIN M62_HIN_SYU AS HNS ON "
            w_Sql = w_Sql & " HNS.HIN_SYU_CD = HN.HIN_SYU_CD AND "
            w_Sql = w_Sql & " HNS.KAISYA_CD = '" & gstrKaiCd & "' "
            w_Sql = w_Sql & " LEFT JOIN M32_TOKSK AS TK ON "
            w_Sql = w_Sql & " TK.TOKSK_CD = HN.TOKSK_CD AND"
            w_Sql = w_Sql & " TK.KAISYA_CD = '" & gstrKaiCd & "' "
            w_Sql = w_Sql & " LEFT JOIN M42_SIRSK AS SR ON "
            w_Sql = w_Sql & " SR.SIRSK_CD = HN.SIRSK_CD AND "
            w_Sql = w_Sql & " SR.KAISYA_CD = '" & gstrKaiCd & "' "
            ' Same customer-first choice of print-name table as the 10-argument search, but only
            ' HIN_NM is taken, not HIN_NM2.
            If Not gusrFK02_HinOutTokskCd = "" Then
                w_Sql = w_Sql & " LEFT JOIN M09_TOKSK_HIN_INSATU AS M09 ON "
                w_Sql = w_Sql & " M09.TOKSK_CD = '" & SqlEsc(gusrFK02_HinOutTokskCd) & "' AND "
                w_Sql = w_Sql & " M09.HIN_CD = HN.HIN_CD AND "
                ' The print-name join fixes the company by literal rather than through
                ' HN.KAISYA_CD; both name the same company because the WHERE clause limits HN to
                ' it.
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
            ' Conditions come from the stored, trimmed copy, not from the argument.
            With gusrFK02_SearchCondHin
                ' Only genmFindZaikoYouhi.Need adds a condition; other values list stocked and
                ' unstocked products alike.
                If .ZaikoYou = genmFindZaikoYouhi.Need Then
                    w_Sql = w_Sql & " HN.ZAIKO_YOUHI = 1 AND"
                End If
                ' Any value other than All is written as its number, e.g. HN.TANPIN_FL = 1 AND.
                If Not .TanpinFl = genmFindTapinFl.All Then
                    w_Sql = w_Sql & " HN.TANPIN_FL = " & .TanpinFl & " AND"
                End If

                ' Bit test on the consumables setting: 1 gives ( HN.SYOKEIHI_FL = 0 ) AND, 2 gives
                ' ( HN.SYOKEIHI_FL = 1 ) AND, 3 gives both joined by OR. Non-zero values are
                ' expected to carry at least one of these two bits, because the brackets are
                ' written whatever the bits are.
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
                    ' The brackets keep the OR from mixing with the surrounding ANDs; without them
                    ' the company condition would bind to one side only.
                    w_Sql = w_Sql & " (" & w_SyokeihiWhere & ") AND "
                End If

            End With
            w_Sql = w_Sql & " HN.KAISYA_CD = '" & gstrKaiCd & "' "

            If PI_ShowDisp Then
                ' Mode, flag and text are set before the form is created; the stored conditions in
                ' gusrFK02_SearchCondHin stay in place while the dialog is open.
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
                If w_RtnSQL <> Com01Def.Com01Err.Ok Then
                    If w_RtnSQL = Com01Def.Com01Err.Inv Then
                        w_RtnCode = 15
                        Exit Try
                    End If
                    w_ErrMsg = "商品マスタの読み込みに失敗しました。"
                    Exit Try
                End If

                ' The same SetHinRec as the 10-argument search; the guarded columns this query
                ' lacks, such as the M50_* aliases, are skipped.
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
            ' Clears the product code and print-name codes but not gusrFK02_SearchCondHin, which
            ' keeps the conditions of this call.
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

    ' 鋼種・形状・得意先ランク・表面処理・加工種別の参照結果
    Public gusrFK02_Kousyu As gtypKousyu_Rec
    ''' <summary>
    ''' Results of the Kousyu, Keijou, customer-rank, surface-treatment and processing-type
    ''' searches, one record each, so these searches do not overwrite one another.
    ''' </summary>
    Public gusrFK02_Keijou As gtypKeijou_Rec
    Public gusrFK02_TokskRank As gtypTokskRank_Rec
    Public gusrFK02_Hyoumen As gtypHyoumen_Rec
    Public gusrFK02_KakouSyu As gtypBnr_Rec

    '---------------------------------------------------------------------------
    '   機能：商品マスタ検索（消耗品・完成品・ロット管理の指定付き）
    '
    '   引数：PI_HinCd ～ PI_ZaikoYou = 10引数の FK02_Search_Hin と同じ
    '         PI_SyokeihiCheckOn/LockOn  = 消耗品チェックの初期値・ロック(画面表示時)
    '         PI_KanseihinCheckOn/LockOn = 完成品(FK02Hin_KanseihinParam)
    '         PI_LotFlCheckOn/LockOn     = ロット管理(FK02Hin_LotFlParam)
    '         PI_TanpinFl                = 単品フラグ(All:条件なし)
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Hin(ByVal PI_HinCd As String,
                                    ByVal PI_ShowDisp As Boolean,
                                    ByVal PI_SiyoKbnCond As FK02Siyokbn,
                                    ByVal PI_TokskCd As String,
                                    ByVal PI_SirskCd As String,
                                    ByVal PI_JigyouCd As String,
                                    ByVal PI_ZaikoYou As Integer,
                                    ByVal PI_SyokeihiCheckOn As Integer,
                                    ByVal PI_SyokeihiLockOn As Integer,
                                    ByVal PI_KanseihinCheckOn As Integer,
                                    ByVal PI_KanseihinLockOn As Integer,
                                    ByVal PI_LotFlCheckOn As Integer,
                                    ByVal PI_LotFlLockOn As Integer,
                                    Optional ByVal PI_TanpinFl As genmFindTapinFl = genmFindTapinFl.All) As Integer

        ' The search itself is the 10-argument one: it reads these conditions (a lookup by code
        ' filters on them, the dialog gets them as the initial state of its check boxes) and clears
        ' them in its Finally. -1 there means no M59 exclusion.
        m_HinKanseihinCheckOn = PI_KanseihinCheckOn
        ' Of the three FK02_Search_Hin overloads, a call with a gtypFK02_SearchCondHin third
        ' argument picks the struct-based one, a call with 13 or 14 arguments picks this one, and
        ' shorter calls the 10-argument one. With PI_ShowDisp False, PI_KanseihinCheckOn 2 and
        ' PI_LotFlCheckOn 1 add HN.KANSEIHIN_FL = 1 AND and HN.LOT_FL = the number of
        ' genmLotFl.Normal AND to the lookup.
        m_HinKanseihinLockOn = PI_KanseihinLockOn
        m_HinLotFlCheckOn = PI_LotFlCheckOn
        m_HinLotFlLockOn = PI_LotFlLockOn
        m_HinTanpinFl = PI_TanpinFl
        ' PI_TokskCd through PI_ZaikoYou pass straight through; the consumables settings follow
        ' the -1, in the positions the 10-argument signature expects.
        Return FK02_Search_Hin(PI_HinCd, PI_ShowDisp, PI_SiyoKbnCond, PI_TokskCd, PI_SirskCd, PI_JigyouCd,
                               PI_ZaikoYou, -1, PI_SyokeihiCheckOn, PI_SyokeihiLockOn)
    End Function

    '---------------------------------------------------------------------------
    '   機能：鋼種マスタ検索
    '
    '   引数：PI_Cd         = 取得する鋼種コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Kousyu(ByVal PI_Cd As String,
                                       ByVal PI_ShowDisp As Boolean) As Integer

        ' 鋼種 lookup into gusrFK02_Kousyu (M11_KOUSYU), in the pattern of FK02_Search_Kaisyu.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        ' Differs from the older searches in two ways: the text keeps SELECT and the column list
        ' on both paths, and the lookup path passes the code and company as SqlParameter values
        ' instead of writing them into the text.
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_Cd = Trim(PI_Cd)
            gusrFK02_Kousyu.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            rstrSQL += "SELECT "
            rstrSQL += " KOUSYU_CD, KOUSYU_NM "
            rstrSQL += "FROM"
            rstrSQL += " M11_KOUSYU "
            rstrSQL += "WHERE"
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' The dialog runs this text as it stands and adds ORDER BY KOUSYU_CD.
                rstrSQL += " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
                ' Mode set only for the dialog, as in the category searches.
                genmFK02_Mode = FK02Mode.Kousyu
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                ' The lookup conditions are written here, after the dialog branch, because the two
                ' paths need different forms of the company condition: a literal for the dialog
                ' text and @KAISYA_CD for this query.
                rstrSQL += " KOUSYU_CD = @CD AND"
                rstrSQL += " KAISYA_CD = @KAISYA_CD "
                rdtsFK02List = New DataSet
                ' This ExecuteAdapter call takes a SqlParameter array as a fourth argument; @CD
                ' and @KAISYA_CD must match the names in the text exactly. The trimmed PI_Cd
                ' becomes @CD and the company code is passed as held in FK01.gstrKaiCd.
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "", New System.Data.SqlClient.SqlParameter() {
                                                       New System.Data.SqlClient.SqlParameter("@CD", PI_Cd),
                                                       New System.Data.SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd)})
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "鋼種マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_Kousyu
                    ' Only an Ok result reaches this copy; an exception here, such as a NULL name,
                    ' ends in -255 with a message.
                    .KOUSYU_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("KOUSYU_CD")).Trim()
                    .KOUSYU_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("KOUSYU_NM")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：形状マスタ検索
    '
    '   引数：PI_Cd         = 取得する形状コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '         PI_DefSet     = 初期値区分(このマスタには項目がないため条件にしない)
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Keijou(ByVal PI_Cd As String,
                                       ByVal PI_ShowDisp As Boolean,
                                       Optional ByVal PI_DefSet As FKDef.genmMitTekiDefSet = genmMitTekiDefSet.None) As Integer

        ' 形状 lookup into gusrFK02_Keijou (M12_KEIJOU), in the pattern of FK02_Search_Kaisyu. The table has no DEF_SET
        ' column (db/01_tables.sql), so PI_DefSet, which FK02_Search_MitTekiyo uses for an empty
        ' code, adds no condition here; the callers pass None.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        ' Lookup on M12_KEIJOU into gusrFK02_Keijou, built like the Kousyu search: full SELECT on
        ' both paths, literal company code for the dialog, parameters for the lookup.
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_Cd = Trim(PI_Cd)
            gusrFK02_Keijou.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            rstrSQL += "SELECT "
            rstrSQL += " KEIJOU_CD, KEIJOU_NM "
            rstrSQL += "FROM"
            rstrSQL += " M12_KEIJOU "
            rstrSQL += "WHERE"
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' The dialog runs this text as it stands and adds ORDER BY KEIJOU_CD.
                rstrSQL += " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
                genmFK02_Mode = FK02Mode.Keijou
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                ' Lookup conditions with @CD and @KAISYA_CD; PI_DefSet plays no part in the text.
                rstrSQL += " KEIJOU_CD = @CD AND"
                rstrSQL += " KAISYA_CD = @KAISYA_CD "
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "", New System.Data.SqlClient.SqlParameter() {
                                                       New System.Data.SqlClient.SqlParameter("@CD", PI_Cd),
                                                       New System.Data.SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd)})
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "形状マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_Keijou
                    .KEIJOU_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("KEIJOU_CD")).Trim()
                    .KEIJOU_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("KEIJOU_NM")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：得意先ランクマスタ検索
    '
    '   引数：PI_Cd         = 取得する得意先ランクコード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '         PI_DefSet     = 初期値区分(このマスタには項目がないため条件にしない)
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_ToskRank(ByVal PI_Cd As String,
                                         ByVal PI_ShowDisp As Boolean,
                                         Optional ByVal PI_DefSet As FKDef.genmMitTekiDefSet = genmMitTekiDefSet.None) As Integer

        ' 得意先ランク lookup into gusrFK02_TokskRank (M39_TOKSK_RANK), in the pattern of FK02_Search_Kaisyu. The table has no DEF_SET
        ' column (db/01_tables.sql), so PI_DefSet, which FK02_Search_MitTekiyo uses for an empty
        ' code, adds no condition here; the callers pass None.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        ' Customer-rank lookup on M39_TOKSK_RANK into gusrFK02_TokskRank; the function is named
        ' ToskRank while the record and mode are TokskRank. Same two-path SQL as the Kousyu
        ' search.
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_Cd = Trim(PI_Cd)
            gusrFK02_TokskRank.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            rstrSQL += "SELECT "
            rstrSQL += " TOKSK_RANK_CD, TOKSK_RANK_NM "
            rstrSQL += "FROM"
            rstrSQL += " M39_TOKSK_RANK "
            rstrSQL += "WHERE"
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' The dialog runs this text as it stands and adds ORDER BY TOKSK_RANK_CD.
                rstrSQL += " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
                genmFK02_Mode = FK02Mode.TokskRank
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                ' Parameters instead of literals; the trimmed PI_Cd becomes @CD.
                rstrSQL += " TOKSK_RANK_CD = @CD AND"
                rstrSQL += " KAISYA_CD = @KAISYA_CD "
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "", New System.Data.SqlClient.SqlParameter() {
                                                       New System.Data.SqlClient.SqlParameter("@CD", PI_Cd),
                                                       New System.Data.SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd)})
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "得意先ランクマスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_TokskRank
                    .TOKSK_RANK_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("TOKSK_RANK_CD")).Trim()
                    .TOKSK_RANK_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("TOKSK_RANK_NM")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：表面処理マスタ検索
    '
    '   引数：PI_Cd         = 取得する表面処理コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_Hyoumen(ByVal PI_Cd As String,
                                        ByVal PI_ShowDisp As Boolean) As Integer

        ' 表面処理 lookup into gusrFK02_Hyoumen (M67_HYOMEN), in the pattern of FK02_Search_Kaisyu.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        ' Surface-treatment lookup on M67_HYOMEN into gusrFK02_Hyoumen. Besides code and name it
        ' reads METUKE as a Decimal, the only numeric column among these newer code tables.
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_Cd = Trim(PI_Cd)
            gusrFK02_Hyoumen.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            rstrSQL += "SELECT "
            ' METUKE is selected on both paths, so the dialog text carries it too.
            rstrSQL += " HYOMEN_CD, HYOMEN_NM, METUKE "
            rstrSQL += "FROM"
            rstrSQL += " M67_HYOMEN "
            rstrSQL += "WHERE"
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' The dialog runs this text as it stands and adds ORDER BY HYOMEN_CD.
                rstrSQL += " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
                genmFK02_Mode = FK02Mode.Hyoumen
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                rstrSQL += " HYOMEN_CD = @CD AND"
                rstrSQL += " KAISYA_CD = @KAISYA_CD "
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "", New System.Data.SqlClient.SqlParameter() {
                                                       New System.Data.SqlClient.SqlParameter("@CD", PI_Cd),
                                                       New System.Data.SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd)})
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "表面処理マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_Hyoumen
                    .HYOMEN_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("HYOMEN_CD")).Trim()
                    .HYOMEN_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("HYOMEN_NM")).Trim()
                    ' CDec without a NULL check: a NULL METUKE throws and the search returns -255
                    ' with a message.
                    .METUKE = CDec(rdtsFK02List.Tables(0).Rows(0).Item("METUKE"))
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

    '---------------------------------------------------------------------------
    '   機能：加工種別マスタ検索
    '
    '   引数：PI_Cd         = 取得する加工種別コード
    '         PI_ShowDisp   = False:画面非表示  True:画面表示
    '
    '  戻値：0    = 正常
    '      ：-255 = エラー
    '      ：100  = 該当データなし
    '      ：15   = データなし
    '---------------------------------------------------------------------------
    Public Function FK02_Search_KakouSyu(ByVal PI_Cd As String,
                                         ByVal PI_ShowDisp As Boolean) As Integer

        ' 加工種別 lookup into gusrFK02_KakouSyu (M68_KAKOUSYU), in the pattern of FK02_Search_Kaisyu. The dialog binds
        ' BNR_CD and BNR_NM and orders by KAKOUSYU_CD, so the query gives both namings.
        Dim rrtnSQL As Com01Err ' SQL関連リターンコード
        ' Processing-type lookup on M68_KAKOUSYU into gusrFK02_KakouSyu, a gtypBnr_Rec, with the
        ' parameterized lookup of the Kousyu search.
        Dim rstrSQL As String ' SQL文
        Dim rdtsFK02List As DataSet = Nothing ' 情報を取得するデータセット
        Dim rfrmFK02 As FRM_FK02_002 = Nothing ' データ選択するフォーム

        Dim rintRtn As Integer = -255 ' 処理結果
        Dim rstrMsg As String = ""

        Try
            ' 初期処理
            PI_Cd = Trim(PI_Cd)
            gusrFK02_KakouSyu.Initialize()
            ' データを抽出するためのＳＱＬ文の作成
            rstrSQL = ""
            rstrSQL += "SELECT "
            rstrSQL += " KAKOUSYU_CD, KAKOUSYU_CD AS BNR_CD, KAKOUSYU_NM AS BNR_NM "
            rstrSQL += "FROM"
            rstrSQL += " M68_KAKOUSYU "
            rstrSQL += "WHERE"
            ' 抽出されたデータを取得する
            If PI_ShowDisp = True Then
                ' The dialog runs this text as it stands and adds ORDER BY KAKOUSYU_CD.
                rstrSQL += " KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' "
                genmFK02_Mode = FK02Mode.KakouSyu
                gblnFK02_Select = False
                gstrFK02_Sql = rstrSQL
                rfrmFK02 = New FRM_FK02_002
                rfrmFK02.ShowDialog()
                rfrmFK02.Dispose()
                rfrmFK02 = Nothing
                If gblnFK02_Select = True Then
                    rintRtn = 0
                Else
                    rintRtn = 100
                End If
            Else
                ' The lookup filters on the real column KAKOUSYU_CD; the aliases BNR_CD and BNR_NM
                ' are output names only and cannot be used in WHERE.
                rstrSQL += " KAKOUSYU_CD = @CD AND"
                rstrSQL += " KAISYA_CD = @KAISYA_CD "
                rdtsFK02List = New DataSet
                rrtnSQL = FK01.gcnnMain.ExecuteAdapter(rstrSQL, rdtsFK02List, "", New System.Data.SqlClient.SqlParameter() {
                                                       New System.Data.SqlClient.SqlParameter("@CD", PI_Cd),
                                                       New System.Data.SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd)})
                If rrtnSQL <> Com01Err.Ok Then
                    If rrtnSQL = Com01Err.Inv Then
                        rintRtn = 15
                    Else
                        rstrMsg = "加工種別マスタの読み込みに失敗しました。"
                    End If
                    Exit Try
                End If
                With gusrFK02_KakouSyu
                    ' Reads the aliases, so BNR_KBN and BNR_CD1 stay empty from Initialize.
                    .BNR_CD = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_CD")).Trim()
                    .BNR_NM = CStr(rdtsFK02List.Tables(0).Rows(0).Item("BNR_NM")).Trim()
                End With
                rdtsFK02List.Dispose()
                rdtsFK02List = Nothing
                rintRtn = 0
            End If

        Catch ex As Exception
            Dim T As New StackTrace
            Dim sf As StackFrame
            Dim Name As String

            sf = T.GetFrame(0)
            Name = sf.GetMethod.ReflectedType.ToString
            rstrMsg = ex.Message & vbCrLf & vbCrLf & Name & vbCrLf & sf.GetMethod.Name
        Finally
            Try
                If rfrmFK02 IsNot Nothing Then
                    rfrmFK02.Dispose()
                    rfrmFK02 = Nothing
                End If
            Catch ex As Exception
            End Try
            Try
                If rdtsFK02List IsNot Nothing Then
                    rdtsFK02List.Dispose()
                    rdtsFK02List = Nothing
                End If
            Catch ex As Exception
            End Try
            If rstrMsg <> "" Then
                MessageBox.Show(rstrMsg, C_MODULE_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
        Return rintRtn
    End Function

End Module
