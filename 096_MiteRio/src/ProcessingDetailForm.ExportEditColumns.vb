' Fills the shared list FK12.gusrFK12_ColEdit with descriptors for the processing-detail Excel
' export, one descriptor per output column. Each descriptor pairs a Japanese heading with a SQL
' select fragment, the result column name that fragment yields, an Excel data type and, for
' numeric columns, a format string with a decimal-digit count. Entries come in a fixed order:
' header fields from alias HD, then line fields from alias BD, then lookups from the master
' aliases (M52, M51_1 to M51_6, M11 and others). Several headings and formats are read from FK01
' settings when the method runs, so those settings must already hold their final values before it
' is called.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Public Class ProcessingDetailForm
    Inherits FRM_COM01_001

#Region "メソッド Excel出力"

    ''' <summary>
    ''' Rebuilds the column list from scratch each time it runs. The list order is the insertion
    ''' order below, so moving a block moves that column relative to the others. Every SqlColNm
    ''' fragment names a table alias (HD, BD, M68, M29, M20, M42, C06, M50, M52, M51_1 to M51_6,
    ''' M11), so any query that selects these fragments has to define every one of those aliases.
    ''' </summary>
    Private Sub SubSetExportCol_Edit()
        ' Assigning a new list drops whatever the shared field held before, so a second call
        ' yields the same columns again instead of doubling them.
        FK12.gusrFK12_ColEdit = New List(Of FK12.gtypExpCol)
        ' One variable is reused for every column, and each entry below is filled only after a
        ' fresh New.
        Dim typCol As FK12.gtypExpCol

        ' Starting each entry with New means FormatStr and SyosuKeta set on an earlier column
        ' never carry into the next one. Only the numeric columns further down set those two
        ' fields.
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "伝票No"
        typCol.SqlColNm = "HD.DEN_NO "
        ' SaveColNm is the result column name the fragment produces. For a plain column it is the
        ' column name without its alias prefix, and for an expression it matches the name after
        ' AS, as with KAKOU_FL below.
        typCol.SaveColNm = "DEN_NO"
        ' Codes, names and dates are tagged xlText. Counts, measures and amounts further down are
        ' tagged xlGeneral instead.
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "受注No"
        typCol.SqlColNm = "HD.JYU_NO"
        typCol.SaveColNm = "JYU_NO"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)

        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "加工先ｺｰﾄﾞ"
        typCol.SqlColNm = "HD.SIRSK_CD"
        typCol.SaveColNm = "SIRSK_CD"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "加工先名１"
        typCol.SqlColNm = "HD.SIRSK_NM1"
        typCol.SaveColNm = "SIRSK_NM1"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "加工先名２"
        typCol.SqlColNm = "HD.SIRSK_NM2"
        typCol.SaveColNm = "SIRSK_NM2"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "加工区分"
        ' The enum value is joined into the SQL text, and VB converts an enum to its numeric value
        ' when it is concatenated with a string. If IRAISyo were 1, the fragment would read "CASE
        ' HD.KAKOU_FL WHEN 1 THEN '依頼' ELSE '実績' END". Every other value, NULL included, falls to
        ' the ELSE label.
        typCol.SqlColNm = "CASE HD.KAKOU_FL WHEN " & FK12.enmKAKOU_FL.IRAISyo & " THEN '依頼' ELSE '実績' END AS KAKOU_FL"
        typCol.SaveColNm = "KAKOU_FL"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "材料種別"
        ' Same pattern as the column above. Only the JISYA value shows '自社', and every other value
        ' shows '賃加工'.
        typCol.SqlColNm = "CASE HD.ZAI_SYU_FL WHEN " & FK12.enmZAISHU_FL.JISYA & " THEN '自社' ELSE '賃加工' END AS ZAI_SYU_FL"
        typCol.SaveColNm = "ZAI_SYU_FL"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "加工種別ｺｰﾄﾞ"
        typCol.SqlColNm = "HD.KAKOUSYU_CD"
        typCol.SaveColNm = "KAKOUSYU_CD"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "加工種別名"
        ' ISNULL turns a missing lookup name into an empty string, so the cell stays blank instead
        ' of holding NULL. The same wrapping is used for the other lookup names below (M29, M20,
        ' M42, C06, M50, M52).
        typCol.SqlColNm = "ISNULL(M68.KAKOUSYU_NM,'') AS KAKOUSYU_NM"
        typCol.SaveColNm = "KAKOUSYU_NM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "スクラップ区分"
        ' SCRAP_FL has no alias prefix here, so the name must resolve to exactly one column among
        ' the query's tables. A value equal to HOUKATU shows '算出しない', and any other value shows
        ' '算出する'.
        typCol.SqlColNm = "CASE SCRAP_FL WHEN " & FK12.enmSCRAP_FL.HOUKATU & " THEN '算出しない' ELSE '算出する' END AS SCRAP_FL"
        typCol.SaveColNm = "SCRAP_FL"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "担当者ｺｰﾄﾞ"
        typCol.SqlColNm = "HD.TAN_CD"
        typCol.SaveColNm = "TAN_CD"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "担当者略名"
        typCol.SqlColNm = "ISNULL(M29.TAN_RM,'') AS TAN_RM"
        typCol.SaveColNm = "TAN_RM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "事業所ｺｰﾄﾞ"
        typCol.SqlColNm = "HD.JIGYOU_CD"
        typCol.SaveColNm = "JIGYOU_CD"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "事業所略名"
        typCol.SqlColNm = "ISNULL(M20.JIGYOU_RM,'') AS JIGYOU_RM"
        typCol.SaveColNm = "JIGYOU_RM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "ご担当者名"
        typCol.SqlColNm = "HD.GOTANTOU"
        typCol.SaveColNm = "GOTANTOU"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "納入先ｺｰﾄﾞ"
        typCol.SqlColNm = "HD.NOUNYU_CD"
        typCol.SaveColNm = "NOUNYU_CD"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "納入先名１"
        typCol.SqlColNm = "HD.NOUNYU_NM1"
        typCol.SaveColNm = "NOUNYU_NM1"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "納入先名２"
        typCol.SqlColNm = "HD.NOUNYU_NM2"
        typCol.SaveColNm = "NOUNYU_NM2"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        ' The date columns DEN_YMD, NOUKI_YMD and KANRYO_YMD stay xlText like the codes, so they
        ' keep whatever form the database returns instead of being given a date type here.
        typCol.JpnColNm = "伝票日付"
        typCol.SqlColNm = "HD.DEN_YMD"
        typCol.SaveColNm = "DEN_YMD"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "納期"
        typCol.SqlColNm = "HD.NOUKI_YMD"
        typCol.SaveColNm = "NOUKI_YMD"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "加工完成日"
        typCol.SqlColNm = "HD.KANRYO_YMD"
        typCol.SaveColNm = "KANRYO_YMD"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)

        typCol = New FK12.gtypExpCol
        ' Each of the twelve remarks headings is "詳細項目_" followed by the matching configured
        ' title. For example, a REMARKS_1 title of "色" would give the heading "詳細項目_色". If a title
        ' setting is empty, the heading is just the prefix.
        typCol.JpnColNm = "詳細項目_" & FK01.gstrKAKOU_REMARKS_1_TITLE
        typCol.SqlColNm = "HD.REMARKS_1"
        typCol.SaveColNm = "REMARKS_1"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "詳細項目_" & FK01.gstrKAKOU_REMARKS_2_TITLE
        typCol.SqlColNm = "HD.REMARKS_2"
        typCol.SaveColNm = "REMARKS_2"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "詳細項目_" & FK01.gstrKAKOU_REMARKS_3_TITLE
        typCol.SqlColNm = "HD.REMARKS_3"
        typCol.SaveColNm = "REMARKS_3"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "詳細項目_" & FK01.gstrKAKOU_REMARKS_4_TITLE
        typCol.SqlColNm = "HD.REMARKS_4"
        typCol.SaveColNm = "REMARKS_4"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "詳細項目_" & FK01.gstrKAKOU_REMARKS_5_TITLE
        typCol.SqlColNm = "HD.REMARKS_5"
        typCol.SaveColNm = "REMARKS_5"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "詳細項目_" & FK01.gstrKAKOU_REMARKS_6_TITLE
        typCol.SqlColNm = "HD.REMARKS_6"
        typCol.SaveColNm = "REMARKS_6"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "詳細項目_" & FK01.gstrKAKOU_REMARKS_7_TITLE
        typCol.SqlColNm = "HD.REMARKS_7"
        typCol.SaveColNm = "REMARKS_7"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "詳細項目_" & FK01.gstrKAKOU_REMARKS_8_TITLE
        typCol.SqlColNm = "HD.REMARKS_8"
        typCol.SaveColNm = "REMARKS_8"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "詳細項目_" & FK01.gstrKAKOU_REMARKS_9_TITLE
        typCol.SqlColNm = "HD.REMARKS_9"
        typCol.SaveColNm = "REMARKS_9"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "詳細項目_" & FK01.gstrKAKOU_REMARKS_10_TITLE
        typCol.SqlColNm = "HD.REMARKS_10"
        typCol.SaveColNm = "REMARKS_10"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "詳細項目_" & FK01.gstrKAKOU_REMARKS_11_TITLE
        typCol.SqlColNm = "HD.REMARKS_11"
        typCol.SaveColNm = "REMARKS_11"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "詳細項目_" & FK01.gstrKAKOU_REMARKS_12_TITLE
        typCol.SqlColNm = "HD.REMARKS_12"
        typCol.SaveColNm = "REMARKS_12"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)

        ' From this point the fragments come mainly from the line alias BD and from master lookups
        ' instead of the header alias HD.
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "加工先略名"
        typCol.SqlColNm = "ISNULL(M42.SIRSK_RM,'') AS SIRSK_RM"
        typCol.SaveColNm = "SIRSK_RM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "伝区ｺｰﾄﾞ"
        ' The code column comes from BD, while its short name on the next entry is looked up
        ' through alias C06 and blanked when missing.
        typCol.SqlColNm = "BD.DENKU_CD"
        typCol.SaveColNm = "DENKU_CD"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "伝区略名"
        typCol.SqlColNm = "ISNULL(C06.DENKU_RM,'') AS DENKU_RM"
        typCol.SaveColNm = "DENKU_RM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "グルーフ゜No"
        typCol.SqlColNm = "BD.GROUP_NO"
        typCol.SaveColNm = "GROUP_NO"
        ' Group number and lot sequence are the only non-measure BD fields tagged xlGeneral. The
        ' other BD identifiers, such as HIN_CD and LOT_NO, stay xlText.
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "商品ｺｰﾄﾞ"
        typCol.SqlColNm = "BD.HIN_CD"
        typCol.SaveColNm = "HIN_CD"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "LotNo"
        typCol.SqlColNm = "BD.LOT_NO"
        typCol.SaveColNm = "LOT_NO"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "Lot連番"
        typCol.SqlColNm = "BD.LOT_RENBAN"
        typCol.SaveColNm = "LOT_RENBAN"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "品名"
        typCol.SqlColNm = "BD.HIN_NM1"
        typCol.SaveColNm = "HIN_NM1"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        ' The heading comes from FK01.gstrKIKAKU_TITLE, so it follows that setting rather
        ' than a fixed label.
        typCol.JpnColNm = FK01.gstrKIKAKU_TITLE
        typCol.SqlColNm = "BD.KIKAKU"
        typCol.SaveColNm = "KIKAKU"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        ' Dimensions use a SyosuKeta fixed at 2 while the format string comes from FK01. If
        ' gstrFmtSunpouSyosuDisp changes its digits, change this value too.
        typCol.JpnColNm = "寸法１"
        typCol.SqlColNm = "BD.SUNPOU_1"
        typCol.SaveColNm = "SUNPOU_1"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        typCol.SyosuKeta = 2
        FK12.gusrFK12_ColEdit.Add(typCol)
        ' The tolerances of dimension 1 set neither FormatStr nor SyosuKeta, so they keep the
        ' defaults of a new entry, unlike the tolerances of dimension 2 and the length.
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "寸法１公差（＋）"
        typCol.SqlColNm = "BD.KOUSA_1_P"
        typCol.SaveColNm = "KOUSA_1_P"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "寸法１公差（－）"
        typCol.SqlColNm = "BD.KOUSA_1_N"
        typCol.SaveColNm = "KOUSA_1_N"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "寸法２"
        typCol.SqlColNm = "BD.SUNPOU_2"
        typCol.SaveColNm = "SUNPOU_2"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        typCol.SyosuKeta = 2
        FK12.gusrFK12_ColEdit.Add(typCol)
        ' Tolerances pair FK01.gstrFmtKousaSyosuDisp with a fixed SyosuKeta of 3, so a change to
        ' that format's digits needs this number changed as well. This applies to the dimension 2
        ' and length tolerances alike.
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "寸法２公差（＋）"
        typCol.SqlColNm = "BD.KOUSA_2_P"
        typCol.SaveColNm = "KOUSA_2_P"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtKousaSyosuDisp
        typCol.SyosuKeta = 3
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "寸法２公差（－）"
        typCol.SqlColNm = "BD.KOUSA_2_N"
        typCol.SaveColNm = "KOUSA_2_N"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtKousaSyosuDisp
        typCol.SyosuKeta = 3
        FK12.gusrFK12_ColEdit.Add(typCol)
        ' The length column reads SUNPOU_4 and uses the same dimension format and fixed digit
        ' count as dimensions 1 and 2.
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "長さ"
        typCol.SqlColNm = "BD.SUNPOU_4"
        typCol.SaveColNm = "SUNPOU_4"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        typCol.SyosuKeta = 2
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "長さ公差（＋）"
        typCol.SqlColNm = "BD.KOUSA_4_P"
        typCol.SaveColNm = "KOUSA_4_P"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtKousaSyosuDisp
        typCol.SyosuKeta = 3
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "長さ公差（－）"
        typCol.SqlColNm = "BD.KOUSA_4_N"
        typCol.SaveColNm = "KOUSA_4_N"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtKousaSyosuDisp
        typCol.SyosuKeta = 3
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "単位重量"
        ' Unit weight uses a SyosuKeta fixed at 6 beside a format string from FK01. Keep the
        ' two consistent.
        typCol.SqlColNm = "BD.TANI_JUR"
        typCol.SaveColNm = "TANI_JUR"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtTaniJurSyosuDisp
        typCol.SyosuKeta = 6
        FK12.gusrFK12_ColEdit.Add(typCol)
        ' Quantity, weight and unit price take their digit count from FK01 alongside the format
        ' string, so format and digits come from the same settings and stay in step.
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "員数"
        typCol.SqlColNm = "BD.INSU"
        typCol.SaveColNm = "INSU"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtSurSyosuDisp
        typCol.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "重量"
        typCol.SqlColNm = "BD.JUR"
        typCol.SaveColNm = "JUR"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtJurSyosuDisp
        typCol.SyosuKeta = FK01.gKetaJUR_SYOSU_DISP
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "単位"
        typCol.SqlColNm = "BD.SUR_TANI_NM"
        typCol.SaveColNm = "SUR_TANI_NM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        ' The cost-price category is passed through as its stored value, with no CASE mapping to a
        ' label like the flags above.
        typCol.JpnColNm = "原単価区分"
        typCol.SqlColNm = "BD.G_TANKA_KBN"
        typCol.SaveColNm = "G_TANKA_KBN"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "原単価"
        typCol.SqlColNm = "BD.GENTANKA"
        typCol.SaveColNm = "GENTANKA"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtTankaSyosuDisp
        typCol.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
        FK12.gusrFK12_ColEdit.Add(typCol)

        ' The cost amount has a fixed format and no SyosuKeta. "#,##0" groups thousands and shows
        ' no decimals, so 1234567.4 would read 1,234,567.
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "原価"
        typCol.SqlColNm = "BD.GENKA"
        typCol.SaveColNm = "GENKA"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = "#,##0"
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "備考"
        typCol.SqlColNm = "BD.BIKOU"
        typCol.SaveColNm = "BIKOU"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "倉庫ｺｰﾄﾞ"
        typCol.SqlColNm = "BD.SOUKO_CD"
        typCol.SaveColNm = "SOUKO_CD"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "倉庫略名"
        ' The warehouse short name comes through alias M50 and is blanked with ISNULL when no name
        ' is found.
        typCol.SqlColNm = "ISNULL(M50.SOUKO_RM,'') AS SOUKO_RM"
        typCol.SaveColNm = "SOUKO_RM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)

        typCol = New FK12.gtypExpCol
        ' The product short name and the six category codes come from alias M52. Each category
        ' name comes from its own alias, M51_1 to M51_6, so every level needs its own join on that
        ' master.
        typCol.JpnColNm = "商品略名"
        typCol.SqlColNm = "ISNULL(M52.HIN_RM,'') AS HIN_RM"
        typCol.SaveColNm = "HIN_RM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        ' Category headings join the configured category label with "ｺｰﾄﾞ" or "名", so the six
        ' levels follow FK01.gstrHIN_BNR1 to gstrHIN_BNR6.
        typCol.JpnColNm = FK01.gstrHIN_BNR1 + "ｺｰﾄﾞ"
        typCol.SqlColNm = "ISNULL(M52.HIN_BNR_CD1,'') AS HIN_BNR_CD1"
        typCol.SaveColNm = "HIN_BNR_CD1"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = FK01.gstrHIN_BNR1 + "名"
        ' The code column reads HIN_BNR_CD1 from M52, and the name is taken from M51_1 under the
        ' alias HIN_BNR_NM1. The number suffix keeps the six same-named HIN_BNR_NM results apart.
        typCol.SqlColNm = "ISNULL(M51_1.HIN_BNR_NM,'') AS HIN_BNR_NM1"
        typCol.SaveColNm = "HIN_BNR_NM1"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = FK01.gstrHIN_BNR2 + "ｺｰﾄﾞ"
        typCol.SqlColNm = "ISNULL(M52.HIN_BNR_CD2,'') AS HIN_BNR_CD2"
        typCol.SaveColNm = "HIN_BNR_CD2"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = FK01.gstrHIN_BNR2 + "名"
        typCol.SqlColNm = "ISNULL(M51_2.HIN_BNR_NM,'') AS HIN_BNR_NM2"
        typCol.SaveColNm = "HIN_BNR_NM2"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = FK01.gstrHIN_BNR3 + "ｺｰﾄﾞ"
        typCol.SqlColNm = "ISNULL(M52.HIN_BNR_CD3,'') AS HIN_BNR_CD3"
        typCol.SaveColNm = "HIN_BNR_CD3"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = FK01.gstrHIN_BNR3 + "名"
        typCol.SqlColNm = "ISNULL(M51_3.HIN_BNR_NM,'') AS HIN_BNR_NM3"
        typCol.SaveColNm = "HIN_BNR_NM3"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = FK01.gstrHIN_BNR4 + "ｺｰﾄﾞ"
        typCol.SqlColNm = "ISNULL(M52.HIN_BNR_CD4,'') AS HIN_BNR_CD4"
        typCol.SaveColNm = "HIN_BNR_CD4"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = FK01.gstrHIN_BNR4 + "名"
        typCol.SqlColNm = "ISNULL(M51_4.HIN_BNR_NM,'') AS HIN_BNR_NM4"
        typCol.SaveColNm = "HIN_BNR_NM4"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = FK01.gstrHIN_BNR5 + "ｺｰﾄﾞ"
        typCol.SqlColNm = "ISNULL(M52.HIN_BNR_CD5,'') AS HIN_BNR_CD5"
        typCol.SaveColNm = "HIN_BNR_CD5"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = FK01.gstrHIN_BNR5 + "名"
        typCol.SqlColNm = "ISNULL(M51_5.HIN_BNR_NM,'') AS HIN_BNR_NM5"
        typCol.SaveColNm = "HIN_BNR_NM5"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = FK01.gstrHIN_BNR6 + "ｺｰﾄﾞ"
        typCol.SqlColNm = "ISNULL(M52.HIN_BNR_CD6,'') AS HIN_BNR_CD6"
        typCol.SaveColNm = "HIN_BNR_CD6"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = FK01.gstrHIN_BNR6 + "名"
        typCol.SqlColNm = "ISNULL(M51_6.HIN_BNR_NM,'') AS HIN_BNR_NM6"
        typCol.SaveColNm = "HIN_BNR_NM6"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "Lot区分"
        ' Only the NOMAL value shows '通常商品'. Any other value, including NULL from a missing
        ' product row, reaches the ELSE branch and shows 'LOT商品'.
        typCol.SqlColNm = "ISNULL(CASE M52.LOT_FL WHEN " & FK12.enmLOT_FL.NOMAL & " THEN '通常商品' ELSE 'LOT商品' END ,'') AS LOT_FL"
        typCol.SaveColNm = "LOT_FL"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(typCol)
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "比重"
        ' The specific gravity defaults to 0 instead of an empty string, so the column stays
        ' numeric for its xlGeneral type even when no M11 row matches.
        typCol.SqlColNm = "ISNULL(M11.HIJYU,0) AS HIJYU"
        typCol.SaveColNm = "HIJYU"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        FK12.gusrFK12_ColEdit.Add(typCol)

    End Sub

#End Region

End Class
