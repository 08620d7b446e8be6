' Implements the function-key commands of the goods in/out detail screen (入出庫明細表). F9 exports data
' through an Excel macro. F10 prints or previews the list through a report template. F11 copies
' the grid straight to Excel. F9 fetches fresh data into a DataSet and writes a format file and a
' data file. F10 relies on PrintCommon, which fills the condition text in m_prtJoken and then
' builds report pages with PrintDataHyo and KaiPageHyo. Those two share m_curJoken, the key
' arrays, the group totals and the m_xlsOutRowCount page counter, and a progress form in
' m_frmSyori is opened before them and closed afterwards.
Imports MiteRio.MDL_LZ01_001
Imports MiteRio.MDL_LZ01_Main
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread

Partial Public Class FRM_LZ01_001
    Inherits MiteRio.FRM_COM01_001
#Region "メンバー変数の宣言"

#End Region

#Region "出力処理(編集) = F9 key"
    ''' <summary>
    ''' F9 runs in this order: validate, prepare the export column lists, ask for conditions, fetch
    ''' data, write the format and data text files, then hand both file paths to an Excel macro.
    ''' Every early exit jumps to ExitProc, so the Finally block always re-enables the F9 button,
    ''' releases the DataSet and forms, and shows any message in PL_ErrMsg.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
        Dim PL_ErrMsg As String = ""
        Dim lngRow As Integer
        Dim PL_ds As DataSet = Nothing
        Dim PL_FrmJoken As FRM_FK12_001 = Nothing
        Try
            ' A negative result from FncErrCheck ends the command without a message here.
            lngRow = FncErrCheck()
            If lngRow < 0 Then
                Exit Sub
            End If

            'Excel出力データ作成
            SubSetExportCol_Edit()

            'Excel出力データ作成
            SubSetExportCol_Pivt()

#Region "条件入力"
            PL_FrmJoken = New FRM_FK12_001("LZ01", "入出庫明細表")
            ' The F9 button is marked in use only while the condition dialog is open. On cancel,
            ' Exit Sub still runs the Finally block, which restores the button and disposes the
            ' dialog.
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
            If PL_FrmJoken.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            PL_FrmJoken.Dispose()
            PL_FrmJoken = Nothing
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
#End Region

            '--- 進捗状況画面セット ---
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

#Region "検索処理"
            ' Conditions are taken from the screen controls into m_curJoken before the log entry
            ' and the query, so both use the same values.
            SetJokenFromCtrl()

            FK01_WriteOpeLog("出力", "入出庫日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)

            PL_ds = New DataSet
            lngRow = GetExportData(m_curJoken, PL_ds, PL_ErrMsg)

            ' Three outcomes stop the export: a negative result keeps the message from
            ' GetExportData, a result of 15 gets the "nothing to output" message, and an empty
            ' first table gets the zero-rows message.
            If lngRow < 0 Then
                GoTo ExitProc
            ElseIf lngRow = 15 Then
                PL_ErrMsg = "出力するデータがありません"
                GoTo ExitProc
            ElseIf PL_ds.Tables(0).Rows.Count = 0 Then
                PL_ErrMsg = "出力データは０件でした。"
                GoTo ExitProc
            End If
            ' Advances the progress bar past the "data fetch" step. DoEvents lets the cancel
            ' button click be seen before the files are written.
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            If m_frmSyori.CancelClicked Then
                PL_ErrMsg = "処理を中止しました。"
                GoTo ExitProc
            End If
#End Region

#Region " テキストファイル作成 "
            ' The format file is written before the data file. The macro below receives both paths
            ' in that same order.
            lngRow = FncMakeExportTxt_Fmt(PL_ErrMsg)
            If lngRow < 0 Then
                GoTo ExitProc
            End If

            lngRow = FncMakeExportTxt_Data(PL_ds, PL_ErrMsg)
            If lngRow < 0 Then
                GoTo ExitProc
            End If

            PL_ds.Dispose()
            PL_ds = Nothing
#End Region

            '--- 進捗状況画面終了 ---
            m_frmSyori.Close()
            m_frmSyori = Nothing

            Dim PL_FmtPath As String
            Dim PL_DataPath As String
            Dim PL_Param() As String
            PL_FmtPath = FK01.gstrMyTmpDirNm & C_EXP_FMT_FILE_NM
            PL_DataPath = FK01.gstrMyTmpDirNm & C_EXP_DATA_FILE_NM

            ReDim PL_Param(1)
            PL_Param(0) = PL_FmtPath
            PL_Param(1) = PL_DataPath

            ' The return value is not used here. Any message the macro call leaves in PL_ErrMsg is
            ' shown by the Finally block.
            lngRow = COM08_RunMacro(FK01.gstrXlsDirNm, "\FkHb_ListFmtMeisai.xlsm", "gSubMeisai_Exoprt", FK12.gstrFK12_ExportFileNm, PL_ErrMsg, PL_Param)

ExitProc:

        Catch ex As Exception
            ' Frame 0 is this method itself, so the message names this class and method, not the
            ' place where the exception was thrown.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PL_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally

            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)

            Try
                If Not PL_ds Is Nothing Then PL_ds.Dispose() : PL_ds = Nothing
            Catch ex As Exception

            End Try

            Try
                ' Brings this window back to the front before closing a progress form that an
                ' early exit left open.
                If Not m_frmSyori Is Nothing Then FK01_FncToTopGamen(Me.Handle, "") : m_frmSyori.Close() : m_frmSyori = Nothing
            Catch ex As Exception

            End Try

            Try
                If Not PL_FrmJoken Is Nothing Then PL_FrmJoken.Close() : PL_FrmJoken.Dispose() : PL_FrmJoken = Nothing
            Catch ex As Exception

            End Try

            If PL_ErrMsg <> "" Then
                MessageBox.Show(PL_ErrMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "出力処理(一覧印刷) = F10 key"
    ''' <summary>
    ''' F10 prints the list, or previews it when chkPreview is ticked. It temporarily makes the
    ''' chosen printer the system default and always restores FK01.gstrDefaultPrinterNm in Finally,
    ''' even after an error.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim PL_ErrMsg As String = ""

        Dim PL_PrinterNm As String
        Dim PL_WanPrinterNm As String = ""
        Dim PL_WanPrinterFlg As Boolean = False
        Dim PL_DefPrinterNm As String = ""

        Dim PL_result As Integer

        Try
            ' The row count of the grid decides whether there is anything to print. The report
            ' itself is built from m_ds inside PrintCommon.
            If spdMain.ActiveSheet.RowCount = 0 Then
                PL_ErrMsg = "印刷するデータがありません"
                GoTo ExitProc
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '-----------------------------
            ' デフォルトのプリンタをワンペーパー用に切替える
            '-----------------------------
            'デフォルト
            PL_PrinterNm = ""
            ' Starts from the printer name saved in the ini file under this form's name.
            ' Com02_CheckWanPrinter returns the printer to use and fills PL_DefPrinterNm as a
            ' fallback.
            Com05_IniGet(FK01.gstrMyPgIniFullPath, Me.Name, "ZenkaiPrinterName", PL_PrinterNm)
            'ワンについては、ペーパー設定はローカル一覧を参照する
            PL_WanPrinterNm = Com02_CheckWanPrinter(PL_PrinterNm, PL_DefPrinterNm, PL_WanPrinterFlg)
            If PL_WanPrinterNm = "" Then
                PL_WanPrinterNm = PL_DefPrinterNm
                ' An empty printer name stops the run only for direct printing. A preview can
                ' still open with no printer.
                If Me.chkPreview.Checked = False And PL_WanPrinterNm = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & Chr(13) & Chr(10) & "プリンタを設定してください", "入出庫明細表", MessageBoxButtons.OK)
                    ' PL_ErrMsg is left empty on this path because the message box was already
                    ' shown, so Finally does not show a second one.
                    GoTo ExitProc
                End If
            End If
            FK01_SetDefaultPrinter(PL_WanPrinterNm)
            '-----------------------------

            PL_result = PrintCommon(False, PL_ErrMsg)
            If PL_result < 0 Then
                GoTo ExitProc
            End If

            FK01_WriteOpeLog("印刷", cboJoken.Text & ", 入出庫日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)

            Dim PL_Prev As FRM_COM01_Preview
            PL_Prev = New FRM_COM01_Preview("入出庫明細表", FK01.gstrMyTmpDirNm & "\入出庫明細表", PL_WanPrinterNm)
            ' Takes the document that PrintCommon just built in XlsxReport1. PrintCommon must
            ' therefore succeed before this line runs.
            PL_Prev.SetDocument(XlsxReport1.GetDocument("入出庫明細表"))
            If chkPreview.Checked Then
                PL_Prev.ShowDialog(Me)
            Else
                PL_Prev.PrintDirect()
            End If
            PL_Prev.Dispose() : PL_Prev = Nothing

ExitProc:

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PL_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally

            FK01_SetDefaultPrinter(FK01.gstrDefaultPrinterNm)

            Try
                If Not m_frmSyori Is Nothing Then FK01_FncToTopGamen(Me.Handle, "") : m_frmSyori.Close() : m_frmSyori = Nothing
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If PL_ErrMsg <> "" Then
                MessageBox.Show(PL_ErrMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "出力処理(エクセル) = F11 key"
    ''' <summary>
    ''' F11 writes the grid contents to Excel with a two-line heading: the in/out date range, then
    ''' the sort keys.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
        Dim PL_ErrMsg As String = ""
        Try
            If spdMain.ActiveSheet.RowCount = 0 Then
                PL_ErrMsg = "出力するデータがありません"
                GoTo ExitProc
            End If

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            FK01_WriteOpeLog("エクセル", cboJoken.Text & ", 入出庫日: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)

            m_prtJoken.Length = 0
            m_prtJoken.AppendLine("入出庫日: " & Com06_DayFmt(m_curJoken.DenYmdFr) & "～" & Com06_DayFmt(m_curJoken.DenYmdTo) & " ")

            Dim PL_KeyJun As String
            PL_KeyJun = ""
            ' Builds the sort line from the non-blank keys joined by "、". For example, keys "A",
            ' blank and "C" give "A、C順".
            If Trim(m_curJoken.Key(1)) <> "" Then
                PL_KeyJun = m_curJoken.Key(1)
            End If

            If Trim(m_curJoken.Key(2)) <> "" Then
                PL_KeyJun = PL_KeyJun & "、" & m_curJoken.Key(2)
            End If

            If Trim(m_curJoken.Key(3)) <> "" Then
                PL_KeyJun = PL_KeyJun & "、" & m_curJoken.Key(3)
            End If
            m_prtJoken.AppendLine(PL_KeyJun & "順")

            'エクセル出力処理
            SetExceDirectOut(Me, m_curJoken.JokenNm, spdMain, m_prtJoken, PL_ErrMsg)

ExitProc:

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PL_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            Try
                If Not m_frmSyori Is Nothing Then FK01_FncToTopGamen(Me.Handle, "") : m_frmSyori.Close() : m_frmSyori = Nothing
            Catch ex As Exception

            End Try

            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If PL_ErrMsg <> "" Then
                MessageBox.Show(PL_ErrMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "一覧印刷メイン処理 "
    ''' <summary>
    ''' Returns 0 on success and -255 on any failure. The failure text goes to PO_ErrMsg, except
    ''' when PrintDataHyo fails, because it shows its own message box and leaves PO_ErrMsg empty.
    ''' </summary>
    Protected Function PrintCommon(ByVal PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim PL_result As Integer = -255

        Try
            PO_ErrMsg = ""

            'レポート定義ファイル設定
            If Com05_CheckFileExist(FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                PO_ErrMsg = ("デザインファイルがありません" & Chr(13) & Chr(10) & "(" & FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")")
                GoTo ExitProc
            End If

            'レポート条件
            m_prtJoken.Length = 0
            ' A date range is printed when either end is set, so a one-sided range appears with an
            ' empty side.
            If m_curJoken.DenYmdFr <> "" Or m_curJoken.DenYmdTo <> "" Then
                m_prtJoken.Append("入出庫日: " & Com06_DayFmt(m_curJoken.DenYmdFr) & "～" & Com06_DayFmt(m_curJoken.DenYmdTo) & " ")
            End If

            If m_curJoken.ChgYmdFr <> "" Or m_curJoken.ChgYmdTo <> "" Then
                m_prtJoken.Append("更新日: " & Com06_DayFmt(m_curJoken.ChgYmdFr) & "～" & Com06_DayFmt(m_curJoken.ChgYmdTo) & " ")
            End If

            ' Unlike F11, each key here gets its own "順" suffix and is separated by a space.
            If Trim(m_curJoken.Key(1)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(1) & "順 ")
            End If

            If Trim(m_curJoken.Key(2)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(2) & "順 ")
            End If

            If Trim(m_curJoken.Key(3)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(3) & "順 ")
            End If

            '--- 進捗状況画面セット ---
            m_frmSyori = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            m_frmSyori.SetBarValue(1, 0, 0)

            ' SyukeiGokei selects the totals-only layout. Otherwise the detail table with
            ' subtotals is printed.
            If m_curJoken.SyukeiGokei Then
                If PrintDataGokei() < 0 Then
                    GoTo ExitProc
                End If
            Else
                If PrintDataHyo(PI_ForExcel) < 0 Then
                    GoTo ExitProc
                End If
            End If

            FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)
            ' The progress form is closed only on success. On failure it stays open for the
            ' caller's Finally block to close.
            m_frmSyori.Close() : m_frmSyori = Nothing

            PL_result = 0

ExitProc:

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        End Try

        PrintCommon = PL_result
    End Function

    ''' <summary>
    ''' Writes every row of m_ds.Tables(0) into the report and prints group subtotals when a key
    ''' changes. The table must hold at least one row, because row 0 seeds the previous-key state.
    ''' Returns 0 on success and -255 otherwise, after showing its own message.
    ''' </summary>
    Private Function PrintDataHyo(ByVal PI_ForExcel As Boolean) As Integer
        Dim PL_ErrMsg As String = ""
        Dim dt As DataTable
        Dim I, J, K As Integer
        Dim lngGrp As Integer
        Dim lngGrpSt As Integer = 3
        Dim lngGrpEd As Integer = 1
        Dim blnGokei As Boolean
        Dim PL_RtnCd As Integer = -255
        Try
            '締め処理用にセット
            m_grpKei(0).Initialize()
            m_grpKei(1).Initialize()
            m_grpKei(2).Initialize()
            m_grpKei(3).Initialize()

            dt = m_ds.Tables(0)
            '前行のグループキーを初期化
            If SetPreKey(dt.Rows(0), PL_ErrMsg, lngGrpSt, lngGrpEd) < 0 Then
                GoTo ExitProc
            End If

            With XlsxReport1
                m_frmSyori.SetBarValue(dt.Rows.Count, 0, 0)

                .FileName = FK01.gstrXlsDirNm & "\" & m_ExcelTemplateNm

                ' The report is started, filled and ended inside this method. The caller only
                ' reads the finished document afterwards.
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Speed, "入出庫明細表")
                .Report.File()
                .Page.Start(m_curJoken.DesignSheetNm, "1")

                ' 頭1ページの見出し出力
                .Page.Repeat(1, m_curJoken.PageRowCount)

                '帳票ヘッダ値セット
                .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk

                '会社Page印字判定が「する」の時
                If m_curJoken.KaiPage Then
                    .Cell("**グループコード", 0, 0).Value = m_preKey(1)
                    .Cell("**グループ名", 0, 0).Value = m_keyNm(1)
                End If

                .Cell("**帳票タイトル", 0, 0).Value = m_curJoken.JokenNm
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                '改ページ時エクセルシート名
                If m_curJoken.KaiPage And PI_ForExcel Then
                    ' For Excel output with a page per top-level group, the sheet name combines
                    ' the group code and its name.
                    .Cell("**エクセル出力時改シート名", 0, 0).Value = m_preKey(1) & "_" & m_keyNm(1)
                End If

                '項目タイトルセット
                For I = 0 To m_cellList.Count - 1
                    .Cell("**項目タイトル", m_cellList.Item(I).pt.X, m_cellList.Item(I).pt.Y).Value = m_cellList.Item(I).JpnNm
                    .Cell("**項目タイトル", m_cellList.Item(I).pt.X, m_cellList.Item(I).pt.Y).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList.Item(I).pt.X, m_cellList.Item(I).pt.Y).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList.Item(I).pt.X, m_cellList.Item(I).pt.Y).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList.Item(I).pt.X, m_cellList.Item(I).pt.Y).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList.Item(I).pt.X, m_cellList.Item(I).pt.Y).Attr.BackColor = Color.LightGray
                Next

                ' Counts data lines written on the current page. KaiPageHyo uses it to decide page
                ' breaks and resets it to 0.
                m_xlsOutRowCount = 0

                '[データ]
                For I = 0 To dt.Rows.Count - 1

                    ' The first row cannot cause a key break, so it is printed at once and the
                    ' loop skips straight to the progress update.
                    If I = 0 Then
                        '１行目のデータ印字
                        If PrintRowHyo_Meisai(dt.Rows(I), False, PI_ForExcel) < 0 Then
                            GoTo ExitProc
                        Else
                            GoTo SkipPrintMeisai
                        End If
                    End If


                    '２行目以降のキー取得
                    For J = 1 To 3
                        ' Only configured key levels are read. Unused levels keep their previous
                        ' value, and the break test below ignores them.
                        If m_curJoken.ColNm_Key(J) <> "" Then
                            m_curKey(J) = Trim(dt.Rows(I)(m_curJoken.ColNm_Key(J)))
                        End If
                    Next

                    '-----------------------------
                    'キーブレイクした場合
                    If Not ((m_preKey(1) = m_curKey(1)) And _
                            ((m_curJoken.ColNm_Key(2) = "") Or (m_preKey(2) = m_curKey(2))) And _
                            ((m_curJoken.ColNm_Key(3) = "") Or (m_preKey(3) = m_curKey(3)))) Then

                        'ブレイクしたレベルの判定
                        If m_preKey(1) = m_curKey(1) And _
                           (Not m_curJoken.ColNm_Key(2) = "") And (m_preKey(2) = m_curKey(2)) Then
                            lngGrpSt = 3
                            lngGrpEd = 3
                        ElseIf m_preKey(1) = m_curKey(1) Then
                            lngGrpSt = 3
                            lngGrpEd = 2
                        Else
                            lngGrpSt = 3
                            lngGrpEd = 1

                        End If

                        For lngGrp = lngGrpSt To lngGrpEd Step -1
                            ' Subtotals are printed before SetPreKey runs, so they still carry the
                            ' previous group's key values. Each level's total is cleared right
                            ' after it prints.
                            If PrintRowHyo_Kei(lngGrp, PL_ErrMsg) < 0 Then
                                GoTo ExitProc
                            End If

                            '各グループの累計を初期化する
                            m_grpKei(lngGrp).Initialize()
                        Next
                    End If

                    ' blnGokei tells the detail printer that the top-level key changed on this
                    ' row.
                    If m_preKey(1) <> m_curKey(1) Then blnGokei = True Else blnGokei = False

                    '前行のキー更新
                    If SetPreKey(dt.Rows(I), PL_ErrMsg, lngGrpSt, lngGrpEd) < 0 Then
                        GoTo ExitProc
                    End If

                    '明細行印字処理
                    If PrintRowHyo_Meisai(dt.Rows(I), blnGokei, PI_ForExcel) < 0 Then
                        GoTo ExitProc
                    End If
SkipPrintMeisai:
                    'プログレスアップ
                    m_frmSyori.CountUp(0)
                    System.Windows.Forms.Application.DoEvents()
                    If (m_frmSyori.CancelClicked = True) Then
                        PL_ErrMsg = "処理を中止しました。"
                        GoTo ExitProc
                    End If
                Next

                ' After the last row, every level from 3 down to 0 is closed. This prints the
                ' final subtotals and then the grand total.
                For K = 3 To 0 Step -1
                    If PrintRowHyo_Kei(K, PL_ErrMsg) < 0 Then
                        GoTo ExitProc
                    End If
                Next

                .Page.End()
                .Report.End()
            End With

            '正常終了の場合
            PL_RtnCd = 0
            GoTo ExitProc

ExitProc:

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            PL_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        Finally
            Try
                ' Ends the page and report when the method exits early. On the normal path these
                ' have already run, and any exception from the repeated calls is ignored.
                XlsxReport1.Page.End()
                XlsxReport1.Report.End()
            Catch ex As Exception
                'ｴﾗｰは無視
            End Try

            If PL_ErrMsg <> "" Then
                MessageBox.Show(PL_ErrMsg, "入出庫明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return PL_RtnCd
    End Function

    ''' <summary>
    ''' Starts a new page when asked to, or when the next block of lines would not fit. It rewrites
    ''' the same header cells that PrintDataHyo sets on the first page, so header changes must be
    ''' made in both places. Returns True when a page was started.
    ''' </summary>
    Private Function KaiPageHyo(ByVal PI_MustKaiPage As Boolean, _
                           ByVal PI_ReplaceKaiSheetNm As Boolean) As Boolean
        Dim PL_IsKaiPage As Boolean = False
        Dim I As Integer
        ' lngWork is the next sheet line: lines already written plus the line where data starts.
        Dim lngWork As Integer = m_xlsOutRowCount + m_curJoken.DataStartLine

        With XlsxReport1
            ' For example, with DataStartLine 5, 38 lines written, LineCount 2 and PageRowCount
            ' 44, lngWork is 43, and 43 + 2 = 45 exceeds 44, so a new page starts.
            If PI_MustKaiPage = True Or (lngWork >= m_curJoken.PageRowCount Or (lngWork + m_curJoken.LineCount > m_curJoken.PageRowCount)) Then
                .Page.Next(True)
                .Page.Repeat(1, m_curJoken.PageRowCount)

                .Cell("**会社コード", 0, 0).Value = FK01.gstrKaiCd
                .Cell("**会社略名", 0, 0).Value = FK01.gstrKaiRyk

                '会社Page印字判定が「する」の時
                If m_curJoken.KaiPage Then
                    .Cell("**グループコード", 0, 0).Value = m_preKey(1)
                    .Cell("**グループ名", 0, 0).Value = m_keyNm(1)
                End If

                .Cell("**帳票タイトル", 0, 0).Value = m_curJoken.JokenNm
                .Cell("**条件", 0, 0).Value = m_prtJoken.ToString
                .Cell("**作成日", 0, 0).Value = Now.ToString("yyyy/MM/dd", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "作成"

                '項目タイトルセット
                For I = 0 To m_cellList.Count - 1
                    .Cell("**項目タイトル", m_cellList.Item(I).pt.X, m_cellList.Item(I).pt.Y).Value = m_cellList.Item(I).JpnNm
                    .Cell("**項目タイトル", m_cellList.Item(I).pt.X, m_cellList.Item(I).pt.Y).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList.Item(I).pt.X, m_cellList.Item(I).pt.Y).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList.Item(I).pt.X, m_cellList.Item(I).pt.Y).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList.Item(I).pt.X, m_cellList.Item(I).pt.Y).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin, AdvanceSoftware.VBReport.xlColor.Black)
                    .Cell("**項目タイトル", m_cellList.Item(I).pt.X, m_cellList.Item(I).pt.Y).Attr.BackColor = Color.LightGray
                Next

                '改ページ時エクセルシート名
                If PI_MustKaiPage And PI_ReplaceKaiSheetNm Then
                    ' The sheet name is replaced only on a forced break with renaming requested,
                    ' which is when a new top-level group begins on its own sheet.
                    .Cell("**エクセル出力時改シート名", 0, 0).Value = m_preKey(1) & "_" & m_keyNm(1)
                End If

                ' The new page starts with no data lines written, so the next fit test counts from
                ' DataStartLine again.
                m_xlsOutRowCount = 0
                PL_IsKaiPage = True

            End If
        End With

        Return PL_IsKaiPage
    End Function

#End Region

End Class
