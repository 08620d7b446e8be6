' Builds the display definition for one grid column from an item ID. MakeCellDef creates a
' CellDef, resets it with Initialize, and sets the ID and caption to the given key. A single
' Select Case then fills in the source field name, cell type, width and sometimes a date format.
' The cases come in parallel groups: header items, 完_ finished-goods columns on HD_ fields, detail
' items, and the 構_, 材_ and 入_ groups on K_, Z_ and N_ fields. A few captions are read from
' module-level globals at call time. A key with no matching case brings up a message box but still
' returns a definition.
Partial Module CellDefinitions

    ''' <summary>
    ''' 指示された項目IDのセルにのプロパティを返す
    ''' </summary>
    ''' <param name="PI_KoumokuID">項目ID</param>
    Public Function MakeCellDef(ByVal PI_KoumokuID As String) As CellDef
        ' Initialize runs before any property is set, so each case only writes what differs.
        ' Whatever a case leaves alone keeps the value Initialize gave it. For example, "状況" sets
        ' only fieldNm and cellWidth, so its cellType and format stay at those values.
        Dim udtWk As New CellDef
        udtWk.Initialize()

        ' ID and JpnNm both start as the key itself, and JpnNm is the caption most cases keep.
        ' Tracing "伝票No": ID and JpnNm are "伝票No", fieldNm is DEN_NO, cellType is RightTxt and
        ' cellWidth is 70.
        udtWk.ID = PI_KoumokuID
        udtWk.JpnNm = PI_KoumokuID
        ' The key must equal one of the case labels to get a field mapping. Several labels use
        ' half-width katakana, such as ｺｰﾄﾞ, so callers must spell keys exactly as the labels are
        ' written.
        Select Case PI_KoumokuID
            Case "伝票No" '15
                udtWk.fieldNm = "DEN_NO"
                ' RightTxt is set only on the identifier-style columns DEN_NO, JYU_NO_LINE_NO,
                ' HD_LOT_RENBAN and LINE_NO. Other text columns keep the type Initialize set.
                udtWk.cellType = enmCellType.RightTxt
                udtWk.cellWidth = 70
            Case "伝票日付" '16 - 204
                udtWk.fieldNm = "DEN_YMD"
                udtWk.cellWidth = 84
                ' enmOutFormat.day is set on DEN_YMD, YOTEI_YMD, START_YMD, END_YMD and
                ' JYU_NOUKI_YMD. CHG_YMD under "更新日" gets a width but no format.
                udtWk.format = enmOutFormat.day
            Case "状況" '24
                udtWk.fieldNm = "PRD_STATE_NM"
                udtWk.cellWidth = 80
            Case "完成予定日" '30 - 204
                udtWk.fieldNm = "YOTEI_YMD"
                udtWk.cellWidth = 95
                udtWk.format = enmOutFormat.day
            Case "開始日" '31 - 204
                udtWk.fieldNm = "START_YMD"
                udtWk.cellWidth = 84
                udtWk.format = enmOutFormat.day
            Case "完成日" '32 - 204
                udtWk.fieldNm = "END_YMD"
                udtWk.cellWidth = 84
                udtWk.format = enmOutFormat.day
            Case "受注No-行No" '47 - 204
                udtWk.fieldNm = "JYU_NO_LINE_NO"
                udtWk.cellType = enmCellType.RightTxt
                udtWk.cellWidth = 100
            Case "完成品ｺｰﾄﾞ"  '40
                udtWk.fieldNm = "KANSEIHIN_CD"
                udtWk.cellWidth = 110
            Case "完成品名"  '41 - 204
                udtWk.fieldNm = "KANSEI_HIN_NM"
                udtWk.cellWidth = 150
            Case "完成品略名"
                udtWk.fieldNm = "KANSEI_HIN_RM"  '42
                udtWk.cellWidth = 84
            Case "担当者ｺｰﾄﾞ" '74
                udtWk.fieldNm = "TAN_CD"
                udtWk.cellWidth = 40
            Case "担当者名" '75
                udtWk.fieldNm = "TAN_RM"
                udtWk.cellWidth = 90
            Case "事業所略名" '72
                udtWk.fieldNm = "JIGYOU_RM"
                udtWk.cellWidth = 90

                '完成品
            Case "完_倉庫" '87
                ' The 完_ group binds to HD_-prefixed fields. The later 構_, 材_ and 入_ groups repeat
                ' the same layout on K_, Z_ and N_ fields, so a change to one group's widths or
                ' types usually has a counterpart in the others.
                udtWk.fieldNm = "HD_SOUKO_RM"
                udtWk.cellWidth = 85
            Case "完_寸法１" '88 - 204
                udtWk.fieldNm = "HD_SUNPOU_1"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "完_寸法２" '89 - 173
                udtWk.fieldNm = "HD_SUNPOU_2"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "完_寸法３" '90 - 173
                udtWk.fieldNm = "HD_SUNPOU_3"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "完_長さ" '91 - 082, 可変: 11
                ' The 長さ item is stored in the fourth dimension field, HD_SUNPOU_4, and shares
                ' enmCellType.Sunpou with the three 寸法 columns. The 構_, 材_ and 入_ groups do the
                ' same with their own _SUNPOU_4 fields.
                udtWk.fieldNm = "HD_SUNPOU_4"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "完_単位重量" '92 - 080
                udtWk.fieldNm = "HD_TANI_JUR"
                udtWk.cellType = enmCellType.TaniJur
                udtWk.cellWidth = 85
            Case "完_LOTNo" '94 - 15
                ' This key and "LOTNo" in the detail section both bind to HD_LOT_NO. Likewise,
                ' "完_LOT連番" and "LOT連番" both bind to HD_LOT_RENBAN, so either key yields a column
                ' showing the same data.
                udtWk.fieldNm = "HD_LOT_NO"
                udtWk.cellWidth = 110
            Case "完_LOT連番" '95 - 204
                udtWk.fieldNm = "HD_LOT_RENBAN"
                udtWk.cellType = enmCellType.RightTxt
                udtWk.cellWidth = 110
            Case "完_員数" '97 - 001, 新設
                udtWk.fieldNm = "HD_INSU"
                udtWk.cellType = enmCellType.Sur
                udtWk.cellWidth = 85
            Case "完_重量" '98 - 080, 新設
                udtWk.fieldNm = "HD_JUR"
                udtWk.cellType = enmCellType.Jur
                udtWk.cellWidth = 85
            Case "完_員数単価" '99 - 081 - 204
                ' Both 完_ unit-price columns are 100 wide, while the Tnk columns in the 構_, 材_, 入_
                ' and 受注 groups are 85.
                udtWk.fieldNm = "HD_INSU_TANKA"
                udtWk.cellType = enmCellType.Tnk
                udtWk.cellWidth = 100
            Case "完_重量単価" '100 - 081 - 204
                udtWk.fieldNm = "HD_JUR_TANKA"
                udtWk.cellType = enmCellType.Tnk
                udtWk.cellWidth = 100
            Case "完_金額" '104 - 012
                udtWk.fieldNm = "HD_KIN"
                udtWk.cellType = enmCellType.Kin
                udtWk.cellWidth = 85

            Case "メモ" '110
                udtWk.fieldNm = "MEMO"
                udtWk.cellWidth = 150


                '明細
            Case "行No" '118 - 204
                udtWk.fieldNm = "LINE_NO"
                udtWk.cellType = enmCellType.RightTxt
                udtWk.cellWidth = 54
            Case "商品ｺｰﾄﾞ" '119
                udtWk.fieldNm = "HIN_CD"
                udtWk.cellWidth = 110
            Case "品名" '120 - 001
                udtWk.fieldNm = "HIN_NM1"
                udtWk.cellWidth = 150
            Case "商品略名" '121
                udtWk.fieldNm = "HIN_RM"
                udtWk.cellWidth = 84
            Case "型番・規格" '122 - 001
                ' The caption comes from gstrKIKAKU_TITLE as it stands when MakeCellDef runs, so
                ' that global must be set first. Otherwise the column shows whatever the global
                ' held at the time. A definition built earlier keeps its old caption.
                udtWk.JpnNm = gstrKIKAKU_TITLE
                udtWk.fieldNm = "KIKAKU"
                udtWk.cellWidth = 110
            Case "LOTNo" '125 - 015, 新設
                udtWk.fieldNm = "HD_LOT_NO"
                udtWk.cellWidth = 110
            Case "LOT連番" '126 - 204, 新設
                udtWk.fieldNm = "HD_LOT_RENBAN"
                udtWk.cellType = enmCellType.RightTxt
                udtWk.cellWidth = 110
            Case "備考" '144 - 001
                udtWk.fieldNm = "BIKOU"
                udtWk.cellWidth = 150
            Case "仕入先" '149 - 001
                udtWk.fieldNm = "SIRSK_RM"
                udtWk.cellWidth = 150
            Case "種別" '152
                udtWk.fieldNm = "HIN_SYU_RM"
                udtWk.cellWidth = 75
            Case "単位" '154
                udtWk.fieldNm = "TANI_NM"
                udtWk.cellWidth = 60
            Case "構成数" '158 - 001, 新設
                ' This item sits among the detail keys but binds to a K_-prefixed field, the same
                ' prefix as the 構_ group.
                udtWk.fieldNm = "K_KOUSEI_INSU"
                udtWk.cellType = enmCellType.Sur
                udtWk.cellWidth = 85
            Case "ﾏｰｸ" '161 - 40
                ' "ﾏｰｸ" binds to CHECK_MK and keeps Initialize's cell type, like the other plain
                ' text columns.
                udtWk.fieldNm = "CHECK_MK"
                udtWk.cellWidth = 60

                '構成品
            Case "構_倉庫" '163
                ' In each of the 構_, 材_ and 入_ groups the warehouse column is 80 wide and the 原区
                ' column is 60 with no cell type. Every other column in those groups is 85 wide,
                ' typed Sunpou, TaniJur, Sur, Jur, Tnk or Kin by role.
                udtWk.fieldNm = "K_SOUKO_RM"
                udtWk.cellWidth = 80
            Case "構_寸法１" '164 - 082
                udtWk.fieldNm = "K_SUNPOU_1"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "構_寸法２" '165 - 173
                udtWk.fieldNm = "K_SUNPOU_2"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "構_寸法３" '166 - 173
                udtWk.fieldNm = "K_SUNPOU_3"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "構_長さ" '167 - 82, 可変: 11
                udtWk.fieldNm = "K_SUNPOU_4"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "構_単位重量" '168 - 080
                udtWk.fieldNm = "K_TANI_JUR"
                udtWk.cellType = enmCellType.TaniJur
                udtWk.cellWidth = 85
            Case "構_員数" '170 - 001
                udtWk.fieldNm = "K_INSU"
                udtWk.cellType = enmCellType.Sur
                udtWk.cellWidth = 85
            Case "構_重量" '171 - 080
                udtWk.fieldNm = "K_JUR"
                udtWk.cellType = enmCellType.Jur
                udtWk.cellWidth = 85
            Case "構_原区" '172
                udtWk.fieldNm = "K_G_TANKA_KBN"
                udtWk.cellWidth = 60
            Case "構_単価" '173 - 81
                udtWk.fieldNm = "K_TANKA"
                udtWk.cellType = enmCellType.Tnk
                udtWk.cellWidth = 85
            Case "構_金額" '174 - 12
                udtWk.fieldNm = "K_KIN"
                udtWk.cellType = enmCellType.Kin
                udtWk.cellWidth = 85

                '在庫品
            Case "材_倉庫" '176
                ' The 材_ group mirrors 構_ column for column, with Z_ in place of K_ in every field
                ' name.
                udtWk.fieldNm = "Z_SOUKO_RM"
                udtWk.cellWidth = 80
            Case "材_寸法１" '177 - 82
                udtWk.fieldNm = "Z_SUNPOU_1"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "材_寸法２" '178 - 173
                udtWk.fieldNm = "Z_SUNPOU_2"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "材_寸法３" '179 - 173
                udtWk.fieldNm = "Z_SUNPOU_3"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "材_長さ" '180 - 82
                udtWk.fieldNm = "Z_SUNPOU_4"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "材_単位重量" '181 - 80
                udtWk.fieldNm = "Z_TANI_JUR"
                udtWk.cellType = enmCellType.TaniJur
                udtWk.cellWidth = 85
            Case "材_員数" '183
                udtWk.fieldNm = "Z_INSU"
                udtWk.cellType = enmCellType.Sur
                udtWk.cellWidth = 85
            Case "材_重量" '184
                udtWk.fieldNm = "Z_JUR"
                udtWk.cellType = enmCellType.Jur
                udtWk.cellWidth = 85
            Case "材_原区" '185
                udtWk.fieldNm = "Z_G_TANKA_KBN"
                udtWk.cellWidth = 60
            Case "材_単価" '186 - 81
                udtWk.fieldNm = "Z_TANKA"
                udtWk.cellType = enmCellType.Tnk
                udtWk.cellWidth = 85
            Case "材_金額" '187 - 12
                udtWk.fieldNm = "Z_KIN"
                udtWk.cellType = enmCellType.Kin
                udtWk.cellWidth = 85

                '入荷品
            Case "入_倉庫" '189
                ' The 入_ group mirrors 構_ column for column, with N_ in place of K_ in every field
                ' name.
                udtWk.fieldNm = "N_SOUKO_RM"
                udtWk.cellWidth = 80
            Case "入_寸法１" '190 - 82
                udtWk.fieldNm = "N_SUNPOU_1"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "入_寸法２" '191 - 173
                udtWk.fieldNm = "N_SUNPOU_2"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "入_寸法３" '192 - 173
                udtWk.fieldNm = "N_SUNPOU_3"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "入_長さ" '193 - 82
                udtWk.fieldNm = "N_SUNPOU_4"
                udtWk.cellType = enmCellType.Sunpou
                udtWk.cellWidth = 85
            Case "入_単位重量" '194 - 80
                udtWk.fieldNm = "N_TANI_JUR"
                udtWk.cellType = enmCellType.TaniJur
                udtWk.cellWidth = 85
            Case "入_員数" '196 - 12
                udtWk.fieldNm = "N_INSU"
                udtWk.cellType = enmCellType.Sur
                udtWk.cellWidth = 85
            Case "入_重量" '197 - 12
                udtWk.fieldNm = "N_JUR"
                udtWk.cellType = enmCellType.Jur
                udtWk.cellWidth = 85
            Case "入_原区" '198
                udtWk.fieldNm = "N_G_TANKA_KBN"
                udtWk.cellWidth = 60
            Case "入_単価" '199 - 81
                udtWk.fieldNm = "N_TANKA"
                udtWk.cellType = enmCellType.Tnk
                udtWk.cellWidth = 85
            Case "入_金額" '200 - 12
                udtWk.fieldNm = "N_KIN"
                udtWk.cellType = enmCellType.Kin
                udtWk.cellWidth = 85

            Case "更新日" '40054
                udtWk.fieldNm = "CHG_YMD"
                udtWk.cellWidth = 84
                '商品分類
            Case "商品分類１" ':DEF_HIN_BNR_NM1
                ' Each of the six 商品分類 keys takes its caption from the matching gstrHIN_BNR global
                ' at call time. The key itself only selects the case and stays in ID.
                udtWk.JpnNm = gstrHIN_BNR1
                udtWk.fieldNm = "HIN_BNR_NM1"
                udtWk.cellWidth = 100
            Case "商品分類２" ':DEF_HIN_BNR_NM2
                udtWk.JpnNm = gstrHIN_BNR2
                udtWk.fieldNm = "HIN_BNR_NM2"
                udtWk.cellWidth = 100
            Case "商品分類３" ':DEF_HIN_BNR_NM3
                udtWk.JpnNm = gstrHIN_BNR3
                udtWk.fieldNm = "HIN_BNR_NM3"
                udtWk.cellWidth = 100
            Case "商品分類４" ':DEF_HIN_BNR_NM4
                udtWk.JpnNm = gstrHIN_BNR4
                udtWk.fieldNm = "HIN_BNR_NM4"
                udtWk.cellWidth = 100
            Case "商品分類５" ':DEF_HIN_BNR_NM5
                udtWk.JpnNm = gstrHIN_BNR5
                udtWk.fieldNm = "HIN_BNR_NM5"
                udtWk.cellWidth = 100
            Case "商品分類６" ':DEF_HIN_BNR_NM6
                udtWk.JpnNm = gstrHIN_BNR6
                udtWk.fieldNm = "HIN_BNR_NM6"
                udtWk.cellWidth = 100

            Case "受注員数"
                ' The 受注 columns bind to JYU_ fields and use the same Sur, Jur, Tnk and Kin types
                ' as the item groups. 受注納期 is the only one of them with a date format.
                udtWk.fieldNm = "JYU_INSU"
                udtWk.cellType = enmCellType.Sur
                udtWk.cellWidth = 85
            Case "受注重量"
                udtWk.fieldNm = "JYU_JUR"
                udtWk.cellType = enmCellType.Jur
                udtWk.cellWidth = 85
            Case "受注単価"
                udtWk.fieldNm = "JYU_TANKA"
                udtWk.cellType = enmCellType.Tnk
                udtWk.cellWidth = 85
            Case "受注金額"
                udtWk.fieldNm = "JYU_KIN"
                udtWk.cellType = enmCellType.Kin
                udtWk.cellWidth = 85
            Case "受注納期"
                udtWk.fieldNm = "JYU_NOUKI_YMD"
                udtWk.cellWidth = 84
                udtWk.format = enmOutFormat.day


            ' An empty item name gives a column with no field set beyond Initialize's defaults.
            ' Its caption is empty, so GetData can remove trailing blank columns.
            Case "" ':DEF_SPC
                udtWk.JpnNm = ""
            Case Else
                ' The message box is modal and blocks until dismissed, showing the unknown key
                ' followed by the not-defined text. Execution then continues, and the caller
                ' receives a definition whose ID and JpnNm are the unknown key, with every other
                ' property left at Initialize's values. No error flag is returned.
                MessageBox.Show(PI_KoumokuID & "は定義されていません")
        End Select
        ' Assigning to the function name sets the return value, so each path through the Select
        ' Case, Case Else included, reaches this line and returns udtWk.
        MakeCellDef = udtWk

    End Function

End Module
