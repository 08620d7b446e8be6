' Fills a report-condition object with the preset layout for a named report, and fills three sort
' combo boxes with the same list of sort-key names. SetDefaultJoken resets the object, then one
' Select Case branch sets the design sheet, the page geometry, up to three sort keys and either a
' grid of display cells (detail reports) or progress-state flags and a totals type (totals
' reports). Both methods read global settings from FK01: the business-unit defaulting mode and the
' six product classification names. SetDefaultJoken reports failure through its return code and
' message text, while SetSortCombo shows its own message box.
Option Strict On

Imports GrapeCity.Win.Editors
Imports System.Windows.Forms.DataVisualization.Charting
Imports AdvanceSoftware.VBReport10.Viewer
Imports AdvanceSoftware.VBReport10.Document
Imports FarPoint.Win.Spread

Partial Module CellDefinitions

    ''' <summary>
    ''' Returns 0 when PI_JokenNm matches a preset and -255 otherwise, with the reason in PO_ErrMsg.
    ''' Callers must check the code, because the object is already reset by Initialize before an
    ''' unknown name or a later exception is detected.
    ''' </summary>
    Function SetDefaultJoken(ByRef PO_Joken As Joken, ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        ' Assigning to the function name sets the fallback result. Exit Try in Case Else and the
        ' Catch block both reach End Function without passing Return 0, so both paths return this
        ' -255.
        SetDefaultJoken = -255

        Try
            PO_ErrMsg = ""

            ' Because the reset comes first, any property a branch does not assign keeps its reset
            ' value. For example, the 完成品明細表 branch never touches the PrdState flags, SyukeiGokei
            ' or GokeiType.
            PO_Joken.Initialize()   '全てをデフォルトに戻し各ルーチンで必要な分だけ変更する方法へ切り替え

            ' The name must equal one of the Case labels as written, including its full-width
            ' parentheses and digits; any other spelling falls to Case Else.
            Select Case (PI_JokenNm)
                Case "伝票No別明細表（４行形式）"

                    ' In the four detail presets, JokenNm and DesignSheetNm are the same string.
                    ' The totals presets below differ and share one sheet.
                    PO_Joken.JokenNm = "伝票No別明細表（４行形式）"
                    PO_Joken.DesignSheetNm = "伝票No別明細表（４行形式）"

                    ' The four detail presets all use 58 rows per page, starting data at row 10.
                    ' The totals presets use 57 and 8.
                    PO_Joken.PageRowCount = 58
                    PO_Joken.DataStartLine = 10

                    ' Only the first key is set here. Keys 2 and 3 are explicitly blanked. The key
                    ' strings match entries that SetSortCombo offers, such as 伝票No and 完成品.
                    PO_Joken.Key(1) = "伝票No"      '第１キー
                    PO_Joken.Key(2) = ""            '第２キー
                    PO_Joken.Key(3) = ""            '第３キー

                    ' LineCount must agree with the first argument of the AddHyoji calls below,
                    ' which here run 1 to 4.
                    PO_Joken.LineCount = 4          '行数

                    ' JigyouCd is filled from the entered business unit only when the global
                    ' initial mode is LoginJigyou; otherwise it keeps its reset value. Every
                    ' branch repeats this check.
                    If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = FK01.gstrInpJigyou
                    End If

                    '１行目
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    ' Each commented group passes line numbers 1, 2, 3, 4 in order, so it
                    ' contributes exactly one cell to every line of the record. Fourteen groups
                    ' therefore give each of the four lines fourteen entries.
                    PO_Joken.AddHyoji(2, MakeCellDef("開始日"))
                    PO_Joken.AddHyoji(3, MakeCellDef(""))
                    PO_Joken.AddHyoji(4, MakeCellDef("担当者名"))
                    '２行目
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票日付"))
                    PO_Joken.AddHyoji(2, MakeCellDef("完成日"))
                    PO_Joken.AddHyoji(3, MakeCellDef(""))
                    PO_Joken.AddHyoji(4, MakeCellDef("行No"))
                    '３行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完成品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(3, MakeCellDef(""))
                    PO_Joken.AddHyoji(4, MakeCellDef("受注No-行No"))
                    '4行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完成品名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(3, MakeCellDef(""))
                    PO_Joken.AddHyoji(4, MakeCellDef(""))
                    '5行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_寸法１"))
                    PO_Joken.AddHyoji(3, MakeCellDef("材_寸法１"))
                    PO_Joken.AddHyoji(4, MakeCellDef("入_寸法１"))
                    '6行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_寸法２"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_寸法２"))
                    PO_Joken.AddHyoji(3, MakeCellDef("材_寸法２"))
                    PO_Joken.AddHyoji(4, MakeCellDef("入_寸法２"))
                    '7行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_長さ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_長さ"))
                    PO_Joken.AddHyoji(3, MakeCellDef("材_長さ"))
                    PO_Joken.AddHyoji(4, MakeCellDef("入_長さ"))
                    '8行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_倉庫"))
                    PO_Joken.AddHyoji(3, MakeCellDef("材_倉庫"))
                    PO_Joken.AddHyoji(4, MakeCellDef("入_倉庫"))
                    '9行目
                    PO_Joken.AddHyoji(1, MakeCellDef("状況"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_原区"))
                    PO_Joken.AddHyoji(3, MakeCellDef("材_原区"))
                    PO_Joken.AddHyoji(4, MakeCellDef("入_原区"))
                    '10行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_員数"))
                    PO_Joken.AddHyoji(3, MakeCellDef("材_員数"))
                    PO_Joken.AddHyoji(4, MakeCellDef("入_員数"))
                    '11行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_重量"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_重量"))
                    PO_Joken.AddHyoji(3, MakeCellDef("材_重量"))
                    PO_Joken.AddHyoji(4, MakeCellDef("入_重量"))
                    '12行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_員数単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_単価"))
                    PO_Joken.AddHyoji(3, MakeCellDef("材_単価"))
                    PO_Joken.AddHyoji(4, MakeCellDef("入_単価"))
                    '13行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_重量単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_金額"))
                    PO_Joken.AddHyoji(3, MakeCellDef("材_金額"))
                    PO_Joken.AddHyoji(4, MakeCellDef("入_金額"))
                    '14行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_金額"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(3, MakeCellDef(""))
                    PO_Joken.AddHyoji(4, MakeCellDef(""))

                Case "伝票別構成品明細表（２行形式）"
                    PO_Joken.JokenNm = "伝票別構成品明細表（２行形式）"
                    PO_Joken.DesignSheetNm = "伝票別構成品明細表（２行形式）"

                    PO_Joken.PageRowCount = 58
                    PO_Joken.DataStartLine = 10

                    PO_Joken.Key(1) = "伝票No"      '第１キー
                    PO_Joken.Key(2) = ""            '第２キー
                    PO_Joken.Key(3) = ""            '第３キー

                    ' The value 2 matches the AddHyoji line numbers 1 and 2 used in this branch.
                    ' Each of the fourteen groups adds one cell to each line.
                    PO_Joken.LineCount = 2                    '行数

                    If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = FK01.gstrInpJigyou
                    End If

                    '１行目
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(2, MakeCellDef("開始日"))
                    '２行目
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票日付"))
                    PO_Joken.AddHyoji(2, MakeCellDef("完成日"))
                    '３行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完成品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("商品ｺｰﾄﾞ"))
                    '4行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完成品名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))
                    '5行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_寸法１"))
                    '6行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_寸法２"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_寸法２"))
                    '7行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_長さ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_長さ"))
                    '8行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_倉庫"))
                    '9行目
                    PO_Joken.AddHyoji(1, MakeCellDef("状況"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_原区"))
                    '10行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_員数"))
                    '11行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_重量"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_重量"))
                    '12行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_員数単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_単価"))
                    '13行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_重量単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("構_金額"))
                    '14行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_金額"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))

                Case "伝票別材料明細表（３行形式）"
                    PO_Joken.JokenNm = "伝票別材料明細表（３行形式）"
                    PO_Joken.DesignSheetNm = "伝票別材料明細表（３行形式）"

                    PO_Joken.PageRowCount = 58
                    PO_Joken.DataStartLine = 10

                    PO_Joken.Key(1) = "伝票No"      '第１キー
                    PO_Joken.Key(2) = ""            '第２キー
                    PO_Joken.Key(3) = ""            '第３キー

                    PO_Joken.LineCount = 3                    '行数

                    If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = FK01.gstrInpJigyou
                    End If

                    '１行目
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票No"))
                    PO_Joken.AddHyoji(2, MakeCellDef("開始日"))
                    PO_Joken.AddHyoji(3, MakeCellDef("担当者名"))
                    '２行目
                    PO_Joken.AddHyoji(1, MakeCellDef("伝票日付"))
                    PO_Joken.AddHyoji(2, MakeCellDef("完成日"))
                    PO_Joken.AddHyoji(3, MakeCellDef("行No"))
                    '３行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完成品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("商品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(3, MakeCellDef("受注No-行No"))
                    '4行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完成品名"))
                    PO_Joken.AddHyoji(2, MakeCellDef("品名"))
                    PO_Joken.AddHyoji(3, MakeCellDef(""))
                    '5行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_寸法１"))
                    PO_Joken.AddHyoji(2, MakeCellDef("材_寸法１"))
                    PO_Joken.AddHyoji(3, MakeCellDef("入_寸法１"))
                    '6行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_寸法２"))
                    PO_Joken.AddHyoji(2, MakeCellDef("材_寸法２"))
                    PO_Joken.AddHyoji(3, MakeCellDef("入_寸法２"))
                    '7行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_長さ"))
                    PO_Joken.AddHyoji(2, MakeCellDef("材_長さ"))
                    PO_Joken.AddHyoji(3, MakeCellDef(""))
                    '8行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_倉庫"))
                    PO_Joken.AddHyoji(2, MakeCellDef("材_倉庫"))
                    PO_Joken.AddHyoji(3, MakeCellDef("入_倉庫"))
                    '9行目
                    PO_Joken.AddHyoji(1, MakeCellDef("状況"))
                    PO_Joken.AddHyoji(2, MakeCellDef("材_原区"))
                    PO_Joken.AddHyoji(3, MakeCellDef("入_原区"))
                    '10行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_員数"))
                    PO_Joken.AddHyoji(2, MakeCellDef("材_員数"))
                    PO_Joken.AddHyoji(3, MakeCellDef("入_員数"))
                    '11行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_重量"))
                    PO_Joken.AddHyoji(2, MakeCellDef("材_重量"))
                    PO_Joken.AddHyoji(3, MakeCellDef("入_重量"))
                    '12行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_員数単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("材_単価"))
                    PO_Joken.AddHyoji(3, MakeCellDef("入_単価"))
                    '13行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_重量単価"))
                    PO_Joken.AddHyoji(2, MakeCellDef("材_金額"))
                    PO_Joken.AddHyoji(3, MakeCellDef("入_金額"))
                    '14行目
                    PO_Joken.AddHyoji(1, MakeCellDef("完_金額"))
                    PO_Joken.AddHyoji(2, MakeCellDef(""))
                    PO_Joken.AddHyoji(3, MakeCellDef(""))

                ' A single-line detail preset, sorted by 完成品 and then by 伝票No.
                Case "完成品明細表"
                    PO_Joken.JokenNm = "完成品明細表"
                    PO_Joken.DesignSheetNm = "完成品明細表"

                    PO_Joken.PageRowCount = 58
                    PO_Joken.DataStartLine = 10

                    PO_Joken.Key(1) = "完成品"      '第１キー
                    PO_Joken.Key(2) = "伝票No"      '第２キー
                    PO_Joken.Key(3) = ""            '第３キー

                    PO_Joken.LineCount = 1                    '行数

                    If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = FK01.gstrInpJigyou
                    End If

                    PO_Joken.AddHyoji(1, MakeCellDef("完成品ｺｰﾄﾞ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("完成品名"))
                    PO_Joken.AddHyoji(1, MakeCellDef("完成日"))
                    PO_Joken.AddHyoji(1, MakeCellDef("状況"))
                    PO_Joken.AddHyoji(1, MakeCellDef("完_寸法１"))
                    PO_Joken.AddHyoji(1, MakeCellDef("完_寸法２"))
                    PO_Joken.AddHyoji(1, MakeCellDef("完_長さ"))
                    PO_Joken.AddHyoji(1, MakeCellDef("完_倉庫"))
                    PO_Joken.AddHyoji(1, MakeCellDef("完_員数"))
                    PO_Joken.AddHyoji(1, MakeCellDef("完_重量"))
                    PO_Joken.AddHyoji(1, MakeCellDef("完_員数単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("完_重量単価"))
                    PO_Joken.AddHyoji(1, MakeCellDef("完_金額"))

                ' The totals presets add no display cells. Instead they set progress-state
                ' filters, SyukeiGokei and a GokeiType. All four share the design sheet 生産合計表 and
                ' differ only in keys, flags and GokeiType.
                Case "完成品合計表"
                    PO_Joken.JokenNm = "完成品合計表"
                    PO_Joken.DesignSheetNm = "生産合計表"

                    ' The totals sheet places data higher: 57 rows per page, starting at row 8,
                    ' against 58 and 10 for the detail presets.
                    PO_Joken.PageRowCount = 57
                    PO_Joken.DataStartLine = 8

                    PO_Joken.Key(1) = "完成品"        '第１キー
                    ' The completed-product total uses 完成日 as its second key. The three
                    ' detail-product totals below use 開始日.
                    PO_Joken.Key(2) = "完成日"        '第２キー
                    PO_Joken.Key(3) = ""              '第３キー

                    ' Only the 完成 state is enabled here and in 構成品合計表. 材料合計表 and 入庫合計表 also enable
                    ' 開始.
                    PO_Joken.PrdState_Mi = False        '進捗状況  未登録
                    PO_Joken.PrdState_Start = False     '           開始
                    PO_Joken.PrdState_Finish = True     '           完成

                    If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = FK01.gstrInpJigyou
                    End If

                    PO_Joken.SyukeiGokei = True   '集計区分
                    ' GokeiType is the only assignment that separates this preset from 構成品合計表
                    ' apart from Key(1), Key(2) and the name.
                    PO_Joken.GokeiType = CellDefinitions.enmGokeiType.Kansei

                Case "構成品合計表"
                    PO_Joken.JokenNm = "構成品合計表"
                    PO_Joken.DesignSheetNm = "生産合計表"

                    PO_Joken.PageRowCount = 57
                    PO_Joken.DataStartLine = 8

                    ' The first key 明細商品 is one of the sort entries offered by SetSortCombo.
                    PO_Joken.Key(1) = "明細商品"
                    PO_Joken.Key(2) = "開始日"        '第２キー
                    PO_Joken.Key(3) = ""

                    PO_Joken.PrdState_Mi = False        '進捗状況  未登録
                    PO_Joken.PrdState_Start = False     '           開始
                    PO_Joken.PrdState_Finish = True     '           完成

                    If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = FK01.gstrInpJigyou
                    End If

                    PO_Joken.SyukeiGokei = True   '集計区分
                    PO_Joken.GokeiType = CellDefinitions.enmGokeiType.Kousei

                Case "材料合計表"
                    PO_Joken.JokenNm = "材料合計表"
                    PO_Joken.DesignSheetNm = "生産合計表"

                    PO_Joken.PageRowCount = 57
                    PO_Joken.DataStartLine = 8

                    PO_Joken.Key(1) = "明細商品"        '第１キー
                    PO_Joken.Key(2) = "開始日"          '第２キー
                    PO_Joken.Key(3) = ""

                    PO_Joken.PrdState_Mi = False        '進捗状況  未登録
                    ' Unlike the two totals presets above, this one includes the started state as
                    ' well as the completed one.
                    PO_Joken.PrdState_Start = True      '          開始
                    PO_Joken.PrdState_Finish = True     '          完成

                    If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = FK01.gstrInpJigyou
                    End If

                    PO_Joken.SyukeiGokei = True   '集計区分
                    PO_Joken.GokeiType = CellDefinitions.enmGokeiType.Zairyo

                Case "入庫合計表"
                    PO_Joken.JokenNm = "入庫合計表"
                    PO_Joken.DesignSheetNm = "生産合計表"

                    PO_Joken.PageRowCount = 57
                    PO_Joken.DataStartLine = 8

                    PO_Joken.Key(1) = "明細商品"
                    PO_Joken.Key(2) = "開始日"          '第２キー
                    PO_Joken.Key(3) = ""

                    PO_Joken.PrdState_Mi = False        '進捗状況  未登録
                    PO_Joken.PrdState_Start = True      '          開始
                    PO_Joken.PrdState_Finish = True     '          完成

                    If FK01.gunyKNSK_INIT_JIGYOU = FKDef.genmKnskInitJigyou.LoginJigyou Then
                        PO_Joken.JigyouCd = FK01.gstrInpJigyou
                    End If

                    PO_Joken.SyukeiGokei = True   '集計区分
                    ' 入庫合計表 has the same keys and flags as 材料合計表; only the name and GokeiType
                    ' differ.
                    PO_Joken.GokeiType = CellDefinitions.enmGokeiType.Nyuko    '入庫

                Case Else
                    ' An unknown name leaves the result at -255 with this message. PO_Joken has
                    ' still been reset by Initialize.
                    PO_ErrMsg = "指定されたデフォルト条件はありません"
                    Exit Try
            End Select

            Return 0

        Catch ex As Exception
            ' GetFrame(0) of a StackTrace built here is the current method, so the message ends
            ' with the declaring type name and SetDefaultJoken.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' Fills three combos with one sort-key list. Only combos 2 and 3 get a leading blank entry, so
    ''' the first combo cannot select an empty key from its list. Errors are shown in a message box
    ''' titled 生産明細表 rather than returned to the caller.
    ''' </summary>
    Sub SetSortCombo(ByRef PO_Combo1 As Ctl_GcColorCombo, ByRef PO_Combo2 As Ctl_GcColorCombo, ByRef PO_Combo3 As Ctl_GcColorCombo)
        Dim ErrMsg As String = ""
        Dim CCombo As Ctl_GcColorCombo

        Try
            ' The loop maps ii 1, 2 and 3 to the three parameters. Case Else covers 3, so the same
            ' With block fills each combo.
            For ii As Integer = 1 To 3

                Select Case ii
                    Case 1
                        CCombo = PO_Combo1
                    Case 2
                        CCombo = PO_Combo2
                    Case Else
                        CCombo = PO_Combo3
                End Select


                With CCombo
                    ' Clearing first means that calling this method again rebuilds the list rather
                    ' than appending duplicates.
                    .Items.Clear()
                    If ii <> 1 Then
                        ' The blank entry goes in before all others, so it sits at index 0 in
                        ' combos 2 and 3.
                        .AddList("", "")
                    End If
                    ' Each entry uses the same text for its two arguments. These strings include
                    ' the key names that SetDefaultJoken assigns to Key(1) to Key(3), such as 完成品,
                    ' 伝票No, 明細商品, 開始日 and 完成日.
                    .AddList("完成品", "完成品")
                    .AddList("伝票No", "伝票No")
                    .AddList("受注No", "受注No")
                    .AddList("伝票日付", "伝票日付")
                    .AddList("状況", "状況")
                    .AddList("完成予定日", "完成予定日")
                    .AddList("開始日", "開始日")
                    .AddList("完成日", "完成日")
                    .AddList("完成品倉庫", "完成品倉庫")
                    .AddList("担当者", "担当者")
                    .AddList("明細商品", "明細商品")
                    .AddList("完成品カナ名", "完成品カナ名")
                    ' The labels come from the six classification names in FK01. If one
                    ' is empty, the entry reads just "完成品" and duplicates the first item.
                    .AddList("完成品" + FK01.gstrHIN_BNR1, "完成品" + FK01.gstrHIN_BNR1)
                    .AddList("完成品" + FK01.gstrHIN_BNR2, "完成品" + FK01.gstrHIN_BNR2)
                    .AddList("完成品" + FK01.gstrHIN_BNR3, "完成品" + FK01.gstrHIN_BNR3)
                    .AddList("完成品" + FK01.gstrHIN_BNR4, "完成品" + FK01.gstrHIN_BNR4)
                    .AddList("完成品" + FK01.gstrHIN_BNR5, "完成品" + FK01.gstrHIN_BNR5)
                    .AddList("完成品" + FK01.gstrHIN_BNR6, "完成品" + FK01.gstrHIN_BNR6)
                End With
            Next

            ' Index 0 selects 完成品 in the first combo and the blank entry in combos 2 and 3. If the
            ' loop throws, these lines are skipped and the selections stay as they were.
            PO_Combo1.SelectedIndex = 0
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            ErrMsg = ex.Message + vbCrLf + vbCrLf +
                        st.GetMethod().ReflectedType.ToString() + vbCrLf +
                        st.GetMethod().Name
        Finally
            ' ErrMsg is non-empty only when the Catch block ran, so the message box appears only
            ' on an exception.
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

End Module
