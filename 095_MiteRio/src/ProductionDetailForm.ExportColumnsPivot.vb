Option Strict On
Option Explicit On

Imports myEnum

Partial Public Class ProductionDetailForm
    Inherits FRM_COM01_001

#Region "Collection系データ処理 "
    ''' <summary>
    ''' Rebuilds the global pivot column list from scratch on every call, replacing any earlier
    ''' list. The order of the Add calls is the output column order. The optional blocks (size 3,
    ''' LOT and the item classes) are skipped entirely when switched off, so every later column
    ''' shifts left. Anything that addresses these columns by position must allow for that.
    ''' </summary>
    Private Sub SubSetExportCol_Pivt()

        'ピボット用出力項目設定
        '   カラムの順序の指定(1からの連番)

        'グローバルインスタンス　（出力項目クラス）
        FK12.gusrFK12_ColPivt = New List(Of FK12.gtypExpCol)

        '-----------------------------------------------------------------------
        '表示　出力データ項目設定
        '   出力順にSET　追加出力するカラムの 　日本語列名，SQL用SELECT内容 をSETし
        '　コレクションへ追加
        '------------------------------------------------------------------------
        Dim Col As FK12.gtypExpCol
        '生産データNo
        Col = New FK12.gtypExpCol
        ' Every entry sets the same fields in turn: the header text, the SELECT fragment, the
        ' result column name and the Excel data type. A fresh instance is created before each
        ' entry, so no value set for an earlier column, such as FormatStr or SyosuKeta, carries
        ' over into this one. The instance is added at the end of each block, after all its fields
        ' are set.
        Col.JpnColNm = "生産データNo"
        ' A bare column with no AS comes back under its own name, here DATA_NO. The expressions
        ' further down use AS so that the result column carries the SaveColNm name.
        Col.SqlColNm = "H.DATA_NO "
        ' For a bare column, SaveColNm has to equal the database column name itself, because
        ' nothing in the fragment renames it. For an aliased column it has to equal the AS name.
        ' Keep the two identical when changing either.
        Col.SaveColNm = "DATA_NO"
        ' Identifier and code columns are marked xlText and set neither FormatStr nor SyosuKeta.
        ' In this list, those two fields are set only on xlGeneral columns.
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        ' Add appends to the end, so DATA_NO is always position 1. Positions after the first
        ' optional block depend on settings. DEN_YMD is 17th with size 3 and LOT both off, 18th
        ' with only size 3 on, 19th with only LOT on, and 20th with both on.
        FK12.gusrFK12_ColPivt.Add(Col)

        '生産伝票No
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "生産伝票No"
        Col.SqlColNm = "H.DEN_NO "
        Col.SaveColNm = "DEN_NO"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '受注No
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "受注No"
        ' JYU_NO completes the three leading number columns. All three come straight from H, with
        ' no lookup alias and no AS clause.
        Col.SqlColNm = "H.JYU_NO "
        Col.SaveColNm = "JYU_NO"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '完成品コード・完成品名
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成品コード・完成品略名"
        ' H, KanHN, KanSO, TN, BK, JG, B, HN, HNS, SK, SO_K and KanHNB1 to KanHNB6 are table
        ' aliases. The query these expressions are placed into must define every one of them.
        Col.SqlColNm = "(H.KANSEIHIN_CD + ' ' + KanHN.HIN_RM) AS KANSEIHIN_CD_RM "
        ' As with every aliased entry below, the AS name in SqlColNm and this SaveColNm must stay
        ' identical. The code and the name are joined with a single space between them into one
        ' text value.
        Col.SaveColNm = "KANSEIHIN_CD_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '完成品倉庫コード、完成品倉庫略名
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成品倉庫コード・完成品倉庫略名"
        ' In SQL Server, + with a NULL operand gives NULL, so IsNull keeps the code when no name
        ' row matches. Code 01 with name Main gives '01 Main'; code 01 with no name row gives '01
        ' '.
        Col.SqlColNm = "(H.SOUKO_CD + ' ' + IsNull(KanSO.SOUKO_RM, '')) AS HD_SOUKO_CD_RM "
        ' This header-side warehouse is exported as one joined code-and-name string. The
        ' component-side warehouses further down are instead split into a separate code column and
        ' name column for each block.
        Col.SaveColNm = "HD_SOUKO_CD_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '完成品員数
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成品員数"
        ' Header quantities, weights, sizes and prices are aliased with an HD_ or KAN_ prefix. The
        ' component columns from B are mostly selected bare and come back under their own names,
        ' such as K_INSU.
        Col.SqlColNm = "H.INSU AS HD_INSU "
        Col.SaveColNm = "HD_INSU"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' The format string and decimal count are copied from FK01 when this method runs. A
        ' settings change made afterwards reaches the export only once the list is rebuilt by
        ' calling this method again.
        Col.FormatStr = FK01.gstrFmtSurSyosuDisp
        ' Quantity and weight columns take both the display format and the decimal count from
        ' settings, so one settings change moves all of them together.
        Col.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(Col)

        '完成品重量
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成品重量"
        ' Weight uses the same pair of quantity settings as HD_INSU, not a separate weight
        ' setting. A change to the quantity decimals therefore also changes how every weight
        ' column is shown.
        Col.SqlColNm = "H.JUR AS KAN_JUR "
        Col.SaveColNm = "KAN_JUR"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSurSyosuDisp
        Col.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(Col)

        '完成品寸法１
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成品寸法１"
        ' Sizes 1 and 2 and the length appear in the header block and again in each of the K_, Z_
        ' and N_ blocks. Every time, they use the same size format setting and 2 decimals.
        Col.SqlColNm = "H.SUNPOU_1 AS HD_SUNPOU_1 "
        Col.SaveColNm = "HD_SUNPOU_1"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        ' Size columns take their display format from settings, but SyosuKeta is always 2 whatever
        ' that format shows.
        Col.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(Col)

        '完成品寸法２
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成品寸法２"
        Col.SqlColNm = "H.SUNPOU_2 AS HD_SUNPOU_2 "
        Col.SaveColNm = "HD_SUNPOU_2"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(Col)

        '寸法３
        If FK01.gunyUSE_SUNPOU_3 <> FKDef.genmKyokaKbn.Nasi Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "完成品寸法３"
            Col.SqlColNm = "H.SUNPOU_3 AS HD_SUNPOU_3 "
            Col.SaveColNm = "HD_SUNPOU_3"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
            Col.SyosuKeta = 2
            FK12.gusrFK12_ColPivt.Add(Col)
        End If

        '完成品長さ
        Col = New FK12.gtypExpCol
        ' Length reads SUNPOU_4 and is always exported, even when size 3 is skipped.
        Col.JpnColNm = "完成品長さ"
        Col.SqlColNm = "H.SUNPOU_4 AS HD_SUNPOU_4 "
        Col.SaveColNm = "HD_SUNPOU_4"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(Col)

        '完成品単位重量
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成品単位重量"
        Col.SqlColNm = "H.TANI_JUR AS HD_TANI_JUR "
        Col.SaveColNm = "HD_TANI_JUR"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' Unit weight has its own format setting, separate from the quantity and price ones. Its
        ' decimal count stays fixed at 6 whatever that format shows.
        Col.FormatStr = FK01.gstrFmtTaniJurSyosuDisp
        ' Unit weight carries 6 decimals, more than any other column in this list.
        Col.SyosuKeta = 6
        FK12.gusrFK12_ColPivt.Add(Col)

        'LOTNo
        If FK01.gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "完成品LOTNo"
            Col.SqlColNm = "H.LOT_NO AS HD_LOT_NO "
            Col.SaveColNm = "HD_LOT_NO"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(Col)

            'LOT連番
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "完成品LOT連番"
            Col.SqlColNm = "H.LOT_RENBAN AS HD_LOT_RENBAN "
            Col.SaveColNm = "HD_LOT_RENBAN"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(Col)
        End If

        '完成品員数単価
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成品員数単価"
        ' Both header unit prices take the price format and decimal-count pair from FK01. The
        ' component prices K_TANKA, Z_TANKA and N_TANKA use the same pair further down, so one
        ' price setting governs all five columns.
        Col.SqlColNm = "H.SUR_TANKA AS HD_SUR_TANKA "
        Col.SaveColNm = "HD_SUR_TANKA"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtTankaSyosuDisp
        Col.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(Col)

        '完成品重量単価
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成品重量単価"
        Col.SqlColNm = "H.JUR_TANKA AS HD_JUR_TANKA "
        Col.SaveColNm = "HD_JUR_TANKA"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtTankaSyosuDisp
        Col.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(Col)

        '完成品金額
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成品金額"
        Col.SqlColNm = " H.KIN AS KAN_KIN "
        Col.SaveColNm = "KAN_KIN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        ' Amounts use a fixed whole-number format and leave SyosuKeta unset. A value of 1234567.4
        ' displays as 1,234,567.
        Col.FormatStr = "#,##0"
        FK12.gusrFK12_ColPivt.Add(Col)

        '決算年
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "決算年"
        ' CHAR(4) keeps the leading 4 characters of the date, so a yyyymmdd value yields yyyy,
        ' which is exported as text.
        Col.SqlColNm = "CONVERT(CHAR(4), H.SETL_YMD) AS SETL_Y "
        ' SETL_Y is the only year-level key in the list. The other date columns come in pairs: a
        ' month key built the same way, then the full date.
        Col.SaveColNm = "SETL_Y"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '伝票年月
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "伝票年月"
        ' CHAR(6) keeps yyyymm from a yyyymmdd value, giving a month key alongside the full date
        ' exported as DEN_YMD.
        Col.SqlColNm = "CONVERT(CHAR(6), H.DEN_YMD) AS DEN_YM "
        Col.SaveColNm = "DEN_YM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '伝票日付
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "伝票日付"
        ' DEN_YMD is selected bare, so it keeps its database name. It follows its month key
        ' DEN_YM, and YOTEI, START and END below repeat this month-then-day pairing in that order.
        Col.SqlColNm = "H.DEN_YMD "
        Col.SaveColNm = "DEN_YMD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '生産状況
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "生産状況"
        ' Each enum member is written into the SQL text as its numeric value, so this CASE follows
        ' whatever codes FKDef.genmPrdState defines. Any other stored state, or NULL, gives an empty
        ' label.
        Col.SqlColNm = _
          "CASE H.PRD_STATE " & _
              "WHEN " & FKDef.genmPrdState.Mi & " THEN '未着手' " & _
              "WHEN " & FKDef.genmPrdState.Start & " THEN '生産中' " & _
              "WHEN " & FKDef.genmPrdState.Finish & " THEN '完了' ELSE '' " & _
          "END AS PRD_STATE_NM "
        ' PRD_STATE_NM holds the label text only. The stored PRD_STATE code itself is not among
        ' the exported columns, so a pivot on state groups by label, and every unmatched code
        ' falls into the single empty label.
        Col.SaveColNm = "PRD_STATE_NM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '完成予定年月
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成予定年月"
        ' The same CHAR(6) cut as DEN_YM is applied here, and again to START_YMD and END_YMD
        ' below. Each month key comes from the same date column as the full date that follows it.
        Col.SqlColNm = "CONVERT(CHAR(6), H.YOTEI_YMD) AS YOTEI_YM "
        Col.SaveColNm = "YOTEI_YM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '完成予定日
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成予定日"
        Col.SqlColNm = "H.YOTEI_YMD "
        Col.SaveColNm = "YOTEI_YMD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '開始年月
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "開始年月"
        Col.SqlColNm = "CONVERT(CHAR(6), H.START_YMD) AS START_YM "
        Col.SaveColNm = "START_YM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '開始日
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "開始日"
        Col.SqlColNm = "H.START_YMD "
        Col.SaveColNm = "START_YMD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '完成年月
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成年月"
        Col.SqlColNm = "CONVERT(CHAR(6), H.END_YMD) AS END_YM "
        Col.SaveColNm = "END_YM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '完成日
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成日"
        Col.SqlColNm = "H.END_YMD "
        Col.SaveColNm = "END_YMD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '営業担当コード・担当名
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "営業担当コード・担当略名"
        ' Salesperson, department and office all follow the code, space, IsNull(name) pattern used
        ' for the header warehouse. An unmatched name therefore leaves the code followed by a
        ' trailing space.
        Col.SqlColNm = "(H.TAN_CD + ' ' + IsNull(TN.TAN_RM, '')) AS TAN_CD_RM "
        Col.SaveColNm = "TAN_CD_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '部課コード・部課名
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "部課コード・部課略名"
        Col.SqlColNm = "(H.BUKA_CD + ' ' + IsNull(BK.BUKA_RM, '')) AS BUKA_CD_RM "
        Col.SaveColNm = "BUKA_CD_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '事業所コード・事業所名
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "事業所コード・事業所略名"
        Col.SqlColNm = "(H.JIGYOU_CD + ' ' + IsNull(JG.JIGYOU_RM, '')) AS JIGYOU_CD_RM "
        Col.SaveColNm = "JIGYOU_CD_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '主商品分類4完成品テーブル 追加 20070626
        Col = New FK12.gtypExpCol
        ' The header is built from the configured class name: for a name X it reads 完成品_Xｺｰﾄﾞ・X名.
        ' Unlike the HIN_KBN columns at the end, these six class columns are always added, even
        ' when the configured name is empty.
        Col.JpnColNm = "完成品_" & FK01.gstrHIN_BNR1 & "ｺｰﾄﾞ・" & FK01.gstrHIN_BNR1 & "名"
        ' The class code is read from KanHN, the alias that also supplies the finished product
        ' name above. Each of the six codes looks up its name through its own alias, KanHNB1 to
        ' KanHNB6, so each class has its own lookup in the query.
        Col.SqlColNm = "(KanHN.HIN_BNR_CD1 + ' ' + IsNull(KanHNB1.HIN_BNR_NM, '')) AS KAN_HIN_BNR_CD_NM1 "
        Col.SaveColNm = "KAN_HIN_BNR_CD_NM1"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '主商品分類4完成品テーブル 追加 20070626
        Col = New FK12.gtypExpCol
        ' From one class column to the next, only the number changes, in four places: the FK01
        ' name, the code column, the name alias and the result name. All four must move together
        ' when a class is added or renumbered.
        Col.JpnColNm = "完成品_" & FK01.gstrHIN_BNR2 & "ｺｰﾄﾞ・" & FK01.gstrHIN_BNR2 & "名"
        Col.SqlColNm = "(KanHN.HIN_BNR_CD2 + ' ' + IsNull(KanHNB2.HIN_BNR_NM, '')) AS KAN_HIN_BNR_CD_NM2 "
        Col.SaveColNm = "KAN_HIN_BNR_CD_NM2"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '主商品分類4完成品テーブル 追加 20070626
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成品_" & FK01.gstrHIN_BNR3 & "ｺｰﾄﾞ・" & FK01.gstrHIN_BNR3 & "名"
        Col.SqlColNm = "(KanHN.HIN_BNR_CD3 + ' ' + IsNull(KanHNB3.HIN_BNR_NM, '')) AS KAN_HIN_BNR_CD_NM3 "
        Col.SaveColNm = "KAN_HIN_BNR_CD_NM3"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '主商品分類4完成品テーブル 追加 20070626
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成品_" & FK01.gstrHIN_BNR4 & "ｺｰﾄﾞ・" & FK01.gstrHIN_BNR4 & "名"
        Col.SqlColNm = "(KanHN.HIN_BNR_CD4 + ' ' + IsNull(KanHNB4.HIN_BNR_NM, '')) AS KAN_HIN_BNR_CD_NM4 "
        Col.SaveColNm = "KAN_HIN_BNR_CD_NM4"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '主商品分類4完成品テーブル 追加 20070626
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成品_" & FK01.gstrHIN_BNR5 & "ｺｰﾄﾞ・" & FK01.gstrHIN_BNR5 & "名"
        Col.SqlColNm = "(KanHN.HIN_BNR_CD5 + ' ' + IsNull(KanHNB5.HIN_BNR_NM, '')) AS KAN_HIN_BNR_CD_NM5 "
        Col.SaveColNm = "KAN_HIN_BNR_CD_NM5"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '主商品分類4完成品テーブル 追加 20070626
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "完成品_" & FK01.gstrHIN_BNR6 & "ｺｰﾄﾞ・" & FK01.gstrHIN_BNR6 & "名"
        Col.SqlColNm = "(KanHN.HIN_BNR_CD6 + ' ' + IsNull(KanHNB6.HIN_BNR_NM, '')) AS KAN_HIN_BNR_CD_NM6 "
        Col.SaveColNm = "KAN_HIN_BNR_CD_NM6"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '部品コード・部品名
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "部品コード・部品略名"
        ' From here on, the fragments read component rows through B and its lookups HN, HNS, SK
        ' and SO_K. Everything above came from H and the finished-product lookups.
        Col.SqlColNm = "(B.HIN_CD + ' '  + HN.HIN_RM) AS HIN_CD_RM "
        Col.SaveColNm = "HIN_CD_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '規格
        Col = New FK12.gtypExpCol
        ' The header text comes from settings rather than a fixed label.
        Col.JpnColNm = FK01.gstrKIKAKU_TITLE
        ' KIKAKU is selected bare from B, so the result column keeps that name whatever header
        ' text the settings supply.
        Col.SqlColNm = "B.KIKAKU "
        Col.SaveColNm = "KIKAKU"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '商品種別
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "商品種別ｺｰﾄﾞ・商品種別略名"
        ' Item type uses the same code, space, IsNull(name) pattern as the header lookups, so a
        ' missing type name still leaves the code.
        Col.SqlColNm = "(B.HIN_SYU_CD + ' ' + IsNull(HNS.HIN_SYU_RM, '')) AS HIN_SYU_CD_RM "
        Col.SaveColNm = "HIN_SYU_CD_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '構成数量
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "構成数量"
        ' The component quantity uses the quantity format and decimal pair, like K_INSU, Z_INSU
        ' and N_INSU below.
        Col.SqlColNm = "B.K_KOUSEI_INSU "
        Col.SaveColNm = "K_KOUSEI_INSU"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSurSyosuDisp
        Col.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(Col)

        '単位名
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "単位名"
        Col.SqlColNm = "B.TANI_NM "
        Col.SaveColNm = "TANI_NM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '備考
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "備考"
        Col.SqlColNm = "B.BIKOU "
        Col.SaveColNm = "BIKOU"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '仕入先コード・仕入先略名
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "仕入先ｺｰﾄﾞ・仕入先略名"
        Col.SqlColNm = "(B.SIRSK_CD + ' ' + IsNull(SK.SIRSK_RM, '')) AS SIRSK_CD_RM "
        Col.SaveColNm = "SIRSK_CD_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        'マーク
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "マーク"
        ' CHECK_MK is exported as text exactly as stored. It has no CASE mapping like the one used
        ' for production state.
        Col.SqlColNm = "B.CHECK_MK "
        Col.SaveColNm = "CHECK_MK"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '構_倉庫コード
        Col = New FK12.gtypExpCol
        ' The K_, Z_ and N_ blocks repeat one sequence: warehouse code, warehouse name, sizes 1
        ' and 2, an optional size 3, length, unit weight, quantity, weight, price class, unit
        ' price and amount. Each block adds 11 columns, or 12 with size 3 on.
        Col.JpnColNm = "構_倉庫コード"
        Col.SqlColNm = "B.K_SOUKO_CD "
        Col.SaveColNm = "K_SOUKO_CD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '構_倉庫略名
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "構_倉庫略名"
        ' IsNull makes this column an empty string rather than NULL when no warehouse name row
        ' matches, so the exported cell is blank instead of null.
        Col.SqlColNm = "IsNull(SO_K.SOUKO_RM, '') AS K_SOUKO_RM "
        Col.SaveColNm = "K_SOUKO_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '構_寸法１
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "構_寸法１"
        Col.SqlColNm = "B.K_SUNPOU_1 "
        Col.SaveColNm = "K_SUNPOU_1"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(Col)

        '構_寸法２
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "構_寸法２"
        Col.SqlColNm = "B.K_SUNPOU_2 "
        Col.SaveColNm = "K_SUNPOU_2"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(Col)

        '寸法３
        If FK01.gunyUSE_SUNPOU_3 <> FKDef.genmKyokaKbn.Nasi Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "構_寸法３"
            Col.SqlColNm = "B.K_SUNPOU_3 "
            Col.SaveColNm = "K_SUNPOU_3"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
            Col.SyosuKeta = 2
            FK12.gusrFK12_ColPivt.Add(Col)
        End If

        '構_長さ
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "構_長さ"
        Col.SqlColNm = "B.K_SUNPOU_4 "
        Col.SaveColNm = "K_SUNPOU_4"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(Col)

        '構_単位重量
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "構_単位重量"
        Col.SqlColNm = "B.K_TANI_JUR "
        Col.SaveColNm = "K_    TANI_JUR"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtTaniJurSyosuDisp
        Col.SyosuKeta = 6
        FK12.gusrFK12_ColPivt.Add(Col)

        '構_員数
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "構_員数"
        Col.SqlColNm = "B.K_INSU "
        Col.SaveColNm = "K_INSU"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSurSyosuDisp
        Col.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(Col)

        '構_重量
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "構_重量"
        Col.SqlColNm = "B.K_JUR "
        Col.SaveColNm = "K_JUR"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSurSyosuDisp
        Col.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(Col)

        '構_原区
        Col = New FK12.gtypExpCol
        ' The price class is exported as text with no format, unlike the unit price that follows
        ' it, which takes the price settings.
        Col.JpnColNm = "構_原区"
        Col.SqlColNm = "B.K_G_TANKA_KBN "
        Col.SaveColNm = "K_G_TANKA_KBN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '構_単価
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "構_単価"
        Col.SqlColNm = "B.K_TANKA "
        Col.SaveColNm = "K_TANKA"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtTankaSyosuDisp
        Col.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(Col)

        '構_金額
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "構_金額"
        ' Same fixed whole-number format as the finished-product amount, with SyosuKeta unset.
        Col.SqlColNm = " B.K_KIN "
        Col.SaveColNm = "K_KIN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = "#,##0"
        FK12.gusrFK12_ColPivt.Add(Col)

        '材_倉庫コード
        Col = New FK12.gtypExpCol
        ' The Z_ block mirrors the K_ block field for field, reading the Z_ columns of B in the
        ' same order.
        Col.JpnColNm = "材_倉庫コード"
        Col.SqlColNm = "B.Z_SOUKO_CD "
        Col.SaveColNm = "Z_SOUKO_CD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '材_倉庫略名
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "材_倉庫略名"
        Col.SqlColNm = "IsNull(SO_K.SOUKO_RM, '') AS Z_SOUKO_RM "
        Col.SaveColNm = "Z_SOUKO_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '材_寸法１
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "材_寸法１"
        Col.SqlColNm = "B.Z_SUNPOU_1 "
        Col.SaveColNm = "Z_SUNPOU_1"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(Col)

        '材_寸法２
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "材_寸法２"
        Col.SqlColNm = "B.Z_SUNPOU_2 "
        Col.SaveColNm = "Z_SUNPOU_2"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(Col)

        '寸法３
        If FK01.gunyUSE_SUNPOU_3 <> FKDef.genmKyokaKbn.Nasi Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "材_寸法３"
            Col.SqlColNm = "B.Z_SUNPOU_3 "
            Col.SaveColNm = "Z_SUNPOU_3"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
            Col.SyosuKeta = 2
            FK12.gusrFK12_ColPivt.Add(Col)
        End If

        '材_長さ
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "材_長さ"
        Col.SqlColNm = "B.Z_SUNPOU_4 "
        Col.SaveColNm = "Z_SUNPOU_4"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(Col)

        '材_単位重量
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "材_単位重量"
        Col.SqlColNm = "B.Z_TANI_JUR "
        Col.SaveColNm = "Z_    TANI_JUR"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtTaniJurSyosuDisp
        Col.SyosuKeta = 6
        FK12.gusrFK12_ColPivt.Add(Col)

        '材_員数
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "材_員数"
        Col.SqlColNm = "B.Z_INSU "
        Col.SaveColNm = "Z_INSU"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSurSyosuDisp
        Col.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(Col)

        '材_重量
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "材_重量"
        Col.SqlColNm = "B.Z_JUR "
        Col.SaveColNm = "Z_JUR"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSurSyosuDisp
        Col.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(Col)

        '材_原区
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "材_原区"
        Col.SqlColNm = "B.Z_G_TANKA_KBN "
        Col.SaveColNm = "Z_G_TANKA_KBN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '材_単価
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "材_単価"
        Col.SqlColNm = "B.Z_TANKA "
        Col.SaveColNm = "Z_TANKA"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtTankaSyosuDisp
        Col.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(Col)

        '材_金額
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "材_金額"
        Col.SqlColNm = " B.Z_KIN "
        Col.SaveColNm = "Z_KIN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = "#,##0"
        FK12.gusrFK12_ColPivt.Add(Col)

        '入_倉庫コード
        Col = New FK12.gtypExpCol
        ' The N_ block is the third copy of the same eleven-field sequence, reading the N_ columns
        ' of B.
        Col.JpnColNm = "入_倉庫コード"
        Col.SqlColNm = "B.N_SOUKO_CD "
        Col.SaveColNm = "N_SOUKO_CD"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '入_倉庫略名
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "入_倉庫略名"
        Col.SqlColNm = "IsNull(SO_K.SOUKO_RM, '') AS N_SOUKO_RM "
        Col.SaveColNm = "N_SOUKO_RM"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '入_寸法１
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "入_寸法１"
        Col.SqlColNm = "B.N_SUNPOU_1 "
        Col.SaveColNm = "N_SUNPOU_1"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(Col)

        '入_寸法２
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "入_寸法２"
        Col.SqlColNm = "B.N_SUNPOU_2 "
        Col.SaveColNm = "N_SUNPOU_2"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(Col)

        '寸法３
        If FK01.gunyUSE_SUNPOU_3 <> FKDef.genmKyokaKbn.Nasi Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "入_寸法３"
            Col.SqlColNm = "B.N_SUNPOU_3 "
            Col.SaveColNm = "N_SUNPOU_3"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
            Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
            Col.SyosuKeta = 2
            FK12.gusrFK12_ColPivt.Add(Col)
        End If

        '入_長さ
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "入_長さ"
        Col.SqlColNm = "B.N_SUNPOU_4 "
        Col.SaveColNm = "N_SUNPOU_4"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSunpouSyosuDisp
        Col.SyosuKeta = 2
        FK12.gusrFK12_ColPivt.Add(Col)

        '入_単位重量
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "入_単位重量"
        Col.SqlColNm = "B.N_TANI_JUR "
        Col.SaveColNm = "N_    TANI_JUR"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtTaniJurSyosuDisp
        Col.SyosuKeta = 6
        FK12.gusrFK12_ColPivt.Add(Col)

        '入_員数
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "入_員数"
        Col.SqlColNm = "B.N_INSU "
        Col.SaveColNm = "N_INSU"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSurSyosuDisp
        Col.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(Col)

        '入_重量
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "入_重量"
        Col.SqlColNm = "B.N_JUR "
        Col.SaveColNm = "N_JUR"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtSurSyosuDisp
        Col.SyosuKeta = FK01.gKetaSUR_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(Col)

        '入_原区
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "入_原区"
        Col.SqlColNm = "B.N_G_TANKA_KBN "
        Col.SaveColNm = "N_G_TANKA_KBN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)

        '入_単価
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "入_単価"
        Col.SqlColNm = "B.N_TANKA "
        Col.SaveColNm = "N_TANKA"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = FK01.gstrFmtTankaSyosuDisp
        Col.SyosuKeta = FK01.gKetaTANKA_SYOSU_DISP
        FK12.gusrFK12_ColPivt.Add(Col)

        '入_金額
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "入_金額"
        ' The component amounts K_KIN, Z_KIN and N_KIN all use the fixed whole-number format with
        ' no decimal count, just like KAN_KIN in the header.
        Col.SqlColNm = " B.N_KIN "
        Col.SaveColNm = "N_KIN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlGeneral
        Col.FormatStr = "#,##0"
        FK12.gusrFK12_ColPivt.Add(Col)

        '入力担当者コード
        Col = New FK12.gtypExpCol
        Col.JpnColNm = "入力担当者コード"
        ' INPMAN is the last column that is always present. With no item-class names set, the list
        ' ends here at 75 columns with size 3 and LOT both off, or 81 with both on.
        Col.SqlColNm = "B.INPMAN "
        Col.SaveColNm = "INPMAN"
        Col.XlsDataType = FK12.enmExpExcelFormat.xlText
        FK12.gusrFK12_ColPivt.Add(Col)


        ' Each item-class column is added only when its configured name is not empty. In VB a
        ' Nothing string compares equal to "", so an unset name is skipped as well. The header is
        ' 完成品_商品区分. followed by that name.
        If FK01.gstrHIN_KBN1 <> "" Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "完成品_商品区分." & FK01.gstrHIN_KBN1
            ' The item-class value is read from the HN alias and exported as text, with the result
            ' column keeping its bare name HIN_KBN1.
            Col.SqlColNm = "HN.HIN_KBN1 "
            Col.SaveColNm = "HIN_KBN1"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(Col)
        End If

        ' This uses the same rule as HIN_KBN1. Each of the five is checked on its own, so with
        ' KBN2 unset and KBN3 set, KBN3 is still exported.
        If FK01.gstrHIN_KBN2 <> "" Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "完成品_商品区分." & FK01.gstrHIN_KBN2
            Col.SqlColNm = "HN.HIN_KBN2 "
            Col.SaveColNm = "HIN_KBN2"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(Col)
        End If

        ' Each item-class check adds one column at most. With all five names set, and size 3 and
        ' LOT both on, the list reaches its largest size of 86 columns.
        If FK01.gstrHIN_KBN3 <> "" Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "完成品_商品区分." & FK01.gstrHIN_KBN3
            Col.SqlColNm = "HN.HIN_KBN3 "
            Col.SaveColNm = "HIN_KBN3"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(Col)
        End If

        If FK01.gstrHIN_KBN4 <> "" Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "完成品_商品区分." & FK01.gstrHIN_KBN4
            Col.SqlColNm = "HN.HIN_KBN4 "
            Col.SaveColNm = "HIN_KBN4"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(Col)
        End If

        ' Only five item-class names are read, so at most five of these columns are added. Those
        ' present always appear in the order KBN1 to KBN5, after INPMAN.
        If FK01.gstrHIN_KBN5 <> "" Then
            Col = New FK12.gtypExpCol
            Col.JpnColNm = "完成品_商品区分." & FK01.gstrHIN_KBN5
            Col.SqlColNm = "HN.HIN_KBN5 "
            Col.SaveColNm = "HIN_KBN5"
            Col.XlsDataType = FK12.enmExpExcelFormat.xlText
            FK12.gusrFK12_ColPivt.Add(Col)
        End If

    End Sub
#End Region

End Class
