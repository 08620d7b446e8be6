' Fills the shared list FK12.gusrFK12_ColEdit with the column definitions this form uses for
' export. Each definition pairs a Japanese heading with a SQL select expression, the name of the
' result column that expression yields, an Excel format type and, for numeric columns, a format
' string and a SyosuKeta count. The expressions refer to table aliases such as SH, SB, SK, HN, SO
' and KESI, so they only work inside a query whose FROM clause defines those aliases. The global
' settings checked along the way decide which columns go into the list, but the columns that are
' included always keep the order of the Add calls below.
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class FRM_LS03_001
    Inherits FRM_COM01_001

    '----------------------------------------------------------------------
    '　機能：　一覧のエクスポート列定義を設定する
    '----------------------------------------------------------------------
    Private Sub SubSetExportCol_Edit()

        ' A new list replaces the old one on every call, so running this routine again rebuilds
        ' the definitions from the current settings and does not add duplicates after the earlier
        ' entries.
        FK12.gusrFK12_ColEdit = New List(Of FK12.gtypExpCol)

        Dim model As New FK12.gtypExpCol

        ' Each definition starts from its own new instance before its fields are set. Because of
        ' this, FormatStr and SyosuKeta hold a new instance's values on every entry that does not
        ' set them, and no entry carries them over from the one before it.
        model = New FK12.gtypExpCol()
        ' JpnColNm is the heading text, SqlColNm is the select-list fragment and SaveColNm is the
        ' result column name. Most fragments end in a space so that joining them into one
        ' statement keeps the tokens apart.
        model.JpnColNm = "仕入データNo"
        model.SqlColNm = "SH.DATA_NO "
        model.SaveColNm = "DATA_NO"
        ' Code, number and date columns from here down are tagged xlText. Counts, measures and
        ' amounts further on use xlGeneral instead.
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)
        model = New FK12.gtypExpCol()
        model.JpnColNm = "伝票No"
        model.SqlColNm = "SH.DEN_NO "
        model.SaveColNm = "DEN_NO"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "仕入先コード"
        model.SqlColNm = "SH.SIRSK_CD "
        model.SaveColNm = "SIRSK_CD"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "仕入先略名"
        model.SqlColNm = "SK.SIRSK_RM "
        model.SaveColNm = "SIRSK_RM"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "仕入先分類コード"
        model.SqlColNm = "SK.SIRSK_BNR_CD "
        model.SaveColNm = "SIRSK_BNR_CD"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "仕入先分類略名"
        ' Lookup names are wrapped in IsNull(...,'') so a missing name comes out as an empty
        ' string instead of NULL. The AS alias makes the result column match SaveColNm, and every
        ' entry in this routine keeps that pairing.
        model.SqlColNm = "IsNull(SKB.SIRSK_BNR_NM,'') AS SIRSK_BNR_NM "
        model.SaveColNm = "SIRSK_BNR_NM"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        ' The date fields SETL_YMD, MON_SIMYMD and DEN_YMD are exported as text, just like the
        ' codes, not as numbers.
        model.JpnColNm = "決算年月日"
        model.SqlColNm = "SH.SETL_YMD "
        model.SaveColNm = "SETL_YMD"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "月次締切日"
        model.SqlColNm = "SH.MON_SIMYMD "
        model.SaveColNm = "MON_SIMYMD"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "仕入日"
        model.SqlColNm = "SH.DEN_YMD "
        model.SaveColNm = "DEN_YMD"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        ' The area code and the area name are added or skipped together, so these two columns are
        ' either both in the list or both absent.
        If gkinoSIR_USE_TIKU Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "地区コード"
            model.SqlColNm = "SH.TIKU_CD "
            model.SaveColNm = "TIKU_CD"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "地区名"
            model.SqlColNm = "IsNull(TI.TIKU_NM,'') AS TIKU_NM "
            model.SaveColNm = "TIKU_NM"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        ' The contact-person column is added only when its own switch is on, independent of the
        ' area switch above.
        If gkinoSIR_USE_GOTANTOU Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "ご担当者名"
            model.SqlColNm = "SH.GOTANTOU "
            model.SaveColNm = "GOTANTOU"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        model = New FK12.gtypExpCol()
        model.JpnColNm = "税処理区分名"
        ' CStr turns each number into its literal, so the SQL reads CASE SH.TAX_PROC_FL WHEN 0
        ' THEN '支払時外税' WHEN 1 … WHEN 9 THEN '不課税' ELSE '' END. For example, a flag of 2 exports
        ' '伝票毎内税', while 3 or NULL falls through to an empty string. The alias keeps the original
        ' column name, so the column holds text instead of the numeric flag.
        model.SqlColNm = "CASE SH.TAX_PROC_FL WHEN " & CStr(0) &
                         " THEN '支払時外税' WHEN " & CStr(1) &
                         " THEN '伝票毎外税' WHEN " & CStr(2) &
                         " THEN '伝票毎内税' WHEN " & CStr(9) &
                         " THEN '不課税' ELSE '' END AS TAX_PROC_FL "
        model.SaveColNm = "TAX_PROC_FL"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        ' The order and sales-order numbers come from the SB alias, not SH, and each has its own
        ' switch.
        If gkinoSIR_USE_HTUNO Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "発注No"
            model.SqlColNm = "SB.HTU_NO "
            model.SaveColNm = "HTU_NO"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        If gkinoSIR_USE_JYUNO Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "受注No"
            model.SqlColNm = "SB.JYU_NO "
            model.SaveColNm = "JYU_NO"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        ' Codes and names come in pairs: the code is taken from SH, and the name comes from a
        ' lookup alias (TN, BK, JG) wrapped in IsNull.
        model = New FK12.gtypExpCol()
        model.JpnColNm = "営業担当コード"
        model.SqlColNm = "SH.TAN_CD "
        model.SaveColNm = "TAN_CD"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "担当略名"
        model.SqlColNm = "IsNull(TN.TAN_RM, '') AS TAN_RM "
        model.SaveColNm = "TAN_RM"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "部課コード"
        model.SqlColNm = "SH.BUKA_CD "
        model.SaveColNm = "BUKA_CD"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "部課略名"
        model.SqlColNm = "IsNull(BK.BUKA_RM, '') AS BUKA_RM "
        model.SaveColNm = "BUKA_RM"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "事業所コード"
        model.SqlColNm = "SH.JIGYOU_CD "
        model.SaveColNm = "JIGYOU_CD"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "事業所略名"
        model.SqlColNm = "IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM "
        model.SaveColNm = "JIGYOU_RM"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        ' All three direct-shipment columns depend on one switch. The address columns below have a
        ' separate switch, so either group can appear without the other.
        If gkinoSIR_USE_CHOKUSOSAKI Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "直送先コード"
            model.SqlColNm = "SH.CHOKUSO_CD "
            model.SaveColNm = "CHOKUSO_CD"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "直送先名1"
            model.SqlColNm = "SH.CHOKUSO_NM1 "
            model.SaveColNm = "CHOKUSO_NM1"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "直送先名2"
            model.SqlColNm = "SH.CHOKUSO_NM2 "
            model.SaveColNm = "CHOKUSO_NM2"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        ' The post code, the two address lines and the phone number are taken from SH only when
        ' the address switch is on.
        If gkinoSIR_USE_CHOKUSOSAKIADR Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "直送先郵便番号"
            model.SqlColNm = "SH.POST_NO "
            model.SaveColNm = "POST_NO"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "直送先住所1"
            model.SqlColNm = "SH.ADR1 "
            model.SaveColNm = "ADR1"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "直送先住所2"
            model.SqlColNm = "SH.ADR2 "
            model.SaveColNm = "ADR2"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "直送先電話番号"
            model.SqlColNm = "SH.TELNO "
            model.SaveColNm = "TELNO"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        model = New FK12.gtypExpCol()
        model.JpnColNm = "計上"
        ' A simple CASE maps KEIJO_FL 1 to '計上'. Any other value, including NULL (which matches no
        ' WHEN), becomes '未計上'. The result column is named KEIJO_NM, not KEIJO_FL.
        model.SqlColNm = "(CASE SH.KEIJO_FL WHEN 1 THEN '計上' ELSE '未計上' END) AS KEIJO_NM "
        model.SaveColNm = "KEIJO_NM"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "加工伝票区分"
        ' This follows the same pattern: KAKOU_FL 1 exports '加工仕入伝票' and everything else exports
        ' '通常仕入伝票', under the new name KAKOU_FL_NM.
        model.SqlColNm = "(CASE SH.KAKOU_FL WHEN 1 THEN '加工仕入伝票' ELSE '通常仕入伝票' END) AS KAKOU_FL_NM "
        model.SaveColNm = "KAKOU_FL_NM"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "支払締日"
        model.SqlColNm = "SH.SIME_YMD "
        model.SaveColNm = "SIME_YMD"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        ' This switch is an enumeration compared with genmKyokaKbn.Ari, not a Boolean like the
        ' gkino switches.
        If gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "件名"
            model.SqlColNm = "SH.KENMEI "
            model.SaveColNm = "KENMEI"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        ' The summary code and both summary texts are included or left out together.
        If gkinoSIR_USE_TEKIYOU Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "摘要コード"
            model.SqlColNm = "SH.TEKI_CD "
            model.SaveColNm = "TEKI_CD"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "摘要1"
            model.SqlColNm = "SH.TEKI_NM1 "
            model.SaveColNm = "TEKI_NM1"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "摘要2"
            model.SqlColNm = "SH.TEKI_NM2 "
            model.SaveColNm = "TEKI_NM2"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        model = New FK12.gtypExpCol()
        model.JpnColNm = "現掛区分"
        ' The SQL becomes CASE SH.GENKAKE_FL WHEN 2 THEN '現金' ELSE '掛' END. A flag of 2 exports
        ' '現金', and every other value, NULL included, exports '掛'. The alias reuses the name
        ' GENKAKE_FL.
        model.SqlColNm = "(CASE SH.GENKAKE_FL WHEN " & CStr(2) &
                                        " THEN '現金' ELSE '掛' END) AS GENKAKE_FL "
        model.SaveColNm = "GENKAKE_FL"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)


        ' The memo column is added only when its switch is on. The file-path column that follows
        ' is always added.
        If gkinoSIR_USE_MEMO Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "メモ"
            model.SqlColNm = "SH.MEMO "
            model.SaveColNm = "MEMO"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        model = New FK12.gtypExpCol()
        model.JpnColNm = "ファイル"
        model.SqlColNm = "SH.FILE_PATH "
        model.SaveColNm = "FILE_PATH"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "明細行No"
        model.SqlColNm = "SB.LINE_NO "
        model.SaveColNm = "LINE_NO"
        ' The line number is tagged xlGeneral but, unlike the measure and amount columns below, it
        ' is given no format string.
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "伝区"
        ' The explicit AS gives the same name the bare column would have had, so SaveColNm still
        ' matches.
        model.SqlColNm = "SB.DENKU_CD AS DENKU_CD "
        model.SaveColNm = "DENKU_CD"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "伝区略称"
        model.SqlColNm = "DN.DENKU_RM "
        model.SaveColNm = "DENKU_RM"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        ' The warehouse code and name appear only under this setting. The warehouse category near
        ' the end is tested against the same setting, so all SO-based columns are included or
        ' excluded as a group.
        If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "倉庫コード"
            model.SqlColNm = "SB.SOUKO_CD "
            model.SaveColNm = "SOUKO_CD"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "倉庫略名"
            model.SqlColNm = "IsNull(SO.SOUKO_RM, '') AS SOUKO_RM "
            model.SaveColNm = "SOUKO_RM"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        model = New FK12.gtypExpCol()
        model.JpnColNm = "商品コード"
        model.SqlColNm = "SB.HIN_CD "
        model.SaveColNm = "HIN_CD"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "品名"
        model.SqlColNm = "SB.HIN_NM1 "
        model.SaveColNm = "HIN_NM1"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        ' The heading is read from a global title string instead of a fixed literal, so its text
        ' depends on that setting.
        model.JpnColNm = gstrKIKAKU_TITLE
        model.SqlColNm = "SB.KIKAKU "
        model.SaveColNm = "KIKAKU"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        ' Each product category contributes a pair of columns: a code from HN and a name from the
        ' matching HNB1 to HNB6 lookup. Both headings are built from the category's global
        ' caption. For example, a caption 材質 gives the headings 材質ｺｰﾄﾞ and 材質名, with the code
        ' suffix in half-width kana.
        model.JpnColNm = gstrHIN_BNR1 & "ｺｰﾄﾞ"
        model.SqlColNm = "HN.HIN_BNR_CD1 "
        model.SaveColNm = "HIN_BNR_CD1"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = gstrHIN_BNR1 & "名"
        model.SqlColNm = "IsNull(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1 "
        model.SaveColNm = "HIN_BNR_NM1"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = gstrHIN_BNR2 & "ｺｰﾄﾞ"
        model.SqlColNm = "HN.HIN_BNR_CD2 "
        model.SaveColNm = "HIN_BNR_CD2"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = gstrHIN_BNR2 & "名"
        model.SqlColNm = "IsNull(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2 "
        model.SaveColNm = "HIN_BNR_NM2"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = gstrHIN_BNR3 & "ｺｰﾄﾞ"
        model.SqlColNm = "HN.HIN_BNR_CD3 "
        model.SaveColNm = "HIN_BNR_CD3"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = gstrHIN_BNR3 & "名"
        model.SqlColNm = "IsNull(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3 "
        model.SaveColNm = "HIN_BNR_NM3"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = gstrHIN_BNR4 & "ｺｰﾄﾞ"
        model.SqlColNm = "HN.HIN_BNR_CD4 "
        model.SaveColNm = "HIN_BNR_CD4"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = gstrHIN_BNR4 & "名"
        model.SqlColNm = "IsNull(HNB4.HIN_BNR_NM, '') AS HIN_BNR_NM4 "
        model.SaveColNm = "HIN_BNR_NM4"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = gstrHIN_BNR5 & "ｺｰﾄﾞ"
        model.SqlColNm = "HN.HIN_BNR_CD5 "
        model.SaveColNm = "HIN_BNR_CD5"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = gstrHIN_BNR5 & "名"
        model.SqlColNm = "IsNull(HNB5.HIN_BNR_NM, '') AS HIN_BNR_NM5 "
        model.SaveColNm = "HIN_BNR_NM5"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = gstrHIN_BNR6 & "ｺｰﾄﾞ"
        model.SqlColNm = "HN.HIN_BNR_CD6 "
        model.SaveColNm = "HIN_BNR_CD6"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = gstrHIN_BNR6 & "名"
        model.SqlColNm = "IsNull(HNB6.HIN_BNR_NM, '') AS HIN_BNR_NM6 "
        model.SaveColNm = "HIN_BNR_NM6"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "商品種別コード"
        model.SqlColNm = "SB.HIN_SYU_CD "
        model.SaveColNm = "HIN_SYU_CD"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "商品種別略名"
        model.SqlColNm = "IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM "
        model.SaveColNm = "HIN_SYU_RM"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "課税区分ｺｰﾄﾞ"
        model.SqlColNm = "SB.KAZEI_CD "
        model.SaveColNm = "KAZEI_CD"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "消費税等率"
        ' The tax rate is blanked for lines with no tax code. A KAZEI_CD of '' yields NULL, and
        ' any other code yields SB.ZEIRIT. A NULL KAZEI_CD matches no WHEN and falls to ELSE, so
        ' it still exports the stored rate.
        model.SqlColNm = "(CASE SB.KAZEI_CD WHEN '' THEN Null ELSE SB.ZEIRIT END) AS ZEIRIT "
        model.SaveColNm = "ZEIRIT"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "寸法１"
        model.SqlColNm = "SB.SUNPOU_1 "
        model.SaveColNm = "SUNPOU_1"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' The measure columns carry the shared dimension format string and a SyosuKeta of 2. The
        ' length and the standard length below use the same pair.
        model.FormatStr = gstrFmtSunpouSyosuDisp
        model.SyosuKeta = 2
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "寸法２"
        model.SqlColNm = "SB.SUNPOU_2 "
        model.SaveColNm = "SUNPOU_2"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        model.FormatStr = gstrFmtSunpouSyosuDisp
        model.SyosuKeta = 2
        FK12.gusrFK12_ColEdit.Add(model)

        ' The third dimension is added only when this setting is non-zero. The third tolerance
        ' pair further down checks the same setting.
        If gunyUSE_SUNPOU_3 <> 0 Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "寸法３"
            model.SqlColNm = "SB.SUNPOU_3 "
            model.SaveColNm = "SUNPOU_3"
            model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            model.FormatStr = gstrFmtSunpouSyosuDisp
            model.SyosuKeta = 2
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        model = New FK12.gtypExpCol()
        ' The length column reads SUNPOU_4, so the fourth dimension field appears under the
        ' heading 長さ.
        model.JpnColNm = "長さ"
        model.SqlColNm = "SB.SUNPOU_4 "
        model.SaveColNm = "SUNPOU_4"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        model.FormatStr = gstrFmtSunpouSyosuDisp
        model.SyosuKeta = 2
        FK12.gusrFK12_ColEdit.Add(model)

        ' Tolerance columns use their own format string and a SyosuKeta of 3. Every tolerance
        ' column, including the length tolerances, depends on this one setting.
        If gunyUSE_KOUSA <> 0 Then

            model = New FK12.gtypExpCol()
            model.JpnColNm = "公差１(＋)"
            model.SqlColNm = "SB.KOUSA_1_P "
            model.SaveColNm = "KOUSA_1_P"
            model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            model.FormatStr = gstrFmtKousaSyosuDisp
            model.SyosuKeta = 3
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "公差１(－)"
            model.SqlColNm = "SB.KOUSA_1_N "
            model.SaveColNm = "KOUSA_1_N"
            model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            model.FormatStr = gstrFmtKousaSyosuDisp
            model.SyosuKeta = 3
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "公差２(＋)"
            model.SqlColNm = "SB.KOUSA_2_P "
            model.SaveColNm = "KOUSA_2_P"
            model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            model.FormatStr = gstrFmtKousaSyosuDisp
            model.SyosuKeta = 3
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "公差２(－)"
            model.SqlColNm = "SB.KOUSA_2_N "
            model.SaveColNm = "KOUSA_2_N"
            model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            model.FormatStr = gstrFmtKousaSyosuDisp
            model.SyosuKeta = 3
            FK12.gusrFK12_ColEdit.Add(model)

            ' The third tolerance pair needs both the tolerance setting and the third-dimension
            ' setting to be non-zero.
            If gunyUSE_SUNPOU_3 <> 0 Then
                model = New FK12.gtypExpCol()
                model.JpnColNm = "公差３(＋)"
                model.SqlColNm = "SB.KOUSA_3_P "
                model.SaveColNm = "KOUSA_3_P"
                model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
                model.FormatStr = gstrFmtKousaSyosuDisp
                model.SyosuKeta = 3
                FK12.gusrFK12_ColEdit.Add(model)

                model = New FK12.gtypExpCol()
                model.JpnColNm = "公差３(－)"
                model.SqlColNm = "SB.KOUSA_3_N "
                model.SaveColNm = "KOUSA_3_N"
                model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
                model.FormatStr = gstrFmtKousaSyosuDisp
                model.SyosuKeta = 3
                FK12.gusrFK12_ColEdit.Add(model)
            End If

            model = New FK12.gtypExpCol()
            model.JpnColNm = "長さ公差(＋)"
            model.SqlColNm = "SB.KOUSA_4_P "
            model.SaveColNm = "KOUSA_4_P"
            model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            model.FormatStr = gstrFmtKousaSyosuDisp
            model.SyosuKeta = 3
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "長さ公差(－)"
            model.SqlColNm = "SB.KOUSA_4_N "
            model.SaveColNm = "KOUSA_4_N"
            model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            model.FormatStr = gstrFmtKousaSyosuDisp
            model.SyosuKeta = 3
            FK12.gusrFK12_ColEdit.Add(model)

        End If

        ' The lot number, lot sequence number and lot category columns are added only when
        ' gunyLOT_YOUHI equals genmLotYouhi.Need.
        If gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "LOTNo"
            model.SqlColNm = "SB.LOT_NO "
            model.SaveColNm = "LOT_NO"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "LOT連番"
            model.SqlColNm = "SB.LOT_RENBAN "
            model.SaveColNm = "LOT_RENBAN"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)

            model = New FK12.gtypExpCol()
            model.JpnColNm = "LOT区分"
            ' This is a searched CASE: HN.LOT_FL = 0 gives '通常商品' and anything else gives 'LOT商品'.
            ' A NULL flag makes the comparison unknown, so it also gives 'LOT商品'. ChrW(&H3000) is
            ' placed between the closing quote and ELSE.
            model.SqlColNm = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品'" & ChrW(&H3000) & "ELSE 'LOT商品' END) AS LOT_FL "
            model.SaveColNm = "LOT_FL"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        model = New FK12.gtypExpCol()
        model.JpnColNm = "比重"
        ' The specific gravity is read through the KS alias with a SyosuKeta of 6.
        model.SqlColNm = "KS.HIJYU "
        model.SaveColNm = "HIJYU"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        model.FormatStr = gstrFmtHijyuSyosuDisp
        model.SyosuKeta = 6
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "定尺長さ"
        ' HN also has a SUNPOU_4 column, and SB.SUNPOU_4 is already selected above. Renaming this
        ' one to TEIJYAKU keeps the two result columns apart and matches its SaveColNm.
        model.SqlColNm = "HN.SUNPOU_4 AS TEIJYAKU "
        model.SaveColNm = "TEIJYAKU"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        model.FormatStr = gstrFmtSunpouSyosuDisp
        model.SyosuKeta = 2
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "員数"
        model.SqlColNm = "SB.INSU "
        model.SaveColNm = "INSU"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' The quantity uses a fixed thousands-separator format with a SyosuKeta of 0, not a global
        ' format string.
        model.FormatStr = "#,##0"
        model.SyosuKeta = 0
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "重量"
        model.SqlColNm = " SB.JUR "
        model.SaveColNm = "JUR"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        model.FormatStr = gstrFmtJurSyosuDisp
        ' The weight's format string and SyosuKeta both come from global settings. The unit weight
        ' that follows uses a global format string but a fixed SyosuKeta of 6.
        model.SyosuKeta = gKetaJUR_SYOSU_DISP
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "単位重量"
        model.SqlColNm = "SB.TANI_JUR "
        model.SaveColNm = "TANI_JUR"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        model.FormatStr = gstrFmtTaniJurSyosuDisp
        model.SyosuKeta = 6
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "単位名"
        model.SqlColNm = "SB.SUR_TANI_NM "
        model.SaveColNm = "SUR_TANI_NM"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "直送区分"
        model.SqlColNm = "SB.CHOKUSO_FL "
        model.SaveColNm = "CHOKUSO_FL"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' The direct-shipment flag on the line is exported as a raw value tagged xlGeneral, with
        ' no format string and no CASE to turn it into text.
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "原単価区分"
        ' Lines whose product code is 'ZEIKIN' export an empty cost-price category, and all other
        ' lines export SB.G_TANKA_KBN. The alias is written without AS, which SQL accepts, and it
        ' still matches SaveColNm.
        model.SqlColNm = "CASE SB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE SB.G_TANKA_KBN END G_TANKA_KBN  "
        model.SaveColNm = "G_TANKA_KBN"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "単価"
        model.SqlColNm = "SB.TANKA "
        model.SaveColNm = "TANKA"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' The unit price takes both its format string and its SyosuKeta from global settings.
        model.FormatStr = gstrFmtTankaSyosuDisp
        model.SyosuKeta = gKetaTANKA_SYOSU_DISP
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "金額"
        model.SqlColNm = " SB.KIN "
        model.SaveColNm = "KIN"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' The amount columns from here to the outstanding balance set the format #,##0 but do not
        ' set SyosuKeta. They keep whatever value a new gtypExpCol holds.
        model.FormatStr = "#,##0"
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "税抜金額"
        model.SqlColNm = " SB.ZEIOFF "
        model.SaveColNm = "ZEIOFF"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        model.FormatStr = "#,##0"
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "明細消費税"
        model.SqlColNm = " SB.ZEI "
        model.SaveColNm = "ZEI"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        model.FormatStr = "#,##0"
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "税込金額"
        ' The tax-inclusive amount is calculated in SQL from two other columns. For example,
        ' ZEIOFF 1000 and ZEI 100 give ZEIKOMI 1100. If either operand is NULL, the sum is NULL.
        model.SqlColNm = " (SB.ZEIOFF + SB.ZEI) AS ZEIKOMI "
        model.SaveColNm = "ZEIKOMI"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        model.FormatStr = "#,##0"
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "一括消費税"
        model.SqlColNm = "SB.IKKATUZEI "
        model.SaveColNm = "IKKATUZEI"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        model.FormatStr = "#,##0"
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "未消込額"
        ' The unreconciled amount comes from the KESI alias. It is the only column in this routine
        ' drawn from that alias.
        model.SqlColNm = "KESI.MIKESI_KIN "
        model.SaveColNm = "MIKESI_KIN"
        model.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        model.FormatStr = "#,##0"
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "備考"
        model.SqlColNm = "SB.BIKOU "
        model.SaveColNm = "BIKOU"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "ﾐﾙｼｰﾄNo"
        model.SqlColNm = "SB.MILL_NO "
        model.SaveColNm = "MILL_NO"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "マーク"
        model.SqlColNm = "SB.CHECK_MK "
        model.SaveColNm = "CHECK_MK"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        model = New FK12.gtypExpCol()
        model.JpnColNm = "入力担当者コード"
        model.SqlColNm = "SB.INPMAN "
        model.SaveColNm = "INPMAN"
        model.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColEdit.Add(model)

        ' Each supplier category is included only when its global caption is non-empty, and the
        ' heading is the caption after a fixed prefix. For example, a caption 地域 gives the heading
        ' 仕入先区分.地域. Unnamed categories are left out, so the column count varies with
        ' configuration.
        If Not (gstrSIRSK_KBN1 = "") Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "仕入先区分." & gstrSIRSK_KBN1
            model.SqlColNm = "SK.SIRSK_KBN1 "
            model.SaveColNm = "SIRSK_KBN1"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        If Not (gstrSIRSK_KBN2 = "") Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "仕入先区分." & gstrSIRSK_KBN2
            model.SqlColNm = "SK.SIRSK_KBN2 "
            model.SaveColNm = "SIRSK_KBN2"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        If Not (gstrSIRSK_KBN3 = "") Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "仕入先区分." & gstrSIRSK_KBN3
            model.SqlColNm = "SK.SIRSK_KBN3"
            model.SaveColNm = "SIRSK_KBN3"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        If Not (gstrSIRSK_KBN4 = "") Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "仕入先区分." & gstrSIRSK_KBN4
            model.SqlColNm = "SK.SIRSK_KBN4 "
            model.SaveColNm = "SIRSK_KBN4"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        If Not (gstrSIRSK_KBN5 = "") Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "仕入先区分." & gstrSIRSK_KBN5
            model.SqlColNm = "SK.SIRSK_KBN5 "
            model.SaveColNm = "SIRSK_KBN5"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        ' The product categories follow the same rule as the supplier categories, reading from HN
        ' with the 商品区分. prefix.
        If Not (gstrHIN_KBN1 = "") Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "商品区分." & gstrHIN_KBN1
            model.SqlColNm = "HN.HIN_KBN1 "
            model.SaveColNm = "HIN_KBN1"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        If Not (gstrHIN_KBN2 = "") Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "商品区分." & gstrHIN_KBN2
            model.SqlColNm = "HN.HIN_KBN2 "
            model.SaveColNm = "HIN_KBN2"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        If Not (gstrHIN_KBN3 = "") Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "商品区分." & gstrHIN_KBN3
            model.SqlColNm = "HN.HIN_KBN3 "
            model.SaveColNm = "HIN_KBN3"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        If Not (gstrHIN_KBN4 = "") Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "商品区分." & gstrHIN_KBN4
            model.SqlColNm = "HN.HIN_KBN4 "
            model.SaveColNm = "HIN_KBN4"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        If Not (gstrHIN_KBN5 = "") Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "商品区分." & gstrHIN_KBN5
            model.SqlColNm = "HN.HIN_KBN5 "
            model.SaveColNm = "HIN_KBN5"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

        If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
            model = New FK12.gtypExpCol()
            model.JpnColNm = "倉庫区分名"
            ' SOUKO_KBN 0, 1 and 2 map to '直送', '自社' and '預け'. Any other value, or NULL, gives an
            ' empty string. The alias keeps the name SOUKO_KBN, so the column holds the label text
            ' instead of the number.
            model.SqlColNm = "CASE SO.SOUKO_KBN WHEN 0 THEN '直送' WHEN 1 THEN '自社' WHEN 2 THEN '預け' ELSE '' END AS SOUKO_KBN "
            model.SaveColNm = "SOUKO_KBN"
            model.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColEdit.Add(model)
        End If

    End Sub
End Class
