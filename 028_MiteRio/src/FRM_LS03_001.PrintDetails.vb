' Builds an Excel report titled 仕入明細表 through XlsxReport1 from the first table of m_ds, with one
' detail block per data row, subtotal rows at up to three key levels plus an overall total, and
' borders around each block. PrintDataHyo drives the run: it opens the report and first page,
' walks the rows, compares key columns to decide which subtotal levels to flush, and closes the
' report. PrintRowHyo_Meisai and PrintRowHyo_Kei each ask KaiPageHyo for a page break before
' writing, call PrintRowHyo_Keisen to frame what they wrote, and then advance m_xlsOutRowCount by
' m_curJoken.LineCount. They share m_xlsOutRowCount as the row offset on the current page, the
' m_preKey/m_curKey/m_keyNm key arrays and the four m_grpKei accumulators, where index 0 is the
' overall total and 1 to 3 are key levels. The Integer functions return 0 on success and -255 on
' failure.
Option Explicit On

Imports System.Text
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports AdvanceSoftware.VBReport

Partial Public Class FRM_LS03_001
    Inherits MiteRio.FRM_COM01_001

    ''' <summary>
    ''' 印刷処理
    ''' </summary>
    ''' <param name="PI_ForExcel">帳票：false Excel出力：true</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintDataHyo(ByVal PI_ForExcel As Boolean) As Integer
        ' Returns 0 once the whole table has been written and the report ended, or -255 after an
        ' error or a cancel; strErrMsg collects the message that the Finally block shows,
        ' including one set by PrintRowHyo_Kei through its ByRef PO_ErrMsg.
        Dim strErrMsg As String = ""

        Dim dtTbl As DataTable
        ' Subtotal levels are flushed from intHeightGrpMeisai down to intHeightGrpKei; both are
        ' set again at each key break below before they are used.
        Dim intHeightGrpMeisai As Integer = 3
        Dim intHeightGrpKei As Integer = 1

        Try
            'initialize group sum.
            m_grpKei(0).Initialize()
            m_grpKei(1).Initialize()
            m_grpKei(2).Initialize()
            m_grpKei(3).Initialize()

            ' An empty table makes Rows(0) below throw, so the run ends in the Catch block, shows
            ' the exception message and returns -255.
            dtTbl = m_ds.Tables(0)

            'initialize key(last,current)
            If SetPreKey(dtTbl.Rows(0), strErrMsg, intHeightGrpMeisai, intHeightGrpKei) < 0 Then
                Exit Try
            End If

            With XlsxReport1
                Call m_frmSyori.SetBarValue(dtTbl.Rows.Count, 0, 0)

                ' The template path must be set before Report.Start; Page.Start then opens the
                ' design sheet named by the current condition.
                .FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm
                .Report.Start(ReportMode.Standard, "仕入明細表")
                .Report.File()
                'output start.
                .Page.Start(m_curJoken.DesignSheetNm, "1")
                .Page.Repeat(1, m_curJoken.PageRowCount)

                .Cell("**会社コード").Value = gstrKaiCd
                .Cell("**会社略名").Value = gstrKaiRyk
                'output group code and name.
                If m_curJoken.KaiPage Then
                    ' The first page header takes its group code and name from m_preKey(1) and
                    ' m_keyNm(1), as left by the SetPreKey call on row 0.
                    .Cell("**グループコード").Value = m_preKey(1)
                    .Cell("**グループ名").Value = m_keyNm(1)
                End If
                .Cell("**帳票タイトル").Value = m_curJoken.JokenNm
                .Cell("**条件").Value = m_prtJoken.ToString
                ' The invariant culture keeps the yyyy/MM/dd pattern independent of local date
                ' settings.
                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                'for kaich sheet name.
                If m_curJoken.KaiPage And PI_ForExcel Then
                    ' Only for Excel output: this marker receives the group code and name joined
                    ' by an underscore, and KaiPageHyo writes it again on forced group breaks.
                    .Cell("**エクセル出力時改シート名").Value = m_preKey(1) & "_" & m_keyNm(1)
                End If

                'output header row.
                For ii As Integer = 0 To m_cellList.Count - 1
                    ' Each column title goes at offset pt from the **項目タイトル marker, boxed with
                    ' thin black lines on all four sides and shaded light gray; KaiPageHyo repeats
                    ' the same block on every new page.
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Value = m_cellList(ii).JpnNm
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.BackColor = Color.LightGray
                Next

                ' m_xlsOutRowCount counts the sheet rows already used below DataStartLine on the
                ' current page; the detail and subtotal writers add LineCount to it and KaiPageHyo
                ' resets it to zero.
                m_xlsOutRowCount = 0

                'output data row and group sum.
                For iRow As Integer = 0 To dtTbl.Rows.Count - 1
                    If iRow = 0 Then
                        ' Row 0 cannot close a group, so it is written without a key comparison or
                        ' a forced page break.
                        If PrintRowHyo_Meisai(dtTbl.Rows(iRow), False, PI_ForExcel) < 0 Then
                            Exit Try
                        End If
                    Else
                        'check key changed.
                        For ii As Integer = 1 To 3
                            If m_curJoken.ColNm_Key(ii) <> "" Then
                                ' Key levels whose column name is empty are not read, so m_curKey
                                ' keeps whatever value it already held for that level.
                                m_curKey(ii) = Trim(dtTbl.Rows(iRow).Item(m_curJoken.ColNm_Key(ii)))
                            End If
                        Next
                        'print group sum.
                        If (m_preKey(1) = m_curKey(1) And m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2) And m_curJoken.ColNm_Key(3) <> "" And m_preKey(3) = m_curKey(3)) = False Then
                            'calc last grouping(group level).
                            If m_preKey(1) = m_curKey(1) And m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2) Then
                                ' Keys 1 and 2 still match, so only key 3 changed or is unused:
                                ' only level 3 is printed and reset, while levels 2, 1 and 0 keep
                                ' adding.
                                intHeightGrpMeisai = 3
                                intHeightGrpKei = 3
                            Else
                                If m_preKey(1) = m_curKey(1) Then
                                    intHeightGrpMeisai = 3
                                    ' Key 1 matches but key 2 differs, so levels 3 and then 2 are
                                    ' printed and cleared; level 1 and the overall total keep
                                    ' accumulating.
                                    intHeightGrpKei = 2
                                Else
                                    intHeightGrpMeisai = 3
                                    ' Key 1 changed, so levels 3, 2 and 1 are flushed innermost
                                    ' first, giving nested subtotal rows before the next group's
                                    ' first detail row.
                                    intHeightGrpKei = 1
                                End If
                            End If
                            ' Each level is reset only after its row is printed; PrintRowHyo_Kei
                            ' skips a level whose GokeiOn flag is off or whose key column is
                            ' unset, but the reset still happens.
                            For ii As Integer = intHeightGrpMeisai To intHeightGrpKei Step -1
                                If PrintRowHyo_Kei(ii, strErrMsg) < 0 Then
                                    Exit Try
                                End If
                                m_grpKei(ii).Initialize()
                            Next
                        End If
                        'page cut on kaicode breaking.
                        Dim blnExceedLineOnly As Boolean
                        ' A change of key 1 lets PrintRowHyo_Meisai force a new page when
                        ' m_curJoken.KaiPage is set.
                        If m_preKey(1) <> m_curKey(1) Then
                            blnExceedLineOnly = True
                        Else
                            blnExceedLineOnly = False
                        End If
                        ' SetPreKey runs after the subtotal rows, which label themselves from
                        ' m_keyNm, and before the detail row, whose forced page break writes
                        ' m_preKey(1) and m_keyNm(1) into the new header.
                        If SetPreKey(dtTbl.Rows(iRow), strErrMsg, intHeightGrpMeisai, intHeightGrpKei) < 0 Then
                            Exit Try
                        End If
                        If PrintRowHyo_Meisai(dtTbl.Rows(iRow), blnExceedLineOnly, PI_ForExcel) < 0 Then
                            Exit Try
                        End If
                    End If
                    Call m_frmSyori.CountUp(0)
                    ' DoEvents lets the progress form handle a click on its cancel button between
                    ' rows; a cancel shows a message, skips the final totals and returns -255.
                    Application.DoEvents()
                    If m_frmSyori.CancelClicked Then
                        strErrMsg = "処理を中止しました。"
                        Exit Try
                    End If
                Next

                'print group sum.
                For ii As Integer = 3 To 0 Step -1
                    ' After the last row every level is flushed from 3 down to 0, so the overall
                    ' total is the last row written, and it appears only when GokeiOn(0) is set.
                    If PrintRowHyo_Kei(ii, strErrMsg) < 0 Then
                        Exit Try
                    End If
                Next

                'output end.
                .Page.End()
                .Report.End()


            End With

            ' Return 0 still passes through the Finally block below.
            Return 0

        Catch ex As Exception
            ' A StackTrace created here has the current method as frame 0, so the message names
            ' this method and its class rather than the place where the exception was thrown.
            Dim objTrace As New StackTrace()
            Dim objFrame As StackFrame = objTrace.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & objFrame.GetMethod.ReflectedType.ToString & vbNewLine & objFrame.GetMethod.Name

        Finally
            ' Finally runs on success, error and cancel alike; it tries to end the page and report
            ' each time and discards any exception from that, so the message below is still shown.
            Try
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' Reached only through Exit Try or the Catch block.
        Return -255
    End Function


    ''' <summary>
    ''' 改ページ
    ''' </summary>
    ''' <param name="PI_MustKaiPage"></param>
    ''' <param name="PI_ReplaceKaiSheetNm"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function KaiPageHyo(ByVal PI_MustKaiPage As Boolean, ByVal PI_ReplaceKaiSheetNm As Boolean) As Boolean
        ' Starts a new page when forced or when the next block of LineCount rows would not fit,
        ' writes the header cells again and resets m_xlsOutRowCount, and returns True only in that
        ' case; the callers ignore the result.
        Dim ret As Boolean = False
        Dim outRow As Integer = m_xlsOutRowCount + m_curJoken.DataStartLine
        With XlsxReport1
            ' Example: with DataStartLine 6, PageRowCount 50 and LineCount 2, an m_xlsOutRowCount
            ' of 42 gives outRow 48, and 48 + 2 = 50 fits; a count of 43 gives outRow 49, and 51
            ' exceeds 50, so a new page starts.
            If PI_MustKaiPage Or (outRow >= m_curJoken.PageRowCount Or outRow + m_curJoken.LineCount > m_curJoken.PageRowCount) Then
                ' The new page is set up the same way PrintDataHyo set up the first one, and every
                ' header cell filled there is filled again here.
                .Page.Next(True)
                .Page.Repeat(1, m_curJoken.PageRowCount)
                .Cell("**会社コード").Value = gstrKaiCd
                .Cell("**会社略名").Value = gstrKaiRyk
                If m_curJoken.KaiPage Then
                    .Cell("**グループコード").Value = m_preKey(1)
                    .Cell("**グループ名").Value = m_keyNm(1)
                End If
                .Cell("**帳票タイトル").Value = m_curJoken.JokenNm
                .Cell("**条件").Value = m_prtJoken
                .Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                'output header row.
                For ii As Integer = 0 To m_cellList.Count - 1
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Value = m_cellList(ii).JpnNm
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, xlColor.Black)
                    .Cell("**項目タイトル", m_cellList(ii).pt.X, m_cellList(ii).pt.Y).Attr.BackColor = Color.LightGray
                Next
                ' The sheet-name marker is written only on a forced break with the replace flag
                ' set; PrintRowHyo_Meisai passes PI_ForExcel for that flag, while subtotal rows
                ' always pass False.
                If PI_MustKaiPage And PI_ReplaceKaiSheetNm Then
                    .Cell("**エクセル出力時改シート名").Value = m_preKey(1) & "_" & m_keyNm(1)
                End If

                ' The new page's detail area starts empty, so the next block is placed at
                ' DataStartLine.
                m_xlsOutRowCount = 0

                ret = True
            End If
        End With
        Return ret
    End Function

    ''' <summary>
    ''' 明細１行の表示データをセット（Cell設定）
    ''' </summary>
    ''' <param name="PI_row"></param>
    ''' <param name="PI_Key1First"></param>
    ''' <param name="PI_ForExcel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintRowHyo_Meisai(ByRef PI_row As DataRow, ByVal PI_Key1First As Boolean, ByVal PI_ForExcel As Boolean) As Integer
        ' Writes one data row as a block of m_curJoken.LineCount sheet rows, adds its amounts to
        ' every m_grpKei level, frames the block and advances m_xlsOutRowCount; on error it shows
        ' its own message and returns -255, which leaves strErrMsg in PrintDataHyo empty.
        Dim strErrMsg As String = ""
        Dim cellDef As MDL_LS03_001.CellDef
        Dim hz As Integer
        Dim vt As Integer

        Try
            With XlsxReport1
                'output detail row.
                If m_curJoken.KaiPage And PI_Key1First Then
                    ' A forced page break happens only when per-group paging is on and key 1 has
                    ' just changed; otherwise KaiPageHyo breaks only if the block would overflow
                    ' the page.
                    KaiPageHyo(True, PI_ForExcel)
                Else
                    'page cut for next line.
                    KaiPageHyo(False, PI_ForExcel)
                End If
                For ii As Integer = 0 To m_cellList.Count - 1
                    cellDef = m_cellList(ii)
                    hz = cellDef.pt.X
                    ' pt.Y picks the line within the block, so vt is the block's row offset plus
                    ' that line, while hz is taken directly from pt.X.
                    vt = m_xlsOutRowCount + cellDef.pt.Y

                    ' Alignment and number format are set from the cell type before any value is
                    ' written, so numeric values written in Case Else below are shown with these
                    ' formats.
                    Select Case cellDef.cellType
                        Case MDL_LS03_001.enmCellType.LeftTxt
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.General
                        Case MDL_LS03_001.enmCellType.RightTxt
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        Case MDL_LS03_001.enmCellType.CenterTxt
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Center
                        Case MDL_LS03_001.enmCellType.Kin
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", hz, vt).Attr.Format = "#,##0"
                        Case MDL_LS03_001.enmCellType.Tnk
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", hz, vt).Attr.Format = gstrFmtTankaSyosuDisp
                        Case MDL_LS03_001.enmCellType.Sur
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", hz, vt).Attr.Format = gstrFmtSurSyosuDisp
                        Case MDL_LS03_001.enmCellType.Jur
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", hz, vt).Attr.Format = gstrFmtJurSyosuDisp
                        Case MDL_LS03_001.enmCellType.Sunpou
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", hz, vt).Attr.Format = gstrFmtSunpouSyosuDisp
                        Case MDL_LS03_001.enmCellType.TaniJur
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", hz, vt).Attr.Format = gstrFmtTaniJurSyosuDisp
                        Case MDL_LS03_001.enmCellType.Hijyu
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", hz, vt).Attr.Format = gstrFmtHijyuSyosuDisp
                        Case MDL_LS03_001.enmCellType.Kousa
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", hz, vt).Attr.Format = gstrFmtKousaSyosuDisp
                    End Select

                    If (cellDef.pt.Y = 1 AndAlso cellDef.pt.X = (m_curJoken.Hyoji_1.Count - 1)) OrElse _
                       (cellDef.pt.Y = 2 AndAlso cellDef.pt.X = (m_curJoken.Hyoji_2.Count - 1)) Then
                        .Cell("**項目", hz, vt).Attr.WrapText = True
                    End If

                    ' Cells with no field name get formatting only and stay empty.
                    If cellDef.fieldNm <> "" Then
                        Select Case cellDef.format
                            Case MDL_LS03_001.enmOutFormat.day
                                ' Date fields pass through Com06_99toDD and then Com06_DayFmt;
                                ' Continue For skips the generic value write below.
                                .Cell("**項目", hz, vt).Value = Com06_DayFmt(Com06_99toDD(PI_row(cellDef.fieldNm)))
                                Continue For
                            Case MDL_LS03_001.enmOutFormat.ym
                                ' Year-month values need at least six characters: 年 follows the
                                ' first four and 月 follows the next two; a shorter value throws,
                                ' and the row fails through the Catch block.
                                .Cell("**項目", hz, vt).Value = CType(PI_row(cellDef.fieldNm), String).Substring(0, 4) & "年" & CType(PI_row(cellDef.fieldNm), String).Substring(4, 2) & "月"
                                Continue For
                        End Select
                        Select Case cellDef.cellType
                            Case MDL_LS03_001.enmCellType.LeftTxt, MDL_LS03_001.enmCellType.RightTxt, MDL_LS03_001.enmCellType.CenterTxt
                                ' Line breaks in text cells become spaces, so the value stays on
                                ' one line, and non-empty text is also trimmed.
                                If CType(PI_row(cellDef.fieldNm), String) <> "" Then
                                    .Cell("**項目", hz, vt).Value = Replace(CType(PI_row(cellDef.fieldNm), String), vbNewLine, " ").Trim
                                Else
                                    .Cell("**項目", hz, vt).Value = Replace(CType(PI_row(cellDef.fieldNm), String), vbNewLine, " ")
                                End If

                            Case Else
                                ' Other types get the raw field value, so the number format set
                                ' above applies to it.
                                .Cell("**項目", hz, vt).Value = PI_row(cellDef.fieldNm)
                        End Select
                    End If
                Next

                'calc group summry.
                For ii As Integer = 0 To 3
                    ' Every detail row adds to all four levels; PrintDataHyo resets a level only
                    ' after printing it, so each level holds the rows since its last reset.
                    m_grpKei(ii).Sur += CDec(PI_row.Item("SUR"))
                    m_grpKei(ii).Kin += CDec(PI_row.Item("TARGET_KIN"))
                    m_grpKei(ii).Insu += CDec(PI_row.Item("INSU"))
                    m_grpKei(ii).Jur += CDec(PI_row.Item("JUR"))
                    ' MIKESI_KIN is read and summed only when NeedKesiSyukei is set; otherwise
                    ' MikesiKin is not touched here.
                    If m_curJoken.NeedKesiSyukei Then
                        m_grpKei(ii).MikesiKin += CDec(PI_row.Item("MIKESI_KIN"))
                    End If
                Next

                ' Borders are drawn before m_xlsOutRowCount advances, because PrintRowHyo_Keisen
                ' locates the block from the current offset; in the other order it would frame the
                ' next, still empty block.
                If PrintRowHyo_Keisen() < 0 Then
                    Exit Try
                End If

            End With 'XlsxReport1

            'add offset by last output row height. 
            m_xlsOutRowCount += m_curJoken.LineCount

            Return 0

        Catch ex As Exception
            Dim objTrace As New StackTrace()
            Dim objFrame As StackFrame = objTrace.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & objFrame.GetMethod.ReflectedType.ToString & vbNewLine & objFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return -255
    End Function

    ''' <summary>
    ''' 該当する合計行の表示データをセット
    ''' </summary>
    ''' <param name="PI_KeyNo"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintRowHyo_Kei(ByVal PI_KeyNo As Integer, ByRef PO_ErrMsg As String) As Integer
        ' Writes the subtotal row for one level (0 for the overall total, 1 to 3 for keys) from
        ' m_grpKei, labels and bolds it, frames it and advances m_xlsOutRowCount; unlike the other
        ' writers it shows no message and reports errors only through PO_ErrMsg.
        Dim cellDef As MDL_LS03_001.CellDef
        Dim hz As Integer   '行開始位置
        Dim vt As Integer

        Dim ii As Integer

        Try
            ' Cleared first, so a skipped level or a successful write leaves the caller's message
            ' empty.
            PO_ErrMsg = ""

            ' Level 0 depends only on GokeiOn(0); levels 1 to 3 also need a key column name, so an
            ' unused key level prints nothing and returns 0.
            If PI_KeyNo = 0 Then
                If m_curJoken.GokeiOn(PI_KeyNo) = False Then
                    Return 0
                End If
            Else
                If m_curJoken.GokeiOn(PI_KeyNo) = False Or m_curJoken.ColNm_Key(PI_KeyNo) = "" Then
                    Return 0
                End If
            End If

            With XlsxReport1
                'change page if it exceeds a page row.
                KaiPageHyo(False, False)

                ' Only columns bound to the five summed fields get a value; every other column of
                ' the block stays blank, leaving room for the label.
                For ii = 0 To m_cellList.Count - 1
                    cellDef = m_cellList(ii)
                    If cellDef.fieldNm <> "SUR" _
                        And cellDef.fieldNm <> "TARGET_KIN" _
                        And cellDef.fieldNm <> "INSU" _
                        And cellDef.fieldNm <> "JUR" _
                        And cellDef.fieldNm <> "MIKESI_KIN" Then
                        Continue For
                    End If

                    hz = cellDef.pt.X
                    vt = m_xlsOutRowCount + cellDef.pt.Y

                    Select Case cellDef.fieldNm
                        Case "SUR"
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", hz, vt).Attr.Format = gstrFmtSurSyosuDisp
                            .Cell("**項目", hz, vt).Value = m_grpKei(PI_KeyNo).Sur
                        Case "TARGET_KIN"
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", hz, vt).Attr.Format = "#,##0"
                            .Cell("**項目", hz, vt).Value = m_grpKei(PI_KeyNo).Kin
                        Case "INSU"
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", hz, vt).Attr.Format = gstrFmtSurSyosuDisp
                            .Cell("**項目", hz, vt).Value = m_grpKei(PI_KeyNo).Insu
                        Case "JUR"
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", hz, vt).Attr.Format = gstrFmtJurSyosuDisp
                            .Cell("**項目", hz, vt).Value = m_grpKei(PI_KeyNo).Jur
                        Case "MIKESI_KIN"
                            .Cell("**項目", hz, vt).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**項目", hz, vt).Attr.Format = "#,##0"
                            .Cell("**項目", hz, vt).Value = m_grpKei(PI_KeyNo).MikesiKin
                    End Select
                Next

                Dim ypos As Integer
                ' ypos is the 1-based sheet row of the block's last line. Example: DataStartLine
                ' 6, m_xlsOutRowCount 4 and LineCount 2 give ypos 11, so the label goes to B11 and
                ' is merged across B11:D11.
                ypos = m_curJoken.DataStartLine + m_xlsOutRowCount + (m_curJoken.LineCount - 1)

                ' The label is indented by one full-width space per level, so level 0 has no
                ' indent and level 3 has three spaces, followed by that level's name from m_keyNm.
                .Cell("B" & ypos).Value = New String("　"c, PI_KeyNo) & m_keyNm(PI_KeyNo) & " 計"
                .Cell("B" & ypos & ":D" & ypos).Attr.MergeCells = True

                ' Pos is given ypos - 1 for the same row that the B address names, which matches
                ' the zero-based row that PrintRowHyo_Keisen computes, and columns 1 through
                ' Hyoji_1.Count + 1 of the label line are bolded.
                .Pos(1, ypos - 1, m_curJoken.Hyoji_1.Count + 1, ypos - 1).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold

                ' As with detail rows, the frame is drawn before the offset moves on.
                If PrintRowHyo_Keisen() < 0 Then
                    Exit Try
                End If

            End With

            'add offset by last output row height. 
            m_xlsOutRowCount += m_curJoken.LineCount

            Return 0

        Catch ex As Exception
            Dim objTrace As New StackTrace()
            Dim objFrame As StackFrame = objTrace.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & objFrame.GetMethod.ReflectedType.ToString & vbNewLine & objFrame.GetMethod.Name

        End Try
        Return -255
    End Function

    ''' <summary>
    ''' 外枠と縦線を描く
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintRowHyo_Keisen() As Integer
        ' Frames the block that starts at the current m_xlsOutRowCount with a thin outer box and
        ' hairline verticals between columns, so callers must call it before advancing
        ' m_xlsOutRowCount; on error it shows its own message and returns -255.
        Dim strErrMsg As String = ""

        Try
            With XlsxReport1
                Dim lineStyle1 As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.Thin
                Dim lineStyle2 As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.Hair
                Dim hz As Integer = 1
                ' vt is the zero-based row of the block's first line, and hz 1 through hzEnd spans
                ' Hyoji_1.Count columns. Example: DataStartLine 6, an offset of 0, two lines and
                ' 10 columns frame rows 5 to 6 and columns 1 to 10.
                Dim vt As Integer = m_curJoken.DataStartLine + m_xlsOutRowCount - 1
                Dim hzEnd As Integer = hz + m_curJoken.Hyoji_1.Count - 1
                Dim vtEnd As Integer
                ' Only a LineCount of 2 makes the frame two rows tall; any other value frames a
                ' single row.
                If m_curJoken.LineCount = 2 Then
                    vtEnd = vt + 1
                Else
                    vtEnd = vt
                End If

                ' Hairlines go on every right edge first, and then the thin outer lines overwrite
                ' the box edges, including the hairline on the rightmost column.
                .Pos(hz, vt, hzEnd, vtEnd).Attr.LineRight(lineStyle2, xlColor.Black)
                .Pos(hz, vt, hzEnd, vt).Attr.LineTop(lineStyle1, xlColor.Black)
                .Pos(hz, vtEnd, hzEnd, vtEnd).Attr.LineBottom(lineStyle1, xlColor.Black)
                .Pos(hz, vt, hz, vtEnd).Attr.LineLeft(lineStyle1, xlColor.Black)
                .Pos(hzEnd, vt, hzEnd, vtEnd).Attr.LineRight(lineStyle1, xlColor.Black)
            End With 'XlsxReport1

            Return 0

        Catch ex As Exception
            Dim objTrace As New StackTrace()
            Dim objFrame As StackFrame = objTrace.GetFrame(0)
            strErrMsg = ex.Message & vbNewLine & vbNewLine & objFrame.GetMethod.ReflectedType.ToString & vbNewLine & objFrame.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "仕入明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return -255
    End Function

End Class
