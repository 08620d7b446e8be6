''' <summary>
''' Builds and runs the SQL Server queries for a per-item profit-and-loss report over the date range
''' in the shared m_Joken conditions. GetSonekiData joins every item in M52_HIN to three SQL
''' fragments: an opening stock balance as of the day before KijunYmdFr, a closing balance as of
''' KijunYmdTo, and the sales, purchase and warehouse movements inside the range. The stock balances
''' come from GetZaikoData, which unions a non-lot branch and a lot branch and then values each
''' item's stock. The non-lot branch also embeds a last-purchase-price lookup. Every fragment gets
''' its item filters from SubMakeSql_Joken. GetSonekiData hands back its final SQL so that GetBunrui
''' can wrap it and list the distinct page-break groups, so GetBunrui must be called after
''' GetSonekiData succeeds.
''' </summary>
Module MDL_LZ21_001

#Region "構造体ー検索条件"
    ''' <summary>
    ''' Report conditions that every SQL builder here reads through m_Joken. Call Initialize before
    ''' filling it so that unused filters are empty strings.
    ''' </summary>
    Public Structure Joken
        ''' <summary>
        ''' Must be an eight-digit yyyyMMdd string, because GetSonekiData slices it by position to
        ''' get the previous day. It is also the inclusive lower bound for transaction dates in
        ''' GetTorihikiData.
        ''' </summary>
        Dim KijunYmdFr As String     '基準日
        ''' <summary>
        ''' Sets the date of the closing balance and the inclusive upper bound for transaction
        ''' dates.
        ''' </summary>
        Dim KijunYmdTo As String     '基準日
        ''' <summary>
        ''' Each Fr/To pair is an inclusive string range in SubMakeSql_Joken. An empty value leaves
        ''' that side of the range open.
        ''' </summary>
        Dim KousyuCdFr As String    '工種コード
        Dim KousyuCdTo As String    '工種コード
        Dim KeijouCdFr As String    '形状コード
        Dim KeijouCdTo As String    '形状コード
        Dim HinCdFr As String    '品名コード
        Dim HinCdTo As String    '品名コード
        ''' <summary>
        ''' The HinKbn and HinBnrCd values are exact-match filters. An empty value adds no
        ''' condition.
        ''' </summary>
        Dim HinKbn1 As String    '品区分1
        Dim HinKbn2 As String    '品区分2
        Dim HinKbn3 As String    '品区分3
        Dim HinKbn4 As String    '品区分4
        Dim HinKbn5 As String    '品区分5
        Dim HinBnrCd1 As String    '品分類1
        Dim HinBnrCd2 As String    '品分類2
        Dim HinBnrCd3 As String    '品分類3
        Dim HinBnrCd4 As String    '品分類4
        Dim HinBnrCd5 As String    '品分類5
        Dim HinBnrCd6 As String    '品分類6
        '帳票オプション
        Dim KaiPage_Kousyu As Boolean     '工種改ページ
        Dim KaiPage_Keijou As Boolean     '形状改ページ
        ''' <summary>
        ''' When True, GetSonekiData drops items whose fifteen amount columns are all zero.
        ''' </summary>
        Dim Jogai_AllZero As Boolean     '全て０のデータは除外する
        Dim Hyojo_Insu As Boolean     '出力項目：数量(個数)
        Dim Hyojo_Jur As Boolean     '出力項目：数量(重量)
        ''' <summary>
        ''' Clears every filter to "" so that SubMakeSql_Joken emits nothing for it, turns off page
        ''' breaks and zero exclusion, and leaves both output flags on.
        ''' </summary>
        Public Sub Initialize()
            Me.KijunYmdFr = ""
            Me.KijunYmdTo = ""
            Me.KousyuCdFr = ""
            Me.KousyuCdTo = ""
            Me.KeijouCdFr = ""
            Me.KeijouCdTo = ""
            Me.HinCdFr = ""
            Me.HinCdTo = ""
            Me.HinKbn1 = ""
            Me.HinKbn2 = ""
            Me.HinKbn3 = ""
            Me.HinKbn4 = ""
            Me.HinKbn5 = ""
            Me.HinBnrCd1 = ""
            Me.HinBnrCd2 = ""
            Me.HinBnrCd3 = ""
            Me.HinBnrCd4 = ""
            Me.HinBnrCd5 = ""
            Me.HinBnrCd6 = ""
            '帳票オプション
            Me.KaiPage_Kousyu = False
            Me.KaiPage_Keijou = False
            Me.Jogai_AllZero = False
            Me.Hyojo_Insu = True
            Me.Hyojo_Jur = True
        End Sub
    End Structure

    ''' <summary>
    ''' Tells SubMakeSql_Joken which filter groups to emit. Callers pick the groups whose table
    ''' aliases exist in the query they are building.
    ''' </summary>
    Private Enum enmWhere
        ''' <summary>
        ''' All turns on the Kousyu, Keijou, Hin, HinKbn and HinBnr groups, but not Hin_M52.
        ''' </summary>
        All = -1
        Kousyu = 0
        Keijou = 1
        Hin = 2
        ''' <summary>
        ''' Hin filters on R31.HIN_CD, while Hin_M52 filters on M52.HIN_CD. Hin_M52 is emitted only
        ''' when it is listed explicitly.
        ''' </summary>
        Hin_M52 = 3
        HinKbn = 4
        HinBnr = 5
    End Enum
#End Region

#Region "SQL文生成メソッド"

    ''' <summary>
    ''' Returns 0 on success and -255 on any failure, with PO_ErrMsg set on failure. On success
    ''' PO_ds holds one row per item with names, valuation-method label, opening and closing
    ''' quantity/weight/amount, and period sales, purchases and movements.
    ''' </summary>
    Public Function GetSonekiData(ByRef PO_ds As DataSet,
                                  ByRef PI_GroupSQL As String,
                                  ByRef PO_ErrMsg As String) As Integer

        Dim vSbSql As New System.Text.StringBuilder(1024)

        '-----------------------
        '返り値を初期化
        '-----------------------
        GetSonekiData = -255

        Dim PrevDate As String = ""

        ' Uses Hin_M52 rather than Hin because the outer query has no R31 alias. Every item
        ' condition must address the derived table aliased M52.
        Dim WhereAray(4) As enmWhere
        WhereAray(0) = enmWhere.Kousyu
        WhereAray(1) = enmWhere.Keijou
        WhereAray(2) = enmWhere.Hin_M52
        WhereAray(3) = enmWhere.HinKbn
        WhereAray(4) = enmWhere.HinBnr

        Try
            PO_ErrMsg = ""

            '前日取得（先月末以降にしたいため）
            Dim dtmDate As Date = m_Joken.KijunYmdFr.Substring(0, 4) & "/" & m_Joken.KijunYmdFr.Substring(4, 2) & "/" & m_Joken.KijunYmdFr.Substring(6, 2)
            ' Rebuilds the yyyyMMdd string as a yyyy/MM/dd date, steps back one day and formats it
            ' again. The result is the last day of the previous month when KijunYmdFr is the first
            ' of a month. A KijunYmdFr shorter than eight characters throws, and the Catch turns
            ' that into the -255 result.
            dtmDate = dtmDate.AddDays(-1)
            PrevDate = dtmDate.ToString("yyyyMMdd")

            '-----------------------
            'SQL文生成
            '-----------------------
            vSbSql.Length = 0
            ' Wraps the whole join in a derived table so that the WHERE below can test the
            ' computed FR_/TO_/URI_ amount columns by name.
            vSbSql.AppendLine(" SELECt * FROM( ")
            vSbSql.AppendLine(" SELECT ")

            vSbSql.AppendLine(" M52.KAISYA_CD, ")
            vSbSql.AppendLine(" M52.HIN_CD, ")
            vSbSql.AppendLine(" M52.HIN_RM, ")

            ' Turns the TANA_HOU valuation code into a display label. Any code not listed shows as
            ' the standard-cost label.
            vSbSql.AppendLine(" CASE M52.TANA_HOU WHEN " & TANA_HOU.SAISYU_SIR & " THEN '最終仕入' WHEN " & TANA_HOU.SOUKO_BETU_IDOU_HEIKIN & " THEN '倉庫別移動平均'  ")
            vSbSql.AppendLine(" WHEN " & TANA_HOU.TUKIBETU_SOU_HEIKIN & " THEN '月別総平均' WHEN " & TANA_HOU.ROTTO_HEIHOU & " THEN 'ﾛｯﾄ原価' ELSE '標準原価' END AS TANA_HOU, ")

            vSbSql.AppendLine(" M52.KOUSYU_CD, ")
            vSbSql.AppendLine(" M52.KEIJOU_CD, ")
            vSbSql.AppendLine(" M11.KOUSYU_NM, ")
            vSbSql.AppendLine(" M12.KEIJOU_NM, ")

            vSbSql.AppendLine(" M52.HIN_BNR_CD1, ")
            vSbSql.AppendLine(" M52.HIN_BNR_CD2, ")
            vSbSql.AppendLine(" M52.HIN_BNR_CD3, ")
            vSbSql.AppendLine(" M52.HIN_BNR_CD4, ")
            vSbSql.AppendLine(" M52.HIN_BNR_CD5, ")
            vSbSql.AppendLine(" M52.HIN_BNR_CD6, ")

            vSbSql.AppendLine(" M52.HIN_KBN1, ")
            vSbSql.AppendLine(" M52.HIN_KBN2, ")
            vSbSql.AppendLine(" M52.HIN_KBN3, ")
            vSbSql.AppendLine(" M52.HIN_KBN4, ")
            vSbSql.AppendLine(" M52.HIN_KBN5, ")

            ' ISNULL turns a missing balance or transaction row into 0. This is what lets the
            ' all-zero exclusion treat items without any movement as zero.
            vSbSql.AppendLine(" ISNULL(FR_ZAN.SUR,0) AS FR_SUR, ")
            vSbSql.AppendLine(" ISNULL(FR_ZAN.JUR,0) AS FR_JUR, ")
            vSbSql.AppendLine(" ISNULL(FR_ZAN.ZEIOFF,0) AS FR_ZEIOFF, ")

            vSbSql.AppendLine(" ISNULL(TO_ZAN.SUR,0) AS TO_SUR, ")
            vSbSql.AppendLine(" ISNULL(TO_ZAN.JUR,0) AS TO_JUR, ")
            vSbSql.AppendLine(" ISNULL(TO_ZAN.ZEIOFF,0) AS TO_ZEIOFF, ")

            vSbSql.AppendLine(" ISNULL(DEN.URI_SUR,0) AS URI_SUR, ")
            vSbSql.AppendLine(" ISNULL(DEN.URI_JUR,0) AS URI_JUR, ")
            vSbSql.AppendLine(" ISNULL(DEN.URI_ZEIOFF,0) AS URI_ZEIOFF, ")

            vSbSql.AppendLine(" ISNULL(DEN.SIR_SUR,0) AS SIR_SUR, ")
            vSbSql.AppendLine(" ISNULL(DEN.SIR_JUR,0) AS SIR_JUR, ")
            vSbSql.AppendLine(" ISNULL(DEN.SIR_ZEIOFF,0) AS SIR_ZEIOFF, ")

            vSbSql.AppendLine(" ISNULL(DEN.NSK_SUR,0) AS NSK_SUR, ")
            vSbSql.AppendLine(" ISNULL(DEN.NSK_JUR,0) AS NSK_JUR, ")
            vSbSql.AppendLine(" ISNULL(DEN.NSK_ZEIOFF,0) AS NSK_ZEIOFF ")

            vSbSql.AppendLine(" FROM M52_HIN AS M52 ")

            '--期首残高
            vSbSql.AppendLine(" LEFT JOIN( ")
            ' The opening balance is the stock as of PrevDate, so movements dated on KijunYmdFr
            ' itself fall into the period columns and not into the opening balance.
            vSbSql.AppendLine(GetZaikoData(PrevDate))
            vSbSql.AppendLine(" ) AS FR_ZAN ON FR_ZAN.HIN_CD = M52.HIN_CD AND FR_ZAN.KAISYA_CD = M52.KAISYA_CD ")

            '--期末残高
            vSbSql.AppendLine(" LEFT JOIN( ")
            ' The closing balance includes KijunYmdTo, matching the inclusive upper bound used for
            ' period transactions.
            vSbSql.AppendLine(GetZaikoData(m_Joken.KijunYmdTo))
            vSbSql.AppendLine(" ) AS TO_ZAN ON TO_ZAN.HIN_CD = M52.HIN_CD AND TO_ZAN.KAISYA_CD = M52.KAISYA_CD ")

            '--対象期間の取引データ（売上・仕入・生産・切断・加工）
            vSbSql.AppendLine(" LEFT JOIN( ")
            ' Period totals per item. The join also matches on company, using the KAISYA_CD that
            ' GetTorihikiData takes from M52.
            vSbSql.AppendLine(GetTorihikiData())
            vSbSql.AppendLine(" ) AS DEN ON DEN.HIN_CD = M52.HIN_CD AND DEN.KAISYA_CD = M52.KAISYA_CD ")

            vSbSql.AppendLine(" LEFT JOIN M11_KOUSYU AS M11 ON ")
            vSbSql.AppendLine(" M11.KOUSYU_CD = M52.KOUSYU_CD AND  ")
            ' The name masters are keyed by company too, so an item whose code has no row for
            ' gstrKaiCd keeps a NULL name.
            vSbSql.AppendLine(" M11.KAISYA_CD = '" & gstrKaiCd & "' ")
            vSbSql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            vSbSql.AppendLine(" M12.KEIJOU_CD = M52.KEIJOU_CD AND  ")
            vSbSql.AppendLine(" M12.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' The derived table is aliased M52 so that the M52.-prefixed conditions from
            ' SubMakeSql_Joken resolve against its exposed columns (KOUSYU_CD, KEIJOU_CD, HIN_CD,
            ' HIN_KBNn, HIN_BNR_CDn).
            vSbSql.AppendLine(") AS M52 ")
            vSbSql.AppendLine("WHERE  ")
            ' Each condition returned here ends in " AND ". It returns an empty string when no
            ' filter is set, so WHERE goes straight on to the next condition.
            vSbSql.AppendLine(SubMakeSql_Joken(WhereAray))

            '----------------------------------------
            'オプション
            '----------------------------------------
            '全ての数値が0なら除外する
            If m_Joken.Jogai_AllZero = True Then
                ' NOT of the AND of all fifteen equalities keeps an item if any single amount is
                ' non-zero. The trailing AND chains into the company condition.
                vSbSql.AppendLine("  NOT(M52.FR_SUR =0 AND M52.FR_JUR =0 AND M52.FR_ZEIOFF =0 AND ")
                vSbSql.AppendLine("  M52.TO_SUR =0 AND M52.TO_JUR =0 AND M52.TO_ZEIOFF =0 AND ")
                vSbSql.AppendLine("  M52.URI_SUR =0 AND M52.URI_JUR =0 AND M52.URI_ZEIOFF =0 AND ")
                vSbSql.AppendLine("  M52.SIR_SUR =0 AND M52.SIR_JUR =0 AND M52.SIR_ZEIOFF =0 AND ")
                vSbSql.AppendLine("  M52.NSK_SUR =0 AND M52.NSK_JUR =0 AND M52.NSK_ZEIOFF =0 ) AND ")
            End If

            ' The company condition always closes the WHERE clause. That is what absorbs the
            ' trailing AND left by the optional parts above it.
            vSbSql.AppendLine("M52.KAISYA_CD ='" & gstrKaiCd & "'  ")

            '-----------------------
            'SQL実行
            '-----------------------
            If gcnnMain.ExecuteAdapter(vSbSql.ToString, PO_ds, "") < 0 Then
                ' Exit Function leaves the return value at -255 and PI_GroupSQL unchanged.
                PO_ErrMsg = "損益データの取得に失敗しました"
                Exit Function
            End If

            '-----------------------
            '返り値を設定
            '-----------------------
            PI_GroupSQL = vSbSql.ToString

            ' 0 is returned only after the query ran. By then PI_GroupSQL holds the exact SQL for
            ' GetBunrui to reuse.
            GetSonekiData = 0

        Catch Exception As Exception
            'スタックフレームの設定
            Dim clsStackFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            ' Frame 0 of a stack trace taken here is this method, so the message names
            ' GetSonekiData and its module after the exception text.
            PO_ErrMsg = Exception.Message & vbCrLf & vbCrLf _
                    & clsStackFrame.GetMethod().ReflectedType.ToString & vbCrLf _
                    & clsStackFrame.GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' 改ページ用分類データ取得したSQLを使用しての分類データの取得
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetBunrui(ByVal PI_MainSQL As String, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Takes the SQL returned by GetSonekiData through PI_MainSQL and returns its distinct
        ' page-break keys in PO_ds. It returns 0 on success and -255 on failure.
        Dim vSbSql As New System.Text.StringBuilder(1024)

        '-----------------------
        '返り値を初期化
        '-----------------------
        GetBunrui = -255

        Try
            PO_ErrMsg = ""

            Dim iCnt As Integer = 0

            ' Always starts with KAISYA_CD and adds the code and name of each enabled break level.
            ' The same list serves as both the select list and the sort order.
            Dim GroupBySQL As String = "KAISYA_CD" '頭にカンマは不要とする


            iCnt = iCnt + 1

            With m_Joken
                'Select句
                If .KaiPage_Kousyu = True Then GroupBySQL = GroupBySQL & ",KOUSYU_CD,KOUSYU_NM" 'Group By 句


                ' With both flags on, the list reads
                ' KAISYA_CD,KOUSYU_CD,KOUSYU_NM,KEIJOU_CD,KEIJOU_NM. With neither, only the
                ' company column is used, which normally gives a single group row.
                If .KaiPage_Keijou = True Then GroupBySQL = GroupBySQL & ",KEIJOU_CD,KEIJOU_NM" 'Group By 句

            End With


            '-----------------------
            'SQL文生成
            '-----------------------

            'SQL文
            vSbSql.Length = 0
            ' The main SQL becomes derived table G. It has no ORDER BY of its own, which SQL
            ' Server would reject inside a derived table.
            vSbSql.AppendLine(" SELECT DISTINCT " & GroupBySQL & " FROM (")
            vSbSql.AppendLine(PI_MainSQL)
            vSbSql.AppendLine(" ) AS G ")
            ' Sorts on the same columns the groups are built from, so the groups come back in code
            ' order.
            vSbSql.AppendLine(" ORDER BY " & GroupBySQL)

            '-----------------------
            'SQL実行
            '-----------------------
            If gcnnMain.ExecuteAdapter(vSbSql.ToString, PO_ds, "") < 0 Then
                ' PO_ErrMsg is set and the return stays -255.
                PO_ErrMsg = "改ページ用データの取得に失敗しました"
                Exit Function
            End If


            ' Success is reported only after the grouping query has filled PO_ds.
            GetBunrui = 0

        Catch ex As Exception
            'スタックフレームの設定
            Dim clsStackFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & clsStackFrame.GetMethod().ReflectedType.ToString & vbCrLf _
                    & clsStackFrame.GetMethod().Name

        End Try

    End Function

    ''' <summary>
    ''' 残高データ取得Sqlの取得
    ''' </summary>
    ''' <param name="PI_KijunYmd">基準日</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetZaikoData(ByVal PI_KijunYmd As String) As String

        ' Returns, without running it, a SELECT with one row per company and item giving the SUR,
        ' JUR and valued ZEIOFF of stock as of PI_KijunYmd. Item filters are applied inside the
        ' two branch builders.
        Dim vSbSql As New System.Text.StringBuilder(1024)

        Dim WhereAray(4) As enmWhere
        WhereAray(0) = enmWhere.Kousyu
        WhereAray(1) = enmWhere.Keijou
        WhereAray(2) = enmWhere.Hin_M52
        WhereAray(3) = enmWhere.HinKbn
        WhereAray(4) = enmWhere.HinBnr

        '-----------------------
        'SQL文生成
        '-----------------------
        vSbSql.Length = 0
        ' Quantity and weight are plain sums over all warehouses, lots and sizes of the union
        ' below.
        vSbSql.AppendLine(" SELECT  ")
        vSbSql.AppendLine(" Z.KAISYA_CD, ")
        vSbSql.AppendLine(" Z.HIN_CD, ")
        vSbSql.AppendLine(" SUM(Z.SUR) AS SUR, ")
        vSbSql.AppendLine(" SUM(Z.JUR) AS JUR, ")

        ' SUR_KANRI_KBN chooses the basis: ZENTAI values by quantity (SUR), and any other value by
        ' weight (JUR). TANA_HOU then chooses which unit price applies.
        vSbSql.AppendLine("  CASE M52.SUR_KANRI_KBN WHEN " & SUR_KANRI_KBN.ZENTAI & " THEN  ")
        vSbSql.AppendLine("   CASE M52.TANA_HOU  ")
        ' Each row is priced and rounded before summing. For example, SUR 3 at a last price of
        ' 100.4 gives ROUND(301.2) = 301.
        vSbSql.AppendLine("   WHEN " & TANA_HOU.SAISYU_SIR & " THEN SUM(ROUND(Z.SUR * Z.SUR_LAST_TNK,0)) ")
        ' The moving-average and lot methods sum the amount already carried on the rows, for
        ' example the lot-priced ZEIOFF from SubMakeSql_LotFl_Lot, instead of multiplying by a
        ' price.
        vSbSql.AppendLine("   WHEN " & TANA_HOU.SOUKO_BETU_IDOU_HEIKIN & " THEN SUM(ROUND(Z.ZEIOFF,0)) ")
        vSbSql.AppendLine("   WHEN " & TANA_HOU.ROTTO_HEIHOU & " THEN SUM(ROUND(Z.ZEIOFF,0)) ")
        vSbSql.AppendLine("   WHEN " & TANA_HOU.TUKIBETU_SOU_HEIKIN & " THEN SUM(ROUND(Z.SUR * Z.MONTH_AVG_SUR_TNK,0)) ")
        vSbSql.AppendLine("   ELSE SUM(ROUND(Z.SUR * Z.SUR_HGEN_TNK_NUKI,0)) END ")

        vSbSql.AppendLine("  ELSE ")
        vSbSql.AppendLine("   CASE M52.TANA_HOU  ")
        vSbSql.AppendLine("   WHEN " & TANA_HOU.SAISYU_SIR & " THEN SUM(ROUND(Z.JUR * Z.JUR_LAST_TNK,0)) ")
        vSbSql.AppendLine("   WHEN " & TANA_HOU.SOUKO_BETU_IDOU_HEIKIN & " THEN SUM(ROUND(Z.ZEIOFF,0)) ")
        vSbSql.AppendLine("   WHEN " & TANA_HOU.ROTTO_HEIHOU & " THEN SUM(ROUND(Z.ZEIOFF,0)) ")
        vSbSql.AppendLine("   WHEN " & TANA_HOU.TUKIBETU_SOU_HEIKIN & " THEN SUM(ROUND(Z.JUR * Z.MONTH_AVG_JUR_TNK,0)) ")
        vSbSql.AppendLine("   ELSE SUM(ROUND(Z.JUR * Z.JUR_HGEN_TNK_NUKI,0)) END ")
        vSbSql.AppendLine("  END AS ZEIOFF ")

        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" FROM ")
        vSbSql.AppendLine(" ( ")
        ' Non-lot items with LOT_RENBAN 0. The branch carries price columns from the monthly
        ' table, the master and the last purchase.
        vSbSql.AppendLine(SubMakeSql_LotFl_Normal(PI_KijunYmd))
        vSbSql.AppendLine("  ")
        ' UNION ALL matches columns by position, so both branches must keep the same column order
        ' and count. Any column added to one branch needs a placeholder in the other.
        vSbSql.AppendLine(" UNION ALL ")
        vSbSql.AppendLine("  ")
        ' Lot items with LOT_RENBAN other than 0, with their price columns set to 0.
        vSbSql.AppendLine(SubMakeSql_LotFl_Lot(PI_KijunYmd))
        vSbSql.AppendLine(" ) AS Z ")
        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" --商品マスタ ")
        vSbSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON  ")
        vSbSql.AppendLine(" M52.HIN_CD = Z.HIN_CD AND  ")
        ' This join supplies TANA_HOU and SUR_KANRI_KBN for the CASE.
        vSbSql.AppendLine(" M52.KAISYA_CD ='" & gstrKaiCd & "' ")
        vSbSql.AppendLine(" WHERE  ")
        vSbSql.AppendLine(" Z.KAISYA_CD = '" & gstrKaiCd & "' ")
        vSbSql.AppendLine(" GROUP BY  ")
        vSbSql.AppendLine(" Z.KAISYA_CD, ")
        vSbSql.AppendLine(" Z.HIN_CD, ")
        ' TANA_HOU and SUR_KANRI_KBN are grouped because the CASE branches on them outside the
        ' aggregates. The unit-price columns are grouped along with them.
        vSbSql.AppendLine(" M52.TANA_HOU, ")
        vSbSql.AppendLine(" M52.SUR_KANRI_KBN, ")
        vSbSql.AppendLine(" Z.SUR_LAST_TNK, ")
        vSbSql.AppendLine(" Z.MONTH_AVG_SUR_TNK, ")
        vSbSql.AppendLine(" Z.SUR_HGEN_TNK_NUKI, ")
        vSbSql.AppendLine(" Z.JUR_LAST_TNK, ")
        vSbSql.AppendLine(" Z.MONTH_AVG_JUR_TNK, ")
        vSbSql.AppendLine(" Z.JUR_HGEN_TNK_NUKI ")

        '-----------------------
        '返り値を設定
        '-----------------------
        GetZaikoData = vSbSql.ToString

    End Function

    ''' <summary>
    ''' 売上、仕入、生産、切断、加工のデータを取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTorihikiData() As String

        ' Returns, without running it, a SELECT of period totals per item for KijunYmdFr to
        ' KijunYmdTo inclusive. There are three groups: sales (URI), purchases (SIR) and warehouse
        ' movements (NSK).
        Dim vSbSql As New System.Text.StringBuilder(1024)


        Dim WhereAray(4) As enmWhere
        WhereAray(0) = enmWhere.Kousyu
        WhereAray(1) = enmWhere.Keijou
        WhereAray(2) = enmWhere.Hin_M52
        WhereAray(3) = enmWhere.HinKbn
        WhereAray(4) = enmWhere.HinBnr

        '-----------------------
        'SQL文生成
        '-----------------------
        vSbSql.Length = 0
        vSbSql.AppendLine(" SELECT  ")
        vSbSql.AppendLine(" M52.KAISYA_CD, ")
        vSbSql.AppendLine(" M52.HIN_CD, ")
        vSbSql.AppendLine(" M52.KOUSYU_CD, ")
        vSbSql.AppendLine(" M52.KEIJOU_CD, ")
        vSbSql.AppendLine(" M11.KOUSYU_NM, ")
        vSbSql.AppendLine(" M12.KEIJOU_NM, ")

        ' Items with no activity in a group get 0 through ISNULL, because each group is a LEFT
        ' JOIN.
        vSbSql.AppendLine(" ISNULL(URI.SUR,0) AS URI_SUR, ")
        vSbSql.AppendLine(" ISNULL(URI.JUR,0) AS URI_JUR, ")
        vSbSql.AppendLine(" ISNULL(URI.ZEIOFF,0) AS URI_ZEIOFF, ")

        vSbSql.AppendLine(" ISNULL(SIR.SUR,0) AS SIR_SUR, ")
        vSbSql.AppendLine(" ISNULL(SIR.JUR,0) AS SIR_JUR, ")
        vSbSql.AppendLine(" ISNULL(SIR.ZEIOFF,0) AS SIR_ZEIOFF, ")

        vSbSql.AppendLine(" ISNULL(NSK.SUR,0) AS NSK_SUR, ")
        vSbSql.AppendLine(" ISNULL(NSK.JUR,0) AS NSK_JUR, ")
        vSbSql.AppendLine(" ISNULL(NSK.ZEIOFF,0) AS NSK_ZEIOFF ")

        vSbSql.AppendLine(" FROM M52_HIN AS M52 ")

        vSbSql.AppendLine(" --売上データ ")
        vSbSql.AppendLine(" LEFT JOIN ")
        vSbSql.AppendLine(" ( ")
        vSbSql.AppendLine(" SELECT  ")
        vSbSql.AppendLine(" UB.HIN_CD, ")
        ' The piece count INSU is exposed as SUR so that all three groups share the SUR/JUR/ZEIOFF
        ' shape.
        vSbSql.AppendLine(" SUM(UB.INSU) AS SUR, ")
        vSbSql.AppendLine(" SUM(UB.JUR) AS JUR, ")
        vSbSql.AppendLine(" SUM(UB.ZEIOFF) AS ZEIOFF ")
        vSbSql.AppendLine(" FROM D12_URI_BD AS UB ")
        vSbSql.AppendLine(" INNER JOIN D11_URI_HD AS UH ON ")
        vSbSql.AppendLine(" UH.DATA_NO = UB.DATA_NO AND  ")
        vSbSql.AppendLine(" UH.KAISYA_CD = '" & gstrKaiCd & "' ")
        vSbSql.AppendLine(" WHERE  ")
        ' Sales are selected by slip date DEN_YMD. Single quotes in the dates are doubled before
        ' being placed in the literal.
        vSbSql.AppendLine(" UH.DEN_YMD >= '" & Replace(m_Joken.KijunYmdFr, "'", "''") & "' AND UH.DEN_YMD <= '" & Replace(m_Joken.KijunYmdTo, "'", "''") & "' AND ")
        ' Only slips with KEIJO_FL = KEIJO count.
        vSbSql.AppendLine(" UH.KEIJO_FL = " & KEIJO_FL.KEIJO & " AND ")
        ' Detail lines numbered gunyTAX_LAST_LINE_NO or higher are left out of the sums.
        vSbSql.AppendLine(" UB.LINE_NO < " & gunyTAX_LAST_LINE_NO & " AND ")
        vSbSql.AppendLine(" UB.KAISYA_CD = '" & gstrKaiCd & "' ")
        vSbSql.AppendLine(" GROUP BY  ")
        vSbSql.AppendLine(" HIN_CD ")
        vSbSql.AppendLine(" ) AS URI ON ")
        vSbSql.AppendLine(" URI.HIN_CD = M52.HIN_CD ")

        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" --仕入データ ")
        vSbSql.AppendLine(" LEFT JOIN ")
        vSbSql.AppendLine(" ( ")
        vSbSql.AppendLine(" SELECT  ")
        vSbSql.AppendLine(" SB.HIN_CD, ")
        vSbSql.AppendLine(" SUM(SB.INSU) AS SUR, ")
        vSbSql.AppendLine(" SUM(SB.JUR) AS JUR, ")
        vSbSql.AppendLine(" SUM(SB.ZEIOFF) AS ZEIOFF ")
        vSbSql.AppendLine(" FROM D32_SIR_BD AS SB ")
        vSbSql.AppendLine(" INNER JOIN D31_SIR_HD AS SH ON ")
        vSbSql.AppendLine(" SH.DATA_NO = SB.DATA_NO AND  ")
        vSbSql.AppendLine(" SH.KAISYA_CD = '" & gstrKaiCd & "' ")
        vSbSql.AppendLine(" WHERE  ")
        ' Purchases use the same slip-date range, KEIJO_FL and line-number rules as sales.
        vSbSql.AppendLine(" SH.DEN_YMD >= '" & Replace(m_Joken.KijunYmdFr, "'", "''") & "' AND SH.DEN_YMD <= '" & Replace(m_Joken.KijunYmdTo, "'", "''") & "' AND ")
        vSbSql.AppendLine(" SH.KEIJO_FL = " & KEIJO_FL.KEIJO & " AND ")
        vSbSql.AppendLine(" SB.LINE_NO < " & gunyTAX_LAST_LINE_NO & " AND ")
        vSbSql.AppendLine(" SB.KAISYA_CD = '" & gstrKaiCd & "' ")
        vSbSql.AppendLine(" GROUP BY  ")
        vSbSql.AppendLine(" HIN_CD ")
        vSbSql.AppendLine(" ) AS SIR ON ")
        vSbSql.AppendLine(" SIR.HIN_CD = M52.HIN_CD ")

        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" --生産・切断・加工 ")
        vSbSql.AppendLine(" LEFT JOIN  ")
        vSbSql.AppendLine(" ( ")
        vSbSql.AppendLine(" SELECT  ")
        vSbSql.AppendLine(" HIN_CD, ")
        vSbSql.AppendLine(" SUM(SUR) AS SUR, ")
        vSbSql.AppendLine(" SUM(JUR) AS JUR, ")
        vSbSql.AppendLine(" SUM(ZEIOFF) AS ZEIOFF ")
        vSbSql.AppendLine(" FROM R31_SOUKO_HIN ")
        vSbSql.AppendLine(" WHERE  ")
        ' Only movements whose DEN_BNR_CD is one of the four listed codes are counted.
        vSbSql.AppendLine(" DEN_BNR_CD IN('7','A','D','K') AND ")
        ' This group is selected by INOUT_YMD, not by slip date as sales and purchases are.
        vSbSql.AppendLine(" INOUT_YMD >= '" & Replace(m_Joken.KijunYmdFr, "'", "''") & "' AND INOUT_YMD <= '" & Replace(m_Joken.KijunYmdTo, "'", "''") & "' AND ")
        vSbSql.AppendLine(" KAISYA_CD ='" & gstrKaiCd & "' ")
        vSbSql.AppendLine(" GROUP BY  ")
        vSbSql.AppendLine(" HIN_CD ")
        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" ) AS NSK ON ")
        vSbSql.AppendLine(" NSK.HIN_CD = M52.HIN_CD ")
        vSbSql.AppendLine(" LEFT JOIN M11_KOUSYU AS M11 ON ")
        vSbSql.AppendLine(" M11.KOUSYU_CD = M52.KOUSYU_CD AND ")
        vSbSql.AppendLine(" M11.KAISYA_CD = '" & gstrKaiCd & "' ")
        vSbSql.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
        vSbSql.AppendLine(" M12.KEIJOU_CD = M52.KEIJOU_CD AND ")
        vSbSql.AppendLine(" M12.KAISYA_CD = '" & gstrKaiCd & "' ")
        vSbSql.AppendLine(" WHERE ")
        ' The filters here address the real M52_HIN table. Hin_M52 is used because this query has
        ' no R31 alias at the outer level.
        vSbSql.AppendLine(SubMakeSql_Joken(WhereAray))
        vSbSql.AppendLine(" M52.KAISYA_CD ='" & gstrKaiCd & "' ")


        '-----------------------
        '返り値を設定
        '-----------------------
        GetTorihikiData = vSbSql.ToString

    End Function

#Region "最終仕入単価Sql取得"
    ''' <summary>
    ''' 最終仕入単価Sql取得
    ''' </summary>     
    ''' <remarks></remarks>
    Private Function SubMakeSql_LastSirTnk(ByVal PI_KijunYmd As String) As String
        ' Returns a query giving, per item, the unit prices (SIR_TNK_SUR, SIR_TNK_JUR) and
        ' G_TANKA_KBN of the latest purchase line on or before PI_KijunYmd. The latest line is
        ' found in three narrowing steps.
        Dim vSbSql As New System.Text.StringBuilder(1024)

        Dim WhereAray(0) As enmWhere
        ' Only the item-code range applies, and it is on R31.HIN_CD. Every nesting level
        ' re-declares the R31 alias, so the condition binds at each level.
        WhereAray(0) = enmWhere.Hin

        '-----------------------
        'SQL文生成
        '-----------------------
        vSbSql.Length = 0
        vSbSql.AppendLine(" --◆◆◆最終仕入単価算出用SQL ")
        vSbSql.AppendLine(" SELECT LT.*,R31.G_TANKA_KBN,R31.SIR_TNK_SUR,R31.SIR_TNK_JUR FROM ")
        vSbSql.AppendLine(" ( ")
        vSbSql.AppendLine(" --③最大行No ")
        vSbSql.AppendLine(" SELECT ")
        ' Step 3 takes, within the chosen DATA_NO, the highest SIR_LINE_NO.
        vSbSql.AppendLine(" R31.HIN_CD,M2.MAX_DATA_NO,MAX(R31.SIR_LINE_NO) AS MAX_LINE_NO ")
        vSbSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" INNER JOIN ")
        vSbSql.AppendLine(" ( ")
        vSbSql.AppendLine(" --②最大データNo ")
        vSbSql.AppendLine(" SELECT  ")
        vSbSql.AppendLine(" R31.HIN_CD,M1.MAX_DEN_YMD,MAX(R31.DATA_NO) AS MAX_DATA_NO ")
        vSbSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" INNER JOIN  ")
        vSbSql.AppendLine(" ( ")
        vSbSql.AppendLine(" --①最大仕入日 ")
        vSbSql.AppendLine(" SELECT  ")
        ' Step 1 finds the latest purchase date per item up to the base date.
        vSbSql.AppendLine(" R31.HIN_CD,MAX(R31.DEN_YMD) AS MAX_DEN_YMD ")
        vSbSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
        vSbSql.AppendLine(" WHERE  ")
        vSbSql.AppendLine(" R31.DEN_YMD <= '" & Replace(PI_KijunYmd, "'", "''") & "' AND ")
        ' DENKU_CD 110 and 120 mark the purchase rows, and this restriction is repeated at every
        ' level so that each step looks at the same set of rows.
        vSbSql.AppendLine(" R31.DENKU_CD IN('110','120') AND ")
        vSbSql.AppendLine(SubMakeSql_Joken(WhereAray))
        vSbSql.AppendLine(" R31.KAISYA_CD='" & gstrKaiCd & "' ")
        vSbSql.AppendLine(" GROUP BY  ")
        vSbSql.AppendLine(" R31.HIN_CD ")
        vSbSql.AppendLine(" )  AS M1 ON ")
        vSbSql.AppendLine(" R31.DENKU_CD IN('110','120') AND ")
        vSbSql.AppendLine(" M1.HIN_CD=R31.HIN_CD AND ")
        vSbSql.AppendLine(" M1.MAX_DEN_YMD = R31.DEN_YMD AND  ")
        vSbSql.AppendLine(" R31.KAISYA_CD = '" & gstrKaiCd & "' ")
        vSbSql.AppendLine(" WHERE  ")
        vSbSql.AppendLine(SubMakeSql_Joken(WhereAray))
        vSbSql.AppendLine(" R31.DEN_YMD <= '" & Replace(PI_KijunYmd, "'", "''") & "' AND R31.KAISYA_CD ='" & gstrKaiCd & "' ")
        vSbSql.AppendLine(" GROUP BY  ")
        vSbSql.AppendLine(" R31.HIN_CD,M1.MAX_DEN_YMD ")
        vSbSql.AppendLine(" ) AS M2 ON  ")
        vSbSql.AppendLine(" R31.DENKU_CD IN ('110','120') AND  ")
        vSbSql.AppendLine(" M2.HIN_CD = R31.HIN_CD AND ")
        vSbSql.AppendLine(" M2.MAX_DATA_NO = R31.DATA_NO AND ")
        vSbSql.AppendLine(" R31.KAISYA_CD ='" & gstrKaiCd & "' ")
        vSbSql.AppendLine(" WHERE  ")
        vSbSql.AppendLine(SubMakeSql_Joken(WhereAray))
        vSbSql.AppendLine(" R31.DEN_YMD <= '" & Replace(PI_KijunYmd, "'", "''") & "' AND R31.KAISYA_CD ='" & gstrKaiCd & "' ")
        vSbSql.AppendLine(" GROUP BY  ")
        vSbSql.AppendLine(" R31.HIN_CD,M2.MAX_DATA_NO ")
        vSbSql.AppendLine(" ) AS LT  ")
        vSbSql.AppendLine(" INNER JOIN D31_SIR_HD AS D31 ON ")
        vSbSql.AppendLine(" D31.DATA_NO = LT.MAX_DATA_NO AND ")
        vSbSql.AppendLine(" D31.KAISYA_CD ='" & gstrKaiCd & "' ")

        ' Joins back to R31 on the chosen slip and line to read that line's prices.
        vSbSql.AppendLine(" INNER JOIN R31_SOUKO_HIN AS R31 ON ")
        vSbSql.AppendLine(" R31.DENKU_CD IN ('110','120') AND ")
        vSbSql.AppendLine(" R31.DATA_NO=LT.MAX_DATA_NO AND ")
        vSbSql.AppendLine(" R31.SIR_LINE_NO=LT.MAX_LINE_NO AND ")
        vSbSql.AppendLine(" R31.KAISYA_CD ='" & gstrKaiCd & "' ")

        vSbSql.AppendLine(" WHERE  ")
        vSbSql.AppendLine(SubMakeSql_Joken(WhereAray))
        ' The header checks run after the latest line has been picked. An item whose latest line
        ' fails them gets no row here, and the caller then falls back to the master price.
        vSbSql.AppendLine(" D31.KEIJO_FL = " & KEIJO_FL.KEIJO & " AND  ")
        vSbSql.AppendLine(" D31.KAKOU_FL = " & KAKOU_FL.SIR & " AND ")
        vSbSql.AppendLine(" R31.DEN_YMD <= '" & Replace(PI_KijunYmd, "'", "''") & "' AND R31.KAISYA_CD ='" & gstrKaiCd & "' ")
        vSbSql.AppendLine("  ")

        Return vSbSql.ToString
    End Function
#End Region

    ''' <summary>
    ''' 在庫データ取得Sql – LOT区分＝通常の商品のみのデータ
    ''' </summary>
    ''' <param name="PI_KijunYmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SubMakeSql_LotFl_Normal(ByVal PI_KijunYmd As String) As String

        ' Returns the non-lot branch of the balance union, summed per company, warehouse, item and
        ' the four SUNPOU dimensions from gunyZAIKO_KAISI_YMD up to PI_KijunYmd.
        Dim vSbSql As New System.Text.StringBuilder(1024)
        Dim strZaiKijunYM As String = ""
        ' FK01_CalcMonSimYmd fills strZaiKijunYM. Its first six characters become the month key
        ' matched against M65.ZAIKO_YM, and the Substring throws if fewer than six are returned.
        FK01_CalcMonSimYmd(PI_KijunYmd, strZaiKijunYM)
        strZaiKijunYM = strZaiKijunYM.Substring(0, 6)

        Dim WhereAray(0) As enmWhere
        ' All applies every filter group, including R31.HIN_CD, which this query has in scope.
        WhereAray(0) = enmWhere.All


        '-----------------------
        'SQL文生成
        '-----------------------
        vSbSql.Length = 0

        vSbSql.AppendLine(" -------------------------------------------------------------------------------- ")
        vSbSql.AppendLine(" --◆LOT区分＝通常の商品のみのデータ　　　　　　　　　　　　　　　　　　　　　　↓ ")
        vSbSql.AppendLine(" -------------------------------------------------------------------------------- ")
        vSbSql.AppendLine("  ")

        vSbSql.AppendLine(" SELECT  ")

        vSbSql.AppendLine(" R31.KAISYA_CD, ")
        vSbSql.AppendLine(" R31.SOUKO_CD, ")
        vSbSql.AppendLine(" R31.HIN_CD, ")

        ' Empty lot columns keep positional alignment with the lot branch.
        vSbSql.AppendLine(" '' AS LOT_NO, 0 AS LOT_RENBAN, ")
        vSbSql.AppendLine(" R31.SUNPOU_1,R31.SUNPOU_2,R31.SUNPOU_3,R31.SUNPOU_4, ")

        vSbSql.AppendLine(" SUM(R31.SUR) AS SUR, ")
        vSbSql.AppendLine(" SUM(R31.JUR) AS JUR, ")
        vSbSql.AppendLine(" SUM(R31.ZEIOFF) AS ZEIOFF, ")

        vSbSql.AppendLine(" '' AS G_TANKA_KBN, ")
        ' Monthly average prices from M65 for the computed month. They are 0 when that month has
        ' no row.
        vSbSql.AppendLine(" ISNULL(M65.SUR_ZAIKO_TANKA,0) AS MONTH_AVG_SUR_TNK, ")
        vSbSql.AppendLine(" ISNULL(M65.JUR_ZAIKO_TANKA,0) AS MONTH_AVG_JUR_TNK, ")

        vSbSql.AppendLine(" ISNULL(M52.SUR_HGEN_TNK_NUKI,0) AS SUR_HGEN_TNK_NUKI, ")
        vSbSql.AppendLine(" ISNULL(M52.JUR_HGEN_TNK_NUKI,0) AS JUR_HGEN_TNK_NUKI, ")

        ' When SubMakeSql_LastSirTnk found no qualifying purchase, the master's
        ' SUR_ZAI_TNK/JUR_ZAI_TNK is used as the last price.
        vSbSql.AppendLine(" ISNULL(LST_TNK.SIR_TNK_SUR,M52.SUR_ZAI_TNK) AS SUR_LAST_TNK, ")
        vSbSql.AppendLine(" ISNULL(LST_TNK.SIR_TNK_JUR,M52.JUR_ZAI_TNK) AS JUR_LAST_TNK, ")

        vSbSql.AppendLine(" '' AS LOT_IN_YMD, ")
        vSbSql.AppendLine(" 0 AS LOT_SUR_GENTANKA, ")
        vSbSql.AppendLine(" 0 AS LOT_JUR_GENTANKA ")

        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" --在庫管理テーブル ")
        vSbSql.AppendLine(" LEFT JOIN M65_HIN_ZAIKO_TNK AS M65 ON ")
        vSbSql.AppendLine(" M65.ZAIKO_YM = '" & Replace(strZaiKijunYM, "'", "''") & "' AND ")
        vSbSql.AppendLine(" M65.HIN_CD = R31.HIN_CD AND  ")
        vSbSql.AppendLine(" M65. KAISYA_CD = '" & gstrKaiCd & "' ")
        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" --商品マスタ ")
        vSbSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        vSbSql.AppendLine(" M52.HIN_CD = R31.HIN_CD AND  ")
        vSbSql.AppendLine(" M52.KAISYA_CD = R31.KAISYA_CD ")

        vSbSql.AppendLine("  ")
        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" --最終仕入取得用 ")
        vSbSql.AppendLine(" LEFT JOIN( ")
        vSbSql.AppendLine(SubMakeSql_LastSirTnk(PI_KijunYmd))
        vSbSql.AppendLine(" ) AS LST_TNK ON ")
        vSbSql.AppendLine(" LST_TNK.HIN_CD=R31.HIN_CD ")
        vSbSql.AppendLine("  ")

        vSbSql.AppendLine(" WHERE  ")

        ' VB evaluates the comparisons left to right, so this tests (gunyZAIKO_KJN =
        ' ZAIKO_KJN.DEN_YMD) = True. That setting selects slip date, and any other setting selects
        ' INOUT_YMD.
        If gunyZAIKO_KJN = ZAIKO_KJN.DEN_YMD = True Then
            vSbSql.AppendLine(" R31.DEN_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND R31.DEN_YMD < = '" & Replace(PI_KijunYmd, "'", "''") & "' AND ")
        Else
            vSbSql.AppendLine(" R31.INOUT_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND R31.INOUT_YMD < = '" & Replace(PI_KijunYmd, "'", "''") & "' AND ")
        End If

        ' Together with LOT_FL = NORMAL, this keeps lot rows out of this branch so the lot branch
        ' does not count them twice. Only items with ZAIKO_YOUHI = ZAI are included.
        vSbSql.AppendLine(" R31.LOT_RENBAN =0 AND ")
        vSbSql.AppendLine(" M52.ZAIKO_YOUHI = " & ZAIKO_YOUHI.ZAI & " AND ")
        vSbSql.AppendLine(" M52.LOT_FL = " & LOT_FL.NORMAL & " AND ")

        ' The fragment ends in AND, and the company condition after it completes the clause.
        vSbSql.AppendLine(SubMakeSql_Joken(WhereAray))
        vSbSql.AppendLine(" R31.KAISYA_CD ='" & gstrKaiCd & "' ")
        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" GROUP BY  ")
        vSbSql.AppendLine(" R31.KAISYA_CD, ")
        vSbSql.AppendLine(" R31.SOUKO_CD, ")
        vSbSql.AppendLine(" R31.HIN_CD, ")
        vSbSql.AppendLine(" R31.SUNPOU_1,R31.SUNPOU_2,R31.SUNPOU_3,R31.SUNPOU_4, ")
        vSbSql.AppendLine(" M65.SUR_ZAIKO_TANKA,M65.JUR_ZAIKO_TANKA, ")
        vSbSql.AppendLine(" M52.SUR_HGEN_TNK_NUKI,M52.JUR_HGEN_TNK_NUKI, ")
        vSbSql.AppendLine(" M52.SUR_ZAI_TNK,M52.JUR_ZAI_TNK, ")
        vSbSql.AppendLine(" LST_TNK.SIR_TNK_SUR,LST_TNK.SIR_TNK_JUR ")
        vSbSql.AppendLine("  ")

        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" -------------------------------------------------------------------------------- ")
        vSbSql.AppendLine(" --◆LOT区分＝通常の商品のみのデータ　　　　　　　　　　　　　　　　　　　　　　↑ ")
        vSbSql.AppendLine(" -------------------------------------------------------------------------------- ")

        '-----------------------
        '返り値を設定
        '-----------------------
        SubMakeSql_LotFl_Normal = vSbSql.ToString

    End Function

    ''' <summary>
    ''' 在庫データ取得Sql – LOT区分＝LOTの商品のみのデータ
    ''' </summary>
    ''' <param name="PI_KijunYmd"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SubMakeSql_LotFl_Lot(ByVal PI_KijunYmd As String) As String

        ' Returns the lot branch of the balance union. Rows are grouped down to lot number and
        ' LOT_RENBAN, and each row's amount is valued at its lot's unit cost.
        Dim vSbSql As New System.Text.StringBuilder(1024)
        Dim WhereAray(0) As enmWhere
        WhereAray(0) = enmWhere.All

        '-----------------------
        'SQL文生成
        '-----------------------
        vSbSql.Length = 0

        vSbSql.AppendLine(" -------------------------------------------------------------------------------- ")
        vSbSql.AppendLine(" --◆LOT区分＝LOTの商品のみのデータ　　　　　　　　　　　　　　　　　　　　　　↓ ")
        vSbSql.AppendLine(" -------------------------------------------------------------------------------- ")
        vSbSql.AppendLine(" SELECT  ")

        vSbSql.AppendLine(" R31.KAISYA_CD, ")
        vSbSql.AppendLine(" R31.SOUKO_CD, ")
        vSbSql.AppendLine(" R31.HIN_CD, ")

        ' The lot identifiers take the place of the empty placeholders used in the non-lot branch.
        vSbSql.AppendLine(" R31.LOT_NO,R31.LOT_RENBAN, ")
        vSbSql.AppendLine(" R31.SUNPOU_1,R31.SUNPOU_2,R31.SUNPOU_3,R31.SUNPOU_4, ")

        vSbSql.AppendLine(" SUM(R31.SUR) AS SUR, ")
        vSbSql.AppendLine(" SUM(R31.JUR) AS JUR, ")
        ' G_TANKA_KBN 'P' prices by quantity, and anything else prices by weight. For example, 'P'
        ' with SUR 4 and LOT_SUR_GENTANKA 250.6 gives ROUND(1002.4) = 1002.
        vSbSql.AppendLine(" SUM(CASE R31.G_TANKA_KBN WHEN 'P' THEN ROUND(R31.SUR * R33.LOT_SUR_GENTANKA,0) ELSE ROUND(R31.JUR * R33.LOT_JUR_GENTANKA,0) END)  AS ZEIOFF, ")

        vSbSql.AppendLine(" R31.G_TANKA_KBN, ")
        ' The price columns are 0, so in GetZaikoData only the TANA_HOU branches that sum ZEIOFF
        ' give these rows a value. The price-multiplying branches yield 0 for them.
        vSbSql.AppendLine(" 0 AS MONTH_AVG_SUR_TNK, ")
        vSbSql.AppendLine(" 0 AS MONTH_AVG_JUR_TNK, ")

        vSbSql.AppendLine(" 0 AS SUR_HGEN_TNK_NUKI, ")
        vSbSql.AppendLine(" 0 AS JUR_HGEN_TNK_NUKI, ")

        vSbSql.AppendLine(" 0 AS SUR_LAST_TNK, ")
        vSbSql.AppendLine(" 0 AS JUR_LAST_TNK, ")

        vSbSql.AppendLine(" R33.LOT_IN_YMD, ")
        vSbSql.AppendLine(" R33.LOT_SUR_GENTANKA, ")
        vSbSql.AppendLine(" R33.LOT_JUR_GENTANKA ")

        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" --商品マスタ ")
        vSbSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        vSbSql.AppendLine(" M52.HIN_CD = R31.HIN_CD AND  ")
        vSbSql.AppendLine(" M52.KAISYA_CD = '" & gstrKaiCd & "' ")
        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" --ロット管理テーブル ")
        ' R33 is matched by LOT_RENBAN and company only. A lot without an R33 row gives NULL lot
        ' prices and therefore a NULL ZEIOFF contribution.
        vSbSql.AppendLine(" LEFT JOIN R33_LOT AS R33 ON ")
        vSbSql.AppendLine(" R33.LOT_RENBAN = R31.LOT_RENBAN AND  ")
        vSbSql.AppendLine(" R33.KAISYA_CD = '" & gstrKaiCd & "' ")
        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" WHERE  ")
        ' The same date-basis switch as the non-lot branch, so both halves of the union cover the
        ' same period.
        If gunyZAIKO_KJN = ZAIKO_KJN.DEN_YMD = True Then
            vSbSql.AppendLine(" R31.DEN_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND R31.DEN_YMD <= '" & Replace(PI_KijunYmd, "'", "''") & "' AND  ")
        Else
            vSbSql.AppendLine(" R31.INOUT_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND R31.INOUT_YMD <= '" & Replace(PI_KijunYmd, "'", "''") & "' AND  ")
        End If
        ' A non-zero LOT_RENBAN together with LOT_FL = LOT keeps this branch disjoint from the
        ' non-lot branch.
        vSbSql.AppendLine(" R31.LOT_RENBAN <> 0 AND ")
        vSbSql.AppendLine(" M52.ZAIKO_YOUHI = " & ZAIKO_YOUHI.ZAI & " AND M52.LOT_FL = " & LOT_FL.LOT & " AND ")

        vSbSql.AppendLine(SubMakeSql_Joken(WhereAray))
        vSbSql.AppendLine(" R31.KAISYA_CD ='" & gstrKaiCd & "' ")
        vSbSql.AppendLine("  ")
        vSbSql.AppendLine(" GROUP BY  ")
        vSbSql.AppendLine(" R31.KAISYA_CD, ")
        vSbSql.AppendLine(" R31.SOUKO_CD, ")
        vSbSql.AppendLine(" R31.HIN_CD, ")

        vSbSql.AppendLine(" R31.LOT_NO,R31.LOT_RENBAN, ")
        vSbSql.AppendLine(" R31.SUNPOU_1,R31.SUNPOU_2,R31.SUNPOU_3,R31.SUNPOU_4, ")

        vSbSql.AppendLine(" R31.G_TANKA_KBN, ")
        vSbSql.AppendLine(" R33.LOT_IN_YMD, ")
        vSbSql.AppendLine(" R33.LOT_SUR_GENTANKA, ")
        vSbSql.AppendLine(" R33.LOT_JUR_GENTANKA, ")
        vSbSql.AppendLine(" M52.HIN_RM ")
        vSbSql.AppendLine("  ")

        vSbSql.AppendLine(" -------------------------------------------------------------------------------- ")
        vSbSql.AppendLine(" --◆LOT区分＝LOTの商品のみのデータ　　　　　　　　　　　　　　　　　　　　　　↑ ")
        vSbSql.AppendLine(" -------------------------------------------------------------------------------- ")

        '-----------------------
        '返り値を設定
        '-----------------------
        SubMakeSql_LotFl_Lot = vSbSql.ToString

    End Function

#End Region

#Region "共通メソッド"

    ''' <summary>
    ''' 検索条件のWHERE句の作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SubMakeSql_Joken(ByVal PO_SetWhere() As enmWhere) As String

        ' Returns the item conditions enabled by PO_SetWhere, each ending in " AND ". The caller
        ' must append a closing condition, and it gets an empty string when nothing applies.
        Dim vSbSql As New System.Text.StringBuilder(1024)

        ' Listing the same enum twice has no extra effect, because each group is checked once by
        ' membership.
        Dim WhereList As New List(Of enmWhere)(PO_SetWhere)

        vSbSql.Length = 0

        With m_Joken

            ' The construction-type range is emitted only for the Kousyu or All groups. For
            ' example, KousyuCdFr "10" with KousyuCdTo empty gives just " M52.KOUSYU_CD >= '10'
            ' AND ".
            If WhereList.IndexOf(enmWhere.Kousyu) <> -1 Or
                    WhereList.IndexOf(enmWhere.All) <> -1 Then
                If .KousyuCdFr <> "" Then
                    ' Ranges are string comparisons, inclusive at both ends, with single quotes
                    ' doubled.
                    vSbSql.AppendLine(" M52.KOUSYU_CD >= '" & Replace(.KousyuCdFr, "'", "''") & "' AND ")
                End If
                If .KousyuCdTo <> "" Then
                    vSbSql.AppendLine(" M52.KOUSYU_CD <= '" & Replace(.KousyuCdTo, "'", "''") & "' AND ")
                End If
            End If

            If WhereList.IndexOf(enmWhere.Keijou) <> -1 Or
                    WhereList.IndexOf(enmWhere.All) <> -1 Then

                If .KeijouCdFr <> "" Then
                    vSbSql.AppendLine(" M52.KEIJOU_CD >= '" & Replace(.KeijouCdFr, "'", "''") & "' AND ")
                End If
                If .KeijouCdTo <> "" Then
                    vSbSql.AppendLine(" M52.KEIJOU_CD <= '" & Replace(.KeijouCdTo, "'", "''") & "' AND ")
                End If
            End If

            ' This range is on R31.HIN_CD, so it is valid only in queries that have an R31 alias
            ' in scope.
            If WhereList.IndexOf(enmWhere.Hin) <> -1 Or
                 WhereList.IndexOf(enmWhere.All) <> -1 Then
                If .HinCdFr <> "" Then
                    vSbSql.AppendLine(" R31.HIN_CD >= '" & Replace(.HinCdFr, "'", "''") & "' AND ")
                End If
                If .HinCdTo <> "" Then
                    vSbSql.AppendLine(" R31.HIN_CD <= '" & Replace(.HinCdTo, "'", "''") & "' AND ")
                End If
            End If

            ' All does not trigger this group, so a caller that needs M52.HIN_CD must list Hin_M52
            ' explicitly.
            If WhereList.IndexOf(enmWhere.Hin_M52) <> -1 Then
                If .HinCdFr <> "" Then
                    vSbSql.AppendLine(" M52.HIN_CD >= '" & Replace(.HinCdFr, "'", "''") & "' AND ")
                End If
                If .HinCdTo <> "" Then
                    vSbSql.AppendLine(" M52.HIN_CD <= '" & Replace(.HinCdTo, "'", "''") & "' AND ")
                End If
            End If

            If WhereList.IndexOf(enmWhere.HinKbn) <> -1 Or
                WhereList.IndexOf(enmWhere.All) <> -1 Then
                ' Each non-empty category value adds one equality. Several values combine with
                ' AND, so an item must match all of them.
                If .HinKbn1 <> "" Then
                    vSbSql.AppendLine(" M52.HIN_KBN1 = '" & Replace(.HinKbn1, "'", "''") & "' AND  ")
                End If
                If .HinKbn2 <> "" Then
                    vSbSql.AppendLine(" M52.HIN_KBN2 = '" & Replace(.HinKbn2, "'", "''") & "' AND  ")
                End If
                If .HinKbn3 <> "" Then
                    vSbSql.AppendLine(" M52.HIN_KBN3 = '" & Replace(.HinKbn3, "'", "''") & "' AND  ")
                End If
                If .HinKbn4 <> "" Then
                    vSbSql.AppendLine(" M52.HIN_KBN4 = '" & Replace(.HinKbn4, "'", "''") & "' AND  ")
                End If
                If .HinKbn5 <> "" Then
                    vSbSql.AppendLine(" M52.HIN_KBN5 = '" & Replace(.HinKbn5, "'", "''") & "' AND  ")
                End If
            End If

            If WhereList.IndexOf(enmWhere.HinBnr) <> -1 Or
                WhereList.IndexOf(enmWhere.All) <> -1 Then
                ' Classification codes work the same way, with one equality per non-empty code.
                If .HinBnrCd1 <> "" Then
                    vSbSql.AppendLine(" M52.HIN_BNR_CD1 = '" & Replace(.HinBnrCd1, "'", "''") & "' AND ")
                End If
                If .HinBnrCd2 <> "" Then
                    vSbSql.AppendLine(" M52.HIN_BNR_CD2 = '" & Replace(.HinBnrCd2, "'", "''") & "' AND ")
                End If
                If .HinBnrCd3 <> "" Then
                    vSbSql.AppendLine(" M52.HIN_BNR_CD3 = '" & Replace(.HinBnrCd3, "'", "''") & "' AND ")
                End If
                If .HinBnrCd4 <> "" Then
                    vSbSql.AppendLine(" M52.HIN_BNR_CD4 = '" & Replace(.HinBnrCd4, "'", "''") & "' AND ")
                End If
                If .HinBnrCd5 <> "" Then
                    vSbSql.AppendLine(" M52.HIN_BNR_CD5 = '" & Replace(.HinBnrCd5, "'", "''") & "' AND ")
                End If
                If .HinBnrCd6 <> "" Then
                    vSbSql.AppendLine(" M52.HIN_BNR_CD6 = '" & Replace(.HinBnrCd6, "'", "''") & "' AND ")
                End If
            End If


        End With

        '-----------------------
        '返り値を設定
        '-----------------------
        Return vSbSql.ToString

    End Function

#End Region

End Module
