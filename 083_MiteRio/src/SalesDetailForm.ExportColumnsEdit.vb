' Builds the ordered list of column definitions for the sales detail export, pairing each Japanese
' header with the SQL select expression that produces it, the result column name its value is read
' back under, and an Excel cell format. SubSetExportCol_Edit replaces the shared form field
' gusrFK12_ColEdit on every call, so anything that reads that field afterwards sees only the
' columns from the latest run. Global feature switches decide whether optional columns are
' included, and so do configured label strings being non-empty, so the column count and positions
' change with configuration. The expressions refer to table aliases such as UH, UB, TK, HN, SK and
' SO, so any query assembled from the chosen columns has to provide every alias they use.
Option Strict Off
Option Explicit On

Imports VBFunc
Imports Common
Imports ComDefine
Imports ComFunc
Imports FKCommon
Imports System.Math
Imports DateFunc
Imports FCNum02
Imports EnumerableSql
Imports System.Data.SqlClient
Imports FKCom

Imports VBFixedString.FixedStringUtil

Partial Public Class SalesDetailForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 売上明細照会(得意先)編集用 CSV出力時列設定
    ''' </summary>
    Private Sub SubSetExportCol_Edit()
        ' Col is a scratch holder. Each column below starts from a fresh New FK12.gtypExpCol, so
        ' fields set for an earlier entry never carry into the next one and each list entry is its
        ' own instance; FormatStr and SyosuKeta on the numeric columns are the clearest case.
        Dim Col As FK12.gtypExpCol

        ' A new list replaces any earlier one instead of being appended to, so a second call does
        ' not duplicate columns. The order of the Add calls below is the order of the list, so
        ' inserting a column shifts the position of every column after it.
        gusrFK12_ColEdit = New List(Of FK12.gtypExpCol)

        ' Every entry follows one pattern. JpnColNm is the header text, SqlColNm is a select-list
        ' fragment ending in a space, SaveColNm is the name of the column that fragment yields,
        ' and XlsDataType picks the Excel format. SaveColNm must equal either the bare column name
        ' or the alias of SqlColNm; for example, UH.DATA_NO yields DATA_NO.
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "売上データNo"
        Col.SqlColNm = "UH.DATA_NO "
        Col.SaveColNm = "DATA_NO"
        ' Identifiers and codes such as this number use the text format. Counts, measurements and
        ' amounts further down use xlGeneral, usually with a display format string.
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "伝票No"
        Col.SqlColNm = "UH.DEN_NO "
        Col.SaveColNm = "DEN_NO"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "得意先ｺｰﾄﾞ"
        Col.SqlColNm = "UH.TOKSK_CD "
        Col.SaveColNm = "TOKSK_CD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "得意先略名"
        ' The customer short name is read through the TK alias rather than the header alias UH, so
        ' this column needs TK in the query even though its code comes from UH.
        Col.SqlColNm = "TK.TOKSK_RM "
        Col.SaveColNm = "TOKSK_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "請求先ｺｰﾄﾞ"
        Col.SqlColNm = "UH.SEQSK_CD "
        Col.SaveColNm = "SEQSK_CD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "請求先略名"
        ' The billing customer's short name is the same TOKSK_RM column read through a second
        ' alias, TK2. Renaming it to SEQSK_RM keeps it from colliding with the TOKSK_RM produced
        ' by the previous entry, and SaveColNm follows that alias.
        Col.SqlColNm = "TK2.TOKSK_RM AS SEQSK_RM "
        Col.SaveColNm = "SEQSK_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "得意先分類ｺｰﾄﾞ"
        Col.SqlColNm = "TK.TOKSK_BNR_CD "
        Col.SaveColNm = "TOKSK_BNR_CD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "得意先分類略名"
        ' IsNull replaces a NULL classification name with an empty string, so the export shows a
        ' blank. An expression like this has no column name of its own, so the AS TOKSK_BNR_NM
        ' alias is what makes it match SaveColNm.
        Col.SqlColNm = "IsNull(TKB.TOKSK_BNR_NM,'') AS TOKSK_BNR_NM "
        Col.SaveColNm = "TOKSK_BNR_NM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "決算年月日"
        ' The date columns in this run carry no FormatStr and use the text format, so each value
        ' appears exactly as the query returns it.
        Col.SqlColNm = "UH.SETL_YMD "
        Col.SaveColNm = "SETL_YMD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "月次締切日"
        Col.SqlColNm = "UH.MON_SIMYMD "
        Col.SaveColNm = "MON_SIMYMD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "売上日"
        Col.SqlColNm = "UH.DEN_YMD "
        Col.SaveColNm = "DEN_YMD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "出庫日"
        Col.SqlColNm = "UH.HAIT_YMD "
        Col.SaveColNm = "HAIT_YMD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        ' Region code and name exist only when gkinoURI_USE_TIKU is set. When it is off, both
        ' columns disappear along with the need for the TI alias, and every later column moves up
        ' two positions.
        If gkinoURI_USE_TIKU Then

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "地区ｺｰﾄﾞ"
            Col.SqlColNm = "UH.TIKU_CD "
            Col.SaveColNm = "TIKU_CD"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "地区名"
            Col.SqlColNm = "IsNull(TI.TIKU_NM,'') AS TIKU_NM "
            Col.SaveColNm = "TIKU_NM"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

        End If

        ' A single contact-person column from the header row, included only when
        ' gkinoURI_USE_GOTANTOU is set.
        If gkinoURI_USE_GOTANTOU Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "ご担当者名"
            Col.SqlColNm = "UH.GOTANTOU "
            Col.SaveColNm = "GOTANTOU"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "税処理区分名"
        ' SQL turns the tax processing flag into its label: 0, 1, 2 and 9 map to the four texts,
        ' and any other value, NULL included, gives an empty string. The alias reuses the name
        ' TAX_PROC_FL, so the value read under that name is the label, not the numeric flag.
        Col.SqlColNm = "CASE UH.TAX_PROC_FL WHEN 0 THEN '請求時外税'" _
                                         & " WHEN 1 THEN '伝票毎外税'" _
                                         & " WHEN 2 THEN '伝票毎内税'" _
                                         & " WHEN 9 THEN '不課税' ELSE '' END AS TAX_PROC_FL "
        Col.SaveColNm = "TAX_PROC_FL"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        ' Order columns depend on gkinoURI_USE_JYUNO. The order number comes from the detail row
        ' UB, and the order date comes from a separate JH alias.
        If gkinoURI_USE_JYUNO Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "受注No"
            Col.SqlColNm = "UB.JYU_NO "
            Col.SaveColNm = "JYU_NO"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "受注日"
            ' JH.DEN_YMD is renamed JYU_YMD so that it does not clash with the DEN_YMD column
            ' already produced from UH. IsNull turns a NULL order date into an empty string.
            Col.SqlColNm = "IsNull(JH.DEN_YMD, '') AS JYU_YMD "
            Col.SaveColNm = "JYU_YMD"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        ' The customer's own order number is a header-row column, present only when
        ' gkinoURI_USE_TOKSKTNO is set.
        If gkinoURI_USE_TOKSKTNO Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "先方注文No"
            Col.SqlColNm = "UH.TOKSK_TNO "
            Col.SaveColNm = "TOKSK_TNO"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        ' Sales rep, department and office each come as a code from UH followed by a short name
        ' from a lookup alias (TN, BK, JG). The name is wrapped in IsNull, so a NULL name still
        ' exports as a blank next to its code.
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "営業担当ｺｰﾄﾞ"
        Col.SqlColNm = "UH.TAN_CD "
        Col.SaveColNm = "TAN_CD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "担当略名"
        Col.SqlColNm = "IsNull(TN.TAN_RM, '') AS TAN_RM "
        Col.SaveColNm = "TAN_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "部課ｺｰﾄﾞ"
        Col.SqlColNm = "UH.BUKA_CD "
        Col.SaveColNm = "BUKA_CD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "部課略名"
        Col.SqlColNm = "IsNull(BK.BUKA_RM, '') AS BUKA_RM "
        Col.SaveColNm = "BUKA_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "事業所ｺｰﾄﾞ"
        Col.SqlColNm = "UH.JIGYOU_CD "
        Col.SaveColNm = "JIGYOU_CD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "事業所略名"
        Col.SqlColNm = "IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM "
        Col.SaveColNm = "JIGYOU_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        ' Delivery destination code and names are stored on the header row UH, so they need no
        ' extra alias. The address block after them has its own switch and can be on while this
        ' one is off.
        If gkinoURI_USE_NOUNYUSAKI Then

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "納入先ｺｰﾄﾞ"
            Col.SqlColNm = "UH.NOUNYU_CD "
            Col.SaveColNm = "NOUNYU_CD"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "納入先名1"
            Col.SqlColNm = "UH.NOUNYU_NM1 "
            Col.SaveColNm = "NOUNYU_NM1"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "納入先名2"
            Col.SqlColNm = "UH.NOUNYU_NM2 "
            Col.SaveColNm = "NOUNYU_NM2"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        If gkinoURI_USE_NOUNYUSAKIADR Then

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "納入先郵便番号"
            Col.SqlColNm = "UH.POST_NO "
            Col.SaveColNm = "POST_NO"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "納入先住所1"
            Col.SqlColNm = "UH.ADR1 "
            Col.SaveColNm = "ADR1"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "納入先住所2"
            Col.SqlColNm = "UH.ADR2 "
            Col.SaveColNm = "ADR2"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "納入先電話番号"
            Col.SqlColNm = "UH.TELNO "
            Col.SaveColNm = "TELNO"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "計上"
        ' Only KEIJO_FL = 1 gives 計上; 0, any other value and NULL all fall through to 未計上. The
        ' label is exported as KEIJO_NM rather than under the flag's own name.
        Col.SqlColNm = "(CASE UH.KEIJO_FL WHEN 1 THEN '計上' ELSE '未計上' END) AS KEIJO_NM "
        Col.SaveColNm = "KEIJO_NM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "請求締日"

        Col.SqlColNm = "UH.SIME_YMD "
        Col.SaveColNm = "SIME_YMD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        ' The subject column is gated by comparing gunyUSE_KENMEI with genmKyokaKbn.Ari, unlike
        ' the gkino switches around it, which are tested directly as conditions.
        If gunyUSE_KENMEI = genmKyokaKbn.Ari Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "件名"
            Col.SqlColNm = "UH.KENMEI "
            Col.SaveColNm = "KENMEI"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        ' Description code and its two text lines are header-row columns. All three appear or
        ' disappear together with gkinoURI_USE_TEKIYOU.
        If gkinoURI_USE_TEKIYOU Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "摘要ｺｰﾄﾞ"
            Col.SqlColNm = "UH.TEKI_CD "
            Col.SaveColNm = "TEKI_CD"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "摘要1"
            Col.SqlColNm = "UH.TEKI_NM1 "
            Col.SaveColNm = "TEKI_NM1"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "摘要2"
            Col.SqlColNm = "UH.TEKI_NM2 "
            Col.SaveColNm = "TEKI_NM2"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "現掛区分"
        ' Only GENKAKE_FL = 2 is reported as 現金; every other value, NULL included, is reported as
        ' 掛. The alias keeps the name GENKAKE_FL, so that name carries the label text.
        Col.SqlColNm = "(CASE UH.GENKAKE_FL WHEN 2 THEN '現金' ELSE '掛' END) AS GENKAKE_FL "
        Col.SaveColNm = "GENKAKE_FL"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        If gkinoURI_USE_MEMO Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "メモ"
            Col.SqlColNm = "UH.MEMO "
            Col.SaveColNm = "MEMO"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        ' Detail-level columns from UB start here. The line number is the first column exported
        ' with xlGeneral, so it is written as a number rather than as text.
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "明細行No"
        Col.SqlColNm = "UB.LINE_NO "
        Col.SaveColNm = "LINE_NO"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "伝区"
        ' The alias only repeats the column's own name, so the result column is DENKU_CD with or
        ' without it.
        Col.SqlColNm = "UB.DENKU_CD AS DENKU_CD "
        Col.SaveColNm = "DENKU_CD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "伝区略称"
        Col.SqlColNm = "DN.DENKU_RM "
        Col.SaveColNm = "DENKU_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        ' Warehouse code and name depend on gunyUSE_SOUKO equalling genmKyokaKbn.Ari. The same
        ' test guards the warehouse type column at the end of the list, which also reads the SO
        ' alias.
        If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "倉庫ｺｰﾄﾞ"
            Col.SqlColNm = "UB.SOUKO_CD "
            Col.SaveColNm = "SOUKO_CD"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "倉庫略名"
            Col.SqlColNm = "IsNull(SO.SOUKO_RM, '') AS SOUKO_RM "
            Col.SaveColNm = "SOUKO_RM"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "商品ｺｰﾄﾞ"
        Col.SqlColNm = "UB.HIN_CD "
        Col.SaveColNm = "HIN_CD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "品名"
        Col.SqlColNm = "UB.HIN_NM1 "
        Col.SaveColNm = "HIN_NM1"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        ' The header for this column is copied from gstrKIKAKU_TITLE when the list is built.
        ' Changing that global later does not rename a column in a list that already exists.
        Col.JpnColNm = gstrKIKAKU_TITLE
        Col.SqlColNm = "UB.KIKAKU "
        Col.SaveColNm = "KIKAKU"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        ' Six product classification pairs follow. Each header is a configured label followed by
        ' ｺｰﾄﾞ or 名; for example, with gstrHIN_BNR1 set to L the headers are Lｺｰﾄﾞ and L名. Codes
        ' come from HN, and names come from HNB1 to HNB6.
        Col.JpnColNm = gstrHIN_BNR1 & "ｺｰﾄﾞ"
        Col.SqlColNm = "HN.HIN_BNR_CD1 "
        Col.SaveColNm = "HIN_BNR_CD1"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = gstrHIN_BNR1 & "名"
        ' Each classification name is renamed HIN_BNR_NM1 to HIN_BNR_NM6, because otherwise all
        ' six would be named HIN_BNR_NM. These pairs are added even when their label is empty,
        ' unlike the category columns near the end.
        Col.SqlColNm = "IsNull(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1 "
        Col.SaveColNm = "HIN_BNR_NM1"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = gstrHIN_BNR2 & "ｺｰﾄﾞ"
        Col.SqlColNm = "HN.HIN_BNR_CD2 "
        Col.SaveColNm = "HIN_BNR_CD2"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = gstrHIN_BNR2 & "名"
        Col.SqlColNm = "IsNull(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2 "
        Col.SaveColNm = "HIN_BNR_NM2"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = gstrHIN_BNR3 & "ｺｰﾄﾞ"
        Col.SqlColNm = "HN.HIN_BNR_CD3 "
        Col.SaveColNm = "HIN_BNR_CD3"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = gstrHIN_BNR3 & "名"
        Col.SqlColNm = "IsNull(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3 "
        Col.SaveColNm = "HIN_BNR_NM3"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = gstrHIN_BNR4 & "ｺｰﾄﾞ"
        Col.SqlColNm = "HN.HIN_BNR_CD4 "
        Col.SaveColNm = "HIN_BNR_CD4"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = gstrHIN_BNR4 & "名"
        Col.SqlColNm = "IsNull(HNB4.HIN_BNR_NM, '') AS HIN_BNR_NM4 "
        Col.SaveColNm = "HIN_BNR_NM4"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = gstrHIN_BNR5 & "ｺｰﾄﾞ"
        Col.SqlColNm = "HN.HIN_BNR_CD5 "
        Col.SaveColNm = "HIN_BNR_CD5"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = gstrHIN_BNR5 & "名"
        Col.SqlColNm = "IsNull(HNB5.HIN_BNR_NM, '') AS HIN_BNR_NM5 "
        Col.SaveColNm = "HIN_BNR_NM5"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = gstrHIN_BNR6 & "ｺｰﾄﾞ"
        Col.SqlColNm = "HN.HIN_BNR_CD6 "
        Col.SaveColNm = "HIN_BNR_CD6"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = gstrHIN_BNR6 & "名"
        Col.SqlColNm = "IsNull(HNB6.HIN_BNR_NM, '') AS HIN_BNR_NM6 "
        Col.SaveColNm = "HIN_BNR_NM6"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        ' The product type code comes from the detail row, and its short name comes from the HNS
        ' alias through IsNull.
        Col.JpnColNm = "商品種別ｺｰﾄﾞ"
        Col.SqlColNm = "UB.HIN_SYU_CD "
        Col.SaveColNm = "HIN_SYU_CD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "商品種別略名"
        Col.SqlColNm = "IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM "
        Col.SaveColNm = "HIN_SYU_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "課税区分ｺｰﾄﾞ"
        Col.SqlColNm = "UB.KAZEI_CD "
        Col.SaveColNm = "KAZEI_CD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "消費税等率"
        ' When the tax category code equals the empty string, the rate is exported as NULL instead
        ' of the stored value. Any other code, including a NULL code (which does not match ''),
        ' passes UB.ZEIRIT through unchanged.
        Col.SqlColNm = "(CASE UB.KAZEI_CD WHEN '' THEN Null ELSE UB.ZEIRIT END) AS ZEIRIT "
        Col.SaveColNm = "ZEIRIT"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        ' Dimension columns use gstrFmtSunpouSyosuDisp as their format string with SyosuKeta 2.
        ' The same pair is set on 長さ and on 定尺長さ further down.
        Col.JpnColNm = "寸法１"
        Col.SqlColNm = "UB.SUNPOU_1 "
        Col.SaveColNm = "SUNPOU_1"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "寸法２"
        Col.SqlColNm = "UB.SUNPOU_2 "
        Col.SaveColNm = "SUNPOU_2"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        gusrFK12_ColEdit.Add(Col)

        ' The third dimension is added only when gunyUSE_SUNPOU_3 is set. The same switch also
        ' decides whether the third tolerance pair exists.
        If gunyUSE_SUNPOU_3 Then

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "寸法３"
            Col.SqlColNm = "UB.SUNPOU_3 "
            Col.SaveColNm = "SUNPOU_3"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            Col.FormatStr = gstrFmtSunpouSyosuDisp
            Col.SyosuKeta = 2
            gusrFK12_ColEdit.Add(Col)
        End If

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "長さ"
        ' The column headed 長さ is UB.SUNPOU_4 under its own name. HN.SUNPOU_4 further down is
        ' renamed TEIJYAKU, so both can appear in one result.
        Col.SqlColNm = "UB.SUNPOU_4 "
        Col.SaveColNm = "SUNPOU_4"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        gusrFK12_ColEdit.Add(Col)

        ' Tolerance columns use gstrFmtKousaSyosuDisp with SyosuKeta 3 and exist only when
        ' gunyUSE_KOUSA is set. There are eight of them when gunyUSE_SUNPOU_3 is also on and six
        ' when it is off.
        If gunyUSE_KOUSA Then

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "公差１(＋)"
            Col.SqlColNm = "UB.KOUSA_1_P "
            Col.SaveColNm = "KOUSA_1_P"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            Col.FormatStr = gstrFmtKousaSyosuDisp
            Col.SyosuKeta = 3
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "公差１(－)"
            Col.SqlColNm = "UB.KOUSA_1_N "
            Col.SaveColNm = "KOUSA_1_N"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            Col.FormatStr = gstrFmtKousaSyosuDisp
            Col.SyosuKeta = 3
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "公差２(＋)"
            Col.SqlColNm = "UB.KOUSA_2_P "
            Col.SaveColNm = "KOUSA_2_P"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            Col.FormatStr = gstrFmtKousaSyosuDisp
            Col.SyosuKeta = 3
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "公差２(－)"
            Col.SqlColNm = "UB.KOUSA_2_N "
            Col.SaveColNm = "KOUSA_2_N"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            Col.FormatStr = gstrFmtKousaSyosuDisp
            Col.SyosuKeta = 3
            gusrFK12_ColEdit.Add(Col)

            ' The third tolerance pair needs both switches, while the third dimension column above
            ' needs only gunyUSE_SUNPOU_3.
            If gunyUSE_SUNPOU_3 Then

                Col = New FK12.gtypExpCol
                Col.JpnColNm = "公差３(＋)"
                Col.SqlColNm = "UB.KOUSA_3_P "
                Col.SaveColNm = "KOUSA_3_P"
                Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
                Col.FormatStr = gstrFmtKousaSyosuDisp
                Col.SyosuKeta = 3
                gusrFK12_ColEdit.Add(Col)

                Col = New FK12.gtypExpCol
                Col.JpnColNm = "公差３(－)"
                Col.SqlColNm = "UB.KOUSA_3_N "
                Col.SaveColNm = "KOUSA_3_N"
                Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
                Col.FormatStr = gstrFmtKousaSyosuDisp
                Col.SyosuKeta = 3
                gusrFK12_ColEdit.Add(Col)
            End If

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "長さ公差(＋)"
            Col.SqlColNm = "UB.KOUSA_4_P "
            Col.SaveColNm = "KOUSA_4_P"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            Col.FormatStr = gstrFmtKousaSyosuDisp
            Col.SyosuKeta = 3
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "長さ公差(－)"
            Col.SqlColNm = "UB.KOUSA_4_N "
            Col.SaveColNm = "KOUSA_4_N"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            Col.FormatStr = gstrFmtKousaSyosuDisp
            Col.SyosuKeta = 3
            gusrFK12_ColEdit.Add(Col)

        End If

        ' Lot columns are added only when gunyLOT_YOUHI equals genmLotYouhi.Need. Both the lot
        ' number and its sequence number are exported as text.
        If gunyLOT_YOUHI = genmLotYouhi.Need Then

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "LOTNo"
            Col.SqlColNm = "UB.LOT_NO "
            Col.SaveColNm = "LOT_NO"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "LOT連番"
            Col.SqlColNm = "UB.LOT_RENBAN "
            Col.SaveColNm = "LOT_RENBAN"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "LOT区分"
            ' HN.LOT_FL = 0 gives 通常商品. Any other value gives LOT商品, and so does NULL, because the
            ' comparison with 0 is not true for NULL.
            Col.SqlColNm = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品'　ELSE 'LOT商品' END ) AS LOT_FL "
            Col.SaveColNm = "LOT_FL"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "比重"
        ' Specific gravity is read through the KS alias. It has its own format string and
        ' SyosuKeta 6.
        Col.SqlColNm = "KS.HIJYU "
        Col.SaveColNm = "HIJYU"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = gstrFmtHijyuSyosuDisp
        Col.SyosuKeta = 6
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "定尺長さ"
        ' The product master's length is renamed TEIJYAKU so that it does not collide with
        ' SUNPOU_4 from the detail row above.
        Col.SqlColNm = "HN.SUNPOU_4 AS TEIJYAKU "
        Col.SaveColNm = "TEIJYAKU"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "員数"
        Col.SqlColNm = "UB.INSU "
        Col.SaveColNm = "INSU"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' The piece count uses a fixed thousands-separated integer pattern with SyosuKeta 0; under
        ' that pattern 12345 is shown as 12,345.
        Col.FormatStr = "#,##0"
        Col.SyosuKeta = 0
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "重量"
        ' Weight takes both its format string and its SyosuKeta from globals, so its precision
        ' follows configuration rather than a literal. The leading space in the SQL text does not
        ' change the result name JUR.
        Col.SqlColNm = " UB.JUR "
        Col.SaveColNm = "JUR"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = gstrFmtJurSyosuDisp
        Col.SyosuKeta = gKetaJUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "単位重量"
        Col.SqlColNm = "UB.TANI_JUR "
        Col.SaveColNm = "TANI_JUR"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = gstrFmtTaniJurSyosuDisp
        ' Unit weight pairs its own global format string with a literal SyosuKeta 6, unlike
        ' weight, which takes its digit count from a global.
        Col.SyosuKeta = 6
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "単位名"
        Col.SqlColNm = "UB.SUR_TANI_NM "
        Col.SaveColNm = "SUR_TANI_NM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "直送区分"
        ' The direct delivery and cutting flags are exported as general values with no format
        ' string, so they appear as their stored numbers.
        Col.SqlColNm = "UB.CHOKUSO_FL "
        Col.SaveColNm = "CHOKUSO_FL"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "切断区分"
        Col.SqlColNm = "UB.CUT_KBN "
        Col.SaveColNm = "CUT_KBN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "単価区分"
        ' Rows whose product code is exactly ZEIKIN get an empty price category, and all other
        ' rows pass UB.TANKA_KBN through. There is no AS keyword: SQL takes the trailing TANKA_KBN
        ' as the alias, and that is the name SaveColNm matches.
        Col.SqlColNm = "CASE UB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE UB.TANKA_KBN END TANKA_KBN "
        Col.SaveColNm = "TANKA_KBN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "原単価区分"
        ' The cost price category follows the same ZEIKIN rule and the same alias written without
        ' AS. The extra trailing space has no effect inside a select list.
        Col.SqlColNm = "CASE UB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE UB.G_TANKA_KBN END G_TANKA_KBN  "
        Col.SaveColNm = "G_TANKA_KBN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "単価"
        Col.SqlColNm = "UB.TANKA "
        Col.SaveColNm = "TANKA"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = gstrFmtTankaSyosuDisp
        ' Unit price and cost unit price share gstrFmtTankaSyosuDisp and gKetaTANKA_SYOSU_DISP, so
        ' changing either global changes both columns.
        Col.SyosuKeta = gKetaTANKA_SYOSU_DISP
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "金額"
        Col.SqlColNm = " UB.KIN "
        Col.SaveColNm = "KIN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' The amount columns use #,##0 but do not assign SyosuKeta, so it keeps whatever value a
        ' fresh FK12.gtypExpCol starts with.
        Col.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "税抜金額"
        Col.SqlColNm = " UB.ZEIOFF "
        Col.SaveColNm = "ZEIOFF"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "明細消費税"
        Col.SqlColNm = " UB.ZEI "
        Col.SaveColNm = "ZEI"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "税込金額"
        ' The tax-inclusive amount is computed in SQL as ZEIOFF + ZEI, not read from UB.KIN; for
        ' example 10000 + 1000 gives 11000, shown as 11,000. If either operand is NULL, the sum is
        ' NULL.
        Col.SqlColNm = " (UB.ZEIOFF + UB.ZEI) AS ZEIKOMI "
        Col.SaveColNm = "ZEIKOMI"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "一括消費税"
        ' Lump-sum tax is read as a stored column of the detail row and shares the integer amount
        ' format.
        Col.SqlColNm = "UB.IKKATUZEI "
        Col.SaveColNm = "IKKATUZEI"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "原単価"
        Col.SqlColNm = "UB.GENTANKA "
        Col.SaveColNm = "GENTANKA"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = gstrFmtTankaSyosuDisp
        Col.SyosuKeta = gKetaTANKA_SYOSU_DISP
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "原価"
        ' The column headed 原価 is the stored GEN_ZEIOFF value. Its multiplication is not
        ' recomputed from GENTANKA here.
        Col.SqlColNm = "UB.GEN_ZEIOFF "
        Col.SaveColNm = "GEN_ZEIOFF"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "未消込額"
        ' The unreconciled amount comes from the KESI alias rather than from the detail row, so
        ' this column needs KESI in the query.
        Col.SqlColNm = "KESI.MIKESI_KIN "
        Col.SaveColNm = "MIKESI_KIN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(Col)

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "備考"
        Col.SqlColNm = "UB.BIKOU "
        Col.SaveColNm = "BIKOU"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        ' Supplier code comes from UB, and supplier name comes from SK through IsNull. The
        ' purchase slip number comes from SH and is renamed SIR_DEN_NO so it does not clash with
        ' DEN_NO from UH. The same switch later gates the supplier category columns, which also
        ' read SK.
        If gkinoURI_USE_DOJISIR Then

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "仕入先ｺｰﾄﾞ"
            Col.SqlColNm = "UB.SIRSK_CD "
            Col.SaveColNm = "SIRSK_CD"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "仕入先略名"
            Col.SqlColNm = "IsNull(SK.SIRSK_RM, '') AS SIRSK_RM "
            Col.SaveColNm = "SIRSK_RM"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "仕入伝票No"
            Col.SqlColNm = "SH.DEN_NO AS SIR_DEN_NO "
            Col.SaveColNm = "SIR_DEN_NO"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

        End If

        Col = New FK12.gtypExpCol
        Col.JpnColNm = "マーク"
        Col.SqlColNm = "UB.CHECK_MK "
        Col.SaveColNm = "CHECK_MK"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        ' The input operator code is the last always-present detail column before the configurable
        ' category columns.
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "入力担当者ｺｰﾄﾞ"
        Col.SqlColNm = "UB.INPMAN "
        Col.SaveColNm = "INPMAN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        ' A customer category column appears only when its label is not empty. In VB a Nothing
        ' string also compares equal to "", so an unset label skips it as well. Each of the five
        ' is independent; with only labels 1 and 3 set, TOKSK_KBN1 and TOKSK_KBN3 are added and
        ' TOKSK_KBN2 is not.
        If gstrTOKSK_KBN1 <> "" Then

            Col = New FK12.gtypExpCol
            ' The header is the fixed prefix 得意先区分. followed by the configured label, and the
            ' value is read from the matching TK.TOKSK_KBN column.
            Col.JpnColNm = "得意先区分." & gstrTOKSK_KBN1
            Col.SqlColNm = "TK.TOKSK_KBN1 "
            Col.SaveColNm = "TOKSK_KBN1"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        If gstrTOKSK_KBN2 <> "" Then

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "得意先区分." & gstrTOKSK_KBN2
            Col.SqlColNm = "TK.TOKSK_KBN2 "
            Col.SaveColNm = "TOKSK_KBN2"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        If gstrTOKSK_KBN3 <> "" Then

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "得意先区分." & gstrTOKSK_KBN3
            Col.SqlColNm = "TK.TOKSK_KBN3 "
            Col.SaveColNm = "TOKSK_KBN3"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        If gstrTOKSK_KBN4 <> "" Then

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "得意先区分." & gstrTOKSK_KBN4
            Col.SqlColNm = "TK.TOKSK_KBN4 "
            Col.SaveColNm = "TOKSK_KBN4"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        If gstrTOKSK_KBN5 <> "" Then

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "得意先区分." & gstrTOKSK_KBN5
            Col.SqlColNm = "TK.TOKSK_KBN5 "
            Col.SaveColNm = "TOKSK_KBN5"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        ' The payment group column is always added, between the customer and the supplier category
        ' columns, so its position depends on how many customer labels are set.
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "入金グループ"
        Col.SqlColNm = "TK.NYUKIN_GRP_KBN "
        Col.SaveColNm = "NYUKIN_GRP_KBN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(Col)

        ' Supplier category columns need both gkinoURI_USE_DOJISIR and a non-empty label. Their
        ' values go through IsNull, so a NULL category exports as an empty string.
        If gkinoURI_USE_DOJISIR Then

            If gstrSIRSK_KBN1 <> "" Then

                Col = New FK12.gtypExpCol
                Col.JpnColNm = "仕入先区分." & gstrSIRSK_KBN1
                Col.SqlColNm = "IsNull(SK.SIRSK_KBN1,'') AS SIRSK_KBN1 "
                Col.SaveColNm = "SIRSK_KBN1"
                Col.XlsDataType = FK12.enmExpExcelFormat.xlText
                gusrFK12_ColEdit.Add(Col)
            End If

            If gstrSIRSK_KBN2 <> "" Then

                Col = New FK12.gtypExpCol
                Col.JpnColNm = "仕入先区分." & gstrSIRSK_KBN2
                Col.SqlColNm = "IsNull(SK.SIRSK_KBN2,'') AS SIRSK_KBN2 "
                Col.SaveColNm = "SIRSK_KBN2"
                Col.XlsDataType = FK12.enmExpExcelFormat.xlText
                gusrFK12_ColEdit.Add(Col)
            End If

            If gstrSIRSK_KBN3 <> "" Then
                Col = New FK12.gtypExpCol
                Col.JpnColNm = "仕入先区分." & gstrSIRSK_KBN3
                Col.SqlColNm = "IsNull(SK.SIRSK_KBN3,'') AS SIRSK_KBN3 "
                Col.SaveColNm = "SIRSK_KBN3"
                Col.XlsDataType = FK12.enmExpExcelFormat.xlText
                gusrFK12_ColEdit.Add(Col)
            End If

            If gstrSIRSK_KBN4 <> "" Then
                Col = New FK12.gtypExpCol
                Col.JpnColNm = "仕入先区分." & gstrSIRSK_KBN4
                Col.SqlColNm = "IsNull(SK.SIRSK_KBN4,'') AS SIRSK_KBN4 "
                Col.SaveColNm = "SIRSK_KBN4"
                Col.XlsDataType = FK12.enmExpExcelFormat.xlText
                gusrFK12_ColEdit.Add(Col)
            End If

            If gstrSIRSK_KBN5 <> "" Then
                Col = New FK12.gtypExpCol
                Col.JpnColNm = "仕入先区分." & gstrSIRSK_KBN5
                Col.SqlColNm = "IsNull(SK.SIRSK_KBN5,'') AS SIRSK_KBN5 "
                Col.SaveColNm = "SIRSK_KBN5"
                Col.XlsDataType = FK12.enmExpExcelFormat.xlText
                gusrFK12_ColEdit.Add(Col)
            End If
        End If

        ' Product categories follow the same non-empty label rule as the customer categories. They
        ' read HN.HIN_KBN columns without IsNull, so NULL values are passed on as NULL.
        If gstrHIN_KBN1 <> "" Then

            Col = New FK12.gtypExpCol
            Col.JpnColNm = "商品区分." & gstrHIN_KBN1
            Col.SqlColNm = "HN.HIN_KBN1 "
            Col.SaveColNm = "HIN_KBN1"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        If gstrHIN_KBN2 <> "" Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "商品区分." & gstrHIN_KBN2
            Col.SqlColNm = "HN.HIN_KBN2 "
            Col.SaveColNm = "HIN_KBN2"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)

        End If

        If gstrHIN_KBN3 <> "" Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "商品区分." & gstrHIN_KBN3
            Col.SqlColNm = "HN.HIN_KBN3 "
            Col.SaveColNm = "HIN_KBN3"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        If gstrHIN_KBN4 <> "" Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "商品区分." & gstrHIN_KBN4
            Col.SqlColNm = "HN.HIN_KBN4 "
            Col.SaveColNm = "HIN_KBN4"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        If gstrHIN_KBN5 <> "" Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "商品区分." & gstrHIN_KBN5
            Col.SqlColNm = "HN.HIN_KBN5 "
            Col.SaveColNm = "HIN_KBN5"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

        If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "倉庫区分名"
            ' Warehouse type maps 0, 1 and 2 to 直送, 自社 and 預け; anything else, NULL included,
            ' becomes ''. This is the last entry and uses the same gunyUSE_SOUKO test as the
            ' warehouse code and name, so the SO alias is needed whenever any of them appears.
            Col.SqlColNm = "CASE SO.SOUKO_KBN WHEN 0 THEN '直送' WHEN 1 THEN '自社' WHEN 2 THEN '預け' ELSE '' END AS SOUKO_KBN "
            Col.SaveColNm = "SOUKO_KBN"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(Col)
        End If

    End Sub

End Class
