' Builds the list of column definitions that an export of stock receipt and issue data can offer.
' Each entry pairs a Japanese header with a SQL select expression, the result-column name to read
' back, an Excel cell format and, for numeric columns, a number format string and a count of
' decimal digits. The method rebuilds the shared gusrFK12_ColEdit list from scratch, so it must
' run before any code reads that list, and the order of the Add calls is the order the columns are
' offered in. Several groups of columns are added only when a system setting or configured label
' enables them. The SQL fragments use table aliases such as NH, NB, HN, SO_SYU, SO_NYU and SO_MEI,
' so they are only valid inside a query whose FROM clause defines those aliases.
Imports MiteRio.FK01
Imports MiteRio.FK11
Imports MiteRio.FK12
Imports MiteRio.FKCom
Imports MiteRio.FKDef

Partial Public Class FRM_LZ01_001
    Inherits FRM_COM01_001

#Region "CSV出力列の選択肢をセット"
    ''' <summary>
    ''' Assigns a new list to gusrFK12_ColEdit on each call, so a second call replaces the earlier
    ''' entries instead of adding duplicates. Feature flags, header labels, format strings and digit
    ''' counts are read when the method runs, so a later change to any of them only shows up after
    ''' another call.
    ''' </summary>
    Private Sub SubSetExportCol_Edit()

        ' Working value that is filled field by field and then appended. The usual sequence is
        ' New, header text, SQL fragment, result-column name, cell format, then Add to the list.
        Dim gustLZ01_ColEdit As FK12.gtypExpCol

        'Excel出力の初期選択列をセット
        gusrFK12_ColEdit = New List(Of FK12.gtypExpCol)

        '入出庫データNo
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "入出庫データNo"
        gustLZ01_ColEdit.SqlColNm = "NH.DATA_NO "
        ' SaveColNm is the name the result set gives the expression. For a plain column such as
        ' NH.DATA_NO it is the bare column name, and for a computed expression it repeats the AS
        ' alias, as SYORI_KBN_NM does below.
        gustLZ01_ColEdit.SaveColNm = "DATA_NO"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '伝票No
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "伝票No"
        gustLZ01_ColEdit.SqlColNm = "NH.DEN_NO "
        gustLZ01_ColEdit.SaveColNm = "DEN_NO"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '決算年月日
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "決算年月日"
        gustLZ01_ColEdit.SqlColNm = "NH.SETL_YMD "
        gustLZ01_ColEdit.SaveColNm = "SETL_YMD"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '月次締切日
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "月次締切日"
        gustLZ01_ColEdit.SqlColNm = "NH.MON_SIMYMD "
        gustLZ01_ColEdit.SaveColNm = "MON_SIMYMD"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '入出庫日
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "入出庫日"
        gustLZ01_ColEdit.SqlColNm = "NH.DEN_YMD "
        gustLZ01_ColEdit.SaveColNm = "DEN_YMD"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '処理区分
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "処理区分"
        ' Turns the header's DENKU_CD into a readable label. For example, '712' yields '出庫処理', and
        ' any code outside 710–714 yields an empty string rather than NULL.
        gustLZ01_ColEdit.SqlColNm = " CASE NH.DENKU_CD WHEN '710' THEN '倉庫間移動' WHEN '711' THEN '入庫処理' WHEN '712' THEN '出庫処理' WHEN '713' THEN '棚卸処理' WHEN '714' THEN '在庫振替' ELSE '' END AS SYORI_KBN_NM "
        gustLZ01_ColEdit.SaveColNm = "SYORI_KBN_NM"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '出庫倉庫コード
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "出庫倉庫コード"
        ' Header code '714' is labelled '在庫振替' above. For such a slip the issuing warehouse is
        ' taken from the line: a line whose own DENKU_CD is '712' shows its SOUKO_CD, and any
        ' other line shows ''. For every other header code, the header's SYUSOUKO_CD is used.
        gustLZ01_ColEdit.SqlColNm = "CASE NH.DENKU_CD WHEN '714' THEN CASE NB.DENKU_CD WHEN '712' THEN NB.SOUKO_CD ELSE '' END ELSE NH.SYUSOUKO_CD END AS SYUSOUKO_CD "
        gustLZ01_ColEdit.SaveColNm = "SYUSOUKO_CD"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        ' 出庫倉庫略名
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "出庫倉庫略名"
        ' Follows the same 714/712 branching as the code column, but looks the name up through
        ' SO_MEI for the line-level case and SO_SYU otherwise. When the lookup finds no row,
        ' ISNULL gives a single space, whereas the non-matching 714 branch gives ''.
        gustLZ01_ColEdit.SqlColNm = "CASE NH.DENKU_CD WHEN '714' THEN CASE NB.DENKU_CD WHEN '712' THEN ISNULL(SO_MEI.SOUKO_RM,' ') ELSE '' END ELSE ISNULL(SO_SYU.SOUKO_RM,' ') END AS SYUSOUKO_RM "
        gustLZ01_ColEdit.SaveColNm = "SYUSOUKO_RM"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '入庫倉庫コード
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "入庫倉庫コード"
        ' Mirror of the issuing-warehouse column, keyed on '711'. On a '714' slip, a line with
        ' DENKU_CD '711' fills the receiving side and leaves the issuing side '', and a '712' line
        ' does the reverse.
        gustLZ01_ColEdit.SqlColNm = "CASE NH.DENKU_CD WHEN '714' THEN CASE NB.DENKU_CD WHEN '711' THEN NB.SOUKO_CD ELSE '' END ELSE NH.NYUSOUKO_CD END AS NYUSOUKO_CD "
        gustLZ01_ColEdit.SaveColNm = "NYUSOUKO_CD"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        ' 入庫倉庫略名
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "入庫倉庫略名"
        ' Receiving-side name, with the same branching as its code column. SO_MEI is used for
        ' '714' slips and SO_NYU otherwise, and an unmatched lookup yields a single space.
        gustLZ01_ColEdit.SqlColNm = "CASE NH.DENKU_CD WHEN '714' THEN CASE NB.DENKU_CD WHEN '711' THEN ISNULL(SO_MEI.SOUKO_RM,' ') ELSE '' END ELSE ISNULL(SO_NYU.SOUKO_RM,' ') END AS NYUSOUKO_RM "
        gustLZ01_ColEdit.SaveColNm = "NYUSOUKO_RM"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        ' When this flag is True, the order number appears here beside the header columns as
        ' JYU_NO. When it is False, it is added later as MEI_JYU_NO instead, so exactly one of the
        ' two forms is offered.
        If gkinoNYUSYUKO_USE_JYUNOMEISAI = True Then
            '受注NO
            gustLZ01_ColEdit = New FK12.gtypExpCol
            gustLZ01_ColEdit.JpnColNm = "受注No"
            gustLZ01_ColEdit.SqlColNm = "NB.JYU_NO "
            gustLZ01_ColEdit.SaveColNm = "JYU_NO"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

            '受注行NO
            gustLZ01_ColEdit = New FK12.gtypExpCol
            gustLZ01_ColEdit.JpnColNm = "受注行No"
            ' Line number of the linked order row. IsNull returns '' when JB has no matching row,
            ' so the column is never NULL.
            gustLZ01_ColEdit.SqlColNm = "IsNull(JB.LINE_NO, '') AS JYU_LINE_NO"
            gustLZ01_ColEdit.SaveColNm = "JYU_LINE_NO"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)
        End If

        '営業担当コード
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "営業担当コード"
        gustLZ01_ColEdit.SqlColNm = "NH.TAN_CD "
        gustLZ01_ColEdit.SaveColNm = "TAN_CD"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '『担当略名』
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "担当略名"
        ' IsNull keeps the staff short name as '' instead of NULL when TN has no row for the
        ' header's TAN_CD. The department and office names below follow the same rule.
        gustLZ01_ColEdit.SqlColNm = "IsNull(TN.TAN_RM, '') AS TAN_RM "
        gustLZ01_ColEdit.SaveColNm = "TAN_RM"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '部課コード
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "部課コード"
        gustLZ01_ColEdit.SqlColNm = "NH.BUKA_CD "
        gustLZ01_ColEdit.SaveColNm = "BUKA_CD"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '『部課略名』
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "部課略名"
        gustLZ01_ColEdit.SqlColNm = "IsNull(BK.BUKA_RM, '') AS BUKA_RM "
        gustLZ01_ColEdit.SaveColNm = "BUKA_RM"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '事業所コード
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "事業所コード"
        gustLZ01_ColEdit.SqlColNm = "NH.JIGYOU_CD "
        gustLZ01_ColEdit.SaveColNm = "JIGYOU_CD"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '事業所略名
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "事業所略名"
        gustLZ01_ColEdit.SqlColNm = "IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM "
        gustLZ01_ColEdit.SaveColNm = "JIGYOU_RM"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '『摘要』
        If gkinoNYUSYUKO_USE_TEKIYOU = True Then
            '摘要コード
            gustLZ01_ColEdit = New FK12.gtypExpCol
            ' These three columns (code and two text fields) are offered only when
            ' gkinoNYUSYUKO_USE_TEKIYOU is True, and they are taken from the header.
            gustLZ01_ColEdit.JpnColNm = "摘要コード"
            gustLZ01_ColEdit.SqlColNm = "NH.TEKI_CD "
            gustLZ01_ColEdit.SaveColNm = "TEKI_CD"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

            '摘要１
            gustLZ01_ColEdit = New FK12.gtypExpCol
            gustLZ01_ColEdit.JpnColNm = "摘要1"
            gustLZ01_ColEdit.SqlColNm = "NH.TEKI_NM1 "
            gustLZ01_ColEdit.SaveColNm = "TEKI_NM1"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

            '摘要２
            gustLZ01_ColEdit = New FK12.gtypExpCol
            gustLZ01_ColEdit.JpnColNm = "摘要2"
            gustLZ01_ColEdit.SqlColNm = "NH.TEKI_NM2 "
            gustLZ01_ColEdit.SaveColNm = "TEKI_NM2"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)
        End If

        '明細行NO 
        gustLZ01_ColEdit = New FK12.gtypExpCol
        ' Numeric column in general format with no FormatStr or SyosuKeta set, so the line number
        ' is written as-is.
        gustLZ01_ColEdit.JpnColNm = "明細行No"
        gustLZ01_ColEdit.SqlColNm = "NB.LINE_NO "
        gustLZ01_ColEdit.SaveColNm = "LINE_NO"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '伝区 
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "伝区"
        gustLZ01_ColEdit.SqlColNm = "NB.DENKU_CD "
        gustLZ01_ColEdit.SaveColNm = "DENKU_CD"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '伝区略称
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "伝区略称"
        gustLZ01_ColEdit.SqlColNm = "DN.DENKU_RM "
        gustLZ01_ColEdit.SaveColNm = "DENKU_RM"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品コード 
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "商品コード"
        gustLZ01_ColEdit.SqlColNm = "NB.HIN_CD "
        gustLZ01_ColEdit.SaveColNm = "HIN_CD"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '品名
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "品名"
        gustLZ01_ColEdit.SqlColNm = "NB.HIN_NM1 "
        gustLZ01_ColEdit.SaveColNm = "HIN_NM1"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '規格
        gustLZ01_ColEdit = New FK12.gtypExpCol
        ' Header text comes from the configurable title gstrKIKAKU_TITLE rather than a fixed
        ' string, so the export label follows the system setting.
        gustLZ01_ColEdit.JpnColNm = gstrKIKAKU_TITLE
        gustLZ01_ColEdit.SqlColNm = "NB.KIKAKU "
        gustLZ01_ColEdit.SaveColNm = "KIKAKU"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品分類ｺｰﾄﾞ１ 
        gustLZ01_ColEdit = New FK12.gtypExpCol
        ' Classification headers are built from the configured level label. If gstrHIN_BNR1 held
        ' "X", this pair would be headed "Xｺｰﾄﾞ" and "X名". The same pattern repeats for levels 2
        ' to 6.
        gustLZ01_ColEdit.JpnColNm = gstrHIN_BNR1 & "ｺｰﾄﾞ"
        gustLZ01_ColEdit.SqlColNm = "HN.HIN_BNR_CD1 "
        gustLZ01_ColEdit.SaveColNm = "HIN_BNR_CD1"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品分類名１ 
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = gstrHIN_BNR1 & "名"
        ' Each classification level is read through its own alias (HNB1 to HNB6) and given a
        ' numbered alias (HIN_BNR_NM1 to HIN_BNR_NM6). The numbering keeps six otherwise identical
        ' HIN_BNR_NM columns apart in the result, and IsNull turns an unmatched level into ''.
        gustLZ01_ColEdit.SqlColNm = "IsNull(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1 "
        gustLZ01_ColEdit.SaveColNm = "HIN_BNR_NM1"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品分類ｺｰﾄﾞ２ 
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = gstrHIN_BNR2 & "ｺｰﾄﾞ"
        gustLZ01_ColEdit.SqlColNm = "HN.HIN_BNR_CD2 "
        gustLZ01_ColEdit.SaveColNm = "HIN_BNR_CD2"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品分類名２ 
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = gstrHIN_BNR2 & "名"
        gustLZ01_ColEdit.SqlColNm = "IsNull(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2 "
        gustLZ01_ColEdit.SaveColNm = "HIN_BNR_NM2"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品分類ｺｰﾄﾞ３ 
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = gstrHIN_BNR3 & "ｺｰﾄﾞ"
        gustLZ01_ColEdit.SqlColNm = "HN.HIN_BNR_CD3 "
        gustLZ01_ColEdit.SaveColNm = "HIN_BNR_CD3"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品分類名３ 
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = gstrHIN_BNR3 & "名"
        gustLZ01_ColEdit.SqlColNm = "IsNull(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3 "
        gustLZ01_ColEdit.SaveColNm = "HIN_BNR_NM3"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品分類ｺｰﾄﾞ４
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = gstrHIN_BNR4 & "ｺｰﾄﾞ"
        gustLZ01_ColEdit.SqlColNm = "HN.HIN_BNR_CD4 "
        gustLZ01_ColEdit.SaveColNm = "HIN_BNR_CD4"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品分類名４
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = gstrHIN_BNR4 & "名"
        gustLZ01_ColEdit.SqlColNm = "IsNull(HNB4.HIN_BNR_NM, '') AS HIN_BNR_NM4 "
        gustLZ01_ColEdit.SaveColNm = "HIN_BNR_NM4"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品分類ｺｰﾄﾞ5 
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = gstrHIN_BNR5 & "ｺｰﾄﾞ"
        gustLZ01_ColEdit.SqlColNm = "HN.HIN_BNR_CD5 "
        gustLZ01_ColEdit.SaveColNm = "HIN_BNR_CD5"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品分類名５
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = gstrHIN_BNR5 & "名"
        gustLZ01_ColEdit.SqlColNm = "IsNull(HNB5.HIN_BNR_NM, '') AS HIN_BNR_NM5 "
        gustLZ01_ColEdit.SaveColNm = "HIN_BNR_NM5"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品分類ｺｰﾄﾞ6 
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = gstrHIN_BNR6 & "ｺｰﾄﾞ"
        gustLZ01_ColEdit.SqlColNm = "HN.HIN_BNR_CD6 "
        gustLZ01_ColEdit.SaveColNm = "HIN_BNR_CD6"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品分類名6 
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = gstrHIN_BNR6 & "名"
        gustLZ01_ColEdit.SqlColNm = "IsNull(HNB6.HIN_BNR_NM, '') AS HIN_BNR_NM6 "
        gustLZ01_ColEdit.SaveColNm = "HIN_BNR_NM6"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品種別コード 
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "商品種別コード"
        gustLZ01_ColEdit.SqlColNm = "NB.HIN_SYU_CD "
        gustLZ01_ColEdit.SaveColNm = "HIN_SYU_CD"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品種別略名
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "商品種別略名"
        gustLZ01_ColEdit.SqlColNm = "IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM "
        gustLZ01_ColEdit.SaveColNm = "HIN_SYU_RM"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '●「寸法１」
        gustLZ01_ColEdit.JpnColNm = "寸法１"
        gustLZ01_ColEdit.SqlColNm = "NB.SUNPOU_1 "
        gustLZ01_ColEdit.SaveColNm = "SUNPOU_1"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
        ' Dimensions use the shared dimension display format with SyosuKeta 2, so they carry two
        ' decimal digits. 寸法２, 寸法３, 長さ and 定尺長さ use the same pair.
        gustLZ01_ColEdit.FormatStr = gstrFmtSunpouSyosuDisp
        gustLZ01_ColEdit.SyosuKeta = 2
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '「寸法２」
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "寸法２"
        gustLZ01_ColEdit.SqlColNm = "NB.SUNPOU_2 "
        gustLZ01_ColEdit.SaveColNm = "SUNPOU_2"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
        gustLZ01_ColEdit.FormatStr = gstrFmtSunpouSyosuDisp
        gustLZ01_ColEdit.SyosuKeta = 2
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '「寸法３」
        If gunyUSE_SUNPOU_3 <> 0 Then
            ' The third dimension is offered only when gunyUSE_SUNPOU_3 is nonzero. When it is
            ' zero, 長さ follows directly after 寸法２.
            gustLZ01_ColEdit = New FK12.gtypExpCol
            gustLZ01_ColEdit.JpnColNm = "寸法３"
            gustLZ01_ColEdit.SqlColNm = "NB.SUNPOU_3 "
            gustLZ01_ColEdit.SaveColNm = "SUNPOU_3"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
            gustLZ01_ColEdit.FormatStr = gstrFmtSunpouSyosuDisp
            gustLZ01_ColEdit.SyosuKeta = 2
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)
        End If

        '「長さ」
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "長さ"
        ' Length is read from the line's SUNPOU_4, and its result column keeps the name SUNPOU_4.
        gustLZ01_ColEdit.SqlColNm = "NB.SUNPOU_4 "
        gustLZ01_ColEdit.SaveColNm = "SUNPOU_4"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
        gustLZ01_ColEdit.FormatStr = gstrFmtSunpouSyosuDisp
        gustLZ01_ColEdit.SyosuKeta = 2
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        ' The three LOT columns are added only when the LOT setting equals genmLotYouhi.Need. Any
        ' other value leaves them out of the list entirely.
        If gunyLOT_YOUHI = genmLotYouhi.Need Then
            'LOT番号
            gustLZ01_ColEdit = New FK12.gtypExpCol
            gustLZ01_ColEdit.JpnColNm = "LOTNo"
            gustLZ01_ColEdit.SqlColNm = "NB.LOT_NO "
            gustLZ01_ColEdit.SaveColNm = "LOT_NO"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

            'LOT連番
            gustLZ01_ColEdit = New FK12.gtypExpCol
            gustLZ01_ColEdit.JpnColNm = "LOT連番"
            gustLZ01_ColEdit.SqlColNm = "NB.LOT_RENBAN "
            gustLZ01_ColEdit.SaveColNm = "LOT_RENBAN"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

            'LOT区分
            gustLZ01_ColEdit = New FK12.gtypExpCol
            gustLZ01_ColEdit.JpnColNm = "LOT区分"
            ' HN.LOT_FL 0 gives '通常商品', and any other value gives 'LOT商品'. Because NULL = 0 is not
            ' true in SQL, a NULL flag also gives 'LOT商品'.
            gustLZ01_ColEdit.SqlColNm = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品' ELSE 'LOT商品' END ) AS LOT_FL "
            gustLZ01_ColEdit.SaveColNm = "LOT_FL"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)
        End If

        '比重
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "比重"
        ' Specific gravity is read from KS with six decimal digits, which is finer than the two
        ' used for dimensions. 単位重量 uses the same six digits.
        gustLZ01_ColEdit.SqlColNm = "KS.HIJYU "
        gustLZ01_ColEdit.SaveColNm = "HIJYU"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
        gustLZ01_ColEdit.FormatStr = gstrFmtHijyuSyosuDisp
        gustLZ01_ColEdit.SyosuKeta = 6
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '定尺長さ
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "定尺長さ"
        ' The fixed length is read from HN.SUNPOU_4 and aliased TEIJYAKU, so it does not clash
        ' with the line's SUNPOU_4 result column already used by 長さ.
        gustLZ01_ColEdit.SqlColNm = "HN.SUNPOU_4 AS TEIJYAKU "
        gustLZ01_ColEdit.SaveColNm = "TEIJYAKU"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
        gustLZ01_ColEdit.FormatStr = gstrFmtSunpouSyosuDisp
        gustLZ01_ColEdit.SyosuKeta = 2
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '単位重量
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "単位重量"
        gustLZ01_ColEdit.SqlColNm = "NB.TANI_JUR "
        gustLZ01_ColEdit.SaveColNm = "TANI_JUR"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
        gustLZ01_ColEdit.FormatStr = gstrFmtTaniJurSyosuDisp
        gustLZ01_ColEdit.SyosuKeta = 6
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '入庫_員数
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "入庫_員数"
        ' Receipt quantity is filled only for line codes '710' and '711', and all other codes give
        ' NULL. For example, a '712' line with INSU 5 shows an empty receipt quantity.
        gustLZ01_ColEdit.SqlColNm = "(CASE NB.DENKU_CD WHEN '710' THEN NB.INSU WHEN '711' THEN NB.INSU ELSE Null END) AS INSU_NYU "
        gustLZ01_ColEdit.SaveColNm = "INSU_NYU"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
        gustLZ01_ColEdit.FormatStr = gstrFmtSurSyosuDisp
        gustLZ01_ColEdit.SyosuKeta = gKetaSUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '出庫_員数
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "出庫_員数"
        ' Issue quantity is 0 for '711' and INSU for every other code. A '711' line with INSU 5
        ' therefore gives 5 received and 0 issued, while a '710' line with INSU 5 shows 5 in both
        ' columns, because the receipt column above also keeps '710'.
        gustLZ01_ColEdit.SqlColNm = "(CASE NB.DENKU_CD WHEN '711' THEN 0 ELSE NB.INSU END) AS INSU_SYU "
        gustLZ01_ColEdit.SaveColNm = "INSU_SYU"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
        gustLZ01_ColEdit.FormatStr = gstrFmtSurSyosuDisp
        gustLZ01_ColEdit.SyosuKeta = gKetaSUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '入庫_重量
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "入庫_重量"
        ' Weights split exactly like the quantities. JUR goes to the receipt column for '710' and
        ' '711' and is NULL otherwise, and the issue column below gives 0 for '711' and JUR for
        ' the rest. Decimal digits come from gKetaJUR_SYOSU_DISP.
        gustLZ01_ColEdit.SqlColNm = " (CASE NB.DENKU_CD WHEN '710' THEN NB.JUR WHEN '711' THEN NB.JUR ELSE Null END) AS JUR_NYU "
        gustLZ01_ColEdit.SaveColNm = "JUR_NYU"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
        gustLZ01_ColEdit.FormatStr = gstrFmtJurSyosuDisp
        gustLZ01_ColEdit.SyosuKeta = gKetaJUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '出庫_重量
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "出庫_重量"
        gustLZ01_ColEdit.SqlColNm = "  (CASE NB.DENKU_CD WHEN '711' THEN 0 ELSE NB.JUR END) AS JUR_SYU "
        gustLZ01_ColEdit.SaveColNm = "JUR_SYU"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
        gustLZ01_ColEdit.FormatStr = gstrFmtJurSyosuDisp
        gustLZ01_ColEdit.SyosuKeta = gKetaJUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '    ●「単位名」
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "単位名"
        gustLZ01_ColEdit.SqlColNm = "NB.SUR_TANI_NM "
        gustLZ01_ColEdit.SaveColNm = "TANI_NM"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '    ●「原単価区分」
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "原単価区分"
        ' On lines whose HIN_CD is 'ZEIKIN', the cost-price category is blanked to ''. All other
        ' lines show G_TANKA_KBN, and the result column takes that name because SQL allows an
        ' alias without AS.
        gustLZ01_ColEdit.SqlColNm = "CASE NB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE NB.G_TANKA_KBN END G_TANKA_KBN  "
        gustLZ01_ColEdit.SaveColNm = "G_TANKA_KBN"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '    ●「単価」
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "単価"
        gustLZ01_ColEdit.SqlColNm = "NB.TANKA "
        gustLZ01_ColEdit.SaveColNm = "TANKA"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
        ' Unit price digits follow the system setting gKetaTANKA_SYOSU_DISP rather than a fixed
        ' count, and the display format comes from gstrFmtTankaSyosuDisp.
        gustLZ01_ColEdit.FormatStr = gstrFmtTankaSyosuDisp
        gustLZ01_ColEdit.SyosuKeta = gKetaTANKA_SYOSU_DISP
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '    ●「金額」
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "金額"
        gustLZ01_ColEdit.SqlColNm = " NB.KIN "
        gustLZ01_ColEdit.SaveColNm = "KIN"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
        ' Amounts use the fixed pattern "#,##0" with no SyosuKeta set, so they show whole numbers
        ' with thousands separators. For example, 1234567 is shown as 1,234,567. 税抜金額 below uses
        ' the same pattern.
        gustLZ01_ColEdit.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '    ●「税抜金額」
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "税抜金額"
        gustLZ01_ColEdit.SqlColNm = " NB.ZEIOFF "
        gustLZ01_ColEdit.SaveColNm = "ZEIOFF"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlGeneral
        gustLZ01_ColEdit.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '    ●「備考」
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "備考"
        gustLZ01_ColEdit.SqlColNm = "NB.BIKOU "
        gustLZ01_ColEdit.SaveColNm = "BIKOU"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        'ミルシートＮｏ
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "ﾐﾙｼｰﾄNo"
        gustLZ01_ColEdit.SqlColNm = "NB.MILL_NO "
        gustLZ01_ColEdit.SaveColNm = "MILL_NO"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        'マーク
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "マーク"
        gustLZ01_ColEdit.SqlColNm = "NB.CHECK_MK "
        gustLZ01_ColEdit.SaveColNm = "CHECK_MK"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '明細受注No
        If gkinoNYUSYUKO_USE_JYUNOMEISAI = False Then
            ' Counterpart of the header-level order columns: the order number is placed here,
            ' aliased MEI_JYU_NO, only when gkinoNYUSYUKO_USE_JYUNOMEISAI is False.
            gustLZ01_ColEdit = New FK12.gtypExpCol
            gustLZ01_ColEdit.JpnColNm = "明細受注No"
            gustLZ01_ColEdit.SqlColNm = "NB.JYU_NO AS MEI_JYU_NO "
            gustLZ01_ColEdit.SaveColNm = "MEI_JYU_NO"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)
        End If

        '入力担当者コード
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "入力担当者コード"
        gustLZ01_ColEdit.SqlColNm = "NB.INPMAN "
        gustLZ01_ColEdit.SaveColNm = "INPMAN"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '商品区分
        If gstrHIN_KBN1 <> "" Then
            ' A product category column is offered only when its label is set. The header joins
            ' "商品区分." with the label, so a label "X" gives "商品区分.X".
            gustLZ01_ColEdit = New FK12.gtypExpCol
            gustLZ01_ColEdit.JpnColNm = "商品区分." & gstrHIN_KBN1
            gustLZ01_ColEdit.SqlColNm = "HN.HIN_KBN1 "
            gustLZ01_ColEdit.SaveColNm = "HIN_KBN1"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)
        End If

        '商品区分
        If gstrHIN_KBN2 <> "" Then
            gustLZ01_ColEdit = New FK12.gtypExpCol
            gustLZ01_ColEdit.JpnColNm = "商品区分." & gstrHIN_KBN2
            gustLZ01_ColEdit.SqlColNm = "HN.HIN_KBN2 "
            gustLZ01_ColEdit.SaveColNm = "HIN_KBN2"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)
        End If

        ' Levels 3 to 5 follow the same rule, and each level is checked on its own. If only labels
        ' 1 and 3 are set, only HIN_KBN1 and HIN_KBN3 are added.
        If gstrHIN_KBN3 <> "" Then
            gustLZ01_ColEdit = New FK12.gtypExpCol
            gustLZ01_ColEdit.JpnColNm = "商品区分." & gstrHIN_KBN3
            gustLZ01_ColEdit.SqlColNm = "HN.HIN_KBN3 "
            gustLZ01_ColEdit.SaveColNm = "HIN_KBN3"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)
        End If

        If gstrHIN_KBN4 <> "" Then
            gustLZ01_ColEdit = New FK12.gtypExpCol
            gustLZ01_ColEdit.JpnColNm = "商品区分." & gstrHIN_KBN4
            gustLZ01_ColEdit.SqlColNm = "HN.HIN_KBN4 "
            gustLZ01_ColEdit.SaveColNm = "HIN_KBN4"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)
        End If

        If gstrHIN_KBN5 <> "" Then
            gustLZ01_ColEdit = New FK12.gtypExpCol
            gustLZ01_ColEdit.JpnColNm = "商品区分." & gstrHIN_KBN5
            gustLZ01_ColEdit.SqlColNm = "HN.HIN_KBN5 "
            gustLZ01_ColEdit.SaveColNm = "HIN_KBN5"
            gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gustLZ01_ColEdit)
        End If

        '出庫倉庫区分
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "出庫倉庫区分名"
        ' Maps the issuing warehouse's SOUKO_KBN, read through SO_SYU, to a label: 0 gives '直送', 1
        ' gives '自社', 2 gives '預け', and any other value or NULL gives ''. This column always uses
        ' SO_SYU and does not switch to SO_MEI for '714' slips the way the name column does.
        gustLZ01_ColEdit.SqlColNm = "CASE SO_SYU.SOUKO_KBN WHEN 0 THEN '直送' WHEN 1 THEN '自社' WHEN 2 THEN '預け' ELSE '' END AS SYU_SOUKO_KBN "
        gustLZ01_ColEdit.SaveColNm = "SYU_SOUKO_KBN"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

        '入庫倉庫区分
        gustLZ01_ColEdit = New FK12.gtypExpCol
        gustLZ01_ColEdit.JpnColNm = "入庫倉庫区分名"
        ' Same mapping for the receiving side, read through SO_NYU. It is the last entry, so it is
        ' the final column offered.
        gustLZ01_ColEdit.SqlColNm = "CASE SO_NYU.SOUKO_KBN WHEN 0 THEN '直送' WHEN 1 THEN '自社' WHEN 2 THEN '預け' ELSE '' END AS NYU_SOUKO_KBN "
        gustLZ01_ColEdit.SaveColNm = "NYU_SOUKO_KBN"
        gustLZ01_ColEdit.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gustLZ01_ColEdit)

    End Sub
#End Region

End Class
