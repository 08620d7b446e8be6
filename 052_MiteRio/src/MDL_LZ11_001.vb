' Builds and runs the SQL behind the LZ11 stock report, driven by the condition set held in
' m_Joken, which every builder below reads. GetData nests three builders. The outer query
' aggregates over an inner UNION of plain-product rows from SubMakeSql_LotFl_Normal and lot rows
' from SubMakeSql_LotFl_Lot. The normal builder also embeds the last-purchase-price query from
' SubMakeSql_LastSirTnk. GetBunrui wraps a caller-supplied query to list the distinct page-break
' keys. Each filter fragment from SubMakeSql_Joken ends in AND, so each caller follows it with one
' more condition. Both public functions return 0 on success and -255 with PO_ErrMsg set on
' failure.
Imports System.Text

Module MDL_LZ11_001


    ''' <summary>
    ''' 帳票種別
    ''' </summary>
    Public Enum TyohyoSyu
        ''' <summary>
        ''' Hin groups rows per product. Any value other than Hin, which includes Lot, adds
        ''' SUNPOU_1..4 to the select and group lists. Lot also switches the inner rows to lot lines
        ''' only and adds LOT_NO, LOT_RENBAN and lot cost columns.
        ''' </summary>
        Hin = 0
        Sunpou = 1
        Lot = 2
    End Enum

    ''' <summary>
    ''' LZ11帳票出力条件
    ''' </summary>
    Public Structure Joken
        ''' <summary>
        ''' Compared as text with &lt;= against DEN_YMD or INOUT_YMD, so it must use the same string
        ''' format as those columns. It is also the input from which the month key for M65 is
        ''' derived.
        ''' </summary>
        Public KijunYmd As String
        Public Tyohyo As TyohyoSyu
        ''' <summary>
        ''' Read only when Tyohyo is Hin or Sunpou, where True appends the lot rows with UNION ALL.
        ''' A Lot report ignores it.
        ''' </summary>
        Public LotFlFukumu As Boolean

        'Where句参照用
        Public SoukoCd As String
        ''' <summary>
        ''' Each From/To pair is an inclusive range on the code column, and an empty string drops
        ''' that bound. For example, KousyuCdFr "A" with an empty KousyuCdTo yields only KOUSYU_CD
        ''' &gt;= 'A'.
        ''' </summary>
        Public KousyuCdFr As String
        Public KousyuCdTo As String
        Public KeijouCdFr As String
        Public KeijouCdTo As String
        Public HinCdFr As String
        Public HinCdTo As String
        ''' <summary>
        ''' Matched as a substring, with LIKE and % on both sides, against R31.LOT_NO.
        ''' </summary>
        Public LotAimai As String
        Public HinKbn1 As String
        Public HinKbn2 As String
        Public HinKbn3 As String
        Public HinKbn4 As String
        Public HinKbn5 As String
        Public HinBnrCd1 As String
        Public HinBnrCd2 As String
        Public HinBnrCd3 As String
        Public HinBnrCd4 As String
        Public HinBnrCd5 As String
        Public HinBnrCd6 As String

        ''' <summary>
        ''' True adds a HAVING clause in GetData that drops groups whose quantity, weight and summed
        ''' amount are all zero.
        ''' </summary>
        Public Jogai_ZanZero As Boolean

        ''' <summary>
        ''' KaiPage_Souko changes every query: it adds SOUKO_CD to the inner and outer grouping and
        ''' joins M50 for SOUKO_RM. KaiPage_Kousyu and KaiPage_Keijou only add columns to
        ''' GetBunrui's distinct list.
        ''' </summary>
        Public KaiPage_Souko As Boolean
        Public KaiPage_Kousyu As Boolean
        Public KaiPage_Keijou As Boolean

        ''' <summary>
        ''' 初期化
        ''' </summary>
        Public Sub Initialize()
            ' Sets every filter string to empty, so SubMakeSql_Joken emits no condition for it. It
            ' also clears all flags, so a fresh condition set means a Hin report without lot rows,
            ' zero-row exclusion or page breaks.
            Me.KijunYmd = ""
            Me.Tyohyo = TyohyoSyu.Hin
            Me.LotFlFukumu = False

            Me.SoukoCd = ""
            Me.KousyuCdFr = ""
            Me.KousyuCdTo = ""
            Me.KeijouCdFr = ""
            Me.KeijouCdTo = ""
            Me.HinCdFr = ""
            Me.HinCdTo = ""
            Me.LotAimai = ""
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

            Me.Jogai_ZanZero = False

            Me.KaiPage_Souko = False
            Me.KaiPage_Kousyu = False
            Me.KaiPage_Keijou = False


        End Sub

    End Structure

    Private Enum enmWhere
        ''' <summary>
        ''' Selects which filter groups SubMakeSql_Joken emits. All (-1) turns on every group, while
        ''' a single member turns on only that group.
        ''' </summary>
        All = -1
        Souko = 0
        Kousyu = 1
        Keijou = 2
        Hin = 3
        LotAimai = 4
        HinKbn = 5
        HinBnr = 6
    End Enum


    ''' <summary>
    ''' 集計区分取得
    ''' </summary>
    ''' <param name="PI_MainSQL">メインSQL</param>
    ''' <param name="PO_ds">出力データセット</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    Public Function GetBunrui(ByVal PI_MainSQL As String, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim StrSQL As New StringBuilder
        ' Stays at -255 unless the query runs, so both the Exit Try path and the Catch path return
        ' it.
        Dim RtnInt As Integer = -255
        Dim intCol As Integer = 0

        Try
            PO_ErrMsg = ""

            '----------------------------------------------------------------------
            'SELECT句
            '----------------------------------------------------------------------
            Dim KaiCol As String = "KAISYA_CD"
            intCol += 1
            With m_Joken


                ' Columns are appended in a fixed order: warehouse, steel type, then shape. The
                ' same string is the ORDER BY list, so sorting follows that order. For example,
                ' with Souko and Keijou on, KaiCol becomes
                ' KAISYA_CD,SOUKO_CD,SOUKO_RM,KEIJOU_CD,KEIJOU_NM.
                If (.KaiPage_Souko) Then
                    KaiCol &= ",SOUKO_CD,SOUKO_RM"
                End If
                If (.KaiPage_Kousyu) Then
                    KaiCol &= ",KOUSYU_CD,KOUSYU_NM"
                End If
                If (.KaiPage_Keijou) Then
                    KaiCol &= ",KEIJOU_CD,KEIJOU_NM"
                End If

                '----------------------------------------------------------------------
                'SQL作成
                '----------------------------------------------------------------------
                StrSQL.Length = 0
                ' PI_MainSQL becomes a derived table aliased G. It must therefore expose KAISYA_CD
                ' and every enabled page-break column, and it must carry no ORDER BY of its own.
                ' The text returned by GetData through PO_SQL has those columns and no ORDER BY.
                StrSQL.AppendLine(" SELECT DISTINCT " & KaiCol & " FROM (")
                StrSQL.AppendLine(PI_MainSQL)
                StrSQL.AppendLine(" ) AS G ")
                StrSQL.AppendLine(" ORDER BY " & KaiCol)

                'SQLの実行
                If (FK01.gcnnMain.ExecuteAdapter(StrSQL.ToString, PO_ds, "") < 0) Then
                    ' A negative return from ExecuteAdapter is treated as failure. Exit Try then
                    ' leaves RtnInt at -255 with this message.
                    PO_ErrMsg = "改ページ用データの取得に失敗しました"
                    Exit Try
                End If

                RtnInt = 0

            End With

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message ends with this
            ' module's type and the method name after the exception text.
            Dim objStack As New System.Diagnostics.StackTrace()
            Dim objThisMethod As System.Diagnostics.StackFrame = objStack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & objThisMethod.GetMethod.ReflectedType.ToString & vbNewLine _
                & objThisMethod.GetMethod.Name
        End Try

        Return RtnInt

    End Function

    ''' <summary>
    ''' データ取得
    ''' </summary>
    ''' <param name="PO_ds">出力データセット</param>
    ''' <param name="PO_SQL">SQL</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    Public Function GetData(ByRef PO_ds As DataSet, ByRef PO_SQL As String, ByRef PO_ErrMsg As String) As Integer

        Dim StrSQL As New StringBuilder
        ' Same result contract as GetBunrui: 0 on success, -255 otherwise, with PO_ErrMsg
        ' explaining which.
        Dim RtnInt As Integer = -255

        Try
            PO_ErrMsg = ""

            '----------------------------------------------------------------------
            'SQL作成
            '----------------------------------------------------------------------
            StrSQL.Length = 0
            ' Every non-aggregated column chosen here must also appear in the GROUP BY below,
            ' under the same conditions: KaiPage_Souko, Tyohyo <> Hin, and the Hin/Sunpou versus
            ' Lot split. A change to one list needs the matching change in the other, or SQL
            ' Server rejects the query.
            StrSQL.AppendLine(" SELECT  ")
            StrSQL.AppendLine(" Z.KAISYA_CD, ")
            If (m_Joken.KaiPage_Souko) Then
                StrSQL.AppendLine(" Z.SOUKO_CD, ")
            End If
            StrSQL.AppendLine(" Z.HIN_CD, ")

            If (m_Joken.Tyohyo <> TyohyoSyu.Hin) Then
                StrSQL.AppendLine(" Z.SUNPOU_1,Z.SUNPOU_2,Z.SUNPOU_3,Z.SUNPOU_4, ")
            End If

            StrSQL.AppendLine(" M52.HIN_RM, ")

            ' Turns the stocktaking method code into the label written in the SQL itself: 1 last
            ' purchase, 12 moving average per warehouse, 13 monthly total average, 21 lot cost,
            ' and any other value standard cost.
            StrSQL.AppendLine(" CASE M52.TANA_HOU WHEN " & 1 & " THEN '最終仕入' WHEN " & 12 & " THEN '倉庫別移動平均'  ")
            StrSQL.AppendLine(" WHEN " & 13 & " THEN '月別総平均' WHEN " & 21 & " THEN 'ﾛｯﾄ原価' ELSE '標準原価' END AS TANA_HOU, ")
            ' SUR_KANRI_KBN 0 labels the product as count-managed (員数). Any other value labels it
            ' weight-managed (重量). The same switch picks quantity-based or weight-based prices and
            ' amounts below.
            StrSQL.AppendLine(" CASE M52.SUR_KANRI_KBN WHEN 0 THEN '員数' ELSE '重量' END AS SUR_KANRI_KBN, ")
            StrSQL.AppendLine(" M52.KOUSYU_CD, ")
            StrSQL.AppendLine(" M11.KOUSYU_NM, ")
            StrSQL.AppendLine(" M52.KEIJOU_CD, ")
            StrSQL.AppendLine(" M12.KEIJOU_NM, ")
            If (m_Joken.KaiPage_Souko) Then
                StrSQL.AppendLine(" M50.SOUKO_RM, ")
            End If

            ' Unit price for Hin and Sunpou reports, chosen by management kind and then by method.
            ' For methods 12 and 21 the price is 0, because their amount comes from the summed
            ' ZEIOFF rather than from a price times a quantity.
            If m_Joken.Tyohyo = TyohyoSyu.Hin Or m_Joken.Tyohyo = TyohyoSyu.Sunpou Then
                StrSQL.AppendLine(" CASE M52.SUR_KANRI_KBN WHEN " & 0 & " THEN  ")
                StrSQL.AppendLine("  CASE M52.TANA_HOU WHEN " & 1 & " THEN Z.SUR_LAST_TNK WHEN " & 12 & " THEN 0   ")
                StrSQL.AppendLine("  WHEN " & 13 & " THEN Z.MONTH_AVG_SUR_TNK WHEN " & 21 & " THEN 0 ELSE Z.SUR_HGEN_TNK_NUKI END  ")
                StrSQL.AppendLine(" ELSE ")
                StrSQL.AppendLine("  CASE M52.TANA_HOU WHEN " & 1 & " THEN Z.JUR_LAST_TNK WHEN " & 12 & " THEN 0   ")
                StrSQL.AppendLine("  WHEN " & 13 & " THEN Z.MONTH_AVG_JUR_TNK WHEN " & 21 & " THEN 0 ELSE Z.JUR_HGEN_TNK_NUKI END  ")
                StrSQL.AppendLine(" END AS TANKA, ")
            Else
                ' Lot report: the price is the lot's cost per count or per weight, taken from R33
                ' through the lot builder.
                StrSQL.AppendLine(" Z.LOT_IN_YMD, ")
                StrSQL.AppendLine(" CASE M52.SUR_KANRI_KBN WHEN " & 0 & " THEN  ")
                StrSQL.AppendLine("  Z.LOT_SUR_GENTANKA   ")
                StrSQL.AppendLine(" ELSE ")
                StrSQL.AppendLine("  Z.LOT_JUR_GENTANKA   ")
                StrSQL.AppendLine(" END AS TANKA, ")
            End If
            ' Only the Lot report keeps lot identity in its output. Hin and Sunpou reports merge
            ' lot rows into their product groups.
            If (m_Joken.Tyohyo = TyohyoSyu.Lot) Then
                StrSQL.AppendLine(" Z.LOT_NO, ")
                StrSQL.AppendLine(" Z.LOT_RENBAN, ")
            End If
            StrSQL.AppendLine("  ")
            StrSQL.AppendLine(" SUM(Z.SUR) AS SUR, ")
            StrSQL.AppendLine(" SUM(Z.JUR) AS JUR, ")

            ' Amount per group. For methods 12 and 21 it sums the inner ZEIOFF. Otherwise it
            ' multiplies quantity or weight by the chosen price and rounds each row before
            ' summing. For example, two inner rows each with SUR 3 at price 10.4 give
            ' ROUND(31.2,0)=31 twice, so 62, not ROUND(62.4)=62 computed once. Amounts can differ
            ' from rounding the total when fractions accumulate.
            StrSQL.AppendLine("  CASE M52.SUR_KANRI_KBN WHEN " & 0 & " THEN  ")
            StrSQL.AppendLine("   CASE M52.TANA_HOU  ")
            StrSQL.AppendLine("   WHEN " & 1 & " THEN SUM(ROUND(Z.SUR * Z.SUR_LAST_TNK,0)) ")
            StrSQL.AppendLine("   WHEN " & 12 & " THEN SUM(ROUND(Z.ZEIOFF,0)) ")
            StrSQL.AppendLine("   WHEN " & 21 & " THEN SUM(ROUND(Z.ZEIOFF,0)) ")
            StrSQL.AppendLine("   WHEN " & 13 & " THEN SUM(ROUND(Z.SUR * Z.MONTH_AVG_SUR_TNK,0)) ")
            StrSQL.AppendLine("   ELSE SUM(ROUND(Z.SUR * Z.SUR_HGEN_TNK_NUKI,0)) END ")
            StrSQL.AppendLine("  ELSE ")
            StrSQL.AppendLine("   CASE M52.TANA_HOU  ")
            StrSQL.AppendLine("   WHEN " & 1 & " THEN SUM(ROUND(Z.JUR * Z.JUR_LAST_TNK,0)) ")
            StrSQL.AppendLine("   WHEN " & 12 & " THEN SUM(ROUND(Z.ZEIOFF,0)) ")
            StrSQL.AppendLine("   WHEN " & 21 & " THEN SUM(ROUND(Z.ZEIOFF,0)) ")
            StrSQL.AppendLine("   WHEN " & 13 & " THEN SUM(ROUND(Z.JUR * Z.MONTH_AVG_JUR_TNK,0)) ")
            StrSQL.AppendLine("   ELSE SUM(ROUND(Z.JUR * Z.JUR_HGEN_TNK_NUKI,0)) END ")
            StrSQL.AppendLine("  END AS ZEIOFF ")
            StrSQL.AppendLine("  ")
            StrSQL.AppendLine(" FROM ")
            StrSQL.AppendLine(" ( ")

            ' Both inner builders emit the same columns in the same order. They place literal
            ' blanks or zeros where a column does not apply, which UNION ALL requires. Any column
            ' added to one must be added to the other in the same position.
            If (m_Joken.Tyohyo = TyohyoSyu.Hin Or m_Joken.Tyohyo = TyohyoSyu.Sunpou) Then

                ' Lot rows appended here carry 0 in every price column that the outer CASE reads
                ' for Hin and Sunpou reports, so their TANKA comes out as 0.
                StrSQL.AppendLine(SubMakeSql_LotFl_Normal())

                'ロット品を含む場合

                If (m_Joken.LotFlFukumu = True) Then

                    StrSQL.AppendLine("  ")
                    StrSQL.AppendLine(" UNION ALL ")
                    StrSQL.AppendLine("  ")

                    StrSQL.AppendLine(SubMakeSql_LotFl_Lot())

                End If

            End If

            ' For a Lot report only lot rows are read, whatever LotFlFukumu holds.
            If (m_Joken.Tyohyo = TyohyoSyu.Lot) Then

                StrSQL.AppendLine(SubMakeSql_LotFl_Lot())

            End If

            StrSQL.AppendLine(" ) AS Z ")
            StrSQL.AppendLine("  ")
            StrSQL.AppendLine(" --商品マスタ ")
            ' The masters are LEFT JOINed, so a missing master row leaves its name and code
            ' columns NULL rather than dropping the stock row.
            StrSQL.AppendLine(" LEFT JOIN M52_HIN AS M52 ON  ")
            StrSQL.AppendLine(" M52.HIN_CD = Z.HIN_CD AND  ")
            StrSQL.AppendLine(" M52.KAISYA_CD ='" & gstrKaiCd & "' ")
            StrSQL.AppendLine("  ")
            StrSQL.AppendLine(" --鋼種マスタ ")
            StrSQL.AppendLine(" LEFT JOIN M11_KOUSYU AS M11 ON ")
            StrSQL.AppendLine(" M11.KOUSYU_CD = M52.KOUSYU_CD AND ")
            StrSQL.AppendLine(" M11.KAISYA_CD = '" & gstrKaiCd & "' ")
            StrSQL.AppendLine("  ")
            StrSQL.AppendLine(" --形状マスタ ")
            StrSQL.AppendLine(" LEFT JOIN M12_KEIJOU AS M12 ON ")
            StrSQL.AppendLine(" M12.KEIJOU_CD = M52.KEIJOU_CD AND ")
            StrSQL.AppendLine(" M12.KAISYA_CD ='" & gstrKaiCd & "' ")
            StrSQL.AppendLine("  ")

            If (m_Joken.KaiPage_Souko) Then

                StrSQL.AppendLine(" --倉庫マスタ ")
                StrSQL.AppendLine(" LEFT JOIN M50_SOUKO AS M50 ON ")
                StrSQL.AppendLine(" M50.SOUKO_CD = Z.SOUKO_CD AND ")
                StrSQL.AppendLine(" M50.KAISYA_CD ='" & gstrKaiCd & "' ")
                StrSQL.AppendLine("  ")

            End If

            ' Restricts the outer rows to the current company. The inner builders already filter
            ' R31 on the same setting.
            StrSQL.AppendLine(" WHERE  ")
            StrSQL.AppendLine(" Z.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Grouping includes TANA_HOU, SUR_KANRI_KBN and the price columns, so the CASE
            ' expressions above that mix these columns with SUM aggregates are valid.
            StrSQL.AppendLine(" GROUP BY  ")
            StrSQL.AppendLine(" Z.KAISYA_CD, ")
            If (m_Joken.KaiPage_Souko) Then
                StrSQL.AppendLine(" Z.SOUKO_CD, ")
            End If
            StrSQL.AppendLine(" Z.HIN_CD, ")

            ' Must match the SUNPOU condition in the select list and in both inner builders.
            If (m_Joken.Tyohyo <> TyohyoSyu.Hin) Then
                StrSQL.AppendLine(" Z.SUNPOU_1,Z.SUNPOU_2,Z.SUNPOU_3,Z.SUNPOU_4, ")
            End If

            StrSQL.AppendLine(" M52.HIN_RM, ")
            StrSQL.AppendLine(" M52.KOUSYU_CD, ")
            StrSQL.AppendLine(" M52.KEIJOU_CD, ")
            StrSQL.AppendLine(" M11.KOUSYU_NM, ")
            StrSQL.AppendLine(" M12.KEIJOU_NM, ")
            If (m_Joken.KaiPage_Souko) Then
                StrSQL.AppendLine(" M50.SOUKO_RM, ")
            End If
            StrSQL.AppendLine(" M52.TANA_HOU, ")
            StrSQL.AppendLine(" M52.SUR_KANRI_KBN, ")

            ' The price columns named in the outer CASE expressions are grouped here. Without them
            ' those CASE expressions are invalid in an aggregate query.
            If m_Joken.Tyohyo = TyohyoSyu.Hin Or m_Joken.Tyohyo = TyohyoSyu.Sunpou Then
                StrSQL.AppendLine(" Z.SUR_LAST_TNK, ")
                StrSQL.AppendLine(" Z.MONTH_AVG_SUR_TNK, ")
                StrSQL.AppendLine(" Z.SUR_HGEN_TNK_NUKI, ")
                StrSQL.AppendLine(" Z.JUR_LAST_TNK, ")
                StrSQL.AppendLine(" Z.MONTH_AVG_JUR_TNK, ")
                StrSQL.AppendLine(" Z.JUR_HGEN_TNK_NUKI ")
            Else
                ' The lot report groups per lot and per lot cost, so each lot gives its own output
                ' line.
                StrSQL.AppendLine(" Z.LOT_IN_YMD, ")
                StrSQL.AppendLine(" Z.LOT_SUR_GENTANKA, ")
                StrSQL.AppendLine(" Z.LOT_JUR_GENTANKA ")
                StrSQL.AppendLine(" ,Z.LOT_NO ")
                StrSQL.AppendLine(" ,Z.LOT_RENBAN ")
            End If
            '残ゼロ商品を含まない
            If (m_Joken.Jogai_ZanZero) Then
                ' Compares the summed raw inner ZEIOFF, not the recomputed ZEIOFF alias. For
                ' example, a group with SUR 0, JUR 0 and inner ZEIOFF 0 is dropped, but SUR 0 with
                ' ZEIOFF 5 is kept.
                StrSQL.AppendLine(" HAVING  ")
                StrSQL.AppendLine(" NOT (SUM(Z.SUR) = 0 AND SUM(Z.JUR) = 0 AND SUM(Z.ZEIOFF) = 0)  ")

            End If

            'SQLの格納
            PO_SQL = StrSQL.ToString

            'SQLの実行
            If (FK01.gcnnMain.ExecuteAdapter(StrSQL.ToString, PO_ds, "") < 0) Then
                ' PO_SQL is assigned before execution, so the caller receives the SQL text even
                ' when the query fails.
                PO_ErrMsg = "在庫データの取得に失敗しました"
                Exit Try
            End If

            ' An empty result still counts as success. Only a negative adapter result or an
            ' exception makes the return -255.
            RtnInt = 0

        Catch ex As Exception
            Dim objStack As New System.Diagnostics.StackTrace()
            Dim objThisMethod As System.Diagnostics.StackFrame = objStack.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                & objThisMethod.GetMethod.ReflectedType.ToString & vbNewLine _
                & objThisMethod.GetMethod.Name
        End Try

        Return RtnInt
    End Function


    ''' <summary>
    ''' 最終仕入単価取得SQL
    ''' </summary>
    Private Function SubMakeSql_LastSirTnk() As String

        Dim StrSql As New StringBuilder
        ' Only the product-range filter is enabled. This query has no M52 join, so groups that
        ' refer to M52 columns would produce invalid SQL. Warehouse is not filtered either, so the
        ' last purchase is taken across all warehouses.
        Dim SetWhereHeader() As enmWhere = {enmWhere.Hin}

        StrSql.Length = 0
        StrSql.AppendLine(" --◆◆◆最終仕入単価算出用SQL ")
        ' The outer step joins the chosen slip and line back to R31 for the prices and to D31 for
        ' the header flags.
        StrSql.AppendLine(" SELECT LT.*,R31.G_TANKA_KBN,R31.SIR_TNK_SUR,R31.SIR_TNK_JUR FROM ")
        StrSql.AppendLine(" ( ")
        StrSql.AppendLine(" --③最大行No ")
        StrSql.AppendLine(" SELECT ")
        ' Step three: within the chosen slip number, take the highest line number.
        StrSql.AppendLine(" R31.HIN_CD,M2.MAX_DATA_NO,MAX(R31.SIR_LINE_NO) AS MAX_LINE_NO ")	'データNoで一番大きい行
        StrSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
        StrSql.AppendLine("  ")
        StrSql.AppendLine(" INNER JOIN ")
        StrSql.AppendLine(" ( ")

        StrSql.AppendLine(" --②最大データNo ")

        StrSql.AppendLine(" SELECT  ")
        ' Step two: among purchase rows dated on that latest date, take the highest slip number.
        StrSql.AppendLine(" R31.HIN_CD,M1.MAX_DEN_YMD,MAX(R31.DATA_NO) AS MAX_DATA_NO ")	'仕入日が一番大きいデータ
        StrSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
        StrSql.AppendLine("  ")
        StrSql.AppendLine(" INNER JOIN  ")
        StrSql.AppendLine(" ( ")

        StrSql.AppendLine(" --①最大仕入日 ")

        StrSql.AppendLine(" SELECT  ")
        ' Step one: the latest purchase date per product, counting only the two purchase slip
        ' kinds on or before KijunYmd.
        StrSql.AppendLine(" R31.HIN_CD,MAX(R31.DEN_YMD) AS MAX_DEN_YMD ")	'最大の仕入日
        StrSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
        StrSql.AppendLine(" WHERE  ")
        StrSql.AppendLine(" R31.DEN_YMD <= '" & EscapeSqlStr(m_Joken.KijunYmd) & "' AND ")
        StrSql.AppendLine(" R31.DENKU_CD IN('" & FK01.GC_SIR_DENKU_K_SIR & "','" & FK01.GC_SIR_DENKU_G_SIR & "') AND ")
        StrSql.AppendLine(SubMakeSql_Joken(SetWhereHeader))
        StrSql.AppendLine(" R31.KAISYA_CD='" & FK01.gstrKaiCd & "' ")
        StrSql.AppendLine(" GROUP BY  ")
        StrSql.AppendLine(" R31.HIN_CD ")
        StrSql.AppendLine(" )  AS M1 ON ")
        StrSql.AppendLine(" R31.DENKU_CD IN('" & FK01.GC_SIR_DENKU_K_SIR & "','" & FK01.GC_SIR_DENKU_G_SIR & "') AND ")
        StrSql.AppendLine(" M1.HIN_CD=R31.HIN_CD AND ")
        StrSql.AppendLine(" M1.MAX_DEN_YMD = R31.DEN_YMD AND  ")
        StrSql.AppendLine(" R31.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        StrSql.AppendLine(" WHERE  ")
        StrSql.AppendLine(SubMakeSql_Joken(SetWhereHeader))
        StrSql.AppendLine(" R31.DEN_YMD <= '" & EscapeSqlStr(m_Joken.KijunYmd) & "' AND R31.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        StrSql.AppendLine(" GROUP BY  ")
        StrSql.AppendLine(" R31.HIN_CD,M1.MAX_DEN_YMD ")
        StrSql.AppendLine(" ) AS M2 ON  ")
        StrSql.AppendLine(" R31.DENKU_CD IN ('" & FK01.GC_SIR_DENKU_K_SIR & "','" & FK01.GC_SIR_DENKU_G_SIR & "') AND  ")
        StrSql.AppendLine(" M2.HIN_CD = R31.HIN_CD AND ")
        StrSql.AppendLine(" M2.MAX_DATA_NO = R31.DATA_NO AND ")
        StrSql.AppendLine(" R31.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        StrSql.AppendLine(" WHERE  ")
        StrSql.AppendLine(SubMakeSql_Joken(SetWhereHeader))
        StrSql.AppendLine(" R31.DEN_YMD <= '" & EscapeSqlStr(m_Joken.KijunYmd) & "' AND R31.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        StrSql.AppendLine(" GROUP BY  ")
        StrSql.AppendLine(" R31.HIN_CD,M2.MAX_DATA_NO ")
        StrSql.AppendLine(" ) AS LT  ")
        ' D31 is the slip header matched on DATA_NO. Its flag conditions below are tested only
        ' after the latest slip is chosen.
        StrSql.AppendLine(" INNER JOIN D31_SIR_HD AS D31 ON ")
        StrSql.AppendLine(" D31.DATA_NO = LT.MAX_DATA_NO AND ")
        StrSql.AppendLine(" D31.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        StrSql.AppendLine(" INNER JOIN R31_SOUKO_HIN AS R31 ON ")
        StrSql.AppendLine(" R31.DENKU_CD IN ('" & FK01.GC_SIR_DENKU_K_SIR & "','" & FK01.GC_SIR_DENKU_G_SIR & "') AND ")
        StrSql.AppendLine(" R31.DATA_NO=LT.MAX_DATA_NO AND ")
        StrSql.AppendLine(" R31.SIR_LINE_NO=LT.MAX_LINE_NO AND ")
        StrSql.AppendLine(" R31.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        StrSql.AppendLine(" WHERE  ")
        StrSql.AppendLine(SubMakeSql_Joken(SetWhereHeader))
        ' If the chosen slip's header fails KEIJO_FL = 1 or KAKOU_FL = 0, the product gets no row
        ' here, even if an older slip would pass. The normal builder then falls back to the M52
        ' stock prices through ISNULL.
        StrSql.AppendLine(" D31.KEIJO_FL = " & 1 & " AND  ")
        StrSql.AppendLine(" D31.KAKOU_FL = " & 0 & " AND ")
        StrSql.AppendLine(" R31.DEN_YMD <= '" & EscapeSqlStr(m_Joken.KijunYmd) & "' AND R31.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        StrSql.AppendLine("  ")

        Return StrSql.ToString

    End Function


    ''' <summary>
    ''' ロットFL='通常'の商品を抽出するサブSQL
    ''' </summary>
    Private Function SubMakeSql_LotFl_Normal() As String

        Dim StrSql As New StringBuilder

        '月々在庫の在庫の年月
        Dim ZaikoYm As String = ""
        ' FK01_CalcMonSimYmd fills ZaikoYm from KijunYmd, and only its first six characters are
        ' used as the M65 month key. Substring throws if the result is shorter than six
        ' characters. Inside GetData that exception surfaces as PO_ErrMsg.
        FK01_CalcMonSimYmd(m_Joken.KijunYmd, ZaikoYm)
        ZaikoYm = ZaikoYm.Substring(0, 6)

        Dim SetWhereAll() As enmWhere = {enmWhere.All}

        StrSql.Length = 0
        StrSql.AppendLine(" -------------------------------------------------------------------------------- ")
        StrSql.AppendLine(" --◆LOT区分＝通常の商品のみのデータ　　　　　　　　　　　　　　　　　　　　　　↓ ")
        StrSql.AppendLine(" -------------------------------------------------------------------------------- ")
        StrSql.AppendLine("  ")
        StrSql.AppendLine(" SELECT  ")
        StrSql.AppendLine(" R31.KAISYA_CD, ")
        If (m_Joken.KaiPage_Souko) Then
            StrSql.AppendLine(" R31.SOUKO_CD, ")
        End If
        StrSql.AppendLine(" R31.HIN_CD, ")
        ' Blank lot number and 0 lot serial keep these rows column-aligned with the lot builder
        ' for the UNION.
        StrSql.AppendLine(" '' AS LOT_NO, 0 AS LOT_RENBAN, ")
        If (m_Joken.Tyohyo <> TyohyoSyu.Hin) Then
            StrSql.AppendLine(" R31.SUNPOU_1,R31.SUNPOU_2,R31.SUNPOU_3,R31.SUNPOU_4, ")
        End If

        StrSql.AppendLine(" SUM(R31.SUR) AS SUR, ")
        StrSql.AppendLine(" SUM(R31.JUR) AS JUR, ")
        StrSql.AppendLine(" SUM(R31.ZEIOFF) AS ZEIOFF, ")

        StrSql.AppendLine(" '' AS G_TANKA_KBN, ")
        ' A product without an M65 row for that month gets 0 as its monthly average price.
        StrSql.AppendLine(" ISNULL(M65.SUR_ZAIKO_TANKA,0) AS MONTH_AVG_SUR_TNK, ")
        StrSql.AppendLine(" ISNULL(M65.JUR_ZAIKO_TANKA,0) AS MONTH_AVG_JUR_TNK, ")
        StrSql.AppendLine(" ISNULL(M52.SUR_HGEN_TNK_NUKI,0) AS SUR_HGEN_TNK_NUKI, ")
        StrSql.AppendLine(" ISNULL(M52.JUR_HGEN_TNK_NUKI,0) AS JUR_HGEN_TNK_NUKI, ")
        ' When the last-purchase query returns no row for a product, the stock price from M52 is
        ' used instead.
        StrSql.AppendLine(" ISNULL(LST_TNK.SIR_TNK_SUR,M52.SUR_ZAI_TNK) AS SUR_LAST_TNK, ")
        StrSql.AppendLine(" ISNULL(LST_TNK.SIR_TNK_JUR,M52.JUR_ZAI_TNK) AS JUR_LAST_TNK, ")

        StrSql.AppendLine(" '' AS LOT_IN_YMD, ")
        StrSql.AppendLine(" 0 AS LOT_SUR_GENTANKA, ")
        StrSql.AppendLine(" 0 AS LOT_JUR_GENTANKA ")
        StrSql.AppendLine("  ")
        StrSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
        StrSql.AppendLine("  ")
        StrSql.AppendLine(" --在庫管理テーブル ")
        ' M65 is matched on the derived month key and product only, not on warehouse.
        StrSql.AppendLine(" LEFT JOIN M65_HIN_ZAIKO_TNK AS M65 ON ")
        StrSql.AppendLine(" M65.ZAIKO_YM = '" & EscapeSqlStr(ZaikoYm) & "' AND ")
        StrSql.AppendLine(" M65.HIN_CD = R31.HIN_CD AND  ")
        StrSql.AppendLine(" M65. KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        StrSql.AppendLine("  ")
        StrSql.AppendLine(" --商品マスタ ")
        StrSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        StrSql.AppendLine(" M52.HIN_CD = R31.HIN_CD AND  ")
        StrSql.AppendLine(" M52.KAISYA_CD = R31.KAISYA_CD ")
        StrSql.AppendLine("  ")

        StrSql.AppendLine("  ")
        StrSql.AppendLine(" --最終仕入取得用 ")
        ' The last-purchase query is embedded as a derived table and matched on HIN_CD only, so it
        ' must return at most one row per product to avoid multiplying the sums.
        StrSql.AppendLine(" LEFT JOIN( ")
        StrSql.AppendLine(SubMakeSql_LastSirTnk())
        StrSql.AppendLine(" ) AS LST_TNK ON ")
        StrSql.AppendLine(" LST_TNK.HIN_CD=R31.HIN_CD ")
        StrSql.AppendLine("  ")

        StrSql.AppendLine(" WHERE  ")

        ' The stock date basis setting chooses between the slip date and the in/out date. The
        ' range runs inclusively from the stock start date to KijunYmd.
        If (gunyZAIKO_KJN = 0) Then
            StrSql.AppendLine(" R31.DEN_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND R31.DEN_YMD < = '" & EscapeSqlStr(m_Joken.KijunYmd) & "' AND ")
        Else
            StrSql.AppendLine(" R31.INOUT_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND R31.INOUT_YMD < = '" & EscapeSqlStr(m_Joken.KijunYmd) & "' AND ")
        End If

        ' LOT_RENBAN 0 marks non-lot lines. The lot builder takes the opposite condition, so the
        ' two halves of the UNION do not overlap.
        StrSql.AppendLine(" R31.LOT_RENBAN =0 AND ")

        ' These M52 conditions sit in WHERE, so R31 rows without a matching product master are
        ' excluded despite the LEFT JOIN.
        StrSql.AppendLine(" M52.ZAIKO_YOUHI = " & 1 & " AND ")
        StrSql.AppendLine(" M52.LOT_FL = " & 0 & " AND ")

        ' Every filter group is enabled here. Both M52 and R31 are in scope, so all referenced
        ' columns resolve.
        StrSql.AppendLine(SubMakeSql_Joken(SetWhereAll))
        StrSql.AppendLine(" R31.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        StrSql.AppendLine("  ")
        ' The price columns are grouped because they are selected without aggregation.
        StrSql.AppendLine(" GROUP BY  ")
        StrSql.AppendLine(" R31.KAISYA_CD, ")
        If (m_Joken.KaiPage_Souko) Then
            StrSql.AppendLine(" R31.SOUKO_CD, ")
        End If
        StrSql.AppendLine(" R31.HIN_CD, ")

        If (m_Joken.Tyohyo <> TyohyoSyu.Hin) Then
            StrSql.AppendLine(" R31.SUNPOU_1,R31.SUNPOU_2,R31.SUNPOU_3,R31.SUNPOU_4, ")
        End If

        StrSql.AppendLine(" M65.SUR_ZAIKO_TANKA,M65.JUR_ZAIKO_TANKA, ")
        StrSql.AppendLine(" M52.SUR_HGEN_TNK_NUKI,M52.JUR_HGEN_TNK_NUKI, ")
        StrSql.AppendLine(" M52.SUR_ZAI_TNK,M52.JUR_ZAI_TNK, ")
        StrSql.AppendLine(" LST_TNK.SIR_TNK_SUR,LST_TNK.SIR_TNK_JUR ")
        StrSql.AppendLine("  ")

        StrSql.AppendLine("  ")
        StrSql.AppendLine(" -------------------------------------------------------------------------------- ")
        StrSql.AppendLine(" --◆LOT区分＝通常の商品のみのデータ　　　　　　　　　　　　　　　　　　　　　　↑ ")
        StrSql.AppendLine(" -------------------------------------------------------------------------------- ")

        Return StrSql.ToString


    End Function

    ''' <summary>
    ''' ロットFL='LOT'の商品を抽出するサブSQL
    ''' </summary>
    Private Function SubMakeSql_LotFl_Lot() As String

        ' Lot-line counterpart of SubMakeSql_LotFl_Normal. It sums quantity, weight and lot-cost
        ' amount per lot, and fills the non-lot price columns with zeros.
        Dim StrSql As New StringBuilder

        Dim SetWhereAll() As enmWhere = {enmWhere.All}

        StrSql.Length = 0
        StrSql.AppendLine(" -------------------------------------------------------------------------------- ")
        StrSql.AppendLine(" --◆LOT区分＝LOTの商品のみのデータ　　　　　　　　　　　　　　　　　　　　　　↓ ")
        StrSql.AppendLine(" -------------------------------------------------------------------------------- ")
        StrSql.AppendLine(" SELECT  ")
        StrSql.AppendLine(" R31.KAISYA_CD, ")
        If (m_Joken.KaiPage_Souko) Then
            StrSql.AppendLine(" R31.SOUKO_CD, ")
        End If
        StrSql.AppendLine(" R31.HIN_CD, ")
        ' Grouping by LOT_NO and LOT_RENBAN gives one inner row per lot.
        StrSql.AppendLine(" R31.LOT_NO,R31.LOT_RENBAN, ")
        If (m_Joken.Tyohyo <> TyohyoSyu.Hin) Then
            StrSql.AppendLine(" R31.SUNPOU_1,R31.SUNPOU_2,R31.SUNPOU_3,R31.SUNPOU_4, ")
        End If

        StrSql.AppendLine(" SUM(R31.SUR) AS SUR, ")
        StrSql.AppendLine(" SUM(R31.JUR) AS JUR, ")

        ' The price basis follows each line's G_TANKA_KBN: count-based when it equals
        ' GC_TANKA_KBN_SUR, weight-based otherwise. Rounding happens per line before summing. For
        ' example, SUR 4 at lot price 12.5 gives ROUND(50,0)=50, and JUR 2.5 at 101.1 gives
        ' ROUND(252.75,0)=253.
        StrSql.AppendLine(" SUM(CASE R31.G_TANKA_KBN WHEN '" & FK01.GC_TANKA_KBN_SUR & "' THEN ROUND(R31.SUR * R33.LOT_SUR_GENTANKA,0) ELSE ROUND(R31.JUR * R33.LOT_JUR_GENTANKA,0) END)  AS ZEIOFF, ")
        StrSql.AppendLine(" R31.G_TANKA_KBN, ")

        ' Zeros keep the columns aligned with the normal builder. For Hin and Sunpou reports, they
        ' are also the values the outer price CASE reads for lot rows.
        StrSql.AppendLine(" 0 AS MONTH_AVG_SUR_TNK, ")
        StrSql.AppendLine(" 0 AS MONTH_AVG_JUR_TNK, ")
        StrSql.AppendLine(" 0 AS SUR_HGEN_TNK_NUKI, ")
        StrSql.AppendLine(" 0 AS JUR_HGEN_TNK_NUKI, ")
        StrSql.AppendLine(" 0 AS SUR_LAST_TNK, ")
        StrSql.AppendLine(" 0 AS JUR_LAST_TNK, ")

        ' Lot receipt date and lot costs come from R33, matched by lot serial and company only.
        StrSql.AppendLine(" R33.LOT_IN_YMD, ")
        StrSql.AppendLine(" R33.LOT_SUR_GENTANKA, ")
        StrSql.AppendLine(" R33.LOT_JUR_GENTANKA ")
        StrSql.AppendLine("  ")
        StrSql.AppendLine(" FROM R31_SOUKO_HIN AS R31 ")
        StrSql.AppendLine("  ")
        StrSql.AppendLine(" --商品マスタ ")
        StrSql.AppendLine(" LEFT JOIN M52_HIN AS M52 ON ")
        StrSql.AppendLine(" M52.HIN_CD = R31.HIN_CD AND  ")
        StrSql.AppendLine(" M52.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        StrSql.AppendLine("  ")
        StrSql.AppendLine(" --ロット管理テーブル ")
        StrSql.AppendLine(" LEFT JOIN R33_LOT AS R33 ON ")
        StrSql.AppendLine(" R33.LOT_RENBAN = R31.LOT_RENBAN AND  ")
        StrSql.AppendLine(" R33.KAISYA_CD = '" & FK01.gstrKaiCd & "' ")
        StrSql.AppendLine("  ")
        StrSql.AppendLine(" WHERE  ")

        ' Uses the same date basis switch and inclusive range as the normal builder.
        If (gunyZAIKO_KJN = 0) Then
            StrSql.AppendLine(" R31.DEN_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND R31.DEN_YMD <= '" & EscapeSqlStr(m_Joken.KijunYmd) & "' AND  ")
        Else
            StrSql.AppendLine(" R31.INOUT_YMD >= '" & gunyZAIKO_KAISI_YMD & "' AND R31.INOUT_YMD <= '" & EscapeSqlStr(m_Joken.KijunYmd) & "' AND  ")
        End If


        ' Non-zero lot serial selects lot lines only, the complement of the normal builder's
        ' LOT_RENBAN = 0.
        StrSql.AppendLine(" R31.LOT_RENBAN <> 0 AND ")

        ' Requires a stock-managed lot product. Because the condition is in WHERE, lines with no
        ' M52 row drop out.
        StrSql.AppendLine(" M52.ZAIKO_YOUHI = " & 1 & " AND M52.LOT_FL = " & 1 & " AND ")

        StrSql.AppendLine(SubMakeSql_Joken(SetWhereAll))
        StrSql.AppendLine(" R31.KAISYA_CD ='" & FK01.gstrKaiCd & "' ")
        StrSql.AppendLine("  ")
        StrSql.AppendLine(" GROUP BY  ")
        StrSql.AppendLine(" R31.KAISYA_CD, ")
        If (m_Joken.KaiPage_Souko) Then
            StrSql.AppendLine(" R31.SOUKO_CD, ")
        End If
        StrSql.AppendLine(" R31.HIN_CD, ")
        StrSql.AppendLine(" R31.LOT_NO,R31.LOT_RENBAN, ")
        If (m_Joken.Tyohyo <> TyohyoSyu.Hin) Then
            StrSql.AppendLine(" R31.SUNPOU_1,R31.SUNPOU_2,R31.SUNPOU_3,R31.SUNPOU_4, ")
        End If

        ' G_TANKA_KBN and the R33 columns are grouped because the select list uses them outside an
        ' aggregate.
        StrSql.AppendLine(" R31.G_TANKA_KBN, ")

        StrSql.AppendLine(" R33.LOT_IN_YMD, ")
        StrSql.AppendLine(" R33.LOT_SUR_GENTANKA, ")
        StrSql.AppendLine(" R33.LOT_JUR_GENTANKA, ")
        StrSql.AppendLine(" M52.HIN_RM ")
        StrSql.AppendLine("  ")

        StrSql.AppendLine(" -------------------------------------------------------------------------------- ")
        StrSql.AppendLine(" --◆LOT区分＝LOTの商品のみのデータ　　　　　　　　　　　　　　　　　　　　　　↑ ")
        StrSql.AppendLine(" -------------------------------------------------------------------------------- ")


        Return StrSql.ToString

    End Function


    ''' <summary>
    ''' Sql_Where句作成
    ''' </summary>
    ''' <param name="PO_SetWhere">セットするWhere句()</param>
    Private Function SubMakeSql_Joken(ByVal PO_SetWhere() As enmWhere) As String

        ' Returns zero or more conditions, each ending in AND, with no leading WHERE. It returns
        ' an empty string when no enabled group has a value. The caller must follow it with a
        ' final condition to close the chain.
        Dim StrSql As New StringBuilder
        ' Copies the array into a list so each group can be tested with IndexOf. Duplicate entries
        ' have no extra effect.
        Dim SetWhere As New List(Of enmWhere)(PO_SetWhere)

        StrSql.Length = 0

        With m_Joken

            '倉庫指定有り
            '有り条件あり、またはSetWhereにenmWhere.Allが存在する場合に出力
            If SetWhere.IndexOf(enmWhere.Souko) <> -1 Or SetWhere.IndexOf(enmWhere.All) <> -1 Then
                '入力ありの場合
                If .SoukoCd <> "" Then
                    ' Referring to R31 and M52 columns means every caller needs those aliases in
                    ' scope for any group it enables.
                    StrSql.AppendLine(" R31.SOUKO_CD = '" & EscapeSqlStr(.SoukoCd) & "' AND ")
                End If
            End If

            '鋼種指定有り
            '有り条件あり、またはSetWhereにenmWhere.Allが存在する場合に出力
            If SetWhere.IndexOf(enmWhere.Kousyu) <> -1 Or SetWhere.IndexOf(enmWhere.All) <> -1 Then
                '入力ありの場合
                If (.KousyuCdFr <> "") Then
                    ' The lower and upper bounds are emitted independently, so either one alone
                    ' gives an open-ended range.
                    StrSql.AppendLine(" M52.KOUSYU_CD >= '" & EscapeSqlStr(.KousyuCdFr) & "' AND ")
                End If
                If .KousyuCdTo <> "" Then
                    StrSql.AppendLine(" M52.KOUSYU_CD <= '" & EscapeSqlStr(.KousyuCdTo) & "' AND ")
                End If
            End If

            '形状指定有り
            '有り条件あり、またはSetWhereにenmWhere.Allが存在する場合に出力
            If SetWhere.IndexOf(enmWhere.Keijou) <> -1 Or SetWhere.IndexOf(enmWhere.All) <> -1 Then
                '入力ありの場合
                If (.KeijouCdFr <> "") Then
                    StrSql.AppendLine(" M52.KEIJOU_CD >= '" & EscapeSqlStr(.KeijouCdFr) & "' AND ")
                End If
                If .KeijouCdTo <> "" Then
                    StrSql.AppendLine(" M52.KEIJOU_CD <= '" & EscapeSqlStr(.KeijouCdTo) & "' AND ")
                End If
            End If

            '商品指定有り
            '有り条件あり、またはSetWhereにenmWhere.Allが存在する場合に出力
            If SetWhere.IndexOf(enmWhere.Hin) <> -1 Or SetWhere.IndexOf(enmWhere.All) <> -1 Then
                '入力ありの場合
                If .HinCdFr <> "" Then
                    ' Product range applies to R31.HIN_CD. This is the one group usable in the
                    ' last-purchase query, which has only R31 in scope.
                    StrSql.AppendLine(" R31.HIN_CD >= '" & EscapeSqlStr(.HinCdFr) & "' AND ")
                End If
                If .HinCdTo <> "" Then
                    StrSql.AppendLine(" R31.HIN_CD <= '" & EscapeSqlStr(.HinCdTo) & "' AND ")
                End If
            End If

            'LOT指定有り
            '有り条件あり、またはSetWhereにenmWhere.Allが存在する場合に出力
            If SetWhere.IndexOf(enmWhere.LotAimai) <> -1 Or SetWhere.IndexOf(enmWhere.All) <> -1 Then
                '入力ありの場合
                If .LotAimai <> "" Then
                    ' The value is wrapped in % so any lot number containing it matches.
                    StrSql.AppendLine(" R31.LOT_NO LIKE '%" & EscapeSqlStr(.LotAimai) & "%' AND ")
                End If
            End If

            '商品区分指定有り
            '有り条件あり、またはSetWhereにenmWhere.Allが存在する場合に出力
            If SetWhere.IndexOf(enmWhere.HinKbn) <> -1 Or SetWhere.IndexOf(enmWhere.All) <> -1 Then
                '入力ありの場合
                If .HinKbn1 <> "" Then
                    ' Each non-empty product category must match exactly. Several set categories
                    ' are combined with AND.
                    StrSql.AppendLine(" M52.HIN_KBN1 = '" & EscapeSqlStr(.HinKbn1) & "' AND  ")
                End If
                If .HinKbn2 <> "" Then
                    StrSql.AppendLine(" M52.HIN_KBN2 = '" & EscapeSqlStr(.HinKbn2) & "' AND  ")
                End If
                If .HinKbn3 <> "" Then
                    StrSql.AppendLine(" M52.HIN_KBN3 = '" & EscapeSqlStr(.HinKbn3) & "' AND  ")
                End If
                If .HinKbn4 <> "" Then
                    StrSql.AppendLine(" M52.HIN_KBN4 = '" & EscapeSqlStr(.HinKbn4) & "' AND  ")
                End If
                If .HinKbn5 <> "" Then
                    StrSql.AppendLine(" M52.HIN_KBN5 = '" & EscapeSqlStr(.HinKbn5) & "' AND  ")
                End If

            End If

            '品名分類指定有り
            '有り条件あり、またはSetWhereにenmWhere.Allが存在する場合に出力
            If SetWhere.IndexOf(enmWhere.HinBnr) <> -1 Or SetWhere.IndexOf(enmWhere.All) <> -1 Then
                '入力ありの場合
                If (.HinBnrCd1 <> "") Then
                    ' Classification codes 1 to 6 work the same way: exact match per non-empty
                    ' code, all ANDed together.
                    StrSql.AppendLine(" M52.HIN_BNR_CD1 = '" & EscapeSqlStr(.HinBnrCd1) & "' AND ")
                End If
                If (.HinBnrCd2 <> "") Then
                    StrSql.AppendLine(" M52.HIN_BNR_CD2 = '" & EscapeSqlStr(.HinBnrCd2) & "' AND ")
                End If
                If (.HinBnrCd3 <> "") Then
                    StrSql.AppendLine(" M52.HIN_BNR_CD3 = '" & EscapeSqlStr(.HinBnrCd3) & "' AND ")
                End If
                If (.HinBnrCd4 <> "") Then
                    StrSql.AppendLine(" M52.HIN_BNR_CD4 = '" & EscapeSqlStr(.HinBnrCd4) & "' AND ")
                End If
                If (.HinBnrCd5 <> "") Then
                    StrSql.AppendLine(" M52.HIN_BNR_CD5 = '" & EscapeSqlStr(.HinBnrCd5) & "' AND ")
                End If
                If (.HinBnrCd6 <> "") Then
                    StrSql.AppendLine(" M52.HIN_BNR_CD6 = '" & EscapeSqlStr(.HinBnrCd6) & "' AND ")
                End If
            End If
        End With

        ' Lines come from AppendLine, so each condition sits on its own line ready to be spliced
        ' before the caller's final condition.
        Return StrSql.ToString()

    End Function

    ''' <summary>
    ''' SQL文字列リテラル用エスケープ
    ''' </summary>
    Private Function EscapeSqlStr(ByVal PI_Value As String) As String
        ' Doubles each single quote so the value stays inside a SQL string literal. For example,
        ' A'B becomes A''B.
        Return Replace(PI_Value, "'", "''")
    End Function



End Module
