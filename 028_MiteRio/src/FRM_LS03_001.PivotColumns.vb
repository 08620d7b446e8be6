' Fills the shared list gusrFK12_ColPivt with the ordered column definitions for a pivot export of
' purchase header and detail data. Each entry holds a Japanese header, a SELECT-list expression
' over the aliases SH, SB, SK, HN and the joined master tables, a save name, an Excel cell kind
' and, for numeric columns, a format string and a decimal-place count. Feature switches and
' configured labels decide which optional columns are added, so the list's length and each
' column's position change with the settings. Any query built from these expressions must join its
' tables under exactly these aliases.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class FRM_LS03_001
    Inherits FRM_COM01_001
#Region "変数定義"

#End Region

#Region "Private Sub"
#Region "ピボット作成用SQL設定(列単位)"
    ''' <summary>
    ''' [機能]ピボットに必要な列を作成する。
    '''      ※この関数を編集する場合は、
    '''      　frmGUI_Pivt、FK01.vb 、
    '''      「汎用マスタ12取込」←必要な列が設定されているか？
    '''      をすり合わせることが必要です。 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SubSetExportCol_Pivt()

        'はじめに既存のデータを削除する
        gusrFK12_ColPivt = New List(Of gtypExpCol)

        ' One variable is reused for every column. Each block assigns a fresh New gtypExpCol
        ' before filling it, so no field, such as a FormatStr from an earlier numeric column,
        ' carries over into the next entry. The list was replaced with an empty one just above, so
        ' calling this routine again rebuilds the columns instead of appending duplicates.
        Dim tmpGusrFK12_ColPivt As gtypExpCol

        '仕入データNo
        tmpGusrFK12_ColPivt = New gtypExpCol
        ' JpnColNm is the header text for the column. SqlColNm is the expression for the SELECT
        ' list. SaveColNm is the name the expression yields in the result.
        tmpGusrFK12_ColPivt.JpnColNm = "仕入データNo"
        ' Each SQL fragment ends with a blank, so text appended straight after it stays separated.
        ' A bare column such as this keeps its own name in the result, and that name matches
        ' SaveColNm.
        tmpGusrFK12_ColPivt.SqlColNm = "SH.DATA_NO "
        tmpGusrFK12_ColPivt.SaveColNm = "DATA_NO"
        ' Identifier and label columns are tagged xlText. Measured quantities and money amounts
        ' further down use xlGeneral together with a format string.
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        ' The order of Add calls is the column order of the list, so moving a block moves the
        ' column.
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '伝票No
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "伝票No"
        tmpGusrFK12_ColPivt.SqlColNm = "SH.DEN_NO "
        tmpGusrFK12_ColPivt.SaveColNm = "DEN_NO"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '仕入先コード
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "仕入先コード・仕入先略名"
        ' SQL Server's + joins the supplier code, a blank and the short name into one pivot key,
        ' for example 'S01' and 'ABC' give 'S01 ABC'. The AS alias equals SaveColNm so the result
        ' column can be found by that name.
        tmpGusrFK12_ColPivt.SqlColNm = "(SH.SIRSK_CD + ' ' + SK.SIRSK_RM) AS SIRSK_CD_RM "
        tmpGusrFK12_ColPivt.SaveColNm = "SIRSK_CD_RM"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '仕入先分類コード
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "仕入先分類コード・仕入先分類略名"
        ' IsNull swaps a missing classification name for '' before joining it to the code. A code
        ' 'B1' with no name row therefore gives 'B1 ' instead of NULL.
        tmpGusrFK12_ColPivt.SqlColNm = "(SK.SIRSK_BNR_CD + ' '  + IsNull(SKB.SIRSK_BNR_NM, '')) AS SIRSK_BNR_CD_NM "
        tmpGusrFK12_ColPivt.SaveColNm = "SIRSK_BNR_CD_RM"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '決算年月日
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "決算年月日"
        ' The settlement date and the monthly closing date below are exported as stored, with no
        ' conversion.
        tmpGusrFK12_ColPivt.SqlColNm = "SH.SETL_YMD "
        tmpGusrFK12_ColPivt.SaveColNm = "SETL_YMD"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '月次締切日
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "月次締切日"
        tmpGusrFK12_ColPivt.SqlColNm = "SH.MON_SIMYMD "
        tmpGusrFK12_ColPivt.SaveColNm = "MON_SIMYMD"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '仕入年月
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "仕入年月"
        ' CONVERT to CHAR(6) keeps only the leading six characters of the slip date. For an
        ' eight-character year-month-day value this leaves the year and month, so every day of a
        ' month falls under one pivot key.
        tmpGusrFK12_ColPivt.SqlColNm = "CONVERT(CHAR(6), SH.DEN_YMD) AS DEN_YM "
        tmpGusrFK12_ColPivt.SaveColNm = "DEN_YM"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '仕入日
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "仕入日"
        ' The full slip date is kept next to the month column above, so the pivot can group by
        ' either level.
        tmpGusrFK12_ColPivt.SqlColNm = "SH.DEN_YMD "
        tmpGusrFK12_ColPivt.SaveColNm = "DEN_YMD"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '地区コード
        If gkinoSIR_USE_TIKU = True Then
            ' This column is added only when the district feature is on. When it is off, every
            ' later column sits one position earlier in the list.
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "地区コード・地区名"
            ' The district code is always present. IsNull keeps the key as the code plus a blank
            ' when no district name matches.
            tmpGusrFK12_ColPivt.SqlColNm = "(SH.TIKU_CD + ' ' + IsNull(TI.TIKU_NM, '')) AS TIKU_CD_NM "
            tmpGusrFK12_ColPivt.SaveColNm = "TIKU_CD_NM"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        '税処理区分名
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "税処理区分名"
        ' CStr turns the numbers into literal text, so the SQL reads WHEN 0, WHEN 1, WHEN 2 and
        ' WHEN 9. For example, a flag of 1 yields '伝票毎外税', while any unlisted value such as 5
        ' yields ''.
        tmpGusrFK12_ColPivt.SqlColNm = "CASE SH.TAX_PROC_FL WHEN " & CStr(0) &
                                            " THEN '支払時外税'" &
                                            " WHEN " & CStr(1) &
                                            " THEN '伝票毎外税'" &
                                            " WHEN " & CStr(2) &
                                            " THEN '伝票毎内税'" &
                                            " WHEN " & CStr(9) &
                                            " THEN '不課税'" &
                                            " ELSE '' END AS TAX_PROC_FL "
        ' The alias reuses the source column's name TAX_PROC_FL, so the result column holds the
        ' label text and not the numeric flag.
        tmpGusrFK12_ColPivt.SaveColNm = "TAX_PROC_FL"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '発注No
        If gkinoSIR_USE_HTUNO = True Then
            ' The order number comes from the detail alias SB and appears only when the
            ' order-number feature is enabled.
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "発注No"
            tmpGusrFK12_ColPivt.SqlColNm = "SB.HTU_NO "
            tmpGusrFK12_ColPivt.SaveColNm = "HTU_NO"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        '受注No
        If gkinoSIR_USE_JYUNO = True Then
            ' The received-order number is also taken from the detail row and depends on its own
            ' separate switch.
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "受注No"
            tmpGusrFK12_ColPivt.SqlColNm = "SB.JYU_NO "
            tmpGusrFK12_ColPivt.SaveColNm = "JYU_NO"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        '営業担当コード
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "営業担当コード・担当略名"
        ' Code plus short name, with IsNull so that a staff code with no matching name still
        ' produces a key such as the code and a trailing blank.
        tmpGusrFK12_ColPivt.SqlColNm = "(SH.TAN_CD + ' ' + IsNull(TN.TAN_RM, '')) AS TAN_CD_RM "
        tmpGusrFK12_ColPivt.SaveColNm = "TAN_CD_RM"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '部課コード
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "部課コード・部課略名"
        ' The same code-plus-name pattern is used for the department and the business office
        ' below, and each name is guarded by IsNull.
        tmpGusrFK12_ColPivt.SqlColNm = "(SH.BUKA_CD + ' ' + IsNull(BK.BUKA_RM, '')) AS BUKA_CD_RM "
        tmpGusrFK12_ColPivt.SaveColNm = "BUKA_CD_RM"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '事業所コード
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "事業所コード・事業所略名"
        tmpGusrFK12_ColPivt.SqlColNm = "(SH.JIGYOU_CD + ' ' + IsNull(JG.JIGYOU_RM, '')) AS JIGYOU_CD_RM "
        tmpGusrFK12_ColPivt.SaveColNm = "JIGYOU_CD_RM"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '直送先コード
        If gkinoSIR_USE_CHOKUSOSAKI = True Then
            ' The direct-delivery destination column exists only when that feature is enabled. Its
            ' name is guarded by IsNull like the other master lookups.
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "直送先コード・略名"
            tmpGusrFK12_ColPivt.SqlColNm = "(SH.CHOKUSO_CD + ' ' + IsNull(CS.CHOKUSO_RM, '')) AS CHOKUSO_CD_RM "
            tmpGusrFK12_ColPivt.SaveColNm = "CHOKUSO_CD_RM"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        '計上
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "計上"
        ' Only a flag of exactly 1 maps to '計上'. Every other value, including 0 and NULL, falls
        ' through to '未計上'.
        tmpGusrFK12_ColPivt.SqlColNm = "(CASE SH.KEIJO_FL WHEN 1" &
                                            " THEN '計上'" &
                                            " ELSE '未計上' END) AS KEIJO_NM "
        tmpGusrFK12_ColPivt.SaveColNm = "KEIJO_NM"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '加工伝票区分
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "加工伝票区分"
        ' Same two-way split: 1 marks a processing purchase slip, and anything else is reported as
        ' a normal slip.
        tmpGusrFK12_ColPivt.SqlColNm = "(CASE SH.KAKOU_FL WHEN 1" &
                                            " THEN '加工仕入伝票'" &
                                            " ELSE '通常仕入伝票' END) AS KAKOU_FL_NM "
        tmpGusrFK12_ColPivt.SaveColNm = "KAKOU_FL_NM"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '支払締年月
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "支払締年月"
        ' Payment closing month is derived the same way as the purchase month, using the first six
        ' characters of SIME_YMD.
        tmpGusrFK12_ColPivt.SqlColNm = "CONVERT(CHAR(6), SH.SIME_YMD) AS SIME_YM "
        tmpGusrFK12_ColPivt.SaveColNm = "SIME_YM"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '支払締日
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "支払締日"
        ' The full payment closing date is kept alongside its month so both granularities are
        ' available.
        tmpGusrFK12_ColPivt.SqlColNm = "SH.SIME_YMD "
        tmpGusrFK12_ColPivt.SaveColNm = "SIME_YMD"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '件名
        If gunyUSE_KENMEI = genmKyokaKbn.Ari Then
            ' The subject column is added only when the setting equals genmKyokaKbn.Ari. Any other
            ' value leaves it out.
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "件名"
            tmpGusrFK12_ColPivt.SqlColNm = "SH.KENMEI "
            tmpGusrFK12_ColPivt.SaveColNm = "KENMEI"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        '摘要
        If gkinoSIR_USE_TEKIYOU = True Then
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "摘要コード・摘要１・摘要２"
            ' The memo code is followed by a blank, but the two memo texts are joined with no
            ' separator between them. For example, code 'T1' with texts 'AB' and 'CD' gives 'T1
            ' ABCD'.
            tmpGusrFK12_ColPivt.SqlColNm = "(SH.TEKI_CD + ' ' + SH.TEKI_NM1 + SH.TEKI_NM2) AS TEKI_CD_1_2 "
            tmpGusrFK12_ColPivt.SaveColNm = "TEKI_CD_1_2"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        '現掛区分
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "現掛区分"
        ' A flag of 2 is reported as cash ('現金'). Every other value becomes credit ('掛'). The
        ' alias replaces the numeric column name with the label.
        tmpGusrFK12_ColPivt.SqlColNm = "(CASE SH.GENKAKE_FL WHEN " & CStr(2) &
                                            " THEN '現金'" &
                                            " ELSE '掛' END) AS GENKAKE_FL "
        tmpGusrFK12_ColPivt.SaveColNm = "GENKAKE_FL"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '伝区・伝区略称
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "伝区・伝区略称"
        ' The slip-type code is read from the detail row (SB) and its short name from DN.
        tmpGusrFK12_ColPivt.SqlColNm = "(SB.DENKU_CD + ' ' + DN.DENKU_RM) AS DENKU_CD_NM "
        tmpGusrFK12_ColPivt.SaveColNm = "DENKU_CD_NM"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '倉庫コード
        If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
            ' The warehouse column depends on the same setting that controls the warehouse-type
            ' label at the end of this routine, so the two columns always appear together.
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "倉庫コード・倉庫略名"
            tmpGusrFK12_ColPivt.SqlColNm = "(SB.SOUKO_CD + ' ' + IsNull(SO.SOUKO_RM, '')) AS SOUKO_CD_RM "
            tmpGusrFK12_ColPivt.SaveColNm = "SOUKO_CD_RM"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        '商品コード
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "商品コード・商品略名"
        ' The product key is the detail's product code plus the product master's short name.
        tmpGusrFK12_ColPivt.SqlColNm = "(SB.HIN_CD + ' '  + HN.HIN_RM) AS HIN_CD_RM "
        tmpGusrFK12_ColPivt.SaveColNm = "HIN_CD_RM"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '規格
        tmpGusrFK12_ColPivt = New gtypExpCol
        ' The header is the configured specification title, not a fixed text, so it follows the
        ' installation's naming.
        tmpGusrFK12_ColPivt.JpnColNm = gstrKIKAKU_TITLE
        tmpGusrFK12_ColPivt.SqlColNm = "SB.KIKAKU "
        tmpGusrFK12_ColPivt.SaveColNm = "KIKAKU"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '商品分類１
        tmpGusrFK12_ColPivt = New gtypExpCol
        ' The header is built from the configured name of classification level 1. A level named X
        ' is shown as 'Xｺｰﾄﾞ・X名'.
        tmpGusrFK12_ColPivt.JpnColNm = gstrHIN_BNR1 & "ｺｰﾄﾞ・" & gstrHIN_BNR1 & "名"
        ' Each classification level joins its own alias, HNB1 to HNB6, so the six names are looked
        ' up independently. IsNull keeps the code when a level has no name.
        tmpGusrFK12_ColPivt.SqlColNm = "(HN.HIN_BNR_CD1 + ' ' + IsNull(HNB1.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM1 "
        tmpGusrFK12_ColPivt.SaveColNm = "HIN_BNR_CD_NM1"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '商品分類２
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = gstrHIN_BNR2 & "ｺｰﾄﾞ・" & gstrHIN_BNR2 & "名"
        tmpGusrFK12_ColPivt.SqlColNm = "(HN.HIN_BNR_CD2 + ' ' + IsNull(HNB2.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM2 "
        tmpGusrFK12_ColPivt.SaveColNm = "HIN_BNR_CD_NM2"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '商品分類３
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = gstrHIN_BNR3 & "ｺｰﾄﾞ・" & gstrHIN_BNR3 & "名"
        tmpGusrFK12_ColPivt.SqlColNm = "(HN.HIN_BNR_CD3 + ' ' + IsNull(HNB3.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM3 "
        tmpGusrFK12_ColPivt.SaveColNm = "HIN_BNR_CD_NM3"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '商品分類４
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = gstrHIN_BNR4 & "ｺｰﾄﾞ・" & gstrHIN_BNR4 & "名"
        tmpGusrFK12_ColPivt.SqlColNm = "(HN.HIN_BNR_CD4 + ' ' + IsNull(HNB4.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM4 "
        tmpGusrFK12_ColPivt.SaveColNm = "HIN_BNR_CD_NM4"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '商品分類５
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = gstrHIN_BNR5 & "ｺｰﾄﾞ・" & gstrHIN_BNR5 & "名"
        tmpGusrFK12_ColPivt.SqlColNm = "(HN.HIN_BNR_CD5 + ' ' + IsNull(HNB5.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM5 "
        tmpGusrFK12_ColPivt.SaveColNm = "HIN_BNR_CD_NM5"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '商品分類６
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = gstrHIN_BNR6 & "ｺｰﾄﾞ・" & gstrHIN_BNR6 & "名"
        tmpGusrFK12_ColPivt.SqlColNm = "(HN.HIN_BNR_CD6 + ' ' + IsNull(HNB6.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM6 "
        tmpGusrFK12_ColPivt.SaveColNm = "HIN_BNR_CD_NM6"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '商品種別
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "商品種別ｺｰﾄﾞ・商品種別略名"
        ' The product category code comes from the detail row and its short name from HNS, guarded
        ' by IsNull.
        tmpGusrFK12_ColPivt.SqlColNm = "(SB.HIN_SYU_CD + ' ' + IsNull(HNS.HIN_SYU_RM, '')) AS HIN_SYU_CD_RM "
        tmpGusrFK12_ColPivt.SaveColNm = "HIN_SYU_CD_RM"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '課税区分コード
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "課税区分ｺｰﾄﾞ・消費税等率"
        ' The key is the tax code, a blank and the rate. When the code is '' the rate is
        ' suppressed, leaving a lone blank. Otherwise CONVERT to CHAR(3) pads a shorter rate text
        ' with trailing blanks.
        tmpGusrFK12_ColPivt.SqlColNm =
            "(SB.KAZEI_CD + ' ' + " &
              "(CASE SB.KAZEI_CD WHEN '' THEN '' ELSE CONVERT(CHAR(3), SB.ZEIRIT) END)) AS KAZEI_CD_RIT "
        tmpGusrFK12_ColPivt.SaveColNm = "KAZEI_CD_RIT"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '寸法１
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "寸法１"
        tmpGusrFK12_ColPivt.SqlColNm = "SB.SUNPOU_1 "
        tmpGusrFK12_ColPivt.SaveColNm = "SUNPOU_1"
        ' Dimension values are exported as general numbers, so the pivot can total them, unlike
        ' the text keys above.
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        ' The display format comes from the shared dimension format setting, while SyosuKeta fixes
        ' two decimal places for every dimension column.
        tmpGusrFK12_ColPivt.FormatStr = gstrFmtSunpouSyosuDisp
        tmpGusrFK12_ColPivt.SyosuKeta = 2
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '寸法２
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "寸法２"
        tmpGusrFK12_ColPivt.SqlColNm = "SB.SUNPOU_2 "
        tmpGusrFK12_ColPivt.SaveColNm = "SUNPOU_2"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        tmpGusrFK12_ColPivt.FormatStr = gstrFmtSunpouSyosuDisp
        tmpGusrFK12_ColPivt.SyosuKeta = 2
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '寸法３
        If gunyUSE_SUNPOU_3 <> 0 Then
            ' Dimension 3 is added only when its setting is non-zero. The same setting also gates
            ' the dimension-3 tolerances further down.
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "寸法３"
            tmpGusrFK12_ColPivt.SqlColNm = "SB.SUNPOU_3 "
            tmpGusrFK12_ColPivt.SaveColNm = "SUNPOU_3"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
            tmpGusrFK12_ColPivt.FormatStr = gstrFmtSunpouSyosuDisp
            tmpGusrFK12_ColPivt.SyosuKeta = 2
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        '長さ
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "長さ"
        ' The header '長さ' maps to the detail's SUNPOU_4. The product master's SUNPOU_4 is exported
        ' separately under its own alias further down.
        tmpGusrFK12_ColPivt.SqlColNm = "SB.SUNPOU_4 "
        tmpGusrFK12_ColPivt.SaveColNm = "SUNPOU_4"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        tmpGusrFK12_ColPivt.FormatStr = gstrFmtSunpouSyosuDisp
        tmpGusrFK12_ColPivt.SyosuKeta = 2
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '公差
        If gunyUSE_KOUSA <> 0 Then
            '公差１(＋)
            tmpGusrFK12_ColPivt = New gtypExpCol
            ' All tolerance columns need the tolerance setting to be non-zero. They use three
            ' decimal places and the tolerance format setting.
            tmpGusrFK12_ColPivt.JpnColNm = "公差１(＋)"
            tmpGusrFK12_ColPivt.SqlColNm = "SB.KOUSA_1_P "
            tmpGusrFK12_ColPivt.SaveColNm = "KOUSA_1_P"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
            tmpGusrFK12_ColPivt.FormatStr = gstrFmtKousaSyosuDisp
            tmpGusrFK12_ColPivt.SyosuKeta = 3
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

            '公差１(－)
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "公差１(－)"
            tmpGusrFK12_ColPivt.SqlColNm = "SB.KOUSA_1_N "
            tmpGusrFK12_ColPivt.SaveColNm = "KOUSA_1_N"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
            tmpGusrFK12_ColPivt.FormatStr = gstrFmtKousaSyosuDisp
            tmpGusrFK12_ColPivt.SyosuKeta = 3
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

            '公差２(＋)
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "公差２(＋)"
            tmpGusrFK12_ColPivt.SqlColNm = "SB.KOUSA_2_P "
            tmpGusrFK12_ColPivt.SaveColNm = "KOUSA_2_P"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
            tmpGusrFK12_ColPivt.FormatStr = gstrFmtKousaSyosuDisp
            tmpGusrFK12_ColPivt.SyosuKeta = 3
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

            '公差２(－)
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "公差２(－)"
            tmpGusrFK12_ColPivt.SqlColNm = "SB.KOUSA_2_N "
            tmpGusrFK12_ColPivt.SaveColNm = "KOUSA_2_N"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
            tmpGusrFK12_ColPivt.FormatStr = gstrFmtKousaSyosuDisp
            tmpGusrFK12_ColPivt.SyosuKeta = 3
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

            '公差３(＋)
            If gunyUSE_SUNPOU_3 <> 0 Then

                '公差３(＋)
                tmpGusrFK12_ColPivt = New gtypExpCol
                ' The dimension-3 tolerances need both the tolerance and the dimension-3 settings.
                ' With tolerances on and dimension 3 off, six tolerance columns are added instead
                ' of eight.
                tmpGusrFK12_ColPivt.JpnColNm = "公差３(＋)"
                tmpGusrFK12_ColPivt.SqlColNm = "SB.KOUSA_3_P "
                tmpGusrFK12_ColPivt.SaveColNm = "KOUSA_3_P"
                tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
                tmpGusrFK12_ColPivt.FormatStr = gstrFmtKousaSyosuDisp
                tmpGusrFK12_ColPivt.SyosuKeta = 3
                gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

                '公差３(－)
                tmpGusrFK12_ColPivt = New gtypExpCol
                tmpGusrFK12_ColPivt.JpnColNm = "公差３(－)"
                tmpGusrFK12_ColPivt.SqlColNm = "SB.KOUSA_3_N "
                tmpGusrFK12_ColPivt.SaveColNm = "KOUSA_3_N"
                tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
                tmpGusrFK12_ColPivt.FormatStr = gstrFmtKousaSyosuDisp
                tmpGusrFK12_ColPivt.SyosuKeta = 3
                gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
            End If

            '長さ公差(＋)
            tmpGusrFK12_ColPivt = New gtypExpCol
            ' The length tolerances are added whenever tolerances are enabled, whatever the
            ' dimension-3 setting is.
            tmpGusrFK12_ColPivt.JpnColNm = "長さ公差(＋)"
            tmpGusrFK12_ColPivt.SqlColNm = "SB.KOUSA_4_P "
            tmpGusrFK12_ColPivt.SaveColNm = "KOUSA_4_P"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
            tmpGusrFK12_ColPivt.FormatStr = gstrFmtKousaSyosuDisp
            tmpGusrFK12_ColPivt.SyosuKeta = 3
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

            '長さ公差(－)
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "長さ公差(－)"
            tmpGusrFK12_ColPivt.SqlColNm = "SB.KOUSA_4_N "
            tmpGusrFK12_ColPivt.SaveColNm = "KOUSA_4_N"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
            tmpGusrFK12_ColPivt.FormatStr = gstrFmtKousaSyosuDisp
            tmpGusrFK12_ColPivt.SyosuKeta = 3
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        End If

        'ロット
        If gunyLOT_YOUHI = genmLotYouhi.Need Then
            'LOT_NO
            tmpGusrFK12_ColPivt = New gtypExpCol
            ' Lot columns (number, sequence and lot type) are added together, only when lot
            ' handling equals genmLotYouhi.Need.
            tmpGusrFK12_ColPivt.JpnColNm = "LOTNo"
            tmpGusrFK12_ColPivt.SqlColNm = "SB.LOT_NO "
            tmpGusrFK12_ColPivt.SaveColNm = "LOT_NO"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

            'LOT連番
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "LOT連番"
            tmpGusrFK12_ColPivt.SqlColNm = "SB.LOT_RENBAN "
            tmpGusrFK12_ColPivt.SaveColNm = "LOT_RENBAN"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

            'LOT_FL
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "LOT区分"
            ' A product lot flag of 0 is reported as '通常商品'. Any other value, and NULL as well
            ' because NULL=0 is not true, becomes 'LOT商品'.
            tmpGusrFK12_ColPivt.SqlColNm = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品'　ELSE 'LOT商品' END) AS LOT_FL "
            tmpGusrFK12_ColPivt.SaveColNm = "LOT_FL"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        '比重
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "比重"
        ' Specific gravity comes from the KS alias and is kept to six decimal places.
        tmpGusrFK12_ColPivt.SqlColNm = "KS.HIJYU "
        tmpGusrFK12_ColPivt.SaveColNm = "HIJYU"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        tmpGusrFK12_ColPivt.FormatStr = gstrFmtHijyuSyosuDisp
        tmpGusrFK12_ColPivt.SyosuKeta = 6
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '定尺長さ
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "定尺長さ"
        ' The product master's SUNPOU_4 is renamed TEIJYAKU. Without the alias it would share the
        ' name SUNPOU_4 with the detail length column above.
        tmpGusrFK12_ColPivt.SqlColNm = "HN.SUNPOU_4 AS TEIJYAKU "
        tmpGusrFK12_ColPivt.SaveColNm = "TEIJYAKU"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        tmpGusrFK12_ColPivt.FormatStr = gstrFmtSunpouSyosuDisp
        tmpGusrFK12_ColPivt.SyosuKeta = 2
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '員数
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "員数"
        ' INSU has no table prefix, so the name must be unambiguous among the joined tables. Its
        ' format shows whole numbers with thousands separators, for example 1234 becomes 1,234.
        tmpGusrFK12_ColPivt.SqlColNm = "INSU "
        tmpGusrFK12_ColPivt.SaveColNm = "INSU"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        tmpGusrFK12_ColPivt.FormatStr = "#,##0"
        tmpGusrFK12_ColPivt.SyosuKeta = 0
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '重量
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "重量 "
        ' Weight also has no prefix. Its decimal count and format come from the weight settings
        ' rather than a fixed number.
        tmpGusrFK12_ColPivt.SqlColNm = "JUR "
        tmpGusrFK12_ColPivt.SaveColNm = "JUR "
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        tmpGusrFK12_ColPivt.FormatStr = gstrFmtJurSyosuDisp
        tmpGusrFK12_ColPivt.SyosuKeta = gKetaJUR_SYOSU_DISP
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '単位重量
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "単位重量"
        ' Unit weight uses its own format setting and a fixed six decimal places.
        tmpGusrFK12_ColPivt.SqlColNm = "SB.TANI_JUR "
        tmpGusrFK12_ColPivt.SaveColNm = "TANI_JUR"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        tmpGusrFK12_ColPivt.FormatStr = gstrFmtTaniJurSyosuDisp
        tmpGusrFK12_ColPivt.SyosuKeta = 6
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '単位名
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "単位名"
        tmpGusrFK12_ColPivt.SqlColNm = "SB.SUR_TANI_NM "
        tmpGusrFK12_ColPivt.SaveColNm = "SUR_TANI_NM"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '直送区分
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "直送区分"
        ' The direct-delivery flag is exported as its raw value with the general cell kind, not
        ' mapped to a label like the flags above.
        tmpGusrFK12_ColPivt.SqlColNm = "SB.CHOKUSO_FL "
        tmpGusrFK12_ColPivt.SaveColNm = "CHOKUSO_FL"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '原単価区分
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "原単価区分"
        ' For the line whose product code is 'ZEIKIN' the cost-price kind is blanked. Every other
        ' line shows the stored value. The result column is aliased G_TANKA_KBN without the AS
        ' keyword.
        tmpGusrFK12_ColPivt.SqlColNm = "CASE SB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE SB.G_TANKA_KBN END G_TANKA_KBN  "
        tmpGusrFK12_ColPivt.SaveColNm = "G_TANKA_KBN"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '単価
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "単価"
        ' Unit price takes both its format and its decimal count from the shared unit-price
        ' settings.
        tmpGusrFK12_ColPivt.SqlColNm = "SB.TANKA "
        tmpGusrFK12_ColPivt.SaveColNm = "TANKA"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        tmpGusrFK12_ColPivt.FormatStr = gstrFmtTankaSyosuDisp
        tmpGusrFK12_ColPivt.SyosuKeta = gKetaTANKA_SYOSU_DISP
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '金額
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "金額"
        ' Amount columns use '#,##0' and do not set SyosuKeta here, so they keep whatever the new
        ' entry holds by default.
        tmpGusrFK12_ColPivt.SqlColNm = " SB.KIN "
        tmpGusrFK12_ColPivt.SaveColNm = "KIN"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        tmpGusrFK12_ColPivt.FormatStr = "#,##0"
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '税抜金額
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "税抜金額"
        ' The pre-tax amount and the line tax that follows are exported as stored, so the
        ' tax-included column can be checked against them.
        tmpGusrFK12_ColPivt.SqlColNm = " SB.ZEIOFF "
        tmpGusrFK12_ColPivt.SaveColNm = "ZEIOFF"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        tmpGusrFK12_ColPivt.FormatStr = "#,##0"
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '明細消費税
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "明細消費税"
        tmpGusrFK12_ColPivt.SqlColNm = " SB.ZEI "
        tmpGusrFK12_ColPivt.SaveColNm = "ZEI"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        tmpGusrFK12_ColPivt.FormatStr = "#,##0"
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '税込金額
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "税込金額"
        ' The tax-included amount is computed per row, for example 1000 pre-tax plus 100 tax gives
        ' 1100. It is aliased ZEIKOMI because the expression has no name of its own.
        tmpGusrFK12_ColPivt.SqlColNm = " (SB.ZEIOFF + SB.ZEI) AS ZEIKOMI "
        tmpGusrFK12_ColPivt.SaveColNm = "ZEIKOMI"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        tmpGusrFK12_ColPivt.FormatStr = "#,##0"
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '一括消費税
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "一括消費税"
        ' The bulk consumption tax is read from the detail row and shown with the same thousands
        ' format as the other amounts.
        tmpGusrFK12_ColPivt.SqlColNm = "SB.IKKATUZEI "
        tmpGusrFK12_ColPivt.SaveColNm = "IKKATUZEI"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        tmpGusrFK12_ColPivt.FormatStr = "#,##0"
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '未消込額
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "未消込額"
        ' The unreconciled amount comes from the KESI alias, so the query must supply that source
        ' under this name.
        tmpGusrFK12_ColPivt.SqlColNm = "KESI.MIKESI_KIN "
        tmpGusrFK12_ColPivt.SaveColNm = "MIKESI_KIN"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlGeneral
        tmpGusrFK12_ColPivt.FormatStr = "#,##0"
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '備考
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "備考"
        ' Remarks, mill sheet number, check mark and input operator are plain text columns from
        ' the detail row with no conversion.
        tmpGusrFK12_ColPivt.SqlColNm = "SB.BIKOU "
        tmpGusrFK12_ColPivt.SaveColNm = "BIKOU"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        'ﾐﾙｼｰﾄNo
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "ﾐﾙｼｰﾄNo"
        tmpGusrFK12_ColPivt.SqlColNm = "SB.MILL_NO "
        tmpGusrFK12_ColPivt.SaveColNm = "MILL_NO"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        'マーク
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "マーク"
        tmpGusrFK12_ColPivt.SqlColNm = "SB.CHECK_MK "
        tmpGusrFK12_ColPivt.SaveColNm = "CHECK_MK"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        '入力担当者コード
        tmpGusrFK12_ColPivt = New gtypExpCol
        tmpGusrFK12_ColPivt.JpnColNm = "入力担当者コード"
        tmpGusrFK12_ColPivt.SqlColNm = "SB.INPMAN "
        tmpGusrFK12_ColPivt.SaveColNm = "INPMAN"
        tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
        gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)

        'その他
        '仕入先区分
        If gstrSIRSK_KBN1 <> "" Then
            ' A supplier category column is added only when its label is configured. The header
            ' becomes '仕入先区分.' plus the label, for example '仕入先区分.A'.
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "仕入先区分." & gstrSIRSK_KBN1
            tmpGusrFK12_ColPivt.SqlColNm = "SK.SIRSK_KBN1 "
            tmpGusrFK12_ColPivt.SaveColNm = "SIRSK_KBN1"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        ' Each of the five categories is checked on its own. With labels 1 and 3 set and 2 empty,
        ' only columns 1 and 3 are added, next to each other.
        If gstrSIRSK_KBN2 <> "" Then
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "仕入先区分." & gstrSIRSK_KBN2
            tmpGusrFK12_ColPivt.SqlColNm = "SK.SIRSK_KBN2 "
            tmpGusrFK12_ColPivt.SaveColNm = "SIRSK_KBN2"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        If gstrSIRSK_KBN3 <> "" Then
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "仕入先区分." & gstrSIRSK_KBN3
            tmpGusrFK12_ColPivt.SqlColNm = "SK.SIRSK_KBN3 "
            tmpGusrFK12_ColPivt.SaveColNm = "SIRSK_KBN3"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        If gstrSIRSK_KBN4 <> "" Then
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "仕入先区分." & gstrSIRSK_KBN4
            tmpGusrFK12_ColPivt.SqlColNm = "SK.SIRSK_KBN4 "
            tmpGusrFK12_ColPivt.SaveColNm = "SIRSK_KBN4"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        If gstrSIRSK_KBN5 <> "" Then
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "仕入先区分." & gstrSIRSK_KBN5
            tmpGusrFK12_ColPivt.SqlColNm = "SK.SIRSK_KBN5 "
            tmpGusrFK12_ColPivt.SaveColNm = "SIRSK_KBN5"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        '商品区分
        If gstrHIN_KBN1 <> "" Then
            ' Product category columns follow the same rule. Each of the five is present only when
            ' its label is non-empty, and the header is the label prefixed with '商品区分.'.
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "商品区分." & gstrHIN_KBN1
            tmpGusrFK12_ColPivt.SqlColNm = "HN.HIN_KBN1 "
            tmpGusrFK12_ColPivt.SaveColNm = "HIN_KBN1"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        If gstrHIN_KBN2 <> "" Then
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "商品区分." & gstrHIN_KBN2
            tmpGusrFK12_ColPivt.SqlColNm = "HN.HIN_KBN2 "
            tmpGusrFK12_ColPivt.SaveColNm = "HIN_KBN2"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        If gstrHIN_KBN3 <> "" Then
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "商品区分." & gstrHIN_KBN3
            tmpGusrFK12_ColPivt.SqlColNm = "HN.HIN_KBN3 "
            tmpGusrFK12_ColPivt.SaveColNm = "HIN_KBN3"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        If gstrHIN_KBN4 <> "" Then
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "商品区分." & gstrHIN_KBN4
            tmpGusrFK12_ColPivt.SqlColNm = "HN.HIN_KBN4 "
            tmpGusrFK12_ColPivt.SaveColNm = "HIN_KBN4"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        If gstrHIN_KBN5 <> "" Then
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "商品区分." & gstrHIN_KBN5
            tmpGusrFK12_ColPivt.SqlColNm = "HN.HIN_KBN5 "
            tmpGusrFK12_ColPivt.SaveColNm = "HIN_KBN5"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If

        '倉庫区分
        If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
            ' The warehouse-type label is added under the same warehouse setting as the warehouse
            ' code column.
            tmpGusrFK12_ColPivt = New gtypExpCol
            tmpGusrFK12_ColPivt.JpnColNm = "倉庫区分名"
            ' Warehouse type 0, 1 and 2 become direct, own and consigned. Any other value,
            ' including NULL, becomes ''. The alias SOUKO_KBN replaces the number with the label
            ' text.
            tmpGusrFK12_ColPivt.SqlColNm =
                    "CASE SO.SOUKO_KBN WHEN 0 THEN '直送'" &
                                     " WHEN 1 THEN '自社'" &
                                     " WHEN 2 THEN '預け'" &
                                     " ELSE '' END AS SOUKO_KBN "
            tmpGusrFK12_ColPivt.SaveColNm = "SOUKO_KBN"
            tmpGusrFK12_ColPivt.XlsDataType = enmExpExcelFormat.xlText
            gusrFK12_ColPivt.Add(tmpGusrFK12_ColPivt)
        End If


    End Sub
#End Region


#End Region

End Class
