' Builds the sales performance spreadsheet from the first table of _reportData. It fills an Excel
' template through XlsxReport1, writing one copied block of template rows per data row.
' SelectSheetKind picks one of six layouts: even numbers write amount columns only, and odd
' numbers add count and weight columns. Layouts 2 to 5 also group rows by SYUKEI_CD1 and write a
' subtotal block through WriteSummarySheet whenever that code changes, and once more at the end.
' Before each block, KaiPageNormal is called and the cell offset w_outRow is recomputed from
' m_xlsOutRowCount, which then moves on by m_Design_Rows. A progress form is advanced and polled
' for cancel on each row, and cancel or an exception ends in a message box and a nonzero result.
Imports GrapeCity.Win.Editors
Imports AdvanceSoftware.VBReport

Partial Public Class SalesPerformanceForm
 Inherits FRM_COM01_001

#Region " Excel実行 "

    ''' <summary>
    ''' Excel作成処理
    ''' </summary>
    ''' <remarks>
    ''' Excel作成処理
    ''' </remarks>
    Private Function PrintData() As Integer

        ' Holds the text for the message box in Finally. It stays empty only when neither cancel
        ' nor an exception occurred, so it decides whether the message appears, while intRtn alone
        ' carries the result.
        Dim errExit As String = ""                  'エラー終了
        Dim sem_DataTable As DataTable

        ' Starts as a 20-character value, so unless the first SYUKEI_CD1 equals it, the key 1
        ' checks for layouts 2 and 3 see a change on the first row and print key 1 with its top
        ' border. The break branches also test i <> 0, so this first mismatch starts no subtotal.
        Dim w_keycd1 As String = "12345678901234567890"
        ' Name of the current group. The break branches pass it to WriteSummarySheet before the
        ' detail code overwrites it, so each subtotal is labelled with the group that just ended.
        Dim w_keynm1 As String = ""
        Dim w_keycd2 As String = ""
        Dim w_keynm2 As String = ""

        Dim strArariRitu1 As String = ""
        Dim strArariRitu2 As String = ""
        ' -255 is the failure result. Only the statement after the With block sets 0, so cancel
        ' and exceptions both return -255.
        Dim intRtn As Integer = -1 * (255)
        ' Row argument for .Cell: the distance from m_xlsTempLate, the first template row, to
        ' m_xlsOutRowCount, where the current block starts. Named template cells are addressed by
        ' offset from their own row, so with m_xlsTempLate = 10 and m_xlsOutRowCount = 16 it is 6,
        ' and .Cell(name, 0, 6) lands in the copied block.
        Dim w_outRow As Integer
        Dim i As Integer
        ' Layouts 0 and 1 are ungrouped and add into m_Total; 2 to 5 add into m_Kei. Layouts 2 and
        ' 3 print key 1 in the detail row where it changes, and 4 and 5 print it only once, on the
        ' first row at offset 0, with key 2 in each row.
        Dim w_SheetFlg As Integer = 0

        Try
            ' m_Kei and m_Total belong to MDL_LU43_Main and outlast this call, so they are
            ' initialized before the loop adds any row into them.
            MDL_LU43_Main.m_Kei.Initialize()
            MDL_LU43_Main.m_Total.Initialize()

            ' Read after the loop: when it is 1, the template rows are deleted from the report.
            m_outPageCount = 1  '*** 20120410 計*(1頁毎)

            ' w_SheetFlg is not assigned anywhere else in this method. The layout number (0 to 5)
            ' that drives every branch below comes back through this call.
            SelectSheetKind(w_SheetFlg)
            ' Only the first table is read. Every value is converted with CType or CDec, so a
            ' DBNull in any used column raises InvalidCastException, which the Catch turns into
            ' the error message and a -255 result.
            sem_DataTable = _reportData.Tables(0)

            With XlsxReport1
                ' The first argument, row count + 1, equals the number of CountUp calls on a full
                ' run: one per row plus one after the loop.
                MDL_LU43_Main.m_frmSyori.SetBarValue(sem_DataTable.Rows.Count + 1, 0, 0)

                'テンプレートファイル名設定
                .FileName = FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm

                'オープン

                .Report.Start(ReportMode.Speed, "売上実績表")
                .Report.File()

                .Page.Start(m_xlsSheetNm, "1")
                .Page.Repeat(1, m_Design_PageRow)

                'Excelヘッダー部設定
                Tyohyo_Header(w_SheetFlg)

                ' Output begins at m_Design_StartRow and moves down by m_Design_Rows per block.
                ' The template rows stay at m_xlsTempLate and are copied from each time.
                m_xlsOutRowCount = m_Design_StartRow

                For i = 0 To sem_DataTable.Rows.Count - 1

                    ' Key break for layouts 4 and 5: this row's SYUKEI_CD1 differs from the
                    ' previous row's. The previous group's subtotal block is written before this
                    ' row's detail, and the KaiPageNormal call after it gets the new group's code
                    ' and name.
                    If i <> 0 AndAlso w_keycd1 <> CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String) AndAlso (w_SheetFlg = 4 Or w_SheetFlg = 5) Then

                        ' Taken from the output row before KaiPageNormal runs, as the row argument
                        ' that call receives.
                        w_outRow = (m_xlsOutRowCount - m_xlsTempLate)
                        KaiPageNormal(m_Design_Rows,
                                      CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String),
                                      CType(sem_DataTable.Rows(i).Item("SYUKEI_NM1"), String),
                                      w_SheetFlg,
                                      w_outRow,
                                      False)

                        ' Recomputed so the block copy and WriteSummarySheet use m_xlsOutRowCount
                        ' as it stands after KaiPageNormal.
                        w_outRow = (m_xlsOutRowCount - m_xlsTempLate)
                        '行コピー
                        For r As Integer = 0 To m_Design_Rows - 1
                            ' Copies each of the m_Design_Rows template rows to the same position
                            ' in the new block, giving the subtotal the template's cells and
                            ' formats.
                            .RowCopy(m_xlsTempLate + r, m_xlsOutRowCount + r)
                        Next

                        ' w_keynm1 still holds the previous group's name here; it is overwritten
                        ' only in the detail code further down.
                        WriteSummarySheet(w_outRow, w_SheetFlg, w_keynm1)

                        ' The last argument is True, with the new group's code and name. This is
                        ' the only call in the method that passes True.
                        KaiPageNormal(m_Design_Rows,
                                      CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String),
                                      CType(sem_DataTable.Rows(i).Item("SYUKEI_NM1"), String),
                                      w_SheetFlg,
                                      w_outRow,
                                      True)

                    ElseIf i <> 0 AndAlso w_keycd1 <> CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String) AndAlso (w_SheetFlg = 2 Or w_SheetFlg = 3) Then
                        'KEYブレーク
                        w_outRow = (m_xlsOutRowCount - m_xlsTempLate)

                        ' Key break for layouts 2 and 3, on the same SYUKEI_CD1 test. Here the
                        ' subtotal block takes its own m_Design_Rows rows and the output row moves
                        ' past it before this row's detail is placed.
                        KaiPageNormal(m_Design_Rows,
                                      CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String),
                                      CType(sem_DataTable.Rows(i).Item("SYUKEI_NM1"), String),
                                      w_SheetFlg,
                                      w_outRow,
                                      False)

                        w_outRow = (m_xlsOutRowCount - m_xlsTempLate)

                        For r As Integer = 0 To m_Design_Rows - 1
                            .RowCopy(m_xlsTempLate + r, m_xlsOutRowCount + r)
                        Next

                        WriteSummarySheet(w_outRow, w_SheetFlg, w_keynm1)

                        ' Moves past the subtotal block so the detail that follows goes into fresh
                        ' rows. With m_Design_Rows = 2 and the subtotal at rows 30 to 31, the next
                        ' block starts at row 32.
                        m_xlsOutRowCount += m_Design_Rows

                        ' Called again with the moved output row before the detail block is
                        ' placed. The w_outRow passed is still the subtotal's offset; it is
                        ' recomputed after the If.
                        KaiPageNormal(m_Design_Rows,
                                      CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String),
                                      CType(sem_DataTable.Rows(i).Item("SYUKEI_NM1"), String),
                                      w_SheetFlg,
                                      w_outRow,
                                      False)
                    Else
                        ' No key break, or the first row: one KaiPageNormal call before the detail
                        ' block. On the first row, w_outRow is still 0, its default value.
                        KaiPageNormal(m_Design_Rows,
                                 CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String),
                                 CType(sem_DataTable.Rows(i).Item("SYUKEI_NM1"), String),
                                 w_SheetFlg,
                                 w_outRow,
                                 False)
                    End If


                    ' Layouts 4 and 5 print key 1 only here, at offset 0 (the template cell's own
                    ' position), and write only key 2 in the detail rows.
                    If i = 0 AndAlso (w_SheetFlg = 4 Or w_SheetFlg = 5) Then
                        .Cell("**KEYコード1", 0, 0).Value = CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String)
                        .Cell("**KEY名称1", 0, 0).Value = CType(sem_DataTable.Rows(i).Item("SYUKEI_NM1"), String)
                    End If

                    ' Offset of this row's detail block, taken after KaiPageNormal and any
                    ' subtotal block above have set m_xlsOutRowCount.
                    w_outRow = (m_xlsOutRowCount - m_xlsTempLate)

                    For j As Integer = 0 To m_Design_Rows - 1
                        .RowCopy(m_xlsTempLate + j, m_xlsOutRowCount + j)
                    Next

                    ' Layouts 0, 2 and 4 use amount columns only. Formats are set on each copied
                    ' block. The margin rate cells get no number format because a string is
                    ' written to them.
                    If w_SheetFlg = 0 Or w_SheetFlg = 4 Or w_SheetFlg = 2 Then
                        .Cell("**返品額1", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**経費額1", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**総売上額1", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**値引額1", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**純売上額1", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**粗利額1", 0, w_outRow).Attr.Format = "#,##0"

                        .Cell("**返品額2", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**経費額2", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**総売上額2", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**値引額2", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**純売上額2", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**粗利額2", 0, w_outRow).Attr.Format = "#,##0"

                        ' Layout 2 shows both keys. Key 1 appears only on the row where SYUKEI_CD1
                        ' changes, with a thin top border, and key 2 appears on every row. The
                        ' comparison reads w_keycd1 before it is updated below, so the first row
                        ' counts as a change unless its code equals the initial value.
                        If w_SheetFlg = 2 Then
                            If w_keycd1 <> CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String) Then
                                .Cell("**KEYコード1", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_CD1")
                                .Cell("**KEY名称1", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_NM1")
                                ' The border covers column offsets 0 to 3 from the key 1 code
                                ' cell, marking where the group starts.
                                .Cell("**KEYコード1", 0, w_outRow).Attr.LineTop(BorderStyle.Thin, xlColor.Black)
                                .Cell("**KEYコード1", 1, w_outRow).Attr.LineTop(BorderStyle.Thin, xlColor.Black)
                                .Cell("**KEYコード1", 2, w_outRow).Attr.LineTop(BorderStyle.Thin, xlColor.Black)
                                .Cell("**KEYコード1", 3, w_outRow).Attr.LineTop(BorderStyle.Thin, xlColor.Black)
                            End If

                            .Cell("**KEYコード2", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_CD2")
                            .Cell("**KEY名称2", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_NM2")
                            w_keycd1 = CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String)
                            w_keynm1 = CType(sem_DataTable.Rows(i).Item("SYUKEI_NM1"), String)
                            w_keycd2 = CType(sem_DataTable.Rows(i).Item("SYUKEI_CD2"), String)
                            w_keynm2 = CType(sem_DataTable.Rows(i).Item("SYUKEI_NM2"), String)
                        ElseIf w_SheetFlg = 4 Then
                            ' Layout 4 writes only key 2 here. The key variables are still updated
                            ' because the break test and WriteSummarySheet read them.
                            .Cell("**KEYコード2", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_CD2")
                            .Cell("**KEY名称2", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_NM2")
                            w_keycd1 = CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String)
                            w_keynm1 = CType(sem_DataTable.Rows(i).Item("SYUKEI_NM1"), String)
                            w_keycd2 = CType(sem_DataTable.Rows(i).Item("SYUKEI_CD2"), String)
                            w_keynm2 = CType(sem_DataTable.Rows(i).Item("SYUKEI_NM2"), String)
                        Else
                            ' Layout 0 is ungrouped, so key 1 is written on every row.
                            .Cell("**KEYコード1", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_CD1")
                            .Cell("**KEY名称1", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_NM1")
                            w_keycd1 = CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String)
                            w_keynm1 = CType(sem_DataTable.Rows(i).Item("SYUKEI_NM1"), String)
                        End If

                        ' These amount cells take the data values unchanged; only the rate and
                        ' gross profit are derived.
                        .Cell("**総売上額1", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("URIAGE_1"), Decimal)         '総売上額１
                        .Cell("**返品額1", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("HENHIN_1"), Decimal)           '返品額１
                        .Cell("**値引額1", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("NEBIKI_1"), Decimal)           '値引額１
                        .Cell("**経費額1", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("KEIHI_1"), Decimal)            '経費額１
                        .Cell("**純売上額1", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("JUNURI_1"), Decimal)         '純売上額１
                        ' CalcArariRitu gets JUNURI_1 and GENKA_1. Str turns its result into text
                        ' with a period as decimal separator and a leading space for non-negative
                        ' values, then Com06.ToEffectiveDigit_Zero is applied with 1. The cell
                        ' receives this string, not a number.
                        strArariRitu1 = Str(CalcArariRitu(CType(sem_DataTable.Rows(i).Item("JUNURI_1"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_1"), Decimal)))      '粗利率
                        strArariRitu1 = Com06.ToEffectiveDigit_Zero(strArariRitu1, 1)
                        .Cell("**粗利率1", 0, w_outRow).Value = strArariRitu1
                        ' Gross profit is JUNURI minus GENKA, so 1,000 and 700 give 300. The same
                        ' difference is added to the accumulators below rather than read from a
                        ' column.
                        .Cell("**粗利額1", 0, w_outRow).Value = Decimal.Subtract(CType(sem_DataTable.Rows(i).Item("JUNURI_1"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_1"), Decimal))

                        ' The second set of columns repeats the same writes from the _2 fields.
                        .Cell("**総売上額2", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("URIAGE_2"), Decimal)         '総売上額２
                        .Cell("**返品額2", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("HENHIN_2"), Decimal)           '返品額２
                        .Cell("**値引額2", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("NEBIKI_2"), Decimal)           '値引額２
                        .Cell("**経費額2", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("KEIHI_2"), Decimal)            '経費額２
                        .Cell("**純売上額2", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("JUNURI_2"), Decimal)         '純売上額２
                        strArariRitu2 = Str(CalcArariRitu(CType(sem_DataTable.Rows(i).Item("JUNURI_2"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_2"), Decimal)))      '粗利率
                        strArariRitu2 = Com06.ToEffectiveDigit_Zero(strArariRitu2, 1)
                        .Cell("**粗利率2", 0, w_outRow).Value = strArariRitu2
                        .Cell("**粗利額2", 0, w_outRow).Value = Decimal.Subtract(CType(sem_DataTable.Rows(i).Item("JUNURI_2"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_2"), Decimal))

                        ' Layout 0 adds into m_Total; layouts 2 and 4 add into m_Kei. No rate is
                        ' accumulated, only JUNURI, GENKA and their difference.
                        If w_SheetFlg = 0 Then
                            MDL_LU43_Main.m_Total.TotalUriage_1 += CType(sem_DataTable.Rows(i).Item("URIAGE_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalHenhin_1 += CType(sem_DataTable.Rows(i).Item("HENHIN_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalNebiki_1 += CType(sem_DataTable.Rows(i).Item("NEBIKI_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalKeihi_1 += CType(sem_DataTable.Rows(i).Item("KEIHI_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalJunuri_1 += CType(sem_DataTable.Rows(i).Item("JUNURI_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalArari_1 += Decimal.Subtract(CType(sem_DataTable.Rows(i).Item("JUNURI_1"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_1"), Decimal))
                            MDL_LU43_Main.m_Total.TotalGenka_1 += CType(sem_DataTable.Rows(i).Item("GENKA_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalUriage_2 += CType(sem_DataTable.Rows(i).Item("URIAGE_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalHenhin_2 += CType(sem_DataTable.Rows(i).Item("HENHIN_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalNebiki_2 += CType(sem_DataTable.Rows(i).Item("NEBIKI_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalKeihi_2 += CType(sem_DataTable.Rows(i).Item("KEIHI_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalJunuri_2 += CType(sem_DataTable.Rows(i).Item("JUNURI_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalArari_2 += Decimal.Subtract(CType(sem_DataTable.Rows(i).Item("JUNURI_2"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_2"), Decimal))
                            MDL_LU43_Main.m_Total.TotalGenka_2 += CType(sem_DataTable.Rows(i).Item("GENKA_2"), Decimal)
                        Else
                            MDL_LU43_Main.m_Kei.KeiUriage_1 += CType(sem_DataTable.Rows(i).Item("URIAGE_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiHenhin_1 += CType(sem_DataTable.Rows(i).Item("HENHIN_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiNebiki_1 += CType(sem_DataTable.Rows(i).Item("NEBIKI_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiKeihi_1 += CType(sem_DataTable.Rows(i).Item("KEIHI_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiJunuri_1 += CType(sem_DataTable.Rows(i).Item("JUNURI_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiArari_1 += Decimal.Subtract(CType(sem_DataTable.Rows(i).Item("JUNURI_1"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_1"), Decimal))
                            MDL_LU43_Main.m_Kei.KeiGenka_1 += CType(sem_DataTable.Rows(i).Item("GENKA_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiUriage_2 += CType(sem_DataTable.Rows(i).Item("URIAGE_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiHenhin_2 += CType(sem_DataTable.Rows(i).Item("HENHIN_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiNebiki_2 += CType(sem_DataTable.Rows(i).Item("NEBIKI_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiKeihi_2 += CType(sem_DataTable.Rows(i).Item("KEIHI_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiJunuri_2 += CType(sem_DataTable.Rows(i).Item("JUNURI_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiArari_2 += Decimal.Subtract(CType(sem_DataTable.Rows(i).Item("JUNURI_2"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_2"), Decimal))
                            MDL_LU43_Main.m_Kei.KeiGenka_2 += CType(sem_DataTable.Rows(i).Item("GENKA_2"), Decimal)
                        End If
                    Else
                        ' Layouts 1, 3 and 5 add counts and weights to the amounts. Here returns,
                        ' discounts and expenses share one column instead of three.
                        .Cell("**総売上員数1", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**返品員数1", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**純売上員数1", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**総売上重量1", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**返品重量1", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**純売上重量1", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**総売上額1", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**返品値引額1", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**純売上額1", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**粗利額1", 0, w_outRow).Attr.Format = "#,##0"

                        .Cell("**総売上員数2", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**返品員数2", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**純売上員数2", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**総売上重量2", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**返品重量2", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**純売上重量2", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**総売上額2", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**返品値引額2", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**純売上額2", 0, w_outRow).Attr.Format = "#,##0"
                        .Cell("**粗利額2", 0, w_outRow).Attr.Format = "#,##0"

                        ' Layout 3 treats the keys like layout 2: key 1 with a top border where it
                        ' changes, and key 2 on every row.
                        If w_SheetFlg = 3 Then
                            If w_keycd1 <> CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String) Then
                                .Cell("**KEYコード1", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_CD1")
                                .Cell("**KEY名称1", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_NM1")
                                .Cell("**KEYコード1", 0, w_outRow).Attr.LineTop(BorderStyle.Thin, xlColor.Black)
                                .Cell("**KEYコード1", 1, w_outRow).Attr.LineTop(BorderStyle.Thin, xlColor.Black)
                                .Cell("**KEYコード1", 2, w_outRow).Attr.LineTop(BorderStyle.Thin, xlColor.Black)
                                .Cell("**KEYコード1", 3, w_outRow).Attr.LineTop(BorderStyle.Thin, xlColor.Black)
                            End If
                            .Cell("**KEYコード2", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_CD2")
                            .Cell("**KEY名称2", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_NM2")
                            w_keycd1 = CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String)
                            w_keynm1 = CType(sem_DataTable.Rows(i).Item("SYUKEI_NM1"), String)
                            w_keycd2 = CType(sem_DataTable.Rows(i).Item("SYUKEI_CD2"), String)
                            w_keynm2 = CType(sem_DataTable.Rows(i).Item("SYUKEI_NM2"), String)
                        ElseIf w_SheetFlg = 5 Then
                            ' Layout 5 treats the keys like layout 4: key 2 only, with the key
                            ' variables kept current for the break test.
                            .Cell("**KEYコード2", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_CD2")
                            .Cell("**KEY名称2", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_NM2")
                            w_keycd1 = CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String)
                            w_keynm1 = CType(sem_DataTable.Rows(i).Item("SYUKEI_NM1"), String)
                            w_keycd2 = CType(sem_DataTable.Rows(i).Item("SYUKEI_CD2"), String)
                            w_keynm2 = CType(sem_DataTable.Rows(i).Item("SYUKEI_NM2"), String)
                        Else
                            ' Layout 1 is ungrouped, so key 1 is written on every row.
                            .Cell("**KEYコード1", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_CD1")
                            .Cell("**KEY名称1", 0, w_outRow).Value = sem_DataTable.Rows(i).Item("SYUKEI_NM1")
                            w_keycd1 = CType(sem_DataTable.Rows(i).Item("SYUKEI_CD1"), String)
                            w_keynm1 = CType(sem_DataTable.Rows(i).Item("SYUKEI_NM1"), String)
                        End If

                        .Cell("**総売上員数1", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("URIAGESU_1"), Decimal)     '総売上員数１
                        .Cell("**返品員数1", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("HENHINSU_1"), Decimal)       '返品員数１
                        .Cell("**純売上員数1", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("JUNURISU_1"), Decimal)     '純売上員数１
                        .Cell("**総売上重量1", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("URIAGEJU_1"), Decimal)     '総売上重量１
                        .Cell("**返品重量1", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("HENHINJU_1"), Decimal)       '返品重量１
                        .Cell("**純売上重量1", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("JUNURIJU_1"), Decimal)     '純売上重量１
                        .Cell("**総売上額1", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("URIAGE_1"), Decimal)         '総売上額１
                        ' The combined column is HENHIN + NEBIKI + KEIHI, so 100, 50 and 30 show
                        ' as 180. The accumulators below keep the three apart.
                        .Cell("**返品値引額1", 0, w_outRow).Value = Decimal.Add(Decimal.Add(CDec(sem_DataTable.Rows(i).Item("HENHIN_1")), CDec(sem_DataTable.Rows(i).Item("NEBIKI_1"))), CDec(sem_DataTable.Rows(i).Item("KEIHI_1")))    '返品値引額１
                        .Cell("**純売上額1", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("JUNURI_1"), Decimal)         '純売上額１
                        strArariRitu1 = Str(CalcArariRitu(CType(sem_DataTable.Rows(i).Item("JUNURI_1"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_1"), Decimal)))      '粗利率
                        strArariRitu1 = Com06.ToEffectiveDigit_Zero(strArariRitu1, 1)
                        .Cell("**粗利率1", 0, w_outRow).Value = strArariRitu1
                        .Cell("**粗利額1", 0, w_outRow).Value = Decimal.Subtract(CType(sem_DataTable.Rows(i).Item("JUNURI_1"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_1"), Decimal))

                        .Cell("**総売上員数2", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("URIAGESU_2"), Decimal)     '総売上員数２
                        .Cell("**返品員数2", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("HENHINSU_2"), Decimal)       '返品員数２
                        .Cell("**純売上員数2", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("JUNURISU_2"), Decimal)     '純売上員数２
                        .Cell("**総売上重量2", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("URIAGEJU_2"), Decimal)     '総売上重量２
                        .Cell("**返品重量2", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("HENHINJU_2"), Decimal)       '返品重量２
                        .Cell("**純売上重量2", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("JUNURIJU_2"), Decimal)     '純売上重量２
                        .Cell("**総売上額2", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("URIAGE_2"), Decimal)         '総売上額２
                        .Cell("**返品値引額2", 0, w_outRow).Value = Decimal.Add(Decimal.Add(CDec(sem_DataTable.Rows(i).Item("HENHIN_2")), CDec(sem_DataTable.Rows(i).Item("NEBIKI_2"))), CDec(sem_DataTable.Rows(i).Item("KEIHI_2")))    '返品値引額２
                        .Cell("**純売上額2", 0, w_outRow).Value = CType(sem_DataTable.Rows(i).Item("JUNURI_2"), Decimal)         '純売上額２
                        strArariRitu2 = Str(CalcArariRitu(CType(sem_DataTable.Rows(i).Item("JUNURI_2"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_2"), Decimal)))      '粗利率
                        strArariRitu2 = Com06.ToEffectiveDigit_Zero(strArariRitu2, 1)

                        .Cell("**粗利率2", 0, w_outRow).Value = strArariRitu2
                        .Cell("**粗利額2", 0, w_outRow).Value = Decimal.Subtract(CType(sem_DataTable.Rows(i).Item("JUNURI_2"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_2"), Decimal))

                        ' Layout 1 adds into m_Total; layouts 3 and 5 add into m_Kei. Counts and
                        ' weights are summed along with the amount fields.
                        If w_SheetFlg = 1 Then
                            MDL_LU43_Main.m_Total.TotalUriagesu_1 += CType(sem_DataTable.Rows(i).Item("URIAGESU_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalHenhinsu_1 += CType(sem_DataTable.Rows(i).Item("HENHINSU_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalJunurisu_1 += CType(sem_DataTable.Rows(i).Item("JUNURISU_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalUriageju_1 += CType(sem_DataTable.Rows(i).Item("URIAGEJU_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalHenhinju_1 += CType(sem_DataTable.Rows(i).Item("HENHINJU_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalJunuriju_1 += CType(sem_DataTable.Rows(i).Item("JUNURIJU_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalUriage_1 += CType(sem_DataTable.Rows(i).Item("URIAGE_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalNebiki_1 += CType(sem_DataTable.Rows(i).Item("NEBIKI_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalHenhin_1 += CType(sem_DataTable.Rows(i).Item("HENHIN_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalKeihi_1 += CType(sem_DataTable.Rows(i).Item("KEIHI_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalJunuri_1 += CType(sem_DataTable.Rows(i).Item("JUNURI_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalArari_1 += Decimal.Subtract(CType(sem_DataTable.Rows(i).Item("JUNURI_1"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_1"), Decimal))
                            MDL_LU43_Main.m_Total.TotalGenka_1 += CType(sem_DataTable.Rows(i).Item("GENKA_1"), Decimal)
                            MDL_LU43_Main.m_Total.TotalUriagesu_2 += CType(sem_DataTable.Rows(i).Item("URIAGESU_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalHenhinsu_2 += CType(sem_DataTable.Rows(i).Item("HENHINSU_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalJunurisu_2 += CType(sem_DataTable.Rows(i).Item("JUNURISU_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalUriageju_2 += CType(sem_DataTable.Rows(i).Item("URIAGEJU_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalHenhinju_2 += CType(sem_DataTable.Rows(i).Item("HENHINJU_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalJunuriju_2 += CType(sem_DataTable.Rows(i).Item("JUNURIJU_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalUriage_2 += CType(sem_DataTable.Rows(i).Item("URIAGE_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalNebiki_2 += CType(sem_DataTable.Rows(i).Item("NEBIKI_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalHenhin_2 += CType(sem_DataTable.Rows(i).Item("HENHIN_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalKeihi_2 += CType(sem_DataTable.Rows(i).Item("KEIHI_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalJunuri_2 += CType(sem_DataTable.Rows(i).Item("JUNURI_2"), Decimal)
                            MDL_LU43_Main.m_Total.TotalArari_2 += Decimal.Subtract(CType(sem_DataTable.Rows(i).Item("JUNURI_2"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_2"), Decimal))
                            MDL_LU43_Main.m_Total.TotalGenka_2 += CType(sem_DataTable.Rows(i).Item("GENKA_2"), Decimal)
                        Else
                            MDL_LU43_Main.m_Kei.KeiUriagesu_1 += CType(sem_DataTable.Rows(i).Item("URIAGESU_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiHenhinsu_1 += CType(sem_DataTable.Rows(i).Item("HENHINSU_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiJunurisu_1 += CType(sem_DataTable.Rows(i).Item("JUNURISU_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiUriageju_1 += CType(sem_DataTable.Rows(i).Item("URIAGEJU_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiHenhinju_1 += CType(sem_DataTable.Rows(i).Item("HENHINJU_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiJunuriju_1 += CType(sem_DataTable.Rows(i).Item("JUNURIJU_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiUriage_1 += CType(sem_DataTable.Rows(i).Item("URIAGE_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiNebiki_1 += CType(sem_DataTable.Rows(i).Item("NEBIKI_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiHenhin_1 += CType(sem_DataTable.Rows(i).Item("HENHIN_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiKeihi_1 += CType(sem_DataTable.Rows(i).Item("KEIHI_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiJunuri_1 += CType(sem_DataTable.Rows(i).Item("JUNURI_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiArari_1 += Decimal.Subtract(CType(sem_DataTable.Rows(i).Item("JUNURI_1"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_1"), Decimal))
                            MDL_LU43_Main.m_Kei.KeiGenka_1 += CType(sem_DataTable.Rows(i).Item("GENKA_1"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiUriagesu_2 += CType(sem_DataTable.Rows(i).Item("URIAGESU_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiHenhinsu_2 += CType(sem_DataTable.Rows(i).Item("HENHINSU_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiJunurisu_2 += CType(sem_DataTable.Rows(i).Item("JUNURISU_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiUriageju_2 += CType(sem_DataTable.Rows(i).Item("URIAGEJU_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiHenhinju_2 += CType(sem_DataTable.Rows(i).Item("HENHINJU_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiJunuriju_2 += CType(sem_DataTable.Rows(i).Item("JUNURIJU_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiUriage_2 += CType(sem_DataTable.Rows(i).Item("URIAGE_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiNebiki_2 += CType(sem_DataTable.Rows(i).Item("NEBIKI_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiHenhin_2 += CType(sem_DataTable.Rows(i).Item("HENHIN_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiKeihi_2 += CType(sem_DataTable.Rows(i).Item("KEIHI_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiJunuri_2 += CType(sem_DataTable.Rows(i).Item("JUNURI_2"), Decimal)
                            MDL_LU43_Main.m_Kei.KeiArari_2 += Decimal.Subtract(CType(sem_DataTable.Rows(i).Item("JUNURI_2"), Decimal), CType(sem_DataTable.Rows(i).Item("GENKA_2"), Decimal))
                            MDL_LU43_Main.m_Kei.KeiGenka_2 += CType(sem_DataTable.Rows(i).Item("GENKA_2"), Decimal)
                        End If
                    End If

                    ' Advances past the detail block just written. Every block, whether detail,
                    ' subtotal or total, is m_Design_Rows rows high.
                    m_xlsOutRowCount += m_Design_Rows

                    'キャンセルボタン押下判定
                    MDL_LU43_Main.m_frmSyori.CountUp(1)
                    ' DoEvents lets the progress form handle a click on its cancel button before
                    ' CancelClicked is read. The check runs once per row.
                    Application.DoEvents()
                    If MDL_LU43_Main.m_frmSyori.CancelClicked = True Then
                        ' Shown by the message box in Finally.
                        errExit = "処理を中止しました。"
                        ' Exit Try skips the Page.End and Report.End in the With block; Finally
                        ' closes them instead. intRtn is never set to 0.
                        Exit Try
                    End If
                Next

                ' For layouts 2 to 5, the loop writes a subtotal only when the next row's key
                ' differs, so the last group's subtotal is written here, followed by a grand total
                ' block. With no rows at all, this still runs with the initial w_keycd1 and an
                ' empty w_keynm1.
                If w_SheetFlg = 4 Or w_SheetFlg = 5 Or w_SheetFlg = 2 Or w_SheetFlg = 3 Then

                    ' The w_outRow passed here is the last detail block's offset; it is recomputed
                    ' after the call.
                    KaiPageNormal(m_Design_Rows,
                                  w_keycd1,
                                  w_keynm1,
                                  w_SheetFlg,
                                  w_outRow,
                                  False)

                    w_outRow = (m_xlsOutRowCount - m_xlsTempLate)

                    For j As Integer = 0 To m_Design_Rows - 1
                        .RowCopy(m_xlsTempLate + j, m_xlsOutRowCount + j)
                    Next
                    ' Layout 2 draws a thin bottom border on four columns from the key 1 name cell
                    ' at the block's offset. Layout 3 draws it one row lower, at w_outRow + 1.
                    If w_SheetFlg = 2 Then
                        .Cell("**KEY名称1", 0, w_outRow).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                        .Cell("**KEY名称1", 1, w_outRow).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                        .Cell("**KEY名称1", 2, w_outRow).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                        .Cell("**KEY名称1", 3, w_outRow).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                    ElseIf w_SheetFlg = 3 Then
                        .Cell("**KEY名称1", 0, w_outRow + 1).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                        .Cell("**KEY名称1", 1, w_outRow + 1).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                        .Cell("**KEY名称1", 2, w_outRow + 1).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                        .Cell("**KEY名称1", 3, w_outRow + 1).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                    End If
                    ' Last group's subtotal, labelled with the name kept from the final data row.
                    WriteSummarySheet(w_outRow, w_SheetFlg, w_keynm1)

                    ' Moves past the subtotal so the grand total gets its own block.
                    m_xlsOutRowCount += m_Design_Rows
                    KaiPageNormal(m_Design_Rows,
                                  w_keycd1,
                                  w_keynm1,
                                  w_SheetFlg,
                                  w_outRow,
                                  False)

                    w_outRow = (m_xlsOutRowCount - m_xlsTempLate)

                    For j As Integer = 0 To m_Design_Rows - 1
                        .RowCopy(m_xlsTempLate + j, m_xlsOutRowCount + j)
                    Next

                    ' Same bottom borders as above, now on the grand total block.
                    If w_SheetFlg = 2 Then
                        .Cell("**KEY名称1", 0, w_outRow).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                        .Cell("**KEY名称1", 1, w_outRow).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                        .Cell("**KEY名称1", 2, w_outRow).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                        .Cell("**KEY名称1", 3, w_outRow).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                    ElseIf w_SheetFlg = 3 Then
                        .Cell("**KEY名称1", 0, w_outRow + 1).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                        .Cell("**KEY名称1", 1, w_outRow + 1).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                        .Cell("**KEY名称1", 2, w_outRow + 1).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                        .Cell("**KEY名称1", 3, w_outRow + 1).Attr.LineBottom(BorderStyle.Thin, xlColor.Black)
                    End If
                    ' Grand total for the grouped layouts. During the loop, these layouts added
                    ' rows into m_Kei only.
                    Tyohyo_Total(w_outRow, w_SheetFlg)

                Else
                    ' Layouts 0 and 1 have no groups, so a single total block follows the detail
                    ' rows. During the loop, their rows were added into m_Total.
                    KaiPageNormal(m_Design_Rows,
                                  w_keycd1,
                                  w_keynm1,
                                  w_SheetFlg,
                                  w_outRow,
                                  False)

                    w_outRow = (m_xlsOutRowCount - m_xlsTempLate)

                    For j As Integer = 0 To m_Design_Rows - 1
                        .RowCopy(m_xlsTempLate + j, m_xlsOutRowCount + j)
                    Next

                    Tyohyo_Total(w_outRow, w_SheetFlg)
                End If

                'テンプレートの行を削除(2ページ目以後)
                If m_outPageCount = 1 Then
                    ' The report moves on with Page.Next(True), and the m_Design_Rows template
                    ' rows are removed. Each RowDelete at the same index shifts the rows below it
                    ' up, so with m_Design_Rows = 2 the two calls remove row m_Design_PageRow and
                    ' the row after it.
                    .Page.Next(True)
                    For j As Integer = 0 To m_Design_Rows - 1
                        .RowDelete(m_Design_PageRow)
                    Next
                End If

                ' Sets the output sheet name from the report format in MDL_LU43_Main.m_Joken. A
                ' format not listed keeps the name given at Page.Start.
                Select Case MDL_LU43_Main.m_Joken.ReportFormat
                    Case ReportState.TyohyoKind.ProductSummary
                        .Page.Name = "商品別売上実績表"
                    Case ReportState.TyohyoKind.ProductBanner
                        .Page.Name = "商品分類別売上実績表"
                    Case ReportState.TyohyoKind.HinBnrHin
                        .Page.Name = "商品分類別商品別売上実績表"
                    Case ReportState.TyohyoKind.SequentialSummary
                        .Page.Name = "請求先別売上実績表"
                    Case ReportState.TyohyoKind.TanHin
                        .Page.Name = "担当者別商品別売上実績表"
                    Case ReportState.TyohyoKind.TanHinBnr
                        .Page.Name = "担当者別商品分類別売上実績表"
                    Case ReportState.TyohyoKind.TanSeq
                        .Page.Name = "担当者別請求先別売上実績表"
                    Case ReportState.TyohyoKind.Tanto
                        .Page.Name = "担当者別売上実績表"
                    Case ReportState.TyohyoKind.TanToksk
                        .Page.Name = "担当者別得意先別売上実績表"
                    Case ReportState.TyohyoKind.Toksk
                        .Page.Name = "得意先別売上実績表"
                    Case ReportState.TyohyoKind.TokHin
                        .Page.Name = "得意先別商品別売上実績表"
                End Select

                'キャンセルボタン押下判定
                MDL_LU43_Main.m_frmSyori.CountUp(1)
                Application.DoEvents()
                ' Last progress step and cancel check, after the totals. A cancel here also skips
                ' Page.End and Report.End, which Finally then runs.
                If MDL_LU43_Main.m_frmSyori.CancelClicked = True Then
                    errExit = "処理を中止しました。"
                    Exit Try
                End If

                ' Normal end of the page and report; Finally calls both again.
                .Page.End()
                .Report.End()

            End With
            ' Reached only when the With block ran to its end without cancel or exception.
            intRtn = 0

        Catch ex As Exception
            ' GetFrame(0) of a new StackTrace is the frame of the method that created it, so the
            ' message names this class and PrintData after the exception text.
            Dim st As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0) ' 呼び出し元情報を取得
            errExit = ex.Message & vbCrLf & vbCrLf & st.GetMethod.ReflectedType.ToString & vbCrLf & st.GetMethod.Name
        Finally
            'ファイルを閉じる
            Try
                ' Runs on every path. After cancel or an exception this ends what was started;
                ' after a normal run both were already ended above. Any exception here is
                ' discarded so the message below can still be shown.
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception

            End Try

            If errExit <> "" Then
                ' Cancel and exceptions both end here with an exclamation box. The return value
                ' does not tell the caller which one occurred.
                MessageBox.Show(errExit, "売上実績表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' 0 on a full run, -255 otherwise.
        Return intRtn

    End Function

#End Region

End Class
