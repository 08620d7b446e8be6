Option Strict Off
Option Explicit On

Imports VBFar.CellControl
Imports GrapeCity.Win.Editors
Imports FarPoint.CalcEngine
Imports FarPoint.Win.Spread
Imports System.Diagnostics

Partial Module CellDefinitions
    '===============================================================================
    '   機能：デフォルト条件をセットする
    '
    '   引数：PO_Joken      ：(OUT)条件クラス
    '         PI_JokenNm    ：(IN )条件名
    '         PO_ErrMsg     ：(OUT)エラーメッセージ
    '
    '  戻り値：0        ：正常終了
    '         0以外     ：エラー
    '
    '===============================================================================
    Public Function SetDefaultJoken(ByRef PO_Joken As Joken,
                                    ByVal PI_JokenNm As String,
                                    ByRef PO_ErrMsg As String) As Integer
        ' The result starts as -255 and becomes 0 only at the end of the Try, so an unknown report
        ' name or any exception returns -255 with PO_ErrMsg filled.
        SetDefaultJoken = -255

        ' Everything from clearing the message to the final assignment of 0 sits inside this Try.
        ' A failure in Initialize, MakeCellDef or AddHyoji therefore lands in the Catch below
        ' instead of reaching the caller.
        Try
            ' The message is cleared before any work. A call that reaches the end returns 0 with
            ' an empty message, and only the Case Else and Catch paths fill it again.
            PO_ErrMsg = ""
            ' Initialize runs before any case, so fields a case leaves unset keep the values
            ' Initialize gives. For example, the 売上合計表 cases set no LineCount and add no display
            ' columns.
            PO_Joken.Initialize()

            ' A name must match a Case exactly, including full-width characters. Note that
            ' "担当者別売上明細表(２行形式)" has no full-width space before the bracket, while the other
            ' two-line names have one.
            Select Case PI_JokenNm
                ' The three single-line detail layouts share one pattern. JokenNm copies the
                ' matched name, LineCount is 1, and every column goes to row 1 of the display
                ' definition.
                Case "得意先別売上明細表"
                    'Default: Key[1]=得意先
                    '         Key[2]=伝票No
                    '         Key[3]=ＮＩＬ

                    PO_Joken.JokenNm = "得意先別売上明細表"
                    ' Detail layouts name their design sheet after the report kind plus a suffix:
                    ' １ for the single-line form and ２ for the two-line form. The summary cases
                    ' below reuse the report name unchanged.
                    PO_Joken.DesignSheetNm = "得意先別売上明細表１"
                    PO_Joken.Key(1) = "得意先"
                    PO_Joken.Key(2) = "伝票No"
                    ' Every case writes Key(3) as an empty string, so each default here uses at
                    ' most two sort keys.
                    PO_Joken.Key(3) = ""
                    ' LineCount 1 goes with the AddHyoji calls below, all of which pass row 1.
                    PO_Joken.LineCount = 1

                    ' JigyouCd is set from the login input only in LoginJigyou mode. In any other
                    ' mode it keeps the value from Initialize.
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    ' MakeCellDef builds each column from its name, and the result goes to
                    ' AddHyoji in the order written here. Moving a call moves that column within
                    ' the sequence AddHyoji receives.
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("売上日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    ' 受注No is the last column in each of the three single-line detail layouts.
                    PO_Joken.AddHyoji(1, MakeCellDef("受注No"))
                ' Uses the same 19 columns as the customer list. The product columns move to the
                ' front, and the customer columns follow the slip number, sales date and staff
                ' name.
                Case "商品別売上明細表"
                    PO_Joken.JokenNm = "商品別売上明細表"
                    PO_Joken.DesignSheetNm = "商品別売上明細表１"
                    ' The keys follow the layout: product first, then slip number, just as the
                    ' customer list leads with the customer.
                    PO_Joken.Key(1) = "商品"
                    PO_Joken.Key(2) = "伝票No"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("売上日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("受注No"))
                ' The staff layout puts 担当者名 first and then the customer columns. With 種別 added
                ' further down, it carries 20 columns against 19 in the other two single-line
                ' lists.
                Case "担当者別売上明細表"
                    PO_Joken.JokenNm = "担当者別売上明細表"
                    PO_Joken.DesignSheetNm = "担当者別売上明細表１"
                    PO_Joken.Key(1) = "担当者"
                    ' The single-line staff layout sorts second by 納入先, while the two-line staff
                    ' layout uses 得意先.
                    PO_Joken.Key(2) = "納入先"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("売上日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    ' Only this single-line layout adds 種別. The customer and product single-line
                    ' lists do not.
                    PO_Joken.AddHyoji(1, MakeCellDef("種別"))
                    PO_Joken.AddHyoji(1, MakeCellDef("受注No"))

                ' In the two-line layouts each AddHyoji(1, ...) is followed by an AddHyoji(2,
                ' ...), so the calls form stacked pairs. This case has 16 pairs, which gives 16
                ' entries to each row.
                Case "得意先別売上明細表　(２行形式)"
                    'Default: Key[1]=得意先
                    '         Key[2]=伝票No
                    '         Key[3]=ＮＩＬ

                    PO_Joken.JokenNm = "得意先別売上明細表　(２行形式)"
                    PO_Joken.DesignSheetNm = "得意先別売上明細表２"
                    PO_Joken.Key(1) = "得意先"
                    PO_Joken.Key(2) = "伝票No"
                    PO_Joken.Key(3) = ""
                    ' LineCount 2 goes with the two row numbers that the AddHyoji calls below
                    ' alternate between.
                    PO_Joken.LineCount = 2

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    ' 得意先略名 sits in row 2 under 得意先ｺｰﾄﾞ, so the code and the short name form one
                    ' stacked pair.
                    PO_Joken.AddHyoji(2, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("売上日"))
                    PO_Joken.AddHyoji(2, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(2, MakeCellDef("受注No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("行No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))
                    ' When gunyUSE_SUNPOU_3 is 0, a definition built from an empty name takes the
                    ' place of 寸法３. Row 1 still gets exactly one entry here and stays paired with
                    ' 長さ in row 2.
                    If gunyUSE_SUNPOU_3 = 0 Then
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("寸法３"))
                    End If
                    PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    ' An empty name in row 2 fills the slot under a row 1 column that has no
                    ' partner, which keeps every later pair aligned. 単位重量, 比重 and, when the flag
                    ' is off, 備考 all get such a blank partner.
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(2, MakeCellDef("種別"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("金額"))
                    ' Both branches add 備考 to row 1. The flag only decides whether row 2 gets
                    ' 納入先名１ or a blank, so the pair count stays at 16 either way.
                    If gkinoURI_USE_NOUNYUSAKI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef("納入先名１"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef(""))
                    End If
                    ' 比重 closes the layout with a blank beneath it, so both rows end with the same
                    ' number of entries.
                    PO_Joken.AddHyoji(1, MakeCellDef("比重"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                ' Uses the same 16 pairs as the customer two-line layout. The product, size,
                ' warehouse and spec pairs move ahead of the customer, date, slip and line-number
                ' pairs.
                Case "商品別売上明細表　(２行形式)"
                    PO_Joken.JokenNm = "商品別売上明細表　(２行形式)"
                    PO_Joken.DesignSheetNm = "商品別売上明細表２"
                    PO_Joken.Key(1) = "商品"
                    PO_Joken.Key(2) = "伝票No"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 2

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))
                    ' The 寸法３ placeholder rule is the same as in the customer two-line case, so
                    ' each branch adds one row 1 entry.
                    If gunyUSE_SUNPOU_3 = 0 Then
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("寸法３"))
                    End If
                    PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("売上日"))
                    PO_Joken.AddHyoji(2, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(2, MakeCellDef("受注No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("行No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(2, MakeCellDef("種別"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("金額"))
                    ' As in the other two-line layouts, row 1 receives 備考 on both branches and
                    ' only row 2 depends on the flag.
                    If gkinoURI_USE_NOUNYUSAKI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef("納入先名１"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef(""))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("比重"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                ' The pairs match the customer two-line layout except for the first two. 担当者名
                ' leads with 売上日 beneath it, then 得意先ｺｰﾄﾞ sits over 得意先略名, for 16 pairs in total.
                Case "担当者別売上明細表(２行形式)"
                    PO_Joken.JokenNm = "担当者別売上明細表(２行形式)"
                    PO_Joken.DesignSheetNm = "担当者別売上明細表２"
                    PO_Joken.Key(1) = "担当者"
                    PO_Joken.Key(2) = "得意先"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 2

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("売上日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(2, MakeCellDef("受注No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("行No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))
                    ' Each branch adds exactly one row 1 entry, as in the other two-line layouts,
                    ' so 長さ stays in the slot beneath it.
                    If gunyUSE_SUNPOU_3 = 0 Then
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("寸法３"))
                    End If
                    PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(2, MakeCellDef("種別"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("金額"))
                    If gkinoURI_USE_NOUNYUSAKI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef("納入先名１"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef(""))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("比重"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                ' Summary reports set grouping keys and aggregation only. They add no display
                ' columns and no LineCount.
                Case "売上合計表"

                    ' Unlike the detail cases, the design sheet name equals the report name, with
                    ' no １ or ２ suffix.
                    PO_Joken.JokenNm = "売上合計表"
                    PO_Joken.DesignSheetNm = "売上合計表"
                    ' Grouping runs customer first, then product.
                    PO_Joken.Key(1) = "得意先"
                    PO_Joken.Key(2) = "商品"
                    PO_Joken.Key(3) = ""
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    ' This is plain totals with ZeiKomi False, unlike the tax summary case below.
                    PO_Joken.SyukeiGokei = AggregationMode.gokei
                    PO_Joken.ZeiKomi = False

                ' The tax summary groups by tax class, then rate. It uses the gokei_zei
                ' aggregation with ZeiKomi True and ZeiSyutuHou Denpyo.
                Case "売上合計表(消費税集計)"

                    PO_Joken.JokenNm = "売上合計表(消費税集計)"
                    PO_Joken.DesignSheetNm = "売上合計表(消費税集計)"
                    ' 税区分 and 税率 both also appear as entries in the sort combos that SetSortCombo
                    ' builds.
                    PO_Joken.Key(1) = "税区分"
                    PO_Joken.Key(2) = "税率"
                    PO_Joken.Key(3) = ""
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.SyukeiGokei = AggregationMode.gokei_zei
                    PO_Joken.ZeiKomi = True
                    ' ZeiSyutuHou is assigned only in this case. Every other case keeps whatever
                    ' Initialize gave it.
                    PO_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Denpyo

                Case Else
                    ' At this point Initialize has already reset PO_Joken, so an unknown name
                    ' leaves the caller with a cleared condition plus this message.
                    PO_ErrMsg = "指定されたデフォルト条件はありません"
                    ' Exit Try skips the assignment of 0, so an unmatched name returns -255 with
                    ' this message.
                    Exit Try
            End Select

            ' Reached only when a Case matched and every assignment and AddHyoji call finished
            ' without throwing.
            SetDefaultJoken = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, not the one that threw. The message
            ' therefore always names CellDefinitions and SetDefaultJoken after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' Nothing in PO_Joken is rolled back here. Whatever Initialize and the matched case
            ' set before the exception stays in it, so a caller that ignores the -255 result gets
            ' a partly filled condition.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        End Try

    End Function

    '===============================================================================
    '   機能：条件画面のソートコンボを設定する
    '
    '   引数：PO_Combo1   ：(OUT) コンボ
    '         PO_Combo2   ：(OUT) コンボ
    '         PO_Combo3   ：(OUT) コンボ
    '
    '  戻り値：なし
    '
    '===============================================================================
    Public Sub SetSortCombo(ByRef PO_Combo1 As Ctl_GcColorCombo,
                            ByRef PO_Combo2 As Ctl_GcColorCombo,
                            ByRef PO_Combo3 As Ctl_GcColorCombo)

        ' An empty wstrErrMsg means success. The Finally block shows a message box only when the
        ' Catch has filled this string.
        Dim wstrErrMsg As String = ""
        ' P refers to whichever combo the current pass fills, so one With block serves all three.
        Dim P As Ctl_GcColorCombo

        Try
            ' Runs three passes, one per combo. Each combo gets the same entries apart from the
            ' leading blank.
            For cnt As Integer = 1 To 3
                Select Case cnt
                    Case 1
                        P = PO_Combo1
                    Case 2
                        P = PO_Combo2
                    ' Case Else handles cnt = 3, the only value left in the loop range.
                    Case Else
                        P = PO_Combo3
                End Select

                With P
                    ' The lists are cleared first, so calling this again rebuilds them instead of
                    ' appending duplicates.
                    .Items.Clear()
                    ' Only combos 2 and 3 get a leading blank entry, so the second and third sort
                    ' keys can be left unset. The first combo always has a real key.
                    If cnt <> 1 Then .AddList("", "")
                    ' Every entry uses the same string for its text and its value, so reading
                    ' either one from a selection gives the same key name, such as 得意先.
                    .AddList("得意先", "得意先")
                    .AddList("倉庫", "倉庫")
                    .AddList("商品", "商品")
                    .AddList("売上日", "売上日")
                    .AddList("請求締日", "請求締日")
                    ' 納入先 appears only when gkinoURI_USE_NOUNYUSAKI is on. The positions of all
                    ' later entries shift by one depending on this flag.
                    If gkinoURI_USE_NOUNYUSAKI Then .AddList("納入先", "納入先")
                    ' With the flag off, combo 1 holds 15 entries and 伝票No sits at index 5. With
                    ' the flag on, 納入先 takes index 5 and 伝票No moves to 6. Combos 2 and 3 add one
                    ' to each index and count because of their blank.
                    .AddList("伝票No", "伝票No")
                    .AddList("商品カナ名", "商品カナ名")
                    ' These three entries take their text and value from gstrHIN_BNR1 to 3 as they
                    ' are when this runs.
                    .AddList(gstrHIN_BNR1, gstrHIN_BNR1)
                    .AddList(gstrHIN_BNR2, gstrHIN_BNR2)
                    .AddList(gstrHIN_BNR3, gstrHIN_BNR3)
                    ' 担当者, 税区分 and 税率 are further key names that SetDefaultJoken writes into
                    ' Key(1) or Key(2). 入金ｸﾞﾙｰﾌﾟ is offered here but used by none of its default
                    ' cases.
                    .AddList("担当者", "担当者")
                    .AddList("入金ｸﾞﾙｰﾌﾟ", "入金ｸﾞﾙｰﾌﾟ")
                    .AddList("税区分", "税区分")
                    .AddList("税率", "税率")
                End With
            Next cnt

            ' Index 0 selects 得意先 in combo 1 and the blank entry in combos 2 and 3. If an
            ' exception occurs mid-loop, these lines are skipped.
            PO_Combo1.SelectedIndex = 0
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0

        Catch ex As Exception
            ' Builds the error text the same way as SetDefaultJoken: the exception message, a
            ' blank line, then the reflected type name and this method's name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            wstrErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name

        Finally
            ' The Sub returns nothing, so this message box is the only sign of failure to the
            ' user.
            If wstrErrMsg <> "" Then
                ' The caption 売上明細表 is fixed, whichever combos were passed in, and the box offers
                ' only OK with an exclamation icon.
                Call MessageBox.Show(wstrErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
End Module
