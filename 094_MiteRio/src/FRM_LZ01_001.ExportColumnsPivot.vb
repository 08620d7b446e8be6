' Builds the column catalogue for the pivot-table form of the stock in/out detail export, and
' writes the small text file that describes the Excel layout of the chosen columns.
' SubSetExportCol_Pivt rebuilds gusrFK12_ColPivt from scratch. Each entry pairs a Japanese header,
' a SQL select fragment, the name the value is saved under, an Excel data type and, for numbers, a
' display format and decimal-digit count. Several entries appear only when global settings ask for
' them. FncMakeExportTxt_Fmt reads gusrFK12_ColSelect and gstrFK12_ExportFileNm and writes their
' layout as four lines to a Shift_JIS file in the temp folder, returning 0 on success or -255 with
' a message.
Imports MiteRio.FK01
Imports MiteRio.FK05
Imports MiteRio.FK06
Imports MiteRio.FK08
Imports MiteRio.FK10
Imports MiteRio.FK12
Imports MiteRio.FKDef
Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Text
Imports System.Data.SqlClient
Imports GrapeCity.Win.Editors
Imports VBReport.Viewer
Imports VBReport.Document
Imports FarPoint.Win.Spread

Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Drawing

Partial Public Class FRM_LZ01_001
    Inherits FRM_COM01_001

#Region "Methods"


    '==============================================================================================================
    '　機能：出力ファイル「入出庫明細表」ピボット表、出力設定用カラムリスト設定
    '  引数：なし
    ' 戻値：なし
    '--------------------------------------------------------------------------------------------------------------
    '
    '--------------------------------------------------------------------------------------------------------------
    Private Sub SubSetExportCol_Pivt()

        ' A new list is created on each call, so calling this again replaces the earlier catalogue
        ' rather than appending duplicates. The order of the Add calls below is the column order
        ' in the list. The global settings tested further down must already be loaded, because
        ' they decide which optional columns exist.
        gusrFK12_ColPivt = New List(Of FK12.gtypExpCol)

        Dim typCol As FK12.gtypExpCol
        Dim SWK_TEISY As String

        '入出庫データNo
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "入出庫データNo"
        ' SqlColNm is pasted into a SELECT, so every table alias it uses (NH, NB, HN, SO_SYU and
        ' so on) must be defined by the FROM clause of the statement that receives it. SaveColNm
        ' always equals the bare column name or the AS alias of its fragment, which lets a result
        ' column be matched back to its entry.
        typCol.SqlColNm = "NH.DATA_NO "
        typCol.SaveColNm = "DATA_NO"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)
        '伝票No
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "伝票No"
        typCol.SqlColNm = "NH.DEN_NO "
        typCol.SaveColNm = "DEN_NO"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '決算年月日
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "決算年月日"
        typCol.SqlColNm = "NH.SETL_YMD "
        typCol.SaveColNm = "SETL_YMD"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '月次締切日
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "月次締切日"
        typCol.SqlColNm = "NH.MON_SIMYMD "
        typCol.SaveColNm = "MON_SIMYMD"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '入出庫年月
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "入出庫年月"
        ' When DEN_YMD holds an eight-character year-month-day string, converting it to CHAR(6)
        ' keeps only its first six characters, the year and month. The result is exported as text.
        typCol.SqlColNm = "CONVERT(CHAR(6), NH.DEN_YMD) AS DEN_YM "
        typCol.SaveColNm = "DEN_YM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '入出庫日
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "入出庫日"
        typCol.SqlColNm = "NH.DEN_YMD "
        typCol.SaveColNm = "DEN_YMD"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "処理区分"
        ' Maps the header's DENKU_CD to a processing label: '710' through '714' each get their own
        ' label, and any other code yields an empty string rather than NULL. For example, '713'
        ' becomes the stocktaking label.
        SWK_TEISY = " CASE NH.DENKU_CD WHEN '710' THEN '倉庫間移動' " &
            "WHEN '711' THEN '入庫処理' " &
            "WHEN '712' THEN '出庫処理' " &
            "WHEN '713' THEN '棚卸処理' " &
            "WHEN '714' THEN '在庫振替' " &
            "ELSE '' END AS SYORI_KBN_NM "
        typCol.SqlColNm = SWK_TEISY
        typCol.SaveColNm = "SYORI_KBN_NM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '出庫倉庫コード・出庫倉庫略名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "出庫倉庫コード・出庫倉庫略名"

        ' For a header of type '714' the outgoing warehouse comes from the detail row: only detail
        ' rows with DENKU_CD '712' show NB.SOUKO_CD and the SO_MEI short name. Any other detail
        ' row gives '' + ' ' + '', a single space. Every other header type uses NH.SYUSOUKO_CD and
        ' the SO_SYU short name, and a missing name becomes a space. Under SQL Server's default
        ' NULL concatenation rule, a NULL code would make the whole value NULL.
        SWK_TEISY = "(CASE NH.DENKU_CD WHEN '714' " &
            "THEN CASE NB.DENKU_CD WHEN '712' THEN NB.SOUKO_CD ELSE '' END " &
            "ELSE NH.SYUSOUKO_CD END " &
            " + ' ' + CASE NH.DENKU_CD WHEN '714' " &
            "THEN CASE NB.DENKU_CD WHEN '712' THEN ISNULL(SO_MEI.SOUKO_RM,' ') ELSE '' END " &
            "ELSE ISNULL(SO_SYU.SOUKO_RM,' ') END ) AS SYUSOUKO_CD_RM "

        typCol.SqlColNm = SWK_TEISY

        typCol.SaveColNm = "SYUSOUKO_CD_RM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '入庫元倉庫コード・入庫元倉庫略名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "入庫元倉庫コード・入庫元倉庫略名"

        ' Mirror of the outgoing-warehouse column. For '714' headers only detail rows with
        ' DENKU_CD '711' contribute NB.SOUKO_CD and the SO_MEI name; other headers use
        ' NH.NYUSOUKO_CD with the SO_NYU name.
        SWK_TEISY = "(CASE NH.DENKU_CD WHEN '714' " &
            "THEN CASE NB.DENKU_CD WHEN '711' THEN NB.SOUKO_CD ELSE '' END " &
            "ELSE NH.NYUSOUKO_CD END " &
            " + ' ' + CASE NH.DENKU_CD WHEN '714' " &
            "THEN CASE NB.DENKU_CD WHEN '711' THEN ISNULL(SO_MEI.SOUKO_RM,' ') ELSE '' END " &
            "ELSE ISNULL(SO_NYU.SOUKO_RM,' ') END ) AS NYUSOUKO_CD_RM "

        typCol.SqlColNm = SWK_TEISY

        typCol.SaveColNm = "NYUSOUKO_CD_RM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        ' This block and the one at the end of the list test opposite values of the same flag.
        ' With the flag set, the order number comes from NB.JYU_NO together with the JB line
        ' number. Otherwise the same NB.JYU_NO is exported later under the alias MEI_JYU_NO.
        If gkinoNYUSYUKO_USE_JYUNOMEISAI = True Then
            '受注No
            typCol = New FK12.gtypExpCol
            typCol.JpnColNm = "受注No"
            typCol.SqlColNm = "NB.JYU_NO "
            typCol.SaveColNm = "JYU_NO"
            typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typCol)

            '受注行No
            typCol = New FK12.gtypExpCol
            typCol.JpnColNm = "受注行No"
            ' A NULL JB.LINE_NO, as when no order line is matched, is exported as an empty string.
            typCol.SqlColNm = "IsNull(JB.LINE_NO, '') AS JYU_LINE_NO"
            typCol.SaveColNm = "JYU_LINE_NO"
            typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typCol)
        End If

        '営業担当コード・担当略名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "営業担当コード・担当略名"
        ' The code and short name are joined by one space. A missing name leaves the code followed
        ' by a trailing space instead of making the whole value NULL.
        typCol.SqlColNm = "(NH.TAN_CD + ' ' + IsNull(TN.TAN_RM, '')) AS TAN_CD_RM "
        typCol.SaveColNm = "TAN_CD_RM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '部課コード・部課略名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "部課コード・部課略名"
        typCol.SqlColNm = "(NH.BUKA_CD + ' ' + IsNull(BK.BUKA_RM, '')) AS BUKA_CD_RM "
        typCol.SaveColNm = "BUKA_CD_RM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '事業所コード・事業所略名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "事業所コード・事業所略名"
        typCol.SqlColNm = "(NH.JIGYOU_CD + ' ' + IsNull(JG.JIGYOU_RM, '')) AS JIGYOU_CD_RM "
        typCol.SaveColNm = "JIGYOU_CD_RM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        ' The remark column exists only when this setting is on. In the fragment, the code is
        ' followed by a space, then the two remark texts joined with no separator between them.
        If gkinoNYUSYUKO_USE_TEKIYOU = True Then
            '摘要コード・摘要１・摘要２
            typCol = New FK12.gtypExpCol
            typCol.JpnColNm = "摘要コード・摘要１・摘要２"
            typCol.SqlColNm = "(NH.TEKI_CD + ' ' + NH.TEKI_NM1 + NH.TEKI_NM2) AS TEKI_CD_1_2 "
            typCol.SaveColNm = "TEKI_CD_1_2"
            typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typCol)
        End If

        '伝区
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "伝区・伝区略称"
        typCol.SqlColNm = "(NB.DENKU_CD + ' ' + DN.DENKU_RM) AS DENKU_CD_NM "
        typCol.SaveColNm = "DENKU_CD_NM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '商品コード・商品名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "商品コード・商品略名"
        typCol.SqlColNm = "(NB.HIN_CD + ' '  + HN.HIN_RM) AS HIN_CD_RM "
        typCol.SaveColNm = "HIN_CD_RM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '企画（ﾒｰｶｰ）
        typCol = New FK12.gtypExpCol
        ' The header comes from the configurable title in gstrKIKAKU_TITLE rather than a fixed
        ' literal.
        typCol.JpnColNm = gstrKIKAKU_TITLE
        typCol.SqlColNm = "NB.KIKAKU "
        typCol.SaveColNm = "KIKAKU"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '品種バナー１コード・名
        typCol = New FK12.gtypExpCol
        ' The header is assembled from the configured banner label. For a label X it reads
        ' "Xｺｰﾄﾞ・X名". The five entries after this follow the same pattern, with banner codes 2 to
        ' 6 joined to aliases HNB2 to HNB6.
        typCol.JpnColNm = gstrHIN_BNR1 + "ｺｰﾄﾞ・" + gstrHIN_BNR1 + "名"
        typCol.SqlColNm = "(HN.HIN_BNR_CD1 + ' ' + IsNull(HNB1.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM1 "
        typCol.SaveColNm = "HIN_BNR_CD_NM1"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)
        '品種バナー2コード・名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = gstrHIN_BNR2 + "ｺｰﾄﾞ・" + gstrHIN_BNR2 + "名"
        typCol.SqlColNm = "(HN.HIN_BNR_CD2 + ' ' + IsNull(HNB2.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM2 "
        typCol.SaveColNm = "HIN_BNR_CD_NM2"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)
        '品種バナー３コード・名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = gstrHIN_BNR3 + "ｺｰﾄﾞ・" + gstrHIN_BNR3 + "名"
        typCol.SqlColNm = "(HN.HIN_BNR_CD3 + ' ' + IsNull(HNB3.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM3 "
        typCol.SaveColNm = "HIN_BNR_CD_NM3"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)
        '品種バナー４コード・名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = gstrHIN_BNR4 + "ｺｰﾄﾞ・" + gstrHIN_BNR4 + "名"
        typCol.SqlColNm = "(HN.HIN_BNR_CD4 + ' ' + IsNull(HNB4.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM4 "
        typCol.SaveColNm = "HIN_BNR_CD_NM4"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)
        '品種バナー５コード・名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = gstrHIN_BNR5 + "ｺｰﾄﾞ・" + gstrHIN_BNR5 + "名"
        typCol.SqlColNm = "(HN.HIN_BNR_CD5 + ' ' + IsNull(HNB5.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM5 "
        typCol.SaveColNm = "HIN_BNR_CD_NM5"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)
        '品種バナー６コード・名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = gstrHIN_BNR6 + "ｺｰﾄﾞ・" + gstrHIN_BNR6 + "名"
        typCol.SqlColNm = "(HN.HIN_BNR_CD6 + ' ' + IsNull(HNB6.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM6 "
        typCol.SaveColNm = "HIN_BNR_CD_NM6"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '商品種別コード・商品種別名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "商品種別ｺｰﾄﾞ・商品種別略名"
        typCol.SqlColNm = "(NB.HIN_SYU_CD + ' ' + IsNull(HNS.HIN_SYU_RM, '')) AS HIN_SYU_CD_RM "
        typCol.SaveColNm = "HIN_SYU_CD_RM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)


        '寸法１
        typCol.JpnColNm = "寸法１"
        ' Dimension columns are exported as general cells with the shared dimension format and two
        ' decimal digits. The digit count is what FncMakeExportTxt_Fmt writes into its fourth
        ' line.
        typCol.SqlColNm = "NB.SUNPOU_1 "
        typCol.SaveColNm = "SUNPOU_1"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        typCol.SyosuKeta = 2
        gusrFK12_ColPivt.Add(typCol)
        '寸法２
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "寸法２"
        typCol.SqlColNm = "NB.SUNPOU_2 "
        typCol.SaveColNm = "SUNPOU_2"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        typCol.SyosuKeta = 2
        gusrFK12_ColPivt.Add(typCol)
        ' The third dimension is offered only when gunyUSE_SUNPOU_3 is nonzero; any nonzero value
        ' counts.
        If gunyUSE_SUNPOU_3 <> 0 Then
            '寸法3
            typCol = New FK12.gtypExpCol
            typCol.JpnColNm = "寸法３"
            typCol.SqlColNm = "NB.SUNPOU_3 "
            typCol.SaveColNm = "SUNPOU_3"
            typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            typCol.FormatStr = FK01.gstrFmtSunpouSyosuDisp
            typCol.SyosuKeta = 2
            gusrFK12_ColPivt.Add(typCol)
        End If
        '長さ
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "長さ"
        ' The length column is the detail row's SUNPOU_4. The fixed-length column further down
        ' reads the product master's SUNPOU_4 from HN and renames it TEIJYAKU, so the two result
        ' columns do not clash.
        typCol.SqlColNm = "NB.SUNPOU_4 "
        typCol.SaveColNm = "SUNPOU_4"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        typCol.SyosuKeta = 2
        gusrFK12_ColPivt.Add(typCol)

        ' The three LOT columns are added only when LOT handling is set to Need.
        If gunyLOT_YOUHI = genmLotYouhi.Need Then
            'LOT
            typCol = New FK12.gtypExpCol
            typCol.JpnColNm = "LOTNo"
            typCol.SqlColNm = "NB.LOT_NO "
            typCol.SaveColNm = "LOT_NO"
            typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typCol)

            'LOT連番
            typCol = New FK12.gtypExpCol
            typCol.JpnColNm = "LOT連番"
            typCol.SqlColNm = "NB.LOT_RENBAN "
            typCol.SaveColNm = "LOT_RENBAN"
            typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typCol)

            'LOT区分
            typCol = New FK12.gtypExpCol
            typCol.JpnColNm = "LOT区分"
            ' HN.LOT_FL = 0 gives the ordinary-product label. Any other value, including NULL
            ' because NULL = 0 is not true, falls to ELSE and gives the LOT-product label.
            typCol.SqlColNm = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品' ELSE 'LOT商品' END ) AS LOT_FL  "
            typCol.SaveColNm = "LOT_FL"
            typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typCol)

            typCol = New FK12.gtypExpCol
        End If

        '比重
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "比重"
        typCol.SqlColNm = "KS.HIJYU "
        typCol.SaveColNm = "HIJYU"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' Specific gravity keeps six decimal digits, more than the dimension columns use.
        typCol.FormatStr = FK01.gstrFmtHijyuSyosuDisp
        typCol.SyosuKeta = 6
        gusrFK12_ColPivt.Add(typCol)

        '定尺長さ
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "定尺長さ"
        typCol.SqlColNm = "HN.SUNPOU_4 AS TEIJYAKU "
        typCol.SaveColNm = "TEIJYAKU"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        typCol.SyosuKeta = 2
        gusrFK12_ColPivt.Add(typCol)

        '入庫_員数
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "入庫_員数"
        ' Incoming quantity is NB.INSU for detail types '710' and '711' and NULL for all others.
        ' Traced: INSU 5 on a '711' row gives 5; on a '712' row it gives NULL.
        typCol.SqlColNm = "(CASE NB.DENKU_CD WHEN '710' THEN NB.INSU WHEN '711' " &
                          "THEN NB.INSU ELSE Null END) AS INSU_NYU "
        typCol.SaveColNm = "INSU_NYU"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtSurSyosuDisp
        typCol.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP
        gusrFK12_ColPivt.Add(typCol)
        '出庫_員数
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "出庫_員数"
        ' Outgoing quantity is 0 for '711' and NB.INSU for every other detail type, including
        ' '710'. Traced: INSU 5 gives 5 here and 5 in the incoming column for a '710' row, 0 here
        ' for '711', and 5 here for '712'.
        typCol.SqlColNm = "(CASE NB.DENKU_CD WHEN '711' " &
                          "THEN 0 ELSE NB.INSU END) AS INSU_SYU "
        typCol.SaveColNm = "INSU_SYU"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtSurSyosuDisp
        typCol.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP
        gusrFK12_ColPivt.Add(typCol)

        '入庫_重量
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "入庫_重量"
        ' Incoming weight uses the same rule as incoming quantity, applied to NB.JUR: the value
        ' for '710' and '711', NULL otherwise.
        typCol.SqlColNm = " (CASE NB.DENKU_CD WHEN '710' " &
                          "THEN NB.JUR WHEN '711' THEN NB.JUR ELSE Null END) AS JUR_NYU "
        typCol.SaveColNm = "JUR_NYU"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtJurSyosuDisp
        typCol.SyosuKeta = FK01.gKetaJUR_SYOSU_DISP
        gusrFK12_ColPivt.Add(typCol)
        '出庫_重量
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "出庫_重量"
        ' Outgoing weight uses the same rule as outgoing quantity: 0 for '711' and NB.JUR for
        ' every other type.
        typCol.SqlColNm = "  (CASE NB.DENKU_CD WHEN '711' " &
                          "THEN 0 ELSE NB.JUR END) AS JUR_SYU "
        typCol.SaveColNm = "JUR_SYU"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = FK01.gstrFmtJurSyosuDisp
        typCol.SyosuKeta = FK01.gKetaJUR_SYOSU_DISP
        gusrFK12_ColPivt.Add(typCol)

        '単位重量
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "単位重量"
        typCol.SqlColNm = "NB.TANI_JUR "
        typCol.SaveColNm = "TANI_JUR"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' Unit weight keeps six decimal digits, like specific gravity.
        typCol.FormatStr = FK01.gstrFmtTaniJurSyosuDisp
        typCol.SyosuKeta = 6
        gusrFK12_ColPivt.Add(typCol)

        '単位名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "単位名"
        typCol.SqlColNm = "NB.SUR_TANI_NM "
        typCol.SaveColNm = "SUR_TANI_NM"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '単価区分
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "原単価区分"
        ' 消費税対応
        typCol.SqlColNm = "CASE NB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE NB.G_TANKA_KBN END G_TANKA_KBN  "
        typCol.SaveColNm = "G_TANKA_KBN"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '単価
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "単価"
        typCol.SqlColNm = "NB.TANKA "
        typCol.SaveColNm = "TANKA"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' Unlike the fixed counts above, the unit-price digit count comes from the shared setting
        ' FK01.gKetaTANKA_SYOSU_DISP.
        typCol.FormatStr = FK01.gstrFmtTankaSyosuDisp
        typCol.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
        gusrFK12_ColPivt.Add(typCol)

        '金額
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "金額"
        typCol.SqlColNm = " NB.KIN "
        typCol.SaveColNm = "KIN"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' Amount columns set only a thousands-separated integer format and assign no SyosuKeta
        ' here.
        typCol.FormatStr = "#,##0"
        gusrFK12_ColPivt.Add(typCol)

        '税抜金額
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "税抜金額"
        typCol.SqlColNm = " NB.ZEIOFF "
        typCol.SaveColNm = "ZEIOFF"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        typCol.FormatStr = "#,##0"
        gusrFK12_ColPivt.Add(typCol)

        '備考
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "備考"
        typCol.SqlColNm = "NB.BIKOU "
        typCol.SaveColNm = "BIKOU"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        'ﾐﾙｼｰﾄNo
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "ﾐﾙｼｰﾄNo"
        typCol.SqlColNm = "NB.MILL_NO "
        typCol.SaveColNm = "MILL_NO"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        'マーク
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "マーク"
        typCol.SqlColNm = "NB.CHECK_MK "
        typCol.SaveColNm = "CHECK_MK"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        ' This is the opposite branch of the order-number setting tested earlier. With detailed
        ' order lines turned off, the detail's order number is still exported, under the alias
        ' MEI_JYU_NO.
        If gkinoNYUSYUKO_USE_JYUNOMEISAI = False Then
            '受注No
            typCol = New FK12.gtypExpCol
            typCol.JpnColNm = "明細受注No"
            typCol.SqlColNm = "NB.JYU_NO AS MEI_JYU_NO "
            typCol.SaveColNm = "MEI_JYU_NO"
            typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typCol)
        End If

        '入力担当者コード
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "入力担当者コード"
        typCol.SqlColNm = "NB.INPMAN "
        typCol.SaveColNm = "INPMAN"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '商品区分1
        If gstrHIN_KBN1 <> "" Then
            typCol = New FK12.gtypExpCol
            typCol.JpnColNm = "商品区分." & gstrHIN_KBN1
            typCol.SqlColNm = "HN.HIN_KBN1 "
            typCol.SaveColNm = "HIN_KBN1"
            typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typCol)
        End If
        '商品区分2
        If gstrHIN_KBN2 <> "" Then
            typCol = New FK12.gtypExpCol
            typCol.JpnColNm = "商品区分." & gstrHIN_KBN2
            typCol.SqlColNm = "HN.HIN_KBN2 "
            typCol.SaveColNm = "HIN_KBN2"
            typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typCol)
        End If
        '商品区分3
        If gstrHIN_KBN3 <> "" Then
            typCol = New FK12.gtypExpCol
            typCol.JpnColNm = "商品区分." & gstrHIN_KBN3
            typCol.SqlColNm = "HN.HIN_KBN3 "
            typCol.SaveColNm = "HIN_KBN3"
            typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typCol)
        End If
        '商品区分4
        If gstrHIN_KBN4 <> "" Then
            typCol = New FK12.gtypExpCol
            typCol.JpnColNm = "商品区分." & gstrHIN_KBN4
            typCol.SqlColNm = "HN.HIN_KBN4 "
            typCol.SaveColNm = "HIN_KBN4"
            typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typCol)
        End If
        '商品区分5
        If gstrHIN_KBN5 <> "" Then
            typCol = New FK12.gtypExpCol
            typCol.JpnColNm = "商品区分." & gstrHIN_KBN5
            typCol.SqlColNm = "HN.HIN_KBN5 "
            typCol.SaveColNm = "HIN_KBN5"
            typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(typCol)
        End If

        '出庫倉庫区分名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "出庫倉庫区分名"
        ' Warehouse type 0, 1 and 2 map to three labels, and anything else gives ''. This reads
        ' SO_SYU directly, so for '714' transfers it reflects the header's outgoing warehouse, not
        ' the detail-row warehouse used in the code-and-name column.
        typCol.SqlColNm = "CASE SO_SYU.SOUKO_KBN WHEN 0 THEN '直送' WHEN 1 THEN '自社' WHEN 2 THEN '預け' ELSE '' " &
                          "END AS SYU_SOUKO_KBN "
        typCol.SaveColNm = "SYU_SOUKO_KBN"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

        '入庫倉庫区分名
        typCol = New FK12.gtypExpCol
        typCol.JpnColNm = "入庫倉庫区分名"
        ' Same mapping for the incoming warehouse, read from SO_NYU.
        typCol.SqlColNm = "CASE SO_NYU.SOUKO_KBN WHEN 0 THEN '直送' WHEN 1 THEN '自社' WHEN 2 THEN '預け' ELSE '' " &
                          "END AS NYU_SOUKO_KBN "
        typCol.SaveColNm = "NYU_SOUKO_KBN"
        typCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(typCol)

    End Sub

    '==============================================================================================================
    '　機能：出力ファイル「入出庫明細表」エクセルフォーマット構成ファイル作成
    '  引数：(OUT)PO_ErrMsg      :エラーメッセージ
    ' 戻値：0=正常、0以外=エラー
    '--------------------------------------------------------------------------------------------------------------
    '
    '--------------------------------------------------------------------------------------------------------------
    Private Function FncMakeExportTxt_Fmt(ByRef PO_ErrMsg As String) As Integer

        ' -255 is the failure result. It is replaced by 0 only after the file has been fully
        ' written, so any exception leaves -255.
        FncMakeExportTxt_Fmt = -255

        Try

            PO_ErrMsg = ""

            Dim intLoopCnt As Integer

            'ロジファクタリング 応急対応★ローカルのTEMPフォルダに出力する
            Using sw As New StreamWriter(gstrMyTmpDirNm & "\\" & "wk_入出庫明細表ExpFmt.txt", False, Encoding.GetEncoding("shift_jis"))
                sw.WriteLine(gstrFK12_ExportFileNm)

                '列数
                sw.WriteLine(UBound(gusrFK12_ColSelect) + 1)

                Dim swkDefineRow As String = ""
                Dim swkSyosuRow As String = ""

                '列設定
                For intLoopCnt = 0 To UBound(gusrFK12_ColSelect)

                    ' A tab goes before every value except the first, so both rows have exactly
                    ' one field per column and no leading or trailing tab.
                    If intLoopCnt <> 0 Then
                        swkDefineRow = swkDefineRow & vbTab
                        swkSyosuRow = swkSyosuRow & vbTab
                    End If

                    swkDefineRow = swkDefineRow & CType(gusrFK12_ColSelect(intLoopCnt).XlsDataType, String)
                    ' A zero digit count writes an empty field, not "0". For two columns with
                    ' SyosuKeta 0 and 2, the digits row is an empty field, a tab, then "2".
                    If gusrFK12_ColSelect(intLoopCnt).SyosuKeta = 0 Then
                        swkSyosuRow = swkSyosuRow & ""
                    Else
                        swkSyosuRow = swkSyosuRow & CType(gusrFK12_ColSelect(intLoopCnt).SyosuKeta, String)
                    End If

                Next intLoopCnt

                ' Both rows are written only after the loop, so they always hold the same number
                ' of tab-separated fields.
                sw.WriteLine(swkDefineRow)
                sw.WriteLine(swkSyosuRow)

            End Using

            FncMakeExportTxt_Fmt = 0

        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is this function itself. The message therefore
            ' ends with this class's type name and this function's name after a blank line, and
            ' the result stays -255.
            Dim st As New StackTrace()
            Dim lastTargetName = st.GetFrame(0)
            PO_ErrMsg = ex.Message + vbCrLf + vbCrLf + lastTargetName.GetMethod().ReflectedType.ToString _
                + vbCrLf + lastTargetName.GetMethod().Name

        End Try

    End Function

#End Region

End Class
