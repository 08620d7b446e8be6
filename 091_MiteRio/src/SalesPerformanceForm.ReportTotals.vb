' Writes the grand-total row of a sales performance report into an Excel template and picks the
' sheet layout that row goes on. SelectSheetKind reads the report settings in m_Joken (report
' format, page-break option, period option). From them it sets the shared design-row, page-row,
' start-row, template-number and sheet-name fields, and passes a layout flag out through its ByRef
' argument. Tyohyo_Total takes that flag and a row value PI_cy, reads the accumulated totals in
' m_Total and writes labelled, formatted cells into XlsxReport1. The flags SelectSheetKind can
' produce (0 to 5) are exactly the cases Tyohyo_Total handles, so the flag from SelectSheetKind
' decides which set of named cells gets filled.
Partial Public Class SalesPerformanceForm
    Inherits FRM_COM01_001

#Region "■帳票出力"

#Region "■定数宣言(Xlsの時は必ず宣言)"

#End Region

#Region "■変数宣言(Xlsの時は必ず宣言)"
#End Region


    '-----------------------------------------
    '◆総合計出力
    '-----------------------------------------
    Private Function Tyohyo_Total(ByRef PI_cy As Integer, ByRef PI_SheetFlg As Integer) As Integer

        ' Working strings for the two gross-margin-rate cells, one per column group. They start
        ' empty and are filled only inside a matched Case, so a flag outside 0 to 5 leaves them
        ' unused and no cell is written at all.
        Dim l_WORK_ARARI_1 As String = ""
        Dim l_WORK_ARARI_2 As String = ""

        ' Every cell below is looked up by its template name with the same second argument 0 and
        ' the same PI_cy. All values from one call therefore land at the same position relative to
        ' those names. PI_cy is read but not changed here, even though it is passed ByRef.
        With XlsxReport1

            ' The six flags fall into two shapes. Flags 0, 2 and 4 write separate return, expense,
            ' discount, gross and net sales amounts. Flags 1, 3 and 5 add count and weight columns
            ' and fold discount, returns and expenses into one combined amount. Flags 0 and 1 put
            ' the label in KEY名称1, while 2 to 5 put it in KEY名称2.
            Select Case PI_SheetFlg
                Case 0
                    ' Number formats are applied before the values are stored, and only to the
                    ' amount cells, using a thousands separator and no decimals (1234567 shows as
                    ' 1,234,567). The rate cell gets no format here because it receives a
                    ' ready-made string.
                    .Cell("**返品額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**経費額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**値引額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**粗利額1", 0, PI_cy).Attr.Format = "#,##0"

                    .Cell("**返品額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**経費額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**値引額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**粗利額2", 0, PI_cy).Attr.Format = "#,##0"

                    ' Flag 0 comes from the one-dimension formats in SelectSheetKind, so the total
                    ' label goes in the first key column rather than KEY名称2.
                    .Cell("**KEY名称1", 0, PI_cy).Value = " ＊  総合計  ＊"
                    .Cell("**総売上額1", 0, PI_cy).Value = m_Total.TotalUriage_1                                                         '総売上額(1次元)
                    .Cell("**返品額1", 0, PI_cy).Value = m_Total.TotalHenhin_1                                                           '返品額(1次元)
                    .Cell("**値引額1", 0, PI_cy).Value = m_Total.TotalNebiki_1                                                           '値引額(1次元)
                    .Cell("**経費額1", 0, PI_cy).Value = m_Total.TotalKeihi_1                                                            '経費額(1次元)
                    .Cell("**純売上額1", 0, PI_cy).Value = m_Total.TotalJunuri_1                                                         '純売上額(1次元)
                    ' The rate is worked out from the summed net sales and summed cost in m_Total,
                    ' not averaged from per-row rates. This keeps the total row consistent with
                    ' its own amounts. The result is kept as returned by ToEffectiveDigit_Zero and
                    ' written unchanged.
                    l_WORK_ARARI_1 = ToEffectiveDigit_Zero(CalcArariRitu(m_Total.TotalJunuri_1, m_Total.TotalGenka_1), 1)               '粗利率(1次元)
                    .Cell("**粗利率1", 0, PI_cy).Value = l_WORK_ARARI_1                                                                 '粗利率(1次元)
                    ' Gross profit is copied straight from the accumulated TotalArari_1. It is not
                    ' recomputed here from net sales and cost, so any mismatch between the two
                    ' comes from how m_Total was built.
                    .Cell("**粗利額1", 0, PI_cy).Value = m_Total.TotalArari_1                                                            '粗利額(1次元)

                    ' The second column group repeats the same pattern using the _2 totals. The
                    ' order of writes does not matter because each value goes to its own named
                    ' cell.
                    .Cell("**総売上額2", 0, PI_cy).Value = m_Total.TotalUriage_2                                                         '総売上額(2次元)
                    .Cell("**返品額2", 0, PI_cy).Value = m_Total.TotalHenhin_2                                                           '返品額(2次元)
                    .Cell("**値引額2", 0, PI_cy).Value = m_Total.TotalNebiki_2                                                           '値引額(2次元)
                    .Cell("**経費額2", 0, PI_cy).Value = m_Total.TotalKeihi_2                                                            '経費額(2次元)
                    .Cell("**純売上額2", 0, PI_cy).Value = m_Total.TotalJunuri_2                                                         '純売上額(2次元)
                    l_WORK_ARARI_2 = ToEffectiveDigit_Zero(CalcArariRitu(m_Total.TotalJunuri_2, m_Total.TotalGenka_2), 1)               '粗利率(2次元)
                    .Cell("**粗利率2", 0, PI_cy).Value = l_WORK_ARARI_2                                                                 '粗利率(2次元)
                    .Cell("**粗利額2", 0, PI_cy).Value = m_Total.TotalArari_2                                                            '粗利額(2次元)

                ' Flag 1 comes from the product formats, whose layout also has three design rows.
                ' It shows counts and weights alongside the amounts, each with a gross, returned
                ' and net figure.
                Case 1
                    .Cell("**総売上員数1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品員数1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上員数1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上重量1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品重量1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上重量1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品値引額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**粗利額1", 0, PI_cy).Attr.Format = "#,##0"

                    .Cell("**総売上員数2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品員数2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上員数2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上重量2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品重量2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上重量2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品値引額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**粗利額2", 0, PI_cy).Attr.Format = "#,##0"

                    ' This label also goes in the first key column, as for flag 0, because flag 1
                    ' is a one-dimension layout too.
                    .Cell("**KEY名称1", 0, PI_cy).Value = " ＊  総合計  ＊"
                    .Cell("**総売上員数1", 0, PI_cy).Value = m_Total.TotalUriagesu_1                                                                                                 '総売上数(1次元)
                    .Cell("**返品員数1", 0, PI_cy).Value = m_Total.TotalHenhinsu_1                                                                                                   '返品数(1次元)
                    .Cell("**純売上員数1", 0, PI_cy).Value = m_Total.TotalJunurisu_1                                                                                                 '純売上数(1次元)
                    .Cell("**総売上重量1", 0, PI_cy).Value = m_Total.TotalUriageju_1                                                                                                 '総売上重量(1次元)
                    .Cell("**返品重量1", 0, PI_cy).Value = m_Total.TotalHenhinju_1                                                                                                   '返品重量(1次元)
                    .Cell("**純売上重量1", 0, PI_cy).Value = m_Total.TotalJunuriju_1                                                                                                 '純売上重量(1次元)
                    .Cell("**総売上額1", 0, PI_cy).Value = m_Total.TotalUriage_1                                                                                                     '総売上額(1次元)
                    ' The combined column sums three separate totals. For example, discounts 1,000
                    ' plus returns 2,000 plus expenses 500 writes 3,500. Returns and expenses
                    ' therefore do not get columns of their own in this layout.
                    .Cell("**返品値引額1", 0, PI_cy).Value = m_Total.TotalNebiki_1 + m_Total.TotalHenhin_1 + m_Total.TotalKeihi_1                                                    '返品値引額(1次元)

                    .Cell("**純売上額1", 0, PI_cy).Value = m_Total.TotalJunuri_1                                                                                                     '純売上額(1次元)
                    ' Same rate calculation as in the amount layouts: summed net sales against
                    ' summed cost, not an average of detail rates.
                    l_WORK_ARARI_1 = ToEffectiveDigit_Zero(CalcArariRitu(m_Total.TotalJunuri_1, m_Total.TotalGenka_1), 1)                                                           '粗利率(1次元)
                    .Cell("**粗利率1", 0, PI_cy).Value = l_WORK_ARARI_1                                                                                                             '粗利率(1次元)
                    .Cell("**粗利額1", 0, PI_cy).Value = m_Total.TotalArari_1                                                                                                        '粗利額(1次元)

                    .Cell("**総売上員数2", 0, PI_cy).Value = m_Total.TotalUriagesu_2                                                                                                 '総売上数(2次元)
                    .Cell("**返品員数2", 0, PI_cy).Value = m_Total.TotalHenhinsu_2                                                                                                   '返品数(2次元)
                    .Cell("**純売上員数2", 0, PI_cy).Value = m_Total.TotalJunurisu_2                                                                                                 '純売上数(2次元)
                    .Cell("**総売上重量2", 0, PI_cy).Value = m_Total.TotalUriageju_2                                                                                                 '総売上重量(2次元)
                    .Cell("**返品重量2", 0, PI_cy).Value = m_Total.TotalHenhinju_2                                                                                                   '返品重量(2次元)
                    .Cell("**純売上重量2", 0, PI_cy).Value = m_Total.TotalJunuriju_2                                                                                                 '純売上重量(2次元)
                    .Cell("**総売上額2", 0, PI_cy).Value = m_Total.TotalUriage_2                                                                                                     '総売上額(2次元)
                    ' The same three-way sum for the second column group, built from the _2
                    ' totals.
                    .Cell("**返品値引額2", 0, PI_cy).Value = m_Total.TotalNebiki_2 + m_Total.TotalHenhin_2 + m_Total.TotalKeihi_2                                                    '返品値引額(2次元)

                    .Cell("**純売上額2", 0, PI_cy).Value = m_Total.TotalJunuri_2                                                                                                     '純売上額(2次元)
                    l_WORK_ARARI_2 = ToEffectiveDigit_Zero(CalcArariRitu(m_Total.TotalJunuri_2, m_Total.TotalGenka_2), 1)                                                           '粗利率(2次元)
                    .Cell("**粗利率2", 0, PI_cy).Value = l_WORK_ARARI_2                                                                                                             '粗利率(2次元)
                    .Cell("**粗利額2", 0, PI_cy).Value = m_Total.TotalArari_2                                                                                                        '粗利額(2次元)

                ' Flag 4 comes from the two-dimension non-product formats with page breaks. Its
                ' cells match flag 0 except that the label moves to KEY名称2.
                Case 4
                    .Cell("**返品額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**経費額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**値引額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**粗利額1", 0, PI_cy).Attr.Format = "#,##0"

                    .Cell("**返品額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**経費額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**値引額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**粗利額2", 0, PI_cy).Attr.Format = "#,##0"

                    ' The label uses the second key column, as every two-dimension flag (2 to 5)
                    ' does.
                    .Cell("**KEY名称2", 0, PI_cy).Value = " ＊  総合計  ＊"
                    .Cell("**総売上額1", 0, PI_cy).Value = m_Total.TotalUriage_1                                                         '総売上額(1次元)
                    .Cell("**返品額1", 0, PI_cy).Value = m_Total.TotalHenhin_1                                                           '返品額(1次元)
                    .Cell("**値引額1", 0, PI_cy).Value = m_Total.TotalNebiki_1                                                           '値引額(1次元)
                    .Cell("**経費額1", 0, PI_cy).Value = m_Total.TotalKeihi_1                                                            '経費額(1次元)
                    .Cell("**純売上額1", 0, PI_cy).Value = m_Total.TotalJunuri_1                                                         '純売上額(1次元)
                    ' The first-group rate comes from the first-group net sales and cost only; the
                    ' second group below uses its own _2 pair.
                    l_WORK_ARARI_1 = ToEffectiveDigit_Zero(CalcArariRitu(m_Total.TotalJunuri_1, m_Total.TotalGenka_1), 1)               '粗利率(1次元)
                    .Cell("**粗利率1", 0, PI_cy).Value = l_WORK_ARARI_1                                                                 '粗利率(1次元)
                    .Cell("**粗利額1", 0, PI_cy).Value = m_Total.TotalArari_1                                                            '粗利額(1次元)
                    .Cell("**総売上額2", 0, PI_cy).Value = m_Total.TotalUriage_2                                                         '総売上額(2次元)
                    .Cell("**返品額2", 0, PI_cy).Value = m_Total.TotalHenhin_2                                                           '返品額(2次元)
                    .Cell("**値引額2", 0, PI_cy).Value = m_Total.TotalNebiki_2                                                           '値引額(2次元)
                    .Cell("**経費額2", 0, PI_cy).Value = m_Total.TotalKeihi_2                                                            '経費額(2次元)
                    .Cell("**純売上額2", 0, PI_cy).Value = m_Total.TotalJunuri_2                                                         '純売上額(2次元)
                    l_WORK_ARARI_2 = ToEffectiveDigit_Zero(CalcArariRitu(m_Total.TotalJunuri_2, m_Total.TotalGenka_2), 1)               '粗利率(2次元)
                    .Cell("**粗利率2", 0, PI_cy).Value = l_WORK_ARARI_2                                                                 '粗利率(2次元)
                    .Cell("**粗利額2", 0, PI_cy).Value = m_Total.TotalArari_2                                                            '粗利額(2次元)

                ' Flag 5 comes from the product formats with page breaks that reach the final Else
                ' in SelectSheetKind. Its cells match flag 1 except that the label goes in KEY名称2.
                Case 5
                    .Cell("**総売上員数1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品員数1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上員数1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上重量1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品重量1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上重量1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品値引額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**粗利額1", 0, PI_cy).Attr.Format = "#,##0"

                    .Cell("**総売上員数2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品員数2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上員数2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上重量2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品重量2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上重量2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品値引額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**粗利額2", 0, PI_cy).Attr.Format = "#,##0"

                    .Cell("**KEY名称2", 0, PI_cy).Value = " ＊  総合計  ＊"

                    .Cell("**総売上員数1", 0, PI_cy).Value = m_Total.TotalUriagesu_1                                                                                                 '総売上数(1次元)
                    .Cell("**返品員数1", 0, PI_cy).Value = m_Total.TotalHenhinsu_1                                                                                                   '返品数(1次元)
                    .Cell("**純売上員数1", 0, PI_cy).Value = m_Total.TotalJunurisu_1                                                                                                 '純売上数(1次元)
                    .Cell("**総売上重量1", 0, PI_cy).Value = m_Total.TotalUriageju_1                                                                                                 '総売上重量(1次元)
                    .Cell("**返品重量1", 0, PI_cy).Value = m_Total.TotalHenhinju_1                                                                                                   '返品重量(1次元)
                    .Cell("**純売上重量1", 0, PI_cy).Value = m_Total.TotalJunuriju_1                                                                                                 '純売上重量(1次元)
                    .Cell("**総売上額1", 0, PI_cy).Value = m_Total.TotalUriage_1                                                                                                     '総売上額(1次元)
                    ' Discounts, returns and expenses are combined into one figure, as in flag 1.
                    ' For example, 0 + 300 + 0 writes 300.
                    .Cell("**返品値引額1", 0, PI_cy).Value = m_Total.TotalNebiki_1 + m_Total.TotalHenhin_1 + m_Total.TotalKeihi_1                                                    '返品値引額(1次元)

                    .Cell("**純売上額1", 0, PI_cy).Value = m_Total.TotalJunuri_1                                                                                                     '純売上額(1次元)
                    l_WORK_ARARI_1 = ToEffectiveDigit_Zero(CalcArariRitu(m_Total.TotalJunuri_1, m_Total.TotalGenka_1), 1)                                                           '粗利率(1次元)
                    .Cell("**粗利率1", 0, PI_cy).Value = l_WORK_ARARI_1                                                                                                             '粗利率(1次元)
                    .Cell("**粗利額1", 0, PI_cy).Value = m_Total.TotalArari_1                                                                                                        '粗利額(1次元)

                    .Cell("**総売上員数2", 0, PI_cy).Value = m_Total.TotalUriagesu_2                                                                                                 '総売上数(2次元)
                    .Cell("**返品員数2", 0, PI_cy).Value = m_Total.TotalHenhinsu_2                                                                                                   '返品数(2次元)
                    .Cell("**純売上員数2", 0, PI_cy).Value = m_Total.TotalJunurisu_2                                                                                                 '純売上数(2次元)
                    .Cell("**総売上重量2", 0, PI_cy).Value = m_Total.TotalUriageju_2                                                                                                 '総売上重量(2次元)
                    .Cell("**返品重量2", 0, PI_cy).Value = m_Total.TotalHenhinju_2                                                                                                   '返品重量(2次元)
                    .Cell("**純売上重量2", 0, PI_cy).Value = m_Total.TotalJunuriju_2                                                                                                 '純売上重量(2次元)
                    .Cell("**総売上額2", 0, PI_cy).Value = m_Total.TotalUriage_2                                                                                                     '総売上額(2次元)
                    .Cell("**返品値引額2", 0, PI_cy).Value = m_Total.TotalNebiki_2 + m_Total.TotalHenhin_2 + m_Total.TotalKeihi_2                                                    '返品値引額(2次元)

                    .Cell("**純売上額2", 0, PI_cy).Value = m_Total.TotalJunuri_2                                                                                                     '純売上額(2次元)
                    ' The second-group rate is again derived from the summed _2 net sales and
                    ' cost, not taken from m_Total directly.
                    l_WORK_ARARI_2 = ToEffectiveDigit_Zero(CalcArariRitu(m_Total.TotalJunuri_2, m_Total.TotalGenka_2), 1)                                                           '粗利率(2次元)
                    .Cell("**粗利率2", 0, PI_cy).Value = l_WORK_ARARI_2                                                                                                             '粗利率(2次元)
                    .Cell("**粗利額2", 0, PI_cy).Value = m_Total.TotalArari_2                                                                                                        '粗利額(2次元)

                ' Flag 2 is the no-page-break counterpart of flag 4. It has the same amount cells
                ' and the same KEY名称2 label; only the template chosen in SelectSheetKind differs.
                Case 2
                    .Cell("**返品額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**経費額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**値引額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**粗利額1", 0, PI_cy).Attr.Format = "#,##0"

                    .Cell("**返品額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**経費額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**値引額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**粗利額2", 0, PI_cy).Attr.Format = "#,##0"

                    .Cell("**KEY名称2", 0, PI_cy).Value = " ＊  総合計  ＊"
                    .Cell("**総売上額1", 0, PI_cy).Value = m_Total.TotalUriage_1                                                         '総売上額(1次元)
                    .Cell("**返品額1", 0, PI_cy).Value = m_Total.TotalHenhin_1                                                           '返品額(1次元)
                    .Cell("**値引額1", 0, PI_cy).Value = m_Total.TotalNebiki_1                                                           '値引額(1次元)
                    .Cell("**経費額1", 0, PI_cy).Value = m_Total.TotalKeihi_1                                                            '経費額(1次元)
                    .Cell("**純売上額1", 0, PI_cy).Value = m_Total.TotalJunuri_1                                                         '純売上額(1次元)
                    l_WORK_ARARI_1 = ToEffectiveDigit_Zero(CalcArariRitu(m_Total.TotalJunuri_1, m_Total.TotalGenka_1), 1)               '粗利率(1次元)
                    .Cell("**粗利率1", 0, PI_cy).Value = l_WORK_ARARI_1                                                                 '粗利率(1次元)
                    .Cell("**粗利額1", 0, PI_cy).Value = m_Total.TotalArari_1                                                            '粗利額(1次元)
                    .Cell("**総売上額2", 0, PI_cy).Value = m_Total.TotalUriage_2                                                         '総売上額(2次元)
                    .Cell("**返品額2", 0, PI_cy).Value = m_Total.TotalHenhin_2                                                           '返品額(2次元)
                    .Cell("**値引額2", 0, PI_cy).Value = m_Total.TotalNebiki_2                                                           '値引額(2次元)
                    .Cell("**経費額2", 0, PI_cy).Value = m_Total.TotalKeihi_2                                                            '経費額(2次元)
                    .Cell("**純売上額2", 0, PI_cy).Value = m_Total.TotalJunuri_2                                                         '純売上額(2次元)
                    l_WORK_ARARI_2 = ToEffectiveDigit_Zero(CalcArariRitu(m_Total.TotalJunuri_2, m_Total.TotalGenka_2), 1)               '粗利率(2次元)
                    .Cell("**粗利率2", 0, PI_cy).Value = l_WORK_ARARI_2                                                                 '粗利率(2次元)
                    .Cell("**粗利額2", 0, PI_cy).Value = m_Total.TotalArari_2                                                            '粗利額(2次元)

                ' Flag 3 is the no-page-break counterpart of flag 5. It has the same count, weight
                ' and combined-amount cells, with the label in KEY名称2.
                Case 3
                    .Cell("**総売上員数1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品員数1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上員数1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上重量1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品重量1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上重量1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品値引額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上額1", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**粗利額1", 0, PI_cy).Attr.Format = "#,##0"

                    .Cell("**総売上員数2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品員数2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上員数2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上重量2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品重量2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上重量2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**総売上額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**返品値引額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**純売上額2", 0, PI_cy).Attr.Format = "#,##0"
                    .Cell("**粗利額2", 0, PI_cy).Attr.Format = "#,##0"

                    .Cell("**KEY名称2", 0, PI_cy).Value = " ＊  総合計  ＊"
                    .Cell("**総売上員数1", 0, PI_cy).Value = m_Total.TotalUriagesu_1                                                                                                 '総売上数(1次元)
                    .Cell("**返品員数1", 0, PI_cy).Value = m_Total.TotalHenhinsu_1                                                                                                   '返品数(1次元)
                    .Cell("**純売上員数1", 0, PI_cy).Value = m_Total.TotalJunurisu_1                                                                                                 '純売上数(1次元)
                    .Cell("**総売上重量1", 0, PI_cy).Value = m_Total.TotalUriageju_1                                                                                                 '総売上重量(1次元)
                    .Cell("**返品重量1", 0, PI_cy).Value = m_Total.TotalHenhinju_1                                                                                                   '返品重量(1次元)
                    .Cell("**純売上重量1", 0, PI_cy).Value = m_Total.TotalJunuriju_1                                                                                                 '純売上重量(1次元)
                    .Cell("**総売上額1", 0, PI_cy).Value = m_Total.TotalUriage_1                                                                                                     '総売上額(1次元)
                    ' The combined value follows the same formula as every other count and weight
                    ' layout, so a change to what this column includes must be made in all three
                    ' Cases.
                    .Cell("**返品値引額1", 0, PI_cy).Value = m_Total.TotalNebiki_1 + m_Total.TotalHenhin_1 + m_Total.TotalKeihi_1                                                    '返品値引額(1次元)
                    .Cell("**純売上額1", 0, PI_cy).Value = m_Total.TotalJunuri_1                                                                                                     '純売上額(1次元)
                    l_WORK_ARARI_1 = ToEffectiveDigit_Zero(CalcArariRitu(m_Total.TotalJunuri_1, m_Total.TotalGenka_1), 1)                                                           '粗利率(1次元)
                    .Cell("**粗利率1", 0, PI_cy).Value = l_WORK_ARARI_1                                                                                                             '粗利率(1次元)
                    .Cell("**粗利額1", 0, PI_cy).Value = m_Total.TotalArari_1                                                                                                        '粗利額(1次元)

                    .Cell("**総売上員数2", 0, PI_cy).Value = m_Total.TotalUriagesu_2                                                                                                 '総売上数(2次元)
                    .Cell("**返品員数2", 0, PI_cy).Value = m_Total.TotalHenhinsu_2                                                                                                   '返品数(2次元)
                    .Cell("**純売上員数2", 0, PI_cy).Value = m_Total.TotalJunurisu_2                                                                                                 '純売上数(2次元)
                    .Cell("**総売上重量2", 0, PI_cy).Value = m_Total.TotalUriageju_2                                                                                                 '総売上重量(2次元)
                    .Cell("**返品重量2", 0, PI_cy).Value = m_Total.TotalHenhinju_2                                                                                                   '返品重量(2次元)
                    .Cell("**純売上重量2", 0, PI_cy).Value = m_Total.TotalJunuriju_2                                                                                                 '純売上重量(2次元)
                    .Cell("**総売上額2", 0, PI_cy).Value = m_Total.TotalUriage_2                                                                                                     '総売上額(2次元)
                    .Cell("**返品値引額2", 0, PI_cy).Value = m_Total.TotalNebiki_2 + m_Total.TotalHenhin_2 + m_Total.TotalKeihi_2                                                    '返品値引額(2次元)
                    .Cell("**純売上額2", 0, PI_cy).Value = m_Total.TotalJunuri_2                                                                                                     '純売上額(2次元)
                    ' As in the other Cases, the rate string is rebuilt from the _2 totals rather
                    ' than reused from an earlier call.
                    l_WORK_ARARI_2 = ToEffectiveDigit_Zero(CalcArariRitu(m_Total.TotalJunuri_2, m_Total.TotalGenka_2), 1)                                                           '粗利率(2次元)
                    .Cell("**粗利率2", 0, PI_cy).Value = l_WORK_ARARI_2                                                                                                             '粗利率(2次元)
                    .Cell("**粗利額2", 0, PI_cy).Value = m_Total.TotalArari_2                                                                                                        '粗利額(2次元)
            End Select
        End With

        ' There is only this one return, so the result is always 0, including when no Case matched
        ' and nothing was written.
        Return 0

    End Function


    '----------------------------
    '◆出力処理(種類）
    '----------------------------
    Private Function SelectSheetKind(ByRef PO_SheetFlg As Integer) As Integer

        ' Sets the design rows, page row, start row, template number and sheet name from the
        ' report format, the page-break option and the period option. It also hands the layout
        ' flag back through PO_SheetFlg for Tyohyo_Total.
        With m_Joken

            ' Three non-product formats share the two-design-row, one-dimension layout. These
            ' three are the only formats that lead to flag 0.
            If .ReportFormat = TyohyoKind.SequentialSummary Or _
                .ReportFormat = TyohyoKind.Tanto Or _
                .ReportFormat = TyohyoKind.Toksk Then
                '◆1次元
                m_Design_Rows = 2
                ' The page row and the template number below are set to the same value in every
                ' branch (53 or 60). Layouts with page breaks and all one-dimension layouts use
                ' 53; the two no-page-break two-dimension layouts use 60.
                m_Design_PageRow = 53
                ' Detail output starts at row 9 for this layout. The product layouts and the
                ' two-dimension page-break layouts start at 10, or at a named constant.
                m_Design_StartRow = 9

                ' In every branch the period option chooses between a sheet name and its _OFF
                ' counterpart. The flag and the row values stay the same either way.
                If .chkKikanSiyo Then
                    m_xlsSheetNm = C_XLS_SHEET_NM_1
                Else
                    m_xlsSheetNm = C_XLS_SHEET_NM_1_OFF
                End If

                '◆1次元
                m_xlsTempLate = 53
                ' Flag 0 tells Tyohyo_Total to write amount-only cells labelled in KEY名称1.
                PO_SheetFlg = 0

            ' The product formats use three design rows per entry, one more than the non-product
            ' formats, and start one row lower at row 10.
            ElseIf .ReportFormat = TyohyoKind.ProductSummary Or _
                    .ReportFormat = TyohyoKind.ProductBanner Then
                '◆1次元
                m_Design_Rows = 3
                m_Design_PageRow = 53
                m_Design_StartRow = 10

                If .chkKikanSiyo Then
                    m_xlsSheetNm = C_XLS_SHEET_NM_1_Hin
                Else
                    m_xlsSheetNm = C_XLS_SHEET_NM_1_Hin_OFF
                End If

                '◆1次元
                m_xlsTempLate = 53
                ' Flag 1 selects the count, weight and combined-amount cells in Tyohyo_Total,
                ' still labelled in the first key column.
                PO_SheetFlg = 1

            ' Two-dimension non-product formats branch on the page-break option. That choice
            ' changes the page row, the start row, the template and the flag, but not the number
            ' of design rows.
            ElseIf .ReportFormat = TyohyoKind.TanSeq Or _
                    .ReportFormat = TyohyoKind.TanToksk Then
                '改ページ対応
                If .KaiSheet = True Then
                    '◆2次元(改ページあり)
                    m_Design_Rows = 2
                    ' With page breaks, this layout uses the shorter 53-row page and starts at row
                    ' 10.
                    m_Design_PageRow = 53
                    m_Design_StartRow = 10

                    If .chkKikanSiyo Then
                        m_xlsSheetNm = C_XLS_SHEET_NM_2_KaiAri
                    Else
                        m_xlsSheetNm = C_XLS_SHEET_NM_2_KaiAri_OFF
                    End If

                    ' Set equal to the page row, as in every other branch.
                    m_xlsTempLate = 53
                    ' Flag 4 means amount-only cells with the label in the second key column.
                    PO_SheetFlg = 4

                Else
                    '◆2次元(改ページなし)
                    m_Design_Rows = 2
                    ' Without page breaks, the page row is 60 instead of 53 and output starts at
                    ' row 9.
                    m_Design_PageRow = 60
                    m_Design_StartRow = 9

                    If .chkKikanSiyo Then
                        m_xlsSheetNm = C_XLS_SHEET_NM_2_KaiNasi
                    Else
                        m_xlsSheetNm = C_XLS_SHEET_NM_2_KaiNasi_OFF
                    End If

                    ' Template 60 pairs with the 60-row page set above.
                    m_xlsTempLate = 60
                    ' Flag 2 has the same cell set as flag 4; only the sheet and template differ.
                    PO_SheetFlg = 2

                End If

            Else
                ' This Else catches every ReportFormat not listed above, not only the product
                ' two-dimension ones. Any other value therefore gets the product layout with three
                ' design rows and flag 3 or 5.
                If .KaiSheet = True Then
                    '◆2次元(改ページあり)
                    m_Design_Rows = 3
                    ' Page row 53 with page breaks, the same as the other page-break and
                    ' one-dimension branches.
                    m_Design_PageRow = 53
                    ' Here the start row comes from a named constant rather than a literal, unlike
                    ' the other branches.
                    m_Design_StartRow = C_DSN_NOR_START_2_HinKaiAri

                    If .chkKikanSiyo Then
                        m_xlsSheetNm = C_XLS_SHEET_NM_2_HinKaiAri
                    Else
                        m_xlsSheetNm = C_XLS_SHEET_NM_2_HinKaiAri_OFF
                    End If

                    ' Same value as the page row, keeping the template and page length in step.
                    m_xlsTempLate = 53
                    ' Flag 5 makes Tyohyo_Total write the count and weight cells with the label in
                    ' KEY名称2.
                    PO_SheetFlg = 5

                Else
                    '◆2次元(改ページなし)
                    m_Design_Rows = 3
                    ' Without page breaks, this layout uses the 60-row page with output starting
                    ' at row 10.
                    m_Design_PageRow = 60
                    m_Design_StartRow = 10

                    If .chkKikanSiyo Then
                        m_xlsSheetNm = C_XLS_SHEET_NM_2_HinKaiNasi
                    Else
                        m_xlsSheetNm = C_XLS_SHEET_NM_2_HinKaiNasi_OFF
                    End If

                    ' Template 60 pairs with the 60-row page set above.
                    m_xlsTempLate = 60
                    ' Flag 3 has the same cell set as flag 5; only the page-break sheet and
                    ' template differ.
                    PO_SheetFlg = 3

                End If
            End If

        End With

        ' Always 0. The outcome is carried in the fields and in PO_SheetFlg, not in the return
        ' value.
        Return 0
    End Function

#End Region


End Class
