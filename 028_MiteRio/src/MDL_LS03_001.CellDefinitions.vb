' Maps a column identifier to a CellDef that says how to fetch the column and how to show it.
' MakeCellDef resets a fresh CellDef and seeds its ID and header text with the identifier. A
' single Select Case then fills in the SQL select expression, the result column name that reading
' code looks up, a cell type, a width and sometimes a date format. The expressions refer to table
' aliases such as SH, SB, HN, SK and DN, so any query that uses them must define those aliases.
' Each fieldNm repeats its expression's output name, and that is what ties the fetched value to
' its cell.
Option Strict Off
Option Explicit On


Partial Module MDL_LS03_001
    ''' <summary>
    ''' Always returns a CellDef, even for an unknown identifier. For a plain column such as
    ''' SH.DEN_NO, the result column is named DEN_NO, so fieldNm is the bare name. For an
    ''' expression, fieldNm repeats its AS alias or trailing alias. Any field a case does not set
    ''' keeps whatever Initialize gave it.
    ''' </summary>
    Public Function MakeCellDef(ByVal PI_KoumokuID As String) As CellDef
        Dim udtCell As New CellDef
        Dim strTitle As String

        '初期化
        udtCell.Initialize()
        ' ID and JpnNm are set after Initialize so that the reset does not clear them. JpnNm
        ' starts as the identifier itself and is replaced only by the cases that take their header
        ' from a global, such as 型番・規格 and the product classification columns.
        udtCell.ID = PI_KoumokuID
        udtCell.JpnNm = PI_KoumokuID

        'SQL文の作成
        Select Case PI_KoumokuID
            '----------------------------------
            'ヘッダー
            '----------------------------------
            Case "伝票No"
                ' The first group reads columns straight from alias SH. RightTxt is set only for
                ' number-like columns such as this one, and the rest keep the default cell type.
                udtCell.fieldSQL = "SH.DEN_NO"
                udtCell.fieldNm = "DEN_NO"
                udtCell.cellType = enmCellType.RightTxt
                udtCell.cellWidth = 70
            Case "現掛区分"
                ' Built in three pieces, and the concatenation turns the integer 2 into text. The
                ' result is (CASE SH.GENKAKE_FL WHEN 2 THEN '現金' ELSE '掛' END) AS  GENKAKE_NM. Any
                ' other flag value, including NULL, falls into ELSE and shows '掛'.
                udtCell.fieldSQL = "(CASE SH.GENKAKE_FL "
                udtCell.fieldSQL &= "WHEN " & 2 & " THEN '現金' "
                udtCell.fieldSQL &= "ELSE '掛' END) AS  GENKAKE_NM"
                udtCell.fieldNm = "GENKAKE_NM"
                udtCell.cellWidth = 80
            Case "加工伝票区分"
                ' A simple CASE with a trailing alias and no AS. KAKOU_FL 1 maps to '加工仕入伝票', and
                ' any other value or NULL maps to '通常仕入伝票'. fieldNm must match the alias
                ' KAKOU_FL_NM.
                udtCell.fieldSQL = "CASE SH.KAKOU_FL WHEN 1 THEN '加工仕入伝票' ELSE '通常仕入伝票' END KAKOU_FL_NM"
                udtCell.fieldNm = "KAKOU_FL_NM"
                udtCell.cellWidth = 110
            Case "仕入日"
                udtCell.fieldSQL = "SH.DEN_YMD"
                udtCell.fieldNm = "DEN_YMD"
                udtCell.cellWidth = 84
                ' Date columns are selected raw and get format day, so the display side formats
                ' them rather than the SQL.
                udtCell.format = enmOutFormat.day
            Case "入荷日"
                udtCell.fieldSQL = "SH.HAIT_YMD"
                udtCell.fieldNm = "HAIT_YMD"
                udtCell.cellWidth = 84
                udtCell.format = enmOutFormat.day
            Case "支払締日"
                udtCell.fieldSQL = "SH.SIME_YMD"
                udtCell.fieldNm = "SIME_YMD"
                udtCell.cellWidth = 84
                udtCell.format = enmOutFormat.day
            Case "計上"
                ' Same pattern as 加工伝票区分: KEIJO_FL 1 gives '計上', and everything else, NULL
                ' included, gives '未計上'.
                udtCell.fieldSQL = "CASE SH.KEIJO_FL WHEN 1 THEN '計上' ELSE '未計上' END KEIJO_NM"
                udtCell.fieldNm = "KEIJO_NM"
                udtCell.cellWidth = 60
            Case "仕入先ｺｰﾄﾞ"
                udtCell.fieldSQL = "SH.SIRSK_CD"
                udtCell.fieldNm = "SIRSK_CD"
                udtCell.cellWidth = 110
            Case "仕入先略名"
                ' Read from alias SK rather than SH, so this column needs that alias to be present
                ' in the query.
                udtCell.fieldSQL = "SK.SIRSK_RM"
                udtCell.fieldNm = "SIRSK_RM"
                udtCell.cellWidth = 150
            Case "仕入先名１"
                udtCell.fieldSQL = "SH.SIRSK_NM1"
                udtCell.fieldNm = "SIRSK_NM1"
                udtCell.cellWidth = 180
            Case "仕入先名２"
                udtCell.fieldSQL = "SH.SIRSK_NM2"
                udtCell.fieldNm = "SIRSK_NM2"
                udtCell.cellWidth = 100
            Case "担当者ｺｰﾄﾞ"
                udtCell.fieldSQL = "SH.TAN_CD"
                udtCell.fieldNm = "TAN_CD"
                udtCell.cellWidth = 110
            Case "担当者名"
                ' ISNULL turns a missing joined value into a single space, not an empty string.
                ' The product classification columns below use '' instead, so the two groups
                ' differ when a joined value is NULL.
                udtCell.fieldSQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                udtCell.fieldNm = "TAN_RM"
                udtCell.cellWidth = 90
            Case "事業所略名"
                udtCell.fieldSQL = "ISNULL(JG.JIGYOU_RM, ' ') AS JIGYOU_RM"
                udtCell.fieldNm = "JIGYOU_RM"
                udtCell.cellWidth = 180
            Case "直送先ｺｰﾄﾞ"
                udtCell.fieldSQL = "SH.CHOKUSO_CD"
                udtCell.fieldNm = "CHOKUSO_CD"
                udtCell.cellWidth = 110
            Case "直送先名１"
                udtCell.fieldSQL = "SH.CHOKUSO_NM1"
                udtCell.fieldNm = "CHOKUSO_NM1"
                udtCell.cellWidth = 180
            Case "直送先名２"
                udtCell.fieldSQL = "SH.CHOKUSO_NM2"
                udtCell.fieldNm = "CHOKUSO_NM2"
                udtCell.cellWidth = 100
            Case "直送先略名"
                udtCell.fieldSQL = "ISNULL(CS.CHOKUSO_RM, ' ') AS CHOKUSO_RM"
                udtCell.fieldNm = "CHOKUSO_RM"
                udtCell.cellWidth = 150
            Case "直送先〒"
                ' Renamed with AS, so fieldNm carries the prefixed name. Reading code must look up
                ' CHOKUSO_POST_NO, not POST_NO; the same applies to the address and TEL columns
                ' below.
                udtCell.fieldSQL = "SH.POST_NO AS CHOKUSO_POST_NO"
                udtCell.fieldNm = "CHOKUSO_POST_NO"
                udtCell.cellWidth = 80
            Case "直送先住所１"
                udtCell.fieldSQL = "SH.ADR1 AS CHOKUSO_ADR1"
                udtCell.fieldNm = "CHOKUSO_ADR1"
                udtCell.cellWidth = 180
            Case "直送先住所２"
                udtCell.fieldSQL = "SH.ADR2 AS CHOKUSO_ADR2"
                udtCell.fieldNm = "CHOKUSO_ADR2"
                udtCell.cellWidth = 120
            Case "直送先TEL"
                udtCell.fieldSQL = "SH.TELNO AS CHOKUSO_TELNO"
                udtCell.fieldNm = "CHOKUSO_TELNO"
                udtCell.cellWidth = 100
            Case "地区名"
                udtCell.fieldSQL = "ISNULL(TI.TIKU_NM, ' ') AS TIKU_NM"
                udtCell.fieldNm = "TIKU_NM"
                udtCell.cellWidth = 80
            Case "ご担当者名"
                udtCell.fieldSQL = "SH.GOTANTOU"
                udtCell.fieldNm = "GOTANTOU"
                udtCell.cellWidth = 150
            Case "摘要１"
                udtCell.fieldSQL = "SH.TEKI_NM1"
                udtCell.fieldNm = "TEKI_NM1"
                udtCell.cellWidth = 150
            Case "摘要２"
                udtCell.fieldSQL = "SH.TEKI_NM2"
                udtCell.fieldNm = "TEKI_NM2"
                udtCell.cellWidth = 150
            Case "件名"
                udtCell.fieldSQL = "SH.KENMEI"
                udtCell.fieldNm = "KENMEI"
                udtCell.cellWidth = 150
            Case "メモ"
                udtCell.fieldSQL = "SH.MEMO"
                udtCell.fieldNm = "MEMO"
                udtCell.cellWidth = 150
            Case "ファイル"
                udtCell.fieldSQL = "SH.FILE_PATH"
                udtCell.fieldNm = "FILE_PATH"
                udtCell.cellWidth = 150

            ' From here the expressions read alias SB and further joined aliases.
            Case "発注No"
                udtCell.fieldSQL = "SB.HTU_NO"
                udtCell.fieldNm = "HTU_NO"
                udtCell.cellType = enmCellType.RightTxt
                udtCell.cellWidth = 70
            Case "行No"
                udtCell.fieldSQL = "SB.LINE_NO"
                udtCell.fieldNm = "LINE_NO"
                udtCell.cellType = enmCellType.RightTxt
                udtCell.cellWidth = 54
            Case "伝区"
                ' DENKU_RM is taken without ISNULL, so a NULL stays NULL, unlike the
                ' ISNULL-wrapped joined columns.
                udtCell.fieldSQL = "DN.DENKU_RM"
                udtCell.fieldNm = "DENKU_RM"
                udtCell.cellWidth = 54
            Case "商品ｺｰﾄﾞ"
                udtCell.fieldSQL = "SB.HIN_CD"
                udtCell.fieldNm = "HIN_CD"
                udtCell.cellWidth = 110
            Case "品名"
                udtCell.fieldSQL = "SB.HIN_NM1"
                udtCell.fieldNm = "HIN_NM1"
                udtCell.cellWidth = 150
            Case "型番・規格"
                ' Header text comes from gstrKIKAKU_TITLE instead of the identifier, so the
                ' displayed title can differ from the key the caller passed.
                udtCell.JpnNm = gstrKIKAKU_TITLE
                udtCell.fieldSQL = "SB.KIKAKU"
                udtCell.fieldNm = "KIKAKU"
                udtCell.cellWidth = 100
            Case "倉庫"
                udtCell.fieldSQL = "ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM"
                udtCell.fieldNm = "SOUKO_RM"
                udtCell.cellWidth = 80
            Case "原区"
                ' Rows whose product code is 'ZEIKIN' show an empty string here. Every other row
                ' shows SB.G_TANKA_KBN under the same name.
                udtCell.fieldSQL = "CASE SB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE SB.G_TANKA_KBN END G_TANKA_KBN"
                udtCell.fieldNm = "G_TANKA_KBN"
                udtCell.cellWidth = 60

            Case "寸法１"
                udtCell.fieldSQL = "SB.SUNPOU_1"
                udtCell.fieldNm = "SUNPOU_1"
                ' The four dimension columns share cell type Sunpou and width 85, and 長さ reads
                ' SUNPOU_4.
                udtCell.cellType = enmCellType.Sunpou
                udtCell.cellWidth = 85
            Case "寸法２"
                udtCell.fieldSQL = "SB.SUNPOU_2"
                udtCell.fieldNm = "SUNPOU_2"
                udtCell.cellType = enmCellType.Sunpou
                udtCell.cellWidth = 85
            Case "寸法３"
                udtCell.fieldSQL = "SB.SUNPOU_3"
                udtCell.fieldNm = "SUNPOU_3"
                udtCell.cellType = enmCellType.Sunpou
                udtCell.cellWidth = 85
            Case "長さ"
                udtCell.fieldSQL = "SB.SUNPOU_4"
                udtCell.fieldNm = "SUNPOU_4"
                udtCell.cellType = enmCellType.Sunpou
                udtCell.cellWidth = 85

            Case "LOTNo"
                udtCell.fieldSQL = "SB.LOT_NO"
                udtCell.fieldNm = "LOT_NO"
                udtCell.cellWidth = 110
            Case "LOT連番"
                udtCell.fieldSQL = "SB.LOT_RENBAN"
                udtCell.fieldNm = "LOT_RENBAN"
                udtCell.cellType = enmCellType.RightTxt
                udtCell.cellWidth = 60
            Case "単位重量"
                udtCell.fieldSQL = "SB.TANI_JUR"
                udtCell.fieldNm = "TANI_JUR"
                ' Unit weight gets its own cell type TaniJur, separate from the Jur type used for
                ' 重量.
                udtCell.cellType = enmCellType.TaniJur
                udtCell.cellWidth = 85
            Case "数量"
                ' No select expression is set for 数量, 員数, 重量, 金額 or 未消込額. Only fieldNm and the
                ' cell type name these columns, so their values are not selected through fieldSQL.
                udtCell.fieldSQL = ""
                udtCell.fieldNm = "SUR"
                udtCell.cellType = enmCellType.Sur
                udtCell.cellWidth = 85
            Case "員数"
                udtCell.fieldSQL = ""
                udtCell.fieldNm = "INSU"
                udtCell.cellType = enmCellType.Sur
                udtCell.cellWidth = 85
            Case "重量"
                udtCell.fieldSQL = ""
                udtCell.fieldNm = "JUR"
                udtCell.cellType = enmCellType.Jur
                udtCell.cellWidth = 85
            Case "単位"
                udtCell.fieldSQL = "SB.SUR_TANI_NM"
                udtCell.fieldNm = "SUR_TANI_NM"
                udtCell.cellWidth = 100
            Case "直送"
                udtCell.fieldSQL = "SB.CHOKUSO_FL"
                udtCell.fieldNm = "CHOKUSO_FL"
                udtCell.cellWidth = 60
            Case "単価"
                udtCell.fieldSQL = "SB.TANKA"
                udtCell.fieldNm = "TANKA"
                ' The unit price uses cell type Tnk, while the amount columns below use Kin.
                udtCell.cellType = enmCellType.Tnk
                udtCell.cellWidth = 85
            Case "種別"
                udtCell.fieldSQL = "ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM"
                udtCell.fieldNm = "HIN_SYU_RM"
                udtCell.cellWidth = 60
            Case "金額"
                udtCell.fieldSQL = ""
                udtCell.fieldNm = "TARGET_KIN"
                udtCell.cellType = enmCellType.Kin
                udtCell.cellWidth = 85
            Case "備考"
                udtCell.fieldSQL = "SB.BIKOU"
                udtCell.fieldNm = "BIKOU"
                udtCell.cellWidth = 150
            Case "ﾐﾙｼｰﾄNo"
                udtCell.fieldSQL = "SB.MILL_NO"
                udtCell.fieldNm = "MILL_NO"
                udtCell.cellWidth = 150
            Case "ﾏｰｸ"
                ' CHECK_MK 1 gives '○', and anything else gives an empty string. The alias reuses
                ' the source column name, so fieldNm stays CHECK_MK.
                udtCell.fieldSQL = "(CASE SB.CHECK_MK WHEN 1 THEN '○' ELSE '' END) AS CHECK_MK"
                udtCell.fieldNm = "CHECK_MK"
                udtCell.cellWidth = 60
            Case "受注No-行No"
                ' Joins the order number and a three-digit line number. For JYU_NO 'A100' and
                ' JB.LINE_NO 7, '000' + '7' is '0007', RIGHT(...,3) gives '007', and the result is
                ' 'A100-007'. A NULL LINE_NO becomes '', giving 'A100-000'. An empty JYU_NO yields
                ' ''; so does a NULL one, because the comparison is then not true.
                udtCell.fieldSQL = "(CASE WHEN SB.JYU_NO <> '' THEN "
                udtCell.fieldSQL &= "SB.JYU_NO + '-' + RIGHT('000' + ISNULL(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) "
                udtCell.fieldSQL &= "AS JYU_NO_LINE_NO"
                udtCell.fieldNm = "JYU_NO_LINE_NO"
                udtCell.cellType = enmCellType.RightTxt
                udtCell.cellWidth = 100
            Case "更新日"
                ' Formatted in SQL with CONVERT style 111 (yyyy/mm/dd) and returned as text.
                ' Unlike the date columns above, no format is set here.
                udtCell.fieldSQL = "CONVERT(VARCHAR, SB.CHG_YMD,111) AS CHG_YMD"
                udtCell.fieldNm = "CHG_YMD"
                udtCell.cellWidth = 84
            Case "未消込額"
                udtCell.fieldSQL = ""
                udtCell.fieldNm = "MIKESI_KIN"
                udtCell.cellType = enmCellType.Kin
                udtCell.cellWidth = 85

            Case "商品分類１名"
                ' Each classification column takes its header from its own global, gstrHIN_BNR1 to
                ' gstrHIN_BNR6. Each reads HIN_BNR_NM from a separate alias, HNB1 to HNB6, and the
                ' AS names end in the matching digit so that the six results have distinct names.
                udtCell.JpnNm = gstrHIN_BNR1
                udtCell.fieldSQL = "ISNULL(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1"
                udtCell.fieldNm = "HIN_BNR_NM1"
                udtCell.cellWidth = 100
            Case "商品分類２名"
                udtCell.JpnNm = gstrHIN_BNR2
                udtCell.fieldSQL = "ISNULL(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2"
                udtCell.fieldNm = "HIN_BNR_NM2"
                udtCell.cellWidth = 100
            Case "商品分類３名"
                udtCell.JpnNm = gstrHIN_BNR3
                udtCell.fieldSQL = "ISNULL(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3"
                udtCell.fieldNm = "HIN_BNR_NM3"
                udtCell.cellWidth = 100
            Case "商品分類４名"
                udtCell.JpnNm = gstrHIN_BNR4
                udtCell.fieldSQL = "ISNULL(HNB4.HIN_BNR_NM, '') AS HIN_BNR_NM4"
                udtCell.fieldNm = "HIN_BNR_NM4"
                udtCell.cellWidth = 100
            Case "商品分類５名"
                udtCell.JpnNm = gstrHIN_BNR5
                udtCell.fieldSQL = "ISNULL(HNB5.HIN_BNR_NM, '') AS HIN_BNR_NM5"
                udtCell.fieldNm = "HIN_BNR_NM5"
                udtCell.cellWidth = 100
            Case "商品分類６名"
                udtCell.JpnNm = gstrHIN_BNR6
                udtCell.fieldSQL = "ISNULL(HNB6.HIN_BNR_NM, '') AS HIN_BNR_NM6"
                udtCell.fieldNm = "HIN_BNR_NM6"
                udtCell.cellWidth = 100

            Case "仕入先分類名"
                udtCell.fieldSQL = "ISNULL(SKB.SIRSK_BNR_NM, '') AS SIRSK_BNR_NM"
                udtCell.fieldNm = "SIRSK_BNR_NM"
                udtCell.cellWidth = 110


            Case "比重"
                ' A NULL joined value becomes 0 rather than blank, so the Hijyu cell receives a
                ' number.
                udtCell.fieldSQL = "ISNULL(KS.HIJYU, 0) AS HIJYU"
                udtCell.fieldNm = "HIJYU"
                udtCell.cellType = enmCellType.Hijyu
                udtCell.cellWidth = 85
            Case "定尺長さ"
                ' Reads SUNPOU_4 from alias HN, not SB, and renames it TEIJYAKU. Without the
                ' rename it would share the name SUNPOU_4 with the 長さ column.
                udtCell.fieldSQL = "ISNULL(HN.SUNPOU_4, 0) AS TEIJYAKU"
                udtCell.fieldNm = "TEIJYAKU"
                udtCell.cellType = enmCellType.Sunpou
                udtCell.cellWidth = 85

            Case "LOT区分"
                ' LOT_FL 0 gives '通常商品'. Any other value, and a NULL flag since the comparison is
                ' then not true, gives 'LOT商品'. The alias reuses LOT_FL, so the text replaces the
                ' flag under the same name.
                udtCell.fieldSQL = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品'　ELSE 'LOT商品' END) AS LOT_FL"
                udtCell.fieldNm = "LOT_FL"
                udtCell.cellWidth = 80

            Case "税区分"
                udtCell.fieldSQL = "ISNULL(KZ.KAZEI_RM, ' ') AS KAZEI_RM"
                udtCell.fieldNm = "KAZEI_RM"
                udtCell.cellWidth = 80
            Case "税率"
                ' No cellType is set, so the rate keeps the type Initialize gave it.
                udtCell.fieldSQL = "SB.ZEIRIT"
                udtCell.fieldNm = "ZEIRIT"
                udtCell.cellWidth = 60

            Case "寸法１公差(＋)"
                ' The eight tolerance columns pair a plus and a minus value for each of the three
                ' dimensions and the length. All of them use cell type Kousa and width 120, and
                ' the _P and _N suffixes follow the (＋) and (－) in the identifiers.
                udtCell.fieldSQL = "SB.KOUSA_1_P"
                udtCell.fieldNm = "KOUSA_1_P"
                udtCell.cellType = enmCellType.Kousa
                udtCell.cellWidth = 120
            Case "寸法１公差(－)"
                udtCell.fieldSQL = "SB.KOUSA_1_N"
                udtCell.fieldNm = "KOUSA_1_N"
                udtCell.cellType = enmCellType.Kousa
                udtCell.cellWidth = 120
            Case "寸法２公差(＋)"
                udtCell.fieldSQL = "SB.KOUSA_2_P"
                udtCell.fieldNm = "KOUSA_2_P"
                udtCell.cellType = enmCellType.Kousa
                udtCell.cellWidth = 120
            Case "寸法２公差(－)"
                udtCell.fieldSQL = "SB.KOUSA_2_N"
                udtCell.fieldNm = "KOUSA_2_N"
                udtCell.cellType = enmCellType.Kousa
                udtCell.cellWidth = 120
            Case "寸法３公差(＋)"
                udtCell.fieldSQL = "SB.KOUSA_3_P"
                udtCell.fieldNm = "KOUSA_3_P"
                udtCell.cellType = enmCellType.Kousa
                udtCell.cellWidth = 120
            Case "寸法３公差(－)"
                udtCell.fieldSQL = "SB.KOUSA_3_N"
                udtCell.fieldNm = "KOUSA_3_N"
                udtCell.cellType = enmCellType.Kousa
                udtCell.cellWidth = 120
            Case "長さ公差(＋)"
                udtCell.fieldSQL = "SB.KOUSA_4_P"
                udtCell.fieldNm = "KOUSA_4_P"
                udtCell.cellType = enmCellType.Kousa
                udtCell.cellWidth = 120
            Case "長さ公差(－)"
                udtCell.fieldSQL = "SB.KOUSA_4_N"
                udtCell.fieldNm = "KOUSA_4_N"
                udtCell.cellType = enmCellType.Kousa
                udtCell.cellWidth = 120

            ' An empty name returns a spacer column. Its header is empty, so GetData can remove
            ' trailing blank columns, and it has no field.
            Case ""
                udtCell.JpnNm = ""

            Case Else
                ' An unknown identifier only shows a modal message. Execution then continues and
                ' the CellDef is still returned, with ID and JpnNm equal to the identifier and the
                ' other fields as Initialize left them. The caller gets no error value or
                ' exception to check.
                MessageBox.Show(PI_KoumokuID & "は定義されていません")

        End Select



        ' Every case, including the spacer and unknown ones, reaches this single return; the
        ' Select Case has no early exit.
        Return udtCell
    End Function

End Module
