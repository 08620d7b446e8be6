Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors

''' <summary>
''' 売上実績表用
''' </summary>
Module ReportState

    ''' <summary>
    ''' 帳票種類（マスタ参照で、項目名の片方が空いているかで判断）
    ''' </summary>
    Public Enum TyohyoKind
        ''' <summary>
        ''' Values are explicit and do not follow declaration order (ProductBanner is 2,
        ''' ProductSummary is 3). If a kind is stored or compared as a number, keep each value
        ''' unchanged.
        ''' </summary>
        SequentialSummary = 0   ' No.12702 担当者(送信BK指定)商品(分類１－３)(品番コード１か月目) No.1 SEQコード
        Toksk = 1               ' No.12702 担当者(送信BK指定)商品(分類１－３)(品番コード１か月目) No.2 特殊コード
        ProductBanner = 2       ' No.12702 担当者(送信BK指定)商品(分類１－３)(品番コード１か月目) No.8 品番分類コードフラグONのとき
        ProductSummary = 3      ' No.12702 担当者(送信BK指定)商品(分類１－３)(品番コード１か月目) No.3 品番コード
        Tanto = 4               ' No.12702 担当者(送信BK指定)商品(分類１－３)(品番コード１か月目) No.4 担当者コード
        HinBnrHin = 5           ' No.12702 担当者(送信BK指定)商品(分類１－３)(品番コード１か月目) No.7 品番分類コードのみフラグONのとき
        ''No.12702
        TanSeq = 6              ' No.12702 担当者(送信BK指定)商品(分類１－３)(品番コード１か月目) No.5 担当者＋SEQコード
        TanToksk = 7            ' No.12702 担当者(送信BK指定)商品(分類１－３)(品番コード１か月目) No.6 担当者＋特殊コードコード
        ''緑本 利用処理一覧 No.12481
        ''7Ah 担当者(送信BK指定)商品(分類１－３)(品番コード１カ月目)
        TanHinBnr = 8           ' No.12500 担当者(送信BK指定)商品(分類１－３)(品番コード１か月目) No.10 品番分類が含まれる
        TanHin = 9              ' No.12500 担当者(送信BK指定)商品(分類１－３)(品番コード１か月目) No.11 含まれない
        ''9Ah 特殊(送信BK指定)商品(分類１－３)(品番コード１カ月目)
        TokHin = 10             ' No.12500 担当者(送信BK指定)商品(分類１－３)(品番コード１か月目) No.12 品番分類フラグONのとき
        ''緑本 利用処理一覧 No.12481
    End Enum

    ''' <summary>
    ''' 品番分類
    ''' </summary>
    Public Enum ProductGroup
        ''' <summary>
        ''' Zero-based, so the value plus one gives the classification number. For example, HinBnr3
        ''' = 2 selects classification 3.
        ''' </summary>
        HinBnr1 = 0             ' 品番分類1実績
        HinBnr2 = 1             ' 品番分類2実績
        HinBnr3 = 2             ' 品番分類3実績
        HinBnr4 = 3             ' 品番分類4実績
        HinBnr5 = 4             ' 品番分類5実績
        HinBnr6 = 5             ' 品番分類6実績
    End Enum

    ''' <summary>
    ''' 条件項目
    ''' </summary>
    Public Structure Joken
        ''' <summary>起算期間開始</summary>
        Public KikanFr As String
        ''' <summary>起算期間終了</summary>
        Public KikanTo As String
        ''' <summary>終了期間開始</summary>
        Public KikanFr2 As String
        ''' <summary>終了期間終了</summary>
        Public KikanTo2 As String
        ''' <summary>期間指定有</summary>
        Public chkKikanSiyo As Boolean
        ''' <summary>事業コード</summary>
        Public JigyouCd As String
        ''' <summary>帳票種類</summary>
        Public ReportFormat As TyohyoKind
        ''' <summary>品番分類</summary>
        Public HinBnrSelect As ProductGroup
        ''' <summary>拡張区分コード</summary>
        Public TokskBnrCd As String
        ''' <summary>品番分類コード1</summary>
        Public HinBnrCd1 As String
        ''' <summary>部課コード</summary>
        Public BukaCd As String
        ''' <summary>自MA本コード</summary>
        Public TitleCdFr As String
        ''' <summary>自MA本名称</summary>
        Public TitleNmFr As String
        ''' <summary>至MA本コード</summary>
        Public TitleCdTo As String
        ''' <summary>至MA本名称</summary>
        Public TitleNmTo As String
        ''' <summary>自MA本コード2</summary>
        Public TitleCdFr2 As String
        ''' <summary>自MA本名称2</summary>
        Public TitleNmFr2 As String
        ''' <summary>至MA本コード2</summary>
        Public TitleCdTo2 As String
        ''' <summary>至MA本名称2</summary>
        Public TitleNmTo2 As String
        ''' <summary>除外</summary>
        Public Jogai_0 As Boolean
        ''' <summary>推移実績期間指定使用</summary>
        Public chkKikan2 As Boolean
        ''' <summary>改ページ（ｼｰﾄ）指定</summary>
        Public KaiSheet As Boolean

        ' 初期化
        Public Sub Initialize()
            ' Joken is a Structure. Assigning Nothing gives empty defaults: JigyouCd Nothing,
            ' Jogai_0 False, ReportFormat 0. Call Initialize to get the defaults below. A copy
            ' taken into a local is independent, so changes to it do not reach m_Joken.
            Me.KikanFr = ""                                         ' 起算期間開始             
            Me.KikanTo = ""                                         ' 自開始期間               
            Me.KikanFr2 = ""                                        ' 終了期間開始
            Me.KikanTo2 = ""                                        ' 至終了期間
            ' The default kind is value 0.
            Me.ReportFormat = TyohyoKind.SequentialSummary          ' No.12702 帳票種類                   
            Me.chkKikanSiyo = False                                 ' 期間指定有               

            ' The business code is prefilled with the login business only when the shared setting
            ' selects LoginJigyou. Otherwise it starts blank.
            If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then          '事業コード       
                Me.JigyouCd = FK01.gstrInpJigyou
            Else
                Me.JigyouCd = ""
            End If
            Me.HinBnrSelect = ProductGroup.HinBnr1                  ' 品番分類
            Me.TokskBnrCd = ""                                    ' 拡張区分コード
            Me.HinBnrCd1 = ""                                       ' 品番分類コード1
            Me.BukaCd = ""                                          ' 部課コード        
            Me.TitleCdFr = ""                                       ' 自MA本コード 
            Me.TitleNmFr = ""                                       ' 自MA本名称   
            Me.TitleCdTo = ""                                       ' 至MA本コード 
            Me.TitleNmTo = ""                                       ' 至MA本名称   
            Me.TitleCdFr2 = ""                                       ' 自MA本コード2
            Me.TitleNmFr2 = ""                                       ' 自MA本名称2
            Me.TitleCdTo2 = ""                                       ' 至MA本コード2
            Me.TitleNmTo2 = ""                                       ' 至MA本名称2
            Me.chkKikan2 = False                                    ' 推移実績期間指定使用 
            ' Unlike the other flags, exclusion starts switched on.
            Me.Jogai_0 = True                                       ' 除外
            Me.KaiSheet = False                                     ' 改ページ（ｼｰﾄ）指定
        End Sub
    End Structure

    ''' <summary>
    ''' 計
    ''' </summary>
    Public Structure Subtotal
        ''' <summary>
        ''' Two parallel sets of the same 13 measures, suffixed _1 and _2. Decimal keeps money and
        ''' quantity sums free of binary rounding.
        ''' </summary>
        Public KeiUriage_1 As Decimal               ' 売上
        Public KeiNebiki_1 As Decimal               ' 値引
        Public KeiJunuri_1 As Decimal               ' 純売上
        Public KeiHenhin_1 As Decimal               ' 返品
        Public KeiKeihi_1 As Decimal                ' 経費
        Public KeiUriagesu_1 As Decimal             ' 売上数
        Public KeiHenhinsu_1 As Decimal             ' 返品数
        Public KeiJunurisu_1 As Decimal             ' 純売数
        Public KeiUriageju_1 As Decimal             ' 売上重量
        Public KeiHenhinju_1 As Decimal             ' 返品重量
        Public KeiJunuriju_1 As Decimal             ' 純重量
        Public KeiArari_1 As Decimal                ' 粗利
        Public KeiGenka_1 As Decimal                ' 原価 

        ''' <summary>
        ''' The second set must keep the same 13 fields as the first, because the _1 and _2 columns
        ''' are handled as pairs.
        ''' </summary>
        Public KeiUriage_2 As Decimal               ' 売上
        Public KeiNebiki_2 As Decimal               ' 値引
        Public KeiJunuri_2 As Decimal               ' 純売上
        Public KeiHenhin_2 As Decimal               ' 返品
        Public KeiKeihi_2 As Decimal                ' 経費
        Public KeiUriagesu_2 As Decimal             ' 売上数
        Public KeiHenhinsu_2 As Decimal             ' 返品数
        Public KeiJunurisu_2 As Decimal             ' 純売数
        Public KeiUriageju_2 As Decimal             ' 売上重量
        Public KeiHenhinju_2 As Decimal             ' 返品重量
        Public KeiJunuriju_2 As Decimal             ' 純重量
        Public KeiArari_2 As Decimal                ' 粗利
        Public KeiGenka_2 As Decimal                ' 原価

        Public Sub Initialize()
            ' This is the only reset for the subtotals. Any field added to the structure must also
            ' be zeroed here, or it carries over into the next group. The 0.0 literals convert to
            ' exact Decimal zero.
            Me.KeiUriage_1 = 0.0                     ' 売上
            Me.KeiNebiki_1 = 0.0                     ' 値引
            Me.KeiJunuri_1 = 0.0                     ' 純売上
            Me.KeiHenhin_1 = 0.0                     ' 返品
            Me.KeiKeihi_1 = 0.0                      ' 経費
            Me.KeiUriagesu_1 = 0.0                   ' 売上数
            Me.KeiHenhinsu_1 = 0.0                   ' 返品数
            Me.KeiJunurisu_1 = 0.0                   ' 純売数
            Me.KeiUriageju_1 = 0.0                   ' 売上重量
            Me.KeiHenhinju_1 = 0.0                   ' 返品重量
            Me.KeiJunuriju_1 = 0.0                   ' 純重量
            Me.KeiArari_1 = 0.0                      ' 粗利
            Me.KeiGenka_1 = 0.0                      ' 原価

            ' The second set is cleared together with the first, so both columns always restart
            ' together.
            Me.KeiUriage_2 = 0.0                     ' 売上
            Me.KeiNebiki_2 = 0.0                     ' 値引
            Me.KeiJunuri_2 = 0.0                     ' 純売上
            Me.KeiHenhin_2 = 0.0                     ' 返品
            Me.KeiKeihi_2 = 0.0                      ' 経費
            Me.KeiUriagesu_2 = 0.0                   ' 売上数
            Me.KeiHenhinsu_2 = 0.0                   ' 返品数
            Me.KeiJunurisu_2 = 0.0                   ' 純売数
            Me.KeiUriageju_2 = 0.0                   ' 売上重量
            Me.KeiHenhinju_2 = 0.0                   ' 返品重量
            Me.KeiJunuriju_2 = 0.0                   ' 純重量
            Me.KeiArari_2 = 0.0                      ' 粗利
            Me.KeiGenka_2 = 0.0                      ' 原価
        End Sub

    End Structure

    ''' <summary>
    ''' 総計
    ''' </summary>
    Public Structure Total
        ''' <summary>
        ''' Mirrors Subtotal field for field, with the Total prefix. Keep the two layouts in step
        ''' when adding a measure.
        ''' </summary>
        Public TotalUriage_1 As Decimal             ' 売上
        Public TotalNebiki_1 As Decimal             ' 値引
        Public TotalJunuri_1 As Decimal             ' 純売上
        Public TotalHenhin_1 As Decimal             ' 返品
        Public TotalKeihi_1 As Decimal              ' 経費
        Public TotalUriagesu_1 As Decimal           ' 売上数
        Public TotalHenhinsu_1 As Decimal           ' 返品数
        Public TotalJunurisu_1 As Decimal           ' 純売数
        Public TotalUriageju_1 As Decimal           ' 売上重量
        Public TotalHenhinju_1 As Decimal           ' 返品重量
        Public TotalJunuriju_1 As Decimal           ' 純重量 
        Public TotalArari_1 As Decimal              ' 粗利
        Public TotalGenka_1 As Decimal              ' 原価

        Public TotalUriage_2 As Decimal             ' 売上
        Public TotalNebiki_2 As Decimal             ' 値引
        Public TotalJunuri_2 As Decimal             ' 純売上
        Public TotalHenhin_2 As Decimal             ' 返品
        Public TotalKeihi_2 As Decimal              ' 経費
        Public TotalUriagesu_2 As Decimal           ' 売上数
        Public TotalHenhinsu_2 As Decimal           ' 返品数
        Public TotalJunurisu_2 As Decimal           ' 純売数
        Public TotalUriageju_2 As Decimal           ' 売上重量
        Public TotalHenhinju_2 As Decimal           ' 返品重量
        Public TotalJunuriju_2 As Decimal           ' 純重量 
        Public TotalArari_2 As Decimal              ' 粗利
        Public TotalGenka_2 As Decimal              ' 原価

        Public Sub Initialize()
            ' The only reset for the grand totals. New fields must be zeroed here as well.
            Me.TotalUriage_1 = 0.0                   ' 売上
            Me.TotalNebiki_1 = 0.0                   ' 値引
            Me.TotalJunuri_1 = 0.0                   ' 純売上
            Me.TotalHenhin_1 = 0.0                   ' 返品
            Me.TotalKeihi_1 = 0.0                    ' 経費
            Me.TotalUriagesu_1 = 0.0                 ' 売上数
            Me.TotalHenhinsu_1 = 0.0                 ' 返品数
            Me.TotalJunurisu_1 = 0.0                 ' 純売数
            Me.TotalUriageju_1 = 0.0                 ' 売上重量
            Me.TotalHenhinju_1 = 0.0                 ' 返品重量
            Me.TotalJunuriju_1 = 0.0                 ' 純重量 
            Me.TotalArari_1 = 0.0                    ' 粗利
            Me.TotalGenka_1 = 0.0                    ' 原価

            Me.TotalUriage_2 = 0.0                   ' 売上
            Me.TotalNebiki_2 = 0.0                   ' 値引
            Me.TotalJunuri_2 = 0.0                   ' 純売上
            Me.TotalHenhin_2 = 0.0                   ' 返品
            Me.TotalKeihi_2 = 0.0                    ' 経費
            Me.TotalUriagesu_2 = 0.0                 ' 売上数
            Me.TotalHenhinsu_2 = 0.0                 ' 返品数
            Me.TotalJunurisu_2 = 0.0                 ' 純売数
            Me.TotalUriageju_2 = 0.0                 ' 売上重量
            Me.TotalHenhinju_2 = 0.0                 ' 返品重量
            Me.TotalJunuriju_2 = 0.0                 ' 純重量 
            Me.TotalArari_2 = 0.0                    ' 粗利
            Me.TotalGenka_2 = 0.0                    ' 原価
        End Sub

    End Structure

End Module
