' Builds the column definition for one selectable list item from its display name. The name picks
' a Case branch that fills in the SQL select expression, the result column name the grid binds to,
' the cell type, the width and, for date columns, the output format. Names from the UH alias read
' header columns and names from the UB alias read detail columns, so the query that uses these
' expressions must define every alias it uses. A name with no Case shows a warning but still
' returns a definition, so callers always get an object back.
Option Explicit On

Partial Module CellDefinitions

#Region " CellDef生成 "

    '''------------------------------------------------------------------------------
    '''<summary>
    ''' CellDef生成
    '''</summary>
    '''------------------------------------------------------------------------------
    Public Function MakeCellDef(ByVal PI_KoumokuID As String) As CellDef

        ' A new definition is created on every call, so callers can change the returned object
        ' without affecting other columns.
        Dim mc_stcRet As CellDef
        mc_stcRet = New CellDef
        '初期化
        mc_stcRet.Initialize()
        ' ID and JpnNm both start as the item name; only the FK01-driven cases and the empty-name
        ' case replace JpnNm later.
        mc_stcRet.ID = PI_KoumokuID
        mc_stcRet.JpnNm = PI_KoumokuID

        '項目単位に定義（選択項目）
        Select Case PI_KoumokuID
            ' Each label must match the incoming name exactly, including its mix of half-width
            ' katakana and full-width digits. A branch that does not set cellType or format keeps
            ' whatever Initialize assigned.
            Case "伝票No"
                ' A bare qualified column yields a result column with the same name as its last
                ' part, so "UH.DEN_NO" comes back as DEN_NO, which is why fieldNm is DEN_NO. Every
                ' branch keeps fieldNm equal to the column name its SQL produces.
                mc_stcRet.fieldSQL = "UH.DEN_NO"
                mc_stcRet.fieldNm = "DEN_NO"
                ' RightTxt is used for the number-like identifiers in this function: 伝票No, 受注No,
                ' 行No and LOT連番.
                mc_stcRet.cellType = enmCellType.RightTxt
                mc_stcRet.cellWidth = 70

            Case "現掛区分"
                ' CStr(2) inserts the literal 2, giving "WHEN 2 THEN". Any other GENKAKE_FL value,
                ' including NULL, falls to ELSE and shows '掛'.
                mc_stcRet.fieldSQL = "(CASE UH.GENKAKE_FL "
                mc_stcRet.fieldSQL &= "WHEN " & CStr(2) & " THEN '現金' "
                mc_stcRet.fieldSQL &= "ELSE '掛' END) AS  GENKAKE_NM"
                mc_stcRet.fieldNm = "GENKAKE_NM"
                mc_stcRet.cellWidth = 80
            Case "売上日"
                ' The date branches, 売上日, 請求締日 and 出庫日, all use width 84 and enmOutFormat.day.
                mc_stcRet.fieldSQL = "UH.DEN_YMD"
                mc_stcRet.fieldNm = "DEN_YMD"
                mc_stcRet.cellWidth = 84
                mc_stcRet.format = enmOutFormat.day

            Case "請求締日"
                mc_stcRet.fieldSQL = "UH.SIME_YMD"
                mc_stcRet.fieldNm = "SIME_YMD"
                mc_stcRet.cellWidth = 84
                mc_stcRet.format = enmOutFormat.day

            Case "計上"
                ' Only KEIJO_FL = 1 gives '計上'; 0, NULL or any other value gives '未計上'.
                mc_stcRet.fieldSQL = "(CASE UH.KEIJO_FL WHEN 1 THEN '計上' ELSE '未計上' END) AS  KEIJO_NM"
                mc_stcRet.fieldNm = "KEIJO_NM"
                mc_stcRet.cellWidth = 60

            Case "得意先ｺｰﾄﾞ"
                mc_stcRet.fieldSQL = "UH.TOKSK_CD"
                mc_stcRet.fieldNm = "TOKSK_CD"
                mc_stcRet.cellWidth = 110

            Case "得意先略名"
                ' TK is a separate alias from UH, so this column resolves only when the
                ' surrounding query includes that alias.
                mc_stcRet.fieldSQL = "TK.TOKSK_RM"
                mc_stcRet.fieldNm = "TOKSK_RM"
                mc_stcRet.cellWidth = 150

            Case "得意先名１"
                mc_stcRet.fieldSQL = "UH.TOKSK_NM1"
                mc_stcRet.fieldNm = "TOKSK_NM1"
                mc_stcRet.cellWidth = 180

            Case "得意先名２"
                mc_stcRet.fieldSQL = "UH.TOKSK_NM2"
                mc_stcRet.fieldNm = "TOKSK_NM2"
                mc_stcRet.cellWidth = 100

            Case "納入先ｺｰﾄﾞ"
                mc_stcRet.fieldSQL = "UH.NOUNYU_CD"
                mc_stcRet.fieldNm = "NOUNYU_CD"
                mc_stcRet.cellWidth = 110

            Case "納入先略名"
                ' ISNULL turns a missing NN row or a NULL name into a single space, so the column
                ' never returns NULL. The other ' '-defaulted lookups below, TN, JG, TI, SO, SEQ,
                ' HNS, SK and KZ, follow the same pattern.
                mc_stcRet.fieldSQL = "ISNULL(NN.NOUNYU_RM, ' ') AS NOUNYU_RM"
                mc_stcRet.fieldNm = "NOUNYU_RM"
                mc_stcRet.cellWidth = 150

            Case "納入先名１"
                mc_stcRet.fieldSQL = "UH.NOUNYU_NM1"
                mc_stcRet.fieldNm = "NOUNYU_NM1"
                mc_stcRet.cellWidth = 180

            Case "納入先名２"
                mc_stcRet.fieldSQL = "UH.NOUNYU_NM2"
                mc_stcRet.fieldNm = "NOUNYU_NM2"
                mc_stcRet.cellWidth = 100

            Case "納入先〒"
                mc_stcRet.fieldSQL = "UH.POST_NO"
                mc_stcRet.fieldNm = "POST_NO"
                mc_stcRet.cellWidth = 90

            Case "納入先住所１"
                ' The AS renames ADR1 to NOUNYU_ADR1, so fieldNm must use the alias rather than
                ' the underlying column name. The same applies to the TELNO branch below.
                mc_stcRet.fieldSQL = "UH.ADR1 AS NOUNYU_ADR1"
                mc_stcRet.fieldNm = "NOUNYU_ADR1"
                mc_stcRet.cellWidth = 180

            Case "納入先住所２"
                mc_stcRet.fieldSQL = "UH.ADR2 AS NOUNYU_ADR2"
                mc_stcRet.fieldNm = "NOUNYU_ADR2"
                mc_stcRet.cellWidth = 100

            Case "納入先TEL"
                mc_stcRet.fieldSQL = "UH.TELNO AS NOUNYU_TELNO"
                mc_stcRet.fieldNm = "NOUNYU_TELNO"
                mc_stcRet.cellWidth = 100

            Case "担当者ｺｰﾄﾞ"
                mc_stcRet.fieldSQL = "UH.TAN_CD"
                mc_stcRet.fieldNm = "TAN_CD"
                ' Width 40 is the narrowest in the function.
                mc_stcRet.cellWidth = 40

            Case "担当者名"
                mc_stcRet.fieldSQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                mc_stcRet.fieldNm = "TAN_RM"
                mc_stcRet.cellWidth = 90

            Case "事業所略名"
                mc_stcRet.fieldSQL = "ISNULL(JG.JIGYOU_RM, ' ') AS JIGYOU_RM"
                mc_stcRet.fieldNm = "JIGYOU_RM"
                mc_stcRet.cellWidth = 180

            Case "出庫日"
                mc_stcRet.fieldSQL = "UH.HAIT_YMD"
                mc_stcRet.fieldNm = "HAIT_YMD"
                mc_stcRet.cellWidth = 84
                mc_stcRet.format = enmOutFormat.day

            Case "地区名"
                mc_stcRet.fieldSQL = "ISNULL(TI.TIKU_NM, ' ') AS TIKU_NM"
                mc_stcRet.fieldNm = "TIKU_NM"
                mc_stcRet.cellWidth = 80

            Case "ご担当者名"
                mc_stcRet.fieldSQL = "UH.GOTANTOU"
                mc_stcRet.fieldNm = "GOTANTOU"
                mc_stcRet.cellWidth = 150

            Case "先方注文No"
                mc_stcRet.fieldSQL = "UH.TOKSK_TNO"
                mc_stcRet.fieldNm = "TOKSK_TNO"
                mc_stcRet.cellWidth = 150

            Case "摘要１"
                mc_stcRet.fieldSQL = "UH.TEKI_NM1"
                mc_stcRet.fieldNm = "TEKI_NM1"
                mc_stcRet.cellWidth = 150

            Case "摘要２"
                mc_stcRet.fieldSQL = "UH.TEKI_NM2"
                mc_stcRet.fieldNm = "TEKI_NM2"
                mc_stcRet.cellWidth = 150

            Case "件名"
                mc_stcRet.fieldSQL = "UH.KENMEI"
                mc_stcRet.fieldNm = "KENMEI"
                mc_stcRet.cellWidth = 150

            Case "メモ"
                mc_stcRet.fieldSQL = "UH.MEMO"
                mc_stcRet.fieldNm = "MEMO"
                mc_stcRet.cellWidth = 150

            Case "受注No"
                ' From here the item-level columns read the UB alias; the branches above mostly
                ' read UH.
                mc_stcRet.fieldSQL = "UB.JYU_NO"
                mc_stcRet.fieldNm = "JYU_NO"
                mc_stcRet.cellType = enmCellType.RightTxt
                mc_stcRet.cellWidth = 70

            Case "行No"
                mc_stcRet.fieldSQL = "UB.LINE_NO"
                mc_stcRet.fieldNm = "LINE_NO"
                mc_stcRet.cellType = enmCellType.RightTxt
                mc_stcRet.cellWidth = 54

            Case "伝区"
                mc_stcRet.fieldSQL = "DN.DENKU_RM"
                mc_stcRet.fieldNm = "DENKU_RM"
                mc_stcRet.cellWidth = 54

            Case "商品ｺｰﾄﾞ"
                mc_stcRet.fieldSQL = "UB.HIN_CD"
                mc_stcRet.fieldNm = "HIN_CD"
                mc_stcRet.cellWidth = 90

            Case "品名"
                mc_stcRet.fieldSQL = "UB.HIN_NM1"
                mc_stcRet.fieldNm = "HIN_NM1"
                mc_stcRet.cellWidth = 150

            Case "型番・規格"
                ' The header text comes from FK01.gstrKIKAKU_TITLE rather than the item name, so
                ' the label follows that value at the time of the call.
                mc_stcRet.JpnNm = FK01.gstrKIKAKU_TITLE
                mc_stcRet.fieldSQL = "UB.KIKAKU"
                mc_stcRet.fieldNm = "KIKAKU"
                mc_stcRet.cellWidth = 100

            Case "倉庫"
                mc_stcRet.fieldSQL = "ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM"
                mc_stcRet.fieldNm = "SOUKO_RM"
                mc_stcRet.cellWidth = 80

            Case "単区"
                ' No AS keyword is used; the trailing TANKA_KBN is still the column alias. Rows
                ' whose HIN_CD is 'ZEIKIN' show an empty string, and all other rows show
                ' UB.TANKA_KBN.
                mc_stcRet.fieldSQL = "CASE UB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE UB.TANKA_KBN END TANKA_KBN"
                mc_stcRet.fieldNm = "TANKA_KBN"
                mc_stcRet.cellWidth = 50

            Case "原区"
                ' Same rule as 単区, applied to G_TANKA_KBN.
                mc_stcRet.fieldSQL = "CASE UB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE UB.G_TANKA_KBN END G_TANKA_KBN"
                mc_stcRet.fieldNm = "G_TANKA_KBN"
                mc_stcRet.cellWidth = 50

            Case "寸法１"
                mc_stcRet.fieldSQL = "UB.SUNPOU_1"
                mc_stcRet.fieldNm = "SUNPOU_1"
                ' Sunpou is shared by the three dimension columns, 長さ and 定尺長さ.
                mc_stcRet.cellType = enmCellType.Sunpou
                mc_stcRet.cellWidth = 85

            Case "寸法２"
                mc_stcRet.fieldSQL = "UB.SUNPOU_2"
                mc_stcRet.fieldNm = "SUNPOU_2"
                mc_stcRet.cellType = enmCellType.Sunpou
                mc_stcRet.cellWidth = 85

            Case "寸法３"
                mc_stcRet.fieldSQL = "UB.SUNPOU_3"
                mc_stcRet.fieldNm = "SUNPOU_3"
                mc_stcRet.cellType = enmCellType.Sunpou
                mc_stcRet.cellWidth = 85

            Case "長さ"
                ' The displayed name is 長さ, but the column read is SUNPOU_4, the fourth dimension
                ' field.
                mc_stcRet.fieldSQL = "UB.SUNPOU_4"
                mc_stcRet.fieldNm = "SUNPOU_4"
                mc_stcRet.cellType = enmCellType.Sunpou
                mc_stcRet.cellWidth = 85

            Case "LOTNo"
                mc_stcRet.fieldSQL = "UB.LOT_NO"
                mc_stcRet.fieldNm = "LOT_NO"
                mc_stcRet.cellWidth = 110

            Case "LOT連番"
                mc_stcRet.fieldSQL = "UB.LOT_RENBAN"
                mc_stcRet.fieldNm = "LOT_RENBAN"
                mc_stcRet.cellType = enmCellType.RightTxt
                mc_stcRet.cellWidth = 80

            Case "単位重量"
                mc_stcRet.fieldSQL = "UB.TANI_JUR"
                mc_stcRet.fieldNm = "TANI_JUR"
                ' TaniJur is the only use of this cell type in the function.
                mc_stcRet.cellType = enmCellType.TaniJur
                mc_stcRet.cellWidth = 85

            Case "数量"
                ' An empty fieldSQL means this branch gives no select expression; only fieldNm,
                ' SUR, names the column. The same holds for 員数, 重量, 原価, 金額, 粗利 and 未消込額.
                mc_stcRet.fieldSQL = ""
                mc_stcRet.fieldNm = "SUR"
                mc_stcRet.cellType = enmCellType.Sur
                mc_stcRet.cellWidth = 85

            Case "員数"
                mc_stcRet.fieldSQL = ""
                mc_stcRet.fieldNm = "INSU"
                mc_stcRet.cellType = enmCellType.Sur
                mc_stcRet.cellWidth = 85

            Case "重量"
                mc_stcRet.fieldSQL = ""
                mc_stcRet.fieldNm = "JUR"
                ' 重量 uses Jur, while 数量 and 員数 share Sur.
                mc_stcRet.cellType = enmCellType.Jur
                mc_stcRet.cellWidth = 85

            Case "単位"
                mc_stcRet.fieldSQL = "UB.SUR_TANI_NM"
                mc_stcRet.fieldNm = "SUR_TANI_NM"
                mc_stcRet.cellWidth = 100

            Case "直送"
                mc_stcRet.fieldSQL = "UB.CHOKUSO_FL"
                mc_stcRet.fieldNm = "CHOKUSO_FL"
                mc_stcRet.cellWidth = 60

            Case "切断"
                mc_stcRet.fieldSQL = "UB.CUT_KBN"
                mc_stcRet.fieldNm = "CUT_KBN"
                mc_stcRet.cellWidth = 60

            Case "原単価"
                mc_stcRet.fieldSQL = "UB.GENTANKA"
                mc_stcRet.fieldNm = "GENTANKA"
                ' Both unit-price columns use Tnk; the amount-style columns below use Kin.
                mc_stcRet.cellType = enmCellType.Tnk
                mc_stcRet.cellWidth = 85

            Case "単価"
                mc_stcRet.fieldSQL = "UB.TANKA"
                mc_stcRet.fieldNm = "TANKA"
                mc_stcRet.cellType = enmCellType.Tnk
                mc_stcRet.cellWidth = 85

            Case "入金ｸﾞﾙｰﾌﾟ"
                mc_stcRet.fieldSQL = "ISNULL(SEQ.NYUKIN_GRP_KBN, ' ') AS NYUKIN_GRP_KBN"
                mc_stcRet.fieldNm = "NYUKIN_GRP_KBN"
                mc_stcRet.cellWidth = 150

            Case "原価"
                mc_stcRet.fieldSQL = ""
                ' The item name 原価 maps to the field name GEN_ZEIOFF, so the displayed name and
                ' the bound column differ.
                mc_stcRet.fieldNm = "GEN_ZEIOFF"
                mc_stcRet.cellType = enmCellType.Kin
                mc_stcRet.cellWidth = 85

            Case "金額"
                mc_stcRet.fieldSQL = ""
                ' 金額 binds to TARGET_KIN, not to a column with a matching name.
                mc_stcRet.fieldNm = "TARGET_KIN"
                mc_stcRet.cellType = enmCellType.Kin
                mc_stcRet.cellWidth = 85

            Case "種別"
                mc_stcRet.fieldSQL = "ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM"
                mc_stcRet.fieldNm = "HIN_SYU_RM"
                mc_stcRet.cellWidth = 75

            Case "仕入先"
                mc_stcRet.fieldSQL = "ISNULL(SK.SIRSK_RM, ' ') AS SIRSK_RM"
                mc_stcRet.fieldNm = "SIRSK_RM"
                mc_stcRet.cellWidth = 150

            Case "備考"
                mc_stcRet.fieldSQL = "UB.BIKOU"
                mc_stcRet.fieldNm = "BIKOU"
                mc_stcRet.cellWidth = 150

            Case "ﾏｰｸ"
                ' CHECK_MK = 1 shows '○'. Any other value shows an empty string and keeps the
                ' CHECK_MK name through the alias.
                mc_stcRet.fieldSQL = "(CASE UB.CHECK_MK WHEN 1 THEN '○' ELSE '' END) AS CHECK_MK"
                mc_stcRet.fieldNm = "CHECK_MK"
                mc_stcRet.cellWidth = 60

            Case "税区分"
                mc_stcRet.fieldSQL = "ISNULL(KZ.KAZEI_RM, ' ') AS KAZEI_RM"
                mc_stcRet.fieldNm = "KAZEI_RM"
                mc_stcRet.cellWidth = 80

            Case "税率"
                mc_stcRet.fieldSQL = "UB.ZEIRIT"
                mc_stcRet.fieldNm = "ZEIRIT"
                mc_stcRet.cellWidth = 60

            Case "粗利"
                mc_stcRet.fieldSQL = ""
                mc_stcRet.fieldNm = "ARARI"
                mc_stcRet.cellType = enmCellType.Kin
                ' 粗利 is the only Kin column with width 100; the others use 85.
                mc_stcRet.cellWidth = 100

            Case "更新日"
                ' SQL Server style 111 turns CHG_YMD into yyyy/mm/dd text, so no enmOutFormat is
                ' set; the value arrives already formatted.
                mc_stcRet.fieldSQL = "CONVERT(VARCHAR, UB.CHG_YMD,111) AS CHG_YMD"
                mc_stcRet.fieldNm = "CHG_YMD"
                mc_stcRet.cellWidth = 84

            Case "売上年月"
                ' LEFT keeps the first six characters of DEN_YMD. For an eight-digit text value,
                ' that leaves the year and month, which enmOutFormat.ym then formats.
                mc_stcRet.fieldSQL = "LEFT(UH.DEN_YMD, 6) AS DEN_YM"
                mc_stcRet.fieldNm = "DEN_YM"
                mc_stcRet.cellWidth = 84
                mc_stcRet.format = enmOutFormat.ym

            Case "未消込額"
                mc_stcRet.fieldSQL = ""
                mc_stcRet.fieldNm = "MIKESI_KIN"
                mc_stcRet.cellType = enmCellType.Kin
                mc_stcRet.cellWidth = 85


            Case "商品分類１名"
                ' The six classification branches take their header text from FK01.gstrHIN_BNR1 to
                ' gstrHIN_BNR6. Each one reads its own alias, HNB1 to HNB6, and a missing name is
                ' returned as an empty string rather than a space.
                mc_stcRet.JpnNm = FK01.gstrHIN_BNR1
                mc_stcRet.fieldSQL = "ISNULL(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1"
                mc_stcRet.fieldNm = "HIN_BNR_NM1"
                mc_stcRet.cellWidth = 90

            Case "商品分類２名"
                mc_stcRet.JpnNm = FK01.gstrHIN_BNR2
                mc_stcRet.fieldSQL = "ISNULL(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2"
                mc_stcRet.fieldNm = "HIN_BNR_NM2"
                mc_stcRet.cellWidth = 90

            Case "商品分類３名"
                mc_stcRet.JpnNm = FK01.gstrHIN_BNR3
                mc_stcRet.fieldSQL = "ISNULL(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3"
                mc_stcRet.fieldNm = "HIN_BNR_NM3"
                mc_stcRet.cellWidth = 90

            Case "商品分類４名"
                mc_stcRet.JpnNm = FK01.gstrHIN_BNR4
                mc_stcRet.fieldSQL = "ISNULL(HNB4.HIN_BNR_NM, '') AS HIN_BNR_NM4"
                mc_stcRet.fieldNm = "HIN_BNR_NM4"
                mc_stcRet.cellWidth = 90

            Case "商品分類５名"
                mc_stcRet.JpnNm = FK01.gstrHIN_BNR5
                mc_stcRet.fieldSQL = "ISNULL(HNB5.HIN_BNR_NM, '') AS HIN_BNR_NM5"
                mc_stcRet.fieldNm = "HIN_BNR_NM5"
                mc_stcRet.cellWidth = 90

            Case "商品分類６名"
                mc_stcRet.JpnNm = FK01.gstrHIN_BNR6
                mc_stcRet.fieldSQL = "ISNULL(HNB6.HIN_BNR_NM, '') AS HIN_BNR_NM6"
                mc_stcRet.fieldNm = "HIN_BNR_NM6"
                mc_stcRet.cellWidth = 90

            Case "得意先分類名"
                ' This lookup also falls back to an empty string, unlike the space used by most
                ' other lookups.
                mc_stcRet.fieldSQL = "ISNULL(TKB.TOKSK_BNR_NM, '') AS TOKSK_BNR_NM"
                mc_stcRet.fieldNm = "TOKSK_BNR_NM"
                mc_stcRet.cellWidth = 90

            Case "比重"
                ' Unlike the text lookups, a missing HIJYU becomes 0, so the Hijyu cell type
                ' always gets a number.
                mc_stcRet.fieldSQL = "ISNULL(KS.HIJYU, 0) AS HIJYU"
                mc_stcRet.fieldNm = "HIJYU"
                mc_stcRet.cellType = enmCellType.Hijyu
                mc_stcRet.cellWidth = 85

            Case "定尺長さ"
                ' This reads SUNPOU_4 through the HN alias rather than UB, and renames it TEIJYAKU
                ' so it does not clash with the SUNPOU_4 column from the 長さ branch.
                mc_stcRet.fieldSQL = "ISNULL(HN.SUNPOU_4, 0) AS TEIJYAKU"
                mc_stcRet.fieldNm = "TEIJYAKU"
                mc_stcRet.cellType = enmCellType.Sunpou
                mc_stcRet.cellWidth = 85

            Case "LOT区分"
                ' HN.LOT_FL = 0 gives '通常商品'. Any other value gives 'LOT商品'.
                mc_stcRet.fieldSQL = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品'　ELSE 'LOT商品' END ) AS LOT_FL"
                mc_stcRet.fieldNm = "LOT_FL"
                mc_stcRet.cellWidth = 80

            Case "寸法１公差(＋)"
                ' Each dimension has a plus (_P) and minus (_N) tolerance column; all eight use
                ' Kousa and width 120.
                mc_stcRet.fieldSQL = "UB.KOUSA_1_P"
                mc_stcRet.fieldNm = "KOUSA_1_P"
                mc_stcRet.cellType = enmCellType.Kousa
                mc_stcRet.cellWidth = 120

            Case "寸法１公差(－)"
                mc_stcRet.fieldSQL = "UB.KOUSA_1_N"
                mc_stcRet.fieldNm = "KOUSA_1_N"
                mc_stcRet.cellType = enmCellType.Kousa
                mc_stcRet.cellWidth = 120

            Case "寸法２公差(＋)"
                mc_stcRet.fieldSQL = "UB.KOUSA_2_P"
                mc_stcRet.fieldNm = "KOUSA_2_P"
                mc_stcRet.cellType = enmCellType.Kousa
                mc_stcRet.cellWidth = 120

            Case "寸法２公差(－)"
                mc_stcRet.fieldSQL = "UB.KOUSA_2_N"
                mc_stcRet.fieldNm = "KOUSA_2_N"
                mc_stcRet.cellType = enmCellType.Kousa
                mc_stcRet.cellWidth = 120

            Case "寸法３公差(＋)"
                mc_stcRet.fieldSQL = "UB.KOUSA_3_P"
                mc_stcRet.fieldNm = "KOUSA_3_P"
                mc_stcRet.cellType = enmCellType.Kousa
                mc_stcRet.cellWidth = 120

            Case "寸法３公差(－)"
                mc_stcRet.fieldSQL = "UB.KOUSA_3_N"
                mc_stcRet.fieldNm = "KOUSA_3_N"
                mc_stcRet.cellType = enmCellType.Kousa
                mc_stcRet.cellWidth = 120

            Case "長さ公差(＋)"
                mc_stcRet.fieldSQL = "UB.KOUSA_4_P"
                mc_stcRet.fieldNm = "KOUSA_4_P"
                mc_stcRet.cellType = enmCellType.Kousa
                mc_stcRet.cellWidth = 120

            Case "長さ公差(－)"
                ' The length tolerances use index 4, which matches 長さ reading SUNPOU_4.
                mc_stcRet.fieldSQL = "UB.KOUSA_4_N"
                mc_stcRet.fieldNm = "KOUSA_4_N"
                mc_stcRet.cellType = enmCellType.Kousa
                mc_stcRet.cellWidth = 120


            ' An empty name yields a placeholder column: the header is empty, so GetData can
            ' remove trailing blank columns, no field is set, and no warning is shown.
            Case ""
                mc_stcRet.JpnNm = ""
            Case Else
                ' An unknown name shows a warning and still falls through to the Return. The
                ' caller gets a definition with only the Initialize values plus ID and JpnNm, and
                ' it has no SQL or field name from this function.
                MessageBox.Show(PI_KoumokuID & "は定義されていません")
        End Select
        ' The function returns an object on every path, including the empty and unknown cases, so
        ' callers never receive Nothing from this function.
        Return mc_stcRet
    End Function
#End Region

End Module
