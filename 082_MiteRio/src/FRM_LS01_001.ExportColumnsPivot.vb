' Fills the shared list FK12.gusrFK12_ColPivt with the column definitions for the pivot-table
' export. The list is replaced with a new one before anything is added, so calling the routine
' again rebuilds it rather than appending to old entries. Each entry has four parts: a header
' label (JpnColNm), a SQL select-list fragment (SqlColNm), the result-set column name (SaveColNm)
' and an Excel cell type. Numeric entries may also carry a display format and a SyosuKeta digit
' count. Entries are added in a fixed order, and several depend on a feature switch, a module
' setting or a non-empty user-defined label, so the count and positions of columns change with
' configuration. The fragments refer to table aliases such as HH, HB, SK, HN, KS and HS, and
' whatever statement they are placed into has to supply all of those aliases.
Option Strict Off
Option Explicit On

Imports VBFCShareLib.VBFCShareModule
Imports VBReport.CellReportCls
Imports System.Math

Partial Public Class FRM_LS01_001
    Inherits FRM_COM01_001

    '*********************************************************************************
    '機能：ピボットテーブル用のエクスポート列設定　配列に格納
    '
    '引数：なし
    '
    '戻値：なし
    '*********************************************************************************
    Private Sub SubSetExportCol_Pivt()
        'ピボットテーブル用の列設定　開始*****************************************************
        FK12.gusrFK12_ColPivt = New List(Of FK12.gtypExpCol)
        ' Every definition is filled in this one variable and then passed to Add. Writing New
        ' before filling an entry starts it from default field values, so the entry does not carry
        ' over values from the one before it.
        Dim uNewCol As FK12.gtypExpCol
        'キー項目************************************************************************
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "発注データNo"
        ' A bare column reference keeps its own name in the result set, so SaveColNm here is just
        ' the column name. Computed fragments further down end in an AS alias, and their SaveColNm
        ' repeats that alias exactly.
        uNewCol.SqlColNm = "HH.HDATA_NO "
        uNewCol.SaveColNm = "HDATA_NO"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "発注No"
        uNewCol.SqlColNm = "HH.HTU_NO "
        uNewCol.SaveColNm = "HTU_NO"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '仕入先コード・仕入先略名---------------------------------------------------
        uNewCol = New FK12.gtypExpCol
        '範囲１
        uNewCol.JpnColNm = "仕入先コード・仕入先略名"
        ' Code and short name are joined with a single space into one text value, e.g. code 'S01'
        ' and name 'ABC' become 'S01 ABC'.
        uNewCol.SqlColNm = "(HH.SIRSK_CD + ' ' + SK.SIRSK_RM) AS SIRSK_CD_RM "
        uNewCol.SaveColNm = "SIRSK_CD_RM"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '仕入先分類コード・仕入先分類名-------------------------------------------
        uNewCol = New FK12.gtypExpCol
        '範囲１
        uNewCol.JpnColNm = "仕入先分類コード・仕入先分類略名"
        ' IsNull turns a missing classification name into an empty string. Without it, the +
        ' concatenation would give NULL when no SKB row matches. With it, the result is still the
        ' code followed by a space.
        uNewCol.SqlColNm = "(SK.SIRSK_BNR_CD + ' '  + IsNull(SKB.SIRSK_BNR_NM, '')) AS SIRSK_BNR_CD_RM "
        uNewCol.SaveColNm = "SIRSK_BNR_CD_RM"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "状況"
        ' The numbers are joined into the SQL text, so the fragment reads WHEN 0 ... WHEN 1 ...
        ' ELSE. State 0 shows as 見積 and state 1 as 発注. Any other value, 2 or higher included,
        ' falls to the ELSE branch and shows as 失注.
        uNewCol.SqlColNm = "CASE HH.HTU_STATE WHEN " & 0 & " THEN '見積' " & _
            "WHEN " & 1 & " THEN '発注' ELSE '失注' END AS HTU_STATE "
        uNewCol.SaveColNm = "HTU_STATE"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        ' The JYU_NO column is added only when FK01.gkinoHTU_USE_JYUNO is True. When it is left
        ' out, every later entry moves up one position in the list.
        If FK01.gkinoHTU_USE_JYUNO = True Then
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "受注No"
            uNewCol.SqlColNm = "HH.JYU_NO "
            uNewCol.SaveColNm = "JYU_NO"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '決算年月日--------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "決算年月日"
        ' The settlement date is exported as the stored value with no conversion, typed as text.
        uNewCol.SqlColNm = "HH.SETL_YMD "
        uNewCol.SaveColNm = "SETL_YMD"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '発注年月日
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "発注年月"
        ' CONVERT to CHAR(6) keeps the first six characters of DEN_YMD. For a value stored as
        ' yyyymmdd this gives yyyymm, which the alias DEN_YM exposes as a separate month column.
        uNewCol.SqlColNm = "CONVERT(CHAR(6), HH.DEN_YMD) AS DEN_YM "
        uNewCol.SaveColNm = "DEN_YM"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "発注日"
        ' The full order date goes out next to the six-character month from the entry before it.
        ' Both columns are read from the same HH.DEN_YMD.
        uNewCol.SqlColNm = "HH.DEN_YMD "
        uNewCol.SaveColNm = "DEN_YMD"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)


        '納期年月を追加-------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "納期年月"
        ' Same six-character truncation as the order month, applied to the header due date and
        ' aliased NOUKI_YM. The following entry exports the full NOUKI_YMD.
        uNewCol.SqlColNm = "CONVERT(CHAR(6), HH.NOUKI_YMD) AS NOUKI_YM "
        uNewCol.SaveColNm = "NOUKI_YM"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "納入期日"
        uNewCol.SqlColNm = "HH.NOUKI_YMD "
        uNewCol.SaveColNm = "NOUKI_YMD"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)


        ' The district column, and with it the only use of alias TI, is added only when
        ' FK01.gkinoHTU_USE_TIKU is True.
        If FK01.gkinoHTU_USE_TIKU = True Then
            '地区コード---------------------------------------
            uNewCol = New FK12.gtypExpCol
            '範囲１
            uNewCol.JpnColNm = "地区コード・地区名"
            ' The district name is wrapped in IsNull, so a district code with no matching TI row
            ' still exports as the code plus a trailing space.
            uNewCol.SqlColNm = "(HH.TIKU_CD + ' ' + IsNull(TI.TIKU_NM, '')) AS TIKU_CD_NM "
            uNewCol.SaveColNm = "TIKU_CD_NM"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)

        End If


        '営業担当コード--------------------------------------------
        uNewCol = New FK12.gtypExpCol
        '範囲１
        uNewCol.JpnColNm = "営業担当コード・担当略名"
        ' The sales rep, section and office columns follow the same code + space + IsNull(name,
        ' '') pattern, joined through aliases TN, BK and JG.
        uNewCol.SqlColNm = "(HH.TAN_CD + ' ' + IsNull(TN.TAN_RM, '')) AS TAN_CD_RM "
        uNewCol.SaveColNm = "TAN_CD_RM"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)


        '部課コード----------------------------------------------
        uNewCol = New FK12.gtypExpCol
        '範囲１
        uNewCol.JpnColNm = "部課コード・部課略名"
        uNewCol.SqlColNm = "(HH.BUKA_CD + ' ' + IsNull(BK.BUKA_RM, '')) AS BUKA_CD_RM "
        uNewCol.SaveColNm = "BUKA_CD_RM"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)


        '事業所コード--------------------------------------------
        uNewCol = New FK12.gtypExpCol
        '範囲１
        uNewCol.JpnColNm = "事業所コード・事業所略名"
        uNewCol.SqlColNm = "(HH.JIGYOU_CD + ' ' + IsNull(JG.JIGYOU_RM, '')) AS JIGYOU_CD_RM "
        uNewCol.SaveColNm = "JIGYOU_CD_RM"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '直送先コード
        If FK01.gkinoHTU_USE_CHOKUSOSAKI = True Then
            '直送先コード
            uNewCol = New FK12.gtypExpCol
            '範囲１
            uNewCol.JpnColNm = "直送先コード・略名"
            ' The direct-delivery destination, through alias CS, is included only when
            ' FK01.gkinoHTU_USE_CHOKUSOSAKI is True.
            uNewCol.SqlColNm = "(HH.CHOKUSO_CD + ' ' + IsNull(CS.CHOKUSO_RM, '')) AS CHOKUSO_CD_RM "
            uNewCol.SaveColNm = "CHOKUSO_CD_RM"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '加工伝票区分
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "加工伝票区分"
        ' A KAKOU_FL value of 1 is labelled 加工仕入伝票. Any other value, 0 and NULL included, falls to
        ' ELSE and is labelled 通常仕入伝票.
        uNewCol.SqlColNm = "(CASE HH.KAKOU_FL WHEN 1 THEN '加工仕入伝票' ELSE '通常仕入伝票' END) AS KAKOU_FL_NM "
        uNewCol.SaveColNm = "KAKOU_FL_NM"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        ' This switch is checked against the enumeration value FKDef.genmKyokaKbn.Ari, not against
        ' True like the gkino switches above.
        If FK01.gunyUSE_KENMEI = FKDef.genmKyokaKbn.Ari Then
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "件名"
            uNewCol.SqlColNm = "HH.KENMEI "
            uNewCol.SaveColNm = "KENMEI"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '摘要コード・摘要１・摘要２-------------------------------------
        If FK01.gkinoHTU_USE_TEKIYOU = True Then
            uNewCol = New FK12.gtypExpCol
            '範囲１
            uNewCol.JpnColNm = "摘要コード・摘要１・摘要２"
            ' The code is followed by a space, then both description fields with no separator
            ' between them. For example, 'T1', 'AB' and 'CD' give 'T1 ABCD'.
            uNewCol.SqlColNm = "(HH.TEKI_CD + ' ' + HH.TEKI_NM1 + HH.TEKI_NM2) AS TEKI_CD_1_2 "
            uNewCol.SaveColNm = "TEKI_CD_1_2"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "現掛区分"
        ' GENKAKE_FL = 2 is labelled 現金 and every other value is labelled 掛. The alias keeps the
        ' source column name, so the exported GENKAKE_FL column holds this text, not the stored
        ' number.
        uNewCol.SqlColNm = "(CASE HH.GENKAKE_FL WHEN " & 2 & " THEN '現金' " & _
            "ELSE '掛' END) AS GENKAKE_FL "
        uNewCol.SaveColNm = "GENKAKE_FL"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        uNewCol = New FK12.gtypExpCol
        '範囲１
        uNewCol.JpnColNm = "伝区・伝区略称"
        ' From this entry on, most fragments read detail columns through alias HB. The entries
        ' above read header columns through HH.
        uNewCol.SqlColNm = "(HB.DENKU_CD + ' ' + DN.DENKU_RM) AS DENKU_CD_NM "
        uNewCol.SaveColNm = "DENKU_CD_NM"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "入荷区分"
        ' NYUUKA_FL is exported as the raw value in a general-format cell and is not decoded into
        ' text by a CASE.
        uNewCol.SqlColNm = "HB.NYUUKA_FL "
        uNewCol.SaveColNm = "NYUUKA_FL"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        FK12.gusrFK12_ColPivt.Add(uNewCol)


        '倉庫コード・倉庫メモ
        If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
            uNewCol = New FK12.gtypExpCol
            '範囲１
            uNewCol.JpnColNm = "倉庫コード・倉庫略名"
            ' The warehouse column uses alias SO. It is added only when FK01.gunyUSE_SOUKO equals
            ' Ari. The warehouse-kind column at the end of the list also reads SO.
            uNewCol.SqlColNm = "(HB.SOUKO_CD + ' ' + IsNull(SO.SOUKO_RM, '')) AS SOUKO_CD_RM "
            uNewCol.SaveColNm = "SOUKO_CD_RM"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '商品コード・商品名-------------------------------------------
        uNewCol = New FK12.gtypExpCol
        '範囲１
        uNewCol.JpnColNm = "商品コード・商品略名"
        ' Product code and short name from HN are joined into one label, like the supplier column.
        uNewCol.SqlColNm = "(HB.HIN_CD + ' '  + HN.HIN_RM) AS HIN_CD_RM "
        uNewCol.SaveColNm = "HIN_CD_RM"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)


        '規格カナ----------------------------------------------
        uNewCol = New FK12.gtypExpCol
        ' The header text comes from gstrKIKAKU_TITLE rather than a fixed label, so the column
        ' title follows that setting.
        uNewCol.JpnColNm = gstrKIKAKU_TITLE
        uNewCol.SqlColNm = "HB.KIKAKU "
        uNewCol.SaveColNm = "KIKAKU"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)


        '商品分類１コード・商品分類１名---------------------------------------
        uNewCol = New FK12.gtypExpCol
        ' The header is built from the configurable classification name. If gstrHIN_BNR1 holds X,
        ' the header becomes 'Xｺｰﾄﾞ・X名'.
        uNewCol.JpnColNm = gstrHIN_BNR1 & "ｺｰﾄﾞ・" & gstrHIN_BNR1 & "名"
        ' Each of the six product classification levels joins its own alias, HNB1 through HNB6,
        ' and has its own numbered SaveColNm. A new level therefore needs a new alias in the query
        ' as well as a new entry here.
        uNewCol.SqlColNm = "(HN.HIN_BNR_CD1 + ' ' + IsNull(HNB1.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM1 "
        uNewCol.SaveColNm = "HIN_BNR_CD_NM1"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '商品分類２コード・商品分類２名-----------------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = gstrHIN_BNR2 & "ｺｰﾄﾞ・" & gstrHIN_BNR2 & "名"
        uNewCol.SqlColNm = "(HN.HIN_BNR_CD2 + ' ' + IsNull(HNB2.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM2 "
        uNewCol.SaveColNm = "HIN_BNR_CD_NM2"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = gstrHIN_BNR3 & "ｺｰﾄﾞ・" & gstrHIN_BNR3 & "名"
        uNewCol.SqlColNm = "(HN.HIN_BNR_CD3 + ' ' + IsNull(HNB3.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM3 "
        uNewCol.SaveColNm = "HIN_BNR_CD_NM3"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = gstrHIN_BNR4 & "ｺｰﾄﾞ・" & gstrHIN_BNR4 & "名"
        uNewCol.SqlColNm = "(HN.HIN_BNR_CD4 + ' ' + IsNull(HNB4.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM4 "
        uNewCol.SaveColNm = "HIN_BNR_CD_NM4"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = gstrHIN_BNR5 & "ｺｰﾄﾞ・" & gstrHIN_BNR5 & "名"
        uNewCol.SqlColNm = "(HN.HIN_BNR_CD5 + ' ' + IsNull(HNB5.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM5 "
        uNewCol.SaveColNm = "HIN_BNR_CD_NM5"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = gstrHIN_BNR6 & "ｺｰﾄﾞ・" & gstrHIN_BNR6 & "名"
        uNewCol.SqlColNm = "(HN.HIN_BNR_CD6 + ' ' + IsNull(HNB6.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM6 "
        uNewCol.SaveColNm = "HIN_BNR_CD_NM6"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '商品種別コード・商品種別名-----------------------------------------------
        uNewCol = New FK12.gtypExpCol
        '範囲１
        uNewCol.JpnColNm = "商品種別ｺｰﾄﾞ・商品種別略名"
        ' The product type code is taken from the detail row HB, while its name comes from alias
        ' HNS.
        uNewCol.SqlColNm = "(HB.HIN_SYU_CD + ' ' + IsNull(HNS.HIN_SYU_RM, '')) AS HIN_SYU_CD_RM "
        uNewCol.SaveColNm = "HIN_SYU_CD_RM"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        uNewCol = New FK12.gtypExpCol
        '範囲１
        uNewCol.JpnColNm = "課税区分ｺｰﾄﾞ・消費税等率"
        ' A blank KAZEI_CD gives an empty rate part, so the result is the empty code plus one
        ' space. Otherwise ZEIRIT is converted to CHAR(3) and appended, e.g. code '1' with rate 10
        ' gives '1 10 '.
        uNewCol.SqlColNm = "(HB.KAZEI_CD + ' ' + " & _
                           "(CASE HB.KAZEI_CD " & _
                           "WHEN '' THEN '' " & _
                                   "ELSE " & _
                                    "CONVERT(CHAR(3), HB.ZEIRIT) END)) AS KAZEI_CD_RIT "
        uNewCol.SaveColNm = "KAZEI_CD_RIT"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '寸法１-----------------------
        uNewCol.JpnColNm = "寸法１"
        ' Dimension columns are general-format numbers that share gstrFmtSunpouSyosuDisp and a
        ' SyosuKeta of 2. The tolerance columns below use 3, and the specific gravity and unit
        ' weight columns use 6.
        uNewCol.SqlColNm = "HB.SUNPOU_1 "
        uNewCol.SaveColNm = "SUNPOU_1"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = gstrFmtSunpouSyosuDisp
        uNewCol.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '寸法２-----------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "寸法２"
        uNewCol.SqlColNm = "HB.SUNPOU_2 "
        uNewCol.SaveColNm = "SUNPOU_2"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = gstrFmtSunpouSyosuDisp
        uNewCol.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        ' The third dimension is exported only when gunyUSE_SUNPOU_3 is non-zero.
        If gunyUSE_SUNPOU_3 <> 0 Then
            '寸法３-----------------------
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "寸法３"
            uNewCol.SqlColNm = "HB.SUNPOU_3 "
            uNewCol.SaveColNm = "SUNPOU_3"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            uNewCol.FormatStr = gstrFmtSunpouSyosuDisp
            uNewCol.SyosuKeta = 2
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '長さ-----------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "長さ"
        ' The column labelled 長さ reads HB.SUNPOU_4, the fourth dimension field of the detail row.
        uNewCol.SqlColNm = "HB.SUNPOU_4 "
        uNewCol.SaveColNm = "SUNPOU_4"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = gstrFmtSunpouSyosuDisp
        uNewCol.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        ' Tolerance columns 1 and 2, plus and minus, are added only when gunyUSE_KOUSA is
        ' non-zero. They are formatted with gstrFmtKousaSyosuDisp.
        If gunyUSE_KOUSA <> 0 Then
            '公差１(＋)-----------------------
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "公差１(＋)"
            uNewCol.SqlColNm = "HB.KOUSA_1_P "
            uNewCol.SaveColNm = "KOUSA_1_P"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            uNewCol.FormatStr = gstrFmtKousaSyosuDisp
            uNewCol.SyosuKeta = 3
            FK12.gusrFK12_ColPivt.Add(uNewCol)

            '公差１(－)-----------------------
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "公差１(－)"
            uNewCol.SqlColNm = "HB.KOUSA_1_N "
            uNewCol.SaveColNm = "KOUSA_1_N"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            uNewCol.FormatStr = gstrFmtKousaSyosuDisp
            uNewCol.SyosuKeta = 3
            FK12.gusrFK12_ColPivt.Add(uNewCol)

            '公差２(＋)-----------------------
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "公差２(＋)"
            uNewCol.SqlColNm = "HB.KOUSA_2_P "
            uNewCol.SaveColNm = "KOUSA_2_P"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            uNewCol.FormatStr = gstrFmtKousaSyosuDisp
            uNewCol.SyosuKeta = 3
            FK12.gusrFK12_ColPivt.Add(uNewCol)

            '公差２(－)-----------------------
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "公差２(－)"
            uNewCol.SqlColNm = "HB.KOUSA_2_N "
            uNewCol.SaveColNm = "KOUSA_2_N"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            uNewCol.FormatStr = gstrFmtKousaSyosuDisp
            uNewCol.SyosuKeta = 3
            FK12.gusrFK12_ColPivt.Add(uNewCol)

            ' The tolerance 3 pair is nested, so it needs both gunyUSE_KOUSA and gunyUSE_SUNPOU_3
            ' to be non-zero. With tolerances on and the third dimension off, four tolerance
            ' columns are added here instead of six.
            If gunyUSE_SUNPOU_3 <> 0 Then
                '公差３(＋)-----------------------
                uNewCol = New FK12.gtypExpCol
                uNewCol.JpnColNm = "公差３(＋)"
                uNewCol.SqlColNm = "HB.KOUSA_3_P "
                uNewCol.SaveColNm = "KOUSA_3_P"
                uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
                uNewCol.FormatStr = gstrFmtKousaSyosuDisp
                uNewCol.SyosuKeta = 3
                FK12.gusrFK12_ColPivt.Add(uNewCol)

                '公差３(－)-----------------------
                uNewCol = New FK12.gtypExpCol
                uNewCol.JpnColNm = "公差３(－)"
                uNewCol.SqlColNm = "HB.KOUSA_3_N "
                uNewCol.SaveColNm = "KOUSA_3_N"
                uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
                uNewCol.FormatStr = gstrFmtKousaSyosuDisp
                uNewCol.SyosuKeta = 3
                FK12.gusrFK12_ColPivt.Add(uNewCol)
            End If
        End If

        '長さ公差(＋)-----------------------
        uNewCol = New FK12.gtypExpCol
        ' The length tolerance pair sits outside the gunyUSE_KOUSA block, so it is exported even
        ' when that setting is 0.
        uNewCol.JpnColNm = "長さ公差(＋)"
        uNewCol.SqlColNm = "HB.KOUSA_4_P "
        uNewCol.SaveColNm = "KOUSA_4_P"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = gstrFmtKousaSyosuDisp
        uNewCol.SyosuKeta = 3
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '長さ公差(－)-----------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "長さ公差(－)"
        uNewCol.SqlColNm = "HB.KOUSA_4_N "
        uNewCol.SaveColNm = "KOUSA_4_N"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = gstrFmtKousaSyosuDisp
        uNewCol.SyosuKeta = 3
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '比重
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "比重"
        ' Specific gravity comes from alias KS and is shown with gstrFmtHijyuSyosuDisp and
        ' SyosuKeta 6.
        uNewCol.SqlColNm = "KS.HIJYU "
        uNewCol.SaveColNm = "HIJYU"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = gstrFmtHijyuSyosuDisp
        uNewCol.SyosuKeta = 6
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '定尺長さ-----------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "定尺長さ"
        ' The standard length reads the product master's SUNPOU_4. The alias TEIJYAKU keeps it
        ' from colliding with HB.SUNPOU_4, which is already exported under the name SUNPOU_4.
        uNewCol.SqlColNm = "HN.SUNPOU_4 AS TEIJYAKU "
        uNewCol.SaveColNm = "TEIJYAKU"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = gstrFmtSunpouSyosuDisp
        uNewCol.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "LOT区分"
        ' A LOT_FL of 0 is labelled 通常商品 and every other value LOT商品. The alias reuses the column
        ' name, so the exported LOT_FL is text.
        uNewCol.SqlColNm = "(CASE WHEN HN.LOT_FL=0 THEN '通常商品'　ELSE 'LOT商品' END) AS LOT_FL"
        uNewCol.SaveColNm = "LOT_FL"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '員数-----------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "員数"
        uNewCol.SqlColNm = "HB.INSU "
        uNewCol.SaveColNm = "INSU"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = gstrFmtSurSyosuDisp
        ' The digit count comes from the setting gKetaSUR_SYOSU_DISP, not a fixed number. The
        ' remaining-count column uses the same setting, so the two columns always show the same
        ' precision.
        uNewCol.SyosuKeta = gKetaSUR_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '残員数
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "残員数"
        ' The remaining count is the ordered INSU minus HS.SIR_INSU, with a missing HS value
        ' treated as 0. INSU 10 with SIR_INSU 4 gives 6, and with no HS value gives 10.
        uNewCol.SqlColNm = "(HB.INSU - ISNULL(HS.SIR_INSU,0)) AS ZAN_INSU "
        uNewCol.SaveColNm = "ZAN_INSU"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = gstrFmtSurSyosuDisp
        uNewCol.SyosuKeta = gKetaSUR_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '重量-----------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "重量"
        uNewCol.SqlColNm = "HB.JUR "
        uNewCol.SaveColNm = "JUR"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = gstrFmtJurSyosuDisp
        uNewCol.SyosuKeta = gKetaJUR_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '残重量
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "残重量"
        ' The remaining weight follows the same rule: JUR 50 with SIR_JUR 20 gives 30, and with no
        ' HS value the full 50.
        uNewCol.SqlColNm = "(HB.JUR - ISNULL(HS.SIR_JUR,0)) AS ZAN_JUR "
        uNewCol.SaveColNm = "ZAN_JUR"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = gstrFmtJurSyosuDisp
        uNewCol.SyosuKeta = gKetaJUR_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(uNewCol)


        '単位重量-----------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "単位重量"
        uNewCol.SqlColNm = "HB.TANI_JUR "
        uNewCol.SaveColNm = "TANI_JUR"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = gstrFmtTaniJurSyosuDisp
        ' The unit weight has its own format string, gstrFmtTaniJurSyosuDisp, and a fixed
        ' SyosuKeta of 6, unlike the weight columns, which use gKetaJUR_SYOSU_DISP.
        uNewCol.SyosuKeta = 6
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '員数単位名-----------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "員数単位名"
        uNewCol.SqlColNm = "HB.SUR_TANI_NM "
        uNewCol.SaveColNm = "SUR_TANI_NM"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '直送区分----------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "直送区分"
        ' CHOKUSO_FL goes out as the stored value in a general cell, with no CASE mapping.
        uNewCol.SqlColNm = "HB.CHOKUSO_FL "
        uNewCol.SaveColNm = "CHOKUSO_FL"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "原単価区分"
        ' Rows whose product code is 'ZEIKIN' get an empty cost-price class. Every other row
        ' exports HB.G_TANKA_KBN. The alias follows END directly, without AS, which SQL accepts.
        uNewCol.SqlColNm = "CASE HB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE HB.G_TANKA_KBN END G_TANKA_KBN  "
        uNewCol.SaveColNm = "G_TANKA_KBN"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '単価-----------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "単価"
        uNewCol.SqlColNm = "HB.TANKA "
        uNewCol.SaveColNm = "TANKA"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = gstrFmtTankaSyosuDisp
        ' The unit price takes both its format and its digit count from the tanka settings, so
        ' changing the precision of displayed prices changes this column.
        uNewCol.SyosuKeta = gKetaTANKA_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '金額-----------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "金額"
        uNewCol.SqlColNm = " HB.KIN "
        uNewCol.SaveColNm = "KIN"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' Amount columns use the fixed pattern '#,##0' and set no SyosuKeta. A value of 1234567
        ' displays as 1,234,567, and any fraction is not shown.
        uNewCol.FormatStr = "#,##0"    'フォーマットの設定
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '残金額
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "残金額"
        ' The remaining amount is KIN scaled by the unreceived share of SUR. With KIN 1000, SUR 10
        ' and SIR_SUR 4, it is 1000 * 6 / 10 = 600. The multiplication comes before the division,
        ' so integer arithmetic does not reduce 6 / 10 to 0 first. The WHEN 0 branch avoids
        ' dividing by a zero SUR.
        uNewCol.SqlColNm = "CASE HB.SUR WHEN 0 THEN 0 " & _
                           "ELSE (HB.KIN * (HB.SUR - ISNULL(HS.SIR_SUR,0)) / HB.SUR) END AS ZAN_KIN "
        uNewCol.SaveColNm = "ZAN_KIN"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = "#,##0"    'フォーマットの設定
        FK12.gusrFK12_ColPivt.Add(uNewCol)


        '税抜金額-----------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "税抜金額"
        uNewCol.SqlColNm = " HB.ZEIOFF "
        uNewCol.SaveColNm = "ZEIOFF"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = "#,##0"    'フォーマットの設定
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '消費税-----------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "明細消費税"
        uNewCol.SqlColNm = " HB.ZEI "
        uNewCol.SaveColNm = "ZEI"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = "#,##0"    'フォーマットの設定
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '税込金額-----------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "税込金額"
        ' The tax-inclusive amount is computed in the query as ZEIOFF + ZEI, e.g. 1000 + 100 =
        ' 1100, rather than read from a stored column.
        uNewCol.SqlColNm = " (HB.ZEIOFF + HB.ZEI) AS ZEIKOMI "
        uNewCol.SaveColNm = "ZEIKOMI"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = "#,##0"    'フォーマットの設定
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "一括消費税"
        ' The lump-sum tax is exported next to the per-line tax and has the same '#,##0' format.
        uNewCol.SqlColNm = "HB.IKKATUZEI "
        uNewCol.SaveColNm = "IKKATUZEI"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        uNewCol.FormatStr = "#,##0"    'フォーマットの設定
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '納期年月を追加
        If gkinoHTU_USE_NOUKIMEISAI = True Then
            ' Detail-level due dates are added only when gkinoHTU_USE_NOUKIMEISAI is True. The
            ' MEI_ aliases keep them apart from the header's NOUKI_YM and NOUKI_YMD, which are
            ' already in the list.
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "明細納期年月"
            uNewCol.SqlColNm = "CONVERT(CHAR(6), HB.NOUKI_YMD) AS MEI_NOUKI_YM "
            uNewCol.SaveColNm = "MEI_NOUKI_YM"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)

            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "明細納期"
            ' The alias is needed because the bare column would come back as NOUKI_YMD, the same
            ' name as the header due date exported earlier.
            uNewCol.SqlColNm = "HB.NOUKI_YMD AS MEI_NOUKI_YMD "
            uNewCol.SaveColNm = "MEI_NOUKI_YMD"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '備考-----------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "備考"
        ' Remarks, mark and input person are taken from the detail row HB and exported as text.
        uNewCol.SqlColNm = "HB.BIKOU "
        uNewCol.SaveColNm = "BIKOU"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        'マーク---------------------------------------
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "マーク"
        uNewCol.SqlColNm = "HB.CHECK_MK "
        uNewCol.SaveColNm = "CHECK_MK"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        '入力担当者コード
        uNewCol = New FK12.gtypExpCol
        uNewCol.JpnColNm = "入力担当者コード"
        uNewCol.SqlColNm = "HB.INPMAN "
        uNewCol.SaveColNm = "INPMAN"
        uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(uNewCol)

        'ユーザー任意項目設定--------------------------------------------------
        '●仕入先
        '仕入先区分１-----------------------------------------------------
        If gstrSIRSK_KBN1 <> "" Then
            ' Each user-defined supplier category is added only when its label setting is
            ' non-empty. The header is prefixed with '仕入先区分.', so a label X gives '仕入先区分.X'. A
            ' blank label drops that column, and the later ones move up.
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "仕入先区分." & gstrSIRSK_KBN1
            uNewCol.SqlColNm = "SK.SIRSK_KBN1 "
            uNewCol.SaveColNm = "SIRSK_KBN1"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '仕入先区分２-----------------------------------------------------
        If gstrSIRSK_KBN2 <> "" Then
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "仕入先区分." & gstrSIRSK_KBN2
            uNewCol.SqlColNm = "SK.SIRSK_KBN2 "
            uNewCol.SaveColNm = "SIRSK_KBN2"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '仕入先区分３-----------------------------------------------------
        If gstrSIRSK_KBN3 <> "" Then
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "仕入先区分." & gstrSIRSK_KBN3
            uNewCol.SqlColNm = "SK.SIRSK_KBN3 "
            uNewCol.SaveColNm = "SIRSK_KBN3"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '仕入先区分４-----------------------------------------------------
        If gstrSIRSK_KBN4 <> "" Then
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "仕入先区分." & gstrSIRSK_KBN4
            uNewCol.SqlColNm = "SK.SIRSK_KBN4 "
            uNewCol.SaveColNm = "SIRSK_KBN4"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '仕入先区分５-----------------------------------------------------
        If gstrSIRSK_KBN5 <> "" Then
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "仕入先区分." & gstrSIRSK_KBN5
            uNewCol.SqlColNm = "SK.SIRSK_KBN5 "
            uNewCol.SaveColNm = "SIRSK_KBN5"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '●商品
        '商品区分１-----------------------------------------------------
        If gstrHIN_KBN1 <> "" Then
            ' The product categories follow the same rule, with the prefix '商品区分.' and columns
            ' read from the product alias HN.
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "商品区分." & gstrHIN_KBN1
            uNewCol.SqlColNm = "HN.HIN_KBN1 "
            uNewCol.SaveColNm = "HIN_KBN1"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '商品区分２-----------------------------------------------------
        If gstrHIN_KBN2 <> "" Then
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "商品区分." & gstrHIN_KBN2
            uNewCol.SqlColNm = "HN.HIN_KBN2 "
            uNewCol.SaveColNm = "HIN_KBN2"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '商品区分３-----------------------------------------------------
        If gstrHIN_KBN3 <> "" Then
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "商品区分." & gstrHIN_KBN3
            uNewCol.SqlColNm = "HN.HIN_KBN3 "
            uNewCol.SaveColNm = "HIN_KBN3"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '商品区分４-----------------------------------------------------
        If gstrHIN_KBN4 <> "" Then
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "商品区分." & gstrHIN_KBN4
            uNewCol.SqlColNm = "HN.HIN_KBN4 "
            uNewCol.SaveColNm = "HIN_KBN4"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        '商品区分５-----------------------------------------------------
        If gstrHIN_KBN5 <> "" Then
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "商品区分." & gstrHIN_KBN5
            uNewCol.SqlColNm = "HN.HIN_KBN5 "
            uNewCol.SaveColNm = "HIN_KBN5"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        'ユーザー任意項目設定 　ここまで-------------------------------------------------

        '●倉庫
        '倉庫種別
        If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
            ' The warehouse kind is added under the same warehouse setting that controls the SO
            ' warehouse column above.
            uNewCol = New FK12.gtypExpCol
            uNewCol.JpnColNm = "倉庫区分名"
            ' SOUKO_KBN 0, 1 and 2 map to 直送, 自社 and 預け. Any other value, NULL included, gives an
            ' empty string.
            uNewCol.SqlColNm = "CASE SO.SOUKO_KBN WHEN 0 THEN '直送' WHEN 1 THEN '自社' WHEN 2 THEN '預け' ELSE '' END AS SOUKO_KBN "
            uNewCol.SaveColNm = "SOUKO_KBN"
            uNewCol.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(uNewCol)
        End If

        'ピボットテーブル用の列設定　ここまで*************************************************
    End Sub

End Class
