' Turns a Japanese column caption into a CellDef that says how that column is selected in SQL and
' shown in a grid. The def holds the select expression (fieldSQL), the result column name
' (fieldNm), the cell type, the width and, for dates, the output format. Each call starts from a
' freshly initialized CellDef whose ID and header text are the caption. Exactly one Case branch
' then overrides the members it needs. The expressions use table aliases such as HH, HB, SK, TN,
' JG, CS, TI, DN, SO, JB, HN, HNS, HNB1 to HNB6, SKB, KS and KZ, so any query that uses fieldSQL
' must define those aliases. A few headers come from FK01 globals rather than from the caption.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Module MDL_LS01_001

    ''' <summary>
    ''' The caption must match a Case literal character for character under binary comparison. For
    ''' example, "仕入先ｺｰﾄﾞ" uses half-width katakana, so "仕入先コード" would fall into Case Else.
    ''' </summary>
    Function MakeCellDef(ByVal PI_KoumokuID As String) As CellDef
        Dim WL_CellDef As New CellDef

        ' Initialize runs before any branch sets members. Branches that leave out cellType, format
        ' or width (for example 発注日 sets no cellType) keep whatever Initialize assigned.
        WL_CellDef.Initialize()
        ' ID stays the caption even when a branch replaces JpnNm. Code can therefore identify the
        ' column by its fixed caption while the header shows the configured title.
        WL_CellDef.ID = PI_KoumokuID
        WL_CellDef.JpnNm = PI_KoumokuID

        Select Case PI_KoumokuID
            Case ("伝票No")
                ' When fieldSQL is a plain alias.COLUMN, the result column takes the bare column
                ' name, so fieldNm is that name without the alias.
                WL_CellDef.fieldSQL = "HH.HTU_NO"
                WL_CellDef.fieldNm = "HTU_NO"
                WL_CellDef.cellType = enmCellType.RightTxt
                WL_CellDef.cellWidth = 70

            Case ("発注日")
                WL_CellDef.fieldSQL = "HH.DEN_YMD"
                WL_CellDef.fieldNm = "DEN_YMD"
                WL_CellDef.cellWidth = 84
                WL_CellDef.format = enmOutFormat.day

            Case ("納入期日")
                WL_CellDef.fieldSQL = "HH.NOUKI_YMD"
                WL_CellDef.fieldNm = "NOUKI_YMD"
                WL_CellDef.cellWidth = 84
                WL_CellDef.format = enmOutFormat.day

            Case ("現掛区分")
                ' The CASE is built from three fragments. The trailing space on each fragment
                ' keeps tokens apart: without it, "GENKAKE_FL" and "WHEN" would merge. A flag of 2
                ' gives 現金, and any other value, including NULL, gives 掛. fieldNm must equal the
                ' AS alias GENKAKE_NM.
                WL_CellDef.fieldSQL = "(CASE HH.GENKAKE_FL "
                WL_CellDef.fieldSQL &= "WHEN 2 THEN '現金' "
                WL_CellDef.fieldSQL &= "ELSE '掛' END) AS  GENKAKE_NM"
                WL_CellDef.fieldNm = "GENKAKE_NM"
                WL_CellDef.cellWidth = 80

            Case ("加工伝票区分")
                ' The alias is written without AS, which SQL Server accepts. KAKOU_FL 1 gives
                ' 加工仕入伝票, and every other value gives 通常仕入伝票.
                WL_CellDef.fieldSQL = "CASE HH.KAKOU_FL WHEN 1 THEN '加工仕入伝票' ELSE '通常仕入伝票' END KAKOU_FL_NM"
                WL_CellDef.fieldNm = "KAKOU_FL_NM"
                WL_CellDef.cellWidth = 80

            Case ("状況")
                ' The alias reuses the name HTU_STATE, so the column arrives as text (0 gives 見積,
                ' 1 gives 発注, any other value gives 失注) under the numeric column's own name.
                WL_CellDef.fieldSQL = "CASE HH.HTU_STATE WHEN 0 THEN '見積' WHEN 1 THEN '発注' ELSE '失注' END AS HTU_STATE"
                WL_CellDef.fieldNm = "HTU_STATE"
                WL_CellDef.cellWidth = 50

            Case ("仕入先ｺｰﾄﾞ")
                WL_CellDef.fieldSQL = "HH.SIRSK_CD"
                WL_CellDef.fieldNm = "SIRSK_CD"
                WL_CellDef.cellWidth = 110

            Case ("仕入先略名")
                ' Unlike 担当者名 or 事業所略名, this has no ISNULL, so a row with no matching SK row
                ' yields NULL rather than a space.
                WL_CellDef.fieldSQL = "SK.SIRSK_RM"
                WL_CellDef.fieldNm = "SIRSK_RM"
                WL_CellDef.cellWidth = 150

            Case ("仕入先名１")
                WL_CellDef.fieldSQL = "HH.SIRSK_NM1"
                WL_CellDef.fieldNm = "SIRSK_NM1"
                WL_CellDef.cellWidth = 180

            Case ("仕入先名２")
                WL_CellDef.fieldSQL = "HH.SIRSK_NM2"
                WL_CellDef.fieldNm = "SIRSK_NM2"
                WL_CellDef.cellWidth = 100

            Case ("担当者ｺｰﾄﾞ")
                WL_CellDef.fieldSQL = "HH.TAN_CD"
                WL_CellDef.fieldNm = "TAN_CD"
                WL_CellDef.cellWidth = 4

            Case ("担当者名")
                ' ISNULL replaces a missing TN match with a single space. The 商品分類 columns use an
                ' empty string instead, so code comparing these values with "" sees a difference.
                WL_CellDef.fieldSQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                WL_CellDef.fieldNm = "TAN_RM"
                WL_CellDef.cellWidth = 90

            Case ("事業所略名")
                WL_CellDef.fieldSQL = "ISNULL(JG.JIGYOU_RM, ' ') AS JIGYOU_RM"
                WL_CellDef.fieldNm = "JIGYOU_RM"
                WL_CellDef.cellWidth = 180

            Case ("直送先ｺｰﾄﾞ")
                WL_CellDef.fieldSQL = "HH.CHOKUSO_CD"
                WL_CellDef.fieldNm = "CHOKUSO_CD"
                WL_CellDef.cellWidth = 110

            Case ("直送先名１")
                WL_CellDef.fieldSQL = "HH.CHOKUSO_NM1"
                WL_CellDef.fieldNm = "CHOKUSO_NM1"
                WL_CellDef.cellWidth = 180

            Case ("直送先名２")
                WL_CellDef.fieldSQL = "HH.CHOKUSO_NM2"
                WL_CellDef.fieldNm = "CHOKUSO_NM2"
                WL_CellDef.cellWidth = 100

            Case ("直送先略名")
                WL_CellDef.fieldSQL = "ISNULL(CS.CHOKUSO_RM, ' ') AS CHOKUSO_RM"
                WL_CellDef.fieldNm = "CHOKUSO_RM"
                WL_CellDef.cellWidth = 150

            Case ("直送先〒")
                ' The AS alias names the result column, and fieldNm must equal that alias
                ' (CHOKUSO_POST_NO), not POST_NO.
                WL_CellDef.fieldSQL = "HH.POST_NO AS CHOKUSO_POST_NO"
                WL_CellDef.fieldNm = "CHOKUSO_POST_NO"
                WL_CellDef.cellWidth = 80

            Case ("直送先住所１")
                WL_CellDef.fieldSQL = "HH.ADR1 AS CHOKUSO_ADR1"
                WL_CellDef.fieldNm = "CHOKUSO_ADR1"
                WL_CellDef.cellWidth = 180

            Case ("直送先住所２")
                WL_CellDef.fieldSQL = "HH.ADR2 AS CHOKUSO_ADR2"
                WL_CellDef.fieldNm = "CHOKUSO_ADR2"
                WL_CellDef.cellWidth = 120

            Case ("直送先TEL")
                WL_CellDef.fieldSQL = "HH.TELNO AS CHOKUSO_TELNO"
                WL_CellDef.fieldNm = "CHOKUSO_TELNO"
                WL_CellDef.cellWidth = 100

            Case ("地区名")
                WL_CellDef.fieldSQL = "ISNULL(TI.TIKU_NM, ' ') AS TIKU_NM"                  '' 地区名称対応
                WL_CellDef.fieldNm = "TIKU_NM"
                WL_CellDef.cellWidth = 80

            Case ("ご担当者名")
                WL_CellDef.fieldSQL = "HH.GOTANTOU"
                WL_CellDef.fieldNm = "GOTANTOU"
                WL_CellDef.cellWidth = 150

            Case ("摘要１")
                WL_CellDef.fieldSQL = "HH.TEKI_NM1"
                WL_CellDef.fieldNm = "TEKI_NM1"
                WL_CellDef.cellWidth = 150

            Case ("摘要２")
                WL_CellDef.fieldSQL = "HH.TEKI_NM2"
                WL_CellDef.fieldNm = "TEKI_NM2"
                WL_CellDef.cellWidth = 150

            Case ("件名")
                WL_CellDef.fieldSQL = "HH.KENMEI"
                WL_CellDef.fieldNm = "KENMEI"
                WL_CellDef.cellWidth = 150
            Case ("メモ")
                WL_CellDef.fieldSQL = "HH.MEMO"
                WL_CellDef.fieldNm = "MEMO"
                WL_CellDef.cellWidth = 150
            Case ("ファイル")
                WL_CellDef.fieldSQL = "HH.FILE_PATH"
                WL_CellDef.fieldNm = "FILE_PATH"
                WL_CellDef.cellWidth = 150

            Case ("伝区")
                ' There is no ISNULL here, so a missing DN match comes through as NULL.
                WL_CellDef.fieldSQL = "DN.DENKU_RM"
                WL_CellDef.fieldNm = "DENKU_RM"
                WL_CellDef.cellWidth = 54

            Case ("行No")
                WL_CellDef.fieldSQL = "HB.LINE_NO"
                WL_CellDef.fieldNm = "LINE_NO"
                WL_CellDef.cellType = enmCellType.RightTxt
                WL_CellDef.cellWidth = 54

            Case ("商品ｺｰﾄﾞ")
                WL_CellDef.fieldSQL = "HB.HIN_CD"
                WL_CellDef.fieldNm = "HIN_CD"
                WL_CellDef.cellWidth = 110

            Case ("品名")
                WL_CellDef.fieldSQL = "HB.HIN_NM1"
                WL_CellDef.fieldNm = "HIN_NM1"
                WL_CellDef.cellWidth = 150

            Case ("型番・規格")
                ' The header text becomes the current value of FK01.gstrKIKAKU_TITLE, read at call
                ' time, while ID keeps "型番・規格".
                WL_CellDef.JpnNm = FK01.gstrKIKAKU_TITLE
                WL_CellDef.fieldSQL = "HB.KIKAKU"
                WL_CellDef.fieldNm = "KIKAKU"
                WL_CellDef.cellWidth = 100

            Case ("寸法１")
                WL_CellDef.fieldSQL = "HB.SUNPOU_1"
                WL_CellDef.fieldNm = "SUNPOU_1"
                ' The dimension columns share the Sunpou cell type. 長さ below reads SUNPOU_4 as the
                ' fourth dimension.
                WL_CellDef.cellType = enmCellType.Sunpou
                WL_CellDef.cellWidth = 85

            Case ("寸法２")
                WL_CellDef.fieldSQL = "HB.SUNPOU_2"
                WL_CellDef.fieldNm = "SUNPOU_2"
                WL_CellDef.cellType = enmCellType.Sunpou
                WL_CellDef.cellWidth = 85

            Case ("寸法３")
                WL_CellDef.fieldSQL = "HB.SUNPOU_3"
                WL_CellDef.fieldNm = "SUNPOU_3"
                WL_CellDef.cellType = enmCellType.Sunpou
                WL_CellDef.cellWidth = 85

            Case ("長さ")
                WL_CellDef.fieldSQL = "HB.SUNPOU_4"
                WL_CellDef.fieldNm = "SUNPOU_4"
                WL_CellDef.cellType = enmCellType.Sunpou
                WL_CellDef.cellWidth = 85

            Case ("倉庫")
                WL_CellDef.fieldSQL = "ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM"
                WL_CellDef.fieldNm = "SOUKO_RM"
                WL_CellDef.cellWidth = 80

            Case ("明細納期")
                ' HB.NOUKI_YMD is renamed MEI_NOUKI_YMD because 納入期日 already produces a NOUKI_YMD
                ' column from HH. Two columns with one name would clash when read by fieldNm.
                WL_CellDef.fieldSQL = "HB.NOUKI_YMD AS MEI_NOUKI_YMD"
                WL_CellDef.fieldNm = "MEI_NOUKI_YMD"
                WL_CellDef.cellWidth = 84
                WL_CellDef.format = enmOutFormat.day

            Case ("原区")
                ' The CASE returns '' for rows whose HIN_CD is ZEIKIN and the stored G_TANKA_KBN
                ' otherwise. As with 加工伝票区分, the alias has no AS.
                WL_CellDef.fieldSQL = "CASE HB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE HB.G_TANKA_KBN END G_TANKA_KBN"    '' 納品書，明細でそのまま出力するものは、空欄にする
                WL_CellDef.fieldNm = "G_TANKA_KBN"
                WL_CellDef.cellWidth = 50

            Case ("単位重量")
                WL_CellDef.fieldSQL = "HB.TANI_JUR"
                WL_CellDef.fieldNm = "TANI_JUR"
                WL_CellDef.cellType = enmCellType.TaniJur
                WL_CellDef.cellWidth = 85

            Case ("数量")
                ' An empty fieldSQL means this definition contributes no select expression. The
                ' SUR column named by fieldNm is not produced by anything in this function. The
                ' same holds for 員数, 重量, 金額, 残金額 and the three 残 quantity columns.
                WL_CellDef.fieldSQL = ""
                WL_CellDef.fieldNm = "SUR"
                WL_CellDef.cellType = enmCellType.Sur
                WL_CellDef.cellWidth = 85

            Case ("員数")
                WL_CellDef.fieldSQL = ""
                WL_CellDef.fieldNm = "INSU"
                WL_CellDef.cellType = enmCellType.Sur
                WL_CellDef.cellWidth = 85

            Case ("重量")
                WL_CellDef.fieldSQL = ""
                WL_CellDef.fieldNm = "JUR"
                WL_CellDef.cellType = enmCellType.Jur
                WL_CellDef.cellWidth = 85

            Case ("単位")
                WL_CellDef.fieldSQL = "HB.SUR_TANI_NM"
                WL_CellDef.fieldNm = "SUR_TANI_NM"
                WL_CellDef.cellWidth = 100

            Case ("直送")
                WL_CellDef.fieldSQL = "HB.CHOKUSO_FL"
                WL_CellDef.fieldNm = "CHOKUSO_FL"
                WL_CellDef.cellWidth = 60

            Case ("単価")
                WL_CellDef.fieldSQL = "HB.TANKA"
                WL_CellDef.fieldNm = "TANKA"
                WL_CellDef.cellType = enmCellType.Tnk
                WL_CellDef.cellWidth = 85

            Case ("種別")
                WL_CellDef.fieldSQL = "ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM"
                WL_CellDef.fieldNm = "HIN_SYU_RM"
                WL_CellDef.cellWidth = 60

            Case ("金額")
                WL_CellDef.fieldSQL = ""
                ' 金額 and 残金額 both use the Kin cell type and differ only in the column name they
                ' point to.
                WL_CellDef.fieldNm = "TARGET_KIN"

                WL_CellDef.cellType = enmCellType.Kin

                WL_CellDef.cellWidth = 85

            Case ("残金額")
                WL_CellDef.fieldSQL = ""
                WL_CellDef.fieldNm = "TARGET_ZAN_KIN"

                WL_CellDef.cellType = enmCellType.Kin

                WL_CellDef.cellWidth = 85

            Case ("備考")
                WL_CellDef.fieldSQL = "HB.BIKOU"
                WL_CellDef.fieldNm = "BIKOU"
                WL_CellDef.cellWidth = 150

            Case ("ﾏｰｸ")
                ' CHECK_MK 1 becomes ○ and anything else becomes ''. The alias keeps the name
                ' CHECK_MK for the converted text.
                WL_CellDef.fieldSQL = "(CASE HB.CHECK_MK WHEN 1 THEN '○' ELSE '' END) AS CHECK_MK"     '' 元SQLの1は文字型
                WL_CellDef.fieldNm = "CHECK_MK"
                WL_CellDef.cellWidth = 60

            Case ("受注No-行No")
                WL_CellDef.fieldSQL = " (CASE WHEN HB.JYU_NO <> '' THEN "
                WL_CellDef.fieldSQL &= "HB.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3) ELSE '' END) "
                WL_CellDef.fieldSQL &= "AS JYU_NO_LINE_NO"
                WL_CellDef.fieldNm = "JYU_NO_LINE_NO"
                WL_CellDef.cellType = enmCellType.RightTxt
                WL_CellDef.cellWidth = 100

            Case ("残数量")
                WL_CellDef.fieldSQL = ""
                WL_CellDef.fieldNm = "ZAN_SUR"
                WL_CellDef.cellType = enmCellType.Sur
                WL_CellDef.cellWidth = 85

            Case ("残員数")
                WL_CellDef.fieldSQL = ""
                WL_CellDef.fieldNm = "ZAN_INSU"
                WL_CellDef.cellType = enmCellType.Sur
                WL_CellDef.cellWidth = 85

            Case ("残重量")
                WL_CellDef.fieldSQL = ""
                WL_CellDef.fieldNm = "ZAN_JUR"
                WL_CellDef.cellType = enmCellType.Jur
                WL_CellDef.cellWidth = 85

            Case ("更新日")
                ' CONVERT style 111 formats the date as yyyy/mm/dd text in SQL, so this branch
                ' sets no date format, unlike the other date columns.
                WL_CellDef.fieldSQL = "CONVERT(VARCHAR,HB.CHG_YMD,111) AS CHG_YMD"
                WL_CellDef.fieldNm = "CHG_YMD"
                WL_CellDef.cellWidth = 84

            Case ("商品分類１名")
                ' The header comes from FK01.gstrHIN_BNR1. ISNULL returns an empty string, not a
                ' space, when HNB1 has no match. The same pattern repeats for HNB2 to HNB6.
                WL_CellDef.JpnNm = FK01.gstrHIN_BNR1
                WL_CellDef.fieldSQL = "ISNULL(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1"
                WL_CellDef.fieldNm = "HIN_BNR_NM1"
                WL_CellDef.cellWidth = 100


            Case ("商品分類２名")
                WL_CellDef.JpnNm = FK01.gstrHIN_BNR2
                WL_CellDef.fieldSQL = "ISNULL(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2"
                WL_CellDef.fieldNm = "HIN_BNR_NM2"
                WL_CellDef.cellWidth = 100


            Case ("商品分類３名")
                WL_CellDef.JpnNm = FK01.gstrHIN_BNR3
                WL_CellDef.fieldSQL = "ISNULL(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3"
                WL_CellDef.fieldNm = "HIN_BNR_NM3"
                WL_CellDef.cellWidth = 100


            Case ("商品分類４名")
                WL_CellDef.JpnNm = FK01.gstrHIN_BNR4
                WL_CellDef.fieldSQL = "ISNULL(HNB4.HIN_BNR_NM, '') AS HIN_BNR_NM4"
                WL_CellDef.fieldNm = "HIN_BNR_NM4"
                WL_CellDef.cellWidth = 100

            Case ("商品分類５名")
                WL_CellDef.JpnNm = FK01.gstrHIN_BNR5
                WL_CellDef.fieldSQL = "ISNULL(HNB5.HIN_BNR_NM, '') AS HIN_BNR_NM5"
                WL_CellDef.fieldNm = "HIN_BNR_NM5"
                WL_CellDef.cellWidth = 100

            Case ("商品分類６名")
                WL_CellDef.JpnNm = FK01.gstrHIN_BNR6
                WL_CellDef.fieldSQL = "ISNULL(HNB6.HIN_BNR_NM, '') AS HIN_BNR_NM6"
                WL_CellDef.fieldNm = "HIN_BNR_NM6"
                WL_CellDef.cellWidth = 100

            Case ("仕入先分類名")
                WL_CellDef.fieldSQL = "ISNULL(SKB.SIRSK_BNR_NM, ' ') AS SIRSK_BNR_NM"
                WL_CellDef.fieldNm = "SIRSK_BNR_NM"
                WL_CellDef.cellWidth = 110

            Case ("比重")
                ' A missing KS row gives the number 0, not a blank, so the Hijyu cell always
                ' receives a number.
                WL_CellDef.fieldSQL = "ISNULL(KS.HIJYU, 0) AS HIJYU"
                WL_CellDef.fieldNm = "HIJYU"
                WL_CellDef.cellType = enmCellType.Hijyu
                WL_CellDef.cellWidth = 85

            Case ("定尺長さ")
                ' HN.SUNPOU_4 is aliased TEIJYAKU so it does not collide with the SUNPOU_4 column
                ' that 長さ selects from HB.
                WL_CellDef.fieldSQL = "ISNULL(HN.SUNPOU_4, 0) AS TEIJYAKU"
                WL_CellDef.fieldNm = "TEIJYAKU"
                WL_CellDef.cellType = enmCellType.Sunpou
                WL_CellDef.cellWidth = 85

            Case ("LOT区分")
                ' LOT_FL 0 gives 通常商品. Any other value gives LOT商品, including NULL, because NULL =
                ' 0 is not true and so falls to ELSE. The alias reuses the name LOT_FL.
                WL_CellDef.fieldSQL = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品'　ELSE 'LOT商品' END) AS LOT_FL"     '' 全角文字　元sql そのまま 
                WL_CellDef.fieldNm = "LOT_FL"
                WL_CellDef.cellWidth = 80

            Case ("税区分")
                WL_CellDef.fieldSQL = "ISNULL(KZ.KAZEI_RM, ' ') AS KAZEI_RM"
                WL_CellDef.fieldNm = "KAZEI_RM"
                WL_CellDef.cellWidth = 80

            Case ("寸法１公差(＋)")
                ' Each dimension has a plus (_P) and minus (_N) tolerance column. The index 1 to 4
                ' matches SUNPOU_1 to SUNPOU_4, with 4 used for 長さ.
                WL_CellDef.fieldSQL = "HB.KOUSA_1_P"
                WL_CellDef.fieldNm = "KOUSA_1_P"
                WL_CellDef.cellType = enmCellType.Kousa
                WL_CellDef.cellWidth = 120

            Case ("寸法１公差(－)")
                WL_CellDef.fieldSQL = "HB.KOUSA_1_N"
                WL_CellDef.fieldNm = "KOUSA_1_N"
                WL_CellDef.cellType = enmCellType.Kousa
                WL_CellDef.cellWidth = 120

            Case ("寸法２公差(＋)")
                WL_CellDef.fieldSQL = "HB.KOUSA_2_P"
                WL_CellDef.fieldNm = "KOUSA_2_P"
                WL_CellDef.cellType = enmCellType.Kousa
                WL_CellDef.cellWidth = 120

            Case ("寸法２公差(－)")
                WL_CellDef.fieldSQL = "HB.KOUSA_2_N"
                WL_CellDef.fieldNm = "KOUSA_2_N"
                WL_CellDef.cellType = enmCellType.Kousa
                WL_CellDef.cellWidth = 120

            Case ("寸法３公差(＋)")
                WL_CellDef.fieldSQL = "HB.KOUSA_3_P"
                WL_CellDef.fieldNm = "KOUSA_3_P"
                WL_CellDef.cellType = enmCellType.Kousa
                WL_CellDef.cellWidth = 120


            Case ("寸法３公差(－)")
                WL_CellDef.fieldSQL = "HB.KOUSA_3_N"
                WL_CellDef.fieldNm = "KOUSA_3_N"
                WL_CellDef.cellType = enmCellType.Kousa
                WL_CellDef.cellWidth = 120

            Case ("長さ公差(＋)")
                WL_CellDef.fieldSQL = "HB.KOUSA_4_P"
                WL_CellDef.fieldNm = "KOUSA_4_P"
                WL_CellDef.cellType = enmCellType.Kousa
                WL_CellDef.cellWidth = 120

            Case ("長さ公差(－)")
                WL_CellDef.fieldSQL = "HB.KOUSA_4_N"
                WL_CellDef.fieldNm = "KOUSA_4_N"
                WL_CellDef.cellType = enmCellType.Kousa
                WL_CellDef.cellWidth = 120

            ' An empty caption makes a blank column with an empty header, so GetData can remove
            ' trailing blank columns. No SQL is set and no warning is shown.
            Case ("")
                WL_CellDef.JpnNm = ""
            ' An unknown caption shows a modal message, then processing continues. The returned
            ' def carries only the Initialize defaults plus ID and JpnNm set to the caption.
            Case Else
                MessageBox.Show(PI_KoumokuID & "は定義されていません")
        End Select

        ' The result is returned by assigning to the function name, so every branch, including
        ' Case Else, reaches this single exit.
        MakeCellDef = WL_CellDef

    End Function
End Module
