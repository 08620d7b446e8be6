Imports MiteRio.FK01

''' <summary>
''' Builds and runs the SQL for the sales summary. The result has SYUKEI_CD1/NM1, plus CD2/NM2 for
''' paired formats, and twelve sums for each of two periods. Conditions come from m_Joken and
''' progress goes to m_frmSyori.
''' </summary>
Module SalesSummaryQuery
    ''' <summary>
    ''' データ取得処理
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>Sql生成するが分岐にあまり無駄がないため1つの関数にしています</remarks>
    Public Function GetData(ByRef PO_ds As DataSet, _
                            ByRef PO_ErrMsg As String) As Integer

        ' sb ends up holding the statement that ExecuteAdapter runs. With a comparison period it
        ' wraps the texts of FncSelectTbl_1 and FncSelectTbl_2 in an outer SELECT over the derived
        ' table AA. Without one it carries only the FncSelectTbl_1 text, which then ends with its
        ' own ORDER BY.
        Dim sb = New System.Text.StringBuilder()
        ' -255 stays as the result unless every step finishes. Only the final assignment sets 0,
        ' so an adapter failure, a cancel or an exception all leave -255.
        GetData = -255

        ' Each early exit below uses Exit Try. That jumps past the final assignment of 0, so
        ' leaving the Try that way returns -255, and PO_ErrMsg holds the reason.
        Try

            ' Clearing the message first means a successful run never reports text left over from
            ' an earlier call.
            PO_ErrMsg = ""

            '表示項目のカテゴリでバーMaxが変わる
            If m_Joken.chkKikanSiyo = True Then '期間指数ありなら
                ' The bar maximum must equal the number of CountUp calls that follow. With a
                ' comparison period, FncSelectTbl_1, FncSelectTbl_2 and GetData each count once,
                ' which makes 3. Without one, only FncSelectTbl_1 and GetData count, which makes
                ' 2. Adding or removing a CountUp anywhere in this module means changing these
                ' numbers.
                m_frmSyori.SetBarValue(3, 0, 0)
            Else
                m_frmSyori.SetBarValue(2, 0, 0)
            End If

            '上下でUnionされたテーブルを作る
            If m_Joken.chkKikanSiyo = True Then '期間指数ありなら

                'データを取得するSQL文の作成
                sb.AppendLine("SELECT  ")
                ' These five formats group on one key and all others group on two. The same list
                ' appears in GetData, FncSelectTbl_1 and FncSelectTbl_2, and MakeSql_SyukeiCol_Uri
                ' emits SYUKEI_CD2/NM2 for exactly the formats outside it. All of these places
                ' must change together.
                If m_Joken.ReportFormat = TyohyoKind.ProductSummary _
                    Or m_Joken.ReportFormat = TyohyoKind.ProductBanner _
                    Or m_Joken.ReportFormat = TyohyoKind.SequentialSummary _
                    Or m_Joken.ReportFormat = TyohyoKind.Tanto _
                    Or m_Joken.ReportFormat = TyohyoKind.Toksk Then
                    ' A UNION takes its column names from its first query. The outer SELECT and
                    ' GROUP BY therefore resolve SYUKEI_CD1, URIAGE_1 and the rest against the
                    ' aliases written by FncSelectTbl_1, and renaming an alias there breaks this
                    ' outer text.
                    sb.AppendLine("SYUKEI_CD1, SYUKEI_NM1 ")
                Else
                    ' Paired formats carry a second key. Both halves must then return all four key
                    ' columns. The two keys together identify one output row, so the same first
                    ' key can appear on many rows, one for each second key.
                    sb.AppendLine("SYUKEI_CD1, SYUKEI_NM1,SYUKEI_CD2, SYUKEI_NM2 ")
                End If

                ' With a comparison period, the upper half carries period-1 sums with '0' in the
                ' _2 columns, and the lower half carries the reverse. This outer query adds them
                ' up per key. A key with 1000 in period 1 and 700 in period 2 arrives as (1000, 0)
                ' and (0, 700) and leaves as one row (1000, 700). A key found in only one period
                ' still gets a row, with zeros for the other period.
                sb.AppendLine(", ISNULL(SUM(URIAGE_1),0) AS URIAGE_1, ISNULL(SUM(HENHIN_1),0) AS HENHIN_1, ISNULL(SUM(NEBIKI_1),0) AS NEBIKI_1, ISNULL(SUM(KEIHI_1),0) AS KEIHI_1, ISNULL(SUM(JUNURI_1),0) AS JUNURI_1, ISNULL(SUM(JUNURISU_1),0) AS JUNURISU_1, ISNULL(SUM(HENHINSU_1),0) AS HENHINSU_1, ISNULL(SUM(URIAGESU_1),0) AS URIAGESU_1, ISNULL(SUM(GENKA_1),0) AS GENKA_1, ISNULL(SUM(URIAGEJU_1),0) AS URIAGEJU_1, ISNULL(SUM(HENHINJU_1),0) AS HENHINJU_1, ISNULL(SUM(JUNURIJU_1),0) AS JUNURIJU_1")
                ' The outer ISNULL turns a NULL SUM into 0. As a result, each of the twenty-four
                ' amount columns holds a number in every returned row, whichever half supplied it.
                sb.AppendLine(", ISNULL(SUM(URIAGE_2),0) AS URIAGE_2, ISNULL(SUM(HENHIN_2),0) AS HENHIN_2, ISNULL(SUM(NEBIKI_2),0) AS NEBIKI_2, ISNULL(SUM(KEIHI_2),0) AS KEIHI_2, ISNULL(SUM(JUNURI_2),0) AS JUNURI_2, ISNULL(SUM(JUNURISU_2),0) AS JUNURISU_2, ISNULL(SUM(HENHINSU_2),0) AS HENHINSU_2, ISNULL(SUM(URIAGESU_2),0) AS URIAGESU_2, ISNULL(SUM(GENKA_2),0) AS GENKA_2, ISNULL(SUM(URIAGEJU_2),0) AS URIAGEJU_2, ISNULL(SUM(HENHINJU_2),0) AS HENHINJU_2, ISNULL(SUM(JUNURIJU_2),0) AS JUNURIJU_2")
                sb.AppendLine("FROM")
                sb.AppendLine("(")
                ' The first parenthesis opens the derived table that is later named AA, and this
                ' second one wraps the upper half alone. The closing parenthesis of AA is written
                ' at the start of the GROUP BY line below, so any text inserted between the halves
                ' and that line lands inside AA.
                sb.AppendLine("(")
                ' FncSelectTbl_1 builds the upper half from KikanFr and KikanTo and steps the
                ' progress bar once while doing so. PO_ErrMsg is passed by reference, and
                ' FncSelectTbl_2 clears it as soon as it starts. Any message set while building
                ' the upper half is therefore replaced by whatever FncSelectTbl_2 leaves there.
                sb.AppendLine(" " & FncSelectTbl_1(PO_ErrMsg) & " )")
                ' UNION ALL pairs columns by position, not by name. The key columns and the
                ' twenty-four amount columns must appear in the same order in FncSelectTbl_1 and
                ' FncSelectTbl_2.
                sb.AppendLine("UNION ALL")
                sb.AppendLine("(")
                ' FncSelectTbl_2 builds the lower half from KikanFr2 and KikanTo2 and otherwise
                ' uses the same keys and filters. Both halves are only text at this point, and
                ' neither runs until ExecuteAdapter below.
                sb.AppendLine(" " & FncSelectTbl_2(PO_ErrMsg) & " )")
                'Group by 
                If m_Joken.ReportFormat = TyohyoKind.ProductSummary _
                    Or m_Joken.ReportFormat = TyohyoKind.ProductBanner _
                    Or m_Joken.ReportFormat = TyohyoKind.SequentialSummary _
                    Or m_Joken.ReportFormat = TyohyoKind.Tanto _
                    Or m_Joken.ReportFormat = TyohyoKind.Toksk Then
                    ' The outer GROUP BY must name the same key columns as the two halves, or the
                    ' sums for one key would not merge into one row.
                    sb.AppendLine(") AS AA GROUP BY AA.SYUKEI_CD1,AA.SYUKEI_NM1")
                Else
                    ' SQL Server requires a name for a derived table in FROM, which is why AA is
                    ' given here. The GROUP BY and the ORDER BY that follows refer to its columns
                    ' through that name.
                    sb.AppendLine(") AS AA GROUP BY AA.SYUKEI_CD1,AA.SYUKEI_NM1,AA.SYUKEI_CD2,AA.SYUKEI_NM2")
                End If

                'Order by
                sb.AppendLine("ORDER BY AA.SYUKEI_CD1 ASC")

            Else
                'データを取得するSQL文の作成
                sb.AppendLine(" " & FncSelectTbl_1(PO_ErrMsg) & " ")
            End If

            'SQL実行
            If gcnnMain.ExecuteAdapter(sb.ToString, PO_ds, "") < 0 Then
                ' The adapter reports failure with a negative result. This fixed message replaces
                ' whatever FncSelectTbl_1 or FncSelectTbl_2 left in PO_ErrMsg. The Exit Try skips
                ' the CountUp below, so the bar stops one step short of its maximum.
                PO_ErrMsg = "データの読み込みに失敗しました"
                Exit Try
            End If

            ' This CountUp is the last of the steps counted by SetBarValue above. It runs only
            ' after the query has filled PO_ds, so on the non-comparison path it is the second of
            ' two steps, and on the comparison path the third of three.
            m_frmSyori.CountUp(0)
            ' DoEvents lets the progress form process a pending cancel click before CancelClicked
            ' is read. Without it, the flag could not change while this code holds the UI thread.
            System.Windows.Forms.Application.DoEvents()
            ' This check runs after the query has executed. A cancel keeps GetData at -255 and
            ' puts the cancel message in PO_ErrMsg, even though PO_ds may already hold data.
            If m_frmSyori.CancelClicked = True Then
                ' The cancel text is set here on both paths. On the non-comparison path,
                ' FncSelectTbl_1 may already have written the same text after its own
                ' CancelClicked check.
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If
            GetData = 0
        Catch ex As Exception
            ' A StackTrace created here starts at this method, so frame 0 names the method and its
            ' declaring type. The message then carries the exception text plus that location.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            ' Frame 0 is GetData itself, so an exception raised inside ExecuteAdapter or inside
            ' either builder that escapes to here is still reported under GetData. The only trace
            ' of the real origin is then the exception text.
            PO_ErrMsg = ex.Message _
                        & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString() _
                        & vbCrLf & sf.GetMethod.Name
        End Try

    End Function


    ''' <summary>
    ''' データ取得処理（上側のテーブル構成）
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncSelectTbl_1(ByRef PO_ErrMsg As String) As String

        '変数定義
        Dim sql As New System.Text.StringBuilder

        ' Nothing in this function touches the database. It only produces SQL text and steps the
        ' progress bar, and the caller decides whether and when that text runs.
        Try

            ' Clearing here overwrites any message the caller passed in. After the call, PO_ErrMsg
            ' holds only "", the cancel notice, or an exception text from this function.
            PO_ErrMsg = ""

            'データを取得するSQL文の作成
            sql.AppendLine("SELECT  ")
            ' The outer SELECT of this half lists the keys by their SYUKEI_ aliases. Those aliases
            ' are produced inside the derived table A by MakeSql_SyukeiCol_Uri, so these two
            ' branches must agree with what that function emits for the same ReportFormat.
            If m_Joken.ReportFormat = TyohyoKind.ProductSummary _
                Or m_Joken.ReportFormat = TyohyoKind.ProductBanner _
                Or m_Joken.ReportFormat = TyohyoKind.SequentialSummary _
                Or m_Joken.ReportFormat = TyohyoKind.Tanto _
                Or m_Joken.ReportFormat = TyohyoKind.Toksk Then
                sql.AppendLine(" SYUKEI_CD1, SYUKEI_NM1 ")
            Else
                sql.AppendLine(" SYUKEI_CD1, SYUKEI_NM1, SYUKEI_CD2, SYUKEI_NM2 ")
            End If
            ' ISNULL turns a NULL sum into 0. Master-driven formats produce such sums for master
            ' rows that the LEFT JOIN matched to no sales.
            sql.AppendLine(", ISNULL(SUM(OUTPUT_0),0) AS URIAGE_1") '売上額_1(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_1),0) AS HENHIN_1") '返品額_1(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_2),0) AS NEBIKI_1") '値引額_1(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_3),0) AS KEIHI_1") '経費額_1(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_4),0) AS JUNURI_1") '純売上額_1(売上)
            ' The quantity sums read OUTPUT_5 to OUTPUT_7, which hold INSU, and the weight sums
            ' read OUTPUT_9 to OUTPUT_11, which hold JUR. OUTPUT_8 sits between them and carries
            ' the cost GEN_ZEIOFF, not a quantity.
            sql.AppendLine(", ISNULL(SUM(OUTPUT_5),0) AS URIAGESU_1") '売上数量_1(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_6),0) AS HENHINSU_1") '返品数量_1(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_7),0) AS JUNURISU_1") '純売上数量_1(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_8),0) AS GENKA_1") '原価_1(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_9),0) AS URIAGEJU_1") '売上重量_1(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_10),0) AS HENHINJU_1") '返品重量_1(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_11),0) AS JUNURIJU_1") '純売上重量_1(売上)

            ' These '0' placeholders give the upper half the same number of columns as the lower
            ' half, so UNION ALL can pair them. The outer SUM in GetData adds them to the real
            ' sums of the other half.
            sql.AppendLine(", '0' AS URIAGE_2") '売上額_2(売上)
            sql.AppendLine(", '0' AS HENHIN_2") '返品額_2(売上)
            sql.AppendLine(", '0' AS NEBIKI_2") '値引額_2(売上)
            sql.AppendLine(", '0' AS KEIHI_2 ") '経費額_2(売上)
            sql.AppendLine(", '0' AS JUNURI_2 ") '純売上額_2(売上)
            sql.AppendLine(", '0' AS JUNURISU_2 ") '純売上数量_2(売上)
            sql.AppendLine(", '0' AS HENHINSU_2 ") '返品数量_2(売上)
            sql.AppendLine(", '0' AS URIAGESU_2 ") '売上数量_2(売上)
            sql.AppendLine(", '0' AS GENKA_2") '原価_2(売上)
            sql.AppendLine(", '0' AS URIAGEJU_2") '売上重量_2(売上)
            sql.AppendLine(", '0' AS HENHINJU_2") '返品重量_2(売上)
            sql.AppendLine(", '0' AS JUNURIJU_2") '純売上重量_2(売上)

            ' The FROM here opens the derived table A. Its SELECT yields one row for each joined
            ' line, holding the key aliases and OUTPUT_0 to OUTPUT_11. This outer level then
            ' groups those rows and sums them.
            sql.AppendLine("FROM ")
            sql.AppendLine("(SELECT ")

            '項目
            Dim buf As String = ""
            ' The key expressions are written first, so the inner column list begins with
            ' SYUKEI_CD1. Every OUTPUT expression after it starts with a comma and depends on that
            ' list having at least one column before it.
            buf = MakeSql_SyukeiCol_Uri(True)
            sql.AppendLine(buf)
            ' strZeiJun holds the amount expression used by OUTPUT_0 to OUTPUT_4, so those five
            ' columns always read the same value.
            Dim strZeiJun As String = "(BB.ZEIOFF)"
            ' Each OUTPUT column keeps a line's ZEIOFF only for the DENKU_CD codes listed and 0
            ' otherwise. Summing them per key splits one stream of lines into separate sales,
            ' returns, discounts and expenses columns. The inner aliases OUTPUT_0 to OUTPUT_11 are
            ' what the outer SUMs and the HAVING clause read.
            sql.AppendLine(" ,(CASE WHEN BB.DENKU_CD IN (510,520) THEN " & strZeiJun & " ELSE 0 END) AS OUTPUT_0") 'URIAGE_1: 売上額_1(売上)
            sql.AppendLine(" ,(CASE WHEN BB.DENKU_CD IN (511,521) THEN " & strZeiJun & " ELSE 0 END) AS OUTPUT_1") 'HENHIN_1: 返品額_1(売上)
            sql.AppendLine(" ,(CASE WHEN BB.DENKU_CD IN (512,522) THEN " & strZeiJun & " ELSE 0 END) AS OUTPUT_2") 'NEBIKI_1: 値引額_1(売上)
            sql.AppendLine(" ,(CASE WHEN BB.DENKU_CD IN (513,523) THEN " & strZeiJun & " ELSE 0 END) AS OUTPUT_3") 'KEIHI_1: 経費額_1(売上)
            ' Net amount takes ZEIOFF from every kept line whatever its code. With a 510 line of
            ' 1000 and a 511 line of -200, URIAGE is 1000, HENHIN is -200 and JUNURI is 800.
            sql.AppendLine(", " & strZeiJun & " AS OUTPUT_4") 'JUNURI_1: 純売上額_1(売上)
            ' OUTPUT_5 and OUTPUT_6 take INSU from sales lines and from returns lines, using the
            ' same code pairs as OUTPUT_0 and OUTPUT_1. No quantity column exists for the 512/522
            ' or 513/523 codes.
            sql.AppendLine(", (CASE WHEN BB.DENKU_CD IN (510,520) THEN BB.INSU ELSE 0 END) AS OUTPUT_5") 'URIAGESU_1: 売上数量_1(売上)
            sql.AppendLine(" ,(CASE WHEN BB.DENKU_CD IN (511,521) THEN BB.INSU ELSE 0 END) AS OUTPUT_6") 'HENHINSU_1: 返品数量_1(売上)
            ' Net quantity depends on DN.ZAIK_FUGO, not on DENKU_CD. A line whose code has no
            ' C06_DENKU row gets NULL here, the test is not true, and the line adds 0.
            sql.AppendLine(",(CASE WHEN DN.ZAIK_FUGO <> 0 THEN BB.INSU ELSE 0 END) AS OUTPUT_7") 'JUNURISU_1: 純売上数量_1(売上)
            ' Cost is taken from every kept line, with no code filter.
            sql.AppendLine(",BB.GEN_ZEIOFF AS OUTPUT_8") ' GENKA_1:原価_1(売上)
            ' OUTPUT_9 and OUTPUT_10 apply the same code pairs to JUR. For one key, a 510 line
            ' with JUR 12 and a 511 line with JUR 3 give URIAGEJU 12 and HENHINJU 3.
            sql.AppendLine(", (CASE WHEN BB.DENKU_CD IN (510,520) THEN BB.JUR ELSE 0 END) AS OUTPUT_9 ") 'URIAGEJU_1: 売上重量_1(売上)
            sql.AppendLine(", (CASE WHEN BB.DENKU_CD IN (511,521) THEN BB.JUR ELSE 0 END) AS OUTPUT_10 ") 'HENHINJU_1: 返品重量_1(売上)
            ' The net weight follows the same ZAIK_FUGO rule as OUTPUT_7. The concatenated 0 just
            ' writes the literal 0 into the SQL.
            sql.AppendLine(", (CASE WHEN DN.ZAIK_FUGO <> " & 0 & " THEN BB.JUR ELSE 0 END ) AS OUTPUT_11 ") 'JUNURIJU_1: 純売上重量_1(売上)
            ' This FROM belongs to the inner SELECT of A, and the join text supplies its source.
            ' For the master-driven formats, that text already carries the period, JigyouCd and
            ' company filters, all inside the sales subquery BB.
            sql.AppendLine("FROM ")
            Dim buf1 As String = ""
            ' Non-empty join text ends in a line break, so the WHERE appended next starts on its
            ' own line.
            buf1 = MakeSql_JoinTbl_Uri_1(buf1)
            sql.Append(buf1)
            'WHERE条件
            sql.Append("WHERE " & MakeJokenSQL(m_Joken))   '条件指定

            ' The condition chosen below ends the WHERE clause. For the master-driven formats it
            ' scopes the table that drives the FROM: TK for the customer formats and TokHin, HN
            ' for ProductSummary, HNBn for ProductBanner, and TN for Tanto. The sales rows are
            ' already scoped to the company inside BB.
            If m_Joken.ReportFormat = TyohyoKind.SequentialSummary _
                Or m_Joken.ReportFormat = TyohyoKind.Toksk _
                Or m_Joken.ReportFormat = TyohyoKind.TokHin Then
                ' TokHin joins at M32_TOKSK like Toksk, so it scopes the company on TK as well.
                sql.AppendLine(" TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
            ElseIf m_Joken.ReportFormat = TyohyoKind.ProductSummary Then
                ' ProductSummary drives from M52_HIN, so HN is the table whose company has to be
                ' restricted here.
                sql.AppendLine(" HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
            ElseIf m_Joken.ReportFormat = TyohyoKind.ProductBanner Then
                ' ProductBanner drives from M51_HIN_BNR under the alias HNBn chosen by
                ' HinBnrSelect. The case taken here must use the same n as the FROM written by
                ' MakeSql_JoinTbl_Uri_1, or the statement would name an alias that does not exist.
                Select Case m_Joken.HinBnrSelect
                    Case ProductGroup.HinBnr1
                        ' The HIN_BNR_KBN test keeps only group master rows of the chosen level.
                        ' The alias and the digit must agree: HNB1 goes with '1', HNB2 with '2',
                        ' and so on.
                        sql.AppendLine(" HNB1.HIN_BNR_KBN = '1' ")
                        sql.AppendLine(" AND HNB1.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
                    Case ProductGroup.HinBnr2
                        sql.AppendLine(" HNB2.HIN_BNR_KBN = '2' ")
                        sql.AppendLine(" AND HNB2.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
                    Case ProductGroup.HinBnr3
                        sql.AppendLine(" HNB3.HIN_BNR_KBN = '3' ")
                        sql.AppendLine(" AND HNB3.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
                    Case ProductGroup.HinBnr4
                        sql.AppendLine(" HNB4.HIN_BNR_KBN = '4' ")
                        sql.AppendLine(" AND HNB4.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
                    Case ProductGroup.HinBnr5
                        sql.AppendLine(" HNB5.HIN_BNR_KBN = '5' ")
                        sql.AppendLine(" AND HNB5.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
                    Case ProductGroup.HinBnr6
                        sql.AppendLine(" HNB6.HIN_BNR_KBN = '6' ")
                        sql.AppendLine(" AND HNB6.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
                End Select
            ElseIf m_Joken.ReportFormat = TyohyoKind.Tanto Then
                ' Tanto drives from M29_TANTO under the alias TN, so the salesperson master is
                ' what gets scoped to the company.
                sql.AppendLine(" TN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
            Else
                '担当品
                '品分類×品のとき
                '担当分類×品のとき
                If m_Joken.ReportFormat = TyohyoKind.HinBnrHin _
                    Or m_Joken.ReportFormat = TyohyoKind.TanHinBnr Then
                    ' Only the two paired formats that join M51_HIN_BNR reach this test. Each
                    ' fragment ends in AND because the period, KEIJO_FL and company conditions
                    ' always follow it.
                    Select Case m_Joken.HinBnrSelect
                        Case ProductGroup.HinBnr1
                            ' In the paired formats HNBn is LEFT JOINed, so its columns are NULL
                            ' for a product with no group at the chosen level. Testing HIN_BNR_KBN
                            ' here therefore drops those sales lines.
                            sql.AppendLine(" HNB1.HIN_BNR_KBN = '1' AND ")
                        Case ProductGroup.HinBnr2
                            sql.AppendLine(" HNB2.HIN_BNR_KBN = '2' AND ")
                        Case ProductGroup.HinBnr3
                            sql.AppendLine(" HNB3.HIN_BNR_KBN = '3' AND ")
                        Case ProductGroup.HinBnr4
                            sql.AppendLine(" HNB4.HIN_BNR_KBN = '4' AND ")
                        Case ProductGroup.HinBnr5
                            sql.AppendLine(" HNB5.HIN_BNR_KBN = '5' AND ")
                        Case ProductGroup.HinBnr6
                            sql.AppendLine(" HNB6.HIN_BNR_KBN = '6' AND ")
                    End Select
                End If
                '期間
                If m_Joken.KikanFr <> "        " Then
                    ' Both bounds are inclusive. DEN_YMD is compared with a quoted literal.
                    sql.AppendLine(" H.DEN_YMD >= '" & QuoteSql(m_Joken.KikanFr) & "' AND ")
                End If
                ' Paired formats apply the period here, in the outer WHERE, because H is their
                ' FROM source. The master-driven formats filter DEN_YMD inside BB instead, so this
                ' branch never runs for them.
                If m_Joken.KikanTo <> "        " Then
                    sql.AppendLine(" H.DEN_YMD <= '" & QuoteSql(m_Joken.KikanTo) & "' AND ")
                End If
                '期間計上
                sql.AppendLine(" H.KEIJO_FL = " & 1 & " AND ")
                '会社コード
                sql.AppendLine(" H.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
            End If
            ' This closes the derived table A. Every filter on individual lines has to be written
            ' before this point, since only grouping and HAVING follow.
            sql.AppendLine(") AS A ")
            ' The inner SELECT of A has already aliased its key columns, so this GROUP BY names
            ' SYUKEI_CD1 and the rest directly. It must list exactly the key columns chosen in the
            ' SELECT at the top of this function.
            If m_Joken.ReportFormat = TyohyoKind.ProductSummary _
                Or m_Joken.ReportFormat = TyohyoKind.ProductBanner _
                Or m_Joken.ReportFormat = TyohyoKind.SequentialSummary _
                Or m_Joken.ReportFormat = TyohyoKind.Tanto _
                Or m_Joken.ReportFormat = TyohyoKind.Toksk Then
                sql.AppendLine("GROUP BY SYUKEI_CD1, SYUKEI_NM1")
            Else
                sql.AppendLine("GROUP BY SYUKEI_CD1, SYUKEI_NM1, SYUKEI_CD2, SYUKEI_NM2 ")
            End If

            '売上、値引、返品、すべて0を除く場合
            If m_Joken.Jogai_0 Or _
                m_Joken.ReportFormat = TyohyoKind.HinBnrHin Or _
                m_Joken.ReportFormat = TyohyoKind.TanHin Or _
                m_Joken.ReportFormat = TyohyoKind.TanHinBnr _
                Or m_Joken.ReportFormat = TyohyoKind.TanSeq _
                Or m_Joken.ReportFormat = TyohyoKind.TanToksk Then

                '全てのデータが0の場合は除く
                sql.AppendLine("HAVING NOT (SUM(OUTPUT_0) = 0 AND SUM(OUTPUT_1) = 0 AND SUM(OUTPUT_2) = 0 AND SUM(OUTPUT_3) = 0 AND SUM(OUTPUT_4) = 0 AND SUM(OUTPUT_5) = 0 AND SUM(OUTPUT_6) = 0 AND SUM(OUTPUT_7) = 0 AND SUM(OUTPUT_8) = 0 AND SUM(OUTPUT_9) = 0 AND SUM(OUTPUT_10) = 0 AND SUM(OUTPUT_11) = 0) ")
            End If
            ' SQL Server rejects ORDER BY inside a derived table unless TOP or similar is used.
            ' When this text becomes one half of the UNION ALL in GetData, the ordering is left to
            ' the outer query.
            If m_Joken.chkKikanSiyo = False Then
                sql.Append("ORDER BY SYUKEI_CD1 ASC ")
            End If

            ' This is the one progress step that FncSelectTbl_1 adds to the count set in GetData.
            ' It happens after the text is built, whether or not that text is later executed.
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()
            ' By this point the whole SQL text has been built, so Exit Try changes only PO_ErrMsg
            ' and the text is still returned. GetData runs the query anyway and learns of the
            ' cancel from its own CancelClicked check.
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If


        Catch ex As Exception
            ' As in GetData, frame 0 is this method, so the message names FncSelectTbl_1 whatever
            ' threw below it. The partial SQL is still returned after the Catch.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString() _
                        & vbCrLf & sf.GetMethod.Name
        End Try

        ' The text is returned on every path: complete on success, complete but with the cancel
        ' notice on cancel, and possibly partial after an exception. GetData does not look at
        ' PO_ErrMsg before it runs this text.
        Return sql.ToString

    End Function


    ''' <summary>
    ''' データ取得処理（中期部分）
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks>Between(M28_MEISYOU)の条件がある場合に下側条件が副処理（約90%以上）</remarks>
    Public Function FncSelectTbl_2(ByRef PO_ErrMsg As String) As String

        '変数定義
        Dim sql As New System.Text.StringBuilder

        ' The layout follows FncSelectTbl_1, except that the _1 columns are '0' placeholders, the
        ' _2 columns are real sums, and the period comes from KikanFr2 and KikanTo2. GetData calls
        ' it only on the comparison path.
        Try

            PO_ErrMsg = ""
            'データを取得するSQL文の作成
            sql.AppendLine("SELECT  ")
            ' The key branches repeat the five-format test used in GetData and FncSelectTbl_1.
            ' This half must produce the same number of key columns as the upper half, or the
            ' UNION ALL cannot pair the two.
            If m_Joken.ReportFormat = TyohyoKind.ProductSummary _
                Or m_Joken.ReportFormat = TyohyoKind.ProductBanner _
                Or m_Joken.ReportFormat = TyohyoKind.SequentialSummary _
                Or m_Joken.ReportFormat = TyohyoKind.Tanto _
                Or m_Joken.ReportFormat = TyohyoKind.Toksk Then
                sql.AppendLine(" SYUKEI_CD1, SYUKEI_NM1 ")
            Else
                sql.AppendLine(" SYUKEI_CD1, SYUKEI_NM1, SYUKEI_CD2, SYUKEI_NM2 ")
            End If
            ' These placeholders mirror the _2 placeholders in FncSelectTbl_1. Their position must
            ' match the order of the _1 sums there.
            sql.AppendLine(", '0' AS URIAGE_1") '売上額_1(売上)
            sql.AppendLine(", '0' AS HENHIN_1") '返品額_1(売上)
            sql.AppendLine(", '0' AS NEBIKI_1") '値引額_1(売上)
            sql.AppendLine(", '0' AS KEIHI_1") '経費額_1(売上)
            sql.AppendLine(", '0' AS JUNURI_1") '純売上額_1(売上)
            sql.AppendLine(", '0' AS JUNURISU_1") '純売上数量_1(売上)
            sql.AppendLine(", '0' AS HENHINSU_1") '返品数量_1(売上)
            sql.AppendLine(", '0' AS URIAGESU_1") '売上数量_1(売上)
            sql.AppendLine(", '0' AS GENKA_1") '原価_1(売上)
            sql.AppendLine(", '0' AS URIAGEJU_1") '売上重量_1(売上)
            sql.AppendLine(", '0' AS HENHINJU_1") '返品重量_1(売上)
            sql.AppendLine(", '0' AS JUNURIJU_1") '純売上重量_1(売上)


            ' The real sums go in the _2 positions. The upper half puts '0' there, so after the
            ' outer SUM in GetData each _2 column holds only this period's value.
            sql.AppendLine(", ISNULL(SUM(OUTPUT_0),0) AS URIAGE_2") '売上額_2(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_1),0) AS HENHIN_2") '返品額_2(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_2),0) AS NEBIKI_2") '値引額_2(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_3),0) AS KEIHI_2") '経費額_2(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_4),0) AS JUNURI_2") '純売上額_2(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_5),0) AS URIAGESU_2") '売上数量_2(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_6),0) AS HENHINSU_2") '返品数量_2(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_7),0) AS JUNURISU_2") '純売上数量_2(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_8),0) AS GENKA_2") '原価_2(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_9),0) AS URIAGEJU_2") '売上重量_2(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_10),0) AS HENHINJU_2") '返品重量_2(売上)
            sql.AppendLine(", ISNULL(SUM(OUTPUT_11),0) AS JUNURIJU_2") '純売上重量_2(売上)


            sql.AppendLine("FROM ")
            sql.AppendLine("(SELECT ")

            '項目
            Dim buf As String = ""
            ' The same key expressions as in the upper half are used here. A customer, product,
            ' group or salesperson therefore gets identical SYUKEI values in both periods, and the
            ' outer GROUP BY can merge the two halves into one row.
            buf = MakeSql_SyukeiCol_Uri(True)  '通常帳票
            sql.AppendLine(buf)
            ' strZeiJun and the OUTPUT expressions below copy those in FncSelectTbl_1. A change to
            ' one half's column logic must be repeated here, or the two periods would be measured
            ' differently.
            Dim strZeiJun As String = "(BB.ZEIOFF)"
            sql.AppendLine(" ,(CASE WHEN BB.DENKU_CD IN (510,520) THEN " & strZeiJun & " ELSE 0 END) AS OUTPUT_0") 'URIAGE_2: 売上額_2(売上)
            sql.AppendLine(" ,(CASE WHEN BB.DENKU_CD IN (511,521) THEN " & strZeiJun & " ELSE 0 END) AS OUTPUT_1") 'HENHIN_2: 返品額_2(売上)
            sql.AppendLine(" ,(CASE WHEN BB.DENKU_CD IN (512,522) THEN " & strZeiJun & " ELSE 0 END) AS OUTPUT_2") 'NEBIKI_2: 値引額_2(売上)
            sql.AppendLine(" ,(CASE WHEN BB.DENKU_CD IN (513,523) THEN " & strZeiJun & " ELSE 0 END) AS OUTPUT_3") 'KEIHI_2: 経費額_2(売上)
            sql.AppendLine(", " & strZeiJun & " AS OUTPUT_4") 'JUNURI_2: 純売上額_2(売上)
            sql.AppendLine(", (CASE WHEN BB.DENKU_CD IN (510,520) THEN BB.INSU ELSE 0 END) AS OUTPUT_5") 'URIAGESU_2: 売上数量_2(売上)
            sql.AppendLine(" ,(CASE WHEN BB.DENKU_CD IN (511,521) THEN BB.INSU ELSE 0 END) AS OUTPUT_6") 'HENHINSU_2: 返品数量_2(売上)
            sql.AppendLine(",(CASE WHEN DN.ZAIK_FUGO <> 0 THEN BB.INSU ELSE 0 END) AS OUTPUT_7") 'JUNURISU_2: 純売上数量_2(売上)
            sql.AppendLine(",BB.GEN_ZEIOFF AS OUTPUT_8") ' GENKA_2:原価_2(売上)
            sql.AppendLine(", (CASE WHEN BB.DENKU_CD IN (510,520) THEN BB.JUR ELSE 0 END) AS OUTPUT_9 ") 'URIAGEJU_2: 売上重量_2(売上)
            sql.AppendLine(", (CASE WHEN BB.DENKU_CD IN (511,521) THEN BB.JUR ELSE 0 END) AS OUTPUT_10 ") 'HENHINJU_2: 返品重量_2(売上)
            sql.AppendLine(", (CASE WHEN DN.ZAIK_FUGO <> " & 0 & " THEN BB.JUR ELSE 0 END ) AS OUTPUT_11 ") 'JUNURIJU_2: 純売上重量_2(売上)

            sql.AppendLine("FROM ")
            Dim buf1 As String = ""
            ' MakeSql_JoinTbl_Uri_2 writes the joins for the lower half. For the master-driven
            ' formats, the second period's bounds sit inside its BB subquery.
            buf1 = MakeSql_JoinTbl_Uri_2(buf1)
            sql.Append(buf1)
            'WHERE条件
            sql.Append("WHERE " & MakeJokenSQL(m_Joken))   '条件指定

            ' The closing conditions match those in FncSelectTbl_1 for every format, including the
            ' company scope on whichever master table drives the FROM.
            If m_Joken.ReportFormat = TyohyoKind.SequentialSummary _
                Or m_Joken.ReportFormat = TyohyoKind.Toksk _
                Or m_Joken.ReportFormat = TyohyoKind.TokHin Then
                sql.AppendLine(" TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
            ElseIf m_Joken.ReportFormat = TyohyoKind.ProductSummary Then
                sql.AppendLine(" HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
            ElseIf m_Joken.ReportFormat = TyohyoKind.ProductBanner Then
                Select Case m_Joken.HinBnrSelect
                    Case ProductGroup.HinBnr1
                        sql.AppendLine(" HNB1.HIN_BNR_KBN = '1' ")
                        sql.AppendLine(" AND HNB1.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
                    Case ProductGroup.HinBnr2
                        sql.AppendLine(" HNB2.HIN_BNR_KBN = '2' ")
                        sql.AppendLine(" AND HNB2.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
                    Case ProductGroup.HinBnr3
                        sql.AppendLine(" HNB3.HIN_BNR_KBN = '3' ")
                        sql.AppendLine(" AND HNB3.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
                    Case ProductGroup.HinBnr4
                        sql.AppendLine(" HNB4.HIN_BNR_KBN = '4' ")
                        sql.AppendLine(" AND HNB4.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
                    Case ProductGroup.HinBnr5
                        sql.AppendLine(" HNB5.HIN_BNR_KBN = '5' ")
                        sql.AppendLine(" AND HNB5.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
                    Case ProductGroup.HinBnr6
                        sql.AppendLine(" HNB6.HIN_BNR_KBN = '6' ")
                        sql.AppendLine(" AND HNB6.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
                End Select
            ElseIf m_Joken.ReportFormat = TyohyoKind.Tanto Then
                sql.AppendLine(" TN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
            Else
                '担当品
                '品分類×品のとき
                '担当分類×品のとき
                If m_Joken.ReportFormat = TyohyoKind.HinBnrHin _
                    Or m_Joken.ReportFormat = TyohyoKind.TanHinBnr Then
                    Select Case m_Joken.HinBnrSelect
                        Case ProductGroup.HinBnr1
                            sql.AppendLine(" HNB1.HIN_BNR_KBN = '1' AND ")
                        Case ProductGroup.HinBnr2
                            sql.AppendLine(" HNB2.HIN_BNR_KBN = '2' AND ")
                        Case ProductGroup.HinBnr3
                            sql.AppendLine(" HNB3.HIN_BNR_KBN = '3' AND ")
                        Case ProductGroup.HinBnr4
                            sql.AppendLine(" HNB4.HIN_BNR_KBN = '4' AND ")
                        Case ProductGroup.HinBnr5
                            sql.AppendLine(" HNB5.HIN_BNR_KBN = '5' AND ")
                        Case ProductGroup.HinBnr6
                            sql.AppendLine(" HNB6.HIN_BNR_KBN = '6' AND ")
                    End Select
                End If
                '期間
                If m_Joken.KikanFr2 <> "        " Then
                    ' For the paired formats the second period is applied here, in the outer
                    ' WHERE, because H is the FROM source. A value of exactly eight spaces in
                    ' KikanFr2 or KikanTo2 leaves that side open.
                    sql.AppendLine(" H.DEN_YMD >= '" & QuoteSql(m_Joken.KikanFr2) & "' AND ")
                End If
                If m_Joken.KikanTo2 <> "        " Then
                    sql.AppendLine(" H.DEN_YMD <= '" & QuoteSql(m_Joken.KikanTo2) & "' AND ")
                End If
                '期間計上
                sql.AppendLine(" H.KEIJO_FL = " & 1 & " AND ")
                '会社コード
                sql.AppendLine(" H.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ")
            End If
            sql.AppendLine(") AS A ")
            If m_Joken.ReportFormat = TyohyoKind.ProductSummary _
                Or m_Joken.ReportFormat = TyohyoKind.ProductBanner _
                Or m_Joken.ReportFormat = TyohyoKind.SequentialSummary _
                Or m_Joken.ReportFormat = TyohyoKind.Tanto _
                Or m_Joken.ReportFormat = TyohyoKind.Toksk Then
                sql.AppendLine("GROUP BY SYUKEI_CD1, SYUKEI_NM1")
            Else
                sql.AppendLine("GROUP BY SYUKEI_CD1, SYUKEI_NM1, SYUKEI_CD2, SYUKEI_NM2 ")
            End If


            '売上、値引、返品、すべて0を除く場合
            If m_Joken.Jogai_0 Then
                ' In the lower half, only Jogai_0 adds this HAVING. Take a master row with no
                ' sales in the period: SUM(OUTPUT_4) and SUM(OUTPUT_8) are NULL, while the CASE
                ' columns sum to 0. The conjunction is then unknown, NOT leaves it unknown, and
                ' HAVING drops the row, so such keys vanish from this half.
                sql.AppendLine("HAVING NOT (SUM(OUTPUT_0) = 0 AND SUM(OUTPUT_1) = 0 AND SUM(OUTPUT_2) = 0 AND SUM(OUTPUT_3) = 0 AND SUM(OUTPUT_4) = 0 AND SUM(OUTPUT_5) = 0 AND SUM(OUTPUT_6) = 0 AND SUM(OUTPUT_7) = 0 AND SUM(OUTPUT_8) = 0 AND SUM(OUTPUT_9) = 0 AND SUM(OUTPUT_10) = 0 AND SUM(OUTPUT_11) = 0 ) ")
            End If

            ' This CountUp is the extra step that makes the bar maximum 3 on the comparison path.
            m_frmSyori.CountUp(0)
            System.Windows.Forms.Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If


        Catch ex As Exception
            ' Frame 0 names FncSelectTbl_2. The text built so far is still returned after the
            ' Catch.
            Dim st As New System.Diagnostics.StackTrace()
            Dim sf As System.Diagnostics.StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message _
                        & vbCrLf & vbCrLf _
                        & sf.GetMethod.ReflectedType.ToString() _
                        & vbCrLf & sf.GetMethod.Name
        End Try

        Return sql.ToString

    End Function

    ''' <summary>
    ''' 【売上・仕入】項目のSql生成（集計項目、合計金額...）
    ''' </summary>
    ''' <param name="PI_NeedNm"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeSql_SyukeiCol_Uri(Optional ByVal PI_NeedNm As Boolean = True) As String
        ' In each branch, buf is replaced by the first assignment rather than appended to. Only
        ' one branch's key text is ever returned.
        Dim buf = ""
        Dim csAS_CD1 As String = " AS SYUKEI_CD1"
        Dim csAS_NM1 As String = " AS SYUKEI_NM1"
        ' csAS_CD2 and csAS_NM2 are used only by the paired branches. The single-key branches emit
        ' just the code and name columns.
        Dim csAS_CD2 As String = " AS SYUKEI_CD2"
        Dim csAS_NM2 As String = " AS SYUKEI_NM2"

        ' The aliases SYUKEI_CD1/NM1, plus SYUKEI_CD2/NM2 for paired formats, are what the outer
        ' SELECT and GROUP BY read. A ReportFormat not listed below returns an empty string.
        With m_Joken
            ' Toksk takes its key from the customer master that drives the join, not from the
            ' sales row. Customers without sales therefore still carry their own code and name.
            If .ReportFormat = TyohyoKind.Toksk Then
                buf = " TK.TOKSK_CD " & csAS_CD1 & " "
                ' IsNull on each part stops one missing name from turning the whole concatenation
                ' NULL. A customer with only TOKSK_NM1 set to X shows as "X ".
                buf = buf & ", (IsNull(TK.TOKSK_NM1, '') + ' ' + IsNull(TK.TOKSK_NM2, ''))  " & csAS_NM1 & " "
            ' SequentialSummary groups on TK.SEQSK_CD, so customers sharing one SEQSK_CD collapse
            ' into one row. If customers C1 and C2 both point at S1, the lines of both are summed
            ' under S1 and named from the TK_SEQ row whose TOKSK_CD is S1.
            ElseIf .ReportFormat = TyohyoKind.SequentialSummary Then

                buf = " TK.SEQSK_CD " & csAS_CD1 & " "
                buf = buf & ", (IsNull(TK_SEQ.TOKSK_NM1, '') + ' ' + IsNull(TK_SEQ.TOKSK_NM2, ''))  " & csAS_NM1 & " "
            ElseIf .ReportFormat = TyohyoKind.ProductSummary Then
                ' ProductSummary keys on HN.HIN_CD of the product master that drives the join. The
                ' code and the name come from the same product row.
                buf = " HN.HIN_CD " & csAS_CD1 & " "
                buf = buf & ", IsNull(HN.HIN_NM, (CASE BB.HIN_CD WHEN '" & QuoteSql(gunyZEI_CD) & "' THEN '消費税' ELSE '' END)) " & csAS_NM1 & " "
            ElseIf .ReportFormat = TyohyoKind.ProductBanner Then
                If m_Joken.HinBnrSelect = ProductGroup.HinBnr1 Then
                    buf = " IsNull(HN.HIN_BNR_CD1,'') " & csAS_CD1 & " "
                    buf = buf & ", IsNull(HNB1.HIN_BNR_NM, '') " & csAS_NM1 & " "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr2 Then
                    ' From level 2 on, both the code and the name come from the group row HNBn
                    ' itself.
                    buf = " IsNull(HNB2.HIN_BNR_CD, '') " & csAS_CD1 & " "
                    buf = buf & ", IsNull(HNB2.HIN_BNR_NM , '')" & csAS_NM1 & " "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr3 Then
                    buf = " IsNull(HNB3.HIN_BNR_CD, '') " & csAS_CD1 & " "
                    buf = buf & ", IsNull(HNB3.HIN_BNR_NM, '') " & csAS_NM1 & " "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr4 Then
                    buf = " IsNull(HNB4.HIN_BNR_CD, '') " & csAS_CD1 & " "
                    buf = buf & ", IsNull(HNB4.HIN_BNR_NM, '') " & csAS_NM1 & " "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr5 Then
                    buf = " IsNull(HNB5.HIN_BNR_CD, '') " & csAS_CD1 & " "
                    buf = buf & ", IsNull(HNB5.HIN_BNR_NM, '') " & csAS_NM1 & " "
                Else
                    buf = " IsNull(HNB6.HIN_BNR_CD, '') " & csAS_CD1 & " "
                    buf = buf & ", IsNull(HNB6.HIN_BNR_NM, '') " & csAS_NM1 & " "
                End If
            ' Tanto keys on the salesperson master TN, which is the FROM source, so both the code
            ' and the name come from M29_TANTO.
            ElseIf .ReportFormat = TyohyoKind.Tanto Then
                buf = " TN.TAN_CD " & csAS_CD1 & " "
                buf = buf & ", IsNull(TN.TAN_NM, '') " & csAS_NM1 & " "
            ' HinBnrHin nests products under the chosen group level: the group is the first key
            ' and the product code on the sales line is the second. Lines whose product has no
            ' group at that level are removed by the HIN_BNR_KBN test in the builders' WHERE, so
            ' every row kept here has a group.
            ElseIf .ReportFormat = TyohyoKind.HinBnrHin Then
                '品分類×品のとき
                If m_Joken.HinBnrSelect = ProductGroup.HinBnr1 Then
                    buf = " IsNull(HN.HIN_BNR_CD1,'') " & csAS_CD1 & " "
                    buf = buf & ", IsNull(HNB1.HIN_BNR_NM, '') " & csAS_NM1 & " "
                    buf = buf & ", BB.HIN_CD " & csAS_CD2 & " "
                    ' When BB.HIN_CD has no M52_HIN row, the name becomes 消費税 if the code equals
                    ' gunyZEI_CD, and empty otherwise. This keeps such lines grouped under their
                    ' own code.
                    buf = buf & ", IsNull(HN.HIN_NM, (CASE BB.HIN_CD WHEN '" & QuoteSql(gunyZEI_CD) & "' THEN '消費税' ELSE '' END)) " & csAS_NM2 & " "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr2 Then
                    buf = " IsNull(HNB2.HIN_BNR_CD, '') " & csAS_CD1 & " "
                    buf = buf & ", IsNull(HNB2.HIN_BNR_NM , '')" & csAS_NM1 & " "
                    buf = buf & ", BB.HIN_CD " & csAS_CD2 & " "
                    buf = buf & ", IsNull(HN.HIN_NM, (CASE BB.HIN_CD WHEN '" & QuoteSql(gunyZEI_CD) & "' THEN '消費税' ELSE '' END)) " & csAS_NM2 & " "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr3 Then
                    buf = " IsNull(HNB3.HIN_BNR_CD, '') " & csAS_CD1 & " "
                    buf = buf & ", IsNull(HNB3.HIN_BNR_NM, '') " & csAS_NM1 & " "
                    buf = buf & ", BB.HIN_CD " & csAS_CD2 & " "
                    buf = buf & ", IsNull(HN.HIN_NM, (CASE BB.HIN_CD WHEN '" & QuoteSql(gunyZEI_CD) & "' THEN '消費税' ELSE '' END)) " & csAS_NM2 & " "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr4 Then
                    buf = " IsNull(HNB4.HIN_BNR_CD, '') " & csAS_CD1 & " "
                    buf = buf & ", IsNull(HNB4.HIN_BNR_NM, '') " & csAS_NM1 & " "
                    buf = buf & ", BB.HIN_CD " & csAS_CD2 & " "
                    buf = buf & ", IsNull(HN.HIN_NM, (CASE BB.HIN_CD WHEN '" & QuoteSql(gunyZEI_CD) & "' THEN '消費税' ELSE '' END)) " & csAS_NM2 & " "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr5 Then
                    buf = " IsNull(HNB5.HIN_BNR_CD, '') " & csAS_CD1 & " "
                    buf = buf & ", IsNull(HNB5.HIN_BNR_NM, '') " & csAS_NM1 & " "
                    buf = buf & ", BB.HIN_CD " & csAS_CD2 & " "
                    buf = buf & ", IsNull(HN.HIN_NM, (CASE BB.HIN_CD WHEN '" & QuoteSql(gunyZEI_CD) & "' THEN '消費税' ELSE '' END)) " & csAS_NM2 & " "
                Else
                    buf = " IsNull(HNB6.HIN_BNR_CD, '') " & csAS_CD1 & " "
                    buf = buf & ", IsNull(HNB6.HIN_BNR_NM, '') " & csAS_NM1 & " "
                    buf = buf & ", BB.HIN_CD " & csAS_CD2 & " "
                    buf = buf & ", IsNull(HN.HIN_NM, (CASE BB.HIN_CD WHEN '" & QuoteSql(gunyZEI_CD) & "' THEN '消費税' ELSE '' END)) " & csAS_NM2 & " "
                End If
            ElseIf .ReportFormat = TyohyoKind.TanSeq Then
                ' The paired salesperson formats take TAN_CD from the header. A header whose
                ' TAN_CD has no M29_TANTO row still groups under its code, with an empty name.
                buf = " H.TAN_CD " & csAS_CD1 & " "
                buf = buf & ", IsNull(TN.TAN_NM, '') " & csAS_NM1 & " "
                ' The second key is the SEQSK_CD of the header's customer, named through TK_SEQ.
                ' Each salesperson therefore gets one row for each sequential code their customers
                ' share.
                buf = buf & ", TK.SEQSK_CD " & csAS_CD2 & " "
                buf = buf & ", (IsNull(TK_SEQ.TOKSK_NM1, '') + ' ' + IsNull(TK_SEQ.TOKSK_NM2, ''))  " & csAS_NM2 & " "
            ' TanToksk's second key is the header's own TOKSK_CD, and the name comes from TK. A
            ' code with no M32_TOKSK row still groups on its own, and its name comes out as a
            ' single space, because '' + ' ' + '' is ' '.
            ElseIf .ReportFormat = TyohyoKind.TanToksk Then
                buf = " H.TAN_CD " & csAS_CD1 & " "
                buf = buf & ", IsNull(TN.TAN_NM, '') " & csAS_NM1 & " "
                buf = buf & ", H.TOKSK_CD " & csAS_CD2 & " "
                buf = buf & ", (IsNull(TK.TOKSK_NM1, '') + ' ' + IsNull(TK.TOKSK_NM2, ''))  " & csAS_NM2 & " "
            ElseIf .ReportFormat = TyohyoKind.TanHinBnr Then
                '担当品分類
                buf = " H.TAN_CD " & csAS_CD1 & " "
                buf = buf & ", IsNull(TN.TAN_NM, '') " & csAS_NM1 & " "
                '品分類コード・出力
                If m_Joken.HinBnrSelect = ProductGroup.HinBnr1 Then
                    ' TanHinBnr takes the group code from the product row HN.HIN_BNR_CDn, so a
                    ' product with no group at that level groups under ''.
                    buf = buf & ", IsNull(HN.HIN_BNR_CD1,'') " & csAS_CD2 & " "
                    buf = buf & ", IsNull(HNB1.HIN_BNR_NM, '') " & csAS_NM2 & " "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr2 Then
                    buf = buf & ", IsNull(HN.HIN_BNR_CD2, '') " & csAS_CD2 & " "
                    buf = buf & ", IsNull(HNB2.HIN_BNR_NM , '')" & csAS_NM2 & " "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr3 Then
                    buf = buf & ", IsNull(HN.HIN_BNR_CD3, '') " & csAS_CD2 & " "
                    buf = buf & ", IsNull(HNB3.HIN_BNR_NM, '') " & csAS_NM2 & " "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr4 Then
                    buf = buf & ", IsNull(HN.HIN_BNR_CD4, '') " & csAS_CD2 & " "
                    buf = buf & ", IsNull(HNB4.HIN_BNR_NM, '') " & csAS_NM2 & " "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr5 Then
                    buf = buf & ", IsNull(HN.HIN_BNR_CD5, '') " & csAS_CD2 & " "
                    buf = buf & ", IsNull(HNB5.HIN_BNR_NM, '') " & csAS_NM2 & " "
                Else
                    buf = buf & ", IsNull(HN.HIN_BNR_CD6, '') " & csAS_CD2 & " "
                    buf = buf & ", IsNull(HNB6.HIN_BNR_NM, '') " & csAS_NM2 & " "
                End If
            ' TanHin takes the product code from the sales line. A line whose HIN_CD has no
            ' M52_HIN row still forms its own second key, and it is named by the CASE fallback.
            ElseIf .ReportFormat = TyohyoKind.TanHin Then
                buf = " H.TAN_CD " & csAS_CD1 & " "
                buf = buf & ", IsNull(TN.TAN_NM, '') " & csAS_NM1 & " "
                buf = buf & ", BB.HIN_CD " & csAS_CD2 & " "
                buf = buf & ", IsNull(HN.HIN_NM, (CASE BB.HIN_CD WHEN '" & QuoteSql(gunyZEI_CD) & "' THEN '消費税' ELSE '' END)) " & csAS_NM2 & " "
            ' TokHin keys on the customer master code and on the product code of each line.
            ' Because TK drives the join, a customer with no sales gives one row with a NULL
            ' second key and an empty name. TokHin is not in FncSelectTbl_1's HAVING list, so that
            ' row stays unless Jogai_0 is set.
            ElseIf .ReportFormat = TyohyoKind.TokHin Then
                buf = " TK.TOKSK_CD " & csAS_CD1 & " "
                buf = buf & ", (IsNull(TK.TOKSK_NM1, '') + ' ' + IsNull(TK.TOKSK_NM2, ''))  " & csAS_NM1 & " "
                buf = buf & ", BB.HIN_CD " & csAS_CD2 & " "
                buf = buf & ", IsNull(HN.HIN_NM, (CASE BB.HIN_CD WHEN '" & QuoteSql(gunyZEI_CD) & "' THEN '消費税' ELSE '' END)) " & csAS_NM2 & " "
            End If
        End With
        Return buf

    End Function


    ''' <summary>
    ''' Join句の生成（上側のテーブル関連）
    ''' </summary>
    ''' <param name="PO_Sql"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeSql_JoinTbl_Uri_1(ByRef PO_Sql As String) As String

        ' buf collects one format's FROM source and its joins. PO_Sql is touched only at the end.
        Dim buf As String = ""
        With m_Joken
            ' For the single-axis formats and TokHin, the master table is the FROM source and
            ' sales lines come in through a LEFT JOIN to subquery BB. As a result, every master
            ' row of the company appears even when it has no sales in the period. The date,
            ' JigyouCd and 590 filters sit inside BB because the alias H exists only there.
            If .ReportFormat = TyohyoKind.Toksk Then
                ' The customer master is the FROM source, so TK names every output row. Its
                ' company condition on TK.KAISYA_CD comes from the WHERE the caller appends, not
                ' from an ON clause.
                buf = buf & " M32_TOKSK AS TK " & vbCrLf
                buf = buf & " LEFT JOIN(" & vbCrLf
                ' The subquery BB exposes only the header and line columns used outside it: the
                ' keys for the master joins, DENKU_CD for the code tests, and the amount,
                ' quantity, weight and cost values.
                buf = buf & " SELECT H.KAISYA_CD, H.TOKSK_CD, H.JIGYOU_CD, B.DENKU_CD, B.ZEIOFF, B.INSU, B.JUR, B.HIN_CD, H.TAN_CD, B.GEN_ZEIOFF FROM D11_URI_HD AS H " & vbCrLf
                ' Every join is scoped to gstrKaiCd in its ON clause. A new join needs the same
                ' KAISYA_CD condition, or rows under other company codes would match on the code
                ' alone.
                buf = buf & " LEFT JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " WHERE  " & vbCrLf
                ' KEIJO_FL = 1 is always written first, so every optional condition that follows
                ' can start with AND.
                buf = buf & " H.KEIJO_FL = 1 " & vbCrLf
                ' A bound of exactly eight spaces means no bound. Any other value, including "",
                ' is written as a condition.
                If .KikanFr <> "        " Then
                    buf = buf & " AND H.DEN_YMD >= '" & QuoteSql(.KikanFr) & "' " & vbCrLf
                End If
                If .KikanTo <> "        " Then
                    buf = buf & " AND H.DEN_YMD <= '" & QuoteSql(.KikanTo) & "' " & vbCrLf
                End If
                ' This test on B in the WHERE also drops headers that have no D12_URI_BD line,
                ' since NULL <> '590' is not true. The LEFT JOIN to B therefore keeps only headers
                ' that have lines.
                buf = buf & " AND B.DENKU_CD <> '590' " & vbCrLf
                ' An empty JigyouCd leaves the JIGYOU_CD filter off.
                If .JigyouCd <> "" Then
                    buf = buf & " AND H.JIGYOU_CD = '" & QuoteSql(.JigyouCd) & "' " & vbCrLf
                End If
                ' The join key differs by format: BB meets TK on TOKSK_CD here, HN on HIN_CD for
                ' the product formats, and TN on TAN_CD for Tanto. That key decides which master
                ' rows the sales fall under.
                buf = buf & " AND H.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ) AS BB ON BB.TOKSK_CD = TK.TOKSK_CD" & vbCrLf
                ' HN, DN and JI hang off BB rather than TK, so for a customer with no sales they
                ' are NULL as well. DN supplies the ZAIK_FUGO that decides the net quantity and
                ' net weight columns.
                buf = buf & " LEFT JOIN M52_HIN AS HN ON  HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " LEFT JOIN C06_DENKU AS DN ON   DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " LEFT JOIN M20_JIGYOUSYO AS JI ON  JI.JIGYOU_CD = BB.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
            ElseIf .ReportFormat = TyohyoKind.SequentialSummary Then
                ' SequentialSummary builds the same BB subquery and customer join as Toksk. It
                ' differs only in the extra TK_SEQ join that names the SEQSK_CD key.
                buf = buf & " M32_TOKSK AS TK " & vbCrLf
                buf = buf & "LEFT JOIN(" & vbCrLf
                buf = buf & "SELECT H.KAISYA_CD,H.TOKSK_CD,H.JIGYOU_CD,B.DENKU_CD,B.ZEIOFF,B.INSU,B.JUR,B.HIN_CD,H.TAN_CD,B.GEN_ZEIOFF FROM D11_URI_HD AS H " & vbCrLf
                buf = buf & " LEFT JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " WHERE " & vbCrLf
                buf = buf & " H.KEIJO_FL = 1 " & vbCrLf
                If .KikanFr <> "        " Then
                    buf = buf & " AND H.DEN_YMD >= '" & QuoteSql(.KikanFr) & "' " & vbCrLf
                End If
                If .KikanTo <> "        " Then
                    buf = buf & " AND H.DEN_YMD <= '" & QuoteSql(.KikanTo) & "' " & vbCrLf
                End If
                buf = buf & " AND B.DENKU_CD <> '590' " & vbCrLf
                If .JigyouCd <> "" Then
                    buf = buf & " AND H.JIGYOU_CD = '" & QuoteSql(.JigyouCd) & "' " & vbCrLf
                End If
                buf = buf & " AND H.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ) AS BB ON BB.TOKSK_CD = TK.TOKSK_CD" & vbCrLf
                buf = buf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                ' TK_SEQ is a second M32_TOKSK row, reached through TK.SEQSK_CD. It supplies the
                ' name for the SEQSK_CD key that SequentialSummary groups by.
                buf = buf & "LEFT JOIN M32_TOKSK AS TK_SEQ ON TK_SEQ.TOKSK_CD = TK.SEQSK_CD AND TK_SEQ.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = BB.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
            ElseIf .ReportFormat = TyohyoKind.ProductSummary Then
                ' ProductSummary drives from M52_HIN and meets BB on HIN_CD. Every product of the
                ' company appears, and sales lines whose HIN_CD is not in M52_HIN are not matched
                ' at all, so they add nothing.
                buf = buf & " M52_HIN AS HN " & vbCrLf
                buf = buf & "LEFT JOIN(" & vbCrLf
                buf = buf & "SELECT H.KAISYA_CD,H.TOKSK_CD,H.JIGYOU_CD,B.DENKU_CD,B.ZEIOFF,B.INSU,B.JUR,B.HIN_CD,H.TAN_CD,B.GEN_ZEIOFF FROM D11_URI_HD AS H " & vbCrLf
                buf = buf & " LEFT JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " WHERE " & vbCrLf
                buf = buf & " H.KEIJO_FL = 1 " & vbCrLf
                If .KikanFr <> "        " Then
                    buf = buf & " AND H.DEN_YMD >= '" & QuoteSql(.KikanFr) & "' " & vbCrLf
                End If
                If .KikanTo <> "        " Then
                    buf = buf & " AND H.DEN_YMD <= '" & QuoteSql(.KikanTo) & "' " & vbCrLf
                End If
                buf = buf & " AND B.DENKU_CD <> '590' " & vbCrLf
                If .JigyouCd <> "" Then
                    buf = buf & " AND H.JIGYOU_CD = '" & QuoteSql(.JigyouCd) & "' " & vbCrLf
                End If
                buf = buf & " AND H.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ) AS BB ON BB.HIN_CD = HN.HIN_CD" & vbCrLf
                ' Here TK is joined from BB.TOKSK_CD, the reverse of the customer formats. It
                ' serves only as a lookup.
                buf = buf & "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = BB.TOKSK_CD AND TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = BB.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
            ' The chain runs from the group master, to the products of that group at the chosen
            ' level, to their sales lines. A product with no code at that level never joins, so
            ' its sales are not counted.
            ElseIf .ReportFormat = TyohyoKind.ProductBanner Then
                '品分類
                If m_Joken.HinBnrSelect = ProductGroup.HinBnr1 Then
                    ' ProductBanner starts from the group master M51_HIN_BNR. This join to M52_HIN
                    ' has no HIN_BNR_KBN condition, so the outer WHERE in FncSelectTbl_1 restricts
                    ' HNBn to the chosen level.
                    buf = buf & " M51_HIN_BNR AS HNB1 " & vbCrLf
                    buf = buf & "LEFT JOIN M52_HIN AS HN ON  HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 " & vbCrLf
                    buf = buf & " AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr2 Then
                    buf = buf & " M51_HIN_BNR AS HNB2 " & vbCrLf
                    buf = buf & "LEFT JOIN M52_HIN AS HN ON  HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2  " & vbCrLf
                    buf = buf & " AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr3 Then
                    buf = buf & " M51_HIN_BNR AS HNB3 " & vbCrLf
                    buf = buf & "LEFT JOIN M52_HIN AS HN ON HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 " & vbCrLf
                    buf = buf & " AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr4 Then
                    buf = buf & " M51_HIN_BNR AS HNB4 " & vbCrLf
                    buf = buf & "LEFT JOIN M52_HIN AS HN ON HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 " & vbCrLf
                    buf = buf & " AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr5 Then
                    buf = buf & " M51_HIN_BNR AS HNB5 " & vbCrLf
                    buf = buf & "LEFT JOIN M52_HIN AS HN ON HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 " & vbCrLf
                    buf = buf & " AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                Else
                    buf = buf & " M51_HIN_BNR AS HNB6 " & vbCrLf
                    buf = buf & "LEFT JOIN M52_HIN AS HN ON HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 " & vbCrLf
                    buf = buf & " AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                End If
                buf = buf & "LEFT JOIN(" & vbCrLf
                buf = buf & "SELECT H.KAISYA_CD,H.TOKSK_CD,H.JIGYOU_CD,B.DENKU_CD,B.ZEIOFF,B.INSU,B.JUR,B.HIN_CD,H.TAN_CD,B.GEN_ZEIOFF FROM D11_URI_HD AS H " & vbCrLf
                buf = buf & " LEFT JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " WHERE  " & vbCrLf
                buf = buf & " H.KEIJO_FL = 1 " & vbCrLf
                '期間
                If .KikanFr <> "        " Then
                    buf = buf & " AND H.DEN_YMD >= '" & QuoteSql(.KikanFr) & "' " & vbCrLf
                End If
                If .KikanTo <> "        " Then
                    buf = buf & " AND H.DEN_YMD <= '" & QuoteSql(.KikanTo) & "' " & vbCrLf
                End If
                buf = buf & " AND B.DENKU_CD <> '590' " & vbCrLf
                If .JigyouCd <> "" Then
                    buf = buf & " AND H.JIGYOU_CD = '" & QuoteSql(.JigyouCd) & "' " & vbCrLf
                End If
                buf = buf & " AND H.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ) AS BB ON BB.HIN_CD = HN.HIN_CD" & vbCrLf
                buf = buf & "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = BB.TOKSK_CD AND TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = BB.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
            ElseIf .ReportFormat = TyohyoKind.Tanto Then
                ' Tanto drives from the salesperson master and meets BB on the header's TAN_CD. A
                ' salesperson without sales in the period still gets a row.
                buf = buf & " M29_TANTO AS TN " & vbCrLf
                buf = buf & "LEFT JOIN(" & vbCrLf
                buf = buf & "SELECT H.KAISYA_CD,H.TOKSK_CD,H.JIGYOU_CD,B.DENKU_CD,B.ZEIOFF,B.INSU,B.JUR,B.HIN_CD,H.TAN_CD,B.GEN_ZEIOFF FROM D11_URI_HD AS H " & vbCrLf
                buf = buf & " LEFT JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " WHERE " & vbCrLf
                buf = buf & " H.KEIJO_FL = 1 " & vbCrLf
                If .KikanFr <> "        " Then
                    buf = buf & " AND H.DEN_YMD >= '" & QuoteSql(.KikanFr) & "' " & vbCrLf
                End If
                If .KikanTo <> "        " Then
                    buf = buf & " AND H.DEN_YMD <= '" & QuoteSql(.KikanTo) & "' " & vbCrLf
                End If
                buf = buf & " AND B.DENKU_CD <> '590' " & vbCrLf
                If .JigyouCd <> "" Then
                    buf = buf & " AND H.JIGYOU_CD = '" & QuoteSql(.JigyouCd) & "' " & vbCrLf
                End If
                buf = buf & " AND H.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ) AS BB ON BB.TAN_CD = TN.TAN_CD" & vbCrLf
                buf = buf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = BB.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
            ElseIf .ReportFormat = TyohyoKind.HinBnrHin Then

                ' For the paired formats, the sales header D11_URI_HD is the FROM source, so only
                ' keys that have headers appear. The date, KEIJO_FL and company filters on H come
                ' from the outer WHERE in FncSelectTbl_1, and JigyouCd comes from MakeJokenSQL.
                buf = buf & " D11_URI_HD AS H "
                'N0097対応 修正開始
                buf = buf & "LEFT JOIN D12_URI_BD AS BB ON BB.DATA_NO = H.DATA_NO AND BB.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' AND BB.DENKU_CD <> '590' " & vbCrLf
                'N0097対応 修正終了
                buf = buf & "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                ' The line-level lookups HN and DN hang off BB, while TK, TN and JI use header
                ' columns. The header-based lookups therefore resolve even for a header row that
                ' has no qualifying line.
                buf = buf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ' The HNBn join already restricts HIN_BNR_KBN in its ON clause. Its alias must
                ' match the one that MakeSql_SyukeiCol_Uri and FncSelectTbl_1 name for the same
                ' HinBnrSelect.
                If m_Joken.HinBnrSelect = ProductGroup.HinBnr1 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB1 ON HNB1.HIN_BNR_KBN = '1' AND HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr2 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB2 ON HNB2.HIN_BNR_KBN = '2' AND HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr3 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB3 ON HNB3.HIN_BNR_KBN = '3' AND HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr4 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB4 ON HNB4.HIN_BNR_KBN = '4' AND HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr5 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB5 ON HNB5.HIN_BNR_KBN = '5' AND HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                Else
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB6 ON HNB6.HIN_BNR_KBN = '6' AND HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                End If

            ElseIf .ReportFormat = TyohyoKind.TanSeq Then

                ' The header is the FROM source, and the 590 test sits in the ON clause of the
                ' line join that follows. A header with no qualifying line therefore still yields
                ' one row with NULL line values. That row adds 0 to the CASE columns and NULL to
                ' OUTPUT_4 and OUTPUT_8.
                buf = buf & " D11_URI_HD AS H "
                'N0097対応 修正開始
                buf = buf & "LEFT JOIN D12_URI_BD AS BB ON BB.DATA_NO = H.DATA_NO AND BB.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' AND BB.DENKU_CD <> '590' " & vbCrLf
                'N0097対応 修正終了
                buf = buf & "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ' TK_SEQ names the customer's SEQSK_CD, which TanSeq uses as its second key. It
                ' has to come after TK, because an ON clause can only read tables that were joined
                ' before it.
                buf = buf & "LEFT JOIN M32_TOKSK AS TK_SEQ ON TK_SEQ.TOKSK_CD = TK.SEQSK_CD AND TK_SEQ.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
            ElseIf .ReportFormat = TyohyoKind.TanToksk Then

                ' TanToksk uses the same join set as TanSeq but without TK_SEQ, since its second
                ' key is the header's own TOKSK_CD.
                buf = buf & " D11_URI_HD AS H "
                'N0097対応 修正開始
                buf = buf & "LEFT JOIN D12_URI_BD AS BB ON BB.DATA_NO = H.DATA_NO AND BB.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' AND BB.DENKU_CD <> '590' " & vbCrLf
                'N0097対応 修正終了
                buf = buf & "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "

            ' TanHinBnr appends the HNBn join after HN, because that join's ON clause reads
            ' HN.HIN_BNR_CDn.
            ElseIf .ReportFormat = TyohyoKind.TanHinBnr Then
                '担当品分類
                buf = buf & " D11_URI_HD AS H "
                'N0097対応 修正開始
                buf = buf & "LEFT JOIN D12_URI_BD AS BB ON BB.DATA_NO = H.DATA_NO AND BB.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' AND BB.DENKU_CD <> '590' " & vbCrLf
                'N0097対応 修正終了
                buf = buf & "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                '品分類
                If m_Joken.HinBnrSelect = ProductGroup.HinBnr1 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB1 ON HNB1.HIN_BNR_KBN = '1' AND HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr2 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB2 ON HNB2.HIN_BNR_KBN = '2' AND HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr3 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB3 ON HNB3.HIN_BNR_KBN = '3' AND HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr4 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB4 ON HNB4.HIN_BNR_KBN = '4' AND HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr5 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB5 ON HNB5.HIN_BNR_KBN = '5' AND HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                Else
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB6 ON HNB6.HIN_BNR_KBN = '6' AND HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                End If

            ElseIf .ReportFormat = TyohyoKind.TanHin Then

                ' TanHin needs no group join, since its keys come from H.TAN_CD and BB.HIN_CD.
                buf = buf & " D11_URI_HD AS H "
                'N0097対応 修正開始
                buf = buf & "LEFT JOIN D12_URI_BD AS BB ON BB.DATA_NO = H.DATA_NO AND BB.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' AND BB.DENKU_CD <> '590' " & vbCrLf
                'N0097対応 修正終了
                buf = buf & "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "

            ElseIf .ReportFormat = TyohyoKind.TokHin Then
                ' TokHin uses the customer-driven shape of Toksk. Its product key comes from
                ' BB.HIN_CD, so products appear only where a customer has lines.
                buf = buf & " M32_TOKSK AS TK " & vbCrLf
                buf = buf & " LEFT JOIN(" & vbCrLf
                buf = buf & " SELECT H.KAISYA_CD,H.TOKSK_CD,H.JIGYOU_CD,B.DENKU_CD,B.ZEIOFF,B.INSU,B.JUR,B.HIN_CD,H.TAN_CD,B.GEN_ZEIOFF FROM D11_URI_HD AS H " & vbCrLf
                buf = buf & " LEFT JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " WHERE " & vbCrLf
                buf = buf & " H.KEIJO_FL = 1 " & vbCrLf
                If .KikanFr <> "        " Then
                    buf = buf & " AND H.DEN_YMD >= '" & QuoteSql(.KikanFr) & "' " & vbCrLf
                End If
                If .KikanTo <> "        " Then
                    buf = buf & " AND H.DEN_YMD <= '" & QuoteSql(.KikanTo) & "' " & vbCrLf
                End If
                buf = buf & " AND B.DENKU_CD <> '590' " & vbCrLf
                If .JigyouCd <> "" Then
                    buf = buf & " AND H.JIGYOU_CD = '" & QuoteSql(.JigyouCd) & "' " & vbCrLf
                End If
                buf = buf & " AND H.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ) AS BB ON BB.TOKSK_CD = TK.TOKSK_CD" & vbCrLf
                buf = buf & " LEFT JOIN M52_HIN AS HN ON  HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " LEFT JOIN C06_DENKU AS DN ON   DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " LEFT JOIN M20_JIGYOUSYO AS JI ON  JI.JIGYOU_CD = BB.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
            End If

            ' A trailing line break is added only when some join text was written, so an unlisted
            ' format yields "".
            If buf <> "" Then
                buf = buf & vbCrLf
            End If
        End With
        ' The join text is appended to PO_Sql, which is both written back and returned. Callers
        ' pass "", so both results equal buf.
        PO_Sql = PO_Sql & buf
        Return PO_Sql

    End Function

    ''' <summary>
    ''' Join句の生成（中期以降）
    ''' </summary>
    ''' <param name="PO_Sql"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeSql_JoinTbl_Uri_2(ByRef PO_Sql As String) As String

        Dim buf As String = ""
        With m_Joken
            ' This builds the same shapes as MakeSql_JoinTbl_Uri_1, but the period bounds come
            ' from KikanFr2 and KikanTo2.
            If .ReportFormat = TyohyoKind.Toksk Then
                buf = buf & " M32_TOKSK AS TK " & vbCrLf
                buf = buf & " LEFT JOIN(" & vbCrLf
                buf = buf & " SELECT H.KAISYA_CD,H.TOKSK_CD,H.JIGYOU_CD,B.DENKU_CD,B.ZEIOFF,B.INSU,B.JUR,B.HIN_CD,H.TAN_CD,B.GEN_ZEIOFF FROM D11_URI_HD AS H " & vbCrLf
                buf = buf & " LEFT JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " WHERE " & vbCrLf
                buf = buf & " H.KEIJO_FL = 1 " & vbCrLf
                If .KikanFr2 <> "        " Then
                    buf = buf & " AND H.DEN_YMD >= '" & QuoteSql(.KikanFr2) & "' " & vbCrLf
                End If
                If .KikanTo2 <> "        " Then
                    buf = buf & " AND H.DEN_YMD <= '" & QuoteSql(.KikanTo2) & "' " & vbCrLf
                End If
                buf = buf & " AND B.DENKU_CD <> '590' " & vbCrLf
                If .JigyouCd <> "" Then
                    buf = buf & " AND H.JIGYOU_CD = '" & QuoteSql(.JigyouCd) & "' " & vbCrLf
                End If
                ' The BB subquery must meet TK on the same key as in MakeSql_JoinTbl_Uri_1. A
                ' different key would file the second period's sales under different rows from the
                ' first period's.
                buf = buf & " AND H.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ) AS BB ON BB.TOKSK_CD = TK.TOKSK_CD" & vbCrLf
                buf = buf & " LEFT JOIN M52_HIN AS HN ON  HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON   DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON  JI.JIGYOU_CD = BB.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
            ElseIf .ReportFormat = TyohyoKind.SequentialSummary Then
                buf = buf & " M32_TOKSK AS TK " & vbCrLf
                buf = buf & "LEFT JOIN(" & vbCrLf
                buf = buf & "SELECT H.KAISYA_CD,H.TOKSK_CD,H.JIGYOU_CD,B.DENKU_CD,B.ZEIOFF,B.INSU,B.JUR,B.HIN_CD,H.TAN_CD,B.GEN_ZEIOFF FROM D11_URI_HD AS H " & vbCrLf
                buf = buf & " LEFT JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " WHERE " & vbCrLf
                buf = buf & " H.KEIJO_FL = 1 " & vbCrLf
                If .KikanFr2 <> "        " Then
                    buf = buf & " AND H.DEN_YMD >= '" & QuoteSql(.KikanFr2) & "' " & vbCrLf
                End If
                If .KikanTo2 <> "        " Then
                    buf = buf & " AND H.DEN_YMD <= '" & QuoteSql(.KikanTo2) & "' " & vbCrLf
                End If
                buf = buf & " AND B.DENKU_CD <> '590' " & vbCrLf
                If .JigyouCd <> "" Then
                    buf = buf & " AND H.JIGYOU_CD = '" & QuoteSql(.JigyouCd) & "' " & vbCrLf
                End If
                buf = buf & " AND H.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ) AS BB ON BB.TOKSK_CD = TK.TOKSK_CD" & vbCrLf
                buf = buf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M32_TOKSK AS TK_SEQ ON TK_SEQ.TOKSK_CD = TK.SEQSK_CD AND TK_SEQ.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = BB.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
            ElseIf .ReportFormat = TyohyoKind.ProductSummary Then
                buf = buf & " M52_HIN AS HN " & vbCrLf
                buf = buf & "LEFT JOIN(" & vbCrLf
                buf = buf & "SELECT H.KAISYA_CD,H.TOKSK_CD,H.JIGYOU_CD,B.DENKU_CD,B.ZEIOFF,B.INSU,B.JUR,B.HIN_CD,H.TAN_CD,B.GEN_ZEIOFF FROM D11_URI_HD AS H " & vbCrLf
                buf = buf & " LEFT JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " WHERE " & vbCrLf
                buf = buf & " H.KEIJO_FL = 1 " & vbCrLf
                If .KikanFr2 <> "        " Then
                    buf = buf & " AND H.DEN_YMD >= '" & QuoteSql(.KikanFr2) & "' " & vbCrLf
                End If
                If .KikanTo2 <> "        " Then
                    buf = buf & " AND H.DEN_YMD <= '" & QuoteSql(.KikanTo2) & "' " & vbCrLf
                End If
                buf = buf & " AND B.DENKU_CD <> '590' " & vbCrLf
                If .JigyouCd <> "" Then
                    buf = buf & " AND H.JIGYOU_CD = '" & QuoteSql(.JigyouCd) & "' " & vbCrLf
                End If
                buf = buf & " AND H.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ) AS BB ON BB.HIN_CD = HN.HIN_CD" & vbCrLf
                buf = buf & "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = BB.TOKSK_CD AND TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = BB.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
            ElseIf .ReportFormat = TyohyoKind.ProductBanner Then
                If m_Joken.HinBnrSelect = ProductGroup.HinBnr1 Then
                    buf = buf & " M51_HIN_BNR AS HNB1 " & vbCrLf
                    buf = buf & "LEFT JOIN M52_HIN AS HN ON HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr2 Then
                    buf = buf & " M51_HIN_BNR AS HNB2 " & vbCrLf
                    buf = buf & "LEFT JOIN M52_HIN AS HN ON HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr3 Then
                    buf = buf & " M51_HIN_BNR AS HNB3 " & vbCrLf
                    buf = buf & "LEFT JOIN M52_HIN AS HN ON HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr4 Then
                    buf = buf & " M51_HIN_BNR AS HNB4 " & vbCrLf
                    buf = buf & "LEFT JOIN M52_HIN AS HN ON HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr5 Then
                    buf = buf & " M51_HIN_BNR AS HNB5 " & vbCrLf
                    buf = buf & "LEFT JOIN M52_HIN AS HN ON HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                Else
                    buf = buf & " M51_HIN_BNR AS HNB6 " & vbCrLf
                    buf = buf & "LEFT JOIN M52_HIN AS HN ON HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                End If
                ' This second-period BB differs from the first only in its period bounds. A group
                ' therefore carries identical keys in both halves.
                buf = buf & "LEFT JOIN(" & vbCrLf
                buf = buf & "SELECT H.KAISYA_CD,H.TOKSK_CD,H.JIGYOU_CD,B.DENKU_CD,B.ZEIOFF,B.INSU,B.JUR,B.HIN_CD,H.TAN_CD,B.GEN_ZEIOFF FROM D11_URI_HD AS H " & vbCrLf
                buf = buf & " LEFT JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " WHERE " & vbCrLf
                buf = buf & " H.KEIJO_FL = 1 " & vbCrLf
                If .KikanFr2 <> "        " Then
                    buf = buf & " AND H.DEN_YMD >= '" & QuoteSql(.KikanFr2) & "' " & vbCrLf
                End If
                If .KikanTo2 <> "        " Then
                    buf = buf & " AND H.DEN_YMD <= '" & QuoteSql(.KikanTo2) & "' " & vbCrLf
                End If
                buf = buf & " AND B.DENKU_CD <> '590' " & vbCrLf
                If .JigyouCd <> "" Then
                    buf = buf & " AND H.JIGYOU_CD = '" & QuoteSql(.JigyouCd) & "' " & vbCrLf
                End If
                buf = buf & " AND H.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ) AS BB ON BB.HIN_CD = HN.HIN_CD" & vbCrLf
                buf = buf & "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = BB.TOKSK_CD AND TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = BB.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
            ElseIf .ReportFormat = TyohyoKind.Tanto Then
                buf = buf & " M29_TANTO AS TN " & vbCrLf
                buf = buf & "LEFT JOIN(" & vbCrLf
                buf = buf & "SELECT H.KAISYA_CD,H.TOKSK_CD,H.JIGYOU_CD,B.DENKU_CD,B.ZEIOFF,B.INSU,B.JUR,B.HIN_CD,H.TAN_CD,B.GEN_ZEIOFF FROM D11_URI_HD AS H " & vbCrLf
                buf = buf & " LEFT JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " WHERE " & vbCrLf
                buf = buf & " H.KEIJO_FL = 1 " & vbCrLf
                If .KikanFr2 <> "        " Then
                    buf = buf & " AND H.DEN_YMD >= '" & QuoteSql(.KikanFr2) & "' " & vbCrLf
                End If
                If .KikanTo2 <> "        " Then
                    buf = buf & " AND H.DEN_YMD <= '" & QuoteSql(.KikanTo2) & "' " & vbCrLf
                End If
                buf = buf & " AND B.DENKU_CD <> '590' " & vbCrLf
                If .JigyouCd <> "" Then
                    buf = buf & " AND H.JIGYOU_CD = '" & QuoteSql(.JigyouCd) & "' " & vbCrLf
                End If
                buf = buf & " AND H.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ) AS BB ON BB.TAN_CD = TN.TAN_CD" & vbCrLf
                buf = buf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = BB.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
            ' For the paired formats this function writes the same text as MakeSql_JoinTbl_Uri_1.
            ' Their second period is applied in FncSelectTbl_2's WHERE, not here.
            ElseIf .ReportFormat = TyohyoKind.HinBnrHin Then

                buf = buf & " D11_URI_HD AS H "
                buf = buf & "LEFT JOIN D12_URI_BD AS BB ON BB.DATA_NO = H.DATA_NO AND BB.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' AND BB.DENKU_CD <> '590' " & vbCrLf
                buf = buf & "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                '品分類
                If m_Joken.HinBnrSelect = ProductGroup.HinBnr1 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB1 ON HNB1.HIN_BNR_KBN = '1' AND HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr2 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB2 ON HNB2.HIN_BNR_KBN = '2' AND HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr3 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB3 ON HNB3.HIN_BNR_KBN = '3' AND HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr4 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB4 ON HNB4.HIN_BNR_KBN = '4' AND HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr5 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB5 ON HNB5.HIN_BNR_KBN = '5' AND HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                Else
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB6 ON HNB6.HIN_BNR_KBN = '6' AND HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                End If

            ElseIf .ReportFormat = TyohyoKind.TanSeq Then

                buf = buf & " D11_URI_HD AS H "
                buf = buf & "LEFT JOIN D12_URI_BD AS BB ON BB.DATA_NO = H.DATA_NO AND BB.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' AND BB.DENKU_CD <> '590' " & vbCrLf
                buf = buf & "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                buf = buf & "LEFT JOIN M32_TOKSK AS TK_SEQ ON TK_SEQ.TOKSK_CD = TK.SEQSK_CD AND TK_SEQ.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "

            ElseIf .ReportFormat = TyohyoKind.TanToksk Then

                buf = buf & " D11_URI_HD AS H "
                buf = buf & "LEFT JOIN D12_URI_BD AS BB ON BB.DATA_NO = H.DATA_NO AND BB.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' AND BB.DENKU_CD <> '590' " & vbCrLf
                buf = buf & "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "

            ElseIf .ReportFormat = TyohyoKind.TanHinBnr Then
                '担当品分類
                buf = buf & " D11_URI_HD AS H "
                buf = buf & "LEFT JOIN D12_URI_BD AS BB ON BB.DATA_NO = H.DATA_NO AND BB.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' AND BB.DENKU_CD <> '590' " & vbCrLf
                buf = buf & "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "

                '品分類
                If m_Joken.HinBnrSelect = ProductGroup.HinBnr1 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB1 ON HNB1.HIN_BNR_KBN = '1' AND HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr2 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB2 ON HNB2.HIN_BNR_KBN = '2' AND HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr3 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB3 ON HNB3.HIN_BNR_KBN = '3' AND HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr4 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB4 ON HNB4.HIN_BNR_KBN = '4' AND HNB4.HIN_BNR_CD = HN.HIN_BNR_CD4 AND HNB4.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr5 Then
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB5 ON HNB5.HIN_BNR_KBN = '5' AND HNB5.HIN_BNR_CD = HN.HIN_BNR_CD5 AND HNB5.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                Else
                    buf = buf & "LEFT JOIN M51_HIN_BNR AS HNB6 ON HNB6.HIN_BNR_KBN = '6' AND HNB6.HIN_BNR_CD = HN.HIN_BNR_CD6 AND HNB6.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                End If

            ElseIf .ReportFormat = TyohyoKind.TanHin Then

                buf = buf & " D11_URI_HD AS H "
                buf = buf & "LEFT JOIN D12_URI_BD AS BB ON BB.DATA_NO = H.DATA_NO AND BB.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' AND BB.DENKU_CD <> '590' " & vbCrLf
                buf = buf & "LEFT JOIN M32_TOKSK AS TK ON TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M52_HIN AS HN ON HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON  DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON JI.JIGYOU_CD = H.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' "

            ' TokHin's subquery takes KikanFr2 and KikanTo2, like the other customer-driven
            ' branches of this function.
            ElseIf .ReportFormat = TyohyoKind.TokHin Then
                buf = buf & " M32_TOKSK AS TK " & vbCrLf
                buf = buf & " LEFT JOIN(" & vbCrLf
                buf = buf & " SELECT H.KAISYA_CD,H.TOKSK_CD,H.JIGYOU_CD,B.DENKU_CD,B.ZEIOFF,B.INSU,B.JUR,B.HIN_CD,H.TAN_CD,B.GEN_ZEIOFF FROM D11_URI_HD AS H " & vbCrLf
                buf = buf & " LEFT JOIN D12_URI_BD AS B ON B.DATA_NO = H.DATA_NO AND B.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & " WHERE " & vbCrLf
                buf = buf & " H.KEIJO_FL = 1 " & vbCrLf
                If .KikanFr2 <> "        " Then
                    buf = buf & " AND H.DEN_YMD >= '" & QuoteSql(.KikanFr2) & "' " & vbCrLf
                End If
                If .KikanTo2 <> "        " Then
                    buf = buf & " AND H.DEN_YMD <= '" & QuoteSql(.KikanTo2) & "' " & vbCrLf
                End If
                buf = buf & " AND B.DENKU_CD <> '590' " & vbCrLf
                If .JigyouCd <> "" Then
                    buf = buf & " AND H.JIGYOU_CD = '" & QuoteSql(.JigyouCd) & "' " & vbCrLf
                End If
                buf = buf & " AND H.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' ) AS BB ON BB.TOKSK_CD = TK.TOKSK_CD" & vbCrLf
                buf = buf & " LEFT JOIN M52_HIN AS HN ON  HN.HIN_CD = BB.HIN_CD AND HN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN C06_DENKU AS DN ON   DN.DENKU_CD = BB.DENKU_CD AND DN.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
                buf = buf & "LEFT JOIN M20_JIGYOUSYO AS JI ON  JI.JIGYOU_CD = BB.JIGYOU_CD AND JI.KAISYA_CD = '" & QuoteSql(gstrKaiCd) & "' " & vbCrLf
            End If

            If buf <> "" Then
                buf = buf & vbCrLf
            End If
        End With
        PO_Sql = PO_Sql & buf
        Return PO_Sql

    End Function

    ''' <summary>
    '''Sql文のWhere句のみを行う
    ''' </summary>
    ''' <param name="PI_Joken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeJokenSQL(ByRef PI_Joken As Joken) As String

        '抽出条件
        Dim strSQL As New System.Text.StringBuilder
        ' Every fragment built here ends in "AND ", because callers put it straight after "WHERE "
        ' and always follow it with a final KAISYA_CD condition. A new fragment without the
        ' trailing AND would run into that condition.
        With m_Joken
            ' JigyouCd is applied here only for the paired formats, because H is visible in their
            ' outer WHERE. The master-driven formats filter it inside BB. For TanToksk with
            ' JigyouCd 01, TitleCdFr A and TitleCdFr2 100, the fragments come out as H.JIGYOU_CD =
            ' '01' AND, then TK.TOKSK_CD >= '100' AND, then TN.TAN_CD >= 'A' AND. That order
            ' follows the blocks of this function, not the order of the keys.
            If .ReportFormat = TyohyoKind.HinBnrHin Or _
            .ReportFormat = TyohyoKind.TanHin Or _
            .ReportFormat = TyohyoKind.TanHinBnr Or _
            .ReportFormat = TyohyoKind.TanSeq Or _
            .ReportFormat = TyohyoKind.TanToksk Then
                '事業所
                If m_Joken.JigyouCd <> "" Then
                    strSQL.AppendLine("H.JIGYOU_CD = '" & QuoteSql(m_Joken.JigyouCd) & "' AND ")
                End If
            End If
            ' TitleCdFr and TitleCdTo bound the first grouping key, and TitleCdFr2 and TitleCdTo2
            ' bound the second. TanToksk, for example, takes its salesperson range from TitleCdFr
            ' and its customer range from TitleCdFr2. An empty bound leaves that side open, and
            ' both bounds are inclusive.
            If .ReportFormat = TyohyoKind.Toksk Or .ReportFormat = TyohyoKind.TokHin Then
                ' For Toksk and TokHin the first range bounds the customer master code. TitleCdFr
                ' 100 and TitleCdTo 199 give TK.TOKSK_CD >= '100' AND TK.TOKSK_CD <= '199' AND,
                ' and the caller then appends its company condition.
                If .TitleCdFr <> "" Then
                    strSQL.AppendLine("TK.TOKSK_CD >= '" & QuoteSql(.TitleCdFr) & "' AND ")
                End If
                If .TitleCdTo <> "" Then
                    strSQL.AppendLine("TK.TOKSK_CD <= '" & QuoteSql(.TitleCdTo) & "' AND ")
                End If
            ' The range applies to SEQSK_CD, the grouping key, not to each customer's own code.
            ElseIf .ReportFormat = TyohyoKind.SequentialSummary Then
                If .TitleCdFr <> "" Then
                    strSQL.AppendLine("TK.SEQSK_CD >= '" & QuoteSql(.TitleCdFr) & "' AND ")
                End If
                If .TitleCdTo <> "" Then
                    strSQL.AppendLine("TK.SEQSK_CD <= '" & QuoteSql(.TitleCdTo) & "' AND ")
                End If
            ElseIf .ReportFormat = TyohyoKind.TanToksk Then
                If .TitleCdFr2 <> "" Then
                    strSQL.AppendLine("TK.TOKSK_CD >= '" & QuoteSql(.TitleCdFr2) & "' AND ")
                End If
                If .TitleCdTo2 <> "" Then
                    strSQL.AppendLine("TK.TOKSK_CD <= '" & QuoteSql(.TitleCdTo2) & "' AND ")
                End If
            ' TanSeq bounds its second key, SEQSK_CD, with the second range, and its salesperson
            ' with the first range in the Tanto block below.
            ElseIf .ReportFormat = TyohyoKind.TanSeq Then
                If .TitleCdFr2 <> "" Then
                    strSQL.AppendLine("TK.SEQSK_CD >= '" & QuoteSql(.TitleCdFr2) & "' AND ")
                End If
                If .TitleCdTo2 <> "" Then
                    strSQL.AppendLine("TK.SEQSK_CD <= '" & QuoteSql(.TitleCdTo2) & "' AND ")
                End If
            End If

            ' ProductSummary bounds HN.HIN_CD with the first range. The paired product formats use
            ' the second range for the same column.
            If .ReportFormat = TyohyoKind.ProductSummary Then
                If .TitleCdFr <> "" Then
                    strSQL.AppendLine("HN.HIN_CD >= '" & QuoteSql(.TitleCdFr) & "' AND ")
                End If
                If .TitleCdTo <> "" Then
                    strSQL.AppendLine("HN.HIN_CD <= '" & QuoteSql(.TitleCdTo) & "' AND ")
                End If
            ' TokHin takes its product range from the second pair, after taking its customer range
            ' from the first pair above.
            ElseIf .ReportFormat = TyohyoKind.HinBnrHin Or _
                .ReportFormat = TyohyoKind.TanHin Or _
                .ReportFormat = TyohyoKind.TokHin Then
                If .TitleCdFr2 <> "" Then
                    strSQL.AppendLine("HN.HIN_CD >= '" & QuoteSql(.TitleCdFr2) & "' AND ")
                End If
                If .TitleCdTo2 <> "" Then
                    strSQL.AppendLine("HN.HIN_CD <= '" & QuoteSql(.TitleCdTo2) & "' AND ")
                End If
            End If

            If .ReportFormat = TyohyoKind.Tanto Or
                .ReportFormat = TyohyoKind.TanHin Or
                .ReportFormat = TyohyoKind.TanHinBnr Or
                .ReportFormat = TyohyoKind.TanSeq Or
                .ReportFormat = TyohyoKind.TanToksk Then
                ' In the paired formats TN is LEFT JOINed, so setting a bound also drops headers
                ' with no matching M29_TANTO row, since their TN.TAN_CD is NULL.
                If .TitleCdFr <> "" Then
                    strSQL.AppendLine("TN.TAN_CD >= '" & QuoteSql(.TitleCdFr) & "' AND ")
                End If
                If .TitleCdTo <> "" Then
                    strSQL.AppendLine("TN.TAN_CD <= '" & QuoteSql(.TitleCdTo) & "' AND ")
                End If
            End If

            '↓　試験環境バグ修正
            If .ReportFormat = TyohyoKind.ProductBanner Or .ReportFormat = TyohyoKind.HinBnrHin Then
                ' For ProductBanner and HinBnrHin, the range is applied to the product's
                ' HIN_BNR_CDn at the chosen level. In ProductBanner, a group with no products has
                ' a NULL HN code, so it disappears once a bound is set.
                If m_Joken.HinBnrSelect = ProductGroup.HinBnr1 Then
                    If .TitleCdFr <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD1 >= '" & QuoteSql(.TitleCdFr) & "' AND ")
                    End If
                    If .TitleCdTo <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD1 <= '" & QuoteSql(.TitleCdTo) & "' AND ")
                    End If
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr2 Then
                    If .TitleCdFr <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD2 >= '" & QuoteSql(.TitleCdFr) & "' AND ")
                    End If
                    If .TitleCdTo <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD2 <= '" & QuoteSql(.TitleCdTo) & "' AND ")
                    End If
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr3 Then
                    If .TitleCdFr <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD3 >= '" & QuoteSql(.TitleCdFr) & "' AND ")
                    End If
                    If .TitleCdTo <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD3 <= '" & QuoteSql(.TitleCdTo) & "' AND ")
                    End If
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr4 Then
                    If .TitleCdFr <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD4 >= '" & QuoteSql(.TitleCdFr) & "' AND ")
                    End If
                    If .TitleCdTo <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD4 <= '" & QuoteSql(.TitleCdTo) & "' AND ")
                    End If
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr5 Then
                    If .TitleCdFr <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD5 >= '" & QuoteSql(.TitleCdFr) & "' AND ")
                    End If
                    If .TitleCdTo <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD5 <= '" & QuoteSql(.TitleCdTo) & "' AND ")
                    End If
                Else
                    If .TitleCdFr <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD6 >= '" & QuoteSql(.TitleCdFr) & "' AND ")
                    End If
                    If .TitleCdTo <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD6 <= '" & QuoteSql(.TitleCdTo) & "' AND ")
                    End If
                End If
            ' TanHinBnr bounds the group code with the second range, because its first key, the
            ' salesperson, already takes the first range in the Tanto block above.
            ElseIf .ReportFormat = TyohyoKind.TanHinBnr Then
                If m_Joken.HinBnrSelect = ProductGroup.HinBnr1 Then
                    If .TitleCdFr2 <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD1 >= '" & QuoteSql(.TitleCdFr2) & "' AND ")
                    End If
                    If .TitleCdTo2 <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD1 <= '" & QuoteSql(.TitleCdTo2) & "' AND ")
                    End If
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr2 Then
                    If .TitleCdFr2 <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD2 >= '" & QuoteSql(.TitleCdFr2) & "' AND ")
                    End If
                    If .TitleCdTo2 <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD2 <= '" & QuoteSql(.TitleCdTo2) & "' AND ")
                    End If
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr3 Then
                    If .TitleCdFr2 <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD3 >= '" & QuoteSql(.TitleCdFr2) & "' AND ")
                    End If
                    If .TitleCdTo2 <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD3 <= '" & QuoteSql(.TitleCdTo2) & "' AND ")
                    End If
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr4 Then
                    If .TitleCdFr2 <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD4 >= '" & QuoteSql(.TitleCdFr2) & "' AND ")
                    End If
                    If .TitleCdTo2 <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD4 <= '" & QuoteSql(.TitleCdTo2) & "' AND ")
                    End If
                ElseIf m_Joken.HinBnrSelect = ProductGroup.HinBnr5 Then
                    If .TitleCdFr2 <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD5 >= '" & QuoteSql(.TitleCdFr2) & "' AND ")
                    End If
                    If .TitleCdTo2 <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD5 <= '" & QuoteSql(.TitleCdTo2) & "' AND ")
                    End If
                Else
                    If .TitleCdFr2 <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD6 >= '" & QuoteSql(.TitleCdFr2) & "' AND ")
                    End If
                    If .TitleCdTo2 <> "" Then
                        strSQL.AppendLine("HN.HIN_BNR_CD6 <= '" & QuoteSql(.TitleCdTo2) & "' AND ")
                    End If
                End If
            End If
        End With
        ' When no option is set the result is "", and the caller's text reads WHERE followed
        ' directly by its company condition.
        Return strSQL.ToString

    End Function

    ''' <summary>
    ''' SQL文字列リテラルに埋め込む値の単一引用符をエスケープする
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function QuoteSql(ByVal value As String) As String
        ' Nothing is handed back unchanged. VB's & operator treats it as "", so the caller ends up
        ' writing ''.
        If value Is Nothing Then
            Return value
        End If
        ' Doubling single quotes keeps a value inside its quoted SQL literal: A'B becomes A''B.
        ' This is only valid for values placed between single quotes.
        Return value.Replace("'", "''")
    End Function
End Module
