' Exports the trace results held in the multi-sheet spread grid to Excel, and switches the
' search-criteria controls when the trace mode changes. SubF11Syori builds a line-broken condition
' text and hands the whole grid to the shared direct-output routine SetExceDirectOut. The template
' path runs PrintCommon, then PrintData, which calls PrintKeisen for every row and KaiPage for
' every sheet after the first. These methods share the condition buffer m_prtJoken, the output-row
' counter m_xlsOutRowCount, the m_Design_* layout fields and the progress form m_frmSyori.
' PrintCommon must set those fields and create m_frmSyori before PrintData runs, because PrintData
' reads them all.
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Dropdown
Imports AdvanceSoftware.VBReport

Partial Public Class FRM_LZ15_001
    Inherits FRM_COM01_001


    ''' <summary>
    ''' Excelデータ直接出力モード
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF11Syori()
        ' Every failure, including the empty-grid case, only sets this message. The Finally block
        ' shows it once, so an empty string means success.
        Dim mErrMsg As String = ""
        Try
            ' Exit Sub still runs the Finally block, which shows the no-data message and restores
            ' Enabled and the cursor even though they were never changed.
            If spdMain.ActiveSheet.RowCount = 0 Then
                mErrMsg = "出力するデータがありません"
                Exit Sub
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim wOpeName As String = ""

            ' The operation name is used only for the operation log. Any Tuiseki value outside the
            ' three cases logs an empty name.
            Select Case m_Joken.Tuiseki
                Case enmTuiseki.Trace_F
                    wOpeName = "トレースフォワート゛"
                Case enmTuiseki.Trace_B
                    wOpeName = "トレースバック"
                Case enmTuiseki.Trace_FE
                    wOpeName = "トレースフォワード（最終売上先）"
            End Select

            ''操作履歴
            FK01_WriteOpeLog("エクセル", "追跡:" & wOpeName)

            ' Clears the shared condition text so that nothing from an earlier export or print is
            ' carried over.
            m_prtJoken.Length = 0

            ' Each criterion is added only when the stored search condition m_Joken holds a
            ' non-blank value, but the text is read from the on-screen controls. For Trace_FE no
            ' case matches, so the buffer stays empty.
            Select Case m_Joken.Tuiseki
                Case enmTuiseki.Trace_F
                    If m_Joken.DenBnrCd.Trim <> "" Then
                        m_prtJoken.AppendLine("伝票：" & cboDenpyo.Text & "  ")
                    End If
                    If m_Joken.SoukoCd.Trim <> "" Then
                        m_prtJoken.AppendLine("倉庫：" & txtSoukoCd.Text & " " & lblSoukoNm.Text & "  ")
                    End If
                    ' The date line appears when either end is set. For example, with only KikanFr
                    ' filled the line reads "仕入日：" plus the formatted start date, "～", and
                    ' whatever Com06_DayFmt returns for the empty end box.
                    If m_Joken.KikanFr.Trim <> "" Or m_Joken.KikanTo.Trim <> "" Then
                        m_prtJoken.AppendLine("仕入日：" & Com06_DayFmt(txtKikanFr.Text) & "～" & Com06_DayFmt(txtKikanTo.Text) & "  ")
                    End If
                    If m_Joken.LotNo.Trim <> "" Then
                        m_prtJoken.AppendLine("LotNo：" & txtLotNo.Text & "  ")
                    End If
                    If m_Joken.TorihikiCd.Trim <> "" Then
                        m_prtJoken.AppendLine("仕入先：" & txtTorihikiCd.Text & " " & lblTorihikiRm.Text & "  ")
                    End If
                Case enmTuiseki.Trace_B
                    If m_Joken.DenBnrCd.Trim <> "" Then
                        m_prtJoken.AppendLine("伝票：" & cboDenpyo.Text & "  ")
                    End If
                    If m_Joken.SoukoCd.Trim <> "" Then
                        m_prtJoken.AppendLine("倉庫：" & txtSoukoCd.Text & " " & lblSoukoNm.Text & "  ")
                    End If
                    If m_Joken.KikanFr.Trim <> "" Or m_Joken.KikanTo.Trim <> "" Then
                        m_prtJoken.AppendLine("売上日：" & Com06_DayFmt(txtKikanFr.Text) & "～" & Com06_DayFmt(txtKikanTo.Text) & "  ")
                    End If
                    If m_Joken.LotNo.Trim <> "" Then
                        m_prtJoken.AppendLine("LotNo：" & txtLotNo.Text & "  ")
                    End If
                    If m_Joken.TorihikiCd.Trim <> "" Then
                        m_prtJoken.AppendLine("得意先：" & txtTorihikiCd.Text & " " & lblTorihikiRm.Text & "  ")
                    End If
            End Select

            ' Passes the form, the sheet name, the whole grid and the condition lines to the
            ' shared direct-output routine, together with mErrMsg.
            Call SetExceDirectOut(Me, C_XLS_SHEET_NM, spdMain, m_prtJoken, mErrMsg)

        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and SubF11Syori rather than
            ' the method that threw.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            mErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Closes the progress form only if one is still open. Errors here are swallowed so
            ' that re-enabling the form and showing the message always happen.
            Try
                If m_frmSyori IsNot Nothing Then
                    FK01_FncToTopGamen(Me.Handle, "")
                    m_frmSyori.Close()
                    m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If mErrMsg <> "" Then
                MessageBox.Show(mErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try
    End Sub

    ''' <summary>
    ''' 印刷処理
    ''' </summary>
    ''' <param name="PI_ForExcel"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' -255 is the failure result. It becomes 0 only after PrintData succeeds and the progress
        ' form is closed.
        Dim FUNCTION_RETURN As Integer = -255
        Try
            PO_ErrMsg = ""
            ''対象のシート名でデータがないか確認
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Try
            End If

            ' Must be created before PrintData, which calls SetBarValue, CountUp and CancelClicked
            ' on m_frmSyori without checking for Nothing.
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            ' Resets the page counter before a new run. PrintData resets it again together with
            ' the row counter.
            m_outPageCount = 0

            m_prtJoken.Length = 0

            ' Unlike SubF11Syori, this builds a single line with Append, and the dates are taken
            ' raw from the text boxes without Com06_DayFmt. The whole text goes into one header
            ' cell.
            Select Case m_Joken.Tuiseki
                Case enmTuiseki.Trace_F
                    If m_Joken.DenBnrCd.Trim <> "" Then
                        m_prtJoken.Append("伝票：" & cboDenpyo.Text & "  ")
                    End If
                    If m_Joken.SoukoCd.Trim <> "" Then
                        m_prtJoken.Append("倉庫：" & txtSoukoCd.Text & " " & lblSoukoNm.Text & "  ")
                    End If
                    If m_Joken.KikanFr.Trim <> "" Or m_Joken.KikanTo.Trim <> "" Then
                        m_prtJoken.Append("仕入日：" & txtKikanFr.Text & "～" & txtKikanTo.Text & "  ")
                    End If
                    If m_Joken.LotNo.Trim <> "" Then
                        m_prtJoken.Append("LotNo：" & txtLotNo.Text & "  ")
                    End If
                    If m_Joken.TorihikiCd.Trim <> "" Then
                        m_prtJoken.Append("仕入先：" & txtTorihikiCd.Text & " " & lblTorihikiRm.Text & "  ")
                    End If
                Case enmTuiseki.Trace_B
                    If m_Joken.DenBnrCd.Trim <> "" Then
                        m_prtJoken.Append("伝票：" & cboDenpyo.Text & "  ")
                    End If
                    If m_Joken.SoukoCd.Trim <> "" Then
                        m_prtJoken.Append("倉庫：" & txtSoukoCd.Text & " " & lblSoukoNm.Text & "  ")
                    End If
                    If m_Joken.KikanFr.Trim <> "" Or m_Joken.KikanTo.Trim <> "" Then
                        m_prtJoken.Append("売上日：" & txtKikanFr.Text & "～" & txtKikanTo.Text & "  ")
                    End If
                    If m_Joken.LotNo.Trim <> "" Then
                        m_prtJoken.Append("LotNo：" & txtLotNo.Text & "  ")
                    End If
                    If m_Joken.TorihikiCd.Trim <> "" Then
                        m_prtJoken.Append("得意先：" & txtTorihikiCd.Text & " " & lblTorihikiRm.Text & "  ")
                    End If
            End Select

            ' Trace_FE uses its own design sheet and column count. PrintKeisen draws borders up to
            ' m_Design_Cols, so the two values must stay paired with the sheet.
            If m_Joken.Tuiseki = enmTuiseki.Trace_FE Then
                m_Design_ShtNm = C_XLS_SHEET_NM_FE
                m_Design_Cols = C_DSN_COLS_FE
            Else
                m_Design_ShtNm = C_XLS_SHEET_NM
                m_Design_Cols = C_DSN_COLS
            End If


            m_Design_StartRow = 9   ''デザイン上の開始行数(行削除のとき)
            m_Design_Rows = 1       ''デザイン上の１レコードの行数(罫線を書くときに使用)

            ' Used by Page.Repeat in PrintData and again in KaiPage for every new page.
            m_Design_PageRow = C_DSN_PAGEROW

            ''エクセル直接出力の場合
            If PrintData() < 0 Then
                ' PrintData has already shown its own message, so PO_ErrMsg stays empty and the
                ' result stays -255.
                Exit Try
            End If

            FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)

            m_frmSyori.Close()
            m_frmSyori = Nothing


            ' Success is reported only after the progress form is closed and cleared.
            FUNCTION_RETURN = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            ' Frame 0 is PrintCommon itself, so the message names this method, not the one that
            ' threw.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
        End Try
        Return FUNCTION_RETURN
    End Function

    ''' <summary>
    ''' データ出力処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintData() As Integer
        ' Errors and cancellation only fill this message, and the Finally block shows it, so
        ' callers receive just -255 or 0.
        Dim mErrMsg As String = ""
        Dim RtnVal As Integer = -255
        Dim intRow As Integer
        Try
            ' Every cell, page and border call in this method and in PrintKeisen and KaiPage goes
            ' through this one report component.
            Dim xlsReport As CellReport = Me.XlsxReport1

            ' The progress bar is set up using the sheet count. CountUp below advances it once for
            ' each exported sheet.
            m_frmSyori.SetBarValue(spdMain.Sheets.Count, 0, 0)

            ' Uses the same template path that PrintCommon checked for existence.
            xlsReport.FileName = gstrXlsDirNm & "\" & m_ExcelTemplateNm

            ''レポート開始
            xlsReport.Report.Start(ReportMode.Excel, C_XLS_SHEET_NM)
            xlsReport.Report.File()

            ' ページを開始する
            xlsReport.Page.Start(m_Design_ShtNm, "1")

            ' Applies the page layout with the design page-row count. KaiPage repeats this call
            ' after each new page.
            xlsReport.Page.Repeat(1, m_Design_PageRow)

            m_xlsOutRowCount = 0
            m_outPageCount = 0

            ' Sheets 0 and 1 are never exported. Sheet 2 fills the first page and its header, and
            ' each later sheet gets its own page. For example, 5 sheets produce pages from indices
            ' 2, 3 and 4. With 2 or fewer sheets the loop never runs.
            For spdCnt As Integer = 2 To spdMain.Sheets.Count - 1

                ' KaiPage also resets m_xlsOutRowCount to 0, so every sheet writes from the first
                ' detail row of its page.
                If spdCnt >= 3 Then
                    ''改シート
                    Call KaiPage(spdMain.Sheets(spdCnt).SheetName)
                Else
                    Select Case m_Joken.Tuiseki
                        Case enmTuiseki.Trace_F
                            xlsReport.Cell("**追跡").Value = "トレースフォワート゛"
                            xlsReport.Cell("**条件_商品").Value = txtHinCd.Text & " " & lblHinRm.Text
                            xlsReport.Cell("**条件_その他").Value = m_prtJoken.ToString
                        Case enmTuiseki.Trace_B
                            xlsReport.Cell("**追跡").Value = "トレースバック"
                            xlsReport.Cell("**条件_商品").Value = txtHinCd.Text & " " & lblHinRm.Text
                            xlsReport.Cell("**条件_その他").Value = m_prtJoken.ToString
                        ' Trace_FE writes lot information in place of the product and
                        ' other-condition cells, and its condition buffer is empty anyway.
                        Case enmTuiseki.Trace_FE
                            xlsReport.Cell("**追跡").Value = "トレースフォワート゛（最終売上先）"
                            xlsReport.Cell("**条件_Lot情報").Value = "LotNo：" & txtLotNo.Text & " Lot連番：" & lblFukumu.Text
                    End Select

                    xlsReport.Cell("**会社").Value = gstrKaiCd & " " & gstrKaiRyk

                End If

                ' intRow is an offset from each "**" placeholder cell, so row i of a sheet goes to
                ' the m_xlsOutRowCount-th repeat of the detail line.
                For i As Integer = 0 To spdMain.Sheets(spdCnt).RowCount - 1
                    intRow = m_xlsOutRowCount

                    ' The two layouts read different grid column indexes, so moving a grid column
                    ' means updating the matching index here.
                    If m_Joken.Tuiseki = enmTuiseki.Trace_FE Then
                        xlsReport.Cell("**売上日", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 1).Text
                        xlsReport.Cell("**得意先コード", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 2).Text
                        xlsReport.Cell("**得意先略名", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 3).Text
                        xlsReport.Cell("**商品コード", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 4).Text
                        xlsReport.Cell("**品名", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 5).Text
                        xlsReport.Cell("**売上伝票No", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 10).Text
                        xlsReport.Cell("**寸法１", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 6).Text
                        xlsReport.Cell("**寸法２", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 7).Text
                        xlsReport.Cell("**寸法３", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 8).Text
                        xlsReport.Cell("**寸法４", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 9).Text
                        xlsReport.Cell("**員数", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 11).Text
                        xlsReport.Cell("**重量", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 12).Text
                        xlsReport.Cell("**単", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 13).Text
                        xlsReport.Cell("**売上単価", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 14).Text
                        xlsReport.Cell("**売上金額", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, C_DSN_COLS_FE).Text
                    Else
                        xlsReport.Cell("**LOT連番", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 6).Text
                        xlsReport.Cell("**LOTNo", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 5).Text
                        xlsReport.Cell("**入出庫日", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 7).Text
                        xlsReport.Cell("**伝票", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 8).Text
                        xlsReport.Cell("**伝票No", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 9).Text
                        xlsReport.Cell("**伝区", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 11).Text
                        xlsReport.Cell("**倉庫略名", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 12).Text
                        xlsReport.Cell("**入出庫・品名", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 13).Text
                        xlsReport.Cell("**寸法１", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 14).Text
                        xlsReport.Cell("**寸法２", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, C_DSN_COLS_FE).Text
                        xlsReport.Cell("**寸法３", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 16).Text
                        xlsReport.Cell("**寸法４", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 17).Text
                        xlsReport.Cell("**員数", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 18).Text
                        xlsReport.Cell("**重量", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 19).Text
                        xlsReport.Cell("**原", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, C_DSN_COLS).Text
                        xlsReport.Cell("**原単価", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 21).Text
                        xlsReport.Cell("**単", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 22).Text
                        xlsReport.Cell("**売上単価", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 23).Text
                        xlsReport.Cell("**ミルシートNo", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 24).Text
                        xlsReport.Cell("**備考", 0, intRow).Value = spdMain.Sheets(spdCnt).Cells(i, 25).Text
                    End If

                    ' PrintKeisen has already shown its error, so mErrMsg stays empty and the
                    ' method returns -255.
                    If PrintKeisen() < 0 Then
                        Exit Try
                    End If

                    '' 罫線分のカウントを増加
                    m_xlsOutRowCount += m_Design_Rows

                Next

                ''   プログレスバーに処理中件数をセットする
                m_frmSyori.CountUp(0)
                ' Lets the progress form process a Cancel click. Cancellation is checked only
                ' after a whole sheet has been written, not after each row.
                System.Windows.Forms.Application.DoEvents()

                ''   キャンセルボタン押下または閉じるボタン押下チェック
                If m_frmSyori.CancelClicked = True Then
                    ' Cancelling leaves RtnVal at -255, and the Finally block still ends the page
                    ' and the report.
                    mErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next

            '' ページを終了する
            xlsReport.Page.End()

            '' レポートを終了する
            xlsReport.Report.End()

            ' Only the local reference is cleared. The Finally block still ends the page and
            ' report through XlsxReport1.
            xlsReport = Nothing

            ' Reached only when every sheet has been written without a border failure or
            ' cancellation.
            RtnVal = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            mErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            ' Frame 0 is PrintData, so the message names this method. The Finally block then ends
            ' the report and shows the message.
            Exit Try
        Finally
            ' Ends the page and report on every exit path, including cancellation and border
            ' failure. On success they were already ended, so any error from ending them again is
            ' ignored.
            Try
                Me.XlsxReport1.Page.End()
                Me.XlsxReport1.Report.End()
            Catch ex As Exception
            End Try

            ' Shown here, so PrintCommon receives only the -255 result and leaves its own message
            ' empty.
            If mErrMsg <> "" Then
                MessageBox.Show(mErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return RtnVal

    End Function

    ''' <summary>
    ''' PrintKeisen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PrintKeisen() As Integer
        ' A border error is shown here. The caller receives only -255 and stops writing rows.
        Dim mErrMsg As String = ""
        Dim FUNCTION_RETURN As Integer = -255


        Try
            Dim xlsReport As CellReport = Me.XlsxReport1

            With xlsReport

                ' Every edge uses the same thin line style and the same fixed colour value.
                Dim lineType As AdvanceSoftware.VBReport.BorderStyle = AdvanceSoftware.VBReport.BorderStyle.LineThin
                ' Despite its name, this is the first column (1) of the border range. The Pos
                ' calls below take column and row pairs.
                Dim sRow As Integer = 1
                ' For example, with m_Design_StartRow 9 and m_xlsOutRowCount 0, the range starts
                ' at row index 8. The next row starts at 9 after the caller adds m_Design_Rows.
                Dim sRowIndex As Integer = Me.m_Design_StartRow + m_xlsOutRowCount - 1                 '開始行インデックス
                ' With sRow 1, the last column equals m_Design_Cols. That means C_DSN_COLS or
                ' C_DSN_COLS_FE, as chosen in PrintCommon.
                Dim eColIndex As Integer = sRow + Me.m_Design_Cols - 1                                 '終端列インデックス(メインの列数(列タイトル一覧より）と同じにする)
                ' With m_Design_Rows 1, the end row equals the start row, so each call draws a box
                ' around one record line.
                Dim eRowIndex As Integer = sRowIndex + (Me.m_Design_Rows - 1)                          '終端行インデックス

                ' A right edge on every cell in the range draws the vertical lines between
                ' columns. The next calls add the top, bottom and outer left and right edges.
                .Pos(sRow, sRowIndex, eColIndex, eRowIndex).Attr.LineRight(lineType, &H70000008)
                .Pos(sRow, sRowIndex, eColIndex, sRowIndex).Attr.LineTop(lineType, &H70000008)
                .Pos(sRow, eRowIndex, eColIndex, eRowIndex).Attr.LineBottom(lineType, &H70000008)
                .Pos(sRow, sRowIndex, sRow, eRowIndex).Attr.LineLeft(lineType, &H70000008)
                .Pos(eColIndex, sRowIndex, eColIndex, eRowIndex).Attr.LineRight(lineType, &H70000008)

            End With

            FUNCTION_RETURN = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            mErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Exit Try
        Finally
            ' Shown here, before returning, so PrintData exits without a second message.
            If mErrMsg <> "" Then
                MessageBox.Show(mErrMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        Return FUNCTION_RETURN

    End Function

    ''' <summary>
    ''' 改ページ処理
    ''' </summary>
    ''' <param name="PI_ReplaceKaiSheetNm">改ページしたシート名につける接頭語</param>
    ''' <remarks></remarks>
    Private Function KaiPage(ByVal PI_ReplaceKaiSheetNm As String) As Boolean

        ' Always returns True. PrintData ignores the result.
        Dim rtnVal As Boolean = False
        Dim intRow As Integer = m_xlsOutRowCount + m_Design_StartRow

        ' Page.Next starts a new page for the next grid sheet, and Page.Repeat must then be
        ' applied again for that page.
        With Me.XlsxReport1

            '' ページを開始する
            .Page.Next(True)

            ' ここでページ指定が必要である。
            .Page.Repeat(1, Me.m_Design_PageRow)


            ' Only the two trace modes write the mode and condition cells on later pages. Trace_FE
            ' pages get only the company and sheet-name cells.
            Select Case m_Joken.Tuiseki
                Case enmTuiseki.Trace_F
                    .Cell("**追跡").Value = "トレースフォワート゛"
                    ' On later pages the product condition cell shows the grid sheet name instead
                    ' of the product code and name.
                    .Cell("**条件_商品").Value = PI_ReplaceKaiSheetNm

                    .Cell("**条件_その他").Value = m_prtJoken.ToString
                Case enmTuiseki.Trace_B
                    .Cell("**追跡").Value = "トレースバック"
                    .Cell("**条件_商品").Value = PI_ReplaceKaiSheetNm

                    .Cell("**条件_その他").Value = m_prtJoken.ToString
            End Select

            ' The company cell is written on every new page, as PrintData does for the first page.
            .Cell("**会社").Value = gstrKaiCd & " " & gstrKaiRyk

            ' Fills the template placeholder for the Excel sheet name with the grid sheet name.
            .Cell("**エクセル出力時改シート名").Value = PI_ReplaceKaiSheetNm

            '' 改頁時の使用開始行番号の設定
            m_xlsOutRowCount = 0

            ' The row counter was reset above, so the caller's next row lands on the first detail
            ' line of this page.
            rtnVal = True

        End With

        Return rtnVal

    End Function


    ''' <summary>
    ''' INIファイル読込処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReadIni() As Integer
        Dim strMsg As String = ""
        ' -255 is the failure result, and it remains only if an exception is raised before fncRet
        ' is set to 0.
        Dim fncRet As Integer = -255
        Dim strINIFilePath As String
        Dim strAppPath As String
        Dim strHokanBasyoALL As String
        Dim intALLLen As Integer
        Try
            ''iniファイル読込み処理
            fncRet = 0
            Exit Try
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try
        Return fncRet
    End Function

    ''' <summary>
    ''' INIファイル書込処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function WriteIni() As Integer
        Dim strMsg As String = ""
        ' -255 is the failure result, and it remains only if an exception is raised before fncRet
        ' is set to 0.
        Dim fncRet As Integer = -255
        Dim strINIFilePath As String
        Dim strAppPath As String
        Dim strHokanBasyoALL As String
        Dim intALLLen As Integer
        Try
            ''iniファイル書込処理
            fncRet = 0
            Exit Try
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            strMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_XLS_SHEET_NM, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End If
        End Try
        Return fncRet
    End Function

    ''' <summary>
    ''' One handler serves all three trace radio buttons. A switch raises CheckedChanged for both
    ''' the cleared and the newly checked button, so this runs twice, and both runs end in the same
    ''' state.
    ''' </summary>
    Private Sub radTrace_F_CheckedChanged(sender As Object, e As EventArgs) Handles radTrace_F.CheckedChanged, radTrace_B.CheckedChanged, radTrace_FE.CheckedChanged
        ' Select Case True takes the first radio button that is checked. Case Else covers the
        ' moment when none is checked and shows the original-lot controls.
        Select Case True
            Case radTrace_F.Checked
                lblTitle_Hin.Visible = True
                txtHinCd.Visible = True
                lblHinRm.Visible = True

                lblTitleDenBnr.Visible = True

                lblTitle_Souko.Visible = True
                txtSoukoCd.Visible = True
                lblSoukoNm.Visible = True

                lblTitle_Kikan.Visible = True
                lblTitle_Kikan.Text = "仕入日"
                txtKikanFr.Visible = True
                txtKikanTo.Visible = True

                lblTitle_Torihiki.Visible = True
                lblTitle_Torihiki.Text = "仕入先"
                txtTorihikiCd.Visible = True
                ' The same code box looks up suppliers in forward-trace mode and customers in
                ' backward-trace mode, so stale codes are cleared below.
                txtTorihikiCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk
                lblTorihikiRm.Visible = True

                cboDenpyo.Visible = True
                Label5.Visible = True
                ' Also blanked in the other modes. In Trace_FE, PrintData writes this label after
                ' "Lot連番：" in the lot header cell.
                lblFukumu.Text = "を含む"

                cboOrgLotNo.Visible = False
                lblTitleOrgLot.Visible = False
                lblOrgLotKensuu.Visible = False

            Case radTrace_B.Checked
                lblTitle_Hin.Visible = True
                txtHinCd.Visible = True
                lblHinRm.Visible = True

                lblTitleDenBnr.Visible = True

                lblTitle_Souko.Visible = True
                txtSoukoCd.Visible = True
                lblSoukoNm.Visible = True

                lblTitle_Kikan.Visible = True
                lblTitle_Kikan.Text = "売上日"
                txtKikanFr.Visible = True
                txtKikanTo.Visible = True

                lblTitle_Torihiki.Visible = True
                lblTitle_Torihiki.Text = "得意先"
                txtTorihikiCd.Visible = True
                txtTorihikiCd.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk
                lblTorihikiRm.Visible = True

                cboDenpyo.Visible = True
                Label5.Visible = True
                lblFukumu.Text = "を含む"

                cboOrgLotNo.Visible = False
                lblTitleOrgLot.Visible = False
                lblOrgLotKensuu.Visible = False

            ' Trace_FE hides the product, warehouse, period, partner and slip criteria. It leaves
            ' the lot-number box as it is, and PrintData uses that box for the lot header.
            Case radTrace_FE.Checked
                lblTitle_Hin.Visible = False
                txtHinCd.Visible = False
                lblHinRm.Visible = False

                lblTitleDenBnr.Visible = False

                lblTitle_Souko.Visible = False
                txtSoukoCd.Visible = False
                lblSoukoNm.Visible = False

                lblTitle_Kikan.Visible = False
                txtKikanFr.Visible = False
                txtKikanTo.Visible = False

                lblTitle_Torihiki.Visible = False
                txtTorihikiCd.Visible = False
                lblTorihikiRm.Visible = False

                cboDenpyo.Visible = False
                Label5.Visible = False
                lblFukumu.Text = ""

                cboOrgLotNo.Visible = False
                lblTitleOrgLot.Visible = False
                lblOrgLotKensuu.Visible = False
            Case Else
                lblTitle_Hin.Visible = False
                txtHinCd.Visible = False
                lblHinRm.Visible = False

                lblTitleDenBnr.Visible = False

                lblTitle_Souko.Visible = False
                txtSoukoCd.Visible = False
                lblSoukoNm.Visible = False

                lblTitle_Kikan.Visible = False
                txtKikanFr.Visible = False
                txtKikanTo.Visible = False

                lblTitle_Torihiki.Visible = False
                txtTorihikiCd.Visible = False
                lblTorihikiRm.Visible = False

                cboDenpyo.Visible = False
                Label5.Visible = False
                lblFukumu.Text = ""

                cboOrgLotNo.Visible = True
                lblTitleOrgLot.Visible = True
                lblOrgLotKensuu.Visible = True

        End Select

        ' Every mode switch clears all criteria so that values never carry over between modes.
        ' SelectedIndex 0 requires cboDenpyo to hold at least one item.
        cboDenpyo.SelectedIndex = 0
        txtHinCd.Text = ""
        lblHinRm.Text = ""
        txtSoukoCd.Text = ""
        lblSoukoNm.Text = ""
        txtKikanFr.Text = ""
        txtKikanTo.Text = ""
        txtLotNo.Text = ""
        txtTorihikiCd.Text = ""
        lblTorihikiRm.Text = ""

        cboOrgLotNo.Text = ""
        ' The original-lot list is emptied and its count reset to "0件", and the combo stays
        ' disabled until it is filled again.
        cboOrgLotNo.Items.Clear()
        lblOrgLotKensuu.Text = "0件"

        cboOrgLotNo.Enabled = False
    End Sub

End Class
