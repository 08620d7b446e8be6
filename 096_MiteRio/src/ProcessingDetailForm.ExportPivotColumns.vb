' Defines the columns of the processing detail pivot export and writes a small format file that
' describes the selected columns. SubSetExportCol_Pivt rebuilds gusrFK12_ColPivt. Each entry pairs
' a Japanese header with an SQL select expression, the result column name and an Excel cell type;
' numeric entries also get a display format and a decimal digit count. FncMakeExportTxt_Fmt does
' not read that list. It walks gusrFK12_ColSelect, which must already hold the chosen columns in
' output order, and writes their cell types and decimal digits as tab-separated lines to a
' Shift_JIS text file under gstrMyTmpDirNm.
Imports FarPoint.Win.Spread

Partial Public Class ProcessingDetailForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 出力エクセル項目設定（加工明細表ピボット）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubSetExportCol_Pivt()

        ' One working entry is filled and added for each column, and it is reset before each
        ' column so that format values from the previous column do not carry over into the next.
        Dim wTypExpCol As FK12.gtypExpCol

        ' A fresh list on each call means that calling this twice does not duplicate columns; the
        ' order of the Add calls below is the order of the columns in the list.
        gusrFK12_ColPivt = New List(Of FK12.gtypExpCol)

        ' The With block works directly on wTypExpCol, so the dotted assignments below fill the
        ' same entry that the following Add receives.
        With wTypExpCol

            '伝票No
            wTypExpCol = Nothing
            ' Every block follows the same pattern: reset the entry, set the header, the SQL
            ' expression, the result name and the cell type, then Add. SqlColNm is text placed
            ' into a select list, so it carries table aliases such as HD or BD and sometimes a
            ' trailing space.
            .JpnColNm = "伝票No"
            .SqlColNm = "HD.DEN_NO "
            ' SaveColNm is the name the expression produces in the result set: the bare column
            ' name for plain columns, or the AS alias for computed ones, as with SIRSK_RM below.
            .SaveColNm = "DEN_NO"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            ' Add appends to the end of the list, so moving a block moves that column's position
            ' in the export.
            gusrFK12_ColPivt.Add(wTypExpCol)

            '受注No
            wTypExpCol = Nothing
            .JpnColNm = "受注No"
            .SqlColNm = "HD.JYU_NO"
            .SaveColNm = "JYU_NO"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '加工先コード・加工先略名
            wTypExpCol = Nothing
            .JpnColNm = "加工先コード・加工先略名"
            .SqlColNm = "(HD.SIRSK_CD + ' '  + M42.SIRSK_RM) AS SIRSK_RM "
            .SaveColNm = "SIRSK_RM"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '加工先名１
            wTypExpCol = Nothing
            .JpnColNm = "加工先名１"
            .SqlColNm = "HD.SIRSK_NM1"
            .SaveColNm = "SIRSK_NM1"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '加工先名２
            wTypExpCol = Nothing
            .JpnColNm = "加工先名２"
            .SqlColNm = "HD.SIRSK_NM2"
            .SaveColNm = "SIRSK_NM2"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '加工区分
            wTypExpCol = Nothing
            .JpnColNm = "加工区分"
            ' CASE maps flag 0 to the request label and every other value to the result label; a
            ' NULL flag matches no WHEN and also falls to the ELSE branch.
            .SqlColNm = "CASE HD.KAKOU_FL WHEN 0 THEN '依頼' ELSE '実績' END AS KAKOU_FL"
            .SaveColNm = "KAKOU_FL"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '材料種別
            wTypExpCol = Nothing
            .JpnColNm = "材料種別"
            ' Uses the same two-way mapping: 0 gives the in-house label, and anything else, NULL
            ' included, gives the other label.
            .SqlColNm = "CASE HD.ZAI_SYU_FL WHEN 0 THEN '自社' ELSE '賃加工' END AS ZAI_SYU_FL"
            .SaveColNm = "ZAI_SYU_FL"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '加工種別コード・加工種別名
            wTypExpCol = Nothing
            .JpnColNm = "加工種別コード・加工種別名"
            ' IsNull turns a missing master name into an empty string. A code such as 'A1' without
            ' a matching M68 row therefore exports as 'A1 ' rather than NULL, since adding NULL to
            ' a string yields NULL under SQL Server's default setting.
            .SqlColNm = "(HD.KAKOUSYU_CD + ' ' + IsNull(M68.KAKOUSYU_NM, '')) AS KAKOUSYU_CD_RM "
            .SaveColNm = "KAKOUSYU_CD_RM"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            'スクラップ区分
            wTypExpCol = Nothing
            .JpnColNm = "スクラップ区分"
            .SqlColNm = "CASE SCRAP_FL WHEN 0 THEN '算出しない' ELSE '算出する' END AS SCRAP_FL"
            .SaveColNm = "SCRAP_FL"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '担当コード・担当略名
            wTypExpCol = Nothing
            .JpnColNm = "担当コード・担当略名"
            .SqlColNm = "(HD.TAN_CD + ' ' + IsNull(M29.TAN_RM, '')) AS TAN_CD_RM "
            .SaveColNm = "TAN_CD_RM"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '事業所コード・事業所略名
            wTypExpCol = Nothing
            .JpnColNm = "事業所コード・事業所略名"
            .SqlColNm = "(HD.JIGYOU_CD + ' ' + IsNull(M20.JIGYOU_RM, '')) AS JIGYOU_CD_RM "
            .SaveColNm = "JIGYOU_CD_RM"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            'ご担当者名
            wTypExpCol = Nothing
            .JpnColNm = "ご担当者名"
            .SqlColNm = "HD.GOTANTOU"
            .SaveColNm = "GOTANTOU"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '納入先ｺｰﾄﾞ
            wTypExpCol = Nothing
            .JpnColNm = "納入先ｺｰﾄﾞ"
            .SqlColNm = "HD.NOUNYU_CD"
            .SaveColNm = "NOUNYU_CD"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '納入先名１
            wTypExpCol = Nothing
            .JpnColNm = "納入先名１"
            .SqlColNm = "HD.NOUNYU_NM1"
            .SaveColNm = "NOUNYU_NM1"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '納入先名２
            wTypExpCol = Nothing
            .JpnColNm = "納入先名２"
            .SqlColNm = "HD.NOUNYU_NM2"
            .SaveColNm = "NOUNYU_NM2"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '伝票年月
            wTypExpCol = Nothing
            .JpnColNm = "伝票年月"
            .SqlColNm = "CONVERT(CHAR(6), HD.DEN_YMD) AS DEN_YM "
            .SaveColNm = "DEN_YM"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '伝票日付
            wTypExpCol = Nothing
            .JpnColNm = "伝票日付"
            .SqlColNm = "HD.DEN_YMD"
            .SaveColNm = "DEN_YMD"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '納期
            wTypExpCol = Nothing
            .JpnColNm = "納期"
            .SqlColNm = "HD.NOUKI_YMD"
            .SaveColNm = "NOUKI_YMD"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '加工完成日
            wTypExpCol = Nothing
            .JpnColNm = "加工完成日"
            .SqlColNm = "HD.KANRYO_YMD"
            .SaveColNm = "KANRYO_YMD"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '詳細項目
            wTypExpCol = Nothing
            ' The header is built when this runs, from gstrKAKOU_REMARKS_1_TITLE, so each of the
            ' twelve remarks columns carries whatever title its global holds at that moment;
            ' changing a title later has no effect until the list is rebuilt.
            .JpnColNm = "詳細項目_" & gstrKAKOU_REMARKS_1_TITLE
            .SqlColNm = "HD.REMARKS_1"
            .SaveColNm = "REMARKS_1"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '詳細項目
            wTypExpCol = Nothing
            .JpnColNm = "詳細項目_" & gstrKAKOU_REMARKS_2_TITLE
            .SqlColNm = "HD.REMARKS_2"
            .SaveColNm = "REMARKS_2"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '詳細項目
            wTypExpCol = Nothing
            .JpnColNm = "詳細項目_" & gstrKAKOU_REMARKS_3_TITLE
            .SqlColNm = "HD.REMARKS_3"
            .SaveColNm = "REMARKS_3"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '詳細項目
            wTypExpCol = Nothing
            .JpnColNm = "詳細項目_" & gstrKAKOU_REMARKS_4_TITLE
            .SqlColNm = "HD.REMARKS_4"
            .SaveColNm = "REMARKS_4"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '詳細項目
            wTypExpCol = Nothing
            .JpnColNm = "詳細項目_" & gstrKAKOU_REMARKS_5_TITLE
            .SqlColNm = "HD.REMARKS_5"
            .SaveColNm = "REMARKS_5"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '詳細項目
            wTypExpCol = Nothing
            .JpnColNm = "詳細項目_" & gstrKAKOU_REMARKS_6_TITLE
            .SqlColNm = "HD.REMARKS_6"
            .SaveColNm = "REMARKS_6"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '詳細項目
            wTypExpCol = Nothing
            .JpnColNm = "詳細項目_" & gstrKAKOU_REMARKS_7_TITLE
            .SqlColNm = "HD.REMARKS_7"
            .SaveColNm = "REMARKS_7"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '詳細項目
            wTypExpCol = Nothing
            .JpnColNm = "詳細項目_" & gstrKAKOU_REMARKS_8_TITLE
            .SqlColNm = "HD.REMARKS_8"
            .SaveColNm = "REMARKS_8"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '詳細項目
            wTypExpCol = Nothing
            .JpnColNm = "詳細項目_" & gstrKAKOU_REMARKS_9_TITLE
            .SqlColNm = "HD.REMARKS_9"
            .SaveColNm = "REMARKS_9"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '詳細項目
            wTypExpCol = Nothing
            .JpnColNm = "詳細項目_" & gstrKAKOU_REMARKS_10_TITLE
            .SqlColNm = "HD.REMARKS_10"
            .SaveColNm = "REMARKS_10"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '詳細項目
            wTypExpCol = Nothing
            .JpnColNm = "詳細項目_" & gstrKAKOU_REMARKS_11_TITLE
            .SqlColNm = "HD.REMARKS_11"
            .SaveColNm = "REMARKS_11"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '詳細項目
            wTypExpCol = Nothing
            .JpnColNm = "詳細項目_" & gstrKAKOU_REMARKS_12_TITLE
            .SqlColNm = "HD.REMARKS_12"
            .SaveColNm = "REMARKS_12"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '伝区・伝区略称
            wTypExpCol = Nothing
            .JpnColNm = "伝区・伝区略称"
            ' From this column on the expressions read the BD alias rather than HD, so the query
            ' these fragments are placed into must define both aliases.
            .SqlColNm = "(BD.DENKU_CD + ' ' + C06.DENKU_RM) AS DENKU_CD_NM "
            .SaveColNm = "DENKU_CD_NM"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            'グルーフ゜No
            wTypExpCol = Nothing
            .JpnColNm = "グルーフ゜No"
            .SqlColNm = "BD.GROUP_NO"
            .SaveColNm = "GROUP_NO"
            ' xlGeneral instead of xlText is used for the group number, as for the other numeric
            ' columns below.
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            gusrFK12_ColPivt.Add(wTypExpCol)

            '商品コード・商品略名 
            wTypExpCol = Nothing
            .JpnColNm = "商品コード・商品略名"
            .SqlColNm = "(BD.HIN_CD + ' '  + M52.HIN_RM) AS HIN_CD_RM "
            .SaveColNm = "HIN_CD_RM"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            'LotNo
            wTypExpCol = Nothing
            .JpnColNm = "LotNo"
            .SqlColNm = "BD.LOT_NO"
            .SaveColNm = "LOT_NO"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            'Lot連番
            wTypExpCol = Nothing
            .JpnColNm = "Lot連番"
            .SqlColNm = "BD.LOT_RENBAN"
            .SaveColNm = "LOT_RENBAN"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            gusrFK12_ColPivt.Add(wTypExpCol)

            '品名
            wTypExpCol = Nothing
            .JpnColNm = "品名"
            .SqlColNm = "BD.HIN_NM1"
            .SaveColNm = "HIN_NM1"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '規格
            wTypExpCol = Nothing
            ' The header comes from gstrKIKAKU_TITLE rather than from a fixed label, so it follows
            ' that global's value at build time.
            .JpnColNm = gstrKIKAKU_TITLE
            .SqlColNm = "BD.KIKAKU"
            .SaveColNm = "KIKAKU"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '寸法１
            wTypExpCol = Nothing
            .JpnColNm = "寸法１"
            .SqlColNm = "BD.SUNPOU_1"
            .SaveColNm = "SUNPOU_1"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            ' Numeric columns add a display format and a decimal digit count. SyosuKeta is the
            ' value FncMakeExportTxt_Fmt writes to the format file, here 2 for a dimension.
            .FormatStr = gstrFmtSunpouSyosuDisp
            .SyosuKeta = 2
            gusrFK12_ColPivt.Add(wTypExpCol)

            '寸法１公差（＋）
            wTypExpCol = Nothing
            .JpnColNm = "寸法１公差（＋）"
            ' No FormatStr or SyosuKeta is set, so both keep their reset defaults. SyosuKeta stays
            ' 0 and the format file gets an empty decimal field for this column, while the size 2
            ' and length tolerances below use 3 digits.
            .SqlColNm = "BD.KOUSA_1_P"
            .SaveColNm = "KOUSA_1_P"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            gusrFK12_ColPivt.Add(wTypExpCol)

            '寸法１公差（－）
            wTypExpCol = Nothing
            .JpnColNm = "寸法１公差（－）"
            .SqlColNm = "BD.KOUSA_1_N"
            .SaveColNm = "KOUSA_1_N"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            gusrFK12_ColPivt.Add(wTypExpCol)

            '寸法２
            wTypExpCol = Nothing
            .JpnColNm = "寸法２"
            .SqlColNm = "BD.SUNPOU_2"
            .SaveColNm = "SUNPOU_2"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            .FormatStr = gstrFmtSunpouSyosuDisp
            .SyosuKeta = 2
            gusrFK12_ColPivt.Add(wTypExpCol)

            '寸法２公差（＋）
            wTypExpCol = Nothing
            .JpnColNm = "寸法２公差（＋）"
            .SqlColNm = "BD.KOUSA_2_P"
            .SaveColNm = "KOUSA_2_P"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            .FormatStr = gstrFmtKousaSyosuDisp
            .SyosuKeta = 3
            gusrFK12_ColPivt.Add(wTypExpCol)

            '寸法２公差（－）
            wTypExpCol = Nothing
            .JpnColNm = "寸法２公差（－）"
            .SqlColNm = "BD.KOUSA_2_N"
            .SaveColNm = "KOUSA_2_N"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            .FormatStr = gstrFmtKousaSyosuDisp
            .SyosuKeta = 3
            gusrFK12_ColPivt.Add(wTypExpCol)

            '長さ
            wTypExpCol = Nothing
            .JpnColNm = "長さ"
            .SqlColNm = "BD.SUNPOU_4"
            .SaveColNm = "SUNPOU_4"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            .FormatStr = gstrFmtSunpouSyosuDisp
            .SyosuKeta = 2
            gusrFK12_ColPivt.Add(wTypExpCol)

            '長さ公差（＋）
            wTypExpCol = Nothing
            .JpnColNm = "長さ公差（＋）"
            .SqlColNm = "BD.KOUSA_4_P"
            .SaveColNm = "KOUSA_4_P"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            .FormatStr = gstrFmtKousaSyosuDisp
            .SyosuKeta = 3
            gusrFK12_ColPivt.Add(wTypExpCol)

            '長さ公差（－）
            wTypExpCol = Nothing
            .JpnColNm = "長さ公差（－）"
            .SqlColNm = "BD.KOUSA_4_N"
            .SaveColNm = "KOUSA_4_N"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            .FormatStr = gstrFmtKousaSyosuDisp
            .SyosuKeta = 3
            gusrFK12_ColPivt.Add(wTypExpCol)

            '単位重量
            wTypExpCol = Nothing
            .JpnColNm = "単位重量"
            .SqlColNm = "BD.TANI_JUR"
            .SaveColNm = "TANI_JUR"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            .FormatStr = gstrFmtTaniJurSyosuDisp
            ' Unit weight carries 6 decimal digits, the largest fixed count in this list.
            .SyosuKeta = 6
            gusrFK12_ColPivt.Add(wTypExpCol)

            '員数
            wTypExpCol = Nothing
            .JpnColNm = "員数"
            .SqlColNm = "BD.INSU"
            .SaveColNm = "INSU"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            .FormatStr = gstrFmtSurSyosuDisp
            ' Quantity, weight and unit price take their digit counts from globals, so they follow
            ' the configured precision instead of a fixed number.
            .SyosuKeta = gKetaSUR_SYOSU_DISP
            gusrFK12_ColPivt.Add(wTypExpCol)

            '重量
            wTypExpCol = Nothing
            .JpnColNm = "重量"
            .SqlColNm = "BD.JUR"
            .SaveColNm = "JUR"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            .FormatStr = gstrFmtJurSyosuDisp
            .SyosuKeta = gKetaJUR_SYOSU_DISP
            gusrFK12_ColPivt.Add(wTypExpCol)

            '単位
            wTypExpCol = Nothing
            .JpnColNm = "単位"
            .SqlColNm = "BD.SUR_TANI_NM"
            .SaveColNm = "SUR_TANI_NM"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '原単価区分
            wTypExpCol = Nothing
            .JpnColNm = "原単価区分"
            .SqlColNm = "BD.G_TANKA_KBN"
            .SaveColNm = "G_TANKA_KBN"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '原単価
            wTypExpCol = Nothing
            .JpnColNm = "原単価"
            .SqlColNm = "BD.GENTANKA"
            .SaveColNm = "GENTANKA"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            .FormatStr = gstrFmtTankaSyosuDisp
            .SyosuKeta = gKetaTANKA_SYOSU_DISP
            gusrFK12_ColPivt.Add(wTypExpCol)

            '原価
            wTypExpCol = Nothing
            .JpnColNm = "原価"
            .SqlColNm = "BD.GENKA"
            .SaveColNm = "GENKA"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            ' Cost uses the fixed pattern '#,##0' and sets no SyosuKeta, so its decimal field in
            ' the format file is empty.
            .FormatStr = "#,##0"
            gusrFK12_ColPivt.Add(wTypExpCol)

            '備考
            wTypExpCol = Nothing
            .JpnColNm = "備考"
            .SqlColNm = "BD.BIKOU"
            .SaveColNm = "BIKOU"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '倉庫コード・倉庫略名
            wTypExpCol = Nothing
            .JpnColNm = "倉庫コード・倉庫略名"
            ' IsNull means a warehouse code without a master name still exports as the code
            ' followed by a space.
            .SqlColNm = "(BD.SOUKO_CD + ' ' + IsNull(M50.SOUKO_RM, '')) AS SOUKO_CD_RM "
            .SaveColNm = "SOUKO_CD_RM"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            'MAKERｺｰﾄﾞ・MAKER正式名
            wTypExpCol = Nothing
            .JpnColNm = gstrHIN_BNR1 & "ｺｰﾄﾞ・" & gstrHIN_BNR1 & "名"
            ' The header repeats the configured level name; for example, a gstrHIN_BNR1 of 'X'
            ' gives 'Xｺｰﾄﾞ・X名'. Each of the six levels reads its name through its own alias, M51_1
            ' to M51_6, so the query must join that master once per level.
            .SqlColNm = "(M52.HIN_BNR_CD1 + ' ' + IsNull(M51_1.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM1 "
            .SaveColNm = "HIN_BNR_CD_NM1"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            'LITEMｺｰﾄﾞ・LITEM名
            wTypExpCol = Nothing
            .JpnColNm = gstrHIN_BNR2 & "ｺｰﾄﾞ・" & gstrHIN_BNR2 & "名"
            .SqlColNm = "(M52.HIN_BNR_CD2 + ' ' + IsNull(M51_2.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM2 "
            .SaveColNm = "HIN_BNR_CD_NM2"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            'MITEMｺｰﾄﾞ・MITEM正式名
            wTypExpCol = Nothing
            .JpnColNm = gstrHIN_BNR3 & "ｺｰﾄﾞ・" & gstrHIN_BNR3 & "名"
            .SqlColNm = "(M52.HIN_BNR_CD3 + ' ' + IsNull(M51_3.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM3 "
            .SaveColNm = "HIN_BNR_CD_NM3"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            'SITEMｺｰﾄﾞ・SITEM正式名
            wTypExpCol = Nothing
            .JpnColNm = gstrHIN_BNR4 & "ｺｰﾄﾞ・" & gstrHIN_BNR4 & "名"
            .SqlColNm = "(M52.HIN_BNR_CD4 + ' ' + IsNull(M51_4.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM4 "
            .SaveColNm = "HIN_BNR_CD_NM4"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            'EITEMｺｰﾄﾞ・EITEM正式名
            wTypExpCol = Nothing
            .JpnColNm = gstrHIN_BNR5 & "ｺｰﾄﾞ・" & gstrHIN_BNR5 & "名"
            .SqlColNm = "(M52.HIN_BNR_CD5 + ' ' + IsNull(M51_5.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM5 "
            .SaveColNm = "HIN_BNR_CD_NM5"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            'TITEMｺｰﾄﾞ・TITEM正式名
            wTypExpCol = Nothing
            .JpnColNm = gstrHIN_BNR6 & "ｺｰﾄﾞ・" & gstrHIN_BNR6 & "名"
            .SqlColNm = "(M52.HIN_BNR_CD6 + ' ' + IsNull(M51_6.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM6 "
            .SaveColNm = "HIN_BNR_CD_NM6"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            'Lot区分
            wTypExpCol = Nothing
            .JpnColNm = "Lot区分"
            .SqlColNm = "ISNULL(CASE M52.LOT_FL WHEN 0 THEN '通常商品' ELSE 'LOT商品' END ,'') AS LOT_FL"
            .SaveColNm = "LOT_FL"
            .XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(wTypExpCol)

            '比重
            wTypExpCol = Nothing
            .JpnColNm = "比重"
            ' ISNULL exports 0 when no M11 specific gravity is found, which keeps the column
            ' numeric.
            .SqlColNm = "ISNULL(M11.HIJYU,0) AS HIJYU"
            .SaveColNm = "HIJYU"
            .XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            gusrFK12_ColPivt.Add(wTypExpCol)

        End With

    End Sub

    ''' <summary>
    ''' エクスポートファイル生成（フォーマット）　（加工明細表ピボット）
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncMakeExportTxt_Fmt(ByRef PO_ErrMsg As String) As Integer

        Dim wReturn As Integer
        ' wPrintNmCol collects the cell-type codes and wPrintFmtCol the decimal digits, each as
        ' one tab-separated field per selected column.
        Dim wPrintNmCol As String
        Dim wPrintFmtCol As String
        Dim wCnt As Integer

        ' The result starts at -255 and becomes 0 only after the file is fully written, so any
        ' exception leaves -255 for the caller.
        wReturn = -255

        Try
            ' The message is cleared first so that a caller sees an empty message on success.
            PO_ErrMsg = ""

            ' Excel定義カラム設定ファイル作成
            Using objWriter As New System.IO.StreamWriter(gstrMyTmpDirNm & "\\wk_加工明細表ExpFmt.txt", False, System.Text.Encoding.GetEncoding("shift_jis"))

                ' 物理名
                objWriter.WriteLine(gstrFK12_ExportFileNm)
                ' 列数
                objWriter.WriteLine(UBound(gusrFK12_ColSelect) + 1)

                ' The file is opened for overwrite in Shift_JIS. Its first line is
                ' gstrFK12_ExportFileNm and its second is the column count, UBound plus one; a
                ' zero-length selection array gives a count of 0, skips the loop and leaves the
                ' last two lines empty.
                wPrintNmCol = ""
                wPrintFmtCol = ""
                ' The loop reads gusrFK12_ColSelect, not the list built above; if that array is
                ' unset, UBound throws and the Catch turns the failure into -255.
                For wCnt = 0 To UBound(gusrFK12_ColSelect)
                    ' A tab goes before every field except the first, so both lines hold exactly
                    ' one field per column and have no trailing tab.
                    If wCnt <> 0 Then
                        wPrintNmCol = wPrintNmCol & ControlChars.Tab
                        wPrintFmtCol = wPrintFmtCol & ControlChars.Tab
                    End If
                    ' 出力項目定義(Excelセルフォーマット)
                    wPrintNmCol = wPrintNmCol & CInt(gusrFK12_ColSelect(wCnt).XlsDataType)

                    '小数桁数
                    If gusrFK12_ColSelect(wCnt).SyosuKeta = 0 Then
                        ' Appending nothing keeps the slot empty while the tab already written
                        ' holds its position, so the fields still line up with the cell-type line.
                        ' For example, three columns with SyosuKeta 0, 2 and 3 give a digits line
                        ' of an empty field, a tab, 2, a tab, 3.
                        wPrintFmtCol = wPrintFmtCol & ""
                    Else
                        ' Nonzero digit counts are appended as plain integers through string
                        ' concatenation.
                        wPrintFmtCol = wPrintFmtCol & gusrFK12_ColSelect(wCnt).SyosuKeta
                    End If

                Next
                ' 出力項目定義(Excelセルフォーマット)
                objWriter.WriteLine(wPrintNmCol)
                ' 小数桁数
                objWriter.WriteLine(wPrintFmtCol)
            End Using

            ' This is reached only after Using has closed the file, so 0 means the file was
            ' written in full.
            wReturn = 0

        Catch ex As Exception
            ' GetFrame(0) is the frame of this method, so the message adds this form's type and
            ' the method name after the exception text.
            Dim objFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & objFrame.GetMethod().ReflectedType.ToString & ControlChars.CrLf & objFrame.GetMethod().Name
        End Try

        ' Returns 0 on success, or -255 after a caught exception with the details in PO_ErrMsg.
        Return wReturn

    End Function

End Class
