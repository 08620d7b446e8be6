' Produces the order-number cost report from the rows on spdMain's active sheet, either printed or
' previewed as a VBReport document (F10) or exported straight to Excel from the grid (F11). F10
' picks a printer and calls PrintCommon. PrintCommon checks the template, opens the progress form
' in MDL_LU51_Main.m_frmSyori, builds the condition text in m_prtJoken and sets the m_Design_*
' layout fields. It then calls PrintData_Gokei or PrintData_Meisai, by report type, to fill the
' template. Both fill routines keep the running output row in m_xlsOutRowCount, which they share
' with KaiPage and PrintKeisen. Each key handler's Finally block closes the progress form,
' re-enables the form and shows any collected error.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class FRM_LU51_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' F10キー押下処理
    ''' </summary>
    ''' <remarks>「プレビュー表示画面」を立ち上げ、プレビューを行う</remarks>
    Protected Overrides Sub SubF10Syori()
        ' Collects the error text from every step below; the Finally block shows it once, so an
        ' early Exit Sub with this left empty shows no dialog.
        Dim strErrMsg As String = ""

        Try
            ' The form is disabled for the whole run; every exit path, including the Exit Sub
            ' statements inside this Try, passes through the Finally block that re-enables it.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            Dim strDefPrinterNm As String = ""
            Dim blnPrinterOK As Boolean = False
            Dim strWanPrinterNm As String = ""

            'プリンタ名設定
            Call Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", strDefPrinterNm)
            Dim strPrinterNm As String = ""
            ' The printer saved for this form in the ini file is validated here; if the check
            ' returns an empty name, the alternative name returned through strWanPrinterNm is used
            ' instead.
            strPrinterNm = Com02.Com02_CheckWanPrinter(strDefPrinterNm, strWanPrinterNm, blnPrinterOK)
            If strPrinterNm = "" Then
                strPrinterNm = strWanPrinterNm
                ' An empty printer name is fatal only when printing directly; with preview
                ' checked, the run continues and the name stays empty.
                If chkPreview.Checked = False And strPrinterNm = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbCrLf & _
                                    "プリンタを設定してください", "受注No別原価表", MessageBoxButtons.OK)
                    ' Leaving here still runs the Finally block, which restores the default
                    ' printer and re-enables the form.
                    Exit Sub
                End If
            End If

            'デフォルトプリンタ設定
            Call FK01.FK01_SetDefaultPrinter(strPrinterNm)

            '印刷共通処理呼び出し
            If PrintCommon(False, strErrMsg) < 0 Then
                ' A negative result means PrintCommon failed or the user cancelled. Its message,
                ' if any, is already in strErrMsg for the Finally block, and on a cancel it is
                ' empty, so no second dialog appears.
                Exit Sub
            End If

            Dim frmPre As FRM_COM01_Preview

            'ログ書き込み
            Select Case True
                ' Select Case True takes the first checked option button in this order; if none is
                ' checked, no operation log is written but printing still goes on.
                Case radJyuNoGokei.Checked
                    Call FK01.FK01_WriteOpeLog("印刷", radJyuNoGokei.Text & ", " & _
                                                    "受注No: " & txtJyuNoFr.Text & " ～ " & txtJyuNoTo.Text & ", " & _
                                                    "受注日: " & txtJyuYmdFr.Text & " ～ " & txtJyuYmdTo.Text)
                Case radJyuNoMeisai.Checked
                    Call FK01.FK01_WriteOpeLog("印刷", radJyuNoMeisai.Text & ", " & _
                                                    "受注No: " & txtJyuNoFr.Text & " ～ " & txtJyuNoTo.Text & ", " & _
                                                    "受注日: " & txtJyuYmdFr.Text & " ～ " & txtJyuYmdTo.Text)
                Case radJyuLineNoGokei.Checked
                    Call FK01.FK01_WriteOpeLog("印刷", radJyuLineNoGokei.Text & ", " & _
                                                    "受注No: " & txtJyuNoFr.Text & " ～ " & txtJyuNoTo.Text & ", " & _
                                                    "受注日: " & txtJyuYmdFr.Text & " ～ " & txtJyuYmdTo.Text)
                Case radJyuLineNoMeisai.Checked
                    Call FK01.FK01_WriteOpeLog("印刷", radJyuLineNoMeisai.Text & ", " & _
                                                    "受注No: " & txtJyuNoFr.Text & " ～ " & txtJyuNoTo.Text & ", " & _
                                                    "受注日: " & txtJyuYmdFr.Text & " ～ " & txtJyuYmdTo.Text)
            End Select

            'プレビュー表示
            frmPre = New FRM_COM01_Preview("受注No別原価表", FK01.gstrMyTmpDirNm & "\受注No別原価表", strPrinterNm)
            Try
                ' Fetches the document that PrintData_Gokei or PrintData_Meisai just built in
                ' XlsxReport1 under the name passed to Report.Start there, so this must run after
                ' PrintCommon has succeeded.
                frmPre.SetDocument(Me.XlsxReport1.GetDocument("受注No別原価表"))
                ' With preview off the report goes straight to the printer; the form is disposed either way.
                If Me.chkPreview.Checked = True Then
                    frmPre.ShowDialog(Me)
                Else
                    frmPre.PrintDirect()
                End If
            Finally
                frmPre.Dispose()
                frmPre = Nothing
            End Try

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names SubF10Syori and its
            ' type, not the method where the exception was raised.
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            ' Runs on every exit, so the system default printer is switched back even when the
            ' printer was changed at the top and printing then failed or was cancelled.
            Call FK01.FK01_SetDefaultPrinter(FK01.gstrDefaultPrinterNm)

            Try
                ' PrintCommon closes the progress form only on success, so after a failure or
                ' cancel it is still open and is closed here; any error from closing it is
                ' ignored.
                If MDL_LU51_Main.m_frmSyori IsNot Nothing Then
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                    MDL_LU51_Main.m_frmSyori.Close()
                    MDL_LU51_Main.m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            ' Only a non-empty message is shown, which keeps a user cancel (already reported by
            ' the fill routine) from raising a second dialog.
            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' F11キー印刷処理
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
        Dim strErrMsg As String = ""
        Try
            ' With no grid rows there is nothing to export; Exit Sub still reaches the Finally
            ' block, which shows this message.
            If spdMain.ActiveSheet.RowCount = 0 Then
                strErrMsg = "出力するデータがありません"
                Exit Sub
            End If

            Dim strTitle As String
            ' Case Else covers the line-number detail type and any other value of Tyohyo.
            Select Case MDL_LU51_Main.m_Joken.Tyohyo
                Case MDL_LU51_001.TyohyoSyu.JyuNoGokei
                    strTitle = "受注No別合計表"
                Case MDL_LU51_001.TyohyoSyu.JyuNoMeisai
                    strTitle = "受注No別明細表"
                Case MDL_LU51_001.TyohyoSyu.JyuLineNoGokei
                    strTitle = "受注行No別合計表"
                Case Else
                    strTitle = "受注行No別明細表"
            End Select

            'ログ書き込み
            Call FK01.FK01_WriteOpeLog("エクセル", strTitle & ", " & _
                                            "受注No: " & txtJyuNoFr.Text & " ～ " & txtJyuNoTo.Text & ", " & _
                                            "受注日: " & txtJyuYmdFr.Text & " ～ " & txtJyuYmdTo.Text)

            Me.Enabled = False
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Resetting Length reuses the shared builder; PrintCommon fills the same field with
            ' Append on one line, but this export uses AppendLine, so each condition lands on its
            ' own line.
            m_prtJoken.Length = 0
            m_prtJoken.AppendLine("受注No: " & MDL_LU51_Main.m_Joken.JyuNoFr & "～" & MDL_LU51_Main.m_Joken.JyuNoTo & " ")
            m_prtJoken.AppendLine("受注日: " & Com06.Com06_DayFmt(MDL_LU51_Main.m_Joken.JyuYmdFr) & "～" & Com06.Com06_DayFmt(MDL_LU51_Main.m_Joken.JyuYmdTo) & " ")
            Select Case MDL_LU51_Main.m_Joken.NouhinStatus
                Case MDL_LU51_001.NohinStatus.Zan
                    m_prtJoken.AppendLine("納品状況: 受注残")
                Case MDL_LU51_001.NohinStatus.Sumi
                    m_prtJoken.AppendLine("納品状況: 売上済み")
                    ' The "(完納)" note is added only for the sold status, and only when NouhinKanno
                    ' is True.
                    If MDL_LU51_Main.m_Joken.NouhinKanno = True Then
                        m_prtJoken.AppendLine("(完納)")
                    End If
                Case Else
                    m_prtJoken.AppendLine("納品状況: 全て")
            End Select

            ' EXCEL出力
            Call Com08.SetExceDirectOut(Me, strTitle, spdMain, m_prtJoken, strErrMsg)

        Catch ex As Exception
            ' As in SubF10Syori, frame 0 is this method, so the message names SubF11Syori.
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            Try
                ' Closes the progress form if another step left it open; errors from closing it
                ' are ignored.
                If MDL_LU51_Main.m_frmSyori IsNot Nothing Then
                    Call FK01.FK01_FncToTopGamen(Me.Handle, "")
                    MDL_LU51_Main.m_frmSyori.Close()
                    MDL_LU51_Main.m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default

            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' プレビュー＆印刷共通処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセジ</param>
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' The function returns -255 unless every step completes; only the last statement of the
        ' Try sets 0.
        PrintCommon = -255

        Try
            PO_ErrMsg = ""

            'デザインファイルチェック
            If Com05.Com05_CheckFileExist(FK01.gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm, False) <> 0 Then
                ' A missing template stops the run before the progress form is created, so only
                ' the error text comes back to the caller.
                PO_ErrMsg = "デザインファイルがありません" & vbCrLf & "(" & FK01.gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm & ")"
                Exit Function
            End If

            '処理中画面表示
            MDL_LU51_Main.m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            ' This is a placeholder range of 1; the fill routine resets it to the grid's row count
            ' before it loops.
            Call MDL_LU51_Main.m_frmSyori.SetBarValue(1, 0, 0)

            '帳票出力条件設定
            m_prtJoken.Length = 0
            ' Append without line breaks puts all conditions on one line, separated by trailing
            ' spaces, for the template's condition cell.
            m_prtJoken.Append("受注No: " & MDL_LU51_Main.m_Joken.JyuNoFr & "～" & MDL_LU51_Main.m_Joken.JyuNoTo & " ")
            m_prtJoken.Append("受注日: " & Com06.Com06_DayFmt(MDL_LU51_Main.m_Joken.JyuYmdFr) & "～" & Com06.Com06_DayFmt(MDL_LU51_Main.m_Joken.JyuYmdTo) & " ")
            Select Case MDL_LU51_Main.m_Joken.NouhinStatus
                Case MDL_LU51_001.NohinStatus.Zan
                    m_prtJoken.Append("納品状況: 受注残")
                Case MDL_LU51_001.NohinStatus.Sumi
                    m_prtJoken.Append("納品状況: 売上済み")
                    If MDL_LU51_Main.m_Joken.NouhinKanno = True Then
                        m_prtJoken.Append("(完納)")
                    End If
                Case Else
                    m_prtJoken.Append("納品状況: 全て")
            End Select

            '帳票ごとの印刷処理
            If MDL_LU51_Main.m_Joken.Tyohyo = MDL_LU51_001.TyohyoSyu.JyuNoGokei Or MDL_LU51_Main.m_Joken.Tyohyo = MDL_LU51_001.TyohyoSyu.JyuLineNoGokei Then
                ' Both summary types use data start row 8 and the summary page-row count; they
                ' differ only in column count and template sheet.
                m_Design_StartRow = 8
                m_Design_PageRow = C_DSN_PAGEROW_SUM
                If MDL_LU51_Main.m_Joken.Tyohyo = MDL_LU51_001.TyohyoSyu.JyuNoGokei Then
                    m_Design_Cols = C_DSN_COLS_SUM
                    m_Design_ShtNm = C_XLS_SHEET_NM_SUM
                Else
                    m_Design_Cols = C_DSN_COLS_SUM_LINE_NO
                    m_Design_ShtNm = C_XLS_SHEET_NM_SUM_LINE_NO
                End If

                ' A negative return means the fill routine failed or was cancelled and has already
                ' shown its own message; leaving here keeps -255 and leaves PO_ErrMsg empty.
                If PrintData_Gokei(PI_ForExcel) < 0 Then
                    Exit Function
                End If
            Else
                ' Both detail types share start row 9, the detail column count, the page-row count
                ' and the sheet.
                m_Design_StartRow = 9
                m_Design_Cols = C_DSN_COLS_MEI
                m_Design_PageRow = C_DSN_PAGEROW_MEI
                m_Design_ShtNm = C_XLS_SHEET_NM_MEI

                If PrintData_Meisai(PI_ForExcel) < 0 Then
                    Exit Function
                End If
            End If

            Call FK01.FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)

            '処理中画面閉じる
            Call MDL_LU51_Main.m_frmSyori.Close()
            MDL_LU51_Main.m_frmSyori = Nothing

            PrintCommon = 0
        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            ' Any exception leaves the function returning -255 with this message, which the caller
            ' shows.
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name
        End Try
    End Function

    ''' <summary>
    ''' Fills the summary sheet with one output row per grid row, and bolds the last row. Returns 0
    ''' on success and -255 on error or cancel; it shows its own message in both of those cases.
    ''' </summary>
    Private Function PrintData_Gokei(ByVal PI_ForExcel As Boolean) As Integer
        Dim strErrMsg As String = ""
        Dim lngRow As Integer
        PrintData_Gokei = -255

        Try
            With Me.XlsxReport1
                ' All data comes from the displayed grid, not the database, so the report matches
                ' what is on screen.
                Dim shtSpd As SheetView = spdMain.ActiveSheet
                '処理中画面表示
                Call MDL_LU51_Main.m_frmSyori.SetBarValue(shtSpd.RowCount, 0, 0)

                .FileName = FK01.gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm
                ' The document name given here is the one SubF10Syori later passes to GetDocument.
                Call .Report.Start(AdvanceSoftware.VBReport.ReportMode.Print, "受注No別原価表")
                Call .Report.File()
                Call .Page.Start(m_Design_ShtNm, "1")
                ' Page.Repeat gets m_Design_PageRow, the page-row count PrintCommon set for this
                ' report type.
                Call .Page.Repeat(1, m_Design_PageRow)

                Select Case MDL_LU51_Main.m_Joken.Tyohyo
                    Case MDL_LU51_001.TyohyoSyu.JyuLineNoGokei
                        If MDL_LU51_Main.m_Joken.UriTiahi = True Then
                            ' Cell addresses are named markers in the template plus a column and
                            ' row offset; header markers are always written at offset 0, 0.
                            .Cell("**タイトル", 0, 0).Value = "受注行No別売上・原価表（合計表）"
                        Else
                            .Cell("**タイトル", 0, 0).Value = "受注行No別原価表（合計表）"
                        End If
                    Case Else
                        If MDL_LU51_Main.m_Joken.UriTiahi = True Then
                            .Cell("**タイトル", 0, 0).Value = "受注No別売上・原価表（合計表）"
                        Else
                            .Cell("**タイトル", 0, 0).Value = "受注No別原価表（合計表）"
                        End If
                End Select
                .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk
                .Cell("**条件", 0, 0).Value = m_prtJoken
                ' The invariant culture keeps the slash date separator whatever the machine's
                ' regional settings are.
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                ' UriTiahi switches the order captions to their sales wording; the data columns
                ' written below stay the same.
                If MDL_LU51_Main.m_Joken.UriTiahi = True Then
                    .Cell("**受注日タイトル", 0, 0).Value = "売上日"
                    .Cell("**受注金額タイトル", 0, 0).Value = "売上金額"
                Else
                    .Cell("**受注日タイトル", 0, 0).Value = "受注日"
                    .Cell("**受注金額タイトル", 0, 0).Value = "受注金額"
                End If

                ' m_xlsOutRowCount is the output row offset from the marker row and is shared with
                ' KaiPage and PrintKeisen; it starts at zero for each report.
                m_xlsOutRowCount = 0

                For i As Integer = 0 To shtSpd.RowCount - 1
                    '改ページチェック
                    Call KaiPage(False, PI_ForExcel, 0)
                    lngRow = m_xlsOutRowCount
                    '書式
                    .Cell("**受注金額", 0, lngRow).Attr.Format = "#,##0"
                    .Cell("**仕入金額", 0, lngRow).Attr.Format = "#,##0"
                    .Cell("**粗利金額", 0, lngRow).Attr.Format = "#,##0"
                    '項目セット
                    .Cell("**受注No", 0, lngRow).Value = shtSpd.Cells(i, 1).Text
                    If MDL_LU51_Main.m_Joken.Tyohyo = MDL_LU51_001.TyohyoSyu.JyuLineNoGokei Then
                        ' The product name column is filled only for the line-number summary.
                        .Cell("**受注品名", 0, lngRow).Value = shtSpd.Cells(i, 2).Text
                    End If
                    .Cell("**得意先略名", 0, lngRow).Value = shtSpd.Cells(i, 4).Text
                    .Cell("**受注日", 0, lngRow).Value = shtSpd.Cells(i, 3).Text
                    .Cell("**担当略名", 0, lngRow).Value = shtSpd.Cells(i, 5).Text
                    .Cell("**受注金額", 0, lngRow).Value = shtSpd.Cells(i, 6).Text
                    .Cell("**仕入金額", 0, lngRow).Value = shtSpd.Cells(i, 7).Text
                    .Cell("**出庫金額", 0, lngRow).Value = shtSpd.Cells(i, 8).Text
                    .Cell("**切断金額", 0, lngRow).Value = shtSpd.Cells(i, 9).Text
                    .Cell("**生産金額", 0, lngRow).Value = shtSpd.Cells(i, 10).Text
                    .Cell("**加工金額", 0, lngRow).Value = shtSpd.Cells(i, 11).Text
                    .Cell("**原価計", 0, lngRow).Value = shtSpd.Cells(i, 12).Text
                    ' C_DSN_COLS_SUM and C_DSN_COLS_SUM_LINE_NO, which also give the summary
                    ' column counts, serve here as grid column indexes for gross profit and its
                    ' rate.
                    .Cell("**粗利金額", 0, lngRow).Value = shtSpd.Cells(i, C_DSN_COLS_SUM).Text
                    .Cell("**粗利率", 0, lngRow).Value = shtSpd.Cells(i, C_DSN_COLS_SUM_LINE_NO).Text
                    '係線を引く
                    If PrintKeisen(m_xlsOutRowCount, True) < 0 Then
                        Exit Function
                    End If

                    If i = shtSpd.RowCount - 1 Then
                        ' This is the sheet row of the row just written; for example, start row 8
                        ' with offset 3 gives 8 + 3 - 1 = 10, and columns 1 through m_Design_Cols
                        ' of it are bolded.
                        Dim lngMaxRow As Integer = m_Design_StartRow + m_xlsOutRowCount - 1
                        .Pos(1, lngMaxRow, m_Design_Cols, lngMaxRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold
                    End If

                    m_xlsOutRowCount += 1

                    MDL_LU51_Main.m_frmSyori.CountUp(0)
                    ' DoEvents lets the progress form process a click on its cancel button before
                    ' CancelClicked is checked.
                    Application.DoEvents()
                    If MDL_LU51_Main.m_frmSyori.CancelClicked = True Then
                        ' Cancelling sets the message and returns -255; the Finally block shows it
                        ' and ends the report.
                        strErrMsg = "処理を中止しました。"
                        Exit Function
                    End If
                Next

                '制御
                Call .Page.End()
                Call .Report.End()
            End With

            PrintData_Gokei = 0
        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            Try
                ' Runs on every exit so a cancelled or failed report is closed out. On success
                ' these calls repeat the ones above, and any error from them is ignored.
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try

            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fills the detail sheet from a grid made of group rows, item rows and subtotal rows. A
    ''' non-empty column 3 marks a subtotal row; otherwise a non-empty column 4 marks a group row,
    ''' and any other row is an item row. Returns 0 on success and -255 on error or cancel.
    ''' </summary>
    Private Function PrintData_Meisai(ByVal PI_ForExcel As Boolean) As Integer
        Dim strErrMsg As String = ""
        ' lngRow keeps the output offset of the latest group row and is passed to KaiPage and to
        ' PrintKeisen for subtotals.
        Dim lngRow As Integer = 0
        Dim lngEndRow As Integer
        PrintData_Meisai = -255

        Try
            With Me.XlsxReport1
                Dim shtSpd As SheetView = spdMain.ActiveSheet
                '処理中画面表示
                Call MDL_LU51_Main.m_frmSyori.SetBarValue(shtSpd.RowCount, 0, 0)

                .FileName = FK01.gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm
                Call .Report.Start(AdvanceSoftware.VBReport.ReportMode.Print, "受注No別原価表")
                Call .Report.File()
                Call .Page.Start(m_Design_ShtNm, "1")
                Call .Page.Repeat(1, m_Design_PageRow)

                Select Case MDL_LU51_Main.m_Joken.Tyohyo
                    Case MDL_LU51_001.TyohyoSyu.JyuLineNoMeisai
                        If MDL_LU51_Main.m_Joken.UriTiahi = True Then
                            .Cell("**タイトル", 0, 0).Value = "受注行No別売上・原価表（明細表）"
                        Else
                            .Cell("**タイトル", 0, 0).Value = "受注行No別原価表（明細表）"
                        End If
                    Case Else
                        If MDL_LU51_Main.m_Joken.UriTiahi = True Then
                            .Cell("**タイトル", 0, 0).Value = "受注No別売上・原価表（明細表）"
                        Else
                            .Cell("**タイトル", 0, 0).Value = "受注No別原価表（明細表）"
                        End If
                End Select
                .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk
                .Cell("**条件", 0, 0).Value = m_prtJoken
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                ' For the line-number detail type the number column is captioned as order number
                ' plus line number.
                If MDL_LU51_Main.m_Joken.Tyohyo = MDL_LU51_001.TyohyoSyu.JyuLineNoMeisai Then
                    .Cell("**受注Noタイトル", 0, 0).Value = "受注No-行No"
                Else
                    .Cell("**受注Noタイトル", 0, 0).Value = "受注No"
                End If

                If MDL_LU51_Main.m_Joken.UriTiahi = True Then
                    .Cell("**受注日タイトル", 0, 0).Value = "売上日"
                    .Cell("**受注数量タイトル", 0, 0).Value = "売上数量"
                    .Cell("**受注重量タイトル", 0, 0).Value = "売上重量"
                    .Cell("**受注単価タイトル", 0, 0).Value = "売上単価"
                    .Cell("**受注金額タイトル", 0, 0).Value = "売上金額"
                Else
                    .Cell("**受注日タイトル", 0, 0).Value = "受注日"
                    .Cell("**受注数量タイトル", 0, 0).Value = "受注数量"
                    .Cell("**受注重量タイトル", 0, 0).Value = "受注重量"
                    .Cell("**受注単価タイトル", 0, 0).Value = "受注単価"
                    .Cell("**受注金額タイトル", 0, 0).Value = "受注金額"
                End If

                m_xlsOutRowCount = 0

                For i As Integer = 0 To shtSpd.RowCount - 1
                    ' Unlike the summary routine, KaiPage here gets the current group's starting
                    ' offset instead of 0.
                    Call KaiPage(False, PI_ForExcel, lngRow)

                    If shtSpd.Cells(i, 3).Text <> "" Then
                        ' Subtotal and item rows write to offset m_xlsOutRowCount - 1, so the
                        ' first row after a group row shares its output line. Trace: group, item,
                        ' item, subtotal use offsets 0, 0, 1, 2.
                        lngEndRow = m_xlsOutRowCount - 1
                        '書式
                        .Cell("**受注金額", 0, lngEndRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        .Cell("**受注金額", 0, lngEndRow).Attr.Format = "#,##0"
                        .Cell("**仕入金額", 0, lngEndRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        .Cell("**仕入金額", 0, lngEndRow).Attr.Format = "#,##0"
                        .Cell("**出庫金額", 0, lngEndRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        .Cell("**出庫金額", 0, lngEndRow).Attr.Format = "#,##0"
                        .Cell("**切断金額", 0, lngEndRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        .Cell("**切断金額", 0, lngEndRow).Attr.Format = "#,##0"
                        .Cell("**生産金額", 0, lngEndRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        .Cell("**生産金額", 0, lngEndRow).Attr.Format = "#,##0"
                        .Cell("**原価計", 0, lngEndRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                        .Cell("**原価計", 0, lngEndRow).Attr.Format = "#,##0"

                        '項目セット(次明細)
                        .Cell("**受注品名", -1, lngEndRow).Value = shtSpd.Cells(i, 4).Text
                        .Cell("**受注品名", 0, lngEndRow).Value = shtSpd.Cells(i, 5).Text
                        .Cell("**受注金額", 0, lngEndRow).Value = shtSpd.Cells(i, 10).Text
                        .Cell("**仕入金額", 0, lngEndRow).Value = shtSpd.Cells(i, 20).Text
                        ' This equals the sheet row of lngEndRow; for example, start row 9 with
                        ' m_xlsOutRowCount 3 gives 11, which is bolded across all design columns.
                        Dim lngMaxRow As Integer = m_Design_StartRow + m_xlsOutRowCount - 1
                        .Pos(1, lngMaxRow, m_Design_Cols, lngMaxRow).Attr.FontStyle = AdvanceSoftware.VBReport.FontStyle.Bold

                        ' A subtotal whose column 3 is "2" draws lines from the current count; any
                        ' other subtotal draws them from the start of its group.
                        If shtSpd.Cells(i, 3).Text = "2" Then
                            '係線を引く
                            If PrintKeisen(m_xlsOutRowCount, True) < 0 Then
                                Exit Function
                            End If
                        Else
                            '係線を引く
                            If PrintKeisen(lngRow, True) < 0 Then
                                Exit Function
                            End If
                        End If
                    Else
                        '項目セット
                        If shtSpd.Cells(i, 4).Text <> "" Then
                            ' Group rows write at the current count itself, and that offset is
                            ' also saved in lngRow as the group's start.
                            lngEndRow = m_xlsOutRowCount
                            lngRow = m_xlsOutRowCount
                            .Cell("**受注No", 0, lngEndRow).Value = shtSpd.Cells(i, 4).Text
                            .Cell("**得意先略名", 0, lngEndRow).Value = shtSpd.Cells(i, 5).Text
                            .Cell("**受注日", 0, lngEndRow).Value = shtSpd.Cells(i, 9).Text
                            .Cell("**担当略名", 0, lngEndRow).Value = shtSpd.Cells(i, 10).Text

                            '黒太線に
                            Call .Pos(1, m_Design_StartRow + lngRow - 1, m_Design_Cols, m_Design_StartRow + (m_xlsOutRowCount - 1)).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thick, AdvanceSoftware.VBReport.xlColor.Black)
                        Else
                            lngEndRow = m_xlsOutRowCount - 1
                            '書式
                            .Cell("**受注数量", 0, lngEndRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            ' Quantity, weight and unit price use the decimal display formats held
                            ' in FK01; amounts are always formatted as whole numbers with
                            ' separators.
                            .Cell("**受注数量", 0, lngEndRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                            .Cell("**受注重量", 0, lngEndRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**受注重量", 0, lngEndRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                            .Cell("**受注単価", 0, lngEndRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**受注単価", 0, lngEndRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                            .Cell("**受注金額", 0, lngEndRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**受注金額", 0, lngEndRow).Attr.Format = "#,##0"

                            .Cell("**仕入数量", 0, lngEndRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**仕入数量", 0, lngEndRow).Attr.Format = FK01.gstrFmtSurSyosuDisp
                            .Cell("**仕入重量", 0, lngEndRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**仕入重量", 0, lngEndRow).Attr.Format = FK01.gstrFmtJurSyosuDisp
                            .Cell("**仕入単価", 0, lngEndRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**仕入単価", 0, lngEndRow).Attr.Format = FK01.gstrFmtTankaSyosuDisp
                            .Cell("**仕入金額", 0, lngEndRow).Attr.HorizontalAlignment = AdvanceSoftware.VBReport.HorizontalAlignment.Right
                            .Cell("**仕入金額", 0, lngEndRow).Attr.Format = "#,##0"

                            '項目セット
                            .Cell("**受注品名", 0, lngEndRow).Value = shtSpd.Cells(i, 5).Text
                            .Cell("**受注数量", 0, lngEndRow).Value = shtSpd.Cells(i, 6).Text
                            .Cell("**受注重量", 0, lngEndRow).Value = shtSpd.Cells(i, 7).Text
                            .Cell("**受注単価区分", 0, lngEndRow).Value = shtSpd.Cells(i, 8).Text
                            .Cell("**受注数量", 0, lngEndRow).Value = shtSpd.Cells(i, 6).Text
                            .Cell("**受注単価", 0, lngEndRow).Value = shtSpd.Cells(i, 9).Text
                            .Cell("**受注金額", 0, lngEndRow).Value = shtSpd.Cells(i, 10).Text

                            .Cell("**伝票区分名", 0, lngEndRow).Value = shtSpd.Cells(i, 11).Text
                            .Cell("**仕入日", 0, lngEndRow).Value = shtSpd.Cells(i, 12).Text
                            ' As in the summary, the design-size constants C_DSN_COLS_SUM,
                            ' C_DSN_COLS_SUM_LINE_NO and C_DSN_COLS_MEI are reused here as grid
                            ' column indexes.
                            .Cell("**仕入先略名", 0, lngEndRow).Value = shtSpd.Cells(i, C_DSN_COLS_SUM).Text
                            .Cell("**仕入品名", 0, lngEndRow).Value = shtSpd.Cells(i, C_DSN_COLS_SUM_LINE_NO).Text
                            .Cell("**仕入種別", 0, lngEndRow).Value = shtSpd.Cells(i, 15).Text
                            .Cell("**仕入数量", 0, lngEndRow).Value = shtSpd.Cells(i, 16).Text
                            .Cell("**仕入重量", 0, lngEndRow).Value = shtSpd.Cells(i, C_DSN_COLS_MEI).Text
                            .Cell("**原単価区分", 0, lngEndRow).Value = shtSpd.Cells(i, 18).Text
                            .Cell("**仕入単価", 0, lngEndRow).Value = shtSpd.Cells(i, 19).Text
                            .Cell("**仕入金額", 0, lngEndRow).Value = shtSpd.Cells(i, 20).Text
                        End If
                    End If

                    ' The count goes up for every grid row of every kind, so the output uses one
                    ' line fewer than the grid for each group row.
                    m_xlsOutRowCount += 1

                    MDL_LU51_Main.m_frmSyori.CountUp(0)
                    ' Lets a cancel click be handled between rows; a cancel returns -255 and the
                    ' message is shown in the Finally block.
                    Application.DoEvents()
                    If MDL_LU51_Main.m_frmSyori.CancelClicked = True Then
                        strErrMsg = "処理を中止しました。"
                        Exit Function
                    End If
                Next

                '制御
                Call .Page.End()
                Call .Report.End()
            End With

            PrintData_Meisai = 0
        Catch ex As Exception
            Dim objStackFrame As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod.ReflectedType.ToString & vbCrLf & objStackFrame.GetMethod().Name
        Finally
            Try
                ' Closes out the page and report on every exit; on success this repeats the calls
                ' above, and any error from them is ignored.
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try

            If strErrMsg <> "" Then
                Call MessageBox.Show(strErrMsg, "受注No別原価表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Function

End Class
