' MakeCellDef turns one column ID into a CellDef that says how the column is selected in SQL,
' which result column holds its value, and how it is shown: cell type, width and output format.
' Each call builds a new object, resets it with Initialize, and defaults its ID and header (JpnNm)
' to the ID passed in. A Select Case then fills in the settings for that ID. The SQL fragments use
' table aliases such as JH, JB, TK, NN, SEQ and HNB1 to HNB6, but this function declares none of
' them, so any query that uses these fragments must define those aliases itself.
Option Strict Off
Option Explicit On

Partial Module JokenPersistence
    ''' <summary>
    ''' 項目定義
    ''' </summary>
    Public Function MakeCellDef(PI_KoumokuID As String) As CellDef
        ' A new instance per call, so each caller gets its own CellDef and changing one column's
        ' settings never touches another's.
        Dim O_CellDef As New CellDef

        'オブジェクトを初期化
        O_CellDef.Initialize()

        '戻り値用
        O_CellDef.ID = PI_KoumokuID
        O_CellDef.JpnNm = PI_KoumokuID

        ' Cases match on the exact ID string, so callers must pass the same characters, including
        ' the half-width katakana in IDs such as 得意先ｺｰﾄﾞ and ﾏｰｸ. In every case that sets a field
        ' expression, fieldNm equals the column name that expression returns, either the bare
        ' column or its AS alias. Keep the two in step when adding a case.
        Select Case PI_KoumokuID

#Region "基本部分"

            Case "受注No"
                ' A bare qualified column returns under its own name, so "JH.JYU_NO" comes back as
                ' JYU_NO, which matches fieldNm. RightTxt sets this column apart from the plain
                ' text cells that keep the Initialize default.
                O_CellDef.fieldSQL = "JH.JYU_NO"
                O_CellDef.fieldNm = "JYU_NO"
                O_CellDef.cellType = enmCellType.RightTxt
                O_CellDef.cellWidth = 70

            Case "受注日"
                O_CellDef.fieldSQL = "JH.DEN_YMD"
                O_CellDef.fieldNm = "DEN_YMD"
                O_CellDef.cellWidth = 84
                ' Only the raw date columns (受注日, 納期, 明細納期) set format = day. 更新日 below is already
                ' converted to text in SQL, so it sets no format.
                O_CellDef.format = enmOutFormat.day

            Case "現掛区分"
                O_CellDef.fieldSQL = "(CASE JH.GENKAKE_FL "
                ' The integer 2 is joined into the string, which gives the full expression "(CASE
                ' JH.GENKAKE_FL WHEN 2 THEN '現金' ELSE '掛' END) AS  GENKAKE_NM". Any other flag
                ' value, NULL included, falls to ELSE and shows '掛'.
                O_CellDef.fieldSQL &= "WHEN " & 2 & " THEN '現金' "
                O_CellDef.fieldSQL &= "ELSE '掛' END) AS  GENKAKE_NM"
                O_CellDef.fieldNm = "GENKAKE_NM"
                O_CellDef.cellWidth = 80

            Case "得意先ｺｰﾄﾞ"
                O_CellDef.fieldSQL = "JH.TOKSK_CD"
                O_CellDef.fieldNm = "TOKSK_CD"
                O_CellDef.cellWidth = 100

            Case "得意先略名"
                O_CellDef.fieldSQL = "TK.TOKSK_RM"
                O_CellDef.fieldNm = "TOKSK_RM"
                O_CellDef.cellWidth = 100

            Case "得意先名１"
                O_CellDef.fieldSQL = "JH.TOKSK_NM1"
                O_CellDef.fieldNm = "TOKSK_NM1"
                O_CellDef.cellWidth = 180

            Case "得意先名２"
                O_CellDef.fieldSQL = "JH.TOKSK_NM2"
                O_CellDef.fieldNm = "TOKSK_NM2"
                O_CellDef.cellWidth = 100

            Case "納入先ｺｰﾄﾞ"
                O_CellDef.fieldSQL = "JH.NOUNYU_CD"
                O_CellDef.fieldNm = "NOUNYU_CD"
                O_CellDef.cellWidth = 110

            Case "納入先略名"
                ' ISNULL replaces a NULL name with a single space. The product-category names
                ' further down use an empty string instead, and 比重 and 定尺長さ use 0.
                O_CellDef.fieldSQL = "ISNULL(NN.NOUNYU_RM, ' ') AS NOUNYU_RM"
                O_CellDef.fieldNm = "NOUNYU_RM"
                O_CellDef.cellWidth = 150

            Case "納入先名１"
                O_CellDef.fieldSQL = "JH.NOUNYU_NM1"
                O_CellDef.fieldNm = "NOUNYU_NM1"
                O_CellDef.cellWidth = 180

            Case "納入先名２"
                O_CellDef.fieldSQL = "JH.NOUNYU_NM2"
                O_CellDef.fieldNm = "NOUNYU_NM2"
                O_CellDef.cellWidth = 100

            Case "納入先〒"
                ' The header's address and phone columns are renamed with a NOUNYU_ prefix, and
                ' fieldNm uses the alias, not the base column name. Changing one side without the
                ' other would break the match.
                O_CellDef.fieldSQL = "JH.POST_NO AS NOUNYU_POST_NO"
                O_CellDef.fieldNm = "NOUNYU_POST_NO"
                O_CellDef.cellWidth = 65

            Case "納入先住所１"
                O_CellDef.fieldSQL = "JH.ADR1 AS NOUNYU_ADR1"
                O_CellDef.fieldNm = "NOUNYU_ADR1"
                O_CellDef.cellWidth = 180

            Case "納入先住所２"
                O_CellDef.fieldSQL = "JH.ADR2 AS NOUNYU_ADR2"
                O_CellDef.fieldNm = "NOUNYU_ADR2"
                O_CellDef.cellWidth = 100

            Case "納入先TEL"
                O_CellDef.fieldSQL = "JH.TELNO AS NOUNYU_TELNO"
                O_CellDef.fieldNm = "NOUNYU_TELNO"
                O_CellDef.cellWidth = 100

            Case "担当者ｺｰﾄﾞ"
                O_CellDef.fieldSQL = "JH.TAN_CD"
                O_CellDef.fieldNm = "TAN_CD"
                O_CellDef.cellWidth = 75

            Case "担当者名"
                O_CellDef.fieldSQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                O_CellDef.fieldNm = "TAN_RM"
                O_CellDef.cellWidth = 90

            Case "事業所略名"
                O_CellDef.fieldSQL = "ISNULL(JG.JIGYOU_RM, ' ') AS JIGYOU_RM"
                O_CellDef.fieldNm = "JIGYOU_RM"
                O_CellDef.cellWidth = 180

            Case "納期"
                O_CellDef.fieldSQL = "JH.NOUKI_YMD"
                O_CellDef.fieldNm = "NOUKI_YMD"
                O_CellDef.cellWidth = 84
                O_CellDef.format = enmOutFormat.day

            Case "地区名"
                O_CellDef.fieldSQL = "ISNULL(TI.TIKU_NM, ' ') AS TIKU_NM"
                O_CellDef.fieldNm = "TIKU_NM"
                O_CellDef.cellWidth = 80

            Case "ご担当者名"
                O_CellDef.fieldSQL = "JH.GOTANTOU"
                O_CellDef.fieldNm = "GOTANTOU"
                O_CellDef.cellWidth = 150

            Case "先方注文No"
                O_CellDef.fieldSQL = "JH.TOKSK_TNO"
                O_CellDef.fieldNm = "TOKSK_TNO"
                O_CellDef.cellWidth = 150

            Case "摘要１"
                O_CellDef.fieldSQL = "JH.TEKI_NM1"
                O_CellDef.fieldNm = "TEKI_NM1"
                O_CellDef.cellWidth = 150

            Case "摘要２"
                O_CellDef.fieldSQL = "JH.TEKI_NM2"
                O_CellDef.fieldNm = "TEKI_NM2"
                O_CellDef.cellWidth = 150

            Case "件名"
                O_CellDef.fieldSQL = "JH.KENMEI"
                O_CellDef.fieldNm = "KENMEI"
                O_CellDef.cellWidth = 150

            Case "メモ"
                O_CellDef.fieldSQL = "JH.MEMO"
                O_CellDef.fieldNm = "MEMO"
                O_CellDef.cellWidth = 150

            Case "ファイル"
                O_CellDef.fieldSQL = "JH.FILE_PATH"
                O_CellDef.fieldNm = "FILE_PATH"
                O_CellDef.cellWidth = 150

            Case "行No"
                O_CellDef.fieldSQL = "JB.LINE_NO"
                O_CellDef.fieldNm = "LINE_NO"
                O_CellDef.cellType = enmCellType.RightTxt
                O_CellDef.cellWidth = 54

            Case "伝区"
                O_CellDef.fieldSQL = "DN.DENKU_RM"
                O_CellDef.fieldNm = "DENKU_RM"
                O_CellDef.cellWidth = 54

            Case "商品ｺｰﾄﾞ"
                O_CellDef.fieldSQL = "JB.HIN_CD"
                O_CellDef.fieldNm = "HIN_CD"
                O_CellDef.cellWidth = 90

            Case "品名"
                O_CellDef.fieldSQL = "JB.HIN_NM1"
                O_CellDef.fieldNm = "HIN_NM1"
                O_CellDef.cellWidth = 150

            Case "型番・規格"
                ' The header comes from the global gstrKIKAKU_TITLE, not from the ID, so the
                ' displayed title can differ from the key used to request the column.
                O_CellDef.JpnNm = gstrKIKAKU_TITLE  '項目見出し= 型番・規格
                O_CellDef.fieldSQL = "JB.KIKAKU"
                O_CellDef.fieldNm = "KIKAKU"
                O_CellDef.cellWidth = 100

            Case "寸法１"
                O_CellDef.fieldSQL = "JB.SUNPOU_1"
                O_CellDef.fieldNm = "SUNPOU_1"
                ' 寸法１ to 寸法３, 長さ and 定尺長さ all use the Sunpou cell type and width 85.
                O_CellDef.cellType = enmCellType.Sunpou
                O_CellDef.cellWidth = 85

            Case "寸法２"
                O_CellDef.fieldSQL = "JB.SUNPOU_2"
                O_CellDef.fieldNm = "SUNPOU_2"
                O_CellDef.cellType = enmCellType.Sunpou
                O_CellDef.cellWidth = 85

            Case "寸法３"
                O_CellDef.fieldSQL = "JB.SUNPOU_3"
                O_CellDef.fieldNm = "SUNPOU_3"
                O_CellDef.cellType = enmCellType.Sunpou
                O_CellDef.cellWidth = 85

            Case "長さ"
                ' The ID 長さ maps to the fourth dimension column, SUNPOU_4, on the detail row.
                O_CellDef.fieldSQL = "JB.SUNPOU_4"
                O_CellDef.fieldNm = "SUNPOU_4"
                O_CellDef.cellType = enmCellType.Sunpou
                O_CellDef.cellWidth = 85

            Case "倉庫"
                O_CellDef.fieldSQL = "ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM"
                O_CellDef.fieldNm = "SOUKO_RM"
                O_CellDef.cellWidth = 80

            Case "単区"
                ' The alias follows END without AS, and SQL still names the column TANKA_KBN. Rows
                ' whose product code is 'ZEIKIN' get an empty string in place of the price unit,
                ' and 原区 below does the same.
                O_CellDef.fieldSQL = "CASE JB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE JB.TANKA_KBN END TANKA_KBN"
                O_CellDef.fieldNm = "TANKA_KBN"
                O_CellDef.cellWidth = 50

            Case "原区"
                O_CellDef.fieldSQL = "CASE JB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE JB.G_TANKA_KBN END G_TANKA_KBN"
                O_CellDef.fieldNm = "G_TANKA_KBN"
                O_CellDef.cellWidth = 50

            Case "単位重量"
                O_CellDef.fieldSQL = "JB.TANI_JUR"
                O_CellDef.fieldNm = "TANI_JUR"
                O_CellDef.cellType = enmCellType.TaniJur
                O_CellDef.cellWidth = 85

            Case "数量"
                ' 数量, 員数, 重量, their 残 counterparts, 原価, 金額, 残原価, 残金額 and 粗利 all get an empty
                ' fieldSQL. Only a result name and a numeric cell type are given, so anything that
                ' builds a select list from fieldSQL gets nothing from these IDs.
                O_CellDef.fieldSQL = ""
                O_CellDef.fieldNm = "SUR"
                O_CellDef.cellType = enmCellType.Sur
                O_CellDef.cellWidth = 85

            Case "員数"
                O_CellDef.fieldSQL = ""
                O_CellDef.fieldNm = "INSU"
                O_CellDef.cellType = enmCellType.Sur
                O_CellDef.cellWidth = 85

            Case "重量"
                O_CellDef.fieldSQL = ""
                O_CellDef.fieldNm = "JUR"
                O_CellDef.cellType = enmCellType.Jur
                O_CellDef.cellWidth = 85

            Case "残数量"
                O_CellDef.fieldSQL = ""
                O_CellDef.fieldNm = "ZAN_SUR"
                O_CellDef.cellType = enmCellType.Sur
                O_CellDef.cellWidth = 85

            Case "残員数"
                O_CellDef.fieldSQL = ""
                O_CellDef.fieldNm = "ZAN_INSU"
                O_CellDef.cellType = enmCellType.Sur
                O_CellDef.cellWidth = 85

            Case "残重量"
                O_CellDef.fieldSQL = ""
                O_CellDef.fieldNm = "ZAN_JUR"
                O_CellDef.cellType = enmCellType.Jur
                O_CellDef.cellWidth = 85

            Case "単位"
                O_CellDef.fieldSQL = "JB.SUR_TANI_NM"
                O_CellDef.fieldNm = "SUR_TANI_NM"
                O_CellDef.cellWidth = 100

            Case "直送"
                O_CellDef.fieldSQL = "JB.CHOKUSO_FL"
                O_CellDef.fieldNm = "CHOKUSO_FL"
                O_CellDef.cellWidth = 60

            Case "切断"
                O_CellDef.fieldSQL = "JB.CUT_KBN"
                O_CellDef.fieldNm = "CUT_KBN"
                O_CellDef.cellWidth = 60

            Case "原単価"
                O_CellDef.fieldSQL = "JB.GENTANKA"
                O_CellDef.fieldNm = "GENTANKA"
                O_CellDef.cellType = enmCellType.Tnk
                O_CellDef.cellWidth = 85

            Case "単価"
                O_CellDef.fieldSQL = "JB.TANKA"
                O_CellDef.fieldNm = "TANKA"
                O_CellDef.cellType = enmCellType.Tnk
                O_CellDef.cellWidth = 85

            Case "原価"
                O_CellDef.fieldSQL = ""
                ' The result names here do not follow the ID: 原価 reads GEN_ZEIOFF and 金額 reads
                ' TARGET_KIN. The names must match whatever column supplies those values.
                O_CellDef.fieldNm = "GEN_ZEIOFF"
                O_CellDef.cellType = enmCellType.Kin
                O_CellDef.cellWidth = 85

            Case "金額"
                O_CellDef.fieldSQL = ""
                O_CellDef.fieldNm = "TARGET_KIN"
                O_CellDef.cellType = enmCellType.Kin
                O_CellDef.cellWidth = 85

            Case "残原価"
                O_CellDef.fieldSQL = ""
                O_CellDef.fieldNm = "ZAN_GENKA"
                O_CellDef.cellType = enmCellType.Kin
                O_CellDef.cellWidth = 85

            Case "残金額"
                O_CellDef.fieldSQL = ""
                O_CellDef.fieldNm = "TARGET_ZAN_KIN"
                O_CellDef.cellType = enmCellType.Kin
                O_CellDef.cellWidth = 85

            Case "明細納期"
                O_CellDef.fieldSQL = "JB.NOUKI_YMD AS MEI_NOUKI_YMD"
                O_CellDef.fieldNm = "MEI_NOUKI_YMD"
                O_CellDef.cellWidth = 84
                O_CellDef.format = enmOutFormat.day

            Case "種別"
                ' Lookup names taken from joined tables (HNS, SK, SEQ, KZ and others) are wrapped
                ' in ISNULL. A row with no matching lookup value therefore still gets a non-NULL
                ' display value.
                O_CellDef.fieldSQL = "ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM"
                O_CellDef.fieldNm = "HIN_SYU_RM"
                O_CellDef.cellWidth = 75

            Case "仕入先"
                O_CellDef.fieldSQL = "ISNULL(SK.SIRSK_RM, ' ') AS SIRSK_RM"
                O_CellDef.fieldNm = "SIRSK_RM"
                O_CellDef.cellWidth = 150

            Case "備考"
                O_CellDef.fieldSQL = "JB.BIKOU"
                O_CellDef.fieldNm = "BIKOU"
                O_CellDef.cellWidth = 150

            Case "ﾏｰｸ"
                ' A CHECK_MK of 1 shows '○'. Every other value, NULL included, gives an empty
                ' string, and the alias keeps the original column name.
                O_CellDef.fieldSQL = "(CASE JB.CHECK_MK WHEN 1 THEN '○' ELSE '' END) AS CHECK_MK"
                O_CellDef.fieldNm = "CHECK_MK"
                O_CellDef.cellWidth = 60

            Case "粗利"
                O_CellDef.fieldSQL = ""
                O_CellDef.fieldNm = "ARARI"
                O_CellDef.cellType = enmCellType.Kin
                O_CellDef.cellWidth = 100

            Case "更新日"
                ' CONVERT with style 111 returns the date as yyyy/mm/dd text, and the alias reuses
                ' CHG_YMD.
                O_CellDef.fieldSQL = "CONVERT(VARCHAR, JB.CHG_YMD,111) AS CHG_YMD"
                O_CellDef.fieldNm = "CHG_YMD"
                O_CellDef.cellWidth = 84

            Case "請求先ｺｰﾄﾞ"
                O_CellDef.fieldSQL = "JH.SEQSK_CD"
                O_CellDef.fieldNm = "SEQSK_CD"
                O_CellDef.cellWidth = 110

            Case "請求先略名"
                ' The billing-party columns read the customer-style columns TOKSK_RM, TOKSK_NM1
                ' and TOKSK_NM2 through the alias SEQ. They are renamed to SEQSK_* so they do not
                ' clash with the customer columns from TK and JH.
                O_CellDef.fieldSQL = "ISNULL(SEQ.TOKSK_RM, ' ') AS SEQSK_RM"
                O_CellDef.fieldNm = "SEQSK_RM"
                O_CellDef.cellWidth = 150

            Case "請求先名１"
                O_CellDef.fieldSQL = "ISNULL(SEQ.TOKSK_NM1, ' ') AS SEQSK_NM1"
                O_CellDef.fieldNm = "SEQSK_NM1"
                O_CellDef.cellWidth = 180

            Case "請求先名２"
                O_CellDef.fieldSQL = "ISNULL(SEQ.TOKSK_NM2, ' ') AS SEQSK_NM2"
                O_CellDef.fieldNm = "SEQSK_NM2"
                O_CellDef.cellWidth = 100

            Case "商品分類１名"
                ' Each product-category header takes its title from a global (gstrHIN_BNR1 to
                ' gstrHIN_BNR6), and each reads HIN_BNR_NM through its own alias HNB1 to HNB6. The
                ' numbered result names keep the six columns distinct.
                O_CellDef.JpnNm = gstrHIN_BNR1  'マスタ名
                O_CellDef.fieldSQL = "ISNULL(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1"
                O_CellDef.fieldNm = "HIN_BNR_NM1"
                O_CellDef.cellWidth = 90

            Case "商品分類２名"
                O_CellDef.JpnNm = gstrHIN_BNR2  'マスタ名
                O_CellDef.fieldSQL = "ISNULL(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2"
                O_CellDef.fieldNm = "HIN_BNR_NM2"
                O_CellDef.cellWidth = 90

            Case "商品分類３名"
                O_CellDef.JpnNm = gstrHIN_BNR3  'マスタ名
                O_CellDef.fieldSQL = "ISNULL(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3"
                O_CellDef.fieldNm = "HIN_BNR_NM3"
                O_CellDef.cellWidth = 90

            Case "商品分類４名"
                O_CellDef.JpnNm = gstrHIN_BNR4  'マスタ名
                O_CellDef.fieldSQL = "ISNULL(HNB4.HIN_BNR_NM, '') AS HIN_BNR_NM4"
                O_CellDef.fieldNm = "HIN_BNR_NM4"
                O_CellDef.cellWidth = 90

            Case "商品分類５名"
                O_CellDef.JpnNm = gstrHIN_BNR5  'マスタ名
                O_CellDef.fieldSQL = "ISNULL(HNB5.HIN_BNR_NM, '') AS HIN_BNR_NM5"
                O_CellDef.fieldNm = "HIN_BNR_NM5"
                O_CellDef.cellWidth = 90

            Case "商品分類６名"
                O_CellDef.JpnNm = gstrHIN_BNR6  'マスタ名
                O_CellDef.fieldSQL = "ISNULL(HNB6.HIN_BNR_NM, '') AS HIN_BNR_NM6"
                O_CellDef.fieldNm = "HIN_BNR_NM6"
                O_CellDef.cellWidth = 90

            Case "得意先分類名"
                O_CellDef.fieldSQL = "ISNULL(TKB.TOKSK_BNR_NM, '') AS TOKSK_BNR_NM"
                O_CellDef.fieldNm = "TOKSK_BNR_NM"
                O_CellDef.cellWidth = 90

            Case "比重"
                ' A missing specific gravity becomes 0 instead of NULL, and it is shown with the
                ' Hijyu cell type.
                O_CellDef.fieldSQL = "ISNULL(KS.HIJYU, 0) AS HIJYU"
                O_CellDef.fieldNm = "HIJYU"
                O_CellDef.cellType = enmCellType.Hijyu
                O_CellDef.cellWidth = 85

            Case "定尺長さ"
                ' Unlike 長さ, which reads JB.SUNPOU_4 from the detail row, this column reads
                ' SUNPOU_4 through the HN alias and returns it as TEIJYAKU. A NULL value gives 0.
                O_CellDef.fieldSQL = "ISNULL(HN.SUNPOU_4, 0) AS TEIJYAKU"
                O_CellDef.fieldNm = "TEIJYAKU"
                O_CellDef.cellType = enmCellType.Sunpou
                O_CellDef.cellWidth = 85

            Case "LOT区分"
                ' A LOT_FL of 0 shows '通常商品'. Any other value shows 'LOT商品', and so does NULL,
                ' because NULL=0 is not true and falls to ELSE.
                O_CellDef.fieldSQL = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品'　ELSE 'LOT商品' END) AS LOT_FL"
                O_CellDef.fieldNm = "LOT_FL"
                O_CellDef.cellWidth = 80

            Case "税区分"
                O_CellDef.fieldSQL = "ISNULL(KZ.KAZEI_RM, ' ') AS KAZEI_RM"
                O_CellDef.fieldNm = "KAZEI_RM"
                O_CellDef.cellWidth = 80

#End Region


            Case "寸法１公差(＋)"
                ' The eight tolerance IDs pair a plus (_P) and a minus (_N) column for each of the
                ' four dimensions. All of them use the Kousa cell type and width 120.
                O_CellDef.fieldSQL = "JB.KOUSA_1_P"
                O_CellDef.fieldNm = "KOUSA_1_P"
                O_CellDef.cellType = enmCellType.Kousa
                O_CellDef.cellWidth = 120

            Case "寸法１公差(－)"
                O_CellDef.fieldSQL = "JB.KOUSA_1_N"
                O_CellDef.fieldNm = "KOUSA_1_N"
                O_CellDef.cellType = enmCellType.Kousa
                O_CellDef.cellWidth = 120

            Case "寸法２公差(＋)"
                O_CellDef.fieldSQL = "JB.KOUSA_2_P"
                O_CellDef.fieldNm = "KOUSA_2_P"
                O_CellDef.cellType = enmCellType.Kousa
                O_CellDef.cellWidth = 120

            Case "寸法２公差(－)"
                O_CellDef.fieldSQL = "JB.KOUSA_2_N"
                O_CellDef.fieldNm = "KOUSA_2_N"
                O_CellDef.cellType = enmCellType.Kousa
                O_CellDef.cellWidth = 120

            Case "寸法３公差(＋)"
                O_CellDef.fieldSQL = "JB.KOUSA_3_P"
                O_CellDef.fieldNm = "KOUSA_3_P"
                O_CellDef.cellType = enmCellType.Kousa
                O_CellDef.cellWidth = 120

            Case "寸法３公差(－)"
                O_CellDef.fieldSQL = "JB.KOUSA_3_N"
                O_CellDef.fieldNm = "KOUSA_3_N"
                O_CellDef.cellType = enmCellType.Kousa
                O_CellDef.cellWidth = 120

            Case "長さ公差(＋)"
                O_CellDef.fieldSQL = "JB.KOUSA_4_P"
                O_CellDef.fieldNm = "KOUSA_4_P"
                O_CellDef.cellType = enmCellType.Kousa
                O_CellDef.cellWidth = 120

            Case "長さ公差(－)"
                O_CellDef.fieldSQL = "JB.KOUSA_4_N"
                O_CellDef.fieldNm = "KOUSA_4_N"
                O_CellDef.cellType = enmCellType.Kousa
                O_CellDef.cellWidth = 120

            ' An empty ID yields a spacer column with an empty header, so GetData can remove
            ' trailing blank columns. It has no field expression and keeps the Initialize defaults.
            Case ""
                O_CellDef.JpnNm = ""   '空欄設定
            Case Else
                ' An unknown ID shows a message box and then carries on. The returned CellDef
                ' holds the ID as its header and keeps the Initialize values for every other
                ' property.
                MessageBox.Show(PI_KoumokuID & "は定義されていません")
        End Select

        ' All paths reach this line, so the function never returns Nothing, even for an ID it does
        ' not recognise.
        Return O_CellDef
    End Function

End Module
