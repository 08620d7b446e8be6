Imports FK01
Imports FK12

Partial Public Class ProductionDetailForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Builds the export column list for the production slip: header and finished-product columns
    ''' first, then line columns, then the optional product category columns. The settings that
    ''' include or leave out columns are read when this runs, so a change to them shows only after
    ''' the next call.
    ''' </summary>
    Private Sub SubSetExportCol_Edit()

        ' A fresh list replaces whatever an earlier call built, so running this routine again does
        ' not double the entries. Columns then sit in the list in the order of the Add calls
        ' below.
        gusrFK12_ColEdit = New List(Of FK12.gtypExpCol)

        ' One variable is reused for every column. Each block begins with New so that a FormatStr
        ' or SyosuKeta set for an earlier numeric column does not carry over into the next one.
        Dim usrExpCol As gtypExpCol


        '明細項目ここから=======================================================================>

        '----------------------------------------------------------
        '以下明細項目

        usrExpCol = New gtypExpCol
        ' The finished list holds between 89 and 100 entries. Eighty-nine are added on every call.
        ' Dimension 3 adds four: the header one plus one each in the 構_, 材_ and 入_ sections. LOT
        ' handling set to Need adds two, and each non-empty category title adds one. With
        ' everything switched on the count is 89 + 4 + 2 + 5 = 100.
        usrExpCol.JpnColNm = "生産データNo"
        ' This is a bare column with no alias, so the result column is named DATA_NO, the same as
        ' the saved name.
        usrExpCol.SqlColNm = "H.DATA_NO "
        usrExpCol.SaveColNm = "DATA_NO"
        ' Slip and order numbers are marked xlText, and so are the codes, names, dates and LOT
        ' fields below. Only the quantity, weight, dimension, unit-weight, price and amount
        ' columns, together with the line number, are marked xlGeneral.
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        ' Every entry in this routine sets JpnColNm, SqlColNm, SaveColNm and XlsDataType before
        ' Add. FormatStr and SyosuKeta are set only on the numeric columns, and amount columns set
        ' FormatStr alone.
        usrExpCol.JpnColNm = "生産伝票No"
        usrExpCol.SqlColNm = "H.DEN_NO "
        usrExpCol.SaveColNm = "DEN_NO"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "受注No"
        usrExpCol.SqlColNm = "H.JYU_NO "
        usrExpCol.SaveColNm = "JYU_NO"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        ' The finished product code is read from the header row H, but its short name in the next
        ' column comes from KanHN. The code and its name are therefore taken through different
        ' aliases.
        usrExpCol.JpnColNm = "完成品コード"
        usrExpCol.SqlColNm = "H.KANSEIHIN_CD "
        usrExpCol.SaveColNm = "KANSEIHIN_CD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品略名"
        ' This name has no IsNull wrapper, unlike the warehouse, staff, department, office,
        ' classification, product type and supplier names. A NULL HIN_RM therefore comes through
        ' as NULL rather than as an empty string.
        usrExpCol.SqlColNm = "KanHN.HIN_RM AS HD_HIN_RM "
        usrExpCol.SaveColNm = "HD_HIN_RM"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品倉庫コード"
        ' The header warehouse is saved as HD_SOUKO_CD. The component, material and output
        ' sections each carry their own warehouse, saved as K_SOUKO_CD, Z_SOUKO_CD and N_SOUKO_CD.
        usrExpCol.SqlColNm = "H.SOUKO_CD AS HD_SOUKO_CD "
        usrExpCol.SaveColNm = "HD_SOUKO_CD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品倉庫略名"
        ' IsNull turns a missing warehouse name into an empty string, so the cell is blank instead
        ' of NULL. The other short-name columns use IsNull the same way.
        usrExpCol.SqlColNm = "IsNull(KanSO.SOUKO_RM,'') AS HD_SOUKO_RM "
        usrExpCol.SaveColNm = "HD_SOUKO_RM"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品員数"
        usrExpCol.SqlColNm = "H.INSU AS HD_INSU "
        usrExpCol.SaveColNm = "HD_INSU"
        ' Quantity columns are xlGeneral and carry both a FormatStr and a SyosuKeta. Every
        ' quantity, weight, dimension, unit-weight and price column in this list follows the same
        ' pairing.
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        ' Unlike the dimension columns, quantity and weight columns take their decimal count from
        ' a setting rather than a fixed number. A change to gKetaSUR_SYOSU_DISP therefore reaches
        ' header, component, material and output quantities together.
        usrExpCol.FormatStr = gstrFmtSurSyosuDisp
        usrExpCol.SyosuKeta = gKetaSUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品重量"
        ' The weight is aliased KAN_JUR rather than taking the HD_ prefix used by most header
        ' fields. SaveColNm repeats that alias, so the two strings have to be changed together to
        ' keep matching.
        usrExpCol.SqlColNm = "H.JUR AS KAN_JUR "
        usrExpCol.SaveColNm = "KAN_JUR"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSurSyosuDisp
        usrExpCol.SyosuKeta = gKetaSUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品寸法１"
        ' The dimension format string comes from gstrFmtSunpouSyosuDisp. All dimension columns
        ' share it: the header ones and those in the three line sections.
        usrExpCol.SqlColNm = "H.SUNPOU_1 AS HD_SUNPOU_1 "
        usrExpCol.SaveColNm = "HD_SUNPOU_1"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
        ' Dimensions use a fixed count of two decimal places, not a setting. If the decimals in
        ' gstrFmtSunpouSyosuDisp change, every dimension column's SyosuKeta still stays at 2.
        usrExpCol.SyosuKeta = 2
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品寸法２"
        usrExpCol.SqlColNm = "H.SUNPOU_2 AS HD_SUNPOU_2 "
        usrExpCol.SaveColNm = "HD_SUNPOU_2"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
        usrExpCol.SyosuKeta = 2
        gusrFK12_ColEdit.Add(usrExpCol)

        ' Dimension 3 is exported for every setting except NO_USE. The same test guards the
        ' component, material and output sections, so with NO_USE the list holds four fewer
        ' columns.
        If gunyUSE_SUNPOU_3 <> FKDef.genmKyokaKbn.Nasi Then
            usrExpCol = New gtypExpCol
            usrExpCol.JpnColNm = "完成品寸法３"
            usrExpCol.SqlColNm = "H.SUNPOU_3 AS HD_SUNPOU_3 "
            usrExpCol.SaveColNm = "HD_SUNPOU_3"
            usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
            usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
            usrExpCol.SyosuKeta = 2
            gusrFK12_ColEdit.Add(usrExpCol)
        End If

        usrExpCol = New gtypExpCol
        ' The 長さ column reads SUNPOU_4 whether or not dimension 3 is included, so the saved names
        ' follow the field number and not the column's position. For example, with NO_USE the list
        ' goes from HD_SUNPOU_2 straight to HD_SUNPOU_4.
        usrExpCol.JpnColNm = "完成品長さ"
        usrExpCol.SqlColNm = "H.SUNPOU_4 AS HD_SUNPOU_4 "
        usrExpCol.SaveColNm = "HD_SUNPOU_4"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
        usrExpCol.SyosuKeta = 2
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品単位重量"
        usrExpCol.SqlColNm = "H.TANI_JUR "
        usrExpCol.SaveColNm = "HD_TANI_JUR"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtTaniJurSyosuDisp
        ' Unit weight carries a fixed six decimal places, set beside the gstrFmtTaniJurSyosuDisp
        ' format in the same way as the dimensions.
        usrExpCol.SyosuKeta = 6
        gusrFK12_ColEdit.Add(usrExpCol)

        ' Both header LOT columns are added only when LOT handling is set to Need. The line-level
        ' LOT_NO column further down is added whatever this setting is.
        If gunyLOT_YOUHI = genmLotYouhi.Need Then
            ' The header LOT number and its sequence number are added as a pair, between unit
            ' weight and the unit-price columns. When LOT handling is anything other than Need,
            ' the per-count price comes directly after unit weight.
            usrExpCol = New gtypExpCol
            usrExpCol.JpnColNm = "完成品LOTNo"
            ' The HD_ alias keeps this header LOT number apart from the line-level B.LOT_NO, which
            ' is saved as LOT_NO further down. Without it the result would carry two columns with
            ' the same name. The other HD_ aliases give header fields their own names in the same
            ' way.
            usrExpCol.SqlColNm = "H.LOT_NO AS HD_LOT_NO "
            usrExpCol.SaveColNm = "HD_LOT_NO"
            ' The header LOT number is text, as every LOT column in the list is.
            usrExpCol.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(usrExpCol)

            usrExpCol = New gtypExpCol
            usrExpCol.JpnColNm = "完成品LOT連番"
            ' The LOT sequence number is exported as xlText like the LOT number itself, not as a
            ' numeric column with a format.
            usrExpCol.SqlColNm = "H.LOT_RENBAN AS HD_LOT_RENBAN "
            usrExpCol.SaveColNm = "HD_LOT_RENBAN"
            usrExpCol.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(usrExpCol)
        End If

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品員数単価"
        ' There are two header prices, one per count and one per weight, and they share the price
        ' format. The amount after them uses a fixed pattern instead of a price setting.
        usrExpCol.SqlColNm = "H.SUR_TANKA AS HD_SUR_TANKA "
        usrExpCol.SaveColNm = "HD_SUR_TANKA"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        ' Unit prices follow the same pattern with the price settings. A change to
        ' gKetaTANKA_SYOSU_DISP alters every price column at once, in the header and in each line
        ' section.
        usrExpCol.FormatStr = gstrFmtTankaSyosuDisp
        usrExpCol.SyosuKeta = gKetaTANKA_SYOSU_DISP
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品重量単価"
        usrExpCol.SqlColNm = "H.JUR_TANKA AS HD_JUR_TANKA "
        usrExpCol.SaveColNm = "HD_JUR_TANKA"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtTankaSyosuDisp
        usrExpCol.SyosuKeta = gKetaTANKA_SYOSU_DISP
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品金額"
        ' "#,##0" shows amounts as whole numbers with thousands separators; for example, 1234567.4
        ' is displayed as 1,234,567.
        usrExpCol.SqlColNm = " H.KIN AS HD_KIN "
        usrExpCol.SaveColNm = "HD_KIN"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        ' Amount columns set no SyosuKeta, so it keeps whatever value a fresh gtypExpCol starts
        ' with. The same holds for K_KIN, Z_KIN and N_KIN in the line sections.
        usrExpCol.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "決算年月日"
        ' Dates such as the settlement date are exported as xlText with no format string, the same
        ' treatment the code columns get.
        usrExpCol.SqlColNm = "H.SETL_YMD "
        usrExpCol.SaveColNm = "SETL_YMD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        ' The slip date is followed by the production state, then the planned completion date, the
        ' start date and the completion date. All of them are text columns except the state, which
        ' is a text value computed in SQL.
        usrExpCol.JpnColNm = "伝票日付"
        usrExpCol.SqlColNm = "H.DEN_YMD "
        usrExpCol.SaveColNm = "DEN_YMD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "生産状況"
        ' The & operator turns each genmPrdState value into its number inside the SQL text, so the
        ' CASE compares PRD_STATE with those numbers and follows any change to the enum values.
        ' Any other state, including NULL, yields an empty string.
        usrExpCol.SqlColNm = "CASE H.PRD_STATE WHEN " & FKDef.genmPrdState.Mi & " THEN '未着手' WHEN " & FKDef.genmPrdState.Start & " THEN '生産中' WHEN " & FKDef.genmPrdState.Finish & " THEN '完了' ELSE '' END AS PRD_STATE_NM "
        ' For example, a slip whose PRD_STATE equals genmPrdState.Start matches the second WHEN
        ' and exports 生産中. The saved name PRD_STATE_NM is the alias given to the CASE expression,
        ' because the expression has no column name of its own.
        usrExpCol.SaveColNm = "PRD_STATE_NM"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成予定日"
        usrExpCol.SqlColNm = "H.YOTEI_YMD "
        usrExpCol.SaveColNm = "YOTEI_YMD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "開始日"
        usrExpCol.SqlColNm = "H.START_YMD "
        usrExpCol.SaveColNm = "START_YMD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成日"
        usrExpCol.SqlColNm = "H.END_YMD "
        usrExpCol.SaveColNm = "END_YMD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "伝票担当コード"
        ' Staff, department and office each appear as a pair. The code comes from the header row,
        ' and the short name follows from its own join (TN, BK or JG), wrapped in IsNull.
        usrExpCol.SqlColNm = "H.TAN_CD "
        usrExpCol.SaveColNm = "TAN_CD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "担当略名"
        usrExpCol.SqlColNm = "IsNull(TN.TAN_RM, '') AS TAN_RM "
        usrExpCol.SaveColNm = "TAN_RM"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "部課コード"
        usrExpCol.SqlColNm = "H.BUKA_CD "
        usrExpCol.SaveColNm = "BUKA_CD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "部課略名"
        usrExpCol.SqlColNm = "IsNull(BK.BUKA_RM, '') AS BUKA_RM "
        usrExpCol.SaveColNm = "BUKA_RM"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "事業所コード"
        usrExpCol.SqlColNm = "H.JIGYOU_CD "
        usrExpCol.SaveColNm = "JIGYOU_CD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "事業所略名"
        usrExpCol.SqlColNm = "IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM "
        usrExpCol.SaveColNm = "JIGYOU_RM"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "メモ"
        ' The memo is the last plain header field. The twelve classification columns follow it,
        ' and after them the line-level columns begin.
        usrExpCol.SqlColNm = "H.MEMO "
        usrExpCol.SaveColNm = "MEMO"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        ' The heading is built from the title setting gstrHIN_BNR1, so it varies with the settings
        ' while the saved name stays HD_HIN_BNR_CD1. Classification codes 1 to 6 come from KanHN,
        ' and their names come from the matching joins KanHNB1 to KanHNB6.
        usrExpCol.JpnColNm = "完成品_" & gstrHIN_BNR1 & "コード"
        ' Unlike the five product category columns at the end, these twelve classification columns
        ' are added on every call, whatever the title settings hold. Only their headings change
        ' with the settings.
        usrExpCol.SqlColNm = "KanHN.HIN_BNR_CD1 AS HD_HIN_BNR_CD1 "
        usrExpCol.SaveColNm = "HD_HIN_BNR_CD1"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品_" & gstrHIN_BNR1 & "名"
        ' IsNull gives an empty name when a code has no matching classification name.
        usrExpCol.SqlColNm = "IsNull(KanHNB1.HIN_BNR_NM, '') AS HD_HIN_BNR_NM1 "
        usrExpCol.SaveColNm = "HD_HIN_BNR_NM1"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品_" & gstrHIN_BNR2 & "コード"
        usrExpCol.SqlColNm = "KanHN.HIN_BNR_CD2 AS HD_HIN_BNR_CD2"
        usrExpCol.SaveColNm = "HD_HIN_BNR_CD2"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品_" & gstrHIN_BNR2 & "名"
        ' Codes and names alternate: each classification code column is followed at once by its
        ' name column. The twelve entries therefore run code 1, name 1, code 2, name 2 and so on
        ' up to name 6.
        usrExpCol.SqlColNm = "IsNull(KanHNB2.HIN_BNR_NM, '') AS HD_HIN_BNR_NM2 "
        usrExpCol.SaveColNm = "HD_HIN_BNR_NM2"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品_" & gstrHIN_BNR3 & "コード"
        usrExpCol.SqlColNm = "KanHN.HIN_BNR_CD3 AS HD_HIN_BNR_CD3"
        usrExpCol.SaveColNm = "HD_HIN_BNR_CD3"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品_" & gstrHIN_BNR3 & "名"
        usrExpCol.SqlColNm = "IsNull(KanHNB3.HIN_BNR_NM, '') AS HD_HIN_BNR_NM3 "
        usrExpCol.SaveColNm = "HD_HIN_BNR_NM3"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品_" & gstrHIN_BNR4 & "コード"
        usrExpCol.SqlColNm = "KanHN.HIN_BNR_CD4 AS HD_HIN_BNR_CD4"
        usrExpCol.SaveColNm = "HD_HIN_BNR_CD4"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品_" & gstrHIN_BNR4 & "名"
        usrExpCol.SqlColNm = "IsNull(KanHNB4.HIN_BNR_NM, '') AS HD_HIN_BNR_NM4 "
        usrExpCol.SaveColNm = "HD_HIN_BNR_NM4"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品_" & gstrHIN_BNR5 & "コード"
        usrExpCol.SqlColNm = "KanHN.HIN_BNR_CD5 AS HD_HIN_BNR_CD5"
        usrExpCol.SaveColNm = "HD_HIN_BNR_CD5"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品_" & gstrHIN_BNR5 & "名"
        usrExpCol.SqlColNm = "IsNull(KanHNB5.HIN_BNR_NM, '') AS HD_HIN_BNR_NM5 "
        usrExpCol.SaveColNm = "HD_HIN_BNR_NM5"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品_" & gstrHIN_BNR6 & "コード"
        usrExpCol.SqlColNm = "KanHN.HIN_BNR_CD6 AS HD_HIN_BNR_CD6"
        usrExpCol.SaveColNm = "HD_HIN_BNR_CD6"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "完成品_" & gstrHIN_BNR6 & "名"
        usrExpCol.SqlColNm = "IsNull(KanHNB6.HIN_BNR_NM, '') AS HD_HIN_BNR_NM6 "
        usrExpCol.SaveColNm = "HD_HIN_BNR_NM6"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        ' Line-level columns, read from alias B, start here.
        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "明細行No"
        usrExpCol.SqlColNm = "B.LINE_NO "
        usrExpCol.SaveColNm = "LINE_NO"
        ' The line number is an xlGeneral column with no FormatStr set, unlike the other numeric
        ' columns.
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        ' The product code, name and specification are read straight from the line row B rather
        ' than through a master join. They export the values the line itself stores.
        usrExpCol.JpnColNm = "商品コード"
        usrExpCol.SqlColNm = "B.HIN_CD "
        usrExpCol.SaveColNm = "HIN_CD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "品名"
        usrExpCol.SqlColNm = "B.HIN_NM1 "
        usrExpCol.SaveColNm = "HIN_NM1"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        ' The heading is taken from gstrKIKAKU_TITLE, so only the saved name KIKAKU stays fixed.
        usrExpCol.JpnColNm = gstrKIKAKU_TITLE
        usrExpCol.SqlColNm = "B.KIKAKU "
        usrExpCol.SaveColNm = "KIKAKU"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "LOTNo"
        usrExpCol.SqlColNm = "B.LOT_NO  "
        usrExpCol.SaveColNm = "LOT_NO"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "LOT連番"
        usrExpCol.SqlColNm = "B.LOT_RENBAN "
        usrExpCol.SaveColNm = "LOT_RENBAN"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)


        usrExpCol = New gtypExpCol
        ' The product type code comes from the line and its short name from HNS. IsNull gives an
        ' empty name when none is found, matching the other name columns.
        usrExpCol.JpnColNm = "商品種別コード"
        usrExpCol.SqlColNm = "B.HIN_SYU_CD "
        usrExpCol.SaveColNm = "HIN_SYU_CD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "商品種別略名"
        usrExpCol.SqlColNm = "IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM "
        usrExpCol.SaveColNm = "HIN_SYU_RM"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)


        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "備考"
        usrExpCol.SqlColNm = "B.BIKOU "
        usrExpCol.SaveColNm = "BIKOU"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        ' The supplier is another code and name pair: the code from the line row and the short
        ' name from SK, wrapped in IsNull.
        usrExpCol.JpnColNm = "仕入先ｺｰﾄﾞ"
        usrExpCol.SqlColNm = "B.SIRSK_CD "
        usrExpCol.SaveColNm = "SIRSK_CD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "仕入先略名"
        usrExpCol.SqlColNm = "IsNull(SK.SIRSK_RM, '') AS SIRSK_RM "
        usrExpCol.SaveColNm = "SIRSK_RM"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        ' The component count is a quantity, so it takes the quantity format and decimal count
        ' from the settings. HD_INSU and the counts in the 構_, 材_ and 入_ sections do the same.
        usrExpCol.JpnColNm = "構成数量"
        usrExpCol.SqlColNm = "B.K_KOUSEI_INSU "
        usrExpCol.SaveColNm = "K_KOUSEI_INSU"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSurSyosuDisp
        usrExpCol.SyosuKeta = gKetaSUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "単位名"
        usrExpCol.SqlColNm = "B.TANI_NM "
        usrExpCol.SaveColNm = "TANI_NM"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "マーク"
        ' The mark column is plain text read from the line row, with no join and no IsNull around
        ' it.
        usrExpCol.SqlColNm = "B.CHECK_MK "
        usrExpCol.SaveColNm = "CHECK_MK"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        ' 構_ columns read the K_ fields of each line, 材_ columns read the Z_ fields and 入_ columns
        ' read the N_ fields. All three sections share one layout: warehouse, dimensions, unit
        ' weight, count, weight, G_TANKA_KBN, price and amount.
        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "構_倉庫コード"
        ' The component section starts here and runs through K_KIN. The 材_ and 入_ sections repeat
        ' the same eleven columns with the Z_ and N_ fields, or twelve columns each when dimension
        ' 3 is used.
        usrExpCol.SqlColNm = "B.K_SOUKO_CD "
        usrExpCol.SaveColNm = "K_SOUKO_CD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "構_倉庫略名"
        usrExpCol.SqlColNm = "IsNull(SO_K.SOUKO_RM, '') AS K_SOUKO_RM "
        usrExpCol.SaveColNm = "K_SOUKO_RM"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "構_寸法１"
        usrExpCol.SqlColNm = "B.K_SUNPOU_1 "
        usrExpCol.SaveColNm = "K_SUNPOU_1"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
        usrExpCol.SyosuKeta = 2
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "構_寸法２"
        usrExpCol.SqlColNm = "B.K_SUNPOU_2 "
        usrExpCol.SaveColNm = "K_SUNPOU_2"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
        usrExpCol.SyosuKeta = 2
        gusrFK12_ColEdit.Add(usrExpCol)

        If gunyUSE_SUNPOU_3 <> FKDef.genmKyokaKbn.Nasi Then
            usrExpCol = New gtypExpCol
            usrExpCol.JpnColNm = "構_寸法３"
            ' This is the component copy of the dimension 3 test. It sits between K_SUNPOU_2 and
            ' K_SUNPOU_4, so the section's dimension order matches the header's.
            usrExpCol.SqlColNm = "B.K_SUNPOU_3 "
            usrExpCol.SaveColNm = "K_SUNPOU_3"
            usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
            usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
            usrExpCol.SyosuKeta = 2
            gusrFK12_ColEdit.Add(usrExpCol)
        End If

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "構_長さ"
        usrExpCol.SqlColNm = "B.K_SUNPOU_4 "
        usrExpCol.SaveColNm = "K_SUNPOU_4"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
        usrExpCol.SyosuKeta = 2
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "構_単位重量"
        usrExpCol.SqlColNm = "B.K_TANI_JUR "
        usrExpCol.SaveColNm = "K_    TANI_JUR"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtTaniJurSyosuDisp
        ' Component unit weight uses the same fixed six decimal places as the header unit weight,
        ' beside the gstrFmtTaniJurSyosuDisp format.
        usrExpCol.SyosuKeta = 6
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "構_員数"
        ' The count and weight columns both take the quantity settings. A component weight
        ' therefore shows the same number of decimals as its count.
        usrExpCol.SqlColNm = "B.K_INSU "
        usrExpCol.SaveColNm = "K_INSU"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSurSyosuDisp
        usrExpCol.SyosuKeta = gKetaSUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "構_重量"
        usrExpCol.SqlColNm = "B.K_JUR "
        usrExpCol.SaveColNm = "K_JUR"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSurSyosuDisp
        usrExpCol.SyosuKeta = gKetaSUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "構_原区"
        ' The G_TANKA_KBN value is marked xlText with no FormatStr, which groups it with the codes
        ' rather than with the numeric columns around it.
        usrExpCol.SqlColNm = "B.K_G_TANKA_KBN "
        usrExpCol.SaveColNm = "K_G_TANKA_KBN"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)


        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "構_単価"
        ' Within each line section the price comes before the amount, the same order the header
        ' uses for its prices and HD_KIN.
        usrExpCol.SqlColNm = "B.K_TANKA "
        usrExpCol.SaveColNm = "K_TANKA"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtTankaSyosuDisp
        usrExpCol.SyosuKeta = gKetaTANKA_SYOSU_DISP
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "構_金額"
        usrExpCol.SqlColNm = " B.K_KIN "
        usrExpCol.SaveColNm = "K_KIN"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "材_倉庫コード"
        ' The material section begins here. It mirrors the component block column for column,
        ' reading the Z_ fields of the same line row B.
        usrExpCol.SqlColNm = "B.Z_SOUKO_CD "
        usrExpCol.SaveColNm = "Z_SOUKO_CD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "材_倉庫略名"
        usrExpCol.SqlColNm = "IsNull(SO_K.SOUKO_RM, '') AS Z_SOUKO_RM "
        usrExpCol.SaveColNm = "Z_SOUKO_RM"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "材_寸法１"
        usrExpCol.SqlColNm = "B.Z_SUNPOU_1 "
        usrExpCol.SaveColNm = "Z_SUNPOU_1"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
        usrExpCol.SyosuKeta = 2
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "材_寸法２"
        usrExpCol.SqlColNm = "B.Z_SUNPOU_2 "
        usrExpCol.SaveColNm = "Z_SUNPOU_2"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
        usrExpCol.SyosuKeta = 2
        gusrFK12_ColEdit.Add(usrExpCol)


        If gunyUSE_SUNPOU_3 <> FKDef.genmKyokaKbn.Nasi Then
            usrExpCol = New gtypExpCol
            ' Material dimension 3 is guarded by the same gunyUSE_SUNPOU_3 test, so the header and
            ' all three line sections gain or lose it together.
            usrExpCol.JpnColNm = "材_寸法３"
            usrExpCol.SqlColNm = "B.Z_SUNPOU_3 "
            usrExpCol.SaveColNm = "Z_SUNPOU_3"
            usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
            usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
            usrExpCol.SyosuKeta = 2
            gusrFK12_ColEdit.Add(usrExpCol)
        End If

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "材_長さ"
        usrExpCol.SqlColNm = "B.Z_SUNPOU_4 "
        usrExpCol.SaveColNm = "Z_SUNPOU_4"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
        usrExpCol.SyosuKeta = 2
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "材_単位重量"
        usrExpCol.SqlColNm = "B.Z_TANI_JUR "
        usrExpCol.SaveColNm = "Z_    TANI_JUR"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtTaniJurSyosuDisp
        usrExpCol.SyosuKeta = 6
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        ' Material counts and weights take the quantity settings like their component
        ' counterparts. Because the settings are read when the list is built, a change to
        ' gKetaSUR_SYOSU_DISP shows up here at the next rebuild.
        usrExpCol.JpnColNm = "材_員数"
        usrExpCol.SqlColNm = "B.Z_INSU "
        usrExpCol.SaveColNm = "Z_INSU"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSurSyosuDisp
        usrExpCol.SyosuKeta = gKetaSUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "材_重量"
        usrExpCol.SqlColNm = "B.Z_JUR "
        usrExpCol.SaveColNm = "Z_JUR"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSurSyosuDisp
        usrExpCol.SyosuKeta = gKetaSUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        ' Material G_TANKA_KBN is text, exactly like the component one.
        usrExpCol.JpnColNm = "材_原区"
        usrExpCol.SqlColNm = "B.Z_G_TANKA_KBN "
        usrExpCol.SaveColNm = "Z_G_TANKA_KBN"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)


        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "材_単価"
        usrExpCol.SqlColNm = "B.Z_TANKA "
        usrExpCol.SaveColNm = "Z_TANKA"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtTankaSyosuDisp
        usrExpCol.SyosuKeta = gKetaTANKA_SYOSU_DISP
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "材_金額"
        usrExpCol.SqlColNm = " B.Z_KIN "
        usrExpCol.SaveColNm = "Z_KIN"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "入_倉庫コード"
        ' The output section is the last of the three and begins here with the N_ fields. After
        ' its amount, only the input staff column and the optional category columns remain.
        usrExpCol.SqlColNm = "B.N_SOUKO_CD "
        usrExpCol.SaveColNm = "N_SOUKO_CD"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "入_倉庫略名"
        usrExpCol.SqlColNm = "IsNull(SO_K.SOUKO_RM, '') AS N_SOUKO_RM "
        usrExpCol.SaveColNm = "N_SOUKO_RM"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "入_寸法１"
        usrExpCol.SqlColNm = "B.N_SUNPOU_1 "
        usrExpCol.SaveColNm = "N_SUNPOU_1"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
        usrExpCol.SyosuKeta = 2
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "入_寸法２"
        usrExpCol.SqlColNm = "B.N_SUNPOU_2 "
        usrExpCol.SaveColNm = "N_SUNPOU_2"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
        usrExpCol.SyosuKeta = 2
        gusrFK12_ColEdit.Add(usrExpCol)

        If gunyUSE_SUNPOU_3 <> FKDef.genmKyokaKbn.Nasi Then
            usrExpCol = New gtypExpCol
            usrExpCol.JpnColNm = "入_寸法３"
            usrExpCol.SqlColNm = "B.N_SUNPOU_3 "
            usrExpCol.SaveColNm = "N_SUNPOU_3"
            usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
            usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
            usrExpCol.SyosuKeta = 2
            gusrFK12_ColEdit.Add(usrExpCol)
        End If

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "入_長さ"
        ' As in the other sections, 入_長さ reads N_SUNPOU_4 and is added whether or not dimension 3
        ' is.
        usrExpCol.SqlColNm = "B.N_SUNPOU_4 "
        usrExpCol.SaveColNm = "N_SUNPOU_4"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSunpouSyosuDisp
        usrExpCol.SyosuKeta = 2
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "入_単位重量"
        usrExpCol.SqlColNm = "B.N_TANI_JUR "
        usrExpCol.SaveColNm = "N_    TANI_JUR"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtTaniJurSyosuDisp
        usrExpCol.SyosuKeta = 6
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "入_員数"
        usrExpCol.SqlColNm = "B.N_INSU "
        usrExpCol.SaveColNm = "N_INSU"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSurSyosuDisp
        usrExpCol.SyosuKeta = gKetaSUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "入_重量"
        usrExpCol.SqlColNm = "B.N_JUR "
        usrExpCol.SaveColNm = "N_JUR"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtSurSyosuDisp
        usrExpCol.SyosuKeta = gKetaSUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "入_原区"
        usrExpCol.SqlColNm = "B.N_G_TANKA_KBN "
        usrExpCol.SaveColNm = "N_G_TANKA_KBN"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)


        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "入_単価"
        usrExpCol.SqlColNm = "B.N_TANKA "
        usrExpCol.SaveColNm = "N_TANKA"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = gstrFmtTankaSyosuDisp
        usrExpCol.SyosuKeta = gKetaTANKA_SYOSU_DISP
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "入_金額"
        usrExpCol.SqlColNm = " B.N_KIN "
        usrExpCol.SaveColNm = "N_KIN"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlGeneral
        usrExpCol.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(usrExpCol)

        usrExpCol = New gtypExpCol
        usrExpCol.JpnColNm = "入力担当者コード"
        ' The input staff code is the last column added on every call. The category columns, when
        ' present, therefore always end the list.
        usrExpCol.SqlColNm = "B.INPMAN "
        usrExpCol.SaveColNm = "INPMAN"
        usrExpCol.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(usrExpCol)


        ''完成品商品区分1-5 (V1.18) -->
        If gstrHIN_KBN1 <> "" Then
            ' A product category column is added only when its title setting is not empty, and the
            ' title is appended to the heading. For example, a title of サイズ gives the heading
            ' 完成品_商品区分.サイズ.
            usrExpCol = New gtypExpCol
            ' The saved name stays HIN_KBN1 whatever the title is. Only the heading carries the
            ' title text.
            usrExpCol.JpnColNm = "完成品_商品区分." & gstrHIN_KBN1
            usrExpCol.SqlColNm = "HN.HIN_KBN1 "
            usrExpCol.SaveColNm = "HIN_KBN1"
            usrExpCol.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(usrExpCol)
        End If
        ' Each of the five category settings is tested on its own, so an empty title drops only
        ' its own column and the later ones still appear.
        If gstrHIN_KBN2 <> "" Then
            usrExpCol = New gtypExpCol
            usrExpCol.JpnColNm = "完成品_商品区分." & gstrHIN_KBN2
            usrExpCol.SqlColNm = "HN.HIN_KBN2 "
            usrExpCol.SaveColNm = "HIN_KBN2"
            usrExpCol.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(usrExpCol)
        End If
        ' For example, with titles set only for categories 1 and 3, the list ends INPMAN,
        ' HIN_KBN1, HIN_KBN3 and has no HIN_KBN2 entry.
        If gstrHIN_KBN3 <> "" Then
            usrExpCol = New gtypExpCol
            usrExpCol.JpnColNm = "完成品_商品区分." & gstrHIN_KBN3
            usrExpCol.SqlColNm = "HN.HIN_KBN3 "
            usrExpCol.SaveColNm = "HIN_KBN3"
            usrExpCol.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(usrExpCol)
        End If
        If gstrHIN_KBN4 <> "" Then
            usrExpCol = New gtypExpCol
            usrExpCol.JpnColNm = "完成品_商品区分." & gstrHIN_KBN4
            usrExpCol.SqlColNm = "HN.HIN_KBN4 "
            usrExpCol.SaveColNm = "HIN_KBN4"
            usrExpCol.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(usrExpCol)
        End If
        ' The fifth category is the last entry the routine can add. With all five titles set,
        ' HIN_KBN5 ends the list.
        If gstrHIN_KBN5 <> "" Then
            usrExpCol = New gtypExpCol
            usrExpCol.JpnColNm = "完成品_商品区分." & gstrHIN_KBN5
            usrExpCol.SqlColNm = "HN.HIN_KBN5 "
            usrExpCol.SaveColNm = "HIN_KBN5"
            usrExpCol.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(usrExpCol)
        End If
        ''完成品商品区分1-5  (V1.18) <--



    End Sub

End Class
