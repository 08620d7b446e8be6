' Builds the grouped order-totals list for up to three chosen keys. GetGokeiData runs the steps in
' order: it prepares the shipment work table only when remaining quantities are wanted, then runs
' the query from MakeGoukeiSQL, then has SetOtherValue post-process the result. SetOtherValue
' formats date keys, adds gross-profit columns, inserts subtotal rows at key breaks and appends
' the final totals. The subtotal logic depends on the rows arriving sorted by KEY1_CD, KEY2_CD and
' KEY3_CD, which the query's ORDER BY provides.
Option Explicit On

Imports MiteRio.SQLManager
Imports SalesDefinitions
Imports MiteRio.MDL_LU06_Main

Partial Module JokenPersistence

#Region " 明細作成関連 "

    Public Function GetGokeiData(ByRef PI_Joken As Joken, ByRef PO_ds As DataSet, _
                                ByRef PO_ErrMsg As String) As Integer

        ' Returns -255 on any failure, with the reason in PO_ErrMsg, and 0 only after every step
        ' succeeds.
        GetGokeiData = -255

        Try
            PO_ErrMsg = ""

            ' Runs before the query is built because the remaining-quantity SQL reads URI_INSU,
            ' URI_JUR and URI_SUR from JS.
            If PI_Joken.NouhinState = enmJokenNouhin.Zan Then
                If MakeWkTbl_Syukka(PI_Joken, PO_ErrMsg) < 0 Then
                    Exit Function
                End If
            End If

            If gcnnMain.ExecuteAdapter(MakeGoukeiSQL(PI_Joken), PO_ds, "") < 0 Then
                PO_ErrMsg = "受注データの読み込みに失敗しました"
                Exit Function
            End If

            ' With no rows, SetOtherValue is skipped, so the table gets no ARARI columns and no
            ' total row.
            If PO_ds.Tables(0).Rows.Count > 0 Then
                If SetOtherValue(PI_Joken, PO_ds.Tables(0), PO_ErrMsg) < 0 Then
                    Exit Function
                End If
            End If

            GetGokeiData = 0

        Catch ex As Exception
            ' Frame 0 is the method that is running, so the message names this module and
            ' GetGokeiData.
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

    End Function

    Public Function MakeGoukeiSQL(ByRef PI_Joken As Joken) As String

        Dim sb As New System.Text.StringBuilder
        Dim i As Integer

        'キーパート
        sb.AppendLine("SELECT 0 AS KEY_KEI_FL, ")
        ' The outer query sums the inner rows per distinct combination of the six key columns.
        ' KEY_KEI_FL is 0 here; SetOtherValue adds 1 to its subtotal rows.
        sb.AppendLine(" A.KEY1_CD, A.KEY1_NM, A.KEY2_CD, A.KEY2_NM, A.KEY3_CD, A.KEY3_NM, ")
        sb.AppendLine(" SUM(A.INSU) AS INSU, SUM(A.JUR) AS JUR, SUM(A.TARGET_KIN) AS TARGET_KIN, ")
        sb.AppendLine(" SUM(A.ZEIOFF) AS ZEIOFF, SUM(A.GEN_ZEIOFF) AS GEN_ZEIOFF ")
        sb.AppendLine("FROM ")
        sb.AppendLine("(SELECT ")
        ' Each pass emits KEYn_CD and KEYn_NM for Key(n). A blank or unknown key yields constant '
        ' ' columns, so the GROUP BY and ORDER BY still work with fewer than three keys.
        For i = 1 To 3
            'KEY
            Dim wkSortKbn As String = ""
            Dim wkCDStr As String = ""
            Dim wkNMStr As String = ""
            Select Case i
                Case 1 : wkSortKbn = PI_Joken.Key(1)
                Case 2 : wkSortKbn = PI_Joken.Key(2)
                Case 3 : wkSortKbn = PI_Joken.Key(3)
            End Select
            Select Case wkSortKbn
                Case "受注日" : wkCDStr = "JH.DEN_YMD" : wkNMStr = ""
                Case "納期", "明細納期"
                    ' The gkinoJYU_USE_NOUKIMEISAI flag chooses between the header due date (JH)
                    ' and the line due date (JB) for both due-date key names.
                    If Not gkinoJYU_USE_NOUKIMEISAI Then
                        wkCDStr = "JH.NOUKI_YMD" : wkNMStr = ""
                    Else
                        wkCDStr = "JB.NOUKI_YMD" : wkNMStr = ""
                    End If
                Case "得意先" : wkCDStr = "JH.TOKSK_CD" : wkNMStr = "IsNull(TK.TOKSK_RM, '')"
                Case "倉庫" : wkCDStr = "JB.SOUKO_CD" : wkNMStr = "IsNull(SO.SOUKO_RM, '')"
                Case "商品" : wkCDStr = "JB.HIN_CD" : wkNMStr = "IsNull(HN.HIN_RM, '')"
                Case "納入先" : wkCDStr = "JH.NOUNYU_CD" : wkNMStr = "IsNull(NN.NOUNYU_RM, '')"
                Case "受注No" : wkCDStr = "JH.JYU_NO" : wkNMStr = ""
                Case "商品カナ名" : wkCDStr = "IsNull(HN.HIN_KM, ' ')" : wkNMStr = ""
                ' These keys are matched against the globals gstrHIN_BNR1..3 rather than fixed
                ' text.
                Case gstrHIN_BNR1 : wkCDStr = "IsNull(HN.HIN_BNR_CD1, ' ')" : wkNMStr = "IsNull(HNB1.HIN_BNR_NM, ' ')"
                Case gstrHIN_BNR2 : wkCDStr = "IsNull(HN.HIN_BNR_CD2, ' ')" : wkNMStr = "IsNull(HNB2.HIN_BNR_NM, ' ')"
                Case gstrHIN_BNR3 : wkCDStr = "IsNull(HN.HIN_BNR_CD3, ' ')" : wkNMStr = "IsNull(HNB3.HIN_BNR_NM, ' ')"
                Case "担当者" : wkCDStr = "JH.TAN_CD" : wkNMStr = "IsNull(TN.TAN_RM, '')"
                Case Else : wkCDStr = "" : wkNMStr = ""
            End Select
            If wkCDStr = "" Then
                sb.AppendLine(" ' ' AS KEY" & i & "_CD, ")
            Else
                sb.AppendLine(" " & wkCDStr & " AS KEY" & i & "_CD, ")
            End If
            If wkNMStr = "" Then
                sb.AppendLine(" ' ' AS KEY" & i & "_NM, ")
            Else
                sb.AppendLine(" " & wkNMStr & " AS KEY" & i & "_NM, ")
            End If
        Next i

        '残数（別テーブル出荷指示数参照）
        If PI_Joken.NouhinState = enmJokenNouhin.Zan Then
            ' Remaining quantity is the ordered amount minus the already-sold amount from JS, with
            ' missing JS values counted as 0.
            sb.AppendLine(" (JB.INSU - ISNULL(JS.URI_INSU, 0)) AS INSU,")
            sb.AppendLine(" (JB.JUR - ISNULL(JS.URI_JUR, 0)) AS JUR,")
            ' Amounts are prorated by the remaining share of SUR. For example, ZEIOFF 5000, SUR 10
            ' and URI_SUR 4 give 5000 * 6 / 10 = 3000. A SUR of 0 gives 0, which avoids a division
            ' by zero.
            sb.AppendLine(" CASE JB.SUR WHEN 0 THEN 0 ELSE (JB.ZEIOFF * (JB.SUR - ISNULL(JS.URI_SUR,0)) / JB.SUR) END AS TARGET_KIN, ")
            sb.AppendLine(" CASE JB.SUR WHEN 0 THEN 0 ELSE (JB.ZEIOFF * (JB.SUR - ISNULL(JS.URI_SUR,0)) / JB.SUR) END AS ZEIOFF, ")
            sb.AppendLine(" CASE JB.SUR WHEN 0 THEN 0 ELSE (JB.GEN_ZEIOFF * (JB.SUR - ISNULL(JS.URI_SUR,0)) / JB.SUR) END AS GEN_ZEIOFF ")
        Else
            sb.AppendLine(" (JB.INSU) AS INSU, (JB.JUR) AS JUR, ")
            '対象金額（税込、税抜）
            If PI_Joken.ZeiKomi Then
                ' The tax-inclusive target amount depends on the tax calculation method. In the
                ' line method it adds each line's ZEI. Otherwise it adds IKKATUZEI, unless
                ' TAX_PROC_FL is 2.
                If PI_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                    '行伝票税区分（一括税額と本体金額を合わせた金額）
                    sb.AppendLine(" (JB.ZEIOFF + JB.ZEI) AS TARGET_KIN, ")
                Else
                    '伝票税込区分が一括税込の場合は本体金額を格納
                    sb.AppendLine(" CASE JH.TAX_PROC_FL WHEN " & 2 & " THEN JB.KIN ELSE (JB.ZEIOFF+JB.IKKATUZEI) END AS TARGET_KIN,")
                End If
            Else
                '対象金額（税抜）
                sb.AppendLine(" (JB.ZEIOFF) AS TARGET_KIN, ")
            End If
            sb.AppendLine(" (JB.ZEIOFF) AS ZEIOFF, ")
            sb.AppendLine(" (JB.GEN_ZEIOFF) AS GEN_ZEIOFF ")
        End If

        'マスタパート
        sb.AppendLine("FROM ")
        ' The join text and the condition text come from other methods. The company filter below
        ' is appended straight after the condition text.
        sb.Append(MakeJoinTblSQL(PI_Joken))

        'WHERE句
        sb.Append("WHERE " & MakeJokenSQL(PI_Joken))


        ' Embedded single quotes are doubled so the company code stays one SQL string literal.
        sb.AppendLine(" JH.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

        ' Closes the derived table A. Its per-line values feed the sums in the outer SELECT.
        sb.AppendLine(") AS A ")

        'GROUP BY句
        sb.AppendLine("GROUP BY KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM ")

        'ORDER BY句
        sb.AppendLine("ORDER BY KEY1_CD ASC, KEY2_CD ASC, KEY3_CD ASC ")

        Return sb.ToString

    End Function

    Private Function SetOtherValue(ByRef PI_Joken As Joken, ByRef PO_dt As DataTable, _
                                    ByRef PO_ErrMsg As String) As Integer

        ' Returns -255 on error or on cancel, and 0 on completion.
        SetOtherValue = -255

        Dim r As System.Data.DataRow

        Try
            Dim key1Goukei As New GoukeiStruct
            Dim key2Goukei As New GoukeiStruct
            Dim hontaiGoukei As New GoukeiStruct

            hontaiGoukei.Initialize("", "", "", "", "", "")
            key1Goukei.Initialize("", "", "", "", "", "")
            key2Goukei.Initialize("", "", "", "", "", "")
            ' The profit amount is added as a decimal. The profit rate is added as text, so it can
            ' hold "" or a value with "%".
            PO_dt.Columns.Add("ARARI", System.Type.GetType("System.Decimal"))
            PO_dt.Columns.Add("ARARI_RITU", System.Type.GetType("System.String"))

            Dim Cnt As Integer = 0

            ' The loop uses a While with a manual counter because Rows.Count grows as subtotal
            ' rows are inserted.
            While Cnt < PO_dt.Rows.Count

                r = PO_dt.Rows(Cnt)

                For i As Integer = 1 To 3

                    ' Date keys are reformatted through Com06_99toDD and then Com06_DayFmt. A
                    ' blank date becomes a single space.
                    If PI_Joken.Key(i) = "受注日" Or PI_Joken.Key(i) = "納期" Or PI_Joken.Key(i) = "明細納期" Then
                        If r("KEY" & i & "_CD").ToString.Trim = "" Then
                            r("KEY" & i & "_CD") = " "
                        Else
                            r("KEY" & i & "_CD") = Com06_DayFmt(Com06_99toDD(r("KEY" & i & "_CD").ToString))
                        End If
                    End If

                Next
                '本体の粗利額、粗利率編集
                r("ARARI") = CDec(r("ZEIOFF")) - CDec(r("GEN_ZEIOFF"))
                r("ARARI_RITU") = CalcArariRituStr(CDec(r("ZEIOFF")), CDec(r("GEN_ZEIOFF")))

                ' A level-2 break happens when KEY1 or KEY2 changes. It is checked before the
                ' level-1 break, so on a KEY1 change the key2 subtotal lands above the key1
                ' subtotal. For example, rows A/x, A/y, B/x become A/x, subtotal A/x, A/y,
                ' subtotal A/y, subtotal A, B/x.
                If PI_Joken.Key(3) <> "" Then

                    If (CStr(r("KEY1_CD")) <> key2Goukei.Key1Cd) Or (CStr(r("KEY2_CD")) <> key2Goukei.Key2Cd) Then
                        ' On the first row there is nothing to total yet, so the accumulator is
                        ' only initialized.
                        If Cnt > 0 Then
                            '１レコード手前に計行追加
                            Dim keiRow As System.Data.DataRow = PO_dt.NewRow
                            key2Goukei.SetDataRow(2, keiRow)
                            ' The subtotal row is inserted at the current index, and Cnt is
                            ' incremented so it points back at the current row r.
                            PO_dt.Rows.InsertAt(keiRow, Cnt)
                            Cnt += 1
                        End If
                        key2Goukei.Initialize(CStr(r("KEY1_CD")), CStr(r("KEY1_NM")), _
                                            CStr(r("KEY2_CD")), CStr(r("KEY2_NM")), "", "")
                    End If
                    '計編集
                    key2Goukei.SetValueFromDataRow(r)

                End If

                If PI_Joken.Key(2) <> "" Then
                    If (CStr(r("KEY1_CD")) <> key1Goukei.Key1Cd) Then
                        If Cnt > 0 Then
                            '１レコード手前に計行追加
                            Dim keiRow As System.Data.DataRow = PO_dt.NewRow
                            key1Goukei.SetDataRow(1, keiRow)
                            PO_dt.Rows.InsertAt(keiRow, Cnt)
                            Cnt += 1
                        End If
                        key1Goukei.Initialize(CStr(r("KEY1_CD")), CStr(r("KEY1_NM")), "", "", "", "")
                    End If
                    '計編集
                    key1Goukei.SetValueFromDataRow(r)
                End If

                ' The grand total takes only data rows. Inserted subtotal rows never pass through
                ' here.
                hontaiGoukei.SetValueFromDataRow(r)

                Cnt += 1

                ' Progress counts inserted rows as well. DoEvents lets the cancel click reach
                ' CancelClicked.
                m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, Cnt)
                System.Windows.Forms.Application.DoEvents()

                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    ' On cancel the method leaves with the rows processed so far. ZEIOFF and
                    ' GEN_ZEIOFF are still present, and the Finally block shows the message.
                    Exit Function
                End If

            End While

            '計算用項目削除
            PO_dt.Columns.Remove("ZEIOFF")
            ' These columns are dropped before the Rows.Add calls below. Those calls pass 12
            ' positional values, which must match the remaining columns: the flag, six key
            ' columns, INSU, JUR, TARGET_KIN, ARARI and ARARI_RITU.
            PO_dt.Columns.Remove("GEN_ZEIOFF")

            '計行
            If Not PI_Joken.Key(3) = "" Then
                ' The loop only inserts a subtotal when a later group starts, so the last group's
                ' key2 and key1 subtotals are appended here, in that order.
                PO_dt.Rows.Add(1, _
                                key2Goukei.Key1Cd, _
                                key2Goukei.Key1Nm, _
                                key2Goukei.Key2Cd, _
                                "計", _
                                "", "", key2Goukei.Insu, key2Goukei.Jur, key2Goukei.Kin, _
                                key2Goukei.Zeioff - key2Goukei.GenZeioff, _
                                CalcArariRituStr(key2Goukei.Zeioff, key2Goukei.GenZeioff))
            End If
            If Not PI_Joken.Key(2) = "" Then
                PO_dt.Rows.Add(1, _
                                key1Goukei.Key1Cd, _
                                "計", _
                                "", _
                                "", _
                                "", "", key1Goukei.Insu, key1Goukei.Jur, key1Goukei.Kin, _
                                key1Goukei.Zeioff - key1Goukei.GenZeioff, _
                                CalcArariRituStr(key1Goukei.Zeioff, key1Goukei.GenZeioff))
            End If

            '総合計
            PO_dt.Rows.Add(0, "＊" & gstrKaiRyk & "計＊", "", "", "", "", "", hontaiGoukei.Insu, hontaiGoukei.Jur, hontaiGoukei.Kin, _
                            hontaiGoukei.Zeioff - hontaiGoukei.GenZeioff, _
                            CalcArariRituStr(hontaiGoukei.Zeioff, hontaiGoukei.GenZeioff))

            SetOtherValue = 0
        Catch ex As Exception
            Dim sf As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                    & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Any message, including the cancel notice, is shown in a dialog here as well as being
            ' returned to the caller.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "受注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    Private Function CalcArariRituStr(ByVal PI_Zeioff As Decimal, ByRef PI_GenZeioff As Decimal) As String
        ' A zero tax-exclusive amount yields an empty rate instead of dividing by zero.
        If PI_Zeioff = 0 Then
            Return ""
        Else
            ' The rate is (sales - cost) / sales * 100 with 0 decimal places and the Down rounding
            ' kind. For example, 1000 and 753 give 24.7 before rounding.
            Return Com07_RoundDecimal(CDbl((PI_Zeioff - PI_GenZeioff) / PI_Zeioff * 100), 0, Com07_RoundKbn.Down, False) & "%"
        End If
    End Function

#End Region

End Module
