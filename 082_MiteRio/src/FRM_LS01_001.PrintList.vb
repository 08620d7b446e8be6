' Writes the rows of m_ds.Tables(0) into an Excel template through XlsxReport1. Each row becomes
' one detail block, subtotal blocks are added when any of up to three grouping keys changes, and a
' grand total is added at the end. PrintDataHyo drives the run: it opens the report, writes the
' first page header, walks the rows and decides which subtotal levels to close. PrintRowHyo_Meisai
' and PrintRowHyo_Kei each ask KaiPageHyo for room before writing, then move the shared row
' counter m_xlsOutRowCount down by LineCount. The four accumulators in m_grpKei (0 for the grand
' total, 1 to 3 for the key levels) are fed by every detail row and cleared after their subtotal
' is written inside the row loop.
Imports AdvanceSoftware.VBReport
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports MiteRio.MDL_LS01_001

Partial Public Class FRM_LS01_001
    Inherits FRM_COM01_001

    '------------------------------------------------------------
    'スプレッド定数定義
    '------------------------------------------------------------
    'ヘッダー行の高さ

    '------------------------------------------------------------
    'フォームレベル変数
    '------------------------------------------------------------
    '書式設定情報

    Private Function PrintDataHyo(ByVal PI_ForExcel As Boolean) As Integer
        ' strErrMsg collects failures from SetPreKey, PrintRowHyo_Kei, a cancel or an exception;
        ' when it is non-empty at the end it is shown once in the Finally block.
        Dim strErrMsg As String = ""
        Dim dt As DataTable
        ' intKeyStart and intKeyEnd give the range of key levels, walked downward from 3, that is
        ' closed on a key change; the initial 3 to 1 is the same range used when key 1 changes.
        Dim intKeyStart As Integer = 3
        Dim intKeyEnd As Integer = 1
        ' -255 stays the result unless every step finishes, because every Exit Try skips the
        ' assignment of 0.
        Dim intRet As Integer = -255

        Try
            ' All four totals start empty for each run, since PrintRowHyo_Meisai adds every row
            ' into each of them.
            m_grpKei(0).Initialize()
            m_grpKei(1).Initialize()
            m_grpKei(2).Initialize()
            m_grpKei(3).Initialize()

            dt = m_ds.Tables(0)

            ' The first row goes to SetPreKey before any output, so the page header below can show
            ' m_preKey(1) and m_keyNm(1). An empty table makes dt.Rows(0) throw, which lands in
            ' the Catch and ends in a message box.
            If SetPreKey(dt.Rows(0), strErrMsg, intKeyStart, intKeyEnd) < 0 Then
                Exit Try
            End If

            With XlsxReport1
                ' The progress bar is sized to the row count; CountUp in the loop advances it once
                ' per row.
                MDL_LS01_Main.m_frmSyori.SetBarValue(dt.Rows.Count, 0, 0)

                .FileName = FK01.gstrXlsDirNm & "\" & MDL_LS01_Main.m_ExcelTemplateNm
                ' KaiPageHyo repeats the same Page.Repeat call after each Page.Next, so every page
                ' uses PageRowCount rows of the design sheet.
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Speed, "発注明細表")
                .Report.File()
                .Page.Start(MDL_LS01_Main.m_curJoken.DesignSheetNm, "1")
                .Page.Repeat(1, MDL_LS01_Main.m_curJoken.PageRowCount)

                ' Header cells are found by their ** markers in the template; KaiPageHyo writes
                ' the same set on each later page, so a change here must be mirrored there.
                .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk
                If MDL_LS01_Main.m_curJoken.KaiPage Then
                    .Cell("**グループコード", 0, 0).Value = m_preKey(1)
                    .Cell("**グループ名", 0, 0).Value = m_keyNm(1)
                End If
                .Cell("**帳票タイトル", 0, 0).Value = MDL_LS01_Main.m_curJoken.JokenNm
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString()
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"
                ' The sheet name cell is only written in Excel output with one key-1 group per
                ' page; key "A1" with name "East" gives "A1_East".
                If MDL_LS01_Main.m_curJoken.KaiPage And PI_ForExcel Then
                    .Cell("**エクセル出力時改シート名", 0, 0).Value = m_preKey(1) & "_" & m_keyNm(1)
                End If

                ' Each column definition in m_cellList puts its title at its own offset in the
                ' title area, boxed with thin black lines on a light gray fill.
                For intCol As Integer = 0 To m_cellList.Count - 1
                    .Cell("**項目タイトル", m_cellList(intCol).pt.X, m_cellList(intCol).pt.Y).Value = m_cellList(intCol).JpnNm
                    .Cell("**項目タイトル", m_cellList(intCol).pt.X, m_cellList(intCol).pt.Y).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(intCol).pt.X, m_cellList(intCol).pt.Y).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(intCol).pt.X, m_cellList(intCol).pt.Y).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(intCol).pt.X, m_cellList(intCol).pt.Y).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(intCol).pt.X, m_cellList(intCol).pt.Y).Attr.BackColor = Color.LightGray
                Next

                ' m_xlsOutRowCount counts sheet rows written on the current page below
                ' DataStartLine; KaiPageHyo compares it to the page size and resets it on a new
                ' page.
                m_xlsOutRowCount = 0

                Dim blnKey1First As Boolean
                For intRow As Integer = 0 To dt.Rows.Count - 1
                    ' The first row needs no key comparison: its keys were already stored by
                    ' SetPreKey above and no group is open yet to close.
                    If intRow = 0 Then
                        If PrintRowHyo_Meisai(dt.Rows(intRow), False, PI_ForExcel) < 0 Then
                            Exit Try
                        End If
                    Else
                        ' Only configured key columns are read, and values are trimmed so trailing
                        ' padding is not seen as a key change.
                        For intKey As Integer = 1 To 3
                            If MDL_LS01_Main.m_curJoken.ColNm_Key(intKey) <> "" Then
                                m_curKey(intKey) = Trim(CStr(dt.Rows(intRow)(MDL_LS01_Main.m_curJoken.ColNm_Key(intKey))))
                            End If
                        Next

                        ' The block is skipped only when all three keys are configured and match
                        ' the previous row. If key column 2 or 3 is blank the test is False on
                        ' every row, but PrintRowHyo_Kei writes nothing for a level whose key
                        ' column is blank, so only that level's reset takes effect.
                        If Not (m_preKey(1) = m_curKey(1) And (MDL_LS01_Main.m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) And (MDL_LS01_Main.m_curJoken.ColNm_Key(3) <> "" And m_preKey(3) = m_curKey(3))) Then
                            ' Picks the deepest unchanged level: keys 1 and 2 equal closes only
                            ' level 3, key 1 equal closes levels 3 and 2, otherwise 3 down to 1.
                            ' Previous (A, X, 1) and current (A, Y, 5) close level 3 then level 2.
                            If m_preKey(1) = m_curKey(1) And (MDL_LS01_Main.m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) Then
                                intKeyStart = 3
                                intKeyEnd = 3
                            ElseIf m_preKey(1) = m_curKey(1) Then
                                intKeyStart = 3
                                intKeyEnd = 2
                            Else
                                intKeyStart = 3
                                intKeyEnd = 1
                            End If

                            ' Inner subtotals print before outer ones, and each total is cleared
                            ' right after it is written so the next group starts from zero. This
                            ' runs before SetPreKey below, so m_keyNm still holds the previous
                            ' group's names for the labels.
                            For intKei As Integer = intKeyStart To intKeyEnd Step -1
                                If PrintRowHyo_Kei(intKei, strErrMsg) < 0 Then
                                    Exit Try
                                End If
                                m_grpKei(intKei).Initialize()
                            Next
                        End If

                        ' blnKey1First marks the first row of a new key-1 group;
                        ' PrintRowHyo_Meisai uses it to force a new page when KaiPage is on.
                        If m_preKey(1) <> m_curKey(1) Then
                            blnKey1First = True
                        Else
                            blnKey1First = False
                        End If

                        ' SetPreKey comes after the subtotals but before the detail row, so a
                        ' forced page break inside PrintRowHyo_Meisai writes the header and sheet
                        ' name from what is stored for the new row.
                        If SetPreKey(dt.Rows(intRow), strErrMsg, intKeyStart, intKeyEnd) < 0 Then
                            Exit Try
                        End If

                        If PrintRowHyo_Meisai(dt.Rows(intRow), blnKey1First, PI_ForExcel) < 0 Then
                            Exit Try
                        End If
                    End If

                    ' DoEvents lets the progress form repaint and register a cancel click; a
                    ' cancel stops the run with a message and the result stays -255.
                    MDL_LS01_Main.m_frmSyori.CountUp(0)
                    Application.DoEvents()
                    If MDL_LS01_Main.m_frmSyori.CancelClicked Then
                        strErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                ' After the last row every level is closed from 3 down to 0; level 0 is the grand
                ' total and depends only on GokeiOn(0).
                For intKei As Integer = 3 To 0 Step -1
                    If PrintRowHyo_Kei(intKei, strErrMsg) < 0 Then
                        Exit Try
                    End If
                Next

                .Page.End()
                .Report.End()
            End With

            intRet = 0

        Catch ex As Exception
            ' GetFrame(0) is this method's own frame, so the message names this class and method
            ' rather than the place the exception started.
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' This runs on every path, so the report is ended even after an Exit Try or exception;
            ' errors from ending it, including the second End on the normal path, are discarded.
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex2 As Exception
            End Try

            ' Exceptions inside PrintRowHyo_Meisai are shown there and leave strErrMsg empty here,
            ' so such a failure produces only one box.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' 0 on success, -255 on cancel or any failure.
        Return intRet
    End Function

    ''' <summary>
    ''' Starts a new page when forced or when the next LineCount rows will not fit, rewrites the
    ''' page header and titles, and returns True only then; the callers here ignore the result.
    ''' PI_ReplaceKaiSheetNm matters only with a forced break.
    ''' </summary>
    Private Function KaiPageHyo(ByVal PI_MustKaiPage As Boolean, ByVal PI_ReplaceKaiSheetNm As Boolean) As Boolean
        Dim blnRet As Boolean = False
        ' Example: DataStartLine 6, PageRowCount 50, LineCount 2. With 42 rows written intCurLine
        ' is 48 and 48 + 2 = 50 still fits; with 43 rows, 49 + 2 = 51 exceeds 50 and a new page
        ' starts.
        Dim intCurLine As Integer = m_xlsOutRowCount + MDL_LS01_Main.m_curJoken.DataStartLine

        With XlsxReport1
            If PI_MustKaiPage Or (intCurLine >= MDL_LS01_Main.m_curJoken.PageRowCount Or intCurLine + MDL_LS01_Main.m_curJoken.LineCount > MDL_LS01_Main.m_curJoken.PageRowCount) Then
                ' The header cells written after this must stay in step with those on the first
                ' page in PrintDataHyo.
                .Page.Next(True)
                .Page.Repeat(1, MDL_LS01_Main.m_curJoken.PageRowCount)

                .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk
                If MDL_LS01_Main.m_curJoken.KaiPage Then
                    .Cell("**グループコード", 0, 0).Value = m_preKey(1)
                    .Cell("**グループ名", 0, 0).Value = m_keyNm(1)
                End If
                .Cell("**帳票タイトル", 0, 0).Value = MDL_LS01_Main.m_curJoken.JokenNm
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString()
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                For intCol As Integer = 0 To m_cellList.Count - 1
                    .Cell("**項目タイトル", m_cellList(intCol).pt.X, m_cellList(intCol).pt.Y).Value = m_cellList(intCol).JpnNm
                    .Cell("**項目タイトル", m_cellList(intCol).pt.X, m_cellList(intCol).pt.Y).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(intCol).pt.X, m_cellList(intCol).pt.Y).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(intCol).pt.X, m_cellList(intCol).pt.Y).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(intCol).pt.X, m_cellList(intCol).pt.Y).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(intCol).pt.X, m_cellList(intCol).pt.Y).Attr.BackColor = Color.LightGray
                Next

                ' The sheet name is written only on a forced break for a new key-1 group in Excel
                ' output; a break caused only by lack of room leaves this cell unwritten.
                If PI_MustKaiPage And PI_ReplaceKaiSheetNm Then
                    .Cell("**エクセル出力時改シート名", 0, 0).Value = m_preKey(1) & "_" & m_keyNm(1)
                End If

                ' On a new page, rows are counted from DataStartLine again.
                m_xlsOutRowCount = 0
                blnRet = True
            End If
        End With

        Return blnRet
    End Function

    ''' <summary>
    ''' Writes one detail block of LineCount rows for PI_row, formats each cell by its type, then
    ''' adds the row's amounts into all four totals. Returns 0, or -255 after showing its own
    ''' message.
    ''' </summary>
    Private Function PrintRowHyo_Meisai(ByRef PI_row As DataRow, ByVal PI_Key1First As Boolean, ByVal PI_ForExcel As Boolean) As Integer
        Dim strErrMsg As String = ""
        Dim cell As MDL_LS01_001.CellDef
        Dim intX, intY As Integer
        Dim intRet As Integer = -255

        Try
            With XlsxReport1
                ' With KaiPage on, the first row of a new key-1 group always starts a new page,
                ' and PI_ForExcel decides whether that page also gets the sheet name; otherwise a
                ' page breaks only when the block will not fit.
                If MDL_LS01_Main.m_curJoken.KaiPage And PI_Key1First Then
                    KaiPageHyo(True, PI_ForExcel)
                Else
                    KaiPageHyo(False, PI_ForExcel)
                End If

                For intCol As Integer = 0 To m_cellList.Count - 1
                    cell = m_cellList(intCol)
                    intX = cell.pt.X
                    ' pt.Y is the line within the block, so adding m_xlsOutRowCount places the
                    ' cell under the rows already on this page; KaiPageHyo above may have just
                    ' reset the counter to 0.
                    intY = m_xlsOutRowCount + cell.pt.Y

                    ' Alignment and number format depend on cell type; the numeric formats come
                    ' from FK01 globals, except amounts, which use "#,##0".
                    Select Case cell.cellType
                        Case MDL_LS01_001.enmCellType.LeftTxt
                            .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Left
                        Case MDL_LS01_001.enmCellType.RightTxt
                            .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        Case MDL_LS01_001.enmCellType.CenterTxt
                            .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Center
                        Case MDL_LS01_001.enmCellType.Kin
                            .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", intX, intY).Attr.Format = "#,##0"
                        Case MDL_LS01_001.enmCellType.Tnk
                            .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", intX, intY).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                        Case MDL_LS01_001.enmCellType.Sur
                            .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", intX, intY).Attr.Format = FK01.gstrFmtSurSyosuDisp
                        Case MDL_LS01_001.enmCellType.Jur
                            .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", intX, intY).Attr.Format = FK01.gstrFmtJurSyosuDisp
                        Case MDL_LS01_001.enmCellType.Sunpou
                            .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", intX, intY).Attr.Format = FK01.gstrFmtSunpouSyosuDisp
                        Case MDL_LS01_001.enmCellType.TaniJur
                            .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", intX, intY).Attr.Format = FK01.gstrFmtTaniJurSyosuDisp
                        Case MDL_LS01_001.enmCellType.Hijyu
                            .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", intX, intY).Attr.Format = FK01.gstrFmtHijyuSyosuDisp
                        Case MDL_LS01_001.enmCellType.Kousa
                            .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", intX, intY).Attr.Format = FK01.gstrFmtKousaSyosuDisp
                    End Select

                    If (cell.pt.Y = 1 AndAlso cell.pt.X = MDL_LS01_Main.m_curJoken.Hyoji_1.Count - 1) OrElse (cell.pt.Y = 2 AndAlso cell.pt.X = MDL_LS01_Main.m_curJoken.Hyoji_2.Count - 1) Then
                        .Cell("**項目", intX, intY).Attr.WrapText = True
                    End If

                    If cell.fieldNm <> "" Then
                        Select Case cell.format
                            Case MDL_LS01_001.enmOutFormat.day
                                ' Day-format fields pass through Com06_99toDD and then
                                ' Com06_DayFmt before they are written.
                                .Cell("**項目", intX, intY).Value = Com06.Com06_DayFmt(Com06.Com06_99toDD(CStr(PI_row(cell.fieldNm))))
                            Case Else
                                Select Case cell.cellType
                                    Case MDL_LS01_001.enmCellType.LeftTxt, MDL_LS01_001.enmCellType.RightTxt, MDL_LS01_001.enmCellType.CenterTxt
                                        ' Text cells turn CRLF into spaces so a multi-line value
                                        ' stays on one line, and non-empty values are also
                                        ' trimmed; other types get the raw column value so the
                                        ' number format set above applies.
                                        If CStr(PI_row(cell.fieldNm)) <> "" Then
                                            .Cell("**項目", intX, intY).Value = Replace(CStr(PI_row(cell.fieldNm)), vbCrLf, " ").Trim()
                                        Else
                                            .Cell("**項目", intX, intY).Value = Replace(CStr(PI_row(cell.fieldNm)), vbCrLf, " ")
                                        End If
                                    Case Else
                                        .Cell("**項目", intX, intY).Value = PI_row(cell.fieldNm)
                                End Select
                        End Select
                    End If
                Next

                ' Every detail row is added into all four levels, and PrintDataHyo clears a level
                ' only after printing it, so each level holds the sum since its group began.
                ' Remaining-quantity columns are read only when NeedZanSyukei is set; a DBNull in
                ' any summed column makes CDec throw.
                For intKei As Integer = 0 To 3
                    m_grpKei(intKei).Sur += CDec(PI_row("SUR"))
                    m_grpKei(intKei).Kin += CDec(PI_row("TARGET_KIN"))
                    m_grpKei(intKei).Insu += CDec(PI_row("INSU"))
                    m_grpKei(intKei).Jur += CDec(PI_row("JUR"))
                    If MDL_LS01_Main.m_curJoken.NeedZanSyukei Then
                        m_grpKei(intKei).ZanSur += CDec(PI_row("ZAN_SUR"))
                        m_grpKei(intKei).ZanKin += CDec(PI_row("TARGET_ZAN_KIN"))
                        m_grpKei(intKei).ZanInsu += CDec(PI_row("ZAN_INSU"))
                        m_grpKei(intKei).ZanJur += CDec(PI_row("ZAN_JUR"))
                    End If
                Next

                ' A negative result from PrintRowHyo_Keisen returns -255 without a message from
                ' this method.
                If PrintRowHyo_Keisen() < 0 Then
                    Exit Try
                End If
            End With

            ' The counter moves down only after the block is fully written, and this is the
            ' position KaiPageHyo measures on the next call.
            m_xlsOutRowCount += MDL_LS01_Main.m_curJoken.LineCount

            intRet = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name

        Finally
            ' The message is shown here rather than returned, so PrintDataHyo does not show it
            ' again.
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "発注明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return intRet
    End Function

    ''' <summary>
    ''' Writes the subtotal block for level PI_KeyNo (0 grand total, 1 to 3 key levels) from
    ''' m_grpKei, labelled with the key name and indented by level. Errors come back in PO_ErrMsg
    ''' for the caller to show.
    ''' </summary>
    Private Function PrintRowHyo_Kei(ByVal PI_KeyNo As Integer, ByRef PO_ErrMsg As String) As Integer
        Dim cell As MDL_LS01_001.CellDef
        Dim intX, intY As Integer
        Dim intRet As Integer = -255

        Try
            PO_ErrMsg = ""

            ' Level 0 needs only GokeiOn(0), while a key level also needs its key column. A
            ' disabled level returns 0, writes nothing and leaves the row counter unchanged.
            If PI_KeyNo = 0 Then
                If Not MDL_LS01_Main.m_curJoken.GokeiOn(PI_KeyNo) Then
                    intRet = 0
                    Exit Try
                End If
            Else
                If Not MDL_LS01_Main.m_curJoken.GokeiOn(PI_KeyNo) Or MDL_LS01_Main.m_curJoken.ColNm_Key(PI_KeyNo) = "" Then
                    intRet = 0
                    Exit Try
                End If
            End If

            Dim intLine As Integer
            With XlsxReport1
                ' A subtotal never forces a page or writes the sheet name; it moves to a new page
                ' only when the block does not fit.
                KaiPageHyo(False, False)

                For intCol As Integer = 0 To m_cellList.Count - 1
                    cell = m_cellList(intCol)
                    ' True when the field is one of the eight total fields; other columns stay
                    ' blank in the subtotal block. INSU and ZAN_INSU use the quantity format.
                    If Not (cell.fieldNm <> "SUR" And cell.fieldNm <> "TARGET_KIN" And cell.fieldNm <> "INSU" And cell.fieldNm <> "JUR" And cell.fieldNm <> "ZAN_SUR" And cell.fieldNm <> "TARGET_ZAN_KIN" And cell.fieldNm <> "ZAN_INSU" And cell.fieldNm <> "ZAN_JUR") Then
                        intX = cell.pt.X
                        intY = m_xlsOutRowCount + cell.pt.Y

                        Select Case cell.fieldNm
                            Case "SUR"
                                .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                .Cell("**項目", intX, intY).Attr.Format = FK01.gstrFmtSurSyosuDisp
                                .Cell("**項目", intX, intY).Value = m_grpKei(PI_KeyNo).Sur
                            Case "TARGET_KIN"
                                .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                .Cell("**項目", intX, intY).Attr.Format = "#,##0"
                                .Cell("**項目", intX, intY).Value = m_grpKei(PI_KeyNo).Kin
                            Case "INSU"
                                .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                .Cell("**項目", intX, intY).Attr.Format = FK01.gstrFmtSurSyosuDisp
                                .Cell("**項目", intX, intY).Value = m_grpKei(PI_KeyNo).Insu
                            Case "JUR"
                                .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                .Cell("**項目", intX, intY).Attr.Format = FK01.gstrFmtJurSyosuDisp
                                .Cell("**項目", intX, intY).Value = m_grpKei(PI_KeyNo).Jur
                            Case "ZAN_SUR"
                                .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                .Cell("**項目", intX, intY).Attr.Format = FK01.gstrFmtSurSyosuDisp
                                .Cell("**項目", intX, intY).Value = m_grpKei(PI_KeyNo).ZanSur
                            Case "TARGET_ZAN_KIN"
                                .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                .Cell("**項目", intX, intY).Attr.Format = "#,##0"
                                .Cell("**項目", intX, intY).Value = m_grpKei(PI_KeyNo).ZanKin
                            Case "ZAN_INSU"
                                .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                .Cell("**項目", intX, intY).Attr.Format = FK01.gstrFmtSurSyosuDisp
                                .Cell("**項目", intX, intY).Value = m_grpKei(PI_KeyNo).ZanInsu
                            Case "ZAN_JUR"
                                .Cell("**項目", intX, intY).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                                .Cell("**項目", intX, intY).Attr.Format = FK01.gstrFmtJurSyosuDisp
                                .Cell("**項目", intX, intY).Value = m_grpKei(PI_KeyNo).ZanJur
                        End Select
                    End If
                Next

                ' intLine is the 1-based sheet row of the last line of the block: DataStartLine 6,
                ' 10 rows written and LineCount 2 give 6 + 10 + 1 = 17.
                intLine = MDL_LS01_Main.m_curJoken.DataStartLine + m_xlsOutRowCount + (MDL_LS01_Main.m_curJoken.LineCount - 1)
                ' The label is indented by PI_KeyNo full-width spaces: none for the grand total
                ' and three for level 3.
                .Cell("B" & CStr(intLine)).Value = New String("　"c, PI_KeyNo) & m_keyNm(PI_KeyNo) & " 計"
                ' In the example, B17:D17 are merged to hold the label.
                .Cell("B" & CStr(intLine) & ":D" & CStr(intLine)).Attr.MergeCells = True
                ' The same row is addressed through Pos with intLine - 1, and columns 1 through
                ' Hyoji_1.Count + 1 are set to bold.
                .Pos(1, intLine - 1, MDL_LS01_Main.m_curJoken.Hyoji_1.Count + 1, intLine - 1).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold

                If PrintRowHyo_Keisen() < 0 Then
                    Exit Try
                End If
            End With

            ' The counter advances only when the block was written; the early returns above leave
            ' it untouched.
            m_xlsOutRowCount += MDL_LS01_Main.m_curJoken.LineCount

            intRet = 0

        Catch ex As Exception
            Dim sf As StackFrame = (New StackTrace).GetFrame(0)
            ' The exception text goes to PO_ErrMsg instead of a message box, and PrintDataHyo
            ' shows it.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod().ReflectedType.ToString() & vbCrLf & sf.GetMethod().Name
        End Try

        Return intRet
    End Function
End Class
