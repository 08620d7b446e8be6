' Builds the preset report settings for a purchase-listing screen and fills its three sort-key
' combo boxes. SetDefaultJoken takes a preset name, resets the caller's Joken, and then fills in
' the page layout, up to two sort keys, an optional office code and the ordered list of display
' cells. It returns 0, or -255 with a message. SetSortCombo loads one fixed list of key names into
' three Ctl_GcColorCombo controls, and the second and third controls get a leading blank entry.
' Every string that SetDefaultJoken writes into Key(1) and Key(2) also appears in that list, and
' both methods read module-wide settings such as gunyUSE_SUNPOU_3, gkinoSIR_USE_JYUNO and
' gstrHIN_BNR1 to gstrHIN_BNR3 at call time.
Imports MiteRio.MDL_LS03
Imports LornefenEBrd.MDL_EBrd_Com
Imports MiteRio.MDL_Com
Imports MiteRio.MDL_Ctl_XL
Imports MiteRio.MDL_FK_Com

Partial Module MDL_LS03_001

#Region "条件コンボボックスのデフォルト条件設定"
    Public Function SetDefaultJoken(ByRef PO_Joken As Joken, _
                                    ByVal PI_JokenNm As String, _
                                    ByRef PO_ErrMsg As String _
                                    ) As Integer
        '===============================================================================
        '   機能：条件コンボボックスのデフォルト条件設定
        '   引数：PO_Joken      - OUT:デフォルト条件コンボボックスの設定値
        '       ：PI_JokenNm    - IN :条件名
        '       ：PO_ErrMsg     - OUT:エラーメッセージ
        '   戻値：0     - 正常
        '       ：0以外 - 異常
        '===============================================================================
        Dim lngRtn As Integer = -255

        ' lngRtn stays -255 on every failure path. Case Else leaves the Try through Exit Try
        ' before the assignment of 0, and the Catch never assigns it.
        Try
            ' Cleared first, so a successful call always hands back an empty message alongside the
            ' 0 return value.
            PO_ErrMsg = ""

            ' Reset before any case runs. Fields that a case leaves untouched therefore hold
            ' whatever Initialize leaves in them rather than values from an earlier preset. This
            ' covers LineCount in both totals cases, ZeiSyutuHou in all but the tax case, and
            ' JigyouCd when the office setting is not LoginJigyou.
            PO_Joken.Initialize()

            ' Each case repeats the same header block: name, design sheet, PageRowCount,
            ' DataStartLine 8, and Key(1) to Key(3) with Key(3) always empty. A layout change
            ' usually has to be applied to several cases by hand.
            Select Case PI_JokenNm
                Case "仕入先別仕入明細表(２行形式)"
                    PO_Joken.JokenNm = "仕入先別仕入明細表(２行形式)"
                    PO_Joken.DesignSheetNm = "仕入先別仕入明細表２"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8

                    ' Key(1) and Key(2) use strings that SetSortCombo also adds as combo entries.
                    ' Renaming one side without the other leaves a key that no combo entry
                    ' carries.
                    PO_Joken.Key(1) = "仕入先"
                    PO_Joken.Key(2) = "伝票No"
                    PO_Joken.Key(3) = ""

                    PO_Joken.LineCount = 2

                    ' JigyouCd is preset to gstrInpJigyou only under the LoginJigyou setting;
                    ' otherwise it keeps its initialized value. Every case repeats this same test.
                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("仕入先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("仕入先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("仕入日"))
                    PO_Joken.AddHyoji(2, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("発注No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("行No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))
                    ' When gunyUSE_SUNPOU_3 is 0 the upper slot is a blank instead of "寸法３", but
                    ' "長さ" is still added below it, so the pair count is unchanged.
                    If gunyUSE_SUNPOU_3 = 0 Then
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("寸法３"))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(2, MakeCellDef("種別"))
                    PO_Joken.AddHyoji(1, MakeCellDef(""))
                    PO_Joken.AddHyoji(2, MakeCellDef("単価"))

                    If gkinoSIR_USE_JYUNO Then
                        PO_Joken.AddHyoji(1, MakeCellDef("受注No-行No"))
                        PO_Joken.AddHyoji(2, MakeCellDef("金額"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                        PO_Joken.AddHyoji(2, MakeCellDef("金額"))
                    End If

                    ' "備考" is always the upper cell. Only the lower "直送先名１" depends on
                    ' gkinoURI_USE_NOUNYUSAKI, and a blank takes its place otherwise.
                    If gkinoURI_USE_NOUNYUSAKI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef("直送先名１"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef(""))
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("比重"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))


                ' Holds the same 16 pairs as the two-line "仕入先別" case, but the block from "商品ｺｰﾄﾞ"
                ' to "型番・規格" comes first. It is keyed by "商品" then "伝票No".
                Case "商品別仕入明細表　(２行形式)"
                    PO_Joken.JokenNm = "商品別仕入明細表　(２行形式)"
                    PO_Joken.DesignSheetNm = "商品別仕入明細表２"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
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
                    If gunyUSE_SUNPOU_3 = 0 Then
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("寸法３"))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))

                    PO_Joken.AddHyoji(1, MakeCellDef("仕入先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("仕入先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("仕入日"))
                    PO_Joken.AddHyoji(2, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("発注No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("行No"))


                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(2, MakeCellDef("種別"))
                    PO_Joken.AddHyoji(1, MakeCellDef(""))
                    PO_Joken.AddHyoji(2, MakeCellDef("単価"))

                    If gkinoSIR_USE_JYUNO Then
                        PO_Joken.AddHyoji(1, MakeCellDef("受注No-行No"))
                        PO_Joken.AddHyoji(2, MakeCellDef("金額"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                        PO_Joken.AddHyoji(2, MakeCellDef("金額"))
                    End If

                    If gkinoURI_USE_NOUNYUSAKI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef("直送先名１"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef(""))
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("比重"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                ' Starts with the "担当者名"/"発注No" pair and is keyed by "担当者名" then "仕入先". The other
                ' pairs keep the two-line "仕入先別" order minus the moved pair, still giving 16 per
                ' line.
                Case "担当者別仕入明細表(２行形式)"

                    PO_Joken.JokenNm = "担当者別仕入明細表(２行形式)"
                    PO_Joken.DesignSheetNm = "担当者別仕入明細表２"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "担当者名"
                    PO_Joken.Key(2) = "仕入先"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 2

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("発注No"))

                    PO_Joken.AddHyoji(1, MakeCellDef("仕入先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("仕入先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("仕入日"))
                    PO_Joken.AddHyoji(2, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝区"))
                    PO_Joken.AddHyoji(2, MakeCellDef("行No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("寸法２"))
                    If gunyUSE_SUNPOU_3 = 0 Then
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("寸法３"))
                        PO_Joken.AddHyoji(2, MakeCellDef("長さ"))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(2, MakeCellDef("種別"))
                    PO_Joken.AddHyoji(1, MakeCellDef(""))
                    PO_Joken.AddHyoji(2, MakeCellDef("単価"))

                    If gkinoSIR_USE_JYUNO Then
                        PO_Joken.AddHyoji(1, MakeCellDef("受注No-行No"))
                        PO_Joken.AddHyoji(2, MakeCellDef("金額"))

                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef(""))
                        PO_Joken.AddHyoji(2, MakeCellDef("金額"))
                    End If
                    If gkinoURI_USE_NOUNYUSAKI Then
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef("直送先名１"))
                    Else
                        PO_Joken.AddHyoji(1, MakeCellDef("備考"))
                        PO_Joken.AddHyoji(2, MakeCellDef(""))
                    End If
                    PO_Joken.AddHyoji(1, MakeCellDef("比重"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                ' One-line presets pass 1 for every cell and use no placeholders or size cells.
                ' Sixteen cells are always added, and "受注No-行No" becomes a 17th at the end only
                ' when gkinoSIR_USE_JYUNO is set, so the column count differs by one between
                ' settings.
                Case "仕入先別仕入明細表(１行形式)"
                    PO_Joken.JokenNm = "仕入先別仕入明細表(１行形式)"
                    PO_Joken.DesignSheetNm = "仕入先別仕入明細表１"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "仕入先"
                    PO_Joken.Key(2) = "伝票No"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("仕入先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("仕入先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("仕入日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("発注No"))
                    If gkinoSIR_USE_JYUNO Then
                        PO_Joken.AddHyoji(1, MakeCellDef("受注No-行No"))
                    End If


                ' Adds the same 16 cells as the one-line "仕入先別" case in a different order,
                ' beginning with "商品ｺｰﾄﾞ", "品名" and "型番・規格", with the same optional trailing
                ' "受注No-行No".
                Case "商品別仕入明細表　(１行形式)"
                    PO_Joken.JokenNm = "商品別仕入明細表　(１行形式)"
                    PO_Joken.DesignSheetNm = "商品別仕入明細表１"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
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
                    PO_Joken.AddHyoji(1, MakeCellDef("仕入日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("仕入先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("仕入先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("発注No"))
                    If gkinoSIR_USE_JYUNO Then
                        PO_Joken.AddHyoji(1, MakeCellDef("受注No-行No"))
                    End If

                ' Adds the same cell set once more, led by "担当者名", and keys by "担当者名" then "仕入先"
                ' like its two-line counterpart.
                Case "担当者別仕入明細表(１行形式)"
                    PO_Joken.JokenNm = "担当者別仕入明細表(１行形式)"
                    PO_Joken.DesignSheetNm = "担当者別仕入明細表１"
                    PO_Joken.PageRowCount = 60
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "担当者名"
                    PO_Joken.Key(2) = "仕入先"
                    PO_Joken.Key(3) = ""
                    PO_Joken.LineCount = 1

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("担当者名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("仕入先ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("仕入先略名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(1, MakeCellDef("仕入日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("型番・規格"))
                    PO_Joken.AddHyoji(1, MakeCellDef("原区"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単位"))
                    PO_Joken.AddHyoji(1, MakeCellDef("単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("金額"))
                    PO_Joken.AddHyoji(1, MakeCellDef("発注No"))
                    If gkinoSIR_USE_JYUNO Then
                        PO_Joken.AddHyoji(1, MakeCellDef("受注No-行No"))
                    End If


                ' The totals presets add no display cells, set no LineCount, and use 56 rows per
                ' page instead of 60. ZeiKomi is set to False explicitly here, while ZeiSyutuHou
                ' keeps its initialized value.
                Case "仕入合計表"
                    PO_Joken.JokenNm = "仕入合計表"
                    PO_Joken.DesignSheetNm = "仕入合計表"
                    PO_Joken.PageRowCount = 56
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "仕入先"
                    PO_Joken.Key(2) = "商品"
                    PO_Joken.Key(3) = ""

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.SyukeiGokei = enmSyukei.gokei
                    PO_Joken.ZeiKomi = False

                ' Keyed by "税区分" then "税率". It differs from the plain totals preset only in its
                ' keys, SyukeiGokei gokei_zei, ZeiKomi True and ZeiSyutuHou
                ' genmZeiSansyutu.Denpyo; no other case sets ZeiSyutuHou.
                Case "仕入合計表(消費税集計)"
                    PO_Joken.JokenNm = "仕入合計表(消費税集計)"
                    PO_Joken.DesignSheetNm = "仕入合計表(消費税集計)"
                    PO_Joken.PageRowCount = 56
                    PO_Joken.DataStartLine = 8
                    PO_Joken.Key(1) = "税区分"
                    PO_Joken.Key(2) = "税率"
                    PO_Joken.Key(3) = ""

                    If gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = gstrInpJigyou
                    End If

                    PO_Joken.SyukeiGokei = enmSyukei.gokei_zei
                    PO_Joken.ZeiKomi = True
                    PO_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Denpyo

                ' Unknown names, including an empty string, end here. Exit Try skips the
                ' assignment of 0, so the function returns -255 with this message.
                Case Else
                    PO_ErrMsg = "指定されたデフォルト条件はありません"
                    Exit Try
            End Select

            lngRtn = 0

        Catch ex As Exception
            ' Inside the Catch, frame 0 of a new StackTrace is this function itself. The message
            ' therefore names this module and SetDefaultJoken rather than the place the exception
            ' was raised, and the exception's own stack is not included.
            Dim mitStackTrace As New StackTrace()
            Dim mifStackFrame As StackFrame = mitStackTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                        mifStackFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                        mifStackFrame.GetMethod.Name
        End Try

        ' The only return point. On -255 the caller must read PO_ErrMsg, which is empty only when
        ' the call succeeded.
        Return lngRtn

    End Function
#End Region

#Region "条件コンボボックスにアイテムを設定する"
    ''' <summary>
    ''' Loads one key list into three sort combos and selects index 0 in each. Errors are shown in a
    ''' message box titled "仕入明細表" and are not rethrown, so the caller gets no sign that the call
    ''' failed.
    ''' </summary>
    Public Sub SetSortCombo(ByRef PO_Combo1 As Ctl_GcColorCombo, _
                            ByRef PO_Combo2 As Ctl_GcColorCombo, _
                            ByRef PO_Combo3 As Ctl_GcColorCombo _
                            )
        '===============================================================================
        '   機能：条件コンボボックスにアイテムを設定する
        '   引数：PO_Combo1 - OUT:コンボボックス
        '       ：PO_Combo2 - OUT:コンボボックス
        '       ：PO_Combo3 - OUT:コンボボックス
        '   戻値：なし
        '===============================================================================
        Dim strErr As String = ""

        ' If an exception occurs partway, the combos already processed stay filled and the current
        ' one may be partly filled. No SelectedIndex is set in that case, because those
        ' assignments come after the loop.
        Try
            Dim mifCombo As Ctl_GcColorCombo = Nothing

            ' The loop maps its index to one of the three parameters through one local, so the
            ' entry list is written once. The same index drives the blank-entry rule below.
            For intCnt As Integer = 1 To 3
                Select Case intCnt
                    Case 1
                        mifCombo = PO_Combo1
                    Case 2
                        mifCombo = PO_Combo2
                    Case Else
                        mifCombo = PO_Combo3
                End Select

                With mifCombo
                    .Items.Clear()
                    ' Combo 1 gets no blank entry, so it always holds a real key, while combos 2
                    ' and 3 start with ("", "") so they can be left unset. Combo 1 ends with 14
                    ' items and combos 2 and 3 with 15.
                    If intCnt <> 1 Then
                        .AddList("", "")
                    End If
                    ' Each entry passes the same string twice, so the shown text and the stored
                    ' value are equal whichever argument AddList treats as which.
                    .AddList("仕入先", "仕入先")
                    .AddList("倉庫", "倉庫")
                    .AddList("発注No", "発注No")
                    .AddList("商品", "商品")
                    .AddList("仕入日", "仕入日")
                    .AddList("支払締日", "支払締日")
                    .AddList("伝票No", "伝票No")
                    .AddList("担当者名", "担当者名")
                    .AddList("商品カナ名", "商品カナ名")
                    ' The three gstrHIN_BNR values are read when this runs and become entries as
                    ' they stand. If two of them are equal, the combo holds two identical entries.
                    .AddList(gstrHIN_BNR1, gstrHIN_BNR1)
                    .AddList(gstrHIN_BNR2, gstrHIN_BNR2)
                    .AddList(gstrHIN_BNR3, gstrHIN_BNR3)
                    .AddList("税区分", "税区分")
                    .AddList("税率", "税率")
                End With

            Next intCnt

            'デフォルト位置に設定
            PO_Combo1.SelectedIndex = 0
            ' Index 0 selects "仕入先" in combo 1 but the blank entry in combos 2 and 3, so by
            ' default only one sort key is chosen.
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0

        Catch ex As Exception
            ' As in SetDefaultJoken, frame 0 of a new StackTrace is the running method, here
            ' SetSortCombo, so the message names it rather than the throwing code.
            Dim mitStackTrace As New StackTrace()
            Dim mifStackFrame As StackFrame = mitStackTrace.GetFrame(0)
            strErr = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                        mifStackFrame.GetMethod.ReflectedType.ToString & ControlChars.CrLf & _
                        mifStackFrame.GetMethod.Name
        Finally
            ' The Finally also runs on success, and the empty-string check keeps it silent then.
            ' After a failure this message box is the only report, since the exception is
            ' swallowed.
            If strErr <> "" Then
                MessageBox.Show(strErr, _
                                "仕入明細表", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation _
                                )
            End If
        End Try

    End Sub
#End Region

End Module
