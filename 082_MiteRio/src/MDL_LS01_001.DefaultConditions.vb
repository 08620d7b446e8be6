' Supplies default settings for a set of named report layouts and the choices for their sort-order
' combos. SetDefaultJoken resets the shared m_curJoken and then matches the exact report name to
' fill in the sheet name, page rows, data start line, keys, line count and an ordered list of
' cells built with AddHyoji and MakeCellDef. It returns 0 when a name matches, and -255 with a
' message when no name matches or an exception occurs. SetSortCombo works on its own and rebuilds
' three sort combos with a fixed list of entries. Both methods read global feature flags such as
' gkinoHTU_USE_NOUKIMEISAI and gunyUSE_SUNPOU_3, so the columns and choices depend on those
' settings when the call is made.
Option Strict Off
Option Explicit On

Imports System.Drawing

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields

Imports jp.co.calbetor.common.dao
Imports jp.co.calbetor.common.smart
Imports jp.co.calbetor.common.report

Partial Module MDL_LS01_001

#Region "メイン"
    ''' <summary>
    ''' デフォルト初期条件を常駐変数にセット
    ''' </summary>
    Public Function SetDefaultJoken(ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer

        ' The result starts at -255 so that any path that leaves early reports failure; this
        ' covers an unknown name through Exit Try and an exception. Only a completed Select Case
        ' reaches the 0 assignment at the end.
        SetDefaultJoken = -255

        Try

            PO_ErrMsg = ""
            ' The condition is reset before the name is checked, so an unrecognised name leaves
            ' m_curJoken in its initialised state instead of keeping the previous report's
            ' settings.
            m_curJoken.Initialize()

            ' A name must match the case literal exactly, including the bracketed suffix and, for
            ' the item-based names, the full-width space. A name that differs by one character
            ' falls to Case Else.
            Select Case PI_JokenNm

                ' Two-line layouts add cells in pairs, row 1 then row 2, so the Nth cell of row 1
                ' sits over the Nth cell of row 2. For example, 発注日 on row 1 pairs with 伝票No on
                ' row 2. Any cell added or removed here needs a partner to keep both rows aligned.
                Case "仕入先別発注明細表(２行形式)"
                    With m_curJoken
                        .JokenNm = PI_JokenNm
                        .DesignSheetNm = "仕入先別発注明細表２"
                        .PageRowCount = 60      'ページ行数
                        .DataStartLine = 8

                        ' Only Key(1) and Key(2) carry a value in this layout; Key(3) is set to
                        ' empty.
                        .Key(1) = "仕入先"
                        .Key(2) = "発注No"
                        .Key(3) = ""

                        ' LineCount 2 matches the alternating row numbers 1 and 2 passed to
                        ' AddHyoji below. The one-line layouts set 1 and pass only row 1.
                        .LineCount = 2

                        ' JigyouCd is copied from gstrInpJigyou only when gunyKNSK_INIT_JIGYOU
                        ' equals LoginJigyou. Otherwise it keeps the value Initialize gave it.
                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If

                        .AddHyoji(1, MakeCellDef("仕入先ｺｰﾄﾞ"))
                        .AddHyoji(2, MakeCellDef("仕入先略名"))

                        .AddHyoji(1, MakeCellDef("発注日"))
                        .AddHyoji(2, MakeCellDef("伝票No"))

                        .AddHyoji(1, MakeCellDef("担当者名"))
                        ' 担当者名 has no row-2 partner, but a blank cell is still added so that every
                        ' later pair stays aligned.
                        .AddHyoji(2, MakeCellDef(""))

                        .AddHyoji(1, MakeCellDef("伝区"))
                        .AddHyoji(2, MakeCellDef("行No"))

                        .AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                        .AddHyoji(2, MakeCellDef("品名"))

                        .AddHyoji(1, MakeCellDef("寸法１"))
                        .AddHyoji(2, MakeCellDef("寸法２"))

                        ' When gunyUSE_SUNPOU_3 is 0, row 1 gets a blank instead of 寸法３. Both
                        ' branches add two cells, so 長さ and every later pair keep the same
                        ' position either way.
                        If (gunyUSE_SUNPOU_3 = 0) Then
                            .AddHyoji(1, MakeCellDef(""))
                            .AddHyoji(2, MakeCellDef("長さ"))
                        Else
                            .AddHyoji(1, MakeCellDef("寸法３"))
                            .AddHyoji(2, MakeCellDef("長さ"))
                        End If

                        .AddHyoji(1, MakeCellDef("倉庫"))
                        .AddHyoji(2, MakeCellDef("型番・規格"))

                        If (gkinoHTU_USE_NOUKIMEISAI) Then
                            .AddHyoji(1, MakeCellDef("単位重量"))
                            .AddHyoji(2, MakeCellDef("明細納期"))
                        Else
                            .AddHyoji(1, MakeCellDef("単位重量"))
                            .AddHyoji(2, MakeCellDef("明細納期"))
                        End If

                        .AddHyoji(1, MakeCellDef("原区"))
                        .AddHyoji(2, MakeCellDef(""))

                        .AddHyoji(1, MakeCellDef("員数"))
                        .AddHyoji(2, MakeCellDef("重量"))

                        .AddHyoji(1, MakeCellDef("単位"))
                        .AddHyoji(2, MakeCellDef("種別"))

                        .AddHyoji(1, MakeCellDef(""))
                        .AddHyoji(2, MakeCellDef("単価"))

                        ' Two-line layouts test gkinoSIR_USE_JYUNO here. When it is off, a blank
                        ' row-1 cell keeps 金額 in the same row-2 position.
                        If gkinoSIR_USE_JYUNO Then
                            .AddHyoji(1, MakeCellDef("受注No-行No"))
                            .AddHyoji(2, MakeCellDef("金額"))
                        Else
                            .AddHyoji(1, MakeCellDef(""))
                            .AddHyoji(2, MakeCellDef("金額"))
                        End If

                        ' With gkinoURI_USE_NOUNYUSAKI off, the row-2 cell under 備考 is left blank
                        ' rather than dropped.
                        If gkinoURI_USE_NOUNYUSAKI Then
                            .AddHyoji(1, MakeCellDef("備考"))
                            .AddHyoji(2, MakeCellDef("直送先名１"))
                        Else
                            .AddHyoji(1, MakeCellDef("備考"))
                            .AddHyoji(2, MakeCellDef(""))
                        End If

                        ' 比重 and 状況 form the last pair, so both rows of this layout end with the
                        ' same number of cells.
                        .AddHyoji(1, MakeCellDef("比重"))
                        .AddHyoji(2, MakeCellDef("状況"))

                    End With

                ' This layout uses the same pairs as the supplier two-line layout, reordered so
                ' the item pairs come first, and Key(1) is 商品 instead of 仕入先.
                Case "商品別発注明細表　(２行形式)"
                    With m_curJoken
                        .JokenNm = PI_JokenNm
                        .DesignSheetNm = "商品別発注明細表２"
                        .PageRowCount = 60      'ページ行数
                        .DataStartLine = 8

                        .Key(1) = "商品"
                        .Key(2) = "発注No"
                        .Key(3) = ""

                        .LineCount = 2

                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If

                        .AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                        .AddHyoji(2, MakeCellDef("品名"))

                        .AddHyoji(1, MakeCellDef("寸法１"))
                        .AddHyoji(2, MakeCellDef("寸法２"))

                        If (gunyUSE_SUNPOU_3 = 0) Then
                            .AddHyoji(1, MakeCellDef(""))
                            .AddHyoji(2, MakeCellDef("長さ"))
                        Else
                            .AddHyoji(1, MakeCellDef("寸法３"))
                            .AddHyoji(2, MakeCellDef("長さ"))
                        End If

                        .AddHyoji(1, MakeCellDef("倉庫"))
                        .AddHyoji(2, MakeCellDef("型番・規格"))

                        .AddHyoji(1, MakeCellDef("仕入先ｺｰﾄﾞ"))
                        .AddHyoji(2, MakeCellDef("仕入先略名"))

                        .AddHyoji(1, MakeCellDef("発注日"))
                        .AddHyoji(2, MakeCellDef("伝票No"))

                        .AddHyoji(1, MakeCellDef("担当者名"))
                        .AddHyoji(2, MakeCellDef(""))

                        .AddHyoji(1, MakeCellDef("伝区"))
                        .AddHyoji(2, MakeCellDef("行No"))
                        If (gkinoHTU_USE_NOUKIMEISAI) Then
                            .AddHyoji(1, MakeCellDef("単位重量"))
                            .AddHyoji(2, MakeCellDef("明細納期"))
                        Else
                            .AddHyoji(1, MakeCellDef("単位重量"))
                            .AddHyoji(2, MakeCellDef("明細納期"))
                        End If

                        .AddHyoji(1, MakeCellDef("原区"))
                        .AddHyoji(2, MakeCellDef(""))

                        .AddHyoji(1, MakeCellDef("員数"))
                        .AddHyoji(2, MakeCellDef("重量"))

                        .AddHyoji(1, MakeCellDef("単位"))
                        .AddHyoji(2, MakeCellDef("種別"))

                        .AddHyoji(1, MakeCellDef(""))
                        .AddHyoji(2, MakeCellDef("単価"))

                        If gkinoSIR_USE_JYUNO Then
                            .AddHyoji(1, MakeCellDef("受注No-行No"))
                            .AddHyoji(2, MakeCellDef("金額"))
                        Else
                            .AddHyoji(1, MakeCellDef(""))
                            .AddHyoji(2, MakeCellDef("金額"))
                        End If

                        If gkinoURI_USE_NOUNYUSAKI Then
                            .AddHyoji(1, MakeCellDef("備考"))
                            .AddHyoji(2, MakeCellDef("直送先名１"))
                        Else
                            .AddHyoji(1, MakeCellDef("備考"))
                            .AddHyoji(2, MakeCellDef(""))
                        End If

                        .AddHyoji(1, MakeCellDef("比重"))
                        .AddHyoji(2, MakeCellDef("状況"))

                    End With

                ' The 担当者名 pair comes first, and the keys are 担当者 then 仕入先. Unlike the other
                ' two-line layouts, the 伝区/行No pair follows 発注日/伝票No directly.
                Case "担当者別発注明細表(２行形式)"
                    With m_curJoken
                        .JokenNm = PI_JokenNm
                        .DesignSheetNm = "担当者別発注明細表２"
                        .PageRowCount = 60      'ページ行数
                        .DataStartLine = 8

                        .Key(1) = "担当者"
                        .Key(2) = "仕入先"
                        .Key(3) = ""

                        .LineCount = 2

                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If

                        .AddHyoji(1, MakeCellDef("担当者名"))
                        .AddHyoji(2, MakeCellDef(""))

                        .AddHyoji(1, MakeCellDef("仕入先ｺｰﾄﾞ"))
                        .AddHyoji(2, MakeCellDef("仕入先略名"))

                        .AddHyoji(1, MakeCellDef("発注日"))
                        .AddHyoji(2, MakeCellDef("伝票No"))
                        .AddHyoji(1, MakeCellDef("伝区"))
                        .AddHyoji(2, MakeCellDef("行No"))

                        .AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                        .AddHyoji(2, MakeCellDef("品名"))

                        .AddHyoji(1, MakeCellDef("寸法１"))
                        .AddHyoji(2, MakeCellDef("寸法２"))

                        If (gunyUSE_SUNPOU_3 = 0) Then
                            .AddHyoji(1, MakeCellDef(""))
                            .AddHyoji(2, MakeCellDef("長さ"))
                        Else
                            .AddHyoji(1, MakeCellDef("寸法３"))
                            .AddHyoji(2, MakeCellDef("長さ"))
                        End If

                        .AddHyoji(1, MakeCellDef("倉庫"))
                        .AddHyoji(2, MakeCellDef("型番・規格"))

                        If (gkinoHTU_USE_NOUKIMEISAI) Then
                            .AddHyoji(1, MakeCellDef("単位重量"))
                            .AddHyoji(2, MakeCellDef("明細納期"))
                        Else
                            .AddHyoji(1, MakeCellDef("単位重量"))
                            .AddHyoji(2, MakeCellDef("明細納期"))
                        End If

                        .AddHyoji(1, MakeCellDef("原区"))
                        .AddHyoji(2, MakeCellDef(""))

                        .AddHyoji(1, MakeCellDef("員数"))
                        .AddHyoji(2, MakeCellDef("重量"))

                        .AddHyoji(1, MakeCellDef("単位"))
                        .AddHyoji(2, MakeCellDef("種別"))

                        .AddHyoji(1, MakeCellDef(""))
                        .AddHyoji(2, MakeCellDef("単価"))

                        If gkinoSIR_USE_JYUNO Then
                            .AddHyoji(1, MakeCellDef("受注No-行No"))
                            .AddHyoji(2, MakeCellDef("金額"))
                        Else
                            .AddHyoji(1, MakeCellDef(""))
                            .AddHyoji(2, MakeCellDef("金額"))
                        End If

                        If gkinoURI_USE_NOUNYUSAKI Then
                            .AddHyoji(1, MakeCellDef("備考"))
                            .AddHyoji(2, MakeCellDef("直送先名１"))
                        Else
                            .AddHyoji(1, MakeCellDef("備考"))
                            .AddHyoji(2, MakeCellDef(""))
                        End If

                        .AddHyoji(1, MakeCellDef("比重"))
                        .AddHyoji(2, MakeCellDef("状況"))

                    End With

                ' One-line layouts pass row 1 for every cell, so the call order is the column
                ' order from left to right. Here 伝票No comes before 発注日, the reverse of their row
                ' order in the two-line pairs.
                Case "仕入先別発注明細表(１行形式)"
                    With m_curJoken
                        .JokenNm = PI_JokenNm
                        .DesignSheetNm = "仕入先別発注明細表１"
                        .PageRowCount = 60      'ページ行数
                        .DataStartLine = 8

                        .Key(1) = "仕入先"
                        .Key(2) = "発注No"
                        .Key(3) = ""

                        .LineCount = 1

                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If

                        .AddHyoji(1, MakeCellDef("仕入先ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("仕入先略名"))

                        .AddHyoji(1, MakeCellDef("伝票No"))

                        .AddHyoji(1, MakeCellDef("発注日"))

                        .AddHyoji(1, MakeCellDef("担当者名"))

                        .AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("品名"))

                        .AddHyoji(1, MakeCellDef("型番・規格"))

                        If gkinoHTU_USE_NOUKIMEISAI Then
                            .AddHyoji(1, MakeCellDef("明細納期"))
                        Else
                            .AddHyoji(1, MakeCellDef("明細納期"))
                        End If

                        .AddHyoji(1, MakeCellDef("原区"))
                        .AddHyoji(1, MakeCellDef("単位重量"))

                        .AddHyoji(1, MakeCellDef("員数"))
                        .AddHyoji(1, MakeCellDef("重量"))
                        .AddHyoji(1, MakeCellDef("単位"))

                        .AddHyoji(1, MakeCellDef("単価"))
                        .AddHyoji(1, MakeCellDef("金額"))

                        .AddHyoji(1, MakeCellDef("状況"))
                        ' One-line layouts test gkinoHTU_USE_JYUNO. In this layout a blank cell is
                        ' still appended after 状況 when the flag is off, so the cell count does not
                        ' change.
                        If gkinoHTU_USE_JYUNO Then
                            .AddHyoji(1, MakeCellDef("受注No-行No"))
                        Else
                            .AddHyoji(1, MakeCellDef(""))
                        End If

                    End With

                ' This layout has the same cells as the supplier one-line layout, with the item
                ' columns first and 仕入先ｺｰﾄﾞ/仕入先略名 moved after 発注日.
                Case "商品別発注明細表　(１行形式)"
                    With m_curJoken
                        .JokenNm = PI_JokenNm
                        .DesignSheetNm = "商品別発注明細表１"
                        .PageRowCount = 60      'ページ行数
                        .DataStartLine = 8

                        .Key(1) = "商品"
                        .Key(2) = "発注No"
                        .Key(3) = ""

                        .LineCount = 1

                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If

                        .AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("品名"))

                        .AddHyoji(1, MakeCellDef("型番・規格"))

                        .AddHyoji(1, MakeCellDef("伝票No"))

                        .AddHyoji(1, MakeCellDef("発注日"))

                        .AddHyoji(1, MakeCellDef("仕入先ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("仕入先略名"))

                        .AddHyoji(1, MakeCellDef("担当者名"))

                        If gkinoHTU_USE_NOUKIMEISAI Then
                            .AddHyoji(1, MakeCellDef("明細納期"))
                        Else
                            .AddHyoji(1, MakeCellDef("明細納期"))
                        End If

                        .AddHyoji(1, MakeCellDef("原区"))
                        .AddHyoji(1, MakeCellDef("単位重量"))

                        .AddHyoji(1, MakeCellDef("員数"))
                        .AddHyoji(1, MakeCellDef("重量"))
                        .AddHyoji(1, MakeCellDef("単位"))

                        .AddHyoji(1, MakeCellDef("単価"))
                        .AddHyoji(1, MakeCellDef("金額"))

                        .AddHyoji(1, MakeCellDef("状況"))
                        ' There is no Else here, so with gkinoHTU_USE_JYUNO off the list ends at
                        ' 状況 and is one cell shorter than with the flag on.
                        If gkinoHTU_USE_JYUNO Then
                            .AddHyoji(1, MakeCellDef("受注No-行No"))
                        End If

                    End With

                Case "担当者別発注明細表(１行形式)"
                    With m_curJoken
                        .JokenNm = PI_JokenNm
                        .DesignSheetNm = "担当者別発注明細表１"
                        .PageRowCount = 60      'ページ行数
                        .DataStartLine = 8

                        .Key(1) = "担当者"
                        .Key(2) = "仕入先"
                        .Key(3) = ""

                        .LineCount = 1

                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If

                        .AddHyoji(1, MakeCellDef("担当者名"))

                        .AddHyoji(1, MakeCellDef("仕入先ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("仕入先略名"))

                        .AddHyoji(1, MakeCellDef("伝票No"))

                        .AddHyoji(1, MakeCellDef("発注日"))

                        .AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("品名"))

                        .AddHyoji(1, MakeCellDef("型番・規格"))

                        If gkinoHTU_USE_NOUKIMEISAI Then
                            .AddHyoji(1, MakeCellDef("明細納期"))
                        Else
                            .AddHyoji(1, MakeCellDef("明細納期"))
                        End If

                        .AddHyoji(1, MakeCellDef("原区"))
                        .AddHyoji(1, MakeCellDef("単位重量"))

                        .AddHyoji(1, MakeCellDef("員数"))
                        .AddHyoji(1, MakeCellDef("重量"))
                        .AddHyoji(1, MakeCellDef("単位"))

                        .AddHyoji(1, MakeCellDef("単価"))
                        .AddHyoji(1, MakeCellDef("金額"))

                        .AddHyoji(1, MakeCellDef("状況"))
                        ' As in the item one-line layout, nothing is appended when the flag is
                        ' off, so the last cell is then 状況.
                        If gkinoHTU_USE_JYUNO Then
                            .AddHyoji(1, MakeCellDef("受注No-行No"))
                        End If

                    End With

                ' This is the only case that sets NouhinState, to enmJokenNouhin.Zan, and the only
                ' one with a single key. It adds 残員数 and 残重量 right after 員数 and 重量.
                Case "発注残明細表"
                    With m_curJoken
                        .JokenNm = PI_JokenNm
                        .DesignSheetNm = "発注残明細表"
                        .PageRowCount = 60      'ページ行数
                        .DataStartLine = 8

                        .Key(1) = "発注No"
                        .Key(2) = ""
                        .Key(3) = ""

                        .LineCount = 1
                        .NouhinState = enmJokenNouhin.Zan

                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If

                        .AddHyoji(1, MakeCellDef("伝票No"))
                        .AddHyoji(1, MakeCellDef("発注日"))

                        .AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("品名"))

                        .AddHyoji(1, MakeCellDef("型番・規格"))

                        .AddHyoji(1, MakeCellDef("員数"))
                        .AddHyoji(1, MakeCellDef("残員数"))
                        .AddHyoji(1, MakeCellDef("重量"))
                        .AddHyoji(1, MakeCellDef("残重量"))

                        .AddHyoji(1, MakeCellDef("仕入先ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("仕入先略名"))

                        If gkinoHTU_USE_NOUKIMEISAI Then
                            .AddHyoji(1, MakeCellDef("明細納期"))
                        Else
                            .AddHyoji(1, MakeCellDef("明細納期"))
                        End If

                        .AddHyoji(1, MakeCellDef("担当者名"))

                        ' When gkinoHTU_USE_JYUNO is off, the list ends at 担当者名.
                        If gkinoHTU_USE_JYUNO Then
                            .AddHyoji(1, MakeCellDef("受注No-行No"))
                        End If
                    End With

                ' This layout sets no LineCount and adds no cells. It uses 56 page rows instead of
                ' the 60 used by every other case, and it is the only case that sets SyukeiGokei.
                Case "発注合計表"
                    With m_curJoken

                        .Initialize()

                        .JokenNm = PI_JokenNm
                        .DesignSheetNm = "発注合計表"
                        .PageRowCount = 56      'ページ行数
                        .DataStartLine = 8

                        .Key(1) = "仕入先"
                        .Key(2) = "商品"
                        .Key(3) = ""

                        If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If

                        .SyukeiGokei = True

                    End With

                ' An unrecognised name sets the message and leaves through Exit Try, which skips
                ' the 0 assignment. The function therefore returns -255, with m_curJoken already
                ' reset.
                Case Else
                    PO_ErrMsg = "指定されたデフォルト条件はありません"
                    Exit Try

            End Select

            ' This line is reached only when one of the named cases ran to completion.
            SetDefaultJoken = 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the current method, so the appended type and
            ' method name identify SetDefaultJoken itself, not the place where the exception
            ' arose. The return value stays -255.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        End Try

    End Function

    ''' <summary>
    ''' 抽出条件 並び順のコンボに定型項目をセット
    ''' </summary>
    Public Sub SetSortCombo(ByRef PO_Combo1 As Ctl_GcColorCombo, _
                            ByRef PO_Combo2 As Ctl_GcColorCombo, _
                            ByRef PO_Combo3 As Ctl_GcColorCombo)

        ' strMsg stays empty unless an exception is caught, so the Finally block shows a dialog
        ' only on failure.
        Dim strMsg As String = ""

        Try

            Dim objCBO As Ctl_GcColorCombo
            ' i runs from 1 to 3 and chooses which combo to fill, so each pass rebuilds one
            ' combo's list from scratch.
            Dim i As Integer : i = 1


            '並び順コンボに設定
            Do While i <= 3

                ' Case Else covers i = 3, the last value the loop reaches.
                Select Case i
                    Case 1 : objCBO = PO_Combo1
                    Case 2 : objCBO = PO_Combo2
                    Case Else : objCBO = PO_Combo3
                End Select

                With objCBO

                    ' Clearing first lets the method be called again: a second call replaces the
                    ' items instead of appending another copy.
                    .Items.Clear()

                    '上から順に設定する
                    If (i <> 1) Then
                        ' Only combos 2 and 3 get a leading empty entry. As a result, the first
                        ' sort key cannot be left blank while the second and third can.
                        .AddList("", "")
                    End If
                    .AddList("発注日", "発注日")

                    ' The date entry is 明細納期 when gkinoHTU_USE_NOUKIMEISAI is on and 納期 otherwise.
                    ' Text and value are the same string for every entry.
                    If gkinoHTU_USE_NOUKIMEISAI Then
                        .AddList("明細納期", "明細納期")
                    Else
                        .AddList("納期", "納期")
                    End If

                    .AddList("仕入先", "仕入先")
                    .AddList("倉庫", "倉庫")
                    .AddList("商品", "商品")

                    ' 直送先 appears only when gkinoHTU_USE_CHOKUSOSAKI is on. This moves the index
                    ' of every later entry by one.
                    If gkinoHTU_USE_CHOKUSOSAKI Then
                        .AddList("直送先", "直送先")
                    End If

                    .AddList("発注No", "発注No")
                    .AddList("担当者名", "担当者名")
                    .AddList("商品カナ名", "商品カナ名")

                    ' The three gstrHIN_BNR values are added as both text and value exactly as
                    ' stored, after all fixed entries.
                    .AddList(gstrHIN_BNR1, gstrHIN_BNR1)
                    .AddList(gstrHIN_BNR2, gstrHIN_BNR2)
                    .AddList(gstrHIN_BNR3, gstrHIN_BNR3)

                End With

                i += 1
            Loop

            ' Index 0 selects 発注日 in combo 1 but the empty entry in combos 2 and 3. By default,
            ' only combo 1 shows a sort key.
            PO_Combo1.SelectedIndex = 0
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0

        Catch ex As Exception
            ' The message format is the same as in SetDefaultJoken. The exception is not rethrown,
            ' so the caller learns of the failure only through the dialog.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString() & vbCrLf & st.GetMethod.Name
        Finally
            ' The dialog is raised from Finally and only when the Catch block set strMsg. The
            ' title is fixed for all three combos.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "発注明細表", _
                            Windows.Forms.MessageBoxButtons.OK, _
                            Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

End Module
