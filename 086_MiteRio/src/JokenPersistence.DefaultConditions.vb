' Builds preset print conditions for order detail reports and fills the sort-key dropdowns used
' alongside them. SetDefaultJoken resets the Joken structure it is given, then picks one
' hard-coded layout by exact name. Each layout sets the sheet name, the rows per page, the first
' data line, up to three break keys, the line count, the delivery-state setting and an ordered
' list of display cells. Global feature flags swap some columns in and out. SetSortCombo fills
' three combo boxes with the same set of sort keys. Both methods catch exceptions and build a
' message from the exception text and the current method's type and name; SetDefaultJoken returns
' that message through PO_ErrMsg, while SetSortCombo shows it in a message box.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module JokenPersistence

    '機能      :デフォルト条件を設定する
    '           
    '引数      :PO_Joken   - Input/Output  -条件格納構造体
    '           PI_JokenNm - Input          -条件名
    '           PO_ErrMsg  - Output         -エラーメッセージ
    '           
    '戻り値    :0:正常終了、0以外:異常終了（エラーの場合PO_ErrMsgを参照してください）
    '           
    '機能説明  :
    '           
    '備考      :
    Public Function SetDefaultJoken(ByRef PO_Joken As Joken,
                                    ByVal PI_JokenNm As String,
                                    ByRef PO_ErrMsg As String) As Integer

        Const FUNCTION_NAME As String = "SetDefaultJoken"
        ' The result starts at -255 and becomes 0 only after a named layout has been applied in
        ' full. An unknown name or any exception therefore reaches the caller as a non-zero code.
        Dim wRet As Integer = -255

        Try
            ' The message is cleared and Initialize runs before the Select, so the unknown-name
            ' path also hands back a structure that Initialize has already processed.
            PO_ErrMsg = ""
            PO_Joken.Initialize()

            ' Names must match exactly, including full-width characters and spacing. The two-line
            ' product name has a full-width space before "(２行形式)", while the two-line customer and
            ' staff names have none, so callers must pass the string character for character.
            Select Case PI_JokenNm
                Case "得意先別受注明細表"
                    PO_Joken.JokenNm = "得意先別受注明細表"
                    PO_Joken.DesignSheetNm = "得意先別受注明細表１"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "得意先"
                    PO_Joken.Key(2) = "受注No"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1
                    ' Every detail layout uses NoCheck here; only 受注残明細表 switches to Zan.
                    PO_Joken.NouhinState = enmJokenNouhin.NoCheck
                    ' The business-unit code is set from the login-entered value only when the
                    ' initial-unit setting is LoginJigyou; otherwise JigyouCd keeps whatever
                    ' Initialize left. Every case repeats this line.
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then PO_Joken.JigyouCd = gstrInpJigyou
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("受注No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("受注日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    ' The flag chooses between the per-line delivery date (明細納期) and the header
                    ' delivery date (納期). SetSortCombo applies the same switch, so the report
                    ' columns and the sort choices stay consistent.
                    If gkinoJYU_USE_NOUKIMEISAI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("明細納期"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("納期"))
                    End If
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
                ' Product-first variant of the single-line layout. Key 1 is product and the
                ' product columns lead; every other setting matches the customer layout.
                Case "商品別受注明細表"
                    PO_Joken.JokenNm = "商品別受注明細表"
                    PO_Joken.DesignSheetNm = "商品別受注明細表１"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "商品"
                    PO_Joken.Key(2) = "受注No"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1
                    PO_Joken.NouhinState = enmJokenNouhin.NoCheck
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then PO_Joken.JigyouCd = gstrInpJigyou
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("受注No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("受注日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    If gkinoJYU_USE_NOUKIMEISAI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("明細納期"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("納期"))
                    End If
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
                ' Staff-first variant of the single-line layout. It breaks by staff and then by
                ' customer rather than by order number, and the staff name comes first.
                Case "担当者別受注明細表"
                    PO_Joken.JokenNm = "担当者別受注明細表"
                    PO_Joken.DesignSheetNm = "担当者別受注明細表１"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "担当者"
                    PO_Joken.Key(2) = "得意先"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1
                    PO_Joken.NouhinState = enmJokenNouhin.NoCheck
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then PO_Joken.JigyouCd = gstrInpJigyou
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("受注No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("受注日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    If gkinoJYU_USE_NOUKIMEISAI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("明細納期"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("納期"))
                    End If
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
                Case "得意先別受注明細表(２行形式)"
                    PO_Joken.JokenNm = "得意先別受注明細表(２行形式)"
                    PO_Joken.DesignSheetNm = "得意先別受注明細表２"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "得意先"
                    PO_Joken.Key(2) = "受注No"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 2
                    PO_Joken.NouhinState = enmJokenNouhin.NoCheck
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then PO_Joken.JigyouCd = gstrInpJigyou
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("受注日"))
                    PO_Joken.AddHyoji(2, MakeCellDef("受注No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    ' A blank cell fills the line-2 slot under the staff name so that the
                    ' following pairs stay aligned.
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("行No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))
                    If gunyUSE_SUNPOU_3 = FKDef.genmKyokaKbn.Nasi Then
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("寸法３"))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))
                    If gkinoJYU_USE_NOUKIMEISAI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                        PO_Joken.AddHyoji(2, MakeCellDef("明細納期"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                        PO_Joken.AddHyoji(2, MakeCellDef("納期"))
                    End If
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

                ' Two-line product layout. Its case string and JokenNm both carry the full-width
                ' space. The product and dimension pairs come first, followed by the customer,
                ' order and staff pairs; the cell counts and flag branches match the two-line
                ' customer layout.
                Case "商品別受注明細表　(２行形式)"
                    PO_Joken.JokenNm = "商品別受注明細表　(２行形式)"
                    PO_Joken.DesignSheetNm = "商品別受注明細表２"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "商品"
                    PO_Joken.Key(2) = "受注No"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 2
                    PO_Joken.NouhinState = enmJokenNouhin.NoCheck
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then PO_Joken.JigyouCd = gstrInpJigyou
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))
                    If gunyUSE_SUNPOU_3 = FKDef.genmKyokaKbn.Nasi Then
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("寸法３"))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("受注日"))
                    PO_Joken.AddHyoji(2, MakeCellDef("受注No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("行No"))
                    If gkinoJYU_USE_NOUKIMEISAI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                        PO_Joken.AddHyoji(2, MakeCellDef("明細納期"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                        PO_Joken.AddHyoji(2, MakeCellDef("納期"))
                    End If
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

                ' Two-line staff layout, broken by staff and then by customer. Its pairs follow
                ' the two-line customer layout, except that the staff pair leads.
                Case "担当者別受注明細表(２行形式)"
                    PO_Joken.JokenNm = "担当者別受注明細表(２行形式)"
                    PO_Joken.DesignSheetNm = "担当者別受注明細表２"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "担当者"
                    PO_Joken.Key(2) = "得意先"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 2
                    PO_Joken.NouhinState = enmJokenNouhin.NoCheck
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then PO_Joken.JigyouCd = gstrInpJigyou
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("得意先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("受注日"))
                    PO_Joken.AddHyoji(2, MakeCellDef("受注No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("行No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))
                    ' The third-dimension switch here also adds one cell per line in both
                    ' branches.
                    If gunyUSE_SUNPOU_3 = FKDef.genmKyokaKbn.Nasi Then
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("寸法３"))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))
                    If gkinoJYU_USE_NOUKIMEISAI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                        PO_Joken.AddHyoji(2, MakeCellDef("明細納期"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                        PO_Joken.AddHyoji(2, MakeCellDef("納期"))
                    End If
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
                ' Outstanding-order layout. It breaks only by order number and sets NouhinState to
                ' Zan. The remaining quantity and remaining weight columns sit right after their
                ' ordered totals (員数/残員数, 重量/残重量).
                Case "受注残明細表"
                    PO_Joken.JokenNm = "受注残明細表"
                    PO_Joken.DesignSheetNm = "受注残明細表"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "受注No"
                    PO_Joken.Key(2) = ""
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1
                    PO_Joken.NouhinState = enmJokenNouhin.Zan
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then PO_Joken.JigyouCd = gstrInpJigyou
                    PO_Joken.AddHyoji(1, MakeCellDef("受注No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("受注日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("残員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("残重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("得意先略名"))
                    If gkinoJYU_USE_NOUKIMEISAI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("明細納期"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("納期"))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))

                ' Totals layout. Initialize is called a second time, and the page holds 58 rows
                ' instead of 60. It breaks by customer and then by product, adds no display cells,
                ' leaves LineCount untouched and turns on SyukeiGokei.
                Case "受注合計表"
                    PO_Joken.Initialize()
                    PO_Joken.JokenNm = "受注合計表"
                    PO_Joken.DesignSheetNm = "受注合計表"
                    PO_Joken.PageRowCount = 58
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "得意先"
                    PO_Joken.Key(2) = "商品"
                    PO_Joken.Key(3) = ""
                    If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then PO_Joken.JigyouCd = gstrInpJigyou
                    PO_Joken.SyukeiGokei = True

                    PO_Joken.NouhinState = enmJokenNouhin.NoCheck

                ' An unrecognised name sets a message and returns -255 without raising. The
                ' structure has already been through Initialize.
                Case Else
                    PO_ErrMsg = "指定されたデフォルト条件はありません"
                    Return wRet
            End Select

            ' This line is reached only after one named case has finished, so a return of 0 always
            ' means a layout was applied.
            wRet = 0
        Catch ex As Exception
            'エラー処理
            Dim objStack As StackFrame = New StackTrace().GetFrame(0)
            ' The StackTrace is created inside this method, so frame 0 names SetDefaultJoken and
            ' its declaring type. The result stays at -255 and the message carries the exception
            ' text, a blank line, the type and the method name.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & objStack.GetMethod.ReflectedType.ToString & vbNewLine & objStack.GetMethod.Name
        End Try


        '正常終了
        Return wRet

    End Function

    '機能      :詳細説明
    '           
    '@2014.08.29 修正    横字連携対応：「商品カナ名」追加
    Public Sub SetSortCombo(ByRef PO_Combo1 As Ctl_GcColorCombo, ByRef PO_Combo2 As Ctl_GcColorCombo, ByRef PO_Combo3 As Ctl_GcColorCombo)
        Const FUNCTION_NAME As String = "SetSortCombo"

        ' An empty wErr means success. The Finally block shows a message box only when the Catch
        ' has filled wErr.
        Dim wErr As String = ""
        Try
            Dim objCombo As Ctl_GcColorCombo

            ' The loop index picks a combo so that all three are filled by one block: 1 gives
            ' PO_Combo1, 2 gives PO_Combo2, and any other value (here only 3) gives PO_Combo3.
            For ii As Integer = 1 To 3

                Select Case ii
                    Case 1
                        objCombo = PO_Combo1
                    Case 2
                        objCombo = PO_Combo2
                    Case Else
                        objCombo = PO_Combo3
                End Select

                With objCombo
                    ' Items are cleared first, so calling this method again rebuilds the lists
                    ' instead of appending duplicates.
                    .Items.Clear()
                    ' Only the second and third combos get a leading empty entry, which lets those
                    ' sort levels be left unset. The first combo always starts with 受注日 as a real
                    ' key.
                    If ii <> 1 Then
                        .AddList("", "")
                    End If

                    ' Each entry passes the same string for both AddList arguments.
                    .AddList("受注日", "受注日")
                    ' This is the same delivery-date switch SetDefaultJoken uses for its columns.
                    If gkinoJYU_USE_NOUKIMEISAI Then
                        .AddList("明細納期", "明細納期")
                    Else
                        .AddList("納期", "納期")
                    End If

                    .AddList("得意先", "得意先")

                    .AddList("倉庫", "倉庫")
                    .AddList("商品", "商品")
                    ' The delivery-destination key appears only when gkinoJYU_USE_NOUNYUSAKI is
                    ' set, so the number of entries, and every position after this one, shifts
                    ' with that flag.
                    If gkinoJYU_USE_NOUNYUSAKI Then
                        .AddList("納入先", "納入先")
                    End If
                    .AddList("受注No", "受注No")

                    .AddList("商品カナ名", "商品カナ名")
                    ' The three classification entries take their labels from globals, so their
                    ' text depends on configuration.
                    .AddList(gstrHIN_BNR1, gstrHIN_BNR1)
                    .AddList(gstrHIN_BNR2, gstrHIN_BNR2)
                    .AddList(gstrHIN_BNR3, gstrHIN_BNR3)
                    .AddList("担当者", "担当者")
                End With

            Next ii

            ' Index 0 selects 受注日 in the first combo and the empty entry in the second and third.
            ' By default, the output is therefore sorted only by order date.
            PO_Combo1.SelectedIndex = 0
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0


        Catch ex As Exception
            'エラー処理
            Dim objStack As StackFrame = New StackTrace().GetFrame(0)
            wErr = ex.Message & vbNewLine & vbNewLine & objStack.GetMethod.ReflectedType.ToString & vbNewLine & objStack.GetMethod.Name
            ' Exit Sub inside the Catch still runs the Finally block, so the error message is
            ' shown before the method returns.
            Exit Sub
        Finally
            ' Errors are reported to the user in an OK-only exclamation box titled 受注明細表; nothing
            ' is returned to the caller.
            If wErr <> "" Then
                System.Windows.Forms.MessageBox.Show(wErr, "受注明細表", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub




End Module
