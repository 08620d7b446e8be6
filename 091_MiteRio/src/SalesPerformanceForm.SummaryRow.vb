' Writes one subtotal row of the sales performance report into the XlsxReport1 sheet and then
' folds that subtotal into the grand total. The row is placed at offset PI_cy below the named
' template cells and is labelled with PI_preSyuNm1 followed by " 計". PI_SheetFlg picks the layout.
' Values 2 and 4 write amount columns only. Any other value also writes count and weight columns,
' and it merges three deduction amounts into one column. Both branches read MDL_LU43_Main.m_Kei,
' add it into MDL_LU43_Main.m_Total, and then reset m_Kei, so the caller must fill m_Kei again
' before the next call.
Partial Class SalesPerformanceForm
    Inherits FRM_COM01_001

    ''' <summary>
    ''' The three parameters are ByRef but are only read here, so the caller's variables come back
    ''' unchanged. The return value is always 0.
    ''' </summary>
    Private Function WriteSummarySheet(ByRef PI_cy As Integer, ByRef PI_SheetFlg As Integer, ByRef PI_preSyuNm1 As String) As Integer

        ' These hold the formatted gross-margin-rate strings for the two suffix-1 and suffix-2
        ' column sets.
        Dim stToriPer1 As String = ""
        Dim stToriPer2 As String = ""

        ' A local alias for the report control, so that each cell call below stays short.
        Dim SCell As AdvanceSoftware.VBReport.CellReport
        SCell = Me.XlsxReport1

        ' Sheet types 2 and 4 have no count or weight columns and keep returns, discounts and
        ' expenses in separate cells. Every other value falls through to the Else layout.
        If PI_SheetFlg = 4 Or PI_SheetFlg = 2 Then

            ' Formats are applied before values are written. "#,##0" shows 1234567 as 1,234,567
            ' and rounds away any decimals in the display only.
            SCell.Cell("**返品額1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**経費額1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**総売上額1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**値引額1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**純売上額1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**粗利額1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**返品額2", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**経費額2", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**総売上額2", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**値引額2", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**純売上額2", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**粗利額2", 0, PI_cy).Attr.Format = "#,##0"

            'オーナー計
            SCell.Cell("**KEY名称2", 0, PI_cy).Value = PI_preSyuNm1 & " 計"

            ' Each cell is addressed by its template name, with column offset 0 and row offset
            ' PI_cy. Every column of this row therefore lines up under its own header cell.
            SCell.Cell("**総売上額1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiUriage_1
            SCell.Cell("**返品額1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiHenhin_1
            SCell.Cell("**値引額1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiNebiki_1
            SCell.Cell("**経費額1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiKeihi_1
            SCell.Cell("**純売上額1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiJunuri_1

            ' The rate comes from CalcArariRitu on net sales and cost. It is turned into a string
            ' and passed through Com06.ToEffectiveDigit_Zero with 1 as the digit argument, so the
            ' cell receives text rather than a number.
            stToriPer1 = Com06.ToEffectiveDigit_Zero(CStr(CalcArariRitu(MDL_LU43_Main.m_Kei.KeiJunuri_1, MDL_LU43_Main.m_Kei.KeiGenka_1)), 1)
            SCell.Cell("**粗利率1", 0, PI_cy).Value = stToriPer1
            SCell.Cell("**粗利額1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiArari_1

            ' The suffix-2 set repeats the suffix-1 writes using the matching _2 fields of m_Kei.
            SCell.Cell("**総売上額2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiUriage_2
            SCell.Cell("**返品額2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiHenhin_2
            SCell.Cell("**値引額2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiNebiki_2
            SCell.Cell("**経費額2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiKeihi_2
            SCell.Cell("**純売上額2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiJunuri_2

            stToriPer2 = Com06.ToEffectiveDigit_Zero(CStr(CalcArariRitu(MDL_LU43_Main.m_Kei.KeiJunuri_2, MDL_LU43_Main.m_Kei.KeiGenka_2)), 1)
            SCell.Cell("**粗利率2", 0, PI_cy).Value = stToriPer2
            SCell.Cell("**粗利額2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiArari_2

            '総合計
            MDL_LU43_Main.m_Total.TotalUriage_1 += MDL_LU43_Main.m_Kei.KeiUriage_1
            ' Each m_Kei amount is added into the matching m_Total field. The rate is not
            ' accumulated, because a summed rate would be meaningless; keeping TotalJunuri and
            ' TotalGenka lets a rate be computed again from the totals.
            MDL_LU43_Main.m_Total.TotalHenhin_1 += MDL_LU43_Main.m_Kei.KeiHenhin_1
            MDL_LU43_Main.m_Total.TotalNebiki_1 += MDL_LU43_Main.m_Kei.KeiNebiki_1
            MDL_LU43_Main.m_Total.TotalKeihi_1 += MDL_LU43_Main.m_Kei.KeiKeihi_1
            MDL_LU43_Main.m_Total.TotalJunuri_1 += MDL_LU43_Main.m_Kei.KeiJunuri_1
            MDL_LU43_Main.m_Total.TotalArari_1 += MDL_LU43_Main.m_Kei.KeiArari_1
            MDL_LU43_Main.m_Total.TotalGenka_1 += MDL_LU43_Main.m_Kei.KeiGenka_1

            MDL_LU43_Main.m_Total.TotalUriage_2 += MDL_LU43_Main.m_Kei.KeiUriage_2
            MDL_LU43_Main.m_Total.TotalHenhin_2 += MDL_LU43_Main.m_Kei.KeiHenhin_2
            MDL_LU43_Main.m_Total.TotalNebiki_2 += MDL_LU43_Main.m_Kei.KeiNebiki_2
            MDL_LU43_Main.m_Total.TotalKeihi_2 += MDL_LU43_Main.m_Kei.KeiKeihi_2
            MDL_LU43_Main.m_Total.TotalJunuri_2 += MDL_LU43_Main.m_Kei.KeiJunuri_2
            MDL_LU43_Main.m_Total.TotalArari_2 += MDL_LU43_Main.m_Kei.KeiArari_2
            MDL_LU43_Main.m_Total.TotalGenka_2 += MDL_LU43_Main.m_Kei.KeiGenka_2
            ' The reset must come after the accumulation above. Moving it earlier would drop this
            ' subtotal from the grand total.
            MDL_LU43_Main.m_Kei.Initialize()

        Else

            ' This layout adds count and weight columns for both suffix sets. It also replaces the
            ' separate returns, discount and expense cells with a single combined cell.
            SCell.Cell("**総売上員数1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**返品員数1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**純売上員数1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**総売上重量1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**返品重量1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**純売上重量1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**総売上額1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**返品値引額1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**純売上額1", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**粗利額1", 0, PI_cy).Attr.Format = "#,##0"

            SCell.Cell("**総売上員数2", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**返品員数2", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**純売上員数2", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**総売上重量2", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**返品重量2", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**純売上重量2", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**総売上額2", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**返品値引額2", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**純売上額2", 0, PI_cy).Attr.Format = "#,##0"
            SCell.Cell("**粗利額2", 0, PI_cy).Attr.Format = "#,##0"


            'オーナー計
            SCell.Cell("**KEY名称2", 0, PI_cy).Value = PI_preSyuNm1 & " 計"

            ' The counts are written first, then the weights, then the amounts, each straight from
            ' m_Kei with no conversion.
            SCell.Cell("**総売上員数1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiUriagesu_1
            SCell.Cell("**返品員数1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiHenhinsu_1
            SCell.Cell("**純売上員数1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiJunurisu_1

            SCell.Cell("**総売上重量1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiUriageju_1
            SCell.Cell("**返品重量1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiHenhinju_1
            SCell.Cell("**純売上重量1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiJunuriju_1

            SCell.Cell("**総売上額1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiUriage_1
            ' One cell shows the sum of discounts, returns and expenses. For example, 500 + 1,200
            ' + 300 is written as 2,000.
            SCell.Cell("**返品値引額1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiNebiki_1 + MDL_LU43_Main.m_Kei.KeiHenhin_1 + MDL_LU43_Main.m_Kei.KeiKeihi_1
            SCell.Cell("**純売上額1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiJunuri_1

            ' The margin rate is built the same way as in the amount-only layout, from net sales
            ' and cost.
            stToriPer1 = Com06.ToEffectiveDigit_Zero(CStr(CalcArariRitu(MDL_LU43_Main.m_Kei.KeiJunuri_1, MDL_LU43_Main.m_Kei.KeiGenka_1)), 1)
            SCell.Cell("**粗利率1", 0, PI_cy).Value = stToriPer1
            SCell.Cell("**粗利額1", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiArari_1


            SCell.Cell("**総売上員数2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiUriagesu_2
            SCell.Cell("**返品員数2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiHenhinsu_2
            SCell.Cell("**純売上員数2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiJunurisu_2

            SCell.Cell("**総売上重量2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiUriageju_2
            SCell.Cell("**返品重量2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiHenhinju_2
            SCell.Cell("**純売上重量2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiJunuriju_2

            SCell.Cell("**総売上額2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiUriage_2
            ' The same three-way sum is used for the suffix-2 set, built from its _2 fields.
            SCell.Cell("**返品値引額2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiNebiki_2 + MDL_LU43_Main.m_Kei.KeiHenhin_2 + MDL_LU43_Main.m_Kei.KeiKeihi_2
            SCell.Cell("**純売上額2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiJunuri_2

            stToriPer2 = Com06.ToEffectiveDigit_Zero(CStr(CalcArariRitu(MDL_LU43_Main.m_Kei.KeiJunuri_2, MDL_LU43_Main.m_Kei.KeiGenka_2)), 1)
            SCell.Cell("**粗利率2", 0, PI_cy).Value = stToriPer2
            SCell.Cell("**粗利額2", 0, PI_cy).Value = MDL_LU43_Main.m_Kei.KeiArari_2


            '総合計
            MDL_LU43_Main.m_Total.TotalUriagesu_1 += MDL_LU43_Main.m_Kei.KeiUriagesu_1
            ' Count and weight totals are only accumulated in this branch. With flags 2 or 4,
            ' those m_Total fields are left untouched.
            MDL_LU43_Main.m_Total.TotalHenhinsu_1 += MDL_LU43_Main.m_Kei.KeiHenhinsu_1
            MDL_LU43_Main.m_Total.TotalJunurisu_1 += MDL_LU43_Main.m_Kei.KeiJunurisu_1

            MDL_LU43_Main.m_Total.TotalUriageju_1 += MDL_LU43_Main.m_Kei.KeiUriageju_1
            MDL_LU43_Main.m_Total.TotalHenhinju_1 += MDL_LU43_Main.m_Kei.KeiHenhinju_1
            MDL_LU43_Main.m_Total.TotalJunuriju_1 += MDL_LU43_Main.m_Kei.KeiJunuriju_1

            ' Even though the sheet showed a single combined deduction cell, discounts, returns
            ' and expenses are still accumulated separately. This keeps the amount fields of
            ' m_Total in the same shape as in the other branch.
            MDL_LU43_Main.m_Total.TotalUriage_1 += MDL_LU43_Main.m_Kei.KeiUriage_1
            MDL_LU43_Main.m_Total.TotalNebiki_1 += MDL_LU43_Main.m_Kei.KeiNebiki_1
            MDL_LU43_Main.m_Total.TotalHenhin_1 += MDL_LU43_Main.m_Kei.KeiHenhin_1
            MDL_LU43_Main.m_Total.TotalKeihi_1 += MDL_LU43_Main.m_Kei.KeiKeihi_1
            MDL_LU43_Main.m_Total.TotalJunuri_1 += MDL_LU43_Main.m_Kei.KeiJunuri_1
            MDL_LU43_Main.m_Total.TotalArari_1 += MDL_LU43_Main.m_Kei.KeiArari_1
            MDL_LU43_Main.m_Total.TotalGenka_1 += MDL_LU43_Main.m_Kei.KeiGenka_1

            MDL_LU43_Main.m_Total.TotalUriagesu_2 += MDL_LU43_Main.m_Kei.KeiUriagesu_2
            MDL_LU43_Main.m_Total.TotalHenhinsu_2 += MDL_LU43_Main.m_Kei.KeiHenhinsu_2
            MDL_LU43_Main.m_Total.TotalJunurisu_2 += MDL_LU43_Main.m_Kei.KeiJunurisu_2

            MDL_LU43_Main.m_Total.TotalUriageju_2 += MDL_LU43_Main.m_Kei.KeiUriageju_2
            MDL_LU43_Main.m_Total.TotalHenhinju_2 += MDL_LU43_Main.m_Kei.KeiHenhinju_2
            MDL_LU43_Main.m_Total.TotalJunuriju_2 += MDL_LU43_Main.m_Kei.KeiJunuriju_2

            MDL_LU43_Main.m_Total.TotalUriage_2 += MDL_LU43_Main.m_Kei.KeiUriage_2
            MDL_LU43_Main.m_Total.TotalNebiki_2 += MDL_LU43_Main.m_Kei.KeiNebiki_2
            MDL_LU43_Main.m_Total.TotalHenhin_2 += MDL_LU43_Main.m_Kei.KeiHenhin_2
            MDL_LU43_Main.m_Total.TotalKeihi_2 += MDL_LU43_Main.m_Kei.KeiKeihi_2
            MDL_LU43_Main.m_Total.TotalJunuri_2 += MDL_LU43_Main.m_Kei.KeiJunuri_2
            MDL_LU43_Main.m_Total.TotalArari_2 += MDL_LU43_Main.m_Kei.KeiArari_2
            MDL_LU43_Main.m_Total.TotalGenka_2 += MDL_LU43_Main.m_Kei.KeiGenka_2
            ' As in the other branch, the reset must follow the accumulation. Calling this method
            ' again before m_Kei is refilled would add whatever Initialize leaves in it.
            MDL_LU43_Main.m_Kei.Initialize()

        End If

        ' This only clears the local alias. XlsxReport1 itself stays in use on the form.
        SCell = Nothing
        Return 0
    End Function

End Class
