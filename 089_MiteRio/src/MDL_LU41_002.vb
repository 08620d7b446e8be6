''' <summary>
''' Builds the data for a ranked sales table grouped by customer, billing customer, item, item
''' class, staff, section or office. Each row gets its current-period and prior-period sums, share,
''' cumulative share and year-over-year ratio, followed by an その他 row and a 合計 row. GetData_Juni
''' runs the per-group query from SubMakeSql and the single prior-period total from
''' SubMakeSqlZennenAll, then passes the first table and that total to SetOtherValue. The SQL
''' builders write fixed text containing ##-prefixed placeholders and then swap them with
''' StringBuilder.Replace according to m_Joken.Syukei. All methods read the shared m_Joken settings
''' and gstrKaiCd, report progress and cancellation through m_frmSyori, and return 0 on success or
''' -255 with a message in PO_ErrMsg.
''' </summary>
Module MDL_LU41_002

    ''' <summary>
    ''' 順位を求めるためのデータを取得
    ''' </summary>
    ''' <param name="PO_ds">取得結果</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Public Function GetData_Juni(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless every step below completes, so any Exit Try, cancel or caught
        ' exception returns -255 with PO_ErrMsg filled in.
        Dim L_Rtn As Integer = -255

        Dim L_TotalZen As Decimal = Nothing
        Try

            ' Cleared first so that a successful run returns an empty message.
            PO_ErrMsg = ""

            ' Resets the progress display on m_frmSyori before the queries run; the same form
            ' supplies the CancelClicked flag checked later.
            m_frmSyori.SetBarValue(1, 0, 0)
            'データ取得と格納先データセットのレイアウトを決める

            '順位表データ
            If gcnnMain.ExecuteAdapter(SubMakeSql(), PO_ds, "") < 0 Then
                ' Reached when ExecuteAdapter returns a negative value for the ranking query;
                ' those rows are filled into PO_ds with an empty table name and are later read
                ' back as Tables(0).
                PO_ErrMsg = "順位表データの読み込みに失敗しました"
                Exit Try
            End If
            '前年データ
            If gcnnMain.ExecuteAdapter(SubMakeSqlZennenAll(), PO_ds, "ZenNen") < 0 Then
                ' The prior-period grand total is loaded into a separate table named ZenNen, so it
                ' can be read by name and then dropped below.
                PO_ErrMsg = "前年全データの読み込みに失敗しました"
                Exit Try
            End If

            ' Defaults to 0 when ZenNen has no rows; the total query has no GROUP BY and wraps its
            ' sum in IsNull, so it normally returns exactly one row.
            L_TotalZen = 0
            If PO_ds.Tables("ZenNen").Rows.Count > 0 Then
                ' ZEN_ALL covers every group in the prior period, including groups later trimmed
                ' into その他, which is why SetOtherValue subtracts the shown rows from it.
                L_TotalZen = PO_ds.Tables("ZenNen").Rows(0).Item("ZEN_ALL")
            End If
            ' Drops the ZenNen table once its value is copied, so the code expects it at index 1,
            ' just after the ranking table, which stays at index 0 for the steps below and for the
            ' caller.
            PO_ds.Tables.RemoveAt(1)

            ' A progress tick followed by DoEvents lets the form handle a cancel click between the
            ' queries and the per-row work.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            ' SetOtherValue runs only when the ranking query returned rows, so an empty result
            ' gets no その他 or 合計 rows and still returns 0.
            If PO_ds.Tables(0).Rows.Count > 0 Then
                ' SetOtherValue shows its own message box in its Finally block, so here the method
                ' only leaves with -255 and the message it set.
                If SetOtherValue(PO_ds.Tables(0), L_TotalZen, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            L_Rtn = 0
        Catch ex As Exception
            ' A StackTrace created inside the Catch has this method as frame 0, so the message
            ' ends with this module's type name and the method name.
            Dim objST As New StackTrace()
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                                objST.GetFrame(0).GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
                                objST.GetFrame(0).GetMethod().Name
        End Try
        Return L_Rtn
    End Function
    ''' <summary>
    ''' その他、順位、成績比、累計比等を追加する
    ''' </summary>
    ''' <param name="PO_dt">追加先データテーブル</param>
    ''' <param name="PI_TotalZen">前年総合計</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Private Function SetOtherValue(ByRef PO_dt As DataTable, ByVal PI_TotalZen As Decimal, ByRef PO_ErrMsg As String) As Integer

        ' Stays -255 unless the whole loop and both summary rows finish; a cancel or exception
        ' leaves it unchanged.
        Dim L_Rtn As Integer = -255
        Dim L_TotalKoumoku As Decimal = Nothing
        Dim L_TotalHojo As Decimal = Nothing
        ' Counts the trimmed rows; it stays 0 when no trimming happens, and the その他 row then reads
        ' "0件" with zero amounts.
        Dim L_intSonoTa As Integer = Nothing
        Dim L_Sono_Sel As Decimal = Nothing
        Dim L_Sono_Zen As Decimal = Nothing
        Dim L_Sono_Hojo As Decimal = Nothing

        Try

            Dim L_WorkRuikei As Decimal = Nothing
            Dim L_WorkKoumoku As Decimal = Nothing

            ' Totals are taken over all rows before trimming, so shares of the kept rows are
            ' relative to the full set. With KOUMOKU_SEL 600, 300 and 100 and a top count of 2,
            ' the total is still 1000 after the 100 row is removed.
            L_TotalKoumoku = 0
            L_TotalHojo = 0
            For cntRow As Integer = 0 To PO_dt.Rows.Count - 1
                L_TotalKoumoku += CDec(PO_dt.Rows(cntRow).Item("KOUMOKU_SEL"))
                L_TotalHojo += CDec(PO_dt.Rows(cntRow).Item("KOUMOKU_HOJO"))
            Next

            ' A TopKensu of 0 means no limit; nothing is trimmed and the その他 row still gets
            ' appended with zeros.
            If m_Joken.SubJokenJuni.TopKensu <> 0 Then
                If PO_dt.Rows.Count > m_Joken.SubJokenJuni.TopKensu Then
                    '行数がTOP件数を超えている場合にその他の処理をおこなう
                    L_intSonoTa = PO_dt.Rows.Count - m_Joken.SubJokenJuni.TopKensu

                    ' Walks backward from the last index so each RemoveAt leaves the lower indexes
                    ' unchanged. With 12 rows and TopKensu 10, indexes 11 and 10 are summed into
                    ' その他 and removed, leaving 0 to 9. Which rows count as the top depends on the
                    ' SQL ORDER BY chosen by SortCd.
                    For cntRow As Integer = PO_dt.Rows.Count - 1 To m_Joken.SubJokenJuni.TopKensu Step -1
                        '金額と粗利額を足し上げてから行を削除する
                        L_Sono_Sel += CDec(PO_dt.Rows(cntRow).Item("KOUMOKU_SEL"))
                        L_Sono_Hojo += CDec(PO_dt.Rows(cntRow).Item("KOUMOKU_HOJO"))
                        PO_dt.Rows.RemoveAt(cntRow)
                    Next
                End If
            End If

            ' Starts from the prior-period grand total, and each kept row's KOUMOKU_ZEN is
            ' subtracted in the loop. With a total of 900 and kept rows of 500 and 250, その他 gets
            ' 150.
            L_Sono_Zen = PI_TotalZen

            ' Sizes the progress display to the rows left after trimming, matching the one CountUp
            ' per row in the loop below.
            m_frmSyori.SetBarValue(PO_dt.Rows.Count - 1, 0, 0)

            For cntRow As Integer = 0 To PO_dt.Rows.Count - 1
                'TOP件数分・・・
                PO_dt.Rows(cntRow).Item("JUNI") = cntRow + 1

                ' Guards the division below; when the sum of KOUMOKU_SEL is zero, the share is
                ' left blank.
                If L_TotalKoumoku = 0 Then
                    PO_dt.Rows(cntRow).Item("KOUSEIHI") = ""
                Else
                    ' Share is the row value over the pre-trim total times 100, e.g. 600 / 1000 *
                    ' 100 = 60. The result goes through COM07_RoundDecimal and is then formatted
                    ' with one decimal and a % sign.
                    L_WorkKoumoku = CDec(PO_dt.Rows(cntRow).Item("KOUMOKU_SEL")) / L_TotalKoumoku * 100
                    L_WorkKoumoku = COM07_RoundDecimal(L_WorkKoumoku, 1, Com07_RoundKbn.UpDown, False)
                    PO_dt.Rows(cntRow).Item("KOUSEIHI") = Format(L_WorkKoumoku, "#,##0.0") & "%"
                End If

                ' Running total of the rounded shares. For 600, 300 and 100 out of 1000 it reads
                ' 60, 90 and then 100.
                L_WorkRuikei = L_WorkRuikei + L_WorkKoumoku
                ' Concatenated directly with "%" rather than through Format, so its digits are
                ' whatever the Decimal sum prints.
                PO_dt.Rows(cntRow).Item("RUIKEIHI") = L_WorkRuikei & "%"


                ' A zero prior-period value would divide by zero, so the growth rate is left blank
                ' for groups that had nothing before.
                If CDec(PO_dt.Rows(cntRow).Item("KOUMOKU_ZEN")) = 0 Then
                    PO_dt.Rows(cntRow).Item("NOBIRITU") = ""
                Else
                    ' Growth rate is the current value over the prior value times 100, e.g. 600 /
                    ' 480 * 100 = 125, shown as "125.0%".
                    L_WorkKoumoku = (CDec(PO_dt.Rows(cntRow).Item("KOUMOKU_SEL")) / CDec(PO_dt.Rows(cntRow).Item("KOUMOKU_ZEN"))) * 100
                    L_WorkKoumoku = COM07_RoundDecimal(L_WorkKoumoku, 1, Com07_RoundKbn.UpDown, False)
                    PO_dt.Rows(cntRow).Item("NOBIRITU") = Format(L_WorkKoumoku, "#,##0.0") & "%"
                End If

                '先年全て合計から上位トップ金額を減じている
                L_Sono_Zen = L_Sono_Zen - CDec(PO_dt.Rows(cntRow).Item("KOUMOKU_ZEN"))
                ' Each row advances the progress display and yields to the form. A cancel exits
                ' with -255, leaving rows partly filled and no summary rows added.
                m_frmSyori.CountUp(1)
                Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            ' Values are positional and must follow the SQL column order: JUNI, GRP_CD, GRP_RM,
            ' KIKAKU, KOUMOKU_SEL, KOUSEIHI, RUIKEIHI, NOBIRITU, KOUMOKU_ZEN, KOUMOKU_HOJO. The
            ' share of その他 is 100 minus the last cumulative share, e.g. 100 − 90 = 10 when the 100
            ' row was trimmed, and its cumulative column is fixed at "100.0%".
            PO_dt.Rows.Add(Nothing, "その他", Format(L_intSonoTa, "#,##0") & "件", "", _
                                                          L_Sono_Sel, 100 - L_WorkRuikei & "%", _
                                                          "100.0%", "", _
                                                          L_Sono_Zen, L_Sono_Hojo)

            ' The 合計 row uses the pre-trim sums and the prior-period grand total, so it equals the
            ' kept rows plus その他.
            PO_dt.Rows.Add(Nothing, "合計", "", "", _
                                            L_TotalKoumoku, "", _
                                            "", "", _
                                            PI_TotalZen, L_TotalHojo)


            L_Rtn = 0
        Catch ex As Exception
            Dim objST As New StackTrace()
            ' Frame 0 of a StackTrace built here is this method, so the message names this module
            ' and SetOtherValue.
            PO_ErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                                objST.GetFrame(0).GetMethod().ReflectedType.ToString & ControlChars.CrLf & _
                                objST.GetFrame(0).GetMethod().Name
        Finally
            ' Any non-empty message, whether from a cancel or from an exception, is shown here, so
            ' the caller does not show it again.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "売上分析表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return L_Rtn
    End Function
    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープする
    ''' </summary>
    Private Function SqlStr(ByVal PI_Value As String) As String
        ' Doubles each single quote so a value can sit inside a quoted SQL literal, e.g. AB'C
        ' becomes AB''C.
        Return Replace(PI_Value, "'", "''")
    End Function
    ''' <summary>
    ''' （その他を求めるためのテーブル結合のみのデータを取得するSQL文）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SubMakeSql2() As String
        ' Builds a variant of the ranking query that starts from the current-period aggregate and
        ' joins the name master afterwards, instead of starting from the master table.
        Dim L_sql As New Text.StringBuilder
        Dim L_Join As String

        L_sql.Length = 0
        With m_Joken
            ' With Jogai_0 set, the master is inner-joined, so only groups that have
            ' current-period rows remain. Otherwise a RIGHT JOIN keeps every master row for the
            ' company, and its sums become 0 through IsNull.
            If .SubJokenJuni.Jogai_0 = True Then
                L_Join = " INNER JOIN "
            Else
                L_Join = " RIGHT JOIN "
            End If

            ' The dummy JUNI, KOUSEIHI, RUIKEIHI and NOBIRITU columns exist only so SetOtherValue
            ' has string and number slots to fill.
            L_sql.AppendLine("SELECT ")
            L_sql.AppendLine(" 0 AS JUNI, ")
            L_sql.AppendLine(" ##コード AS GRP_CD, ")
            L_sql.AppendLine(" ##略名 AS GRP_RM, ")
            L_sql.AppendLine(" ##規格 AS KIKAKU, ")
            L_sql.AppendLine(" IsNull(TOUNEN.KOUMOKU_SEL, 0) AS KOUMOKU_SEL, ")
            L_sql.AppendLine(" '' AS KOUSEIHI, ")                           '構成比用ダミー
            L_sql.AppendLine(" '' AS RUIKEIHI, ")                           '累計比用ダミー
            L_sql.AppendLine(" '' AS NOBIRITU, ")                           '伸び率用ダミー
            L_sql.AppendLine(" IsNull(ZENNEN.KOUMOKU_SEL, 0) AS KOUMOKU_ZEN, ")
            L_sql.AppendLine(" IsNull(TOUNEN.KOUMOKU_HOJO, 0) AS KOUMOKU_HOJO ")
            L_sql.AppendLine(" FROM ")

            ' Pass 0 emits the current-period subquery TOUNEN and pass 1 the prior-period subquery
            ' ZENNEN; both passes share the same text except for the date range and the closing
            ' alias.
            For cntTable As Integer = 0 To 1
                If cntTable = 0 Then
                    L_sql.AppendLine("(SELECT ")
                Else
                    L_sql.AppendLine("LEFT JOIN (SELECT ")
                End If

                L_sql.AppendLine(" ##Keyコード AS GRP_CD, ")
                ' KOUMOKU_SEL is the ranking measure and KOUMOKU_HOJO the secondary figure. When
                ' Koumoku is Uri, HOJO is the ZEIOFF sum minus the GEN_ZEIOFF sum; for the other
                ' choices HOJO is the ZEIOFF sum.
                Select Case .SubJokenJuni.Koumoku
                    Case JuniKoumoku.Uri            '売上
                        L_sql.AppendLine(" SUM(ZEIOFF) AS KOUMOKU_SEL,")
                        L_sql.AppendLine(" (SUM(UB.ZEIOFF)-SUM(UB.GEN_ZEIOFF)) AS KOUMOKU_HOJO ")
                    Case JuniKoumoku.Ara            '粗利額
                        L_sql.AppendLine(" (SUM(UB.ZEIOFF)-SUM(UB.GEN_ZEIOFF)) AS KOUMOKU_SEL,")
                        L_sql.AppendLine(" SUM(ZEIOFF) AS KOUMOKU_HOJO ")
                    Case JuniKoumoku.Sur            ' 数量
                        L_sql.AppendLine(" SUM(INSU) AS KOUMOKU_SEL,")
                        L_sql.AppendLine(" SUM(ZEIOFF) AS KOUMOKU_HOJO ")
                    Case JuniKoumoku.Jur            '重量
                        L_sql.AppendLine(" SUM(JUR) AS KOUMOKU_SEL,")
                        L_sql.AppendLine(" SUM(ZEIOFF) AS KOUMOKU_HOJO ")
                End Select
                L_sql.AppendLine("FROM ")
                L_sql.AppendLine(" D11_URI_HD AS UH ")
                L_sql.AppendLine(" INNER JOIN D12_URI_BD AS UB ON ")
                L_sql.AppendLine(" UB.DATA_NO = UH.DATA_NO AND UB.KAISYA_CD = UH.KAISYA_CD ")
                L_sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
                ' The enum is concatenated as its numeric value, unquoted, so slip lines whose
                ' DENKU has that ZEIDEN_FL value are left out.
                L_sql.AppendLine(" DN.ZEIDEN_FL <> " & KazeiKbn.Hikazei & " AND ")
                L_sql.AppendLine(" DN.DENKU_CD = UB.DENKU_CD AND DN.KAISYA_CD = UB.KAISYA_CD ")
                L_sql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
                ' When Jisya is Nasi, customers whose TOKSK_SYUBETU equals SysTyp.Zisya are
                ' excluded from both periods.
                If .SubJokenJuni.Jisya = JisyaSyuturyoku.Nasi Then
                    L_sql.AppendLine(" TK.TOKSK_SYUBETU <> '" & SysTyp.Zisya & "' AND ")
                End If
                L_sql.AppendLine(" TK.TOKSK_CD = UH.TOKSK_CD AND TK.KAISYA_CD = UH.KAISYA_CD ")
                ' The item master is joined whenever HinBnrCd1 is set, so that a filter on
                ' HN.HIN_BNR_CD1 can refer to it.
                If m_Joken.HinBnrCd1 <> "" Then
                    L_sql.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
                    L_sql.AppendLine(" HN.HIN_CD = UB.HIN_CD AND HN.KAISYA_CD = UB.KAISYA_CD ")
                End If
                ' Every ## marker must be replaced after this loop; any marker left in the text
                ' would make the SQL invalid.
                L_sql.AppendLine(" ##売上データ追加結合テーブル")
                L_sql.AppendLine("WHERE ")
                ' Only headers whose KEIJO_FL equals KeijyoYzmZumi.Zumi, written as a number, are
                ' summed.
                L_sql.AppendLine(" UH.KEIJO_FL = " & KeijyoYzmZumi.Zumi & " AND ")

                If cntTable = 0 Then
                    ' Pass 0 uses the current period from m_Joken, and pass 1 below uses the
                    ' prior-period range held in SubJokenJuni.
                    L_sql.AppendLine(" (UH.DEN_YMD BETWEEN '" & SqlStr(.KikanFr) & "' AND '" & SqlStr(.KikanTo) & "') AND ")
                Else
                    L_sql.AppendLine(" (UH.DEN_YMD BETWEEN '" & SqlStr(.SubJokenJuni.KikanFr_Zen) & "' AND '" & SqlStr(.SubJokenJuni.KikanTo_Zen) & "') AND ")
                End If

                If .SubJokenJuni.DenJigyouCd <> "" Then
                    L_sql.AppendLine(" UH.JIGYOU_CD = '" & SqlStr(.SubJokenJuni.DenJigyouCd) & "' AND ")
                End If
                ' Each replacement for ##抜粋条件 either is empty or ends with AND, so the company
                ' condition that follows always completes the WHERE.
                L_sql.AppendLine(" ##抜粋条件")
                L_sql.AppendLine(" UH.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "'")
                L_sql.AppendLine(" GROUP BY ##グループ化コード ")

                If cntTable = 0 Then
                    L_sql.AppendLine(") AS TOUNEN ")
                Else
                    ' The prior-period subquery is left-joined on the group code, so groups with
                    ' no prior sales get 0 through IsNull.
                    L_sql.AppendLine(") AS ZENNEN ON TOUNEN.GRP_CD = ZENNEN.GRP_CD ")
                End If
            Next

            ' Replaced per Syukei with the master join that supplies the code, short name and
            ' KIKAKU columns.
            L_sql.AppendLine(" ##名称取得用マスタ結合 ")

            ' The sort decides which rows SetOtherValue keeps as the top. Best puts the largest
            ' KOUMOKU_SEL first, Worst the smallest, and Cd orders by group code.
            Select Case m_Joken.SubJokenJuni.SortCd
                Case JuniSort.Best  '上位 TOP1位が頭
                    L_sql.AppendLine("ORDER BY KOUMOKU_SEL DESC ")
                Case JuniSort.Worst '下位 WORST1位が頭
                    L_sql.AppendLine("ORDER BY KOUMOKU_SEL ASC ")
                Case JuniSort.Cd    'コード順 コード昇順
                    L_sql.AppendLine("ORDER BY GRP_CD ASC ")
            End Select
        End With
        '
        '集計対象によって異なる部分の文字列置換・・・
        '
        With m_Joken
            ' StringBuilder.Replace changes every occurrence, so each marker used in both
            ' subqueries is filled in once for both. ##コード does not match inside ##Keyコード, so the
            ' two are replaced independently.
            Select Case .Syukei
                Case SyukeiTaisyo.Toksk     '得意先
                    L_sql.Replace("##コード", "TK.TOKSK_CD")
                    L_sql.Replace("##略名", "TK.TOKSK_RM")
                    L_sql.Replace("##規格", "''")
                    L_sql.Replace("##Keyコード", "UH.TOKSK_CD")
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    L_sql.Replace("##グループ化コード", " UH.TOKSK_CD ")
                    L_sql.Replace("##名称取得用マスタ結合", L_Join & " M32_TOKSK AS TK ON " & _
                                                            " TK.TOKSK_CD = TOUNEN.GRP_CD AND " & _
                                                            "TK.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    If m_Joken.TokskBnrCd <> "" Then
                        L_sql.Replace("##抜粋条件", " TK.TOKSK_BNR_CD = '" & SqlStr(m_Joken.TokskBnrCd) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If
                Case SyukeiTaisyo.Seqsk     '請求得意先
                    L_sql.Replace("##コード", "TK_OYA.TOKSK_CD")
                    L_sql.Replace("##略名", "TK_OYA.TOKSK_RM")
                    L_sql.Replace("##規格", "''")
                    ' Billing customers group the sales by each customer's SEQSK_CD and take the
                    ' name from the customer record whose TOKSK_CD equals that code, under the
                    ' alias TK_OYA.
                    L_sql.Replace("##Keyコード", "TK.SEQSK_CD")
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    L_sql.Replace("##グループ化コード", " TK.SEQSK_CD ")
                    L_sql.Replace("##名称取得用マスタ結合", L_Join & " M32_TOKSK AS TK_OYA ON " & _
                                                            " TK_OYA.TOKSK_CD = TOUNEN.GRP_CD AND " & _
                                                            "TK_OYA.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    If m_Joken.TokskBnrCd <> "" Then
                        L_sql.Replace("##抜粋条件", " TK.TOKSK_BNR_CD = '" & SqlStr(m_Joken.TokskBnrCd) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If
                Case SyukeiTaisyo.Hin       '品番
                    L_sql.Replace("##コード", "HN.HIN_CD")
                    L_sql.Replace("##略名", "HN.HIN_RM")
                    L_sql.Replace("##規格", "HN.HIN_NM2")
                    L_sql.Replace("##Keyコード", "UB.HIN_CD")
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    L_sql.Replace("##グループ化コード", " UB.HIN_CD ")
                    L_sql.Replace("##名称取得用マスタ結合", L_Join & " M52_HIN AS HN ON " & _
                                                            " HN.HIN_CD = TOUNEN.GRP_CD AND " & _
                                                            "HN.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    If m_Joken.HinBnrCd1 <> "" Then
                        L_sql.Replace("##抜粋条件", " HN.HIN_BNR_CD1 = '" & SqlStr(m_Joken.HinBnrCd1) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If
                Case SyukeiTaisyo.HinBnr1   '品番分類1
                    L_sql.Replace("##コード", "HBN1.HIN_BNR_CD")
                    L_sql.Replace("##略名", "HBN1.HIN_BNR_NM")
                    L_sql.Replace("##規格", "''")
                    L_sql.Replace("##Keyコード", "HN.HIN_BNR_CD1")
                    ' Grouping by item class needs the item master inside each subquery, because
                    ' HIN_BNR_CD1 lives on M52_HIN rather than on the slip tables.
                    L_sql.Replace("##売上データ追加結合テーブル", " INNER JOIN M52_HIN AS HN ON " & _
                                                            " HN.HIN_CD = UB.HIN_CD AND " & _
                                                            "HN.KAISYA_CD = UB.KAISYA_CD ")
                    L_sql.Replace("##グループ化コード", " HN.HIN_BNR_CD1 ")
                    ' Only class rows with HIN_BNR_KBN '1' are joined for names.
                    L_sql.Replace("##名称取得用マスタ結合", L_Join & " M51_HIN_BNR AS HBN1 ON " & _
                                                            " HBN1.HIN_BNR_KBN = '1' AND " & _
                                                            " HBN1.HIN_BNR_CD = TOUNEN.GRP_CD AND " & _
                                                            "HBN1.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##抜粋条件", "")
                Case SyukeiTaisyo.Tanto     '担当者
                    L_sql.Replace("##コード", "TN.TAN_CD")
                    L_sql.Replace("##略名", "TN.TAN_RM")
                    L_sql.Replace("##規格", "''")
                    L_sql.Replace("##Keyコード", "UH.TAN_CD")
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    L_sql.Replace("##グループ化コード", " UH.TAN_CD ")
                    L_sql.Replace("##名称取得用マスタ結合", L_Join & " M29_TANTO AS TN ON " & _
                                                            " TN.TAN_CD = TOUNEN.GRP_CD AND " & _
                                                            "TN.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    If m_Joken.BukaCd <> "" Then
                        L_sql.Replace("##抜粋条件", " UH.BUKA_CD= '" & SqlStr(m_Joken.BukaCd) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If
                Case SyukeiTaisyo.Buka      '部課
                    L_sql.Replace("##コード", "BK.BUKA_CD")
                    L_sql.Replace("##略名", "BK.BUKA_RM")
                    L_sql.Replace("##規格", "''")
                    L_sql.Replace("##Keyコード", "UH.BUKA_CD")
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    L_sql.Replace("##グループ化コード", " UH.BUKA_CD ")
                    L_sql.Replace("##名称取得用マスタ結合", L_Join & " M28_BUKA AS BK ON " & _
                                                            " BK.BUKA_CD = TOUNEN.GRP_CD AND " & _
                                                            "BK.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    If m_Joken.JigyouCd <> "" Then
                        L_sql.Replace("##抜粋条件", " UH.JIGYOU_CD = '" & SqlStr(m_Joken.JigyouCd) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If
                Case SyukeiTaisyo.Jigyou    '事業所
                    L_sql.Replace("##コード", "JG.JIGYOU_CD")
                    L_sql.Replace("##略名", "JG.JIGYOU_RM")
                    L_sql.Replace("##規格", "''")
                    L_sql.Replace("##Keyコード", "UH.JIGYOU_CD")
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    L_sql.Replace("##グループ化コード", " UH.JIGYOU_CD ")
                    L_sql.Replace("##名称取得用マスタ結合", L_Join & " M20_JIGYOUSYO AS JG ON " & _
                                                            " JG.JIGYOU_CD = TOUNEN.GRP_CD AND " & _
                                                            "JG.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##抜粋条件", "")
            End Select
        End With
        Return L_sql.ToString
    End Function
    ''' <summary>
    ''' 順位決定のために必要なデータを取得するSQL文
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SubMakeSql() As String
        ' Builds the query actually run by GetData_Juni: the name master is the leading table, and
        ' the current and prior aggregates are left-joined to it.
        Dim L_sql As New Text.StringBuilder

        L_sql.Length = 0
        With m_Joken
            ' The column order set here is the order SetOtherValue relies on when it adds its
            ' summary rows positionally.
            L_sql.AppendLine("SELECT ")
            L_sql.AppendLine(" 0 AS JUNI, ")
            L_sql.AppendLine(" ##コード AS GRP_CD, ")
            L_sql.AppendLine(" ##略名 AS GRP_RM, ")
            L_sql.AppendLine(" ##規格 AS KIKAKU, ")
            L_sql.AppendLine(" IsNull(TOUNEN.KOUMOKU_SEL, 0) AS KOUMOKU_SEL, ")
            L_sql.AppendLine(" '' AS KOUSEIHI, ")                           '構成比用ダミー
            L_sql.AppendLine(" '' AS RUIKEIHI, ")                           '累計比用ダミー
            L_sql.AppendLine(" '' AS NOBIRITU, ")                           '伸び率用ダミー
            L_sql.AppendLine(" IsNull(ZENNEN.KOUMOKU_SEL, 0) AS KOUMOKU_ZEN, ")
            L_sql.AppendLine(" IsNull(TOUNEN.KOUMOKU_HOJO, 0) AS KOUMOKU_HOJO ")
            L_sql.AppendLine(" FROM ")
            ' Replaced per Syukei with the master table and alias that the ##コード and ##略名 columns
            ' refer to.
            L_sql.AppendLine("##メインテーブル ")
            L_sql.AppendLine("LEFT JOIN ")
            ' Pass 0 produces TOUNEN and pass 1 ZENNEN; each is closed with its own join-condition
            ' marker, which is filled in later.
            For cntTable As Integer = 0 To 1
                If cntTable = 0 Then
                    L_sql.AppendLine("(SELECT ")
                Else
                    L_sql.AppendLine("LEFT JOIN (SELECT ")
                End If

                L_sql.AppendLine(" ##Keyコード AS GRP_CD, ")
                ' KOUMOKU_SEL is what the ranking and shares use; KOUMOKU_HOJO is carried along
                ' and summed into the その他 and 合計 rows.
                Select Case .SubJokenJuni.Koumoku
                    Case JuniKoumoku.Uri            '売上
                        L_sql.AppendLine(" SUM(ZEIOFF) AS KOUMOKU_SEL,")
                        L_sql.AppendLine(" (SUM(UB.ZEIOFF)-SUM(UB.GEN_ZEIOFF)) AS KOUMOKU_HOJO ")
                    Case JuniKoumoku.Ara            '粗利額
                        L_sql.AppendLine(" (SUM(UB.ZEIOFF)-SUM(UB.GEN_ZEIOFF)) AS KOUMOKU_SEL,")
                        L_sql.AppendLine(" SUM(ZEIOFF) AS KOUMOKU_HOJO ")
                    Case JuniKoumoku.Sur            ' 数量
                        L_sql.AppendLine(" SUM(INSU) AS KOUMOKU_SEL,")
                        L_sql.AppendLine(" SUM(ZEIOFF) AS KOUMOKU_HOJO ")
                    Case JuniKoumoku.Jur            '重量
                        L_sql.AppendLine(" SUM(JUR) AS KOUMOKU_SEL,")
                        L_sql.AppendLine(" SUM(ZEIOFF) AS KOUMOKU_HOJO ")
                End Select
                L_sql.AppendLine("FROM ")
                L_sql.AppendLine(" D11_URI_HD AS UH ")
                L_sql.AppendLine(" INNER JOIN D12_URI_BD AS UB ON ")
                L_sql.AppendLine(" UB.DATA_NO = UH.DATA_NO AND UB.KAISYA_CD = UH.KAISYA_CD ")
                L_sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
                ' The enum's numeric value is written unquoted into the join condition.
                L_sql.AppendLine(" DN.ZEIDEN_FL <> " & KazeiKbn.Hikazei & " AND ")
                L_sql.AppendLine(" DN.DENKU_CD = UB.DENKU_CD AND DN.KAISYA_CD = UB.KAISYA_CD ")
                L_sql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
                ' The own-company exclusion is applied inside both subqueries, so it affects
                ' current and prior sums alike.
                If .SubJokenJuni.Jisya = JisyaSyuturyoku.Nasi Then
                    L_sql.AppendLine(" TK.TOKSK_SYUBETU <> '" & SysTyp.Zisya & "' AND ")
                End If
                L_sql.AppendLine(" TK.TOKSK_CD = UH.TOKSK_CD AND TK.KAISYA_CD = UH.KAISYA_CD ")
                ' Adds the item master for the HIN_BNR_CD1 filter used when Syukei is Hin.
                If m_Joken.HinBnrCd1 <> "" Then
                    L_sql.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
                    L_sql.AppendLine(" HN.HIN_CD = UB.HIN_CD AND HN.KAISYA_CD = UB.KAISYA_CD ")
                End If
                L_sql.AppendLine(" ##売上データ追加結合テーブル")
                L_sql.AppendLine("WHERE ")
                L_sql.AppendLine(" UH.KEIJO_FL = " & KeijyoYzmZumi.Zumi & " AND ")

                ' Only the date range differs between the two passes.
                If cntTable = 0 Then
                    L_sql.AppendLine(" (UH.DEN_YMD BETWEEN '" & SqlStr(.KikanFr) & "' AND '" & SqlStr(.KikanTo) & "') AND ")
                Else
                    L_sql.AppendLine(" (UH.DEN_YMD BETWEEN '" & SqlStr(.SubJokenJuni.KikanFr_Zen) & "' AND '" & SqlStr(.SubJokenJuni.KikanTo_Zen) & "') AND ")
                End If

                If .SubJokenJuni.DenJigyouCd <> "" Then
                    L_sql.AppendLine(" UH.JIGYOU_CD = '" & SqlStr(.SubJokenJuni.DenJigyouCd) & "' AND ")
                End If

                ' Each Syukei case replaces this marker with an empty string or with a condition
                ' ending in AND.
                L_sql.AppendLine(" ##抜粋条件")
                L_sql.AppendLine(" UH.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "'")
                L_sql.AppendLine(" GROUP BY ##グループ化コード ")

                If cntTable = 0 Then
                    L_sql.AppendLine(") AS TOUNEN ")
                    ' Replaced with an ON clause tying the master code to TOUNEN.GRP_CD within the
                    ' company.
                    L_sql.AppendLine("##当年結合条件 ")
                Else
                    L_sql.AppendLine(") AS ZENNEN ")
                    L_sql.AppendLine("##前年結合条件 ")
                End If

            Next

            ' With Jogai_0 set, the comparison on TOUNEN.KOUMOKU_SEL also drops master rows that
            ' have no current-period match, since their value is NULL before IsNull is applied.
            ' The unqualified KAISYA_CD can only come from the master table, because the
            ' subqueries expose just GRP_CD and the two sums.
            If .SubJokenJuni.Jogai_0 = True Then
                L_sql.AppendLine("WHERE TOUNEN.KOUMOKU_SEL <> 0 AND KAISYA_CD ='" & SqlStr(gstrKaiCd) & "' ")
            Else
                L_sql.Append("WHERE KAISYA_CD ='" & SqlStr(gstrKaiCd) & "' ")
            End If

            ' This ordering decides which groups count as the top once SetOtherValue trims the
            ' rows.
            Select Case m_Joken.SubJokenJuni.SortCd
                Case JuniSort.Best  '上位 TOP1位が頭
                    L_sql.AppendLine("ORDER BY KOUMOKU_SEL DESC ")
                Case JuniSort.Worst '下位 WORST1位が頭
                    L_sql.AppendLine("ORDER BY KOUMOKU_SEL ASC ")
                Case JuniSort.Cd    'コード順 コード昇順
                    L_sql.AppendLine("ORDER BY GRP_CD ASC ")
            End Select

        End With


        '
        '集計対象によって異なる部分の文字列置換・・・
        '
        With m_Joken
            ' Every marker written above is replaced in each case below, and the table aliases
            ' must match those used in the ON clauses.
            Select Case .Syukei
                Case SyukeiTaisyo.Toksk     '得意先
                    L_sql.Replace("##メインテーブル", "M32_TOKSK AS TK")
                    L_sql.Replace("##当年結合条件", "ON TK.TOKSK_CD = TOUNEN.GRP_CD AND " & _
                                                           "TK.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##前年結合条件", "ON TK.TOKSK_CD = ZENNEN.GRP_CD AND " & _
                                                           "TK.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##コード", "TK.TOKSK_CD")
                    L_sql.Replace("##略名", "TK.TOKSK_RM")
                    L_sql.Replace("##規格", "''")
                    L_sql.Replace("##Keyコード", "UH.TOKSK_CD")
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    L_sql.Replace("##グループ化コード", " UH.TOKSK_CD ")
                    If m_Joken.TokskBnrCd <> "" Then
                        L_sql.Replace("##抜粋条件", " TK.TOKSK_BNR_CD = '" & SqlStr(m_Joken.TokskBnrCd) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If
                Case SyukeiTaisyo.Seqsk     '請求得意先
                    ' The master is aliased TK_OYA because TK is already used inside the
                    ' subqueries for the customer joined to each slip.
                    L_sql.Replace("##メインテーブル", "M32_TOKSK AS TK_OYA")
                    L_sql.Replace("##当年結合条件", "ON TK_OYA.TOKSK_CD = TOUNEN.GRP_CD AND " & _
                                                           "TK_OYA.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##前年結合条件", "ON TK_OYA.TOKSK_CD = ZENNEN.GRP_CD AND " & _
                                                           "TK_OYA.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##コード", "TK_OYA.TOKSK_CD")
                    L_sql.Replace("##略名", "TK_OYA.TOKSK_RM")
                    L_sql.Replace("##規格", "''")
                    ' Sales are grouped by each customer's SEQSK_CD, which is then matched to
                    ' TK_OYA.TOKSK_CD.
                    L_sql.Replace("##Keyコード", "TK.SEQSK_CD")
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    L_sql.Replace("##グループ化コード", " TK.SEQSK_CD ")
                    If m_Joken.TokskBnrCd <> "" Then
                        L_sql.Replace("##抜粋条件", " TK.TOKSK_BNR_CD = '" & SqlStr(m_Joken.TokskBnrCd) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If
                Case SyukeiTaisyo.Hin       '品番
                    L_sql.Replace("##メインテーブル", "M52_HIN AS HN")
                    L_sql.Replace("##当年結合条件", "ON HN.HIN_CD = TOUNEN.GRP_CD AND " & _
                                                           "HN.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##前年結合条件", "ON HN.HIN_CD = ZENNEN.GRP_CD AND " & _
                                                           "HN.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##コード", "HN.HIN_CD")
                    L_sql.Replace("##略名", "HN.HIN_RM")
                    L_sql.Replace("##規格", "HN.HIN_NM2")
                    L_sql.Replace("##Keyコード", "UB.HIN_CD")
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    L_sql.Replace("##グループ化コード", " UB.HIN_CD ")
                    If m_Joken.HinBnrCd1 <> "" Then
                        L_sql.Replace("##抜粋条件", " HN.HIN_BNR_CD1 = '" & SqlStr(m_Joken.HinBnrCd1) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If
                Case SyukeiTaisyo.HinBnr1   '品番分類1
                    L_sql.Replace("##メインテーブル", "M51_HIN_BNR AS HBN1")
                    ' Item classes are restricted to HIN_BNR_KBN '1' in both joins, matching the
                    ' HIN_BNR_CD1 grouping key.
                    L_sql.Replace("##当年結合条件", "ON HBN1.HIN_BNR_CD = TOUNEN.GRP_CD AND " & _
                                                           "HBN1.HIN_BNR_KBN = '1' AND " & _
                                                           "HBN1.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##前年結合条件", "ON HBN1.HIN_BNR_CD = ZENNEN.GRP_CD AND " & _
                                                           "HBN1.HIN_BNR_KBN = '1' AND " & _
                                                           "HBN1.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##コード", "HBN1.HIN_BNR_CD")
                    L_sql.Replace("##略名", "HBN1.HIN_BNR_NM")
                    L_sql.Replace("##規格", "''")
                    L_sql.Replace("##Keyコード", "HN.HIN_BNR_CD1")
                    ' The item master is joined inside each subquery to get HIN_BNR_CD1 as the
                    ' grouping key.
                    L_sql.Replace("##売上データ追加結合テーブル", " INNER JOIN M52_HIN AS HN ON " & _
                                                            " HN.HIN_CD = UB.HIN_CD AND " & _
                                                            "HN.KAISYA_CD = UB.KAISYA_CD ")
                    L_sql.Replace("##グループ化コード", " HN.HIN_BNR_CD1 ")
                    L_sql.Replace("##抜粋条件", "")
                Case SyukeiTaisyo.Tanto     '担当者
                    L_sql.Replace("##メインテーブル", "M29_TANTO AS TN")
                    L_sql.Replace("##当年結合条件", "ON TN.TAN_CD = TOUNEN.GRP_CD AND " & _
                                                           "TN.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##前年結合条件", "ON TN.TAN_CD = ZENNEN.GRP_CD AND " & _
                                                           "TN.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##コード", "TN.TAN_CD")
                    L_sql.Replace("##略名", "TN.TAN_RM")
                    L_sql.Replace("##規格", "''")
                    L_sql.Replace("##Keyコード", "UH.TAN_CD")
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    L_sql.Replace("##グループ化コード", " UH.TAN_CD ")
                    If m_Joken.BukaCd <> "" Then
                        L_sql.Replace("##抜粋条件", " UH.BUKA_CD= '" & SqlStr(m_Joken.BukaCd) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If
                Case SyukeiTaisyo.Buka      '部課
                    L_sql.Replace("##メインテーブル", "M28_BUKA AS BK")
                    L_sql.Replace("##当年結合条件", "ON BK.BUKA_CD = TOUNEN.GRP_CD AND " & _
                                                           "BK.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##前年結合条件", "ON BK.BUKA_CD = ZENNEN.GRP_CD AND " & _
                                                           "BK.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##コード", "BK.BUKA_CD")
                    L_sql.Replace("##略名", "BK.BUKA_RM")
                    L_sql.Replace("##規格", "''")
                    L_sql.Replace("##Keyコード", "UH.BUKA_CD")
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    L_sql.Replace("##グループ化コード", " UH.BUKA_CD ")
                    If m_Joken.JigyouCd <> "" Then
                        L_sql.Replace("##抜粋条件", " UH.JIGYOU_CD = '" & SqlStr(m_Joken.JigyouCd) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If
                Case SyukeiTaisyo.Jigyou    '事業所
                    L_sql.Replace("##メインテーブル", "M20_JIGYOUSYO AS JG")
                    L_sql.Replace("##当年結合条件", "ON JG.JIGYOU_CD = TOUNEN.GRP_CD AND " & _
                                                           "JG.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##前年結合条件", "ON JG.JIGYOU_CD = ZENNEN.GRP_CD AND " & _
                                                           "JG.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "' ")
                    L_sql.Replace("##コード", "JG.JIGYOU_CD")
                    L_sql.Replace("##略名", "JG.JIGYOU_RM")
                    L_sql.Replace("##規格", "''")
                    L_sql.Replace("##Keyコード", "UH.JIGYOU_CD")
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    L_sql.Replace("##グループ化コード", " UH.JIGYOU_CD ")
                    L_sql.Replace("##抜粋条件", "")
            End Select
        End With
        Return L_sql.ToString
    End Function
    ''' <summary>
    ''' 数字を求める順位の母数となる総額を求めるＳＱＬ
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SubMakeSqlZennenAll() As String
        ' Builds a single-row query for the prior-period grand total, with the same slip filters
        ' as the ranking query but no grouping, so it covers every group.
        Dim L_sql As New Text.StringBuilder

        L_sql.Length = 0
        With m_Joken
            L_sql.AppendLine("SELECT ")
            ' Koumoku chooses which prior-period sum becomes ZEN_ALL, and IsNull turns an empty
            ' period into 0.
            Select Case .SubJokenJuni.Koumoku
                Case JuniKoumoku.Uri            '売上
                    L_sql.AppendLine(" IsNull(SUM(ZEIOFF), 0) AS ZEN_ALL ")
                Case JuniKoumoku.Ara            '粗利額
                    L_sql.AppendLine(" IsNull((SUM(UB.ZEIOFF)-SUM(UB.GENKA)), 0) AS ZEN_ALL ")
                Case JuniKoumoku.Sur            ' 数量
                    L_sql.AppendLine(" IsNull(SUM(INSU), 0) AS ZEN_ALL ")
                Case JuniKoumoku.Jur            '重量
                    L_sql.AppendLine(" IsNull(SUM(JUR), 0) AS ZEN_ALL ")

            End Select
            L_sql.AppendLine("FROM ")
            L_sql.AppendLine(" D11_URI_HD AS UH ")
            L_sql.AppendLine(" INNER JOIN D12_URI_BD AS UB ON ")
            L_sql.AppendLine(" UB.DATA_NO = UH.DATA_NO AND UB.KAISYA_CD = UH.KAISYA_CD ")
            L_sql.AppendLine(" INNER JOIN C06_DENKU AS DN ON ")
            L_sql.AppendLine(" DN.ZEIDEN_FL <> " & KazeiKbn.Hikazei & " AND ")
            L_sql.AppendLine(" DN.DENKU_CD = UB.DENKU_CD AND DN.KAISYA_CD = UB.KAISYA_CD ")
            L_sql.AppendLine(" INNER JOIN M32_TOKSK AS TK ON ")
            If .SubJokenJuni.Jisya = JisyaSyuturyoku.Nasi Then
                L_sql.AppendLine(" TK.TOKSK_SYUBETU <> '" & SysTyp.Zisya & "' AND ")
            End If
            L_sql.AppendLine(" TK.TOKSK_CD = UH.TOKSK_CD AND TK.KAISYA_CD = UH.KAISYA_CD ")
            If m_Joken.HinBnrCd1 <> "" Then
                L_sql.AppendLine(" INNER JOIN M52_HIN AS HN ON ")
                L_sql.AppendLine(" HN.HIN_CD = UB.HIN_CD AND HN.KAISYA_CD = UB.KAISYA_CD ")
            End If
            L_sql.AppendLine(" ##売上データ追加結合テーブル")
            L_sql.AppendLine("WHERE ")
            L_sql.AppendLine(" UH.KEIJO_FL = " & KeijyoYzmZumi.Zumi & " AND ")
            ' Only the prior-period range is used here, because this total feeds the その他 and 合計
            ' prior-period columns.
            L_sql.AppendLine(" (UH.DEN_YMD BETWEEN '" & SqlStr(.SubJokenJuni.KikanFr_Zen) & "' AND '" & SqlStr(.SubJokenJuni.KikanTo_Zen) & "') AND ")
            If .SubJokenJuni.DenJigyouCd <> "" Then
                L_sql.AppendLine(" UH.JIGYOU_CD = '" & SqlStr(.SubJokenJuni.DenJigyouCd) & "' AND ")
            End If
            ' Filled with the same per-Syukei conditions as the ranking query, so the grand total
            ' counts the same slips.
            L_sql.AppendLine(" ##抜粋条件")
            L_sql.AppendLine(" UH.KAISYA_CD = '" & SqlStr(gstrKaiCd) & "'")
        End With
        ' Only the two markers that appear in this query are replaced; there is no grouping or
        ' name master here.
        With m_Joken
            Select Case .Syukei
                Case SyukeiTaisyo.Toksk     '得意先
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    If m_Joken.TokskBnrCd <> "" Then
                        L_sql.Replace("##抜粋条件", " TK.TOKSK_BNR_CD = '" & SqlStr(m_Joken.TokskBnrCd) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If

                Case SyukeiTaisyo.Seqsk     '請求得意先
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    If m_Joken.TokskBnrCd <> "" Then
                        L_sql.Replace("##抜粋条件", " TK.TOKSK_BNR_CD = '" & SqlStr(m_Joken.TokskBnrCd) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If

                Case SyukeiTaisyo.Hin       '品番
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    If m_Joken.HinBnrCd1 <> "" Then
                        L_sql.Replace("##抜粋条件", " HN.HIN_BNR_CD1 = '" & SqlStr(m_Joken.HinBnrCd1) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If

                Case SyukeiTaisyo.HinBnr1   '品番分類1
                    ' Adds the item master join for item-class reports, as in the ranking query.
                    L_sql.Replace("##売上データ追加結合テーブル", " INNER JOIN M52_HIN AS HN ON " & _
                                                            " HN.HIN_CD = UB.HIN_CD AND " & _
                                                            "HN.KAISYA_CD = UB.KAISYA_CD ")
                    L_sql.Replace("##抜粋条件", "")
                Case SyukeiTaisyo.Tanto     '担当者
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    If m_Joken.BukaCd <> "" Then
                        L_sql.Replace("##抜粋条件", " UH.BUKA_CD= '" & SqlStr(m_Joken.BukaCd) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If
                Case SyukeiTaisyo.Buka      '部課
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    If m_Joken.JigyouCd <> "" Then
                        L_sql.Replace("##抜粋条件", " UH.JIGYOU_CD = '" & SqlStr(m_Joken.JigyouCd) & "' AND ")
                    Else
                        L_sql.Replace("##抜粋条件", "")
                    End If
                Case SyukeiTaisyo.Jigyou    '事業所
                    L_sql.Replace("##売上データ追加結合テーブル", " ")
                    L_sql.Replace("##抜粋条件", "")
            End Select
        End With

        Return L_sql.ToString
    End Function

End Module
