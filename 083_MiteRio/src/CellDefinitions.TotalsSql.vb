' Builds and runs the SQL behind a sales total listing and turns the result into display rows with
' gross profit, subtotals and a grand total. GetGokeiData is the entry point: it first rebuilds a
' per-terminal work table of unreconciled detail amounts unless both KesiAll and KesiZan are set.
' It then fills the dataset from the grouped query that MakeGoukeiSQL builds, and finally passes
' the table to SetOtherValue. SetOtherValue walks the rows in key order, inserts subtotal rows at
' control breaks and appends the closing totals. Every public step returns 0 on success or -255
' with the reason in PO_ErrMsg.
Option Explicit On

Imports Microsoft.VisualBasic

Partial Module CellDefinitions

#Region " 売上明細未消込テーブルの作成 "
    ''' <summary>
    ''' 売上明細未消込テーブルの作成
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーの内容</param>    
    ''' <returns>　0：正常終了、-255：エラー</returns>    
    Public Function MakeWkTbl_Kesi(ByRef PO_ErrMsg As String) As Integer

        Dim objSB As New System.Text.StringBuilder
        ' Stays -255 unless both statements succeed, so any Exit Try or exception reports failure.
        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            '処理ワークの削除
            objSB.AppendLine("DELETE FROM WLU01_URI_MIKESI WHERE")
            ' The old work rows for this terminal and company are cleared first; otherwise the
            ' INSERT below would add a second set of rows for the same detail lines.
            objSB.AppendLine(" TANID = '" & EscapeSqlValue(gstrTanmatu) & "' AND ")
            objSB.AppendLine(" KAISYA_CD = '" & EscapeSqlValue(gstrKaiCd) & "' ")

            ' A negative result from RunSql counts as failure.
            If gcnnMain.RunSql(objSB.ToString, 0) < 0 Then
                PO_ErrMsg = "売上明細未消込ワークの削除に失敗しました"
                Exit Try
            End If

            ' Clears the builder so the DELETE text is not sent again with the INSERT.
            objSB.Length = 0
            objSB.AppendLine("INSERT INTO WLU01_URI_MIKESI (")
            objSB.AppendLine(" TANID, KAISYA_CD, ")
            objSB.AppendLine(" DATA_NO, ")
            objSB.AppendLine(" MEI_SEQ, ")
            objSB.AppendLine(" MIKESI_KIN ")
            objSB.AppendLine(" ) ")

            objSB.AppendLine(" SELECT ")
            objSB.AppendLine(" '" & EscapeSqlValue(gstrTanmatu) & "', ")
            objSB.AppendLine(" '" & EscapeSqlValue(gstrKaiCd) & "', ")
            objSB.AppendLine(" Bd.DATA_NO, ")
            objSB.AppendLine(" Bd.MEI_SEQ, ")
            ' The unreconciled amount is the line amount minus the summed reconciled amounts.
            ' IsNull turns a line with no reconciliation into its full amount, e.g. 10000 with
            ' reconciliations of 2000 and 1000 gives 7000, and 10000 with none stays 10000.
            objSB.AppendLine(" (Bd.KIN - IsNull(KESI.KESI_KIN, 0)) ")

            objSB.AppendLine("FROM ")
            '売上B
            objSB.AppendLine("/* 売上B集計　ここから */")
            objSB.AppendLine("(SELECT ")
            objSB.AppendLine(" UB.DATA_NO, ")
            objSB.AppendLine(" UB.MEI_SEQ, ")
            ' TAX_PROC_FL is in the GROUP BY, so the CASE picks per line: the header's Mikaku
            ' value sums KIN, any other value sums ZEIOFF plus IKKATUZEI.
            objSB.AppendLine(" (CASE UH.TAX_PROC_FL WHEN " & FKDef.genmTaxProc.Mikaku & " THEN SUM(UB.KIN) ELSE (SUM(UB.ZEIOFF)+SUM(UB.IKKATUZEI)) END) AS KIN ")
            objSB.AppendLine("FROM ")
            objSB.AppendLine("D12_URI_BD AS UB ")
            objSB.AppendLine("INNER JOIN D11_URI_HD AS UH ON " & _
                             " UH.DATA_NO = UB.DATA_NO AND " & _
                             "UH.KAISYA_CD = '" & EscapeSqlValue(gstrKaiCd) & "' ")
            objSB.AppendLine("INNER JOIN M32_TOKSK AS TK ON " & _
                             " TK.TOKSK_CD = UH.TOKSK_CD AND " & _
                             "TK.KAISYA_CD = '" & EscapeSqlValue(gstrKaiCd) & "' ")
            objSB.AppendLine("INNER JOIN C06_DENKU AS DN ON " & _
                             " DN.DENKU_CD = UB.DENKU_CD AND " & _
                             "DN.KAISYA_CD = '" & EscapeSqlValue(gstrKaiCd) & "' ")
            objSB.AppendLine("LEFT JOIN M52_HIN AS HN ON " & _
                             " HN.HIN_CD = UB.HIN_CD AND " & _
                             "HN.KAISYA_CD = '" & EscapeSqlValue(gstrKaiCd) & "' ")
            objSB.AppendLine("LEFT JOIN M11_KOUSYU AS KS ON " & _
                             " KS.KOUSYU_CD = HN.KOUSYU_CD AND " & _
                             "KS.KAISYA_CD = HN.KAISYA_CD ")
            objSB.AppendLine(" LEFT JOIN M29_TANTO AS TokTN ON")
            objSB.AppendLine(" TokTN.TAN_CD = TK.EIG_TNT_CD AND " & _
                             "TokTN.KAISYA_CD = '" & EscapeSqlValue(gstrKaiCd) & "' ")
            ' The filter comes from m_curJoken, not from a parameter. Its text is placed directly
            ' before the company condition with no connective added here.
            objSB.AppendLine("WHERE " & MakeJokenSQL(m_curJoken, True))
            objSB.AppendLine(" UB.KAISYA_CD = '" & EscapeSqlValue(gstrKaiCd) & "' ")
            '処理対象　消しこみ残当月残
            objSB.AppendLine("GROUP BY UH.TAX_PROC_FL, UB.DATA_NO, UB.MEI_SEQ ")
            objSB.AppendLine("/* 売上B集計　ここまで */")
            objSB.AppendLine(") AS Bd ")
            '消し込み
            objSB.AppendLine("LEFT JOIN ")
            ' Reconciliations are summed per DATA_NO and MEI_SEQ before the join, so several
            ' reconciliation rows cannot multiply the detail row.
            objSB.AppendLine("(SELECT DATA_NO, MEI_SEQ, SUM(KESI_KIN) AS KESI_KIN FROM D16_URI_KESI ")
            objSB.AppendLine(" WHERE KAISYA_CD = '" & EscapeSqlValue(gstrKaiCd) & "' ")
            objSB.AppendLine(" GROUP BY DATA_NO, MEI_SEQ) ")
            objSB.AppendLine(" AS KESI ON " & _
                             "KESI.DATA_NO = Bd.DATA_NO AND " & _
                             "KESI.MEI_SEQ = Bd.MEI_SEQ ")

            If gcnnMain.RunSql(objSB.ToString, 0) < 0 Then
                PO_ErrMsg = "売上明細未消込ワークの更新に失敗しました"
                Exit Try
            End If

            ' Reached only when both the delete and the insert returned non-negative.
            intRtn = 0

        Catch ex As Exception

            ' Frame 0 of a trace created here is this method, so the message names this function
            ' and its declaring type after the exception text.
            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With

        End Try

        Return intRtn

    End Function

    ''' <summary>
    ''' ＳＱＬ文字列リテラル用に単一引用符をエスケープする
    ''' </summary>
    Private Function EscapeSqlValue(ByVal PI_Value As String) As String

        ' Nothing becomes an empty string, so callers always splice in a usable literal body.
        If PI_Value Is Nothing Then
            Return ""
        End If

        ' Doubles each single quote so the value stays inside its quoted literal, e.g. a'b becomes
        ' a''b.
        Return PI_Value.Replace("'", "''")

    End Function

#End Region

#Region " 合計データを取得する "
    ''' <summary>
    ''' 合計データを取得する
    ''' </summary>    
    ''' <param name="PI_Joken">抽出条件</param> 
    ''' <param name="PO_ds">合計データ</param> 
    ''' <param name="PO_ErrMsg">エラーの内容</param>    
    ''' <returns>　0：正常終了、-255：エラー</returns>    
    Public Function GetGokeiData(ByRef PI_Joken As Joken, ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        Dim intRtn As Integer = -255

        Try
            PO_ErrMsg = ""

            ' The flag is written on the caller's Joken, because it is passed ByRef, and the same
            ' object is then given to MakeGoukeiSQL.
            PI_Joken.NeedKesiSyukei = False
            ' The work table is rebuilt unless both KesiAll and KesiZan are True. The inner test
            ' always passes once the flag has just been set.
            If Not PI_Joken.KesiAll _
            OrElse Not PI_Joken.KesiZan Then
                PI_Joken.NeedKesiSyukei = True
                If PI_Joken.NeedKesiSyukei Then
                    If MakeWkTbl_Kesi(PO_ErrMsg) < 0 Then
                        Exit Try
                    End If
                End If
            End If

            ' Loads the grouped rows into PO_ds. A negative result means the read failed.
            If gcnnMain.ExecuteAdapter(MakeGoukeiSQL(PI_Joken), PO_ds, "") < 0 Then
                PO_ErrMsg = "売上データの読み込みに失敗しました"
                Exit Try
            End If

            ' With no rows, SetOtherValue is skipped, so no ARARI columns, subtotal rows or grand
            ' total row are added.
            If PO_ds.Tables(0).Rows.Count > 0 Then
                If SetOtherValue(PI_Joken, PO_ds.Tables(0), PO_ErrMsg) < 0 Then
                    Exit Try
                End If             '行合計追加処理
            End If

            ' Only reached when the work table, the read and the row processing all succeeded.
            intRtn = 0

        Catch ex As Exception

            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With

        End Try

        Return intRtn

    End Function
#End Region

#Region " 指定された項目の全データを取得するＳＱＬ文を作成する "
    ''' <summary>
    ''' 指定された項目の全データを取得するＳＱＬ文を作成する
    ''' </summary>
    Public Function MakeGoukeiSQL(ByRef PI_Joken As Joken) As String

        Dim i As Integer
        Dim objSB As New System.Text.StringBuilder
        Dim strKEY As String = ""
        Dim strCD As String = ""
        Dim strNM As String = ""

        ' KEY_KEI_FL is 0 on every query row; SetOtherValue later marks subtotal rows with 1 and
        ' the grand total row with 0.
        objSB.AppendLine("SELECT 0 AS KEY_KEI_FL, ")
        objSB.AppendLine(" A.KEY1_CD, A.KEY1_NM, A.KEY2_CD, A.KEY2_NM, A.KEY3_CD, A.KEY3_NM, ")

        ' In gokei mode the outer select has no TARGET_ZEI column. This column count must match
        ' the values SetOtherValue passes to Rows.Add.
        If PI_Joken.SyukeiGokei = AggregationMode.gokei _
        Then
            objSB.AppendLine(" SUM(A.INSU) AS INSU, SUM(A.JUR) AS JUR,  SUM(A.TARGET_KIN) AS TARGET_KIN, ")
        Else
            objSB.AppendLine(" SUM(A.INSU) AS INSU, SUM(A.JUR) AS JUR,  SUM(A.TARGET_KIN) AS TARGET_KIN, SUM(A.TARGET_ZEI) AS TARGET_ZEI, ")
        End If

        objSB.AppendLine(" SUM(A.ZEIOFF) AS ZEIOFF, SUM(A.GEN_ZEIOFF) AS GEN_ZEIOFF ")
        objSB.AppendLine("FROM ")
        objSB.AppendLine("(SELECT ")

        ' Each of the three key slots always yields a KEY{i}_CD and KEY{i}_NM column, so the outer
        ' GROUP BY and ORDER BY can name all six.
        For i = 1 To 3
            strKEY = ""
            strCD = ""
            strNM = ""

            Select Case i
                Case 1
                    strKEY = PI_Joken.Key(1)
                Case 2
                    strKEY = PI_Joken.Key(2)
                Case 3
                    strKEY = PI_Joken.Key(3)
            End Select

            ' Maps the key label to a code expression and a name expression. An unknown label
            ' falls to Case Else and becomes a blank key, and date and slip keys have no name.
            Select Case strKEY
                Case "得意先"
                    strCD = "UH.TOKSK_CD"
                    strNM = "IsNull(TK.TOKSK_RM, ' ')"
                Case "倉庫"
                    strCD = "UB.SOUKO_CD"
                    strNM = "IsNull(SO.SOUKO_RM, ' ')"
                Case "商品"
                    strCD = "UB.HIN_CD"
                    strNM = "IsNull(HN.HIN_RM, ' ')"
                Case "売上日"
                    strCD = "UH.DEN_YMD"
                    strNM = ""
                Case "請求締日"
                    strCD = "UH.SIME_YMD"
                    strNM = ""
                Case "納入先"
                    strCD = "UH.NOUNYU_CD"
                    strNM = "IsNull(NN.NOUNYU_RM, ' ')"
                Case "伝票No"
                    ' Left-pads the slip number to nine characters so the string ORDER BY follows
                    ' numeric order, e.g. 42 becomes seven spaces plus 42 and sorts before 100.
                    strCD = "RIGHT('         ' + CAST(UH.DEN_NO AS varchar), 9)"
                    strNM = ""
                Case "商品カナ名"
                    strCD = "IsNull(HN.HIN_KM, ' ')"
                    strNM = ""
                ' These Case values are runtime strings, compared in order after the literal
                ' labels above.
                Case gstrHIN_BNR1
                    strCD = "IsNull(HN.HIN_BNR_CD1, ' ')"
                    strNM = "IsNull(HNB1.HIN_BNR_NM, ' ')"
                Case gstrHIN_BNR2
                    strCD = "IsNull(HN.HIN_BNR_CD2, ' ')"
                    strNM = "IsNull(HNB2.HIN_BNR_NM, ' ')"
                Case gstrHIN_BNR3
                    strCD = "IsNull(HN.HIN_BNR_CD3, ' ')"
                    strNM = "IsNull(HNB3.HIN_BNR_NM, ' ')"
                Case "入金ｸﾞﾙｰﾌﾟ"
                    strCD = "IsNull(TK.NYUKIN_GRP_KBN, ' ')"
                    strNM = "IsNull(TK.NYUKIN_GRP_KBN, ' ')"
                Case "担当者"
                    strCD = "UH.TAN_CD"
                    strNM = "IsNull(TN.TAN_RM, ' ')"
                Case "税区分"
                    strCD = "UB.KAZEI_CD"
                    strNM = "ISNULL(KZ.KAZEI_RM, ' ')"
                Case "税率"
                    ' The rate is converted to text so it groups and sorts like the other code
                    ' columns; its name is a fixed blank literal.
                    strCD = "CONVERT(VARCHAR, UB.ZEIRIT)"
                    strNM = "'　　'"
                Case Else
                    strCD = ""
                    strNM = ""
            End Select

            ' An empty expression becomes the literal ' ', so blank slots group into one value
            ' rather than NULL.
            If strCD = "" Then
                objSB.Append(" ' ' AS KEY" & i & "_CD, ")
            Else
                objSB.Append(" " & strCD & " AS KEY" & i & "_CD, ")
            End If

            If strNM = "" Then
                objSB.AppendLine(" ' ' AS KEY" & i & "_NM, ")
            Else
                objSB.AppendLine(" " & strNM & " AS KEY" & i & "_NM, ")
            End If
        Next

        ' The inner select returns one row per detail line, and the outer query does all the
        ' summing.
        objSB.AppendLine(" (UB.INSU) AS INSU, (UB.JUR) AS JUR, ")

        ' With ZeiKomi in gokei mode, TARGET_KIN includes tax: line tax for Gyou, otherwise the
        ' header-dependent choice between KIN and ZEIOFF plus IKKATUZEI. Outside gokei, the tax
        ' goes into its own TARGET_ZEI column. Without ZeiKomi, the amount excludes tax and
        ' TARGET_ZEI is 0.
        If PI_Joken.ZeiKomi = True Then
            If PI_Joken.SyukeiGokei = AggregationMode.gokei _
            Then
                If PI_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                    objSB.AppendLine(" (UB.ZEIOFF + UB.ZEI) AS TARGET_KIN, ")
                Else
                    objSB.AppendLine("CASE UH.TAX_PROC_FL WHEN " & FKDef.genmTaxProc.Mikaku & " THEN UB.KIN ELSE (UB.ZEIOFF+UB.IKKATUZEI) END AS TARGET_KIN,")
                End If
            Else
                objSB.AppendLine(" (UB.ZEIOFF) AS TARGET_KIN, ")
                If PI_Joken.ZeiSyutuHou = FKDef.genmZeiSansyutu.Gyou Then
                    objSB.AppendLine(" (UB.ZEI) AS TARGET_ZEI,  ")
                Else
                    objSB.AppendLine(" (UB.IKKATUZEI) AS TARGET_ZEI, ")
                End If
            End If
        Else
            objSB.AppendLine(" (UB.ZEIOFF) AS TARGET_KIN, ")
            objSB.AppendLine(" 0 AS TARGET_ZEI, ")
        End If

        objSB.AppendLine(" (UB.ZEIOFF) AS ZEIOFF, ")
        objSB.AppendLine(" (UB.GEN_ZEIOFF) AS GEN_ZEIOFF ")

        objSB.AppendLine("FROM ")
        ' Every alias used in the key and amount expressions (UH, UB, TK, SO, HN, NN, TN, KZ, HNB1
        ' to HNB3) must be defined by the FROM text this returns.
        objSB.Append(MakeJoinTblSQL(PI_Joken))  'JOIN取得
        ' As in the work table query, the filter text goes directly before the company condition,
        ' here on the header.
        objSB.Append("WHERE " & MakeJokenSQL(PI_Joken, False)) '消し込み対象
        objSB.AppendLine(" UH.KAISYA_CD = '" & EscapeSqlValue(gstrKaiCd) & "' ") '会社コード
        objSB.AppendLine(") AS A ")

        '集計
        objSB.AppendLine("GROUP BY KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM ")
        ' Sorting by the three codes keeps each key group adjacent, and SetOtherValue depends on
        ' that for its control breaks.
        objSB.AppendLine("ORDER BY KEY1_CD ASC, KEY2_CD ASC, KEY3_CD ASC ")

        Return objSB.ToString

    End Function
#End Region

#Region "計算項目求める　行合計も計算する"
    ''' <summary>
    ''' Rows are inserted while the table is walked, so a manual index is used instead of For Each.
    ''' </summary>
    Private Function SetOtherValue(ByRef PI_Joken As Joken, ByRef PO_dt As DataTable, ByRef PO_ErrMsg As String) As Integer

        Dim drTrg As DataRow
        Dim intRtn As Integer = -255

        Try
            Dim objKei1 As New GoukeiStruct
            Dim objKei2 As New GoukeiStruct
            Dim objGokei As New GoukeiStruct
            Dim i As Integer
            objGokei.Initialize("", "", "", "", "", "")
            objKei1.Initialize("", "", "", "", "", "")
            objKei2.Initialize("", "", "", "", "", "")

            ' ARARI holds gross profit as a number. ARARI_RITU is text so it can be blank when
            ' sales are zero.
            PO_dt.Columns.Add("ARARI", Type.GetType("System.Decimal"))
            PO_dt.Columns.Add("ARARI_RITU", Type.GetType("System.String"))

            i = 0
            ' Rows.Count is read on every pass because inserted subtotal rows lengthen the table.
            Do While i < PO_dt.Rows.Count

                drTrg = PO_dt.Rows.Item(i)
                ''日付系の型変換

                If PI_Joken.Key(1) = "売上日" Or PI_Joken.Key(1) = "請求締日" Then
                    If drTrg.Item("KEY1_CD").ToString.Trim = "" Then
                        drTrg.Item("KEY1_CD") = " "
                    Else
                        ' Date codes are converted to display form before the break checks, so the
                        ' accumulators store the formatted keys. A blank code becomes a single
                        ' space.
                        drTrg.Item("KEY1_CD") = Com06.Com06_DayFmt(Com06.Com06_99toDD(drTrg.Item("KEY1_CD").ToString))
                    End If
                End If

                If PI_Joken.Key(2) = "売上日" Or PI_Joken.Key(2) = "請求締日" Then
                    If drTrg.Item("KEY2_CD").ToString.Trim = "" Then
                        drTrg.Item("KEY2_CD") = " "
                    Else
                        drTrg.Item("KEY2_CD") = Com06.Com06_DayFmt(Com06.Com06_99toDD(drTrg.Item("KEY2_CD").ToString))
                    End If
                End If

                If PI_Joken.Key(3) = "売上日" Or PI_Joken.Key(3) = "請求締日" Then
                    If drTrg.Item("KEY3_CD").ToString.Trim = "" Then
                        drTrg.Item("KEY3_CD") = " "
                    Else
                        drTrg.Item("KEY3_CD") = Com06.Com06_DayFmt(Com06.Com06_99toDD(drTrg.Item("KEY3_CD").ToString))
                    End If
                End If

                ''粗利　粗利％追加処理
                drTrg.Item("ARARI") = CDec(drTrg.Item("ZEIOFF")) - CDec(drTrg.Item("GEN_ZEIOFF"))
                ' Gross profit is ZEIOFF minus GEN_ZEIOFF, e.g. 1000 and 750 give 250.
                drTrg.Item("ARARI_RITU") = CalcArariRituStr(CDec(drTrg.Item("ZEIOFF")), CDec(drTrg.Item("GEN_ZEIOFF")))

                'キー2が存在する時
                If PI_Joken.Key(3) <> "" Then
                    ' The second-level subtotal runs only when a third key exists. A change in
                    ' either KEY1_CD or KEY2_CD closes the current group.
                    If PI_Joken.GokeiOn(2) = True Then
                        'キー1の項目が変わったときの初期化と、中間合計行挿入の必要があるか
                        If CStr(drTrg.Item("KEY1_CD")) <> objKei2.Key1Cd _
                        Or CStr(drTrg.Item("KEY2_CD")) <> objKei2.Key2Cd Then
                            ' On the first row the accumulator has only its initial empty keys, so
                            ' there is no finished group to write.
                            If i <> 0 Then
                                '行挿入
                                Dim drKei As DataRow = PO_dt.NewRow()
                                objKei2.SetDataRow(2, drKei)
                                ' The subtotal is inserted at i, which pushes the current row to
                                ' i+1.
                                PO_dt.Rows.InsertAt(drKei, i)
                                ' Moves i back onto the current row so the checks below and the
                                ' accumulators read it.
                                i = i + 1
                            End If
                            '初期化
                            objKei2.Initialize(drTrg.Item("KEY1_CD"), drTrg.Item("KEY1_NM"), _
                                               drTrg.Item("KEY2_CD"), drTrg.Item("KEY2_NM"), "", "")
                        End If
                        '値の取り出し
                        objKei2.SetValueFromDataRow(drTrg)
                    End If
                End If

                'キー1が存在する時
                If PI_Joken.Key(2) <> "" Then
                    If PI_Joken.GokeiOn(1) = True Then
                        ' This check runs after the second-level one, so on a KEY1 change the KEY2
                        ' subtotal is inserted first and the KEY1 subtotal follows it.
                        If CStr(drTrg.Item("KEY1_CD")) <> objKei1.Key1Cd Then
                            If i <> 0 Then
                                Dim drKei As DataRow = PO_dt.NewRow()
                                objKei1.SetDataRow(1, drKei)
                                PO_dt.Rows.InsertAt(drKei, i)
                                i = i + 1
                            End If
                            objKei1.Initialize(drTrg.Item("KEY1_CD"), drTrg.Item("KEY1_NM"), _
                                               "", "", "", "")
                        End If
                        objKei1.SetValueFromDataRow(drTrg)
                    End If
                End If

                ' The grand total adds every query row once. Inserted subtotal rows are jumped
                ' over by the index and never added.
                objGokei.SetValueFromDataRow(drTrg)
                i = i + 1

                ''進捗バーの処理

                m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, i)
                ' Lets the progress form repaint and register a cancel click during a long loop.
                System.Windows.Forms.Application.DoEvents()

                ' Cancelling returns -255 at once. The Finally block still runs and shows the
                ' message.
                If m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"
                    Return intRtn
                End If

            Loop

            ' These columns are only needed to derive ARARI. Dropping them leaves the column order
            ' that the Rows.Add calls below fill by position.
            PO_dt.Columns.Remove("ZEIOFF")
            PO_dt.Columns.Remove("GEN_ZEIOFF")

            ' The loop writes a subtotal only when the next group starts, so the last group at
            ' each level is written here.
            If PI_Joken.Key(3) <> "" Then
                If PI_Joken.GokeiOn(2) = True Then
                    If PI_Joken.SyukeiGokei = AggregationMode.gokei _
                    Then
                        ' Values go in by position: flag 1, KEY1 code and name, KEY2 code, 計 in
                        ' the KEY2 name, two blank KEY3 fields, then the amounts, gross profit and
                        ' ratio.
                        PO_dt.Rows.Add(1, objKei2.Key1Cd, objKei2.Key1Nm, objKei2.Key2Cd, "計", "", "", objKei2.Insu, objKei2.Jur, objKei2.Kin, _
                                       objKei2.Zeioff - objKei2.GenZeioff, _
                                       CalcArariRituStr(objKei2.Zeioff, objKei2.GenZeioff))
                    Else
                        PO_dt.Rows.Add(1, objKei2.Key1Cd, objKei2.Key1Nm, objKei2.Key2Cd, "計", "", "", objKei2.Insu, objKei2.Jur, objKei2.Kin, objKei2.Zei, _
                                        objKei2.Zeioff - objKei2.GenZeioff, _
                                       CalcArariRituStr(objKei2.Zeioff, objKei2.GenZeioff))
                    End If
                End If
            End If

            If PI_Joken.Key(2) <> "" Then
                If PI_Joken.GokeiOn(1) = True Then
                    If PI_Joken.SyukeiGokei = AggregationMode.gokei _
                    Then
                        ' The first-level subtotal puts 計 in the KEY1 name column and leaves the
                        ' lower keys blank.
                        PO_dt.Rows.Add(1, objKei1.Key1Cd, "計", "", "", "", "", objKei1.Insu, objKei1.Jur, objKei1.Kin, _
                                       objKei1.Zeioff - objKei1.GenZeioff, _
                                       CalcArariRituStr(objKei1.Zeioff, objKei1.GenZeioff))
                    Else
                        PO_dt.Rows.Add(1, objKei1.Key1Cd, "計", "", "", "", "", objKei1.Insu, objKei1.Jur, objKei1.Kin, objKei1.Zei, _
                                        objKei1.Zeioff - objKei1.GenZeioff, _
                                       CalcArariRituStr(objKei1.Zeioff, objKei1.GenZeioff))
                    End If
                End If
            End If

            If PI_Joken.SyukeiGokei = AggregationMode.gokei _
             Then
                ' The grand total row carries flag 0 and its label in the KEY1 code column. The
                ' non-gokei branch adds Zei for the extra TARGET_ZEI column.
                PO_dt.Rows.Add(0, "＊" & gstrKaiRyk & "計＊", "", "", "", "", "", objGokei.Insu, objGokei.Jur, objGokei.Kin, _
                                objGokei.Zeioff - objGokei.GenZeioff, _
                               CalcArariRituStr(objGokei.Zeioff, objGokei.GenZeioff))
            Else
                PO_dt.Rows.Add(0, "＊" & gstrKaiRyk & "計＊", "", "", "", "", "", objGokei.Insu, objGokei.Jur, objGokei.Kin, objGokei.Zei, _
                               objGokei.Zeioff - objGokei.GenZeioff, _
                               CalcArariRituStr(objGokei.Zeioff, objGokei.GenZeioff))
            End If

            intRtn = 0

        Catch ex As Exception

            With New System.Diagnostics.StackTrace().GetFrame(0)
                PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & .GetMethod.ReflectedType.ToString & vbCrLf & .GetMethod.Name
            End With

        Finally

            ' Any message is shown here, whether it comes from the cancel path or from a caught
            ' exception.
            If PO_ErrMsg <> "" Then
                MessageBox.Show(PO_ErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return intRtn

    End Function

    Private Function CalcArariRituStr(ByVal PI_Zeioff As Decimal, ByRef PI_GenZeioff As Decimal) As String

        ' Zero sales give a blank ratio instead of dividing by zero.
        If PI_Zeioff = 0 Then
            Return ""
        Else
            ' The ratio is profit over sales times 100, e.g. ZEIOFF 1000 and GEN_ZEIOFF 750 give
            ' 25 and ZEIOFF 1000 and GEN_ZEIOFF 1200 give -20. It is passed to COM07_RoundDecimal
            ' with 0 digits and Com07_RoundKbn.Down before % is appended.
            Return Com07.COM07_RoundDecimal(Convert.ToDouble(((PI_Zeioff - PI_GenZeioff) / PI_Zeioff) * 100), 0, Com07.Com07_RoundKbn.Down, False) & "%"
        End If

    End Function
#End Region

End Module
