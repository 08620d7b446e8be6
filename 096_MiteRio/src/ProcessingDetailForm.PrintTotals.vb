' Builds the 加工明細表 workbook from an Excel template through VBReport, writing one line per data row
' and group total lines for the chosen sort keys. PrintDataGokei drives the run: it opens the
' template, writes the header cells and walks the rows of the first table, comparing each row's
' sort keys with the previous row to decide which key columns to print, then hands each row to
' PrintRowGoukei. PrintRowGoukei first asks KaiPageGoukei whether a new page is needed. All of
' them share m_xlsOutRowCount, the row offset within the current page, which is reset to 0 on a
' new page and advanced after each line. PrintRowHyo_Kei writes a total line from _groupTotals at
' that same offset, has PrintRowHyo_Keisen draw its borders from it, and only then advances it.
' Failures return -255; most methods show their own message box, while PrintRowHyo_Kei returns its
' text through PO_ErrMsg.
Imports System.Text
Partial Public Class ProcessingDetailForm
    Inherits FRM_COM01_001

    ' 変数 ====================================

    ' 合計用エリア 備品１、備品２

    ' キー

    ''' <summary>
    ''' 計行セット
    ''' </summary>
    ''' <param name="PI_KeyNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintRowHyo_Kei(PI_KeyNo As Integer, ByRef PO_ErrMsg As String) As Integer

        ' -255 is the failure result. It becomes 0 only on the skip paths or after the whole total
        ' line is written, so an exception or a border failure leaves it negative.
        Dim retInt As Integer = -255
        Dim cd As ProcessingReportData.CellDef
        Dim xlWk As Integer     'Excelの項目座標（横）
        Dim ylWk As Integer     'Excelの項目座標（縦）

        Try
            PO_ErrMsg = ""

            ' Key 0 is skipped only when its GokeiOn switch is off. Higher keys are also skipped
            ' when no column name is set for them. A skipped key returns 0 with no output and no
            ' row advance.
            If PI_KeyNo = 0 Then
                If MDL_LZ65_Main.m_curJoken.GokeiOn(PI_KeyNo) = False Then retInt = 0 : Exit Try
            Else
                If MDL_LZ65_Main.m_curJoken.GokeiOn(PI_KeyNo) = False Or (MDL_LZ65_Main.m_curJoken.ColNm_Key(PI_KeyNo) = "") Then
                    retInt = 0 : Exit Try
                End If
            End If

            With XlsxReport1
                ' Called before m_xlsOutRowCount is read for the cell positions below.
                KaiPageHyo(False, False)
                'セルの印刷
                For cellCnt = 0 To m_cellList.Count - 1
                    cd = m_cellList.Item(cellCnt)    'セル設定情報を引き当て

                    '計行に必要な項目以外は飛ばす
                    If (cd.fieldNm <> "INSU" And cd.fieldNm <> "JUR" And cd.fieldNm <> "GENKA" And
                            cd.fieldNm <> "ZAI_INSU" And cd.fieldNm <> "ZAI_JUR" And cd.fieldNm <> "ZAI_GENKA" And
                            cd.fieldNm <> "SEI_INSU" And cd.fieldNm <> "SEI_JUR" And cd.fieldNm <> "SEI_GENKA" And
                            cd.fieldNm <> "SCR_INSU" And cd.fieldNm <> "SCR_JUR" And cd.fieldNm <> "SCR_GENKA") Then
                        ' Twelve field names pass this filter, but the Select below has no Case
                        ' for SCR_INSU, so no value is written for that cell.
                        Continue For
                    End If

                    ' The column comes straight from the cell definition, and the row is the
                    ' definition's offset added to the current output offset. For example, pt.Y 1
                    ' with m_xlsOutRowCount 12 gives 13.
                    xlWk = cd.pt.X
                    ylWk = m_xlsOutRowCount + cd.pt.Y

                    ' Each Case sets distributed alignment, a format chosen by kind (count format
                    ' for 員数, weight format for 重量, #,##0 for 原価) and the matching total for this
                    ' key level from _groupTotals.
                    Select Case cd.fieldNm
                        Case "INSU"
                            .Cell("**項目", xlWk, ylWk).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.DistributedJustify
                            .Cell("**項目", xlWk, ylWk).Attr.Format = FK01.gstrFmtSurSyosuDisp
                            .Cell("**項目", xlWk, ylWk).Value = _groupTotals(PI_KeyNo).Insu
                        Case "JUR"
                            .Cell("**項目", xlWk, ylWk).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.DistributedJustify
                            .Cell("**項目", xlWk, ylWk).Attr.Format = FK01.gstrFmtJurSyosuDisp
                            .Cell("**項目", xlWk, ylWk).Value = _groupTotals(PI_KeyNo).Jur
                        Case "GENKA"
                            .Cell("**項目", xlWk, ylWk).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.DistributedJustify
                            .Cell("**項目", xlWk, ylWk).Attr.Format = "#,##0"
                            .Cell("**項目", xlWk, ylWk).Value = _groupTotals(PI_KeyNo).Genka

                        Case "ZAI_INSU"
                            .Cell("**項目", xlWk, ylWk).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.DistributedJustify
                            .Cell("**項目", xlWk, ylWk).Attr.Format = FK01.gstrFmtSurSyosuDisp
                            .Cell("**項目", xlWk, ylWk).Value = _groupTotals(PI_KeyNo).ZaiInsu
                        Case "ZAI_JUR"
                            .Cell("**項目", xlWk, ylWk).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.DistributedJustify
                            .Cell("**項目", xlWk, ylWk).Attr.Format = FK01.gstrFmtJurSyosuDisp
                            .Cell("**項目", xlWk, ylWk).Value = _groupTotals(PI_KeyNo).ZaiJur
                        Case "ZAI_GENKA"
                            .Cell("**項目", xlWk, ylWk).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.DistributedJustify
                            .Cell("**項目", xlWk, ylWk).Attr.Format = "#,##0"
                            .Cell("**項目", xlWk, ylWk).Value = _groupTotals(PI_KeyNo).ZaiGenka

                        '製品
                        Case "SEI_INSU"
                            .Cell("**項目", xlWk, ylWk).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.DistributedJustify
                            .Cell("**項目", xlWk, ylWk).Attr.Format = FK01.gstrFmtSurSyosuDisp
                            .Cell("**項目", xlWk, ylWk).Value = _groupTotals(PI_KeyNo).SeiInsu
                        Case "SEI_JUR"
                            .Cell("**項目", xlWk, ylWk).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.DistributedJustify
                            .Cell("**項目", xlWk, ylWk).Attr.Format = FK01.gstrFmtJurSyosuDisp
                            .Cell("**項目", xlWk, ylWk).Value = _groupTotals(PI_KeyNo).SeiJur
                        Case "SEI_GENKA"
                            .Cell("**項目", xlWk, ylWk).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.DistributedJustify
                            .Cell("**項目", xlWk, ylWk).Attr.Format = "#,##0"
                            .Cell("**項目", xlWk, ylWk).Value = _groupTotals(PI_KeyNo).SeiGenka

                        'ﾊﾞｯｸｺｲﾙ
                            'ﾊﾞｯｸｺｲﾙは重量と原価のみ
                        Case "SCR_JUR"
                            .Cell("**項目", xlWk, ylWk).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.DistributedJustify
                            .Cell("**項目", xlWk, ylWk).Attr.Format = FK01.gstrFmtJurSyosuDisp
                            .Cell("**項目", xlWk, ylWk).Value = _groupTotals(PI_KeyNo).ScrJur
                        Case "SCR_GENKA"
                            .Cell("**項目", xlWk, ylWk).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.DistributedJustify
                            .Cell("**項目", xlWk, ylWk).Attr.Format = "#,##0"
                            .Cell("**項目", xlWk, ylWk).Value = _groupTotals(PI_KeyNo).ScrGenka
                    End Select

                Next
                'キー文字を入れる
                Dim addYpos As Integer
                ' Puts the label on the last line of the total block. For example, DataStartLine
                ' 6, offset 10 and LineCount 2 give row 17, so the label goes in B17.
                addYpos = MDL_LZ65_Main.m_curJoken.DataStartLine + m_xlsOutRowCount + (MDL_LZ65_Main.m_curJoken.LineCount - 1)
                ' The label is indented by one full-width space per key level, so key 2 gets two
                ' leading spaces before its name and " 計".
                .Cell("B" & CStr(addYpos)).Value = New String("　", PI_KeyNo) & m_keyNm(PI_KeyNo) & " 計"
                .Cell("B" & CStr(addYpos) & ":D" & CStr(addYpos)).Attr.MergeCells = True

                ' Bold is applied through Pos at addYpos - 1, from column 1 to one past the
                ' Hyoji_1 count. For a LineCount of 1 or 2, this equals the last line
                ' PrintRowHyo_Keisen computes for the block.
                .Pos(1, addYpos - 1, MDL_LZ65_Main.m_curJoken.Hyoji_1.Count + 1, addYpos - 1).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold

                ' Borders are drawn before the offset is advanced, because PrintRowHyo_Keisen
                ' locates the block from the current m_xlsOutRowCount. If it fails it has already
                ' shown its own message, so PO_ErrMsg stays empty and -255 is returned.
                If PrintRowHyo_Keisen() < 0 Then Exit Try

            End With

            ' Advancing by LineCount moves the next line below the whole one- or two-line total
            ' block.
            m_xlsOutRowCount += MDL_LZ65_Main.m_curJoken.LineCount

            retInt = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the text ends with this class and
            ' method name. It is returned through PO_ErrMsg, not shown here.
            Dim trace As New StackTrace()
            Dim method = trace.GetFrame(0)
            PO_ErrMsg = ex.Message + ControlChars.NewLine + ControlChars.NewLine _
                              + method.GetMethod.ReflectedType.ToString + ControlChars.NewLine + method.GetMethod.Name
        End Try

        Return retInt

    End Function

    ''' <summary>
    ''' 計行の罫線をつける
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintRowHyo_Keisen() As Integer
        Dim ErrMsg As String = ""
        Dim retInt As Integer = -255

        Try
            ' The hair right border is applied to every cell first, and the last column's right
            ' edge is drawn thin afterwards. Inner dividers therefore stay hair and the outer edge
            ' is thin; reversing the order would overwrite the thin edge with hair.
            With XlsxReport1
                'Pos(開始列,開始行,終了列,終了行)
                Dim STRow As Integer = 1
                ' Uses the same offset as the cells written by PrintRowHyo_Kei, minus one. With
                ' DataStartLine 6 and m_xlsOutRowCount 10 this is 15, which is that method's
                ' addYpos - 1 for a one-line block.
                Dim STLine As Integer = MDL_LZ65_Main.m_curJoken.DataStartLine + m_xlsOutRowCount - 1
                ' STRow serves as the first column, so EDColumn equals the Hyoji_1 count; for
                ' example, 9 display items span columns 1 to 9.
                Dim EDColumn As Integer = STRow + MDL_LZ65_Main.m_curJoken.Hyoji_1.Count - 1
                Dim EDLine As Integer

                ' Only a LineCount of exactly 2 gives a two-line block; any other value is treated
                ' as one line.
                If (MDL_LZ65_Main.m_curJoken.LineCount = 2) Then
                    EDLine = STLine + 1
                Else
                    EDLine = STLine
                End If

                '最終列
                .Pos(STRow, STLine, EDColumn, EDLine).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Hair, AdvanceSoftware.VBReport.xlColor.Black)
                '上線
                .Pos(STRow, STLine, EDColumn, STLine).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                '下線
                .Pos(STRow, EDLine, EDColumn, EDLine).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                '左線
                .Pos(STRow, STLine, STRow, EDLine).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                '中線
                .Pos(EDColumn, STLine, EDColumn, EDLine).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)

            End With
            ' Reached only when every border call succeeded; otherwise the caller gets -255 after
            ' the message below.
            retInt = 0
        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim method = trace.GetFrame(0)
            ErrMsg = ex.Message + ControlChars.NewLine + ControlChars.NewLine _
                              + method.GetMethod.ReflectedType.ToString + ControlChars.NewLine + method.GetMethod.Name
        Finally
            ' The message is shown here in Finally, so callers only see the negative result.
            If Not ErrMsg = "" Then MessageBox.Show(ErrMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Return retInt

    End Function

    ''' <summary>
    ''' データの印字
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintDataGokei() As Integer
        Dim ErrMsg As String = ""
        Dim dt As DataTable
        Dim key1Pre As String = ""
        Dim key2Pre As String = ""

        Dim key1Print As Boolean
        Dim key2Print As Boolean
        Dim retInt As Integer = -255
        Dim addYpos As Integer

        Try

            ' Key level 0 totals are reset before any row is printed.
            _groupTotals(0).Initialize()
            _groupTotals(0).Initialize()

            '初期化
            dt = _dataSet.Tables(0)

            With XlsxReport1
                ' The row count is handed to the progress form, and the loop calls CountUp once
                ' per row.
                MDL_LZ65_Main.m_frmSyori.SetBarValue(dt.Rows.Count, 0, 0)

                .FileName = FK01.gstrXlsDirNm & "\" & MDL_LZ65_Main.m_ExcelTemplateNm

                ' The report, the design sheet page and the repeat range must be set up before any
                ' Cell call. PageRowCount is also the limit KaiPageGoukei compares against.
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Speed, "加工明細表")

                .Report.File()
                .Page.Start(MDL_LZ65_Main.m_curJoken.DesignSheetNm, "1")

                .Page.Repeat(1, MDL_LZ65_Main.m_curJoken.PageRowCount)

                ' The row offset starts at 0 on the first page, and every row write positions
                ' itself from it.
                m_xlsOutRowCount = 0

                ' 別紙１ ====================
                .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString

                .Cell("**並べ替え１タイトル", 0, 0).Value = MDL_LZ65_Main.m_curJoken.Key(1)
                .Cell("**並べ替え２タイトル", 0, 0).Value = MDL_LZ65_Main.m_curJoken.Key(2)
                .Cell("**並べ替え３タイトル", 0, 0).Value = MDL_LZ65_Main.m_curJoken.Key(3)

                ' The invariant culture keeps the slashes literal whatever the machine's regional
                ' date separator is.
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                '明細行ループ ================================================================

                key1Pre = "変更感知のためありえないKEY名を設定しています"
                ' Both previous keys start at a value no real code is expected to equal, so the
                ' first row always prints key 1 and key 2.
                key2Pre = "変更感知のためありえないKEY名を設定しています"

                For rowCnt = 0 To dt.Rows.Count - 1

                    If key1Pre <> CStr(dt.Rows(rowCnt).Item("KEY1_CD")).Trim Then
                        key1Print = True
                    Else
                        key1Print = False
                    End If

                    ' Key 2 is reprinted whenever either key changes. For rows (A,X), (A,X),
                    ' (B,X), key 2 prints on rows 1 and 3 even though its code is X in both.
                    If key1Pre <> CStr(dt.Rows(rowCnt).Item("KEY1_CD")).Trim Or key2Pre <> CStr(dt.Rows(rowCnt).Item("KEY2_CD")).Trim Then
                        key2Print = True
                    Else
                        key2Print = False
                    End If

                    ' A negative result means PrintRowGoukei already showed its message. Leaving
                    ' here keeps retInt at -255 and ErrMsg empty, so nothing is shown twice.
                    If PrintRowGoukei(dt.Rows(rowCnt), key1Print, key2Print) < 0 Then Exit Try

                    ' The previous keys are updated only after the row is printed, so the
                    ' comparisons above always see the prior row.
                    key1Pre = CStr(dt.Rows(rowCnt).Item("KEY1_CD")).Trim
                    key2Pre = CStr(dt.Rows(rowCnt).Item("KEY2_CD")).Trim

                    '行ループのカウントアップ
                    MDL_LZ65_Main.m_frmSyori.CountUp(0)

                    '画面イベント実行。但し進行状況を画面更新後処理を中止する場合、中止ボタン押下の判定を行う。 -----
                    System.Windows.Forms.Application.DoEvents()
                    '中止ボタン押下判定 ---------------------------------------------------
                    If MDL_LZ65_Main.m_frmSyori.CancelClicked = True Then
                        ' Cancelling sets a message and leaves through Finally, which still ends
                        ' the page and report; the result stays -255.
                        ErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                ' This is the first unused line in Pos terms; for DataStartLine 6 and 20 rows on
                ' the page it is 25.
                addYpos = MDL_LZ65_Main.m_curJoken.DataStartLine + m_xlsOutRowCount - 1

                ' Removes all borders in columns 1 to 15 from that line down to PageRowCount,
                ' clearing ruled lines below the data on the final page.
                .Pos(1, addYpos, 15, MDL_LZ65_Main.m_curJoken.PageRowCount).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1, addYpos, 15, MDL_LZ65_Main.m_curJoken.PageRowCount).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1, addYpos, 15, MDL_LZ65_Main.m_curJoken.PageRowCount).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Black)
                .Pos(1, addYpos, 15, MDL_LZ65_Main.m_curJoken.PageRowCount).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.None, AdvanceSoftware.VBReport.xlColor.Black)

                .Page.End()
                .Report.End()

            End With
            retInt = 0

        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim method = trace.GetFrame(0)
            ErrMsg = ex.Message + ControlChars.NewLine + ControlChars.NewLine _
                              + method.GetMethod.ReflectedType.ToString + ControlChars.NewLine + method.GetMethod.Name
        Finally
            ' Runs on every path, so a cancel or error still ends the page and report. On success
            ' these calls repeat, and any exception from them is discarded so the earlier ErrMsg
            ' is what gets shown.
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception

            End Try

            If Not ErrMsg = "" Then MessageBox.Show(ErrMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Return retInt

    End Function

    ''' <summary>
    ''' 改ページ対応
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function KaiPageGoukei() As Boolean

        Dim retBln As Boolean = False
        Dim curRow As Integer

        ' curRow is the template line the next row would use.
        curRow = m_xlsOutRowCount + MDL_LZ65_Main.m_curJoken.DataStartLine

        With XlsxReport1
            '現在行にこの行数分の余裕がない場合、改ページ後開始行にリセット
            If curRow >= MDL_LZ65_Main.m_curJoken.PageRowCount Or (curRow + 1) > MDL_LZ65_Main.m_curJoken.PageRowCount Then
                ' Page.Next followed by Repeat prepares the new page the same way PrintDataGokei
                ' prepared the first one.
                .Page.Next(True)
                .Page.Repeat(1, MDL_LZ65_Main.m_curJoken.PageRowCount)

                ' ヘッダー漏れが無いように念のため
                .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString

                .Cell("**並べ替え１タイトル", 0, 0).Value = MDL_LZ65_Main.m_curJoken.Key(1)
                .Cell("**並べ替え２タイトル", 0, 0).Value = MDL_LZ65_Main.m_curJoken.Key(2)
                .Cell("**並べ替え３タイトル", 0, 0).Value = MDL_LZ65_Main.m_curJoken.Key(3)

                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                ' Resetting the offset and returning True tells PrintRowGoukei to reprint both key
                ' codes at the top of the new page.
                m_xlsOutRowCount = 0
                retBln = True
            End If

        End With

        Return retBln

    End Function

    ''' <summary>
    ''' 明細行～１行分の印字
    ''' </summary>
    ''' <param name="PI_row">１行出力する情報</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintRowGoukei(ByRef PI_row As DataRow, PI_PrintKey1 As Boolean, PI_PrintKey2 As Boolean) As Integer
        Dim ErrMsg As String = ""
        Dim hyoShowIdx As Integer
        Dim retInt As Integer = -255

        Try

            With XlsxReport1
                '必要なら改ページ
                Dim kaiPaged As Boolean = KaiPageGoukei()

                ' Read after the page check, so on a new page the index is 0 and the row lands on
                ' the first data line.
                hyoShowIdx = m_xlsOutRowCount

                ' The key 1 code and name print on a new page or when key 1 changes. Otherwise
                ' only a name of 計 is printed, so subtotal labels appear even when the code
                ' repeats.
                If kaiPaged = True Or PI_PrintKey1 = True Then
                    .Cell("**並べ替え１コード", 0, hyoShowIdx).Value = CStr(PI_row.Item("KEY1_CD")).Trim
                    .Cell("**並べ替え１名称", 0, hyoShowIdx).Value = CStr(PI_row.Item("KEY1_NM"))
                Else
                    If CStr(PI_row.Item("KEY1_NM")) = "計" Then
                        .Cell("**並べ替え１名称", 0, hyoShowIdx).Value = CStr(PI_row.Item("KEY1_NM"))
                    End If
                End If

                ' Same rule for key 2, whose print flag is also set whenever key 1 changed.
                If kaiPaged = True Or PI_PrintKey2 = True Then
                    .Cell("**並べ替え２コード", 0, hyoShowIdx).Value = CStr(PI_row.Item("KEY2_CD")).Trim
                    .Cell("**並べ替え２名称", 0, hyoShowIdx).Value = CStr(PI_row.Item("KEY2_NM"))
                Else
                    If CStr(PI_row.Item("KEY2_NM")) = "計" Then
                        .Cell("**並べ替え２名称", 0, hyoShowIdx).Value = CStr(PI_row.Item("KEY2_NM"))
                    End If
                End If

                '３は常に
                .Cell("**並べ替え３コード", 0, hyoShowIdx).Value = CStr(PI_row.Item("KEY3_CD")).Trim
                .Cell("**並べ替え３名称", 0, hyoShowIdx).Value = CStr(PI_row.Item("KEY3_NM"))

                ' All nine numeric cells get their format before their value: counts use the count
                ' format, weights the weight format, and costs #,##0.
                .Cell("**材料員数", 0, hyoShowIdx).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**製品員数", 0, hyoShowIdx).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**ﾊﾞｯｸｺｲﾙ員数", 0, hyoShowIdx).Attr.Format = FK01.gstrFmtSurSyosuDisp
                .Cell("**材料重量", 0, hyoShowIdx).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**製品重量", 0, hyoShowIdx).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**ﾊﾞｯｸｺｲﾙ重量", 0, hyoShowIdx).Attr.Format = FK01.gstrFmtJurSyosuDisp
                .Cell("**材料原価", 0, hyoShowIdx).Attr.Format = "#,##0"
                .Cell("**製品原価", 0, hyoShowIdx).Attr.Format = "#,##0"
                .Cell("**ﾊﾞｯｸｺｲﾙ原価", 0, hyoShowIdx).Attr.Format = "#,##0"

                .Cell("**材料員数", 0, hyoShowIdx).Value = PI_row.Item("ZAI_INSU")
                .Cell("**製品員数", 0, hyoShowIdx).Value = PI_row.Item("SEI_INSU")
                ' The ﾊﾞｯｸｺｲﾙ cells are filled from the row's BAK_ columns.
                .Cell("**ﾊﾞｯｸｺｲﾙ員数", 0, hyoShowIdx).Value = PI_row.Item("BAK_INSU")
                .Cell("**材料重量", 0, hyoShowIdx).Value = PI_row.Item("ZAI_JUR")
                .Cell("**製品重量", 0, hyoShowIdx).Value = PI_row.Item("SEI_JUR")
                .Cell("**ﾊﾞｯｸｺｲﾙ重量", 0, hyoShowIdx).Value = PI_row.Item("BAK_JUR")
                .Cell("**材料原価", 0, hyoShowIdx).Value = PI_row.Item("ZAI_GENKA")
                .Cell("**製品原価", 0, hyoShowIdx).Value = PI_row.Item("SEI_GENKA")
                .Cell("**ﾊﾞｯｸｺｲﾙ原価", 0, hyoShowIdx).Value = PI_row.Item("BAK_GENKA")

                '小計行なら太字にする
                If CStr(PI_row.Item("KEY1_NM")) = "計" Or CStr(PI_row.Item("KEY2_NM")) = "計" Then
                    ' A row counts as a subtotal when either key name is 計, and then all nine
                    ' numeric cells are set bold italic.
                    .Cell("**材料員数", 0, hyoShowIdx).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BoldItalic
                    .Cell("**製品員数", 0, hyoShowIdx).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BoldItalic
                    .Cell("**ﾊﾞｯｸｺｲﾙ員数", 0, hyoShowIdx).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BoldItalic
                    .Cell("**材料重量", 0, hyoShowIdx).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BoldItalic
                    .Cell("**製品重量", 0, hyoShowIdx).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BoldItalic
                    .Cell("**ﾊﾞｯｸｺｲﾙ重量", 0, hyoShowIdx).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BoldItalic
                    .Cell("**材料原価", 0, hyoShowIdx).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BoldItalic
                    .Cell("**製品原価", 0, hyoShowIdx).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BoldItalic
                    .Cell("**ﾊﾞｯｸｺｲﾙ原価", 0, hyoShowIdx).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.BoldItalic
                End If

            End With

            ' Advanced only after every cell is written, so an exception leaves the offset
            ' unchanged and the -255 result stops the caller's loop.
            m_xlsOutRowCount += 1

            retInt = 0

        Catch ex As Exception
            Dim trace As New StackTrace()
            Dim method = trace.GetFrame(0)
            ErrMsg = ex.Message + ControlChars.NewLine + ControlChars.NewLine _
                              + method.GetMethod.ReflectedType.ToString + ControlChars.NewLine + method.GetMethod.Name
        Finally
            If Not ErrMsg = "" Then MessageBox.Show(ErrMsg, "加工明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Return retInt

    End Function

    ''' <summary>
    ''' VBReport error events are passed, together with the report control, to
    ''' Com02_JudgeVBReportError.
    ''' </summary>
    Private Sub XlsxReport1_Error(sender As Object, e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        Com02.Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub
End Class
