' Rebuilds gusrFK12_ColEdit, the list of columns the LU03 export can offer, with one
' FK12.gtypExpCol entry per column. Each entry pairs the heading the user sees (JpnColNm) with the
' SELECT expression that produces it (SqlColNm), its save name (SaveColNm) and its Excel type.
' Numeric columns also carry a format string and a count of decimal places. Columns are added in a
' fixed order, but optional groups are added only when their flag or label setting is on, so the
' length of the list depends on the settings. The expressions use table aliases such as H, B, TK
' and HN, so any query built from them must define those aliases.
Imports FarPoint.Win.Spread
Imports ExportColumns
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors.Fields
Imports MiteRio.SalesDefinitions
Imports FarPoint.Win.Spread.Model


Partial Public Class FRM_LU03_001
    Inherits FRM_COM01_001

    ''' <summary> 出力項目</summary>
    Private Sub SubSetExportCol_Edit()
        ' gtyp is one scratch value reused for every entry; it becomes part of the list only when
        ' Add is called.
        Dim gtyp As gtypExpCol

        ' A new list replaces the old one on each call, so calling this twice gives one set of
        ' columns, not a doubled list.
        gusrFK12_ColEdit = New List(Of FK12.gtypExpCol)

        ' Each entry begins with New, so the FormatStr and SyosuKeta set on an earlier numeric
        ' column never carry over into a text column added after it.
        gtyp = New FK12.gtypExpCol
        ' In every entry SaveColNm equals the column name its SqlColNm expression yields, here
        ' MIT_NO. Keep the two in step when adding or renaming a column.
        gtyp.JpnColNm = "見積No"
        ' Each SqlColNm ends in a space, so text joined straight after it still forms a separate
        ' token.
        gtyp.SqlColNm = "H.MIT_NO "
        gtyp.SaveColNm = "MIT_NO"
        ' Code and name columns use xlText, while the numeric columns further down use xlGeneral,
        ' most of them with a FormatStr.
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "得意先コード"
        gtyp.SqlColNm = "H.TOKSK_CD "
        gtyp.SaveColNm = "TOKSK_CD"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "得意先略名"
        gtyp.SqlColNm = "TK.TOKSK_RM "
        gtyp.SaveColNm = "TOKSK_RM"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "請求先コード"
        ' The billing code comes from H, but its names are read through TK2, a second alias over
        ' the same TOKSK_ columns that TK uses.
        gtyp.SqlColNm = "H.SEQSK_CD "
        gtyp.SaveColNm = "SEQSK_CD"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "請求先略名"
        ' The AS SEQSK_RM rename is needed because TK.TOKSK_RM already yields a column named
        ' TOKSK_RM; without it the result would hold two columns with that name.
        gtyp.SqlColNm = "TK2.TOKSK_RM AS SEQSK_RM "
        gtyp.SaveColNm = "SEQSK_RM"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "請求先名１"
        ' ISNULL turns a NULL name into an empty string, so the cell is blank text instead of
        ' NULL. The AS alias gives the expression a column name, which a bare function call lacks.
        gtyp.SqlColNm = "ISNULL(TK2.TOKSK_NM1,'') AS SEQSK_NM1 "
        gtyp.SaveColNm = "SEQSK_NM1"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "請求先名２"
        gtyp.SqlColNm = "ISNULL(TK2.TOKSK_NM2,'') AS SEQSK_NM2 "
        gtyp.SaveColNm = "SEQSK_NM2"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "得意先分類コード"
        gtyp.SqlColNm = "TK.TOKSK_BNR_CD "
        gtyp.SaveColNm = "TOKSK_BNR_CD"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "得意先分類略名"
        gtyp.SqlColNm = "IsNull(TKB.TOKSK_BNR_NM,'') AS TOKSK_BNR_NM "
        gtyp.SaveColNm = "TOKSK_BNR_NM"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)


        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "見積日"
        ' The date is exported as text, like the codes, and gets no Excel number format.
        gtyp.SqlColNm = "H.DEN_YMD "
        gtyp.SaveColNm = "DEN_YMD"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "納期"
        gtyp.SqlColNm = "H.NOUKI_YMD "
        gtyp.SaveColNm = "NOUKI_YMD"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        ' When gkinoJYU_USE_TIKU is off, neither 地区 column is added, so no entry in the list
        ' refers to TI and the user cannot choose them.
        If gkinoJYU_USE_TIKU Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "地区コード"
            gtyp.SqlColNm = "H.TIKU_CD "
            gtyp.SaveColNm = "TIKU_CD"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "地区名"
            gtyp.SqlColNm = "IsNull(TI.TIKU_NM,'') AS TIKU_NM "
            gtyp.SaveColNm = "TIKU_NM"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        ' ご担当者名 is a single column read from H behind its own flag, with no code or lookup alias.
        If gkinoJYU_USE_GOTANTOU Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "ご担当者名"
            gtyp.SqlColNm = "H.GOTANTOU "
            gtyp.SaveColNm = "GOTANTOU"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        ' 営業担当, 部課 and 事業所 are offered whatever the settings hold. Each one is a code from H plus
        ' a short name from a lookup alias (TN, BK, JG).
        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "営業担当コード"
        gtyp.SqlColNm = "H.TAN_CD "
        gtyp.SaveColNm = "TAN_CD"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "担当略名"
        ' The looked-up short name is wrapped in IsNull, so a NULL from TN exports as an empty
        ' string; BK and JG below do the same.
        gtyp.SqlColNm = "IsNull(TN.TAN_RM, '') AS TAN_RM "
        gtyp.SaveColNm = "TAN_RM"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "部課コード"
        gtyp.SqlColNm = "H.BUKA_CD "
        gtyp.SaveColNm = "BUKA_CD"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "部課略名"
        gtyp.SqlColNm = "IsNull(BK.BUKA_RM, '') AS BUKA_RM "
        gtyp.SaveColNm = "BUKA_RM"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "事業所コード"
        gtyp.SqlColNm = "H.JIGYOU_CD "
        gtyp.SaveColNm = "JIGYOU_CD"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "事業所略名"
        gtyp.SqlColNm = "IsNull(JG.JIGYOU_RM, '') AS JIGYOU_RM "
        gtyp.SaveColNm = "JIGYOU_RM"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)


        ' 納入先 names are read from H itself, not through a lookup alias. This group has its own
        ' flag, separate from the address group below.
        If gkinoJYU_USE_NOUNYUSAKI Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "納入先コード"
            gtyp.SqlColNm = "H.NOUNYU_CD "
            gtyp.SaveColNm = "NOUNYU_CD"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "納入先名1"
            gtyp.SqlColNm = "H.NOUNYU_NM1 "
            gtyp.SaveColNm = "NOUNYU_NM1"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "納入先名2"
            gtyp.SqlColNm = "H.NOUNYU_NM2 "
            gtyp.SaveColNm = "NOUNYU_NM2"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        ' Comparing with = True gives the same result as testing the Boolean directly, as the
        ' other gkino flags do.
        If gkinoJYU_USE_NOUNYUSAKIADR = True Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "納入先郵便番号"
            gtyp.SqlColNm = "H.POST_NO "
            gtyp.SaveColNm = "POST_NO"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "納入先住所1"
            gtyp.SqlColNm = "H.ADR1 "
            gtyp.SaveColNm = "ADR1"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "納入先住所2"
            gtyp.SqlColNm = "H.ADR2 "
            gtyp.SaveColNm = "ADR2"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "納入先電話番号"
            gtyp.SqlColNm = "H.TELNO "
            gtyp.SaveColNm = "TELNO"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        ' 件名 is gated by a setting compared with genmKyokaKbn.Ari, not by a Boolean gkino flag;
        ' any other value leaves the column out.
        If gunyUSE_KENMEI = genmKyokaKbn.Ari Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "件名"
            gtyp.SqlColNm = "H.KENMEI "
            gtyp.SaveColNm = "KENMEI"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        ' The 摘要 code and both texts are read from H and appear only with gkinoJYU_USE_TEKIYOU.
        If gkinoJYU_USE_TEKIYOU Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "摘要コード"
            gtyp.SqlColNm = "H.TEKI_CD "
            gtyp.SaveColNm = "TEKI_CD"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "摘要1"
            gtyp.SqlColNm = "H.TEKI_NM1 "
            gtyp.SaveColNm = "TEKI_NM1"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "摘要2"
            gtyp.SqlColNm = "H.TEKI_NM2 "
            gtyp.SaveColNm = "TEKI_NM2"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "現掛区分"
        ' CStr(2) puts the literal 2 into the SQL. A GENKAKE_FL of 2 shows 現金; any other value,
        ' such as 0 or 1, shows 掛, and so does NULL, since NULL matches no WHEN branch.
        gtyp.SqlColNm = "(CASE H.GENKAKE_FL WHEN " & CStr(2) & " THEN '現金' ELSE '掛' END) AS GENKAKE_FL "
        gtyp.SaveColNm = "GENKAKE_FL"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        ' メモ appears only when gkinoJYU_USE_MEMO is on, while ファイル below is offered
        ' unconditionally.
        If gkinoJYU_USE_MEMO Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "メモ"
            gtyp.SqlColNm = "H.MEMO "
            gtyp.SaveColNm = "MEMO"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)

        End If

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "ファイル"
        gtyp.SqlColNm = "H.FILE_PATH "
        gtyp.SaveColNm = "FILE_PATH"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        ' LINE_NO is the first xlGeneral column. It sets no FormatStr or SyosuKeta, unlike the
        ' measured values further down.
        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "明細行No"
        gtyp.SqlColNm = "B.LINE_NO "
        gtyp.SaveColNm = "LINE_NO"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "伝区"
        ' Aliasing B.DENKU_CD to its own name leaves the result column named DENKU_CD, as it would
        ' be without the alias.
        gtyp.SqlColNm = "B.DENKU_CD AS DENKU_CD "
        gtyp.SaveColNm = "DENKU_CD"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "伝区略称"
        ' DN.DENKU_RM is read without IsNull, unlike the 担当, 部課 and 事業所 names, so a NULL stays
        ' NULL in the export.
        gtyp.SqlColNm = "DN.DENKU_RM "
        gtyp.SaveColNm = "DENKU_RM"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)



        ' Both warehouse columns depend on gunyUSE_SOUKO. The same test guards 倉庫区分名 at the end of
        ' the list, so all three warehouse columns appear or vanish together.
        If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "倉庫コード"
            gtyp.SqlColNm = "B.SOUKO_CD "
            gtyp.SaveColNm = "SOUKO_CD"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "倉庫略名"
            gtyp.SqlColNm = "IsNull(SO.SOUKO_RM, '') AS SOUKO_RM "
            gtyp.SaveColNm = "SOUKO_RM"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "商品コード"
        ' 商品コード, 品名 and the 規格 column are read from B, while the 分類 codes below are read from HN.
        gtyp.SqlColNm = "B.HIN_CD "
        gtyp.SaveColNm = "HIN_CD"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "品名"
        gtyp.SqlColNm = "B.HIN_NM1 "
        gtyp.SaveColNm = "HIN_NM1"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        ' The heading is taken from gstrKIKAKU_TITLE, so it follows the configured label instead
        ' of a fixed text.
        gtyp.JpnColNm = gstrKIKAKU_TITLE
        gtyp.SqlColNm = "B.KIKAKU "
        gtyp.SaveColNm = "KIKAKU"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        ' The six 商品分類 levels share one pattern: the code comes from HN.HIN_BNR_CDn, the name from
        ' that level's alias HNBn, and the heading is the level's label gstrHIN_BNRn plus ｺｰﾄﾞ or
        ' 名.
        gtyp.JpnColNm = gstrHIN_BNR1 & "ｺｰﾄﾞ"
        gtyp.SqlColNm = "HN.HIN_BNR_CD1 "
        gtyp.SaveColNm = "HIN_BNR_CD1"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = gstrHIN_BNR1 & "名"
        ' Every HNBn lookup yields a column named HIN_BNR_NM, so the alias adds the level number;
        ' without it the six name columns would share one name.
        gtyp.SqlColNm = "IsNull(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1 "
        gtyp.SaveColNm = "HIN_BNR_NM1"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = gstrHIN_BNR2 & "ｺｰﾄﾞ"
        gtyp.SqlColNm = "HN.HIN_BNR_CD2 "
        gtyp.SaveColNm = "HIN_BNR_CD2"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = gstrHIN_BNR2 & "名"
        gtyp.SqlColNm = "IsNull(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2 "
        gtyp.SaveColNm = "HIN_BNR_NM2"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = gstrHIN_BNR3 & "ｺｰﾄﾞ"
        gtyp.SqlColNm = "HN.HIN_BNR_CD3 "
        gtyp.SaveColNm = "HIN_BNR_CD3"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = gstrHIN_BNR3 & "名"
        gtyp.SqlColNm = "IsNull(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3 "
        gtyp.SaveColNm = "HIN_BNR_NM3"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = gstrHIN_BNR4 & "ｺｰﾄﾞ"
        gtyp.SqlColNm = "HN.HIN_BNR_CD4 "
        gtyp.SaveColNm = "HIN_BNR_CD4"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = gstrHIN_BNR4 & "名"
        gtyp.SqlColNm = "IsNull(HNB4.HIN_BNR_NM, '') AS HIN_BNR_NM4 "
        gtyp.SaveColNm = "HIN_BNR_NM4"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = gstrHIN_BNR5 & "ｺｰﾄﾞ"
        gtyp.SqlColNm = "HN.HIN_BNR_CD5 "
        gtyp.SaveColNm = "HIN_BNR_CD5"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = gstrHIN_BNR5 & "名"
        gtyp.SqlColNm = "IsNull(HNB5.HIN_BNR_NM, '') AS HIN_BNR_NM5 "
        gtyp.SaveColNm = "HIN_BNR_NM5"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = gstrHIN_BNR6 & "ｺｰﾄﾞ"
        gtyp.SqlColNm = "HN.HIN_BNR_CD6 "
        gtyp.SaveColNm = "HIN_BNR_CD6"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = gstrHIN_BNR6 & "名"
        gtyp.SqlColNm = "IsNull(HNB6.HIN_BNR_NM, '') AS HIN_BNR_NM6 "
        gtyp.SaveColNm = "HIN_BNR_NM6"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "商品種別コード"
        gtyp.SqlColNm = "B.HIN_SYU_CD "
        gtyp.SaveColNm = "HIN_SYU_CD"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "商品種別略名"
        gtyp.SqlColNm = "IsNull(HNS.HIN_SYU_RM, '') AS HIN_SYU_RM "
        gtyp.SaveColNm = "HIN_SYU_RM"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "寸法１"
        gtyp.SqlColNm = "B.SUNPOU_1 "
        gtyp.SaveColNm = "SUNPOU_1"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        ' Dimension columns carry the display format gstrFmtSunpouSyosuDisp together with two
        ' decimal places in SyosuKeta.
        gtyp.FormatStr = gstrFmtSunpouSyosuDisp
        gtyp.SyosuKeta = 2
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "寸法２"
        gtyp.SqlColNm = "B.SUNPOU_2 "
        gtyp.SaveColNm = "SUNPOU_2"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gtyp.FormatStr = gstrFmtSunpouSyosuDisp
        gtyp.SyosuKeta = 2
        gusrFK12_ColEdit.Add(gtyp)

        ' 寸法３ needs gunyUSE_SUNPOU_3 to be non-zero; any non-zero value counts as on.
        If gunyUSE_SUNPOU_3 <> 0 Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "寸法３"
            gtyp.SqlColNm = "B.SUNPOU_3 "
            gtyp.SaveColNm = "SUNPOU_3"
            gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
            gtyp.FormatStr = gstrFmtSunpouSyosuDisp
            gtyp.SyosuKeta = 2
            gusrFK12_ColEdit.Add(gtyp)
        End If

        gtyp = New FK12.gtypExpCol
        ' 長さ is the fourth dimension, B.SUNPOU_4, and is offered whatever gunyUSE_SUNPOU_3 holds.
        gtyp.JpnColNm = "長さ"
        gtyp.SqlColNm = "B.SUNPOU_4 "
        gtyp.SaveColNm = "SUNPOU_4"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gtyp.FormatStr = gstrFmtSunpouSyosuDisp
        gtyp.SyosuKeta = 2
        gusrFK12_ColEdit.Add(gtyp)

        ' The tolerance block needs gunyUSE_KOUSA to be non-zero. With gunyUSE_KOUSA 1 and
        ' gunyUSE_SUNPOU_3 0 it adds six columns (公差１, 公差２ and 長さ公差, each ＋ and －). With both
        ' non-zero it adds eight.
        If gunyUSE_KOUSA <> 0 Then

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "公差１(＋)"
            gtyp.SqlColNm = "B.KOUSA_1_P "
            gtyp.SaveColNm = "KOUSA_1_P"
            gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
            gtyp.FormatStr = gstrFmtKousaSyosuDisp
            ' Tolerances keep three decimal places, one more than the two the dimensions use.
            gtyp.SyosuKeta = 3
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "公差１(－)"
            gtyp.SqlColNm = "B.KOUSA_1_N "
            gtyp.SaveColNm = "KOUSA_1_N"
            gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
            gtyp.FormatStr = gstrFmtKousaSyosuDisp
            gtyp.SyosuKeta = 3
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "公差２(＋)"
            gtyp.SqlColNm = "B.KOUSA_2_P "
            gtyp.SaveColNm = "KOUSA_2_P"
            gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
            gtyp.FormatStr = gstrFmtKousaSyosuDisp
            gtyp.SyosuKeta = 3
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "公差２(－)"
            gtyp.SqlColNm = "B.KOUSA_2_N "
            gtyp.SaveColNm = "KOUSA_2_N"
            gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
            gtyp.FormatStr = gstrFmtKousaSyosuDisp
            gtyp.SyosuKeta = 3
            gusrFK12_ColEdit.Add(gtyp)


            ' 公差３ needs both switches, the tolerance block and gunyUSE_SUNPOU_3, matching the
            ' condition on 寸法３ above.
            If gunyUSE_SUNPOU_3 <> 0 Then

                gtyp = New FK12.gtypExpCol
                gtyp.JpnColNm = "公差３(＋)"
                gtyp.SqlColNm = "B.KOUSA_3_P "
                gtyp.SaveColNm = "KOUSA_3_P"
                gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
                gtyp.FormatStr = gstrFmtKousaSyosuDisp
                gtyp.SyosuKeta = 3
                gusrFK12_ColEdit.Add(gtyp)

                gtyp = New FK12.gtypExpCol
                gtyp.JpnColNm = "公差３(－)"
                gtyp.SqlColNm = "B.KOUSA_3_N "
                gtyp.SaveColNm = "KOUSA_3_N"
                gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
                gtyp.FormatStr = gstrFmtKousaSyosuDisp
                gtyp.SyosuKeta = 3
                gusrFK12_ColEdit.Add(gtyp)
            End If


            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "長さ公差(＋)"
            gtyp.SqlColNm = "B.KOUSA_4_P "
            gtyp.SaveColNm = "KOUSA_4_P"
            gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
            gtyp.FormatStr = gstrFmtKousaSyosuDisp
            gtyp.SyosuKeta = 3
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "長さ公差(－)"
            gtyp.SqlColNm = "B.KOUSA_4_N "
            gtyp.SaveColNm = "KOUSA_4_N"
            gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
            gtyp.FormatStr = gstrFmtKousaSyosuDisp
            gtyp.SyosuKeta = 3
            gusrFK12_ColEdit.Add(gtyp)
        End If

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "比重"
        ' 比重 comes from KS, not from B, and keeps six decimal places.
        gtyp.SqlColNm = "KS.HIJYU "
        gtyp.SaveColNm = "HIJYU"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gtyp.FormatStr = gstrFmtHijyuSyosuDisp
        gtyp.SyosuKeta = 6
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "定尺長さ"
        ' 定尺長さ comes from the product master HN.SUNPOU_4, whereas 長さ comes from the line's
        ' B.SUNPOU_4. The two measure different things, and SaveColNm TEIJYAKU keeps them apart
        ' in saved settings.
        gtyp.SqlColNm = "HN.SUNPOU_4 AS TEIJYAKU "
        gtyp.SaveColNm = "TEIJYAKU"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gtyp.FormatStr = gstrFmtSunpouSyosuDisp
        gtyp.SyosuKeta = 2
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "LOT区分"
        ' An HN.LOT_FL of 0 shows 通常商品 and any other value shows LOT商品. NULL also shows LOT商品,
        ' because NULL=0 is not true and falls through to ELSE.
        gtyp.SqlColNm = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品'　ELSE 'LOT商品' END) AS LOT_FL "
        gtyp.SaveColNm = "LOT_FL"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "課税区分ｺｰﾄﾞ"
        gtyp.SqlColNm = "B.KAZEI_CD "
        gtyp.SaveColNm = "KAZEI_CD"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "消費税等率"
        ' When KAZEI_CD is an empty string the rate cell is NULL, so lines without a tax code show
        ' no rate. A NULL KAZEI_CD does not equal '' and still shows B.ZEIRIT.
        gtyp.SqlColNm = "(CASE B.KAZEI_CD WHEN '' THEN Null ELSE B.ZEIRIT END) AS ZEIRIT "
        gtyp.SaveColNm = "ZEIRIT"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "員数"
        ' 員数 takes its decimal places from gKetaSUR_SYOSU_DISP and its format from
        ' gstrFmtSurSyosuDisp, so both follow the settings rather than a fixed count.
        gtyp.SqlColNm = "B.INSU "
        gtyp.SaveColNm = "INSU"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gtyp.FormatStr = gstrFmtSurSyosuDisp
        gtyp.SyosuKeta = gKetaSUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(gtyp)


        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "重量"
        ' 重量 follows the same pattern with the weight settings gKetaJUR_SYOSU_DISP and
        ' gstrFmtJurSyosuDisp.
        gtyp.SqlColNm = "B.JUR "
        gtyp.SaveColNm = "JUR"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gtyp.FormatStr = gstrFmtJurSyosuDisp
        gtyp.SyosuKeta = gKetaJUR_SYOSU_DISP
        gusrFK12_ColEdit.Add(gtyp)


        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "単位重量"
        gtyp.SqlColNm = "B.TANI_JUR "
        gtyp.SaveColNm = "TANI_JUR"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gtyp.FormatStr = gstrFmtTaniJurSyosuDisp
        ' 単位重量 has its own format string but a fixed six decimal places.
        gtyp.SyosuKeta = 6
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "員数単位名"
        gtyp.SqlColNm = "B.SUR_TANI_NM "
        gtyp.SaveColNm = "SUR_TANI_NM"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)


        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "切断区分"
        gtyp.SqlColNm = "B.CUT_KBN "
        gtyp.SaveColNm = "CUT_KBN"
        ' 切断区分 is exported as xlGeneral, while the other 区分 columns in this list use xlText.
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "単価区分"
        ' For the product code 'ZEIKIN' the unit-price kind is output as an empty string; every
        ' other product shows B.TANKA_KBN. The alias follows END without AS, which SQL accepts.
        gtyp.SqlColNm = "CASE B.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE B.TANKA_KBN END TANKA_KBN "
        gtyp.SaveColNm = "TANKA_KBN"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "原単価区分"
        ' The ZEIKIN rule of 単価区分 applies here as well, so both price-kind columns are blank on
        ' that product's lines.
        gtyp.SqlColNm = "CASE B.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE B.G_TANKA_KBN END G_TANKA_KBN  "
        gtyp.SaveColNm = "G_TANKA_KBN"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "単価"
        gtyp.SqlColNm = "B.TANKA "
        gtyp.SaveColNm = "TANKA"
        ' 単価 takes its decimal places from gKetaTANKA_SYOSU_DISP, like the quantity columns above.
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gtyp.FormatStr = gstrFmtTankaSyosuDisp
        gtyp.SyosuKeta = gKetaTANKA_SYOSU_DISP
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "金額"
        ' The leading space in this and the next few expressions does not change the SQL.
        gtyp.SqlColNm = " B.KIN "
        gtyp.SaveColNm = "KIN"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        ' Amounts use the fixed format #,##0 and no SyosuKeta, so 1234567 shows as 1,234,567 and
        ' any fraction is rounded off in the display.
        gtyp.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(gtyp)


        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "税抜金額"
        gtyp.SqlColNm = " B.ZEIOFF "
        gtyp.SaveColNm = "ZEIOFF"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gtyp.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "明細消費税"
        gtyp.SqlColNm = " B.ZEI "
        gtyp.SaveColNm = "ZEI"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gtyp.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "税込金額"
        ' 税込金額 is worked out in SQL: a ZEIOFF of 10000 plus a ZEI of 1000 gives a ZEIKOMI of
        ' 11000. If either value is NULL, the sum is NULL.
        gtyp.SqlColNm = " (B.ZEIOFF + B.ZEI) AS ZEIKOMI "
        gtyp.SaveColNm = "ZEIKOMI"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gtyp.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "一括消費税"
        gtyp.SqlColNm = "B.IKKATUZEI "
        gtyp.SaveColNm = "IKKATUZEI"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gtyp.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(gtyp)

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "原価"
        ' 原価 is taken from GEN_ZEIOFF and uses the same #,##0 format as the amounts above.
        gtyp.SqlColNm = "B.GEN_ZEIOFF "
        gtyp.SaveColNm = "GEN_ZEIOFF"
        gtyp.XlsDataType = enmExpExcelFormat.xlGeneral
        gtyp.FormatStr = "#,##0"
        gusrFK12_ColEdit.Add(gtyp)



        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "備考"
        gtyp.SqlColNm = "B.BIKOU "
        gtyp.SaveColNm = "BIKOU"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        ' The 仕入先 columns need gkinoJYU_USE_DOJIHTU. The 仕入先区分 columns further down test the same
        ' flag again, so with it off no entry refers to SK.
        If gkinoJYU_USE_DOJIHTU Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "仕入先コード"
            gtyp.SqlColNm = "B.SIRSK_CD "
            gtyp.SaveColNm = "SIRSK_CD"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "仕入先略名"
            gtyp.SqlColNm = "IsNull(SK.SIRSK_RM, '') AS SIRSK_RM "
            gtyp.SaveColNm = "SIRSK_RM"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)

            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "自動発注no"
            ' The 自動発注 number is exported as text, like the codes.
            gtyp.SqlColNm = "B.HTU_NO "
            gtyp.SaveColNm = "HTU_NO"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "マーク"
        gtyp.SqlColNm = "B.CHECK_MK "
        gtyp.SaveColNm = "CHECK_MK"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)


        gtyp = New FK12.gtypExpCol
        gtyp.JpnColNm = "入力担当者コード"
        gtyp.SqlColNm = "B.INPMAN "
        gtyp.SaveColNm = "INPMAN"
        gtyp.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColEdit.Add(gtyp)

        ' A 得意先区分 column exists only when its label is set. The label also becomes part of the
        ' heading: a label X gives 得意先区分.X.
        If gstrTOKSK_KBN1 <> "" Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "得意先区分." & gstrTOKSK_KBN1
            ' TK.TOKSK_KBNn values are taken as they are, without the IsNull used on the SK 区分
            ' columns below.
            gtyp.SqlColNm = "TK.TOKSK_KBN1 "
            gtyp.SaveColNm = "TOKSK_KBN1"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        If gstrTOKSK_KBN2 <> "" Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "得意先区分." & gstrTOKSK_KBN2
            gtyp.SqlColNm = "TK.TOKSK_KBN2 "
            gtyp.SaveColNm = "TOKSK_KBN2"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        If gstrTOKSK_KBN3 <> "" Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "得意先区分." & gstrTOKSK_KBN3
            gtyp.SqlColNm = "TK.TOKSK_KBN3 "
            gtyp.SaveColNm = "TOKSK_KBN3"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        If gstrTOKSK_KBN4 <> "" Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "得意先区分." & gstrTOKSK_KBN4
            gtyp.SqlColNm = "TK.TOKSK_KBN4 "
            gtyp.SaveColNm = "TOKSK_KBN4"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        If gstrTOKSK_KBN5 <> "" Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "得意先区分." & gstrTOKSK_KBN5
            gtyp.SqlColNm = "TK.TOKSK_KBN5 "
            gtyp.SaveColNm = "TOKSK_KBN5"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        If gkinoJYU_USE_DOJIHTU Then
            ' Each 仕入先区分 column needs both the flag above and a non-empty label in gstrSIRSK_KBNn.
            If gstrSIRSK_KBN1 <> "" Then
                gtyp = New FK12.gtypExpCol
                gtyp.JpnColNm = "仕入先区分." & gstrSIRSK_KBN1
                gtyp.SqlColNm = "IsNull(SK.SIRSK_KBN1,'') AS SIRSK_KBN1 "
                gtyp.SaveColNm = "SIRSK_KBN1"
                gtyp.XlsDataType = enmExpExcelFormat.xlText
                gusrFK12_ColEdit.Add(gtyp)
            End If

            If gstrSIRSK_KBN2 <> "" Then
                gtyp = New FK12.gtypExpCol
                gtyp.JpnColNm = "仕入先区分." & gstrSIRSK_KBN2
                gtyp.SqlColNm = "IsNull(SK.SIRSK_KBN2,'') AS SIRSK_KBN2 "
                gtyp.SaveColNm = "SIRSK_KBN2"
                gtyp.XlsDataType = enmExpExcelFormat.xlText
                gusrFK12_ColEdit.Add(gtyp)
            End If

            If gstrSIRSK_KBN3 <> "" Then
                gtyp = New FK12.gtypExpCol
                gtyp.JpnColNm = "仕入先区分." & gstrSIRSK_KBN3
                gtyp.SqlColNm = "IsNull(SK.SIRSK_KBN3,'') AS SIRSK_KBN3 "
                gtyp.SaveColNm = "SIRSK_KBN3"
                gtyp.XlsDataType = enmExpExcelFormat.xlText
                gusrFK12_ColEdit.Add(gtyp)
            End If

            If gstrSIRSK_KBN4 <> "" Then
                gtyp = New FK12.gtypExpCol
                gtyp.JpnColNm = "仕入先区分." & gstrSIRSK_KBN4
                gtyp.SqlColNm = "IsNull(SK.SIRSK_KBN4,'') AS SIRSK_KBN4 "
                gtyp.SaveColNm = "SIRSK_KBN4"
                gtyp.XlsDataType = enmExpExcelFormat.xlText
                gusrFK12_ColEdit.Add(gtyp)
            End If

            If gstrSIRSK_KBN5 <> "" Then
                gtyp = New FK12.gtypExpCol
                gtyp.JpnColNm = "仕入先区分." & gstrSIRSK_KBN5
                gtyp.SqlColNm = "IsNull(SK.SIRSK_KBN5,'') AS SIRSK_KBN5 "
                gtyp.SaveColNm = "SIRSK_KBN5"
                gtyp.XlsDataType = enmExpExcelFormat.xlText
                gusrFK12_ColEdit.Add(gtyp)
            End If
        End If

        ' 商品区分 columns follow the 得意先区分 rule: one column per non-empty label gstrHIN_KBNn, read
        ' from HN.
        If gstrHIN_KBN1 <> "" Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "商品区分." & gstrHIN_KBN1
            gtyp.SqlColNm = "HN.HIN_KBN1 "
            gtyp.SaveColNm = "HIN_KBN1"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        If gstrHIN_KBN2 <> "" Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "商品区分." & gstrHIN_KBN2
            gtyp.SqlColNm = "HN.HIN_KBN2 "
            gtyp.SaveColNm = "HIN_KBN2"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        If gstrHIN_KBN3 <> "" Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "商品区分." & gstrHIN_KBN3
            gtyp.SqlColNm = "HN.HIN_KBN3 "
            gtyp.SaveColNm = "HIN_KBN3"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        If gstrHIN_KBN4 <> "" Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "商品区分." & gstrHIN_KBN4
            gtyp.SqlColNm = "HN.HIN_KBN4 "
            gtyp.SaveColNm = "HIN_KBN4"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

        If gstrHIN_KBN5 <> "" Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "商品区分." & gstrHIN_KBN5
            gtyp.SqlColNm = "HN.HIN_KBN5 "
            gtyp.SaveColNm = "HIN_KBN5"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If



        ' This second gunyUSE_SOUKO test comes last, so 倉庫区分名 ends the list when the warehouse
        ' setting is on.
        If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
            gtyp = New FK12.gtypExpCol
            gtyp.JpnColNm = "倉庫区分名"
            ' An SO.SOUKO_KBN of 0, 1 or 2 maps to 直送, 自社 or 預け. Any other value, such as 3 or
            ' NULL, exports as an empty string.
            gtyp.SqlColNm = "CASE SO.SOUKO_KBN WHEN 0 THEN '直送' WHEN 1 THEN '自社' WHEN 2 THEN '預け' ELSE '' END AS SOUKO_KBN "
            gtyp.SaveColNm = "SOUKO_KBN"
            gtyp.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColEdit.Add(gtyp)
        End If

    End Sub
End Class
