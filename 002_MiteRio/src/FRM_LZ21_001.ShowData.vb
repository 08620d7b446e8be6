' Builds the profit-and-loss grid in spdMain, with one sheet per group of stock rows. Sheet 0 is
' hidden and serves as the template for the others. For each group index, rows come from
' GetZaikoGroup, and a non-empty group gets its own cloned and named sheet. On that sheet each
' source row becomes one line showing opening, purchase, sales, other and closing figures,
' followed by the derived cost, gross profit and margin. Two accumulators carry the group subtotal
' and the grand total, and IsLastDataGroup looks ahead so the grand total is written only on the
' final sheet that has data. Progress is reported after each sheet and a cancel request is checked
' there.
Partial Public Class FRM_LZ21_001
    Inherits FRM_COM01_001

    '------------------------------------------------------------------------------------------------------------------------
    '　　機能　：　データ表示処理
    '------------------------------------------------------------------------------------------------------------------------
    Private Function ShowData() As Integer
        ' A non-empty value here makes the Finally block show it in a warning box; it is set on
        ' exceptions, on a failed sheet copy and on cancel.
        Dim strErrMsg As String = ""
        ' Stays -255 on every early exit (exception, copy failure, cancel) and becomes 0 only
        ' after all groups have been processed.
        Dim intRtn As Integer = -255
        ' Starts as an empty array and is refilled by GetZaikoGroup for each group index; an empty
        ' result means the group gets no sheet.
        Dim rowSource(-1) As DataRow
        ' Index of the most recently added sheet; 0 is the hidden template, so the first group
        ' sheet is 1.
        Dim intRow As Integer
        ' Remains 0 when there is no group dataset, so the loop below still runs once with index
        ' 0.
        Dim intMaxRow As Integer = 0
        ' Subtotal of the current group, cleared by Initialize after its row is written.
        Dim TotalFr As typTotal
        ' Grand total across all groups, added to for every row and written only once, on the last
        ' sheet that has data.
        Dim TotalGoukei As typTotal
        Dim strGroupName As String = ""
        ' Number of total rows at the bottom of the current sheet that are frozen and coloured; it
        ' is 1 for the first total row and 2 when a grand total follows a subtotal.
        Dim intGokeiCount As Integer = 1

        Try

            With spdMain.Sheets(0)
                ' The template stays hidden; each clone is made visible before it is added.
                .Visible = False
                .SheetName = "商品損益一覧表"

                intRow = 0

                ' With no group dataset the whole report is treated as a single group.
                If m_dsGroup Is Nothing Then
                    intMaxRow = 0
                Else
                    intMaxRow = m_dsGroup.Tables(0).Rows.Count - 1
                End If

                ' Each group row is tried in order; a group that yields no rows adds no sheet.
                For intGRow As Integer = 0 To intMaxRow

                    '最初のデータが出るまでGO
                    Call GetZaikoGroup(intGRow, rowSource)

                    If rowSource.Length <> 0 Then

                        ' Incremented only for groups with data, so it matches the index the new
                        ' sheet receives from Sheets.Add below.
                        intRow += 1

                        Dim tmpSheetView As FarPoint.Win.Spread.SheetView
                        tmpSheetView = Nothing

                        ' The clone is made by serializing the template sheet to XML and loading
                        ' it back, so every group sheet starts from the template's layout and
                        ' columns without sharing the object.
                        tmpSheetView = CType(FarPoint.Win.Serializer.LoadObjectXml(GetType(FarPoint.Win.Spread.SheetView), FarPoint.Win.Serializer.GetObjectXml(spdMain.Sheets(0), "CopySheet"), "CopySheet"), FarPoint.Win.Spread.SheetView)
                        ' A failed clone shows a message and returns -255; any sheets already
                        ' added stay in spdMain.
                        If tmpSheetView Is Nothing Then
                            strErrMsg = "シートのコピーに失敗しました"
                            GoTo EndRoutine
                        End If

                        If m_dsGroup Is Nothing Then
                            ' The single sheet is named from FK01.gstrKaiRyk, passed through
                            ' SpdComm.CheckSameSheetNm against the sheets already in spdMain.
                            tmpSheetView.SheetName = SpdComm.CheckSameSheetNm(spdMain, FK01.gstrKaiRyk, False, 0)
                        Else
                            strGroupName = ""
                            ' Only columns with an even index of 2 or more take part in the name,
                            ' so the values in columns 2 and 4, for example "A" and "B", give
                            ' "A_B".
                            For i As Integer = 0 To m_dsGroup.Tables(0).Columns.Count - 1
                                If i > 1 Then
                                    If i Mod 2 = 0 Then
                                        If strGroupName = "" Then
                                            strGroupName += CStr(m_dsGroup.Tables(0).Rows(intGRow).Item(i)).Trim
                                        Else
                                            strGroupName += "_" & CStr(m_dsGroup.Tables(0).Rows(intGRow).Item(i)).Trim
                                        End If
                                    End If
                                End If
                            Next

                            ' The same strGroupName is reused below as the label of this group's
                            ' subtotal row.
                            tmpSheetView.SheetName = SpdComm.CheckSameSheetNm(spdMain, strGroupName, False, 0)
                        End If

                        tmpSheetView.Visible = True

                        ' Appended last, so spdMain.Sheets(intRow) refers to it only while spdMain
                        ' holds just the template and the earlier group sheets.
                        spdMain.Sheets.Add(tmpSheetView)

                        With spdMain.Sheets(intRow)

                            Dim intSRow As Integer

                            ' One spreadsheet line per source row, kept in the order GetZaikoGroup
                            ' returned the rows.
                            For j As Integer = 0 To rowSource.Length - 1

                                ' The new row is appended at the end, and intSRow is taken from
                                ' the updated RowCount.
                                .AddRows(.RowCount, 1)
                                intSRow = .RowCount - 1

                                ' Styles are set before the values so each cell formats its number
                                ' as quantity, weight, integer amount or rate.
                                .Cells(intSRow, 0, intSRow, 2).StyleName = C_STYLENAME_TEXT        '品コード,品名,棚

                                .Cells(intSRow, 3).StyleName = C_STYLENAME_SUR        '期首_数量
                                .Cells(intSRow, 15).StyleName = C_STYLENAME_SUR        '期末_数量
                                .Cells(intSRow, 9).StyleName = C_STYLENAME_SUR        '売上_数量
                                .Cells(intSRow, 6).StyleName = C_STYLENAME_SUR        '仕入_数量
                                .Cells(intSRow, 12).StyleName = C_STYLENAME_SUR        'その他_数量

                                .Cells(intSRow, 4).StyleName = C_STYLENAME_JUR        '期首_重量
                                .Cells(intSRow, 16).StyleName = C_STYLENAME_JUR        '期末_重量
                                .Cells(intSRow, 10).StyleName = C_STYLENAME_JUR        '売上_重量
                                .Cells(intSRow, 7).StyleName = C_STYLENAME_JUR        '仕入_重量
                                .Cells(intSRow, 13).StyleName = C_STYLENAME_JUR        'その他_重量

                                .Cells(intSRow, 5).StyleName = C_STYLENAME_INTEGER        '期首_税抜
                                .Cells(intSRow, 17).StyleName = C_STYLENAME_INTEGER        '期末_税抜
                                .Cells(intSRow, 11).StyleName = C_STYLENAME_INTEGER        '売上_税抜
                                .Cells(intSRow, 8).StyleName = C_STYLENAME_INTEGER        '仕入_税抜
                                .Cells(intSRow, 14).StyleName = C_STYLENAME_INTEGER        'その他_税抜

                                .Cells(intSRow, 18).StyleName = C_STYLENAME_INTEGER        '売上原価(税抜)
                                .Cells(intSRow, 19).StyleName = C_STYLENAME_INTEGER        '売上総利益
                                .Cells(intSRow, 20).StyleName = C_STYLENAME_RITU        '売上総利益率(%)

                                '------------
                                '　データ転送
                                '------------
                                .Cells(intSRow, 0).Text = CStr(rowSource(j).Item("HIN_CD")).Trim              '品コード
                                ' The code and name are trimmed; the shelf value is assigned
                                ' without conversion.
                                .Cells(intSRow, 1).Text = CStr(rowSource(j).Item("HIN_RM")).Trim              '品名
                                .Cells(intSRow, 2).Text = rowSource(j).Item("TANA_HOU")                          '棚

                                ' Columns 3–5 hold the opening values, 6–8 purchases, 9–11 sales,
                                ' 12–14 other and 15–17 closing, each as quantity, weight and
                                ' tax-excluded amount. A DBNull in any of these fields makes CDec
                                ' throw, which ends in the Catch block.
                                .Cells(intSRow, 3).Value = CDec(rowSource(j).Item("FR_SUR"))
                                .Cells(intSRow, 4).Value = CDec(rowSource(j).Item("FR_JUR"))
                                .Cells(intSRow, 5).Value = CDec(rowSource(j).Item("FR_ZEIOFF"))

                                .Cells(intSRow, 9).Value = CDec(rowSource(j).Item("URI_SUR"))
                                .Cells(intSRow, 10).Value = CDec(rowSource(j).Item("URI_JUR"))
                                .Cells(intSRow, 11).Value = CDec(rowSource(j).Item("URI_ZEIOFF"))

                                .Cells(intSRow, 6).Value = CDec(rowSource(j).Item("SIR_SUR"))
                                .Cells(intSRow, 7).Value = CDec(rowSource(j).Item("SIR_JUR"))
                                .Cells(intSRow, 8).Value = CDec(rowSource(j).Item("SIR_ZEIOFF"))

                                .Cells(intSRow, 12).Value = CDec(rowSource(j).Item("NSK_SUR"))
                                .Cells(intSRow, 13).Value = CDec(rowSource(j).Item("NSK_JUR"))
                                .Cells(intSRow, 14).Value = CDec(rowSource(j).Item("NSK_ZEIOFF"))

                                .Cells(intSRow, 15).Value = CDec(rowSource(j).Item("TO_SUR"))
                                .Cells(intSRow, 16).Value = CDec(rowSource(j).Item("TO_JUR"))
                                .Cells(intSRow, 17).Value = CDec(rowSource(j).Item("TO_ZEIOFF"))

                                ' Cost of sales is opening plus purchases minus closing amount;
                                ' for example 1000 + 500 − 300 = 1200. The "other" amount does not
                                ' enter it.
                                .Cells(intSRow, 18).Value = CDec(rowSource(j).Item("FR_ZEIOFF")) + CDec(rowSource(j).Item("SIR_ZEIOFF")) - CDec(rowSource(j).Item("TO_ZEIOFF"))
                                ' Gross profit is the sales amount minus the same cost; sales of
                                ' 1500 with cost 1200 give 300.
                                .Cells(intSRow, 19).Value = CDec(rowSource(j).Item("URI_ZEIOFF")) - (CDec(rowSource(j).Item("FR_ZEIOFF")) + CDec(rowSource(j).Item("SIR_ZEIOFF")) - CDec(rowSource(j).Item("TO_ZEIOFF")))

                                ' With zero sales the rate is written as 0 rather than dividing by
                                ' zero.
                                If CDec(rowSource(j).Item("URI_ZEIOFF")) = 0 Then
                                    .Cells(intSRow, 20).Value = 0
                                Else
                                    ' The rate is profit divided by sales, times 100, rounded to
                                    ' one decimal by COM07_RoundDecimal; 300 / 1500 × 100 gives
                                    ' 20.0.
                                    .Cells(intSRow, 20).Value = _
                                    Com07.COM07_RoundDecimal(((CDec(rowSource(j).Item("URI_ZEIOFF")) - (CDec(rowSource(j).Item("FR_ZEIOFF")) + CDec(rowSource(j).Item("SIR_ZEIOFF")) - CDec(rowSource(j).Item("TO_ZEIOFF")))) / CDec(rowSource(j).Item("URI_ZEIOFF"))) * 100, 1, Com07.Com07_RoundKbn.UpDown, False)
                                End If

                                ' Each row adds the same values to both the group subtotal and the
                                ' grand total, so the two accumulators match for a single group.
                                TotalFr.Fr_Sur += CDec(rowSource(j).Item("FR_SUR"))
                                TotalFr.Fr_Jur += CDec(rowSource(j).Item("FR_JUR"))
                                TotalFr.Fr_Zeioff += CDec(rowSource(j).Item("FR_ZEIOFF"))
                                TotalFr.To_Sur += CDec(rowSource(j).Item("TO_SUR"))
                                TotalFr.To_Jur += CDec(rowSource(j).Item("TO_JUR"))
                                TotalFr.To_Zeioff += CDec(rowSource(j).Item("TO_ZEIOFF"))
                                TotalFr.Ur_Sur += CDec(rowSource(j).Item("URI_SUR"))
                                TotalFr.Ur_Jur += CDec(rowSource(j).Item("URI_JUR"))
                                TotalFr.Ur_Zeioff += CDec(rowSource(j).Item("URI_ZEIOFF"))
                                TotalFr.Si_Sur += CDec(rowSource(j).Item("SIR_SUR"))
                                TotalFr.Si_Jur += CDec(rowSource(j).Item("SIR_JUR"))
                                TotalFr.Si_Zeioff += CDec(rowSource(j).Item("SIR_ZEIOFF"))
                                TotalFr.Ot_Sur += CDec(rowSource(j).Item("NSK_SUR"))
                                TotalFr.Ot_Jur += CDec(rowSource(j).Item("NSK_JUR"))
                                TotalFr.Ot_Zeioff += CDec(rowSource(j).Item("NSK_ZEIOFF"))
                                ' Cost and profit are summed row by row, which gives the same
                                ' result as applying the formulas to the summed amounts.
                                TotalFr.Genka += CDec(rowSource(j).Item("FR_ZEIOFF")) + CDec(rowSource(j).Item("SIR_ZEIOFF")) - CDec(rowSource(j).Item("TO_ZEIOFF"))
                                TotalFr.Soneki += CDec(rowSource(j).Item("URI_ZEIOFF")) - (CDec(rowSource(j).Item("FR_ZEIOFF")) + CDec(rowSource(j).Item("SIR_ZEIOFF")) - CDec(rowSource(j).Item("TO_ZEIOFF")))

                                TotalGoukei.Fr_Sur += CDec(rowSource(j).Item("FR_SUR"))
                                TotalGoukei.Fr_Jur += CDec(rowSource(j).Item("FR_JUR"))
                                TotalGoukei.Fr_Zeioff += CDec(rowSource(j).Item("FR_ZEIOFF"))
                                TotalGoukei.To_Sur += CDec(rowSource(j).Item("TO_SUR"))
                                TotalGoukei.To_Jur += CDec(rowSource(j).Item("TO_JUR"))
                                TotalGoukei.To_Zeioff += CDec(rowSource(j).Item("TO_ZEIOFF"))
                                TotalGoukei.Ur_Sur += CDec(rowSource(j).Item("URI_SUR"))
                                TotalGoukei.Ur_Jur += CDec(rowSource(j).Item("URI_JUR"))
                                TotalGoukei.Ur_Zeioff += CDec(rowSource(j).Item("URI_ZEIOFF"))
                                TotalGoukei.Si_Sur += CDec(rowSource(j).Item("SIR_SUR"))
                                TotalGoukei.Si_Jur += CDec(rowSource(j).Item("SIR_JUR"))
                                TotalGoukei.Si_Zeioff += CDec(rowSource(j).Item("SIR_ZEIOFF"))
                                TotalGoukei.Ot_Sur += CDec(rowSource(j).Item("NSK_SUR"))
                                TotalGoukei.Ot_Jur += CDec(rowSource(j).Item("NSK_JUR"))
                                TotalGoukei.Ot_Zeioff += CDec(rowSource(j).Item("NSK_ZEIOFF"))
                                TotalGoukei.Genka += CDec(rowSource(j).Item("FR_ZEIOFF")) + CDec(rowSource(j).Item("SIR_ZEIOFF")) - CDec(rowSource(j).Item("TO_ZEIOFF"))
                                TotalGoukei.Soneki += CDec(rowSource(j).Item("URI_ZEIOFF")) - (CDec(rowSource(j).Item("FR_ZEIOFF")) + CDec(rowSource(j).Item("SIR_ZEIOFF")) - CDec(rowSource(j).Item("TO_ZEIOFF")))
                            Next

                            'グループ小計
                            If m_Joken.KaiPage_Kousyu Or m_Joken.KaiPage_Keijou Then

                                .AddRows(.RowCount, 1)
                                intSRow = .RowCount - 1

                                .Cells(intSRow, 0, intSRow, 2).StyleName = C_STYLENAME_TEXT      'セルスタイル設定

                                .Cells(intSRow, 3).StyleName = C_STYLENAME_SUR        '期首_数量
                                .Cells(intSRow, 15).StyleName = C_STYLENAME_SUR        '期末_数量
                                .Cells(intSRow, 9).StyleName = C_STYLENAME_SUR        '売上_数量
                                .Cells(intSRow, 6).StyleName = C_STYLENAME_SUR        '仕入_数量
                                .Cells(intSRow, 12).StyleName = C_STYLENAME_SUR        'その他_数量

                                .Cells(intSRow, 4).StyleName = C_STYLENAME_JUR        '期首_重量
                                .Cells(intSRow, 16).StyleName = C_STYLENAME_JUR        '期末_重量
                                .Cells(intSRow, 10).StyleName = C_STYLENAME_JUR        '売上_重量
                                .Cells(intSRow, 7).StyleName = C_STYLENAME_JUR        '仕入_重量
                                .Cells(intSRow, 13).StyleName = C_STYLENAME_JUR        'その他_重量

                                .Cells(intSRow, 5).StyleName = C_STYLENAME_INTEGER        '期首_税抜
                                .Cells(intSRow, 17).StyleName = C_STYLENAME_INTEGER        '期末_税抜
                                .Cells(intSRow, 11).StyleName = C_STYLENAME_INTEGER        '売上_税抜
                                .Cells(intSRow, 8).StyleName = C_STYLENAME_INTEGER        '仕入_税抜
                                .Cells(intSRow, 14).StyleName = C_STYLENAME_INTEGER        'その他_税抜


                                .Cells(intSRow, 18).StyleName = C_STYLENAME_INTEGER        '売上原価(税抜)
                                .Cells(intSRow, 19).StyleName = C_STYLENAME_INTEGER        '売上総利益
                                .Cells(intSRow, 20).StyleName = C_STYLENAME_RITU        '売上総利益率(%)
                                ' Column 1 carries the label; when there is no group dataset
                                ' strGroupName is empty and the label is just " 計".
                                .Cells(intSRow, 1).Text = strGroupName & " 計"

                                .Cells(intSRow, 3).Value = TotalFr.Fr_Sur        '期首_数量
                                .Cells(intSRow, 4).Value = TotalFr.Fr_Jur        '期首_重量
                                .Cells(intSRow, 5).Value = TotalFr.Fr_Zeioff     '期首_税抜
                                .Cells(intSRow, 9).Value = TotalFr.Ur_Sur        '売上_数量
                                .Cells(intSRow, 10).Value = TotalFr.Ur_Jur        '売上_重量
                                .Cells(intSRow, 11).Value = TotalFr.Ur_Zeioff     '売上_税抜
                                .Cells(intSRow, 6).Value = TotalFr.Si_Sur        '仕入_数量
                                .Cells(intSRow, 7).Value = TotalFr.Si_Jur        '仕入_重量
                                .Cells(intSRow, 8).Value = TotalFr.Si_Zeioff     '仕入_税抜
                                .Cells(intSRow, 12).Value = TotalFr.Ot_Sur        'その他_数量
                                .Cells(intSRow, 13).Value = TotalFr.Ot_Jur        'その他_重量
                                .Cells(intSRow, 14).Value = TotalFr.Ot_Zeioff     'その他_税抜
                                .Cells(intSRow, 15).Value = TotalFr.To_Sur        '数量
                                .Cells(intSRow, 16).Value = TotalFr.To_Jur        '重量
                                .Cells(intSRow, 17).Value = TotalFr.To_Zeioff     '金額
                                .Cells(intSRow, 18).Value = TotalFr.Genka
                                .Cells(intSRow, 19).Value = TotalFr.Soneki
                                ' The subtotal rate is taken from the summed profit and sales, not
                                ' averaged over row rates. Rows of 300/1500 and 0/500 give
                                ' 300/2000 = 15.0, not 10.0.
                                If TotalFr.Ur_Zeioff <> 0 Then
                                    .Cells(intSRow, 20).Value = _
                                Com07.COM07_RoundDecimal((TotalFr.Soneki / TotalFr.Ur_Zeioff) * 100, 1, Com07.Com07_RoundKbn.UpDown, False)
                                Else
                                    .Cells(intSRow, 20).Value = 0
                                End If

                                ' Cleared so the next group's subtotal starts from zero.
                                TotalFr.Initialize()

                                ' Keeps the last intGokeiCount rows pinned at the bottom of the
                                ' sheet while the data scrolls.
                                .FrozenTrailingRowCount = intGokeiCount

                                ' Colours those same bottom rows across every column with the
                                ' total colours.
                                With .Cells(.RowCount - intGokeiCount, 0, .RowCount - 1, .ColumnCount - 1)
                                    .BackColor = FK01.gcolorGokeiBack
                                    .ForeColor = FK01.gcolorGokeiFore
                                End With

                                ' Raised to 2 so a grand total written next on this sheet freezes
                                ' and colours both total rows.
                                intGokeiCount += 1
                            End If

                            ' The grand total is added only on the sheet built for the last group
                            ' that returns rows, below that sheet's subtotal.
                            If IsLastDataGroup(intGRow, intMaxRow) Then

                                .AddRows(.RowCount, 1)
                                intSRow = .RowCount - 1

                                .Cells(intSRow, 0, intSRow, 2).StyleName = C_STYLENAME_TEXT      'セルスタイル設定

                                .Cells(intSRow, 3).StyleName = C_STYLENAME_SUR        '期首_数量
                                .Cells(intSRow, 15).StyleName = C_STYLENAME_SUR        '期末_数量
                                .Cells(intSRow, 9).StyleName = C_STYLENAME_SUR        '売上_数量
                                .Cells(intSRow, 6).StyleName = C_STYLENAME_SUR        '仕入_数量
                                .Cells(intSRow, 12).StyleName = C_STYLENAME_SUR        'その他_数量

                                .Cells(intSRow, 4).StyleName = C_STYLENAME_JUR        '期首_重量
                                .Cells(intSRow, 16).StyleName = C_STYLENAME_JUR        '期末_重量
                                .Cells(intSRow, 10).StyleName = C_STYLENAME_JUR        '売上_重量
                                .Cells(intSRow, 7).StyleName = C_STYLENAME_JUR        '仕入_重量
                                .Cells(intSRow, 13).StyleName = C_STYLENAME_JUR        'その他_重量

                                .Cells(intSRow, 5).StyleName = C_STYLENAME_INTEGER        '期首_税抜
                                .Cells(intSRow, 17).StyleName = C_STYLENAME_INTEGER        '期末_税抜
                                .Cells(intSRow, 11).StyleName = C_STYLENAME_INTEGER        '売上_税抜
                                .Cells(intSRow, 8).StyleName = C_STYLENAME_INTEGER        '仕入_税抜
                                .Cells(intSRow, 14).StyleName = C_STYLENAME_INTEGER        'その他_税抜


                                .Cells(intSRow, 18).StyleName = C_STYLENAME_INTEGER        '売上原価(税抜)
                                .Cells(intSRow, 19).StyleName = C_STYLENAME_INTEGER        '売上総利益
                                .Cells(intSRow, 20).StyleName = C_STYLENAME_RITU        '売上総利益率(%)
                                ' The grand total is labelled with FK01.gstrKaiRyk rather than a
                                ' group name.
                                .Cells(intSRow, 1).Text = FK01.gstrKaiRyk & " 計"

                                .Cells(intSRow, 3).Value = TotalGoukei.Fr_Sur        '期首_数量
                                .Cells(intSRow, 4).Value = TotalGoukei.Fr_Jur        '期首_重量
                                .Cells(intSRow, 5).Value = TotalGoukei.Fr_Zeioff     '期首_金額
                                .Cells(intSRow, 9).Value = TotalGoukei.Ur_Sur        '売上_数量
                                .Cells(intSRow, 10).Value = TotalGoukei.Ur_Jur        '売上_重量
                                .Cells(intSRow, 11).Value = TotalGoukei.Ur_Zeioff     '売上_金額
                                .Cells(intSRow, 6).Value = TotalGoukei.Si_Sur        '仕入_数量
                                .Cells(intSRow, 7).Value = TotalGoukei.Si_Jur        '仕入_重量
                                .Cells(intSRow, 8).Value = TotalGoukei.Si_Zeioff     '仕入_金額
                                .Cells(intSRow, 12).Value = TotalGoukei.Ot_Sur        'その他_数量
                                .Cells(intSRow, 13).Value = TotalGoukei.Ot_Jur        'その他_重量
                                .Cells(intSRow, 14).Value = TotalGoukei.Ot_Zeioff     'その他_金額
                                .Cells(intSRow, 15).Value = TotalGoukei.To_Sur        '数量
                                .Cells(intSRow, 16).Value = TotalGoukei.To_Jur        '重量
                                .Cells(intSRow, 17).Value = TotalGoukei.To_Zeioff     '金額
                                .Cells(intSRow, 18).Value = TotalGoukei.Genka
                                .Cells(intSRow, 19).Value = TotalGoukei.Soneki
                                ' As with the subtotal, a zero summed sales amount gives a rate of
                                ' 0.
                                If TotalGoukei.Ur_Zeioff <> 0 Then
                                    .Cells(intSRow, 20).Value = _
                                    Com07.COM07_RoundDecimal((TotalGoukei.Soneki / TotalGoukei.Ur_Zeioff) * 100, 1, Com07.Com07_RoundKbn.UpDown, False)
                                Else
                                    .Cells(intSRow, 20).Value = 0
                                End If
                                ' Cleared after being written; no later group has data, so nothing
                                ' is added to it afterwards.
                                TotalGoukei.Initialize()

                                ' Freezes 2 rows when a subtotal was just written on this sheet,
                                ' or 1 when it was not.
                                .FrozenTrailingRowCount = intGokeiCount

                                With .Cells(.RowCount - intGokeiCount, 0, .RowCount - 1, .ColumnCount - 1)
                                    .BackColor = FK01.gcolorGokeiBack
                                    .ForeColor = FK01.gcolorGokeiFore
                                End With
                            End If

                            ' Reset so the next sheet's first total row again counts as 1.
                            intGokeiCount = 1
                        End With

                        ' DoEvents lets the progress form handle a click before CancelClicked is
                        ' read.
                        MDL_LZ21_Main.m_frmSyori.CountUp(2)
                        System.Windows.Forms.Application.DoEvents()
                        ' Cancelling shows a message and returns -255; the sheets built so far
                        ' remain in spdMain.
                        If MDL_LZ21_Main.m_frmSyori.CancelClicked = True Then
                            strErrMsg = "処理を中止しました。"
                            GoTo EndRoutine
                        End If
                    End If

                    ' The visibility settings run outside the row check. For a group without rows
                    ' they apply again to the most recently added sheet, or to the hidden template
                    ' while intRow is still 0.
                    If MDL_LZ21_Main.m_Joken.Hyojo_Insu = True Then
                        '帳票表示設定
                        '数量
                        spdMain.Sheets(intRow).Columns(3).Visible = True
                        ' Quantity columns are 3, 6, 9, 12 and 15; the amount columns are not
                        ' touched and stay as the template sets them.
                        spdMain.Sheets(intRow).Columns(6).Visible = True
                        spdMain.Sheets(intRow).Columns(9).Visible = True
                        spdMain.Sheets(intRow).Columns(12).Visible = True
                        spdMain.Sheets(intRow).Columns(15).Visible = True
                    Else
                        '帳票表示設定
                        '数量
                        spdMain.Sheets(intRow).Columns(3).Visible = False
                        spdMain.Sheets(intRow).Columns(6).Visible = False
                        spdMain.Sheets(intRow).Columns(9).Visible = False
                        spdMain.Sheets(intRow).Columns(12).Visible = False
                        spdMain.Sheets(intRow).Columns(15).Visible = False
                    End If

                    If MDL_LZ21_Main.m_Joken.Hyojo_Jur = True Then
                        '重量
                        spdMain.Sheets(intRow).Columns(4).Visible = True
                        ' Weight columns are 4, 7, 10, 13 and 16, toggled in the same way as the
                        ' quantity columns.
                        spdMain.Sheets(intRow).Columns(7).Visible = True
                        spdMain.Sheets(intRow).Columns(10).Visible = True
                        spdMain.Sheets(intRow).Columns(13).Visible = True
                        spdMain.Sheets(intRow).Columns(16).Visible = True
                    Else
                        '重量
                        spdMain.Sheets(intRow).Columns(4).Visible = False
                        spdMain.Sheets(intRow).Columns(7).Visible = False
                        spdMain.Sheets(intRow).Columns(10).Visible = False
                        spdMain.Sheets(intRow).Columns(13).Visible = False
                        spdMain.Sheets(intRow).Columns(16).Visible = False
                    End If
                Next

            End With

            ' Reached only when every group has been processed without an early exit.
            intRtn = 0

        Catch ex As Exception
            ' Frame 0 of a trace taken here is used to add the type and method name to the
            ' exception message.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & _
                        sf.GetMethod().ReflectedType.ToString() & ControlChars.CrLf & _
                        sf.GetMethod().Name
        Finally
            ' The single place where any collected message is shown, including on the GoTo exits,
            ' because leaving the Try block runs Finally.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
' Reached both by normal flow and by the GoTo exits; it returns 0 or -255.
EndRoutine:
        Return intRtn
    End Function

    ''' <summary>
    ''' Returns False as soon as any later group index up to intMaxRow yields rows, and True
    ''' otherwise. For groups 0–3 where only group 3 is empty, the call for group 2 returns True.
    ''' For the last index the loop does not run, so the result is True.
    ''' </summary>
    Private Function IsLastDataGroup(ByVal intGRow As Integer, ByVal intMaxRow As Integer) As Boolean
        ' Reused for each later index; only its length is read.
        Dim rowNext(-1) As DataRow
        For intNext As Integer = intGRow + 1 To intMaxRow
            Call GetZaikoGroup(intNext, rowNext)
            If rowNext.Length <> 0 Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
