' Lays out one delivery slip on the XlsxReport1 template. PrintDenpyo takes the detail rows of one
' data number from MDL_DL11_Main.m_dtMeisai and sums amounts, tax, counts and weights. It then
' fills one three-column block per detail line, starting a new page through MakeNewPage whenever
' the sheet's per-page line limit is reached. Lines with a KAZEI_CD are passed to
' AddToTotalByZeirit, which builds m_TotalByZeirit; after the details, that collection drives
' per-rate amount and tax lines when the print conditions ask for them. Form state is shared:
' m_nowDocNm must name the target sheet before the call, m_TotalByZeirit is cleared at the start,
' and m_WRUploadKin and m_WRUploadKaiNm are left holding the slip total and the company name.
Imports AdvanceSoftware.VBReport

Partial Public Class DeliveryDocumentForm

    Inherits FRM_COM01_001

    '************************************************************************************************
    '* 機能：納品書を印字する
    '*
    '* 戻値：0- 成功、-255 -失敗
    '*
    '* 備考：
    '************************************************************************************************
    Private Function PrintDenpyo(ByVal PI_DataNo As Integer) As Integer

        ' Stays empty unless an exception is caught; the Finally block treats a non-empty value as
        ' the signal to show the error box.
        Dim wMsg As String = ""

        ' Starts at the failure value and is reset to 0 only after the whole With block has run,
        ' so any exception leaves -255 for the caller.
        Dim iMeisaiCnt As Integer = -255
        Dim drMeisai As DataRow
        ' Count of line slots used so far, 1-based and running across all pages; the current page
        ' is full when it equals iMaxMeisai * iPage + 1.
        Dim iMeisaiListCnt As Integer
        ' Column offset of the current line block on the page; each line is three columns wide, so
        ' it steps 0, 3, 6 ... and goes back to 0 on a new page.
        Dim iCol As Integer
        Dim iPage As Integer
        Dim iMaxMeisai As Integer
        ' Running totals over all rows: dKinAll is the grand total, dSubKinAll the ZEIOFF amounts,
        ' dIsuAll and dJurAll the counts and weights, dZeiKinAll the IKKATUZEI tax.
        Dim dKinAll As Decimal
        Dim dSubKinAll As Decimal
        Dim dIsuAll As Decimal
        Dim dJurAll As Decimal
        Dim dZeiKinAll As Decimal

        Try

            ' The per-rate totals live on the form, so they are cleared here to keep groups from a
            ' previously printed slip out of this one.
            Me.m_TotalByZeirit.Clear()

            With XlsxReport1

                ' Rows come in ascending LINE_NO order, so page breaks follow line numbers, and
                ' rows at or above FK01.gunyTAX_LAST_LINE_NO come after all ordinary lines.
                Dim drsMeisai As DataRow() = MDL_DL11_Main.m_dtMeisai.Select("DATA_NO =" & PI_DataNo, "LINE_NO ASC")

                ' Page capacity depends on the sheet named by m_nowDocNm; any sheet name not
                ' listed falls through to C_DSN_MEISAI_CNT.
                Select Case Me.m_nowDocNm
                    Case C_XLS_SHEET_NM_NOUHIN_2
                        iMaxMeisai = 6 ' 納品書二連控えの場合
                    Case C_XLS_SHEET_NM_JYURYO_2
                        iMaxMeisai = 6 ' 納品書二連受領の場合
                    Case C_XLS_SHEET_NM_NOUHIN_3
                        iMaxMeisai = 3 ' 納品書三連の場合
                    Case Else
                        iMaxMeisai = C_DSN_MEISAI_CNT   ' 納品書の場合
                End Select

                iCol = 0
                iPage = 1

                ' The first page is opened from the first row, so an empty selection throws here;
                ' the Catch turns that into the error box and a -255 return.
                Call MakeNewPage(iPage, drsMeisai(0))

                dKinAll = 0
                dSubKinAll = 0
                dIsuAll = 0
                dJurAll = 0
                dZeiKinAll = 0
                drMeisai = Nothing

                For Each drMeisai In drsMeisai
                    ' The tax flag is read from the first row for every row. When it is 2,
                    ' IKKATUZEI is left out of the grand total; otherwise it is added. For
                    ' example, KIN 1,000 and IKKATUZEI 100 add 1,000 under flag 2 and 1,100
                    ' otherwise.
                    If CInt(drsMeisai(0).Item("TAX_PROC_FL")) = 2 Then
                        dKinAll += CDec(drMeisai.Item("KIN"))
                    Else
                        dKinAll += CDec(drMeisai.Item("KIN")) + CDec(drMeisai.Item("IKKATUZEI"))
                    End If
                    ' ZEIOFF and IKKATUZEI are summed for every row, whatever its DENKU_CD or
                    ' CUT_KBN.
                    dSubKinAll += CDec(drMeisai.Item("ZEIOFF"))
                    dZeiKinAll += CDec(drMeisai.Item("IKKATUZEI"))
                    '運賃、乾燥剤を除いた重量をカウントする
                    Select Case CStr(drMeisai.Item("DENKU_CD")).Trim
                        ' These four trimmed codes add nothing to the count and weight totals.
                        Case "512", "522", "511", "521"
                        Case Else
                            ' Rows with CUT_KBN 2 are also kept out of the count and weight
                            ' totals.
                            If CInt(drMeisai.Item("CUT_KBN")) <> 2 Then
                                dIsuAll += CDec(drMeisai.Item("INSU"))
                                dJurAll += CDec(drMeisai.Item("JUR"))
                            End If
                    End Select
                Next

                ' iPage is still 1 here, so the billed amount goes into the header cell right
                ' after the first page is opened, using the totals computed above.
                If iPage = 1 Then
                    .Cell("**請求書鑑請求額", 0, 0).Attr.Format = "#,##0"
                    .Cell("**請求書鑑請求額", 0, 0).Value = dKinAll
                End If

                ' Slot counter for the layout loop; it is incremented once at the end of every
                ' pass.
                iMeisaiListCnt = 1

                ' Cleared before layout and filled only after all pages are laid out, so an
                ' exception midway leaves them at 0 and empty.
                m_WRUploadKin = 0
                m_WRUploadKaiNm = ""

                For iRow As Integer = 0 To drsMeisai.Length - 1

                    drMeisai = drsMeisai(iRow)

                    ' The first row already has page 1 and column 0 from the MakeNewPage call
                    ' above, so it skips the advance.
                    If iRow <> 0 Then
                        '2行目以降の場合、2行の空白行を挿入
                        If iMeisaiListCnt = (iMaxMeisai * iPage) + 1 AndAlso CInt(drMeisai.Item("LINE_NO")) < FK01.gunyTAX_LAST_LINE_NO Then

                            ' 次頁へ
                            iPage = iPage + 1

                            ' With iMaxMeisai 6, rows 1 to 6 fill columns 0 to 15 on page 1; when
                            ' the seventh arrives the counter is 7 = 6 * 1 + 1, so page 2 starts
                            ' and that row returns to column 0. Rows at or past
                            ' FK01.gunyTAX_LAST_LINE_NO never trigger a break.
                            Call MakeNewPage(iPage, drMeisai)

                            iCol = 0
                        Else
                            ' Otherwise the row takes the next three-column block on the same
                            ' page.
                            iCol = iCol + 3
                        End If
                    End If

                    ' Rows at or past FK01.gunyTAX_LAST_LINE_NO print nothing. The counter and
                    ' column are stepped back here, which cancels the advance above and the
                    ' increment at the end of the pass, so the next printed line reuses this slot.
                    If CInt(drMeisai.Item("LINE_NO")) >= FK01.gunyTAX_LAST_LINE_NO Then
                        iMeisaiListCnt = iMeisaiListCnt - 1
                        iCol = iCol - 3
                    Else
                        ' With SUNPOU_INJI_FL 0, KIKAKU is part of the product name and the size
                        ' is built from the four dimensions. Otherwise only the first name line is
                        ' printed and KIKAKU moves into the size cell.
                        If CInt(drMeisai.Item("SUNPOU_INJI_FL")) = 0 Then
                            ' A non-blank OUTHIN_NM1 replaces HIN_NM1 and KIKAKU as the printed
                            ' name. The joined name and its two parts go to separate template
                            ' cells, so a template may use either form.
                            If CStr(drMeisai.Item("OUTHIN_NM1")).Trim = "" Then
                                .Cell("**品名", 0, iCol).Value = CStr(drMeisai.Item("HIN_NM1")) & CStr(drMeisai.Item("KIKAKU"))
                                .Cell("**品名１", 0, iCol).Value = CStr(drMeisai.Item("HIN_NM1"))
                                .Cell("**品名２", 0, iCol).Value = CStr(drMeisai.Item("KIKAKU"))
                            Else
                                .Cell("**品名", 0, iCol).Value = CStr(drMeisai.Item("OUTHIN_NM1")) & CStr(drMeisai.Item("OUTHIN_NM2"))
                                .Cell("**品名１", 0, iCol).Value = CStr(drMeisai.Item("OUTHIN_NM1"))
                                .Cell("**品名２", 0, iCol).Value = CStr(drMeisai.Item("OUTHIN_NM2"))
                            End If
                        Else
                            If CStr(drMeisai.Item("OUTHIN_NM1")).Trim = "" Then
                                .Cell("**品名", 0, iCol).Value = CStr(drMeisai.Item("HIN_NM1"))
                                .Cell("**品名１", 0, iCol).Value = CStr(drMeisai.Item("HIN_NM1"))
                            Else
                                .Cell("**品名", 0, iCol).Value = CStr(drMeisai.Item("OUTHIN_NM1"))
                                .Cell("**品名１", 0, iCol).Value = CStr(drMeisai.Item("OUTHIN_NM1"))
                            End If
                        End If

                        Dim sSunpou As String = ""

                        ' Each non-zero dimension is formatted to two places, stripped of trailing
                        ' zeros and then of a bare decimal point, and followed by its unit. For
                        ' example, text "12.50" becomes "12.5" and "3.00" becomes "3".
                        If CInt(drMeisai.Item("SUNPOU_INJI_FL")) = 0 Then
                            ' Four elements, indexes 0 to 3; the DataRow values are converted
                            ' implicitly on assignment.
                            Dim sunpou(3) As Decimal
                            sunpou(0) = drMeisai.Item("SUNPOU_1")
                            sunpou(1) = drMeisai.Item("SUNPOU_2")
                            sunpou(2) = drMeisai.Item("SUNPOU_3")
                            sunpou(3) = drMeisai.Item("SUNPOU_4")

                            If sunpou(0) <> 0 Then
                                sSunpou += Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(sunpou(0)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                sSunpou += CStr(drMeisai.Item("SUNPOU_1_TANI"))
                            End If

                            ' For dimensions 2 to 4, " x " is prepended only when earlier text
                            ' exists, and a zero dimension adds nothing. Dimensions 0, 5, 0, 2
                            ' therefore give "5<unit> x 2<unit>" with no stray separator.
                            If sSunpou <> "" Then
                                If sunpou(1) <> 0 Then
                                    sSunpou = sSunpou + " x " + Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(sunpou(1)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                    sSunpou += CStr(drMeisai.Item("SUNPOU_2_TANI"))
                                End If
                            Else
                                If sunpou(1) <> 0 Then
                                    sSunpou += Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(sunpou(1)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                    sSunpou += CStr(drMeisai.Item("SUNPOU_2_TANI"))
                                End If
                            End If
                            If sSunpou <> "" Then
                                If sunpou(2) <> 0 Then
                                    sSunpou = sSunpou + " x " + Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(sunpou(2)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                    sSunpou += CStr(drMeisai.Item("SUNPOU_3_TANI"))
                                End If
                            Else
                                If sunpou(2) <> 0 Then
                                    sSunpou += Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(sunpou(2)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                    sSunpou += CStr(drMeisai.Item("SUNPOU_3_TANI"))
                                End If
                            End If

                            If sSunpou <> "" Then
                                If sunpou(3) <> 0 Then
                                    sSunpou = sSunpou + " x " + Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(sunpou(3)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                    sSunpou += CStr(drMeisai.Item("SUNPOU_4_TANI"))
                                End If
                            Else
                                If sunpou(3) <> 0 Then
                                    sSunpou += Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(sunpou(3)), 2)).TrimEnd("0"c).TrimEnd("."c)
                                    sSunpou += CStr(drMeisai.Item("SUNPOU_4_TANI"))
                                End If
                            End If

                            .Cell("**寸法", 0, iCol).Value = sSunpou
                        Else
                            '品名寸法なり
                            If CStr(drMeisai.Item("KIKAKU")).Trim = "" Then
                            Else
                                ' Only a non-blank KIKAKU is used, trimmed, as the start of the
                                ' size text.
                                sSunpou += CStr(drMeisai.Item("KIKAKU")).Trim
                            End If

                            ' In this mode only the fourth dimension is appended. For example,
                            ' KIKAKU "A-1" with SUNPOU_4 text 2.50 and unit "m" gives "A-1 x
                            ' 2.5m"; with a blank KIKAKU the separator is left out.
                            If CDec(drMeisai.Item("SUNPOU_4")) <> 0 Then

                                If sSunpou <> "" Then
                                    sSunpou += " x "
                                End If

                                sSunpou += Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(Str(CStr(drMeisai.Item("SUNPOU_4"))), 2)).TrimEnd("0"c).TrimEnd("."c)
                                sSunpou += CStr(drMeisai.Item("SUNPOU_4_TANI"))

                            End If
                            .Cell("**寸法", 0, iCol).Value = sSunpou
                        End If

                        ' The DENKU_RM remark is printed only for these four codes, the same set
                        ' kept out of the count and weight totals; this comparison is done on the
                        ' untrimmed code.
                        If CStr(drMeisai.Item("DENKU_CD")) = "512" _
                            Or CStr(drMeisai.Item("DENKU_CD")) = "522" _
                            Or CStr(drMeisai.Item("DENKU_CD")) = "511" _
                            Or CStr(drMeisai.Item("DENKU_CD")) = "521" Then

                            .Cell("**伝区", 0, iCol).Value = CStr(drMeisai.Item("DENKU_RM"))

                        End If

                        ' Category label per line: 511 and 521 print as returns, 512 as a
                        ' discount, and 590 as a description line. Every other code, 522 included,
                        ' prints as a sale.
                        Select Case CStr(drMeisai.Item("DENKU_CD"))
                            Case "511", "521"
                                .Cell("**区分名", 0, iCol).Value = "返品"
                            Case "512"
                                .Cell("**区分名", 0, iCol).Value = "値引"
                            Case "590"
                                .Cell("**区分名", 0, iCol).Value = "摘要"
                            Case Else
                                .Cell("**区分名", 0, iCol).Value = "売上"
                        End Select

                        ' Description lines (590) get no unit, price type, quantity, weight, price
                        ' or amount, and never reach AddToTotalByZeirit.
                        If CStr(drMeisai.Item("DENKU_CD")) <> "590" Then
                            .Cell("**単位", 0, iCol).Value = CStr(drMeisai.Item("SUR_TANI_NM"))

                            If CStr(drMeisai.Item("TANKA_KBN")) = "P" Then
                                .Cell("**単価区分", 0, iCol).Value = "P"
                            ElseIf CStr(drMeisai.Item("TANKA_KBN")) = "K" Then
                                .Cell("**単価区分", 0, iCol).Value = "K"
                            Else
                                .Cell("**単価区分", 0, iCol).Value = ""
                            End If

                            If CDec(drMeisai.Item("INSU")) <> 0 Then
                                Select Case MDL_DL11_Main.m_Joken.SurInjiDecZero
                                    Case DeliveryNoteQueries.enmInjiDecimalZero.Zero
                                        .Cell("**員数", 0, iCol).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(drMeisai.Item("INSU").ToString, FK01.gKetaSUR_SYOSU_DISP))
                                    Case DeliveryNoteQueries.enmInjiDecimalZero.Space
                                        .Cell("**員数", 0, iCol).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(drMeisai.Item("INSU").ToString, FK01.gKetaSUR_SYOSU_DISP))
                                    Case Else
                                        ' With no decimal places the trim is skipped, because
                                        ' TrimEnd on "100" would strip integer zeros and leave
                                        ' "1".
                                        If FK01.gKetaSUR_SYOSU_DISP = 0 Then
                                            .Cell("**員数", 0, iCol).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(drMeisai.Item("INSU").ToString, FK01.gKetaSUR_SYOSU_DISP))
                                        Else
                                            .Cell("**員数", 0, iCol).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(drMeisai.Item("INSU").ToString, FK01.gKetaSUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                                        End If
                                End Select
                            End If

                            ' Weight follows the same three-way rule, driven by JurInjiDecZero and
                            ' FK01.gKetaJUR_SYOSU_DISP.
                            If CDec(drMeisai.Item("JUR")) <> 0 Then
                                Select Case MDL_DL11_Main.m_Joken.JurInjiDecZero
                                    Case DeliveryNoteQueries.enmInjiDecimalZero.Zero
                                        .Cell("**重量", 0, iCol).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(drMeisai.Item("JUR").ToString, FK01.gKetaJUR_SYOSU_DISP))
                                    Case DeliveryNoteQueries.enmInjiDecimalZero.Space
                                        .Cell("**重量", 0, iCol).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(drMeisai.Item("JUR").ToString, FK01.gKetaJUR_SYOSU_DISP))
                                    Case Else
                                        If FK01.gKetaJUR_SYOSU_DISP = 0 Then
                                            .Cell("**重量", 0, iCol).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(drMeisai.Item("JUR").ToString, FK01.gKetaJUR_SYOSU_DISP))
                                        Else
                                            .Cell("**重量", 0, iCol).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(drMeisai.Item("JUR").ToString, FK01.gKetaJUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                                        End If
                                End Select
                            End If

                            ' Unit price and amount appear only when printKin is set. The per-rate
                            ' accumulation below runs either way.
                            If MDL_DL11_Main.m_Joken.printKin Then
                                ' Unit price uses the same three-way rule, with TankaInjiDecZero
                                ' and FK01.gKetaTANKA_SYOSU_DISP.
                                If CDec(drMeisai.Item("TANKA")) <> 0 Then
                                    Select Case MDL_DL11_Main.m_Joken.TankaInjiDecZero
                                        Case DeliveryNoteQueries.enmInjiDecimalZero.Zero
                                            .Cell("**単価", 0, iCol).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(drMeisai.Item("TANKA").ToString, FK01.gKetaTANKA_SYOSU_DISP))
                                        Case DeliveryNoteQueries.enmInjiDecimalZero.Space
                                            .Cell("**単価", 0, iCol).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(drMeisai.Item("TANKA").ToString, FK01.gKetaTANKA_SYOSU_DISP))
                                        Case Else
                                            If FK01.gKetaTANKA_SYOSU_DISP = 0 Then
                                                .Cell("**単価", 0, iCol).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(drMeisai.Item("TANKA").ToString, FK01.gKetaTANKA_SYOSU_DISP))
                                            Else
                                                .Cell("**単価", 0, iCol).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(drMeisai.Item("TANKA").ToString, FK01.gKetaTANKA_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                                            End If
                                    End Select
                                End If

                                If CDec(drMeisai.Item("KIN")) <> 0 Then
                                    ' The raw amount is stored with a #,##0 cell format, so the
                                    ' sheet shows it rounded to whole units with separators, e.g.
                                    ' 12345.6 as 12,346.
                                    .Cell("**金額", 0, iCol).Attr.Format = "#,##0"
                                    .Cell("**金額", 0, iCol).Value = drMeisai.Item("KIN")
                                End If
                            End If

                            ' Every non-590 line with a non-blank KAZEI_CD feeds the per-rate
                            ' totals that are read after the loop.
                            If Trim(CStr(drMeisai.Item("KAZEI_CD"))) <> "" Then
                                Call AddToTotalByZeirit(drMeisai.Item("KAZEI_CD"), drMeisai.Item("KAZEI_RM"), drMeisai.Item("ZEIRIT"), drMeisai.Item("KIN"), drMeisai.Item("ZEIOFF"), drMeisai.Item("ZEI"), drMeisai.Item("IKKATUZEI"))
                            End If

                        End If

                        ' Remarks, lot number and the tax label are written for every printed
                        ' line, description lines included.
                        .Cell("**備考", 0, iCol).Value = drMeisai.Item("BIKOU")
                        .Cell("**LOTNO", 0, iCol).Value = Trim(drMeisai.Item("LOT_NO").ToString)

                        ' The label reads "(<KAZEI_RM> 10%)" for a ZEIRIT of 10, or just
                        ' "(<KAZEI_RM>)" when the rate is 0.
                        If CInt(drMeisai.Item("ZEIRIT")) <> 0 Then
                            .Cell("**明細_課税+税率", 0, iCol).Value = "(" & CStr(drMeisai.Item("KAZEI_RM")) & " " & CInt(drMeisai.Item("ZEIRIT")) & "%)"
                        Else
                            .Cell("**明細_課税+税率", 0, iCol).Value = "(" & CStr(drMeisai.Item("KAZEI_RM")) & ")"
                        End If

                    End If

                    ' Runs for every row; for rows past the tax line limit it restores the counter
                    ' lowered above.
                    iMeisaiListCnt = iMeisaiListCnt + 1

                Next

                ' 金額印字がYの場合
                If MDL_DL11_Main.m_Joken.printKin Then

                    ' Per-rate summary lines are added only when both printKin and injiKubunKisai
                    ' are set.
                    If MDL_DL11_Main.m_Joken.injiKubunKisai = True Then
                        Dim taxTargetLine As Integer = 0

                        ' drMeisai still holds the last row from the loop, so its TAX_PROC_FL
                        ' decides the layout. The three listed modes give each rate an amount line
                        ' and a tax line; any other mode gives only the amount line.
                        Select Case CType(drMeisai.Item("TAX_PROC_FL"), FKDef.genmTaxProcFl)
                            Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenUti, FKDef.genmTaxProcFl.DenMeisaiSoto
                                taxTargetLine = 1
                            Case Else
                                taxTargetLine = 0
                        End Select

                        If m_TotalByZeirit.Count > 0 Then

                            ' One blank slot is left between the details and the summary unless
                            ' the page is full; in that case a new page starts and iCol is set to
                            ' -3, so the first summary advance lands on column 0. For example,
                            ' with iMaxMeisai 6 and four details, slot 5 stays blank, slot 6 takes
                            ' the first summary line, and the next one opens page 2.
                            If iMeisaiListCnt = (iMaxMeisai * iPage) + 1 Then
                                ' 次頁へ
                                iPage = iPage + 1

                                Call MakeNewPage(iPage, drMeisai)

                                iCol = -3
                            Else
                                iCol = iCol + 3
                                iMeisaiListCnt = iMeisaiListCnt + 1
                            End If

                            For i = 0 To m_TotalByZeirit.Count - 1

                                For x As Integer = 0 To taxTargetLine

                                    ' The tax line (x = 1) is skipped for a rate of 0, so a
                                    ' tax-free group prints only its amount line.
                                    If x <> 1 OrElse m_TotalByZeirit(i).ZEIRIT <> 0 Then
                                        ' Summary lines use the same page-break test as the
                                        ' details, so a long summary can spill onto further pages.
                                        If iMeisaiListCnt = (iMaxMeisai * iPage) + 1 Then
                                            ' 次頁へ
                                            iPage = iPage + 1

                                            Call MakeNewPage(iPage, drMeisai)

                                            iCol = 0
                                        Else
                                            iCol = iCol + 3
                                        End If
                                        .Cell("**金額", 0, iCol).Attr.Format = "#,##0"
                                        Dim sSrc As String = ""
                                        ' The group label is TaxableRemark followed by the rate
                                        ' and "%", or the remark alone for a zero rate.
                                        If m_TotalByZeirit(i).ZEIRIT <> 0 Then
                                            sSrc = m_TotalByZeirit(i).TaxableRemark & " " & m_TotalByZeirit(i).ZEIRIT & "%"
                                        Else
                                            sSrc = m_TotalByZeirit(i).TaxableRemark
                                        End If
                                        ' x = 0 writes the group's Amount, labelled as
                                        ' tax-included (税込金額) for DenUti and tax-excluded (税抜金額)
                                        ' for every other mode.
                                        If x = 0 Then

                                            Select Case CType(drMeisai.Item("TAX_PROC_FL"), FKDef.genmTaxProcFl)
                                                Case FKDef.genmTaxProcFl.DenUti
                                                    .Cell("**品名", 0, iCol).Value = "税込金額" & " " & "(" & sSrc & ")"
                                                    .Cell("**金額", 0, iCol).Value = m_TotalByZeirit(i).Amount
                                                Case Else
                                                    .Cell("**品名", 0, iCol).Value = "税抜金額" & " " & "(" & sSrc & ")"
                                                    .Cell("**金額", 0, iCol).Value = m_TotalByZeirit(i).Amount

                                            End Select

                                        Else
                                            ' x = 1 is reached only for the three modes that set
                                            ' taxTargetLine to 1, so these cases cover it: the two
                                            ' external-tax modes print 消費税 and DenUti prints 内消費税,
                                            ' each with the group's Tax.
                                            Select Case CType(drMeisai.Item("TAX_PROC_FL"), FKDef.genmTaxProcFl)
                                                Case FKDef.genmTaxProcFl.DenSoto, FKDef.genmTaxProcFl.DenMeisaiSoto
                                                    .Cell("**品名", 0, iCol).Value = "消費税" & "   (" & sSrc & ")"
                                                    .Cell("**金額", 0, iCol).Value = m_TotalByZeirit(i).Tax
                                                Case FKDef.genmTaxProcFl.DenUti
                                                    .Cell("**品名", 0, iCol).Value = "内消費税" & " " & "(" & sSrc & ")"
                                                    .Cell("**金額", 0, iCol).Value = m_TotalByZeirit(i).Tax
                                            End Select
                                        End If
                                        iMeisaiListCnt = iMeisaiListCnt + 1
                                    End If
                                Next x

                            Next

                        End If
                    End If

                    ' The footer shows the summed ZEIOFF amounts, the tax total and the grand
                    ' total, written after all detail and summary lines.
                    .Cell("**税抜金額", 0, 0).Attr.Format = "#,##0"
                    .Cell("**税抜金額", 0, 0).Value = dSubKinAll
                    ' The tax total is printed only when non-zero. When the first row's flag is 2
                    ' it becomes text in parentheses, e.g. 1234 as "(1,234)", because the grand
                    ' total left this tax out.
                    If dZeiKinAll <> 0 Then
                        If CInt(drsMeisai(0).Item("TAX_PROC_FL")) = 2 Then
                            .Cell("**消費税", 0, 0).Value = "(" & (dZeiKinAll.ToString("#,##0") & ")")
                        Else
                            .Cell("**消費税", 0, 0).Attr.Format = "#,##0"
                            .Cell("**消費税", 0, 0).Value = dZeiKinAll
                        End If
                    End If
                    .Cell("**合計金額", 0, 0).Attr.Format = "#,##0"
                    .Cell("**合計金額", 0, 0).Value = dKinAll
                End If

                ' Set whether or not amounts are printed; the company name comes from the first
                ' row.
                m_WRUploadKin = dKinAll
                m_WRUploadKaiNm = CStr(drsMeisai(0).Item("JISYA_KAISYA_NM")).Trim

                ' Count and weight totals use the same formatter choice as the per-line cells and
                ' stay blank when zero.
                If dIsuAll <> 0 Then
                    Select Case MDL_DL11_Main.m_Joken.SurInjiDecZero
                        Case DeliveryNoteQueries.enmInjiDecimalZero.Zero
                            .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dIsuAll.ToString, FK01.gKetaSUR_SYOSU_DISP))
                        Case DeliveryNoteQueries.enmInjiDecimalZero.Space
                            .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(dIsuAll.ToString, FK01.gKetaSUR_SYOSU_DISP))
                        Case Else
                            If FK01.gKetaSUR_SYOSU_DISP = 0 Then
                                .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dIsuAll.ToString, FK01.gKetaSUR_SYOSU_DISP))
                            Else
                                .Cell("**員数計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dIsuAll.ToString, FK01.gKetaSUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                            End If
                    End Select
                End If

                If dJurAll <> 0 Then
                    Select Case MDL_DL11_Main.m_Joken.JurInjiDecZero
                        Case DeliveryNoteQueries.enmInjiDecimalZero.Zero
                            .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dJurAll.ToString, FK01.gKetaJUR_SYOSU_DISP))
                        Case DeliveryNoteQueries.enmInjiDecimalZero.Space
                            .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit(dJurAll.ToString, FK01.gKetaJUR_SYOSU_DISP))
                        Case Else
                            If FK01.gKetaJUR_SYOSU_DISP = 0 Then
                                .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dJurAll.ToString, FK01.gKetaJUR_SYOSU_DISP))
                            Else
                                .Cell("**重量計", 0, 0).Value = Com06.ToCurrency(Com06.ToEffectiveDigit_Zero(dJurAll.ToString, FK01.gKetaJUR_SYOSU_DISP)).TrimEnd("0"c).TrimEnd("."c)
                            End If
                    End Select
                End If

                ' Ends the current report page once all cells are filled.
                .Page.End()

            End With

            ' Reached only when every step above ran without an exception.
            iMeisaiCnt = 0

        Catch ex As Exception

            ' The trace is created inside this method, so frame 0 gives PrintDenpyo's class and
            ' name, which are joined to the exception text.
            Dim stackTrace As New StackTrace() ' スタックトレースの開始

            Dim stackFrame As StackFrame = stackTrace.GetFrame(0)
            wMsg = ex.Message & vbCrLf _
                & vbCrLf _
                & stackFrame.GetMethod().ReflectedType.ToString() & vbCrLf _
                & stackFrame.GetMethod().Name


        Finally
            ' Shown in Finally only when an error message was built, titled with
            ' C_XLS_SHEET_NM_NOUHIN; the caller still receives -255.
            If wMsg <> "" Then
                MessageBox.Show(wMsg, C_XLS_SHEET_NM_NOUHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return iMeisaiCnt

    End Function

End Class
