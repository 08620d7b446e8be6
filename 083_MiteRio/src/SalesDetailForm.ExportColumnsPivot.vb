' Defines the export columns for sales detail data by rebuilding the shared list gusrFK12_ColPivt
' on each call. Each entry pairs a Japanese header with a SQL select-list expression, a saved
' column name and an Excel format kind, and numeric entries also carry a format string and a
' SyosuKeta value. Global feature switches and configured label strings decide which entries are
' added, and they are read at call time, so they must be set before this runs. Entries stay in the
' order they are added, so moving a block moves its column.
Option Strict Off
Option Explicit On

Partial Public Class SalesDetailForm
    Inherits FRM_COM01_001
#Region "エクスポート定義"

    '******************************************************************************
    '* Subプロシージャ名    SubSetExportCol_Pivt()
    '*
    '* 機能　　　　         エクスポート対象となる項目の定義
    '******************************************************************************
    Private Sub SubSetExportCol_Pivt()

        ' exp is reused for every entry, but each block starts with New gtypExpCol, so no field
        ' value carries over from the previous entry.
        Dim exp As gtypExpCol

        ' A new list replaces any earlier one on every call, so settings changed since the last
        ' call take effect and entries never pile up across calls.
        gusrFK12_ColPivt = New List(Of gtypExpCol)

        ' Each .Add appends to the end of gusrFK12_ColPivt. When a guarded block is skipped it
        ' leaves no gap, and the later entries move up one place.
        With gusrFK12_ColPivt

            ' Text entries set only the header, the SQL expression, the saved name and xlText.
            ' FormatStr and SyosuKeta keep the values a New instance has.
            exp = New gtypExpCol
            exp.JpnColNm = "売上データNo"
            ' A plain alias-qualified column such as UH.DATA_NO comes back from SQL Server under
            ' the bare name DATA_NO, which matches SaveColNm.
            exp.SqlColNm = "UH.DATA_NO "
            exp.SaveColNm = "DATA_NO"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "伝票No"
            exp.SqlColNm = "UH.DEN_NO "
            exp.SaveColNm = "DEN_NO"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "得意先ｺｰﾄﾞ・得意先略名"
            ' A computed expression has no result column name of its own, so it carries an AS
            ' alias equal to SaveColNm. The query that uses this fragment must expose the aliases
            ' UH and TK.
            exp.SqlColNm = "(UH.TOKSK_CD + ' ' + TK.TOKSK_RM) AS TOKSK_CD_RM "
            exp.SaveColNm = "TOKSK_CD_RM"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "請求先ｺｰﾄﾞ・請求先略名"
            ' TK2 supplies TOKSK_RM for the billing code SEQSK_CD, separately from TK for the
            ' customer code, so the query must provide both aliases.
            exp.SqlColNm = "(UH.SEQSK_CD + ' ' + TK2.TOKSK_RM) AS SEQSK_CD_RM "
            exp.SaveColNm = "SEQSK_CD_RM"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "得意先分類ｺｰﾄﾞ・得意先分類略名"
            ' In SQL Server, concatenating NULL yields NULL by default, which would blank the
            ' whole value. IsNull turns a missing classification name into '' instead, so code A1
            ' with no name gives 'A1 '.
            exp.SqlColNm = "(TK.TOKSK_BNR_CD + ' '  + IsNull(TKB.TOKSK_BNR_NM, '')) AS TOKSK_BNR_CD_RM "
            exp.SaveColNm = "TOKSK_BNR_CD_RM"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            '20140910 決算日指定で出力を行った時、
            exp = New gtypExpCol
            exp.JpnColNm = "決算年月日"
            exp.SqlColNm = "UH.SETL_YMD "
            exp.SaveColNm = "SETL_YMD"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            '20140910 月次日付に該当する締日で出力を行った時、月次締切日で出力を行った時に出力を行う
            exp = New gtypExpCol
            exp.JpnColNm = "月次締切日"
            exp.SqlColNm = "UH.MON_SIMYMD "
            exp.SaveColNm = "MON_SIMYMD"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "売上年月"
            ' CHAR(6) keeps six characters of the stored date. When DEN_YMD is text in yyyymmdd
            ' form, this yields yyyymm, exported as DEN_YM.
            exp.SqlColNm = "CONVERT(CHAR(6), UH.DEN_YMD) AS DEN_YM "
            exp.SaveColNm = "DEN_YM"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "売上日"
            exp.SqlColNm = "UH.DEN_YMD "
            exp.SaveColNm = "DEN_YMD"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            '20141002 レイアウトに出力日を追加
            exp = New gtypExpCol
            exp.JpnColNm = "出庫日"
            exp.SqlColNm = "UH.HAIT_YMD "
            exp.SaveColNm = "HAIT_YMD"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)


            ' This entry exists only while gkinoURI_USE_TIKU is true. It uses the same IsNull
            ' guard, so an area code with no matching name still exports as the code plus a space.
            If gkinoURI_USE_TIKU Then
                exp = New gtypExpCol
                exp.JpnColNm = "地区ｺｰﾄﾞ・地区名"
                exp.SqlColNm = "(UH.TIKU_CD + ' ' + IsNull(TI.TIKU_NM, '')) AS TIKU_CD_NM "
                exp.SaveColNm = "TIKU_CD_NM"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            exp = New gtypExpCol
            exp.JpnColNm = "税処理区分名"
            ' The integer literals are joined into the SQL text with &, so the CASE reads WHEN 0,
            ' 1, 2 and 9. For example, TAX_PROC_FL = 2 yields '伝票毎内税', and any unlisted code,
            ' including NULL, yields ''.
            exp.SqlColNm = "CASE UH.TAX_PROC_FL " & _
                           "WHEN " & 0 & " THEN '請求時外税' " & _
                           "WHEN " & 1 & " THEN '伝票毎外税' " & _
                           "WHEN " & 2 & " THEN '伝票毎内税' " & _
                           "WHEN " & 9 & " THEN '不課税' " & _
                           "ELSE '' " & _
                           "END AS TAX_PROC_FL "
            exp.SaveColNm = "TAX_PROC_FL"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)


            ' Both order columns are added together under one switch. When JH.DEN_YMD is NULL,
            ' JYU_YMD falls back to ''.
            If gkinoURI_USE_JYUNO Then
                exp = New gtypExpCol
                exp.JpnColNm = "受注No"
                exp.SqlColNm = "UB.JYU_NO "
                exp.SaveColNm = "JYU_NO"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)

                exp = New gtypExpCol
                exp.JpnColNm = "受注日"
                exp.SqlColNm = "IsNull(JH.DEN_YMD, '') AS JYU_YMD "
                exp.SaveColNm = "JYU_YMD"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            ' This entry appears only when gkinoURI_USE_TOKSKTNO is true. It exports UH.TOKSK_TNO
            ' unchanged.
            If gkinoURI_USE_TOKSKTNO Then
                exp = New gtypExpCol
                exp.JpnColNm = "先方注文No"
                exp.SqlColNm = "UH.TOKSK_TNO "
                exp.SaveColNm = "TOKSK_TNO"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            exp = New gtypExpCol
            exp.JpnColNm = "営業担当ｺｰﾄﾞ・担当略名"
            ' Representative, department and office each follow the same shape: a UH code, a
            ' space, then an IsNull-guarded short name from its own joined alias.
            exp.SqlColNm = "(UH.TAN_CD + ' ' + IsNull(TN.TAN_RM, '')) AS TAN_CD_RM "
            exp.SaveColNm = "TAN_CD_RM"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "部課ｺｰﾄﾞ・部課略名"
            exp.SqlColNm = "(UH.BUKA_CD + ' ' + IsNull(BK.BUKA_RM, '')) AS BUKA_CD_RM "
            exp.SaveColNm = "BUKA_CD_RM"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "事業所ｺｰﾄﾞ・事業所略名"
            exp.SqlColNm = "(UH.JIGYOU_CD + ' ' + IsNull(JG.JIGYOU_RM, '')) AS JIGYOU_CD_RM "
            exp.SaveColNm = "JIGYOU_CD_RM"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            ' This entry is added only with gkinoURI_USE_NOUNYUSAKI. It needs alias NN in the
            ' query.
            If gkinoURI_USE_NOUNYUSAKI Then
                exp = New gtypExpCol
                exp.JpnColNm = "納入先ｺｰﾄﾞ・略名"
                exp.SqlColNm = "(UH.NOUNYU_CD + ' ' + IsNull(NN.NOUNYU_RM, '')) AS NOUNYU_CD_RM "
                exp.SaveColNm = "NOUNYU_CD_RM"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            exp = New gtypExpCol
            exp.JpnColNm = "計上"
            ' Only KEIJO_FL = 1 gives '計上'. Every other value, including NULL (which matches no
            ' WHEN), gives '未計上'.
            exp.SqlColNm = "(CASE UH.KEIJO_FL WHEN 1 THEN '計上' ELSE '未計上' END) AS KEIJO_NM "
            exp.SaveColNm = "KEIJO_NM"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)


            '請求情報の付加.add start 20140714
            exp = New gtypExpCol
            exp.JpnColNm = "請求年月"
            ' This uses the same six-character conversion as the sales month, applied to SIME_YMD,
            ' so billing month and billing close date appear side by side.
            exp.SqlColNm = "CONVERT(CHAR(6), UH.SIME_YMD) AS SIME_YM "
            exp.SaveColNm = "SIME_YM"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "請求締日"
            exp.SqlColNm = "UH.SIME_YMD "
            exp.SaveColNm = "SIME_YMD"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)
            '請求情報の付加.add end 20140714


            If gunyUSE_KENMEI = genmKyokaKbn.Ari Then
                exp = New gtypExpCol
                exp.JpnColNm = "件名"
                exp.SqlColNm = "UH.KENMEI "
                exp.SaveColNm = "KENMEI"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            If gkinoURI_USE_TEKIYOU Then
                exp = New gtypExpCol
                exp.JpnColNm = "摘要ｺｰﾄﾞ・摘要１・摘要２"
                ' A space separates only the code from the descriptions. TEKI_NM1 and TEKI_NM2 run
                ' together, so 'T1', 'ab' and 'cd' give 'T1 abcd'.
                exp.SqlColNm = "(UH.TEKI_CD + ' ' + UH.TEKI_NM1 + UH.TEKI_NM2) AS TEKI_CD_1_2 "
                exp.SaveColNm = "TEKI_CD_1_2"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            exp = New gtypExpCol
            exp.JpnColNm = "現掛区分"
            ' Only GENKAKE_FL = 2 maps to '現金'. Every other value, including NULL, maps to '掛'.
            exp.SqlColNm = "(CASE UH.GENKAKE_FL WHEN " & 2 & _
                           " THEN '現金' ELSE '掛' END) AS GENKAKE_FL "
            exp.SaveColNm = "GENKAKE_FL"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "伝区・伝区略称"
            ' The slip-type code comes from the UB alias and its short name from DN.
            exp.SqlColNm = "(UB.DENKU_CD + ' ' + DN.DENKU_RM) AS DENKU_CD_NM "
            exp.SaveColNm = "DENKU_CD_NM"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                exp = New gtypExpCol
                exp.JpnColNm = "倉庫ｺｰﾄﾞ・倉庫略名"
                ' gunyUSE_SOUKO = genmKyokaKbn.Ari also gates the warehouse type entry at the end
                ' of the list. Both entries need alias SO.
                exp.SqlColNm = "(UB.SOUKO_CD + ' ' + IsNull(SO.SOUKO_RM, '')) AS SOUKO_CD_RM "
                exp.SaveColNm = "SOUKO_CD_RM"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            exp = New gtypExpCol
            exp.JpnColNm = "商品ｺｰﾄﾞ・商品略名"
            exp.SqlColNm = "(UB.HIN_CD + ' '  + HN.HIN_RM) AS HIN_CD_RM "
            exp.SaveColNm = "HIN_CD_RM"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            ' The header is taken from gstrKIKAKU_TITLE, so its text follows configuration rather
            ' than a fixed literal.
            exp.JpnColNm = gstrKIKAKU_TITLE
            exp.SqlColNm = "UB.KIKAKU "
            exp.SaveColNm = "KIKAKU"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            ' Headers are built from configured labels: a label X gives 'Xｺｰﾄﾞ・X名'. The six
            ' classification entries read HN.HIN_BNR_CD1 to HIN_BNR_CD6, each joined to its own
            ' alias HNB1 to HNB6.
            exp.JpnColNm = gstrHIN_BNR1 & "ｺｰﾄﾞ・" & gstrHIN_BNR1 & "名"
            exp.SqlColNm = "(HN.HIN_BNR_CD1 + ' ' + IsNull(HNB1.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM1 "
            exp.SaveColNm = "HIN_BNR_CD_NM1"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = gstrHIN_BNR2 & "ｺｰﾄﾞ・" & gstrHIN_BNR2 & "名"
            exp.SqlColNm = "(HN.HIN_BNR_CD2 + ' ' + IsNull(HNB2.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM2 "
            exp.SaveColNm = "HIN_BNR_CD_NM2"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = gstrHIN_BNR3 & "ｺｰﾄﾞ・" & gstrHIN_BNR3 & "名"
            exp.SqlColNm = "(HN.HIN_BNR_CD3 + ' ' + IsNull(HNB3.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM3 "
            exp.SaveColNm = "HIN_BNR_CD_NM3"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = gstrHIN_BNR4 & "ｺｰﾄﾞ・" & gstrHIN_BNR4 & "名"
            exp.SqlColNm = "(HN.HIN_BNR_CD4 + ' ' + IsNull(HNB4.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM4 "
            exp.SaveColNm = "HIN_BNR_CD_NM4"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = gstrHIN_BNR5 & "ｺｰﾄﾞ・" & gstrHIN_BNR5 & "名"
            exp.SqlColNm = "(HN.HIN_BNR_CD5 + ' ' + IsNull(HNB5.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM5 "
            exp.SaveColNm = "HIN_BNR_CD_NM5"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = gstrHIN_BNR6 & "ｺｰﾄﾞ・" & gstrHIN_BNR6 & "名"
            exp.SqlColNm = "(HN.HIN_BNR_CD6 + ' ' + IsNull(HNB6.HIN_BNR_NM, '')) AS HIN_BNR_CD_NM6 "
            exp.SaveColNm = "HIN_BNR_CD_NM6"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "商品種別ｺｰﾄﾞ・商品種別略名"
            exp.SqlColNm = "(UB.HIN_SYU_CD + ' ' + IsNull(HNS.HIN_SYU_RM, '')) AS HIN_SYU_CD_RM "
            exp.SaveColNm = "HIN_SYU_CD_RM"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "課税区分ｺｰﾄﾞ・消費税等率"
            ' The rate is appended only when KAZEI_CD is not ''. Code 'A' with rate 10 gives 'A 10
            ' ', since CHAR(3) pads the rate, while an empty code gives a single space.
            exp.SqlColNm = "(UB.KAZEI_CD + ' ' + (CASE UB.KAZEI_CD WHEN '' THEN '' ELSE CONVERT(CHAR(3), UB.ZEIRIT) END)) AS KAZEI_CD_RIT "
            exp.SaveColNm = "KAZEI_CD_RIT"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "寸法１"
            exp.SqlColNm = "UB.SUNPOU_1 "
            exp.SaveColNm = "SUNPOU_1"
            ' Numeric entries switch to xlGeneral and add FormatStr and SyosuKeta. Both dimensions
            ' and the length share gstrFmtSunpouSyosuDisp with SyosuKeta 2.
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = gstrFmtSunpouSyosuDisp
            exp.SyosuKeta = 2
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "寸法２"
            exp.SqlColNm = "UB.SUNPOU_2 "
            exp.SaveColNm = "SUNPOU_2"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = gstrFmtSunpouSyosuDisp
            exp.SyosuKeta = 2
            .Add(exp)

            ' A nonzero gunyUSE_SUNPOU_3 adds this third dimension. The same flag also gates the
            ' third tolerance pair further down.
            If gunyUSE_SUNPOU_3 <> 0 Then
                exp = New gtypExpCol
                exp.JpnColNm = "寸法３"
                exp.SqlColNm = "UB.SUNPOU_3 "
                exp.SaveColNm = "SUNPOU_3"
                exp.XlsDataType = enmExpExcelFormat.xlGeneral
                exp.FormatStr = gstrFmtSunpouSyosuDisp
                exp.SyosuKeta = 2
                .Add(exp)
            End If

            exp = New gtypExpCol
            exp.JpnColNm = "長さ"
            ' The length column reads UB.SUNPOU_4. The TEIJYAKU entry later reads SUNPOU_4 from HN
            ' instead.
            exp.SqlColNm = "UB.SUNPOU_4 "
            exp.SaveColNm = "SUNPOU_4"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = gstrFmtSunpouSyosuDisp
            exp.SyosuKeta = 2
            .Add(exp)

            '公差追加 No.3044 連動の為外からもってくる
            If gunyUSE_KOUSA <> 0 Then
                ' Tolerance entries exist only when gunyUSE_KOUSA is nonzero. They use
                ' gstrFmtKousaSyosuDisp with SyosuKeta 3, in the order pair 1, pair 2, optional
                ' pair 3, then the length pair.
                exp = New gtypExpCol
                exp.JpnColNm = "公差１(＋)"
                exp.SqlColNm = "UB.KOUSA_1_P "
                exp.SaveColNm = "KOUSA_1_P"
                exp.XlsDataType = enmExpExcelFormat.xlGeneral
                exp.FormatStr = gstrFmtKousaSyosuDisp
                exp.SyosuKeta = 3
                .Add(exp)

                exp = New gtypExpCol
                exp.JpnColNm = "公差１(－)"
                exp.SqlColNm = "UB.KOUSA_1_N "
                exp.SaveColNm = "KOUSA_1_N"
                exp.XlsDataType = enmExpExcelFormat.xlGeneral
                exp.FormatStr = gstrFmtKousaSyosuDisp
                exp.SyosuKeta = 3
                .Add(exp)

                exp = New gtypExpCol
                exp.JpnColNm = "公差２(＋)"
                exp.SqlColNm = "UB.KOUSA_2_P "
                exp.SaveColNm = "KOUSA_2_P"
                exp.XlsDataType = enmExpExcelFormat.xlGeneral
                exp.FormatStr = gstrFmtKousaSyosuDisp
                exp.SyosuKeta = 3
                .Add(exp)

                exp = New gtypExpCol
                exp.JpnColNm = "公差２(－)"
                exp.SqlColNm = "UB.KOUSA_2_N "
                exp.SaveColNm = "KOUSA_2_N"
                exp.XlsDataType = enmExpExcelFormat.xlGeneral
                exp.FormatStr = gstrFmtKousaSyosuDisp
                exp.SyosuKeta = 3
                .Add(exp)

                '3.add.s
                If gunyUSE_SUNPOU_3 <> 0 Then
                    ' Pair 3 needs both gunyUSE_KOUSA and gunyUSE_SUNPOU_3 to be nonzero, so it
                    ' appears only together with the third dimension column.
                    exp = New gtypExpCol
                    exp.JpnColNm = "公差３(＋)"
                    exp.SqlColNm = "UB.KOUSA_3_P "
                    exp.SaveColNm = "KOUSA_3_P"
                    exp.XlsDataType = enmExpExcelFormat.xlGeneral
                    exp.FormatStr = gstrFmtKousaSyosuDisp
                    exp.SyosuKeta = 3
                    .Add(exp)

                    exp = New gtypExpCol
                    exp.JpnColNm = "公差３(－)"
                    exp.SqlColNm = "UB.KOUSA_3_N "
                    exp.SaveColNm = "KOUSA_3_N"
                    exp.XlsDataType = enmExpExcelFormat.xlGeneral
                    exp.FormatStr = gstrFmtKousaSyosuDisp
                    exp.SyosuKeta = 3
                    .Add(exp)
                End If
                '3.add.e

                exp = New gtypExpCol
                ' The length tolerance pair reads KOUSA_4_P and KOUSA_4_N, matching the length
                ' column read from SUNPOU_4.
                exp.JpnColNm = "長さ公差(＋)"
                exp.SqlColNm = "UB.KOUSA_4_P "
                exp.SaveColNm = "KOUSA_4_P"
                exp.XlsDataType = enmExpExcelFormat.xlGeneral
                exp.FormatStr = gstrFmtKousaSyosuDisp
                exp.SyosuKeta = 3
                .Add(exp)

                exp = New gtypExpCol
                exp.JpnColNm = "長さ公差(－)"
                exp.SqlColNm = "UB.KOUSA_4_N "
                exp.SaveColNm = "KOUSA_4_N"
                exp.XlsDataType = enmExpExcelFormat.xlGeneral
                exp.FormatStr = gstrFmtKousaSyosuDisp
                exp.SyosuKeta = 3
                .Add(exp)
            End If

            ' All three lot entries are added together, only when gunyLOT_YOUHI equals
            ' genmLotYouhi.Need.
            If gunyLOT_YOUHI = genmLotYouhi.Need Then
                exp = New gtypExpCol
                exp.JpnColNm = "LOTNo"
                exp.SqlColNm = "UB.LOT_NO "
                exp.SaveColNm = "LOT_NO"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)

                exp = New gtypExpCol
                exp.JpnColNm = "LOT連番"
                exp.SqlColNm = "UB.LOT_RENBAN "
                exp.SaveColNm = "LOT_RENBAN"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)

                exp = New gtypExpCol
                exp.JpnColNm = "LOT区分"
                ' This is a searched CASE, so LOT_FL = 0 gives '通常商品'. Any other value gives
                ' 'LOT商品', and so does NULL, because NULL = 0 is not true.
                exp.SqlColNm = " (CASE WHEN HN.LOT_FL=0 THEN '通常商品'　" & _
                                "ELSE 'LOT商品' END ) AS LOT_FL "
                exp.SaveColNm = "LOT_FL"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)

            End If

            exp = New gtypExpCol
            exp.JpnColNm = "比重"
            ' Specific gravity comes from alias KS, with gstrFmtHijyuSyosuDisp and SyosuKeta 6.
            exp.SqlColNm = "KS.HIJYU "
            exp.SaveColNm = "HIJYU"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = gstrFmtHijyuSyosuDisp
            exp.SyosuKeta = 6
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "定尺長さ"
            ' HN.SUNPOU_4 is renamed TEIJYAKU. Otherwise the result set would hold two columns
            ' named SUNPOU_4, one here and one from UB.SUNPOU_4 above.
            exp.SqlColNm = "HN.SUNPOU_4 AS TEIJYAKU "
            exp.SaveColNm = "TEIJYAKU"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = gstrFmtSunpouSyosuDisp
            exp.SyosuKeta = 2

            .Add(exp)
            exp = New gtypExpCol
            exp.JpnColNm = "員数"
            ' INSU has no alias prefix, so exactly one joined source may expose that name, or SQL
            ' Server rejects it as ambiguous. The format #,##0 shows 1234 as 1,234.
            exp.SqlColNm = "INSU "
            exp.SaveColNm = "ISNU"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = "#,##0"
            exp.SyosuKeta = 0
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "重量 "
            exp.SqlColNm = "JUR "
            exp.SaveColNm = "JUR "
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = gstrFmtJurSyosuDisp
            ' SyosuKeta comes from gKetaJUR_SYOSU_DISP rather than a fixed count, and is paired
            ' with gstrFmtJurSyosuDisp.
            exp.SyosuKeta = gKetaJUR_SYOSU_DISP
            .Add(exp)


            '単位重量.add start 20140722
            exp = New gtypExpCol
            exp.JpnColNm = "単位重量"
            ' Unit weight uses its own format, gstrFmtTaniJurSyosuDisp, with SyosuKeta 6.
            exp.SqlColNm = "UB.TANI_JUR "
            exp.SaveColNm = "TANI_JUR"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = gstrFmtTaniJurSyosuDisp
            exp.SyosuKeta = 6
            .Add(exp)
            '単位重量.add end 20140722

            exp = New gtypExpCol
            exp.JpnColNm = "員数単位名"
            exp.SqlColNm = "UB.SUR_TANI_NM "
            exp.SaveColNm = "TANI_NM"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "直送区分"
            ' Direct-delivery and cut codes are exported as raw values with xlGeneral and no
            ' format string.
            exp.SqlColNm = "UB.CHOKUSO_FL "
            exp.SaveColNm = "CHOKUSO_FL"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "切断区分"
            exp.SqlColNm = "UB.CUT_KBN "
            exp.SaveColNm = "CUT_KBN"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "単価区分"
            ' Rows whose HIN_CD is 'ZEIKIN' export an empty TANKA_KBN. Every other row exports
            ' UB.TANKA_KBN unchanged.
            exp.SqlColNm = "CASE UB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE UB.TANKA_KBN END TANKA_KBN "
            exp.SaveColNm = "TANKA_KBN"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            '原単価を追加
            exp = New gtypExpCol
            exp.JpnColNm = "原単価区分"
            ' This applies the same 'ZEIKIN' rule to G_TANKA_KBN.
            exp.SqlColNm = "CASE UB.HIN_CD WHEN 'ZEIKIN' THEN '' ELSE UB.G_TANKA_KBN END G_TANKA_KBN "
            exp.SaveColNm = "G_TANKA_KBN"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "単価"
            exp.SqlColNm = "UB.TANKA "
            exp.SaveColNm = "TANKA"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            ' Unit price uses the configured gstrFmtTankaSyosuDisp and gKetaTANKA_SYOSU_DISP. The
            ' cost unit price below shares both.
            exp.FormatStr = gstrFmtTankaSyosuDisp
            exp.SyosuKeta = gKetaTANKA_SYOSU_DISP
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "金額"
            ' Amount entries set FormatStr to #,##0 but leave SyosuKeta at its New value.
            exp.SqlColNm = " UB.KIN "
            exp.SaveColNm = "KIN"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = "#,##0"
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "税抜金額"
            exp.SqlColNm = " UB.ZEIOFF "
            exp.SaveColNm = "ZEIOFF"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = "#,##0"
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "明細消費税"
            exp.SqlColNm = " UB.ZEI "
            exp.SaveColNm = "ZEI"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = "#,##0"
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "税込金額"
            ' The tax-included amount is computed in SQL from the detail row, so ZEIOFF 1000 and
            ' ZEI 100 give ZEIKOMI 1100. IKKATUZEI is not part of this sum.
            exp.SqlColNm = " (UB.ZEIOFF + UB.ZEI) AS ZEIKOMI "
            exp.SaveColNm = "ZEIKOMI"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = "#,##0"
            .Add(exp)


            exp = New gtypExpCol
            exp.JpnColNm = "一括消費税"
            exp.SqlColNm = "UB.IKKATUZEI "
            exp.SaveColNm = "IKKATUZEI"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = "#,##0"
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "原単価"
            exp.SqlColNm = "UB.GENTANKA "
            exp.SaveColNm = "GENTANKA"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = gstrFmtTankaSyosuDisp
            exp.SyosuKeta = gKetaTANKA_SYOSU_DISP
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "原価"
            exp.SqlColNm = "UB.GEN_ZEIOFF "
            exp.SaveColNm = "GEN_ZEIOFF"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = "#,##0"
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "粗利金額"
            ' Gross profit is the tax-excluded sale minus the tax-excluded cost, so ZEIOFF 1000
            ' and GEN_ZEIOFF 700 give ARARI 300.
            exp.SqlColNm = "(UB.ZEIOFF - UB.GEN_ZEIOFF) AS ARARI "
            exp.SaveColNm = "ARARI"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = "#,##0"
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "未消込額"
            ' This reads from alias KESI, so the query must provide it.
            exp.SqlColNm = "KESI.MIKESI_KIN "
            exp.SaveColNm = "MIKESI_KIN"
            exp.XlsDataType = enmExpExcelFormat.xlGeneral
            exp.FormatStr = "#,##0"
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "備考"
            exp.SqlColNm = "UB.BIKOU "
            exp.SaveColNm = "BIKOU"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            ' gkinoURI_USE_DOJISIR gates both supplier entries here and the supplier
            ' classification block further down. All of them read the SK alias.
            If gkinoURI_USE_DOJISIR Then

                exp = New gtypExpCol
                exp.JpnColNm = "仕入先ｺｰﾄﾞ・仕入先略名"
                exp.SqlColNm = "(UB.SIRSK_CD + ' ' + IsNull(SK.SIRSK_RM, '')) AS SIRSK_CD_RM "
                exp.SaveColNm = "SIRSK_CD_RM"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)

                exp = New gtypExpCol
                exp.JpnColNm = "仕入伝票No"
                ' SH.DEN_NO is renamed SIR_DEN_NO so that it does not collide with DEN_NO, which
                ' comes from UH.DEN_NO at the top.
                exp.SqlColNm = "SH.DEN_NO AS SIR_DEN_NO "
                exp.SaveColNm = "SIR_DEN_NO"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)

            End If

            exp = New gtypExpCol
            exp.JpnColNm = "マーク"
            exp.SqlColNm = "UB.CHECK_MK "
            exp.SaveColNm = "CHECK_MK"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            exp = New gtypExpCol
            exp.JpnColNm = "入力担当者ｺｰﾄﾞ"
            exp.SqlColNm = "UB.INPMAN "
            exp.SaveColNm = "INPMAN"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)


            ' A customer classification is exported only when its label is set. In VB, Nothing =
            ' "" is True, so a Nothing label is skipped as well. Label Y gives the header
            ' '得意先区分.Y'.
            If Not gstrTOKSK_KBN1 = "" Then
                exp = New gtypExpCol
                exp.JpnColNm = "得意先区分." & gstrTOKSK_KBN1
                exp.SqlColNm = "TK.TOKSK_KBN1 "
                exp.SaveColNm = "TOKSK_KBN1"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            If Not gstrTOKSK_KBN2 = "" Then
                exp = New gtypExpCol
                exp.JpnColNm = "得意先区分." & gstrTOKSK_KBN2
                exp.SqlColNm = "TK.TOKSK_KBN2 "
                exp.SaveColNm = "TOKSK_KBN2"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            If Not gstrTOKSK_KBN3 = "" Then
                exp = New gtypExpCol
                exp.JpnColNm = "得意先区分." & gstrTOKSK_KBN3
                exp.SqlColNm = "TK.TOKSK_KBN3 "
                exp.SaveColNm = "TOKSK_KBN3"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            If Not gstrTOKSK_KBN4 = "" Then
                exp = New gtypExpCol
                exp.JpnColNm = "得意先区分." & gstrTOKSK_KBN4
                exp.SqlColNm = "TK.TOKSK_KBN4 "
                exp.SaveColNm = "TOKSK_KBN4"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            If Not gstrTOKSK_KBN5 = "" Then
                exp = New gtypExpCol
                exp.JpnColNm = "得意先区分." & gstrTOKSK_KBN5
                exp.SqlColNm = "TK.TOKSK_KBN5 "
                exp.SaveColNm = "TOKSK_KBN5"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            ' The payment group is always added, whatever the switches and labels.
            exp = New gtypExpCol
            exp.JpnColNm = "入金グループ"
            exp.SqlColNm = "TK.NYUKIN_GRP_KBN "
            exp.SaveColNm = "NYUKIN_GRP_KBN"
            exp.XlsDataType = enmExpExcelFormat.xlText
            .Add(exp)

            If gkinoURI_USE_DOJISIR Then
                ' Each supplier classification needs both the switch and a non-empty label. IsNull
                ' turns a NULL value into ''.
                If Not gstrSIRSK_KBN1 = "" Then
                    exp = New gtypExpCol
                    exp.JpnColNm = "仕入先区分." & gstrSIRSK_KBN1
                    exp.SqlColNm = "IsNull(SK.SIRSK_KBN1,'') AS SIRSK_KBN1 "
                    exp.SaveColNm = "SIRSK_KBN1"
                    exp.XlsDataType = enmExpExcelFormat.xlText
                    .Add(exp)
                End If

                If Not gstrSIRSK_KBN2 = "" Then
                    exp = New gtypExpCol
                    exp.JpnColNm = "仕入先区分." & gstrSIRSK_KBN2
                    exp.SqlColNm = "IsNull(SK.SIRSK_KBN2,'') AS SIRSK_KBN2 "
                    exp.SaveColNm = "SIRSK_KBN2"
                    exp.XlsDataType = enmExpExcelFormat.xlText
                    .Add(exp)
                End If

                If Not gstrSIRSK_KBN3 = "" Then
                    exp = New gtypExpCol
                    exp.JpnColNm = "仕入先区分." & gstrSIRSK_KBN3
                    exp.SqlColNm = "IsNull(SK.SIRSK_KBN3,'') AS SIRSK_KBN3 "
                    exp.SaveColNm = "SIRSK_KBN3"
                    exp.XlsDataType = enmExpExcelFormat.xlText
                    .Add(exp)
                End If

                If Not gstrSIRSK_KBN4 = "" Then
                    exp = New gtypExpCol
                    exp.JpnColNm = "仕入先区分." & gstrSIRSK_KBN4
                    exp.SqlColNm = "IsNull(SK.SIRSK_KBN4,'') AS SIRSK_KBN4 "
                    exp.SaveColNm = "SIRSK_KBN4"
                    exp.XlsDataType = enmExpExcelFormat.xlText
                    .Add(exp)
                End If

                If Not gstrSIRSK_KBN5 = "" Then
                    exp = New gtypExpCol
                    exp.JpnColNm = "仕入先区分." & gstrSIRSK_KBN5
                    exp.SqlColNm = "IsNull(SK.SIRSK_KBN5,'') AS SIRSK_KBN5 "
                    exp.SaveColNm = "SIRSK_KBN5"
                    exp.XlsDataType = enmExpExcelFormat.xlText
                    .Add(exp)
                End If
            End If

            ' Product classifications follow the same label rule as the customer ones, reading
            ' HN.HIN_KBN1 to HIN_KBN5.
            If Not gstrHIN_KBN1 = "" Then
                exp = New gtypExpCol
                exp.JpnColNm = "商品区分." & gstrHIN_KBN1
                exp.SqlColNm = "HN.HIN_KBN1 "
                exp.SaveColNm = "HIN_KBN1"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            If Not gstrHIN_KBN2 = "" Then
                exp = New gtypExpCol
                exp.JpnColNm = "商品区分." & gstrHIN_KBN2
                exp.SqlColNm = "HN.HIN_KBN2 "
                exp.SaveColNm = "HIN_KBN2"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            If Not gstrHIN_KBN3 = "" Then
                exp = New gtypExpCol
                exp.JpnColNm = "商品区分." & gstrHIN_KBN3
                exp.SqlColNm = "HN.HIN_KBN3 "
                exp.SaveColNm = "HIN_KBN3"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            If Not gstrHIN_KBN4 = "" Then
                exp = New gtypExpCol
                exp.JpnColNm = "商品区分." & gstrHIN_KBN4
                exp.SqlColNm = "HN.HIN_KBN4 "
                exp.SaveColNm = "HIN_KBN4"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            If Not gstrHIN_KBN5 = "" Then
                exp = New gtypExpCol
                exp.JpnColNm = "商品区分." & gstrHIN_KBN5
                exp.SqlColNm = "HN.HIN_KBN5 "
                exp.SaveColNm = "HIN_KBN5"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

            '倉庫区分 No.3044 連動の為外からもってくる　倉庫区分がないとおかしい
            If gunyUSE_SOUKO = genmKyokaKbn.Ari Then
                ' Warehouse type codes 0, 1 and 2 map to '直送', '自社' and '預け'. Any other value,
                ' including NULL, maps to ''.
                exp = New gtypExpCol
                exp.JpnColNm = "倉庫区分名"
                exp.SqlColNm = "CASE SO.SOUKO_KBN WHEN 0 THEN '直送' WHEN 1 THEN '自社' WHEN 2 THEN '預け' ELSE '' END AS SOUKO_KBN "
                exp.SaveColNm = "SOUKO_KBN"
                exp.XlsDataType = enmExpExcelFormat.xlText
                .Add(exp)
            End If

        End With


    End Sub
#End Region
End Class
