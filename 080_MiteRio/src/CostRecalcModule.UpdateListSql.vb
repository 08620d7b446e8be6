' Builds the SELECT statements that pick the detail rows to recost for one target date and the
' company in gstrKaiCd, from six sources: D63_CUT, D41/D42, D11/D12, D61/D62, and D65 with either
' D66 or D67. Each source is joined to M52_HIN, and every builder filters that item master the
' same way from the module fields m_CalcGenkaTaisyo and m_CalcGenkaSoukoAVG_Only, so those fields
' must be set before a builder runs. Each builder fills one StringBuilder and returns two strings:
' the statement up to its WHERE clause, and the same text with ORDER BY appended. SetCutList runs
' such a statement through gcnnMain.ExecuteAdapter, converts each row with SetCutStruct into a
' list, and reports whether any row uses the warehouse moving average.
Imports System.Text

Partial Module CostRecalcModule

    ''' <summary>
    ''' 切断更新対象一覧(sql文作成処理)
    ''' </summary>
    ''' <param name="PI_TargetYmd">(INP)対象日付</param>
    ''' <param name="PO_Sql_WithOut_OrderBy">(OUT)Sql文(OrderByなし)</param>
    ''' <param name="PO_Sql_With_OrderBy">(OUT)Sql文(Orderbyあり)</param>
    ''' <remarks>GetCutList()</remarks>
    Private Sub MakeSql_GetCutUpdList(ByVal PI_TargetYmd As String,
                                      ByRef PO_Sql_WithOut_OrderBy As String,
                                      ByRef PO_Sql_With_OrderBy As String)

        'pGetCutUpdListのSQL文を作成
        Dim L_Sb As New StringBuilder

        'Sql文作成
        PO_Sql_WithOut_OrderBy = "" : PO_Sql_With_OrderBy = ""

        'SQL文作成(OrderByなし)
        L_Sb.Length = 0
        ' Everything appended from here up to the first ToString is shared by both output strings,
        ' so an edit to the column list, joins or conditions changes both statements.
        L_Sb.AppendLine("SELECT ")
        L_Sb.AppendLine(" D63.DATA_NO, ")
        L_Sb.AppendLine(" D63.DEN_NO, ")
        L_Sb.AppendLine(" D63.MEI_SEQ, ")
        L_Sb.AppendLine(" D63.LINE_NO, ")
        L_Sb.AppendLine(" D63.DEN_YMD, ")
        L_Sb.AppendLine(" D63.DENKU_CD, ")
        L_Sb.AppendLine(" D63.HIN_CD, ")
        L_Sb.AppendLine(" D63.SOUKO_CD, ")
        L_Sb.AppendLine(" D63.INSU, ")
        L_Sb.AppendLine(" D63.JUR, ")
        L_Sb.AppendLine(" D63.G_TANKA_KBN, ")
        L_Sb.AppendLine(" D63.GENTANKA, ")
        L_Sb.AppendLine(" D63.GENKA, ")
        L_Sb.AppendLine(" D63.LOT_RENBAN, ")
        L_Sb.AppendLine(" D63.SUR_GENTANKA, ")
        L_Sb.AppendLine(" D63.JUR_GENTANKA, ")
        ' When the item master holds NULL in KNG_HSU_FL, the value of genmKngHsuFl.Nasi is
        ' returned instead, so Hin_KNG_HSU_FL is never NULL in this result.
        L_Sb.AppendLine(" ISNULL(M52.KNG_HSU_FL, " & genmKngHsuFl.Nasi & ") AS Hin_KNG_HSU_FL, ")
        ' Hin_GENKA_HOU carries the item's costing method; SetCutList later tests the CutRecord
        ' field of the same name against genmGenkaHou.SoukoMovingAvg to set its flag.
        L_Sb.AppendLine(" ISNULL(M52.GENKA_HOU, " & genmGenkaHou.SykSnk & ") AS Hin_GENKA_HOU ")

        L_Sb.AppendLine("FROM ")
        L_Sb.AppendLine(" D63_CUT AS D63 ")
        L_Sb.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
        L_Sb.AppendLine(" M52.HIN_CD = D63.HIN_CD AND ")
        ' The company code is embedded as a quoted literal with each single quote doubled, so a
        ' code such as AB'C becomes 'AB''C' and the literal still closes where intended; every
        ' value embedded in this file is escaped the same way.
        L_Sb.AppendLine(" M52.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        L_Sb.AppendLine("WHERE ")
        ' Only two outcomes exist: when m_CalcGenkaTaisyo equals genmKanseihinFl.Normal, items
        ' with that flag are chosen, and any other value selects items flagged
        ' genmKanseihinFl.Kanseihin; the other builders repeat this rule unchanged.
        If m_CalcGenkaTaisyo = genmKanseihinFl.Normal Then
            L_Sb.AppendLine(" M52.KANSEIHIN_FL = " & genmKanseihinFl.Normal & " AND ")
        Else
            L_Sb.AppendLine(" M52.KANSEIHIN_FL = " & genmKanseihinFl.Kanseihin & " AND ")
        End If
        ' With m_CalcGenkaSoukoAVG_Only set, only items costed by genmGenkaHou.SoukoMovingAvg
        ' qualify; otherwise HndnPm, SoukoMovingAvg and KousiSk are accepted. Items with any other
        ' GENKA_HOU, including NULL, never match either form.
        If m_CalcGenkaSoukoAVG_Only = True Then
            L_Sb.AppendLine(" M52.GENKA_HOU = " & genmGenkaHou.SoukoMovingAvg & " AND ")
        Else
            L_Sb.AppendLine(" M52.GENKA_HOU IN (" & genmGenkaHou.HndnPm & "," & genmGenkaHou.SoukoMovingAvg & "," & genmGenkaHou.KousiSk & ") AND ")
        End If
        ' Rows with slip code D14 are excluded from this source whatever their item or date.
        L_Sb.AppendLine(" D63.DENKU_CD <> 'D14' AND ")
        ' PI_TargetYmd goes into the SQL as a quoted literal with no conversion, so the caller
        ' must supply it in the form that the comparison with DEN_YMD expects.
        L_Sb.AppendLine(" D63.DEN_YMD = '" & Replace(PI_TargetYmd, "'", "''") & "' AND ")
        ' The company filter is the only condition without a trailing AND, so it must stay last;
        ' every condition above it ends in AND because another always follows.
        L_Sb.AppendLine(" D63.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        ' The string is captured before ORDER BY is appended, so this output ends at the WHERE
        ' clause; moving this line below the next two appends would give both outputs the ORDER
        ' BY.
        PO_Sql_WithOut_OrderBy = L_Sb.ToString

        'SQL文作成(OrderByあり)
        L_Sb.AppendLine("ORDER BY ")
        ' Rows come back grouped by DATA_NO and, within each slip, ordered by LINE_NO and then
        ' MEI_SEQ.
        L_Sb.AppendLine(" D63.DATA_NO, D63.LINE_NO, D63.MEI_SEQ ")

        PO_Sql_With_OrderBy = L_Sb.ToString

    End Sub

    ''' <summary>
    ''' 入出庫更新対象一覧(sql文作成処理)
    ''' </summary>
    ''' <param name="PI_TargetYmd">(INP)対象日付</param>
    ''' <param name="PO_Sql_WithOut_OrderBy">(OUT)Sql文(OrderByなし)</param>
    ''' <param name="PO_Sql_With_OrderBy">(OUT)Sql文(Orderbyあり)</param>
    ''' <remarks>GetNskUpdList()</remarks>
    Private Sub MakeSql_GetNskUpdList(ByVal PI_TargetYmd As String,
                                      ByRef PO_Sql_WithOut_OrderBy As String,
                                      ByRef PO_Sql_With_OrderBy As String)

        'pGetNskUpdListのSQL文を作成
        Dim L_Sb As New StringBuilder

        'Sql文作成
        PO_Sql_WithOut_OrderBy = "" : PO_Sql_With_OrderBy = ""

        'SQL文作成(OrderByなし)
        L_Sb.Length = 0
        L_Sb.AppendLine("SELECT ")
        L_Sb.AppendLine(" D41.DATA_NO, ")
        L_Sb.AppendLine(" D41.DEN_YMD, ")
        L_Sb.AppendLine(" D41.DEN_NO, ")
        ' SYUSOUKO_CD is taken from the detail row's SOUKO_CD when the header slip code is 714,
        ' and from the header's SYUSOUKO_CD for every other code, so lines of one 714 slip can
        ' report different values here.
        L_Sb.AppendLine(" CASE D41.DENKU_CD WHEN '714' THEN D42.SOUKO_CD ELSE D41.SYUSOUKO_CD END AS SYUSOUKO_CD, ")

        L_Sb.AppendLine(" D42.MEI_SEQ, ")
        L_Sb.AppendLine(" D42.LINE_NO, ")
        ' The detail slip code is aliased Bd_DENKU_CD, which keeps it apart from the header
        ' DENKU_CD used in the CASE above; that header code itself is not returned.
        L_Sb.AppendLine(" D42.DENKU_CD AS Bd_DENKU_CD, ")

        L_Sb.AppendLine(" D42.HIN_CD, ")
        L_Sb.AppendLine(" D42.SUNPOU_1, ")
        L_Sb.AppendLine(" D42.SUNPOU_2, ")
        L_Sb.AppendLine(" D42.SUNPOU_3, ")
        L_Sb.AppendLine(" D42.SUNPOU_4, ")
        L_Sb.AppendLine(" D42.SOUKO_CD, ")
        L_Sb.AppendLine(" D42.LOT_NO, ")
        L_Sb.AppendLine(" D42.LOT_RENBAN, ")
        L_Sb.AppendLine(" D42.INSU, ")
        L_Sb.AppendLine(" D42.JUR, ")
        L_Sb.AppendLine(" D42.G_TANKA_KBN, ")
        L_Sb.AppendLine(" D42.TANKA, ")
        L_Sb.AppendLine(" D42.KIN, ")
        L_Sb.AppendLine(" D42.ZEIOFF, ")
        L_Sb.AppendLine(" D42.ZEIOFF_NOT_ROUND, ")
        L_Sb.AppendLine(" D42.ZEI, ")
        L_Sb.AppendLine(" D42.SUR_TANKA_ZEIOFF, ")
        L_Sb.AppendLine(" D42.JUR_TANKA_ZEIOFF, ")
        L_Sb.AppendLine(" D42.NOT_RECALC_GENKA_FL, ")
        L_Sb.AppendLine(" ISNULL(M52.GENKA_HOU, " & genmGenkaHou.SykSnk & ") AS Hin_GENKA_HOU ")

        L_Sb.AppendLine("FROM ")
        L_Sb.AppendLine(" D41_NYUSYU_HD AS D41 ")
        L_Sb.AppendLine(" INNER JOIN D42_NYUSYU_BD AS D42 ON ")
        L_Sb.AppendLine(" D42.DATA_NO = D41.DATA_NO AND ")
        ' D42 rows are tied to their header by DATA_NO and are also limited to the current
        ' company, so detail rows of another company that share a DATA_NO are not picked up.
        L_Sb.AppendLine(" D42.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
        L_Sb.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
        L_Sb.AppendLine(" M52.HIN_CD = D42.HIN_CD AND ")
        L_Sb.AppendLine(" M52.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        L_Sb.AppendLine("WHERE ")
        ' Detail rows with code 711 or 790 are dropped. A NULL DENKU_CD also fails this test,
        ' because NOT applied to an unknown comparison stays unknown.
        L_Sb.AppendLine(" NOT (D42.DENKU_CD = '711' OR D42.DENKU_CD = '790') AND ")
        ' RTRIM makes an item code of only spaces count as empty, so lines without an item are
        ' skipped; a NULL code is skipped as well.
        L_Sb.AppendLine(" RTRIM(D42.HIN_CD) <> '' AND ")
        If m_CalcGenkaTaisyo = genmKanseihinFl.Normal Then
            L_Sb.AppendLine(" M52.KANSEIHIN_FL = " & genmKanseihinFl.Normal & " AND ")
        Else
            L_Sb.AppendLine(" M52.KANSEIHIN_FL = " & genmKanseihinFl.Kanseihin & " AND ")
        End If

        If m_CalcGenkaSoukoAVG_Only = True Then
            L_Sb.AppendLine(" M52.GENKA_HOU = " & genmGenkaHou.SoukoMovingAvg & " AND ")
        Else
            L_Sb.AppendLine(" M52.GENKA_HOU IN (" & genmGenkaHou.HndnPm & "," & genmGenkaHou.SoukoMovingAvg & "," & genmGenkaHou.KousiSk & ") AND ")
        End If
        ' The date filter applies to the header D41.DEN_YMD, so every qualifying detail line of a
        ' slip dated PI_TargetYmd is returned together.
        L_Sb.AppendLine(" D41.DEN_YMD = '" & Replace(PI_TargetYmd, "'", "''") & "' AND ")
        L_Sb.AppendLine(" D41.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        PO_Sql_WithOut_OrderBy = L_Sb.ToString

        'SQL文作成(OrderByあり)
        L_Sb.AppendLine("ORDER BY ")
        L_Sb.AppendLine(" D41.DATA_NO, D42.LINE_NO, D42.MEI_SEQ ")

        PO_Sql_With_OrderBy = L_Sb.ToString

    End Sub

    ''' <summary>
    ''' 売上更新対象一覧(sql文作成処理)
    ''' </summary>
    ''' <param name="PI_TargetYmd">(INP)対象日付</param>
    ''' <param name="PO_Sql_WithOut_OrderBy">(OUT)Sql文(OrderByなし)</param>
    ''' <param name="PO_Sql_With_OrderBy">(OUT)Sql文(Orderbyあり)</param>
    ''' <remarks>GetUriUpdList()</remarks>
    Private Sub MakeSql_GetUriUpdList(ByVal PI_TargetYmd As String,
                                      ByRef PO_Sql_WithOut_OrderBy As String,
                                      ByRef PO_Sql_With_OrderBy As String)

        'pGetUriUpdListのSQL文を作成
        Dim L_Sb As New StringBuilder

        'Sql文作成
        PO_Sql_WithOut_OrderBy = "" : PO_Sql_With_OrderBy = ""

        'SQL文作成(OrderByなし)
        L_Sb.Length = 0
        L_Sb.AppendLine("SELECT ")
        L_Sb.AppendLine(" D11.DATA_NO, ")
        L_Sb.AppendLine(" D11.DEN_YMD, ")
        L_Sb.AppendLine(" D11.DEN_NO, ")
        L_Sb.AppendLine(" D11.TOKSK_CD, ")
        L_Sb.AppendLine(" D11.TAX_PROC_FL, ")
        L_Sb.AppendLine(" M32.TAX_HSU_FL, ")
        L_Sb.AppendLine(" D12.MEI_SEQ, ")
        L_Sb.AppendLine(" D12.LINE_NO, ")
        L_Sb.AppendLine(" D12.DENKU_CD, ")
        L_Sb.AppendLine(" D12.SOUKO_CD, ")
        L_Sb.AppendLine(" D12.HIN_CD, ")
        L_Sb.AppendLine(" D12.ZEIRIT, ")
        L_Sb.AppendLine(" D12.INSU, ")
        L_Sb.AppendLine(" D12.JUR, ")
        L_Sb.AppendLine(" D12.G_TANKA_KBN, ")
        L_Sb.AppendLine(" D12.GENTANKA, ")
        L_Sb.AppendLine(" D12.GENKA, ")
        L_Sb.AppendLine(" D12.GEN_ZEIOFF, ")
        L_Sb.AppendLine(" D12.GEN_ZEI, ")
        L_Sb.AppendLine(" D12.LOT_RENBAN, ")
        L_Sb.AppendLine(" D12.SUR_GENTANKA_ZEIOFF, ")
        L_Sb.AppendLine(" D12.JUR_GENTANKA_ZEIOFF, ")
        L_Sb.AppendLine(" ISNULL(M52.GENKA_HOU, " & genmGenkaHou.SykSnk & ") AS Hin_GENKA_HOU ")

        L_Sb.AppendLine("FROM ")
        L_Sb.AppendLine(" D11_URI_HD AS D11 ")
        ' The customer master is joined INNER on TOKSK_CD to supply TAX_HSU_FL, so a sales slip
        ' whose customer has no M32_TOKSK row for this company returns none of its lines.
        L_Sb.AppendLine(" INNER JOIN M32_TOKSK AS M32 ON ")
        L_Sb.AppendLine("   M32.TOKSK_CD = D11.TOKSK_CD AND ")
        L_Sb.AppendLine("   M32.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
        L_Sb.AppendLine(" INNER JOIN D12_URI_BD AS D12 ON ")
        L_Sb.AppendLine("   D12.DATA_NO = D11.DATA_NO AND ")
        L_Sb.AppendLine("   D12.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
        L_Sb.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
        L_Sb.AppendLine("   M52.HIN_CD = D12.HIN_CD AND ")
        L_Sb.AppendLine("   M52.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        L_Sb.AppendLine("WHERE ")
        ' Sales lines need both a warehouse and an item code; a line with a blank or NULL SOUKO_CD
        ' is skipped even when its item qualifies.
        L_Sb.AppendLine(" RTRIM(D12.SOUKO_CD) <> '' AND ")
        L_Sb.AppendLine(" RTRIM(D12.HIN_CD) <> '' AND ")
        ' Only detail codes 510, 520, 511 and 521 are taken; any other line on the same slip is
        ' ignored by this query.
        L_Sb.AppendLine(" D12.DENKU_CD IN ('510', '520', '511', '521') AND ")
        If m_CalcGenkaTaisyo = genmKanseihinFl.Normal Then
            L_Sb.AppendLine(" M52.KANSEIHIN_FL = " & genmKanseihinFl.Normal & " AND ")
        Else
            L_Sb.AppendLine(" M52.KANSEIHIN_FL = " & genmKanseihinFl.Kanseihin & " AND ")
        End If

        If m_CalcGenkaSoukoAVG_Only = True Then
            L_Sb.AppendLine(" M52.GENKA_HOU = " & genmGenkaHou.SoukoMovingAvg & " AND ")
        Else
            L_Sb.AppendLine(" M52.GENKA_HOU IN (" & genmGenkaHou.HndnPm & "," & genmGenkaHou.SoukoMovingAvg & "," & genmGenkaHou.KousiSk & ") AND ")
        End If
        ' The date column depends on gunyZAIKO_KJN: with genmZaikoKjn.HaitYmd slips are matched on
        ' HAIT_YMD, and with any other setting on DEN_YMD, so the same PI_TargetYmd can select
        ' different slips depending on that setting.
        If gunyZAIKO_KJN = genmZaikoKjn.HaitYmd Then
            '引渡年月日で更新する場合
            L_Sb.AppendLine(" D11.HAIT_YMD = '" & Replace(PI_TargetYmd, "'", "''") & "' AND ")
        Else
            L_Sb.AppendLine(" D11.DEN_YMD = '" & Replace(PI_TargetYmd, "'", "''") & "' AND ")
        End If
        L_Sb.AppendLine(" D11.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        PO_Sql_WithOut_OrderBy = L_Sb.ToString

        'SQL文作成(OrderByあり)
        L_Sb.AppendLine("ORDER BY ")
        L_Sb.AppendLine(" D11.DATA_NO, D12.LINE_NO, D12.MEI_SEQ ")

        PO_Sql_With_OrderBy = L_Sb.ToString

    End Sub

    ''' <summary>
    ''' 生産更新対象一覧(sql文作成処理)
    ''' </summary>
    ''' <param name="PI_TargetYmd">(INP)対象日付</param>
    ''' <param name="PO_Sql_WithOut_OrderBy">(OUT)Sql文(OrderByなし)</param>
    ''' <param name="PO_Sql_With_OrderBy">(OUT)Sql文(Orderbyあり)</param>
    ''' <remarks>GetPrdUpdList()</remarks>
    Private Sub MakeSql_GetPrdUpdList(ByVal PI_TargetYmd As String,
                                      ByRef PO_Sql_WithOut_OrderBy As String,
                                      ByRef PO_Sql_With_OrderBy As String)

        'pGetPrdUpdListのSQL文を作成
        Dim L_Sb As New StringBuilder

        'Sql文作成
        PO_Sql_WithOut_OrderBy = "" : PO_Sql_With_OrderBy = ""

        'SQL文作成(OrderByなし)
        L_Sb.Length = 0
        L_Sb.AppendLine("SELECT ")
        L_Sb.AppendLine(" D61.DATA_NO, ")
        L_Sb.AppendLine(" D61.START_YMD, ")
        L_Sb.AppendLine(" D61.DEN_NO, ")
        L_Sb.AppendLine(" D61.SOUKO_CD, ")
        L_Sb.AppendLine(" D61.KANSEIHIN_CD, ")
        L_Sb.AppendLine(" D61.KIN, ")
        L_Sb.AppendLine(" D61.SUR_TANKA, ")
        L_Sb.AppendLine(" D61.JUR_TANKA, ")
        ' The header LOT_RENBAN is renamed Hd_LOT_RENBAN because D62 also returns a LOT_RENBAN
        ' column; without the alias the result would hold two columns with the same name.
        L_Sb.AppendLine(" D61.LOT_RENBAN AS Hd_LOT_RENBAN, ")
        L_Sb.AppendLine(" D62.MEI_SEQ, ")
        L_Sb.AppendLine(" D62.LINE_NO, ")
        L_Sb.AppendLine(" D62.Z_SOUKO_CD, ")
        L_Sb.AppendLine(" D62.K_SOUKO_CD, ")
        L_Sb.AppendLine(" D62.N_SOUKO_CD, ")
        L_Sb.AppendLine(" D62.HIN_CD, ")
        L_Sb.AppendLine(" D62.LOT_RENBAN, ")
        L_Sb.AppendLine(" D62.Z_INSU, ")
        L_Sb.AppendLine(" D62.K_INSU, ")
        L_Sb.AppendLine(" D62.N_INSU, ")
        L_Sb.AppendLine(" D62.Z_JUR, ")
        L_Sb.AppendLine(" D62.K_JUR, ")
        L_Sb.AppendLine(" D62.N_JUR, ")
        L_Sb.AppendLine(" D62.Z_G_TANKA_KBN, ")
        L_Sb.AppendLine(" D62.K_G_TANKA_KBN, ")
        L_Sb.AppendLine(" D62.N_G_TANKA_KBN, ")
        L_Sb.AppendLine(" D62.Z_TANKA, ")
        L_Sb.AppendLine(" D62.K_TANKA, ")
        L_Sb.AppendLine(" D62.N_TANKA, ")
        L_Sb.AppendLine(" D62.Z_KIN, ")
        L_Sb.AppendLine(" D62.K_KIN, ")
        L_Sb.AppendLine(" D62.N_KIN, ")
        L_Sb.AppendLine(" ISNULL(M52.GENKA_HOU, " & genmGenkaHou.SykSnk & ") AS Hin_GENKA_HOU ")
        '原価法 M52.GENKA_HOUを取得する。

        L_Sb.AppendLine("FROM ")
        L_Sb.AppendLine(" D61_PRD_HD AS D61 ")
        L_Sb.AppendLine(" INNER JOIN D62_PRD_BD AS D62 ON ")
        L_Sb.AppendLine("   D62.DATA_NO = D61.DATA_NO AND ")
        L_Sb.AppendLine("   D62.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
        L_Sb.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
        L_Sb.AppendLine("   M52.HIN_CD = D62.HIN_CD AND ")
        L_Sb.AppendLine("   M52.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        L_Sb.AppendLine("WHERE ")
        ' Each D62 row returns three parallel column sets with the prefixes Z_, K_ and N_
        ' (SOUKO_CD, INSU, JUR, G_TANKA_KBN, TANKA, KIN). Only Z_SOUKO_CD must be non-blank, so a
        ' line with a blank K_SOUKO_CD or N_SOUKO_CD still qualifies.
        L_Sb.AppendLine(" RTRIM(D62.Z_SOUKO_CD) <> '' AND ")
        L_Sb.AppendLine(" RTRIM(D62.HIN_CD) <> '' AND ")
        If m_CalcGenkaTaisyo = genmKanseihinFl.Normal Then
            L_Sb.AppendLine(" M52.KANSEIHIN_FL = " & genmKanseihinFl.Normal & " AND ")
        Else
            L_Sb.AppendLine(" M52.KANSEIHIN_FL = " & genmKanseihinFl.Kanseihin & " AND ")
        End If

        If m_CalcGenkaSoukoAVG_Only = True Then
            L_Sb.AppendLine(" M52.GENKA_HOU = " & genmGenkaHou.SoukoMovingAvg & " AND ")
        Else
            L_Sb.AppendLine(" M52.GENKA_HOU IN (" & genmGenkaHou.HndnPm & "," & genmGenkaHou.SoukoMovingAvg & "," & genmGenkaHou.KousiSk & ") AND ")
        End If
        ' Production slips are matched on the header START_YMD; this source has no DEN_YMD filter
        ' at all.
        L_Sb.AppendLine(" D61.START_YMD = '" & Replace(PI_TargetYmd, "'", "''") & "' AND ")
        L_Sb.AppendLine(" D61.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        PO_Sql_WithOut_OrderBy = L_Sb.ToString

        'SQL文作成(OrderByあり)
        L_Sb.AppendLine("ORDER BY ")
        ' Sorting by D62.DATA_NO gives the same order as sorting by the header number, since the
        ' join makes the two equal.
        L_Sb.AppendLine(" D62.DATA_NO, D62.LINE_NO, D62.MEI_SEQ ")

        PO_Sql_With_OrderBy = L_Sb.ToString

    End Sub

    ''' <summary>
    ''' 加工更新対象(材料)一覧(sql文作成処理)
    ''' </summary>
    ''' <param name="PI_TargetYmd">(INP)対象日付</param>
    ''' <param name="PO_Sql_WithOut_OrderBy">(OUT)Sql文(OrderByなし)</param>
    ''' <param name="PO_Sql_With_OrderBy">(OUT)Sql文(Orderbyあり)</param>
    ''' <remarks>GetMacZaiUpdList()</remarks>
    Private Sub MakeSql_GetMacZaiUpdList(ByVal PI_TargetYmd As String,
                                         ByRef PO_Sql_WithOut_OrderBy As String,
                                         ByRef PO_Sql_With_OrderBy As String)

        'pGetMacZaiUpdListのSQL文を作成
        Dim L_Sb As New StringBuilder

        'Sql文作成
        PO_Sql_WithOut_OrderBy = "" : PO_Sql_With_OrderBy = ""

        'SQL文作成(OrderByなし)
        L_Sb.Length = 0
        L_Sb.AppendLine("SELECT ")
        L_Sb.AppendLine(" D65.DATA_NO, ")
        L_Sb.AppendLine(" D65.DEN_YMD, ")
        L_Sb.AppendLine(" D65.DEN_NO, ")
        L_Sb.AppendLine(" D65.KANRYO_YMD, ")
        L_Sb.AppendLine(" D65.SCRAP_FL, ")
        L_Sb.AppendLine(" D65.SCRAPJUR_GENKA_PLUS, ")
        L_Sb.AppendLine(" D65.SCRAP_JUR, ")
        L_Sb.AppendLine(" D65.SCRAP_GENTANKA, ")
        L_Sb.AppendLine(" D66.MEI_SEQ, ")
        L_Sb.AppendLine(" D66.GROUP_NO, ")
        ' Every material row receives the constant DENKU_CD K12 instead of a value read from D66.
        L_Sb.AppendLine(" 'K12' AS DENKU_CD, ")
        L_Sb.AppendLine(" D66.SOUKO_CD, ")
        L_Sb.AppendLine(" D66.HIN_CD, ")
        L_Sb.AppendLine(" D66.INSU, ")
        L_Sb.AppendLine(" D66.JUR, ")
        L_Sb.AppendLine(" D66.G_TANKA_KBN, ")
        L_Sb.AppendLine(" D66.GENTANKA, ")
        L_Sb.AppendLine(" D66.GENKA, ")
        L_Sb.AppendLine(" D66.LOT_RENBAN, ")
        L_Sb.AppendLine(" D66.SUR_GENTANKA, ")
        L_Sb.AppendLine(" D66.JUR_GENTANKA, ")
        '原価法
        L_Sb.AppendLine(" ISNULL(M52.GENKA_HOU, " & genmGenkaHou.SykSnk & ") AS Hin_GENKA_HOU ")


        L_Sb.AppendLine("FROM ")
        L_Sb.AppendLine(" D65_KAKOU_HD AS D65 ")
        L_Sb.AppendLine(" INNER JOIN D66_KAKOU_ZI AS D66 ON ")
        L_Sb.AppendLine("   D66.DATA_NO = D65.DATA_NO AND ")
        L_Sb.AppendLine("   D66.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")
        L_Sb.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
        L_Sb.AppendLine("   M52.HIN_CD = D66.HIN_CD AND ")
        L_Sb.AppendLine("   M52.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        L_Sb.AppendLine("WHERE ")
        L_Sb.AppendLine(" RTRIM(D66.SOUKO_CD) <> '' AND ")
        L_Sb.AppendLine(" RTRIM(D66.HIN_CD) <> '' AND ")
        If m_CalcGenkaTaisyo = genmKanseihinFl.Normal Then
            L_Sb.AppendLine(" M52.KANSEIHIN_FL = " & genmKanseihinFl.Normal & " AND ")
        Else
            L_Sb.AppendLine(" M52.KANSEIHIN_FL = " & genmKanseihinFl.Kanseihin & " AND ")
        End If
        If m_CalcGenkaSoukoAVG_Only = True Then
            L_Sb.AppendLine(" M52.GENKA_HOU = " & genmGenkaHou.SoukoMovingAvg & " AND ")
        Else
            L_Sb.AppendLine(" M52.GENKA_HOU IN (" & genmGenkaHou.HndnPm & "," & genmGenkaHou.SoukoMovingAvg & "," & genmGenkaHou.KousiSk & ") AND ")
        End If
        L_Sb.AppendLine(" D65.KANRYO_YMD = '" & Replace(PI_TargetYmd, "'", "''") & "' AND ")
        ' Only headers whose KAKOU_FL equals genmMacFl.Jisseki are included, and they are matched
        ' on KANRYO_YMD rather than DEN_YMD, although DEN_YMD is still returned.
        L_Sb.AppendLine(" D65.KAKOU_FL = " & genmMacFl.Jisseki & " AND ")
        L_Sb.AppendLine(" D65.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        PO_Sql_WithOut_OrderBy = L_Sb.ToString

        'SQL文作成(OrderByあり)
        L_Sb.AppendLine("ORDER BY ")
        ' No LINE_NO is selected from D66, so material rows are ordered by DATA_NO and MEI_SEQ
        ' only.
        L_Sb.AppendLine(" D65.DATA_NO,D66.MEI_SEQ ")

        PO_Sql_With_OrderBy = L_Sb.ToString

    End Sub

    ''' <summary>
    ''' 加工更新対象(部品)一覧(sql文作成処理)
    ''' </summary>
    ''' <param name="PI_TargetYmd">(INP)対象日付</param>
    ''' <param name="PO_Sql_WithOut_OrderBy">(OUT)Sql文(OrderByなし)</param>
    ''' <param name="PO_Sql_With_OrderBy">(OUT)Sql文(Orderbyあり)</param>
    ''' <remarks>GetMacBdUpdList()</remarks>
    Private Sub MakeSql_GetMacBdUpdList(ByVal PI_TargetYmd As String,
                                        ByRef PO_Sql_WithOut_OrderBy As String,
                                        ByRef PO_Sql_With_OrderBy As String)

        'GetMacBdUpdListのSQL文を作成
        Dim L_Sb As New StringBuilder

        'Sql文作成
        PO_Sql_WithOut_OrderBy = "" : PO_Sql_With_OrderBy = ""

        'SQL文作成(OrderByなし)
        L_Sb.Length = 0
        L_Sb.AppendLine("SELECT ")
        L_Sb.AppendLine(" D65.DATA_NO, ")
        L_Sb.AppendLine(" D65.DEN_YMD, ")
        L_Sb.AppendLine(" D65.DEN_NO, ")
        L_Sb.AppendLine(" D65.KANRYO_YMD, ")
        L_Sb.AppendLine(" D65.SCRAP_FL, ")
        L_Sb.AppendLine(" D65.SCRAPJUR_GENKA_PLUS, ")
        L_Sb.AppendLine(" D65.SCRAP_JUR, ")
        L_Sb.AppendLine(" D65.SCRAP_GENTANKA, ")
        L_Sb.AppendLine(" D67.MEI_SEQ, ")
        L_Sb.AppendLine(" D67.GROUP_NO, ")
        L_Sb.AppendLine(" D67.LINE_NO, ")
        L_Sb.AppendLine(" D67.DENKU_CD, ")
        L_Sb.AppendLine(" D67.SOUKO_CD, ")
        L_Sb.AppendLine(" D67.HIN_CD, ")
        L_Sb.AppendLine(" D67.INSU, ")
        L_Sb.AppendLine(" D67.JUR, ")
        L_Sb.AppendLine(" D67.G_TANKA_KBN, ")
        L_Sb.AppendLine(" D67.GENTANKA, ")
        L_Sb.AppendLine(" D67.GENKA, ")
        L_Sb.AppendLine(" D67.LOT_RENBAN, ")
        L_Sb.AppendLine(" D67.SUR_GENTANKA, ")
        L_Sb.AppendLine(" D67.JUR_GENTANKA, ")
        ' Unlike the material query, this one also returns Hin_KNG_HSU_FL, falling back to
        ' genmKngHsuFl.Nasi for NULL, and it takes DENKU_CD and LINE_NO from D67 itself.
        L_Sb.AppendLine(" ISNULL(M52.KNG_HSU_FL," & genmKngHsuFl.Nasi & ") AS Hin_KNG_HSU_FL, ")
        '原価法
        L_Sb.AppendLine(" ISNULL(M52.GENKA_HOU, " & genmGenkaHou.SykSnk & ") AS Hin_GENKA_HOU ")


        L_Sb.AppendLine("FROM ")
        L_Sb.AppendLine(" D65_KAKOU_HD AS D65 ")
        L_Sb.AppendLine(" INNER JOIN D67_KAKOU_BD AS D67 ON ")
        L_Sb.AppendLine("   D67.DATA_NO = D65.DATA_NO AND ")
        L_Sb.AppendLine("   D67.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        L_Sb.AppendLine(" INNER JOIN M52_HIN AS M52 ON ")
        L_Sb.AppendLine("   M52.HIN_CD = D67.HIN_CD AND ")
        L_Sb.AppendLine("   M52.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        L_Sb.AppendLine("WHERE ")
        L_Sb.AppendLine(" RTRIM(D67.SOUKO_CD) <> '' AND ")
        L_Sb.AppendLine(" RTRIM(D67.HIN_CD) <> '' AND ")
        If m_CalcGenkaTaisyo = genmKanseihinFl.Normal Then
            L_Sb.AppendLine(" M52.KANSEIHIN_FL = " & genmKanseihinFl.Normal & " AND ")
        Else
            L_Sb.AppendLine(" M52.KANSEIHIN_FL = " & genmKanseihinFl.Kanseihin & " AND ")
        End If
        If m_CalcGenkaSoukoAVG_Only = True Then
            L_Sb.AppendLine(" M52.GENKA_HOU = " & genmGenkaHou.SoukoMovingAvg & " AND ")
        Else
            L_Sb.AppendLine(" M52.GENKA_HOU IN (" & genmGenkaHou.HndnPm & "," & genmGenkaHou.SoukoMovingAvg & "," & genmGenkaHou.KousiSk & ") AND ")
        End If
        L_Sb.AppendLine(" D65.KANRYO_YMD = '" & Replace(PI_TargetYmd, "'", "''") & "' AND ")
        ' The header conditions are the same as in the material query (KANRYO_YMD, KAKOU_FL and
        ' company), so both queries draw their lines from the same set of qualifying D65 headers.
        L_Sb.AppendLine(" D65.KAKOU_FL = " & genmMacFl.Jisseki & " AND ")
        L_Sb.AppendLine(" D65.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        PO_Sql_WithOut_OrderBy = L_Sb.ToString

        'SQL文作成(OrderByあり)
        L_Sb.AppendLine("ORDER BY ")
        L_Sb.AppendLine(" D65.DATA_NO,D67.LINE_NO,D67.MEI_SEQ ")

        PO_Sql_With_OrderBy = L_Sb.ToString

    End Sub


    ''' <summary>
    ''' 切断データ一覧リスト作成処理
    ''' </summary>
    ''' <param name="PI_Sql">(INP)Sql文</param>
    ''' <param name="PO_List">(OUT)取得データ</param>
    ''' <param name="PO_SeekSoukoMSoukoMovingAvg">(OUT)倉庫移動平均項目取得有無</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    ''' <returns>0:正常(該当データなしを含む)
    ''' -255:例外エラー
    ''' </returns>
    ''' <remarks></remarks>
    Private Function SetCutList(ByVal PI_Sql As String,
                                ByRef PO_List As List(Of CutRecord),
                                ByRef PO_SeekSoukoMSoukoMovingAvg As Integer,
                                ByRef PO_ErrMsg As String) As Integer

        ' The result starts as -255, so any exit that does not reach an explicit assignment of 0,
        ' including the failure branch and the Catch block, reports the exception-level error.
        SetCutList = -255
        Dim L_Ret As Com01Def.Com01Err
        Dim L_Ds As DataSet = Nothing
        ' One CutRecord variable serves every row; SetCutStruct fills it from the current row
        ' before each Add.
        Dim L_Cut As New CutRecord

        Try
            ' The caller must pass an existing list; it is emptied before the query so entries
            ' from an earlier call do not remain. A list passed as Nothing raises here, lands in
            ' the Catch block, and the function returns -255.
            PO_List.Clear()
            PO_ErrMsg = ""
            ' The flag is reset to 0 at the start, so a call that loads no rows always reports 0.
            PO_SeekSoukoMSoukoMovingAvg = 0
            '検索を行います
            L_Ds = New DataSet
            L_Ret = gcnnMain.ExecuteAdapter(PI_Sql, L_Ds, "")
            ' Any result other than Com01Err.Ok ends the function here. Com01Err.Inv is treated as
            ' no matching rows and returns 0 with an empty list and no message; every other code
            ' keeps -255 and sets the load-failure message.
            If L_Ret <> Com01Def.Com01Err.Ok Then
                '検索データがない場合
                If L_Ret = Com01Def.Com01Err.Inv Then
                    SetCutList = 0
                Else
                    PO_ErrMsg = "切断データの読み込みに失敗しました。"
                End If
                Exit Function
            End If
            ' Only the first table of the DataSet is read; after an Ok result the code relies on
            ' that table being present.
            Dim L_Dt As DataTable = L_Ds.Tables(0)
            For i1 As Integer = 0 To L_Dt.Rows.Count - 1
                Dim L_Dr As DataRow = L_Dt.Rows(i1)
                Call SetCutStruct(L_Dr, L_Cut)
                PO_List.Add(L_Cut)
                ' Once a row sets the flag to 1 it is never cleared. For example, rows costed by
                ' HndnPm, then SoukoMovingAvg, then KousiSk leave it at 1.
                If L_Cut.Hin_GENKA_HOU = genmGenkaHou.SoukoMovingAvg Then
                    PO_SeekSoukoMSoukoMovingAvg = 1
                End If
            Next
            L_Dt = Nothing
            ' Success is reported only after every row has been added. If SetCutStruct or Add
            ' throws partway through, the function returns -255 and the list keeps the rows added
            ' so far.
            SetCutList = 0
        Catch ex As Exception
            ' Frame 0 of a StackTrace created here is SetCutList itself, so the message is the
            ' exception text, a blank line, then this module's type name and the method name on
            ' separate lines.
            Dim trace As New StackTrace()
            Dim trace_fm As StackFrame = trace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & trace_fm.GetMethod.ReflectedType.ToString & vbCrLf & trace_fm.GetMethod.Name
        Finally
            Try
                ' Disposal runs on every path, including the early Exit Function; the inner Try
                ' discards any error from Dispose so it cannot replace the result or message
                ' already set.
                If Not L_Ds Is Nothing Then
                    L_Ds.Dispose()
                    L_Ds = Nothing
                End If
            Catch ex As Exception
            End Try
        End Try

    End Function

End Module
