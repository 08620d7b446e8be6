' Builds the product profit-and-loss Excel report with VBReport. PrintData loops over the grouping
' rows, or makes one pass when m_dsGroup is Nothing, and writes one detail block per data row. For
' each row it derives cost of sales, profit and margin, and it adds the figures to a group total
' and a grand total before printing the subtotal and total lines. KaiPage is called before every
' detail block and starts a new page when asked to or when the block would not fit, then rewrites
' the header. The two methods share m_xlsOutRowCount and m_outPageCount: PrintData zeroes both
' before the loop, and KaiPage zeroes the row offset on each new page.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports AdvanceSoftware
Imports MiteRio.COM01
Imports MiteRio.MDL_LZ21_Main

Partial Public Class FRM_LZ21_001
    Inherits FRM_COM01_001

#Region "商品損益一覧表を出力します。(呼び出し)"
    '************************************************************************
    '* 処理概要      :   商品損益一覧表を出力します。(呼び出し)
    '* 備考          :   
    '************************************************************************

#End Region

#Region "PrintData (印刷データ作成)"
    '************************************************************************
    '* 処理概要      :  印刷データ作成処理
    '* 戻り値        :  0=正常終了 .ne.0 エラー
    '* 備考          :  
    '************************************************************************
    Private Function PrintData(PI_ForExcel As Boolean) As Integer

        Dim wkMsg As String = ""        'Msgbox用メッセージ
        Dim iRow As Integer
        ' -255 stays the result unless the loop completes, so an exception, a cancel (the GoTo
        ' skips the assignment of 0) or a PrintKeisen failure all return -255.
        PrintData = -255
        Dim wkGroupNm As String = ""
        Dim wkMaxIdx As Integer
        Dim i As Integer

        ' Starts as an empty array so that dr is never Nothing before GetZaikoGroup fills it for
        ' each group.
        Dim dr() As DataRow = New DataRow() {}              '対象データ
        ' Accumulates the current group and is reset by Initialize after each subtotal, whereas
        ' tot_All is never reset and so ends with the grand total.
        Dim tgtTotal As typTotal = Nothing                  '対象合計
        Dim tot_All As typTotal = Nothing                   '対象合計

        Dim wk_KaiPageSw As Boolean = False

        ' Lists the 18 numeric cell names that get the font and right alignment below. The text
        ' columns (code, short name, valuation method) are not listed, so they keep the template's
        ' styling.
        Dim ColIdx_ArrayYYY(17) As String
        '残高有無に関わらず 残高は出力する
        ColIdx_ArrayYYY(0) = "**繰越員数"
        ColIdx_ArrayYYY(1) = "**繰越重量"
        ColIdx_ArrayYYY(2) = "**繰越金額"
        ColIdx_ArrayYYY(3) = "**売上員数"
        ColIdx_ArrayYYY(4) = "**売上重量"
        ColIdx_ArrayYYY(5) = "**売上金額"
        ColIdx_ArrayYYY(6) = "**仕入員数"
        ColIdx_ArrayYYY(7) = "**仕入重量"
        ColIdx_ArrayYYY(8) = "**仕入金額"
        ColIdx_ArrayYYY(9) = "**その他員数"
        ColIdx_ArrayYYY(10) = "**その他重量"
        ColIdx_ArrayYYY(11) = "**その他金額"
        ColIdx_ArrayYYY(12) = "**残高員数"
        ColIdx_ArrayYYY(13) = "**残高重量"
        ColIdx_ArrayYYY(14) = "**残高金額"
        ColIdx_ArrayYYY(15) = "**売上原価"
        ColIdx_ArrayYYY(16) = "**損益"
        ColIdx_ArrayYYY(17) = "**利益率"

        '帳票出力
        Try
            '明細Position
            With XlsxReport1

                m_frmSyori.SetBarValue(m_ds.Tables.Count - 1, 0, 0)


                ''出力ファイル設定
                .FileName = FK01.gstrXlsDirNm + "\\FkHb_ListFmtLZ21_商品損益一覧表.xlsx"

                ''帳票開始
                .Report.Start(VBReport.ReportMode.Excel, "商品損益一覧表")
                ''ファイルオープン
                .Report.File()
                ' Opens the design sheet and repeats template rows 1 to m_Design_PageRow as the
                ' page layout. KaiPage repeats the same range after each Page.Next, so every page
                ' has the same layout.
                .Page.Start(m_Design_SheetNm, "1")
                .Page.Repeat(1, m_Design_PageRow)

                ' m_outPageCount = 0 also marks that the first-page header has not yet been
                ' written; see the check before the first detail block.
                m_xlsOutRowCount = 0
                m_outPageCount = 0

                ''1グループ毎のループ

                ''グループ無し、"改ページ無し"では、1回のループ
                ''"改ページ有り"にすると明細データ数分ループが回る
                ''つまり、改ページ有りかつグループ無しでは、1明細毎に改ページが入ることになる 2012/11/15
                If m_dsGroup Is Nothing Then
                    ' With no grouping dataset the loop runs once, for i = 0. With a group table
                    ' of 3 rows it runs for i = 0 to 2.
                    wkMaxIdx = 0
                Else
                    wkMaxIdx = m_dsGroup.Tables(0).Rows.Count - 1
                End If
                For i = 0 To wkMaxIdx
                    '対象データ抽出（１グループ) rowsの並びは前処理でmwk_PRT_YOYAの基本キー＝商品コードソート済み
                    GetZaikoGroup(i, dr)

                    '初回時以外は改頁
                    If i <> 0 Then wk_KaiPageSw = True

                    ' A group with no rows skips the detail output but still reaches the subtotal,
                    ' grand total and cancel check. In that case wkGroupNm keeps the previous
                    ' group's value.
                    If dr.Length <> 0 Then
                        If m_dsGroup Is Nothing Then
                            wkGroupNm = ""
                        Else
                            wkGroupNm = ""
                            ' Only columns with an even index of 2 or more form the name, so
                            ' columns 0, 1 and the odd ones are skipped. For example, 6 columns
                            ' use k = 2 and 4, and the values are joined as "A_B".
                            For k As Integer = 0 To m_dsGroup.Tables(0).Columns.Count - 1
                                If k > 1 AndAlso k Mod 2 = 0 Then
                                    If wkGroupNm = "" Then
                                        wkGroupNm = CStr(m_dsGroup.Tables(0).Rows(i)(k)).Trim
                                    Else
                                        wkGroupNm += "_" & CStr(m_dsGroup.Tables(0).Rows(i)(k)).Trim
                                    End If
                                End If
                            Next
                        End If

                        ' Writes the header once for the first page here. Every later page gets
                        ' its header from KaiPage.
                        If m_outPageCount = 0 Then
                            ''ヘッダー情報
                            m_outPageCount = 1
                            .Cell("**処理会社").Value = "会社：" & FK01.gstrKaiRyk
                            .Cell("**条件").Value = m_prtJoken.ToString
                            ' The invariant culture keeps the date as yyyy/MM/dd with "/"
                            ' separators whatever the Windows locale is.
                            .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                            .Cell("**基準日").Value = "期間:" & Com06_DayFmt(m_Joken.KijunYmdFr) & "～" & Com06_DayFmt(m_Joken.KijunYmdTo)

                            If m_dsGroup Is Nothing Then
                                wkGroupNm = ""
                                .Cell("**グループ").Value = ""
                            Else
                                ' When grouping is on but the joined name is empty, the group cell
                                ' is left as it is in the template.
                                If wkGroupNm <> "" Then
                                    .Cell("**グループ").Value = "改ページ： " & wkGroupNm
                                End If
                            End If
                        End If

                        Dim j As Integer
                        For j = 0 To dr.Length - 1

                            '改ページ判定
                            Call KaiPage(wkGroupNm, wk_KaiPageSw)
                            wk_KaiPageSw = False


                            ' iRow is the row offset inside the current repeated page block,
                            ' passed as the row argument of Cell(name, 0, iRow).
                            iRow = m_xlsOutRowCount

                            ''明細
                            .Cell("**繰越員数", 0, iRow).Attr.Format = gstrFmtSurSyosuDisp
                            ' Quantity columns use gstrFmtSurSyosuDisp, weight columns use
                            ' gstrFmtJurSyosuDisp, amounts are whole numbers with separators, and
                            ' the margin column shows one decimal place.
                            .Cell("**繰越重量", 0, iRow).Attr.Format = gstrFmtJurSyosuDisp
                            .Cell("**繰越金額", 0, iRow).Attr.Format = "#,##0"
                            .Cell("**売上員数", 0, iRow).Attr.Format = gstrFmtSurSyosuDisp
                            .Cell("**売上重量", 0, iRow).Attr.Format = gstrFmtJurSyosuDisp
                            .Cell("**売上金額", 0, iRow).Attr.Format = "#,##0"
                            .Cell("**仕入員数", 0, iRow).Attr.Format = gstrFmtSurSyosuDisp
                            .Cell("**仕入重量", 0, iRow).Attr.Format = gstrFmtJurSyosuDisp
                            .Cell("**仕入金額", 0, iRow).Attr.Format = "#,##0"
                            .Cell("**その他員数", 0, iRow).Attr.Format = gstrFmtSurSyosuDisp
                            .Cell("**その他重量", 0, iRow).Attr.Format = gstrFmtJurSyosuDisp
                            .Cell("**その他金額", 0, iRow).Attr.Format = "#,##0"
                            .Cell("**残高員数", 0, iRow).Attr.Format = gstrFmtSurSyosuDisp
                            .Cell("**残高重量", 0, iRow).Attr.Format = gstrFmtJurSyosuDisp
                            .Cell("**残高金額", 0, iRow).Attr.Format = "#,##0"
                            .Cell("**売上原価", 0, iRow).Attr.Format = "#,##0"
                            .Cell("**損益", 0, iRow).Attr.Format = "#,##0"
                            .Cell("**利益率", 0, iRow).Attr.Format = "#,##0.0"

                            '文字サイズの変更
                            Dim Hyouzi_Mozi_Okikisa As Integer
                            Hyouzi_Mozi_Okikisa = 13

                            ' Applies 13-point MS P Gothic and right alignment to every numeric
                            ' cell of this detail row.
                            For k As Integer = 0 To ColIdx_ArrayYYY.Length - 1
                                .Cell(ColIdx_ArrayYYY(k), 0, iRow).Attr.FontPoint = Hyouzi_Mozi_Okikisa
                                .Cell(ColIdx_ArrayYYY(k), 0, iRow).Attr.FontName = "ＭＳ Ｐゴシック"
                                .Cell(ColIdx_ArrayYYY(k), 0, iRow).Attr.HorizontalAlignment = VBReport.HorizontalAlignment.Right    ''文字を右揃え
                            Next

                            ' CStr and CDec throw on DBNull, so a null in any of these columns
                            ' ends the report through the Catch block.
                            .Cell("**商品コード", 0, iRow).Value = CStr(dr(j)("HIN_CD")).Trim
                            .Cell("**商品略名", 0, iRow).Value = CStr(dr(j)("HIN_RM")).Trim
                            .Cell("**棚卸評価法", 0, iRow).Value = CStr(dr(j)("TANA_HOU"))


                            '期首
                            .Cell("**繰越員数", 0, iRow).Value = CDec(dr(j)("FR_SUR"))
                            .Cell("**繰越重量", 0, iRow).Value = CDec(dr(j)("FR_JUR"))
                            .Cell("**繰越金額", 0, iRow).Value = CDec(dr(j)("FR_ZEIOFF"))
                            '売上
                            .Cell("**売上員数", 0, iRow).Value = CDec(dr(j)("URI_SUR"))
                            .Cell("**売上重量", 0, iRow).Value = CDec(dr(j)("URI_JUR"))
                            .Cell("**売上金額", 0, iRow).Value = CDec(dr(j)("URI_ZEIOFF"))
                            '仕入
                            .Cell("**仕入員数", 0, iRow).Value = CDec(dr(j)("SIR_SUR"))
                            .Cell("**仕入重量", 0, iRow).Value = CDec(dr(j)("SIR_JUR"))
                            .Cell("**仕入金額", 0, iRow).Value = CDec(dr(j)("SIR_ZEIOFF"))
                            'その他
                            .Cell("**その他員数", 0, iRow).Value = CDec(dr(j)("NSK_SUR"))
                            .Cell("**その他重量", 0, iRow).Value = CDec(dr(j)("NSK_JUR"))
                            .Cell("**その他金額", 0, iRow).Value = CDec(dr(j)("NSK_ZEIOFF"))
                            '計
                            .Cell("**残高員数", 0, iRow).Value = CDec(dr(j)("TO_SUR"))
                            .Cell("**残高重量", 0, iRow).Value = CDec(dr(j)("TO_JUR"))
                            .Cell("**残高金額", 0, iRow).Value = CDec(dr(j)("TO_ZEIOFF"))
                            '売上原価
                            .Cell("**売上原価", 0, iRow).Value = (CDec(dr(j)("FR_ZEIOFF")) + CDec(dr(j)("SIR_ZEIOFF"))) - CDec(dr(j)("TO_ZEIOFF"))
                            '損益
                            .Cell("**損益", 0, iRow).Value = CDec(dr(j)("URI_ZEIOFF")) - ((CDec(dr(j)("FR_ZEIOFF")) + CDec(dr(j)("SIR_ZEIOFF"))) - CDec(dr(j)("TO_ZEIOFF")))
                            '利益率
                            If CDec(dr(j)("URI_ZEIOFF")) = 0 Then
                                ' Zero sales gives a margin of 0 instead of dividing by zero.
                                .Cell("**利益率", 0, iRow).Value = 0
                            Else
                                ' Cost of sales is opening amount plus purchases minus closing
                                ' amount, profit is sales minus that cost, and margin is profit
                                ' divided by sales times 100, rounded to one decimal. Example: FR
                                ' 1000, SIR 500, TO 300 gives a cost of 1200; with URI 1500 the
                                ' profit is 300 and the margin is 20.0.
                                .Cell("**利益率", 0, iRow).Value = COM07_RoundDecimal(((CDec(dr(j)("URI_ZEIOFF")) - ((CDec(dr(j)("FR_ZEIOFF")) + CDec(dr(j)("SIR_ZEIOFF"))) - CDec(dr(j)("TO_ZEIOFF")))) / CDec(dr(j)("URI_ZEIOFF"))) * 100, 1, Com07_RoundKbn.UpDown, False)
                            End If

                            ''''''' 明細データ取得
                            '集計
                            With tgtTotal
                                ' Adds the raw columns plus cost and profit using the same
                                ' formulas as the detail row. The margin is not accumulated.
                                .Fr_Sur += CDec(dr(j)("FR_SUR"))
                                .Fr_Jur += CDec(dr(j)("FR_JUR"))
                                .Fr_Zeioff += CDec(dr(j)("FR_ZEIOFF"))
                                .To_Sur += CDec(dr(j)("TO_SUR"))
                                .To_Jur += CDec(dr(j)("TO_JUR"))
                                .To_Zeioff += CDec(dr(j)("TO_ZEIOFF"))
                                .Ur_Sur += CDec(dr(j)("URI_SUR"))
                                .Ur_Jur += CDec(dr(j)("URI_JUR"))
                                .Ur_Zeioff += CDec(dr(j)("URI_ZEIOFF"))
                                .Si_Sur += CDec(dr(j)("SIR_SUR"))
                                .Si_Jur += CDec(dr(j)("SIR_JUR"))
                                .Si_Zeioff += CDec(dr(j)("SIR_ZEIOFF"))
                                .Ot_Sur += CDec(dr(j)("NSK_SUR"))
                                .Ot_Jur += CDec(dr(j)("NSK_JUR"))
                                .Ot_Zeioff += CDec(dr(j)("NSK_ZEIOFF"))
                                .Genka += (CDec(dr(j)("FR_ZEIOFF")) + CDec(dr(j)("SIR_ZEIOFF"))) - CDec(dr(j)("TO_ZEIOFF"))
                                .Soneki += CDec(dr(j)("URI_ZEIOFF")) - ((CDec(dr(j)("FR_ZEIOFF")) + CDec(dr(j)("SIR_ZEIOFF"))) - CDec(dr(j)("TO_ZEIOFF")))
                            End With

                            ' 総計集計
                            With tot_All
                                ' Same sums as the group total, but never reset, so they cover
                                ' every printed row of every group.
                                .Fr_Sur += CDec(dr(j)("FR_SUR"))
                                .Fr_Jur += CDec(dr(j)("FR_JUR"))
                                .Fr_Zeioff += CDec(dr(j)("FR_ZEIOFF"))
                                .To_Sur += CDec(dr(j)("TO_SUR"))
                                .To_Jur += CDec(dr(j)("TO_JUR"))
                                .To_Zeioff += CDec(dr(j)("TO_ZEIOFF"))
                                .Ur_Sur += CDec(dr(j)("URI_SUR"))
                                .Ur_Jur += CDec(dr(j)("URI_JUR"))
                                .Ur_Zeioff += CDec(dr(j)("URI_ZEIOFF"))
                                .Si_Sur += CDec(dr(j)("SIR_SUR"))
                                .Si_Jur += CDec(dr(j)("SIR_JUR"))
                                .Si_Zeioff += CDec(dr(j)("SIR_ZEIOFF"))
                                .Ot_Sur += CDec(dr(j)("NSK_SUR"))
                                .Ot_Jur += CDec(dr(j)("NSK_JUR"))
                                .Ot_Zeioff += CDec(dr(j)("NSK_ZEIOFF"))
                                .Genka += (CDec(dr(j)("FR_ZEIOFF")) + CDec(dr(j)("SIR_ZEIOFF"))) - CDec(dr(j)("TO_ZEIOFF"))
                                .Soneki += CDec(dr(j)("URI_ZEIOFF")) - ((CDec(dr(j)("FR_ZEIOFF")) + CDec(dr(j)("SIR_ZEIOFF"))) - CDec(dr(j)("TO_ZEIOFF")))
                            End With
                            '''''''

                            '' 明細出力
                            If PrintKeisen() < 0 Then Exit Function
                            ' Moves the offset down by the height of one detail block. When
                            ' PrintKeisen returns a negative value, Exit Function leaves with
                            ' -255; the Finally block still closes the report, and no message is
                            ' shown because wkMsg is empty.
                            m_xlsOutRowCount += m_Design_Rows
                        Next

                    End If


                    'グループの最終レコードで小計印字
                    If MDL_LZ21_Main.m_Joken.KaiPage_Kousyu Or MDL_LZ21_Main.m_Joken.KaiPage_Keijou Then
                        '小計行の出力
                        Call PrintTotalLine(tgtTotal, wkGroupNm)
                        ' A subtotal is printed only when one of the two page-break options is
                        ' set. Initialize then clears the group sums for the next group.
                        tgtTotal.Initialize()
                    End If


                    ''合計行の出力
                    If i = wkMaxIdx Then
                        ' The grand total is printed once, after the last group, with the company
                        ' short name as its label.
                        Call PrintTotalLine(tot_All, gstrKaiRyk)
                    End If


                    '' 処理状況表示
                    Call m_frmSyori.CountUp(0)
                    ' Lets the progress form repaint and register a click on its cancel button
                    ' before CancelClicked is read.
                    Application.DoEvents()

                    ' Cancel jumps past the assignment of 0, so the result stays -255 and the
                    ' cancel message is shown in the Finally block.
                    If m_frmSyori.CancelClicked = True Then
                        wkMsg = "処理を中止しました。"
                        GoTo PrintData_exit
                    End If

                Next

                ' Closes the page and the report on the normal path, before the result is set to
                ' 0.
                .Page.End()
                .Report.End()

            End With

            ''正常終了
            PrintData = 0

PrintData_exit:

        Catch ex As System.Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' PrintData rather than the place where the exception was thrown.
            Dim wkStackFrame As StackFrame = New StackTrace().GetFrame(0)
            wkMsg = ex.Message & _
                vbCrLf & vbCrLf & wkStackFrame.GetMethod.ReflectedType().ToString & _
                vbCrLf & wkStackFrame.GetMethod.Name

        Finally
            Try
                ' Ends the page and report on every path, including after the normal End calls,
                ' after a cancel and after errors. Any exception raised here is ignored.
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception

            End Try

            ''エラーメッセージ表示 2013/11/22 
            If wkMsg <> "" Then
                ' Shows either the cancel text or the exception details. The normal path leaves
                ' wkMsg empty, so nothing is shown.
                MessageBox.Show(wkMsg, "商品損益一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function
#End Region

#Region "改ページをする。"
    '************************************************************************
    '* 処理概要      :   改ページをする。
    '* 戻り値        :   True=改ページした False=改ページしなかった
    '* 備考          :   
    '************************************************************************
    Private Function KaiPage(PI_GroupNm As String, PI_KaiPageFl As Boolean) As Boolean

        Dim OutRowCount As Integer
        ' Converts the page-relative offset to a sheet row by adding the design start row.
        OutRowCount = m_xlsOutRowCount + m_Design_StartRow

        KaiPage = False


        With XlsxReport1

            ' Breaks the page when asked to, when the current row has reached the page's last row,
            ' or when a block of m_Design_Rows would run past it. Example: with StartRow 5,
            ' PageRow 40 and Rows 2, offset 34 gives 39 and the block ends on row 40, so it fits;
            ' offset 35 gives 40, which breaks.
            If PI_KaiPageFl _
                Or OutRowCount >= m_Design_PageRow _
                Or (OutRowCount + (m_Design_Rows - 1)) > m_Design_PageRow Then
                ''改行
                .Page.Next(True)

                ' The new page gets the same template range, so the header cells must be filled
                ' again below.
                .Page.Repeat(1, m_Design_PageRow)


                ''ヘッダー情報
                .Cell("**処理会社").Value = "会社：" & FK01.gstrKaiRyk
                .Cell("**条件").Value = m_prtJoken.ToString
                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                .Cell("**基準日").Value = "期間:" & Com06_DayFmt(m_Joken.KijunYmdFr) & "～" & Com06_DayFmt(m_Joken.KijunYmdTo)

                ' A blank group name leaves the group cell as it is in the template.
                If PI_GroupNm <> "" Then
                    .Cell("**グループ").Value = "改ページ： " & PI_GroupNm
                End If

                ' The next detail block starts at the top of the new page, and the page count
                ' moves up by one.
                m_xlsOutRowCount = 0
                m_outPageCount += 1
                KaiPage = True

            End If


        End With
    End Function
#End Region


End Class
