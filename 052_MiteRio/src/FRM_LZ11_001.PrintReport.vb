' Builds the product stock list report as an Excel workbook through the XlsxReport1 component, and
' loads and saves this form's report options in the program's ini file. PrintData walks the
' grouped stock rows and writes one detail block per row. It calls KaiPage to start new pages with
' the header cells repeated, PrintKeisen to draw borders around each block, and PrintTotalLine for
' group and grand totals. These methods share the output-row counter m_xlsOutRowCount and the page
' counter m_outPageCount, so a block must be bordered before the counter advances past it. ReadIni
' and WriteIni round-trip the layout choice and option flags, and the event handlers keep the
' range fields and the lot option consistent.
Partial Public Class FRM_LZ11_001
    Inherits FRM_COM01_001

    '**********************************（帳票固有領域）**********************************

    Public Structure typTotal
        ''' <summary>
        ''' Running sums of quantity, weight and amount. A variable set to Nothing starts with all
        ''' three at zero.
        ''' </summary>
        Dim Sur As Decimal
        Dim Jur As Decimal
        Dim Zeioff As Decimal
        ''' <summary>
        ''' Clears the sums so the same variable can collect the next group's total.
        ''' </summary>
        Public Sub Initialize()
            Me.Sur = 0
            Me.Jur = 0
            Me.Zeioff = 0
        End Sub
    End Structure

    Private Enum MyMode As Integer
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum

    ''' <summary>
    ''' Column positions of the list in display order. ListEnd equals the number of members before
    ''' it (15), so it can serve as the column count.
    ''' </summary>
    Private Enum enmCol As Integer
        HinCd = 0
        HinRm
        LotNo
        LotRenban
        LotInYmd
        TanaHou
        SurKanriKbn
        Tanka
        Sunpou_1
        Sunpou_2
        Sunpou_3
        Sunpou_4
        Sur
        Jur
        Zeioff
        ListEnd
    End Enum
    '**********************************************************************************

#Region "プリントデータを出力する"
    '''=========================================================================
    '''<summary>プリントデータを出力する</summary>
    '''<param name="PI_ForExcel">(INP)Excel用データ取込か？(True:Excel取込, False:ACCESS取込)</param>
    '''<returns>0:継続、0以外:中止</returns>
    '''=========================================================================
    Private Function PrintData(ByVal PI_ForExcel As Boolean) As Integer
        ' The error or cancel text. When it is non-empty the Finally block shows it, so it stays
        ' empty on a normal run and on an exit forced by PrintKeisen, which shows its own message.
        Dim LW_Msg As String = ""
        Dim LW_Ckm_RowNo As Integer
        ' Stays -255 unless the whole loop finishes and the report is closed, so errors and
        ' cancellation both return non-zero.
        Dim LW_RtnSts As Integer = -255
        Dim LW_GroupCd As String = ""
        Dim LW_Max As Integer

        ' Filled by GetZaikoGroup with the detail rows of the current group.
        Dim LW_rows() As DataRow = {}
        Dim LW_Total As typTotal = Nothing
        ' LW_Total is cleared after each group when a page-break option is set, while
        ' LW_GrandTotal keeps adding for the whole run.
        Dim LW_GrandTotal As typTotal = Nothing
        Dim j As Integer
        ' Set for every group after the first and passed to KaiPage by that group's first row, so
        ' each later group starts on a fresh page.
        Dim LW_KaiPageSign As Boolean = False

        ' Tags of the numeric cells whose font, size and alignment are set again on every detail
        ' row.
        Dim Ary_TateCheck() As String = {"**寸法１",
                "**寸法２",
                "**寸法３",
                "**長さ",
                "**単価",
                "**員数",
                "**重量",
                "**金額"}

        Try
            m_frmSyori.SetBarValue(m_ds.Tables.Count - 1, 0, 0)
            ' Opens the report template file found in the shared template directory.
            Me.XlsxReport1.FileName = FK01.gstrXlsDirNm & "\\FkHb_ListFmtLZ11_商品在庫一覧表.xlsx"
            Me.XlsxReport1.Report.Start(CType(0, AdvanceSoftware.VBReport.ReportMode), "商品在庫一覧表")
            Me.XlsxReport1.Report.File()
            ' Starts output on the design sheet. Page.Repeat is called again after each Page.Next
            ' in KaiPage, so every page carries the same layout rows.
            Me.XlsxReport1.Page.Start(Me.m_Design_SheetNm, "1")
            Me.XlsxReport1.Page.Repeat(1, m_Design_PageRow)

            m_xlsOutRowCount = 0
            m_outPageCount = 0
            ' Without a grouping dataset LW_Max is 0, so the loop runs once and GetZaikoGroup
            ' supplies every row as a single group.
            If Me.m_dsGroup Is Nothing Then
                LW_Max = 0
            Else
                LW_Max = Me.m_dsGroup.Tables(0).Rows.Count - 1
            End If
            '-----------各ｸﾞﾙｰﾌﾟ処理(START)-----------
            For LW_GroupNo As Integer = 0 To LW_Max
                GetZaikoGroup(LW_GroupNo, LW_rows)
                If LW_GroupNo <> 0 Then
                    LW_KaiPageSign = True
                End If
                '-----------各明細処理(START)-----------
                If 0 <> LW_rows.Length Then
                    If Me.m_dsGroup Is Nothing Then
                        LW_GroupCd = ""
                    Else
                        LW_GroupCd = ""
                        ' Joins the grouping key from every even column index from 2 upward,
                        ' trimmed and separated by "_". For example, columns 0 to 5 holding
                        ' "x","y","01","A","07","B" give "01_07".
                        For LW_Col As Integer = 0 To Me.m_dsGroup.Tables(0).Columns.Count - 1
                            If LW_Col > 1 AndAlso LW_Col Mod 2 = 0 Then     '(CDとRM)ペア単位
                                If LW_GroupCd = "" Then
                                    LW_GroupCd &= CStr(Me.m_dsGroup.Tables(0).Rows(LW_GroupNo).Item(LW_Col)).Trim
                                Else
                                    LW_GroupCd &= "_" & CStr(Me.m_dsGroup.Tables(0).Rows(LW_GroupNo).Item(LW_Col)).Trim
                                End If
                            End If
                        Next
                    End If

                    ' The first page's header is written here only once, when the first non-empty
                    ' group arrives. Later pages get their header from KaiPage.
                    If m_outPageCount = 0 Then
                        m_outPageCount = 1
                        With Me.XlsxReport1
                            .Cell("**処理会社", 0, 0).Value = "会社：" & gstrKaiRyk
                            .Cell("**条件", 0, 0).Value = m_prtJoken.ToString()
                            .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                            .Cell("**基準日", 0, 0).Value = "在庫基準日" & Com06_DayFmt(m_Joken.KijunYmd) & "時点"
                            If Me.m_dsGroup Is Nothing Then
                                LW_GroupCd = ""
                                .Cell("**グループ", 0, 0).Value = ""
                            Else
                                If LW_GroupCd <> "" Then
                                    .Cell("**グループ", 0, 0).Value = "改ページ： " & LW_GroupCd
                                End If
                            End If
                        End With
                    End If
                    For LW_row As Integer = 0 To LW_rows.Length - 1
                        ' Breaks the page before writing when a group boundary is flagged or the
                        ' block would not fit. The flag is cleared straight after, so only the
                        ' group's first row can force a break.
                        KaiPage(LW_GroupCd, LW_KaiPageSign)
                        LW_KaiPageSign = False

                        ' The row offset of the current block inside the repeated page area. Every
                        ' cell below is addressed relative to it.
                        LW_Ckm_RowNo = m_xlsOutRowCount
                        With Me.XlsxReport1
                            .Cell("**寸法１", 0, LW_Ckm_RowNo).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                            .Cell("**寸法２", 0, LW_Ckm_RowNo).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                            .Cell("**寸法３", 0, LW_Ckm_RowNo).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                            .Cell("**長さ", 0, LW_Ckm_RowNo).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                            .Cell("**単価", 0, LW_Ckm_RowNo).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                            .Cell("**員数", 0, LW_Ckm_RowNo).Attr.Format = FK01.gstrFmtSurSyosuDisp
                            .Cell("**重量", 0, LW_Ckm_RowNo).Attr.Format = FK01.gstrFmtJurSyosuDisp
                            .Cell("**金額", 0, LW_Ckm_RowNo).Attr.Format = "#,##0"

                            '数値項目の書式をセット
                            Dim AttrFontPoint As Integer = 14
                            For j = 0 To Ary_TateCheck.Length - 1
                                .Cell(Ary_TateCheck(j), 0, LW_Ckm_RowNo).Attr.FontPoint = AttrFontPoint
                                .Cell(Ary_TateCheck(j), 0, LW_Ckm_RowNo).Attr.FontName = "ＭＳ Ｐゴシック"
                                .Cell(Ary_TateCheck(j), 0, LW_Ckm_RowNo).Attr.HorizontalAlignment = CType(23, AdvanceSoftware.VBReport.HorizontalAlignment)
                            Next

                            .Cell("**商品コード", 0, LW_Ckm_RowNo).Value = CStr(LW_rows(LW_row).Item("HIN_CD")).Trim
                            .Cell("**商品略名", 0, LW_Ckm_RowNo).Value = CStr(LW_rows(LW_row).Item("HIN_RM")).Trim
                            .Cell("**単価区分", 0, LW_Ckm_RowNo).Value = LW_rows(LW_row).Item("SUR_KANRI_KBN")

                            '寸法表示あり
                            If m_Joken.Tyohyo <> 0 Then
                                .Cell("**寸法１", 0, LW_Ckm_RowNo).Value = LW_rows(LW_row).Item("SUNPOU_1")
                                .Cell("**寸法２", 0, LW_Ckm_RowNo).Value = LW_rows(LW_row).Item("SUNPOU_2")
                                .Cell("**寸法３", 0, LW_Ckm_RowNo).Value = LW_rows(LW_row).Item("SUNPOU_3")
                                .Cell("**長さ", 0, LW_Ckm_RowNo).Value = LW_rows(LW_row).Item("SUNPOU_4")
                            End If
                            .Cell("**員数", 0, LW_Ckm_RowNo).Value = LW_rows(LW_row).Item("SUR")
                            .Cell("**重量", 0, LW_Ckm_RowNo).Value = LW_rows(LW_row).Item("JUR")
                            .Cell("**金額", 0, LW_Ckm_RowNo).Value = LW_rows(LW_row).Item("ZEIOFF")

                            ' The product and product-dimension layouts show the valuation method.
                            ' The lot layout instead shows lot number, serial and receipt date.
                            If m_Joken.Tyohyo = TyohyoSyu.Hin _
                            Or m_Joken.Tyohyo = TyohyoSyu.Sunpou Then
                                '品名・寸法印字
                                .Cell("**棚卸評価法", 0, LW_Ckm_RowNo).Value = LW_rows(LW_row).Item("TANA_HOU")

                                Select Case CStr(LW_rows(LW_row).Item("TANA_HOU"))
                                    Case "ﾛｯﾄ原価" _
                                    , "倉庫別移動平均"

                                        ' For lot-cost and per-warehouse moving-average valuation,
                                        ' the unit price is derived as amount divided by quantity,
                                        ' or by weight when the item is not quantity-managed. A
                                        ' zero divisor gives 0. For example, ZEIOFF 1500 over SUR
                                        ' 4 gives 375, rounded to gKetaTANKA_SYOSU_CALC places.
                                        If CStr(LW_rows(LW_row).Item("SUR_KANRI_KBN")) = "員数" Then
                                            .Cell("**単価", 0, LW_Ckm_RowNo).Value = Com07_RoundDecimal(If(CDec(LW_rows(LW_row).Item("SUR")) = 0, 0D, CDec(LW_rows(LW_row).Item("ZEIOFF")) / CDec(LW_rows(LW_row).Item("SUR"))), gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, False)
                                        Else
                                            .Cell("**単価", 0, LW_Ckm_RowNo).Value = Com07_RoundDecimal(If(CDec(LW_rows(LW_row).Item("JUR")) = 0, 0D, CDec(LW_rows(LW_row).Item("ZEIOFF")) / CDec(LW_rows(LW_row).Item("JUR"))), gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, False)
                                        End If
                                    ' Every other valuation method prints the stored unit price,
                                    ' rounded the same way.
                                    Case Else
                                        .Cell("**単価", 0, LW_Ckm_RowNo).Value = Com07_RoundDecimal(CDec(LW_rows(LW_row).Item("TANKA")), gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, False)
                                End Select

                            Else
                                .Cell("**LOTNo", 0, LW_Ckm_RowNo).Value = CStr(LW_rows(LW_row).Item("LOT_NO")).Trim
                                .Cell("**LOT連番", 0, LW_Ckm_RowNo).Value = LW_rows(LW_row).Item("LOT_RENBAN")
                                .Cell("**LOT入庫日", 0, LW_Ckm_RowNo).Value = Com06_DayFmt(CStr(LW_rows(LW_row).Item("LOT_IN_YMD")).Trim)
                                .Cell("**単価", 0, LW_Ckm_RowNo).Value = Com07_RoundDecimal(CDec(LW_rows(LW_row).Item("TANKA")), gKetaTANKA_SYOSU_CALC, Com07_RoundKbn.UpDown, False)
                            End If

                            '集計値をセット
                            LW_Total.Sur += CDec(LW_rows(LW_row).Item("SUR"))
                            LW_Total.Jur += CDec(LW_rows(LW_row).Item("JUR"))
                            LW_Total.Zeioff += CDec(LW_rows(LW_row).Item("ZEIOFF"))
                            LW_GrandTotal.Sur += CDec(LW_rows(LW_row).Item("SUR"))
                            LW_GrandTotal.Jur += CDec(LW_rows(LW_row).Item("JUR"))
                            LW_GrandTotal.Zeioff += CDec(LW_rows(LW_row).Item("ZEIOFF"))

                            ' Draws borders for the block just written. This must happen before
                            ' m_xlsOutRowCount advances, because PrintKeisen locates the block
                            ' from it. A failure leaves the method returning -255.
                            If 0 > PrintKeisen() Then
                                GoTo Prc_Exit
                            End If
                            m_xlsOutRowCount += m_Design_Rows
                        End With
                    Next
                End If

                '---------各グループ集計処理(START)-----------
                If m_Joken.KaiPage_Souko _
                Or m_Joken.KaiPage_Kousyu _
                Or m_Joken.KaiPage_Keijou Then
                    ' Group totals are printed only when at least one page-break option is chosen,
                    ' and the sum is then reset for the next group.
                    PrintTotalLine(LW_Total, LW_GroupCd)
                    LW_Total.Initialize()
                End If
                ' After the last group the grand total is printed with the company short name as
                ' its label.
                If LW_GroupNo = LW_Max Then
                    PrintTotalLine(LW_GrandTotal, gstrKaiRyk)
                End If

                '-----------各グループ集計処理(END)-----------

                m_frmSyori.CountUp(0)
                ' Lets the progress form handle a click on its cancel button before the flag is
                ' checked. Cancelling still runs the Finally block, which closes the report and
                ' shows the message.
                Application.DoEvents()
                If m_frmSyori.CancelClicked Then
                    LW_Msg = "処理を中止しました。"
                    GoTo Prc_Exit
                End If
            Next
            '-----------各グループ処理(END)-----------

            '後処理
            Me.XlsxReport1.Page.End()
            Me.XlsxReport1.Report.End()
            LW_RtnSts = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' The message holds the exception text plus the type and name of the method at frame 0
            ' of a stack trace taken here.
            LW_Msg = ex.Message & vbCrLf & vbCrLf &
                    sf.GetMethod.ReflectedType.ToString() & vbCrLf &
                    sf.GetMethod.Name
        Finally
            Try
                ' Closes the page and the report again so that an early exit still leaves them
                ' ended.
                Me.XlsxReport1.Page.End()
                Me.XlsxReport1.Report.End()
            Catch ex As Exception
                '「start」後の「end」ならば、例外が出るが放棄する。
            End Try
            If LW_Msg <> "" Then
                MessageBox.Show(LW_Msg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

Prc_Exit:
        Return LW_RtnSts

    End Function
#End Region

    '''=========================================================================
    '''<summary>改ページ処理(Excel)</summary>
    '''<param name="PI_GroupNm">(INP)グループ名</param>
    '''<param name="PI_KaiPageFl">(INP)改ページフラグ</param>
    '''<returns>True:改ページあり, False:改ページなし</returns>
    '''=========================================================================
    Private Function KaiPage(ByVal PI_GroupNm As String,
                             ByVal PI_KaiPageFl As Boolean) As Boolean
        Dim rtnSts As Boolean = False
        Dim LW_RowNo As Integer

        ' Converts the block offset into a sheet row. For example, StartRow 5, Rows 2 and PageRow
        ' 40: offset 34 gives row 39, and its last row is 40, which fits. Offset 35 gives row 40,
        ' which reaches PageRow and breaks.
        LW_RowNo = m_xlsOutRowCount + m_Design_StartRow
        With Me.XlsxReport1
            If PI_KaiPageFl _
            Or LW_RowNo >= m_Design_PageRow _
            Or LW_RowNo + (m_Design_Rows - 1) > m_Design_PageRow Then
                ' Starts a new page, repeats the layout, rewrites the header cells and resets the
                ' block offset to 0, so the next block lands at the top.
                .Page.Next(True)
                .Page.Repeat(1, m_Design_PageRow)
                .Cell("**処理会社", 0, 0).Value = "会社：" & gstrKaiRyk
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString()
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                .Cell("**基準日", 0, 0).Value = "在庫基準日" & Com06_DayFmt(m_Joken.KijunYmd) & "時点"
                ' The group caption is written only for a named group. With no group name the cell
                ' keeps whatever the layout gives it.
                If PI_GroupNm <> "" Then
                    .Cell("**グループ", 0, 0).Value = "改ページ： " & PI_GroupNm
                End If

                m_xlsOutRowCount = 0
                m_outPageCount += 1
                rtnSts = True
            End If
        End With
        Return rtnSts
    End Function

    ''' <summary>
    ''' Writes one total block labelled "&lt;name&gt;計" with quantity, weight and amount, breaking
    ''' the page first if the block would not fit. Returns 0 on success and -255 on failure.
    ''' </summary>
    Private Function PrintTotalLine(ByVal PI_typTotal As typTotal,
                                    ByVal PI_GroupNm As String) As Integer
        Dim LW_Msg As String = ""
        Dim LW_RtnSts As Integer = -255
        Dim LW_CkmTop As Integer

        Dim Ary_TateCheck() As String = {"**寸法１",
                "**寸法２",
                "**寸法３",
                "**長さ",
                "**単価",
                "**員数",
                "**重量",
                "**金額"}

        Try
            ' Removes a "改ページ：" prefix if the name carries one, so the label shows the bare group
            ' name.
            PI_GroupNm = PI_GroupNm.Replace("改ページ：", "")
            With Me.XlsxReport1
                '最大表示行を使い切っていれば改ページ
                KaiPage(PI_GroupNm, False)

                LW_CkmTop = m_xlsOutRowCount

                .Cell("**員数", 0, LW_CkmTop).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**重量", 0, LW_CkmTop).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**金額", 0, LW_CkmTop).Attr.Format = "#,##0"

                '数値項目の書式をセット
                Dim AttrFontPoint As Integer = 14
                For j As Integer = 0 To Ary_TateCheck.Length - 1
                    .Cell(Ary_TateCheck(j), 0, LW_CkmTop).Attr.FontPoint = AttrFontPoint
                    .Cell(Ary_TateCheck(j), 0, LW_CkmTop).Attr.FontName = "ＭＳ Ｐゴシック"
                    .Cell(Ary_TateCheck(j), 0, LW_CkmTop).Attr.HorizontalAlignment = CType(23, AdvanceSoftware.VBReport.HorizontalAlignment)
                Next

                .Cell("**商品略名", 0, LW_CkmTop).Value = PI_GroupNm & "計"
                .Cell("**員数", 0, LW_CkmTop).Value = PI_typTotal.Sur
                .Cell("**重量", 0, LW_CkmTop).Value = PI_typTotal.Jur
                .Cell("**金額", 0, LW_CkmTop).Value = PI_typTotal.Zeioff

                ' The sheet row of the total block, used to apply the font style across the
                ' block's columns and to merge columns 2 to 5 of its first row so the label can
                ' span them.
                Dim LW_stRow As Integer = m_Design_StartRow + m_xlsOutRowCount
                .Pos(1, LW_stRow, m_Design_Cols + 1, LW_stRow + m_Design_Rows).Attr.FontStyle = CType(1, AdvanceSoftware.VBReport.FontStyle)
                .Pos(2, LW_stRow, 5, LW_stRow).Attr.MergeCells = True

                If PrintKeisen() < 0 Then GoTo Prc_Exit
                m_xlsOutRowCount += m_Design_Rows
            End With
            LW_RtnSts = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            LW_Msg = ex.Message & vbCrLf & vbCrLf &
                    sf.GetMethod.ReflectedType.ToString() & vbCrLf &
                    sf.GetMethod.Name
        Finally
            If LW_Msg <> "" Then
                MessageBox.Show(LW_Msg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

Prc_Exit:
        Return LW_RtnSts

    End Function

    ''' <summary>
    ''' Draws a border box around the block at the current m_xlsOutRowCount, from column 1 to 1 +
    ''' m_Design_Cols, and returns 0 or -255.
    ''' </summary>
    Private Function PrintKeisen() As Integer
        Dim LW_Msg As String = ""
        Dim LW_RtnSts As Integer = -255

        Dim LW_TOP_Row As Integer
        Dim LW_BOT_Row As Integer
        Dim LW_LEFT_COL As Integer
        Dim LW_RIGHT_COL As Integer

        Try
            With Me.XlsxReport1
                LW_LEFT_COL = 1
                ' The top edge sits one row above the block's first sheet row, and the bottom edge
                ' is m_Design_Rows further down.
                LW_TOP_Row = m_Design_StartRow + m_xlsOutRowCount - 1
                LW_RIGHT_COL = LW_LEFT_COL + m_Design_Cols
                LW_BOT_Row = LW_TOP_Row + m_Design_Rows
                .Pos(LW_LEFT_COL, LW_TOP_Row, LW_RIGHT_COL, LW_BOT_Row).Attr.LineRight(CType(16777216, AdvanceSoftware.VBReport.BorderStyle), CType(1879048200, AdvanceSoftware.VBReport.xlColor))
                .Pos(LW_LEFT_COL, LW_TOP_Row, LW_RIGHT_COL, LW_TOP_Row).Attr.LineTop(CType(16777216, AdvanceSoftware.VBReport.BorderStyle), CType(1879048200, AdvanceSoftware.VBReport.xlColor))
                .Pos(LW_LEFT_COL, LW_BOT_Row, LW_RIGHT_COL, LW_BOT_Row).Attr.LineBottom(CType(16777216, AdvanceSoftware.VBReport.BorderStyle), CType(1879048200, AdvanceSoftware.VBReport.xlColor))
                .Pos(LW_LEFT_COL, LW_TOP_Row, LW_LEFT_COL, LW_BOT_Row).Attr.LineLeft(CType(16777216, AdvanceSoftware.VBReport.BorderStyle), CType(1879048200, AdvanceSoftware.VBReport.xlColor))
                .Pos(LW_RIGHT_COL, LW_TOP_Row, LW_RIGHT_COL, LW_BOT_Row).Attr.LineRight(CType(16777216, AdvanceSoftware.VBReport.BorderStyle), CType(1879048200, AdvanceSoftware.VBReport.xlColor))
            End With
            LW_RtnSts = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            LW_Msg = ex.Message & vbCrLf & vbCrLf &
                    sf.GetMethod.ReflectedType.ToString() & vbCrLf &
                    sf.GetMethod.Name
        Finally
            If LW_Msg <> "" Then
                MessageBox.Show(LW_Msg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

Prc_Exit:
        Return LW_RtnSts

    End Function

    Private Sub XlsxReport1_Error(ByVal sender As Object, ByVal e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        ' Report component errors are passed to the shared handler together with the component.
        Com02_JudgeVBReportError(Me.XlsxReport1, e)
    End Sub

#Region "帳票固有イベント"

    Private Sub txtHinCdFr_Validated(sender As Object, e As System.EventArgs) Handles txtHinCdFr.Validated
        ' Raises the "to" code to match the "from" code when the range would be reversed. Strings
        ' compare by character order, so an empty "to" (less than "A") is also filled in.
        If Me.txtHinCdTo.Text < Me.txtHinCdFr.Text Then
            Me.txtHinCdTo.Text = Me.txtHinCdFr.Text
            Me.lblHinRmTo.Text = Me.lblHinRmFr.Text
        End If
    End Sub

    Private Sub txtKousyuCdFr_Validated(sender As Object, e As System.EventArgs) Handles txtKousyuCdFr.Validated
        If Me.txtKousyuCdTo.Text < Me.txtKousyuCdFr.Text Then
            Me.txtKousyuCdTo.Text = Me.txtKousyuCdFr.Text
            Me.lblHinRmTo.Text = Me.lblHinRmFr.Text
        End If
    End Sub

    Private Sub txtKeijouCdFr_Validated(sender As Object, e As System.EventArgs) Handles txtKeijouCdFr.Validated
        If Me.txtKeijouCdTo.Text < Me.txtKeijouCdFr.Text Then
            Me.txtKeijouCdTo.Text = Me.txtKeijouCdFr.Text
            Me.lblHinRmTo.Text = Me.lblHinRmFr.Text
        End If
    End Sub

#End Region

    '''=========================================================================
    '''<summary>iniファイルの読込</summary>
    '''<returns>0=OK, 0以外=NG</returns>
    '''=========================================================================
    Private Function ReadIni() As Integer
        Dim LW_Msg As String = ""
        Dim LW_Value As String = ""
        Dim LW_RtnSts As Integer = -255

        Try
            '帳票選択
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Tyohyo", LW_Value) = 0 Then
                ' The saved layout number is used as is, except for the lot-management check that
                ' follows.
                m_Joken.Tyohyo = CInt(LW_Value)
                'ロット運用がNOの場合、LOT追加をNOにもどす
                If FK01.gunyLOT_YOUHI = 0 _
                AndAlso m_Joken.Tyohyo <> TyohyoSyu.Hin _
                AndAlso m_Joken.Tyohyo <> TyohyoSyu.Sunpou Then
                    ' Without lot management a saved lot layout is replaced by the product
                    ' layout.
                    m_Joken.Tyohyo = TyohyoSyu.Hin
                End If
            Else
                m_Joken.Tyohyo = TyohyoSyu.Hin
            End If

            'ロットありmは登録ありの場合のLOT付加
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Fukumu", LW_Value) = 0 Then
                If CInt(LW_Value) = 1 Then
                    m_Joken.LotFlFukumu = True
                Else
                    m_Joken.LotFlFukumu = False
                End If
            Else
                m_Joken.LotFlFukumu = False
            End If

            'ロットありの登録なしを除外した商品のみ
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_ZanZero", LW_Value) = 0 Then
                If CInt(LW_Value) = 1 Then
                    m_Joken.Jogai_ZanZero = True
                Else
                    m_Joken.Jogai_ZanZero = False
                End If
            Else
                m_Joken.Jogai_ZanZero = False
            End If

            '保管場所別
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "KaiPage_Souko", LW_Value) = 0 Then
                If CInt(LW_Value) = 1 Then
                    m_Joken.KaiPage_Souko = True
                Else
                    m_Joken.KaiPage_Souko = False
                End If
            Else
                m_Joken.KaiPage_Souko = False
            End If

            '工種別
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "KaiPage_Kousyu", LW_Value) = 0 Then
                If CInt(LW_Value) = 1 Then
                    m_Joken.KaiPage_Kousyu = True
                Else
                    m_Joken.KaiPage_Kousyu = False
                End If
            Else
                m_Joken.KaiPage_Kousyu = False
            End If

            '経費区分別
            If Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "KaiPage_Keijou", LW_Value) = 0 Then
                If CInt(LW_Value) = 1 Then
                    m_Joken.KaiPage_Keijou = True
                Else
                    m_Joken.KaiPage_Keijou = False
                End If
            Else
                m_Joken.KaiPage_Keijou = False
            End If

            LW_RtnSts = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            LW_Msg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString() & vbCrLf &
                     sf.GetMethod.Name
        Finally
            If LW_Msg <> "" Then
                MessageBox.Show(LW_Msg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

Prc_Exit:
        Return LW_RtnSts

    End Function

    '''=========================================================================
    '''<summary>iniファイルの書込</summary>
    '''<returns>0=OK, 0以外=NG</returns>
    '''=========================================================================
    Private Function WriteIni() As Integer
        Dim LW_Msg As String = ""
        Dim LW_RtnSts As Integer = -255

        Try
            '帳票選択
            Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Tyohyo", CStr(Me.cboTyohyo.SelectedIndex))

            'ロットありmは登録ありの場合のLOT付加
            If Me.chkLotFl_Fukumu.Checked = True Then
                Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Fukumu", "1")
            Else
                Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "LotFl_Fukumu", "0")
            End If

            'ロットありの登録なしを除外した商品のみ
            If m_Joken.Jogai_ZanZero = True Then
                Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_ZanZero", "1")
            Else
                Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "Jogai_ZanZero", "0")
            End If

            '保管場所別
            If m_Joken.KaiPage_Souko = True Then
                Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "KaiPage_Souko", "1")
            Else
                Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "KaiPage_Souko", "0")
            End If

            '工種別
            If m_Joken.KaiPage_Kousyu = True Then
                Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "KaiPage_Kousyu", "1")
            Else
                Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "KaiPage_Kousyu", "0")
            End If

            '経費区分別
            If m_Joken.KaiPage_Keijou = True Then
                Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "KaiPage_Keijou", "1")
            Else
                Com05_IniSet(FK01.gstrMyPgIniFullPath, Me.Name, "KaiPage_Keijou", "0")
            End If

            LW_RtnSts = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            LW_Msg = ex.Message & vbCrLf & vbCrLf &
                     sf.GetMethod.ReflectedType.ToString() & vbCrLf &
                     sf.GetMethod.Name
        Finally
            If LW_Msg <> "" Then
                MessageBox.Show(LW_Msg, "商品在庫一覧表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

Prc_Exit:
        Return LW_RtnSts

    End Function

    '''=========================================================================
    '''<summary>
    ''' 帳票選択コンボボックス選択時処理
    ''' </summary>
    '''=========================================================================
    Private Sub cboTyohyo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTyohyo.SelectedIndexChanged

        ' The lot option is offered only for the product and product-dimension layouts, and only
        ' when lot management is required. Otherwise it is unchecked as well as hidden, so a
        ' hidden option cannot stay on. Any other combo text leaves it unchanged.
        Select Case Me.cboTyohyo.Text
            Case "商品別", "商品寸法別"
                If FK01.gunyLOT_YOUHI = FKDef.genmLotYouhi.Need Then
                    Me.lblTitleLotFl.Visible = True
                    Me.chkLotFl_Fukumu.Visible = True
                Else
                    Me.lblTitleLotFl.Visible = False
                    Me.chkLotFl_Fukumu.Checked = False
                    Me.chkLotFl_Fukumu.Visible = False
                End If
            Case "ロット別"
                Me.lblTitleLotFl.Visible = False
                Me.chkLotFl_Fukumu.Checked = False
                Me.chkLotFl_Fukumu.Visible = False
        End Select
    End Sub

End Class
