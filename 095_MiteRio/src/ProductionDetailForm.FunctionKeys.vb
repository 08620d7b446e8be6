' Screen-side function-key handlers for the production detail report: F9 exports data through an
' Excel macro, F10 prints or previews a report built from a template, and F11 sends the on-screen
' grid straight to Excel. F9 fills the shared condition object m_curJoken from the search
' controls. PrintCommon and F11 then read m_curJoken to build the caption text in m_prtJoken.
' PrintCommon opens a progress form in m_frmSyori, and PrintDataHyo writes rows into XlsxReport1
' with subtotal breaks driven by up to three key columns. Every handler closes m_frmSyori in its
' Finally block, so a progress form left open after an early exit is still closed.
Option Strict Off
Option Explicit On

Imports System.Globalization
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors

Partial Public Class ProductionDetailForm
    Inherits FRM_COM01_001

#Region "共通ファンクション"
    ''' <summary>
    ''' Export flow: validate input, choose export columns, get file conditions from a dialog, fetch
    ''' data, write a format file and a data file to the temp folder, then hand both paths to a
    ''' workbook macro. Each Exit Sub inside the Try still runs the Finally, which re-enables F9,
    ''' disposes objects and shows any message in strMsg.
    ''' </summary>
    Protected Overrides Sub SubF9Syori()
        Dim strMsg As String = ""
        Dim iRtn As Integer

        Dim ds As DataSet = Nothing
        Dim frmExpCond As FRM_FK12_001 = Nothing

        Try
            '必須入力チェック
            iRtn = FncErrCheck()
            ' A negative result stops quietly; strMsg is still empty, so the Finally shows no
            ' message box.
            If iRtn < 0 Then Exit Sub

            ' The export column settings are prepared before the dialog and before the format file
            ' is written from them.
            SubSetExportCol_Edit()
            SubSetExportCol_Pivt()

            frmExpCond = New FRM_FK12_001("LZ61", "生産明細表")

            'ファイル出力条件入力フォームを表示
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.InUse)
            ' Cancelling the dialog leaves through Exit Try, so the Finally still restores the F9
            ' button and disposes the dialog.
            If frmExpCond.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Try
            frmExpCond.Dispose() : frmExpCond = Nothing
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)

            '処理開始
            Dim frmBar As FRM_COM09_001  'プログレスバーフォーム
            ' The progress form has two stages; stage 0 advances once the data has been fetched.
            frmBar = New FRM_COM09_001(Me, True, New String() {"データ取得中", "データ出力中"})
            m_frmSyori = frmBar
            frmBar.SetBarValue(1, 0, 0)

            FK01_WriteOpeLog("出力", "伝票日付: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)

            '抽出条件をセット
            With m_curJoken
                ' These are the condition values GetExportData uses; F11 and PrintCommon later
                ' read the same m_curJoken to build their caption text.
                .Key(1) = cboKey1.SelectedItem.Text     'ｷｰ項目
                .Key(2) = cboKey2.SelectedItem.Text     'ｷｰ項目
                .Key(3) = cboKey3.SelectedItem.Text     'ｷｰ項目

                .PrdState_Mi = chkPrdState_Mi.Checked       '生産未完了
                .PrdState_Start = chkPrdState_Start.Checked '生産中
                .PrdState_Finish = chkPrdState_Finish.Checked '生産済

                .DenYmdFr = Trim(txtDenYmdFr.Text)                         '伝票日付
                .DenYmdTo = Trim(txtDenYmdTo.Text)
                .YoteiYmdFr = Trim(txtYoteiYmdFr.Text)                     '生産予定日
                .YoteiYmdTo = Trim(txtYoteiYmdTo.Text)
                .StartYmdFr = Trim(txtStartYmdFr.Text)                     '実績日
                .StartYmdTo = Trim(txtStartYmdTo.Text)
                .EndYmdFr = Trim(txtFinishFr.Text)                         '完了日
                .EndYmdTo = Trim(txtFinishTo.Text)
                .ChgYmdFr = Trim(txtChgYmdFr.Text)                         '更新日
                .ChgYmdTo = Trim(txtChgYmdTo.Text)
            End With

            '出力データ取得処理                      戻り値：Cls_ComDB.DB_EOF=該当データなし
            ds = New DataSet
            ' A return of 15 gets the no-data message, and any other non-negative value goes on to
            ' the row-count check.
            iRtn = GetExportData(m_curJoken, ds, strMsg)
            If iRtn < 0 Then Exit Sub
            If iRtn = 15 Then
                strMsg = "出力するデータがありません"
                Exit Sub
            End If
            ' A result with no rows is reported separately from the no-data return code.
            If ds.Tables(0).Rows.Count = 0 Then
                strMsg = "出力データは０件でした。"
                Exit Sub
            End If
            m_frmSyori.CountUp(0)
            Application.DoEvents()             '表示の更新＆他イベント処理(これがないとランプが消えない)
            If m_frmSyori.CancelClicked Then  'キャンセルされたか調べる
                strMsg = "処理を中止しました。"
                Exit Sub
            End If
            '書式設定ファイル作成
            iRtn = FncMakeExportTxt_Fmt(strMsg)
            If iRtn < 0 Then Exit Sub

            'データー設定ファイル作成
            iRtn = FncMakeExportTxt_Data(ds, strMsg)
            If iRtn < 0 Then Exit Sub

            ' The progress form is closed here, before the macro runs, and m_frmSyori is cleared
            ' so the Finally does not close it again.
            ds.Dispose() : ds = Nothing     'データセットは破棄しておく
            m_frmSyori.Close() : m_frmSyori = Nothing   'プログレスバー
            Dim strFmtFile As String = gstrMyTmpDirNm & C_EXP_FMT_FILE_NM
            Dim strDataFile As String = gstrMyTmpDirNm & C_EXP_DATA_FILE_NM

            Dim strOptions() As String = {strFmtFile, strDataFile}
            ' The two temp file paths go to the macro as options, and the output file name is
            ' taken from FK12.gstrFK12_ExportFileNm.
            iRtn = COM08_RunMacro(gstrXlsDirNm, "\FkHb_ListFmtMeisai.xlsm", "gSubMeisai_Exoprt", FK12.gstrFK12_ExportFileNm, strMsg, strOptions)

        Catch ex As Exception
            ' GetFrame(0) is the current method, so the message names this handler, not the place
            ' where the exception was thrown.
            Dim stack As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & stack.GetMethod().ReflectedType.ToString() & vbNewLine & stack.GetMethod().Name
        Finally
            ' Each cleanup step has its own empty Catch, so a failure closing one object does not
            ' stop the others or the final message.
            SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.CanUse)
            Try
                If ds IsNot Nothing Then ds.Dispose() : ds = Nothing
            Catch ex As Exception
            End Try
            Try
                If m_frmSyori IsNot Nothing Then FK01_FncToTopGamen(Handle, "") : m_frmSyori.Close() : m_frmSyori = Nothing
            Catch ex As Exception
            End Try
            Try
                If frmExpCond IsNot Nothing Then frmExpCond.Close() : frmExpCond.Dispose() : frmExpCond = Nothing
            Catch ex As Exception
            End Try

            If strMsg <> "" Then MessageBox.Show(strMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Print flow: choose a printer, build the report document through PrintCommon, then show it in
    ''' a preview dialog or print it directly. The printer chosen here is made the default only for
    ''' this run, and the Finally restores gstrDefaultPrinterNm.
    ''' </summary>
    Protected Overrides Sub SubF10Syori()
        Dim strMsg As String = ""
        Try
            ' The check uses the grid's row count, not the data set that PrintDataHyo reads.
            If spdMain.ActiveSheet.RowCount = 0 Then
                strMsg = "印刷するデータがありません"
                Exit Sub
            End If
            Enabled = False
            Cursor = Cursors.WaitCursor

            Dim strIniData As String = ""
            Dim blnUseDefault As Boolean = False
            Dim strDefaultPrinterNm As String = ""
            ' The printer used last time is read from the program ini under this form's Name and
            ' the key ZenkaiPrinterName.
            Call Com05_IniGet(gstrMyPgIniFullPath, Name, "ZenkaiPrinterName", strIniData)
            Dim strPrinterNm As String = ""
            strPrinterNm = Com02_CheckWanPrinter(strIniData, strDefaultPrinterNm, blnUseDefault)
            If strPrinterNm = "" Then
                strPrinterNm = strDefaultPrinterNm
                ' An empty printer name only stops the run when direct printing is selected;
                ' preview continues even without a printer.
                If chkPreview.Checked = False And strPrinterNm = "" Then
                    MessageBox.Show("使えるプリンタがありませんでした。印刷を中止します" & vbNewLine &
                                 "プリンタを設定してください", "生産明細表", MessageBoxButtons.OK)
                    Exit Sub
                End If
            End If
            '標準のプリンタを設定
            FK01_SetDefaultPrinter(strPrinterNm)

            FK01_WriteOpeLog("印刷", cboJoken.Text & ", 伝票日付: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)

            'プレビュー用ファイル出力処理
            If PrintCommon(False, strMsg) < 0 Then Exit Sub

            ' Preview files go under the temp folder with the report title as their base name.
            Dim frmPrv As New FRM_COM01_Preview("生産明細表", gstrMyTmpDirNm & "\生産明細表", strPrinterNm)
            ' The document name must match the name passed to Report.Start in PrintDataHyo, or the
            ' preview gets a different document.
            frmPrv.SetDocument(Me.XlsxReport1.GetDocument("生産明細表"))

            If chkPreview.Checked Then
                frmPrv.ShowDialog(Me)       'プレビュー
            Else
                frmPrv.PrintDirect()    '直接印刷
            End If
            frmPrv.Dispose() : frmPrv = Nothing

        Catch ex As Exception
            Dim stack As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & stack.GetMethod().ReflectedType.ToString() & vbNewLine & stack.GetMethod().Name
        Finally
            ' This runs on every path, including early exits and exceptions, so the system default
            ' printer is put back.
            FK01_SetDefaultPrinter(gstrDefaultPrinterNm)
            Try
                If m_frmSyori IsNot Nothing Then FK01_FncToTopGamen(Handle, "") : m_frmSyori.Close() : m_frmSyori = Nothing
            Catch ex As Exception
            End Try
            Enabled = True
            Cursor = Cursors.Default

            If strMsg <> "" Then MessageBox.Show(strMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the grid contents straight to Excel, with a two-line condition caption built from the
    ''' current conditions. The caption is rebuilt from m_curJoken, so it shows the values from the
    ''' last F9 run, not the current contents of the controls.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
        Dim strMsg As String = ""
        Try
            If spdMain.ActiveSheet.RowCount = 0 Then
                strMsg = "出力するデータがありません"
                Exit Sub
            End If
            Enabled = False
            Cursor = Cursors.WaitCursor

            FK01_WriteOpeLog("エクセル", cboJoken.Text & ", 伝票日付: " & txtDenYmdFr.Text & " ～ " & txtDenYmdTo.Text)
            ' Length = 0 clears the shared caption buffer, which PrintCommon also rebuilds.
            m_prtJoken.Length = 0
            m_prtJoken.AppendLine("伝票日付: " & Com06_DayFmt(m_curJoken.DenYmdFr) & "～" & Com06_DayFmt(m_curJoken.DenYmdTo) & " ")
            Dim strWk As String = ""
            ' The keys that are set are joined with "、" and followed by "順"; for example
            ' Key(1)="A", Key(2)="B", Key(3)="" gives "A、B順".
            If Trim(m_curJoken.Key(1)) <> "" Then
                strWk = m_curJoken.Key(1)
            End If
            If Trim(m_curJoken.Key(2)) <> "" Then
                strWk = strWk & "、" & m_curJoken.Key(2)
            End If
            If Trim(m_curJoken.Key(3)) <> "" Then
                strWk = strWk & "、" & m_curJoken.Key(3)
            End If
            m_prtJoken.AppendLine(strWk & "順")


            Com08.SetExceDirectOut(Me, m_curJoken.JokenNm, spdMain, m_prtJoken, strMsg)

        Catch ex As Exception
            Dim stack As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & stack.GetMethod().ReflectedType.ToString() & vbNewLine & stack.GetMethod().Name
        Finally
            Try
                If m_frmSyori IsNot Nothing Then FK01_FncToTopGamen(Handle, "") : m_frmSyori.Close() : m_frmSyori = Nothing
            Catch ex As Exception
            End Try
            Enabled = True
            Cursor = Cursors.Default

            If strMsg <> "" Then MessageBox.Show(strMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#End Region

#Region "個別ファンクション"

    '==============================================================================
    ' 機能      : 印刷用ファイル作成
    ' 返り値    : 0  =正常終了
    '           : 0> =異常終了
    '==============================================================================
    Protected Function PrintCommon(PI_ForExcel As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' The result stays -255 unless every step completes. Errors inside PrintDataHyo are shown
        ' there, so on that path PO_ErrMsg is still empty and the caller shows no second message.
        PrintCommon = -255
        Try
            PO_ErrMsg = ""
            ' The template file must exist before any report work starts; the message includes the
            ' full path that was checked.
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & m_ExcelTemplateNm, False) <> 0 Then
                PO_ErrMsg = "デザインファイルがありません" & vbNewLine & "(" & gstrXlsDirNm & "\" & m_ExcelTemplateNm & ")"
                Exit Function
            End If
            ' Unlike the F11 caption, this one is built on a single line: each part set in
            ' m_curJoken ends with a space, and each non-empty key adds "<key>順 ".
            m_prtJoken.Length = 0
            If Trim(m_curJoken.DenYmdFr) <> "" Or Trim(m_curJoken.DenYmdTo) <> "" Then
                m_prtJoken.Append("生産日: " & Com06_DayFmt(m_curJoken.DenYmdFr) & "～" & Com06_DayFmt(m_curJoken.DenYmdTo) & " ")
            End If
            If Trim(m_curJoken.ChgYmdFr) <> "" Or Trim(m_curJoken.ChgYmdTo) <> "" Then
                m_prtJoken.Append("更新日: " & Com06_DayFmt(m_curJoken.ChgYmdFr) & "～" & Com06_DayFmt(m_curJoken.ChgYmdTo) & " ")
            End If
            If Trim(m_curJoken.Key(1)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(1) & "順 ")
            End If
            If Trim(m_curJoken.Key(2)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(2) & "順 ")
            End If
            If Trim(m_curJoken.Key(3)) <> "" Then
                m_prtJoken.Append(m_curJoken.Key(3) & "順 ")
            End If

            Dim frmBar As FRM_COM09_001  'プログレスバーフォーム
            frmBar = New FRM_COM09_001(Me, True, New String() {"データ出力中"})
            m_frmSyori = frmBar
            frmBar.SetBarValue(1, 0, 0)

            ' SyukeiGokei chooses between PrintDataGokei and the detail-with-subtotals layout in
            ' PrintDataHyo.
            If m_curJoken.SyukeiGokei Then
                'データセット作成処理
                If PrintDataGokei() < 0 Then Exit Function
            Else
                If PrintDataHyo(PI_ForExcel) < 0 Then Exit Function
            End If
            ' When a builder fails, Exit Function leaves the progress form open, and the caller's
            ' Finally closes it through m_frmSyori.
            FK01_FncToTopGamen(Handle, PO_ErrMsg)
            m_frmSyori.Close() : m_frmSyori = Nothing   'プログレスバー
            PrintCommon = 0

        Catch ex As Exception
            Dim stack As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & stack.GetMethod().ReflectedType.ToString() & vbNewLine & stack.GetMethod().Name
        End Try
    End Function

    '==============================================================================
    ' テーブルの中身を帳票に渡す
    ' 引数：PI_ForExcel True=エクセル出力
    '==============================================================================
    Private Function PrintDataHyo(PI_ForExcel As Boolean) As Integer
        ' Writes the rows of _dataSet.Tables(0) into the template. A subtotal is emitted whenever
        ' the key columns change, and the grand totals are written after the last row. NowLevel is
        ' the deepest level to total and NowLevel_Start the shallowest; _groupTotals(0) through
        ' (3) hold the running totals, with level 0 as the grand total. The result stays -255
        ' unless the report is finished, and any message is shown here, not returned.
        Dim strMsg As String = ""
        Dim tbl As DataTable
        Dim NowLevel As Integer = 3     '現在の集計レベル
        Dim NowLevel_Start As Integer = 1     '現在の集計レベル
        Dim rtn As Integer = -255
        Try
            'キーのクリア
            _groupTotals(0).Initialize()
            ' All four levels are reset before the first row is added.
            _groupTotals(1).Initialize()
            _groupTotals(2).Initialize()
            _groupTotals(3).Initialize()

            '印刷用データを読み込み
            tbl = _dataSet.Tables(0)

            '先頭の行をキーにあてる
            If SetPreKey(tbl.Rows(0), strMsg, NowLevel, NowLevel_Start) < 0 Then Exit Try

            ' Rows(0) is used above to seed the previous keys before this point, so the table
            ' needs at least one row.
            Dim r As AdvanceSoftware.VBReport.CellReport = Me.XlsxReport1

            m_frmSyori.SetBarValue(tbl.Rows.Count, 0, 0)

            'エクセル帳票を開く
            r.FileName = gstrXlsDirNm + "\" + m_ExcelTemplateNm
            ' The report is opened in design mode from the template file.
            r.Report.Start(AdvanceSoftware.VBReport.ReportMode.Design, "生産明細表")
            r.Report.File()
            r.Page.Start(m_curJoken.DesignSheetNm, "1")
            r.Page.Repeat(1, m_curJoken.PageRowCount)

            '帳票関連データ設定
            r.Cell("**会社コード").Value = gstrKaiCd
            r.Cell("**会社略名").Value = gstrKaiRyk
            If m_curJoken.KaiPage Then r.Cell("**グループコード").Value = m_preKey(1) : r.Cell("**グループ名").Value = m_keyNm(1)
            r.Cell("**帳票タイトル").Value = m_curJoken.JokenNm
            r.Cell("**条件").Value = m_prtJoken.ToString
            r.Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture) & "作成"

            ' The sheet-name cell is set only for Excel output with per-group pages, and uses
            ' "<group code>_<group name>".
            If m_curJoken.KaiPage And PI_ForExcel Then
                r.Cell("**エクセル出力時改シート名").Value = m_preKey(1) & "_" & m_keyNm(1)
            End If

            'ヘッダー出力
            For i As Integer = 0 To m_cellList.Count - 1
                ' Each header title is written at the offset stored in m_cellList and given thin
                ' borders on all four sides and a light gray background.
                r.Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Value = m_cellList(i).JpnNm
                r.Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin)
                r.Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin)
                r.Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin)
                r.Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin)
                r.Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.BackColor = Color.LightGray
            Next

            ' m_xlsOutRowCount counts data rows on the current page; KaiPageHyo resets it when it
            ' starts a new page.
            m_xlsOutRowCount = 0
            Dim flgKai As Boolean
            ' Row 0 is printed without any comparison because its keys were already loaded as the
            ' previous keys.
            For i As Integer = 0 To tbl.Rows.Count - 1
                If i = 0 Then   'KeyRowはOutputをスルー
                    If PrintRowHyo_Meisai(tbl.Rows(i), False, PI_ForExcel) < 0 Then Exit Try
                Else
                    '現在のキー項目をセットし比較する
                    For j As Integer = 1 To 3
                        If m_curJoken.ColNm_Key(j) <> "" Then
                            ' Only configured key columns are read; an unconfigured level keeps
                            ' whatever value m_curKey already held.
                            m_curKey(j) = Trim(tbl.Rows(i).Item(m_curJoken.ColNm_Key(j)))
                        End If
                    Next
                    ' Subtotals are skipped only when key columns 2 and 3 are both configured and
                    ' all three keys equal the previous row; otherwise at least level 3 is
                    ' totalled.
                    If Not (m_preKey(1) = m_curKey(1) And (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) And (m_curJoken.ColNm_Key(3) <> "" And m_preKey(3) = m_curKey(3))) Then
                        '比較!=なら小計
                        If m_preKey(1) = m_curKey(1) And (m_curJoken.ColNm_Key(2) <> "" And m_preKey(2) = m_curKey(2)) Then
                            ' Key1 and key2 unchanged: only level 3 is closed. Key1 unchanged:
                            ' levels 3 and 2. Key1 changed: levels 3, 2 and 1. For example, A/X/1
                            ' followed by A/Y/1 runs the loop for iLevel 3 and 2.
                            NowLevel = 3
                            NowLevel_Start = 3
                        ElseIf m_preKey(1) = m_curKey(1) Then
                            NowLevel = 3
                            NowLevel_Start = 2
                        Else
                            NowLevel = 3
                            NowLevel_Start = 1
                        End If
                        ' Levels are closed from the deepest outward, and each level's totals are
                        ' cleared right after its row is written.
                        For iLevel As Integer = NowLevel To NowLevel_Start Step -1
                            If PrintRowHyo_Kei(iLevel, strMsg) < 0 Then Exit Try  '重複レベルも小計する
                            _groupTotals(iLevel).Initialize()
                        Next
                    End If
                    ' A change in key 1 sets flgKai, which PrintRowHyo_Meisai receives for that
                    ' row.
                    If m_preKey(1) <> m_curKey(1) Then  '会社ページ
                        flgKai = True
                    Else
                        flgKai = False
                    End If
                    '先頭の行をキーにあてる
                    If SetPreKey(tbl.Rows(i), strMsg, NowLevel, NowLevel_Start) < 0 Then Exit Try
                    ' SetPreKey runs after the subtotals, so those subtotal rows are written while
                    ' the previous keys are still in place.
                    If PrintRowHyo_Meisai(tbl.Rows(i), flgKai, PI_ForExcel) < 0 Then Exit Try
                End If
                ' DoEvents lets the progress form handle the cancel click between rows. Cancelling
                ' leaves rtn at -255, so the remaining totals are not written.
                m_frmSyori.CountUp(0)
                Application.DoEvents()             '表示の更新＆他イベント処理(これがないとランプが消えない)
                If m_frmSyori.CancelClicked Then 'キャンセルされたか調べる
                    strMsg = "処理を中止しました。"
                    Exit Try
                End If

            Next
            '最終小計出力
            For NowLevel = 3 To 0 Step -1
                ' The final pass closes every level, from 3 down to the grand total at 0.
                If PrintRowHyo_Kei(NowLevel, strMsg) < 0 Then Exit Try
            Next

            r.Page.End()
            r.Report.End()
            r = Nothing
            rtn = 0

        Catch ex As Exception
            Dim stack As StackFrame = New StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & stack.GetMethod().ReflectedType.ToString() & vbNewLine & stack.GetMethod().Name
        Finally
            Try
                ' Page and report are ended again on every path; the empty Catch absorbs any error
                ' when they were already ended, so the message box below is still reached.
                Me.XlsxReport1.Page.End() : Me.XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "生産明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
        Return rtn
    End Function

    ''' <summary>
    ''' 改ページを判定し必要なら改ページ処理を実行する
    ''' </summary>
    ''' <param name="PI_MustKaiPage">強制的に開ページを入れるならTRUE</param>
    ''' <param name="PI_ReplaceKaiSheetNm">改ページ時に改ページ名を書き込むならTRUE</param>
    ''' <returns>改ページを行ったならTRUE</returns>
    Private Function KaiPageHyo(PI_MustKaiPage As Boolean, PI_ReplaceKaiSheetNm As Boolean) As Boolean
        ' Starts a new report page when it is forced or when the next block does not fit, then
        ' redraws the page header. Example: DataStartLine 5, PageRowCount 40, LineCount 2 and 34
        ' rows written give NextRowNo 39; since 39 + 2 = 41 > 40, a new page is started.
        KaiPageHyo = False
        Dim NextRowNo = m_xlsOutRowCount + m_curJoken.DataStartLine '改ページ後最初のデータ行印字行
        Dim r1 As AdvanceSoftware.VBReport.CellReport = Me.XlsxReport1
        ' A block that would run past PageRowCount is moved whole to the next page, never split.
        If PI_MustKaiPage Or NextRowNo >= m_curJoken.PageRowCount Or (NextRowNo + m_curJoken.LineCount) > m_curJoken.PageRowCount Then
            r1.Page.Next(True)
            ' The new page repeats the same design range as the first page in PrintDataHyo.
            r1.Page.Repeat(1, m_curJoken.PageRowCount)

            '帳票関連データ設定
            r1.Cell("**会社コード").Value = gstrKaiCd
            r1.Cell("**会社略名").Value = gstrKaiRyk
            If m_curJoken.KaiPage Then r1.Cell("**グループコード").Value = m_preKey(1) : r1.Cell("**グループ名").Value = m_keyNm(1)
            r1.Cell("**帳票タイトル").Value = m_curJoken.JokenNm
            r1.Cell("**条件").Value = m_prtJoken.ToString
            r1.Cell("**作成日").Value = Now.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture) & "作成"

            'ヘッダー出力
            For i As Integer = 0 To m_cellList.Count - 1
                r1.Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Value = m_cellList(i).JpnNm
                r1.Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineTop(AdvanceSoftware.VBReport.BorderStyle.Thin)
                r1.Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineLeft(AdvanceSoftware.VBReport.BorderStyle.Thin)
                r1.Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineBottom(AdvanceSoftware.VBReport.BorderStyle.Thin)
                r1.Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.LineRight(AdvanceSoftware.VBReport.BorderStyle.Thin)
                r1.Cell("**項目タイトル", m_cellList(i).pt.X, m_cellList(i).pt.Y).Attr.BackColor = Color.LightGray
            Next

            ' The Excel sheet name is rewritten only when the break is forced and the caller asks
            ' for it.
            If PI_MustKaiPage And PI_ReplaceKaiSheetNm Then
                r1.Cell("**エクセル出力時改シート名").Value = m_preKey(1) & "_" & m_keyNm(1)
            End If

            ' The row count restarts at zero, so the next NextRowNo starts again from
            ' DataStartLine.
            m_xlsOutRowCount = 0
            KaiPageHyo = True
        End If
        r1 = Nothing
    End Function

#End Region


End Class
